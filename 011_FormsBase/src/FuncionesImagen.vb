Imports System.Drawing.Drawing2D
Imports System.Drawing

Public Class FuncionesImagen

    ''' <summary>
    ''' Reduce el tamaño de la imagen pasada de manera proporcional a los tamaños indicado sin estirar la imagen usando el
    ''' lado mayor como referencia. Se deja el lado menor más pequeño si los lados de la imagen son diferentes. Si el tamaño pasado es
    ''' mayor que la imagen a reducir devuelve la imagen original
    ''' </summary>
    ''' <param name="Imagen">Imagen a reducir</param>
    ''' <param name="TamReducido">Tamaños a los que se quiere reducir la imagen</param>
    ''' <param name="AjustarSiMenor">Si True ajusta la imgen a los tamaños pasados aunque esta sea más pequeña</param>
    Public Shared Function ReducirProporcional(ByVal Imagen As Image, ByVal TamReducido As Size, Optional ByVal AjustarSiMenor As Boolean = False) As Image
        ' Imagen must not be Nothing, because its size is read before any check.
        Dim AltoOriginal As Integer = Imagen.Size.Height
        Dim AnchoOriginal As Integer = Imagen.Size.Width
        Dim Proporcion As Double
        Dim AltoNuevo As Integer = 0
        Dim AnchoNuevo As Integer = 0
        Dim ImagenReducida As Bitmap = Nothing
        'Primero comprobamos si el tamaño original es más pequeño que el que nos hayan pasado para no hacer nada
        If AjustarSiMenor = False Then
            ' Resizing is skipped only when both sides are strictly smaller. An image with one
            ' side equal to the target is still redrawn. The early return hands back the same
            ' instance, so disposing the result also disposes the caller's image.
            If (AnchoOriginal < TamReducido.Width) And (AltoOriginal < TamReducido.Height) Then
                Return Imagen
            End If
        End If
        If AltoOriginal > AnchoOriginal Then
            'Comprobamos si el alto es mayor que el ancho y si es así calculamos la proporción con el alto para alterar el ancho y mantener la proporción. Creamos un nuevo bitmap redimensionada y asignamos los pixeles
            Proporcion = TamReducido.Height / AltoOriginal
            ' The / operator yields a Double, so the ratio keeps its fraction. Example: 600x800
            ' into 200x200 gives 200/800 = 0.25 and a width of 150. Convert.ToInt32 rounds halves
            ' to even, so 2.5 becomes 2.
            AnchoNuevo = Convert.ToInt32(AnchoOriginal * Proporcion)
            ' Each branch builds a new Bitmap that the caller has to dispose.
            ImagenReducida = New Bitmap(Imagen, AnchoNuevo, TamReducido.Height)
        ElseIf AnchoOriginal > AltoOriginal Then
            'Si es el ancho mayor que el alto Calculamos la proporción multiplicando por el alto de forma equivalente
            Proporcion = TamReducido.Width / AnchoOriginal
            AltoNuevo = Convert.ToInt32(AltoOriginal * Proporcion)
            ImagenReducida = New Bitmap(Imagen, TamReducido.Width, AltoNuevo)
        ElseIf AnchoOriginal = AltoOriginal Then
            'Son iguales
            ImagenReducida = New Bitmap(Imagen, System.Math.Min(TamReducido.Width, TamReducido.Height), System.Math.Min(TamReducido.Width, TamReducido.Height))
        End If
        ' The three branches cover every ordering of the two sides, so ImagenReducida is always
        ' set.
        Return ImagenReducida
    End Function

    ''' <summary>
    ''' Devuelve el tamaño proporcional de la imagen pasada de manera proporcional a los tamaños indicado sin estirar la imagen usando el
    ''' lado mayor como referencia. Se deja el lado menor más pequeño si los lados del tamaño original son diferentes. Si el tamaño pasado es
    ''' mayor que el tamaño original lo deja igual
    ''' </summary>
    ''' <param name="TamOriginal">Tamaño original ancho/alto</param>
    ''' <param name="TamReducido">Tamaño a reducir</param>
    ''' <param name="AjustarSiMenor">Si True ajusta el tamaño a los tamaños pasados aunque esta sea más pequeña</param>
    Public Shared Function TamañoProporcional(ByVal TamOriginal As Size, ByVal TamReducido As Size, Optional ByVal AjustarSiMenor As Boolean = False) As Size
        Dim AltoOriginal As Integer = TamOriginal.Height
        Dim AnchoOriginal As Integer = TamOriginal.Width
        Dim Proporcion As Double
        Dim AltoNuevo As Integer = 0
        Dim AnchoNuevo As Integer = 0
        Dim TamBitmap As New Size
        'Primero comprobamos si el tamaño original es más pequeño que el que nos hayan pasado para no hacer nada
        If AjustarSiMenor = False Then
            ' The same rule applies as in ReducirProporcional: only a size strictly smaller on
            ' both sides comes back unchanged.
            If (AnchoOriginal < TamReducido.Width) And (AltoOriginal < TamReducido.Height) Then
                Return TamOriginal
            End If
        End If
        If AltoOriginal > AnchoOriginal Then
            'Comprobamos si el alto es mayor que el ancho y si es así calculamos la proporción con el alto para alterar el ancho y mantener la proporción. Creamos un nuevo bitmap redimensionada y asignamos los pixeles
            Proporcion = TamReducido.Height / AltoOriginal
            AnchoNuevo = Convert.ToInt32(AnchoOriginal * Proporcion)
            TamBitmap = New Size(AnchoNuevo, TamReducido.Height)
        ElseIf AnchoOriginal > AltoOriginal Then
            'Si es el ancho mayor que el alto Calculamos la proporción multiplicando por el alto de forma equivalente
            Proporcion = TamReducido.Width / AnchoOriginal
            ' Example: 1000x333 into 200x200 gives a ratio of 0.2 and a height of 66.6, rounded to
            ' 67.
            AltoNuevo = Convert.ToInt32(AltoOriginal * Proporcion)
            TamBitmap = New Size(TamReducido.Width, AltoNuevo)
        ElseIf AnchoOriginal = AltoOriginal Then
            'Son iguales
            TamBitmap = New Size(System.Math.Min(TamReducido.Width, TamReducido.Height), System.Math.Min(TamReducido.Width, TamReducido.Height))
        End If
        ' A 0x0 original falls in the equal branch and receives a square of the target's smaller side.
        Return TamBitmap
    End Function
End Class
