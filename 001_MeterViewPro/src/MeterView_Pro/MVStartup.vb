' Drives the startup form: on load it initializes shared state, opens the serial port, starts a 10
' ms timer that runs SerialSupport.comm_service, loads an embedded seven-segment font and rebuilds
' the desktop shortcut when the private-label icon changes. The Config and Monitor buttons check
' the meter type, read every register block from the meter, confirm the type and rebuild the
' panels before handing over to MVConfig or MVMonitor. Config falls back to the default data file
' when the port is closed or no meter answers. Each block transfer starts a request through
' SerialSupport and then spins on Application.DoEvents until SendStatus is SS_IDLE or CommError is
' nonzero, which lets the timer keep servicing the port. MVStartupState is written in binary to
' the startup ini file on form close and on the File menu exit.
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Drawing.Text

Namespace MeterView_Pro
Public Class MVStartup


    ''' <summary>
    ''' GDI call that registers font bytes already held in unmanaged memory with the system; pcFonts
    ''' is passed by reference to receive the font count, and the return value is a handle that is
    ''' zero on failure.
    ''' </summary>
    <DllImportAttribute("Gdi32.dll", EntryPoint:="AddFontMemResourceEx", CharSet:=System.Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> _
    Private Shared Function AddFontMemResourceEx(ByVal pbFont As IntPtr, ByVal cbFont As Integer, ByVal pdv As Integer, ByRef pcFonts As Integer) As IntPtr

    End Function


    ''' <summary>
    ''' Result of verify_meter_type. cmdConfig stops on WRONG_TYPE or COMM_ERROR, uses the default
    ''' file on NOT_CONNECTED and reads the meter otherwise; cmdMonitor continues only on METER_OK
    ''' or IO_MISSMATCH.
    ''' </summary>
    Public Enum CHK_MTYPE As Integer
        NOT_CONNECTED 'will grab default file
        WRONG_TYPE 'error
        COMM_ERROR 'error
        METER_OK 'connect to meter
        ''' <summary>
        ''' Meter type matched, but the relay or digital IO count read from the meter differs from
        ''' the counts held before the check.
        ''' </summary>
        IO_MISSMATCH
    End Enum

    Public CheckMTypeStatus As CHK_MTYPE

    ''' <summary>
    ''' Embedded resource file names handed to GetFont; each name is prefixed with "MeterView_Pro."
    ''' when it is looked up.
    ''' </summary>
    Public SSFontSource() As String
    ''' <summary>
    ''' Collection filled by GetFont during Load; the font memory it draws from stays allocated for
    ''' the life of the program.
    ''' </summary>
    Public SSFont As PrivateFontCollection


    ''' <summary>
    ''' Saves MVStartupState as a binary record in the startup ini file in the application folder.
    ''' Fixed file number 4 is used, so no other file may be open under that number when this runs.
    ''' </summary>
    Private Sub MVStartup_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim locFile As Integer

        locFile = 4
        FileOpen(locFile, Application.StartupPath & "\\" & My.Settings.Startup_ini, OpenMode.Binary)
        FilePut(locFile, MVStartupState)
        FileClose(locFile)

    End Sub

    ''' <summary>
    ''' Setup order matters: AppInit runs before the port is set up and before any shared value
    ''' below is read, and the comm timer starts only after the port is opened.
    ''' </summary>
    Private Sub MVStartup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim j As Integer

        AppInit()

        SerialSupport.init_serial()
        SerialSupport.open_port()
        frmActStat.Enabled = True
        frmActStat.Visible = False 'set Enabled=false and Visible=false in properties
        ' LogoFileName is appended straight to the startup path with no separator added, so it
        ' must carry its own leading separator. Any load failure is swallowed and the picture box
        ' keeps its designer image.
        If LogoFileName <> "" Then
            Try
                picLogo.ImageLocation = Application.StartupPath & LogoFileName
                picLogo.Load()
            Catch ex As Exception

            End Try

        End If
        ttpStartup.SetToolTip(cboMeterType, "Select meter type")
        ttpStartup.SetToolTip(cmdConfig, "Go Configure meter")
        ttpStartup.SetToolTip(cmdMonitor, "Go Monitor meter")

        ' Places the caret after the last character so the newest status text stays in view.
        j = txtStatus.Text.Length
        txtStatus.Select(j, 0)
        ' The 10 ms timer is the only caller of comm_service shown here, and every wait loop below
        ' depends on it, because DoEvents lets its ticks run while the loop waits.
        tmrCommService.Interval = 10
        tmrCommService.Enabled = True

        SSFontSource = New String() {"7SEGMENT_V2.TTF"}
        SSFont = GetFont(SSFontSource)


        ' The window icon is read from the file named by IconFileName in the PrivateLabel
        ' subfolder.
        Dim ico As System.Drawing.Icon = System.Drawing.Icon.ExtractAssociatedIcon(Application.StartupPath & "\PrivateLabel\" & IconFileName)
        Me.Icon = ico

        Dim sDesktop As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
        ' Logs the saved and current icon names before the comparison and again after any update.
        write_com_log_string("SavedIcon", MVStartupState.LastIconName)
        write_com_log_string("PLIcon", IconFileName)
        ' When the private-label icon has changed, both possible shortcut names are removed before
        ' a new one is written, and the new icon name is recorded. Example: saved "a.ico", current
        ' "b.ico" gives delete, rewrite, store "b.ico"; the next start then skips this block,
        ' because the state is saved on exit.
        If MVStartupState.LastIconName <> IconFileName Then
            If System.IO.File.Exists(sDesktop & "\" & ApplicationTitle & ".lnk") Then
                System.IO.File.Delete(sDesktop & "\" & ApplicationTitle & ".lnk")
            End If
            If System.IO.File.Exists(sDesktop & "\" & MVPAppName & ".lnk") Then
                System.IO.File.Delete(sDesktop & "\" & MVPAppName & ".lnk")
            End If
            write_desktop_icon()
            MVStartupState.LastIconName = IconFileName
            write_com_log_string("SavedIcon", MVStartupState.LastIconName)
            write_com_log_string("PLIcon", IconFileName)
        End If
        lblStartname.Text = MVPAppName

    End Sub

    ''' <summary>
    ''' Exit path. The state is saved here because End stops the process at once without raising
    ''' FormClosing, so the save in the closing handler would not run.
    ''' </summary>
    Private Sub FileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileToolStripMenuItem.Click
        Dim locFile As Integer

        locFile = 4
        FileOpen(locFile, Application.StartupPath & "\\" & My.Settings.Startup_ini, OpenMode.Binary)
        FilePut(locFile, MVStartupState)
        FileClose(locFile)

        End
    End Sub

    ''' <summary>
    ''' Takes the type mask from MeterTypeArray at the selected index. Only when it differs from the
    ''' saved mask are all 20 monitor items reset, so reselecting the same type keeps the user's
    ''' labels.
    ''' </summary>
    Private Sub cboMeterType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMeterType.SelectedIndexChanged

        MeterTypeMask = MeterTypeArray(cboMeterType.SelectedIndex).MeterTypeMask

        If MVStartupState.MeterTypeMask <> MeterTypeMask Then
            ' Items 0-15 become process values: n = 0 gives tag "PV 1", item 0, unit "Unit 1".
            For n = 0 To 15
                MVStartupState.Tags(n) = "PV " & n + 1
                MVStartupState.Items(n) = CByte(n)
                MVStartupState.Units(n) = "Unit " & n + 1
                MVStartupState.ItemColor(n) = Color.Red.ToArgb
            Next
            ' Items 16-19 become the four C entries: n = 16 gives tag "C 1", unit "CUnit 1", item
            ' 16.
            For n = 16 To 19
                MVStartupState.Tags(n) = "C " & n - 15
                MVStartupState.Items(n) = CByte(n)
                MVStartupState.Units(n) = "CUnit " & n - 15
                MVStartupState.ItemColor(n) = Color.Red.ToArgb
            Next
            MVStartupState.MeterTypeMask = MeterTypeMask

        End If
        txtStatus.Text = ""
    End Sub

    ''' <summary>
    ''' Marks every key press as handled, so typing cannot change the meter type text; it changes
    ''' only through list selection.
    ''' </summary>
    Private Sub cboMeterType_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboMeterType.KeyPress
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Opens configuration. Data comes from the meter when the port is open and a meter answers,
    ''' and from the default file when the port is closed or verify_meter_type reports
    ''' NOT_CONNECTED.
    ''' </summary>
    Private Sub cmdConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdConfig.Click
        Dim locStr As String
        Dim locIndex As Integer
        Dim vrt As CHK_MTYPE

        SerialSupport.MonXD = 5000
        MeterConnected = False

        ' The combo text "Error" means no usable meter type is selected, so nothing is attempted.
        If (cboMeterType.Text = "Error") Then
            txtStatus.Text = "Select Meter Type"
            Return
        End If
        ' Closed port: the RelayCount entry is seeded with CPUIO_DEFAULT and split by 16, so a
        ' value of &H23 would give RelayCount 2 and DigIOCount 3. The default-file branch below
        ' then recomputes both counts from the data array.
        If ComPortReady = False Then
            frmActStat.action_status("PC serial port is closed", 200)
            locStr = "RelayCount"
            locIndex = get_data_array_index(locStr)
            ActiveData2(locIndex).StrValue = CStr(CPUIO_DEFAULT)
            RelayCount = CPUIO_DEFAULT \ 16
            DigIOCount = CPUIO_DEFAULT Mod 16
            RegMapRev = RM.RM_40
            vrt = CHK_MTYPE.NOT_CONNECTED
        Else
            ' The meter read and write buttons on MVConfig are enabled only on this open-port
            ' path.
            MVConfig.butGetMeterData.Enabled = True
            MVConfig.butSendMeterData.Enabled = True
            vrt = verify_meter_type()
            ' verify_meter_type has already shown a status message for these two results, so the
            ' handler just stops.
            If (vrt = CHK_MTYPE.COMM_ERROR) Or (vrt = CHK_MTYPE.WRONG_TYPE) Then
                Exit Sub
            End If
        End If
        If vrt <> CHK_MTYPE.NOT_CONNECTED Then
            ' Retries the full read until it returns "Ok". close_retry shows the error text, and
            ' ErrorAction = ERROR_ACTION.EA_CLOSE means the user gave up.
            Do
                locStr = get_meter_all()
                If locStr = "Ok" Then Exit Do
                frmActStat.close_retry(locStr)
                If ErrorAction = ERROR_ACTION.EA_CLOSE Then
                    Exit Sub
                End If
            Loop


            MVConfig.txtConfigStatus.Text = "Data loaded from meter"
            MVConfig.txtDataFileName.Text = "Data from Meter"
            frmActStat.action_status("Loading meter data  -  Complete", 50)
            locStr = "RelayCount"
            locIndex = get_data_array_index(locStr)
            ' The RelayCount register packs two counts: the low nibble is the relay count and the
            ' high nibble is the digital IO count. For example, 36 (&H24) gives RelayCount 4 and
            ' DigIOCount 2.
            RelayCount = CByte(ActiveData2(locIndex).StrValue) And &HF
            DigIOCount = CByte(ActiveData2(locIndex).StrValue) >> 4
            MeterConnected = True
        Else
            ' A failed default-file read stops the handler before any state or screen is changed.
            If read_deafult_file() = False Then
                Exit Sub
            End If
            MVConfig.txtConfigStatus.Text = "Meter data loaded from Default file"
            MVConfig.txtDataFileName.Text = "Default data"
            locStr = "RelayCount"
            locIndex = get_data_array_index(locStr)
            RelayCount = CByte(ActiveData2(locIndex).StrValue) And &HF
            DigIOCount = CByte(ActiveData2(locIndex).StrValue) >> 4
            ' MeterOption is set to 3 both in the data array and in the global, so the two stay in
            ' step for the default data.
            locStr = "MeterOption"
            locIndex = get_data_array_index(locStr)
            ActiveData2(locIndex).StrValue = "3"
            MeterOption = 3
        End If


        ' The same rebuild sequence runs in cmdMonitor: fix values, build panels, fill combos,
        ' place controls. After it, MVConfig is shown and this form is hidden and disabled.
        If check_meter_type_from_file() = True Then
            fix_dependencies()
            fix_non_used_values()
            build_panels()
            init_cbo()
            place_all()
            'view screen
            MVConfig.tabConfigure.Enabled = True
            MVConfig.Visible = True
            MVConfig.Enabled = True
            Me.Visible = False
            Me.Enabled = False
        Else
            frmActStat.action_status("Error - Meter does not match selected meter type", 0)
            txtStatus.Text = "Error - Meter does not match selected meter type"
        End If

    End Sub

    ''' <summary>
    ''' The timer is switched off while comm_service runs, so a DoEvents call inside the service or
    ''' a slow call cannot start a second, nested tick. It is switched back on afterwards.
    ''' </summary>
    Private Sub tmrCommService_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrCommService.Tick
        tmrCommService.Enabled = False
        dbgTickCount = dbgTickCount + 1
        SerialSupport.comm_service()
        tmrCommService.Enabled = True
    End Sub

    ''' <summary>
    ''' Opens the serial check screen. CommCheckisOpen keeps a second click from reopening it while
    ''' it is up. The port is closed and reopened with the current baud and parity, and ComPortReady
    ''' records whether the open succeeded.
    ''' </summary>
    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click
        If CommCheckisOpen = False Then
            CommCheckisOpen = True
            setup_serial_screen()
            If SerialSupport.MeterPort.IsOpen = True Then SerialSupport.MeterPort.Close()
            Try
                SerialSupport.set_baud_parity()
                SerialSupport.MeterPort.Open()
                ComPortReady = True
            Catch ex As Exception
                frmActStat.action_status("Error - PC serial port is closed", 0)
                txtStatus.Text = "Error - PC serial port is closed"
                MeterConnected = False
                ComPortReady = False
            End Try
            ' OK is enabled and the dot turns green only when the port opened and
            ' check_meter_connection succeeded; every other outcome shows red and "No Connection".
            If ComPortReady = True Then
                If SerialSupport.check_meter_connection() = True Then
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

    ''' <summary>
    ''' Opens monitoring. Unlike Config, this needs an open port and a responding meter, with no
    ''' default-file fallback.
    ''' </summary>
    Private Sub cmdMonitor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMonitor.Click
        Dim locStatus As String
        Dim locStr As String
        Dim locIndex As Integer
        Dim vrt As CHK_MTYPE

        locStatus = "Bad"
        MeterConnected = False
        If (cboMeterType.Text = "Error") Then
            txtStatus.Text = "Select Meter Type"
            Exit Sub
        End If
        If ComPortReady = False Then
            frmActStat.action_status("PC serial port is closed", 0)
            Exit Sub
        End If

        vrt = verify_meter_type()
        ' Only METER_OK or IO_MISSMATCH lets monitoring continue, so NOT_CONNECTED also stops
        ' here.
        If (vrt = CHK_MTYPE.METER_OK) = False And (vrt = CHK_MTYPE.IO_MISSMATCH) = False Then Exit Sub

        Do
            locStatus = get_meter_all()
            If locStatus = "Ok" Then Exit Do
            frmActStat.close_retry(locStatus)
            If ErrorAction = ERROR_ACTION.EA_CLOSE Then
                Exit Sub
            End If
        Loop

        frmActStat.action_status("Loading meter data  -  Complete", 50)
        locStr = "RelayCount"
        locIndex = get_data_array_index(locStr)
        RelayCount = CByte(ActiveData2(locIndex).StrValue) And &HF
        DigIOCount = CByte(ActiveData2(locIndex).StrValue) >> 4

        MeterConnected = True
        If check_meter_type_from_file() = True Then
            fix_dependencies()
            fix_non_used_values()
            build_panels()
            init_cbo()
            place_all()
            Me.Visible = False
            Me.Enabled = False
            ' The custom monitor is initialized before MVMonitor is made visible.
            MVCustomMon.init_cust_mon(True)
            MVMonitor.Visible = True
            MVMonitor.Enabled = True
        Else
            frmActStat.action_status("Error - Meter does not match selected meter type", 0)
            txtStatus.Text = "Error - Meter does not match selected meter type"
        End If

    End Sub

    ''' <summary>
    ''' Reads the meter model block, then the read-only block, and classifies the result. The type
    ''' check is done by check_meter_type_from_file. The IO counts are compared with RelayCount and
    ''' DigIOCount as they stood before the call. Any nonzero CommError at the end overrides the
    ''' earlier result.
    ''' </summary>
    Public Function verify_meter_type() As CHK_MTYPE
        Dim locStr As String
        Dim locInx As Integer
        Dim retType As CHK_MTYPE

        retType = CHK_MTYPE.METER_OK

        SerialSupport.CommError = 0

        ' Register map revision is forced to RM_40 before the first request, whatever revision was
        ' in use before.
        RegMapRev = RM.RM_40
        ' Reads 8 registers starting at "MeterModelRes". The outer loop retries only while
        ' MVPFactDefsCmd is set and GPDelay is nonzero, clearing the status and error before each
        ' new attempt; otherwise one attempt is made.
        Do
            SerialSupport.start_req(8, "MeterModelRes")

            ' Waits until the request finishes idle or fails; DoEvents lets the comm timer advance
            ' the transfer.
            Do
                If (SerialSupport.SendStatus = SerialSupport.SEND_STATUS.SS_IDLE) Or _
                (SerialSupport.SendStatus = SerialSupport.SEND_STATUS.SS_COMM_ERROR) Then Exit Do
                System.Windows.Forms.Application.DoEvents()
            Loop
            If (SerialSupport.SendStatus = SerialSupport.SEND_STATUS.SS_IDLE) And _
            (SerialSupport.SendStatus <> SerialSupport.SEND_STATUS.SS_COMM_ERROR) Then
                Exit Do
            End If
            If MVPFactDefsCmd = True Then
                If GPDelay <> 0 Then
                    SerialSupport.SendStatus = SerialSupport.SEND_STATUS.SS_IDLE
                    SerialSupport.CommError = 0
                Else
                    Exit Do
                End If
            Else
                Exit Do
            End If
        Loop
        ' Clearing MVPFactDefsCmd means later calls make a single attempt unless the flag is set
        ' again elsewhere.
        SerialSupport.SendStatus = SerialSupport.SEND_STATUS.SS_IDLE
        MVPFactDefsCmd = False
        If SerialSupport.CommError = 0 Then

            SerialSupport.start_req(CType(ROnlyDataRegisters, Short), "Sfwr ID")
            Do
                If (SerialSupport.SendStatus = SerialSupport.SEND_STATUS.SS_IDLE) Or _
                (SerialSupport.SendStatus = SerialSupport.SEND_STATUS.SS_COMM_ERROR) Then Exit Do
                System.Windows.Forms.Application.DoEvents()
            Loop

            SerialSupport.SendStatus = SerialSupport.SEND_STATUS.SS_IDLE
            If SerialSupport.CommError = 0 Then
                If check_meter_type_from_file() = False Then
                    frmActStat.action_status("Error - Meter does not match selected meter type", 0)
                    retType = CHK_MTYPE.WRONG_TYPE
                    Return retType
                Else
                    locStr = "RelayCount"
                    locInx = get_data_array_index(locStr)
                    ' Example: held RelayCount 4 and DigIOCount 2 with a register value of 36
                    ' (&H24) match and keep METER_OK, while 52 (&H34) gives a digital count of 3
                    ' and IO_MISSMATCH.
                    If RelayCount <> (CInt(ActiveData2(locInx).StrValue) And &HF) Then
                        retType = CHK_MTYPE.IO_MISSMATCH
                    End If
                    If DigIOCount <> ((CInt(ActiveData2(locInx).StrValue) >> 4) And &HF) Then
                        retType = CHK_MTYPE.IO_MISSMATCH
                    End If
                End If
            End If
        End If
        If SerialSupport.CommError <> 0 Then
            ' A CommError of exactly 8 maps to NOT_CONNECTED, so cmdConfig falls back to the
            ' default file; any other nonzero code maps to COMM_ERROR. Both show the same message.
            If SerialSupport.CommError = 8 Then
                frmActStat.action_status("Error - Meter connection or port setup", 0)
                retType = CHK_MTYPE.NOT_CONNECTED
            Else
                frmActStat.action_status("Error - Meter connection or port setup", 0)
                retType = CHK_MTYPE.COMM_ERROR
            End If
        End If

        Return retType
    End Function

    ''' <summary>
    ''' Writes the configuration to the meter and returns "Ok" or the first error text. The
    ''' registers from "PV DispDP" to the end of the map go first, followed by scale tables in
    ''' channel order. After each scale block, &amp;HFF00 plus the channel number is written to
    ''' CalculateScale. PV1 and PV2 use channels 0-1, PV3 to PV16 use 2-15 and Math1 to Math4 use
    ''' 16-19.
    ''' </summary>
    Public Function send_meter_all() As String
        Dim locIndex As Integer
        Dim locNum As Integer
        Dim locValues As String
        Dim locStr As String
        Dim locScaleCount As Integer
        Dim locI As Integer
        Dim retVrt As String

        frmActStat.action_status("Sending meter data - Please wait", 12000)
        MVConfig.txtConfigStatus.Text = "Sending Meter Data - Please Wait"

        retVrt = "Ok"
        locStr = "PV DispDP"
        locIndex = get_data_array_index(locStr)
        ' MaxDataRegisters minus the start index is the count from "PV DispDP" through the last
        ' register.
        locValues = send_block_data(MaxDataRegisters - locIndex, "PV DispDP")
        If locValues <> "Ok" Then
            retVrt = locValues
        Else
            'PV Scale
            locStr = "CalculateScale"
            locIndex = get_data_array_index(locStr)
            ' PV1 and PV2 each own 64 registers, two 32-entry halves, 64 apart, with their
            ' ScaleCount entries next to each other. Points from the channel's count up to 31 are
            ' zeroed in both halves; a count of 10 zeroes entries 10-31 and 42-63. The block is
            ' addressed by index through a "$I:" string instead of a name.
            For locI = 0 To 1
                locStr = "ScaleCount"
                locScaleCount = get_data_array_index(locStr) + locI
                locNum = CInt(ActiveData2(locScaleCount).StrValue)
                locStr = "PV1 Scale"
                locScaleCount = get_data_array_index(locStr) + locI * 64
                For n = locNum To 31
                    ActiveData2(locScaleCount + n).StrValue = CStr(0.0)
                    ActiveData2(locScaleCount + n + 32).StrValue = CStr(0.0)
                Next
                locValues = send_block_data(64, "$I:" & locScaleCount)
                If locValues <> "Ok" Then
                    retVrt = locValues
                    Return retVrt
                End If
                ActiveData2(locIndex).StrValue = CStr(&HFF00 + locI)
                locValues = send_block_data(1, "CalculateScale")
                If locValues <> "Ok" Then
                    retVrt = locValues
                    Return retVrt
                End If
            Next
            'PV 3->15 Scale  the display scale
            For locI = 0 To 13
                ' Each display scale is two registers at PV3 Scale plus twice the channel offset,
                ' and its resolution sits 28 registers further on. For locI = 5, the code sends
                ' offset 10, then offset 38, then command &HFF07.
                locStr = "PV3 Scale"
                locScaleCount = get_data_array_index(locStr) + (locI * 2)
                locValues = send_block_data(2, "$I:" & locScaleCount)
                If locValues <> "Ok" Then
                    retVrt = locValues
                    Return retVrt
                End If
                'send PV resolution
                locValues = send_block_data(2, "$I:" & locScaleCount + 28)
                If locValues <> "Ok" Then
                    retVrt = locValues
                    Return retVrt
                End If
                ActiveData2(locIndex).StrValue = CStr(&HFF00 + locI + 2)
                locValues = send_block_data(1, "CalculateScale")
                If locValues <> "Ok" Then
                    retVrt = locValues
                    Return retVrt
                End If
            Next
            ' Math scales follow the same pattern with the resolution 8 registers on. A failure
            ' here leaves the loop with Exit For instead of Return, but the function still returns
            ' that error text.
            For locI = 0 To 3
                locStr = "Math1 Scale"
                locScaleCount = get_data_array_index(locStr) + (locI * 2)
                locValues = send_block_data(2, "$I:" & locScaleCount)
                If locValues <> "Ok" Then
                    retVrt = locValues
                    Exit For
                End If
                'send Math resolution
                locValues = send_block_data(2, "$I:" & locScaleCount + 8)
                If locValues <> "Ok" Then
                    retVrt = locValues
                    Exit For
                End If
                ActiveData2(locIndex).StrValue = CStr(&HFF00 + locI + 16)
                locValues = send_block_data(1, "CalculateScale")
                If locValues <> "Ok" Then
                    retVrt = locValues
                    Exit For
                End If
            Next

        End If


        Return retVrt
    End Function

    ''' <summary>
    ''' Reads all meter data in four blocks: model through the end of the map, the scale tables, the
    ''' read-only block and 18 registers from "ManualState". It stops at the first failure and
    ''' returns its message, so "Ok" means every block arrived.
    ''' </summary>
    Public Function get_meter_all() As String
        Dim locIndex As Integer
        Dim locValues As String
        Dim retVrt As String

        'get PV1 Scale

        frmActStat.action_status("Loading meter data - Please wait", 12000)
        txtStatus.Text = "Loading Meter Data - Please wait"
        MVConfig.txtConfigStatus.Text = "Loading Meter Data - Please wait"

        retVrt = "Ok"
        locIndex = get_data_array_index("MeterModelRes")
        locValues = get_block_data(MaxDataRegisters - locIndex, "MeterModelRes")
        If locValues <> "Ok" Then
            retVrt = locValues
        Else
            locValues = get_block_data(ScaleDataRegisters, "PV1 Scale")
            If locValues <> "Ok" Then
                retVrt = locValues
            Else
                locValues = get_block_data(ROnlyDataRegisters, "Sfwr ID")
                If locValues <> "Ok" Then
                    retVrt = locValues
                Else
                    locValues = get_block_data(18, "ManualState")
                    If locValues <> "Ok" Then
                        retVrt = locValues
                    End If
                End If
            End If
        End If
        Return retVrt
    End Function


    ''' <summary>
    ''' Sends one block only when no transfer is running and a meter was confirmed; otherwise it
    ''' returns "Busy" or a connection error without touching the port.
    ''' </summary>
    Public Function send_manual_data(ByVal locCount As Integer, ByRef locName As String) As String
        Dim locStr As String
        Dim retVrt As String

        If SerialSupport.SendStatus = SerialSupport.SEND_STATUS.SS_IDLE Then
            If MeterConnected = True Then
                retVrt = "Ok"
                locStr = send_block_data(locCount, locName)
                If locStr <> "Ok" Then
                    retVrt = locStr
                End If
            Else
                frmActStat.action_status("Error - Meter connection or port setup", 0)
                MVConfig.txtConfigStatus.Text = "Error - Meter connection or port setup"
                retVrt = "Error - Meter connection"
            End If
        Else
            frmActStat.action_status("Error - Busy", 0)
            MVConfig.txtConfigStatus.Text = "Busy"
            retVrt = "Busy"
        End If
        Return retVrt
    End Function

    ''' <summary>
    ''' Starts a read of BlockSize registers named by locStr and waits for it. On a comm error it
    ''' names the data entry at StartDataIndex and resets SendStatus to idle, so the next request
    ''' can start.
    ''' </summary>
    Public Function get_block_data(ByVal BlockSize As Integer, ByVal locStr As String) As String
        Dim retVrt As String

        MVConfig.txtConfigStatus.Text = "Loading Meter Data - Please wait"
        retVrt = "Ok"
        SerialSupport.start_req(CType(BlockSize, Short), locStr)

        Do
            If SerialSupport.SendStatus = SerialSupport.SEND_STATUS.SS_IDLE Then
                Exit Do
            End If
            If SerialSupport.CommError <> 0 Then
                MVConfig.txtConfigStatus.Text = "Read error near - " & ActiveData2(StartDataIndex).Name
                retVrt = "Read error near - " & ActiveData2(StartDataIndex).Name
                SerialSupport.SendStatus = SerialSupport.SEND_STATUS.SS_IDLE
                Exit Do
            End If
            System.Windows.Forms.Application.DoEvents()
        Loop
        Return retVrt

    End Function

    ''' <summary>
    ''' Write counterpart of get_block_data: same wait and reset, with send_data and a
    ''' programming-error message.
    ''' </summary>
    Public Function send_block_data(ByVal BlockSize As Integer, ByVal locStr As String) As String
        Dim retVrt As String

        MVConfig.txtConfigStatus.Text = "Sending Meter Data - Please wait"
        retVrt = "Ok"
        SerialSupport.send_data(CType(BlockSize, Short), locStr)

        Do
            If SerialSupport.SendStatus = SerialSupport.SEND_STATUS.SS_IDLE Then
                Exit Do
            End If
            If SerialSupport.CommError <> 0 Then
                MVConfig.txtConfigStatus.Text = "Programming error near - " & ActiveData2(StartDataIndex).Name
                retVrt = "Programming error near - " & ActiveData2(StartDataIndex).Name
                SerialSupport.SendStatus = SerialSupport.SEND_STATUS.SS_IDLE
                Exit Do
            End If
            System.Windows.Forms.Application.DoEvents()
        Loop
        Return retVrt

    End Function

    ''' <summary>
    ''' Same as send_block_data except for the status texts and the fixed "Command Error" result.
    ''' </summary>
    Public Function send_command(ByVal BlockSize As Integer, ByVal locStr As String) As String
        Dim retVrt As String

        MVConfig.txtConfigStatus.Text = "Sending Meter Command - Please wait"
        retVrt = "Ok"
        SerialSupport.send_data(CType(BlockSize, Short), locStr)

        Do
            If SerialSupport.SendStatus = SerialSupport.SEND_STATUS.SS_IDLE Then
                Exit Do
            End If
            If SerialSupport.CommError <> 0 Then
                MVConfig.txtConfigStatus.Text = "Command Error"
                retVrt = "Command Error"
                SerialSupport.SendStatus = SerialSupport.SEND_STATUS.SS_IDLE
                Exit Do
            End If
            System.Windows.Forms.Application.DoEvents()
        Loop
        Return retVrt

    End Function


    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        'open the about screen
        About.Visible = True
    End Sub

    ''' <summary>
    ''' Keeps the caret at the end after each change, so appended status text stays visible.
    ''' </summary>
    Private Sub txtStatus_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStatus.TextChanged
        Dim locIndex As Integer

        locIndex = txtStatus.Text.Length
        txtStatus.Select(locIndex, 0)
    End Sub

    Private Sub txtDummyCatch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDummyCatch.TextChanged

    End Sub

    ''' <summary>
    ''' For each resource name: the embedded font is read into a byte array, copied into unmanaged
    ''' memory, added to the returned collection and registered with GDI through
    ''' AddFontMemResourceEx. A name with no matching manifest resource yields no stream, and the
    ''' Length access then throws.
    ''' </summary>
    Public Function GetFont(ByVal FontResource() As String) As PrivateFontCollection
        Dim CurrentFont As System.IO.Stream
        Dim i As Integer
        Dim fontData() As Byte
        Dim fontMemPointer As IntPtr
        Dim numFonts As Integer

        ' Get font resource, install TTF if necessary
        GetFont = New PrivateFontCollection
        For i = 0 To FontResource.GetUpperBound(0)
            ' Load the named resource into a stream
            CurrentFont = System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("MeterView_Pro." & FontResource(i))
            ' Write the stream into a byte array
            ReDim fontData(CInt(CurrentFont.Length))
            CurrentFont.Read(fontData, 0, Int(CInt(CurrentFont.Length)))
            ' Release resource stream
            CurrentFont.Close()

            ' Create pointer to unmanaged memory and copy font into unmanaged memory
            fontMemPointer = System.Runtime.InteropServices.Marshal.AllocHGlobal(System.Runtime.InteropServices.Marshal.SizeOf(GetType(Byte)) * fontData.Length)
            System.Runtime.InteropServices.Marshal.Copy(fontData, 0, fontMemPointer, fontData.Length)

            ' Create font out of memory
            GetFont.AddMemoryFont(fontMemPointer, fontData.Length)

            ' Register font with unmanaged system
            numFonts = 1
            ' numFonts is set before the call and is overwritten through the by-reference
            ' argument; the returned handle is not kept.
            AddFontMemResourceEx(fontMemPointer, fontData.Length, 0, numFonts)
            ' The memory is not freed: the collection draws from it for as long as the program runs.
        Next


        Return GetFont

    End Function

End Class
End Namespace
