Namespace Passwordstate
    Public Class Common
        ' Sends a visitor with no signed-in session to the sign-in page, which returns to PagePath.
        Public Shared Sub QuerySessionStatus(ByVal PagePath As String)
            If HttpContext.Current.Session("UserID") Is Nothing Then
                HttpContext.Current.Response.Redirect("/logon.aspx?ReturnUrl=" & HttpUtility.UrlEncode(PagePath), True)
            End If
        End Sub

        ' The style element for the page's head: the site's base colour for the BaseColor class.
        Public Shared Function ReturnCSSStyling() As String
            Return "<style type=""text/css"">.BaseColor { background-color: " & ConfigurationManager.AppSettings("BaseColor") & "; }</style>"
        End Function

        Friend Shared Function OpenConnection() As SqliteConnection
            Dim connection As New SqliteConnection(ConfigurationManager.ConnectionStrings("Credentials").ConnectionString)
            connection.Open()
            Return connection
        End Function
    End Class
End Namespace
