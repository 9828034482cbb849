Option Strict On
Option Explicit On

Imports System.Runtime.InteropServices

''' <summary>
''' A hidden form that, while registered as a message filter, offers every message on the
''' application's thread to the open data source before normal dispatch. The events report what
''' the source answered.
''' </summary>
Friend Class MessagePump
    Inherits Form
    Implements IMessageFilter

    Friend Event FailureEvent()
    Friend Event TransferRreadyEvent()
    Friend Event CloseRequestEvent()
    Friend Event CloseDsOkEvent()
    Friend Event DeviceEventEvent()

    Friend Property pOrigin() As DataStructures.twIdentity
    Friend Property pDest() As DataStructures.twIdentity
    Friend Property EventMsg() As DataStructures.twEvent

    ''' <summary>
    ''' Reads and writes the pointer held inside the stored EventMsg through its backing field.
    ''' </summary>
    Friend Property EventPtr() As IntPtr
        Get
            Return _EventMsg.EventPtr
        End Get
        Set(ByVal value As IntPtr)
            _EventMsg.EventPtr = value
        End Set
    End Property

    ''' <summary>
    ''' Managed copy of the Win32 message. It is copied into the unmanaged block at EventPtr
    ''' before each call to the source.
    ''' </summary>
    Friend Property winmsg_m() As Plumbing.WINMSG_S


#Region " Constructors et al "
    Public Sub New()
        ' Reading Me.Handle here creates the window handle as a side effect.
        Instrumentation.Tracer.WriteLine("MessagePump: " & Me.Handle.ToString, Instrumentation.TraceLevelEnum.Verbose4)

        '---------------------------------------------------------------------------
        ' Initialize the Origin structure. "My.Application" gives some important 
        ' standard application information.
        '---------------------------------------------------------------------------
        pOrigin = New DataStructures.twIdentity
        With pOrigin
            .Id = CUInt(IntPtr.Zero)
            .Version.MajorNum = CShort(My.Application.Info.Version.Major)
            .Version.MinorNum = CShort(My.Application.Info.Version.Minor)
            .Version.Language = Enumerations.TwonLanguage.USA
            .Version.Country = Enumerations.TwonCountry.USA
            .Version.Info = My.Application.Info.Version.ToString
            .ProtocolMajor = 1
            .ProtocolMinor = 9
            .SupportedGroups = Enumerations.DataGroup.Image Or Enumerations.DataGroup.Control
            .Manufacturer = "YourManufacturerName"
            .ProductFamily = "YourProductFamily"
            .ProductName = "YourProductName"
        End With

        ' The Destination structure.
        ' We don't have this yet, so point it to NULL.
        pDest = New DataStructures.twIdentity
        ' While this Id stays zero, PreFilterMessage passes every message on untouched.
        pDest.Id = CUInt(IntPtr.Zero)

        '----------------------------------------------------------------------------
        ' The EventMsg needs a pointer to the Windows message structure.
        ' In VB, we have to allocate the structure first and then get its pointer.
        '----------------------------------------------------------------------------
        EventPtr = Marshal.AllocHGlobal(Marshal.SizeOf(winmsg_m))

    End Sub

#End Region

#Region " Launching Message Filter "

    ''' <summary>
    ''' From here on, PreFilterMessage runs for every message this thread's loop retrieves.
    ''' </summary>
    Friend Sub AddMessageFilter()
        Application.AddMessageFilter(Me)
        Instrumentation.Tracer.WriteLine(" MessageFilter Added ", Instrumentation.TraceLevelEnum.Verbose4)
    End Sub

    ''' <summary>
    ''' The failure, close and transfer-ready branches call this before raising their events, so
    ''' handlers run with the filter already gone.
    ''' </summary>
    Friend Sub RemoveMessageFilter()
        Application.RemoveMessageFilter(Me)
        Instrumentation.Tracer.WriteLine(" MessageFilter Removed ", Instrumentation.TraceLevelEnum.Verbose4)
    End Sub


#End Region

#Region " MessagePump "
    '-----------------------------------------------------------------
    ' This funtion implements a Windows Message filter.
    '
    ' Unlike other windows messages where we immediately return True
    ' once the message is processed, for us, we only return True when 
    ' we decided NOT to pass the call the DataSources DG_CONTROL/MSG_PROCESSEVENT,
    ' for if it be processed successufuly, the datasource enters the State 6 
    ' (it returns in PD_NOEVENT), otherwise the datasource enters the state 7
    '-----------------------------------------------------------------
    Friend Function PreFilterMessage(ByRef m As System.Windows.Forms.Message) As Boolean Implements System.Windows.Forms.IMessageFilter.PreFilterMessage

        If pDest.Id = 0UI Then Return False

        '----------------------------------------------------------------------------
        ' Prepare the Win32 Message structure.
        '----------------------------------------------------------------------------
        'GetMessagePos Is not exposed in .NET and this provides the correct

        Dim lngPost As Integer = DllImports.user32.GetMessagePos
        ' Fields are set on the backing field so the copy below sees them.
        With _winmsg_m
            .hwnd = m.HWnd
            .message = m.Msg
            .wParam = m.WParam
            .lParam = m.LParam
            ' The message time is not carried by System.Windows.Forms.Message, so it is taken
            ' from the thread's last retrieved message.
            .time = DllImports.user32.GetMessageTime
            .x = CType((lngPost << 16) >> 16, Short)
            .y = CType(lngPost >> 16, Short)
        End With
        ' The Marshal Class here works like a BlockCopy, pass the winmsg_m to EventMsg.
        ' EventMsg already have the address of winmsg_m
        Marshal.StructureToPtr(winmsg_m, EventMsg.EventPtr, False)

        '-----------------------------------------------------------------
        ' Pass on the messages to see if the interface passed will
        ' process it as part of MSG_PROCESSEVENT
        '-----------------------------------------------------------------
        '_EventMsg.Message is in/out pass by reference
        _EventMsg.Message = Enumerations.Message.Null

        Dim rc As Enumerations.ReturnCode
        ' The source writes its answer into EventMsg.Message. That field is reset to Null just
        ' above so an answer from an earlier message is never read again.
        rc = DllImports.twain_32.Event(pOrigin, _
                    pDest, _
                    Enumerations.DataGroup.Control, _
                    Enumerations.DataArgumentTypes.Event, _
                    Enumerations.Message.ProcessEvent, _
                    EventMsg)
        ' Returning False lets the message go on to normal dispatch. Returning True consumes
        ' it.
        Select Case rc
            Case Enumerations.ReturnCode.NotDSEvent
                ' The message was not for the source, so the application handles it as usual.
                Return False

            Case Enumerations.ReturnCode.Failure
                '---------------------------------------------------------------------------
                ' The Ds does not support the required TWAIN triplets.
                '---------------------------------------------------------------------------
                System.Diagnostics.Trace.WriteLine("Command Recieved: Failure")
                ' Once the source fails, no further messages are offered to it. The current
                ' message is still dispatched.
                RemoveMessageFilter()
                RaiseEvent FailureEvent()
                Return False

            Case Else
                '-----------------------------------------------------------------
                ' Now we need to check the return code passed
                '-----------------------------------------------------------------
                Select Case EventMsg.Message

                    Case Enumerations.Message.Null
                        '---------------------------------------------------------------------------
                        ' Default case - we return true to let the dialog process the message
                        '---------------------------------------------------------------------------
                        Return True
                        ' We are in State 6 at this point.
                        ' After exiting this state, the success of transfer would 
                        ' put us into State 7, whereas unsuccessful transfer would
                        ' return us to State 5.

                    Case Enumerations.Message.CloseDSReq
                        System.Diagnostics.Trace.WriteLine("Command Recieved: CloseRequest")
                        RemoveMessageFilter()
                        RaiseEvent CloseRequestEvent()
                        ' Unlike CloseDSOK, this message is not consumed and still reaches
                        ' normal dispatch.
                        Return False

                    Case Enumerations.Message.CloseDSOK
                        System.Diagnostics.Trace.WriteLine("Command Recieved: CloseDsOk")
                        RemoveMessageFilter()
                        RaiseEvent CloseDsOkEvent()
                        Return True

                    Case Enumerations.Message.DeviceEvent
                        System.Diagnostics.Trace.WriteLine("Command Recieved: DeviceEvent")
                        ' The filter stays in place, so the session goes on receiving messages
                        ' after a device event.
                        RaiseEvent DeviceEventEvent()
                        Return True

                    Case Enumerations.Message.XFerReady
                        'This raise the singal for transfer ready event
                        RemoveMessageFilter()
                        ' With the filter removed first, messages pumped while the handler
                        ' runs the transfer are not offered to the source again.
                        RaiseEvent TransferRreadyEvent()
                        Return True

                    Case Else
                        ' Unrecognised answers are logged by number and the message is
                        ' consumed.
                        System.Diagnostics.Trace.WriteLine("Command Recieved: " & _
                            CStr(CUInt(EventMsg.Message)))
                        Return True
                End Select
        End Select

    End Function

#End Region
End Class
