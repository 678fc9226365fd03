' Stand-in for WMI's System.Management (Mono's throws NotImplementedException from Get): the
' Win32_LogicalDisk rows are this machine's drives from System.IO.DriveInfo, whose DriveType
' numbers are WMI's, plus the rows that a test adds through TestDisks.
Imports System.Collections.Generic
Imports System.IO

Namespace System.Management
Public Class ManagementObject
    Private ReadOnly Properties As New Dictionary(Of String, Object)
    Public Sub New(deviceId As String, volumeName As String, driveType As Integer)
        Properties("DeviceID") = deviceId
        Properties("VolumeName") = volumeName
        Properties("DriveType") = driveType
    End Sub
    Default Public ReadOnly Property Item(name As String) As Object
        Get
            Return Properties(name)
        End Get
    End Property
End Class

Public Class ManagementObjectCollection
    Inherits List(Of ManagementObject)
End Class

Public Class ManagementObjectSearcher
    ''' <summary>Rows that tests add after this machine's drives.</summary>
    Public Shared ReadOnly TestDisks As New List(Of ManagementObject)
    Public Sub New(query As String)
    End Sub
    Public Function [Get]() As ManagementObjectCollection
        Dim disks As New ManagementObjectCollection
        For Each drive In DriveInfo.GetDrives()
            disks.Add(New ManagementObject(drive.Name, drive.VolumeLabel, drive.DriveType))
        Next
        disks.AddRange(TestDisks)
        Return disks
    End Function
End Class
End Namespace
