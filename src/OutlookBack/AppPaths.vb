Namespace OutlookBack
''' <summary>
''' The log and lock files, in a folder OutlookBack under the user's local application data.
''' </summary>
Public Class AppPaths
    Public LogFile As String
    Public LockFile As String
    Public Sub New()
        Dim folder = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), StringTable.AppFolderName())
        IO.Directory.CreateDirectory(folder)
        LogFile = IO.Path.Combine(folder, StringTable.LogFileName())
        LockFile = IO.Path.Combine(folder, StringTable.LockFileName())
    End Sub
End Class
End Namespace
