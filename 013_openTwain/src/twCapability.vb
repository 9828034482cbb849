' Sends TWAIN capability requests (data group Control, argument type Capability) through
' twain_32.Capability and turns the container the source returns into managed twArray,
' twEnumeration, twOneValue or twRange values. Every request uses the origin and destination
' identities held by the parent Twain's MsgPump, so the parent must have set these up before any
' call here. Each GetCap reader locks the container handle with GlobalLock and walks it with one
' Integer Position cursor. That cursor is passed ByRef through the m_Read helpers, and each helper
' moves it past the field it read. The reader then unlocks the handle. Most steps also write
' Verbose trace lines that name the capability and each value decoded.
#Region " Imports "
Imports System.Text
Imports System.Runtime.InteropServices
Imports openTwain.DataStructures
Imports openTwain.Enumerations
Imports openTwain.DllImports
Imports Instrumentation

Imports kernel32 = openTwain.DllImports.kernel32
Imports twain_32 = openTwain.DllImports.twain_32
#End Region

''' <summary>
''' Per-instance state is limited to the parent reference. The container readers are Shared and work
''' only on the twCapability handed to them, so they can be called without an instance.
''' </summary>
Public Class twCapability

#Region " Private Members "
   ''' <summary>
   ''' Parent session. Its MsgPump supplies pOrigin and pDest for every triplet, and QuerySupport
   ''' uses its TwState and OperationTriplets.
   ''' </summary>
   Private m_Parent As Twain
#End Region


#Region " Internal methods "

   ''' <summary>
   ''' Stores the parent reference. Nothing here checks it, so a Nothing parent only fails later,
   ''' when a triplet reads m_Parent.MsgPump.
   ''' </summary>
   Public Sub New(ByRef Parent As Twain)
      m_Parent = Parent
   End Sub

   ''' <summary>
   ''' Sends Message.Get for the capability in Cap and returns the source's ReturnCode. The
   ''' container handle is expected back in Cap, as GetValue shows by reading ConType and hContainer
   ''' after the same call.
   ''' </summary>
   Public Function [Get](ByVal Cap As DataStructures.twCapability) As ReturnCode
      Return twain_32.Capability(m_Parent.MsgPump.pOrigin, _
                                               m_Parent.MsgPump.pDest, _
                                               DataGroup.Control, _
                                               DataArgumentTypes.Capability, _
                                               Message.Get, _
                                               Cap)
   End Function

   ''' <summary>
   ''' Issues a Get triplet, then picks a reader from the returned ConType. Array and enumeration
   ''' containers give the ToString of the whole decoded structure, a one-value container gives its
   ''' Item, and a range gives only its CurrentValue. A failed call or an unlisted container type
   ''' yields String.Empty.
   ''' </summary>
   Friend Function GetValue(ByVal aCapId As UInt16) As String
      Dim result As String = String.Empty
      Dim rc As New ReturnCode
      ' The UInt16 id is cast to the Capability enum only to build the structure, so ids outside
      ' the enum still reach the source unchanged.
      Dim Cap As New DataStructures.twCapability(CType(aCapId, Enumerations.Capability))
      rc = twain_32.Capability(m_Parent.MsgPump.pOrigin, _
         m_Parent.MsgPump.pDest, _
         DataGroup.Control, _
         DataArgumentTypes.Capability, _
         Message.Get, _
         Cap)
      If rc = ReturnCode.Success Then
         With Cap
            Select Case CType(.ConType, Containers)
               Case Containers.twArray
                  Return GetCapArray(aCapId, Cap).ToString
               Case Containers.twEnumeration
                  Return GetCapEnum(aCapId, Cap).ToString
               Case Containers.twOneValue
                  Return GetCapOneValue(aCapId, Cap).Item.ToString
               Case Containers.twRange
                  Return GetCapRange(aCapId, Cap).CurrentValue.ToString
               Case Else
            End Select
         End With
      Else
         result = String.Empty
      End If
      Return result
   End Function

   ''' <summary>
   ''' Same triplet as Get but with Message.GetCurrent, so the source is asked for the current
   ''' setting rather than the full set of values.
   ''' </summary>
   Friend Function GetCurrent(ByVal Cap As DataStructures.twCapability) As ReturnCode
      Return twain_32.Capability(m_Parent.MsgPump.pOrigin, _
                                               m_Parent.MsgPump.pDest, _
                                               DataGroup.Control, _
                                               DataArgumentTypes.Capability, _
                                               Message.GetCurrent, _
                                               Cap)
   End Function

   ''' <summary>
   ''' Differs from GetValue only in sending Message.GetCurrent. The container dispatch and the
   ''' empty-string result on failure or an unlisted container type are the same.
   ''' </summary>
   Friend Function GetCurrentValue(ByVal aCapId As UInt16) As String
      Dim result As String = String.Empty
      Dim rc As New ReturnCode
      Dim Cap As New DataStructures.twCapability(CType(aCapId, Enumerations.Capability))
      rc = twain_32.Capability(m_Parent.MsgPump.pOrigin, _
         m_Parent.MsgPump.pDest, _
         DataGroup.Control, _
         DataArgumentTypes.Capability, _
         Message.GetCurrent, _
         Cap)
      If rc = ReturnCode.Success Then
         With Cap
            Select Case CType(.ConType, Containers)
               Case Containers.twArray
                  Return GetCapArray(aCapId, Cap).ToString
               Case Containers.twEnumeration
                  Return GetCapEnum(aCapId, Cap).ToString
               Case Containers.twOneValue
                  Return GetCapOneValue(aCapId, Cap).Item.ToString
               Case Containers.twRange
                  Return GetCapRange(aCapId, Cap).CurrentValue.ToString
               Case Else
            End Select
         End With
      Else
         result = String.Empty
      End If
      Return result
   End Function

   ''' <summary>
   ''' Sends Message.GetDefault and returns the raw ReturnCode. The caller decodes Cap with one of
   ''' the GetCap readers.
   ''' </summary>
   Friend Function [GetDefault](ByVal Cap As DataStructures.twCapability) As ReturnCode
      Return twain_32.Capability(m_Parent.MsgPump.pOrigin, _
                                               m_Parent.MsgPump.pDest, _
                                               DataGroup.Control, _
                                               DataArgumentTypes.Capability, _
                                               Message.GetDefault, _
                                               Cap)
   End Function

   ''' <summary>
   ''' Raw QuerySupport triplet. The overloads below build on it and decode the one-value reply into
   ''' a bit mask.
   ''' </summary>
   Friend Function QuerySupport(ByVal Cap As DataStructures.twCapability) As ReturnCode
      Return twain_32.Capability(m_Parent.MsgPump.pOrigin, _
                                               m_Parent.MsgPump.pDest, _
                                               DataGroup.Control, _
                                               DataArgumentTypes.Capability, _
                                               Message.QuerySupport, _
                                               Cap)
   End Function

   ''' <summary>
   ''' Converts the enum to its numeric id and reuses the UInt16 overload.
   ''' </summary>
   Friend Function QuerySupport(ByVal Capability As Capability) As Integer
      Return QuerySupport(CType(Capability, UInt16))
   End Function

   ''' <summary>
   ''' Returns a mask of the operations the source reports for the capability, or 0 when the query
   ''' fails or the reply is not a one-value container.
   ''' </summary>
   Friend Function QuerySupport(ByVal aCapId As UInt16) As Integer
      ' The data source is opened before the state check, so the check below sees the state after
      ' OpenDs.
      m_Parent.OperationTriplets.Control.Identity.OpenDs()
      ' Valid states are 4 through 7 inclusive. Outside that range only a warning is traced and
      ' the query still goes ahead.
      Dim rc As Boolean = m_Parent.TwState >= 4 AndAlso m_Parent.TwState <= 7

      If Not rc Then
         Tracer.WriteLine("Incorrect state to call QuerySupport", TraceLevelEnum.Warning, My.Resources.LocalStrings.TwStateChangeRequest)
      End If
      Dim result As Integer
      ' Ids below 8000 are traced by their enum name and larger ids as a numbered custom
      ' capability. The GetCap readers use 32768 as this boundary instead.
      If aCapId < 8000 Then
         Tracer.WriteLine("Supported operations for " & _
                          [Enum].GetName(GetType(Capability), aCapId), TraceLevelEnum.Verbose)
      Else
         Tracer.WriteLine("Supported operations for " & _
                          "CustomCap " & CStr(aCapId), TraceLevelEnum.Verbose)
      End If
      result = 0

      Dim Cap As New DataStructures.twCapability(aCapId)
      If QuerySupport(Cap) = ReturnCode.Success Then
         Dim type As Containers = Cap.ConType
         Select Case type
            Case Containers.twOneValue
               ' Only bits 1, 2, 4, 8 and 16 are copied into the result, so any higher bits are
               ' dropped. For example, a reply of 35 (32+2+1) gives 3.
               Dim value As Integer = CInt(GetCapOneValue(aCapId, Cap).Item)
               If (value And 1) <> 0 Then
                  result += 1
               End If
               If (value And 8) <> 0 Then
                  result += 8
               End If
               If (value And 4) <> 0 Then
                  result += 4
               End If
               If (value And 16) <> 0 Then
                  result += 16
               End If
               If (value And 2) <> 0 Then
                  result += 2
               End If
               Return result

            ' A QuerySupport reply in any container other than one-value is only traced, and the
            ' mask stays 0.
            Case Else
               If aCapId < 8000 Then
                  Tracer.Write("Unknown container(" & _
                     CStr(Cap.ConType) & ") for:" & [Enum].GetName(GetType(Capability), aCapId), TraceLevelEnum.Verbose)
               Else
                  Tracer.Write("Unknown container(" & _
                     CStr(Cap.ConType) & ") for CustomCap:" & CStr(aCapId), TraceLevelEnum.Verbose)
               End If
               Return result
         End Select
      Else
         Tracer.WriteLine("None", TraceLevelEnum.Warning)
         Return result
      End If
   End Function

   ''' <summary>
   ''' Tests one operation flag against the mask. For example, a mask of 5 with SupportOp 4 gives
   ''' True, and with SupportOp 2 gives False.
   ''' </summary>
   Friend Function QuerySupport(ByVal aCapId As UInt16, _
                                    ByVal SupportOp As Enumerations.QuerySupport) As Boolean
      Return (QuerySupport(aCapId) And CInt(SupportOp)) <> 0
   End Function

   ''' <summary>
   ''' Enum-typed form of the flag test. It forwards to the UInt16 overload, so it also opens the
   ''' source and traces.
   ''' </summary>
   Friend Function QuerySupport(ByVal Capability As Capability, _
                                ByVal SupportOp As Enumerations.QuerySupport) As Boolean
      Return QuerySupport(CType(Capability, UInt16), SupportOp)
   End Function

   Friend Function [Set](ByVal cap As Capability, _
                        ByVal twOneVal As twOneValue) As String
      Dim result As String = String.Empty

      Return result
   End Function

   Friend Function [Set](ByVal cap As Capability, _
                       ByVal range As twRange) As String
      Return String.Empty
   End Function

   Friend Function [Set](ByVal cap As Capability, _
                         ByVal twArr As twArray) As String
      Return String.Empty
   End Function

   Friend Function [Set](ByVal cap As Capability, _
                         ByVal twEnum As twEnumeration) As String
      Return String.Empty
   End Function

   ''' <summary>
   ''' Sends Message.Set with the container already built into cap. The Boolean result comes from
   ''' Status.RcCc, which is given a label naming the capability along with the return code.
   ''' </summary>
   Friend Function [Set]( _
         ByVal cap As DataStructures.twCapability) As Boolean

      Dim rc As ReturnCode = ReturnCode.Failure
      ' Call the source.
      rc = twain_32.Capability(m_Parent.MsgPump.pOrigin, _
                                               m_Parent.MsgPump.pDest, _
                                               DataGroup.Control, _
                                               DataArgumentTypes.Capability, _
                                               Message.Set, _
                                               cap)
      Return m_Parent.OperationTriplets.Control.Status.RcCc("SetCapability " & CType(cap.Cap, Capability).ToString, rc, -1, False)
   End Function

   ''' <summary>
   ''' Sends Message.Reset for the capability and returns the raw ReturnCode without decoding any
   ''' container that comes back.
   ''' </summary>
   Friend Function Reset(ByVal cap As DataStructures.twCapability) As ReturnCode
      Return twain_32.Capability(m_Parent.MsgPump.pOrigin, _
                                              m_Parent.MsgPump.pDest, _
                                              DataGroup.Control, _
                                              DataArgumentTypes.Capability, _
                                              Message.Reset, _
                                              cap)


   End Function

#End Region

#Region "   GetCap methods"

   ''' <summary>
   ''' Runs GetValue over every value of the Capability enum and discards the strings. The only
   ''' lasting effect is the Verbose trace from the GetCap readers and from each triplet.
   ''' </summary>
   Private Sub CheckAllCaps()
      Dim allCaps() As Short = CType([Enum].GetValues(GetType(Capability)), Short())
      For index As Short = 0 To allCaps.Length - 1
         GetValue(CType(allCaps(index), UInt16))
      Next
   End Sub

   ''' <summary>
   ''' Decodes an array container. The layout is ItemType as 2 bytes at offset 0, NumItems as 4
   ''' bytes at offset 2, then the items packed from offset 6. For example, three UInt16 items sit
   ''' at offsets 6, 8 and 10.
   ''' </summary>
   Friend Shared Function GetCapArray(ByVal CapId As UInt16, ByVal Capability As DataStructures.twCapability) As twArray
      ' Create the container structure to be returned.
      Dim result As New twArray()
      ' Declare the position value for reading the container.
      Dim Position As Integer = 0
      ' Ids of 32768 and above are not looked up in the enum and are traced as hexadecimal.
      If CapId < 32768 Then
         Tracer.WriteLine("Array       :" & [Enum].GetName(GetType(Enumerations.Capability), Capability.Cap), TraceLevelEnum.Verbose)
      Else
         Tracer.WriteLine("Array       :&H" & Hex(CapId), TraceLevelEnum.Verbose)
      End If
      ' Lock the returned container handle and get a pointer to it.
      Dim hContainer As IntPtr = kernel32.GlobalLock(Capability.hContainer)
      ' Fill the container structure with data read from the pointer to 
      ' the container.
      result.ItemType = CType(CType(m_ReadInt16(hContainer, Position), UInt16), ItemType)
      result.NumItems = m_ReadInt32(hContainer, Position)
      Tracer.WriteLine("itemType    :" & [Enum].GetName(GetType(ItemType), result.ItemType), TraceLevelEnum.Verbose)
      Tracer.WriteLine("numItems    :" & CStr(result.NumItems), TraceLevelEnum.Verbose)
      ' When NumItems is zero or negative, ItemList is left as it was and only the header is
      ' returned.
      If result.NumItems > 0 Then
         ReDim result.ItemList(result.NumItems - 1)
         Dim tempItem As Integer
         Dim errorMessage As String
         For tempItem = 0 To result.NumItems - 1
            Select Case result.ItemType
               Case ItemType.twon_Int32
                  ' Items are read back to back with no padding, so the cursor must advance by
                  ' exactly the width of each item type or every later item is misread.
                  result.ItemList(tempItem) = m_ReadInt32(hContainer, Position)
               Case ItemType.twon_UInt16
                  result.ItemList(tempItem) = m_ReadUInt16(hContainer, Position)
               Case ItemType.twon_Str32
                  result.ItemList(tempItem) = m_ReadStr32(hContainer, Position)
               Case ItemType.twon_Fix32
                  result.ItemList(tempItem) = m_ReadFix32(hContainer, Position)
               ' Item types other than Int32, UInt16, Str32 and Fix32 stop decoding with an
               ' exception whose message names the type and the capability.
               Case Else
                  errorMessage = "Unexpected itemType for Array: " & CStr(result.ItemType) & " "
                  If CapId < 32768 Then
                     errorMessage &= [Enum].GetName(GetType(Enumerations.Capability), Capability.Cap)
                  Else
                     errorMessage &= "Custom Cap &H" & Hex(CapId)
                  End If
                  Throw New Exception(errorMessage)
            End Select
            Tracer.WriteLine("item(" & CStr(tempItem) & ")     :" & _
                             DataStructures.twCapability.CapValue(Capability.Cap, result.ItemList(tempItem)), TraceLevelEnum.Verbose)
         Next tempItem
      End If
      ' Unlock the handle.
      kernel32.GlobalUnlock(Capability.hContainer)
      Return result
   End Function

   ''' <summary>
   ''' Decodes an enumeration container. The header is ItemType (2 bytes), NumItems (4),
   ''' CurrentIndex (4) and DefaultIndex (4), so the items start at offset 14. For example, the
   ''' third UInt16 item is read at offset 18.
   ''' </summary>
   Friend Shared Function GetCapEnum(ByVal CapId As UInt16, ByVal Capability As DataStructures.twCapability) As twEnumeration
      ' Create the container structure to be returned.
      Dim result As New twEnumeration()
      If CapId < 32768 Then
         Tracer.WriteLine("Enum        :" & [Enum].GetName(GetType(Enumerations.Capability), Capability.Cap), TraceLevelEnum.Verbose)
      Else
         Tracer.WriteLine("Enum        :&H" & Hex(CapId), TraceLevelEnum.Warning)
      End If
      ' Declare the position value for reading the container.
      Dim Position As Integer = 0
      ' Lock the returned container handle and get a pointer to it.
      Dim hContainer As IntPtr = kernel32.GlobalLock(Capability.hContainer)
      ' Fill the container structure with data read from the pointer to 
      ' the container.
      result.ItemType = CType(CType(m_ReadInt16(hContainer, Position), UInt16), ItemType)
      result.NumItems = m_ReadInt32(hContainer, Position)
      ' Both indexes are read as signed Int32 and then cast to UInt32. That cast only succeeds for
      ' values of zero or more.
      result.CurrentIndex = CType(m_ReadInt32(hContainer, Position), UInt32)
      result.DefaultIndex = CType(m_ReadInt32(hContainer, Position), UInt32)
      Tracer.WriteLine("itemType    :" & [Enum].GetName(GetType(ItemType), result.ItemType), TraceLevelEnum.Verbose)
      Tracer.WriteLine("numItems    :" & CStr(result.NumItems), TraceLevelEnum.Verbose)
      Tracer.WriteLine("currentIndex:" & CStr(result.CurrentIndex), TraceLevelEnum.Verbose)
      Tracer.WriteLine("defaultIndex:" & CStr(result.DefaultIndex), TraceLevelEnum.Verbose)

      ' A zero item count leaves ItemList untouched, while CurrentIndex and DefaultIndex are still
      ' filled in.
      If result.NumItems > 0 Then
         ReDim result.ItemList(result.NumItems - 1)
         Dim tempItem As Integer
         Dim errorMessage As String
         For tempItem = 0 To result.NumItems - 1
            Select Case result.ItemType
               Case ItemType.twon_UInt16
                  result.ItemList(tempItem) = m_ReadUInt16(hContainer, Position)
               Case ItemType.twon_Str32
                  result.ItemList(tempItem) = m_ReadStr32(hContainer, Position)
               Case ItemType.twon_Fix32
                  result.ItemList(tempItem) = m_ReadFix32(hContainer, Position)
               Case ItemType.twon_Bool
                  result.ItemList(tempItem) = m_ReadBool(hContainer, Position)
               Case ItemType.twon_Frame
                  ' A frame item takes 16 bytes, as four Fix32 values, so the next item starts 16
                  ' bytes later.
                  result.ItemList(tempItem) = m_ReadFrame(hContainer, Position)
               ' Accepted item types are UInt16, Str32, Fix32, Bool and Frame. Anything else
               ' throws.
               Case Else
                  errorMessage = "Unexpected itemType for Enum: " & CStr(result.ItemType) & " "
                  If CapId < 32768 Then
                     errorMessage &= [Enum].GetName(GetType(Enumerations.Capability), Capability.Cap)
                  Else
                     errorMessage &= "Custom Cap &H" & Hex(CapId)
                  End If
                  Throw New Exception(errorMessage)
            End Select
            Tracer.Write("item(" & CStr(tempItem) & ")     :" & result.ItemList(tempItem).ToString, TraceLevelEnum.Verbose)
            Tracer.WriteLine(" - " & DataStructures.twCapability.CapValue(Capability.Cap, result.ItemList(tempItem)), TraceLevelEnum.Verbose)
         Next tempItem
      End If
      ' Unlock the handle.
      kernel32.GlobalUnlock(Capability.hContainer)
      Return result
   End Function

   ''' <summary>
   ''' Decodes a one-value container: a 2-byte ItemType at offset 0 and a single item starting at
   ''' offset 2.
   ''' </summary>
   Friend Shared Function GetCapOneValue(ByVal CapId As UInt16, ByVal Capability As DataStructures.twCapability) As twOneValue
      ' Create the container structure to be returned.
      Dim result As New twOneValue()
      ' Declare the position value necessary for reading the container items
      Dim Position As Integer = 0
      ' Uses the 8000 boundary for naming in the trace, while the error message below uses 32768.
      If CapId < 8000 Then
         Tracer.WriteLine("OneValue    :" & [Enum].GetName(GetType(Enumerations.Capability), Capability.Cap), TraceLevelEnum.Verbose)
      Else
         Tracer.WriteLine("OneValue    :&H" & Hex(CapId), TraceLevelEnum.Verbose)
      End If
      ' Lock the returned container handle and get a pointer to it.
      Dim hContainer As IntPtr = kernel32.GlobalLock(Capability.hContainer)
      ' Fill the container structure with data read from the pointer to 
      ' the container.
      result.ItemType = CType(CType(m_ReadInt16(hContainer, Position), UInt16), ItemType)
      Tracer.WriteLine("itemType    :" & [Enum].GetName(GetType(ItemType), result.ItemType), TraceLevelEnum.Verbose)

      ' OneValue only stores one item so only read one item from the buffer.
      Select Case result.ItemType
         Case ItemType.twon_Int16
            result.Item = m_ReadInt16(hContainer, Position)
         Case ItemType.twon_Int32
            result.Item = m_ReadInt32(hContainer, Position)
         Case ItemType.twon_Bool
            result.Item = m_ReadBool(hContainer, Position)
         Case ItemType.twon_Fix32
            result.Item = m_ReadFix32(hContainer, Position)
         Case ItemType.twon_Frame
            result.Item = m_ReadFrame(hContainer, Position)
         ' A UInt32 item is read with the signed Int32 reader, so values of 2^31 and above arrive
         ' as negative numbers.
         Case ItemType.twon_UInt32
            result.Item = m_ReadInt32(hContainer, Position)
         Case ItemType.twon_UInt16
            result.Item = m_ReadUInt16(hContainer, Position)
         Case ItemType.twon_Str32
            result.Item = m_ReadStr32(hContainer, Position)
         Case ItemType.twon_Str128
            result.Item = m_ReadStr128(hContainer, Position)
         Case ItemType.twon_Str255
            result.Item = m_ReadStr255(hContainer, Position)
         ' Any item type not listed here throws, and the message carries the type and the
         ' capability.
         Case Else
            Dim errorMessage As String
            errorMessage = "Unexpected itemType for OneValue: " & CStr(result.ItemType) & " "
            If CapId < 32768 Then
               errorMessage &= [Enum].GetName(GetType(Enumerations.Capability), Capability.Cap)
            Else
               errorMessage &= "Custom Cap &H" & Hex(CapId)
            End If
            Throw New Exception(errorMessage)
      End Select
      Tracer.Write("item        :" & result.Item.ToString, TraceLevelEnum.Verbose)
      Tracer.WriteLine(" - " & DataStructures.twCapability.CapValue(Capability.Cap, result.Item), TraceLevelEnum.Verbose)
      ' Unlock the handle.
      kernel32.GlobalUnlock(Capability.hContainer)
      Return result
   End Function

   ''' <summary>
   ''' Decodes a range container. After the 2-byte ItemType come five values of the same width, in
   ''' the order MinValue, MaxValue, StepSize, DefaultValue and CurrentValue.
   ''' </summary>
   Friend Shared Function GetCapRange(ByVal CapId As UInt16, ByVal Capability As DataStructures.twCapability) As twRange
      ' Create the container structure to be returned.
      Dim result As New twRange()
      ' Declare the position value for reading the container.
      Dim Position As Integer = 0
      If CapId < 8000 Then
         Tracer.WriteLine("Range       :" & [Enum].GetName(GetType(Enumerations.Capability), Capability.Cap), TraceLevelEnum.Verbose)
      Else
         Tracer.WriteLine("Range       :&H" & Hex(CapId), TraceLevelEnum.Verbose)
      End If
      ' Lock the returned container handle and get a pointer to it.
      Dim hContainer As IntPtr = kernel32.GlobalLock(Capability.hContainer)
      ' Fill the container structure with data read from the pointer to 
      ' the container.
      result.ItemType = CType(CType(m_ReadInt16(hContainer, Position), UInt16), ItemType)
      Tracer.WriteLine("itemType    :" & [Enum].GetName(GetType(ItemType), result.ItemType), TraceLevelEnum.Verbose)

      Select Case result.ItemType
         ' For Int8 ranges each value takes one byte, so the five values fill offsets 2 through 6.
         Case ItemType.twon_Int8
            result.MinValue = m_ReadInt8(hContainer, Position)
            result.MaxValue = m_ReadInt8(hContainer, Position)
            result.StepSize = m_ReadInt8(hContainer, Position)
            result.DefaultValue = m_ReadInt8(hContainer, Position)
            result.CurrentValue = m_ReadInt8(hContainer, Position)
         Case ItemType.twon_Fix32
            ' Fix32 values are converted with CInt, which rounds to the nearest integer and sends
            ' halves to the even one. For example, 2.5 becomes 2 and 3.5 becomes 4, so fractional
            ' steps are lost.
            result.MinValue = CInt(m_ReadFix32(hContainer, Position))
            result.MaxValue = CInt(m_ReadFix32(hContainer, Position))
            result.StepSize = CInt(m_ReadFix32(hContainer, Position))
            result.DefaultValue = CInt(m_ReadFix32(hContainer, Position))
            result.CurrentValue = CInt(m_ReadFix32(hContainer, Position))
         Case ItemType.twon_Int32
            result.MinValue = m_ReadInt32(hContainer, Position)
            result.MaxValue = m_ReadInt32(hContainer, Position)
            result.StepSize = m_ReadInt32(hContainer, Position)
            result.DefaultValue = m_ReadInt32(hContainer, Position)
            result.CurrentValue = m_ReadInt32(hContainer, Position)
         Case ItemType.twon_Int16
            result.MinValue = m_ReadInt16(hContainer, Position)
            result.MaxValue = m_ReadInt16(hContainer, Position)
            result.StepSize = m_ReadInt16(hContainer, Position)
            result.DefaultValue = m_ReadInt16(hContainer, Position)
            result.CurrentValue = m_ReadInt16(hContainer, Position)
         ' Only Int8, Fix32, Int32 and Int16 ranges are decoded. Anything else throws.
         Case Else
            Dim errorMessage As String
            errorMessage = "Unexpected itemType for Range: " & CStr(result.ItemType) & " "
            If CapId < 32768 Then
               errorMessage &= [Enum].GetName(GetType(Enumerations.Capability), Capability.Cap)
            Else
               errorMessage &= "Custom Cap &H" & Hex(CapId)
            End If
            Throw New Exception(errorMessage)
      End Select
      Tracer.WriteLine("MinValue    :" & CStr(result.MinValue), TraceLevelEnum.Verbose)
      Tracer.WriteLine("MaxValue    :" & CStr(result.MaxValue), TraceLevelEnum.Verbose)
      Tracer.WriteLine("StepSize    :" & CStr(result.StepSize), TraceLevelEnum.Verbose)
      Tracer.WriteLine("DefaultValue:" & CStr(result.DefaultValue), TraceLevelEnum.Verbose)
      Tracer.WriteLine("CurrentValue:" & CStr(result.CurrentValue), TraceLevelEnum.Verbose)
      ' Unlock the handle.
      kernel32.GlobalUnlock(Capability.hContainer)
      Return result
   End Function

   ''' <summary>
   ''' Reads one byte at the cursor and moves it forward by 1.
   ''' </summary>
   Private Shared Function m_ReadInt8(ByVal fixPtr As IntPtr, ByRef Position As Integer) As Byte
      Dim result As Byte = Marshal.ReadByte(fixPtr, Position)
      Position += 1
      Return result
   End Function

   ''' <summary>
   ''' Reads a signed 16-bit value and moves the cursor forward by 2.
   ''' </summary>
   Private Shared Function m_ReadInt16(ByVal fixPtr As IntPtr, ByRef Position As Integer) As Short
      Dim result As Short = Marshal.ReadInt16(fixPtr, Position)
      Position += 2
      Return result
   End Function

   ''' <summary>
   ''' Reads a signed 32-bit value and moves the cursor forward by 4.
   ''' </summary>
   Private Shared Function m_ReadInt32(ByVal fixPtr As IntPtr, ByRef Position As Integer) As Integer
      Dim result As Integer = Marshal.ReadInt32(fixPtr, Position)
      Position += 4
      Return result
   End Function

   ''' <summary>
   ''' Leaves Position unchanged and returns the default Byte value without reading the buffer.
   ''' </summary>
   Private Shared Function m_ReadUIn8(ByVal fixPtr As IntPtr, ByRef Position As Integer) As Byte
      Dim result As Byte
      Return result
   End Function

   ''' <summary>
   ''' Reads 16 bits as signed and shifts negative results up by 65536 to recover the unsigned
   ''' value. For example, -1 becomes 65535.
   ''' </summary>
   Private Shared Function m_ReadUInt16(ByVal fixPtr As IntPtr, ByRef Position As Integer) As UInt16
      Dim result As Integer = Marshal.ReadInt16(fixPtr, Position)
      Position += 2
      If result < 0 Then result += 65536
      Return CType(result, UInt16)
   End Function

   ''' <summary>
   ''' Reads into an Int64 so that adding 4294967296 to a negative value cannot overflow. For
   ''' example, -1 becomes 4294967295.
   ''' </summary>
   Friend Shared Function m_ReadUInt32(ByVal fixPtr As IntPtr, ByRef Position As Integer) As UInt32
      Dim result As UInt32
      Try
         Dim temp As Int64 = Marshal.ReadInt32(fixPtr, Position)
         Position += 4
         If temp < 0 Then temp += 4294967296L
         result = CType(temp, UInt32)
      Catch ex As Exception
         result = 0
      End Try
      Return result
   End Function

   ''' <summary>
   ''' The stored value is 16 bits wide. Any nonzero value becomes True.
   ''' </summary>
   Private Shared Function m_ReadBool(ByVal fixPtr As IntPtr, ByRef Position As Integer) As Boolean
      Dim result As Boolean
      Dim value As Short = Marshal.ReadInt16(fixPtr, Position)
      ' Position of a UInt16 variable in the container 
      ' type is incremented by two, not by the size of 
      ' a Boolean value.
      Position += 2
      result = CBool(value)
      Return result
   End Function

   Private Shared Function m_ReadFix32(ByVal fixPtr As IntPtr, ByRef Position As Integer) As Double
      Dim result As New twFix32()
      result.Whole = Marshal.ReadInt16(fixPtr, Position)
      Position += 2
      Dim temp As Integer = Marshal.ReadInt16(fixPtr, Position)
      ' A negative read means the top bit of the fraction was set. Adding 65536 restores the
      ' unsigned value, so -32768 becomes 32768.
      If temp < 0 Then temp += 65536
      Position += 2
      result.Frac = CType(temp, UInt16)
      ' Convert this to a double by digitally shifting
      ' the fractional part down to a value less than 1
      ' and adding it as a true fractional part to the
      ' whole number.
      Return result.ToDouble()
   End Function

   ''' <summary>
   ''' Reads four consecutive Fix32 values in the order Left, Top, Right, Bottom, which moves the
   ''' cursor 16 bytes in all.
   ''' </summary>
   Friend Shared Function m_ReadFrame(ByVal fixPtr As IntPtr, ByRef Position As Integer) As twFrame
      Dim result As New twFrame()
      result.Left = m_ReadFix32(fixPtr, Position)
      result.Top = m_ReadFix32(fixPtr, Position)
      result.Right = m_ReadFix32(fixPtr, Position)
      result.Bottom = m_ReadFix32(fixPtr, Position)
      Return result
   End Function

   ''' <summary>
   ''' Reads a zero-terminated string from a fixed 34-byte field, stopping at the first zero byte or
   ''' after 34 bytes. Each byte becomes one character through ChrW, so bytes map to code points 0
   ''' to 255.
   ''' </summary>
   Private Shared Function m_ReadStr32(ByVal fixPtr As IntPtr, ByRef Position As Integer) As String
      Dim tempValue As Byte
      Dim strVal As Char
      Dim memPosition As Integer = Position
      Dim result As New StringBuilder(34)
      Dim sIdx As Short = 0
      Do
         tempValue = Marshal.ReadByte(fixPtr, Position)
         strVal = ChrW(tempValue)
         If tempValue <> 0 Then
            result.Append(strVal)
         Else
            Exit Do
         End If
         Position += 1
         sIdx += 1S
      Loop Until sIdx > 33
      Position += 1
      ' The cursor always ends at the start plus 34, wherever the terminator was. For example, the
      ' bytes 'A', 'B', 0 give "AB" and the next field starts 34 bytes on.
      Position = memPosition + 34
      Return result.ToString
   End Function

   ''' <summary>
   ''' Same scan as m_ReadStr32 over a fixed 66-byte field. It reads at most 66 bytes and always
   ''' advances 66.
   ''' </summary>
   Private Shared Function m_ReadStr64(ByVal fixPtr As IntPtr, ByRef Position As Integer) As String
      Dim tempValue As Byte
      Dim strVal As Char
      Dim memPosition As Integer = Position
      Dim result As New StringBuilder(66)
      Dim sIdx As Short = 0
      Do
         tempValue = Marshal.ReadByte(fixPtr, Position)
         strVal = ChrW(tempValue)
         If tempValue <> 0 Then
            result.Append(strVal)
         Else
            Exit Do
         End If
         Position += 1
         sIdx += 1S
      Loop Until sIdx > 65
      Position += 1
      Position = memPosition + 66
      Return result.ToString
   End Function
   ''' <summary>
   ''' Same scan over a fixed 130-byte field. It reads at most 130 bytes and always advances the
   ''' cursor by 130.
   ''' </summary>
   Private Shared Function m_ReadStr128(ByVal fixPtr As IntPtr, ByRef Position As Integer) As String
      Dim tempValue As Byte
      Dim strVal As Char
      Dim memPosition As Integer = Position
      Dim result As New StringBuilder(130)
      Dim sIdx As Short = 0
      Do
         tempValue = Marshal.ReadByte(fixPtr, Position)
         strVal = ChrW(tempValue)
         If tempValue <> 0 Then
            result.Append(strVal)
         Else
            Exit Do
         End If
         Position += 1
         sIdx += 1S
      Loop Until sIdx > 129
      Position += 1
      Position = memPosition + 130
      Return result.ToString
   End Function

   ''' <summary>
   ''' Same scan over a fixed 256-byte field, used for Str255 one-value items. The cursor always
   ''' moves 256 bytes.
   ''' </summary>
   Friend Shared Function m_ReadStr255(ByVal fixPtr As IntPtr, ByRef Position As Integer) As String
      Dim tempValue As Byte
      Dim strVal As Char
      Dim memPosition As Integer = Position
      Dim result As New StringBuilder(256)
      Dim sIdx As Short = 0
      Do
         tempValue = Marshal.ReadByte(fixPtr, Position)
         strVal = ChrW(tempValue)
         If tempValue <> 0 Then
            result.Append(strVal)
         Else
            Exit Do
         End If
         Position += 1
         sIdx += 1S
      Loop Until sIdx > 255
      Position += 1
      Position = memPosition + 256
      Return result.ToString
   End Function

   ''' <summary>
   ''' Same scan over a fixed 1026-byte field. It stops at the first zero byte or after 1026 bytes
   ''' and always advances 1026.
   ''' </summary>
   Private Shared Function m_ReadStr1024(ByVal fixPtr As IntPtr, ByRef Position As Integer) As String
      Dim tempValue As Byte
      Dim strVal As Char
      Dim memPosition As Integer = Position
      Dim result As New StringBuilder(1026)
      Dim sIdx As Short = 0
      Do
         tempValue = Marshal.ReadByte(fixPtr, Position)
         strVal = ChrW(tempValue)
         If tempValue <> 0 Then
            result.Append(strVal)
         Else
            Exit Do
         End If
         Position += 1
         sIdx += 1S
      Loop Until sIdx > 1025
      Position += 1
      Position = memPosition + 1026
      Return result.ToString
   End Function

   ''' <summary>
   ''' Same scan over a 512-byte field. Unlike the other readers, the field size equals the
   ''' StringBuilder capacity with no two extra bytes, and the cursor always advances 512.
   ''' </summary>
   Private Shared Function m_ReadStr512(ByVal fixPtr As IntPtr, ByRef Position As Integer) As String
      Dim tempValue As Byte
      Dim strVal As Char
      Dim memPosition As Integer = Position
      Dim result As New StringBuilder(512)
      Dim sIdx As Short = 0
      Do
         tempValue = Marshal.ReadByte(fixPtr, Position)
         strVal = ChrW(tempValue)
         If tempValue <> 0 Then
            result.Append(strVal)
         Else
            Exit Do
         End If
         Position += 1
         sIdx += 1S
      Loop Until sIdx > 511
      Position += 1
      Position = memPosition + 512
      Return result.ToString
   End Function

#End Region

End Class
