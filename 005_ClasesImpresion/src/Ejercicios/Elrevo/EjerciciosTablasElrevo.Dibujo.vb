Option Strict On
Option Explicit On
Namespace Ejercicios.Elrevo
Partial Public Class EjerciciosTabla

    Private ReadOnly FuenteTitulo As New Font("Microsoft Sans Serif", 11, FontStyle.Bold, GraphicsUnit.Point)

    ''' <summary>
    ''' Top of every page, above the first row at 60 mm: logo, company, the title and the name of
    ''' the exercise table.
    ''' </summary>
    Private Sub ImprimirCabecera(ByVal G As Graphics)
        If Me.Fuente Is Nothing Then Me.Fuente = New Font("Microsoft Sans Serif", 9, FontStyle.Regular, GraphicsUnit.Point)
        ImprimirCabeceraEjercicios(G, Logotipo(Me.GRAFICOS, Me.ArchivoLogo, Nothing), Me.EMP, Me.Traductor.ObtenerCadena("Ejercicios"), Me.FuenteTitulo, Me.Fuente)
        Linea(G, Me.Traductor.ObtenerCadena("Tabla") & ": " & Me.CAB.Descripcion, Me.FuenteTitulo, PosX1, 50, Ancho, StringAlignment.Near)
    End Sub

    ''' <summary>The current line of the table in the column at X, on the row at PosY.</summary>
    Private Sub ImprimirFila(ByVal G As Graphics, ByVal X As Integer)
        ImprimirEjercicio(G, Me.EJER, Me.IMAGENES, Me.LIN.Ejercicio, Me.LIN.Descripcion, X, PosY, Me.FuenteTitulo, Me.Fuente)
    End Sub

    ''' <summary>
    ''' Foot of the last page: the table's remarks below the last row, then the company's address
    ''' and telephone.
    ''' </summary>
    Private Sub ImprimirPie(ByVal G As Graphics)
        If Me.CAB.Observaciones.Length > 0 Then
            Dim Y As Single = Linea(G, Me.Traductor.ObtenerCadena("Observaciones") & ":", Me.FuenteTitulo, PosX1, PosY, Ancho, StringAlignment.Near)
            Parrafo(G, Me.CAB.Observaciones, Me.Fuente, PosX1, Y, Ancho, 281 - Y)
        End If
        ImprimirPieEmpresa(G, Me.EMP, Me.Fuente)
    End Sub

End Class
End Namespace
