' The site as start.sh runs it on a free loopback port, with a web root of its own in a temporary folder: links to
' the built site beside an App_Data that start.sh fills from the schema.
Public Class Site
    Implements IDisposable

    Public Const CredentialsPage As String = "/admin/remotesessions/credentials.aspx"
    Public ReadOnly BaseUrl As String
    Private ReadOnly root As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly server As Process

    Public Sub New()
        Dim repository As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."))
        Dim listener As New Sockets.TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        BaseUrl = "http://127.0.0.1:" & port
        Directory.CreateDirectory(Path.Combine(root, "App_Data"))
        Dim start As New ProcessStartInfo("bash", String.Format("-c ""ln -s '{0}'/src/{{bin,web.config,images,App_JScript}} '{1}' && exec '{0}/start.sh' {2}""", repository, root, port))
        start.UseShellExecute = False
        start.EnvironmentVariables("WEBROOT") = root
        server = Process.Start(start)
        Using client As New HttpClient()
            For attempt = 1 To 240
                Try
                    If client.GetAsync(BaseUrl & "/images/action3.png").Result.IsSuccessStatusCode Then Return
                Catch ex As AggregateException
                End Try
                Threading.Thread.Sleep(500)
            Next
        End Using
        Dispose()
        Throw New TimeoutException("The site did not start.")
    End Sub

    ' Runs one statement on the site's database with the values as @p0, @p1, ... and answers its first value.
    Public Function Query(sql As String, ParamArray values() As Object) As Object
        Using connection As New SqliteConnection("Data Source=" & Path.Combine(root, "App_Data", "credentials.db"))
            connection.Open()
            Dim command As New SqliteCommand(sql, connection)
            For i = 0 To values.Length - 1
                command.Parameters.AddWithValue("@p" & i, values(i))
            Next
            Return command.ExecuteScalar()
        End Using
    End Function

    ' Empties the tables, then adds the security administrator "admin" and credentials 1 to count: credential N is
    ' "Credential NN", linked to "Password N" in the list "\Lists\N", with N mod 3 permissions.
    Public Sub Seed(count As Integer)
        For Each table In {"RemoteSessionCredentialPermissions", "RemoteSessionCredentials", "Passwords", "PasswordLists", "SecurityAdminRoles", "GridSettings"}
            Query("DELETE FROM " & table)
        Next
        Query("INSERT INTO SecurityAdminRoles (UserID, Role) VALUES (@p0, @p1)", "admin", "PS Remote Sessions")
        For n = 1 To count
            Query("INSERT INTO PasswordLists (PasswordListID, TreePath) VALUES (@p0, @p1)", n, "\Lists\" & n)
            Query("INSERT INTO Passwords (PasswordID, PasswordListID, Title, UserName) VALUES (@p0, @p0, @p1, @p2)", n, "Password " & n, "user" & n)
            Query("INSERT INTO RemoteSessionCredentials VALUES (@p0, @p1, @p2, 'Head Office', 'RDP', 'rdp.png', @p0)", n, "Credential " & n.ToString("00"), "host" & n)
            For p = 1 To n Mod 3
                Query("INSERT INTO RemoteSessionCredentialPermissions (CredentialID, UserID) VALUES (@p0, @p1)", n, "user" & p)
            Next
        Next
    End Sub

    ' A browser signed in through the sign-in stand-in with the given query, having opened the credentials page.
    Public Function SignIn(userId As String, Optional query As String = "") As Browser
        Dim browser As New Browser(BaseUrl)
        browser.Open("/logon.aspx?UserID=" & userId & query & "&ReturnUrl=" & CredentialsPage)
        browser.Open(CredentialsPage)
        Return browser
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Process.Start("kill", "-TERM " & server.Id).WaitForExit()
        server.WaitForExit()
        Process.Start("rm", "-rf " & root).WaitForExit()
    End Sub
End Class

' Keeps its cookies and the last page it was shown, and posts that page's form back as a browser does.
Public Class Browser
    Private ReadOnly client As HttpClient
    Public Response As HttpResponseMessage
    Public Html As String

    Public Sub New(baseUrl As String)
        client = New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False}) With {.BaseAddress = New Uri(baseUrl)}
    End Sub

    Public ReadOnly Property Location As String
        Get
            Return Response.Headers.Location.OriginalString
        End Get
    End Property

    ' The grid's rows, as markup.
    Public ReadOnly Property Rows As List(Of String)
        Get
            Return (From row As Match In Regex.Matches(Html, "<tr id=""RadGrid1_i\d+"">(.*?)</tr>", RegexOptions.Singleline) Select row.Groups(1).Value.Trim()).ToList()
        End Get
    End Property

    Public Sub Open(url As String)
        Show(client.GetAsync(url).Result)
    End Sub

    ' Posts the form's hidden fields with the control clicked as __EVENTTARGET and its argument, and one more field if given.
    Public Sub PostBack(target As String, argument As String, Optional field As String = Nothing, Optional value As String = Nothing)
        Dim fields As New Dictionary(Of String, String)
        For Each hidden As Match In Regex.Matches(Html, "<input type=""hidden"" name=""([^""]+)"" id=""[^""]*"" value=""([^""]*)""")
            fields(hidden.Groups(1).Value) = WebUtility.HtmlDecode(hidden.Groups(2).Value)
        Next
        fields("__EVENTTARGET") = target
        fields("__EVENTARGUMENT") = argument
        If field IsNot Nothing Then fields(field) = value
        Show(client.PostAsync(Site.CredentialsPage, New FormUrlEncodedContent(fields)).Result)
    End Sub

    ' Clicks the first link whose markup holds the text, posting back what its script would.
    Public Sub Click(text As String)
        For Each link As Match In Regex.Matches(WebUtility.HtmlDecode(Html), "<a [^>]*?__doPostBack\('(.*?)','(.*?)'\).*?</a>", RegexOptions.Singleline)
            If link.Value.Contains(text) Then
                PostBack(link.Groups(1).Value, link.Groups(2).Value)
                Return
            End If
        Next
        Throw New InvalidOperationException("No link holds " & text)
    End Sub

    Private Sub Show(response As HttpResponseMessage)
        Me.Response = response
        If response.StatusCode = HttpStatusCode.OK Then Html = response.Content.ReadAsStringAsync().Result
    End Sub
End Class
