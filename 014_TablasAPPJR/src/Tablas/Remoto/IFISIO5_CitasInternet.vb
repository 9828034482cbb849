' Maps one row of the IFISIO5_CitasInternet table onto typed properties, each reading or writing
' one column through the Campo accessor inherited from TablaBD_SQL. On read, nullable columns
' become fixed defaults: 0, False, an empty string or a 0 by 0 size. The other getters convert the
' raw value directly. The logo size is kept as text and converted both ways with SizeConverter.
' BuscarPorIdEMpresa runs a filtered query on the instance, and SQL_Listado gives shared,
' unfiltered query text.
Imports System.Text


Namespace Tablas.Remoto

Public Class IFISIO5_CitasInternet
    Inherits ElreVo.BD.TablaBD_SQL

#Region "Miembros"

    ''' <summary>
    ''' Gives the base class this table's name and the ConexConfSQL connection. The Visitas tables
    ''' use ConexionSQL instead.
    ''' </summary>
    Public Sub New()
        MyBase.New(NombreTablaBD, ElreVo.BD.FuncionesBD.ConexConfSQL)
    End Sub

    ''' <summary>
    ''' There is no DBNull check here. Convert.ToInt32 throws InvalidCastException on DBNull, so ID
    ''' can only be read on a row where the column is set. ServicioActivo has the same rule through
    ''' Convert.ToBoolean.
    ''' </summary>
    Public Property ID() As Int32
        Get
            Return System.Convert.ToInt32(Me.Campo("ID"))
        End Get
        Set(ByVal Value As Int32)
            Me.Campo("ID") = Value
        End Set
    End Property

    Public Property Clave() As String
        Get
            Return System.Convert.ToString(Me.Campo("Clave"))
        End Get
        Set(ByVal Value As String)
            Me.Campo("Clave") = Value
        End Set
    End Property

    Public Property ServicioActivo() As Boolean
        Get
            Return System.Convert.ToBoolean(Me.Campo("ServicioActivo"))
        End Get
        Set(ByVal Value As Boolean)
            Me.Campo("ServicioActivo") = Value
        End Set
    End Property

    ''' <summary>
    ''' A null column reads as 0. The setter always writes the integer it is given, so reading a
    ''' null and saving the value back stores 0, not a null. Agenda and ElegirProfesional follow the
    ''' same pattern.
    ''' </summary>
    Public Property MaximoDias() As Int32
        Get
            'Gestinamos el Valor Nulo
            If Not System.Convert.IsDBNull(Me.Campo("MaximoDias")) Then
                Return System.Convert.ToInt32(Me.Campo("MaximoDias"))
            Else
                Return 0
            End If
        End Get
        Set(ByVal Value As Int32)
            Me.Campo("MaximoDias") = Value
        End Set
    End Property

    Public Property ElegirProfesional() As Boolean
        Get
            If Not System.Convert.IsDBNull(Me.Campo("ElegirProfesional")) Then
                Return System.Convert.ToBoolean(Me.Campo("ElegirProfesional"))
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            Me.Campo("ElegirProfesional") = Value
        End Set
    End Property

    Public Property Agenda() As Int32
        Get
            'Gestinamos el Valor Nulo
            If Not System.Convert.IsDBNull(Me.Campo("Agenda")) Then
                Return System.Convert.ToInt32(Me.Campo("Agenda"))
            Else
                Return 0
            End If
        End Get
        Set(ByVal Value As Int32)
            Me.Campo("Agenda") = Value
        End Set
    End Property

    Public Property Logotipo_Archivo() As String
        Get
            'Gestimos el Valor Nulo
            If Not System.Convert.IsDBNull(Me.Campo("Logotipo_Archivo")) Then
                Return System.Convert.ToString(Me.Campo("Logotipo_Archivo"))
            Else
                Return ""
            End If
        End Get
        Set(ByVal Value As String)
            Me.Campo("Logotipo_Archivo") = Value
        End Set
    End Property

    ''' <summary>
    ''' The column holds SizeConverter text. For example, Size(120, 40) becomes text of the form
    ''' "120, 40", with the separator taken from the current culture's list separator, and that text
    ''' is parsed again on read. A DBNull column yields 0 by 0. An empty text makes
    ''' ConvertFromString return Nothing, so the getter returns isz, the default Size, which is also
    ''' 0 by 0.
    ''' </summary>
    Public Property Logotipo_Tam() As System.Drawing.Size
        Get

            Dim sizeCon As System.Drawing.SizeConverter
            Dim isz As System.Drawing.Size


            'Gestinamos el Valor Nulo
            If Not System.Convert.IsDBNull(Me.Campo("Logotipo_Tam")) Then
                sizeCon = New System.Drawing.SizeConverter
                Dim objeto As Object = sizeCon.ConvertFromString(Me.Campo("Logotipo_Tam").ToString)

                If objeto Is Nothing Then Return isz

                Return CType(objeto, System.Drawing.Size)

            Else

                Dim sz As New System.Drawing.Size(0, 0)
                Return sz

            End If
        End Get
        Set(ByVal Value As System.Drawing.Size)
            Me.Campo("Logotipo_Tam") = New System.Drawing.SizeConverter().ConvertToString(Value)
        End Set
    End Property

    Public Property Empresa() As String
        Get
            'Gestimos el Valor Nulo
            If Not System.Convert.IsDBNull(Me.Campo("Empresa")) Then
                Return System.Convert.ToString(Me.Campo("Empresa"))
            Else
                Return ""
            End If
        End Get
        Set(ByVal Value As String)
            Me.Campo("Empresa") = Value
        End Set
    End Property

    Public Property TextoEmpresa() As String
        Get
            'Gestimos el Valor Nulo
            If Not System.Convert.IsDBNull(Me.Campo("TextoEmpresa")) Then
                Return System.Convert.ToString(Me.Campo("TextoEmpresa"))
            Else
                Return ""
            End If
        End Get
        Set(ByVal Value As String)
            Me.Campo("TextoEmpresa") = Value
        End Set
    End Property

#End Region


    ''' <summary>
    ''' This function is shared and needs no instance. It builds table-qualified column text, for
    ''' example "Select IFISIO5_CitasInternet.ID,IFISIO5_CitasInternet.Clave,... From
    ''' IFISIO5_CitasInternet". The list runs from ID to Logotipo_Tam.
    ''' </summary>
    Public Shared Function SQL_Listado() As String
        Dim strSQL As String = ""

        strSQL = strSQL & "Select " & NombreTablaBD
        strSQL = strSQL & ".ID"
        strSQL = strSQL & "," & NombreTablaBD & ".Clave"
        strSQL = strSQL & "," & NombreTablaBD & ".ServicioActivo"
        strSQL = strSQL & "," & NombreTablaBD & ".MaximoDias"
        strSQL = strSQL & "," & NombreTablaBD & ".ElegirProfesional"
        strSQL = strSQL & "," & NombreTablaBD & ".Agenda"
        strSQL = strSQL & "," & NombreTablaBD & ".Logotipo_Archivo"
        strSQL = strSQL & "," & NombreTablaBD & ".Logotipo_Tam"

        strSQL = strSQL & " From " & NombreTablaBD

        Return strSQL
    End Function
 
#Region "Funciones y Subs Publicas"
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Funcion encargada de buscar por ID y Empresa
    ''' </summary>
    ''' <param name="ID">identificador</param>
    ''' <param name="Empresa">Empresa</param>
    ''' <returns> verdadero o falso</returns>
    ''' -----------------------------------------------------------------------------
    Public Function BuscarPorIdEMpresa(ByVal ID As Integer, ByVal Empresa As String) As Boolean
        ' Returns whatever ConsultaSQL reports for the query on this instance. ID is an Integer,
        ' so its text goes in unquoted.
        Dim sql As New StringBuilder
        sql.Append("Select * from ")
        sql.Append(ObtenerNombreTabla)
        sql.Append(" Where ID=")
        sql.Append(ID.ToString)
        sql.Append(" And Empresa='")
        ' Doubling each single quote keeps the company text inside its literal. For example, ID 5
        ' and Empresa A'B give "... Where ID=5 And Empresa='A''B' ".
        sql.Append(Replace(Empresa, "'", "''"))
        sql.Append("' ")
        Return ConsultaSQL(sql.ToString)
    End Function

#End Region

#Region " Nombre Tabla "

    ''' <summary>
    ''' The single source of the table name, used by the constructor and by SQL_Listado.
    ''' </summary>
    Private Const NombreTablaBD As String = "IFISIO5_CitasInternet"

#End Region

End Class
End Namespace
