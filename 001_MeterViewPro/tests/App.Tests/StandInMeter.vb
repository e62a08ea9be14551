Imports System.Reflection

''' <summary>
''' Starts the stand-in meter (stubs/MeterSim) on a port of its own and starts the program on
''' that port, as a user does after choosing it in the Connection dialog: the start-up state file
''' names the port, and MVStartup's Load opens it and starts the comm service.
''' </summary>
Public Class StandInMeter
    Implements IDisposable

    Public Const Port As String = "/dev/ttyUSB_COM_TEST"
    Private ReadOnly meters As New List(Of Process)

    Public Sub New()
        start_meter(Port, "")
        Ui.Run(Sub()
                   IO.File.Delete(Ui.StartupFile("SVStartup.bin"))
                   AppInit()
                   MVStartupState.SerPort = Port
                   invoke(MVStartup, "MVStartup_FormClosing", Nothing)
                   invoke(MVStartup, "MVStartup_Load", EventArgs.Empty)
               End Sub)
    End Sub

    ''' <summary>
    ''' Another stand-in meter, e.g. one whose replies carry line noise.
    ''' </summary>
    Public Sub start_meter(ByVal portName As String, ByVal options As String)
        Dim info As New ProcessStartInfo("mono", """" & Ui.StartupFile("MeterSim.exe") & """ --port " & portName & " --model 6080 " & options) With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        Dim meter = Process.Start(info)
        meters.Add(meter)
        ' It says "meter ... on <port>" once its line is up.
        If Not If(meter.StandardOutput.ReadLine(), "").StartsWith("meter") Then Throw New InvalidOperationException("The stand-in meter did not start on " & portName)
    End Sub

    ''' <summary>
    ''' Ends the stand-in meter on that port, as an unplugged line does.
    ''' </summary>
    Public Sub stop_meter(ByVal portName As String)
        Dim gone = meters.Last(Function(m) m.StartInfo.Arguments.Contains(" --port " & portName & " "))
        gone.Kill()
        gone.WaitForExit()
        meters.Remove(gone)
    End Sub

    Public Shared Sub invoke(ByVal target As Object, ByVal handler As String, ByVal e As EventArgs)
        target.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(target, New Object() {Nothing, e})
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The program lets go of the line before the meter goes away.
        Ui.Run(Sub()
                   MVStartup.tmrCommService.Enabled = False
                   If SerialSupport.MeterPort.IsOpen Then SerialSupport.MeterPort.Close()
               End Sub)
        For Each meter In meters
            meter.Kill()
        Next
    End Sub
End Class
