' Ribbon click handlers that remove spaces from text held in constant cells of the active Excel
' workbook. Three handlers work on the current selection: one trims and collapses inner space
' runs, one strips leading spaces and one strips trailing spaces; the last selects the active
' sheet's used range and strips leading spaces there. Each follows the same order: a size guard,
' then manual calculation with screen updating off, then a probe for constant cells, then a
' per-cell loop that drives the shared progress window wnd through UpdatePBar, and finally a
' restore and a count message. Calculation is always set back to automatic, whatever mode it had
' before the handler ran.
Imports Microsoft.Office.Tools.Ribbon
Imports System.Windows.Forms
Imports System.Data
Imports Excel = Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop.Excel

Partial Public Class Ribbon1
    Inherits RibbonBase


    ''' <summary>
    ''' Trims each constant cell in the selection and collapses runs of inner spaces to one space,
    ''' then reports how many cells were rewritten.
    ''' </summary>
    Private Sub btnselectedremovecellspaceextra_Click_1(sender As Object, e As RibbonControlEventArgs) Handles btnselectedremovecellspaceextra.Click
        ' Counts rewritten cells; a cell that loses several spaces still adds only one.
        Dim total_del_cellspaces As Integer = 0
        Dim ma_RangeDel As Excel.Range
        Dim ma_currval As String = ""
        Dim ma_newval As String = ""

        ' Every exit path below resets the wait cursor to xlDefault before returning.
        Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlWait


        Try
            If Globals.ThisAddIn.Application.Selection.rows.count * Globals.ThisAddIn.Application.Selection.columns.count <= 1000000 Then
            End If
            ' The limit uses the rows times the columns of the selection's bounding block. For
            ' example, 1000 rows by 1000 columns gives 1000000, which is refused. Any exception
            ' while reading these counts, such as when the selection is a shape rather than a
            ' range, goes to the same message.
            If Globals.ThisAddIn.Application.Selection.rows.count * Globals.ThisAddIn.Application.Selection.columns.count >= 1000000 Then
                Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlDefault
                MsgBox("Please select a smaller range", MsgBoxStyle.Critical, "Too much cells selected")
                Exit Sub
            End If
        Catch ex As Exception
            Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlDefault
            MsgBox("Please select a smaller range", MsgBoxStyle.Critical, "Too much cells selected")
            Exit Sub
        End Try


        ' These two settings change only after the size guard, so the early exits above need to
        ' reset only the cursor.
        Globals.ThisAddIn.Application.Calculation = Excel.XlCalculation.xlCalculationManual
        Globals.ThisAddIn.Application.ScreenUpdating = False

        ' This loop only probes for constant cells. SpecialCells throws when nothing matches, and
        ' that lands in the catch below. It stops after the first cell. On a single cell SpecialCells
        ' searches the whole used range, so the result is cut to the selection; when nothing of it
        ' is left, the loop fails on Nothing and lands in the catch as well.
        Try
            For Each ma_RangeDel In Globals.ThisAddIn.Application.Intersect(Globals.ThisAddIn.Application.Selection, Globals.ThisAddIn.Application.Selection.Cells.SpecialCells(XlCellType.xlCellTypeConstants))
                Exit For
            Next
        Catch ex As Exception
            ' All three settings were already changed at this point, so all three are restored
            ' before leaving.
            Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlDefault
            Globals.ThisAddIn.Application.Calculation = Excel.XlCalculation.xlCalculationAutomatic
            Globals.ThisAddIn.Application.ScreenUpdating = True

            MsgBox("No cells were found", MsgBoxStyle.Critical, "No cells were found")
            Exit Sub
        End Try

        ' The progress window appears only after the probe has found at least one constant cell.
        wnd.Show()


        ' SpecialCells and Intersect are evaluated again here, giving the same set of cells the
        ' loop visits. The per-cell increment therefore ends exactly at Maximum.
        wnd.ProgressBar1.Maximum = Globals.ThisAddIn.Application.Intersect(Globals.ThisAddIn.Application.Selection, Globals.ThisAddIn.Application.Selection.Cells.SpecialCells(XlCellType.xlCellTypeConstants)).count

        ' A cell write that Excel refuses still passes through Finally, which restores the settings
        ' and hides the progress window before the error goes on.
        Try
            For Each ma_RangeDel In Globals.ThisAddIn.Application.Intersect(Globals.ThisAddIn.Application.Selection, Globals.ThisAddIn.Application.Selection.Cells.SpecialCells(XlCellType.xlCellTypeConstants))

                ' The original value is kept as a string so that a change can be detected after the
                ' passes below.
                ma_currval = ma_RangeDel.Value
                ' Each pass trims leading and trailing spaces, and replaces space runs with one
                ' space, longest pattern first. A run of 9 spaces becomes 5 after the five-space pass
                ' (5+4 to 1+4), then 2 after the four-space pass, then 1 after the two-space pass.
                ma_newval = Globals.ThisAddIn.Application.WorksheetFunction.Substitute(Trim(ma_currval), "     ", " ")
                ' VB Trim removes only space characters, so tabs and other whitespace at the ends
                ' stay in the text.
                ma_newval = Globals.ThisAddIn.Application.WorksheetFunction.Substitute(Trim(ma_newval), "    ", " ")
                ma_newval = Globals.ThisAddIn.Application.WorksheetFunction.Substitute(Trim(ma_newval), "   ", " ")
                ' The two-space pass finishes runs that the longer passes left at two. For
                ' example, 6 spaces become 2 after the five-space pass and 1 here; 3 spaces are
                ' untouched until the three-space pass makes them 1.
                ma_newval = Globals.ThisAddIn.Application.WorksheetFunction.Substitute(Trim(ma_newval), "  ", " ")
                ' Only a cell whose text changed is written back, so the others keep their text and
                ' type. The total counts those cells, not individual spaces removed.
                If ma_currval <> ma_newval Then
                    ' The cleaned value is written back as a string. A numeric constant converts
                    ' to its text unchanged, so it never reaches this write.
                    ma_RangeDel.Value = ma_newval
                    total_del_cellspaces = total_del_cellspaces + 1
                End If
                ' The bar advances for every visited cell, whether or not that cell changed.
                wnd.ProgressBar1.Value += 1
                UpdatePBar()
            Next
        Finally
            ' Finally also runs after a normal end of the loop, so this single restore block
            ' covers both the success path and the error path.
            Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlDefault
            Globals.ThisAddIn.Application.Calculation = Excel.XlCalculation.xlCalculationAutomatic
            Globals.ThisAddIn.Application.ScreenUpdating = True
            wnd.Hide()
            wnd.ProgressBar1.Value = 0
        End Try

        ' The message reports the number of changed cells, not the number of spaces removed.
        MsgBox("Number of deleted cell spaces: " & total_del_cellspaces)
    End Sub

    ''' <summary>
    ''' Strips leading spaces from the constant cells in the selection and reports how many cells
    ''' changed.
    ''' </summary>
    Private Sub btnselectedremovecellspaceleading_Click_1(sender As Object, e As RibbonControlEventArgs) Handles btnselectedremovecellspaceleading.Click
        Dim total_del_cellspaces As Integer = 0
        Dim my_worksheet As Excel.Worksheet
        Dim ma_RangeDel As Excel.Range
        Dim ma_currval As String = ""

        Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlWait

        Try
            ' An error here, such as a chart sheet being active so that the cast to Worksheet
            ' fails, falls into the catch and shows the size message.
            my_worksheet = Globals.ThisAddIn.Application.ActiveSheet
            ma_RangeDel = my_worksheet.Range(Globals.ThisAddIn.Application.ActiveWindow.Selection.address)
            If Globals.ThisAddIn.Application.Selection.rows.count * Globals.ThisAddIn.Application.Selection.columns.count <= 1000000 Then
            End If
            ' This uses the same bounding-block guard as the first handler: a product of 1000000
            ' or more is refused.
            If Globals.ThisAddIn.Application.Selection.rows.count * Globals.ThisAddIn.Application.Selection.columns.count >= 1000000 Then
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


        Try
            ' The probe works the same way as in the first handler. When no constant lies in the
            ' selection, the catch restores the settings and stops.
            For Each ma_RangeDel In Globals.ThisAddIn.Application.Intersect(Globals.ThisAddIn.Application.Selection, Globals.ThisAddIn.Application.Selection.Cells.SpecialCells(XlCellType.xlCellTypeConstants))
                Exit For
            Next
        Catch ex As Exception
            Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlDefault
            Globals.ThisAddIn.Application.Calculation = Excel.XlCalculation.xlCalculationAutomatic
            Globals.ThisAddIn.Application.ScreenUpdating = True
            MsgBox("No cells were found", MsgBoxStyle.Critical, "No cells were found")
            Exit Sub
        End Try


        wnd.Show()
        ' Maximum equals the number of cells the loop below visits.
        wnd.ProgressBar1.Maximum = Globals.ThisAddIn.Application.Intersect(Globals.ThisAddIn.Application.Selection, Globals.ThisAddIn.Application.Selection.Cells.SpecialCells(XlCellType.xlCellTypeConstants)).count

        Try
            For Each ma_RangeDel In Globals.ThisAddIn.Application.Intersect(Globals.ThisAddIn.Application.Selection, Globals.ThisAddIn.Application.Selection.Cells.SpecialCells(XlCellType.xlCellTypeConstants))
                ma_currval = ma_RangeDel.Value
                ' LTrim removes only leading spaces, so inner and trailing spaces stay. Only a
                ' changed cell is written back, so the others keep their text and type.
                If ma_currval <> LTrim(ma_currval) Then
                    ma_RangeDel.Value = LTrim(ma_currval)
                    total_del_cellspaces = total_del_cellspaces + 1
                End If

                ' Advances once per visited cell, matching the Maximum set above.
                wnd.ProgressBar1.Value += 1
                UpdatePBar()
            Next
        Finally
            ' This restore runs whether the loop completes or a cell write throws.
            Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlDefault
            Globals.ThisAddIn.Application.Calculation = Excel.XlCalculation.xlCalculationAutomatic
            Globals.ThisAddIn.Application.ScreenUpdating = True
            wnd.Hide()
            wnd.ProgressBar1.Value = 0
        End Try
        ' Reports the changed cells, not the count of spaces removed.
        MsgBox("Number of deleted spaces: " & total_del_cellspaces)
        total_del_cellspaces = 0

    End Sub

    ''' <summary>
    ''' Strips trailing spaces from the constant cells in the selection and reports how many cells
    ''' changed.
    ''' </summary>
    Private Sub btnselectedremovecellspacetrailing_Click_1(sender As Object, e As RibbonControlEventArgs) Handles btnselectedremovecellspacetrailing.Click

        Dim total_del_cellspaces As Integer = 0
        Dim ma_RangeDel As Excel.Range
        Dim ma_currval As String = ""

        Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlWait

        Try
            If Globals.ThisAddIn.Application.Selection.rows.count * Globals.ThisAddIn.Application.Selection.columns.count <= 1000000 Then
            End If
            ' A selection whose bounding block reaches 1000000 cells is refused, as in the other
            ' selection handlers.
            If Globals.ThisAddIn.Application.Selection.rows.count * Globals.ThisAddIn.Application.Selection.columns.count >= 1000000 Then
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

        Try
            ' This probe only tests for constant cells. A failure means none lie in the selection,
            ' and the settings changed above are restored in the catch.
            For Each ma_RangeDel In Globals.ThisAddIn.Application.Intersect(Globals.ThisAddIn.Application.Selection, Globals.ThisAddIn.Application.Selection.Cells.SpecialCells(XlCellType.xlCellTypeConstants))
                Exit For
            Next
        Catch ex As Exception
            Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlDefault
            Globals.ThisAddIn.Application.Calculation = Excel.XlCalculation.xlCalculationAutomatic
            Globals.ThisAddIn.Application.ScreenUpdating = True
            MsgBox("No cells were found", MsgBoxStyle.Critical, "No cells were found")
            Exit Sub
        End Try


        wnd.Show()
        ' Maximum matches the cell count the following loop walks.
        wnd.ProgressBar1.Maximum = Globals.ThisAddIn.Application.Intersect(Globals.ThisAddIn.Application.Selection, Globals.ThisAddIn.Application.Selection.Cells.SpecialCells(XlCellType.xlCellTypeConstants)).count

        Try
            For Each ma_RangeDel In Globals.ThisAddIn.Application.Intersect(Globals.ThisAddIn.Application.Selection, Globals.ThisAddIn.Application.Selection.Cells.SpecialCells(XlCellType.xlCellTypeConstants))
                ' Implicit conversion turns numbers into their text. They then have no trailing
                ' spaces to remove, so they are skipped.
                ma_currval = ma_RangeDel.Value
                ' RTrim removes only trailing spaces, so leading and inner spaces stay. Only a
                ' changed cell is written back, so the others keep their text and type.
                If ma_currval <> RTrim(ma_currval) Then
                    ma_RangeDel.Value = RTrim(ma_currval)
                    total_del_cellspaces = total_del_cellspaces + 1
                End If


                wnd.ProgressBar1.Value += 1
                UpdatePBar()
            Next
        Finally
            ' Runs on success and on a failed write alike, so calculation, screen updating and the
            ' progress window are always reset here.
            Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlDefault
            Globals.ThisAddIn.Application.Calculation = Excel.XlCalculation.xlCalculationAutomatic
            Globals.ThisAddIn.Application.ScreenUpdating = True
            wnd.Hide()
            wnd.ProgressBar1.Value = 0
        End Try
        MsgBox("Number of deleted spaces: " & total_del_cellspaces)


    End Sub

    ''' <summary>
    ''' Selects the active sheet's used range, strips leading spaces from its constant cells and
    ''' reports how many cells changed.
    ''' </summary>
    Private Sub btnsheetremovecellspaceleading_Click_1(sender As Object, e As RibbonControlEventArgs) Handles btnsheetremovecellspaceleading.Click
        'Version with error handling

        On Error Resume Next

        Dim total_del_cellspaces As Integer = 0
        Dim my_worksheet As Excel.Worksheet
        Dim ma_RangeDel As Excel.Range
        Dim ma_currval As String = ""

        Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlWait

        my_worksheet = Globals.ThisAddIn.Application.ActiveSheet
        ' Selecting the used range makes it the Selection that the SpecialCells calls below read.
        ' The user's own selection is replaced and stays replaced after the handler ends.
        my_worksheet.UsedRange.Select()

        ' This test is strictly greater than 1000000, so a used range of exactly 1000000 cells is
        ' processed. It also counts actual cells rather than a rows-times-columns product.
        If my_worksheet.UsedRange.Count > 1000000 Then
            Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlDefault
            MsgBox("Please select a smaller range", MsgBoxStyle.Critical, "Too much cells selected")
            Exit Sub
        End If

        Globals.ThisAddIn.Application.Calculation = Excel.XlCalculation.xlCalculationManual
        Globals.ThisAddIn.Application.ScreenUpdating = False

        wnd.Show()

        ' No Intersect is needed here because the selection is the used range itself. SpecialCells
        ' on it therefore yields only cells inside that range.
        wnd.ProgressBar1.Maximum = Globals.ThisAddIn.Application.Selection.Cells.SpecialCells(XlCellType.xlCellTypeConstants).count

        For Each ma_RangeDel In Globals.ThisAddIn.Application.Selection.Cells.SpecialCells(XlCellType.xlCellTypeConstants)

            ' A numeric constant converts to text with no leading spaces, so it is left as it is.
            ma_currval = ma_RangeDel.Value
            ' Only a changed cell is written back, so the others keep their text and type.
            If ma_currval <> LTrim(ma_currval) Then
                ma_RangeDel.Value = LTrim(ma_currval)
                total_del_cellspaces = total_del_cellspaces + 1
            End If

            ' The bar moves once per constant cell, so it ends at the Maximum set above.
            wnd.ProgressBar1.Value += 1
            UpdatePBar()
        Next


        ' These restore steps are plain statements, not a Finally block. Under Resume Next, they
        ' are reached after any error skipped in the loop.
        Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlDefault
        Globals.ThisAddIn.Application.Calculation = Excel.XlCalculation.xlCalculationAutomatic
        Globals.ThisAddIn.Application.ScreenUpdating = True
        wnd.Hide()
        wnd.ProgressBar1.Value = 0

        ' Reports how many cells were rewritten, not the number of spaces removed.
        MsgBox("Number of deleted spaces: " & total_del_cellspaces)

    End Sub

End Class
