' Wraps the Empresas_CuentasBancarias table, whose rows hold a company's bank account data under
' CodEmpresa and Linea, exposing each column as a typed property over the base Campo accessor.
' ObtenerRegistro copies the current row's twelve columns into an Empresas_CuentaBancaria record.
' ActualizarTemporal and EliminarTemporal both act on every row whose CodEmpresa is '0X': the
' first moves those rows to a real company code, and the second deletes them. Neither depends on
' which row is currently loaded.
Imports System.Text
Imports ElreVo.BD
Imports TablasAPP.JR.Registros

Namespace Tablas
Public Class Empresas_CuentasBancarias
    Inherits TablaBD_SQL

    Public Sub New()
        MyBase.New("Empresas_CuentasBancarias", FuncionesBD.ConexionSQL)
    End Sub

    ''' <summary>
    ''' String columns are read through Convert.ToString, which turns a DBNull field into an empty
    ''' string rather than Nothing.
    ''' </summary>
    Public Property CodEmpresa() As String
        Get
            Return Convert.ToString(MyBase.Campo("CodEmpresa"))
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("CodEmpresa") = Value
        End Set
    End Property


    Public Property Linea() As Integer
        Get
            Return Convert.ToInt32(MyBase.Campo("Linea"))
        End Get
        Set(ByVal Value As Integer)
            MyBase.Campo("Linea") = Value
        End Set
    End Property


    Public Property Descripcion() As String
        Get
            Return Convert.ToString(MyBase.Campo("Descripcion"))
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("Descripcion") = Value
        End Set
    End Property


    Public Property NombreEntidad() As String
        Get
            Return Convert.ToString(MyBase.Campo("NombreEntidad"))
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("NombreEntidad") = Value
        End Set
    End Property


    Public Property DireccionEntidad() As String
        Get
            Return Convert.ToString(MyBase.Campo("DireccionEntidad"))
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("DireccionEntidad") = Value
        End Set
    End Property


    Public Property Entidad() As String
        Get
            Return Convert.ToString(MyBase.Campo("Entidad"))
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("Entidad") = Value
        End Set
    End Property


    Public Property Oficina() As String
        Get
            Return Convert.ToString(MyBase.Campo("Oficina"))
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("Oficina") = Value
        End Set
    End Property


    Public Property DC() As String
        Get
            Return Convert.ToString(MyBase.Campo("DC"))
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("DC") = Value
        End Set
    End Property


    Public Property Numero() As String
        Get
            Return Convert.ToString(MyBase.Campo("Numero"))
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("Numero") = Value
        End Set
    End Property


    Public Property CuentaContable() As String
        Get
            Return Convert.ToString(MyBase.Campo("CuentaContable"))
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("CuentaContable") = Value
        End Set
    End Property


    Public Property SWIFT() As String
        Get
            Return Convert.ToString(MyBase.Campo("SWIFT"))
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("SWIFT") = Value
        End Set
    End Property

    Public Property IBAN() As String
        Get
            Return Convert.ToString(MyBase.Campo("IBAN"))
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("IBAN") = Value
        End Set
    End Property


    ''' <summary>
    ''' Returns all twelve columns, qualified with the table name, in the same order as the
    ''' properties. It has no WHERE or ORDER BY, so every company's accounts are included.
    ''' </summary>
    Public Shared Function SQL_Listado() As String
        SQL_Listado = "Select Empresas_CuentasBancarias.CodEmpresa,Empresas_CuentasBancarias.Linea,Empresas_CuentasBancarias.Descripcion,Empresas_CuentasBancarias.NombreEntidad,Empresas_CuentasBancarias.DireccionEntidad,Empresas_CuentasBancarias.Entidad,Empresas_CuentasBancarias.Oficina,Empresas_CuentasBancarias.DC,Empresas_CuentasBancarias.Numero,Empresas_CuentasBancarias.CuentaContable,Empresas_CuentasBancarias.SWIFT,Empresas_CuentasBancarias.IBAN From Empresas_CuentasBancarias"
    End Function

    ''' <summary>
    ''' Reads each property in turn, so every column goes through the same conversion as its getter;
    ''' a DBNull text column arrives in the record as "".
    ''' </summary>
    Public Function ObtenerRegistro() As Empresas_CuentaBancaria
        Dim Obj As Empresas_CuentaBancaria
        Obj.CodEmpresa = Me.CodEmpresa
        Obj.Linea = Me.Linea
        Obj.Descripcion = Me.Descripcion
        Obj.NombreEntidad = Me.NombreEntidad
        Obj.DireccionEntidad = Me.DireccionEntidad
        Obj.Entidad = Me.Entidad
        Obj.Oficina = Me.Oficina
        Obj.DC = Me.DC
        Obj.Numero = Me.Numero
        Obj.CuentaContable = Me.CuentaContable
        Obj.SWIFT = Me.SWIFT
        Obj.IBAN = Me.IBAN
        Return Obj
    End Function

    ''' <summary>
    ''' Runs one UPDATE over every row stamped with CodEmpresa '0X', whatever its Linea, and moves
    ''' them to CodigoNuevo. Quotes in the new code are doubled, so A'B is written as 'A''B'.
    ''' </summary>
    Public Sub ActualizarTemporal(ByVal CodigoNuevo As String)
        Dim SQL As StringBuilder
        SQL = New StringBuilder

        SQL.Append("Update ")
        SQL.Append(ObtenerNombreTabla)
        SQL.Append(" Set CodEmpresa='")
        SQL.Append(Replace(CodigoNuevo, "'", "''"))
        SQL.Append("' Where CodEmpresa='0X'")

        Me.EjecutarSQL(SQL.ToString)
    End Sub

    ''' <summary>
    ''' Deletes every '0X' row. After ActualizarTemporal there is nothing left to delete, because
    ''' those rows already carry the new code, unless CodigoNuevo was itself '0X'.
    ''' </summary>
    Public Sub EliminarTemporal()
        Dim SQL As StringBuilder
        SQL = New StringBuilder

        SQL.Append("Delete from ")
        SQL.Append(ObtenerNombreTabla)
        SQL.Append(" Where CodEmpresa='0X'")

        Me.EjecutarSQL(SQL.ToString)
    End Sub
End Class
End Namespace
