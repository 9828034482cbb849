Option Strict On
Option Explicit On

Imports System.Runtime.InteropServices
Imports openTwain.DataStructures
Imports openTwain.Enumerations

''' <summary>
''' The native entry points: the TWAIN source manager's single DSM_Entry, declared once for each
''' kind of data argument, and the few kernel32 and user32 calls the wrappers make. Under Mono the
''' library names are mapped in openTwain.dll.config.
''' </summary>
Namespace DllImports

    ''' <summary>
    ''' Every function here binds to the same DSM_Entry export and differs only in how the last,
    ''' data argument is marshalled; the overload a caller picks must match the DataArgumentTypes
    ''' value it passes, because the manager reads that argument according to dat.
    ''' </summary>
    Public Class twain_32
        ''' <summary>
        ''' One library name for every declaration, so the source manager binary is named in one
        ''' place.
        ''' </summary>
        Private Const Dsm As String = "twain_32.dll"

        ''' <summary>
        ''' The destination is an IntPtr, not an identity, because Parent triplets such as OpenDsm
        ''' and CloseDsm address the manager itself with a null destination; hwnd goes by reference
        ''' as a pointer to the window handle.
        ''' </summary>
        <DllImport(Dsm, EntryPoint:="DSM_Entry")>
        Public Shared Function Parent(<[In](), Out()> ByVal origin As DataStructures.twIdentity, ByVal dest As IntPtr, ByVal dg As DataGroup, ByVal dat As DataArgumentTypes, ByVal msg As Message, ByRef hwnd As IntPtr) As ReturnCode
        End Function

        ''' <summary>
        ''' Identity triplets also go to the manager, so dest is a raw pointer; OpenDs, CloseDs,
        ''' GetFirst, GetNext and UserSelect read or fill the source identity in the last argument.
        ''' </summary>
        <DllImport(Dsm, EntryPoint:="DSM_Entry")>
        Public Shared Function Identity(<[In](), Out()> ByVal origin As DataStructures.twIdentity, ByVal dest As IntPtr, ByVal dg As DataGroup, ByVal dat As DataArgumentTypes, ByVal msg As Message, <[In](), Out()> ByVal source As DataStructures.twIdentity) As ReturnCode
        End Function

        ''' <summary>
        ''' Origin and destination are marked In only, since the identities are only read here; the
        ''' capability is In and Out, so the source can fill it on a Get.
        ''' </summary>
        <DllImport(Dsm, EntryPoint:="DSM_Entry")>
        Public Shared Function Capability(<[In]()> ByVal origin As DataStructures.twIdentity, <[In]()> ByVal dest As DataStructures.twIdentity, ByVal dg As DataGroup, ByVal dat As DataArgumentTypes, ByVal msg As Message, <[In](), Out()> ByVal cap As DataStructures.twCapability) As ReturnCode
        End Function

        <DllImport(Dsm, EntryPoint:="DSM_Entry")>
        Public Shared Function CustomDsData(<[In]()> ByVal origin As DataStructures.twIdentity, <[In]()> ByVal dest As DataStructures.twIdentity, ByVal dg As DataGroup, ByVal dat As DataArgumentTypes, ByVal msg As Message, <[In](), Out()> ByVal data As DataStructures.twCustomDsData) As ReturnCode
        End Function

        ''' <summary>
        ''' Read after Failure or CheckStatus to get the ConditionCode behind the return code.
        ''' </summary>
        <DllImport(Dsm, EntryPoint:="DSM_Entry")>
        Public Shared Function DsStatus(<[In]()> ByVal origin As DataStructures.twIdentity, <[In]()> ByVal dest As DataStructures.twIdentity, ByVal dg As DataGroup, ByVal dat As DataArgumentTypes, ByVal msg As Message, <[In](), Out()> ByVal status As DataStructures.twStatus) As ReturnCode
        End Function

        <DllImport(Dsm, EntryPoint:="DSM_Entry")>
        Public Shared Function FileSystem(<[In]()> ByVal origin As DataStructures.twIdentity, <[In]()> ByVal dest As DataStructures.twIdentity, ByVal dg As DataGroup, ByVal dat As DataArgumentTypes, ByVal msg As Message, <[In](), Out()> ByVal fs As DataStructures.twFileSystem) As ReturnCode
        End Function

        ''' <summary>
        ''' Carries the count of pages the source still holds, for EndXfer and Reset.
        ''' </summary>
        <DllImport(Dsm, EntryPoint:="DSM_Entry")>
        Public Shared Function PendingTransfers(<[In]()> ByVal origin As DataStructures.twIdentity, <[In]()> ByVal dest As DataStructures.twIdentity, ByVal dg As DataGroup, ByVal dat As DataArgumentTypes, ByVal msg As Message, <[In](), Out()> ByVal pending As DataStructures.twPendingXfers) As ReturnCode
        End Function

        ''' <summary>
        ''' Names the file that the next ImageFileXfer writes.
        ''' </summary>
        <DllImport(Dsm, EntryPoint:="DSM_Entry")>
        Public Shared Function SetupFileTransfer(<[In]()> ByVal origin As DataStructures.twIdentity, <[In]()> ByVal dest As DataStructures.twIdentity, ByVal dg As DataGroup, ByVal dat As DataArgumentTypes, ByVal msg As Message, <[In](), Out()> ByVal setup As DataStructures.twSetupFileXfer) As ReturnCode
        End Function

        ''' <summary>
        ''' twEvent goes by reference so the manager gets its address; the source reads the Windows
        ''' message behind EventPtr and answers DSEvent or NotDSEvent.
        ''' </summary>
        <DllImport(Dsm, EntryPoint:="DSM_Entry")>
        Public Shared Function [Event](<[In]()> ByVal origin As DataStructures.twIdentity, <[In]()> ByVal dest As DataStructures.twIdentity, ByVal dg As DataGroup, ByVal dat As DataArgumentTypes, ByVal msg As Message, ByRef evt As DataStructures.twEvent) As ReturnCode
        End Function

        <DllImport(Dsm, EntryPoint:="DSM_Entry")>
        Public Shared Function UserInterface(<[In]()> ByVal origin As DataStructures.twIdentity, <[In]()> ByVal dest As DataStructures.twIdentity, ByVal dg As DataGroup, ByVal dat As DataArgumentTypes, ByVal msg As Message, <[In](), Out()> ByVal ui As DataStructures.twUserInterface) As ReturnCode
        End Function

        <DllImport(Dsm, EntryPoint:="DSM_Entry")>
        Public Shared Function ImageInfo(<[In]()> ByVal origin As DataStructures.twIdentity, <[In]()> ByVal dest As DataStructures.twIdentity, ByVal dg As DataGroup, ByVal dat As DataArgumentTypes, ByVal msg As Message, <[In](), Out()> ByVal info As DataStructures.twImageInfo) As ReturnCode
        End Function

        ''' <summary>
        ''' hDib is by reference so the source can return a global memory handle to the page; it
        ''' must be locked with GlobalLock before it is read.
        ''' </summary>
        <DllImport(Dsm, EntryPoint:="DSM_Entry")>
        Public Shared Function ImageNativeXfer(<[In]()> ByVal origin As DataStructures.twIdentity, <[In]()> ByVal dest As DataStructures.twIdentity, ByVal dg As DataGroup, ByVal dat As DataArgumentTypes, ByVal msg As Message, ByRef hDib As IntPtr) As ReturnCode
        End Function

        ''' <summary>
        ''' The file transfer takes no data, so a plain pointer fills the unused argument.
        ''' </summary>
        <DllImport(Dsm, EntryPoint:="DSM_Entry")>
        Public Shared Function ImageFileXfer(<[In]()> ByVal origin As DataStructures.twIdentity, <[In]()> ByVal dest As DataStructures.twIdentity, ByVal dg As DataGroup, ByVal dat As DataArgumentTypes, ByVal msg As Message, ByVal nothingData As IntPtr) As ReturnCode
        End Function

        <DllImport(Dsm, EntryPoint:="DSM_Entry")>
        Public Shared Function ExtImageInfo(<[In]()> ByVal origin As DataStructures.twIdentity, <[In]()> ByVal dest As DataStructures.twIdentity, ByVal dg As DataGroup, ByVal dat As DataArgumentTypes, ByVal msg As Message, <[In](), Out()> ByVal info As DataStructures.twExtImageInfo) As ReturnCode
        End Function
    End Class

    ''' <summary>
    ''' GlobalLock turns the handle from ImageNativeXfer into a readable pointer; each lock needs a
    ''' matching GlobalUnlock, as in the Finally block of DibHandToBmp.
    ''' </summary>
    Public Class kernel32
        <DllImport("kernel32.dll")>
        Public Shared Function GlobalLock(ByVal handle As IntPtr) As IntPtr
        End Function

        ''' <summary>
        ''' True means the memory is still locked after this call; after a single lock the usual
        ''' result is False.
        ''' </summary>
        <DllImport("kernel32.dll")>
        Public Shared Function GlobalUnlock(ByVal handle As IntPtr) As Boolean
        End Function
    End Class

    ''' <summary>
    ''' GetMessagePos packs the cursor position of the last message taken from the queue, with
    ''' signed x in the low 16 bits and signed y in the high 16; for example, &amp;H00C80064 gives x
    ''' = 100 and y = 200.
    ''' </summary>
    Public Class user32
        <DllImport("user32.dll")>
        Public Shared Function GetMessagePos() As Integer
        End Function

        ''' <summary>
        ''' The time of the last message, in milliseconds since the system started; being an
        ''' Integer, it turns negative after about 24.8 days.
        ''' </summary>
        <DllImport("user32.dll")>
        Public Shared Function GetMessageTime() As Integer
        End Function
    End Class

End Namespace
