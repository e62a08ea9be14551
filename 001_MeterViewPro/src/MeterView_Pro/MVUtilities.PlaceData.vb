' Copies one entry of ActiveData2 onto its matching control on MVConfig, BuildPanels or the
' template control picked by frameIndex, choosing the branch by the entry's Name. Names are tested
' by exact match, by prefix (InStr = 1) or by substring anywhere (InStr nonzero), and the first
' test that matches wins. Because of that, a specific test such as "Math 1 Function" has to come
' before a looser one such as "Function". Some branches read a run of entries that follow
' placeIndex, for the display lists, serial number and software ID. Others write back to shared
' state: the Last* analog output variables, MVStartupState, or the entry's own StrValue.
Namespace MeterView_Pro
Partial Module MVUtilities

    ''' <summary>
    ''' placeIndex selects the data entry and frameIndex selects the ActiveTemplate2 entry whose
    ''' DispObj is the default target. Numeric branches convert StrValue with CInt or CByte, so they
    ''' expect StrValue to hold a number.
    ''' </summary>
    Public Sub place_data_on_screen(ByVal placeIndex As Integer,
                                    ByVal frameIndex As Integer)
        '---------------------------------------------------------
        ' place data on the screen according to the data's type
        ' assume valid indexes are garaunteed by the caller
        '---------------------------------------------------------
        Dim fixedValue As String
        Dim i As Integer
        Dim yy As Integer
        Dim zz As Integer
        Dim listNum As Integer
        Dim listI As Integer
        Dim aoutData As Byte

        'special selection for the read only relay multi source data
        If placeIndex = &H465 Then listNum = MATH_FUNC_2

        ' Sets listNum to MATH_FUNC_2 for the relay multi source entry, found by its name through
        ' get_data_array_index as well as by the fixed index above; for other entries listNum
        ' stays 0 unless a Math Source branch changes it.
        Select Case placeIndex
            Case Is = get_data_array_index("Relay Multi Source")
                listNum = MATH_FUNC_2
        End Select

        'Depending on the data type which was given to this placeIndex,
        '  go to that section of the code and write the fixed value.
        With ActiveData2(placeIndex)
            ' The display name on its own passes only placeIndex to update_display_list, which
            ' reads what it needs itself.
            If .Name = "MainDisplay" Then
                update_display_list(placeIndex)
            ' Reads 16 consecutive entries starting at placeIndex. Each value is a box number: for
            ' example values 3, 0 and 16 tick boxes 3 and 0 and skip 16. All boxes are cleared
            ' first, so a box stays ticked only if some entry names it.
            ElseIf .Name = "MainDisplay List:0" Then        'needs to update 16 checkboxes
                For i = 0 To 15
                    BuildPanels.chkMainDispList(i).Checked = False
                Next i
                For i = 0 To 15
                    yy = CInt(ActiveData2(i + placeIndex).StrValue)
                    If yy < 16 Then BuildPanels.chkMainDispList(yy).Checked = True
                Next i

            ' Same as the main display: update_display_list is called first for the header entry,
            ' and the ":0" entry later fills the 16 boxes.
            ElseIf .Name = "SmallDisplay" Then              'will check all the boxes in the list
                update_display_list(placeIndex)
            ' Same pattern as the main display list: clear all 16 small display boxes, then tick
            ' each box numbered by the next 16 entries, ignoring values of 16 or more.
            ElseIf .Name = "SmallDisplay List:0" Then
                For i = 0 To 15
                    BuildPanels.chkSmallDispList(i).Checked = False
                Next i
                For i = 0 To 15
                    yy = CInt(ActiveData2(i + placeIndex).StrValue)
                    If yy < 16 Then BuildPanels.chkSmallDispList(yy).Checked = True
                Next i

            ElseIf .Name = "DisplayIntensity" Then
                With MVConfig
                    ' The stored intensity is one-based and the combo is zero-based, so a stored 1
                    ' selects the first item.
                    set_cbo_index(.cboDisplayIntensity, CInt(ActiveData2(placeIndex).StrValue) - 1)
                End With
            ElseIf .Name = "AoutSource" Or .Name = "CH2 AoutSource" Or .Name = "CH3 AoutSource" Then
                ' The raw byte is looked up in AOutSrcXlate and its position becomes the combo
                ' index. For example, a value equal to AOutSrcXlate(2) selects item 2.
                aoutData = CByte(ActiveData2(placeIndex).StrValue)
                For i = 0 To AOutSrcXlate.Length - 1
                    If aoutData = AOutSrcXlate(i) Then Exit For
                Next
                ' If the loop ends without a match, i equals the array length, so it is reset to
                ' select the first item instead of going past the list.
                If i = AOutSrcXlate.Length Then i = 0
                With ActiveTemplate2(frameIndex)
                    set_cbo_index(.DispObj, i)
                End With
                ' With the source combo set, the result of get_AOut_DP is stored for the matching
                ' channel. The empty string stands for channel 1, and "CH2" and "CH3" for the
                ' others.
                Select Case ActiveData2(placeIndex).Name
                    Case "AoutSource"
                        LastCH1AoutSrc = get_AOut_DP("")
                    Case "CH2 AoutSource"
                        LastCH2AoutSrc = get_AOut_DP("CH2")
                    Case "CH3 AoutSource"
                        LastCH3AoutSrc = get_AOut_DP("CH3")
                End Select
            ElseIf InStr(ActiveData2(placeIndex).Name, "AoutOutput_") Then
                fixedValue = fix_DP_from_data(placeIndex)
                ActiveTemplate2(frameIndex).DispObj.Text = fixedValue
                Select Case ActiveData2(placeIndex).Name
                    Case "AoutOutput_1"
                        LastCH1AoutO1 = MVConfig.txtAoutOutput_1.Text
                    Case "AoutOutput_2"
                        LastCH1AoutO2 = MVConfig.txtAoutOutput_2.Text
                    Case "CH2 AoutOutput_1"
                        LastCH2AoutO1 = MVConfig.txtCH2AoutOutput_1.Text
                    Case "CH2 AoutOutput_2"
                        LastCH2AoutO2 = MVConfig.txtCH2AoutOutput_2.Text
                    Case "CH3 AoutOutput_1"
                        LastCH3AoutO1 = MVConfig.txtCH3AoutOutput_1.Text
                    Case "CH3 AoutOutput_2"
                        LastCH3AoutO2 = MVConfig.txtCH3AoutOutput_2.Text
                End Select
            ElseIf .Name = "AoutBreak" Then
                ' A break value above 24000, or a meter without the analog output option, resets
                ' the stored value to the template default, shows "Ignore", disables the box and
                ' clears the break checkbox. For example, 30000 gives "Ignore", while 12000 is
                ' formatted, enabled and checked.
                If CInt(ActiveData2(placeIndex).StrValue) > 24000 Or Not Meter_Options(METER_OP_AOUT) Then
                    ActiveData2(placeIndex).StrValue = ActiveTemplate2(frameIndex).DefaultValue
                    ActiveTemplate2(frameIndex).DispObj.Text = "Ignore"
                    ActiveTemplate2(frameIndex).DispObj.Enabled = False
                    MVConfig.chkBreak.Checked = False
                Else
                    fixedValue = fix_DP_from_data(placeIndex)
                    ActiveTemplate2(frameIndex).DispObj.Text = fixedValue
                    ActiveTemplate2(frameIndex).DispObj.Enabled = True
                    MVConfig.chkBreak.Checked = True
                End If
            ElseIf .Name = "CH2 AoutBreak" Then
                ' Same rule as channel 1, but it uses the CH2 option flag and chkCH2Break.
                If CInt(ActiveData2(placeIndex).StrValue) > 24000 Or Not Meter_Options(METER_OP_AOUT_CH2) Then
                    ActiveData2(placeIndex).StrValue = ActiveTemplate2(frameIndex).DefaultValue
                    ActiveTemplate2(frameIndex).DispObj.Text = "Ignore"
                    ActiveTemplate2(frameIndex).DispObj.Enabled = False
                    MVConfig.chkCH2Break.Checked = False
                Else
                    fixedValue = fix_DP_from_data(placeIndex)
                    ActiveTemplate2(frameIndex).DispObj.Text = fixedValue
                    ActiveTemplate2(frameIndex).DispObj.Enabled = True
                    MVConfig.chkCH2Break.Checked = True
                End If
            ElseIf .Name = "CH3 AoutBreak" Then
                ' Same rule as channel 1, but it uses the CH3 option flag and chkCh3Break.
                If CInt(ActiveData2(placeIndex).StrValue) > 24000 Or Not Meter_Options(METER_OP_AOUT_CH3) Then
                    ActiveData2(placeIndex).StrValue = ActiveTemplate2(frameIndex).DefaultValue
                    ActiveTemplate2(frameIndex).DispObj.Text = "Ignore"
                    ActiveTemplate2(frameIndex).DispObj.Enabled = False
                    MVConfig.chkCh3Break.Checked = False
                Else
                    fixedValue = fix_DP_from_data(placeIndex)
                    ActiveTemplate2(frameIndex).DispObj.Text = fixedValue
                    ActiveTemplate2(frameIndex).DispObj.Enabled = True
                    MVConfig.chkCh3Break.Checked = True
                End If

            ElseIf InStr(.Name, "ManualState") = 1 Then
                ' Each prefix branch from here through "Array D" passes only placeIndex to its
                ' helper, and the helper reads the entry and fills its own group of controls.
                set_manual_control(placeIndex)                  'places data in checkbox arrays 

            ElseIf InStr(.Name, "Array R") = 1 Then
                set_relay_frames(placeIndex)

            ElseIf InStr(.Name, "Array F") = 1 Then
                set_userFkey_frames(placeIndex)

            ElseIf InStr(.Name, "Array I") = 1 Then
                set_userDigIn_frames(placeIndex)

            ElseIf InStr(.Name, "Array O") = 1 Then
                set_userDigOut_frames(placeIndex)

            ElseIf InStr(.Name, "Array M") = 1 Then         'starts handle relay/digout system
                set_man_Relay(placeIndex)

            ElseIf InStr(.Name, "Array D") = 1 Then
                set_man_DigOut(placeIndex)

            ElseIf InStr(.Name, "Relay Multi Source") = 1 Then      'Should be a single screen location, but it contains checkboxes
                set_multisource_checks(placeIndex)

            ElseIf InStr(.Name, "Sfwr I") = 1 Then
                ' Only "Sfwr ID" writes anything; other names starting "Sfwr I" are accepted and
                ' ignored. The ID is "SFT", then this value, then the first character of the next
                ' entry. For example, "1234" followed by "A9" gives "SFT1234A".
                If InStr(.Name, "Sfwr ID") = 1 Then
                    MVConfig.txtSfwrID.Text = "SFT" & _
                        .StrValue & CStr(ActiveData2(placeIndex + 1).StrValue.ElementAt(0))
                End If
            ElseIf InStr(.Name, "SfwrRev D") = 1 Then               'this is a 6 digit number
                If InStr(.Name, "SfwrRev Disp") = 1 Then
                    ' The revision comes from IntSfwrRev, not from the entry, and is shown with
                    ' three decimals. For example, 12345 is shown as "12.345".
                    MVConfig.txtSfwrRev.Text = Format(IntSfwrRev / 1000, "0.000")
                End If
            ElseIf InStr(.Name, "SerNum D") = 1 Then
                ' Builds the serial number by joining the StrValue of up to 8 entries starting at
                ' placeIndex. An entry equal to Nothing adds nothing, and in VB string comparison
                ' an empty string counts as equal to Nothing.
                If InStr(.Name, "SerNum Disp") = 1 Then
                    MVConfig.txtSerNum.Text = ""
                    For i = 0 To 7
                        fixedValue = ActiveData2(placeIndex + i).StrValue
                        If ActiveData2(placeIndex + i).StrValue <> Nothing Then _
                            MVConfig.txtSerNum.Text = MVConfig.txtSerNum.Text & ActiveData2(placeIndex + i).StrValue
                    Next
                End If

            ElseIf InStr(.Name, "PV Units") Then
                ' Each unit field takes six entries, and only the entry whose index is a multiple
                ' of six writes the field. For example, index 12 writes txtUnit(2) and index 13
                ' does nothing.
                zz = get_value_in_name(placeIndex)
                yy = zz \ 6
                If zz Mod 6 = 0 Then BuildPanels.txtUnit(yy).Text = fix_unit_field(placeIndex)

            ElseIf InStr(.Name, "Math Units") Then
                zz = get_value_in_name(placeIndex)
                yy = zz \ 6
                ' Math unit fields come after the 16 PV fields in txtUnit, so field yy goes to
                ' slot yy + 16.
                If zz Mod 6 = 0 Then BuildPanels.txtUnit(yy + 16).Text = fix_unit_field(placeIndex)

            ElseIf InStr(.Name, "PV Tags") Then
                zz = get_value_in_name(placeIndex)
                yy = zz \ 6
                ' Tags follow the same six-entry rule as units: only the entry whose index is a
                ' multiple of six writes txtTag(index \ 6).
                If zz Mod 6 = 0 Then BuildPanels.txtTag(yy).Text = fix_unit_field(placeIndex)

            ElseIf InStr(.Name, "Math Tags") Then
                zz = get_value_in_name(placeIndex)
                yy = zz \ 6
                ' Math tags use the same six-entry rule, offset by 16 past the PV tag fields.
                If zz Mod 6 = 0 Then BuildPanels.txtTag(yy + 16).Text = fix_unit_field(placeIndex)

            ElseIf InStr(.Name, "PV1 Scale") = 1 Or InStr(.Name, "PV2 Scale") = 1 Or _
            InStr(.Name, "PV3 Scale") = 1 Or InStr(.Name, "Math1 Scale") = 1 Then
                ' Only the ":0" entry of each scale block does any work; the other scale entries
                ' fall through and do nothing. PV3 initializes channels 2 to 15 and Math1
                ' initializes channels 16 to 19.
                If .Name = "PV1 Scale:0" Then
                    init_scales(0)
                ElseIf .Name = "PV2 Scale:0" Then
                    init_scales(1)
                ElseIf .Name = "PV3 Scale:0" Then
                    For yy = 2 To 15
                        init_scales(yy)
                    Next
                ElseIf .Name = "Math1 Scale:0" Then
                    For yy = 16 To 19
                        init_scales(yy)
                    Next
                End If


            ElseIf .Name = "Xmit Delay" Then
                fixedValue = fix_DP_from_data(placeIndex)
                ActiveTemplate2(frameIndex).DispObj.Text = fixedValue
                ' Besides being shown, the delay is kept as an integer in MVStartupState, as is
                ' the character timeout below.
                MVStartupState.XmitDelay = CInt(ActiveData2(placeIndex).StrValue)

            ElseIf .Name = "Char TO" Then
                fixedValue = fix_DP_from_data(placeIndex)
                ActiveTemplate2(frameIndex).DispObj.Text = fixedValue
                MVStartupState.CharTO = CInt(ActiveData2(placeIndex).StrValue)

            ElseIf InStr(.Name, "Math 1 Function") Then         '"Math 1 Function:0"
                zz = get_value_in_name(placeIndex)
                set_cbo_index(BuildPanels.cboMathF1(zz), .StrValue)
                fix_math_disp(zz)

            ElseIf InStr(.Name, "Math 2 Function") Then         '"Math 2 Function:0"
                zz = get_value_in_name(placeIndex)
                set_cbo_index(BuildPanels.cboMathF2(zz), .StrValue)
                fix_math_disp(zz)

            ElseIf InStr(.Name, "Math 1 Source") Then               '"Math 1 Source:0" .StrValue is either 0-15 or 255 (all)
                ' The source index runs 0 to 31 in two groups of 16. For example, index 17 gives
                ' listNum 1 and zz 1, so cboMathF1Src2(1) is set. Only zz 0 and 1 set source
                ' combos.
                listI = get_value_in_name(placeIndex)       '0-31
                listNum = listI \ 16                        '0 or 1 (0-15 or 16-31)
                zz = listI - listNum * 16                   '0-15 or some 255
                yy = CInt(ActiveData2(placeIndex).StrValue)     'this is the mask value
                If zz = 0 Then
                    set_cbo_index(BuildPanels.cboMathF1Src1(listNum), CInt(.StrValue))
                ElseIf zz = 1 Then
                    set_cbo_index(BuildPanels.cboMathF1Src2(listNum), CInt(.StrValue))
                End If

                ' For every index, a value below 16 also ticks that PV's box in the group; 255
                ' ticks none.
                If yy < 16 Then BuildPanels.chkMathF1AllPVs(listNum, yy).Checked = True

            ElseIf InStr(.Name, "Math 2 Source") Then               '"Math 2 Source:0" .StrValue is either 0-15 or 255 (all)
                ' Math 2 sources are in groups of four. For example, index 6 gives listNum 1 and
                ' zz 2, so no combo is set and only a value below 4 ticks a box.
                listI = get_value_in_name(placeIndex)
                listNum = listI \ 4
                zz = listI - listNum * 4
                yy = CInt(ActiveData2(placeIndex).StrValue)
                If zz = 0 Then
                    set_cbo_index(BuildPanels.cboMathF2Src1(listNum), CInt(.StrValue))
                ElseIf zz = 1 Then
                    set_cbo_index(BuildPanels.cboMathF2Src2(listNum), CInt(.StrValue))
                End If

                If yy < 4 Then BuildPanels.chkMathF2AllPVs(listNum, yy).Checked = True

            ElseIf InStr(.Name, "Adder") Then
                zz = get_value_in_name(placeIndex)
                fixedValue = fix_DP_from_data(placeIndex)
                ' The tests for Adder, Factor, Bypass, Cutoff, Exponent, Diameter and Length all
                ' write the decimal-formatted value to text box zz. FilterValue is the exception
                ' and is copied unformatted.
                BuildPanels.txtAdder(zz).Text = fixedValue

            ElseIf InStr(.Name, "Factor") Then
                zz = get_value_in_name(placeIndex)
                fixedValue = fix_DP_from_data(placeIndex)
                BuildPanels.txtFactor(zz).Text = fixedValue

            ElseIf InStr(.Name, "FilterValue") Then
                zz = get_value_in_name(placeIndex)
                BuildPanels.txtFilterValue(zz).Text = ActiveData2(placeIndex).StrValue

            ElseIf InStr(.Name, "BypassValue") Then
                zz = get_value_in_name(placeIndex)
                fixedValue = fix_DP_from_data(placeIndex)
                BuildPanels.txtBypass(zz).Text = fixedValue

            ElseIf InStr(.Name, "CutoffValue") Then
                zz = get_value_in_name(placeIndex)
                fixedValue = fix_DP_from_data(placeIndex)
                BuildPanels.txtCutoff(zz).Text = fixedValue

            ElseIf InStr(.Name, "Function") Then
                ' This generic test is reached only for names the Math function tests above did
                ' not match. fixFunction gets the value and the channel, both narrowed to Byte.
                zz = get_value_in_name(placeIndex)
                set_cbo_index(BuildPanels.cboFunction(zz), .StrValue)
                fixFunction(CType(CInt(.StrValue), Byte), CType(zz, Byte))

            ElseIf InStr(.Name, "Math LINSQR") Then             'Math 1 through 4 Math Linear/Square root
                zz = get_value_in_name(placeIndex)
                ' Math linear or square root entries use the function combos past the 16 PV
                ' channels, so zz goes to slot zz + 16.
                set_cbo_index(BuildPanels.cboFunction(zz + 16), .StrValue)
                fixFunction(CType(CInt(.StrValue), Byte), CType(zz + 16, Byte))

            ElseIf InStr(.Name, "Exponent") Then
                zz = get_value_in_name(placeIndex)
                fixedValue = fix_DP_from_data(placeIndex)
                BuildPanels.txtExponent(zz).Text = fixedValue

            ElseIf InStr(.Name, "Diameter") Then
                zz = get_value_in_name(placeIndex)
                fixedValue = fix_DP_from_data(placeIndex)
                BuildPanels.txtDiameter(zz).Text = fixedValue

            ElseIf InStr(.Name, "Length") Then
                zz = get_value_in_name(placeIndex)
                fixedValue = fix_DP_from_data(placeIndex)
                BuildPanels.txtLength(zz).Text = fixedValue

            ElseIf InStr(.Name, "Inch cm") Then
                zz = get_value_in_name(placeIndex)
                ' Any stored value other than "0" ticks the box, and the PV Enable and 5/6 digit
                ' register flags below use the same rule.
                If .StrValue = "0" Then
                    BuildPanels.chkInchCm(zz).Checked = False
                Else
                    BuildPanels.chkInchCm(zz).Checked = True
                End If

            ElseIf InStr(.Name, "PV Display Format") Then
                zz = get_value_in_name(placeIndex)
                ' Math display format and FloatDP entries likewise go to slot zz + 16 in the
                ' shared combo arrays.
                set_cbo_index(BuildPanels.cboDispForm(zz), .StrValue)

            ElseIf InStr(.Name, "Math Display Format") Then
                zz = get_value_in_name(placeIndex)
                set_cbo_index(BuildPanels.cboDispForm(zz + 16), .StrValue)

            ElseIf InStr(.Name, "PV FloatDP") Then
                zz = get_value_in_name(placeIndex)
                set_cbo_index(BuildPanels.cboFloatDP(zz), .StrValue)

            ElseIf InStr(.Name, "Math FloatDP") Then
                zz = get_value_in_name(placeIndex)
                set_cbo_index(BuildPanels.cboFloatDP(zz + 16), .StrValue)

            ElseIf InStr(.Name, "ScaleCount") Then
                zz = get_value_in_name(placeIndex)
                ' The smallest scale count is 2, so a stored 2 selects the first item.
                set_cbo_index(BuildPanels.cboScaleCount(zz), CInt(.StrValue) - 2)

            ElseIf InStr(.Name, "PV Enable") Then
                zz = get_value_in_name(placeIndex)
                If .StrValue = "0" Then
                    BuildPanels.chkPVEnable(zz).Checked = False
                Else
                    BuildPanels.chkPVEnable(zz).Checked = True
                End If

            ElseIf InStr(.Name, "Slave Meter ID") Then
                zz = get_value_in_name(placeIndex)
                yy = CInt(.StrValue)
                ' Slave IDs below 248 map to value minus 1, so 1 becomes 0 and 247 becomes 246.
                ' IDs 256 to 259 map to 247 to 250. Anything else selects item 251.
                If yy < 248 Then
                    set_cbo_index(BuildPanels.cboSlaveID(zz), yy - 1)
                ElseIf yy > 255 And yy < 260 Then
                    set_cbo_index(BuildPanels.cboSlaveID(zz), yy - 9)
                Else
                    set_cbo_index(BuildPanels.cboSlaveID(zz), 251)
                End If

            ElseIf InStr(.Name, "Modbus FunCode") Then
                zz = get_value_in_name(placeIndex)
                ' The function code value is passed to set_cbo_index as the stored string.
                set_cbo_index(BuildPanels.cboFunCode(zz), .StrValue)

            ElseIf InStr(.Name, "Modbus Reg 5_6 Digits") Then
                zz = get_value_in_name(placeIndex)
                If .StrValue = "0" Then
                    BuildPanels.chk56Reg(zz).Checked = False
                Else
                    BuildPanels.chk56Reg(zz).Checked = True
                End If

            ElseIf InStr(.Name, "Modbus Slave Reg") Then
                zz = get_value_in_name(placeIndex)
                BuildPanels.txtSlaveReg(zz).Text = .StrValue

            ElseIf InStr(.Name, "Scan Data Type") Then
                ' Data type 2 is character data, which has no binary/BCD or sign choice, so those
                ' panels are disabled.
                zz = get_value_in_name(placeIndex)
                yy = CInt(.StrValue)
                set_cbo_index(BuildPanels.cboScanDataType(zz), yy)
                If yy = 2 Then      'type is char
                    BuildPanels.panBinBCD(zz).Enabled = False
                    BuildPanels.panSign(zz).Enabled = False
                Else
                    BuildPanels.panBinBCD(zz).Enabled = True
                    BuildPanels.panSign(zz).Enabled = True
                End If

                ' The current byte order selection is saved before Clear drops it. Byte type
                ' (index 0) offers only two orders, so a saved choice of 2 or 3 falls back to 0.
                yy = BuildPanels.cboScanByteOrder(zz).SelectedIndex
                BuildPanels.cboScanByteOrder(zz).Items.Clear()
                If BuildPanels.cboScanDataType(zz).SelectedIndex = 0 Then 'byte type
                    BuildPanels.cboScanByteOrder(zz).Items.AddRange(New Object() {"1234", "4321"})
                    If yy > 1 Then yy = 0
                Else
                    BuildPanels.cboScanByteOrder(zz).Items.AddRange(New Object() {"1234", "4321", _
                            "2143", "3412"})
                End If

                set_cbo_index(BuildPanels.cboScanByteOrder(zz), yy)

            ElseIf InStr(.Name, "Scan Data BinBCD") Then
                zz = get_value_in_name(placeIndex)
                ' "1" selects BCD and anything else selects binary; for the sign below, "0"
                ' selects unsigned.
                If .StrValue = "1" Then
                    BuildPanels.radBCD(zz).Checked = True
                    BuildPanels.radBinary(zz).Checked = False
                Else
                    BuildPanels.radBCD(zz).Checked = False
                    BuildPanels.radBinary(zz).Checked = True
                End If

            ElseIf InStr(.Name, "Scan Data Signed") Then
                zz = get_value_in_name(placeIndex)
                If .StrValue = "0" Then
                    BuildPanels.radSigned(zz).Checked = False
                    BuildPanels.radUnsigned(zz).Checked = True
                Else
                    BuildPanels.radSigned(zz).Checked = True
                    BuildPanels.radUnsigned(zz).Checked = False
                End If

            ElseIf InStr(.Name, "Scan Data Byte Order") Then
                zz = get_value_in_name(placeIndex)
                yy = CInt(.StrValue)
                BuildPanels.cboScanByteOrder(zz).Items.Clear()
                ' The list is rebuilt from the type combo's current selection, so it matches
                ' whatever data type was placed earlier. A stored order above 1 becomes 0 when the
                ' type is byte.
                If BuildPanels.cboScanDataType(zz).SelectedIndex = 0 Then   'byte type
                    BuildPanels.cboScanByteOrder(zz).Items.AddRange(New Object() {"1234", "4321"})
                    If yy > 1 Then yy = 0
                Else
                    BuildPanels.cboScanByteOrder(zz).Items.AddRange( _
                        New Object() {"1234", "4321", "2143", "3412"})
                End If

                set_cbo_index(BuildPanels.cboScanByteOrder(zz), yy)

            ElseIf .Name = "Scan AutoMan" Then
                ' "0" selects automatic scan and any other value selects manual; the alarm setting
                ' below uses "0" for stop.
                If .StrValue = "0" Then
                    MVConfig.radAutoScan.Checked = True
                    MVConfig.radManualScan.Checked = False
                Else
                    MVConfig.radAutoScan.Checked = False
                    MVConfig.radManualScan.Checked = True
                End If

            ElseIf .Name = "Alarm StopGo" Then
                If .StrValue = "0" Then
                    MVConfig.radStopAlarm.Checked = True
                    MVConfig.radGoAlarm.Checked = False
                Else
                    MVConfig.radStopAlarm.Checked = False
                    MVConfig.radGoAlarm.Checked = True
                End If

            ElseIf InStr(ActiveTemplate2(frameIndex).DispObj.Name, "cbo") = 1 Then
                set_cbo_index(ActiveTemplate2(frameIndex).DispObj, CInt(ActiveData2(placeIndex).StrValue))

            Else
                fixedValue = fix_DP_from_data(placeIndex)
                ActiveTemplate2(frameIndex).DispObj.Text = fixedValue

            End If
        End With
    End Sub

End Module
End Namespace
