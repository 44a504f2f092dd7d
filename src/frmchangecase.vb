' Rewrites the text of the cells selected in Excel in one of four casings: upper case, lower case,
' proper case, or first letter capitalized. The check box handlers only restyle their own box.
' btnok_Click does the work: it sets a wait cursor, switches Excel to manual calculation and turns
' screen updating off. It then runs one full pass over the selection for each ticked box, in the
' fixed order upper, lower, proper, capitalize. Each pass reads what the previous pass wrote, so
' the last ticked option decides the final text. The shared progress window wnd is advanced once
' per cell, and UpdatePBar paints the percentage over it.
Imports System.Math
Imports System.Drawing
Public Class frmchangecase

    ''' <summary>
    ''' Scratch holder for the font a check box currently has, so the handler can keep its family
    ''' name while replacing size and style.
    ''' </summary>
    Dim fnt As Font 'declare font properties.
    ''' <summary>
    ''' One progress window lives as long as this form and is reused by every pass; each pass shows
    ''' it, sets Maximum, and hides and resets it at the end.
    ''' </summary>
    Dim wnd As New frmprograsbar 'declare progress bar.

#Region "Change Case Form Font Style"

    ''' <summary>
    ''' A ticked box turns navy bold and an unticked one black regular, always at 8 points whatever
    ''' size the designer gave; the other three handlers follow the same pattern.
    ''' </summary>
    Private Sub chktouppercase_CheckedChanged(sender As Object, e As EventArgs) Handles chktouppercase.CheckedChanged
        fnt = Me.chktouppercase.Font
        If Me.chktouppercase.Checked = True Then
            Me.chktouppercase.ForeColor = Color.Navy
            Me.chktouppercase.Font = New Font(fnt.Name, 8, FontStyle.Bold)
        Else
            Me.chktouppercase.ForeColor = Color.Black
            Me.chktouppercase.Font = New Font(fnt.Name, 8, FontStyle.Regular)
        End If
    End Sub

    Private Sub chktolowercase_CheckedChanged(sender As Object, e As EventArgs) Handles chktolowercase.CheckedChanged
        fnt = Me.chktolowercase.Font
        If Me.chktolowercase.Checked = True Then
            Me.chktolowercase.ForeColor = Color.Navy
            Me.chktolowercase.Font = New Font(fnt.Name, 8, FontStyle.Bold)
        Else
            Me.chktolowercase.ForeColor = Color.Black
            Me.chktolowercase.Font = New Font(fnt.Name, 8, FontStyle.Regular)
        End If
    End Sub

    Private Sub chktoprpercase_CheckedChanged(sender As Object, e As EventArgs) Handles chktoprpercase.CheckedChanged
        fnt = Me.chktoprpercase.Font
        If Me.chktoprpercase.Checked = True Then
            Me.chktoprpercase.ForeColor = Color.Navy
            Me.chktoprpercase.Font = New Font(fnt.Name, 8, FontStyle.Bold)
        Else
            Me.chktoprpercase.ForeColor = Color.Black
            Me.chktoprpercase.Font = New Font(fnt.Name, 8, FontStyle.Regular)
        End If
    End Sub

    Private Sub chkcapitalizeeachcell_CheckedChanged(sender As Object, e As EventArgs) Handles chkcapitalizeeachcell.CheckedChanged
        fnt = Me.chkcapitalizeeachcell.Font
        If Me.chkcapitalizeeachcell.Checked = True Then
            Me.chkcapitalizeeachcell.ForeColor = Color.Navy
            Me.chkcapitalizeeachcell.Font = New Font(fnt.Name, 8, FontStyle.Bold)
        Else
            Me.chkcapitalizeeachcell.ForeColor = Color.Black
            Me.chkcapitalizeeachcell.Font = New Font(fnt.Name, 8, FontStyle.Regular)
        End If
    End Sub

#End Region

#Region "Ok/Cancel buttons - change case"

    ''' <summary>
    ''' Runs the four passes in order. Any pass that finds too large a selection or hits an error
    ''' restores Excel and leaves, so the passes already finished keep their changes. With no box
    ''' ticked it only restores Excel and closes.
    ''' </summary>
    Private Sub btnok_Click(sender As Object, e As EventArgs) Handles btnok.Click
        ' These three settings are changed before any check, so every exit below has to set them
        ' back or Excel stays in manual calculation with the screen frozen.
        Globals.ThisAddIn.Application.Cursor = Microsoft.Office.Interop.Excel.XlMousePointer.xlWait
        Globals.ThisAddIn.Application.Calculation = Microsoft.Office.Interop.Excel.XlCalculation.xlCalculationManual
        Globals.ThisAddIn.Application.ScreenUpdating = False


        If Me.chktouppercase.Checked = True Then
            Dim c As Microsoft.Office.Interop.Excel.Range


            Try
                ' The selection is late bound, so a selection without Rows and Columns members
                ' throws here and the Catch shows the same size message. For example, 2,000 rows
                ' by 26 columns gives 52,000 cells and the pass goes ahead.
                If Globals.ThisAddIn.Application.Selection.rows.count * Globals.ThisAddIn.Application.Selection.columns.count <= 1000000 Then


                End If
                ' Selections of 1,000,000 cells or more are refused, so a selection of exactly
                ' 1,000,000 is refused too. The empty check above it has no effect. Calculation and
                ' screen updating were already changed, so every exit gives them back with the cursor.
                If Globals.ThisAddIn.Application.Selection.rows.count * Globals.ThisAddIn.Application.Selection.columns.count >= 1000000 Then
                    Globals.ThisAddIn.Application.Cursor = Microsoft.Office.Interop.Excel.XlMousePointer.xlDefault
                    Globals.ThisAddIn.Application.Calculation = Microsoft.Office.Interop.Excel.XlCalculation.xlCalculationAutomatic
                    Globals.ThisAddIn.Application.ScreenUpdating = True
                    MsgBox("Please select a smaller range", MsgBoxStyle.Critical, "Too much cells selected")
                    Exit Sub
                End If

            Catch ex As Exception
                Globals.ThisAddIn.Application.Cursor = Microsoft.Office.Interop.Excel.XlMousePointer.xlDefault
                Globals.ThisAddIn.Application.Calculation = Microsoft.Office.Interop.Excel.XlCalculation.xlCalculationAutomatic
                Globals.ThisAddIn.Application.ScreenUpdating = True
                MsgBox("Please select a smaller range", MsgBoxStyle.Critical, "Too much cells selected")
                Exit Sub

            End Try

            wnd.Show()
            ' Maximum equals the number of cells the loop visits, and skipped cells also advance
            ' the bar, so Value ends exactly at Maximum and never goes past it.
            wnd.ProgressBar1.Maximum = Globals.ThisAddIn.Application.Selection.Cells.count

            For Each c In Globals.ThisAddIn.Application.Selection.Cells
                ' Empty cells and formula cells are left unchanged; CStr lets number cells be compared
                ' with the empty string.
                If CStr(c.value) <> vbNullString AndAlso Not c.HasFormula Then
                    c.value = UCase(c.value)
                End If
                ' The bar is advanced and its text redrawn for every cell, including empty and
                ' formula cells.
                wnd.ProgressBar1.Value += 1
                UpdatePBar()
            Next

            ' Resetting Value to 0 lets a later ticked pass count up from zero again against its
            ' own Maximum.
            wnd.Hide()
            wnd.ProgressBar1.Value = 0

        End If
        '****************************************************************************************************************************************
        If Me.chktolowercase.Checked = True Then
            ' Same steps as the upper-case pass, with LCase in place of UCase.
            Dim c As Microsoft.Office.Interop.Excel.Range

            Try
                If Globals.ThisAddIn.Application.Selection.rows.count * Globals.ThisAddIn.Application.Selection.columns.count <= 1000000 Then


                End If
                If Globals.ThisAddIn.Application.Selection.rows.count * Globals.ThisAddIn.Application.Selection.columns.count >= 1000000 Then
                    Globals.ThisAddIn.Application.Cursor = Microsoft.Office.Interop.Excel.XlMousePointer.xlDefault
                    Globals.ThisAddIn.Application.Calculation = Microsoft.Office.Interop.Excel.XlCalculation.xlCalculationAutomatic
                    Globals.ThisAddIn.Application.ScreenUpdating = True
                    MsgBox("Please select a smaller range", MsgBoxStyle.Critical, "Too much cells selected")
                    Exit Sub
                End If

            Catch ex As Exception
                Globals.ThisAddIn.Application.Cursor = Microsoft.Office.Interop.Excel.XlMousePointer.xlDefault
                Globals.ThisAddIn.Application.Calculation = Microsoft.Office.Interop.Excel.XlCalculation.xlCalculationAutomatic
                Globals.ThisAddIn.Application.ScreenUpdating = True
                MsgBox("Please select a smaller range", MsgBoxStyle.Critical, "Too much cells selected")

                Exit Sub
            End Try

            wnd.Show()
            wnd.ProgressBar1.Maximum = Globals.ThisAddIn.Application.Selection.Cells.count

            For Each c In Globals.ThisAddIn.Application.Selection.Cells
                If CStr(c.value) <> vbNullString AndAlso Not c.HasFormula Then
                    c.value = LCase(c.value)
                End If
                wnd.ProgressBar1.Value += 1
                UpdatePBar()
            Next

            wnd.Hide()
            wnd.ProgressBar1.Value = 0
        End If
        '****************************************************************************************************************************************
        If Me.chktoprpercase.Checked = True Then
            ' Same steps again; only the conversion call inside the loop differs.
            Dim c As Microsoft.Office.Interop.Excel.Range

            Try
                If Globals.ThisAddIn.Application.Selection.rows.count * Globals.ThisAddIn.Application.Selection.columns.count <= 1000000 Then


                End If
                If Globals.ThisAddIn.Application.Selection.rows.count * Globals.ThisAddIn.Application.Selection.columns.count >= 1000000 Then
                    Globals.ThisAddIn.Application.Cursor = Microsoft.Office.Interop.Excel.XlMousePointer.xlDefault
                    Globals.ThisAddIn.Application.Calculation = Microsoft.Office.Interop.Excel.XlCalculation.xlCalculationAutomatic
                    Globals.ThisAddIn.Application.ScreenUpdating = True
                    MsgBox("Please select a smaller range", MsgBoxStyle.Critical, "Too much cells selected")
                    Exit Sub
                End If

            Catch ex As Exception
                Globals.ThisAddIn.Application.Cursor = Microsoft.Office.Interop.Excel.XlMousePointer.xlDefault
                Globals.ThisAddIn.Application.Calculation = Microsoft.Office.Interop.Excel.XlCalculation.xlCalculationAutomatic
                Globals.ThisAddIn.Application.ScreenUpdating = True
                MsgBox("Please select a smaller range", MsgBoxStyle.Critical, "Too much cells selected")

                Exit Sub
            End Try

            wnd.Show()
            wnd.ProgressBar1.Maximum = Globals.ThisAddIn.Application.Selection.Cells.count

            For Each c In Globals.ThisAddIn.Application.Selection.Cells
                If CStr(c.value) <> vbNullString AndAlso Not c.HasFormula Then
                    ' The call is made late bound on the Application object through CObj, so Excel
                    ' resolves Proper, its worksheet function, at run time. It capitalizes the
                    ' first letter of each word and lowers the rest, e.g. "hello WORLD" becomes
                    ' "Hello World".
                    c.value = CObj(Globals.ThisAddIn.Application).Proper(c.value)
                End If

                wnd.ProgressBar1.Value += 1
                UpdatePBar()
            Next

            wnd.Hide()
            wnd.ProgressBar1.Value = 0
        End If
        ' Unlike the proper-case pass, this one capitalizes only the first character of the whole
        ' cell.
        If Me.chkcapitalizeeachcell.Checked = True Then
            Dim c As Microsoft.Office.Interop.Excel.Range

            Try
                If Globals.ThisAddIn.Application.Selection.rows.count * Globals.ThisAddIn.Application.Selection.columns.count <= 1000000 Then


                End If
                If Globals.ThisAddIn.Application.Selection.rows.count * Globals.ThisAddIn.Application.Selection.columns.count >= 1000000 Then
                    Globals.ThisAddIn.Application.Cursor = Microsoft.Office.Interop.Excel.XlMousePointer.xlDefault
                    Globals.ThisAddIn.Application.Calculation = Microsoft.Office.Interop.Excel.XlCalculation.xlCalculationAutomatic
                    Globals.ThisAddIn.Application.ScreenUpdating = True
                    MsgBox("Please select a smaller range", MsgBoxStyle.Critical, "Too much cells selected")
                    Exit Sub
                End If

            Catch ex As Exception
                Globals.ThisAddIn.Application.Cursor = Microsoft.Office.Interop.Excel.XlMousePointer.xlDefault
                Globals.ThisAddIn.Application.Calculation = Microsoft.Office.Interop.Excel.XlCalculation.xlCalculationAutomatic
                Globals.ThisAddIn.Application.ScreenUpdating = True
                MsgBox("Please select a smaller range", MsgBoxStyle.Critical, "Too much cells selected")

                Exit Sub
            End Try
            wnd.Show()
            wnd.ProgressBar1.Maximum = Globals.ThisAddIn.Application.Selection.Cells.count

            For Each c In Globals.ThisAddIn.Application.Selection.Cells
                If CStr(c.value) <> vbNullString AndAlso Not c.HasFormula Then

                    ' Upper-cases the first character and lower-cases everything after it, e.g.
                    ' "hELLO World" gives "H" & "ello world" = "Hello world". For a one-character
                    ' value the Right length is 0, so "a" becomes "A". Empty values never get
                    ' here, so the length never goes below zero.
                    c.value = UCase(Strings.Left(c.value, 1)) & LCase(Strings.Right(c.value, Len(CStr(c.value)) - 1))

                End If
                wnd.ProgressBar1.Value += 1
                UpdatePBar()
            Next

            wnd.Hide()
            wnd.ProgressBar1.Value = 0
        End If
        ' Reached only when no pass left early; it gives Excel back its cursor, automatic
        ' calculation and screen updating before the form closes.
        Globals.ThisAddIn.Application.Cursor = Microsoft.Office.Interop.Excel.XlMousePointer.xlDefault
        Globals.ThisAddIn.Application.Calculation = Microsoft.Office.Interop.Excel.XlCalculation.xlCalculationAutomatic
        Globals.ThisAddIn.Application.ScreenUpdating = True
        Me.Close()

    End Sub

    ''' <summary>
    ''' Nothing in Excel was changed before this button, so closing is all that is needed.
    ''' </summary>
    Private Sub btncancel_Click(sender As Object, e As EventArgs) Handles btncancel.Click
        Me.Close()
    End Sub
#End Region

    ''' <summary>
    ''' Paints the percentage done at the centre of the progress bar. Callers set Maximum to the
    ''' selection's cell count first, so the division always has a nonzero divisor.
    ''' </summary>
    Private Sub UpdatePBar()
        Dim wPctDone As String
        Dim gr As Graphics

        ' CInt rounds the ratio, e.g. Value 37 of Maximum 150 gives 24.67, shown as "25%".
        wPctDone = CInt((wnd.ProgressBar1.Value / wnd.ProgressBar1.Maximum) * 100) & _
        "%"
        ' Text drawn through CreateGraphics is not kept by the control, so the next repaint of the
        ' bar clears it; calling this after every step keeps the number shown.
        gr = wnd.ProgressBar1.CreateGraphics
        ' The string is measured with the bar width as its layout limit, and half its size is
        ' taken off the bar's centre point so the text sits in the middle.
        Dim siz As SizeF = gr.MeasureString(wPctDone, wnd.ProgressBar1.Font, wnd.ProgressBar1.Width)
        Dim x As Single = wnd.ProgressBar1.Width / 2 - siz.Width / 2
        Dim y As Single = wnd.ProgressBar1.Height / 2 - siz.Height / 2
        gr.DrawString(wPctDone, wnd.ProgressBar1.Font, Brushes.Black, x, y)
        ' Each call makes a new Graphics object, so it is released here before the next cell is
        ' processed.
        gr.Dispose()
    End Sub
End Class
