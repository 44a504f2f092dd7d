' Stores three backup-mode choices as values under HKEY_CURRENT_USER\Software\BCK. Load reads them
' into the radio buttons, and OK writes them back. When the once-only mode is chosen, OK also
' saves the active workbook at once under a timestamped name.
Imports Microsoft.Win32.Registry
Public Class frmbackup

    Private Sub btncancel_Click(sender As Object, e As EventArgs) Handles btncancel.Click

        Me.Close()

    End Sub

    Private Sub frmbackup_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' Any registry or conversion failure moves on to the next line, so a bad stored value
        ' leaves that button in its designer state.
        On Error Resume Next
        My.Computer.Registry.CurrentUser.CreateSubKey("Software" & "\" & "BCK").Close()


        Dim regkey As Microsoft.Win32.RegistryKey
        Dim regsubkey As Microsoft.Win32.RegistryKey

        regkey = Microsoft.Win32.Registry.CurrentUser
        regsubkey = regkey.OpenSubKey("Software" & "\" & "BCK", True)

        If regsubkey IsNot Nothing Then
            ' A missing value gives the default passed here, so a fresh key shows backup off.
            ' Values stored by OK come back as text and are converted to Boolean.
            Me.roff.Checked = My.Computer.Registry.GetValue("HKEY_CURRENT_USER" & "\" & "Software" & "\" & "BCK", "BKUPOFF", (True))
            Me.ralwaysbackup.Checked = My.Computer.Registry.GetValue("HKEY_CURRENT_USER" & "\" & "Software" & "\" & "BCK", "BKUPALLALWAYS", (False))
            Me.rbackuponce.Checked = My.Computer.Registry.GetValue("HKEY_CURRENT_USER" & "\" & "Software" & "\" & "BCK", "BKUPONCEONLY", (False))
            regsubkey.Close()
        End If

    End Sub

    Private Sub btnok_Click(sender As Object, e As EventArgs) Handles btnok.Click
        On Error Resume Next
        My.Computer.Registry.CurrentUser.CreateSubKey("Software" & "\" & "BCK").Close()
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER" & "\" & "Software" & "\" & "BCK", "BKUPALLALWAYS", Me.ralwaysbackup.Checked)
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER" & "\" & "Software" & "\" & "BCK", "BKUPONCEONLY", Me.rbackuponce.Checked)
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER" & "\" & "Software" & "\" & "BCK", "BKUPOFF", Me.roff.Checked)

        If Me.rbackuponce.Checked = True Then
            ' An empty path means the workbook was never saved, so there is no folder to write the
            ' copy into.
            If Globals.ThisAddIn.Application.ActiveWorkbook.Path <> "" Then
                Dim objfso As Object
                objfso = CreateObject("scripting.filesystemobject")
                ' The base name drops the extension, so Report.xlsx becomes "Report" plus a space,
                ' the day, short month, year, a space and the HHmmss time.
                Dim filenam As String = objfso.getbasename(Globals.ThisAddIn.Application.ActiveWorkbook.Name) & " " & Format(Now(), "ddMMMyyyy HHmmss")
                ' SaveAs keeps the original file format. Afterwards Excel treats the timestamped
                ' copy as the open workbook.
                Globals.ThisAddIn.Application.ActiveWorkbook.SaveAs(Globals.ThisAddIn.Application.ActiveWorkbook.Path & "\" & filenam, Globals.ThisAddIn.Application.ActiveWorkbook.FileFormat)
            End If
        End If
        Me.Close()
    End Sub
End Class
