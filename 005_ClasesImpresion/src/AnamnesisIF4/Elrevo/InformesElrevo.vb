' Prints a clinical history report through a PrintDocument whose PrintPage handler draws up to ten
' sections in a fixed order. The first seven sections are drawn only when the company's history
' configuration turns them on. The last three are inspection/exploration, treatment and
' observations for the visit dated FechaIE. Imprimir or VistaPrevia loads the history, patient and
' visits and clears the paging state, and then the handler runs once per page. The Control array
' and PosY carry progress from page to page, and the handler clears that state after the last page
' so the same document can run again.
Option Strict On
Option Explicit On
Imports System.Drawing.Printing
Namespace AnamnesisIF4.Elrevo
Partial Public Class Informes
    Private IMP As New PrintDocument
    Private ConfHIST As New TablasAPP.JR.Tablas.Historial_Config
    Private Fuente As Font
    Private PosY As Integer
    Private PosX1 As Integer
    Private PosX2 As Integer
    Private Ancho As Integer

    ''' <summary>
    ''' Top y position in millimetres where body text starts on every page, below what
    ''' ImprimirCabecera draws; PosY is set back to it at each page break.
    ''' </summary>
    Private YIni As Integer = 65
    Private REC As New TablasAPP.JR.Tablas.Visitas_Rec
    Private EJER As New TablasAPP.JR.Tablas.Ejercicios_Rehab
    Private PACI As New TablasAPP.JR.Tablas.Clientes
    Private VISI As New TablasAPP.JR.Tablas.Visitas
    Private DIAG As New TablasAPP.JR.Tablas.Historiales
    Private EMP As New TablasAPP.JR.Tablas.Empresas

    Private Plantilla As New TablasAPP.JR.Tablas.PlantillasImpresion

    Private RecTexto As RectangleF
    Private TamFuente As SizeF
    Private FormatoTexto As StringFormat
    Private Texto As String
    ''' <summary>
    ''' One flag per section 0 to 9 of ImprimirPagina; True means the section is fully printed, so
    ''' later pages skip it. InicializarControl clears all ten before each run and after the last
    ''' page.
    ''' </summary>
    Private Control(9) As Boolean
    Private FuenteTitulos As New Font("Microsoft Sans Serif", 11, FontStyle.Regular, GraphicsUnit.Point)
    Private FuenteTextos As New Font("Microsoft Sans Serif", 9, FontStyle.Regular, GraphicsUnit.Point)
    Private FuenteTextosN As New Font("Microsoft Sans Serif", 11, FontStyle.Bold, GraphicsUnit.Point)

    ''' <summary>
    ''' These flags are reset together with Control before each run and after the last page, so each
    ''' print starts with all of them False.
    ''' </summary>
    Private VisitaI As Boolean
    Private InspExploI As Boolean
    Private TratamientoI As Boolean
    Private ObservacionesI As Boolean
    Private CabeceraVisI As Boolean
    ''' <summary>
    ''' Visit date handed to the three visit sections; set through FechaVisitaImprimir before
    ''' printing.
    ''' </summary>
    Private FechaIE As Date
    Private GRAFICOS As New TablasAPP.JR.Tablas.BDS_EXTRA.ArchivosGraficos
    Private ArchivoLogo As String = "LogoImpresionAnamnesis.jpg"

    Sub New()

        ' Each Print or preview of IMP then calls ImprimirPagina once per page until it sets
        ' HasMorePages to False.
        AddHandler IMP.PrintPage, AddressOf ImprimirPagina

    End Sub

    Private Sub ImprimirPie(ByRef G As Graphics)

    End Sub

    Private Sub ImprimirPagina(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Dim cont As Integer, Continuar As Boolean
        ' All positions below are in millimetres: columns at 5 and 105 mm, and Ancho is a 200 mm
        ' line width.
        e.Graphics.PageUnit = GraphicsUnit.Millimeter
        PosY = YIni : PosX1 = 5 : PosX2 = 105 : Ancho = 200
        ' The header is redrawn on every page, before any section.
        Me.ImprimirCabecera(e.Graphics)

        For cont = 0 To 9
            ' Finished sections are skipped, so a new page resumes at the first section that
            ' returned False or was not reached yet.
            If Me.Control(cont) = False Then
                ' The default True makes a section count as done when its branch prints nothing,
                ' for example the visit sections when VISI has no rows.
                Continuar = True
                Select Case cont
                    Case 0
                        If Me.ConfHIST.MotivoConsulta_Mostrar Then
                            Continuar = Me.ImprimirAnamnesis(e.Graphics)
                        Else
                            Continuar = True
                        End If
                    Case 1
                        If Me.ConfHIST.Antecedentes_Mostrar Then
                            Continuar = Me.ImprimirAntecedentes(e.Graphics)
                        Else
                            Continuar = True
                        End If
                    Case 2
                        If Me.ConfHIST.Medicacion_Mostrar Then
                            Continuar = Me.ImprimirMedicacion(e.Graphics)
                        Else
                            Continuar = True
                        End If
                    Case 3
                        If Me.ConfHIST.Accidentes_Mostrar Then
                            Continuar = Me.ImprimirAccidentes(e.Graphics)
                        Else
                            Continuar = True
                        End If
                    Case 4
                        If Me.ConfHIST.Deportes_Mostrar Then
                            Continuar = Me.ImprimirDeportes(e.Graphics)
                        Else
                            Continuar = True
                        End If
                    Case 5
                        If Me.ConfHIST.PruebasComplementarias_Mostrar Then
                            Continuar = Me.ImprimirPruebasCompl(e.Graphics)
                        Else
                            Continuar = True
                        End If
                    Case 6
                        If Me.ConfHIST.Observaciones_Mostrar Then
                            Continuar = Me.ImprimirObservaciones(e.Graphics)
                        Else
                            Continuar = True
                        End If
                    Case 7
                        If Me.VISI.NumRegistros > 0 Then
                            ' Visit sections run only when the history has visits, and they
                            ' receive FechaIE to choose the visit.
                            Continuar = Me.ImprimirInspExplo1_Vis(e.Graphics, Me.FechaIE)
                        End If
                    Case 8
                        If Me.VISI.NumRegistros > 0 Then
                            Continuar = Me.ImprimirTratamiento1_Vis(e.Graphics, Me.FechaIE)
                        End If
                    Case 9
                        If Me.VISI.NumRegistros > 0 Then
                            Continuar = Me.ImprimirObservaciones1_Vis(e.Graphics, Me.FechaIE)
                        End If
                End Select
                ' True means the section finished. It is marked done, and the page breaks once
                ' PosY passes YFin (280 mm).
                If Continuar Then
                    Me.Control(cont) = True
                    If PosY > YFin Then
                        PosY = YIni
                        e.HasMorePages = True
                        Exit Sub
                    End If
                Else
                    ' False means the section ran out of room; its Control flag stays False, so
                    ' the same section is called again at the top of the next page.
                    PosY = YIni
                    e.HasMorePages = True
                    Exit Sub
                End If
            End If
        Next
        ' After the last section, all paging state is reset and VISI is rewound, so a later run of
        ' IMP, such as printing from the preview, starts again at section 0.
        Me.InicializarControl()
        If Me.VISI.NumRegistros > 0 Then Me.VISI.MoverPrimero()
        Me.TratamientoI = False
        Me.VisitaI = False
        Me.InspExploI = False
        Me.ObservacionesI = False
        Me.CabeceraVisI = False
        e.HasMorePages = False
    End Sub
    Private Sub InicializarControl()
        Dim Cont As Integer
        For Cont = 0 To 9
            Me.Control(Cont) = False
        Next
    End Sub
    ''' <summary>
    ''' Loads everything the page handler reads, then shows the preview form when VP is True or
    ''' sends the document straight to the printer. An empty NombreImpr keeps the current printer,
    ''' and a NumeroCopias above 32767 makes CShort throw an OverflowException.
    ''' </summary>
    Public Sub Imprimir(ByVal CodHistorial As String, ByVal Empresa As String, Optional ByVal NombreImpr As String = "", Optional ByVal NumeroCopias As Integer = 1, Optional ByVal VP As Boolean = True)
        Dim VP2 As FormsBase.TfrmVistaPrevia
        Me.InicializarControl()
        Me.CabeceraVisI = False
        Me.ObservacionesI = False
        Me.TratamientoI = False
        Me.VisitaI = False
        Me.InspExploI = False
        'Buscamos la configuración de la empresa
        If Me.Plantilla.SeleccionarPar(PlantillaSel, "ANAMNESIS") = False Then
            With Me.Plantilla
                .NuevoRegistro()
                .CodPlantilla = PlantillaSel
                .Descripcion = "PLANTILLAANAMNESIS_IS"
                .TipoDocumento = "ANAMNESIS"
                .LogoTipo_XY = New Point(0, 0)
                .LogoTipo_AA = New Size(200, 50)
                .DatosEmpresa_XY = New Point(0, 0)
                .DatosEmpresa_AA = New Size(100, 50)
                .DatosEmpresa_Alineacion = StringAlignment.Center
                .LogoTipo_Imprimir = True
                .ImprimirDesgloseIVA = False
                .MargenX = 0
                .MargenY = 0
                .ImprimirMarcaFondo = False
                .FondoFactura = My.Resources.LogoAnamnesis
                .AñadirRegistro()
                .GuardarNuevos()
            End With

        End If
        ' ConfHIST decides which of sections 0 to 6 get printed.
        Me.ConfHIST.BuscarPorCP(Empresa)
        Me.EMP.BuscarPorCP(Empresa)

        Me.DIAG.BuscarPorCP(CodHistorial)
        ' The patient is found through the history's CodPaciente, so DIAG has to be loaded first.
        Me.PACI.BuscarPorCP(Me.DIAG.CodPaciente)
        Me.VISI.VisitasDelHistorial(Me.DIAG.CodHistorial, 0)

        If NombreImpr.Length > 0 Then
            IMP.PrinterSettings.PrinterName = NombreImpr
        End If
        ' A value of 1 or less leaves the printer's current copy count unchanged.
        If NumeroCopias > 1 Then
            IMP.PrinterSettings.Copies = CShort(NumeroCopias)
        End If
        IMP.DocumentName = "Informe"
        If VP Then
            VP2 = New FormsBase.TfrmVistaPrevia(IMP)
            VP2.ShowDialog()
            VP2.Dispose()
        Else
            IMP.Print()
        End If
    End Sub
    ''' <summary>
    ''' Shows the report in the standard PrintPreviewDialog after loading the history, patient and
    ''' visits for CodDiagnostico.
    ''' </summary>
    Public Sub VistaPrevia(ByVal CodDiagnostico As String)
        Dim S As New System.Windows.Forms.PrintPreviewDialog
        Me.InicializarControl()
        Me.CabeceraVisI = False
        Me.ObservacionesI = False
        Me.TratamientoI = False
        Me.VisitaI = False
        Me.InspExploI = False

        S.Text = "Informe -- vista preliminar de la impresion"

        Me.DIAG.BuscarPorCP(CodDiagnostico)

        'Buscamos el paciente
        Me.PACI.BuscarPorCP(Me.DIAG.CodPaciente)
        Me.VISI.VisitasDelHistorial(Me.DIAG.CodHistorial, 0)


        IMP.DocumentName = "Informe"
        S.Document = Me.IMP
        S.WindowState = FormWindowState.Maximized
        S.ShowDialog()
    End Sub

    ''' <summary>
    ''' Date passed to the visit sections; set it before calling Imprimir or VistaPrevia.
    ''' </summary>
    Public Property FechaVisitaImprimir() As Date
        Get
            Return (Me.FechaIE)
        End Get
        Set(ByVal value As Date)
            Me.FechaIE = value
        End Set
    End Property


End Class
End Namespace
