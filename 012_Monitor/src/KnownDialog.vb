Imports System.Xml.Serialization

''' <summary>
''' Serves both as an entry in the saved list and as the details of a detected window built by
''' DialogWatcher.
''' </summary>
Public Class KnownDialog

#Region " Declarations"

    ''' <summary>
    ''' WindowHandler treats only Ignore specially, so Undefined and PostMessage both lead to
    ''' posting the button command.
    ''' </summary>
    Enum KnownDialogResponse
        Undefined = 0
        Ignore = 1
        PostMessage = 2
    End Enum

#End Region

#Region " Fields"

    Private m_ParnetHandle As IntPtr = IntPtr.Zero
    Private m_DialogTitle As String = String.Empty
    Private m_TextList As New List(Of String)
    Private m_ButtonList As New List(Of ShellControl)
    Private m_DialogClassName As String = String.Empty
    Private m_IsDialogWindow As Boolean = False
    Private m_RespondWithControlIdOfText As String = String.Empty
    ''' <summary>
    ''' -1 means no fixed id; the button is then found through RespondWithControlIdOfText.
    ''' </summary>
    Private m_RespondWithConsistantControlId As Integer = -1
    Public m_Action As KnownDialogResponse = KnownDialogResponse.Undefined
    ''' <summary>
    ''' A matched entry with Enabled set to False is neither answered nor reported.
    ''' </summary>
    Public m_Enabled As Boolean = True
    Public m_DetectedVia As String = String.Empty

#End Region

#Region " Public Methods"

    ''' <summary>
    ''' Uses an exact, case-sensitive match on the encoded text. The first match wins, and the
    ''' result is -1 when there is none.
    ''' </summary>
    Public Function ButtonControlId(ByVal ButtonText As String) As Integer

        Dim ctrlId As Integer = -1
        For Each btn As ShellControl In ButtonList
            If btn.Text = ButtonText Then
                ctrlId = btn.Id
                Return ctrlId
            End If
        Next
        Return ctrlId

    End Function

#End Region

#Region " Properties"

    ''' <summary>
    ''' A window handle has meaning only while that window exists, so it is kept out of the
    ''' saved file.
    ''' </summary>
    <XmlIgnore()> Property ParnetHandle() As IntPtr
        Get
            Return m_ParnetHandle
        End Get
        Set(ByVal Value As IntPtr)
            m_ParnetHandle = Value
        End Set
    End Property

    Property DialogTitle() As String
        Get
            Return m_DialogTitle
        End Get
        Set(ByVal Value As String)
            m_DialogTitle = Value
        End Set
    End Property

    Property TextList() As List(Of String)
        Get
            Return m_TextList
        End Get
        Set(ByVal Value As List(Of String))
            m_TextList = Value
        End Set
    End Property

    Property ButtonList() As List(Of ShellControl)
        Get
            Return m_ButtonList
        End Get
        Set(ByVal Value As List(Of ShellControl))
            m_ButtonList = Value
        End Set
    End Property

    Property DialogClassName() As String
        Get
            Return m_DialogClassName
        End Get
        Set(ByVal Value As String)
            m_DialogClassName = Value
        End Set
    End Property

    Property IsDialogWindow() As Boolean
        Get
            Return m_IsDialogWindow
        End Get
        Set(ByVal Value As Boolean)
            m_IsDialogWindow = Value
        End Set
    End Property

    ''' <summary>
    ''' Must equal the button text as encoded by DialogWatcher, including markers and single
    ''' spaces.
    ''' </summary>
    Property RespondWithControlIdOfText() As String
        Get
            Return m_RespondWithControlIdOfText
        End Get
        Set(ByVal Value As String)
            m_RespondWithControlIdOfText = Value
        End Set
    End Property

    Property RespondWithConsistantControlId() As Integer
        Get
            Return m_RespondWithConsistantControlId
        End Get
        Set(ByVal Value As Integer)
            m_RespondWithConsistantControlId = Value
        End Set
    End Property

    Property Action() As KnownDialogResponse
        Get
            Return m_Action
        End Get
        Set(ByVal Value As KnownDialogResponse)
            m_Action = Value
        End Set
    End Property

    Property Enabled() As Boolean
        Get
            Return m_Enabled
        End Get
        Set(ByVal Value As Boolean)
            m_Enabled = Value
        End Set
    End Property

    Property DetectedVia() As String
        Get
            Return m_DetectedVia
        End Get
        Set(ByVal Value As String)
            m_DetectedVia = Value
        End Set
    End Property

#End Region

End Class
