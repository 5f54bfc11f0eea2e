' Stand-in for Janus.Windows.GridEX (part of the commercial Janus control library, not served by
' any registry): an unbound grid on the framework's DataGridView, with a filter row above it.
'
' Column layout. The designers keep each grid's columns in the form's .resx under
' "<Grid>_DesignTimeLayout.LayoutString"; this stand-in reads that string as plain XML:
'
'   <GridEXLayoutData>
'     <RootTable>
'       <Columns>
'         <Column Key="Name" Caption="Name" Width="120" Visible="True" Image="GridEXLayoutData.RootTable.Columns.Column0.Image" />
'         <Column Key="E-Mail_Adress" Caption="E-Mail" Width="160" />
'       </Columns>
'     </RootTable>
'   </GridEXLayoutData>
'
' - Every <Column> element anywhere in the document is one column, in document order.
' - Key (required) is the name the code uses in Cells("...") and Columns("..."). Caption is the
'   header text (default: the key), Width in pixels (default 100), Visible True/False (default
'   True).
' - Image (optional) names a layout reference (GridEXLayout.LayoutReferences, whose Instance the
'   designer loads from the .resx); its image is drawn in every cell of that column that has no
'   ImageIndex of its own. A reference whose key ends in ".Columns.Column<N>.Image" applies to
'   column N (0-based) without an Image attribute.
' - A string that is not such XML gives no columns.
'
' Rows: AddItem adds an empty row and leaves the selection as it was; cells are read and written
' by key (exact) or index (Value, and ImageIndex into ImageList). RowCount, GetRow(i), Row and
' SelectedItems count the rows the filter lets through, in the order shown. Setting Row selects
' that row; a click raises SelectionChanged once. FormattingRow is raised for a row whose values
' changed, at its EndEdit or when it is next drawn. AllowEdit False makes the grid read-only;
' otherwise what the user types goes into the cell's Value. With FilterMode Automatic a filter
' row of text boxes stands above the columns; a row passes when each non-empty box's text is
' contained in (or, with another DefaultFilterRowComparison, starts) the cell's text, ignoring
' case; DynamicFiltering filters while typing, otherwise on Enter. Styles and built-in texts are
' kept and change nothing.
Imports Janus.Windows.Common.Layouts

Namespace Janus.Windows.GridEX

    Public Enum InheritableBoolean
        [True] = 1
        [False] = 2
    End Enum

    Public Enum VisualStyle
        Office2003 = 2
        Office2007 = 3
    End Enum

    Public Enum HideSelection
        HighlightInactive = 2
    End Enum

    Public Enum FilterMode
        Automatic = 1
    End Enum

    Public Enum BoundMode
        Bound = 0
        Unbound = 1
    End Enum

    Public Enum FilterRowButtonStyle
        ConditionOperatorDropDown = 1
    End Enum

    Public Enum SelectionMode
        SingleSelection = 1
    End Enum

    Public Enum RowType
        Record = 0
    End Enum

    Public Enum OfficeColorScheme
        Gray = 1
    End Enum

    Public Enum FilterConditionOperator
        Contains = 7
    End Enum

    Public Enum GridEXBuiltInText
        GroupByBoxInfoText
        CalendarNoneButtonText
        CalendarTodayButtonText
        RecordNavigatorTextAfterPositionBox
        RecordNavigatorCannotJumpToRecordError
        FilterBarAllDropDownItemText
        CalendarMonthViewNoneButtonText
        FilterBarOlderFilterItemText
        FilterBarLastMonthFilterItemText
        FilterBarEarlierThisMonthFilterItemText
        FilterBarThreeWeeksAgoFilterItemText
        FilterBarTwoWeeksAgoFilterItemText
        FilterBarLastWeekFilterItemText
        FilterBarYesterdayFilterItemText
        FilterBarTodayFilterItemText
        FilterBarTomorrowFilterItemText
        FilterBarNextWeekFilterItemText
        FilterBarTwoWeeksAwayFilterItemText
        FilterBarThreeWeeksAwayFilterItemText
        FilterBarLaterThisMonthFilterItemText
        FilterBarNextMonthFilterItemText
        FilterBarBeyondNextMonthFilterItemText
        FilterBarAddConditionPopupOption
        FilterBarCancelConditionPopupOption
        FilterBarShowRowMenuItemText
        FilterBarRowConditionEqualTo
        FilterBarRowConditionNotEqualTo
        FilterBarRowConditionGreaterThan
        FilterBarRowConditionGreaterThanOrEqualTo
        FilterBarRowConditionLessThan
        FilterBarRowConditionLessThanOrEqualTo
        FilterBarRowConditionContains
        FilterBarRowConditionNotContains
        FilterBarRowConditionEndsWith
        FilterBarRowConditionBeginsWith
        FilterBarRowConditionIsNull
        FilterBarRowConditionIsNotNull
        FilterBarRowConditionClear
    End Enum

    ''' <summary>Texts by key; a key never set gives back its own name.</summary>
    Public Class GridEXBuiltInTextCollection
        Private ReadOnly mTexts As New Dictionary(Of GridEXBuiltInText, String)

        ''' <summary>
        ''' A key never set gives its enum name in this stub, while Janus gives its own default text
        ''' for it.
        ''' </summary>
        Default Public Property Item(ByVal key As GridEXBuiltInText) As String
            Get
                Dim s As String = Nothing
                If mTexts.TryGetValue(key, s) Then Return s
                Return key.ToString()
            End Get
            Set(ByVal value As String)
                mTexts(key) = value
            End Set
        End Property
    End Class

    ''' <summary>The column layout a designer gives a grid.</summary>
    Public Class GridEXLayout
        Private ReadOnly mReferences As New Janus.Windows.Common.JanusCollection(Of JanusLayoutReference)

        Public Property LayoutString As String = ""

        Public ReadOnly Property LayoutReferences As Janus.Windows.Common.JanusCollection(Of JanusLayoutReference)
            Get
                Return mReferences
            End Get
        End Property
    End Class

    Public Class GridEXColumn
        Private ReadOnly mOwner As GridEX
        Private ReadOnly mKey As String
        Friend ReadOnly DgvColumn As DataGridViewTextBoxColumn
        Friend Image As Image

        Friend Sub New(ByVal owner As GridEX, ByVal key As String)
            mOwner = owner
            mKey = key
            DgvColumn = New DataGridViewTextBoxColumn()
            DgvColumn.Name = key
            DgvColumn.HeaderText = key
            DgvColumn.SortMode = DataGridViewColumnSortMode.Automatic
        End Sub

        Friend ReadOnly Property Key As String
            Get
                Return mKey
            End Get
        End Property

        Public Property Caption As String
            Get
                Return DgvColumn.HeaderText
            End Get
            Set(ByVal value As String)
                DgvColumn.HeaderText = value
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return DgvColumn.Width
            End Get
            Set(ByVal value As Integer)
                DgvColumn.Width = Math.Max(value, 5)
                mOwner.LayoutFilterRow()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return DgvColumn.Visible
            End Get
            Set(ByVal value As Boolean)
                DgvColumn.Visible = value
                mOwner.LayoutFilterRow()
            End Set
        End Property

        Friend ReadOnly Property Index As Integer
            Get
                Return mOwner.RootTable.Columns.IndexOf(Me)
            End Get
        End Property
    End Class

    Public Class GridEXColumnCollection
        Implements IEnumerable(Of GridEXColumn)

        Private ReadOnly mList As New List(Of GridEXColumn)

        Default Public ReadOnly Property Item(ByVal key As String) As GridEXColumn
            Get
                For Each c As GridEXColumn In mList
                    If String.Equals(c.Key, key, StringComparison.Ordinal) Then Return c
                Next
                Return Nothing
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As GridEXColumn
            Get
                Return mList(index)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return mList.Count
            End Get
        End Property

        Friend Function IndexOf(ByVal column As GridEXColumn) As Integer
            Return mList.IndexOf(column)
        End Function

        Friend Function IndexOfKey(ByVal key As String) As Integer
            For i As Integer = 0 To mList.Count - 1
                If String.Equals(mList(i).Key, key, StringComparison.Ordinal) Then Return i
            Next
            Return -1
        End Function

        Friend Sub AddColumn(ByVal column As GridEXColumn)
            mList.Add(column)
        End Sub

        Friend Sub ClearColumns()
            mList.Clear()
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of GridEXColumn) Implements IEnumerable(Of GridEXColumn).GetEnumerator
            Return mList.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return mList.GetEnumerator()
        End Function
    End Class

    Public Class GridEXTable
        Private ReadOnly mColumns As New GridEXColumnCollection()

        Public ReadOnly Property Columns As GridEXColumnCollection
            Get
                Return mColumns
            End Get
        End Property
    End Class

    Public Class GridEXCell
        Private ReadOnly mRow As GridEXRow
        Private ReadOnly mColumn As Integer

        Friend Sub New(ByVal row As GridEXRow, ByVal column As Integer)
            mRow = row
            mColumn = column
        End Sub

        Public Property Value As Object
            Get
                Return mRow.GetValue(mColumn)
            End Get
            Set(ByVal value As Object)
                mRow.SetValue(mColumn, value)
            End Set
        End Property

        ''' <summary>Index of the image (in the grid's ImageList) drawn in the cell; -1 for none.</summary>
        Public Property ImageIndex As Integer
            Get
                Return mRow.GetImageIndex(mColumn)
            End Get
            Set(ByVal value As Integer)
                mRow.SetImageIndex(mColumn, value)
            End Set
        End Property
    End Class

    Public Class GridEXCellCollection
        Private ReadOnly mRow As GridEXRow

        Friend Sub New(ByVal row As GridEXRow)
            mRow = row
        End Sub

        Default Public ReadOnly Property Item(ByVal key As String) As GridEXCell
            Get
                Dim i As Integer = mRow.Grid.RootTable.Columns.IndexOfKey(key)
                If i < 0 Then Throw New ArgumentException("No column with key '" & key & "'.", "key")
                Return New GridEXCell(mRow, i)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As GridEXCell
            Get
                If index < 0 OrElse index >= mRow.Grid.RootTable.Columns.Count Then Throw New ArgumentOutOfRangeException("index")
                Return New GridEXCell(mRow, index)
            End Get
        End Property
    End Class

    ''' <summary>One record of the grid.</summary>
    Public Class GridEXRow
        Friend ReadOnly Grid As GridEX
        Friend ReadOnly DgvRow As DataGridViewRow
        Private ReadOnly mValues As New List(Of Object)
        Private ReadOnly mImages As New List(Of Integer)
        Private ReadOnly mCells As GridEXCellCollection
        Friend NeedsFormatting As Boolean = True

        Friend Sub New(ByVal grid As GridEX, ByVal dgvRow As DataGridViewRow)
            Me.Grid = grid
            Me.DgvRow = dgvRow
            mCells = New GridEXCellCollection(Me)
        End Sub

        Public ReadOnly Property Cells As GridEXCellCollection
            Get
                Return mCells
            End Get
        End Property

        ''' <summary>
        ''' This is always Record here, since this grid has no group or total rows, while a Janus
        ''' row can also be of another type, such as a group header.
        ''' </summary>
        Public ReadOnly Property RowType As RowType
            Get
                Return RowType.Record
            End Get
        End Property

        ''' <summary>Place of the row among the rows shown; -1 when filtered out or deleted.</summary>
        Public ReadOnly Property Position As Integer
            Get
                Return Grid.PositionOf(Me)
            End Get
        End Property

        Private mEditing As Boolean

        Public Sub BeginEdit()
            mEditing = True
        End Sub

        Public Sub EndEdit()
            mEditing = False
            Grid.RowChanged(Me)
        End Sub

        Public Sub Delete()
            Grid.DeleteRow(Me)
        End Sub

        Private Sub Ensure(ByVal column As Integer)
            While mValues.Count <= column
                mValues.Add(Nothing)
                mImages.Add(-1)
            End While
        End Sub

        Friend Function GetValue(ByVal column As Integer) As Object
            If column < mValues.Count Then Return mValues(column)
            Return Nothing
        End Function

        Friend Sub SetValue(ByVal column As Integer, ByVal value As Object)
            Ensure(column)
            mValues(column) = value
            NeedsFormatting = True
            Grid.ShowValue(Me, column, value)
            If Not mEditing Then Grid.Refilter(Me)
        End Sub

        Friend Function GetImageIndex(ByVal column As Integer) As Integer
            If column < mImages.Count Then Return mImages(column)
            Return -1
        End Function

        Friend Sub SetImageIndex(ByVal column As Integer, ByVal value As Integer)
            Ensure(column)
            mImages(column) = value
            Grid.InvalidateCell(Me, column)
        End Sub
    End Class

    Public Class GridEXSelectedItem
        Private ReadOnly mRow As GridEXRow

        Friend Sub New(ByVal row As GridEXRow)
            mRow = row
        End Sub

        Public ReadOnly Property Position As Integer
            Get
                Return mRow.Position
            End Get
        End Property

        Public Function GetRow() As GridEXRow
            Return mRow
        End Function
    End Class

    Public Class GridEXSelectedItemCollection
        Private ReadOnly mItems As List(Of GridEXSelectedItem)

        Friend Sub New(ByVal items As List(Of GridEXSelectedItem))
            mItems = items
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As GridEXSelectedItem
            Get
                Return mItems(index)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return mItems.Count
            End Get
        End Property
    End Class

    Public Class RowLoadEventArgs
        Inherits EventArgs

        Private ReadOnly mRow As GridEXRow

        Public Sub New(ByVal row As GridEXRow)
            mRow = row
        End Sub

        Public ReadOnly Property Row As GridEXRow
            Get
                Return mRow
            End Get
        End Property
    End Class

    Public Delegate Sub RowLoadEventHandler(ByVal sender As Object, ByVal e As RowLoadEventArgs)

    ''' <summary>The grid: a filter row over a DataGridView.</summary>
    Public Class GridEX
        Inherits UserControl
        Implements ISupportInitialize

        Private ReadOnly mGrid As New DataGridView()
        Private ReadOnly mFilterPanel As New Panel()
        Private ReadOnly mFilterBoxes As New List(Of TextBox)
        Private ReadOnly mTable As New GridEXTable()
        Private ReadOnly mTexts As New GridEXBuiltInTextCollection()
        Private mLayout As GridEXLayout
        Private mView As List(Of GridEXRow)
        Private mSuppressSelection As Integer
        Private mAllowEdit As InheritableBoolean
        Private mFilterMode As FilterMode
        Private mSelectionMode As SelectionMode
        Private mImageList As ImageList
        Private mCurrent As GridEXRow
        Private mSelectionPending As Boolean

        Public Event SelectionChanged As EventHandler
        Public Event FormattingRow As RowLoadEventHandler

        Public Sub New()
            mGrid.Dock = DockStyle.Fill
            mGrid.AllowUserToAddRows = False
            mGrid.AllowUserToDeleteRows = False
            mGrid.AllowUserToResizeRows = False
            mGrid.RowHeadersVisible = False
            mGrid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            mGrid.MultiSelect = True
            mGrid.BackgroundColor = SystemColors.Window
            mGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            mFilterPanel.Dock = DockStyle.Top
            mFilterPanel.Height = 22
            mFilterPanel.Visible = False
            Controls.Add(mGrid)
            Controls.Add(mFilterPanel)
            AddHandler mGrid.SelectionChanged, AddressOf Grid_SelectionChanged
            AddHandler mGrid.DoubleClick, AddressOf Grid_DoubleClick
            AddHandler mGrid.CellFormatting, AddressOf Grid_CellFormatting
            AddHandler mGrid.CellPainting, AddressOf Grid_CellPainting
            AddHandler mGrid.CellValueChanged, AddressOf Grid_CellValueChanged
            AddHandler mGrid.CurrentCellChanged, Sub(s, e) If mGrid.CurrentRow IsNot Nothing Then mCurrent = RowOf(mGrid.CurrentRow)
            AddHandler mGrid.Sorted, Sub(s, e) mView = Nothing
            AddHandler mGrid.ColumnWidthChanged, Sub(s, e) LayoutFilterRow()
            AddHandler mGrid.Scroll, Sub(s, e) LayoutFilterRow()
            AddHandler mGrid.KeyDown, Sub(s, e) OnKeyDown(e)
            AddHandler mGrid.MouseDown, Sub(s, e) OnMouseDown(e)
        End Sub

        ' ---- properties that only style or that the stand-in keeps -------------------------

        Public Property BoundMode As BoundMode = BoundMode.Unbound
        Public Property DefaultFilterRowComparison As FilterConditionOperator = FilterConditionOperator.Contains
        Public Property DynamicFiltering As Boolean
        ''' <summary>
        ''' This is only kept, so the filter cells never show a button, while in Janus
        ''' ConditionOperatorDropDown gives each filter cell a button for picking its condition
        ''' operator.
        ''' </summary>
        Public Property FilterRowButtonStyle As FilterRowButtonStyle
        ''' <summary>
        ''' No group-by box is shown here whatever the value, while in Janus True shows the box
        ''' above the headers that columns are dragged into to group the rows.
        ''' </summary>
        Public Property GroupByBoxVisible As Boolean = True
        ''' <summary>
        ''' This is only kept, so the selection keeps DataGridView's colours when the grid loses
        ''' focus, while Janus draws it in inactive colours with HighlightInactive.
        ''' </summary>
        Public Property HideSelection As HideSelection
        Public Property OfficeColorScheme As OfficeColorScheme
        Public Property VisualStyle As VisualStyle
        Public Property VisualStyleManager As Janus.Windows.Common.VisualStyleManager

        Public ReadOnly Property BuiltInTexts As GridEXBuiltInTextCollection
            Get
                Return mTexts
            End Get
        End Property

        Public ReadOnly Property RootTable As GridEXTable
            Get
                Return mTable
            End Get
        End Property

        Public Property AllowEdit As InheritableBoolean
            Get
                Return mAllowEdit
            End Get
            Set(ByVal value As InheritableBoolean)
                mAllowEdit = value
                mGrid.ReadOnly = (value = InheritableBoolean.False)
            End Set
        End Property

        Public Property SelectionMode As SelectionMode
            Get
                Return mSelectionMode
            End Get
            Set(ByVal value As SelectionMode)
                mSelectionMode = value
                mGrid.MultiSelect = (value <> SelectionMode.SingleSelection)
            End Set
        End Property

        Public Property ImageList As ImageList
            Get
                Return mImageList
            End Get
            Set(ByVal value As ImageList)
                mImageList = value
                mGrid.Invalidate()
            End Set
        End Property

        Public Property FilterMode As FilterMode
            Get
                Return mFilterMode
            End Get
            Set(ByVal value As FilterMode)
                mFilterMode = value
                mFilterPanel.Visible = (value = FilterMode.Automatic)
                If value <> FilterMode.Automatic Then
                    For Each tb As TextBox In mFilterBoxes
                        tb.Text = ""
                    Next
                    ApplyFilter()
                End If
            End Set
        End Property

        ''' <summary>Setting a layout builds the columns from its LayoutString (see the top of this file).</summary>
        Public Property DesignTimeLayout As GridEXLayout
            Get
                Return mLayout
            End Get
            Set(ByVal value As GridEXLayout)
                mLayout = value
                LoadLayout()
            End Set
        End Property

        Public Overrides Property ContextMenuStrip As ContextMenuStrip
            Get
                Return MyBase.ContextMenuStrip
            End Get
            Set(ByVal value As ContextMenuStrip)
                MyBase.ContextMenuStrip = value
                mGrid.ContextMenuStrip = value
            End Set
        End Property

        ' ---- rows ----------------------------------------------------------------------------

        ''' <summary>Number of rows shown (those the filter lets through).</summary>
        Public ReadOnly Property RowCount As Integer
            Get
                Return View.Count
            End Get
        End Property

        ''' <summary>Position of the current row among the rows shown; -1 for none.</summary>
        Public Property Row As Integer
            Get
                If mCurrent Is Nothing Then Return -1
                Return View.IndexOf(mCurrent)
            End Get
            Set(ByVal value As Integer)
                Dim v As List(Of GridEXRow) = View
                If value < 0 OrElse value >= v.Count Then Exit Property
                Dim r As DataGridViewRow = v(value).DgvRow
                Dim col As DataGridViewColumn = mGrid.Columns.GetFirstColumn(DataGridViewElementStates.Visible)
                mSuppressSelection += 1
                Try
                    mGrid.ClearSelection()
                    If col IsNot Nothing Then mGrid.CurrentCell = r.Cells(col.Index)
                    r.Selected = True
                    mCurrent = v(value)
                Finally
                    mSuppressSelection -= 1
                End Try
                RaiseEvent SelectionChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Public ReadOnly Property SelectedItems As GridEXSelectedItemCollection
            Get
                Dim list As New List(Of GridEXSelectedItem)
                For Each r As GridEXRow In View
                    If r.DgvRow.Selected Then list.Add(New GridEXSelectedItem(r))
                Next
                Return New GridEXSelectedItemCollection(list)
            End Get
        End Property

        ''' <summary>Adds an empty row at the end; the selection stays as it was.</summary>
        Public Function AddItem() As GridEXRow
            ' Rows come only from AddItem in this stub: BoundMode is only kept and no data source
            ' is read, while Janus fills a grid in Bound mode from its DataSource.
            Dim hadSelection As Boolean = mGrid.SelectedRows.Count > 0 OrElse mGrid.CurrentCell IsNot Nothing
            mSuppressSelection += 1
            Try
                Dim index As Integer = mGrid.Rows.Add()
                Dim dr As DataGridViewRow = mGrid.Rows(index)
                Dim r As New GridEXRow(Me, dr)
                dr.Tag = r
                dr.Visible = Passes(r)
                mView = Nothing
                If Not hadSelection Then
                    mGrid.ClearSelection()
                    mGrid.CurrentCell = Nothing
                End If
                Return r
            Finally
                mSuppressSelection -= 1
            End Try
        End Function

        Public Sub ClearItems()
            Dim hadSelection As Boolean = mGrid.SelectedRows.Count > 0
            mSuppressSelection += 1
            Try
                mGrid.Rows.Clear()
                mView = Nothing
                mCurrent = Nothing
            Finally
                mSuppressSelection -= 1
            End Try
            If hadSelection Then RaiseEvent SelectionChanged(Me, EventArgs.Empty)
        End Sub

        ''' <summary>The row at a position among the rows shown.</summary>
        Public Function GetRow(ByVal index As Integer) As GridEXRow
            Dim v As List(Of GridEXRow) = View
            If index < 0 OrElse index >= v.Count Then Return Nothing
            Return v(index)
        End Function

        ' ---- ISupportInitialize ---------------------------------------------------------------

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            LayoutFilterRow()
        End Sub

        ' ---- inner workings -------------------------------------------------------------------

        Private ReadOnly Property View As List(Of GridEXRow)
            Get
                If mView Is Nothing Then
                    mView = New List(Of GridEXRow)
                    For Each dr As DataGridViewRow In mGrid.Rows
                        If dr.Visible Then mView.Add(RowOf(dr))
                    Next
                End If
                Return mView
            End Get
        End Property

        Private Shared Function RowOf(ByVal dr As DataGridViewRow) As GridEXRow
            Return DirectCast(dr.Tag, GridEXRow)
        End Function

        Friend Function PositionOf(ByVal r As GridEXRow) As Integer
            Return View.IndexOf(r)
        End Function

        ''' <summary>After EndEdit: raises FormattingRow for the row and re-applies the filter to it.</summary>
        Friend Sub RowChanged(ByVal r As GridEXRow)
            ' A deleted row keeps its old Index under Mono: EndEdit after Delete changes nothing.
            If r.DgvRow.Index < 0 OrElse Not mGrid.Rows.Contains(r.DgvRow) Then Exit Sub
            If r.NeedsFormatting Then
                r.NeedsFormatting = False
                RaiseEvent FormattingRow(Me, New RowLoadEventArgs(r))
            End If
            Dim pass As Boolean = Passes(r)
            If r.DgvRow.Visible <> pass Then
                SetRowVisible(r.DgvRow, pass)
            End If
            mGrid.InvalidateRow(r.DgvRow.Index)
        End Sub

        ''' <summary>Shows or hides a row after a value changed outside BeginEdit/EndEdit.</summary>
        Friend Sub Refilter(ByVal r As GridEXRow)
            If r.DgvRow.Index < 0 OrElse mFilterMode <> FilterMode.Automatic Then Exit Sub
            Dim pass As Boolean = Passes(r)
            If r.DgvRow.Visible <> pass Then SetRowVisible(r.DgvRow, pass)
        End Sub

        Friend Sub DeleteRow(ByVal r As GridEXRow)
            If r.DgvRow.Index < 0 Then Exit Sub
            ' Deleting the selected row selects another at once, as the grid's SelectionChanged tells.
            Dim wasSelected As Boolean = r.DgvRow.Selected
            mSuppressSelection += 1
            Try
                mGrid.Rows.Remove(r.DgvRow)
                mView = Nothing
            Finally
                mSuppressSelection -= 1
            End Try
            If wasSelected Then RaiseEvent SelectionChanged(Me, EventArgs.Empty)
        End Sub

        Friend Sub ShowValue(ByVal r As GridEXRow, ByVal column As Integer, ByVal value As Object)
            If r.DgvRow.Index < 0 OrElse column >= mGrid.Columns.Count Then Exit Sub
            mSuppressSelection += 1
            Try
                r.DgvRow.Cells(column).Value = value
            Finally
                mSuppressSelection -= 1
            End Try
        End Sub

        Friend Sub InvalidateCell(ByVal r As GridEXRow, ByVal column As Integer)
            If r.DgvRow.Index < 0 OrElse column >= mGrid.Columns.Count Then Exit Sub
            mGrid.InvalidateCell(column, r.DgvRow.Index)
        End Sub

        Private Sub LoadLayout()
            mGrid.Columns.Clear()
            mTable.Columns.ClearColumns()
            If mLayout Is Nothing OrElse String.IsNullOrEmpty(mLayout.LayoutString) Then
                BuildFilterRow()
                Exit Sub
            End If
            Dim doc As System.Xml.Linq.XDocument
            Try
                doc = System.Xml.Linq.XDocument.Parse(mLayout.LayoutString)
            Catch ex As System.Xml.XmlException
                BuildFilterRow()
                Exit Sub
            End Try
            For Each el As System.Xml.Linq.XElement In doc.Descendants("Column")
                Dim key As String = CStr(el.Attribute("Key"))
                If String.IsNullOrEmpty(key) Then Continue For
                Dim c As New GridEXColumn(Me, key)
                c.Caption = If(CStr(el.Attribute("Caption")), key)
                Dim w As Integer
                If Integer.TryParse(CStr(el.Attribute("Width")), w) Then c.DgvColumn.Width = Math.Max(w, 5) Else c.DgvColumn.Width = 100
                Dim vis As Boolean
                If Boolean.TryParse(CStr(el.Attribute("Visible")), vis) Then c.DgvColumn.Visible = vis
                Dim imageKey As String = CStr(el.Attribute("Image"))
                If Not String.IsNullOrEmpty(imageKey) Then c.Image = ReferenceImage(imageKey)
                mTable.Columns.AddColumn(c)
                mGrid.Columns.Add(c.DgvColumn)
            Next
            For Each reference As JanusLayoutReference In mLayout.LayoutReferences
                Dim m As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(reference.Key, "\.Columns\.Column(\d+)\.Image$")
                If m.Success Then
                    Dim n As Integer = CInt(m.Groups(1).Value)
                    If n < mTable.Columns.Count AndAlso mTable.Columns(n).Image Is Nothing Then
                        mTable.Columns(n).Image = TryCast(reference.Instance, Image)
                    End If
                End If
            Next
            BuildFilterRow()
        End Sub

        Private Function ReferenceImage(ByVal key As String) As Image
            For Each reference As JanusLayoutReference In mLayout.LayoutReferences
                If reference.Key = key Then Return TryCast(reference.Instance, Image)
            Next
            Return Nothing
        End Function

        Private Sub BuildFilterRow()
            For Each tb As TextBox In mFilterBoxes
                mFilterPanel.Controls.Remove(tb)
                tb.Dispose()
            Next
            mFilterBoxes.Clear()
            For Each c As GridEXColumn In mTable.Columns
                Dim tb As New TextBox()
                tb.Tag = c
                AddHandler tb.TextChanged, AddressOf FilterBox_TextChanged
                AddHandler tb.KeyDown, AddressOf FilterBox_KeyDown
                mFilterBoxes.Add(tb)
                mFilterPanel.Controls.Add(tb)
            Next
            LayoutFilterRow()
        End Sub

        ''' <summary>Puts each filter box over its column.</summary>
        Friend Sub LayoutFilterRow()
            Dim x As Integer = -mGrid.HorizontalScrollingOffset
            For i As Integer = 0 To mFilterBoxes.Count - 1
                Dim c As GridEXColumn = DirectCast(mFilterBoxes(i).Tag, GridEXColumn)
                Dim tb As TextBox = mFilterBoxes(i)
                tb.Visible = c.DgvColumn.Visible
                If c.DgvColumn.Visible Then
                    tb.SetBounds(x, 0, c.DgvColumn.Width, mFilterPanel.Height)
                    x += c.DgvColumn.Width
                End If
            Next
        End Sub

        Private Sub FilterBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
            If DynamicFiltering Then ApplyFilter()
        End Sub

        Private Sub FilterBox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            If e.KeyCode = Keys.Enter Then
                ApplyFilter()
                e.Handled = True
                e.SuppressKeyPress = True
            End If
        End Sub

        ''' <summary>Whether a row passes every filled-in filter box.</summary>
        Private Function Passes(ByVal r As GridEXRow) As Boolean
            If mFilterMode <> FilterMode.Automatic Then Return True
            For Each tb As TextBox In mFilterBoxes
                Dim f As String = tb.Text
                If f = "" Then Continue For
                Dim c As GridEXColumn = DirectCast(tb.Tag, GridEXColumn)
                Dim v As Object = r.GetValue(c.Index)
                Dim s As String = If(v Is Nothing, "", Convert.ToString(v))
                If DefaultFilterRowComparison = FilterConditionOperator.Contains Then
                    If s.IndexOf(f, StringComparison.CurrentCultureIgnoreCase) < 0 Then Return False
                Else
                    ' Every operator other than Contains filters by begins-with in this stub,
                    ' while Janus applies the operator set, so EqualTo there needs the whole value
                    ' to match.
                    If Not s.StartsWith(f, StringComparison.CurrentCultureIgnoreCase) Then Return False
                End If
            Next
            Return True
        End Function

        Private Sub ApplyFilter()
            Dim before As Integer = mGrid.SelectedRows.Count
            mSuppressSelection += 1
            Try
                For Each dr As DataGridViewRow In mGrid.Rows
                    Dim pass As Boolean = Passes(RowOf(dr))
                    If dr.Visible <> pass Then SetRowVisible(dr, pass)
                Next
                mView = Nothing
            Finally
                mSuppressSelection -= 1
            End Try
            If mGrid.SelectedRows.Count <> before Then RaiseEvent SelectionChanged(Me, EventArgs.Empty)
        End Sub

        Private Sub SetRowVisible(ByVal dr As DataGridViewRow, ByVal visible As Boolean)
            If Not visible Then
                dr.Selected = False
                If mGrid.CurrentRow Is dr Then mGrid.CurrentCell = Nothing
            End If
            dr.Visible = visible
            mView = Nothing
        End Sub

        ''' <summary>A click makes the DataGridView change its selection several times (clear, then
        ''' select); the grid raises SelectionChanged once, with the final selection.</summary>
        Private Sub Grid_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
            If mSuppressSelection > 0 OrElse mSelectionPending Then Exit Sub
            If IsHandleCreated Then
                mSelectionPending = True
                BeginInvoke(New MethodInvoker(Sub()
                                                  mSelectionPending = False
                                                  If Not IsDisposed Then RaiseEvent SelectionChanged(Me, EventArgs.Empty)
                                              End Sub))
            Else
                RaiseEvent SelectionChanged(Me, EventArgs.Empty)
            End If
        End Sub

        Private Sub Grid_DoubleClick(ByVal sender As Object, ByVal e As EventArgs)
            OnDoubleClick(e)
        End Sub

        ''' <summary>Raises FormattingRow once for each row whose values changed, as it is drawn.</summary>
        Private Sub Grid_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs)
            If e.RowIndex < 0 OrElse e.RowIndex >= mGrid.Rows.Count Then Exit Sub
            Dim r As GridEXRow = RowOf(mGrid.Rows(e.RowIndex))
            If r IsNot Nothing AndAlso r.NeedsFormatting Then
                r.NeedsFormatting = False
                RaiseEvent FormattingRow(Me, New RowLoadEventArgs(r))
            End If
        End Sub

        ''' <summary>Draws a cell's image (ImageIndex, else the column's image) before its text.</summary>
        Private Sub Grid_CellPainting(ByVal sender As Object, ByVal e As DataGridViewCellPaintingEventArgs)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse e.ColumnIndex >= mTable.Columns.Count Then Exit Sub
            Dim r As GridEXRow = RowOf(mGrid.Rows(e.RowIndex))
            If r Is Nothing Then Exit Sub
            Dim img As Image = Nothing
            Dim ii As Integer = r.GetImageIndex(e.ColumnIndex)
            If ii >= 0 AndAlso mImageList IsNot Nothing AndAlso ii < mImageList.Images.Count Then
                img = mImageList.Images(ii)
            Else
                img = mTable.Columns(e.ColumnIndex).Image
            End If
            If img Is Nothing Then Exit Sub
            Dim selected As Boolean = (e.State And DataGridViewElementStates.Selected) <> 0
            Using back As New SolidBrush(If(selected, e.CellStyle.SelectionBackColor, e.CellStyle.BackColor))
                e.Graphics.FillRectangle(back, e.CellBounds)
            End Using
            e.Paint(e.ClipBounds, DataGridViewPaintParts.Border)
            Dim size As Integer = Math.Min(16, e.CellBounds.Height - 2)
            e.Graphics.DrawImage(img, New Rectangle(e.CellBounds.X + 2, e.CellBounds.Y + (e.CellBounds.Height - size) \ 2, size, size))
            Dim textRect As New Rectangle(e.CellBounds.X + size + 4, e.CellBounds.Y, Math.Max(0, e.CellBounds.Width - size - 6), e.CellBounds.Height)
            Dim color As Color = If(selected, e.CellStyle.SelectionForeColor, e.CellStyle.ForeColor)
            TextRenderer.DrawText(e.Graphics, Convert.ToString(e.FormattedValue), e.CellStyle.Font, textRect, color, TextFormatFlags.VerticalCenter Or TextFormatFlags.Left Or TextFormatFlags.EndEllipsis)
            e.Handled = True
        End Sub

        ''' <summary>Takes a value the user typed into a cell into the row.</summary>
        Private Sub Grid_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
            If mSuppressSelection > 0 OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub
            Dim r As GridEXRow = RowOf(mGrid.Rows(e.RowIndex))
            If r Is Nothing Then Exit Sub
            r.SetValue(e.ColumnIndex, mGrid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            mGrid.Focus()
        End Sub
    End Class

End Namespace

Namespace Janus.Windows.GridEX.EditControls

    Public Enum EditButtonStyle
        ImageAndText = 3
    End Enum

    ''' <summary>A text box; with a button style it shows ButtonImage on a button at its right.</summary>
    Public Class EditBox
        Inherits TextBox

        Private ReadOnly mButton As New Button()
        Private mButtonStyle As EditButtonStyle

        Public Sub New()
            mButton.Dock = DockStyle.Right
            mButton.Width = 22
            mButton.Visible = False
            mButton.TabStop = False
            mButton.Cursor = Cursors.Default
            Controls.Add(mButton)
        End Sub

        Public Property VisualStyleManager As Janus.Windows.Common.VisualStyleManager

        Public Property ButtonImage As Image
            Get
                Return mButton.Image
            End Get
            Set(ByVal value As Image)
                mButton.Image = value
            End Set
        End Property

        Public Property ButtonStyle As EditButtonStyle
            Get
                Return mButtonStyle
            End Get
            Set(ByVal value As EditButtonStyle)
                mButtonStyle = value
                ' Only ImageAndText shows the button in this stub, and a click on it raises
                ' nothing, while in Janus other styles such as Ellipsis show a button too and a
                ' click raises ButtonClick.
                mButton.Visible = (value = EditButtonStyle.ImageAndText)
            End Set
        End Property
    End Class

End Namespace
