Option Strict On
Option Explicit On

''' <summary>
''' TWAIN constants, with the values the TWAIN specification gives them. Only the members the
''' wrappers use are listed.
''' </summary>
Namespace Enumerations

    ''' <summary>
    ''' The width matches the 16-bit value DSM_Entry returns; on Failure or CheckStatus the reason
    ''' is read separately, as a ConditionCode, through DsStatus.
    ''' </summary>
    Public Enum ReturnCode As UInt16
        Success = 0
        Failure = 1
        CheckStatus = 2
        Cancel = 3
        DSEvent = 4
        NotDSEvent = 5
        XferDone = 6
        EndOfList = 7
    End Enum

    ''' <summary>
    ''' Values 7 and 8 have no member, so such a code converts to text as its number, for example
    ''' "7".
    ''' </summary>
    Public Enum ConditionCode As UInt16
        Success = 0
        Bummer = 1
        LowMemory = 2
        NoDS = 3
        MaxConnections = 4
        OperationError = 5
        BadCap = 6
        BadProtocol = 9
        BadValue = 10
        SeqError = 11
        BadDest = 12
        CapUnsupported = 13
        CapBadOperation = 14
        CapSeqError = 15
        Denied = 16
        FileExists = 17
        FileNotFound = 18
        NotEmpty = 19
        PaperJam = 20
        PaperDoubleFeed = 21
        FileWriteError = 22
        CheckDeviceOnline = 23
    End Enum

    ''' <summary>
    ''' Marked Flags because each value is a single bit: Control is 1 and Image is 2.
    ''' </summary>
    <Flags()>
    Public Enum DataGroup As UInt32
        Control = 1
        Image = 2
    End Enum

    Public Enum DataArgumentTypes As UInt16
        Capability = 1
        [Event] = 2
        Identity = 3
        Parent = 4
        PendingXfers = 5
        SetupFileXfer = 7
        Status = 8
        UserInterface = 9
        CustomDSData = 12
        FileSystem = 14
        ''' <summary>
        ''' Image-group argument types start at &amp;H100; ImageInfo is &amp;H101, which is 257.
        ''' </summary>
        ImageInfo = &H101
        ImageNativeXfer = &H104
        ImageFileXfer = &H105
        ExtImageInfo = &H10B
    End Enum

    ''' <summary>
    ''' The high byte groups the messages: &amp;H1xx arrive from the source inside a twEvent,
    ''' &amp;H3xx open and close the manager, &amp;H4xx open, close or select a source, &amp;H5xx
    ''' enable and disable it, &amp;H6xx pass it events, &amp;H7xx end transfers and &amp;H8xx drive
    ''' its file system.
    ''' </summary>
    Public Enum Message As UInt16
        Null = 0
        [Get] = 1
        GetCurrent = 2
        GetDefault = 3
        GetFirst = 4
        GetNext = 5
        [Set] = 6
        Reset = 7
        QuerySupport = 8
        XFerReady = &H101
        CloseDSReq = &H102
        CloseDSOK = &H103
        DeviceEvent = &H104
        OpenDsm = &H301
        CloseDsm = &H302
        OpenDs = &H401
        CloseDs = &H402
        UserSelect = &H403
        DisableDs = &H501
        EnableDs = &H502
        EnableDsUiOnly = &H503
        ProcessEvent = &H601
        EndXfer = &H701
        StopFeeder = &H702
        ChangeDirectory = &H801
        CreateDirectory = &H802
        Delete = &H803
        FormatMedia = &H804
        GetClose = &H805
        GetFirstFile = &H806
        GetInfo = &H807
        GetNextFile = &H808
        Rename = &H809
        Copy = &H80A
        AutomaticCaptureDirectory = &H80B
    End Enum

    ''' <summary>
    ''' Cap_ values sit in the &amp;H1000 range and Icap_ values in the &amp;H1100 range;
    ''' Cap_XferCount and Icap_XferMech keep lower numbers.
    ''' </summary>
    Public Enum Capability As UInt16
        Cap_XferCount = &H1
        Icap_XferMech = &H103
        Cap_Indicators = &H100B
        Cap_UiControllable = &H100E
        Cap_DeviceOnline = &H100F
        Cap_EnableDsUiOnly = &H1013
        Cap_CustomDSData = &H1015
        Icap_ImageFileFormat = &H110C
        Icap_AutomaticBorderDetection = &H1150
    End Enum

    ''' <summary>
    ''' The bits combine: a capability that answers Get, Set and GetCurrent reports 1 + 2 + 8 = 11,
    ''' and each bit is tested with And.
    ''' </summary>
    <Flags()>
    Public Enum QuerySupport As Integer
        [Get] = 1
        [Set] = 2
        GetDefault = 4
        GetCurrent = 8
        Reset = 16
    End Enum

    ''' <summary>
    ''' Frame and Str255 repeat the values 8 and 12, so converting those values to text may give
    ''' either name.
    ''' </summary>
    Public Enum ItemType As UInt16
        twon_Int8 = 0
        twon_Int16 = 1
        twon_Int32 = 2
        twon_UInt8 = 3
        twon_UInt16 = 4
        twon_UInt32 = 5
        twon_Bool = 6
        twon_Fix32 = 7
        twon_Frame = 8
        twon_Str32 = 9
        twon_Str64 = 10
        twon_Str128 = 11
        twon_Str255 = 12
        Frame = twon_Frame
        Str255 = twon_Str255
    End Enum

    ''' <summary>
    ''' DontCare16 is &amp;HFFFF, or 65535, the largest UInt16.
    ''' </summary>
    Public Enum Containers As UInt16
        twArray = 3
        twEnumeration = 4
        twOneValue = 5
        twRange = 6
        DontCare16 = &HFFFF
    End Enum

    ''' <summary>
    ''' The lower-case names are the extensions of the files the transfers write.
    ''' </summary>
    Public Enum ImageFileFormat As UInt16
        Tiff = 0
        Pict = 1
        Bmp = 2
        Xbm = 3
        Jfif = 4
        Fpx = 5
        TiffMulti = 6
        Png = 7
        Spiff = 8
        Exif = 9
    End Enum

    Public Enum XferMech As UInt16
        Native = 0
        File = 1
        Memory = 2
    End Enum

    Public Enum TwonLanguage As UInt16
        USA = 13
    End Enum

    Public Enum TwonCountry As UInt16
        USA = 1
    End Enum

    Public Enum Compression As UInt16
        None = 0
    End Enum

    ''' <summary>
    ''' This enum and PlanarChunky are signed Short rather than UInt16, but they are still 16 bits
    ''' wide.
    ''' </summary>
    Public Enum PixelType As Short
        BW = 0
        Gray = 1
        RGB = 2
    End Enum

    Public Enum PlanarChunky As Short
        Chunky = 0
        Planar = 1
    End Enum

    ''' <summary>
    ''' These values go to cExtImageInfo.Get as its InfoId.
    ''' </summary>
    Public Enum ExtImageInfo As UInt16
        BarcodeX = &H1200
        BarcodeY = &H1201
        BarcodeText = &H1202
        BarcodeType = &H1203
    End Enum

End Namespace
