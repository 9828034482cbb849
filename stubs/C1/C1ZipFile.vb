' Stand-in for ComponentOne's C1.C1Zip.C1ZipFile (not served by any registry), written from the
' suite's callers only: a real zip archive through System.IO.Compression.
Imports System.IO
Imports System.IO.Compression

Namespace C1.C1Zip

    Public Class C1ZipFile
        Private _path As String
        Private ReadOnly _entries As C1ZipEntryCollection

        Public Sub New()
            _entries = New C1ZipEntryCollection(Me)
        End Sub

        ''' <summary>Starts a new, empty archive at path (an existing file is replaced).</summary>
        Public Sub Create(path As String)
            If File.Exists(path) Then File.Delete(path)
            Using z As ZipArchive = ZipFile.Open(path, ZipArchiveMode.Create)
            End Using
            _path = path
        End Sub

        ''' <summary>Opens an existing archive.</summary>
        Public Sub Open(path As String)
            If Not File.Exists(path) Then Throw New FileNotFoundException("Zip file not found.", path)
            Using z As ZipArchive = ZipFile.OpenRead(path)
            End Using
            _path = path
        End Sub

        Public Sub Close()
            _path = Nothing
        End Sub

        Public ReadOnly Property Entries As C1ZipEntryCollection
            Get
                Return _entries
            End Get
        End Property

        Friend Function OpenArchive(mode As ZipArchiveMode) As ZipArchive
            If _path Is Nothing Then Throw New InvalidOperationException("No zip file is open.")
            Return ZipFile.Open(_path, mode)
        End Function
    End Class

    Public Class C1ZipEntry
        Public ReadOnly Property FileName As String
        Public ReadOnly Property Attributes As FileAttributes
        Friend Sub New(e As ZipArchiveEntry)
            FileName = e.FullName
            Attributes = If(e.FullName.EndsWith("/") OrElse e.FullName.EndsWith("\"), FileAttributes.Directory, FileAttributes.Archive)
        End Sub
    End Class

    Public Class C1ZipEntryCollection
        Private ReadOnly _zip As C1ZipFile
        Friend Sub New(zip As C1ZipFile)
            _zip = zip
        End Sub

        Private Function Snapshot() As List(Of C1ZipEntry)
            Using z = _zip.OpenArchive(ZipArchiveMode.Read)
                Return z.Entries.Select(Function(e) New C1ZipEntry(e)).ToList()
            End Using
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return Snapshot().Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As C1ZipEntry
            Get
                Return Snapshot()(index)
            End Get
        End Property

        ''' <summary>Adds a file; its name in the archive keeps the last pathLevels folders of its path.</summary>
        Public Sub Add(fileName As String, pathLevels As Integer)
            Dim parts = Path.GetFullPath(fileName).Split({Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar, "\"c}, StringSplitOptions.RemoveEmptyEntries)
            Dim keep As Integer = Math.Min(Math.Max(pathLevels, 0) + 1, parts.Length)
            Dim entryName As String = String.Join("/", parts.Skip(parts.Length - keep))
            Using z = _zip.OpenArchive(ZipArchiveMode.Update)
                Dim old = z.GetEntry(entryName)
                If old IsNot Nothing Then old.Delete()
                z.CreateEntryFromFile(fileName, entryName, CompressionLevel.Optimal)
            End Using
        End Sub

        ''' <summary>Writes entry index to the file destFileName (a folder entry makes the folder).</summary>
        Public Sub Extract(index As Integer, destFileName As String)
            Using z = _zip.OpenArchive(ZipArchiveMode.Read)
                Dim e = z.Entries(index)
                If e.FullName.EndsWith("/") OrElse e.FullName.EndsWith("\") Then
                    Directory.CreateDirectory(destFileName)
                Else
                    Dim dir As String = Path.GetDirectoryName(Path.GetFullPath(destFileName))
                    If Not Directory.Exists(dir) Then Directory.CreateDirectory(dir)
                    e.ExtractToFile(destFileName, True)
                End If
            End Using
        End Sub
    End Class

End Namespace
