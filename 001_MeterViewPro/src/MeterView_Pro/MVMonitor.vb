' Polls a meter over the serial link on a timer and shows each chosen channel either as a number
' or as feet, inches and fraction. It also marks each channel as disabled, broken, over range or
' under range. Every read goes through get_monitor_data, which pumps Windows messages while it
' waits, so menu clicks can arrive in the middle of a scan. UpdateBusy marks a scan in progress,
' and GotoConfigFlag holds a request to open the configure screen until the scan ends or fails. A
' second timer appends CSV rows built from the texts now on screen, either on its own interval or
' once after each good scan. Log settings are written back to the startup ini file as soon as they
' change.
Namespace MeterView_Pro
Partial Public Class MVMonitor

    Public MonState As MON_STATES
    ''' <summary>
    ''' Holds the upper byte of the last RelayStatus word. Bit 0 is relay 1, and the log row tests
    ''' one bit per relay from this value.
    ''' </summary>
    Public RforLog As Integer
    ''' <summary>
    ''' Numeric format patterns, filled in on load. The index is the number of decimal places to
    ''' show.
    ''' </summary>
    Public RateDPStr() As String
    Public TotalDPStr() As String
    Public LogTime As Date
    ''' <summary>
    ''' The next time a log row is due. A log tick writes a row only after this time has passed.
    ''' </summary>
    Public ScanTime As Date
    ''' <summary>
    ''' Time of the last complete scan. The blink timer shows it once the "Update" label has been
    ''' held.
    ''' </summary>
    Public LogHeader() As String
    Public SendStartBatch As Boolean
    Public SendStopBatch As Boolean
    ''' <summary>
    ''' True from the start of a poll tick until the tick returns. The configure menu checks it, and
    ''' while it is set the menu only records the request in GotoConfigFlag.
    ''' </summary>
    Public UpdateBusy As Boolean
    Public DataBreakFlag As Boolean
    Public PWforTareSet As Boolean
    Public PWforTareReset As Boolean
    Public PWforCHBTareSet As Boolean
    Public ScanStart As Boolean
    Public ReqTareSet As Boolean
    Public ReqTareReset As Boolean
    Public ReqCHBTareSet As Boolean
    Public reqTotalReset As Boolean
    Public reqGTotalReset As Boolean
    Public reqCHBTotalReset As Boolean
    Public reqCHBGTotalReset As Boolean
    Public SendPreclose As Boolean
    Public TotalResetEnbFlag As Boolean
    Public GTotalResetEnbFlag As Boolean
    Public CHBTotalResetEnbFlag As Boolean
    Public CHBGTotalResetEnbFlag As Boolean
    ''' <summary>
    ''' Set by the configure menu when a scan is running. Cleared and acted on at the end of the
    ''' next good scan or in mon_comm_error_action.
    ''' </summary>
    Public GotoConfigFlag As Boolean
    ''' <summary>
    ''' Set by log_interval when the chosen log interval is no longer than the poll time. Each good
    ''' scan then enables the log timer, and the timer turns itself off after writing one row.
    ''' </summary>
    Public LogSyncwithPoll As Boolean
    Public PresetIndex As Byte
    Public PrecloseIndex As Byte
    Public PresetName As String
    Public PrecloseName As String
    Public locFont As Font
    Public ScanTimeColor As Color
    Public LogStream As IO.StreamWriter

    Public Enum MON_STATES
        MS_INIT_CYCLE
        MS_GET_DP
        MS_GET_RELAYS
        MS_GET_TAG1
        MS_GET_TAG2
        MS_GET_TAG3
    End Enum

    Public Const MON_TIMER_INTERVAL = 5
    ''' <summary>
    ''' Milliseconds the blink timer is reset to when it is restarted while already counting.
    ''' </summary>
    Public Const MON_SYNC_HOLDOFF As Integer = 1000

    ''' <summary>
    ''' Formats one ActiveData2 entry as text, using the decimal-place count that belongs to that
    ''' entry.
    ''' </summary>
    Public Function mon_build_str(ByVal dataIndex As Integer) As String

        Dim locName As String
        Dim locDPIndex As Integer
        Dim locFrame As Integer
        Dim locDataVal As Double
        Dim locDispDP As Byte
        Dim locFormatStr As String
        Dim locRateIndex As Integer

        locName = ActiveData2(dataIndex).Name
        locFrame = get_data_frame_from_array_index(dataIndex)
        ' The result of get_value_in_name is used as an offset into the matching DispDP block, so
        ' each rate takes its own channel's decimal-place setting.
        If locName.Contains("PV Rate") Then
            locRateIndex = get_value_in_name(dataIndex)
            locDPIndex = get_data_array_index("PV DispDP")
            locDispDP = CByte(ActiveData2(locDPIndex + locRateIndex).StrValue)
        ElseIf locName.Contains("Math Rate") Then
            locDPIndex = get_data_array_index("Math DispDP")
            locRateIndex = get_value_in_name(dataIndex)
            locDispDP = CByte(ActiveData2(locDPIndex + locRateIndex).StrValue)
        ElseIf ActiveTemplate2(locFrame).DPPLaces = 9 Then
            locDispDP = get_relay_DP(dataIndex)
        End If

        ' Example: a StrValue of 12.3456 with a DispDP of 2 uses "###0.00" and yields "12.35".
        locFormatStr = RateDPStr(locDispDP)
        locDataVal = CDbl(ActiveData2(dataIndex).StrValue)
        locName = Format(locDataVal, (locFormatStr))

        Return locName

    End Function

    ''' <summary>
    ''' Puts the screen in its disconnected state after a failed read. It writes placeholder dashes
    ''' (skipped while the status window is showing), sets a red "Disconnected" label and restarts
    ''' the poll timer.
    ''' </summary>
    Public Sub mon_comm_error_action(ByVal locIndex As Integer)

        Dim locActStatus As Integer
        Dim locDPIndex As Integer
        Dim x As Integer
        Dim locPointer As Integer
        Dim locDPName As String

        If Not frmActStat.Visible Then
            locDPName = "PV Display Format"
            locDPIndex = get_data_array_index(locDPName)
            ' Format 0 channels use the single numeric box. Any other format uses the feet, inch
            ' and fraction boxes.
            For x = 0 To MonChanCount - 1
                locPointer = MVStartupState.Items(x)
                locActStatus = ActiveData2(locDPIndex + locPointer).StrValue
                If locActStatus = 0 Then
                    txtDisplayData(x).Text = "------"
                Else
                    txtDisplayFeet(x).Text = "--"
                    txtDisplayInch(x).Text = "--"
                    txtDisplayFract(x).Text = "--"
                End If
            Next
        End If
        lblScanTime.ForeColor = Color.Red
        lblScanTime.Text = "Disconnected"
        ' Disabling and then re-enabling restarts the countdown, so the retry waits a full period.
        ' The Poll Time value is multiplied by 100 to get milliseconds, plus a 7000 ms margin.
        ' Example: a value of 20 gives 2000 + 7000 = 9000 ms.
        tmrMonTimer2.Enabled = False
        locDPName = "Modbus Poll Time"
        locDPIndex = get_data_array_index(locDPName)
        tmrMonTimer2.Interval = (Convert.ToInt32(ActiveData2(locDPIndex).StrValue) * 100) + 7000
        tmrMonTimer2.Enabled = True
        ' A Configure request deferred by the failed cycle is carried out now that it has ended.
        If GotoConfigFlag Then
            GotoConfigFlag = False
            ' UpdateBusy is cleared first because the click handler switches screens only when it
            ' is False. Otherwise the handler would just set the flag again.
            UpdateBusy = False
            ToolStripMenuItem3_Click(Nothing, EventArgs.Empty)
        End If

    End Sub

    ''' <summary>
    ''' Runs one full scan. The tick restarts its timer, then exits early for a pending comm check,
    ''' a stopped scan, a password check, a hidden form or an open custom monitor. Otherwise it
    ''' reads the data blocks in a fixed order and paints the channels. Any failed read hands over
    ''' to mon_comm_error_action and ends the tick, so the later blocks are not read in that scan.
    ''' </summary>
    Private Sub tmrMonTimer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrMonTimer2.Tick

        Dim locDispFmt As Byte
        Dim locDPIndex As Integer
        Dim locPointer As Integer
        Dim locStateIndex As Integer
        Dim x As Integer
        Dim locTimer As Integer
        Dim locDPName As String
        Dim locFractWhole() As String = New String(4) {}
        Dim locDspStr As String


        ' Restarting here measures the next tick from the start of this scan. The 7000 ms margin
        ' leaves room for the reads, which pump messages while they wait.
        tmrMonTimer2.Enabled = False

        locDPName = "Modbus Poll Time"
        locStateIndex = get_data_array_index(locDPName)
        locTimer = Convert.ToInt32(ActiveData2(locStateIndex).StrValue) * 100

        tmrMonTimer2.Interval = (Convert.ToInt32(ActiveData2(locStateIndex).StrValue) * 100) + 7000
        tmrMonTimer2.Enabled = True

        ' Set before any read, so a configure click that arrives during DoEvents is deferred.
        ' Every exit path below clears it again.
        UpdateBusy = True
        ' While a comm check is pending, each tick opens the check (only if SerialSupport is not
        ' already shown) and skips polling entirely.
        If CommCheckfromMonitor Then
            If Not SerialSupport.Visible Then
                monitor_comm_check()
            End If
            UpdateBusy = False
            Exit Sub
        End If
        ' With scanning stopped, the tick shows placeholders and a red "Stop" label without
        ' talking to the meter.
        If Not ScanStart Then
            For x = 0 To MonChanCount - 1
                locPointer = MVStartupState.Items(x)
                locDPName = "PV Display Format"
                locDPIndex = get_data_array_index(locDPName)
                locDispFmt = ActiveData2(locDPIndex + locPointer).StrValue
                If locDispFmt = 0 Then
                    txtDisplayData(x).Text = "------"
                Else
                    txtDisplayFeet(x).Text = "--"
                    txtDisplayInch(x).Text = "--"
                    txtDisplayFract(x).Text = "--"
                End If
            Next
            lblScanTime.ForeColor = Color.Red
            lblScanTime.Text = "Stop"
            UpdateBusy = False
            Exit Sub

        End If
        ' When check_mon_PW returns True, the tick ends without any reads.
        If check_mon_PW Then
            UpdateBusy = False
            Exit Sub
        End If

        If Not Visible Then
            UpdateBusy = False
            Exit Sub
        End If

        If MVCustomMon.Visible Then
            UpdateBusy = False
            Exit Sub
        End If


        ' Reads in this order: display decimal places (20 entries), relay status, meter states,
        ' break flags (20), enable flags (16), PV rates (16), math rates (4). These counts match
        ' item numbers 0 to 15 for PV channels and 16 to 19 for math channels.
        locDPName = "PV DispDP"
        If (get_monitor_data(locDPName, 20)) Then
            frmActStat.action_stat_close()
        Else
            mon_comm_error_action(100)
            UpdateBusy = False
            Exit Sub
        End If

        locDPName = "RelayStatus"
        If (get_monitor_data(locDPName, 1)) Then
            locDPName = "RelayStatus"
            locDPIndex = get_data_array_index(locDPName)
            ' The relay bits sit in the upper byte. Example: a raw value of 0x0500 gives RforLog =
            ' 5, so relays 1 and 3 are on.
            RforLog = CInt(ActiveData2(locDPIndex).StrValue) >> 8
            set_alarm_status(RforLog)
        Else
            mon_comm_error_action(100)
            UpdateBusy = False
            Exit Sub
        End If


        locDPName = "Meter States"
        If (get_monitor_data(locDPName, 1)) Then
            frmActStat.action_stat_close()
        Else
            mon_comm_error_action(100)
            UpdateBusy = False
            Exit Sub
        End If

        locDPName = "PV Break"
        If (get_monitor_data(locDPName, 20)) Then
            frmActStat.action_stat_close()
        Else
            mon_comm_error_action(locDPIndex)
            UpdateBusy = False
            Exit Sub
        End If

        locDPName = "PV Enable"
        If (get_monitor_data(locDPName, 16)) Then
            frmActStat.action_stat_close()
        Else
            mon_comm_error_action(locDPIndex)
            UpdateBusy = False
            Exit Sub
        End If

        locDPName = "PV Rate"
        If (get_monitor_data(locDPName, 16)) Then
            For x = 0 To MonChanCount - 1
                locPointer = MVStartupState.Items(x)
                ' Only items below 16 are PV channels. Math items are painted in the next block.
                If locPointer < 16 Then
                    locDPName = "PV Display Format"
                    locDPIndex = get_data_array_index(locDPName)
                    locDispFmt = ActiveData2(locDPIndex + locPointer).StrValue

                    locDPName = "PV Break"
                    locDPIndex = get_data_array_index(locDPName)
                    DataBreakFlag = CBool(ActiveData2(locDPIndex + locPointer).StrValue)

                    locDPName = "PV Enable"
                    locDPIndex = get_data_array_index(locDPName)
                    ' Disable is tested before Break, so it wins when both apply. The split texts
                    ' spell the word across the feet, inch and fraction boxes.
                    If ActiveData2(locDPIndex + locPointer).StrValue = "0" Then
                        If locDispFmt = 0 Then
                            txtDisplayData(x).Text = "Disable"
                        Else
                            txtDisplayFeet(x).Text = "Di"
                            txtDisplayInch(x).Text = "sa"
                            txtDisplayFract(x).Text = "bl"
                        End If
                    ElseIf DataBreakFlag Then
                        If locDispFmt = 0 Then
                            txtDisplayData(x).Text = "Break"
                        Else
                            txtDisplayFeet(x).Text = "Br"
                            txtDisplayInch(x).Text = "ea"
                            txtDisplayFract(x).Text = "k "
                        End If
                    Else
                        If locDispFmt = 0 Then
                            ' The item number is also the offset into the PV Rate block.
                            locDspStr = mon_build_str(get_data_array_index("PV Rate") + locPointer)
                            txtDisplayData(x).Text = locDspStr
                            'check for overrange/underrange
                            If locDspStr.Contains("-") Then
                                If locDspStr.Length > 7 Or (Not locDspStr.Contains(".") And locDspStr.Length > 6) Or count_nines(locDspStr) > 5 Then
                                    txtDisplayData(x).Text = "undrng"
                                End If
                            Else
                                If locDspStr.Length > 7 Or (Not locDspStr.Contains(".") And locDspStr.Length > 6) Or count_nines(locDspStr) > 6 Then
                                    txtDisplayData(x).Text = "ovrrng"
                                End If
                            End If
                        Else
                            locDPName = "PV Rate"
                            locDPIndex = get_data_array_index(locDPName)
                            ' The channel's format is stored on the entry first.
                            ' convert_decimal_to_feet is then given that entry's value and index
                            ' and returns "feet,inch,fraction".
                            ActiveData2(locDPIndex + locPointer).FeetInchForm = locDispFmt
                            locDspStr = convert_decimal_to_feet(ActiveData2(locDPIndex + locPointer).StrValue, locDPIndex + locPointer)
                            locFractWhole = locDspStr.Split(",")
                            ' A saturated result marks a reading beyond the display. Format 1
                            ' saturates at 99 feet, 11 inches and 15; format 2 at 99 feet, a
                            ' nonzero inch field and 7. Either shows ovrrng. The same patterns
                            ' with -9 feet show undrng.
                            If (locDispFmt = 1 And locFractWhole(0) = "99" And locFractWhole(1) = "11" And locFractWhole(2) = "15") _
                                Or (locDispFmt = 2 And locFractWhole(0) = "99" And CBool(locFractWhole(1)) And locFractWhole(2) = "7") Then
                                txtDisplayFeet(x).Text = "ov"
                                txtDisplayInch(x).Text = "rr"
                                txtDisplayFract(x).Text = "ng"
                            ElseIf (locDispFmt = 1 And locFractWhole(0) = "-9" And locFractWhole(1) = "11" And locFractWhole(2) = "15") _
                                Or (locDispFmt = 2 And locFractWhole(0) = "-9" And CBool(locFractWhole(1)) And locFractWhole(2) = "7") Then
                                txtDisplayFeet(x).Text = "un"
                                txtDisplayInch(x).Text = "dr"
                                txtDisplayFract(x).Text = "ng"
                            Else
                                txtDisplayFeet(x).Text = locFractWhole(0)
                                txtDisplayInch(x).Text = locFractWhole(1)
                                txtDisplayFract(x).Text = locFractWhole(2)
                            End If
                        End If

                    End If
                End If
            Next
        Else
            mon_comm_error_action(locDPIndex)
            UpdateBusy = False
            Exit Sub
        End If

        locDPName = "Math Rate"
        If get_monitor_data(locDPName, 4) Then
            For x = 0 To MonChanCount - 1
                locPointer = MVStartupState.Items(x)
                ' Items 16 to 19 map to Math Rate entries 0 to 3 by subtracting 16. Example: item
                ' 18 reads Math Rate + 2. Math channels have no enable flag, so only Break is
                ' tested.
                If locPointer < 20 And locPointer >= 16 Then
                    locDPName = "PV Display Format"
                    locDPIndex = get_data_array_index(locDPName)
                    locDispFmt = ActiveData2(locDPIndex + locPointer).StrValue

                    locDPName = "PV Break"
                    locDPIndex = get_data_array_index(locDPName)
                    DataBreakFlag = CBool(ActiveData2(locDPIndex + locPointer).StrValue)

                    If DataBreakFlag Then
                        If locDispFmt = 0 Then
                            txtDisplayData(x).Text = "Break"
                        Else
                            txtDisplayFeet(x).Text = "Br"
                            txtDisplayInch(x).Text = "ea"
                            txtDisplayFract(x).Text = "k "
                        End If
                    Else
                        If locDispFmt = 0 Then
                            locDspStr = mon_build_str(get_data_array_index("Math Rate") + locPointer - 16)
                            txtDisplayData(x).Text = locDspStr
                            'check for overrange/underrange
                            If locDspStr.Contains("-") Then
                                If locDspStr.Length > 7 Or (Not locDspStr.Contains(".") And locDspStr.Length > 6) Or count_nines(locDspStr) > 5 Then
                                    txtDisplayData(x).Text = "undrng"
                                End If
                            Else
                                If locDspStr.Length > 7 Or (Not locDspStr.Contains(".") And locDspStr.Length > 6) Or count_nines(locDspStr) > 6 Then
                                    txtDisplayData(x).Text = "ovrrng"
                                End If
                            End If
                        Else
                            locDPName = "Math Rate"
                            locDPIndex = get_data_array_index(locDPName)
                            ActiveData2(locDPIndex + locPointer - 16).FeetInchForm = locDispFmt
                            locDspStr = convert_decimal_to_feet(ActiveData2(locDPIndex + locPointer - 16).StrValue, locDPIndex + locPointer - 16)
                            locFractWhole = locDspStr.Split(",")
                            If (locDispFmt = 1 And locFractWhole(0) = "99" And locFractWhole(1) = "11" And locFractWhole(2) = "15") _
                                Or (locDispFmt = 2 And locFractWhole(0) = "99" And CBool(locFractWhole(1)) And locFractWhole(2) = "7") Then
                                txtDisplayFeet(x).Text = "ov"
                                txtDisplayInch(x).Text = "rr"
                                txtDisplayFract(x).Text = "ng"
                            ElseIf (locDispFmt = 1 And locFractWhole(0) = "-9" And locFractWhole(1) = "11" And locFractWhole(2) = "15") _
                                Or (locDispFmt = 2 And locFractWhole(0) = "-9" And CBool(locFractWhole(1)) And locFractWhole(2) = "7") Then
                                txtDisplayFeet(x).Text = "un"
                                txtDisplayInch(x).Text = "dr"
                                txtDisplayFract(x).Text = "ng"
                            Else
                                txtDisplayFeet(x).Text = locFractWhole(0)
                                txtDisplayInch(x).Text = locFractWhole(1)
                                txtDisplayFract(x).Text = locFractWhole(2)
                            End If

                        End If
                    End If
                End If
            Next
        Else
            mon_comm_error_action(locDPIndex)
            UpdateBusy = False
            Exit Sub
        End If

        ' Reaching this point means every read succeeded. The label shows a green "Update" until
        ' the blink timer fires.
        ScanTime = Now()
        lblScanTime.BackColor = Color.Green
        lblScanTime.ForeColor = Color.Black
        lblScanTime.Text = "Update"

        ' If the blink timer is already counting, it is stopped and reset to the holdoff, so Start
        ' begins a fresh full wait.
        If tmrBlinkTime.Enabled = True Then
            tmrBlinkTime.Enabled = False
            tmrBlinkTime.Interval = MON_SYNC_HOLDOFF
        End If
        tmrBlinkTime.Start()


        ' A configure request made during this scan is carried out now, after all reads have
        ' finished. The steps match the undeferred path in ToolStripMenuItem3_Click.
        If GotoConfigFlag Then
            GotoConfigFlag = False
            ChangeFromMonitor = True
            'run through the configure screen
            'This is needed to update the text boxes needed for the setup screen
            'When the display rates are in feet-inches-fraction format
            For x = 0 To 19
                locDPName = "PV DispDP"
                locDPIndex = get_data_array_index(locDPName)
                locPointer = x
                set_cbo_index(cboDispDP(locPointer), ActiveData2(locDPIndex + locPointer).StrValue)
            Next
            ChangeFromMonitor = False
            Enabled = False
            Visible = False
            MVConfig.txtConfigStatus.Text = ""
            ' The meter port is closed before the configure screen takes over.
            If SerialSupport.MeterPort.IsOpen Then
                SerialSupport.MeterPort.Close()
            End If
            MVConfig.Enabled = True
            MVConfig.Visible = True
            UpdateBusy = False
            Exit Sub
        End If

        ' In sync mode, each good scan allows one log row. The log tick turns its own timer off
        ' again.
        If LogSyncwithPoll And MVStartupState.LogOn Then
            tmrLogTimer.Enabled = True
        End If

        UpdateBusy = False

    End Sub

    ''' <summary>
    ''' Counts every '9' in the text, including digits after the point. The range checks use the
    ''' count as a sign of a saturated reading.
    ''' </summary>
    Private Function count_nines(ByRef strIn As String) As Integer

        Dim Total As Integer
        Dim j As Integer

        Total = 0
        For j = 0 To strIn.Length - 1
            If strIn(j) = "9" Then Total += 1
        Next
        count_nines = Total
    End Function

    ''' <summary>
    ''' Writes one CSV row when logging is on, the due time has passed and no status window is open.
    ''' The row copies the texts now displayed rather than fresh readings. It ends with one On/Off
    ''' entry per relay from RforLog.
    ''' </summary>
    Private Sub tmrLogTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrLogTimer.Tick

        Dim LogStr As String
        Dim x As Integer
        Dim y As Integer
        Dim addr As Integer
        Dim locDPIndex As Integer

        If MVStartupState.LogOn Then
            If (LogTime < Now) And Not (frmActStat.Visible) Then
                ' In sync mode the timer runs only once per good scan. The poll tick enables it
                ' again.
                If LogSyncwithPoll Then tmrLogTimer.Enabled = False
                ' The log status label stays hidden until the blink timer's holdoff ends, which
                ' gives a visible flash for each row.
                lblLogStatus.Visible = False
                If tmrBlinkTime.Enabled = True Then
                    tmrBlinkTime.Enabled = False
                    tmrBlinkTime.Interval = MON_SYNC_HOLDOFF
                End If
                tmrBlinkTime.Start()

                ' The next due time is set before writing. In sync mode log_interval returns 0, so
                ' LogTime becomes now and the next enabled tick writes at once.
                LogTime = Now.AddSeconds(log_interval())
                ' A path that contains USE_DEFAULT anywhere selects a default file under "Data
                ' Log", named from the date in MMddyy form. This gives one file per day.
                If InStr(MVStartupState.LastLogFile, "USE_DEFAULT") Then
                    LogStr = Format(Now.Date, "MMddyy")
                    LogStr = Application.StartupPath & "\Data Log\" & MVPAppName & " Log " + LogStr + ".csv"
                Else
                    LogStr = MVStartupState.LastLogFile
                End If

                Try

                    ' A new file gets a banner, then a line with meter ID, port and log rate, then
                    ' a column header. The header has one Tag/Value/Units group per monitored
                    ' channel plus the relay names. An existing file is only appended to.
                    If Not IO.File.Exists(LogStr) Then
                        LogStream = New IO.StreamWriter(LogStr, True)
                        LogStream.WriteLine("-----------------------------------------------------")
                        LogStr = "Name: " & LogStr & "    Created " & Now()
                        LogStream.WriteLine(LogStr)
                        LogStream.WriteLine("")
                        ' All four parts are text, so the call takes Concat(String x4); with a number
                        ' among them it takes the variable-argument form, which Mono does not run.
                        LogStr = String.Concat("Meter ID:    ", CStr(SerialSupport.cboMeterID.SelectedIndex + 1), _
                                ", Serial Port:   ", SerialSupport.cboComPort.Text)
                        If LogSyncwithPoll Then
                            LogStr = LogStr & ", Logging Rate: In sync with Master"
                        Else
                            LogStr = String.Concat(LogStr, ", Logging Rate: 1 update every ", CStr(cboMMLogInterval.SelectedIndex + 1), " ", cboMMLogUnits.Text)
                        End If
                        LogStream.WriteLine(LogStr)
                        LogStream.WriteLine("")
                        LogStream.WriteLine("")
                        LogStream.WriteLine("-----------------------------------------------------")
                        LogStream.WriteLine("-----------------------------------------------------")

                        LogStr = "Date & Time, "
                        For x = 0 To MonChanCount - 1
                            LogStr = LogStr & "Tag,    Value,    Units,"
                        Next
                        LogStr = LogStr & "R1  R2  R3  R4  R5  R6  R7  R8"
                        LogStream.WriteLine(LogStr)
                        LogStream.WriteLine("-----------------------------------------------------")
                    Else
                        LogStream = New IO.StreamWriter(LogStr, True)
                    End If

                    ' The row time uses the 24-hour clock.
                    LogStr = Format(Now(), "MM/dd/yy HH:mm:ss") & ","
                    For x = 0 To MonChanCount - 1
                        addr = MVStartupState.Items(x)
                        locDPIndex = get_data_array_index("PV Display Format")
                        ' Channels set to "None" are left out of the row. Feet-format values are
                        ' joined with dots. Example: feet 12, inch 3 and fraction 5 log as
                        ' "12.3.5".
                        If cboMonItem(x).Text <> "None" Then
                            If ActiveData2(locDPIndex + addr).StrValue = "0" Then
                                LogStr = LogStr & txtMonTag(x).Text & "," & txtDisplayData(x).Text & "," & txtMonUnits(x).Text & ","
                            Else
                                LogStr = LogStr & txtMonTag(x).Text & "," & txtDisplayFeet(x).Text & "." & txtDisplayInch(x).Text & "." & txtDisplayFract(x).Text & "," & txtMonUnits(x).Text & ","
                            End If
                        End If
                    Next
                    ' y walks the bit masks 1, 2, 4, and so on, so relay n is bit n-1 of RforLog.
                    ' Each entry is padded to four characters.
                    y = 1
                    For x = 0 To RelayCount - 1
                        If (RforLog And y) Then
                            LogStr = LogStr & "On  "
                        Else
                            LogStr = LogStr & "Off "
                        End If
                        y *= 2
                    Next
                    ' The stream is opened and closed for each row, so the file is not held
                    ' between rows.
                    LogStream.WriteLine(LogStr)
                    LogStream.Close()

                Catch locerr As Exception
                    frmActStat.action_status("Error - Log file in use by another process", 0)
                End Try
            End If
        End If

    End Sub

    ''' <summary>
    ''' Ends the holdoff and stops itself. It shows the log status label again, restores the label
    ''' colour and shows the scan time on a 12-hour clock.
    ''' </summary>
    Private Sub tmrBlinkTime_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrBlinkTime.Tick
        tmrBlinkTime.Stop()
        lblLogStatus.Visible = True
        lblScanTime.BackColor = ScanTimeColor
        lblScanTime.Text = Format(ScanTime, "hh:mm:ss")
    End Sub



    ''' <summary>
    ''' Asks SerialSupport for locCount entries starting at the named block, then waits until its
    ''' status is idle again. It returns False as soon as CommError is nonzero, and forces the
    ''' status to idle so the next request can start. DoEvents lets clicks and other timer ticks run
    ''' inside this loop, which is why callers keep UpdateBusy set.
    ''' </summary>
    Public Function get_monitor_data(ByRef locName As String, ByVal locCount As Integer) As Boolean


        'checking the tag 1 - 3 name the same way
        'this routine activates the modbus command through 
        'Serial port which loads up the Activedata stringval.
        'Display the string if thats all that is used
        'Otherwise convert the string value to a decimal
        'Notes
        'if the exit active status button is pressed
        'another modbus command will be called.
        'the state machine will not advance until 
        'modbus returns.  (the state machine is basically
        'get monitor screen commands from serial port.
        get_monitor_data = True

        With SerialSupport
            .start_req(locCount, locName)
            Do Until .SendStatus = SerialSupport.SEND_STATUS.SS_IDLE
                If .CommError <> 0 Then
                    get_monitor_data = False
                    .SendStatus = SerialSupport.SEND_STATUS.SS_IDLE
                    Exit Do
                End If
                Application.DoEvents()
            Loop
        End With
    End Function


    ''' <summary>
    ''' If a scan is running, the request waits in CommCheckfromMonitor for the next poll tick.
    ''' </summary>
    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click

        CommCheckfromMonitor = True
        If Not UpdateBusy Then monitor_comm_check()

    End Sub
    ''' <summary>
    ''' CommCheckisOpen stops a second check from starting while one is shown. OK on the serial form
    ''' is enabled only when ComPortReady is set after setup_serial_screen and
    ''' check_meter_connection succeeds.
    ''' </summary>
    Public Sub monitor_comm_check()

        'setting up the port wont work in this if you want to continually test with the device running.
        ' cant close and reopen the port while state machine is waiting for a response.
        If CommCheckisOpen = False Then
            CommCheckisOpen = True
            setup_serial_screen()
            If ComPortReady Then
                If SerialSupport.check_meter_connection Then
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

    Private Sub ToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        tmrMonTimer2.Enabled = False
        Enabled = False
        Visible = False
        MVConfig.Enabled = True
        MVConfig.Visible = True
    End Sub

    ''' <summary>
    ''' Runs once when the form loads. ScanStart is set here, so polling begins on the first timer
    ''' tick without a menu click.
    ''' </summary>
    Private Sub MVMonitor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim locIcon As Icon

        ' A click on the Log File Name box reaches its hosted TextBox; Mono's menu item does not pass it on.
        AddHandler txtMMLogFileName.TextBox.Click, AddressOf txtMMLogFileName_Click
        picLogo.ImageLocation = Application.StartupPath & LogoFileName
        picLogo.Load()

        'settable values.  For 15 and 16 digit accuracies, use a text box with set value for error handle
        ReDim RateDPStr(5)
        RateDPStr(0) = "#####0"
        RateDPStr(1) = "####0.0"
        RateDPStr(2) = "###0.00"
        RateDPStr(3) = "##0.000"
        RateDPStr(4) = "#0.0000"
        RateDPStr(5) = "0.00000"
        ReDim TotalDPStr(5)
        TotalDPStr(0) = "#########0"
        TotalDPStr(1) = "########0.0"
        TotalDPStr(2) = "#######0.00"
        TotalDPStr(3) = "######0.000"
        TotalDPStr(4) = "#####0.0000"
        TotalDPStr(5) = "####0.00000"

        locIcon = Icon.ExtractAssociatedIcon(Application.StartupPath & "\PrivateLabel\" & IconFileName)
        Me.Icon = locIcon

        ScanStart = True
        StartScanToolStripMenuItem.Enabled = False
        StopScanToolStripMenuItem.Enabled = True

    End Sub

    ''' <summary>
    ''' Returns the seconds to the next log row. It returns 0 and sets LogSyncwithPoll when the poll
    ''' is as slow as or slower than the chosen interval. Example: 5 minutes is 300 s against a Poll
    ''' Time of 40 (4 s), so it returns 300. One second against 4 s gives sync mode and 0.
    ''' </summary>
    Function log_interval() As Double
        'Calculates the log time interval based on the frequency of updates for
        'the meter value read.  If the user wants a 1 second log interval but the
        'database is updated every 4 seconds, The scan is set to log every 4 seconds.
        'The adjusted interval is returned to LogTime message writing routine
        Dim LocIntervalTime As Double
        Dim LocIntervalS As Double
        Dim Index As Integer


        ' Combo index 0 means 1 unit. Units index 1 means minutes, 2 means hours, and anything
        ' else means seconds.
        LocIntervalTime = cboMMLogInterval.SelectedIndex + 1
        Select Case cboMMLogUnits.SelectedIndex
            Case 1
                LocIntervalTime *= 60
            Case 2
                LocIntervalTime *= 3600
            Case Else
                'seconds okay as is
        End Select
        Index = get_data_array_index("Modbus Poll Time")
        ' Poll Time is stored in tenths of a second, so dividing by 10 gives seconds.
        LocIntervalS = CDbl(ActiveData2(Index).StrValue) / 10
        If LocIntervalTime <= LocIntervalS Then
            LogSyncwithPoll = True
            log_interval = 0
        Else
            LogSyncwithPoll = False
            log_interval = LocIntervalTime
        End If

    End Function


    ''' <summary>
    ''' Saves the log interval, log units and the whole startup record to the ini file as one binary
    ''' record. End then stops the application at once.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click

        MVStartupState.LogInterval = CByte(cboMMLogInterval.SelectedIndex + 1)
        MVStartupState.LogUnits = CByte(cboMMLogUnits.SelectedIndex)
        FileOpen(4, Application.StartupPath & "\\" & My.Settings.Startup_ini, OpenMode.Binary)
        FilePut(4, MVStartupState)
        FileClose(4)
        End
    End Sub

    Private Sub ToolStripMenuItem2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem2.Click

        MVCustomMon.init_cust_mon(False)
        MVCustomMon.Visible = True
        MVCustomMon.Enabled = True

    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click

        About.Visible = True

    End Sub

    ''' <summary>
    ''' Closing the monitor ends the whole program after the same save as Exit.
    ''' </summary>
    Private Sub MVMonitor_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        MVStartupState.LogInterval = CByte(cboMMLogInterval.SelectedIndex + 1)
        MVStartupState.LogUnits = CByte(cboMMLogUnits.SelectedIndex)
        FileOpen(4, Application.StartupPath & "\\" & My.Settings.Startup_ini, OpenMode.Binary)
        FilePut(4, MVStartupState)
        FileClose(4)
        End
    End Sub

    ''' <summary>
    ''' Locks the menus that change log settings, the port, configuration and scan state while
    ''' logging runs. In sync mode the log timer is left off here, and the next good scan enables
    ''' it. LogOn is saved so the ini file records that logging is active.
    ''' </summary>
    Private Sub butMMLogStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butMMLogStart.Click
        butMMLogStart.Enabled = False
        butMMLogPause.Enabled = True
        IntervalToolStripMenuItem.Enabled = False
        UnitsToolStripMenuItem.Enabled = False
        LogFileNameToolStripMenuItem.Enabled = False
        FileToolStripMenuItem.Enabled = False
        ToolStripMenuItem3.Enabled = False
        ToolStripMenuItem1.Enabled = False
        ToolStripMenuItem2.Enabled = False
        StartScanToolStripMenuItem.Enabled = False
        StopScanToolStripMenuItem.Enabled = False


        LogTime = Now.AddSeconds(log_interval())
        MVStartupState.LogOn = True
        If Not LogSyncwithPoll Then
            tmrLogTimer.Enabled = True
            lblLogStatus.Text = "      Active      " & cboMMLogInterval.Text & " " & cboMMLogUnits.Text
        Else
            lblLogStatus.Text = "     Active     Master Sync"
        End If

        FileOpen(4, Application.StartupPath & "\\" & My.Settings.Startup_ini, OpenMode.Binary)
        FilePut(4, MVStartupState)
        FileClose(4)
    End Sub

    ''' <summary>
    ''' Re-enables the menus. Of the two scan items, only the one that fits the current ScanStart
    ''' state is enabled. The stopped state is saved.
    ''' </summary>
    Private Sub butMMLogPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butMMLogPause.Click
        butMMLogPause.Enabled = False
        butMMLogStart.Enabled = True
        IntervalToolStripMenuItem.Enabled = True
        UnitsToolStripMenuItem.Enabled = True
        LogFileNameToolStripMenuItem.Enabled = True
        FileToolStripMenuItem.Enabled = True
        ToolStripMenuItem3.Enabled = True
        ToolStripMenuItem1.Enabled = True
        ToolStripMenuItem2.Enabled = True
        If ScanStart Then
            StopScanToolStripMenuItem.Enabled = True
        Else
            StartScanToolStripMenuItem.Enabled = True
        End If

        MVStartupState.LogOn = False
        tmrLogTimer.Enabled = False
        lblLogStatus.Text = "Idle"

        FileOpen(4, Application.StartupPath & "\\" & My.Settings.Startup_ini, OpenMode.Binary)
        FilePut(4, MVStartupState)
        FileClose(4)

    End Sub

    ''' <summary>
    ''' Switches to the configure screen, pausing an active log first. During a scan the switch
    ''' waits in GotoConfigFlag for the end of the tick. The 20 DispDP combos are loaded from the
    ''' current values while ChangeFromMonitor is held True.
    ''' </summary>
    Private Sub ToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem3.Click
        Dim x As Integer
        Dim locDPIndex As Integer
        Dim locPointer As Integer
        Dim locDPName As String

        If MVStartupState.LogOn Then butMMLogPause_Click(sender, e)
        If Not UpdateBusy Then
            tmrMonTimer2.Enabled = False
            ChangeFromMonitor = True
            For x = 0 To 19
                locDPName = "PV DispDP"
                locDPIndex = get_data_array_index(locDPName)
                locPointer = x
                set_cbo_index(cboDispDP(locPointer), ActiveData2(locDPIndex + locPointer).StrValue)
            Next
            ChangeFromMonitor = False
            Enabled = False
            Visible = False
            MVConfig.txtConfigStatus.Text = ""
            If SerialSupport.MeterPort.IsOpen Then
                SerialSupport.MeterPort.Close()
            End If
            MVConfig.Enabled = True
            MVConfig.Visible = True

        Else
            GotoConfigFlag = True   'next monitor cycle will break and goto config screen
        End If
    End Sub

    Private Sub ToolStripMenuItem3_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem3.EnabledChanged

    End Sub

    ''' <summary>
    ''' Stops polling and hands control back to the startup form, pausing an active log first.
    ''' </summary>
    Private Sub ChangeMeterTypeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChangeMeterTypeToolStripMenuItem.Click

        If MVStartupState.LogOn Then butMMLogPause_Click(sender, e)
        tmrMonTimer2.Enabled = False
        MVStartup.Visible = True
        MVStartup.Enabled = True
        Visible = False
        Enabled = False

    End Sub

    Private Sub PrintConfigurationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintConfigurationToolStripMenuItem.Click
        PrintConfig()
    End Sub

    ''' <summary>
    ''' Each change is written to the ini file immediately, even while the form is running.
    ''' </summary>
    Private Sub cboMMLogInterval_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMMLogInterval.SelectedIndexChanged

        MVStartupState.LogInterval = CByte(cboMMLogInterval.SelectedIndex + 1)
        FileOpen(4, Application.StartupPath & "\\" & My.Settings.Startup_ini, OpenMode.Binary)
        FilePut(4, MVStartupState)
        FileClose(4)

    End Sub

    ''' <summary>
    ''' Ignoring key presses limits the combo to picks from its list.
    ''' </summary>
    Private Sub cboMMLogInterval_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboMMLogInterval.KeyPress

        e.Handled = True
    End Sub

    Private Sub cboMMLogUnits_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMMLogUnits.SelectedIndexChanged

        MVStartupState.LogUnits = CByte(cboMMLogUnits.SelectedIndex)
        FileOpen(4, Application.StartupPath & "\\" & My.Settings.Startup_ini, OpenMode.Binary)
        FilePut(4, MVStartupState)
        FileClose(4)

    End Sub

    Private Sub cboMMLogUnits_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboMMLogUnits.KeyPress

        e.Handled = True
    End Sub

    ''' <summary>
    ''' Wired in Load to the hosted TextBox's click. Cancelling the dialog leaves the current path
    ''' as it is. A chosen path that contains USE_DEFAULT is shown as just USE_DEFAULT.
    ''' </summary>
    Private Sub txtMMLogFileName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        LogFileDialog.Title = "Log File Name"
        LogFileDialog.InitialDirectory = Application.StartupPath & "\Data Log\"
        LogFileDialog.Filter = MVPAppName & " Log files (*.csv)|*.csv|All files (*.*)|*.*"
        LogFileDialog.FilterIndex = 1
        LogFileDialog.RestoreDirectory = True
        LogFileDialog.FileName = MVStartupState.LastLogFile
        If LogFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            MVStartupState.LastLogFile = LogFileDialog.FileName
            If InStr(MVStartupState.LastLogFile, "USE_DEFAULT") Then
                txtMMLogFileName.Text = "USE_DEFAULT"
            Else
                txtMMLogFileName.Text = MVStartupState.LastLogFile
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only sets ScanStart. The poll timer keeps running either way.
    ''' </summary>
    Private Sub StartScanToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartScanToolStripMenuItem.Click

        ScanStart = True
        StartScanToolStripMenuItem.Enabled = False
        StopScanToolStripMenuItem.Enabled = True

    End Sub

    ''' <summary>
    ''' Clearing ScanStart makes each poll tick show "Stop" instead of reading.
    ''' </summary>
    Private Sub StopScanToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopScanToolStripMenuItem.Click

        ScanStart = False
        StartScanToolStripMenuItem.Enabled = True
        StopScanToolStripMenuItem.Enabled = False

    End Sub

    ''' <summary>
    ''' Reads five password entries starting at PassWord1 and checks the one named by locPWName. It
    ''' returns 1 if that value is nonzero, 0 if it is "0", and 2 if the read failed.
    ''' </summary>
    Private Function process_PW_for_tare(ByRef locPWName As String) As Integer

        Dim locDPIndex As Integer
        Dim locDPName As String

        With frmActStat
            locDPName = "Checking Passwords"
            .action_status(locDPName, 100)
        End With
        locDPName = "PassWord1"
        If get_monitor_data(locDPName, 5) Then
            locDPIndex = get_data_array_index(locPWName)
            If ActiveData2(locDPIndex).StrValue <> "0" Then
                process_PW_for_tare = 1
            Else
                process_PW_for_tare = 0
            End If
        Else
            process_PW_for_tare = 2
        End If

    End Function
End Class
End Namespace
