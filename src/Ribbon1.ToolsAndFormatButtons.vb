' Ribbon click handlers for an Excel add-in that change the active workbook: removing rows that
' repeat the row above, merging runs of equal cells, filtering on the selection, building a sheet
' of links to every sheet, and applying formats stored in the registry. The long-running handlers
' switch Excel to manual calculation with screen updating off and show the shared progress window
' wnd. They advance its ProgressBar1 and call UpdatePBar to draw the percentage. They then restore
' Excel and reset the bar to zero so the next handler starts clean. The custom format buttons are
' rebuilt from the registry when the ribbon loads, and each one is wired to RibbonButton_Click.
Imports Microsoft.Office.Tools.Ribbon
Imports Microsoft.Office.Interop.Excel
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports System.Runtime.InteropServices

Partial Public Class Ribbon1
    Inherits RibbonBase

    ''' <summary>
    ''' Visits every worksheet in turn and deletes each row whose cells all equal those of the row
    ''' above it in the sheet's used range, comparing cell values as strings. The name of the sheet
    ''' that was active is kept so it can be selected again at the end.
    ''' </summary>
    Private Sub btnallsheetshighlightidenticalrows_Click(sender As Object, e As RibbonControlEventArgs) Handles btnallsheetshighlightidenticalrows.Click
        On Error Resume Next
        Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlWait
        Dim myWs As Worksheet
        myWs = Globals.ThisAddIn.Application.ActiveSheet
        Dim SheetActive As String

        SheetActive = myWs.Name

        Dim w As Long
        Dim Column As Integer
        Dim row As Integer
        Dim SortColumn As Object
        Dim SelectedRange As Range
        Dim Row_Start As Integer
        Dim Column_Start As Integer
        Dim Row_End As Integer
        Dim Column_End As Integer
        Dim Row_Count As Integer
        Dim Column_Count As Integer
        For w = 1 To Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets.Count
            Row_End = 0
            Column_End = 0
            Row_Count = 0
            Row_Start = 0
            Column_Count = 0
            Column_Start = 0
            ' The sheet is selected, then its used range, so the later Selection calls act on this
            ' sheet's data.
            Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(w).Name).select
            Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(w).Name).UsedRange.Select

            SelectedRange = Globals.ThisAddIn.Application.ActiveWindow.Selection

            Row_Count = SelectedRange.Rows.Count
            Row_Start = SelectedRange.row

            Row_End = (Row_Start + Row_Count) - 1

            Column_Count = SelectedRange.Columns.Count
            Column_Start = SelectedRange.Column

            Column_End = (Column_Start + Column_Count) - 1
            ' A used range of more than 1,000,000 cells is not processed; the user is told which
            ' sheet was skipped and the loop moves on to NextSheet.
            If Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(w).Name).UsedRange.Count <= 1000000 Then
            Else
                MsgBox("Please select a smaller range in sheet " & Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(w).Name, vbCritical, "Too much cells selected")
                GoTo NextSheet
            End If
            Globals.ThisAddIn.Application.Calculation = XlCalculation.xlCalculationManual
            Globals.ThisAddIn.Application.ScreenUpdating = False
            ' Sorting once per column, last column first, leaves the first column as the main key
            ' and groups rows that match in every column next to each other, which the row-above
            ' comparison below depends on.
            For SortColumn = Globals.ThisAddIn.Application.Selection.Columns.Count To 1 Step -1
                Globals.ThisAddIn.Application.Selection.Sort(Key1:=Globals.ThisAddIn.Application.Selection.Columns.Item(SortColumn), Order1:=XlSortOrder.xlAscending, Header:=XlYesNoGuess.xlGuess, OrderCustom:=1, MatchCase:=False, Orientation:=XlSortOrientation.xlSortColumns, DataOption1:=XlSortDataOption.xlSortNormal)
            Next
            Row_Count = SelectedRange.Rows.Count
            Row_Start = SelectedRange.row

            Row_End = (Row_Start + Row_Count) - 1

            Column_Count = SelectedRange.Columns.Count
            Column_Start = SelectedRange.Column

            Column_End = (Column_Start + Column_Count) - 1
            wnd.Show()
            wnd.Text = Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(w).Name
            wnd.ProgressBar1.Maximum = Row_End
            ' Rows are walked from the bottom up, so deleting a row only shifts rows that have
            ' already been checked.
            For row = Row_End To Row_Start Step -1
                ' Columns are compared from right to left, and the first mismatch leaves this
                ' loop. Reaching the range's first column with a match means every column
                ' equals the row above, so only then is the row deleted.
                For Column = Column_End To Column_Start Step -1
                    ' Row 1 has no row above it, so it is never compared or deleted.
                    If row > 1 Then
                        If CStr(SelectedRange.Worksheet.Cells(row, Column).value) = CStr(SelectedRange.Worksheet.Cells(row - 1, Column).value) Then
                            If Column = Column_Start Then
                                Globals.ThisAddIn.Application.Rows(row).Select()
                                ' The whole worksheet row is deleted, not just the cells inside
                                ' the used range.
                                Globals.ThisAddIn.Application.ActiveWindow.Selection.Delete(XlDirection.xlUp)
                            End If
                        Else
                            Exit For
                        End If
                    End If
                Next
                wnd.ProgressBar1.Value += 1
                UpdatePBar()
            Next
' Skipped sheets also come here, so the window is hidden and the bar is reset for every sheet.
NextSheet:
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
        ' Calculation, screen updating and the cursor are restored only once, after all sheets,
        ' and the sheet that was first active is selected again.
        Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(SheetActive).select
    End Sub

    ''' <summary>
    ''' Opens the merge-cells form modally and disposes it when it closes; the split-cells,
    ''' change-case, about and register handlers below work the same way with their own forms.
    ''' </summary>
    Private Sub btnmergecells_Click(sender As Object, e As RibbonControlEventArgs) Handles btnmergecells.Click
        On Error Resume Next
        Dim wnd As New frmmergecells()
        wnd.ShowDialog()
        wnd.Dispose()
    End Sub

    Private Sub btnsplitcells_Click(sender As Object, e As RibbonControlEventArgs) Handles btnsplitcells.Click
        On Error Resume Next
        Dim wnd As New frmsplitcells()
        wnd.ShowDialog()
        wnd.Dispose()
    End Sub

    ''' <summary>
    ''' Filters the current region on the column of the selection's first cell, with the selection's
    ''' displayed text as the value. The field number is the offset within the region: a selection
    ''' at D5 in a region starting at column B gives 4 - 2 + 1 = 3.
    ''' </summary>
    Private Sub btnfilter_Click(sender As Object, e As RibbonControlEventArgs) Handles btnfilter.Click
        On Error Resume Next
        Dim ws As Worksheet
        ws = Globals.ThisAddIn.Application.ActiveSheet
        With ws
            With .Range(Globals.ThisAddIn.Application.ActiveWindow.Selection.address)
                .AutoFilter(.Cells(1, 1).Column - .CurrentRegion.Column + 1, .Text, XlAutoFilterOperator.xlFilterValues)
            End With
        End With
    End Sub

    Private Sub btnclear_Click(sender As Object, e As RibbonControlEventArgs) Handles btnclear.Click
        On Error Resume Next
        Dim ws As Worksheet
        ws = Globals.ThisAddIn.Application.ActiveSheet
        With ws
            ' ShowAllData is called only when the sheet has AutoFilter on; it shows every row
            ' again and keeps the filter itself in place.
            If .AutoFilterMode Then
                .ShowAllData()
            End If
        End With
    End Sub

    Private Sub btnchangecase_Click(sender As Object, e As RibbonControlEventArgs) Handles btnchangecase.Click
        On Error Resume Next
        Dim wnd As New frmchangecase()
        wnd.ShowDialog()
        wnd.Dispose()
    End Sub

    Private Sub btnworkarea_Click(sender As Object, e As RibbonControlEventArgs) Handles btnworkarea.Click
        On Error Resume Next
        ' Hides the ribbon through an Excel 4 macro call and hides the formula bar and sheet tabs,
        ' but flips the status bar to its opposite state, then shows frmworkarea without waiting
        ' for it to close.
        Globals.ThisAddIn.Application.ExecuteExcel4Macro("SHOW.TOOLBAR(""Ribbon"",False)")
        Globals.ThisAddIn.Application.DisplayFormulaBar = False
        Globals.ThisAddIn.Application.DisplayStatusBar = Not Globals.ThisAddIn.Application.DisplayStatusBar
        Globals.ThisAddIn.Application.ActiveWindow.DisplayWorkbookTabs = False
        Dim frm As New frmworkarea
        frm.Show()
    End Sub

    ''' <summary>
    ''' Merges each vertical run of equal, non-empty text in the selection's first column into one
    ''' merged cell.
    ''' </summary>
    Private Sub btnmergesamecells_Click(sender As Object, e As RibbonControlEventArgs) Handles btnmergesamecells.Click

        Dim ws As Worksheet
        ws = Globals.ThisAddIn.Application.ActiveSheet
        With ws
            With .Range(Globals.ThisAddIn.Application.ActiveWindow.Selection.address)
                ' Rows.Count times Columns.Count can overflow for very large selections such as
                ' whole columns; the Catch turns that overflow into the same "too many cells"
                ' message.
                Try
                    If .Rows.Count * .Columns.Count >= 1000000 Then
                        Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlDefault
                        MsgBox("Please select a smaller range", vbCritical, "Too much cells selected")
                        Exit Sub
                    End If
                Catch ex As Exception
                    Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlDefault
                    MsgBox("Please select a smaller range", vbCritical, "Too much cells selected")
                    Exit Sub
                End Try
                Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlWait
                Globals.ThisAddIn.Application.Calculation = XlCalculation.xlCalculationManual
                Globals.ThisAddIn.Application.ScreenUpdating = False
                Dim i As Long = 1, k As Long = 1, Counter As Integer = 1
                Dim c As Range

                wnd.Show()
                wnd.ProgressBar1.Maximum = .Rows.Count
                ' An error from Excel still passes through Finally, which gives Excel back.
                Try
                    For k = 1 To .Rows.Count
                        If .Cells(k, 1).text Is Nothing Then
                            'cell empty
                        Else
                            'cell contains a value
                            Do
                                ' Only the first column of the selection is scanned. A run grows
                                ' downward while the text matches and is not empty, and stops at
                                ' the selection's last row. Cells inside a merged run read as empty
                                ' text, so they never start a new run.
                                If k + Counter <= .Rows.Count And .Cells(k, 1).text = .Cells(k + Counter, 1).text And .Cells(k, 1).text <> "" And .Cells(k + Counter, 1).text <> "" Then
                                    ' The lower cell is cleared before merging so only the top
                                    ' cell of the run holds a value. For A1:A4 holding x, x, x, y
                                    ' this merges A1:A2, then A1:A3, and stops at y.
                                    .Cells(k + Counter, 1).Value = ""
                                    c = ws.Range(.Cells(k, 1), .Cells(k + Counter, 1))
                                    c.Merge()
                                    Counter = Counter + 1
                                Else
                                    Exit Do
                                End If
                            Loop
                        End If
                        ' Counter goes back to 1 so the next row is compared with the row directly
                        ' below it.
                        Counter = 1
                        wnd.ProgressBar1.Value += 1
                        UpdatePBar()
                    Next
                Finally
                    Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlDefault
                    Globals.ThisAddIn.Application.Calculation = XlCalculation.xlCalculationAutomatic
                    Globals.ThisAddIn.Application.ScreenUpdating = True
                    wnd.Hide()
                    wnd.ProgressBar1.Value = 0
                End Try
            End With
        End With
    End Sub

    ''' <summary>
    ''' Writes the progress as a centred percentage over ProgressBar1. CInt rounds to the nearest
    ''' even number on a tie, so a value of 25 with a maximum of 200 gives 12.5 and is drawn as
    ''' "12%".
    ''' </summary>
    Private Sub UpdatePBar()
        On Error Resume Next
        Dim percent As Integer =
            CInt(wnd.ProgressBar1.Value /
            wnd.ProgressBar1.Maximum * 100)

        Dim txt As String =
             percent.ToString() & "%"

        ' Text drawn this way is not kept by the control and disappears the next time the bar
        ' repaints, so each step of a caller redraws it.
        Dim gr As Graphics =
             wnd.ProgressBar1.CreateGraphics()
        Dim size As SizeF = gr.MeasureString(
             txt, wnd.ProgressBar1.Font,
             wnd.ProgressBar1.Width)
        Dim x As Single =
             wnd.ProgressBar1.Width / 2 - size.Width / 2
        Dim y As Single =
             wnd.ProgressBar1.Height / 2 - size.Height / 2
        gr.DrawString(txt, wnd.ProgressBar1.Font,
             Brushes.Black, x, y)
        gr.Dispose()
    End Sub

    ''' <summary>
    ''' Adds a new first sheet with column A linking to the cell A1 of each sheet, in workbook
    ''' order.
    ''' </summary>
    Private Sub btnsheetsname_Click(sender As Object, e As RibbonControlEventArgs) Handles btnsheetsname.Click
        On Error Resume Next
        Dim myWs As Worksheet
        myWs = Globals.ThisAddIn.Application.ActiveSheet
        Dim SheetActive As String

        SheetActive = myWs.Name

        Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlWait
        Globals.ThisAddIn.Application.Calculation = XlCalculation.xlCalculationManual
        Globals.ThisAddIn.Application.ScreenUpdating = False
        Dim sheetnames(Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets.Count - 1) As String
        Dim i As Long

        ' The names are gathered before the new sheet is added, so the new sheet is not listed and
        ' the indexes still match the original order.
        For i = 0 To Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets.Count - 1
            sheetnames(i) = Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(i + 1).Name
        Next i
        Dim myNewSheet As Worksheet = Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets.Add(Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(1), Type.Missing, Type.Missing, Type.Missing)
        Dim u As Integer
        For u = 0 To sheetnames.Length - 1
            Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(myNewSheet.Name).cells(u + 1, 1).value = sheetnames(u)
            ' The formula replaces the plain value written just above. Single quotes in a sheet
            ' name are doubled inside the quoted reference, so a sheet named Q1's data becomes
            ' #'Q1''s data'!A1.
            Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(myNewSheet.Name).cells(u + 1, 1).Formula =
             "=HYPERLINK(""#'" & Replace(sheetnames(u), "'", "''") & "'!A1"",""" & sheetnames(u) & """)"
        Next
        Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlDefault
        Globals.ThisAddIn.Application.Calculation = XlCalculation.xlCalculationAutomatic
        Globals.ThisAddIn.Application.ScreenUpdating = True
        Array.Clear(sheetnames, 0, sheetnames.Length)
    End Sub

    Private Sub btnabout_Click(sender As Object, e As RibbonControlEventArgs) Handles btnabout.Click
        On Error Resume Next
        Dim wnd As New frmabout()
        wnd.ShowDialog()
        wnd.Dispose()
    End Sub

    Private Sub btnregister_Click(sender As Object, e As RibbonControlEventArgs) Handles btnregister.Click
        On Error Resume Next
        Dim wnd As New frmregister()
        wnd.ShowDialog()
        wnd.Dispose()
    End Sub

    Private Sub Ribbon1_Close(sender As Object, e As EventArgs) Handles Me.Close

    End Sub

    ''' <summary>
    ''' The registration state is reset and checked before the custom format buttons are built from
    ''' the registry.
    ''' </summary>
    Private Sub Ribbon1_Load(sender As Object, e As RibbonUIEventArgs) Handles MyBase.Load

        On Error Resume Next

        reg_count_finished = 0
        check_reg()
        load_custom_buttons()
    End Sub

    ''' <summary>
    ''' Rebuilds Menu4's custom format buttons from the registry; the item tagged "donotdelete" stays.
    ''' </summary>
    Public Sub load_custom_buttons()
        ' ToArray takes a copy of the items so they can be removed from Menu4 while looping.
        For Each item As RibbonControl In Menu4.Items.ToArray()
            If CStr(item.Tag) <> "donotdelete" Then Menu4.Items.Remove(item)
        Next
        ' Each value name under HKCU\Software\MINERA becomes a button's Name and Tag, and the
        ' value's data becomes its Label. RibbonButton_Click later reads that label as a
        ' comma-separated format.
        Dim subkey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\MINERA", False)
        If Not subkey Is Nothing Then
            Dim keys As String() = subkey.GetValueNames()
            For Each key As String In keys
                Dim myrb = Factory.CreateRibbonButton()
                myrb.Name = key
                myrb.Label = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\MINERA", key, Nothing)
                myrb.Tag = key
                Menu4.Items.Add(myrb)
                AddHandler myrb.Click, AddressOf RibbonButton_Click
            Next
        End If
    End Sub

    ''' <summary>
    ''' Applies the format held in the clicked button's label to the whole selection in one pass.
    ''' Field 0 is not read. Fields 1 and 3 are the fill and font colours as HTML colour text, 2 is
    ''' the font name, 4 is the size, and 5 to 8 set bold, underline, strikethrough and italic.
    ''' </summary>
    Public Sub RibbonButton_Click(sender As Object, e As EventArgs)
        On Error Resume Next
        ' format_fields is shared state, so it is cleared and replaced on every click.
        Array.Clear(format_fields, 0, format_fields.Length)
        format_fields = Split(sender.label, ",")
        If format_fields.Length <= 0 Then
            Exit Sub
        End If
        Dim myWs As Worksheet
        myWs = Globals.ThisAddIn.Application.ActiveSheet
        Dim newrange As Range
        newrange = myWs.Range(Globals.ThisAddIn.Application.ActiveWindow.Selection.address)
        Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlWait
        Globals.ThisAddIn.Application.Calculation = XlCalculation.xlCalculationManual
        Globals.ThisAddIn.Application.ScreenUpdating = False
        wnd.Show()

        wnd.ProgressBar1.Maximum = newrange.Cells.Count

        ' The colour is tried with and without a leading "#", so it works whether or not the
        ' stored text includes one. An assignment that throws is skipped by On Error Resume Next,
        ' and if both succeed the second one wins. ToOle converts the colour to the number Excel
        ' expects.
        newrange.Interior.Color = ColorTranslator.ToOle(ColorTranslator.FromHtml("#" & format_fields(1)))

        newrange.Interior.Color = ColorTranslator.ToOle(ColorTranslator.FromHtml(format_fields(1)))

        newrange.Font.Name = format_fields(2)
        newrange.Font.Color = ColorTranslator.ToOle(ColorTranslator.FromHtml("#" & format_fields(3)))

        newrange.Font.Color = ColorTranslator.ToOle(ColorTranslator.FromHtml(format_fields(3)))

        ' The size and style fields are assigned as text and converted by the late-bound property
        ' setters. A field that is missing or fails to convert is skipped, and the remaining
        ' fields are still applied.
        newrange.Font.Size = format_fields(4)
        newrange.Font.Bold = format_fields(5)

        newrange.Font.Underline = format_fields(6)

        newrange.Font.Strikethrough = format_fields(7)

        newrange.Font.Italic = format_fields(8)
        ' The bar moves only one step for the whole range, because the format is applied to the
        ' range at once rather than cell by cell.
        wnd.ProgressBar1.Value += 1
        UpdatePBar()

        Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlDefault
        Globals.ThisAddIn.Application.Calculation = XlCalculation.xlCalculationAutomatic
        Globals.ThisAddIn.Application.ScreenUpdating = True
        wnd.Hide()
        wnd.ProgressBar1.Value = 0
    End Sub
End Class
