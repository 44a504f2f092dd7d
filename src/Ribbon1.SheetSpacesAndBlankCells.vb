' Ribbon button handlers that strip spaces from cell text and delete blank rows, acting on the
' active sheet, the current selection or every worksheet. The space handlers share one flow:
' select the used range, refuse more than a million cells, switch to manual calculation with
' screen updating off, show the wnd progress window, walk only the constant cells through
' SpecialCells, write back only cells whose text changed, then restore cursor, calculation and
' updating. The blank-cell handlers use SpecialCells for blanks and delete whole rows in one call.
' Cursor, calculation and screen updating are application-wide, so every path past the switch must
' reset them.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Tools.Ribbon
Imports System
Imports System.Math
Imports stdole
Imports System.Windows.Forms
Imports System.Linq.Enumerable
Partial Public Class Ribbon1
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    ''' <summary>
    ''' Strips trailing spaces from each constant cell of the active sheet's used range and reports
    ''' how many cells changed.
    ''' </summary>
    Private Sub btnsheetremovecellspacetrailing_Click_1( _
      ByVal sender As System.Object, _
        ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnsheetremovecellspacetrailing.Click

        ' Errors are skipped rather than raised, so the restore steps after the loop still run
        ' when a step fails, such as SpecialCells raising because the range holds no constants.
        On Error Resume Next

        Dim intDel As Integer = 0
        Dim MyWsht As Worksheet
        Dim cll As Range
        Dim celltext As String = ""
        Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlWait

        MyWsht = Globals.ThisAddIn.Application.ActiveSheet

        ' The later SpecialCells calls read Selection, not MyWsht, so this Select is what points
        ' them at this sheet's used range and must come first.
        MyWsht.UsedRange.Select()
        ' UsedRange.Count includes empty cells, so 2,000 rows by 600 columns gives 1,200,000 and
        ' exits here. Only the cursor needs resetting because calculation and updating are not
        ' changed yet.
        If MyWsht.UsedRange.Count > 1000000 Then
            Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlDefault
            MsgBox("Please select a smaller range", MsgBoxStyle.Critical, "Too much cells selected")
            Exit Sub
        End If

        ' Manual calculation and no redraw keep each cell write from triggering a recalculation
        ' and repaint; both are switched back after the loop.
        Globals.ThisAddIn.Application.Calculation = XlCalculation.xlCalculationManual

    
        Globals.ThisAddIn.Application.ScreenUpdating = False
        wnd.Show()
        ' Maximum is the count of the same constant cells the loop walks, and the loop adds one
        ' per cell, so Value ends exactly at Maximum. Formula and empty cells are outside this
        ' set, so formulas are never overwritten.
        wnd.ProgressBar1.Maximum = Globals.ThisAddIn.Application.Selection.Cells.SpecialCells(XlCellType.xlCellTypeConstants).count

        For Each cll In Globals.ThisAddIn.Application.Selection.Cells.SpecialCells(XlCellType.xlCellTypeConstants)
            ' Keeps the old text so the counter counts changed cells, not spaces. For example, "ab
            ' " becomes "ab" and adds 1, not 3. Only a changed cell is written back, so the others
            ' keep their text and type.
            celltext = cll.Value
            'If the trim changes the cell content then write it and increment counter

            If (celltext <> RTrim(celltext)) Then cll.Value = RTrim(celltext) : intDel = intDel + 1
            ' Progress advances for every visited cell, changed or not.
            wnd.ProgressBar1.Value = wnd.ProgressBar1.Value + 1
            Call UpdatePBar()
        Next

        Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlDefault
        Globals.ThisAddIn.Application.Calculation = XlCalculation.xlCalculationAutomatic
        Globals.ThisAddIn.Application.ScreenUpdating = True
        wnd.Hide()
        ' Each run only adds to Value, so it goes back to 0 for the next run.
        wnd.ProgressBar1.Value = 0

        MsgBox("Number of deleted spaces: " & intDel)

    End Sub

    ''' <summary>
    ''' Removes every space character from each constant cell of the used range, with the same flow
    ''' and cell count as the trailing-space button.
    ''' </summary>
    Private Sub btnsheetremovecellspacebetweenchars_Click_1( _
      ByVal sender As System.Object, _
        ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnsheetremovecellspacebetweenchars.Click

        On Error Resume Next
        Dim intDel As Integer = 0
        Dim MyWsht As Worksheet
        Dim cll As Range
        Dim celltext As String = ""
        Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlWait

        MyWsht = Globals.ThisAddIn.Application.ActiveSheet

        MyWsht.UsedRange.Select()
        If MyWsht.UsedRange.Count > 1000000 Then
            Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlDefault
            MsgBox("Please select a smaller range", MsgBoxStyle.Critical, "Too much cells selected")
            Exit Sub
        End If

        Globals.ThisAddIn.Application.Calculation = XlCalculation.xlCalculationManual

        Globals.ThisAddIn.Application.ScreenUpdating = False
        wnd.Show()
        wnd.ProgressBar1.Maximum = Globals.ThisAddIn.Application.Selection.Cells.SpecialCells(XlCellType.xlCellTypeConstants).count

        For Each cll In Globals.ThisAddIn.Application.Selection.Cells.SpecialCells(XlCellType.xlCellTypeConstants)
            ' The value is read as a String, so a numeric constant is compared in its text form
            ' and only rewritten if that text holds a space.
            celltext = cll.Value
            ' Also removes spaces between words, so "a b c" becomes "abc".
            'If that changes the cell content then write it and increment counter
            If (celltext <> Replace(celltext, " ", "")) Then cll.Value = Replace(celltext, " ", "") : intDel = intDel + 1
            wnd.ProgressBar1.Value = wnd.ProgressBar1.Value + 1
            Call UpdatePBar()
        Next

        Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlDefault
        Globals.ThisAddIn.Application.Calculation = XlCalculation.xlCalculationAutomatic
        Globals.ThisAddIn.Application.ScreenUpdating = True
        wnd.Hide()
        wnd.ProgressBar1.Value = 0

        MsgBox("Number of deleted spaces: " & intDel)

    End Sub

    ''' <summary>
    ''' Trims both ends of each constant cell and shrinks runs of inner spaces, counting changed
    ''' cells.
    ''' </summary>
    Private Sub btnsheetremovecellspaceextra_Click_1( _
      ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnsheetremovecellspaceextra.Click

        On Error Resume Next

        Dim intDel As Integer = 0
        Dim MyWsht As Worksheet
        Dim cll As Range
        Dim celltext As String = ""
        Dim cleaned As String = ""
        Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlWait

        MyWsht = Globals.ThisAddIn.Application.ActiveSheet

        MyWsht.UsedRange.Select()
        If MyWsht.UsedRange.Count > 1000000 Then
            Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlDefault
            MsgBox("Please select a smaller range", MsgBoxStyle.Critical, "Too much cells selected")
            Exit Sub
        End If

        Globals.ThisAddIn.Application.Calculation = XlCalculation.xlCalculationManual

        Globals.ThisAddIn.Application.ScreenUpdating = False
        wnd.Show()
        wnd.ProgressBar1.Maximum = Globals.ThisAddIn.Application.Selection.Cells.SpecialCells(XlCellType.xlCellTypeConstants).count

        For Each cll In Globals.ThisAddIn.Application.Selection.Cells.SpecialCells(XlCellType.xlCellTypeConstants)
            celltext = cll.Value

            ' Trim clears only the ends; the four Substitute passes replace runs of five, four,
            ' three, then two spaces with one. For "a" plus nine spaces plus "b": the five pass
            ' leaves five spaces, the four pass leaves two, the three pass finds none, the two
            ' pass leaves one, giving "a b".
            cleaned = Globals.ThisAddIn.Application.WorksheetFunction.Substitute(Trim(celltext), "     ", " ")
            cleaned = Globals.ThisAddIn.Application.WorksheetFunction.Substitute(Trim(cleaned), "    ", " ")
            cleaned = Globals.ThisAddIn.Application.WorksheetFunction.Substitute(Trim(cleaned), "   ", " ")
            cleaned = Globals.ThisAddIn.Application.WorksheetFunction.Substitute(Trim(cleaned), "  ", " ")

            'If the above changed the cell content then write it and increment counter
            If (celltext <> cleaned) Then cll.Value = cleaned : intDel = intDel + 1

            ' One step per visited cell, matching the Maximum set above.
            wnd.ProgressBar1.Value = wnd.ProgressBar1.Value + 1
            Call UpdatePBar()
        Next

        Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlDefault
        Globals.ThisAddIn.Application.Calculation = XlCalculation.xlCalculationAutomatic
        Globals.ThisAddIn.Application.ScreenUpdating = True
        wnd.Hide()
        wnd.ProgressBar1.Value = 0

        MsgBox("Number of deleted spaces: " & intDel)

    End Sub


    Private Sub btnallsheetdeleteblankrows_Click( _
 ByVal sender As System.Object, _
 ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnallsheetdeleteblankrows.Click

        all_sheet_delete_blank_rows()
    End Sub

    ''' <summary>
    ''' Unlike the other sheet buttons, nothing is selected before the call.
    ''' </summary>
    Private Sub btnsheetdeleteblankrows_Click(sender As Object, e As RibbonControlEventArgs) Handles btnsheetdeleteblankrows.Click
        sheet_delete_blank_rows()
    End Sub

    Private Sub btnselectedremovecellspacebetweenchars_Click(sender As Object, e As RibbonControlEventArgs) Handles btnselectedremovecellspacebetweenchars.Click
        NoSpaces()
    End Sub

    ''' <summary>
    ''' Deletes the entire rows that are blank within the selection, which stays as the user made it.
    ''' </summary>
    Private Sub btnselecteddeleteblankrows_Click(sender As Object, e As RibbonControlEventArgs) Handles btnselecteddeleteblankrows.Click
        ' The wait cursor is set before the checks, so each exit path below resets it itself.
        Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlWait
        Try
            ' Size is rows times columns of the selection; selecting all of column A gives
            ' 1,048,576 by 1 and is refused, as the limit here includes exactly one million.
            If Globals.ThisAddIn.Application.Selection.rows.count * Globals.ThisAddIn.Application.Selection.columns.count >= 1000000 Then
                Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlDefault
                MsgBox("Please select a smaller range", MsgBoxStyle.Critical, "Too much cells selected")
                Exit Sub
            End If
        Catch ex As Exception
            ' Any failure while reading the selection size is reported with the same message and
            ' stops the run.
            Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlDefault
            MsgBox("Please select a smaller range", MsgBoxStyle.Critical, "Too much cells selected")
            Exit Sub
        End Try
        delete_blank_rows_of_selection()
    End Sub

    Private Sub btnsheetdeleteatleastblankcell_Click(sender As Object, e As RibbonControlEventArgs) Handles btnsheetdeleteatleastblankcell.Click
        Dim MyWsht As Worksheet = Globals.ThisAddIn.Application.ActiveSheet
        ' Selecting the used range first makes the shared helper, which works on the selection,
        ' cover the whole sheet.
        MyWsht.UsedRange.Select()
        delete_rows_with_blank_cells()
    End Sub

    Private Sub btnselectedatleastblankcell_Click(sender As Object, e As RibbonControlEventArgs) Handles btnselectedatleastblankcell.Click
        ' Works on the selection exactly as the user left it.
        delete_rows_with_blank_cells()
    End Sub

    ''' <summary>
    ''' Deletes every row of the selection that holds at least one blank cell within it, as the all
    ''' sheets button does for each sheet's used range.
    ''' </summary>
    Private Sub delete_rows_with_blank_cells()
        ' Error resume next when no cells are found with criteria; MyDeleteRange then stays Nothing.
        On Error Resume Next
        Dim MySelection As Range, MyDeleteRange As Range
        Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlWait
        Globals.ThisAddIn.Application.Calculation = XlCalculation.xlCalculationManual
        Globals.ThisAddIn.Application.ScreenUpdating = False

        ' Selection is read from the active window, so the helper only ever acts on the active
        ' sheet.
        MySelection = Globals.ThisAddIn.Application.ActiveWindow.Selection
        MyDeleteRange = MySelection.SpecialCells(XlCellType.xlCellTypeBlanks)
        If Not MyDeleteRange Is Nothing Then
            ' Intersect keeps the deletion to rows the selection covers, then EntireRow deletes
            ' those full sheet rows in one call. For selection A1:C5 with B2 and C4 blank, rows 2
            ' and 4 are deleted, including their cells outside columns A to C.
            Globals.ThisAddIn.Application.Intersect(MySelection, MyDeleteRange.EntireRow).EntireRow.Delete()
        End If

        Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlDefault
        Globals.ThisAddIn.Application.Calculation = XlCalculation.xlCalculationAutomatic
        Globals.ThisAddIn.Application.ScreenUpdating = True
    End Sub

    ''' <summary>
    ''' Repeats the blank-cell row deletion on each worksheet's used range, then returns to the
    ''' sheet that was active.
    ''' </summary>
    Private Sub btnallsheetdeleteatleastblankcell_Click( _
  ByVal sender As System.Object, _
  ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnallsheetdeleteatleastblankcell.Click

        On Error Resume Next
        Dim MySheet As String, MyWsht As Worksheet, MySelection As Range, MyDeleteRange As Range, CurrentSheet As Long

        Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlWait

        MyWsht = Globals.ThisAddIn.Application.ActiveSheet
        ' The name is kept because selecting each sheet below changes the active sheet.
        MySheet = MyWsht.Name

        Globals.ThisAddIn.Application.Calculation = XlCalculation.xlCalculationManual

        Globals.ThisAddIn.Application.ScreenUpdating = False

        For CurrentSheet = 1 To Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets.Count

            ' A range can only be selected on the active sheet, so the sheet is selected before
            ' its used range.
            Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(CurrentSheet).Select()

            Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(CurrentSheet).UsedRange.Select()

            MySelection = Globals.ThisAddIn.Application.ActiveWindow.Selection 'Reacquire Selected Range Objects for this sheet

            On Error Resume Next 'Error resume next when no cells are found with criteria

            MyDeleteRange = MySelection.SpecialCells(XlCellType.xlCellTypeBlanks)

            If Not MyDeleteRange Is Nothing Then
                Globals.ThisAddIn.Application.Intersect(MySelection, MyDeleteRange.EntireRow).EntireRow.Delete()
            End If

        Next CurrentSheet

        Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlDefault
        Globals.ThisAddIn.Application.Calculation = XlCalculation.xlCalculationAutomatic
        Globals.ThisAddIn.Application.ScreenUpdating = True

        ' Goes back by the saved name to the sheet that was active before the run.
        Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(MySheet).Select()


    End Sub

    ''' <summary>
    ''' Strips leading spaces from constant cells on every worksheet, showing a progress bar per
    ''' sheet; no count is reported.
    ''' </summary>
    Private Sub btnallsheetremovecellspaceleading_Click( _
  ByVal sender As System.Object, _
  ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnallsheetremovecellspaceleading.Click
        On Error Resume Next
        Dim MySheet As String
        Dim MyWsht As Worksheet
        Dim CurrentSheet As Long
        Dim Cell As Range

        Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlWait

        MyWsht = Globals.ThisAddIn.Application.ActiveSheet
        MySheet = MyWsht.Name

        Globals.ThisAddIn.Application.Calculation = XlCalculation.xlCalculationManual
        Globals.ThisAddIn.Application.ScreenUpdating = False

        For CurrentSheet = 1 To Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets.Count
            Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(CurrentSheet).Name).Select()
            Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(CurrentSheet).Name).UsedRange.Select()

            ' A sheet over a million cells gets a message and is skipped, and the loop goes on
            ' with the next sheet.
            If Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(CurrentSheet).Name).UsedRange.Count <= 1000000 Then
                'dont do anything; its fine
            Else
                MsgBox("Please select a smaller range in sheet " & Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(CurrentSheet).Name, MsgBoxStyle.Critical, "Too much cells selected")
                GoTo NextSheet
            End If

            wnd.Show()
            ' The window title shows the sheet being processed and is set back to "Please wait..."
            ' after each sheet.
            wnd.Text = Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(CurrentSheet).Name
            wnd.ProgressBar1.Maximum = Globals.ThisAddIn.Application.Selection.Cells.SpecialCells(XlCellType.xlCellTypeConstants).count

            For Each Cell In Globals.ThisAddIn.Application.Selection.Cells.SpecialCells(XlCellType.xlCellTypeConstants)
                ' Only a changed cell is written back, so the others keep their text and type.
                If CStr(Cell.Value) <> LTrim(Cell.Value) Then Cell.Value = LTrim(Cell.Value)
                wnd.ProgressBar1.Value = wnd.ProgressBar1.Value + 1
                Call UpdatePBar()

            Next

' Both the finished loop and the skip above land here, so the window is hidden and reset for each
' sheet.
NextSheet:
            wnd.Hide()
            wnd.Text = "Please wait..."
            wnd.ProgressBar1.Value = 0

        Next CurrentSheet

        Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlDefault
        Globals.ThisAddIn.Application.Calculation = XlCalculation.xlCalculationAutomatic
        Globals.ThisAddIn.Application.ScreenUpdating = True

        Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(MySheet).Select()
        ' Leaves the window hidden, titled and at zero whichever path the loop took.
        wnd.Hide()
        wnd.Text = "Please wait..."
        wnd.ProgressBar1.Value = 0

    End Sub
End Class
