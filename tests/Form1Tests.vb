''' <summary>
''' Opens a fresh Form1 per test and checks its grid: the starting rows, merges and styles, then the
''' menu commands that insert, delete and move the current row, then in-place editing. State reduces
''' the grid to one comma string, so most checks compare a single value against Start or an expected
''' variant. Edit reaches the stub grid's protected mouse handler and the editor's key handler by
''' reflection. MessageDuring closes the message box an edit raises and reports its text.
''' </summary>
Public Class Form1Tests
    ''' <summary>
    ''' The leading comma means row 1 has no "12" text, and "Management12++#" is row 2 with two
    ''' merged ranges starting on it and a style on its cells.
    ''' </summary>
    Private Const Start = ",Management12++#,Kall,asdasd,2324++#,we234,234,werwer"

    Private Shared Function Open() As Form1
        Dim f As New Form1
        f.Show()
        Return f
    End Function

    ' Each row under the header by its "12" text, with a "+" for each merged range that starts on it
    ' and a "#" where its cells carry a style.
    Private Shared Function State(f As Form1) As String
        ' Only column 1 is checked for "#", so a style placed on other columns alone does not show
        ' in the string.
        Dim g = f.C1FlexGrid1
        Return String.Join(",", Enumerable.Range(1, g.Rows.Count - 1).Select(
            Function(r) g(r, "12") & New String("+"c, g.MergedRanges.Where(Function(m) m.r1 = r).Count()) &
                If(g.GetCellRange(r, 1, r, 1).Style Is Nothing, "", "#")))
    End Function

    <Fact>
    Public Sub StartMergesAndStylesPetersAndEmilysRows()
        Using f = Open()
            Dim g = f.C1FlexGrid1
            Assert.Equal(Start, State(f))
            ' The first two merged ranges span columns 1 to 2 and 3 to 4, read as their c1 and c2
            ' pairs in order.
            Assert.Equal({1, 2, 3, 4}, g.MergedRanges.Take(2).SelectMany(Function(m) {m.c1, m.c2}).ToArray())
            Assert.Equal("", g(5, "Konto"))
            ' The styled cell at row 5, column 4 uses the Frozen back colour, which must be set;
            ' an empty colour would make this check pass on unstyled cells too.
            Assert.Equal(g.Styles.Frozen.BackColor, g.GetCellRange(5, 4, 5, 4).Style.BackColor)
            Assert.False(g.Styles.Frozen.BackColor.IsEmpty)
        End Using
    End Sub

    ''' <summary>
    ''' The last two cases move the first data row up and the last one down, and expect the grid
    ''' unchanged.
    ''' </summary>
    <Theory>
    <InlineData(5, "AddItemToolStripMenuItem", ",Management12++#,Kall,asdasd,,2324++#,we234,234,werwer")>
    <InlineData(2, "AddItemBelowToolStripMenuItem", ",Management12++#,,Kall,asdasd,2324++#,we234,234,werwer")>
    <InlineData(2, "DelRowToolStripMenuItem", ",Kall,asdasd,2324++#,we234,234,werwer")>
    <InlineData(5, "MoveRowUpToolStripMenuItem", ",Management12++#,Kall,2324++#,asdasd,we234,234,werwer")>
    <InlineData(2, "MoveRowDownToolStripMenuItem", ",Kall,Management12++#,asdasd,2324++#,we234,234,werwer")>
    <InlineData(1, "MoveRowUpToolStripMenuItem", Start)>
    <InlineData(8, "MoveRowDownToolStripMenuItem", Start)>
    Public Sub MenuCommandMovesRowsAndTheirMerges(row As Integer, item As String, expected As String)
        Using f = Open()
            ' The menu commands act on the grid's current row, so it is set before the click.
            f.C1FlexGrid1.Row = row
            f.MainMenuStrip.Items(item).PerformClick()
            Assert.Equal(expected, State(f))
        End Using
    End Sub

    ' Double-clicks the cell (by the stand-in grid's 30-pixel fixed column and 200-pixel columns),
    ' types the text into the editor and presses the key.
    Private Shared Sub Edit(g As C1.Win.C1FlexGrid.C1FlexGrid, row As Integer, col As Integer, text As String, key As Keys)
        Dim flags = BindingFlags.NonPublic Or BindingFlags.Instance
        ' The point is 5 pixels inside the cell: column 4 gives x = 635, which the stub maps back
        ' to (635 - 30) \ 200 + 1 = 4.
        Dim click As New MouseEventArgs(MouseButtons.Left, 2, 35 + (col - 1) * 200, row * g.Rows.DefaultSize + 5, 0)
        ' OnMouseDoubleClick is protected, so it is invoked through reflection. The editor it
        ' opens must be the grid's only TextBox for Single to succeed.
        GetType(Control).GetMethod("OnMouseDoubleClick", flags).Invoke(g, {click})
        Dim box = g.Controls.OfType(Of TextBox)().Single()
        box.Text = text
        ' OnKeyDown raises the editor's KeyDown event, where the grid's handler ends the edit on
        ' Enter or Escape.
        GetType(Control).GetMethod("OnKeyDown", flags).Invoke(box, {New KeyEventArgs(key)})
    End Sub

    ' Runs the action while a timer closes the message box it brings up; returns that box's text.
    Private Shared Function MessageDuring(action As Action) As String
        Dim shown As String = Nothing
        Using closer As New Timer With {.Interval = 100}
            AddHandler closer.Tick, Sub()
                                        ' Until the modal box appears, each tick finds nothing and
                                        ' returns, so the timer keeps polling.
                                        Dim box = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.Modal)
                                        If box Is Nothing Then Return
                                        ' The text comes from a non-public msgbox_text field, so
                                        ' this works only with a message box form type that has
                                        ' that field.
                                        shown = CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
                                        box.Close()
                                    End Sub
            closer.Start()
            ' The action runs on this thread; a modal box runs its own message loop, so the timer
            ' can tick and close it.
            action()
        End Using
        ' Nothing comes back when no modal box appeared, which the Escape test relies on.
        Return shown
    End Function

    <Fact>
    Public Sub EnterCommitsMergedCellEditAndShowsAfterEdit()
        Using f = Open()
            Dim g = f.C1FlexGrid1
            ' The "12" cell of Peter's merged Beschreibung to 12 range edits Beschreibung.
            Assert.Equal("After Edit", MessageDuring(Sub() Edit(g, 2, 4, "Board", Keys.Enter)))
            ' The edit lands in Beschreibung, the top-left cell of the merged range that holds the
            ' clicked "12" cell.
            Assert.Equal("Board", g(2, "Beschreibung"))
            Assert.Equal("Management12", g(2, "12"))
        End Using
    End Sub

    <Fact>
    Public Sub EscapeCancelsEditWithoutAfterEdit()
        Using f = Open()
            Dim g = f.C1FlexGrid1
            Assert.Null(MessageDuring(Sub() Edit(g, 3, 2, "Georg", Keys.Escape)))
            Assert.Equal("George", g(3, "Konto"))
            ' An empty Controls shows that Escape also removed the editor from the grid.
            Assert.Empty(g.Controls)
        End Using
    End Sub
End Class
