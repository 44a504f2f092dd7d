' Joins the text of the selected Excel cells with the separator typed in the form, in one of three
' modes picked in cmergetype. The modes are the whole selection into one cell, each row into one
' cell of a new column, or each column into one cell of a new row. Each mode reads the active
' sheet's selection and refuses a million cells or more. It then sets manual calculation and turns
' screen updating off while it builds the strings, optionally clears the source, inserts a column
' or row and writes the results. The shared wnd form shows progress, and UpdatePBar paints a
' percentage on it after each step. Finally blocks and the end of the handler give Excel back its
' cursor, calculation and screen updating.
Imports Excel = Microsoft.Office.Interop.Excel

Public Class frmmergecells

    ''' <summary>
    ''' Closes the form without touching the sheet.
    ''' </summary>
    Private Sub btncancel_Click(sender As System.Object, e As System.EventArgs) Handles btncancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Progress window created once with this form and shared by all three modes and UpdatePBar; it
    ''' is only shown and hidden, so each run resets its bar value to 0 afterwards.
    ''' </summary>
    Dim wnd As New frmprograsbar
    ''' <summary>
    ''' The three mode tests are separate Ifs on the combo text; text matching none of them falls
    ''' straight through to the restore and close at the end.
    ''' </summary>
    Private Sub btnmerge_Click(sender As System.Object, e As System.EventArgs) Handles btnmerge.Click

        If cmergetype.Text = "Cells into one" Then
            Dim curSheet As Excel.Worksheet
            curSheet = Globals.ThisAddIn.Application.ActiveSheet
            Dim rng As Excel.Range
            rng = curSheet.Range((Globals.ThisAddIn.Application.ActiveWindow.Selection.address))
            Try

                If rng.Rows.Count * rng.Columns.Count <= 1000000 Then
                End If

                ' A 1000 by 1000 selection gives exactly 1000000 and is refused, as is anything
                ' larger; any exception while counting is treated the same way by the Catch.
                If rng.Rows.Count * rng.Columns.Count >= 1000000 Then
                    Globals.ThisAddIn.Application.Cursor = Excel.XlMousePointer.xlDefault
                    MsgBox("Please select a smaller range", vbCritical, "Too much cells selected")
                    Exit Sub
                End If

            Catch ex As Exception
                Globals.ThisAddIn.Application.Cursor = Excel.XlMousePointer.xlDefault
                MsgBox("Please select a smaller range", vbCritical, "Too much cells selected")
                Exit Sub
            End Try

            ' These settings change only after the size check passes, so the early exits above
            ' only need to put the cursor back.
            Globals.ThisAddIn.Application.Cursor = Excel.XlMousePointer.xlWait
            Globals.ThisAddIn.Application.Calculation = Excel.XlCalculation.xlCalculationManual

            Globals.ThisAddIn.Application.ScreenUpdating = False
            ' An error from Excel, for example on a protected sheet, still passes through Finally,
            ' which gives Excel back.
            Try

                Dim ic As Long
                ' fc gathers the joined text; lc ends as the column of the last cell read, the
                ' selection's rightmost column.
                Dim fc As String = ""
                Dim lc As Long = 1
                wnd.Show()
                wnd.ProgressBar1.Maximum = rng.Cells.Count
                For ic = 1 To rng.Cells.Count
                    ' A single index walks the range across each row, then down. In a 2x3 range, ic =
                    ' 4 is row 2, column 1.
                    ' An empty cell adds neither text nor separator.
                    If rng(ic).text = "" Then

                    ElseIf (ic) <> (rng.Cells.Count) Then
                        ' The separator follows every non-empty cell except the range's final
                        ' cell, so an empty final cell leaves a trailing separator: cells a, b and
                        ' an empty one with "," give "a,b,".
                        fc = fc & rng(ic).text & txtseparate.Text 'split char;text for every cell
                    Else
                        fc = fc & rng(ic).text
                    End If
                    lc = rng(ic).Column
                    wnd.ProgressBar1.Value += 1
                    UpdatePBar()
                Next

                ' Clear runs before the insert and write, and removes formats as well as values
                ' from the source cells.
                If chkclearcontents.Checked = True Then
                    rng.Clear()
                End If

                ' Example: B2:C3 holding x, y, z, w with ";" gives "x;y;z;w", written to D2 after
                ' a new column D is inserted.
                If fc <> "" Then
                    ' Inserting pushes the columns from lc+1 rightwards, so nothing already beside
                    ' the selection is overwritten.
                    curSheet.Columns(lc + 1).Insert(Excel.Constants.xlRight)
                    ' The merged text is written in the new column, beside the selection's first row.
                    curSheet.Cells(rng.Row, lc + 1).value = fc
                Else
                    MsgBox("Nothing to merge", vbCritical, "Select Cells")
                End If

            Finally
                Globals.ThisAddIn.Application.Cursor = Excel.XlMousePointer.xlDefault
                Globals.ThisAddIn.Application.Calculation = Excel.XlCalculation.xlCalculationAutomatic
                Globals.ThisAddIn.Application.ScreenUpdating = True
                wnd.Hide()
                wnd.ProgressBar1.Value = 0
            End Try
        End If

        If cmergetype.Text = "Columns" Then
            ' ic and rr end as the column and row of the last cell visited, which are the
            ' rightmost column and bottom row of the selection.
            Dim ic As Long = 1
            Dim r As Long
            Dim c As Long
            Dim cc As Long
            Dim rc As Long
            Dim rr As Long
            Dim curSheet As Excel.Worksheet
            curSheet = Globals.ThisAddIn.Application.ActiveSheet
            Dim rng As Excel.Range
            rng = curSheet.Range((Globals.ThisAddIn.Application.ActiveWindow.Selection.address))
            Globals.ThisAddIn.Application.Cursor = Excel.XlMousePointer.xlWait

            Try

                If rng.Rows.Count * rng.Columns.Count <= 1000000 Then
                End If

                If rng.Rows.Count * rng.Columns.Count >= 1000000 Then
                    Globals.ThisAddIn.Application.Cursor = Excel.XlMousePointer.xlDefault
                    MsgBox("Please select a smaller range", vbCritical, "Too much cells selected")
                    Exit Sub
                End If

            Catch ex As Exception
                Globals.ThisAddIn.Application.Cursor = Excel.XlMousePointer.xlDefault
                MsgBox("Please select a smaller range", vbCritical, "Too much cells selected")
                Exit Sub
            End Try

            Globals.ThisAddIn.Application.Calculation = Excel.XlCalculation.xlCalculationManual

            Globals.ThisAddIn.Application.ScreenUpdating = False
            Try
                rc = rng.Rows.Count
                cc = rng.Columns.Count

                ' txt is indexed by sheet row number, leaving entries below first unused: a 3-row
                ' selection from row 5 gives first 5, last 8, indices 0 to 8, with 5 to 7 filled.
                Dim first As Long = rng.Cells(1, 1).row
                Dim last As Long = rng.Cells(1, 1).row + rc
                Dim txt(last) As String
                wnd.Show()
                wnd.ProgressBar1.Maximum = rc
                For r = 1 To rc
                    For c = 1 To cc

                        ' This mode reads .value, so numbers join unformatted; a blank cell's
                        ' value converts to Nothing and adds neither text nor separator.
                        If CStr(rng.Cells(r, c).value) Is Nothing Then

                        ElseIf (c) <> (cc) Then
                            txt(first - 1 + r) = txt(first - 1 + r) & rng.Cells(r, c).value & txtseparate.Text 'split char;text for every cell
                        Else
                            txt(first - 1 + r) = txt(first - 1 + r) & rng.Cells(r, c).value
                        End If
                        ic = rng.Cells(r, c).Column
                        rr = rng.Cells(r, c).row

                    Next
                    wnd.ProgressBar1.Value += 1
                    UpdatePBar()
                Next
                If chkclearcontents.Checked = True Then
                    rng.Clear()
                End If


                ' The join is empty only when no row produced any text, since Nothing entries join
                ' as empty.
                If String.Join("", txt) <> "" Then
                    curSheet.Columns(ic + 1).Insert(Excel.Constants.xlRight)
                    ' One result per selection row, first through the bottom row rr, goes into the
                    ' new column; a row with no text gets an empty value.
                    For r = first To rr
                        curSheet.Cells(r, ic + 1).value = txt(r)
                    Next r

                Else
                    MsgBox("Nothing to merge", vbCritical, "Select Cells")
                End If
                If txt.Length >= 1 Then
                    Array.Clear(txt, 0, txt.Length)
                End If

            Finally
                Globals.ThisAddIn.Application.Cursor = Excel.XlMousePointer.xlDefault
                Globals.ThisAddIn.Application.Calculation = Excel.XlCalculation.xlCalculationAutomatic
                Globals.ThisAddIn.Application.ScreenUpdating = True
                wnd.Hide()
                wnd.ProgressBar1.Value = 0
            End Try
        End If
        ' Mirrors the Columns mode with rows and columns swapped: txt is indexed by sheet column,
        ' each selected column is joined top to bottom, and results go into a new row under the
        ' selection.
        If cmergetype.Text = "Rows" Then

            Dim ic As Long = 1
            Dim r As Long
            Dim c As Long
            Dim cc As Long
            Dim rc As Long
            Dim rr As Long
            Dim curSheet As Excel.Worksheet
            curSheet = Globals.ThisAddIn.Application.ActiveSheet
            Dim rng As Excel.Range
            rng = curSheet.Range((Globals.ThisAddIn.Application.ActiveWindow.Selection.address))
            Globals.ThisAddIn.Application.Cursor = Excel.XlMousePointer.xlWait


            Try

                If rng.Rows.Count * rng.Columns.Count <= 1000000 Then
                End If

                If rng.Rows.Count * rng.Columns.Count >= 1000000 Then
                    Globals.ThisAddIn.Application.Cursor = Excel.XlMousePointer.xlDefault
                    MsgBox("Please select a smaller range", vbCritical, "Too much cells selected")
                    Exit Sub
                End If

            Catch ex As Exception
                Globals.ThisAddIn.Application.Cursor = Excel.XlMousePointer.xlDefault
                MsgBox("Please select a smaller range", vbCritical, "Too much cells selected")
                Exit Sub
            End Try

            Globals.ThisAddIn.Application.Calculation = Excel.XlCalculation.xlCalculationManual

            Globals.ThisAddIn.Application.ScreenUpdating = False
            Try
                rc = rng.Rows.Count
                cc = rng.Columns.Count

                ' With a selection starting at column C over 2 columns, first is 3, last is 5, and
                ' txt(3) and txt(4) receive the results.
                Dim first As Long = rng.Cells(1, 1).column
                Dim last As Long = rng.Cells(1, 1).column + cc
                Dim txt(last) As String
                wnd.Show()
                wnd.ProgressBar1.Maximum = cc
                For c = 1 To cc
                    For r = 1 To rc

                        If CStr(rng.Cells(r, c).value) Is Nothing Then

                        ElseIf (r) <> (rc) Then
                            txt(first - 1 + c) = txt(first - 1 + c) & rng.Cells(r, c).value & txtseparate.Text 'split char;text for every cell
                        Else
                            txt(first - 1 + c) = txt(first - 1 + c) & rng.Cells(r, c).value
                        End If

                        ic = rng.Cells(r, c).Column
                        rr = rng.Cells(r, c).row
                    Next
                    wnd.ProgressBar1.Value += 1
                    UpdatePBar()
                Next

                If chkclearcontents.Checked = True Then
                    rng.Clear()
                End If

                If String.Join("", txt) <> "" Then
                    ' Example: B2:B4 holding a, b, c with ";" inserts a new row 5 and writes
                    ' "a;b;c" to B5.
                    curSheet.Rows(rr + 1).Insert(Excel.Constants.xlBoth)
                    ' Runs from the first to the rightmost selected column, writing each column's
                    ' text directly under it.
                    For r = first To ic
                        curSheet.Cells(rr + 1, r).value = txt(r)
                    Next
                Else
                    MsgBox("Nothing to merge", vbCritical, "Select Cells")
                End If
                If txt.Length >= 1 Then
                    Array.Clear(txt, 0, txt.Length)
                End If

            Finally
                Globals.ThisAddIn.Application.Cursor = Excel.XlMousePointer.xlDefault
                Globals.ThisAddIn.Application.Calculation = Excel.XlCalculation.xlCalculationAutomatic
                Globals.ThisAddIn.Application.ScreenUpdating = True
                wnd.Hide()
                wnd.ProgressBar1.Value = 0
            End Try
        End If
        ' Reached after every mode and also when no mode matched; restores the same settings as
        ' the Finally blocks, then closes the form.
        Globals.ThisAddIn.Application.Cursor = Excel.XlMousePointer.xlDefault
        Globals.ThisAddIn.Application.Calculation = Excel.XlCalculation.xlCalculationAutomatic
        Globals.ThisAddIn.Application.ScreenUpdating = True
        Me.Close()
    End Sub


    Private Sub frmmergecells_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Preselects the combo's third entry, index 2, whenever the form opens.
        cmergetype.SelectedIndex = 2
    End Sub
    ''' <summary>
    ''' Draws a percentage label straight onto wnd's progress bar through a Graphics from
    ''' CreateGraphics, so it is painted again after each step rather than kept by the control.
    ''' </summary>
    Private Sub UpdatePBar()
        Dim gr As Graphics
        ' Value 3 of Maximum 8 gives 37.5, which CInt rounds to the even 38, shown as "38%".
        Dim drawString As String = CInt(wnd.ProgressBar1.Value / wnd.ProgressBar1.Maximum * 100).ToString() + "%"
        gr = wnd.ProgressBar1.CreateGraphics
        Dim size As SizeF = gr.MeasureString(drawString, wnd.ProgressBar1.Font, wnd.ProgressBar1.Width)
        ' Centres the measured text within the bar's width and height.
        Dim X As Single = (wnd.ProgressBar1.Width / 2 - (size.Width / 2))
        Dim Y As Single = (wnd.ProgressBar1.Height / 2 - (size.Height / 2))

        gr.DrawString(drawString, wnd.ProgressBar1.Font, Brushes.Black, X, Y)
        gr.Dispose()
    End Sub
End Class
