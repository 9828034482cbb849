Option Strict On
Option Explicit On


Namespace My.Resources

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class LocalStrings

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        '<summary>
        'Returns the cached ResourceManager instance used by this class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("openTwain.LocalStrings", GetType(LocalStrings).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '<summary>
        'Overrides the current thread's CurrentUICulture property for all
        'resource lookups using this strongly typed resource class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property AppLogStartup() As String
            Get
                Return ResourceManager.GetString("AppLogStartup", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CcBadCap() As String
            Get
                Return ResourceManager.GetString("CcBadCap", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CcBadDest() As String
            Get
                Return ResourceManager.GetString("CcBadDest", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CcBadProtocol() As String
            Get
                Return ResourceManager.GetString("CcBadProtocol", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CcBadValue() As String
            Get
                Return ResourceManager.GetString("CcBadValue", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CcBummer() As String
            Get
                Return ResourceManager.GetString("CcBummer", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CcCapBadOperation() As String
            Get
                Return ResourceManager.GetString("CcCapBadOperation", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CcCapSeqError() As String
            Get
                Return ResourceManager.GetString("CcCapSeqError", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CcCapUnsupported() As String
            Get
                Return ResourceManager.GetString("CcCapUnsupported", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CcCheckDeviceOnline() As String
            Get
                Return ResourceManager.GetString("CcCheckDeviceOnline", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CcDenied() As String
            Get
                Return ResourceManager.GetString("CcDenied", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CcFileExists() As String
            Get
                Return ResourceManager.GetString("CcFileExists", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CcFileNotFound() As String
            Get
                Return ResourceManager.GetString("CcFileNotFound", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CcFileWriteError() As String
            Get
                Return ResourceManager.GetString("CcFileWriteError", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CcLowMemory() As String
            Get
                Return ResourceManager.GetString("CcLowMemory", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CcMaxConnections() As String
            Get
                Return ResourceManager.GetString("CcMaxConnections", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CcNoDS() As String
            Get
                Return ResourceManager.GetString("CcNoDS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CcNotEmpty() As String
            Get
                Return ResourceManager.GetString("CcNotEmpty", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CcOperationError() As String
            Get
                Return ResourceManager.GetString("CcOperationError", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CcPaperDoubleFeed() As String
            Get
                Return ResourceManager.GetString("CcPaperDoubleFeed", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CcPaperJam() As String
            Get
                Return ResourceManager.GetString("CcPaperJam", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CcSeqError() As String
            Get
                Return ResourceManager.GetString("CcSeqError", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CcSuccess() As String
            Get
                Return ResourceManager.GetString("CcSuccess", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CcUnknown() As String
            Get
                Return ResourceManager.GetString("CcUnknown", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mmuAcquire() As String
            Get
                Return ResourceManager.GetString("mmuAcquire", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mmuAutomaticFeeding() As String
            Get
                Return ResourceManager.GetString("mmuAutomaticFeeding", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mmuCascade() As String
            Get
                Return ResourceManager.GetString("mmuCascade", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mmuClose() As String
            Get
                Return ResourceManager.GetString("mmuClose", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mmuEdit() As String
            Get
                Return ResourceManager.GetString("mmuEdit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mmuExit() As String
            Get
                Return ResourceManager.GetString("mmuExit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mmuFile() As String
            Get
                Return ResourceManager.GetString("mmuFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mmuFlip() As String
            Get
                Return ResourceManager.GetString("mmuFlip", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mmuGrayscale() As String
            Get
                Return ResourceManager.GetString("mmuGrayscale", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mmuHorizontal() As String
            Get
                Return ResourceManager.GetString("mmuHorizontal", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mmuImage() As String
            Get
                Return ResourceManager.GetString("mmuImage", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mmuLoad() As String
            Get
                Return ResourceManager.GetString("mmuLoad", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mmuMemory() As String
            Get
                Return ResourceManager.GetString("mmuMemory", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mmuMessageError() As String
            Get
                Return ResourceManager.GetString("mmuMessageError", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mmuMessageFull() As String
            Get
                Return ResourceManager.GetString("mmuMessageFull", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mmuMessageInformation() As String
            Get
                Return ResourceManager.GetString("mmuMessageInformation", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mmuMessageLevel() As String
            Get
                Return ResourceManager.GetString("mmuMessageLevel", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mmuMessageNone() As String
            Get
                Return ResourceManager.GetString("mmuMessageNone", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mmuNative() As String
            Get
                Return ResourceManager.GetString("mmuNative", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mmuNegative() As String
            Get
                Return ResourceManager.GetString("mmuNegative", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mmuOpenImage() As String
            Get
                Return ResourceManager.GetString("mmuOpenImage", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mmuRevert() As String
            Get
                Return ResourceManager.GetString("mmuRevert", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mmuRotate() As String
            Get
                Return ResourceManager.GetString("mmuRotate", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mmuSaveImageAs() As String
            Get
                Return ResourceManager.GetString("mmuSaveImageAs", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mmuSaveThumbnailAs() As String
            Get
                Return ResourceManager.GetString("mmuSaveThumbnailAs", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mmuSelectSource() As String
            Get
                Return ResourceManager.GetString("mmuSelectSource", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mmuSetup() As String
            Get
                Return ResourceManager.GetString("mmuSetup", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mmuShowUI() As String
            Get
                Return ResourceManager.GetString("mmuShowUI", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mmuTileHorizontal() As String
            Get
                Return ResourceManager.GetString("mmuTileHorizontal", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mmuTileVertical() As String
            Get
                Return ResourceManager.GetString("mmuTileVertical", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mmuUndo() As String
            Get
                Return ResourceManager.GetString("mmuUndo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mmuVertical() As String
            Get
                Return ResourceManager.GetString("mmuVertical", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mmuWindows() As String
            Get
                Return ResourceManager.GetString("mmuWindows", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mmuZoom() As String
            Get
                Return ResourceManager.GetString("mmuZoom", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StartupErrorTitle() As String
            Get
                Return ResourceManager.GetString("StartupErrorTitle", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StartupMsgAlreadyInMemory() As String
            Get
                Return ResourceManager.GetString("StartupMsgAlreadyInMemory", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StartupMsgGeneralFailure() As String
            Get
                Return ResourceManager.GetString("StartupMsgGeneralFailure", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StartupMsgInitDirFailure() As String
            Get
                Return ResourceManager.GetString("StartupMsgInitDirFailure", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StartupMsgNoLogfile() As String
            Get
                Return ResourceManager.GetString("StartupMsgNoLogfile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StartupMsgRequiresFullTrust() As String
            Get
                Return ResourceManager.GetString("StartupMsgRequiresFullTrust", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StartupMsgShuttingDown() As String
            Get
                Return ResourceManager.GetString("StartupMsgShuttingDown", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StartupMsgTrialExpired() As String
            Get
                Return ResourceManager.GetString("StartupMsgTrialExpired", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TwStateChangeRequest() As String
            Get
                Return ResourceManager.GetString("TwStateChangeRequest", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UnableToUpdateLog() As String
            Get
                Return ResourceManager.GetString("UnableToUpdateLog", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
