' Four ribbon button handlers clean or delete data in the active Excel workbook. Three of them
' visit every worksheet in turn, select its used range and rewrite its text constants: one drops
' trailing spaces, one removes all spaces and one collapses repeated spaces. The fourth deletes
' rows in the current selection that hold a value the user types. Each handler first sets a wait
' cursor, manual calculation and no screen updating, and restores automatic calculation, screen
' updating and the default cursor when it finishes. Progress is reported through the shared wnd
' window's ProgressBar1 and updatePBar, and each handler hides that window and resets the bar to
' zero so the next run starts from zero.
Option Explicit On
Imports System
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Tools.Ribbon
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.VisualBasic.FileIO
Partial Public Class Ribbon1
    Inherits RibbonBase

    ''' <summary>
    ''' Trims trailing spaces from every constant cell on every worksheet, one sheet at a time,
    ''' showing the sheet name as the progress window title.
    ''' </summary>
    Private Sub btnallsheetremovecellspacetrailing_Click(sender As Object, e As RibbonControlEventArgs) Handles btnallsheetremovecellspacetrailing.Click

        ' Any run-time error, such as SpecialCells finding no constant cells on a sheet, is passed
        ' over and execution continues with the next statement, so the restore steps at the end
        ' are still reached.
        On Error Resume Next
        Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlWait
        ' The starting sheet's name is kept so that sheet can be selected again after the loop,
        ' which otherwise leaves the last sheet selected.
        Dim asheet As Worksheet = Globals.ThisAddIn.Application.ActiveSheet()
        Dim activeName As String = asheet.Name
        ' Without these two settings Excel would recalculate and redraw after every cell written
        ' back, which slows a pass over many cells.
        Globals.ThisAddIn.Application.Calculation = Excel.XlCalculation.xlCalculationManual
        Globals.ThisAddIn.Application.ScreenUpdating = False

        For I As Long = 1 To Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets.Count
            ' Selecting the sheet and then its used range makes Application.Selection that used
            ' range, and the inner loop reads its cells from Selection, so both selects must come
            ' first.
            Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(I).Name).select
            Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(I).Name).UsedRange.Select
            Dim O As Range

            ' A used range of 2,000 rows by 600 columns gives 1,200,000 cells, so that sheet gets
            ' a message and is skipped while the loop goes on to the next sheet.
            If Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(I).Name).UsedRange.Count <= 1000000 Then
            Else
                MsgBox("Please select a smaller range in sheet " & Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(I).Name, MsgBoxStyle.Critical, "Too much cells selected")
                GoTo Salta
            End If
            wnd.Show()
            wnd.Text = Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(I).Name
            ' xlCellTypeConstants returns only cells holding typed values, so formulas are never
            ' changed, and the bar's maximum equals the number of cells the loop visits.
            wnd.ProgressBar1.maximum = Globals.ThisAddIn.Application.Selection.Cells.SpecialCells(XlCellType.xlCellTypeConstants).count
            For Each O In Globals.ThisAddIn.Application.Selection.Cells.SpecialCells(XlCellType.xlCellTypeConstants)
                ' Only a changed cell is written back, so the others keep their text and type.
                If CStr(O.Value) <> RTrim(O.Value) Then O.value = RTrim(O.Value)
                wnd.ProgressBar1.Value = wnd.ProgressBar1.Value + 1
                updatePBar()
            Next
' Reached both after a full pass and after the size check jumps here, so the window is hidden and
' the bar reset before the next sheet either way.
Salta:
            wnd.Hide()
            wnd.Text = "Please wait..."
            wnd.ProgressBar1.Value = 0
        Next

        Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlDefault
        Globals.ThisAddIn.Application.Calculation = Excel.XlCalculation.xlCalculationAutomatic
        Globals.ThisAddIn.Application.ScreenUpdating = True
        ' Returns the user to the sheet that was active when the button was pressed.
        Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(activeName).select
        wnd.Hide()
        wnd.Text = "Please wait..."
        wnd.ProgressBar1.Value = 0


    End Sub




    ''' <summary>
    ''' Follows the same per-sheet flow, size limit and restore steps as the trailing-space handler,
    ''' but strips every space character from each constant cell.
    ''' </summary>
    Private Sub btnallsheetremovecellspacebetweenchars_Click(sender As Object, e As RibbonControlEventArgs) Handles btnallsheetremovecellspacebetweenchars.Click

        On Error Resume Next
        Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlWait
        Dim asheet As Worksheet = Globals.ThisAddIn.Application.ActiveSheet()
        Dim activeName As String = asheet.Name
        Globals.ThisAddIn.Application.Calculation = Excel.XlCalculation.xlCalculationManual
        Globals.ThisAddIn.Application.ScreenUpdating = False

        For I As Long = 1 To Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets.Count
            ' As in the other handlers, the used range must be selected before SpecialCells is
            ' read from Selection.
            Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(I).Name).select
            Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(I).Name).UsedRange.Select
            Dim X As Range

            If Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(I).Name).UsedRange.Count <= 1000000 Then
            Else
                MsgBox("Please select a smaller range in sheet " & Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(I).Name, MsgBoxStyle.Critical, "Too much cells selected")
                GoTo Salta
            End If
            wnd.Show()
            wnd.Text = Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(I).Name
            wnd.ProgressBar1.maximum = Globals.ThisAddIn.Application.Selection.Cells.SpecialCells(XlCellType.xlCellTypeConstants).count
            For Each X In Globals.ThisAddIn.Application.Selection.Cells.SpecialCells(XlCellType.xlCellTypeConstants)
                ' Every space is removed, so "a b  c" becomes "abc". Only a changed cell is written
                ' back, so the others keep their text and type.
                If CStr(X.Value) <> Replace(X.Value, " ", "") Then X.value = Replace(X.Value, " ", "")
                wnd.ProgressBar1.Value = wnd.ProgressBar1.Value + 1
                updatePBar()
            Next
Salta:
            wnd.Hide()
            wnd.Text = "Please wait..."
            wnd.ProgressBar1.Value = 0
        Next

        Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlDefault
        Globals.ThisAddIn.Application.Calculation = Excel.XlCalculation.xlCalculationAutomatic
        Globals.ThisAddIn.Application.ScreenUpdating = True
        Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(activeName).select
        wnd.Hide()
        wnd.Text = "Please wait..."
        wnd.ProgressBar1.Value = 0

    End Sub

    ''' <summary>
    ''' Follows the same per-sheet flow, but trims both ends of each constant cell and reduces each
    ''' run of inner spaces to one.
    ''' </summary>
    Private Sub btnallsheetremovecellspaceextra_Click(sender As Object, e As RibbonControlEventArgs) Handles btnallsheetremovecellspaceextra.Click

        On Error Resume Next
        ' Holds the text between the four Substitute passes, each of which starts from the
        ' previous pass's result.
        Dim cleaned As String
        Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlWait
        Dim asheet As Worksheet = Globals.ThisAddIn.Application.ActiveSheet()
        Dim activeName As String = asheet.Name
        Globals.ThisAddIn.Application.Calculation = Excel.XlCalculation.xlCalculationManual
        Globals.ThisAddIn.Application.ScreenUpdating = False

        For I As Long = 1 To Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets.Count
            Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(I).Name).select
            Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(I).Name).UsedRange.Select
            Dim X As Range

            If Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(I).Name).UsedRange.Count <= 1000000 Then
            Else
                MsgBox("Please select a smaller range in sheet " & Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(I).Name, MsgBoxStyle.Critical, "Too much cells selected")
                GoTo Salta
            End If
            wnd.Show()
            wnd.Text = Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(I).Name
            wnd.ProgressBar1.maximum = Globals.ThisAddIn.Application.Selection.Cells.SpecialCells(XlCellType.xlCellTypeConstants).count

            For Each X In Globals.ThisAddIn.Application.Selection.Cells.SpecialCells(XlCellType.xlCellTypeConstants)
                ' Longer runs are replaced first to cut the number of passes, and Trim also drops
                ' leading and trailing spaces. For "a" plus 9 spaces plus "b", the run goes 9 to
                ' 5, then 2, then 1. Only a changed cell is written back, so the others keep their
                ' text and type.
                cleaned = Globals.ThisAddIn.Application.WorksheetFunction.Substitute(Trim(X.Value), "     ", " ")
                cleaned = Globals.ThisAddIn.Application.WorksheetFunction.Substitute(Trim(cleaned), "    ", " ")
                cleaned = Globals.ThisAddIn.Application.WorksheetFunction.Substitute(Trim(cleaned), "   ", " ")
                cleaned = Globals.ThisAddIn.Application.WorksheetFunction.Substitute(Trim(cleaned), "  ", " ")
                ' A numeric cell such as 42 yields cleaned "42", equal to CStr(42), so it is not
                ' rewritten and stays a number.
                If CStr(X.Value) <> cleaned Then X.value = cleaned
                wnd.ProgressBar1.Value = wnd.ProgressBar1.Value + 1
                updatePBar()
            Next
Salta:
            wnd.Hide()
            wnd.Text = "Please wait..."
            wnd.ProgressBar1.Value = 0

        Next

        Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlDefault
        Globals.ThisAddIn.Application.Calculation = Excel.XlCalculation.xlCalculationAutomatic
        Globals.ThisAddIn.Application.ScreenUpdating = True
        ' Returns the user to the sheet that was active when the button was pressed.
        Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(activeName).select
        wnd.Hide()
        wnd.Text = "Please wait..."
        wnd.ProgressBar1.Value = 0


    End Sub

    ''' <summary>
    ''' Deletes whole worksheet rows whose cells inside the current selection equal a typed value,
    ''' and finally reports how many rows were removed.
    ''' </summary>
    Private Sub btnselecteddeletecustomvalue_Click(sender As Object, e As RibbonControlEventArgs) Handles btnselecteddeletecustomvalue.Click

        Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlWait

        Dim asheet As Worksheet = Globals.ThisAddIn.Application.ActiveSheet
        ' The selection is rebuilt as a Range on the active sheet from its address, so the row and
        ' column bounds below come from that sheet.
        Dim selectedrange As Range = asheet.Range(Globals.ThisAddIn.Application.ActiveWindow.Selection.address)

        Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlWait

        Dim rowcount, columncount, lastrow, firstrow, firstcolumn, lastcolumn As Integer
        Dim deletes As Integer
        Dim cval As String

        Try
            If selectedrange.Rows.Count * selectedrange.Columns.Count <= 1000000 Then

            End If
            ' Here 1,000 rows by 1,000 columns, exactly 1,000,000 cells, is already refused, and
            ' the handler exits before calculation or screen updating is changed.
            If selectedrange.Rows.Count * selectedrange.Columns.Count >= 1000000 Then
                Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlDefault
                MsgBox("Please select a smaller range", MsgBoxStyle.Critical, "Too much cells selected")
                Exit Sub
            End If
        Catch ex As Exception
            Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlDefault
            MsgBox("Please select a smaller range", MsgBoxStyle.Critical, "Too much cells selected")
            Exit Sub
        End Try


        Globals.ThisAddIn.Application.Calculation = Excel.XlCalculation.xlCalculationManual
        Globals.ThisAddIn.Application.ScreenUpdating = False
        cval = InputBox("Value to delete rows?", "Delete Rows")
        ' For a selection of B3:D7 this gives rowcount=5, firstrow=3, lastrow=7, columncount=3,
        ' firstcolumn=2 and lastcolumn=4.
        rowcount = selectedrange.Rows.Count
        firstrow = selectedrange.Row
        lastrow = firstrow + rowcount - 1
        columncount = selectedrange.Columns.Count
        firstcolumn = selectedrange.Column
        lastcolumn = firstcolumn + columncount - 1

        wnd.Show()
        wnd.ProgressBar1.Maximum = lastrow

        ' Rows are scanned from the bottom up, so deleting a row shifts up only rows already
        ' checked and no unvisited row is skipped.
        For i = lastrow To firstrow Step -1
            For j = lastcolumn To firstcolumn Step -1
                ' CStr turns each cell value into text, so the typed value is compared as a string
                ' against numbers too. An empty answer, including Cancel, matches no cell.
                If CStr(asheet.Cells(i, j).value) = cval AndAlso cval <> "" Then
                    ' The whole sheet row is deleted, not just the part inside the selection, and
                    ' cells below move up into its place.
                    Globals.ThisAddIn.Application.Rows(i).Select
                    Globals.ThisAddIn.Application.ActiveWindow.Selection.Delete(XlDirection.xlUp)
                    deletes = deletes + 1
                    Exit For 'to go out of the loop to avoid deleting additional rows
                End If
            Next
            ' The bar advances once per scanned row, whether or not that row was deleted.
            wnd.ProgressBar1.Value = wnd.ProgressBar1.Value + 1
            updatePBar()
        Next

        ' Restores the cursor, automatic calculation and screen updating that were changed before
        ' the scan.
        Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlDefault
        Globals.ThisAddIn.Application.Calculation = Excel.XlCalculation.xlCalculationAutomatic
        Globals.ThisAddIn.Application.ScreenUpdating = True
        wnd.Hide()
        wnd.ProgressBar1.Value = 0
        ' The count is zero when the prompt was cancelled, left empty or matched no cell.
        MsgBox("Number of deleted rows: " & CStr(deletes))

    End Sub


End Class
