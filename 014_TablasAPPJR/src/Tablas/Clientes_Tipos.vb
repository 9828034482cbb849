' Maps Clientes_Tipos, a code and description table, onto two string properties read and written
' through the base TablaBD_SQL fields. It also offers a shared query listing every row and a copy
' of the current row into a Registros.Clientes_Tipo value.
Namespace Tablas
    Public Class Clientes_Tipos
        Inherits ElreVo.BD.TablaBD_SQL
#Region "Declaraciones públicas"
        Public Sub New()
            MyBase.New("Clientes_Tipos", ElreVo.BD.FuncionesBD.ConexionSQL)
        End Sub
        ' CAMPOS DE LA TABLA ==================================================
        Public Property CodTipoCliente() As String
            Get
                ' Convert.ToString lets a null field be read without error. Descripcion below does
                ' the same.
                Return Convert.ToString(MyBase.Campo("CodTipoCliente"))
            End Get
            Set(value As String)
                MyBase.Campo("CodTipoCliente") = value
            End Set
        End Property
        Public Property Descripcion() As String
            Get
                Return Convert.ToString(MyBase.Campo("Descripcion"))
            End Get
            Set(value As String)
                MyBase.Campo("Descripcion") = value
            End Set
        End Property
        ' FIN CAMPOS DE LA TABLA =============================================
#End Region
#Region " Consulta SQL "
        ''' <summary>
        ''' Returns both columns for all rows, with no filter and no ordering.
        ''' </summary>
        Public Shared Function SQL_Listado() As String
            Dim sSQL As String
            sSQL = "Select Clientes_Tipos.CodTipoCliente,Clientes_Tipos.Descripcion " & _
            "From Clientes_Tipos"
            Return sSQL

        End Function
#End Region
        ''' <summary>
        ''' Copies both fields through the property getters, so each value passes through
        ''' Convert.ToString first.
        ''' </summary>
        Public Function ObtenerRegistro() As Registros.Clientes_Tipo
            Dim Dev As Registros.Clientes_Tipo
            Dev.CodTipoCliente = CodTipoCliente
            Dev.Descripcion = Descripcion
            Return Dev
        End Function
    End Class
End Namespace
