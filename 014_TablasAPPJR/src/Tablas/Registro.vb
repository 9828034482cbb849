Option Explicit On
Option Strict On

Imports ElreVo.BD
Imports System.Security.Cryptography

Namespace Tablas

''' <summary>
''' Maps one row of the Registro table, opened through FuncionesBD.ConexionSQL, onto typed
''' properties that read and write the row's columns through the inherited Campo member. Getters for
''' nullable columns turn DBNull into an empty string, zero, False or an empty Date, while the
''' others convert the stored value directly and expect it to be present. The activation members
''' derive a code from NumeroSerie with a Rijndael Crypto object built from a fixed key and IV, so
''' issuing a code and checking one agree only while both use the same key, IV and serial. The
''' program edition is read from the first two characters of NumeroSerie.
''' </summary>
Public Class Registro
    Inherits ElreVo.BD.TablaBD_SQL

    Public Sub New()
        MyBase.New("Registro", FuncionesBD.ConexionSQL)
    End Sub


    ''' <summary>
    ''' Selects every mapped column, qualified with the table name, with no WHERE or ORDER BY, so
    ''' callers append any filter or sort themselves.
    ''' </summary>
    Public Shared Function SQL_Listado() As String
        Dim SQL As String = "Select " & "Registro.ID,Registro.NumeroSerie,Registro.CodigoActivacion,Registro.FechaRegistro,Registro.FechaTopeRegistro,Registro.EjecucionesRestantes,Registro.EjecucionesRestantes_Aviso,Registro.SoporteContratado,Registro.SoporteFechaCaducidad,Registro.NumeroSerieProcesador,Registro.NumeroSeriePlacaBase,Registro.MaximoPuestosRed,Registro.MaximoEmpresas,Registro.PuestosRed,Registro.Empresas" & " From Registro"
        Return SQL
    End Function


#Region "Propiedades Autoincluidas"

    ''' <summary>
    ''' Shadows hides the base class member named ID, so code holding this object typed as
    ''' TablaBD_SQL reaches the base member instead of this property.
    ''' </summary>
    Public Shadows Property ID() As Integer
        Get
            ' There is no DBNull check here, and Convert.ToInt32 throws on DBNull, so the column
            ' must hold a value; the same holds for EjecucionesRestantes, MaximoPuestosRed and
            ' MaximoEmpresas.
            Return Convert.ToInt32(Campo("ID"))
        End Get
        Set(ByVal Value As Integer)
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
            If Not IsDBNull(Campo("CodigoActivacion")) Then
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
    ''' Lets callers tell a missing registration date apart from the Date.MinValue that
    ''' FechaRegistro returns for DBNull.
    ''' </summary>
    Public ReadOnly Property HayFechaRegistro() As Boolean
        Get
            If Not IsDBNull(Campo("FechaRegistro")) Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
    Public Property FechaRegistro() As Date
        Get
            If Not IsDBNull(Campo("FechaRegistro")) Then
                Return Convert.ToDateTime(Campo("FechaRegistro"))
            Else
                ' Nothing assigned to a Date yields Date.MinValue rather than a null, so callers
                ' cannot see the difference from this getter alone.
                Return Nothing
            End If
        End Get
        Set(ByVal Value As Date)
            Campo("FechaRegistro") = Value
        End Set
    End Property

    Public Property FechaTopeRegistro() As Date
        Get
            If Not IsDBNull(Campo("FechaTopeRegistro")) Then
                Return Convert.ToDateTime(Campo("FechaTopeRegistro"))
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As Date)
            Campo("FechaTopeRegistro") = Value
        End Set
    End Property

    Public Property EjecucionesRestantes() As Integer
        Get
            Return Convert.ToInt32(Campo("EjecucionesRestantes"))
        End Get
        Set(ByVal Value As Integer)
            Campo("EjecucionesRestantes") = Value
        End Set
    End Property

    ''' <summary>
    ''' Unlike SoporteContratado, a DBNull here reads as False instead of throwing.
    ''' </summary>
    Public Property EjecucionesRestantes_Aviso() As Boolean
        Get
            If Not IsDBNull(Campo("EjecucionesRestantes_Aviso")) Then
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
            ' Convert.ToBoolean throws on DBNull, so this column must always be filled.
            Return Convert.ToBoolean(Campo("SoporteContratado"))
        End Get
        Set(ByVal Value As Boolean)
            Campo("SoporteContratado") = Value
        End Set
    End Property

    Public Property SoporteFechaCaducidad() As Date
        Get
            If Not IsDBNull(Campo("SoporteFechaCaducidad")) Then
                Return Convert.ToDateTime(Campo("SoporteFechaCaducidad"))
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As Date)
            Campo("SoporteFechaCaducidad") = Value
        End Set
    End Property


    Public Property NumeroSerieProcesador() As String
        Get
            If Not IsDBNull(Campo("NumeroSerieProcesador")) Then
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
            If Not IsDBNull(Campo("NumeroSeriePlacaBase")) Then
                Return Convert.ToString(Campo("NumeroSeriePlacaBase"))
            Else
                Return ""
            End If
        End Get
        Set(ByVal Value As String)
            Campo("NumeroSeriePlacaBase") = Value
        End Set
    End Property


#Region "Suscripcion"

    Public Property MaximoPuestosRed() As Integer
        Get
            Return Convert.ToInt32(Campo("MaximoPuestosRed"))
        End Get
        Set(ByVal Value As Integer)
            Campo("MaximoPuestosRed") = Value
        End Set
    End Property

    Public Property MaximoEmpresas() As Integer
        Get
            Return Convert.ToInt32(Campo("MaximoEmpresas"))
        End Get
        Set(ByVal Value As Integer)
            Campo("MaximoEmpresas") = Value
        End Set
    End Property

    ''' <summary>
    ''' A null count reads as 0, while the matching maximums above have no such fallback.
    ''' </summary>
    Public Property PuestosRed() As Integer
        Get
            If Not IsDBNull(Campo("PuestosRed")) Then
                Return Convert.ToInt32(Campo("PuestosRed"))
            Else
                Return 0
            End If
        End Get
        Set(ByVal Value As Integer)
            Campo("PuestosRed") = Value
        End Set
    End Property

    Public Property Empresas() As Integer
        Get
            If Not IsDBNull(Campo("Empresas")) Then
                Return Convert.ToInt32(Campo("Empresas"))
            Else
                Return 0
            End If
        End Get
        Set(ByVal Value As Integer)
            Campo("Empresas") = Value
        End Set
    End Property


#End Region

#End Region


#Region "Otras funciones de la tabla"

    Public ReadOnly Property ObtenerCodigoDeActivacion() As String
        Get
            ' A new Crypto object is built on each read, with Key and IV set before CifrarCadena;
            ' ComprobarCodigoDeActivacion repeats the same two values and they must stay
            ' identical, or codes issued here never validate there.
            Dim c As Crypto = New Crypto(Crypto.CryptoProvider.Rijndael)
            c.Key = "<CLAVE_CIFRADO>"
            c.IV = "<VECTOR_INICIO>"
            Return c.CifrarCadena(Me.NumeroSerie)
        End Get
    End Property


    Public ReadOnly Property ComprobarCodigoDeActivacion() As Enums.RespuestaActivacion
        Get
            ' An empty code, including a DBNull column since CodigoActivacion returns "" for it,
            ' counts as not activated before any encryption runs.
            If Me.CodigoActivacion.Length = 0 Then Return Enums.RespuestaActivacion.NO_ACTIVADO
            Dim c As Crypto = New Crypto(Crypto.CryptoProvider.Rijndael)
            c.Key = "<CLAVE_CIFRADO>"
            c.IV = "<VECTOR_INICIO>"
            ' Recomputes the code from the current NumeroSerie and compares with exact,
            ' case-sensitive string equality, so changing NumeroSerie after activation makes a
            ' stored code return CLAVE_INCORRECTA.
            If c.CifrarCadena(Me.NumeroSerie) = Me.CodigoActivacion Then
                Return Enums.RespuestaActivacion.ACTIVACION_OK
            Else
                Return Enums.RespuestaActivacion.CLAVE_INCORRECTA
            End If

        End Get
    End Property

    Public ReadOnly Property EdicionPrograma() As Enums.EdicionPrograma
        Get
            ' Substring(0, 2) throws ArgumentOutOfRangeException when NumeroSerie has fewer than
            ' two characters, and the case match is case-sensitive: "PM1234" gives PREMIUM, but
            ' "pm1234" matches no case. Any unmatched prefix leaves the Select without a Return,
            ' so the property yields the default value of Enums.EdicionPrograma.
            Select Case Me.NumeroSerie.Substring(0, 2)
                Case "BC"
                    Return Enums.EdicionPrograma.BASIC
                Case "PL"
                    Return Enums.EdicionPrograma.PROFESIONAL
                Case "PM"
                    Return Enums.EdicionPrograma.PREMIUM
            End Select

        End Get
    End Property

#End Region


End Class

End Namespace
