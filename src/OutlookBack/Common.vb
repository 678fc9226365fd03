' Shared state and helpers used across the program: option, config, path, drive, task and user
' objects live here as module fields and are created when the module first loads. WriteLog appends
' timestamped lines to Paths.LogFile and swallows its own errors, so the catch blocks of the other
' helpers can call it. The lock file is judged by its last write time, not its content:
' CreateLockFile must be called again within every 10 seconds, or CheckLockFile treats the lock as
' stale, deletes it and reports it free. Drive lists and drive checks both query WMI through the
' same StringTable query.
Imports System.IO
Imports System.Management
Imports System.Net
Imports System.Reflection
Imports System.Security.AccessControl
Imports System.Security.Cryptography
Imports System.Text
Imports System.Web
Imports Alphaleonis.Win32
Imports App.Strings

Namespace OutlookBack
Module Common
    ''' <summary>
    ''' Auto lets the runtime choose the Unicode or ANSI entry point; the token returned ByRef is an
    ''' OS handle that CloseHandle releases.
    ''' </summary>
    Declare Auto Function LogonUser Lib "advapi32.dll" (ByVal userName As String, ByVal domain As String, ByVal password As String, ByVal logonType As Integer, ByVal logonProvider As Integer, ByRef token As IntPtr) As Boolean
    Declare Auto Function CloseHandle Lib "kernel32.dll" (ByVal handle As IntPtr) As Boolean
    Public Options As New Dictionary(Of String, String)
    Public Config As New AppConfig
    Public Paths As New AppPaths
    ''' <summary>
    ''' RefreshDrives stores the same display string as both key and value.
    ''' </summary>
    Public Drives As New Dictionary(Of String, String)
    Public Tasks As New TaskManager
    Public User As New UserInfo
    ''' <summary>
    ''' Evaluated once, when the module initialises, from the folder of the running assembly.
    ''' </summary>
    Public AppDirectory As String = System.IO.Path.GetDirectoryName(
Assembly.GetExecutingAssembly.Location)

    Public Function GetVersion()
        Dim parts = My.Application.Info.Version.ToString.Split(New Char() {CChar(".")})
        Return parts(0) + StringTable.VersionSeparator() + parts(1) + StringTable.VersionSeparator() + parts(2)
    End Function
    ''' <summary>
    ''' Opening with FileShare.None fails while any other handle is open on the file. Any exception,
    ''' including access denied, is reported as locked, and a missing file counts as unlocked.
    ''' </summary>
    Public Function IsFileLocked(ByVal path As String) As Boolean
        If Not File.Exists(path) Then
            Return False
        End If
        Try
            Using stream = New FileStream(path, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
            End Using
        Catch ex As Exception
            Return True
        End Try
        Return False
    End Function
    Public Sub WriteLog(message As String)
        ' Every failure is skipped so logging never throws, even when it is called from inside a
        ' catch block.
        On Error Resume Next
        Using writer As StreamWriter = File.AppendText(Paths.LogFile)
            Call writer.WriteLine(StringTable.LogLineFormat(), Date.Now.ToLongTimeString, Date.Now.ToLongDateString, message)
        End Using
    End Sub

    ''' <summary>
    ''' The source is opened through the AlphaFS BackupFileStream with read-data rights and
    ''' ReadWrite sharing, and the target is overwritten (FileMode.Create) with one line of hex.
    ''' Exceptions propagate to the caller; otherwise the result is always True.
    ''' </summary>
    Public Function WriteFileHash(ByVal sourcePath As String, ByVal targetPath As String)
        Using source = New Filesystem.BackupFileStream(sourcePath, FileMode.Open, FileSystemRights.ReadData,
                                        FileShare.ReadWrite)
            Using target = New System.IO.FileStream(targetPath, FileMode.Create, FileAccess.Write, FileShare.ReadWrite)
                Using writer As StreamWriter = New StreamWriter(target)
                    Using buffer As BufferedStream = New BufferedStream(source, 102400)
                        Using reader As BinaryReader = New BinaryReader(buffer)
                            Using hash As SHA256 = SHA256.Create()
                                ' ReadBytes takes at most 102400 bytes in one call. A shorter file
                                ' gives all its bytes, and an empty file the hash of no bytes.
                                Call writer.WriteLine(BytesToHex(hash, reader.ReadBytes(102400)))
                            End Using
                        End Using
                    End Using
                End Using
            End Using
        End Using
        Return True
    End Function

    ''' <summary>
    ''' Hashes the data, then formats each digest byte with HexFormat; SHA256 gives 32 bytes, so 32
    ''' pieces are joined.
    ''' </summary>
    Private Function BytesToHex(ByVal algorithm As HashAlgorithm, ByVal data As Byte()) As String
        Dim builder As New StringBuilder()
        data = algorithm.ComputeHash(data)
        For i As Integer = 0 To data.Length - 1
            Call builder.Append(data(i).ToString(StringTable.HexFormat()))
        Next
        Return builder.ToString()
    End Function

    ''' <summary>
    ''' Creates a missing log file, trims it when it has more than maxLines lines, then returns its
    ''' whole text. Errors are skipped by On Error Resume Next, so a failed read leaves the empty
    ''' text.
    ''' </summary>
    Public Function ReadLogFile(ByVal path As String, Optional ByVal maxLines As Integer = 1000)
        On Error Resume Next
        If Not File.Exists(path) Then
            Call File.WriteAllText(path, StringTable.EmptyText())
        End If

        Dim lineCount As Integer = File.ReadAllLines(path).Length
        If lineCount > maxLines Then
            ' Drops the oldest maxLines - 60 lines: with the default 1000 and a 1500-line file,
            ' 940 go and 560 stay; with 1001 lines, 61 stay.
            Dim removeCount = maxLines - 60
            Dim lines = New List(Of String)(File.ReadAllLines(path))
            lines.RemoveRange(0, removeCount)
            File.WriteAllLines(path, lines.ToArray())
        End If

        Dim text As String = StringTable.EmptyText()
        If File.Exists(path) Then
            text = File.ReadAllText(path)
        End If
        Return text
    End Function

    ''' <summary>
    ''' Writes UTC milliseconds since the Unix epoch. Writing also refreshes the last write time
    ''' that CheckLockFile reads. Errors are logged and the result is still True.
    ''' </summary>
    Public Function CreateLockFile()
        Try
            If Not File.Exists(Paths.LockFile) Then
                Call File.Create(Paths.LockFile).Dispose()
            End If
            Call File.WriteAllText(Paths.LockFile,
                                   CLng(DateTime.UtcNow().Subtract(
                New DateTime(1970, 1, 1)).TotalMilliseconds))
        Catch ex As Exception
            WriteLog(StringTable.LockFileError() + ex.Message)
        End Try
        Return True
    End Function

    Public Function DeleteLockFile()
        On Error Resume Next
        Call File.Delete(Paths.LockFile)
    End Function

    ''' <summary>
    ''' True means the lock is free. Only a lock written within the last 10 seconds gives False:
    ''' written 4 s ago gives False, while 11 s ago the file is deleted and the result is True. An
    ''' error while reading the time is logged and also ends in deletion.
    ''' </summary>
    Public Function CheckLockFile()
        If Not File.Exists(Paths.LockFile) Then
            Return True
        End If
        Try
            ' Both times are truncated to whole seconds since the epoch. A write time in the
            ' future gives a negative difference and so False.
            Dim nowSeconds = CLng(DateTime.UtcNow().Subtract(New DateTime(1970, 1, 1)).TotalSeconds())
            Dim writtenSeconds = CLng(File.GetLastWriteTimeUtc(Paths.LockFile).Subtract(New DateTime(1970, 1, 1)).TotalSeconds())
            If nowSeconds - writtenSeconds <= 10 Then
                Return False
            End If
        Catch ex As Exception
            WriteLog(StringTable.LockCheckError() + ex.Message)
        End Try
        Call DeleteLockFile()
        Return True
    End Function

    ''' <summary>
    ''' Posts a form-encoded body of version, user id, title with message, and OS version with
    ''' bitness, each value URL-encoded. Any network error is ignored, and the dialog is shown
    ''' either way.
    ''' </summary>
    Public Function SendErrorReport(ByVal title As String, ByVal message As String)
        Try
            Dim request = CType(WebRequest.Create(StringTable.ReportUrl()), HttpWebRequest)
            Dim postData As String = StringTable.ReportVersionKey() & GetVersion() & StringTable.ReportUserKey() & HttpUtility.UrlEncode(User.UserId) & StringTable.ReportMessageKey() _
                    & HttpUtility.UrlEncode(title & StringTable.ReportMessageSeparator() & message) _
                    & StringTable.ReportSystemKey() & HttpUtility.UrlEncode(Environment.OSVersion.VersionString & StringTable.SystemSeparator() & If(Environment.Is64BitOperatingSystem, StringTable.Text64Bit(), StringTable.Text32Bit()))

            Dim data As Byte() = Encoding.UTF8.GetBytes(postData)
            ' The 1000 ms limit applies to GetRequestStream and GetResponse.
            request.Timeout = 1000
            request.UserAgent = StringTable.ReportUserAgent()
            request.Method = StringTable.ReportMethod()
            request.ContentType = StringTable.ReportContentType()
            ' Set from the UTF-8 byte count, which can exceed the character count, before the body
            ' is written.
            request.ContentLength = data.Length
            Using requestStream = request.GetRequestStream()
                Call requestStream.Write(data, 0, data.Length)
            End Using
            Using response = CType(request.GetResponse(), HttpWebResponse)
                Using reader = New StreamReader(response.GetResponseStream())
                    ' The response body is read and discarded.
                    Call reader.ReadToEnd()
                End Using
            End Using
        Catch
        End Try
        Dim dialog As New MessageDialog()
        dialog.CaptionLabel.Text = title
        dialog.MessageLabel.Text = message
        dialog.ShowDialog()
        Return True
    End Function

    ''' <summary>
    ''' Rebuilds Drives from the WMI disks, skipping CD-ROM drives and disks without a device id. An
    ''' error stops the loop, leaves the entries added so far and is logged.
    ''' </summary>
    Public Sub RefreshDrives()
        Try
            Drives.Clear()
            Dim searcher As New ManagementObjectSearcher(StringTable.LogicalDiskQuery())
            Dim disks As ManagementObjectCollection = searcher.Get
            For Each disk As ManagementObject In disks
                ' Compares the WMI value with the numeric value of System.IO.DriveType.CDRom,
                ' which is 5.
                If CInt(disk.Item(StringTable.DriveTypeProperty())) = DriveType.CDRom Then
                    Continue For
                End If
                ' Checked first because Dictionary.Add throws on a duplicate key, and that
                ' exception would end the whole loop through the catch.
                If Drives.ContainsKey(disk.Item(StringTable.DeviceIdProperty()) & StringTable.DriveLabelSeparator() & disk.Item(StringTable.DriveLabelProperty()) &
                                         StringTable.DriveLabelSuffix()) Then
                    Continue For
                End If
                If disk.Item(StringTable.DeviceIdProperty()) Is Nothing Then
                    Continue For
                Else
                    Drives.Add(disk.Item(StringTable.DeviceIdProperty()) & StringTable.DriveLabelSeparator() & disk.Item(StringTable.DriveLabelProperty()) &
                                    StringTable.DriveLabelSuffix(), disk.Item(StringTable.DeviceIdProperty()) & StringTable.DriveLabelSeparator() & disk.Item(StringTable.DriveLabelProperty()) & StringTable.DriveLabelSuffix())
                End If
            Next
        Catch ex As Exception
            WriteLog(StringTable.DriveListError() & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Compares the first two characters of the path, such as "C:" from "C:\Data", with each disk's
    ''' device id. A path shorter than two characters makes Substring throw, which gives False.
    ''' </summary>
    Public Function IsLocalDrive(ByVal path As String)
        Try
            Dim searcher As New ManagementObjectSearcher(StringTable.LogicalDiskQuery())
            Dim drive = path.Substring(0, 2)
            Dim disks As ManagementObjectCollection = searcher.Get
            For Each disk As ManagementObject In disks
                If (disk.Item(StringTable.DeviceIdProperty()) = drive) Then
                    Return True
                End If
            Next
        Catch
            Return False
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Returns the result of the ping; an exception, for example from a host name that cannot be
    ''' resolved, gives False.
    ''' </summary>
    Public Function PingHost(ByVal host As String)
        Try
            If My.Computer.Network.Ping(host) Then
                Return True
            End If
        Catch
            Return False
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Divides by 1024 while the integer part is 1000 or more: 1536 gives 1.5 at index 1 (KB), and
    ''' 1000 gives 0.98 KB. Indexes past 8 get UnitUnknown. The arithmetic is in Single precision.
    ''' </summary>
    Public Function FormatFileSize(ByVal size As Long) As String
        Dim unitIndex = 0
        Dim unit As String = StringTable.EmptyText()
        Dim value As Single = size
        ' Int truncates toward zero, so negative sizes stop at once with index 0.
        Do While Not (Int(value) < 1000)
            unitIndex += 1
            value /= 1024
        Loop
        value = Math.Round(value, 2)
        Select Case unitIndex
            Case 0
                unit = StringTable.UnitBytes()
            Case 1
                unit = StringTable.UnitKB()
            Case 2
                unit = StringTable.UnitMB()
            Case 3
                unit = StringTable.UnitGB()
            Case 4
                unit = StringTable.UnitTB()
            Case 5
                unit = StringTable.UnitPB()
            Case 6
                unit = StringTable.UnitEB()
            Case 7
                unit = StringTable.UnitZB()
            Case 8
                unit = StringTable.UnitYB()
            Case Else
                unit = StringTable.UnitUnknown()
        End Select
        Return Format(value, StringTable.SizeFormat()) + StringTable.SizeUnitSeparator() + unit
    End Function
End Module
End Namespace
