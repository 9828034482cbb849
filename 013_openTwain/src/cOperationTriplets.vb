Option Strict On
Option Explicit On

Imports Instrumentation
Imports openTwain.DllImports
Imports openTwain.Enumerations

''' <summary>
''' The operation triplets of one Twain session: the control group, and the image group whose
''' requests go from MsgPump.pOrigin to MsgPump.pDest with DataGroup.Image.
''' </summary>
Public Class cOperationTriplets
    Public Control As cControl
    Public Image As cImage

    Public Sub New(ByRef Parent As Twain)
        Control = New cControl(Parent)
        Image = New cImage(Parent)
    End Sub

    Public Class cImage
        Public ImageInfo As cImageInfo
        Public ImageNativeXfer As cImageNativeXfer
        Public ImageFileXfer As cImageFileXfer
        Public ExtImageInfo As cExtImageInfo

        Public Sub New(ByRef Parent As Twain)
            ImageInfo = New cImageInfo(Parent)
            ImageNativeXfer = New cImageNativeXfer(Parent)
            ImageFileXfer = New cImageFileXfer(Parent)
            ExtImageInfo = New cExtImageInfo(Parent)
        End Sub
    End Class

    Public Class cImageInfo
        Private m_parent As Twain

        Public Sub New(ByRef Parent As Twain)
            m_parent = Parent
        End Sub

        ''' <summary>
        ''' The source fills ImageInfo with the page about to come (state 6) or just sent (state 7).
        ''' </summary>
        Public Function [Get](ByRef ImageInfo As DataStructures.twImageInfo) As ReturnCode
            Return twain_32.ImageInfo(m_parent.MsgPump.pOrigin, m_parent.MsgPump.pDest, DataGroup.Image, DataArgumentTypes.ImageInfo, Message.Get, ImageInfo)
        End Function
    End Class

    Public Class cImageNativeXfer
        Private m_parent As Twain

        Public Sub New(ByRef Parent As Twain)
            m_parent = Parent
        End Sub

        ''' <summary>
        ''' On XferDone hDib holds the page as a packed DIB and the session is in state 7 until
        ''' EndXfer.
        ''' </summary>
        Public Function [Get](ByRef hDib As IntPtr) As ReturnCode
            Dim Rc As ReturnCode = twain_32.ImageNativeXfer(m_parent.MsgPump.pOrigin, m_parent.MsgPump.pDest, DataGroup.Image, DataArgumentTypes.ImageNativeXfer, Message.Get, hDib)
            If Rc = ReturnCode.XferDone Then m_parent.TwState = 7
            Return Rc
        End Function
    End Class

    Public Class cImageFileXfer
        Private m_parent As Twain

        Public Sub New(ByRef Parent As Twain)
            m_parent = Parent
        End Sub

        ''' <summary>
        ''' The source writes the page to the file named by the last SetupFileXfer.Set.
        ''' </summary>
        Public Function [Get]() As ReturnCode
            Dim Rc As ReturnCode = twain_32.ImageFileXfer(m_parent.MsgPump.pOrigin, m_parent.MsgPump.pDest, DataGroup.Image, DataArgumentTypes.ImageFileXfer, Message.Get, IntPtr.Zero)
            If Rc = ReturnCode.XferDone Then m_parent.TwState = 7
            Return Rc
        End Function
    End Class

    Public Class cExtImageInfo
        Private m_parent As Twain

        Public Sub New(ByRef Parent As Twain)
            m_parent = Parent
        End Sub

        ''' <summary>
        ''' Asks for one piece of extended information. When the request itself fails, CondCode
        ''' carries the source's status.
        ''' </summary>
        Public Function [Get](ByVal InfoId As UInt16) As DataStructures.twInfo
            Dim ext As New DataStructures.twExtImageInfo
            ext.Info.InfoID = InfoId
            Dim Rc As ReturnCode = twain_32.ExtImageInfo(m_parent.MsgPump.pOrigin, m_parent.MsgPump.pDest, DataGroup.Image, DataArgumentTypes.ExtImageInfo, Message.Get, ext)
            If Rc <> ReturnCode.Success Then
                ext.Info.CondCode = m_parent.OperationTriplets.Control.Status.Get
            End If
            Return ext.Info
        End Function
    End Class

End Class

''' <summary>
''' Enables and disables the open source. Enabling also starts the message pump's filter, which
''' offers the source every message until it answers.
''' </summary>
Public Class twUserInterface
    Private m_parent As Twain

    Public Sub New(ByRef Parent As Twain)
        m_parent = Parent
    End Sub

    ''' <summary>
    ''' Starts an acquisition without the source's own window.
    ''' </summary>
    Public Function EnableDs() As Boolean
        Return Enable(Message.EnableDs, False, "EnableDs")
    End Function

    ''' <summary>
    ''' Shows only the source's settings window; the source answers CloseDSOK when it is accepted.
    ''' </summary>
    Public Function EnableDsUiOnly() As Boolean
        Return Enable(Message.EnableDsUiOnly, True, "EnableDsUiOnly")
    End Function

    Private Function Enable(ByVal msg As Message, ByVal showUI As Boolean, ByVal label As String) As Boolean
        Tracer.WriteLine(label, TraceLevelEnum.Info, My.Resources.LocalStrings.TwStateChangeRequest)
        Select Case m_parent.TwState
            Case 4
                Dim ui As New DataStructures.twUserInterface
                ui.ShowUI = CShort(If(showUI, 1, 0))
                ui.ModalUI = 0
                ui.hParent = m_parent.MsgPump.Handle
                ' The filter must be in place before the source can post its first event.
                m_parent.MsgPump.AddMessageFilter()
                Dim Rc As ReturnCode = twain_32.UserInterface(m_parent.MsgPump.pOrigin, m_parent.MsgPump.pDest, DataGroup.Control, DataArgumentTypes.UserInterface, msg, ui)
                If m_parent.OperationTriplets.Control.Status.RcCc(label, Rc, 5, True) Then Return True
                m_parent.MsgPump.RemoveMessageFilter()
                Return False
            Case 5
                Tracer.WriteLine("Ds already enabled", TraceLevelEnum.Info, My.Resources.LocalStrings.TwStateChangeRequest)
                Return True
            Case Else
                Tracer.WriteLine("Incorrect state to call " & label, TraceLevelEnum.Error, My.Resources.LocalStrings.TwStateChangeRequest)
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Sends the disable only from state 5; in state 4 or below the source counts as disabled.
    ''' </summary>
    Public Function DisableDs() As Boolean
        Tracer.WriteLine("DisableDs", TraceLevelEnum.Info, My.Resources.LocalStrings.TwStateChangeRequest)
        Select Case m_parent.TwState
            Case 5
                Dim ui As New DataStructures.twUserInterface
                ui.hParent = m_parent.MsgPump.Handle
                Dim Rc As ReturnCode = twain_32.UserInterface(m_parent.MsgPump.pOrigin, m_parent.MsgPump.pDest, DataGroup.Control, DataArgumentTypes.UserInterface, Message.DisableDs, ui)
                Return m_parent.OperationTriplets.Control.Status.RcCc("DisableDs", Rc, 4, False)
            Case Is <= 4
                Tracer.WriteLine("Ds already disabled", TraceLevelEnum.Info, My.Resources.LocalStrings.TwStateChangeRequest)
                Return True
            Case Else
                Tracer.WriteLine("Incorrect state to call DisableDs", TraceLevelEnum.Error, My.Resources.LocalStrings.TwStateChangeRequest)
                Return False
        End Select
    End Function
End Class

''' <summary>
''' The transfer-group triplet; the session only keeps a reference to its parent.
''' </summary>
Public Class twXferGroup
    Private m_parent As Twain

    Public Sub New(ByRef Parent As Twain)
        m_parent = Parent
    End Sub
End Class
