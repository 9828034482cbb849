Imports System.Drawing
Imports System.Globalization
Imports System.Threading
Imports System.Windows.Forms
Imports GallaLor

' Windows Forms controls are driven from one thread at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' The boxes as a user drives them: keys go through the controls' own key handlers.
Public Class Caja
    Inherits TextBoxFoco2
    ''' <summary>
    ''' OnKeyPress is called directly and Handled is returned, so True means the box swallowed the
    ''' character and False means it let the character through.
    ''' </summary>
    Public Function Tecla(c As Char) As Boolean
        Dim e As New KeyPressEventArgs(c)
        OnKeyPress(e)
        Return e.Handled
    End Function
    ''' <summary>
    ''' F-keys and arrows go straight into OnKeyDown, so no real keyboard or focus message is
    ''' needed.
    ''' </summary>
    Public Sub Pulsar(k As Keys)
        OnKeyDown(New KeyEventArgs(k))
    End Sub
End Class

Public Class Combo
    Inherits ComboBoxFoco2
    Public Sub Pulsar(k As Keys)
        OnKeyDown(New KeyEventArgs(k))
    End Sub
    ''' <summary>
    ''' Unlike Caja.Tecla, this one discards Handled, because the combo tests only need the key to
    ''' be sent.
    ''' </summary>
    Public Sub Tecla(c As Char)
        OnKeyPress(New KeyPressEventArgs(c))
    End Sub
End Class

' L14: data-entry text box and combo on a form.
Public Class EntradaTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a fresh instance for each test, so every test gets its own form and boxes, and
    ''' Dispose releases them.
    ''' </summary>
    Private ReadOnly f As New Form
    Private ReadOnly caja As New Caja
    Private ReadOnly otra As New Caja
    Private ReadOnly combo As New Combo
    ''' <summary>
    ''' The thread's culture is saved here so Dispose can put it back after the es-ES run.
    ''' </summary>
    Private ReadOnly cultura As CultureInfo = Thread.CurrentThread.CurrentCulture

    Public Sub New()
        ' With es-ES the comma is the decimal separator and the period groups thousands. The
        ' number assertions rely on this: "1234,5" becomes "1.234,50".
        Thread.CurrentThread.CurrentCulture = New CultureInfo("es-ES")
        f.Controls.AddRange({New Button, caja, otra, combo})
        f.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        f.Dispose()
        Thread.CurrentThread.CurrentCulture = cultura
    End Sub

    ''' <summary>
    ''' These are the help windows a box opens while it has focus and AyudaMostrar is set. Counting
    ''' them shows whether a help window opened or closed.
    ''' </summary>
    Private Shared Function Ayudas() As List(Of frmInfoAyuda)
        Return Application.OpenForms.OfType(Of frmInfoAyuda)().ToList()
    End Function

    <Fact>
    Public Sub L14_TextBox_FocusAndRequiredColours_EnterJumps_HelpKeysRaiseEvents()
        ' A required box is LavenderBlush when it has no focus and Yellow when it has focus.
        caja.CampoObligatorio = True
        Assert.Equal(Color.LavenderBlush, caja.BackColor)
        caja.SigControl = combo
        caja.AyudaMostrar = True
        caja.AyudaTexto = "F1 busca el paciente"
        caja.AyudaModificar = False
        Dim pulsados As New List(Of String)
        AddHandler caja.BuscarPulsado, Sub(ByRef c As TextBoxFoco2) pulsados.Add("buscar")
        AddHandler caja.AñadirPulsado, Sub(ByRef c As TextBoxFoco2) pulsados.Add("añadir")
        AddHandler caja.ModificarPulsado, Sub(ByRef c As TextBoxFoco2) pulsados.Add("modificar")

        ' Setting ActiveControl gives the box focus. It turns yellow and opens exactly one help
        ' window with AyudaTexto, and bModificar is hidden because AyudaModificar is False.
        f.ActiveControl = caja
        Assert.Equal(Color.Yellow, caja.BackColor)
        Dim ayuda = Assert.Single(Ayudas())
        Assert.Equal("F1 busca el paciente", ayuda.Controls.Find("lTexto", True)(0).Text)
        Assert.False(ayuda.Controls.Find("bModificar", True)(0).Visible)
        ' F1 raises BuscarPulsado. F3 adds nothing to the list in this setup, and the help
        ' window's bAñadir raises AñadirPulsado.
        caja.Pulsar(Keys.F1)
        caja.Pulsar(Keys.F3)
        CType(ayuda.Controls.Find("bAñadir", True)(0), Button).PerformClick()
        Assert.Equal({"buscar", "añadir"}, pulsados.ToArray())

        ' Enter is swallowed and jumps to SigControl. Leaving the box restores its required colour
        ' and closes its help window, and the combo turns yellow.
        Assert.True(caja.Tecla(ChrW(13)))
        Assert.Same(combo, f.ActiveControl)
        Assert.Equal(Color.LavenderBlush, caja.BackColor)
        Assert.Empty(Ayudas())
        Assert.Equal(Color.Yellow, combo.BackColor)
    End Sub

    <Fact>
    Public Sub L14_TextBox_FiltersTyping_ByInputKind()
        caja.Numeros = TextBoxFoco2.TiposEntrada.Numeros
        ' On an empty box a minus sign passes. Once the box holds "12", the minus is swallowed
        ' along with letters, while digits pass.
        Assert.False(caja.Tecla("-"c))
        caja.Text = "12"
        Assert.True(caja.Tecla("-"c))
        Assert.True(caja.Tecla("a"c))
        Assert.False(caja.Tecla("5"c))
        ' Each "." is swallowed and the box itself appends ",". The second one adds nothing, so
        ' the text stays "12," with a single separator.
        Assert.True(caja.Tecla("."c))
        Assert.True(caja.Tecla("."c))
        Assert.Equal("12,", caja.Text)
        caja.Numeros = TextBoxFoco2.TiposEntrada.Digitos
        Assert.True(caja.Tecla(","c))
        caja.Numeros = TextBoxFoco2.TiposEntrada.Todos
        Assert.False(caja.Tecla("x"c))
        caja.Numeros = TextBoxFoco2.TiposEntrada.Horas
        ' In Horas mode, setting "09" completes it to "09:00" immediately, without any focus
        ' change.
        caja.Text = "09"
        Assert.Equal("09:00", caja.Text)
    End Sub

    <Fact>
    Public Sub L14_TextBox_FormatsDatesAndNumbersOnLeave()
        caja.Numeros = TextBoxFoco2.TiposEntrada.Fechas
        caja.Formato = "dd/MM/yyyy"
        f.ActiveControl = caja
        ' Six typed digits are rewritten in the dd/MM/yyyy Formato when focus moves to otra.
        caja.Text = "010224"
        f.ActiveControl = otra
        Assert.Equal("01/02/2024", caja.Text)
        otra.Numeros = TextBoxFoco2.TiposEntrada.Numeros
        otra.Formato = "N2"
        ' With N2 under es-ES, "1234,5" is shown as "1.234,50" on leave, and NumeroDoble still
        ' parses it back to 1234.5.
        otra.Text = "1234,5"
        f.ActiveControl = caja
        Assert.Equal("1.234,50", otra.Text)
        Assert.Equal(1234.5, otra.NumeroDoble())
        ' Text that cannot be parsed as a number is left exactly as typed when the box is left.
        otra.Text = "abc"
        f.ActiveControl = otra
        f.ActiveControl = caja
        Assert.Equal("abc", otra.Text)
    End Sub

    <Fact>
    Public Sub L14_Combo_GoesBackWithUp_FiltersDigits_AndF2Adds()
        combo.AntControl = caja
        combo.Numeros = ComboBoxFoco2.TiposEntrada.Digitos
        combo.AyudaMostrar = True
        Dim añadidos As Integer = 0
        AddHandler combo.AñadirPulsado, Sub(ByRef c As ComboBoxFoco2) añadidos += 1
        f.ActiveControl = combo
        Assert.Single(Ayudas())
        combo.Pulsar(Keys.F2)
        Assert.Equal(1, añadidos)
        ' Pulsar sends Up with no modifier. While Alt is the required modifier, the combo keeps
        ' focus; with Ninguna, Up moves focus to AntControl.
        combo.TeclaAnteriorModif = ComboBoxFoco2.eModificadores.Alt
        combo.Pulsar(Keys.Up)
        Assert.Same(combo, f.ActiveControl)
        combo.TeclaAnteriorModif = ComboBoxFoco2.eModificadores.Ninguna
        combo.Pulsar(Keys.Up)
        Assert.Same(caja, f.ActiveControl)
        Assert.Empty(Ayudas())
        ' Leaving the combo closes its help window, and a combo that is not required goes back to
        ' White.
        Assert.Equal(Color.White, combo.BackColor)
    End Sub
End Class

' L15: progress bars and caption panels.
Public Class BarrasTests

    <Fact>
    Public Sub L15_BarraProgreso2_ShowsTheRoundedPercentage_AndIgnoresValuesAboveMax()
        Using b As New BarraProgreso2
            b.MAX = 80
            ' 37 of a MAX of 80 is 46.25 %, shown rounded as "46 %".
            b.Valor = 37
            Assert.Equal(46, b.Porcentaje)
            Assert.Equal("46 %", b.Controls.Find("lp", True)(0).Text)
            ' A value above MAX is ignored and the previous 37 stays.
            b.Valor = 81
            Assert.Equal(37, b.Valor)
            b.Resetear()
            Assert.Equal(0, b.Porcentaje)
        End Using
    End Sub

    <Fact>
    Public Sub L15_BarraProgresoTexto2_CaptionFollowsTheValue_AndStopsWhenFull()
        Using b As New BarraProgresoTexto2
            b.ValorMaximo = 3
            ' 1 of 3 is 33.3 %, shown as "33% Completado". Three more Aumentar calls stop at the
            ' maximum of 3, not 4, and show 100%.
            b.Valor = 1
            Dim etiqueta = b.Controls.Find("lProg", True)(0)
            Assert.Equal("33% Completado", etiqueta.Text)
            b.Aumentar() : b.Aumentar() : b.Aumentar()
            Assert.Equal(3, b.Valor)
            Assert.Equal("100% Completado", etiqueta.Text)
            b.Reset()
            Assert.Equal("0% Completado", etiqueta.Text)
        End Using
    End Sub

    Private Shared Function Pintar(c As Control) As Bitmap
        Dim bmp As New Bitmap(c.Width, c.Height)
        ' DrawToBitmap runs the control's own painting off screen, so the colours can be read
        ' pixel by pixel.
        c.DrawToBitmap(bmp, New Rectangle(0, 0, c.Width, c.Height))
        Return bmp
    End Function

    <Fact>
    Public Sub L15_Panels_PaintTheGradientAndTheText()
        Using p As New PanelDegradado2 With {.Size = New Size(40, 100), .ColorInicial = Color.Red, .ColorFinal = Color.Blue}
            Using bmp = Pintar(p)
                ' The gradient runs from top to bottom: a pixel near the top is mostly red and one
                ' near the bottom is mostly blue. With PintarDegradado False, only BackColor is
                ' painted.
                Assert.True(bmp.GetPixel(20, 1).R > 200)
                Assert.True(bmp.GetPixel(20, 98).B > 200)
            End Using
            p.BackColor = Color.Lime
            p.PintarDegradado = False
            Using bmp = Pintar(p)
                Assert.Equal(Color.Lime.ToArgb(), bmp.GetPixel(20, 98).ToArgb())
            End Using
        End Using
        Using t As New PanelTexto With {.Size = New Size(200, 40), .Texto = "Ficha", .BackColor = Color.White}
            Using bmp = Pintar(t)
                ' The caption is expected in Navy, so the top-left 100x30 area is searched for at
                ' least one Navy pixel.
                Dim tinta = Enumerable.Range(0, 100).Any(Function(x) Enumerable.Range(0, 30).Any(Function(y) bmp.GetPixel(x, y).ToArgb() = Color.Navy.ToArgb()))
                Assert.True(tinta)
            End Using
        End Using
    End Sub
End Class
