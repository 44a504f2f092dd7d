''' <summary>
''' Drives the comments assistant dialog from its ribbon button and checks each option against a
''' fresh workbook: showing, hiding, deleting, resizing and listing comments, and moving text
''' between comments and cells. Every test goes through Choosing, which opens the tab that holds one
''' radio option, checks it, lets an optional callback fill further controls and then presses Ok.
''' All of this runs inside the dialog's modal loop that Click answers.
''' </summary>
Public Class CommentsTests
    ''' <summary>Picks an option on the tab that holds it and presses that tab's Ok.</summary>
    Private Shared Function Choosing(radio As String, Optional setup As Action(Of Form) = Nothing) As Action(Of Form)
        Return Sub(f)
                   Dim pick = Find(Of RadioButton)(f, radio)
                   ' The tab is selected before the option is checked so the option is on the
                   ' visible tab; the cast assumes the radio sits directly on a TabPage.
                   Find(Of TabControl)(f, "tbcomments").SelectedTab = CType(pick.Parent, TabPage)
                   pick.Checked = True
                   ' Setup runs after the option is checked and before Ok, so extra fields such as
                   ' a column choice are read with the option already set.
                   If setup IsNot Nothing Then setup(f)
                   Press("Ok")(f)
               End Sub
    End Function

    <Fact>
    Public Sub ShowSelectedCommentsKeepsThemVisible()
        Dim ws = Book({"a"}, {"b"}, {"c"})
        ws.Range("A1").AddComment("one") : ws.Range("A3").AddComment("three")
        ws.Range("A1:A2").Select()
        ' Only A1 of the two commented cells lies in A1:A2, so A1's comment becomes visible and
        ' A3's stays hidden.
        Click("btncommentsassistant", Choosing("chkshowselectedcomments"))
        Assert.True(ws.Range("A1").Comment.Visible)
        Assert.False(ws.Range("A3").Comment.Visible)
    End Sub

    <Theory>
    <InlineData("chkshowselectedindicators", Excel.XlCommentDisplayMode.xlCommentIndicatorOnly)>
    <InlineData("chksheetshowcomments", Excel.XlCommentDisplayMode.xlCommentAndIndicator)>
    <InlineData("chkselectedhidecomments", Excel.XlCommentDisplayMode.xlNoIndicator)>
    Public Sub DisplayOptionsSetHowCommentsShow(radio As String, mode As Excel.XlCommentDisplayMode)
        Book({"a"})
        ' The starting mode is set to one that differs from the expected one, so the assertion can
        ' only pass if the option changed it.
        App.DisplayCommentIndicator = If(mode = Excel.XlCommentDisplayMode.xlNoIndicator, Excel.XlCommentDisplayMode.xlCommentAndIndicator, Excel.XlCommentDisplayMode.xlNoIndicator)
        Click("btncommentsassistant", Choosing(radio))
        Assert.Equal(mode, App.DisplayCommentIndicator)
    End Sub

    <Fact>
    Public Sub DeleteSelectedCommentsLeavesOthers()
        Dim ws = Book({"a"}, {"b"})
        ws.Range("A1").AddComment("one") : ws.Range("A2").AddComment("two")
        ws.Range("A1").Select()
        Click("btncommentsassistant", Choosing("chkdeleteselectedcomments"))
        Assert.Null(ws.Range("A1").Comment)
        Assert.Equal("two", ws.Range("A2").Comment.Text())
    End Sub

    <Fact>
    Public Sub CommentsIntoCellsFillANewColumnBeside()
        Dim ws = Book({"a", "z"}, {"b", "z"})
        ws.Range("A1").AddComment("one") : ws.Range("A2").AddComment("two")
        ws.Range("A1:A2").Select()
        Click("btncommentsassistant", Choosing("chkconvertselectedcommentstocells"))
        ' The comments go into a column inserted right of A, which pushes the z column to C, so
        ' row 1 reads a|one|z.
        Assert.Equal({"a|one|z", "b|two|z"}, Shown(ws))
    End Sub

    <Fact>
    Public Sub CommentsIntoCellsStandBesideTheirOwnCells()
        Dim ws = Book({"Head"}, {"a"}, {"b"}, {"c"})
        ws.Range("A2").AddComment("two") : ws.Range("A4").AddComment("four")
        ws.Range("A2:A4").Select()
        Click("btncommentsassistant", Choosing("chkconvertselectedcommentstocells"))
        ' With comments only on A2 and A4, each comment lands on its own cell's row and A3's
        ' neighbour stays empty instead of taking the next comment.
        Assert.Equal({"Head|", "a|two", "b|", "c|four"}, Shown(ws))
    End Sub

    <Fact>
    Public Sub CellsIntoCommentsGoToTheChosenHeadersColumn()
        Dim ws = Book({"Name", "Note"}, {"x", Nothing}, {"y", Nothing})
        ws.Range("A2:A3").Select()
        ' Index 1 in the combo picks the second header, so the texts of A2:A3 become comments on
        ' B2:B3.
        Click("btncommentsassistant", Choosing("chkconvertcelltocomments", Sub(f) Find(Of ComboBox)(f, "ccolumnindex").SelectedIndex = 1))
        Assert.Equal("x", ws.Range("B2").Comment.Text())
        Assert.Equal("y", ws.Range("B3").Comment.Text())
        ws.Range("A3").Value = "y2"
        ws.Range("A3").Select()
        ' A second run on A3 alone replaces B3's comment with the new text and leaves B2's
        ' untouched.
        Click("btncommentsassistant", Choosing("chkconvertcelltocomments", Sub(f) Find(Of ComboBox)(f, "ccolumnindex").SelectedIndex = 1))
        Assert.Equal("x", ws.Range("B2").Comment.Text())
        Assert.Equal("y2", ws.Range("B3").Comment.Text())
    End Sub

    <Fact>
    Public Sub CellsIntoCommentsWithoutAColumnAsksForOne()
        Dim ws = Book({"Name"}, {"x"})
        ws.Range("A2").Select()
        ' No column is picked in the combo, so a message titled Select Column appears; after its
        ' OK the assistant is still open and is cancelled, and no comment is made.
        Click("btncommentsassistant", Choosing("chkconvertcelltocomments"), Ok("Select Column"), Press("Cancel"))
        Assert.Equal(0, ws.Comments.Count)
    End Sub

    <Fact>
    Public Sub ResizeAndPositionPutsEachCommentBesideItsCell()
        Dim ws = Book({"a"}, {"b"})
        ws.Range("A2").AddComment(New String("w"c, 60))
        Click("btncommentsassistant", Choosing("chkresizeandpositioncomments"))
        Dim shape = ws.Range("A2").Comment.Shape
        ' For a 60-character text, the shape is expected 5 points above the cell's top, 5 points
        ' right of column B's left edge, and 200 points wide.
        Assert.Equal(CSng(ws.Range("A2").Top) - 5, shape.Top)
        Assert.Equal(CSng(ws.Range("B2").Left) + 5, shape.Left)
        Assert.Equal(200, shape.Width)
    End Sub

    <Fact>
    Public Sub ListAllSheetsCommentsOnANewSheet()
        Dim ws = Book({"a"}, {"b"})
        ws.Range("A2").AddComment("two")
        Dim ws3 As Excel.Worksheet = App.ActiveWorkbook.Worksheets(3)
        ws3.Range("C1").AddComment("three")
        ws3.Visible = Excel.XlSheetVisibility.xlSheetHidden
        Click("btncommentsassistant", Choosing("chkallsheetslistcomments"))
        Dim list As Excel.Worksheet = App.ActiveSheet
        ' The list has a header row and one row per comment, including the one on the hidden third
        ' sheet, whose Cell Text is empty because C1 holds no value.
        Assert.Equal({"Sheet Name|Cell Text|Comment", "Sheet1|b|two", "Sheet3||three"}, Shown(list))
        ' The list sheet is inserted first in the workbook and becomes the active sheet.
        Assert.Same(list, App.ActiveWorkbook.Worksheets(1))
    End Sub
End Class
