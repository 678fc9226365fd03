<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test gets a fresh random temp folder and points the shared log and lock paths into it;
''' tests run one at a time because those paths are shared.
''' </summary>
Public Class CommonTests
    Implements IDisposable
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()
        Directory.CreateDirectory(Folder)
        Paths.LogFile = Path.Combine(Folder, "test.log")
        Paths.LockFile = Path.Combine(Folder, "test.lock")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The recursive delete removes everything a test wrote, including files that the code
        ' under test created there.
        Directory.Delete(Folder, True)
    End Sub

    <Fact>
    Public Sub FormatFileSizeDividesFromAThousand()
        ' 1536 / 1024 = 1.5 gives "1.5 KB"; 1000 is already shown in KB although it is below 1024,
        ' as 0.9765625 rounded to "0.98"; negative sizes stay in bytes.
        Assert.Equal("1.5 KB", FormatFileSize(1536))
        Assert.Equal("0.98 KB", FormatFileSize(1000))
        Assert.Equal("-2048 bytes", FormatFileSize(-2048))
    End Sub

    <Fact>
    Public Sub GetVersionIsMajorMinorBuild()
        Dim version = GetType(MainForm).Assembly.GetName().Version
        Assert.Equal(version.Major & "." & version.Minor & "." & version.Build, GetVersion())
    End Sub

    <Fact>
    Public Sub IsFileLockedOnlyWhileHeldWithoutSharing()
        Dim target = Path.Combine(Folder, "held.txt")
        ' A file that does not exist counts as not locked.
        Assert.False(IsFileLocked(target))
        Using held As New FileStream(target, FileMode.Create, FileAccess.ReadWrite, FileShare.None)
            Assert.True(IsFileLocked(target))
        End Using
    End Sub

    <Fact>
    Public Sub WriteLogAppendsAndReadLogFileTrims()
        WriteLog("backup started")
        Assert.Contains("backup started", ReadLogFile(Paths.LogFile))

        Dim missing = Path.Combine(Folder, "missing.log")
        Assert.Equal("", ReadLogFile(missing))
        ' Reading a missing log creates it empty rather than failing.
        Assert.True(File.Exists(missing))

        Dim longLog = Path.Combine(Folder, "long.log")
        File.WriteAllLines(longLog, Enumerable.Range(0, 1200).Select(Function(i) "line " & i))
        ReadLogFile(longLog)
        Dim lines = File.ReadAllLines(longLog)
        Assert.Equal(260, lines.Length)
        Assert.Equal("line 940", lines.First())
        Assert.Equal("line 1199", lines.Last())
    End Sub

    <Fact>
    Public Sub WriteFileHashWritesTheSha256OfTheFirst102400Bytes()
        Dim source = Path.Combine(Folder, "source.bin")
        Dim target = Path.Combine(Folder, "target.txt")
        Dim bytes = Enumerable.Range(0, 150000).Select(Function(i) CByte(i Mod 251)).ToArray()
        Using sha = Security.Cryptography.SHA256.Create()
            ' Length 0 checks the hash of an empty file; 150000 checks that only the first 102400
            ' bytes are hashed, while another stream holds the file open for reading and writing.
            For Each length In {0, 150000}
                File.WriteAllBytes(source, bytes.Take(length).ToArray())
                Using held As New FileStream(source, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)
                    WriteFileHash(source, target)
                End Using
                Dim expected = BitConverter.ToString(sha.ComputeHash(bytes, 0, Math.Min(length, 102400))).Replace("-", "").ToLower()
                Assert.Equal({expected}, File.ReadAllLines(target))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub LockFileBlocksOnlyWhileFresh()
        Assert.True(CheckLockFile())
        CreateLockFile()
        Assert.False(CheckLockFile())
        ' A lock file last written 11 seconds ago counts as stale: the check passes and deletes
        ' it.
        File.SetLastWriteTimeUtc(Paths.LockFile, DateTime.UtcNow.AddSeconds(-11))
        Assert.True(CheckLockFile())
        Assert.False(File.Exists(Paths.LockFile))
    End Sub

    <Fact>
    Public Sub RefreshDrivesSkipsDiscsAndRepeatsAndIsLocalDriveMatchesDevices()
        ' Y: has WMI drive type 5 (a disc) and is skipped, the second X: row repeats the first,
        ' and Z: with type 2 is kept.
        Dim rows = {New ManagementObject("X:", "Data", 3),
                    New ManagementObject("Y:", "Disc", 5),
                    New ManagementObject("X:", "Data", 3),
                    New ManagementObject("Z:", "Backup", 2)}
        ManagementObjectSearcher.TestDisks.AddRange(rows)
        Try
            RefreshDrives()
            Assert.Equal("X:, Data", Drives("X:, Data"))
            Assert.Contains("Z:, Backup", Drives.Keys)
            Assert.DoesNotContain("Y:, Disc", Drives.Keys)
            Assert.True(IsLocalDrive("X:\Data"))
            Assert.False(IsLocalDrive("W:\Data"))
            ' A bare "X" does not match the device "X:".
            Assert.False(IsLocalDrive("X"))
        Finally
            ' Clearing the shared static list keeps these rows out of later tests.
            ManagementObjectSearcher.TestDisks.Clear()
        End Try
    End Sub

    <Fact>
    Public Sub PingHostAnswersOnlyForAHostThatAnswers()
        Assert.True(PingHost("localhost"))
        ' .invalid is a reserved top-level domain, so this name never resolves.
        Assert.False(PingHost("no-such-host.invalid"))
    End Sub
End Class
