Imports System.Security.Cryptography
Imports System.Text
Namespace Global.TablasAPP
''' <summary>
''' String cipher used for activation codes and stored passwords: CifrarCadena gives Base64 text,
''' DescifrarCadena turns it back. Key and IV are text; their UTF-8 bytes are padded with spaces or
''' cut to the sizes the provider takes.
''' </summary>
Public Class Crypto

    Public Enum CryptoProvider
        Rijndael
    End Enum

    Private pProveedor As CryptoProvider
    Public Key As String = ""
    Public IV As String = ""

    Public Sub New(ByVal Proveedor As CryptoProvider)
        pProveedor = Proveedor
    End Sub

    Private Function CrearAlgoritmo() As SymmetricAlgorithm
        Dim Alg As SymmetricAlgorithm = New RijndaelManaged()
        Dim k As Byte() = Encoding.UTF8.GetBytes(Key)
        Dim Largo As Integer = 32
        For Each Tam As Integer In New Integer() {16, 24, 32}
            If k.Length <= Tam Then Largo = Tam : Exit For
        Next
        Alg.Key = Ajustar(k, Largo)
        Alg.IV = Ajustar(Encoding.UTF8.GetBytes(IV), Alg.BlockSize \ 8)
        Return Alg
    End Function

    Private Shared Function Ajustar(ByVal Datos As Byte(), ByVal Largo As Integer) As Byte()
        Dim r(Largo - 1) As Byte
        For i As Integer = 0 To Largo - 1
            r(i) = If(i < Datos.Length, Datos(i), CByte(32))
        Next
        Return r
    End Function

    Public Function CifrarCadena(ByVal Cadena As String) As String
        Using Alg As SymmetricAlgorithm = CrearAlgoritmo(), Cif As ICryptoTransform = Alg.CreateEncryptor()
            Dim b As Byte() = Encoding.UTF8.GetBytes(If(Cadena, ""))
            Return Convert.ToBase64String(Cif.TransformFinalBlock(b, 0, b.Length))
        End Using
    End Function

    ''' <summary>
    ''' Empty text or text that is not a cipher of this Key and IV gives "".
    ''' </summary>
    Public Function DescifrarCadena(ByVal Cadena As String) As String
        If String.IsNullOrEmpty(Cadena) Then Return ""
        Try
            Using Alg As SymmetricAlgorithm = CrearAlgoritmo(), Des As ICryptoTransform = Alg.CreateDecryptor()
                Dim b As Byte() = Convert.FromBase64String(Cadena)
                Return Encoding.UTF8.GetString(Des.TransformFinalBlock(b, 0, b.Length))
            End Using
        Catch ex As FormatException
            Return ""
        Catch ex As CryptographicException
            Return ""
        End Try
    End Function
End Class
End Namespace
