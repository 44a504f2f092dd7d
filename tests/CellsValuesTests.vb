''' <summary>
''' Tests merging, merging equal cells and splitting on small sheets. Each test selects a range,
''' clicks a ribbon button, fills its form through an action, then compares the sheet row by row. In
''' the Shown strings the cells of a row are joined by "|", so "c|d||z" is c, d, an empty cell, then
''' z.
''' </summary>
Public Class CellsValuesTests
    ''' <summary>
    ''' Builds the action for the merge dialog: it sets the mode, the separator and the
    ''' clear-contents choice, then presses Merge.
    ''' </summary>
    Private Shared Function Merging(mode As String, separator As String, clear As Boolean) As Action(Of Form)
        Return Sub(f)
                   Find(Of ComboBox)(f, "cmergetype").Text = mode
                   Find(Of TextBox)(f, "txtseparate").Text = separator
                   Find(Of CheckBox)(f, "chkclearcontents").Checked = clear
                   Press("Merge")(f)
               End Sub
    End Function

    <Fact>
    Public Sub MergeCellsIntoOneWritesThemJoinedInANewColumn()
        Dim ws = Book({"a", Nothing, "z"}, {"c", "d", "z"})
        ws.Range("A1:B2").Select()
        Click("btnmergecells", Merging("Cells into one", ",", False))
        ' Row 1 holds a, an empty cell and z. Joined with ",", the empty B1 is left out, giving
        ' "a,c,d" in a new column C that pushes z over to D. Nothing is cleared, so A and B keep
        ' their values and C2 stays empty.
        Assert.Equal({"a||a,c,d|z", "c|d||z"}, Shown(ws))
    End Sub

    <Fact>
    Public Sub AMergeThatExcelRefusesStillGivesExcelBack()
        ' The apostrophe stores "=a(" as text; the test expects Excel to refuse the merge's write
        ' of that value.
        Book({"'=a("}).Range("A1").Select()
        Click("btnmergecells", Sub(f)
                                   Find(Of ComboBox)(f, "cmergetype").Text = "Cells into one"
                                   Assert.ThrowsAny(Of Exception)(Sub() Press("Merge")(f))
                                   f.Close()
                               End Sub)
        AssertExcelGivenBack()
    End Sub

    <Fact>
    Public Sub MergeColumnsJoinsEachRowAndClearsWhenAsked()
        Dim ws = Book({"a", "b", "z"}, {"c", "d", "z"})
        ws.Range("A1:B2").Select()
        Click("btnmergecells", Merging("Columns", "-", True))
        Assert.Equal({"a-b|z", "c-d|z"}, Shown(ws))
        ' With clearing on, A and B are emptied, so the used range runs from the new column C to
        ' the moved z in column D.
        Assert.Equal("$C$1:$D$2", ws.UsedRange.Address)
    End Sub

    <Fact>
    Public Sub MergeRowsJoinsEachColumnInANewRow()
        Dim ws = Book({"a", "b"}, {"c", "d"}, {"z", "z"})
        ws.Range("A1:B2").Select()
        Click("btnmergecells", Merging("Rows", " ", False))
        ' The joined values, separated by " ", go into a new row 3, which pushes the z row down to
        ' row 4.
        Assert.Equal({"a|b", "c|d", "a c|b d", "z|z"}, Shown(ws))
    End Sub

    <Fact>
    Public Sub MergeOfEmptyCellsHasNothingToMerge()
        Dim ws = Book({"x"})
        ws.Range("C3:C4").Select()
        Click("btnmergecells", Merging("Cells into one", "", False), Ok("Select Cells"))
        Assert.Equal("Nothing to merge", Said.Last())
    End Sub

    <Fact>
    Public Sub MergeSameCellsMergesEachRunOfEqualText()
        Dim ws = Book({"x"}, {"x"}, {"x"}, {"y"}, {"y"})
        ' The selection stops at A4: A1:A3 is one run of x, A4 is a run of a single y, and A5 lies
        ' outside the selection.
        ws.Range("A1:A4").Select()
        Click("btnmergesamecells")
        ' A3 now lies inside the merged A1:A3, so the text written there is expected not to show.
        ws.Range("A3").Value = "hidden under the merge"
        Assert.Equal({"x", "", "", "y", "y"}, Shown(ws))
    End Sub

    <Fact>
    Public Sub SplitBySeparatorSpreadsWordsIntoNewColumnsAndClears()
        Dim ws = Book({"a;b;c", "z"}, {"d;e", "z"})
        ws.Range("A1:A2").Select()
        Click("btnsplitcells", Sub(f)
                                   Find(Of RadioButton)(f, "rsplitby").Checked = True
                                   Find(Of TextBox)(f, "txtseparate").Text = ";"
                                   Press("Split")(f)
                               End Sub)
        ' Row 1 splits into three words, so three new columns B to D are used and z moves to E.
        ' Row 2 has only two words, so its third cell stays blank. Column A ends up empty, so the
        ' used range is B1:E2.
        Assert.Equal({"a|b|c|z", "d|e||z"}, Shown(ws))
        Assert.Equal("$B$1:$E$2", ws.UsedRange.Address)
    End Sub

    <Fact>
    Public Sub SplitFirstAndLastWordsKeepsTheCellWhenAsked()
        Dim ws = Book({"Ann Lee Smith"}, {"Bo"})
        ws.Range("A1:A2").Select()
        Click("btnsplitcells", Sub(f)
                                   Find(Of CheckBox)(f, "chkclearcontents").Checked = False
                                   Press("Split")(f)
                               End Sub)
        ' Only the first and last words are written, so the middle word is dropped. The single
        ' word "Bo" is its own first word and leaves the last-word cell blank.
        Assert.Equal({"Ann Lee Smith|Ann|Smith", "Bo|Bo|"}, Shown(ws))
    End Sub
End Class
