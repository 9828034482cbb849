' Maps the Paises table, keyed by the text code CodPais, with letters, name, currency, dialling
' prefix and an EU membership flag. Listing queries come from the two SQL_Listado overloads and
' from ListadoPaisesUE and ListadoPaisesNoUE. The last two run their query through ConsultaSQL and
' return its Boolean. ObtenerRegistro copies the loaded row into a Pais record.
Imports System.Text
Imports ElreVo.BD
Imports TablasAPP.JR.Registros

Namespace Tablas
Public Class Paises
    Inherits TablaBD_SQL


#Region "... TABLA SQL ..."

    Public Sub New()
        MyBase.New("Paises", FuncionesBD.ConexionSQL)
    End Sub

#End Region

#Region " CÓDIGO"

    Public Property CodPais() As String
        Get
            Return Convert.ToString(MyBase.Campo("CodPais"))
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("CodPais") = Value
        End Set
    End Property

#End Region

    Public Property Letras() As String
        Get
            Return Convert.ToString(MyBase.Campo("Letras"))
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("Letras") = Value
        End Set
    End Property


    Public Property Nombre() As String
        Get
            Return Convert.ToString(MyBase.Campo("Nombre"))
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("Nombre") = Value
        End Set
    End Property


    Public Property Divisa() As String
        Get
            Return Convert.ToString(MyBase.Campo("Divisa"))
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("Divisa") = Value
        End Set
    End Property


    Public Property PrefijoTelefonico() As String
        Get
            Return Convert.ToString(MyBase.Campo("PrefijoTelefonico"))
        End Get
        Set(ByVal Value As String)
            MyBase.Campo("PrefijoTelefonico") = Value
        End Set
    End Property


    Public Property PerteneceUE() As Boolean
        Get
            Return Convert.ToBoolean(MyBase.Campo("PerteneceUE"))
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Campo("PerteneceUE") = Value
        End Set
    End Property


#Region " CONSULTAS SQL"


    ''' <summary>
    ''' Returns CodPais aliased as Codigo. The filtered overload below writes its own SELECT and
    ''' returns the column as CodPais, so callers see different column names depending on the
    ''' overload they use.
    ''' </summary>
    Public Shared Function SQL_Listado() As String
        SQL_Listado = "Select Paises.CodPais as Codigo,Paises.Nombre,Paises.Letras,Paises.PrefijoTelefonico From Paises"
    End Function

    ''' <summary>
    ''' An empty Campo returns the unfiltered query. Otherwise the bracket-quoted column is compared
    ''' with LIKE '%text%' or with equality, with single quotes in Texto doubled. For example, Campo
    ''' "Nombre", Texto "Fr" and BuscarLike False give "... From Paises  WHERE [Nombre]='Fr' ".
    ''' </summary>
    Public Shared Function SQL_Listado(ByVal Campo As String, ByVal Texto As String, ByVal BuscarLike As Boolean) As String

        Dim SQL As StringBuilder
        SQL = New StringBuilder
        SQL.Append("Select Paises.CodPais,Paises.Nombre,Paises.Letras,Paises.PrefijoTelefonico From Paises ")
        If Campo.Length > 0 Then
            SQL.Append(" WHERE ")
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

        SQL_Listado = SQL.ToString
    End Function

    ''' <summary>
    ''' Trims each dot-separated part, removes one surrounding pair of brackets, doubles any ]
    ''' inside and re-brackets it, so "Paises.Nombre" becomes "[Paises].[Nombre]".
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

    Public Function ObtenerRegistro() As Pais
        Dim Reg As Pais
        Reg.CodPais = Me.CodPais
        Reg.Letras = Me.Letras
        Reg.Nombre = Me.Nombre
        Reg.Divisa = Me.Divisa
        Reg.PrefijoTelefonico = Me.PrefijoTelefonico
        Reg.PerteneceUE = Me.PerteneceUE
        ObtenerRegistro = Reg
    End Function

    ''' <summary>
    ''' Obtiene un listado de los países que pertenecen a la unión europea
    ''' </summary>
    Public Function ListadoPaisesUE(ByVal QuitarEspaña As Boolean) As Boolean
        ' Compares the flag with 1 and sorts by Nombre. With QuitarEspaña set, the row whose
        ' CodPais is '00062' is also left out.
        Dim SQL As StringBuilder
        SQL = New StringBuilder
        SQL.Append("Select * from ")
        SQL.Append(ObtenerNombreTabla)
        SQL.Append(" Where PerteneceUE=1 ")
        ' The leading and trailing spaces keep the fragments apart, giving "... Where
        ' PerteneceUE=1  And CodPais<>'00062'  Order by Nombre".
        If QuitarEspaña Then SQL.Append(" And CodPais<>'00062' ")
        SQL.Append(" Order by Nombre")

        ListadoPaisesUE = ConsultaSQL(SQL.ToString)
    End Function

    ''' <summary>
    ''' Obtiene un listado de los países que No pertenecen a la unión europea
    ''' </summary>
    Public Function ListadoPaisesNoUE() As Boolean
        ' Takes only rows with PerteneceUE=0. A NULL flag matches neither this query nor
        ' ListadoPaisesUE, because NULL compares equal to neither 0 nor 1.
        Dim SQL As StringBuilder
        SQL = New StringBuilder
        SQL.Append("Select * from ")
        SQL.Append(ObtenerNombreTabla)
        SQL.Append(" Where PerteneceUE=0 ")
        SQL.Append(" Order by Nombre")

        ListadoPaisesNoUE = ConsultaSQL(SQL.ToString)
    End Function

End Class
End Namespace
