' Stand-in for the SourceGrid3 grid library (no registry serves it): the grid control, its rows,
' columns and selection, with only the members iSplay calls.

Namespace SourceGrid3

    ''' <summary>
    ''' The control the grid's events come from.
    ''' </summary>
    Public MustInherit Class GridVirtual
        Inherits Control
    End Class

    Public Class RowInfo
        Friend Grid As Grid
        Friend Index As Integer
        Friend Cells() As Cells.Real.Cell
        Public Height As Integer = 20

        Public ReadOnly Property Top() As Integer
            Get
                Return Grid.RowTop(Index)
            End Get
        End Property
    End Class

    Public Class ColumnInfo
        Friend Grid As Grid
        Friend Index As Integer
        Private m_width As Integer = 50

        Public Property Width() As Integer
            Get
                Return m_width
            End Get
            Set(ByVal value As Integer)
                m_width = value
                Grid.LayoutChanged()
            End Set
        End Property

        Public ReadOnly Property Left() As Integer
            Get
                Return Grid.ColumnLeft(Index)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The grid's rows or columns, by index.
    ''' </summary>
    Public Class InfoCollection(Of T)
        Private ReadOnly m_list As List(Of T)

        Friend Sub New(ByVal list As List(Of T))
            m_list = list
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As T
            Get
                Return m_list(index)
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return m_list.Count
            End Get
        End Property
    End Class

    Public Class RowInfoCollection
        Inherits InfoCollection(Of RowInfo)
        Private ReadOnly m_grid As Grid

        Friend Sub New(ByVal grid As Grid)
            MyBase.New(grid.RowList)
            m_grid = grid
        End Sub

        ''' <summary>
        ''' Adds an empty row at index; the rows from index on move down one.
        ''' </summary>
        Public Sub Insert(ByVal index As Integer)
            m_grid.InsertRow(index)
        End Sub

        Public Sub Remove(ByVal index As Integer)
            m_grid.RemoveRow(index)
        End Sub
    End Class

    ''' <summary>
    ''' The selected ranges and the active cell.
    ''' </summary>
    Public Class Selection
        Private ReadOnly m_grid As Grid
        Private ReadOnly m_ranges As New List(Of Range)
        Private m_active As Position = Position.Empty

        Friend Sub New(ByVal grid As Grid)
            m_grid = grid
        End Sub

        Public Property ActivePosition() As Position
            Get
                Return m_active
            End Get
            Friend Set(ByVal value As Position)
                m_active = value
            End Set
        End Property

        Public Sub Clear()
            m_ranges.Clear()
            m_grid.Invalidate()
        End Sub

        Public Sub Add(ByVal range As Range)
            m_ranges.Add(range)
            m_grid.Invalidate()
        End Sub

        Friend Function Contains(ByVal row As Integer, ByVal col As Integer) As Boolean
            For Each r As Range In m_ranges
                If r.Contains(row, col) Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' The cells in the selection, row by row.
        ''' </summary>
        Public Function GetCells() As CellCollection
            Dim result As New CellCollection
            If m_ranges.Count = 0 Then Return result
            Dim box As Range = Bounds()
            For row As Integer = box.Start.Row To Math.Min(box.End.Row, m_grid.RowsCount - 1)
                For col As Integer = box.Start.Column To Math.Min(box.End.Column, m_grid.ColumnsCount - 1)
                    If Contains(row, col) AndAlso m_grid(row, col) IsNot Nothing Then result.Add(m_grid(row, col))
                Next
            Next
            Return result
        End Function

        ''' <summary>
        ''' Sets every selected editable cell to empty through its editor, so its Validating and
        ''' Validated events run.
        ''' </summary>
        Public Sub ClearValues()
            m_grid.EndEdit(True)
            For Each cell As Cells.Real.Cell In GetCells()
                If cell.Editor IsNot Nothing Then cell.Editor.Apply(cell, "")
            Next
        End Sub

        Friend Function ToText() As String
            If m_ranges.Count = 0 Then Return ""
            Dim box As Range = Bounds()
            Dim sb As New System.Text.StringBuilder
            For row As Integer = box.Start.Row To Math.Min(box.End.Row, m_grid.RowsCount - 1)
                If row > box.Start.Row Then sb.Append(vbCrLf)
                For col As Integer = box.Start.Column To Math.Min(box.End.Column, m_grid.ColumnsCount - 1)
                    If col > box.Start.Column Then sb.Append(vbTab)
                    If Contains(row, col) AndAlso m_grid(row, col) IsNot Nothing Then sb.Append(m_grid(row, col).ToString())
                Next
            Next
            Return sb.ToString()
        End Function

        Private Function Bounds() As Range
            Dim box As Range = m_ranges(0)
            For Each r As Range In m_ranges
                box = New Range(Math.Min(box.Start.Row, r.Start.Row), Math.Min(box.Start.Column, r.Start.Column), Math.Max(box.End.Row, r.End.Row), Math.Max(box.End.Column, r.End.Column))
            Next
            Return box
        End Function
    End Class

    ''' <summary>
    ''' A grid of cells drawn with their views. FixedRows and FixedColumns stay in view while the
    ''' scroll bars move the rest, a row or a column at a time. A click makes a cell active (Shift
    ''' or a drag extends the selection), the arrow keys, Tab and PageUp/PageDown move it, and
    ''' typing on an editable cell starts its edit.
    ''' </summary>
    Public Class Grid
        Inherits GridVirtual

        Friend ReadOnly RowList As New List(Of RowInfo)
        Friend ReadOnly ColumnList As New List(Of ColumnInfo)
        Private ReadOnly m_rows As RowInfoCollection
        Private ReadOnly m_columns As InfoCollection(Of ColumnInfo)
        Private ReadOnly m_selection As Selection
        Private ReadOnly m_controllers As New Controllers.GridControllers
        Private ReadOnly m_vScroll As New VScrollBar
        Private ReadOnly m_hScroll As New HScrollBar
        Private ReadOnly m_toolTip As New ToolTip
        Private m_fixedRows As Integer
        Private m_fixedColumns As Integer
        Private m_firstRow As Integer
        Private m_firstColumn As Integer
        Private m_anchor As Position = Position.Empty
        Private m_extent As Position = Position.Empty
        Private m_dragging As Boolean
        Private m_editCell As Cells.Real.Cell
        Private m_editStartText As String
        Private m_toolTipCell As Cells.ICell

        Public SpecialKeys As GridSpecialKeys = GridSpecialKeys.Default
        Public GridToolTipActive As Boolean
        Public StyleGrid As Object

        Public Sub New()
            m_rows = New RowInfoCollection(Me)
            m_columns = New InfoCollection(Of ColumnInfo)(ColumnList)
            m_selection = New Selection(Me)
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.Selectable Or ControlStyles.ResizeRedraw, True)
            m_vScroll.Dock = DockStyle.Right
            m_hScroll.Dock = DockStyle.Bottom
            AddHandler m_vScroll.ValueChanged, AddressOf Scrolled
            AddHandler m_hScroll.ValueChanged, AddressOf Scrolled
            Controls.Add(m_vScroll)
            Controls.Add(m_hScroll)
        End Sub

#Region "Layout"

        Default Public Property Item(ByVal row As Integer, ByVal col As Integer) As Cells.ICell
            Get
                Return RowList(row).Cells(col)
            End Get
            Set(ByVal value As Cells.ICell)
                Dim cell As Cells.Real.Cell = DirectCast(value, Cells.Real.Cell)
                RowList(row).Cells(col) = cell
                If cell IsNot Nothing Then
                    cell.Grid = Me
                    cell.RowInfo = RowList(row)
                    cell.ColumnIndex = col
                End If
                Invalidate()
            End Set
        End Property

        Public ReadOnly Property RowsCount() As Integer
            Get
                Return RowList.Count
            End Get
        End Property

        Public ReadOnly Property ColumnsCount() As Integer
            Get
                Return ColumnList.Count
            End Get
        End Property

        Public ReadOnly Property Rows() As RowInfoCollection
            Get
                Return m_rows
            End Get
        End Property

        Public ReadOnly Property Columns() As InfoCollection(Of ColumnInfo)
            Get
                Return m_columns
            End Get
        End Property

        Public ReadOnly Property Selection() As Selection
            Get
                Return m_selection
            End Get
        End Property

        Public ReadOnly Property GridController() As Controllers.GridControllers
            Get
                Return m_controllers
            End Get
        End Property

        Public Property FixedRows() As Integer
            Get
                Return m_fixedRows
            End Get
            Set(ByVal value As Integer)
                m_fixedRows = value
                LayoutChanged()
            End Set
        End Property

        Public Property FixedColumns() As Integer
            Get
                Return m_fixedColumns
            End Get
            Set(ByVal value As Integer)
                m_fixedColumns = value
                LayoutChanged()
            End Set
        End Property

        ''' <summary>
        ''' Sets the size, keeping the cells that still fit. An edit in progress is dropped.
        ''' </summary>
        Public Sub [Redim](ByVal rows As Integer, ByVal cols As Integer)
            EndEdit(False)
            Do While RowList.Count > rows
                RowList.RemoveAt(RowList.Count - 1)
            Loop
            Do While ColumnList.Count > cols
                ColumnList.RemoveAt(ColumnList.Count - 1)
            Loop
            Do While ColumnList.Count < cols
                ColumnList.Add(New ColumnInfo With {.Grid = Me, .Index = ColumnList.Count})
            Loop
            For Each r As RowInfo In RowList
                ReDim Preserve r.Cells(cols - 1)
            Next
            Do While RowList.Count < rows
                RowList.Add(NewRow(RowList.Count))
            Loop
            If m_selection.ActivePosition.Row >= rows Or m_selection.ActivePosition.Column >= cols Then SelectCell(Position.Empty)
            LayoutChanged()
        End Sub

        Private Function NewRow(ByVal index As Integer) As RowInfo
            Dim r As New RowInfo With {.Grid = Me, .Index = index}
            ReDim r.Cells(ColumnList.Count - 1)
            Return r
        End Function

        ''' <summary>
        ''' An edit on a row above index is validated first; one at or below it is dropped, as the
        ''' row it was for has moved.
        ''' </summary>
        Friend Sub InsertRow(ByVal index As Integer)
            If m_editCell IsNot Nothing Then EndEdit(m_editCell.Row < index)
            RowList.Insert(index, NewRow(index))
            RowsMoved(index, 1)
        End Sub

        Friend Sub RemoveRow(ByVal index As Integer)
            If m_editCell IsNot Nothing Then EndEdit(m_editCell.Row < index)
            RowList.RemoveAt(index)
            RowsMoved(index, -1)
        End Sub

        Private Sub RowsMoved(ByVal index As Integer, ByVal delta As Integer)
            For i As Integer = index To RowList.Count - 1
                RowList(i).Index = i
            Next
            Dim active As Position = m_selection.ActivePosition
            If active.Row > index Or (active.Row = index And delta > 0) Then active.Row += delta
            If active.Row >= RowList.Count Then active = Position.Empty
            SelectCell(active)
            LayoutChanged()
        End Sub

        Friend Function RowTop(ByVal index As Integer) As Integer
            Return Offset(index, m_fixedRows, m_firstRow, Function(i) RowList(i).Height)
        End Function

        Friend Function ColumnLeft(ByVal index As Integer) As Integer
            Return Offset(index, m_fixedColumns, m_firstColumn, Function(i) ColumnList(i).Width)
        End Function

        ''' <summary>
        ''' Client position of a row or column: the fixed ones from 0, the others from the end of
        ''' the fixed ones counted from the first scrolled one (negative when scrolled past).
        ''' </summary>
        Private Shared Function Offset(ByVal index As Integer, ByVal fixedCount As Integer, ByVal first As Integer, ByVal size As Func(Of Integer, Integer)) As Integer
            Dim at As Integer = 0
            For i As Integer = 0 To Math.Min(index, fixedCount) - 1
                at += size(i)
            Next
            If index < fixedCount Then Return at
            For i As Integer = first To index - 1
                at += size(i)
            Next
            For i As Integer = index To first - 1
                at -= size(i)
            Next
            Return at
        End Function

        Private ReadOnly Property DataWidth() As Integer
            Get
                Return ClientSize.Width - m_vScroll.Width
            End Get
        End Property

        Private ReadOnly Property DataHeight() As Integer
            Get
                Return ClientSize.Height - m_hScroll.Height
            End Get
        End Property

        Private Function CellBounds(ByVal row As Integer, ByVal col As Integer) As Rectangle
            Return New Rectangle(ColumnLeft(col), RowTop(row), ColumnList(col).Width, RowList(row).Height)
        End Function

        ''' <summary>
        ''' The cell at a client point, or Empty.
        ''' </summary>
        Private Function HitTest(ByVal x As Integer, ByVal y As Integer) As Position
            If x >= DataWidth Or y >= DataHeight Or x < 0 Or y < 0 Then Return Position.Empty
            Dim row As Integer = -1
            Dim col As Integer = -1
            For i As Integer = 0 To RowList.Count - 1
                If i >= m_fixedRows And i < m_firstRow Then Continue For
                Dim top As Integer = RowTop(i)
                If y >= top And y < top + RowList(i).Height Then row = i : Exit For
            Next
            For i As Integer = 0 To ColumnList.Count - 1
                If i >= m_fixedColumns And i < m_firstColumn Then Continue For
                Dim left As Integer = ColumnLeft(i)
                If x >= left And x < left + ColumnList(i).Width Then col = i : Exit For
            Next
            If row < 0 Or col < 0 Then Return Position.Empty
            Return New Position(row, col)
        End Function

        Friend Sub LayoutChanged()
            m_firstRow = Math.Max(m_firstRow, m_fixedRows)
            m_firstColumn = Math.Max(m_firstColumn, m_fixedColumns)
            UpdateScrollBar(m_vScroll, RowList.Count, m_fixedRows, DataHeight, Function(i) RowList(i).Height)
            UpdateScrollBar(m_hScroll, ColumnList.Count, m_fixedColumns, DataWidth, Function(i) ColumnList(i).Width)
            PlaceEditor()
            Invalidate()
        End Sub

        ''' <summary>
        ''' The bar's value is the first scrolled row or column after the fixed ones; a page is as
        ''' many of the last ones as fit, so the largest value shows the end.
        ''' </summary>
        Private Sub UpdateScrollBar(ByVal bar As ScrollBar, ByVal count As Integer, ByVal fixedCount As Integer, ByVal space As Integer, ByVal size As Func(Of Integer, Integer))
            For i As Integer = 0 To Math.Min(fixedCount, count) - 1
                space -= size(i)
            Next
            Dim page As Integer = 0
            For i As Integer = count - 1 To fixedCount Step -1
                space -= size(i)
                If space < 0 Then Exit For
                page += 1
            Next
            bar.Minimum = 0
            bar.Maximum = Math.Max(0, count - fixedCount - 1)
            bar.LargeChange = Math.Max(1, page)
            bar.Value = Math.Min(bar.Value, Math.Max(0, bar.Maximum - bar.LargeChange + 1))
        End Sub

        ''' <summary>
        ''' Scrolling ends an edit in progress.
        ''' </summary>
        Private Sub Scrolled(ByVal sender As Object, ByVal e As EventArgs)
            EndEdit(True)
            m_firstRow = m_fixedRows + m_vScroll.Value
            m_firstColumn = m_fixedColumns + m_hScroll.Value
            Invalidate()
        End Sub

        Private Sub EnsureVisible(ByVal p As Position)
            ScrollIntoView(p.Row, m_fixedRows, m_firstRow, DataHeight, Function(i) RowList(i).Height, m_vScroll)
            ScrollIntoView(p.Column, m_fixedColumns, m_firstColumn, DataWidth, Function(i) ColumnList(i).Width, m_hScroll)
        End Sub

        ''' <summary>
        ''' Moves the bar so that the scrolled row or column index lies wholly in space; Scrolled
        ''' then takes the new first one from the bar.
        ''' </summary>
        Private Shared Sub ScrollIntoView(ByVal index As Integer, ByVal fixedCount As Integer, ByVal first As Integer, ByVal space As Integer, ByVal size As Func(Of Integer, Integer), ByVal bar As ScrollBar)
            If index < fixedCount Then Exit Sub
            first = Math.Min(first, index)
            Do While first < index AndAlso Offset(index, fixedCount, first, size) + size(index) > space
                first += 1
            Loop
            bar.Value = first - fixedCount
        End Sub

        ''' <summary>
        ''' The grid keeps its bounds when the form scales for its font: its anchors already size
        ''' it to the page, and scaling it again would push its right edge and scroll bar out of
        ''' view.
        ''' </summary>
        Protected Overrides Sub ScaleCore(ByVal dx As Single, ByVal dy As Single)
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            LayoutChanged()
        End Sub

#End Region

#Region "Drawing"

        Friend Sub CellChanged(ByVal cell As Cells.Real.Cell)
            ' A value set from outside on the cell being edited shows in the edit box too.
            If cell Is m_editCell Then
                m_editStartText = cell.ToString()
                cell.Editor.Control.Text = m_editStartText
            End If
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            g.Clear(BackColor)
            g.SetClip(New Rectangle(0, 0, DataWidth, DataHeight))
            For row As Integer = 0 To RowList.Count - 1
                If row >= m_fixedRows And row < m_firstRow Then Continue For
                Dim top As Integer = RowTop(row)
                If top >= DataHeight Then Exit For
                For col As Integer = 0 To ColumnList.Count - 1
                    If col >= m_fixedColumns And col < m_firstColumn Then Continue For
                    Dim left As Integer = ColumnLeft(col)
                    If left >= DataWidth Then Exit For
                    DrawCell(g, row, col, New Rectangle(left, top, ColumnList(col).Width, RowList(row).Height))
                Next
            Next
            MyBase.OnPaint(e)
        End Sub

        Private Sub DrawCell(ByVal g As Graphics, ByVal row As Integer, ByVal col As Integer, ByVal rect As Rectangle)
            Dim cell As Cells.Real.Cell = RowList(row).Cells(col)
            Dim view As Cells.Views.Cell
            If cell IsNot Nothing Then
                view = cell.View
            ElseIf row < m_fixedRows Or col < m_fixedColumns Then
                view = Cells.Views.Cell.DefaultHeader
            Else
                view = Cells.Views.Cell.DefaultCell
            End If
            Using back As New SolidBrush(view.BackColor)
                g.FillRectangle(back, rect)
            End Using
            If cell IsNot Nothing AndAlso cell.Image IsNot Nothing Then
                g.DrawImage(cell.Image, Rectangle.Inflate(rect, -1, -1))
            End If
            If m_selection.Contains(row, col) Then
                Using mark As New SolidBrush(Color.FromArgb(70, SystemColors.Highlight))
                    g.FillRectangle(mark, rect)
                End Using
            End If
            If cell IsNot Nothing Then
                Using fore As New SolidBrush(view.ForeColor), format As New StringFormat
                    format.Alignment = AlignmentOf(view.TextAlignment, ContentAlignment.TopCenter Or ContentAlignment.MiddleCenter Or ContentAlignment.BottomCenter, ContentAlignment.TopRight Or ContentAlignment.MiddleRight Or ContentAlignment.BottomRight)
                    format.LineAlignment = AlignmentOf(view.TextAlignment, ContentAlignment.MiddleLeft Or ContentAlignment.MiddleCenter Or ContentAlignment.MiddleRight, ContentAlignment.BottomLeft Or ContentAlignment.BottomCenter Or ContentAlignment.BottomRight)
                    format.FormatFlags = StringFormatFlags.NoWrap
                    g.DrawString(cell.ToString(), If(view.Font, Font), fore, Rectangle.Inflate(rect, -2, 0), format)
                End Using
            End If
            g.DrawLine(Pens.LightGray, rect.Right - 1, rect.Top, rect.Right - 1, rect.Bottom - 1)
            g.DrawLine(Pens.LightGray, rect.Left, rect.Bottom - 1, rect.Right - 1, rect.Bottom - 1)
            If m_selection.ActivePosition.Row = row And m_selection.ActivePosition.Column = col Then
                Using pen As New Pen(SystemColors.WindowText, 2)
                    g.DrawRectangle(pen, rect.Left + 1, rect.Top + 1, rect.Width - 2, rect.Height - 2)
                End Using
            End If
        End Sub

        Private Shared Function AlignmentOf(ByVal a As ContentAlignment, ByVal center As ContentAlignment, ByVal far As ContentAlignment) As StringAlignment
            If (a And center) <> 0 Then Return StringAlignment.Center
            If (a And far) <> 0 Then Return StringAlignment.Far
            Return StringAlignment.Near
        End Function

#End Region

#Region "Selection and editing"

        ''' <summary>
        ''' Moves the active cell to p and selects just that cell. False when the edit in progress
        ''' on another cell refused to end.
        ''' </summary>
        Private Function SelectCell(ByVal p As Position) As Boolean
            If m_editCell IsNot Nothing AndAlso (m_editCell.Row <> p.Row Or m_editCell.Column <> p.Column) Then
                If Not EndEdit(True) Then Return False
            End If
            m_selection.ActivePosition = p
            m_anchor = p
            m_selection.Clear()
            If Not p.IsEmpty Then m_selection.Add(New Range(p.Row, p.Column, p.Row, p.Column))
            Return True
        End Function

        Private Sub ExtendSelection(ByVal p As Position)
            If m_anchor.IsEmpty Then Exit Sub
            m_selection.Clear()
            m_selection.Add(New Range(m_anchor.Row, m_anchor.Column, p.Row, p.Column))
        End Sub

        Friend Function FocusCell(ByVal cell As Cells.Real.Cell) As Boolean
            Dim p As New Position(cell.Row, cell.Column)
            If Not SelectCell(p) Then Return False
            EnsureVisible(p)
            If cell.Editor IsNot Nothing AndAlso (cell.Editor.EditableMode And EditableMode.Focus) <> 0 Then
                StartEdit(cell, Nothing)
            Else
                Focus()
            End If
            Return True
        End Function

        ''' <summary>
        ''' Lays the editor's box over the cell; text, when given, replaces the cell's text.
        ''' </summary>
        Private Sub StartEdit(ByVal cell As Cells.Real.Cell, ByVal text As String)
            If cell Is m_editCell Then Exit Sub
            If Not EndEdit(True) Then Exit Sub
            Dim box As System.Windows.Forms.TextBox = cell.Editor.Control
            cell.Editor.Grid = Me
            If box.Parent IsNot Me Then Controls.Add(box)
            m_editCell = cell
            m_editStartText = cell.ToString()
            box.Font = If(cell.View.Font, Font)
            box.Text = If(text, m_editStartText)
            PlaceEditor()
            box.Visible = True
            box.BringToFront()
            box.Focus()
            If text Is Nothing Then box.SelectAll() Else box.SelectionStart = box.Text.Length
        End Sub

        ''' <summary>
        ''' Ends the edit in progress, applying its text through the editor when apply is set and
        ''' the text changed. False when validation cancelled it and the edit stays open.
        ''' </summary>
        Friend Function EndEdit(ByVal apply As Boolean) As Boolean
            Dim cell As Cells.Real.Cell = m_editCell
            If cell Is Nothing Then Return True
            Dim box As System.Windows.Forms.TextBox = cell.Editor.Control
            m_editCell = Nothing
            If apply AndAlso box.Text <> m_editStartText Then
                If Not cell.Editor.Apply(cell, box.Text) Then
                    m_editCell = cell
                    Return False
                End If
            End If
            If box.ContainsFocus Then Focus()
            box.Visible = False
            Invalidate()
            Return True
        End Function

        Private Sub PlaceEditor()
            If m_editCell Is Nothing Then Exit Sub
            Dim rect As Rectangle = CellBounds(m_editCell.Row, m_editCell.Column)
            m_editCell.Editor.Control.Bounds = Rectangle.Inflate(rect, -2, -2)
        End Sub

        Friend Sub EditorKeyDown(ByVal e As KeyEventArgs)
            Select Case e.KeyCode
                Case Keys.Enter
                    EndEdit(True)
                    e.SuppressKeyPress = True
                Case Keys.Escape
                    EndEdit(False)
                    e.SuppressKeyPress = True
                Case Keys.Tab
                    If EndEdit(True) Then MoveActive(0, If(e.Shift, -1, 1), False, True)
                    e.SuppressKeyPress = True
            End Select
        End Sub

        ''' <summary>
        ''' Ctrl key combinations typed while editing reach the grid's KeyUp, so its shortcuts work
        ''' on the cell being edited.
        ''' </summary>
        Friend Sub EditorKeyUp(ByVal e As KeyEventArgs)
            If e.Control Then OnKeyUp(e)
        End Sub

        Private Sub MoveActive(ByVal dRow As Integer, ByVal dCol As Integer, ByVal extend As Boolean, ByVal edit As Boolean)
            If RowList.Count = 0 Or ColumnList.Count = 0 Then Exit Sub
            Dim from As Position = m_selection.ActivePosition
            If extend And Not m_anchor.IsEmpty Then from = m_extent
            If from.IsEmpty Then from = New Position(m_fixedRows, m_fixedColumns)
            Dim p As New Position(Math.Max(0, Math.Min(RowList.Count - 1, from.Row + dRow)), Math.Max(0, Math.Min(ColumnList.Count - 1, from.Column + dCol)))
            If extend Then
                m_extent = p
                ExtendSelection(p)
            ElseIf edit AndAlso RowList(p.Row).Cells(p.Column) IsNot Nothing Then
                RowList(p.Row).Cells(p.Column).Focus()
                Exit Sub
            ElseIf Not SelectCell(p) Then
                Exit Sub
            End If
            m_extent = p
            EnsureVisible(p)
        End Sub
        Private Function ActiveCell() As Cells.Real.Cell
            Dim p As Position = m_selection.ActivePosition
            If p.IsEmpty Or p.Row >= RowList.Count Or p.Column >= ColumnList.Count Then Return Nothing
            Return RowList(p.Row).Cells(p.Column)
        End Function

        Private Function Editable(ByVal cell As Cells.Real.Cell, ByVal mode As EditableMode) As Boolean
            Return cell IsNot Nothing AndAlso cell.Editor IsNot Nothing AndAlso (cell.Editor.EditableMode And mode) <> 0
        End Function

#End Region

#Region "Keyboard and mouse"

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.Tab, Keys.Enter, Keys.Escape, Keys.PageUp, Keys.PageDown, Keys.Home, Keys.End
                    Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            For Each c As Controllers.SelectionClipboard In m_controllers.Items
                If Not e.Handled Then c.OnKeyDown(Me, e)
            Next
            If e.Handled Then Exit Sub
            If e.Control Then
                If (e.KeyCode = Keys.C And (SpecialKeys And GridSpecialKeys.Ctrl_C) <> 0) Or (e.KeyCode = Keys.X And (SpecialKeys And GridSpecialKeys.Ctrl_X) <> 0) Then
                    Controllers.SelectionClipboard.CopyCut.OnKeyDown(Me, e)
                End If
                Exit Sub
            End If
            Dim page As Integer = Math.Max(1, m_vScroll.LargeChange)
            Select Case e.KeyCode
                Case Keys.Up : MoveActive(-1, 0, e.Shift, False)
                Case Keys.Down : MoveActive(1, 0, e.Shift, False)
                Case Keys.Left : MoveActive(0, -1, e.Shift, False)
                Case Keys.Right : MoveActive(0, 1, e.Shift, False)
                Case Keys.Tab : MoveActive(0, If(e.Shift, -1, 1), False, False)
                Case Keys.PageUp : MoveActive(-page, 0, e.Shift, False)
                Case Keys.PageDown : MoveActive(page, 0, e.Shift, False)
                Case Else : Exit Sub
            End Select
            e.Handled = True
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            Dim cell As Cells.Real.Cell = ActiveCell()
            If Not e.Handled AndAlso Not Char.IsControl(e.KeyChar) AndAlso Editable(cell, EditableMode.AnyKey) Then
                StartEdit(cell, e.KeyChar.ToString())
                e.Handled = True
            End If
        End Sub

        ''' <summary>
        ''' The active cell moves before the MouseDown event is raised. A right click outside the
        ''' selection selects the cell under it first.
        ''' </summary>
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            Focus()
            Dim p As Position = HitTest(e.X, e.Y)
            If Not p.IsEmpty Then
                If e.Button = MouseButtons.Left Then
                    If (ModifierKeys And Keys.Shift) <> 0 Then
                        m_extent = p
                        ExtendSelection(p)
                    ElseIf SelectCell(p) Then
                        m_extent = p
                        m_dragging = True
                    End If
                ElseIf e.Button = MouseButtons.Right AndAlso Not m_selection.Contains(p.Row, p.Column) Then
                    SelectCell(p)
                End If
                CallControllers(p, e, True)
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            Dim p As Position = HitTest(e.X, e.Y)
            If m_dragging AndAlso Not p.IsEmpty AndAlso (p.Row <> m_extent.Row Or p.Column <> m_extent.Column) Then
                m_extent = p
                ExtendSelection(p)
            End If
            Dim cell As Cells.ICell = Nothing
            If GridToolTipActive AndAlso Not p.IsEmpty Then cell = RowList(p.Row).Cells(p.Column)
            If cell IsNot m_toolTipCell Then
                m_toolTipCell = cell
                m_toolTip.SetToolTip(Me, If(cell Is Nothing, "", cell.ToolTipText))
            End If
        End Sub

        ''' <summary>
        ''' A single click, without a drag, on the active cell starts its edit.
        ''' </summary>
        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            Dim p As Position = HitTest(e.X, e.Y)
            If e.Button = MouseButtons.Left AndAlso m_dragging Then
                m_dragging = False
                Dim active As Position = m_selection.ActivePosition
                Dim cell As Cells.Real.Cell = ActiveCell()
                If p.Row = active.Row And p.Column = active.Column AndAlso m_extent.Row = p.Row And m_extent.Column = p.Column AndAlso Editable(cell, EditableMode.SingleClick Or EditableMode.Focus) Then
                    StartEdit(cell, Nothing)
                End If
            End If
            If Not p.IsEmpty Then CallControllers(p, e, False)
            MyBase.OnMouseUp(e)
        End Sub

        Private Sub CallControllers(ByVal p As Position, ByVal e As MouseEventArgs, ByVal down As Boolean)
            Dim cell As Cells.Real.Cell = RowList(p.Row).Cells(p.Column)
            If cell Is Nothing Then Exit Sub
            Dim context As New CellContext(p, cell)
            For Each c As Cells.Controllers.ControllerBase In cell.Controllers.ToArray()
                If down Then c.OnMouseDown(context, e) Else c.OnMouseUp(context, e)
            Next
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            m_vScroll.Value = Math.Max(0, Math.Min(m_vScroll.Maximum - m_vScroll.LargeChange + 1, m_vScroll.Value - Math.Sign(e.Delta) * 3))
        End Sub

#End Region

    End Class

End Namespace
