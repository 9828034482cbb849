''' <summary>
''' Extends the DotNetBar TextBoxX so that typed characters can be limited by a mode set through
''' Numeros, and so that the text can be read back as a number or a font. The KeyPress handler
''' checks pNumeros on each keystroke and sets e.Handled to drop any character the mode does not
''' allow. NumeroDecimal and NumeroEntero convert the current text and give 0 when it is empty.
''' AsignarFuente and ObtenerFuenteDelTexto use FontConverter to store a font description as the
''' box's text and to read it back.
''' </summary>
Public Class Textbox3
    Inherits DevComponents.DotNetBar.Controls.TextBoxX
#Region "'Enumeraciones"
    Public Enum TiposEntrada
        Todo
        Numeros
        Digitos
        Fechas
        Horas
        Caracteres
        Entero
        Letras
        SoloTexto
    End Enum
#End Region
#Region "'Variables"
    Private pNumeros As TiposEntrada = TiposEntrada.Todo
    ''' <summary>
    ''' Read once when the control is created, so a later change of culture does not affect the
    ''' Numeros filter.
    ''' </summary>
    Private pSeparadorDecimal As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
    Private pSustituirComillaAlta As String = ""

#End Region

#Region "'Procedimientos"
    ''' <summary>
    ''' Parses the text as written by AsignarFuente. Text that cannot be parsed gives a 10-point MS
    ''' Sans Serif font instead of raising an error.
    ''' </summary>
    Public Function ObtenerFuenteDelTexto() As Drawing.Font
        Try
            Dim cnvr As New FontConverter
            Return cnvr.ConvertFromString(Me.Text)
        Catch ex As Exception
            Return New Drawing.Font("MS Sans Serif", 10, FontStyle.Regular, GraphicsUnit.Point)
        End Try
    End Function
    Public Sub AsignarFuente(ByVal Value As Drawing.Font)
        Dim cnvr As New FontConverter
        Me.Text = cnvr.ConvertToString(Value)
    End Sub
#End Region
#Region "'Propiedades"
    Public ReadOnly Property NumeroDecimal() As Decimal
        Get
            Dim resultado As Decimal = 0
            ' Text that is empty or only spaces gives 0. Any other text that is not a number makes
            ' Convert.ToDecimal throw, using current-culture rules.
            If Me.Text.Trim.Length > 0 Then
                resultado = Convert.ToDecimal(Me.Text)
            End If
            Return resultado
        End Get
    End Property
    Public ReadOnly Property NumeroEntero() As Integer
        Get
            Dim resultado As Integer = 0
            If Me.Text.Length > 0 Then
                resultado = Convert.ToInt32(Me.Text)
            End If
            Return resultado
        End Get
    End Property
    Private Sub Textbox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Dim keyBack As Char = Convert.ToChar(Keys.Back)
        ' Backspace passes in every mode, so the filters below never stop a deletion.
        If e.KeyChar = keyBack Then Exit Sub
        Select Case pNumeros
            Case TiposEntrada.Todo
            Case TiposEntrada.Numeros
                ' A period becomes the comma only where the culture separator is a comma;
                ' elsewhere a single period is typed as is. A typed comma is always rejected, so this
                ' is its only way in.
                If e.KeyChar = "." Then
                    If pSeparadorDecimal = "," Then
                        ' This case appends the comma at the end of the text wherever the caret
                        ' is, then moves the caret to the end. For example, "12" becomes "12,",
                        ' and any later period is swallowed.
                        If Me.Text.IndexOf(",") = -1 Then
                            e.Handled = True
                            Me.Text = Me.Text + ","
                            Me.SelectionStart = Me.Text.Length
                        Else
                            e.Handled = True
                        End If
                    ElseIf Me.Text.IndexOf(".") <> -1 Then
                        e.Handled = True
                    End If
                ElseIf e.KeyChar = "-" Then
                    ' A minus is kept only as the first character typed into an empty box.
                    If Me.Text.Length > 0 Then
                        e.Handled = True
                    End If
                ElseIf Not Char.IsDigit(e.KeyChar) Then
                    e.Handled = True
                End If
            Case TiposEntrada.Digitos
                If Not Char.IsDigit(e.KeyChar) Then
                    e.Handled = True
                End If
            Case TiposEntrada.Entero
                ' A whole number: digits, and a minus only into an empty box.
                If Not (Char.IsDigit(e.KeyChar) OrElse (e.KeyChar = "-" AndAlso Me.Text.Length = 0)) Then
                    e.Handled = True
                End If
            Case TiposEntrada.Caracteres
                ' Letters and digits, no signs or spaces (codes such as "ESP" or "0034").
                If Not Char.IsLetterOrDigit(e.KeyChar) Then
                    e.Handled = True
                End If
            Case TiposEntrada.Letras
                ' Letters and the spaces between words.
                If Not (Char.IsLetter(e.KeyChar) OrElse e.KeyChar = " ") Then
                    e.Handled = True
                End If
            Case TiposEntrada.SoloTexto
                ' Any text but digits.
                If Char.IsDigit(e.KeyChar) Then
                    e.Handled = True
                End If
        End Select
    End Sub
    Public Property SustituirComillaAlta() As String
        Get
            Return pSustituirComillaAlta
        End Get
        Set(ByVal Value As String)
            pSustituirComillaAlta = Value
        End Set
    End Property
    ''' <summary>
    ''' Selects the filter the KeyPress handler applies. Changing it affects only later keystrokes
    ''' and leaves the existing text unchecked.
    ''' </summary>
    Public Property Numeros() As TiposEntrada
        Get
            Return pNumeros
        End Get
        Set(ByVal value As TiposEntrada)
            pNumeros = value
        End Set
    End Property
#End Region
End Class
