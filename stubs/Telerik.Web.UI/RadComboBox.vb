' Stand-in for the commercial Telerik UI library: RadComboBox, rendered as a plain select element that posts back.
Namespace Telerik.Web.UI
    Public Class RadComboBox
        Inherits WebControl
        Implements IPostBackDataHandler

        Public Event SelectedIndexChanged(sender As Object, e As RadComboBoxSelectedIndexChangedEventArgs)

        Public Property Skin As String
        Public Property AutoPostBack As Boolean
        Public Property OnClientSelectedIndexChanging As String
        Public ReadOnly Property Items As New RadComboBoxItemCollection()

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Select)
        End Sub

        Public Property SelectedIndex As Integer
            Get
                Return If(ViewState("SelectedIndex"), 0)
            End Get
            Set(value As Integer)
                ViewState("SelectedIndex") = value
            End Set
        End Property

        Public Property SelectedValue As String
            Get
                Return Items(SelectedIndex).Value
            End Get
            Set(value As String)
                SelectedIndex = Items.FindIndex(Function(item) item.Value = value)
            End Set
        End Property

        Protected Overrides Sub OnPreRender(e As EventArgs)
            MyBase.OnPreRender(e)
            ClientScripts.Register(Page)
        End Sub

        Protected Overrides Sub AddAttributesToRender(writer As HtmlTextWriter)
            writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID)
            ' The client handler gets the select element as sender and an item offering only
            ' get_value, far less than the real client objects.
            writer.AddAttribute("onchange", String.Format("if (radComboChanging(this, '{0}')) {{ {1} }}", OnClientSelectedIndexChanging,
                                                          If(AutoPostBack, Page.ClientScript.GetPostBackEventReference(Me, ""), "")))
            MyBase.AddAttributesToRender(writer)
        End Sub

        Protected Overrides Sub RenderContents(writer As HtmlTextWriter)
            For i = 0 To Items.Count - 1
                writer.Write("<option value=""{0}""{1}>{2}</option>", HttpUtility.HtmlAttributeEncode(Items(i).Value),
                             If(i = SelectedIndex, " selected=""selected""", ""), HttpUtility.HtmlEncode(Items(i).Text))
            Next
        End Sub

        Public Function LoadPostData(postDataKey As String, postCollection As System.Collections.Specialized.NameValueCollection) As Boolean Implements IPostBackDataHandler.LoadPostData
            Dim value As String = postCollection(postDataKey)
            If value = SelectedValue Then Return False
            SelectedValue = value
            Return True
        End Function

        Public Sub RaisePostDataChangedEvent() Implements IPostBackDataHandler.RaisePostDataChangedEvent
            RaiseEvent SelectedIndexChanged(Me, New RadComboBoxSelectedIndexChangedEventArgs())
        End Sub
    End Class

    Public Class RadComboBoxItem
        Inherits WebControl

        Private valueField As String

        Public Property Text As String
        ''' <summary>
        ''' Never rendered here, while the real combo box shows the image beside the item.
        ''' </summary>
        Public Property ImageUrl As String

        ' An item with no value answers its text, as ASP.NET's ListItem does.
        Public Property Value As String
            Get
                Return If(valueField, Text)
            End Get
            Set(value As String)
                valueField = value
            End Set
        End Property
    End Class

    Public Class RadComboBoxItemCollection
        Inherits List(Of RadComboBoxItem)
    End Class

    Public Class RadComboBoxSelectedIndexChangedEventArgs
        Inherits EventArgs
    End Class
End Namespace
