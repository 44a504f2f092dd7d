Public Class DeleteRowsTests
    <Fact>
    Public Sub AllSheetsEntireBlankRowsDeletesThemOnEverySheet()
        Dim ws = Book({"a", "b"}, {Nothing, Nothing}, {"c", Nothing})
        Dim ws2 As Excel.Worksheet = App.ActiveWorkbook.Worksheets(2)
        ws2.Range("A1").Value = "x" : ws2.Range("A3").Value = "y"
        Click("btnallsheetdeleteblankrows")
        Assert.Equal({"a|b", "c|"}, Shown(ws))
        Assert.Equal({"x", "y"}, Shown(ws2))
    End Sub
End Class
