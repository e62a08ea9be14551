Imports System.Reflection

''' <summary>
''' Start-up (AppInit) and the start-up state file that Exit writes.
''' </summary>
Public Class StartupTests

    <Fact>
    Public Sub AppInit_reads_meter_types_and_takes_first_run_defaults()
        Ui.Run(Sub()
                   ' Without a state file, AppInit takes its first-run defaults, so settings saved
                   ' by an earlier test cannot leak into this one.
                   IO.File.Delete(Ui.StartupFile("SVStartup.bin"))
                   AppInit()
                   Assert.Equal(New Object() {"PD6080", "PD6081", "PD6083", "PD6088", "PD6089"}, MVStartup.cboMeterType.Items.Cast(Of Object)().ToArray())
                   Assert.Equal(0, MVStartup.cboMeterType.SelectedIndex)
                   ' Address 246, baud index 5 and parity index 3 match MeterSim's defaults, which
                   ' in its tables mean 9600 baud and even parity.
                   Assert.Equal(CByte(246), MVStartupState.MeterAddr)
                   Assert.Equal(5, MVStartupState.BaudRate)
                   Assert.Equal(3, MVStartupState.Parity)
                   Assert.Equal("", MVStartupState.SerPort)
                   Assert.Equal("Panel Meter Config", MVPAppName)
               End Sub)
    End Sub

    <Fact>
    Public Sub Exit_state_is_read_back_by_the_next_start()
        Ui.Run(Sub()
                   IO.File.Delete(Ui.StartupFile("SVStartup.bin"))
                   AppInit()
                   ' These three values differ from the defaults, so each assertion below can pass
                   ' only if the value came back from the file.
                   set_cbo_index(MVStartup.cboMeterType, 3)
                   MVStartupState.MeterAddr = 17
                   MVStartupState.SerPort = "/dev/ttyS_COM7"
                   ' Exit and closing write the state with the same FilePut; closing does not End.
                   GetType(MVStartup).GetMethod("MVStartup_FormClosing", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(MVStartup, New Object() {Nothing, Nothing})
                   ' Overwriting the address in memory shows that the next AppInit takes 17 from
                   ' the file rather than keeping the value it finds.
                   MVStartupState.MeterAddr = 1
                   AppInit()
                   Assert.Equal(CByte(17), MVStartupState.MeterAddr)
                   Assert.Equal("/dev/ttyS_COM7", MVStartupState.SerPort)
                   Assert.Equal(3, MVStartup.cboMeterType.SelectedIndex)
                   ' Leaves no saved state behind for the next test.
                   IO.File.Delete(Ui.StartupFile("SVStartup.bin"))
               End Sub)
    End Sub

End Class
