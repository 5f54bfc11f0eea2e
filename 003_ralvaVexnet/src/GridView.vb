Option Compare Text

Namespace GridViewRelease

    ''' <summary>
    ''' The list grid of the configuration dialog. Each settings list is shown as rows whose cells
    ''' are the ";"-separated parts of one entry; GetRows joins them back. A column can offer a
    ''' choice list (Content), picked from the context menu of a cell; "&lt;Text&gt;" there stands for
    ''' free text.
    ''' </summary>
    Public Class GridView

        Private m_GridId As Integer = 0
        Private m_PasswordMode As Boolean = False
        Private m_ControlLanguage As String = String.Empty
        Private m_Choices As New Dictionary(Of Integer, List(Of String))
        ''' <summary>
        ''' The cell the context menu was opened on; Nothing on the empty part of the grid.
        ''' </summary>
        Private m_MenuCell As DataGridViewCell = Nothing

#Region "Properties"

        ''' <summary>
        ''' The number of columns. Setting it adds or removes columns at the end.
        ''' </summary>
        Public Property NumberOfColumns As Integer
            Get
                Return dgvGrid.Columns.Count
            End Get
            Set(value As Integer)
                SetColumnCount(value)
            End Set
        End Property

        ''' <summary>
        ''' The number of rows, without the empty row for a new entry. Setting it adds empty rows or
        ''' removes rows at the end.
        ''' </summary>
        Public Property NumberOfRows As Integer
            Get
                Dim iRows As Integer = dgvGrid.Rows.Count
                If dgvGrid.AllowUserToAddRows AndAlso iRows > 0 Then iRows -= 1
                Return iRows
            End Get
            Set(value As Integer)
                ' Rows need at least one column.
                If dgvGrid.Columns.Count = 0 Then Return
                While NumberOfRows < value
                    dgvGrid.Rows.Add()
                End While
                While NumberOfRows > value AndAlso NumberOfRows > 0
                    dgvGrid.Rows.RemoveAt(NumberOfRows - 1)
                End While
            End Set
        End Property

        ''' <summary>
        ''' With PasswordMode the password column (the one whose header starts with "Passw") shows
        ''' stars; its values are held decrypted in the grid and handed back encrypted.
        ''' </summary>
        Public Property PasswordMode As Boolean
            Get
                Return m_PasswordMode
            End Get
            Set(value As Boolean)
                m_PasswordMode = value
                dgvGrid.Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' The language of the menu texts; a value starting with "de" gives German.
        ''' </summary>
        Public Property sControlLanguage As String
            Get
                Return m_ControlLanguage
            End Get
            Set(value As String)
                If value Is Nothing Then value = String.Empty
                m_ControlLanguage = value
            End Set
        End Property

        ''' <summary>
        ''' The number the dialog gave this grid in InitializeGrid.
        ''' </summary>
        Public ReadOnly Property GridId As Integer
            Get
                Return m_GridId
            End Get
        End Property

#End Region

#Region "Public Sub"

        ''' <summary>
        ''' Empties the grid and sets it up with the given numbers of empty rows and columns. The
        ''' choice lists of the columns are cleared too.
        ''' </summary>
        Public Sub InitializeGrid(ByVal rows As Integer, ByVal columns As Integer, ByVal gridId As Integer, ByVal language As String)
            m_GridId = gridId
            sControlLanguage = language
            m_Choices.Clear()
            dgvGrid.Rows.Clear()
            dgvGrid.Columns.Clear()
            SetColumnCount(columns)
            NumberOfRows = rows
        End Sub

        ''' <summary>
        ''' Sets the column headers. More names than columns add the missing columns, so an entry
        ''' with more parts keeps them all.
        ''' </summary>
        Public Sub SetColumnNames(ByVal names As String())
            If names Is Nothing Then Return
            If names.Length > dgvGrid.Columns.Count Then SetColumnCount(names.Length)
            For i As Integer = 0 To names.Length - 1
                dgvGrid.Columns(i).HeaderText = names(i)
            Next
            dgvGrid.Invalidate()
        End Sub

        ''' <summary>
        ''' Sets the width of a column, counted from 1. A width of 0 or less folds the column to
        ''' its smallest width; it can still be pulled open with the mouse.
        ''' </summary>
        Public Sub SetColumnWidth(ByVal column As Integer, ByVal width As Integer)
            If column < 1 OrElse column > dgvGrid.Columns.Count Then Return
            Dim col As DataGridViewColumn = dgvGrid.Columns(column - 1)
            col.Width = Math.Max(width, col.MinimumWidth)
        End Sub

        ''' <summary>
        ''' Sets the choice list of a column, counted from 0.
        ''' </summary>
        Public Sub Content(ByVal values As List(Of String), ByVal column As Integer)
            If values Is Nothing Then Return
            m_Choices(column) = New List(Of String)(values)
        End Sub

        ''' <summary>
        ''' Fills a row, counted from 1; missing rows are added. Parts beyond the last column are
        ''' kept, joined with ";", in the last column.
        ''' </summary>
        Public Sub SetFullRow(ByVal row As Integer, ByVal cells As String())
            If row < 1 OrElse cells Is Nothing OrElse dgvGrid.Columns.Count = 0 Then Return
            If NumberOfRows < row Then NumberOfRows = row

            Dim iLast As Integer = dgvGrid.Columns.Count - 1
            Dim gridRow As DataGridViewRow = dgvGrid.Rows(row - 1)
            For i As Integer = 0 To Math.Min(cells.Length, iLast + 1) - 1
                Dim value As String = cells(i)
                If i = iLast AndAlso cells.Length > iLast + 1 Then
                    value = String.Join(";", cells, iLast, cells.Length - iLast)
                End If
                If IsPasswordColumn(i) AndAlso Not String.IsNullOrEmpty(value) Then
                    value = modForEWS.PassWordEnCrypt(value)
                End If
                gridRow.Cells(i).Value = value
            Next
        End Sub

        ''' <summary>
        ''' The rows as the settings store them: the cells of each row joined with ";", every
        ''' column included. Rows whose cells are all empty are left out.
        ''' </summary>
        Public Function GetRows() As List(Of String)
            Dim lstRows As New List(Of String)
            dgvGrid.EndEdit()
            For Each gridRow As DataGridViewRow In dgvGrid.Rows
                If gridRow.IsNewRow Then Continue For
                Dim cells(dgvGrid.Columns.Count - 1) As String
                Dim bEmpty As Boolean = True
                For i As Integer = 0 To dgvGrid.Columns.Count - 1
                    Dim value As String = String.Empty
                    If gridRow.Cells(i).Value IsNot Nothing Then value = gridRow.Cells(i).Value.ToString
                    If value <> "" Then bEmpty = False
                    If IsPasswordColumn(i) AndAlso value <> "" Then
                        value = modForEWS.PassWordCrypt(value)
                    End If
                    cells(i) = value
                Next
                If Not bEmpty Then lstRows.Add(String.Join(";", cells))
            Next
            Return lstRows
        End Function

        ''' <summary>
        ''' Applies the look of the dialog: colours of the host, blue headers, banded rows.
        ''' </summary>
        Public Sub CILayout()
            ' A transparent host colour cannot be a grid background.
            If Me.BackColor.A = 255 Then
                dgvGrid.BackgroundColor = Me.BackColor
            Else
                dgvGrid.BackgroundColor = SystemColors.Window
            End If
            dgvGrid.EnableHeadersVisualStyles = False
            dgvGrid.ColumnHeadersDefaultCellStyle.BackColor = Color.RoyalBlue
            dgvGrid.ColumnHeadersDefaultCellStyle.ForeColor = Color.White
            dgvGrid.ColumnHeadersDefaultCellStyle.Font = New Font(Me.Font, FontStyle.Bold)
            dgvGrid.DefaultCellStyle.Font = Me.Font
            dgvGrid.AlternatingRowsDefaultCellStyle.BackColor = Color.AliceBlue
            dgvGrid.SelectionMode = DataGridViewSelectionMode.CellSelect
            For Each col As DataGridViewColumn In dgvGrid.Columns
                col.SortMode = DataGridViewColumnSortMode.NotSortable
            Next
        End Sub

        ''' <summary>
        ''' Fits header and row heights to their text.
        ''' </summary>
        Public Sub ResizeMe()
            dgvGrid.AutoResizeColumnHeadersHeight()
            dgvGrid.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCells)
        End Sub

#End Region

#Region "Private"

        Private Sub SetColumnCount(ByVal columns As Integer)
            If columns < 0 Then columns = 0
            While dgvGrid.Columns.Count < columns
                Dim col As New DataGridViewTextBoxColumn()
                col.Name = "Column" & (dgvGrid.Columns.Count + 1).ToString
                col.HeaderText = col.Name
                col.MinimumWidth = 5
                col.SortMode = DataGridViewColumnSortMode.NotSortable
                dgvGrid.Columns.Add(col)
            End While
            While dgvGrid.Columns.Count > columns
                dgvGrid.Columns.RemoveAt(dgvGrid.Columns.Count - 1)
            End While
        End Sub

        Private Function IsPasswordColumn(ByVal column As Integer) As Boolean
            If Not m_PasswordMode Then Return False
            If column < 0 OrElse column >= dgvGrid.Columns.Count Then Return False
            Return dgvGrid.Columns(column).HeaderText.ToLower.StartsWith("passw")
        End Function

        Private Function IsGerman() As Boolean
            Return m_ControlLanguage.ToLower.StartsWith("de")
        End Function

        Private Sub dgvGrid_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles dgvGrid.CellFormatting
            If IsPasswordColumn(e.ColumnIndex) AndAlso e.Value IsNot Nothing AndAlso e.Value.ToString <> "" Then
                e.Value = New String("*"c, e.Value.ToString.Length)
                e.FormattingApplied = True
            End If
        End Sub

        Private Sub dgvGrid_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles dgvGrid.EditingControlShowing
            Dim tb As TextBox = TryCast(e.Control, TextBox)
            If tb IsNot Nothing Then
                tb.UseSystemPasswordChar = IsPasswordColumn(dgvGrid.CurrentCell.ColumnIndex)
            End If
        End Sub

        ''' <summary>
        ''' A right click builds the menu for the cell under the mouse: the choices of its column,
        ''' then adding and deleting rows.
        ''' </summary>
        Private Sub dgvGrid_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgvGrid.CellMouseDown
            If e.Button <> MouseButtons.Right Then Return
            m_MenuCell = Nothing
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
                m_MenuCell = dgvGrid.Rows(e.RowIndex).Cells(e.ColumnIndex)
                dgvGrid.CurrentCell = m_MenuCell
            End If
            BuildMenu()
            cmsGrid.Show(Cursor.Position)
        End Sub

        Private Sub dgvGrid_MouseDown(sender As Object, e As MouseEventArgs) Handles dgvGrid.MouseDown
            If e.Button <> MouseButtons.Right Then Return
            ' Clicks on cells are taken by CellMouseDown.
            If dgvGrid.HitTest(e.X, e.Y).Type = DataGridViewHitTestType.Cell Then Return
            m_MenuCell = Nothing
            BuildMenu()
            cmsGrid.Show(dgvGrid, e.Location)
        End Sub

        Private Sub BuildMenu()
            cmsGrid.Items.Clear()
            If m_MenuCell IsNot Nothing AndAlso m_Choices.ContainsKey(m_MenuCell.ColumnIndex) Then
                For Each sChoice As String In m_Choices(m_MenuCell.ColumnIndex)
                    ' "<Text>" only says the column takes free text.
                    If sChoice = "<Text>" Then Continue For
                    Dim sShown As String = sChoice
                    If sShown = "" Then
                        If IsGerman() Then sShown = "(leer)" Else sShown = "(empty)"
                    End If
                    Dim mi As New ToolStripMenuItem(sShown)
                    mi.Tag = sChoice
                    AddHandler mi.Click, AddressOf ChoiceClicked
                    cmsGrid.Items.Add(mi)
                Next
                If cmsGrid.Items.Count > 0 Then cmsGrid.Items.Add(New ToolStripSeparator())
            End If

            Dim miAdd As New ToolStripMenuItem(If(IsGerman(), "Zeile hinzufügen", "Add row"))
            AddHandler miAdd.Click, AddressOf AddRowClicked
            cmsGrid.Items.Add(miAdd)

            Dim miDelete As New ToolStripMenuItem(If(IsGerman(), "Zeile löschen", "Delete row"))
            miDelete.Enabled = m_MenuCell IsNot Nothing AndAlso Not m_MenuCell.OwningRow.IsNewRow
            AddHandler miDelete.Click, AddressOf DeleteRowClicked
            cmsGrid.Items.Add(miDelete)
        End Sub

        Private Sub ChoiceClicked(sender As Object, e As EventArgs)
            If m_MenuCell Is Nothing Then Return
            Dim sChoice As String = CStr(CType(sender, ToolStripMenuItem).Tag)
            ' A choice in the row for a new entry starts that entry.
            If m_MenuCell.OwningRow.IsNewRow Then
                Dim iColumn As Integer = m_MenuCell.ColumnIndex
                NumberOfRows = NumberOfRows + 1
                m_MenuCell = dgvGrid.Rows(NumberOfRows - 1).Cells(iColumn)
            End If
            m_MenuCell.Value = sChoice
            dgvGrid.CurrentCell = m_MenuCell
        End Sub

        Private Sub AddRowClicked(sender As Object, e As EventArgs)
            If dgvGrid.Columns.Count = 0 Then Return
            NumberOfRows = NumberOfRows + 1
            dgvGrid.CurrentCell = dgvGrid.Rows(NumberOfRows - 1).Cells(0)
        End Sub

        Private Sub DeleteRowClicked(sender As Object, e As EventArgs)
            If m_MenuCell Is Nothing OrElse m_MenuCell.OwningRow.IsNewRow Then Return
            dgvGrid.Rows.Remove(m_MenuCell.OwningRow)
            m_MenuCell = Nothing
        End Sub

#End Region

    End Class

End Namespace
