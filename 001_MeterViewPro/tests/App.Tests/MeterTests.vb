''' <summary>
''' The jobs that talk to the meter, against the stand-in meter.
''' </summary>
Public Class MeterTests
    Implements IClassFixture(Of StandInMeter)

    ''' <summary>
    ''' This is the class fixture that all tests here share. Most tests use StandInMeter.Port; two
    ''' tests start and stop their own lines through it.
    ''' </summary>
    Private ReadOnly meter As StandInMeter

    ''' <summary>
    ''' xUnit passes in the single StandInMeter created for this class.
    ''' </summary>
    Public Sub New(ByVal meter As StandInMeter)
        Me.meter = meter
    End Sub

    ''' <summary>
    ''' Opens the port named in the start-up state, closing it first, as the Connection dialog does.
    ''' </summary>
    Private Shared Sub reopen_port()
        ' The port is closed first so open_port opens it again with the name now held in
        ' MVStartupState.
        If SerialSupport.MeterPort.IsOpen Then SerialSupport.MeterPort.Close()
        SerialSupport.open_port()
    End Sub

    ''' <summary>
    ''' Configure with the meter connected, as the start-up form's button does.
    ''' </summary>
    Private Shared Sub configure_online()
        ' Type index 0 is the type the meter on StandInMeter.Port reports as its own, as
        ' Meter_type_is_identified checks.
        set_cbo_index(MVStartup.cboMeterType, 0)
        MVStartupState.SerPort = StandInMeter.Port
        ' StandInMeter answers at address 246. Other tests switch to 17 to get no answer.
        MVStartupState.MeterAddr = 246
        reopen_port()
        ' The port must be ready before Configure is clicked, and the click must leave
        ' MeterConnected set.
        Assert.True(ComPortReady)
        Ui.click(MVStartup.cmdConfig)
        Assert.True(MeterConnected)
    End Sub

    ''' <summary>
    ''' Monitor with the meter on that port, as the start-up form's button does.
    ''' </summary>
    Private Shared Sub monitor_online(ByVal port As String)
        ' Unlike configure_online, this takes the port, so a test can monitor on a line it stops
        ' and restarts.
        set_cbo_index(MVStartup.cboMeterType, 0)
        MVStartupState.SerPort = port
        MVStartupState.MeterAddr = 246
        reopen_port()
        Ui.click(MVStartup.cmdMonitor)
        Assert.True(MVMonitor.Visible)
    End Sub

    <Fact>
    Public Sub Meter_type_is_identified()
        Ui.Run(Sub()
                   configure_online()
                   ' With CommLog:On the exchange is logged.
                   Dim commLog = Ui.StartupFile("DbgCommLog " & Format(Now.Date, "MMddyy") & ".txt")
                   IO.File.Delete(commLog)
                   ' Logging is on only for the one verify call, which keeps other tests from
                   ' writing to the log.
                   CommLogFlag = True
                   Assert.Equal(MVStartup.CHK_MTYPE.METER_OK, MVStartup.verify_meter_type())
                   CommLogFlag = False
                   Assert.Contains(IO.File.ReadAllLines(commLog), Function(line) line.Contains("Xmit  ") And line.Contains("-- F6 3 0 5C 0 3 "))
                   ' A successful check also fills IntMeterType and the software ID box from the
                   ' reply.
                   Assert.Equal("6080", ActiveData2(Ui.data_index("IntMeterType")).StrValue)
                   Assert.Equal("SFTPD6", MVConfig.txtSfwrID.Text)
                   ' The same meter with type index 1 chosen must give WRONG_TYPE. Index 0 is set
                   ' back because the other tests expect it.
                   set_cbo_index(MVStartup.cboMeterType, 1)
                   Assert.Equal(MVStartup.CHK_MTYPE.WRONG_TYPE, MVStartup.verify_meter_type())
                   set_cbo_index(MVStartup.cboMeterType, 0)
                   MVConfig.Visible = False
               End Sub)
    End Sub

    <Fact>
    Public Sub Sent_value_is_read_back()
        Ui.Run(Sub()
                   configure_online()
                   Dim filter = Ui.data_index("FilterValue")
                   ActiveData2(filter).StrValue = "42"
                   ' Relay 4's channel choice goes out through the composite entries.
                   Dim multiSource = Ui.data_index("Relay Multi Source") + 3
                   ActiveData2(multiSource).StrValue = "5"
                   Ui.click(MVConfig.butSendMeterData)
                   Assert.Equal("Send Complete", MVConfig.txtConfigStatus.Text)
                   ' The local values are changed after the send, so Get Meter Data must return 42
                   ' and 5 from the meter.
                   ActiveData2(filter).StrValue = "7"
                   ActiveData2(multiSource).StrValue = "0"
                   Ui.click(MVConfig.butGetMeterData)
                   Assert.Equal("Data loaded from meter", MVConfig.txtConfigStatus.Text)
                   Assert.Equal("42", ActiveData2(filter).StrValue)
                   Assert.Equal("5", ActiveData2(multiSource).StrValue)
                   MVConfig.Visible = False
               End Sub)
    End Sub

    <Fact>
    Public Sub Analog_output_points_may_not_hold_the_same_value()
        Ui.Run(Sub()
                   configure_online()
                   ' 4.5 mA at output 1 beside 4.000 mA at output 2 is no clash.
                   ActiveData2(Ui.data_index("AoutOutput_2")).StrValue = "4000"
                   MVConfig.txtAoutOutput_1.Text = "4.5"
                   StandInMeter.invoke(MVConfig, "txtAoutOutput_1_Leave", EventArgs.Empty)
                   ' Typed milliamps are stored times 1000, so 4.5 becomes 4500. That is not equal
                   ' to output 2's 4000, so it is accepted.
                   Assert.Equal("4500", ActiveData2(Ui.data_index("AoutOutput_1")).StrValue)
                   ' A clash on channel 3 puts its own last value back.
                   ActiveData2(Ui.data_index("CH3 AoutOutput_2")).StrValue = "20000"
                   MVConfig.txtCH3AoutOutput_1.Text = "6"
                   StandInMeter.invoke(MVConfig, "txtCH3AoutOutput_1_Leave", EventArgs.Empty)
                   MVConfig.txtCH3AoutOutput_1.Text = "20"
                   StandInMeter.invoke(MVConfig, "txtCH3AoutOutput_1_Leave", EventArgs.Empty)
                   Assert.Equal("Aout Scale error", MVConfig.txtConfigStatus.Text)
                   ' The refused entry is replaced by the last good value, shown with three
                   ' decimals.
                   Assert.Equal("6.000", MVConfig.txtCH3AoutOutput_1.Text)
                   MVConfig.Visible = False
               End Sub)
    End Sub

    <Fact>
    Public Sub Password_on_the_meter_stops_Send_Meter_Data()
        Ui.Run(Sub()
                   configure_online()
                   Dim filter = Ui.data_index("FilterValue")
                   Dim password = Ui.data_index("PassWord1")
                   ActiveData2(password).StrValue = "1234"
                   ' Only the PassWord1 entry is sent, so the meter gets a password before the
                   ' full send is tried.
                   Assert.Equal("Ok", MVStartup.send_block_data(1, "PassWord1"))
                   Try
                       ActiveData2(filter).StrValue = "99"
                       Ui.click(MVConfig.butSendMeterData)
                       ' With a password on the meter, Send Meter Data opens the password window
                       ' instead of sending.
                       Assert.True(MVPassword.Visible)
                       Ui.click(MVConfig.butGetMeterData)
                       ' A read-back that is not 99 shows the blocked send never reached the
                       ' meter.
                       Assert.NotEqual("99", ActiveData2(filter).StrValue)
                       ' With the password the send goes through.
                       ActiveData2(filter).StrValue = "99"
                       MVPassword.txtPassword.Text = "1234"
                       ' The correct password lets the pending send run, and the next read then
                       ' returns 99.
                       Ui.click(MVPassword.butOK)
                       Ui.click(MVConfig.butGetMeterData)
                       Assert.Equal("99", ActiveData2(filter).StrValue)
                   Finally
                       ' The meter's password is cleared again even if an assertion fails, so
                       ' later tests can send.
                       ActiveData2(password).StrValue = "0"
                       MVStartup.send_block_data(1, "PassWord1")
                       MVPassword.Visible = False
                       MVConfig.Visible = False
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub Monitor_poll_shows_values_break_disable_and_relays_and_logs_them()
        Ui.Run(Sub()
                   ' The default log file name holds today's date. It is deleted so the check that
                   ' it was never created means something.
                   MVStartupState.LastLogFile = "USE_DEFAULT"
                   Dim logFile = Ui.StartupFile("Data Log/Panel Meter Config Log " & Format(Now.Date, "MMddyy") & ".csv")
                   IO.File.Delete(logFile)
                   monitor_online(StandInMeter.Port)
                   ' The first poll is taken as done once the first value box shows a number.
                   Assert.True(Ui.wait_for(Function() IsNumeric(BuildPanels.txtDisplayData(0).Text), 20000))
                   ' The stand-in holds PV 15 in break and PV 16 disabled; relay 8 follows PV 8
                   ' (70 to 90), relay 1 follows PV 1 (10 at most 30).
                   Assert.Equal("Break", BuildPanels.txtDisplayData(14).Text)
                   Assert.Equal("Disable", BuildPanels.txtDisplayData(15).Text)
                   Assert.Equal(Color.Red, BuildPanels.panRelayStatus(7).BackColor)
                   Assert.Equal(Color.MediumSeaGreen, BuildPanels.panRelayStatus(0).BackColor)
                   ' Data log, one row a second, to the file chosen by a click on the Log File Name
                   ' box; Cancel keeps the default file.
                   Ui.answer_file_dialog(MVMonitor.LogFileDialog, Nothing)
                   Ui.click(MVMonitor.txtMMLogFileName.TextBox)
                   Assert.Equal("USE_DEFAULT", MVStartupState.LastLogFile)
                   Dim chosen = Ui.StartupFile("Data Log/chosen.csv")
                   IO.File.Delete(chosen)
                   Ui.answer_file_dialog(MVMonitor.LogFileDialog, chosen)
                   Ui.click(MVMonitor.txtMMLogFileName.TextBox)
                   MVMonitor.cboMMLogInterval.SelectedIndex = 0
                   MVMonitor.cboMMLogUnits.SelectedIndex = 0
                   MVMonitor.butMMLogStart.PerformClick()
                   ' The wait is for a last line that starts with today's month, as logged rows
                   ' do. It ends once at least one row has been written to the chosen file.
                   Assert.True(Ui.wait_for(Function() IO.File.Exists(chosen) AndAlso If(IO.File.ReadAllLines(chosen).LastOrDefault(), "").StartsWith(Format(Now.Date, "MM")), 20000))
                   ' Logging went to the chosen file, so the dated default file must not exist.
                   Assert.False(IO.File.Exists(logFile))
                   MVMonitor.butMMLogPause.PerformClick()
                   Assert.Equal("Idle", MVMonitor.lblLogStatus.Text)
                   ' Stop Scan: the next tick shows "Stop" and asks nothing; then to Configure,
                   ' which shows every channel's display decimal point as polled.
                   MVMonitor.StopScanToolStripMenuItem.PerformClick()
                   Assert.True(Ui.wait_for(Function() MVMonitor.lblScanTime.Text = "Stop", 20000))
                   MVMonitor.StartScanToolStripMenuItem.PerformClick()
                   ' Both combos are set to 5 before going to Configure, so the asserted indexes
                   ' must come from the polled decimal points. Panel 2 pairs with PV DispDP + 2
                   ' and panel 17 with Math DispDP + 1.
                   set_cbo_index(BuildPanels.cboDispDP(2), 5)
                   set_cbo_index(BuildPanels.cboDispDP(17), 5)
                   MVMonitor.ToolStripMenuItem3.PerformClick()
                   Assert.True(Ui.wait_for(Function() MVConfig.Visible, 20000))
                   Assert.False(MVMonitor.Visible)
                   Assert.Equal(CInt(ActiveData2(Ui.data_index("PV DispDP") + 2).StrValue), BuildPanels.cboDispDP(2).SelectedIndex)
                   Assert.Equal(CInt(ActiveData2(Ui.data_index("Math DispDP") + 1).StrValue), BuildPanels.cboDispDP(17).SelectedIndex)
                   MVConfig.Visible = False
               End Sub)
    End Sub

    <Fact>
    Public Sub Configure_clicked_during_a_failing_poll_is_carried_out()
        Ui.Run(Sub()
                   MVConfig.Visible = False
                   monitor_online(StandInMeter.Port)
                   ' The meter stops answering; Configure is clicked while a poll waits for it.
                   CurrentMeterAddr = 17
                   ' Every 20 ms the timer checks UpdateBusy. On the first tick that finds a poll
                   ' in progress, it stops itself and clicks Configure, so the click lands
                   ' mid-poll.
                   Dim clicker As New Windows.Forms.Timer With {.Interval = 20}
                   AddHandler clicker.Tick, Sub()
                                                If MVMonitor.UpdateBusy Then
                                                    clicker.Stop()
                                                    MVMonitor.ToolStripMenuItem3.PerformClick()
                                                End If
                                            End Sub
                   clicker.Start()
                   Try
                       ' The wait is longer than elsewhere to give the failing poll time to end
                       ' before Configure can open.
                       Assert.True(Ui.wait_for(Function() MVConfig.Visible, 30000))
                   Finally
                       clicker.Stop()
                       ' The address is put back in the Finally block so later tests reach the
                       ' meter even if the wait fails.
                       CurrentMeterAddr = 246
                   End Try
                   Assert.False(MVMonitor.Visible)
                   MVConfig.Visible = False
               End Sub)
    End Sub

    <Fact>
    Public Sub Check_Connection_finds_the_meter_at_its_address_only()
        Ui.Run(Sub()
                   ' Meter ID (132) is in the serial group, which the PD6080's mask leaves out, so
                   ' only with another type chosen does Check Connection ask the meter.
                   set_cbo_index(MVStartup.cboMeterType, 1)
                   ' init_serial is run before the port and ID combos are set, as the Connection
                   ' dialog would have it.
                   SerialSupport.init_serial()
                   SerialSupport.cboComPort.Text = StandInMeter.Port
                   ' Index 245 must find the meter and enable Write to Meter, while index 16 must
                   ' report No Connection.
                   set_cbo_index(SerialSupport.cboMeterID, 245)
                   Ui.click(SerialSupport.butReadMeterSerialSettings)
                   Assert.Equal("Connected", SerialSupport.lblConnectStatus.Text)
                   Assert.True(SerialSupport.butOK.Enabled)
                   set_cbo_index(SerialSupport.cboMeterID, 16)
                   Ui.click(SerialSupport.butReadMeterSerialSettings)
                   Assert.Equal("No Connection", SerialSupport.lblConnectStatus.Text)
                   ' The check is repeated at 245 so that Write to Meter starts from a connected
                   ' state.
                   set_cbo_index(SerialSupport.cboMeterID, 245)
                   Ui.click(SerialSupport.butReadMeterSerialSettings)
                   ' Write to Meter sends the serial settings and Init Comm, saves them and reopens
                   ' the port; Use as Default saves them.
                   IO.File.Delete(Ui.StartupFile("SVStartup.bin"))
                   Ui.click(SerialSupport.butOK)
                   Assert.True(ComPortReady)
                   Dim saved As MVSTART_UP
                   ' The saved record is read back whole as an MVSTART_UP with FileGet on file
                   ' number 9, then checked for the port and address that were written.
                   FileOpen(9, Ui.StartupFile("SVStartup.bin"), OpenMode.Binary)
                   FileGet(9, saved)
                   FileClose(9)
                   Assert.Equal(StandInMeter.Port, saved.SerPort)
                   Assert.Equal(CByte(246), saved.MeterAddr)
                   IO.File.Delete(Ui.StartupFile("SVStartup.bin"))
                   Ui.click(SerialSupport.Button1)
                   Assert.True(IO.File.Exists(Ui.StartupFile("SVStartup.bin")))
                   ' Type index 0 is set back because later tests expect it.
                   set_cbo_index(MVStartup.cboMeterType, 0)
                   frmActStat.action_stat_close()
               End Sub)
    End Sub

    <Fact>
    Public Sub Force_manual_with_relay_and_output_switched_by_hand_then_auto()
        Ui.Run(Sub()
                   configure_online()
                   Dim manual = Ui.data_index("ManualState")
                   ' The first Force Manual click comes before the relay and output radios are
                   ' used.
                   Ui.click(MVConfig.butForceManual)
                   ' Relay 1 on and off again, digital output 2 on; Force manual sends them (54..69).
                   Ui.click(BuildPanels.radRelayOnOff(0))
                   Ui.click(BuildPanels.radDOOnOff(1))
                   Assert.True(BuildPanels.radRelayOnOff(0).Checked And BuildPanels.radDOOnOff(1).Checked)
                   ' Clicking relay 1's radio again turns it off. The meter should then get relay
                   ' 1 off and output 2 on.
                   Ui.click(BuildPanels.radRelayOnOff(0))
                   Assert.False(BuildPanels.radRelayOnOff(0).Checked)
                   Ui.click(MVConfig.butForceManual)
                   Dim relays = Ui.data_index("Array M"), outputs = Ui.data_index("Array D")
                   ' A 5 is written into the local copies, so each asserted value must come from
                   ' the meter read.
                   ActiveData2(manual).StrValue = "5"
                   ActiveData2(relays).StrValue = "5"
                   ActiveData2(outputs + 1).StrValue = "5"
                   ' This read must bring back ManualState and the relay and output entries, since
                   ' all three are checked after it. The later read with 1 is checked only for
                   ' ManualState.
                   Assert.Equal("Ok", MVStartup.get_block_data(17, "ManualState"))
                   Assert.Equal("1", ActiveData2(manual).StrValue)
                   Assert.Equal("0", ActiveData2(relays).StrValue)
                   Assert.Equal("1", ActiveData2(outputs + 1).StrValue)
                   Ui.click(MVConfig.butForceAuto)
                   Assert.Equal("Ok", MVStartup.get_block_data(1, "ManualState"))
                   Assert.Equal("0", ActiveData2(manual).StrValue)
                   MVConfig.Visible = False
               End Sub)
    End Sub

    <Fact>
    Public Sub Factory_reset_asks_first_then_reloads_the_meter_defaults()
        Ui.Run(Sub()
                   configure_online()
                   ' The send shows the status window; the question hides it.
                   Dim filter = Ui.data_index("FilterValue")
                   ' A non-zero filter is sent first, so the factory reset has a value to change.
                   ActiveData2(filter).StrValue = "55"
                   Ui.click(MVConfig.butSendMeterData)
                   ' A condition that is never true makes this a plain 300 ms pause.
                   Ui.wait_for(Function() False, 300)
                   Ui.click_when_shown(Function() Ui.question()?.butNo)
                   Ui.click(MVConfig.butSetFactDefs)
                   ' Answering No leaves the status at Send Complete, so nothing was reset or
                   ' reloaded.
                   Assert.Equal("Send Complete", MVConfig.txtConfigStatus.Text)
                   Ui.click_when_shown(Function() Ui.question()?.butYes)
                   Ui.click(MVConfig.butSetFactDefs)
                   ' Answering Yes reloads from the meter, and the filter comes back as 0.
                   Assert.Equal("Data loaded from meter", MVConfig.txtConfigStatus.Text)
                   Assert.Equal("0", ActiveData2(filter).StrValue)
                   MVConfig.Visible = False
               End Sub)
    End Sub

    ''' <summary>
    ''' Clicks the button with the meter not answering (address 17), answers Close to the question,
    ''' then puts the meter's address back.
    ''' </summary>
    Private Shared Sub close_a_failed(ByVal action As Button)
        ' The question is answered with No, which is taken as Close. The click waits until that
        ' answer is given, and the address is then put back to 246.
        CurrentMeterAddr = 17
        Ui.click_when_shown(Function() Ui.question()?.butNo)
        Ui.click(action)
        CurrentMeterAddr = 246
        Assert.Equal(CByte(ERROR_ACTION.EA_CLOSE), ErrorAction)
    End Sub

    <Fact>
    Public Sub Failed_exchange_asks_Retry_or_Close()
        Ui.Run(Sub()
                   configure_online()
                   ' No answer at address 17: Retry, once the meter is back at 246, sends it all.
                   CurrentMeterAddr = 17
                   ' The callback switches the address to 246 as soon as the question appears,
                   ' before Yes is returned, so the retry reaches the meter.
                   Ui.click_when_shown(Function()
                                           If Ui.question() IsNot Nothing Then CurrentMeterAddr = 246
                                           Return Ui.question()?.butYes
                                       End Function)
                   Ui.click(MVConfig.butSendMeterData)
                   Assert.Equal(CByte(ERROR_ACTION.EA_RETRY), ErrorAction)
                   Assert.Equal("Send Complete", MVConfig.txtConfigStatus.Text)
                   ' Close gives the send up.
                   close_a_failed(MVConfig.butSendMeterData)
                   ' After Close the status must not read Send Complete, so the send was given up.
                   Assert.NotEqual("Send Complete", MVConfig.txtConfigStatus.Text)
                   ' Close gives a read up too; once the meter answers, Get Meter Data and the
                   ' Connection dialog's check reach it again.
                   close_a_failed(MVConfig.butGetMeterData)
                   ' A normal Get after a closed read shows the give-up left nothing blocking
                   ' later exchanges.
                   Ui.click(MVConfig.butGetMeterData)
                   Assert.Equal("Data loaded from meter", MVConfig.txtConfigStatus.Text)
                   close_a_failed(MVConfig.butGetMeterData)
                   ' The Connection dialog's check is set up as in
                   ' Check_Connection_finds_the_meter_at_its_address_only and must still connect
                   ' after a failed read.
                   SerialSupport.init_serial()
                   SerialSupport.cboComPort.Text = StandInMeter.Port
                   set_cbo_index(SerialSupport.cboMeterID, 245)
                   Ui.click(SerialSupport.butReadMeterSerialSettings)
                   Assert.Equal("Connected", SerialSupport.lblConnectStatus.Text)
                   MVConfig.Visible = False
               End Sub)
    End Sub

    <Fact>
    Public Sub Meter_that_does_not_answer_ends_in_the_timeout_path()
        Ui.Run(Sub()
                   set_cbo_index(MVStartup.cboMeterType, 0)
                   ' With no answer at 17, the type check must end as NOT_CONNECTED, with the comm
                   ' error left at TIMEOUT.
                   MVStartupState.MeterAddr = 17
                   reopen_port()
                   Try
                       Assert.Equal(MVStartup.CHK_MTYPE.NOT_CONNECTED, MVStartup.verify_meter_type())
                       Assert.Equal(CInt(SerialSupport.COMM_ERROR.TIMEOUT), SerialSupport.CommError)
                   Finally
                       ' The address is restored and the port reopened in the Finally block, so a
                       ' failed assertion does not strand later tests.
                       MVStartupState.MeterAddr = 246
                       reopen_port()
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub Monitor_goes_on_when_the_meter_line_comes_back()
        ' A separate line is started with no options before the test, so stopping it does not
        ' affect StandInMeter.Port.
        meter.start_meter("/dev/ttyUSB_COM_GONE", "")
        Ui.Run(Sub()
                   MVConfig.Visible = False
                   monitor_online("/dev/ttyUSB_COM_GONE")
                   ' The line goes away under the open port, as an unplugged adapter does.
                   meter.stop_meter("/dev/ttyUSB_COM_GONE")
                   ' Once the line is gone, the scan label must change to Disconnected within 30
                   ' seconds.
                   Assert.True(Ui.wait_for(Function() MVMonitor.lblScanTime.Text = "Disconnected", 30000))
                   ' The status window is closed before the line is restarted.
                   frmActStat.action_stat_close()
                   meter.start_meter("/dev/ttyUSB_COM_GONE", "")
                   ' Once the line is back, polling must resume and move the label off
                   ' Disconnected without a new start.
                   Assert.True(Ui.wait_for(Function() MVMonitor.lblScanTime.Text <> "Disconnected", 30000))
                   MVMonitor.ToolStripMenuItem3.PerformClick()
                   Assert.True(Ui.wait_for(Function() MVConfig.Visible, 20000))
                   ' The start-up state and port are moved back to the shared line for the tests
                   ' that follow.
                   MVStartupState.SerPort = StandInMeter.Port
                   reopen_port()
                   MVConfig.Visible = False
               End Sub)
    End Sub

    <Fact>
    Public Sub Reply_with_a_bad_CRC_is_refused()
        ' This line is started with "--noise on", and the test expects its replies to be refused.
        meter.start_meter("/dev/ttyUSB_COM_NOISE", "--noise on")
        Ui.Run(Sub()
                   set_cbo_index(MVStartup.cboMeterType, 0)
                   MVStartupState.SerPort = "/dev/ttyUSB_COM_NOISE"
                   reopen_port()
                   Try
                       ' The spoiled reply is dropped; the exchange ends in the receive timeout
                       ' before a resend is due.
                       Assert.NotEqual(MVStartup.CHK_MTYPE.METER_OK, MVStartup.verify_meter_type())
                       ' A non-zero comm error shows the exchange ended in a failure, not just in
                       ' a wrong type.
                       Assert.NotEqual(0, SerialSupport.CommError)
                   Finally
                       MVStartupState.SerPort = StandInMeter.Port
                       reopen_port()
                   End Try
               End Sub)
    End Sub

End Class
