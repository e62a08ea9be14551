Imports System.Threading
Imports System
Imports System.IO
Imports System.IO.Ports

Namespace MeterView_Pro
Partial Module MVUtilities

    ' Globals -    Date Started 12/03/212
    ' Constants   measurements constants to help format screen
    ' 4/3/14



    Public enum MF               ' Meter Feature
        ''' <summary>
        ''' The low byte holds the meter type bits and the high byte holds the option bits. For
        ''' example, &amp;H8 Or &amp;H1000 = &amp;H1008; TypeMask gives &amp;H8 and FeatureMask
        ''' gives &amp;H1000.
        ''' </summary>
        b_PV = &H1     ' PV one channel
        b_PROC = &H2     'PROC
        b_PULSE = &H4     'PULSE
        b_STRAIN = &H8     ' Strain
        b_TEMP = &H10
        b_DUAL = &H20    ' DualPDC
        TypeMask = &HFF    ' covers byte 0

        b_TOTAL = &H100   ' Totalizer as a feature
        b_BATCH = &H200   ' batch
        b_PV2 = &H400   'Analog output
        b_CURRENT = &H800   'Current fauto input
        b_VOLTAGE = &H1000   ' Voltage ( used with STR only )
        b_DUAL_HVI = &H2000  'Dual HVI
        FeatureMask = &HFF00    ' covers byte 1, ie, the specific meter options

    End Enum

    Public enum MON_PW     ' pwd offsets in array of monitor_pwd
        MPW_TARE = 0
        MPW_RTOTAL = 1
        MPW_RGTOTAL = 2
    End Enum

    Public enum CHAN_DEF
        CHAN_A = 1
        CHAN_B = 2
    End Enum

    'PD6080
    Public enum PG      'Printer Groups
        ''' <summary>
        ''' The models are single bits so groups can be Or-ed together. AllModels = &amp;HFF covers
        ''' all five (1+2+4+8+16 = 31).
        ''' </summary>
        PD_NONE = 0                 ' DNE- feature exists
        PD6080 = 1
        PD6081 = 2
        PD6083 = 4
        PD6088 = 8
        PD6089 = 16
        BYPASS = &HFFFE
        AllModels = &HFF
    End Enum


    Public enum SEND_MODE       ' send modes 
        SM_DATA = 1
        SM_MANUAL = 2
        SM_AUTO = 3
        SM_TARE = 4
        SM_TARE_B = 5
        SM_TARE_RESET = 6
        SM_TOTAL_RESET = 7
        SM_GTOTAL_RESET = 8
        SM_CHB_TOTAL_RESET = 9
        SM_CHB_GTOTAL_RESET = 10
        SM_CLEAR = 11
    End Enum

    Public enum METER_TYPE      'meter types
        MI_PROC = 0
        MI_PROCTOT = 1
        MI_PULSETOT = 2
        MI_DUALPROC = 3
        MI_STRAIN = 4
        MI_PROCBATCH = 5          ' Process Batching
        MI_PULSEBATCH = 6
    End Enum


    Public Enum METER_MODEL 'model NUmbers  ' could be beneficial to use this throughout
        MM_PD6080 = 6080          ' Do these for both startup and scan selection
        MM_PD6081 = 6081          ' Adjust AUTO_SCAN as necessary  MM = ?
        MM_PD6083 = 6083
        MM_PD6088 = 6088
        MM_PD6089 = 6089
    End Enum

    Public enum DP_PLACES
        DPP_0 = 0
        DPP_1 = 1
        DPP_2 = 2
        DPP_3 = 3
        DPP_4 = 4
        DPP_5 = 5
        DPP_RATE = 6
        DPP_TOTAL = 7
        DPP_GTOTAL = 8
        DPP_RELAY = 9       '?? middle scale
        DPP_PV2 = 10
        DPP_SCALE_INP = 11
        DPP_AOUT_DISP = 12
        DPP_AOUT_OUTPUT = 13
        DPP_DIAM_LEN = 14          ' length of DPP TABLE
        DPP_CHB = 15
        DPP_CHC = 16
        DPP_CHB_TOTAL = 17
        DPP_CHB_GTOTAL = 18

        'RM-902 DIO_DISC3
        DPP_RELAY1 = 19             'relay Contacts 1 Dec Places
        DPP_RELAY2 = 20
        DPP_RELAY3 = 21
        DPP_RELAY4 = 22
        DPP_RELAY5 = 23
        DPP_RELAY6 = 24
        DPP_RELAY7 = 25
        DPP_RELAY8 = 26
        DPP_PRECLOSE = 27           ' PreClose Factor ?? not sure if this is correct

        DPP_NODP = 28               ' used when no decimal point is associated MeterInit function
        DPP_NONE = 29
    End Enum
    Public enum DP_RELAY_SPECS         'for DPP_RELAYx DEC Places ?? better name needed
        ''' <summary>
        ''' There are no explicit values, so these are 0, 1 and 2.
        ''' </summary>
        DPRS_NONE               ' Not Implemented YET
        DPRS_SETP               'only a single DP with 1 setpoint
        DPRS_RESETP             'Here the deadband is set
    End Enum
    Public enum WHICH_DP
        RATE_DP = 0
        TOTAL_DP = 1
        GTOTAL_DP = 2
    End Enum
    ' Displayed ProcDisplay   03.01.05 @04.24.13
    ' Enumerate Data Types

    Public enum READ_WRITE
        RW_READONLY = 0
        RW_WRITEONLY = 1
        RW_READWRITE = 2
        RO = RW_READONLY
        WO = RW_WRITEONLY
        RW = RW_READWRITE

    End Enum


    ' Data formats for array e.g Description, tag, etc.
    Public enum DATA_TYPES
        DT_BOOL = 1   'Boolean
        DT_BYTE = 2  'byte
        DT_ULONG = 3        'Unsigned Long
        DT_LONG = 4  'long
        DT_UINT = 5    'unsigned int
        DT_INT = 6   'int
        DT_FLOAT = 7   'Single
        DT_STRING = 8   'string
        DT_CHAR = 9   'char
        DT_NONE = 10       'kg, etc
        UINT16 = DT_UINT
        SINT16 = DT_INT
        FLT32 = DT_FLOAT
        UINT32 = DT_UINT
        FLT64 = DT_STRING
        HEX16 = DT_CHAR
        UINT8 = DT_LONG
        ASCII8 = DT_NONE
    End Enum

    'Register mapping Write or Read () etc
    Public enum RM
        RM_40 = &H40
        RM_NONE = 0
        ''' <summary>
        ''' RM_ALL is the same value as RM_40.
        ''' </summary>
        RM_ALL = RM_40
    End Enum

    'Print Data location  ' default is from act_data()
    Public enum PRT_SRC
        ACT_DATA = 0          'from act_data()
        SCREEN_TEXT = 1
        ACT_ARRAY = 2
    End Enum

    ' Which File ?
    Public enum FN  '  file numbers
        DEF_FILE = 1
        CFG_FILE = 2
        INI_FILE = 3
        BIN_FILE = 4
        CUST_FILE = 5
    End Enum


    Public Enum CMD_COMMON
        WRITE_WORD = 1
    End Enum

    Public Enum ERROR_ACTION
        EA_NONE = 0
        EA_CLOSE = 1
        EA_RETRY = 2
    End Enum


    ''' <summary>
    ''' Appends one line to a per-day file, "tick rec type timestamp -- bytes". Nothing is written
    ''' while CommLogFlag is False. Hex() adds no leading zero, so the bytes 5, 10 and 255 log as "5
    ''' A FF ".
    ''' </summary>
    Public Sub write_com_log(ByRef DatToGo() As Byte, ByRef Type As String, count As Integer)

        ' Type:  Referemce to where data is coming from i.e. TX, RX.   DatToGo is the array of data to be writtem. 
        ' Count:  is the number of bytes to be written.  
        ' Tick: this is to sequence the events so that it matches the log viewer/analyzer
        Dim FName As String
        Dim logstr As String = ""
        Dim idx As Integer

        If Not CommLogFlag Then Exit Sub

        ' The name carries only month, day and two-digit year, so logging rolls to a new file at
        ' midnight.
        FName = Format(Now.Date, "MMddyy")
        FName = Application.StartupPath & "\DbgCommLog " & FName & ".txt"
        ' Any failure opening or writing the file, or a count past the end of DatToGo, is caught
        ' here, so the caller's traffic is never interrupted by logging.
        Try
            If Not (System.IO.File.Exists(FName) = True) Then
                logstr = ""
            End If
            ' The file is opened in append mode and closed again on every call, so each line is on
            ' disk at once and no handle is held between calls.
            CommLogStream = New System.IO.StreamWriter(FName, True)
            For idx = 0 To count - 1
                logstr = logstr + Hex(DatToGo(idx)) + " "
            Next
            FName = CStr(dbgTickCount) + " " + CStr(dbgRecCount) + " " + Type + " " + CStr(System.DateTime.Now) + " -- " + logstr
            CommLogStream.WriteLine(FName)
            CommLogStream.Close()
        Catch ex As Exception
            If CommLogStream IsNot Nothing Then CommLogStream.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Same file and line layout as write_com_log, without the timestamp. There is no Try here, so
    ''' a file error reaches the caller.
    ''' </summary>
    Public Sub write_com_log_string(ByRef errMess As String, ByRef Type As String) 'Open stream to our new log file

        Dim FName As String

        If Not CommLogFlag Then Exit Sub

        FName = Format(Now.Date, "MMddyy")
        FName = Application.StartupPath & "\DbgCommLog " & FName & ".txt"
        CommLogStream = New System.IO.StreamWriter(FName, True)
        FName = CStr(dbgTickCount) + " " + CStr(dbgRecCount) + " " + Type + "  -- " + errMess
        CommLogStream.WriteLine(FName)
        CommLogStream.Close()
    End Sub

    ''' <summary>
    ''' Returns the number after the first colon of the name, e.g. "PBT total:3" gives 3. A name
    ''' with no colon also gives 0, the same as "total:0". Text after the colon that is not numeric
    ''' makes CInt throw.
    ''' </summary>
    Public Function get_value_in_name(ByVal locIndex As Integer) As Int32

        'locIndex is an index into the data specific array.  
        ' function accepts an index into the data specific array and the string
        ' if the string contains a number it is extracted and returned as the integer value. If no number then zero is returned.

        Dim locName As String = ActiveData2(locIndex).Name     ' get the string for the target variable within the act_data

        ' locname may be totals : 0,  PBT total:3,  PGT total 4, so the name must be parsed for the target
        If locName.Contains(":") Then
            locName = locName.Substring(locName.IndexOf(":") + 1)   ' parse the key from the name
            Return CInt(locName)    ' return int value
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' A target with a colon must match a whole name, e.g. "total:3". A target without one also
    ''' matches the part before a name's colon, so "total" returns the first of "total:0",
    ''' "total:3". Returns -1 when nothing matches.
    ''' </summary>
    Public Function get_data_array_index(ByRef TargetStr As String) As Integer

        ' Locate - return the index into array ActiveData2 that TargetStr is named              ( remove spaces and CRLF )                 2
        ' Verify TargetStr is in the ActiveData2() array and found either from directly in the name or 
        ' mixed with a total name such as total:0 or gross totals  gtot:1, return appropriate total based on key 
        Dim idx As Integer                      ' dataarray index
        Dim tempTargetStr As String                 ' save target 
        Dim tempName As String                  'used to parse the target within the array 

        tempTargetStr = TargetStr                          ' save target name since "frame name" has to have beginning of target string extracted


        ' The UInt16 count widens to Integer for the subtraction, so a count of zero gives 0 To
        ' -1, the loop is skipped and -1 is returned. The count must not exceed the length of
        ' ActiveData2.
        For idx = 0 To (TotalDataRegisters - 1)         ' check each array element to determine which frame number it belongs to
            tempName = ActiveData2(idx).Name                ' get original name

            If tempTargetStr.Contains(":") Then             ' If total is part of name, then it must be valid in the ActiveData2 name to be accepted
                If tempName = tempTargetStr Then
                    Return (idx)
                End If
            Else        'Not a colon in the name, either process var or special key variable that is mixed in with a total ( block, gtot, etc )
                If tempName.Contains(":") Then
                    tempName = tempName.Substring(0, tempName.IndexOf(":"))     ' extract the key variable
                End If
                If tempName = tempTargetStr Then        ' now check if target is a simple key variable or an expanded ActData2 locname() with a : signifying total requested
                    Return (idx)
                End If
            End If
        Next
        Return (-1)    ' error condition
    End Function
    ''' <summary>
    ''' Exact, case-sensitive match on the name, with the first match winning. Returns -1 when
    ''' nothing matches.
    ''' </summary>
    Public Function get_data_frame_index(ByRef TargetStr As String) As Integer

        ' Return the index into array ActiveTemplate2 that TargetStr is named    ALL SYNCED 4.24.13
        Dim idx As Integer                  ' template array index
        Dim tempTargetStr As String                 ' save target 


        tempTargetStr = TargetStr

        ' The count must not exceed the length of ActiveTemplate2.
        For idx = 0 To (TotalFrameRegisters - 1)         ' check each array element to determine which frame number it belongs to
            If ActiveTemplate2(idx).Name = tempTargetStr Then
                Return (idx)
            End If
        Next
        Return (-1)    ' error condition
    End Function
    ''' <summary>
    ''' The key after the colon is dropped, so "total:0" and "total:3" map to the same frame.
    ''' Returns -1 when no template has that name.
    ''' </summary>
    Public Function get_data_frame_from_array_index(ByVal locIndex As Integer) As Int32

        ' Find the FRAME containing the locIndex, where locIndex defines a location in the
        ' data specific array.  If the frame is found, the index into the frame data array is returned.
        Dim idx As Integer
        Dim locName As String = ActiveData2(locIndex).Name     ' get the string for the target variable within the act_data

        ' locname could be totals : 0,  PBT total:3,  PGT total 4, so the name must be parsed for the target
        If locName.Contains(":") Then
            locName = locName.Substring(0, locName.IndexOf(":"))   ' parse the string, getting the target
        End If

        ' now we have the desired name in locName

        For idx = 0 To (TotalFrameRegisters - 1)         ' check each array element to determine which frame number it belongs to
            If ActiveTemplate2(idx).Name = locName Then
                Return (idx)
            End If
        Next
        Return (-1)    ' error condition
    End Function


    ''' <summary>
    ''' The Tags, Units, Items and ItemColor arrays are Nothing until they are allocated.
    ''' </summary>
    <Serializable()>
    Public Structure MVSTART_UP                 ' keep this together
        ' used by meterview to start up

        ' PDC Specific:
        Dim MeterAddr As Byte               ' meter address  
        Dim SerPort As String               ' com port (file proj con/selector dim's this as byte for PDC )
        Dim BaudRate As Integer             ' baud rate
        Dim Parity As Integer               ' parity 
        Dim XmitDelay As Integer
        Dim CharTO As Integer
        ' Scan Info
        Dim MeterTypeMask As Integer
        Dim MonitorUpdateRate As Integer    ' unit? how is this used?
        Dim LastMeterTypeMask As Integer
        ' Display Control
        Dim LastProcLevelMode As Integer    ' proc level or rate??
        Dim LastTotalMode As Integer        ' to allow total fast scan
        Dim LastFile As String
        Dim LastExcelFile As String
        'Custom Monitor
        Dim GroupTitle As String
        Dim Tags() As String                    ' 1-n
        Dim Units() As String
        Dim Items() As Byte                      ' contains num of items
        Dim ItemColor() As Integer              ' contains single color

        'Data Logger Control
        Dim LastLogFile As String
        Dim LogInterval As Byte             ' seconds??
        Dim LogUnits As Byte                ' Time, Date. etc
        Dim LogOn As Boolean                ' start stop ??

        ' DIO's

        Dim RelayDIOCount As Byte         ' num of relays for dio
        Dim LastRelayDIOCount As Integer    ' kept as an integer since of non user error
        ' Startup Icon
        Dim LastIconName As String          ' for startup icon
        Dim LastCustomFile As String        ' most current general file saved
    End Structure

    'Custom Monitor
    <Serializable()>
    Public Structure MONITOR_CUST
        Dim GroupTitle As String
        Dim Tags() As String
        Dim Units() As String
        Dim Items() As Byte
        Dim ItemColor() As Integer
    End Structure

    ' 20 of following for 20 registers:    MV_TEMPLATE         ' Used for PDC, monitor, etc read/writes - used for single read
    Public Structure MV_TEMPLATE
        ' Change back to PDC's name for Register Address:  ReadAddress
        ' Change the term Register_Template to MV_Template
        Dim Name As String              ' ie, device name, ( comports -> index into device names set) read from pdc ( declaration ? )
        ''' <summary>
        ''' get_data_frame_index and get_data_frame_from_array_index match on Name. ActiveData2
        ''' names are compared to it with any ":key" suffix removed.
        ''' </summary>
        Dim Register As Integer         ' register numbers can only be integers??
        Dim ArraySize As Integer        ' register can have varying sizes, if array, this is necessary to keep track of values
        Dim DataFormat As DATA_TYPES    ' data type dimensional                                                    Start mimic template format
        Dim ReadWrite As READ_WRITE     ' field used to control read write status, not really needed since the obj will take care of this property itself.
        Dim DispObj As Control            ' For mimic ( this doesnt get read from PDC )
        Dim DefaultValue As String      ' Holds operating default value until set by system data (SetupInit())
        Dim Minvalue As Single          ' Minimum register value
        Dim Maxvalue As Single          ' Maximum register value
        Dim DPPLaces As Byte           ' Place counter for decimal      used with x.xf = 1,  t = 5, etc
        Dim RegMap As RM                ' determines fast write capability
        Dim ToolTip As String            ' tool tip to be displayed
        Dim PrintLabel As String        ' normally defined in Name but used for prints, when name must somethimes be unique
        Dim UnitsLabel As String     ' Label next to register
        Dim PrintGroup As PG            ' used to screen out registers that don't apply for specific meter commands
        Dim PrintSource As PRT_SRC      ' if data gets printed from aactdata or from screen
        Dim AddCRLF As Boolean          ' controls if the Template name gets </> before printing
    End Structure
    ' Following entered ONE for each of the active registers. All prints directly off this array as well as data updates from meter
    ' Actdata is the actual working data, this should change to (Mv_Template(TotalDataRegisters))
    Public Structure MV_DATA
        ''' <summary>
        ''' This is the lookup key for get_data_array_index. It may carry a ":key" suffix that
        ''' selects one of several totals.
        ''' </summary>
        Dim Name As String          ' device name
        Dim StrValue As String      ' actual register string data
        Dim Register As Integer
        ' Additional registers??
        Dim ArraySize As Integer    ' register can have varying sizes, if array, this is necessary to keep track of values
        Dim DataFormat As DATA_TYPES
        Dim ReadWrite As READ_WRITE
        Dim FeetInchForm As Byte    ' Feet and inches storage
    End Structure

    Public Structure METER_TYPES
        Dim PDCModel As String
        Dim PrivLabelName As String
        Dim MeterSelIndex As Integer
        Dim MeterTypeMask As Integer
    End Structure

    ''' <summary>
    ''' The control is only detached, not disposed. If removal throws, the control shows "Error"
    ''' instead of passing the exception on.
    ''' </summary>
    Public Sub remove_control(ByRef frameControl As Control, ByRef tstControl As Control)
        ' Don't destruct the objects, they are subobjects on the frame
        ' Destruction should be part of the screen closedown
        Try
            frameControl.Controls.Remove(tstControl)
        Catch ex As Exception
            tstControl.Text = "Error"
        End Try
        Return
    End Sub
    ''' <summary>
    ''' Copies the saved settings into the temp fields, so edits on the form don't touch
    ''' MVStartupState. Then it loads the controls from the saved values.
    ''' </summary>
    Public Sub setup_serial_screen()

        tempMeterAddr = MVStartupState.MeterAddr            ' keep track of temp string values only, ie scan etc
        CurrentMeterAddr = MVStartupState.MeterAddr        ' used for meterscan selection
        tempSerPort = MVStartupState.SerPort
        tempBaudRate = MVStartupState.BaudRate
        tempParity = MVStartupState.Parity
        tempXmitDelay = MVStartupState.XmitDelay
        tempCharTO = MVStartupState.CharTO
        tempMonitorUpdateRate = MVStartupState.MonitorUpdateRate

        ' Address 1 goes to index 0, and address 32 to index 31.
        set_cbo_index(SerialSupport.cboMeterID, MVStartupState.MeterAddr - 1)   ' index value = 0-31 for address (1-32)
        ' Baud rate, parity and monitor rate are stored as list positions, not as the rates
        ' themselves.
        SerialSupport.cboBaudRate.SelectedIndex = MVStartupState.BaudRate
        SerialSupport.cboParity.SelectedIndex = MVStartupState.Parity
        SerialSupport.txtXmitDelay.Text = MVStartupState.XmitDelay
        SerialSupport.txtCharTO.Text = MVStartupState.CharTO
        SerialSupport.cboMonitorScanRate.SelectedIndex = MVStartupState.MonitorUpdateRate
        ' OK can only be pressed while a meter is connected.
        If MeterConnected Then
            SerialSupport.butOK.Enabled = True
            SerialSupport.panConnectDot.BackColor = Color.Green
            SerialSupport.lblConnectStatus.Text = "Connected"
        Else
            SerialSupport.butOK.Enabled = False
            SerialSupport.panConnectDot.BackColor = Color.Red
            SerialSupport.lblConnectStatus.Text = "No Connection"
        End If
    End Sub
End Module
End Namespace
