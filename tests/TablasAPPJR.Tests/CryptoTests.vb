' L44: stored user passwords go through TablasAPP.Crypto (Usuarios_Cuentas.ClaveUsuario).
Public Class CryptoTests

    ''' <summary>
    ''' Each call builds a new Rijndael cipher with the given key and a fixed IV, so the round trip
    ''' shares nothing between instances except the key and IV strings.
    ''' </summary>
    Private Shared Function Cifrador(clave As String) As TablasAPP.Crypto
        Dim c As New TablasAPP.Crypto(TablasAPP.Crypto.CryptoProvider.Rijndael)
        c.Key = clave
        c.IV = "vector de prueba"
        Return c
    End Function

    <Fact>
    Public Sub L44_Password_RoundTripsThroughTheCipher_AndOtherKeysReadNothing()
        Dim cifrada = Cifrador("clave de prueba").CifrarCadena("contraseña1")
        Assert.NotEqual("contraseña1", cifrada)
        Assert.Equal("contraseña1", Cifrador("clave de prueba").DescifrarCadena(cifrada))
        ' A wrong key yields an empty string rather than an exception, and an empty input also
        ' gives an empty string.
        Assert.Equal("", Cifrador("otra clave").DescifrarCadena(cifrada))
        Assert.Equal("", Cifrador("clave de prueba").DescifrarCadena(""))
    End Sub
End Class
