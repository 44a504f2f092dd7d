' Ribbon handlers that act on the active Excel workbook through the add-in's Application object.
' The blank-row routines walk a selection's rows from the bottom up, use CountA to find empty
' rows, delete them, and advance the progress window wnd after each row. sheet_delete_blank_rows
' selects the active sheet's used range and then calls delete_blank_rows_of_selection, which reads
' only Application.Selection, so the selection must come first. all_sheet_delete_blank_rows
' repeats the same loop for each worksheet. Other handlers insert a SUM row, report column A's
' last row, fill a new workbook with sample data, and strip spaces from cells.
Imports Microsoft.Office.Tools.Ribbon
Imports MSForms = System.Windows.Forms
Imports system.Runtime.InteropServices

Imports Microsoft.Office.Interop
Imports MSExcel = Microsoft.Office.Interop.Excel
Imports System.Threading
Imports System
Imports Microsoft.VisualBasic
Imports System.Windows.Forms

Partial Public Class Ribbon1
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    Friend WithEvents btnsheetsname As RibbonButton
    Friend WithEvents Menu3 As RibbonMenu
    Friend WithEvents btnregister As RibbonButton
    Friend WithEvents btnabout As RibbonButton
    Friend WithEvents Menu4 As RibbonMenu
    Friend WithEvents btncellcolorsadd As RibbonButton
    Friend WithEvents btnbackup As RibbonButton

    ''' <summary>
    ''' Inserts an empty row above row 1, which shifts the existing data down, then puts a formula
    ''' summing all of column B into the new A1.
    ''' </summary>
    Private Sub btnmsg_Click(sender As Object, e As RibbonControlEventArgs)
        Dim ws As Excel.Worksheet = Globals.ThisAddIn.Application.ActiveSheet
        Dim firstCell As Excel.Range = ws.Range("A1")
        firstCell.EntireRow.Insert(Excel.XlInsertShiftDirection.xlShiftDown)
        Dim sumCell As Excel.Range = ws.Range("A1")
        sumCell.Value = "=sum(B:B)"
    End Sub

    Public Sub GetColA_LastRow()
        Dim ws As Excel.Worksheet = Globals.ThisAddIn.Application.ActiveSheet
        Dim lastRow As Long
        With ws
            ' Starts at the sheet's last row in column A and jumps up to the nearest non-empty
            ' cell, as Ctrl+Up does. If column A is empty, this stops at row 1.
            lastRow = .Range("A" & .Rows.Count).End(Excel.XlDirection.xlUp).Row
        End With
        MsgBox("The last row which has data in Col A of Sheet1 is " & lastRow)
    End Sub

    Private Sub Button1_Click(sender As Object, e As RibbonControlEventArgs)
        Dim oXL As Excel.Application
        Dim oWB As Excel.Workbook
        Dim oSheet As Excel.Worksheet
        ' Starts a separate Excel instance rather than using the add-in's host, and makes it
        ' visible before filling its first sheet.
        oXL = New Excel.Application
        oWB = oXL.Workbooks.Add
        oXL.Visible = True
        oSheet = oWB.Sheets("Sheet1")
        With oSheet
            .Range("A1").Value = "Month"
            .Range("A2").Value = "January"
            .Range("A3").Value = "February"
            .Range("A4").Value = "March"
            .Range("A5").Value = "April"
            .Range("B1").Value = "Money Spent"
            .Range("B2").Value = "1000.00"
            .Range("B3").Value = "1500.00"
            .Range("B4").Value = "1200.00"
            .Range("B5").Value = "1100.00"
        End With
    End Sub

    Private Sub Button2_Click(sender As Object, e As RibbonControlEventArgs)
        GetColA_LastRow()
    End Sub

    Public Sub selected_cells()
        rng = Nothing
        rng = Globals.ThisAddIn.Application.Selection
        If rng IsNot Nothing AndAlso rng.Count <= 1 Then
        End If
    End Sub

    Public Sub sheet_delete_blank_rows()
        ' With On Error Resume Next, a failing call is skipped and the next line still runs.
        On Error Resume Next
        Globals.ThisAddIn.Application.Cursor = Excel.XlMousePointer.xlWait
        Dim ws As Excel.Worksheet = Globals.ThisAddIn.Application.ActiveSheet
        ' Selecting the used range is what makes the later routine act on the whole sheet.
        ws.UsedRange.Select()
        ' UsedRange.Count counts cells, not rows. For example, 200 columns by 6000 rows gives
        ' 1,200,000 cells and is refused. The wait cursor is reset before leaving.
        If ws.UsedRange.Count > 1000000 Then
            Globals.ThisAddIn.Application.Cursor = Excel.XlMousePointer.xlDefault
            MsgBox("Please select a smaller range", MsgBoxStyle.Critical, "Too much cells selected")
            Exit Sub
        End If
        delete_blank_rows_of_selection()
    End Sub

    ''' <summary>
    ''' Deletes the entire rows that are blank within the selection and reports how many went.
    ''' </summary>
    Sub delete_blank_rows_of_selection()
        On Error Resume Next
        Dim iCount As Integer
        iCount = 0
        ' Manual calculation and no screen updating stop each deletion from recalculating and
        ' redrawing. Both settings are restored after the loop.
        Globals.ThisAddIn.Application.Calculation = Excel.XlCalculation.xlCalculationManual
        Globals.ThisAddIn.Application.ScreenUpdating = False
        wnd.Show()
        ' The maximum equals the row count, and the loop adds one per row, so the bar fills
        ' exactly at the end.
        wnd.ProgressBar1.Maximum = Globals.ThisAddIn.Application.Selection.rows.count
        ' Going bottom-up means a deletion only shifts rows that were already checked. For
        ' example, if rows 2 and 3 are blank, i=3 deletes row 3, i=2 deletes row 2, and row 1
        ' stays.
        For i As Long = Globals.ThisAddIn.Application.Selection.rows.count To 1 Step -1
            ' CountA also counts a cell holding a formula that returns empty text, so that row is
            ' kept.
            If Globals.ThisAddIn.Application.WorksheetFunction.CountA(Globals.ThisAddIn.Application.Selection.Rows(i)) = 0 Then
                Globals.ThisAddIn.Application.Selection.Rows(i).EntireRow.Delete()
                iCount = iCount + 1
            End If
            wnd.ProgressBar1.Value += 1
            UpdatePBar()
        Next
        Globals.ThisAddIn.Application.Cursor = Excel.XlMousePointer.xlDefault
        Globals.ThisAddIn.Application.Calculation = Excel.XlCalculation.xlCalculationAutomatic
        Globals.ThisAddIn.Application.ScreenUpdating = True
        wnd.Hide()
        wnd.ProgressBar1.Value = 0
        ' iCount is the number of whole rows deleted.
        MsgBox("Number of deleted spaces: " & iCount)
        iCount = 0
    End Sub

    Public Sub all_sheet_delete_blank_rows()
        On Error Resume Next
        Globals.ThisAddIn.Application.Cursor = Excel.XlMousePointer.xlWait
        Dim activeName As String
        Dim ws As Excel.Worksheet = Globals.ThisAddIn.Application.ActiveSheet
        activeName = ws.Name
        Globals.ThisAddIn.Application.Calculation = Excel.XlCalculation.xlCalculationManual
        Globals.ThisAddIn.Application.ScreenUpdating = False
        Dim i As Long, j As Long
        ' Worksheets.Count is read once, when the loop starts.
        For i = 1 To Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets.Count
            ' Activating each sheet and selecting its used range makes Selection refer to that
            ' sheet. This is why the starting sheet's name is saved and selected again at the end.
            Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(i).Name).select()
            Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(i).Name).UsedRange.Select()
            ' A sheet over the cell limit gets a message and is skipped, and the loop moves on to
            ' the next sheet.
            If Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(i).Name).UsedRange.Count <= 1000000 Then
                wnd.Show()
                wnd.Text = Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(i).Name
                wnd.ProgressBar1.Maximum = Globals.ThisAddIn.Application.Selection.rows.count
                For j = Globals.ThisAddIn.Application.Selection.rows.count To 1 Step -1
                    If Globals.ThisAddIn.Application.WorksheetFunction.CountA(Globals.ThisAddIn.Application.Selection.Rows(j)) = 0 Then
                        Globals.ThisAddIn.Application.Selection.Rows(j).EntireRow.Delete()
                    End If
                    wnd.ProgressBar1.Value += 1
                    UpdatePBar()
                Next
            Else
                MsgBox("Please select a smaller range in sheet " & Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(i).Name, MsgBoxStyle.Critical, "Too much cells selected")
            End If
            ' The window is hidden and reset after every sheet, including skipped ones, so each
            ' sheet's bar starts from zero.
            wnd.Hide()
            wnd.Text = "Please wait..."
            wnd.ProgressBar1.Value = 0
        Next
        Globals.ThisAddIn.Application.Cursor = Excel.XlMousePointer.xlDefault
        Globals.ThisAddIn.Application.Calculation = Excel.XlCalculation.xlCalculationAutomatic
        Globals.ThisAddIn.Application.ScreenUpdating = True
        wnd.Hide()
        wnd.Text = "Please wait..."
        wnd.ProgressBar1.Value = 0
        Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(activeName).select()
    End Sub

    Public Sub NoSpaces()
        Dim cell As Excel.Range
        For Each cell In Globals.ThisAddIn.Application.Selection.Cells
            ' Only the ordinary space character is removed. Only a cell whose text holds a space is
            ' written back, so other cells keep their type; writing Value replaces a formula with its
            ' text result.
            If CStr(cell.Value) <> Replace(cell.Value, " ", "") Then cell.Value = Replace(cell.Value, " ", "")
        Next
    End Sub
End Class
