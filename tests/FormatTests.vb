''' <summary>
''' Tests the cell colour assistant, which keeps user-made format buttons as values under one
''' registry key for the current user and shows them in a ribbon menu. Each test starts with that
''' key removed and the menu reloaded. It then adds, edits or removes buttons through the assistant
''' form, the font dialog or the colour dialog, and checks both the stored values and the menu
''' items. Each button is stored as one comma-separated string: caption, fill, font name, font
''' colour, size, then four flags that the last test checks as bold, underline, strikethrough and
''' italic.
''' </summary>
Public Class FormatTests
    Private Const Key = "HKEY_CURRENT_USER\Software\MINERA"

    Private Shared Function Stored() As String()
        Dim subkey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\MINERA")
        ' A missing key yields an empty array, which is the state right after the constructor
        ' deletes it.
        Return If(subkey Is Nothing, New String() {}, subkey.GetValueNames().Select(Function(n) n & "=" & CStr(subkey.GetValue(n))).ToArray())
    End Function

    Private Shared Function Menu() As String()
        ' Each item is written as name=label; for a stored button this is its registry value name
        ' followed by the whole stored string.
        Return CType(Control("Menu4"), RibbonMenu).Items.Select(Function(i) i.Name & "=" & i.Label).ToArray()
    End Function

    Public Sub New()
        ' False keeps the delete quiet when the key is absent, so every test starts with no stored
        ' buttons.
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\MINERA", False)
        ' Reloading the menu from the emptied key keeps buttons made by an earlier test out of it.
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
        ' A new button takes the defaults for every field except the caption; the font name is not
        ' pinned.
        Assert.Matches("^btncellcolor1=Hot,Yellow,[^,]+,Black,11,False,False,False,False$", value)
        Assert.Equal({"btncellcolorsadd=Add, Edit or Remove Buttons", value}, Menu())
    End Sub

    <Fact>
    Public Sub AssistantEditsAndRemovesTheSelectedButton()
        My.Computer.Registry.SetValue(Key, "btncellcolor1", "Old,#FF0000,Arial,Blue,14,True,False,False,False")
        Click("btncellcolorsadd", Sub(f)
                                      Find(Of ListBox)(f, "lstbuttons").SelectedIndex = 0
                                      Assert.Equal("Old", Find(Of TextBox)(f, "txtcaption").Text)
                                      Find(Of TextBox)(f, "txtcaption").Text = "New"
                                      Press("Edit")(f)
                                      Dim fields = Stored().Single().Split(","c)
                                      ' The fill is read back as HTML colour text, so comparing
                                      ' its ARGB form shows the stored #FF0000 survived the edit,
                                      ' whatever text form it now has.
                                      Assert.Equal({"btncellcolor1=New", "FFFF0000"}, {fields(0), Drawing.ColorTranslator.FromHtml(fields(1)).ToArgb().ToString("X")})
                                      ' Index 0 is the fixed assistant entry, so index 1 is the
                                      ' button, which already shows the edit while the form is
                                      ' open.
                                      Assert.StartsWith("btncellcolor1=New,", Menu()(1))
                                      Find(Of ListBox)(f, "lstbuttons").SelectedIndex = 0
                                      Press("Remove")(f)
                                      Press("Close")(f)
                                  End Sub)
        Assert.Empty(Stored())
        Assert.Equal({"btncellcolorsadd=Add, Edit or Remove Buttons"}, Menu())
    End Sub

    ''' <summary>The assistant's form while it is open.</summary>
    Private Shared Function Assistant() As Form
        ' Single fails if the assistant form is not open, or if it is open more than once.
        Return Application.OpenForms.OfType(Of FirstExcelAddIn.frmcellcolorassistant)().Single()
    End Function

    <Fact>
    Public Sub AnotherFontFromTheDialogKeepsThePreviewDrawableAndGoesIntoTheButton()
        Book()
        Dim chosen As String = Nothing
        ' The longest list is the font names; picking another name replaces the dialog's font while the preview,
        ' behind the dialog, still shows the one picked before.
        Dim picking As Action(Of Form) = Sub(d)
                                             Dim names = AllControls(d).OfType(Of ListBox)().OrderBy(Function(l) l.Items.Count).Last()
                                             ' Choosing 0 or 1 by the current index means the pick
                                             ' always differs from the font already set.
                                             names.SelectedIndex = If(names.SelectedIndex = 0, 1, 0)
                                             chosen = CStr(names.SelectedItem)
                                             Dim preview = Find(Of Label)(Assistant(), "lblpreview")
                                             ' Drawing the preview while the dialog is open makes
                                             ' any painting error with the new font surface as an
                                             ' exception, which Answering records as a failure.
                                             preview.DrawToBitmap(New Drawing.Bitmap(preview.Width, preview.Height), preview.ClientRectangle)
                                             Press("OK")(d)
                                         End Sub
        ' The font dialog is opened twice, so the button must take the second pick, not the first.
        Click("btncellcolorsadd", Sub(f)
                                      Find(Of TextBox)(f, "txtcaption").Text = "Hot"
                                      Press("Font...")(f)
                                  End Sub, picking, Press("Font..."), picking,
              Sub(f)
                  Press("Add")(f)
                  Assert.Equal(chosen, Find(Of Label)(f, "lblpreview").Font.Name)
                  Press("Close")(f)
              End Sub)
        ' Field 2 of the stored string is the font name.
        Assert.Equal(chosen, Stored().Single().Split(","c)(2))
    End Sub

    <Fact>
    Public Sub AFillOfDigitsOnlyFromTheColorDialogPaintsThatColour()
        Dim ws = Book({"a"})
        Click("btncellcolorsadd", Press("Fill Color..."),
              Sub(d)
                  ' Red, green and blue follow hue, saturation and luminance; the dialog reads a box after a key press in it.
                  For Each box In AllControls(d).OfType(Of TextBox)().Skip(3)
                      GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {New KeyPressEventArgs("8"c)})
                      box.Text = "128"
                  Next
                  Press("OK")(d)
              End Sub,
              Sub(f)
                  Press("Add")(f)
                  Press("Close")(f)
              End Sub)
        ws.Range("A1").Select()
        Click("btncellcolor1")
        ' With 128 in each of red, green and blue, Excel's colour value is 128 + 128·256 +
        ' 128·65536, which is &H808080.
        Assert.Equal(CDbl(&H808080), ws.Range("A1").Interior.Color)
    End Sub

    <Fact>
    Public Sub AssistantRefusesATwentyFirstButton()
        For n = 1 To 20
            ' Twenty buttons are stored up front, with colours written without a leading #.
            My.Computer.Registry.SetValue(Key, "btncellcolor" & n, "B" & n & ",FFFF00,Arial,000000,11,False,False,False,False")
        Next
        ' Add is refused with a message titled Cell Color Assistant, so the registry still holds
        ' twenty values.
        Click("btncellcolorsadd", Press("Add"), Ok("Cell Color Assistant"), Press("Close"))
        Assert.Equal(20, Stored().Length)
    End Sub

    <Fact>
    Public Sub ButtonsComeBackOnStartAndFormatTheSelection()
        My.Computer.Registry.SetValue(Key, "btncellcolor1", "Hot,FF0000,Arial,0000FF,14,True,True,False,True")
        ' Restart brings up a new application and add-in, so the button can only come from the
        ' registry.
        Restart()
        Dim ws = Book({"a"})
        ws.Range("A1:B2").Select()
        Click("btncellcolor1")
        Dim cell = ws.Range("B2")
        ' Excel keeps colour as red + 256·green + 65536·blue, so fill FF0000 gives 255 and font
        ' colour 0000FF gives 255·65536 = 16711680; underline reads 2, Excel's single underline
        ' style.
        Assert.Equal({255.0, "Arial", 16711680.0, 14.0, True, 2, False, True},
                     {cell.Interior.Color, cell.Font.Name, cell.Font.Color, cell.Font.Size, cell.Font.Bold, cell.Font.Underline, cell.Font.Strikethrough, cell.Font.Italic})
        ' C3 lies outside A1:B2 and keeps 16777215, the value Excel reports for no fill.
        Assert.Equal(16777215.0, ws.Range("C3").Interior.Color)
    End Sub
End Class
