Imports System.Globalization
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls
Imports Telerik.Web.UI

Namespace ASP
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class admin_remotesessions_credentials_aspx
        Inherits Global.admin_remotesessions_credentials
        Implements System.Web.SessionState.IRequiresSessionState

        Private Shared initialized As Boolean
        Private Shared stringResource As Object
        Private Shared wrappedFileDependencies As Object

        Public Sub New()
            Me.AppRelativeVirtualPath = "~/admin/remotesessions/credentials.aspx"
            If Not initialized Then
                stringResource = Me.ReadStringResource()
                Dim dependencies As String() = New String() {"~/admin/remotesessions/credentials.aspx", "~/admin/remotesessions/credentials.aspx.vb"}
                wrappedFileDependencies = GetWrappedFileDependencies(dependencies)
                initialized = True
            End If
            Server.ScriptTimeout = 30000000
        End Sub

        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        Private Function BuildDocumentStartLiteral() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html>" & vbCrLf & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf)
            Return literal
        End Function

        Private Function BuildStylesheetLink() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "~/App_Themes/stylesheet-8000.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        Private Function BuildMenuStylesheetLink() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "~/App_Themes/Menu.Metro.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        Private Function BuildScriptsLiteral() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "<script type=""text/javascript"" src=""/App_JScript/jquery-1.12.4.min.js""></script>" & vbCrLf & "<script type=""text/javascript"" src=""/App_JScript/cs_library-8680.min.js""></script>" & vbCrLf)
            Return literal
        End Function

        Private Function BuildTitle() As HtmlTitle
            Dim title As New HtmlTitle()
            Return title
        End Function

        Private Function BuildLitHead() As Literal
            Dim literal As New Literal()
            litHead = literal
            literal.ID = "litHead"
            Return literal
        End Function

        Private Function BuildSkinCodeBlock() As RadCodeBlock
            Dim codeBlock As New RadCodeBlock()
            codeBlock.SetRenderMethodDelegate(New RenderMethod(AddressOf RenderSkinCodeBlock))
            Return codeBlock
        End Function

        Private Sub RenderSkinCodeBlock(ByVal writer As HtmlTextWriter, ByVal parameterContainer As Control)
            Me.WriteUTF8ResourceString(writer, 0, 349, True)
            writer.Write(Telerik.Web.SkinRegistrar.GetWebResourceUrl(Me.Page, GetType(RadGrid), "Telerik.Web.UI.Skins.Metro.Common.radActionsSprite.png"))
            Me.WriteUTF8ResourceString(writer, 349, 91, True)
        End Sub

        Private Function BuildScriptLiteral() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "<script type=""text/javascript"">" & vbCrLf & vbCrLf &
                "    function onGridMenuClicked(sender, eventArgs) {" & vbCrLf &
                "        var item = eventArgs.get_item();" & vbCrLf & vbCrLf &
                "        var commandArgs = item.get_value().split(""¿"");" & vbCrLf &
                "        " & vbCrLf &
                "        if (item.get_text() == 'Delete') {" & vbCrLf &
                "            var alertMessage = ""Are you sure you want to delete the Remote Session Credential - the Linked Password will not be deleted?"";" & vbCrLf &
                "            var proceed = confirm(alertMessage);" & vbCrLf &
                "            if (!proceed) {" & vbCrLf &
                "                eventArgs.set_cancel(true);" & vbCrLf &
                "                sender.findItemByValue(""RootMenu"").close();" & vbCrLf &
                "            }" & vbCrLf &
                "        }        " & vbCrLf &
                "    }" & vbCrLf & vbCrLf &
                "    function GridActionsIndexChanging(sender, eventArgs) {" & vbCrLf &
                "        var numberRecords = eventArgs.get_item().get_value()" & vbCrLf & vbCrLf &
                "        if (numberRecords == '0') {" & vbCrLf &
                "            var alertMessage = ""Are you sure you want to display All Records - this could cause slow page loading times depending on how many records there are to display?"";" & vbCrLf &
                "            var proceed = confirm(alertMessage);" & vbCrLf &
                "            if (!proceed)" & vbCrLf &
                "                eventArgs.set_cancel(true);" & vbCrLf &
                "        }" & vbCrLf &
                "    }" & vbCrLf & vbCrLf &
                "</script>" & vbCrLf)
            Return literal
        End Function

        Private Function BuildRadCodeBlock1() As RadCodeBlock
            Dim codeBlock As New RadCodeBlock()
            RadCodeBlock1 = codeBlock
            codeBlock.ID = "RadCodeBlock1"
            Dim script As LiteralControl = BuildScriptLiteral()
            Dim parser As IParserAccessor = codeBlock
            parser.AddParsedSubObject(script)
            Return codeBlock
        End Function

        Private Function BuildHead1() As HtmlHead
            Dim head As New HtmlHead("head")
            Head1 = head
            head.ID = "Head1"
            Dim parser As IParserAccessor = head
            parser.AddParsedSubObject(BuildStylesheetLink())
            parser.AddParsedSubObject(BuildMenuStylesheetLink())
            parser.AddParsedSubObject(BuildScriptsLiteral())
            parser.AddParsedSubObject(BuildTitle())
            parser.AddParsedSubObject(BuildLitHead())
            parser.AddParsedSubObject(BuildSkinCodeBlock())
            parser.AddParsedSubObject(BuildRadCodeBlock1())
            Return head
        End Function

        Private Function BuildBodyStartLiteral() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    ")
            Return literal
        End Function

        Private Function BuildFormStartLiteral() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "     ")
            Return literal
        End Function

        Private Function BuildRadScriptManager1() As RadScriptManager
            Dim scriptManager As New RadScriptManager()
            RadScriptManager1 = scriptManager
            scriptManager.ID = "RadScriptManager1"
            scriptManager.AsyncPostBackTimeout = 3600
            Return scriptManager
        End Function

        Private Function BuildScriptManagerSpacer() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "     ")
            Return literal
        End Function

        Private Function BuildGridUpdatedControl() As AjaxUpdatedControl
            Dim updatedControl As New AjaxUpdatedControl()
            updatedControl.ControlID = "RadGrid1"
            Return updatedControl
        End Function

        Private Sub BuildGridUpdatedControls(ByVal updatedControls As AjaxUpdatedControlsCollection)
            updatedControls.Add(BuildGridUpdatedControl())
        End Sub

        Private Function BuildGridAjaxSetting() As AjaxSetting
            Dim setting As New AjaxSetting()
            setting.AjaxControlID = "RadGrid1"
            BuildGridUpdatedControls(setting.UpdatedControls)
            Return setting
        End Function

        Private Sub BuildAjaxSettings(ByVal settings As AjaxSettingsCollection)
            settings.Add(BuildGridAjaxSetting())
        End Sub

        Private Function BuildRadAjaxManager1() As RadAjaxManager
            Dim ajaxManager As New RadAjaxManager()
            RadAjaxManager1 = ajaxManager
            ajaxManager.ApplyStyleSheetSkin(Me)
            ajaxManager.ID = "RadAjaxManager1"
            CType(ajaxManager, IAttributeAccessor).SetAttribute("AsyncPostBackTimeout", "3600")
            BuildAjaxSettings(ajaxManager.AjaxSettings)
            Return ajaxManager
        End Function

        Private Function BuildOuterContainerLiteral() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & vbCrLf & "     <div id=""outerPageContainer"" class=""outerPageContainer"">" & vbCrLf & "        ")
            Return literal
        End Function

        Private Function BuildInnerContainerLiteral() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "        <div id=""innerPageContainer"" class=""innerPageContainer"" style=""overflow: visible;"">" & vbCrLf & "            <div id=""paddingContainer"" class=""paddingContainer"">" & vbCrLf & "         <div class=""title"">")
            Return literal
        End Function

        Private Function BuildImage2() As Image
            Dim img As New Image()
            Image2 = img
            img.ApplyStyleSheetSkin(Me)
            img.ID = "Image2"
            img.ImageUrl = "~/images/black-credentials-16.png"
            img.ImageAlign = ImageAlign.Baseline
            Return img
        End Function

        Private Function BuildIntroLiteral() As LiteralControl
            Dim literal As New LiteralControl("&nbsp;Remote Session Credentials</div> " & vbCrLf & "    <div class=""line"" style=""width: 280px;""></div>  " & vbCrLf & "        Below are all the Remote Session Credentials added to Passwordstate - used for the Remote Session Launcher feature. <br /><br />" & vbCrLf & "    <div>" & vbCrLf & vbCrLf & "    </div>" & vbCrLf & "     ")
            Return literal
        End Function

        ' CredentialID column

        Private Function BuildCredentialIdLiteral() As DataBoundLiteralControl
            Dim literal As New DataBoundLiteralControl(2, 1)
            literal.TemplateControl = Me
            literal.SetStaticString(0, vbCrLf & "                        ")
            literal.SetStaticString(1, vbCrLf & "                    ")
            AddHandler literal.DataBinding, AddressOf BindCredentialIdLiteral
            Return literal
        End Function

        Public Sub BindCredentialIdLiteral(ByVal sender As Object, ByVal e As EventArgs)
            Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            literal.SetDataBoundString(0, Convert.ToString(Me.Eval("CredentialID"), CultureInfo.CurrentCulture))
        End Sub

        Private Sub BuildCredentialIdTemplate(ByVal container As Control)
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(BuildCredentialIdLiteral())
        End Sub

        Private Function BuildCredentialIdColumn() As GridTemplateColumn
            Dim column As New GridTemplateColumn()
            column.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf BuildCredentialIdTemplate), Nothing)
            column.DataField = "CredentialID"
            column.UniqueName = "CredentialID"
            column.SortExpression = "CredentialID"
            column.HeaderText = "CredentialID"
            column.DataType = GetType(Integer)
            column.Visible = False
            Return column
        End Function

        ' Actions column

        Private Function BuildActionsLeadLiteral() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                        ")
            literal.TemplateControl = Me
            Return literal
        End Function

        Private Function BuildDeleteMenuItem() As RadMenuItem
            Dim item As New RadMenuItem()
            item.ApplyStyleSheetSkin(Me)
            item.FocusedCssClass = "BaseColor"
            item.Text = "Delete"
            item.ImageUrl = "~/images/black-delete-16.png"
            CType(item, IAttributeAccessor).SetAttribute("Style", "cursor: pointer;")
            AddHandler item.DataBinding, AddressOf BindMenuItemValue
            Return item
        End Function

        Private Function BuildViewPermissionsMenuItem() As RadMenuItem
            Dim item As New RadMenuItem()
            item.ApplyStyleSheetSkin(Me)
            item.FocusedCssClass = "BaseColor"
            item.Text = "View Permissions"
            item.ImageUrl = "~/images/black-user-accounts-16.png"
            CType(item, IAttributeAccessor).SetAttribute("Style", "cursor: pointer;")
            AddHandler item.DataBinding, AddressOf BindMenuItemValue
            Return item
        End Function

        Public Sub BindMenuItemValue(ByVal sender As Object, ByVal e As EventArgs)
            Dim item As RadMenuItem = CType(sender, RadMenuItem)
            item.Value = String.Format("{0}¿{1}¿{2}", Me.Eval("CredentialID"), Me.Eval("PasswordID"), Me.Eval("Description"))
        End Sub

        Private Sub BuildRootMenuItems(ByVal items As RadMenuItemCollection)
            items.Add(BuildDeleteMenuItem())
            items.Add(BuildViewPermissionsMenuItem())
        End Sub

        Private Function BuildRootMenuItem() As RadMenuItem
            Dim item As New RadMenuItem()
            item.ApplyStyleSheetSkin(Me)
            item.GroupSettings.OffsetY = 2
            item.GroupSettings.OffsetX = 1
            item.PostBack = False
            CType(item, IAttributeAccessor).SetAttribute("Style", "height: 18px; margin-top: -2px; cursor: pointer;")
            item.ImageUrl = "~/images/action3.png"
            item.HoveredImageUrl = "~/images/action3_hover.png"
            item.ExpandedImageUrl = "~/images/action3_expanded.png"
            item.Value = "RootMenu"
            BuildRootMenuItems(item.Items)
            Return item
        End Function

        Private Sub BuildMenuItems(ByVal items As RadMenuItemCollection)
            items.Add(BuildRootMenuItem())
        End Sub

        Private Function BuildRadMenu1() As RadMenu
            Dim menu As New RadMenu()
            menu.TemplateControl = Me
            menu.ApplyStyleSheetSkin(Me)
            menu.ID = "RadMenu1"
            menu.Skin = "Metro"
            CType(menu, IAttributeAccessor).SetAttribute("Style", "padding-left: 15px; z-index: 10;")
            menu.OnClientItemClicking = "onGridMenuClicked"
            menu.BorderColor = System.Drawing.Color.Transparent
            menu.BackColor = System.Drawing.Color.Transparent
            menu.ForeColor = System.Drawing.Color.Transparent
            menu.ClickToOpen = True
            menu.ExpandAnimation.Duration = 1
            menu.CollapseAnimation.Duration = 1
            BuildMenuItems(menu.Items)
            AddHandler menu.ItemClick, AddressOf RadMenu1_ItemClick
            Return menu
        End Function

        Private Function BuildActionsTrailLiteral() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                    ")
            literal.TemplateControl = Me
            Return literal
        End Function

        Private Sub BuildActionsTemplate(ByVal container As Control)
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(BuildActionsLeadLiteral())
            parser.AddParsedSubObject(BuildRadMenu1())
            parser.AddParsedSubObject(BuildActionsTrailLiteral())
        End Sub

        Private Function BuildActionsColumn() As GridTemplateColumn
            Dim column As New GridTemplateColumn()
            column.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf BuildActionsTemplate), Nothing)
            column.UniqueName = "ActionsColumn"
            column.HeaderText = "Actions"
            column.AllowFiltering = False
            column.HeaderStyle.HorizontalAlign = HorizontalAlign.Center
            column.ItemStyle.HorizontalAlign = HorizontalAlign.Left
            column.HeaderStyle.Width = New Unit(60.0, UnitType.Pixel)
            column.ItemStyle.Width = New Unit(60.0, UnitType.Pixel)
            Return column
        End Function

        ' Description column

        Private Function BuildDescriptionLeadLiteral() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                        ")
            literal.TemplateControl = Me
            Return literal
        End Function

        Private Function BuildDescriptionLiteral() As DataBoundLiteralControl
            Dim literal As New DataBoundLiteralControl(1, 1)
            AddHandler literal.DataBinding, AddressOf BindDescriptionLiteral
            Return literal
        End Function

        Public Sub BindDescriptionLiteral(ByVal sender As Object, ByVal e As EventArgs)
            Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            literal.SetDataBoundString(0, HttpUtility.HtmlEncode(Me.Eval("Description")))
        End Sub

        Private Function BuildLinkButton1() As LinkButton
            Dim button As New LinkButton()
            button.TemplateControl = Me
            button.ApplyStyleSheetSkin(Me)
            button.ID = "LinkButton1"
            button.CssClass = "GridHyperlink"
            button.CommandName = "EditCredential"
            Dim parser As IParserAccessor = button
            parser.AddParsedSubObject(BuildDescriptionLiteral())
            AddHandler button.DataBinding, AddressOf BindLinkButton1
            Return button
        End Function

        Public Sub BindLinkButton1(ByVal sender As Object, ByVal e As EventArgs)
            Dim button As LinkButton = CType(sender, LinkButton)
            button.CommandArgument = String.Format("{0}¿{1}", Me.Eval("CredentialID"), Me.Eval("PasswordID"))
        End Sub

        Private Function BuildDescriptionTrailLiteral() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                    ")
            literal.TemplateControl = Me
            Return literal
        End Function

        Private Sub BuildDescriptionTemplate(ByVal container As Control)
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(BuildDescriptionLeadLiteral())
            parser.AddParsedSubObject(BuildLinkButton1())
            parser.AddParsedSubObject(BuildDescriptionTrailLiteral())
        End Sub

        Private Function BuildDescriptionColumn() As GridTemplateColumn
            Dim column As New GridTemplateColumn()
            column.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf BuildDescriptionTemplate), Nothing)
            column.UniqueName = "Description"
            column.DataField = "Description"
            column.SortExpression = "Description"
            column.HeaderText = "Description"
            column.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
            column.ItemStyle.HorizontalAlign = HorizontalAlign.Left
            Return column
        End Function

        ' HostName column

        Private Function BuildHostLeadLiteral() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                        ")
            literal.TemplateControl = Me
            Return literal
        End Function

        Private Function BuildHostImage() As Image
            Dim img As New Image()
            img.TemplateControl = Me
            img.ApplyStyleSheetSkin(Me)
            img.ID = "HostImage"
            img.BorderWidth = New Unit(0.0, UnitType.Pixel)
            img.ImageUrl = "~/images/black-hosts-16.png"
            CType(img, IAttributeAccessor).SetAttribute("Style", "vertical-align: middle; width: 14px; height: 14px;")
            Return img
        End Function

        Private Function BuildHostNameLiteral() As DataBoundLiteralControl
            Dim literal As New DataBoundLiteralControl(2, 1)
            literal.TemplateControl = Me
            literal.SetStaticString(0, vbCrLf & "                        ")
            literal.SetStaticString(1, vbCrLf & "                    ")
            AddHandler literal.DataBinding, AddressOf BindHostNameLiteral
            Return literal
        End Function

        Public Sub BindHostNameLiteral(ByVal sender As Object, ByVal e As EventArgs)
            Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            literal.SetDataBoundString(0, HttpUtility.HtmlEncode(Me.Eval("HostName")))
        End Sub

        Private Sub BuildHostNameTemplate(ByVal container As Control)
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(BuildHostLeadLiteral())
            parser.AddParsedSubObject(BuildHostImage())
            parser.AddParsedSubObject(BuildHostNameLiteral())
        End Sub

        Private Function BuildHostNameColumn() As GridTemplateColumn
            Dim column As New GridTemplateColumn()
            column.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf BuildHostNameTemplate), Nothing)
            column.UniqueName = "HostName"
            column.DataField = "HostName"
            column.SortExpression = "HostName"
            column.HeaderText = "Host Name Match"
            column.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
            column.ItemStyle.HorizontalAlign = HorizontalAlign.Left
            Return column
        End Function

        ' SiteLocation column

        Private Function BuildSiteLocationLiteral() As DataBoundLiteralControl
            Dim literal As New DataBoundLiteralControl(1, 1)
            literal.TemplateControl = Me
            AddHandler literal.DataBinding, AddressOf BindSiteLocationLiteral
            Return literal
        End Function

        Public Sub BindSiteLocationLiteral(ByVal sender As Object, ByVal e As EventArgs)
            Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            literal.SetDataBoundString(0, HttpUtility.HtmlEncode(Me.Eval("SiteLocation")))
        End Sub

        Private Sub BuildSiteLocationTemplate(ByVal container As Control)
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(BuildSiteLocationLiteral())
        End Sub

        Private Function BuildSiteLocationColumn() As GridTemplateColumn
            Dim column As New GridTemplateColumn()
            column.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf BuildSiteLocationTemplate), Nothing)
            column.DataField = "SiteLocation"
            column.UniqueName = "SiteLocation"
            column.SortExpression = "SiteLocation"
            column.HeaderText = "Site Location"
            column.DataType = GetType(String)
            column.AllowFiltering = True
            Return column
        End Function

        ' RemoteConnectionType column

        Private Function BuildConnectionTypeLiteral() As DataBoundLiteralControl
            Dim literal As New DataBoundLiteralControl(1, 1)
            literal.TemplateControl = Me
            AddHandler literal.DataBinding, AddressOf BindConnectionTypeLiteral
            Return literal
        End Function

        Public Sub BindConnectionTypeLiteral(ByVal sender As Object, ByVal e As EventArgs)
            Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            literal.SetDataBoundString(0, HttpUtility.HtmlEncode(Me.Eval("RemoteConnectionType")))
        End Sub

        Private Sub BuildConnectionTypeTemplate(ByVal container As Control)
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(BuildConnectionTypeLiteral())
        End Sub

        Private Function BuildConnectionTypeColumn() As GridTemplateColumn
            Dim column As New GridTemplateColumn()
            column.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf BuildConnectionTypeTemplate), Nothing)
            column.DataField = "RemoteConnectionType"
            column.UniqueName = "RemoteConnectionType"
            column.SortExpression = "RemoteConnectionType"
            column.HeaderText = "Connection Type"
            column.DataType = GetType(String)
            column.AllowFiltering = True
            Return column
        End Function

        ' Linked password column

        Private Function BuildLinkedLeadLiteral() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                        ")
            literal.TemplateControl = Me
            Return literal
        End Function

        Private Function BuildPasswordListImage() As Image
            Dim img As New Image()
            img.TemplateControl = Me
            img.ApplyStyleSheetSkin(Me)
            img.ID = "PasswordListImage"
            img.BorderWidth = New Unit(0.0, UnitType.Pixel)
            CType(img, IAttributeAccessor).SetAttribute("Style", "vertical-align: middle; margin-top: -2px;")
            AddHandler img.DataBinding, AddressOf BindPasswordListImage
            Return img
        End Function

        Public Sub BindPasswordListImage(ByVal sender As Object, ByVal e As EventArgs)
            Dim img As Image = CType(sender, Image)
            img.ToolTip = HttpUtility.HtmlEncode(Me.Eval("TreePath"))
        End Sub

        Private Function BuildLinkedMiddleLiteral() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                        ")
            literal.TemplateControl = Me
            Return literal
        End Function

        Private Function BuildLinkedPasswordLiteral() As DataBoundLiteralControl
            Dim literal As New DataBoundLiteralControl(1, 1)
            AddHandler literal.DataBinding, AddressOf BindLinkedPasswordLiteral
            Return literal
        End Function

        Public Sub BindLinkedPasswordLiteral(ByVal sender As Object, ByVal e As EventArgs)
            Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            literal.SetDataBoundString(0, HttpUtility.HtmlEncode(Me.Eval("Title")))
        End Sub

        Private Function BuildLinkedPassword() As Label
            Dim label As New Label()
            label.TemplateControl = Me
            label.ApplyStyleSheetSkin(Me)
            label.ID = "LinkedPassword"
            Dim parser As IParserAccessor = label
            parser.AddParsedSubObject(BuildLinkedPasswordLiteral())
            Return label
        End Function

        Private Function BuildLinkedTrailLiteral() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & vbCrLf & "                    ")
            literal.TemplateControl = Me
            Return literal
        End Function

        Private Sub BuildLinkedPasswordTemplate(ByVal container As Control)
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(BuildLinkedLeadLiteral())
            parser.AddParsedSubObject(BuildPasswordListImage())
            parser.AddParsedSubObject(BuildLinkedMiddleLiteral())
            parser.AddParsedSubObject(BuildLinkedPassword())
            parser.AddParsedSubObject(BuildLinkedTrailLiteral())
        End Sub

        Private Function BuildLinkedPasswordColumn() As GridTemplateColumn
            Dim column As New GridTemplateColumn()
            column.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf BuildLinkedPasswordTemplate), Nothing)
            column.DataField = "UserName"
            column.UniqueName = "UserName"
            column.SortExpression = "UserName"
            column.HeaderText = "Linked To Password"
            column.DataType = GetType(String)
            column.AllowFiltering = True
            Return column
        End Function

        ' PermissionCount column

        Private Function BuildPermissionCountLiteral() As DataBoundLiteralControl
            Dim literal As New DataBoundLiteralControl(1, 1)
            literal.TemplateControl = Me
            AddHandler literal.DataBinding, AddressOf BindPermissionCountLiteral
            Return literal
        End Function

        Public Sub BindPermissionCountLiteral(ByVal sender As Object, ByVal e As EventArgs)
            Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            literal.SetDataBoundString(0, HttpUtility.HtmlEncode(Me.Eval("PermissionCount")))
        End Sub

        Private Sub BuildPermissionCountTemplate(ByVal container As Control)
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(BuildPermissionCountLiteral())
        End Sub

        Private Function BuildPermissionCountColumn() As GridTemplateColumn
            Dim column As New GridTemplateColumn()
            column.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf BuildPermissionCountTemplate), Nothing)
            column.DataField = "PermissionCount"
            column.UniqueName = "PermissionCount"
            column.SortExpression = "PermissionCount"
            column.HeaderText = "Permission Count"
            column.DataType = GetType(Integer)
            column.AllowFiltering = False
            column.HeaderStyle.HorizontalAlign = HorizontalAlign.Center
            column.ItemStyle.HorizontalAlign = HorizontalAlign.Center
            Return column
        End Function

        ' Grid

        Private Sub BuildColumns(ByVal columns As GridColumnCollection)
            columns.Add(BuildCredentialIdColumn())
            columns.Add(BuildActionsColumn())
            columns.Add(BuildDescriptionColumn())
            columns.Add(BuildHostNameColumn())
            columns.Add(BuildSiteLocationColumn())
            columns.Add(BuildConnectionTypeColumn())
            columns.Add(BuildLinkedPasswordColumn())
            columns.Add(BuildPermissionCountColumn())
        End Sub

        Private Sub BuildMasterTableView(ByVal tableView As GridTableView)
            tableView.DataKeyNames = New String() {"CredentialID", "HostName", "ImageFileName", "Description", "PasswordID", "RemoteConnectionType"}
            tableView.ClientDataKeyNames = New String() {"CredentialID", "HostName", "ImageFileName", "Description", "PasswordID", "RemoteConnectionType"}
            tableView.AllowFilteringByColumn = True
            tableView.PagerStyle.Mode = GridPagerMode.Advanced
            BuildColumns(tableView.Columns)
        End Sub

        Private Sub BuildGroupingSettings(ByVal settings As GridGroupingSettings)
            settings.CaseSensitive = False
        End Sub

        Private Sub BuildResizing(ByVal resizing As GridResizing)
            resizing.AllowResizeToFit = True
            resizing.AllowColumnResize = True
            resizing.AllowRowResize = False
            resizing.ResizeGridOnColumnResize = False
            resizing.ClipCellContentOnResize = False
            resizing.EnableRealTimeResize = False
        End Sub

        Private Sub BuildClientSettings(ByVal settings As GridClientSettings)
            settings.AllowColumnsReorder = True
            settings.EnableRowHoverStyle = True
            BuildResizing(settings.Resizing)
        End Sub

        Private Sub BuildCollapseAnimation(ByVal animation As AnimationSettings)
            animation.Type = AnimationType.OutQuint
            animation.Duration = 200
        End Sub

        Private Sub BuildFilterMenu(ByVal filterMenu As GridFilterMenu)
            filterMenu.Skin = "Metro"
            filterMenu.EnableTheming = True
            BuildCollapseAnimation(filterMenu.CollapseAnimation)
        End Sub

        Private Function BuildRadGrid1() As RadGrid
            Dim grid As New RadGrid()
            RadGrid1 = grid
            grid.ApplyStyleSheetSkin(Me)
            grid.ID = "RadGrid1"
            grid.AllowPaging = True
            grid.AllowSorting = True
            grid.Skin = "Metro"
            grid.AutoGenerateColumns = False
            CType(grid, IAttributeAccessor).SetAttribute("AllowColumnResize", "True")
            grid.PageSize = 10
            grid.ShowStatusBar = True
            grid.EnableLinqExpressions = False
            grid.AllowMultiRowSelection = True
            BuildMasterTableView(grid.MasterTableView)
            BuildGroupingSettings(grid.GroupingSettings)
            BuildClientSettings(grid.ClientSettings)
            BuildFilterMenu(grid.FilterMenu)
            Return grid
        End Function

        ' Grid actions

        Private Function BuildGridActionsStartLiteral() As LiteralControl
            Dim literal As New LiteralControl("   " & vbCrLf & "    <div style=""margin-top: 8px;"">" & vbCrLf & "    ")
            Return literal
        End Function

        Private Function BuildGridActionsLeadLiteral() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "        ")
            Return literal
        End Function

        Private Function BuildReturnButtonText() As LiteralControl
            Dim literal As New LiteralControl("Return Previous Screen")
            Return literal
        End Function

        Private Function BuildReturnButton() As LinkButton
            Dim button As New LinkButton()
            ReturnButton = button
            button.ApplyStyleSheetSkin(Me)
            button.ID = "ReturnButton"
            button.CssClass = "stLink"
            button.CausesValidation = False
            Dim parser As IParserAccessor = button
            parser.AddParsedSubObject(BuildReturnButtonText())
            Return button
        End Function

        Private Function BuildSeparatorLiteral() As LiteralControl
            Dim literal As New LiteralControl("&nbsp;|&nbsp;" & vbCrLf & "        ")
            Return literal
        End Function

        Private Function BuildLayoutActionsItem() As RadComboBoxItem
            Dim item As New RadComboBoxItem()
            item.ApplyStyleSheetSkin(Me)
            item.Text = "Grid Layout Actions..."
            item.Font.Italic = True
            Return item
        End Function

        Private Function BuildSaveLayoutItem() As RadComboBoxItem
            Dim item As New RadComboBoxItem()
            item.ApplyStyleSheetSkin(Me)
            item.Text = "Save Grid Layout"
            item.Value = "Save"
            item.ImageUrl = "/images/black-save-16.png"
            Return item
        End Function

        Private Function BuildReset10Item() As RadComboBoxItem
            Dim item As New RadComboBoxItem()
            item.ApplyStyleSheetSkin(Me)
            item.Text = "Reset to 10 Records"
            item.Value = "10"
            item.ImageUrl = "/images/black-bars-10-16.png"
            Return item
        End Function

        Private Function BuildReset20Item() As RadComboBoxItem
            Dim item As New RadComboBoxItem()
            item.ApplyStyleSheetSkin(Me)
            item.Text = "Reset to 20 Records"
            item.Value = "20"
            item.ImageUrl = "/images/black-bars-20-16.png"
            Return item
        End Function

        Private Function BuildReset30Item() As RadComboBoxItem
            Dim item As New RadComboBoxItem()
            item.ApplyStyleSheetSkin(Me)
            item.Text = "Reset to 30 Records"
            item.Value = "30"
            item.ImageUrl = "/images/black-bars-30-16.png"
            Return item
        End Function

        Private Function BuildReset40Item() As RadComboBoxItem
            Dim item As New RadComboBoxItem()
            item.ApplyStyleSheetSkin(Me)
            item.Text = "Reset to 40 Records"
            item.Value = "40"
            item.ImageUrl = "/images/black-bars-40-16.png"
            Return item
        End Function

        Private Function BuildReset50Item() As RadComboBoxItem
            Dim item As New RadComboBoxItem()
            item.ApplyStyleSheetSkin(Me)
            item.Text = "Reset to 50 Records"
            item.Value = "50"
            item.ImageUrl = "/images/black-bars-50-16.png"
            Return item
        End Function

        Private Function BuildResetAllItem() As RadComboBoxItem
            Dim item As New RadComboBoxItem()
            item.ApplyStyleSheetSkin(Me)
            item.Text = "Reset to All Records"
            item.Value = "0"
            item.ImageUrl = "/images/black-bars-all-16.png"
            Return item
        End Function

        Private Sub BuildComboBoxItems(ByVal items As RadComboBoxItemCollection)
            items.Add(BuildLayoutActionsItem())
            items.Add(BuildSaveLayoutItem())
            items.Add(BuildReset10Item())
            items.Add(BuildReset20Item())
            items.Add(BuildReset30Item())
            items.Add(BuildReset40Item())
            items.Add(BuildReset50Item())
            items.Add(BuildResetAllItem())
        End Sub

        Private Function BuildGridActionsComboBox() As RadComboBox
            Dim comboBox As New RadComboBox()
            GridActionsComboBox = comboBox
            comboBox.ApplyStyleSheetSkin(Me)
            comboBox.ID = "GridActionsComboBox"
            comboBox.Skin = "Metro"
            comboBox.Width = New Unit(160.0, UnitType.Pixel)
            comboBox.AutoPostBack = True
            comboBox.OnClientSelectedIndexChanging = "GridActionsIndexChanging"
            BuildComboBoxItems(comboBox.Items)
            Return comboBox
        End Function

        Private Function BuildGridActionsTrailLiteral() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "    ")
            Return literal
        End Function

        Private Function BuildGridActions() As HtmlGenericControl
            Dim container As New HtmlGenericControl("div")
            GridActions = container
            container.ID = "GridActions"
            CType(container, IAttributeAccessor).SetAttribute("style", "display:inline;")
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(BuildGridActionsLeadLiteral())
            parser.AddParsedSubObject(BuildReturnButton())
            parser.AddParsedSubObject(BuildSeparatorLiteral())
            parser.AddParsedSubObject(BuildGridActionsComboBox())
            parser.AddParsedSubObject(BuildGridActionsTrailLiteral())
            Return container
        End Function

        Private Function BuildMainPanelEndLiteral() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "    </div>" & vbCrLf & vbCrLf & "    </div>" & vbCrLf & "            </div>" & vbCrLf & "    ")
            Return literal
        End Function

        Private Function BuildMainPanel() As RadAjaxPanel
            Dim panel As New RadAjaxPanel()
            MainPanel = panel
            panel.ApplyStyleSheetSkin(Me)
            panel.ID = "MainPanel"
            panel.Width = New Unit(100.0, UnitType.Percentage)
            panel.Height = New Unit(100.0, UnitType.Percentage)
            panel.CssClass = "mainPanel"
            Dim parser As IParserAccessor = panel
            parser.AddParsedSubObject(BuildInnerContainerLiteral())
            parser.AddParsedSubObject(BuildImage2())
            parser.AddParsedSubObject(BuildIntroLiteral())
            parser.AddParsedSubObject(BuildRadGrid1())
            parser.AddParsedSubObject(BuildGridActionsStartLiteral())
            parser.AddParsedSubObject(BuildGridActions())
            parser.AddParsedSubObject(BuildMainPanelEndLiteral())
            Return panel
        End Function

        Private Function BuildFormEndLiteral() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "    </div>" & vbCrLf & vbCrLf & "    " & vbCrLf & "    ")
            Return literal
        End Function

        Private Function Buildform1() As HtmlForm
            Dim form As New HtmlForm()
            form1 = form
            form.ID = "form1"
            Dim parser As IParserAccessor = form
            parser.AddParsedSubObject(BuildFormStartLiteral())
            parser.AddParsedSubObject(BuildRadScriptManager1())
            parser.AddParsedSubObject(BuildScriptManagerSpacer())
            parser.AddParsedSubObject(BuildRadAjaxManager1())
            parser.AddParsedSubObject(BuildOuterContainerLiteral())
            parser.AddParsedSubObject(BuildMainPanel())
            parser.AddParsedSubObject(BuildFormEndLiteral())
            Return form
        End Function

        Private Function BuildDocumentEndLiteral() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf)
            Return literal
        End Function

        Private Sub BuildControlTree(ByVal page As admin_remotesessions_credentials_aspx)
            page.ViewStateEncryptionMode = ViewStateEncryptionMode.Always
            InitializeCulture()
            Dim parser As IParserAccessor = page
            parser.AddParsedSubObject(BuildDocumentStartLiteral())
            parser.AddParsedSubObject(BuildHead1())
            parser.AddParsedSubObject(BuildBodyStartLiteral())
            parser.AddParsedSubObject(Buildform1())
            parser.AddParsedSubObject(BuildDocumentEndLiteral())
        End Sub

        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(stringResource, 0)
            BuildControlTree(Me)
            AddWrappedFileDependencies(wrappedFileDependencies)
            Request.ValidateInput()
        End Sub

        Public Overrides Function GetTypeHashCode() As Integer
            Return -1260531550
        End Function

        Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
