' The module builds the in-memory register tables and loads them into the configuration forms.
' fill_record appends one template entry to ActiveTemplate2 and one or more data rows to
' ActiveData2, using index and DataArrayIndex as running cursors across calls. init_cbo fills the
' display and analog-output combo boxes alongside parallel byte tables (DisplayXlate,
' AOutSrcXlate), so a combo position maps to a code at the same position. place_all pushes every
' placeable data row onto its control with NoControlFix held True, then runs the dependency fixups
' before clearing it.
Imports System.Math
Imports System.Drawing.Printing


Namespace MeterView_Pro
Partial Module MVUtilities

#Region "Constants"

    Public Const MATH_FUNC_2 As Integer = 12

    Public Const SCALE_32_SIZE As Integer = 64
    Public Const SCALE_2_DISP_SIZE As Integer = 14
    Public Const SCALE_2_SIZE As Integer = 56

#End Region

#Region "Enumerations"

#End Region

#Region "Global Variables"


#End Region


    ''' <summary>
    ''' The caller passes its own template cursor by reference and gets it back advanced by one.
    ''' DataArrayIndex is a shared module cursor that this routine also advances, once per data row
    ''' written.
    ''' </summary>
    Public Sub fill_record(ByRef index As Integer, ByRef Name As String, _
                          ByVal Register As Integer, ByVal ArraySize As Integer, _
                          ByVal Format As DATA_TYPES, ByVal ReadWrite As READ_WRITE, _
                          ByRef DispObj As Control, ByRef DefValue As String, ByVal Min As Single, _
                          ByVal Max As Single, ByVal DPPlaces As Byte, ByVal RegMap As Byte, _
                          ByRef ToolTip As String, ByRef PrintLabel As String, ByRef UnitsLabel As String, _
                          ByVal PrintGroup As PG, ByVal PrintSource As PRT_SRC, ByVal AddCRLF As Boolean)

        Dim i As Integer
        Dim start_reg As Integer

        ' ReDim Preserve keeps the existing entries and sets the upper bound to index + 1, so one
        ' spare slot always follows the record written here.
        ReDim Preserve ActiveTemplate2(index + 1)

        With ActiveTemplate2(index)
            .Name = Name
            .Register = Register
            .DataFormat = Format
            .ArraySize = ArraySize
            .ReadWrite = ReadWrite
            .DispObj = DispObj
            .DefaultValue = DefValue
            .Maxvalue = Max
            .Minvalue = Min
            .DPPLaces = DPPlaces
            .RegMap = RegMap
            .ToolTip = ToolTip
            .PrintLabel = PrintLabel
            .UnitsLabel = UnitsLabel
            .PrintGroup = PrintGroup
            .PrintSource = PrintSource
            .AddCRLF = AddCRLF
        End With

        'Only one data entry     
        If ArraySize = 0 Then

            'expand the data record array
            ReDim Preserve ActiveData2(DataArrayIndex + 1)
            ' ArraySize 0 means a scalar, so exactly one data row is written, under the bare name.
            With ActiveData2(DataArrayIndex)
                .Name = Name
                .StrValue = DefValue
                .Register = Register
                .ArraySize = ArraySize
                .DataFormat = Format
                .ReadWrite = ReadWrite
            End With

            DataArrayIndex = DataArrayIndex + 1

        Else

            'Handle array quantities
            start_reg = Register
            ' An array is split into ArraySize data rows named Name:0, Name:1, and so on, each
            ' with its own register. For example, "PV" at register 100 with ArraySize 3 as
            ' DT_FLOAT gives rows at registers 100, 102 and 104.
            For i = 0 To ArraySize - 1

                'expand the data record array
                ReDim Preserve ActiveData2(DataArrayIndex + 1)
                With ActiveData2(DataArrayIndex)
                    .Name = Name & ":" & i
                    .StrValue = DefValue
                    .Register = start_reg
                    ' Each element row stores the full ArraySize rather than 1.
                    .ArraySize = ArraySize
                    .DataFormat = Format
                    .ReadWrite = ReadWrite
                End With

                DataArrayIndex = DataArrayIndex + 1

                ' DT_ULONG, DT_LONG and DT_FLOAT elements advance the register by two. Every other
                ' format advances it by one.
                If ((Format = MVUtilities.DATA_TYPES.DT_ULONG) Or _
                    (Format = MVUtilities.DATA_TYPES.DT_LONG) Or _
                    (Format = MVUtilities.DATA_TYPES.DT_FLOAT)) Then
                    start_reg = start_reg + 2
                Else
                    start_reg = start_reg + 1
                End If
            Next i

        End If

        ' The template cursor moves by one even when several data rows were added. As a result,
        ' template and data indices drift apart once any array is recorded.
        index = index + 1

    End Sub


    ''' <summary>
    ''' Shows or hides the relay 5–8 tab from RelayCount, titles the config tabs with the selected
    ''' meter type, and sizes the function-key panel.
    ''' </summary>
    Public Sub fix_dependencies()

        'Disable the additional relay tab if not factory enabled
        If (RelayCount <> 8) Then
            ' The Contains checks make both branches safe to repeat. The RelayTab5_8 object is
            ' kept while detached, so it can be added back later.
            If (My.Forms.MVConfig.tabRelays.TabPages.Contains(RelayTab5_8)) Then
                My.Forms.MVConfig.tabRelays.TabPages.Remove(RelayTab5_8)
            End If
        Else
            If (Not My.Forms.MVConfig.tabRelays.TabPages.Contains(RelayTab5_8)) Then
                My.Forms.MVConfig.tabRelays.TabPages.Add(RelayTab5_8)
            End If
        End If

        'fill in some config tab labels
        My.Forms.MVConfig.lblModbusScanTab.Text = My.Forms.MVStartup.cboMeterType.Text & " Modbus Setup"
        My.Forms.MVConfig.lblSetup1.Text = My.Forms.MVStartup.cboMeterType.Text & " Setup 1"
        My.Forms.MVConfig.lblSetup2.Text = My.Forms.MVStartup.cboMeterType.Text & " Setup 2"
        My.Forms.MVConfig.lblAdvSetup1.Text = My.Forms.MVStartup.cboMeterType.Text & " Advanced Features"
        My.Forms.MVConfig.lblAdvSetup2.Text = My.Forms.MVStartup.cboMeterType.Text & " User Input"
        If MVUtilities_2.Meter_Options(METER_OP_F4) Then
            ' The function-key panel is sized as a fraction of the user menu panel, and is taller
            ' when Meter_Options(METER_OP_F4) is set.
            My.Forms.MVConfig.panFuncKey.Height = 0.4835443037974684 * My.Forms.MVConfig.panUserMenu.Height
        Else
            ' Height is an Integer, so the scaled product is converted back to a whole number on
            ' assignment.
            My.Forms.MVConfig.panFuncKey.Height = 0.379746835443038 * My.Forms.MVConfig.panUserMenu.Height

        End If


    End Sub

    ''' <summary>
    ''' Builds the combo item lists and their translation tables in the same order, so that a
    ''' selected index can look up its code.
    ''' </summary>
    Public Sub init_cbo()
        Dim index As Integer
        Dim dummy As Integer
        Dim xlate_index As Integer
        Dim relay_index As Integer
        Dim relay_count As Integer
        Dim DispDP_index As Integer
        Dim k As Integer

        index = get_data_array_index("RelayCount")
        relay_count = CType(ActiveData2(index).StrValue, Integer)

        'use the same translate list for the small and math display
        relayStr = New String() {"Relay 5 SP", "Relay 6 SP", "Relay 7 SP", "Relay 8 SP"}
        relayValue = New Byte() {5, 6, 7, 8}
        smallDispExtStr = New String() {"Tag", "Tag / Unit", "Off"}

        ' dummy is the number of extra relay entries to insert. It is 4 when RelayCount exceeds 4,
        ' and 0 otherwise.
        dummy = 0
        If RelayCount > 4 Then
            dummy = 4
        End If

        firstStr = New String() {"PV", "Math", "PV / Unit", "Tag / PVn", "Tag / PVn / Unit", "Math / Unit", "Tag / Math/ Unit", "Relay 1 SP", _
                                 "Relay 2 SP", "Relay 3 SP", "Relay 4 SP"}
        secondStr = New String() {"Max PV", "Min PV", "Max Math", "Min Math"}

        ' Each code lines up by position with the item string. secondValue has seven codes because
        ' the small display also gets the three smallDispExtStr items after secondStr.
        firstValue = New Byte() {56, 57, 58, 59, 60, 61, 62, 1, 2, 3, 4}
        secondValue = New Byte() {63, 64, 65, 66, 67, 68, 23}

        'combine the tables
        ReDim DisplayXlate(firstValue.Length + dummy + secondValue.Length - 1)

        ' With 8 relays, DisplayXlate has 11 + 4 + 7 = 22 entries, matching the 11 + 4 + 4 + 3
        ' items added to cboSmallDisplay. cboMainDisplay only receives the first 19 of those
        ' items.
        xlate_index = 0
        For index = 0 To firstValue.Length - 1
            DisplayXlate(index) = firstValue(xlate_index)
            xlate_index = xlate_index + 1
        Next index

        ' The relay codes are inserted between the first and second blocks so the table order
        ' matches the AddRange order below.
        If dummy <> 0 Then
            xlate_index = 0
            For index = firstValue.Length To (firstValue.Length + 4) - 1
                DisplayXlate(index) = relayValue(xlate_index)
                xlate_index = xlate_index + 1
            Next index
        End If

        xlate_index = 0
        ' The second block starts after the first block plus the optional relay block, so its
        ' codes follow whatever precedes it.
        For index = firstValue.Length + dummy To firstValue.Length + dummy + secondValue.Length - 1
            DisplayXlate(index) = secondValue(xlate_index)
            xlate_index = xlate_index + 1
        Next index

        My.Forms.MVConfig.cboMainDisplay.Items.Clear()
        My.Forms.MVConfig.cboSmallDisplay.Items.Clear()

        My.Forms.MVConfig.cboMainDisplay.Items.AddRange(firstStr)
        My.Forms.MVConfig.cboSmallDisplay.Items.AddRange(firstStr)

        If dummy <> 0 Then
            My.Forms.MVConfig.cboMainDisplay.Items.AddRange(relayStr)
            My.Forms.MVConfig.cboSmallDisplay.Items.AddRange(relayStr)
        End If

        My.Forms.MVConfig.cboMainDisplay.Items.AddRange(secondStr)
        My.Forms.MVConfig.cboSmallDisplay.Items.AddRange(secondStr)
        My.Forms.MVConfig.cboSmallDisplay.Items.AddRange(smallDispExtStr)

        ' The relay tables are reused for the analog-output lists, this time with set-point labels
        ' and codes 10–13.
        relayStr = New String() {"Set Point 5", "Set Point 6", "Set Point 7", "Set Point 8"}
        relayValue = New Byte() {10, 11, 12, 13}
        relayList = New Byte() {23, 24, 25, 26}

        firstStr = New String() {"PV 1", "PV 2", "PV 3", "PV 4", "PV 5", "PV 6", "PV 7", "PV 8", "PV 9", _
                                 "PV 10", "PV 11", "PV 12", "PV 13", "PV 14", "PV 15", "PV 16", _
                                 "Math 1", "Math 2", "Math 3", "Math 4", _
                                 "Set Point 1", "Set Point 2", "Set Point 3", "Set Point 4"}

        firstList = New Byte() {6, 6, 6, 19, 20, 21, 22}
        firstValue = New Byte() {22, 23, 24, 25, 26, 27, 28, 29, 30, _
                                 31, 32, 33, 34, 35, 36, 37, _
                                 38, 39, 40, 41, _
                                 6, 7, 8, 9}

        ' AOutSrcXlate has 24 + dummy entries. With 8 relays, positions 24–27 hold codes 10–13 for
        ' Set Point 5–8.
        ReDim AOutSrcXlate(firstValue.Length + dummy - 1)

        xlate_index = 0
        For index = 0 To firstValue.Length - 1
            AOutSrcXlate(index) = firstValue(xlate_index)
            xlate_index = xlate_index + 1
        Next index

        If dummy <> 0 Then
            xlate_index = 0
            ' Starting the loop from index works because, after the previous For loop ends, index
            ' equals firstValue.Length (24).
            For index = index To (firstValue.Length + 4) - 1
                AOutSrcXlate(index) = relayValue(xlate_index)
                xlate_index = xlate_index + 1
            Next index
        End If

        'Prevent harvesting excess values
        NoControlFix = True

        'save the selected data
        relay_index = My.Forms.MVConfig.cboAoutSource.SelectedIndex
        ' The three current selections are captured before Items.Clear discards them.
        DispDP_index = My.Forms.MVConfig.cboCH2AoutSource.SelectedIndex
        k = My.Forms.MVConfig.cboCH3AoutSource.SelectedIndex

        My.Forms.MVConfig.cboAoutSource.Items.Clear()
        My.Forms.MVConfig.cboCH2AoutSource.Items.Clear()
        My.Forms.MVConfig.cboCH3AoutSource.Items.Clear()

        My.Forms.MVConfig.cboAoutSource.Items.AddRange(firstStr)
        My.Forms.MVConfig.cboCH2AoutSource.Items.AddRange(firstStr)
        My.Forms.MVConfig.cboCH3AoutSource.Items.AddRange(firstStr)

        If dummy <> 0 Then
            My.Forms.MVConfig.cboAoutSource.Items.AddRange(relayStr)
            My.Forms.MVConfig.cboCH2AoutSource.Items.AddRange(relayStr)
            My.Forms.MVConfig.cboCH3AoutSource.Items.AddRange(relayStr)
        End If

        'restore the data

        If relay_index < My.Forms.MVConfig.cboAoutSource.Items.Count And relay_index >= 0 Then
            ' A saved index is restored only if it still fits the rebuilt list. For example, 26
            ' saved from a 28-item list falls back to 0 when only 24 items remain.
            My.Forms.MVConfig.cboAoutSource.SelectedIndex = relay_index
        Else
            My.Forms.MVConfig.cboAoutSource.SelectedIndex = 0
        End If

        If DispDP_index < My.Forms.MVConfig.cboCH2AoutSource.Items.Count And DispDP_index >= 0 Then
            My.Forms.MVConfig.cboCH2AoutSource.SelectedIndex = DispDP_index
        Else
            My.Forms.MVConfig.cboCH2AoutSource.SelectedIndex = 0
        End If

        If k < My.Forms.MVConfig.cboCH3AoutSource.Items.Count And k >= 0 Then
            My.Forms.MVConfig.cboCH3AoutSource.SelectedIndex = k
        Else
            My.Forms.MVConfig.cboCH3AoutSource.SelectedIndex = 0
        End If


        ' The flag is cleared only after all three selections have been set.
        NoControlFix = False

        HandleArrays.init_Func_DIO_arrays()

    End Sub

    ''' <summary>
    ''' Copies data rows onto their controls in several passes, then recomputes control enables and
    ''' formats.
    ''' </summary>
    Public Sub place_all()
        Dim i As Integer
        Dim j As Integer
        Dim index As Integer
        Dim dummy As Integer


        'Don't harvest config data from user control
        NoControlFix = True

        'clear data
        For i = 0 To 3
            ' Resets the four math channels and all their PV check boxes, so stale state never
            ' survives a reload.
            MathChanEnabled(i) = False

            For j = 0 To 15
                BuildPanels.chkMathF1AllPVs(i, j).Checked = False
            Next j

            For j = 0 To 3
                BuildPanels.chkMathF2AllPVs(i, j).Checked = False
            Next j
        Next i

        'place all the data in the users controls
        'place rw/ro data first
        For i = 1 To MaxDataRegisters + ScaleDataRegisters - 1
            ' Data index 0 is skipped. Each data row is mapped to its template entry, because the
            ' two tables are not index-aligned.
            index = get_data_frame_from_array_index(i)

            ' A row is placed when its PrintGroup shares a bit with MeterTypeMask and it is not
            ' write-only.
            If (ActiveTemplate2(index).PrintGroup And MeterTypeMask) <> 0 And ActiveTemplate2(index).ReadWrite <> READ_WRITE.RW_WRITEONLY Then
                place_data_on_screen(i, index)
            End If
        Next i

        'place read-only data
        For i = StartDataROnly To EndDataROnly - 1
            ' The read-only range has no ReadWrite test, only the meter-type filter.
            index = get_data_frame_from_array_index(i)
            If (ActiveTemplate2(index).PrintGroup And MeterTypeMask) <> 0 Then
                place_data_on_screen(i, index)
            End If
        Next i

        'now do special cases for unusual data (manual state & PV Disp DP)
        dummy = get_data_array_index("ManualState")
        ' Eighteen consecutive data rows starting at "ManualState" are placed. This relies on
        ' fill_record laying array elements out contiguously.
        For i = dummy To dummy + 17
            index = get_data_frame_from_array_index(i)
            If (ActiveTemplate2(index).PrintGroup And MeterTypeMask) <> 0 Then
                place_data_on_screen(i, index)
            End If
        Next i

        index = get_data_array_index("PV DispDP")

        'Fix PV DISP DP
        For i = 0 To 15
            ' Rows are assumed contiguous from "PV DispDP". StrValue must convert to an Integer,
            ' or CType throws.
            MVUtilities_2.set_cbo_index(BuildPanels.cboDispDP(i), CType(ActiveData2(index + i).StrValue, Integer))
        Next i

        index = get_data_array_index("Math DispDP")

        'Fix MATH DISP DP
        For i = 0 To 3
            ' The math decimal-point controls occupy cboDispDP slots 16 to 19, after the 16 PV
            ' slots.
            MVUtilities_2.set_cbo_index(BuildPanels.cboDispDP(i + 16), CType(ActiveData2(index + i).StrValue, Integer))
        Next i

        'take care of control dependencies
        For i = 0 To 3
            ' The dependency fixups run only after every value has been placed, while NoControlFix
            ' is still True.
            fixUtil.fix_math_disp(i)
        Next i

        For i = 0 To 15
            fixUtil.fix_tab_enables(i)
        Next i

        fixUtil.fix_filter_ABtab_enables()
        fixUtil.fix_Aout_tab_enables()
        MVUtilities_2.update_dec_feet_format()
        ' Clearing the flag last lets later user edits be harvested again.
        NoControlFix = False

    End Sub
End Module
End Namespace
