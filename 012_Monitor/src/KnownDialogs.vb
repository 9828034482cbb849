Imports System.IO
Imports System.Xml.Serialization

''' <summary>
''' The root object of the saved XML file. Items keeps the file order, which is the order
''' WindowHandler scans.
''' </summary>
Public Class KnownDialogs

#Region " Properties"

    Property Items() As List(Of KnownDialog)
        Get
            Return m_Items
        End Get
        Set(ByVal Value As List(Of KnownDialog))
            m_Items = Value
        End Set
    End Property

#End Region

#Region " Fields"

    Private m_Items As New List(Of KnownDialog)

#End Region


#Region " Public Methods"

    Public Shared Function Load(ByVal filename As String) As KnownDialogs
        Dim loadedDialogs As New KnownDialogs
        ' A missing file yields an empty list rather than an error.
        If Not New FileInfo(filename).Exists Then Return loadedDialogs
        Try
            Dim reader As New XmlSerializer(GetType(KnownDialogs))
            Using file As New FileStream(filename, FileMode.OpenOrCreate, FileAccess.Read, FileShare.Read)
                loadedDialogs = CType(reader.Deserialize(file), KnownDialogs)
            End Using
            reader = Nothing
        Catch ex As FileNotFoundException
            Trace.WriteLine(ex.ToString)
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
        End Try
        Return loadedDialogs
    End Function

    ''' <summary>Saves knownDialogs to disk</summary>
    Public Shared Sub Save(ByVal filename As String, ByVal dialogs As KnownDialogs)
        Try
            ' Nothing or an empty list writes nothing, leaving any existing file unchanged.
            If dialogs Is Nothing OrElse dialogs.Items.Count <= 0 Then Return
            ' FileMode.Create truncates an existing file before writing.
            Dim file As New FileStream(filename, FileMode.Create, FileAccess.Write, FileShare.None)
            Dim writer As New XmlSerializer(GetType(KnownDialogs))
            writer.Serialize(file, dialogs)
            file.Close()

        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub

#End Region

End Class
