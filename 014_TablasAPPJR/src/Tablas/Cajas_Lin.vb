' Wraps the Cajas_Lin table, where each row is one movement of a cash-box session, identified by
' the session code CodCajaCab and a line number. Importe is signed: TotalEntradas sums the
' positive values and TotalSalidas the negative ones. Rows tied to a ticket carry TipoDocumento
' 'TICKET' and the ticket number, so a ticket's payments can be selected or deleted by that pair.
' The listings join FormasPago_Tipos on the payment type code to show its description.
Imports ElreVo.BD

Namespace Tablas
Public Class Cajas_Lin
    Inherits TablaBD_SQL

#Region " Campos de la Tabla y sus Propiedades "

  Public Sub New()
    MyBase.New("Cajas_Lin", FuncionesBD.ConexionSQL)
  End Sub

  Public Property CodCajaCab() As String
    Get
      Return CStr(Campo("CodCajaCab"))
    End Get
    Set(ByVal Value As String)
      Campo("CodCajaCab") = Value
    End Set
  End Property

  Public Property Linea() As Integer
    Get
      Return CInt(Campo("Linea"))
    End Get
    Set(ByVal Value As Integer)
      Campo("Linea") = Value
    End Set
  End Property

  Public Property DescripcionAnotacion() As String
    Get
      Return CStr(Campo("DescripcionAnotacion"))
    End Get
    Set(ByVal Value As String)
      Campo("DescripcionAnotacion") = Value
    End Set
  End Property

  Public Property Importe() As Decimal
    Get
      Return CDec(Campo("Importe"))
    End Get
    Set(ByVal Value As Decimal)
      Campo("Importe") = Value
    End Set
  End Property

  ''' <summary>
  ''' Uses ToString rather than CStr, so a NULL column is read without throwing.
  ''' </summary>
  Public Property TipoDocumento() As String
    Get
      Return Campo("TipoDocumento").ToString
    End Get
    Set(ByVal Value As String)
      Campo("TipoDocumento") = Value
    End Set
  End Property

  Public Property NumeroDocumento() As String
    Get
      Return CStr(Campo("NumeroDocumento"))
    End Get
    Set(ByVal Value As String)
      Campo("NumeroDocumento") = Value
    End Set
  End Property

  Public Property LineaDocumento() As Integer
    Get
      Return CInt(Campo("LineaDocumento"))
    End Get
    Set(ByVal Value As Integer)
      Campo("LineaDocumento") = Value
    End Set
  End Property

  Public Property TipoDePago() As Integer
    Get
      Return CInt(Campo("TipoDePago"))
    End Get
    Set(ByVal Value As Integer)
      Campo("TipoDePago") = Value
    End Set
  End Property

  Public Property FechaHora() As Date
    Get
      Return CDate(Campo("FechaHora"))
    End Get
    Set(ByVal Value As Date)
      Campo("FechaHora") = Value
    End Set
  End Property
#End Region

  Public Shared Function SQL_Listado(ByVal Desde As Date, ByVal Hasta As Date, ByVal TipoPG As Integer) As String
    Dim listado As New System.Text.StringBuilder

    ' The join condition already opens the Where clause, so the later filters are appended with
    ' And. Because it is an inner join, lines whose TipoDePago has no row in FormasPago_Tipos are
    ' dropped.
    listado.Append("Select Cajas_Lin.FechaHora as Fecha,Cajas_Lin.DescripcionAnotacion as Concepto,Cajas_Lin.Importe,FormasPago_Tipos.DescripcionTipoPago as Tipo From Cajas_Lin,FormasPago_Tipos Where Cajas_Lin.TipoDePago=FormasPago_Tipos.CodTipoPago ")

    listado.Append(" " & CreaSQLFechas(Desde, Hasta, "Dbo.DateOnly(FechaHora)", " And "))

    ' A TipoPG of -1 or less adds no payment-type filter, so every type is listed.
    If TipoPG > -1 Then
      listado.Append(" And Cajas_Lin.TipoDePago=")
      listado.Append(TipoPG.ToString)
    End If

    Return listado.ToString
  End Function


  Public Function ListadoApuntes(ByVal CodCajaCab As String) As Boolean
    Dim comandoSQL As New System.Text.StringBuilder

    comandoSQL.Append("Select Cajas_Lin.CodCajaCab,Cajas_Lin.Linea,Cajas_Lin.FechaHora as Hora,Cajas_Lin.DescripcionAnotacion as Descripcion,Cajas_Lin.Importe,FormasPago_Tipos.DescripcionTipoPago as TipoPago From Cajas_Lin,FormasPago_Tipos Where Cajas_Lin.TipoDePago=FormasPago_Tipos.CodTipoPago ")
    comandoSQL.Append(" And Cajas_Lin.CodCajaCab='")
    comandoSQL.Append(Replace(CodCajaCab, "'", "''"))
    comandoSQL.Append("' ")
    ' FechaHora is set to the time of writing by AnotarLineaCajaAbierta in Cajas_Cab, so the
    ' listing follows the order in which movements were recorded.
    comandoSQL.Append(" Order by FechaHora ")

    Return Me.ConsultaSQL(comandoSQL.ToString)

  End Function

  ''' <summary>
  ''' Sums the positive Importe values of one session and payment type; the CodCaja argument is
  ''' compared with CodCajaCab, so it must be a full session code. ISNULL turns an empty sum into 0.
  ''' With lines of +50, +20 and -15 of that type, the result is 70. The value is read from the SUMA
  ''' column after ConsultaSQL, whose Boolean result is not checked.
  ''' </summary>
  Public Function TotalEntradas(ByVal CodCaja As String, ByVal TipoPago As Integer) As Decimal
    Dim SQL As New System.Text.StringBuilder
    SQL.Append("Select ISNULL(SUM(importe),0) as SUMA from ")
    SQL.Append(Me.ObtenerNombreTabla)
    SQL.Append(" Where Importe>0 and CodCajaCab='")
    SQL.Append(Replace(CodCaja, "'", "''"))
    SQL.Append("' And TipoDePago=")
    SQL.Append(TipoPago.ToString)

    Me.ConsultaSQL(SQL.ToString)

    Return CDec(Me.CampoPorNombre("SUMA"))
  End Function

  ''' <summary>
  ''' Same query as TotalEntradas but with Importe&lt;0, so the result is negative or 0: for +50,
  ''' +20 and -15 it returns -15.
  ''' </summary>
  Public Function TotalSalidas(ByVal CodCaja As String, ByVal TipoPago As Integer) As Decimal
    Dim SQL As New System.Text.StringBuilder
    SQL.Append("Select ISNULL(SUM(importe),0) as SUMA from ")
    SQL.Append(Me.ObtenerNombreTabla)
    SQL.Append(" Where Importe<0 and CodCajaCab='")
    SQL.Append(Replace(CodCaja, "'", "''"))
    SQL.Append("' And TipoDePago=")
    SQL.Append(TipoPago.ToString)

    Me.ConsultaSQL(SQL.ToString)

    Return CDec(Me.CampoPorNombre("SUMA"))
  End Function


  ''' <summary>
  ''' Selects by session code and line number, the pair AnotarLineaCajaAbierta assigns to each line.
  ''' </summary>
  Public Function BuscarPar(ByVal CodCajaCab As String, ByVal Linea As Integer) As Boolean
    Dim comandoSQL As New System.Text.StringBuilder

    comandoSQL.Append("Select * from ")
    comandoSQL.Append(Me.ObtenerNombreTabla)
    comandoSQL.Append(" Where CodCajaCab='")
    comandoSQL.Append(Replace(CodCajaCab, "'", "''"))
    comandoSQL.Append("' And Linea=")
    comandoSQL.Append(Linea.ToString)

    Return Me.ConsultaSQL(comandoSQL.ToString)
  End Function


  ''' <summary>
  ''' Deletes the movements of the given ticket in any session and returns the Integer result of
  ''' EjecutarSQL.
  ''' </summary>
  Public Function EliminarCobroTicket(ByVal CodTicket As String) As Integer
    Dim comandoSQL As New System.Text.StringBuilder

    comandoSQL.Append("Delete  from ")
    comandoSQL.Append(Me.ObtenerNombreTabla)
    comandoSQL.Append(" Where TipoDocumento='TICKET' and NumeroDocumento='")
    comandoSQL.Append(Replace(CodTicket, "'", "''"))
    comandoSQL.Append("' ")

    Return Me.EjecutarSQL(comandoSQL.ToString)
  End Function

  ''' <summary>
  ''' Uses the same TipoDocumento and NumeroDocumento filter as EliminarCobroTicket, so it selects
  ''' the rows that method would delete.
  ''' </summary>
  Public Function SelecccionarCobroTicket(ByVal CodTicket As String) As Boolean
    Dim comandoSQL As New System.Text.StringBuilder

    comandoSQL.Append("Select * from ")
    comandoSQL.Append(Me.ObtenerNombreTabla)
    comandoSQL.Append(" Where TipoDocumento='TICKET' and NumeroDocumento='")
    comandoSQL.Append(Replace(CodTicket, "'", "''"))
    comandoSQL.Append("' ")

    Return Me.ConsultaSQL(comandoSQL.ToString)
  End Function

End Class
End Namespace
