' Admin page that lists remote session credentials in a grid and lets a security administrator
' edit, delete or view permissions for each one. The grid gets its rows from the admin credential
' query in the NeedDataSource handler. Row commands and menu items carry "¿"-delimited values,
' which are split into IDs and a description. For edit and permissions, those values go into
' Session before the page redirects. A combo box sets grid paging and saves the layout per screen
' resolution.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Telerik.Web.UI
Imports Passwordstate

Partial Class admin_remotesessions_credentials
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If Not Page.IsPostBack Then

            Common.QuerySessionStatus(Page.Request.Url.AbsolutePath)
            litHead.Text = Environment.NewLine & Common.ReturnCSSStyling()

            ' Saved layout is applied only on the first request, so it cannot override paging
            ' changed later by the combo box.
            GridSetting.LoadGridSettings("RemoteSessionCredentialsAdmin", Session("ScreenResolution"), RadGrid1)

            If HttpContext.Current.Session("PassiveNode") = True Then
                GridActionsComboBox.Enabled = False
            End If
        End If

        ' On a first request the setup above runs before this role check.
        If Not SecurityAdmin.QueryIfSecurityAdminRole("PS Remote Sessions") Then
            ' Passing True ends the response, so nothing after this runs for
            ' non-administrators, postbacks included.
            Response.Redirect("/error/nonsecurityadmin.aspx", True)
        End If

    End Sub

    Protected Sub RadGrid1_ItemCommand(ByVal source As Object, ByVal e As Telerik.Web.UI.GridCommandEventArgs) Handles RadGrid1.ItemCommand
        If (e.CommandName = "EditCredential") Then
            Dim Items As String = e.CommandArgument.ToString

            Dim collectionArray() As String
            ' The argument is expected as "ID¿PasswordID". For example, "12¿34" gives CredentialID
            ' "12" and CredentialPasswordID "34". An argument with no "¿" makes index 1 throw.
            collectionArray = Items.Split("¿")

            Session("CredentialID") = collectionArray(0)
            Session("CredentialPasswordID") = collectionArray(1)
            Session("NavFromAdmin") = "True"
            Response.Redirect("/remotesessionlauncher/editcredential.aspx")
        End If
    End Sub

    Protected Sub GridActionsComboBox_SelectedIndexChanged(sender As Object, e As RadComboBoxSelectedIndexChangedEventArgs) Handles GridActionsComboBox.SelectedIndexChanged

        ' "0" turns paging off, and "Save" keeps the current page size as the saved value. Any
        ' other value becomes the page size through implicit conversion: "50" gives 50 rows, while
        ' non-numeric text throws.
        Dim value As String = GridActionsComboBox.SelectedValue
        If value = "0" Then
            RadGrid1.AllowPaging = False
        ElseIf value = "Save" Then
            value = RadGrid1.PageSize
        Else
            RadGrid1.AllowPaging = True
            RadGrid1.PageSize = value
        End If

        GridSetting.SaveGridSettings("RemoteSessionCredentialsAdmin", Session("ScreenResolution"), RadGrid1, value)
        ' Returning to the first page keeps the index valid after the page size shrinks.
        RadGrid1.CurrentPageIndex = 0
        RadGrid1.Rebind()

        GridActionsComboBox.SelectedValue = "Grid Layout Actions..."

        Dim CloseScript = "displayPopupMessage('Grid Settings Successfully Saved.');"
        ScriptManager.RegisterStartupScript(Me, Me.GetType(), "runJavaScript", CloseScript, True)
    End Sub

    Protected Sub RadMenu1_ItemClick(ByVal sender As Object, ByVal e As Telerik.Web.UI.RadMenuEventArgs)
        Dim Items As String = e.Item.Value

        Dim collectionArray() As String
        ' The value is expected as "ID¿…¿Description". Index 0 is the credential ID and index 2 is
        ' the description, so fewer than three parts throws.
        collectionArray = Items.Split("¿")

        Select Case e.Item.Text
            Case "Delete"
                Session("CredentialDescription") = collectionArray(2)
                RemoteSessionCredential.DeleteCredential(collectionArray(0))
                ' The grid is reloaded from fresh data so the deleted credential no longer
                ' appears.
                RadGrid1.DataSource = RemoteSessionCredential.QueryRemoteSessionCredentials_Admin("")
                RadGrid1.Rebind()

                Dim CloseScript = "displayPopupMessage('Remote Session Credential Successfully Deleted');"
                ScriptManager.RegisterStartupScript(Me, Me.GetType(), "OpenWindow", CloseScript, True)
            Case "View Permissions"
                Session("CredentialID") = collectionArray(0)
                Session("CredentialDescription") = collectionArray(2)
                Session("NavFromAdmin") = "True"
                Response.Redirect("/remotesessionlauncher/permissions.aspx")
        End Select
    End Sub

    Private Sub ReturnButton_Click(sender As Object, e As System.EventArgs) Handles ReturnButton.Click
        Response.Redirect("default.aspx")
    End Sub

    Protected Sub RadGrid1_NeedDataSource(source As Object, e As Telerik.Web.UI.GridNeedDataSourceEventArgs) Handles RadGrid1.NeedDataSource
        ' Runs whenever the grid needs rows, including after each Rebind call in this class.
        RadGrid1.DataSource = RemoteSessionCredential.QueryRemoteSessionCredentials_Admin("")

    End Sub

End Class
