' Maps the Clientes_CuentasBancarias table onto typed properties that read and write named fields
' through the base TablaBD_SQL Campo member, using the shared connection from
' FuncionesBD.ConexionSQL. Callers can copy the current row into a
' Registros.Clientes_CuentaBancaria value or get an unfiltered listing query as a shared string.
' Two more methods change a client's rows by code alone. ActualizarTemporal rewrites the code and
' EliminarTemporal deletes the rows, each with hand-built SQL sent to the base EjecutarSQL.
Namespace Tablas
    Public Class Clientes_CuentasBancarias
        Inherits ElreVo.BD.TablaBD_SQL
#Region "Declaraciones públicas"
        Public Sub New()
            ' Binds the instance to this table name and to the shared connection from
            ' FuncionesBD.ConexionSQL.
            MyBase.New("Clientes_CuentasBancarias", ElreVo.BD.FuncionesBD.ConexionSQL)
        End Sub
        ''' <summary>
        ''' Every string getter here goes through Convert.ToString, so a field holding Nothing or
        ''' DBNull is returned as a string instead of raising an error.
        ''' </summary>
        Public Property CodCliente() As String
            Get
                Return Convert.ToString(MyBase.Campo("CodCliente"))
            End Get
            Set(value As String)
                MyBase.Campo("CodCliente") = value
            End Set
        End Property
        ''' <summary>
        ''' Unlike the string properties, Convert.ToInt32 throws when the field holds DBNull, so
        ''' reading Linea fails on a row where it is null. A field holding Nothing reads as 0.
        ''' </summary>
        Public Property Linea() As Integer
            Get
                Return Convert.ToInt32(MyBase.Campo("Linea"))
            End Get
            Set(value As Integer)
                MyBase.Campo("Linea") = value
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
        Public Property NombreEntidad() As String
            Get
                Return Convert.ToString(MyBase.Campo("NombreEntidad"))
            End Get
            Set(value As String)
                MyBase.Campo("NombreEntidad") = value
            End Set
        End Property
        Public Property DireccionEntidad() As String
            Get
                Return Convert.ToString(MyBase.Campo("DireccionEntidad"))
            End Get
            Set(value As String)
                MyBase.Campo("DireccionEntidad") = value
            End Set
        End Property
        Public Property Entidad() As String
            Get
                Return Convert.ToString(MyBase.Campo("Entidad"))
            End Get
            Set(value As String)
                MyBase.Campo("Entidad") = value
            End Set
        End Property
        Public Property Oficina() As String
            Get
                Return Convert.ToString(MyBase.Campo("Oficina"))
            End Get
            Set(value As String)
                MyBase.Campo("Oficina") = value
            End Set
        End Property
        Public Property DC() As String
            Get
                Return Convert.ToString(MyBase.Campo("DC"))
            End Get
            Set(value As String)
                MyBase.Campo("DC") = value
            End Set
        End Property
        Public Property Numero() As String
            Get
                Return Convert.ToString(MyBase.Campo("Numero"))
            End Get
            Set(value As String)
                MyBase.Campo("Numero") = value
            End Set
        End Property
        Public Property SWIFT() As String
            Get
                Return Convert.ToString(MyBase.Campo("SWIFT"))
            End Get
            Set(value As String)
                MyBase.Campo("SWIFT") = value
            End Set
        End Property
        Public Property IBAN() As String
            Get
                Return Convert.ToString(MyBase.Campo("IBAN"))
            End Get
            Set(value As String)
                MyBase.Campo("IBAN") = value
            End Set
        End Property
#End Region
#Region " Consulta SQL "
        ''' <summary>
        ''' Lists all eleven columns with table-qualified names and no WHERE or ORDER BY, so it
        ''' returns every row in whatever order the server gives. It is Shared and needs no
        ''' instance.
        ''' </summary>
        Public Shared Function SQL_Listado() As String
            Dim sSQL As String
            sSQL = "Select Clientes_CuentasBancarias.CodCliente,Clientes_CuentasBancarias.Linea,Clientes_CuentasBancarias.Descripcion,Clientes_CuentasBancarias.NombreEntidad,Clientes_CuentasBancarias.DireccionEntidad,Clientes_CuentasBancarias.Entidad,Clientes_CuentasBancarias.Oficina,Clientes_CuentasBancarias.DC,Clientes_CuentasBancarias.Numero,Clientes_CuentasBancarias.SWIFT,Clientes_CuentasBancarias.IBAN From Clientes_CuentasBancarias"
            Return sSQL

        End Function
#End Region
        ''' <summary>
        ''' Copies the current field values through the property getters, so the same conversions
        ''' apply. For example, a null Linea makes this call throw as well.
        ''' </summary>
        Public Function ObtenerRegistro() As Registros.Clientes_CuentaBancaria
            Dim Dev As Registros.Clientes_CuentaBancaria
            Dev.CodCliente = CodCliente
            Dev.Linea = Linea
            Dev.Descripcion = Descripcion
            Dev.NombreEntidad = NombreEntidad
            Dev.DireccionEntidad = DireccionEntidad
            Dev.Entidad = Entidad
            Dev.Oficina = Oficina
            Dev.DC = DC
            Dev.Numero = Numero
            Dev.SWIFT = SWIFT
            Dev.IBAN = IBAN
            Return Dev
        End Function
        ''' <summary>
        ''' Moves every row of client CodigoTMP to CodigoNuevo with one UPDATE and keeps each row's
        ''' Linea. If no row has CodigoTMP, nothing changes.
        ''' </summary>
        Sub ActualizarTemporal(ByVal CodigoNuevo As String, ByVal CodigoTMP As String)
            Dim SQL As New Text.StringBuilder
            SQL.Append("Update ")
            SQL.Append(ObtenerNombreTabla)
            SQL.Append(" Set CodCliente='")
            ' Each single quote in either code is doubled so the value stays inside its SQL
            ' literal. For example, AB'C is written as 'AB''C'.
            SQL.Append(Replace(CodigoNuevo, "'", "''"))
            SQL.Append("' Where CodCliente='" & Replace(CodigoTMP, "'", "''") & "'")
            EjecutarSQL(SQL.ToString)
        End Sub
        ''' <summary>
        ''' Removes all rows for CodigoTMP with one DELETE, whatever their Linea. The code is quoted
        ''' the same way as in ActualizarTemporal.
        ''' </summary>
        Sub EliminarTemporal(ByVal CodigoTMP As String)
            Dim SQL As New Text.StringBuilder
            SQL.Append("Delete from ")
            SQL.Append(ObtenerNombreTabla)
            SQL.Append(" Where CodCliente='" & Replace(CodigoTMP, "'", "''") & "'")
            EjecutarSQL(SQL.ToString)
        End Sub
    End Class
End Namespace
