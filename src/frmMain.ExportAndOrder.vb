' Exports the files in ListView1 to a destination folder and lets the user reorder or remove list
' entries by buttons or drag-and-drop. Export checks that the destination exists, notes whether it
' already holds files that count or any subfolders, and finds list entries whose source folder is
' the destination or, when subfolder deletion is on, any folder in its tree. It can then clear the
' destination and opens frmExportReport modally. State passes through Shared fields such as
' file_destination, use_prefix, delete_subfolder, delete_files, foldernamelist, clashlist and
' do_not_delete. Each reorder or delete sets list_changed and calls background("red").
Imports System.Drawing.Imaging
Imports System.IO
Imports VB = Microsoft.VisualBasic
Partial Public Class frmMain
    Inherits Form

    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents lblCount As System.Windows.Forms.Label

    ''' <summary>
    ''' Reset to 0 after every row removed by delete().
    ''' </summary>
    Public Shared pic_index As Integer
    ''' <summary>
    ''' When False, any clash between list entries and the destination blocks the export.
    ''' </summary>
    Public Shared use_prefix As Boolean
    ''' <summary>
    ''' Widens the clash check from the destination folder to its whole subfolder tree, and is one
    ''' of the two flags that trigger clear_destination().
    ''' </summary>
    Public Shared delete_subfolder As Boolean
    Public Shared delete_files As Boolean
    Public Shared strFolderName As String
    Public Shared large_on As Boolean
    ''' <summary>
    ''' Running size total for the list. delete() subtracts each removed entry's share.
    ''' </summary>
    Public Shared list_size As Integer
    Public Shared unit_size As Integer
    Public Shared file_destination As String
    ''' <summary>
    ''' Both collections are rebuilt on every export and are 1-based, as VB Collection indexing is.
    ''' </summary>
    Public Shared foldernamelist As Collection
    Public Shared clashlist As Collection

    ''' <summary>
    ''' Set on every DragOver: True when the drag carries a file drop from outside rather than rows
    ''' from this list.
    ''' </summary>
    Private Shared external_drop As Boolean
    Private Shared magnifier As frmMagnifier

    Public Shared list_changed As Boolean
    ''' <summary>
    ''' Set during the clash check when a list entry lives directly in the destination folder.
    ''' Export then refuses to run, because clearing would remove its sources.
    ''' </summary>
    Public Shared do_not_delete As Boolean

 
    ''' <summary>
    ''' Order matters: validate the destination, record whether it has content, count clashes, stop
    ''' or confirm, clear the destination, then show the report. Clearing never runs before the
    ''' clash check has passed.
    ''' </summary>
    Private Sub btnTransferTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTransferTo.Click

        Dim frm As New frmExportReport
        Dim FSO As Object

        Me.Cursor = Cursors.WaitCursor
        ' Lets the wait cursor paint before the file system work starts.
        Application.DoEvents()

        strFolderName = frmMain.file_destination

        If strFolderName = "" Then
            MessageBox.Show("Please set the destination!", "Can't find the folder!", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Me.Cursor = Cursors.Arrow
            ' Form5 is opened as a non-modal owned form so the user can pick a destination.
            Dim frmnew As New Form5
            Me.AddOwnedForm(frmnew)
            frmnew.Show()
            Exit Sub
        End If

        ' Late-bound FileSystemObject, so folderExists is resolved at run time.
        FSO = CreateObject("Scripting.FileSystemObject")
        If Not FSO.folderExists(strFolderName) Then
            MessageBox.Show(" Please set the destination! ", "Previous destination disappeared!", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Me.Cursor = Cursors.Arrow
            Dim frmnew2 As New Form5
            Me.AddOwnedForm(frmnew2)
            frmnew2.Show()
            Exit Sub
        End If

        Dim strFileName As String
        Dim foldercheck As Boolean
        ' Stops at the first file that is not a db, lnk, ini or ds_store file and whose name does
        ' not start with "._". For example, a folder holding only Thumbs.db and ._a.jpg leaves
        ' foldercheck False.
        For Each strFileName In System.IO.Directory.GetFiles(strFolderName)

            ' A name with no dot gives LastIndexOf -1, so the whole path becomes the extension.
            Dim ext As String = strFileName.Substring(strFileName.LastIndexOf(".") + 1).ToLower()
            Dim dot As Boolean = Strings.Left((strFileName.Substring(strFileName.LastIndexOfAny("\/".ToCharArray) + 1).ToLower()), 2) = "._"
            If (strFileName <> "" And ext <> "db" And ext <> "lnk" And ext <> "ini" And ext <> "ds_store" And dot = False) Then
                foldercheck = True
                Exit For
            End If
            dot = False
        Next
        Dim strSubFolder As String
        ' Any subfolder at all counts as content, whatever it contains.
        For Each strSubFolder In System.IO.Directory.GetDirectories(strFolderName)
            foldercheck = True
        Next
        ' if destination is an empty folder, then go ahead
        Dim clashcount As Integer = 0
        Dim tempfoldertext As String = strFolderName & "\"
        foldernamelist = New Collection
        clashlist = New Collection
        If delete_subfolder = True Then
            do_not_delete = False
            ' get contents from whole tree 
            Dim subfoldername As String

            ' get contents into collection
            foldernamelist.Add(strFolderName)
            ' need to repeat this for the whole tree 
            For Each subfoldername In System.IO.Directory.GetDirectories(strFolderName)
                foldernamelist.Add(subfoldername)
            Next


            Dim subsubfolder As String
            Dim i As Integer
            Dim j As Integer
            Dim same As Boolean
            If foldernamelist.Count > 0 Then
                ' Adds subfolders level by level. The For bound is read once per pass, so folders
                ' added in one pass are searched in the next. same is True after the j loop only
                ' when the folder matched no entry already listed.
                Do
                    same = False
                    For i = 1 To foldernamelist.Count
                        For Each subsubfolder In System.IO.Directory.GetDirectories(foldernamelist(i))

                            For j = 1 To foldernamelist.Count
                                If (foldernamelist(j) = subsubfolder) Then
                                    same = False
                                    Exit For
                                Else
                                    same = True
                                End If
                            Next

                            If same = True Then
                                foldernamelist.Add(subsubfolder)
                            End If
                        Next
                    Next
                Loop While same = True

            End If
            'create clash list, too

            Dim k As System.Windows.Forms.ListViewItem
            Dim itm As DPF_Tool.TagItem

            Dim cont As Boolean

            ' TagItem.FolderName ends in a backslash, so each tree entry gets one appended before
            ' comparing. For example, destination D:\out and an entry from D:\out\a\ give a clash
            ' but leave do_not_delete False.
            For i = 0 To ListView1.Items.Count - 1
                k = ListView1.Items(i)
                itm = CType(k.Tag, DPF_Tool.TagItem)
                ' check for any files in the sub tree 
                cont = False

                For j = 1 To foldernamelist.Count
                    If (foldernamelist(j) & "\" = itm.FolderName) Then
                        cont = True
                        ' Entry 1 is the destination root itself, so only entries taken directly
                        ' from it block the export. Entries from deeper folders only warn.
                        If j = 1 Then
                            do_not_delete = True
                        End If
                    End If
                Next
                If cont = True Then
                    clashlist.Add(itm.FolderName)
                    clashcount = clashcount + 1
                End If
            Next
        Else

            do_not_delete = False
     
            Dim i As Integer
            Dim k As System.Windows.Forms.ListViewItem
            Dim itm As DPF_Tool.TagItem
            ' check for any files in the sub tree 
            For i = 0 To ListView1.Items.Count - 1
                k = ListView1.Items(i)
                itm = CType(k.Tag, DPF_Tool.TagItem)

                ' With subfolder deletion off, only the destination itself is checked, and any
                ' match also sets do_not_delete. Such a clash therefore always ends in the
                ' conflict message, even after Yes.
                If tempfoldertext = itm.FolderName Then
                    clashlist.Add(itm.FolderName)
                    clashcount = clashcount + 1
                    do_not_delete = True
                End If
            Next
        End If

        If clashcount > 0 Then

            ' Only No is handled, so Yes falls through to the stricter check below.
            Select Case MessageBox.Show("Caution! " & clashcount.ToString & " of the files in the list are from the destination folder or one of its sub-folders!" & vbNewLine & "Do you want to continue?", _
                       "Source and destination warning!", MessageBoxButtons.YesNo)
                Case DialogResult.No
                    ' clean up
                    ProgressBar1.Value = 0
                    Me.Cursor = Cursors.Arrow
                    Exit Sub
            End Select

            ' After Yes, export goes on only if use_prefix is on and no entry comes from the
            ' destination root.
            If use_prefix = False Or do_not_delete = True Then
                MessageBox.Show("Source and destination file conflict!", "Can't perform export!")
                ProgressBar1.Value = 0
                Me.Cursor = Cursors.Arrow
                Exit Sub
            End If
        End If

        ' or if it is not empty
        If foldercheck = True And ListView1.Items.Count > 0 Then
            ' Clearing runs only after the clash check has passed or been accepted, only when
            ' the folder holds something that counts, and only when there is something to export.
            If delete_subfolder = True Or delete_files = True Then
                clear_destination()
            End If
        End If
        ' then if there is anything left go ahead and export it

        If ListView1.Items.Count = 0 Then
            MessageBox.Show("No files in the list to export!", "Check file list!", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Me.Cursor = Cursors.Arrow
            Exit Sub
        Else
            ' Sets the bar's range to one step per list item.
            ProgressBar1.Maximum = ListView1.Items.Count
            ' ShowDialog blocks until the report form closes, so the cursor and bar are reset only
            ' after that.
            frm.ShowDialog()
            frm.BringToFront()
            frm.Dispose()
            ProgressBar1.Value = 0
            Me.Cursor = Cursors.Arrow
        End If
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        delete()
    End Sub

    Private Sub delete()
        Dim strExt As String
        Dim intPosition As Integer

        If ListView1.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        ' The index of the last selected row, minus the count of selected rows, plus one. For a
        ' block at 2..4 this gives 4-3+1=2, the row that moves into the block's place once it is
        ' removed. It is clamped later if the list gets shorter.
        intPosition = ListView1.SelectedIndices(ListView1.SelectedItems.Count - 1) - ListView1.SelectedItems.Count + 1
        If ListView1.SelectedItems.Count > 1 Then
            If MessageBox.Show("You are about to delete " & ListView1.SelectedItems.Count.ToString & " items. Do you wish to continue?", "Multiple items selected for deletion", _
                            MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = MsgBoxResult.No Then
                Exit Sub
            End If
        End If

        If ListView1.SelectedIndices.Count > 0 Then

            Dim item2 As ListViewItem
            For Each item2 In ListView1.SelectedItems

                Dim itm As TagItem = CType(item2.Tag, TagItem)
                ' A name without a dot yields the whole name here, which falls to Case Else.
                strExt = itm.FileName.Substring(itm.FileName.LastIndexOf(".") + 1).ToLower()

                ' amend list size
                Select Case strExt
                    Case "mp4", "mpg", "divx", "wmv", "avi", "mov", "mpeg", "3gp", "mpa", "asf"
                        list_size = list_size - itm.FileSize
                    Case "mp3", "wav"
                        list_size = list_size - itm.FileSize
                    ' Pictures subtract unit_size when one is set, else their real size. Every
                    ' other branch subtracts FileSize.
                    Case "jpg", "jpeg", "bmp", "gif", "tif", "ico", "wmf"
                        If unit_size > 0 Then
                            list_size = list_size - unit_size ' does not matter if this is 128 or 156
                        Else
                            list_size = list_size - itm.FileSize
                        End If
                    Case Else
                        list_size = list_size - itm.FileSize
                End Select

                ' Rows marked "Rotated" have their file deleted from disk as well. Failures are
                ' ignored so the row is still removed.
                If item2.Text.Contains("Rotated") Then
                    Try
                        System.IO.File.Delete(itm.FolderName + itm.FileName)
                    Catch ex As Exception
                    End Try
                End If


                ListView1.Items.Remove(item2)
                update_size()
                pic_index = 0
            Next

            If ListView1.Items.Count > 0 Then

                ' For example, deleting the last two of five rows leaves three, and a position of
                ' 3 is clamped to 2.
                If intPosition >= ListView1.Items.Count Then
                    intPosition = ListView1.Items.Count - 1
                End If
                ListView1.Items.Item(intPosition).Selected = True
                ListView1.Focus()

                Dim itm As TagItem = CType(ListView1.Items.Item(intPosition).Tag, TagItem)

                ' view previous picture (after deletion)
                If large_on = True Then
                    ' The magnifier follows the newly selected row.
                    magnifier.show_file(itm.FolderName & itm.FileName)
                End If

                Me.lblCount.Text = ListView1.Items.Count
                list_changed = True
                background("red")
            Else
                If large_on = True Then
                    ' The empty-list case clears the image through the frmMagnifier default
                    ' instance, not the magnifier field.
                    frmMagnifier.pbox.Image = Nothing
                End If
                clear_list()
            End If

        End If
    End Sub


    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click
        up_one()
    End Sub

    ' This demonstates moving a bunch of items at once in the ListView
    Private Sub up_one()
        ' Moves the whole selection to just above the row before the first selected row, keeping
        ' its order. For example, A B C D with C,D selected becomes A C D B. A gapped selection is
        ' gathered into one block.
        Dim intLoop As Integer
        Dim itmRemoved As ListViewItem
        Dim aryLIV() As ListViewItem
        Dim intCount As Integer
        Dim aryTemp() As ListViewItem
        Dim intItemFocus As Integer

        If Me.ListView1.SelectedIndices.Count < 1 Then
            ListView1.Focus()
        Else


            ' The first selected index is the lowest, since SelectedIndices is in list order.
            intItemFocus = ListView1.SelectedIndices(0)

            ' Exit if Sel(0) is first
            If intItemFocus < 1 Then
                ListView1.Items.Item(0).Selected = True
                ListView1.Focus()
            Else
                Me.ListView1.BeginUpdate()
                ' ReDim takes an upper bound, so each array gets one unused slot at the end.
                ReDim aryLIV(ListView1.SelectedItems.Count)
                ReDim aryTemp(ListView1.SelectedItems.Count)

                intCount = ListView1.SelectedItems.Count - 1
                For intLoop = 0 To intCount
                    aryLIV(intLoop) = ListView1.SelectedItems.Item(intLoop)
                Next

                For intLoop = 0 To intCount
                    aryTemp(intLoop) = aryLIV(intCount - intLoop)
                Next
                intItemFocus = aryLIV(0).Index
                For intLoop = 0 To intCount

                    ' Rows are reinserted last-first at the same index, so the first selected one
                    ' ends up on top of the block.
                    itmRemoved = aryTemp(intLoop)
                    ' Remove the item & insert one level UP
                    Me.ListView1.Items.Remove(itmRemoved)

                    ' .EnsureVisible scrolls the ListView down if the item needed is not within view.
                    ' Then .Selected = True highlights the row so it's visible which row has moved
                    Me.ListView1.Items.Insert(intItemFocus - 1, itmRemoved).EnsureVisible()
                    itmRemoved.Selected = True
                Next
                ' Set previous focused row to the focused row
                ListView1.Focus()
                ListView1.EndUpdate()
                list_changed = True
                background("red")
                ' Scrolls so the row above the moved block stays in view.
                If intItemFocus > 1 Then
                    ListView1.Items.Item(intItemFocus - 2).EnsureVisible()
                End If
            End If

        End If

    End Sub

    Private Sub btnTop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTop.Click
        send_to_top()
    End Sub

    ''' <summary>
    ''' Moves the selection to the top in its current order. If the first selected row is already at
    ''' index 0, nothing moves, even when other selected rows are further down.
    ''' </summary>
    Private Sub send_to_top()
        Dim intLoop As Integer
        Dim aryTemp() As ListViewItem
        Dim intCount As Integer
        Dim aryDisplay() As ListViewItem

        If Me.ListView1.SelectedIndices.Count < 1 Then
            ListView1.Focus()
        Else
            If ListView1.SelectedIndices(0) = 0 Then
                ListView1.Focus()
            Else
                Me.ListView1.BeginUpdate()

                ReDim aryDisplay(ListView1.SelectedItems.Count)
                ReDim aryTemp(ListView1.SelectedItems.Count)

                intCount = ListView1.SelectedItems.Count - 1
                For intLoop = 0 To (ListView1.SelectedItems.Count - 1)
                    aryDisplay(intLoop) = ListView1.SelectedItems.Item(intLoop)
                Next

                For intLoop = 0 To (ListView1.SelectedItems.Count - 1)
                    ListView1.Items.Remove(aryDisplay(intLoop))
                Next

                ' reverse collection
                For intLoop = 0 To intCount
                    aryTemp(intLoop) = aryDisplay(intCount - intLoop)
                Next ' collection should be reversed

                ' Inserting the reversed array at 0 restores the original order. After pass n,
                ' rows 0..n are the moved ones, so index intLoop always selects a moved row.
                For intLoop = 0 To intCount
                    ListView1.Items.Insert(0, aryTemp(intLoop)).EnsureVisible()
                    ListView1.Items.Item(intLoop).Selected = True
                Next

                ' Set previous focused row to the focused row
                ListView1.Focus()
                ListView1.EndUpdate()
                list_changed = True
                background("red")
            End If
        End If
    End Sub

    Private Sub btnBottom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBottom.Click
        send_to_end()
    End Sub

    Private Sub send_to_end()
        Dim intLoop As Integer
        Dim aryTemp() As ListViewItem
        Dim intCount As Integer
        Dim aryLIV1() As ListViewItem

        If Me.ListView1.SelectedIndices.Count < 1 Then
            ListView1.Focus()
        Else
            ' Only the first selected index is tested, so a selection starting on the last row is
            ' left alone.
            If ListView1.SelectedIndices(0) >= (ListView1.Items.Count - 1) Then
                ListView1.Focus()

            Else
                Me.ListView1.BeginUpdate()

                ReDim aryLIV1(ListView1.SelectedItems.Count)
                ReDim aryTemp(ListView1.SelectedItems.Count)

                intCount = ListView1.SelectedItems.Count - 1
                For intLoop = 0 To (ListView1.SelectedItems.Count - 1)
                    aryLIV1(intLoop) = ListView1.SelectedItems.Item(intLoop)
                Next

                For intLoop = 0 To (ListView1.SelectedItems.Count - 1)
                    ListView1.Items.Remove(aryLIV1(intLoop))
                Next

                ' Appending in selection order keeps the rows' relative order at the end of the
                ' list. For example, A B C D with B selected becomes A C D B.
                For intLoop = 0 To intCount

                    ' .EnsureVisible scrolls the ListView down if the item needed is not within view.
                    ListView1.Items.Add(aryLIV1(intLoop)).EnsureVisible()

                Next

                ' Set previous focused row to the focused row
                ListView1.Focus()
                ListView1.EndUpdate()
                list_changed = True
                background("red")
            End If
        End If
    End Sub

    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click
        down_one()
    End Sub

    ''' <summary>
    ''' Moves the selection to just below the row after the last selected row, keeping its order.
    ''' For example, A B C D with A,B selected becomes C A B D.
    ''' </summary>
    Private Sub down_one()
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim itmRemoved As ListViewItem
        Dim aryTemp() As ListViewItem
        Dim aryDisplay() As ListViewItem

        If Me.ListView1.SelectedIndices.Count < 1 Then
            ListView1.Focus()
        Else

            If ListView1.SelectedIndices(ListView1.SelectedIndices.Count - 1) >= ListView1.Items.Count - 1 Then

                ListView1.Focus()

            Else
                Me.ListView1.BeginUpdate()

                ReDim aryTemp(ListView1.SelectedItems.Count)
                ReDim aryDisplay(ListView1.SelectedItems.Count)

                k = ListView1.SelectedItems.Count - 1
                For i = 0 To k
                    aryTemp(i) = ListView1.SelectedItems.Item(i)
                Next

                For i = 0 To k
                    aryDisplay(i) = aryTemp(k - i)
                Next


                ' j is read before any removal. Each removed row sits at or above j, so inserting
                ' at j+1 lands after the row that followed the block.
                j = aryTemp(k).Index()
                ' Walking aryDisplay backwards visits rows in original selection order, first
                ' selected first.
                For i = k To 0 Step -1
                    itmRemoved = aryDisplay(i)

                    ' Remove the item & insert one level down
                    Me.ListView1.Items.Remove(itmRemoved)

                    ' .EnsureVisible scrolls the ListView down if the item needed is not within view.
                    ' Then .Selected = True highlights the row so it's visible which row has moved
                    Me.ListView1.Items.Insert(j + 1, itmRemoved).EnsureVisible()
                    itmRemoved.Selected = True
                Next
                ' Set previous focused row to the focused row
                ListView1.Focus()

                ListView1.EndUpdate()
                list_changed = True
                background("red")
            End If
        End If
    End Sub

    ' drag and drop
    Private Sub ListView1_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles ListView1.ItemDrag

        Me.ListView1.AllowDrop = True
        ' The SelectedItems collection itself is the drag payload, which DragEnter recognises by
        ' its type name.
        Me.ListView1.DoDragDrop(Me.ListView1.SelectedItems, DragDropEffects.Move)

    End Sub

    Private Sub ListView1_DragOver(ByVal sender As Object, ByVal e As DragEventArgs) Handles ListView1.DragOver

        ' File drops from outside are flagged in external_drop. Internal moves need a row
        ' under the pointer.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' Shared flag refreshed on every DragOver event.
            external_drop = True
        Else
            external_drop = False
        End If

        Dim pt As Point
        Dim overItem As ListViewItem

        Try
            pt = Me.ListView1.PointToClient(New Point(e.X, e.Y))
            overItem = Me.ListView1.GetItemAt(pt.X, pt.Y)

            If overItem Is Nothing Then
                If external_drop = False Then
                    e.Effect = DragDropEffects.None
                    Exit Sub
                End If
            End If
            ' For internal moves, EnsureVisible on the row under the pointer scrolls the list
            ' while dragging. External file drops keep the effect DragEnter set.
            If external_drop = False Then
                ' Reaching this line means a row was found, so overItem is set.
                overItem.EnsureVisible()
                e.Effect = DragDropEffects.Move
                Exit Sub
            End If
          
        Catch ex As Exception
            ' Any failure while hit-testing refuses the drop rather than raising an error.
            e.Effect = DragDropEffects.None
        End Try

    End Sub


    ''' <summary>
    ''' Outside file drops are offered as Copy and this list's own rows as Move. Other data leaves
    ''' the effect unset.
    ''' </summary>
    Private Sub ListView1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListView1.DragEnter

        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            For n As Integer = 0 To e.Data.GetFormats().Length - 1
                ' Matches the type name of the collection that ItemDrag passes to DoDragDrop.
                If e.Data.GetFormats()(n).Equals("System.Windows.Forms.ListView+SelectedListViewItemCollection") Then
                    e.Effect = DragDropEffects.Move
                End If
            Next
        End If

    End Sub

End Class
