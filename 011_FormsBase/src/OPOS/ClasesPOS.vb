' Drives a customer-facing line display through the POS for .NET library. VisorPOS's constructor
' scans the installed LineDisplay devices and picks the one whose PosDeviceTag text equals the
' requested name. It then opens, claims and enables that device; later calls write or clear its
' text until Desactivar closes it. PosDeviceTag pairs a DeviceInfo with the instance created for
' it.
Imports Microsoft.PointOfService
Namespace OPOS

    Public Class VisorPOS

        Dim Visor As LineDisplay

        Public Sub New(ByVal Nombre As String)
            Dim aDevice As DeviceInfo
            Dim DevicesLineDisplay1 As DeviceCollection
            Dim aDiseño As PosDeviceTag = Nothing

            Dim posExplorer As New PosExplorer
            DevicesLineDisplay1 = posExplorer.GetDevices(DeviceType.LineDisplay)

            For Each aDevice In DevicesLineDisplay1
                aDiseño = New PosDeviceTag(aDevice)
                If aDiseño.ToString = Nombre Then
                    Exit For
                End If
                ' Reset on each non-matching pass so that, after the loop, a tag that is not
                ' Nothing always means a name match.
                aDiseño = Nothing
            Next

            If aDiseño IsNot Nothing Then
                Try

                    Dim deviceInfo As DeviceInfo
                    deviceInfo = aDiseño.DispoInfo

                    aDiseño.PosGeneral = posExplorer.CreateInstance(deviceInfo)

                    ' Assigned before Open so the handler below can close the device if Open,
                    ' Claim or enabling fails.
                    Visor = aDiseño.PosGeneral
                    aDiseño.PosGeneral.Open()

                    ' Waits up to 100 ms for exclusive access to the device.
                    Visor.Claim(100)

                    aDiseño.PosGeneral.DeviceEnabled = True
                Catch ex As Exception
                    If Visor IsNot Nothing Then
                        Try
                            Visor.Close()
                        Catch
                        End Try
                    End If
                    ' Failures surface as error 25 through Err.Raise, keeping the original
                    ' message.
                    Err.Raise(25, , ex.Message)
                End Try
            Else
                Err.Raise(25, , "Error al inicializar el visor de cliente. Revise la configuración")
            End If
        End Sub


        Public Sub Desactivar()
            Visor.Close()
        End Sub

        Public Shared Function ListaVisores() As PosDeviceTag()
            Dim aDevice As DeviceInfo
            Dim DevicesLineDisplay1 As DeviceCollection

            Dim posExplorer As New PosExplorer
            ' Starts with one empty slot, so with no devices the result is a one-element array
            ' holding Nothing; ReDim Preserve grows it by one per device.
            Dim Lista(0) As PosDeviceTag
            Dim x As Integer = 0
            DevicesLineDisplay1 = posExplorer.GetDevices(DeviceType.LineDisplay)

            For Each aDevice In DevicesLineDisplay1
                ReDim Preserve Lista(x)
                Lista(x) = New PosDeviceTag(aDevice)
                x += 1
            Next
            Return Lista
        End Function

        Public Shared Function GetDeviceDisplayName(ByVal device As DeviceInfo) As String
            Dim displayName As String

            ' Falls back from the joined logical names to the service object name, then to the
            ' description when both are empty.
            displayName = CombineNames(device.LogicalNames)

            If displayName.Length = 0 Then
                displayName = device.ServiceObjectName
                If displayName.Length = 0 Then
                    displayName = device.Description
                End If
            End If
            Return displayName
        End Function


        ''' <summary>
        ''' Joins with semicolons, for example {"A", "B"} gives "A;B"; an empty array gives "".
        ''' </summary>
        Public Shared Function CombineNames(ByVal names() As String) As String
            Dim s As String
            Dim combinedNames As String = ""

            For Each s In names
                If (combinedNames.Length > 0) Then
                    combinedNames += ";"
                End If
                combinedNames += s
            Next

            Return combinedNames
        End Function

        Public Sub LimpiarTexto()

            Visor.ClearText()
            Visor.CursorRow = 0
            Visor.CursorColumn = 0

        End Sub

        Public WriteOnly Property Texto(Optional Fila As Integer = 1) As String
            Set(ByVal value As String)
                If value.Length > 0 Then
                    If Visor.Rows >= Fila Then
                        ' Fila is 1-based. A row beyond the display's Rows falls back to the first
                        ' row and keeps the current column.
                        Visor.CursorRow = Fila - 1
                        Visor.CursorColumn = 0
                    Else
                        Visor.CursorRow = 0
                    End If
                    Visor.DisplayText(value, DisplayTextMode.Normal)
                Else
                    ' An empty string clears the whole display instead of writing.
                    LimpiarTexto()
                End If
            End Set
        End Property
    End Class


    Public Class PosDeviceTag

        Public DispoInfo As Microsoft.PointOfService.DeviceInfo
        Public PosGeneral As PosCommon
        Public Sub New(ByVal DispInfo As DeviceInfo)
            DispoInfo = DispInfo
        End Sub
        Public Overrides Function ToString() As String
            ' This text is what the VisorPOS constructor compares against the requested name.
            Return FormsBase.OPOS.CajonPOS.GetDeviceDisplayName(DispoInfo)
        End Function
    End Class

End Namespace
