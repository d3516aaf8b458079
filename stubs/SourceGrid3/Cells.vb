' Stand-in for the SourceGrid3 grid library (no registry serves it): cells, views, the text
' editor and the controllers, with only the members iSplay calls.

Namespace SourceGrid3

    ''' <summary>
    ''' A cell position; Empty (-1, -1) means none.
    ''' </summary>
    Public Structure Position
        Public Row As Integer
        Public Column As Integer

        Public Shared ReadOnly Empty As New Position(-1, -1)

        Public Sub New(ByVal row As Integer, ByVal column As Integer)
            Me.Row = row
            Me.Column = column
        End Sub

        Public ReadOnly Property IsEmpty() As Boolean
            Get
                Return Row < 0 OrElse Column < 0
            End Get
        End Property
    End Structure

    ''' <summary>
    ''' A block of cells; the corners may be given in any order.
    ''' </summary>
    Public Structure Range
        Public Start As Position
        Public [End] As Position

        Public Sub New(ByVal startRow As Integer, ByVal startCol As Integer, ByVal endRow As Integer, ByVal endCol As Integer)
            Start = New Position(Math.Min(startRow, endRow), Math.Min(startCol, endCol))
            [End] = New Position(Math.Max(startRow, endRow), Math.Max(startCol, endCol))
        End Sub

        Public Function Contains(ByVal row As Integer, ByVal col As Integer) As Boolean
            Return row >= Start.Row AndAlso row <= [End].Row AndAlso col >= Start.Column AndAlso col <= [End].Column
        End Function
    End Structure

    Public Class CellContext
        Public ReadOnly Position As Position
        Public ReadOnly Cell As Cells.ICell

        Public Sub New(ByVal position As Position, ByVal cell As Cells.ICell)
            Me.Position = position
            Me.Cell = cell
        End Sub
    End Class

    Public Class CellContextEventArgs
        Inherits EventArgs
        Public ReadOnly CellContext As CellContext

        Public Sub New(ByVal context As CellContext)
            CellContext = context
        End Sub
    End Class

    ''' <summary>
    ''' Setting Cancel keeps the edit open and the cell unchanged.
    ''' </summary>
    Public Class ValidatingCellEventArgs
        Inherits CellContextEventArgs
        Public Cancel As Boolean

        Public Sub New(ByVal context As CellContext)
            MyBase.New(context)
        End Sub
    End Class

    Public Class CellCollection
        Inherits List(Of Cells.ICell)
    End Class

    <Flags()> Public Enum EditableMode
        None = 0
        Focus = 1
        AnyKey = 2
        SingleClick = 4
    End Enum

    <Flags()> Public Enum GridSpecialKeys
        None = 0
        Ctrl_C = 1
        Ctrl_V = 2
        Ctrl_X = 4
        [Default] = Ctrl_C Or Ctrl_V Or Ctrl_X
    End Enum

End Namespace

Namespace SourceGrid3.Cells

    Public Interface ICell
        Property Value() As Object
        Property View() As Views.Cell
        Property Image() As Image
        Property ToolTipText() As String
        ReadOnly Property Row() As Integer
        ReadOnly Property Column() As Integer
        Function Focus() As Boolean
        Sub AddController(ByVal controller As Controllers.ControllerBase)
    End Interface

End Namespace

Namespace SourceGrid3.Cells.Views

    ''' <summary>
    ''' How a cell is drawn. A Nothing Font means the grid's font.
    ''' </summary>
    Public Class Cell
        Public BackColor As Color = SystemColors.Window
        Public ForeColor As Color = SystemColors.WindowText
        Public Font As Font
        Public TextAlignment As ContentAlignment = ContentAlignment.MiddleLeft

        Friend Shared ReadOnly DefaultCell As New Cell
        Friend Shared ReadOnly DefaultHeader As New Cell With {.BackColor = SystemColors.Control, .TextAlignment = ContentAlignment.MiddleCenter}
    End Class

End Namespace

Namespace SourceGrid3.Cells.Real

    ''' <summary>
    ''' A cell holding a value; with an editor it can be edited, without one it cannot.
    ''' </summary>
    Public Class Cell
        Implements ICell

        Friend Grid As Grid
        Friend RowInfo As RowInfo
        Friend ColumnIndex As Integer = -1
        Friend ReadOnly Editor As Editors.TextBox
        Friend ReadOnly Controllers As New List(Of Global.SourceGrid3.Cells.Controllers.ControllerBase)
        Private m_value As Object
        Private m_view As Views.Cell = Views.Cell.DefaultCell
        Private m_image As Image
        Private m_toolTip As String = ""

        Public Sub New(ByVal value As Object, ByVal editor As Editors.TextBox)
            m_value = value
            Me.Editor = editor
        End Sub

        Public Property Value() As Object Implements ICell.Value
            Get
                Return m_value
            End Get
            Set(ByVal v As Object)
                m_value = v
                If Grid IsNot Nothing Then Grid.CellChanged(Me)
            End Set
        End Property

        Public Property View() As Views.Cell Implements ICell.View
            Get
                Return m_view
            End Get
            Set(ByVal v As Views.Cell)
                m_view = v
                If Grid IsNot Nothing Then Grid.Invalidate()
            End Set
        End Property

        Public Property Image() As Image Implements ICell.Image
            Get
                Return m_image
            End Get
            Set(ByVal v As Image)
                m_image = v
                If Grid IsNot Nothing Then Grid.Invalidate()
            End Set
        End Property

        Public Property ToolTipText() As String Implements ICell.ToolTipText
            Get
                Return m_toolTip
            End Get
            Set(ByVal v As String)
                m_toolTip = v
            End Set
        End Property

        Public ReadOnly Property Row() As Integer Implements ICell.Row
            Get
                If RowInfo Is Nothing Then Return -1
                Return RowInfo.Index
            End Get
        End Property

        Public ReadOnly Property Column() As Integer Implements ICell.Column
            Get
                Return ColumnIndex
            End Get
        End Property

        ''' <summary>
        ''' Makes this the active cell, scrolls it into view and, when its editor has
        ''' EditableMode.Focus, starts editing it. False when the cell is in no grid or the edit in
        ''' progress elsewhere refused to end.
        ''' </summary>
        Public Function Focus() As Boolean Implements ICell.Focus
            If Grid Is Nothing Then Return False
            Return Grid.FocusCell(Me)
        End Function

        Public Sub AddController(ByVal controller As Global.SourceGrid3.Cells.Controllers.ControllerBase) Implements ICell.AddController
            Controllers.Add(controller)
        End Sub

        Public Overrides Function ToString() As String
            If m_value Is Nothing Then Return ""
            Return m_value.ToString()
        End Function
    End Class

    ''' <summary>
    ''' A header cell: grey and not editable.
    ''' </summary>
    Public Class Header
        Inherits Cell

        Public Sub New(ByVal value As Object)
            MyBase.New(value, Nothing)
            View = Views.Cell.DefaultHeader
        End Sub
    End Class

End Namespace

Namespace SourceGrid3.Cells.Editors

    ''' <summary>
    ''' Edits cells as text in Control, a TextBox the grid lays over the cell. Enter, Tab or focus
    ''' leaving the box ends the edit: Validating may cancel it, then the cell's Value is set and
    ''' Validated raised. Escape drops the edit.
    ''' </summary>
    Public Class TextBox
        Public EditableMode As EditableMode = EditableMode.AnyKey Or EditableMode.SingleClick
        Public AllowNull As Boolean = True
        Public Event Validating(ByVal sender As Object, ByVal e As ValidatingCellEventArgs)
        Public Event Validated(ByVal sender As Object, ByVal e As CellContextEventArgs)

        Friend Grid As Grid
        Private ReadOnly m_valueType As Type
        Private ReadOnly m_control As New System.Windows.Forms.TextBox

        Public Sub New(ByVal valueType As Type)
            m_valueType = valueType
            m_control.BorderStyle = BorderStyle.None
            m_control.AutoSize = False
            m_control.Visible = False
            AddHandler m_control.PreviewKeyDown, AddressOf Control_PreviewKeyDown
            AddHandler m_control.KeyDown, AddressOf Control_KeyDown
            AddHandler m_control.KeyUp, AddressOf Control_KeyUp
            AddHandler m_control.Leave, AddressOf Control_Leave
        End Sub

        Public ReadOnly Property Control() As System.Windows.Forms.TextBox
            Get
                Return m_control
            End Get
        End Property

        ''' <summary>
        ''' Validates text as the cell's new value and, unless cancelled, stores it and raises
        ''' Validated. Empty text gives Nothing when AllowNull is set.
        ''' </summary>
        Friend Function Apply(ByVal cell As Real.Cell, ByVal text As String) As Boolean
            Dim context As New CellContext(New Position(cell.Row, cell.Column), cell)
            Dim newValue As Object = Nothing
            Try
                If text.Length > 0 OrElse Not AllowNull Then newValue = Convert.ChangeType(text, m_valueType)
            Catch ex As Exception
                Return False
            End Try
            Dim e As New ValidatingCellEventArgs(context)
            RaiseEvent Validating(Me, e)
            If e.Cancel Then Return False
            cell.Value = newValue
            RaiseEvent Validated(Me, New CellContextEventArgs(context))
            Return True
        End Function

        Private Sub Control_PreviewKeyDown(ByVal sender As Object, ByVal e As PreviewKeyDownEventArgs)
            If e.KeyCode = Keys.Tab Or e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Escape Then e.IsInputKey = True
        End Sub

        Private Sub Control_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            If Grid IsNot Nothing Then Grid.EditorKeyDown(e)
        End Sub

        Private Sub Control_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs)
            If Grid IsNot Nothing Then Grid.EditorKeyUp(e)
        End Sub

        Private Sub Control_Leave(ByVal sender As Object, ByVal e As EventArgs)
            If Grid IsNot Nothing Then Grid.EndEdit(True)
        End Sub
    End Class

End Namespace

Namespace SourceGrid3.Cells.Controllers

    ''' <summary>
    ''' Receives the mouse buttons going down and up on the cells it is added to; e is in the
    ''' grid's client coordinates.
    ''' </summary>
    Public MustInherit Class ControllerBase
        Public Overridable Sub OnMouseDown(ByVal sender As CellContext, ByVal e As MouseEventArgs)
        End Sub

        Public Overridable Sub OnMouseUp(ByVal sender As CellContext, ByVal e As MouseEventArgs)
        End Sub
    End Class

End Namespace

Namespace SourceGrid3.Controllers

    ''' <summary>
    ''' Grid controller: Ctrl+C puts the selection's text on the clipboard (tab between columns,
    ''' CR LF between rows); Ctrl+X does that and then clears the selected cells.
    ''' </summary>
    Public Class SelectionClipboard
        Public Shared ReadOnly CopyCut As New SelectionClipboard

        Friend Sub OnKeyDown(ByVal grid As Grid, ByVal e As KeyEventArgs)
            If Not e.Control OrElse (e.KeyCode <> Keys.C And e.KeyCode <> Keys.X) Then Exit Sub
            Dim text As String = grid.Selection.ToText()
            If text.Length > 0 Then Clipboard.SetText(text)
            If e.KeyCode = Keys.X Then grid.Selection.ClearValues()
            e.Handled = True
        End Sub
    End Class

    Public Class GridControllers
        Friend ReadOnly Items As New List(Of SelectionClipboard)

        Public Sub AddController(ByVal controller As SelectionClipboard)
            Items.Add(controller)
        End Sub
    End Class

End Namespace
