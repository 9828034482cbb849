' Spells numbers as Spanish words, and money amounts as euros and cents. The integer form splits a
' number into three-digit groups for millions, thousands and units. ALetra spells each group
' through Centenas and Decenas, and its empty result marks a zero group, which is then left out.
' The Double form spells the whole part and the two-digit cents with the integer form. It then
' joins them with singular or plural currency words.
Option Strict On
Option Explicit On 

Namespace Financieras
Public Class NumLetra

    Public Sub New()
    End Sub

    Public Sub Dispose()

    End Sub

    ''' <summary>
    ''' Covers 0 to 999,999,999 through nine-digit padding: 2,001,021 splits into groups 2, 1 and 21
    ''' and reads "dos millones mil veintiuno".
    ''' </summary>
    Public Function NumeroEnLetra(ByVal Numero As Integer) As String
        Dim Num1 As Integer, Num2 As Integer, Num3 As Integer
        Dim NumA As String = Numero.ToString.PadLeft(9, Convert.ToChar("0"))
        Num3 = Convert.ToInt32(NumA.Substring(0, 3))
        Num2 = Convert.ToInt32(NumA.Substring(3, 3))
        Num1 = Convert.ToInt32(NumA.Substring(6, 3))
        Dim Resultado As New System.Text.StringBuilder
        Dim strRetorno As String

        strRetorno = ALetra(Num3)
        ' A group equal to one takes the fixed forms "un millón" and "mil" rather than the spelled
        ' word.
        If strRetorno <> "" Then
            If Num3 > 1 Then
                Resultado.Append(strRetorno + " millones ")
            Else
                Resultado.Append("un millón ")
            End If
        End If
        strRetorno = ALetra(Num2)
        If strRetorno <> "" Then
            If Num2 > 1 Then
                Resultado.Append(strRetorno + " mil ")
            Else
                Resultado.Append("mil ")
            End If
        End If

        ' When the units group is zero the result keeps the space after "mil" or "millones"; zero
        ' overall gives an empty string.
        strRetorno = ALetra(Num1)
        If strRetorno <> "" Then
            Resultado.Append(strRetorno)
        End If
        Return Resultado.ToString
    End Function

    ''' <summary>
    ''' The text form is taken with two decimals, which must follow a comma, as under a Spanish
    ''' culture; without one Substring throws.
    ''' </summary>
    Public Function NumeroEnLetra(ByVal Numero As Double) As String
        Dim DecimalesA, EnterosAL As String
        Dim EnterosA, DecimalesE As Integer

        Dim Nume As String = Numero.ToString("0.00")
        Dim Pos As Integer = Nume.IndexOf(",")
        ' Cents are two digits: 12,5 is twelve euros and fifty cents.
        DecimalesA = Nume.Substring(Pos + 1).PadRight(2, "0"c)
        EnterosAL = Nume.Substring(0, Pos)
        EnterosA = Convert.ToInt32(EnterosAL)
        DecimalesE = Convert.ToInt32(DecimalesA)

        Dim Resultado As New System.Text.StringBuilder

        Dim strRetorno As String
        ' A whole part of exactly 1 prints "un", so 1,01 becomes "un euro con un centimo".
        strRetorno = NumeroEnLetra(EnterosA)

        If strRetorno <> "" Then
            If EnterosA > 1 Then
                Resultado.Append(strRetorno)
            Else
                Resultado.Append("un")
            End If
        End If

        ' Zero cents add nothing, so 5,00 gives just "cinco" with no currency word.
        strRetorno = NumeroEnLetra(DecimalesE)
        If strRetorno <> "" Then
            ' Amounts of 1 or less have no whole part, so 0,50 becomes "cincuenta centimos".
            If Numero > 1 Then
                If EnterosA > 1 Then
                    If DecimalesE > 1 Then
                        Resultado.Append(" euros con " + strRetorno + " centimos")
                    Else
                        Resultado.Append(" euros con un centimo")
                    End If
                Else
                    If DecimalesE > 1 Then
                        Resultado.Append(" euro con " + strRetorno + " centimos")
                    Else
                        Resultado.Append(" euro con un centimo")
                    End If
                End If
            Else
                Resultado.Append(strRetorno + " centimos")
            End If
        End If
        Return Resultado.ToString
    End Function

    ''' <summary>
    ''' Spells 0 to 999; zero yields an empty string, which callers take as an absent group.
    ''' </summary>
    Private Function ALetra(ByVal Numero As Integer) As String
        Dim Cifra As New System.Text.StringBuilder
        Dim aux As Integer, cifras As Integer, Nume As Integer
        Dim valores() As Integer = New Integer(3) {}

        cifras = 1000
        Nume = Numero.ToString.Length
        aux = Numero
        Dim i As Integer = 0
        ' The loop runs twice. With 1000 it takes the thousands digit; with 100 it takes the
        ' hundreds digit and, through valores(i + 1), the last two digits. So 315 gives 0, 3 and
        ' 15.
        Do While cifras <> 10
            Dim Codigos As Integer = aux \ cifras
            Dim R As Integer = aux Mod cifras
            valores(i) = Codigos
            aux = R
            If cifras = 100 Then
                valores(i + 1) = R
            End If
            cifras = cifras \ 10
            i += 1
        Loop
        If valores(0) > 0 Then

            ' The thousands digit is spelled only for numbers of up to four digits; groups from
            ' NumeroEnLetra are below 1000, so they never reach it.
            If Nume <= 4 Then
                Cifra.Append(Millares(valores(0)))
            End If

            Cifra.Append(" ")
        End If

        If valores(1) > 0 Then
            Cifra.Append(Centenas(valores(1)))
            ' "cien" becomes "ciento" when tens or units follow: 115 gives "ciento quince".
            If valores(2) > 0 And valores(1) = 1 Then
                Cifra.Append("to")
            End If

            Cifra.Append(" ")
        End If

        If valores(2) > 0 Then
            Cifra.Append(Decenas(valores(2)))
        End If

        ' Drops the trailing space. For zero the builder is empty, so the index -1 throws and the
        ' empty Catch lets the empty string through.
        Try
            If Cifra(Cifra.Length - 1).ToString = " " Then
                Cifra.Remove(Cifra.Length - 1, 1)
            End If
        Catch
        End Try
        Return Cifra.ToString
    End Function

    Private Function Unidades(ByVal valor As Integer) As String
        Select Case valor
            Case 0
                Return "cero"
            Case 1
                Return "uno"
            Case 2
                Return "dos"
            Case 3
                Return "tres"
            Case 4
                Return "cuatro"
            Case 5
                Return "cinco"
            Case 6
                Return "seis"
            Case 7
                Return "siete"
            Case 8
                Return "ocho"
            Case 9
                Return "nueve"
            Case Else
                Return ""
        End Select
    End Function
    Private Function Decenas(ByVal valor As Integer) As String
        Select Case valor
            Case 1 To 9
                Return Unidades(valor)
            Case 10
                Return "diez"
            Case 11
                Return "once"
            Case 12
                Return "doce"
            Case 13
                Return "trece"
            Case 14
                Return "catorce"
            Case 15
                Return "quince"
            Case 16
                Return "dieciseis"
            Case 17
                Return "diecisiete"
            Case 18
                Return "dieciocho"
            Case 19
                Return "diecinueve"
            Case 20
                Return "veinte"
            Case 21 To 29
                ' The remainder is 1 to 9, so this recurses once into the unit words: 22 gives
                ' "veintidos".
                Return "veinti" + Decenas(valor Mod 10)
            Case 30
                Return "treinta"
            Case 31 To 39
                Return "treinta y " + Unidades(valor Mod 10)
            Case 40
                Return "cuarenta"
            Case 41 To 49
                Return "cuarenta y " + Unidades(valor Mod 10)
            Case 50
                Return "cincuenta"
            Case 51 To 59
                Return "cincuenta y " + Unidades(valor Mod 10)
            Case 60
                Return "sesenta"
            Case 61 To 69
                Return "sesenta y " + Unidades(valor Mod 10)
            Case 70
                Return "setenta"
            Case 71 To 79
                Return "setenta y " + Unidades(valor Mod 10)
            Case 80
                Return "ochenta"
            Case 81 To 89
                Return "ochenta y " + Unidades(valor Mod 10)
            Case 90
                Return "noventa"
            Case 91 To 99
                Return "noventa y " + Unidades(valor Mod 10)
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' 1 gives "cien", and 5, 7 and 9 have their own words; the other digits join their unit word with
    ''' "cientos".
    ''' </summary>
    Private Function Centenas(ByVal Valor As Integer) As String
        Select Case Valor
            Case 1
                Return "cien"
            Case 2 To 4
                Return Unidades(Valor) & "cientos"
            Case 5
                Return "quinientos"
            Case 6, 8
                Return Unidades(Valor) + "cientos"
            Case 7
                Return "setecientos"
            Case 9
                Return "novecientos"
            Case Else
                Return ""
        End Select
    End Function
    Private Function Millares(ByVal Valor As Integer) As String
        Select Case Valor
            Case 1
                Return "mil"
            Case 2 To 9
                Return Unidades(Valor) + " mil"

            Case Else
                Return ""
        End Select
    End Function

    Private Function DecenasMillar(ByVal Valor As Integer) As String

        Return Decenas(Valor) + " mil"

    End Function
End Class
End Namespace
