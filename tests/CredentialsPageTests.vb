' One test for each task of the credentials page, each through the running site as a browser drives it.
Public Class CredentialsPageTests
    Implements IClassFixture(Of Site)

    ''' <summary>
    ''' xUnit builds one Site for this class and hands the same one to every test, so each test
    ''' seeds its own data first.
    ''' </summary>
    Private ReadOnly site As Site

    Public Sub New(site As Site)
        Me.site = site
    End Sub

    <Fact>
    Public Sub BrowseShowsTenCredentialsAPageWithLinkedPasswordsAndPermissionCounts()
        ' At 10 rows a page, twelve credentials make (12 + 9) \ 10 = 2 pages: ten rows on the
        ' first and two on the second.
        site.Seed(12)
        Dim admin As Browser = site.SignIn("admin")
        Dim rows As List(Of String) = admin.Rows
        Assert.Equal(10, rows.Count)
        ' The descriptions are zero-padded, so ordering by Description puts Credential 05 at index
        ' 4; that row also carries its list path, password title and permission count.
        Assert.Contains(">Credential 05</a>", rows(4))
        Assert.Contains("title=""\Lists\5""", rows(4))
        Assert.Contains(">Password 5</span>", rows(4))
        Assert.EndsWith(">2</td>", rows(4))

        ' Follows the pager's link for page 2, which posts Page$1.
        admin.Click(">2</a>")
        Assert.Equal(2, admin.Rows.Count)
        Assert.Contains(">Credential 12</a>", admin.Rows(1))
    End Sub

    <Fact>
    Public Sub AccessNeedsASignedInSecurityAdministrator()
        site.Seed(1)
        Dim visitor As New Browser(site.BaseUrl)
        visitor.Open(Site.CredentialsPage)
        ' UrlEncode writes the slashes as lowercase %2f, which this exact comparison depends on.
        Assert.Equal("/logon.aspx?ReturnUrl=%2fadmin%2fremotesessions%2fcredentials.aspx", visitor.Location)

        Assert.Equal("/error/nonsecurityadmin.aspx", site.SignIn("someone").Location)

        Dim formerAdmin As Browser = site.SignIn("admin")
        ' The role goes after the page has loaded, so the refused delete shows that the check also
        ' runs on a postback.
        site.Query("DELETE FROM SecurityAdminRoles")
        ' Clicks the first menu link whose markup contains this text.
        formerAdmin.Click("data-text=""Delete"" data-value=""1¿")
        Assert.Equal("/error/nonsecurityadmin.aspx", formerAdmin.Location)
        Assert.Equal(1L, site.Query("SELECT COUNT(*) FROM RemoteSessionCredentials"))
    End Sub

    <Fact>
    Public Sub EditFollowsTheDescriptionLink()
        site.Seed(3)
        Dim admin As Browser = site.SignIn("admin")
        admin.Click(">Credential 02</a>")
        Assert.Equal("/remotesessionlauncher/editcredential.aspx", admin.Location)
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheCredentialAndItsPermissionsButNotItsPassword()
        site.Seed(3)
        Dim admin As Browser = site.SignIn("admin")
        admin.Click("data-text=""Delete"" data-value=""2¿")
        Assert.Equal(0L, site.Query("SELECT COUNT(*) FROM RemoteSessionCredentials WHERE CredentialID = 2"))
        Assert.Equal(0L, site.Query("SELECT COUNT(*) FROM RemoteSessionCredentialPermissions WHERE CredentialID = 2"))
        ' The linked password survives, as DeleteCredential touches only the two credential
        ' tables.
        Assert.Equal(1L, site.Query("SELECT COUNT(*) FROM Passwords WHERE PasswordID = 2"))
        Assert.Equal(2, admin.Rows.Count)
        Assert.DoesNotContain("Credential 02", admin.Html)
        Assert.Contains("displayPopupMessage('Remote Session Credential Successfully Deleted');", admin.Html)
    End Sub

    <Fact>
    Public Sub ViewPermissionsFollowsTheActionsMenu()
        site.Seed(3)
        Dim admin As Browser = site.SignIn("admin")
        admin.Click("data-text=""View Permissions"" data-value=""2¿")
        Assert.Equal("/remotesessionlauncher/permissions.aspx", admin.Location)
    End Sub

    <Fact>
    Public Sub GridLayoutActionsSaveThePageSizeForThisUserAndResolution()
        site.Seed(12)
        ' A second user with the same role and resolution shows that a saved setting belongs to
        ' one user only.
        site.Query("INSERT INTO SecurityAdminRoles (UserID, Role) VALUES (@p0, @p1)", "other", "PS Remote Sessions")
        Dim admin As Browser = site.SignIn("admin", "&ScreenResolution=1920x1080")
        ' Choosing 20 puts all twelve rows on one page. The later sign-ins, by another user and by
        ' the same user with no resolution, still see 10.
        admin.PostBack("GridActionsComboBox", "", "GridActionsComboBox", "20")
        Assert.Equal(12, admin.Rows.Count)
        Assert.Contains("displayPopupMessage('Grid Settings Successfully Saved.');", admin.Html)
        admin.Open(Site.CredentialsPage)
        Assert.Equal(12, admin.Rows.Count)
        Assert.Equal(10, site.SignIn("other", "&ScreenResolution=1920x1080").Rows.Count)
        Assert.Equal(10, site.SignIn("admin").Rows.Count)

        admin.PostBack("GridActionsComboBox", "", "GridActionsComboBox", "0")
        ' "0" is stored as given, and LoadGridSettings reads it as paging off.
        Assert.Equal("0", site.Query("SELECT Setting FROM GridSettings WHERE UserID = 'admin' AND ScreenResolution = '1920x1080'"))

        Assert.Matches("<select [^>]*disabled=", site.SignIn("admin", "&PassiveNode=True").Html)
    End Sub

    <Fact>
    Public Sub ReturnGoesToThePreviousScreen()
        site.Seed(1)
        Dim admin As Browser = site.SignIn("admin")
        admin.Click("Return Previous Screen")
        Assert.Equal("/admin/remotesessions/default.aspx", admin.Location)
    End Sub
End Class
