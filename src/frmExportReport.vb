''' <summary>
''' Exports every list item, in list order, to frmMain.file_destination when shown, then lists
''' what it did.
''' </summary>
Public Class frmExportReport

    Private Sub frmExportReport_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        Dim main As frmMain = frmMain.lv1.FindForm()
        Dim exported As Integer
        Me.Cursor = Cursors.WaitCursor
        For n As Integer = 0 To frmMain.lv1.Items.Count - 1
            Dim tag As TagItem = frmMain.lv1.Items(n).Tag
            Dim source As String = tag.FolderName & tag.FileName
            Dim name As String = tag.FileName
            Dim folder As String = frmMain.file_destination
            ' Prefix is prefix_number plus the item's list position, in four digits: with
            ' prefix_number 1, item 0 becomes "0001_name".
            If frmMain.use_prefix Then name = (frmMain.prefix_number + n).ToString("0000") & "_" & name
            ' Items go to numbered folders batch_size at a time: with batch_size 50, item 120
            ' lands in "Batch 3".
            If frmMain.use_batch Then folder = folder & "\Batch " & (n \ frmMain.batch_size + 1).ToString
            Try
                Directory.CreateDirectory(folder)
                ListBox1.Items.Add(source & " -> " & export_file(source, folder & "\" & name))
                exported += 1
            Catch ex As Exception
                ListBox1.Items.Add(source & " -> failed: " & ex.Message)
            End Try
            ' One step per item, matching the Maximum the caller set; DoEvents lets the bar and
            ' the list repaint during the loop.
            main.ProgressBar1.PerformStep()
            Application.DoEvents()
        Next
        lblTotal.Text = exported.ToString & " of " & frmMain.lv1.Items.Count.ToString & " items exported to " & frmMain.file_destination
        Me.Cursor = Cursors.Arrow
    End Sub

    'Writes one item, a picture fitted to the export size as JPEG, anything else as it is
    Private Function export_file(ByVal source As String, ByVal target As String) As String
        Dim dot As Integer = target.LastIndexOf(".")
        Select Case target.Substring(dot + 1).ToLower
            Case "jpg", "jpeg", "bmp", "gif", "tif", "ico", "wmf"
                ' Without both export sides set, pictures skip to the plain copy below.
                If frmMain.exp_width > 0 And frmMain.exp_height > 0 Then
                    Dim img As Bitmap = frmMain.picture_of(source)
                    ' Smaller ratio so the picture fits both sides: 4000x3000 into 800x480 gives
                    ' min(0.2, 0.16) = 0.16, so 640x480.
                    Dim scale As Double = Math.Min(frmMain.exp_width / img.Width, frmMain.exp_height / img.Height)
                    Dim width As Integer = CInt(img.Width * scale)
                    Dim height As Integer = CInt(img.Height * scale)
                    Dim canvas As Bitmap
                    ' With borders the canvas is the full export size and black fills the margins,
                    ' here 80 pixels left and right; otherwise offsets are zero.
                    If frmMain.use_borders Then
                        canvas = New Bitmap(frmMain.exp_width, frmMain.exp_height)
                    Else
                        canvas = New Bitmap(width, height)
                    End If
                    Using g As Graphics = Graphics.FromImage(canvas)
                        g.Clear(Color.Black)
                        g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                        g.DrawImage(img, (canvas.Width - width) \ 2, (canvas.Height - height) \ 2, width, height)
                    End Using
                    ' The written file always ends in .jpg, whatever the source type, and the
                    ' returned text names that path.
                    target = target.Substring(0, dot) & ".jpg"
                    Using stream As New FileStream(target, FileMode.Create)
                        canvas.Save(stream, ImageFormat.Jpeg)
                    End Using
                    img.Dispose()
                    canvas.Dispose()
                    Return target & " (" & width.ToString & "x" & height.ToString & ")"
                End If
        End Select
        ' Overwrites any file already at the target.
        File.Copy(source, target, True)
        Return target & " (copied)"
    End Function

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
