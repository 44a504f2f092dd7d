Public Class ThisAddIn

    ''' <summary>
    ''' The row and column that Reading Layout highlights now, so the highlight can be cleared.
    ''' </summary>
    Dim readingrow, readingcolumn As Microsoft.Office.Interop.Excel.Range

    Private Sub ThisAddIn_Startup() Handles Me.Startup

    End Sub

    Private Sub ThisAddIn_Shutdown() Handles Me.Shutdown

    End Sub

    ''' <summary>
    ''' Backup Settings' "Always backup excel files when opened": a copy stamped with the time is saved
    ''' beside the workbook, named as the one-time backup names it; the open workbook stays the original.
    ''' </summary>
    Private Sub Application_WorkbookOpen(Wb As Microsoft.Office.Interop.Excel.Workbook) Handles Application.WorkbookOpen
        On Error Resume Next
        If CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\BCK", "BKUPALLALWAYS", "False")) = "True" AndAlso Wb.Path <> "" Then
            Dim objfso As Object = CreateObject("scripting.filesystemobject")
            Dim filenam As String = objfso.getbasename(Wb.Name) & " " & Format(Now(), "ddMMMyyyy hhmmss")
            Wb.SaveCopyAs(Wb.Path & "\" & filenam & IO.Path.GetExtension(Wb.Name))
        End If
    End Sub

    Private Sub Application_SheetSelectionChange(Sh As Object, Target As Microsoft.Office.Interop.Excel.Range) Handles Application.SheetSelectionChange
        If Globals.Ribbons.Ribbon1.btnreadinglayout.Checked Then show_reading_layout(Target)
    End Sub

    ''' <summary>
    ''' Reading Layout: the row and column of the target's first cell are filled light yellow, the
    ''' cell itself orange; the previous highlight is cleared first.
    ''' </summary>
    Sub show_reading_layout(Target As Microsoft.Office.Interop.Excel.Range)
        clear_reading_layout()
        Dim readingcell As Microsoft.Office.Interop.Excel.Range = Target.Cells(1, 1)
        readingrow = readingcell.EntireRow
        readingcolumn = readingcell.EntireColumn
        readingrow.Interior.Color = ColorTranslator.ToOle(Color.LightYellow)
        readingcolumn.Interior.Color = ColorTranslator.ToOle(Color.LightYellow)
        readingcell.Interior.Color = ColorTranslator.ToOle(Color.Orange)
    End Sub

    Sub clear_reading_layout()
        If readingrow Is Nothing Then Exit Sub
        readingrow.Interior.ColorIndex = Microsoft.Office.Interop.Excel.Constants.xlNone
        readingcolumn.Interior.ColorIndex = Microsoft.Office.Interop.Excel.Constants.xlNone
        readingrow = Nothing
    End Sub

End Class
