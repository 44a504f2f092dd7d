Public Class FormatTests
    Private Const Key = "HKEY_CURRENT_USER\Software\MINERA"

    Private Shared Function Stored() As String()
        Dim subkey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\MINERA")
        Return If(subkey Is Nothing, New String() {}, subkey.GetValueNames().Select(Function(n) n & "=" & CStr(subkey.GetValue(n))).ToArray())
    End Function

    Private Shared Function Menu() As String()
        Return CType(Control("Menu4"), RibbonMenu).Items.Select(Function(i) i.Name & "=" & i.Label).ToArray()
    End Function

    Public Sub New()
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\MINERA", False)
        Ribbon.load_custom_buttons()
    End Sub

    <Fact>
    Public Sub AssistantAddsAButtonThatTheMenuShowsAtOnce()
        Book()
        Click("btncellcolorsadd", Sub(f)
                                      Find(Of TextBox)(f, "txtcaption").Text = "Hot"
                                      Press("Add")(f)
                                      Assert.Equal({"Hot"}, Find(Of ListBox)(f, "lstbuttons").Items.Cast(Of String)().ToArray())
                                      Press("Close")(f)
                                  End Sub)
        Dim value = Stored().Single()
        Assert.Matches("^btncellcolor1=Hot,FFFF00,[^,]+,000000,11,False,False,False,False$", value)
        Assert.Equal({"btncellcolorsadd=Add, Edit or Remove Buttons", value}, Menu())
    End Sub

    <Fact>
    Public Sub AssistantEditsAndRemovesTheSelectedButton()
        My.Computer.Registry.SetValue(Key, "btncellcolor1", "Old,FF0000,Arial,0000FF,14,True,False,False,False")
        Click("btncellcolorsadd", Sub(f)
                                      Find(Of ListBox)(f, "lstbuttons").SelectedIndex = 0
                                      Assert.Equal("Old", Find(Of TextBox)(f, "txtcaption").Text)
                                      Find(Of TextBox)(f, "txtcaption").Text = "New"
                                      Press("Edit")(f)
                                      Assert.StartsWith("btncellcolor1=New,FF0000,", Stored().Single())
                                      Assert.StartsWith("btncellcolor1=New,", Menu()(1))
                                      Find(Of ListBox)(f, "lstbuttons").SelectedIndex = 0
                                      Press("Remove")(f)
                                      Press("Close")(f)
                                  End Sub)
        Assert.Empty(Stored())
        Assert.Equal({"btncellcolorsadd=Add, Edit or Remove Buttons"}, Menu())
    End Sub

    <Fact>
    Public Sub AssistantRefusesATwentyFirstButton()
        For n = 1 To 20
            My.Computer.Registry.SetValue(Key, "btncellcolor" & n, "B" & n & ",FFFF00,Arial,000000,11,False,False,False,False")
        Next
        Click("btncellcolorsadd", Press("Add"), Ok("Cell Color Assistant"), Press("Close"))
        Assert.Equal(20, Stored().Length)
    End Sub

    <Fact>
    Public Sub ButtonsComeBackOnStartAndFormatTheSelection()
        My.Computer.Registry.SetValue(Key, "btncellcolor1", "Hot,FF0000,Arial,0000FF,14,True,True,False,True")
        Restart()
        Dim ws = Book({"a"})
        ws.Range("A1:B2").Select()
        Click("btncellcolor1")
        Dim cell = ws.Range("B2")
        Assert.Equal({255.0, "Arial", 16711680.0, 14.0, True, 2, False, True},
                     {cell.Interior.Color, cell.Font.Name, cell.Font.Color, cell.Font.Size, cell.Font.Bold, cell.Font.Underline, cell.Font.Strikethrough, cell.Font.Italic})
        Assert.Equal(16777215.0, ws.Range("C3").Interior.Color)
    End Sub
End Class
