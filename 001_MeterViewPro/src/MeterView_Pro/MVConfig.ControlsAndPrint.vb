' Event handlers for the configuration form. Numeric text boxes pass every keystroke to proc_txt
' and reformat on Leave through fix_DP. Combo boxes and radio buttons write their choice straight
' into ActiveData2 under a named data entry. The Auto and Manual buttons read the password entries
' from the meter, then either show MVPassword or call force_auto or force_manual, which write
' ManualState and send it with retries until the result is Ok or the user closes. Printing pages
' through PrintStr using the CharIndex field across PrintPage calls, and two timers handle a
' status timeout and a countdown held in GPDelay.
Namespace MeterView_Pro
Partial Public Class MVConfig
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Leave handlers like this one let fix_DP reformat the field under its data name and return a
    ''' caret position; Select with length 0 puts the caret there with nothing selected.
    ''' </summary>
    Private Sub txtCH3AoutDisp_2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCH3AoutDisp_2.Leave
        Dim locCursor As Integer

        locCursor = fix_DP(txtCH3AoutDisp_2, "CH3 AoutDisplay_2")
        txtCH3AoutDisp_2.Select(locCursor, 0)
    End Sub

    Private Sub txtCH3AoutOutput_1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCH3AoutOutput_1.KeyPress
        ' KeyPress handlers in this file share one pattern: the character code, the current caret
        ' and the selection length go to proc_txt, which edits the box and returns the new caret
        ' position.
        Dim newChar As Byte = Asc(e.KeyChar)

        txtCH3AoutOutput_1.SelectionStart = proc_txt(txtCH3AoutOutput_1, "CH3 AoutOutput_1", newChar, txtCH3AoutOutput_1.SelectionStart, txtCH3AoutOutput_1.SelectionLength)
        ' Marking the key handled stops the text box from inserting the character again on top of
        ' proc_txt's edit.
        e.Handled = True
    End Sub

    Private Sub txtCH3AoutOutput_1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCH3AoutOutput_1.Leave
        Dim locCursor As Integer

        locCursor = fix_DP(txtCH3AoutOutput_1, "CH3 AoutOutput_1")
        txtCH3AoutOutput_1.Select(locCursor, 0)
        ' Taken after fix_DP, so LastCH3AoutO1 holds the reformatted text rather than the raw
        ' typed text.
        LastCH3AoutO1 = txtCH3AoutOutput_1.Text
    End Sub

    Private Sub txtCH3AoutOutput_2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCH3AoutOutput_2.KeyPress
        Dim newChar As Byte = Asc(e.KeyChar)

        txtCH3AoutOutput_2.SelectionStart = proc_txt(txtCH3AoutOutput_2, "CH3 AoutOutput_2", newChar, txtCH3AoutOutput_2.SelectionStart, txtCH3AoutOutput_2.SelectionLength)
        e.Handled = True
    End Sub

    Private Sub txtCH3AoutOutput_2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCH3AoutOutput_2.Leave
        Dim locCursor As Integer

        locCursor = fix_DP(txtCH3AoutOutput_2, "CH3 AoutOutput_2")
        txtCH3AoutOutput_2.Select(locCursor, 0)
        ' As for output 1, the cached value is the text as fix_DP left it.
        LastCH3AoutO2 = txtCH3AoutOutput_2.Text
    End Sub

    Private Sub txtManAout_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtManAout.KeyPress
        Dim newChar As Byte = Asc(e.KeyChar)

        txtManAout.SelectionStart = proc_txt(txtManAout, "AoutManual", newChar, txtManAout.SelectionStart, txtManAout.SelectionLength)
        e.Handled = True
    End Sub

    Private Sub txtManAout_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtManAout.Leave
        Dim locCursor As Integer

        locCursor = fix_DP(txtManAout, "AoutManual")
        txtManAout.Select(locCursor, 0)
    End Sub

    Private Sub txtAoutORange_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAoutORange.KeyPress
        Dim newChar As Byte = Asc(e.KeyChar)

        txtAoutORange.SelectionStart = proc_txt(txtAoutORange, "AoutORange", newChar, txtAoutORange.SelectionStart, txtAoutORange.SelectionLength)
        e.Handled = True
    End Sub

    Private Sub txtAoutORange_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAoutORange.Leave
        Dim locCursor As Integer

        locCursor = fix_DP(txtAoutORange, "AoutORange")
        txtAoutORange.Select(locCursor, 0)
    End Sub

    Private Sub txtAoutURange_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAoutURange.KeyPress
        Dim newChar As Byte = Asc(e.KeyChar)

        txtAoutURange.SelectionStart = proc_txt(txtAoutURange, "AoutURange", newChar, txtAoutURange.SelectionStart, txtAoutURange.SelectionLength)
        e.Handled = True
    End Sub

    Private Sub txtAoutURange_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAoutURange.Leave
        Dim locCursor As Integer

        locCursor = fix_DP(txtAoutURange, "AoutURange")
        txtAoutURange.Select(locCursor, 0)
    End Sub

    Private Sub txtAoutMax_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAoutMax.KeyPress
        Dim newChar As Byte = Asc(e.KeyChar)

        txtAoutMax.SelectionStart = proc_txt(txtAoutMax, "AoutMax", newChar, txtAoutMax.SelectionStart, txtAoutMax.SelectionLength)
        e.Handled = True
    End Sub

    Private Sub txtAoutMax_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAoutMax.Leave
        Dim locCursor As Integer

        locCursor = fix_DP(txtAoutMax, "AoutMax")
        txtAoutMax.Select(locCursor, 0)
    End Sub

    Private Sub txtAoutMin_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAoutMin.KeyPress
        Dim newChar As Byte = Asc(e.KeyChar)

        txtAoutMin.SelectionStart = proc_txt(txtAoutMin, "AoutMin", newChar, txtAoutMin.SelectionStart, txtAoutMin.SelectionLength)
        e.Handled = True
    End Sub

    Private Sub txtAoutMin_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAoutMin.Leave
        Dim locCursor As Integer

        locCursor = fix_DP(txtAoutMin, "AoutMin")
        txtAoutMin.Select(locCursor, 0)
    End Sub

    Private Sub txtAoutBreak_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAoutBreak.KeyPress
        Dim newChar As Byte = Asc(e.KeyChar)

        txtAoutBreak.SelectionStart = proc_txt(txtAoutBreak, "AoutBreak", newChar, txtAoutBreak.SelectionStart, txtAoutBreak.SelectionLength)
        e.Handled = True
    End Sub

    Private Sub txtAoutBreak_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAoutBreak.Leave
        Dim locCursor As Integer

        locCursor = fix_DP(txtAoutBreak, "AoutBreak")
        txtAoutBreak.Select(locCursor, 0)
    End Sub

    Private Sub txtCH2AoutBreak_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCH2AoutBreak.KeyPress
        Dim newChar As Byte = Asc(e.KeyChar)

        txtCH2AoutBreak.SelectionStart = proc_txt(txtCH2AoutBreak, "CH2 AoutBreak", newChar, txtCH2AoutBreak.SelectionStart, txtCH2AoutBreak.SelectionLength)
        e.Handled = True
    End Sub

    Private Sub txtCH2AoutBreak_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCH2AoutBreak.Leave
        Dim locCursor As Integer

        locCursor = fix_DP(txtCH2AoutBreak, "CH2 AoutBreak")
        txtCH2AoutBreak.Select(locCursor, 0)
    End Sub

    Private Sub txtCH3AoutBreak_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCH3AoutBreak.KeyPress
        Dim newChar As Byte = Asc(e.KeyChar)

        txtCH3AoutBreak.SelectionStart = proc_txt(txtCH3AoutBreak, "CH3 AoutBreak", newChar, txtCH3AoutBreak.SelectionStart, txtCH3AoutBreak.SelectionLength)
        e.Handled = True
    End Sub

    Private Sub txtCH3AoutBreak_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCH3AoutBreak.Leave
        Dim locCursor As Integer

        locCursor = fix_DP(txtCH3AoutBreak, "CH3 AoutBreak")
        txtCH3AoutBreak.Select(locCursor, 0)
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        ' Shows the About form without hiding or closing this one.
        About.Visible = True
        Exit Sub
    End Sub

    Private Sub butForceAuto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butForceAuto.Click
        Dim rslt As String
        Dim dataIndex As Integer
        Dim PWExists As Boolean
        Dim locCTR As Integer

        ' Returns before any meter traffic when test_port reports the port is not usable.
        If Not SerialSupport.test_port() Then Exit Sub

        ' Set before the password read, so the value 3 (Auto) is already in place if MVPassword is
        ' shown below; butForceManual sets 2 instead.
        SendDataPWFlag = 3
        txtConfigStatus.Text = "Checking Passwords"
        frmActStat.action_status("Checking Passwords", 100)
        Do
            ' The five entries are read starting at PassWord1. The loop only ends on "Ok", or when
            ' close_retry sets ErrorAction to EA_CLOSE. Any other result retries with no limit.
            rslt = MVStartup.get_block_data(5, "PassWord1")
            If rslt = "Ok" Then
                Exit Do
            End If
            frmActStat.close_retry(rslt)
            If ErrorAction = ERROR_ACTION.EA_CLOSE Then
                Exit Sub
            End If
        Loop

        ' Only the first three of the five entries read above are checked.
        dataIndex = get_data_array_index("PassWord1")
        PWExists = False
        For locCTR = 0 To 2
            ' StrValue is compared as text, so only the exact string "0" counts as no password.
            If ActiveData2(dataIndex + locCTR).StrValue <> "0" Then
                PWExists = True
                ' The mode is not changed here; this handler ends with the password form showing,
                ' and force_auto runs only if no entry was set.
                MVPassword.Visible = True
            End If
        Next
        If Not PWExists Then force_auto()
    End Sub

    ''' <summary>
    ''' Sends Auto mode. Also run by MVPassword once the password matches.
    ''' </summary>
    Public Sub force_auto()
        Dim rslt As String
        Dim dataIndex As Integer

        frmActStat.action_status("Sending Auto Mode - Please wait", 12000)
        dataIndex = get_data_array_index("ManualState")
        ' The new value goes into ActiveData2 before the send and stays "0" there even if the
        ' retry loop below is closed without an Ok.
        ActiveData2(dataIndex).StrValue = "0"
        Do
            rslt = MVStartup.send_manual_data(1, "ManualState")
            If rslt = "Ok" Then
                Exit Do
            End If
            frmActStat.close_retry(rslt)
            If ErrorAction = ERROR_ACTION.EA_CLOSE Then
                Exit Sub
            End If
        Loop
        ' The extra parentheses pass dataIndex as an expression, so set_manual_control cannot
        ' change the local even if its parameter is ByRef; this line is reached only after an Ok.
        set_manual_control((dataIndex))
        frmActStat.action_status("Meter changed to Auto mode", 200)
    End Sub

    Private Sub butForceManual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butForceManual.Click
        Dim rslt As String
        Dim dataIndex As Integer
        Dim PWExists As Boolean
        Dim locCTR As Integer

        If Not SerialSupport.test_port() Then Exit Sub

        ' 2 marks the Manual request, against 3 in butForceAuto.
        SendDataPWFlag = 2
        txtConfigStatus.Text = "Checking Passwords"
        frmActStat.action_status("Checking Passwords", 100)
        Do
            rslt = MVStartup.get_block_data(5, "PassWord1")
            If rslt = "Ok" Then
                Exit Do
            End If
            frmActStat.close_retry(rslt)
            If ErrorAction = ERROR_ACTION.EA_CLOSE Then
                Exit Sub
            End If
        Loop

        dataIndex = get_data_array_index("PassWord1")
        PWExists = False
        For locCTR = 0 To 2
            If ActiveData2(dataIndex + locCTR).StrValue <> "0" Then
                PWExists = True
                MVPassword.Visible = True
            End If
        Next
        If Not PWExists Then force_manual()
    End Sub

    ''' <summary>
    ''' Sends Manual mode and the relay and output states. Also run by MVPassword once the password
    ''' matches.
    ''' </summary>
    Public Sub force_manual()
        Dim rslt As String
        Dim dataIndex As Integer

        frmActStat.action_status("Sending Manual Mode - Please wait", 12000)
        dataIndex = get_data_array_index("ManualState")
        ' The mode is set to "1" and sent on its own first, before the relay and output block.
        ActiveData2(dataIndex).StrValue = "1"
        Do
            rslt = MVStartup.send_manual_data(1, "ManualState")
            If rslt = "Ok" Then
                Exit Do
            End If
            frmActStat.close_retry(rslt)
            If ErrorAction = ERROR_ACTION.EA_CLOSE Then
                Exit Sub
            End If
        Loop

        Do
            ' The second send is 17 entries starting at "Array M". If this loop is closed, the
            ' meter has already accepted Manual mode but not these states, and set_manual_control
            ' is skipped.
            rslt = MVStartup.send_manual_data(17, "Array M")
            If rslt = "Ok" Then
                Exit Do
            End If
            frmActStat.close_retry(rslt)
            If ErrorAction = ERROR_ACTION.EA_CLOSE Then
                Exit Sub
            End If
        Loop

        set_manual_control((dataIndex))
        frmActStat.action_status("Meter changed to Manual mode", 200)
    End Sub

    Private Sub MVConfig_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' MVStartupState is written in binary through file number 4 to the startup ini file named
        ' in My.Settings, in the application folder.
        FileOpen(4, Application.StartupPath + "\" + "\" + My.Settings.Startup_ini, OpenMode.Binary)
        FilePut(4, MVStartupState)
        ' After the file is closed, End stops the whole program, so closing this form quits the
        ' application rather than returning to MVStartup.
        FileClose(4)
        End
    End Sub

    Private Sub ChangeMeterTypeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChangeMeterTypeToolStripMenuItem.Click
        MVStartup.txtStatus.Text = ""
        MVStartup.Visible = True
        MVStartup.Enabled = True
        ' This form is hidden and disabled rather than closed, because its FormClosing handler
        ' ends the program.
        Me.Visible = False
        Me.Enabled = False
        Exit Sub
    End Sub


    Private Sub PrintConfigurationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintConfigurationToolStripMenuItem.Click
        PrintConfig()
    End Sub

    ''' <summary>
    ''' Kept at class level because PrintPage is raised once per page and each call must resume
    ''' where the previous page stopped.
    ''' </summary>
    Dim CharIndex As Integer 'Next index of PrintStr to be printed when multiple printing is required
    Private Sub PrintMVConfig_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintMVConfig.PrintPage
        'This routine sends PrintStr to the printer.  Since it is possible that PrintStr is longer than
        'can be printed on one page, this routine can be called repeatedly, printing one page each time.  The
        'variable CharIndex holds the next position in PrintStr to be printed.  It is set to zero when the 
        'last page is printed.

        Dim printFont As New Font("Times New Roman", 12) 'Change to desired font for printer output
        Dim PrintRect As RectangleF 'Rectangle into which printing is done
        Dim PrintAreaHeight As Integer 'Height of the page inside the margins
        Dim PrintAreaWidth As Integer 'Width of the page inside the margins
        Dim MarginLeft As Integer
        Dim MarginTop As Integer
        Dim TXTFormat As StringFormat 'Used for word wrapping
        Dim TabStops() As Single 'Array of tab stops for the format - spacing between tab stops
        Dim PSize As SizeF 'Size of printing area
        Dim CharsPrinted As Integer 'number of characters printed in a call to MeasureString
        Dim Lines As Integer 'Number of lines printed in a call to MeasureString
        Dim swap As Integer

        With PrintMVConfig.DefaultPageSettings 'Use default page setup for Orientation and Margins
            ' PaperSize and Margins are in hundredths of an inch. For letter paper (850 by 1100)
            ' with 100 margins all round, this gives 900 high and 650 wide.
            PrintAreaHeight = .PaperSize.Height - .Margins.Top - .Margins.Bottom
            PrintAreaWidth = .PaperSize.Width - .Margins.Left - .Margins.Right
            MarginLeft = .Margins.Left
            MarginTop = .Margins.Top
        End With

        ' PaperSize gives the sheet upright whatever the orientation, so in landscape the two
        ' printable extents are swapped; the margins are used as they are.
        If PrintMVConfig.DefaultPageSettings.Landscape Then
            swap = PrintAreaHeight
            PrintAreaHeight = PrintAreaWidth
            PrintAreaWidth = swap
        End If

        ' The page is laid out in points (72 an inch, from the page settings' hundredths of an
        ' inch): Mono's printing measures in the page unit but places text in points.
        e.Graphics.PageUnit = GraphicsUnit.Point
        ' Multiplying hundredths of an inch by 0.72 gives points: the letter example becomes a 468
        ' by 648 point area whose corner is at 72, 72.
        PrintRect = New RectangleF(MarginLeft * 0.72F, MarginTop * 0.72F, PrintAreaWidth * 0.72F, PrintAreaHeight * 0.72F)
        ' LineLimit lays out only whole lines. The count MeasureString returns then matches what
        ' DrawString shows, so no half-cut line is lost between pages.
        TXTFormat = New StringFormat(StringFormatFlags.LineLimit)

        ' Upper bound 3 gives the four stops.
        ReDim TabStops(3) 'Set up tab stops
        ' SetTabStops offsets are relative to the previous stop, so the columns fall at 250, 350,
        ' 450 and 550 hundredths of an inch (180, 252, 324 and 396 points).
        TabStops(0) = 180 : TabStops(1) = 72 : TabStops(2) = 72 : TabStops(3) = 72
        TXTFormat.SetTabStops(0, TabStops)

        PSize = PrintRect.Size
        ' Mid$ is 1-based, so CharIndex + 1 starts at the first unprinted character. Measuring the
        ' same text, font, size and format that DrawString uses gives how many characters fit on
        ' this page.
        e.Graphics.MeasureString(Mid$(PrintStr, CharIndex + 1), printFont, PSize, TXTFormat, CharsPrinted, Lines)
        e.Graphics.DrawString(Mid$(PrintStr, CharIndex + 1), printFont, Brushes.Black, PrintRect, TXTFormat)

        ' Example: if PrintStr has 5000 characters and 3000 fit, CharIndex becomes 3000 and
        ' another page is requested, which prints from character 3001. Once the rest fits,
        ' CharIndex goes back to 0 so the next print job starts at the top.
        CharIndex = CharIndex + CharsPrinted
        If CharIndex < PrintStr.Length Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False
            CharIndex = 0
        End If
        ' The font and format are created on every page call and disposed at the end of it.
        printFont.Dispose()
        TXTFormat.Dispose()
    End Sub

    Private Sub cboMainDisplay_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboMainDisplay.KeyPress
        ' Typed characters are swallowed so the combo's value cannot be changed by typing, only by
        ' choosing from the list.
        e.Handled = True
    End Sub

    Private Sub cboSmallDisplay_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboSmallDisplay.KeyPress
        e.Handled = True
    End Sub

    Public Sub cboAoutSource_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboAoutSource.KeyPress
        e.Handled = True
    End Sub

    Public Sub cboCH2AoutSource_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboCH2AoutSource.KeyPress
        e.Handled = True
    End Sub

    Public Sub cboCH3AoutSource_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboCH3AoutSource.KeyPress
        e.Handled = True
    End Sub

    Private Sub tmrStatusTO_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrStatusTO.Tick
        'Clear the status string if the timer times out

        txtConfigStatus.Text = ""
        ' Disabling on the first tick makes the timer one-shot: the status text is cleared once,
        ' one interval after start_stat_TO.
        tmrStatusTO.Enabled = False
    End Sub

    Public Sub start_stat_TO(ByVal interval As Integer)
        ' Interval is in milliseconds, as for any Windows Forms timer.
        tmrStatusTO.Interval = interval
        tmrStatusTO.Enabled = True
    End Sub


    Private Sub butSetFactDefs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSetFactDefs.Click
        ' Only asks for confirmation through frmActStat; nothing is sent to the meter in this
        ' handler.
        frmActStat.confirm_popup("Are you sure you want to reset the meter to" & vbCrLf & "Factory Defaults?")
    End Sub

    Private Sub tmrGPDelay_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrGPDelay.Tick
        'Turn the timer off when the timer runs out

        GPDelay -= 1
        If GPDelay = 0 Then
            tmrGPDelay.Enabled = False
        End If
    End Sub

    Public Sub start_GPDelay(ByVal locTimer As Short)
        ' Example: start_GPDelay(5) stops the timer on the fifth tick, five tmrGPDelay intervals
        ' later.
        GPDelay = locTimer
        tmrGPDelay.Enabled = True
    End Sub

    Private Sub cboRounding_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboRounding.SelectedIndexChanged
        Dim dataIndex As Integer

        'Check for illegal resizing caused by a Windows bug
        If NoControlFix Then Exit Sub

        dataIndex = get_data_array_index("Rounding")
        ' The integer index is converted to text for StrValue, so choosing the third item stores
        ' "2".
        ActiveData2(dataIndex).StrValue = cboRounding.SelectedIndex
        Exit Sub

    End Sub

    Private Sub radAutoScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radAutoScan.Click
        Dim dataIndex As Integer

        ' Scan AutoMan stores "0" for automatic and "1" for manual scanning. radManualScan_Click
        ' writes the same mapping, so either button leaves the entry consistent with the checked
        ' state.
        dataIndex = get_data_array_index("Scan AutoMan")
        If radAutoScan.Checked Then
            ActiveData2(dataIndex).StrValue = "0"
        Else
            ActiveData2(dataIndex).StrValue = "1"
        End If
        Exit Sub

    End Sub

    Private Sub radManualScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radManualScan.Click
        Dim dataIndex As Integer

        dataIndex = get_data_array_index("Scan AutoMan")
        If radManualScan.Checked Then
            ActiveData2(dataIndex).StrValue = "1"
        Else
            ActiveData2(dataIndex).StrValue = "0"
        End If
        Exit Sub

    End Sub

    Private Sub radGoAlarm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radGoAlarm.Click
        Dim dataIndex As Integer

        ' Alarm StopGo stores "1" for Go and "0" for Stop, the same mapping radStopAlarm_Click
        ' writes.
        dataIndex = get_data_array_index("Alarm StopGo")
        If radGoAlarm.Checked Then
            ActiveData2(dataIndex).StrValue = "1"
        Else
            ActiveData2(dataIndex).StrValue = "0"
        End If
        Exit Sub

    End Sub

    Private Sub radStopAlarm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radStopAlarm.Click
        Dim dataIndex As Integer

        dataIndex = get_data_array_index("Alarm StopGo")
        If radStopAlarm.Checked Then
            ActiveData2(dataIndex).StrValue = "0"
        Else
            ActiveData2(dataIndex).StrValue = "1"
        End If
        Exit Sub

    End Sub

    Private Sub txtMBSPollTime_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMBSPollTime.KeyPress
        Dim newChar As Byte = Asc(e.KeyChar)

        ' Same proc_txt pattern as the other numeric fields, under the data name "Modbus Poll
        ' Time"; the Leave handler below then reformats the value with fix_DP.
        txtMBSPollTime.SelectionStart = proc_txt(txtMBSPollTime, "Modbus Poll Time", newChar, txtMBSPollTime.SelectionStart, txtMBSPollTime.SelectionLength)
        e.Handled = True
    End Sub

    Private Sub txtMBSPollTime_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMBSPollTime.Leave
        Dim locCursor As Integer

        locCursor = fix_DP(txtMBSPollTime, "Modbus Poll Time")
        txtMBSPollTime.Select(locCursor, 0)
    End Sub

    Private Sub txtMBSResponseTime_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMBSResponseTime.KeyPress
        Dim newChar As Byte = Asc(e.KeyChar)

        txtMBSResponseTime.SelectionStart = proc_txt(txtMBSResponseTime, "Modbus Resp Time", newChar, txtMBSResponseTime.SelectionStart, txtMBSResponseTime.SelectionLength)
        e.Handled = True
    End Sub

    Private Sub txtMBSResponseTime_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMBSResponseTime.Leave
        Dim locCursor As Integer

        locCursor = fix_DP(txtMBSResponseTime, "Modbus Resp Time")
        txtMBSResponseTime.Select(locCursor, 0)
    End Sub

    Private Sub txtDisplayRate_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDisplayRate.KeyPress
        Dim newChar As Byte = Asc(e.KeyChar)

        txtDisplayRate.SelectionStart = proc_txt(txtDisplayRate, "Display Rate", newChar, txtDisplayRate.SelectionStart, txtDisplayRate.SelectionLength)
        e.Handled = True
    End Sub

    Private Sub txtDisplayRate_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDisplayRate.Leave
        Dim locCursor As Integer

        locCursor = fix_DP(txtDisplayRate, "Display Rate")
        txtDisplayRate.Select(locCursor, 0)
    End Sub

    Private Sub cboMeterMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMeterMode.SelectedIndexChanged
        Dim dataIndex As Integer

        'Check for illegal resizing caused by a Windows bug
        If NoControlFix Then Exit Sub
        dataIndex = get_data_array_index("Meter Mode")
        ' As with Rounding, the list index itself is stored, converted to text.
        ActiveData2(dataIndex).StrValue = cboMeterMode.SelectedIndex
    End Sub

    Private Sub cboMeterMode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboMeterMode.KeyPress
        ' Blocking typed keys keeps Meter Mode choosable only from the list, like the other combo
        ' boxes.
        e.Handled = True
    End Sub

End Class
End Namespace
