Option Strict On
Option Explicit On
Imports System.Drawing.Printing
Namespace Ejercicios.Elrevo
Partial Public Class EjerciciosTabla
    ''' <summary>
    ''' The only print document; both Imprimir and VistaPrevia drive it, and each page it asks for
    ''' is drawn by ImprimirPagina.
    ''' </summary>
    Private IMP As New PrintDocument
    Private Fuente As Font
    Private PosY As Integer
    Private PosX1 As Integer
    Private PosX2 As Integer
    Private Ancho As Integer
    ''' <summary>
    ''' The LIN cursor stays where it is between PrintPage calls, so each new page carries on from
    ''' the first line the previous page did not print.
    ''' </summary>
    Private LIN As New TablasAPP.JR.Tablas.EjerciciosRehab_Tablas_Lin
    Private EJER As New TablasAPP.JR.Tablas.Ejercicios_Rehab
    Private IMAGENES As New TablasAPP.JR.Tablas.BDS_EXTRA.ImagenesER
    Private CAB As New TablasAPP.JR.Tablas.EjerciciosRehab_Tablas

    Private RecTexto As RectangleF
    Private TamFuente As SizeF
    Private FormatoTexto As StringFormat
    Private Texto As String
    Private GRAFICOS As New TablasAPP.JR.Tablas.BDS_EXTRA.ArchivosGraficos
    Private ArchivoLogo As String = "LogoImpresionAnamnesis.jpg"
    Private EMP As New TablasAPP.JR.Tablas.Empresas

    Private Traductor As Idiomas.Formularios
    Private pEmpresa As String


    Sub New(ByVal Idioma As String, ByVal Empresa As String)


        ' The handler is attached once per instance, so every print or preview of this object goes
        ' through ImprimirPagina.
        AddHandler IMP.PrintPage, AddressOf ImprimirPagina
        Me.Traductor = New Idiomas.Formularios(Idioma)
        Me.pEmpresa = Empresa
        ' The company record is looked up once here and then kept for the whole life of the
        ' instance.
        Me.EMP.BuscarPorCP(Me.pEmpresa)

    End Sub
    ''' <summary>
    ''' Table lines print two per row, at x = 5 mm and 105 mm. Rows are 77 mm tall starting at 60
    ''' mm, so a page holds three rows (six lines) before PosY passes 220.
    ''' </summary>
    Private Sub ImprimirPagina(ByVal sender As Object, ByVal e As PrintPageEventArgs)

        e.Graphics.PageUnit = GraphicsUnit.Millimeter
        ' These are reset on every page and are in millimetres because of the PageUnit set above.
        PosY = 60 : PosX1 = 5 : PosX2 = 105 : Ancho = 200
        Me.ImprimirCabecera(e.Graphics)


        While Not LIN.EOF
            Me.ImprimirFila(e.Graphics, PosX1)
            LIN.MoverSiguiente()
            ' With an odd count the last line sits alone in the left column. The footer goes on
            ' this page only if the next row start stays within 220. With five lines, the third
            ' row starts at 214 and the next would start at 291, so the footer moves to a new page
            ' that holds only the header and footer.
            If LIN.EOF Then
                PosY += 77
                If PosY > 220 Then
                    PosY = 60
                    e.HasMorePages = True
                    Exit Sub
                Else
                    Me.ImprimirPie(e.Graphics)
                    e.HasMorePages = False
                    ' Rewinding lets a later pass over the same table, such as printing after a
                    ' preview, start again at the first line.
                    LIN.MoverPrimero()
                    Exit Sub
                End If
            Else
                Me.ImprimirFila(e.Graphics, PosX2)
                PosY += 77
                If PosY > 220 Then
                    PosY = 60
                    ' The right-column line is already printed, so the cursor moves past it before
                    ' the page break.
                    LIN.MoverSiguiente()
                    e.HasMorePages = True
                    Exit Sub
                End If
                LIN.MoverSiguiente()
            End If
        End While
        Me.ImprimirPie(e.Graphics)
        LIN.MoverPrimero()
        e.HasMorePages = False
    End Sub


    ''' <summary>
    ''' CodTabla selects both the ordered lines (LIN) and the table header (CAB). Printing goes
    ''' straight to the printer.
    ''' </summary>
    Public Sub Imprimir(ByVal CodTabla As Integer, Optional ByVal NombreImpr As String = "", Optional ByVal NumeroCopias As Integer = 1)
        ' ImprimirPagina reads LIN and CAB during Print, so both must be loaded first.
        LIN.SeleccionarEjerciciosOrden(CodTabla)
        CAB.BuscarPorCP(CodTabla)

        If NombreImpr.Length > 0 Then
            IMP.PrinterSettings.PrinterName = NombreImpr
        End If
        ' A value below 1 leaves the printer's current copy count as it is.
        If NumeroCopias >= 1 Then
            ' Convert.ToInt16 throws OverflowException above 32767.
            IMP.PrinterSettings.Copies = Convert.ToInt16(NumeroCopias)
        End If
        IMP.DocumentName = "Tabla de ejercicios"
        IMP.Print()
    End Sub
    Public Sub VistaPrevia(ByVal CodTabla As Integer, ByVal NombreImpr As String)
        If NombreImpr.Length > 0 Then
            IMP.PrinterSettings.PrinterName = NombreImpr
        End If
        Dim VP As New FormsBase.TfrmVistaPrevia(Me.IMP)

        LIN.SeleccionarEjerciciosOrden(CodTabla)
        CAB.BuscarPorCP(CodTabla)

        IMP.DocumentName = "Tabla de ejercicios"
        VP.WindowState = FormWindowState.Maximized
        VP.ShowDialog()
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
        VP.Dispose()
    End Sub

End Class
End Namespace
