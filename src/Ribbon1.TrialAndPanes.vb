' Gates the ribbon behind a trial check and hosts its button handlers. check_reg compares three
' characters of a stored registry key with three characters of the baseboard serial from
' SystemSerialNumber. On a mismatch it reads a usage counter and either disables the listed
' controls and stops Timer1, or enables them and starts it. Timer1_Tick keeps adding 60 to that
' counter while the timer runs, so the limit is reached after enough ticks.
Imports Microsoft.Office.Tools.Ribbon
Partial Public Class Ribbon1
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    ''' <summary>
    ''' Created on the first Date Picker click and reused afterwards, so this ribbon instance adds
    ''' only one pane.
    ''' </summary>
    Dim calendarpane As Microsoft.Office.Tools.CustomTaskPane

    Sub check_reg()
        Dim reg_2 As String
        Dim reg_1 As String
        Dim reg_count As Long
        reg_1 = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\DSE", "RK", Nothing)
        ' Keeps characters 3, 8 and 15 of the stored key; Mid returns shorter text when the key is
        ' short.
        reg_1 = Mid(reg_1, 3, 1) & Mid(reg_1, 8, 1) & Mid(reg_1, 15, 1)
        ' Takes characters 1, 4 and 7 of the serial, so "ABCDEFG" gives "ADG", which must equal
        ' the key's extracted characters.
        reg_2 = Mid(SystemSerialNumber(), 1, 1) & Mid(SystemSerialNumber(), 4, 1) & Mid(SystemSerialNumber(), 7, 1)
        If reg_1 <> reg_2 Then
            reg_completed = 0

            ' This is the counter that Timer1_Tick raises by 60 per tick.
            reg_count = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\DCMT", "1", Nothing)
            If IsNumeric(reg_count) = False Then
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\DCMT", "1", 1)
            End If

            If IsNumeric(reg_count) = True Then

                ' Since each tick adds 60, the counter passes 360000 after 6000 ticks.
                If reg_count > 360000 Then
                    reg_count_finished = 1
                    MsgBox("Thank you for trying Dose for Excel, your trial has been expired, if you like it please purchase it", MsgBoxStyle.Critical, "Dose for Excel")
                    Globals.Ribbons.Ribbon1.Timer1.Enabled = False
                    disable_all_ribbon()
                    Exit Sub
                Else
                    reg_count_finished = 0
                    Globals.Ribbons.Ribbon1.Timer1.Enabled = True
                    enable_all_ribbon()
                End If
            Else
                reg_count_finished = 0
                Globals.Ribbons.Ribbon1.Timer1.Enabled = True

                enable_all_ribbon()

            End If
        Else
            reg_completed = 1
        End If
    End Sub
    ''' <summary>
    ''' Mirrors enable_all_ribbon; both lists must name the same controls so that no button is left
    ''' in the wrong state.
    ''' </summary>
    Sub disable_all_ribbon()
        Menu1.Enabled = False
        mnuremoverowssheet.Enabled = False
        mnuremoverowselected.Enabled = False
        Menu2.Enabled = False
        mnuremovecellspacesheet.Enabled = False
        mnuremovecellspaceselected.Enabled = False
        btnsheetsname.Enabled = False
        btncalendarshow.Enabled = False
        btnrowtocolumn.Enabled = False
        btnworkarea.Enabled = False
        btnreadinglayout.Enabled = False
        btncommentsassistant.Enabled = False
        btnmergecells.Enabled = False
        btnmergesamecells.Enabled = False
        btnsplitcells.Enabled = False
        btnfilter.Enabled = False
        btnclear.Enabled = False
        btnchangecase.Enabled = False

    End Sub
    Sub enable_all_ribbon()
        Menu1.Enabled = True
        mnuremoverowssheet.Enabled = True
        mnuremoverowselected.Enabled = True
        Menu2.Enabled = True
        mnuremovecellspacesheet.Enabled = True
        mnuremovecellspaceselected.Enabled = True
        btnsheetsname.Enabled = True
        btncalendarshow.Enabled = True
        btnrowtocolumn.Enabled = True
        btnworkarea.Enabled = True
        btnreadinglayout.Enabled = True
        btncommentsassistant.Enabled = True
        btnmergecells.Enabled = True
        btnmergesamecells.Enabled = True
        btnsplitcells.Enabled = True
        btnfilter.Enabled = True
        btnclear.Enabled = True
        btnchangecase.Enabled = True
    End Sub
    Function SystemSerialNumber() As String

        Dim objWMIService As Object
        Dim objItems As Object
        Dim objItem As Object
        Dim out1 As String
        'This function returns the baseboard serial number.

        objWMIService = GetObject("WinMgmts:")
        objItems = objWMIService.InstancesOf("Win32_BaseBoard")

        ' Each baseboard instance adds ", " plus its serial, so serials A and B build ", A, B".
        For Each objItem In objItems
            out1 = out1 & ", " & objItem.SerialNumber
        Next
        If Len(out1) > 0 Then
            ' Drops the leading ", " so the example becomes "A, B"; with no instances the result
            ' stays empty.
            out1 = Mid(out1, 3)
        End If
        SystemSerialNumber = out1
    End Function

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Dim reg_count As Long
        reg_count = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\DCMT", "1", Nothing)
        If IsNumeric(reg_count) = True Then
            ' Writes only when the value read passes IsNumeric; check_reg seeds it with 1 when it
            ' doesn't.
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\DCMT", "1", reg_count + 60)
        End If

    End Sub

    Private Sub btncellcolorsadd_Click(sender As Object, e As RibbonControlEventArgs) Handles btncellcolorsadd.Click
        ' Errors while opening or closing the dialog are ignored and the handler carries on.
        On Error Resume Next
        Dim assistant As New frmcellcolorassistant
        ' ShowDialog blocks until the form closes, so Dispose runs only after that.
        assistant.ShowDialog()
        assistant.Dispose()
    End Sub

    ''' <summary>
    ''' Shows the Date Picker (cld) in a task pane beside the sheet while the toggle is checked.
    ''' </summary>
    Private Sub btncalendarshow_Click(sender As Object, e As RibbonControlEventArgs) Handles btncalendarshow.Click
        If calendarpane Is Nothing Then
            calendarpane = Globals.ThisAddIn.CustomTaskPanes.Add(cld, "Date Picker")
        End If
        ' On every click the pane's visibility follows the toggle's checked state.
        calendarpane.Visible = btncalendarshow.Checked
    End Sub

    ''' <summary>
    ''' Checking Reading Layout highlights the selected cell at once; unchecking clears it.
    ''' </summary>
    Private Sub btnreadinglayout_Click(sender As Object, e As RibbonControlEventArgs) Handles btnreadinglayout.Click
        If btnreadinglayout.Checked Then
            ' Passes the current selection so the highlight applies at once.
            Globals.ThisAddIn.show_reading_layout(Globals.ThisAddIn.Application.ActiveWindow.Selection)
        Else
            Globals.ThisAddIn.clear_reading_layout()
        End If
    End Sub

    Private Sub btnbackup_Click(sender As Object, e As RibbonControlEventArgs) Handles btnbackup.Click
        ' Follows the same pattern as the cell colour handler: errors are ignored and the modal
        ' form is disposed after it closes.
        On Error Resume Next
        Dim bak As New frmbackup
        bak.ShowDialog()
        bak.Dispose()
    End Sub
End Class
