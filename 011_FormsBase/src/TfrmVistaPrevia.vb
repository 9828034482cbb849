' Shows a preview of a PrintDocument supplied by the caller and lets the user pick a printer, a
' zoom level and a start page, then print the document or export it to PDF. The constructor binds
' the document to the preview control VP and translates the captions. On load, the installed
' printers are listed in the bImpresoras submenu. The printer name held in bImpresoras.Text is
' copied into the document's PrinterSettings just before printing or exporting.
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports System.Windows
Imports Idiomas
Imports TablasAPP
Imports System.Drawing.Printing
Imports PrintDoc2Pdf

Public Class TfrmVistaPrevia

    ''' <summary>
    ''' Built once with the application language and used both for the captions in the constructor
    ''' and for the PDF dialog title.
    ''' </summary>
    Private Traductor As New Formularios(Globales.IdiomaAPP)
    Private pArchivoPDF As String = ""

    ' =========================================================================
    Public Sub New(ByVal Doc As System.Drawing.Printing.PrintDocument)

        ' Llamada necesaria para el diseñador.
        InitializeComponent()
        ' Ocultar el panel inferior
        MostrarPanelInferior = False
        ' Interfaz de vista previa
        VP.Document = Doc

        ' Traducir interfaz
        Me.Text = Traductor.ObtenerCadena(Me.Text)
        LabelItem1.Text = Traductor.ObtenerCadena(LabelItem1.Text)
        LabelItem2.Text = Traductor.ObtenerCadena(LabelItem2.Text)
    End Sub
    ' =========================================================================
    Private Sub Formulario_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Recuperar configuración (última configuración)
        RecuperaConfiguracion()
    End Sub
    ' =========================================================================
    Private Sub Formulario_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Guarda la configuración
        GuardaConfiguracion()

    End Sub
    ' =========================================================================
    Private Sub Formulario_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
        End Select
    End Sub
    ' =========================================================================
    Private Sub Formulario_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
    End Sub
    ' =========================================================================
    Private Sub bImprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bImprimir.Click
        ' The printer name is taken from the button text, which the submenu items set.
        ' PrinterSettings is only written when the name differs from the current one.
        If VP.Document.PrinterSettings.PrinterName <> bImpresoras.Text Then
            VP.Document.PrinterSettings.PrinterName = bImpresoras.Text
        End If
        VP.Document.Print()
    End Sub
    ' =========================================================================
    Private Sub comZoom_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comZoom.SelectedIndexChanged
        If comZoom.SelectedIndex > 0 Then
            VP.Zoom = Convert.ToDouble(comZoom.SelectedItem.ToString) / 100
        Else
            VP.AutoZoom = True
        End If
    End Sub
    ' =========================================================================
    Private Sub RecuperaConfiguracion()
        'Carga las impresoras disponibles
        CargarImpresoras()
        ' CargarImpresoras has already set the text to the first installed printer. This line
        ' overwrites it, so the document's own printer is shown instead.
        bImpresoras.Text = VP.Document.PrinterSettings.PrinterName
        ' Selecting index 0 raises SelectedIndexChanged, which switches the preview to AutoZoom.
        comZoom.SelectedIndex = 0
    End Sub
    ' =========================================================================
    Private Sub GuardaConfiguracion()
    End Sub
    ' =========================================================================
    Public Sub CargarImpresoras()
        ' Clearing the submenu first keeps repeated calls from adding duplicate printer entries.
        bImpresoras.SubItems.Clear()
        Dim contador As Integer = 0
        Dim defa As Boolean = False
        Dim Impresora As String
        Dim Nuevo As DevComponents.DotNetBar.ButtonItem

        For Each Impresora In System.Drawing.Printing.PrinterSettings.InstalledPrinters()
            ' crear menús para las impresoras
            Nuevo = New DevComponents.DotNetBar.ButtonItem("Imp" & contador.ToString, Impresora)
            contador += 1
            bImpresoras.SubItems.Add(Nuevo)
            AddHandler Nuevo.Click, AddressOf Me.bSubItemImpresora_Click
            ' definir primera impresora 
            If Not defa Then
                bImpresoras.Text = Impresora
                defa = True
            End If
        Next
    End Sub
    ' =========================================================================
    Private Sub bSubItemImpresora_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The sender is the clicked submenu item, and its text is a printer name.
        bImpresoras.Text = DirectCast(sender, DevComponents.DotNetBar.ButtonItem).Text
    End Sub
    ' =========================================================================
    Private Sub bPDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bPDF.Click
        Dim FD As New SaveFileDialog
        FD.Filter = "Archivos PDF|*.pdf"
        FD.Title = Traductor.ObtenerCadena("ArchivoParaExportar")
        ' If the dialog is cancelled, nothing is exported.
        If FD.ShowDialog = DialogResult.OK Then
            Dim impresoraPdf As New PrintDoc2Pdf.pdfPrinter()
            ' The selected printer is applied to the document before it is handed to the PDF
            ' printer.
            VP.Document.PrinterSettings.PrinterName = bImpresoras.Text
            impresoraPdf.Document = VP.Document
            impresoraPdf.FileName = FD.FileName
            impresoraPdf.Print()
            ' Opens the new file with the application the shell associates with PDF files.
            Process.Start(impresoraPdf.FileName)
        End If
    End Sub
    ' =========================================================================
    Private Sub PaginaMenos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PaginaMenos.Click
        ' Stops at page 0, so StartPage never goes negative.
        If VP.StartPage > 0 Then
            VP.StartPage -= 1
        End If
    End Sub

    ' =========================================================================
    Private Sub PaginaMas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PaginaMas.Click
        ' Unlike PaginaMenos, this step checks no upper limit.
        VP.StartPage += 1
    End Sub
    ' =========================================================================
End Class
