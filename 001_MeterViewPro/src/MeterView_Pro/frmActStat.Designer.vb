Namespace MeterView_Pro
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmActStat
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.lblStatus = New System.Windows.Forms.Label
        Me.butOK = New System.Windows.Forms.Button
        Me.butYes = New System.Windows.Forms.Button
        Me.butNo = New System.Windows.Forms.Button
        Me.tmrStatusTime = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'lblStatus
        '
        Me.lblStatus.Location = New System.Drawing.Point(12, 12)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(320, 50)
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'butOK
        '
        Me.butOK.Location = New System.Drawing.Point(135, 70)
        Me.butOK.Name = "butOK"
        Me.butOK.Size = New System.Drawing.Size(75, 23)
        Me.butOK.Text = "OK"
        '
        'butYes
        '
        Me.butYes.Location = New System.Drawing.Point(80, 70)
        Me.butYes.Name = "butYes"
        Me.butYes.Size = New System.Drawing.Size(75, 23)
        '
        'butNo
        '
        Me.butNo.Location = New System.Drawing.Point(190, 70)
        Me.butNo.Name = "butNo"
        Me.butNo.Size = New System.Drawing.Size(75, 23)
        '
        'frmActStat
        '
        Me.ClientSize = New System.Drawing.Size(344, 105)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.butOK)
        Me.Controls.Add(Me.butYes)
        Me.Controls.Add(Me.butNo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmActStat"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Status"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents butOK As System.Windows.Forms.Button
    Friend WithEvents butYes As System.Windows.Forms.Button
    Friend WithEvents butNo As System.Windows.Forms.Button
    Friend WithEvents tmrStatusTime As System.Windows.Forms.Timer
End Class
End Namespace
