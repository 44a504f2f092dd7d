''' <summary>
''' Help > About: the add-in's title and version, read from the assembly.
''' </summary>
Public Class frmabout

    Private Sub frmabout_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lbltitle.Text = My.Application.Info.Title
        lblversion.Text = "Version " & My.Application.Info.Version.ToString()
    End Sub

    Private Sub btnok_Click(sender As Object, e As EventArgs) Handles btnok.Click
        Me.Close()
    End Sub
End Class
