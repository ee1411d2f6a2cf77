' Fills a C1FlexGrid with seven sample rows, merges two column spans on chosen rows, and keeps
' those merges attached to their rows as menu commands insert, delete and move rows. The grid's
' MergedRanges collection is the shared state. AddMerge creates single-row ranges. After each row
' command changes the rows, the code shifts r1 and r2 of the affected ranges so every merge
' follows its row. Row 0 is never moved.
Imports C1.Win.C1FlexGrid

Public Class Form1


    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Drops any ranges set up beforehand so only the ranges built by AddMerge exist.
        C1FlexGrid1.MergedRanges.Clear()
        C1FlexGrid1.AddItem(New Object() {"", 1, "Peter", "Management", "Management12"})
        C1FlexGrid1.AddItem(New Object() {"", 2, "George", "Management", "Kall"})
        C1FlexGrid1.AddItem(New Object() {"", 3, "Athena", "HR", "asdasd"})
        C1FlexGrid1.AddItem(New Object() {"", 4, "Emily", "HR", "2324"})
        C1FlexGrid1.AddItem(New Object() {"", 5, "Christian", "Development", "we234"})
        C1FlexGrid1.AddItem(New Object() {"", 6, "Billy", "Finance", "234"})
        C1FlexGrid1.AddItem(New Object() {"", 7, "Hunter", "Finance", "werwer"})

        ' These are grid row indices, so they count any rows present before the added items.
        AddMerge(2)
        AddMerge(5)

        AddHandler C1FlexGrid1.AfterEdit, Sub(s, ex)
                                              MsgBox("After Edit")
                                          End Sub

    End Sub
    ''' <summary>
    ''' Merges KontoNr through Konto into one cell and Beschreibung through "12" into another on row
    ''' nRow. It blanks the first pair so the merged cell shows empty text, then gives the whole
    ''' KontoNr-to-"12" span a string-typed style based on Frozen.
    ''' </summary>
    Private Sub AddMerge(nRow As Integer)
        C1FlexGrid1.MergedRanges.Add(C1FlexGrid1.GetCellRange(nRow, C1FlexGrid1.Cols("KontoNr").Index, nRow, C1FlexGrid1.Cols("Konto").Index))
        C1FlexGrid1.MergedRanges.Add(C1FlexGrid1.GetCellRange(nRow, C1FlexGrid1.Cols("Beschreibung").Index, nRow, C1FlexGrid1.Cols("12").Index))

        C1FlexGrid1(nRow, "KontoNr") = ""
        C1FlexGrid1(nRow, "Konto") = ""

        Dim rMergeGesamt As CellRange
        Dim myStyle As CellStyle

        ' Get the range to set style to
        rMergeGesamt = C1FlexGrid1.GetCellRange(nRow, C1FlexGrid1.Cols("KontoNr").Index, nRow, C1FlexGrid1.Cols("12").Index)
        ' Add a new grid style
        myStyle = C1FlexGrid1.Styles.Add("FrozenCustom", C1FlexGrid1.Styles.Frozen)
        ' Specify the data type
        myStyle.DataType = GetType(String)

        ' Assign the style to the range
        rMergeGesamt.Style = myStyle


    End Sub
    ''' <summary>
    ''' Inserts an empty row at the cursor row, which pushes that row down. For example, inserting
    ''' at 2 moves a merge on row 2 to row 3, so it stays with its original data.
    ''' </summary>
    Private Sub AddItemToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddItemToolStripMenuItem.Click
        Dim nIndex As Integer = C1FlexGrid1.Row

        C1FlexGrid1.AddItem("", nIndex)
        For i As Integer = 0 To C1FlexGrid1.MergedRanges.Count - 1
            Dim range = C1FlexGrid1.MergedRanges(i)

            ' Only single-row ranges are shifted; ranges spanning several rows keep their indices.
            If range.r1 = range.r2 Then
                If range.r1 >= nIndex Then
                    range.r1 += 1
                    range.r2 += 1
                    ' The changed range is written back at the same index i, so the count and
                    ' order stay fixed while the loop walks them.
                    C1FlexGrid1.MergedRanges.RemoveAt(i)
                    C1FlexGrid1.MergedRanges.Insert(i, range)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Inserts below the cursor row, so a merge on the cursor row itself keeps its index and only
    ''' merges further down shift.
    ''' </summary>
    Private Sub AddItemBelowToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddItemBelowToolStripMenuItem.Click
        Dim nIndex As Integer = C1FlexGrid1.Row + 1

        C1FlexGrid1.AddItem("", nIndex)
        For i As Integer = 0 To C1FlexGrid1.MergedRanges.Count - 1
            Dim range = C1FlexGrid1.MergedRanges(i)

            If range.r1 = range.r2 Then
                If range.r1 >= nIndex Then
                    range.r1 += 1
                    range.r2 += 1
                    C1FlexGrid1.MergedRanges.RemoveAt(i)
                    C1FlexGrid1.MergedRanges.Insert(i, range)
                End If
            End If
        Next
    End Sub

    Private Sub DelRowToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DelRowToolStripMenuItem.Click
        ' Ranges on the deleted row are gathered first and removed afterwards, because removing
        ' them inside the indexed loop would shift later entries and break the loop bounds.
        Dim mergedRanges As List(Of CellRange) = New List(Of CellRange)()

        For i As Integer = 0 To C1FlexGrid1.MergedRanges.Count - 1
            Dim range = C1FlexGrid1.MergedRanges(i)

            If C1FlexGrid1.Row = range.r1 Then
                mergedRanges.Add(range)
            End If
        Next

        mergedRanges.ForEach(Sub(ByVal range As CellRange)
                                 C1FlexGrid1.MergedRanges.Remove(range)
                             End Sub)

        ' Keeps the deleted row's index before RemoveItem changes the grid.
        Dim nIndex As Integer = C1FlexGrid1.Row
        C1FlexGrid1.RemoveItem(C1FlexGrid1.Row)
        For i As Integer = 0 To C1FlexGrid1.MergedRanges.Count - 1
            Dim range = C1FlexGrid1.MergedRanges(i)

            ' Single-row merges below the deleted row move up one to follow their rows.
            If range.r1 = range.r2 AndAlso range.r1 > nIndex Then
                range.r1 -= 1
                range.r2 -= 1
                C1FlexGrid1.MergedRanges.RemoveAt(i)
                C1FlexGrid1.MergedRanges.Insert(i, range)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Swaps the cursor row with the one above. The Row &gt; 1 guard keeps row 1 from moving into
    ''' row 0. With the cursor on row 5, a merge on row 5 becomes row 4 and one on row 4 becomes row
    ''' 5.
    ''' </summary>
    Private Sub MoveRowUpToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MoveRowUpToolStripMenuItem.Click
        If C1FlexGrid1.Row > 1 Then
            Dim lastIndex = C1FlexGrid1.Row

            C1FlexGrid1.Rows(C1FlexGrid1.Row).Move(C1FlexGrid1.Row - 1)
            For i As Integer = 0 To C1FlexGrid1.MergedRanges.Count - 1
                Dim range = C1FlexGrid1.MergedRanges(i)
                If lastIndex = range.r1 Then
                    range.r1 -= 1
                    range.r2 -= 1
                    C1FlexGrid1.MergedRanges.RemoveAt(i)
                    C1FlexGrid1.MergedRanges.Insert(i, range)
                ElseIf lastIndex - 1 = range.r1 Then
                    range.r1 += 1
                    range.r2 += 1
                    C1FlexGrid1.MergedRanges.RemoveAt(i)
                    C1FlexGrid1.MergedRanges.Insert(i, range)
                End If
            Next
        End If

    End Sub

    Private Sub MoveRowDownToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MoveRowDownToolStripMenuItem.Click
        ' Moves only rows between row 1 and the second-to-last row, so there is always a row below
        ' to swap with and row 0 stays in place.
        If C1FlexGrid1.Row < C1FlexGrid1.Rows.Count - 1 And C1FlexGrid1.Row > 0 Then
            Dim lastIndex = C1FlexGrid1.Row

            C1FlexGrid1.Rows(C1FlexGrid1.Row).Move(C1FlexGrid1.Row + 1)
            For i As Integer = 0 To C1FlexGrid1.MergedRanges.Count - 1
                Dim range = C1FlexGrid1.MergedRanges(i)
                If lastIndex = range.r1 Then
                    range.r1 += 1
                    range.r2 += 1
                    C1FlexGrid1.MergedRanges.RemoveAt(i)
                    C1FlexGrid1.MergedRanges.Insert(i, range)
                ElseIf lastIndex + 1 = range.r1 Then
                    range.r1 -= 1
                    range.r2 -= 1
                    C1FlexGrid1.MergedRanges.RemoveAt(i)
                    C1FlexGrid1.MergedRanges.Insert(i, range)
                End If
            Next
        End If

    End Sub
End Class
