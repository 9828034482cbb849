' Maps the Acreedores table onto typed properties. The constructor binds the TablaBD_SQL base
' class to that table name and the shared ConexionSQL connection. Each property reads or writes
' one column through the inherited Campo indexer, converting with CStr, CBool or CInt. Two shared
' functions return ready-made SELECT strings for listings, and both keep only rows whose Eliminado
' column is 0. ObtenerRegistro reads the current values back through those same properties and
' packs them into a TablasAPP.JR.Registros.Acreedor, so a conversion failure in any getter also
' surfaces there.
Namespace Tablas
Public Class Acreedores
    Inherits ElreVo.BD.TablaBD_SQL
    Public Sub New()
        MyBase.New("Acreedores", ElreVo.BD.FuncionesBD.ConexionSQL)
    End Sub
    Public Property CodAcreedor() As String
        Get
            ' CStr on DBNull raises InvalidCastException, so this getter and the other plain
            ' string, Boolean and Integer getters expect a non-null column. Only
            ' ConceptoGastoAsociado and Eliminado map DBNull to a default.
            Return CStr(Campo("CodAcreedor"))
        End Get
        Set(ByVal Value As String)
            Campo("CodAcreedor") = Value
        End Set
    End Property
    Public Property CIF() As String
        Get
            Return CStr(Campo("CIF"))
        End Get
        Set(ByVal Value As String)
            Campo("CIF") = Value
        End Set
    End Property
    Public Property RazonSocial() As String
        Get
            Return CStr(Campo("RazonSocial"))
        End Get
        Set(ByVal Value As String)
            Campo("RazonSocial") = Value
        End Set
    End Property
    Public Property NombreComercial() As String
        Get
            Return CStr(Campo("NombreComercial"))
        End Get
        Set(ByVal Value As String)
            Campo("NombreComercial") = Value
        End Set
    End Property
    Public Property CodigoPostal() As String
        Get
            Return CStr(Campo("CodigoPostal"))
        End Get
        Set(ByVal Value As String)
            Campo("CodigoPostal") = Value
        End Set
    End Property
    Public Property Direccion() As String
        Get
            Return CStr(Campo("Direccion"))
        End Get
        Set(ByVal Value As String)
            Campo("Direccion") = Value
        End Set
    End Property
    Public Property Poblacion() As String
        Get
            Return CStr(Campo("Poblacion"))
        End Get
        Set(ByVal Value As String)
            Campo("Poblacion") = Value
        End Set
    End Property
    Public Property Provincia() As String
        Get
            Return CStr(Campo("Provincia"))
        End Get
        Set(ByVal Value As String)
            Campo("Provincia") = Value
        End Set
    End Property
    Public Property Pais() As String
        Get
            Return CStr(Campo("Pais"))
        End Get
        Set(ByVal Value As String)
            Campo("Pais") = Value
        End Set
    End Property
    Public Property Estado() As String
        Get
            Return CStr(Campo("Estado"))
        End Get
        Set(ByVal Value As String)
            Campo("Estado") = Value
        End Set
    End Property
    Public Property Observaciones() As String
        Get
            Return CStr(Campo("Observaciones"))
        End Get
        Set(ByVal Value As String)
            Campo("Observaciones") = Value
        End Set
    End Property
    Public Property Telefono1() As String
        Get
            Return CStr(Campo("Telefono1"))
        End Get
        Set(ByVal Value As String)
            Campo("Telefono1") = Value
        End Set
    End Property
    Public Property Telefono2() As String
        Get
            Return CStr(Campo("Telefono2"))
        End Get
        Set(ByVal Value As String)
            Campo("Telefono2") = Value
        End Set
    End Property
    Public Property Movil1() As String
        Get
            Return CStr(Campo("Movil1"))
        End Get
        Set(ByVal Value As String)
            Campo("Movil1") = Value
        End Set
    End Property
    Public Property Movil2() As String
        Get
            Return CStr(Campo("Movil2"))
        End Get
        Set(ByVal Value As String)
            Campo("Movil2") = Value
        End Set
    End Property
    Public Property FAX() As String
        Get
            Return CStr(Campo("FAX"))
        End Get
        Set(ByVal Value As String)
            Campo("FAX") = Value
        End Set
    End Property
    Public Property EMail1() As String
        Get
            Return CStr(Campo("EMail1"))
        End Get
        Set(ByVal Value As String)
            Campo("EMail1") = Value
        End Set
    End Property
    Public Property EMail2() As String
        Get
            Return CStr(Campo("EMail2"))
        End Get
        Set(ByVal Value As String)
            Campo("EMail2") = Value
        End Set
    End Property
    Public Property WEB() As String
        Get
            Return CStr(Campo("WEB"))
        End Get
        Set(ByVal Value As String)
            Campo("WEB") = Value
        End Set
    End Property
    Public Property PersonaContacto() As String
        Get
            Return CStr(Campo("PersonaContacto"))
        End Get
        Set(ByVal Value As String)
            Campo("PersonaContacto") = Value
        End Set
    End Property
    Public Property FormaDePago() As String
        Get
            Return CStr(Campo("FormaDePago"))
        End Get
        Set(ByVal Value As String)
            Campo("FormaDePago") = Value
        End Set
    End Property
    Public Property Bloqueado() As Boolean
        Get
            ' CBool accepts a stored Boolean or a numeric bit value, and any nonzero number reads
            ' as True.
            Return CBool(Campo("Bloqueado"))
        End Get
        Set(ByVal Value As Boolean)
            Campo("Bloqueado") = Value
        End Set
    End Property
    Public Property Bloqueado_Montivo() As String
        Get
            Return CStr(Campo("Bloqueado_Montivo"))
        End Get
        Set(ByVal Value As String)
            Campo("Bloqueado_Montivo") = Value
        End Set
    End Property
    ''' <summary>
    ''' The getter neither checks nor adjusts the range of the value, so the stored value is
    ''' returned exactly as read.
    ''' </summary>
    Public Property DiaFijoPago1() As Integer
        Get
            Return CInt(Campo("DiaFijoPago1"))
        End Get
        Set(ByVal Value As Integer)
            Campo("DiaFijoPago1") = Value
        End Set
    End Property
    Public Property DiaFijoPago2() As Integer
        Get
            Return CInt(Campo("DiaFijoPago2"))
        End Get
        Set(ByVal Value As Integer)
            Campo("DiaFijoPago2") = Value
        End Set
    End Property
    Public Property ConceptoGastoAsociado() As Integer
        Get
            ' A NULL in this column reads as 0 rather than failing inside CInt. The setter always
            ' writes the Integer it receives, so assigning 0 stores 0, not NULL.
            If Not IsDBNull(Campo("ConceptoGastoAsociado")) Then
                Return CInt(Campo("ConceptoGastoAsociado"))
            Else
                Return 0
            End If

        End Get
        Set(ByVal Value As Integer)
            Campo("ConceptoGastoAsociado") = Value
        End Set
    End Property

    Public Property Eliminado() As Boolean
        Get
            ' AndAlso short-circuits, so CBool runs only when the column is not DBNull, and a NULL
            ' Eliminado reads as False. The listing queries filter on Eliminado=0, which excludes
            ' NULL rows, because NULL=0 is not true in SQL.
            Return Not IsDBNull(Campo("Eliminado")) AndAlso CBool(Campo("Eliminado"))
        End Get
        Set(ByVal Value As Boolean)
            Campo("Eliminado") = Value
        End Set
    End Property


    ''' <summary>
    ''' Returns the SQL text without executing it. It selects eleven columns for a compact list and
    ''' keeps only rows with Eliminado=0.
    ''' </summary>
    Public Shared Function SQL_Listado() As String
        Dim SQL As String
        SQL = "Select Acreedores.CodAcreedor,Acreedores.CIF,Acreedores.RazonSocial,Acreedores.NombreComercial,Acreedores.CodigoPostal,Acreedores.Direccion,Acreedores.Telefono1,Acreedores.Telefono2,Acreedores.Movil1,Acreedores.Movil2,Acreedores.FAX" _
            & " From Acreedores Where Eliminado=0 "
        Return SQL
    End Function
    ''' <summary>
    ''' The joins are written as WHERE conditions, which makes them inner joins. An Acreedores row
    ''' appears only if its FormaDePago, Poblacion and Provincia codes each match a row in
    ''' FormasPago, Poblaciones and Provincias, and a row with an unmatched code is left out. The
    ''' codes are replaced by text: Poblaciones.Poblacion, plus descriptions aliased Provincia and
    ''' FormaDePago, so the result columns keep the property names.
    ''' </summary>
    Public Shared Function SQL_Listado_Busqueda() As String
        Dim SQL As String
        SQL = "Select Acreedores.CodAcreedor,Acreedores.CIF,Acreedores.RazonSocial,Acreedores.NombreComercial,Acreedores.CodigoPostal,Acreedores.Direccion,Poblaciones.Poblacion,Provincias.Descripcion as Provincia,Acreedores.Telefono1,Acreedores.Telefono2,Acreedores.Movil1,Acreedores.Movil2,Acreedores.FAX,Acreedores.EMail1,Acreedores.EMail2,Acreedores.WEB,Acreedores.PersonaContacto,FormasPago.Descripcion as FormaDePago" _
            & " From Acreedores,FormasPago,Poblaciones,Provincias Where Acreedores.FormaDePago=FormasPago.CodFormaPago and Acreedores.POblacion=Poblaciones.CodPoblacion and Acreedores.Provincia=Provincias.CodProvincia  and Acreedores.Eliminado=0 "
        Return SQL
    End Function

    ''' <summary>
    ''' Each assignment goes through a property getter, so the record reflects the row currently
    ''' held by the base class and applies the same conversions. Twenty-five values are copied, and
    ''' ConceptoGastoAsociado and Eliminado are not among them.
    ''' </summary>
    Public Function ObtenerRegistro() As TablasAPP.JR.Registros.Acreedor
        Dim Reg As TablasAPP.JR.Registros.Acreedor
        Reg.CodAcreedor = CodAcreedor
        Reg.CIF = CIF
        Reg.RazonSocial = RazonSocial
        Reg.NombreComercial = NombreComercial
        Reg.CodigoPostal = CodigoPostal
        Reg.Direccion = Direccion
        Reg.Poblacion = Poblacion
        Reg.Provincia = Provincia
        Reg.Pais = Pais
        Reg.Estado = Estado
        Reg.Observaciones = Observaciones
        Reg.Telefono1 = Telefono1
        Reg.Telefono2 = Telefono2
        Reg.Movil1 = Movil1
        Reg.Movil2 = Movil2
        Reg.FAX = FAX
        Reg.EMail1 = EMail1
        Reg.EMail2 = EMail2
        Reg.WEB = WEB
        Reg.PersonaContacto = PersonaContacto
        Reg.FormaDePago = FormaDePago
        Reg.Bloqueado = Bloqueado
        Reg.Bloqueado_Montivo = Bloqueado_Montivo
        Reg.DiaFijoPago1 = DiaFijoPago1
        Reg.DiaFijoPago2 = DiaFijoPago2
        Return Reg
    End Function

End Class
End Namespace
