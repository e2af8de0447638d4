' Stand-in for System.Management (WMI), which Mono does not implement: the few Win32 classes the
' licence code reads, each value read from this machine (/proc, /sys, /etc/machine-id).
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

Public Class ManagementObjectSearcher
    Implements IDisposable
    Private ReadOnly m_ClassName As String

    ''' <summary>Only the class after "From" is used; a class not known here gives an empty collection.</summary>
    Public Sub New(ByVal queryString As String)
        m_ClassName = Regex.Match(queryString, "\bFrom\s+(\w+)", RegexOptions.IgnoreCase).Groups(1).Value
    End Sub

    Public Function [Get]() As ManagementObjectCollection
        Return Machine.Instances(m_ClassName)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class

Public Class ManagementObjectCollection
    Inherits List(Of ManagementObject)
End Class

Public Class ManagementObject
    Implements IDisposable
    Private ReadOnly m_Values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>A path such as "Win32_LogicalDisk.DeviceID='C:'"; the key after the class is not looked at.</summary>
    Public Sub New(ByVal objectPath As String)
        Dim found As ManagementObjectCollection = Machine.Instances(objectPath.Split("."c)(0))
        If found.Count > 0 Then m_Values = found(0).m_Values
    End Sub

    Friend Sub New(ByVal ParamArray namesAndValues As String())
        For i As Integer = 0 To namesAndValues.Length - 2 Step 2
            m_Values(namesAndValues(i)) = namesAndValues(i + 1)
        Next
    End Sub

    ''' <summary>A property the class does not have throws, as WMI's "Not found" does.</summary>
    Default Public ReadOnly Property Item(ByVal propertyName As String) As Object
        Get
            Return m_Values(propertyName)
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class

Friend Module Machine
    Private Declare Function readlink Lib "libc" (ByVal linkPath As String, ByVal buffer As Byte(), ByVal size As IntPtr) As IntPtr

    Friend Function Instances(ByVal className As String) As ManagementObjectCollection
        Dim found As New ManagementObjectCollection
        Select Case className.ToLowerInvariant()
            Case "win32_processor"
                found.Add(New ManagementObject("ProcessorID", ProcessorID()))
            Case "win32_networkadapter"
                For Each folder As String In Safe(Function() (From f In Directory.GetDirectories("/sys/class/net") Where Path.GetFileName(f) <> "lo" Order By f).ToArray(), New String() {})
                    Dim device As String = Path.Combine(folder, "device")
                    found.Add(New ManagementObject("MacAddress", ReadText(Path.Combine(folder, "address")).ToUpperInvariant(),
                        "AdapterType", If(ReadText(Path.Combine(folder, "type")) = "1", "Ethernet 802.3", ""),
                        "Manufacturer", LinkName(Path.Combine(device, "driver")),
                        "PNPDeviceID", If(Directory.Exists(device), (LinkName(Path.Combine(device, "subsystem")) & "\" & LinkName(device)).ToUpperInvariant(), "ROOT\NET\" & Path.GetFileName(folder))))
                Next
            Case "win32_baseboard"
                found.Add(New ManagementObject("SerialNumber", ReadText("/sys/class/dmi/id/board_serial")))
            Case "win32_bios"
                found.Add(New ManagementObject("SerialNumber", ReadText("/sys/class/dmi/id/product_serial")))
            Case "win32_logicaldisk"
                found.Add(New ManagementObject("VolumeSerialNumber", Left(ReadText("/etc/machine-id"), 8).ToUpperInvariant()))
        End Select
        Return found
    End Function

    ''' <summary>vendor_id, cpu family, model and stepping of the first processor, joined by "-".</summary>
    Private Function ProcessorID() As String
        Dim parts As New List(Of String)
        For Each line As String In ReadText("/proc/cpuinfo").Split(ControlChars.Lf)
            If line.Trim() = "" Then Exit For
            Dim colon As Integer = line.IndexOf(":"c)
            If colon > 0 AndAlso Array.IndexOf({"vendor_id", "cpu family", "model", "stepping"}, line.Substring(0, colon).Trim()) >= 0 Then parts.Add(line.Substring(colon + 1).Trim())
        Next
        Return String.Join("-", parts)
    End Function

    Private Function ReadText(ByVal fileName As String) As String
        Return Safe(Function() File.ReadAllText(fileName).Trim(), "")
    End Function

    Private Function LinkName(ByVal linkPath As String) As String
        Dim buffer(4095) As Byte
        Dim length As Integer = Safe(Function() readlink(linkPath, buffer, New IntPtr(buffer.Length)).ToInt32(), -1)
        Return If(length > 0, Path.GetFileName(Encoding.UTF8.GetString(buffer, 0, length)), "")
    End Function

    ''' <summary>What getValue gives, or fallback when it throws (a file or folder missing or unreadable).</summary>
    Private Function Safe(Of T)(ByVal getValue As Func(Of T), ByVal fallback As T) As T
        Try
            Return getValue()
        Catch ex As Exception
            Return fallback
        End Try
    End Function
End Module
