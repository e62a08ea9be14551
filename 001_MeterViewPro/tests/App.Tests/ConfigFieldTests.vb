''' <summary>
''' Editing the configuration fields: the display channel lists, decimal and feet/inch values.
''' </summary>
Public Class ConfigFieldTests

    <Fact>
    Public Sub Checked_display_channels_are_listed_once()
        Ui.Run(Sub()
                   Ui.configure_offline(0)
                   Dim list = Ui.data_index("SmallDisplay List")
                   ' The boxes are cleared first so that the list is built only from the clicks
                   ' that follow.
                   For box = 0 To 15
                       BuildPanels.chkSmallDispList(box).Checked = False
                   Next
                   ' Channels 2 and 3: the entry after them stays blank.
                   Ui.click(BuildPanels.chkSmallDispList(1))
                   Ui.click(BuildPanels.chkSmallDispList(2))
                   ' The list holds the zero-based numbers of the checked boxes in order: boxes 1
                   ' and 2 give "1" and "2", and the next slot reads "16".
                   Assert.Equal({"1", "2", "16"}, {ActiveData2(list).StrValue, ActiveData2(list + 1).StrValue, ActiveData2(list + 2).StrValue})
                   ' All sixteen.
                   For box = 0 To 15
                       If Not BuildPanels.chkSmallDispList(box).Checked Then Ui.click(BuildPanels.chkSmallDispList(box))
                   Next
                   ' With all sixteen boxes checked, the last of the sixteen slots holds box 15,
                   ' so no box was listed twice.
                   Assert.Equal("15", ActiveData2(list + 15).StrValue)
                   ' MVConfig is a default instance shared by every test, so it is hidden again
                   ' before the next test.
                   MVConfig.Visible = False
               End Sub)
    End Sub

    <Fact>
    Public Sub Decimal_entry_is_stored_as_its_register_value()
        Ui.Run(Sub()
                   Ui.configure_offline(0)
                   ' 0.3 s of poll time is register value 3, which the monitor's timer reads.
                   MVConfig.txtMBSPollTime.Text = "0.3"
                   ' The Leave handler is raised by name before the register is read, because the
                   ' test expects the value to be stored when the field is left.
                   StandInMeter.invoke(MVConfig, "txtMBSPollTime_Leave", EventArgs.Empty)
                   Assert.Equal("3", ActiveData2(Ui.data_index("Modbus Poll Time")).StrValue)
                   MVConfig.Visible = False
               End Sub)
    End Sub

    <Fact>
    Public Sub Negative_feet_and_inches_keep_their_sign()
        Ui.Run(Sub()
                   Ui.configure_offline(0)
                   Dim rate = Ui.data_index("PV Rate")
                   ' In the "ft,in,fract" form, -5.25 ft is 5 ft 3 in with no fraction, and the
                   ' sign goes on the feet.
                   Assert.Equal("-5,3,0", convert_decimal_to_feet("-5.25", rate))
                   Assert.Equal(-5.25F, CSng(convert_feet_to_decimal("-5,3,0", rate)))
                   ' At zero feet the number 0 alone cannot carry the sign, so the text keeps the
                   ' "-" before it; the reverse conversion gives -0.25 back.
                   Assert.Equal("-0,3,0", convert_decimal_to_feet("-0.25", rate))
                   Assert.Equal(-0.25F, CSng(convert_feet_to_decimal("-0,3,0", rate)))
                   MVConfig.Visible = False
               End Sub)
    End Sub

End Class
