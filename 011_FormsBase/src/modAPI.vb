''' <summary>
''' Declares native entry points. Out32 in inpout32.dll writes a byte to an address. The usbcr.dll
''' functions open and close the USB device and call DrawerOpen with an ID. CreateFile from kernel32
''' comes with GENERIC_READ, GENERIC_WRITE and OPEN_EXISTING for opening existing files or devices.
''' Long here is 64-bit.
''' </summary>
Module modAPI


#Region "Accesso directo al puerto paralelo"
    Declare Auto Function Out32 Lib "inpout32.dll" (ByVal wAddr As Integer, ByVal bOut As Byte) As Byte
#End Region

#Region "CASHDACER"

    Declare Auto Function DrawerOpen Lib "usbcr.dll" (ByVal ID As Long) As Long
    Declare Auto Function OpenUSBcr Lib "usbcr.dll" () As Long
    Declare Auto Function CloseUSBcr Lib "usbcr.dll" () As Long
    Declare Auto Function OpenUSB Lib "usbcr.dll" () As Long
    Declare Auto Function CloseUSB Lib "usbcr.dll" () As Long

#End Region


    Public Declare Auto Function CreateFile Lib "kernel32.dll" (ByVal lpFileName As String, ByVal dwDesiredAccess As Integer, ByVal dwShareMode As Integer, ByVal lpSecurityAttributes As IntPtr, ByVal dwCreationDisposition As Integer, ByVal dwFlagsAndAttributes As Integer, ByVal hTemplateFile As IntPtr) As IntPtr
    Public Const GENERIC_WRITE As Integer = &H40000000
    Public Const OPEN_EXISTING As Integer = 3
    Public Const GENERIC_READ As Integer = &H80000000
End Module
