Namespace Financieras
''' <summary>
''' Check digits of a Spanish bank account code (CCC): Banco holds entity and office, Cuenta the
''' ten-digit account number.
''' </summary>
Public Class CuentasBancarias
    Public Shared Function CalcularDC(ByVal Banco As String, ByVal Cuenta As String) As String
        Dim Digitos As String
        Dim Pos As Integer
        ' Powers of 2 modulo 11 listed from the rightmost digit, that is 1, 2, 4, 8, 5, 10, 9, 7,
        ' 3, 6 read backwards.
        Dim Peso() As Integer = New Integer(9) {6, 3, 7, 9, 10, 5, 8, 4, 2, 1}

        Dim Control1 As Integer
        Dim Control2 As Integer
        Dim Final1 As Integer
        Dim Final2 As Integer
        Control1 = 0
        Control2 = 0

        Pos = 0
        'Toma los 8 últimos caracteres de la entidad y la sucursal
        'si tiene menos de 8 caracteres se deben rellenar con ceros por la
        'izquierda.
        'Se multiplican los dígitos
        'por el valor de la posición correspondiente del vector "Peso" y se van
        'acumulando los resultados
        Do
            ' Reads characters 8 down to 1 of Banco, so it needs at least eight digits; a shorter
            ' string or a non-digit makes Convert.ToInt32 throw.
            Control1 = Control1 + Convert.ToInt32(Mid(Banco, 8 - Pos, 1)) * Peso(Pos)
            Pos = Pos + 1
        Loop Until Pos > 7

        Pos = 0
        'Toma los 10 caracteres del número de cuenta
        'si tiene menos de 10 caracteres se rellenan con ceros por la izquierda
        'Se multiplica cada dígito por la posición correspondiente del
        'vector peso y se acumula el resultado en la variable "Control2"
        Do
            ' Reads characters 10 down to 1 of Cuenta, with the same need for ten digits.
            Control2 = Control2 + (Convert.ToInt32(Mid(Cuenta, 10 - Pos, 1))) * Peso(Pos)
            Pos = Pos + 1
        Loop Until Pos > 9

        'obtenemos el primer dígito control
        Final1 = 11 - Control1 Mod 11

        'obtenemos el segundo dígito control
        Final2 = 11 - Control2 Mod 11

        ' Maps 11 to 0 and 10 to 1: 1 - 11 Mod 10 = 0 and 1 - 10 Mod 10 = 1.
        Final1 = CType(IIf(Final1 > 9, 1 - Final1 Mod 10, Final1), Integer)

        Final2 = CType((IIf(Final2 > 9, 1 - Final2 Mod 10, Final2)), Integer)

        'Construimos el resultado final
        Digitos = Convert.ToString(Final1) + Convert.ToString(Final2)
        CalcularDC = Digitos
    End Function

    Public Shared Function CalcularDC(ByVal Banco As String, ByVal Cuenta As String, ByVal DC As String) As Boolean
        ' Checks only the combined length before any digit is read.
        If Banco.Length + Cuenta.Length + DC.Length < 20 Then Return False
        Dim Digitos As String
        Dim Pos As Integer
        Dim Peso() As Integer = New Integer(9) {6, 3, 7, 9, 10, 5, 8, 4, 2, 1}

        Dim Control1 As Integer
        Dim Control2 As Integer
        Dim Final1 As Integer
        Dim Final2 As Integer
        Control1 = 0
        Control2 = 0

        Pos = 0
        'Toma los 8 últimos caracteres de la entidad y la sucursal
        'si tiene menos de 8 caracteres se deben rellenar con ceros por la
        'izquierda.
        'Se multiplican los dígitos
        'por el valor de la posición correspondiente del vector "Peso" y se van
        'acumulando los resultados
        Do
            Control1 = Control1 + Convert.ToInt32(Mid(Banco, 8 - Pos, 1)) * Peso(Pos)
            Pos = Pos + 1
        Loop Until Pos > 7

        Pos = 0
        'Toma los 10 caracteres del número de cuenta
        'si tiene menos de 10 caracteres se rellenan con ceros por la izquierda
        'Se multiplica cada dígito por la posición correspondiente del
        'vector peso y se acumula el resultado en la variable "Control2"
        Do
            Control2 = Control2 + (Convert.ToInt32(Mid(Cuenta, 10 - Pos, 1))) * Peso(Pos)
            Pos = Pos + 1
        Loop Until Pos > 9

        'obtenemos el primer dígito control
        Final1 = 11 - Control1 Mod 11

        'obtenemos el segundo dígito control
        Final2 = 11 - Control2 Mod 11

        Final1 = CType(IIf(Final1 > 9, 1 - Final1 Mod 10, Final1), Integer)

        Final2 = CType((IIf(Final2 > 9, 1 - Final2 Mod 10, Final2)), Integer)

        'Construimos el resultado final
        Digitos = Convert.ToString(Final1) + Convert.ToString(Final2)
        ' A plain string comparison, so DC must be exactly the two digits with nothing around
        ' them.
        If Digitos = DC Then Return True
        Return False
    End Function

End Class
End Namespace
