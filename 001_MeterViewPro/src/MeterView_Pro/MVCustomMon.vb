' Lets the user choose up to 20 monitored parameters, each with a tag, units and a colour, and
' keeps the choice in MVStartupState, which is stored as one binary record in the startup ini
' file. init_cust_mon rebuilds the setup panel, sets the row tooltips and restarts scanning on
' MVMonitor; with InitMode True it also resets the logging controls. OK packs the selected rows
' into MVStartupState and writes it out, while Cancel reads the saved record back. Load and save
' move the same per-channel fields through MonCustomData to and from .svc files, and an item value
' of 100 marks an unused slot.
Namespace MeterView_Pro
Public Class MVCustomMon

    Public Sub set_custommon_tooltip()

    End Sub

    Private Sub MVCustomMon_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call set_custommon_tooltip()
        ttpCustomMon.SetToolTip(butOK, "Save changes and exit")
        ttpCustomMon.SetToolTip(butCancel, "Exit without saving Changes")

    End Sub

    ''' <summary>
    ''' Clears panMonSetup_2 before build_monitor_setup runs, so the panel is rebuilt from an empty
    ''' state. InitMode True also resets the logging controls on MVMonitor; False only refreshes the
    ''' panel and restarts scanning.
    ''' </summary>
    Public Sub init_cust_mon(ByVal InitMode As Boolean)
        Dim i As Integer
        Dim j As Integer

        panMonSetup_2.Controls.Clear()
        Call build_monitor_setup()
        Call build_monitor_display_setup()

        For i = 0 To 19
            ' If any of the four setters throws for index i, the rest of that row's tooltips are
            ' skipped and the loop moves on to the next row.
            Try
                ttpCustomMon.SetToolTip(cboMonItem(i), "Select parameter for display " & CStr(i))
                ttpCustomMon.SetToolTip(txtMonTag(i), "Enter tag for display " & CStr(i))
                ttpCustomMon.SetToolTip(txtMonUnits(i), "Enter units for display " & CStr(i))
                ttpCustomMon.SetToolTip(txtMonColor(i), "Select display color" & CStr(i))

            Catch ex As Exception
                Continue For
            End Try
        Next i

        MeterView_Pro.MVMonitor.lblGroupTitle.Text = MVStartupState.GroupTitle
        txtGroupTitle.Text = MVStartupState.GroupTitle
        ' The timer is stopped while its interval changes and started again afterwards. The
        ' interval is the stored poll time times 100 plus 1000 ms, so "5" gives 1500 ms. A
        ' non-numeric value makes Convert.ToInt32 throw.
        MeterView_Pro.MVMonitor.tmrMonTimer2.Enabled = False
        i = get_data_array_index("Modbus Poll Time")
        MeterView_Pro.MVMonitor.tmrMonTimer2.Interval = System.Convert.ToInt32(ActiveData2(i).StrValue) * 100 + 1000
        MeterView_Pro.MVMonitor.tmrMonTimer2.Enabled = True
        MeterView_Pro.MVMonitor.ScanStart = True
        MeterView_Pro.MVMonitor.StartScanToolStripMenuItem.Enabled = False
        MeterView_Pro.MVMonitor.StopScanToolStripMenuItem.Enabled = True

        ' Puts the monitor's state machine back at MS_GET_DP whenever the setup is applied.
        MeterView_Pro.MVMonitor.MonState = MVMonitor.MON_STATES.MS_GET_DP
        txtCustomFileName.Text = System.IO.Path.GetFileName(MVStartupState.LastCustomFile)

        If InitMode Then       ' Reset display states when called from menu
            MeterView_Pro.MVMonitor.ScanTimeColor = MeterView_Pro.MVMonitor.lblScanTime.BackColor
            MeterView_Pro.MVMonitor.cboMMLogInterval.Items.Clear()
            ' Fills the list with 1 to 60, so list index = interval - 1. That is why the next line
            ' subtracts 1: a LogInterval of 5 selects index 4, which shows 5.
            For j = 0 To 59
                MeterView_Pro.MVMonitor.cboMMLogInterval.Items.Add(j + 1)
            Next j

            set_cboM_index(MeterView_Pro.MVMonitor.cboMMLogInterval, MVStartupState.LogInterval - 1)
            set_cboM_index(MeterView_Pro.MVMonitor.cboMMLogUnits, MVStartupState.LogUnits)
            ' The next log time is now plus log_interval() seconds.
            MeterView_Pro.MVMonitor.LogTime = Now()
            MeterView_Pro.MVMonitor.LogTime = MeterView_Pro.MVMonitor.LogTime.AddSeconds(MeterView_Pro.MVMonitor.log_interval())
            MeterView_Pro.MVMonitor.butMMLogStart.Enabled = True
            MeterView_Pro.MVMonitor.butMMLogPause.Enabled = False
            MeterView_Pro.MVMonitor.IntervalToolStripMenuItem.Enabled = True
            MeterView_Pro.MVMonitor.UnitsToolStripMenuItem.Enabled = True
            MeterView_Pro.MVMonitor.LogFileNameToolStripMenuItem.Enabled = True
            MeterView_Pro.MVMonitor.FileToolStripMenuItem.Enabled = True
            MeterView_Pro.MVMonitor.ToolStripMenuItem3.Enabled = True
            MeterView_Pro.MVMonitor.ToolStripMenuItem1.Enabled = True
            MeterView_Pro.MVMonitor.ToolStripMenuItem2.Enabled = True
            ' Logging is left switched off, with its timer stopped and status Idle, until the user
            ' starts it again.
            MVStartupState.LogOn = False
            MeterView_Pro.MVMonitor.tmrLogTimer.Enabled = False
            MeterView_Pro.MVMonitor.lblLogStatus.Text = "Idle"

            MeterView_Pro.MVMonitor.StartScanToolStripMenuItem.Enabled = True
            MeterView_Pro.MVMonitor.StopScanToolStripMenuItem.Enabled = True
            ' InStr returns a position, and any non-zero value counts as True, so any stored name
            ' containing USE_DEFAULT is shown as exactly "USE_DEFAULT".
            If InStr(MVStartupState.LastLogFile, "USE_DEFAULT") Then
                MeterView_Pro.MVMonitor.txtMMLogFileName.Text = "USE_DEFAULT"
            Else
                MeterView_Pro.MVMonitor.txtMMLogFileName.Text = MVStartupState.LastLogFile
            End If
        End If

    End Sub

    ''' <summary>
    ''' Hides the form and re-reads the saved record from the ini file. Only Tags, Items, Units and
    ''' ItemColor are copied back; other fields of MVStartupState keep their in-memory values. It
    ''' then rebuilds without resetting logging.
    ''' </summary>
    Private Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click
        Dim k As Integer

        Me.Visible = False
        Me.Enabled = False


        FileOpen(4, Application.StartupPath & "\\" & My.Settings.Startup_ini, OpenMode.Binary, OpenAccess.Default, OpenShare.Default)
        FileGet(4, TempMVStartupState)
        FileClose(4)

        For k = 0 To 19
            MVStartupState.Tags(k) = TempMVStartupState.Tags(k)
            MVStartupState.Items(k) = TempMVStartupState.Items(k)
            MVStartupState.Units(k) = TempMVStartupState.Units(k)
            MVStartupState.ItemColor(k) = TempMVStartupState.ItemColor(k)
        Next k

        init_cust_mon(False)

    End Sub

    ''' <summary>
    ''' Stores the group title and custom file name, then packs the valid rows to the front of the
    ''' arrays. For example, if rows 0 and 2 are chosen and row 1 is blank, slots 0 and 1 take rows
    ''' 0 and 2, and slots 2 to 19 get 100.
    ''' </summary>
    Private Sub butOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOK.Click
        Dim i, j As Integer
        Dim MonChans As Integer

        MVStartupState.GroupTitle = txtGroupTitle.Text
        MVStartupState.LastCustomFile = CurrentCustFileName

        MonChans = MonChanCount
        ' The cap keeps i within the 20 array slots when MonChanCount is 20.
        If MonChans = 20 Then MonChans = MonChans - 1

        j = 0
        For i = 0 To MonChans
            ' A row counts only if its selection lies between 0 and MonCBOcount - 1; -1 means
            ' nothing is selected.
            If cboMonItem(i).SelectedIndex < MonCBOcount And cboMonItem(i).SelectedIndex > -1 Then
                MVStartupState.Items(j) = cboMonItem(i).SelectedIndex
                MVStartupState.Tags(j) = txtMonTag(i).Text
                MVStartupState.Units(j) = txtMonUnits(i).Text
                MVStartupState.ItemColor(j) = txtMonColor(i).BackColor.ToArgb
                j = j + 1
            End If

        Next i
        ' Marks the remaining slots empty. Their tags, units and colours are left as they were.
        For i = j To 19
            MVStartupState.Items(i) = 100
        Next i

        ' Overwrites the ini file with the whole MVStartupState record. Cancel reads this record
        ' back.
        FileOpen(4, Application.StartupPath & "\\" & My.Settings.Startup_ini, OpenMode.Binary, OpenAccess.Default, OpenShare.Default)
        FilePut(4, MVStartupState)
        FileClose(4)

        init_cust_mon(False)
        Me.Visible = False
        Me.Enabled = False

    End Sub

    ''' <summary>
    ''' Marks all 20 slots empty and clears the file name. Within this form, only
    ''' butSetDefaults_Click turns OK back on.
    ''' </summary>
    Private Sub butClearAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butClearAll.Click
        Dim k As Integer
        For k = 0 To 19
            MVStartupState.Items(k) = 100
        Next k
        butOK.Enabled = False
        txtCustomFileName.Text = ""
        CurrentCustFileName = ""
        panMonSetup_2.Controls.Clear()
        Call build_monitor_setup()

    End Sub

    ''' <summary>
    ''' Slots 0 to 15 get "PV 1" to "PV 16" and items 0 to 15. Slots 16 to 19 get items 16 to 19
    ''' with "C 1" to "C 4" and "CUnit 1" to "CUnit 4"; for example, k = 16 gives "C 1". Every
    ''' colour is red.
    ''' </summary>
    Private Sub butSetDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSetDefaults.Click
        Dim k As Integer
        For k = 0 To 15
            MVStartupState.Tags(k) = "PV " & CStr(k + 1)
            MVStartupState.Items(k) = CByte(k) ' go in table order to default values
            MVStartupState.Units(k) = "Unit " & CStr(k + 1)
            MVStartupState.ItemColor(k) = Color.Red.ToArgb

        Next k
        For k = 16 To 19
            MVStartupState.Tags(k) = "C " & CStr(k - 15)
            MVStartupState.Items(k) = CByte(k) ' go in table order to default values
            MVStartupState.Units(k) = "CUnit " & CStr(k - 15)
            MVStartupState.ItemColor(k) = Color.Red.ToArgb
        Next k

        ' This name is one of the predefined files, which butSaveCustom_Click refuses to
        ' overwrite.
        txtCustomFileName.Text = "CustomDef20.svc"
        CurrentCustFileName = "CustomDef20.svc"
        butOK.Enabled = True
        panMonSetup_2.Controls.Clear()
        Call build_monitor_setup()


    End Sub

    ''' <summary>
    ''' Reads a .svc record into MonCustomData and copies its four per-channel arrays into
    ''' MVStartupState. The group title goes only to the text box; MVStartupState.GroupTitle changes
    ''' when OK is pressed.
    ''' </summary>
    Private Sub butLoadCustom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butLoadCustom.Click
        Dim i As Integer

        diagLoadCustom.Title = "Load Custom Setup File"
        diagLoadCustom.InitialDirectory = Application.StartupPath

        diagLoadCustom.Filter = MVPAppName & " Custom files (*.svc)|*.svc"
        diagLoadCustom.FilterIndex = 1
        diagLoadCustom.RestoreDirectory = True
        diagLoadCustom.FileName = txtCustomFileName.Text

        If diagLoadCustom.ShowDialog() = Windows.Forms.DialogResult.OK Then
            CurrentCustFileName = diagLoadCustom.FileName
            txtCustomFileName.Text = System.IO.Path.GetFileName(diagLoadCustom.FileName)

            FileOpen(5, diagLoadCustom.FileName, OpenMode.Binary, OpenAccess.Default, OpenShare.Default)
            ' Finally closes file 5 even if FileGet throws, so the file number is not left open.
            Try
                FileGet(5, MonCustomData)
            Finally
                FileClose(5)
            End Try
            txtGroupTitle.Text = MonCustomData.GroupTitle

            For i = 0 To 19
                MVStartupState.Tags(i) = MonCustomData.Tags(i)
                MVStartupState.Items(i) = MonCustomData.Items(i)
                MVStartupState.Units(i) = MonCustomData.Units(i)
                MVStartupState.ItemColor(i) = MonCustomData.ItemColor(i)
            Next i

            panMonSetup_2.Controls.Clear()
            Call build_monitor_setup()
        Else
            ' Cancelling the dialog is reported the same way as a file error.
            frmActStat.action_status("Custom File Error", 300)
        End If

    End Sub

    ''' <summary>
    ''' Saves the current rows to a chosen .svc file, packed the same way as in butOK_Click, and
    ''' then triggers OK so the ini file is updated and the form is hidden.
    ''' </summary>
    Private Sub butSaveCustom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSaveCustom.Click
        Dim filename As String
        Dim i, j As Integer
        Dim MonChans As Integer

        diagSaveCustom.Title = "Save Custom Setup File"
        diagSaveCustom.InitialDirectory = Application.StartupPath

        diagSaveCustom.Filter = MVPAppName & " Custom files (*.svc)|*.svc"
        diagSaveCustom.FilterIndex = 1
        diagSaveCustom.RestoreDirectory = True
        diagSaveCustom.FileName = txtCustomFileName.Text

        If diagSaveCustom.ShowDialog() = Windows.Forms.DialogResult.OK Then
            filename = System.IO.Path.GetFileName(diagSaveCustom.FileName)
            ' Only the file name part is compared, so these five predefined names are refused in
            ' any folder.
            If (filename = "CustomDef20.svc" Or filename = "CustomDef12.svc" Or filename = "CustomDef8.svc" Or filename = "CustomDef6.svc" Or filename = "CustomDef4.svc") Then
                frmActStat.action_status("Cannot write pre-defined files", 300)
            Else
                CurrentCustFileName = diagSaveCustom.FileName
                txtCustomFileName.Text = filename
                MonCustomData.GroupTitle = txtGroupTitle.Text

                MonChans = MonChanCount
                If MonChans = 20 Then MonChans = MonChans - 1

                j = 0
                For i = 0 To MonChans
                    If cboMonItem(i).SelectedIndex < MonCBOcount And cboMonItem(i).SelectedIndex > -1 Then
                        MonCustomData.Items(j) = cboMonItem(i).SelectedIndex
                        MonCustomData.Tags(j) = txtMonTag(i).Text
                        MonCustomData.Units(j) = txtMonUnits(i).Text
                        MonCustomData.ItemColor(j) = txtMonColor(i).BackColor.ToArgb
                        j = j + 1
                    End If

                Next i
                For i = j To 19
                    MonCustomData.Items(i) = 100
                Next i


                FileOpen(5, diagSaveCustom.FileName, OpenMode.Binary, OpenAccess.Default, OpenShare.Default)
                FilePut(5, MonCustomData)
                FileClose(5)
                ' PerformClick runs butOK_Click, which also writes MVStartupState and calls
                ' init_cust_mon.
                butOK.PerformClick()
            End If
        Else
            frmActStat.action_status("Custom File Error", 300)
        End If

    End Sub
End Class
End Namespace
