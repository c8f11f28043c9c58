Option Strict Off
Option Explicit On

' Stand-in for System.Management (WMI), which Mono lacks, and for the Windows call
' GetVolumeInformation (kernel32): a plain description of this machine's one disk (a device) and
' its volume C:. The numbers are derived from /etc/machine-id, so they are stable on one machine and
' differ between machines. They are only numbers; nothing here makes a key valid.
Namespace Global.System.Management

    Friend Module ThisMachine
        ' Eight hex digits of the machine id, from the given position.
        Public Function IdPart(ByVal start As Integer) As UInteger
            Dim id As String = ""
            For Each f In {"/etc/machine-id", "/var/lib/dbus/machine-id"}
                If IO.File.Exists(f) Then id = IO.File.ReadAllText(f).Trim
                If id.Length >= 16 Then Exit For
            Next
            If id.Length < 16 Then id = (CUInt(Environment.MachineName.GetHashCode And &H7FFFFFFF)).ToString("x8") & "00000000"
            Return Convert.ToUInt32(id.Substring(start, 8), 16)
        End Function

        Public Function DiskSignature() As UInteger
            Return IdPart(0)
        End Function

        Public Function VolumeSerial() As UInteger
            Return IdPart(8)
        End Function
    End Module

    ' A WMI query; this machine answers "SELECT * FROM Win32_DiskDrive" with its one disk (Index 0).
    Public Class ManagementObjectSearcher
        Private ReadOnly _query As String

        Public Sub New(ByVal queryString As String)
            _query = queryString
        End Sub

        Public Function [Get]() As ManagementObjectCollection
            Dim items As New List(Of ManagementObject)
            If _query.IndexOf("Win32_DiskDrive", StringComparison.OrdinalIgnoreCase) >= 0 Then
                Dim disk As New ManagementObject("Win32_DiskDrive.Index=0")
                disk.Properties("Index") = CUInt(0)
                disk.Properties("Signature") = ThisMachine.DiskSignature
                items.Add(disk)
            End If
            Return New ManagementObjectCollection(items)
        End Function
    End Class

    Public Class ManagementObjectCollection
        Implements IEnumerable

        Private ReadOnly _items As List(Of ManagementObject)

        Friend Sub New(ByVal items As List(Of ManagementObject))
            _items = items
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _items.GetEnumerator
        End Function
    End Class

    ' One WMI object; New ManagementObject("Win32_LogicalDisk.DeviceID=""C:""") and Get() give the
    ' volume's VolumeSerialNumber (eight hex digits).
    Public Class ManagementObject
        Private ReadOnly _path As String
        Friend ReadOnly Properties As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Public Sub New(ByVal path As String)
            _path = path
        End Sub

        Public Sub [Get]()
            If _path.StartsWith("Win32_LogicalDisk", StringComparison.OrdinalIgnoreCase) Then
                Properties("VolumeSerialNumber") = ThisMachine.VolumeSerial.ToString("X8")
            End If
        End Sub

        Default Public ReadOnly Property Item(ByVal propertyName As String) As Object
            Get
                Dim v As Object = Nothing
                Properties.TryGetValue(propertyName, v)
                Return v
            End Get
        End Property
    End Class

    ' GetVolumeInformation (kernel32): for the volume C: it gives the serial number and returns
    ' nonzero (success); for another root it returns 0.
    Public Module VolumeInformation
        Public Function GetVolumeInformation(ByVal lpRootPathName As String, ByRef lpVolumeNameBuffer As String,
                                             ByVal nVolumeNameSize As Integer, ByRef lpVolumeSerialNumber As Integer,
                                             ByRef lpMaximumComponentLength As Integer, ByRef lpFileSystemFlags As Integer,
                                             ByRef lpFileSystemNameBuffer As String, ByVal nFileSystemNameSize As Integer) As Integer
            If Not lpRootPathName.Trim.ToUpperInvariant.StartsWith("C:") Then Return 0
            lpVolumeNameBuffer = ""
            lpVolumeSerialNumber = CInt(CLng(ThisMachine.VolumeSerial) - If(ThisMachine.VolumeSerial > Integer.MaxValue, 4294967296L, 0L))
            lpMaximumComponentLength = 255
            lpFileSystemFlags = 0
            lpFileSystemNameBuffer = ""
            Return 1
        End Function
    End Module

End Namespace
