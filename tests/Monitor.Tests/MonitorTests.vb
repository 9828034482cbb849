Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Monitor

' L31, L32: DialogWatcher answers the dialogs of the user32 stand-in (stubs/User32); the rules
' are kept in XML (KnownDialogs) and edited in DialogRule.
Public Class MonitorTests

    ' The stand-in's test-only calls: add a window with its controls (the CBT hook sees it
    ' activated) and read the last message posted to it.
    <DllImport("libuser32stub.so")>
    Private Shared Function StubAddWindow(title As String, cls As String, n As Integer, classes As String(), texts As String(), ids As Integer()) As IntPtr
    End Function
    ''' <summary>
    ''' Returns how many messages were posted to the window, and sets msg and wParam from the last
    ''' of them.
    ''' </summary>
    <DllImport("libuser32stub.so")>
    Private Shared Function StubPostedMessage(h As IntPtr, ByRef msg As Integer, ByRef wParam As Integer) As Integer
    End Function

    Private Const WM_COMMAND As Integer = &H111

    ' A message box: one text line, buttons "&Sí" (id 6) and "&No" (id 7).
    Private Shared Function AbrirDialogo(titulo As String, texto As String) As IntPtr
        ' "#32770" is the Win32 dialog class. The text is control 20 and the buttons are 6 and 7,
        ' so a wParam of 7 means "&No" was chosen.
        Return StubAddWindow(titulo, "#32770", 3, {"Static", "Button", "Button"}, {texto, "&Sí", "&No"}, {20, 6, 7})
    End Function

    ''' <summary>
    ''' A rule with one title, one text line and an action; Enabled is left at its default, which
    ''' the tests below show as True.
    ''' </summary>
    Private Shared Function Regla(titulo As String, texto As String, accion As KnownDialog.KnownDialogResponse) As KnownDialog
        Dim r As New KnownDialog With {.DialogTitle = titulo, .Action = accion}
        r.TextList.Add(texto)
        Return r
    End Function

    ' Activates a watcher on the rules (hook only: the polling timer never ticks), opens the
    ' dialog and returns the posted message count, its wParam and the unknown-dialog reports.
    Private Shared Function Vigilar(regla As KnownDialog, titulo As String, texto As String, ByRef wParam As Integer, Optional otra As KnownDialog = Nothing) As Integer
        ' TimerDelay -1 keeps polling off, so only the hook sees the dialog. The watcher is active
        ' only while the dialog is added, which is when the hook sees it.
        Dim w As New DialogWatcher With {.TimerDelay = -1}
        If regla IsNot Nothing Then w.KnownDialogList.Items.Add(regla)
        If otra IsNot Nothing Then w.KnownDialogList.Items.Add(otra)
        Dim desconocidos As Integer = 0
        AddHandler w.UnknownDialogDetected, Sub(via, d) desconocidos += 1
        w.Activate()
        Dim h = AbrirDialogo(titulo, texto)
        w.Deactivate()
        Dim msg As Integer
        Dim n = StubPostedMessage(h, msg, wParam)
        If n > 0 Then Assert.Equal(WM_COMMAND, msg)
        ' Packs both counts into one number: 1 message and 0 reports gives 10, 0 messages and 1
        ' report gives 1. This reads correctly only while reports stay below 10.
        Return n * 10 + desconocidos
    End Function

    <Fact>
    Public Sub L31_KnownDialog_GetsTheCommandOfTheButtonTheRuleNames()
        Dim r = Regla("Guardar", "¿Guardar los cambios?", KnownDialog.KnownDialogResponse.PostMessage)
        r.RespondWithControlIdOfText = "&No"
        Dim wParam As Integer
        Assert.Equal(10, Vigilar(r, "Guardar", "¿Guardar los cambios?", wParam))
        ' The wParam is the id of the button whose text the rule names.
        Assert.Equal(7, wParam)
        ' a later rule of the same title whose text does not match leaves the answer to this one
        wParam = 0
        ' The second rule has the same title but its text does not match the dialog.
        Assert.Equal(10, Vigilar(r, "Guardar", "¿Guardar los cambios?", wParam, Regla("Guardar", "Otro texto", KnownDialog.KnownDialogResponse.PostMessage)))
        Assert.Equal(7, wParam)
    End Sub

    <Fact>
    Public Sub L31_FixedControlId_WinsOverTheButtonText_AndAMissingButtonIsReported()
        Dim r = Regla("Fijo", "Continuar", KnownDialog.KnownDialogResponse.PostMessage)
        r.RespondWithControlIdOfText = "&No"
        ' A fixed id of 2 is posted even though no control has that id, which shows it is used
        ' without a lookup.
        r.RespondWithConsistantControlId = 2
        Dim wParam As Integer
        Assert.Equal(10, Vigilar(r, "Fijo", "Continuar", wParam))
        Assert.Equal(2, wParam)
        ' -1 turns the fixed id off. No button reads "Cancelar", so nothing is posted and the
        ' dialog is reported once.
        r.RespondWithConsistantControlId = -1
        r.RespondWithControlIdOfText = "Cancelar"
        Assert.Equal(1, Vigilar(r, "Fijo", "Continuar", wParam))
    End Sub

    <Fact>
    Public Sub L31_IgnoreRule_LeavesTheDialogUnansweredAndUnreported()
        Dim r = Regla("Aviso", "Sin papel", KnownDialog.KnownDialogResponse.Ignore)
        r.RespondWithControlIdOfText = "&Sí"
        ' The 0 literals go to a ByRef parameter, so VB passes a temporary and wParam is
        ' discarded.
        Assert.Equal(0, Vigilar(r, "Aviso", "Sin papel", 0))
        ' the same title with a text the rule lacks is not that dialog
        Assert.Equal(1, Vigilar(r, "Aviso", "Otro texto", 0))
    End Sub

    <Fact>
    Public Sub L31_UnknownDialog_IsReportedByHookAndPolling_WithItsEncodedTextAndButtons()
        ' Polling starts at once every 50 ms, so both the hook and the timer report the same
        ' dialog.
        Dim w As New DialogWatcher With {.TimerDelay = 0, .TimerInterval = 50}
        Dim vistos As New List(Of KnownDialog)
        AddHandler w.UnknownDialogDetected, Sub(via, d)
                                                ' The handler may run on the timer's thread.
                                                SyncLock vistos
                                                    vistos.Add(d)
                                                End SyncLock
                                            End Sub
        w.Activate()
        AbrirDialogo("Error", "Línea uno" & vbCrLf & "Línea dos")
        Dim limite = Date.Now.AddSeconds(5)
        ' Waits up to 5 s for the two reports, one from each path.
        While Date.Now < limite AndAlso vistos.Count < 2
            Threading.Thread.Sleep(20)
        End While
        w.Deactivate()
        Assert.Equal({"cbt", "polling"}, vistos.Select(Function(d) d.DetectedVia).ToArray())
        Dim d0 = vistos(0)
        Assert.True(d0.IsDialogWindow)
        ' CR and LF are kept as " {Cr} {Lf} " inside a single text entry.
        Assert.Equal({"Línea uno {Cr} {Lf} Línea dos"}, d0.TextList.ToArray())
        Assert.Equal(7, d0.ButtonControlId("&No"))
    End Sub

    <Fact>
    Public Sub L32_Rules_AreSavedAndLoadedBack()
        Dim archivo = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".xml")
        ' A file that does not exist loads as an empty list.
        Assert.Empty(KnownDialogs.Load(archivo).Items)
        Dim reglas As New KnownDialogs
        Dim r = Regla("Guardar", "¿Guardar?", KnownDialog.KnownDialogResponse.PostMessage)
        r.RespondWithControlIdOfText = "&Sí"
        r.Enabled = False
        reglas.Items.Add(r)
        reglas.Items.Add(Regla("Aviso", "Sin papel", KnownDialog.KnownDialogResponse.Ignore))
        KnownDialogs.Save(archivo, reglas)
        ' an empty list leaves the file as it was
        KnownDialogs.Save(archivo, New KnownDialogs)
        Dim leidas = KnownDialogs.Load(archivo).Items
        Assert.Equal(2, leidas.Count)
        Assert.Equal("&Sí", leidas(0).RespondWithControlIdOfText)
        Assert.False(leidas(0).Enabled)
        ' The fixed id was never set, so it loads back as -1.
        Assert.Equal(-1, leidas(0).RespondWithConsistantControlId)
        Assert.Equal(KnownDialog.KnownDialogResponse.Ignore, leidas(1).Action)
        Assert.Equal({"Sin papel"}, leidas(1).TextList.ToArray())
        File.Delete(archivo)
    End Sub

    <Fact>
    Public Sub L32_DialogRule_EditsTheRuleOnOK()
        Dim r = Regla("Guardar", "¿Guardar?", KnownDialog.KnownDialogResponse.Undefined)
        ' One button, so the form's button list has a first item to check.
        r.ButtonList.Add(New ShellControl With {.Text = "&Sí", .Id = 6})
        Using f As New DialogRule(r)
            f.Show()
            ' Searches nested child controls by name and takes the first match.
            Dim c = Function(nombre As String) f.Controls.Find(nombre, True)(0)
            Assert.Equal("&Sí", CType(c("lvDialogButtons"), ListView).Items(0).Text)
            c("txtTitle").Text = "Guardar cambios"
            ' The blank line is dropped: "Uno", "", "Dos" is stored as {"Uno", "Dos"}.
            CType(c("txtDialogText"), TextBox).Text = "Uno" & vbCrLf & vbCrLf & "Dos"
            c("cboAction").Text = "PostMessage"
            ' The radio button becomes usable once PostMessage is chosen.
            Assert.True(c("rbPostControlId").Enabled)
            CType(c("rbPostControlId"), RadioButton).Checked = True
            CType(c("numConsistentId"), NumericUpDown).Value = 6
            ' OK writes the form's fields back into r.
            CType(c("cmdOK"), Button).PerformClick()
            Assert.Equal(DialogResult.OK, f.DialogResult)
        End Using
        Assert.Equal("Guardar cambios", r.DialogTitle)
        Assert.Equal({"Uno", "Dos"}, r.TextList.ToArray())
        Assert.Equal(KnownDialog.KnownDialogResponse.PostMessage, r.Action)
        Assert.Equal(6, r.RespondWithConsistantControlId)
        ' Cancel leaves the rule as it was
        Using f As New DialogRule(r)
            f.Show()
            Dim c = Function(nombre As String) f.Controls.Find(nombre, True)(0)
            CType(c("chkRuleIsEnabled"), CheckBox).Checked = False
            c("cboAction").Text = "Ignore"
            ' After Cancel, neither the Enabled change nor the Ignore choice reaches r.
            CType(c("cmdCancel"), Button).PerformClick()
        End Using
        Assert.True(r.Enabled)
        Assert.Equal(KnownDialog.KnownDialogResponse.PostMessage, r.Action)
    End Sub
End Class
