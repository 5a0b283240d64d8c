' Stand-in for the Windows WMI service (the "winmgmts:" moniker of GetObject, and System.Management's
' ManagementObjectSearcher), which Mono has not. A global Module, so that a GetObject call in a project
' that references this library finds it before Microsoft.VisualBasic's. Only the three classes the
' callers read are answered, from this machine.
Imports System.IO
Imports System.Linq

Public Module Wmi_GetObject
    Public Function GetObject(Optional ByVal PathName As String = Nothing, Optional ByVal [Class] As String = Nothing) As Object
        If PathName IsNot Nothing AndAlso PathName.StartsWith("winmgmts:", StringComparison.OrdinalIgnoreCase) Then Return New WmiService
        Return Microsoft.VisualBasic.Interaction.GetObject(PathName, [Class])
    End Function
End Module

Public Class WmiService
    Public Function InstancesOf(ByVal ClassName As String) As Object()
        Select Case ClassName.ToLowerInvariant()
            Case "win32_baseboard" : Return {New Win32_BaseBoard}
            Case "win32_processor" : Return Processors()
            Case "win32_bios" : Return {New Win32_BIOS}
        End Select
        Throw New ArgumentException("Class not found: " & ClassName)
    End Function

    ''' <summary>Answers "Select * from &lt;class&gt;".</summary>
    Public Function ExecQuery(ByVal Query As String) As Object()
        Return InstancesOf(Query.Trim().Split(" "c).Last())
    End Function

    ' One item per physical processor of /proc/cpuinfo.
    Private Shared Function Processors() As Object()
        Dim blocks = File.ReadAllText("/proc/cpuinfo").Split({vbLf & vbLf}, StringSplitOptions.RemoveEmptyEntries)
        Return blocks.Select(Function(b) New Win32_Processor(b)).GroupBy(Function(p) p.PhysicalId).Select(Function(g) CObj(g.First())).ToArray()
    End Function
End Class

Public Class Win32_BaseBoard
    ''' <summary>The board serial of the firmware tables, else the machine id.</summary>
    Public ReadOnly Property SerialNumber As String
        Get
            Return Serial("/sys/class/dmi/id/board_serial")
        End Get
    End Property

    ''' <summary>The given file of the firmware tables, else the machine id.</summary>
    Friend Shared Function Serial(ByVal firmwareFile As String) As String
        For Each f In {firmwareFile, "/etc/machine-id"}
            Try
                Dim s As String = File.ReadAllText(f).Trim()
                If s.Length > 0 Then Return s
            Catch ex As Exception
            End Try
        Next
        Return ""
    End Function
End Class

Public Class Win32_BIOS
    ''' <summary>The system serial of the firmware tables, else the machine id.</summary>
    Public ReadOnly Property SerialNumber As String
        Get
            Return Win32_BaseBoard.Serial("/sys/class/dmi/id/product_serial")
        End Get
    End Property
End Class

Public Class Win32_Processor
    Private Shared ReadOnly EdxFlags As String() = {"fpu", "vme", "de", "pse", "tsc", "msr", "pae", "mce", "cx8", "apic", "", "sep", "mtrr", "pge", "mca", "cmov", "pat", "pse36", "psn", "clflush", "", "dts", "acpi", "mmx", "fxsr", "sse", "sse2", "ss", "ht", "tm", "ia64", "pbe"}
    Public ReadOnly PhysicalId As String
    ''' <summary>As Windows gives it: the CPUID feature bits (EDX) and signature (EAX) in hexadecimal.</summary>
    Public ReadOnly ProcessorId As String

    Public Sub New(ByVal block As String)
        Dim v = block.Split(ChrW(10)).Where(Function(l) l.Contains(":")).ToDictionary(Function(l) l.Split(":"c)(0).Trim(), Function(l) l.Substring(l.IndexOf(":"c) + 1).Trim(), StringComparer.Ordinal)
        Dim num = Function(k As String) If(v.ContainsKey(k), CInt(Val(v(k))), 0)
        PhysicalId = If(v.ContainsKey("physical id"), v("physical id"), "0")
        Dim fam = num("cpu family"), model = num("model")
        Dim eax As Integer = num("stepping") Or (model And &HF) << 4 Or Math.Min(fam, 15) << 8 Or (model >> 4) << 16 Or Math.Max(fam - 15, 0) << 20
        Dim flags = If(v.ContainsKey("flags"), v("flags").Split(" "c), New String() {})
        Dim edx As UInteger = 0
        For i = 0 To 31
            If EdxFlags(i).Length > 0 AndAlso flags.Contains(EdxFlags(i)) Then edx = edx Or (1UI << i)
        Next
        ProcessorId = edx.ToString("X8") & eax.ToString("X8")
    End Sub
End Class

Namespace System.Management
    ''' <summary>Answers "SELECT … FROM &lt;class&gt;" through the WMI stand-in.</summary>
    Public Class ManagementObjectSearcher
        Private ReadOnly Query As String

        Public Sub New(ByVal queryString As String)
            Query = queryString
        End Sub

        Public Function [Get]() As ManagementObject()
            Return New WmiService().ExecQuery(Query).Select(Function(o) New ManagementObject(o)).ToArray()
        End Function
    End Class

    Public Class ManagementObject
        Private ReadOnly Instance As Object

        Friend Sub New(ByVal instance As Object)
            Me.Instance = instance
        End Sub

        Default Public ReadOnly Property Item(ByVal propertyName As String) As Object
            Get
                Return CallByName(Instance, propertyName, CallType.Get)
            End Get
        End Property
    End Class
End Namespace
