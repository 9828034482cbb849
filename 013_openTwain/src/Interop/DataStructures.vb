Option Strict On
Option Explicit On

Imports System.Runtime.InteropServices
Imports openTwain.Enumerations

''' <summary>
''' The TWAIN structures, laid out as the TWAIN specification gives them (sequential, two-byte
''' packed, ANSI strings of fixed width). The classes travel to the source manager by reference
''' and come back filled in.
''' </summary>
Namespace DataStructures

    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)>
    Public Structure twVersion
        Public MajorNum As Short
        Public MinorNum As Short
        Public Language As TwonLanguage
        Public Country As TwonCountry
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=34)> Public Info As String
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)>
    Public Class twIdentity
        Public Id As UInteger
        Public Version As twVersion
        Public ProtocolMajor As Short
        Public ProtocolMinor As Short
        Public SupportedGroups As UInt32
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=34)> Public Manufacturer As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=34)> Public ProductFamily As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=34)> Public ProductName As String
    End Class

    ''' <summary>
    ''' EventPtr points at the Windows message the source is offered; the source answers in
    ''' Message.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Public Structure twEvent
        Public EventPtr As IntPtr
        Public Message As Message
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Public Class twPendingXfers
        Public Count As UInt16
        Public EOJ As UInt32
    End Class

    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)>
    Public Class twSetupFileXfer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=256)> Public FileName As String
        Public Format As ImageFileFormat
        Public VrefNum As Short
    End Class

    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)>
    Public Class twFileSystem
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=256)> Public InputName As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=256)> Public OutputName As String
        Public Context As IntPtr
    End Class

    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Public Class twStatus
        Public ConditionCode As ConditionCode
        Public Reserved As UInt16

        ''' <summary>
        ''' The plain-text meaning of a condition code; codes without a text give CcUnknown.
        ''' </summary>
        Public Shared Function ConditionDescription(ByVal cc As ConditionCode) As String
            Dim text As String = My.Resources.LocalStrings.ResourceManager.GetString("Cc" & cc.ToString, My.Resources.LocalStrings.Culture)
            If text Is Nothing Then text = My.Resources.LocalStrings.CcUnknown
            Return text
        End Function
    End Class

    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Public Class twCustomDsData
        Public InfoLength As UInt32
        Public hData As IntPtr
    End Class

    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Public Class twUserInterface
        Public ShowUI As Short
        Public ModalUI As Short
        Public hParent As IntPtr
    End Class

    ''' <summary>
    ''' Sent with every capability request. hContainer holds the one-value, enumeration, array or
    ''' range block that ConType names.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Public Class twCapability
        Public Cap As UInt16
        Public ConType As UInt16
        Public hContainer As IntPtr

        ''' <summary>
        ''' For the read requests: the source chooses the container.
        ''' </summary>
        Public Sub New(ByVal cap As Capability)
            Me.New(CUShort(cap))
        End Sub

        Public Sub New(ByVal cap As UInt16)
            Me.Cap = cap
            ConType = Containers.DontCare16
            hContainer = IntPtr.Zero
        End Sub

        ''' <summary>
        ''' For Set: a one-value container, its item type followed by the item in four bytes.
        ''' </summary>
        Public Sub New(ByVal cap As Capability, ByVal value As twOneValue)
            Me.Cap = cap
            ConType = Containers.twOneValue
            hContainer = Marshal.AllocHGlobal(6)
            Marshal.WriteInt16(hContainer, 0, CShort(value.ItemType))
            Marshal.WriteInt32(hContainer, 2, Convert.ToInt32(value.Item))
        End Sub

        ''' <summary>
        ''' The item type each capability takes.
        ''' </summary>
        Public Shared Function CapType(ByVal cap As Capability) As ItemType
            Select Case cap
                Case Capability.Cap_XferCount
                    Return ItemType.twon_Int16
                Case Capability.Icap_ImageFileFormat, Capability.Icap_XferMech
                    Return ItemType.twon_UInt16
                Case Else
                    Return ItemType.twon_Bool
            End Select
        End Function

        ''' <summary>
        ''' A value as text: the constant's name for the capabilities whose values are constants,
        ''' the value itself otherwise.
        ''' </summary>
        Public Shared Function CapValue(ByVal cap As UInt16, ByVal value As Object) As String
            Select Case CType(cap, Capability)
                Case Capability.Icap_ImageFileFormat
                    Return [Enum].ToObject(GetType(ImageFileFormat), value).ToString
                Case Capability.Icap_XferMech
                    Return [Enum].ToObject(GetType(XferMech), value).ToString
                Case Else
                    Return value.ToString
            End Select
        End Function
    End Class

    Public Class twOneValue
        Public ItemType As ItemType
        Public Item As Object
    End Class

    Public Class twRange
        Public ItemType As ItemType
        Public MinValue As Integer
        Public MaxValue As Integer
        Public StepSize As Integer
        Public DefaultValue As Integer
        Public CurrentValue As Integer
    End Class

    Public Class twEnumeration
        Public ItemType As ItemType
        Public NumItems As Int32
        Public CurrentIndex As UInt32
        Public DefaultIndex As UInt32
        Public ItemList() As Object

        ''' <summary>
        ''' The items separated by commas, as twArray gives them.
        ''' </summary>
        Public Overrides Function ToString() As String
            If NumItems <= 0 OrElse ItemList Is Nothing Then Return String.Empty
            Return String.Join(",", ItemList)
        End Function
    End Class

    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Public Structure twFix32
        Public Whole As Short
        Public Frac As UInt16

        Public Function ToDouble() As Double
            Return Whole + Frac / 65536.0
        End Function

        Public Overrides Function ToString() As String
            Return ToDouble.ToString
        End Function
    End Structure

    Public Class twFrame
        Public Left As Double
        Public Top As Double
        Public Right As Double
        Public Bottom As Double

        Public Overrides Function ToString() As String
            Return Left & "," & Top & "," & Right & "," & Bottom
        End Function
    End Class

    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Public Class twImageInfo
        Public XResolution As twFix32
        Public YResolution As twFix32
        Public ImageWidth As Integer
        Public ImageLength As Integer
        Public SamplesPerPixel As Short
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8)> Public BitsPerSample() As Short = New Short(7) {}
        Public BitsPerPixel As Short
        Public Planar As Short
        Public PixelType As Short
        Public Compression As UInt16
    End Class

    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Public Structure twInfo
        Public InfoID As UInt16
        Public ItemType As ItemType
        Public NumItems As UInt16
        Public CondCode As ConditionCode
        Public Item As IntPtr
    End Structure

    ''' <summary>
    ''' One piece of extended image information per request.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Public Class twExtImageInfo
        Public NumInfos As UInt32 = 1
        Public Info As twInfo
    End Class

End Namespace
