Imports System.Text
Imports elreVo.BD
Namespace Tablas
''' <summary>
''' Each instance wraps the Gastos table through TablaBD_SQL. Each typed property reads or writes
''' one column of the current row through Campo and converts it with Convert. A DBNull column
''' therefore comes back as an empty string from the String getters, but it makes the Date, Integer,
''' Decimal and Double getters throw InvalidCastException.
''' </summary>
Public Class Gastos
    Inherits TablaBD_SQL
    Public Sub New()
        ' Binds the instance to the Gastos table on the ConexionSQL connection.
        MyBase.New("Gastos", ConexionSQL)
    End Sub
#Region "PROPIEDADES"

    ''' <summary>
    ''' Empresa, Año and Numero read fixed positions of this value, and SiguienteCodigo builds it
    ''' from the same layout, so its format matters beyond display.
    ''' </summary>
    Public Property CodGasto() As String
        Get
            Dim vDev As String
            vDev = Convert.ToString(Campo("CodGasto"))
            Return vDev
        End Get
        Set(ByVal Value As String)
            Campo("CodGasto") = Value
        End Set
    End Property

    Public Property Acreedor() As String
        Get
            Dim vDev As String
            vDev = Convert.ToString(Campo("Acreedor"))
            Return vDev
        End Get
        Set(ByVal Value As String)
            Campo("Acreedor") = Value
        End Set
    End Property

    Public Property Fecha() As Date
        Get
            Dim vDev As Date
            vDev = Convert.ToDateTime(Campo("Fecha"))
            Return vDev
        End Get
        Set(ByVal Value As Date)
            Campo("Fecha") = Value
        End Set
    End Property

    Public Property CodConcepto() As Integer
        Get
            Dim vDev As Integer
            vDev = Convert.ToInt32(Campo("CodConcepto"))
            Return vDev
        End Get
        Set(ByVal Value As Integer)
            Campo("CodConcepto") = Value
        End Set
    End Property

    Public Property Descripcion() As String
        Get
            Dim vDev As String
            vDev = Convert.ToString(Campo("Descripcion"))
            Return vDev
        End Get
        Set(ByVal Value As String)
            Campo("Descripcion") = Value
        End Set
    End Property

    Public Property BaseImponible() As Decimal
        Get
            Dim vDev As Decimal
            vDev = Convert.ToDecimal(Campo("BaseImponible"))
            Return vDev
        End Get
        Set(ByVal Value As Decimal)
            Campo("BaseImponible") = Value
        End Set
    End Property

    Public Property CuotaIVA() As Decimal
        Get
            Dim vDev As Decimal
            vDev = Convert.ToDecimal(Campo("CuotaIVA"))
            Return vDev
        End Get
        Set(ByVal Value As Decimal)
            Campo("CuotaIVA") = Value
        End Set
    End Property

    ''' <summary>
    ''' TipoRetencion is held as Double while the amounts around it are Decimal, so mixing them in
    ''' arithmetic needs an explicit conversion.
    ''' </summary>
    Public Property TipoRetencion() As Double
        Get
            Dim vDev As Double
            vDev = Convert.ToDouble(Campo("TipoRetencion"))
            Return vDev
        End Get
        Set(ByVal Value As Double)
            Campo("TipoRetencion") = Value
        End Set
    End Property

    Public Property Retencion() As Decimal
        Get
            Dim vDev As Decimal
            vDev = Convert.ToDecimal(Campo("Retencion"))
            Return vDev
        End Get
        Set(ByVal Value As Decimal)
            Campo("Retencion") = Value
        End Set
    End Property

    ''' <summary>
    ''' TOTAL minus Pagado is the outstanding amount. SQL_Listado_Gestion shows it as Pendiente and
    ''' filters on it, and CrearVencimientos starts its split from TOTAL.
    ''' </summary>
    Public Property TOTAL() As Decimal
        Get
            Dim vDev As Decimal
            vDev = Convert.ToDecimal(Campo("TOTAL"))
            Return vDev
        End Get
        Set(ByVal Value As Decimal)
            Campo("TOTAL") = Value
        End Set
    End Property

    Public Property FechaProveedor() As Date
        Get
            Dim vDev As Date
            vDev = Convert.ToDateTime(Campo("FechaProveedor"))
            Return vDev
        End Get
        Set(ByVal Value As Date)
            Campo("FechaProveedor") = Value
        End Set
    End Property

    Public Property NumeroProveedor() As String
        Get
            Dim vDev As String
            vDev = Convert.ToString(Campo("NumeroProveedor"))
            Return vDev
        End Get
        Set(ByVal Value As String)
            Campo("NumeroProveedor") = Value
        End Set
    End Property

    Public Property CodFactura() As String
        Get
            Dim vDev As String
            vDev = Convert.ToString(Campo("CodFactura"))
            Return vDev
        End Get
        Set(ByVal Value As String)
            Campo("CodFactura") = Value
        End Set
    End Property

    ''' <summary>
    ''' RecalcularPagado overwrites this column with the sum of collected Gastos_Pagos rows, so a
    ''' value set here directly can be replaced by that recalculation.
    ''' </summary>
    Public Property Pagado() As Decimal
        Get
            Dim vDev As Decimal
            vDev = Convert.ToDecimal(Campo("Pagado"))
            Return vDev
        End Get
        Set(ByVal Value As Decimal)
            Campo("Pagado") = Value
        End Set
    End Property

    ''' <summary>
    ''' Empresa, Año and Numero assume the 12-character layout SiguienteCodigo produces: 2
    ''' characters of company, 4 of year and 6 zero-padded digits. For "AB1234000042" they give
    ''' "AB", "1234" and "000042". A shorter CodGasto makes Substring throw
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Public ReadOnly Property Empresa() As String
        Get
            Return CodGasto.Substring(0, 2)
        End Get
    End Property
    Public ReadOnly Property Año() As String
        Get
            Return CodGasto.Substring(2, 4)
        End Get
    End Property

    Public ReadOnly Property Numero() As String
        Get
            Return CodGasto.Substring(6, 6)
        End Get
    End Property

    Public Property FormaDePago() As String
        Get
            Dim vDev As String
            vDev = Convert.ToString(Campo("FormaDePago"))
            Return vDev
        End Get
        Set(ByVal Value As String)
            Campo("FormaDePago") = Value
        End Set
    End Property

    Public Property Observaciones() As String
        Get
            Dim vDev As String
            vDev = Convert.ToString(Campo("Observaciones"))
            Return vDev
        End Get
        Set(ByVal Value As String)
            Campo("Observaciones") = Value
        End Set
    End Property
#End Region


#Region "SQLs"

    ''' <summary>
    ''' Plain listing with no filter or order. FormaDePago and Observaciones are not among the
    ''' selected columns.
    ''' </summary>
    Public Shared Function SQL_Listado() As String
        Dim SQL As String
        SQL = "Select Gastos.CodGasto,Gastos.Acreedor,Gastos.Fecha,Gastos.CodConcepto"
        SQL = SQL & ",Gastos.Descripcion,Gastos.BaseImponible,Gastos.CuotaIVA,Gastos.TipoRetencion"
        SQL = SQL & ",Gastos.Retencion,Gastos.TOTAL,Gastos.FechaProveedor,Gastos.NumeroProveedor,Gastos.CodFactura"
        SQL = SQL & ",Gastos.Pagado From Gastos"
        Return SQL
    End Function

    ''' <summary>
    ''' Joins each expense to its creditor and adds a computed Pendiente column. The company filter
    ''' is always applied. Passing an empty string for Numero, Ejercicio, CodAcreedor or SQLCLiente
    ''' skips that filter. Text values have single quotes doubled before being embedded.
    ''' </summary>
    Public Shared Function SQL_Listado_Gestion(ByVal Numero As String, ByVal Ejercicio As String, ByVal CodAcreedor As String, ByVal FEDesde As Date, ByVal FEHasta As Date, ByVal Pagado As String, ByVal SQLCLiente As String, ByVal Empresa As String) As String
        Dim SQL As New StringBuilder
        SQL.Append("SELECT CodGasto,NumeroProveedor,Gastos.Fecha,Acreedores.CIF,Acreedores.RazonSocial as Proveedor,")
        SQL.Append("Gastos.BaseImponible,Gastos.CuotaIVA,Gastos.TOTAL,Gastos.Pagado,(Gastos.Total-Gastos.Pagado) as Pendiente ")
        SQL.Append(" from Gastos, Acreedores ")
        SQL.Append(" where Acreedores.CodAcreedor=Gastos.Acreedor  ")
        ' SQL SUBSTRING is 1-based, so positions 1-2 here and 3-6 below select the same characters
        ' as Empresa and Año do with Substring(0,2) and Substring(2,4).
        SQL.Append(" And SUBSTRING(Gastos.CodGasto,1,2)='" & Replace(Empresa, "'", "''") & "' ")
        If Numero.Length > 0 Then
            SQL.Append(" And NumeroProveedor Like '%")
            SQL.Append(Replace(Numero, "'", "''"))
            SQL.Append("' ")
        End If
        If Ejercicio.Length > 0 Then
            SQL.Append(" And SUBSTRING(CodGasto,3,4)='")
            SQL.Append(Replace(Ejercicio, "'", "''"))
            SQL.Append("' ")
        End If
        ' The date-range clause on Fecha comes from CreaSQLFechas, joined with AND.
        SQL.Append(CreaSQLFechas(FEDesde, FEHasta, "Fecha", "AND") & " ")
        ' Paid status uses a 0.01 tolerance. SI keeps rows whose remaining amount is 0.01 or less,
        ' so 100.00 with 99.995 paid counts as paid. NO keeps rows above that, and PARTE keeps
        ' rows with some payment below TOTAL. Any other value adds no filter.
        If Pagado = "SI" Then
            SQL.Append(" And (Gastos.TOTAL-Gastos.Pagado)<=0.01 ")
        ElseIf Pagado = "NO" Then
            SQL.Append(" And (Gastos.TOTAL-Gastos.Pagado)>0.01 ")
        ElseIf Pagado = "PARTE" Then
            SQL.Append(" And (Gastos.Pagado>0 and Gastos.Pagado<Gastos.TOTAL) ")
        End If
        ' A specific creditor takes precedence. SQLCLiente is used only when CodAcreedor is empty,
        ' and it is inserted verbatim inside IN(...), so it must already be a valid SQL list or
        ' subquery.
        If CodAcreedor.Length > 0 Then
            SQL.Append(" And Acreedores.CodAcreedor='")
            SQL.Append(Replace(CodAcreedor, "'", "''"))
            SQL.Append("' ")
        ElseIf SQLCLiente.Length > 0 Then
            SQL.Append(" And Acreedores.CodAcreedor IN(")
            SQL.Append(SQLCLiente)
            SQL.Append(") ")
        End If
        SQL.Append(" Order by Gastos.CodGasto ")
        Return SQL.ToString
    End Function

#End Region

#Region "FUNCIONES"

    ''' <summary>
    ''' Returns the next code for a company and year as Empresa &amp; Año &amp; six zero-padded
    ''' digits, starting from the highest existing code with that prefix.
    ''' </summary>
    Public Function SiguienteCodigo(ByVal Empresa As String, ByVal Año As String) As String
        Dim vDev As String = ""
        ' A separate instance runs the MAX query, so this object's current row is not replaced.
        Dim mPed As New Gastos
        Dim Numero As Integer
        Dim SQL As New System.Text.StringBuilder
        ' MAX on the string gives the numeric maximum only because every number is zero-padded to
        ' the same width. isNull turns "no rows" into an empty code.
        SQL.Append("Select isNull(MAX(CodGasto),'') AS CodGasto from ")
        SQL.Append(ObtenerNombreTabla)
        SQL.Append(" Where subString(CodGasto,1,6)='")
        SQL.Append(Replace(Empresa & Año, "'", "''"))
        SQL.Append("' ")

        mPed.ConsultaSQL(SQL.ToString)

        Numero = 1
        ' With no existing code for the prefix, the company's NumeroINI_PedidosEmi is used as the
        ' first number as-is, without adding 1.
        If mPed.CodGasto.Trim.Length = 0 Then
            Dim mEmp As New Empresas
            mEmp.BuscarPorCP(Empresa)
            Numero = Convert.ToInt32(mEmp.NumeroINI_PedidosEmi)
            vDev = Empresa & Año & Numero.ToString.PadLeft(6, "0"c)
        Else
            ' For a maximum of "AB1234000041", Numero yields 41, which becomes 42 and then
            ' "AB1234000042". PadLeft never truncates, so a number above 999999 produces a code
            ' longer than 12 characters.
            Numero = Convert.ToInt32(mPed.Numero)
            Numero = Numero + 1
            vDev = Empresa & Año & Numero.ToString.PadLeft(6, "0"c)
        End If
        Return vDev
    End Function

    ''' <summary>
    ''' Stores in Pagado the total of this expense's collected payment rows in a single UPDATE, with
    ''' no round trip through the loaded record.
    ''' </summary>
    Public Sub RecalcularPagado(ByVal Codigo As String)

        Dim mGP As New Gastos_Pagos
        Dim SQL As New StringBuilder
        SQL.Append("Update ")
        SQL.Append(ObtenerNombreTabla)
        ' IsNull makes Pagado 0 rather than NULL when no collected rows exist, so TOTAL-Pagado in
        ' the listings stays computable.
        SQL.Append(" Set Pagado=(Select IsNull(Sum(Importe),0) from Gastos_Pagos Where CodGasto='")
        SQL.Append(Replace(Codigo, "'", "''"))
        SQL.Append("' And Cobrado=1) Where CodGasto='")
        SQL.Append(Replace(Codigo, "'", "''"))
        SQL.Append("' ")
        EjecutarSQL(SQL.ToString)
    End Sub

    ''' <summary>
    ''' Builds the payment schedule for an expense from a payment method. The amount still
    ''' uncollected is split into the method's instalments, each due date is shifted onto the
    ''' creditor's fixed payment days, and one Gastos_Pagos row is added per instalment.
    ''' </summary>
    Public Sub CrearVencimientos(ByVal NumDoc As String, ByVal ForPago As String)
        Dim mGP As New Gastos_Pagos
        Dim mFpag As New FormasPago
        Dim mFactura As New Gastos
        Dim Importe As Decimal, TotalAPagar As Decimal = 0
        Dim mAcreedor As New Acreedores
        Dim mFA As New Gastos_Pagos
        Dim Dias As Integer, Linea As Integer = 1, Fecha As Date, Porcentaje As Double
        ' If any payment row already exists for the document, the method returns without touching
        ' the existing schedule.
        If mGP.BuscarPorCP(NumDoc) Then
            Exit Sub
        End If
        mFactura.BuscarPorCP(NumDoc)
        mFpag.BuscarPorCP(ForPago)
        mAcreedor.BuscarPorCP(mFactura.Acreedor)

        If mFA.BuscarPorCP(NumDoc) Then
            mFA.EliminarCobrosNC(NumDoc)
        End If

        ' Only the part not yet collected is split across instalments.
        TotalAPagar = mFactura.TOTAL - mFA.TotalCobrosCobrados(NumDoc)
        Linea = mGP.SiguienteLinea(mFactura.CodFactura)

        ' A payment method with zero instalments produces no rows.
        If mFpag.Plazos = 0 Then Exit Sub

        Dim Acumulado As Decimal = 0
        Dim Contador As Integer
        For Contador = 1 To mFpag.Plazos

            Dias = mFpag(Contador)
            Porcentaje = mFpag.Plazo_Porcentaje(Contador)
            ' The last instalment takes the remainder so the rows add up exactly to TotalAPagar.
            ' If the earlier shares of 100 come to 33.33 and 33.33, the last one is 33.34.
            If Contador < mFpag.Plazos Then
                Importe = Descuentos.ImporteDescuento(TotalAPagar, Convert.ToDecimal(Porcentaje))
            Else
                Importe = TotalAPagar - Acumulado
            End If

            ' The due date starts as the expense date plus the instalment's days, then may be
            ' moved to the creditor's fixed payment days.
            Fecha = mFactura.Fecha.AddDays(Dias)

            ' With one fixed day, a date before it moves to that day in the same month, a later
            ' date moves to that day in the next month, and a date on that day is kept. The day is
            ' capped by DaysInMonth, so a fixed day of 31 becomes 30 in a 30-day month, and
            ' February with a fixed day above 28 uses 28.
            If mAcreedor.DiaFijoPago1 > 0 And mAcreedor.DiaFijoPago2 = 0 Then
                If Fecha.Day < mAcreedor.DiaFijoPago1 Then
                    If Fecha.Month = 2 And mAcreedor.DiaFijoPago1 > 28 Then
                        Fecha = New Date(Fecha.Year, Fecha.Month, 28)
                    Else
                        Fecha = New Date(Fecha.Year, Fecha.Month, Math.Min(mAcreedor.DiaFijoPago1, Date.DaysInMonth(Fecha.Year, Fecha.Month)))
                    End If
                ElseIf Fecha.Day > mAcreedor.DiaFijoPago1 Then
                    If Fecha.Month = 1 And mAcreedor.DiaFijoPago1 > 28 Then
                        Fecha = New Date(Fecha.AddMonths(1).Year, Fecha.AddMonths(1).Month, 28)
                    Else
                        Fecha = New Date(Fecha.AddMonths(1).Year, Fecha.AddMonths(1).Month, Math.Min(mAcreedor.DiaFijoPago1, Date.DaysInMonth(Fecha.AddMonths(1).Year, Fecha.AddMonths(1).Month)))
                    End If
                End If
            ElseIf mAcreedor.DiaFijoPago1 > 0 And mAcreedor.DiaFijoPago2 > 0 Then
                ' With two fixed days, a date up to the first moves to the first, and a date up to
                ' the second moves to the second in the same month. With fixed days 5 and 20, day
                ' 12 becomes day 20.
                If Fecha.Day <= mAcreedor.DiaFijoPago1 Then
                    If Fecha.Month = 2 And mAcreedor.DiaFijoPago1 > 28 Then
                        Fecha = New Date(Fecha.Year, Fecha.Month, 28)
                    Else
                        Fecha = New Date(Fecha.Year, Fecha.Month, Math.Min(mAcreedor.DiaFijoPago1, Date.DaysInMonth(Fecha.Year, Fecha.Month)))
                    End If
                ElseIf Fecha.Day <= mAcreedor.DiaFijoPago2 Then
                    Fecha = New Date(Fecha.Year, Fecha.Month, Math.Min(mAcreedor.DiaFijoPago2, Date.DaysInMonth(Fecha.Year, Fecha.Month)))
                ElseIf Fecha.Day > mAcreedor.DiaFijoPago1 And Fecha.Day < mAcreedor.DiaFijoPago2 Then
                    If Fecha.Month = 1 And mAcreedor.DiaFijoPago2 < 28 Then
                        Fecha = New Date(Fecha.Year, Fecha.Month, mAcreedor.DiaFijoPago2)
                    ElseIf Fecha.Month = 1 And mAcreedor.DiaFijoPago2 > 28 Then
                        Fecha = New Date(Fecha.AddMonths(1).Year, Fecha.AddMonths(1).Month, mAcreedor.DiaFijoPago1)
                    Else
                        Fecha = New Date(Fecha.AddMonths(1).Year, Fecha.AddMonths(1).Month, mAcreedor.DiaFijoPago1)
                    End If
                Else
                    ' A date after both fixed days moves to the first fixed day of the next month.
                    ' With fixed days 5 and 20, day 25 becomes day 5 of the following month.
                    Fecha = New Date(Fecha.AddMonths(1).Year, Fecha.AddMonths(1).Month, Math.Min(mAcreedor.DiaFijoPago1, Date.DaysInMonth(Fecha.AddMonths(1).Year, Fecha.AddMonths(1).Month)))
                End If
            End If


            ' Each instalment becomes a new record with consecutive Linea numbers; no row is
            ' persisted until GuardarNuevos runs after the loop.
            mGP.NuevoRegistro()
            mGP.CodGasto = NumDoc
            mGP.Linea = Linea
            mGP.Descripcion = "PAGO"
            mGP.Importe = Importe
            mGP.FechaApunte = Date.Today
            mGP.FechaVencimiento = Fecha
            mGP.TipoCobro = mFpag.Tipo
            ' When the payment method marks instalments as collected, the row is created with
            ' Cobrado set and today's date. Those rows are the ones RecalcularPagado and
            ' TotalCobrosCobrados add up.
            If mFpag.MarcarCobrado = True Then
                mGP.Cobrado = True
                mGP.FechaCobroReal = Date.Today
            Else
                mGP.Cobrado = False
            End If
            mGP.CuentaCli = 0
            mGP.CuentaEmp = 0
            mGP.DocumentoOrigen = ""
            mGP.NumeroReferencia = ""
            mGP.AñadirRegistro()
            Acumulado = Acumulado + Importe
            Linea = Linea + 1
        Next

        ' The rows added in the loop are persisted together here.
        mGP.GuardarNuevos()

    End Sub

    ''' <summary>
    ''' Loads expenses whose FechaProveedor, reduced by dbo.DateOnly, equals the given day, and
    ''' returns ConsultaSQL's Boolean result. The backslashes in the format string escape the
    ''' quotes, so the day is emitted as a quoted eight-digit yyyyMMdd literal.
    ''' </summary>
    Public Function GastosDeFecha(ByVal Fecha As Date) As Boolean
        Dim SQL As New StringBuilder
        SQL.Append("Select * from ")
        SQL.Append(ObtenerNombreTabla)
        SQL.Append(" Where Dbo.DateOnly(FechaProveedor)=")
        SQL.Append(Fecha.ToString("\'yyyyMMdd\'"))

        Return ConsultaSQL(SQL.ToString)

    End Function

    ''' <summary>
    ''' Returns True when at least one expense references the creditor, reading the COUNT from the
    ''' first column of the result.
    ''' </summary>
    Public Function HayDocumentosAcreedor(ByVal Codigo As String) As Boolean
        Dim SQL As New StringBuilder
        SQL.Append("Select Count(*) from ")
        SQL.Append(ObtenerNombreTabla)
        SQL.Append(" Where Acreedor='")
        SQL.Append(Replace(Codigo, "'", "''"))
        SQL.Append("' ")
        ConsultaSQL(SQL.ToString)

        If Convert.ToInt32(Campo(0)) > 0 Then Return True
        Return False

    End Function

#End Region


End Class
End Namespace
