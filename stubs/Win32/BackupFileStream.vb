' Stand-in for AlphaFS's Alphaleonis.Win32.Filesystem.BackupFileStream, which calls kernel32: a
' FileStream that reads the file with the given mode and share.
Imports System.IO
Imports System.Security.AccessControl

Namespace Alphaleonis.Win32.Filesystem
Public Class BackupFileStream
    Inherits FileStream
    Public Sub New(path As String, mode As FileMode, rights As FileSystemRights, share As FileShare)
        MyBase.New(path, mode, FileAccess.Read, share)
    End Sub
End Class
End Namespace
