''' <summary>
''' The photo frame's preview: the list in a loop (frmMain.Timer1_Elapsed) every speed
''' milliseconds, in a box of the export size's proportions, black around the picture.
''' </summary>
Public Class frmDPFPreview

    Public Shared speed As Integer = 3000
    Public Shared paused As Boolean

    Private Sub frmDPFPreview_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        CType(frmMain.lv1.FindForm(), frmMain).mnuShow_dpf.Checked = True
        If frmMain.exp_width > 0 And frmMain.exp_height > 0 Then
            dpfpbox.Height = CInt(dpfpbox.Width * frmMain.exp_height / frmMain.exp_width)
        End If
        Me.ClientSize = New Size(dpfpbox.Width, dpfpbox.Height + 32)
        nudSpeed.Value = speed \ 1000
        If ConfigOpt.GetOption("frm_dpf_x") = "" Then
            first_place()
        Else
            Me.Location = New Point(CInt(ConfigOpt.GetOption("frm_dpf_x")), CInt(ConfigOpt.GetOption("frm_dpf_y")))
        End If
    End Sub

    'Beside the main window, below the magnifier's first place
    Public Sub first_place()
        Dim main As Form = frmMain.lv1.FindForm()
        Me.Location = New Point(main.Right, main.Top + 400)
    End Sub

    Public Sub show_file(ByVal filename As String)
        dpfpbox.Image = frmMain.picture_of(filename)
    End Sub

    Private Sub nudSpeed_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles nudSpeed.ValueChanged
        speed = CInt(nudSpeed.Value) * 1000
    End Sub

    Private Sub btnPause_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPause.Click
        paused = Not paused
        frmMain.dpf_on = Not paused
        If paused Then
            btnPause.Text = "Go on"
        Else
            btnPause.Text = "Pause"
        End If
    End Sub

    Private Sub frmDPFPreview_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        frmMain.dpf_on = False
        paused = False
        'The main window is gone when the program ends
        Dim main As frmMain = frmMain.lv1.FindForm()
        If main IsNot Nothing Then main.mnuShow_dpf.Checked = False
    End Sub
End Class
