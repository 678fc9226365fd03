Namespace OutlookBack
''' <summary>
''' Lists the drives. A refresh runs RefreshDrives in the background behind a ProgressDialog, whose
''' Cancel button calls CancelRefresh.
''' </summary>
Public Class MainForm
    Private Progress As ProgressDialog
    Private Cancelled As Boolean

    Private Sub MainForm_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        StartRefresh()
    End Sub
    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        StartRefresh()
    End Sub
    Private Sub StartRefresh()
        If RefreshWorker.IsBusy Then
            Return
        End If
        Cancelled = False
        Progress = New ProgressDialog(Me)
        Progress.Show(Me)
        RefreshWorker.RunWorkerAsync()
    End Sub
    Public Sub CancelRefresh()
        Cancelled = True
        RefreshWorker.CancelAsync()
    End Sub
    Private Sub RefreshWorker_DoWork(sender As Object, e As ComponentModel.DoWorkEventArgs) Handles RefreshWorker.DoWork
        RefreshDrives()
    End Sub
    ''' <summary>
    ''' Reads its own flag: Mono clears CancellationPending before it raises this event, and a
    ''' cancel that comes after RefreshDrives has ended but before this runs still keeps the list.
    ''' </summary>
    Private Sub RefreshWorker_RunWorkerCompleted(sender As Object, e As ComponentModel.RunWorkerCompletedEventArgs) Handles RefreshWorker.RunWorkerCompleted
        Progress.Close()
        If Cancelled Then
            Return
        End If
        DriveList.Items.Clear()
        For Each key In Drives.Keys
            DriveList.Items.Add(key)
        Next
    End Sub
End Class
End Namespace
