Namespace Passwordstate
    Public Class SecurityAdmin
        ' True only when the signed-in user holds the security administrator role.
        Public Shared Function QueryIfSecurityAdminRole(ByVal Role As String) As Boolean
            Using connection As SqliteConnection = Common.OpenConnection()
                Dim command As New SqliteCommand("SELECT COUNT(*) FROM SecurityAdminRoles WHERE UserID = @UserID AND Role = @Role", connection)
                command.Parameters.AddWithValue("@UserID", HttpContext.Current.Session("UserID"))
                command.Parameters.AddWithValue("@Role", Role)
                ' Checks whichever Role the caller passes. SQLite returns COUNT(*) as a 64-bit
                ' integer, hence CLng, and duplicate role rows still give True.
                Return CLng(command.ExecuteScalar()) > 0
            End Using
        End Function
    End Class
End Namespace
