''' <summary>
''' Appends one entry to ExceptionFile, creating the file if absent: the current time, a ".Message"
''' label, the exception's message and a blank line. It returns True on success. Any failure while
''' writing is caught, traced with the caller's name and a localized message, and returned as False
''' rather than thrown.
''' </summary>
Public Class ExMgr

    Public Shared Event ExRecieved(ByVal Ex As Exception, ByVal AditionalInfo As String)

    Public Shared Function logException(ByVal ExceptionObject As Exception, ByVal AdditionalInfo As String, ByVal ExceptionFile As String, ByVal caller As String) As Boolean
        Try
            Using lStreamOut As New IO.FileStream(ExceptionFile, IO.FileMode.Append)
            Dim lStreamWriter As New IO.StreamWriter(lStreamOut)
            lStreamWriter.WriteLine(Now.ToString())
            lStreamWriter.WriteLine(".Message")
            lStreamWriter.WriteLine(ExceptionObject.Message)
            lStreamWriter.WriteLine()
            lStreamWriter.Close()
            lStreamOut.Close()
            End Using
            Trace.WriteLine("exception logged")
            Return True
        Catch ex As Exception
            Trace.WriteLine("BAD CALLER: " & caller)
            Trace.WriteLine(ex, My.Resources.LocalStrings.UnableToUpdateLog)
            Return False
        End Try
    End Function
End Class
