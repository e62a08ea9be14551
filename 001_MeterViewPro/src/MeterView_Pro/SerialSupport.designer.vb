Namespace MeterView_Pro
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SerialSupport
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
        Me.components = New System.ComponentModel.Container
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.cboComPort = New System.Windows.Forms.ComboBox
        Me.cboBaudRate = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.cboParity = New System.Windows.Forms.ComboBox
        Me.lblSerialHeading = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label12 = New System.Windows.Forms.Label
        Me.butReadMeterSerialSettings = New System.Windows.Forms.Button
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtCharTO = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.butOK = New System.Windows.Forms.Button
        Me.txtXmitDelay = New System.Windows.Forms.TextBox
        Me.cboMeterID = New System.Windows.Forms.ComboBox
        Me.ttpSetSerial = New System.Windows.Forms.ToolTip(Me.components)
        Me.butCancel = New System.Windows.Forms.Button
        Me.cboMonitorScanRate = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.butRefreshPortList = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.panConnectDot = New System.Windows.Forms.Panel
        Me.lblConnectStatus = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(9, 44)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Meter Address"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(15, 104)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Baud Rate"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(35, 46)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(63, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Com Port"
        '
        'cboComPort
        '
        Me.cboComPort.FormattingEnabled = True
        Me.cboComPort.Location = New System.Drawing.Point(123, 44)
        Me.cboComPort.Name = "cboComPort"
        Me.cboComPort.Size = New System.Drawing.Size(71, 21)
        Me.cboComPort.TabIndex = 3
        '
        'cboBaudRate
        '
        Me.cboBaudRate.FormattingEnabled = True
        Me.cboBaudRate.Items.AddRange(New Object() {"300", "600", "1200", "2400", "4800", "9600", "19200"})
        Me.cboBaudRate.Location = New System.Drawing.Point(147, 99)
        Me.cboBaudRate.Name = "cboBaudRate"
        Me.cboBaudRate.Size = New System.Drawing.Size(70, 21)
        Me.cboBaudRate.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(15, 139)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 16)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Parity / Stop"
        '
        'cboParity
        '
        Me.cboParity.FormattingEnabled = True
        Me.cboParity.Items.AddRange(New Object() {"None - 1 Stop", "None - 2 Stop", "Odd", "Even"})
        Me.cboParity.Location = New System.Drawing.Point(147, 134)
        Me.cboParity.Name = "cboParity"
        Me.cboParity.Size = New System.Drawing.Size(70, 21)
        Me.cboParity.TabIndex = 7
        '
        'lblSerialHeading
        '
        Me.lblSerialHeading.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSerialHeading.Location = New System.Drawing.Point(23, 24)
        Me.lblSerialHeading.Name = "lblSerialHeading"
        Me.lblSerialHeading.Size = New System.Drawing.Size(514, 24)
        Me.lblSerialHeading.TabIndex = 11
        Me.lblSerialHeading.Text = "Connection"
        Me.lblSerialHeading.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Label12)
        Me.Panel1.Controls.Add(Me.butReadMeterSerialSettings)
        Me.Panel1.Controls.Add(Me.Label11)
        Me.Panel1.Controls.Add(Me.txtCharTO)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.butOK)
        Me.Panel1.Controls.Add(Me.txtXmitDelay)
        Me.Panel1.Controls.Add(Me.cboMeterID)
        Me.Panel1.Controls.Add(Me.cboParity)
        Me.Panel1.Controls.Add(Me.cboBaudRate)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Location = New System.Drawing.Point(295, 71)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(242, 277)
        Me.Panel1.TabIndex = 12
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(61, 10)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(113, 20)
        Me.Label12.TabIndex = 15
        Me.Label12.Text = "Meter Settings"
        '
        'butReadMeterSerialSettings
        '
        Me.butReadMeterSerialSettings.Location = New System.Drawing.Point(118, 241)
        Me.butReadMeterSerialSettings.Name = "butReadMeterSerialSettings"
        Me.butReadMeterSerialSettings.Size = New System.Drawing.Size(103, 23)
        Me.butReadMeterSerialSettings.TabIndex = 14
        Me.butReadMeterSerialSettings.Text = "Check Connection"
        Me.butReadMeterSerialSettings.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(10, 63)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(120, 31)
        Me.Label11.TabIndex = 13
        Me.Label11.Text = "Note: Meter Address is not written to the meter."
        '
        'txtCharTO
        '
        Me.txtCharTO.Location = New System.Drawing.Point(148, 204)
        Me.txtCharTO.MaximumSize = New System.Drawing.Size(70, 25)
        Me.txtCharTO.Name = "txtCharTO"
        Me.txtCharTO.Size = New System.Drawing.Size(70, 20)
        Me.txtCharTO.TabIndex = 12
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(15, 206)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(88, 16)
        Me.Label9.TabIndex = 11
        Me.Label9.Text = "Char Timeout"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(15, 171)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(99, 16)
        Me.Label8.TabIndex = 10
        Me.Label8.Text = "Transmit Delay"
        '
        'butOK
        '
        Me.butOK.Enabled = False
        Me.butOK.Location = New System.Drawing.Point(15, 241)
        Me.butOK.Name = "butOK"
        Me.butOK.Size = New System.Drawing.Size(87, 23)
        Me.butOK.TabIndex = 13
        Me.butOK.Text = "Write to Meter"
        Me.butOK.UseVisualStyleBackColor = True
        '
        'txtXmitDelay
        '
        Me.txtXmitDelay.Location = New System.Drawing.Point(148, 169)
        Me.txtXmitDelay.Name = "txtXmitDelay"
        Me.txtXmitDelay.Size = New System.Drawing.Size(70, 20)
        Me.txtXmitDelay.TabIndex = 9
        '
        'cboMeterID
        '
        Me.cboMeterID.FormattingEnabled = True
        Me.cboMeterID.Location = New System.Drawing.Point(147, 56)
        Me.cboMeterID.Name = "cboMeterID"
        Me.cboMeterID.Size = New System.Drawing.Size(71, 21)
        Me.cboMeterID.TabIndex = 6
        '
        'ttpSetSerial
        '
        Me.ttpSetSerial.AutoPopDelay = 5000
        Me.ttpSetSerial.InitialDelay = 1000
        Me.ttpSetSerial.IsBalloon = True
        Me.ttpSetSerial.ReshowDelay = 100
        '
        'butCancel
        '
        Me.butCancel.Location = New System.Drawing.Point(356, 389)
        Me.butCancel.Name = "butCancel"
        Me.butCancel.Size = New System.Drawing.Size(105, 23)
        Me.butCancel.TabIndex = 14
        Me.butCancel.Text = "Cancel"
        Me.butCancel.UseVisualStyleBackColor = True
        '
        'cboMonitorScanRate
        '
        Me.cboMonitorScanRate.FormattingEnabled = True
        Me.cboMonitorScanRate.Items.AddRange(New Object() {"0.5", "1", "2.5", "5", "10"})
        Me.cboMonitorScanRate.Location = New System.Drawing.Point(136, 50)
        Me.cboMonitorScanRate.Name = "cboMonitorScanRate"
        Me.cboMonitorScanRate.Size = New System.Drawing.Size(71, 21)
        Me.cboMonitorScanRate.TabIndex = 15
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(33, 44)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(97, 39)
        Me.Label6.TabIndex = 16
        Me.Label6.Text = "Monitor Mode Update Rate"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(140, 76)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(60, 16)
        Me.Label7.TabIndex = 17
        Me.Label7.Text = "seconds"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(83, 389)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(101, 23)
        Me.Button1.TabIndex = 18
        Me.Button1.Text = "Use as Default"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.butRefreshPortList)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.cboComPort)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Location = New System.Drawing.Point(23, 71)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(244, 121)
        Me.Panel2.TabIndex = 19
        '
        'butRefreshPortList
        '
        Me.butRefreshPortList.Location = New System.Drawing.Point(58, 79)
        Me.butRefreshPortList.Name = "butRefreshPortList"
        Me.butRefreshPortList.Size = New System.Drawing.Size(119, 23)
        Me.butRefreshPortList.TabIndex = 15
        Me.butRefreshPortList.Text = "Refresh COM List"
        Me.butRefreshPortList.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(63, 10)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(112, 20)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Serial Settings"
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.Label10)
        Me.Panel3.Controls.Add(Me.Label6)
        Me.Panel3.Controls.Add(Me.cboMonitorScanRate)
        Me.Panel3.Controls.Add(Me.Label7)
        Me.Panel3.Location = New System.Drawing.Point(23, 238)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(244, 110)
        Me.Panel3.TabIndex = 20
        Me.Panel3.Visible = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(52, 10)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(132, 20)
        Me.Label10.TabIndex = 18
        Me.Label10.Text = "Program Settings"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(148, 357)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(115, 16)
        Me.Label13.TabIndex = 21
        Me.Label13.Text = "Connection Status"
        '
        'panConnectDot
        '
        Me.panConnectDot.BackColor = System.Drawing.Color.White
        Me.panConnectDot.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panConnectDot.Location = New System.Drawing.Point(273, 358)
        Me.panConnectDot.Name = "panConnectDot"
        Me.panConnectDot.Size = New System.Drawing.Size(15, 15)
        Me.panConnectDot.TabIndex = 24
        '
        'lblConnectStatus
        '
        Me.lblConnectStatus.AutoSize = True
        Me.lblConnectStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConnectStatus.Location = New System.Drawing.Point(297, 357)
        Me.lblConnectStatus.Name = "lblConnectStatus"
        Me.lblConnectStatus.Size = New System.Drawing.Size(96, 16)
        Me.lblConnectStatus.TabIndex = 25
        Me.lblConnectStatus.Text = "No Connection"
        '
        'SerialSupport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(565, 432)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblConnectStatus)
        Me.Controls.Add(Me.panConnectDot)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.butCancel)
        Me.Controls.Add(Me.lblSerialHeading)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SerialSupport"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "MeterView Connection"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboComPort As System.Windows.Forms.ComboBox
    Friend WithEvents cboBaudRate As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboParity As System.Windows.Forms.ComboBox
    Friend WithEvents lblSerialHeading As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ttpSetSerial As System.Windows.Forms.ToolTip
    Friend WithEvents cboMeterID As System.Windows.Forms.ComboBox
    Friend WithEvents butOK As System.Windows.Forms.Button
    Friend WithEvents butCancel As System.Windows.Forms.Button
    Friend WithEvents cboMonitorScanRate As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtXmitDelay As System.Windows.Forms.TextBox
    Friend WithEvents txtCharTO As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents butRefreshPortList As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents butReadMeterSerialSettings As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents panConnectDot As System.Windows.Forms.Panel
    Friend WithEvents lblConnectStatus As System.Windows.Forms.Label
End Class
End Namespace
