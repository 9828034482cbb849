''' <summary>
''' Builds and checks license serial numbers that carry a check letter. To get that letter, a text
''' is turned into digits (letters become their character codes, other characters are dropped). The
''' first eight digits are then reduced mod 23 to pick a character from a fixed 23-letter table. A
''' standalone serial has 7 characters: a two-letter edition, the check letter and a four-character
''' number. Network serials put the letter first, followed by the serial and the workstation id.
''' pNumeroSerie is the shared state: the constructor or ObtenerNumeroCompleto sets it, and
''' Comprobar, ObtenerEdicion and the activation-code methods read it. Activation codes are the
''' stored serial encrypted with Rijndael through TablasAPP.Crypto.
''' </summary>
Public Class Licencias
    Private pNumeroSerie As String
    Private pEdicion As String
    Private pNumero As String
    Private pLetra As String

    Public Sub New(ByVal Numero As String) 'Comprobar licencia con número de serie
        Me.pNumeroSerie = Numero
    End Sub

    Public Sub New() 'Obtener licencia para número de serie

        pNumeroSerie = ""
    End Sub


    Public Function CalculaLetra(ByVal NIF As String) As String

        'El NIF debe ser enviado sin la Letra de control

        Dim sNIF As String
        ' Only the first 8 characters count, so longer inputs share a letter whenever they share a
        ' prefix. The Mod forces a numeric conversion, so any non-digit text throws.
        If Len(NIF.Trim) >= 8 Then
            sNIF = Mid(NIF.Trim, 1, 8)
        Else
            sNIF = NIF.Trim
        End If


        Dim sLetra As String
        ' Example: "66670001" mod 23 is 17, so the 18th character of the table is returned.
        sLetra = Mid("TRWAGMYFPDXBNJZSQVHLCKE", 1 + (sNIF Mod 23), 1)

        Return sLetra

    End Function

    ''' <summary>
    ''' Keeps digits, replaces each letter with its character code in decimal and drops everything
    ''' else. Example: "BC0001" becomes "66670001".
    ''' </summary>
    Private Function ObtenerNumeroCadena(ByVal Texto As String) As String
        Dim b As New Text.StringBuilder

        For n As Integer = 0 To Texto.Length - 1
            If Char.IsLetter(Texto(n)) = True Then
                b.Append(Asc(Texto(n)).ToString)
            ElseIf Char.IsDigit((Texto(n))) = True Then
                b.Append(Texto(n))
            End If
        Next
        Return b.ToString

    End Function

    ''' <summary>
    ''' Assumes at least 7 characters: 2 for the edition, 1 for the letter and 4 for the number.
    ''' Shorter serials make Substring throw.
    ''' </summary>
    Private Sub Descomponer()
        pEdicion = pNumeroSerie.Substring(0, 2)
        pLetra = pNumeroSerie.Substring(2, 1)
        pNumero = pNumeroSerie.Substring(3, 4)
    End Sub

    ''' <summary>
    ''' The length check comes before Descomponer, so the Substring calls cannot fail here.
    ''' </summary>
    Public Function Comprobar() As Boolean

        'Comprobacion longitud
        If pNumeroSerie.Length <> 7 Then
            Return False
        End If

        'Descomponer numero de Serie
        Descomponer()

        'Comprobacion letra
        Dim Letra As String
        ' Recomputes the letter from edition plus number and compares it with the stored letter,
        ' case-sensitively.
        Letra = Me.CalculaLetra(Me.ObtenerNumeroCadena(pEdicion & pNumero))
        If Letra = pLetra Then
            Return True
        End If

        Return False
    End Function

    Public Function ObtenerNumeroCompleto(ByVal Edicion As String, ByVal Numero As String) As String
        Dim letra As String = Me.CalculaLetra(Me.ObtenerNumeroCadena(Edicion & Numero))
        pNumeroSerie = Edicion & letra & Numero
        Return pNumeroSerie
    End Function

    Public Function ObtenerNumeroCompletoRED(ByVal NumeroSerie As String, ByVal idPuesto As Integer) As String

        ' The letter goes in front, so ComprobarLicenciaRed can find it at position 0.
        ' pNumeroSerie is also overwritten.
        Dim letra As String = Me.CalculaLetra(Me.ObtenerNumeroCadena(NumeroSerie & idPuesto.ToString))
        pNumeroSerie = letra & NumeroSerie & idPuesto.ToString

        Return pNumeroSerie
    End Function
    Public Function ComprobarLicenciaRed(ByVal NumeroSeriePuesto As String) As Boolean
        Dim Letra As String


        ' Recomputes from everything after the first character and compares it with that first
        ' character.
        Letra = Me.CalculaLetra(Me.ObtenerNumeroCadena(NumeroSeriePuesto.Substring(1)))

        If Letra = NumeroSeriePuesto.Substring(0, 1) Then
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Needs at least 4 characters. The result is one letter from the first four characters, one
    ''' from the whole code, then the whole code converted to digits.
    ''' </summary>
    Public Function ObtenerContraClave(ByVal Codigo As String) As String
        Dim L1 As String
        Dim L2 As String

        Dim s1 As String = Me.ObtenerNumeroCadena(Codigo.Substring(0, 4))
        Dim s2 As String = Me.ObtenerNumeroCadena(Codigo)

        L1 = CalculaLetra(s1)
        L2 = CalculaLetra(s2)

        Return L1 & L2 & Me.ObtenerNumeroCadena(Codigo)
    End Function

    ''' <summary>
    ''' Calls Descomponer without a length check. An edition other than BC, PL or PM falls through
    ''' with no Return, so the enum's default value is returned.
    ''' </summary>
    Public Function ObtenerEdicion() As FormsBase.enums.EdicionPrograma
        Me.Descomponer()

        Select Case pEdicion
            Case "BC"
                Return enums.EdicionPrograma.BASIC
            Case "PL"
                Return enums.EdicionPrograma.PROFESIONAL
            Case "PM"
                Return enums.EdicionPrograma.PREMIUM
        End Select

    End Function

    Public Shared Function LetrasEdicion(ByVal Edicion As TablasAPP.JR.Tablas.Enums.EdicionPrograma) As String
        Select Case Edicion

            Case TablasAPP.JR.Tablas.Enums.EdicionPrograma.BASIC
                Return "BC"
            Case TablasAPP.JR.Tablas.Enums.EdicionPrograma.PROFESIONAL
                Return "PL"
            Case TablasAPP.JR.Tablas.Enums.EdicionPrograma.PREMIUM
                Return "PM"
            Case Else
                Return ""
        End Select

    End Function

    ''' <summary>
    ''' The result depends only on pNumeroSerie, so set the serial through a constructor or
    ''' ObtenerNumeroCompleto first.
    ''' </summary>
    Public Function ObtenerCodigoActivacion() As String

        Dim x As New TablasAPP.Crypto(TablasAPP.Crypto.CryptoProvider.Rijndael)
        x.Key = "KEY_PLACEHOLDER"
        x.IV = "IV_PLACEHOLDER"

        Dim s As String = x.CifrarCadena(Me.pNumeroSerie)

        Return s
    End Function

    Public Function ComprobarCodigoActivacion(ByVal Codigo As String) As Boolean
        Dim s As String = ""
        Dim x As New TablasAPP.Crypto(TablasAPP.Crypto.CryptoProvider.Rijndael)
        x.Key = "KEY_PLACEHOLDER"
        x.IV = "IV_PLACEHOLDER"

        ' Valid only if decrypting Codigo gives back exactly the serial held by this instance.
        s = x.DescifrarCadena(Codigo)

        If s = pNumeroSerie Then
            Return True
        End If

        Return False
    End Function

    Public Shared Function Desencriptar(ByVal Cadena As String) As String
        Dim s As String = ""
        Dim x As New TablasAPP.Crypto(TablasAPP.Crypto.CryptoProvider.Rijndael)
        x.Key = "KEY_PLACEHOLDER"
        x.IV = "IV_PLACEHOLDER"

        s = x.DescifrarCadena(Cadena)
        Return s
    End Function
End Class
