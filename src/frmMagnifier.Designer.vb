<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMagnifier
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
        pbox = New System.Windows.Forms.PictureBox
        CType(pbox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pbox
        '
        pbox.BackColor = System.Drawing.Color.White
        pbox.Dock = System.Windows.Forms.DockStyle.Fill
        pbox.Name = "pbox"
        pbox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        pbox.TabStop = False
        '
        'frmMagnifier
        '
        Me.ClientSize = New System.Drawing.Size(480, 360)
        Me.Controls.Add(pbox)
        Me.Name = "frmMagnifier"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Magnifier"
        CType(pbox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

    Public Shared pbox As System.Windows.Forms.PictureBox
End Class
