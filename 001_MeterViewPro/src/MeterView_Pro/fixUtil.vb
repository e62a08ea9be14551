' Keeps the meter setup screens and the ActiveData2 register array in step while the user edits.
' Keystroke filters (chk_limits_2, chk_limits_feet, fix_units_keypress) gate typing. fix_DP
' commits an entry by clamping, formatting and storing its scaled register value, and
' fix_DP_from_data turns a stored value back into display text. When a channel's decimal places
' change, fix_DP_changed passes the dependent fields through adjust_DP and fix_scale_DP. The
' remaining routines enable, show or hide BuildPanels and MVConfig controls from PV enables, math
' functions, sources and meter options; update_math_source rewrites a math source list and then
' calls fix_tab_enables to recompute the math tab enables.
Namespace MeterView_Pro
Module fixUtil
    ''' <summary>
    ''' Public flag that is read only by fix_DP_changed in this module. While it is True, a
    ''' decimal-point change leaves the scale tables untouched. Nothing here sets or clears it, so
    ''' it keeps its value until other code changes it.
    ''' </summary>
    Public DPfromExcel As Boolean

    ''' <summary>
    ''' Normalises the Modbus slave register typed for one PV to the address range its function code
    ''' allows. The result is written back to both the text box and the matching "Modbus Slave Reg"
    ''' data entry. Function "65" keeps a raw register, stripping an offset only in six-digit mode
    ''' and capping at 65535. "03" and "04" strip any 4xxxxx/3xxxxx or 4xxxx/3xxxx prefix and re-add
    ''' 400000/40000 or 300000/30000. Other codes pass the number through unchanged. Non-numeric
    ''' text makes CInt throw.
    ''' </summary>
    Public Sub fix_slave_register(ByVal pvchan As Byte)
        Dim dataIndex As Integer
        Dim strData As String
        Dim valData As Integer
        strData = BuildPanels.txtSlaveReg(pvchan).Text
        valData = CInt(strData)
        ' check to see if we are anywhere close
        If (BuildPanels.cboFunCode(pvchan).Text = "65") Then
            ' remove any offset
            If (BuildPanels.chk56Reg(pvchan).Checked) Then
                ' In six-digit mode a "65" entry of 400123 becomes 123. With the checkbox clear
                ' the number is only capped, so 400123 becomes 65535.
                If (valData > 400000) Then
                    valData = valData - 400000
                ElseIf (valData > 300000) Then
                    valData = valData - 300000
                End If
            End If
            If (valData > 65535) Then
                valData = 65535
            End If
        ElseIf (BuildPanels.cboFunCode(pvchan).Text = "03") Then
            ' remove any offset
            If (valData > 400000) Then
                valData = valData - 400000
            ElseIf (valData > 300000) Then
                valData = valData - 300000
            End If
            If (valData > 40000) Then
                valData = valData - 40000
            ElseIf (valData > 30000) Then
                valData = valData - 30000
            End If
            ' With the checkbox clear, 30123 loses its prefix to 123 and leaves as 40123, while
            ' 52000 becomes 12000, is capped to 9999 and leaves as 49999. With it checked, 12345
            ' leaves as 412345.
            If (BuildPanels.chk56Reg(pvchan).Checked) Then
                If (valData > 65535) Then
                    valData = 65535
                End If
                valData = valData + 400000
            Else
                If (valData > 9999) Then
                    valData = 9999
                End If
                valData = valData + 40000
            End If
        ElseIf (BuildPanels.cboFunCode(pvchan).Text = "04") Then
            ' remove any offset
            If (valData > 400000) Then
                valData = valData - 400000
            ElseIf (valData > 300000) Then
                valData = valData - 300000
            End If
            If (valData > 40000) Then
                valData = valData - 40000
            ElseIf (valData > 30000) Then
                valData = valData - 30000
            End If
            If (BuildPanels.chk56Reg(pvchan).Checked) Then
                If (valData > 65535) Then
                    valData = 65535
                End If
                valData = valData + 300000
            Else
                If (valData > 9999) Then
                    valData = 9999
                End If
                valData = valData + 30000
            End If

        End If
        ' Channel pvchan's entry sits pvchan places after the first "Modbus Slave Reg" entry. The
        ' text box is rewritten as well, so the user sees the normalised address.
        dataIndex = MVUtilities.get_data_array_index("Modbus Slave Reg")
        BuildPanels.txtSlaveReg(pvchan).Text = valData.ToString
        MVUtilities.ActiveData2(dataIndex + pvchan).StrValue = valData.ToString
    End Sub

    ''' <summary>
    ''' Converts a decimal feet value to "feet,inches,fraction" text. The fraction is counted in
    ''' eighths when the entry's FeetInchForm is 2 and in sixteenths otherwise. The sign is removed
    ''' first. Whole feet, inches and the fraction are then peeled off with Math.Floor, and the
    ''' fraction is rounded to the nearest step with carries into inches and feet. strIn must
    ''' convert implicitly to Single, or the assignment throws.
    ''' </summary>
    Public Function convert_decimal_to_feet(ByRef strIn As String, ByVal dataIndex As Integer) As String
        Dim s1 As Single
        Dim dlt_in As Integer
        Dim dlt_ft As Integer
        Dim dlt_sixteenth As Integer
        Dim neg_sign As Boolean
        Dim denom As Single

        ' get the Feet decimal value
        s1 = strIn

        If (MVUtilities.ActiveData2(dataIndex).FeetInchForm = 2) Then
            denom = 8
        Else
            denom = 16
        End If

        ' adjust for negative or positive
        If s1 < 0 Then
            neg_sign = True
            s1 = -s1
        Else
            neg_sign = False
        End If

        ' extract feet
        dlt_ft = Math.Floor(s1)
        s1 = s1 - dlt_ft

        ' extract inches
        s1 = s1 * 12.0
        dlt_in = Math.Floor(s1)
        s1 = s1 - dlt_in

        ' handle fractional portion
        s1 = s1 * denom ' modify to allow for second fraction
        dlt_sixteenth = Math.Floor(s1)
        ' round to the nearest 16th/8th
        If ((s1 - dlt_sixteenth) >= 0.5) Then
            dlt_sixteenth = dlt_sixteenth + 1
            If (dlt_sixteenth >= denom) Then
                dlt_sixteenth = 0
                dlt_in = dlt_in + 1
                If (dlt_in >= 12) Then
                    dlt_in = 0
                    dlt_ft = dlt_ft + 1
                End If
            End If
        End If

        ' adjust ft for negative if there was a negative sign
        If (neg_sign) Then
            dlt_ft = -(dlt_ft)
        End If

        ' limit values
        If (dlt_ft > 99) Then
            dlt_ft = 99
            dlt_in = 11
            dlt_sixteenth = denom - 1
        ElseIf (dlt_ft < -9) Then
            dlt_ft = -9
            dlt_in = 11
            dlt_sixteenth = denom - 1
        End If

        ' This comma format is what convert_feet_to_decimal and chk_limits_feet parse. Between -1
        ' and 0 the sign stays on the feet as "-0".
        convert_decimal_to_feet = If(neg_sign And dlt_ft = 0 And dlt_in + dlt_sixteenth > 0, "-0", dlt_ft.ToString) & "," & dlt_in.ToString & "," & dlt_sixteenth.ToString
    End Function
    ''' <summary>
    ''' Reverses convert_decimal_to_feet: splits "feet,inches,fraction" on commas and sums feet +
    ''' inches/12 + fraction/(12 x denom). The eighths/sixteenths choice comes from FeetInchForm, as
    ''' in the other direction. Each part is read with CInt and clamped from above: 99 feet, 11
    ''' inches, denom-1 steps. A part that fails to parse, including the empty part left by a
    ''' trailing comma, counts as 0. Missing trailing parts add nothing, so "5" and "5," both give
    ''' 5.
    ''' </summary>
    Public Function convert_feet_to_decimal(ByRef feetIn As String, ByVal dataIndex As Integer) As String
        Dim outStr(10) As String
        Dim sVal As Single
        Dim s1 As Single
        Dim denom As Single
        ' get the decimal value
        If (MVUtilities.ActiveData2(dataIndex).FeetInchForm = 2) Then
            denom = 8
        Else
            denom = 16
        End If
        ' The Split result replaces the eleven-slot array declared above.
        outStr = feetIn.Split(",")
        If (outStr.Length > 0) Then
            ' we have at least one value
            ' Feet first
            Try
                ' CInt reads "-0" as plain 0, so the sign is tested separately on the raw feet
                ' text below. Feet have no lower clamp here.
                s1 = CInt(outStr(0))
                If (s1 > 99) Then
                    s1 = 99
                End If
            Catch exc As Exception
                s1 = 0
            End Try
            sVal = s1
            If (outStr.Length > 1) Then
                ' add inches
                Try
                    s1 = CInt(outStr(1))
                    If (s1 > 11) Then
                        s1 = 11
                    End If
                    s1 = s1 / 12
                Catch exc As Exception
                    s1 = 0
                End Try
                ' The sign sits on the feet only, so "-5,3,0" is -5.25: the inches count away from 0.
                If outStr(0).Trim().StartsWith("-") Then s1 = -s1
                sVal = sVal + s1
            End If
            If (outStr.Length > 2) Then
                ' add fractions
                Try
                    s1 = CInt(outStr(2))
                    If (s1 > denom - 1) Then
                        s1 = denom - 1
                    End If
                    ' Example in sixteenths: "5,3,10" gives 5 + 3/12 + 10/192 = 5.3020833.
                    ' "-0,3,0" gives -0.25, because the inches take the minus sign from the feet
                    ' text.
                    s1 = s1 / 12 / denom
                Catch exc As Exception
                    s1 = 0
                End Try
                If outStr(0).Trim().StartsWith("-") Then s1 = -s1
                sVal = sVal + s1
            End If

            ' The sum is returned as text so callers can pass it straight to str_to_single or back
            ' to convert_decimal_to_feet.
            convert_feet_to_decimal = sVal.ToString
        Else
            convert_feet_to_decimal = "0.0"
        End If
    End Function
    ''' <summary>
    ''' Builds the six-character units string from six consecutive data entries starting at
    ''' locIndex, taking the first character of each. Characters rejected by valid_EU_key become
    ''' spaces, and "Q" is lowered to "q". M, m, W and w take two of the six slots, so "MWab" fills
    ''' all six and the loop stops before reading the fifth entry. A wide letter that arrives when
    ''' one slot is left is dropped. Each StrValue read must be non-empty, or Substring throws.
    ''' </summary>
    Public Function fix_unit_field(ByVal locIndex As Integer) As String
        Dim chan As Integer
        Dim keyByte As Byte
        Dim funcKeyCount As Integer
        fix_unit_field = ""
        funcKeyCount = 6
        For chan = 0 To 5
            keyByte = Asc(MVUtilities.ActiveData2(locIndex + chan).StrValue.Substring(0, 1))
            If (valid_EU_key(keyByte) = False) Then
                keyByte = Asc(" ")
            End If
            If (Chr(keyByte) = "Q") Then
                keyByte = Asc(LCase("Q"))
            End If
            ' Each wide letter costs one slot here on top of the shared decrement below, so after
            ' "MW" only two slots remain.
            If (Chr(keyByte) = "M" Or Chr(keyByte) = "m" Or Chr(keyByte) = "w" Or Chr(keyByte) = "W") Then
                If (funcKeyCount > 1) Then
                    fix_unit_field = fix_unit_field & Chr(keyByte)
                End If
                funcKeyCount = funcKeyCount - 1
            Else
                fix_unit_field = fix_unit_field & Chr(keyByte)
            End If
            funcKeyCount = funcKeyCount - 1
            If (funcKeyCount <= 0) Then
                Exit Function
            End If
        Next

    End Function
    ''' <summary>
    ''' Recomputes which setup controls are usable. For a PV tab (tabIndex below 16), the PV's
    ''' enable checkbox drives its panels and function inputs, and the scan data type and display
    ''' format pick which number-format controls apply. Whatever tabIndex is, all four math channels
    ''' then have MathChanEnabled rebuilt from their source lists, and their tab controls (indexes
    ''' 16 to 19) are set to match. A call with a math tab index, as update_math_source makes,
    ''' refreshes only the math part.
    ''' </summary>
    Public Sub fix_tab_enables(ByVal tabIndex As Integer)
        Dim dataIndex As Integer
        Dim keyVal As Boolean
        Dim mathStartRegister As Integer
        Dim valData As Integer
        Dim chan As Integer
        If (tabIndex < 16) Then
            keyVal = BuildPanels.chkPVEnable(tabIndex).Checked
            BuildPanels.panSetup(tabIndex).Enabled = keyVal
            BuildPanels.panScale(tabIndex).Enabled = keyVal
            ' Scan data type index 2 enables the float decimal-point box and disables the
            ' binary/BCD and sign panels. Every other type does the reverse.
            If (BuildPanels.cboScanDataType(tabIndex).SelectedIndex = 2) Then
                BuildPanels.cboFloatDP(tabIndex).Enabled = True
                BuildPanels.panBinBCD(tabIndex).Enabled = False
                BuildPanels.panSign(tabIndex).Enabled = False
            Else
                BuildPanels.cboFloatDP(tabIndex).Enabled = False
                BuildPanels.panBinBCD(tabIndex).Enabled = True
                BuildPanels.panSign(tabIndex).Enabled = True

            End If
            dataIndex = MVUtilities.get_data_array_index("PV Display Format")
            ' The display decimal-point box is enabled only while the PV's "PV Display Format"
            ' entry holds exactly "0".
            If (MVUtilities.ActiveData2(dataIndex + tabIndex).StrValue = "0") Then
                BuildPanels.cboDispDP(tabIndex).Enabled = True
            Else
                BuildPanels.cboDispDP(tabIndex).Enabled = False
            End If
            BuildPanels.cboFunction(tabIndex).Enabled = keyVal
            BuildPanels.txtExponent(tabIndex).Enabled = keyVal
            BuildPanels.chkInchCm(tabIndex).Enabled = keyVal
            BuildPanels.txtDiameter(tabIndex).Enabled = keyVal
            BuildPanels.txtLength(tabIndex).Enabled = keyVal
        End If
        ' Math function indexes below 12 read from PVs through 16 "Math 1 Source" entries per
        ' channel. Values of 16 or more are empty slots, and update_math_source fills unused slots
        ' with "16". A channel is enabled only if it lists at least one PV and none of the listed
        ' PVs is disabled; the scan stops at the first disabled one. A channel with a function
        ' index above 12 is touched by neither loop and keeps its previous MathChanEnabled value.
        For chan = 0 To 3
            dataIndex = MVUtilities.get_data_array_index("Math 1 Source")
            dataIndex = dataIndex + (chan * 16)
            If BuildPanels.cboMathF1(chan).SelectedIndex < 12 Then
                keyVal = False
                MVUtilities.MathChanEnabled(chan) = True
                For mathStartRegister = 0 To 15
                    valData = Val(MVUtilities.ActiveData2(dataIndex + mathStartRegister).StrValue)
                    If (valData < 16) Then
                        keyVal = True
                        ' see if this pv is enabled
                        If (BuildPanels.chkPVEnable(valData).Checked = False) Then
                            MVUtilities.MathChanEnabled(chan) = False
                            Exit For
                        End If
                    End If
                Next
                If (keyVal = False) Then
                    MVUtilities.MathChanEnabled(chan) = False
                End If
            End If
        Next
        ' Function index 12 reads from other math channels instead, through four "Math 2 Source"
        ' entries where 4 or more marks an empty slot. This loop must run after the PV loop
        ' because it reads the MathChanEnabled values that loop sets. A source channel that also
        ' uses index 12 and comes later in the scan is read as it stood before its own update.
        For chan = 0 To 3
            dataIndex = MVUtilities.get_data_array_index("Math 2 Source")
            dataIndex = dataIndex + (chan * 4)
            If BuildPanels.cboMathF1(chan).SelectedIndex = 12 Then
                keyVal = False
                MVUtilities.MathChanEnabled(chan) = True
                For mathStartRegister = 0 To 3
                    valData = Val(MVUtilities.ActiveData2(dataIndex + mathStartRegister).StrValue)
                    If (valData < 4) Then
                        keyVal = True
                        ' see if this pv is enabled
                        If (MVUtilities.MathChanEnabled(valData) = False) Then
                            MVUtilities.MathChanEnabled(chan) = False
                            Exit For
                        End If
                    End If
                Next
                If (keyVal = False) Then
                    MVUtilities.MathChanEnabled(chan) = False
                End If
            End If
            ' update the math tab status
            BuildPanels.panSetup(chan + 16).Enabled = MVUtilities.MathChanEnabled(chan)
            BuildPanels.panScale(chan + 16).Enabled = MVUtilities.MathChanEnabled(chan)
            dataIndex = MVUtilities.get_data_array_index("Math Display Format")
            If (MVUtilities.ActiveData2(dataIndex + chan).StrValue = "0") Then
                BuildPanels.cboDispDP(chan + 16).Enabled = True
            Else
                BuildPanels.cboDispDP(chan + 16).Enabled = False
            End If
            BuildPanels.cboFunction(chan + 16).Enabled = MVUtilities.MathChanEnabled(chan)
            BuildPanels.txtExponent(chan + 16).Enabled = MVUtilities.MathChanEnabled(chan)
            BuildPanels.chkInchCm(chan + 16).Enabled = MVUtilities.MathChanEnabled(chan)
            BuildPanels.txtDiameter(chan + 16).Enabled = MVUtilities.MathChanEnabled(chan)
            BuildPanels.txtLength(chan + 16).Enabled = MVUtilities.MathChanEnabled(chan)
        Next
    End Sub
    ''' <summary>
    ''' Enables the four sets of filter value, bypass and cutoff boxes from the enabled PVs and
    ''' their "Slave Meter ID" entries. All four sets are disabled first, and each enabled PV can
    ''' then only turn sets on. Enabled PV 0 and PV 1 turn on sets 0 and 1. Any other enabled PV
    ''' turns on set 2 when its ID is 256 or 257, set 3 when it is 258 or 259, and nothing
    ''' otherwise. IDs are compared as text, so only those exact strings match.
    ''' </summary>
    Public Sub fix_filter_ABtab_enables()
        Dim chan As Integer
        Dim dataIndex As Integer
        dataIndex = MVUtilities.get_data_array_index("Slave Meter ID")
        For chan = 0 To 3
            BuildPanels.txtFilterValue(chan).Enabled = False
            BuildPanels.txtBypass(chan).Enabled = False
            BuildPanels.txtCutoff(chan).Enabled = False
        Next
        For chan = 0 To 15
            If BuildPanels.chkPVEnable(chan).Checked = True Then
                If MVUtilities.ActiveData2(chan + dataIndex).StrValue = "256" Or MVUtilities.ActiveData2(chan + dataIndex).StrValue = "257" Then
                    If chan = 0 Then
                        BuildPanels.txtFilterValue(0).Enabled = True
                        BuildPanels.txtBypass(0).Enabled = True
                        BuildPanels.txtCutoff(0).Enabled = True
                    ElseIf chan = 1 Then
                        BuildPanels.txtFilterValue(1).Enabled = True
                        BuildPanels.txtBypass(1).Enabled = True
                        BuildPanels.txtCutoff(1).Enabled = True
                    Else
                        BuildPanels.txtFilterValue(2).Enabled = True
                        BuildPanels.txtBypass(2).Enabled = True
                        BuildPanels.txtCutoff(2).Enabled = True
                    End If
                ElseIf MVUtilities.ActiveData2(chan + dataIndex).StrValue = "258" Or MVUtilities.ActiveData2(chan + dataIndex).StrValue = "259" Then
                    If chan = 0 Then
                        BuildPanels.txtFilterValue(0).Enabled = True
                        BuildPanels.txtBypass(0).Enabled = True
                        BuildPanels.txtCutoff(0).Enabled = True
                    ElseIf chan = 1 Then
                        BuildPanels.txtFilterValue(1).Enabled = True
                        BuildPanels.txtBypass(1).Enabled = True
                        BuildPanels.txtCutoff(1).Enabled = True
                    Else
                        BuildPanels.txtFilterValue(3).Enabled = True
                        BuildPanels.txtBypass(3).Enabled = True
                        BuildPanels.txtCutoff(3).Enabled = True
                    End If
                Else
                    If chan = 0 Then
                        BuildPanels.txtFilterValue(0).Enabled = True
                        BuildPanels.txtBypass(0).Enabled = True
                        BuildPanels.txtCutoff(0).Enabled = True
                    ElseIf chan = 1 Then
                        BuildPanels.txtFilterValue(1).Enabled = True
                        BuildPanels.txtBypass(1).Enabled = True
                        BuildPanels.txtCutoff(1).Enabled = True
                    End If
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Sets the display, output and break controls of the three analog output channels. A channel's
    ''' controls are usable only when the meter has that output option and the channel's source is
    ''' enabled. Sources below 16 are PVs, checked through chkPVEnable. Higher values are math
    ''' channels read from MathChanEnabled at source - 16, so source 17 follows math channel 1.
    ''' MathChanEnabled is used as it stands, so fix_tab_enables must run first after math sources
    ''' change.
    ''' </summary>
    Public Sub fix_Aout_tab_enables()
        Dim enabledFlag As Boolean
        Dim aout_pv_src As Byte
        Dim chanName As String
        ' channel 1
        If (MVUtilities_2.Meter_Options(METER_OP_AOUT)) Then
            chanName = ""
            aout_pv_src = MVUtilities_2.get_AOut_source(chanName)
            If (aout_pv_src < 16) Then
                enabledFlag = BuildPanels.chkPVEnable(aout_pv_src).Checked
            Else
                enabledFlag = MVUtilities.MathChanEnabled(aout_pv_src - 16)
            End If
        Else
            enabledFlag = False
        End If
        MVConfig.txtAoutDisp_1.Enabled = enabledFlag
        MVConfig.txtAoutDisp_2.Enabled = enabledFlag
        MVConfig.txtAoutOutput_1.Enabled = enabledFlag
        MVConfig.txtAoutOutput_2.Enabled = enabledFlag
        MVConfig.chkBreak.Enabled = enabledFlag
        MVConfig.txtAoutBreak.Enabled = enabledFlag

        ' channel 2
        If (MVUtilities_2.Meter_Options(METER_OP_AOUT_CH2)) Then
            chanName = "CH2"
            aout_pv_src = MVUtilities_2.get_AOut_source(chanName)
            If (aout_pv_src < 16) Then
                enabledFlag = BuildPanels.chkPVEnable(aout_pv_src).Checked
            Else
                enabledFlag = MVUtilities.MathChanEnabled(aout_pv_src - 16)
            End If
        Else
            enabledFlag = False
        End If
        MVConfig.txtCH2AoutDisp_1.Enabled = enabledFlag
        MVConfig.txtCH2AoutDisp_2.Enabled = enabledFlag
        MVConfig.txtCH2AoutOutput_1.Enabled = enabledFlag
        MVConfig.txtCH2AoutOutput_2.Enabled = enabledFlag
        MVConfig.chkCH2Break.Enabled = enabledFlag
        MVConfig.txtCH2AoutBreak.Enabled = enabledFlag

        ' channel 3
        If (MVUtilities_2.Meter_Options(METER_OP_AOUT_CH3)) Then
            chanName = "CH3"
            aout_pv_src = MVUtilities_2.get_AOut_source(chanName)
            If (aout_pv_src < 16) Then
                enabledFlag = BuildPanels.chkPVEnable(aout_pv_src).Checked
            Else
                enabledFlag = MVUtilities.MathChanEnabled(aout_pv_src - 16)
            End If
        Else
            enabledFlag = False
        End If
        MVConfig.txtCH3AoutDisp_1.Enabled = enabledFlag
        MVConfig.txtCH3AoutDisp_2.Enabled = enabledFlag
        MVConfig.txtCH3AoutOutput_1.Enabled = enabledFlag
        MVConfig.txtCH3AoutOutput_2.Enabled = enabledFlag
        MVConfig.chkCh3Break.Enabled = enabledFlag
        MVConfig.txtCH3AoutBreak.Enabled = enabledFlag

    End Sub
    ''' <summary>
    ''' Rebuilds one math channel's source list in ActiveData2 from its BuildPanels selectors and
    ''' checkboxes, then refreshes the enables. A "Math 1 Function" value of 12 selects the
    ''' four-slot "Math 2 Source" list, driven by "Math 2 Function"; any other value selects the
    ''' sixteen-slot "Math 1 Source" list. All slots are first reset to the empty marker (4 or 16)
    ''' so no entry from an earlier layout remains. Sources are then packed from slot 0 upward. The
    ''' function entries convert implicitly to Byte, so they must hold whole numbers from 0 to 255.
    ''' </summary>
    Public Sub update_math_source(ByVal mathChan As Integer)
        Dim mFunction As Byte
        Dim mSource As Byte
        Dim registerIndex As Integer
        Dim dataIndex As Integer
        Dim startIndex As Integer

        registerIndex = MVUtilities.get_data_array_index("Math 1 Function")
        mFunction = ActiveData2(registerIndex + mathChan).StrValue
        registerIndex = MVUtilities.get_data_array_index("Math 2 Function")
        mSource = ActiveData2(registerIndex + mathChan).StrValue

        If (mFunction = 12) Then
            ' update math source 2
            registerIndex = MVUtilities.get_data_array_index("Math 2 Source")
            dataIndex = registerIndex + (mathChan * 4)
            For startIndex = 0 To 3
                MVUtilities.ActiveData2(dataIndex + startIndex).StrValue = "4"
            Next
            ' Math 2 function 5 takes exactly two sources from the two selectors and ticks their
            ' boxes. It then clears boxes 2 and 3, and the clear runs after the ticks, so a
            ' selector set to 2 or 3 ends with its box unticked.
            If (mSource = 5) Then
                MVUtilities.ActiveData2(dataIndex).StrValue = BuildPanels.cboMathF2Src1(mathChan).SelectedIndex.ToString
                BuildPanels.chkMathF2AllPVs(mathChan, BuildPanels.cboMathF2Src1(mathChan).SelectedIndex).Checked = True
                MVUtilities.ActiveData2(dataIndex + 1).StrValue = BuildPanels.cboMathF2Src2(mathChan).SelectedIndex.ToString
                BuildPanels.chkMathF2AllPVs(mathChan, BuildPanels.cboMathF2Src2(mathChan).SelectedIndex).Checked = True
                BuildPanels.chkMathF2AllPVs(mathChan, 2).Checked = False
                BuildPanels.chkMathF2AllPVs(mathChan, 3).Checked = False
            ElseIf (mSource = 1 Or mSource = 2) Then
                ' stop function
                MVUtilities.ActiveData2(dataIndex).StrValue = BuildPanels.cboMathF2Src1(mathChan).SelectedIndex.ToString
                BuildPanels.chkMathF2AllPVs(mathChan, BuildPanels.cboMathF2Src1(mathChan).SelectedIndex).Checked = True
                ' Functions 1 and 2 put the selector's source first, then the other ticked boxes
                ' in ascending order, at most three more. For example, boxes 0 and 2 ticked with
                ' the selector on 2 give slots "2", "0", "4", "4".
                registerIndex = 1
                For startIndex = 0 To 3
                    If (BuildPanels.chkMathF2AllPVs(mathChan, startIndex).Checked = True) And (BuildPanels.cboMathF2Src1(mathChan).SelectedIndex <> startIndex) Then
                        MVUtilities.ActiveData2(dataIndex + registerIndex).StrValue = startIndex.ToString
                        registerIndex = registerIndex + 1
                        If registerIndex = 4 Then
                            Exit For
                        End If
                    End If
                Next
            Else
                ' no options processing
                registerIndex = 0
                ' Any other Math 2 function packs the ticked boxes in ascending order, so boxes 1
                ' and 3 give "1", "3", "4", "4".
                For startIndex = 0 To 3
                    If (BuildPanels.chkMathF2AllPVs(mathChan, startIndex).Checked = True) Then
                        MVUtilities.ActiveData2(dataIndex + registerIndex).StrValue = startIndex.ToString
                        registerIndex = registerIndex + 1
                    End If
                Next
            End If

        Else
            ' update math source 1
            registerIndex = MVUtilities.get_data_array_index("Math 1 Source")
            dataIndex = registerIndex + (mathChan * 16)
            For startIndex = 0 To 15
                MVUtilities.ActiveData2(dataIndex + startIndex).StrValue = "16"
            Next
            ' Applies the same selector-first rule to the sixteen-PV list, stopping once all
            ' sixteen slots are filled.
            If (mFunction = 1 Or mFunction = 2) Then
                ' stop function
                MVUtilities.ActiveData2(dataIndex).StrValue = BuildPanels.cboMathF1Src1(mathChan).SelectedIndex.ToString
                BuildPanels.chkMathF1AllPVs(mathChan, BuildPanels.cboMathF1Src1(mathChan).SelectedIndex).Checked = True
                registerIndex = 1
                For startIndex = 0 To 15
                    If (BuildPanels.chkMathF1AllPVs(mathChan, startIndex).Checked = True) And (BuildPanels.cboMathF1Src1(mathChan).SelectedIndex <> startIndex) Then
                        MVUtilities.ActiveData2(dataIndex + registerIndex).StrValue = startIndex.ToString
                        registerIndex = registerIndex + 1
                        If registerIndex = 16 Then
                            Exit For
                        End If
                    End If
                Next
            ElseIf (mFunction = 5 Or mFunction >= 8) Then
                ' compare functions
                MVUtilities.ActiveData2(dataIndex).StrValue = BuildPanels.cboMathF1Src1(mathChan).SelectedIndex.ToString
                ' Function 5, and functions 8 and above other than 12, compare two PVs. Slots 0
                ' and 1 come from the two selectors. Boxes 2 to 15 are then cleared after the
                ' ticks, so a selector above 1 ends with its box unticked, while boxes 0 and 1
                ' keep whatever state they have.
                BuildPanels.chkMathF1AllPVs(mathChan, BuildPanels.cboMathF1Src1(mathChan).SelectedIndex).Checked = True
                MVUtilities.ActiveData2(dataIndex + 1).StrValue = BuildPanels.cboMathF1Src2(mathChan).SelectedIndex.ToString
                BuildPanels.chkMathF1AllPVs(mathChan, BuildPanels.cboMathF1Src2(mathChan).SelectedIndex).Checked = True
                For startIndex = 2 To 15
                    BuildPanels.chkMathF1AllPVs(mathChan, startIndex).Checked = False
                Next
            Else
                ' no options processing
                registerIndex = 0
                ' Other Math 1 functions pack every ticked PV box in ascending order. For example,
                ' PVs 0, 4 and 9 give "0", "4", "9", with "16" left in the remaining slots.
                For startIndex = 0 To 15
                    If (BuildPanels.chkMathF1AllPVs(mathChan, startIndex).Checked = True) Then
                        MVUtilities.ActiveData2(dataIndex + registerIndex).StrValue = startIndex.ToString
                        registerIndex = registerIndex + 1
                    End If
                Next
            End If
        End If

        ' update the enables
        fix_tab_enables(mathChan + 16)

    End Sub
    ''' <summary>
    ''' Shows only the source selectors the chosen math function uses. Everything is hidden and
    ''' disabled first, then the same function tests as update_math_source decide what reappears, so
    ''' the two routines must be changed together. Function 12 shows the Math 2 selector plus two
    ''' source boxes (Math 2 function 5), one source box with four channel checkboxes (1 or 2), or
    ''' the checkboxes alone. Other functions show one source with sixteen PV checkboxes (1 or 2),
    ''' two sources (5, or 8 and above), or the checkboxes alone.
    ''' </summary>
    Public Sub fix_math_disp(ByVal mathIndex As Integer)
        Dim registerIndex As Integer
        Dim mFunction As Byte
        Dim mSource As Byte

        registerIndex = MVUtilities.get_data_array_index("Math 1 Function")
        mFunction = ActiveData2(registerIndex + mathIndex).StrValue
        registerIndex = MVUtilities.get_data_array_index("Math 2 Function")
        mSource = ActiveData2(registerIndex + mathIndex).StrValue

        BuildPanels.lblMathF1Src1(mathIndex).Visible = False
        BuildPanels.lblMathF1Src1(mathIndex).Enabled = False
        BuildPanels.cboMathF1Src1(mathIndex).Visible = False
        BuildPanels.cboMathF1Src1(mathIndex).Enabled = False
        BuildPanels.lblMathF1Src2(mathIndex).Visible = False
        BuildPanels.lblMathF1Src2(mathIndex).Enabled = False
        BuildPanels.cboMathF1Src2(mathIndex).Visible = False
        BuildPanels.cboMathF1Src2(mathIndex).Enabled = False
        BuildPanels.lblMathF1AllPVs(mathIndex).Visible = False
        BuildPanels.lblMathF1AllPVs(mathIndex).Enabled = False
        For registerIndex = 0 To 15
            BuildPanels.chkMathF1AllPVs(mathIndex, registerIndex).Visible = False
            BuildPanels.chkMathF1AllPVs(mathIndex, registerIndex).Enabled = False
        Next


        BuildPanels.lblMathF2(mathIndex).Visible = False
        BuildPanels.lblMathF2(mathIndex).Enabled = False
        BuildPanels.cboMathF2(mathIndex).Visible = False
        BuildPanels.cboMathF2(mathIndex).Enabled = False

        BuildPanels.lblMathF2Src1(mathIndex).Visible = False
        BuildPanels.lblMathF2Src1(mathIndex).Enabled = False
        BuildPanels.cboMathF2Src1(mathIndex).Visible = False
        BuildPanels.cboMathF2Src1(mathIndex).Enabled = False
        BuildPanels.lblMathF2Src2(mathIndex).Visible = False
        BuildPanels.lblMathF2Src2(mathIndex).Enabled = False
        BuildPanels.cboMathF2Src2(mathIndex).Visible = False
        BuildPanels.cboMathF2Src2(mathIndex).Enabled = False
        BuildPanels.lblMathF2AllPVs(mathIndex).Visible = False
        BuildPanels.lblMathF2AllPVs(mathIndex).Enabled = False
        For registerIndex = 0 To 3
            BuildPanels.chkMathF2AllPVs(mathIndex, registerIndex).Visible = False
            BuildPanels.chkMathF2AllPVs(mathIndex, registerIndex).Enabled = False
        Next

        If (mFunction = 12) Then
            ' show the function 2 elements
            BuildPanels.lblMathF2(mathIndex).Visible = True
            BuildPanels.lblMathF2(mathIndex).Enabled = True
            BuildPanels.cboMathF2(mathIndex).Visible = True
            BuildPanels.cboMathF2(mathIndex).Enabled = True
            If (mSource = 5) Then
                ' show 2 source elements
                BuildPanels.lblMathF2Src1(mathIndex).Visible = True
                BuildPanels.lblMathF2Src1(mathIndex).Enabled = True
                BuildPanels.cboMathF2Src1(mathIndex).Visible = True
                BuildPanels.cboMathF2Src1(mathIndex).Enabled = True
                BuildPanels.lblMathF2Src2(mathIndex).Visible = True
                BuildPanels.lblMathF2Src2(mathIndex).Enabled = True
                BuildPanels.cboMathF2Src2(mathIndex).Visible = True
                BuildPanels.cboMathF2Src2(mathIndex).Enabled = True
            ElseIf (mSource = 1 Or mSource = 2) Then
                ' show single source/all PV's elements
                BuildPanels.lblMathF2Src1(mathIndex).Visible = True
                BuildPanels.lblMathF2Src1(mathIndex).Enabled = True
                BuildPanels.cboMathF2Src1(mathIndex).Visible = True
                BuildPanels.cboMathF2Src1(mathIndex).Enabled = True
                BuildPanels.lblMathF2AllPVs(mathIndex).Visible = True
                BuildPanels.lblMathF2AllPVs(mathIndex).Enabled = True
                For registerIndex = 0 To 3
                    BuildPanels.chkMathF2AllPVs(mathIndex, registerIndex).Visible = True
                    BuildPanels.chkMathF2AllPVs(mathIndex, registerIndex).Enabled = True
                Next

            Else
                ' show all PV elements
                BuildPanels.lblMathF2AllPVs(mathIndex).Visible = True
                BuildPanels.lblMathF2AllPVs(mathIndex).Enabled = True
                For registerIndex = 0 To 3
                    BuildPanels.chkMathF2AllPVs(mathIndex, registerIndex).Visible = True
                    BuildPanels.chkMathF2AllPVs(mathIndex, registerIndex).Enabled = True
                Next
            End If
        ElseIf (mFunction = 1 Or mFunction = 2) Then
            ' show single source/all PV's elements
            BuildPanels.lblMathF1Src1(mathIndex).Visible = True
            BuildPanels.lblMathF1Src1(mathIndex).Enabled = True
            BuildPanels.cboMathF1Src1(mathIndex).Visible = True
            BuildPanels.cboMathF1Src1(mathIndex).Enabled = True
            BuildPanels.lblMathF1AllPVs(mathIndex).Visible = True
            BuildPanels.lblMathF1AllPVs(mathIndex).Enabled = True
            For registerIndex = 0 To 15
                BuildPanels.chkMathF1AllPVs(mathIndex, registerIndex).Visible = True
                BuildPanels.chkMathF1AllPVs(mathIndex, registerIndex).Enabled = True
            Next
        ElseIf (mFunction = 5 Or mFunction >= 8) Then
            ' show 2 source elements
            BuildPanels.lblMathF1Src1(mathIndex).Visible = True
            BuildPanels.lblMathF1Src1(mathIndex).Enabled = True
            BuildPanels.cboMathF1Src1(mathIndex).Visible = True
            BuildPanels.cboMathF1Src1(mathIndex).Enabled = True
            BuildPanels.lblMathF1Src2(mathIndex).Visible = True
            BuildPanels.lblMathF1Src2(mathIndex).Enabled = True
            BuildPanels.cboMathF1Src2(mathIndex).Visible = True
            BuildPanels.cboMathF1Src2(mathIndex).Enabled = True
        Else
            ' all pv display
            BuildPanels.lblMathF1AllPVs(mathIndex).Visible = True
            BuildPanels.lblMathF1AllPVs(mathIndex).Enabled = True
            For registerIndex = 0 To 15
                BuildPanels.chkMathF1AllPVs(mathIndex, registerIndex).Visible = True
                BuildPanels.chkMathF1AllPVs(mathIndex, registerIndex).Enabled = True
            Next
        End If

    End Sub
    ''' <summary>
    ''' Shows the extra inputs of a scaling function on the tab at locControlIndex. Function 2 shows
    ''' the exponent; function 3 shows diameter, length and the inch/cm checkbox. Every other index
    ''' leaves them all hidden. Labels are only shown or hidden, not enabled or disabled.
    ''' </summary>
    Public Sub fixFunction(ByVal funcIndex As Byte, ByVal locControlIndex As Byte)
        BuildPanels.lblDiameter(locControlIndex).Visible = False
        BuildPanels.lblLength(locControlIndex).Visible = False
        BuildPanels.lblExponent(locControlIndex).Visible = False
        BuildPanels.chkInchCm(locControlIndex).Visible = False
        BuildPanels.chkInchCm(locControlIndex).Enabled = False
        BuildPanels.txtDiameter(locControlIndex).Visible = False
        BuildPanels.txtDiameter(locControlIndex).Enabled = False
        BuildPanels.txtLength(locControlIndex).Visible = False
        BuildPanels.txtLength(locControlIndex).Enabled = False
        BuildPanels.txtExponent(locControlIndex).Visible = False
        BuildPanels.txtExponent(locControlIndex).Enabled = False

        If (funcIndex = 2) Then         ' Exponential
            BuildPanels.lblExponent(locControlIndex).Visible = True
            BuildPanels.txtExponent(locControlIndex).Visible = True
            BuildPanels.txtExponent(locControlIndex).Enabled = True
        ElseIf (funcIndex = 3) Then     ' Tank
            BuildPanels.lblDiameter(locControlIndex).Visible = True
            BuildPanels.lblLength(locControlIndex).Visible = True
            BuildPanels.txtDiameter(locControlIndex).Visible = True
            BuildPanels.txtDiameter(locControlIndex).Enabled = True
            BuildPanels.txtLength(locControlIndex).Visible = True
            BuildPanels.txtLength(locControlIndex).Enabled = True
            BuildPanels.chkInchCm(locControlIndex).Visible = True
            BuildPanels.chkInchCm(locControlIndex).Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Writes fixed values into the display and output points of each analog output channel the
    ''' meter lacks. Display points get "0.0" and output points get "0", replacing whatever was
    ''' loaded. Each name lookup returns the _1 entry, and the _2 entry is taken to be the next one,
    ''' the same pairing fix_DP uses.
    ''' </summary>
    Public Sub fix_non_used_values()
        Dim loc_dataIndex As Integer
        Dim chanName As String

        ' fix channel 1 AOUT fields
        If (MVUtilities_2.Meter_Options(METER_OP_AOUT) = False) Then
            chanName = "AoutDisplay_1"
            loc_dataIndex = MVUtilities.get_data_array_index(chanName)
            MVUtilities.ActiveData2(loc_dataIndex).StrValue = "0.0"
            MVUtilities.ActiveData2(loc_dataIndex + 1).StrValue = "0.0"
            chanName = "AoutOutput_1"
            loc_dataIndex = MVUtilities.get_data_array_index(chanName)
            MVUtilities.ActiveData2(loc_dataIndex).StrValue = "0"
            MVUtilities.ActiveData2(loc_dataIndex + 1).StrValue = "0"
        End If

        ' fix channel 2 AOUT fields
        If (MVUtilities_2.Meter_Options(METER_OP_AOUT_CH2) = False) Then
            chanName = "CH2 AoutDisplay_1"
            loc_dataIndex = MVUtilities.get_data_array_index(chanName)
            MVUtilities.ActiveData2(loc_dataIndex).StrValue = "0.0"
            MVUtilities.ActiveData2(loc_dataIndex + 1).StrValue = "0.0"
            chanName = "CH2 AoutOutput_1"
            loc_dataIndex = MVUtilities.get_data_array_index(chanName)
            MVUtilities.ActiveData2(loc_dataIndex).StrValue = "0"
            MVUtilities.ActiveData2(loc_dataIndex + 1).StrValue = "0"
        End If

        ' fix channel 3 AOUT fields
        If (MVUtilities_2.Meter_Options(METER_OP_AOUT_CH3) = False) Then
            chanName = "CH3 AoutDisplay_1"
            loc_dataIndex = MVUtilities.get_data_array_index(chanName)
            MVUtilities.ActiveData2(loc_dataIndex).StrValue = "0.0"
            MVUtilities.ActiveData2(loc_dataIndex + 1).StrValue = "0.0"
            chanName = "CH3 AoutOutput_1"
            loc_dataIndex = MVUtilities.get_data_array_index(chanName)
            MVUtilities.ActiveData2(loc_dataIndex).StrValue = "0"
            MVUtilities.ActiveData2(loc_dataIndex + 1).StrValue = "0"
        End If

    End Sub
    ''' <summary>
    ''' Rescales a channel's scale table after its decimal-point setting changes. useFloat selects
    ''' column 0; otherwise column 1 is used. Each cell passes through adjust_DP by way of the
    ''' txtGridDummy text box, because adjust_DP works on a Control, and the adjusted text is
    ''' written back to the cell. PV1 and PV2 take their row count from their "ScaleCount" entries;
    ''' other channels always have two rows.
    ''' </summary>
    Public Sub fix_scale_DP(ByVal lastDPValue As Byte, ByVal locChan As Byte, ByVal useFloat As Byte)
        Dim strData As String
        Dim dataIndex As Integer
        Dim dataOffset As Integer
        Dim entriesIndex As Integer
        Dim entryCount As Integer

        dataIndex = MVUtilities.get_data_array_index("ScaleCount")
        dataOffset = 1 '  last scale column index
        If useFloat <> 0 Then
            dataOffset = 0 '  first scale column index
        End If

        If (locChan = 0) Then
            entryCount = MVUtilities.ActiveData2(dataIndex + locChan).StrValue
            ' PV1 and PV2 each read ScaleCount at their own offset, and their float entries start
            ' 32 places after the integer ones.
            dataIndex = MVUtilities.get_data_array_index("PV1 Scale")
            If useFloat <> 0 Then
                dataIndex = dataIndex + 32
            End If

        ElseIf (locChan = 1) Then
            entryCount = MVUtilities.ActiveData2(dataIndex + locChan).StrValue
            dataIndex = MVUtilities.get_data_array_index("PV2 Scale")
            If useFloat <> 0 Then
                dataIndex = dataIndex + 32
            End If

        ElseIf (locChan < 16) Then
            ' PVs 3 to 16 share one block with two entries per channel, so the float block starts
            ' 28 entries (14 channels x 2) later. For example, PV index 5 starts at "PV3 Scale" +
            ' 6. Math channels use the same scheme with an 8-entry (4 x 2) gap.
            entryCount = 2
            dataIndex = MVUtilities.get_data_array_index("PV3 Scale") + (locChan - 2) * 2
            If useFloat <> 0 Then
                dataIndex = dataIndex + 28
            End If
        Else
            entryCount = 2
            dataIndex = MVUtilities.get_data_array_index("Math1 Scale") + (locChan - 16) * 2
            If useFloat <> 0 Then
                dataIndex = dataIndex + 8
            End If
        End If

        For entriesIndex = 0 To entryCount - 1
            strData = BuildPanels.dgvScale(locChan).Rows(entriesIndex).Cells(dataOffset).Value
            MVConfig.txtGridDummy.Text = BuildPanels.dgvScale(locChan).Rows(entriesIndex).Cells(dataOffset).Value
            ' The data entry's name is passed because adjust_DP looks entries up by name.
            ' dataIndex advances once per row, so each row is checked against its own entry.
            adjust_DP(MVConfig.txtGridDummy, MVUtilities.ActiveData2(dataIndex).Name, lastDPValue)
            BuildPanels.dgvScale(locChan).Rows(entriesIndex).Cells(dataOffset).Value = MVConfig.txtGridDummy.Text
            dataIndex = dataIndex + 1
        Next

    End Sub
    ''' <summary>
    ''' Copies a units text box into the six data entries reserved for control locControlIndex,
    ''' starting at the locName entry + 6 x index. Each character goes to its own entry, and unused
    ''' entries are padded with single spaces. An empty box gives six spaces. For example, "psi" on
    ''' control 2 puts "p", "s", "i" in base+12 to base+14 and " " in base+15 to base+17.
    ''' </summary>
    Public Sub fix_units_text(ByRef locName As String, ByRef locControl As TextBox, ByVal locControlIndex As Integer)
        Dim dataIndex As Integer
        Dim loopIndex As Integer
        Dim locValue As String
        Dim valLen As Integer
        dataIndex = MVUtilities.get_data_array_index(locName) + (locControlIndex * 6)
        locValue = locControl.Text ' get the string to check
        valLen = locValue.Length
        If valLen <> 0 Then   '0 string not allowed
            For loopIndex = 1 To valLen
                MVUtilities.ActiveData2(dataIndex + loopIndex - 1).StrValue = Chr(Asc(Mid(locValue, loopIndex, 1)))
            Next
            ' Now add trailing spaces
            For loopIndex = valLen + 1 To 6
                MVUtilities.ActiveData2(dataIndex + loopIndex - 1).StrValue = " "
            Next
        Else   ' used if sting is found to be empty (spaces)
            For loopIndex = 1 To 6
                MVUtilities.ActiveData2(dataIndex + loopIndex - 1).StrValue = " "
            Next
        End If
    End Sub
    ''' <summary>
    ''' Handles one keypress in a units text box, editing the text itself and mirroring it into the
    ''' six units entries as fix_units_text does. M, m, W and w count double, so each one already in
    ''' the text lowers the character limit from 6, matching fix_unit_field. For example, "Mx"
    ''' allows three more ordinary characters. Backspace (8) drops the last character and Enter is
    ''' ignored. Other keys must pass valid_EU_key and fit under the limit.
    ''' </summary>
    Public Sub fix_units_keypress(ByRef locName As String, ByRef locControl As TextBox, ByVal locControlIndex As Integer, ByVal locKey As System.Windows.Forms.KeyPressEventArgs)
        Dim dataIndex As Integer
        Dim loopIndex As Integer
        Dim locValue As String
        Dim valLen As Integer
        Dim keyByte As Byte
        Dim maxLimit As Byte
        locValue = locControl.Text
        valLen = locValue.Length
        keyByte = Asc(locKey.KeyChar)
        maxLimit = 6
        For loopIndex = 1 To 6
            If (Mid(locValue, loopIndex, 1) = "m") Or (Mid(locValue, loopIndex, 1) = "w") Or (Mid(locValue, loopIndex, 1) = "M") Or (Mid(locValue, loopIndex, 1) = "W") Then
                maxLimit = maxLimit - 1
            End If
        Next
        ' Backspace only shortens the text. The data entries are not rewritten until the next
        ' accepted key.
        If (keyByte = 8) Then
            If (valLen <> 0) Then
                locControl.Text = Mid(locValue, 1, valLen - 1)
                locControl.Select(valLen, 0)
            End If
        ElseIf ((keyByte = Asc("m") Or keyByte = Asc("w") Or keyByte = Asc("M") Or keyByte = Asc("W")) And valLen = (maxLimit - 1)) Then
            maxLimit = 6
        ElseIf keyByte <> Asc(vbCr) Then
            If valid_EU_key(keyByte) And (valLen < maxLimit) Then
                locControl.Text = locControl.Text & locKey.KeyChar
                dataIndex = MVUtilities.get_data_array_index(locName) + (locControlIndex * 6)
                locValue = locControl.Text
                valLen = locValue.Length
                If valLen <> 0 Then   '0 string not allowed
                    For loopIndex = 1 To valLen
                        MVUtilities.ActiveData2(dataIndex + loopIndex - 1).StrValue = Chr(Asc(Mid(locValue, loopIndex, 1)))
                    Next
                    ' Padding stops at the limit, not at six, so entries beyond the limit keep
                    ' their previous contents.
                    For loopIndex = valLen + 1 To maxLimit
                        MVUtilities.ActiveData2(dataIndex + loopIndex - 1).StrValue = " "
                    Next
                    locControl.Select(valLen, 0)
                End If
            End If

        End If
    End Sub
    ''' <summary>
    ''' Keystroke filter for numeric entry boxes. It takes the control, the data entry's name and
    ''' the key code; code 0 re-checks the current text without adding a key. It edits the control's
    ''' text itself and returns the new text length. Feet/inch entries are handed to
    ''' chk_limits_feet. Otherwise backspace removes the last character. A point is refused when the
    ''' template has no decimal places or one is already present. A minus is accepted only as the
    ''' first character, and other non-digits are refused. Digits are kept only while the value
    ''' stays within the entry's maximum.
    ''' </summary>
    Public Function chk_limits_2(ByRef tstControl As Control, ByRef frameName As String, ByVal locChar As Byte) As Integer
        Dim maxValue As Single
        Dim dataIndex As Integer
        Dim maxIndex As Integer
        Dim valLen As Integer
        Dim workStr As String
        Dim currentDP As Byte
        Dim templateDP As Byte
        Dim regIndex As Byte
        Dim chopFlag As Boolean
        chopFlag = False
        dataIndex = MVUtilities.get_data_array_index(frameName)
        ' regIndex, from get_value_in_name, selects which function-code combo and six-digit
        ' checkbox apply to a "Modbus Slave Reg" entry below.
        regIndex = MVUtilities.get_value_in_name(dataIndex)
        If (MVUtilities.ActiveData2(dataIndex).FeetInchForm <> 0) Then
            chk_limits_2 = chk_limits_feet(tstControl, frameName, locChar)
        Else
            chk_limits_2 = tstControl.Text.Length
            maxIndex = MVUtilities.get_data_frame_from_array_index(dataIndex)
            workStr = tstControl.Text
            If locChar = Keys.Back Then
                valLen = workStr.Length
                If valLen <> 0 Then
                    tstControl.Text = workStr.Remove(valLen - 1, 1)
                End If
                chk_limits_2 = tstControl.Text.Length
            Else
                ' allow -, . and digits only
                If (locChar = Asc(".")) And (MVUtilities.ActiveTemplate2(maxIndex).DPPLaces = 0) Then
                    chopFlag = True
                ElseIf (locChar = Asc(".")) Then
                    ' only allow one decimal
                    If (InStr(currentDP + 1, tstControl.Text, ".") <> 0) Then
                        chopFlag = True
                    End If
                ElseIf (locChar = Asc("-")) Then
                    ' only allow entry as the first character and only one entry
                    If (workStr <> "") Then
                        chopFlag = True
                    End If
                ElseIf (locChar < Asc("0") And locChar > 0) Or (locChar > Asc("9")) Then
                    chopFlag = True   ' invalid key value
                Else
                    If locChar <> 0 Then
                        workStr = workStr & Chr(locChar)
                    End If
                    ' change to support negative numbers
                    If MVUtilities.ActiveTemplate2(maxIndex).Name = "Modbus Slave Reg" Then
                        If (BuildPanels.cboFunCode(regIndex).Text = "65") Then
                            maxValue = 65535
                        ElseIf (BuildPanels.cboFunCode(regIndex).Text = "03") Then
                            If (BuildPanels.chk56Reg(regIndex).Checked) Then
                                maxValue = 465535
                            Else
                                maxValue = 49999
                            End If

                        ElseIf (BuildPanels.cboFunCode(regIndex).Text = "04") Then
                            If (BuildPanels.chk56Reg(regIndex).Checked) Then
                                maxValue = 365535
                            Else
                                maxValue = 39999
                            End If

                        End If
                    Else
                        maxValue = str_to_single(MVUtilities.ActiveTemplate2(maxIndex).Maxvalue, dataIndex)
                    End If
                    currentDP = get_DP_value(dataIndex)
                    templateDP = MVUtilities.ActiveTemplate2(maxIndex).DPPLaces
                    ' Decimal-point code 14 marks a float entry with a fixed ceiling of 999.999,
                    ' or 99999.9 on pulse meters. Codes up to 5 scale the stored integer maximum
                    ' into display units, e.g. a maximum of 9999 with 2 places allows 99.99. Codes
                    ' 6 to 13 leave the maximum unscaled.
                    If (currentDP = 14) Then
                        maxValue = 999.999
                        If (MeterType_PULSE()) Then
                            maxValue = 99999.9
                        End If
                    ElseIf (currentDP <= 5) Then
                        maxValue = maxValue / (10 ^ currentDP)
                    End If
                    ' An over-range key replaces the text with the maximum itself. For example,
                    ' typing 5 after "12" against a 99.99 limit leaves "99.99".
                    If (str_to_single(workStr, dataIndex) > maxValue) Then
                        tstControl.Text = maxValue
                        chopFlag = True

                    End If
                End If
                ' Points and minus signs that passed their own checks skip the maximum test and
                ' are appended here as well.
                If (chopFlag = False) And (locChar <> 0) Then
                    tstControl.Text = tstControl.Text & Chr(locChar)
                End If
                chk_limits_2 = tstControl.Text.Length
            End If
        End If

    End Function

    ''' <summary>
    ''' Keystroke filter for entries shown as "feet,inches,fraction". Digits and commas are
    ''' accepted, and a minus is let through only as the first character. Backspace deletes the last
    ''' character, and key 0 changes nothing. An accepted key is appended, and the text is converted
    ''' to decimal. The value is clamped to the entry's maximum, scaled by its decimal places as in
    ''' chk_limits_2, then converted back. The result is cut to the typed length so fields not yet
    ''' typed do not appear.
    ''' </summary>
    Public Function chk_limits_feet(ByRef tstControl As Control, ByRef frameName As String, ByVal locChar As Byte) As Integer
        Dim chopFlag As Boolean
        Dim dataIndex As Integer
        Dim maxIndex As Integer
        Dim valLen As Integer
        Dim workStr As String
        Dim maxValue As Single
        Dim currentDP As Byte
        Dim templateDP As Byte
        chopFlag = False
        chk_limits_feet = tstControl.Text.Length
        workStr = tstControl.Text
        If locChar = Keys.Back Then
            valLen = workStr.Length
            If valLen <> 0 Then
                tstControl.Text = workStr.Remove(valLen - 1, 1)
            End If
            chk_limits_feet = tstControl.Text.Length
        Else
            If locChar = 0 Then
                ' ignore this key
            ElseIf locChar = Asc("-") Then
                If (workStr = "") Then
                    ' ignore first - entry
                Else
                    chopFlag = True
                End If
            ElseIf ((locChar < Asc("0")) And (locChar > 0)) Or (locChar > Asc("9")) Then
                If (locChar <> Asc(",")) Then ' allow commas
                    chopFlag = True  ' invalid key value unless comma
                End If
            End If
            If (chopFlag = False) And (locChar <> 0) Then
                ' add a comma  test only if not looking for dash or comma
                ' enter the following key for future use
                ' OR we are using all other characters
                dataIndex = MVUtilities.get_data_array_index(frameName)

                maxIndex = MVUtilities.get_data_frame_from_array_index(dataIndex)
                maxValue = str_to_single(MVUtilities.ActiveTemplate2(maxIndex).Maxvalue, dataIndex)
                currentDP = get_DP_value(dataIndex)
                templateDP = MVUtilities.ActiveTemplate2(maxIndex).DPPLaces

                If (currentDP = 14) Then
                    maxValue = 999.999
                    If MeterType_PULSE() Then
                        ' pulse style
                        maxValue = 99999.9
                    End If
                ElseIf currentDP <= 5 Then
                    maxValue = maxValue / (10 ^ currentDP) ' get decimal display value
                End If

                ' Example: typing "," after "5" gives "5,", which converts to 5 and back to
                ' "5,0,0" and is cut to the two typed characters "5,". Against a maximum of 10,
                ' typing "2" after "1" gives 12, which is clamped, becomes "10,0,0" and is shown
                ' as "10".
                workStr = workStr & Chr(locChar)
                valLen = workStr.Length
                ' update working string to decimal
                workStr = convert_feet_to_decimal(workStr, dataIndex)
                ' check against maxvalue as decimal
                If str_to_single(workStr, dataIndex) > maxValue Then
                    workStr = maxValue
                End If
                ' convert back to Feet
                workStr = convert_decimal_to_feet(workStr, dataIndex)
                If (valLen < workStr.Length) Then
                    workStr = workStr.Substring(0, valLen)
                End If
                tstControl.Text = workStr
                chk_limits_feet = tstControl.Text.Length
            End If

        End If
    End Function

    ''' <summary>
    ''' Commits an edited numeric entry. Feet text is converted to decimal, and an empty box gets
    ''' the template default. The value is raised to the entry's minimum and formatted for the
    ''' current decimal places. Analog output points that would equal their partner are refused.
    ''' Finally the text is redisplayed and the value stored in ActiveData2. Returns the length of
    ''' the text left in the control. Only the minimum is enforced here; the maximum is enforced by
    ''' the keystroke filters.
    ''' </summary>
    Public Function fix_DP(ByRef tstControl As Control, ByVal locStr As String) As Integer
        Dim maxIndex As Integer ' max index for the text control
        Dim dataIndex As Integer ' data index of text control
        Dim regIndex As Byte
        Dim registerValue As String
        Dim minValue As Single
        Dim valLen As Integer
        Dim currentDP As Byte
        Dim templateDP As Byte
        Dim workStr As String
        Dim entryValue As Single
        ' get the maxLength of the control
        valLen = Len(tstControl.Text)

        dataIndex = MVUtilities.get_data_array_index(locStr)
        regIndex = MVUtilities.get_value_in_name(dataIndex)
        maxIndex = MVUtilities.get_data_frame_from_array_index(dataIndex)
        If (dataIndex = MVUtilities.get_data_array_index("BypassValue")) Then
            entryValue = 0.01
        End If

        workStr = tstControl.Text
        If (MVUtilities.ActiveData2(dataIndex).FeetInchForm <> 0) Then
            workStr = convert_feet_to_decimal(workStr, dataIndex)
        End If
        ' An empty box takes the template default, which is held in register units, so a default
        ' of "500" with 2 template places becomes 5. A lone "." or "-" counts as 0.
        If workStr = "" Then
            workStr = MVUtilities.ActiveTemplate2(maxIndex).DefaultValue
            If workStr <> "" Then
                If MVUtilities.ActiveTemplate2(maxIndex).DPPLaces <= 5 Then
                    entryValue = CSng(workStr) / (10 ^ MVUtilities.ActiveTemplate2(maxIndex).DPPLaces)
                    workStr = entryValue
                End If

            End If
        ElseIf ((workStr = ".") Or (workStr = "-")) Then
            workStr = "0"
        End If
        ' Slave register minimums are the first address of each range: 1 for "65", 400001 or 40001
        ' for "03", and 300001 or 30001 for "04".
        If MVUtilities.ActiveTemplate2(maxIndex).Name = "Modbus Slave Reg" Then
            If (BuildPanels.cboFunCode(regIndex).Text = "65") Then
                minValue = 1
            ElseIf (BuildPanels.cboFunCode(regIndex).Text = "03") Then
                If (BuildPanels.chk56Reg(regIndex).Checked) Then
                    minValue = 400001
                Else
                    minValue = 40001
                End If
            ElseIf (BuildPanels.cboFunCode(regIndex).Text = "04") Then
                If (BuildPanels.chk56Reg(regIndex).Checked) Then
                    minValue = 300001
                Else
                    minValue = 30001
                End If

            End If
        Else
            minValue = str_to_single(MVUtilities.ActiveTemplate2(maxIndex).Minvalue, dataIndex)
        End If

        ' convert the workstring to a single value
        entryValue = str_to_single(workStr, dataIndex)
        currentDP = get_DP_value(dataIndex)
        templateDP = MVUtilities.ActiveTemplate2(maxIndex).DPPLaces
        ' Template decimal code 14 (float) sets the minimum to 0. Otherwise the minimum is scaled
        ' to display units with the current places, so a minimum of 50 with 1 place becomes 5.0.
        If (templateDP = 14) Then
            minValue = 0
        ElseIf (currentDP <= 5) Then
            minValue = minValue / (10 ^ (currentDP))
        End If
        If entryValue < minValue Then
            entryValue = minValue
        End If

        ' registerValue is the value in register form, so 12.3 with 2 places gives 1230. It is
        ' used only for the output-point comparisons below.
        workStr = get_format_string(currentDP, entryValue)
        ' update to handle scaling
        registerValue = Math.Round(CSng(workStr) * (10 ^ currentDP))

        ' check for AOUT scale error - show last valid entry if error
        If Meter_Options(METER_OP_AOUT) Then
            If (dataIndex = get_data_array_index("AoutOutput_1")) And (MVUtilities.ActiveData2(dataIndex + 1).StrValue = registerValue) Then
                tstControl.Text = LastCH1AoutO1
                MVConfig.txtConfigStatus.Text = "Aout Scale error"
                MVConfig.start_stat_TO(1500)
                Return valLen
            ElseIf (dataIndex = get_data_array_index("AoutOutput_2")) And (MVUtilities.ActiveData2(dataIndex - 1).StrValue = registerValue) Then
                tstControl.Text = LastCH1AoutO2
                MVConfig.txtConfigStatus.Text = "Aout Scale error"
                MVConfig.start_stat_TO(1500)
                Return valLen
            End If
        End If

        ' Channels 2 and 3 apply the same partner check, restoring their own saved texts.
        If Meter_Options(METER_OP_AOUT_CH2) Then
            If (dataIndex = get_data_array_index("CH2 AoutOutput_1")) And (MVUtilities.ActiveData2(dataIndex + 1).StrValue = registerValue) Then
                tstControl.Text = LastCH2AoutO1
                MVConfig.txtConfigStatus.Text = "Aout Scale error"
                MVConfig.start_stat_TO(1500)
                Return valLen
            ElseIf (dataIndex = get_data_array_index("CH2 AoutOutput_2")) And (MVUtilities.ActiveData2(dataIndex - 1).StrValue = registerValue) Then
                tstControl.Text = LastCH2AoutO2
                MVConfig.txtConfigStatus.Text = "Aout Scale error"
                MVConfig.start_stat_TO(1500)
                Return valLen
            End If
        End If


        If Meter_Options(METER_OP_AOUT_CH3) Then
            If (dataIndex = get_data_array_index("CH3 AoutOutput_1")) And (MVUtilities.ActiveData2(dataIndex + 1).StrValue = registerValue) Then
                tstControl.Text = LastCH3AoutO1
                MVConfig.txtConfigStatus.Text = "Aout Scale error"
                MVConfig.start_stat_TO(1500)
                Return valLen
            ElseIf (dataIndex = get_data_array_index("CH3 AoutOutput_2")) And (MVUtilities.ActiveData2(dataIndex - 1).StrValue = registerValue) Then
                tstControl.Text = LastCH3AoutO2
                MVConfig.txtConfigStatus.Text = "Aout Scale error"
                MVConfig.start_stat_TO(1500)
                Return valLen
            End If
        End If


        If (MVUtilities.ActiveData2(dataIndex).FeetInchForm <> 0) Then
            tstControl.Text = convert_decimal_to_feet(workStr, dataIndex)
        Else
            ' Display text is cut to seven characters when it has a point and to six otherwise. If
            ' the cut leaves the point last, a 0 is added, so "123456.78" becomes "123456." and
            ' then "123456.0".
            If InStr(workStr, ".") Then
                workStr = Mid(workStr, 1, 7)
                If InStr(workStr, ".") = 7 Then
                    workStr = workStr & "0"
                End If

            Else
                workStr = Mid(workStr, 1, 6)
            End If
            tstControl.Text = workStr
        End If
        valLen = Len(tstControl.Text)
        ' Float entries store the text; integer entries store the value times 10^DP, rounded to the
        ' register's whole number, e.g. 12.3 with 2 places stores 1230. Other formats are not written.
        Select Case (MVUtilities.ActiveData2(dataIndex).DataFormat)
            Case DATA_TYPES.DT_FLOAT
                MVUtilities.ActiveData2(dataIndex).StrValue = workStr
            Case DATA_TYPES.DT_UINT, DATA_TYPES.DT_INT, DATA_TYPES.DT_BYTE, DATA_TYPES.DT_LONG
                MVUtilities.ActiveData2(dataIndex).StrValue = Math.Round(CSng(workStr) * (10 ^ (currentDP)))

        End Select
        Return valLen

    End Function
    ''' <summary>
    ''' Rescales an existing entry when the decimal places of its source change from lastDPValue to
    ''' the current setting. The text is read, as decimal if the entry is in feet form. It is
    ''' multiplied by the lookup_DP factor for the difference when there are now fewer places, or
    ''' divided by it when there are more. The result is reformatted and shown. Only float entries
    ''' have their stored text replaced; integer entries are not written, so their register value
    ''' stays as it was. Returns the new text length.
    ''' </summary>
    Public Function adjust_DP(ByRef tstControl As Control, ByVal locStr As String, ByVal lastDPValue As Byte) As Integer
        Dim maxIndex As Integer ' max index for the text control
        Dim dataIndex As Integer ' data index of text control
        Dim valLen As Integer
        Dim workStr As String ' working string for decimal point check
        Dim currentDP As Byte
        Dim currentValue As Single
        Dim dpDelta As Integer
        ' get the maxLength of the control
        valLen = Len(tstControl.Text)

        'check for empty workstring
        dataIndex = MVUtilities.get_data_array_index(locStr)
        workStr = tstControl.Text
        ' Blank, "." or "-" text is treated as 0 before any conversion.
        If workStr = "" Or workStr = "." Or workStr = "-" Then ' just force a 0 if empty string or trailing -
            workStr = "0"
        End If
        If MVUtilities.ActiveData2(dataIndex).FeetInchForm <> 0 Then
            workStr = convert_feet_to_decimal(workStr, dataIndex)

        End If

        currentValue = str_to_single(workStr, dataIndex)
        currentDP = get_DP_value(dataIndex)
        maxIndex = MVUtilities.get_data_frame_from_array_index(dataIndex)

        ' dpDelta is current minus previous places. Going from 2 places to 1 gives -1, so "12.34"
        ' is multiplied by lookup_DP(1).
        dpDelta = CInt(currentDP) - lastDPValue

        If (dpDelta <> 0) Then
            If dpDelta < 0 Then
                ' currentDP is smaller
                currentValue = currentValue * lookup_DP(-dpDelta)
            Else
                ' currentDP is larger
                currentValue = currentValue / lookup_DP(dpDelta)
            End If
        End If
        workStr = get_format_string(currentDP, currentValue)

        If (MVUtilities.ActiveData2(dataIndex).FeetInchForm <> 0) Then
            tstControl.Text = convert_decimal_to_feet(workStr, dataIndex)
        Else
            If InStr(workStr, ".") Then
                workStr = Mid(workStr, 1, 7)
            Else
                workStr = Mid(workStr, 1, 6)
            End If
            tstControl.Text = workStr
        End If
        valLen = Len(tstControl.Text)

        Select Case (MVUtilities.ActiveData2(dataIndex).DataFormat)
            Case DATA_TYPES.DT_FLOAT
                MVUtilities.ActiveData2(dataIndex).StrValue = workStr
        End Select
        Return valLen

    End Function

    ''' <summary>
    ''' Produces the display text for a stored entry, reversing fix_DP's storage step. Integer
    ''' formats are divided by 10^DP, so 1234 with 2 places shows as 12.34; float entries are shown
    ''' as stored. Feet-form entries are converted from the raw StrValue rather than the divided
    ''' value. The stored text must convert implicitly to Single, or the read throws.
    ''' </summary>
    Public Function fix_DP_from_data(ByVal dataIndex As Integer) As String
        Dim dpValue As Byte
        Dim fType As Boolean
        Dim aValue As Single
        Dim sheetStr As String

        dpValue = get_DP_value(dataIndex)
        aValue = ActiveData2(dataIndex).StrValue
        Select Case (MVUtilities.ActiveData2(dataIndex).DataFormat)
            Case DATA_TYPES.DT_BYTE, DATA_TYPES.DT_LONG, DATA_TYPES.DT_UINT, DATA_TYPES.DT_ULONG, DATA_TYPES.DT_INT
                aValue = aValue / (10 ^ dpValue)
            Case Else

        End Select
        fType = (MVUtilities.ActiveData2(dataIndex).FeetInchForm <> 0)
        Select Case (fType)
            Case True
                ' convert funcValue to feet/inch/fraction text
                fix_DP_from_data = convert_decimal_to_feet(ActiveData2(dataIndex).StrValue, dataIndex)
            Case Else
                ' handle any other enable display requirements
                sheetStr = get_format_string(dpValue, aValue)

                ' Text with a point is cut to seven characters, or to eight when the point is the
                ' seventh character so one decimal digit survives. For example, "123456.78" shows
                ' as "123456.7". Text without a point keeps six characters.
                If InStr(sheetStr, ".") Then
                    If InStr(sheetStr, ".") = 7 Then ' let it get too BIG for the field
                        fix_DP_from_data = Mid(sheetStr, 1, 8)
                    Else
                        fix_DP_from_data = Mid(sheetStr, 1, 7)
                    End If

                Else
                    fix_DP_from_data = Mid(sheetStr, 1, 6)
                End If

        End Select
    End Function
    ''' <summary>
    ''' Rescales the values shown in a channel's units after its decimal places change from
    ''' lastDPValue. A float change only rescales the scale table. Otherwise, relays sourced from
    ''' the channel have their setpoint and resetpoint adjusted, and analog outputs sourced from it
    ''' have their display points adjusted and their remembered source DP refreshed. The cutoff box
    ''' is adjusted for eligible PVs, and last the scale table unless DPfromExcel is set.
    ''' NoControlFix is True while this runs and is cleared on both exits.
    ''' </summary>
    Public Sub fix_DP_changed(ByVal useFloat As Byte, ByVal lastDPValue As Byte, ByVal pvIndex As Integer)
        Dim dataIndex As Integer
        Dim pvSource As Byte
        Dim channelName As String
        Dim i As Integer
        NoControlFix = True
        ' need to check for updating Scale/Relay/Aout setpoint value
        ' Return if the float value was changed
        If (useFloat <> 0) Then
            fix_scale_DP(lastDPValue, pvIndex, useFloat)
            NoControlFix = False
            Exit Sub
        End If
        dataIndex = MVUtilities.get_data_array_index("Array R1 Mode")
        ' do relay setpoint/resetpoint update
        For i = 0 To MVUtilities.RelayCount - 1
            pvSource = MVUtilities_2.get_relay_source(dataIndex)
            If (pvSource = pvIndex) Then
                adjust_DP(BuildPanels.txtSetPoint(i), MVUtilities.ActiveData2(dataIndex + 1).Name, lastDPValue)
                adjust_DP(BuildPanels.txtResetPoint(i), MVUtilities.ActiveData2(dataIndex + 2).Name, lastDPValue)
            End If
            dataIndex = dataIndex + 6
        Next

        ' check CH2 for a match to update CH2AoutDisplay_1 or 2 field
        If (Meter_Options(METER_OP_AOUT_CH2)) Then
            channelName = "CH2"
            pvSource = get_AOut_source(channelName)
            If (pvSource = pvIndex) Then
                ' The previous places come from LastCH2AoutSrc rather than lastDPValue. That value
                ' is refreshed from get_AOut_DP after adjusting, so the next change starts from
                ' the new setting. CH3 and channel 1 below follow the same pattern.
                adjust_DP(MVConfig.txtCH2AoutDisp_1, "CH2 AoutDisplay_1", LastCH2AoutSrc)
                adjust_DP(MVConfig.txtCH2AoutDisp_2, "CH2 AoutDisplay_2", LastCH2AoutSrc)
                channelName = "CH2"
                LastCH2AoutSrc = get_AOut_DP(channelName)
            End If
        End If
        ' check CH3 for a match to update CH3AoutDisplay_1 or 2 field
        If (Meter_Options(METER_OP_AOUT_CH3)) Then
            channelName = "CH3"
            pvSource = get_AOut_source(channelName)
            If (pvSource = pvIndex) Then
                adjust_DP(MVConfig.txtCH3AoutDisp_1, "CH3 AoutDisplay_1", LastCH3AoutSrc)
                adjust_DP(MVConfig.txtCH3AoutDisp_2, "CH3 AoutDisplay_2", LastCH3AoutSrc)
                channelName = "CH3"
                LastCH3AoutSrc = get_AOut_DP(channelName)
            End If
        End If
        ' check Aout1 to update AoutDisplay_1 or 2 field
        'get the current selection
        dataIndex = MVConfig.cboAoutSource.SelectedIndex
        If (Meter_Options(METER_OP_AOUT)) Then
            channelName = ""
            pvSource = get_AOut_source(channelName)
            If (pvSource = pvIndex) Then
                adjust_DP(MVConfig.txtAoutDisp_1, "AoutDisplay_1", LastCH1AoutSrc)
                adjust_DP(MVConfig.txtAoutDisp_2, "AoutDisplay_2", LastCH1AoutSrc)
                channelName = ""
                LastCH1AoutSrc = get_AOut_DP(channelName)
            End If
        End If

        ' add check for cuttoff valie panel
        If (pvIndex < 16) AndAlso ((pvIndex < 2) Or (BuildPanels.cboSlaveID(pvIndex).Text.Contains("Process"))) Then
            channelName = "CutoffValue"
            dataIndex = get_data_array_index(channelName)
            'send the message to the DP check in the control
            dataIndex = adjust_DP(BuildPanels.txtCutoff(pvIndex), MVUtilities.ActiveData2(dataIndex + pvIndex).Name, lastDPValue)
        End If

        If Not (DPfromExcel) Then
            fix_scale_DP(lastDPValue, pvIndex, useFloat)
        End If
        NoControlFix = False
    End Sub
    ''' <summary>
    ''' Shows or hides the break selector of the relay whose entry is at dataIndex. The relay is
    ''' found from the single digit that is the eighth character of the entry's name, counted from
    ''' 1, so "Array R3 Mode" gives relay index 2. The break setting comes from bits 8 and 9 of the
    ''' register, so 512 selects index 2. The label at chan x 13 + 11 is that relay's break label,
    ''' with 13 labels per relay.
    ''' </summary>
    Public Sub fix_relay_break(ByVal dataIndex As Integer)
        Dim chan As Integer
        Dim cmpIndex As Integer
        chan = CByte(Mid(MVUtilities.ActiveData2(dataIndex).Name, 8, 1)) - 1
        cmpIndex = MVUtilities.get_data_array_index("Slave Meter ID")
        ' Assignment index 20 always shows the selector. Other assignments above 15 hide it and
        ' reset it to 0.
        If (BuildPanels.cboRelAssign(chan).SelectedIndex = 20) Then
            MVUtilities_2.set_cbo_index(BuildPanels.cboInBreak(chan), (CInt(MVUtilities.ActiveData2(dataIndex).StrValue) >> 8) And 3)
            BuildPanels.cboInBreak(chan).Visible = True
            BuildPanels.cboInBreak(chan).Enabled = True
            BuildPanels.lblRelays(chan * 13 + 11).Visible = True
        ElseIf (BuildPanels.cboRelAssign(chan).SelectedIndex > 15) Then
            MVUtilities_2.set_cbo_index(BuildPanels.cboInBreak(chan), 0)
            BuildPanels.cboInBreak(chan).Visible = False
            BuildPanels.cboInBreak(chan).Enabled = False
            BuildPanels.lblRelays(chan * 13 + 11).Visible = False
        ElseIf (BuildPanels.cboRelAssign(chan).SelectedIndex > -1) And ((ActiveData2(cmpIndex + BuildPanels.cboRelAssign(chan).SelectedIndex).StrValue = 257) Or (ActiveData2(cmpIndex + BuildPanels.cboRelAssign(chan).SelectedIndex).StrValue = 259)) Then
            MVUtilities_2.set_cbo_index(BuildPanels.cboInBreak(chan), 0)
            BuildPanels.cboInBreak(chan).Visible = False
            BuildPanels.cboInBreak(chan).Enabled = False
            BuildPanels.lblRelays(chan * 13 + 11).Visible = False
        Else
            MVUtilities_2.set_cbo_index(BuildPanels.cboInBreak(chan), (CInt(MVUtilities.ActiveData2(dataIndex).StrValue) >> 8) And 3)
            BuildPanels.cboInBreak(chan).Visible = True
            BuildPanels.cboInBreak(chan).Enabled = True
            BuildPanels.lblRelays(chan * 13 + 11).Visible = True
        End If
    End Sub
End Module
End Namespace
