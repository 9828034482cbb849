Imports System.Windows.Forms
Imports FormsBase

' Windows Forms are driven from one thread at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Answers the windows a call opens, as a user would: each action runs, on the UI thread, on the next
' window that becomes visible. A window still open after 20 s is closed, so a test fails instead of hanging.
Public Module Modal
    Public Sub AlAbrir(ParamArray acciones() As Action(Of Form))
        Dim antes As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
        Esperar(New Queue(Of Action(Of Form))(acciones), New HashSet(Of Form)(antes), antes, Now.AddSeconds(20))
    End Sub

    ' One timer per window, started before the action runs, so a window the action opens is answered too; the
    ' last one watches until the windows close.
    Private Sub Esperar(cola As Queue(Of Action(Of Form)), vistos As HashSet(Of Form), antes As HashSet(Of Form), limite As Date)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick,
            Sub()
                Dim abiertas = Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible AndAlso Not antes.Contains(f)).ToList()
                Dim nuevos = abiertas.Where(Function(f) Not vistos.Contains(f)).ToList()
                If cola.Count = 0 AndAlso abiertas.Count = 0 Then
                    t.Stop()
                ElseIf Now > limite Then
                    t.Stop()
                    abiertas.AsEnumerable().Reverse().ToList().ForEach(Sub(f) f.Close())
                ElseIf cola.Count > 0 AndAlso nuevos.Count > 0 Then
                    t.Stop()
                    vistos.Add(nuevos.First())
                    Dim accion = cola.Dequeue()
                    Esperar(cola, vistos, antes, limite)
                    accion(nuevos.First())
                End If
            End Sub
        t.Start()
    End Sub

    ' The control named nombre anywhere in the window.
    Public Function Ctl(Of T As Control)(f As Control, nombre As String) As T
        Return DirectCast(f.Controls.Find(nombre, True).First(), T)
    End Function

    ' Clicks the button named texto, or else the one whose text starts with it (message boxes).
    Public Sub Pulsar(f As Form, texto As String)
        Dim bs = Todos(f).OfType(Of Button)()
        bs = If(bs.Any(Function(b) b.Name = texto), bs.Where(Function(b) b.Name = texto), bs.Where(Function(b) b.Text.Replace("&", "").StartsWith(texto, StringComparison.OrdinalIgnoreCase)))
        bs.First().PerformClick()
    End Sub

    ' An action that notes the window's title in vistos and clicks the button whose text starts with texto.
    Public Function Boton(texto As String, vistos As List(Of String)) As Action(Of Form)
        Return Sub(f)
                   vistos.Add(f.Text)
                   Pulsar(f, texto)
               End Sub
    End Function

    ' An action that answers a save-file dialog with the path given.
    Public Function GuardarComo(ruta As String) As Action(Of Form)
        Return Sub(f)
                   Todos(f).OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = ruta
                   Pulsar(f, "Save")
               End Sub
    End Function

    ' A Friend member (a designer's WithEvents control or component) of o.
    Public Function Miembro(Of T)(o As Object, nombre As String) As T
        Return CType(o.GetType().GetProperty(nombre, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(o), T)
    End Function

    Public Function Todos(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(Todos(x)))
    End Function
End Module

' The suite's language, as the main program sets it before any window opens.
Public MustInherit Class ConIdioma
    Public Sub New()
        Globales.IdiomaAPP = "Español-ES"
    End Sub
End Class
