' Stand-in for the commercial Telerik UI library: RadGrid, rendered as a plain HTML table with sort links, a filter
' row and page links; full postbacks take the place of AJAX.
Namespace Telerik.Web.UI
    Public Class RadGrid
        Inherits WebControl
        Implements INamingContainer, IPostBackEventHandler

        Public Event NeedDataSource(sender As Object, e As GridNeedDataSourceEventArgs)
        Public Event ItemCommand(sender As Object, e As GridCommandEventArgs)

        Public Property DataSource As Object
        Public Property AllowSorting As Boolean
        Public Property Skin As String
        ''' <summary>
        ''' Never read: only the columns in MasterTableView.Columns render, while the real grid with
        ''' this set generates columns from the data.
        ''' </summary>
        Public Property AutoGenerateColumns As Boolean
        Public Property ShowStatusBar As Boolean
        Public Property EnableLinqExpressions As Boolean
        ''' <summary>
        ''' AllowMultiRowSelection, EnableLinqExpressions and ShowStatusBar are stored but never
        ''' read, so this grid renders no row selection and no status bar.
        ''' </summary>
        Public Property AllowMultiRowSelection As Boolean
        Public ReadOnly Property MasterTableView As New GridTableView()
        Public ReadOnly Property GroupingSettings As New GridGroupingSettings()
        ''' <summary>
        ''' ClientSettings, with its Resizing, and FilterMenu are stored but never read, so column
        ''' reordering, resizing, hover styling and the filter menu's settings have no effect here.
        ''' </summary>
        Public ReadOnly Property ClientSettings As New GridClientSettings()
        Public ReadOnly Property FilterMenu As New GridFilterMenu()

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Div)
        End Sub

        Public Property AllowPaging As Boolean
            Get
                Return If(ViewState("AllowPaging"), False)
            End Get
            Set(value As Boolean)
                ViewState("AllowPaging") = value
            End Set
        End Property

        Public Property PageSize As Integer
            Get
                Return If(ViewState("PageSize"), 10)
            End Get
            Set(value As Integer)
                ViewState("PageSize") = value
            End Set
        End Property

        Public Property CurrentPageIndex As Integer
            Get
                Return If(ViewState("CurrentPageIndex"), 0)
            End Get
            Set(value As Integer)
                ViewState("CurrentPageIndex") = value
            End Set
        End Property

        Private ReadOnly Property FilterColumns As IEnumerable(Of GridTemplateColumn)
            Get
                Return From column In MasterTableView.Columns
                       Where MasterTableView.AllowFilteringByColumn AndAlso column.Visible AndAlso column.AllowFiltering
            End Get
        End Property

        Private Function FilterText(column As GridTemplateColumn) As String
            Return If(ViewState("Filter$" & column.UniqueName), "")
        End Function

        Public Sub Rebind()
            RaiseEvent NeedDataSource(Me, New GridNeedDataSourceEventArgs())
            DataBind()
        End Sub

        ' Filters, sorts and pages the data source; the rows shown are kept in view state for the next postback.
        Public Overrides Sub DataBind()
            Dim view As New DataView(CType(DataSource, DataTable))
            view.Table.CaseSensitive = GroupingSettings.CaseSensitive
            view.Sort = ViewState("Sort")
            ' Each non-empty filter box keeps rows whose value, as text, contains its text, while
            ' the real grid lets the user pick a filter function from a menu.
            view.RowFilter = String.Join(" AND ", From column In FilterColumns Where FilterText(column) <> ""
                                                  Select String.Format("Convert([{0}], 'System.String') LIKE '*{1}*'", column.DataField,
                                                      System.Text.RegularExpressions.Regex.Replace(FilterText(column), "[\[\]*%]", "[$0]").Replace("'", "''")))
            Dim all As DataTable = view.ToTable()
            Dim rows As DataTable = all.Clone()
            Dim first As Integer = If(AllowPaging, CurrentPageIndex * PageSize, 0)
            Dim last As Integer = If(AllowPaging, Math.Min(all.Rows.Count, first + PageSize), all.Rows.Count)
            For i = first To last - 1
                rows.ImportRow(all.Rows(i))
            Next
            ViewState("RowCount") = all.Rows.Count
            ViewState("Rows") = rows
            CreateItems(rows)
        End Sub

        Private Sub CreateItems(rows As DataTable)
            Controls.Clear()
            For i = 0 To rows.Rows.Count - 1
                Dim item As New GridItem(rows.DefaultView(i), i)
                For Each column In MasterTableView.Columns
                    Dim cell As New TableCell()
                    cell.ApplyStyle(column.ItemStyle)
                    cell.Visible = column.Visible
                    column.ItemTemplate.InstantiateIn(cell)
                    item.Cells.Add(cell)
                Next
                Controls.Add(item)
                item.DataBind()
            Next
        End Sub

        Protected Overrides Sub LoadViewState(savedState As Object)
            MyBase.LoadViewState(savedState)
            If ViewState("Rows") IsNot Nothing Then CreateItems(ViewState("Rows"))
        End Sub

        Protected Overrides Sub OnLoad(e As EventArgs)
            MyBase.OnLoad(e)
            If Not Page.IsPostBack Then Return
            Dim changed As Boolean = False
            For Each column In FilterColumns
                Dim text As String = Page.Request.Form(UniqueID & "$Filter$" & column.UniqueName)
                If text IsNot Nothing AndAlso text <> FilterText(column) Then
                    ViewState("Filter$" & column.UniqueName) = text
                    changed = True
                End If
            Next
            If changed Then
                CurrentPageIndex = 0
                Rebind()
            End If
        End Sub

        Protected Overrides Sub OnPreRender(e As EventArgs)
            MyBase.OnPreRender(e)
            If ViewState("Rows") Is Nothing Then Rebind()
        End Sub

        ' "Page$N" shows page N; "Sort$Expression" sorts by it, reversing the order when it is sorted by it already.
        Public Sub RaisePostBackEvent(eventArgument As String) Implements IPostBackEventHandler.RaisePostBackEvent
            Dim command() As String = eventArgument.Split(New Char() {"$"c}, 2)
            If command(0) = "Page" Then
                CurrentPageIndex = CInt(command(1))
            ElseIf command(0) = "Sort" Then
                Dim ascending As String = "[" & command(1) & "] ASC"
                ViewState("Sort") = If(ViewState("Sort") = ascending, "[" & command(1) & "] DESC", ascending)
            End If
            Rebind()
        End Sub

        Protected Overrides Function OnBubbleEvent(source As Object, args As EventArgs) As Boolean
            If TypeOf args Is CommandEventArgs Then
                RaiseEvent ItemCommand(Me, New GridCommandEventArgs(CType(args, CommandEventArgs)))
                Return True
            End If
            Return False
        End Function

        Protected Overrides Sub RenderContents(writer As HtmlTextWriter)
            Dim columns = From column In MasterTableView.Columns Where column.Visible
            writer.Write("<table class=""rgMasterTable""><thead><tr>")
            For Each column In columns
                Dim header As New TableHeaderCell()
                header.ApplyStyle(column.HeaderStyle)
                header.Text = HttpUtility.HtmlEncode(column.HeaderText)
                If AllowSorting AndAlso column.SortExpression <> "" Then
                    header.Text = String.Format("<a href=""{0}"">{1}</a>", Page.ClientScript.GetPostBackClientHyperlink(Me, "Sort$" & column.SortExpression), header.Text)
                End If
                header.RenderControl(writer)
            Next
            writer.Write("</tr>")
            If MasterTableView.AllowFilteringByColumn Then
                writer.Write("<tr class=""rgFilterRow"">")
                For Each column In columns
                    writer.Write("<td>")
                    If column.AllowFiltering Then
                        writer.Write("<input type=""text"" name=""{0}"" value=""{1}"" onchange=""this.form.submit()"" />",
                                     UniqueID & "$Filter$" & column.UniqueName, HttpUtility.HtmlAttributeEncode(FilterText(column)))
                    End If
                    writer.Write("</td>")
                Next
                writer.Write("</tr>")
            End If
            writer.Write("</thead><tbody>")
            RenderChildren(writer)
            writer.Write("</tbody></table>")
            ' PagerStyle.Mode is never read: the pager is always plain numbered links, without the
            ' page-size and go-to-page boxes of the real advanced pager.
            Dim pages As Integer = (ViewState("RowCount") + PageSize - 1) \ PageSize
            If AllowPaging AndAlso pages > 1 Then
                writer.Write("<div class=""rgPager"">")
                For i = 0 To pages - 1
                    If i = CurrentPageIndex Then
                        writer.Write("<span>{0}</span> ", i + 1)
                    Else
                        writer.Write("<a href=""{0}"">{1}</a> ", Page.ClientScript.GetPostBackClientHyperlink(Me, "Page$" & i), i + 1)
                    End If
                Next
                writer.Write("</div>")
            End If
        End Sub
    End Class

    ' A row of the grid: the naming container into which each column's ItemTemplate is instantiated.
    Public Class GridItem
        Inherits TableRow
        Implements INamingContainer, IDataItemContainer

        Public ReadOnly Property DataItem As Object Implements IDataItemContainer.DataItem
        Public ReadOnly Property DataItemIndex As Integer Implements IDataItemContainer.DataItemIndex

        Public Sub New(dataItem As Object, index As Integer)
            Me.DataItem = dataItem
            DataItemIndex = index
            ID = "i" & index
        End Sub

        Public ReadOnly Property DisplayIndex As Integer Implements IDataItemContainer.DisplayIndex
            Get
                Return DataItemIndex
            End Get
        End Property
    End Class

    Public Class GridTemplateColumn
        Public Property ItemTemplate As ITemplate
        Public Property DataField As String
        Public Property UniqueName As String
        Public Property SortExpression As String
        Public Property HeaderText As String
        Public Property DataType As Type
        Public Property Visible As Boolean = True
        Public Property AllowFiltering As Boolean = True
        Public ReadOnly Property HeaderStyle As New TableItemStyle()
        Public ReadOnly Property ItemStyle As New TableItemStyle()
    End Class

    Public Class GridColumnCollection
        Inherits List(Of GridTemplateColumn)
    End Class

    Public Class GridTableView
        ''' <summary>
        ''' DataKeyNames and ClientDataKeyNames are stored but never read, so rows carry no data key
        ''' values as they do in the real grid.
        ''' </summary>
        Public Property DataKeyNames As String()
        Public Property ClientDataKeyNames As String()
        Public Property AllowFilteringByColumn As Boolean
        Public ReadOnly Property PagerStyle As New GridPagerStyle()
        Public ReadOnly Property Columns As New GridColumnCollection()
    End Class

    Public Class GridPagerStyle
        Public Property Mode As GridPagerMode
    End Class

    Public Enum GridPagerMode
        Advanced
    End Enum

    Public Class GridGroupingSettings
        Public Property CaseSensitive As Boolean = True
    End Class

    Public Class GridClientSettings
        Public Property AllowColumnsReorder As Boolean
        Public Property EnableRowHoverStyle As Boolean
        Public ReadOnly Property Resizing As New GridResizing()
    End Class

    Public Class GridResizing
        Public Property AllowResizeToFit As Boolean
        Public Property AllowColumnResize As Boolean
        Public Property AllowRowResize As Boolean
        Public Property ResizeGridOnColumnResize As Boolean
        Public Property ClipCellContentOnResize As Boolean
        Public Property EnableRealTimeResize As Boolean
    End Class

    Public Class GridFilterMenu
        Public Property Skin As String
        Public Property EnableTheming As Boolean
        Public ReadOnly Property CollapseAnimation As New AnimationSettings()
    End Class

    Public Class GridNeedDataSourceEventArgs
        Inherits EventArgs
    End Class

    Public Class GridCommandEventArgs
        Inherits CommandEventArgs

        Public Sub New(e As CommandEventArgs)
            MyBase.New(e)
        End Sub
    End Class
End Namespace
