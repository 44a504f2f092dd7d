''' <summary>
''' Checks four ribbon commands on the active sheet: filtering by the selected cell's text and
''' clearing that filter, changing text case in a selection, refusing a whole-sheet selection, and
''' adding an index sheet of links.
''' </summary>
Public Class SheetToolsTests
    <Fact>
    Public Sub FilterShowsOnlyRowsWithTheSelectedTextAndClearShowsAll()
        Dim ws = Book({"Name", "City"}, {"a", "Paris"}, {"b", "Rome"}, {"c", "paris"})
        ws.Range("B2").Select()
        Click("btnfilter")
        ' Only row 3 is hidden, because the filter on B2's Paris also keeps the lower-case paris
        ' in row 4.
        Assert.Equal({False, False, True, False}, {1, 2, 3, 4}.Select(Function(r) ws.Rows(r).Hidden).ToArray())
        Assert.True(ws.AutoFilterMode)
        Click("btnclear")
        Assert.False(ws.Rows(3).Hidden)
    End Sub

    <Fact>
    Public Sub FilterCountsTheFieldFromATablesFirstColumn()
        Dim ws = Book({Nothing, "Name", "City"}, {Nothing, "a", "Paris"}, {Nothing, "b", "Rome"}, {Nothing, "c", "Lima"})
        ws.Range("C2").Select()
        Click("btnfilter")
        ' The table starts in column B, so C is its second field; only the Paris row stays
        ' visible.
        Assert.Equal({False, False, True, True}, {1, 2, 3, 4}.Select(Function(r) ws.Rows(r).Hidden).ToArray())
    End Sub

    <Theory>
    <InlineData("chktouppercase", "HELLO WORLD-X")>
    <InlineData("chktolowercase", "hello world-x")>
    <InlineData("chktoprpercase", "Hello World-X")>
    <InlineData("chkcapitalizeeachcell", "Hello world-x")>
    Public Sub ChangeCaseChangesEverySelectedCell(radio As String, expected As String)
        Dim ws = Book({"hELLO wORLD-x", 5}, {"hELLO wORLD-x", "=HYPERLINK(""#A1"",""aB"")"}, {"hELLO wORLD-x"})
        ws.Range("A1:B2").Select()
        Click("btnchangecase", Sub(f)
                                   Find(Of RadioButton)(f, radio).Checked = True
                                   Press("Ok")(f)
                               End Sub)
        ' Only A1:B2 is selected: the number in B1 and A3 outside the selection keep their text,
        ' and the formula's shown aB stays as it was.
        Assert.Equal({expected & "|5", expected & "|aB", "hELLO wORLD-x|"}, Shown(ws))
        Assert.True(ws.Range("B2").HasFormula)
    End Sub

    <Fact>
    Public Sub ChangeCaseRefusesAWholeSheetAndGivesExcelBack()
        Book({"a"}).Cells.Select()
        ' After Ok, the whole-sheet selection is refused; the dialog then stays open and is
        ' cancelled, and Excel's state must be given back.
        Click("btnchangecase", Press("Ok"), Ok("Too much cells selected"), Press("Cancel"))
        AssertExcelGivenBack()
    End Sub

    <Fact>
    Public Sub SheetsNameAddsAnIndexSheetOfLinksInFront()
        Book()
        App.ActiveWorkbook.Worksheets(2).Name = "Year's Plan"
        Click("btnsheetsname")
        Dim index As Excel.Worksheet = App.ActiveWorkbook.Worksheets(1)
        Assert.Equal({"Sheet1", "Year's Plan", "Sheet3"}, Shown(index))
        ' The apostrophe in the sheet name is doubled inside the quoted sheet reference, while the
        ' shown text keeps it single.
        Assert.Equal("=HYPERLINK(""#'Year''s Plan'!A1"",""Year's Plan"")", index.Range("A2").Formula)
        ' The index is a new sheet placed first, so the workbook's three sheets become four.
        Assert.Equal(4, App.ActiveWorkbook.Worksheets.Count)
    End Sub
End Class
