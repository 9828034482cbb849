Imports ElreVo.BD

Namespace Tablas
''' <summary>
''' Supplier record. Deletion is a flag in Eliminado, and the listing queries filter on it.
''' </summary>
Public Class Proveedores
    Inherits TablaBD_SQL

    ''' <summary>
    ''' Hands the base class the table name "Proveedores" and ConexionSQL. Every property below
    ''' reads and writes that table's columns by name through MyBase.Campo. A column name passed to
    ''' Campo must match the table's column exactly, for example "Bloqueado_Montivo" as written.
    ''' </summary>
    Public Sub New()
        MyBase.New("Proveedores", ConexionSQL)
    End Sub

    Public Property CodProveedor() As String
        Get
            ' Convert.ToString turns a DBNull column into an empty string. Through this property,
            ' and the other String properties built the same way, a NULL and an empty value look
            ' the same to callers.
            Return Convert.ToString(MyBase.Campo("CodProveedor"))
        End Get
        Set(ByVal value As String)
            ' The value goes to Campo exactly as given. Nothing here trims it, checks its length
            ' or checks its format.
            MyBase.Campo("CodProveedor") = value
        End Set
    End Property
    Public Property CIF() As String
        Get
            Return Convert.ToString(MyBase.Campo("CIF"))
        End Get
        Set(ByVal value As String)
            MyBase.Campo("CIF") = value
        End Set
    End Property
    Public Property RazonSocial() As String
        Get
            Return Convert.ToString(MyBase.Campo("RazonSocial"))
        End Get
        Set(ByVal value As String)
            MyBase.Campo("RazonSocial") = value
        End Set
    End Property
    Public Property NombreComercial() As String
        Get
            Return Convert.ToString(MyBase.Campo("NombreComercial"))
        End Get
        Set(ByVal value As String)
            MyBase.Campo("NombreComercial") = value
        End Set
    End Property
    ''' <summary>
    ''' The postal code is kept as a String, so a value such as "08001" keeps its leading zero in
    ''' this property.
    ''' </summary>
    Public Property CodigoPostal() As String
        Get
            Return Convert.ToString(MyBase.Campo("CodigoPostal"))
        End Get
        Set(ByVal value As String)
            MyBase.Campo("CodigoPostal") = value
        End Set
    End Property
    Public Property Direccion() As String
        Get
            Return Convert.ToString(MyBase.Campo("Direccion"))
        End Get
        Set(ByVal value As String)
            MyBase.Campo("Direccion") = value
        End Set
    End Property
    ''' <summary>
    ''' This holds a code, not a name: SQL_Listado_Busqueda matches it against
    ''' Poblaciones.CodPoblacion to get the town's name.
    ''' </summary>
    Public Property Poblacion() As String
        Get
            Return Convert.ToString(MyBase.Campo("Poblacion"))
        End Get
        Set(ByVal value As String)
            MyBase.Campo("Poblacion") = value
        End Set
    End Property
    ''' <summary>
    ''' This holds a code that SQL_Listado_Busqueda matches against Provincias.CodProvincia to
    ''' return Provincias.Descripcion.
    ''' </summary>
    Public Property Provincia() As String
        Get
            Return Convert.ToString(MyBase.Campo("Provincia"))
        End Get
        Set(ByVal value As String)
            MyBase.Campo("Provincia") = value
        End Set
    End Property
    Public Property Pais() As String
        Get
            Return Convert.ToString(MyBase.Campo("Pais"))
        End Get
        Set(ByVal value As String)
            MyBase.Campo("Pais") = value
        End Set
    End Property
    Public Property Estado() As String
        Get
            Return Convert.ToString(MyBase.Campo("Estado"))
        End Get
        Set(ByVal value As String)
            MyBase.Campo("Estado") = value
        End Set
    End Property
    Public Property Observaciones() As String
        Get
            Return Convert.ToString(MyBase.Campo("Observaciones"))
        End Get
        Set(ByVal value As String)
            MyBase.Campo("Observaciones") = value
        End Set
    End Property
    Public Property Telefono1() As String
        Get
            Return Convert.ToString(MyBase.Campo("Telefono1"))
        End Get
        Set(ByVal value As String)
            MyBase.Campo("Telefono1") = value
        End Set
    End Property
    Public Property Telefono2() As String
        Get
            Return Convert.ToString(MyBase.Campo("Telefono2"))
        End Get
        Set(ByVal value As String)
            MyBase.Campo("Telefono2") = value
        End Set
    End Property
    Public Property Movil1() As String
        Get
            Return Convert.ToString(MyBase.Campo("Movil1"))
        End Get
        Set(ByVal value As String)
            MyBase.Campo("Movil1") = value
        End Set
    End Property
    Public Property Movil2() As String
        Get
            Return Convert.ToString(MyBase.Campo("Movil2"))
        End Get
        Set(ByVal value As String)
            MyBase.Campo("Movil2") = value
        End Set
    End Property
    Public Property FAX() As String
        Get
            Return Convert.ToString(MyBase.Campo("FAX"))
        End Get
        Set(ByVal value As String)
            MyBase.Campo("FAX") = value
        End Set
    End Property
    Public Property EMail1() As String
        Get
            Return Convert.ToString(MyBase.Campo("EMail1"))
        End Get
        Set(ByVal value As String)
            MyBase.Campo("EMail1") = value
        End Set
    End Property
    Public Property EMail2() As String
        Get
            Return Convert.ToString(MyBase.Campo("EMail2"))
        End Get
        Set(ByVal value As String)
            MyBase.Campo("EMail2") = value
        End Set
    End Property
    Public Property WEB() As String
        Get
            Return Convert.ToString(MyBase.Campo("WEB"))
        End Get
        Set(ByVal value As String)
            MyBase.Campo("WEB") = value
        End Set
    End Property
    Public Property PersonaContacto() As String
        Get
            Return Convert.ToString(MyBase.Campo("PersonaContacto"))
        End Get
        Set(ByVal value As String)
            MyBase.Campo("PersonaContacto") = value
        End Set
    End Property
    ''' <summary>
    ''' This holds a code that SQL_Listado_Busqueda matches against FormasPago.CodFormaPago to
    ''' return FormasPago.Descripcion.
    ''' </summary>
    Public Property FormaDePago() As String
        Get
            Return Convert.ToString(MyBase.Campo("FormaDePago"))
        End Get
        Set(ByVal value As String)
            MyBase.Campo("FormaDePago") = value
        End Set
    End Property
    Public Property Bloqueado() As Boolean
        Get
            ' Unlike Eliminado, this getter has no DBNull check. Convert.ToBoolean throws
            ' InvalidCastException when the column is NULL, so reading Bloqueado on such a row
            ' fails rather than returning False.
            Return Convert.ToBoolean(MyBase.Campo("Bloqueado"))
        End Get
        Set(ByVal value As Boolean)
            MyBase.Campo("Bloqueado") = value
        End Set
    End Property
    ''' <summary>
    ''' This is set independently of Bloqueado: nothing here clears it when Bloqueado is set to
    ''' False, or requires it when Bloqueado is True.
    ''' </summary>
    Public Property Bloqueado_Montivo() As String
        Get
            Return Convert.ToString(MyBase.Campo("Bloqueado_Montivo"))
        End Get
        Set(ByVal value As String)
            MyBase.Campo("Bloqueado_Montivo") = value
        End Set
    End Property
    Public Property DiaFijoPago1() As Integer
        Get
            ' Convert.ToInt32 throws on a NULL column, and no range is checked. Whatever number is
            ' stored, for example 0 or 35, is returned as it is.
            Return Convert.ToInt32(MyBase.Campo("DiaFijoPago1"))
        End Get
        Set(ByVal value As Integer)
            MyBase.Campo("DiaFijoPago1") = value
        End Set
    End Property
    Public Property DiaFijoPago2() As Integer
        Get
            ' Behaves like DiaFijoPago1: a NULL column throws on read, and there is no range check
            ' on the day.
            Return Convert.ToInt32(MyBase.Campo("DiaFijoPago2"))
        End Get
        Set(ByVal value As Integer)
            MyBase.Campo("DiaFijoPago2") = value
        End Set
    End Property

    ''' <summary>
    ''' A NULL Eliminado reads as False here, yet Eliminado=0 in both listings does not match NULL
    ''' in SQL, so such a supplier reads as not deleted but is left out of both listings.
    ''' </summary>
    Public Property Eliminado() As Boolean
        Get
            ' The DBNull test has to come before the conversion, because
            ' Convert.ToBoolean(DBNull.Value) throws instead of returning False.
            If Not Convert.IsDBNull(MyBase.Campo("Eliminado")) Then
                Return Convert.ToBoolean(MyBase.Campo("Eliminado"))
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            ' Setting False writes an actual value, so a row that had NULL here afterwards appears
            ' in both listings.
            MyBase.Campo("Eliminado") = value

        End Set
    End Property


    ''' <summary>
    ''' Only suppliers with Eliminado=0. The text ends after the WHERE condition with a trailing
    ''' space, so further conditions can be appended starting with And.
    ''' </summary>
    Public Shared Function SQL_Listado() As String
        Dim SQL_txt As String

        ' This returns eleven columns only. Poblacion, Provincia, EMail, WEB and FormaDePago are
        ' not selected, so a caller needing them must use SQL_Listado_Busqueda or load the row
        ' itself. Appending "And CIF='B1'" gives "... From Proveedores Where Eliminado=0 And
        ' CIF='B1'".
        SQL_txt = "Select " & _
                  "Proveedores.CodProveedor," & _
                  "Proveedores.CIF," & _
                  "Proveedores.RazonSocial," & _
                  "Proveedores.NombreComercial," & _
                  "Proveedores.CodigoPostal," & _
                  "Proveedores.Direccion," & _
                  "Proveedores.Telefono1," & _
                  "Proveedores.Telefono2," & _
                  "Proveedores.Movil1," & _
                  "Proveedores.Movil2," & _
                  "Proveedores.FAX" & _
                  " From Proveedores " & _
                  "Where Eliminado=0 "
        ' There is no ORDER BY, so the order of the rows depends on the database. A caller that
        ' needs a fixed order must append one after any extra conditions.
        Return SQL_txt
    End Function

    ''' <summary>
    ''' The comma joins with their conditions in WHERE act as inner joins, so a supplier whose
    ''' FormaDePago, Poblacion or Provincia code has no row in FormasPago, Poblaciones or Provincias
    ''' is not listed. Poblacion, Provincia and FormaDePago come back as descriptions under the same
    ''' names the table uses for codes, so these columns hold text, not codes.
    ''' </summary>
    Public Shared Function SQL_Listado_Busqueda() As String
        Dim SQL_txt As String

        ' Four tables are in FROM here, so the Eliminado condition names Proveedores.Eliminado to
        ' read the supplier's own flag. Conditions appended after the trailing space should
        ' qualify their columns the same way. For example, "And Proveedores.CIF='B1'" cannot clash
        ' with a same-named column in FormasPago, Poblaciones or Provincias.
        SQL_txt = "Select " & _
                   "Proveedores.CodProveedor," & _
                   "Proveedores.CIF," & _
                   "Proveedores.RazonSocial," & _
                   "Proveedores.NombreComercial," & _
                   "Proveedores.CodigoPostal," & _
                   "Proveedores.Direccion," & _
                   "Poblaciones.Poblacion," & _
                   "Provincias.Descripcion as Provincia," & _
                   "Proveedores.Telefono1," & _
                   "Proveedores.Telefono2," & _
                   "Proveedores.Movil1," & _
                   "Proveedores.Movil2," & _
                   "Proveedores.FAX," & _
                   "Proveedores.EMail1," & _
                   "Proveedores.EMail2," & _
                   "Proveedores.WEB," & _
                   "Proveedores.PersonaContacto," & _
                   "FormasPago.Descripcion as FormaDePago" & _
                   " From Proveedores,FormasPago,Poblaciones,Provincias " & _
                   "Where Proveedores.FormaDePago=FormasPago.CodFormaPago and Proveedores.POblacion=Poblaciones.CodPoblacion and Proveedores.Provincia=Provincias.CodProvincia  and Proveedores.Eliminado=0 "

        ' Debug.WriteLine is marked Conditional("DEBUG"), so the query text is written to the
        ' debug listeners only in builds that define DEBUG. In other builds the call is removed
        ' and the function only returns the text.
        System.Diagnostics.Debug.WriteLine(SQL_txt)

        Return SQL_txt
    End Function

    ''' <summary>
    ''' Copies the current row into a Registros.Proveedor. Eliminado is not copied.
    ''' </summary>
    Function ObtenerRegistro() As Registros.Proveedor
        ' A new Registros.Proveedor is built on every call. The values assigned are strings,
        ' integers and booleans, so later changes to this table's current row do not change a
        ' record already returned.
        Dim Reg As New Registros.Proveedor
        Reg.CodProveedor = Me.CodProveedor
        Reg.CIF = Me.CIF
        Reg.RazonSocial = Me.RazonSocial
        Reg.NombreComercial = Me.NombreComercial
        Reg.CodigoPostal = Me.CodigoPostal
        Reg.Direccion = Me.Direccion
        ' Poblacion, Provincia and FormaDePago are copied as the stored codes, not as the
        ' descriptions that SQL_Listado_Busqueda returns under the same names.
        Reg.Poblacion = Me.Poblacion
        Reg.Provincia = Me.Provincia
        Reg.Pais = Me.Pais
        Reg.Estado = Me.Estado
        Reg.Observaciones = Me.Observaciones
        Reg.Telefono1 = Me.Telefono1
        Reg.Telefono2 = Me.Telefono2
        Reg.Movil1 = Me.Movil1
        Reg.Movil2 = Me.Movil2
        Reg.FAX = Me.FAX
        Reg.EMail1 = Me.EMail1
        Reg.EMail2 = Me.EMail2
        Reg.WEB = Me.WEB
        Reg.PersonaContacto = Me.PersonaContacto
        Reg.FormaDePago = Me.FormaDePago
        ' The Bloqueado, DiaFijoPago1 and DiaFijoPago2 getters throw when their column is NULL. A
        ' row with any of these NULL makes ObtenerRegistro throw here, and no record is returned.
        Reg.Bloqueado = Me.Bloqueado
        Reg.Bloqueado_Montivo = Me.Bloqueado_Montivo
        Reg.DiaFijoPago1 = Me.DiaFijoPago1
        Reg.DiaFijoPago2 = Me.DiaFijoPago2
        Return Reg
    End Function

End Class
End Namespace
