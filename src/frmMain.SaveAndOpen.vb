' Manages the list view of picture files and the .dpf list files that store it: drag-and-drop adds
' or reorders items, hovering and clicking show file details or a magnified view, and Timer1
' cycles the items through the preview form. A .dpf file is plain text on file number 1: a header
' "lastIndex,deviceNumber,deviceName", then one full path per item, where a line containing "*"
' marks a bookmark. save_file and LoadFile share open_file, list_changed and the background
' colour, which is green when the list matches its file and red when it does not. An empty
' open_file sends Save to the Save As dialog. A scratch file named tmp.tmp in the startup folder
' is saved and loaded without changing open_file.
Option Strict Off

Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Public version As String

    ''' <summary>
    ''' When True, LoadFile does not update lblCount after each line it reads.
    ''' </summary>
    Shared changing_thumbnails As Boolean
    ''' <summary>
    ''' Filled only when LoadFile reads an older header that ends in "width,height".
    ''' </summary>
    Public Shared exp_width As Integer
    Public Shared exp_height As Integer
    ''' <summary>
    ''' Written into the header by save_file; LoadFile compares the file's device name with
    ''' current_devicename.
    ''' </summary>
    Public Shared current_device As Integer
    Public Shared current_devicename As String
    Private WithEvents dpf_FileList As FileList
    ''' <summary>
    ''' Both counts are reset at the start of each LoadFile, and together they decide which problem
    ''' prompt appears after loading.
    ''' </summary>
    Public Shared missing_file_count As Integer
    Public Shared unsupported_file_count As Integer
    ''' <summary>
    ''' Index of the first item added by the current load: 0 after the list is cleared, or the
    ''' previous item count when appending.
    ''' </summary>
    Private Shared image_to_show As Integer
    ''' <summary>
    ''' Timer1_Elapsed does nothing while this is False.
    ''' </summary>
    Public Shared dpf_on As Boolean
    ''' <summary>
    ''' Path of the list currently open. Empty means the list has never been saved, so Save falls
    ''' back to Save As.
    ''' </summary>
    Public Shared open_file As String
    ''' <summary>
    ''' When True, LoadFile clears the existing items without asking whether to append.
    ''' </summary>
    Public new_file As Boolean
    ''' <summary>
    ''' LoadFile adds each bookmarked path here, and a non-empty collection triggers
    ''' toggle_bookmark.
    ''' </summary>
    Public bookmarks As Microsoft.VisualBasic.Collection

    ''' <summary>
    ''' Item last under the mouse, so the tooltip is reset only when the pointer moves onto a
    ''' different item or off all items.
    ''' </summary>
    Private m_HoveredItem As ListViewItem

    ''' <summary>
    ''' Set True after any of the problem prompts in LoadFile.
    ''' </summary>
    Private Shared success As Boolean

    ''' <summary>
    ''' Form that Timer1_Elapsed draws each next image into.
    ''' </summary>
    Private Shared dpf_preview As frmDPFPreview

    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnTransferTo As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Timer1 As System.Timers.Timer
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents mnuSave As System.Windows.Forms.MenuItem
    Friend WithEvents mnuShow_dpf As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClear As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSaveAs As System.Windows.Forms.MenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip


    Private Sub ListView1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListView1.DragDrop
        Dim dropLocation As Point = New Point(e.X, e.Y)
        Dim targetPoint As Point = ListView1.PointToClient(dropLocation)
        Dim overItem As ListViewItem = ListView1.GetItemAt(targetPoint.X, targetPoint.Y)
        Dim n As Integer

        ' external_drop picks the branch: False reorders items already in the list, True adds
        ' dropped files or folders. The external branch sets it back to False when done.
        If external_drop = False Then
            If overItem Is Nothing Then
                Exit Sub
            End If
            Dim to_index As Integer = overItem.Index
            ' Snapshot of the selection, because inserting and removing items below changes the
            ' live SelectedItems collection.
            Dim sel_items(ListView1.SelectedItems.Count) As ListViewItem
            For n = 0 To ListView1.SelectedItems.Count - 1
                sel_items(n) = ListView1.SelectedItems(n)
            Next
            For n = 0 To ListView1.SelectedItems.Count - 1
                Dim sel_item As ListViewItem = sel_items(n)
                Dim drop_index As Integer = to_index
                ' Dropping onto one of the dragged items cancels the rest of the move.
                If drop_index = sel_item.Index Then
                    Exit Sub
                End If
                ' The clone is inserted before the original is removed. Moving index 1 onto index
                ' 4 inserts at 5, and removing index 1 leaves it at 4. Moving index 5 onto index 2
                ' inserts at 2, which shifts the original to 6 for removal. For later items,
                ' to_index + n keeps them after the ones already moved.
                If sel_item.Index < drop_index Then
                    drop_index += 1
                Else
                    drop_index = to_index + n
                End If
                Dim dragItem As ListViewItem = CType(sel_item.Clone, ListViewItem)
                ListView1.Items.Insert(drop_index, dragItem)
                ListView1.Items.Remove(sel_item)
            Next
        Else
            Dim a() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())
            Dim filetype As String
            Dim a_item As String


            Dim drop_index As Integer

            ' One slot per dropped path. Folders, .dpf files and rejected files leave their slot
            ' Nothing, and both insert loops below skip those slots.
            Dim item(a.Length - 1) As ListViewItem

            Dim continue_file As Boolean
            continue_file = True
            For n = 0 To a.Length - 1
                a_item = a(n)
                ' A path with no "." gives LastIndexOf = -1, so filetype is the whole lowercased
                ' path. Folders are told apart by the file system, not by the name.
                filetype = a_item.Substring(a_item.LastIndexOf(".") + 1).ToLower

                If IO.Directory.Exists(a_item) Then
                    ' Folders and .dpf files add their items through their own routines rather
                    ' than through the item array.
                    dropped_folder(a_item)
                ElseIf filetype = "dpf" Then
                    add_images_from_dpf(a_item)
                Else
                    Try
                        ' An unsupported extension and an exception from new_item give the same
                        ' warning, and the file is skipped.
                        If check_supported(filetype) = False Then
                            MessageBox.Show("Sorry, can't support this type of file: " & a_item, "File type problem!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Else
                            item(n) = new_item(a_item)
                        End If
                    Catch ex As Exception
                        MessageBox.Show("Sorry, can't support this type of file: " & a_item, "File type problem!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End Try
                End If
            Next

            ' With no item under the pointer, new items are appended. Otherwise they go in at the
            ' hovered item's index, and the index is advanced so the dropped order is kept.
            If overItem Is Nothing Then
                For n = 0 To a.Length - 1
                    If item(n) IsNot Nothing Then
                        ListView1.Items.Add(item(n))
                    End If
                Next
            Else
                drop_index = overItem.Index
                For n = 0 To a.Length - 1
                    If item(n) IsNot Nothing Then
                        ListView1.Items.Insert(drop_index, item(n))
                        drop_index += 1
                    End If
                Next
            End If
            list_filled()
            external_drop = False
        End If

        ' Both branches end here: the count is refreshed and the list is marked as differing from
        ' its saved file.
        lblCount.Text = ListView1.Items.Count
        list_changed = True
        background("red")
    End Sub

    Private Sub ListView1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseMove
        Dim item As ListViewItem = Me.ListView1.GetItemAt(e.X, e.Y)

        ' The tooltip is reset only when the hovered item changes, not on every mouse move.
        If Not (item Is m_HoveredItem) Then
            m_HoveredItem = item
            If item Is Nothing Then
                ToolTip1.SetToolTip(ListView1, "")
            Else
                ' The Tag of every list item is expected to be a TagItem. FolderName already ends
                ' where FileName begins, so the two are joined directly.
                Dim name As TagItem = CType(item.Tag, TagItem)
                ToolTip1.SetToolTip(ListView1, "Full filename= " & name.FolderName & name.FileName & vbCrLf & "Original size = " & name.FileSize.ToString & "kb")
            End If
        End If
    End Sub

    Private Sub ListView1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.Click
        Dim tag As TagItem

        ' A Ctrl+click can leave nothing selected.
        If ListView1.SelectedItems.Count = 0 Then Exit Sub
        tag = ListView1.SelectedItems(0).Tag


        ' The magnifier is updated only while large_on is set.
        If large_on = False Then Exit Sub

        magnifier.show_file(tag.FolderName & tag.FileName)


        ' Forces a full collection after each magnified image is loaded.
        GC.Collect()


    End Sub

    Private Sub Timer1_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles Timer1.Elapsed
        If ListView1.Items.Count = 0 Or dpf_on = False Then
            Exit Sub
        End If

        ' pic_index is the next item to show. It is read before the count check below, so it must
        ' be a valid index whenever the list is not empty.
        Dim tag As TagItem = ListView1.Items(pic_index).Tag
        ' The interval is reread on each tick, so a change to the preview speed applies from the
        ' next image.
        Timer1.Interval = frmDPFPreview.speed


        If ListView1.Items.Count > 0 Then
            frmDPFPreview.dpfpbox.Image = Nothing

            dpf_preview.show_file(tag.FolderName & tag.FileName)

            pic_index += 1
            ' Wraps to the start. With 3 items the sequence is 0, 1, 2, 0.
            If pic_index = ListView1.Items.Count Then pic_index = 0
        End If

        GC.Collect()

    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        If open_file <> "" Then
            save_file(open_file)
        Else
            Save_dpf_file_as()
        End If

    End Sub

    ''' <summary>
    ''' The slideshow is paused while the dialog is open. Cancel restarts it here, and a successful
    ''' save restarts it inside save_file.
    ''' </summary>
    Private Sub Save_dpf_file_as()
        If ListView1.Items.Count = 0 Then Exit Sub

        Timer1.Enabled = False
        SaveFileDialog1.Filter = "DPF files (*.dpf)|*.dpf"
        SaveFileDialog1.FileName = open_file
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
            Timer1.Enabled = True
            Exit Sub
        End If
        If SaveFileDialog1.FileName <> "" Then
            save_file(SaveFileDialog1.FileName)
            ' The saved path is registered with dpf_FileList, just as LoadFile does for opened
            ' files.
            dpf_FileList.AddFile(SaveFileDialog1.FileName)
            ' save_file has just set open_file to this file name.
            Me.Text = "DPF Manager - " & open_file.Substring(open_file.LastIndexOfAny("\/".ToCharArray) + 1)
        End If
    End Sub

    Private Sub btndpf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btndpf.Click
        show_dpf()
    End Sub

    Private Sub mnuShow_dpf_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuShow_dpf.Click
        ' Checking the menu opens the preview. Unchecking it closes the preview form.
        If mnuShow_dpf.Checked = False Then
            mnuShow_dpf.Checked = True
            show_dpf()
        Else
            dpf_preview.Close()
        End If
    End Sub

    Private Sub mnuOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuOpen.Click

        Open_dpf_file()

    End Sub

    Private Sub mnuSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSave.Click

        If open_file <> "" Then
            save_file(open_file)
        Else
            Save_dpf_file_as()
        End If

    End Sub

    ''' <summary>
    ''' Writes the header and one line per item in list order, then restores the selection that
    ''' existed before saving.
    ''' </summary>
    Private Sub save_file(ByVal save_filename As String)

        Dim i As Integer
        Dim str As String
        Dim end_count As Integer
        Dim save_string As String

        Dim indices As Integer

        Dim tag As TagItem

        If ListView1.Items.Count = 0 Then
            MessageBox.Show("No items in the list!", "Empty List", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        Dim selected_items As New Microsoft.VisualBasic.Collection

        ' Selected indices are recorded first and selected again at the end, after Focus and
        ' Refresh.
        For Each indices In ListView1.SelectedIndices
            selected_items.Add(indices)
        Next

        Me.Cursor = Cursors.WaitCursor
        ' Output mode replaces any existing file. File number 1 is the same number LoadFile reads
        ' with, so the two must not overlap.
        FileOpen(1, save_filename, OpenMode.Output)

        end_count = ListView1.Items.Count - 1
        ' The header stores the last index, not the count. Three items give "2,device,name".
        save_string = end_count.ToString & "," & current_device.ToString & "," & current_devicename

        PrintLine(1, save_string)
        For i = 0 To end_count
            tag = ListView1.Items(i).Tag
            ' Each line is the full path followed by whatever is_bookmark returns for it. LoadFile
            ' treats any "*" in a line as the bookmark mark.
            str = tag.FolderName & tag.FileName & is_bookmark(tag.FolderName & tag.FileName)
            PrintLine(1, str)
        Next

        FileClose(1)

        ' Saving to the scratch tmp.tmp leaves open_file, the background colour and list_changed
        ' untouched.
        If save_filename <> Application.StartupPath & "\tmp.tmp" Then
            open_file = save_filename
            background("green")
            list_changed = False
        End If

        Timer1.Enabled = True
        ListView1.Focus()
        Me.Cursor = Cursors.Arrow
        ListView1.Refresh()

        For Each indices In selected_items
            ListView1.Items(indices).Selected = True
        Next

    End Sub

    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click

        Open_dpf_file()

    End Sub

    ''' <summary>
    ''' Lets the user pick a .dpf file and loads it, with resizing disabled during the load. The
    ''' action buttons are enabled only if the list ends up non-empty.
    ''' </summary>
    Private Sub Open_dpf_file()

        OpenFileDialog1.Filter = "*.dpf | *.dpf"
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
        If OpenFileDialog1.FileName <> "" Then
            resize_enable(False)
            Try
                Me.Cursor = Cursors.WaitCursor
                LoadFile(OpenFileDialog1.FileName)

            Catch ex As Exception
                ' LoadFile may stop with the list file still open.
                FileClose(1)
                MessageBox.Show("Sorry, problem loading file!", "File error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            resize_enable(True)
            If ListView1.Items.Count > 0 Then
                Timer1.Enabled = True
                btnSave.Enabled = True
                mnuSave.Enabled = True
                mnuSaveAs.Enabled = True
                btnClear.Enabled = True
                mnuClear.Enabled = True
                btnTransferTo.Enabled = True


            End If

            ProgressBar1.Value = 0
            Me.Cursor = Cursors.Arrow
        End If
        ' The title shows only the text after the last slash or backslash. For example,
        ' "C:\lists\a.dpf" shows as "a.dpf".
        If open_file <> "" Then
            Me.Text = "DPF Manager - " & open_file.Substring(open_file.LastIndexOfAny("\/".ToCharArray) + 1)
        Else
            Me.Text = "DPF Manager - List not saved"
        End If
        Me.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Reads a .dpf list into ListView1, either replacing or appending to the current items. It
    ''' handles a device name that differs from the current one, counts missing files, and then
    ''' offers the fixer or the file-type form.
    ''' </summary>
    Public Sub LoadFile(ByVal filename As String)

        Dim end_count As Integer
        Dim devicename As String
        Dim device_number As Integer

        Dim add_to_list As MsgBoxResult
        Dim launch_fixer As MsgBoxResult
        Dim change_device As MsgBoxResult
        Dim change_types As MsgBoxResult


        ' For the scratch file the path is neither recorded in dpf_FileList nor made the
        ' open_file.
        If filename = Application.StartupPath & "\tmp.tmp" Then
            ActiveForm.Text = "DPF Manager - Redrawing thumbnails"
        Else

            dpf_FileList.AddFile(filename)

            open_file = filename

            Me.Text = "DPF Manager - Loading File(s)"
        End If

        ' If items already exist, the user chooses to append (Yes) or replace (No), unless
        ' new_file forces a replace. MessageBox returns a DialogResult, which compares equal to
        ' MsgBoxResult because Yes and No have the same numeric values in both enums.
        If ListView1.Items.Count > 0 Then
            If new_file = False Then
                add_to_list = MessageBox.Show("Add to the current list?", "What do you want to do?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
                If add_to_list = MsgBoxResult.No Then
                    clear_list()
                    open_file = filename
                    image_to_show = 0
                    list_changed = False
                    background("green")
                Else
                    image_to_show = ListView1.Items.Count

                    list_changed = True
                    background("red")
                End If
            Else
                clear_list()
                image_to_show = 0
                list_changed = False
                background("green")
            End If
        Else
            If filename <> Application.StartupPath & "\tmp.tmp" Then
                open_file = filename
                background("green")
            End If
        End If

        FileOpen(1, filename, OpenMode.Input)

        Dim full_filename As String = LineInput(1)

        ' Header fields: last item index, device number, then the device name.
        end_count = Integer.Parse(Microsoft.VisualBasic.Left(full_filename, full_filename.IndexOf(",")))

        full_filename = full_filename.Substring(full_filename.IndexOf(",") + 1)
        device_number = Integer.Parse(Microsoft.VisualBasic.Left(full_filename, full_filename.IndexOf(",")))
        full_filename = full_filename.Substring(full_filename.IndexOf(",") + 1)

        devicename = full_filename


        If devicename <> current_devicename Then
            ' A comma left in the remainder is read as an older "width,height" header. For
            ' example, "2,1,640,480" leaves "640,480", which gives exp_width 640 and exp_height
            ' 480 instead of a device prompt.
            If full_filename.IndexOf(",") > 0 Then

                exp_width = Integer.Parse(Microsoft.VisualBasic.Left(full_filename, full_filename.IndexOf(",")))
                full_filename = full_filename.Substring(full_filename.IndexOf(",") + 1)
                exp_height = Integer.Parse(full_filename)
                MessageBox.Show("This file was saved with an old version of DPF Manager." & vbCrLf & "The picture size was " & exp_width.ToString & " x " & exp_height.ToString & vbCrLf & "Please use Destinations|Options to select an appropriate device.", "Old file version")

                background("red")
            Else

                change_device = MessageBox.Show("This file was saved with the " & devicename & " type device." & vbCrLf & _
                "The current device is " & current_devicename & "." & vbCrLf & "Do you wish to change the current device to " & devicename & "?", "Different device names detected", MessageBoxButtons.YesNo)

                If change_device = MsgBoxResult.Yes Then
                    ' The device number from the file header is passed on with the device name.
                    load_new_device(device_number, devicename)
                End If
            End If
        End If

        ' end_count + 1 is the number of item lines the header promises.
        ProgressBar1.Maximum = end_count + 1

        missing_file_count = 0
        unsupported_file_count = 0

        While Not EOF(1)

            full_filename = LineInput(1)

            ' A "*" anywhere in the line marks a bookmark. The last character is dropped, so
            ' "C:\p\a.jpg*" is recorded and loaded as "C:\p\a.jpg".
            If full_filename.Contains("*") = True Then
                full_filename = Microsoft.VisualBasic.Left(full_filename, full_filename.Length - 1)
                bookmarks.Add(full_filename)

            End If

            ' Paths that no longer exist are counted rather than added, so the list can end up
            ' shorter than the header says.
            If System.IO.File.Exists(full_filename) Then
                add_file(full_filename)
            Else
                missing_file_count = missing_file_count + 1
            End If
            If changing_thumbnails = False Then lblCount.Text = ListView1.Items.Count
        End While

        FileClose(1)

        If open_file <> "" Then
            Me.Text = "DPF Manager - " & open_file.Substring(open_file.LastIndexOfAny("\/".ToCharArray) + 1)
        Else
            Me.Text = "DPF Manager - List not saved"
        End If

        ' Missing files (with or without unsupported ones) offer the fixer on this list file. Only
        ' unsupported files offer the file-type form instead. Each of these cases leaves the list
        ' marked red.
        If missing_file_count > 0 And unsupported_file_count = 0 Then
            launch_fixer = MessageBox.Show("There are " & missing_file_count.ToString & " missing files, do you want to launch the DPF File Fixer?", "Problems with items in DPF file", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
            If launch_fixer = MsgBoxResult.Yes Then
                fire_up_fixer(filename)
            End If
            success = True
            background("red")
        ElseIf missing_file_count > 0 And unsupported_file_count > 0 Then
            launch_fixer = MessageBox.Show("There are " & missing_file_count.ToString & " missing  and " & unsupported_file_count.ToString & " unsupported files, do you want to launch the DPF File Fixer?", "Problems with items in DPF file", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)

            If launch_fixer = MsgBoxResult.Yes Then
                fire_up_fixer(filename)
            End If
            success = True
            background("red")
        ElseIf unsupported_file_count > 0 And missing_file_count = 0 Then
            Dim types_form As Form5
            change_types = MessageBox.Show("There are " & unsupported_file_count.ToString & " unsupported files, do you want to change the supported file types?", "Problems with items in DPF file", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)

            If change_types = MsgBoxResult.Yes Then
                types_form = New Form5
                types_form.Show()


            End If
            success = True

            background("red")
        End If
        lblCount.Text = ListView1.Items.Count
        If ListView1.Items.Count > 0 Then enable_action(True)

        ' Bookmarks collected while reading are applied once, after all items are in the list.
        If bookmarks.Count > 0 Then toggle_bookmark()

        ' Unlike Open_dpf_file, these controls are enabled even when the loaded list is empty.
        Timer1.Enabled = True
        btnSave.Enabled = True
        mnuSave.Enabled = True
        mnuSaveAs.Enabled = True
        btnClear.Enabled = True
        mnuClear.Enabled = True
        btnTransferTo.Enabled = True

        ProgressBar1.Value = 0

    End Sub

End Class
