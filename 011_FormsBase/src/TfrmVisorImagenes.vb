' Shows the image given to the constructor in a scrollable panel, zoomed by Slider1 as a
' percentage and panned by dragging with the left button. Load builds the panel and picture box at
' run time and draws a first copy at factor percent. Each slider change makes a fresh scaled copy
' from the unchanged source. The mouse wheel over the slider steps its value, which triggers that
' rescale. Saving always writes the source image, not the zoomed copy.
Imports System.Drawing

Public Class TfrmVisorImagenes
    ''' <summary>
    ''' Cursor position in pb1 coordinates when the button went down.
    ''' </summary>
    Dim m_PanStartPoint As New Point
    Dim PanelImagen As New PanelModificado
    Dim pb1 As New PictureBox
    Dim factor As Double = 100
    Dim pImagenMostrar As Image
    ''' <summary>
    ''' Set last in Load; slider changes before then are ignored, since the panel and pb1 are not
    ''' set up yet.
    ''' </summary>
    Dim pformCargado As Boolean = False
    
    Sub New(ByVal ImagenM As Image)
        ' Llamada necesaria para el Diseñador de Windows Forms.
        InitializeComponent()
        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        AsignarIdioma = Globales.IdiomaAPP
        ' Kept untouched as the source for every rescale and for saving.
        pImagenMostrar = ImagenM
    End Sub
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MostrarPanelInferior = False
        Me.Controls.Add(Me.PanelImagen)
        PanelImagen.Dock = DockStyle.Fill
        PanelImagen.Visible = True
        PanelImagen.BringToFront()
        ' AutoSize lets pb1 grow to the bitmap, so the panel's AutoScroll shows scrollbars when
        ' the image is larger than the form.
        pb1.SizeMode = PictureBoxSizeMode.AutoSize
        pb1.Location = New Point(0, 0)
        PanelImagen.Controls.Add(pb1)
        pb1.Visible = True
        pb1.Cursor = Cursors.Hand
        Dim bitmap As Bitmap = New Bitmap(pImagenMostrar)
        ' An 800x600 image at 100 stays 800x600; at 50 it becomes 400x300.
        Dim newBitmap As Bitmap = New Bitmap(bitmap, _
          CInt((bitmap.Width * (factor / 100))), _
          CInt(bitmap.Height * (factor / 100)))
        bitmap.Dispose()
        pb1.Image = newBitmap
        ' pb1 is not declared WithEvents, so its events are attached here.
        AddHandler Me.pb1.MouseDown, AddressOf Me.pb1_MouseDown
        AddHandler Me.pb1.MouseMove, AddressOf Me.pb1_MouseMove
        PanelImagen.AutoScroll = True
        pb1.SizeMode = PictureBoxSizeMode.AutoSize
        pformCargado = True
    End Sub
    Private Sub pb1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Where the drag starts; pb1_MouseMove pans by the distance from here.
        Me.m_PanStartPoint = New Point(e.X, e.Y)
    End Sub
    Private Sub pb1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Detect if the mouse button and is down.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Dim deltaX As Integer = Me.m_PanStartPoint.X - e.X
            Dim deltaY As Integer = Me.m_PanStartPoint.Y - e.Y
            ' AutoScrollPosition reads back negative but is set positive, hence the subtraction:
            ' scrolled 100 right reads X = -100, and a 30 px drag left gives 30 - (-100) = 130.
            Me.PanelImagen.AutoScrollPosition = New Point(deltaX - Me.PanelImagen.AutoScrollPosition.X, deltaY - Me.PanelImagen.AutoScrollPosition.Y)
        End If
    End Sub
    Private Sub Slider1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Slider1.ValueChanged
        If pformCargado Then
            Dim bitmap As Bitmap = New Bitmap(pImagenMostrar)
            Dim newBitmap As Bitmap = New Bitmap(bitmap, _
           CInt((bitmap.Width * (Slider1.Value / 100))), _
           CInt(bitmap.Height * (Slider1.Value / 100)))
            bitmap.Dispose()
            ' The old bitmap is disposed only after pb1 holds the new one, so the control never
            ' shows a disposed image.
            Dim oldImage As Image = pb1.Image
            pb1.Image = newBitmap
            If oldImage IsNot Nothing Then oldImage.Dispose()
        End If
    End Sub
    Private Sub Panel2_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Slider1.MouseWheel
        If e.Delta > 0 Then
            ' A step of 20 that would pass Maximum or Minimum is skipped, not clamped: 190 with
            ' Maximum 200 stays 190.
            If Slider1.Value + 20 <= Slider1.Maximum Then
                Slider1.Value = Slider1.Value + 20
            End If
        ElseIf e.Delta < 0 Then
            If Slider1.Value - 20 >= Slider1.Minimum Then
                Slider1.Value = Slider1.Value - 20
            End If
        End If
    End Sub

    Private Sub bGuardar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bGuardar.Click
        Dim MYSFD1 As New SaveFileDialog()
        MYSFD1.Filter = "Archivos jpg|*.jpg"
        If MYSFD1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Writes the unscaled source whatever the slider shows.
            pImagenMostrar.Save(MYSFD1.FileName, Imaging.ImageFormat.Jpeg)
        End If
    End Sub
End Class
