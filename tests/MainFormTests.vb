''' <summary>
''' Drives a real MainForm on the test thread: a WinForms synchronization context lets the
''' BackgroundWorker's completion run back here, and WaitFor pumps messages until a condition holds
''' or ten seconds pass. After the first automatic refresh, the test adds a drive, starts a refresh,
''' cancels it at once and checks that the old list stays.
''' </summary>
Public Class MainFormTests
    Private Shared Sub WaitFor(done As Func(Of Boolean))
        Dim deadline = DateTime.Now.AddSeconds(10)
        Do Until done() OrElse DateTime.Now > deadline
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
        Assert.True(done())
    End Sub

    <Fact>
    Public Sub RefreshListsDrivesAndCancelKeepsTheList()
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Using form As New MainForm()
            Assert.True(File.Exists(Path.Combine(AppDirectory, "App.exe")))
            form.Show()
            WaitFor(Function() form.DriveList.Items.Count > 0)
            Assert.Equal(Drives.Keys, form.DriveList.Items.Cast(Of String)())
            Assert.Empty(Application.OpenForms.OfType(Of ProgressDialog)())

            Dim listed = form.DriveList.Items.Cast(Of String)().ToList()
            ' The extra drive would change the list if the cancelled refresh were applied.
            ManagementObjectSearcher.TestDisks.Add(New ManagementObject("Q:", "New", 3))
            Try
                form.btnRefresh.PerformClick()
                Dim dialog = Application.OpenForms.OfType(Of ProgressDialog)().Single()
                dialog.btnCancel.PerformClick()
                Assert.Equal("Cancelling...", dialog.Label1.Text)
                WaitFor(Function() dialog.IsDisposed)
                Assert.Equal(listed, form.DriveList.Items.Cast(Of String)())
            Finally
                ManagementObjectSearcher.TestDisks.Clear()
            End Try
        End Using
    End Sub
End Class
