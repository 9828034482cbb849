' Wraps the IFISIO5_Registro table on the ConexConfSQL connection: typed properties read and write
' columns through Campo, and the query methods build SQL text, pass it to ConsultaSQL and return
' its Boolean result unchanged. Nullable columns are read behind an IsDBNull check that
' substitutes "", 0, False, the default Date or a fixed port, while a few columns are converted
' with no such check. SiguienteNumero reads Campo(0) straight after ConsultaSQL, so Campo reads
' from the result of the most recent query; run a selecting method before reading the properties.
Imports ElreVo.BD

Namespace Tablas.Remoto
Public Class IFISIO5_Registro
  Inherits TablaBD_SQL

  Public Sub New()
    MyBase.new("IFISIO5_Registro", ConexConfSQL)
  End Sub

#Region " Campos de la tabla "

  ''' <summary>
  ''' ID, EjecucionesRestantes, SoporteContratado, MaximoPuestosRed and MaximoEmpresas are converted
  ''' without an IsDBNull check, so a null in any of those columns makes its getter throw
  ''' InvalidCastException.
  ''' </summary>
  Public Property ID() As Int32
    Get
      Return Convert.ToInt32(Campo("ID"))
    End Get
    Set(ByVal Value As Int32)
      Campo("ID") = Value
    End Set
  End Property

  Public Property NumeroSerie() As String
    Get
      Return Convert.ToString(Campo("NumeroSerie"))
    End Get
    Set(ByVal Value As String)
      Campo("NumeroSerie") = Value
    End Set
  End Property

  Public Property CodigoActivacion() As String
    Get
      ' A null activation code comes back as an empty string, so callers cannot tell an empty code
      ' from a missing one.
      If Not Convert.IsDBNull(Campo("CodigoActivacion")) Then
        Return Convert.ToString(Campo("CodigoActivacion"))
      Else
        Return ""
      End If
    End Get
    Set(ByVal Value As String)
      Campo("CodigoActivacion") = Value
    End Set
  End Property

  ''' <summary>
  ''' Needed because FechaRegistro returns the default Date for a null column, which looks the same
  ''' as a stored Date.MinValue; check this first whenever a missing registration date matters.
  ''' </summary>
  Public ReadOnly Property HayFechaRegistro() As Boolean
    Get
      If Not Convert.IsDBNull(Campo("FechaRegistro")) Then
        Return True
      Else
        Return False
      End If
    End Get
  End Property
  Public Property FechaRegistro() As Date
    Get
      If Not Convert.IsDBNull(Campo("FechaRegistro")) Then
        Return Convert.ToDateTime(Campo("FechaRegistro"))
      Else
        ' An uninitialised Date equals Date.MinValue; FechaTopeRegistro, SoporteFechaCaducidad and
        ' UltimaEjecucion use the same fallback.
        Dim d As Date
        Return d
      End If
    End Get
    Set(ByVal Value As Date)
      Campo("FechaRegistro") = Value
    End Set
  End Property
  Public Property FechaTopeRegistro() As Date
    Get
      If Not Convert.IsDBNull(Campo("FechaTopeRegistro")) Then
        Return Convert.ToDateTime(Campo("FechaTopeRegistro"))
      Else
        Dim d As Date
        Return d
      End If
    End Get
    Set(ByVal Value As Date)
      Campo("FechaTopeRegistro") = Value
    End Set
  End Property

  Public Property EjecucionesRestantes() As Int32
    Get
      Return Convert.ToInt32(Campo("EjecucionesRestantes"))
    End Get
    Set(ByVal Value As Int32)
      Campo("EjecucionesRestantes") = Value
    End Set
  End Property

  ''' <summary>
  ''' Null reads as False here, and the same holds for Facturado, Instalado, ContraclaveGenerada and
  ''' Actualizacion4_5.
  ''' </summary>
  Public Property EjecucionesRestantes_Aviso() As Boolean
    Get
      If Not Convert.IsDBNull(Campo("EjecucionesRestantes_Aviso")) Then
        Return Convert.ToBoolean(Campo("EjecucionesRestantes_Aviso"))
      Else
        Return False
      End If
    End Get
    Set(ByVal Value As Boolean)
      Campo("EjecucionesRestantes_Aviso") = Value
    End Set
  End Property

  Public Property SoporteContratado() As Boolean
    Get
      Return Convert.ToBoolean(Campo("SoporteContratado"))
    End Get
    Set(ByVal Value As Boolean)
      Campo("SoporteContratado") = Value
    End Set
  End Property

  Public Property SoporteFechaCaducidad() As Date
    Get
      If Not Convert.IsDBNull(Campo("SoporteFechaCaducidad")) Then
        Return Convert.ToDateTime(Campo("SoporteFechaCaducidad"))
      Else
        Dim d As Date
        Return d
      End If
    End Get
    Set(ByVal Value As Date)
      Campo("SoporteFechaCaducidad") = Value
    End Set
  End Property

  Public Property NumeroSerieProcesador() As String
    Get
      If Not Convert.IsDBNull(Campo("NumeroSerieProcesador")) Then
        Return Convert.ToString(Campo("NumeroSerieProcesador"))
      Else
        Return ""
      End If
    End Get
    Set(ByVal Value As String)
      Campo("NumeroSerieProcesador") = Value
    End Set
  End Property

  Public Property NumeroSeriePlacaBase() As String
    Get
      If Not Convert.IsDBNull(Campo("NumeroSeriePlacaBase")) Then
        Return Convert.ToString(Campo("NumeroSeriePlacaBase"))
      Else
        Return ""
      End If
    End Get
    Set(ByVal Value As String)
      Campo("NumeroSeriePlacaBase") = Value
    End Set
  End Property

  Public Property MaximoPuestosRed() As Int32
    Get
      Return Convert.ToInt32(Campo("MaximoPuestosRed"))
    End Get
    Set(ByVal Value As Int32)
      Campo("MaximoPuestosRed") = Value
    End Set
  End Property
  Public Property MaximoEmpresas() As Int32
    Get
      Return Convert.ToInt32(Campo("MaximoEmpresas"))
    End Get
    Set(ByVal Value As Int32)
      Campo("MaximoEmpresas") = Value
    End Set
  End Property

  ''' <summary>
  ''' A null count reads as 0 here and in Empresas, unlike MaximoPuestosRed and MaximoEmpresas,
  ''' which have no null fallback.
  ''' </summary>
  Public Property PuestosRed() As Int32
    Get
      If Not Convert.IsDBNull(Campo("PuestosRed")) Then
        Return Convert.ToInt32(Campo("PuestosRed"))
      Else
        Return 0
      End If
    End Get
    Set(ByVal Value As Int32)
      Campo("PuestosRed") = Value
    End Set
  End Property
  Public Property Empresas() As Int32
    Get
      If Not Convert.IsDBNull(Campo("Empresas")) Then
        Return Convert.ToInt32(Campo("Empresas"))
      Else
        Return 0
      End If
    End Get
    Set(ByVal Value As Int32)
      Campo("Empresas") = Value
    End Set
  End Property

  Public Property Facturado() As Boolean
    Get
      If Not Convert.IsDBNull(Campo("Facturado")) Then
        Return Convert.ToBoolean(Campo("Facturado"))
      Else
        Return False
      End If
    End Get
    Set(ByVal Value As Boolean)
      Campo("Facturado") = Value
    End Set
  End Property

  Public Property Instalado() As Boolean
    Get
      If Not Convert.IsDBNull(Campo("Instalado")) Then
        Return Convert.ToBoolean(Campo("Instalado"))
      Else
        Return False
      End If
    End Get
    Set(ByVal Value As Boolean)
      Campo("Instalado") = Value
    End Set
  End Property

  Public Property ContraclaveGenerada() As Boolean
    Get
      If Not Convert.IsDBNull(Campo("ContraclaveGenerada")) Then
        Return Convert.ToBoolean(Campo("ContraclaveGenerada"))
      Else
        Return False
      End If
    End Get
    Set(ByVal Value As Boolean)
      Campo("ContraclaveGenerada") = Value
    End Set
  End Property
  Public Property ContraclaveGenerada_Valor() As String
    Get
      If Not Convert.IsDBNull(Campo("ContraclaveGenerada_Valor")) Then
        Return Convert.ToString(Campo("ContraclaveGenerada_Valor"))
      Else
        Return ""
      End If
    End Get
    Set(ByVal Value As String)
      Campo("ContraclaveGenerada_Valor") = Value
    End Set
  End Property

  Public Property DireccionIP() As String
    Get
      If Not Convert.IsDBNull(Campo("DireccionIP")) Then
        Return Convert.ToString(Campo("DireccionIP"))
      Else
        Return ""
      End If
    End Get
    Set(ByVal Value As String)
      Campo("DireccionIP") = Value
    End Set
  End Property
  Public Property NombreServidorLOCAL() As String
    Get
      If Not Convert.IsDBNull(Campo("NombreServidorLOCAL")) Then
        Return Convert.ToString(Campo("NombreServidorLOCAL"))
      Else
        Return ""
      End If
    End Get
    Set(ByVal Value As String)
      Campo("NombreServidorLOCAL") = Value
    End Set
  End Property

  Public Property NombreServidorNOIP() As String
    Get
      If Not Convert.IsDBNull(Campo("NombreServidorNOIP")) Then
        Return Convert.ToString(Campo("NombreServidorNOIP"))
      Else
        Return ""
      End If
    End Get
    Set(ByVal Value As String)
      Campo("NombreServidorNOIP") = Value
    End Set
  End Property
  Public Property NumeroPuertoSQLServer() As String
    Get
      If Not Convert.IsDBNull(Campo("NumeroPuertoSQLServer")) Then
        Return Convert.ToString(Campo("NumeroPuertoSQLServer"))
      Else
        ' Falls back to 1433, the default SQL Server TCP port, when no port is stored; the value
        ' stays a string and is never parsed here.
        Return "1433"
      End If
    End Get
    Set(ByVal Value As String)
      Campo("NumeroPuertoSQLServer") = Value
    End Set
  End Property
  Public Property CodigoEmpresa() As String
    Get
      If Not Convert.IsDBNull(Campo("CodigoEmpresa")) Then
        Return Convert.ToString(Campo("CodigoEmpresa"))
      Else
        Return ""
      End If
    End Get
    Set(ByVal Value As String)
      Campo("CodigoEmpresa") = Value
    End Set
  End Property
  ''' <summary>
  ''' Null VersionPrograma and VersionBD both read as 0.
  ''' </summary>
  Public Property VersionPrograma() As Integer
    Get
      If Not Convert.IsDBNull(Campo("VersionPrograma")) Then
        Return Convert.ToInt32(Campo("VersionPrograma"))
      Else
        Return 0
      End If
    End Get
    Set(ByVal Value As Integer)
      Campo("VersionPrograma") = Value
    End Set
  End Property

  Public Property VersionBD() As Integer
    Get
      If Not Convert.IsDBNull(Campo("VersionBD")) Then
        Return Convert.ToInt32(Campo("VersionBD"))
      Else
        Return 0
      End If
    End Get
    Set(ByVal Value As Integer)
      Campo("VersionBD") = Value
    End Set
  End Property

  Public Property Actualizacion4_5() As Boolean
    Get
      If Not Convert.IsDBNull(Campo("Actualizacion4_5")) Then
        Return Convert.ToBoolean(Campo("Actualizacion4_5"))
      Else
        Return False
      End If
    End Get
    Set(ByVal Value As Boolean)
      Campo("Actualizacion4_5") = Value
    End Set
  End Property

  Public Property UltimaEjecucion() As Date
    Get
      If Not Convert.IsDBNull(Campo("UltimaEjecucion")) Then
        Return Convert.ToDateTime(Campo("UltimaEjecucion"))
      Else
        Dim d As Date
        Return d
      End If
    End Get
    Set(ByVal Value As Date)
      Campo("UltimaEjecucion") = Value
    End Set
  End Property

#End Region

  ''' <summary>
  ''' Shared, so it only returns query text and runs nothing; it selects the columns from ID to
  ''' Empresas and leaves out later ones such as Facturado, DireccionIP or VersionBD.
  ''' </summary>
  Public Shared Function SQL_Listado() As String
    Dim SQL As String
    SQL = _
        "Select IFISIO5_Registro.ID," & _
            "IFISIO5_Registro.NumeroSerie," & _
            "IFISIO5_Registro.CodigoActivacion," & _
            "IFISIO5_Registro.FechaRegistro," & _
            "IFISIO5_Registro.FechaTopeRegistro," & _
            "IFISIO5_Registro.EjecucionesRestantes," & _
            "IFISIO5_Registro.EjecucionesRestantes_Aviso," & _
            "IFISIO5_Registro.SoporteContratado," & _
            "IFISIO5_Registro.SoporteFechaCaducidad," & _
            "IFISIO5_Registro.NumeroSerieProcesador," & _
            "IFISIO5_Registro.NumeroSeriePlacaBase," & _
            "IFISIO5_Registro.MaximoPuestosRed," & _
            "IFISIO5_Registro.MaximoEmpresas," & _
            "IFISIO5_Registro.PuestosRed," & _
            "IFISIO5_Registro.Empresas " & _
        "From IFISIO5_Registro"

    Return SQL
  End Function

  ''' <summary>
  ''' The comma join with the ID equality keeps only registrations that have a matching
  ''' IFISIO5_Registro_Datos row. Several columns are renamed (Act, Contraclave, FechaCad,
  ''' Redireccion, PuertoSQL, VP, VBD), so code reading this result by column name must use the
  ''' aliases.
  ''' </summary>
  Public Function ListadoNumerosSerie(ByVal Edicion As String) As Boolean
    Dim strSQL As New System.Text.StringBuilder
    strSQL.Append("Select IFISIO5_Registro.ID,IFISIO5_Registro.NumeroSerie,IFISIO5_Registro.Actualizacion4_5 As Act,IFISIO5_Registro.Instalado,IFISIO5_Registro.FechaRegistro,IFISIO5_Registro.PuestosRed,IFISIO5_Registro.ContraclaveGenerada_Valor as Contraclave,IFISIO5_Registro.SoporteContratado,IFISIO5_Registro.SoporteFechaCaducidad as FechaCad,IFISIO5_Registro_Datos.RazonSocial,IFISIO5_Registro_Datos.NombreComercial,IFISIO5_Registro_Datos.Telefono1,IFISIO5_Registro_Datos.Telefono2,IFISIO5_Registro_Datos.EMail,IFISIO5_Registro_Datos.PersonaContacto,IFISIO5_Registro.DireccionIP,IFISIO5_Registro.NombreServidorNOIP as Redireccion,IFISIO5_Registro.NumeroPuertoSQLServer as PuertoSQL,IFISIO5_Registro.CodigoEmpresa,IFISIO5_Registro.VersionPrograma as VP,IFISIO5_Registro.VersionBD as VBD ")
    strSQL.Append(" From IFISIO5_Registro,IFISIO5_Registro_Datos where IFISIO5_Registro.Id=IFISIO5_Registro_Datos.ID ")
    ' An empty Edicion lists every row, and a Nothing Edicion throws on Length. The filter
    ' compares only the first two characters, so "PL" matches serials starting with PL, and any
    ' value longer than two characters matches nothing.
    If Edicion.Length > 0 Then
      strSQL.Append(" And SubString(NumeroSerie,1,2)='")
      ' Doubling single quotes keeps the value inside the SQL string literal.
      strSQL.Append(Replace(Edicion, "'", "''"))
      strSQL.Append("' ")
    End If
    Return ConsultaSQL(strSQL.ToString)
  End Function

  ''' <summary>
  ''' Applies the same edition filter as ListadoNumerosSerie but reads only IFISIO5_Registro, so
  ''' registrations without a Datos row are included and no contact columns come back. The filter
  ''' starts with Where because there is no join condition to extend.
  ''' </summary>
  Public Function ListadoNumerosSerie2(ByVal Edicion As String) As Boolean
    Dim strSQL As New System.Text.StringBuilder
    strSQL.Append("Select IFISIO5_Registro.ID,IFISIO5_Registro.NumeroSerie,IFISIO5_Registro.Actualizacion4_5 As Act,IFISIO5_Registro.Instalado,IFISIO5_Registro.FechaRegistro,IFISIO5_Registro.PuestosRed,IFISIO5_Registro.ContraclaveGenerada_Valor as Contraclave,IFISIO5_Registro.VersionPrograma as VP,IFISIO5_Registro.VersionBD as VBD From IFISIO5_Registro")
    If Edicion.Length > 0 Then
      strSQL.Append(" Where SubString(NumeroSerie,1,2)='")
      strSQL.Append(Replace(Edicion, "'", "''"))
      strSQL.Append("' ")
    End If
    Return ConsultaSQL(strSQL.ToString)
  End Function

  ''' <summary>
  ''' Reads characters 4 to 7 of the serial numbers under the edition's two-letter prefix (BC, PL or
  ''' PM), takes the largest, and returns it plus one as a string.
  ''' </summary>
  Public Function SiguienteNumero(ByVal Edicion As Enums.EdicionPrograma) As String
    Dim retorno As Int32
    Dim SQL As New System.Text.StringBuilder
    ' MAX compares the substrings as text, which matches numeric order only while every number has
    ' the same width: "0999" ranks below "1000", but "999" would rank above it.
    SQL.Append("select MAX(Substring(NumeroSerie,4,4)) as Numero from IFISIO5_Registro Where Substring(NumeroSerie,1,2)='")
    ' An edition outside these three cases appends nothing, so the filter becomes
    ' Substring(NumeroSerie,1,2)=''.
    Select Case Edicion

      Case Enums.EdicionPrograma.BASIC
        SQL.Append("BC")
      Case Enums.EdicionPrograma.PROFESIONAL
        SQL.Append("PL")
      Case Enums.EdicionPrograma.PREMIUM
        SQL.Append("PM")
    End Select
    SQL.Append("' ")
    ' The Boolean result is ignored; the value is taken from the first column of the result
    ' instead.
    ConsultaSQL(SQL.ToString)
    ' If no serial has the prefix, MAX yields NULL and Convert.ToInt32 of DBNull throws, so
    ' retorno falls back to 5020 and the method returns "5021". Any other read failure takes the
    ' same path.
    Try
      retorno = Convert.ToInt32(Campo(0))
    Catch ex As Exception
      retorno = 5020
    End Try
    ' No zero padding is added: a maximum of "0042" yields "43".
    Return (retorno + 1).ToString
  End Function

  ''' <summary>
  ''' Matches NumeroSerie exactly in the table named by ObtenerNombreTabla and selects every column,
  ''' so all the properties above can be read afterwards.
  ''' </summary>
  Public Function SeleccionarNumeroSerie(ByVal Numero As String) As Boolean
    Dim sqlwhere As New System.Text.StringBuilder
    sqlwhere.Append("Select * from ")
    sqlwhere.Append(ObtenerNombreTabla)
    sqlwhere.Append(" Where NumeroSerie='")
    sqlwhere.Append(Replace(Numero, "'", "''"))
    sqlwhere.Append("' ")
    Return ConsultaSQL(sqlwhere.ToString)

  End Function

  ''' <summary>
  ''' Works like SeleccionarNumeroSerie but matches on CodigoEmpresa; the argument is compared as
  ''' text with its quotes doubled.
  ''' </summary>
  Public Function SeleccionarEmpresa(ByVal Numero As String) As Boolean
    Dim sqlwhere As New System.Text.StringBuilder
    sqlwhere.Append("Select * from ")
    sqlwhere.Append(ObtenerNombreTabla)
    sqlwhere.Append(" Where CodigoEmpresa='")
    sqlwhere.Append(Replace(Numero, "'", "''"))
    sqlwhere.Append("' ")
    Return ConsultaSQL(sqlwhere.ToString)

  End Function

End Class
End Namespace
