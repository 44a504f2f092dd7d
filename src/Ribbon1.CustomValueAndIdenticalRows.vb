' These ribbon button handlers work on the active Excel workbook. They delete rows that contain a
' typed value, either on the active sheet or on every sheet, and delete rows that repeat the row
' above after a multi-column sort. They also list the header row beside the selected row's values
' in a form, and open a comments form. The row-deleting handlers scan from the bottom up and
' report progress through the shared wnd window and UpdatePBar. While they run, calculation is set
' to manual and screen updating is turned off; both are restored at the end. Every handler uses On
' Error Resume Next, so a failing call is skipped and the handler carries on.
Imports System.Windows.Forms
Imports Microsoft.Office.Tools.Ribbon
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Office.Interop.Excel
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class Ribbon1
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    Private Sub btnsheetdeletecustomvalue_Click(sender As Object, e As RibbonControlEventArgs) Handles btnsheetdeletecustomvalue.Click
        ' With errors skipped, control still reaches the final lines that restore the cursor,
        ' calculation and screen updating, unless the size check exits first.
        On Error Resume Next
        Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlWait
        Dim ws As Excel.Worksheet = Globals.ThisAddIn.Application.ActiveSheet
        ' Selecting the used range makes the window selection equal to it, and the next lines read
        ' that selection back by address as the range to scan.
        ws.UsedRange.Select()
        Dim i, j, rowcount, lastrow, columncount, lastcolumn, numbdeletedrow As Integer
        Dim selectedrange As Excel.Range = ws.Range(Globals.ThisAddIn.Application.ActiveWindow.Selection.address)
        ' The limit counts cells, not rows; for example, 20,000 rows by 60 columns is 1,200,000
        ' cells and is refused before anything is changed.
        If ws.UsedRange.count > 1000000 Then
            Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlDefault
            MsgBox("Please select a smaller range", vbCritical, "Too much cells selected")
            Exit Sub
        End If
        Globals.ThisAddIn.Application.Calculation = XlCalculation.xlCalculationManual

        Globals.ThisAddIn.Application.ScreenUpdating = False
        Dim cval As String
        cval = InputBox("Value to delete rows?", "Delete Rows")
        ' For a range B3:D10 there are 8 rows, so lastrow = 3 + 8 - 1 = 10. There are 3 columns,
        ' so lastcolumn = 2 + 3 - 1 = 4.
        rowcount = selectedrange.Rows.Count
        lastrow = selectedrange.Row + rowcount - 1
        columncount = selectedrange.Columns.Count
        lastcolumn = selectedrange.Column + columncount - 1

        ' The bar's maximum is the last row number, and the bar advances one step for each scanned
        ' row.
        wnd.Show()
        wnd.ProgressBar1.Maximum = lastrow

        ' Going from bottom to top means deleting row i only shifts rows below it, which are
        ' already scanned, so the row numbers still to visit stay valid.
        For i = lastrow To selectedrange.Row Step -1
            For j = lastcolumn To selectedrange.Column Step -1
                ' An empty answer, including Cancel, matches no cell, so blank cells delete no row.
                If CStr(ws.Cells(i, j).value) = cval AndAlso cval <> "" Then
                    ' Rows(i) refers to the active sheet, which is ws because its used range was
                    ' just selected.
                    Globals.ThisAddIn.Application.Rows(i).Select()
                    Globals.ThisAddIn.Application.ActiveWindow.Selection.Delete(XlDirection.xlUp)
                    numbdeletedrow = numbdeletedrow + 1
                    ' Once a row is deleted, the column scan stops, so a row holding the value in
                    ' several cells counts as one deletion.
                    Exit For
                End If
            Next
            wnd.ProgressBar1.Value += 1
            UpdatePBar()
        Next
        wnd.Hide()
        wnd.ProgressBar1.Value = 0

        MsgBox("Number of deleted rows: " & numbdeletedrow)
        Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlDefault
        Globals.ThisAddIn.Application.Calculation = XlCalculation.xlCalculationAutomatic
        Globals.ThisAddIn.Application.ScreenUpdating = True
    End Sub

    ''' <summary>
    ''' Repeats the single-sheet deletion on every worksheet, asking once for the value, and
    ''' afterwards returns to the sheet that was active.
    ''' </summary>
    Private Sub btnallsheetdeletecustomvalue_Click(sender As Object, e As RibbonControlEventArgs) Handles btnallsheetdeletecustomvalue.Click
        On Error Resume Next
        Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlWait
        Dim ws As Excel.Worksheet = Globals.ThisAddIn.Application.ActiveSheet
        Dim activeName As String
        activeName = ws.Name
        Dim i, j As Integer
        Dim l As Long
        Dim columncount, lastrow, lastcolumn, rowcount As Integer
        Dim selectedrange As Excel.Range
        Dim cval As String = ""
        cval = InputBox("Value to delete rows?", "Delete Rows")
        Globals.ThisAddIn.Application.Calculation = XlCalculation.xlCalculationManual
        Globals.ThisAddIn.Application.ScreenUpdating = False
        ' The sheet count is read at the start of the loop; deleting rows never changes it.
        For l = 1 To Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets.Count
            ' Resetting the bounds keeps one sheet's numbers from leaking into the next.
            lastcolumn = 0
            rowcount = 0
            lastrow = 0
            columncount = 0
            ' Each sheet is activated and its used range selected, so that Rows(i) and
            ' ActiveWindow.Selection refer to that sheet.
            Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets.Item(Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets.Item(l).Name).select
            Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets.Item(Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets.Item(l).Name).UsedRange.Select()
            selectedrange = Globals.ThisAddIn.Application.ActiveWindow.Selection
            rowcount = selectedrange.Rows.Count
            lastrow = selectedrange.Row + rowcount - 1
            columncount = selectedrange.Columns.Count
            lastcolumn = selectedrange.Column + columncount - 1
            ' The empty Then branch lets a sheet within the limit fall through to the scan. A
            ' larger sheet gets a message and jumps to nxtsheet, which skips only that sheet
            ' rather than ending the handler.
            If Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets.Item(Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets.Item(l).Name).UsedRange.Count <= 1000000 Then
            Else
                MsgBox("Please select a smaller range in sheet " & Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets.Item(l).Name, vbCritical, "Too much cells selected")
                GoTo nxtsheet
            End If
            wnd.Show()
            ' The progress window's caption shows which sheet is being scanned.
            wnd.Text = Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets.Item(l).Name
            wnd.ProgressBar1.Maximum = lastrow
            For i = lastrow To selectedrange.Row Step -1
                For j = lastcolumn To selectedrange.Column Step -1
                    ' An empty answer, including Cancel, matches no cell.
                    If CStr(selectedrange.Worksheet.Cells(i, j).value) = cval AndAlso cval <> "" Then
                        Globals.ThisAddIn.Application.Rows(i).Select()
                        Globals.ThisAddIn.Application.ActiveWindow.Selection.Delete(XlDirection.xlUp)
                        Exit For
                    End If
                Next
                wnd.ProgressBar1.Value += 1
                UpdatePBar()
            Next
' A skipped sheet and a finished sheet both pass through here, so the window is hidden and reset
' before the next sheet.
nxtsheet:
            wnd.Hide()
            wnd.Text = "Please wait..."
            wnd.ProgressBar1.Value = 0
        Next
        Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlDefault
        Globals.ThisAddIn.Application.Calculation = XlCalculation.xlCalculationAutomatic
        Globals.ThisAddIn.Application.ScreenUpdating = True

        wnd.Hide()
        wnd.Text = "Please wait..."
        wnd.ProgressBar1.Value = 0
        ' The name saved before the loop brings the user back to the starting sheet.
        Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets.Item(activeName).select
    End Sub

    ''' <summary>
    ''' Builds one list entry per column, pairing the header in row 1 with that column's value in
    ''' the first row of the selection. For example, headers Name and Age in A1:B1 with row 5
    ''' selected give the entries (Name, A5) and (Age, B5).
    ''' </summary>
    Private Sub btnrowtocolumn_Click(sender As Object, e As RibbonControlEventArgs) Handles btnrowtocolumn.Click
        On Error Resume Next
        Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlWait
        Dim ws As Excel.Worksheet = Globals.ThisAddIn.Application.ActiveSheet
        Dim i As Long
        Dim columncount, firstrow As Integer
        Dim lstit As ListViewItem
        ' The array has three slots, and only the first two are filled for each entry.
        Dim strarray(2) As String
        Dim findrange As Excel.Range
        findrange = Globals.ThisAddIn.Application.ActiveWindow.Selection
        firstrow = findrange.Row
        ' The bound is the full sheet width, but the loop ends at the first blank header.
        columncount = ws.Columns.Count

        Dim objForm = New frmrowtocol
        objForm.lvrowtocol.Clear()
        objForm.lvrowtocol.Columns.Add("Column Header", 200)
        objForm.lvrowtocol.Columns.Add("Row Cell", 350)

        For i = 1 To columncount
            ' A blank header stops the listing, so columns after a gap are not shown.
            If CStr(ws.Cells(1, i).value) = "" Or IsNothing(CStr(ws.Cells(1, i).value)) Then Exit For
            'refreshing the temporary array with item to be added to the listview
            strarray(0) = ws.Cells(1, i).value
            strarray(1) = ws.Cells(firstrow, i).value
            'converting the array into listviewitem
            lstit = New ListViewItem(strarray)
            'addin the item in the listview
            objForm.lvrowtocol.Items.Add(lstit)
        Next
        objForm.lvrowtocol.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
        ' Show is non-modal, so the handler returns and restores the cursor while the form stays
        ' open.
        objForm.Show()
        Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlDefault
    End Sub

    Private Sub btncommentsassistant_Click(sender As Object, e As RibbonControlEventArgs) Handles btncommentsassistant.Click
        On Error Resume Next
        Dim objFormcomments = New frmcomments
        ' ShowDialog blocks until the form closes, and the form is then disposed.
        objFormcomments.ShowDialog()
        objFormcomments.Dispose()
    End Sub

    ''' <summary>
    ''' Sorts the used range, then deletes every row whose cells all equal the row directly above,
    ''' and reports how many were removed.
    ''' </summary>
    Private Sub btnsheetdeleteidenticalrows_Click(sender As Object, e As RibbonControlEventArgs) Handles btnsheetdeleteidenticalrows.Click
        On Error Resume Next
        Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlWait
        Dim ws As Excel.Worksheet = Globals.ThisAddIn.Application.ActiveSheet
        ws.UsedRange.Select()

        Dim i, j, rowcount, lastrow, columncount, lastcolumn, numbdeletedrow As Integer
        Dim selectedrange As Excel.Range = ws.Range(Globals.ThisAddIn.Application.ActiveWindow.Selection.address)
        If ws.UsedRange.count > 1000000 Then
            Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlDefault
            MsgBox("Please select a smaller range", vbCritical, "Too much cells selected")
            Exit Sub
        End If
        Globals.ThisAddIn.Application.Calculation = XlCalculation.xlCalculationManual

        Globals.ThisAddIn.Application.ScreenUpdating = False

        Dim column As Object

        ' The range is sorted once per column, last column first, so the first column is the final
        ' sort key. Rows are then compared only with their upper neighbour below. Header:=xlGuess
        ' lets Excel decide whether the top row is a header kept out of the sort.
        For column = Globals.ThisAddIn.Application.Selection.Columns.Count To 1 Step -1
            Globals.ThisAddIn.Application.Selection.Sort(Key1:=Globals.ThisAddIn.Application.Selection.Columns.Item(column), Order1:=XlSortOrder.xlAscending, Header:=XlYesNoGuess.xlGuess, OrderCustom:=1, _
            MatchCase:=False, Orientation:=XlSortOrientation.xlSortColumns, DataOption1:=XlSortDataOption.xlSortNormal)
        Next

        rowcount = selectedrange.Rows.Count
        lastrow = selectedrange.Row + rowcount - 1
        columncount = selectedrange.Columns.Count
        lastcolumn = selectedrange.Column + columncount - 1

        wnd.Show()
        wnd.ProgressBar1.Maximum = lastrow

        ' Three equal rows 5, 6 and 7 show the order: 7 goes because it matches 6, then 6 goes
        ' because it matches 5, and 5 stays unless it matches row 4.
        For i = lastrow To selectedrange.Row Step -1
            For j = lastcolumn To selectedrange.Column Step -1
                ' Row 1 has no row above it, so it is never compared or deleted.
                If i > 1 Then
                    ' Cells are compared right to left with the row above, and the first
                    ' difference ends the check. Reaching the range's first column means every
                    ' column matched, so the row is deleted.
                    If CStr(ws.Cells(i, j).value) = CStr(ws.Cells(i - 1, j).value) Then
                        If j = selectedrange.Column Then
                            Globals.ThisAddIn.Application.Rows(i).Select()
                            Globals.ThisAddIn.Application.ActiveWindow.Selection.Delete(XlDirection.xlUp)
                            numbdeletedrow = numbdeletedrow + 1
                        End If
                    Else
                        Exit For
                    End If
                End If
            Next
            wnd.ProgressBar1.Value += 1
            UpdatePBar()
        Next

        Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlDefault
        Globals.ThisAddIn.Application.Calculation = XlCalculation.xlCalculationAutomatic
        Globals.ThisAddIn.Application.ScreenUpdating = True
        wnd.Hide()
        wnd.ProgressBar1.Value = 0

        ' The message reports the count only after settings are restored and the progress window
        ' is hidden.
        MsgBox("Number of deleted identical rows: " & numbdeletedrow)

    End Sub
End Class
