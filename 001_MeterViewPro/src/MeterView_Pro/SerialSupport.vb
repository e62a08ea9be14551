' Serves as the serial connection dialog and as a Modbus RTU master that moves values between the
' ActiveData2 table and one meter. A read or write chain starts with start_req or send_data, whose
' setup functions group consecutive table entries into blocks that build_packet frames into
' DataOut. comm_service then advances the chain one tick at a time. rec_data collects and checks
' the reply, counters time the transmission, the reply wait and the retries, and each finished
' block leads to the next until SendStatus returns to SS_IDLE. SendStatus, the counters and the
' buffers are shared, so only one chain runs at a time, and init_serial must run before any
' traffic.
Namespace MeterView_Pro
''' <summary>
''' Being a Form, its Visible flag is also read by the engine: rec_data restarts the monitor timer,
''' and open_port shows its message box, only while this dialog is hidden.
''' </summary>
Public Class SerialSupport
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' DataIn, DataOut and DataToGo are allocated with this as their upper bound, so each holds 257
    ''' bytes. rec_data treats more than 254 pending or collected bytes as an overrun.
    ''' </summary>
    Public Const SER_BUF_SIZE As Integer = 256
    ''' <summary>
    ''' Seconds per comm_service call, as send_data_retry assumes when it divides byte and delay
    ''' times by this to get tick counts: a 0.15 s wait becomes 15 ticks.
    ''' </summary>
    Public Const COMM_SERVICE_TIMER As Double = 0.01
    ''' <summary>
    ''' build_packet loads this into MVPXmitRetryCount. Each transmission subtracts one, and
    ''' RETRY_OUT comes only once the count is zero, so a frame goes out at most three times in
    ''' total, not four.
    ''' </summary>
    Public Const REQ_RETRY_COUNT As Integer = 3

    Enum XR_FLAG
        XMIT_FLAG = -1
        REC_FLAG = 0
    End Enum

    ''' <summary>
    ''' The transaction state held in SendStatus. A read block goes from SS_IDLE to SS_WF_RESPONSE
    ''' to SS_RESP_COMPLETE, and a write block goes to SS_WF_ACK and then SS_ACK_COMPLETE. The RS_
    ''' values and the overrun value are set by rec_data, and comm_service resolves them either with
    ''' a resend or with SS_COMM_ERROR.
    ''' </summary>
    Enum SEND_STATUS
        SS_SUCCESS              'No Error
        SS_WF_RESPONSE          'Wait for response
        SS_WF_ACK               'Wait for ack
        SS_BUSY                 'Old way
        SS_BAD_LABEL            'Error for non send message start
        SS_BUILD_ERROR          'Message Build error, could not build packet for some reason
        SS_IDLE                 'Ready to initiate send request
        SS_SEND_REQ             'Message Build OK and ready to send
        SS_RESP_COMPLETE        'Message sent and Response received
        SS_ACK_COMPLETE         'Ack received
        SS_REC_TIMEOUT          'Rec timeout error state
        SS_CONTINUE_ERROR       'Using CONTINUE with invalid send status
        RS_RETURN_MODBUS_ERR    'Receive Modbus error - will cause meter comm error
        RS_RETURN_CRC_ERR       'Receice CRCError - will cause meter comm error
        SS_GET_METER_TYPE       'Used when determining what type of meter is connected
        SS_COMM_ERROR           'Meter Comm Error
        SS_COMM_OVERRUN_ERROR   'Meter Comm Overrun Error
        SS_READONLY_NO_SEND     'Not sent because item is read only
    End Enum

    ''' <summary>
    ''' Result of send_data_retry: NONE when nothing went out this tick, SENT after a transmission,
    ''' RETRY_OUT once the retry budget is spent.
    ''' </summary>
    Enum SEND_RESULT
        NONE
        SENT
        RETRY_OUT
    End Enum

    Enum REC_STATUS
        S_REC_NO_ERR
        S_REC_TIMEOUT
        S_REC_DATA_IN
    End Enum
    'COMM ERROR FLAGS
    Enum COMM_ERROR
        ''' <summary>
        ''' Each value is a separate bit ORed into CommError, so several can stack: a CRC reply
        ''' error that runs out of retries sets CRC_ERROR and CONTINUE_ERROR, giving 33.
        ''' build_packet clears the field at the start of each block.
        ''' </summary>
        NONE = 0
        CONTINUE_ERROR = 1
        BUILD_ERROR = 2
        BAD_LABEL = 4
        TIMEOUT = 8
        MODBUS_ERROR = 16
        CRC_ERROR = 32
        PORT_ERROR = 64
    End Enum

    ''' <summary>
    ''' The single port used for all meter traffic. build_packet opens it on demand, and the setup
    ''' functions close it at the end of a chain unless the monitor is visible.
    ''' </summary>
    Public MeterPort As New IO.Ports.SerialPort
    ''' <summary>
    ''' Two 256-entry lookup tables filled by init_serial and indexed by CalcCRC. CRCHi supplies the
    ''' value XORed into the high half, and CRCLo supplies the new low half.
    ''' </summary>
    Public CRCHi() As Byte
    Public CRCLo() As Byte
    ''' <summary>
    ''' Outgoing frame built by build_packet; send_data_retry writes it unchanged on each attempt.
    ''' </summary>
    Public DataOut() As Byte
    ''' <summary>
    ''' Register payload assembled by setup_send_block, two bytes per register with the low byte
    ''' first, in the order build_packet expects before it swaps each pair.
    ''' </summary>
    Public DataToGo() As Byte
    Public CommServSpeedup As Byte
    ''' <summary>
    ''' Reply bytes collected by rec_data, beginning with the byte that matched TargetMeterID.
    ''' place_rec_data reads values from index 3 onward.
    ''' </summary>
    Public DataIn() As Byte
    ''' <summary>
    ''' Transmissions left for the current frame. comm_service keeps calling send_data_retry while
    ''' this is non-zero.
    ''' </summary>
    Public MVPXmitRetryCount As Byte
    ''' <summary>
    ''' Number of bytes in DataOut, the two CRC bytes included.
    ''' </summary>
    Private XmitCount As Byte
    ''' <summary>
    ''' Request length plus expected reply length in bytes. send_data_retry multiplies it by the
    ''' byte time to size the reply wait.
    ''' </summary>
    Private TotalXmitCount As Byte
    ''' <summary>
    ''' Address the current frame was sent to. rec_data discards any first byte that differs from
    ''' it.
    ''' </summary>
    Private TargetMeterID As Byte
    ''' <summary>
    ''' Ticks left before a silent line counts as a receive timeout. rec_data counts it down on
    ''' every waiting call and acts only when it is exactly zero on a call that brought no bytes.
    ''' </summary>
    Public RecInterCharTO As Integer
    ''' <summary>
    ''' Ticks left for the reply. comm_service counts it down to zero and holds it there, which lets
    ''' its timeout branches run again on each tick until the resend fires.
    ''' </summary>
    Public WFMeterResponse As Integer
    ''' <summary>
    ''' Ticks until the next transmission. send_data_retry transmits only on a tick where this reads
    ''' 1, and comm_service decrements it after dispatching.
    ''' </summary>
    Public MVPXmitDelay As Integer
    ''' <summary>
    ''' Lowered to WFMeterResponse when a chain ends, if that value is smaller.
    ''' </summary>
    Public MonXD As Integer
    ''' <summary>
    ''' Ticks per byte, rounded down and plus one: at 9600 baud a byte takes about 1.04 ms, which is
    ''' 0.10 tick, giving 1.
    ''' </summary>
    Public ByteTime As Integer

    ''' <summary>
    ''' DataSize is the reply length without its CRC once a read completes. RecPos is the next free
    ''' slot in DataIn and so also the count of bytes collected.
    ''' </summary>
    Public DataSize, RecPos As Short
    ''' <summary>
    ''' LastSendStatus keeps the state before an error, so comm_service can return to it after a
    ''' successful resend.
    ''' </summary>
    Public SendStatus, LastSendStatus As SEND_STATUS
    ''' <summary>
    ''' When AnyMeterType is set, setup_req_block skips only the RegMapRev check; the MeterTypeMask
    ''' check still applies. start_req clears BlockArray.
    ''' </summary>
    Public AnyMeterType, BlockArray As Boolean
    ''' <summary>
    ''' Table entries still to handle in the current chain. Each setup call subtracts the entries it
    ''' consumed, skipped ones included, and zero ends the chain.
    ''' </summary>
    Public TotalARReqCount As UShort
    ''' <summary>
    ''' ActiveData2 index of the next entry to handle. The setup functions leave it on the first
    ''' entry of the next block.
    ''' </summary>
    Public ARIndex As Integer
    Public BlockARStart, NextBlockARStart As UShort
    ''' <summary>
    ''' BlockStartReg is the one-based register of the block's first entry; build_packet subtracts
    ''' one for the wire address. BlockRegCount is the register count, two per 32-bit value.
    ''' </summary>
    Public BlockStartReg, BlockRegCount As UShort
    ''' <summary>
    ''' Meter transmit delay in milliseconds. send_data_retry divides it by 1000 and adds it to the
    ''' reply wait.
    ''' </summary>
    Public LastXmitDelay As Single
    ''' <summary>
    ''' Function codes placed in DataOut(1); WRITE_DATA10 holds 16, which is 10 in hex.
    ''' </summary>
    Public Const REQ_DATA3 = 3
    Public Const REQ_DATA4 = 4
    Public Const WRITE_DATA6 = 6
    Public Const WRITE_DATA10 = 16
    ''' <summary>
    ''' Bit set of COMM_ERROR values. The wait loops in check_meter_connection and test_port end as
    ''' soon as it is non-zero.
    ''' </summary>
    Public CommError As Integer
    Dim testb As Boolean
    Dim testi As Integer

    ''' <summary>
    ''' One tick of the protocol engine. It reads the port, counts WFMeterResponse down, takes
    ''' exactly one action chosen by SendStatus, and finally counts MVPXmitDelay down. Because the
    ''' delay is decremented after dispatch, a frame built by start_req (delay 3) goes out on the
    ''' third following call. A frame built by continue_req_xmit inside this method goes out on the
    ''' second, because the same call already decrements it.
    ''' </summary>
    Public Sub comm_service()
        Dim tmpstr, tmptwo As String

        ' Must come first: it may move SendStatus to a complete, error or timeout state that the
        ' chain below then handles in this same tick.
        rec_data()

        testb = MVMonitor.tmrMonTimer2.Enabled
        testi = MVMonitor.tmrMonTimer2.Interval

        ' Stops at zero rather than going negative, so the timeout branches below see zero on
        ' every later tick until send_data_retry reloads it.
        If WFMeterResponse > 0 Then
            WFMeterResponse = WFMeterResponse - 1
        End If

        If SendStatus = SEND_STATUS.SS_RESP_COMPLETE Then
            ' A finished read block: the transmit delay is cleared, and continue_req_xmit queues
            ' the next block or returns SS_IDLE when no entries remain.
            MVPXmitDelay = 0
            continue_req_xmit()
        ElseIf SendStatus = SEND_STATUS.SS_ACK_COMPLETE Then
            MVPXmitDelay = 0
            continue_send_xmit()

        ElseIf SendStatus = SEND_STATUS.SS_WF_RESPONSE And WFMeterResponse = 0 Then 'Wait for Response timeout
            ' The reply wait has expired. send_data_retry transmits only once MVPXmitDelay has
            ' counted down to 1, and it was set ten ticks beyond the reply wait. This branch
            ' therefore runs and logs on each of about ten ticks, getting NONE, before the resend
            ' goes out.
            tmpstr = "WF_RESP Timeout"
            tmptwo = ""
            write_com_log_string(tmpstr, tmptwo)
            ' RETRY_OUT is final: SendStatus becomes SS_COMM_ERROR and stays there. start_req and
            ' send_data then refuse new work with SS_BUSY until a caller resets the status to
            ' SS_IDLE, as check_meter_connection and test_port do.
            If send_data_retry() = SEND_RESULT.RETRY_OUT Then
                SendStatus = SEND_STATUS.SS_COMM_ERROR
                CommError = CommError Or COMM_ERROR.TIMEOUT
                tmpstr = "WF_RESP Timeout"
                tmptwo = "ERROR"
                write_com_log_string(tmpstr, tmptwo)
            End If
        ElseIf SendStatus = SEND_STATUS.SS_WF_ACK And WFMeterResponse = 0 Then 'Wait for Ack timeout
            ' The same retry scheme as the reply wait, applied to a write whose acknowledgement
            ' did not arrive.
            tmpstr = "WF_ACK Timeout"
            tmptwo = ""
            write_com_log_string(tmpstr, tmptwo)
            If send_data_retry() = SEND_RESULT.RETRY_OUT Then
                SendStatus = SEND_STATUS.SS_COMM_ERROR
                CommError = CommError Or COMM_ERROR.TIMEOUT
                tmpstr = "WF_ACK Timeout"
                tmptwo = "ERROR"
                write_com_log_string(tmpstr, tmptwo)
            End If
        ElseIf SendStatus = SEND_STATUS.SS_CONTINUE_ERROR Then
            ' The continue, build, label and receive-timeout states get no retry. Each becomes
            ' SS_COMM_ERROR with its own CommError bit on the first tick it is seen.
            MVConfig.txtConfigStatus.Text = "** Meter Comm Error - 'Continue'"
            SendStatus = SEND_STATUS.SS_COMM_ERROR
            CommError = CommError Or COMM_ERROR.CONTINUE_ERROR
            tmpstr = "Continue "
            tmptwo = "ERROR"
            write_com_log_string(tmpstr, tmptwo)
        ElseIf SendStatus = SEND_STATUS.SS_BUILD_ERROR Then
            MVConfig.txtConfigStatus.Text = "** Meter Comm Error - 'Packet Build'"
            SendStatus = SEND_STATUS.SS_COMM_ERROR
            CommError = CommError Or COMM_ERROR.BUILD_ERROR
            tmpstr = "Build"
            tmptwo = "ERROR"
            write_com_log_string(tmpstr, tmptwo)
        ElseIf SendStatus = SEND_STATUS.SS_BAD_LABEL Then
            MVConfig.txtConfigStatus.Text = "** Meter Comm Error - 'Bad Label'"
            SendStatus = SEND_STATUS.SS_COMM_ERROR
            CommError = CommError Or COMM_ERROR.BAD_LABEL
            tmpstr = "Label"
            tmptwo = "ERROR"
            write_com_log_string(tmpstr, tmptwo)
        ElseIf SendStatus = SEND_STATUS.SS_REC_TIMEOUT Then
            MVConfig.txtConfigStatus.Text = "** Meter Comm Error - 'Receive Timeout'"
            SendStatus = SEND_STATUS.SS_COMM_ERROR
            CommError = CommError Or COMM_ERROR.TIMEOUT
            tmpstr = "REC Timeout"
            tmptwo = "ERROR"
            write_com_log_string(tmpstr, tmptwo)
        ElseIf SendStatus = SEND_STATUS.RS_RETURN_CRC_ERR Then
            ' A reply with a bad CRC is resent like a timeout. Any result short of RETRY_OUT
            ' restores the saved wait state, including NONE when the delay has not run out yet,
            ' and the resend then happens from the waiting branches once MVPXmitDelay reaches 1.
            tmpstr = "CRC"
            tmptwo = ""
            write_com_log_string(tmpstr, tmptwo)
            If send_data_retry() = SEND_RESULT.RETRY_OUT Then
                MVConfig.txtConfigStatus.Text = "** Meter Comm Error - 'Receive CRC Error'"
                SendStatus = SEND_STATUS.SS_COMM_ERROR
                CommError = CommError Or COMM_ERROR.CRC_ERROR
                CommError = CommError Or COMM_ERROR.CONTINUE_ERROR
                tmpstr = "CRC"
                tmptwo = "ERROR"
                write_com_log_string(tmpstr, tmptwo)
            Else
                SendStatus = LastSendStatus 'return to send status before CRC receive error
            End If
        ElseIf SendStatus = SEND_STATUS.RS_RETURN_MODBUS_ERR Then
            ' An exception reply, whose function byte has bit 0x80 set, is handled like a CRC
            ' error: it is resent while retries remain and otherwise ends in MODBUS_ERROR.
            tmpstr = "Response"
            tmptwo = ""
            write_com_log_string(tmpstr, tmptwo)
            If send_data_retry() = SEND_RESULT.RETRY_OUT Then
                MVConfig.txtConfigStatus.Text = "** Meter Comm Error - 'Response Error'"
                SendStatus = SEND_STATUS.SS_COMM_ERROR
                CommError = CommError Or COMM_ERROR.MODBUS_ERROR
                tmpstr = "Response"
                tmptwo = "ERROR"
                write_com_log_string(tmpstr, tmptwo)
            Else
                SendStatus = LastSendStatus 'return to send status before the error reply
            End If
        ElseIf SendStatus = SEND_STATUS.SS_COMM_OVERRUN_ERROR Then
            ' Set by rec_data on a port exception or too many bytes, after it reset RecPos. If
            ' rec_data closed the port, send_data_retry skips the write but still spends a retry,
            ' so this path ends in PORT_ERROR unless the port is reopened.
            tmpstr = "Port Overrun"
            tmptwo = ""
            write_com_log_string(tmpstr, tmptwo)
            If send_data_retry() = SEND_RESULT.RETRY_OUT Then
                MVConfig.txtConfigStatus.Text = "** Meter Comm Error - 'Overrun'"
                SendStatus = SEND_STATUS.SS_COMM_ERROR
                CommError = CommError Or COMM_ERROR.PORT_ERROR
                tmpstr = "Port Overrun"
                tmptwo = "ERROR"
                write_com_log_string(tmpstr, tmptwo)
            Else
                SendStatus = LastSendStatus 'return to send status before overrun error
            End If
        ElseIf MVPXmitRetryCount > 0 Then
            ' Reached while waiting with time left, and in any state not listed above. This is
            ' where the first transmission of each frame happens, since send_data_retry writes
            ' only on the tick MVPXmitDelay reads 1.
            send_data_retry()
        End If

        ' Zero stays zero, so a frame is not sent again until build_packet or send_data_retry
        ' reloads the delay.
        If MVPXmitDelay > 0 Then
            MVPXmitDelay = MVPXmitDelay - 1
        End If


        ' An unrelated countdown kept on the same tick.
        If MVPFactDefsCmd > 0 Then MVPFactDefsCmd = MVPFactDefsCmd - 1

    End Sub
    ''' <summary>
    ''' Transmits DataOut when MVPXmitDelay has counted down to exactly 1, then recomputes every
    ''' wait counter from the baud rate and frame sizes. The retry counter drops only on such ticks,
    ''' so callers may invoke this on every tick. It returns NONE on other ticks and RETRY_OUT only
    ''' when no retries remain.
    ''' </summary>
    Public Function send_data_retry() As Byte
        Dim j As Integer
        Dim LocByteTime As Single
        Dim SerByteTime As Single


        send_data_retry = SEND_RESULT.NONE
        If MVPXmitRetryCount <> 0 Then
            If MVPXmitDelay = 1 Then    'Transmit delay has timed out
                If MeterPort.IsOpen Then
                    write_com_log(DataOut, "Xmit ", XmitCount)
                    Try
                        ' Clears the first eleven reply bytes and the receive position, then
                        ' discards pending input, so bytes left over from an earlier attempt are
                        ' not counted toward this reply.
                        For j = 0 To 10
                            DataIn(j) = 0
                        Next
                        RecPos = 0
                        MeterPort.DiscardInBuffer()
                        MeterPort.Write(DataOut, 0, XmitCount)
                    Catch eIO As Exception
                        frmActStat.action_status("Error - PC serial port is closed", 0)
                        MeterConnected = False
                        ComPortReady = False
                        ' The failed write counts as an attempt, so the retries run out as with no reply.
                    End Try
                End If
                ' Seconds per byte at ten bits per character: 10 / 9600 is about 1.04 ms.
                ' SerByteTime below is 20 of these, about 20.8 ms at that rate.
                LocByteTime = (10.0 / Me.MeterPort.BaudRate)
                SerByteTime = LocByteTime * 20.0  'Allow for response time of 20 bytes
                Me.ByteTime = CInt(LocByteTime / SerialSupport.COMM_SERVICE_TIMER) + 1
                ' The reply wait in ticks covers the request and reply bytes, the meter's transmit
                ' delay, 20 byte times and a fixed 0.1 s. Example at 9600 baud, reading two
                ' registers with a 10 ms delay: TotalXmitCount 17 gives (17 × 0.00104 + 0.010 +
                ' 0.0208 + 0.1) / 0.01 ≈ 14.85. CInt makes that 15, so WFMeterResponse is 16.
                LocByteTime = ((Me.TotalXmitCount * LocByteTime + (Me.LastXmitDelay / 1000.0) + SerByteTime + 0.1) / SerialSupport.COMM_SERVICE_TIMER)
                Me.WFMeterResponse = CInt(LocByteTime) + 1
                ' The silence limit is the reply wait plus three byte times: 16 + 3 × 1 = 19 in
                ' the example.
                Me.RecInterCharTO = Me.WFMeterResponse + (3 * Me.ByteTime)

                ' Holds the next resend until ten ticks after the reply wait runs out, 26 in the
                ' example. comm_service's timeout branches depend on this gap.
                Me.MVPXmitDelay = Me.WFMeterResponse + 10
                ' Spent even when the port was closed and nothing was written.
                Me.MVPXmitRetryCount -= 1
                send_data_retry = SEND_RESULT.SENT
            End If
        Else
            send_data_retry = SEND_RESULT.RETRY_OUT
        End If
    End Function
    ''' <summary>
    ''' Called at the top of every comm_service tick. It moves whatever the port holds into DataIn,
    ''' aligned on the target address, then checks whether a complete read reply or write
    ''' acknowledgement is present. If the CRC matches, it sets SS_RESP_COMPLETE, after storing
    ''' values with place_rec_data, or SS_ACK_COMPLETE. Port faults, overflow, silence, bad CRCs and
    ''' exception replies become status values for comm_service, with the previous status saved in
    ''' LastSendStatus.
    ''' </summary>
    Public Sub rec_data()
        Dim BytCount As Integer
        Dim RecBytCount As Integer
        Dim i As Integer
        Dim CB, RB As UShort
        ' Local staging buffer of 257 bytes. The 254-byte check below keeps Read inside it.
        Dim DataInB(SER_BUF_SIZE) As Byte

        If Me.MeterPort.IsOpen Then
            Try
                BytCount = Me.MeterPort.BytesToRead
            Catch eSer As Exception
                frmActStat.action_status("ERROR - Serial port exception", 0)
                LastSendStatus = SendStatus
                SendStatus = SEND_STATUS.SS_COMM_OVERRUN_ERROR
                Me.RecPos = 0
                ' A port that fails here (its adapter unplugged, say) fails a discard too: it is
                ' closed, and build_packet opens it again for the next request.
                Me.MeterPort.Close()
                Exit Sub
            End Try

            If BytCount <> 0 Then
                ' Any incoming byte pushes the monitor's scan timer back: turning it off and on
                ' restarts its countdown at 1000 ms. This happens only while a scan runs in the
                ' visible monitor, the monitor is not mid-update, and neither this dialog nor the
                ' custom monitor is shown.
                If (Not MVCustomMon.Visible) And (Not Me.Visible) And MVMonitor.ScanStart And MVMonitor.Visible And Not MVMonitor.UpdateBusy Then
                    MVMonitor.tmrMonTimer2.Enabled = False
                    MVMonitor.tmrMonTimer2.Interval = 1000
                    MVMonitor.tmrMonTimer2.Enabled = True
                End If
            End If

            ' More than 254 waiting bytes count as an overrun before anything is read, which also
            ' keeps Read within DataInB.
            If BytCount > (SER_BUF_SIZE - 2) Then
                frmActStat.action_status("ERROR - Serial port overrun", 0)
                LastSendStatus = SendStatus
                SendStatus = SEND_STATUS.SS_COMM_OVERRUN_ERROR
                Me.RecPos = 0
                Me.MeterPort.DiscardInBuffer()
                Exit Sub
            End If

            If BytCount <> 0 Then
                Try
                    RecBytCount = Me.MeterPort.Read(DataInB, 0, BytCount)
                Catch eSer As Exception
                    frmActStat.action_status("ERROR - Serial port exception" & vbCrLf & eSer.Message, 0)
                    LastSendStatus = SendStatus
                    SendStatus = SEND_STATUS.SS_COMM_OVERRUN_ERROR
                    Me.RecPos = 0
                    Me.MeterPort.Close()
                    Exit Sub
                End Try

                ' Each byte is stored at RecPos before the address check. A first byte that is not
                ' TargetMeterID leaves RecPos at 0, so the next byte overwrites it, and leading
                ' noise is dropped until the address appears.
                For i = 0 To RecBytCount - 1
                    Me.DataIn(Me.RecPos) = DataInB(i)

                    If Me.RecPos = 0 And DataInB(i) <> Me.TargetMeterID Then
                        Me.RecPos = 0           'Ignore next                 
                    Else
                        Me.RecPos += 1

                        ' The same overrun limit applies to a frame assembled across several
                        ' ticks.
                        If Me.RecPos > (SER_BUF_SIZE - 2) Then
                            frmActStat.action_status("ERROR - Serial port overrun", 0)
                            LastSendStatus = SendStatus
                            SendStatus = SEND_STATUS.SS_COMM_OVERRUN_ERROR
                            Me.RecPos = 0
                            Me.MeterPort.DiscardInBuffer()
                            Exit Sub
                        End If
                    End If

                Next

                ' Arriving bytes extend the reply wait to at least 10 ticks: 4 becomes 14, while
                ' 12 is left alone.
                If Me.WFMeterResponse < 10 Then Me.WFMeterResponse += 10

                write_com_log(Me.DataIn, "Rec  ", Me.RecPos)

            Else
                'No byte count
                If Me.RecInterCharTO = 0 And ((SendStatus = SEND_STATUS.SS_WF_ACK) Or (SendStatus = SEND_STATUS.SS_WF_RESPONSE)) Then
                    ' Fires only on a tick with no new bytes while RecInterCharTO is exactly zero.
                    LastSendStatus = SendStatus
                    SendStatus = SEND_STATUS.SS_REC_TIMEOUT
                End If
            End If

            ' Decremented on every waiting tick, whether or not bytes arrived, so incoming data
            ' does not extend this limit.
            If (SendStatus = SEND_STATUS.SS_WF_RESPONSE) Or (SendStatus = SEND_STATUS.SS_WF_ACK) Then
                Me.RecInterCharTO -= 1
            End If

            ' A read reply is complete when RecPos equals its byte count plus five (address,
            ' function, count byte and two CRC bytes). Two registers give a count of 4 and a
            ' 9-byte frame. Shorter frames simply wait for more bytes on later ticks.
            If (SendStatus = SEND_STATUS.SS_WF_RESPONSE) Then
                If Me.RecPos > 2 Then
                    If Me.RecPos = Me.DataIn(2) + 5 Then
                        ' The received CRC is the last two bytes, high byte first, matching the
                        ' order build_packet sends and the value CalcCRC returns over the
                        ' preceding bytes.
                        CB = Me.DataIn(Me.RecPos - 2)
                        CB <<= 8
                        CB += Me.DataIn(Me.RecPos - 1)
                        RB = CalcCRC(Me.DataIn, Me.RecPos - 2)
                        If RB = CB Then
                            ' Bit 0x80 of the function byte marks an exception reply.
                            If (Me.DataIn(1) And &H80) Then
                                LastSendStatus = SendStatus
                                SendStatus = SEND_STATUS.RS_RETURN_MODBUS_ERR
                            Else
                                Me.DataSize = Me.RecPos - 2
                                Me.RecPos = 0
                                ' Values are stored only for function codes below 6, that is reads
                                ' 3 and 4. Otherwise SendStatus stays SS_WF_RESPONSE with RecPos
                                ' already reset.
                                If Me.DataIn(1) < 6 Then
                                    Me.place_rec_data()
                                    LastSendStatus = SendStatus
                                    SendStatus = SEND_STATUS.SS_RESP_COMPLETE
                                End If
                            End If
                        Else
                            LastSendStatus = SendStatus
                            SendStatus = SEND_STATUS.RS_RETURN_CRC_ERR
                        End If
                    End If
                End If
            ElseIf (SendStatus = SEND_STATUS.SS_WF_ACK) Then
                ' A write acknowledgement is checked once at least eight bytes are in: address,
                ' function, start register, register count and CRC.
                If Me.RecPos > 7 Then
                    CB = Me.DataIn(Me.RecPos - 2)
                    CB <<= 8
                    CB += Me.DataIn(Me.RecPos - 1)
                    RB = CalcCRC(Me.DataIn, Me.RecPos - 2)
                    If RB = CB Then
                        If (Me.DataIn(1) And &H80) Then
                            LastSendStatus = SendStatus
                            SendStatus = SEND_STATUS.RS_RETURN_MODBUS_ERR
                        Else
                            LastSendStatus = SendStatus 'Save case used in a seperate SEND_STATUS (SS_COMM_OVERRUN_ERROR)
                            SendStatus = SEND_STATUS.SS_ACK_COMPLETE
                        End If
                    Else
                        LastSendStatus = SendStatus
                        SendStatus = SEND_STATUS.RS_RETURN_CRC_ERR
                    End If
                End If
            Else
                ' Outside a wait, collected bytes are dropped on each tick. This also clears
                ' RecPos after an acknowledgement, which the branch above leaves set.
                Me.RecPos = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores a completed read reply into ActiveData2. It finds the first readable entry whose
    ''' Register equals BlockStartReg, as possibly remapped by the request code. It then walks the
    ''' entries in table order, taking 2 or 4 bytes per entry according to its DataFormat, until the
    ''' reply's byte count is used up. Write-only entries are stepped over without consuming bytes.
    ''' </summary>
    Sub place_rec_data()
        Dim RawData(4) As Byte
        Dim DataItemOffset As Short
        Dim SourceOffset As Short
        For DataItemOffset = 0 To TotalDataRegisters
            If ActiveData2(DataItemOffset).Register = BlockStartReg And ActiveData2(DataItemOffset).ReadWrite <> READ_WRITE.RW_WRITEONLY Then
                Exit For
            End If
        Next
        Dim TotalNumRegs As Short
        SourceOffset = 2
        ' TotalNumRegs holds a byte count, not a register count: a two-register reply puts 4 here,
        ' which is consumed as 2 + 2 or as 4 by one 32-bit value.
        TotalNumRegs = DataIn(SourceOffset)
        SourceOffset += 1
        ' The loop ends only when the count reaches exactly zero, so the DataFormat sizes of the
        ' entries walked must add up to the reply's byte count.
        Do While TotalNumRegs <> 0
            If ActiveData2(DataItemOffset).ReadWrite <> READ_WRITE.RW_WRITEONLY Then
                Dim TempDataIndex1 As Short
                Dim TempVar16 As UShort
                Dim TempVar32 As UInteger
                TempDataIndex1 = get_data_array_index("Relay Multi Source")
                If DataItemOffset = TempDataIndex1 Then
                    TempDataIndex1 = DataItemOffset
                End If
                ' While the monitor is visible, a read starting at one of the relay blocks (302,
                ' then every 9 registers up to 365) sets the index to that relay's named SP entry.
                ' This runs on every pass of the loop, not only the first.
                If MVMonitor.Visible Then
                    If BlockStartReg = 302 Then
                        DataItemOffset = get_data_array_index("Relay 1 SP")
                    ElseIf BlockStartReg = 311 Then
                        DataItemOffset = get_data_array_index("Relay 2 SP")
                    ElseIf BlockStartReg = 320 Then
                        DataItemOffset = get_data_array_index("Relay 3 SP")
                    ElseIf BlockStartReg = 329 Then
                        DataItemOffset = get_data_array_index("Relay 4 SP")
                    ElseIf BlockStartReg = 338 Then
                        DataItemOffset = get_data_array_index("Relay 5 SP")
                    ElseIf BlockStartReg = 347 Then
                        DataItemOffset = get_data_array_index("Relay 6 SP")
                    ElseIf BlockStartReg = 356 Then
                        DataItemOffset = get_data_array_index("Relay 7 SP")
                    ElseIf BlockStartReg = 365 Then
                        DataItemOffset = get_data_array_index("Relay 8 SP")
                    End If
                End If
                Select Case ActiveData2(DataItemOffset).DataFormat
                    Case DATA_TYPES.DT_UINT
                        ' Register bytes arrive high byte first: 01 2C gives 300.
                        TempVar16 = DataIn(SourceOffset)
                        TempVar16 <<= 8
                        TempVar16 += DataIn(SourceOffset + 1)
                        ActiveData2(DataItemOffset).StrValue = TempVar16
                        ' Reading the option register rebuilds MeterOption from the five listed
                        ' option bits only; any other bits in the register are not carried over.
                        If DataItemOffset = get_data_array_index("MeterOption") Then
                            MeterOption = 0
                            If TempVar16 And METER_OP_AOUT Then MeterOption = MeterOption Or METER_OP_AOUT
                            If TempVar16 And METER_OP_F4 Then MeterOption = MeterOption Or METER_OP_F4
                            If TempVar16 And METER_OP_GTNONRST Then MeterOption = MeterOption Or METER_OP_GTNONRST
                            If TempVar16 And METER_OP_AOUT_CH2 Then MeterOption = MeterOption Or METER_OP_AOUT_CH2
                            If TempVar16 And METER_OP_AOUT_CH3 Then MeterOption = MeterOption Or METER_OP_AOUT_CH3
                        ElseIf DataItemOffset = get_data_array_index("MeterModelRes") Then
                            ' Integer division by 256 takes the high byte: 0x0A03 gives 10.
                            RegMapRev = get_reg_map_ID(TempVar16 \ 256)
                        ElseIf DataItemOffset = get_data_array_index("IntFmwrRev_1") Then
                            IntSfwrRev = TempVar16
                        End If
                        SourceOffset += 2
                        TotalNumRegs -= 2
                    Case DATA_TYPES.DT_INT
                        ' BitConverter reads the low byte first here, so the two wire bytes are
                        ' swapped into RawData: FF FE gives -2.
                        RawData(0) = DataIn(SourceOffset + 1)
                        RawData(1) = DataIn(SourceOffset)
                        ActiveData2(DataItemOffset).StrValue = BitConverter.ToInt16(RawData, 0)
                        SourceOffset += 2
                        TotalNumRegs -= 2
                    Case DATA_TYPES.DT_BOOL, DATA_TYPES.DT_BYTE
                        ' Only the low byte of the register is kept for BOOL and BYTE entries.
                        TempVar16 = DataIn(SourceOffset + 1)
                        ActiveData2(DataItemOffset).StrValue = TempVar16
                        SourceOffset += 2
                        TotalNumRegs -= 2
                    Case DATA_TYPES.DT_ULONG
                        ' Four bytes, most significant first: 00 01 00 00 gives 65536.
                        TempVar32 = DataIn(SourceOffset)
                        TempVar32 = (TempVar32 << 8) + DataIn(SourceOffset + 1)
                        TempVar32 = (TempVar32 << 8) + DataIn(SourceOffset + 2)
                        TempVar32 = (TempVar32 << 8) + DataIn(SourceOffset + 3)
                        ActiveData2(DataItemOffset).StrValue = TempVar32
                        SourceOffset += 4
                        TotalNumRegs -= 4
                    Case DATA_TYPES.DT_LONG
                        ' The bytes are reversed into RawData for BitConverter, as for DT_INT.
                        RawData(0) = DataIn(SourceOffset + 3)
                        RawData(1) = DataIn(SourceOffset + 2)
                        RawData(2) = DataIn(SourceOffset + 1)
                        RawData(3) = DataIn(SourceOffset)
                        ActiveData2(DataItemOffset).StrValue = BitConverter.ToInt32(RawData, 0)
                        SourceOffset += 4
                        TotalNumRegs -= 4
                    Case DATA_TYPES.DT_FLOAT
                        ' A float uses the same reversal, so the meter sends it most significant
                        ' byte first: 3F 80 00 00 reads as 1.
                        RawData(0) = DataIn(SourceOffset + 3)
                        RawData(1) = DataIn(SourceOffset + 2)
                        RawData(2) = DataIn(SourceOffset + 1)
                        RawData(3) = DataIn(SourceOffset)
                        ActiveData2(DataItemOffset).StrValue = CStr(BitConverter.ToSingle(RawData, 0))
                        SourceOffset += 4
                        TotalNumRegs -= 4
                    Case DATA_TYPES.DT_STRING
                        Dim TempChr As Char
                        ' Each register holds two characters, high byte first. NUL bytes become
                        ' spaces, so the text keeps its width.
                        TempChr = Chr(DataIn(SourceOffset))
                        If TempChr = Chr(0) Then
                            TempChr = " "
                        End If
                        ActiveData2(DataItemOffset).StrValue = CStr(TempChr)
                        TempChr = Chr(DataIn(SourceOffset + 1))
                        If TempChr = Chr(0) Then
                            TempChr = " "
                        End If
                        ActiveData2(DataItemOffset).StrValue = ActiveData2(DataItemOffset).StrValue & CStr(TempChr)
                        SourceOffset += 2
                        TotalNumRegs -= 2
                    Case DATA_TYPES.DT_CHAR
                        Dim Cval As Byte
                        ' A character register carries its character in the low byte; NUL becomes
                        ' a space.
                        Cval = DataIn(SourceOffset + 1)
                        If Cval = CByte(0) Then Cval = CByte(32)  'Space
                        ActiveData2(DataItemOffset).StrValue = CStr(Chr(Cval))
                        SourceOffset += 2
                        TotalNumRegs -= 2
                    Case Else
                End Select
            End If
            ' Advances for skipped write-only entries too.
            DataItemOffset += 1
        Loop
    End Sub
    ''' <summary>
    ''' Begins a read chain of ReqCount table entries starting at ParLabel, or at index 0 for
    ''' "FIRST_LABEL". When not idle it returns SS_BUSY, and for an unknown label SS_BAD_LABEL,
    ''' without touching SendStatus, so neither result reaches comm_service. Otherwise it returns
    ''' the new SendStatus: SS_WF_RESPONSE for a queued frame, SS_BUILD_ERROR, SS_RESP_COMPLETE for
    ''' a block answered locally, or SS_IDLE for a count of zero.
    ''' </summary>
    Public Function start_req(ByVal ReqCount As Short, ByRef ParLabel As String) As SEND_STATUS
        'If word is not FIRST_LABEL is assume that request is for an array write
        'ARIndex is set to both FIRST_LABEL and the label index
        'First make sure that no transmit is busy
        Dim j As Integer
        If (SendStatus <> SEND_STATUS.SS_IDLE) Then
            start_req = SEND_STATUS.SS_BUSY
            Exit Function
        End If
        'Start new request, first set array request count
        Me.BlockArray = False
        Me.TotalARReqCount = ReqCount
        If Me.TotalARReqCount <> 0 Then
            'Check for the req type
            If ParLabel = "FIRST_LABEL" Then
                Me.ARIndex = 0
            Else
                Me.ARIndex = get_data_array_index(ParLabel)
                If Me.ARIndex = -1 Then
                    start_req = SEND_STATUS.SS_BAD_LABEL
                    Exit Function
                End If
            End If
        End If
        'Start the transmit process
        SendStatus = setup_req_block()

        ' Some blocks are answered locally. Setting SS_RESP_COMPLETE without building a frame
        ' makes comm_service's next tick move on to the following block. This covers register 54
        ' (&H36) while ManualState is "0", and analog output blocks whose option Meter_Options
        ' reports absent.
        If SendStatus = SEND_STATUS.SS_SEND_REQ Then
            j = get_data_array_index("ManualState")
            'Check for the following simulatio cases
            If (BlockStartReg = &H36) And (ActiveData2(j).StrValue = "0") Then
                SendStatus = SEND_STATUS.SS_RESP_COMPLETE
            ElseIf ((BlockStartReg = 402) Or (BlockStartReg = 408) Or (BlockStartReg = 412)) And (Not Meter_Options(METER_OP_AOUT)) Then
                SendStatus = SEND_STATUS.SS_RESP_COMPLETE
            ElseIf ((BlockStartReg = 422) Or (BlockStartReg = 426) Or (BlockStartReg = 430)) And (Not Meter_Options(METER_OP_AOUT_CH2)) Then
                SendStatus = SEND_STATUS.SS_RESP_COMPLETE
            ElseIf ((BlockStartReg = 423) Or (BlockStartReg = 432) Or (BlockStartReg = 436)) And (Not Meter_Options(METER_OP_AOUT_CH3)) Then
                SendStatus = SEND_STATUS.SS_RESP_COMPLETE
            Else
                If BlockStartReg = &HC9 Then 'To support backward comp look at RegMapRev for Batch IDs
                    If (RegMapRev And RM.RM_40) = 0 Then 'If no BID then use input regs that do not have BID
                        BlockStartReg = 152
                    End If
                ElseIf BlockStartReg = &HCD Then
                    If (RegMapRev And RM.RM_40) = 0 Then 'If no BID then use input regs that do not have BID
                        BlockStartReg = 155
                    End If
                End If
                ' The remap above changes BlockStartReg itself, so place_rec_data later looks for
                ' an entry whose Register is the remapped value.
                If build_packet(CurrentMeterAddr, REQ_DATA3, BlockStartReg, DataToGo, BlockRegCount) Then
                    Me.SendStatus = SEND_STATUS.SS_WF_RESPONSE
                Else
                    Me.SendStatus = SEND_STATUS.SS_BUILD_ERROR
                End If
                ' Reset so the reply is assembled from DataIn(0).
                Me.RecPos = 0
            End If
        End If

        start_req = SendStatus

    End Function

    ''' <summary>
    ''' Called by comm_service after SS_RESP_COMPLETE. It sets up and queues the next read block
    ''' with the same local-answer and register-remap rules as start_req. In any other state it
    ''' returns SS_CONTINUE_ERROR without changing SendStatus.
    ''' </summary>
    Public Function continue_req_xmit()
        Dim j As Integer

        If Me.SendStatus <> SEND_STATUS.SS_RESP_COMPLETE Then
            Return SEND_STATUS.SS_CONTINUE_ERROR
        End If
        'Start the transmit process
        SendStatus = setup_req_block()
        If SendStatus = SEND_STATUS.SS_SEND_REQ Then
            'Check for the following simulatio cases
            j = get_data_array_index("ManualState")
            If (BlockStartReg = &H36) And (ActiveData2(j).StrValue = "0") Then
                SendStatus = SEND_STATUS.SS_RESP_COMPLETE
            ElseIf ((BlockStartReg = 402) Or (BlockStartReg = 408) Or (BlockStartReg = 412)) And (Not Meter_Options(METER_OP_AOUT)) Then
                SendStatus = SEND_STATUS.SS_RESP_COMPLETE
            ElseIf ((BlockStartReg = 422) Or (BlockStartReg = 426) Or (BlockStartReg = 430)) And (Not Meter_Options(METER_OP_AOUT_CH2)) Then
                SendStatus = SEND_STATUS.SS_RESP_COMPLETE
            ElseIf ((BlockStartReg = 423) Or (BlockStartReg = 432) Or (BlockStartReg = 436)) And (Not Meter_Options(METER_OP_AOUT_CH3)) Then
                SendStatus = SEND_STATUS.SS_RESP_COMPLETE
            Else
                If BlockStartReg = &HC9 Then 'To support backward comp look at RegMapRev for Batch IDs
                    If (RegMapRev And RM.RM_40) = 0 Then 'If no BID then use input regs that do not have BID
                        BlockStartReg = 152
                    End If
                ElseIf BlockStartReg = &HCD Then
                    If (RegMapRev And RM.RM_40) = 0 Then 'If no BID then use input regs that do not have BID
                        BlockStartReg = 155
                    End If
                End If
                If build_packet(CurrentMeterAddr, REQ_DATA3, BlockStartReg, DataToGo, BlockRegCount) Then
                    Me.SendStatus = SEND_STATUS.SS_WF_RESPONSE
                Else
                    Me.SendStatus = SEND_STATUS.SS_BUILD_ERROR
                End If
                Me.RecPos = 0
            End If
        End If

        Return SendStatus
    End Function

    ''' <summary>
    ''' Groups entries from ARIndex into one read block of at most 16 entries. An entry joins while
    ''' it matches the first entry's size class and its Register directly follows the previous one.
    ''' A write-only or excluded entry ends the block and is skipped. A size change ends it with
    ''' ARIndex left on that entry to start the next block. Example: UINT at 100, INT at 101 and
    ''' FLOAT at 102 with count 3 give a 2-register block at 100, with 1 entry left.
    ''' </summary>
    Public Function setup_req_block() As SEND_STATUS
        Dim BlockIndex As Short

        Dim LastDataType As DATA_TYPES
        Dim TempDataIndex As Short
        Dim DataItemFrame As Integer

        If Me.TotalARReqCount <> 0 Then
            ' Records where this block begins in the table.
            StartDataIndex = Me.ARIndex
            Me.BlockStartReg = ActiveData2(Me.ARIndex).Register
            BlockIndex = 0
            Me.BlockRegCount = 0
            LastDataType = ActiveData2(Me.ARIndex).DataFormat
            ' The upper bound is evaluated once, so the loop visits at most 16 entries. Next also
            ' advances ARIndex, which is why each early exit that has consumed the current entry
            ' adds one itself.
            For Me.ARIndex = Me.ARIndex To (Me.ARIndex + 15)
                'Check for multi (composite) source write
                TempDataIndex = get_data_array_index("Multi Source Write")
                If TempDataIndex = Me.ARIndex Then
                    TempDataIndex = Me.ARIndex
                End If
                'Checks complete
                DataItemFrame = get_data_frame_from_array_index(Me.ARIndex)
                ' A write-only entry counts as handled in BlockIndex but is not read, and the
                ' block ends in front of it.
                If ActiveData2(Me.ARIndex).ReadWrite = READ_WRITE.RW_WRITEONLY Then
                    Me.ARIndex += 1
                    BlockIndex += 1
                    Exit For    'Do not sent WO data
                ElseIf (((RegMapRev And ActiveTemplate2(DataItemFrame).RegMap) = 0) And (Not AnyMeterType)) _
                    Or ((ActiveTemplate2(DataItemFrame).PrintGroup And MeterTypeMask) = 0) Then
                    ' An entry excluded by this meter's register map or type mask is blanked, so
                    ' no stale text remains, then skipped like a write-only entry.
                    ActiveData2(Me.ARIndex).StrValue = ""
                    Me.ARIndex += 1
                    BlockIndex += 1
                    Exit For    'Do not sent data from this type of meter
                Else
                    ' Sizes are compared with the first entry's type. 32-bit values add two
                    ' registers and expect the next Register to be two higher.
                    Select Case LastDataType
                        Case DATA_TYPES.DT_ULONG, DATA_TYPES.DT_LONG
                            If (ActiveData2(Me.ARIndex).DataFormat = DATA_TYPES.DT_ULONG) Or (ActiveData2(Me.ARIndex).DataFormat = DATA_TYPES.DT_LONG) Then
                                BlockRegCount += 2
                                BlockIndex += 1
                                If ActiveData2(Me.ARIndex).Register + 2 = ActiveData2(Me.ARIndex + 1).Register Then
                                    '-->Stay in for loop if next register is sequential
                                Else
                                    Me.ARIndex += 1
                                    Exit For
                                End If
                            Else
                                Exit For
                            End If
                        Case DATA_TYPES.DT_FLOAT
                            If ActiveData2(Me.ARIndex).DataFormat = DATA_TYPES.DT_FLOAT Then
                                BlockRegCount += 2
                                BlockIndex += 1
                                If ActiveData2(Me.ARIndex).Register + 2 = ActiveData2(Me.ARIndex + 1).Register Then
                                    '-->Stay in for loop if next register is sequential
                                Else
                                    Me.ARIndex += 1
                                    Exit For
                                End If
                            Else
                                Exit For
                            End If
                        ' CHAR and STRING entries count one register each, without checking the
                        ' next entry's type.
                        Case DATA_TYPES.DT_CHAR, DATA_TYPES.DT_STRING
                            BlockRegCount += 1
                            BlockIndex += 1
                            If ActiveData2(Me.ARIndex).Register + 1 = ActiveData2(Me.ARIndex + 1).Register Then
                                '-->Stay in for loop, next register is sequential
                            Else
                                Me.ARIndex += 1
                                Exit For
                            End If
                        Case Else 'Assume DATA_TYPE.DT_INT
                            If (ActiveData2(Me.ARIndex).DataFormat = DATA_TYPES.DT_BOOL) Or (ActiveData2(Me.ARIndex).DataFormat = DATA_TYPES.DT_BYTE) Or (ActiveData2(Me.ARIndex).DataFormat = DATA_TYPES.DT_INT) Or (ActiveData2(Me.ARIndex).DataFormat = DATA_TYPES.DT_UINT) Then
                                BlockRegCount += 1
                                BlockIndex += 1
                                If ActiveData2(Me.ARIndex).Register + 1 = ActiveData2(Me.ARIndex + 1).Register Then
                                    '-->Stay in for loop, next register is sequential
                                Else
                                    Me.ARIndex += 1
                                    Exit For
                                End If
                            Else
                                Exit For
                            End If
                    End Select
                    ' Reaching the requested count ends the block even when the next register
                    ' would follow on.
                    If Me.TotalARReqCount = BlockIndex Then
                        Exit For
                    End If
                End If
            Next
            ' Skipped entries are subtracted too, so the chain still ends after ReqCount entries.
            Me.TotalARReqCount -= BlockIndex
            ' A block made only of skipped entries yields SS_RESP_COMPLETE, so the caller moves on
            ' without a transmission.
            If Me.BlockRegCount <> 0 Then
                Return SEND_STATUS.SS_SEND_REQ
            Else
                Return SEND_STATUS.SS_RESP_COMPLETE
            End If
        Else
            ' End of chain: the port is closed unless the monitor is visible.
            If MeterPort.IsOpen And Not MVMonitor.Visible Then MeterPort.Close()
            If Me.WFMeterResponse < Me.MonXD Then Me.MonXD = Me.WFMeterResponse
            Return SEND_STATUS.SS_IDLE
        End If
    End Function

    ''' <summary>
    ''' Write counterpart of start_req. ParLabel may be a table name, "FIRST_LABEL" for index 0, or
    ''' "$I:" followed by a table index. Blocks are framed with function 16 and acknowledged locally
    ''' in the same cases as reads. Registers 146 and 149 are always acknowledged locally, and
    ''' registers 337 to 371 when MVUtilities.RelayCount is below 8.
    ''' </summary>
    Public Function send_data(ByVal ReqCount As Short, ByRef ParLabel As String) As SEND_STATUS
        'If word is not FIRST_LABEL is assume that request is for an array write
        'ARIndex is set to both FIRST_LABEL and the label index
        'First make sure that no transmit is busy
        Dim j As Integer
        If (SendStatus <> SEND_STATUS.SS_IDLE) Then
            Return SEND_STATUS.SS_BUSY
        End If
        'Start new request, first set array request count
        Me.TotalARReqCount = ReqCount
        If Me.TotalARReqCount <> 0 Then
            'Check for the req type
            If InStr(ParLabel, "$I:") = 0 Then

                If ParLabel = "FIRST_LABEL" Then
                    Me.ARIndex = 0
                Else
                    Me.ARIndex = get_data_array_index(ParLabel)
                    If Me.ARIndex = -1 Then
                        Return SEND_STATUS.SS_BAD_LABEL
                    End If
                End If
            Else
                ' The index is read from the fourth character on, e.g. "$I:25" starts at entry 25,
                ' so the prefix must open the label.
                Me.ARIndex = CInt(Mid(ParLabel, 4))
            End If
        End If
        'Start the transmit process
        SendStatus = setup_send_block()
        If SendStatus = SEND_STATUS.SS_SEND_REQ Then
            'Check for the following simulatio cases
            j = get_data_array_index("ManualState")
            ' Register 52 (&H34) joins 54 here: while ManualState is "0", writes to either are
            ' acknowledged without sending.
            If ((BlockStartReg = &H34) Or (BlockStartReg = &H36)) And (ActiveData2(j).StrValue = "0") Then
                SendStatus = SEND_STATUS.SS_ACK_COMPLETE
            ElseIf (BlockStartReg = 146) Or (BlockStartReg = 149) Then
                SendStatus = SEND_STATUS.SS_ACK_COMPLETE
            ElseIf ((BlockStartReg = 402) Or (BlockStartReg = 408) Or (BlockStartReg = 412)) And (Not Meter_Options(METER_OP_AOUT)) Then
                SendStatus = SEND_STATUS.SS_ACK_COMPLETE
            ElseIf ((BlockStartReg = 422) Or (BlockStartReg = 426) Or (BlockStartReg = 430)) And (Not Meter_Options(METER_OP_AOUT_CH2)) Then
                SendStatus = SEND_STATUS.SS_ACK_COMPLETE
            ElseIf ((BlockStartReg = 423) Or (BlockStartReg = 432) Or (BlockStartReg = 436)) And (Not Meter_Options(METER_OP_AOUT_CH3)) Then
                SendStatus = SEND_STATUS.SS_ACK_COMPLETE
            ElseIf (BlockStartReg >= 337) And (BlockStartReg <= 371) And (MVUtilities.RelayCount < 8) Then
                SendStatus = SEND_STATUS.SS_ACK_COMPLETE
            Else
                If BlockStartReg = &HC9 Then 'To support backward comp look at RegMapRev for Batch IDs
                    If (RegMapRev And RM.RM_40) = 0 Then 'If no BID then use input regs that do not have BID
                        BlockStartReg = 152
                    End If
                ElseIf BlockStartReg = &HCD Then
                    If (RegMapRev And RM.RM_40) = 0 Then 'If no BID then use input regs that do not have BID
                        BlockStartReg = 155
                    End If
                End If
                If build_packet(CurrentMeterAddr, WRITE_DATA10, BlockStartReg, DataToGo, BlockRegCount) Then
                    Me.SendStatus = SEND_STATUS.SS_WF_ACK
                Else
                    Me.SendStatus = SEND_STATUS.SS_BUILD_ERROR
                End If
                Me.RecPos = 0
            End If
        End If

        Return SendStatus
    End Function
    ''' <summary>
    ''' Called by comm_service after SS_ACK_COMPLETE to fill and queue the next write block. In any
    ''' other state it returns SS_CONTINUE_ERROR without changing SendStatus.
    ''' </summary>
    Public Function continue_send_xmit()
        Dim j As Integer

        If Me.SendStatus <> SEND_STATUS.SS_ACK_COMPLETE Then
            Return SEND_STATUS.SS_CONTINUE_ERROR
        End If
        SendStatus = setup_send_block()

        If SendStatus = SEND_STATUS.SS_SEND_REQ Then
            'Check for the following simulation cases
            j = get_data_array_index("ManualState")
            If ((BlockStartReg = &H34) Or (BlockStartReg = &H36)) And (ActiveData2(j).StrValue = "0") Then
                SendStatus = SEND_STATUS.SS_ACK_COMPLETE
            ElseIf (BlockStartReg = 146) Or (BlockStartReg = 149) Then
                SendStatus = SEND_STATUS.SS_ACK_COMPLETE
            ElseIf ((BlockStartReg = 402) Or (BlockStartReg = 408) Or (BlockStartReg = 412)) And (Not Meter_Options(METER_OP_AOUT)) Then
                SendStatus = SEND_STATUS.SS_ACK_COMPLETE
            ElseIf ((BlockStartReg = 422) Or (BlockStartReg = 426) Or (BlockStartReg = 430)) And (Not Meter_Options(METER_OP_AOUT_CH2)) Then
                SendStatus = SEND_STATUS.SS_ACK_COMPLETE
            ElseIf ((BlockStartReg = 423) Or (BlockStartReg = 432) Or (BlockStartReg = 436)) And (Not Meter_Options(METER_OP_AOUT_CH3)) Then
                SendStatus = SEND_STATUS.SS_ACK_COMPLETE
            ElseIf (BlockStartReg >= 337) And (BlockStartReg <= 371) And (MVUtilities.RelayCount < 8) Then
                SendStatus = SEND_STATUS.SS_ACK_COMPLETE
            Else
                If BlockStartReg = &HC9 Then 'To support backward comp look at RegMapRev for Batch IDs
                    If (RegMapRev And RM.RM_40) = 0 Then 'If no BID then use input regs that do not have BID
                        BlockStartReg = 152
                    End If
                ElseIf BlockStartReg = &HCD Then
                    If (RegMapRev And RM.RM_40) = 0 Then 'If no BID then use input regs that do not have BID
                        BlockStartReg = 155
                    End If
                End If
                If build_packet(CurrentMeterAddr, WRITE_DATA10, BlockStartReg, DataToGo, BlockRegCount) Then
                    Me.SendStatus = SEND_STATUS.SS_WF_ACK
                Else
                    Me.SendStatus = SEND_STATUS.SS_BUILD_ERROR
                End If
                Me.RecPos = 0
            End If
        End If
        Return SendStatus
    End Function
    ''' <summary>
    ''' Works like setup_req_block but writes each entry's value into DataToGo as the entry is
    ''' added. The requested count is checked before an entry is taken, and read-only entries are
    ''' the ones skipped. Entries in print group PG.BYPASS pass the register map check, AnyMeterType
    ''' is not consulted, and FLOAT may share a block with ULONG and LONG.
    ''' </summary>
    Public Function setup_send_block() As SEND_STATUS
        Dim BlockIndex As Short
        Dim LastDataType As DATA_TYPES
        Dim TempDataIndex, DataItemFrame, DataItemIndex, SourceItemIndex As Integer
        Dim BlockByteIndex, DataInc As Short
        Dim RawData(4) As Byte

        If Me.TotalARReqCount <> 0 Then
            StartDataIndex = Me.ARIndex
            Me.BlockStartReg = ActiveData2(Me.ARIndex).Register
            BlockByteIndex = 0
            BlockIndex = 0
            Me.BlockRegCount = 0
            LastDataType = ActiveData2(Me.ARIndex).DataFormat
            For Me.ARIndex = Me.ARIndex To (Me.ARIndex + 15)
                'Check for multi (composite) source write
                DataInc = get_data_array_index("Modbus Slave Reg")
                If DataInc = Me.ARIndex Then
                    DataInc = Me.ARIndex
                End If
                ' Before the eight composite entries are sent, each is copied from its Relay Multi Source entry.
                If ActiveData2(Me.ARIndex).Name = "Multi Source Write:0" Then
                    DataItemIndex = get_data_array_index("Multi Source Write")
                    SourceItemIndex = get_data_array_index("Relay Multi Source")
                    For TempDataIndex = 0 To 7
                        ActiveData2(DataItemIndex + TempDataIndex).StrValue = ActiveData2(SourceItemIndex + TempDataIndex).StrValue
                    Next
                End If
                'Checks complete
                If Me.TotalARReqCount = BlockIndex Then
                    Exit For
                End If
                DataItemFrame = get_data_frame_from_array_index(Me.ARIndex)
                If ActiveData2(Me.ARIndex).ReadWrite = READ_WRITE.RW_READONLY _
                    Or ((RegMapRev And ActiveTemplate2(DataItemFrame).RegMap) = 0 And Not (ActiveTemplate2(DataItemFrame).PrintGroup = PG.BYPASS)) _
                    Or ((ActiveTemplate2(DataItemFrame).PrintGroup And MeterTypeMask) = 0) Then
                    Me.ARIndex += 1
                    BlockIndex += 1
                    Exit For    'Do not sent R0 data or data from this type of meter
                Else
                    Select Case LastDataType
                        Case DATA_TYPES.DT_ULONG, DATA_TYPES.DT_LONG, DATA_TYPES.DT_FLOAT
                            If (ActiveData2(Me.ARIndex).DataFormat = DATA_TYPES.DT_ULONG) Or (ActiveData2(Me.ARIndex).DataFormat = DATA_TYPES.DT_LONG) Or (ActiveData2(Me.ARIndex).DataFormat = DATA_TYPES.DT_FLOAT) Then
                                If ActiveData2(Me.ARIndex).DataFormat = DATA_TYPES.DT_ULONG Then
                                    RawData = BitConverter.GetBytes(CUInt(ActiveData2(Me.ARIndex).StrValue))
                                ElseIf ActiveData2(Me.ARIndex).DataFormat = DATA_TYPES.DT_LONG Then
                                    RawData = BitConverter.GetBytes(CInt(ActiveData2(Me.ARIndex).StrValue))
                                ElseIf ActiveData2(Me.ARIndex).DataFormat = DATA_TYPES.DT_FLOAT Then
                                    RawData = BitConverter.GetBytes(CSng(ActiveData2(Me.ARIndex).StrValue))
                                End If
                                ' 32-bit values end up most significant byte first once
                                ' build_packet swaps the pairs: 0x12345678 gives GetBytes 78 56 34
                                ' 12, DataToGo 34 12 78 56, and wire bytes 12 34 56 78.
                                DataToGo(BlockByteIndex) = RawData(2)
                                DataToGo(BlockByteIndex + 1) = RawData(3)
                                DataToGo(BlockByteIndex + 2) = RawData(0)
                                DataToGo(BlockByteIndex + 3) = RawData(1)
                                BlockByteIndex += 4
                                BlockRegCount += 2
                                BlockIndex += 1
                                If ActiveData2(Me.ARIndex).Register + 2 = ActiveData2(Me.ARIndex + 1).Register Then
                                    '-->Stay in 'For' loop if next register is sequential
                                Else
                                    Me.ARIndex += 1
                                    Exit For
                                End If
                            Else
                                Exit For
                            End If
                        Case DATA_TYPES.DT_CHAR
                            If ActiveData2(Me.ARIndex).DataFormat = DATA_TYPES.DT_CHAR Then
                                ' CHAR entries from PV Units through 24 entries past Math Tags go
                                ' through translate_EU by character code; others use CByte on the
                                ' first character. After build_packet's swap, the byte lands in
                                ' the low half of the register.
                                If Me.ARIndex >= get_data_array_index("PV Units") And Me.ARIndex <= (get_data_array_index("Math Tags") + 24) Then
                                    DataToGo(BlockByteIndex) = translate_EU(CByte(Asc(ActiveData2(Me.ARIndex).StrValue.Substring(0, 1))))
                                Else
                                    DataToGo(BlockByteIndex) = CByte(ActiveData2(Me.ARIndex).StrValue.Substring(0, 1))
                                End If
                                DataToGo(BlockByteIndex + 1) = 0
                                BlockByteIndex += 2
                                BlockRegCount += 1
                                BlockIndex += 1
                                If ActiveData2(Me.ARIndex).Register + 1 = ActiveData2(Me.ARIndex + 1).Register Then
                                    '-->Stay in for loop if next register is sequential
                                Else
                                    Me.ARIndex += 1
                                    Exit For
                                End If
                            Else
                                Exit For
                            End If
                        Case Else 'Assume DATA_TYPE.DT_INT
                            If (ActiveData2(Me.ARIndex).DataFormat = DATA_TYPES.DT_BOOL) Or (ActiveData2(Me.ARIndex).DataFormat = DATA_TYPES.DT_BYTE) Or (ActiveData2(Me.ARIndex).DataFormat = DATA_TYPES.DT_INT) Or (ActiveData2(Me.ARIndex).DataFormat = DATA_TYPES.DT_UINT) Then
                                ' A BOOL or BYTE goes out as 0 followed by the value. INT and UINT
                                ' go out high byte first after the swap, e.g. 300 as 01 2C.
                                If ActiveData2(Me.ARIndex).DataFormat = DATA_TYPES.DT_BOOL Or ActiveData2(Me.ARIndex).DataFormat = DATA_TYPES.DT_BYTE Then
                                    RawData(1) = 0
                                    RawData(0) = CByte(ActiveData2(Me.ARIndex).StrValue)
                                ElseIf ActiveData2(Me.ARIndex).DataFormat = DATA_TYPES.DT_INT Then
                                    RawData = BitConverter.GetBytes(CShort(ActiveData2(Me.ARIndex).StrValue))
                                ElseIf ActiveData2(Me.ARIndex).DataFormat = DATA_TYPES.DT_UINT Then
                                    RawData = BitConverter.GetBytes(CUShort(ActiveData2(Me.ARIndex).StrValue))
                                End If
                                ' When the matching break checkbox on MVConfig is clear, 125 is
                                ' sent whatever the entry holds.
                                If ((ActiveData2(Me.ARIndex).Name = "AoutBreak") And (Not MVConfig.chkBreak.Checked)) _
                                 Or ((ActiveData2(Me.ARIndex).Name = "CH2 AoutBreak") And (Not MVConfig.chkCH2Break.Checked)) _
                                 Or ((ActiveData2(Me.ARIndex).Name = "CH3 AoutBreak") And (Not MVConfig.chkCh3Break.Checked)) Then
                                    RawData(1) = 0
                                    RawData(0) = 125  'Force "No Fault"
                                End If
                                DataToGo(BlockByteIndex) = RawData(0)
                                DataToGo(BlockByteIndex + 1) = RawData(1)
                                BlockByteIndex += 2
                                BlockRegCount += 1
                                BlockIndex += 1
                                If ActiveData2(Me.ARIndex).Register + 1 = ActiveData2(Me.ARIndex + 1).Register Then
                                    '-->Stay in for loop if next register is sequential
                                Else
                                    Me.ARIndex += 1
                                    Exit For
                                End If
                            Else
                                Exit For
                            End If
                    End Select
                End If
            Next
            Me.TotalARReqCount -= BlockIndex
            If Me.BlockRegCount <> 0 Then
                Return SEND_STATUS.SS_SEND_REQ
            Else
                Return SEND_STATUS.SS_ACK_COMPLETE
            End If
        Else
            If MeterPort.IsOpen And Not MVMonitor.Visible Then MeterPort.Close()
            If Me.WFMeterResponse < Me.MonXD Then Me.MonXD = Me.WFMeterResponse
            Return SEND_STATUS.SS_IDLE
        End If
    End Function
    ''' <summary>
    ''' Builds a Modbus RTU request in DataOut, opening the port if needed, and arms the counters
    ''' comm_service uses. Returns False only when the port cannot be opened; callers then set
    ''' SS_BUILD_ERROR, which comm_service turns into SS_COMM_ERROR with its CommError flag.
    ''' </summary>
    Public Function build_packet(ByVal MAddr As Byte, ByVal Cmd As Byte, ByVal Reg As Short, ByRef locData() As Byte, ByVal DataCount As Short) As Boolean
        Dim CRC, j As UShort
        Dim Reg_Input As UShort

        ' Table registers are one-based and the wire address is one less, so register 152 goes out
        ' as 00 97.
        Reg_Input = Reg - 1
        build_packet = True
        If Not Me.MeterPort.IsOpen Then
            Try
                Me.MeterPort.Open()
            Catch eIO As Exception
                frmActStat.action_status("Error - PC serial port is closed", 0)
                MVStartup.txtStatus.Text = "Error - PC serial port is closed"
                MVConfig.txtConfigStatus.Text = "Error - PC serial port is closed"
                MeterConnected = False
                ComPortReady = False
                build_packet = False
                Exit Function
            End Try
        End If

        DataOut(0) = MAddr
        ' Remembered so rec_data can align the reply on this address.
        TargetMeterID = MAddr
        DataOut(1) = Cmd
        DataOut(2) = (Reg_Input >> 8) And &HFF
        DataOut(3) = (Reg_Input) And &HFF
        j = 4
        ' Reads carry the register count after the address. TotalXmitCount starts as the expected
        ' reply length, count × 2 + 5, e.g. 9 for two registers, and the frame length is added
        ' below, giving 17.
        If (Cmd = REQ_DATA3) Or (Cmd = REQ_DATA4) Then
            DataOut(j) = CByte((DataCount >> 8) And &HFF)
            j += 1
            DataOut(j) = CByte(DataCount And &HFF)
            j += 1
            TotalXmitCount = CByte((DataCount * 2) + 5)
        ElseIf Cmd = WRITE_DATA10 Then
            DataOut(j) = (CByte(DataCount >> 8 And &HFF))
            j += 1
            DataOut(j) = CByte(DataCount And &HFF)
            j += 1
            ' Writes add a data byte count, two per register, before the data.
            DataOut(j) = (CByte(DataCount * 2))
            j += 1
        End If

        ' Debug totals of payload bytes and requests framed.
        dbgBytesSent += DataCount * 2

        dbgNumRequests += 1

        If ((Cmd = WRITE_DATA6) Or (Cmd = WRITE_DATA10)) And (DataCount <> 0) Then
            ' Each register's two DataToGo bytes are swapped onto the wire, turning DataToGo's
            ' low-byte-first order into high byte first. Reg_Input is reused as the byte index.
            For Reg_Input = 0 To ((DataCount * 2) - 1) Step 2
                DataOut(j) = locData(Reg_Input + 1)
                j += 1
                DataOut(j) = locData(Reg_Input)
                j += 1
            Next
            ' A write acknowledgement is 8 bytes, so that is the reply length counted. Writing two
            ' registers builds 7 + 4 + 2 = 13 bytes, giving 21.
            TotalXmitCount = 4 + 4
        End If

        ' The CRC covers all bytes before it and is appended high byte first, the order rec_data
        ' expects in replies.
        CRC = CalcCRC(Me.DataOut, j)
        Me.DataOut(j) = (CRC >> 8) And &HFF
        j += 1
        Me.DataOut(j) = CRC And &HFF
        j += 1
        ' Three ticks before the first transmission and three transmissions in total. The waits of
        ' 100 ticks are provisional until send_data_retry recomputes them when it sends.
        Me.MVPXmitDelay = 3
        Me.XmitCount = j
        Me.TotalXmitCount += j
        Me.MVPXmitRetryCount = REQ_RETRY_COUNT
        RecInterCharTO = 100
        WFMeterResponse = 100

        ' Starting a block clears earlier error flags, so CommError reports only failures of the
        ' current block.
        CommError = 0
    End Function
    ''' <summary>
    ''' Table-driven CRC over the first count bytes of outdata. Both halves start at 0xFF. For each
    ''' byte the index is the high half XOR the byte, the new high half is the old low half XOR
    ''' CRCHi(index), and the new low half is CRCLo(index). The result is the high half shifted left
    ''' 8 ORed with the low half; a count of 0 gives 0xFFFF.
    ''' </summary>
    Public Function CalcCRC(ByRef outdata() As Byte, ByVal count As Short) As UShort
        Dim CRC_Followup As UShort
        Dim CRCLow, CRCHigh As Byte
        Dim CRCOffset As UShort
        Dim i As Integer
        Dim Index As UShort
        Dim TEMPCRC As UShort

        CRCHigh = &HFF
        CRCLow = &HFF
        CRCOffset = 0

        For i = 0 To count - 1
            Index = CRCHigh Xor outdata(CRCOffset)
            CRCOffset += 1
            CRCHigh = CByte(CRCLow Xor CRCHi(Index))
            CRCLow = CRCLo(Index)
        Next

        TEMPCRC = CRCHigh
        TEMPCRC = TEMPCRC << 8
        CRC_Followup = TEMPCRC Or CRCLow

        Return CRC_Followup
    End Function
    ''' <summary>
    ''' Attaches hover help to each setting control and button when the dialog loads.
    ''' </summary>
    Private Sub SerialSupport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.ttpSetSerial.SetToolTip(Me.cboBaudRate, "Set the Baud Rate used by your serial device")
        Me.ttpSetSerial.SetToolTip(Me.cboComPort, "Choose the COM port used by your serial device")
        Me.ttpSetSerial.SetToolTip(Me.cboParity, "Set the Parity used by your serial device")
        Me.ttpSetSerial.SetToolTip(Me.cboMeterID, "Set the address of your serial device")
        Me.ttpSetSerial.SetToolTip(Me.txtCharTO, "Set inter-character timeout of your meter")
        Me.ttpSetSerial.SetToolTip(Me.txtXmitDelay, "Set the transmit delay of your meter")

        Me.ttpSetSerial.SetToolTip(Me.cboMonitorScanRate, "Set the monitor update rate")

        Me.ttpSetSerial.SetToolTip(Me.butOK, "Write current Baud Rate, Parity, TX Delay, and Char Timeout settings to the meter")
        Me.ttpSetSerial.SetToolTip(Me.butCancel, "Exit without saving Changes")
        Me.ttpSetSerial.SetToolTip(Me.Button1, "Save your Connection settings as program defaults")
        Me.ttpSetSerial.SetToolTip(Me.butRefreshPortList, "Check for recently connected devices")
        Me.ttpSetSerial.SetToolTip(Me.butReadMeterSerialSettings, "Test your serial connection to the meter. Note: This function will NOT save your connection settings to the program.")
    End Sub
    ''' <summary>
    ''' Must run before any traffic. It allocates the three 257-byte buffers and fills the CRC
    ''' tables CalcCRC indexes. It then loads the dialog's controls from MVStartupState, selecting
    ''' the saved port when it is still present.
    ''' </summary>
    Public Sub init_serial()
        Dim Ser_Port_Index As Short
        Dim PortNames() As String
        Dim i As Integer


        DataIn = New Byte(SER_BUF_SIZE) {}
        DataOut = New Byte(SER_BUF_SIZE) {}
        DataToGo = New Byte(SER_BUF_SIZE) {}

        With Me
            .CRCHi = {0, &HC1, &H81, &H40, 1, &HC0, &H80, &H41, 1, &HC0, &H80, &H41, 0, &HC1, &H81, &H40, _
                1, &HC0, &H80, &H41, 0, &HC1, &H81, &H40, 0, &HC1, &H81, &H40, 1, &HC0, &H80, &H41, _
                1, &HC0, &H80, &H41, 0, &HC1, &H81, &H40, 0, &HC1, &H81, &H40, 1, &HC0, &H80, &H41, _
                0, &HC1, &H81, &H40, 1, &HC0, &H80, &H41, 1, &HC0, &H80, &H41, 0, &HC1, &H81, &H40, _
                1, &HC0, &H80, &H41, 0, &HC1, &H81, &H40, 0, &HC1, &H81, &H40, 1, &HC0, &H80, &H41, _
                0, &HC1, &H81, &H40, 1, &HC0, &H80, &H41, 1, &HC0, &H80, &H41, 0, &HC1, &H81, &H40, _
                0, &HC1, &H81, &H40, 1, &HC0, &H80, &H41, 1, &HC0, &H80, &H41, 0, &HC1, &H81, &H40, _
                1, &HC0, &H80, &H41, 0, &HC1, &H81, &H40, 0, &HC1, &H81, &H40, 1, &HC0, &H80, &H41, _
                1, &HC0, &H80, &H41, 0, &HC1, &H81, &H40, 0, &HC1, &H81, &H40, 1, &HC0, &H80, &H41, _
                0, &HC1, &H81, &H40, 1, &HC0, &H80, &H41, 1, &HC0, &H80, &H41, 0, &HC1, &H81, &H40, _
                0, &HC1, &H81, &H40, 1, &HC0, &H80, &H41, 1, &HC0, &H80, &H41, 0, &HC1, &H81, &H40, _
                1, &HC0, &H80, &H41, 0, &HC1, &H81, &H40, 0, &HC1, &H81, &H40, 1, &HC0, &H80, &H41, _
                0, &HC1, &H81, &H40, 1, &HC0, &H80, &H41, 1, &HC0, &H80, &H41, 0, &HC1, &H81, &H40, _
                1, &HC0, &H80, &H41, 0, &HC1, &H81, &H40, 0, &HC1, &H81, &H40, 1, &HC0, &H80, &H41, _
                1, &HC0, &H80, &H41, 0, &HC1, &H81, &H40, 0, &HC1, &H81, &H40, 1, &HC0, &H80, &H41, _
                0, &HC1, &H81, &H40, 1, &HC0, &H80, &H41, 1, &HC0, &H80, &H41, 0, &HC1, &H81, &H40}
            .CRCLo = {0, &HC0, &HC1, 1, &HC3, 3, 2, &HC2, &HC6, 6, 7, &HC7, 5, &HC5, &HC4, 4, _
                &HCC, 12, 13, &HCD, 15, &HCF, &HCE, 14, 10, &HCA, &HCB, 11, &HC9, 9, 8, &HC8, _
                &HD8, 24, 25, &HD9, 27, &HDB, &HDA, 26, 30, &HDE, &HDF, 31, &HDD, 29, 28, &HDC, _
                20, &HD4, &HD5, 21, &HD7, 23, 22, &HD6, &HD2, 18, 19, &HD3, 17, &HD1, &HD0, 16, _
                &HF0, 48, 49, &HF1, 51, &HF3, &HF2, 50, 54, &HF6, &HF7, 55, &HF5, 53, 52, &HF4, _
                60, &HFC, &HFD, 61, &HFF, 63, 62, &HFE, &HFA, 58, 59, &HFB, 57, &HF9, &HF8, 56, _
                40, &HE8, &HE9, 41, &HEB, 43, 42, &HEA, &HEE, 46, 47, &HEF, 45, &HED, &HEC, 44, _
                &HE4, 36, 37, &HE5, 39, &HE7, &HE6, 38, 34, &HE2, &HE3, 35, &HE1, 33, 32, &HE0, _
                &HA0, 96, 97, &HA1, 99, &HA3, &HA2, 98, 102, &HA6, &HA7, 103, &HA5, 101, 100, &HA4, _
                108, &HAC, &HAD, 109, &HAF, 111, 110, &HAE, &HAA, 106, 107, &HAB, 105, &HA9, &HA8, 104, _
                120, &HB8, &HB9, 121, &HBB, 123, 122, &HBA, &HBE, 126, 127, &HBF, 125, &HBD, &HBC, 124, _
                &HB4, 116, 117, &HB5, 119, &HB7, &HB6, 118, 114, &HB2, &HB3, 115, &HB1, 113, 112, &HB0, _
                80, &H90, &H91, 81, &H93, 83, 82, &H92, &H96, 86, 87, &H97, 85, &H95, &H94, 84, _
                &H9C, 92, 93, &H9D, 95, &H9F, &H9E, 94, 90, &H9A, &H9B, 91, &H99, 89, 88, &H98, _
                &H88, 72, 73, &H89, 75, &H8B, &H8A, 74, 78, &H8E, &H8F, 79, &H8D, 77, 76, &H8C, _
                68, &H84, &H85, 69, &H87, 71, 70, &H86, &H82, 66, 67, &H83, 65, &H81, &H80, 64}

            Me.cboComPort.Items.Clear()
            Ser_Port_Index = -1
            PortNames = IO.Ports.SerialPort.GetPortNames()
            ' With no ports, GetPortNames gives an empty array, UBound is -1 and the loop does not
            ' run.
            For i = 0 To UBound(PortNames)
                Me.cboComPort.Items.Add(PortNames(i))
                If PortNames(i) = MVStartupState.SerPort Then
                    Ser_Port_Index = i
                End If
            Next
            ' -1 clears the selection when the saved port is not among those found.
            Me.cboComPort.SelectedIndex = Ser_Port_Index
            If Ser_Port_Index = -1 Then Me.cboComPort.Text = ""

            ' Meter addresses are one-based and the list is zero-based: address 1 is index 0.
            set_cbo_index(Me.cboMeterID, MVStartupState.MeterAddr - 1)
            CurrentMeterAddr = MVStartupState.MeterAddr
            ' Baud rate and parity are stored as list indexes, the same ones set_baud_parity maps
            ' to port settings.
            Me.cboBaudRate.SelectedIndex = MVStartupState.BaudRate
            Me.cboParity.SelectedIndex = MVStartupState.Parity
            Me.txtXmitDelay.Text = MVStartupState.XmitDelay
            Me.txtCharTO.Text = MVStartupState.CharTO
            .cboMonitorScanRate.SelectedIndex = MVStartupState.MonitorUpdateRate
        End With
    End Sub

    ''' <summary>
    ''' Checks that the saved port exists by applying the saved settings, opening the port and
    ''' closing it again at once. ComPortReady ends True only if the open succeeded; build_packet
    ''' reopens the port when traffic starts.
    ''' </summary>
    Public Sub open_port()
        ComPortReady = False
        ' A port name without "COM" is reported as missing without an attempt to open it.
        If InStr(MVStartupState.SerPort, "COM") <> 0 Then
            set_cbo_index(Me.cboMeterID, MVStartupState.MeterAddr - 1)
            CurrentMeterAddr = MVStartupState.MeterAddr
            Me.txtCharTO.Text = MVStartupState.CharTO
            Me.txtXmitDelay.Text = MVStartupState.XmitDelay
            set_baud_parity()
            Try
                Me.MeterPort.Open()
                MVStartup.txtStatus.Text = "Port " + MVStartupState.SerPort + " is Ready"
                MVConfig.txtConfigStatus.Text = "Port " + MVStartupState.SerPort + " is Ready"
                Me.MeterPort.Close()
                ComPortReady = True
            Catch ex As Exception
                ' The message box appears only when neither the status form nor this dialog is on
                ' screen; the status texts are set either way.
                If frmActStat.Visible = False And Me.Visible = False Then
                    MsgBox("Missing COM Port")
                End If
                MVStartup.txtStatus.Text = "Missing COM Port"
                MVConfig.txtConfigStatus.Text = "Missing COM Port"
            End Try
        Else
            If frmActStat.Visible = False And Me.Visible = False Then
                MsgBox("Missing COM Port")
            End If
            MVStartup.txtStatus.Text = "Missing COM Port"
            MVConfig.txtConfigStatus.Text = "Missing COM Port"
        End If
    End Sub


    ''' <summary>
    ''' Applies the saved port name and settings. Baud index 0 to 6 selects 300 to 19200 (index 5
    ''' gives 9600), which also sets the byte time send_data_retry uses. Parity index 0 is none with
    ''' one stop bit, 1 none with two, 2 odd and 3 even. An index outside these lists leaves that
    ''' property as it was.
    ''' </summary>
    Public Function set_baud_parity()
        Me.MeterPort.PortName = MVStartupState.SerPort
        Me.MeterPort.DataBits = 8
        Select Case MVStartupState.BaudRate
            Case 0
                Me.MeterPort.BaudRate = 300
            Case 1
                Me.MeterPort.BaudRate = 600
            Case 2
                Me.MeterPort.BaudRate = 1200
            Case 3
                Me.MeterPort.BaudRate = 2400
            Case 4
                Me.MeterPort.BaudRate = 4800
            Case 5
                Me.MeterPort.BaudRate = 9600
            Case 6
                Me.MeterPort.BaudRate = 19200
        End Select

        Select Case MVStartupState.Parity
            Case 0
                Me.MeterPort.StopBits = IO.Ports.StopBits.One
                Me.MeterPort.Parity = IO.Ports.Parity.None
            Case 1
                Me.MeterPort.StopBits = IO.Ports.StopBits.Two
                Me.MeterPort.Parity = IO.Ports.Parity.None
            Case 2
                Me.MeterPort.StopBits = IO.Ports.StopBits.One
                Me.MeterPort.Parity = IO.Ports.Parity.Odd
            Case 3
                Me.MeterPort.StopBits = IO.Ports.StopBits.One
                Me.MeterPort.Parity = IO.Ports.Parity.Even
        End Select
    End Function

    ''' <summary>
    ''' Saves the dialog's settings and pushes them to the meter. It copies them into MVStartupState
    ''' and the matching table entries, then writes the startup file. It sends two entries from
    ''' "Baud Rate" and, once that succeeds, two from "Xmit Delay", then writes 65280 to "Init
    ''' Comm". The new baud and parity reach MeterPort only through the open_port call at the end.
    ''' </summary>
    Private Sub butOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOK.Click
        Dim Errsts As String
        Dim dataindex As Integer
        Dim ErrExit As Boolean
        ' When not yet connected, the port is probed with the settings saved before this dialog's
        ' changes, since MVStartupState is updated only afterwards.
        If Not MeterConnected Then
            If MeterPort.IsOpen Then MeterPort.Close()  ' If an existing port setup exists then close it
            open_port()
            MeterConnected = True
        End If
        MVStartupState.SerPort = Me.cboComPort.Text
        MVStartupState.MeterAddr = Me.cboMeterID.SelectedIndex + 1
        CurrentMeterAddr = MVStartupState.MeterAddr
        MVStartupState.BaudRate = Me.cboBaudRate.SelectedIndex
        MVStartupState.MonitorUpdateRate = Me.cboMonitorScanRate.SelectedIndex
        MVStartupState.CharTO = CInt(Me.txtCharTO.Text)
        MVStartupState.XmitDelay = CInt(Me.txtXmitDelay.Text)
        MVStartupState.Parity = Me.cboParity.SelectedIndex
        dataindex = get_data_array_index("Baud Rate")
        ActiveData2(dataindex).StrValue = Me.cboBaudRate.SelectedIndex
        dataindex = get_data_array_index("Parity")
        ActiveData2(dataindex).StrValue = Me.cboParity.SelectedIndex
        dataindex = get_data_array_index("Xmit Delay")
        ActiveData2(dataindex).StrValue = CInt(str_to_single(Me.txtXmitDelay.Text, dataindex))
        dataindex = get_data_array_index("Char TO")
        ActiveData2(dataindex).StrValue = CInt(str_to_single(Me.txtCharTO.Text, dataindex))

        'write startup.ini
        FileOpen(4, Application.StartupPath & "\\" & My.Settings.Startup_ini, OpenMode.Binary)
        ' Writes MVStartupState as a binary record at the start of the startup file.
        FilePut(4, MVStartupState)
        FileClose(4)

        'write embedded data to meter
        If ComPortReady Then
            ErrExit = True
            Errsts = "Bad"

            AnyMeterType = True 'This signals a send to any meter type will be allowed

            ' Retries until Ok or until ErrorAction is EA_CLOSE; there is no other exit.
            While True
                Errsts = MVStartup.send_block_data(2, "Baud Rate")
                If Errsts = "Ok" Then
                    Exit While
                Else
                    frmActStat.close_retry(Errsts)
                End If
                If ErrorAction = ERROR_ACTION.EA_CLOSE Then
                    Exit While
                End If
            End While

            ' The Xmit Delay pair is sent only after the Baud Rate pair succeeds, and ErrExit is
            ' cleared only when both do.
            If Errsts = "Ok" Then
                While True
                    Errsts = MVStartup.send_block_data(2, "Xmit Delay")
                    If Errsts = "Ok" Then
                        ErrExit = False
                        Exit While
                    Else
                        frmActStat.close_retry(Errsts)
                    End If
                    If ErrorAction = ERROR_ACTION.EA_CLOSE Then
                        Exit While
                    End If
                End While
            End If
            ' Init Comm is written, and the dialog hidden, only when both pairs were accepted.
            If Not ErrExit Then
                dataindex = get_data_array_index("Init Comm")
                ActiveData2(dataindex).StrValue = 65280
                MVStartup.send_command(CMD_COMMON.WRITE_WORD, "Init Comm")
                Me.Visible = False
                Me.Enabled = False
                CommCheckisOpen = False
                CommCheckfromMonitor = False
            Else
                frmActStat.action_status("Error - Meter connection or port setup", 0)
            End If

            AnyMeterType = False 'Return to the normal send after all meters sync

            LastXmitDelay = MVStartupState.XmitDelay    'This updates the send to request turnaround delay in
            'case it was changed in the Xfer settings Dialog or here
            'Reopen Monitor Port
            If MeterPort.IsOpen Then MeterPort.Close()  ' If an existing port setup exists then close it
            CurrentMeterAddr = MVStartupState.MeterAddr
            ' Reopening applies the new baud and parity to MeterPort.
            open_port()
            MeterConnected = True
        Else
            frmActStat.action_status("Error - COM Port is not available", 0)
        End If
    End Sub

    ''' <summary>
    ''' Restores the temp values kept elsewhere into MVStartupState and the controls, then hides the
    ''' dialog without writing the file or the meter.
    ''' </summary>
    Private Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click
        MVStartupState.MeterAddr = tempMeterAddr
        CurrentMeterAddr = MVStartupState.MeterAddr
        MVStartupState.SerPort = tempSerPort
        MVStartupState.BaudRate = tempBaudRate
        MVStartupState.Parity = tempParity
        MVStartupState.XmitDelay = tempXmitDelay
        MVStartupState.CharTO = tempCharTO
        MVStartupState.MonitorUpdateRate = tempMonitorUpdateRate
        Me.cboComPort.Text = MVStartupState.SerPort
        set_cbo_index(Me.cboMeterID, MVStartupState.MeterAddr - 1)
        CurrentMeterAddr = MVStartupState.MeterAddr
        Me.cboBaudRate.SelectedIndex = MVStartupState.BaudRate
        Me.cboParity.SelectedIndex = MVStartupState.Parity
        Me.txtCharTO.Text = MVStartupState.CharTO
        Me.txtXmitDelay.Text = MVStartupState.XmitDelay
        Me.cboMonitorScanRate.SelectedIndex = MVStartupState.MonitorUpdateRate
        Me.Visible = False
        Me.Enabled = False
        CommCheckisOpen = False
        CommCheckfromMonitor = False

    End Sub

    ''' <summary>
    ''' Swallowing keystrokes keeps these lists selection-only; the same holds for the four handlers
    ''' below.
    ''' </summary>
    Private Sub cboMeterID_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboMeterID.KeyPress
        e.Handled = True
    End Sub

    Private Sub cboBaudRate_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboBaudRate.KeyPress
        e.Handled = True
    End Sub

    Private Sub cboComPort_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboComPort.KeyPress
        e.Handled = True
    End Sub

    Private Sub cboParity_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboParity.KeyPress
        e.Handled = True
    End Sub

    Private Sub cboMonitorScanRate_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboMonitorScanRate.KeyPress
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Selecting an entry updates the matching table value at once, before OK is pressed. Meter ID
    ''' is the index plus one.
    ''' </summary>
    Private Sub cboMeterID_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMeterID.SelectedIndexChanged
        Dim dataindex As Integer
        dataindex = get_data_array_index("Meter ID")
        ActiveData2(dataindex).StrValue = Me.cboMeterID.SelectedIndex + 1
    End Sub

    Private Sub cboBaudRate_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBaudRate.SelectedIndexChanged
        Dim dataindex As Integer
        dataindex = get_data_array_index("Baud Rate")
        ActiveData2(dataindex).StrValue = Me.cboBaudRate.SelectedIndex
    End Sub

    Private Sub cboParity_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboParity.SelectedIndexChanged
        Dim dataindex As Integer
        dataindex = get_data_array_index("Parity")
        ActiveData2(dataindex).StrValue = Me.cboParity.SelectedIndex
    End Sub

    ''' <summary>
    ''' proc_txt applies the key to the text and returns the new caret position. Handled stops the
    ''' text box from inserting the key a second time.
    ''' </summary>
    Private Sub txtCharTO_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCharTO.KeyPress
        Dim Ch As Byte
        Ch = Asc(e.KeyChar)
        Me.txtCharTO.SelectionStart = proc_txt(Me.txtCharTO, "Char TO", Asc(e.KeyChar), Me.txtCharTO.SelectionStart, Me.txtCharTO.SelectionLength)
        e.Handled = True
    End Sub

    ''' <summary>
    ''' fix_DP normalizes the text on leaving the box and returns where the caret should sit.
    ''' </summary>
    Private Sub txtCharTO_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCharTO.Leave
        Dim selpos As Integer
        selpos = fixUtil.fix_DP(Me.txtCharTO, "Char TO")
        Me.txtCharTO.Select(selpos, 0)
    End Sub

    Private Sub txtXmitDelay_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtXmitDelay.Leave
        Dim selpos As Integer
        selpos = fixUtil.fix_DP(Me.txtXmitDelay, "Xmit Delay")
        Me.txtXmitDelay.Select(selpos, 0)
    End Sub

    Private Sub txtXmitDelay_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtXmitDelay.KeyPress
        Dim Ch As Byte
        Ch = Asc(e.KeyChar)
        Me.txtXmitDelay.SelectionStart = proc_txt(Me.txtXmitDelay, "Xmit Delay", Asc(e.KeyChar), Me.txtXmitDelay.SelectionStart, Me.txtXmitDelay.SelectionLength)
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Saves the settings as program defaults. It makes the same updates and startup file write as
    ''' OK, but sends nothing to the meter and leaves the port alone.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim dataindex As Short


        MVStartupState.SerPort = Me.cboComPort.Text
        MVStartupState.MeterAddr = Me.cboMeterID.SelectedIndex + 1
        CurrentMeterAddr = MVStartupState.MeterAddr
        MVStartupState.BaudRate = Me.cboBaudRate.SelectedIndex
        MVStartupState.CharTO = CInt(Me.txtCharTO.Text)
        MVStartupState.XmitDelay = CInt(Me.txtXmitDelay.Text)
        MVStartupState.Parity = Me.cboParity.SelectedIndex
        dataindex = get_data_array_index("Baud Rate")
        ActiveData2(dataindex).StrValue = Me.cboBaudRate.SelectedIndex
        dataindex = get_data_array_index("Parity")
        ActiveData2(dataindex).StrValue = Me.cboParity.SelectedIndex
        dataindex = get_data_array_index("Xmit Delay")
        ActiveData2(dataindex).StrValue = CInt(str_to_single(Me.txtXmitDelay.Text, dataindex))
        dataindex = get_data_array_index("Char TO")
        ActiveData2(dataindex).StrValue = CInt(str_to_single(Me.txtCharTO.Text, dataindex))
        MVStartupState.MonitorUpdateRate = Me.cboMonitorScanRate.SelectedIndex

        'write startup.ini
        FileOpen(4, Application.StartupPath & "\\" & My.Settings.Startup_ini, OpenMode.Binary)
        FilePut(4, MVStartupState)
        FileClose(4)
        frmActStat.action_status("Meter Connection parameters saved", 200)
        Me.Visible = False
        Me.Enabled = False
        CommCheckisOpen = False
        CommCheckfromMonitor = False
    End Sub

    ''' <summary>
    ''' Sets the OK button and indicator from the result of check_meter_connection.
    ''' </summary>
    Private Sub butReadMeterSerialSettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butReadMeterSerialSettings.Click
        If check_meter_connection() Then
            Me.butOK.Enabled = True
            Me.panConnectDot.BackColor = Color.Green
            Me.lblConnectStatus.Text = "Connected"
        Else
            Me.butOK.Enabled = False
            Me.panConnectDot.BackColor = Color.Red
            Me.lblConnectStatus.Text = "No Connection"
        End If
    End Sub

    ''' <summary>
    ''' Refills the port list. If the saved port is gone, the last listed port is selected, or the
    ''' text is cleared when none are listed. If it is still there, open_port probes it again.
    ''' </summary>
    Private Sub butRefreshPortList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRefreshPortList.Click
        Dim i As Short
        Dim Ser_Port_Index As Short
        Dim PortNames() As String

        Me.cboComPort.Items.Clear()
        Ser_Port_Index = -1
        PortNames = IO.Ports.SerialPort.GetPortNames()
        For i = 0 To UBound(PortNames)
            Me.cboComPort.Items.Add(PortNames(i))
            If PortNames(i) = MVStartupState.SerPort Then
                Ser_Port_Index = i
            End If
        Next
        Me.cboComPort.SelectedIndex = Ser_Port_Index
        If Ser_Port_Index = -1 Then
            If Me.cboComPort.Items.Count > 0 Then
                set_cbo_index(cboComPort, Me.cboComPort.Items.Count - 1)
            Else
                Me.cboComPort.Text = ""
            End If
        Else
            If MeterPort.IsOpen Then MeterPort.Close()  ' If an existing port setup exists then close it
            open_port()
        End If

    End Sub

    ''' <summary>
    ''' Copies the dialog's settings into MVStartupState and probes the port. It then reads one
    ''' entry, "Meter ID", through the normal request chain and waits for the chain to return to
    ''' SS_IDLE. It returns True, and marks the meter connected, only then.
    ''' </summary>
    Function check_meter_connection() As Boolean
        Dim LocStatus As Boolean
        Dim Abort As Boolean
        Dim dataindex As Integer

        MVStartupState.SerPort = Me.cboComPort.Text
        MVStartupState.MeterAddr = Me.cboMeterID.SelectedIndex + 1
        CurrentMeterAddr = MVStartupState.MeterAddr
        MVStartupState.BaudRate = Me.cboBaudRate.SelectedIndex
        MVStartupState.CharTO = CInt(Me.txtCharTO.Text)
        MVStartupState.XmitDelay = CInt(Me.txtXmitDelay.Text)
        MVStartupState.Parity = Me.cboParity.SelectedIndex
        dataindex = get_data_array_index("Baud Rate")
        ActiveData2(dataindex).StrValue = Me.cboBaudRate.SelectedIndex
        dataindex = get_data_array_index("Parity")
        ActiveData2(dataindex).StrValue = Me.cboParity.SelectedIndex
        dataindex = get_data_array_index("Xmit Delay")
        ActiveData2(dataindex).StrValue = CInt(str_to_single(Me.txtXmitDelay.Text, dataindex))
        dataindex = get_data_array_index("Char TO")
        ActiveData2(dataindex).StrValue = CInt(str_to_single(Me.txtCharTO.Text, dataindex))


        LocStatus = False
        If MeterPort.IsOpen Then MeterPort.Close()  ' If an existing port setup exists then close it
        open_port()

        If ComPortReady Then
            Abort = False
            AnyMeterType = True 'Allow the start_req to send meter type request
            CommError = 0
            ' With AnyMeterType set, the read is not dropped by the RegMapRev check in
            ' setup_req_block.
            Me.start_req(1, "Meter ID")
            Dim MLoopFlag As Boolean = True
            ' The wait has no limit of its own. It ends when comm_service brings the chain back to
            ' SS_IDLE or sets a CommError bit after retries run out. DoEvents keeps window
            ' messages, timer ticks included, flowing while it waits.
            While MLoopFlag
                If SendStatus = SEND_STATUS.SS_IDLE Then
                    MLoopFlag = False
                ElseIf CommError <> COMM_ERROR.NONE Then
                    Abort = True
                    MLoopFlag = False
                    ' SS_COMM_ERROR would otherwise remain and make every later start_req return
                    ' SS_BUSY.
                    SendStatus = SEND_STATUS.SS_IDLE
                End If
                Application.DoEvents()
            End While
            AnyMeterType = False 'Clear this so start_req can not send meter type request
            If Abort = False Then
                MeterConnected = True
                LocStatus = True
                Me.butOK.Enabled = True
                Me.panConnectDot.BackColor = Color.Green
                Me.lblConnectStatus.Text = "Connected"
            Else
                MeterConnected = False
                Me.butOK.Enabled = False
                Me.panConnectDot.BackColor = Color.Red
                Me.lblConnectStatus.Text = "No Connection"
                frmActStat.action_status("Error - Meter connection or port setup", 0)
            End If
        Else
            MeterConnected = False
            Me.butOK.Enabled = False
            Me.panConnectDot.BackColor = Color.Red
            Me.lblConnectStatus.Text = "No Connection"
            frmActStat.action_status("Error - COM Port is not available", 0)
        End If

        Return LocStatus

    End Function

    ''' <summary>
    ''' Opens the port if needed and, when the meter is marked connected, reads "Meter ID" as
    ''' check_meter_connection does. It returns True only when that read chain finishes; a failed
    ''' open or an unconnected meter gives False.
    ''' </summary>
    Function test_port() As Boolean
        Dim testportout As Boolean
        Dim MLoopFlag As Boolean = False
        testportout = False
        If Not MeterPort.IsOpen Then
            Try
                MeterPort.Open()
            Catch ex As Exception
                frmActStat.action_status("Error - PC serial port is closed", 0)
                MVStartup.txtStatus.Text = "Error - PC serial port is closed"
                MVConfig.txtConfigStatus.Text = "Error - PC serial port is closed"
                MeterConnected = False
                ComPortReady = False
                ' Exit Function returns the default False.
                Exit Function
            End Try
        End If
        If MeterConnected Then
            CommError = 0
            start_req(1, "Meter ID")
            MLoopFlag = True
            While MLoopFlag
                If SendStatus = SEND_STATUS.SS_IDLE Then
                    MLoopFlag = False
                    testportout = True
                ElseIf CommError <> COMM_ERROR.NONE Then
                    MLoopFlag = False
                    SendStatus = SEND_STATUS.SS_IDLE
                    frmActStat.action_status("Error - Meter connection", 0)
                    MVStartup.txtStatus.Text = "Error - Meter connection"
                    MVConfig.txtConfigStatus.Text = "Error - Meter connection"
                    MeterConnected = False
                End If
                Application.DoEvents()
            End While
        Else
            frmActStat.action_status("Error - Meter connection", 0)
            MVStartup.txtStatus.Text = "Error - Meter connection"
            MVConfig.txtConfigStatus.Text = "Error - Meter connection"
        End If
        Return testportout

    End Function

End Class
End Namespace
