' STAND-IN for System.Management (WMI queries), built as the assembly ManagementStub. Mono's
' System.Management throws NotImplementedException for every query, so this carries only what
' Magister's src/nsProcessorID/CPUID.vb calls. What it really does: it answers the two WMI classes
' that file asks for from this Linux machine:
'   Win32_Processor        processorId  = 16 hex digits built like Windows' ProcessorId (CPUID
'                                         leaf 1: EDX feature bits, then EAX signature), from the
'                                         "flags", "cpu family", "model" and "stepping" lines of
'                                         /proc/cpuinfo; throws if these cannot be read.
'   Win32_OperatingSystem  SerialNumber = the content of /etc/machine-id.
' Any other class throws NotSupportedException.

Namespace System.Management

    Public Class SelectQuery
        Friend ReadOnly ClassName As String

        Public Sub New(className As String)
            Me.ClassName = className
        End Sub
    End Class

    Public Class ManagementObjectSearcher
        Implements IDisposable
        Private ReadOnly _query As SelectQuery

        Public Sub New(query As SelectQuery)
            _query = query
        End Sub

        Public Function [Get]() As ManagementObjectCollection
            Dim properties As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            Select Case _query.ClassName.ToLowerInvariant()
                Case "win32_processor"
                    properties("ProcessorId") = ReadProcessorId()
                Case "win32_operatingsystem"
                    properties("SerialNumber") = IO.File.ReadAllText("/etc/machine-id").Trim()
                Case Else
                    Throw New NotSupportedException("WMI class not answered by this stand-in: " & _query.ClassName)
            End Select
            Return New ManagementObjectCollection(New ManagementObject(properties))
        End Function

        ' EDX bit names of CPUID leaf 1 as /proc/cpuinfo spells them (index = bit; "" = reserved).
        Private Shared ReadOnly EdxFlags As String() = {
            "fpu", "vme", "de", "pse", "tsc", "msr", "pae", "mce", "cx8", "apic", "", "sep", "mtrr", "pge", "mca", "cmov",
            "pat", "pse36", "pn", "clflush", "", "dts", "acpi", "mmx", "fxsr", "sse", "sse2", "ss", "ht", "tm", "ia64", "pbe"}

        Private Shared Function ReadProcessorId() As String
            Dim info As New Dictionary(Of String, String)
            For Each line As String In IO.File.ReadAllLines("/proc/cpuinfo")
                If line.Trim() = "" Then Exit For ' first processor only
                Dim colon As Integer = line.IndexOf(":"c)
                If colon > 0 Then info(line.Substring(0, colon).Trim()) = line.Substring(colon + 1).Trim()
            Next
            ' Integer.Parse throws (and the caller falls back) when a value is missing.
            Dim family As Integer = Integer.Parse(info("cpu family"))
            Dim model As Integer = Integer.Parse(info("model"))
            Dim stepping As Integer = Integer.Parse(info("stepping"))
            Dim eax As Integer = (stepping And &HF) Or ((model And &HF) << 4) Or (((model >> 4) And &HF) << 16)
            If family >= &HF Then
                eax = eax Or (&HF << 8) Or (((family - &HF) And &HFF) << 20)
            Else
                eax = eax Or (family << 8)
            End If
            Dim flags As New HashSet(Of String)(info("flags").Split(" "c))
            Dim edx As UInteger = 0
            For bit As Integer = 0 To 31
                If EdxFlags(bit) <> "" AndAlso flags.Contains(EdxFlags(bit)) Then edx = edx Or (1UI << bit)
            Next
            Return edx.ToString("X8") & eax.ToString("X8")
        End Function

        ' Nothing to release: the answers are read from files at Get.
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class ManagementObjectCollection
        Implements IEnumerable, IDisposable

        Private ReadOnly _items As ManagementObject()

        Friend Sub New(ParamArray items As ManagementObject())
            _items = items
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _items.GetEnumerator()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class ManagementObject
        Private ReadOnly _properties As Dictionary(Of String, Object)

        Friend Sub New(properties As Dictionary(Of String, Object))
            _properties = properties
        End Sub

        ' Property value by name (case-insensitive, as WMI names are).
        Default Public ReadOnly Property Item(propertyName As String) As Object
            Get
                Return _properties(propertyName)
            End Get
        End Property
    End Class

End Namespace
