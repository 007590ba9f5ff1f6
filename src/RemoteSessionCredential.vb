Namespace Passwordstate
    Public Class RemoteSessionCredential
        ' Every credential (or, given a site location, that location's) with its linked password, the password
        ' list's tree path and its number of permissions.
        Public Shared Function QueryRemoteSessionCredentials_Admin(ByVal SiteLocation As String) As DataTable
            Using connection As SqliteConnection = Common.OpenConnection()
                ' The left joins keep a credential whose password or password list is gone, with
                ' Title, UserName and TreePath left null. The correlated subquery gives each
                ' credential its own permission count, 0 when it has none, without multiplying
                ' rows.
                Dim command As New SqliteCommand("SELECT c.CredentialID, c.Description, c.HostName, c.SiteLocation, c.RemoteConnectionType, c.ImageFileName, c.PasswordID, " &
                    "p.Title, p.UserName, l.TreePath, " &
                    "(SELECT COUNT(*) FROM RemoteSessionCredentialPermissions r WHERE r.CredentialID = c.CredentialID) AS PermissionCount " &
                    "FROM RemoteSessionCredentials c LEFT JOIN Passwords p ON p.PasswordID = c.PasswordID " &
                    "LEFT JOIN PasswordLists l ON l.PasswordListID = p.PasswordListID " &
                    "WHERE @SiteLocation = '' OR c.SiteLocation = @SiteLocation ORDER BY c.Description", connection)
                ' An empty SiteLocation makes the first WHERE test true, so every credential comes
                ' back; any other value keeps exact matches only.
                command.Parameters.AddWithValue("@SiteLocation", SiteLocation)
                Dim table As New DataTable()
                ' Load reads every row while the connection is still open, so the returned table
                ' stays usable after the Using block closes the connection.
                table.Load(command.ExecuteReader())
                Return table
            End Using
        End Function

        ' Deletes the credential and its permissions; its linked password stays.
        Public Shared Sub DeleteCredential(ByVal CredentialID As String)
            Using connection As SqliteConnection = Common.OpenConnection()
                ' Both statements run in the one ExecuteNonQuery and share @CredentialID; the
                ' permission rows go first, and neither statement touches Passwords.
                Dim command As New SqliteCommand("DELETE FROM RemoteSessionCredentialPermissions WHERE CredentialID = @CredentialID; " &
                                                 "DELETE FROM RemoteSessionCredentials WHERE CredentialID = @CredentialID", connection)
                command.Parameters.AddWithValue("@CredentialID", CredentialID)
                command.ExecuteNonQuery()
            End Using
        End Sub
    End Class
End Namespace
