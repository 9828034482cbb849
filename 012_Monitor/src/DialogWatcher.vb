Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Threading
Imports Instrumentation

''' <summary>
''' Reports newly activated windows from two sources: a WH_CBT hook that sees only windows of
''' the thread calling Activate, and a timer that compares top-level windows with a snapshot
''' taken at Activate. Both sources feed WindowHandler, which answers matching known dialogs by
''' posting a button command.
''' </summary>
Public Class DialogWatcher

    Event WindowInfo(ByVal InfoString As String)
    Event UnknownDialogDetected(ByVal foundVia As String, ByVal dialog As KnownDialog)

#Region " Fields"

    ' One set per thread: the hook (UI thread) and polling (pool threads) each fill and read their own.
    <ThreadStatic()> Private Shared m_handle As IntPtr
    <ThreadStatic()> Private Shared m_class As String
    <ThreadStatic()> Private Shared m_title As String
    <ThreadStatic()> Private Shared m_isDialog As Boolean
    Private m_hookType As User32.HookType
    ''' <summary>
    ''' Held in a field so the delegate stays reachable while the native hook holds its pointer.
    ''' A collected delegate would break the hook callback.
    ''' </summary>
    Private m_cbtFunc As User32.HookProc = Nothing
    Private m_cbthook As IntPtr = IntPtr.Zero

    Private twoParamFormat As String = "  {0,-20} {1,-50}"
    Private threeParamFormat As String = "  {0,-20} {1,-10} {2,-40}"
    Private WithEvents MessageTmr As Threading.Timer
    Private HandleList As List(Of IntPtr)
    Private InitialHandleList As List(Of IntPtr)

    Private Const str_Cr As String = " {Cr} "
    Private Const str_FormFeed As String = " {FormFeed} "
    Private Const str_Lf As String = " {Lf} "
    Private Const str_Control As String = " {Ctrl} "

    Private Const str_WindowActivated As String = "cbt"
    Private Const str_polling As String = "polling"

    Private m_MonitoringInProgress As Boolean = False
    Private m_KnownDialogList As New KnownDialogs
    Private m_UnKnownDialogList As New KnownDialogs

    Private m_TimerInterval As Long = 250
    Private m_TimerDelay As Long = 100
    ''' <summary>
    ''' Keys are the handle number followed by the source name, so each window is handled at
    ''' most once per source during one Activate.
    ''' </summary>
    Private hNewWindows As New Hashtable
    Private ReadOnly m_syncRoot As New Object

#End Region

#Region " Properties"

    Property KnownDialogList() As KnownDialogs
        Get
            If m_KnownDialogList Is Nothing Then
                m_KnownDialogList = New KnownDialogs
            End If
            Return m_KnownDialogList
        End Get
        Set(ByVal Value As KnownDialogs)
            m_KnownDialogList = Value
        End Set
    End Property

    Property UnKnownDialogList() As KnownDialogs
        Get
            Return m_UnKnownDialogList
        End Get
        Set(ByVal Value As KnownDialogs)
            m_UnKnownDialogList = Value
        End Set
    End Property

    Property TimerInterval() As Long
        Get
            Return m_TimerInterval
        End Get
        Set(ByVal Value As Long)
            ' -1 is Timeout.Infinite for Threading.Timer. The upper clamp keeps the value in
            ' the range the Long timer overload accepts; for example, 4294967295 becomes
            ' 4294967293. The value is read only when Activate creates the timer.
            If Value < 0 Then Value = -1
            If Value > UInt32.MaxValue - 1 Then Value = UInt32.MaxValue - 2
            m_TimerInterval = Value
        End Set
    End Property

    Property TimerDelay() As Long
        Get
            Return m_TimerDelay
        End Get
        Set(ByVal Value As Long)
            ' Same clamping as TimerInterval; -1 means the first tick never comes.
            If Value < 0 Then Value = -1
            If Value > UInt32.MaxValue - 1 Then Value = UInt32.MaxValue - 2
            m_TimerDelay = Value
        End Set
    End Property

#End Region

#Region " Constructor"

    Public Sub New()
        m_hookType = User32.HookType.WH_CBT
        m_cbtFunc = New User32.HookProc(AddressOf cbtHookProc)
    End Sub

#End Region

#Region " Public methods"

    ''' <summary>
    ''' Starts the watch.
    ''' </summary>
    ''' <remarks>
    ''' The CBT method will tell use when a window has been activated, but only when the activation is
    ''' performed by the same app app as the watcher resides. We cannot use that method to locate system
    ''' provided dialog boxes as they are activated by the syetem.
    ''' The Windows polling method will detect all windows, those raised by the app as well as those raised
    ''' by say : the clock.exe or internet explorer. Because we poll for all window info on a timer we could
    ''' imagine an occasion where a modal dialog is raised and then in somehow dismissed in the eighth or so
    ''' of a second before out timer kicks in again to pick it up.    
    ''' </remarks>
    Public Sub Activate()
        ' A fresh table lets windows handled in an earlier session be handled again.
        hNewWindows = New Hashtable
        m_UnKnownDialogList = New KnownDialogs
        ' The polling snapshot is taken before the hook is set, so polling never reports
        ' windows that already exist at this point.
        StartTimer()
        ' SetWindowsHookEx needs the native thread id. The hook then sees only windows
        ' activated on this thread.
        Dim threadid As Integer = AppDomain.GetCurrentThreadId
        m_cbthook = User32.SetWindowsHookEx(User32.HookType.WH_CBT, m_cbtFunc, IntPtr.Zero, threadid)
        RaiseEvent WindowInfo("cbtHook set: " + m_cbthook.ToString)
        TraceWindowInfo("cbtHook set: " + m_cbthook.ToString)
        ' Set last, so hook calls that arrive earlier are passed on without handling.
        m_MonitoringInProgress = True

    End Sub


    Public Sub Deactivate()
        ' Cleared first, so hook calls that arrive during teardown are ignored.
        m_MonitoringInProgress = False
        StopTimer()
        Dim retval As Integer = User32.UnhookWindowsHookEx(m_cbthook)
        RaiseEvent WindowInfo("cbtHook Unhooked: " + retval.ToString)
        TraceWindowInfo("cbtHook Unhooked: " + retval.ToString)
    End Sub

#End Region

#Region " Private methods"

    Private Function cbtHookProc(ByVal nCode As Integer,
       ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Integer

        ' Negative codes must be passed on unprocessed.
        If (nCode < 0) Then
            Return User32.CallNextHookEx(m_cbthook,
               nCode, wParam, lParam)
        End If

        If (m_MonitoringInProgress) Then
            Select Case nCode
                ' For HCBT_ACTIVATE, wParam is the handle of the window about to be activated.
                Case CBTEnum.HCBT_ACTIVATE
                    OnWindowActivated(str_WindowActivated, wParam)
            End Select
        End If

        Return User32.CallNextHookEx(m_cbthook,
           nCode, wParam, lParam)

    End Function

    ''' <summary>
    ''' Using the polling method. Serves as the backup for when the hook 
    ''' method doesn't catch WindowActivated.
    ''' </summary>
    Private Sub StartTimer()
        captureWindowList()
        Dim autoEvent As New AutoResetEvent(False)
        Dim stateTimer As New Threading.TimerCallback(AddressOf OnTick)
        ' The first tick comes after m_TimerDelay ms, then one every m_TimerInterval ms.
        ' OnTick runs on a thread-pool thread, so events raised from polling reach handlers
        ' off the UI thread.
        MessageTmr = New Threading.Timer(stateTimer, autoEvent, m_TimerDelay, m_TimerInterval)
    End Sub


    ''' <summary>
    ''' Discontinues polling method
    ''' </summary>
    Private Sub StopTimer()
        Try
            If MessageTmr IsNot Nothing Then
                ' Stops further callbacks before disposing. A callback already running can
                ' still finish after this.
                MessageTmr.Change(Timeout.Infinite, Timeout.Infinite)
                MessageTmr.Dispose()
            End If
        Catch ex As Exception

        End Try
    End Sub


    Private Sub OnWindowActivated(ByVal source As String, ByVal windowHandle As IntPtr)
        ' Must run first, because it fills the m_ fields that GetActivatedWindowDetails reads.
        UpdateWindowData(windowHandle)
        WindowHandler(source, GetActivatedWindowDetails)
    End Sub


    Private Sub WindowHandler(ByVal source As String, ByVal newWindow As KnownDialog)

        newWindow.DetectedVia = source

        ' ignore previously presented windows
        SyncLock m_syncRoot
        If Not hNewWindows.Contains(newWindow.ParnetHandle.ToInt32.ToString & source) Then
            ' For example, handle 6699 seen by polling gives the key "6699polling". The hook
            ' and polling each get one pass at the same window.
            hNewWindows.Add(newWindow.ParnetHandle.ToInt32.ToString & source, newWindow)
        Else
            Exit Sub
        End If
        End SyncLock

        ' trace
        TraceEventArgs(source, newWindow)

        Dim isMatch As Boolean = False
        Dim matchedKnownDialog As KnownDialog
        matchedKnownDialog = Nothing

        ' set title matched
        For Each existingDialog As KnownDialog In m_KnownDialogList.Items
            ' An entry matches when the titles are equal and every text line of the new window
            ' is in the entry's TextList. Extra lines in the entry are allowed, and a window
            ' with no text matches on title alone. A later match replaces an earlier one.
            If newWindow.DialogTitle = existingDialog.DialogTitle Then
                isMatch = True
                For Each text As String In newWindow.TextList
                    If existingDialog.TextList.Contains(text) = False Then
                        isMatch = False
                    End If
                Next
                ' isMatch keeps the result of the last entry with an equal title, so a
                ' response depends on matchedKnownDialog being set.
                If isMatch Then
                    matchedKnownDialog = existingDialog
                End If
            End If
        Next

        ' set title matched and text matched
        If matchedKnownDialog IsNot Nothing Then

            ' set title matched and text matched and enqusbed
            If Not matchedKnownDialog.Enabled Then Exit Sub

            ' set title matched and text matched and enqusbed and ignore:
            If matchedKnownDialog.Action = KnownDialog.KnownDialogResponse.Ignore Then
                ' A matched Ignore entry leaves the dialog open and unreported, as does a
                ' matched disabled entry.
                Exit Sub
            End If

            ' set title matched and text matched and enqusbed and postmessage:
            Dim ctrlId As Integer
            ' A fixed id of 0 or more takes precedence over the button-text lookup. An id of 0
            ' ends in the not-found branch, because only positive ids are posted.
            If matchedKnownDialog.RespondWithConsistantControlId > -1 Then
                ctrlId = matchedKnownDialog.RespondWithConsistantControlId
            Else
                ' Returns -1 when no button's text equals the saved text.
                ctrlId = newWindow.ButtonControlId(matchedKnownDialog.RespondWithControlIdOfText)
            End If

            If ctrlId > 0 Then
                ' WM_COMMAND with the control id in wParam and a zero high word acts like a
                ' click on that button. PostMessage only queues the message; a nonzero return
                ' means it was queued, not that the dialog closed.
                Dim retVal As Integer = User32.PostMessage(newWindow.ParnetHandle, WM_COMMAND, ctrlId, 0)
                Tracer.WriteLine("Posted Message(" + matchedKnownDialog.RespondWithControlIdOfText +
                                 ") : " + CStr(IIf(retVal = 0, "Failure", "Success")), TraceLevelEnum.Information)
                Tracer.WriteLine("", TraceLevelEnum.Information)
            Else
                Tracer.WriteLine(" ! Dialog response not found ", TraceLevelEnum.Error)
                Tracer.WriteLine("", TraceLevelEnum.Error)
                ' A known dialog whose button cannot be found is reported like an unknown one.
                RaiseEvent UnknownDialogDetected(source, newWindow)

            End If

        Else
            ' dialog unknown 

            Tracer.WriteLine("Unknown dialog detected", TraceLevelEnum.Error)
            RaiseEvent UnknownDialogDetected(source, newWindow)
        End If

    End Sub

    Private Sub UpdateWindowData(ByVal windowHandle As IntPtr)
        m_handle = windowHandle

        Dim retval As Short = 0

        ' get the window class
        Dim wndClass As StringBuilder = New StringBuilder(40)
        ' The class "#32770", compared below, is the system class of standard dialog boxes and
        ' message boxes.
        retval = User32.GetClassName(m_handle, wndClass, wndClass.Capacity)
        m_class = wndClass.ToString

        ' get the window title
        Dim wndText As StringBuilder = New StringBuilder(256)
        retval = User32.GetWindowText(m_handle, wndText, wndText.Capacity)
        m_title = wndText.ToString

        ' known test for a messgebox
        m_isDialog = m_class = "#32770"

    End Sub


    Private Function GetActivatedWindowDetails() As KnownDialog
        Dim child As IntPtr

        Dim WindowDetails As New KnownDialog
        WindowDetails.ParnetHandle = m_handle
        WindowDetails.DialogTitle = m_title
        WindowDetails.DialogClassName = m_class
        WindowDetails.IsDialogWindow = m_isDialog

        ' A zero handle gives details with empty text and button lists.
        If WindowDetails.ParnetHandle <> IntPtr.Zero Then

            ' FindWindowEx with a parent walks direct children only, so controls nested inside
            ' child windows are not collected. The first pass collects static text; the second
            ' restarts at the first child to collect buttons.
            child = User32.FindWindowEx(WindowDetails.ParnetHandle, IntPtr.Zero, Nothing, Nothing)
            While child <> IntPtr.Zero
                Dim ctrl As ShellControl = GetShellControl(child, "Static")
                If ctrl IsNot Nothing AndAlso ctrl.Text.Length > 0 Then
                    WindowDetails.TextList.Add(ctrl.Text)
                End If
                child = User32.FindWindowEx(WindowDetails.ParnetHandle, child, Nothing, Nothing)
            End While

            child = User32.FindWindowEx(WindowDetails.ParnetHandle, IntPtr.Zero, Nothing, Nothing)

            While child <> IntPtr.Zero
                Dim ctrl As ShellControl = GetShellControl(child, "Button")
                If ctrl IsNot Nothing AndAlso ctrl.Text.Length > 0 Then
                    WindowDetails.ButtonList.Add(ctrl)
                End If
                child = User32.FindWindowEx(WindowDetails.ParnetHandle, child, Nothing, Nothing)
            End While

        End If

        Return WindowDetails

    End Function

    Private Function GetShellControl(ByVal hChild As IntPtr, ByVal ClassFilter As String) As ShellControl

        Dim id As Integer

        Dim wndClass As StringBuilder = New StringBuilder(40)
        Dim wndText As StringBuilder = New StringBuilder(256)
        Dim retval As Short = 0

        ' get the window class, return if filter is not matched
        retval = User32.GetClassName(hChild, wndClass, wndClass.Capacity)
        ' The comparison ignores case and also accepts class names that contain the filter.
        If wndClass.ToString.ToUpper <> ClassFilter.ToUpper AndAlso
           Not wndClass.ToString.ToUpper.Contains(ClassFilter.ToUpper) Then
            Return Nothing
        End If

        ' get the window Id
        id = User32.GetDlgCtrlID(hChild)
        ' Controls without a positive id cannot be addressed by WM_COMMAND, so they are
        ' dropped.
        If id <= 0 Then Return Nothing

        ' get the window text
        Dim result As IntPtr = User32.SendMessage(hChild, WM_GETTEXT, 255, wndText)
        ' WM_GETTEXT returns the copied length, so zero drops controls with empty text. The
        ' limit of 255 leaves room in the 256-char buffer for the terminator.
        If result = IntPtr.Zero Then Return Nothing

        ' make strings show nicer
        Dim triming As Boolean
        ' Control characters become visible markers. For example, "Save?" CR LF "Now" becomes
        ' "Save? {Cr}  {Lf} Now", and after the space folding below, "Save? {Cr} {Lf} Now".
        ' Saved TextList and button texts must use this form to match.
        Dim chArray() As Char = wndText.ToString.ToCharArray()
        Dim n As Integer
        For n = 0 To chArray.Length - 1
            Select Case chArray(n)
                Case Convert.ToChar(vbLf)
                    wndText.Replace(chArray(n).ToString, str_Lf)
                Case Convert.ToChar(vbFormFeed)
                    wndText.Replace(chArray(n).ToString, str_FormFeed)
                Case Convert.ToChar(vbCr)
                    wndText.Replace(chArray(n).ToString, str_Cr)
                Case Else
                    If Char.IsControl(chArray(n)) Then
                        wndText.Replace(chArray(n).ToString, str_Control)
                    End If
            End Select
        Next

        ' trimetrize consecutive spaces
        triming = True
        ' One Replace turns three spaces into two, so it repeats until no double space
        ' remains.
        While triming
            If InStr(wndText.ToString, "  ") > 0 Then
                wndText.Replace("  ", " ")
            Else
                triming = False
            End If
        End While

        ' return the new control
        Dim NewControl As New ShellControl
        NewControl.Text = wndText.ToString
        NewControl.Id = id
        Return NewControl

    End Function

    Private Sub TraceWindowInfo(ByVal InfoString As String)
        Tracer.WriteLine("", TraceLevelEnum.Information)
        Tracer.WriteLine(String.Format("    Info: {0}", InfoString), TraceLevelEnum.Information)
        Tracer.WriteLine("", TraceLevelEnum.Information)
    End Sub

    Private Sub TraceEventArgs(ByVal source As String, ByVal e As KnownDialog)

        ' suppress traces on windows without title, text or buttons.
        If e.DialogTitle = String.Empty AndAlso
             e.ButtonList.Count = 0 AndAlso
             e.TextList.Count = 0 Then
            ' The trace is suppressed only when the title, text and buttons are all empty.
            Exit Sub
        End If

        Dim n As Integer
        Tracer.WriteLine("", TraceLevelEnum.Information)
        ' The source name is written directly before the hex handle, for example "cbt1A2B".
        Tracer.WriteLine(source + Hex(e.ParnetHandle.ToInt32).ToString, TraceLevelEnum.Information)
        Tracer.WriteLine(String.Format(twoParamFormat, "Title:", e.DialogTitle), TraceLevelEnum.Information)
        Tracer.WriteLine(String.Format(twoParamFormat, "Text line count: " + e.TextList.Count.ToString, "Text"), TraceLevelEnum.Information)
        If e.TextList.Count > 0 Then
            For n = 0 To e.TextList.Count - 1
                Tracer.WriteLine(String.Format(twoParamFormat, n.ToString, e.TextList(n)), TraceLevelEnum.Information)
            Next
        End If
        Tracer.WriteLine(String.Format(threeParamFormat, "Button count: " + e.ButtonList.Count.ToString, "Ctrl Id", "Text"), TraceLevelEnum.Information)
        If e.ButtonList.Count > 0 Then
            For n = 0 To e.ButtonList.Count - 1
                Tracer.WriteLine(String.Format(threeParamFormat, n.ToString, Hex(e.ButtonList(n).Id), e.ButtonList(n).Text), TraceLevelEnum.Information)
            Next
        End If
        Tracer.WriteLine(String.Format(twoParamFormat, "IsDialogWindow:", e.IsDialogWindow), TraceLevelEnum.Information)
        Tracer.WriteLine("----", TraceLevelEnum.Information)
    End Sub


    ''' <summary>
    ''' Each read enumerates the top-level windows anew into a new list; child windows are not
    ''' included.
    ''' </summary>
    Private ReadOnly Property WindowList() As List(Of IntPtr)
        Get
            SyncLock m_syncRoot
                HandleList = New List(Of IntPtr)
                User32.EnumWindows(New User32.EnumWindowsProc(AddressOf EnumWindowsCallBack), 0)
                Return HandleList
            End SyncLock
        End Get
    End Property

    Private Function EnumWindowsCallBack(ByVal hwnd As IntPtr, ByVal lParam As Integer) As Integer
        If Not HandleList.Contains(hwnd) Then
            HandleList.Add(hwnd)
        End If
        ' A nonzero return continues the enumeration.
        Return 1
    End Function

    Private Sub captureWindowList()
        InitialHandleList = New List(Of IntPtr)
        InitialHandleList = WindowList
    End Sub

    ''' <summary>
    ''' InitialHandleList stays the Activate snapshot, so a window opened later is passed on at
    ''' every tick while it exists. The key in hNewWindows keeps it from being handled twice.
    ''' </summary>
    Private Sub CompareWindowList()
        Dim LaterHandleList As List(Of IntPtr)
        LaterHandleList = WindowList
        Try
            For Each ptr As IntPtr In LaterHandleList
                If Not InitialHandleList.Contains(ptr) Then
                    OnWindowActivated(str_polling, ptr)
                End If
            Next
        Catch ex As InvalidOperationException
            Tracer.WriteLine("CompareWindowList failed", TraceLevelEnum.Information)
        End Try

    End Sub

    ''' <summary>
    ''' Runs on a thread-pool thread, possibly while the hook thread is inside WindowHandler.
    ''' </summary>
    Private Sub OnTick(ByVal stateInfo As Object)
        Tracer.WriteLine(Date.Now.ToString("h:mm:ss.fff") + " tick", TraceLevelEnum.Information)

        CompareWindowList()
    End Sub


#End Region

End Class
