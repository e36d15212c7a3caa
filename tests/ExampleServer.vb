''' <summary>
''' Serves the example through its start command (example/run) on a free port, and posts its form
''' back as a browser does. The servers are ended when the tests are done.
''' </summary>
Public Class ExampleServer
    Implements IDisposable

    Public ReadOnly Address As String
    Private ReadOnly Run As Process

    Public Sub New()
        Dim listener As New Sockets.TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        Address = "http://127.0.0.1:" & port & "/"
        Dim info As New ProcessStartInfo("bash", Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "../../../../example/run"))) With {.UseShellExecute = False}
        info.EnvironmentVariables("POLL_PORT") = port.ToString
        Run = Process.Start(info)
        For attempt As Integer = 1 To 300
            Try
                Fetch("")
                Return
            Catch ex As WebException When Not Run.HasExited
                Threading.Thread.Sleep(500)
            End Try
        Next
        Throw New TimeoutException("example/run did not serve " & Address)
    End Sub

    Public Function Fetch(ByVal path As String) As String
        Using client As New WebClient
            Return client.DownloadString(Address & path)
        End Using
    End Function

    ''' <summary>
    ''' Posts the member's poll back with the vote button: every hidden field and the checked answer,
    ''' as the answer's and the button's scripts leave them when answerId is clicked first (Nothing:
    ''' no click). Returns the page that follows.
    ''' </summary>
    Public Function Vote(ByVal member As Integer, ByVal answerId As String) As String
        Dim query As String = "Default.aspx?member=" & member
        Dim form As New NameValueCollection
        For Each input As Match In Regex.Matches(Fetch(query), "<input[^>]*>")
            Dim type As String = Attribute(input.Value, "type")
            If type = "hidden" OrElse (type = "radio" AndAlso input.Value.Contains("checked=")) Then
                form(Attribute(input.Value, "name")) = Attribute(input.Value, "value")
            End If
        Next
        If answerId IsNot Nothing Then
            form("Poll$ANSWER") = answerId
            form("Poll$hid") = answerId
        End If
        form("Poll$hidVote") = "False"
        form("Poll$cmdVote.x") = "5"
        form("Poll$cmdVote.y") = "5"
        Using client As New WebClient
            Return Text.Encoding.UTF8.GetString(client.UploadValues(Address & query, form))
        End Using
    End Function

    Public Shared Function Attribute(ByVal tag As String, ByVal name As String) As String
        Return System.Web.HttpUtility.HtmlDecode(Regex.Match(tag, " " & name & "=""([^""]*)""").Groups(1).Value)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Process.Start("kill", "-TERM " & Run.Id).WaitForExit()
        Run.WaitForExit(30000)
    End Sub
End Class
