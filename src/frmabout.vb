''' <summary>
''' Help > About: the add-in's title and version, read from the assembly.
''' </summary>
Public Class frmabout

    Private Sub frmabout_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' My.Application.Info reads the host's program; the add-in's own assembly is read instead.
        Dim info As New ApplicationServices.AssemblyInfo(GetType(frmabout).Assembly)
        lbltitle.Text = info.Title
        lblversion.Text = "Version " & info.Version.ToString()
    End Sub

    Private Sub btnok_Click(sender As Object, e As EventArgs) Handles btnok.Click
        Me.Close()
    End Sub
End Class
