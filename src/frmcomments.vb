' Works on cell comments in the active Excel workbook from a form of checkboxes and two OK/Cancel
' button pairs: btnok applies the show and display-mode options, and btnok1 runs deleting,
' comment-to-cell and cell-to-comment conversion, repositioning and a workbook-wide listing. Each
' handler reads the current selection through Globals.ThisAddIn.Application, refuses selections of
' a million cells or more, then walks the cells one by one. A single progress window, wnd, is
' shared by every loop: its Maximum is set before each loop, its Value is stepped once per item
' and redrawn with a percentage by UpdatePBar, and it is reset to zero afterwards. The
' cell-to-comment option depends on ccolumnindex, which is filled only when its checkbox changes.
Imports Excel = Microsoft.Office.Interop.Excel

Public Class frmcomments
    ''' <summary>
    ''' Holds the font of whichever checkbox changed last; only its family name is read, to build
    ''' the new size 8 font.
    ''' </summary>
    Dim fnt As Font
    ''' <summary>
    ''' Like every CheckedChanged handler here, this shows a checked option in navy bold and an
    ''' unchecked one in black regular, keeping the font family and fixing the size at 8.
    ''' </summary>
    Private Sub chkshowselectedcomments_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkshowselectedcomments.CheckedChanged
        fnt = chkshowselectedcomments.Font
        If chkshowselectedcomments.Checked = True Then
            chkshowselectedcomments.ForeColor = Color.Navy
            chkshowselectedcomments.Font = New System.Drawing.Font(fnt.Name, 8, FontStyle.Bold)
        Else
            chkshowselectedcomments.ForeColor = Color.Black
            chkshowselectedcomments.Font = New System.Drawing.Font(fnt.Name, 8, FontStyle.Regular)
        End If
    End Sub
    ''' <summary>
    ''' One progress window is reused by every run for the life of this form; it is shown and hidden
    ''' rather than recreated, so its Value must go back to zero after each loop.
    ''' </summary>
    Dim wnd As New frmprograsbar
    Private Sub chkshowselectedindicators_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkshowselectedindicators.CheckedChanged
        fnt = chkshowselectedindicators.Font
        If chkshowselectedindicators.Checked = True Then
            chkshowselectedindicators.ForeColor = Color.Navy
            chkshowselectedindicators.Font = New System.Drawing.Font(fnt.Name, 8, FontStyle.Bold)
        Else
            chkshowselectedindicators.ForeColor = Color.Black
            chkshowselectedindicators.Font = New System.Drawing.Font(fnt.Name, 8, FontStyle.Regular)
        End If
    End Sub
    Private Sub chksheetshowcomments_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chksheetshowcomments.CheckedChanged
        fnt = chksheetshowcomments.Font
        If chksheetshowcomments.Checked = True Then
            chksheetshowcomments.ForeColor = Color.Navy
            chksheetshowcomments.Font = New System.Drawing.Font(fnt.Name, 8, FontStyle.Bold)
        Else
            chksheetshowcomments.ForeColor = Color.Black
            chksheetshowcomments.Font = New System.Drawing.Font(fnt.Name, 8, FontStyle.Regular)
        End If
    End Sub
    Private Sub chkselectedhidecomments_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkselectedhidecomments.CheckedChanged
        fnt = chkselectedhidecomments.Font
        If chkselectedhidecomments.Checked = True Then
            chkselectedhidecomments.ForeColor = Color.Navy
            chkselectedhidecomments.Font = New System.Drawing.Font(fnt.Name, 8, FontStyle.Bold)
        Else
            chkselectedhidecomments.ForeColor = Color.Black
            chkselectedhidecomments.Font = New System.Drawing.Font(fnt.Name, 8, FontStyle.Regular)
        End If
    End Sub
    ''' <summary>
    ''' Both Cancel buttons only close the form and leave the workbook unchanged.
    ''' </summary>
    Private Sub btncancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btncancel.Click
        Me.Close()
    End Sub
    Private Sub btncancel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btncancel1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Besides the styling, this rebuilds the column list used by the cell-to-comment option, both
    ''' when the box is checked and when it is unchecked.
    ''' </summary>
    Private Sub chkconvertcelltocomments_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkconvertcelltocomments.CheckedChanged
        fnt = chkconvertcelltocomments.Font
        If chkconvertcelltocomments.Checked = True Then
            chkconvertcelltocomments.ForeColor = Color.Navy
            chkconvertcelltocomments.Font = New System.Drawing.Font(fnt.Name, 8, FontStyle.Bold)
        Else
            chkconvertcelltocomments.ForeColor = Color.Black
            chkconvertcelltocomments.Font = New System.Drawing.Font(fnt.Name, 8, FontStyle.Regular)
        End If


        'Column index setup
        ccolumnindex.Items.Clear()
        Dim ws As Excel.Worksheet
        ws = Globals.ThisAddIn.Application.ActiveSheet
        'Declare and set range
        Dim rng As Excel.Range
        'Assign selected range
        rng = ws.Range(Globals.ThisAddIn.Application.ActiveWindow.Selection.address)
        Dim columncount As Integer
        columncount = ws.Columns.Count
        Dim y As Integer
        ' Walks row 1 from column A and stops at the first empty header, so only the leading run
        ' of headed columns is offered; with headers in A1:C1 and D1 blank, the list is A, B, C.
        For y = 1 To columncount
            If CStr(ws.Cells(1, y).value) = "" Or IsNothing(CStr(ws.Cells(1, y).value)) Then
                Exit For
            End If
            ccolumnindex.Items.Add(ColumnIndexToColumnLetter(y))
        Next y

        'If there are no header texts then there is no columns
        If ccolumnindex.Items.Count <= 0 Then
            ' An empty A1 still leaves column A as the one choice, so the list is never empty.
            ccolumnindex.Items.Add(ColumnIndexToColumnLetter(1))
        End If
    End Sub
    Private Sub chkconvertselectedcommentstocells_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkconvertselectedcommentstocells.CheckedChanged
        fnt = chkconvertselectedcommentstocells.Font
        If chkconvertselectedcommentstocells.Checked = True Then
            chkconvertselectedcommentstocells.ForeColor = Color.Navy
            chkconvertselectedcommentstocells.Font = New System.Drawing.Font(fnt.Name, 8, FontStyle.Bold)
        Else
            chkconvertselectedcommentstocells.ForeColor = Color.Black
            chkconvertselectedcommentstocells.Font = New System.Drawing.Font(fnt.Name, 8, FontStyle.Regular)
        End If
    End Sub
    Private Sub chkdeleteselectedcomments_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkdeleteselectedcomments.CheckedChanged
        fnt = chkdeleteselectedcomments.Font
        If chkdeleteselectedcomments.Checked = True Then
            chkdeleteselectedcomments.ForeColor = Color.Navy
            chkdeleteselectedcomments.Font = New System.Drawing.Font(fnt.Name, 8, FontStyle.Bold)
        Else
            chkdeleteselectedcomments.ForeColor = Color.Black
            chkdeleteselectedcomments.Font = New System.Drawing.Font(fnt.Name, 8, FontStyle.Regular)
        End If
    End Sub

    Private Sub chkallsheetslistcomments_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkallsheetslistcomments.CheckedChanged
        fnt = chkallsheetslistcomments.Font
        If chkallsheetslistcomments.Checked = True Then
            chkallsheetslistcomments.ForeColor = Color.Navy
            chkallsheetslistcomments.Font = New System.Drawing.Font(fnt.Name, 8, FontStyle.Bold)
        Else
            chkallsheetslistcomments.ForeColor = Color.Black
            chkallsheetslistcomments.Font = New System.Drawing.Font(fnt.Name, 8, FontStyle.Regular)
        End If
    End Sub
    
    ''' <summary>
    ''' Applies the options on the first page: comment visibility for the selection first, then the
    ''' workbook display mode. All three display modes write the same application setting, so when
    ''' several are checked the last assignment wins and hide overrides the others.
    ''' </summary>
    Private Sub btnok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnok.Click
        ' The wait cursor is set on entry and put back to the default on every way out, including
        ' the refusals below.
        Globals.ThisAddIn.Application.Cursor = Excel.XlMousePointer.xlWait
        If chkshowselectedcomments.Checked = True Then
            Dim ws As Excel.Worksheet
            Dim rng As Excel.Range
            Dim i As Long
            ws = Globals.ThisAddIn.Application.ActiveSheet
            rng = ws.Range(Globals.ThisAddIn.Application.ActiveWindow.Selection.address)
            Try
                If (rng.Rows.Count * rng.Columns.Count) <= 1000000 Then
                End If
                ' Refuses selections of 1,000,000 cells or more, counting rows times columns; 1000
                ' rows by 1000 columns is exactly at the limit and is refused. The product uses
                ' Integer arithmetic, so a selection large enough to overflow it raises an
                ' exception, which the Catch answers with the same message.
                If (rng.Rows.Count * rng.Columns.Count) >= 1000000 Then
                    Globals.ThisAddIn.Application.Cursor = Excel.XlMousePointer.xlDefault
                    MsgBox("Please select a smaller range", MsgBoxStyle.Critical, "Too much cells selected")
                    Exit Sub
                End If
            Catch ex As Exception
                Globals.ThisAddIn.Application.Cursor = Excel.XlMousePointer.xlDefault
                MsgBox("Please select a smaller range", MsgBoxStyle.Critical, "Too much cells selected")
                Exit Sub
            End Try
            wnd.Show()
            ' Maximum is set to the cell count first, so stepping Value once per cell ends exactly
            ' at Maximum and never goes past it.
            wnd.ProgressBar1.Maximum = rng.Cells.Count
            ' rng(i) indexes the range's cells one at a time, running along each row before moving
            ' to the next; cells without a comment are passed over but still counted.
            For i = 1 To rng.Cells.Count
                If rng(i).comment Is Nothing Then
                Else
                    ' A visible comment stays on screen instead of appearing only on hover.
                    rng(i).Comment.Visible = True
                End If
                wnd.ProgressBar1.Value += 1
                Call UpdatePBar()
            Next i
        End If
        If chkshowselectedindicators.Checked = True Then
            ' xlCommentIndicatorOnly shows the corner marks only, with comment text appearing on
            ' hover.
            Globals.ThisAddIn.Application.DisplayCommentIndicator = Excel.XlCommentDisplayMode.xlCommentIndicatorOnly
        End If
        If chksheetshowcomments.Checked = True Then
            Globals.ThisAddIn.Application.DisplayCommentIndicator = Excel.XlCommentDisplayMode.xlCommentAndIndicator
        End If
        If chkselectedhidecomments.Checked = True Then
            Globals.ThisAddIn.Application.DisplayCommentIndicator = Excel.XlCommentDisplayMode.xlNoIndicator
        End If
        Globals.ThisAddIn.Application.Cursor = Excel.XlMousePointer.xlDefault
        ' Hide and reset run even when the window was never shown, which leaves it ready for the
        ' next run.
        wnd.Hide()
        wnd.ProgressBar1.Value = 0
        Me.Close()
    End Sub
    ''' <summary>
    ''' Runs each checked option on the second page in turn, in this order: delete, comments to
    ''' cells, cells to comments, resize and position, list all. Each option reads the selection
    ''' afresh, so later steps see the workbook as the earlier steps left it.
    ''' </summary>
    Private Sub btnok1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnok1.Click
        Globals.ThisAddIn.Application.Cursor = Excel.XlMousePointer.xlWait
        If chkdeleteselectedcomments.Checked = True Then
            Dim ws As Excel.Worksheet
            Dim rng As Excel.Range
            Dim i As Long
            ws = Globals.ThisAddIn.Application.ActiveSheet
            rng = ws.Range(Globals.ThisAddIn.Application.ActiveWindow.Selection.address)
            Try
                If (rng.Rows.Count * rng.Columns.Count) <= 1000000 Then
                End If
                ' Same million-cell limit as in btnok; leaving here also skips every later option.
                If (rng.Rows.Count * rng.Columns.Count) >= 1000000 Then
                    Globals.ThisAddIn.Application.Cursor = Excel.XlMousePointer.xlDefault
                    MsgBox("Please select a smaller range", MsgBoxStyle.Critical, "Too much cells selected")
                    Exit Sub
                End If
            Catch ex As Exception
                Globals.ThisAddIn.Application.Cursor = Excel.XlMousePointer.xlDefault
                MsgBox("Please select a smaller range", MsgBoxStyle.Critical, "Too much cells selected")
                Exit Sub
            End Try
            wnd.Show()
            wnd.ProgressBar1.Maximum = rng.Cells.Count
            For i = 1 To rng.Cells.Count
                If rng(i).comment Is Nothing Then
                Else
                    rng(i).Comment.delete()
                End If
                wnd.ProgressBar1.Value += 1
                Call UpdatePBar()
            Next i

            wnd.Hide()
            wnd.ProgressBar1.Value = 0
        End If

        If chkconvertselectedcommentstocells.Checked = True Then
            Dim ws As Excel.Worksheet
            Dim rng As Excel.Range
            Dim i As Long
            ws = Globals.ThisAddIn.Application.ActiveSheet
            rng = ws.Range(Globals.ThisAddIn.Application.ActiveWindow.Selection.address)
            Try
                If (rng.Rows.Count * rng.Columns.Count) <= 1000000 Then
                End If
                If (rng.Rows.Count * rng.Columns.Count) >= 1000000 Then
                    Globals.ThisAddIn.Application.Cursor = Excel.XlMousePointer.xlDefault
                    MsgBox("Please select a smaller range", MsgBoxStyle.Critical, "Too much cells selected")
                    Exit Sub
                End If
            Catch ex As Exception
                Globals.ThisAddIn.Application.Cursor = Excel.XlMousePointer.xlDefault
                MsgBox("Please select a smaller range", MsgBoxStyle.Critical, "Too much cells selected")
                Exit Sub
            End Try

            ' A blank column is inserted directly right of the selection's first column, shifting
            ' existing columns right, so the comment text lands beside its cell without
            ' overwriting data; for a selection in column B, the texts go into a new column C.
            ws.Columns(rng.Column + 1).Insert(Excel.Constants.xlRight)
            wnd.Show()
            wnd.ProgressBar1.Maximum = rng.Cells.Count
            For i = 1 To rng.Cells.Count
                If rng(i).comment Is Nothing Then
                Else
                    ' Each text goes in the row of its own cell; a cell without a comment leaves
                    ' its row blank in the new column.
                    ws.Cells(rng(i).Row, rng.Column + 1).value = rng(i).comment.text
                End If
                wnd.ProgressBar1.Value += 1
                Call UpdatePBar()
            Next i

            wnd.Hide()
            wnd.ProgressBar1.Value = 0
        End If
        If chkconvertcelltocomments.Checked = True Then
            ' SelectedIndex is -1 until a column is picked from the list.
            If ccolumnindex.SelectedIndex >= 0 Then
                Dim ws As Excel.Worksheet
                'Declare and set range
                Dim rng As Excel.Range
                Dim i As Long
                ws = Globals.ThisAddIn.Application.ActiveSheet
                rng = ws.Range(Globals.ThisAddIn.Application.ActiveWindow.Selection.address)
                Try
                    If (rng.Rows.Count * rng.Columns.Count) <= 1000000 Then
                    End If
                    If (rng.Rows.Count * rng.Columns.Count) >= 1000000 Then
                        Globals.ThisAddIn.Application.Cursor = Excel.XlMousePointer.xlDefault
                        MsgBox("Please select a smaller range", MsgBoxStyle.Critical, "Too much cells selected")
                        Exit Sub
                    End If
                Catch ex As Exception
                    Globals.ThisAddIn.Application.Cursor = Excel.XlMousePointer.xlDefault
                    MsgBox("Please select a smaller range", MsgBoxStyle.Critical, "Too much cells selected")
                    Exit Sub
                End Try

                wnd.Show()
                wnd.ProgressBar1.Maximum = rng.Cells.Count
                For i = 1 To rng.Cells.Count
                    ' Empty cells read back as Nothing and get no comment.
                    If rng(i).value Is Nothing Then
                    Else
                        ' The comment goes in the row of its own cell. SelectedIndex + 1 turns the list
                        ' position into a column number, because the list starts at column A. A
                        ' comment already there, as after an earlier run, is replaced.
                        ws.Cells(rng(i).Row, ccolumnindex.SelectedIndex + 1).ClearComments()
                        ws.Cells(rng(i).Row, ccolumnindex.SelectedIndex + 1).addcomment(CStr(rng(i).value))
                    End If
                    wnd.ProgressBar1.Value += 1
                    Call UpdatePBar()
                Next i

                wnd.Hide()
                wnd.ProgressBar1.Value = 0
            Else
                MsgBox("You must select a column to insert comments into", MsgBoxStyle.Critical, "Select Column")
                ' Jumping to resetcursor skips the later options and the Close, so the form stays
                ' open for the user to pick a column.
                GoTo resetcursor
            End If

        End If
        ' Acts on every comment on the active sheet, not just the selection; selecting UsedRange
        ' only changes what is highlighted.
        If chkresizeandpositioncomments.Checked = True Then
            Dim ws As Excel.Worksheet
            ws = Globals.ThisAddIn.Application.ActiveSheet
            ws.UsedRange.Select()
            wnd.Show()
            wnd.ProgressBar1.Maximum = ws.Comments.Count
            For Each cmnt As Excel.Comment In ws.Comments
                ' Places the box 5 points above the top of its cell and 5 points past the left
                ' edge of the next column, so it sits just right of the cell.
                cmnt.Shape.Top = cmnt.Parent.Top - 5
                cmnt.Shape.Left = cmnt.Parent.Offset(0, 1).Left + 5
                ' AutoSize first fits the box to its text; boxes that come out very wide are then
                ' reshaped below.
                cmnt.Shape.TextFrame.AutoSize = True
                ' A box wider than 300 points is narrowed to 200 while keeping its area, plus 10%
                ' extra height for the rewrapped lines: 400 by 50 has area 20000, giving 200 wide
                ' by 110 high. The area is stored as a Long, so it is rounded to a whole number
                ' first.
                If cmnt.Shape.Width > 300 Then
                    Dim area As Long
                    area = cmnt.Shape.Width * cmnt.Shape.Height
                    cmnt.Shape.Width = 200
                    cmnt.Shape.Height = (area / 200) * (1.1)
                End If
                wnd.ProgressBar1.Value += 1
                Call UpdatePBar()
            Next
            wnd.Hide()
            wnd.ProgressBar1.Value = 0
        End If
        ' Builds a summary sheet listing every comment in the workbook, one row each: the sheet
        ' name, the cell's displayed text and the comment text.
        If chkallsheetslistcomments.Checked = True Then
            Dim outputrow As Long
            Dim ws As Excel.Worksheet
            Dim i As Long
            Dim cmnt As Excel.Comment
            ' Row 1 holds the headers, so output starts at row 2 and keeps counting across sheets,
            ' giving one continuous list.
            outputrow = 2
            ' The new sheet is added before the first one, so it becomes Worksheets(1) and is
            ' itself visited by the loop below; being new, it has no comments and adds no rows.
            ' From here on it is addressed by its name.
            ws = Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets.Add(before:=Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets.Item(1))
            Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(ws.Name).cells(1, 1).value = "Sheet Name"
            Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(ws.Name).cells(1, 2).value = "Cell Text"
            Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(ws.Name).cells(1, 3).value = "Comment"
            For i = 1 To Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets.Count
                ' A hidden sheet cannot be selected; its comments are listed all the same.
                If Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(i).Visible = Excel.XlSheetVisibility.xlSheetVisible Then
                    Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(i).Name).select
                    Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(i).Name).UsedRange.Select()
                End If
                ' A sheet whose used range exceeds 1,000,000 cells is reported and skipped through
                ' nextsheet; here exactly one million cells is still accepted.
                If Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(i).Name).UsedRange.Count <= 1000000 Then
                Else
                    MsgBox("Please select a smaller range in sheet " & Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(i).Name, MsgBoxStyle.Critical, "Too much cells selected")
                    GoTo nextsheet
                End If
                wnd.Show()
                ' The progress window's caption names the sheet being read; nextsheet restores the
                ' default caption.
                wnd.Text = Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(i).Name
                wnd.ProgressBar1.Maximum = Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(i).Comments.count
                For Each cmnt In Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(i).Comments
                    Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(ws.Name).cells(outputrow, 1).value = Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(i).Name
                    ' The Parent of a comment is its cell, and Text gives the cell's value as
                    ' displayed rather than the underlying formula or number.
                    Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(ws.Name).cells(outputrow, 2).value = cmnt.Parent.text
                    Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(ws.Name).cells(outputrow, 3).value = cmnt.Text
                    outputrow = outputrow + 1
                    wnd.ProgressBar1.Value += 1
                    Call UpdatePBar()
                Next
' Reached both after a sheet's comments are listed and when a sheet is skipped, so the window is
' reset either way before the next sheet.
nextsheet:      wnd.Hide()
                wnd.Text = "Please wait..."
                wnd.ProgressBar1.Value = 0
            Next
            wnd.Hide()
            wnd.Text = "Please wait..."
            wnd.ProgressBar1.Value = 0

            ' The run ends with the summary sheet selected.
            Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(ws.Name).select
        End If

        Globals.ThisAddIn.Application.Cursor = Excel.XlMousePointer.xlDefault
        ' Close runs only when every option has finished; the resetcursor line below still runs
        ' afterwards, restoring the cursor a second time.
        Me.Close()

resetcursor:
        Globals.ThisAddIn.Application.Cursor = Excel.XlMousePointer.xlDefault
    End Sub
    ''' <summary>
    ''' Converts a 1-based column number to its letters in base 26 with no zero digit: subtracting 1
    ''' before Mod maps 1 to A and 26 to Z. For 28, modnum is 1, giving B, and div becomes 1; then
    ''' modnum is 0, giving A, so the result is AB. Zero or negative input returns an empty string.
    ''' </summary>
    Private Function ColumnIndexToColumnLetter(ByVal colIndex As Integer) As String
        Dim div As Integer = colIndex
        Dim colLetter As String = String.Empty
        Dim modnum As Integer

        While div > 0
            modnum = (div - 1) Mod 26
            colLetter = Chr(65 + modnum) & colLetter
            div = (div - modnum) \ 26
        End While

        Return colLetter
    End Function
    
    ''' <summary>
    ''' Same navy bold or black regular styling as the other option checkboxes.
    ''' </summary>
    Private Sub chkresizeandpositioncomments_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkresizeandpositioncomments.CheckedChanged
        fnt = chkresizeandpositioncomments.Font
        If chkresizeandpositioncomments.Checked = True Then
            chkresizeandpositioncomments.ForeColor = Color.Navy
            chkresizeandpositioncomments.Font = New System.Drawing.Font(fnt.Name, 8, FontStyle.Bold)
        Else
            chkresizeandpositioncomments.ForeColor = Color.Black
            chkresizeandpositioncomments.Font = New System.Drawing.Font(fnt.Name, 8, FontStyle.Regular)
        End If
    End Sub
    ''' <summary>
    ''' Writes the percentage over the bar after each step; Value 3 of Maximum 12 gives 25%. It
    ''' draws straight onto the control through CreateGraphics, so the text is not kept and may be
    ''' painted over when the bar repaints, which is why every step draws it again.
    ''' </summary>
    Private Sub UpdatePBar()
        'update our progress bar drawing the % as a text

        'declare variables
        Dim s As String
        Dim g As Graphics
        Dim stringSize As SizeF
        Dim x As Single
        Dim y As Single

        s = CInt(wnd.ProgressBar1.Value / wnd.ProgressBar1.Maximum * 100).ToString & "%"
        g = wnd.ProgressBar1.CreateGraphics

        'find the center of the text and draw da string!
        stringSize = g.MeasureString(s, wnd.ProgressBar1.Font, wnd.ProgressBar1.Width)
        ' Centres the text by offsetting half the measured text size from the bar's midpoint; the
        ' measurement is limited to the bar's width.
        x = wnd.ProgressBar1.Width / 2 - stringSize.Width / 2
        y = wnd.ProgressBar1.Height / 2 - stringSize.Height / 2
        g.DrawString(s, wnd.ProgressBar1.Font, Brushes.Black, x, y)
        ' A new Graphics object is created on every call, so each one is disposed before
        ' returning.
        g.Dispose()

    End Sub
End Class
