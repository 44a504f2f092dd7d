''' <summary>
''' Checks the date picker task pane: the ribbon button shows it, a picked day is written into every
''' selected cell, and a second click hides it.
''' </summary>
Public Class DataEntryTests
    <Fact>
    Public Sub DatePickerPaneFillsTheSelectedCellsWithThePickedDate()
        Dim ws = Book({"a"})
        Click("btncalendarshow")
        Dim pane = AddIn.CustomTaskPanes.Cast(Of Microsoft.Office.Tools.CustomTaskPane)().Single()
        Assert.Equal("Date Picker", pane.Title)
        Assert.True(pane.Visible)
        ' The selection is made after the pane opens, so the day goes to whatever is selected at
        ' the moment it is picked.
        ws.Range("A2:B2").Select()
        Dim calendar = CType(pane.Control.Controls("MonthCalendar1"), MonthCalendar)
        Dim day = New Date(2026, 3, 14)
        ' What the calendar raises when the user picks a day.
        calendar.GetType().GetMethod("OnDateSelected", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(calendar, {New DateRangeEventArgs(day, day)})
        Assert.Equal({day, day}, {ws.Range("A2").Value, ws.Range("B2").Value})
        Click("btncalendarshow")
        Assert.False(pane.Visible)
    End Sub
End Class
