Imports System.Data.SqlClient
Imports System.IO
Imports System.Text
Imports System.Drawing
Imports ElreVo.Enums

Public Class TablaBD_SQL

    'Variables internas.

    ' Tabla interna
    Private Tabla As DataTable
    Private Fila As DataRow
    ' Conjunto de datos
    Private Datos As DataSet
    ' Adaptador de datos
    Private Adaptador As SqlDataAdapter
    'conexión
    Private Conexion As SqlConnection
    'Posicion de la tabla
    Private PosicionRegistro As Integer
    Private _EOF As Boolean
    'posicion de la vista
    Private PosicionVista As Integer
    Private _EOFVista As Boolean
    ' Nombre de la tabla
    Private NombreTabla As String
    ' Nombre del identificador
    Private IdTabla As String
    ' Formato de fecha
    Public Const FormatoFecha As String = "\'yyyyMMdd\'"
    ' Formato de hora
    Public Const FormatoHora As String = "\'HH:mm:ss\'"
    ' Formato de fecha y hora
    Public Const FormatoFH As String = "\'yyyyMMdd HH:mm:ss\'"
    'variable adicional para consultas
    Private _SQL As String

    'CONVERSIONES AÑADIDAS PARA GUARDAR EL CAMPO EN BD DE ACCESS ORIGINAL
    Public Shared Function BoolAInt(ByVal Valor As Boolean) As Integer
        Select Case Valor
            Case True
                Return 1
            Case False
                Return 0
        End Select
    End Function

    Public Shared Function IntABool(ByVal Valor As Integer) As Boolean
        Select Case Valor
            Case 1
                Return True
            Case 0
                Return False
        End Select
    End Function

#Region "Conexiones"

    ' Crea una tabla mediante el nombre y la conexión
    Public Sub New(ByVal NomTabla As String, ByRef Conex As SqlConnection)
        NombreTabla = NomTabla
        Conexion = Conex
        'Crea el adaptador
        Adaptador = New SqlDataAdapter
        'crea el dataset
        Datos = New DataSet
        ObtenerEsquemaTabla()
        Try
            Dim Clave() As DataColumn
            Clave = Tabla.PrimaryKey
            IdTabla = Clave(0).ColumnName
            Clave = Nothing
        Catch
            IdTabla = ""
        End Try
    End Sub

    'Consulta
    Public Sub New(ByRef Conex As SqlConnection, ByVal SQL As String)
        NombreTabla = "TablaSQL"
        Conexion = Conex
        _SQL = SQL
        'Crea el adaptador
        Adaptador = New SqlDataAdapter
        'crea el dataset
        Datos = New DataSet
        ConsultaSQL(SQL)
    End Sub

    ' A partir de un archivo xml, donde esta viene con su propio esquema
    Public Sub New(ByRef XML As String)
        NombreTabla = "Tabla"
        'crea el dataset
        Datos = New DataSet(NombreTabla)
        'si existe leerlo 
        If File.Exists(XML) Then
            Datos.ReadXml(XML)
            Tabla = Datos.Tables(0)
            'nos movemos al primer registro
            PosicionRegistro = 0
            Fila = Tabla.Rows(PosicionRegistro)
        Else
            _EOF = True
        End If
    End Sub

    'Solo se llama desde la propioa clase.
    'Se obtiene el esquema de la tabla y sus datos.
    Private Sub ObtenerEsquemaTabla()
        Dim SQL As String
        Dim Comando As SqlCommand
        SQL = "Select * from " & NombreTabla
        'crea el comando
        Comando = New SqlCommand(SQL, Conexion)
        Comando.CommandTimeout = 120
        'pone el comando select del adatador
        Adaptador.SelectCommand = Comando
        'resetea los datos
        Datos.Reset()
        'lee los datos la selecion
        Try
            Adaptador.FillSchema(Datos, SchemaType.Mapped, NombreTabla)
            ' Tabla interna
            Tabla = Datos.Tables(NombreTabla)
        Catch ex As Exception
            Throw New Exception("Se ha producido un error en el comando fillEschema." & vbCrLf & "Tabla: " & NombreTabla & vbCrLf & "Descripción del error:" & vbCrLf & ex.Message)
        End Try
    End Sub

#End Region

#Region "Buscadores"

    Public Function SeleccionarTabla(Optional ByVal Orden As String = "") As [Boolean]
        If Orden = "" Then
            Orden = IdTabla
        End If
        _EOF = False
        Dim SQL As String
        Dim Comando As SqlCommand
        SQL = "Select * from " & NombreTabla & " order by " & Orden
        'crea el comando
        Comando = New SqlCommand(SQL, Conexion)
        'pone el comando select del adatador
        Adaptador.SelectCommand = Comando
        'resetea los datos
        Datos.Reset()
        'lee los datos la selecion
        Try
            Adaptador.Fill(Datos, NombreTabla)
            ' Tabla interna
            Tabla = Datos.Tables(NombreTabla)
            If Tabla.Rows.Count = 0 Then
                Return False
            End If
            PosicionRegistro = 0
            Fila = Tabla.Rows(PosicionRegistro)
            Return True
        Catch ex As Exception
            Throw New Exception("Se ha producido un error en el comando fillEschema." & vbCrLf & "Tabla: " & NombreTabla & vbCrLf & "Descripción del error:" & vbCrLf & ex.Message)
        End Try
    End Function

    Public Function BuscarPorCP(ByVal Cod As String) As [Boolean]
        _EOF = False
        Dim SQL As String
        Dim Comando As SqlCommand
        SQL = "Select * from " & NombreTabla & " where " & IdTabla & "='" & Replace(Cod, "'", "''") & "'"
        'crea el comando
        Comando = New SqlCommand(SQL, Conexion)
        Comando.CommandTimeout = 120
        'pone el comando select del adatador
        Adaptador.SelectCommand = Comando
        'resetea los datos
        Datos.Reset()
        'lee los datos la selecion
        Try
            Adaptador.Fill(Datos, NombreTabla)
            ' Tabla interna
            Tabla = Datos.Tables(NombreTabla)
            If Tabla.Rows.Count = 0 Then
                Return False
            End If
            PosicionRegistro = 0
            Fila = Tabla.Rows(PosicionRegistro)
            Return True
        Catch ex As Exception
            Throw New Exception("Se ha producido un error en el comando fill." & vbCrLf & "Tabla: " & NombreTabla & vbCrLf & "Descripción del error:" & vbCrLf & ex.Message)
        End Try
    End Function

    Public Function BuscarPorCP(ByVal Cod As Integer) As [Boolean]
        _EOF = False
        Dim SQL As String
        Dim Comando As SqlCommand
        SQL = "Select * from " & NombreTabla & " where " & IdTabla & "=" & Cod.ToString() & ""
        'crea el comando
        Comando = New SqlCommand(SQL, Conexion)
        Comando.CommandTimeout = 120
        'pone el comando select del adatador
        Adaptador.SelectCommand = Comando
        'resetea los datos
        Datos.Reset()
        'lee los datos la selecion
        Try
            Adaptador.Fill(Datos, NombreTabla)
            ' Tabla interna
            Tabla = Datos.Tables(NombreTabla)
            If Tabla.Rows.Count = 0 Then
                Return False
            End If
            PosicionRegistro = 0
            Fila = Tabla.Rows(PosicionRegistro)
            Return True
        Catch ex As Exception
            Throw New Exception("Se ha producido un error en el comando fillEschema." & vbCrLf & "Tabla: " & NombreTabla & vbCrLf & "Descripción del error:" & vbCrLf & ex.Message)
        End Try
    End Function

    Public Function BuscarPorCP(ByVal Cod As Long) As [Boolean]
        _EOF = False
        Dim SQL As String
        Dim Comando As SqlCommand
        SQL = "Select * from " & NombreTabla & " where " & IdTabla & "=" & Cod.ToString() & ""
        'crea el comando
        Comando = New SqlCommand(SQL, Conexion)
        Comando.CommandTimeout = 120
        'pone el comando select del adatador
        Adaptador.SelectCommand = Comando
        'resetea los datos
        Datos.Reset()
        'lee los datos la selecion
        Try
            Adaptador.Fill(Datos, NombreTabla)
            ' Tabla interna
            Tabla = Datos.Tables(NombreTabla)
            If Tabla.Rows.Count = 0 Then
                Return False
            End If
            PosicionRegistro = 0
            Fila = Tabla.Rows(PosicionRegistro)
            Return True
        Catch ex As Exception
            Throw New Exception("Se ha producido un error en el comando fillEschema." & vbCrLf & "Tabla: " & NombreTabla & vbCrLf & "Descripción del error:" & vbCrLf & ex.Message)
        End Try
    End Function

    Public Function BuscarLIKE(ByVal Campo As String, ByVal Texto As String) As [Boolean]
        _EOF = False
        Dim SQL As String
        Dim Comando As SqlCommand
        SQL = "Select * from " & NombreTabla & " where " & Campo & " like '%" & Replace(Texto, "'", "''") & "%' order by " & Campo
        'crea el comando
        Comando = New SqlCommand(SQL, Conexion)
        Comando.CommandTimeout = 120
        'pone el comando select del adatador
        Adaptador.SelectCommand = Comando
        'resetea los datos
        Datos.Reset()
        'lee los datos la selecion
        Try
            Adaptador.Fill(Datos, NombreTabla)
            ' Tabla interna
            Tabla = Datos.Tables(NombreTabla)
            If Tabla.Rows.Count = 0 Then
                Return False
            End If
            PosicionRegistro = 0
            Fila = Tabla.Rows(PosicionRegistro)
            Return True
        Catch ex As Exception
            Throw New Exception("Se ha producido un error en el comando fillEschema." & vbCrLf & "Tabla: " & NombreTabla & vbCrLf & "Descripción del error:" & vbCrLf & ex.Message)
        End Try
    End Function

    Public Function BuscarLIKE(ByVal Campo As String, ByVal Texto As String, ByVal Orden As String) As [Boolean]
        _EOF = False
        Dim SQL As String
        Dim Comando As SqlCommand
        SQL = "Select * from " & NombreTabla & " where " & Campo & " like '%" & Replace(Texto, "'", "''") & "%' order by " & Orden
        'crea el comando
        Comando = New SqlCommand(SQL, Conexion)
        Comando.CommandTimeout = 120
        'pone el comando select del adatador
        Adaptador.SelectCommand = Comando
        'resetea los datos
        Datos.Reset()
        'lee los datos la selecion
        Try
            Adaptador.Fill(Datos, NombreTabla)
            ' Tabla interna
            Tabla = Datos.Tables(NombreTabla)
            If Tabla.Rows.Count = 0 Then
                Return False
            End If
            PosicionRegistro = 0
            Fila = Tabla.Rows(PosicionRegistro)
            Return True
        Catch ex As Exception
            Throw New Exception("Se ha producido un error en el comando fillEschema." & vbCrLf & "Tabla: " & NombreTabla & vbCrLf & "Descripción del error:" & vbCrLf & ex.Message)
        End Try
    End Function

    Public Function Buscar(ByVal Campo As String, ByVal Texto As String, Optional ByVal Orden As String = "") As [Boolean]
        Texto = Texto.Replace("'", "''")

        If Orden = "" Then
            Orden = IdTabla
        End If
        _EOF = False
        Dim SQL As String
        Dim Comando As SqlCommand
        SQL = "Select * from " & NombreTabla & " where " & Campo & "='" & Texto & "'" & " order by " & Orden
        'crea el comando
        Comando = New SqlCommand(SQL, Conexion)
        Comando.CommandTimeout = 120
        'pone el comando select del adatador
        Adaptador.SelectCommand = Comando
        'resetea los datos
        Datos.Reset()
        'lee los datos la selecion
        Try
            Adaptador.Fill(Datos, NombreTabla)
            ' Tabla interna
            Tabla = Datos.Tables(NombreTabla)
            If Tabla.Rows.Count = 0 Then
                Return False
            End If
            PosicionRegistro = 0
            Fila = Tabla.Rows(PosicionRegistro)
            Return True
        Catch ex As Exception
            Throw New Exception("Se ha producido un error en el comando fillEschema." & vbCrLf & "Tabla: " & NombreTabla & vbCrLf & "Descripción del error:" & vbCrLf & ex.Message)
        End Try
    End Function

    Public Function Buscar(ByVal Campo As String, ByVal Valor As Integer, Optional ByVal Orden As String = "") As [Boolean]
        If Orden = "" Then
            Orden = IdTabla
        End If
        _EOF = False
        Dim SQL As String
        Dim Comando As SqlCommand
        SQL = "Select * from " & NombreTabla & " where " & Campo & "=" & Valor.ToString() & " order by " & Orden
        'crea el comando
        Comando = New SqlCommand(SQL, Conexion)
        Comando.CommandTimeout = 120
        'pone el comando select del adatador
        Adaptador.SelectCommand = Comando
        'resetea los datos
        Datos.Reset()
        'lee los datos la selecion
        Try
            Adaptador.Fill(Datos, NombreTabla)
            ' Tabla interna
            Tabla = Datos.Tables(NombreTabla)
            If Tabla.Rows.Count = 0 Then
                Return False
            End If
            PosicionRegistro = 0
            Fila = Tabla.Rows(PosicionRegistro)
            Return True
        Catch ex As Exception
            Throw New Exception("Se ha producido un error en el comando fillEschema." & vbCrLf & "Tabla: " & NombreTabla & vbCrLf & "Descripción del error:" & vbCrLf & ex.Message)
        End Try
    End Function

    Public Function Buscar(ByVal Campo As String, ByVal Valor As Decimal, Optional ByVal Orden As String = "") As [Boolean]
        If Orden = "" Then
            Orden = IdTabla
        End If
        _EOF = False
        Dim SQL As String
        Dim Comando As SqlCommand
        SQL = "Select * from " & NombreTabla & " where " & Campo & "=" & Valor.ToString(Globalization.CultureInfo.InvariantCulture) & " order by " & Orden
        'crea el comando
        Comando = New SqlCommand(SQL, Conexion)
        Comando.CommandTimeout = 120
        'pone el comando select del adatador
        Adaptador.SelectCommand = Comando
        'resetea los datos
        Datos.Reset()
        'lee los datos la selecion
        Try
            Adaptador.Fill(Datos, NombreTabla)
            ' Tabla interna
            Tabla = Datos.Tables(NombreTabla)
            If Tabla.Rows.Count = 0 Then
                Return False
            End If
            PosicionRegistro = 0
            Fila = Tabla.Rows(PosicionRegistro)
            Return True
        Catch ex As Exception
            Throw New Exception("Se ha producido un error en el comando fillEschema." & vbCrLf & "Tabla: " & NombreTabla & vbCrLf & "Descripción del error:" & vbCrLf & ex.Message)
        End Try
    End Function

    Public Function Buscar(ByVal Campo As String, ByVal Valor As Long, Optional ByVal Orden As String = "") As [Boolean]
        If Orden = "" Then
            Orden = IdTabla
        End If
        _EOF = False
        Dim SQL As String
        Dim Comando As SqlCommand
        SQL = "Select * from " & NombreTabla & " where " & Campo & "=" & Valor.ToString() & " order by " & Orden
        'crea el comando
        Comando = New SqlCommand(SQL, Conexion)
        Comando.CommandTimeout = 120
        'pone el comando select del adatador
        Adaptador.SelectCommand = Comando
        'resetea los datos
        Datos.Reset()
        'lee los datos la selecion
        Try
            Adaptador.Fill(Datos, NombreTabla)
            ' Tabla interna
            Tabla = Datos.Tables(NombreTabla)
            If Tabla.Rows.Count = 0 Then
                Return False
            End If
            PosicionRegistro = 0
            Fila = Tabla.Rows(PosicionRegistro)
            Return True
        Catch ex As Exception
            Throw New Exception("Se ha producido un error en el comando fillEschema." & vbCrLf & "Tabla: " & NombreTabla & vbCrLf & "Descripción del error:" & vbCrLf & ex.Message)
        End Try
    End Function

    Public Function Buscar(ByVal Campo As String, ByVal Valor As [Boolean], Optional ByVal Orden As String = "") As [Boolean]
        If Orden = "" Then
            Orden = IdTabla
        End If
        _EOF = False
        Dim SQL As String
        Dim Comando As SqlCommand
        SQL = "Select * from " & NombreTabla & " where " & Campo & "=" & BoolAInt(Valor).ToString() & " order by " & Orden
        'crea el comando
        Comando = New SqlCommand(SQL, Conexion)
        Comando.CommandTimeout = 120
        'pone el comando select del adatador
        Adaptador.SelectCommand = Comando
        'resetea los datos
        Datos.Reset()
        'lee los datos la selecion
        Try
            Adaptador.Fill(Datos, NombreTabla)
            ' Tabla interna
            Tabla = Datos.Tables(NombreTabla)
            If Tabla.Rows.Count = 0 Then
                Return False
            End If
            PosicionRegistro = 0
            Fila = Tabla.Rows(PosicionRegistro)
            Return True
        Catch ex As Exception
            Throw New Exception("Se ha producido un error en el comando fillEschema." & vbCrLf & "Tabla: " & NombreTabla & vbCrLf & "Descripción del error:" & vbCrLf & ex.Message)
        End Try
    End Function

    Public Overridable Function BuscarPar(ByVal Codigo As String, ByVal Linea As Integer) As [Boolean]
        _EOF = False
        Dim SQL As String
        Dim Comando As SqlCommand
        SQL = "Select * from " & NombreTabla & " where " & IdTabla & "='" & Replace(Codigo.ToString(), "'", "''") & "' And Linea=" & Linea.ToString() & ""
        'crea el comando
        Comando = New SqlCommand(SQL, Conexion)
        Comando.CommandTimeout = 120
        'pone el comando select del adatador
        Adaptador.SelectCommand = Comando
        'resetea los datos
        Datos.Reset()
        'lee los datos la selecion
        Try
            Adaptador.Fill(Datos, NombreTabla)
            ' Tabla interna
            Tabla = Datos.Tables(NombreTabla)
            If Tabla.Rows.Count = 0 Then
                Return False
            End If
            PosicionRegistro = 0
            Fila = Tabla.Rows(PosicionRegistro)
            Return True
        Catch ex As Exception
            Throw New Exception("Se ha producido un error en el comando fillEschema." & vbCrLf & "Tabla: " & NombreTabla & vbCrLf & "Descripción del error:" & vbCrLf & ex.Message)
        End Try
    End Function

    Public Overridable Function BuscarParInt(ByVal Codigo As Integer, ByVal Linea As Integer) As [Boolean]
        _EOF = False
        Dim SQL As String
        Dim Comando As SqlCommand
        SQL = "Select * from " & NombreTabla & " where " & IdTabla & "=" & Codigo.ToString() & " And Linea=" & Linea.ToString() & ""
        'crea el comando
        Comando = New SqlCommand(SQL, Conexion)
        Comando.CommandTimeout = 120
        'pone el comando select del adatador
        Adaptador.SelectCommand = Comando
        'resetea los datos
        Datos.Reset()
        'lee los datos la selecion
        Try
            Adaptador.Fill(Datos, NombreTabla)
            ' Tabla interna
            Tabla = Datos.Tables(NombreTabla)
            If Tabla.Rows.Count = 0 Then
                Return False
            End If
            PosicionRegistro = 0
            Fila = Tabla.Rows(PosicionRegistro)
            Return True
        Catch ex As Exception
            Throw New Exception("Se ha producido un error en el comando fillEschema." & vbCrLf & "Tabla: " & NombreTabla & vbCrLf & "Descripción del error:" & vbCrLf & ex.Message)
        End Try
    End Function

    Public Sub BackupBD(ByVal NombreBD As String, ByVal Ruta As String)
        Dim Sql As New StringBuilder

        Sql.Append("BACKUP DATABASE ")
        Sql.Append(NombreBD)
        Sql.Append(" TO DISK='")
        Sql.Append(Replace(Ruta, "'", "''"))
        Sql.Append("' ")
        Sql.Append("WITH NOFORMAT, INIT,  NAME = 'Copia de seguridad de ")
        Sql.Append(Replace(NombreBD, "'", "''"))
        Sql.Append("' ")
        Sql.Append(", SKIP, NOREWIND, NOUNLOAD,  STATS = 10")

        Me.EjecutarSQL(Sql.ToString)

    End Sub
    Public Sub RestoreBD(ByVal NombreBD As String, ByVal Ruta As String)
        Dim Sql As New StringBuilder

        Sql.Append("RESTORE DATABASE ")
        Sql.Append(NombreBD)
        Sql.Append(" FROM DISK='")
        Sql.Append(Replace(Ruta, "'", "''"))
        Sql.Append("'")

        Me.EjecutarSQL(Sql.ToString)

    End Sub
    Public Sub RestoreBD(ByVal NombreBD As String)
        Dim Sql As New StringBuilder

        Sql.Append("RESTORE DATABASE ")
        Sql.Append(NombreBD)

        Me.EjecutarSQL(Sql.ToString)

    End Sub
    'consulta DE FORMA GENÉRICA
    Public Function ConsultaSQL(ByVal sql As String) As Boolean
        _EOF = False
        Dim Comando As SqlCommand
        Comando = New SqlCommand(sql, Conexion)
        Comando.CommandTimeout = 120
        'pone el comando select del adatador
        Adaptador.SelectCommand = Comando
        'resetea los datos
        Datos.Reset()
        Datos.Clear()
        'lee los datos la selecion
        Try
            Adaptador.Fill(Datos, NombreTabla)
            ' Tabla interna
            Tabla = Datos.Tables(NombreTabla)
            If Tabla.Rows.Count = 0 Then
                Return False
            End If
            MoverPrimero()
            Return True
        Catch ex As Exception
            Throw New Exception("Se ha producido un error en el comando fillEschema." & vbCrLf & "Tabla: " & NombreTabla & vbCrLf & "Descripción del error:" & vbCrLf & ex.Message)
        End Try
    End Function

    ' Ejecuta el comando mediante SQL
    Protected Function EjecutarSQL(ByVal sql As String) As Integer
        Dim Comando As New SqlCommand
        Comando.CommandType = CommandType.Text
        Comando.CommandText = sql
        Comando.Connection = Conexion
        Comando.CommandTimeout = 300

        If Conexion.State = ConnectionState.Closed Then
            Conexion.Open()
        End If

        Try
            Dim b As Integer = Comando.ExecuteNonQuery()
            Comando = Nothing
            Return b
        Catch ex As SqlException
            MsgBox(ex.Message)
            Throw
        End Try

    End Function
#End Region

#Region "Propiedades"
    ' Indica si es el ultimo registro
    Public ReadOnly Property [EOF]() As [Boolean]
        Get
            Return _EOF
        End Get
    End Property

    ' Método que permite acceder, leer y escribir a un campo
    ' de la fila actual, mediante su nombre
    Protected Default Property Campo(ByVal Nombre As String) As Object
        Get
            Return Fila(Nombre)
        End Get
        Set(ByVal Value As Object)
            Fila(Nombre) = Value
        End Set
    End Property

    ' Método que permite acceder, leer y escribir a un campo
    ' de la fila actual, mediante su número.
    Default Public Property Campo(ByVal Numero As Integer) As Object
        Get
            Return Fila(Numero)
        End Get
        Set(ByVal Value As Object)
            Fila(Numero) = Value
        End Set
    End Property

    Protected Property _Campo(ByVal Nombre As String) As Object
        Get
            Return Campo(Nombre)
        End Get
        Set(ByVal Value As Object)
            Campo(Nombre) = Value
        End Set
    End Property

    Public Property CampoPorNombre(ByVal Nombre As String) As Object
        Get
            Return Fila(Nombre)
        End Get
        Set(ByVal Value As Object)
            Fila(Nombre) = Value
        End Set
    End Property

    ' Devuelve el número de campos de la tabla
    Public ReadOnly Property NumeroCampos() As Integer
        Get
            Return Tabla.Columns.Count
        End Get
    End Property

    Public Property UsuPropietario() As String
        Get
            Return Convert.ToString(Me("UsuPropietario"))
        End Get
        Set(ByVal value As String)
            Me("UsuPropietario") = value
        End Set
    End Property

    Public Property UsuModificador() As String
        Get
            Return Convert.ToString(Me("UsuModificador"))
        End Get
        Set(ByVal value As String)
            Me("UsuModificador") = value
        End Set
    End Property

    Public Property UsuFechaModificacion() As DateTime
        Get
            If Convert.IsDBNull(Me("UsuFechaModificacion")) Then
                Return DateTime.MinValue
            Else
                Return Convert.ToDateTime(Me("UsuFechaModificacion"))
            End If
        End Get
        Set(ByVal value As DateTime)
            Me("UsuFechaModificacion") = value
        End Set
    End Property

    Public Property UsuFechaCreacion() As DateTime
        Get
            Return Convert.ToDateTime(Me("UsuFechaCreacion"))
        End Get
        Set(ByVal value As DateTime)
            Me("UsuFechaCreacion") = value
        End Set
    End Property


    ' Devuelve el nombre de la tabla
    Public ReadOnly Property ObtenerNombreTabla() As String
        Get
            Return NombreTabla
        End Get
    End Property

    ' Devuelve el nombre del identificador
    Public ReadOnly Property ObtenerClavePrimaria() As String
        Get
            Return IdTabla
        End Get
    End Property

    ' Devuelve la sentencia SQL de la última consulta
    Public ReadOnly Property SQL() As String
        Get
            Return _SQL
        End Get
    End Property
#End Region

#Region "Navegación"

    ' Se mueve al primer registro
    Public Sub MoverPrimero()
        PosicionRegistro = 0
        Fila = Tabla.Rows(PosicionRegistro)
        _EOF = False
    End Sub

    ' Se mueve al ultimo registro
    Public Sub MoverUltimo()
        PosicionRegistro = Tabla.Rows.Count - 1
        Fila = Tabla.Rows(PosicionRegistro)
        _EOF = False
    End Sub

    Public Function EsPrimero() As [Boolean]
        If PosicionRegistro = 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function EsUltimo() As [Boolean]
        If PosicionRegistro = Tabla.Rows.Count - 1 Then
            Return True
        Else
            Return False
        End If
    End Function

    ' Se mueve al registro siguiente
    Public Sub MoverSiguiente()
        If Not EsUltimo() Then
            PosicionRegistro += 1
            Fila = Tabla.Rows(PosicionRegistro)
            _EOF = False
        Else
            Fila = Tabla.Rows(PosicionRegistro)
            _EOF = True
        End If
    End Sub

    ' Se mueve al registro Anterior
    Public Sub MoverAnterior()
        If Not EsPrimero() Then
            PosicionRegistro -= 1
            Fila = Tabla.Rows(PosicionRegistro)
        Else
            Fila = Tabla.Rows(PosicionRegistro)
        End If
        _EOF = False
    End Sub

    ' Sitúa el puntero de la tabla en un registro en concreto. El índice comienza en 1 hasta NumRegistros().
    Public Sub SelRegistro(ByVal Num As Integer)
        If Num < 1 Or Num > NumRegistros() Then
            Throw New Exception("Indice no válido" & vbCr & "El indice ha de estar comprendido entre 1 y " & NumRegistros().ToString)
        End If
        PosicionRegistro = Num - 1
        Fila = Tabla.Rows(PosicionRegistro)
        _EOF = False
    End Sub

    'SELECIONAR REGISTRO
    Public Sub SelRegistro(ByVal Campo As String, ByVal Valor As String)
        Dim FilasRet() As DataRow
        FilasRet = Datos.Tables(0).[Select](Campo & "='" & Replace(Valor, "'", "''") & "'")
        If FilasRet.Length > 0 Then Fila = FilasRet(0)
    End Sub

    ' Devuelve el número de registros
    Public Function NumRegistros() As Integer
        Return Tabla.Rows.Count
    End Function

    ' Devuelve el número del registro actual
    Public Function NumRegistro() As Integer
        Return PosicionRegistro + 1
    End Function
    ' Permite un paginador
    ' ----------------------------------
    ' Posiciona en el siguiente registro de la vista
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

    ' Retorna si se ha llegado al final de la vista
    Public ReadOnly Property EOFvista() As [Boolean]
        Get
            Return _EOFVista
        End Get
    End Property

    ' Desactiva la vista actual
    Public Sub DesactivarVista()
        Tabla = Datos.Tables(NombreTabla)
        If Tabla.Rows.Count > 0 Then
            PosicionRegistro = 0
            Fila = Tabla.Rows(PosicionRegistro)
        End If
    End Sub

    ' Resetea los datos cargados en memoria
    Public Sub ResetearDatos()
        Datos.Clear()
    End Sub
#End Region

#Region "Procesos"

    ' Variable que permite calcular el siguiente codigo
    ' a un codigo proporcionado
    Public Function SiguienteCod(ByVal Ceros As Short) As String
        Dim Adapt As SqlDataAdapter
        Dim Datx As DataSet
        Dim Tabx As DataTable
        Dim Codigo As String, Cad As String
        'select de selecion
        Cad = "Select " & IdTabla & " from " & NombreTabla & " order by " & IdTabla
        'crea el adaptador
        Adapt = New SqlDataAdapter(Cad, Conexion)
        'crea el dataset
        Datx = New DataSet
        Try
            'lena el dataset mediante el adaptador
            Adapt.Fill(Datx, NombreTabla)
            'crea el datatable
            Tabx = Datx.Tables(NombreTabla)
            If Tabx.Rows.Count = 0 Then
                Codigo = "1"
                Return Codigo.PadLeft(CInt(Ceros), Convert.ToChar("0"))
            End If
            Codigo = (CInt(Tabx.Rows(Tabx.Rows.Count - 1).Item(0)) + 1).ToString()
            Return Codigo.PadLeft(CInt(Ceros), Convert.ToChar("0"))
        Catch ex As Exception
            Throw New Exception("Se ha producido un error en el comando fillEschema." & vbCrLf & "Tabla: " & NombreTabla & vbCrLf & "Descripción del error:" & vbCrLf & ex.Message)
        Finally
            If Adapt Is Nothing Then
            Else
                Adapt.Dispose()
                Adapt = Nothing
            End If
        End Try
    End Function

    ' Variable que permite calcular el siguiente codigo
    ' a un codigo proporcionado a partir de un punto
    Public Function SiguienteCod(ByVal Ceros As Short, ByVal Desde As Integer, ByVal Letra As Char) As String
        Dim Adapt As SqlDataAdapter
        Dim Datx As DataSet
        Dim Tabx As DataTable
        Dim Codigo As String, Cad As String
        'select de selecion
        Cad = "Select " & IdTabla & " from " & NombreTabla & " Where " & IdTabla & " like '" & Letra & "%' order by " & IdTabla
        'crea el adaptador
        Adapt = New SqlDataAdapter(Cad, Conexion)
        'crea el dataset
        Datx = New DataSet
        Try
            'lena el dataset mediante el adaptador
            Adapt.Fill(Datx, NombreTabla)
            'crea el datatable
            Tabx = Datx.Tables(NombreTabla)
            If Tabx.Rows.Count = 0 Then
                Codigo = "1"
                Return Letra & Codigo.PadLeft(Math.Max(0, CInt(Ceros) - 1), Convert.ToChar("0"))
            End If
            Codigo = (CInt(Convert.ToString((Tabx.Rows(Tabx.Rows.Count - 1).Item(0))).Substring(Desde)) + 1).ToString()
            Return Letra & Codigo.PadLeft(Math.Max(0, CInt(Ceros) - 1), Convert.ToChar("0"))
        Catch ex As Exception
            Throw New Exception("Se ha producido un error en el comando fillEschema." & vbCrLf & "Tabla: " & NombreTabla & vbCrLf & "Descripción del error:" & vbCrLf & ex.Message)
        Finally
            If Adapt Is Nothing Then
            Else
                Adapt.Dispose()
                Adapt = Nothing
            End If
        End Try
    End Function

    Public Function SiguienteCod() As Long
        Dim Adapt As SqlDataAdapter
        Dim Datx As DataSet
        Dim Tabx As DataTable
        Dim Codigo As String, Cad As String
        'select de selecion
        Cad = "Select " & IdTabla & " from " & NombreTabla & " order by " & IdTabla
        'crea el adaptador
        Adapt = New SqlDataAdapter(Cad, Conexion)
        'crea el dataset
        Datx = New DataSet
        Try
            'lena el dataset mediante el adaptador
            Adapt.Fill(Datx, NombreTabla)
            'crea el datatable
            Tabx = Datx.Tables(NombreTabla)
            If Tabx.Rows.Count = 0 Then
                Codigo = "1"
                Return Convert.ToInt32(Codigo)
            End If
            Codigo = (Convert.ToInt32(Tabx.Rows(Tabx.Rows.Count - 1).Item(0)) + 1).ToString()
            Return Convert.ToInt32(Codigo)
        Catch ex As Exception
            Throw New Exception("Se ha producido un error en el comando fillEschema." & vbCrLf & "Tabla: " & NombreTabla & vbCrLf & "Descripción del error:" & vbCrLf & ex.Message)
        Finally
            If Adapt Is Nothing Then
            Else
                Adapt.Dispose()
                Adapt = Nothing
            End If
        End Try
    End Function

    Public Function SiguienteLinea(ByVal Clave As Integer) As Integer
        Dim Adapt As SqlDataAdapter
        Dim Datx As DataSet
        Dim Tabx As DataTable
        Dim Codigo As String, Cad As String
        'select de selecion
        Cad = "Select " & IdTabla & ",Linea from " & NombreTabla & " Where " & IdTabla & "=" & Clave.ToString & " order by Linea"
        'crea el adaptador
        Adapt = New SqlDataAdapter(Cad, Conexion)
        'crea el dataset
        Datx = New DataSet
        Try
            'lena el dataset mediante el adaptador
            Adapt.Fill(Datx, NombreTabla)
            'crea el datatable
            Tabx = Datx.Tables(NombreTabla)
            If Tabx.Rows.Count = 0 Then
                Codigo = "1"
                Return Convert.ToInt32(Codigo)
            End If
            Codigo = (Convert.ToInt32(Tabx.Rows(Tabx.Rows.Count - 1)("Linea")) + 1).ToString()
            Return Convert.ToInt32(Codigo)
        Catch ex As Exception
            Throw New Exception("Se ha producido un error en el comando fillEschema." & vbCrLf & "Tabla: " & NombreTabla & vbCrLf & "Descripción del error:" & vbCrLf & ex.Message)
        Finally
            If Adapt Is Nothing Then
            Else
                Adapt.Dispose()
                Adapt = Nothing
            End If
        End Try
    End Function

    Public Function SiguienteLinea(ByVal Clave As String) As Integer
        Dim Adapt As SqlDataAdapter
        Dim Datx As DataSet
        Dim Tabx As DataTable
        Dim Codigo As String, Cad As String
        'select de selecion
        Cad = "Select " & IdTabla & ",Linea from " & NombreTabla & " Where " & IdTabla & "='" & Replace(Clave, "'", "''") & "' order by Linea"
        'crea el adaptador
        Adapt = New SqlDataAdapter(Cad, Conexion)
        'crea el dataset
        Datx = New DataSet
        Try
            'lena el dataset mediante el adaptador
            Adapt.Fill(Datx, NombreTabla)
            'crea el datatable
            Tabx = Datx.Tables(NombreTabla)
            If Tabx.Rows.Count = 0 Then
                Codigo = "1"
                Return Convert.ToInt32(Codigo)
            End If
            Codigo = (Convert.ToInt32(Tabx.Rows(Tabx.Rows.Count - 1)("Linea")) + 1).ToString()
            Return Convert.ToInt32(Codigo)
        Catch ex As Exception
            Throw New Exception("Se ha producido un error en el comando fillEschema." & vbCrLf & "Tabla: " & NombreTabla & vbCrLf & "Descripción del error:" & vbCrLf & ex.Message)
        Finally
            If Adapt Is Nothing Then
            Else
                Adapt.Dispose()
                Adapt = Nothing
            End If
        End Try
    End Function

    Public Function SiguienteHueco(ByVal Ceros As Short) As String
        Dim Adapt As SqlDataAdapter
        Dim Datx As DataSet
        Dim Cad, Codigo As String
        Dim J As Integer
        Cad = "Select " & IdTabla & " from " & NombreTabla & " order by " & IdTabla
        'crea el adaptador
        Adapt = New SqlDataAdapter(Cad, Conexion)
        'crea el dataset
        Datx = New DataSet
        Try
            'lena el dataset mediante el adaptador
            Adapt.Fill(Datx, NombreTabla)
            'crea el datatable
            Dim Tabx As DataTable
            Tabx = Datx.Tables(NombreTabla)
            If Tabx.Rows.Count = 0 Then
                Codigo = "1"
                Return Codigo.PadLeft(Ceros, "0"c)
            End If
            Dim Ant As Integer, Sig As Integer
            For J = 0 To Tabx.Rows.Count - 1
                If J < Tabx.Rows.Count - 1 Then
                    Ant = Convert.ToInt32(Tabx.Rows(J)(IdTabla))
                    Sig = Convert.ToInt32(Tabx.Rows(J + 1)(IdTabla))
                    If Ant + 1 < Sig Then
                        Codigo = (Ant + 1).ToString()
                        Return Codigo.PadLeft(Ceros, "0"c)
                    End If
                Else
                    Ant = Convert.ToInt32(Tabx.Rows(J)(IdTabla))
                    Codigo = (Ant + 1).ToString()
                    Return Codigo.PadLeft(Ceros, "0"c)
                End If
            Next
            Return "*"
        Catch ex As Exception
            Throw New Exception("Se ha producido un error en el comando fillEschema." & vbCrLf & "Tabla: " & NombreTabla & vbCrLf & "Descripción del error:" & vbCrLf & ex.Message)
        Finally
            If Adapt Is Nothing Then
            Else
                Adapt.Dispose()
                Adapt = Nothing
            End If
        End Try

    End Function

    'devuelve si existe o no un campo con ese nombre
    Public Function ExisteCampo(ByVal Nombre As String) As Boolean
        Return Tabla.Columns.Contains(Nombre)
    End Function

    Public Function ExisteCP(ByVal Clave As String) As Boolean
        Dim Adapt As SqlDataAdapter
        Dim Datx As DataSet
        Dim Cad As String
        Dim Tabx As DataTable
        'select de selecion
        Cad = "Select " & IdTabla & " from " & NombreTabla & " where " & IdTabla & "='" & Replace(Clave, "'", "''") & "'"
        'crea el adaptador
        Adapt = New SqlDataAdapter(Cad, Conexion)
        'crea el dataset
        Datx = New DataSet
        Try
            'lena el dataset mediante el adaptador
            Adapt.Fill(Datx, NombreTabla)
            'crea el datatable
            Tabx = Datx.Tables(NombreTabla)
            If Tabx.Rows.Count = 0 Then
                Return False
            End If
            Return True
        Catch ex As Exception
            Throw New Exception("Se ha producido un error en el comando fillEschema." & vbCrLf & "Tabla: " & NombreTabla & vbCrLf & "Descripción del error:" & vbCrLf & ex.Message)
        Finally
            If Adapt Is Nothing Then
            Else
                Adapt.Dispose()
                Adapt = Nothing
            End If
        End Try
    End Function

    Public Function ExisteCP(ByVal Clave As Long) As Boolean
        Dim Adapt As SqlDataAdapter
        Dim Datx As DataSet
        Dim Cad As String
        Dim Tabx As DataTable
        'select de selecion
        Cad = "Select " & IdTabla & " from " & NombreTabla & " where " & IdTabla & "=" & Clave.ToString() & ""
        'crea el adaptador
        Adapt = New SqlDataAdapter(Cad, Conexion)
        'crea el dataset
        Datx = New DataSet
        Try
            'lena el dataset mediante el adaptador
            Adapt.Fill(Datx, NombreTabla)
            'crea el datatable
            Tabx = Datx.Tables(NombreTabla)
            If Tabx.Rows.Count = 0 Then
                Return False
            End If
            Return True
        Catch ex As Exception
            Throw New Exception("Se ha producido un error en el comando fillEschema." & vbCrLf & "Tabla: " & NombreTabla & vbCrLf & "Descripción del error:" & vbCrLf & ex.Message)
        Finally
            If Adapt Is Nothing Then
            Else
                Adapt.Dispose()
                Adapt = Nothing
            End If
        End Try
    End Function

    ' Recoge las propiedades de la estructura de la tabla,
    ' devolviendo las propiedades del conjunto de campos,
    ' de tal manera que nos retorna un array de campos.
    Public Function ObtenerEstructura() As TCAMPO()
        Dim Col As TCAMPO() = New TCAMPO(Tabla.Columns.Count - 1) {}
        Dim I As Integer
        For I = 0 To Tabla.Columns.Count - 1
            Col(I).Nombre = Tabla.Columns(I).ColumnName
            Col(I).Tipo = Tabla.Columns(I).DataType
            Col(I).PermiteNulos = Tabla.Columns(I).AllowDBNull
            Col(I).ValorPred = Convert.ToString(Tabla.Columns(I).DefaultValue)
            Col(I).LongitudMAX = Tabla.Columns(I).MaxLength
            Col(I).ClavePrimaria = (IdTabla = Col(I).Nombre)
            Col(I).AutoIncremento = Tabla.Columns(I).AutoIncrement
            Col(I).Titulo = Tabla.Columns(I).ColumnName
        Next I
        Return Col
    End Function

    Public Function ObtenerEstructura(ByVal NumCampos As Integer) As TCAMPO()
        Dim Col As TCAMPO() = New TCAMPO(NumCampos - 1) {}
        Dim I As Integer
        For I = 0 To NumCampos - 1
            Col(I).Nombre = Tabla.Columns(I).ColumnName
            Col(I).Tipo = Tabla.Columns(I).DataType
            Col(I).PermiteNulos = Tabla.Columns(I).AllowDBNull
            Col(I).ValorPred = Convert.ToString(Tabla.Columns(I).DefaultValue)
            Col(I).LongitudMAX = Tabla.Columns(I).MaxLength
            Col(I).ClavePrimaria = (IdTabla = Col(I).Nombre)
            Col(I).AutoIncremento = Tabla.Columns(I).AutoIncrement
            Col(I).Titulo = Tabla.Columns(I).Caption
        Next I
        Return Col
    End Function

#End Region

#Region "Modificaciones"

    ' Borra el registro actual, tanto del DataTable como de la base de datos.
    Public Function Eliminar() As [Boolean]
        ' Comando para borrar
        Dim Cmd As New SqlCommandBuilder(Adaptador)
        ' Elimina la fila
        Fila.Delete()
        ' Obtiene el comando
        Adaptador.DeleteCommand = Cmd.GetDeleteCommand()
        ' Actualiza la información en el DataSet
        Adaptador.Update(Datos, NombreTabla)
        Datos.AcceptChanges()
        Return True
    End Function


    ' Borrado de la tabla
    Public Function BorrarTabla() As Integer
        Return Me.EjecutarSQL("Delete  from " & NombreTabla)
    End Function

    'Borrado en la tabla
    Public Function BorrarTabla(ByVal Nombre As String) As Integer
        Return Me.EjecutarSQL("Delete  from " & Nombre)
    End Function

    ' Borrado con clave primera.
    Public Function BorrarCP(ByVal Valor As String) As Integer
        Return Me.EjecutarSQL("Delete from " & NombreTabla & " where " & IdTabla & "='" & Replace(Valor, "'", "''") & "'")
    End Function

    Public Function BorrarPar(ByVal Codigo As String, ByVal Linea As Integer) As Integer
        Dim sql As New StringBuilder
        sql.Append("Delete from ")
        sql.Append(Me.ObtenerNombreTabla)
        sql.Append(" Where ")
        sql.Append(Me.ObtenerClavePrimaria)
        sql.Append("='")
        sql.Append(Replace(Codigo, "'", "''"))
        sql.Append("' And Linea=")
        sql.Append(Linea.ToString)
        Return EjecutarSQL(sql.ToString)
    End Function

    ' Borrado con clave primera.
    Public Function BorrarCP(ByVal Valor As Integer) As Integer
        Return Me.EjecutarSQL("Delete from " & NombreTabla & " where " & IdTabla & "=" & Valor.ToString() & "")
    End Function

    ' Borra todos los registros con una condición.
    Public Function Borrar(ByVal Campo As String, ByVal Valor As Integer) As Integer
        Return Me.EjecutarSQL("Delete  from " & NombreTabla & " where " & Campo & "=" & Valor.ToString() & "")
    End Function

    ' Borra todos los registros con una condición.
    Public Function Borrar(ByVal Campo As String, ByVal Valor As String) As Integer
        Return Me.EjecutarSQL("Delete  from " & NombreTabla & " where " & Campo & "='" & Replace(Valor, "'", "''") & "'")
    End Function

    ' Sitúa el puntero de la tabla en un registro nuevo y crea una fila nueva
    Public Sub NuevoRegistro()
        'crea una nueva fila
        Fila = Tabla.NewRow()
        'pone en estado de edición la fila
        'inicia el modo edición
        Fila.BeginEdit()
    End Sub

    ' Añade el registro actual a la tabla, se utiliza
    ' después de nuevoRegistro y cuando los datos están establecidos en la fila
    Public Sub AñadirRegistro()
        'figar modificacciones
        Fila.EndEdit()
        ' añade en la tabla
        Tabla.Rows.Add(Fila)
    End Sub

    ' Marca las filas para aceptar los cambios
    Public Sub MarcarFilasComoAñadidas()
        If Tabla.Rows.Count > 0 Then
            While Not EOF
                MarcarFilaComoAñadida()
                MoverSiguiente()
            End While
            MoverPrimero()
        End If
    End Sub

    ' Marca una fila para aceptar los cambios
    Public Sub MarcarFilaComoAñadida()
        If Fila.RowState = DataRowState.Unchanged Then
            Fila.SetAdded()
        End If
    End Sub

    ' Marca una fila como modificada
    Public Sub MarcarFilaComoModificada()
        Fila.SetModified()
    End Sub

    ' Salva en la base de datos los nuevos registros creados
    Public Function GuardarNuevos() As [Boolean]
        Dim Cmd As New SqlCommandBuilder(Adaptador)
        Try
            ' Obtiene el comando
            Adaptador.UpdateCommand = Cmd.GetUpdateCommand()
            ' Actualiza la información en el DataSet
            Adaptador.Update(Datos, NombreTabla)
            Datos.AcceptChanges()
            Return True
        Catch ex As Exception
            Throw New Exception("Error Guardando datos:" & vbCrLf & ex.Message)
        End Try
    End Function

    ' Salva en la base de datos los nuevos registros creados
    Public Function GuardarNuevos2() As [Boolean]
        Dim Cmd As New SqlCommandBuilder(Adaptador)
        Try
            ' Obtiene el comando
            Adaptador.InsertCommand = Cmd.GetInsertCommand()
            ' Actualiza la información en el DataSet
            Adaptador.Update(Datos, NombreTabla)
            Datos.AcceptChanges()
            Return True
        Catch ex As Exception
            Throw New Exception("Error Guardando datos:" & vbCrLf & ex.Message)
        End Try
    End Function


    ' Permite modificar en un DataTable para su posterior actualización
    Public Sub ModificarRegistro()
        'figar modificacciones
        Fila.BeginEdit()
    End Sub
    Public Sub AñadirModificaciones()
        'figar modificacciones
        Fila.EndEdit()
    End Sub

    ' Actualiza los registros de las modificaciones en la BD.
    Public Function GuardarModificaciones() As Modificacion
        Dim Cmd As New SqlCommandBuilder(Adaptador)
        Try
            Fila.EndEdit()
            ' Obtiene el comando
            Adaptador.UpdateCommand = Cmd.GetUpdateCommand()
            ' Actualiza la información en el DataSet
            Adaptador.Update(Datos, NombreTabla)
            Datos.AcceptChanges()
            Return Modificacion.Ok
        Catch ex As DBConcurrencyException
            Return Modificacion.ErrorConcurrencia
        Catch ex As Exception
            Throw New Exception("Error Guardando datos:" & vbCrLf & ex.Message)
        End Try
    End Function
#End Region

#Region "XML"

    Public Sub EscribirXML(ByVal Archivo As String)
        Datos.WriteXml(Archivo)
    End Sub


    Public Sub LeerXML(ByVal Archivo As String)
        Datos.ReadXml(Archivo)
    End Sub


    Public Sub EscribirEsquemaXML(ByVal Archivo As String)
        Datos.WriteXmlSchema(Archivo)
    End Sub

    Public Sub LeerEsquemaXML(ByVal Archivo As String)
        Datos.ReadXmlSchema(Archivo)
    End Sub

#End Region

#Region "Utilidades"

    ' Filtrados. Se utilizan las funciones de filtrados.

    Protected Function Computar(ByVal Expresion As String, ByVal Filtro As String) As Object
        Try
            Return Tabla.Compute(Expresion, Filtro)
        Catch ex As Exception
            Throw New Exception("Se ha producido un error en la funcion compute." & vbCrLf & "Tabla: " & Tabla.TableName & vbCrLf & "Descripción del error:" & vbCrLf & ex.Message)
        End Try
    End Function

    Protected Function SumarColumna(ByVal Campo As String) As Decimal
        Dim o As Object = Computar("Sum(" & Campo & ")", Campo & "<>0")
        If Convert.IsDBNull(o) Then Return 0D
        Return Convert.ToDecimal(o)
    End Function


    ' Retorna un DataSet
    Public Function ObtenerDataSet() As DataSet
        Return Datos
    End Function

    ' Retorna un DataTable
    Public Function ObtenerDataTable() As DataTable
        Return Tabla
    End Function

    ' Retorna un DataRow
    Public Function ObtenerDataRow() As DataRow
        Return Fila
    End Function

    ' Combina el contenido de un DataTable con el DataTable de la clase
    Public Sub CombinarTabla(ByVal Tabla As DataTable)
        Datos.Merge(Tabla)
    End Sub

    ' Añade un campo booleano a la tabla indicada
    Public Function AñadirCampoBooleano(ByVal Nombre As String) As Boolean
        Dim Columna As New DataColumn
        Try
            Me.EjecutarSQL("Alter table " & Me.NombreTabla & " ADD " & Nombre & " BIT")

        Catch ex As Exception
            Throw New Exception("Ha ocurrido un error al actualizar la Tabla " & NombreTabla & vbCrLf & "Descripcion: " & ex.Message)
        End Try
        Return True
    End Function

    ' Añade un campo texto a la tabla indicada
    Public Function AñadirCampoTexto(ByVal Nombre As String, ByVal Tam As Integer) As Boolean
        Try
            Me.EjecutarSQL("Alter table " & Me.NombreTabla & " ADD  " & Nombre & " varchar(" & Tam.ToString & ")")
        Catch ex As Exception
            Throw New Exception("Ha ocurrido un error al actualizar la Tabla " & NombreTabla & vbCrLf & "Descripcion: " & ex.Message)
        End Try
        Return True
    End Function

    ' Añade un campo Entero a la tabla indicada
    Public Function AñadirCampoEntero(ByVal Nombre As String) As Boolean
        Try
            Me.EjecutarSQL("Alter table dbo." & Me.NombreTabla & " ADD " & Nombre & " Int NULL")
        Catch ex As Exception
            Throw New Exception("Ha ocurrido un error al actualizar la Tabla " & NombreTabla & vbCrLf & "Descripcion: " & ex.Message)
        End Try
        Return True
    End Function

    ' Añade un campo Double a la tabla indicada
    Public Function AñadirCampoFloat(ByVal Nombre As String) As Boolean
        Try
            Me.EjecutarSQL("Alter table dbo." & Me.NombreTabla & " ADD " & Nombre & " float NULL")
        Catch ex As Exception
            Throw New Exception("Ha ocurrido un error al actualizar la Tabla " & NombreTabla & vbCrLf & "Descripcion: " & ex.Message)
        End Try
        Return True
    End Function

    ' Añade un campo moneda a la tabla indicada
    Public Function AñadirCampoMoneda(ByVal Nombre As String) As Boolean
        Try
            Me.EjecutarSQL("Alter table dbo." & Me.NombreTabla & " ADD " & Nombre & " money NULL")
        Catch ex As Exception
            Throw New Exception("Ha ocurrido un error al actualizar la Tabla " & NombreTabla & vbCrLf & "Descripcion: " & ex.Message)
        End Try
        Return True
    End Function

    Public Function InicializarCampo(ByVal Campo As String, ByVal Valor As Object) As Boolean
        Try
            Me.EjecutarSQL("Update " & Me.NombreTabla & " set " & Campo & "=" & Valor.ToString)
        Catch ex As Exception
            Throw New Exception("Ha ocurrido un error al actualizar la Tabla " & NombreTabla & vbCrLf & "Descripcion: " & ex.Message)
        End Try
        Return True
    End Function


    ' Permite añadir campos calculados
    Public Sub AñadirCampoCalculado(ByVal Nombre As String, ByVal Tipo As Type, ByVal Expresion As String)
        Tabla.Columns.Add(Nombre, Tipo, Expresion)
    End Sub

    Public Sub AñadirCampoCalculado(ByVal Nombre As String, ByVal Tipo As Type)
        Tabla.Columns.Add(Nombre, Tipo)
    End Sub


    ' Permite realizar vistas con filtros
    Public Function CreaVista(ByVal filtro As String, Optional ByVal Orden As String = "") As Boolean
        'pone el filtro
        Tabla.DefaultView.RowFilter = filtro
        'pone el orden
        If Not (Orden = "") Then Tabla.DefaultView.Sort = Orden
        ' Se mueve al primer registro de la vista
        If Tabla.DefaultView.Count > 0 Then
            PosicionVista = 0
            Fila = Tabla.DefaultView.Item(PosicionVista).Row
            _EOFVista = False
            Return True
        Else
            Return False
        End If
    End Function

    'ASIGNA USUARIO CREACION
    Public Sub AsignarUsuarioCreacion(ByVal Usuario As String)
        Me.UsuPropietario = Usuario
        Me.UsuModificador = "(NINGUNO)"
        Me.UsuFechaCreacion = DateTime.Now
        Me.UsuFechaModificacion = DateTime.Now
    End Sub

    'ASIGNA USUARIO MODIFICACION
    Public Sub AsignarUsuarioModificacion(ByVal Usuario As String)
        Me.UsuModificador = Usuario
        Me.UsuFechaModificacion = DateTime.Now
    End Sub

#End Region

#Region "IMAGENES"

    Public Shared Function Image2Bytes(ByVal img As Image) As Byte()
        Dim str As String = IO.Path.GetTempFileName

        Dim fs As New IO.FileStream(str, IO.FileMode.OpenOrCreate, IO.FileAccess.ReadWrite)
        Try
            img.Save(fs, System.Drawing.Imaging.ImageFormat.Png)
            fs.Position = 0
            Dim imgLength As Integer = CInt(fs.Length)

            Dim bytes(imgLength - 1) As Byte
            fs.Read(bytes, 0, imgLength)

            Return bytes
        Finally
            fs.Close()
            IO.File.Delete(str)
        End Try
    End Function
    Public Shared Function Bytes2Image(ByVal bytes() As Byte) As Image
        If bytes Is Nothing Then Return Nothing

        Dim ms As New MemoryStream(bytes)
        Dim img As Bitmap = Nothing
        Try
            img = New Bitmap(ms)
        Catch ex As Exception
            Return Nothing
        End Try
        Return img

    End Function

#End Region

#Region "ARCHIVO"

    'archivos a binary
    Public Shared Function Archivo2Bytes(ByVal Archivo As String) As Byte()
        Return File.ReadAllBytes(Archivo)
    End Function

    Public Shared Function Bytes2Archivo(ByVal bytes() As Byte, ByVal Archivo As String) As String
        Try
            File.WriteAllBytes(Archivo, bytes)
        Catch
            Return ""
        End Try
        Return Archivo
    End Function

#End Region

#Region "CADENAS"

    'obtiene el select de las fechas
    Public Shared Function CreaSQLFechas(ByVal Desde As Date, ByVal Hasta As Date, ByVal Campo As String, ByVal Inicial As String) As String
        If (Desde = Date.MinValue And Hasta = Date.MinValue) Then
            Return ""
        End If
        If Not (Desde = Date.MinValue) And Hasta = Date.MinValue Then
            Return Inicial & " " & Campo & ">=" & Desde.ToString(TablaBD_SQL.FormatoFecha)
        End If
        If Desde = Date.MinValue And Not (Hasta = Date.MinValue) Then
            Return Inicial & " " & Campo & "<=" & Hasta.ToString(TablaBD_SQL.FormatoFecha)
        End If
        Return Inicial & " " & Campo & " between " & Desde.ToString(TablaBD_SQL.FormatoFecha) & " and " & Hasta.ToString(TablaBD_SQL.FormatoFecha)
    End Function

    'obtiene el select de los si o no
    Public Shared Function CreaSQL_SINO(ByVal Texto As String, ByVal Campo As String, ByVal Inicial As String) As String
        Select Case Texto
            Case "SI"
                Return Inicial & " " & Campo & "=1 "
            Case "NO"
                Return Inicial & " " & Campo & "=0 "
            Case Else
                Return " "
        End Select
    End Function

#End Region

End Class
