''' <summary>
''' Shows the selected item whole, scaled to fit. Films and music go to Windows Media Player
''' when File | Set Multimedia Player says so.
''' </summary>
Public Class frmMagnifier

    Public Shared myprocess As Process

    Private Sub frmMagnifier_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        CType(frmMain.lv1.FindForm(), frmMain).mnuShow_magnifier.Checked = True
        If ConfigOpt.GetOption("frm_magnify_x") = "" Then
            first_place()
        Else
            Me.Location = New Point(CInt(ConfigOpt.GetOption("frm_magnify_x")), CInt(ConfigOpt.GetOption("frm_magnify_y")))
            Me.Size = New Size(CInt(ConfigOpt.GetOption("frm_magnify_width")), CInt(ConfigOpt.GetOption("frm_magnify_height")))
        End If
    End Sub

    'Beside the main window, at the designer size
    Public Sub first_place()
        Dim main As Form = frmMain.lv1.FindForm()
        Me.Location = New Point(main.Right, main.Top)
        Me.ClientSize = New Size(480, 360)
    End Sub

    Public Sub show_file(ByVal filename As String)
        Select Case filename.Substring(filename.LastIndexOf(".") + 1).ToLower
            Case "mp4", "mpg", "divx", "wmv", "avi", "mov", "mpeg", "3gp", "mpa", "asf", "mp3", "wav"
                If ConfigOpt.GetOption("use_wmp") = "True" Then
                    If myprocess IsNot Nothing AndAlso Not myprocess.HasExited Then myprocess.Kill()
                    myprocess = Process.Start("wmplayer.exe", """" & filename & """")
                    Exit Sub
                End If
        End Select
        pbox.Image = frmMain.picture_of(filename)
    End Sub

    Private Sub frmMagnifier_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        frmMain.large_on = False
        'The main window is gone when the program ends
        Dim main As frmMain = frmMain.lv1.FindForm()
        If main IsNot Nothing Then main.mnuShow_magnifier.Checked = False
    End Sub
End Class
