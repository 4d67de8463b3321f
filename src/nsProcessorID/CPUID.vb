Imports System.Management

Namespace nsProcessorID
    Public Class CPUId
        Public Shared Function GetProcessorId() As String
            Try
                Dim CPUId As String = ""
                Dim objMOS As New SelectQuery("Win32_processor")
                ' Both the WMI searcher and its result collection are disposed when the Using
                ' block ends.
                Using objMOC As New ManagementObjectSearcher(objMOS), objMOCs As ManagementObjectCollection = objMOC.Get()
                Dim objMO As ManagementObject

                For Each objMO In objMOCs
                    ' Each instance overwrites the value, so the last processor's ID wins; with no
                    ' instances the result stays empty.
                    CPUId = objMO("processorId").ToString()
                Next
                End Using

                Return CPUId

            Catch ex As Exception
                ' Any failure, including a null processorId, falls back to the OS serial number.
                Return GetWindowsSerial()
            End Try

        End Function

        Public Shared Function GetWindowsSerial() As String

            Dim SerialNumber As String = ""
            Dim objMOS As New SelectQuery("Win32_OperatingSystem")
            ' This query has no Try, so its exceptions reach the caller.
            Using objMOC As New ManagementObjectSearcher(objMOS), objMOCs As ManagementObjectCollection = objMOC.Get()
            Dim objMO As ManagementObject

            For Each objMO In objMOCs
                ' Last instance wins, as above.
                SerialNumber = objMO("SerialNumber").ToString()
            Next
            End Using

            Return SerialNumber
        End Function
    End Class
End Namespace
