' Drives a TWAIN scanning session: choosing a source, applying a profile's settings, starting an
' acquisition or a settings-only session, and saving the received images under a per-run
' directory. Each operation opens the source manager and then the source through
' OperationTriplets. It then either closes both again or leaves the source enabled, so that the
' MessagePump events handled near the end of the class can finish the job. When images are ready,
' the handler picks file or native transfer and loops over pending images until DoEndXfer reports
' none left. UpdateCapabilities refreshes a snapshot of source capabilities after every source
' change, and ActiveProfile, Failed and FailedReason are shared across all paths. Blocking calls
' run a nested Application message loop, which the event handlers end through StopMessageLoop.
Option Strict On
Option Explicit On

Imports Instrumentation, Monitor, openTwain.DataStructures, System.IO

Public Class Twain

#Region "Declarations"

    ''' <summary>
    ''' Declared Shared, so handlers attach to the class rather than to an instance, and a failure
    ''' in any instance reaches every subscriber.
    ''' </summary>
    Public Shared Event FailureEvent()
    Public Event TransferReadyEvent()
    Public Event EndScanEvent()
    Public Event CloseRequestEvent()
    Public Event CloseDsOkEvent()
    Public Event DeviceEventEvent()
    ''' <summary>
    ''' Raised after the dialog monitor reports a dialog not in its known list; the dialog has
    ''' already been added to UnKnownDialogList by then.
    ''' </summary>
    Event UnknownDialogDetected(ByVal foundVia As String, ByVal dialog As Monitor.KnownDialog)
    ''' <summary>
    ''' Set to True just before a blocking call starts its nested message loop; StopMessageLoop
    ''' exits the thread's loop only while this is True and clears it, so repeated handler events
    ''' stop the loop at most once.
    ''' </summary>
    Private _blocked As Boolean = False
    ''' <summary>
    ''' Paths of the files written by the latest transfer; each transfer method assigns a fresh list
    ''' first, so a reference taken earlier keeps the previous run's paths.
    ''' </summary>
    Private _Images As List(Of String)
    ''' <summary>
    ''' The image file format last read back from the source; it supplies the file extension for
    ''' saved images and the format requested for file transfers.
    ''' </summary>
    Private _CurrentImageFileFormat As Enumerations.ImageFileFormat
    ''' <summary>
    ''' Pending-transfer structure passed to EndXfer and Reset; DoEndXfer reads its Count to decide
    ''' whether another image follows.
    ''' </summary>
    Private _pxfr As New DataStructures.twPendingXfers
    ''' <summary>
    ''' Receives this instance in a field initializer, which runs before the constructor body, so
    ''' the triplets exist when New calls Init.
    ''' </summary>
    Private m_OperationTriplets As New cOperationTriplets(Me)
    Private m_Capabilities As New twCapabilities(Me)
    ''' <summary>
    ''' Declared WithEvents so the MsgPump_ handlers below are wired through Handles clauses.
    ''' </summary>
    Private WithEvents m_MsgPump As New MessagePump
    ''' <summary>
    ''' Set to 6 when a transfer becomes ready and to 5 on a close request; GetImageInfo reads it
    ''' only to label its trace output.
    ''' </summary>
    Private _TwState As Short = 0
    Private _Failed As Boolean = False
    Private _FailedReason As String = String.Empty
    Private m_AvailableImageFileFormats As List(Of Integer)
    ''' <summary>
    ''' Holds the transfer mechanisms as the raw comma-separated strings the source reported, not as
    ''' enum values.
    ''' </summary>
    Private _AvailableXferMechs As New ArrayList
    Private m_AvailableSources As New List(Of String)
    Private _ActiveProfile As New Profile
    Private _AvailableProfiles As New Dictionary(Of String, String)
    Private m_EnableDsUiOnly_Supported As Boolean = False
    Private m_DeviceAppearsToBeOnline As Boolean = False
    Private _lastCustomDsData As String = String.Empty
    Private _SelectedSource As String = String.Empty
    ''' <summary>
    ''' Each directory or file name starts with a backslash and those for directories also end with
    ''' one, so BaseDirectory &amp; name gives a full path, with a trailing separator where it names
    ''' a directory.
    ''' </summary>
    Private RemovedProfilesDirectoryName As String = "\RemovedProfiles\"
    Private _RemovedProfileDirectory As String = String.Empty
    Private _TraceLevel As Instrumentation.TraceLevelEnum = Instrumentation.TraceLevelEnum.Warning
    Private _ProfileExtention As String = String.Empty
    Private _ExceptionFile As String = "\Log.txt"
    Private _ActiveSessionDirectory As String = String.Empty         ' Subdirectory of Output for this run
    Private DefaultOutputDirectoryName As String = "\Output\"
    Private _DefaultOutputDirectory As String = String.Empty
    Private ProfilesDirectoryName As String = "\Profiles\"
    Private m_ProfileDirectory As String = String.Empty
    Private KnownDialogFileName As String = "\kDialogs.xml"
    Private m_KnownDialogFile As String = String.Empty
    Private UnloadedProfileDirectoryName As String = "\UnloadedProfiles\"
    Private m_UnloadedProfileDirectory As String = String.Empty
    Private _SurpressDialogs As Boolean = False
    Private WithEvents m_DialogMonitor As New Monitor.DialogWatcher
    ''' <summary>
    ''' Composite-format widths with a minus sign pad to the right: {0,-20} left-aligns its argument
    ''' in 20 characters, so "Title:" becomes "Title:" plus 14 spaces before the second column.
    ''' </summary>
    Private twoParamFormat As String = "  {0,-20} {1,-50}"
    Private threeParamFormat As String = "  {0,-20} {1,-10} {2,-40}"

#End Region

#Region "Delegates"

#End Region

#Region "Properties"

    Private Property pxfr() As DataStructures.twPendingXfers
        Get
            Return _pxfr
        End Get
        Set(ByVal Value As DataStructures.twPendingXfers)
            _pxfr = Value
        End Set
    End Property

    Public Property OperationTriplets() As cOperationTriplets
        Get
            Return m_OperationTriplets
        End Get
        Set(ByVal Value As cOperationTriplets)
            m_OperationTriplets = Value
        End Set
    End Property

    Public Property Capabilities() As twCapabilities
        Get
            Return m_Capabilities
        End Get
        Set(ByVal Value As twCapabilities)
            m_Capabilities = Value
        End Set
    End Property

    Friend Property MsgPump() As MessagePump
        Get
            Return m_MsgPump
        End Get
        Set(ByVal Value As MessagePump)
            m_MsgPump = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter traces the old and the new value as two lines under the same category, so each
    ''' state change appears as a From/To pair.
    ''' </summary>
    Public Property TwState() As Short
        Get
            Return _TwState
        End Get
        Set(ByVal Value As Short)
            Instrumentation.Tracer.WriteLine("From: " & _TwState.ToString, TraceLevelEnum.Info, "twState change")
            _TwState = Value
            Instrumentation.Tracer.WriteLine("To: " & _TwState.ToString, TraceLevelEnum.Info, "twState change")
        End Set
    End Property

    Public Property Failed() As Boolean
        Get
            Return _Failed
        End Get
        Set(ByVal Value As Boolean)
            _Failed = Value
        End Set
    End Property

    Public Property FailedReason() As String
        Get
            Return _FailedReason
        End Get
        Set(ByVal value As String)
            _FailedReason = value
        End Set
    End Property

    ''' <summary>
    ''' The getter creates an empty list on first use, so code reading it after a Nothing assignment
    ''' gets an empty list rather than Nothing.
    ''' </summary>
    Public Property AvailableImageFileFormats() As List(Of Integer)
        Get
            If m_AvailableImageFileFormats Is Nothing Then
                m_AvailableImageFileFormats = New List(Of Integer)
            End If
            Return m_AvailableImageFileFormats
        End Get
        Set(ByVal value As List(Of Integer))
            m_AvailableImageFileFormats = value
        End Set
    End Property

    ''' <summary>
    ''' Reads the identity held in MsgPump.pDest; SetSource and RefreshSources read it after each
    ''' GetFirst and GetNext step to name the source just visited.
    ''' </summary>
    Public ReadOnly Property CurrentIdentity() As DataStructures.twIdentity
        Get
            Return MsgPump.pDest
        End Get
    End Property

    Public ReadOnly Property CurrentIdentityName() As String
        Get
            Return IdentityName(MsgPump.pDest)
        End Get
    End Property

    ''' <summary>
    ''' Builds the display name used to match and list sources, e.g. product "Scan" at version 1.2
    ''' gives "Scan 1.2 (32-32)"; any exception while reading the fields is traced and yields an
    ''' empty string.
    ''' </summary>
    Private Function IdentityName(ByVal twId As DataStructures.twIdentity) As String
        Try
            Return twId.ProductName.ToString & " " & twId.Version.MajorNum.ToString & "." & twId.Version.MinorNum.ToString & " " & "(32-32)"
        Catch ex As Exception
            Tracer.WriteLine(ex.ToString, TraceLevelEnum.Error)
            Return String.Empty
        End Try
    End Function
    Public Property AvailableXferMechs() As ArrayList
        Get
            Return _AvailableXferMechs
        End Get
        Set(ByVal Value As ArrayList)
            _AvailableXferMechs = Value
        End Set
    End Property

    Public ReadOnly Property AvailableSources() As List(Of String)
        Get
            Return m_AvailableSources
        End Get
    End Property

    Public Property ActiveProfile() As Profile
        Get
            Return _ActiveProfile
        End Get
        Set(ByVal value As Profile)
            _ActiveProfile = value
        End Set
    End Property

    Public Property AvailableProfiles() As Dictionary(Of String, String)
        Get
            Return _AvailableProfiles
        End Get
        Set(ByVal Value As Dictionary(Of String, String))
            _AvailableProfiles = Value
        End Set
    End Property

    Public Property EnableDsUiOnly_Supported() As Boolean
        Get
            Return m_EnableDsUiOnly_Supported
        End Get
        Set(ByVal Value As Boolean)
            m_EnableDsUiOnly_Supported = Value
        End Set
    End Property

    ''' <summary>
    ''' Only Update_DeviceOnline changes the backing field, so the value reflects the last
    ''' capability refresh, not the live device.
    ''' </summary>
    Public ReadOnly Property DeviceAppearsToBeOnline() As Boolean
        Get
            Return m_DeviceAppearsToBeOnline
        End Get
    End Property

    Public Property LastCustomDsData() As String
        Get
            Return _lastCustomDsData
        End Get
        Set(ByVal Value As String)
            _lastCustomDsData = Value
        End Set
    End Property

    Friend Property SelectedSource() As String
        Get
            Return _SelectedSource
        End Get
        Set(ByVal Value As String)
            _SelectedSource = Value
        End Set
    End Property

    ''' <summary>
    ''' With no override, the default path is recomputed from BaseDirectory on each read rather than
    ''' stored.
    ''' </summary>
    Public Property RemovedProfileDirectory() As String
        Get
            If _RemovedProfileDirectory = String.Empty Then
                Return BaseDirectory & RemovedProfilesDirectoryName
            Else
                Return _RemovedProfileDirectory
            End If
        End Get
        Set(ByVal value As String)
            _RemovedProfileDirectory = value
        End Set
    End Property
    Public Property TraceLevel() As Instrumentation.TraceLevelEnum
        Get
            Return _TraceLevel
        End Get
        Set(ByVal value As Instrumentation.TraceLevelEnum)
            _TraceLevel = value
        End Set
    End Property
    Public Property ProfileExtention() As String
        Get
            Return _ProfileExtention
        End Get
        Set(ByVal value As String)
            _ProfileExtention = value
        End Set
    End Property
    Public Property ExceptionFile() As String
        Get
            Return _ExceptionFile
        End Get
        Set(ByVal value As String)
            _ExceptionFile = value
        End Set
    End Property
    Public Property ActiveSessionDirectory() As String
        Get
            Return _ActiveSessionDirectory
        End Get
        Set(ByVal value As String)
            _ActiveSessionDirectory = value
        End Set
    End Property
    ''' <summary>
    ''' Guarantees a trailing backslash: a value of "D:\scans" is stored as "D:\scans\", and the
    ''' getter also appends one to a stored value lacking it. Session subdirectory paths are built
    ''' by plain concatenation, so this separator is required.
    ''' </summary>
    Public Property DefaultOutputDirectory() As String
        Get
            If _DefaultOutputDirectory = String.Empty Then
                Return BaseDirectory & DefaultOutputDirectoryName
            ElseIf Not _DefaultOutputDirectory.Chars(_DefaultOutputDirectory.Length - 1) = "\" Then
                _DefaultOutputDirectory &= "\"
            End If
            Return _DefaultOutputDirectory
        End Get
        Set(ByVal value As String)
            If Not value.Chars(value.Length - 1) = "\" Then
                value &= "\"
            End If
            _DefaultOutputDirectory = value
        End Set
    End Property
    Public Property Images() As List(Of String)
        Get
            Return _Images
        End Get
        Set(ByVal value As List(Of String))
            _Images = value
        End Set
    End Property
    Public ReadOnly Property AppPath() As String
        Get
            Return Application.StartupPath
        End Get
    End Property
    ''' <summary>
    ''' Combines the roaming application-data folder with the company and product names, e.g.
    ''' ...\AppData\Roaming\&lt;Company&gt;\&lt;Product&gt;, with no trailing separator.
    ''' </summary>
    Public ReadOnly Property BaseDirectory() As String
        Get
            Dim baseDir As String
            baseDir = Path.Combine( _
                Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), My.Application.Info.CompanyName)
            baseDir = Path.Combine(baseDir, My.Application.Info.ProductName)
            Return baseDir
        End Get
    End Property
    Public Property ProfileDirectory() As String
        Get
            If m_ProfileDirectory = String.Empty Then
                Return BaseDirectory & ProfilesDirectoryName
            Else
                Return m_ProfileDirectory
            End If
        End Get
        Set(ByVal value As String)
            m_ProfileDirectory = value
        End Set
    End Property
    ''' <summary>
    ''' Unlike the other directory properties, the getter stores the computed default in the field,
    ''' so later BaseDirectory changes no longer affect it.
    ''' </summary>
    Public Property KnownDialogsFile() As String
        Get
            If m_KnownDialogFile = String.Empty Then
                m_KnownDialogFile = BaseDirectory & KnownDialogFileName
            End If
            Return m_KnownDialogFile
        End Get
        Set(ByVal value As String)
            m_KnownDialogFile = value
        End Set
    End Property

    Public Property UnloadedProfileDirectory() As String
        Get
            If m_UnloadedProfileDirectory = String.Empty Then
                Return BaseDirectory & UnloadedProfileDirectoryName
            Else
                Return m_UnloadedProfileDirectory
            End If
        End Get
        Set(ByVal value As String)
            m_UnloadedProfileDirectory = value
        End Set
    End Property

    ''' <summary>
    ''' Read only by the constructor, which loads the known-dialog list when it is True; changing it
    ''' afterwards does not load or unload that list.
    ''' </summary>
    Public Property SurpressDialogs() As Boolean
        Get
            Return _SurpressDialogs
        End Get
        Set(ByVal Value As Boolean)
            _SurpressDialogs = Value
        End Set
    End Property

    Public Property DialogMonitor() As Monitor.DialogWatcher
        Get
            Return m_DialogMonitor
        End Get
        Set(ByVal Value As Monitor.DialogWatcher)
            m_DialogMonitor = Value
        End Set
    End Property

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Records the dialog in the monitor's unknown list before re-raising, so subscribers see the
    ''' list already updated.
    ''' </summary>
    Private Sub m_DialogMonitor_UnknownDialog(ByVal foundVia As String, ByVal dialog As Monitor.KnownDialog) _
                                              Handles m_DialogMonitor.UnknownDialogDetected
        m_DialogMonitor.UnKnownDialogList.Items.Add(dialog)
        RaiseEvent UnknownDialogDetected(foundVia, dialog)
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Directory.CreateDirectory also creates any missing parent folders, so a single call builds a
    ''' nested path.
    ''' </summary>
    Public Sub MakePath(ByVal PathToMake As String)
        If Not Directory.Exists(PathToMake) Then
            Directory.CreateDirectory(PathToMake)
        End If
    End Sub

    ''' <summary>
    ''' Directories are created in a fixed order and the first failure skips the rest; access-denied
    ''' errors go only to the event log, while others are also written to ExceptionFile. Returns
    ''' False on any failure.
    ''' </summary>
    Public Function InitDirectoryStructure() As Boolean
        Try
            MakePath(ProfileDirectory)
            MakePath(DefaultOutputDirectory)
            MakePath(RemovedProfileDirectory)
            MakePath(UnloadedProfileDirectory)
            Return True
        Catch uae As UnauthorizedAccessException
            EventLog.WriteEntry("UnauthorizedAccessEx while InitDirectoryStructure", uae.Message)
            Return False
        Catch ex As Exception
            EventLog.WriteEntry("Unable to Init Directory Structure", ex.ToString)
            Instrumentation.ExMgr.logException(ex, ex.GetType.ToString, ExceptionFile, "InitDirectoryStructure")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Opens its own source manager and source session, refreshes the capability snapshot in a
    ''' fixed order, and closes both again. If either open fails, the snapshot fields keep their
    ''' previous values.
    ''' </summary>
    Private Sub UpdateCapabilities()
        Tracer.WriteLine("Updating Capabilities", Instrumentation.TraceLevelEnum.Info)
        If OperationTriplets.Control.Parent.OpenDsm() Then
            If OperationTriplets.Control.Identity.OpenDs() Then
                Update_DeviceOnline()
                Update_EnableDsUiOnly()
                Update_AvailableXferMechs()
                Update_AvailableImageFileFormats()
                Update_CurrentImageFileFormat()
                OperationTriplets.Control.Identity.CloseDS()
            End If
            OperationTriplets.Control.Parent.CloseDsm()
        End If
    End Sub

    ''' <summary>
    ''' Any non-empty current value of the device-online capability marks the device online,
    ''' whatever its text; an empty reply leaves it offline.
    ''' </summary>
    Private Sub Update_DeviceOnline()
        m_DeviceAppearsToBeOnline = False
        Dim rc As String = String.Empty
        Dim tempCap As New DataStructures.twCapability(Enumerations.Capability.Cap_DeviceOnline)
        rc = OperationTriplets.Control.Capability.GetCurrentValue(Enumerations.Capability.Cap_DeviceOnline)
        If Not String.IsNullOrEmpty(rc) Then
            Trace.WriteLine("rc = success")
            m_DeviceAppearsToBeOnline = True
        Else
            m_DeviceAppearsToBeOnline = False
        End If
    End Sub

    ''' <summary>
    ''' All three capabilities must read back exactly "True", checked in order; the first that does
    ''' not sets Failed with a reason naming it and leaves support False. StartAcquire and
    ''' PrepareToCatchSettings reset Failed at their start.
    ''' </summary>
    Private Sub Update_EnableDsUiOnly()
        EnableDsUiOnly_Supported = False
        If OperationTriplets.Control.Capability.GetCurrentValue(Enumerations.Capability.Cap_CustomDSData) = "True" Then
            If OperationTriplets.Control.Capability.GetCurrentValue(Enumerations.Capability.Cap_UiControllable) = "True" Then
                If OperationTriplets.Control.Capability.GetCurrentValue(Enumerations.Capability.Cap_EnableDsUiOnly) = "True" Then
                    EnableDsUiOnly_Supported = True
                Else
                    _FailedReason = "Update_EnableDsUiOnly - Cap_EnableDsUiOnly wasn't ""True"""
                    Failed = True
                End If
            Else
                _FailedReason = "Update_EnableDsUiOnly - Cap_UiControllable wasn't ""True"""
                Failed = True
            End If
        Else
            _FailedReason = "Update_EnableDsUiOnly - Cap_CustomData wasn't ""True"""
            Failed = True
        End If
        Tracer.WriteLine("  EnableDsUiOnly = " & EnableDsUiOnly_Supported, TraceLevelEnum.Info)
    End Sub

    ''' <summary>
    ''' Splits the reply on commas and keeps the pieces as strings; an empty reply yields a single
    ''' empty entry.
    ''' </summary>
    Private Sub Update_AvailableXferMechs()
        AvailableXferMechs = New ArrayList
        Dim tmp As String = OperationTriplets.Control.Capability.GetValue(Enumerations.Capability.Icap_XferMech)
        Dim mechs() As String = tmp.Split(CChar(","))
        For Each word As String In mechs
            AvailableXferMechs.Add(word)
        Next word
    End Sub

    ''' <summary>
    ''' Non-numeric pieces are dropped by TryParse, e.g. "0,2,x" gives [0, 2] and an empty reply
    ''' gives an empty list.
    ''' </summary>
    Private Sub Update_AvailableImageFileFormats()
        AvailableImageFileFormats = New List(Of Integer)
        Dim tmp As String = OperationTriplets.Control.Capability.GetValue(Enumerations.Capability.Icap_ImageFileFormat)
        Dim mechs() As String = tmp.Split(CChar(","))
        For Each word As String In mechs
            Dim t As Integer
            If Integer.TryParse(word, t) Then
                AvailableImageFileFormats.Add(t)
            End If
        Next
    End Sub

    ''' <summary>
    ''' The string reply is converted as a number to the enum, e.g. "2" gives the member with value
    ''' 2; an empty reply keeps the previous format.
    ''' </summary>
    Private Sub Update_CurrentImageFileFormat()
        Dim tmp As String = OperationTriplets.Control.Capability.GetCurrentValue(Enumerations.Capability.Icap_ImageFileFormat)
        If tmp <> String.Empty Then
            _CurrentImageFileFormat = CType(tmp, Enumerations.ImageFileFormat)
        End If
    End Sub

    ''' <summary>
    ''' Sends the requested format as a one-value container, then reads the current value back, so
    ''' _CurrentImageFileFormat and the saved file extension follow what the source accepted rather
    ''' than what was asked for. Returns the Set result.
    ''' </summary>
    Public Function SetImageFileFormat(ByVal value As Enumerations.ImageFileFormat) As Boolean
        Dim twCap As DataStructures.twCapability
        Dim cTemp As Enumerations.Capability
        Dim rc As Boolean
        cTemp = Enumerations.Capability.Icap_ImageFileFormat
        Dim caI As New DataStructures.twOneValue
        caI.ItemType = DataStructures.twCapability.CapType(cTemp)
        caI.Item = value
        twCap = New DataStructures.twCapability(cTemp, caI)
        rc = OperationTriplets.Control.Capability.Set(twCap)
        Update_CurrentImageFileFormat()
        Return rc
    End Function

    ''' <summary>
    ''' Called by StartAcquire while the source is open; the item type comes from the capability's
    ''' declared type.
    ''' </summary>
    Public Function SetIndicators(ByVal value As Boolean) As Boolean
        Dim cTemp As Enumerations.Capability
        cTemp = Enumerations.Capability.Cap_Indicators
        Dim caI As New DataStructures.twOneValue
        caI.ItemType = DataStructures.twCapability.CapType(cTemp)
        caI.Item = value
        Dim twCap As New DataStructures.twCapability(cTemp, caI)
        Dim rc As Boolean = OperationTriplets.Control.Capability.Set(twCap)
        Return rc
    End Function

    ''' <summary>
    ''' Maps the profile's mechanism name to the enum: "File" and "Memory" select those mechanisms,
    ''' and any other text, including an empty one, selects Native.
    ''' </summary>
    Public Function SetXferMech(ByVal value As String) As Boolean
        Dim cTemp As Enumerations.Capability
        Dim twCap As DataStructures.twCapability
        Dim caI As DataStructures.twOneValue
        Dim mech As Enumerations.XferMech
        Select Case value
            Case Enumerations.XferMech.File.ToString
                mech = Enumerations.XferMech.File
            Case Enumerations.XferMech.Memory.ToString
                mech = Enumerations.XferMech.Memory
            Case Else
                mech = Enumerations.XferMech.Native
        End Select
        cTemp = Enumerations.Capability.Icap_XferMech
        caI = New DataStructures.twOneValue
        caI.ItemType = DataStructures.twCapability.CapType(cTemp)
        caI.Item = mech
        twCap = New DataStructures.twCapability(cTemp, caI)
        Dim rc As Boolean = OperationTriplets.Control.Capability.Set(twCap)
        Return rc
    End Function

    ''' <summary>
    ''' Sends the transfer count as a one-value container of the capability's declared type and
    ''' returns whether the source accepted it.
    ''' </summary>
    Public Function SetXferCount(ByVal value As Integer) As Boolean
        Dim cTemp As Enumerations.Capability
        cTemp = Enumerations.Capability.Cap_XferCount
        Dim caI As New DataStructures.twOneValue
        caI.ItemType = DataStructures.twCapability.CapType(cTemp)
        caI.Item = value
        Dim twCap As New DataStructures.twCapability(cTemp, caI)
        Dim rc As Boolean = OperationTriplets.Control.Capability.Set(twCap)
        Return rc
    End Function

    ''' <summary>
    ''' Builds the directory tree first so the known-dialog file and log paths exist, then loads
    ''' known dialogs only when suppressing, then talks to the source manager. Exceptions are logged
    ''' and swallowed, so a half-initialized instance can result; DSM problems found by Init are
    ''' reported through Failed and FailedReason.
    ''' </summary>
    Sub New(ByVal SurpressDlgs As Boolean)
        Try
            InitDirectoryStructure()
            SurpressDialogs = SurpressDlgs
            If SurpressDialogs Then
                m_DialogMonitor.KnownDialogList = Monitor.KnownDialogs.Load(KnownDialogsFile)
            End If
            Init()
        Catch ex As Exception
            Instrumentation.ExMgr.logException(ex, String.Empty, ExceptionFile, "Twain.New")
            Tracer.WriteLine(ex.Message.ToString, Instrumentation.TraceLevelEnum.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Traces whether the thread already runs a message loop, which decides whether
    ''' StartMessageLoop can start its own.
    ''' </summary>
    Private Sub writeMessageLoop()
        If Application.MessageLoop Then
            Trace.WriteLine("Application.MessageLoop = " & Application.MessageLoop & " (ummm.... not as good)")
        Else
            Trace.WriteLine("Application.MessageLoop = " & Application.MessageLoop & " (good)")
        End If
    End Sub

    ''' <summary>
    ''' Loads the default source identity, then refreshes the capability snapshot and the source
    ''' list, each of which opens and closes its own source manager session.
    ''' </summary>
    Private Sub Init()
        writeMessageLoop()
        'IMPORTANT: to have your app possibly recieve messages (the DG_CONTROL | DAT_NULL | MSG_XFERREADY, etc) it must OpenDSM, then GetDefault
        If OperationTriplets.Control.Parent.OpenDsm() Then
            If Not OperationTriplets.Control.Identity.GetDefault Then
                _FailedReason = "OperationTriplets.Control.Identity.GetDefault = False"
                Failed = True
            End If
            OperationTriplets.Control.Parent.CloseDsm()
        Else
            _FailedReason = "OperationTriplets.Control.Parent.OpenDsm = False"
            Failed = True
        End If
        ' Runs after CloseDsm because UpdateCapabilities opens its own session; it still runs when
        ' GetDefault or OpenDsm failed above.
        UpdateCapabilities()
        RefreshSources()
    End Sub

    ''' <summary>
    ''' Disposes the pump, then frees the event message buffer only when its pointer is non-zero;
    ''' errors are logged and not rethrown.
    ''' </summary>
    Public Sub Dispose()
        Try
            MsgPump.Dispose()
            If Not Object.Equals(MsgPump.EventMsg.EventPtr, IntPtr.Zero) Then
                Runtime.InteropServices.Marshal.FreeHGlobal(MsgPump.EventMsg.EventPtr)
            End If
        Catch ex As Exception
            Instrumentation.ExMgr.logException(ex, String.Empty, ExceptionFile, "Twain.Dispose")
            Tracer.WriteLine(ex.ToString, Instrumentation.TraceLevelEnum.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Turns on the dialog watcher whose unknown-dialog reports are recorded and re-raised above.
    ''' </summary>
    Public Sub Start()
        DialogMonitor.Activate()
    End Sub

    ''' <summary>
    ''' Dumps a dialog's parent handle in hex, title, numbered text lines, buttons with hex control
    ''' ids, and its dialog flag, padded with the column formats above.
    ''' </summary>
    Private Sub TraceEventArgs(ByVal source As String, ByVal e As Monitor.KnownDialog)
        Trace.WriteLine(source & ": " & Hex(CType(e.ParnetHandle, IntPtr).ToInt32).ToString)
        Trace.WriteLine(String.Format(twoParamFormat, "Title:", e.DialogTitle))
        Trace.WriteLine(String.Format(twoParamFormat, "Text line count: " & e.TextList.Count.ToString, "Text"))
        If e.TextList.Count > 0 Then
            For i As Integer = 0 To e.TextList.Count - 1
                Trace.WriteLine(String.Format(twoParamFormat, i.ToString, e.TextList.Item(i)))
            Next
        End If

        Trace.WriteLine(String.Format(threeParamFormat, "Button count: " & e.ButtonList.Count.ToString, "Ctrl Id", "Text"))
        If e.ButtonList.Count > 0 Then
            For i As Integer = 0 To e.ButtonList.Count - 1
                Trace.WriteLine(String.Format(threeParamFormat, i.ToString, Hex(e.ButtonList.Item(i).Id), e.ButtonList.Item(i).Text))
            Next
        End If
        Trace.WriteLine(String.Format(twoParamFormat, "IsDialogWindow:", e.IsDialogWindow))
        Trace.WriteLine("----")
        Trace.WriteLine("")
    End Sub

    ''' <summary>
    ''' Bracketed because Stop is a reserved word in Visual Basic; turns the dialog watcher off.
    ''' </summary>
    Public Sub [Stop]()
        DialogMonitor.Deactivate()
    End Sub

#Region "Instantaneous actions"

    ''' <summary>
    ''' Walks the source list with GetFirst and GetNext until a display name equals SourceIdentity,
    ''' then closes the manager and refreshes capabilities for whichever identity is now current.
    ''' Returns True only on a match; names come from IdentityName, so the argument must carry the
    ''' version and suffix.
    ''' </summary>
    Public Function SetSource(ByVal SourceIdentity As String) As Boolean
        Dim found As Boolean = False
        If OperationTriplets.Control.Parent.OpenDsm() Then
            If OperationTriplets.Control.Identity.GetFirst Then
                compareSource(SourceIdentity, found)
                While (Not found) AndAlso _
                      (OperationTriplets.Control.Identity.GetNext = True)
                    compareSource(SourceIdentity, found)
                End While
                ' When nothing matched, GetDefault is called; found stays False, so the caller
                ' sees False either way.
                If Not found Then
                    If OperationTriplets.Control.Identity.GetDefault() = True Then
                    End If
                End If
            Else
                _FailedReason = "GetFirst <> TwReturnCode.TwRc_Success (SetSource)"
                Failed = True
            End If
            OperationTriplets.Control.Parent.CloseDsm()
        Else
            _FailedReason = "OpenDsm <> TwReturnCode.TwRc_Success (SetSource)"
            Failed = True
        End If
        ' Runs even when the manager or enumeration failed, so the snapshot reflects the identity
        ' left current.
        UpdateCapabilities()
        Return found
    End Function

    ''' <summary>
    ''' Passes the result back through the ByRef flag so the While loop in SetSource stops at the
    ''' first match; SelectedSource is set only on a match.
    ''' </summary>
    Private Sub compareSource(ByVal SourceIdentity As String, ByRef found As Boolean)
        If CurrentIdentityName = SourceIdentity Then
            found = True
            SelectedSource = SourceIdentity
            Tracer.WriteLine("SourceIdentity found", TraceLevelEnum.Info, "GetSource")
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the list from scratch on each call; the Contains checks keep a name only once when
    ''' two sources share product name and version.
    ''' </summary>
    Public Sub RefreshSources()
        m_AvailableSources.Clear()
        If OperationTriplets.Control.Parent.OpenDsm() Then
            If OperationTriplets.Control.Identity.GetFirst Then
                If AvailableSources.Contains(CurrentIdentityName) = False Then
                    m_AvailableSources.Add(CurrentIdentityName)
                End If
                While (OperationTriplets.Control.Identity.GetNext = True)
                    If AvailableSources.Contains(CurrentIdentityName) = False Then
                        m_AvailableSources.Add(CurrentIdentityName)
                    End If
                End While
            Else
                _FailedReason = "GetFirst <> TwReturnCode.TwRc_Success (SetSource)"
                Failed = True
            End If
            OperationTriplets.Control.Parent.CloseDsm()
        Else
            _FailedReason = "OpenDsm <> TwReturnCode.TwRc_Success (SetSource)"
            Failed = True
        End If
    End Sub

    ''' <summary>
    ''' Fills the chooser from AvailableSources and preselects the remembered source, or else the
    ''' current identity. The dialog is shown when forced or when the remembered source is not in
    ''' the list, which includes an empty SelectedSource. Only an OK with a selection changes the
    ''' source.
    ''' </summary>
    Public Sub SelectSource(ByVal showDialog As Boolean)
        Dim ss As New SelectSource
        ss.lbSources.Items.Clear()
        For Each source As String In AvailableSources
            ss.lbSources.Items.Add(source)
        Next
        If ss.lbSources.Items.Count > 0 Then
            If SelectedSource <> String.Empty Then
                For i As Integer = 0 To ss.lbSources.Items.Count - 1
                    If Object.Equals(SelectedSource, ss.lbSources.Items.Item(i)) Then
                        ss.lbSources.SelectedItem = SelectedSource
                    End If
                Next
            Else
                ss.lbSources.SelectedItem = ss.lbSources.Items.Item(ss.lbSources.FindStringExact(CurrentIdentityName))
            End If
        End If
        ' Uses Or, not OrElse, so both operands are evaluated; the result is the same because they
        ' have no side effects.
        If Not AvailableSources.Contains(SelectedSource) Or showDialog Then
            If ss.ShowDialog = DialogResult.OK Then
                If ss.lbSources.Items.Count > 0 Then
                    If ss.lbSources.SelectedItems.Count > 0 Then
                        SetSource(ss.lbSources.SelectedItem.ToString)
                        Tracer.WriteLine(SelectedSource, TraceLevelEnum.Info, "Select")
                    End If
                End If
            End If
        End If
        ss.Dispose()
    End Sub

#End Region

#Region " Acquire Methods "

    ''' <summary>
    ''' Uses the current source and ActiveProfile as they stand.
    ''' </summary>
    Public Function Acquire(ByVal blocking As Boolean) As Boolean
        Dim Success As Boolean = StartAcquire(blocking)
        Return Success
    End Function

    ''' <summary>
    ''' Replaces ActiveProfile and switches to its source before starting; SetSource's result is not
    ''' checked, so the acquisition runs on whichever source ends up current.
    ''' </summary>
    Public Function Acquire(ByVal profile As Profile, ByVal blocking As Boolean) As Boolean
        ActiveProfile = profile
        SetSource(ActiveProfile.Source)
        Dim Success As Boolean = StartAcquire(blocking)
        Return Success
    End Function

    ''' <summary>
    ''' Keeps the existing ActiveProfile, whose settings are applied to the named source.
    ''' </summary>
    Public Function Acquire(ByVal sourceName As String, ByVal blocking As Boolean) As Boolean
        SetSource(sourceName)
        Dim Success As Boolean = StartAcquire(blocking)
        Return Success
    End Function

    ''' <summary>
    ''' Clears Failed, opens the manager and the source, applies the profile, then enables the
    ''' source. On success both stay open for the pump handlers to close; True means EnableDs
    ''' succeeded, not that images arrived. With blocking, it returns only after a handler ends the
    ''' nested loop.
    ''' </summary>
    Private Function StartAcquire(ByVal blocking As Boolean) As Boolean
        Try
            Failed = False
            If OperationTriplets.Control.Parent.OpenDsm Then
                If OperationTriplets.Control.Identity.OpenDs Then

                    If Not ActiveProfile Is Nothing Then
                        ' Custom data is sent before the individual capabilities, so the profile's
                        ' format, indicators, mechanism and count are set after it.
                        If Not ActiveProfile.CustomDsData Is Nothing AndAlso ActiveProfile.CustomDsData <> String.Empty Then
                            OperationTriplets.Control.CustomDsData.Set(ActiveProfile.CustomDsData)
                        End If
                        SetImageFileFormat(ActiveProfile.ImageAcquireFormat)
                        SetIndicators(ActiveProfile.ShowIndicators)
                        SetXferMech(ActiveProfile.TransferMech)
                        SetXferCount(ActiveProfile.TransferCount)
                    Else
                        Tracer.WriteLine("Profile not found", TraceLevelEnum.Error)
                    End If

                    If OperationTriplets.Control.UserInterface.EnableDs Then
                        Tracer.WriteLine("EnableDs successful", TraceLevelEnum.Info)
                        If blocking Then
                            _blocked = True
                            StartMessageLoop()
                        End If
                    Else
                        Tracer.WriteLine("EnableDs not very successful", TraceLevelEnum.Error)
                        ' Closes the source before the manager, reversing the order they were
                        ' opened.
                        OperationTriplets.Control.Identity.CloseDS()
                        OperationTriplets.Control.Parent.CloseDsm()
                        _FailedReason = "EnableDs = False (StartAcquire)"
                        Failed = True
                        Return False
                    End If

                Else
                    _FailedReason = "OpenDs = false (StartAcquire)"
                    Failed = True
                    Return False
                End If

            Else
                _FailedReason = "OpenDsm() = False (StartAcquire)"
                Failed = True
                Return False
            End If
        Catch ex As Exception
            ExMgr.logException(ex, String.Empty, ExceptionFile, "Twain.StartAcquire")
            Tracer.WriteLine(ex.ToString, Instrumentation.TraceLevelEnum.Error)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Opens the source's user interface without acquiring so the user can adjust settings; the
    ''' CloseDsOk handler then stores the source's custom data in LastCustomDsData. Requires
    ''' EnableDsUiOnly_Supported from the latest capability refresh, which SetSource has just run
    ''' when a profile is given.
    ''' </summary>
    Public Function PrepareToCatchSettings(ByVal profile As Profile, ByVal blocking As Boolean) As Boolean
        Try
            If Not profile Is Nothing Then
                ActiveProfile = profile
                SetSource(ActiveProfile.Source)
            End If
            Failed = False
            If OperationTriplets.Control.Parent.OpenDsm() Then
                If OperationTriplets.Control.Identity.OpenDs() Then
                    If EnableDsUiOnly_Supported Then
                        ' Visual Basic string comparison treats Nothing as equal to String.Empty,
                        ' so a Nothing CustomDsData also skips the Set.
                        If Not ActiveProfile Is Nothing AndAlso ActiveProfile.CustomDsData <> String.Empty Then
                            If Not OperationTriplets.Control.CustomDsData.Set(ActiveProfile.CustomDsData) Then
                                ' the custom ds data didn't set, perhaps it was bad. Zero it out.
                                ActiveProfile.CustomDsData = String.Empty
                            End If
                        End If
                        If Not OperationTriplets.Control.UserInterface.EnableDsUiOnly Then
                            Tracer.WriteLine("EnableDsUiOnly = False", TraceLevelEnum.Error)
                            OperationTriplets.Control.Identity.CloseDS()
                            OperationTriplets.Control.Parent.CloseDsm()
                            _FailedReason = "EnableDsUiOnly = False (Setup)"
                            Failed = True
                            Return False
                        ElseIf blocking Then
                            _blocked = True
                            StartMessageLoop()
                        End If
                    Else
                        Tracer.WriteLine("EnableDsUiOnly_Supported = False", TraceLevelEnum.Error)
                        OperationTriplets.Control.Identity.CloseDS()
                        OperationTriplets.Control.Parent.CloseDsm()
                        _FailedReason = "EnableDsUiOnly_Supported = False (Setup)"
                        Failed = True
                        Return False
                    End If
                Else
                    OperationTriplets.Control.Parent.CloseDsm()
                    _FailedReason = "OpenDs didn't return true (Setup)"
                    Failed = True
                    Return False
                End If
            Else
                ' Returns False here without setting Failed or FailedReason.
                Return False
            End If
        Catch ex As Exception
            Instrumentation.ExMgr.logException(ex, String.Empty, ExceptionFile, "Twain.Setup")
            Tracer.WriteLine(ex.ToString, Instrumentation.TraceLevelEnum.Error)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' A non-Nothing source name replaces ActiveProfile with a new Profile, so settings from an
    ''' earlier profile are not replayed; with Nothing, the current profile and source are kept.
    ''' </summary>
    Public Function PrepareToCatchSettings(ByVal Source As String, ByVal blocking As Boolean) As Boolean
        Try
            If Not Source Is Nothing Then
                ActiveProfile = New Profile
                SetSource(Source)
            End If
            Failed = False
            If OperationTriplets.Control.Parent.OpenDsm() Then
                If OperationTriplets.Control.Identity.OpenDs() Then
                    If EnableDsUiOnly_Supported Then
                        If Not ActiveProfile Is Nothing AndAlso ActiveProfile.CustomDsData <> String.Empty Then
                            If Not OperationTriplets.Control.CustomDsData.Set(ActiveProfile.CustomDsData) Then
                                ' the custom ds data didn't set, perhaps it was bad. Zero it out.
                                ActiveProfile.CustomDsData = String.Empty
                            End If
                        End If
                        If Not OperationTriplets.Control.UserInterface.EnableDsUiOnly Then
                            Tracer.WriteLine("EnableDsUiOnly = False", TraceLevelEnum.Error)
                            OperationTriplets.Control.Identity.CloseDS()
                            OperationTriplets.Control.Parent.CloseDsm()
                            _FailedReason = "EnableDsUiOnly = False (Setup)"
                            Failed = True
                            Return False
                        ElseIf blocking Then
                            _blocked = True
                            StartMessageLoop()
                        End If
                    Else
                        Tracer.WriteLine("EnableDsUiOnly_Supported = False", TraceLevelEnum.Error)
                        OperationTriplets.Control.Identity.CloseDS()
                        OperationTriplets.Control.Parent.CloseDsm()
                        _FailedReason = "EnableDsUiOnly_Supported = False (Setup)"
                        Failed = True
                        Return False
                    End If
                Else
                    OperationTriplets.Control.Parent.CloseDsm()
                    _FailedReason = "OpenDs didn't return true (Setup)"
                    Failed = True
                    Return False
                End If
            Else
                ' Returns False here without setting Failed or FailedReason.
                Return False
            End If
        Catch ex As Exception
            Instrumentation.ExMgr.logException(ex, String.Empty, ExceptionFile, "Twain.Setup")
            Tracer.WriteLine(ex.ToString, Instrumentation.TraceLevelEnum.Error)
            Return False
        End Try
        Return True
    End Function

#End Region

    ''' <summary>
    ''' Starts a nested loop only for blocking calls, and only when the thread has none;
    ''' Application.Run then blocks until StopMessageLoop calls ExitThread from a pump handler.
    ''' </summary>
    Private Sub StartMessageLoop()
        If _blocked = False Then
            Return
        End If
        If Application.MessageLoop Then
            Trace.WriteLine("-!!- Not Starting Requested MessageLoop")
        Else
            Trace.WriteLine("--Starting MessageLoop")
            Application.Run(New ApplicationContext)
        End If

    End Sub

    ''' <summary>
    ''' Clears the flag before ExitThread, so a second handler event does not try to exit again.
    ''' </summary>
    Private Sub StopMessageLoop()
        If _blocked Then
            Trace.WriteLine("--Stopping MessageLoop -ExitThread")
            _blocked = False
            Application.ExitThread()
        End If
    End Sub

    ''' <summary>
    ''' Saves each native image as a numbered file in the session directory. Each round reads image
    ''' info, fetches the image handle, writes it to disk and ends the transfer. DoEndXfer returns
    ''' True while more images are pending, so the loop continues until the count reaches zero, the
    ''' user cancels the last page, or a failure aborts everything.
    ''' </summary>
    Public Sub TransferPicturesAsNative()
        _Images = New List(Of String)
        Dim FileName As String = String.Empty
        pxfr = New DataStructures.twPendingXfers
        ' With no current source identity there is nothing to transfer; the pending transfer is
        ' ended and the method returns with Failed set.
        If Object.Equals(m_MsgPump.pDest.Id, IntPtr.Zero) Then
            Failed = True
            FailedReason = "_MsgPump.pDest.Id = IntPtr.Zero [TransferPicturesAsNative]"
            DoEndXfer()
            Return
        End If
        If ActiveProfile.OutputDirectory = String.Empty Then
            ActiveProfile.OutputDirectory = DefaultOutputDirectory
        End If
        ' With per-acquire subdirectories, the session path is the output directory plus an
        ' 18-digit stamp from NewSessionId and a backslash; otherwise images go straight into the
        ' output directory.
        If ActiveProfile.CreateSubDirectoryForEachAcquire Then
            ActiveSessionDirectory = ActiveProfile.OutputDirectory & NewSessionId() & "\"
        Else
            ActiveSessionDirectory = ActiveProfile.OutputDirectory
        End If
        Dim di As New System.IO.DirectoryInfo(ActiveSessionDirectory)
        If Not di.Exists Then
            Try
                di.Create()
            Catch ex As Exception
                Failed = True
                FailedReason = "Problem creating session directory [TransferPicturesAsNative]: " & ex.Message
                DoEndXfer()
                Return
            End Try
        End If

        Dim hDib As IntPtr = IntPtr.Zero
        Dim newFile As Boolean = True
        While newFile
            If GetImageInfo() Then
                hDib = IntPtr.Zero
                ' hDib is reset before each call so a failed fetch cannot reuse the previous
                ' page's handle.
                Select Case OperationTriplets.Image.ImageNativeXfer.Get(hDib)
                    Case Enumerations.ReturnCode.XferDone
                        ' The extension is the lower-cased name of the current format enum member;
                        ' the number comes from NextAvailableFilename.
                        FileName = NextAvailableFilename(di.FullName, _CurrentImageFileFormat.ToString.ToLower)
                        Trace.WriteLine("  " & FileName)
                        Plumbing.DibToBmp.DibHandToBmp(hDib).Save(FileName)
                        _Images.Add(FileName)
                        newFile = DoEndXfer()
                    Case Enumerations.ReturnCode.Cancel
                        newFile = DoEndXfer()
                    ' Reads the condition code for the trace, then DoAbortXfer discards the rest
                    ' of the batch and closes source and manager, ending the loop.
                    Case Enumerations.ReturnCode.Failure
                        Dim rc As Enumerations.ConditionCode = OperationTriplets.Control.Status.Get
                        If rc <> Enumerations.ConditionCode.Success Then
                            Tracer.WriteLine(" " & [Enum].GetName(GetType(Enumerations.ConditionCode), rc), Instrumentation.TraceLevelEnum.Info)
                            Tracer.WriteLine(" " & DataStructures.twStatus.ConditionDescription(rc), Instrumentation.TraceLevelEnum.Info)
                        End If
                        DoAbortXfer()
                        newFile = False
                End Select
            Else
                DoAbortXfer()
                newFile = False
            End If
        End While
        Trace.WriteLine("Native loop finished")
    End Sub

    Private Sub writeImageInfo(ByVal ImageInfo As DataStructures.twImageInfo)
        Tracer.WriteLine("XResolution     :" & ImageInfo.XResolution.ToString, TraceLevelEnum.Info)
        Tracer.WriteLine("YResolution     :" & ImageInfo.YResolution.ToString, TraceLevelEnum.Info)
        Tracer.WriteLine("ImageWidth      :" & ImageInfo.ImageWidth.ToString, TraceLevelEnum.Info)
        Tracer.WriteLine("ImageLength     :" & ImageInfo.ImageLength.ToString, TraceLevelEnum.Info)
        Tracer.WriteLine("SamplesPerPixel :" & ImageInfo.SamplesPerPixel.ToString, TraceLevelEnum.Info)
        Tracer.WriteLine("BitsPerSample   :" & ImageInfo.BitsPerSample.ToString, TraceLevelEnum.Info)
        Tracer.WriteLine("BitsPerPixel    :" & ImageInfo.BitsPerPixel.ToString, TraceLevelEnum.Info)
        Tracer.WriteLine("Planar          :" & [Enum].GetName(GetType(Enumerations.PlanarChunky), ImageInfo.Planar), TraceLevelEnum.Info)
        Tracer.WriteLine("PixelType       :" & [Enum].GetName(GetType(Enumerations.PixelType), ImageInfo.PixelType), TraceLevelEnum.Info)
        Tracer.WriteLine("Compression     :" & [Enum].GetName(GetType(Enumerations.Compression), ImageInfo.Compression), TraceLevelEnum.Info)
    End Sub

    ''' <summary>
    ''' Same session and loop handling as TransferPicturesAsNative, except that each round tells the
    ''' source the target path and format, and the source writes the file itself.
    ''' </summary>
    Friend Sub TransferPicturesAsFile()
        _Images = New List(Of String)
        pxfr = New DataStructures.twPendingXfers

        If Object.Equals(m_MsgPump.pDest.Id, IntPtr.Zero) Then
            Failed = True
            FailedReason = "_MsgPump.pDest.Id = IntPtr.Zero [TransferPicturesAsFile]"
            DoEndXfer()
            Return
        End If

        If ActiveProfile.OutputDirectory = String.Empty Then
            ActiveProfile.OutputDirectory = DefaultOutputDirectory
        End If

        If ActiveProfile.CreateSubDirectoryForEachAcquire Then
            ActiveSessionDirectory = ActiveProfile.OutputDirectory & NewSessionId() & "\"
        Else
            ActiveSessionDirectory = ActiveProfile.OutputDirectory
        End If
        Dim di As New DirectoryInfo(ActiveSessionDirectory)
        If Not di.Exists Then
            Try
                di.Create()
            Catch ex As Exception
                Failed = True
                FailedReason = "Problem creating session directory [TransferPicturesAsFile]: " & ex.Message
                DoEndXfer()
                Return
            End Try
        End If
        Dim newFile As Boolean = True
        While newFile
            If GetImageInfo() Then
                Dim fileXfer As New DataStructures.twSetupFileXfer
                fileXfer.Format = _CurrentImageFileFormat
                fileXfer.FileName = NextAvailableFilename(di.FullName, _CurrentImageFileFormat.ToString.ToLower)
                fileXfer.VrefNum = 0
                ' Must precede ImageFileXfer.Get, which uses this path and format; the path is
                ' added to _Images only after XferDone.
                OperationTriplets.Control.SetupFileXfer.Set(fileXfer)
                Select Case OperationTriplets.Image.ImageFileXfer.Get
                    Case Enumerations.ReturnCode.XferDone
                        _Images.Add(fileXfer.FileName)
                        newFile = DoEndXfer()
                    Case Enumerations.ReturnCode.Cancel
                        newFile = DoEndXfer()
                    Case Enumerations.ReturnCode.Failure
                        Dim rc As Enumerations.ConditionCode = OperationTriplets.Control.Status.Get
                        If rc <> Enumerations.ConditionCode.Success Then
                            Tracer.WriteLine(" " & [Enum].GetName(GetType(Enumerations.ConditionCode), rc), Instrumentation.TraceLevelEnum.Info)
                            Tracer.WriteLine(" " & DataStructures.twStatus.ConditionDescription(rc), Instrumentation.TraceLevelEnum.Info)
                        End If
                        DoAbortXfer()
                        newFile = False
                End Select
            Else
                'fail
                DoAbortXfer()
                newFile = False
            End If
        End While
    End Sub

    ''' <summary>
    ''' Starts from the directory's current file count as the candidate number and counts upward
    ''' until the name is free. For example, a directory holding only 1.bmp and 2.bmp has count 2,
    ''' 2.bmp exists, so 3.bmp is returned. Returns an empty string when the directory does not
    ''' exist.
    ''' </summary>
    Private Shared Function NextAvailableFilename(ByVal directoryPath As String, ByVal extention As String) As String
        Dim FilePath As String = String.Empty
        Dim FoundFree As Boolean
        Dim DirInfo As New DirectoryInfo(directoryPath)
        If Not DirInfo.Exists Then
            Return String.Empty
        End If
        ' Counts every file, whatever its extension, so other files in the directory push the
        ' numbering up.
        Dim Count As Integer = DirInfo.GetFiles.Length
        Dim FileInfo As New System.IO.FileInfo(DirInfo.FullName & "\" & Count & "." & extention)
        FoundFree = True
        If FileInfo.Exists Then
            While FoundFree
                Count += 1
                FileInfo = New System.IO.FileInfo(DirInfo.FullName & "\" & Count & "." & extention)
                If Not FileInfo.Exists Then
                    FoundFree = False
                    FilePath = FileInfo.FullName
                End If
            End While
        Else
            FilePath = FileInfo.FullName
        End If
        Return FilePath
    End Function

    ''' <summary>
    ''' Returns True only when EndXfer succeeds and images remain pending; at a count of zero it
    ''' disables and closes the source, and any EndXfer failure also returns False, ending the
    ''' caller's loop.
    ''' </summary>
    Private Function DoEndXfer() As Boolean
        If OperationTriplets.Control.PendingXfers.EndXfer(pxfr) = Enumerations.ReturnCode.Success Then
            If pxfr.Count = 0 Then
                OperationTriplets.Control.UserInterface.DisableDs()
                OperationTriplets.Control.Identity.CloseDS()
                Return False
            Else
                Return True
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' EndXfer and then Reset discard the current page and all remaining ones. The source is then
    ''' disabled and closed, and the source manager closed.
    ''' </summary>
    Private Function DoAbortXfer() As Short
        OperationTriplets.Control.PendingXfers.EndXfer(pxfr)
        OperationTriplets.Control.PendingXfers.Reset(pxfr)
        OperationTriplets.Control.UserInterface.DisableDs()
        OperationTriplets.Control.Identity.CloseDS()
        OperationTriplets.Control.Parent.CloseDsm()
    End Function

#End Region

#Region "Available Profiles"

    ''' <summary>
    ''' Maps each profile's name to its file path. When two files carry the same name, the first one
    ''' enumerated is kept and the other is traced, and Directory.GetFiles does not guarantee an
    ''' order. An empty ProfileExtention makes the pattern "*", matching every file; Load exceptions
    ''' propagate.
    ''' </summary>
    Public Sub RefreshAvailableProfiles()
        AvailableProfiles.Clear()
        Dim profiles() As String = System.IO.Directory.GetFiles(ProfileDirectory, "*" & ProfileExtention)
        Dim twp As New Profile
        For Each found As String In profiles
            twp = Profile.Load(found)
            If Not AvailableProfiles.ContainsKey(twp.ProfileName) Then
                AvailableProfiles.Add(twp.ProfileName, found)
            Else
                Trace.WriteLine("Duplicate profilename: not loading " & found)
            End If
        Next
    End Sub

#End Region

#Region "Event Handlers"

#Region "Pass-Throughs"

    ''' <summary>
    ''' Shuts down in reverse order of opening and stops any blocking loop before subscribers hear
    ''' of the failure.
    ''' </summary>
    Private Sub MsgPump_Failure() Handles m_MsgPump.FailureEvent
        OperationTriplets.Control.UserInterface.DisableDs()
        OperationTriplets.Control.Identity.CloseDS()
        OperationTriplets.Control.Parent.CloseDsm()
        StopMessageLoop()
        RaiseEvent FailureEvent()
    End Sub

    ''' <summary>
    ''' Chooses the path from the profile's mechanism name: exactly "File" uses file transfer and
    ''' every other value, including "Memory", uses the native path. The loop is stopped before the
    ''' event, so a blocking caller resumes with Images already filled.
    ''' </summary>
    Private Sub MsgPump_TransferRready() Handles m_MsgPump.TransferRreadyEvent
        TwState = 6

        Dim xferMech As String = ActiveProfile.TransferMech
        Select Case xferMech
            Case Enumerations.XferMech.File.ToString
                TransferPicturesAsFile()
            Case Else
                TransferPicturesAsNative()
        End Select
        StopMessageLoop()
        RaiseEvent TransferReadyEvent()

    End Sub

    ''' <summary>
    ''' Disables, closes the source and the manager, then releases any blocking caller.
    ''' </summary>
    Private Sub MsgPump_CloseRequest() Handles m_MsgPump.CloseRequestEvent
        TwState = 5
        OperationTriplets.Control.UserInterface.DisableDs()
        OperationTriplets.Control.Identity.CloseDS()
        OperationTriplets.Control.Parent.CloseDsm()
        StopMessageLoop()
        RaiseEvent CloseRequestEvent()

    End Sub

    ''' <summary>
    ''' Reads the custom data after DisableDs but before CloseDS, while the source is still open, so
    ''' LastCustomDsData holds the settings the user just confirmed.
    ''' </summary>
    Private Sub MsgPump_CloseDsOkEvent() Handles m_MsgPump.CloseDsOkEvent
        OperationTriplets.Control.UserInterface.DisableDs()
        GetCustomDsData()
        OperationTriplets.Control.Identity.CloseDS()
        OperationTriplets.Control.Parent.CloseDsm()
        StopMessageLoop()
        RaiseEvent CloseDsOkEvent()
    End Sub

    ''' <summary>
    ''' Only ends the blocking loop and re-raises; the source and manager stay open.
    ''' </summary>
    Private Sub MsgPump_DeviceEvent() Handles m_MsgPump.DeviceEventEvent
        StopMessageLoop()
        RaiseEvent DeviceEventEvent()

    End Sub

#End Region

#End Region

#Region "EventArgs"

#End Region

    ''' <summary>
    ''' Overwrites LastCustomDsData with the source's current custom data; called from the CloseDsOk
    ''' handler while the source is open.
    ''' </summary>
    Private Sub GetCustomDsData()
        LastCustomDsData = OperationTriplets.Control.CustomDsData.Get
    End Sub

#Region "Functions"

    ''' <summary>
    ''' Concatenates zero-padded date and time parts, with milliseconds padded to 4 digits instead
    ''' of 3, giving an 18-character id; millisecond 7 ends the id with "0007". Ids are unique only
    ''' to the millisecond.
    ''' </summary>
    Public Shared Function NewSessionId() As String
        Dim sb As New System.Text.StringBuilder
        Dim stamp As Date = Now
        sb.Append(stamp.Year.ToString.PadLeft(4, CChar("0")))
        sb.Append(stamp.Month.ToString.PadLeft(2, CChar("0")))
        sb.Append(stamp.Day.ToString.PadLeft(2, CChar("0")))
        sb.Append(stamp.Hour.ToString.PadLeft(2, CChar("0")))
        sb.Append(stamp.Minute.ToString.PadLeft(2, CChar("0")))
        sb.Append(stamp.Second.ToString.PadLeft(2, CChar("0")))
        sb.Append(stamp.Millisecond.ToString.PadLeft(4, CChar("0")))
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Traces an estimated or actual label by TwState, then queries image info for the current
    ''' page. Returns True on success, which the transfer loops treat as permission to fetch the
    ''' image; False makes them abort the batch.
    ''' </summary>
    Friend Function GetImageInfo() As Boolean
        If TwState = 6 Then
            Tracer.WriteLine("Estimated Image Info", TraceLevelEnum.Info)
        End If
        If TwState = 7 Then
            Tracer.WriteLine("Actual Image Info", TraceLevelEnum.Info)
        End If
        Dim lii As New DataStructures.twImageInfo
        If OperationTriplets.Image.ImageInfo.Get(lii) = Enumerations.ReturnCode.Success Then
            Tracer.WriteLine("XResolution     :" & lii.XResolution.ToString, TraceLevelEnum.Info)
            Tracer.WriteLine("YResolution     :" & lii.YResolution.ToString, TraceLevelEnum.Info)
            Tracer.WriteLine("ImageWidth      :" & lii.ImageWidth.ToString, TraceLevelEnum.Info)
            Tracer.WriteLine("ImageLength     :" & lii.ImageLength.ToString, TraceLevelEnum.Info)
            Tracer.WriteLine("SamplesPerPixel :" & lii.SamplesPerPixel.ToString, TraceLevelEnum.Info)
            Tracer.WriteLine("BitsPerSample   :" & lii.BitsPerSample.ToString, TraceLevelEnum.Info)
            Tracer.WriteLine("BitsPerPixel    :" & lii.BitsPerPixel.ToString, TraceLevelEnum.Info)
            Tracer.WriteLine("Planar          :" & [Enum].GetName(GetType(Enumerations.PlanarChunky), lii.Planar), TraceLevelEnum.Info)
            Tracer.WriteLine("PixelType       :" & [Enum].GetName(GetType(Enumerations.PixelType), lii.PixelType), TraceLevelEnum.Info)
            Tracer.WriteLine("Compression     :" & [Enum].GetName(GetType(Enumerations.Compression), lii.Compression), TraceLevelEnum.Info)
            Return True
        End If
        Return False
    End Function

#End Region

#Region "Extended ImageInfo"

    ''' <summary>
    ''' Queries every value defined in the ExtImageInfo enum and traces one padded row per id: hex
    ''' id, returned id, name, value, item type name and number, and condition code. The enum values
    ''' must fit in UInt16 for the For Each conversion.
    ''' </summary>
    Friend Sub GatherAllStandardExtImageInfo()
        Dim timeStart As Date = Now
        Trace.WriteLine("Standard ExtImageInfo Start")
        For Each xii As UInt16 In [Enum].GetValues(GetType(Enumerations.ExtImageInfo))
            Dim twi As DataStructures.twInfo = OperationTriplets.Image.ExtImageInfo.Get(xii)
            If twi.CondCode = Enumerations.ConditionCode.Success Then
                Trace.Write(Hex$(xii).PadRight(5))
                Trace.Write(twi.InfoID.ToString.PadRight(5))
                Trace.Write([Enum].Parse(GetType(Enumerations.ExtImageInfo), xii.ToString).ToString.PadRight(25))
                Select Case twi.ItemType

                    ' For string and frame items the returned Item holds a pointer as integer
                    ' text, which is parsed and read through the twCapability helpers; an Item
                    ' that does not parse prints nothing in the value column.
                    Case Enumerations.ItemType.Str255
                        Dim upter As Integer
                        If Integer.TryParse(twi.Item.ToString, upter) Then
                            Dim ptr As New IntPtr(upter)
                            Dim str As String = Runtime.InteropServices.Marshal.PtrToStringAnsi(ptr)
                            Dim idx As Integer = 0
                            Dim s As String
                            ptr = New IntPtr(upter)
                            s = twCapability.m_ReadStr255(ptr, idx)
                            Trace.Write(s.PadRight(25))
                        End If

                    Case Enumerations.ItemType.Frame
                        Dim upter As Integer
                        If Integer.TryParse(twi.Item.ToString, upter) Then
                            Dim idx As Integer = 0
                            Dim s As New DataStructures.twFrame
                            Dim ptr As New IntPtr(upter)
                            s = twCapability.m_ReadFrame(ptr, idx)
                            Trace.Write(s.ToString.PadRight(25))
                        End If

                    Case Else
                        Trace.Write(twi.Item.ToString.PadRight(25))
                End Select
                Trace.Write([Enum].Parse(GetType(Enumerations.ItemType), twi.ItemType.ToString).ToString.PadRight(10))
                Trace.Write(twi.ItemType.ToString.PadRight(10))
                Trace.WriteLine([Enum].Parse(GetType(Enumerations.ConditionCode), twi.CondCode.ToString).ToString.PadRight(16))
            Else
                Trace.Write(Hex$(xii).PadRight(5))
                Trace.Write(twi.InfoID.ToString.PadRight(5))
                Trace.Write([Enum].Parse(GetType(Enumerations.ExtImageInfo), xii.ToString).ToString.PadRight(25))
                Trace.Write(twi.Item.ToString.PadRight(25))
                Trace.Write([Enum].Parse(GetType(Enumerations.ItemType), twi.ItemType.ToString).ToString.PadRight(10))
                Trace.Write(twi.ItemType.ToString.PadRight(10))
                Trace.WriteLine([Enum].Parse(GetType(Enumerations.ConditionCode), twi.CondCode.ToString).ToString.PadRight(16))
            End If
        Next xii
        Trace.WriteLine("Standard ExtImageInfo Finished")
        ' The parts are not zero-padded, so 3 seconds 45 milliseconds prints as "0:3.45".
        Dim elapsed As TimeSpan = Now - timeStart
        Trace.WriteLine(elapsed.Minutes & ":" & elapsed.Seconds & "." & elapsed.Milliseconds)
        Trace.WriteLine("")
    End Sub

    ''' <summary>
    ''' Probes ids from 32768 through 32768 + NumberToTry inclusive, e.g. 10 gives 11 queries, and
    ''' traces only successful ones. The upper bound goes through CUShort, so 32768 + NumberToTry
    ''' must fit in an unsigned 16-bit value.
    ''' </summary>
    Friend Sub LookForCustomExtImageInfo(ByVal NumberToTry As Integer)
        Dim timeStart As Date = Now
        Trace.WriteLine("Looking for custom ExtImageInfo - Start")
        For xii As UInt16 = 32768 To CUShort(32768 + NumberToTry)
            Dim twi As DataStructures.twInfo = OperationTriplets.Image.ExtImageInfo.Get(xii)
            If twi.CondCode = Enumerations.ConditionCode.Success Then
                Trace.Write(Hex$(xii).PadRight(5))
                Trace.Write(twi.InfoID.ToString.PadRight(5))
                ' Enum.Parse accepts a numeric string even when no member has that value, so ids
                ' outside the enum print as their decimal number, e.g. "32769".
                Trace.Write([Enum].Parse(GetType(Enumerations.ExtImageInfo), xii.ToString).ToString.PadRight(25))
                Select Case twi.ItemType

                    Case Enumerations.ItemType.Str255
                        Dim upter As Integer
                        If Integer.TryParse(twi.Item.ToString, upter) Then
                            Dim ptr As New IntPtr(upter)
                            Dim str As String = Runtime.InteropServices.Marshal.PtrToStringAnsi(ptr)
                            Dim idx As Integer = 0
                            Dim s As String
                            ptr = New IntPtr(upter)
                            s = twCapability.m_ReadStr255(ptr, idx)
                            Trace.Write(s.PadRight(25))
                        End If

                    Case Enumerations.ItemType.Frame
                        Dim upter As Integer
                        If Integer.TryParse(twi.Item.ToString, upter) Then
                            Dim idx As Integer = 0
                            Dim s As New DataStructures.twFrame
                            Dim ptr As New IntPtr(upter)
                            s = twCapability.m_ReadFrame(ptr, idx)
                            Trace.Write(s.ToString.PadRight(25))
                        End If

                    Case Else
                        Trace.Write(twi.Item.ToString.PadRight(25))
                End Select
                Trace.Write([Enum].Parse(GetType(Enumerations.ItemType), twi.ItemType.ToString).ToString.PadRight(10))
                Trace.Write(twi.ItemType.ToString.PadRight(10))
                Trace.WriteLine([Enum].Parse(GetType(Enumerations.ConditionCode), twi.CondCode.ToString).ToString.PadRight(16))
            End If
        Next xii
        Trace.WriteLine("Looking for Custom ExtImageInfo - -Finished")
        Dim elapsed As TimeSpan = Now - timeStart
        Trace.WriteLine(elapsed.Minutes & ":" & elapsed.Seconds & "." & elapsed.Milliseconds)
        ' Prints a blank line after the elapsed time so that consecutive probe runs stay visually
        ' separated in the trace.
        Trace.WriteLine("")
    End Sub

#End Region

End Class
