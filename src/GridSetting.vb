Namespace Passwordstate
    Public Class GridSetting
        ' Stores the signed-in user's setting for a grid at a screen resolution, replacing an earlier one.
        Public Shared Sub SaveGridSettings(ByVal GridName As String, ByVal ScreenResolution As String, ByVal Grid As RadGrid, ByVal Setting As String)
            Using connection As SqliteConnection = Common.OpenConnection()
                Dim command As SqliteCommand = GridSettingCommand("INSERT OR REPLACE INTO GridSettings (UserID, GridName, ScreenResolution, Setting) VALUES (@UserID, @GridName, @ScreenResolution, @Setting)", connection, GridName, ScreenResolution)
                command.Parameters.AddWithValue("@Setting", Setting)
                command.ExecuteNonQuery()
            End Using
        End Sub

        ' Applies the saved setting: "0" turns paging off, a number is the page size; nothing saved leaves the grid as built.
        Public Shared Sub LoadGridSettings(ByVal GridName As String, ByVal ScreenResolution As String, ByVal Grid As RadGrid)
            Using connection As SqliteConnection = Common.OpenConnection()
                Dim setting As Object = GridSettingCommand("SELECT Setting FROM GridSettings WHERE UserID = @UserID AND GridName = @GridName AND ScreenResolution = @ScreenResolution", connection, GridName, ScreenResolution).ExecuteScalar()
                If setting Is Nothing Then Return
                If setting = "0" Then
                    Grid.AllowPaging = False
                Else
                    Grid.AllowPaging = True
                    Grid.PageSize = setting
                End If
            End Using
        End Sub

        ' A missing resolution is stored and looked up as an empty one, so Save and Load treat it alike.
        Private Shared Function GridSettingCommand(ByVal Sql As String, ByVal Connection As SqliteConnection, ByVal GridName As String, ByVal ScreenResolution As String) As SqliteCommand
            Dim command As New SqliteCommand(Sql, Connection)
            command.Parameters.AddWithValue("@UserID", HttpContext.Current.Session("UserID"))
            command.Parameters.AddWithValue("@GridName", GridName)
            command.Parameters.AddWithValue("@ScreenResolution", If(ScreenResolution, ""))
            Return command
        End Function
    End Class
End Namespace
