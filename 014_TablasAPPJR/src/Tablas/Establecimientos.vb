' Maps the Establecimientos table: identity and contact data, an IRPF withholding rate, two PIN
' strings, password expiry settings and licence data, each a typed property over the base Campo
' accessor. The two SQL_Listado overloads build listing queries. The filtered one starts from the
' plain listing and adds a WHERE on a column the caller chooses. It runs the column name through
' NombreColumna, so the name is always bracket-quoted, and the search text through quote doubling.
Imports System.Text
Imports ElreVo.BD
Imports TablasAPP.JR.Registros

Namespace Tablas
Public Class Establecimientos
    Inherits TablaBD_SQL


#Region "... TABLA SQL ..."

    Public Sub New()
        MyBase.New("Establecimientos", FuncionesBD.ConexionSQL)
    End Sub

#End Region

#Region " CÓDIGO"

    ''' <summary>
    ''' Assigns the function name instead of using Return. The result is the same Convert.ToString
    ''' value, with "" for DBNull.
    ''' </summary>
    Public Property CodEstablecimiento() As String
        Get
            CodEstablecimiento = Convert.ToString(MyBase.Campo("CodEstablecimiento"))
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("CodEstablecimiento") = Value
        End Set
    End Property

#End Region

#Region " CAMPO CIF"

    Public Property CIF() As String
        Get
            Return Convert.ToString(MyBase.Campo("CIF"))
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("CIF") = Value
        End Set
    End Property

#End Region

#Region " CAMPO RAZON SOCIAL"

    Public Property RazonSocial() As String
        Get
            Return Convert.ToString(MyBase.Campo("RazonSocial"))
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("RazonSocial") = Value
        End Set
    End Property

#End Region

#Region " CAMPO NOMBRE COMERCIAL"

    Public Property NombreComercial() As String
        Get
            Return Convert.ToString(MyBase.Campo("NombreComercial"))
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("NombreComercial") = Value
        End Set
    End Property

#End Region

#Region " CAMPO PERSONA DE CONTACTO"

    Public Property PersonaDeContacto() As String
        Get
            Return Convert.ToString(MyBase.Campo("PersonaDeContacto"))
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("PersonaDeContacto") = Value
        End Set
    End Property

#End Region

#Region " CAMPO DIRECCIÓN"

    Public Property Direccion() As String
        Get
            Return Convert.ToString(MyBase.Campo("Direccion"))
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("Direccion") = Value
        End Set
    End Property

#End Region

#Region " CAMPO POBLACIÓN"

    Public Property Poblacion() As String
        Get
            Return Convert.ToString(MyBase.Campo("Poblacion"))
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("Poblacion") = Value
        End Set
    End Property

#End Region

#Region " CAMPO CÓDIGO POSTAL"

    Public Property CodigoPostal() As String
        Get
            Return Convert.ToString(MyBase.Campo("CodigoPostal"))
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("CodigoPostal") = Value
        End Set
    End Property

#End Region

#Region " CAMPO PROVINCIA"

    ''' <summary>
    ''' The column behind this property is Provincicia. Queries that filter on the province must use
    ''' that column name, not the property name.
    ''' </summary>
    Public Property Provincia() As String
        Get
            Return Convert.ToString(MyBase.Campo("Provincicia"))
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("Provincicia") = Value
        End Set
    End Property

#End Region

#Region " CAMPO PAIS"

    Public Property Pais() As String
        Get
            Return Convert.ToString(MyBase.Campo("Pais"))
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("Pais") = Value
        End Set
    End Property

#End Region

#Region " CAMPO TELEFONO1"

    Public Property Telefono1() As String
        Get
            Return Convert.ToString(MyBase.Campo("Telefono1"))
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("Telefono1") = Value
        End Set
    End Property

#End Region

#Region " CAMPO TELEFONO2"

    Public Property Telefono2() As String
        Get
            Return Convert.ToString(MyBase.Campo("Telefono2"))
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("Telefono2") = Value
        End Set
    End Property

#End Region

#Region " CAMPO TELEFONO3"

    Public Property Telefono3() As String
        Get
            Return Convert.ToString(MyBase.Campo("Telefono3"))
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("Telefono3") = Value
        End Set
    End Property

#End Region

#Region " CAMPO FAX"

    Public Property FAX() As String
        Get
            Return Convert.ToString(MyBase.Campo("FAX"))
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("FAX") = Value
        End Set
    End Property

#End Region

#Region " CAMPO E-MAIL"

    Public Property Email() As String
        Get
            Return Convert.ToString(MyBase.Campo("Email"))
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("Email") = Value
        End Set
    End Property


    Public Property Web() As String
        Get
            Return Convert.ToString(MyBase.Campo("Web"))
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("Web") = Value
        End Set
    End Property


    Public Property Observaciones() As String
        Get
            Return Convert.ToString(MyBase.Campo("Observaciones"))
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("Observaciones") = Value
        End Set
    End Property

    Public Property TipoRetencionIRPF() As Double
        Get
            Return Convert.ToDouble(MyBase.Campo("TipoRetencionIRPF"))
        End Get
        Set(ByVal Value As Double)
            MyBase.Campo("TipoRetencionIRPF") = Value
        End Set
    End Property


    Public Property TarjetasChipBonos_PIN1() As String
        Get
            Return Convert.ToString(MyBase.Campo("TarjetasChipBonos_PIN1"))
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("TarjetasChipBonos_PIN1") = Value
        End Set
    End Property


    Public Property TarjetasChipBonos_PIN2() As String
        Get
            Return Convert.ToString(MyBase.Campo("TarjetasChipBonos_PIN2"))
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("TarjetasChipBonos_PIN2") = Value
        End Set
    End Property


    Public Property ContraseñasCaducidad() As Boolean
        Get
            Return Convert.ToBoolean(MyBase.Campo("ContraseñasCaducidad"))
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Campo("ContraseñasCaducidad") = Value
        End Set
    End Property

    ''' <summary>
    ''' Both the property and its column are spelled ConstraseñasCaducidadDias, unlike
    ''' ContraseñasCaducidad above, so a search for one spelling will not find the other.
    ''' </summary>
    Public Property ConstraseñasCaducidadDias() As Integer
        Get
            Return Convert.ToInt32(MyBase.Campo("ConstraseñasCaducidadDias"))
        End Get
        Set(ByVal Value As Integer)
            MyBase.Campo("ConstraseñasCaducidadDias") = Value
        End Set
    End Property


    Public Property NumeroSerieAPP() As String
        Get
            Return Convert.ToString(MyBase.Campo("NumeroSerieAPP"))
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("NumeroSerieAPP") = Value
        End Set
    End Property

    ''' <summary>
    ''' An empty (DBNull) column counts as True. OrElse short-circuits, so Convert.ToBoolean only
    ''' runs on a non-null value, and a row with no licence flag reads as expiring.
    ''' </summary>
    Public Property Licencia_Caduca() As Boolean
        Get
            Return Convert.IsDBNull(MyBase.Campo("Licencia_Caduca")) OrElse Convert.ToBoolean(MyBase.Campo("Licencia_Caduca"))
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Campo("Licencia_Caduca") = Value
        End Set
    End Property

    ''' <summary>
    ''' Convert.ToDateTime throws InvalidCastException for DBNull, so this getter only succeeds when
    ''' the column holds a value.
    ''' </summary>
    Public Property Licencia_FechaCaducidad() As DateTime
        Get
            Return Convert.ToDateTime(MyBase.Campo("Licencia_FechaCaducidad"))
        End Get
        Set(ByVal Value As DateTime)
            MyBase.Campo("Licencia_FechaCaducidad") = Value
        End Set
    End Property

#End Region

#Region " CONSULTAS SQL"


    ''' <summary>
    ''' Returns CodEstablecimiento aliased as Codigo, so anything bound to this listing sees Codigo
    ''' rather than the real column name.
    ''' </summary>
    Public Shared Function SQL_Listado() As String
        SQL_Listado = "Select Establecimientos.CodEstablecimiento as Codigo,Establecimientos.CIF,Establecimientos.RazonSocial,Establecimientos.NombreComercial,Establecimientos.PersonaDeContacto,Establecimientos.Direccion,Establecimientos.Telefono1,Establecimientos.Telefono2,Establecimientos.Telefono3,Establecimientos.FAX,Establecimientos.TipoDePago From Establecimientos"
    End Function

    ''' <summary>
    ''' An empty Campo returns the plain listing unchanged. Otherwise Campo is bracket-quoted and
    ''' Texto is either wrapped as a LIKE pattern or compared exactly. For example, Campo
    ''' "Establecimientos.CIF", Texto "B1" and BuscarLike True append " Where
    ''' [Establecimientos].[CIF] Like '%B1%' ". The characters % and _ in Texto are not escaped, so
    ''' they still act as LIKE wildcards.
    ''' </summary>
    Public Shared Function SQL_Listado(ByVal Campo As String, ByVal Texto As String, ByVal BuscarLike As Boolean) As String

        Dim SQL As StringBuilder
        SQL = New StringBuilder
        SQL.Append(SQL_Listado())
        ' SQL Server does not let WHERE see select-list aliases such as Codigo, so Campo must name
        ' a real column, e.g. CodEstablecimiento.
        If Campo.Length > 0 Then
            SQL.Append(" Where ")
            SQL.Append(NombreColumna(Campo))
            If BuscarLike Then
                SQL.Append(" Like '%")
                SQL.Append(Replace(Texto, "'", "''"))
                SQL.Append("%' ")
            Else
                SQL.Append("='")
                SQL.Append(Replace(Texto, "'", "''"))
                SQL.Append("' ")
            End If
        End If

        ' Writes the finished query to the debug output; Debug.WriteLine calls are left out of
        ' builds compiled without the DEBUG symbol.
        System.Diagnostics.Debug.WriteLine(SQL.ToString)

        SQL_Listado = SQL.ToString
    End Function

    ''' <summary>
    ''' Splits on dots and wraps each trimmed part in brackets. It first strips one existing pair of
    ''' brackets and doubles any ] inside, so a part cannot close the identifier early. For example,
    ''' "Establecimientos.CIF" becomes "[Establecimientos].[CIF]", " [CIF] " becomes "[CIF]", and
    ''' "a]b" becomes "[a]]b]". A dot inside a bracketed name is still treated as a separator.
    ''' </summary>
    Private Shared Function NombreColumna(ByVal Campo As String) As String
        Dim Partes() As String = Campo.Split("."c)
        For i As Integer = 0 To Partes.Length - 1
            Dim Parte As String = Partes(i).Trim()
            If Parte.Length >= 2 AndAlso Parte.StartsWith("[") AndAlso Parte.EndsWith("]") Then
                Parte = Parte.Substring(1, Parte.Length - 2)
            End If
            Partes(i) = "[" & Parte.Replace("]", "]]") & "]"
        Next
        Return String.Join(".", Partes)
    End Function


#End Region


End Class
End Namespace
