Imports ElreVo.BD
Imports TablasAPP.JR.Registros

Namespace Tablas.Remoto
''' <summary>
''' Client company details for one serial. ID equals the ID of the IFISIO5_Registro row it belongs
''' to, as the join in IFISIO5_Registro.ListadoNumerosSerie shows.
''' </summary>
Public Class IFISIO5_Registro_Datos
  Inherits TablaBD_SQL

  ''' <summary>
  ''' Passes the table name and the ConexConfSQL connection to the base class. Every Campo key used
  ''' below names a column of that table, the same names that SQL_Listado selects.
  ''' </summary>
  Public Sub New()
    MyBase.new("IFISIO5_Registro_Datos", ConexConfSQL)
  End Sub

#Region " Campos de la tabla "

  ''' <summary>
  ''' Convert.ToInt32 throws if ID is NULL.
  ''' </summary>
  Public Property ID() As Int32
    Get
      ' Convert.ToInt32 also accepts other numeric types and digit strings stored in the column,
      ' so a value of "42" reads back as 42.
      Return Convert.ToInt32(Campo("ID"))
    End Get
    Set(ByVal Value As Int32)
      ' The setter stores the value with no check. To keep the link to the IFISIO5_Registro row
      ' described above, assign that row's ID here.
      Campo("ID") = Value
    End Set
  End Property

  ''' <summary>
  ''' Convert.ToString turns a NULL column into an empty string, so the text properties of this
  ''' class never return Nothing.
  ''' </summary>
  Public Property RazonSocial() As String
    Get
      ' A NULL column and an empty string both read as "", so callers cannot tell them apart
      ' through this property.
      Return Convert.ToString(Campo("RazonSocial"))
    End Get
    Set(ByVal Value As String)
      ' Setters hand the value straight to Campo with no trimming, length check or conversion of
      ' "" to NULL. Writing "" therefore reads back exactly as a NULL does.
      Campo("RazonSocial") = Value
    End Set
  End Property

  Public Property NombreComercial() As String
    Get
      Return Convert.ToString(Campo("NombreComercial"))
    End Get
    Set(ByVal Value As String)
      Campo("NombreComercial") = Value
    End Set
  End Property

  ''' <summary>
  ''' CIF is stored and returned as plain text with no format validation.
  ''' </summary>
  Public Property CIF() As String
    Get
      Return Convert.ToString(Campo("CIF"))
    End Get
    Set(ByVal Value As String)
      Campo("CIF") = Value
    End Set
  End Property

  Public Property Direccion() As String
    Get
      Return Convert.ToString(Campo("Direccion"))
    End Get
    Set(ByVal Value As String)
      Campo("Direccion") = Value
    End Set
  End Property

  Public Property Poblacion() As String
    Get
      Return Convert.ToString(Campo("Poblacion"))
    End Get
    Set(ByVal Value As String)
      Campo("Poblacion") = Value
    End Set
  End Property

  Public Property Provincia() As String
    Get
      Return Convert.ToString(Campo("Provincia"))
    End Get
    Set(ByVal Value As String)
      Campo("Provincia") = Value
    End Set
  End Property

  Public Property CodigoPostal() As String
    Get
      Return Convert.ToString(Campo("CodigoPostal"))
    End Get
    Set(ByVal Value As String)
      Campo("CodigoPostal") = Value
    End Set
  End Property

  Public Property Pais() As String
    Get
      Return Convert.ToString(Campo("Pais"))
    End Get
    Set(ByVal Value As String)
      Campo("Pais") = Value
    End Set
  End Property

  ''' <summary>
  ''' The phone, fax, email, web and contact columns check for DBNull explicitly and read NULL as an
  ''' empty string.
  ''' </summary>
  Public Property Telefono1() As String
    Get
      ' This explicit check returns the same result as the plain Convert.ToString used for the
      ' address columns, because Convert.ToString(DBNull.Value) is also "". Campo is read twice
      ' here, once to test for DBNull and once to convert.
      If Not Convert.IsDBNull(Campo("Telefono1")) Then
        Return Convert.ToString(Campo("Telefono1"))
      End If
      Return ""
    End Get
    Set(ByVal Value As String)
      Campo("Telefono1") = Value
    End Set
  End Property

  Public Property Telefono2() As String
    Get
      If Not Convert.IsDBNull(Campo("Telefono2")) Then
        Return Convert.ToString(Campo("Telefono2"))
      End If
      Return ""
    End Get
    Set(ByVal Value As String)
      Campo("Telefono2") = Value
    End Set
  End Property

  Public Property Telefono3() As String
    Get
      If Not Convert.IsDBNull(Campo("Telefono3")) Then
        Return Convert.ToString(Campo("Telefono3"))
      End If
      Return ""
    End Get
    Set(ByVal Value As String)
      Campo("Telefono3") = Value
    End Set
  End Property

  Public Property FAX() As String
    Get
      If Not Convert.IsDBNull(Campo("FAX")) Then
        Return Convert.ToString(Campo("FAX"))
      End If
      Return ""
    End Get
    Set(ByVal Value As String)
      Campo("FAX") = Value
    End Set
  End Property

  Public Property Email() As String
    Get
      If Not Convert.IsDBNull(Campo("Email")) Then
        Return Convert.ToString(Campo("Email"))
      End If
      Return ""
    End Get
    Set(ByVal Value As String)
      Campo("Email") = Value
    End Set
  End Property

  Public Property Web() As String
    Get
      If Not Convert.IsDBNull(Campo("Web")) Then
        Return Convert.ToString(Campo("Web"))
      End If
      Return ""
    End Get
    Set(ByVal Value As String)
      Campo("Web") = Value
    End Set
  End Property

  Public Property PersonaContacto() As String
    Get
      If Not Convert.IsDBNull(Campo("PersonaContacto")) Then
        Return Convert.ToString(Campo("PersonaContacto"))
      End If
      Return ""
    End Get
    Set(ByVal Value As String)
      Campo("PersonaContacto") = Value
    End Set
  End Property
#End Region

  ''' <summary>
  ''' Lists every mapped column of the table, in the order the properties are declared.
  ''' </summary>
  Public Shared Function SQL_Listado() As String
    Dim SQL As String
    ' The literal fragments are concatenated into one string. Each fragment ends with a comma or a
    ' space, so the joined text reads "...PersonaContacto From IFISIO5_Registro_Datos"; removing
    ' that trailing space would produce "PersonaContactoFrom". Every column is qualified with the
    ' table name, which keeps it unambiguous if this text is extended with a join.
    SQL = _
    "Select IFISIO5_Registro_Datos.ID," & _
    "IFISIO5_Registro_Datos.RazonSocial," & _
    "IFISIO5_Registro_Datos.NombreComercial," & _
    "IFISIO5_Registro_Datos.CIF," & _
    "IFISIO5_Registro_Datos.Direccion," & _
    "IFISIO5_Registro_Datos.Poblacion," & _
    "IFISIO5_Registro_Datos.Provincia," & _
    "IFISIO5_Registro_Datos.CodigoPostal," & _
    "IFISIO5_Registro_Datos.Pais," & _
    "IFISIO5_Registro_Datos.Telefono1," & _
    "IFISIO5_Registro_Datos.Telefono2," & _
    "IFISIO5_Registro_Datos.Telefono3," & _
    "IFISIO5_Registro_Datos.FAX," & _
    "IFISIO5_Registro_Datos.Email," & _
    "IFISIO5_Registro_Datos.Web," & _
    "IFISIO5_Registro_Datos.PersonaContacto " & _
    "From IFISIO5_Registro_Datos"

    ' There is no WHERE or ORDER BY. Executing the returned text yields all rows in whatever order
    ' the server chooses, and nothing is run here.
    Return SQL
  End Function

 
End Class
End Namespace
