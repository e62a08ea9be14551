' Holds the shared constants and module-level state for a meter-viewing application, and the
' startup code that fills them. AppInit must run first. It sizes the per-channel arrays, reads
' SVDefinitions.ini into MVinfo, and either loads MVStartupState from the startup file or fills it
' with defaults. It then calls get_MVP_defs, which builds MeterTypeArray and the meter-type combo
' that AppInit selects from afterwards. Both rely on get_info_entry, which scans MVinfo for a
' "Title:" line and returns the text after the colon. Forms are reached through their default
' instances and filled directly from here.
Namespace MeterView_Pro
Partial Module MVUtilities
    ''' <summary>
    ''' Number of process-value channels. The startup and custom arrays are sized from it, with four
    ''' extra slots.
    ''' </summary>
    Public Const MAX_PV_CHANNELS = 16
    Public Const MAXPVCHAN = MAX_PV_CHANNELS, MaxPV = MAX_PV_CHANNELS
    Public Const MAXMATHCHAN = 4
    Public Const MAX_SCALECNT = 32
    Public Const MON_DEBUG = 0
    Public Const WRITE_CUST_DEFS = 0
    Public Const MVP_VERSION = "Version 1.00"
    'Constants defining relay control objects
    Public Const DEF_RELAY_COUNT = 136
    Public Const CPUIO_DEFAULT = DEF_RELAY_COUNT
    Public Const MAX_RELAYS = 8
    Public Const MAX_DIGIO = 8
    ' Constants defining meter options
    Public Const METER_OP_AOUT = 1
    Public Const METER_OP_F4 = 2
    Public Const METER_OP_GTNONRST = 4
    Public Const METER_OP_AOUT_CH2 = 8
    Public Const METER_OP_AOUT_CH3 = 16

    Public Const Q50873 = 50873

    Public Const USE_PRECLOSE = 1
    ''' <summary>
    ''' Single-bit masks, one per channel, so both can be set in one value: 3 means both totals.
    ''' </summary>
    Public Const CHA_TOTAL_MASK = &H1
    Public Const CHB_TOTAL_MASK = &H2
    Public Const DEF_US_GALLONS = 0.004329004
    Public Const DEF_LITERS = 0.001
    Public Const MATH_2_DISP_SIZE = 4
    Public Const MATH_2_SIZE = 16
    Public Const UNITS_SIZE = 6
    Public Const WF_METER_IN_RESET = 30
    Public Const WF_METER_RESET_DONE = 350
    Public dbgStr, GlobStr As String
    Public CommLogStream As System.IO.StreamWriter

    Public tempMeterAddr As Byte
    Public tempSerPort As String
    Public tempBaudRate, tempParity, tempXmitDelay As Integer
    Public tempCharTO, tempMonitorUpdateRate As Integer
    Public MVStartupState As MVSTART_UP
    Public MonCustomData As MONITOR_CUST
    Public TempMVStartupState As MVSTART_UP
    Public MVinfo() As String
    Public ApplicationTitle, LogoFileName, IconFileName As String
    Public CurrentCustFileName As String
    Public MaxDataRegisters, MonDataRegisters, ScaleDataRegisters As UShort
    Public GPDelay, RegMapRev, MaxFrameRegisters, StartDataIndex As UShort
    Public TotalFrameRegisters As UShort
    Public TotalDataRegisters, DataArrayIndex, DummyIndex As UShort

    Public ROnlyDataRegisters, StartDataROnly, EndDataROnly As UShort
    Public StartDataI, EndDataI As UShort

    Public RelayCount, DigIOCount, LastItem As Byte
    Public SendDataPWFlag, CurrentMeterAddr, LabelPresetIndex As Byte
    Public ErrorAction, WhichMonPW, MeterOption As Byte

    Public dbgCount, dbgBytesSent, dbgNumRequests As Integer
    Public dbgTickCount, dbgRecCount As Integer

    Public MeterTypeMask, IntSfwrRev As Integer

    Public MeterConnected, CommLogFlag As Boolean
    Public ComPortReady, ChangeFromMonitor, MVRunning As Boolean
    Public NoControlFix As Boolean = False
    Public check_mon_PW As Boolean
    Public CommCheckisOpen, CommCheckfromMonitor As Boolean
    Public PriFirstKey, PV2FirstKey, PriVFirstKey, PV2VFirstKey As Boolean

    Public LastCH1AoutO1, LastCH1AoutO2 As String
    Public LastCH2AoutO1, LastCH2AoutO2 As String
    Public LastCH3AoutO1, LastCH3AoutO2 As String
    Public LastCH1AoutSrc, LastCH2AoutSrc, LastCH3AoutSrc As Byte

    Public PassWordID, GridCellBackup As String
    Public MVPFactDefsCmd As Boolean

    Public MLine1, MLine2 As Integer
    ''' <summary>
    ''' Visual Basic array bounds are upper indexes, so (20) gives 21 elements, 0..20, and
    ''' RelayResetOn(MAX_RELAYS) gives 9.
    ''' </summary>
    Public LastDispDP(20) As Byte
    Public RelayResetOn(MAX_RELAYS) As Boolean
    Public LastLength(20), LastDiameter(20) As String
    Public MathChanEnabled(4) As Boolean
    Public WorkStr(), workAoutSrc() As String
    ''' <summary>
    ''' These start with upper bound 1. get_MVP_defs resizes MeterTypeArray to the number of meter
    ''' lines found in the definitions file.
    ''' </summary>
    Public MeterTypeArray(1) As METER_TYPES
    Public ActiveTemplate2(1) As MV_TEMPLATE
    Public DisplayXlate(1) As Byte, ActiveData2(1) As MV_DATA
    Public MVPAppName As String, PrintList() As String
    Public Const MAX_LABEL_LENGTH = 30, TAB_LENGTH = 5

    Public RelayTab5_8, ProgTab, RelaysTab, AdvTab, AdvTab_2 As TabPage
    Public firstStr(), secondStr(), relayStr(), smallDispExtStr() As String
    Public firstMonStr(), secondMonStr(), thirdStr(), alarmStr() As String
    Public firstValue(), secondValue() As Byte
    Public thirdValue(), relayValue(), smallDispExtValue() As Byte
    Public alarmValue() As Byte, menuStr(), forceOnStr(), disableStr() As String
    Public menuValue(), forceOnValue() As Byte
    Public disableValue, FKeyMBXlate(), DigOMBXlate(), DigIMBXlate() As Byte
    Public AOutSrcXlate(), firstList(), secondList(), relayList() As Byte

    Public Sub AppInit()
        Dim cnt, idx As Integer
        Dim tmpColor As Color
        Dim wrStr As String

        ' ReDim to 20 gives indexes 0..20. The defaults below fill 0..15 with the PV channels and
        ' 16..19 with the four extra "C" entries.
        ReDim MVStartupState.Tags(MAX_PV_CHANNELS + 4)
        ReDim MVStartupState.Units(MAX_PV_CHANNELS + 4)
        ReDim MVStartupState.Items(MAX_PV_CHANNELS + 4)
        ReDim MVStartupState.ItemColor(MAX_PV_CHANNELS + 4)

        ReDim MonCustomData.Tags(MAX_PV_CHANNELS + 4)
        ReDim MonCustomData.Units(MAX_PV_CHANNELS + 4)
        ReDim MonCustomData.Items(MAX_PV_CHANNELS + 4)
        ReDim MonCustomData.ItemColor(MAX_PV_CHANNELS + 4)

        init_constants()
        ' The definitions file feeds every later lookup, so the application cannot continue
        ' without it.
        If (IO.File.Exists(Application.StartupPath + "\PrivateLabel\SVDefinitions.ini")) Then
            MVinfo = IO.File.ReadAllLines(Application.StartupPath + "\PrivateLabel\SVDefinitions.ini")
        Else
            frmActStat.error_status("SVDefinition.ini file not found", 500)
            ' The message loop is pumped until the status timer disables itself, so the error
            ' stays on screen; End then stops the whole process.
            Do While frmActStat.tmrStatusTime.Enabled
                Application.DoEvents()
            Loop
            End
        End If

        tmpColor = Color.Red
        wrStr = Application.StartupPath & "\\" & My.Settings.Startup_ini
        If (IO.File.Exists(Application.StartupPath & "\\" & My.Settings.Startup_ini)) Then
            ' Binary FileGet fills the structure's fields in declaration order, so the file must
            ' match the current MVSTART_UP layout.
            FileOpen(4, Application.StartupPath & "\\" & My.Settings.Startup_ini, OpenMode.Binary)
            FileGet(4, MVStartupState)
            FileClose(4)

        Else
            'first start so fill some defaults
            MVStartupState.SerPort = ""
            MVStartupState.MeterAddr = 246
            MVStartupState.BaudRate = 5
            MVStartupState.Parity = 3
            MVStartupState.CharTO = 10
            MVStartupState.XmitDelay = 100
            MVStartupState.MonitorUpdateRate = 0
            MVStartupState.MeterTypeMask = 0
            MVStartupState.LastMeterTypeMask = 0
            MVStartupState.LastFile = ""
            MVStartupState.GroupTitle = "Default Group"

            ' cnt 0 gives "PV 1" and "Unit 1"; in the next loop, cnt 16 gives "C 1" and "CUnit 1".
            For cnt = 0 To 15
                MVStartupState.Tags(cnt) = "PV " & CStr(cnt + 1)
                MVStartupState.Items(cnt) = cnt
                MVStartupState.Units(cnt) = "Unit " & CStr(cnt + 1)
                MVStartupState.ItemColor(cnt) = tmpColor.ToArgb()
            Next
            For cnt = 16 To 19
                MVStartupState.Tags(cnt) = "C " & CStr(cnt - 15)
                MVStartupState.Items(cnt) = cnt
                MVStartupState.Units(cnt) = "CUnit " & CStr(cnt - 15)
                MVStartupState.ItemColor(cnt) = tmpColor.ToArgb()
            Next

            MVStartupState.LogInterval = 10
            MVStartupState.LogUnits = 0
            MVStartupState.LogOn = False

            MVMonitor.tmrLogTimer.Enabled = False
            MVMonitor.lblLogStatus.Text = "Idle"

            MVStartupState.RelayDIOCount = 4
            MVStartupState.LastRelayDIOCount = 0
            MVStartupState.LastProcLevelMode = 0
            MVStartupState.LastTotalMode = 0
            MVStartupState.LastLogFile = "USE_DEFAULT"
            MVStartupState.LastIconName = ""
            MVStartupState.LastCustomFile = "CustomDef20.svc"
        End If

        ' An ARGB value of 0 is transparent black, which a loaded record may hold. Any such color
        ' is replaced with red so every trace stays visible.
        For cnt = 0 To 19
            If (MVStartupState.ItemColor(cnt) = 0) Then
                MVStartupState.ItemColor(cnt) = tmpColor.ToArgb()
            End If
        Next
        ' wrStr is reused here; get_info_entry clears it before searching. InStr returns a
        ' position, so any value containing "On" gives a nonzero result and sets the flag.
        get_info_entry("CommLog:", wrStr)
        If (InStr(wrStr, "On")) Then
            CommLogFlag = True
        End If

        ' This must come after MVinfo is loaded, and before the meter-type selection below, which
        ' reads the MeterTypeArray it builds.
        get_MVP_defs()

        SerialSupport.cboMeterID.Items.Clear()
        ' Items 1..247 are added, so the combo index is the address minus 1. The default address
        ' 246 selects index 245.
        For idx = 0 To 246
            SerialSupport.cboMeterID.Items.Add(idx + 1)

        Next
        SerialSupport.cboMeterID.SelectedIndex = (MVStartupState.MeterAddr - 1)
        SerialSupport.LastXmitDelay = MVStartupState.XmitDelay
        SerialSupport.SendStatus = SerialSupport.SEND_STATUS.SS_IDLE
        ' Tab pages are captured by fixed position. Reordering the tabs in the designer changes
        ' which page each variable holds.
        RelayTab5_8 = MVConfig.tabRelays.TabPages.Item(1)
        AdvTab_2 = MVConfig.tabConfigure.TabPages.Item(4)
        AdvTab = MVConfig.tabConfigure.TabPages.Item(3)
        RelaysTab = MVConfig.tabConfigure.TabPages.Item(2)
        ProgTab = MVConfig.tabConfigure.TabPages.Item(1)
        ' A mask of 0, as in fresh defaults, selects the first meter type. Otherwise the matching
        ' entry is searched for; if none matches, the combo keeps its prior selection while
        ' MeterTypeMask still takes the saved value.
        If (MVStartupState.MeterTypeMask = 0) Then
            set_cbo_index(MVStartup.cboMeterType, 0)
            MVStartupState.MeterTypeMask = MeterTypeArray(0).MeterTypeMask
            MeterTypeMask = MVStartupState.MeterTypeMask
        Else
            MeterTypeMask = MVStartupState.MeterTypeMask
            For cnt = 0 To (MVStartup.cboMeterType.Items.Count - 1)
                If (MeterTypeArray(cnt).MeterTypeMask = MeterTypeMask) Then
                    set_cbo_index(MVStartup.cboMeterType, cnt)
                    Exit For
                End If
            Next
        End If
        ChangeFromMonitor = False
        CommCheckisOpen = False
        CommCheckfromMonitor = False

    End Sub
    ''' <summary>
    ''' Reads the Logo, Icon, meter-type and AppName entries from MVinfo, builds MeterTypeArray and
    ''' the combo list, and titles the forms. temp_return is never changed, so the function returns
    ''' False.
    ''' </summary>
    Public Function get_MVP_defs() As Boolean
        Dim cIndex, NumMeters, startIdx, ModelNo, EquPos As Integer
        Dim wrkStr As String
        Dim temp_return As Boolean
        Dim TempModel() As String
        Dim TempMask() As Integer
        Dim RetnValue As Integer

        temp_return = False
        wrkStr = ""
        RetnValue = get_info_entry("Logo", wrkStr)
        ' The logo path is relative to the startup folder, while the icon name is stored exactly
        ' as read. The picture box hands the path to the image decoder as it is, so it takes the
        ' system's separator.
        LogoFileName = IO.Path.DirectorySeparatorChar & "PrivateLabel" & IO.Path.DirectorySeparatorChar & wrkStr

        wrkStr = ""
        RetnValue = get_info_entry("Icon", wrkStr)
        IconFileName = wrkStr

        MVStartup.cboMeterType.Items.Clear()
        startIdx = (get_info_entry("MeterType", wrkStr) + 1)
        NumMeters = (get_info_entry("EndMeterType", wrkStr) - startIdx)
        ReDim MeterTypeArray(NumMeters - 1)
        TempModel = New String() {"PD6080", "PD6081", "PD6083", "PD6088", "PD6089"}
        TempMask = New Integer() {&H1, &H2, &H4, &H8, &H10}

        For cIndex = 0 To (NumMeters - 1)
            ' For a line "Meter32=Name", "Meter" starts at 1, so the number starts at 6. Mid takes
            ' EquPos-6 characters, giving "32"; the text after "=" becomes the label.
            EquPos = InStr(MVinfo(cIndex + startIdx), "=")
            ModelNo = InStr(MVinfo(cIndex + startIdx), "Meter") + 5
            ModelNo = CInt(Mid(MVinfo(cIndex + startIdx), ModelNo, (EquPos - ModelNo)))
            ' ModelNo must be 30..34 to index the five-entry tables. For example, 32 maps to
            ' "PD6083" with mask &H4.
            MeterTypeArray(cIndex).PDCModel = TempModel(ModelNo - 30)
            MeterTypeArray(cIndex).MeterTypeMask = TempMask(ModelNo - 30)
            MeterTypeArray(cIndex).PrivLabelName = Mid(MVinfo(cIndex + startIdx), (EquPos + 1))
            MeterTypeArray(cIndex).MeterSelIndex = ModelNo
            MVStartup.cboMeterType.Items.Add(MeterTypeArray(cIndex).PrivLabelName)
        Next
        ' One AppName entry titles every form, and the serial form adds a suffix.
        RetnValue = get_info_entry("AppName", wrkStr)
        MVPAppName = wrkStr
        MVStartup.Text = MVPAppName
        About.Text = MVPAppName
        MVConfig.Text = MVPAppName
        MVMonitor.Text = MVPAppName
        SerialSupport.Text = MVPAppName & " Serial Setup"

        ' If the assembly has no title, the assembly name without its extension is used instead.
        If My.Application.Info.Title <> "" Then
            ApplicationTitle = My.Application.Info.Title
        Else
            ApplicationTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Return temp_return

    End Function

    ''' <summary>
    ''' Searches MVinfo from startRecord for the first non-comment line whose key part contains
    ''' MTtitle. It returns that line's index and, through retnString, everything after the first
    ''' colon.
    ''' </summary>
    Public Function get_info_entry(ByRef MTtitle As String, ByRef retnString As String, Optional startRecord As Integer = 0) As Integer
        Dim TitleLen As Short
        Dim idx As Short

        get_info_entry = 0
        retnString = ""

        For idx = startRecord To UBound(MVinfo)
            ' Lines beginning with "//" are comments and are never matched.
            If (Mid(MVinfo(idx), 1, 2) <> "//") Then
                TitleLen = InStr(MVinfo(idx), ":")  'find title terminator
                ' TitleLen includes the colon, so a line without a colon yields an empty prefix
                ' and cannot match. Matching is by substring, so the first line whose key contains
                ' the title wins.
                If (InStr(Left(MVinfo(idx), TitleLen), MTtitle)) Then
                    retnString = Mid(MVinfo(idx), TitleLen + 1)
                    get_info_entry = idx
                    Exit For
                End If
            End If
        Next
    End Function

End Module

End Namespace
