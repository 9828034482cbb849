' Prints the exercises recommended for one visit, two per row, with a header, a footer and patient
' data taken from the visit's history. The constructor loads the company and a translator for the
' given language. Imprimir or VistaPrevia loads the exercise rows in order along with the related
' visit, history and patient. ImprimirPagina moves REC's cursor across pages and rewinds it after
' the last page.
Option Strict On
Option Explicit On
Imports System.Drawing.Printing
Imports FormsBase

Namespace Ejercicios.Elrevo
Partial Public Class EjerciciosRecomendados
    Private IMP As New PrintDocument
    Private Fuente As Font
    Private PosY As Integer
    Private PosX1 As Integer
    Private PosX2 As Integer
    Private Ancho As Integer

    Private REC As New TablasAPP.JR.Tablas.Visitas_Rec
    Private EJER As New TablasAPP.JR.Tablas.Ejercicios_Rehab
    Private IMAGENES As New TablasAPP.JR.Tablas.BDS_EXTRA.ImagenesER
    Private PACI As New TablasAPP.JR.Tablas.Clientes
    Private VISI As New TablasAPP.JR.Tablas.Visitas
    Private DIAG As New TablasAPP.JR.Tablas.Historiales

    Private RecTexto As RectangleF
    Private TamFuente As SizeF
    Private FormatoTexto As StringFormat
    Private Texto As String
    Private GRAFICOS As New TablasAPP.JR.Tablas.BDS_EXTRA.ArchivosGraficos
    Private ArchivoLogo As String = "LogoImpresionAnamnesis.jpg"
    Private EMP As New TablasAPP.JR.Tablas.Empresas

    Private Traductor As Idiomas.Formularios
    Private pEmpresa As String

   ''' <summary>
   ''' The company is looked up once here and reused for every print made by this instance.
   ''' </summary>
   Sub New(ByVal Idioma As String, ByVal Empresa As String)


        AddHandler IMP.PrintPage, AddressOf ImprimirPagina
        Me.Traductor = New Idiomas.Formularios(Idioma)
        Me.pEmpresa = Empresa
        Me.EMP.BuscarPorCP(Me.pEmpresa)

    End Sub
    Private Sub ImprimirPagina(ByVal sender As Object, ByVal e As PrintPageEventArgs)

        e.Graphics.PageUnit = GraphicsUnit.Millimeter
        ' Rows start at 60 mm and each takes 77 mm, so rows are drawn at 60, 137 and 214 mm. The
        ' third row pushes PosY to 291, past 220, which gives six exercises per page.
        PosY = 60 : PosX1 = 5 : PosX2 = 105 : Ancho = 200
        Me.ImprimirCabecera(e.Graphics)


        While Not REC.EOF
            Me.ImprimirFila(e.Graphics, PosX1)
            REC.MoverSiguiente()
            ' With an odd count, the last exercise sits alone in the left column. If that row
            ' passes the limit, a new page is requested with REC already at EOF, so that page gets
            ' only the header and the footer from the code after the loop.
            If REC.EOF Then
                PosY += 77
                If PosY > 220 Then
                    PosY = 60
                    e.HasMorePages = True
                    Exit Sub
                Else
                    Me.ImprimirPie(e.Graphics)
                    e.HasMorePages = False
                    REC.MoverPrimero()
                    Exit Sub
                End If
            Else
                Me.ImprimirFila(e.Graphics, PosX2)
                PosY += 77
                If PosY > 220 Then
                    PosY = 60
                    ' Moves past the right-column exercise before leaving, so the next page starts
                    ' with the exercise after it.
                    REC.MoverSiguiente()
                    e.HasMorePages = True
                    Exit Sub
                End If
                REC.MoverSiguiente()
            End If
        End While
        Me.ImprimirPie(e.Graphics)
        REC.MoverPrimero()
        e.HasMorePages = False
    End Sub


    Public Sub Imprimir(ByVal CodVisita As Integer, Optional ByVal NombreImpr As String = "", Optional ByVal NumeroCopias As Integer = 1)
        ' VISI is looked up by REC.CodVisita from the current exercise row, not by the argument.
        REC.SeleccionarEjerciciosOrden(CodVisita)
        VISI.BuscarPorCP(REC.CodVisita)

        DIAG.BuscarPorCP(VISI.CodHistorial)
        PACI.BuscarPorCP(DIAG.CodPaciente)

        If NombreImpr.Length > 0 Then
            IMP.PrinterSettings.PrinterName = NombreImpr
        End If
        ' Unlike the other reports, a copy count of 1 is also written to the printer settings.
        If NumeroCopias >= 1 Then
            IMP.PrinterSettings.Copies = Convert.ToInt16(NumeroCopias)
        End If
        IMP.DocumentName = "Listado de ejercicios recomendados"
        IMP.Print()
    End Sub
    ''' <summary>
    ''' Loads the same data as Imprimir but shows the preview form instead of printing; the copy
    ''' count is not changed here.
    ''' </summary>
    Public Sub VistaPrevia(ByVal CodVisita As Integer, ByVal NombreImpr As String)
        If NombreImpr.Length > 0 Then
            IMP.PrinterSettings.PrinterName = NombreImpr
        End If
        Dim VP As New FormsBase.TfrmVistaPrevia(Me.IMP)

        REC.SeleccionarEjerciciosOrden(CodVisita)
        VISI.BuscarPorCP(REC.CodVisita)

        DIAG.BuscarPorCP(VISI.CodHistorial)
        PACI.BuscarPorCP(DIAG.CodPaciente)

        IMP.DocumentName = "Listado de ejercicios recomendados"
        VP.WindowState = FormWindowState.Maximized
        VP.ShowDialog()
        VP.Dispose()
    End Sub

End Class
End Namespace
