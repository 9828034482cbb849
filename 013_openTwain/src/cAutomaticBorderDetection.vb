' Wraps a TWAIN source's automatic border detection capability as a Boolean setting. Each query or
' change method builds a twCapability for this one capability id and passes it, with the origin
' and destination held by the parent's MsgPump, to the twain_32 Capability entry point. The return
' code is stored for the Rc property. The read-style operations expect a one-value container and
' convert its item to Boolean; any other container sets Notes and yields False. Support queries
' are handed to the parent's control triplets instead of calling the entry point here.
Option Explicit On
Option Strict On

#Region "cAutomaticBorderDetection"
Public Class cAutomaticBorderDetection
    Private m_parent As Twain
    ''' <summary>
    ''' The id is fixed here and used for every request, and Set also uses it to pick the item type.
    ''' </summary>
    Private m_CapabilityId As Enumerations.Capability = Enumerations.Capability.Icap_AutomaticBorderDetection
    Private m_Rc As Enumerations.ReturnCode
    Private m_Cc As Enumerations.ConditionCode
    ''' <summary>
    ''' Get, GetCurrent, GetDefault and Reset clear this at the start, so it only describes the most
    ''' recent of those calls.
    ''' </summary>
    Private m_Notes As String = String.Empty

    Public Sub New(ByVal Parent As Twain)
        m_parent = Parent
    End Sub

    Public ReadOnly Property Rc() As Enumerations.ReturnCode
        Get
            Return m_Rc
        End Get
    End Property

    ''' <summary>
    ''' Queries the parent's status triplet each time it is read rather than returning a stored
    ''' value, so it reflects whatever the source reports at that moment.
    ''' </summary>
    Public ReadOnly Property Cc() As Enumerations.ConditionCode
        Get
            Return m_parent.OperationTriplets.Control.Status.Get
        End Get
    End Property

    Public ReadOnly Property CapabilityId() As Enumerations.Capability
        Get
            Return m_CapabilityId
        End Get
    End Property

    Public ReadOnly Property Notes() As String
        Get
            Return m_Notes
        End Get
    End Property

#Region " Capability Triplets "

    Public Function [Get]() As Boolean
        m_Notes = String.Empty
        Dim Cap = New DataStructures.twCapability(m_CapabilityId)
        m_Rc = DllImports.twain_32.Capability(m_parent.MsgPump.pOrigin, m_parent.MsgPump.pDest, Enumerations.DataGroup.Control, Enumerations.DataArgumentTypes.Capability, Enumerations.Message.Get, Cap)
        ' False comes back both when the call fails and when the capability is off, so callers
        ' tell the two apart through Rc and Notes.
        If Rc = Enumerations.ReturnCode.Success Then
            Select Case Cap.ConType
                Case Enumerations.Containers.twOneValue
                    ' The capability id, cast to UShort, is passed along so the one-value
                    ' container can be decoded before its item is converted to Boolean.
                    Return CBool(twCapability.GetCapOneValue(CType(m_CapabilityId, UShort), Cap).Item)
                Case Else
                    m_Notes = "Incorrect container returned during for Capability.Get(AutomaticBorderDetection)"
                    Return False
            End Select
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Follows the same steps as Get but sends the GetCurrent message, so the value read is the one
    ''' currently in force on the source.
    ''' </summary>
    Public Function GetCurrent() As Boolean
        m_Notes = String.Empty
        Dim Cap = New DataStructures.twCapability(m_CapabilityId)
        m_Rc = DllImports.twain_32.Capability(m_parent.MsgPump.pOrigin, m_parent.MsgPump.pDest, Enumerations.DataGroup.Control, Enumerations.DataArgumentTypes.Capability, Enumerations.Message.GetCurrent, Cap)
        If Rc = Enumerations.ReturnCode.Success Then
            Select Case Cap.ConType
                Case Enumerations.Containers.twOneValue
                    Return CBool(twCapability.GetCapOneValue(CType(m_CapabilityId, UShort), Cap).Item)
                Case Else
                    m_Notes = "Incorrect container returned during for Capability.GetCurrent(AutomaticBorderDetection)"
                    Return False
            End Select
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Sends GetDefault, so the result is the source's default value rather than the current one.
    ''' </summary>
    Public Function GetDefault() As Boolean
        m_Notes = String.Empty
        Dim Cap = New DataStructures.twCapability(m_CapabilityId)
        m_Rc = DllImports.twain_32.Capability(m_parent.MsgPump.pOrigin, m_parent.MsgPump.pDest, Enumerations.DataGroup.Control, Enumerations.DataArgumentTypes.Capability, Enumerations.Message.GetDefault, Cap)
        If Rc = Enumerations.ReturnCode.Success Then
            Select Case Cap.ConType
                Case Enumerations.Containers.twOneValue
                    Return CBool(twCapability.GetCapOneValue(CType(m_CapabilityId, UShort), Cap).Item)
                Case Else
                    m_Notes = "Incorrect container returned during for Capability.GetDefault(AutomaticBorderDetection)"
                    Return False
            End Select
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns the raw support flags as an Integer, while the overload below tests one operation
    ''' and returns a Boolean.
    ''' </summary>
    Public Function QuerySupport() As Integer
        Return CInt(m_parent.OperationTriplets.Control.Capability.QuerySupport(m_CapabilityId))
    End Function

    Public Function QuerySupport(ByVal supportOp As Enumerations.QuerySupport) As Boolean
        Return CBool(m_parent.OperationTriplets.Control.Capability.QuerySupport(m_CapabilityId, supportOp))
    End Function

    Public Function [Set](ByVal value As Boolean) As Boolean
        Dim Item = New DataStructures.twOneValue
        Dim Cap As DataStructures.twCapability
        ' The item type is taken from the capability id so that the one-value container carries
        ' the type expected for this capability.
        Item.ItemType = DataStructures.twCapability.CapType(m_CapabilityId)
        Item.Item = value
        Cap = New DataStructures.twCapability(m_CapabilityId, Item)
        m_Rc = DllImports.twain_32.Capability(m_parent.MsgPump.pOrigin, m_parent.MsgPump.pDest, Enumerations.DataGroup.Control, Enumerations.DataArgumentTypes.Capability, Enumerations.Message.Set, Cap)
        ' True only when the source returns Success; Notes is left as it was by earlier calls.
        Return (m_Rc = Enumerations.ReturnCode.Success)
    End Function

    Public Function Reset() As Boolean

        m_Notes = String.Empty
        Dim Cap = New DataStructures.twCapability(m_CapabilityId)
        ' On success the returned container is decoded the same way as in the get methods, so the
        ' Boolean reflects the value the source reports after the reset.
        m_Rc = DllImports.twain_32.Capability(m_parent.MsgPump.pOrigin, m_parent.MsgPump.pDest, Enumerations.DataGroup.Control, Enumerations.DataArgumentTypes.Capability, Enumerations.Message.Reset, Cap)
        If m_Rc = Enumerations.ReturnCode.Success Then
            Select Case Cap.ConType
                Case Enumerations.Containers.twOneValue
                    Return CBool(twCapability.GetCapOneValue(CType(m_CapabilityId, UShort), Cap).Item)
                Case Else
                    m_Notes = "Incorrect container returned during for Capability.Reset(AutomaticBorderDetection)"
                    Return False
            End Select
        Else
            Return False
        End If
    End Function
#End Region

End Class
#End Region
