''' <summary>
''' Static helpers that show messages in four ways: modal custom forms disposed on close, a modeless
''' notice form handed back to the caller, standard MessageBox dialogs, and tooltips pinned to a
''' control. Each tooltip helper builds a fresh ToolTip and shows it for Segundos seconds. It then
''' passes the ToolTip to LiberarTT, whose one-shot timer disposes it after the same interval.
''' </summary>
Public Class Dialogo

    'AVISO : Se usa para avisos que no requieren respuesta, se cerrara solo, pero tambien puede hacerse manualmente desde el formulario
    Public Shared Sub AvisoNB(Titulo As String, Texto As String, ByRef frm As frmAvisoNoBoton)

        ' The form is returned through frm so the caller can close it early; it is shown modeless
        ' and is not disposed here.
        frm = New frmAvisoNoBoton(Titulo, Texto)
        My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Asterisk)
        frm.Show()
    End Sub

    Public Shared Sub Aviso(Titulo As String, Texto As String)
        ' Using disposes the form as soon as ShowDialog returns, so nothing is handed back to the
        ' caller.
        Using frm As New frmAviso(Titulo, Texto)
            My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Asterisk)
            frm.ShowDialog()
        End Using
    End Sub
    Public Shared Sub Info(Titulo As String, Texto As String)
        Using frm As New frmInfo(Titulo, Texto)
            My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Asterisk)
            frm.ShowDialog()
        End Using
    End Sub

    Public Shared Sub Cancelar(Titulo As String, Texto As String)
        MessageBox.Show(Texto, Titulo, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    Public Shared Function Pregunta(Titulo As String, Texto As String) As DialogResult
        Using frm As New frmPregunta(Titulo, Texto, False)
            ' Differs from PreguntaSI only in the third constructor argument and in playing the
            ' Question sound; the result is whatever DialogResult the form sets.
            My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Question)
            Return frm.ShowDialog()
        End Using
    End Function

    Public Shared Function PreguntaSI(Titulo As String, Texto As String) As DialogResult
        Using frm As New frmPregunta(Titulo, Texto, True)
            Return frm.ShowDialog()
        End Using
    End Function


    Public Shared Function SiNoCancelar(Titulo As String, Texto As String) As DialogResult
        ' Button1 is Yes, so pressing Enter answers Yes.
        Dim RES As DialogResult = MessageBox.Show(Texto, Titulo, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
        Return RES
    End Function

    '   AVISOS A TRAVEZ DEL TOOLTIP
    Public Shared Sub AvisoTT(Titulo As String, Mensaje As String, ByRef CTRL As Control, Optional Segundos As Integer = 1)
        Dim tTip As ToolTip
        tTip = New ToolTip()
        tTip.IsBalloon = False
        tTip.ToolTipIcon = ToolTipIcon.Warning
        tTip.ToolTipTitle = Titulo
        My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Asterisk)
        ' The point (0, CTRL.Height) anchors the tip at the control's bottom-left corner. Segundos
        ' becomes milliseconds, so the default 1 gives 1000 ms for both the display time and the
        ' disposal delay.
        tTip.Show(Mensaje, CTRL, New Point(0, CTRL.Height), Segundos * 1000)
        LiberarTT(tTip, Segundos * 1000)
    End Sub

    'AVISO CON ICONO GLOBO 
    Public Shared Sub AvisoTTGlogo(Titulo As String, Mensaje As String, ByRef CTRL As Control, Optional Segundos As Integer = 1)
        Dim tTip As ToolTip
        tTip = New ToolTip()
        tTip.IsBalloon = True
        tTip.ToolTipIcon = ToolTipIcon.Warning
        tTip.ToolTipTitle = Titulo
        My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Asterisk)
        tTip.Show(Mensaje, CTRL, New Point(0, CTRL.Height), Segundos * 1000)
        LiberarTT(tTip, Segundos * 1000)
    End Sub


    Public Shared Sub InfoTT(Titulo As String, Mensaje As String, ByRef CTRL As Control, Optional Segundos As Integer = 2)

        Dim tTip As ToolTip
        tTip = New ToolTip()
        tTip.IsBalloon = True
        tTip.ToolTipIcon = ToolTipIcon.Info
        tTip.ToolTipTitle = Titulo
        My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Hand)
        ' The fixed offset (-10, -68) puts the balloon above and to the left of the control's
        ' top-left corner instead of below it.
        tTip.Show(Mensaje, CTRL, New Point(-10, -68), Segundos * 1000)
        LiberarTT(tTip, Segundos * 1000)

    End Sub

    Private Shared Sub LiberarTT(tTip As ToolTip, Milisegundos As Integer)
        Dim tmr As New System.Windows.Forms.Timer()
        ' Timer.Interval rejects values below 1, so Segundos = 0 gives 0 ms, which is raised to 1.
        tmr.Interval = Math.Max(Milisegundos, 1)
        ' The handler captures tmr and tTip, keeping both alive until the first tick; it then
        ' stops and frees both, so the timer fires only once.
        AddHandler tmr.Tick, Sub(s, e)
                                 tmr.Stop()
                                 tmr.Dispose()
                                 tTip.Dispose()
                             End Sub
        tmr.Start()
    End Sub
End Class
