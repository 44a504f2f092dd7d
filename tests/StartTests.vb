Public Class StartTests
    Private Shared ReadOnly Property Timer1 As Timer
        Get
            Return CType(Ribbon.GetType().GetProperty("Timer1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Ribbon), Timer)
        End Get
    End Property

    <Fact>
    Public Sub AddInStartsInsideItsTrialWithTheRibbonOn()
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\DCMT", False)
        Restart()
        Assert.Equal("DOSE", Ribbon.Tabs.Single().Label)
        Assert.Equal(0, Ribbon.reg_count_finished)
        Assert.Equal(0, Ribbon.reg_completed)
        Assert.True(Timer1.Enabled)
        Assert.True(Control("btnchangecase").Enabled)
    End Sub
End Class
