''' <summary>
''' Default files and the meter type check.
''' </summary>
Public Class DefaultFileTests

    ''' <summary>
    ''' The type index is added to 30 to build the file name; for example, type 2 gives Meter
    ''' Data/Meter32__Default_file__.dft under the start-up folder.
    ''' </summary>
    Private Shared Function default_file(ByVal typeIndex As Integer) As String
        Return Ui.StartupFile("Meter Data/Meter" & (30 + typeIndex) & "__Default_file__.dft")
    End Function

    <Fact>
    Public Sub Save_defaults_then_load_defaults_gives_the_data_back()
        Ui.Run(Sub()
                   ' The original bytes are kept because Save Defaults overwrites this file. The
                   ' Finally block writes them back even if an assertion fails.
                   Dim shipped = IO.File.ReadAllBytes(default_file(2))
                   Try
                       Ui.configure_offline(2)
                       Dim delay = Ui.data_index("Xmit Delay")
                       ' The value is saved as 321 and then changed to 5 in memory, so reading 321
                       ' after Load Defaults proves it came from the file.
                       ActiveData2(delay).StrValue = "321"
                       MVConfig.SaveDefaultsToolStripMenuItem.PerformClick()
                       ActiveData2(delay).StrValue = "5"
                       MVConfig.LoadDefaultsToolStripMenuItem.PerformClick()
                       Assert.Equal("321", ActiveData2(delay).StrValue)
                       Assert.Equal("Meter default data loaded", MVConfig.txtConfigStatus.Text)
                   Finally
                       IO.File.WriteAllBytes(default_file(2), shipped)
                       MVConfig.Visible = False
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub Default_response_time_is_within_its_range()
        Ui.Run(Sub()
                   Ui.configure_offline(0)
                   ' Only Load Defaults fills the box here, so the 500.0 it shows comes from type
                   ' 0's default file.
                   MVConfig.LoadDefaultsToolStripMenuItem.PerformClick()
                   Dim box = MVConfig.txtMBSResponseTime
                   Assert.Equal("500.0", box.Text)
                   ' Its last digit typed again keeps it.
                   box.Select(4, 1)
                   ' The private KeyPress handler is called directly. With the final "0" selected,
                   ' typing "0" must replace it with the same digit and leave the text unchanged,
                   ' so a value at the range limit is not refused.
                   StandInMeter.invoke(MVConfig, "txtMBSResponseTime_KeyPress", New KeyPressEventArgs("0"c))
                   Assert.Equal("500.0", box.Text)
                   MVConfig.Visible = False
               End Sub)
    End Sub

    <Fact>
    Public Sub Default_file_of_another_type_is_refused()
        Ui.Run(Sub()
                   Dim shipped = IO.File.ReadAllBytes(default_file(1))
                   Try
                       Ui.configure_offline(1)
                       ' Type 0's default file is copied over type 1's, so the file loaded for
                       ' type 1 holds another meter's data.
                       IO.File.Copy(default_file(0), default_file(1), True)
                       MVConfig.LoadDefaultsToolStripMenuItem.PerformClick()
                       ' The check is called again after the load, and it must still report the
                       ' mismatch.
                       Assert.False(check_meter_type_from_file())
                       Assert.Equal("Error - Meter does not match selected meter type", MVConfig.txtConfigStatus.Text)
                   Finally
                       IO.File.WriteAllBytes(default_file(1), shipped)
                       MVConfig.Visible = False
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub Missing_default_file_gives_False_and_a_message()
        Ui.Run(Sub()
                   Ui.configure_offline(4)
                   ' The file is moved aside rather than deleted, so the Finally block can put the
                   ' shipped file back.
                   IO.File.Move(default_file(4), default_file(4) & ".away")
                   Try
                       ' read_deafult_file is called directly. It must return False and set the
                       ' status text, without anything being shown or raised.
                       Assert.False(read_deafult_file())
                       Assert.Equal("Error - Default file not found", MVConfig.txtConfigStatus.Text)
                   Finally
                       IO.File.Move(default_file(4) & ".away", default_file(4))
                       MVConfig.Visible = False
                   End Try
               End Sub)
    End Sub

End Class
