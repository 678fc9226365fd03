' Stand-in for the error-report server, which cannot be had here. Listens on the URL given as the
' first argument, or else on the ReportUrl setting of src/App.config; prints the fields of each
' report posted to it, one a line, and answers 200 with an empty body. Runs until it is stopped.
Imports System.Configuration
Imports System.IO
Imports System.Net
Imports System.Web

Module ReportServer
    Sub Main(args As String())
        Dim listener As New HttpListener()
        listener.Prefixes.Add(If(args.Length > 0, args(0), ConfigurationManager.AppSettings("ReportUrl")))
        listener.Start()
        Do
            Dim context = listener.GetContext()
            If context.Request.HttpMethod = "POST" Then
                Dim fields = HttpUtility.ParseQueryString(New StreamReader(context.Request.InputStream).ReadToEnd())
                For Each name In {"version", "user", "message", "system"}
                    Console.WriteLine(name & ": " & fields(name))
                Next
            End If
            context.Response.Close()
        Loop
    End Sub
End Module
