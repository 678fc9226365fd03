Namespace App.Strings
''' <summary>
''' The program's strings, one function each. ReportUrl is read from the ReportUrl setting of App.config.
''' Under Mono, HttpUtility's first use swaps ConfigurationManager.AppSettings for those of a web.config,
''' so the setting is read from the program's own config file.
''' </summary>
Public Module StringTable
    ''' <summary>
    ''' Goes through OpenExeConfiguration rather than AppSettings for the reason given above; if the
    ''' ReportUrl key is absent, the Settings indexer returns Nothing and reading Value throws
    ''' NullReferenceException.
    ''' </summary>
    Public Function ReportUrl() As String
        Return Configuration.ConfigurationManager.OpenExeConfiguration(Configuration.ConfigurationUserLevel.None).AppSettings.Settings("ReportUrl").Value
    End Function
    Public Function VersionSeparator() As String
        Return "."
    End Function
    Public Function LogLineFormat() As String
        ' A composite format whose second argument is printed first: String.Format with "a", "b"
        ' and "c" gives "[b a] c".
        Return "[{1} {0}] {2}"
    End Function
    Public Function HexFormat() As String
        ' A standard numeric format for two lowercase hex digits, so byte 10 becomes "0a" and 255
        ' becomes "ff"; the hash test compares against lowercase hex.
        Return "x2"
    End Function
    Public Function EmptyText() As String
        Return ""
    End Function
    Public Function LockFileError() As String
        Return "Could not write the lock file: "
    End Function
    Public Function LockCheckError() As String
        Return "Could not read the lock file: "
    End Function
    Public Function DriveListError() As String
        Return "Could not list the drives: "
    End Function
    Public Function LogicalDiskQuery() As String
        ' A WMI query for every logical disk, whose rows are read through the DeviceID, VolumeName
        ' and DriveType names below.
        Return "SELECT * FROM Win32_LogicalDisk"
    End Function
    Public Function DeviceIdProperty() As String
        Return "DeviceID"
    End Function
    Public Function DriveLabelProperty() As String
        Return "VolumeName"
    End Function
    Public Function DriveTypeProperty() As String
        Return "DriveType"
    End Function
    Public Function DriveLabelSeparator() As String
        ' Joins a device id and a volume label into the drive's key, so "X:" and "Data" give "X:,
        ' Data", as the tests expect.
        Return ", "
    End Function
    Public Function DriveLabelSuffix() As String
        Return ""
    End Function
    Public Function SizeFormat() As String
        ' Allows at most two decimals and drops trailing zeros: 1.5 stays "1.5", 1000 / 1024 =
        ' 0.9765625 rounds to "0.98", and 2.0 prints as "2".
        Return "0.##"
    End Function
    Public Function SizeUnitSeparator() As String
        Return " "
    End Function
    ''' <summary>
    ''' The tests bear out steps of 1024 between units, since 1536 shows as "1.5 KB".
    ''' </summary>
    Public Function UnitBytes() As String
        Return "bytes"
    End Function
    Public Function UnitKB() As String
        Return "KB"
    End Function
    Public Function UnitMB() As String
        Return "MB"
    End Function
    Public Function UnitGB() As String
        Return "GB"
    End Function
    Public Function UnitTB() As String
        Return "TB"
    End Function
    Public Function UnitPB() As String
        Return "PB"
    End Function
    Public Function UnitEB() As String
        Return "EB"
    End Function
    Public Function UnitZB() As String
        Return "ZB"
    End Function
    Public Function UnitYB() As String
        Return "YB"
    End Function
    Public Function UnitUnknown() As String
        Return "?"
    End Function
    Public Function CancellingText() As String
        ' Shown in the progress dialog's label once Cancel is pressed, as the form test checks.
        Return "Cancelling..."
    End Function
    Public Function Text64Bit() As String
        Return "64-bit"
    End Function
    Public Function Text32Bit() As String
        Return "32-bit"
    End Function
    Public Function SystemSeparator() As String
        Return " "
    End Function
    Public Function ReportVersionKey() As String
        ' The keys are joined into one form-urlencoded body, so only this first key lacks the
        ' leading ampersand: version=...&user=...&message=...&system=...
        Return "version="
    End Function
    Public Function ReportUserKey() As String
        Return "&user="
    End Function
    Public Function ReportMessageKey() As String
        Return "&message="
    End Function
    Public Function ReportSystemKey() As String
        Return "&system="
    End Function
    ''' <summary>
    ''' Joins a report's title and text, so "Title" and "Body" are posted as "Title: Body".
    ''' </summary>
    Public Function ReportMessageSeparator() As String
        Return ": "
    End Function
    Public Function ReportMethod() As String
        Return "POST"
    End Function
    Public Function ReportContentType() As String
        Return "application/x-www-form-urlencoded"
    End Function
    Public Function ReportUserAgent() As String
        Return "OutlookBack"
    End Function
    Public Function AppFolderName() As String
        Return "OutlookBack"
    End Function
    Public Function LogFileName() As String
        Return "OutlookBack.log"
    End Function
    Public Function LockFileName() As String
        Return "OutlookBack.lock"
    End Function
End Module
End Namespace
