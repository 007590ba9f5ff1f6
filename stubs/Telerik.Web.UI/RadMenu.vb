' Stand-in for the commercial Telerik UI library: RadMenu, rendered as plain links; a click on an item posts back.
Namespace Telerik.Web.UI
    Public Class RadMenu
        Inherits WebControl
        Implements IPostBackEventHandler

        Public Event ItemClick(sender As Object, e As RadMenuEventArgs)

        Public Property Skin As String
        Public Property OnClientItemClicking As String
        ''' <summary>
        ''' ClickToOpen, both animations, HoveredImageUrl, ExpandedImageUrl and GroupSettings are
        ''' stored but never read: a submenu opens and closes on a click on its parent, with no
        ''' animation or offset.
        ''' </summary>
        Public Property ClickToOpen As Boolean
        Public ReadOnly Property ExpandAnimation As New AnimationSettings()
        Public ReadOnly Property CollapseAnimation As New AnimationSettings()
        Public ReadOnly Property Items As RadMenuItemCollection

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Div)
            Items = New RadMenuItemCollection(Me)
        End Sub

        Protected Overrides Sub OnPreRender(e As EventArgs)
            MyBase.OnPreRender(e)
            ClientScripts.Register(Page)
        End Sub

        Protected Overrides Sub RenderContents(writer As HtmlTextWriter)
            Items.Render(writer, Me, "")
        End Sub

        ' The argument is the clicked item's path of indexes, such as "0:1".
        Public Sub RaisePostBackEvent(eventArgument As String) Implements IPostBackEventHandler.RaisePostBackEvent
            Dim item As RadMenuItem = Nothing
            Dim level As RadMenuItemCollection = Items
            For Each index In eventArgument.Split(":"c)
                item = level(CInt(index))
                level = item.Items
            Next
            RaiseEvent ItemClick(Me, New RadMenuEventArgs(item))
        End Sub
    End Class

    Public Class RadMenuItem
        Inherits WebControl

        Public Property Text As String
        Public Property Value As String
        Public Property ImageUrl As String
        Public Property HoveredImageUrl As String
        Public Property ExpandedImageUrl As String
        Public Property FocusedCssClass As String
        Public Property PostBack As Boolean = True
        Public ReadOnly Property GroupSettings As New MenuItemGroupSettings()
        Public ReadOnly Property Items As RadMenuItemCollection

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.A)
            Items = New RadMenuItemCollection(Me)
        End Sub

        Friend Overloads Sub Render(writer As HtmlTextWriter, menu As RadMenu, path As String)
            Attributes("href") = "#"
            Attributes("data-text") = Text
            Attributes("data-value") = Value
            If FocusedCssClass <> "" Then
                Attributes("onmouseover") = "this.className='" & FocusedCssClass & "'"
                Attributes("onmouseout") = "this.className=''"
            End If
            If Items.Count > 0 Then
                Attributes("onclick") = "return radMenuToggle(this);"
            ElseIf PostBack Then
                ' The client handler's item offers only get_text, get_value and close, and the
                ' sender only findItemByValue, a small part of the real client objects.
                Attributes("onclick") = String.Format("if (radMenuClicking(this, '{0}', '{1}')) {2}; return false;", menu.ClientID,
                                                      menu.OnClientItemClicking, Page.ClientScript.GetPostBackEventReference(menu, path))
            End If
            RenderBeginTag(writer)
            If ImageUrl <> "" Then writer.Write("<img src=""{0}"" alt="""" />", ResolveUrl(ImageUrl))
            writer.Write(HttpUtility.HtmlEncode(Text))
            RenderEndTag(writer)
            If Items.Count > 0 Then
                writer.Write("<div style=""display: none"">")
                Items.Render(writer, menu, path & ":")
                writer.Write("</div>")
            End If
        End Sub
    End Class

    ' Holds the items in order and puts each into its owner's controls, so that data binding reaches it.
    Public Class RadMenuItemCollection
        Inherits List(Of RadMenuItem)

        Private ReadOnly owner As Control

        Public Sub New(owner As Control)
            Me.owner = owner
        End Sub

        Public Shadows Sub Add(item As RadMenuItem)
            MyBase.Add(item)
            owner.Controls.Add(item)
        End Sub

        Friend Sub Render(writer As HtmlTextWriter, menu As RadMenu, prefix As String)
            For i = 0 To Count - 1
                Me(i).Render(writer, menu, prefix & i)
            Next
        End Sub
    End Class

    Public Class MenuItemGroupSettings
        Public Property OffsetX As Integer
        Public Property OffsetY As Integer
    End Class

    Public Class RadMenuEventArgs
        Inherits EventArgs

        Public ReadOnly Property Item As RadMenuItem

        Public Sub New(item As RadMenuItem)
            Me.Item = item
        End Sub
    End Class
End Namespace
