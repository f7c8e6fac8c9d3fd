''' <summary>
''' Serves the application with the README's start command on port 8090, and stops it after the tests.
''' </summary>
Public Class Server
    Implements IDisposable

    Public ReadOnly Client As New HttpClient With {.BaseAddress = New Uri("http://127.0.0.1:8090/")}
    Private ReadOnly proc As Process

    Public Sub New()
        Dim info As New ProcessStartInfo("bash", "start") With {.WorkingDirectory = IO.Path.Combine(AppContext.BaseDirectory, "../../../..")}
        info.Environment("PORT") = "8090"
        proc = Process.Start(info)
        ' Polls once a second for up to 120 tries and returns on the first successful response; if
        ' none succeeds, the constructor still finishes and the tests fail on their own requests.
        For i = 1 To 120
            Try
                ' Blocking on Result wraps a refused connection in an AggregateException, which is
                ' caught so polling continues while the server starts.
                If Client.GetAsync("webform1.aspx").Result.IsSuccessStatusCode Then Return
            Catch ex As AggregateException
            End Try
            Threading.Thread.Sleep(1000)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Kills the whole process tree, so the server bash started goes too.
        proc.Kill(True)
    End Sub
End Class

''' <summary>
''' The fixture starts one Server shared by every test here.
''' </summary>
Public Class WebForm1Tests
    Implements IClassFixture(Of Server)

    Private ReadOnly client As HttpClient

    Public Sub New(server As Server)
        client = server.Client
    End Sub

    <Fact>
    Public Sub PageShowsTextBoxAndUpdateButton()
        Dim page = client.GetStringAsync("webform1.aspx").Result
        Assert.Contains("<form method=""post"" action=""webform1.aspx""", page)
        Assert.Contains("<input type=""text"" name=""txtValue""", page)
        Assert.Contains("<input type=""submit"" name=""btnUpd"" value=""Update""", page)
    End Sub

    <Fact>
    Public Sub UpdateBringsBackTheTypedValue()
        Assert.Contains("value=""a b"" name=""txtValue""", PostBack("a b"))
        ' An empty value still needs the text box rendered.
        Assert.Contains("<input type=""text"" name=""txtValue""", PostBack(""))
    End Sub

    Private Function PostBack(value As String) As String
        Dim page = client.GetStringAsync("webform1.aspx").Result
        ' Carries back hidden fields whose names start with two underscores; the pattern needs
        ' name, id, value in that order.
        Dim fields = Regex.Matches(page, "name=""(__\w+)"" id=""\w+"" value=""([^""]*)""").ToDictionary(Function(m) m.Groups(1).Value, Function(m) m.Groups(2).Value)
        fields("txtValue") = value
        ' Without btnUpd, the post names no Update button.
        fields("btnUpd") = "Update"
        Dim response = client.PostAsync("webform1.aspx", New FormUrlEncodedContent(fields)).Result
        Return response.EnsureSuccessStatusCode().Content.ReadAsStringAsync().Result
    End Function
End Class
