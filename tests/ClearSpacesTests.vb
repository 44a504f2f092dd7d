''' <summary>
''' Tests the space-removal buttons for each scope (all sheets, one sheet, the selection) and each
''' kind (leading, trailing, all spaces, extra spaces). Each test clicks a button on a small
''' workbook, then checks the cells, the other sheets and the count message. Scopes that show a
''' count are answered with Ok. Later tests cover text that must not be written back, a write that
''' Excel refuses, empty or whole-sheet selections, and sheets with no constants.
''' </summary>
Public Class ClearSpacesTests
    ''' <summary>
    ''' "  a  b  " in A1 of two sheets and in A2; the selection is A1. Every scope changes A1 as its kind
    ''' says; A2 only changes beyond a selection, Sheet2 only for all sheets. The sheet and selection
    ''' scopes count the cells they changed.
    ''' </summary>
    <Theory>
    <InlineData("btnallsheetremovecellspaceleading", "a  b  ", True, True)>
    <InlineData("btnallsheetremovecellspacetrailing", "  a  b", True, True)>
    <InlineData("btnallsheetremovecellspacebetweenchars", "ab", True, True)>
    <InlineData("btnallsheetremovecellspaceextra", "a b", True, True)>
    <InlineData("btnsheetremovecellspaceleading", "a  b  ", True, False)>
    <InlineData("btnsheetremovecellspacetrailing", "  a  b", True, False)>
    <InlineData("btnsheetremovecellspacebetweenchars", "ab", True, False)>
    <InlineData("btnsheetremovecellspaceextra", "a b", True, False)>
    <InlineData("btnselectedremovecellspaceleading", "a  b  ", False, False)>
    <InlineData("btnselectedremovecellspacetrailing", "  a  b", False, False)>
    <InlineData("btnselectedremovecellspaceextra", "a b", False, False)>
    Public Sub EachScopeAndKindClearsItsSpaces(button As String, cleared As String, wholeSheet As Boolean, allSheets As Boolean)
        Dim ws = Book({"  a  b  "}, {"  a  b  "})
        ' Sheet 2 gets its own copy of the text, which only the all-sheets scope is expected to
        ' change.
        Dim ws2 As Excel.Worksheet = App.ActiveWorkbook.Worksheets(2)
        ws2.Range("A1").Value = "  a  b  "
        ws.Range("A1").Select()
        ' The all-sheets buttons show no message, so they are clicked with no form actions.
        If allSheets Then
            Click(button)
        Else
            Click(button, Ok(Nothing))
            ' For a whole sheet the expected text is "Number of deleted spaces: 2", one for each
            ' of its two cells. For the A1 selection it is "cell spaces: 1" for the extra kind and
            ' "spaces: 1" for leading and trailing, because Replace changes only the selection
            ' text.
            Assert.Equal("Number of deleted " & If(wholeSheet, "spaces: 2", "cell spaces: 1").Replace("cell spaces: 1", If(button.EndsWith("extra"), "cell spaces: 1", "spaces: 1")), Said.Last())
        End If
        Assert.Equal({cleared, If(wholeSheet, cleared, "  a  b  ")}, Shown(ws))
        Assert.Equal(If(allSheets, cleared, "  a  b  "), ws2.Range("A1").Value)
    End Sub

    ''' <summary>"007" typed as text has no space to lose, so no scope writes it back: it stays text, and only the
    ''' cell below it is counted.</summary>
    <Theory>
    <InlineData("btnallsheetremovecellspaceleading")>
    <InlineData("btnallsheetremovecellspacetrailing")>
    <InlineData("btnallsheetremovecellspacebetweenchars")>
    <InlineData("btnallsheetremovecellspaceextra")>
    <InlineData("btnsheetremovecellspaceleading")>
    <InlineData("btnsheetremovecellspacetrailing")>
    <InlineData("btnsheetremovecellspacebetweenchars")>
    <InlineData("btnsheetremovecellspaceextra")>
    <InlineData("btnselectedremovecellspaceleading")>
    <InlineData("btnselectedremovecellspacetrailing")>
    <InlineData("btnselectedremovecellspacebetweenchars")>
    <InlineData("btnselectedremovecellspaceextra")>
    Public Sub TextWithoutSpacesIsNotWrittenBack(button As String)
        ' The apostrophe keeps "007" as text. If it were written back, Excel would turn it into
        ' the number 7, so getting the string back shows the cell was left alone.
        Dim ws = Book({"'007"}, {" a "})
        ws.Range("A1:A2").Select()
        ' The all-sheets buttons and the selection's all-spaces button show no count, so no Ok
        ' answer is given for them.
        Dim quiet = button.StartsWith("btnallsheet") OrElse button = "btnselectedremovecellspacebetweenchars"
        Click(button, If(quiet, New Action(Of Form)() {}, {Ok(Nothing)}))
        Assert.Equal(CObj("007"), ws.Range("A1").Value)
        ' Only " a " in A2 changes, so the count ends in 1.
        If Not quiet Then Assert.EndsWith(": 1", Said.Last())
    End Sub

    <Fact>
    Public Sub AWriteThatExcelRefusesStillGivesExcelBack()
        ' Removing the doubled space would write "=a( b" back without its apostrophe, which Excel
        ' is expected to refuse as a formula.
        Book({"'=a(  b"}).Range("A1").Select()
        Assert.ThrowsAny(Of Exception)(Sub() Click("btnselectedremovecellspaceextra"))
        AssertExcelGivenBack()
    End Sub

    <Fact>
    Public Sub SelectionWithoutConstantsFindsNoCells()
        Dim ws = Book({"x"})
        ws.Range("C3:D4").Select()
        Click("btnselectedremovecellspacetrailing", Ok("No cells were found"))
        ' Even when the selection has no cells to work on, calculation must be back in automatic
        ' mode afterwards.
        Assert.Equal(Excel.XlCalculation.xlCalculationAutomatic, App.Calculation)
    End Sub

    <Fact>
    Public Sub WholeSheetSelectionIsRefused()
        ' Cells.Select selects the whole sheet, which this button refuses with a message.
        Book({"  x"}).Cells.Select()
        Click("btnselectedremovecellspaceleading", Ok("Too much cells selected"))
    End Sub

    <Fact>
    Public Sub SheetWithoutConstantsIsPassedOverForTheNext()
        ' Sheet 2 stays empty while sheets 1 and 3 have leading spaces; both must be cleared, so a
        ' sheet with nothing to work on must not end the loop over the sheets.
        Dim ws = Book({"  x"})
        Dim ws3 As Excel.Worksheet = App.ActiveWorkbook.Worksheets(3)
        ws3.Range("B2").Value = "  y"
        Click("btnallsheetremovecellspaceleading")
        Assert.Equal("x", ws.Range("A1").Value)
        Assert.Equal("y", ws3.Range("B2").Value)
        Assert.Equal(Excel.XlCalculation.xlCalculationAutomatic, App.Calculation)
    End Sub

    <Fact>
    Public Sub SelectionAllSpacesRemovesEverySpaceOfTheSelectedCells()
        Dim ws = Book({" a b "}, {" a b "})
        ws.Range("A1").Select()
        ' Only the selected A1 loses its spaces, and this button shows no count.
        Click("btnselectedremovecellspacebetweenchars")
        Assert.Equal({"ab", " a b "}, Shown(ws))
    End Sub
End Class
