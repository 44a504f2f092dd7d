''' <summary>
''' Tests the add-in's start-up trial handling, which runs through the registry key
''' HKCU\Software\DCMT. With a clean key, the ribbon works and its timer runs, and each tick writes
''' value "1" in steps of sixty. With a stored value past the trial, start-up reports it, stops the
''' timer and greys the controls. Each test clears or seeds the key before Restart. Timer1 is read
''' by reflection because the ribbon keeps it non-public.
''' </summary>
Public Class StartTests
    Private Shared ReadOnly Property Timer1 As Timer
        Get
            Return CType(Ribbon.GetType().GetProperty("Timer1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Ribbon), Timer)
        End Get
    End Property

    <Fact>
    Public Sub AddInStartsInsideItsTrialWithTheRibbonOn()
        ' Passing False stops the call throwing when the key is absent.
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\DCMT", False)
        Restart()
        Assert.Equal("DOSE", Ribbon.Tabs.Single().Label)
        Assert.Equal(0, Ribbon.reg_count_finished)
        Assert.Equal(0, Ribbon.reg_completed)
        Assert.True(Timer1.Enabled)
        Assert.True(Control("btnchangecase").Enabled)
    End Sub

    <Fact>
    Public Sub TrialTimeGrowsBySixtyEachTick()
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\DCMT", False)
        Restart()
        ' A 20 ms interval brings the first tick well inside the 3-second wait.
        Timer1.Interval = 20
        Dim waited = 0
        While waited < 3000 AndAlso My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\DCMT", "1", Nothing) Is Nothing
            ' A Windows Forms timer only fires from the message loop, so the wait must pump
            ' messages.
            Application.DoEvents()
            Threading.Thread.Sleep(10) : waited += 10
        End While
        Timer1.Enabled = False
        ' Any number of ticks passes, since each adds sixty: two ticks give 120.
        Assert.True(CInt(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\DCMT", "1", Nothing)) Mod 60 = 0)
        Assert.True(CInt(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\DCMT", "1", Nothing)) >= 60)
    End Sub

    <Fact>
    Public Sub PastTheTrialTheStartSaysSoAndGreysTheRibbon()
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\DCMT", "1", 360060)
        Try
            Restart(Ok(Nothing))
            Assert.StartsWith("Thank you for trying", Said.Last())
            Assert.Equal(1, Ribbon.reg_count_finished)
            Assert.False(Timer1.Enabled)
            Assert.False(Control("btnchangecase").Enabled)
            Assert.False(Control("mnuremoverowssheet").Enabled)
            ' The stored value stays unchanged, so nothing counts on past the trial.
            Assert.Equal(360060, CInt(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\DCMT", "1", Nothing)))
        Finally
            ' The key is deleted and the add-in restarted even when an assert fails, so later
            ' tests start inside a fresh trial.
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\DCMT", False)
            Restart()
        End Try
    End Sub
End Class
