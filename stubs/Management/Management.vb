' Stand-in for WMI (System.Management), which has no Windows behind it here. It holds only what
' ComputerInfo calls, and answers its two queries from this machine itself: Win32_Processor's
' ProcessorId from the first processor in /proc/cpuinfo, Win32_ComputerSystemProduct's UUID from
' /etc/machine-id.
Namespace System.Management

    Public Class ManagementObjectSearcher
        Private ReadOnly query As String

        Public Sub New(queryString As String)
            query = queryString
        End Sub

        ' "SELECT ... FROM class": the one object of that class that this machine has, or none
        ' where the class is not one of the two.
        Public Function [Get]() As List(Of ManagementObject)
            Dim words = query.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
            Dim className = words(Array.FindIndex(words, Function(w) w.Equals("FROM", StringComparison.OrdinalIgnoreCase)) + 1)
            Dim found As New List(Of ManagementObject)
            If className.Equals("Win32_Processor", StringComparison.OrdinalIgnoreCase) Then found.Add(New ManagementObject("ProcessorId", ProcessorId()))
            If className.Equals("Win32_ComputerSystemProduct", StringComparison.OrdinalIgnoreCase) Then found.Add(New ManagementObject("UUID", Guid.ParseExact(IO.File.ReadAllText("/etc/machine-id").Trim(), "N").ToString("D").ToUpperInvariant()))
            Return found
        End Function

        ' The processor's identification register in hex: on Arm the main ID register (implementer,
        ' variant, part, revision), on x86 the CPUID signature (family, model, stepping).
        Private Shared Function ProcessorId() As String
            Dim fields As New Dictionary(Of String, Integer)
            For Each line In IO.File.ReadLines("/proc/cpuinfo")
                If line.Trim() = "" Then Exit For
                Dim parts = line.Split(":"c)
                Dim name = parts(0).Trim(), value = parts(1).Trim()
                Dim number As Integer
                If value.StartsWith("0x") Then
                    fields(name) = Convert.ToInt32(value.Substring(2), 16)
                ElseIf Integer.TryParse(value, number) Then
                    fields(name) = number
                End If
            Next
            Dim id As Integer
            If fields.ContainsKey("CPU implementer") Then
                id = fields("CPU implementer") << 24 Or fields("CPU variant") << 20 Or &HF0000 Or fields("CPU part") << 4 Or fields("CPU revision")
            Else
                Dim family = fields("cpu family"), model = fields("model")
                id = Math.Max(family - 15, 0) << 20 Or (model >> 4) << 16 Or Math.Min(family, 15) << 8 Or (model And &HF) << 4 Or fields("stepping")
            End If
            Return id.ToString("X8")
        End Function
    End Class

    Public Class ManagementObject
        Private ReadOnly properties As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Friend Sub New(name As String, value As Object)
            properties(name) = value
        End Sub

        Default Public ReadOnly Property Item(propertyName As String) As Object
            Get
                Return properties(propertyName)
            End Get
        End Property
    End Class

End Namespace
