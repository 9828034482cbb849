Imports System.Globalization
Imports System.Threading
Imports System.Windows.Forms
Imports SoltaNix

' Windows Forms controls are driven from one thread at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Keys as a user types them at the end of the box, through the box's own key handling.
Public Class Caja3
    Inherits Textbox3
    Public Sub Teclear(teclas As String)
        For Each c In teclas
            Dim e As New KeyPressEventArgs(c)
            OnKeyPress(e)
            If e.Handled Then Continue For
            Text = If(c = ControlChars.Back, Text.Substring(0, Math.Max(0, Text.Length - 1)), Text & c)
            SelectionStart = Text.Length
        Next
    End Sub
End Class

Public Class Textbox3Tests
    ' L13: each kind of entry keeps only the keys its name says; backspace always passes.
    <Theory>
    <InlineData(Textbox3.TiposEntrada.Todo, "a1-. ,", "a1-. ,")>
    <InlineData(Textbox3.TiposEntrada.Digitos, "a1-2.", "12")>
    <InlineData(Textbox3.TiposEntrada.Numeros, "-1.5.a-", "-1,5")>
    <InlineData(Textbox3.TiposEntrada.Entero, "-12.a-" & ChrW(8) & "3", "-13")>
    <InlineData(Textbox3.TiposEntrada.Caracteres, "ES P+34", "ESP34")>
    <InlineData(Textbox3.TiposEntrada.Letras, "Ana María 2!", "Ana María ")>
    <InlineData(Textbox3.TiposEntrada.SoloTexto, "Informe 2024, ventas", "Informe , ventas")>
    Public Sub L13_Textbox3_FiltraTeclasSegunTipoDeEntrada(tipo As Textbox3.TiposEntrada, teclas As String, esperado As String)
        Dim cultura = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New CultureInfo("es-ES")
        Try
            Using f As New Form
                Dim caja As New Caja3 With {.Numeros = tipo}
                f.Controls.Add(caja)
                f.Show()
                caja.Teclear(teclas)
                Assert.Equal(esperado, caja.Text)
            End Using
        Finally
            Thread.CurrentThread.CurrentCulture = cultura
        End Try
    End Sub

    ' Where the separator is a point, a second point is refused, so the number still reads.
    <Fact>
    Public Sub L13_Textbox3_UnSoloPuntoDondeElSeparadorEsPunto()
        Dim cultura = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
        Try
            Using f As New Form
                Dim caja As New Caja3 With {.Numeros = Textbox3.TiposEntrada.Numeros}
                f.Controls.Add(caja)
                f.Show()
                caja.Teclear("1.5.2")
                Assert.Equal("1.52", caja.Text)
            End Using
        Finally
            Thread.CurrentThread.CurrentCulture = cultura
        End Try
    End Sub
End Class
