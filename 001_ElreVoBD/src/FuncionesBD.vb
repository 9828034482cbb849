' Creates Jet OLE DB connections (Access files or dBASE folders) and SQL Server connections from
' caller-supplied paths or credentials, and lists the user tables of an OLE DB database. Each
' connection builder only constructs the connection and hands it back through its ByRef parameter
' without opening it, so the caller must open it. NombresTablas instead opens its connection when
' needed and leaves it open. The shared fields hold connections that callers can pass in as that
' ByRef target.
Imports System.Data.OleDb
Imports System.Text

Public Class FuncionesBD
    ''' <summary>
    ''' These are null until something assigns them, for example by passing one as the ByRef Con
    ''' argument of ConectarBD.
    ''' </summary>
    Public Shared ConexionSQL As SqlClient.SqlConnection
    Public Shared ConexUsuSQL As SqlClient.SqlConnection
    Public Shared ConexConfSQL As SqlClient.SqlConnection
    Public Shared Conexion As OleDbConnection
    Public Shared ConexUsu As OleDbConnection
    Public Shared ConexConf As OleDbConnection
    Public Shared ConexionDBF As OleDbConnection
    Public Shared ConexMaster As SqlClient.SqlConnection
    Public Shared ConexionER As SqlClient.SqlConnection
    Public Shared ConexionPRU As SqlClient.SqlConnection
    Public Shared ConexionINF As SqlClient.SqlConnection
    Public Shared ConexionIP As SqlClient.SqlConnection
    Public Shared ConexionGRAF As SqlClient.SqlConnection
    Public Shared ConexionACL As SqlClient.SqlConnection
    'Estatico
    Public Shared Function ConectarBD(ByVal Archivo As String, ByRef Con As OleDbConnection) As Boolean
        ' Archivo is the full path of the Access file. A wrong path is not caught here but only
        ' later, when the connection is opened.
        Dim ConStr As String = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password=<DB_PASSWORD>;Data Source=" & Archivo
        Try
            Con = New OleDbConnection(ConStr)
        Catch err As Exception
            ' Only the constructor is guarded, so this mainly catches a malformed connection
            ' string. The original error survives only as text in the message.
            Throw New Exception("Error al crear la conexión:" & err.Message)
        End Try
        ' The result is True whenever the function returns; failure appears as an exception, never
        ' as False.
        Return True
    End Function
    'Estático
    Public Shared Function ConectarBD(ByVal Servidor As String, ByVal BD As String, ByVal Usuario As String, ByVal PWD As String, ByRef Con As SqlClient.SqlConnection, Optional ByVal MultipleActiveResultSets As Boolean = False) As Boolean
        ' The result looks like Server=S;Database=D;User ID=U;Password=P;Trusted_Connection=False,
        ' with MultipleActiveResultSets=True appended only on request so several readers can stay
        ' open on one connection.
        Dim cn As New StringBuilder
        cn.Append("Server=")
        cn.Append(Servidor)
        cn.Append(";Database=")
        cn.Append(BD)
        cn.Append(";User ID=")
        cn.Append(Usuario)
        cn.Append(";Password=")
        cn.Append(PWD)
        ' This selects SQL Server authentication with the given user and password instead of
        ' Windows credentials.
        cn.Append(";Trusted_Connection=False")
        If MultipleActiveResultSets Then
            cn.Append(";MultipleActiveResultSets=True")
        End If
        Try
            Con = New SqlClient.SqlConnection(cn.ToString)
        Catch err As Exception
            Throw New Exception("Error al crear la conexión:" & err.Message)
        End Try
        Return True
    End Function
    'Estatico
    Public Shared Function ConectarBD_DBF(ByVal Directorio As String, ByRef Con As OleDbConnection) As Boolean
        ' Directorio is a folder; under the dBASE IV driver each .dbf file inside it acts as a
        ' table.
        Dim ConStr As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                "Data Source=" & Directorio & ";Extended Properties=dBASE IV;User ID=Admin;Password="
        Try
            Con = New OleDbConnection(ConStr)
        Catch err As Exception
            Throw New Exception("Error al crear la conexión:" & err.Message)
        End Try
        Return True
    End Function

    Public Shared Function NombresTablas(ByRef Conexion As OleDbConnection) As String()
        Dim sdt As DataTable
        Dim srscNullRestriction As System.DBNull
        Dim rgsTablas() As String = {""}
        Dim i As Integer
        Dim rgsRestrictColumns() As Object
        srscNullRestriction = System.DBNull.Value
        ' ReDim(3) gives four slots, matching the Tables schema restrictions: catalog, schema,
        ' table name and type. DBNull leaves the first three unfiltered.
        ReDim rgsRestrictColumns(3)
        rgsRestrictColumns(0) = srscNullRestriction
        rgsRestrictColumns(1) = srscNullRestriction
        rgsRestrictColumns(2) = srscNullRestriction
        ' This keeps only user tables, dropping views and system tables.
        rgsRestrictColumns(3) = "TABLE"
        If Conexion.State <> ConnectionState.Open Then
            Conexion.Open()
        End If
        sdt = Conexion.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, rgsRestrictColumns)
        i = sdt.Rows.Count - 1
        ' With no tables, i is -1 and the initial one-element array holding an empty string is
        ' returned, so the length is 1, not 0. With three rows, i is 2 and ReDim(2) gives indexes
        ' 0 to 2.
        If i > -1 Then
            ReDim rgsTablas(i)
            For i = 0 To sdt.Rows.Count - 1
                rgsTablas(i) = sdt.Rows(i).Item("TABLE_NAME").ToString
            Next
        End If
        Return rgsTablas
    End Function
End Class
