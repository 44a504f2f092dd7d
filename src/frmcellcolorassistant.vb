''' <summary>
''' Custom Cells Format > Add, Edit or Remove Buttons: up to 20 format buttons, kept as values under
''' HKEY_CURRENT_USER\Software\MINERA. Value name is the button's Name and Tag; value data is
''' "caption,fill colour,font name,font colour,size,bold,underline,strikethrough,italic", each colour as
''' ColorTranslator.ToHtml writes it (a colour's name or #RRGGBB).
''' </summary>
Public Class frmcellcolorassistant

    ''' <summary>
    ''' Starting colours for a new button; picking a stored button or using the colour and font
    ''' dialogs replaces them, and button_value writes whatever they hold at that moment.
    ''' </summary>
    Dim fillcolor As Color = Color.Yellow
    Dim fontcolor As Color = Color.Black
    ''' <summary>
    ''' The value names, in the order lstbuttons lists their captions.
    ''' </summary>
    Dim names As New List(Of String)

    Private Sub frmcellcolorassistant_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        list_buttons()
        show_preview()
    End Sub

    Private Sub list_buttons()
        ' Both lists are rebuilt together in GetValueNames order, so an index in lstbuttons is the
        ' same index into names, which the edit, remove and selection handlers rely on.
        lstbuttons.Items.Clear()
        names.Clear()
        Dim subkey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\MINERA", False)
        ' Until a first button is stored the key may not exist, and both lists then stay empty.
        If subkey Is Nothing Then Exit Sub
        For Each key As String In subkey.GetValueNames()
            names.Add(key)
            ' Only the caption, the first comma field of the stored value, is listed.
            lstbuttons.Items.Add(Split(subkey.GetValue(key), ",")(0))
        Next
    End Sub

    Private Sub show_preview()
        lblpreview.Text = txtcaption.Text
        lblpreview.BackColor = fillcolor
        lblpreview.ForeColor = fontcolor
        lblpreview.Font = FontDialog1.Font.Clone()
    End Sub

    Private Function button_value() As String
        Dim fnt As Font = FontDialog1.Font
        ' Example: caption Total, yellow fill, a bold 12-point font called Sans and black font
        ' colour give "Total,Yellow,Sans,Black,12,True,False,False,False", since ToHtml writes a
        ' known colour by its name and & writes each Boolean as True or False.
        Return txtcaption.Text & "," & ColorTranslator.ToHtml(fillcolor) & "," & fnt.Name & "," & ColorTranslator.ToHtml(fontcolor) & "," & fnt.SizeInPoints & "," &
            fnt.Bold & "," & fnt.Underline & "," & fnt.Strikeout & "," & fnt.Italic
    End Function

    ''' <summary>
    ''' Lists the stored buttons again and rebuilds Menu4 from them at once.
    ''' </summary>
    Private Sub buttons_changed()
        list_buttons()
        Globals.Ribbons.Ribbon1.load_custom_buttons()
    End Sub

    Private Sub btnadd_Click(sender As Object, e As EventArgs) Handles btnadd.Click
        If names.Count >= 20 Then
            MsgBox("You can add up to 20 buttons, please edit or remove one", MsgBoxStyle.Critical, "Cell Color Assistant")
            Exit Sub
        End If
        ' Takes the lowest free number: with btncellcolor1 and btncellcolor3 stored, n stops at 2,
        ' so a removed button's name is used again.
        Dim n As Integer = 1
        While names.Contains("btncellcolor" & n)
            n = n + 1
        End While
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\MINERA", "btncellcolor" & n, button_value())
        buttons_changed()
    End Sub

    Private Sub btnedit_Click(sender As Object, e As EventArgs) Handles btnedit.Click
        If lstbuttons.SelectedIndex < 0 Then Exit Sub
        ' Writing under the selected entry's existing name replaces that button in place instead
        ' of adding one.
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\MINERA", names(lstbuttons.SelectedIndex), button_value())
        buttons_changed()
    End Sub

    Private Sub btnremove_Click(sender As Object, e As EventArgs) Handles btnremove.Click
        If lstbuttons.SelectedIndex < 0 Then Exit Sub
        Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\MINERA", True).DeleteValue(names(lstbuttons.SelectedIndex))
        buttons_changed()
    End Sub

    Private Sub lstbuttons_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstbuttons.SelectedIndexChanged
        If lstbuttons.SelectedIndex < 0 Then Exit Sub
        ' Fields follow button_value's order: 0 caption, 1 fill, 2 font name, 3 font colour, 4
        ' size, then 5 to 8 bold, underline, strikethrough and italic.
        Dim fields() As String = Split(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\MINERA", names(lstbuttons.SelectedIndex), ""), ",")
        txtcaption.Text = fields(0)
        fillcolor = ColorTranslator.FromHtml(fields(1))
        fontcolor = ColorTranslator.FromHtml(fields(3))
        ' Each "True" flag adds its style bit; with all four "False" the style is 0,
        ' FontStyle.Regular.
        Dim style As FontStyle = If(CBool(fields(5)), FontStyle.Bold, 0) Or If(CBool(fields(6)), FontStyle.Underline, 0) Or
            If(CBool(fields(7)), FontStyle.Strikeout, 0) Or If(CBool(fields(8)), FontStyle.Italic, 0)
        FontDialog1.Font = New Font(fields(2), CSng(fields(4)), style)
        show_preview()
    End Sub

    Private Sub btnfillcolor_Click(sender As Object, e As EventArgs) Handles btnfillcolor.Click
        ColorDialog1.Color = fillcolor
        If ColorDialog1.ShowDialog() = DialogResult.OK Then fillcolor = ColorDialog1.Color
        show_preview()
    End Sub

    Private Sub btnfont_Click(sender As Object, e As EventArgs) Handles btnfont.Click
        ' The font dialog also edits the font colour, so it is seeded with fontcolor and returns
        ' it; the chosen face, size and style stay in FontDialog1.Font for button_value.
        FontDialog1.Color = fontcolor
        If FontDialog1.ShowDialog() = DialogResult.OK Then fontcolor = FontDialog1.Color
        show_preview()
    End Sub

    Private Sub txtcaption_TextChanged(sender As Object, e As EventArgs) Handles txtcaption.TextChanged
        show_preview()
    End Sub

    Private Sub btnclose_Click(sender As Object, e As EventArgs) Handles btnclose.Click
        Me.Close()
    End Sub
End Class
