' Stores three kinds of card record as dot-separated text closed by "*": vouchers ("BON"),
' attendance ("TCA") and users ("USU"). Each record is written with EscribirDatos at 32 and read
' with LeerDatos(32, 100). Each class pairs an EscribirDatos that builds the text with a LeerDatos
' that splits it back into a record object. When the expected tag is absent, the returned object
' has Tipo "***". GrabarTarjetaBono and GrabarTarjetaUsuario first need an established context and
' a connected card, then pass the PIN step, then write.
Imports TChip
Imports TablasAPP
Imports ElreVo
Namespace Tarjetas


    Public Class TarjetaBono

        ''' <summary>
        ''' Traced example: "BON.7.10.3.N.&lt;date&gt;*" gives Tipo "BON", CodigoBono "7",
        ''' NumeroSesiones 10, SesionesUsadas 3 and Caduca False, then FechaCaducidad from the sixth
        ''' field.
        ''' </summary>
        Public Shared Function LeerDatos(ByRef tarjeta As TChip.Tarjeta) As TTarjetaBono
            Dim Resultado As New TTarjetaBono
            Dim TR As Boolean = True
            Dim Sql As New Text.StringBuilder

            Dim SNR As String = ""
            Dim contador As Integer = 0

            SNR = tarjeta.LeerDatos(32, 100)

            ' The tag may appear anywhere in the text read, not only at its start; on a miss,
            ' every field except Tipo keeps its default.
            If Not SNR.Contains("BON") Then
                Resultado.Tipo = "***"
                Return Resultado
            End If

            ' Keeps the text before the first "*"; if there is no "*", IndexOf returns -1 and
            ' Substring throws ArgumentOutOfRangeException.
            SNR = SNR.Substring(0, SNR.IndexOf("*"))

            ' Fewer than six fields throw IndexOutOfRangeException, and non-numeric session counts
            ' make Convert.ToInt32 throw FormatException, so a code containing "." shifts every
            ' later field.
            Dim Campos() As String = SNR.ToString.Split(CChar("."))
            Resultado.Tipo = Campos(0)
            Resultado.CodigoBono = Campos(1)
            Resultado.NumeroSesiones = Convert.ToInt32(Campos(2))
            Resultado.SesionesUsadas = Convert.ToInt32(Campos(3))
            ' Only an exact "S" means the voucher expires; any other value reads as False.
            If Campos(4) = "S" Then
                Resultado.Caduca = True
            Else
                Resultado.Caduca = False
            End If

            ' Convert.ToDateTime parses with the current culture, so this works only if
            ' Formato.FechaCorta, used when writing, produces text that culture accepts.
            Resultado.FechaCaducidad = Convert.ToDateTime(Campos(5))

            Return Resultado
        End Function

        ''' <summary>
        ''' The result is whatever the card's EscribirDatos reports; the field order here must match
        ''' the indexes used in LeerDatos.
        ''' </summary>
        Public Shared Function EscribirDatos(ByRef Tarjeta As Tarjeta, ByVal TBono As TablasAPP.JR.Registros.Bono) As Boolean
            Dim Resultado As Boolean = False

            Dim Sql As New Text.StringBuilder

            Sql.Append("BON")
            Sql.Append(".")
            Sql.Append(TBono.CodBono.ToString())
            Sql.Append(".")
            Sql.Append(TBono.NumeroSesiones.ToString())
            Sql.Append(".")
            Sql.Append(TBono.SesionesUsadas.ToString())
            Sql.Append(".")
            If TBono.Caduca Then
                Sql.Append("S")
            Else
                Sql.Append("N")
            End If
            Sql.Append(".")
            Sql.Append(TBono.FechaCaducidad.ToString(Formato.FechaCorta))
            Sql.Append("*")

            Resultado = Tarjeta.EscribirDatos(32, Sql.ToString())

            Return Resultado
        End Function

        ''' <summary>
        ''' If Pin1 is accepted, the PIN is changed to Pin2 and Pin2 is presented; if Pin1 is
        ''' rejected, Pin2 must be accepted or the call returns False. If the context or the
        ''' connection fails, the function reaches its end without a Return and so yields False.
        ''' </summary>
        Public Shared Function GrabarTarjetaBono(ByVal Bono As TablasAPP.JR.Registros.Bono, ByRef Tarjeta As Tarjeta, ByVal Pin1 As String, ByVal Pin2 As String) As Boolean
            If Tarjeta.ContextoEstablecido Then
                If Tarjeta.ConectarTarjeta Then
                    If Not Tarjeta.PresentarPin(Pin1) Then
                        If Not Tarjeta.PresentarPin(Pin2) Then
                            Return False
                        End If
                    Else
                        ' When CambiarPIN fails, the write still goes ahead with Pin1 presented.
                        If Tarjeta.CambiarPIN(Pin1, Pin2) Then
                            Tarjeta.PresentarPin(Pin2)
                        End If
                    End If
                    If Not EscribirDatos(Tarjeta, Bono) Then
                        Return False
                    End If
                    Return True
                End If
            End If
        End Function

    End Class

    Public Class TarjetaAsistencia

        ''' <summary>
        ''' Yields Tipo, CodigoCliente and CodigoHistorial; "TCA.15.200*" gives "TCA", "15" and
        ''' "200".
        ''' </summary>
        Public Shared Function LeerDatos(ByRef tarjeta As TChip.Tarjeta) As TTarjetaAsistencia
            Dim Resultado As New TTarjetaAsistencia
            Dim TR As Boolean = True
            Dim Sql As New Text.StringBuilder

            Dim SNR As String = ""
            Dim contador As Integer = 0

            SNR = tarjeta.LeerDatos(32, 100)

            If Not SNR.Contains("TCA") Then
                Resultado.Tipo = "***"
                Return Resultado
            End If

            ' Same rule as the voucher read: a missing "*" throws, and fewer than three fields
            ' throw when indexed.
            SNR = SNR.Substring(0, SNR.IndexOf("*"))

            Dim Campos() As String = SNR.ToString.Split(CChar("."))
            Resultado.Tipo = Campos(0)
            Resultado.CodigoCliente = Campos(1)
            Resultado.CodigoHistorial = Campos(2)
            Return Resultado
        End Function

        ''' <summary>
        ''' Cliente and Historial are written as given, so a "." inside either would split into
        ''' extra fields on reading.
        ''' </summary>
        Public Shared Function EscribirDatos(ByRef Tarjeta As Tarjeta, ByVal Cliente As String, ByVal Historial As String) As Boolean
            Dim Resultado As Boolean = False

            Dim Sql As New Text.StringBuilder

            Sql.Append("TCA")
            Sql.Append(".")
            Sql.Append(Cliente)
            Sql.Append(".")
            Sql.Append(Historial)
            Sql.Append("*")

            Resultado = Tarjeta.EscribirDatos(32, Sql.ToString())

            Return Resultado
        End Function

    End Class

    Public Class TarjetaUsuario

        Public Shared Function LeerDatos(ByRef tarjeta As TChip.Tarjeta) As TTarjetaUsuario
            Dim Resultado As New TTarjetaUsuario
            Dim TR As Boolean = True
            Dim Sql As New Text.StringBuilder

            Dim SNR As String = ""
            Dim contador As Integer = 0

            SNR = tarjeta.LeerDatos(32, 100)

            ' A user record has only two fields, so "USU.ana*" gives Tipo "USU" and CodigoUsuario
            ' "ana".
            If Not SNR.Contains("USU") Then
                Resultado.Tipo = "***"
                Return Resultado
            End If

            SNR = SNR.Substring(0, SNR.IndexOf("*"))

            Dim Campos() As String = SNR.ToString.Split(CChar("."))
            Resultado.Tipo = Campos(0)
            Resultado.CodigoUsuario = Campos(1)
            Return Resultado
        End Function

        Public Shared Function EscribirDatos(ByRef Tarjeta As Tarjeta, ByVal TUsu As TablasAPP.JR.Registros.Usuarios_Cuenta) As Boolean
            Dim Resultado As Boolean = False

            Dim Sql As New Text.StringBuilder

            Sql.Append("USU")
            Sql.Append(".")
            Sql.Append(TUsu.CodUsuario)
            Sql.Append("*")

            Resultado = Tarjeta.EscribirDatos(32, Sql.ToString())

            Return Resultado
        End Function

        ''' <summary>
        ''' Follows the same PIN sequence as GrabarTarjetaBono, and also returns False when the
        ''' context or the connection is missing.
        ''' </summary>
        Public Shared Function GrabarTarjetaUsuario(
    ByVal USU As TablasAPP.JR.Registros.Usuarios_Cuenta,
    ByRef Tarjeta As Tarjeta,
    ByVal Pin1 As String, ByVal Pin2 As String) As Boolean

            If Tarjeta.ContextoEstablecido Then
                If Tarjeta.ConectarTarjeta Then
                    If Not Tarjeta.PresentarPin(Pin1) Then
                        If Not Tarjeta.PresentarPin(Pin2) Then
                            Return False
                        End If
                    Else
                        If Tarjeta.CambiarPIN(Pin1, Pin2) Then
                            Tarjeta.PresentarPin(Pin2)
                        End If
                    End If

                    If Not EscribirDatos(Tarjeta, USU) Then
                        Return False
                    End If
                    Return True
                End If
            End If

        End Function

    End Class

End Namespace
