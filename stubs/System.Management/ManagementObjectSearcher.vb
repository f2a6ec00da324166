' Stand-in for System.Management (WMI): answers RegClass.FindID's Win32_DiskDrive query from this
' machine's /sys/block, one object per fixed disk, with "signature" (MBR disk signature) and
' "serialnumber"; Nothing where a value is not to be had.
Imports System.Collections.Generic
Imports System.IO

Namespace System.Management

    Public Class ManagementObjectSearcher
        Private ReadOnly query As String

        Public Sub New(ByVal query As String)
            Me.query = query
        End Sub

        Public Function [Get]() As ManagementObject()
            Dim disks As New List(Of ManagementObject)
            ' Any other WMI class yields no objects here, and the rest of the query, such as a
            ' WHERE clause or a property list, is ignored, so every fixed disk is returned.
            If query.IndexOf("Win32_DiskDrive", StringComparison.OrdinalIgnoreCase) < 0 Then Return disks.ToArray()
            For Each dir As String In Directory.GetDirectories("/sys/block")
                Dim name As String = Path.GetFileName(dir)
                If name.StartsWith("loop") OrElse name.StartsWith("ram") OrElse name.StartsWith("zram") Then Continue For
                ' Removable disks are skipped here, although Win32_DiskDrive also lists them.
                If ReadText(Path.Combine(dir, "removable")) <> "0" Then Continue For
                Dim disk As New ManagementObject()
                disk.values("signature") = ReadSignature("/dev/" & name)
                Dim serial As String = ReadText(Path.Combine(dir, "serial"))
                If serial Is Nothing Then serial = ReadText(Path.Combine(dir, "device/serial"))
                disk.values("serialnumber") = serial
                disks.Add(disk)
            Next
            Return disks.ToArray()
        End Function

        Private Shared Function ReadText(ByVal file As String) As String
            If Not IO.File.Exists(file) Then Return Nothing
            Dim text As String = IO.File.ReadAllText(file).Trim()
            Return If(text = "", Nothing, text)
        End Function

        ' The 32-bit disk signature is stored little-endian at byte 440 of the master boot record.
        Private Shared Function ReadSignature(ByVal device As String) As Object
            Try
                Using fs As New FileStream(device, FileMode.Open, FileAccess.Read)
                    Dim b(3) As Byte
                    fs.Seek(440, SeekOrigin.Begin)
                    If fs.Read(b, 0, 4) < 4 Then Return Nothing
                    Return CUInt(b(0)) Or (CUInt(b(1)) << 8) Or (CUInt(b(2)) << 16) Or (CUInt(b(3)) << 24)
                End Using
            Catch ex As Exception
                Return Nothing
            End Try
        End Function
    End Class

    Public Class ManagementObject
        Friend ReadOnly values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Dim value As Object = Nothing
                ' An unknown property name gives Nothing here, whereas WMI throws
                ' ManagementException.
                values.TryGetValue(name, value)
                Return value
            End Get
        End Property
    End Class

End Namespace
