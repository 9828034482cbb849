' Stand-in for Microsoft POS for .NET (Microsoft.PointOfService; not served by any registry), written
' from the suite's callers (011 OPOS/ClasesPOS.vb, and CajonPOS for the cash drawer): devices are
' files in a folder (the environment variable POS_DEVICES_DIR, else <temp>/PointOfService). A file
' "<logical name>.LineDisplay" or "<logical name>.CashDrawer" is one installed device; its optional
' lines ServiceObjectName=, Description=, Rows=, Columns= describe it. A line display writes the
' rows it shows to "<logical name>.LineDisplay.shown"; a cash drawer appends each opening to
' "<logical name>.CashDrawer.log".
Imports System.Collections.ObjectModel
Imports System.IO

Public NotInheritable Class DeviceType
    Public Const LineDisplay As String = "LineDisplay"
    Public Const CashDrawer As String = "CashDrawer"
    Private Sub New()
    End Sub
End Class

Public Enum DisplayTextMode
    Normal
End Enum

Public Class PosControlException
    Inherits Exception
    Public Sub New(message As String)
        MyBase.New(message)
    End Sub
End Class

Public Class DeviceInfo
    Public ReadOnly Property Type As String
    Public ReadOnly Property LogicalNames As String()
    Public ReadOnly Property ServiceObjectName As String = ""
    Public ReadOnly Property Description As String = ""
    Friend ReadOnly Property Settings As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Friend ReadOnly Property DeviceFile As String

    Friend Sub New(file As String)
        DeviceFile = file
        Type = Path.GetExtension(file).TrimStart("."c)
        LogicalNames = {Path.GetFileNameWithoutExtension(file)}
        For Each linea As String In IO.File.ReadAllLines(file)
            Dim p As Integer = linea.IndexOf("="c)
            If p > 0 Then Settings(linea.Substring(0, p).Trim()) = linea.Substring(p + 1).Trim()
        Next
        If Settings.ContainsKey("ServiceObjectName") Then ServiceObjectName = Settings("ServiceObjectName")
        If Settings.ContainsKey("Description") Then Description = Settings("Description")
    End Sub

    Friend Function Setting(name As String, defaultValue As Integer) As Integer
        Dim v As Integer
        Return If(Settings.ContainsKey(name) AndAlso Integer.TryParse(Settings(name), v), v, defaultValue)
    End Function
End Class

Public Class DeviceCollection
    Inherits ReadOnlyCollection(Of DeviceInfo)
    Friend Sub New(list As IList(Of DeviceInfo))
        MyBase.New(list)
    End Sub
End Class

Public Class PosExplorer
    Private Shared Function Folder() As String
        Dim f As String = Environment.GetEnvironmentVariable("POS_DEVICES_DIR")
        Return If(String.IsNullOrEmpty(f), Path.Combine(Path.GetTempPath(), "PointOfService"), f)
    End Function

    ''' <summary>The installed devices of a type (DeviceType.LineDisplay, DeviceType.CashDrawer), by file name.</summary>
    Public Function GetDevices(type As String) As DeviceCollection
        Dim list As New List(Of DeviceInfo)
        If Directory.Exists(Folder()) Then
            For Each f As String In Directory.GetFiles(Folder(), "*." & type).OrderBy(Function(x) x, StringComparer.Ordinal)
                list.Add(New DeviceInfo(f))
            Next
        End If
        Return New DeviceCollection(list)
    End Function

    Public Function CreateInstance(device As DeviceInfo) As PosCommon
        Select Case device.Type
            Case DeviceType.LineDisplay : Return New LineDisplay(device)
            Case DeviceType.CashDrawer : Return New CashDrawer(device)
        End Select
        Throw New PosControlException("No service object for device type " & device.Type & ".")
    End Function
End Class

''' <summary>Open, then Claim, then DeviceEnabled, as POS for .NET asks; only one instance may hold
''' a device's claim at a time.</summary>
Public MustInherit Class PosCommon
    Private Shared ReadOnly Claims As New Dictionary(Of String, PosCommon)(StringComparer.OrdinalIgnoreCase)
    Protected ReadOnly Device As DeviceInfo
    Private _enabled As Boolean
    Private _open As Boolean

    Protected Sub New(device As DeviceInfo)
        Me.Device = device
    End Sub

    Private ReadOnly Property DeviceName As String
        Get
            Return Device.LogicalNames(0)
        End Get
    End Property

    Public Sub Open()
        If _open Then Throw New PosControlException("The device is already open.")
        If Not File.Exists(Device.DeviceFile) Then Throw New PosControlException("The device is not installed.")
        _open = True
    End Sub

    ''' <summary>Takes the device for this instance, waiting up to timeout ms (-1: for ever) for another holder to release it.</summary>
    Public Sub Claim(timeout As Integer)
        If Not _open Then Throw New PosControlException("The device is not open.")
        Dim limit As Date = Date.Now.AddMilliseconds(If(timeout < 0, Integer.MaxValue, timeout))
        Do
            SyncLock Claims
                Dim holder As PosCommon = Nothing
                If Not Claims.TryGetValue(DeviceName, holder) OrElse holder Is Me Then
                    Claims(DeviceName) = Me
                    Return
                End If
            End SyncLock
            If Date.Now >= limit Then Throw New PosControlException("The device is claimed by another application.")
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    Private ReadOnly Property Claimed As Boolean
        Get
            SyncLock Claims
                Dim holder As PosCommon = Nothing
                Return Claims.TryGetValue(DeviceName, holder) AndAlso holder Is Me
            End SyncLock
        End Get
    End Property

    Public Sub Release()
        SyncLock Claims
            If Claimed Then Claims.Remove(DeviceName)
        End SyncLock
        _enabled = False
    End Sub

    Public Sub Close()
        Release()
        _open = False
    End Sub

    Public Property DeviceEnabled As Boolean
        Get
            Return _enabled
        End Get
        Set(value As Boolean)
            If value AndAlso Not Claimed Then Throw New PosControlException("The device must be claimed before it is enabled.")
            _enabled = value
        End Set
    End Property

    Protected Sub MustBeEnabled()
        If Not _enabled Then Throw New PosControlException("The device is not enabled.")
    End Sub
End Class

''' <summary>A customer display of Rows x Columns characters (2 x 20 unless its file says).</summary>
Public Class LineDisplay
    Inherits PosCommon

    Private ReadOnly _rows As Char()()
    Public Property CursorRow As Integer
    Public Property CursorColumn As Integer

    Friend Sub New(device As DeviceInfo)
        MyBase.New(device)
        Dim r As Integer = Math.Max(1, device.Setting("Rows", 2))
        Dim c As Integer = Math.Max(1, device.Setting("Columns", 20))
        _rows = Enumerable.Range(0, r).Select(Function(i) New String(" "c, c).ToCharArray()).ToArray()
    End Sub

    Public ReadOnly Property Rows As Integer
        Get
            Return _rows.Length
        End Get
    End Property
    Public ReadOnly Property Columns As Integer
        Get
            Return _rows(0).Length
        End Get
    End Property

    ''' <summary>The text each row shows now (trailing blanks dropped).</summary>
    Private ReadOnly Property RowText(row As Integer) As String
        Get
            Return New String(_rows(row)).TrimEnd()
        End Get
    End Property

    Public Sub ClearText()
        MustBeEnabled()
        For Each r As Char() In _rows
            For i As Integer = 0 To r.Length - 1
                r(i) = " "c
            Next
        Next
        CursorRow = 0 : CursorColumn = 0
        Show()
    End Sub

    ''' <summary>Writes data from the cursor on, going on to the next row at the end of one; the
    ''' characters past the last row are dropped.</summary>
    Public Sub DisplayText(data As String, attribute As DisplayTextMode)
        MustBeEnabled()
        If CursorRow < 0 OrElse CursorRow >= Rows OrElse CursorColumn < 0 OrElse CursorColumn >= Columns Then
            Throw New PosControlException("The cursor is outside the display.")
        End If
        For Each ch As Char In If(data, "")
            If CursorRow >= Rows Then Exit For
            _rows(CursorRow)(CursorColumn) = ch
            CursorColumn += 1
            If CursorColumn >= Columns Then CursorColumn = 0 : CursorRow += 1
        Next
        If CursorRow >= Rows Then CursorRow = Rows - 1 : CursorColumn = Columns - 1
        Show()
    End Sub

    Private Sub Show()
        File.WriteAllLines(Device.DeviceFile & ".shown", Enumerable.Range(0, Rows).Select(Function(i) RowText(i)))
    End Sub
End Class

''' <summary>A cash drawer: OpenDrawer opens it and logs the opening.</summary>
Public Class CashDrawer
    Inherits PosCommon

    Friend Sub New(device As DeviceInfo)
        MyBase.New(device)
    End Sub

    Public Property DrawerOpened As Boolean

    Public Sub OpenDrawer()
        MustBeEnabled()
        DrawerOpened = True
        File.AppendAllText(Device.DeviceFile & ".log", Date.Now.ToString("s") & " open" & vbLf)
    End Sub
End Class
