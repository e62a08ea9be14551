''' <summary>
''' Excel export and import of scale tables (through the Excel stand-in), and the desktop shortcut.
''' </summary>
Public Class ExcelAndShortcutTests

    ''' <summary>
    ''' Values 0 to 2 fill PV 1's first column at pv1 + row, and values 3 to 5 fill its second
    ''' column, MAX_SCALECNT entries further on. Index 0 (PV 1) is then passed to init_scales.
    ''' </summary>
    Private Shared Sub set_pv1_table(ByVal values As String())
        Dim pv1 = Ui.data_index("PV1 Scale")
        For row = 0 To 2
            ActiveData2(pv1 + row).StrValue = values(row)
            ActiveData2(pv1 + MAX_SCALECNT + row).StrValue = values(row + 3)
        Next
        init_scales(0)
    End Sub

    ''' <summary>
    ''' PV 1 in a display format, with three points, exported, overwritten, then imported.
    ''' </summary>
    Private Shared Sub export_then_import(ByVal displayFormat As String, ByVal values As String())
        ' The workbook is deleted before export, so the import can only read what excel_out just
        ' wrote.
        Dim book = Ui.StartupFile("Meter Data/Filename {PD6080}.xlsx")
        IO.File.Delete(book)
        ActiveData2(Ui.data_index("PV Display Format")).StrValue = displayFormat
        ' The display format is applied before the table is set, so the export is made in that
        ' format.
        update_dec_feet_format()
        BuildPanels.chkPVEnable(0).Checked = True
        ' ScaleCount and both decimal-point settings are set in the data and in the combos alike.
        ' The export then carries three points with display DP 1 and float DP 2.
        ActiveData2(Ui.data_index("ScaleCount")).StrValue = "3"
        BuildPanels.cboScaleCount(0).SelectedIndex = 1
        BuildPanels.cboDispDP(0).SelectedIndex = 1
        BuildPanels.cboFloatDP(0).SelectedIndex = 2
        ActiveData2(Ui.data_index("PV DispDP")).StrValue = "1"
        ActiveData2(Ui.data_index("PV FloatDP")).StrValue = "2"
        set_pv1_table(values)
        Ui.answer_file_dialog(MVStartup.SaveFileDialog1, book)
        excel_out()
        Assert.Equal("Excel scale save complete", MVConfig.txtConfigStatus.Text)

        ' Overwriting the table with other numbers means the asserted values can only come back
        ' through excel_in.
        set_pv1_table({"1.0", "2.0", "3.0", "1.00", "2.00", "3.00"})
        ' DispDP is moved to 0 on purpose. The assertion that it is 1 after import shows the
        ' workbook restores it.
        BuildPanels.cboDispDP(0).SelectedIndex = 0
        Ui.answer_file_dialog(MVStartup.OpenFileDialog1, book)
        excel_in()
    End Sub

    <Fact>
    Public Sub Exported_scale_table_is_imported_back()
        Ui.Run(Sub()
                   Ui.configure_offline(0)
                   ' Three points are used: 0.0, 50.5 and 100.0 in the first column, and 4.00,
                   ' 12.25 and 20.00 in the second.
                   export_then_import("0", {"0.0", "50.5", "100.0", "4.00", "12.25", "20.00"})
                   Dim pv1 = Ui.data_index("PV1 Scale")
                   Assert.Equal({"0.0", "50.5", "100.0"}, {ActiveData2(pv1).StrValue, ActiveData2(pv1 + 1).StrValue, ActiveData2(pv1 + 2).StrValue})
                   ' The second column is read back at offset 32 from PV1 Scale.
                   Assert.Equal({"4.00", "12.25", "20.00"}, {ActiveData2(pv1 + 32).StrValue, ActiveData2(pv1 + 33).StrValue, ActiveData2(pv1 + 34).StrValue})
                   ' Row 1 of the panel grid must show the middle point's second-column value, so
                   ' the import updates the grid as well as the data.
                   Assert.Equal("12.25", BuildPanels.dgvScale(0).Rows(1).Cells(0).Value)
                   Assert.Equal(1, BuildPanels.cboDispDP(0).SelectedIndex)
                   Assert.Equal(2, BuildPanels.cboFloatDP(0).SelectedIndex)
                   MVConfig.Visible = False
               End Sub)
    End Sub

    <Fact>
    Public Sub Scale_table_in_feet_and_inches_is_imported_back()
        Ui.Run(Sub()
                   Ui.configure_offline(0)
                   ' With display format "1" (feet and inches), the middle point 5.5 is expected
                   ' to show as 5,6,0 in the grid's second cell, since 0.5 of a foot is 6 inches.
                   export_then_import("1", {"0.0", "5.5", "10.0", "4.00", "12.00", "20.00"})
                   Dim pv1 = Ui.data_index("PV1 Scale")
                   Assert.Equal({"0.0", "5.5", "10.0"}, {ActiveData2(pv1).StrValue, ActiveData2(pv1 + 1).StrValue, ActiveData2(pv1 + 2).StrValue})
                   Assert.Equal("5,6,0", BuildPanels.dgvScale(0).Rows(1).Cells(1).Value)
                   MVConfig.Visible = False
               End Sub)
    End Sub

    <Fact>
    Public Sub Workbook_of_another_layout_is_a_format_error()
        Ui.Run(Sub()
                   Ui.configure_offline(0)
                   Dim book = Ui.StartupFile("Meter Data/Other {PD6080}.xlsx")
                   ' The file holds only two tab-separated cell lines. excel_in must report a
                   ' format error instead of importing from it.
                   IO.File.WriteAllLines(book, {"cell" & vbTab & "7" & vbTab & "1" & vbTab & "PV 1", "cell" & vbTab & "8" & vbTab & "1" & vbTab & "Points"})
                   Ui.answer_file_dialog(MVStartup.OpenFileDialog1, book)
                   excel_in()
                   Assert.Equal("Excel file format error", MVConfig.txtConfigStatus.Text)
                   IO.File.Delete(book)
                   MVConfig.Visible = False
               End Sub)
    End Sub

    <Fact>
    Public Sub Start_writes_the_shortcut_only_when_the_icon_changes()
        Ui.Run(Sub()
                   ' The shortcut is looked for under this name in the desktop folder.
                   Dim shortcut = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), "Panel Meter Config.lnk")
                   IO.File.Delete(shortcut)
                   ' SVStartup.bin is deleted so the first load starts with no saved icon name;
                   ' that load must then write the shortcut and record PanelMeter.ico.
                   IO.File.Delete(Ui.StartupFile("SVStartup.bin"))
                   ' With the status window up the start-up does not stop at "Missing COM Port".
                   frmActStat.action_status("Starting", 0)
                   StandInMeter.invoke(MVStartup, "MVStartup_Load", EventArgs.Empty)
                   Assert.Contains("IconLocation=" & Application.StartupPath & "\PrivateLabel\PanelMeter.ico", IO.File.ReadAllLines(shortcut))
                   Assert.Equal("PanelMeter.ico", MVStartupState.LastIconName)
                   ' The shortcut is deleted and the form's closing handler is run. The second
                   ' load then starts from what the first one left, with the same icon name.
                   IO.File.Delete(shortcut)
                   StandInMeter.invoke(MVStartup, "MVStartup_FormClosing", Nothing)
                   frmActStat.action_status("Starting", 0)
                   StandInMeter.invoke(MVStartup, "MVStartup_Load", EventArgs.Empty)
                   ' The icon has not changed, so the second load must not write the shortcut
                   ' again.
                   Assert.False(IO.File.Exists(shortcut))
                   ' The comm timer is stopped so it does not keep running into later tests.
                   MVStartup.tmrCommService.Enabled = False
                   frmActStat.action_stat_close()
               End Sub)
    End Sub

End Class
