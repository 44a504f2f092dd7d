''' <summary>
''' Tests the backup, about and register buttons by clicking each one and handling the forms it
''' opens with actions that set controls and press buttons. The backup tests use a workbook saved
''' into a new temporary folder. They then check the files in that folder and the per-user registry
''' values that the chosen option leaves behind.
''' </summary>
Public Class BackupAndHelpTests
    ''' <summary>
    ''' Builds the action for the backup dialog: it ticks the named radio button, then presses Ok.
    ''' </summary>
    Private Shared Function Backup(radio As String) As Action(Of Form)
        Return Sub(f)
                   Find(Of RadioButton)(f, radio).Checked = True
                   Press("Ok")(f)
               End Sub
    End Function

    Private Shared Function SavedBook() As String
        ' Each call makes a folder with a new GUID name, so the file counts below see only this
        ' test's files.
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString())
        IO.Directory.CreateDirectory(folder)
        Book({"kept"})
        App.ActiveWorkbook.SaveAs(IO.Path.Combine(folder, "Accounts.xlsx"))
        Return folder
    End Function

    <Fact>
    Public Sub BackupOnceSavesATimeStampedCopyBesideTheWorkbook()
        Dim folder = SavedBook()
        Click("btnbackup", Backup("rbackuponce"))
        ' Single fails unless exactly one file other than the workbook is found, so a missing copy
        ' or a second copy breaks the test.
        Dim copy = IO.Directory.GetFiles(folder).Select(AddressOf IO.Path.GetFileName).Single(Function(n) n <> "Accounts.xlsx")
        ' The copy's name is the workbook's base name, a space, two digits, three letters, four
        ' digits, a space, six digits, and the same extension.
        Assert.Matches("^Accounts \d\d\w{3}\d{4} \d{6}\.xlsx$", copy)
        Assert.Contains("kept", IO.File.ReadAllText(IO.Path.Combine(folder, copy)))
        Assert.Equal("True", My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\BCK", "BKUPONCEONLY", Nothing))
    End Sub

    <Theory>
    <InlineData("roff", "BKUPOFF")>
    <InlineData("ralwaysbackup", "BKUPALLALWAYS")>
    Public Sub OtherOptionsAreStoredWithoutACopyAndShownNextTime(radio As String, value As String)
        Dim folder = SavedBook()
        Click("btnbackup", Backup(radio))
        Assert.Single(IO.Directory.GetFiles(folder))
        Assert.Equal("True", My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\BCK", value, Nothing))
        ' Opening the dialog again checks that the stored option is shown ticked; Cancel then
        ' closes it without saving a new choice.
        Click("btnbackup", Sub(f)
                               Assert.True(Find(Of RadioButton)(f, radio).Checked)
                               Press("Cancel")(f)
                           End Sub)
    End Sub

    <Fact>
    Public Sub AboutShowsTheAddInsTitleAndVersion()
        Click("btnabout", Sub(f)
                              Assert.Equal("FirstExcelAddIn", Find(Of Label)(f, "lbltitle").Text)
                              Assert.Equal("Version 1.0.0.0", Find(Of Label)(f, "lblversion").Text)
                              Press("Ok")(f)
                          End Sub)
    End Sub

    <Fact>
    Public Sub AKeyThatDoesNotFitTheMachineLeavesItUnregistered()
        Click("btnregister", Sub(f)
                                 ' Fifteen characters that the test expects not to match this
                                 ' machine.
                                 Find(Of TextBox)(f, "txtkey").Text = "###############"
                                 Press("Register")(f)
                             End Sub, Ok("Register"), Press("Cancel"))
        ' The typed key is stored under RK even though registration fails, while reg_completed
        ' stays 0 and the filter button stays enabled.
        Assert.Equal("###############", My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\DSE", "RK", Nothing))
        Assert.Equal(0, Ribbon.reg_completed)
        Assert.True(Control("btnfilter").Enabled)
    End Sub
End Class
