' Keeps link rows between a client code and an integer group in Clientes_GruposMailSMS, using the
' shared connection from FuncionesBD.ConexionSQL. AñadirModificar drives membership. It checks the
' pair with BuscarPar and then either inserts a row through the base NuevoRegistro, AñadirRegistro
' and GuardarNuevos sequence or calls Eliminar. The other methods build SELECT or DELETE text by
' hand, doubling quotes in the client code and appending the group number unquoted, then pass it
' to ConsultaSQL or EjecutarSQL.
Namespace Tablas
    Public Class Clientes_GruposMailSMS
        Inherits ElreVo.BD.TablaBD_SQL
#Region "Declaraciones públicas"
        Public Sub New()
            MyBase.New("Clientes_GruposMailSMS", ElreVo.BD.FuncionesBD.ConexionSQL)
        End Sub
        Public Property CodCliente() As String
            Get
                Return Convert.ToString(MyBase.Campo("CodCliente"))
            End Get
            Set(value As String)
                MyBase.Campo("CodCliente") = value
            End Set
        End Property
        Public Property CodGrupo() As Integer
            Get
                Return Convert.ToInt32(MyBase.Campo("CodGrupo"))
            End Get
            Set(value As Integer)
                MyBase.Campo("CodGrupo") = value
            End Set
        End Property
#End Region
#Region " Consulta SQL "
        Public Shared Function SQL_Listado() As String
            Dim sSQL As String
            sSQL = "Select Clientes_GruposMailSMS.CodCliente,Clientes_GruposMailSMS.CodGrupo " & _
            "From Clientes_GruposMailSMS"
            Return sSQL

        End Function
#End Region
        ''' <summary>
        ''' Overrides the base BuscarPar to query on both key columns and returns whatever
        ''' ConsultaSQL gives for that SELECT. For example, Cliente A1 with Grupo 3 yields ... Where
        ''' CodCliente='A1' And CodGrupo=3.
        ''' </summary>
        Public Overrides Function BuscarPar(ByVal Cliente As String, ByVal Grupo As Integer) As Boolean
            Dim sConsulta As New Text.StringBuilder
            sConsulta.Append("Select * from ")
            sConsulta.Append(ObtenerNombreTabla)
            sConsulta.Append(" Where CodCliente='")
            sConsulta.Append(Replace(Cliente, "'", "''"))
            sConsulta.Append("' And CodGrupo=")
            sConsulta.Append(Grupo.ToString)
            Return ConsultaSQL(sConsulta.ToString)
        End Function
        Sub BorrarPar(ByVal Cliente As String, ByVal Grupo As Integer)
            Dim sConsulta As New Text.StringBuilder
            sConsulta.Append("Delete  from ")
            sConsulta.Append(ObtenerNombreTabla)
            sConsulta.Append(" Where CodCliente='")
            sConsulta.Append(Replace(Cliente, "'", "''"))
            sConsulta.Append("' And CodGrupo=")
            sConsulta.Append(Grupo.ToString)
            ' The DELETE runs through a newly created Clientes_GruposMailSMS instance instead of
            ' through Me.
            Dim AP As New Clientes_GruposMailSMS
            AP.EjecutarSQL(sConsulta.ToString)

        End Sub
        ''' <summary>
        ''' Pertenece is the wanted membership. If the pair is absent and wanted, a row is inserted,
        ''' and if it is present and unwanted, it is deleted. The other two cases do nothing.
        ''' </summary>
        Sub AñadirModificar(ByVal Cliente As String, ByVal Grupo As Integer, ByVal Pertenece As Boolean)
            If Not (BuscarPar(Cliente, Grupo)) Then
                If Pertenece Then
                    ' The new record is started before the two key fields are set, then it is
                    ' added and saved, in that order.
                    NuevoRegistro()
                    Me.CodCliente = Cliente
                    Me.CodGrupo = Grupo
                    AñadirRegistro()
                    GuardarNuevos()
                End If
            Else
                ' Eliminar is given no key here. The only lookup for Cliente and Grupo is the
                ' BuscarPar call at the top of this method.
                If Pertenece Then
                    ' No hacemos nada que ya está
                Else
                    ' Borramos el registro actual
                    Eliminar()
                End If
            End If
        End Sub
        ''' <summary>
        ''' Selects every column of the link rows for one group, with no ordering.
        ''' </summary>
        Function SeleccionarClientes(ByVal Grupo As Integer) As Boolean
            Dim sConsulta As New Text.StringBuilder
            sConsulta.Append("Select * from ")
            sConsulta.Append(ObtenerNombreTabla)
            sConsulta.Append(" Where  CodGrupo=")
            sConsulta.Append(Grupo.ToString)
            Return ConsultaSQL(sConsulta.ToString)
        End Function
        ''' <summary>
        ''' Uses a comma join filtered in WHERE and returns only client columns for members of
        ''' Grupo, sorted by Nombre and then Apellidos. As an inner join, it leaves out any link
        ''' whose CodCliente has no row in Clientes.
        ''' </summary>
        Function SeleccionarClientesLargo(ByVal Grupo As Integer) As Boolean
            Dim sConsulta As New Text.StringBuilder
            sConsulta.Append("Select Clientes.CodCliente,Clientes.DNI,Clientes.Nombre,Clientes.Apellidos,Clientes.FechaNacimiento from ")
            sConsulta.Append(ObtenerNombreTabla & ",Clientes ")
            sConsulta.Append(" Where  Clientes.CodCliente=Clientes_GruposMailSMS.CodCliente and CodGrupo=")
            sConsulta.Append(Grupo.ToString)
            sConsulta.Append(" Order by Clientes.Nombre,Clientes.Apellidos ")
            Return ConsultaSQL(sConsulta.ToString)
        End Function
    End Class
End Namespace
