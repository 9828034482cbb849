Imports ElreVo.BD

Namespace Tablas
''' <summary>
''' Diagnostic tests attached to a history; a test is identified by CodHistorial plus Linea.
''' </summary>
Public Class Historiales_Pruebas
    Inherits TablaBD_SQL

    ''' <summary>
    ''' Binds the instance to the Historiales_Pruebas table on the connection given by
    ''' FuncionesBD.ConexionSQL; every property below reads or writes the current row's column by
    ''' name through Campo.
    ''' </summary>
    Public Sub New()
        MyBase.New("Historiales_Pruebas", FuncionesBD.ConexionSQL)
    End Sub

    Public Property CodHistorial() As String
        Get
            Return Convert.ToString(Campo("CodHistorial"))
        End Get
        Set(ByVal value As String)
            Campo("CodHistorial") = value
        End Set
    End Property

    Public Property Linea() As Integer
        Get
            Return Convert.ToInt32(Campo("Linea"))
        End Get
        Set(ByVal value As Integer)
            Campo("Linea") = value
        End Set
    End Property

    Public Property Descripcion() As String
        Get
            Return Convert.ToString(Campo("Descripcion"))
        End Get
        Set(ByVal value As String)
            Campo("Descripcion") = value
        End Set
    End Property

    Public Property Comentarios() As String
        Get
            Return Convert.ToString(Campo("Comentarios"))
        End Get
        Set(ByVal value As String)
            Campo("Comentarios") = value
        End Set
    End Property

    Public Property Archivo() As String
        Get
            Return Convert.ToString(Campo("Archivo"))
        End Get
        Set(ByVal value As String)
            Campo("Archivo") = value
        End Set
    End Property

    Public ReadOnly Property HayImagen() As Boolean
        Get
            ' A NULL Archivo reads as "", so it counts as no image.
            If Me.Archivo.Length > 0 Then Return True
            Return False
        End Get
    End Property

    Public ReadOnly Property NombreArchivoImagen() As String
        Get
            ' The name is built from the key, not from Archivo, so it is the same whether or not
            ' HayImagen is true; for CodHistorial "H12" and Linea 3 it gives "P_H12_3.jpg".
            Dim resultado As String = "P_" & Me.CodHistorial & "_" & Me.Linea.ToString & ".jpg"
            Return resultado
        End Get
    End Property


    ''' <summary>
    ''' Lists all five columns of every test with no Where or Order By, so it covers all histories
    ''' and leaves row order to the server.
    ''' </summary>
    Overloads Shared Function SQL_Listado() As String
        Dim resultado As String
        resultado = "Select Historiales_Pruebas.CodHistorial,Historiales_Pruebas.Linea,Historiales_Pruebas.Descripcion,Historiales_Pruebas.Comentarios," & _
        "Historiales_Pruebas.Archivo From Historiales_Pruebas"

        Return resultado
    End Function

    ''' <summary>
    ''' Copies whichever row was last loaded into this instance, for example by ObtenerPrueba, into
    ''' a separate record object.
    ''' </summary>
    Public Function ObtenerRegistro() As Registros.Historiales_Prueba
        Dim Resul As New Registros.Historiales_Prueba
        Resul.CodHistorial = Me.CodHistorial
        Resul.Linea = Me.Linea
        Resul.Descripcion = Me.Descripcion
        Resul.Comentarios = Me.Comentarios
        Resul.Archivo = Me.Archivo
        Return Resul
    End Function

    Public Function NumeroPruebas(ByVal Historial As String) As Integer
        Dim SQL As New System.Text.StringBuilder
        SQL.Append("Select IsNull(Count(*),0) from ")
        SQL.Append(Me.ObtenerNombreTabla)
        SQL.Append(" Where CodHistorial='")
        ' Doubling single quotes keeps the code inside the SQL literal, so O'Brien is sent as
        ' O''Brien.
        SQL.Append(Replace(Historial, "'", "''"))
        SQL.Append("' ")
        ' The count becomes the row this instance holds, so Campo(0) reads it and any test row
        ' loaded earlier is no longer current.
        Me.ConsultaSQL(SQL.ToString)
        Return Convert.ToInt32(Me.Campo(0))
    End Function

    Public Sub ELiminarPrueba(ByVal Historial As String, ByVal Linea As Integer)
        Dim SQL As New System.Text.StringBuilder
        SQL.Append("Delete from ")
        SQL.Append(Me.ObtenerNombreTabla)
        SQL.Append(" Where CodHistorial='")
        SQL.Append(Replace(Historial, "'", "''"))
        SQL.Append("' And  Linea=")
        ' Linea is an Integer, so its text needs no quoting or escaping in the Where clause.
        SQL.Append(Linea.ToString)
        ' Deletes only the given line; the other lines are not renumbered.
        Me.EjecutarSQL(SQL.ToString)
    End Sub

    Public Function ObtenerPrueba(ByVal Historial As String, ByVal Linea As Integer) As Boolean
        Dim SQL As New System.Text.StringBuilder
        SQL.Append("Select * from ")
        SQL.Append(Me.ObtenerNombreTabla)
        SQL.Append(" Where CodHistorial='")
        SQL.Append(Replace(Historial, "'", "''"))
        SQL.Append("' And  Linea=")
        SQL.Append(Linea.ToString)
        ' Loads the matching test into this instance and returns ConsultaSQL's result.
        Return Me.ConsultaSQL(SQL.ToString())
    End Function
End Class
End Namespace
