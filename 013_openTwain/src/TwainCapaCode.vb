' Wraps the TWAIN control-group operation triplets for one Twain session. cControl builds one
' wrapper per triplet, and each wrapper sends its message through twain_32 using the parent's
' MsgPump origin and destination identities. Calls that open, close or end transfers move the
' parent's TwState, mostly through twStatus.RcCc. On a non-success return code RcCc reads the
' condition code and decides whether to apply the new state or mark the parent as failed.
' twCustomDsData copies source-specific settings between a managed string and unmanaged memory
' passed to or returned by the source.
Option Strict On
Imports Instrumentation
Imports System.Text
Imports System.Runtime.InteropServices
Imports openTwain.DataStructures
Imports openTwain.DllImports
Imports openTwain.Enumerations

''' <summary>
''' Every wrapper is built with the same Twain reference, so they all read and update one shared
''' TwState, MsgPump and failure flag.
''' </summary>
Public Class cControl
    Private m_parent As Twain
    Public Capability As twCapability
    Public CustomDsData As twCustomDsData
    Public DeviceEvent As twDeviceEvent
    Public [Event] As twEvent
    Public FileSystem As twFileSystem
    Public Identity As twIdentity
    Public Parent As twParent
    Public PassThru As twPassThru
    Public PendingXfers As twPendingXfers
    Public SetupFileXfer As twSetupFileXfer
    Public SetupMemXfer As twSetupMemXfer
    Public Status As twStatus
    Public UserInterface As twUserInterface
    Public XferGroup As twXferGroup

    Public Sub New(ByRef mParent As Twain)
        Me.m_parent = mParent
        Me.Capability = New twCapability(mParent)
        Me.CustomDsData = New twCustomDsData(mParent)
        Me.DeviceEvent = New twDeviceEvent(mParent)
        Me.Event = New twEvent(mParent)
        Me.FileSystem = New twFileSystem(mParent)
        Me.Identity = New twIdentity(mParent)
        Me.Parent = New twParent(mParent)
        Me.PassThru = New twPassThru(mParent)
        Me.PendingXfers = New twPendingXfers(mParent)
        Me.SetupFileXfer = New twSetupFileXfer(mParent)
        Me.SetupMemXfer = New twSetupMemXfer(mParent)
        Me.Status = New twStatus(mParent)
        Me.UserInterface = New twUserInterface(mParent)
        Me.XferGroup = New twXferGroup(mParent)
    End Sub


End Class
''' <summary>
''' Moves the source's custom data as a byte string between the source and the caller, keeping the
''' last value read on the parent.
''' </summary>
Public Class twCustomDsData
    Private m_parent As Twain

    Public Sub New(ByRef Parent As Twain)
        m_parent = Parent
    End Sub
    ''' <summary>
    ''' Asks the source for its custom data and returns it as text, also storing it in
    ''' LastCustomDsData. Bytes are read from the locked handle one at a time, each turned into the
    ''' character with the same code. Reading stops after InfoLength bytes or at the first zero
    ''' byte. For example, InfoLength 5 over bytes 65, 66, 0, 67, 68 returns "AB". If the call does
    ''' not succeed, nothing is read and an empty string is returned and stored.
    ''' </summary>
    Public Function [Get]() As String
        Dim bData As System.IntPtr = IntPtr.Zero
        Dim Offset As Integer = 0
        Dim b As Byte
        Dim c As Char
        Dim DsData As New System.Text.StringBuilder
        Dim tCustomDsData As New DataStructures.twCustomDsData
        Dim Rc As ReturnCode = ReturnCode.Failure

        Trace.WriteLine(m_parent.TwState)

        Rc = twain_32.CustomDsData(m_parent.MsgPump.pOrigin, _
                                   m_parent.MsgPump.pDest, _
                                   DataGroup.Control, _
                                   DataArgumentTypes.CustomDSData, _
                                   Message.Get, _
                                   tCustomDsData)

        ' Memory is read only when the call succeeded; for any other return code DsData stays
        ' empty.
        If Rc = ReturnCode.Success Then
            'Use lock to make sure the memory is valid
            bData = kernel32.GlobalLock(tCustomDsData.hData)
            ' With InfoLength 0 the loop body never runs and the result is an empty string.
            For i As UInteger = 1 To tCustomDsData.InfoLength
                b = Marshal.ReadByte(bData, Offset)
                c = ChrW(b)
                ' A zero byte ends the text even when InfoLength says more bytes follow, so data
                ' past it is dropped.
                If b <> 0 Then
                    DsData.Append(c)
                Else
                    Exit For
                End If
                Offset += 1
            Next
            Offset += 1
            Offset = CInt(tCustomDsData.InfoLength)
        End If

        ' Now Unlock the memory
        kernel32.GlobalUnlock(tCustomDsData.hData)
        ' The handle is freed only when the call succeeded.
        If Rc = ReturnCode.Success Then Marshal.FreeHGlobal(tCustomDsData.hData)

        ' The text is kept on the parent as well as returned, so the last value read stays
        ' available without asking the source again.
        m_parent.LastCustomDsData = DsData.ToString
        Return DsData.ToString
    End Function
    ''' <summary>
    ''' Sends the given string to the source as its custom data and returns RcCc's verdict. From
    ''' state 2 it first opens the manager and then the source. After that the state is only traced,
    ''' so the call goes out in whatever state results. Each character is written as a single byte
    ''' with no terminating zero, and InfoLength is the character count. For example, "AB" becomes
    ''' the bytes 65 and 66 with InfoLength 2.
    ''' </summary>
    Public Function [Set](ByVal customDsData As String) As Boolean
        If m_parent.TwState = 2 Then
            ' The manager is opened before the source because OpenDs sends its request through the
            ' manager session that OpenDsm creates.
            m_parent.OperationTriplets.Control.Parent.OpenDsm()
            m_parent.OperationTriplets.Control.Identity.OpenDs()
        End If
        Tracer.WriteLine("Incorrect state to call CloseDsm", TraceLevelEnum.Info, My.Resources.LocalStrings.TwStateChangeRequest)


        If m_parent.TwState = 4 Then
            Tracer.WriteLine("Correct state for CustomDsData Set", TraceLevelEnum.Info)
        Else
            Tracer.WriteLine("Incorrect state for CustomDsData Set", TraceLevelEnum.Info)
        End If

        Dim tCustomDsData As New DataStructures.twCustomDsData
        Dim Offset As Integer = 0
        Dim b As Byte
        Dim c As Char
        Dim DsData As New System.Text.StringBuilder
        Dim bData As IntPtr

        ' One byte is allocated per character, so an empty string gives a zero-length buffer and
        ' InfoLength 0.
        bData = Marshal.AllocHGlobal(customDsData.Length)

        Try
            For Each c In customDsData
                ' CByte raises an OverflowException for any character whose code is above 255. The
                ' Catch frees the buffer before rethrowing, so nothing stays allocated.
                b = CByte(AscW(c))
                Marshal.WriteByte(bData, Offset, b)
                DsData.Append(ChrW(b))
                Offset += 1
            Next
        Catch
            Marshal.FreeHGlobal(bData)
            Throw
        End Try
        tCustomDsData.InfoLength = CType(Offset, UInt32)
        tCustomDsData.hData = bData

        Dim Rc As ReturnCode = ReturnCode.Failure
        Rc = twain_32.CustomDsData(m_parent.MsgPump.pOrigin, _
                                   m_parent.MsgPump.pDest, _
                                   DataGroup.Control, _
                                   DataArgumentTypes.CustomDSData, _
                                   Message.Set, _
                                   tCustomDsData)

        ' Now free the memory
        Marshal.FreeHGlobal(bData)
        ' Passing -1 leaves TwState unchanged on success; True marks the parent failed when the
        ' condition code is not success either.
        Return m_parent.OperationTriplets.Control.Status.RcCc("Set CustomDsData", Rc, -1, True)
    End Function
End Class
Public Class twDeviceEvent
    Private m_Parent As Twain

    Sub New(ByRef Parent As Twain)
        Me.m_Parent = Parent
    End Sub
    Public Function [Get]() As ReturnCode

    End Function
End Class
Public Class twEvent
    Private m_Parent As Twain

    Sub New(ByRef Parent As Twain)
        Me.m_Parent = Parent
    End Sub
    Public Function ProcessEvent() As ReturnCode

    End Function
End Class
''' <summary>
''' Each method sends one file-system message with the caller's structure passed ByRef, so changes
''' made by the call reach the caller. The raw return code is returned without passing through RcCc,
''' so TwState and Failed stay untouched.
''' </summary>
Public Class twFileSystem
    Private Twain As Twain

    Sub New(ByRef Parent As Twain)
        Me.Twain = Parent
    End Sub
    ''' <summary>
    ''' All these methods differ only in the Message value; the group, argument type and identities
    ''' are the same for each.
    ''' </summary>
    Public Function AutomaticCaptureDirectory(ByRef FileSystem As DataStructures.twFileSystem) As ReturnCode
        Return twain_32.FileSystem(Me.Twain.MsgPump.pOrigin, Me.Twain.MsgPump.pDest, Enumerations.DataGroup.Control, Enumerations.DataArgumentTypes.FileSystem, Enumerations.Message.AutomaticCaptureDirectory, FileSystem)
    End Function
    Public Function ChangeDirectory(ByRef FileSystem As DataStructures.twFileSystem) As ReturnCode
        Return twain_32.FileSystem(Me.Twain.MsgPump.pOrigin, Me.Twain.MsgPump.pDest, Enumerations.DataGroup.Control, Enumerations.DataArgumentTypes.FileSystem, Enumerations.Message.ChangeDirectory, FileSystem)
    End Function
    Public Function Copy(ByRef FileSystem As DataStructures.twFileSystem) As ReturnCode
        Return twain_32.FileSystem(Me.Twain.MsgPump.pOrigin, Me.Twain.MsgPump.pDest, Enumerations.DataGroup.Control, Enumerations.DataArgumentTypes.FileSystem, Enumerations.Message.Copy, FileSystem)
    End Function
    Public Function CreateDirectory(ByRef FileSystem As DataStructures.twFileSystem) As ReturnCode
        Return twain_32.FileSystem(Me.Twain.MsgPump.pOrigin, Me.Twain.MsgPump.pDest, Enumerations.DataGroup.Control, Enumerations.DataArgumentTypes.FileSystem, Enumerations.Message.CreateDirectory, FileSystem)
    End Function
    Public Function Delete(ByRef FileSystem As DataStructures.twFileSystem) As ReturnCode
        Return twain_32.FileSystem(Me.Twain.MsgPump.pOrigin, Me.Twain.MsgPump.pDest, Enumerations.DataGroup.Control, Enumerations.DataArgumentTypes.FileSystem, Enumerations.Message.Delete, FileSystem)
    End Function
    Public Function FormatMedia(ByRef FileSystem As DataStructures.twFileSystem) As ReturnCode
        Return twain_32.FileSystem(Me.Twain.MsgPump.pOrigin, Me.Twain.MsgPump.pDest, Enumerations.DataGroup.Control, Enumerations.DataArgumentTypes.FileSystem, Enumerations.Message.FormatMedia, FileSystem)
    End Function
    Public Function GetClose(ByRef FileSystem As DataStructures.twFileSystem) As ReturnCode
        Return twain_32.FileSystem(Me.Twain.MsgPump.pOrigin, Me.Twain.MsgPump.pDest, Enumerations.DataGroup.Control, Enumerations.DataArgumentTypes.FileSystem, Enumerations.Message.GetClose, FileSystem)
    End Function
    Public Function GetFirstFile(ByRef FileSystem As DataStructures.twFileSystem) As ReturnCode
        Return twain_32.FileSystem(Me.Twain.MsgPump.pOrigin, Me.Twain.MsgPump.pDest, Enumerations.DataGroup.Control, Enumerations.DataArgumentTypes.FileSystem, Enumerations.Message.GetFirstFile, FileSystem)
    End Function
    Public Function GetInfo(ByRef FileSystem As DataStructures.twFileSystem) As ReturnCode
        Return twain_32.FileSystem(Me.Twain.MsgPump.pOrigin, Me.Twain.MsgPump.pDest, Enumerations.DataGroup.Control, Enumerations.DataArgumentTypes.FileSystem, Enumerations.Message.GetInfo, FileSystem)
    End Function
    Public Function GetNextFile(ByRef FileSystem As DataStructures.twFileSystem) As ReturnCode
        Return twain_32.FileSystem(Me.Twain.MsgPump.pOrigin, Me.Twain.MsgPump.pDest, Enumerations.DataGroup.Control, Enumerations.DataArgumentTypes.FileSystem, Enumerations.Message.GetNextFile, FileSystem)
    End Function
    Public Function Rename(ByRef FileSystem As DataStructures.twFileSystem) As ReturnCode
        Return twain_32.FileSystem(Me.Twain.MsgPump.pOrigin, Me.Twain.MsgPump.pDest, Enumerations.DataGroup.Control, Enumerations.DataArgumentTypes.FileSystem, Enumerations.Message.Rename, FileSystem)
    End Function
End Class
''' <summary>
''' Selects, opens and closes sources. Each call sends IntPtr.Zero as destination and MsgPump.pDest
''' as data, which is the identity later calls use as their destination.
''' </summary>
Public Class twIdentity
    Private m_parent As Twain

    Sub New(ByRef Parent As Twain)
        Me.m_parent = Parent
    End Sub

    ''' <summary>
    ''' Only state 4 sends the close, and success moves to state 3. State 3 returns True without a
    ''' call, so closing twice still succeeds. Any other state, including 5 and above, is refused
    ''' with False.
    ''' </summary>
    Friend Function CloseDS() As Boolean
        Tracer.WriteLine("CloseDS", TraceLevelEnum.Info, My.Resources.LocalStrings.TwStateChangeRequest)
        Dim Rc As ReturnCode
        Select Case m_parent.TwState
            Case Is = 4
                Rc = ReturnCode.Failure
                Rc = twain_32.Identity(m_parent.MsgPump.pOrigin, _
                                           IntPtr.Zero, _
                                           DataGroup.Control, _
                                           DataArgumentTypes.Identity, _
                                           Message.CloseDs, _
                                           m_parent.MsgPump.pDest)
                Return m_parent.OperationTriplets.Control.Status.RcCc("CloseDs", Rc, 3, False)
            Case Is = 3
                Tracer.WriteLine("Ds already closed", TraceLevelEnum.Info, My.Resources.LocalStrings.TwStateChangeRequest)
                Return True
            Case Else
                Tracer.WriteLine("Incorrect state to call CloseDS", TraceLevelEnum.Error, My.Resources.LocalStrings.TwStateChangeRequest)
                Return False
        End Select
    End Function
    ''' <summary>
    ''' Neither state nor the Failed flag changes here (-1, False); the outcome is only the returned
    ''' flag and whatever the call leaves in pDest.
    ''' </summary>
    Friend Function GetDefault() As Boolean
        Tracer.WriteLine("GetDefault", TraceLevelEnum.Info, My.Resources.LocalStrings.TwStateChangeRequest)
        Dim Rc As ReturnCode = ReturnCode.Failure
        Rc = twain_32.Identity(m_parent.MsgPump.pOrigin, _
                                   IntPtr.Zero, _
                                   DataGroup.Control, _
                                   DataArgumentTypes.Identity, _
                                   Message.GetDefault, _
                                   m_parent.MsgPump.pDest)
        Return m_parent.OperationTriplets.Control.Status.RcCc("GetDefault", Rc, -1, False)

    End Function
    ''' <summary>
    ''' Unlike GetNext, a failure here sets the parent's Failed flag and FailedReason because
    ''' UpdateFailed is True.
    ''' </summary>
    Friend Function GetFirst() As Boolean
        Tracer.WriteLine("Control.Identity.GetFirst", TraceLevelEnum.Info, My.Resources.LocalStrings.TwStateChangeRequest)
        Dim Rc As ReturnCode = ReturnCode.Failure
        Rc = twain_32.Identity(m_parent.MsgPump.pOrigin, _
                                   IntPtr.Zero, _
                                   DataGroup.Control, _
                                   DataArgumentTypes.Identity, _
                                   Message.GetFirst, _
                                   m_parent.MsgPump.pDest)
        Return m_parent.OperationTriplets.Control.Status.RcCc("Control.Identity.GetFirst", Rc, -1, True)
    End Function
    ''' <summary>
    ''' A failure is traced but not recorded in Failed, and TwState is left unchanged.
    ''' </summary>
    Friend Function GetNext() As Boolean
        Tracer.WriteLine("GetNext", TraceLevelEnum.Info, My.Resources.LocalStrings.TwStateChangeRequest)
        Dim Rc As ReturnCode = ReturnCode.Failure
        Rc = twain_32.Identity(m_parent.MsgPump.pOrigin, _
                                   IntPtr.Zero, _
                                   DataGroup.Control, _
                                   DataArgumentTypes.Identity, _
                                   Message.GetNext, _
                                   m_parent.MsgPump.pDest)
        Return m_parent.OperationTriplets.Control.Status.RcCc("GetNext", Rc, -1, False)

    End Function
    ''' <summary>
    ''' Any state up to 3 sends the open, and success, or a failure whose condition code is success,
    ''' moves to state 4. State 4 returns True without a call. States above 4 are refused. A failed
    ''' open sets the parent's Failed flag.
    ''' </summary>
    Friend Function OpenDs() As Boolean
        Tracer.WriteLine("OpenDs", TraceLevelEnum.Info, My.Resources.LocalStrings.TwStateChangeRequest)

        Select Case m_parent.TwState
            Case Is <= 3
                Dim Rc As ReturnCode = ReturnCode.Failure
                ' When SurpressDialogs is set, the DialogMonitor is active only for the span of
                ' the open call and is deactivated straight after it.
                If m_parent.SurpressDialogs = True Then
                    m_parent.DialogMonitor.Activate()
                End If
                Rc = twain_32.Identity(m_parent.MsgPump.pOrigin, _
                                       IntPtr.Zero, _
                                       DataGroup.Control, _
                                       DataArgumentTypes.Identity, _
                                       Message.OpenDs, _
                                       m_parent.MsgPump.pDest)
                If m_parent.SurpressDialogs = True Then
                    m_parent.DialogMonitor.Deactivate()
                End If
                Return m_parent.OperationTriplets.Control.Status.RcCc("OpenDs", Rc, 4, True)
            Case Is = 4
                Tracer.WriteLine("Ds already open", TraceLevelEnum.Info, My.Resources.LocalStrings.TwStateChangeRequest)
                Return True
            Case Else
                Tracer.WriteLine("Incorrect state to call OpenDs", TraceLevelEnum.Error, My.Resources.LocalStrings.TwStateChangeRequest)
                Return False
        End Select
    End Function
    Friend Function UserSelect() As Boolean
        Tracer.WriteLine("UserSelect", TraceLevelEnum.Info, My.Resources.LocalStrings.TwStateChangeRequest)
        Dim Rc As ReturnCode = ReturnCode.Failure
        Rc = twain_32.Identity(m_parent.MsgPump.pOrigin, _
                                   IntPtr.Zero, _
                                   DataGroup.Control, _
                                   DataArgumentTypes.Identity, _
                                   Message.UserSelect, _
                                   m_parent.MsgPump.pDest)
        Return m_parent.OperationTriplets.Control.Status.RcCc("UserSelect", Rc, -1, False)
    End Function
End Class
''' <summary>
''' Opens and closes the source manager, passing the MsgPump window handle as the parent data.
''' </summary>
Public Class twParent
    Private m_parent As Twain

    Sub New(ByRef Parent As Twain)
        m_parent = Parent
    End Sub

    ''' <summary>
    ''' Only state 3 sends the close, and success moves to state 2. State 2 returns True without a
    ''' call. State 4 or higher is refused, so the source must be closed first.
    ''' </summary>
    Friend Function CloseDsm() As Boolean
        Tracer.WriteLine("CloseDsm", TraceLevelEnum.Info, My.Resources.LocalStrings.TwStateChangeRequest)
        Dim Rc As ReturnCode

        Select Case m_parent.TwState
            Case Is = 3
                Rc = twain_32.Parent(m_parent.MsgPump.pOrigin, _
                                         IntPtr.Zero, _
                                         DataGroup.Control, _
                                         DataArgumentTypes.Parent, _
                                         Message.CloseDsm, _
                                         m_parent.MsgPump.Handle)


                ' The source id in pDest is cleared only when the manager itself reported success,
                ' even though RcCc may still accept a failure whose condition code is success.
                If Rc = ReturnCode.Success Then
                    m_parent.MsgPump.pDest.Id = 0
                End If
                Return m_parent.OperationTriplets.Control.Status.RcCc("CloseDsm", Rc, 2, False)

            Case Is = 2
                Tracer.WriteLine("Dsm already closed", TraceLevelEnum.Info, My.Resources.LocalStrings.TwStateChangeRequest)
                Return True
            Case Else
                Tracer.WriteLine("Incorrect state to call CloseDsm", TraceLevelEnum.Error, My.Resources.LocalStrings.TwStateChangeRequest)
                Return False
        End Select
    End Function
    ''' <summary>
    ''' States 2 and below send the open, and success moves to state 3. State 3 returns True without
    ''' a call. Higher states are refused, and the current state is traced to help find the cause.
    ''' </summary>
    Public Function OpenDsm() As Boolean
        Tracer.WriteLine("OpenDsm", TraceLevelEnum.Info, "TwState change request")
        Dim Rc As ReturnCode
        Select Case m_parent.TwState
            Case Is <= 2
                Rc = twain_32.Parent(m_parent.MsgPump.pOrigin, _
                                         IntPtr.Zero, _
                                         DataGroup.Control, _
                                         DataArgumentTypes.Parent, _
                                         Message.OpenDsm, _
                                         m_parent.MsgPump.Handle)
                ' Check whether the open was successful and set the TWAIN state variable
                Return m_parent.OperationTriplets.Control.Status.RcCc("OpenDsm", Rc, 3, False)
            Case Is = 3
                Tracer.WriteLine("Dsm already open", TraceLevelEnum.Info, "TwState change request")
                Return True
            Case Else
                Tracer.WriteLine("Incorrect state to call OpenDsm", TraceLevelEnum.Error, "TwState change request")
                Tracer.WriteLine(m_parent.TwState.ToString, TraceLevelEnum.Error, "Current TwState")
                Return False
        End Select
    End Function
End Class
Public Class twPassThru
    Private Twain As Twain

    Sub New(ByRef Parent As Twain)
        Me.Twain = Parent
    End Sub
    Public Function PassThru() As ReturnCode

    End Function
End Class
''' <summary>
''' Drives the pending-transfer messages. EndXfer and Reset set TwState themselves on success
''' instead of using RcCc, and none of these methods sets the Failed flag.
''' </summary>
Public Class twPendingXfers
    Private m_parent As Twain

    Public Sub New(ByRef _parent As Twain)
        m_parent = _parent
    End Sub

    ''' <summary>
    ''' After a successful end, the Count that the call leaves in PendingXfer picks the next state.
    ''' A Count of 0 sets state 5; any other value, such as 2 or -1, sets state 6. A failed call
    ''' returns its code and leaves TwState unchanged.
    ''' </summary>
    Public Function EndXfer(ByRef PendingXfer As DataStructures.twPendingXfers) As ReturnCode
        Dim Rc As ReturnCode = ReturnCode.Failure
        Rc = twain_32.PendingTransfers(m_parent.MsgPump.pOrigin, _
                                     m_parent.MsgPump.pDest, _
                                     DataGroup.Control, _
                                     DataArgumentTypes.PendingXfers, _
                                     Message.EndXfer, _
                                     PendingXfer)
        If Rc = ReturnCode.Success Then
            If PendingXfer.Count = 0 Then
                m_parent.TwState = 5
            Else
                m_parent.TwState = 6
            End If
        End If
        Return Rc
    End Function
    ''' <summary>
    ''' Only reads the pending count into the caller's structure; TwState is not changed.
    ''' </summary>
    Public Function [Get](ByRef PendingXfer As DataStructures.twPendingXfers) As ReturnCode
        Return twain_32.PendingTransfers(m_parent.MsgPump.pOrigin, _
                                     m_parent.MsgPump.pDest, _
                                     DataGroup.Control, _
                                     DataArgumentTypes.PendingXfers, _
                                      Message.Get, _
                                    PendingXfer)
    End Function
    ''' <summary>
    ''' Success always sets state 5, whatever Count comes back.
    ''' </summary>
    Public Function Reset(ByRef PendingXfer As DataStructures.twPendingXfers) As ReturnCode
        Dim Rc As ReturnCode = ReturnCode.Failure
        Rc = twain_32.PendingTransfers(m_parent.MsgPump.pOrigin, _
                                     m_parent.MsgPump.pDest, _
                                     DataGroup.Control, _
                                     DataArgumentTypes.PendingXfers, _
                                     Message.Reset, _
                                     PendingXfer)
        If Rc = ReturnCode.Success Then
            m_parent.TwState = 5
        End If
        Return Rc
    End Function
    ''' <summary>
    ''' Returns the raw code and leaves TwState unchanged.
    ''' </summary>
    Public Function StopFeeder(ByRef PendingXfer As DataStructures.twPendingXfers) As ReturnCode
        Return twain_32.PendingTransfers(m_parent.MsgPump.pOrigin, _
                                     m_parent.MsgPump.pDest, _
                                     DataGroup.Control, _
                                     DataArgumentTypes.PendingXfers, _
                                     Message.StopFeeder, _
                                     PendingXfer)
    End Function
End Class
''' <summary>
''' Passes setup-file-transfer messages through with the caller's structure ByRef, returning the raw
''' code with no state change or failure tracking. Set is visible only inside the assembly.
''' </summary>
Public Class twSetupFileXfer
    Private Twain As Twain

    Sub New(ByRef Parent As Twain)
        Me.Twain = Parent
    End Sub
    Public Function [Get](ByRef SetupFile As DataStructures.twSetupFileXfer) As ReturnCode
        Return twain_32.SetupFileTransfer(Me.Twain.MsgPump.pOrigin, Me.Twain.MsgPump.pDest, Enumerations.DataGroup.Control, Enumerations.DataArgumentTypes.SetupFileXfer, Enumerations.Message.Get, SetupFile)
    End Function
    Public Function GetDefault(ByRef SetupFile As DataStructures.twSetupFileXfer) As ReturnCode
        Return twain_32.SetupFileTransfer(Me.Twain.MsgPump.pOrigin, Me.Twain.MsgPump.pDest, Enumerations.DataGroup.Control, Enumerations.DataArgumentTypes.SetupFileXfer, Enumerations.Message.GetDefault, SetupFile)
    End Function
    Public Function Reset(ByRef SetupFile As DataStructures.twSetupFileXfer) As ReturnCode
        Return twain_32.SetupFileTransfer(Me.Twain.MsgPump.pOrigin, Me.Twain.MsgPump.pDest, Enumerations.DataGroup.Control, Enumerations.DataArgumentTypes.SetupFileXfer, Enumerations.Message.Reset, SetupFile)
    End Function
    Friend Function [Set](ByRef SetupFile As DataStructures.twSetupFileXfer) As ReturnCode
        Return twain_32.SetupFileTransfer(Me.Twain.MsgPump.pOrigin, Me.Twain.MsgPump.pDest, Enumerations.DataGroup.Control, Enumerations.DataArgumentTypes.SetupFileXfer, Enumerations.Message.Set, SetupFile)
    End Function
End Class
Public Class twSetupMemXfer
    Private Twain As Twain

    Sub New(ByRef Parent As Twain)
        Me.Twain = Parent
    End Sub
    Public Function [Get]() As ReturnCode

    End Function
End Class
''' <summary>
''' Reads the source's condition code and turns return codes into TwState changes and failure flags
''' for the other wrappers.
''' </summary>
Public Class twStatus
    Private Twain As Twain

    Sub New(ByRef Parent As Twain)
        Me.Twain = Parent
    End Sub

    ''' <summary>
    ''' Queries the status using the same origin and destination as the other calls. The return code
    ''' of this query is not examined, so the result is whatever ConditionCode tStatus holds
    ''' afterwards.
    ''' </summary>
    Friend Function [Get]() As ConditionCode
        Dim Rc As ReturnCode
        Rc = Nothing
        Dim tStatus As New DataStructures.twStatus
        Rc = twain_32.DsStatus(Me.Twain.MsgPump.pOrigin, _
                    Me.Twain.MsgPump.pDest, _
                    DataGroup.Control, _
                    DataArgumentTypes.Status, _
                    Message.Get, _
                    tStatus)


        Return tStatus.ConditionCode
    End Function
    ''' <summary>
    ''' Handles the result of every wrapper that reports through it. Success traces the result and
    ''' applies newTwState. Any other return code fetches the condition code through Get. A Success
    ''' condition code is then treated as success, so for example a failed OpenDs whose condition
    ''' code is Success still sets state 4 and returns True. Any other condition code traces its
    ''' name and description and returns False, setting Failed and FailedReason only when
    ''' UpdateFailed is True.
    ''' </summary>
    Friend Function RcCc(ByVal Message As String, _
                          ByVal Rc As ReturnCode, _
                          ByVal newTwState As Short, _
                          ByVal UpdateFailed As Boolean) As Boolean
        Select Case Rc
            Case Is = ReturnCode.Success
                Tracer.WriteLine("Success", TraceLevelEnum.Info, Message)
                ' A zero or negative newTwState skips the update; callers pass -1 to keep the
                ' current state.
                If newTwState > 0 Then
                    Me.Twain.TwState = newTwState
                End If
                Return True
            Case Else
                ' The numeric return code is traced here, before the condition code is read, so
                ' both appear in the trace for one failed call.
                Tracer.WriteLine("Not Success [" & CType(Rc, Int16) & "]", TraceLevelEnum.Error, Message)
                Dim cc As ConditionCode = [Get]()
                Select Case cc
                    Case Is = ConditionCode.Success
                        Tracer.WriteLine(" " & [Enum].GetName(GetType(ConditionCode), cc) & vbCrLf & " " & DataStructures.twStatus.ConditionDescription(cc), TraceLevelEnum.Info, Message)
                        If newTwState > 0 Then
                            Me.Twain.TwState = newTwState
                        End If
                        Return True
                    Case Else
                        Tracer.WriteLine(" " & [Enum].GetName(GetType(ConditionCode), cc) & vbCrLf & " " & DataStructures.twStatus.ConditionDescription(cc), TraceLevelEnum.Error, Message)
                        ' Failure is recorded only for callers that pass UpdateFailed as True; the
                        ' others just get False back.
                        If UpdateFailed = True Then
                            Me.Twain.FailedReason = "UpdateFailed = True (RcCc#2)"
                            Me.Twain.Failed = True
                        End If
                        If UpdateFailed = True Then
                            Me.Twain.FailedReason = "UpdateFailed = True (RcCc)"
                            Me.Twain.Failed = True
                        End If
                        Return False
                End Select
        End Select
    End Function
End Class
