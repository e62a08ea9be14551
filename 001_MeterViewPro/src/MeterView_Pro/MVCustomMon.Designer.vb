Namespace MeterView_Pro
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MVCustomMon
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
        Me.panMonSetup = New System.Windows.Forms.Panel
        Me.panMonSetup_2 = New System.Windows.Forms.Panel
        Me.txtGroupTitle = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.ttpCustomMon = New System.Windows.Forms.ToolTip(Me.components)
        Me.butOK = New System.Windows.Forms.Button
        Me.butCancel = New System.Windows.Forms.Button
        Me.ColorDialog = New System.Windows.Forms.ColorDialog
        Me.butClearAll = New System.Windows.Forms.Button
        Me.butSetDefaults = New System.Windows.Forms.Button
        Me.txtCustomFileName = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.diagLoadCustom = New System.Windows.Forms.OpenFileDialog
        Me.butLoadCustom = New System.Windows.Forms.Button
        Me.butSaveCustom = New System.Windows.Forms.Button
        Me.diagSaveCustom = New System.Windows.Forms.SaveFileDialog
        Me.panMonSetup.SuspendLayout()
        Me.SuspendLayout()
        '
        'panMonSetup
        '
        Me.panMonSetup.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panMonSetup.Controls.Add(Me.panMonSetup_2)
        Me.panMonSetup.Controls.Add(Me.txtGroupTitle)
        Me.panMonSetup.Controls.Add(Me.Label4)
        Me.panMonSetup.Controls.Add(Me.Label3)
        Me.panMonSetup.Controls.Add(Me.Label1)
        Me.panMonSetup.Controls.Add(Me.Label7)
        Me.panMonSetup.Controls.Add(Me.Label6)
        Me.panMonSetup.Location = New System.Drawing.Point(40, 154)
        Me.panMonSetup.Name = "panMonSetup"
        Me.panMonSetup.Size = New System.Drawing.Size(445, 273)
        Me.panMonSetup.TabIndex = 14
        '
        'panMonSetup_2
        '
        Me.panMonSetup_2.AutoScroll = True
        Me.panMonSetup_2.Location = New System.Drawing.Point(-1, 61)
        Me.panMonSetup_2.Name = "panMonSetup_2"
        Me.panMonSetup_2.Size = New System.Drawing.Size(445, 211)
        Me.panMonSetup_2.TabIndex = 19
        '
        'txtGroupTitle
        '
        Me.txtGroupTitle.Location = New System.Drawing.Point(124, 15)
        Me.txtGroupTitle.Name = "txtGroupTitle"
        Me.txtGroupTitle.Size = New System.Drawing.Size(270, 20)
        Me.txtGroupTitle.TabIndex = 18
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(48, 18)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(59, 13)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "Group Title"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(117, 45)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 13)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "Select Color"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(332, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(31, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Units"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(212, 45)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(26, 13)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "Tag"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(17, 45)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(27, 13)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Item"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(107, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(313, 24)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Select Items for Display and Logging"
        '
        'butOK
        '
        Me.butOK.Location = New System.Drawing.Point(41, 446)
        Me.butOK.Name = "butOK"
        Me.butOK.Size = New System.Drawing.Size(75, 23)
        Me.butOK.TabIndex = 19
        Me.butOK.Text = "Set"
        Me.butOK.UseVisualStyleBackColor = True
        '
        'butCancel
        '
        Me.butCancel.Location = New System.Drawing.Point(164, 446)
        Me.butCancel.Name = "butCancel"
        Me.butCancel.Size = New System.Drawing.Size(75, 23)
        Me.butCancel.TabIndex = 20
        Me.butCancel.Text = "Cancel"
        Me.butCancel.UseVisualStyleBackColor = True
        '
        'butClearAll
        '
        Me.butClearAll.Location = New System.Drawing.Point(287, 446)
        Me.butClearAll.Name = "butClearAll"
        Me.butClearAll.Size = New System.Drawing.Size(75, 23)
        Me.butClearAll.TabIndex = 21
        Me.butClearAll.Text = "Clear All"
        Me.butClearAll.UseVisualStyleBackColor = True
        '
        'butSetDefaults
        '
        Me.butSetDefaults.Location = New System.Drawing.Point(410, 446)
        Me.butSetDefaults.Name = "butSetDefaults"
        Me.butSetDefaults.Size = New System.Drawing.Size(75, 23)
        Me.butSetDefaults.TabIndex = 22
        Me.butSetDefaults.Text = "Set Defaults"
        Me.butSetDefaults.UseVisualStyleBackColor = True
        '
        'txtCustomFileName
        '
        Me.txtCustomFileName.Enabled = False
        Me.txtCustomFileName.Location = New System.Drawing.Point(222, 112)
        Me.txtCustomFileName.Name = "txtCustomFileName"
        Me.txtCustomFileName.Size = New System.Drawing.Size(234, 20)
        Me.txtCustomFileName.TabIndex = 24
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(220, 92)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(92, 13)
        Me.Label5.TabIndex = 23
        Me.Label5.Text = "Custom File Name"
        '
        'butLoadCustom
        '
        Me.butLoadCustom.Location = New System.Drawing.Point(71, 82)
        Me.butLoadCustom.Name = "butLoadCustom"
        Me.butLoadCustom.Size = New System.Drawing.Size(115, 23)
        Me.butLoadCustom.TabIndex = 25
        Me.butLoadCustom.Text = "Load Custom File"
        Me.butLoadCustom.UseVisualStyleBackColor = True
        '
        'butSaveCustom
        '
        Me.butSaveCustom.Location = New System.Drawing.Point(71, 111)
        Me.butSaveCustom.Name = "butSaveCustom"
        Me.butSaveCustom.Size = New System.Drawing.Size(115, 23)
        Me.butSaveCustom.TabIndex = 26
        Me.butSaveCustom.Text = "Save Custom File"
        Me.butSaveCustom.UseVisualStyleBackColor = True
        '
        'MVCustomMon
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(527, 488)
        Me.ControlBox = False
        Me.Controls.Add(Me.butSaveCustom)
        Me.Controls.Add(Me.butLoadCustom)
        Me.Controls.Add(Me.txtCustomFileName)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.butSetDefaults)
        Me.Controls.Add(Me.butClearAll)
        Me.Controls.Add(Me.butCancel)
        Me.Controls.Add(Me.butOK)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.panMonSetup)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "MVCustomMon"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Custom Display and Logging"
        Me.panMonSetup.ResumeLayout(False)
        Me.panMonSetup.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents panMonSetup As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ttpCustomMon As System.Windows.Forms.ToolTip
    Friend WithEvents butOK As System.Windows.Forms.Button
    Friend WithEvents butCancel As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ColorDialog As System.Windows.Forms.ColorDialog
    Friend WithEvents txtGroupTitle As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents butClearAll As System.Windows.Forms.Button
    Friend WithEvents butSetDefaults As System.Windows.Forms.Button
    Friend WithEvents panMonSetup_2 As System.Windows.Forms.Panel
    Friend WithEvents txtCustomFileName As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents diagLoadCustom As System.Windows.Forms.OpenFileDialog
    Friend WithEvents butLoadCustom As System.Windows.Forms.Button
    Friend WithEvents butSaveCustom As System.Windows.Forms.Button
    Friend WithEvents diagSaveCustom As System.Windows.Forms.SaveFileDialog
End Class
End Namespace
