''' <summary>
''' The Date Picker's task pane: a picked date is written into every selected cell.
''' </summary>
Public Class UCcalendar

    Private Sub MonthCalendar1_DateSelected(sender As Object, e As DateRangeEventArgs) Handles MonthCalendar1.DateSelected
        Globals.ThisAddIn.Application.Selection.Value = e.Start.Date
    End Sub
End Class
