' Records that one document has been inserted into another and keeps both sides in step. Each row
' pairs a containing document (CodDocumento, TipoDocumento) with the document put into it
' (Insertado_NumDoc, Insertado_TipoDoc). Insertar saves the row, writes the container's number and
' type back onto the inserted document's header, then calls TraspasarCobros to copy its cobros
' rows. BorrarDocumentosInsertadosEn works in reverse: it clears those back-references, calls
' BorrarCobrosTraspasados, then deletes the rows. Both cobros methods share one type-to-table
' mapping and the DocumentoOrigen tag, which is how copied rows are found again.
Imports ElreVo.BD


Namespace Tablas
''' <summary>Representa la tabla DocumentosInsertados en la Base de Datos.</summary>
Public Class DocumentosInsertados
	Inherits TablaBD_SQL

	Public Sub New()
		MyBase.New("DocumentosInsertados", ConexionSQL)
	End Sub

#Region "Campos"
	''' <summary>
	''' Each field getter goes through Convert.ToString, so a DBNull column reads as an empty string
	''' instead of throwing.
	''' </summary>
	Public Property CodDocumento() As String
		Get
			Return Convert.ToString(Campo("CodDocumento"))
		End Get
		Set(ByVal Valor As String)
			Campo("CodDocumento") = Valor
		End Set
	End Property
	Public Property TipoDocumento() As String
		Get
			Return Convert.ToString(Campo("TipoDocumento"))
		End Get
		Set(ByVal Valor As String)
			Campo("TipoDocumento") = Valor
		End Set
	End Property
	Public Property Insertado_NumDoc() As String
		Get
			Return Convert.ToString(Campo("Insertado_NumDoc"))
		End Get
		Set(ByVal Valor As String)
			Campo("Insertado_NumDoc") = Valor
		End Set
	End Property
	Public Property Insertado_TipoDoc() As String
		Get
			Return Convert.ToString(Campo("Insertado_TipoDoc"))
		End Get
		Set(ByVal Valor As String)
			Campo("Insertado_TipoDoc") = Valor
		End Set
	End Property
#End Region

	Public Shared Function SQL_Listado() As String
        Dim SQL As String = "Select DocumentosInsertados.CodDocumento,DocumentosInsertados.TipoDocumento,DocumentosInsertados.Insertado_NumDoc,DocumentosInsertados.Insertado_TipoDoc From DocumentosInsertados"
        Return SQL
    End Function

    ''' <summary>
    ''' Codigo and Tipo name the containing document; Insertado_NumDoc and Insertado_TipoDoc name
    ''' the document being inserted into it.
    ''' </summary>
    Public Sub Insertar(ByVal Codigo As String, ByVal Tipo As String, ByVal Insertado_NumDoc As String, ByVal Insertado_TipoDoc As String)
        NuevoRegistro()
        Me.CodDocumento = Codigo
        Me.TipoDocumento = Tipo
        Me.Insertado_NumDoc = Insertado_NumDoc
        Me.Insertado_TipoDoc = Insertado_TipoDoc

        AñadirRegistro()
        ' The origin is marked and its cobros copied only when the new row was saved, so a failed
        ' save leaves the other tables untouched.
        If GuardarNuevos() Then
            ' Marcamos el Documento original
            Select Case Insertado_TipoDoc
                ' Each case loads the inserted document's header by primary key, puts it in edit
                ' mode, stores the container's number and type, and saves. An Insertado_TipoDoc
                ' matching no case gets no back-reference, but still reaches TraspasarCobros.
                Case "PRESUPUESTO"
                    Dim Oc As New Presupuestos_Cab
                    Oc.BuscarPorCP(Insertado_NumDoc)
                    Oc.ModificarRegistro()
                    Oc.Insertado_NumDoc = Codigo
                    Oc.Insertado_TipoDoc = Tipo
                    Oc.GuardarModificaciones()
                Case "PEDIDO"
                    Dim Oc As New Pedidos_Cab
                    Oc.BuscarPorCP(Insertado_NumDoc)
                    Oc.ModificarRegistro()
                    Oc.Insertado_NumDoc = Codigo
                    Oc.Insertado_TipoDoc = Tipo
                    Oc.GuardarModificaciones()
                Case "ALBARAN"
                    Dim Oc As New Albaranes_Cab
                    Oc.BuscarPorCP(Insertado_NumDoc)
                    Oc.ModificarRegistro()
                    Oc.Insertado_NumDoc = Codigo
                    Oc.Insertado_TipoDoc = Tipo
                    Oc.GuardarModificaciones()
                Case "PROFORMA"
                    Dim Oc As New FacturasProforma_Cab
                    Oc.BuscarPorCP(Insertado_NumDoc)
                    Oc.ModificarRegistro()
                    Oc.Insertado_NumDoc = Codigo
                    Oc.Insertado_TipoDoc = Tipo
                    Oc.GuardarModificaciones()
                Case "PEDIDO A PROVEEDOR"
                    Dim Oc As New PedidosProveedores_Cab
                    Oc.BuscarPorCP(Insertado_NumDoc)
                    Oc.ModificarRegistro()
                    Oc.Insertado_NumDoc = Codigo
                    Oc.Insertado_TipoDoc = Tipo
                    Oc.GuardarModificaciones()

                Case "ALBARAN RECIBIDO"
                    Dim Oc As New AlbaranesRecibidos_Cab
                    Oc.BuscarPorCP(Insertado_NumDoc)
                    Oc.ModificarRegistro()
                    Oc.Insertado_NumDoc = Codigo
                    Oc.Insertado_TipoDoc = Tipo
                    Oc.GuardarModificaciones()
                Case "TICKET"
                    Dim Oc As New Tickets_Cab
                    Oc.BuscarPorCP(Insertado_NumDoc)
                    Oc.ModificarRegistro()
                    Oc.Insertado_NumDoc = Codigo
                    Oc.Insertado_TipoDoc = Tipo
                    Oc.GuardarModificaciones()


                Case "VISITA"
                    Dim Oc As New Visitas
                    Oc.BuscarPorCP(Insertado_NumDoc)
                    Oc.ModificarRegistro()
                    Oc.Insertado_NumDoc = Codigo
                    Oc.Insertado_TipoDoc = Tipo
                    ' Insertado_TipoDoc was just set to Tipo, so this is true only when the
                    ' container is a FACTURA; a visit inserted into a TICKET is not marked
                    ' Facturada.
                    If Oc.Insertado_TipoDoc = "FACTURA" Then
                        Oc.Facturada = True
                    End If
                    ' Pagado is set to the visit's TOTAL whatever the container type is.
                    Oc.Pagado = Oc.TOTAL
                    Oc.GuardarModificaciones()

            End Select

            TraspasarCobros(Insertado_NumDoc, Insertado_TipoDoc, Codigo, Tipo)
        End If

    End Sub

    ''' <summary>
    ''' Copies every cobros row of the origin document into the destination document's cobros table.
    ''' Only PEDIDO, PARTE DE TRABAJO, TICKET and VISITA are accepted as origins, and only PARTE DE
    ''' TRABAJO, FACTURA and TICKET as destinations; any other pair returns without writing.
    ''' Example: PEDIDO into FACTURA reads Pedidos_Cobros and writes FacturasEmitidas_Cobros.
    ''' </summary>
    Public Sub TraspasarCobros(ByVal dOrigen As String, ByVal Origen_Tipo As String, ByVal dDestino As String, ByVal Destino_Tipo As String)
        'Pasamos los Cobros
        Dim TablaOrigen As String = ""
        Dim TablaDestino As String = ""
        Select Case Origen_Tipo
            Case "PEDIDO"
                TablaOrigen = "Pedidos_Cobros"
            Case "PARTE DE TRABAJO"
                TablaOrigen = "PartesTrabajo_Cobros"
            Case "TICKET"
                TablaOrigen = "Tickets_Cobros"
            Case "VISITA"
                TablaOrigen = "Visitas_Cobros"
            Case Else
                Exit Sub
        End Select
        Select Case Destino_Tipo
            Case "PARTE DE TRABAJO"
                TablaDestino = "PartesTrabajo_Cobros"
            Case "FACTURA"
                TablaDestino = "FacturasEmitidas_Cobros"
            Case "TICKET"
                TablaDestino = "Tickets_Cobros"
            Case Else
                Exit Sub
        End Select

        Dim Tabla1 As TablaBD_SQL = New TablaBD_SQL(TablaOrigen, ConexionSQL)
        Dim Tabla2 As TablaBD_SQL = New TablaBD_SQL(TablaDestino, ConexionSQL)
        Dim Linea As Int32 = Tabla2.SiguienteLinea(dDestino)
        ' The destination's column list drives the copy: only columns present in both tables are
        ' carried over.
        Dim Estruc As TCAMPO() = Tabla2.ObtenerEstructura
        If Tabla1.BuscarPorCP(dOrigen) Then
            Do While Tabla1.EOF = False
                Tabla2.NuevoRegistro()
                For Each c As TCAMPO In Estruc
                    If Tabla1.ExisteCampo(c.Nombre) Then
                        Tabla2.CampoPorNombre(c.Nombre) = Tabla1.CampoPorNombre(c.Nombre)
                    End If
                Next
                ' This overwrites the first two columns after the copy, so the destination table's
                ' column 0 must be the document key and column 1 the line number. Without it, the
                ' rows would keep the origin document's key and lines.
                Tabla2.Campo(0) = dDestino
                Tabla2.Campo(1) = Linea
                Linea = Linea + 1
                ' Each copied row is tagged with the origin type and number joined together, so
                ' PEDIDO and 25 give PEDIDO25. BorrarCobrosTraspasados deletes by exactly this
                ' value.
                Tabla2.CampoPorNombre("DocumentoOrigen") = Origen_Tipo & dOrigen
                Tabla2.AñadirRegistro()
                Tabla1.MoverSiguiente()
            Loop
            Tabla2.GuardarNuevos()
        End If
    End Sub

    ''' <summary>
    ''' Uses the same mapping as TraspasarCobros, so an unmapped type returns without deleting. The
    ''' delete filters only on DocumentoOrigen, so it removes every row in the destination table
    ''' that carries the tag, whatever its document.
    ''' </summary>
    Public Sub BorrarCobrosTraspasados(ByVal dOrigen As String, ByVal Origen_Tipo As String, ByVal dDestino As String, ByVal Destino_Tipo As String)
        Dim TablaOrigen As String = ""
        Dim TablaDestino As String = ""
        Select Case Origen_Tipo
            Case "PEDIDO"
                TablaOrigen = "Pedidos_Cobros"
            Case "PARTE DE TRABAJO"
                TablaOrigen = "PartesTrabajo_Cobros"
            Case "TICKET"
                TablaOrigen = "Tickets_Cobros"
                Case "VISITA"
                    TablaOrigen = "Visitas_Cobros"
                Case Else
                    Exit Sub
        End Select
        Select Case Destino_Tipo
            Case "PARTE DE TRABAJO"
                TablaDestino = "PartesTrabajo_Cobros"
            Case "FACTURA"
                TablaDestino = "FacturasEmitidas_Cobros"
            Case "TICKET"
                TablaDestino = "Tickets_Cobros"
            Case Else
                Exit Sub
        End Select

        Dim Tabla1 As TablaBD_SQL = New TablaBD_SQL(TablaOrigen, ConexionSQL)
        Dim Tabla2 As TablaBD_SQL = New TablaBD_SQL(TablaDestino, ConexionSQL)
        ' Example: origin TICKET 10 into a FACTURA deletes the FacturasEmitidas_Cobros rows whose
        ' DocumentoOrigen is TICKET10.
        Tabla2.Borrar("DocumentoOrigen", Origen_Tipo & dOrigen)

    End Sub

#Region "Metodos Antiguos"
	'--------------------------------------------------------
	' Funciones SQL
	'--------------------------------------------------------
	Public Function DocumentosInsertadosEn(ByVal Codigo As String, ByVal Tipo As String) As Boolean
		' Selects the rows of one container, which are all documents inserted into it. Single
		' quotes in the arguments are doubled so they stay inside the SQL literals.
		Dim sSQL As New System.Text.StringBuilder
		sSQL.Append("Select * from ")
		sSQL.Append(Me.ObtenerNombreTabla)
		sSQL.Append(" Where CodDocumento='")
		sSQL.Append(Replace(Codigo, "'", "''"))
		sSQL.Append("' And TipoDocumento='")
		sSQL.Append(Replace(Tipo, "'", "''"))
		sSQL.Append("' ")

		Return ConsultaSQL(sSQL.ToString)
	End Function

	''' <summary>
	''' A separate DocumentosInsertados instance walks the matching rows, while this instance runs
	''' the final DELETE. For each row, it clears the inserted document's back-reference and removes
	''' the cobros copied from it. It returns EjecutarSQL's result.
	''' </summary>
	Public Function BorrarDocumentosInsertadosEn(ByVal Codigo As String, ByVal Tipo As String) As Int32
        Dim Tabla As New DocumentosInsertados
        If Tabla.DocumentosInsertadosEn(Codigo, Tipo) Then
            Do While Tabla.EOF = False
                Select Case Tabla.Insertado_TipoDoc
                    Case "PRESUPUESTO"
                        Dim Oc As New Presupuestos_Cab
                        Oc.BuscarPorCP(Tabla.Insertado_NumDoc)
                        Oc.ModificarRegistro()
                        Oc.Insertado_NumDoc = ""
                        Oc.Insertado_TipoDoc = ""
                        Oc.GuardarModificaciones()
                    Case "PEDIDO"
                        Dim Oc As New Pedidos_Cab
                        Oc.BuscarPorCP(Tabla.Insertado_NumDoc)
                        Oc.ModificarRegistro()
                        Oc.Insertado_NumDoc = ""
                        Oc.Insertado_TipoDoc = ""
                        Oc.GuardarModificaciones()
                    Case "ALBARAN"
                        Dim Oc As New Albaranes_Cab
                        Oc.BuscarPorCP(Tabla.Insertado_NumDoc)
                        Oc.ModificarRegistro()
                        Oc.Insertado_NumDoc = ""
                        Oc.Insertado_TipoDoc = ""
                        Oc.GuardarModificaciones()
                    Case "PEDIDO A PROVEEDOR"
                        Dim Oc As New PedidosProveedores_Cab
                        Oc.BuscarPorCP(Tabla.Insertado_NumDoc)
                        Oc.ModificarRegistro()
                        Oc.Insertado_NumDoc = ""
                        Oc.Insertado_TipoDoc = ""
                        Oc.GuardarModificaciones()
                    Case "ALBARAN RECIBIDO"
                        Dim Oc As New AlbaranesRecibidos_Cab
                        Oc.BuscarPorCP(Tabla.Insertado_NumDoc)
                        Oc.ModificarRegistro()
                        Oc.Insertado_NumDoc = ""
                        Oc.Insertado_TipoDoc = ""
                        Oc.GuardarModificaciones()
                    Case "VISITA"
                        Dim Oc As New Visitas
                        ' The key goes through Convert.ToInt32, so a non-numeric Insertado_NumDoc
                        ' throws a FormatException here.
                        Oc.BuscarPorCP(Convert.ToInt32(Tabla.Insertado_NumDoc))
                        Oc.ModificarRegistro()
                        Oc.Insertado_NumDoc = ""
                        Oc.Insertado_TipoDoc = ""
                        Oc.Facturada = False
                        Oc.GuardarModificaciones()
                    Case "TICKET"
                        Dim Oc As New Tickets_Cab
                        Oc.BuscarPorCP(Tabla.Insertado_NumDoc)
                        Oc.ModificarRegistro()
                        Oc.Insertado_NumDoc = ""
                        Oc.Insertado_TipoDoc = ""
                        Oc.GuardarModificaciones()

                End Select
                ' Runs for every row, whether or not a case matched, with the same origin and
                ' destination roles that Insertar passed to TraspasarCobros.
                BorrarCobrosTraspasados(Tabla.Insertado_NumDoc, Tabla.Insertado_TipoDoc, Tabla.CodDocumento, Tabla.TipoDocumento)
                Tabla.MoverSiguiente()
            Loop
        End If

        Dim sSQL As New System.Text.StringBuilder
		sSQL.Append("Delete from ")
		sSQL.Append(Me.ObtenerNombreTabla)
		sSQL.Append(" Where CodDocumento='")
		sSQL.Append(Replace(Codigo, "'", "''"))
		sSQL.Append("' And TipoDocumento='")
        sSQL.Append(Replace(Tipo, "'", "''"))
        sSQL.Append("' ")

        Return EjecutarSQL(sSQL.ToString)

    End Function

    ''' <summary>
    ''' Looks the other way from DocumentosInsertadosEn: it finds the rows where the given document
    ''' was inserted.
    ''' </summary>
    Public Function BuscarDocumentoInsertado(ByVal Codigo As String, ByVal Tipo As String) As Boolean
        Dim sSQL As New System.Text.StringBuilder
        sSQL.Append("Select * from ")
        sSQL.Append(Me.ObtenerNombreTabla)
        sSQL.Append(" Where Insertado_NumDoc='")
        sSQL.Append(Replace(Codigo, "'", "''"))
        sSQL.Append("' And Insertado_TipoDoc='")
        sSQL.Append(Replace(Tipo, "'", "''"))
        sSQL.Append("' ")

        Return ConsultaSQL(sSQL.ToString)
    End Function

    ''' <summary>
    ''' Deletes by inserted document and touches neither back-references nor cobros. The statement
    ''' runs through ConsultaSQL, and its Boolean becomes -1 for True and 0 for False.
    ''' </summary>
    Public Function BorrarDocumentoInsertado(ByVal Codigo As String, ByVal Tipo As String) As Int32
        Dim sSQL As New System.Text.StringBuilder
        sSQL.Append("Delete from ")
        sSQL.Append(Me.ObtenerNombreTabla)
        sSQL.Append(" Where Insertado_NumDoc='")
        sSQL.Append(Replace(Codigo, "'", "''"))
        sSQL.Append("' And Insertado_TipoDoc='")
        sSQL.Append(Replace(Tipo, "'", "''"))
        sSQL.Append("' ")

        Dim b As Boolean = ConsultaSQL(sSQL.ToString)
        If b Then
            Return -1
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Copies the current row's four fields into the implicit function-name return variable.
    ''' </summary>
    Public Function ObtenerRegistro() As Registros.DocumentoInsertado
        ObtenerRegistro.CodDocumento = Me.CodDocumento
        ObtenerRegistro.TipoDocumento = Me.TipoDocumento
        ObtenerRegistro.Insertado_NumDoc = Me.Insertado_NumDoc
        ObtenerRegistro.Insertado_TipoDoc = Me.Insertado_TipoDoc
    End Function
#End Region
End Class
End Namespace
