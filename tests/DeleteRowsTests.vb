''' <summary>
''' Exercises the ribbon's row-deleting commands for entire blank rows, rows with at least one blank
''' cell, rows holding a typed value and duplicate rows, in three scopes: the current sheet, the
''' selection and all sheets. Each test builds sheets from rows, clicks a button, answers its input
''' box and result message, and compares the used range cell by cell. The current-sheet and
''' selection commands report a count in a message that the tests read from Said; the all-sheets
''' commands here are given no message to answer.
''' </summary>
Public Class DeleteRowsTests
    <Fact>
    Public Sub AllSheetsEntireBlankRowsDeletesThemOnEverySheet()
        Dim ws = Book({"a", "b"}, {Nothing, Nothing}, {"c", Nothing})
        Dim ws2 As Excel.Worksheet = App.ActiveWorkbook.Worksheets(2)
        ws2.Range("A1").Value = "x" : ws2.Range("A3").Value = "y"
        Click("btnallsheetdeleteblankrows")
        ' Row 2 is entirely empty and goes; row 3 stays despite its blank B because it is not
        ' entirely blank. The second sheet loses its blank row 2 as well.
        Assert.Equal({"a|b", "c|"}, Shown(ws))
        Assert.Equal({"x", "y"}, Shown(ws2))
    End Sub

    <Fact>
    Public Sub AllSheetsAtLeastOneBlankCellDeletesThoseRowsOnEverySheet()
        Dim ws = Book({"a", "b"}, {"c", Nothing}, {"d", "e"})
        Dim ws2 As Excel.Worksheet = App.ActiveWorkbook.Worksheets(2)
        ws2.Range("A1").Value = "x" : ws2.Range("B2").Value = "y" : ws2.Range("A3").Value = "z" : ws2.Range("B3").Value = "w"
        Click("btnallsheetdeleteatleastblankcell")
        Assert.Equal({"a|b", "d|e"}, Shown(ws))
        Assert.Equal({"z|w"}, Shown(ws2))
        ' After working through the other sheets, the first sheet must be active again.
        Assert.Equal("Sheet1", CType(App.ActiveSheet, Excel.Worksheet).Name)
    End Sub

    <Fact>
    Public Sub AllSheetsCustomValueDeletesRowsHoldingIt()
        Dim ws = Book({"a", "1"}, {"x", "2"}, {"b", "x"})
        Dim ws2 As Excel.Worksheet = App.ActiveWorkbook.Worksheets(2)
        ws2.Range("A1").Value = "x" : ws2.Range("A2").Value = "y"
        Click("btnallsheetdeletecustomvalue", Typed("x"))
        ' Rows are matched on x in any column, so both row 2 (x in A) and row 3 (x in B) go.
        Assert.Equal({"a|1"}, Shown(ws))
        Assert.Equal({"y"}, Shown(ws2))
    End Sub

    <Fact>
    Public Sub AllSheetsIdenticalRowsKeepsOneOfEach()
        Dim ws = Book({"b", 1}, {"a", 2}, {"b", 1})
        Dim ws2 As Excel.Worksheet = App.ActiveWorkbook.Worksheets(2)
        ws2.Range("A1").Value = "x" : ws2.Range("A2").Value = "x"
        Click("btnallsheetshighlightidenticalrows")
        ' Despite the button's name, the duplicate b|1 row is deleted, and the rows come back
        ' sorted.
        Assert.Equal({"a|2", "b|1"}, Shown(ws))
        Assert.Equal({"x"}, Shown(ws2))
    End Sub

    <Fact>
    Public Sub CurrentSheetCustomValueDeletesRowsAndCountsThem()
        Dim ws = Book({"a", "1"}, {"x", "2"}, {"b", "x"})
        Click("btnsheetdeletecustomvalue", Typed("x"), Ok(Nothing))
        Assert.Equal({"a|1"}, Shown(ws))
        ' Two rows held x, one in each column, so the message counts 2.
        Assert.Equal("Number of deleted rows: 2", Said.Last())
    End Sub

    <Fact>
    Public Sub CancelledOrEmptyValueDeletesNoRowInAnyScope()
        Dim ws = Book({"a", "1"}, {"x", Nothing})
        ' Cancelling the input box deletes nothing but still reports a count of zero; in the
        ' all-sheets scope an empty string also leaves every row.
        Click("btnsheetdeletecustomvalue", Typed(Nothing), Ok(Nothing))
        Assert.Equal({"a|1", "x|"}, Shown(ws))
        Assert.Equal("Number of deleted rows: 0", Said.Last())
        Click("btnallsheetdeletecustomvalue", Typed(""))
        Assert.Equal({"a|1", "x|"}, Shown(ws))
        ws.Range("A1:B2").Select()
        Click("btnselecteddeletecustomvalue", Typed(Nothing), Ok(Nothing))
        Assert.Equal({"a|1", "x|"}, Shown(ws))
        Assert.Equal("Number of deleted rows: 0", Said.Last())
    End Sub

    <Fact>
    Public Sub CurrentSheetIdenticalRowsSortsAndDeletesDuplicates()
        Dim ws = Book({"Name", "Age"}, {"bob", 2}, {"ann", 3}, {"bob", 2})
        Click("btnsheetdeleteidenticalrows", Ok(Nothing))
        ' The header row stays on top while the data rows are sorted, so ann comes before bob and
        ' one bob row is deleted.
        Assert.Equal({"Name|Age", "ann|3", "bob|2"}, Shown(ws))
        Assert.Equal("Number of deleted identical rows: 1", Said.Last())
    End Sub

    <Fact>
    Public Sub SelectionCustomValueDeletesOnlyRowsMatchingInsideIt()
        Dim ws = Book({"x", "a"}, {"b", "x"}, {"c", "d"})
        ws.Range("B1:B3").Select()
        Click("btnselecteddeletecustomvalue", Typed("x"), Ok(Nothing))
        ' Row 1's x sits in A, outside B1:B3, so only row 2, whose x is in B, is deleted.
        Assert.Equal({"c|d"}, Shown(ws).Skip(1).ToArray())
        Assert.Equal({"x|a", "c|d"}, Shown(ws))
    End Sub

    <Fact>
    Public Sub WholeSheetSelectionIsRefusedAsTooLarge()
        Dim ws = Book({"x"})
        ws.Cells.Select()
        ' A selection of every cell on the sheet is refused with a message before any row is
        ' touched, and the cursor is given back.
        Click("btnselecteddeletecustomvalue", Ok("Too much cells selected"))
        Assert.Equal({"x"}, Shown(ws))
        Assert.Equal(Excel.XlMousePointer.xlDefault, App.Cursor)
    End Sub

    <Fact>
    Public Sub CurrentSheetEntireBlankRowsDeletesThemAndCounts()
        Dim ws = Book({"a", "b"}, {Nothing, Nothing}, {Nothing, "c"}, {Nothing, Nothing}, {"d", Nothing})
        Click("btnsheetdeleteblankrows", Ok(Nothing))
        ' Rows 2 and 4 are entirely blank and go; row 3 stays for its c in B and row 5 for its d,
        ' so the count is 2.
        Assert.Equal({"a|b", "|c", "d|"}, Shown(ws))
        Assert.Equal("Number of deleted spaces: 2", Said.Last())
    End Sub

    <Fact>
    Public Sub CurrentSheetAtLeastOneBlankCellDeletesThoseRows()
        Dim ws = Book({"a", "b"}, {"c", Nothing}, {"d", "e"})
        Dim ws2 As Excel.Worksheet = App.ActiveWorkbook.Worksheets(2)
        ws2.Range("A1").Value = "x" : ws2.Range("B2").Value = "y"
        Click("btnsheetdeleteatleastblankcell")
        Assert.Equal({"a|b", "d|e"}, Shown(ws))
        Assert.Equal({"x|", "|y"}, Shown(ws2))
    End Sub

    <Fact>
    Public Sub SelectionEntireBlankRowsLooksOnlyInsideTheSelection()
        Dim ws = Book({"a", "b", "z"}, {Nothing, Nothing, "z"}, {Nothing, Nothing, Nothing}, {"c", "d", Nothing})
        ws.Range("A2:B4").Select()
        Click("btnselecteddeleteblankrows", Ok(Nothing))
        ' Only A2:B4 is looked at: row 2 is blank there although C2 holds z, so it goes with row
        ' 3, and the selection keeps its address afterwards.
        Assert.Equal({"a|b|z", "c|d|"}, Shown(ws))
        Assert.Equal("$A$2:$B$4", ws.Application.Selection.Address)
    End Sub

    <Fact>
    Public Sub SelectionAtLeastOneBlankCellLooksOnlyInsideTheSelection()
        Dim ws = Book({"a", Nothing, "z"}, {"b", "c", Nothing}, {Nothing, "d", "z"})
        ws.Range("A2:B3").Select()
        Click("btnselectedatleastblankcell")
        ' Row 3 has a blank A3 inside A2:B3 and goes; row 1 lies outside the selection and keeps
        ' its blank B1.
        Assert.Equal({"a||z", "b|c|"}, Shown(ws))
    End Sub

    <Fact>
    Public Sub AllSheetsAtLeastOneBlankCellLeavesASheetWithoutBlanksWhole()
        Dim ws = Book({"a", "b"}, {"c", Nothing}, {"d", "e"}, {"f", "g"}, {Nothing, "h"})
        Dim ws2 As Excel.Worksheet = App.ActiveWorkbook.Worksheets(2)
        For r = 1 To 5
            ws2.Cells(r, 1).Value = "x" & r : ws2.Cells(r, 2).Value = "y" & r
        Next
        Click("btnallsheetdeleteatleastblankcell")
        Assert.Equal({"a|b", "d|e", "f|g"}, Shown(ws))
        ' Every cell in the second sheet's five rows is filled, so none of them go there, while
        ' the first sheet loses its two rows that have a blank.
        Assert.Equal(5, Shown(ws2).Length)
    End Sub

    ''' <summary>A table whose header stands in B2, with the rows given below it.</summary>
    Private Shared Function TableAtB2(ParamArray rows As Object()()) As Excel.Worksheet
        ' Book gets an empty first row, and each given row is prefixed with Nothing so its first
        ' value lands in column B.
        Return Book({New Object() {}}.Concat(rows.Select(Function(r) {Nothing}.Concat(r).ToArray())).ToArray())
    End Function

    <Fact>
    Public Sub CustomValueReadsATableThatStartsAtB2()
        Dim ws = TableAtB2({"Name", "City"}, {"ann", "DEL"}, {"bob", "Rome"})
        ' The used range starts at B2, so Shown reads from there; the DEL row goes in both the
        ' current-sheet scope and the all-sheets scope.
        Click("btnsheetdeletecustomvalue", Typed("DEL"), Ok(Nothing))
        Assert.Equal({"Name|City", "bob|Rome"}, Shown(ws))
        ws = TableAtB2({"Name", "City"}, {"ann", "DEL"}, {"bob", "Rome"})
        Click("btnallsheetdeletecustomvalue", Typed("DEL"))
        Assert.Equal({"Name|City", "bob|Rome"}, Shown(ws))
    End Sub

    <Fact>
    Public Sub IdenticalRowsFindsDuplicatesInATableThatStartsAtB2()
        Dim ws = TableAtB2({"Name", "Age"}, {"bob", 2}, {"ann", 3}, {"bob", 2})
        Click("btnsheetdeleteidenticalrows", Ok(Nothing))
        Assert.Equal({"Name|Age", "ann|3", "bob|2"}, Shown(ws))
        ws = TableAtB2({"Name", "Age"}, {"bob", 2}, {"ann", 3}, {"bob", 2})
        Click("btnallsheetshighlightidenticalrows")
        Assert.Equal({"Name|Age", "ann|3", "bob|2"}, Shown(ws))
    End Sub

    <Fact>
    Public Sub WholeColumnSelectionIsTooLargeForBlankRows()
        Dim ws = Book({"a"}, {Nothing}, {"b"})
        ws.Range("A:B").Select()
        ' Whole columns A:B count as too many cells, so the blank row 2 stays.
        Click("btnselecteddeleteblankrows", Ok("Too much cells selected"))
        Assert.Equal({"a", "", "b"}, Shown(ws))
    End Sub
End Class
