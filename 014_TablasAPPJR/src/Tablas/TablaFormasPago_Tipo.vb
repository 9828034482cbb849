' Maps six lookup tables to typed objects: holiday calendar, payment methods, payment types,
' expense concepts, concept-to-expense-type links and expense types. Each class binds itself to
' its table and the shared connection through TablaBD_SQL, and its properties convert the current
' row's columns with CType. The selection methods return ConsultaSQL's Boolean and leave the
' selected rows in the object, where the properties and ObtenerRegistro then read them.
' ObtenerRegistro copies the current row into a TablasAPP.JR.Registros object, so a caller can
' keep values after the object moves to another row or runs another query. Shared SQL_Listado
' methods only return query text.
Imports ElreVo.BD

Namespace Tablas

''' <summary>
''' Holiday dates, with queries by single day, by range and by year, and a helper that turns a
''' loaded result into a Date array.
''' </summary>
Public Class CalendarioFestivos
    Inherits TablaBD_SQL

    Public Sub New()
        MyBase.New("CalendarioFestivos", FuncionesBD.ConexionSQL)
    End Sub

    Public Property Fecha() As Date
        Get
            Return CType(MyBase.Campo("Fecha"), Date)
        End Get
        Set(ByVal Value As Date)
            MyBase.Campo("Fecha") = Value
        End Set
    End Property
    Public Property Descripcion() As String
        Get
            Return CType(MyBase.Campo("Descripcion"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("Descripcion") = Value
        End Set
    End Property

    Public Shared Function SQL_Listado() As String
        Dim SQL As String

        ' The listing includes an Año column that no property in this class maps.
        SQL = "Select CalendarioFestivos.Año,CalendarioFestivos.Fecha,CalendarioFestivos.Descripcion From CalendarioFestivos"

        Return SQL
    End Function


    ''' <summary>
    ''' Copies Fecha and Descripcion of the current row, so it must be called while a row is loaded.
    ''' </summary>
    Public Function ObtenerRegistro() As TablasAPP.JR.Registros.CalendarioFestivo
        Dim Reg As New TablasAPP.JR.Registros.CalendarioFestivo
        Reg.Fecha = Fecha
        Reg.Descripcion = Descripcion

        Return Reg

    End Function


    ''' <summary>
    ''' Removes every holiday whose Fecha falls in the given year; the year is an Integer, so the
    ''' text is built without quoting.
    ''' </summary>
    Public Sub BorrarFestivosDelAño(ByVal Año As Integer)
        Dim SQL As New System.Text.StringBuilder
        SQL.Append("Delete  from ")
        SQL.Append(Me.ObtenerNombreTabla)
        SQL.Append(" Where Year(Fecha)=")
        SQL.Append(Año.ToString)
        Me.EjecutarSQL(SQL.ToString)
    End Sub

    ''' <summary>
    ''' Loads holidays of the given year and of the following one in date order; for Año = N the
    ''' rows cover N and N+1. The Boolean comes straight from ConsultaSQL.
    ''' </summary>
    Public Function FestivosDelAño(ByVal Año As Integer) As Boolean
        Dim SQL As New System.Text.StringBuilder
        SQL.Append("Select * from ")
        SQL.Append(Me.ObtenerNombreTabla)
        SQL.Append(" Where Year(Fecha)=")
        SQL.Append(Año.ToString)
        SQL.Append(" or Year(Fecha)=")
        SQL.Append((Año + 1).ToString)
        SQL.Append(" order by Fecha ")
        Return Me.ConsultaSQL(SQL.ToString)
    End Function

    ''' <summary>
    ''' NuevoRegistro comes first so the property setters fill the new row; AñadirRegistro then adds
    ''' it and GuardarNuevos writes it. Reordering these steps would write the values elsewhere or
    ''' save nothing.
    ''' </summary>
    Public Sub AñadirFestivo(ByVal Fecha As Date, ByVal Descripcion As String)
        Dim Fest As New CalendarioFestivos
        Me.NuevoRegistro()
        Me.Fecha = Fecha
        Me.Descripcion = Descripcion
        AñadirRegistro()
        GuardarNuevos()
    End Sub

    Public Sub EliminarFestivo(ByVal Fecha As Date)
        ' The "\'yyyyMMdd\'" format escapes the quotes, so the date becomes eight digits inside
        ' single quotes, a form SQL Server reads the same under any language setting. The table
        ' name is written literally here, not taken from ObtenerNombreTabla.
        EjecutarSQL("DELETE FROM CALENDARIOFESTIVOS WHERE DBO.DATEONLY(FECHA)=" & Fecha.ToString("\'yyyyMMdd\'"))
    End Sub

    Public Function SeleccionarFestivo(ByVal Fecha As Date) As Boolean
        Return ConsultaSQL("SELECT * FROM CALENDARIOFESTIVOS WHERE DBO.DATEONLY(FECHA)=" & Fecha.ToString("\'yyyyMMdd\'"))
    End Function
    ''' <summary>
    ''' SQL BETWEEN includes both ends, so holidays on Fecha1 and on Fecha2 are selected; if Fecha1
    ''' is later than Fecha2, no row matches.
    ''' </summary>
    Public Function SeleccionarFestivos(ByVal Fecha1 As Date, ByVal Fecha2 As Date) As Boolean
        Return ConsultaSQL("SELECT * FROM CALENDARIOFESTIVOS WHERE DBO.DATEONLY(FECHA) between " & Fecha1.ToString("\'yyyyMMdd\'") & " AND " & Fecha2.ToString("\'yyyyMMdd\'"))
    End Function

    ''' <summary>
    ''' Sizes the array from NumRegistros and fills it by walking from the current row to EOF, so it
    ''' expects a query such as FestivosDelAño to have just run with the cursor on the first row.
    ''' Any slots not reached keep the default Date value.
    ''' </summary>
    Public Function FestivosDelAñoAFechas() As Date()
        Dim Fechas(NumRegistros() - 1) As Date
        Dim Cont As Integer = 0
        ' Each pass stores the current Fecha and advances with MoverSiguiente; once the loop ends
        ' the object is at EOF and has to be re-queried before its rows can be read again.
        Do Until EOF
            Fechas(Cont) = Fecha
            Cont += 1
            MoverSiguiente()
        Loop
        Return Fechas
    End Function
End Class

''' <summary>
''' Payment methods with up to six instalments, each with a day offset and a percentage in numbered
''' columns.
''' </summary>
Public Class FormasPago
    Inherits TablaBD_SQL

    Public Sub New()
        MyBase.New("FormasPago", FuncionesBD.ConexionSQL)
    End Sub

    Public Property CodFormaPago() As String
        Get
            Return CType(MyBase.Campo("CodFormaPago"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("CodFormaPago") = Value
        End Set
    End Property
    Public Property Descripcion() As String
        Get
            Return CType(MyBase.Campo("Descripcion"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("Descripcion") = Value
        End Set
    End Property
    Public Property Tipo() As Integer
        Get
            Return CType(MyBase.Campo("Tipo"), Integer)
        End Get
        Set(ByVal Value As Integer)
            MyBase.Campo("Tipo") = Value
        End Set
    End Property
    ''' <summary>
    ''' Plazos is stored beside the six numbered column pairs, and none of the code here limits
    ''' which of those pairs are read.
    ''' </summary>
    Public Property Plazos() As Integer
        Get
            Return CType(MyBase.Campo("Plazos"), Integer)
        End Get
        Set(ByVal Value As Integer)
            MyBase.Campo("Plazos") = Value
        End Set
    End Property
    Public Property Plazo1_Dias() As Integer
        Get
            Return CType(MyBase.Campo("Plazo1_Dias"), Integer)
        End Get
        Set(ByVal Value As Integer)
            MyBase.Campo("Plazo1_Dias") = Value
        End Set
    End Property
    Public Property Plazo1_Porcentaje() As Double
        Get
            Return CType(MyBase.Campo("Plazo1_Porcentaje"), Double)
        End Get
        Set(ByVal Value As Double)
            MyBase.Campo("Plazo1_Porcentaje") = Value
        End Set
    End Property
    Public Property Plazo2_Dias() As Integer
        Get
            Return CType(MyBase.Campo("Plazo2_Dias"), Integer)
        End Get
        Set(ByVal Value As Integer)
            MyBase.Campo("Plazo2_Dias") = Value
        End Set
    End Property
    Public Property Plazo2_Porcentaje() As Double
        Get
            Return CType(MyBase.Campo("Plazo2_Porcentaje"), Double)
        End Get
        Set(ByVal Value As Double)
            MyBase.Campo("Plazo2_Porcentaje") = Value
        End Set
    End Property
    Public Property Plazo3_Dias() As Integer
        Get
            Return CType(MyBase.Campo("Plazo3_Dias"), Integer)
        End Get
        Set(ByVal Value As Integer)
            MyBase.Campo("Plazo3_Dias") = Value
        End Set
    End Property
    Public Property Plazo3_Porcentaje() As Double
        Get
            Return CType(MyBase.Campo("Plazo3_Porcentaje"), Double)
        End Get
        Set(ByVal Value As Double)
            MyBase.Campo("Plazo3_Porcentaje") = Value
        End Set
    End Property
    Public Property Plazo4_Dias() As Integer
        Get
            Return CType(MyBase.Campo("Plazo4_Dias"), Integer)
        End Get
        Set(ByVal Value As Integer)
            MyBase.Campo("Plazo4_Dias") = Value
        End Set
    End Property
    Public Property Plazo4_Porcentaje() As Double
        Get
            Return CType(MyBase.Campo("Plazo4_Porcentaje"), Double)
        End Get
        Set(ByVal Value As Double)
            MyBase.Campo("Plazo4_Porcentaje") = Value
        End Set
    End Property
    Public Property Plazo5_Dias() As Integer
        Get
            Return CType(MyBase.Campo("Plazo5_Dias"), Integer)
        End Get
        Set(ByVal Value As Integer)
            MyBase.Campo("Plazo5_Dias") = Value
        End Set
    End Property
    Public Property Plazo5_Porcentaje() As Double
        Get
            Return CType(MyBase.Campo("Plazo5_Porcentaje"), Double)
        End Get
        Set(ByVal Value As Double)
            MyBase.Campo("Plazo5_Porcentaje") = Value
        End Set
    End Property
    Public Property Plazo6_Dias() As Integer
        Get
            Return CType(MyBase.Campo("Plazo6_Dias"), Integer)
        End Get
        Set(ByVal Value As Integer)
            MyBase.Campo("Plazo6_Dias") = Value
        End Set
    End Property
    Public Property Plazo6_Porcentaje() As Double
        Get
            Return CType(MyBase.Campo("Plazo6_Porcentaje"), Double)
        End Get
        Set(ByVal Value As Double)
            MyBase.Campo("Plazo6_Porcentaje") = Value
        End Set
    End Property
    Public Property AplicableA() As String
        Get
            Return CType(MyBase.Campo("AplicableA"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("AplicableA") = Value
        End Set
    End Property
    Public Property MarcarCobrado() As Boolean
        Get
            Return CType(MyBase.Campo("MarcarCobrado"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Campo("MarcarCobrado") = Value
        End Set
    End Property

    ''' <summary>
    ''' Default indexer: the column name is built from the number, so fp(3) reads Plazo3_Dias. Only
    ''' numbers 1 to 6 match columns mapped by this class; any other number names a column that none
    ''' of these properties map.
    ''' </summary>
    Default Public ReadOnly Property Plazo_Dias(ByVal Numero As Integer) As Integer
        Get
            Return CType(MyBase.Campo("Plazo" & Numero.ToString & "_Dias"), Integer)
        End Get

    End Property
    ''' <summary>
    ''' Same value as the default indexer, for callers that use a named property.
    ''' </summary>
    Public ReadOnly Property Plazo(ByVal Numero As Integer) As Integer
        Get
            Return Plazo_Dias(Numero)
        End Get
    End Property
    ''' <summary>
    ''' Builds the column name the same way, so 2 reads Plazo2_Porcentaje.
    ''' </summary>
    Public ReadOnly Property Plazo_Porcentaje(ByVal Numero As Integer) As Double
        Get
            Return CType(MyBase.Campo("Plazo" & Numero.ToString & "_Porcentaje"), Double)
        End Get
    End Property

    ''' <summary>
    ''' Replaces the numeric Tipo with its FormasPago_Tipos description through the WHERE join, so a
    ''' payment method whose Tipo has no matching type row is left out.
    ''' </summary>
    Public Shared Function SQL_Listado() As String
        Dim SQL As String

        SQL = "Select FormasPago.CodFormaPago,FormasPago.Descripcion,FormasPago_Tipos.DescripcionTipoPago as Tipo,FormasPago.Plazos,FormasPago.AplicableA " & _
                " From FormasPago,FormasPago_Tipos Where FormasPago_Tipos.CodTipoPago=FormasPago.Tipo "


        ' Debug.WriteLine is compiled only into DEBUG builds, so release builds just return the
        ' text.
        System.Diagnostics.Debug.WriteLine(SQL)
        Return SQL
    End Function

    ''' <summary>
    ''' Copies the current row's method, type, instalment pairs and AplicableA into a FormaPago
    ''' record.
    ''' </summary>
    Public Function ObtenerRegistro() As TablasAPP.JR.Registros.FormaPago
        Dim Reg As New TablasAPP.JR.Registros.FormaPago
        Reg.CodFormaPago = CodFormaPago
        Reg.Descripcion = Descripcion
        Reg.Tipo = Tipo
        Reg.Plazos = Plazos
        Reg.Plazo1_Dias = Plazo1_Dias
        Reg.Plazo1_Porcentaje = Plazo1_Porcentaje
        Reg.Plazo2_Dias = Plazo2_Dias
        Reg.Plazo2_Porcentaje = Plazo2_Porcentaje
        Reg.Plazo3_Dias = Plazo3_Dias
        Reg.Plazo3_Porcentaje = Plazo3_Porcentaje
        Reg.Plazo4_Dias = Plazo4_Dias
        Reg.Plazo4_Porcentaje = Plazo4_Porcentaje
        Reg.Plazo5_Dias = Plazo5_Dias
        Reg.Plazo5_Porcentaje = Plazo5_Porcentaje
        Reg.Plazo6_Dias = Plazo6_Dias
        Reg.Plazo6_Porcentaje = Plazo6_Porcentaje
        Reg.AplicableA = AplicableA
        Return Reg

    End Function

    ''' <summary>
    ''' Selects methods whose AplicableA is the literal CP or equals the argument; for example, an
    ''' argument of X returns rows marked CP and rows marked X.
    ''' </summary>
    Public Function SeleccionarFormasPago(ByVal CP As String) As Boolean
        Dim SQL As New System.Text.StringBuilder
        SQL.Append("Select * from ")
        SQL.Append(Me.ObtenerNombreTabla)
        SQL.Append(" Where AplicableA='CP' or AplicableA='")
        SQL.Append(Replace(CP, "'", "''"))
        SQL.Append("' ")
        Return Me.ConsultaSQL(SQL.ToString)
    End Function
End Class

''' <summary>
''' Payment types referenced by FormasPago.Tipo and by collection lines through CodTipoPago.
''' </summary>
Public Class FormasPago_Tipos
    Inherits TablaBD_SQL

    Public Sub New()
        MyBase.New("FormasPago_Tipos", FuncionesBD.ConexionSQL)
    End Sub

    Public Property CodTipoPago() As Integer
        Get
            Return CType(MyBase.Campo("CodTipoPago"), Integer)
        End Get
        Set(ByVal Value As Integer)
            MyBase.Campo("CodTipoPago") = Value
        End Set
    End Property
    Public Property DescripcionTipoPago() As String
        Get
            Return CType(MyBase.Campo("DescripcionTipoPago"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("DescripcionTipoPago") = Value
        End Set
    End Property
    Public Property CuentaContable() As String
        Get
            Return CType(MyBase.Campo("CuentaContable"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("CuentaContable") = Value
        End Set
    End Property
    Public Property Mostrar() As Boolean
        Get
            Return CType(MyBase.Campo("Mostrar"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Campo("Mostrar") = Value
        End Set
    End Property
    Public Property MarcarCobrado() As Boolean
        Get
            Return CType(MyBase.Campo("MarcarCobrado"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Campo("MarcarCobrado") = Value
        End Set
    End Property

    Public Shared Function SQL_Listado() As String
        Dim SQL As String

        ' The listing includes Mostrar but not MarcarCobrado.
        SQL = "Select FormasPago_Tipos.CodTipoPago,FormasPago_Tipos.DescripcionTipoPago,FormasPago_Tipos.CuentaContable,FormasPago_Tipos.Mostrar From FormasPago_Tipos"

        Return SQL
    End Function

    ''' <summary>
    ''' Loads only types with Mostrar=1, ordered by CodTipoPago, so hidden types remain in the table
    ''' but do not appear in this selection.
    ''' </summary>
    Public Function SeleccionarTiposPago() As Boolean
        Dim SQL As New System.Text.StringBuilder
        SQL.Append("Select * from ")
        SQL.Append(Me.ObtenerNombreTabla)
        SQL.Append(" Where mostrar=1 Order by CodTipoPago")
        Return Me.ConsultaSQL(SQL.ToString)
    End Function

    ''' <summary>
    ''' Copies all five mapped columns of the current row into a FormasPago_Tipo record.
    ''' </summary>
    Public Function ObtenerRegistro() As TablasAPP.JR.Registros.FormasPago_Tipo
        Dim Reg As New TablasAPP.JR.Registros.FormasPago_Tipo
        Reg.CodTipoPago = CodTipoPago
        Reg.DescripcionTipoPago = DescripcionTipoPago
        Reg.CuentaContable = CuentaContable
        Reg.Mostrar = Mostrar
        Reg.MarcarCobrado = MarcarCobrado
        Return Reg
    End Function


End Class


''' <summary>
''' Expense concepts, each with a VAT rate stored as a Double.
''' </summary>
Public Class ConceptosDeGasto
    Inherits TablaBD_SQL
    Public Sub New()
        MyBase.New("ConceptosDeGasto", FuncionesBD.ConexionSQL)
    End Sub

    Public Property CodConcepto() As Integer
        Get
            Return CType(MyBase.Campo("CodConcepto"), Integer)
        End Get
        Set(ByVal Value As Integer)
            MyBase.Campo("CodConcepto") = Value
        End Set
    End Property
    Public Property Descripcion() As String
        Get
            Return CType(MyBase.Campo("Descripcion"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("Descripcion") = Value
        End Set
    End Property
    Public Property TipoDeIVA() As Double
        Get
            Return CType(MyBase.Campo("TipoDeIVA"), Double)
        End Get
        Set(ByVal Value As Double)
            MyBase.Campo("TipoDeIVA") = Value
        End Set
    End Property

    Public Shared Function SQL_Listado() As String
        Dim SQL As String

        ' The listing returns only code and description, not TipoDeIVA.
        SQL = "Select ConceptosDeGasto.CodConcepto,ConceptosDeGasto.Descripcion From ConceptosDeGasto"

        Return SQL
    End Function

    Public Function ObtenerRegistro() As TablasAPP.JR.Registros.ConceptoDeGasto
        Dim Reg As New TablasAPP.JR.Registros.ConceptoDeGasto
        Reg.CodConcepto = CodConcepto
        Reg.Descripcion = Descripcion
        Reg.TipoDeIVA = TipoDeIVA
        Return Reg

    End Function


End Class

''' <summary>
''' Link table pairing an expense concept with an expense type; each row is one CodConcepto and
''' CodTipoGasto pair.
''' </summary>
Public Class ConceptosDeGasto_Tipos
    Inherits TablaBD_SQL
    Public Sub New()
        MyBase.New("ConceptosDeGasto_Tipos", FuncionesBD.ConexionSQL)
    End Sub

    Public Property CodConcepto() As Integer
        Get
            Return CType(MyBase.Campo("CodConcepto"), Integer)
        End Get
        Set(ByVal Value As Integer)
            MyBase.Campo("CodConcepto") = Value
        End Set
    End Property
    Public Property CodTipoGasto() As Integer
        Get
            Return CType(MyBase.Campo("CodTipoGasto"), Integer)
        End Get
        Set(ByVal Value As Integer)
            MyBase.Campo("CodTipoGasto") = Value
        End Set
    End Property

    Public Shared Function SQL_Listado() As String
        Dim SQL As String

        SQL = "Select ConceptosDeGasto_Tipos.CodConcepto,ConceptosDeGasto_Tipos.CodTipoGasto From ConceptosDeGasto_Tipos"

        Return SQL
    End Function

    ''' <summary>
    ''' Loads the rows that hold the given pair and returns ConsultaSQL's Boolean, which
    ''' AñadirModificar uses as its existence test. Both values are Integers, so the text needs no
    ''' quoting.
    ''' </summary>
    Public Function SeleccionarPar(ByVal Concepto As Integer, ByVal Tipo As Integer) As Boolean
        Dim SQL As New System.Text.StringBuilder
        SQL.Append("Select * from ")
        SQL.Append(Me.ObtenerNombreTabla)
        SQL.Append(" Where CodConcepto=")
        SQL.Append(Concepto.ToString)
        SQL.Append(" And CodTipoGasto=")
        SQL.Append(Tipo.ToString)
        Return Me.ConsultaSQL(SQL.ToString)
    End Function

    ''' <summary>
    ''' Deletes every row holding the pair, so any duplicate rows for it go as well.
    ''' </summary>
    Public Sub QuitarPar(ByVal Concepto As Integer, ByVal Tipo As Integer)
        Dim SQL As New System.Text.StringBuilder
        SQL.Append("Delete  from ")
        SQL.Append(Me.ObtenerNombreTabla)
        SQL.Append(" Where CodConcepto=")
        SQL.Append(Concepto.ToString)
        SQL.Append(" And CodTipoGasto=")
        SQL.Append(Tipo.ToString)
        Me.EjecutarSQL(SQL.ToString)

    End Sub

    ''' <summary>
    ''' Makes the link table match Pertenece: an existing pair is removed when Pertenece is False, a
    ''' missing pair is inserted when it is True, and the other two cases change nothing. Repeated
    ''' calls therefore do not add the same pair twice.
    ''' </summary>
    Public Sub AñadirModificar(ByVal Concepto As Integer, ByVal Tipo As Integer, ByVal Pertenece As Boolean)
        ' A separate instance does the check and write, so rows already loaded in this object are
        ' not replaced.
        Dim Reg As New ConceptosDeGasto_Tipos
        If Reg.SeleccionarPar(Concepto, Tipo) Then
            If Pertenece = False Then Reg.QuitarPar(Concepto, Tipo)
        Else
            If Pertenece Then
                ' Same order as in AñadirFestivo: create the row, set both keys, add it, then
                ' save.
                Reg.NuevoRegistro()
                Reg.CodConcepto = Concepto
                Reg.CodTipoGasto = Tipo
                Reg.AñadirRegistro()
                Reg.GuardarNuevos()
            End If
        End If


    End Sub


End Class

''' <summary>
''' Expense types, with an Orden value that is stored and listed.
''' </summary>
Public Class TiposDeGasto
    Inherits TablaBD_SQL
    Public Sub New()
        MyBase.New("TiposDeGasto", FuncionesBD.ConexionSQL)
    End Sub


    Public Property CodTipoGasto() As Integer
        Get
            Return CType(MyBase.Campo("CodTipoGasto"), Integer)
        End Get
        Set(ByVal Value As Integer)
            MyBase.Campo("CodTipoGasto") = Value
        End Set
    End Property
    Public Property Descripcion() As String
        Get
            Return CType(MyBase.Campo("Descripcion"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("Descripcion") = Value
        End Set
    End Property
    Public Property Orden() As Integer
        Get
            Return CType(MyBase.Campo("Orden"), Integer)
        End Get
        Set(ByVal Value As Integer)
            MyBase.Campo("Orden") = Value
        End Set
    End Property

    Public Shared Function SQL_Listado() As String
        Dim SQL As String

        ' Orden is returned as a column, but the query has no ORDER BY, so any sorting is left to
        ' the caller.
        SQL = "Select TiposDeGasto.CodTipoGasto,TiposDeGasto.Descripcion,TiposDeGasto.Orden From TiposDeGasto"

        Return SQL
    End Function

    ''' <summary>
    ''' Copies code, description and Orden of the current row into a TipoDeGasto record.
    ''' </summary>
    Public Function ObtenerRegistro() As TablasAPP.JR.Registros.TipoDeGasto
        Dim Reg As New TablasAPP.JR.Registros.TipoDeGasto
        Reg.CodTipoGasto = CodTipoGasto
        Reg.Descripcion = Descripcion
        Reg.Orden = Orden
        Return Reg

    End Function


End Class
End Namespace
