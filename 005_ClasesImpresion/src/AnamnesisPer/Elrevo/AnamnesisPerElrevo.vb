' Prints the anamnesis questionnaire of one history. Imprimir loads the company, history, patient,
' visits and the Historiales_Anamnesis rows for that history, then previews or prints IMP.
' ImprimirPagina draws the header and then one question for each HISTA row, breaking the page once
' PosY passes YFin. HISTA's cursor carries progress from page to page and is rewound after the
' last page so the document can run again.
Option Strict On
Option Explicit On
Imports System.Drawing.Printing
Namespace AnamnesisPer.Elrevo
Partial Public Class Anamnesis

    Private IMP As New PrintDocument
    Private Fuente As Font
    Private PosY As Integer
    Private PosX1 As Integer
    Private PosX2 As Integer
    Private Ancho As Integer

    Private YIni As Integer = 65
    Private REC As New TablasAPP.JR.Tablas.Visitas_Rec
    Private EJER As New TablasAPP.JR.Tablas.Ejercicios_Rehab
    Private PACI As New TablasAPP.JR.Tablas.Clientes
    Private VISI As New TablasAPP.JR.Tablas.Visitas
    Private DIAG As New TablasAPP.JR.Tablas.Historiales
    Private EMP As New TablasAPP.JR.Tablas.Empresas
    ''' <summary>
    ''' Anamnesis rows of the history; its current-row cursor is the only paging state
    ''' ImprimirPagina uses.
    ''' </summary>
    Private HISTA As New TablasAPP.JR.Tablas.Historiales_Anamnesis

    Private Plantilla As New TablasAPP.JR.Tablas.PlantillasImpresion

    Private RecTexto As RectangleF
    Private TamFuente As SizeF
    Private FormatoTexto As StringFormat
    Private Texto As String
    Private Control(9) As Boolean
    Private FuenteTitulos As New Font("Microsoft Sans Serif", 11, FontStyle.Regular, GraphicsUnit.Point)
    Private FuenteTextos As New Font("Microsoft Sans Serif", 9, FontStyle.Regular, GraphicsUnit.Point)
    Private FuenteTextosN As New Font("Microsoft Sans Serif", 11, FontStyle.Bold, GraphicsUnit.Point)

    Private VisitaI As Boolean
    Private InspExploI As Boolean
    Private TratamientoI As Boolean
    Private ObservacionesI As Boolean
    Private CabeceraVisI As Boolean
    Private FechaIE As Date
    Private GRAFICOS As New TablasAPP.JR.Tablas.BDS_EXTRA.ArchivosGraficos
    Private ArchivoLogo As String = "LogoImpresionAnamnesis.jpg"

    Sub New()

        AddHandler IMP.PrintPage, AddressOf ImprimirPagina

    End Sub

    Private Sub ImprimirPie(ByRef G As Graphics)

    End Sub
    
    Private Sub ImprimirPagina(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        e.Graphics.PageUnit = GraphicsUnit.Millimeter
        PosY = YIni : PosX1 = 5 : PosX2 = 105 : Ancho = 200
        Me.ImprimirCabecera(e.Graphics)

        ' Each pass prints the current row and then advances. When PosY passes YFin, the cursor
        ' stays where it is, so the next page begins by printing that same row again at YIni. With
        ' no rows, the page holds only the header.
        While Not HISTA.EOF
            Me.ImprimirPregunta(e.Graphics)
            If PosY > YFin Then
                PosY = YIni
                e.HasMorePages = True
                Exit Sub
            Else
                HISTA.MoverSiguiente()
            End If
        End While
        ' Rewinding lets a second run, such as printing from the preview, start again at the first
        ' question.
        HISTA.MoverPrimero()
        e.HasMorePages = False
    End Sub

    Private Sub InicializarControl()
        Dim Cont As Integer
        For Cont = 0 To 9
            Control(Cont) = False
        Next
    End Sub

    ''' <summary>
    ''' Resets the flags, makes sure a default ANAMNESIS template exists for PlantillaSel and loads
    ''' the data. It then shows the preview form when VP is True and prints directly otherwise. The
    ''' copy count changes only above 1.
    ''' </summary>
    Public Sub Imprimir(ByVal CodHistorial As String, ByVal Empresa As String, Optional ByVal NombreImpr As String = "", Optional ByVal NumeroCopias As Integer = 1, Optional ByVal VP As Boolean = True)
        Me.InicializarControl()
        Me.CabeceraVisI = False
        Me.ObservacionesI = False
        Me.TratamientoI = False
        Me.VisitaI = False
        Me.InspExploI = False

        Dim VP2 As FormsBase.TfrmVistaPrevia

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

        ' HISTA is searched with the history code, the same key used for DIAG below.
        Me.HISTA.BuscarPorCP(CodHistorial)
        Me.EMP.BuscarPorCP(Empresa)

        Me.DIAG.BuscarPorCP(CodHistorial)
        ' DIAG must be loaded first, because the patient key comes from it.
        Me.PACI.BuscarPorCP(Me.DIAG.CodPaciente)
        Me.VISI.VisitasDelHistorial(Me.DIAG.CodHistorial, 0)

        If NombreImpr.Length > 0 Then
            IMP.PrinterSettings.PrinterName = NombreImpr
        End If
        If NumeroCopias > 1 Then
            IMP.PrinterSettings.Copies = CShort(NumeroCopias)
        End If
        IMP.DocumentName = "Anamnesis"
        If VP Then
            VP2 = New FormsBase.TfrmVistaPrevia(IMP)
            VP2.ShowDialog()
            VP2.Dispose()
        Else
            IMP.Print()
        End If
    End Sub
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
