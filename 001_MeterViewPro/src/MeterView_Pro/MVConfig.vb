' Sets up the main configuration form's tooltips, handles its menu commands (serial setup screen,
' loading a saved config file, exit), and reads or writes the whole meter configuration. Both the
' file load and the meter read fill the shared ActiveData2 table. They then rebuild the screen by
' calling check_meter_type_from_file, fix_dependencies, fix_non_used_values, build_panels,
' init_cbo and place_all, in that order. Sending first reads the meter's password registers and
' only calls send_all_data directly when all three are "0". Connection state is held in shared
' flags such as MeterConnected, ComPortReady and ErrorAction, and the menu and button handlers
' check and reset them.
Option Explicit On

Namespace MeterView_Pro
Partial Public Class MVConfig         '(Main Config form)
    Inherits System.Windows.Forms.Form

#Region "ToolTips"

    'This handels the tooltip for all config items.
    Public Sub set_config_tooltip()
        Dim i As Integer
        Dim DataIndex As Integer
        Dim StrName As String
        Dim DataVal As Integer
        ' The loop runs from 0 to MaxDataRegisters inclusive. i indexes ActiveData2, and
        ' get_data_frame_from_array_index maps it to the matching ActiveTemplate2 entry.
        For i = 0 To MaxDataRegisters
            DataIndex = get_data_frame_from_array_index(i) 'used in early firmware check
            ' A tooltip is set only when the template has non-empty tooltip text and its RegMap
            ' bits overlap the current RegMapRev, so registers outside this firmware's map get
            ' none.
            If ActiveTemplate2(DataIndex).ToolTip <> "" And (RegMapRev And ActiveTemplate2(DataIndex).RegMap) <> 0 Then
                StrName = ActiveData2(i).Name
                If InStr(StrName, "Array R") <> 0 Then
                    ' Relay names carry a one-digit relay number at character 8. For example,
                    ' "Array R3 SetP" gives Mid(...,8,1) = "3", so DataVal = 2 (zero-based), and
                    ' Mid(...,10) = "SetP" picks the case below.
                    DataVal = CByte(Mid(StrName, 8, 1)) - 1
                    ' Relays at or above RelayCount have no controls on this meter, so they are
                    ' skipped.
                    If DataVal < RelayCount Then
                        StrName = Mid(StrName, 10)
                        Select Case StrName
                            ' One "Mode" register covers the five assignment, action, loop-break
                            ' and fail-safe controls of that relay.
                            Case "Mode"
                                ttpConfig.SetToolTip(cboRelAssign(DataVal), "Set Relay " & DataVal + 1 & " Assignment")
                                ttpConfig.SetToolTip(cboRelAction(DataVal), "Set Relay " & DataVal + 1 & " Action")
                                ttpConfig.SetToolTip(cboInBreak(DataVal), "Select Relay " & DataVal + 1 & " loop-break option")
                                ttpConfig.SetToolTip(radFSOn(DataVal), "Turn Relay " & DataVal + 1 & " Fail Safe On")
                                ttpConfig.SetToolTip(radFSOff(DataVal), "Turn Relay " & DataVal + 1 & " Fail Safe Off")
                            Case "SetP"
                                ' Set and reset point text boxes accept feet and inch values as
                                ' two comma-separated numbers, so the tooltip says so.
                                ttpConfig.SetToolTip(txtSetPoint(DataVal), "Assign a Relay " & DataVal + 1 & " Set point" & vbCrLf & "Use comma as separator for feet & inch values.")
                            Case "ResetP"
                                ttpConfig.SetToolTip(txtResetPoint(DataVal), "Assign a Relay " & DataVal + 1 & " Reset point" & vbCrLf & "Use comma as separator for feet & inch values.")
                            Case "OnDelay"
                                ttpConfig.SetToolTip(txtOnDelay(DataVal), "Enter Relay " & DataVal + 1 & " On Delay time")
                            Case "OffDelay"
                                ttpConfig.SetToolTip(txtOffDelay(DataVal), "Enter Relay " & DataVal + 1 & " Off Delay time")
                            Case "Sample"
                                ttpConfig.SetToolTip(txtSample(DataVal), "Enter Relay " & DataVal + 1 & " Sample time")
                        End Select
                    End If
                ElseIf InStr(StrName, "Array F") <> 0 Then
                    ' For function keys, inputs and outputs, the zero-based index comes from
                    ' get_value_in_name(i), not from a fixed character position.
                    DataVal = get_value_in_name(i)
                    ttpConfig.SetToolTip(cboFKey(DataVal), "Assign Function Key " & DataVal + 1)
                ElseIf InStr(StrName, "Array I") <> 0 Then
                    DataVal = get_value_in_name(i)
                    ' Digital inputs and outputs are limited to DigIOCount, so controls beyond the
                    ' fitted I/O get no tooltip.
                    If DataVal < DigIOCount Then
                        ttpConfig.SetToolTip(cboDigIn(DataVal), "Assign Digital Input " & DataVal + 1)
                    End If
                ElseIf InStr(StrName, "Array O") <> 0 Then
                    DataVal = get_value_in_name(i)
                    If DataVal < DigIOCount Then
                        ttpConfig.SetToolTip(cboDigOut(DataVal), "Assign Digital Output " & DataVal + 1)
                    End If
                Else
                    ' Any other register uses its template's own display control and tooltip text
                    ' unchanged.
                    ttpConfig.SetToolTip(ActiveTemplate2(DataIndex).DispObj, ActiveTemplate2(DataIndex).ToolTip)
                End If
            End If
        Next i

        ' The following loops set fixed tooltips for all 20 scaling sets, 16 scan PVs, 4
        ' math/filter sets and 8 relay/output toggles, without the RegMapRev check. Each control
        ' array must therefore have at least that many elements.
        For i = 0 To 19
            ' The grid columns carry their own ToolTipText rather than going through ttpConfig.
            dgvScale(i).Columns(0).ToolTipText = "Enter the values for Input Linearization points"
            dgvScale(i).Columns(1).ToolTipText = "Enter the values for Display Linearization points" & vbCrLf & "Use comma as separator for feet & inch values."
            ttpConfig.SetToolTip(cboScaleCount(i), "Select number of Linearization points")
            ttpConfig.SetToolTip(txtTag(i), "Enter data tag text")
            ttpConfig.SetToolTip(txtUnit(i), "Enter data units text")
            ttpConfig.SetToolTip(txtTag(i), "Enter data tag text")
            ttpConfig.SetToolTip(cboDispForm(i), "Select display format")
            ttpConfig.SetToolTip(cboDispDP(i), "Select display decimal point")
            ttpConfig.SetToolTip(cboFloatDP(i), "Select float decimal point")
            ttpConfig.SetToolTip(cboFunction(i), "Select function type (e.g. Linear)")
            ttpConfig.SetToolTip(txtExponent(i), "Enter your Exponent")
            ttpConfig.SetToolTip(txtDiameter(i), "Enter your RHT function Diameter")
            ttpConfig.SetToolTip(txtLength(i), "Enter your RHT function Length")
            ttpConfig.SetToolTip(chkInchCm(i), "Selecty inch or cm mode")
        Next i

        For i = 0 To 15
            ttpConfig.SetToolTip(chkPVEnable(i), "Select PV enable / disable")
            ttpConfig.SetToolTip(cboSlaveID(i), "Select slave device Modbus ID")
            ttpConfig.SetToolTip(cboFunCode(i), "Select Modbus function code")
            ttpConfig.SetToolTip(txtSlaveReg(i), "Enter Modbus slave register")
            ttpConfig.SetToolTip(chk56Reg(i), "Select slave register 5 or 6 digit format")
            ttpConfig.SetToolTip(cboScanDataType(i), "Select scan data type")
            ttpConfig.SetToolTip(radBinary(i), "Select binary data format")
            ttpConfig.SetToolTip(radBCD(i), "Select BCD data format")
            ttpConfig.SetToolTip(radSigned(i), "Select signed data format")
            ttpConfig.SetToolTip(radUnsigned(i), "Select unsigned data format")
            ttpConfig.SetToolTip(cboScanByteOrder(i), "Select scan byte order")
        Next i

        For i = 0 To 3
            ttpConfig.SetToolTip(txtFilterValue(i), "Set noise filter value")
            ttpConfig.SetToolTip(txtBypass(i), "Set filter bypass value")
            ttpConfig.SetToolTip(txtCutoff(i), "Set cutoff value")
            ttpConfig.SetToolTip(txtAdder(i), "Enter Constant Adder value")
            ttpConfig.SetToolTip(txtFactor(i), "Enter Constant Factor value")
            ttpConfig.SetToolTip(cboMathF1(i), "Select first math function")
            ttpConfig.SetToolTip(cboMathF1Src1(i), "Select first PV for calculation")
            ttpConfig.SetToolTip(cboMathF1Src2(i), "Select second PV for calculation")
            ttpConfig.SetToolTip(cboMathF2(i), "Select second math function")
            ttpConfig.SetToolTip(cboMathF2Src1(i), "Select first PV for calculation")
            ttpConfig.SetToolTip(cboMathF2Src2(i), "Select second PV for calculation")
        Next i

        ttpConfig.SetToolTip(cboMeterMode, "Select meter scan mode")
        ttpConfig.SetToolTip(txtMBSPollTime, "Enter meter Modbus scan poll time")
        ttpConfig.SetToolTip(txtMBSResponseTime, "Enter meter Modbus response time")
        ttpConfig.SetToolTip(txtDisplayRate, "Enter meter display scan time")
        ttpConfig.SetToolTip(radAutoScan, "Select display auto scan")
        ttpConfig.SetToolTip(radManualScan, "Select display manual scan")
        ttpConfig.SetToolTip(radStopAlarm, "Select display stop on alarm")
        ttpConfig.SetToolTip(radGoAlarm, "Select display go on alarm")
        ttpConfig.SetToolTip(butForceAuto, "Set meter for automatic operation")
        ttpConfig.SetToolTip(butForceManual, "Set meter for manual operation")
        ttpConfig.SetToolTip(txtManAout, "Enter a value to simulate an analog output")

        For i = 0 To 7
            ttpConfig.SetToolTip(radRelayOnOff(i), "Toggle Relay " & i + 1 & " On or Off")
            ttpConfig.SetToolTip(radDOOnOff(i), "Toggle Digital Out " & i + 1 & " On or Off")
        Next i

        ttpConfig.SetToolTip(butGetMeterData, "Read your current meter settings")
        ttpConfig.SetToolTip(butSendMeterData, "Write new settings to your meter")
        ttpConfig.SetToolTip(butExit, "Exit the program")

    End Sub

#End Region

#Region "Menu Actions"

    ''' <summary>
    ''' CommCheckisOpen keeps a second click from reopening the serial screen while it is already
    ''' open. The OK button is enabled only when the port is ready and check_meter_connection
    ''' succeeds; every other path shows red "No Connection".
    ''' </summary>
    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click
        If CommCheckisOpen = False Then
            CommCheckisOpen = True
            setup_serial_screen()
            If ComPortReady = True Then
                If SerialSupport.check_meter_connection = True Then
                    SerialSupport.butOK.Enabled = True
                    SerialSupport.panConnectDot.BackColor = Color.Green
                    SerialSupport.lblConnectStatus.Text = "Connected"
                Else
                    SerialSupport.butOK.Enabled = False
                    SerialSupport.panConnectDot.BackColor = Color.Red
                    SerialSupport.lblConnectStatus.Text = "No Connection"
                End If
            Else
                SerialSupport.butOK.Enabled = False
                SerialSupport.panConnectDot.BackColor = Color.Red
                SerialSupport.lblConnectStatus.Text = "No Connection"
            End If
            SerialSupport.Visible = True
            SerialSupport.Enabled = True
        End If

    End Sub

    Private Sub ReadConfigFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReadConfigFileToolStripMenuItem.Click
        Dim BytesUsed As Integer
        Dim MemReg As Integer
        Dim j As Integer
        Dim loadFailed As Boolean = True
        Dim LastSlashPos As Integer
        Dim ShortFileName As String
        Dim e2 As Exception
        Dim e3 As Exception
        Dim EndIndex As Integer

        MVStartup.OpenFileDialog1.Title = "Read Meter Config File"
        ' The dialog starts in the "Meter Data" folder under the application directory and
        ' preselects the last file used.
        MVStartup.OpenFileDialog1.InitialDirectory = Application.StartupPath & "\Meter Data"
        MVStartup.OpenFileDialog1.Filter = MVPAppName & " files (*.MVP)|*.MVP|All files (*.*)|*.*"
        MVStartup.OpenFileDialog1.FilterIndex = 1
        MVStartup.OpenFileDialog1.RestoreDirectory = True
        MVStartup.OpenFileDialog1.FileName = MVStartupState.LastFile
        If MVStartup.OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Try
                ' File layout: one Integer EndIndex, then records read one by one into the spare
                ' DummyIndex slot. The loop is inclusive, so EndIndex = 9 means 10 records are
                ' read.
                FileOpen(2, MVStartup.OpenFileDialog1.FileName, OpenMode.Binary)
                FileGet(2, EndIndex)
                For BytesUsed = 0 To EndIndex
                    FileGet(2, ActiveData2(DummyIndex))
                    MemReg = ActiveData2(DummyIndex).Register
                    'recalculate array display
                    If ActiveData2(DummyIndex).ReadWrite <> READ_WRITE.RW_WRITEONLY Then
                        ' The scan covers indices 0 to TotalDataRegisters - 1.
                        For j = 0 To TotalDataRegisters - 1
                            If ActiveData2(j).ReadWrite <> READ_WRITE.RW_WRITEONLY Then
                                If ActiveData2(j).Register = MemReg Then
                                    ActiveData2(j).Register = ActiveData2(DummyIndex).Register
                                    ActiveData2(j).Name = ActiveData2(DummyIndex).Name
                                    ActiveData2(j).ReadWrite = ActiveData2(DummyIndex).ReadWrite
                                    ActiveData2(j).ArraySize = ActiveData2(DummyIndex).ArraySize
                                    ActiveData2(j).DataFormat = ActiveData2(DummyIndex).DataFormat
                                    ActiveData2(j).StrValue = ActiveData2(DummyIndex).StrValue
                                End If
                            End If
                        Next j
                    End If
                Next BytesUsed
                FileClose(2)
                ' loadFailed is cleared only after every record was read and the file closed.
                loadFailed = False
            Catch e2
                ' An error whose message contains "read beyond" (running past the end of the file)
                ' still counts as a good load. The records read before it stay in ActiveData2. Any
                ' other error reports a read failure and clears the file name box.
                If InStr(e2.Message, "read beyond") <> 0 Then
                    loadFailed = False
                Else
                    frmActStat.action_status("Config File Read Error", 0)
                    txtConfigStatus.Text = "Config File Read Error"
                    txtDataFileName.Text = ""
                End If
                ' The file may already be closed or never opened here, so the second close is
                ' wrapped to swallow its error.
                Try
                    FileClose(2)
                Catch e3
                End Try
            End Try
            If loadFailed = False Then
                ' LastFile is saved before the meter-type check, so a file rejected below is still
                ' preselected next time.
                MVStartupState.LastFile = MVStartup.OpenFileDialog1.FileName
                ShortFileName = MVStartup.OpenFileDialog1.FileName
                LastSlashPos = ShortFileName.LastIndexOf("\")
                ' LastIndexOf is zero-based and Mid is one-based, hence +2. For "C:\Data\a.MVP",
                ' the slash is at 7 and Mid from 9 gives "a.MVP". With no slash, -1 + 2 = 1 keeps
                ' the whole name.
                ShortFileName = Mid(ShortFileName, LastSlashPos + 2)

                ' The panels are rebuilt only when the loaded data fits the selected meter type;
                ' otherwise the data stays in ActiveData2 but the screen is not refreshed.
                If check_meter_type_from_file() Then
                    fix_dependencies()
                    fix_non_used_values()
                    build_panels()
                    init_cbo()
                    place_all()
                    frmActStat.action_status("Meter data loaded from file - " & ShortFileName, 200)
                    txtConfigStatus.Text = "Meter data loaded from file"
                    txtDataFileName.Text = "Data from file - " & ShortFileName
                Else
                    frmActStat.action_status("Error - Meter does not match selected meter type", 200)
                    txtConfigStatus.Text = "Error - Meter does not match selected meter type"
                    txtDataFileName.Text = ""
                End If
            End If

        End If
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click

        ' The startup state is written back as a binary record to the startup file named in
        ' settings. End then stops the program at once.
        FileOpen(4, Application.StartupPath & "\\" & My.Settings.Startup_ini, OpenMode.Binary)
        FilePut(4, MVStartupState)
        FileClose(4)
        End
    End Sub

#End Region

#Region "Send and Receive all"

    Public Sub butGetMeterData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butGetMeterData.Click
        'make sure things are on..
        If SerialSupport.test_port = False Then Exit Sub
        If MeterConnected = False Then
            frmActStat.action_status("Error - PC serial port is closed", 0)
            txtConfigStatus.Text = "Error - PC serial port is closed"
            ' Both flags are forced to False so later actions also see the port as unavailable.
            MeterConnected = False
            ComPortReady = False
            Exit Sub
        End If
        Dim RV As String
        Dim MType As MVStartup.CHK_MTYPE
        ' After a factory-defaults command, this waits for the running GPDelay to count down,
        ' pumping DoEvents so the UI stays live. It then starts a new delay for
        ' WF_METER_RESET_DONE before verifying the meter.
        If MVPFactDefsCmd Then
            frmActStat.action_status("Please wait for meter reset", 60000)
            txtConfigStatus.Text = "Please wait for meter reset"
            Do Until GPDelay = 0
                Application.DoEvents()
            Loop
            start_GPDelay(WF_METER_RESET_DONE)
        End If
        'First check meter type
        MType = MVStartup.verify_meter_type()
        ' Data is read only when verify_meter_type returns METER_OK. I/O and type mismatches ask
        ' for a restart, and any other result only updates the status box.
        If MType = MVStartup.CHK_MTYPE.METER_OK Then
            frmActStat.action_status("Loading meter data - Please wait", 12000)
            txtConfigStatus.Text = "Loading meter data - Please wait"

            ' The read is retried until get_meter_all returns "Ok". After each failure close_retry
            ' handles the message, and the loop ends without a screen rebuild if ErrorAction
            ' becomes EA_CLOSE.
            Do
                RV = MVStartup.get_meter_all()
                If RV = "Ok" Then Exit Do
                frmActStat.close_retry(RV)
                If ErrorAction = ERROR_ACTION.EA_CLOSE Then Exit Sub
            Loop

            frmActStat.action_status("Loading meter data  -  Complete", 100)
            txtConfigStatus.Text = "Data loaded from meter"
            txtDataFileName.Text = "Data from Meter"

            ' The same rebuild sequence as the file load runs after a good meter read.
            If check_meter_type_from_file() Then
                fix_dependencies()
                fix_non_used_values()
                build_panels()
                init_cbo()
                place_all()

            Else
                frmActStat.action_status("Error - Meter does not match selected meter type", 0)
                txtConfigStatus.Text = "Error - Meter does not match selected meter type"
                txtDataFileName.Text = ""
            End If

        ElseIf MType = MVStartup.CHK_MTYPE.IO_MISSMATCH Then
            frmActStat.action_status("Meter IO Missmatch - Restart Meter and " & MVPAppName, 0)
            txtConfigStatus.Text = "Meter IO Missmatch - Restart Meter and " & MVPAppName
        ElseIf MType = MVStartup.CHK_MTYPE.WRONG_TYPE Then
            txtConfigStatus.Text = "Meter Type Missmatch - Restart Meter and " & MVPAppName
            frmActStat.action_status("Meter Type Missmatch - Restart Meter and " & MVPAppName, 0)
        Else
            txtConfigStatus.Text = "Meter Comm Error on Verify"
        End If

    End Sub

    Private Sub butSendMeterData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSendMeterData.Click
        'make sure we can send date to Meter
        Dim i As Integer
        Dim j As Integer
        Dim RetVal As Integer
        Dim RV As String

        If SerialSupport.test_port = False Then Exit Sub

        ' A click while a send is already in progress is ignored without any message.
        If SerialSupport.SendStatus <> SerialSupport.SEND_STATUS.SS_IDLE Then
            Exit Sub
        End If

        If MeterConnected = False Then
            frmActStat.action_status("Error - PC serial port is closed", 0)
            txtConfigStatus.Text = "Error - PC serial port is closed"
            MeterConnected = False
            ComPortReady = False
            Exit Sub
        End If

        ' The password flag and debug counters are reset before any traffic for this send.
        SendDataPWFlag = 1
        dbgNumRequests = 0
        dbgBytesSent = 0

        txtConfigStatus.Text = "Checking Passwords"
        frmActStat.action_status("Checking Passwords", 100)
        Do
            ' Block 5 is read, starting at PassWord1, with the same retry-until-"Ok" or EA_CLOSE
            ' pattern as the other transfers.
            RV = MVStartup.get_block_data(5, "PassWord1")
            If RV = "Ok" Then Exit Do
            frmActStat.close_retry(RV)
            If ErrorAction = ERROR_ACTION.EA_CLOSE Then Exit Sub
        Loop

        ' The three entries starting at PassWord1's index are checked. Any value other than "0"
        ' shows the password form and leaves the send to it; only when all are "0" is
        ' send_all_data called directly here.
        i = get_data_array_index("PassWord1")
        RetVal = 0
        For j = 0 To 2
            If ActiveData2(i + j).StrValue <> "0" Then
                RetVal = -1
                MVPassword.Visible = True
            End If
        Next j

        If RetVal = 0 Then send_all_data()

    End Sub

    ''' <summary>
    ''' Sends the whole configuration. Also run by MVPassword once the password matches.
    ''' </summary>
    Public Sub send_all_data()
        Dim RV As String

        ' send_meter_all is retried until it returns "Ok". If ErrorAction becomes EA_CLOSE, the
        ' method exits without the completion status.
        Do
            RV = MVStartup.send_meter_all()
            If RV = "Ok" Then Exit Do
            frmActStat.close_retry(RV)
            If ErrorAction = ERROR_ACTION.EA_CLOSE Then Exit Sub
        Loop

        frmActStat.action_status("Sending meter data  -  Complete", 100)
        txtConfigStatus.Text = "Send Complete"
    End Sub

#End Region


End Class
End Namespace
