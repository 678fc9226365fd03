''' <summary>
''' Tests that SendErrorReport posts its fields to the ReportUrl endpoint and shows a MessageDialog
''' whether or not anything is listening. A one-shot HttpListener on a task captures and parses one
''' posted body. An Application.Idle handler, added only for the duration of the call, finds the
''' visible dialog, records its labels and presses OK so the modal call can return.
''' </summary>
Public Class ErrorReportTests
    ''' <summary>Calls SendErrorReport, reads the MessageDialog's labels and closes it with OK.</summary>
    Private Shared Function SendAndClose(ByRef caption As String, ByRef message As String) As Boolean
        ' Stays Nothing if no dialog was seen, so the indexing below then throws and fails the
        ' test.
        Dim caught As String() = Nothing
        Dim onIdle As EventHandler =
            Sub()
                Dim dialog = Application.OpenForms.OfType(Of MessageDialog)().FirstOrDefault()
                If dialog IsNot Nothing AndAlso dialog.Visible Then
                    caught = {dialog.CaptionLabel.Text, dialog.MessageLabel.Text}
                    dialog.OkButton.PerformClick()
                End If
            End Sub
        AddHandler Application.Idle, onIdle
        Try
            ' Idle fires inside the dialog's modal message loop, which is where the handler gets
            ' to close it.
            SendAndClose = SendErrorReport("Title", "Body")
        Finally
            RemoveHandler Application.Idle, onIdle
        End Try
        caption = caught(0)
        message = caught(1)
    End Function

    <Fact>
    Public Sub SendErrorReportPostsTheFieldsThenShowsTheDialog()
        Dim caption As String = Nothing, message As String = Nothing
        Using listener As New HttpListener()
            listener.Prefixes.Add(App.Strings.StringTable.ReportUrl())
            listener.Start()
            Dim received = Task.Run(
                Function()
                    ' Blocks until the single request arrives; closing the response lets the
                    ' sender finish.
                    Dim context = listener.GetContext()
                    Dim fields = HttpUtility.ParseQueryString(New StreamReader(context.Request.InputStream).ReadToEnd())
                    context.Response.Close()
                    Return fields
                End Function)
            Assert.True(SendAndClose(caption, message))
            Assert.Equal(GetVersion(), received.Result("version"))
            Assert.Equal(User.UserId, received.Result("user"))
            Assert.Equal("Title: Body", received.Result("message"))
            Assert.Matches("(64|32)-bit$", received.Result("system"))
        End Using
        Assert.Equal({"Title", "Body"}, {caption, message})
    End Sub

    <Fact>
    Public Sub SendErrorReportShowsTheDialogWhenNothingListens()
        Dim caption As String = Nothing, message As String = Nothing
        Assert.True(SendAndClose(caption, message))
        Assert.Equal({"Title", "Body"}, {caption, message})
    End Sub
End Class
