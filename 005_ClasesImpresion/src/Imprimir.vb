' Routes each print request to the layout class for the template name given to the constructor.
' Every public method matches that name in a Select Case and, on a match, creates the layout class
' for its document type and hands it the identifier, the printer and whatever other settings that
' layout takes. A name with no matching Case makes the call return without printing and without
' raising an error. The constructor also stores the template in the module-wide PlantillaSel and
' builds a translator from IdiomaAPP, so IdiomaAPP should be set before construction. Only Ticket
' catches exceptions, turning them into a translated warning.
Imports TablasAPP.JR.Registros

Public Class Imprimir

    ''' <summary>
    ''' Created once from IdiomaAPP at construction, so later changes to IdiomaAPP do not reach this
    ''' instance. Only Ticket uses it, to word its failure warning.
    ''' </summary>
    Private Traductor As Idiomas.Formularios
    ''' <summary>
    ''' The template key every method compares against. It is set only in the constructor, so one
    ''' instance prints with a single template family.
    ''' </summary>
    Private pPlantilla As String

    Public Sub New(ByVal Plantilla As String)
        pPlantilla = Plantilla
        ' PlantillaSel is shared by the whole application, so building another Imprimir replaces
        ' the value every other reader sees, while this instance keeps its own copy.
        PlantillaSel = pPlantilla
        Traductor = New Idiomas.Formularios(IdiomaAPP)
    End Sub


    'Ventas
    Public Sub AlabaranEmitido(ByVal Identificador As String, ByVal Copias As Integer, ByVal VP As Boolean, ByVal Impresora As String)
        ' Only "ELREVO" has a Case here, so a template such as "ELREVO2", which does print
        ' invoices, prints no delivery note.
        Select Case pPlantilla
            Case "ELREVO"
                Dim Albaran As New Ventas.Elrevo.AlbaranesEmi
                Albaran.Imprimir(Identificador, Copias, VP, Impresora)
        End Select
    End Sub

    ''' <summary>
    ''' Each ELREVO variant has its own Facturas class. A new variant prints invoices only once a
    ''' Case is added here, and the other document types still answer to "ELREVO" alone.
    ''' </summary>
    Public Sub FacturaEmitida(ByVal Identificador As String, ByVal Copias As Integer, ByVal VP As Boolean, ByVal Impresora As String, Optional ByVal ImprimirLogo As Boolean = False)
        Select Case pPlantilla
            Case "ELREVO"
                ' Each Case block is its own scope in VB, which is why every branch can declare a
                ' variable named Factura.
                Dim Factura As New Ventas.Elrevo.Facturas
                Factura.Imprimir(Identificador, Copias, VP, Impresora, ImprimirLogo)
            Case "ELREVO2"
                Dim Factura As New Ventas.Elrevo2.Facturas
                Factura.Imprimir(Identificador, Copias, VP, Impresora, ImprimirLogo)
            Case "ELREVO3"
                Dim Factura As New Ventas.Elrevo3.Facturas
                Factura.Imprimir(Identificador, Copias, VP, Impresora, ImprimirLogo)
            Case "ELREVO4"
                Dim Factura As New Ventas.Elrevo4.Facturas
                Factura.Imprimir(Identificador, Copias, VP, Impresora, ImprimirLogo)
            Case "ELREVO5"
                Dim Factura As New Ventas.Elrevo5.Facturas
                Factura.Imprimir(Identificador, Copias, VP, Impresora, ImprimirLogo)
        End Select
    End Sub

    Public Sub FacturaProforma(ByVal Identificador As String, ByVal Copias As Integer, ByVal VP As Boolean, ByVal Impresora As String, Optional ByVal ImprimirLogo As Boolean = False)
        Select Case pPlantilla
            Case "ELREVO"
                Dim Factura As New Ventas.Elrevo.Proformas
                Factura.Imprimir(Identificador, Copias, VP, Impresora)
        End Select
    End Sub

    ''' <summary>
    ''' Quotes, orders and the purchase documents below follow the same shape as AlabaranEmitido:
    ''' one "ELREVO" Case, with arguments passed as identifier, copies, preview, printer.
    ''' </summary>
    Public Sub Presupuesto(ByVal Identificador As String, ByVal Copias As Integer, ByVal VP As Boolean, ByVal Impresora As String)
        Select Case pPlantilla
            Case "ELREVO"
                Dim newPresupuesto As New Ventas.Elrevo.Presupuestos
                newPresupuesto.Imprimir(Identificador, Copias, VP, Impresora)
        End Select
    End Sub

    Public Sub Pedido(ByVal Identificador As String, ByVal Copias As Integer, ByVal VP As Boolean, ByVal Impresora As String)
        Select Case pPlantilla
            Case "ELREVO"
                Dim newPedido As New Ventas.Elrevo.Pedidos
                newPedido.Imprimir(Identificador, Copias, VP, Impresora)
        End Select
    End Sub

    ''' <summary>
    ''' Takes a ticket width in place of a copy count, and passes it to the layout in the position
    ''' the other documents use for copies.
    ''' </summary>
    Public Sub Ticket(ByVal Identificador As String, ByVal Ancho As Integer, ByVal VP As Boolean, ByVal Impresora As String)
        ' The Try covers both creating the layout and printing. Any exception from either, not
        ' only a printer problem, ends as the same warning and never reaches the caller.
        Try
            Select Case pPlantilla
                Case "ELREVO"
                    Dim newTicket As New Tickets.ElreVo.Ticket
                    newTicket.Imprimir(Identificador, Ancho, VP, Impresora)
            End Select
        Catch ex As Exception
            ' The first translated phrase is a separate argument. The second argument joins two
            ' more phrases with a line break and ends with ": " plus the printer name, so
            ' Impresora = "Caja1" ends the text with ": Caja1".
            FormsBase.Dialogo.Aviso(Traductor.ObtenerFrase("_Imprimir"), Traductor.ObtenerFrase("_NoSePuedeImprimir") & vbCrLf & Traductor.ObtenerFrase("_NoSeTieneAccesoAImpresora") & ": " & Impresora)
        End Try
    End Sub

    ''' <summary>
    ''' This method answers only to "ELREVO_ANAMNESIS", so an Imprimir built with "ELREVO"
    ''' prints nothing here. In the call below, Empresa comes before Impresora, unlike the document
    ''' layouts.
    ''' </summary>
    Public Sub AnamnesisIntegrada(ByVal Identificador As String, ByVal Copias As Integer, ByVal VP As Boolean, ByVal Empresa As String, ByVal Impresora As String, Optional ByVal ImprimirLogo As Boolean = False)
        Select Case pPlantilla
            Case "ELREVO_ANAMNESIS"
                Dim NewAnamnesis As New AnamnesisIF4.Elrevo.Informes
                ' The arguments go as identifier, company, printer, copies, preview. Empresa and
                ' Impresora are both strings, so swapping them would still compile.
                NewAnamnesis.Imprimir(Identificador, Empresa, Impresora, Copias, VP)
        End Select
    End Sub

    ''' <summary>
    ''' Takes the same template and argument order as AnamnesisIntegrada and differs only in the
    ''' layout class it creates.
    ''' </summary>
    Public Sub AnamnesisPersonalizada(ByVal Identificador As String, ByVal Copias As Integer, ByVal VP As Boolean, ByVal Empresa As String, ByVal Impresora As String, Optional ByVal ImprimirLogo As Boolean = False)
        Select Case pPlantilla
            Case "ELREVO_ANAMNESIS"
                Dim NewAnamnesis As New AnamnesisPer.Elrevo.Anamnesis
                NewAnamnesis.Imprimir(Identificador, Empresa, Impresora, Copias, VP)
        End Select
    End Sub

    ''' <summary>
    ''' This method answers only to "ELREVO_FICHA", so the caller needs an Imprimir built with
    ''' that template.
    ''' </summary>
    Public Sub FichaLOPD(ByVal Identificador As String, ByVal Copias As Integer, ByVal VP As Boolean, ByVal Empresa As String, ByVal Impresora As String, Optional ByVal ImprimirLogo As Boolean = False)
        Select Case pPlantilla
            Case "ELREVO_FICHA"
                ' Uses the same argument order as the anamnesis reports: identifier, company,
                ' printer, copies, preview.
                Dim NewFicha As New FichaPaciente.ElreVo.FichaPaciente
                NewFicha.Imprimir(Identificador, Empresa, Impresora, Copias, VP)
        End Select
    End Sub

    'Compras
    Public Sub AlabaranRecibido(ByVal Identificador As String, ByVal Copias As Integer, ByVal VP As Boolean, ByVal Impresora As String)
        ' Received delivery notes use the purchase layout under Compras, not the sales one that
        ' AlabaranEmitido builds.
        Select Case pPlantilla
            Case "ELREVO"
                Dim Albaran As New Compras.ElreVo.Albaranes
                Albaran.Imprimir(Identificador, Copias, VP, Impresora)
        End Select
    End Sub

    Public Sub PedidoProveedor(ByVal Identificador As String, ByVal Copias As Integer, ByVal VP As Boolean, ByVal Impresora As String)
        Select Case pPlantilla
            Case "ELREVO"
                ' Supplier orders use Compras.ElreVo.Pedidos, separate from the sales Pedidos that
                ' Pedido creates.
                Dim newPedido As New Compras.ElreVo.Pedidos
                newPedido.Imprimir(Identificador, Copias, VP, Impresora)
        End Select
    End Sub

    'Etiquetas
    Public Sub EtiquetaCliente(ByVal Identificador As String, ByVal Copias As Integer, ByVal VP As Boolean, ByVal Impresora As String, ByVal Etiqueta As EtiquetaBrother, ByVal TamFuente As Integer)
        ' Three templates share the ElreVo label layouts. A new template has to be added to the
        ' list in each of the five label methods.
        Select Case pPlantilla
            Case "ELREVO", "RISE", "FERRETERIAVELVARA"
                Dim newEtiqueta As New Etiquetas.ElreVo.DireccionCliente
                ' The label type and font size are forwarded unchanged after the usual four
                ' arguments. The other label methods do the same.
                newEtiqueta.Imprimir(Identificador, Copias, VP, Impresora, Etiqueta, TamFuente)
        End Select
    End Sub

    Public Sub EtiquetaProveedor(ByVal Identificador As String, ByVal Copias As Integer, ByVal VP As Boolean, ByVal Impresora As String, ByVal Etiqueta As EtiquetaBrother, ByVal TamFuente As Integer)
        Select Case pPlantilla
            Case "ELREVO", "RISE", "FERRETERIAVELVARA"
                Dim newEtiqueta As New Etiquetas.ElreVo.DireccionProveedor
                newEtiqueta.Imprimir(Identificador, Copias, VP, Impresora, Etiqueta, TamFuente)
        End Select
    End Sub

    Public Sub EtiquetaAcreedor(ByVal Identificador As String, ByVal Copias As Integer, ByVal VP As Boolean, ByVal Impresora As String, ByVal Etiqueta As EtiquetaBrother, ByVal TamFuente As Integer)
        Select Case pPlantilla
            Case "ELREVO", "RISE", "FERRETERIAVELVARA"
                Dim newEtiqueta As New Etiquetas.ElreVo.DireccionAcreedor
                newEtiqueta.Imprimir(Identificador, Copias, VP, Impresora, Etiqueta, TamFuente)
        End Select
    End Sub

    Public Sub EtiquetaProductoPrecio(ByVal Identificador As String, ByVal Copias As Integer, ByVal VP As Boolean, ByVal Impresora As String, ByVal Etiqueta As EtiquetaBrother, ByVal TamFuente As Integer)
        Select Case pPlantilla
            Case "ELREVO", "RISE", "FERRETERIAVELVARA"
                Dim newEtiqueta As New Etiquetas.ElreVo.ProductoPrecio
                newEtiqueta.Imprimir(Identificador, Copias, VP, Impresora, Etiqueta, TamFuente)
        End Select
    End Sub

    Public Sub EtiquetaProductoNS(ByVal Identificador As String, ByVal Copias As Integer, ByVal VP As Boolean, ByVal Impresora As String, ByVal Etiqueta As EtiquetaBrother, ByVal TamFuente As Integer, ByVal NumeroSerie As String)
        Select Case pPlantilla
            Case "ELREVO", "RISE", "FERRETERIAVELVARA"
                Dim newEtiqueta As New Etiquetas.ElreVo.ProductoNumeroSerie
                ' The serial number is the only extra argument and goes last, after the label type
                ' and font size.
                newEtiqueta.Imprimir(Identificador, Copias, VP, Impresora, Etiqueta, TamFuente, NumeroSerie)
        End Select
    End Sub

    'Ejercicios
    Public Sub EjerciciosRecomendados(ByVal Identificador As Integer, ByVal Copias As Integer, ByVal VP As Boolean, ByVal Impresora As String, ByVal Idioma As String, ByVal Empresa As String)
        Select Case pPlantilla
            Case "ELREVO"
                ' The language and company go to the constructor, and only the identifier and
                ' printer reach VistaPrevia.
                Dim newInforme As New Ejercicios.Elrevo.EjerciciosRecomendados(Idioma, Empresa)
                newInforme.VistaPrevia(Identificador, Impresora)
        End Select
    End Sub

    Public Sub EjerciciosTabla(ByVal Identificador As Integer, ByVal Copias As Integer, ByVal VP As Boolean, ByVal Impresora As String, ByVal Idioma As String, ByVal Empresa As String)
        Select Case pPlantilla
            Case "ELREVO"
                ' Built the same way as EjerciciosRecomendados; only the report class differs.
                Dim newInforme As New Ejercicios.Elrevo.EjerciciosTabla(Idioma, Empresa)
                newInforme.VistaPrevia(Identificador, Impresora)
        End Select
    End Sub

    'Justificante
    Public Sub JustificanteBono(ByVal Identificador As Integer, ByVal Copias As Integer, ByVal VP As Boolean, ByVal Impresora As String, ByVal AnchoTicket As Integer, ByVal Idioma As String)
        Select Case pPlantilla
            Case "ELREVO"
                ' The language goes to the constructor, and AnchoTicket sits where the document
                ' layouts take Copias, matching the call shape Ticket uses.
                Dim newInforme As New Justificantes.ElreVo.JustificanteBono(Idioma)
                newInforme.Imprimir(Identificador, AnchoTicket, VP, Impresora)
        End Select
    End Sub

    Public Sub JustificanteVisita(ByVal Identificador As Integer, ByVal Copias As Integer, ByVal VP As Boolean, ByVal Impresora As String, ByVal AnchoTicket As Integer, ByVal Idioma As String)
        Select Case pPlantilla
            Case "ELREVO"
                ' Built the same way as JustificanteBono, with the visit layout in place of the
                ' voucher one.
                Dim newInforme As New Justificantes.ElreVo.JustificanteVisita(Idioma)
                newInforme.Imprimir(Identificador, AnchoTicket, VP, Impresora)
        End Select
    End Sub
End Class
