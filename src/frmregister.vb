''' <summary>
''' Help > Register: the key is stored as RK, then the ribbon's own check decides whether it fits
''' this machine.
''' </summary>
Public Class frmregister

    Private Sub btnregister_Click(sender As Object, e As EventArgs) Handles btnregister.Click
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\DSE", "RK", txtkey.Text)
        Globals.Ribbons.Ribbon1.check_reg()
        If Globals.Ribbons.Ribbon1.reg_completed = 1 Then
            MsgBox("Thank you for registering FirstExcelAddIn", MsgBoxStyle.Information, "Register")
            Me.Close()
        Else
            MsgBox("The key is not valid for this machine", MsgBoxStyle.Critical, "Register")
        End If
    End Sub

    Private Sub btncancel_Click(sender As Object, e As EventArgs) Handles btncancel.Click
        Me.Close()
    End Sub
End Class
