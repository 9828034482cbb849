Imports System.Management

Public Class HardWare

    ''' <summary>
    ''' Runs a WMI query on Win32_Processor and returns the ProcessorId of the first processor
    ''' object. It returns "" when there are no objects or that property is missing, and "*" when
    ''' anything throws, including a null property value.
    ''' </summary>
    Public Shared Function NumeroSerieProcesador() As String
        Dim query As SelectQuery
        Dim search As ManagementObjectSearcher
        Dim info As ManagementObject
        Dim wmiColl As ManagementObjectCollection

        Try
            query = New SelectQuery("Win32_Processor")
            search = New ManagementObjectSearcher(query)
            wmiColl = search.Get()

            For Each info In wmiColl
                Dim propertyCollection As PropertyDataCollection = info.Properties
                Dim [property] As PropertyData
                For Each [property] In propertyCollection
                    If [property].Name.ToUpper = "PROCESSORID" Then
                        Return [property].Value.ToString
                    End If
                Next [property]
                ' Returning here means only the first processor object is ever examined.
                Return ""
            Next
            Return ""
        Catch ex As Exception
            Return "*"
        End Try
    End Function

    ''' <summary>
    ''' Returns the SerialNumber of the first Win32_BaseBoard object, or "*" if reading that value
    ''' fails, for example when it is null. Errors from running the query itself are not caught
    ''' here.
    ''' </summary>
    Public Shared Function NumeroSeriePlacaBase() As String
        Dim objsearcher As New Management.ManagementObjectSearcher("root\CIMV2", "SELECT * FROM Win32_BaseBoard")
        Dim obj As Management.ManagementObject
        Dim serialNumber As String
        For Each obj In objsearcher.Get()
            Try
                serialNumber = obj.GetPropertyValue("SerialNumber").ToString
                Return serialNumber
            Catch ex As Exception
                serialNumber = "*"
                Return serialNumber
            End Try
        Next
        Return ""
    End Function

End Class
