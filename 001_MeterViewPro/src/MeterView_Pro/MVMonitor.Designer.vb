Namespace MeterView_Pro
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MVMonitor
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MVMonitor))
        Me.MenuStrip2 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ChangeMeterTypeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.PrintConfigurationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MonitorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StartScanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StopScanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IntervalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cboMMLogInterval = New System.Windows.Forms.ToolStripComboBox()
        Me.UnitsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cboMMLogUnits = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.LogFileNameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.txtMMLogFileName = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.butMMLogStart = New System.Windows.Forms.ToolStripMenuItem()
        Me.butMMLogPause = New System.Windows.Forms.ToolStripMenuItem()
        Me.IntervalToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DummyComboBox1 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.StartToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PauseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.panDisplayRelays = New System.Windows.Forms.Panel()
        Me.picLogo = New System.Windows.Forms.PictureBox()
        Me.LogFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblLogStatus = New System.Windows.Forms.Label()
        Me.lblGroupTitle = New System.Windows.Forms.Label()
        Me.panAllMonDisp = New System.Windows.Forms.Panel()
        Me.tmrLogTimer = New System.Windows.Forms.Timer(Me.components)
        Me.tmrMonTimer2 = New System.Windows.Forms.Timer(Me.components)
        Me.txtMonDummy = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblScanTime = New System.Windows.Forms.Label()
        Me.tmrBlinkTime = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip2.SuspendLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip2
        '
        Me.MenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.MonitorToolStripMenuItem, Me.ToolStripMenuItem3, Me.ToolStripMenuItem1, Me.ToolStripMenuItem2, Me.AboutToolStripMenuItem, Me.LogToolStripMenuItem})
        Me.MenuStrip2.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip2.Name = "MenuStrip2"
        Me.MenuStrip2.Size = New System.Drawing.Size(817, 24)
        Me.MenuStrip2.TabIndex = 1
        Me.MenuStrip2.Text = "MenuStrip2"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator1, Me.ChangeMeterTypeToolStripMenuItem, Me.ToolStripSeparator2, Me.PrintConfigurationToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(175, 6)
        '
        'ChangeMeterTypeToolStripMenuItem
        '
        Me.ChangeMeterTypeToolStripMenuItem.Name = "ChangeMeterTypeToolStripMenuItem"
        Me.ChangeMeterTypeToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.ChangeMeterTypeToolStripMenuItem.Text = "Change Meter Type"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(175, 6)
        '
        'PrintConfigurationToolStripMenuItem
        '
        Me.PrintConfigurationToolStripMenuItem.Name = "PrintConfigurationToolStripMenuItem"
        Me.PrintConfigurationToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.PrintConfigurationToolStripMenuItem.Text = "Print Configuration"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.ExitToolStripMenuItem.Text = "Exit Program"
        '
        'MonitorToolStripMenuItem
        '
        Me.MonitorToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StartScanToolStripMenuItem, Me.StopScanToolStripMenuItem})
        Me.MonitorToolStripMenuItem.Name = "MonitorToolStripMenuItem"
        Me.MonitorToolStripMenuItem.Size = New System.Drawing.Size(62, 20)
        Me.MonitorToolStripMenuItem.Text = "Monitor"
        '
        'StartScanToolStripMenuItem
        '
        Me.StartScanToolStripMenuItem.Name = "StartScanToolStripMenuItem"
        Me.StartScanToolStripMenuItem.Size = New System.Drawing.Size(126, 22)
        Me.StartScanToolStripMenuItem.Text = "Start Scan"
        '
        'StopScanToolStripMenuItem
        '
        Me.StopScanToolStripMenuItem.Name = "StopScanToolStripMenuItem"
        Me.StopScanToolStripMenuItem.Size = New System.Drawing.Size(126, 22)
        Me.StopScanToolStripMenuItem.Text = "Stop Scan"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(72, 20)
        Me.ToolStripMenuItem3.Text = "Configure"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(81, 20)
        Me.ToolStripMenuItem1.Text = "Connection"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(75, 20)
        Me.ToolStripMenuItem2.Text = "Customize"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(52, 20)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'LogToolStripMenuItem
        '
        Me.LogToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IntervalToolStripMenuItem, Me.UnitsToolStripMenuItem, Me.ToolStripSeparator4, Me.LogFileNameToolStripMenuItem, Me.ToolStripSeparator5, Me.butMMLogStart, Me.butMMLogPause})
        Me.LogToolStripMenuItem.Name = "LogToolStripMenuItem"
        Me.LogToolStripMenuItem.Size = New System.Drawing.Size(66, 20)
        Me.LogToolStripMenuItem.Text = "Data Log"
        '
        'IntervalToolStripMenuItem
        '
        Me.IntervalToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cboMMLogInterval})
        Me.IntervalToolStripMenuItem.Name = "IntervalToolStripMenuItem"
        Me.IntervalToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.IntervalToolStripMenuItem.Text = "Interval"
        '
        'cboMMLogInterval
        '
        Me.cboMMLogInterval.Name = "cboMMLogInterval"
        Me.cboMMLogInterval.Size = New System.Drawing.Size(121, 23)
        '
        'UnitsToolStripMenuItem
        '
        Me.UnitsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cboMMLogUnits})
        Me.UnitsToolStripMenuItem.Name = "UnitsToolStripMenuItem"
        Me.UnitsToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.UnitsToolStripMenuItem.Text = "Units"
        '
        'cboMMLogUnits
        '
        Me.cboMMLogUnits.Items.AddRange(New Object() {"Seconds", "Minutes", "Hours"})
        Me.cboMMLogUnits.Name = "cboMMLogUnits"
        Me.cboMMLogUnits.Size = New System.Drawing.Size(121, 23)
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(147, 6)
        '
        'LogFileNameToolStripMenuItem
        '
        Me.LogFileNameToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.txtMMLogFileName})
        Me.LogFileNameToolStripMenuItem.Name = "LogFileNameToolStripMenuItem"
        Me.LogFileNameToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.LogFileNameToolStripMenuItem.Text = "Log File Name"
        '
        'txtMMLogFileName
        '
        Me.txtMMLogFileName.Name = "txtMMLogFileName"
        Me.txtMMLogFileName.Size = New System.Drawing.Size(100, 23)
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(147, 6)
        '
        'butMMLogStart
        '
        Me.butMMLogStart.Name = "butMMLogStart"
        Me.butMMLogStart.Size = New System.Drawing.Size(150, 22)
        Me.butMMLogStart.Text = "Start"
        '
        'butMMLogPause
        '
        Me.butMMLogPause.Name = "butMMLogPause"
        Me.butMMLogPause.Size = New System.Drawing.Size(150, 22)
        Me.butMMLogPause.Text = "Pause"
        '
        'IntervalToolStripMenuItem1
        '
        Me.IntervalToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DummyComboBox1})
        Me.IntervalToolStripMenuItem1.Name = "IntervalToolStripMenuItem1"
        Me.IntervalToolStripMenuItem1.Size = New System.Drawing.Size(152, 22)
        Me.IntervalToolStripMenuItem1.Text = "Interval"
        '
        'DummyComboBox1
        '
        Me.DummyComboBox1.Name = "DummyComboBox1"
        Me.DummyComboBox1.Size = New System.Drawing.Size(121, 23)
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(152, 22)
        Me.ToolStripMenuItem5.Text = "Save Log As"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(149, 6)
        '
        'StartToolStripMenuItem1
        '
        Me.StartToolStripMenuItem1.Name = "StartToolStripMenuItem1"
        Me.StartToolStripMenuItem1.Size = New System.Drawing.Size(152, 22)
        Me.StartToolStripMenuItem1.Text = "Start"
        '
        'PauseToolStripMenuItem
        '
        Me.PauseToolStripMenuItem.Name = "PauseToolStripMenuItem"
        Me.PauseToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.PauseToolStripMenuItem.Text = "Pause"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(447, 509)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(83, 16)
        Me.Label10.TabIndex = 10
        Me.Label10.Text = "Alarm Status"
        '
        'panDisplayRelays
        '
        Me.panDisplayRelays.BackColor = System.Drawing.SystemColors.Control
        Me.panDisplayRelays.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panDisplayRelays.Location = New System.Drawing.Point(443, 520)
        Me.panDisplayRelays.Name = "panDisplayRelays"
        Me.panDisplayRelays.Size = New System.Drawing.Size(329, 50)
        Me.panDisplayRelays.TabIndex = 6
        '
        'picLogo
        '
        Me.picLogo.Location = New System.Drawing.Point(24, 520)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(125, 50)
        Me.picLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picLogo.TabIndex = 12
        Me.picLogo.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(181, 509)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(89, 16)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Data Logging"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.lblLogStatus)
        Me.Panel1.Location = New System.Drawing.Point(175, 520)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(108, 50)
        Me.Panel1.TabIndex = 13
        '
        'lblLogStatus
        '
        Me.lblLogStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLogStatus.Location = New System.Drawing.Point(12, 7)
        Me.lblLogStatus.Name = "lblLogStatus"
        Me.lblLogStatus.Size = New System.Drawing.Size(82, 35)
        Me.lblLogStatus.TabIndex = 15
        Me.lblLogStatus.Text = "      Active      4 Hours"
        Me.lblLogStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblGroupTitle
        '
        Me.lblGroupTitle.AutoSize = True
        Me.lblGroupTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroupTitle.Location = New System.Drawing.Point(20, 35)
        Me.lblGroupTitle.Name = "lblGroupTitle"
        Me.lblGroupTitle.Size = New System.Drawing.Size(63, 20)
        Me.lblGroupTitle.TabIndex = 28
        Me.lblGroupTitle.Text = "Label2"
        '
        'panAllMonDisp
        '
        Me.panAllMonDisp.Location = New System.Drawing.Point(0, 61)
        Me.panAllMonDisp.Name = "panAllMonDisp"
        Me.panAllMonDisp.Size = New System.Drawing.Size(817, 435)
        Me.panAllMonDisp.TabIndex = 29
        '
        'tmrLogTimer
        '
        Me.tmrLogTimer.Interval = 250
        '
        'tmrMonTimer2
        '
        '
        'txtMonDummy
        '
        Me.txtMonDummy.Location = New System.Drawing.Point(864, 389)
        Me.txtMonDummy.Name = "txtMonDummy"
        Me.txtMonDummy.Size = New System.Drawing.Size(100, 20)
        Me.txtMonDummy.TabIndex = 30
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(313, 509)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(79, 16)
        Me.Label2.TabIndex = 32
        Me.Label2.Text = "Scan Status"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.lblScanTime)
        Me.Panel2.Location = New System.Drawing.Point(309, 520)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(108, 50)
        Me.Panel2.TabIndex = 31
        '
        'lblScanTime
        '
        Me.lblScanTime.BackColor = System.Drawing.SystemColors.Control
        Me.lblScanTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScanTime.Location = New System.Drawing.Point(12, 16)
        Me.lblScanTime.Name = "lblScanTime"
        Me.lblScanTime.Size = New System.Drawing.Size(82, 16)
        Me.lblScanTime.TabIndex = 16
        Me.lblScanTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tmrBlinkTime
        '
        Me.tmrBlinkTime.Interval = 1000
        '
        'MVMonitor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(817, 584)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.txtMonDummy)
        Me.Controls.Add(Me.panAllMonDisp)
        Me.Controls.Add(Me.lblGroupTitle)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.picLogo)
        Me.Controls.Add(Me.MenuStrip2)
        Me.Controls.Add(Me.panDisplayRelays)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "MVMonitor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.MenuStrip2.ResumeLayout(False)
        Me.MenuStrip2.PerformLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip2 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ChangeMeterTypeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PrintConfigurationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents picLogo As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents panDisplayRelays As System.Windows.Forms.Panel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ttpMonitor As System.Windows.Forms.ToolTip
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LogFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IntervalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StartToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PauseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblLogStatus As System.Windows.Forms.Label
    Friend WithEvents lblGroupTitle As System.Windows.Forms.Label
    Friend WithEvents panAllMonDisp As System.Windows.Forms.Panel
    Friend WithEvents LogToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IntervalToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cboMMLogInterval As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents UnitsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cboMMLogUnits As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LogFileNameToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtMMLogFileName As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents butMMLogStart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents butMMLogPause As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrLogTimer As System.Windows.Forms.Timer
    Friend WithEvents tmrMonTimer2 As System.Windows.Forms.Timer
    Friend WithEvents DummyComboBox1 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents txtMonDummy As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblScanTime As System.Windows.Forms.Label
    Friend WithEvents tmrBlinkTime As System.Windows.Forms.Timer
    Friend WithEvents MonitorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StartScanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StopScanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem


End Class
End Namespace
