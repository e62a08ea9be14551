''' <summary>
''' The status window and the password window.
''' </summary>
Public Class FormTests

    <Fact>
    Public Sub Timed_status_hides_itself_and_stops_its_timer()
        Ui.Run(Sub()
                   frmActStat.error_status("SVDefinition.ini file not found", 5)
                   Assert.True(frmActStat.Visible)
                   ' AppInit waits on exactly this before it ends the program.
                   Assert.True(Ui.wait_for(Function() Not frmActStat.tmrStatusTime.Enabled, 3000))
                   Assert.False(frmActStat.Visible)
                   frmActStat.action_status("Error - stays", 0)
                   Assert.False(frmActStat.tmrStatusTime.Enabled)
                   Assert.True(frmActStat.Visible)
                   Ui.click(frmActStat.butOK)
                   Assert.False(frmActStat.Visible)
               End Sub)
    End Sub

    <Fact>
    Public Sub Password_must_match_before_the_pending_action_runs()
        Ui.Run(Sub()
                   Ui.configure_offline(0)
                   Dim manual = Ui.data_index("ManualState")
                   ActiveData2(manual).StrValue = "1"
                   ActiveData2(Ui.data_index("PassWord2")).StrValue = "1234"
                   SendDataPWFlag = 3
                   MVPassword.Visible = True
                   MVPassword.txtPassword.Text = "4321"
                   Ui.click(MVPassword.butOK)
                   Assert.Equal("Incorrect password", MVPassword.lblPWStatus.Text)
                   Assert.Equal("1", ActiveData2(manual).StrValue)
                   ' The right one runs Force Auto, which sets the state and tries to send it; with
                   ' no meter the send fails and is given up.
                   MVPassword.txtPassword.Text = "1234"
                   Ui.click_when_shown(Function() Ui.question()?.butNo)
                   Ui.click(MVPassword.butOK)
                   Assert.False(MVPassword.Visible)
                   Assert.Equal("0", ActiveData2(manual).StrValue)
                   MVConfig.Visible = False
               End Sub)
    End Sub

End Class
