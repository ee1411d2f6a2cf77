' Stand-in for the grid library of namespace C1.Win.C1FlexGrid, which no package registry serves.
' It holds only the members that Form1 calls: a grid of rows and named columns, custom merged
' ranges, cell styles and in-place editing, drawn plainly. Look-only settings are plain properties.

Public Enum AllowMergingEnum
    Custom
End Enum

Public Enum ColumnPickerSearchMode
    None
End Enum

Public Enum FocusRectEnum
    None
End Enum

Public Enum KeyActionEnum
    MoveAcross
End Enum

Public Enum SelectionModeEnum
    Cell
End Enum

Public Enum ShowThemedHeadersEnum
    Both
End Enum

Namespace Util.BaseControls
    Public Enum BorderStyleEnum
        None
    End Enum
End Namespace

Public Class ColumnPickerInfo
    Public Property SearchMode As ColumnPickerSearchMode
    Public Property ShowColumnMenuItem As Boolean
    Public Property ShowToolButton As Boolean
End Class

Public Class CellStyle
    Public Property BackColor As Color = Color.Empty
    Public Property DataType As Type
End Class

Public Class CellStyleCollection
    Friend ReadOnly Named As New Dictionary(Of String, CellStyle) From {{"Frozen", New CellStyle}}

    Public ReadOnly Property Frozen As CellStyle
        Get
            Return Named("Frozen")
        End Get
    End Property

    Public Function Add(name As String, basedOn As CellStyle) As CellStyle
        Named(name) = New CellStyle With {.BackColor = basedOn.BackColor, .DataType = basedOn.DataType}
        Return Named(name)
    End Function
End Class

Public Class Column
    Public Name As String
    Public Index As Integer
End Class

Public Class ColumnCollection
    Inherits KeyedCollection(Of String, Column)

    Protected Overrides Function GetKeyForItem(item As Column) As String
        Return item.Name
    End Function
End Class

''' <summary>A row owns its cell values and cell styles, so inserting, removing or moving it carries them.</summary>
Public Class Row
    Private ReadOnly _rows As RowCollection
    Friend ReadOnly Values As Object()
    Friend ReadOnly Styles As CellStyle()

    Friend Sub New(rows As RowCollection, cols As Integer)
        _rows = rows
        Values = New Object(cols - 1) {}
        Styles = New CellStyle(cols - 1) {}
    End Sub

    Public Sub Move(newIndex As Integer)
        _rows.Remove(Me)
        _rows.Insert(newIndex, Me)
        _rows.Grid.Invalidate()
    End Sub
End Class

Public Class RowCollection
    Inherits Collection(Of Row)
    Friend ReadOnly Grid As C1FlexGrid

    Friend Sub New(grid As C1FlexGrid)
        Me.Grid = grid
    End Sub

    Public Property DefaultSize As Integer = 20

    Public Shadows Property Count As Integer
        Get
            Return MyBase.Count
        End Get
        Set(value As Integer)
            While MyBase.Count < value
                Add(NewRow())
            End While
            While MyBase.Count > value
                RemoveAt(MyBase.Count - 1)
            End While
        End Set
    End Property

    Friend Function NewRow() As Row
        Return New Row(Me, Grid.Cols.Count)
    End Function
End Class

''' <summary>A block of cells by plain indexes; the grid never shifts them when rows move.</summary>
Public Structure CellRange
    Public r1, c1, r2, c2 As Integer
    Private ReadOnly _grid As C1FlexGrid

    Friend Sub New(grid As C1FlexGrid, r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer)
        _grid = grid
        Me.r1 = r1 : Me.c1 = c1 : Me.r2 = r2 : Me.c2 = c2
    End Sub

    ''' <summary>The style of the top-left cell; setting it styles every cell of the range.</summary>
    Public Property Style As CellStyle
        Get
            Return _grid.Rows(r1).Styles(c1)
        End Get
        Set(value As CellStyle)
            For r = r1 To r2
                For c = c1 To c2
                    _grid.Rows(r).Styles(c) = value
                Next
            Next
            _grid.Invalidate()
        End Set
    End Property

    Friend Function Contains(r As Integer, c As Integer) As Boolean
        Return r >= r1 AndAlso r <= r2 AndAlso c >= c1 AndAlso c <= c2
    End Function
End Structure

Public Class RowColEventArgs
    Inherits EventArgs
    Public Row, Col As Integer
End Class

''' <summary>
''' Row 0 is the header row and column 0 the fixed row-header column. ColumnInfo is the column names
''' in order, separated by "|"; StyleInfo is "Name=Colour" entries, separated by ";", giving back colours.
''' </summary>
Public Class C1FlexGrid
    Inherits Control
    Implements ISupportInitialize

    Private Const FixedWidth As Integer = 30, ColWidth As Integer = 200
    Private _row As Integer = 1
    Private _editor As TextBox

    Public Sub New()
        Rows = New RowCollection(Me)
        DoubleBuffered = True
        ResizeRedraw = True
    End Sub

    ''' <summary>
    ''' The stub merges the cells of MergedRanges whatever this holds, while the real grid applies
    ''' custom merged ranges only when AllowMerging is Custom.
    ''' </summary>
    Public Property AllowMerging As AllowMergingEnum
    Public Property BorderStyle As Util.BaseControls.BorderStyleEnum
    Public ReadOnly Property ColumnPickerInfo As New ColumnPickerInfo
    Public Property FocusRect As FocusRectEnum
    Public Property KeyActionTab As KeyActionEnum
    Public Property SelectionMode As SelectionModeEnum
    Public Property ShowThemedHeaders As ShowThemedHeadersEnum
    Public Property UseCompatibleTextRendering As Boolean
    Public ReadOnly Property Rows As RowCollection
    ''' <summary>
    ''' A column whose name is already present makes the ColumnInfo setter throw here, since
    ''' KeyedCollection rejects duplicate keys.
    ''' </summary>
    Public ReadOnly Property Cols As New ColumnCollection
    Public ReadOnly Property Styles As New CellStyleCollection
    Public ReadOnly Property MergedRanges As New Collection(Of CellRange)
    Public Event AfterEdit As EventHandler(Of RowColEventArgs)

    Public WriteOnly Property ColumnInfo As String
        Set(value As String)
            Cols.Clear()
            For Each colName In value.Split("|"c)
                Cols.Add(New Column With {.Name = colName, .Index = Cols.Count})
            Next
        End Set
    End Property

    Public WriteOnly Property StyleInfo As String
        Set(value As String)
            ' An entry without "=" throws an index error here, and a name missing from Styles
            ' throws KeyNotFoundException, because the setter only recolours styles that already
            ' exist, such as Frozen or ones made by Styles.Add.
            For Each entry In value.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
                Dim parts = entry.Split("="c)
                Styles.Named(parts(0).Trim()).BackColor = Color.FromName(parts(1).Trim())
            Next
        End Set
    End Property

    ''' <summary>The current row, on which the menu commands act.</summary>
    Public Property Row As Integer
        Get
            Return _row
        End Get
        Set(value As Integer)
            _row = value
            Invalidate()
        End Set
    End Property

    Default Public Property Item(row As Integer, colName As String) As Object
        Get
            Return Rows(row).Values(Cols(colName).Index)
        End Get
        Set(value As Object)
            Rows(row).Values(Cols(colName).Index) = value
            Invalidate()
        End Set
    End Property

    Public Sub AddItem(items As Object())
        Dim newRow = Rows.NewRow()
        items.CopyTo(newRow.Values, 0)
        Rows.Add(newRow)
        Invalidate()
    End Sub

    ''' <summary>Inserts a row at index; the text holds its values, tab-separated, from column 0 on.</summary>
    Public Sub AddItem(text As String, index As Integer)
        Dim newRow = Rows.NewRow()
        If text <> "" Then text.Split(ControlChars.Tab).CopyTo(newRow.Values, 0)
        Rows.Insert(index, newRow)
        Invalidate()
    End Sub

    Public Sub RemoveItem(index As Integer)
        Rows.RemoveAt(index)
        If _row >= Rows.Count Then _row = Rows.Count - 1
        Invalidate()
    End Sub

    Public Function GetCellRange(r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer) As CellRange
        Return New CellRange(Me, r1, c1, r2, c2)
    End Function

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub

    ''' <summary>The merged range that holds the cell, or the cell alone.</summary>
    Private Function MergeAt(r As Integer, c As Integer) As CellRange
        For Each range In MergedRanges
            If range.Contains(r, c) Then Return range
        Next
        Return GetCellRange(r, c, r, c)
    End Function

    Private Function RangeBounds(range As CellRange) As Rectangle
        Dim left = If(range.c1 = 0, 0, FixedWidth + (range.c1 - 1) * ColWidth)
        Dim right = FixedWidth + range.c2 * ColWidth
        Return Rectangle.FromLTRB(left, range.r1 * Rows.DefaultSize, right, (range.r2 + 1) * Rows.DefaultSize)
    End Function

    Private Function CellAt(p As Point) As CellRange
        Dim c = If(p.X < FixedWidth, 0, (p.X - FixedWidth) \ ColWidth + 1)
        Return MergeAt(p.Y \ Rows.DefaultSize, c)
    End Function

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        e.Graphics.Clear(SystemColors.AppWorkspace)
        For r = 0 To Rows.Count - 1
            For c = 0 To Cols.Count - 1
                Dim range = MergeAt(r, c)
                If range.r1 <> r OrElse range.c1 <> c Then Continue For
                Dim rect = RangeBounds(range)
                Dim style = Rows(r).Styles(c)
                Dim back = If(r = 0 OrElse c = 0, SystemColors.Control, If(style Is Nothing OrElse style.BackColor.IsEmpty, SystemColors.Window, style.BackColor))
                If c = 0 AndAlso r = _row Then back = SystemColors.Highlight
                Using brush As New SolidBrush(back)
                    e.Graphics.FillRectangle(brush, rect)
                End Using
                e.Graphics.DrawRectangle(SystemPens.ControlDark, rect)
                Dim text = If(r = 0, Cols(c).Name, Convert.ToString(Rows(r).Values(c)))
                TextRenderer.DrawText(e.Graphics, text, Font, rect, ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.Left)
            Next
        Next
        If _row > 0 AndAlso _row < Rows.Count Then
            Using pen As New Pen(SystemColors.Highlight, 2)
                e.Graphics.DrawRectangle(pen, RangeBounds(GetCellRange(_row, 0, _row, Cols.Count - 1)))
            End Using
        End If
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        Dim cell = CellAt(e.Location)
        If cell.r1 > 0 AndAlso cell.r1 < Rows.Count Then Row = cell.r1
        Focus()
    End Sub

    ''' <summary>Opens a text box over the cell (over the whole range where it is merged) to edit its top-left cell.</summary>
    Protected Overrides Sub OnMouseDoubleClick(e As MouseEventArgs)
        MyBase.OnMouseDoubleClick(e)
        Dim cell = CellAt(e.Location)
        If cell.r1 < 1 OrElse cell.r1 >= Rows.Count OrElse cell.c1 < 1 OrElse cell.c1 >= Cols.Count Then Return
        Dim box As New TextBox With {.Bounds = RangeBounds(cell), .Text = Convert.ToString(Rows(cell.r1).Values(cell.c1))}
        _editor = box
        AddHandler box.KeyDown, Sub(s, k)
                                    If k.KeyCode = Keys.Enter OrElse k.KeyCode = Keys.Escape Then EndEdit(box, cell, k.KeyCode = Keys.Enter)
                                End Sub
        AddHandler box.Leave, Sub(s, a) EndEdit(box, cell, True)
        Controls.Add(box)
        box.Focus()
    End Sub

    Private Sub EndEdit(box As TextBox, cell As CellRange, commit As Boolean)
        If _editor IsNot box Then Return
        _editor = Nothing
        Dim text = box.Text
        Controls.Remove(box)
        box.Dispose()
        If commit Then
            Dim style = Rows(cell.r1).Styles(cell.c1)
            Rows(cell.r1).Values(cell.c1) = If(style?.DataType Is Nothing, text, Convert.ChangeType(text, style.DataType))
            RaiseEvent AfterEdit(Me, New RowColEventArgs With {.Row = cell.r1, .Col = cell.c1})
        End If
        Invalidate()
    End Sub
End Class
