' Prints a one-page patient record whose layout is driven by a print template for the currently
' selected template code. Imprimir makes sure that template exists, creating and saving a default
' one if it is missing. It then loads the company and patient records, applies the printer options
' and starts a preview or a direct print. The PrintPage handler resets the vertical cursor and
' column positions in millimetres before the header routine draws on the page. The section flags
' are cleared at the start of each Imprimir call, so their state never carries over from one print
' to the next.
Imports TablasAPP.JR.Tablas
Imports TablasAPP.JR.Tablas.BDS_EXTRA
Imports FormsBase
Imports System.Drawing.Printing

Namespace FichaPaciente

    Namespace ElreVo

        Partial Public Class FichaPaciente

            Dim IMP As New Printing.PrintDocument
            Dim Fuente As Font
            Dim PosY As Integer
            Dim PosX1 As Integer
            Dim PosX2 As Integer
            Dim Ancho As Integer
            ''' <summary>
            ''' Top of the printable body in millimetres; each page render starts PosY here.
            ''' </summary>
            Dim YIni As Integer = 65
            Dim PACI As New Clientes
            Dim POB As New Poblaciones
            Dim PROV As New Provincias
            Dim EMP As New Empresas
            Dim Plantilla As New PlantillasImpresion
            'VARIABLES para la impresión
            Dim RecTexto As RectangleF
            Dim TamFuente As SizeF
            Dim FormatoTexto As StringFormat
            Dim Texto As String
            ''' <summary>
            ''' Ten flags, indexes 0 to 9.
            ''' </summary>
            Dim Control(9) As Boolean
            'Fuentes
            Dim FuenteTitulos As New Font("Microsoft Sans Serif", 14, FontStyle.Regular, GraphicsUnit.Point)
            Dim FuenteTextos As New Font("Microsoft Sans Serif", 11, FontStyle.Regular, GraphicsUnit.Point)
            Dim FuenteTextosN As New Font("Microsoft Sans Serif", 11, FontStyle.Bold, GraphicsUnit.Point)
            Dim FuenteLOPD As New Font("Microsoft Sans Serif", 10, FontStyle.Regular, GraphicsUnit.Point)
            'Apartados
            Dim VisitaI As Boolean
            Dim InspExploI As Boolean
            Dim TratamientoI As Boolean
            Dim ObservacionesI As Boolean
            Dim CabeceraVisI As Boolean
            ''' <summary>
            ''' Backing field for FechaVisitaImprimir; callers set it before printing.
            ''' </summary>
            Dim FechaIE As Date
            'GRAFICOS
            Dim GRAFICOS As New TablasAPP.JR.Tablas.BDS_EXTRA.ArchivosGraficos
            Dim ArchivoLogo As String = "LogoImpresionAnamnesis.jpg"


            Sub New()
                AddHandler IMP.PrintPage, AddressOf ImprimirPagina
            End Sub


            Private Sub ImprimirPagina(ByVal sender As Object,
                                       ByVal e As System.Drawing.Printing.PrintPageEventArgs)
                e.Graphics.PageUnit = GraphicsUnit.Millimeter
                ' Layout in millimetres: left column at 5, second column at 105, full width 200,
                ' starting 65 mm down.
                PosY = YIni
                PosX1 = 5
                PosX2 = 105
                Ancho = 200
                ' Works on the shared PosY, which is reset above, so a repeated render in the
                ' preview starts from the same place.
                ImprimirCabecera(e.Graphics) 'Cabecera
                e.HasMorePages = False
            End Sub

            Public Property FechaVisitaImprimir As Date
                Get
                    Return FechaIE
                End Get
                Set(value As Date)
                    FechaIE = value
                End Set
            End Property

            ''' <summary>
            ''' The copy count is applied only when it is above 1, so 1 or less leaves the printer's
            ''' current copy count as it is.
            ''' </summary>
            Public Sub Imprimir(CodPaciente As String, Empresa As String,
                                Optional NombreImpr As String = "", Optional NumeroCopias As Integer = 1,
                                Optional ByVal VP As Boolean = True)
                CabeceraVisI = False
                ObservacionesI = False
                TratamientoI = False
                VisitaI = False
                InspExploI = False
                'PlantillasImpresion
                If Not Plantilla.SeleccionarPar(Globales.PlantillaSel, "FICHAPACIENTE") Then
                    With Plantilla
                        .NuevoRegistro()
                        .CodPlantilla = Globales.PlantillaSel
                        .Descripcion = "PLANTILLAFICHAPACIENTE_IS"
                        .TipoDocumento = "FICHAPACIENTE"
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
                EMP.BuscarPorCP(Empresa)
                PACI.BuscarPorCP(CodPaciente)
                ' An empty name keeps the printer already set on the document.
                If NombreImpr.Length > 0 Then
                    IMP.PrinterSettings.PrinterName = NombreImpr
                End If
                If NumeroCopias > 1 Then
                    IMP.PrinterSettings.Copies = NumeroCopias
                End If
                ' The name the document is given in the preview and the print queue.
                IMP.DocumentName = "Ficha del paciente"
                If VP Then
                    Dim VistaoPrevia As New TfrmVistaPrevia(IMP)
                    VistaoPrevia.ShowDialog()
                    VistaoPrevia.Dispose()
                Else
                    IMP.Print()
                End If
            End Sub
        End Class

    End Namespace

End Namespace
