Imports Microsoft.PointOfService
Namespace OPOS

    ''' <summary>
    ''' Cash drawer reached through POS for .NET, chosen by display name like VisorPOS. Every failure
    ''' is raised as error 25.
    ''' </summary>
    Public Class CajonPOS

        ''' <summary>
        ''' Opens the drawer named Nombre. With an opening sensor, a drawer that already reads open is
        ''' left as it is.
        ''' </summary>
        Public Shared Sub AbrirCajon(ByVal Nombre As String, ByVal SensorApertura As Boolean)
            Dim posExplorer As New PosExplorer
            Dim aDevice As DeviceInfo = Nothing
            For Each d As DeviceInfo In posExplorer.GetDevices(DeviceType.CashDrawer)
                If GetDeviceDisplayName(d) = Nombre Then
                    aDevice = d
                    Exit For
                End If
            Next
            If aDevice Is Nothing Then
                Err.Raise(25, , "Error al inicializar el cajón portamonedas. Revise la configuración")
            End If
            Dim Cajon As CashDrawer = Nothing
            Try
                Cajon = CType(posExplorer.CreateInstance(aDevice), CashDrawer)
                ' Same order as the line display: Open, Claim, then DeviceEnabled.
                Cajon.Open()
                Cajon.Claim(100)
                Cajon.DeviceEnabled = True
                If Not (SensorApertura AndAlso Cajon.DrawerOpened) Then
                    Cajon.OpenDrawer()
                End If
                Cajon.DeviceEnabled = False
                Cajon.Release()
                Cajon.Close()
            Catch ex As Exception
                If Cajon IsNot Nothing Then
                    Try
                        Cajon.Close()
                    Catch
                    End Try
                End If
                Err.Raise(25, , ex.Message)
            End Try
        End Sub

        Public Shared Function GetDeviceDisplayName(ByVal device As DeviceInfo) As String
            Return VisorPOS.GetDeviceDisplayName(device)
        End Function

    End Class

End Namespace
