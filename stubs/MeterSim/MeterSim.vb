' Stand-in for the panel meter (PD6080 family) on the serial line. It makes a pseudo-terminal, links
' it under a port name that Mono's SerialPort lists and that holds "COM", and answers Modbus RTU
' read (03) and write (16) requests at its slave address from a bank of 16-bit registers. It
' answers only while the port is set to its speed, as a meter on a real line would.
'   mono MeterSim.exe [--port /dev/ttyUSB_COM1] [--address 246] [--baud 9600] [--parity even|odd|none|none2] [--model 6080] [--noise on]
' --noise on spoils the CRC of every reply, as line noise would.
Imports System.Runtime.InteropServices

Module MeterSim
    <DllImport("libc", SetLastError:=True)> Private Function posix_openpt(ByVal flags As Integer) As Integer
    End Function
    <DllImport("libc")> Private Function grantpt(ByVal fd As Integer) As Integer
    End Function
    <DllImport("libc")> Private Function unlockpt(ByVal fd As Integer) As Integer
    End Function
    <DllImport("libc")> Private Function ptsname(ByVal fd As Integer) As IntPtr
    End Function
    <DllImport("libc", EntryPoint:="open", SetLastError:=True)> Private Function open_file(ByVal path As String, ByVal flags As Integer) As Integer
    End Function
    <DllImport("libc", SetLastError:=True)> Private Function read(ByVal fd As Integer, ByVal buffer As Byte(), ByVal count As IntPtr) As IntPtr
    End Function
    <DllImport("libc", SetLastError:=True)> Private Function write(ByVal fd As Integer, ByVal buffer As Byte(), ByVal count As IntPtr) As IntPtr
    End Function
    <DllImport("libc")> Private Function tcgetattr(ByVal fd As Integer, ByVal termios As Byte()) As Integer
    End Function
    <DllImport("libc")> Private Function tcsetattr(ByVal fd As Integer, ByVal action As Integer, ByVal termios As Byte()) As Integer
    End Function
    <DllImport("libc")> Private Sub cfmakeraw(ByVal termios As Byte())
    End Sub
    <DllImport("libc")> Private Function cfgetospeed(ByVal termios As Byte()) As UInteger
    End Function
    <DllImport("libc", SetLastError:=True)> Private Function symlink(ByVal target As String, ByVal linkPath As String) As Integer
    End Function

    Private Const O_RDWR As Integer = 2, O_NOCTTY As Integer = &H100
    ' Baud index of the meter's register 133 (and the program's list): rate and termios code.
    Private ReadOnly BaudRates As Integer() = {300, 600, 1200, 2400, 4800, 9600, 19200}
    Private ReadOnly BaudCodes As UInteger() = {7, 8, 9, 11, 12, 13, 14}
    ' Parity index of register 135: 0 none/1 stop, 1 none/2 stops, 2 odd, 3 even.
    Private ReadOnly ParityNames As String() = {"none", "none2", "odd", "even"}

    Private ReadOnly Bank(65535) As UShort
    Private Address As Byte = 246
    Private BaudIndex As Integer = 5
    Private ParityIndex As Integer = 3
    Private Model As Integer = 6080
    Private Noise As Boolean = False
    Private ReadOnly Started As Date = Date.Now

    Sub Main(ByVal args As String())
        Dim portName As String = "/dev/ttyUSB_COM1"
        For i As Integer = 0 To args.Length - 2 Step 2
            Select Case args(i)
                Case "--port" : portName = args(i + 1)
                Case "--address" : Address = CByte(args(i + 1))
                Case "--baud" : BaudIndex = Array.IndexOf(BaudRates, CInt(args(i + 1)))
                Case "--parity" : ParityIndex = Array.IndexOf(ParityNames, args(i + 1))
                Case "--model" : Model = CInt(args(i + 1))
                Case "--noise" : Noise = args(i + 1) = "on"
            End Select
        Next
        If BaudIndex < 0 Or ParityIndex < 0 Then
            Console.Error.WriteLine("usage: MeterSim.exe [--port NAME] [--address 1..247] [--baud 300..19200] [--parity even|odd|none|none2] [--model 6080]")
            Environment.Exit(2)
        End If
        seed()

        Dim master As Integer = posix_openpt(O_RDWR Or O_NOCTTY)
        grantpt(master)
        unlockpt(master)
        Dim slavePath As String = Marshal.PtrToStringAnsi(ptsname(master))
        ' The meter's own hold on the line: the pseudo-terminal stays up while the program opens
        ' and closes its port.
        Dim slave As Integer = open_file(slavePath, O_RDWR Or O_NOCTTY)
        Dim termios(127) As Byte
        tcgetattr(slave, termios)
        cfmakeraw(termios)
        tcsetattr(slave, 0, termios)
        IO.File.Delete(portName)
        If symlink(slavePath, portName) <> 0 Then
            Console.Error.WriteLine("cannot link " & portName & " (errno " & Marshal.GetLastWin32Error() & ")")
            Environment.Exit(1)
        End If
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() IO.File.Delete(portName)
        Console.WriteLine("meter " & Model & " at address " & Address & " on " & portName & " (" & slavePath & ")")

        Dim received As New List(Of Byte)
        Dim chunk(255) As Byte
        Do
            Dim count As Integer = read(master, chunk, New IntPtr(chunk.Length)).ToInt32()
            If count <= 0 Then
                Threading.Thread.Sleep(10)
                Continue Do
            End If
            For i As Integer = 0 To count - 1
                received.Add(chunk(i))
            Next
            Dim reply As Byte() = take_frame(received, line_matches(slave))
            Do While reply IsNot Nothing
                If reply.Length > 0 Then write(master, reply, New IntPtr(reply.Length))
                reply = take_frame(received, line_matches(slave))
            Loop
        Loop
    End Sub

    ''' <summary>
    ''' Whether the program's port is at the meter's speed. (A pseudo-terminal keeps no parity
    ''' setting, so the parity of register 135 is only reported.)
    ''' </summary>
    Private Function line_matches(ByVal slave As Integer) As Boolean
        Dim termios(127) As Byte
        tcgetattr(slave, termios)
        Return cfgetospeed(termios) = BaudCodes(BaudIndex)
    End Function

    ''' <summary>
    ''' Takes one whole frame off the front of what was received. Returns Nothing while a frame is
    ''' still incomplete, an empty reply for a frame that gets none (bad CRC, another address, a
    ''' line at another speed), or the reply.
    ''' </summary>
    Private Function take_frame(ByVal received As List(Of Byte), ByVal lineOk As Boolean) As Byte()
        If received.Count < 8 Then Return Nothing
        Dim length As Integer
        Select Case received(1)
            Case 3 : length = 8
            Case 16 : length = 9 + received(6)
            Case Else
                received.RemoveAt(0)
                Return New Byte() {}
        End Select
        If received.Count < length Then Return Nothing
        Dim frame As Byte() = received.GetRange(0, length).ToArray()
        If crc16(frame, length - 2) <> (frame(length - 2) Or (CInt(frame(length - 1)) << 8)) Then
            ' Not a frame start: look for one a byte further on.
            received.RemoveAt(0)
            Return New Byte() {}
        End If
        received.RemoveRange(0, length)
        If frame(0) <> Address Or Not lineOk Then Return New Byte() {}
        Return answer(frame)
    End Function

    Private Function answer(ByVal frame As Byte()) As Byte()
        Dim start As Integer = (CInt(frame(2)) << 8) Or frame(3)
        Dim count As Integer = (CInt(frame(4)) << 8) Or frame(5)
        Dim reply As New List(Of Byte)

        If frame(1) = 3 Then
            update_live_values()
            reply.AddRange(New Byte() {Address, 3, CByte(count * 2)})
            For r As Integer = start To start + count - 1
                reply.Add(CByte(Bank(r) >> 8))
                reply.Add(CByte(Bank(r) And &HFF))
            Next
        Else
            For r As Integer = 0 To count - 1
                Bank(start + r) = CUShort((CInt(frame(7 + 2 * r)) << 8) Or frame(8 + 2 * r))
            Next
            reply.AddRange(frame.Take(6))
            command_written(start, count)
        End If
        Dim crc As Integer = crc16(reply.ToArray(), reply.Count) Xor If(Noise, &H5A5A, 0)
        reply.Add(CByte(crc And &HFF))
        reply.Add(CByte(crc >> 8))
        Return reply.ToArray()
    End Function

    ''' <summary>
    ''' The command registers: 9998 = FF00 takes the new speed and parity (registers 133 and 135)
    ''' after this reply, 9999 = FF00 returns the meter to its factory settings.
    ''' </summary>
    Private Sub command_written(ByVal start As Integer, ByVal count As Integer)
        If wire(9998) >= start And wire(9998) < start + count And Bank(wire(9998)) = &HFF00 Then
            BaudIndex = Bank(wire(133))
            ParityIndex = Bank(wire(135))
            Bank(wire(9998)) = 0
        End If
        If wire(9999) >= start And wire(9999) < start + count And Bank(wire(9999)) = &HFF00 Then seed()
    End Sub

    Private Function wire(ByVal register As Integer) As Integer
        Return register - 1
    End Function

    Private Sub set_float(ByVal register As Integer, ByVal value As Single)
        Dim bytes As Byte() = BitConverter.GetBytes(value)
        Bank(wire(register)) = CUShort((CInt(bytes(3)) << 8) Or bytes(2))
        Bank(wire(register) + 1) = CUShort((CInt(bytes(1)) << 8) Or bytes(0))
    End Sub

    Private Sub set_text(ByVal register As Integer, ByVal text As String)
        For i As Integer = 0 To text.Length - 1 Step 2
            Bank(wire(register) + i \ 2) = CUShort((AscW(text(i)) << 8) Or AscW((text & " ")(i + 1)))
        Next
    End Sub

    ''' <summary>
    ''' Factory settings: identification of the model, 8 relays and 8 digital I/O, all options,
    ''' no passwords, 16 PVs shown with 2 decimals (PV 15 in break, PV 16 disabled), serial
    ''' settings as the line is set.
    ''' </summary>
    Private Sub seed()
        Array.Clear(Bank, 0, Bank.Length)
        Bank(wire(93)) = &H100
        Bank(wire(94)) = &H88
        Bank(wire(95)) = 1 Or 2 Or 8 Or 16
        Bank(wire(96)) = 1
        Bank(wire(132)) = Address
        Bank(wire(133)) = CUShort(BaudIndex)
        Bank(wire(135)) = CUShort(ParityIndex)
        set_text(9901, "PD" & Model & "  ")
        set_text(9905, "10.0.1  ")
        set_text(9909, "SN" & Model & "0000000001")
        Bank(wire(9917)) = CUShort(Model)
        Bank(wire(9918)) = 2000
        Bank(wire(7153)) = 2
        Bank(wire(7154)) = 2
        For pv As Integer = 0 To 15
            Bank(wire(7265) + pv) = 2
            Bank(wire(7381) + pv) = If(pv = 15, 0US, 1US)
        Next
        Bank(wire(7679) + 14) = 1
        update_live_values()
    End Sub

    ''' <summary>
    ''' Readings move with time: each PV swings around its own level, the Math channels add them
    ''' up, and relay n is on while PV n is above 50 (high byte of register 3).
    ''' </summary>
    Private Sub update_live_values()
        Dim seconds As Double = (Date.Now - Started).TotalSeconds
        Dim relays As Integer = 0
        For pv As Integer = 0 To 15
            Dim value As Single = CSng(10 * (pv + 1) + 20 * Math.Sin(seconds / 5 + pv))
            set_float(7001 + 2 * pv, value)
            If pv < 8 And value > 50 Then relays = relays Or (1 << pv)
        Next
        For m As Integer = 0 To 3
            set_float(7097 + 2 * m, CSng(100 * (m + 1) + 10 * Math.Cos(seconds / 5 + m)))
        Next
        Bank(wire(3)) = CUShort(relays << 8)
    End Sub

    Private Function crc16(ByVal data As Byte(), ByVal length As Integer) As Integer
        Dim crc As Integer = &HFFFF
        For i As Integer = 0 To length - 1
            crc = crc Xor data(i)
            For b As Integer = 1 To 8
                crc = If((crc And 1) <> 0, (crc >> 1) Xor &HA001, crc >> 1)
            Next
        Next
        Return crc
    End Function

End Module
