''' <summary>
''' Filters trace output by severity. Every Write and WriteLine overload funnels into DoWrite or
''' DoWriteLine, which pass the message and category to Trace only when the shared CurrentTraceLevel
''' is at least the message's level. That level is process-wide shared state starting at Full, so
''' every message passes until a caller lowers it.
''' </summary>
Public Enum TraceLevelEnum
    None = 0
    [Exception] = 1
    [Error] = 2
    Information = 3
    Full = 4
    ''' <summary>
    ''' Aliases reuse base values, so Warning filters exactly like Error and Verbose4 like Full.
    ''' </summary>
    Warning = [Error]
    Info = Information
    Verbose = Full
    Verbose4 = Full
End Enum

Public Class Tracer
    Private Shared m_CurrentTraceLevel As TraceLevelEnum = TraceLevelEnum.Full
    Public Shared Sub Write(ByVal Message As String, ByVal MessageLevel As TraceLevelEnum)
        DoWrite(Message, MessageLevel, String.Empty, String.Empty)
    End Sub

    Public Shared Sub WriteLine(ByVal Message As String, ByVal MessageLevel As TraceLevelEnum)
        DoWriteLine(Message, MessageLevel, String.Empty, String.Empty)
    End Sub

    Public Shared Sub WriteLine(ByVal Message As String, ByVal MessageLevel As TraceLevelEnum, ByVal Category As String)
        DoWriteLine(Message, MessageLevel, Category, String.Empty)
    End Sub

    Public Shared Sub WriteLine(ByVal Message As String, ByVal MessageLevel As TraceLevelEnum, ByVal Category As String, ByVal AdditionalInfo As String)
        DoWriteLine(Message, MessageLevel, Category, AdditionalInfo)
    End Sub

    Private Shared Sub DoWrite(ByVal message As String, ByVal messageLevel As TraceLevelEnum, ByVal category As String, ByVal additionalInfo As String)
        ' Example: at Information (3), an Error (2) message passes while a Full (4) one is
        ' dropped. Setting None (0) still lets messages tagged None through.
        If CurrentTraceLevel >= messageLevel Then
            Trace.Write(message, category)
        End If
    End Sub

    Private Shared Sub DoWriteLine(ByVal message As String, ByVal messageLevel As TraceLevelEnum, ByVal category As String, ByVal additionalInfo As String)
        If CurrentTraceLevel >= messageLevel Then
            Trace.WriteLine(message, category)
        End If
    End Sub

    Public Shared Property CurrentTraceLevel() As TraceLevelEnum
        Get
            Return m_CurrentTraceLevel
        End Get
        Set(ByVal Value As TraceLevelEnum)
            m_CurrentTraceLevel = Value
        End Set
    End Property

End Class
