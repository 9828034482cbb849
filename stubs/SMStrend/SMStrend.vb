' Stand-in for the SMStrend SMS gateway library (not served by any registry), written from its one
' caller (014 MensajesEnviados_Cab.vb). No gateway is called: sendSMS records each recipient of the
' SMS as one line of <folder>/<account>/<OrderId>.tsv, and getMessageStatus reports each recipient's
' status from those lines. The folder is the environment variable SMSTREND_DIR, or
' <temp>/SMStrend when it is unset.
Imports System.IO
Imports System.Text
Imports System.Globalization

Public Enum SMSType
    GOLD_PLUS
End Enum

''' <summary>A number as "+" country code and national number, e.g. "+34" and "600111222".</summary>
Public Class PhoneNumber
    Friend ReadOnly International As String
    ''' <summary>The national number, without the "+" country code.</summary>
    Public ReadOnly Property Number As String

    ''' <summary>Takes "+&lt;country code&gt;&lt;number&gt;"; spaces, dots and dashes are dropped.</summary>
    Public Sub New(text As String)
        Dim t As String = New String(If(text, "").Where(Function(c) Not " .-()".Contains(c)).ToArray())
        If t.StartsWith("00") Then t = "+" & t.Substring(2)
        If Not t.StartsWith("+") OrElse t.Length < 8 OrElse t.Length > 16 OrElse Not t.Substring(1).All(AddressOf Char.IsDigit) Then
            Throw New ArgumentException("Invalid phone number '" & text & "': use +<country code><number>.")
        End If
        International = t
        Number = t.Substring(CountryCodeLength(t.Substring(1)) + 1)
    End Sub

    ''' <summary>Length of the country code at the start of digits (the ITU codes are prefix-free:
    ''' 1 and 7 have one digit, the zones listed below two, the rest three).</summary>
    Private Shared Function CountryCodeLength(digits As String) As Integer
        If digits(0) = "1"c OrElse digits(0) = "7"c Then Return 1
        Dim two As Integer = Integer.Parse(digits.Substring(0, 2), CultureInfo.InvariantCulture)
        Dim twoDigit As Integer() = {20, 27, 30, 31, 32, 33, 34, 36, 39, 40, 41, 43, 44, 45, 46, 47, 48, 49, 51, 52, 53, 54, 55, 56, 57, 58,
                                     60, 61, 62, 63, 64, 65, 66, 81, 82, 84, 86, 90, 91, 92, 93, 94, 95, 98}
        Return If(twoDigit.Contains(two), 2, 3)
    End Function
End Class

Public Class SMS
    Friend ReadOnly Recipients As New List(Of PhoneNumber)
    Public Property SMSSender As String = ""
    Public Property TypeOfSMS As SMSType
    Public Property Message As String = ""
    Public Property OrderId As String = ""
    ''' <summary>When the SMS is to be delivered; setImmediate() means now.</summary>
    Public Property ScheduledDelivery As Date = Date.MinValue

    ''' <summary>Adds a recipient "+&lt;country code&gt;&lt;number&gt;"; throws ArgumentException for a malformed number.</summary>
    Public Sub addSMSRecipient(number As String)
        Recipients.Add(New PhoneNumber(number))
    End Sub

    Public Sub setImmediate()
        ScheduledDelivery = Date.MinValue
    End Sub
End Class

Public Class SendResult
    ''' <summary>How many recipients the gateway took.</summary>
    Public ReadOnly Property CountSentSMS As Integer
    Friend Sub New(count As Integer)
        CountSentSMS = count
    End Sub
End Class

Public Class MessageStatus
    Public Enum SMSStatus
        SCHEDULED
        DELIVERED
        NOTDELIVERED
    End Enum
    Public ReadOnly Property Recipient As PhoneNumber
    Public ReadOnly Property Status As SMSStatus
    Friend Sub New(recipient As PhoneNumber, status As SMSStatus)
        Me.Recipient = recipient
        Me.Status = status
    End Sub
End Class

''' <summary>The account's connection to the (recorded) gateway.</summary>
Public Class SMSCHTTPConnection
    Private ReadOnly _user As String
    Private ReadOnly _password As String

    Public Sub New(user As String, password As String)
        _user = If(user, "")
        _password = If(password, "")
    End Sub

    Private Function AccountFolder() As String
        Dim root As String = Environment.GetEnvironmentVariable("SMSTREND_DIR")
        If String.IsNullOrEmpty(root) Then root = Path.Combine(Path.GetTempPath(), "SMStrend")
        Dim safe As String = String.Concat(_user.Select(Function(c) If(Char.IsLetterOrDigit(c), c, "_"c)))
        Return Path.Combine(root, If(safe = "", "_", safe))
    End Function

    Private Function OrderFile(orderId As String) As String
        Dim safe As String = String.Concat(If(orderId, "").Select(Function(c) If(Char.IsLetterOrDigit(c), c, "_"c)))
        Return Path.Combine(AccountFolder(), If(safe = "", "_", safe) & ".tsv")
    End Function

    ''' <summary>Records one line per recipient (time sent, delivery time or "now", type, sender,
    ''' number, text); returns how many recipients were taken (0 with no recipient or no text).</summary>
    Public Function sendSMS(sms As SMS) As SendResult
        If sms.Recipients.Count = 0 OrElse String.IsNullOrEmpty(sms.Message) Then Return New SendResult(0)
        Directory.CreateDirectory(AccountFolder())
        Dim sb As New StringBuilder
        Dim fecha As String = If(sms.ScheduledDelivery = Date.MinValue, "now", sms.ScheduledDelivery.ToString("o", CultureInfo.InvariantCulture))
        For Each r As PhoneNumber In sms.Recipients
            sb.Append(Date.Now.ToString("o", CultureInfo.InvariantCulture)).Append(vbTab).Append(fecha).Append(vbTab) _
              .Append(sms.TypeOfSMS.ToString()).Append(vbTab).Append(Clean(sms.SMSSender)).Append(vbTab) _
              .Append(r.International).Append(vbTab).Append(Clean(sms.Message)).Append(vbLf)
        Next
        File.AppendAllText(OrderFile(sms.OrderId), sb.ToString(), New UTF8Encoding(False))
        Return New SendResult(sms.Recipients.Count)
    End Function

    ''' <summary>One status per recorded recipient of the order: SCHEDULED until its delivery time,
    ''' then DELIVERED; NOTDELIVERED when the national number is too short (under 6 digits) to reach
    ''' anyone. An order with no record gives an empty list.</summary>
    Public Function getMessageStatus(orderId As String) As List(Of MessageStatus)
        Dim result As New List(Of MessageStatus)
        Dim f As String = OrderFile(orderId)
        If Not File.Exists(f) Then Return result
        For Each line As String In File.ReadAllLines(f, Encoding.UTF8)
            Dim p = line.Split(ControlChars.Tab)
            If p.Length < 6 Then Continue For
            Dim sent As Date = Date.Parse(p(0), CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind)
            Dim due As Date = If(p(1) = "now", sent, Date.Parse(p(1), CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind))
            Dim st As MessageStatus.SMSStatus
            Dim numero As New PhoneNumber(p(4))
            If numero.Number.Length < 6 Then
                st = MessageStatus.SMSStatus.NOTDELIVERED
            ElseIf due > Date.Now Then
                st = MessageStatus.SMSStatus.SCHEDULED
            Else
                st = MessageStatus.SMSStatus.DELIVERED
            End If
            result.Add(New MessageStatus(numero, st))
        Next
        Return result
    End Function

    Private Shared Function Clean(s As String) As String
        Return If(s, "").Replace(vbTab, " ").Replace(vbCr, " ").Replace(vbLf, " ")
    End Function
End Class
