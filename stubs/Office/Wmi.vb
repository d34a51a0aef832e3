' Stand-in for System.Management (WMI): called members only. Answers the WQL the add-in sends
' (SELECT <props or *> FROM <class> [WHERE <prop>=<value>]) from this Linux machine:
' Win32_Processor from /proc/cpuinfo, Win32_NetworkAdapter from /sys/class/net,
' Win32_OperatingSystem from /etc/os-release and /proc/sys/kernel/osrelease.
Namespace System.Management

    Public Class ManagementObjectSearcher
        Implements IDisposable

        ' CPUID leaf 1 EDX bits by number, as Linux names them in /proc/cpuinfo ("" = reserved).
        Private Shared ReadOnly EdxFlags As String() = {"fpu", "vme", "de", "pse", "tsc", "msr", "pae", "mce", "cx8", "apic", "", "sep",
            "mtrr", "pge", "mca", "cmov", "pat", "pse36", "pn", "clflush", "", "dts", "acpi", "mmx", "fxsr", "sse", "sse2", "ss", "ht", "tm", "ia64", "pbe"}
        Private ReadOnly _query As String

        Public Sub New(queryString As String)
            _query = queryString
        End Sub

        Public Function [Get]() As ManagementObjectCollection
            ' Only a SELECT with at most one WHERE equality is parsed. Any other WQL throws
            ' NotSupportedException in this stub, where WMI would run the query or throw
            ' ManagementException.
            Dim m = Text.RegularExpressions.Regex.Match(_query, "^\s*SELECT\s+(.+?)\s+FROM\s+(\w+)(?:\s+WHERE\s+(\w+)\s*=\s*'?([^']*?)'?)?\s*$",
                                                        Text.RegularExpressions.RegexOptions.IgnoreCase)
            If Not m.Success Then Throw New NotSupportedException("WQL: " & _query)
            Dim rows As List(Of Dictionary(Of String, Object))
            Select Case m.Groups(2).Value.ToLowerInvariant()
                Case "win32_processor" : rows = Processors()
                Case "win32_networkadapter" : rows = Adapters()
                Case "win32_operatingsystem" : rows = OperatingSystems()
                Case Else : Throw New NotSupportedException("WMI class " & m.Groups(2).Value)
            End Select
            Dim key = m.Groups(3).Value
            If key <> "" Then rows = rows.Where(Function(r) r.ContainsKey(key) AndAlso
                String.Equals(Convert.ToString(r(key)), m.Groups(4).Value, StringComparison.OrdinalIgnoreCase)).ToList()
            Dim objects As New List(Of ManagementObject)
            For Each r In rows
                ' Only the selected properties, under the class's own spelling; an unknown one has Value Nothing.
                Dim names = If(m.Groups(1).Value.Trim() = "*", r.Keys.ToArray(), m.Groups(1).Value.Split(","c).Select(Function(n) n.Trim()).ToArray())
                ' WMI rejects a query that names a property the class lacks with a
                ' ManagementException. This stub instead returns the object with that property
                ' present and set to Nothing.
                objects.Add(New ManagementObject(names.Select(Function(n) New PropertyData(If(r.Keys.FirstOrDefault(Function(k) String.Equals(k, n, StringComparison.OrdinalIgnoreCase)), n),
                                                                                        If(r.ContainsKey(n), r(n), Nothing))).ToList()))
            Next
            Return New ManagementObjectCollection(objects)
        End Function

        Private Shared Function Row(ParamArray nameValue As Object()) As Dictionary(Of String, Object)
            Dim r As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            For i = 0 To nameValue.Length - 1 Step 2
                r(CStr(nameValue(i))) = nameValue(i + 1)
            Next
            Return r
        End Function

        ' One object per physical processor ("physical id"), from its first logical processor's block.
        Private Shared Function Processors() As List(Of Dictionary(Of String, Object))
            Dim rows As New List(Of Dictionary(Of String, Object)), seen As New HashSet(Of String)
            For Each block In File.ReadAllText("/proc/cpuinfo").Split({vbLf & vbLf}, StringSplitOptions.RemoveEmptyEntries)
                Dim f As New Dictionary(Of String, String)
                For Each line In block.Split(CChar(vbLf))
                    Dim i = line.IndexOf(":"c)
                    If i > 0 Then f(line.Substring(0, i).Trim()) = line.Substring(i + 1).Trim()
                Next
                Dim id = If(f.ContainsKey("physical id"), f("physical id"), "0")
                If f.Count = 0 OrElse Not seen.Add(id) Then Continue For
                rows.Add(Row("ProcessorId", ProcessorId(f), "DeviceID", "CPU" & id,
                             "Name", If(f.ContainsKey("model name"), f("model name"), Nothing)))
            Next
            Return rows
        End Function

        ' As Windows builds it: CPUID leaf 1 EDX (feature flags) then EAX (signature), 8 hex digits each.
        Private Shared Function ProcessorId(f As Dictionary(Of String, String)) As String
            If Not f.ContainsKey("cpu family") Then Return Nothing ' no x86 CPUID on this processor
            Dim num = Function(k As String) If(f.ContainsKey(k), CInt(Val(f(k))), 0)
            Dim family = num("cpu family"), model = num("model")
            Dim baseFamily = Math.Min(family, 15)
            Dim extModel = If(baseFamily = 6 OrElse baseFamily = 15, model >> 4, 0)
            Dim eax = ((family - baseFamily) << 20) Or (extModel << 16) Or (baseFamily << 8) Or ((model And 15) << 4) Or (num("stepping") And 15)
            Dim flags As New HashSet(Of String)(If(f.ContainsKey("flags"), f("flags"), "").Split({" "c}, StringSplitOptions.RemoveEmptyEntries))
            Dim edx As Long = 0
            For bit = 0 To 31
                If flags.Contains(EdxFlags(bit)) Then edx = edx Or (1L << bit)
            Next
            Return edx.ToString("X8") & eax.ToString("X8")
        End Function

        ' Every interface; physical = has a "device" entry. With none (e.g. a container), the
        ' non-loopback interfaces with a non-zero address count as the physical ones.
        Private Shared Function Adapters() As List(Of Dictionary(Of String, Object))
            Dim nics = Directory.GetFileSystemEntries("/sys/class/net").OrderBy(Function(d) d).ToList()
            Dim mac = Function(d As String) If(File.Exists(Path.Combine(d, "address")), File.ReadAllText(Path.Combine(d, "address")).Trim().ToUpperInvariant(), "")
            Dim physical = nics.Where(Function(d) Directory.Exists(Path.Combine(d, "device"))).ToList()
            If physical.Count = 0 Then physical = nics.Where(Function(d) Path.GetFileName(d) <> "lo" AndAlso mac(d).Trim("0"c, ":"c) <> "").ToList()
            Return nics.Select(Function(d) Row("Name", Path.GetFileName(d), "MACAddress", If(mac(d).Trim("0"c, ":"c) = "", Nothing, mac(d)),
                                               "PhysicalAdapter", physical.Contains(d))).ToList()
        End Function

        ' The Windows folders have no Linux twin: WindowsDirectory and SystemDrive are the root "/",
        ' SystemDirectory is /usr/bin where the system's programs live. Linux has no service packs: 0.
        Private Shared Function OperatingSystems() As List(Of Dictionary(Of String, Object))
            Dim pretty = {"/etc/os-release", "/usr/lib/os-release"}.Where(Function(p) File.Exists(p)).SelectMany(Function(p) File.ReadAllLines(p)).
                FirstOrDefault(Function(l) l.StartsWith("PRETTY_NAME="))?.Substring(12).Trim(""""c, "'"c)
            Return New List(Of Dictionary(Of String, Object)) From {
                Row("Caption", pretty, "Version", File.ReadAllText("/proc/sys/kernel/osrelease").Trim(), "ServicePackMajorVersion", CUShort(0),
                    "WindowsDirectory", "/", "SystemDirectory", "/usr/bin", "SystemDrive", "/")}
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class ManagementObjectCollection
        Implements Collections.IEnumerable, IDisposable
        Private ReadOnly _items As List(Of ManagementObject)

        Friend Sub New(items As List(Of ManagementObject))
            _items = items
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property

        Public Function GetEnumerator() As Collections.IEnumerator Implements Collections.IEnumerable.GetEnumerator
            Return _items.GetEnumerator()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class ManagementObject
        Implements IDisposable
        Private ReadOnly _props As List(Of PropertyData)

        Friend Sub New(props As List(Of PropertyData))
            _props = props
        End Sub

        Public ReadOnly Property Properties As PropertyDataCollection
            Get
                Return New PropertyDataCollection(_props)
            End Get
        End Property

        Default Public ReadOnly Property Item(propertyName As String) As Object
            Get
                ' An unknown property name gives Nothing in this stub, unlike System.Management,
                ' whose indexer throws ManagementException.
                Return _props.FirstOrDefault(Function(p) String.Equals(p.Name, propertyName, StringComparison.OrdinalIgnoreCase))?.Value
            End Get
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class PropertyDataCollection
        Implements Collections.IEnumerable
        Private ReadOnly _items As List(Of PropertyData)

        Friend Sub New(items As List(Of PropertyData))
            _items = items
        End Sub

        Public Function GetEnumerator() As Collections.IEnumerator Implements Collections.IEnumerable.GetEnumerator
            Return _items.GetEnumerator()
        End Function
    End Class

    Public Class PropertyData
        Public ReadOnly Property Name As String
        Public ReadOnly Property Value As Object

        Friend Sub New(name As String, value As Object)
            Me.Name = name
            Me.Value = value
        End Sub
    End Class

End Namespace
