' Wraps one OLE DB table, or the result of one SELECT, in an in-memory DataSet and exposes a
' record-cursor API over it. Each search method builds a SELECT, resets the DataSet, refills it
' through the shared adapter and places the cursor on the first row. The movement methods then
' step PosicionRegistro over Tabla.Rows and keep Fila on the current row, while CreaVista and
' MoverSiguienteVista walk the filtered DefaultView with their own position and end flag. Field
' access, edits and the Guardar/Eliminar methods all act on Fila, and they use an
' OleDbCommandBuilder bound to the same adapter, so the adapter's last SelectCommand determines
' the commands it generates. Direct deletes and column additions bypass the DataSet and run SQL
' straight on the connection.
Imports System.Data.OleDb

Public Class TablaBD

#Region "Variables Miembro"

    ''' <summary>
    ''' Replaced after every Fill, because Datos.Reset discards the previous DataTable; Fila always
    ''' belongs either to this table or to its DefaultView.
    ''' </summary>
    Private Tabla As DataTable 'Tabla con la que estamos trabajando
    ''' <summary>
    ''' Stays Nothing until a search finds a row or NuevoRegistro runs. Every field property and
    ''' edit method dereferences it.
    ''' </summary>
    Private Fila As DataRow 'Fila en la que estamos posicionados
    ''' <summary>
    ''' Holds only the result of the last search, stored under the name NombreTabla.
    ''' </summary>
    Private Datos As DataSet 'Datos de todas las tablas (solo tiene una)
    ''' <summary>
    ''' Shared by every search, and each search overwrites its SelectCommand. The command builders
    ''' in the save methods derive their INSERT, UPDATE and DELETE from that last SelectCommand.
    ''' </summary>
    Private Adaptador As OleDbDataAdapter
    ''' <summary>
    ''' Owned by the caller. EjecutarSQL opens it when it is closed and leaves it open; Fill opens a
    ''' closed connection itself and closes it again afterwards.
    ''' </summary>
    Private Conexion As OleDbConnection
    ''' <summary>
    ''' Zero-based index into Tabla.Rows; NumRegistro reports it plus one.
    ''' </summary>
    Private PosicionRegistro As Int32 'Si posicion registro = -1 eof = verdadero
    Private _EOF As Boolean 'En realidad hay que tener dos EOF, uno para cuando hay
    'vista y otro para cuando no la hay. La propiedad _eof reflejaria si se ha alcanzado
    'el final de la tabla original y _eofVista si se ha alcanzado el fin del filtro
    'que pudiera existir en la vista creada sobre los datos originales
    Private PosicionVista As Int32
    ''' <summary>
    ''' Set True by MoverSiguienteVista when it is called while already on the last row of the view.
    ''' </summary>
    Private _EOFVista As Boolean
    ''' <summary>
    ''' Used both as the table name in generated SQL and as the name of the DataTable inside Datos.
    ''' The query constructor sets it to "TablaSQL".
    ''' </summary>
    Private NombreTabla As String
    ''' <summary>
    ''' Name of the first primary-key column, or empty when the schema has no key. It is the default
    ''' sort order for searches and the column used by the CP, Siguiente and Hueco methods.
    ''' </summary>
    Private IdTabla As String
    ''' <summary>
    ''' .NET custom format strings. The backslash escapes each #, so a formatted value comes out
    ''' wrapped in literal # characters.
    ''' </summary>
    Public Const FormatoFecha As String = "\#M-d-yy\#"
    Public Const FormatoHora As String = "\#HH:mm:ss\#"
    ''' <summary>
    ''' Assigned only by the query constructor. For table instances the SQL property returns
    ''' Nothing.
    ''' </summary>
    Private _SQL As String 'Sentencia SQL si la tabla procede de este comando (CondultSQL)
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Loads only the schema here and no rows, so a search such as SeleccionarTabla must run before
    ''' any field is read.
    ''' </summary>
    Public Sub New(ByVal NomTabla As String, ByRef Conex As OleDbConnection)
        'Crea un objeto de acceso a una tabla, tiene que tener un indice, que se
        'supone el primero de sus campos
        NombreTabla = NomTabla
        Conexion = Conex
        Adaptador = New OleDbDataAdapter
        Datos = New DataSet()
        ' The schema has to be loaded first, because PrimaryKey stays empty until FillSchema has
        ' run.
        ObtenerEsquemaTabla()
        Try
            Dim Claves As DataColumn()
            Claves = Tabla.PrimaryKey
            ' Only the first key column is kept. When the table has no key, PrimaryKey is an empty
            ' array, Claves(0) throws, and the catch sets IdTabla to "".
            IdTabla = Claves(0).ColumnName
            Claves = Nothing
        Catch
            IdTabla = ""
        End Try
    End Sub

    ''' <summary>
    ''' Runs the query immediately and loads no schema, so IdTabla is never assigned here and
    ''' ObtenerClavePrimaria returns Nothing.
    ''' </summary>
    Public Sub New(ByRef Conex As OleDbConnection, ByVal SQL As String)
        'Este en realidad no crea una tabla, carga el DataSet con el resultado
        'de la consulta. No hay indice asociado a la tabla. El nombre de la tabla
        'es TablaSQL
        NombreTabla = "TablaSQL"
        Conexion = Conex
        _SQL = SQL
        Adaptador = New OleDbDataAdapter
        Datos = New DataSet
        ' The Boolean result is discarded. On an empty result Fila stays Nothing, so callers
        ' should check NumRegistros before reading fields.
        ConsultaSQL(SQL)
    End Sub

    ''' <summary>
    ''' Produces an empty DataTable holding the column names, types, lengths and primary key, with
    ''' no data rows. Reset first removes any earlier table so the new one is created under
    ''' NombreTabla.
    ''' </summary>
    Private Sub ObtenerEsquemaTabla()
        'Lee el DataTable vacío que nos proporciona la estructura de la tabla
        Dim Orden As String = "Select * from " & NombreTabla
        Dim Comando As New OleDbCommand(Orden, Conexion)
        Adaptador.SelectCommand = Comando
        Datos.Reset()
        Try
            ' With SchemaType.Mapped the adapter's table mappings are applied; none are added in
            ' this class, so the source name is used as it is.
            Adaptador.FillSchema(Datos, SchemaType.Mapped, NombreTabla)
            Tabla = Datos.Tables.Item(NombreTabla)
        Catch ex As Exception
            Throw New Exception("Se ha producido un error en el comando fillEschema." & vbCrLf & _
                                "Tabla: " & NombreTabla & vbCrLf & "Descripción del error:" & vbCrLf & ex.Message)
        End Try

    End Sub
#End Region


#Region "Operaciones de busqueda"

    ''' <summary>
    ''' For example, SeleccionarTabla("Nombre") runs "Select * from &lt;table&gt; order by Nombre".
    ''' On an empty result it returns False and leaves PosicionRegistro and Fila unchanged.
    ''' </summary>
    Public Function SeleccionarTabla(Optional ByVal Orden As String = "") As Boolean
        'Carga todos los registros de la tabla en el dataset. Si fuera
        'necesario ordenar la tabla según un campo, pasa el nombre del
        'campo en orden (por defecto se ordenará por la clave primaria)
        If Orden = "" Then
            Orden = IdTabla
        End If
        _EOF = False
        Dim Sql As String = "Select * from " & NombreTabla & " order by " & Orden
        Dim Comando As New OleDbCommand(Sql, Conexion)
        Adaptador.SelectCommand = Comando
        ' Reset drops the previous table and its schema, so Fill creates a fresh table shaped like
        ' this result. Tabla must then be fetched again, because the old reference is no longer
        ' part of Datos.
        Datos.Reset()
        Try
            ' Any failure is rethrown as a plain Exception that carries only the original Message
            ' together with the table name.
            Adaptador.Fill(Datos, NombreTabla)
            Tabla = Datos.Tables.Item(NombreTabla)
            If Tabla.Rows.Count = 0 Then
                Return False
            End If
            PosicionRegistro = 0
            Fila = Tabla.Rows.Item(PosicionRegistro)
            Return True
        Catch ex As Exception
            Throw New Exception("Se ha producido un error en el comando fill." & vbCrLf & _
                                "Tabla: " & NombreTabla & vbCrLf & "Mensaje: " & ex.Message)
        End Try

    End Function

    Public Function BuscarPorCP(ByVal Cod As String) As Boolean
        _EOF = False
        Dim Sql As String = "Select * from " & NombreTabla & " where " & IdTabla & "=?"
        Dim Comando As New OleDbCommand(Sql, Conexion)
        Comando.Parameters.AddWithValue("@Cod", If(Cod, ""))
        Adaptador.SelectCommand = Comando
        Datos.Reset()
        Try
            Adaptador.Fill(Datos, NombreTabla)
            Tabla = Datos.Tables.Item(NombreTabla)
            If Tabla.Rows.Count = 0 Then
                Return False
            End If
            PosicionRegistro = 0
            Fila = Tabla.Rows.Item(PosicionRegistro)
            Return True
        Catch ex As Exception
            Throw New Exception("Se ha producido un error en el comando fill." & vbCrLf & _
                                "Tabla: " & NombreTabla & vbCrLf & "Mensaje: " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' The numeric key is written into the SQL as a literal instead of a parameter, for example Cod
    ''' 42 gives "... where &lt;key&gt;=42".
    ''' </summary>
    Public Function BuscarPorCP(ByVal Cod As Integer) As Boolean
        'La clave primaria sea numerica en vez de de texto
        _EOF = False
        Dim Sql As String = "Select * from " & NombreTabla & " where " & IdTabla & "=" & Cod.ToString & ""
        Dim Comando As New OleDbCommand(Sql, Conexion)
        Adaptador.SelectCommand = Comando
        Datos.Reset()
        Try
            Adaptador.Fill(Datos, NombreTabla)
            Tabla = Datos.Tables.Item(NombreTabla)
            If Tabla.Rows.Count = 0 Then
                Return False
            End If
            PosicionRegistro = 0
            Fila = Tabla.Rows.Item(PosicionRegistro)
            Return True
        Catch ex As Exception
            Throw New Exception("Se ha producido un error en el comando fill." & vbCrLf & _
                                "Tabla: " & NombreTabla & vbCrLf & "Mensaje: " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Same as the Integer overload, for keys that need a 64-bit value.
    ''' </summary>
    Public Function BuscarPorCP(ByVal Cod As Long) As Boolean
        'La clave primaria sea numerica en vez de de texto
        _EOF = False
        Dim Sql As String = "Select * from " & NombreTabla & " where " & IdTabla & "=" & Cod.ToString & ""
        Dim Comando As New OleDbCommand(Sql, Conexion)
        Adaptador.SelectCommand = Comando
        Datos.Reset()
        Try
            Adaptador.Fill(Datos, NombreTabla)
            Tabla = Datos.Tables.Item(NombreTabla)
            If Tabla.Rows.Count = 0 Then
                Return False
            End If
            PosicionRegistro = 0
            Fila = Tabla.Rows.Item(PosicionRegistro)
            Return True
        Catch ex As Exception
            Throw New Exception("Se ha producido un error en el comando fill." & vbCrLf & _
                                "Tabla: " & NombreTabla & vbCrLf & "Mensaje: " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Wraps Texto in % on both sides, so "ana" becomes "%ana%" and matches any value containing
    ''' it. A Nothing Texto gives "%%". Results are sorted by the searched field.
    ''' </summary>
    Public Function BuscarLIKE(ByVal Campo As String, ByVal Texto As String) As Boolean
        _EOF = False
        Dim Sql As String = "Select * from " & NombreTabla & " where " & Campo & " like ?" & _
                             " order by " & Campo
        Dim Comando As New OleDbCommand(Sql, Conexion)
        Comando.Parameters.AddWithValue("@Texto", "%" & Texto & "%")
        Adaptador.SelectCommand = Comando
        Datos.Reset()
        Try
            Adaptador.Fill(Datos, NombreTabla)
            Tabla = Datos.Tables.Item(NombreTabla)
            If Tabla.Rows.Count = 0 Then
                Return False
            End If
            PosicionRegistro = 0
            Fila = Tabla.Rows.Item(PosicionRegistro)
            Return True
        Catch ex As Exception
            Throw New Exception("Se ha producido un error en el comando fill." & vbCrLf & _
                                "Tabla: " & NombreTabla & vbCrLf & "Mensaje: " & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Same as the previous overload, but sorted by Orden instead of by the searched field.
    ''' </summary>
    Public Function BuscarLIKE(ByVal Campo As String, ByVal Texto As String, ByVal Orden As String) As Boolean
        _EOF = False
        Dim Sql As String = "Select * from " & NombreTabla & " where " & Campo & " like ? order by " & Orden
        Dim Comando As New OleDbCommand(Sql, Conexion)
        Comando.Parameters.AddWithValue("@Texto", "%" & Texto & "%")
        Adaptador.SelectCommand = Comando
        Datos.Reset()
        Try
            Adaptador.Fill(Datos, NombreTabla)
            Tabla = Datos.Tables.Item(NombreTabla)
            If Tabla.Rows.Count = 0 Then
                Return False
            End If
            PosicionRegistro = 0
            Fila = Tabla.Rows.Item(PosicionRegistro)
            Return True
        Catch ex As Exception
            Throw New Exception("Se ha producido un error en el comando fill." & vbCrLf & _
                                "Tabla: " & NombreTabla & vbCrLf & "Mensaje: " & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Exact-match search with one positional parameter. A Nothing Texto is sent as "", and the
    ''' sort order defaults to the primary key.
    ''' </summary>
    Public Function Buscar(ByVal Campo As String, ByVal Texto As String, Optional ByVal Orden As String = "") As Boolean
        If Orden = "" Then
            Orden = IdTabla
        End If
        _EOF = False
        Dim Sql As String = "Select * from " & NombreTabla & " where " & Campo & "=? order by " & Orden
        Dim Comando As New OleDbCommand(Sql, Conexion)
        Comando.Parameters.AddWithValue("@Texto", If(Texto, ""))
        Adaptador.SelectCommand = Comando
        Datos.Reset()
        Try
            Adaptador.Fill(Datos, NombreTabla)
            Tabla = Datos.Tables.Item(NombreTabla)
            If Tabla.Rows.Count = 0 Then
                Return False
            End If
            PosicionRegistro = 0
            Fila = Tabla.Rows.Item(PosicionRegistro)
            Return True
        Catch ex As Exception
            Throw New Exception("Se ha producido un error en el comando fill." & vbCrLf & _
                                "Tabla: " & NombreTabla & vbCrLf & "Mensaje: " & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' The integer is written as a literal, for example Campo "Tipo" and Valor 3 give "where Tipo=3
    ''' order by &lt;key&gt;".
    ''' </summary>
    Public Function Buscar(ByVal Campo As String, ByVal Valor As Integer, Optional ByVal Orden As String = "") As Boolean
        If Orden = "" Then
            Orden = IdTabla
        End If
        _EOF = False
        Dim Sql As String = "Select * from " & NombreTabla & " where " & Campo & "=" & Valor.ToString & " order by " & Orden
        Dim Comando As New OleDbCommand(Sql, Conexion)
        Adaptador.SelectCommand = Comando
        Datos.Reset()
        Try
            Adaptador.Fill(Datos, NombreTabla)
            Tabla = Datos.Tables.Item(NombreTabla)
            If Tabla.Rows.Count = 0 Then
                Return False
            End If
            PosicionRegistro = 0
            Fila = Tabla.Rows.Item(PosicionRegistro)
            Return True
        Catch ex As Exception
            Throw New Exception("Se ha producido un error en el comando fill." & vbCrLf & _
                                "Tabla: " & NombreTabla & vbCrLf & "Mensaje: " & ex.Message)
        End Try

    End Function
    ''' <summary>
    ''' InvariantCulture keeps the decimal point as "." under any culture. For example, 12.5 is
    ''' written as "12.5" and not "12,5", since a comma inside the SQL would break the comparison.
    ''' </summary>
    Public Function Buscar(ByVal Campo As String, ByVal Valor As Decimal, Optional ByVal Orden As String = "") As Boolean
        If Orden = "" Then
            Orden = IdTabla
        End If
        _EOF = False
        Dim Sql As String = "Select * from " & NombreTabla & " where " & Campo & "=" & Valor.ToString(System.Globalization.CultureInfo.InvariantCulture) & " order by " & Orden
        Dim Comando As New OleDbCommand(Sql, Conexion)
        Adaptador.SelectCommand = Comando
        Datos.Reset()
        Try
            Adaptador.Fill(Datos, NombreTabla)
            Tabla = Datos.Tables.Item(NombreTabla)
            If Tabla.Rows.Count = 0 Then
                Return False
            End If
            PosicionRegistro = 0
            Fila = Tabla.Rows.Item(PosicionRegistro)
            Return True
        Catch ex As Exception
            Throw New Exception("Se ha producido un error en el comando fill." & vbCrLf & _
                                "Tabla: " & NombreTabla & vbCrLf & "Mensaje: " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Same as the Integer overload, for 64-bit values.
    ''' </summary>
    Public Function Buscar(ByVal Campo As String, ByVal Valor As Long, Optional ByVal Orden As String = "") As Boolean
        If Orden = "" Then
            Orden = IdTabla
        End If
        _EOF = False
        Dim Sql As String = "Select * from " & NombreTabla & " where " & Campo & "=" & Valor.ToString & " order by " & Orden
        Dim Comando As New OleDbCommand(Sql, Conexion)
        Adaptador.SelectCommand = Comando
        Datos.Reset()
        Try
            Adaptador.Fill(Datos, NombreTabla)
            Tabla = Datos.Tables.Item(NombreTabla)
            If Tabla.Rows.Count = 0 Then
                Return False
            End If
            PosicionRegistro = 0
            Fila = Tabla.Rows.Item(PosicionRegistro)
            Return True
        Catch ex As Exception
            Throw New Exception("Se ha producido un error en el comando fill." & vbCrLf & _
                                "Tabla: " & NombreTabla & vbCrLf & "Mensaje: " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Boolean.ToString puts the literal True or False into the SQL text.
    ''' </summary>
    Public Function Buscar(ByVal Campo As String, ByVal Valor As Boolean, Optional ByVal Orden As String = "") As Boolean
        If Orden = "" Then
            Orden = IdTabla
        End If
        _EOF = False
        Dim Sql As String = "Select * from " & NombreTabla & " where " & Campo & "=" & Valor.ToString & " order by " & Orden
        Dim Comando As New OleDbCommand(Sql, Conexion)
        Adaptador.SelectCommand = Comando
        Datos.Reset()
        Try
            Adaptador.Fill(Datos, NombreTabla)
            Tabla = Datos.Tables.Item(NombreTabla)
            If Tabla.Rows.Count = 0 Then
                Return False
            End If
            PosicionRegistro = 0
            Fila = Tabla.Rows.Item(PosicionRegistro)
            Return True
        Catch ex As Exception
            Throw New Exception("Se ha producido un error en el comando fill." & vbCrLf & _
                                "Tabla: " & NombreTabla & vbCrLf & "Mensaje: " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Runs a complete SELECT supplied by a derived class or by the query constructor and stores
    ''' the result under NombreTabla. The cursor is then positioned through MoverPrimero.
    ''' </summary>
    Protected Function ConsultaSQL(ByVal sql As String) As Boolean
        'Esta orden ejecuta una consulta SQL completa
        _EOF = False
        Dim Comando As New OleDbCommand(sql, Conexion)
        Adaptador.SelectCommand = Comando
        Datos.Reset()
        Datos.Clear()
        Try
            Adaptador.Fill(Datos, NombreTabla)
            Tabla = Datos.Tables(NombreTabla)
            If Tabla.Rows.Count = 0 Then
                Return False
            End If
            MoverPrimero()
            Return True
        Catch ex As Exception
            Throw New Exception("Se ha producido un error en el comando fill." & vbCrLf & _
                                "Tabla: " & NombreTabla & vbCrLf & "Mensaje: " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Used for DELETE and ALTER TABLE. It opens the connection only when its state is Closed,
    ''' never closes it, and returns whatever ExecuteNonQuery reports.
    ''' </summary>
    Protected Function EjecutarSQL(ByVal sql As String) As Integer
        'Esta orden ejecuta una instruccion SQL completa y retorna en número
        'de registros afectados, se usa en los comandos de borrado y en los 
        'Select Into y Insert Into
        Dim Comando As New OleDbCommand
        Comando.CommandType = CommandType.Text
        Comando.CommandText = sql
        Comando.Connection = Conexion
        If Conexion.State = System.Data.ConnectionState.Closed Then
            Conexion.Open()
        End If
        Dim numreg As Integer = Comando.ExecuteNonQuery
        Comando = Nothing
        Return numreg
    End Function

    ''' <summary>
    ''' The SQL must contain exactly one ?, which is bound positionally to Valor, with Nothing sent
    ''' as "".
    ''' </summary>
    Private Function EjecutarSQL(ByVal sql As String, ByVal Valor As String) As Integer
        'Igual que la anterior pero con un valor de texto como parametro
        Dim Comando As New OleDbCommand
        Comando.CommandType = CommandType.Text
        Comando.CommandText = sql
        Comando.Connection = Conexion
        Comando.Parameters.AddWithValue("@Valor", If(Valor, ""))
        If Conexion.State = System.Data.ConnectionState.Closed Then
            Conexion.Open()
        End If
        Dim numreg As Integer = Comando.ExecuteNonQuery
        Comando = Nothing
        Return numreg
    End Function


#End Region


#Region "Propiedades"
    ''' <summary>
    ''' True only after MoverSiguiente has been called while already on the last row. Every search,
    ''' MoverPrimero, MoverUltimo, MoverAnterior and SelRegistro reset it to False.
    ''' </summary>
    ReadOnly Property EOF() As Boolean
        Get
            Return _EOF
            'Cundo se trabaje sin vistas se cambiara pero hay compatibilidad
        End Get
    End Property
    ''' <summary>
    ''' Reads or writes the column on Fila directly. The Usu* properties call it as Me("..."). It
    ''' throws if Fila is Nothing or the column does not exist.
    ''' </summary>
    Protected Default Property Campo(ByVal Nombre As String) As Object
        Get
            Return Fila.Item(Nombre)
        End Get
        Set(ByVal Value As Object)
            Fila.Item(Nombre) = Value
        End Set
    End Property


    ''' <summary>
    ''' Same as the name overload, but by zero-based column ordinal.
    ''' </summary>
    Protected Default Property Campo(ByVal Numero As Integer) As Object
        Get
            Return Fila.Item(Numero)
        End Get
        Set(ByVal Value As Object)
            Fila.Item(Numero) = Value
        End Set
    End Property

    ''' <summary>
    ''' Public route to the same access, because both default properties are Protected.
    ''' </summary>
    Public Property CampoPorNombre(ByVal Nombre As String) As Object
        Get
            'Se accede por el nombre completo en la tabla 
            Return Fila.Item(Nombre)
        End Get
        Set(ByVal Value As Object)
            Fila.Item(Nombre) = Value
        End Set
    End Property

    ''' <summary>
    ''' Requires a UsuPropietario column in the table. A DBNull value makes CStr throw.
    ''' </summary>
    Property UsuPropietario() As String
        Get
            Return CStr(Me("UsuPropietario"))
        End Get
        Set(ByVal Value As String)
            Me("UsuPropietario") = Value
        End Set
    End Property
    Property UsuModificador() As String
        Get
            Return CStr(Me("UsuModificador"))
        End Get
        Set(ByVal Value As String)
            Me("UsuModificador") = Value
        End Set
    End Property
    ''' <summary>
    ''' CDate throws when the column holds DBNull.
    ''' </summary>
    Property UsuFechaModificacion() As Date
        Get
            Return CDate(Me("UsuFechaModificacion"))
        End Get
        Set(ByVal Value As Date)
            Me("UsuFechaModificacion") = Value
        End Set
    End Property
    Property UsuFechaCreacion() As Date
        Get
            Return CDate(Me("UsuFechaCreacion"))
        End Get
        Set(ByVal Value As Date)
            Me("UsuFechaCreacion") = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns "TablaSQL" for instances built from a query.
    ''' </summary>
    ReadOnly Property ObtenerNombreTabla() As String
        Get
            Return NombreTabla
        End Get
    End Property

    ''' <summary>
    ''' Returns "" when the table has no key and Nothing for query instances.
    ''' </summary>
    ReadOnly Property ObtenerClavePrimaria() As String
        Get
            Return IdTabla
        End Get
    End Property

    ReadOnly Property SQL() As String
        Get
            'Recupera la sentencia SQL original de asignación del
            'datset si se creo a traves del consultaSQL
            Return _SQL
        End Get
    End Property


#End Region


#Region "Operaciones de movimiento"

    ''' <summary>
    ''' Throws on an empty table, since row 0 does not exist.
    ''' </summary>
    Public Sub MoverPrimero()
        PosicionRegistro = 0
        Fila = Tabla.Rows.Item(PosicionRegistro)
        _EOF = False
    End Sub

    ''' <summary>
    ''' On an empty table Count - 1 is -1, and Rows.Item(-1) throws.
    ''' </summary>
    Public Sub MoverUltimo()
        PosicionRegistro = Tabla.Rows.Count - 1
        Fila = Tabla.Rows.Item(PosicionRegistro)
        _EOF = False
    End Sub

    ''' <summary>
    ''' Checks PosicionRegistro only; the view position is not considered.
    ''' </summary>
    Public Function EsPrimero() As Boolean
        If PosicionRegistro = 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Also returns True when a one-row table sits on position 0.
    ''' </summary>
    Public Function EsUltimo() As Boolean
        If PosicionRegistro = Tabla.Rows.Count - 1 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' On the last row the cursor stays put and EOF turns True, so a loop such as "Do While Not EOF
    ''' ... MoverSiguiente" handles each row once. With 3 rows it processes positions 0, 1 and 2,
    ''' and the call made at position 2 sets EOF.
    ''' </summary>
    Public Sub MoverSiguiente()
        If Not Me.EsUltimo Then
            PosicionRegistro += 1
            Fila = Tabla.Rows.Item(PosicionRegistro)
            _EOF = False
        Else
            Fila = Tabla.Rows.Item(PosicionRegistro)
            _EOF = True
        End If
    End Sub

    ''' <summary>
    ''' On the first row it stays where it is. EOF is cleared in both cases.
    ''' </summary>
    Public Sub MoverAnterior()
        If Not Me.EsPrimero Then
            PosicionRegistro -= 1
            Fila = Tabla.Rows.Item(PosicionRegistro)
        Else
            Fila = Tabla.Rows.Item(PosicionRegistro)
        End If
        _EOF = False
    End Sub

    ''' <summary>
    ''' Num is 1-based, so Num 3 selects Rows(2). On an empty table every Num fails the check,
    ''' because NumRegistros is 0.
    ''' </summary>
    Public Sub SelRegistro(ByVal Num As Integer)
        If Num < 1 Or Num > Me.NumRegistros Then
            Throw New Exception("Indice no válido" & vbCr & "El indice ha de estar comprendido entre 1 y " & Me.NumRegistros.ToString)
        End If
        PosicionRegistro = Num - 1
        Fila = Tabla.Rows.Item(PosicionRegistro)
        _EOF = False
    End Sub

    Public Function NumRegistros() As Integer
        Return Tabla.Rows.Count
    End Function

    Public Function NumRegistro() As Integer
        Return PosicionRegistro + 1
    End Function

    ''' <summary>
    ''' Walks the rows in DefaultView's filter and sort order. On the last view row it stays put and
    ''' sets EOFvista, so a loop on Not EOFvista handles each view row once. Throws if the view is
    ''' empty.
    ''' </summary>
    Public Sub MoverSiguienteVista()
        If PosicionVista < Tabla.DefaultView.Count - 1 Then
            PosicionVista += 1
            Fila = Tabla.DefaultView.Item(PosicionVista).Row
            _EOFVista = False
        Else
            Fila = Tabla.DefaultView.Item(PosicionVista).Row
            _EOFVista = True
        End If
    End Sub

    ReadOnly Property EOFvista() As Boolean
        Get
            Return _EOFVista
        End Get
    End Property

    ''' <summary>
    ''' Fetches Tabla again from Datos and moves to row 0 when rows exist. DefaultView's RowFilter
    ''' and Sort stay as they were, and neither _EOF nor PosicionVista changes.
    ''' </summary>
    Public Sub DesactivarVista()
        'Permite volver a pasar por toda la tabla desde el principio
        Tabla = Datos.Tables.Item(NombreTabla)
        'Posiciona el registro
        If Tabla.Rows.Count > 0 Then
            PosicionRegistro = 0
            Fila = Tabla.Rows.Item(PosicionRegistro)
        End If
    End Sub

    ''' <summary>
    ''' Clear removes the rows but keeps the table and its schema. PosicionRegistro and Fila are
    ''' left as they were.
    ''' </summary>
    Public Sub ResetearDatos()
        Datos.Clear()
    End Sub

#End Region


#Region "Operaciones de inserción"

    ''' <summary>
    ''' Reads every key, in ascending order, into a separate DataSet so the cursor is not disturbed,
    ''' then adds 1 to the last one. For example, last key "0041" with Ceros 4 gives 41 + 1 =
    ''' "0042". A text key sorts as text, so the last row is the numeric maximum only when all keys
    ''' have the same padded width. PadLeft never truncates a longer result.
    ''' </summary>
    Public Function SiguienteCod(ByVal Ceros As Short) As String
        'este propiedad calcula el siguiente id con formato string
        '56 -> 0000056 + forma parte de una clave primaria
        Dim Sql As String = "Select " & IdTabla & " from " & NombreTabla & " order by " & IdTabla
        Dim Adap2 As New OleDbDataAdapter(Sql, Conexion)
        Dim Contenedor As New DataSet
        Dim tablita As DataTable
        Dim Dato As String
        Try
            Adap2.Fill(Contenedor, NombreTabla)
            tablita = Contenedor.Tables.Item(NombreTabla)
            If tablita.Rows.Count = 0 Then
                Dato = "1"
                Return Dato.PadLeft(Ceros, Convert.ToChar("0"))
            End If
            ' CInt throws on a key that is not numeric, and the catch below reports that as a fill
            ' error.
            Dato = CStr(CInt(tablita.Rows.Item(tablita.Rows.Count - 1).Item(0)) + 1)
            Return Dato.PadLeft(Ceros, Convert.ToChar("0"))
        Catch ex As Exception
            Throw New Exception("Se ha producido un error en el comando fill." & vbCrLf & _
                                "Tabla: " & NombreTabla & vbCrLf & "Mensaje: " & ex.Message)
        Finally
            ' Single-line If/Else: the adapter is disposed when it is not Nothing. Finally also
            ' runs after the Return statements above.
            If Adap2 Is Nothing Then Else Adap2.Dispose() : Adap2 = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same approach as the string overload. Convert.ToInt32 makes keys outside the Int32 range
    ''' throw, even though the return type is Long. An empty table gives 1.
    ''' </summary>
    Public Function SiguienteCod() As Long
        'este propiedad calcula el siguiente id con formato numerico
        Dim Sql As String = "Select " & IdTabla & " from " & NombreTabla & " order by " & IdTabla
        Dim Adap2 As New OleDbDataAdapter(Sql, Conexion)
        Dim Contenedor As New DataSet
        Dim tablita As DataTable
        Dim Dato As String
        Try
            Adap2.Fill(Contenedor, NombreTabla)
            tablita = Contenedor.Tables.Item(NombreTabla)
            If tablita.Rows.Count = 0 Then
                Dato = "1"
                Return Convert.ToInt32(Dato)
            End If
            Dato = Convert.ToString(Convert.ToInt32(tablita.Rows.Item(tablita.Rows.Count - 1).Item(0)) + 1)
            Return Convert.ToInt32(Dato)
        Catch ex As Exception
            Throw New Exception("Se ha producido un error en el comando fill." & vbCrLf & _
                                "Tabla: " & NombreTabla & vbCrLf & "Mensaje: " & ex.Message)
        Finally
            If Adap2 Is Nothing Then Else Adap2.Dispose() : Adap2 = Nothing
        End Try
    End Function

    Public Function SiguienteLinea(ByVal Clave As Integer) As Integer
        'Calcula el siguiente numero de linea dentro de una cabecera
        Dim Sql As String = "Select " & IdTabla & ",Linea from " & NombreTabla & _
                            " Where " & IdTabla & "=" & Clave.ToString & " order by Linea"
        Dim Adap2 As New OleDbDataAdapter(Sql, Conexion)
        Dim Contenedor As New DataSet
        Dim tablita As DataTable
        Dim Dato As String

        Try
            Adap2.Fill(Contenedor, NombreTabla)
            tablita = Contenedor.Tables.Item(NombreTabla)
            If tablita.Rows.Count = 0 Then
                Dato = "1"
                Return Convert.ToInt32(Dato)
            End If
            Dato = Convert.ToString(Convert.ToInt32(tablita.Rows.Item(tablita.Rows.Count - 1).Item("Linea")) + 1)
            Return Convert.ToInt32(Dato)
        Catch ex As Exception
            Throw New Exception("Se ha producido un error en el comando fill." & vbCrLf & _
                                "Tabla: " & NombreTabla & vbCrLf & "Mensaje: " & ex.Message)
        Finally
            If Adap2 Is Nothing Then Else Adap2.Dispose() : Adap2 = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Same as the Integer overload, with Clave bound as a positional parameter and Nothing sent as
    ''' "".
    ''' </summary>
    Public Function SiguienteLinea(ByVal Clave As String) As Integer
        'Calcula el siguiente numero de linea dentro de una cabecera
        Dim Sql As String = "Select " & IdTabla & ",Linea from " & NombreTabla & _
                            " Where " & IdTabla & "=? order by Linea"
        Dim Adap2 As New OleDbDataAdapter(Sql, Conexion)
        Adap2.SelectCommand.Parameters.AddWithValue("@Clave", If(Clave, ""))
        Dim Contenedor As New DataSet
        Dim tablita As DataTable
        Dim Dato As String

        Try
            Adap2.Fill(Contenedor, NombreTabla)
            tablita = Contenedor.Tables.Item(NombreTabla)
            If tablita.Rows.Count = 0 Then
                Dato = "1"
                Return Convert.ToInt32(Dato)
            End If
            Dato = Convert.ToString(Convert.ToInt32(tablita.Rows.Item(tablita.Rows.Count - 1).Item("Linea")) + 1)
            Return Convert.ToInt32(Dato)
        Catch ex As Exception
            Throw New Exception("Se ha producido un error en el comando fill." & vbCrLf & _
                                "Tabla: " & NombreTabla & vbCrLf & "Mensaje: " & ex.Message)
        Finally
            If Adap2 Is Nothing Then Else Adap2.Dispose() : Adap2 = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Scans the sorted keys for the first gap. Keys 1, 2, 3, 6 stop at the pair 3 and 6 and return
    ''' "4", padded to Ceros. With no gap it returns the last key plus 1, so 1, 2, 3 give "4".
    ''' Values below the first key are never reported: keys 3, 4 give "5". An empty table gives "1".
    ''' </summary>
    Public Function SiguienteHueco(ByVal Ceros As Short) As String
        'este propiedad calcula el siguiente hueco con formato string
        '56 -> 0000056 + forma parte de una clave primaria
        Dim Sql As String = "Select " & IdTabla & " from " & NombreTabla & " order by " & IdTabla
        Dim Adap2 As New OleDbDataAdapter(Sql, Conexion)
        Dim Contenedor As New DataSet
        Dim tablita As DataTable
        Dim Dato As String
        Dim i As Integer
        Dim ValorActual, ValorSiguiente As Integer
        Try
            Adap2.Fill(Contenedor, NombreTabla)
            tablita = Contenedor.Tables.Item(NombreTabla)
            If tablita.Rows.Count = 0 Then
                Dato = "1"
                Return Dato.PadLeft(Ceros, Convert.ToChar("0"))
            End If
            ' Each pair compares a row with the next one, and the last row falls into the Else
            ' branch.
            For i = 0 To tablita.Rows.Count - 1
                If i < tablita.Rows.Count - 1 Then
                    ValorActual = Convert.ToInt32(tablita.Rows.Item(i).Item(IdTabla))
                    ValorSiguiente = Convert.ToInt32(tablita.Rows.Item(i + 1).Item(IdTabla))
                    If ValorActual + 1 < ValorSiguiente Then
                        Dato = (ValorActual + 1).ToString
                        Return Dato.PadLeft(Ceros, Convert.ToChar("0"))
                    End If
                Else
                    ValorActual = Convert.ToInt32(tablita.Rows.Item(i).Item(IdTabla))
                    Dato = (ValorActual + 1).ToString
                    Return Dato.PadLeft(Ceros, Convert.ToChar("0"))
                End If
            Next
            Return "*"
        Catch ex As Exception
            Throw New Exception("Se ha producido un error en el comando fill." & vbCrLf & _
                                "Tabla: " & NombreTabla & vbCrLf & "Mensaje: " & ex.Message)
        Finally
            If Adap2 Is Nothing Then Else Adap2.Dispose() : Adap2 = Nothing
        End Try


    End Function

    ''' <summary>
    ''' Runs on its own adapter and DataSet, so the loaded rows and the cursor stay as they are. A
    ''' Nothing key is sent as "".
    ''' </summary>
    Public Function ExisteCP(ByVal Clave As String) As Boolean
        Dim Sql As String = "Select " & IdTabla & " from " & NombreTabla & " where " & IdTabla & "=?"
        Dim Adap2 As New OleDbDataAdapter(Sql, Conexion)
        Adap2.SelectCommand.Parameters.AddWithValue("@Clave", If(Clave, ""))
        Dim Contenedor As New DataSet
        Dim tablita As DataTable
        Try
            Adap2.Fill(Contenedor, NombreTabla)
            tablita = Contenedor.Tables.Item(NombreTabla)
            If tablita.Rows.Count = 0 Then
                Return False 'No existe
            End If
            Return True
        Catch ex As Exception
            Throw New Exception("Se ha producido un error en el comando fill." & vbCrLf & _
                                "Tabla: " & NombreTabla & vbCrLf & "Mensaje: " & ex.Message)
        Finally
            If Adap2 Is Nothing Then Else Adap2.Dispose() : Adap2 = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same check, with the key written into the SQL as a literal.
    ''' </summary>
    Public Function ExisteCP(ByVal Clave As Long) As Boolean
        Dim Sql As String = "Select " & IdTabla & " from " & NombreTabla & " where " & IdTabla & "=" & Clave.ToString & ""
        Dim Adap2 As New OleDbDataAdapter(Sql, Conexion)
        Dim Contenedor As New DataSet
        Dim tablita As DataTable
        Try
            Adap2.Fill(Contenedor, NombreTabla)
            tablita = Contenedor.Tables.Item(NombreTabla)
            If tablita.Rows.Count = 0 Then
                Return False 'No existe
            End If
            Return True
        Catch ex As Exception
            Throw New Exception("Se ha producido un error en el comando fill." & vbCrLf & _
                                "Tabla: " & NombreTabla & vbCrLf & "Mensaje: " & ex.Message)
        Finally
            If Adap2 Is Nothing Then Else Adap2.Dispose() : Adap2 = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Describes each column of the current Tabla: the schema from the constructor, or the columns
    ''' of the last Fill. Convert.ToString turns a DBNull default into "".
    ''' </summary>
    Public Function ObtenerEstructura() As TCAMPO()
        Dim res(Tabla.Columns.Count - 1) As TCAMPO
        Dim Numero As Integer

        For Numero = 0 To Tabla.Columns.Count - 1
            res(Numero).Nombre = Tabla.Columns(Numero).ColumnName
            res(Numero).Tipo = Tabla.Columns(Numero).DataType
            res(Numero).PermiteNulos = Tabla.Columns(Numero).AllowDBNull
            res(Numero).ValorPred = Convert.ToString(Tabla.Columns(Numero).DefaultValue)
            res(Numero).LongitudMAX = Tabla.Columns(Numero).MaxLength
            ' The second = is a comparison, so ClavePrimaria is True only for the column named
            ' IdTabla.
            res(Numero).ClavePrimaria = IdTabla = res(Numero).Nombre
            res(Numero).AutoIncremento = Tabla.Columns(Numero).AutoIncrement
            res(Numero).Titulo = Tabla.Columns(Numero).ColumnName
        Next Numero
        Return res
    End Function

    ''' <summary>
    ''' Describes only the first NumCampos columns. A NumCampos larger than the column count makes
    ''' Columns(Numero) throw. Titulo comes from Caption here, which returns ColumnName when no
    ''' caption has been set.
    ''' </summary>
    Public Function ObtenerEstructura(ByVal NumCampos As Integer) As TCAMPO()
        'En las tablas externas no se desean obtener todos los campos
        'si no solo los primeros hasta obtener la longitud de la fila
        'normal de la tabla.
        Dim res(NumCampos - 1) As TCAMPO
        Dim Numero As Integer

        For Numero = 0 To NumCampos - 1
            res(Numero).Nombre = Tabla.Columns(Numero).ColumnName
            res(Numero).Tipo = Tabla.Columns(Numero).DataType
            res(Numero).PermiteNulos = Tabla.Columns(Numero).AllowDBNull
            res(Numero).ValorPred = Convert.ToString(Tabla.Columns(Numero).DefaultValue)
            res(Numero).LongitudMAX = Tabla.Columns(Numero).MaxLength
            res(Numero).ClavePrimaria = IdTabla = res(Numero).Nombre
            res(Numero).AutoIncremento = Tabla.Columns(Numero).AutoIncrement
            res(Numero).Titulo = Tabla.Columns(Numero).Caption
        Next Numero
        Return res
    End Function

#End Region


#Region "Operaciones de borrado"

    ''' <summary>
    ''' Marks Fila as Deleted, lets the builder derive the DELETE from the last SelectCommand, sends
    ''' it with Update, and then AcceptChanges removes the row from Tabla. Fila is detached
    ''' afterwards and PosicionRegistro is not adjusted. Errors propagate unwrapped, and on success
    ''' it returns True.
    ''' </summary>
    Public Function Eliminar() As Boolean
        'Borra el registro asociado a la fila actual del dataSet
        'No borra directamente el registro si no la referencia
        'del dataset, los ultimos comandos sirven para borrado
        'desde el dataset y diferido
        Dim Cmd As New OleDbCommandBuilder(Adaptador)
        Fila.Delete()
        Adaptador.DeleteCommand = Cmd.GetDeleteCommand
        Adaptador.Update(Datos, NombreTabla)
        Datos.AcceptChanges()
        Return True
    End Function

    ''' <summary>
    ''' Returns the number of rows deleted. The rows already loaded in Datos stay there.
    ''' </summary>
    Public Function BorrarTabla() As Integer
        'Borra todos los registros de la tabla sin borrar la tabla
        Return Me.EjecutarSQL("Delete * from " & NombreTabla)
    End Function

    ''' <summary>
    ''' Sends the key through the parameterised EjecutarSQL overload.
    ''' </summary>
    Public Function BorrarCP(ByVal Valor As String) As Integer
        'Este borra por la clave primaria que no existe. Sólo borra si Clave primaria 
        'es alfanumerica. Devuelve el número de filas borradas
        Return Me.EjecutarSQL("Delete * from " & NombreTabla & " where " & IdTabla & "=?", Valor)
    End Function
    ''' <summary>
    ''' The key is written into the SQL as a literal.
    ''' </summary>
    Public Function BorrarCP(ByVal Valor As Integer) As Integer
        'Borra por la clave primaria que no existe. Sólo borra si la Clave primaria es 
        'numérica. Devuelve el número de filas borradas
        Return Me.EjecutarSQL("Delete * from " & NombreTabla & " where " & IdTabla & "=" & Valor.ToString & "")
    End Function

    ''' <summary>
    ''' Deletes every row where Campo equals Valor and returns the count.
    ''' </summary>
    Public Function Borrar(ByVal Campo As String, ByVal Valor As Integer) As Integer
        'Borra los registros cuyo *Campo* es igual a *Valor*
        Return Me.EjecutarSQL("Delete * from " & NombreTabla & " where " & Campo & "=" & Valor.ToString & "")
    End Function

    ''' <summary>
    ''' Same as the Integer overload, with Valor bound as a positional parameter.
    ''' </summary>
    Public Function Borrar(ByVal Campo As String, ByVal Valor As String) As Integer
        'Borra los registros cuyo *Campo* es igual a *Valor*
        Return Me.EjecutarSQL("Delete * from " & NombreTabla & " where " & Campo & "=?", Valor)
    End Function

#End Region


#Region "Operaciones de inserción"

    ''' <summary>
    ''' Creates a detached row with Tabla's columns and their defaults, and Fila switches to it
    ''' while PosicionRegistro keeps its old value. AñadirRegistro must run before saving.
    ''' </summary>
    Public Sub NuevoRegistro()
        'Inserta un nuevo registro
        Fila = Tabla.NewRow
        Fila.BeginEdit()
    End Sub

    ''' <summary>
    ''' EndEdit commits the values that were set, and Rows.Add attaches the row in the Added state,
    ''' ready for GuardarNuevos or GuardarNuevos2.
    ''' </summary>
    Public Sub AñadirRegistro()
        'Comprueba los datos
        'Añade el registro a la tabla
        Fila.EndEdit()
        Tabla.Rows.Add(Fila)
    End Sub

    ''' <summary>
    ''' Only UpdateCommand is assigned explicitly. An OleDbCommandBuilder bound to the adapter also
    ''' generates the INSERT and DELETE it needs during Update. Any error is rethrown with the table
    ''' name, and AcceptChanges is skipped, so the pending changes stay in Datos.
    ''' </summary>
    Public Function GuardarNuevos() As Boolean
        'Actualiza el registro nuevo en la base de datos
        'Deshecha la operacion si hay un error al guardar devolviendo FALSO
        Dim Cmd As New OleDbCommandBuilder(Adaptador)
        Try
            Adaptador.UpdateCommand = Cmd.GetUpdateCommand
            Adaptador.Update(Datos, NombreTabla)
            Datos.AcceptChanges()
            Return True
        Catch ex As Exception
            Throw New Exception("Error guardando datos." & vbCrLf & "Tabla: " & NombreTabla & _
                                vbCrLf & "Mensaje: " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Same as GuardarNuevos, but assigns InsertCommand explicitly.
    ''' </summary>
    Public Function GuardarNuevos2() As Boolean
        'Actualiza el registro nuevo en la base de datos
        'Deshecha la operacion si hay un error al guardar devolviendo FALSO
        Dim Cmd As New OleDbCommandBuilder(Adaptador)
        Try
            Adaptador.InsertCommand = Cmd.GetInsertCommand
            Adaptador.Update(Datos, NombreTabla)
            Datos.AcceptChanges()
            Return True
        Catch ex As Exception
            Throw New Exception("Error guardando datos." & vbCrLf & "Tabla: " & NombreTabla & _
                                vbCrLf & "Mensaje: " & ex.Message)
        End Try
    End Function
#End Region


#Region "Operaciones de modificación"

    ''' <summary>
    ''' BeginEdit holds later field assignments as proposed values until EndEdit.
    ''' </summary>
    Public Sub ModificarRegistro()
        'Inicia la modificación de los datos del registro del
        'punto central de la tabla
        Fila.BeginEdit()
    End Sub

    ''' <summary>
    ''' Commits the proposed values to the row in memory only; nothing is sent to the database.
    ''' </summary>
    Public Sub AñadirModificaciones()
        'Añade modificaciones única y exclusivamente al dataset
        'Permite asignar distintos valores a los campos del 
        'registro
        Fila.EndEdit()
    End Sub

    ''' <summary>
    ''' EndEdit runs first so that any pending proposed values become the row's current values
    ''' before Update reads them. The builder's UPDATE matches the original values. When it affects
    ''' no row, Update raises DBConcurrencyException and the method returns ErrorConcurrencia, with
    ''' the change still pending in Datos.
    ''' </summary>
    Public Function GuardarModificaciones() As ElreVo.Enums.Modificacion
        'Actualiza en la base de datos el registro modificado del
        'punto central de la tabla.
        'Si se produce un error en la concurrencia actualiza el
        'registro con los datos presentes en el dataset
        Dim Cmd As New OleDbCommandBuilder(Adaptador)
        Try
            Fila.EndEdit()
            Adaptador.UpdateCommand = Cmd.GetUpdateCommand
            Adaptador.Update(Datos, NombreTabla)
            Datos.AcceptChanges()
            Return ElreVo.Enums.Modificacion.Ok
        Catch ex As Data.DBConcurrencyException
            Return ElreVo.Enums.Modificacion.ErrorConcurrencia
        Catch ex As Exception
            Throw New Exception("Error guardando datos." & vbCrLf & "Tabla: " & NombreTabla & _
                                vbCrLf & "Mensaje: " & ex.Message)
        End Try
    End Function

#End Region


#Region "Funciones de persistencia del dataset"

    ''' <summary>
    ''' Writes the rows of every table currently in Datos, which is the last search result.
    ''' </summary>
    Public Sub EscribirXML(ByVal Archivo As String)
        'Escribe el contenido del dataset en formato XML
        Datos.WriteXml(Archivo)
    End Sub

    ''' <summary>
    ''' ReadXml adds the file's rows to Datos without clearing it first, and Tabla is not fetched
    ''' again here.
    ''' </summary>
    Public Sub LeerXML(ByVal Archivo As String)
        'Lee los datos en el dataset desde un archivo XML
        Datos.ReadXml(Archivo)
    End Sub
    ''' <summary>
    ''' Writes only the structure: tables, columns and keys.
    ''' </summary>
    Public Sub EscribirEsquemaXML(ByVal Archivo As String)
        'Escribe el esquema del dataset en formato XML
        Datos.WriteXmlSchema(Archivo)
    End Sub

    ''' <summary>
    ''' Adds the file's schema to Datos, and Tabla is not fetched again.
    ''' </summary>
    Public Sub LeerEsquemaXML(ByVal Archivo As String)
        'Lee el esquema del dataset desde un archivo XML
        Datos.ReadXmlSchema(Archivo)
    End Sub


#End Region


#Region "Funciones varias de computo"

    ''' <summary>
    ''' DataTable.Compute evaluates over the rows loaded in Tabla, not the database. Both arguments
    ''' use DataColumn expression syntax.
    ''' </summary>
    Protected Function Computar(ByVal Expresion As String, ByVal Filtro As String) As Object
        Try
            Return Tabla.Compute(Expresion, Filtro)
        Catch ex As Exception
            Throw New Exception("Se ha producido un error en la funcion compute." & vbCrLf & _
                                "Tabla: " & Tabla.TableName & vbCrLf & "Descripción del error:" & vbCrLf & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' For example, values 5, 0, DBNull and 7 leave 5 and 7 after the filter, and the sum is 12.
    ''' </summary>
    Protected Function SumarColumna(ByVal Campo As String) As Decimal
        ' The filter leaves out zero and null values; null comparisons never match. When no value
        ' passes, Compute returns DBNull, which gives 0.
        Dim o As Object = Computar("Sum(" & Campo & ")", Campo & "<>0")
        If Convert.IsDBNull(o) Then Return 0D
        Return Convert.ToDecimal(o)
    End Function

#End Region

#Region "Funciones relacionadas con XSLT"
    ''' <summary>
    ''' Returns the live DataSet, so changes made through it affect this object. The next search
    ''' resets its contents.
    ''' </summary>
    Public Function ObtenerDataSet() As DataSet
        Return Datos
    End Function

    ''' <summary>
    ''' After the next search this reference points to a table that is no longer part of Datos.
    ''' </summary>
    Public Function ObtenerDataTable() As DataTable
        Return Tabla
    End Function
#End Region


#Region "Añadir columnas"

    ''' <summary>
    ''' The parameter hides the Tabla field. Merge matches tables by name, so a table named
    ''' NombreTabla merges its rows into the loaded ones by primary key, and any other name adds a
    ''' new table to Datos.
    ''' </summary>
    Public Sub CombinarTabla(ByVal Tabla As DataTable)
        Datos.Merge(Tabla)
    End Sub

    ''' <summary>
    ''' Alters the database table only. The loaded Tabla gains the new column only after the next
    ''' search reloads it. Errors are rethrown with the table name; otherwise it returns True.
    ''' </summary>
    Public Function AñadirCampoBooleano(ByVal Nombre As String) As Boolean
        Dim CampoNuevo As New DataColumn
        Try
            EjecutarSQL("Alter table " & NombreTabla & " ADD COLUMN " & Nombre & " BIT")
        Catch ex As Exception
            Throw New Exception("Ha ocurrido un error al actualizar la Tabla " & NombreTabla & vbCrLf & _
                                "Descripcion: " & ex.Message)
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Tam becomes the text length, so Tam 50 gives "Text(50)". Unlike the Boolean variant, any
    ''' error returns False instead of throwing.
    ''' </summary>
    Public Function AñadirCampoTexto(ByVal Nombre As String, ByVal Tam As Integer) As Boolean
        Try
            EjecutarSQL("Alter table " & NombreTabla & " ADD COLUMN " & Nombre & " Text(" & Tam.ToString & ")")
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Adds an in-memory expression column whose values are computed from Expresion for each row.
    ''' It is never written to the database and disappears on the next search.
    ''' </summary>
    Public Sub AñadirCampoCalculado(ByVal Nombre As String, ByVal Tipo As Type, ByVal Expresion As String)
        'format as currency([campo1]/[campo2],"0.00")
        'format as date/time(cast(campo1 as DateTime))
        'cast(campo1 as DateTime)
        Tabla.Columns.Add(Nombre, Tipo, Expresion)
    End Sub

    ''' <summary>
    ''' Adds a plain in-memory column to the loaded table only; it is lost on the next search.
    ''' </summary>
    Public Sub AñadirCampoCalculado(ByVal Nombre As String, ByVal Tipo As Type)
        Tabla.Columns.Add(Nombre, Tipo)
    End Sub
#End Region


#Region "Vistas a la tabla"
    ''' <summary>
    ''' The filter uses DataView RowFilter syntax and is evaluated on the loaded rows, for example
    ''' filtro "Importe &gt; 100". An empty Orden leaves any earlier Sort in place. When no row
    ''' matches, PosicionVista and Fila keep their previous values. Typical use is CreaVista, then a
    ''' loop on Not EOFvista that calls MoverSiguienteVista.
    ''' </summary>
    Public Function CreaVista(ByVal filtro As String, Optional ByVal Orden As String = "") As Boolean
        'crea una vista filtrada de una tabla, para que luego se pueda ir pasnado por
        'entre ellos. DEVUELVE FALSO SI NO HA ENCONTRADO YINGUN VALOR
        Tabla.DefaultView.RowFilter = filtro
        If Orden <> "" Then
            Tabla.DefaultView.Sort = Orden
        End If
        If Tabla.DefaultView.Count > 0 Then
            PosicionVista = 0
            Fila = Tabla.DefaultView.Item(PosicionVista).Row
            _EOFVista = False
            Return True
        Else
            Return False
        End If
    End Function

#End Region


#Region "Manejadores de eventos"

    ''' <summary>
    ''' Writes four columns on Fila, so the table needs all of them and Fila must be the new row,
    ''' after NuevoRegistro and before GuardarNuevos. The two Date.Now calls are separate and can
    ''' differ slightly.
    ''' </summary>
    Public Sub AsignarUsuarioCreacion(ByVal Usuario As String)
        'Utilizado antes de guardar el nuevo registro
        Me.UsuPropietario = Usuario
        Me.UsuModificador = "(NINGUNO)"
        Me.UsuFechaCreacion = Date.Now
        Me.UsuFechaModificacion = Date.Now
    End Sub

    ''' <summary>
    ''' Updates only the modifier fields on Fila. Call it before GuardarModificaciones so the values
    ''' are included in the UPDATE.
    ''' </summary>
    Public Sub AsignarUsuarioModificacion(ByVal Usuario As String)
        'Utilizado antes de guardar las modificaciones
        Me.UsuModificador = Usuario
        Me.UsuFechaModificacion = Date.Now
    End Sub

#End Region


End Class
