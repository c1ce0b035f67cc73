<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDPFPreview
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        dpfpbox = New System.Windows.Forms.PictureBox
        Me.nudSpeed = New System.Windows.Forms.NumericUpDown
        Me.lblSpeed = New System.Windows.Forms.Label
        Me.btnPause = New System.Windows.Forms.Button
        CType(dpfpbox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudSpeed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dpfpbox
        '
        dpfpbox.BackColor = System.Drawing.Color.Black
        dpfpbox.Location = New System.Drawing.Point(0, 0)
        dpfpbox.Name = "dpfpbox"
        dpfpbox.Size = New System.Drawing.Size(320, 240)
        dpfpbox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        dpfpbox.TabStop = False
        '
        'lblSpeed
        '
        Me.lblSpeed.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.lblSpeed.Location = New System.Drawing.Point(4, 248)
        Me.lblSpeed.Name = "lblSpeed"
        Me.lblSpeed.Size = New System.Drawing.Size(110, 20)
        Me.lblSpeed.Text = "Seconds a picture:"
        '
        'nudSpeed
        '
        Me.nudSpeed.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.nudSpeed.Location = New System.Drawing.Point(116, 246)
        Me.nudSpeed.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.nudSpeed.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudSpeed.Name = "nudSpeed"
        Me.nudSpeed.Size = New System.Drawing.Size(50, 20)
        Me.nudSpeed.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'btnPause
        '
        Me.btnPause.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.btnPause.Location = New System.Drawing.Point(240, 244)
        Me.btnPause.Name = "btnPause"
        Me.btnPause.Size = New System.Drawing.Size(75, 24)
        Me.btnPause.Text = "Pause"
        '
        'frmDPFPreview
        '
        Me.BackColor = System.Drawing.Color.Azure
        Me.ClientSize = New System.Drawing.Size(320, 272)
        Me.Controls.Add(dpfpbox)
        Me.Controls.Add(Me.lblSpeed)
        Me.Controls.Add(Me.nudSpeed)
        Me.Controls.Add(Me.btnPause)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmDPFPreview"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "DPF Preview"
        CType(dpfpbox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudSpeed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

    Public Shared dpfpbox As System.Windows.Forms.PictureBox
    Friend WithEvents nudSpeed As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblSpeed As System.Windows.Forms.Label
    Friend WithEvents btnPause As System.Windows.Forms.Button
End Class
