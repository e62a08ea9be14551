Namespace MeterView_Pro
''' <summary>
''' Helpers of the configuration and monitor screens: combo selection, numeric key entry, decimal
''' places of what a field follows, scale grids, the round horizontal tank table, and the meter type
''' and default file checks.
''' </summary>
Module MVUtilities_2

    ''' <summary>
    ''' Shows a stored value in a combo box. SelectedIndexChanged fires with NoControlFix set, so
    ''' handlers that write back to the data skip it (build_monitor_setup would otherwise rebuild
    ''' itself from its own handler before the row's tag and units are filled). An index outside
    ''' the list, or a control that is not a combo box, leaves the selection as it is.
    ''' </summary>
    Public Sub set_cbo_index(ByVal cbo As Object, ByVal index As Integer)
        Dim oldFlag As Boolean = NoControlFix

        If (TypeOf cbo Is ComboBox OrElse TypeOf cbo Is ToolStripComboBox) AndAlso index >= 0 AndAlso index < cbo.Items.Count Then
            NoControlFix = True
            cbo.SelectedIndex = index
            NoControlFix = oldFlag
        End If
    End Sub

    Public Sub set_cboM_index(ByVal cbo As ToolStripComboBox, ByVal index As Integer)
        set_cbo_index(cbo, index)
    End Sub

    ''' <summary>
    ''' One key of a numeric field: the key replaces the selection (backspace with a selection only
    ''' deletes it), chk_limits_2 checks it against the text before the caret, and the text after the
    ''' caret is put back. Returns the new caret position.
    ''' </summary>
    Public Function proc_txt(ByRef tstControl As Control, ByVal locName As String, ByVal locKey As Byte, ByVal selStart As Integer, ByVal selLength As Integer) As Integer
        Dim tailStr As String

        tailStr = Mid(tstControl.Text, selStart + selLength + 1)
        tstControl.Text = Left(tstControl.Text, selStart)
        If Not (locKey = Keys.Back And selLength <> 0) Then
            chk_limits_2(tstControl, locName, locKey)
        End If
        proc_txt = tstControl.Text.Length
        tstControl.Text = tstControl.Text & tailStr
    End Function

    Public Function Meter_Options(ByVal locOption As Integer) As Boolean
        Return (MeterOption And locOption) <> 0
    End Function

    Public Function MeterType_PULSE() As Boolean
        Return (MeterTypeMask And MF.b_PULSE) <> 0
    End Function

    ''' <summary>
    ''' Empty text, "." and "-" count as 0; feet-inch text ("ft,in,fract") is converted first.
    ''' </summary>
    Public Function str_to_single(ByVal strIn As String, ByVal dataIndex As Integer) As Single
        If strIn = "" Or strIn = "." Or strIn = "-" Then Return 0
        If ActiveData2(dataIndex).FeetInchForm <> 0 And strIn.Contains(",") Then
            strIn = convert_feet_to_decimal(strIn, dataIndex)
        End If
        Return CSng(strIn)
    End Function

    Public Function lookup_DP(ByVal places As Integer) As Single
        Return 10 ^ places
    End Function

    ''' <summary>
    ''' Formats a value with dp decimals. DPP_DIAM_LEN gives the three places of a tank diameter or
    ''' length, one on a pulse meter; codes above five places that are no format give none.
    ''' </summary>
    Public Function get_format_string(ByVal dp As Byte, ByVal value As Single) As String
        If dp = DP_PLACES.DPP_DIAM_LEN Then
            dp = If(MeterType_PULSE(), 1, 3)
        ElseIf dp > DP_PLACES.DPP_5 Then
            dp = 0
        End If
        If dp = 0 Then Return Format(value, "0")
        Return Format(value, "0." & New String("0"c, dp))
    End Function

    ''' <summary>
    ''' The data entry of a channel in a per-channel list: 0 to 15 a PV, 16 to 19 a Math channel. A
    ''' relay on "Multi PV" (20) follows PV 1.
    ''' </summary>
    Private Function chan_entry(ByVal chan As Integer, ByVal pvName As String, ByVal mathName As String) As Integer
        If chan >= 16 And chan <= 19 Then Return get_data_array_index(mathName) + chan - 16
        Return get_data_array_index(pvName) + If(chan > 19, 0, chan)
    End Function

    ''' <summary>
    ''' Display (or float) decimal places of a channel.
    ''' </summary>
    Private Function chan_DP(ByVal chan As Integer, Optional ByVal useFloat As Boolean = False) As Byte
        Return CByte(ActiveData2(chan_entry(chan, If(useFloat, "PV FloatDP", "PV DispDP"), If(useFloat, "Math FloatDP", "Math DispDP"))).StrValue)
    End Function

    ''' <summary>
    ''' The channel a relay follows, from bits 10 to 14 of its mode word at dataIndex.
    ''' </summary>
    Public Function get_relay_source(ByVal dataIndex As Integer) As Byte
        Return (CUInt(ActiveData2(dataIndex).StrValue) >> 10) And &H1F
    End Function

    ''' <summary>
    ''' Decimal places of a relay's channel. dataIndex is the relay's mode entry or another entry of
    ''' that relay ("Array R1 SetP", "Relay 1 SP").
    ''' </summary>
    Public Function get_relay_DP(ByVal dataIndex As Integer) As Byte
        Dim locName As String = ActiveData2(dataIndex).Name
        Dim relayNum As Integer

        If locName.StartsWith("Array R") Then
            relayNum = CInt(Mid(locName, 8, 1))
        Else
            relayNum = CInt(Mid(locName, 7, 1))
        End If
        Return chan_DP(get_relay_source(get_data_array_index("Array R1 Mode") + (relayNum - 1) * 6))
    End Function

    ''' <summary>
    ''' The channel an analog output ("", "CH2" or "CH3") follows. Its source is stored as an
    ''' AOutSrcXlate code; a set point source follows the channel of its relay.
    ''' </summary>
    Public Function get_AOut_source(ByVal chanName As String) As Byte
        Dim srcCode As Byte
        Dim index As Integer

        srcCode = CByte(ActiveData2(get_data_array_index(Trim(chanName & " AoutSource"))).StrValue)
        index = Array.IndexOf(AOutSrcXlate, srcCode)
        If index >= 20 Then
            Return get_relay_source(get_data_array_index("Array R1 Mode") + (index - 20) * 6)
        End If
        Return CByte(Math.Max(index, 0))
    End Function

    Public Function get_AOut_DP(ByVal chanName As String) As Byte
        Return chan_DP(get_AOut_source(chanName))
    End Function

    ''' <summary>
    ''' Decimal places of a data entry, from its template's DPPLaces: 0 to 5 as they are, and the
    ''' codes of DP_PLACES for entries that follow a channel, a relay or an analog output.
    ''' </summary>
    Public Function get_DP_value(ByVal dataIndex As Integer) As Byte
        Dim frameIndex As Integer = get_data_frame_from_array_index(dataIndex)
        Dim key As Integer = get_value_in_name(dataIndex)

        Select Case ActiveTemplate2(frameIndex).DPPLaces
            Case DP_PLACES.DPP_0 To DP_PLACES.DPP_5
                Return ActiveTemplate2(frameIndex).DPPLaces
            Case DP_PLACES.DPP_RATE
                ' Scale tables hold the display column first and then the input (float) column.
                Select Case ActiveTemplate2(frameIndex).Name
                    Case "PV1 Scale", "PV2 Scale"
                        Return chan_DP(If(ActiveTemplate2(frameIndex).Name = "PV1 Scale", 0, 1), key >= MAX_SCALECNT)
                    Case "PV3 Scale"
                        Return chan_DP(2 + (key Mod 28) \ 2, key >= 28)
                    Case "Math1 Scale"
                        Return chan_DP(16 + (key Mod 8) \ 2, key >= 8)
                    Case Else
                        Return chan_DP(key)
                End Select
            Case DP_PLACES.DPP_RELAY
                Return get_relay_DP(dataIndex)
            Case DP_PLACES.DPP_AOUT_DISP
                Return get_AOut_DP(Trim(Left(ActiveData2(dataIndex).Name, InStr(ActiveData2(dataIndex).Name, "Aout") - 1)))
            Case DP_PLACES.DPP_AOUT_OUTPUT
                ' Outputs are held in thousandths of a milliamp.
                Return 3
            Case DP_PLACES.DPP_DIAM_LEN
                Return DP_PLACES.DPP_DIAM_LEN
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' First entry and row count of a channel's scale table, and how far on its input column
    ''' starts: PV 1 and 2 have ScaleCount points, the others two each.
    ''' </summary>
    Private Sub scale_layout(ByVal chan As Integer, ByRef dataIndex As Integer, ByRef rowCount As Integer, ByRef floatOffset As Integer)
        If chan < 2 Then
            rowCount = CInt(ActiveData2(get_data_array_index("ScaleCount") + chan).StrValue)
            dataIndex = get_data_array_index(If(chan = 0, "PV1 Scale", "PV2 Scale"))
            floatOffset = MAX_SCALECNT
        ElseIf chan < 16 Then
            rowCount = 2
            dataIndex = get_data_array_index("PV3 Scale") + (chan - 2) * 2
            floatOffset = 28
        Else
            rowCount = 2
            dataIndex = get_data_array_index("Math1 Scale") + (chan - 16) * 2
            floatOffset = 8
        End If
    End Sub

    ''' <summary>
    ''' Refills a channel's scale grid from the data: cell 0 the input, cell 1 the display value.
    ''' </summary>
    Public Sub init_scales(ByVal chan As Integer)
        Dim dataIndex, rowCount, floatOffset, row As Integer
        Dim oldFlag As Boolean = NoControlFix

        scale_layout(chan, dataIndex, rowCount, floatOffset)
        NoControlFix = True
        BuildPanels.dgvScale(chan).Rows.Clear()
        For row = 0 To rowCount - 1
            BuildPanels.dgvScale(chan).Rows.Add(fix_DP_from_data(dataIndex + row + floatOffset), fix_DP_from_data(dataIndex + row))
            BuildPanels.dgvScale(chan).Rows(row).HeaderCell.Value = CStr(row + 1)
        Next
        NoControlFix = oldFlag
    End Sub

    ''' <summary>
    ''' The data entry behind a scale grid cell.
    ''' </summary>
    Public Function find_cell_index(ByVal chan As Integer, ByVal row As Integer, ByVal col As Integer) As Integer
        Dim dataIndex, rowCount, floatOffset As Integer

        scale_layout(chan, dataIndex, rowCount, floatOffset)
        If col = 0 Then dataIndex += floatOffset
        Return dataIndex + row
    End Function

    ''' <summary>
    ''' Fills a channel's scale table for a round horizontal tank: inputs are levels from empty to
    ''' the diameter, displays the liquid volume at that level, in litres from cm or US gallons from
    ''' inches. Returns False, changing nothing, when the full tank would pass the table's maximum.
    ''' </summary>
    Public Function RHT_calc(ByVal useCm As Boolean, ByVal chan As Integer) As Boolean
        Dim dataIndex, rowCount, floatOffset, row As Integer
        Dim radius, tankLength, level, volume, unitFactor As Double
        Dim maxValue As Single

        scale_layout(chan, dataIndex, rowCount, floatOffset)
        radius = CDbl(ActiveData2(get_data_array_index("Diameter") + chan).StrValue) / 2
        tankLength = CDbl(ActiveData2(get_data_array_index("Length") + chan).StrValue)
        unitFactor = If(useCm, DEF_LITERS, DEF_US_GALLONS)
        maxValue = ActiveTemplate2(get_data_frame_from_array_index(dataIndex)).Maxvalue
        If Math.PI * radius * radius * tankLength * unitFactor > maxValue Then Return False

        For row = 0 To rowCount - 1
            level = 2 * radius * row / (rowCount - 1)
            volume = tankLength * unitFactor * (radius * radius * Math.Acos((radius - level) / radius) _
                - (radius - level) * Math.Sqrt(Math.Max(0, 2 * radius * level - level * level)))
            ActiveData2(dataIndex + row + floatOffset).StrValue = get_format_string(chan_DP(chan, True), level)
            ActiveData2(dataIndex + row).StrValue = get_format_string(chan_DP(chan), volume)
        Next
        init_scales(chan)
        Return True
    End Function

    ''' <summary>
    ''' Gives every entry that shows a channel's value (its scale displays, relay set and reset
    ''' points, analog output displays) the feet-inch form of that channel's display format.
    ''' </summary>
    Public Sub update_dec_feet_format()
        Dim chan, row, dataIndex, rowCount, floatOffset, relayIndex As Integer
        Dim chanName As String

        For chan = 0 To 19
            scale_layout(chan, dataIndex, rowCount, floatOffset)
            For row = 0 To rowCount - 1
                ActiveData2(dataIndex + row).FeetInchForm = chan_format(chan)
            Next
        Next
        relayIndex = get_data_array_index("Array R1 Mode")
        For row = 0 To MAX_RELAYS - 1
            chan = get_relay_source(relayIndex + row * 6)
            ActiveData2(relayIndex + row * 6 + 1).FeetInchForm = chan_format(chan)
            ActiveData2(relayIndex + row * 6 + 2).FeetInchForm = chan_format(chan)
        Next
        For Each chanName In New String() {"", "CH2 ", "CH3 "}
            dataIndex = get_data_array_index(chanName & "AoutDisplay_1")
            ActiveData2(dataIndex).FeetInchForm = chan_format(get_AOut_source(Trim(chanName)))
            ActiveData2(dataIndex + 1).FeetInchForm = ActiveData2(dataIndex).FeetInchForm
        Next
    End Sub

    Private Function chan_format(ByVal chan As Integer) As Byte
        Return CByte(ActiveData2(chan_entry(chan, "PV Display Format", "Math Display Format")).StrValue)
    End Function

    ''' <summary>
    ''' Shows the entry of the MainDisplay or SmallDisplay list that the stored value names.
    ''' </summary>
    Public Sub update_display_list(ByVal placeIndex As Integer)
        Dim cbo As ComboBox = ActiveTemplate2(get_data_frame_from_array_index(placeIndex)).DispObj
        set_cbo_index(cbo, Array.IndexOf(DisplayXlate, CByte(ActiveData2(placeIndex).StrValue)))
    End Sub

    ''' <summary>
    ''' Keys the meter can show in a unit or tag: printable ASCII.
    ''' </summary>
    Public Function valid_EU_key(ByVal keyByte As Byte) As Boolean
        Return keyByte >= 32 And keyByte < 127
    End Function

    ''' <summary>
    ''' A unit or tag character as it is sent: one the meter cannot show goes as a space.
    ''' </summary>
    Public Function translate_EU(ByVal keyByte As Byte) As Byte
        If valid_EU_key(keyByte) Then Return keyByte
        Return Asc(" ")
    End Function

    ''' <summary>
    ''' Colours the relay boxes of the monitor: bit n set is relay n+1 on (red), clear is off.
    ''' </summary>
    Public Sub set_alarm_status(ByVal states As Integer)
        Dim row As Integer

        For row = 0 To RelayCount - 1
            If (states >> row) And 1 Then
                BuildPanels.panRelayStatus(row).BackColor = Color.Red
            Else
                BuildPanels.panRelayStatus(row).BackColor = Color.MediumSeaGreen
            End If
        Next
    End Sub

    ''' <summary>
    ''' The register map mask of a map revision (register 93, high byte). The table holds one map,
    ''' RM_40, which every revision uses.
    ''' </summary>
    Public Function get_reg_map_ID(ByVal mapRevision As Integer) As UShort
        Return RM.RM_40
    End Function

    ''' <summary>
    ''' Whether the loaded data (from a meter, a file or the defaults) is of the meter type chosen on
    ''' the start-up form: IntMeterType holds the model number, 6080 for a PD6080.
    ''' </summary>
    Public Function check_meter_type_from_file() As Boolean
        Dim model As String

        If MVStartup.cboMeterType.SelectedIndex < 0 Then Return False
        model = MeterTypeArray(MVStartup.cboMeterType.SelectedIndex).PDCModel
        Return ActiveData2(get_data_array_index("IntMeterType")).StrValue = Mid(model, 3)
    End Function

    ''' <summary>
    ''' Reads the default file of the chosen meter type into ActiveData2, in the order Save Defaults
    ''' writes it. False, with a status message, when the file is missing or short.
    ''' </summary>
    Public Function read_deafult_file() As Boolean
        Dim fileName As String
        Dim dataLength, y As Integer

        fileName = Application.StartupPath & "\Meter Data\Meter" & MeterTypeArray(MVStartup.cboMeterType.SelectedIndex).MeterSelIndex & "__Default_file__.dft"
        If Not IO.File.Exists(fileName) Then
            frmActStat.action_status("Error - Default file not found", 0)
            MVConfig.txtConfigStatus.Text = "Error - Default file not found"
            Return False
        End If
        Try
            FileOpen(1, fileName, OpenMode.Binary)
            FileGet(1, dataLength)
            For y = 0 To MaxDataRegisters + ScaleDataRegisters
                FileGet(1, ActiveData2(y))
            Next
            For y = StartDataROnly To EndDataROnly
                FileGet(1, ActiveData2(y))
            Next
            FileClose(1)
        Catch ex As Exception
            FileClose(1)
            frmActStat.action_status("Error - Default file read error", 0)
            MVConfig.txtConfigStatus.Text = "Error - Default file read error"
            Return False
        End Try
        Return True
    End Function

End Module
End Namespace
