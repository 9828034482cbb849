' Wraps the Cajas_Cab table, where each row is one session of a cash box with its opening data,
' totals, counts and closing figures. A session code is the three-character box code followed by a
' timestamp. SiguienteCodigo builds that code, and the CodCaja property and the SubString filters
' in SeleccionarCajaActiva and SeleccionarUltimaCaja take it apart again. AnotarLineaCajaAbierta
' adds Cajas_Lin rows under the CodCajaCab of the row this instance is positioned on. SQL_Listado
' returns report SQL over sessions opened within a date range.
Imports ElreVo.BD

Namespace Tablas
Public Class Cajas_Cab
    Inherits TablaBD_SQL
  ' Campos que corresponden con los de la tabla
#Region " Campos de la Tabla y sus Propiedades "

  Public Sub New()

    MyBase.New("Cajas_Cab", FuncionesBD.ConexionSQL)
  End Sub

  Public Property CodCajaCab() As String
    Get
      Return CStr(Campo("CodCajaCab"))
    End Get
    Set(ByVal Value As String)
      Campo("CodCajaCab") = Value
    End Set
  End Property

  ''' <summary>
  ''' Takes the first three characters of CodCajaCab, matching how SiguienteCodigo builds the code;
  ''' a code shorter than three characters makes Substring throw ArgumentOutOfRangeException.
  ''' </summary>
  Public ReadOnly Property CodCaja() As String
    Get
      Return CodCajaCab.Substring(0, 3)
    End Get
  End Property

  Public Property FechaApertura() As Date
    Get
      Return CDate(Campo("FechaApertura"))
    End Get
    Set(ByVal Value As Date)
      Campo("FechaApertura") = Value
    End Set
  End Property

  Public Property Cerrada() As Boolean
    Get
      Return CBool(Campo("Cerrada"))
    End Get
    Set(ByVal Value As Boolean)
      Campo("Cerrada") = Value
    End Set
  End Property

  ''' <summary>
  ''' A NULL closing date is reported as the current time instead of failing the CDate conversion.
  ''' </summary>
  Public Property FechaCierre() As Date
    Get
      If Not CBool(IsDBNull(Campo("FechaCierre"))) Then
        Return CDate(Campo("FechaCierre"))
      End If

      Return Now
    End Get
    Set(ByVal Value As Date)
      Campo("FechaCierre") = Value
    End Set
  End Property

  Public Property CambioInicial() As Decimal
    Get
      Return CDec(Campo("CambioInicial"))
    End Get
    Set(ByVal Value As Decimal)
      Campo("CambioInicial") = Value
    End Set
  End Property

  Public Property TotalEntradasEfectivo() As Decimal
    Get
      Return CDec(Campo("TotalEntradasEfectivo"))
    End Get
    Set(ByVal Value As Decimal)
      Campo("TotalEntradasEfectivo") = Value
    End Set
  End Property

  Public Property TotalEntradasTarjeta() As Decimal
    Get
      Return CDec(Campo("TotalEntradasTarjeta"))
    End Get
    Set(ByVal Value As Decimal)
      Campo("TotalEntradasTarjeta") = Value
    End Set
  End Property

  Public Property TotalSalidasEfectivo() As Decimal
    Get
      Return CDec(Campo("TotalSalidasEfectivo"))
    End Get
    Set(ByVal Value As Decimal)
      Campo("TotalSalidasEfectivo") = Value
    End Set
  End Property

  Public Property TotalSalidasTarjeta() As Decimal
    Get
      Return CDec(Campo("TotalSalidasTarjeta"))
    End Get
    Set(ByVal Value As Decimal)
      Campo("TotalSalidasTarjeta") = Value
    End Set
  End Property

  Public Property SaldoFinal() As Decimal
    Get
      Return CDec(Campo("SaldoFinal"))
    End Get
    Set(ByVal Value As Decimal)
      Campo("SaldoFinal") = Value
    End Set
  End Property

  ''' <summary>
  ''' Unlike the other amount columns, a NULL here reads as 0 rather than throwing.
  ''' </summary>
  Public Property SaldoFinalEfectivo() As Decimal
    Get
      If Not IsDBNull(Campo("SaldoFinalEfectivo")) Then
        Return CDec(Campo("SaldoFinalEfectivo"))
      Else
        Return 0
      End If
    End Get
    Set(ByVal Value As Decimal)
      Campo("SaldoFinalEfectivo") = Value
    End Set
  End Property

  Public Property ArqueoEfectivo() As Decimal
    Get
      Return CDec(Campo("ArqueoEfectivo"))
    End Get
    Set(ByVal Value As Decimal)
      Campo("ArqueoEfectivo") = Value
    End Set
  End Property

  Public Property ArqueoTarjeta() As Decimal
    Get
      Return CDec(Campo("ArqueoTarjeta"))
    End Get
    Set(ByVal Value As Decimal)
      Campo("ArqueoTarjeta") = Value
    End Set
  End Property


  Public Property Retirado() As Decimal
    Get
      Return CDec(Campo("Retirado"))
    End Get
    Set(ByVal Value As Decimal)
      Campo("Retirado") = Value
    End Set
  End Property

  Public Property CambioFinal() As Decimal
    Get
      Return CDec(Campo("CambioFinal"))
    End Get
    Set(ByVal Value As Decimal)
      Campo("CambioFinal") = Value
    End Set
  End Property

  Public Property Observaciones() As String
    Get
      Return CStr(Campo("Observaciones"))
    End Get
    Set(ByVal Value As String)
      Campo("Observaciones") = Value
    End Set
  End Property

  Public Property FechaDeProduccion() As String
    Get
      Return CStr(Campo("FechaDeProduccion"))
    End Get
    Set(ByVal Value As String)
      Campo("FechaDeProduccion") = Value
    End Set
  End Property

#End Region

  Public Shared Function SQL_Listado(ByVal Desde As Date, ByVal Hasta As Date) As String
    ' Diferencia subtracts SaldoFinalEfectivo from ArqueoEfectivo: 105.50 and 100.00 give 5.50,
    ' while 95.00 and 100.00 give -5.00.
    Dim listado As String = "Select Cajas_Cab.FechaApertura,Cajas_Cab.Cerrada," _
                          & "Cajas_Cab.FechaCierre,Cajas_Cab.CambioInicial," _
                          & "Cajas_Cab.TotalEntradasEfectivo," _
                          & "Cajas_Cab.TotalEntradasTarjeta,Cajas_Cab.TotalSalidasEfectivo," _
                          & "Cajas_Cab.TotalSalidasTarjeta,Cajas_Cab.SaldoFinal," _
                          & "Cajas_Cab.SaldoFinalEfectivo,Cajas_Cab.ArqueoEfectivo," _
                          & "(Cajas_Cab.ArqueoEfectivo-Cajas_Cab.SaldoFinalEfectivo) as Diferencia," _
                          & "Cajas_Cab.Retirado,Cajas_Cab.CambioFinal,Cajas_Cab.Observaciones From Cajas_Cab"

    ' The date condition from CreaSQLFechas on Dbo.DateOnly(FechaApertura) is joined with Where
    ' because the base query has no filter of its own.
    listado &= " " & CreaSQLFechas(Desde, Hasta, "Dbo.DateOnly(FechaApertura)", " Where ")

    Return listado
  End Function


  ''' <summary>
  ''' Joins the stored code of the box found by BuscarPorCP to the timestamp formatted as
  ''' ddMMyyyyHHmm, so a three-character box code gives a fifteen-character result. The timestamp
  ''' stops at minutes, so two calls for the same box within one minute return the same code.
  ''' </summary>
  Public Function SiguienteCodigo(ByVal CodCaja As String, ByVal Fecha As Date) As String
    Dim car As New Cajas

    car.BuscarPorCP(CodCaja)

    Return car.CodCaja & Fecha.ToString("ddMMyyyyHHmm")
  End Function

  Public Function SeleccionarCajaActiva(ByVal CodCaja As String) As Boolean
    Dim comandoSQL As New System.Text.StringBuilder

    comandoSQL.Append("Select * from ")
    comandoSQL.Append(Me.ObtenerNombreTabla)
    ' SQL SubString is 1-based, so positions 1 to 3 are the same characters the CodCaja property
    ' takes with Substring(0, 3).
    comandoSQL.Append(" Where SubString(CodCajaCab,1,3)='")
    comandoSQL.Append(Replace(CodCaja, "'", "''"))
    ' Cerrada=0 keeps only the sessions of that box that are still open.
    comandoSQL.Append("' And Cerrada=0")

    Return Me.ConsultaSQL(comandoSQL.ToString)

  End Function

  Public Function SeleccionarUltimaCaja(ByVal CodCaja As String) As Boolean
    Dim comandoSQL As New System.Text.StringBuilder

    comandoSQL.Append("Select top 1 * from Cajas_Cab ")
    comandoSQL.Append(Me.ObtenerNombreTabla)
    comandoSQL.Append(" Where SubString(CodCajaCab,1,3)='")
    comandoSQL.Append(Replace(CodCaja, "'", "''"))
    ' Only closed sessions are considered, newest closing date first, and top 1 keeps just that
    ' one.
    comandoSQL.Append("' And Cerrada=1 order by fechaCierre DESC ")

    If Me.ConsultaSQL(comandoSQL.ToString) Then
      Return True
    End If

    Return False
  End Function

  ''' <summary>
  ''' Reads every property of the current row in turn. Columns other than FechaCierre and
  ''' SaldoFinalEfectivo must therefore be non-NULL, since CStr, CDec, CDate and CBool throw on
  ''' DBNull.
  ''' </summary>
  Public Function ObtenerRegistro() As Registros.Caja_Cab
    Dim registro As Registros.Caja_Cab

    registro.CodCajaCab = CodCajaCab
    registro.CodCaja = CodCaja
    registro.FechaApertura = FechaApertura
    registro.Cerrada = Cerrada
    registro.FechaCierre = FechaCierre
    registro.CambioInicial = CambioInicial
    registro.TotalEntradasEfectivo = TotalEntradasEfectivo
    registro.TotalEntradasTarjeta = TotalEntradasTarjeta
    registro.TotalSalidasEfectivo = TotalSalidasEfectivo
    registro.TotalSalidasTarjeta = TotalSalidasTarjeta
    registro.SaldoFinal = SaldoFinal
    registro.SaldoFinalEfectivo = SaldoFinalEfectivo
    registro.ArqueoEfectivo = ArqueoEfectivo
    registro.ArqueoTarjeta = ArqueoTarjeta
    registro.Retirado = Retirado
    registro.CambioFinal = CambioFinal
    registro.Observaciones = Observaciones
    registro.FechaDeProduccion = FechaDeProduccion

    Return registro
  End Function

  ''' <summary>
  ''' Writes a movement for this instance's current session: the new Cajas_Lin row gets this
  ''' CodCajaCab, the next line number and the current time. The method returns the Boolean result
  ''' of GuardarNuevos.
  ''' </summary>
  Public Function AnotarLineaCajaAbierta(ByVal Descripcion As String, ByVal Importe As Decimal, ByVal TipoDoc As String, ByVal NumeroDoc As String, ByVal LineaDoc As Integer, ByVal TipoPago As Integer) As Boolean
    Dim lineaCaja As New Cajas_Lin

    lineaCaja.NuevoRegistro()
    lineaCaja.CodCajaCab = Me.CodCajaCab
    ' SiguienteLinea is asked with this session's code, so line numbers run per session and,
    ' together with CodCajaCab, form the pair that BuscarPar looks up.
    lineaCaja.Linea = lineaCaja.SiguienteLinea(Me.CodCajaCab)
    lineaCaja.DescripcionAnotacion = Descripcion
    lineaCaja.Importe = Importe
    lineaCaja.TipoDocumento = TipoDoc
    lineaCaja.NumeroDocumento = NumeroDoc
    lineaCaja.LineaDocumento = LineaDoc
    lineaCaja.TipoDePago = TipoPago
    lineaCaja.FechaHora = Now
    lineaCaja.AñadirRegistro()

    Return lineaCaja.GuardarNuevos
  End Function
End Class
End Namespace
