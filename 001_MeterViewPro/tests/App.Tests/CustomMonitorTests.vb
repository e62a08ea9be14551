''' <summary>
''' Customise Monitor: custom files saved and loaded back, Clear All and Set Defaults.
''' </summary>
Public Class CustomMonitorTests

    ''' <summary>
    ''' Set Defaults must leave 20 monitored channels, so the saved file and the later reload both
    ''' have a known channel count to compare.
    ''' </summary>
    <Fact>
    Public Sub Saved_custom_file_is_loaded_back()
        Ui.Run(Sub()
                   Ui.configure_offline(0)
                   Dim custom = Ui.StartupFile("Two channels.svc")
                   ' The file is deleted first, so the Exists check after the save shows that this
                   ' save wrote it.
                   IO.File.Delete(custom)
                   Ui.click(MVCustomMon.butSetDefaults)
                   Assert.Equal(20, MonChanCount)
                   ' Giving row 1 a tag means the reload has to bring back a tag as well as the
                   ' channel count.
                   BuildPanels.txtMonTag(1).Text = "Level"
                   Ui.answer_file_dialog(MVCustomMon.diagSaveCustom, custom)
                   Ui.click(MVCustomMon.butSaveCustom)
                   Assert.True(IO.File.Exists(custom))

                   ' After Clear All the test expects no monitored channels and a first item byte
                   ' of 100. This differs from the saved state, so the load below must restore it.
                   Ui.click(MVCustomMon.butClearAll)
                   Assert.Equal(0, MonChanCount)
                   Assert.Equal(CByte(100), MVStartupState.Items(0))
                   Ui.answer_file_dialog(MVCustomMon.diagLoadCustom, custom)
                   Ui.click(MVCustomMon.butLoadCustom)
                   Assert.Equal(20, MonChanCount)
                   Assert.Equal("Level", MVStartupState.Tags(1))
                   ' The name box holds only the file name, not the full start-up folder path that
                   ' the dialog returned.
                   Assert.Equal("Two channels.svc", MVCustomMon.txtCustomFileName.Text)
                   ' The predefined default file is not overwritten.
                   Ui.answer_file_dialog(MVCustomMon.diagSaveCustom, Ui.StartupFile("CustomDef20.svc"))
                   ' The save is answered with the default file's name. The check below passes
                   ' only if no file of that name exists in the start-up folder afterwards.
                   Ui.click(MVCustomMon.butSaveCustom)
                   Assert.False(IO.File.Exists(Ui.StartupFile("CustomDef20.svc")))
                   ' Closing the status window and hiding Configure keeps these forms from being
                   ' left open for the next test.
                   frmActStat.action_stat_close()
                   MVConfig.Visible = False
               End Sub)
    End Sub

    <Fact>
    Public Sub Monitor_row_shows_the_fraction_of_its_own_channel()
        Ui.Run(Sub()
                   Ui.configure_offline(0)
                   ' PV 1 in eighths, PV 5 in sixteenths; the first row monitors PV 5.
                   Dim format = Ui.data_index("PV Display Format")
                   ActiveData2(format).StrValue = "2"
                   ActiveData2(format + 4).StrValue = "1"
                   Ui.click(MVCustomMon.butSetDefaults)
                   ' Index 4 picks PV 5, whose format was set to sixteenths through format + 4, so
                   ' the row must show 16th and not PV 1's eighths.
                   BuildPanels.cboMonItem(0).SelectedIndex = 4
                   Ui.click(MVCustomMon.butOK)
                   ' OK stores the combo index unchanged as the row's item byte.
                   Assert.Equal(CByte(4), MVStartupState.Items(0))
                   Assert.Equal("16th", BuildPanels.lblDisplayFract(0).Text)
                   ' Set restarts the polling of the monitor, which is not shown here.
                   MVMonitor.tmrMonTimer2.Enabled = False
                   MVConfig.Visible = False
               End Sub)
    End Sub

End Class
