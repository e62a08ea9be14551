''' <summary>
''' MVUtilities_2: key entry, decimal places of what a field follows, scale grids, tank tables.
''' </summary>
Public Class ConfigHelperTests

    <Fact>
    Public Sub Keys_typed_into_a_numeric_field()
        Ui.Run(Sub()
                   Ui.configure_offline(0)
                   Dim box As New TextBox With {.Text = "12"}
                   ' "Xmit Delay": whole numbers up to 4999.
                   Assert.Equal(3, proc_txt(box, "Xmit Delay", Asc("3"), 2, 0))
                   Assert.Equal("123", box.Text)
                   ' The selection (1, 1) covers the "2". The "9" replaces it, the caret goes to 2
                   ' after "19", and the tail "3" is put back.
                   Assert.Equal(2, proc_txt(box, "Xmit Delay", Asc("9"), 1, 1))
                   Assert.Equal("193", box.Text)
                   ' Backspace (8) with a selection only deletes the selected "1". chk_limits_2 is
                   ' skipped and the caret stays at 0.
                   Assert.Equal(0, proc_txt(box, "Xmit Delay", 8, 0, 1))
                   Assert.Equal("93", box.Text)
                   ' Backspace without a selection goes to chk_limits_2 with the head "93", which
                   ' removes its last character.
                   Assert.Equal(1, proc_txt(box, "Xmit Delay", 8, 2, 0))
                   Assert.Equal("9", box.Text)
                   ' A whole-number field refuses the decimal point.
                   proc_txt(box, "Xmit Delay", Asc("."), 1, 0)
                   Assert.Equal("9", box.Text)
                   box.Text = "4999"
                   ' A fifth digit would exceed 4999, so the key is refused.
                   proc_txt(box, "Xmit Delay", Asc("9"), 4, 0)
                   Assert.Equal("4999", box.Text)
                   MVConfig.Visible = False
               End Sub)
    End Sub

    <Fact>
    Public Sub Relays_and_analog_outputs_take_the_decimal_places_of_their_channel()
        Ui.Run(Sub()
                   Ui.configure_offline(0)
                   ActiveData2(Ui.data_index("PV DispDP") + 2).StrValue = "2"
                   ActiveData2(Ui.data_index("Math DispDP") + 1).StrValue = "4"
                   Dim relay2 = Ui.data_index("Array R1 Mode") + 6
                   ' The source channel 2 (PV 3) sits in bits 10 to 14. get_relay_source masks
                   ' those bits out, so the low bits &H88 are ignored.
                   ActiveData2(relay2).StrValue = CStr((2 << 10) Or &H88)
                   Assert.Equal(CByte(2), get_relay_DP(relay2))
                   ' The entry after relay 2's mode takes its decimal places from the relay's
                   ' channel through get_DP_value.
                   Assert.Equal(CByte(2), get_DP_value(relay2 + 1))
                   ' Channel 17 is Math 2, which chan_entry maps to "Math DispDP" + 1, whose value
                   ' is 4.
                   ActiveData2(relay2).StrValue = CStr(17 << 10)
                   Assert.Equal(CByte(4), get_DP_value(relay2 + 2))
                   ' Analog output 1 on PV 3, then on Math 2, then on relay 2's set point.
                   Dim source = Ui.data_index("AoutSource")
                   ' AOutSrcXlate(2) is found again at index 2, which is PV 3.
                   ActiveData2(source).StrValue = CStr(AOutSrcXlate(2))
                   Assert.Equal(CByte(2), get_AOut_DP(""))
                   ActiveData2(source).StrValue = CStr(AOutSrcXlate(17))
                   Assert.Equal(CByte(4), get_DP_value(Ui.data_index("AoutDisplay_1")))
                   ' Index 21 is 20 or more, so the source is relay 2's channel (21 - 20 = 1,
                   ' times 6), which is still 17.
                   ActiveData2(source).StrValue = CStr(AOutSrcXlate(21))
                   Assert.Equal(CByte(17), get_AOut_source(""))
                   ' The output field always has 3 places, whatever the source.
                   Assert.Equal(CByte(3), get_DP_value(Ui.data_index("AoutOutput_1")))
                   MVConfig.Visible = False
               End Sub)
    End Sub

    <Fact>
    Public Sub Scale_grid_rows_and_cells_of_a_PV_and_a_Math_channel()
        Ui.Run(Sub()
                   Ui.configure_offline(0)
                   Dim pv1 = Ui.data_index("PV1 Scale")
                   ActiveData2(Ui.data_index("ScaleCount")).StrValue = "3"
                   ActiveData2(Ui.data_index("PV DispDP")).StrValue = "1"
                   ActiveData2(Ui.data_index("PV FloatDP")).StrValue = "2"
                   ActiveData2(pv1 + 1).StrValue = "50"
                   ' find_cell_index puts row 1's input cell at pv1 + 33, which means the input
                   ' column starts 32 entries after the display column.
                   ActiveData2(pv1 + 33).StrValue = "12"
                   ActiveData2(Ui.data_index("PV Display Format")).StrValue = "0"
                   ' Display Format 0 is copied into the FeetInchForm of the scale entries before
                   ' the grid is built from them.
                   update_dec_feet_format()
                   init_scales(0)
                   Assert.Equal(3, BuildPanels.dgvScale(0).Rows.Cast(Of DataGridViewRow)().Count(Function(r) Not r.IsNewRow))
                   ' The input column uses FloatDP 2 and gives "12.00". The display column uses
                   ' DispDP 1 and gives "50.0".
                   Assert.Equal("12.00", BuildPanels.dgvScale(0).Rows(1).Cells(0).Value)
                   Assert.Equal("50.0", BuildPanels.dgvScale(0).Rows(1).Cells(1).Value)
                   Assert.Equal(pv1 + 33, find_cell_index(0, 1, 0))
                   Assert.Equal(pv1 + 1, find_cell_index(0, 1, 1))
                   Dim math1 = Ui.data_index("Math1 Scale")
                   ' Math 2's table starts at Math1 Scale + (17 - 16) * 2 = +2, so row 1 is +3,
                   ' and its input is 8 further on.
                   Assert.Equal(math1 + 8 + 3, find_cell_index(17, 1, 0))
                   Assert.Equal(math1 + 3, find_cell_index(17, 1, 1))
                   ActiveData2(Ui.data_index("Math DispDP") + 1).StrValue = "3"
                   ' Key 3 is below 8, so the display places are used for channel 16 + (3 Mod 8) \
                   ' 2 = 17.
                   Assert.Equal(CByte(3), get_DP_value(math1 + 3))
                   MVConfig.Visible = False
               End Sub)
    End Sub

    <Fact>
    Public Sub Tank_table_fills_or_refuses_an_overflow()
        Ui.Run(Sub()
                   Ui.configure_offline(0)
                   Dim pv1 = Ui.data_index("PV1 Scale")
                   ActiveData2(Ui.data_index("ScaleCount")).StrValue = "3"
                   ActiveData2(Ui.data_index("PV DispDP")).StrValue = "1"
                   ActiveData2(Ui.data_index("Diameter")).StrValue = "100"
                   ActiveData2(Ui.data_index("Length")).StrValue = "200"
                   ' The radius is 50 and the rows sit at levels 0, 50 and 100. Full is π·50²·200
                   ' = 1,570,796 cm³, or 1570.8 litres. At half height acos(0) = π/2 gives half of
                   ' that.
                   Assert.True(RHT_calc(True, 0))
                   ' 100 cm across, 200 cm long: 1570.8 litres full, half at half the height.
                   Assert.Equal("1570.8", ActiveData2(pv1 + 2).StrValue)
                   Assert.Equal("785.4", ActiveData2(pv1 + 1).StrValue)
                   Assert.Equal(50.0, CDbl(ActiveData2(pv1 + 33).StrValue))
                   ' Full would be π·500²·10000 cm³, about 7.85 million litres. That passes the
                   ' table's maximum, so nothing is written.
                   ActiveData2(Ui.data_index("Diameter")).StrValue = "1000"
                   ActiveData2(Ui.data_index("Length")).StrValue = "10000"
                   Assert.False(RHT_calc(True, 0))
                   Assert.Equal("1570.8", ActiveData2(pv1 + 2).StrValue)
                   MVConfig.Visible = False
               End Sub)
    End Sub

    <Fact>
    Public Sub Values_formatted_with_their_decimal_places()
        ' With 0 places, 12.6 rounds to "13".
        Assert.Equal("13", get_format_string(0, 12.6))
        Assert.Equal("3.14", get_format_string(2, 3.14159))
        ' A PD6080 mask is not a pulse meter, so DPP_DIAM_LEN gives three places.
        MeterTypeMask = PG.PD6080
        Assert.Equal("1.500", get_format_string(DP_PLACES.DPP_DIAM_LEN, 1.5))
    End Sub

End Class
