''' <summary>
''' Tests the row-to-column view by driving ribbon buttons and forms as a user would. Each test
''' builds a sheet with Book, selects a cell in the data row and clicks the button. It then checks
''' the header=value pairs shown, the saved text file and a PDF printout. RowToColumn takes the most
''' recently opened form of that name, so each test closes its form afterwards. WorkAreaTests hides
''' the bars through the work-area panel and brings them back, also after the active workbook is
''' gone.
''' </summary>
Public Class ViewTests
    Private Shared Function RowToColumn() As Form
        Return Application.OpenForms.Cast(Of Form)().Last(Function(f) f.Name = "frmrowtocol")
    End Function

    <Fact>
    Public Sub RowToColumnListsHeadersBesideTheSelectedRow()
        ' The expected list stops at the first empty header, so "Lost" is left out even though its
        ' row has a value.
        Dim ws = Book({"Name", "City", Nothing, "Lost"}, {"Ann", "Paris", Nothing, "x"})
        ws.Range("B2").Select()
        Click("btnrowtocolumn")
        Dim form = RowToColumn()
        Dim list = Find(Of ListView)(form, "lvrowtocol")
        ' The first subitem holds the header and the second holds the value.
        Assert.Equal({"Name=Ann", "City=Paris"}, list.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(0).Text & "=" & i.SubItems(1).Text).ToArray())
        form.Close()
    End Sub

    <Fact>
    Public Sub RowToColumnSavesAndPrintsThePairs()
        Dim ws = Book({"Name", "City"}, {"Ann", "Paris"})
        ws.Range("A2").Select()
        Click("btnrowtocolumn")
        Dim form = RowToColumn()
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".txt")
        Dim menu = Find(Of ToolStrip)(form, "ToolStrip1").Items.OfType(Of ToolStripDropDownButton)().First()
        Answering(Sub() menu.DropDownItems("mnusaveas").PerformClick(),
                  Sub(f)
                      ' The save dialog's file-name box is taken to be the first ComboBox with
                      ' empty text.
                      AllControls(f).OfType(Of ComboBox)().First(Function(c) c.Text = "").Text = file
                      Press("Save")(f)
                  End Sub)
        ' The header is padded to 30 characters and the value to 50, so "Name" gains 26 spaces and
        ' "Ann" gains 47.
        Assert.Equal({"Name".PadRight(30) & "Ann".PadRight(50), "City".PadRight(30) & "Paris".PadRight(50)}, IO.File.ReadAllLines(file))
        ' The PDF printer writes into the PDF folder of the user's home as the system knows it.
        Dim home = IO.File.ReadAllLines("/etc/passwd").Select(Function(l) l.Split(":"c)).First(Function(p) p(0) = Environment.UserName)(5)
        Dim pdfs = IO.Path.Combine(home, "PDF")
        ' Files are counted before printing, so a new PDF shows as a higher count; a missing
        ' folder counts as zero.
        Dim before = If(IO.Directory.Exists(pdfs), IO.Directory.GetFiles(pdfs).Length, 0)
        menu.DropDownItems("mnuprint").PerformClick()
        Dim waited = 0
        ' Polls every 200 ms for up to 30 seconds.
        While waited < 30000 AndAlso If(IO.Directory.Exists(pdfs), IO.Directory.GetFiles(pdfs).Length, 0) = before
            Threading.Thread.Sleep(200) : waited += 200
        End While
        Assert.True(waited < 30000, "no PDF came out of the printer")
        form.Close()
    End Sub
End Class

Public Class WorkAreaTests
    <Fact>
    Public Sub WorkAreaHidesTheBarsAndItsButtonsBringThemBack()
        Book({"a"})
        Click("btnworkarea")
        ' The order is ribbon, formula bar, status bar, workbook tabs.
        Assert.Equal({False, False, False, False}, {App.RibbonVisible, App.DisplayFormulaBar, App.DisplayStatusBar, App.ActiveWindow.DisplayWorkbookTabs})
        Dim form = Application.OpenForms.Cast(Of Form)().Last(Function(f) f.Name = "frmworkarea")
        Press("FB")(form)
        Press("SB")(form)
        Assert.Equal({True, True}, {App.DisplayFormulaBar, App.DisplayStatusBar})
        ' FB is toggled off again, so the restore button must bring back a bar that is hidden once
        ' more.
        Press("FB")(form)
        Find(Of Button)(form, "btnworkareaorig").PerformClick()
        Assert.Equal({True, True, True, True}, {App.RibbonVisible, App.DisplayFormulaBar, App.DisplayStatusBar, App.ActiveWindow.DisplayWorkbookTabs})
        Assert.False(form.Visible)
        ' With no workbook open, the panel still gives the bars back and closes.
        Click("btnworkarea")
        form = Application.OpenForms.Cast(Of Form)().Last(Function(f) f.Name = "frmworkarea")
        App.ActiveWorkbook = Nothing
        Find(Of Button)(form, "btnworkareaorig").PerformClick()
        ' Workbook tabs go unchecked here because there is no active workbook whose window could
        ' show them.
        Assert.Equal({True, True, True}, {App.RibbonVisible, App.DisplayFormulaBar, App.DisplayStatusBar})
        Assert.False(form.Visible)
    End Sub
End Class
