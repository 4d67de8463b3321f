Imports System.Management

Namespace nsProcessorID
    Public Class CPUId
        Public Shared Function GetProcessorId() As String
            Try
                Dim CPUId As String = ""
                Dim objMOS As New SelectQuery("Win32_processor")
                Dim objMOC As New ManagementObjectSearcher(objMOS)
                Dim objMO As ManagementObject

                For Each objMO In objMOC.Get()
                    CPUId = objMO("processorId").ToString()
                Next

                Return CPUId

            Catch ex As Exception
                Return GetWindowsSerial()
            End Try

        End Function

        Public Shared Function GetWindowsSerial() As String

            Dim SerialNumber As String = ""
            Dim objMOS As New SelectQuery("Win32_OperatingSystem")
            Dim objMOC As New ManagementObjectSearcher(objMOS)
            Dim objMO As ManagementObject

            For Each objMO In objMOC.Get()
                SerialNumber = objMO("SerialNumber").ToString()
            Next

            Return SerialNumber
        End Function
    End Class
End Namespace
