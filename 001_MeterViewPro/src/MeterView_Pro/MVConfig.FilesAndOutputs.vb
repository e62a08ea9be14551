' These handlers, part of the MVConfig form, keep the meter configuration held in ActiveData2 in
' step with the form's controls, load and save it, and switch to the monitor view. Control
' handlers find a register by name with get_data_array_index and write the translated control
' value into its StrValue. The save handlers write that same array to binary files with FilePut.
' When the NoControlFix flag is set, the source and break handlers return without touching any
' data. Text boxes for analog-output values pass every key through proc_txt and let fix_DP
' reformat the text when focus leaves.
Imports System
Imports System.IO.Ports
Imports System.Threading
Imports Microsoft.VisualBasic
Imports System.Windows.Forms
Imports System.IO

Namespace MeterView_Pro
Partial Public Class MVConfig
    Inherits System.Windows.Forms.Form

    Private Function check_PW_set() As Integer
        Dim PW As String
        Dim tmp_int As Integer
        Dim y As Integer

        ' The default of 0 is the result returned when the port test below fails and the function
        ' exits early.
        check_PW_set = 0

        If Not SerialSupport.test_port() Then Exit Function

        check_PW_set = 0

        txtConfigStatus.Text = "Checking Passwords"
        frmActStat.action_status("Checking Passwords", 100)

' This loop repeats the block read until it succeeds or close_retry sets ErrorAction to EA_CLOSE. It
' returns 0 if the port test fails or the user gives up, 1 if the read works and no password is
' set, and 2 if any of the three registers starting at PassWord1 is not "0".
Retry:
        PW = MVStartup.get_block_data(5, "PassWord1")
        If PW = "Ok" Then
            check_PW_set = 1 ' Read OK

            ' Only the first register is looked up by name, and the loop reads the next two array
            ' entries, so the three password registers must stay adjacent in ActiveData2.
            tmp_int = get_data_array_index("PassWord1")

            ' The loop does not stop at the first non-"0" register, so the result is 2 and
            ' MVPassword is shown if any of the three is set.
            For y = 0 To 2
                If (ActiveData2(tmp_int + y).StrValue <> "0") Then
                    check_PW_set = 2
                    MVPassword.Visible = True
                End If
            Next

        Else
            frmActStat.close_retry(PW)
            If (ErrorAction = ERROR_ACTION.EA_CLOSE) Then Exit Function
            GoTo Retry
        End If

    End Function

    ''' <summary>
    ''' MVStartupState is written as a binary record through file number 4 to the startup settings
    ''' file beside the executable, before End stops the whole application at once.
    ''' </summary>
    Private Sub butExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butExit.Click
        FileOpen(4, Application.StartupPath & "\\" & My.Settings.Startup_ini, OpenMode.Binary)
        FilePut(4, MVStartupState)
        FileClose(4)
        End

    End Sub

    ''' <summary>
    ''' The empty Catch lets the form finish loading when the logo file is missing or unreadable,
    ''' with the picture box simply left blank.
    ''' </summary>
    Private Sub MVConfig_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            picLogo.ImageLocation = Application.StartupPath & LogoFileName

            picLogo.Load()
        Catch ex As Exception
        End Try

        set_config_tooltip()

        ' Unlike the logo, this icon lookup is outside the Try, so an exception from it propagates
        ' out of Load.
        Me.Icon = Icon.ExtractAssociatedIcon(System.Windows.Forms.Application.StartupPath & "\PrivateLabel\" & IconFileName)

    End Sub

    ''' <summary>
    ''' The monitor is opened only while MeterConnected is true. The config form is hidden and
    ''' disabled rather than closed, so its state is still there when it is shown again.
    ''' </summary>
    Private Sub ToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem2.Click
        If (MeterConnected) Then
            MVCustomMon.init_cust_mon(True)
            Me.Enabled = False
            Me.Visible = False
            MVMonitor.Enabled = True
            MVMonitor.Visible = True
        Else
            txtConfigStatus.Text = "Monitor Error - Meter is NOT connected"
        End If
    End Sub

    Private Sub MenuStrip1_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs)
    End Sub

    Sub New()
        MyBase.New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' The file holds a leading Integer, data_len, followed by one FilePut record for each register
    ''' that is not write-only, taken from the two ranges below in array order.
    ''' </summary>
    Private Sub SaveConfigurationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveConfigurationToolStripMenuItem.Click
        Dim index As Integer
        Dim data_len As Integer

        MVStartup.SaveFileDialog1.Title = "Save Meter Config File"
        MVStartup.SaveFileDialog1.InitialDirectory = Application.StartupPath & "\Meter Data"
        MVStartup.SaveFileDialog1.Filter = MVPAppName & " files (*.MVP)|*.MVP|All files (*.*)|*.*"
        MVStartup.SaveFileDialog1.FilterIndex = 1
        MVStartup.SaveFileDialog1.RestoreDirectory = True

        MVStartup.SaveFileDialog1.FileName = ""

        If (MVStartup.SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            FileOpen(2, MVStartup.SaveFileDialog1.FileName, OpenMode.Binary)
            ' data_len comes from the range bounds, not from a count of the records written. For
            ' example, with Max 100, Scale 20, Start 200 and End 210, it is 130.
            data_len = MaxDataRegisters + ScaleDataRegisters + (EndDataROnly - StartDataROnly)
            FilePut(2, data_len)

            ' Check the output breaks and set if not selected

            If Not (chkBreak.Checked) Then
                index = get_data_array_index("AoutBreak")
                ' StrValue receives an Integer here, which VB converts to the string "32000".
                ActiveData2(index).StrValue = 32000
            End If

            If Not (chkCH2Break.Checked) Then
                index = get_data_array_index("CH2 AoutBreak")
                ActiveData2(index).StrValue = 32000
            End If

            If Not (chkCh3Break.Checked) Then
                index = get_data_array_index("CH3 AoutBreak")
                ActiveData2(index).StrValue = 32000
            End If

            ' Both loops use inclusive bounds. Write-only registers are skipped, so the position
            ' of a record in the file depends on how many earlier registers are write-only.
            For index = 0 To MaxDataRegisters + ScaleDataRegisters
                If (ActiveData2(index).ReadWrite <> READ_WRITE.RW_WRITEONLY) Then
                    FilePut(2, ActiveData2(index))
                End If
            Next

            For index = StartDataROnly To EndDataROnly
                If (ActiveData2(index).ReadWrite <> READ_WRITE.RW_WRITEONLY) Then
                    FilePut(2, ActiveData2(index))
                End If
            Next

            FileClose(2)
        End If

        ' A cancelled dialog leaves the cleared FileName, and the last file stays as it was.
        If MVStartup.SaveFileDialog1.FileName <> "" Then MVStartupState.LastFile = MVStartup.SaveFileDialog1.FileName

    End Sub

    Private Sub LoadDefaultsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadDefaultsToolStripMenuItem.Click

        ' Moving focus to the logo fires the Leave handler of any text box still being edited, so
        ' its value is committed through fix_DP before new data is loaded.
        picLogo.Focus()

        ' When the defaults file cannot be read, the handler exits without changing the status
        ' text or rebuilding the panels.
        If Not (read_deafult_file()) Then Exit Sub

        ' On a meter-type mismatch the handler stops before the dependency fixes and the panel
        ' rebuild, and clears the file name box.
        If Not (check_meter_type_from_file()) Then
            frmActStat.action_status("Error - Meter does not match selected meter type", 0)
            txtConfigStatus.Text = "Error - Meter does not match selected meter type"
            txtDataFileName.Text = ""
            Exit Sub
        End If

        ' The order matters: the values are made consistent first, and only then are the panels,
        ' combo boxes and control positions built from them.
        fix_dependencies()
        fix_non_used_values()

        build_panels()
        init_cbo()

        place_all()

        frmActStat.action_status("Meter default configuration is loaded", 200)

        txtConfigStatus.Text = "Meter default data loaded"

        txtDataFileName.Text = "Default data"

    End Sub

    ' Save Defaults
    Private Sub SaveDefaultsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveDefaultsToolStripMenuItem.Click
        Dim ftemp_filename As String
        Dim index As Integer
        Dim y As Integer
        Dim data_len As Integer

        ' The name comes from the MeterSelIndex of the selected meter type. For example,
        ' MeterSelIndex 3 gives "Meter3__Default_file__.dft" in the Meter Data folder.
        ftemp_filename = Application.StartupPath & "\Meter Data\Meter" & MeterTypeArray(MVStartup.cboMeterType.SelectedIndex).MeterSelIndex & "__Default_file__.dft"

        Try

            FileOpen(1, ftemp_filename, OpenMode.Binary)
            data_len = MaxDataRegisters + ScaleDataRegisters + (EndDataROnly - StartDataROnly)
            FilePut(1, data_len)

            ' Unlike the configuration save, this loop writes every register in range, write-only
            ' ones included, and applies no break substitution.
            For y = 0 To MaxDataRegisters + ScaleDataRegisters
                index = get_data_array_index("AoutManual")
                If (index = y) Then index = 4
                FilePut(1, ActiveData2(y))
            Next

            For y = StartDataROnly To EndDataROnly
                FilePut(1, ActiveData2(y))
            Next

            FileClose(1)

            frmActStat.action_status("Default File Saved", 0)
            txtConfigStatus.Text = "Default File Saved"
            txtDataFileName.Text = ""
        Catch ex As Exception
            ' FileClose in the Catch frees file number 1, so a later save can open it again after
            ' an error.
            FileClose(1)
            frmActStat.action_status("Default File Save Error", 0)
            txtConfigStatus.Text = "Default File Save Error"
            txtDataFileName.Text = ""
        End Try

    End Sub

    ''' <summary>
    ''' The order matters here. adjust_DP must receive LastCH1AoutSrc while it still holds the
    ''' previous source's decimal-point setting, and only afterwards is it refreshed from the new
    ''' source. Refreshing it first would give adjust_DP the same old and new setting.
    ''' </summary>
    Public Sub cboAoutSource_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAoutSource.SelectedIndexChanged
        Dim index As Integer

        If (NoControlFix) Then Exit Sub

        index = get_data_array_index("AoutSource")

        ' AOutSrcXlate maps the combo box position to the register value, so the stored code does
        ' not have to equal SelectedIndex.
        ActiveData2(index).StrValue = AOutSrcXlate(cboAoutSource.SelectedIndex)

        update_dec_feet_format()

        fixUtil.adjust_DP(txtAoutDisp_1, "AoutDisplay_1", LastCH1AoutSrc)
        fixUtil.adjust_DP(txtAoutDisp_2, "AoutDisplay_2", LastCH1AoutSrc)

        LastCH1AoutSrc = get_AOut_DP("")

        fix_Aout_tab_enables()

    End Sub

    ''' <summary>
    ''' Same sequence as the channel 1 handler, but using the "CH2" register names and
    ''' LastCH2AoutSrc.
    ''' </summary>
    Public Sub cboCH2AoutSource_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCH2AoutSource.SelectedIndexChanged
        Dim index As Integer

        If (NoControlFix) Then Exit Sub

        index = get_data_array_index("CH2 AoutSource")

        ActiveData2(index).StrValue = AOutSrcXlate(cboCH2AoutSource.SelectedIndex)

        update_dec_feet_format()

        fixUtil.adjust_DP(txtCH2AoutDisp_1, "CH2 AoutDisplay_1", LastCH2AoutSrc)
        fixUtil.adjust_DP(txtCH2AoutDisp_2, "CH2 AoutDisplay_2", LastCH2AoutSrc)

        LastCH2AoutSrc = get_AOut_DP("CH2")

        fix_Aout_tab_enables()

    End Sub

    ''' <summary>
    ''' Same sequence as the channel 1 handler, but using the "CH3" register names and
    ''' LastCH3AoutSrc.
    ''' </summary>
    Public Sub cboCH3AoutSource_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCH3AoutSource.SelectedIndexChanged
        Dim index As Integer

        If (NoControlFix) Then Exit Sub

        index = get_data_array_index("CH3 AoutSource")

        ActiveData2(index).StrValue = AOutSrcXlate(cboCH3AoutSource.SelectedIndex)

        update_dec_feet_format()

        fixUtil.adjust_DP(txtCH3AoutDisp_1, "CH3 AoutDisplay_1", LastCH3AoutSrc)
        fixUtil.adjust_DP(txtCH3AoutDisp_2, "CH3 AoutDisplay_2", LastCH3AoutSrc)

        LastCH3AoutSrc = get_AOut_DP("CH3")

        fix_Aout_tab_enables()

    End Sub

    ''' <summary>
    ''' Unticking the box changes only the text box, which shows "Ignore". The register keeps its
    ''' value until a configuration save replaces it with 32000.
    ''' </summary>
    Private Sub chkBreak_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBreak.CheckedChanged
        Dim index As Integer

        If (NoControlFix) Then Exit Sub

        If (chkBreak.Checked) Then
            index = get_data_array_index("AoutBreak")
            ' fix_DP_from_data formats the stored register value, so the box shows the saved break
            ' value again when it is re-ticked.
            txtAoutBreak.Text = fix_DP_from_data(index)
            txtAoutBreak.Enabled = True
        Else
            txtAoutBreak.Text = "Ignore"
            txtAoutBreak.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Same handling as chkBreak, but for the channel 2 break register and text box.
    ''' </summary>
    Private Sub chkCH2Break_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCH2Break.CheckedChanged
        Dim index As Integer

        If (NoControlFix) Then Exit Sub

        If (chkCH2Break.Checked) Then
            index = get_data_array_index("CH2 AoutBreak")
            txtCH2AoutBreak.Text = fix_DP_from_data(index)
            txtCH2AoutBreak.Enabled = True
        Else
            txtCH2AoutBreak.Text = "Ignore"
            txtCH2AoutBreak.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Same handling as chkBreak, but for the channel 3 break register and text box.
    ''' </summary>
    Private Sub chkCh3Break_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCh3Break.CheckedChanged
        Dim index As Integer

        If (NoControlFix) Then Exit Sub

        If (chkCh3Break.Checked) Then
            index = get_data_array_index("CH3 AoutBreak")
            txtCH3AoutBreak.Text = fix_DP_from_data(index)
            txtCH3AoutBreak.Enabled = True
        Else
            txtCH3AoutBreak.Text = "Ignore"
            txtCH3AoutBreak.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' This handler has no NoControlFix check, so it writes the register even when the selection is
    ''' changed from code.
    ''' </summary>
    Private Sub cboMainDisplay_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMainDisplay.SelectedIndexChanged
        Dim index As Integer

        index = get_data_array_index("MainDisplay")
        ActiveData2(index).StrValue = DisplayXlate(cboMainDisplay.SelectedIndex)
        ' The sixteen list check boxes are shown only while the selected item's text contains
        ' "PVn". The index variable is reused as the loop counter once the register has been
        ' written.
        If (cboMainDisplay.Text.Contains("PVn")) Then
            lblMainDispList.Visible = True
            For index = 0 To 15
                chkMainDispList(index).Visible = True
            Next
        Else
            lblMainDispList.Visible = False
            For index = 0 To 15
                chkMainDispList(index).Visible = False
            Next
        End If


    End Sub

    ''' <summary>
    ''' Same handling as the main display, but for the small-display register and its own label and
    ''' sixteen check boxes.
    ''' </summary>
    Private Sub cboSmallDisplay_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSmallDisplay.SelectedIndexChanged
        Dim index As Integer

        index = get_data_array_index("SmallDisplay")
        ActiveData2(index).StrValue = DisplayXlate(cboSmallDisplay.SelectedIndex)

        If (cboSmallDisplay.Text.Contains("PVn")) Then
            lblSmallDispList.Visible = True
            For index = 0 To 15
                chkSmallDispList(index).Visible = True
            Next
        Else
            lblSmallDispList.Visible = False
            For index = 0 To 15
                chkSmallDispList(index).Visible = False
            Next
        End If

    End Sub

    Private Sub cboDisplayIntensity_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDisplayIntensity.SelectedIndexChanged
        Dim index As Integer
        index = get_data_array_index("DisplayIntensity")
        ' The intensity is stored as SelectedIndex + 1, so the first item gives 1 and no selection
        ' (-1) gives 0.
        ActiveData2(index).StrValue = cboDisplayIntensity.SelectedIndex + 1
    End Sub

    ''' <summary>
    ''' Setting Handled stops the TextBox from inserting the character itself. proc_txt does all the
    ''' editing and returns the new caret position.
    ''' </summary>
    Private Sub txtAoutDisp_1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAoutDisp_1.KeyPress
        Dim KeyAscii As Byte = CByte(Asc(e.KeyChar))

        txtAoutDisp_1.SelectionStart = proc_txt(txtAoutDisp_1, "AoutDisplay_1", CByte(Asc(e.KeyChar)), txtAoutDisp_1.SelectionStart, txtAoutDisp_1.SelectionLength)
        e.Handled = True
    End Sub

    ''' <summary>
    ''' fix_DP reformats the text for the register's decimal point and returns a caret position,
    ''' where the caret is placed with an empty selection.
    ''' </summary>
    Private Sub txtAoutDisp_1_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles txtAoutDisp_1.Leave
        Dim cpos As Integer

        cpos = fix_DP(txtAoutDisp_1, "AoutDisplay_1")
        txtAoutDisp_1.Select(cpos, 0)
    End Sub

    Private Sub txtAoutDisp_2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAoutDisp_2.KeyPress
        Dim KeyAscii As Byte = CByte(Asc(e.KeyChar))

        txtAoutDisp_2.SelectionStart = proc_txt(txtAoutDisp_2, "AoutDisplay_2", CByte(Asc(e.KeyChar)), txtAoutDisp_2.SelectionStart, txtAoutDisp_2.SelectionLength)
        e.Handled = True
    End Sub

    Private Sub txtAoutDisp_2_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles txtAoutDisp_2.Leave
        Dim cpos As Integer

        cpos = fix_DP(txtAoutDisp_2, "AoutDisplay_2")
        txtAoutDisp_2.Select(cpos, 0)
    End Sub

    Private Sub txtAoutOutput_1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAoutOutput_1.KeyPress
        Dim KeyAscii As Byte = CByte(Asc(e.KeyChar))

        txtAoutOutput_1.SelectionStart = proc_txt(txtAoutOutput_1, "AoutOutput_1", CByte(Asc(e.KeyChar)), txtAoutOutput_1.SelectionStart, txtAoutOutput_1.SelectionLength)
        e.Handled = True
    End Sub

    ''' <summary>
    ''' After reformatting, the final text is also kept in LastCH1AoutO1.
    ''' </summary>
    Private Sub txtAoutOutput_1_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles txtAoutOutput_1.Leave
        Dim cpos As Integer

        cpos = fix_DP(txtAoutOutput_1, "AoutOutput_1")
        txtAoutOutput_1.Select(cpos, 0)

        LastCH1AoutO1 = txtAoutOutput_1.Text

    End Sub

    Private Sub txtAoutOutput_2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAoutOutput_2.KeyPress
        Dim KeyAscii As Byte = CByte(Asc(e.KeyChar))

        txtAoutOutput_2.SelectionStart = proc_txt(txtAoutOutput_2, "AoutOutput_2", CByte(Asc(e.KeyChar)), txtAoutOutput_2.SelectionStart, txtAoutOutput_2.SelectionLength)
        e.Handled = True
    End Sub

    ''' <summary>
    ''' After reformatting, the final text is also kept in LastCH1AoutO2.
    ''' </summary>
    Private Sub txtAoutOutput_2_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles txtAoutOutput_2.Leave
        Dim cpos As Integer

        cpos = fix_DP(txtAoutOutput_2, "AoutOutput_2")
        txtAoutOutput_2.Select(cpos, 0)

        LastCH1AoutO2 = txtAoutOutput_2.Text

    End Sub

    ''' <summary>
    ''' The channel 2 and channel 3 handlers below repeat the channel 1 pattern with their own
    ''' register names.
    ''' </summary>
    Private Sub txtCH2AoutDisp_1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCH2AoutDisp_1.KeyPress
        Dim KeyAscii As Byte = CByte(Asc(e.KeyChar))

        txtCH2AoutDisp_1.SelectionStart = proc_txt(txtCH2AoutDisp_1, "CH2 AoutDisplay_1", CByte(Asc(e.KeyChar)), txtCH2AoutDisp_1.SelectionStart, txtCH2AoutDisp_1.SelectionLength)
        e.Handled = True
    End Sub

    Private Sub txtCH2AoutDisp_1_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles txtCH2AoutDisp_1.Leave
        Dim cpos As Integer

        cpos = fix_DP(txtCH2AoutDisp_1, "CH2 AoutDisplay_1")
        txtCH2AoutDisp_1.Select(cpos, 0)
    End Sub

    Private Sub txtCH2AoutDisp_2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCH2AoutDisp_2.KeyPress
        Dim KeyAscii As Byte = CByte(Asc(e.KeyChar))

        txtCH2AoutDisp_2.SelectionStart = proc_txt(txtCH2AoutDisp_2, "CH2 AoutDisplay_2", CByte(Asc(e.KeyChar)), txtCH2AoutDisp_2.SelectionStart, txtCH2AoutDisp_2.SelectionLength)
        e.Handled = True
    End Sub

    Private Sub txtCH2AoutDisp_2_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles txtCH2AoutDisp_2.Leave
        Dim cpos As Integer

        cpos = fix_DP(txtCH2AoutDisp_2, "CH2 AoutDisplay_2")
        txtCH2AoutDisp_2.Select(cpos, 0)
    End Sub

    Private Sub txtCH2AoutOutput_1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCH2AoutOutput_1.KeyPress
        Dim KeyAscii As Byte = CByte(Asc(e.KeyChar))

        txtCH2AoutOutput_1.SelectionStart = proc_txt(txtCH2AoutOutput_1, "CH2 AoutOutput_1", CByte(Asc(e.KeyChar)), txtCH2AoutOutput_1.SelectionStart, txtCH2AoutOutput_1.SelectionLength)
        e.Handled = True
    End Sub

    ''' <summary>
    ''' After reformatting, the final text is also kept in LastCH2AoutO1.
    ''' </summary>
    Private Sub txtCH2AoutOutput_1_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles txtCH2AoutOutput_1.Leave
        Dim cpos As Integer

        cpos = fix_DP(txtCH2AoutOutput_1, "CH2 AoutOutput_1")
        txtCH2AoutOutput_1.Select(cpos, 0)
        LastCH2AoutO1 = txtCH2AoutOutput_1.Text

    End Sub

    Private Sub txtCH2AoutOutput_2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCH2AoutOutput_2.KeyPress
        Dim KeyAscii As Byte = CByte(Asc(e.KeyChar))

        txtCH2AoutOutput_2.SelectionStart = proc_txt(txtCH2AoutOutput_2, "CH2 AoutOutput_2", CByte(Asc(e.KeyChar)), txtCH2AoutOutput_2.SelectionStart, txtCH2AoutOutput_2.SelectionLength)
        e.Handled = True
    End Sub

    ''' <summary>
    ''' After reformatting, the final text is also kept in LastCH2AoutO2.
    ''' </summary>
    Private Sub txtCH2AoutOutput_2_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles txtCH2AoutOutput_2.Leave
        Dim cpos As Integer

        cpos = fix_DP(txtCH2AoutOutput_2, "CH2 AoutOutput_2")
        txtCH2AoutOutput_2.Select(cpos, 0)
        LastCH2AoutO2 = txtCH2AoutOutput_2.Text

    End Sub

    ''' <summary>
    ''' The channel 3 display entries use the "CH3 AoutDisplay" register names.
    ''' </summary>
    Private Sub txtCH3AoutDisp_1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCH3AoutDisp_1.KeyPress
        Dim KeyAscii As Byte = CByte(Asc(e.KeyChar))

        txtCH3AoutDisp_1.SelectionStart = proc_txt(txtCH3AoutDisp_1, "CH3 AoutDisplay_1", CByte(Asc(e.KeyChar)), txtCH3AoutDisp_1.SelectionStart, txtCH3AoutDisp_1.SelectionLength)
        e.Handled = True
    End Sub

    Private Sub txtCH3AoutDisp_1_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles txtCH3AoutDisp_1.Leave
        Dim cpos As Integer

        cpos = fix_DP(txtCH3AoutDisp_1, "CH3 AoutDisplay_1")
        txtCH3AoutDisp_1.Select(cpos, 0)
    End Sub

    ''' <summary>
    ''' Keys for the second channel 3 display value are routed the same way, and proc_txt controls
    ''' the caret.
    ''' </summary>
    Private Sub txtCH3AoutDisp_2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCH3AoutDisp_2.KeyPress
        Dim KeyAscii As Byte = CByte(Asc(e.KeyChar))

        txtCH3AoutDisp_2.SelectionStart = proc_txt(txtCH3AoutDisp_2, "CH3 AoutDisplay_2", CByte(Asc(e.KeyChar)), txtCH3AoutDisp_2.SelectionStart, txtCH3AoutDisp_2.SelectionLength)
        e.Handled = True
    End Sub


End Class
End Namespace
