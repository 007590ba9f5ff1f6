' Stand-in for the commercial Telerik UI library, which no registry serves: the small controls and settings
' that the credentials page builds, and the browser script shared by the menu and the combo box.
Namespace Telerik.Web
    Public NotInheritable Class SkinRegistrar
        Public Shared Function GetWebResourceUrl(page As Page, type As Type, name As String) As String
            Return page.ClientScript.GetWebResourceUrl(type, name)
        End Function
    End Class
End Namespace

Namespace Telerik.Web.UI
    Public Class RadScriptManager
        Inherits ScriptManager
    End Class

    Public Class RadCodeBlock
        Inherits Control
    End Class

    ''' <summary>
    ''' A plain Panel here, so its contents change only by full postback, where the real panel
    ''' updates them by an AJAX callback.
    ''' </summary>
    Public Class RadAjaxPanel
        Inherits Panel
    End Class

    Public Class RadAjaxManager
        Inherits WebControl

        Public ReadOnly Property AjaxSettings As New AjaxSettingsCollection()

        ''' <summary>
        ''' Renders nothing and AjaxSettings is never read, so the configured settings have no
        ''' effect; the real manager emits the script that updates the listed controls by AJAX.
        ''' </summary>
        Protected Overrides Sub Render(writer As HtmlTextWriter)
        End Sub
    End Class

    Public Class AjaxSettingsCollection
        Inherits List(Of AjaxSetting)
    End Class

    Public Class AjaxSetting
        Public Property AjaxControlID As String
        Public ReadOnly Property UpdatedControls As New AjaxUpdatedControlsCollection()
    End Class

    Public Class AjaxUpdatedControlsCollection
        Inherits List(Of AjaxUpdatedControl)
    End Class

    Public Class AjaxUpdatedControl
        Public Property ControlID As String
    End Class

    Public Enum AnimationType
        OutQuint
    End Enum

    Public Class AnimationSettings
        Public Property Type As AnimationType
        Public Property Duration As Integer
    End Class

    Friend Module ClientScripts
        ' Calls the page's client handler with (sender, eventArgs); answers False when the handler cancelled.
        Private Const Script As String = "
function radRaise(handler, sender, item) {
    var cancel = false;
    if (handler) window[handler](sender, { get_item: function () { return item; }, set_cancel: function (value) { cancel = value; } });
    return !cancel;
}
function radMenuItem(link) {
    return { get_text: function () { return link.getAttribute('data-text'); },
             get_value: function () { return link.getAttribute('data-value'); },
             close: function () { if (link.nextSibling) link.nextSibling.style.display = 'none'; } };
}
function radMenuToggle(link) {
    var group = link.nextSibling;
    group.style.display = group.style.display == 'none' ? '' : 'none';
    return false;
}
function radMenuClicking(link, menuId, handler) {
    var links = document.getElementById(menuId).getElementsByTagName('a');
    var sender = { findItemByValue: function (value) {
        for (var i = 0; i < links.length; i++) if (links[i].getAttribute('data-value') == value) return radMenuItem(links[i]);
        return null;
    } };
    return radRaise(handler, sender, radMenuItem(link));
}
function radComboChanging(select, handler) {
    var option = select.options[select.selectedIndex];
    if (radRaise(handler, select, { get_value: function () { return option.value; } })) return true;
    for (var i = 0; i < select.options.length; i++) if (select.options[i].defaultSelected) select.selectedIndex = i;
    return false;
}
"

        Friend Sub Register(page As Page)
            page.ClientScript.RegisterClientScriptBlock(GetType(ClientScripts), "Telerik", Script, True)
        End Sub
    End Module
End Namespace
