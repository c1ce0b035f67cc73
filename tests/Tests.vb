''' <summary>
''' One test a job, in the order of the program's menus and buttons, then the rules and error paths the jobs rest on.
''' </summary>
Public Module Tests

    ' --- Start and settings ---

    Public Sub starts_with_the_shipped_settings()
        ' The checks expect the values of the shipped settings file, which Main copies over the
        ' working settings file before any test runs; tests share that file, so several of them
        ' put back what they change.
        start()
        same("DPF Manager", window.Text, "title")
        check(window.Visible, "the window shown")
        same(4, window.Menu.MenuItems.Count, "menus")
        ' Medium thumbnails are 54x36; the small and large menus tested further down give half
        ' (27x18) and double (108x72).
        same(New Size(54, 36), CType(GetField(window, "ImageList1"), ImageList).ImageSize, "medium thumbnails")
        same(800, frmMain.exp_width, "export width")
        same("ixmelix*.*", frmMain.file_extensions, "file types")
        same("Standard 800x600", frmMain.current_devicename, "device")
        check(Not frmMain.mnucleardestination.Enabled, "Clear Destination disabled")
        ' An empty list shows "No" in the count label, not "0".
        same("No", CType(GetField(window, "lblCount"), Label).Text, "empty list")
    End Sub

    Public Sub settings_are_there_after_exit_and_a_new_start()
        ' Small thumbnails and a moved window must survive restart(), so both are set first and
        ' checked after it.
        press("mnuthmbsmall")
        window.Location = New Point(60, 70)
        restart()
        check(CType(GetField(window, "mnuthmbsmall"), MenuItem).Checked, "small thumbnails checked")
        same(New Size(27, 18), CType(GetField(window, "ImageList1"), ImageList).ImageSize, "small thumbnails")
        same(New Point(60, 70), window.Location, "window position")
        ' Back to medium, so later tests see the shipped thumbnail size in the shared settings.
        press("mnuthmbmed")
    End Sub

    Public Sub settings_file_keeps_every_key_and_replaces_values()
        ' Four writes to three keys: the second write to test_a must replace its value, not add
        ' another line.
        ConfigOpt.SetOption("test_a", "True")
        ConfigOpt.SetOption("test_b", "False")
        ConfigOpt.SetOption("test_c", "True")
        ConfigOpt.SetOption("test_a", "again")
        restart()
        same("again", ConfigOpt.GetOption("test_a"), "replaced value")
        same("False", ConfigOpt.GetOption("test_b"), "b")
        ' test_c holds "True", which was test_a's first value, so a replacement that matched on
        ' the value rather than the key would show up here.
        same("True", ConfigOpt.GetOption("test_c"), "c, with a value like a's old one")
    End Sub
    ' --- The list: adding and arranging ---

    'An empty list, every file type allowed, nothing changed
    Private Sub empty_list()
        ' The types and filter are reset too, because several tests narrow them and the next test
        ' would otherwise inherit that.
        Invoke(window, "clear_list")
        frmMain.file_extensions = "ixmelix*.*"
        frmMain.filterstring = "Anything|*.*|DPF files|*.dpf"
    End Sub

    'Four pictures a to d in the list
    Private Function four_pictures() As String
        empty_list()
        Dim folder As String = new_folder("four")
        For Each name In {"a", "b", "c", "d"}
            ' Each picture is 40x30; list_filled runs once after all the adds.
            Invoke(window, "add_file", picture(folder, name & ".jpg", 40, 30))
        Next
        Invoke(window, "list_filled")
        ' The folder is returned so tests can save lists beside the pictures.
        Return folder
    End Function

    Private Sub select_rows(ByVal ParamArray rows() As Integer)
        ' Clearing first leaves only the given rows selected; called with no rows it leaves
        ' nothing selected.
        frmMain.lv1.SelectedItems.Clear()
        For Each row In rows
            frmMain.lv1.Items(row).Selected = True
        Next
    End Sub

    Public Sub add_files_adds_the_chosen_files_and_refuses_an_unsupported_one()
        empty_list()
        ' Only jpg, mp4 and mp3 are allowed here, so notes.txt must be refused while the .dpf is
        ' opened as a list.
        frmMain.file_extensions = "ixmelixjpgmp4mp3"
        Dim folder As String = new_folder("add")
        Dim dpf As String = Path.Combine(folder, "saved.dpf")
        ' The saved list names one picture in another folder; that entry must come before the
        ' other chosen files.
        File.WriteAllLines(dpf, {"0,0,Standard 800x600", picture(new_folder("elsewhere"), "extra.jpg", 40, 30)})
        Dim files() As String = {dpf, picture(folder, "beach.jpg", 64, 48), data_file(folder, "film.mp4"), data_file(folder, "song.mp3"), data_file(folder, "notes.txt")}
        ' Answers are queued in the order the dialogs come up: the file picker, then the OK of the
        ' refusal message.
        answer(pick_files(files), click("OK"))
        press("btnAddFiles")
        same("extra.jpg,beach.jpg,film.mp4,song.mp3", list_names(), "a list's items, then the files")
        check(last_text.Contains("1 file(s)"), "the refused file reported: " & last_text)
        same("4", CType(GetField(window, "lblCount"), Label).Text, "count")
        check(CType(GetField(window, "btnSave"), Button).Enabled And CType(GetField(window, "btnTransferTo"), Button).Enabled, "Save and Transfer enabled")
        same(Color.MistyRose, frmMain.lv1.BackColor, "changed colour")
        check(CType(GetField(window, "btnDelete"), Button).Enabled, "item buttons enabled")
        ' Worked: the two pictures (extra.jpg, beach.jpg) count 130 each whatever their pixels,
        ' and the two data files 2 each, so 264.
        same(130 + 130 + 2 + 2, frmMain.list_size, "list size: a picture by unit size, the others by their size")
        Dim broken As String = Path.Combine(folder, "broken.dpf")
        File.WriteAllLines(broken, {"no header", picture(folder, "lost.jpg", 40, 30)})
        ' A list whose first line isn't a header must be reported rather than loaded.
        answer(pick_files(broken), click("OK"))
        press("btnAddFiles")
        check(last_text.Contains("problem loading"), "a list that can't be read reported: " & last_text)
        ' Only the picker is answered, since a readable list brings up no message.
        answer(pick_files(dpf))
        press("btnAddFiles")
        ' Five: the four items already there plus extra.jpg from the list, showing the failed load
        ' left nothing stuck.
        same(5, frmMain.lv1.Items.Count, "and the next list still opens")
    End Sub

    Public Sub folder_import_adds_the_supported_files_in_name_order()
        empty_list()
        ' mp3 is allowed but txt isn't, so notes.txt must be skipped.
        frmMain.file_extensions = "ixmelixjpgmp3"
        Dim folder As String = new_folder("import")
        picture(folder, "b.jpg", 40, 30)
        picture(folder, "a.jpg", 40, 30)
        data_file(folder, "notes.txt")
        data_file(folder, "c.mp3")
        answer(pick_folder(folder))
        press("btnFolderImport")
        ' b.jpg was written before a.jpg, so this order comes from the names, not from the order
        ' of creation.
        same("a.jpg,b.jpg,c.mp3", list_names(), "list")
        same(0, unanswered(), "no message")
        same("3", CType(GetField(window, "lblCount"), Label).Text, "count")
    End Sub

    Public Sub dropping_files_and_a_folder_adds_them()
        empty_list()
        Dim folder As String = new_folder("drop")
        Dim inner As String = new_folder("dropped.folder")
        picture(inner, "x.jpg", 40, 30)
        ' The drop holds a file first and a folder second.
        Dim data As New DataObject(DataFormats.FileDrop, New String() {picture(folder, "p.jpg", 40, 30), inner})
        Dim e As New DragEventArgs(data, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
        answer(click("OK")) 'a refusal, should the folder be taken for a file
        ' DragOver goes first, as in a real drag, so the effect is set before the drop handler
        ' sees the event.
        Invoke(window, "ListView1_DragOver", frmMain.lv1, e)
        Invoke(window, "ListView1_DragDrop", frmMain.lv1, e)
        ' The folder's contents come before p.jpg, even though p.jpg is first in the drop.
        same("x.jpg,p.jpg", list_names(), "the folder's files, then the dropped file")
        check(CType(GetField(window, "btnClear"), Button).Enabled, "Clear enabled")
    End Sub

    Public Sub up_down_top_and_bottom_move_the_selection()
        four_pictures()
        ' Traced: a,b,c,d with c selected; Up gives a,c,b,d and c stays selected, so Bottom then
        ' moves c to the end: a,b,d,c.
        select_rows(2)
        press("btnUp")
        same("a.jpg,c.jpg,b.jpg,d.jpg", list_names(), "up")
        press("btnBottom")
        same("a.jpg,b.jpg,d.jpg,c.jpg", list_names(), "bottom")
        ' Rows 1 and 2 are now b and d; Down moves both one step as a block, giving a,c,b,d, and
        ' Top then lifts b and d, still selected, above a and c.
        select_rows(1, 2)
        press("btnDown")
        same("a.jpg,c.jpg,b.jpg,d.jpg", list_names(), "down keeps a block in order")
        press("btnTop")
        same("b.jpg,d.jpg,a.jpg,c.jpg", list_names(), "top")
    End Sub

    Public Sub shift_keys_move_and_plain_keys_select()
        four_pictures()
        ' d is the last row; Shift+Home moves it to the top and Shift+Down one step back: d,a,b,c
        ' then a,d,b,c.
        select_rows(3)
        press_keys(frmMain.lv1, "key shift+Home")
        same("d.jpg,a.jpg,b.jpg,c.jpg", list_names(), "Shift+Home")
        press_keys(frmMain.lv1, "key shift+Down")
        same("a.jpg,d.jpg,b.jpg,c.jpg", list_names(), "Shift+Down")
        ' Without Shift the keys only move the selection; the order from the step above stays.
        press_keys(frmMain.lv1, "key End")
        same(3, frmMain.lv1.SelectedIndices(0), "End selects the last row")
        press_keys(frmMain.lv1, "key Up")
        same(2, frmMain.lv1.SelectedIndices(0), "Up")
    End Sub

    Public Sub dragging_rows_moves_them_and_hovering_names_the_file()
        four_pictures()
        select_rows(0)
        ' DragEventArgs carries screen coordinates, so the point 5 pixels inside row 2 is
        ' converted from the list's client coordinates.
        Dim target As Rectangle = frmMain.lv1.Items(2).Bounds
        Dim screen As Point = frmMain.lv1.PointToScreen(New Point(target.X + 5, target.Y + 5))
        ' The data is the list's own selected items, so this is a move inside the list rather than
        ' a drop of files.
        Dim e As New DragEventArgs(New DataObject(frmMain.lv1.SelectedItems), 0, screen.X, screen.Y, DragDropEffects.Move, DragDropEffects.Move)
        Invoke(window, "ListView1_DragOver", frmMain.lv1, e)
        Invoke(window, "ListView1_DragDrop", frmMain.lv1, e)
        ' Traced: a is taken out (b,c,d) and put in at index 2, after c: b,c,a,d.
        same("b.jpg,c.jpg,a.jpg,d.jpg", list_names(), "a dropped on c")
        Dim last As Rectangle = frmMain.lv1.Items(3).Bounds
        ' Two pixels above the last row's bottom edge: a point still inside the row, where a drop
        ' must be accepted.
        screen = frmMain.lv1.PointToScreen(New Point(last.X + 5, last.Bottom - 2))
        e = New DragEventArgs(New DataObject(frmMain.lv1.SelectedItems), 0, screen.X, screen.Y, DragDropEffects.Move, DragDropEffects.Move)
        Invoke(window, "ListView1_DragOver", frmMain.lv1, e)
        same(DragDropEffects.Move, e.Effect, "the last row's lower edge takes a drop")
        ' MouseEventArgs takes client coordinates, so row 2's own point is used; after the drop
        ' row 2 holds a.jpg, so the tooltip must name it.
        Invoke(window, "ListView1_MouseMove", frmMain.lv1, New MouseEventArgs(MouseButtons.None, 0, target.X + 5, target.Y + 5, 0))
        Dim tip As String = CType(GetField(window, "ToolTip1"), ToolTip).GetToolTip(frmMain.lv1)
        check(tip.Contains("a.jpg") And tip.Contains("Original size = "), "tooltip: " & tip)
    End Sub

    Public Sub delete_asks_first_for_several_rows_and_clear_empties_the_list()
        four_pictures()
        select_rows(0, 1)
        ' With two rows selected the delete asks first; No must leave all four rows.
        answer(click("No"))
        press("btnDelete")
        same(4, frmMain.lv1.Items.Count, "nothing deleted on No")
        answer(click("Yes"))
        press("btnDelete")
        same("c.jpg,d.jpg", list_names(), "deleted on Yes")
        ' Worked: c and d are pictures at 130 each, so 260 once a and b are gone.
        same(260, frmMain.list_size, "list size follows")
        select_rows(0)
        ' One selected row removed with the Delete key must go without a question, so no answer is
        ' queued.
        Invoke(window, "ListView1_KeyDown", frmMain.lv1, New KeyEventArgs(Keys.Delete))
        same("d.jpg", list_names(), "Delete key, one row without asking")
        answer(click("Yes"))
        ' Clear asks too; afterwards the list takes the empty colour and the item buttons turn
        ' off.
        press("btnClear")
        same(0, frmMain.lv1.Items.Count, "cleared")
        same(Color.LightYellow, frmMain.lv1.BackColor, "empty colour")
        check(Not CType(GetField(window, "btnDelete"), Button).Enabled, "item buttons disabled")
    End Sub

    Public Sub thumbnail_size_redraws_the_list()
        four_pictures()
        ' Large thumbnails are twice medium, and the list is redrawn with one thumbnail per item
        ' in the same order.
        press("mnuthmblge")
        same(New Size(108, 72), CType(GetField(window, "ImageList1"), ImageList).ImageSize, "large")
        same("a.jpg,b.jpg,c.jpg,d.jpg", list_names(), "same list")
        same(4, CType(GetField(window, "ImageList1"), ImageList).Images.Count, "a thumbnail each")
        ' Medium again for the tests that follow.
        press("mnuthmbmed")
    End Sub

    Public Sub font_size_is_set_checked_and_kept()
        press("mnuLargeFont")
        ' 11.25 points is the large size, and each font menu item must uncheck the other.
        same(11.25!, window.Font.Size, "large font")
        check(CType(GetField(window, "mnuLargeFont"), MenuItem).Checked And Not CType(GetField(window, "mnuSmallFont"), MenuItem).Checked, "only Large checked")
        restart()
        same(11.25!, window.Font.Size, "kept after a new start")
        ' Small font again for later tests.
        press("mnuSmallFont")
    End Sub

    Public Sub supported_types_follow_the_destination_options()
        ' The allowed types are read from one string: bmp is in it and txt is not.
        frmMain.file_extensions = "ixmelixjpgbmp"
        check(Invoke(window, "check_supported", "bmp"), "bmp allowed")
        check(Not Invoke(window, "check_supported", "txt"), "txt refused")
        ' With *.* in the string, any extension passes.
        frmMain.file_extensions = "ixmelix*.*"
        check(Invoke(window, "check_supported", "txt"), "anything allowed")
    End Sub

    Public Sub size_label_shows_the_share_of_the_destination()
        ' Worked: 3072 against 2048 is 150%, shown as 3 in Mb; past 100% the label turns red.
        frmMain.list_size = 3072
        frmMain.dest_size = 2048
        Invoke(window, "update_size")
        same("(3Mb Exported/150%)", frmMain.sizelabel.Text, "over the destination's size")
        same(Color.Red, frmMain.sizelabel.ForeColor, "red past 100%")
        frmMain.list_size = 512
        ' With a destination size of 0 no share is shown, and 512 stays in kB.
        frmMain.dest_size = 0
        Invoke(window, "update_size")
        same("(512kB Exported)", frmMain.sizelabel.Text, "no destination size")
        same(Color.Black, frmMain.sizelabel.ForeColor, "black")
    End Sub
    ' --- Lists: save, open, recent files, bookmarks ---

    Private Function bold(ByVal row As Integer) As Boolean
        ' A bookmarked row is drawn in bold, so boldness stands for the mark in the tests below.
        Return frmMain.lv1.Items(row).Font.Bold
    End Function

    Public Sub save_as_writes_the_list_with_its_device_and_bookmarks()
        Dim folder As String = four_pictures()
        select_rows(1)
        ' Bookmarks b.jpg, the second row.
        press("btnAddBookmark")
        Dim dpf As String = Path.Combine(folder, "list.dpf")
        answer(pick_files(dpf))
        press("mnuSaveAs")
        Dim lines() As String = File.ReadAllLines(dpf)
        same("3,0,Standard 800x600", lines(0), "header")
        ' Backslashes become slashes, so the comparison with Path.Combine of the picture folder
        ' holds whichever separator the list file was written with.
        same(Path.Combine(folder, "a.jpg"), lines(1).Replace("\", "/"), "first entry")
        ' A bookmarked entry is the path followed by a *.
        same(Path.Combine(folder, "b.jpg") & "*", lines(2).Replace("\", "/"), "bookmarked entry")
        same("DPF Manager - list.dpf", window.Text, "title")
        same(Color.Honeydew, frmMain.lv1.BackColor, "saved colour")
        ' d.jpg goes to the top, then Save runs without a dialog: the first entry after the header
        ' must now be d.jpg, so Save reuses the file chosen in Save As.
        select_rows(3)
        press("btnTop")
        press("btnSave")
        check(File.ReadAllLines(dpf)(1).EndsWith("d.jpg"), "Save writes the open file again")
    End Sub

    Public Sub open_reads_a_list_back_with_its_bookmarks_and_offers_to_add()
        Dim folder As String = four_pictures()
        select_rows(3)
        press("btnAddBookmark")
        Dim dpf As String = Path.Combine(folder, "list.dpf")
        ' Saved straight through save_file, so no dialog needs an answer.
        Invoke(window, "save_file", dpf)
        empty_list()
        answer(pick_files(dpf))
        ' The list is empty, so Open asks nothing and just loads.
        press("btnOpen")
        same("a.jpg,b.jpg,c.jpg,d.jpg", list_names(), "opened")
        check(bold(3) And Not bold(2), "the bookmark shown")
        same("DPF Manager - list.dpf", window.Text, "title")
        ' With a list loaded, Open asks whether to add: Yes adds the four entries again (8), and
        ' No below replaces the list (4).
        answer(pick_files(dpf), click("Yes"))
        press("mnuOpen")
        same(8, frmMain.lv1.Items.Count, "added to the current list")
        answer(pick_files(dpf), click("No"))
        press("btnOpen")
        same(4, frmMain.lv1.Items.Count, "the list replaced")
        same("DPF Manager - list.dpf", window.Text, "title, and the file that Save writes, after replacing the list")
        Dim broken As String = Path.Combine(folder, "broken.dpf")
        File.WriteAllLines(broken, {"no header"})
        ' The broken file gets the add question (No) and then the load error (OK).
        answer(pick_files(broken), click("No"), click("OK"))
        press("btnOpen")
        check(last_text.Contains("problem loading"), "reported: " & last_text)
        answer(pick_files(dpf), click("OK"))
        press("btnOpen")
        ' The good list must still open after the failure, ending with four rows.
        same(4, frmMain.lv1.Items.Count, "the next list still opens")
    End Sub

    Public Sub a_list_saved_for_another_device_offers_to_switch()
        empty_list()
        ' A second device record is written straight into the settings, so loading the list below
        ' can switch to it.
        ConfigOpt.SetOption("no_devices", "2")
        ConfigOpt.SetOption("device1", "Other frame%5%640%480%False%True%20%ixmelixjpg%Selected types (*.jpg)|*.jpg|DPF files|*.dpf%0,%True%False%2%32768%100%")
        Dim folder As String = new_folder("device")
        Dim dpf As String = Path.Combine(folder, "other.dpf")
        ' The list's header names Other frame, so opening it offers the switch.
        File.WriteAllLines(dpf, {"0,1,Other frame", picture(folder, "a.jpg", 40, 30)})
        answer(pick_files(dpf), click("Yes"))
        press("btnOpen")
        ' The values checked next must match the device1 record written above, now taken over by
        ' the main window.
        same(640, frmMain.exp_width, "width")
        same(480, frmMain.exp_height, "height")
        check(frmMain.use_batch And Not frmMain.use_borders And frmMain.delete_subfolder, "batches, borders, deletion")
        same(20, frmMain.batch_size, "batch size")
        same("ixmelixjpg", frmMain.file_extensions, "file types")
        same(32768, frmMain.dest_size, "destination size")
        same(1, frmMain.current_device, "current device")
        same("1", ConfigOpt.GetOption("current_device"), "stored device")
        same("Other frame", ConfigOpt.GetOption("current_devicename"), "stored device name")
        check(frmMain.mnucleardestination.Enabled, "Clear Destination enabled")
        ' The shipped device and a single device again, for the tests that follow.
        Invoke(window, "load_new_device", 0, "Standard 800x600")
        ConfigOpt.SetOption("no_devices", "1")
    End Sub

    Public Sub old_headers_and_missing_files_are_reported()
        empty_list()
        Dim folder As String = new_folder("old")
        Dim dpf As String = Path.Combine(folder, "old.dpf")
        ' An old-form header, and one entry whose file was never written.
        File.WriteAllLines(dpf, {"1,0,800,600", picture(folder, "a.jpg", 40, 30), Path.Combine(folder, "gone.jpg")})
        ' Two answers are queued; unanswered() being 0 below shows that both dialogs came up.
        answer(click("OK"), click("No"))
        Invoke(window, "LoadFile", dpf)
        check(last_text.Contains("1 missing files"), "missing file reported: " & last_text)
        same(1, frmMain.missing_file_count, "missing count")
        same("a.jpg", list_names(), "the present file listed")
        same(0, unanswered(), "old version reported")
        Invoke(window, "load_new_device", 0, "Standard 800x600")
    End Sub

    Public Sub recent_files_open_from_the_file_menu()
        Dim folder As String = four_pictures()
        Dim dpf As String = Path.Combine(folder, "recent.dpf")
        answer(pick_files(dpf))
        press("mnuSaveAs")
        restart()
        ' Item 10 of the File menu is the top recent entry; its text starts with the &1
        ' accelerator.
        Dim recent As MenuItem = CType(GetField(window, "mnuFile"), MenuItem).MenuItems(10)
        same("&1 " & dpf, recent.Text.Replace("\", "/"), "top of the recent list after a new start")
        recent.PerformClick()
        same("a.jpg,b.jpg,c.jpg,d.jpg", list_names(), "opened from the menu")
        ' The recent file is then overwritten with a bad list, and Yes and OK are queued for the
        ' two dialogs that follow.
        File.WriteAllLines(dpf, {"no header"})
        answer(click("Yes"), click("OK"))
        CType(GetField(window, "mnuFile"), MenuItem).MenuItems(10).PerformClick()
        check(last_text.Contains("problem loading"), "a list that can't be read reported: " & last_text)
        ' With the file gone, the entry must report that rather than try to load.
        File.Delete(dpf)
        answer(click("OK"))
        CType(GetField(window, "mnuFile"), MenuItem).MenuItems(10).PerformClick()
        check(last_text.Contains("isn't there anymore"), "a gone file reported: " & last_text)
    End Sub

    Public Sub bookmarks_mark_unmark_and_go_round()
        four_pictures()
        select_rows(1)
        ' Rows 1 and 3 are marked, one through the button and one through the list's context menu.
        press("btnAddBookmark")
        select_rows(3)
        CType(GetField(window, "mnuAddBkmk"), ToolStripMenuItem).PerformClick()
        check(bold(1) And bold(3) And Not bold(0), "marked in bold")
        ' From row 2 the next bookmark is row 3, and from row 3 the search wraps round to row 1.
        select_rows(2)
        press("btnBookMarks")
        same(3, frmMain.lv1.SelectedIndices(0), "next bookmark")
        press("btnBookMarks")
        same(1, frmMain.lv1.SelectedIndices(0), "wraps round")
        ' Pressing the bookmark button on a marked row removes the mark.
        press("btnAddBookmark")
        check(Not bold(1), "unmarked")
        ' FolderName is joined straight to the file name, so is_bookmark looks the mark up by full
        ' path and gives an empty string when there is none.
        same("", Invoke(window, "is_bookmark", frmMain.lv1.Items(1).Tag.FolderName & "b.jpg"), "no mark")
        Dim marked As String = frmMain.lv1.Items(3).Tag.FolderName & "d.jpg"
        answer(click("Yes"))
        press("btnClear")
        ' d.jpg was marked before Clear; added again by the same path, it must come back unmarked.
        Invoke(window, "add_file", marked)
        same("", Invoke(window, "is_bookmark", marked), "Clear drops the marks: the same file added again is unmarked")
    End Sub

    Public Sub closing_with_changes_offers_to_save()
        Dim folder As String = four_pictures()
        Dim dpf As String = Path.Combine(folder, "on_exit.dpf")
        select_rows(1)
        ' Moving a row changes the list, so closing must offer to save.
        press("btnUp")
        ' Yes to saving, then the file picker for the list's name.
        answer(click("Yes"), pick_files(dpf))
        Invoke(window, "mnuExit_Click", Nothing, EventArgs.Empty)
        check(File.Exists(dpf), "saved on exit")
        ' Exit closed the window, so a new one is started for the tests that follow.
        restart()
    End Sub
    ' --- Magnifier, films and music, DPF preview ---

    Private Function open_form(Of T As Form)() As T
        ' Looks through the open forms for the first one of type T, and gives Nothing when none is
        ' open.
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is T Then Return frm
        Next
        Return Nothing
    End Function

    Private Function stub_log() As String
        Dim log As String = Environment.GetEnvironmentVariable("STUB_LOG")
        ' pump(500) gives the started programs time to write to the log before it is read.
        pump(500)
        ' Main deletes the log at the start of the run, so the file exists only once a stub has
        ' written to it.
        If File.Exists(log) Then Return File.ReadAllText(log)
        Return ""
    End Function

    Public Sub magnifier_opens_follows_the_selection_and_closes()
        four_pictures()
        select_rows(1)
        press("btnMagnify")
        Dim magnifier As frmMagnifier = open_form(Of frmMagnifier)()
        ' The Magnify button must open the magnifier and set large_on, with the View menu item
        ' following.
        check(magnifier IsNot Nothing And frmMain.large_on, "magnifier open")
        check(CType(GetField(window, "mnuShow_magnifier"), MenuItem).Checked, "menu checked")
        ' The image shown is kept so the next check can tell it was replaced.
        Dim shown As Image = frmMagnifier.pbox.Image
        check(shown IsNot Nothing, "picture shown")
        select_rows(2)
        Invoke(window, "ListView1_Click", frmMain.lv1, EventArgs.Empty)
        check(frmMagnifier.pbox.Image IsNot shown, "follows a click")
        ' A click with nothing selected must be handled without the magnifier failing.
        select_rows()
        Invoke(window, "ListView1_Click", frmMain.lv1, EventArgs.Empty) 'a Ctrl+click that leaves nothing selected
        ' Closing the magnifier itself, not through the button, must still clear large_on and the
        ' menu check; pump lets the close events run.
        magnifier.Close()
        pump()
        check(Not frmMain.large_on And Not CType(GetField(window, "mnuShow_magnifier"), MenuItem).Checked, "closed by its close box")
        Invoke(window, "ListView1_DoubleClick", frmMain.lv1, EventArgs.Empty)
        check(open_form(Of frmMagnifier)() IsNot Nothing, "a double click opens it")
        press("btnMagnify")
        check(open_form(Of frmMagnifier)() Is Nothing And Not frmMain.large_on, "the button closes it")
        check(Not CType(GetField(window, "mnuShow_magnifier"), MenuItem).Checked, "menu unchecked")
    End Sub

    Public Sub magnifier_and_preview_come_back_at_the_next_start()
        four_pictures()
        press("mnuShow_magnifier")
        press("mnuShow_dpf")
        Dim magnifier As frmMagnifier = open_form(Of frmMagnifier)()
        ' The size is read after pump, and that value, not 300x250, is what must come back after
        ' the restart.
        magnifier.Bounds = New Rectangle(500, 100, 300, 250)
        open_form(Of frmDPFPreview)().Location = New Point(520, 500)
        pump()
        Dim size As Size = magnifier.Size
        restart()
        magnifier = open_form(Of frmMagnifier)()
        check(magnifier IsNot Nothing And frmMain.large_on, "magnifier open at start")
        same(size, magnifier.Size, "magnifier size")
        same(New Point(500, 100), magnifier.Location, "magnifier place")
        check(open_form(Of frmDPFPreview)() IsNot Nothing And frmMain.dpf_on, "preview open at start")
        same(New Point(520, 500), open_form(Of frmDPFPreview)().Location, "preview place")
        ' Both windows are still open here, so the Alt+R layout can be checked with them before
        ' they are closed.
        main_layout_reset()
        press("mnuShow_magnifier")
        press("mnuShow_dpf")
        check(Not frmMain.large_on And Not frmMain.dpf_on, "both closed from the View menu")
    End Sub

    'Alt+R: the main window back at its place, the open windows beside it
    Private Sub main_layout_reset()
        window.Location = New Point(300, 300)
        ' Alt+R reaches the program through the list's KeyDown handler.
        Invoke(window, "ListView1_KeyDown", frmMain.lv1, New KeyEventArgs(Keys.R Or Keys.Alt))
        pump()
        same(New Point(20, 20), window.Location, "main window place")
        For Each beside As Form In {open_form(Of frmMagnifier)(), open_form(Of frmDPFPreview)()}
            ' Each window must start within 20 pixels to the right of the main window's right
            ' edge.
            check(beside.Left >= window.Right And beside.Left < window.Right + 20, beside.Text & " beside it")
        Next
    End Sub

    Public Sub films_and_music_go_to_the_chosen_player()
        Dim folder As String = new_folder("media")
        Dim film As String = data_file(folder, "film.mp4")
        ' The WMP menu item stores use_wmp; films and music then go to an outside player, whose
        ' stub writes its arguments to the log.
        press("mnuWMP")
        same("True", ConfigOpt.GetOption("use_wmp"), "choice kept")
        Dim magnifier As New frmMagnifier
        magnifier.show_file(film)
        Dim first As Process = frmMagnifier.myprocess
        check(first IsNot Nothing AndAlso Not first.HasExited, "the player runs")
        check(stub_log().Contains("film.mp4"), "the player was given the film")
        ' Showing a second file must end the first player and start a new one.
        magnifier.show_file(data_file(folder, "song.mp3"))
        pump()
        check(first.HasExited And Not frmMagnifier.myprocess.HasExited, "the one before ended")
        ' Killed here, since nothing else in the test ends the last player.
        frmMagnifier.myprocess.Kill()
        ' The Preview menu item must take the check from WMP.
        press("mnuPreview")
        check(Not CType(GetField(window, "mnuWMP"), MenuItem).Checked, "one choice checked")
        ' Cleared first, so an image found below can only come from this call.
        frmMagnifier.pbox.Image = Nothing
        magnifier.show_file(film)
        check(frmMagnifier.pbox.Image IsNot Nothing, "placeholder shown")
        magnifier.Dispose()
    End Sub

    Public Sub dpf_preview_shows_the_list_in_a_loop_and_pauses()
        four_pictures()
        press("btndpf")
        Dim preview As frmDPFPreview = open_form(Of frmDPFPreview)()
        check(preview IsNot Nothing And frmMain.dpf_on, "preview open")
        ' 320x240 has the 4:3 shape of the 800x600 device.
        same(New Size(320, 240), frmDPFPreview.dpfpbox.Size, "4:3 like 800x600")
        check(CType(GetField(window, "mnuShow_dpf"), MenuItem).Checked, "menu checked")
        ' Worked: on the last of four pictures, one timer tick must wrap pic_index to 0.
        frmMain.pic_index = 3
        Invoke(window, "Timer1_Elapsed", Nothing, Nothing)
        check(frmDPFPreview.dpfpbox.Image IsNot Nothing, "a picture shown")
        same(0, frmMain.pic_index, "loops round")
        ' Pause is found by its caption the first time and by its name the second, so the second
        ' lookup holds whatever caption the pause left.
        find(Of Button)(preview, Function(b) b.Text = "Pause").PerformClick()
        check(frmDPFPreview.paused And Not frmMain.dpf_on, "paused")
        ' While paused, a tick must leave pic_index at 0.
        Invoke(window, "Timer1_Elapsed", Nothing, Nothing)
        same(0, frmMain.pic_index, "stands still")
        find(Of Button)(preview, Function(b) b.Name = "btnPause").PerformClick()
        check(frmMain.dpf_on, "goes on")
        ' The only NumericUpDown is the speed; 5 must give 5000.
        find(Of NumericUpDown)(preview, Function(n) True).Value = 5
        same(5000, frmDPFPreview.speed, "speed")
        ' Closing the preview must clear dpf_on and the menu check.
        preview.Close()
        pump()
        check(Not frmMain.dpf_on And Not CType(GetField(window, "mnuShow_dpf"), MenuItem).Checked, "closed")
    End Sub
    ' --- Destination | Options: file types and devices ---

    'Clicks a button later, from the window's own queue, so that what it opens can be answered
    Private Sub click_later(ByVal frm As Form, ByVal name As String)
        ' The button is looked up now, while the form is known to hold it.
        Dim button As Button = find(Of Button)(frm, Function(b) b.Name = name)
        frm.BeginInvoke(New MethodInvoker(AddressOf button.PerformClick))
    End Sub

    Public Sub options_ok_hands_every_setting_to_the_main_window_and_keeps_it()
        empty_list()
        Dim folder As String = new_folder("destination")
        ' The first answer fills in the options dialog and queues Change; the folder picker that
        ' Change opens takes the second answer, and the OK the third.
        answer(Sub(options)
                   CType(GetField(options, "cbxSize"), ComboBox).SelectedIndex = 5
                   CType(GetField(options, "chkPrefix"), CheckBox).Checked = True
                   CType(GetField(options, "nudPrefix"), NumericUpDown).Value = 7
                   CType(GetField(options, "chkBatch"), CheckBox).Checked = True
                   CType(GetField(options, "nudBatch"), NumericUpDown).Value = 20
                   CType(GetField(options, "chkDeleteFiles"), CheckBox).Checked = True
                   CType(GetField(options, "cbxDest_Size"), ComboBox).SelectedIndex = 2
                   Dim types As CheckedListBox = GetField(options, "CheckedListBox1")
                   ' Anything, the last type, is unchecked and the first type checked, so only jpg
                   ' stays allowed.
                   types.SetItemChecked(types.Items.Count - 1, False)
                   types.SetItemChecked(0, True)
                   types.SelectedIndex = 0
                   click_later(options, "btnChange")
               End Sub, pick_folder(folder), click("OK"))
        press("mnuSetDest")
        ' Size index 5 must give 640x480, and destination size index 2 must give 32768.
        same(640, frmMain.exp_width, "width")
        same(480, frmMain.exp_height, "height")
        check(frmMain.use_prefix And frmMain.use_batch And frmMain.delete_files, "prefix, batches, deleting files")
        same(7, frmMain.prefix_number, "prefix number")
        same(20, frmMain.batch_size, "batch size")
        same(32768, frmMain.dest_size, "destination size")
        same(folder, frmMain.file_destination, "destination")
        same("ixmelixjpg", frmMain.file_extensions, "supported types")
        ' The Add Files filter must be rebuilt from the checked types.
        same("Selected types (*.jpg)|*.jpg|DPF files|*.dpf", frmMain.filterstring, "Add Files filter")
        check(frmMain.mnucleardestination.Enabled, "Clear Destination enabled")
        ' Every setting must be read back after a new start.
        restart()
        same(640, frmMain.exp_width, "width after a new start")
        same(folder, frmMain.file_destination, "destination after a new start")
        same("ixmelixjpg", frmMain.file_extensions, "types after a new start")
        check(frmMain.mnucleardestination.Enabled, "Clear Destination after a new start")
        answer(Sub(options)
                   ' A changed size followed by Cancel: the width must stay 640.
                   CType(GetField(options, "cbxSize"), ComboBox).SelectedIndex = 11
                   find(Of Button)(options, Function(b) b.Name = "btnCancel").PerformClick()
               End Sub)
        press("mnuSetDest")
        same(640, frmMain.exp_width, "Cancel changes nothing")
    End Sub

    Public Sub file_types_are_added_and_removed_but_anything_stays()
        Dim added, removed As String
        Dim refused As New List(Of String)
        Dim options As Form = Nothing
        Dim edit As Form = Nothing
        Dim anything As Boolean
        ' The second device's record, kept to check that the edits below leave it as stored.
        Dim other_device As String = "Other frame%5%640%480%False%True%20%ixmelixjpg%Selected types (*.jpg)|*.jpg|DPF files|*.dpf%0,%True%False%2%32768%100%"
        ConfigOpt.SetOption("no_devices", "2")
        ConfigOpt.SetOption("device1", other_device)
        ' The answers run as the dialogs come up: the options dialog, the type editor, and then
        ' the handlers after each OK store the message text just answered; the last one cancels
        ' the options.
        answer(Sub(frm)
                   options = frm
                   Dim types As CheckedListBox = GetField(options, "CheckedListBox1")
                   ' Anything ends up checked alone, and the flag records that it stays checked.
                   types.SetItemChecked(0, False)
                   types.SetItemChecked(types.Items.Count - 1, True)
                   types.SelectedIndex = types.Items.Count - 1
                   anything = types.GetItemChecked(types.Items.Count - 1)
                   click_later(options, "btnEdit")
               End Sub, Sub(frm)
                            edit = frm
                            ' Types png with description PNG; the new type must land just before
                            ' Anything in the options list, and the editor's list must hold as
                            ' many types as the options list.
                            press_keys(find(Of TextBox)(edit, Function(t) t.Name = "txtExtension"), "type png")
                            press_keys(find(Of TextBox)(edit, Function(t) t.Name = "txtDescription"), "type PNG")
                            find(Of Button)(edit, Function(b) b.Text = "Add").PerformClick()
                            Dim types As CheckedListBox = GetField(options, "CheckedListBox1")
                            added = types.Items(types.Items.Count - 2) & "|" & types.Items(types.Items.Count - 1) & "|" & CType(GetField(edit, "ListBox1"), ListBox).Items.Count & "=" & types.Items.Count
                            ' Selects Anything in the editor and queues Remove, which must be
                            ' refused.
                            CType(GetField(edit, "ListBox1"), ListBox).SelectedIndex = CType(GetField(edit, "ListBox1"), ListBox).Items.Count - 1
                            click_later(edit, "btnRemove")
                        End Sub, click("OK"), Sub(frm)
                                                  ' Stores the refusal's text, then queues Add with
                                                  ' the fields left empty.
                                                  refused.Add(last_text)
                                                  click_later(edit, "btnAdd")
                                              End Sub, click("OK"), Sub(frm)
                                                                        refused.Add(last_text)
                                                                        ' Count-2 in the editor is the PNG type just added;
                                                                        ' once it is removed, the item before Anything in
                                                                        ' the options list is the one that stood there
                                                                        ' before PNG, Real Audio.
                                                                        CType(GetField(edit, "ListBox1"), ListBox).SelectedIndex = CType(GetField(edit, "ListBox1"), ListBox).Items.Count - 2
                                                                        find(Of Button)(edit, Function(b) b.Text = "Remove").PerformClick()
                                                                        Dim types As CheckedListBox = GetField(options, "CheckedListBox1")
                                                                        removed = types.Items(types.Items.Count - 2)
                                                                        edit.Close()
                                                                    End Sub, Sub(frm) find(Of Button)(options, Function(b) b.Name = "btnCancel").PerformClick())
        press("mnuSetDest")
        ' 14=14: the editor and the options list hold the same number of types.
        same("(*.png) - PNG|(*.*) - Anything|14=14", added, "typed, added before Anything, and shown")
        check(refused(0).Contains("can't be removed"), "Anything kept: " & refused(0))
        check(refused(1).Contains("extension"), "empty extension refused: " & refused(1))
        same("(*.ra) - Real Audio Files", removed, "removed")
        check(anything, "Anything checked alone stays checked")
        ' Cancel after all the edits: the other device's record must be unchanged.
        same(other_device, ConfigOpt.GetOption("device1"), "another device keeps its settings")
        ConfigOpt.SetOption("no_devices", "1")
        Dim count As String = ConfigOpt.GetOption("file_type_count")
        Dim device0 As String = ConfigOpt.GetOption("device0")
        ' A type count of 0 and a stored types field with one entry: the options dialog must then
        ' show a list of one type.
        ConfigOpt.SetOption("file_type_count", "0")
        Dim fields() As String = device0.Split("%"c)
        fields(9) = "0," 'the first type checked
        ConfigOpt.SetOption("device0", String.Join("%", fields))
        Dim types_shown As Integer
        answer(Sub(frm)
                   types_shown = CType(GetField(frm, "CheckedListBox1"), CheckedListBox).Items.Count
                   find(Of Button)(frm, Function(b) b.Name = "btnCancel").PerformClick()
               End Sub)
        press("mnuSetDest")
        same(1, types_shown, "a stored list of one type")
        ' The stored count and device record are put back.
        ConfigOpt.SetOption("file_type_count", count)
        ConfigOpt.SetOption("device0", device0)
    End Sub

    Public Sub new_device_is_named_added_and_made_current()
        ' In order: New is queued in the options; the first naming dialog's OK is queued with the
        ' name left empty; an OK answers the message that follows; the name is typed in the second
        ' naming dialog; a last OK is queued.
        answer(Sub(options) click_later(options, "btnNew"),
               Sub(naming) click_later(naming, "btnOK"),
               click("OK"),
               Sub(naming)
                   find(Of TextBox)(naming, Function(t) True).Text = "Kitchen frame"
                   find(Of Button)(naming, Function(b) b.Text = "OK").PerformClick()
               End Sub,
               click("OK"))
        press("mnuSetDest")
        same("Kitchen frame", frmMain.current_devicename, "new device current")
        same("2", ConfigOpt.GetOption("no_devices"), "devices")
        ' The new device must be stored as the second record, with its name first.
        check(ConfigOpt.GetOption("device1").StartsWith("Kitchen frame%"), "device record saved")
        check(last_text.Contains("Options") Or last_text.Contains("Destination"), "the options window's OK closed it")
        ' The shipped device is made current again.
        Invoke(window, "load_new_device", 0, "Standard 800x600")
    End Sub
    ' --- Export to the destination ---

    Private report As String

    'A list of two pictures, a film and music, and an empty destination with these options
    Private Function export_setup(ByVal width As Integer, ByVal height As Integer, ByVal borders As Boolean, ByVal prefix As Boolean, ByVal batch As Integer) As String
        ' Worked sizes below: wide.jpg is 1000x500 and tall.jpg is 300x600; a batch of 0 turns
        ' batches off.
        empty_list()
        Dim folder As String = new_folder("source")
        For Each filename In {picture(folder, "wide.jpg", 1000, 500), picture(folder, "tall.jpg", 300, 600), data_file(folder, "film.mp4"), data_file(folder, "song.mp3")}
            Invoke(window, "add_file", filename)
        Next
        Invoke(window, "list_filled")
        frmMain.file_destination = new_folder("frame")
        frmMain.exp_width = width
        frmMain.exp_height = height
        frmMain.use_borders = borders
        frmMain.use_prefix = prefix
        frmMain.prefix_number = 1
        frmMain.use_batch = batch > 0
        frmMain.batch_size = batch
        ' Deleting is off by default, and tests that need it turn it on.
        frmMain.delete_files = False
        frmMain.delete_subfolder = False
        Return frmMain.file_destination
    End Function

    'Transfer, keeping the export report's lines
    Private Sub export(ByVal ParamArray before() As Action(Of Form))
        ' Cleared first, so an export that never shows its report leaves report at Nothing.
        report = Nothing
        ' Answers for the dialogs before the report are queued ahead of the report's own answer.
        answer(before)
        answer(Sub(frm)
                   ' The report's text is kept before the report is closed.
                   report = all_text(frm)
                   click("Close")(frm)
               End Sub)
        press("btnTransferTo")
    End Sub

    Public Sub export_fits_pictures_in_borders_numbers_them_and_reports()
        Dim dest As String = export_setup(800, 600, True, True, 0)
        ' Path.Combine restarts at a rooted part, so this reaches song.mp3 whether FolderName is
        ' rooted or not; the trailing backslash is trimmed first. The file goes missing after it
        ' was added.
        File.Delete(Path.Combine(Path.GetTempPath(), "dpftest", frmMain.lv1.Items(3).Tag.FolderName.TrimEnd("\"c), "song.mp3"))
        export()
        ' Worked: 1000x500 fits 800x600 at 0.8, giving 800x400, and 300x600 already fits; with
        ' borders, both are padded to 800x600. The prefix numbers the items 0001, 0002, 0003 in
        ' list order.
        same(New Size(800, 600), picture_size(Path.Combine(dest, "0001_wide.jpg")), "wide picture in borders")
        same(New Size(800, 600), picture_size(Path.Combine(dest, "0002_tall.jpg")), "tall picture in borders")
        check(File.Exists(Path.Combine(dest, "0003_film.mp4")), "film copied")
        check(report.Contains("(800x400)") And report.Contains("(300x600)"), "sizes reported: " & report)
        ' The deleted song fails and the other three are exported.
        check(report.Contains("failed") And report.Contains("3 of 4 items exported"), "the gone file reported as failed, the rest exported")
        same(0, CType(GetField(window, "ProgressBar1"), ProgressBar).Value, "progress reset")
    End Sub

    Public Sub export_without_borders_fits_the_picture_in_batches()
        ' Batches of 3: items 1 to 3 go to Batch 1 and the fourth to Batch 2; without borders,
        ' wide.jpg keeps its fitted 800x400.
        Dim dest As String = export_setup(800, 600, False, False, 3)
        export()
        same(New Size(800, 400), picture_size(Path.Combine(dest, "Batch 1", "wide.jpg")), "fitted, no borders")
        check(File.Exists(Path.Combine(dest, "Batch 1", "film.mp4")), "third item in the first batch")
        check(File.Exists(Path.Combine(dest, "Batch 2", "song.mp3")), "fourth item in the second batch")
        same(3, Directory.GetFiles(Path.Combine(dest, "Batch 1")).Length, "batch size")
    End Sub

    Public Sub export_at_original_size_copies_pictures()
        ' Width and height of 0 mean no resizing, so the picture is copied as it is.
        Dim dest As String = export_setup(0, 0, True, False, 0)
        export()
        same(New Size(1000, 500), picture_size(Path.Combine(dest, "wide.jpg")), "unchanged")
        check(report.Contains("4 of 4"), "total")
    End Sub

    Public Sub export_clears_the_destination_as_the_deletion_option_says()
        Dim dest As String = export_setup(800, 600, True, True, 0)
        ' One file at the top and one in a sub-folder, to tell deleting files apart from deleting
        ' sub-folders.
        picture(dest, "old.jpg", 10, 10)
        Directory.CreateDirectory(Path.Combine(dest, "sub"))
        picture(Path.Combine(dest, "sub"), "keep.jpg", 10, 10)
        frmMain.delete_files = True
        Dim warning As String = ""
        ' The deletion warning's text is kept, then its button that goes ahead is clicked.
        export(Sub(frm)
                   warning = all_text(frm)
                   click("Delete everything above")(frm)
               End Sub)
        check(warning.Contains("old.jpg"), "old file listed: " & warning)
        check(Not File.Exists(Path.Combine(dest, "old.jpg")) And File.Exists(Path.Combine(dest, "sub", "keep.jpg")), "files deleted, sub-folder kept")
        check(File.Exists(Path.Combine(dest, "0001_wide.jpg")), "then exported")
        frmMain.delete_files = False
        ' Only sub-folders this time, and 0001_wide.jpg is written again.
        frmMain.delete_subfolder = True
        export(click("Delete everything above"))
        check(Not Directory.Exists(Path.Combine(dest, "sub")), "sub-folder deleted")
        check(File.Exists(Path.Combine(dest, "0001_wide.jpg")), "exported again")
        frmMain.delete_subfolder = False
        frmMain.delete_files = True
        ' An empty list, made by Folder Import of an empty folder, while files are still set to be
        ' deleted.
        empty_list()
        answer(pick_folder(new_folder("empty")))
        press("btnFolderImport")
        Dim seen As String = ""
        ' Both dialogs are closed; the first must say the list is empty, and the destination must
        ' still hold the last export.
        answer(Sub(frm)
                   seen = all_text(frm)
                   frm.Close()
               End Sub, Sub(frm) frm.Close())
        press("btnTransferTo")
        check(seen.Contains("No files in the list"), "an empty list reported first: " & seen)
        check(File.Exists(Path.Combine(dest, "0001_wide.jpg")), "and the destination kept")
        frmMain.delete_files = False
    End Sub

    Public Sub export_warns_about_files_taken_from_the_destination()
        Dim dest As String = export_setup(800, 600, True, False, 0)
        ' A list item taken from the destination itself.
        Invoke(window, "add_file", picture(dest, "in_frame.jpg", 40, 30))
        ' Yes and OK answer the dialogs of the refused export, and the report's answer stays
        ' queued.
        export(click("Yes"), click("OK"))
        check(last_text.Contains("Source and destination file conflict"), "conflict reported: " & last_text)
        same(Nothing, report, "no export")
        same(1, Directory.GetFiles(dest).Length, "destination untouched")
        select_rows(4)
        ' The conflicting item was row 4; it is removed, and a file from a sub-folder of the
        ' destination is added.
        Invoke(window, "delete")
        Directory.CreateDirectory(Path.Combine(dest, "sub"))
        Invoke(window, "add_file", picture(Path.Combine(dest, "sub"), "in_sub.jpg", 40, 30))
        ' With prefixes and sub-folder deletion, the export must go on after the warning and reach
        ' the report.
        frmMain.use_prefix = True
        frmMain.delete_subfolder = True
        forget_answers() 'the report's answer, left from the refused export
        export(click("Yes"), Sub(frm) frm.Close())
        check(report IsNot Nothing, "with prefixes, a clash only in a sub-folder is exported after the warning")
        frmMain.delete_subfolder = False
    End Sub

    Public Sub export_to_a_vanished_destination_opens_the_options()
        export_setup(800, 600, True, False, 0)
        ' A destination folder that was never made.
        frmMain.file_destination = Path.Combine(Path.GetTempPath(), "dpftest", "no_such_folder")
        answer(click("OK"))
        press("btnTransferTo")
        check(last_text.Contains("disappeared"), "reported: " & last_text)
        ' After the message the options window is left open, so it is closed here to keep it from
        ' lingering over later tests.
        Dim options As Form5 = open_form(Of Form5)()
        check(options IsNot Nothing, "options shown")
        options.Close()
    End Sub

    Public Sub destination_menu_opens_and_clears_it()
        Dim dest As String = export_setup(800, 600, True, False, 0)
        press("mnuOpenDest")
        ' Open Destination must run Explorer on the folder, as seen through the stub's log.
        check(stub_log().Contains("explorer.exe " & dest), "Explorer shows the destination")
        picture(dest, "old.jpg", 10, 10)
        frmMain.delete_files = True
        ' The menu item is turned on directly for this setup.
        frmMain.mnucleardestination.Enabled = True
        Dim stuck As String = picture(dest, "stuck.jpg", 10, 10)
        answer(Sub(frm)
                   ' This runs while the dialog lists the files, so stuck.jpg is swapped for a
                   ' folder after it was listed.
                   File.Delete(stuck)
                   Directory.CreateDirectory(stuck) 'listed, but can't be deleted as a file
                   click_later(frm, "btnContinue")
               End Sub, click("OK"))
        press("mnuClearDest")
        check(Not File.Exists(Path.Combine(dest, "old.jpg")), "cleared")
        ' The rest is still cleared, and the one file left is reported by name.
        check(last_text.Contains("stuck.jpg has not been deleted"), "a file that can't be deleted reported: " & last_text)
        ' With no destination set, the menu must report that instead of opening anything.
        frmMain.file_destination = ""
        answer(click("OK"))
        press("mnuOpenDest")
        check(last_text.Contains("No destination"), "none set reported")
        frmMain.delete_files = False
    End Sub
    ' --- DPF file fixer ---

    Public Sub fixer_finds_moved_files_removes_gone_ones_and_saves()
        empty_list()
        Dim folder As String = new_folder("fixer")
        Directory.CreateDirectory(Path.Combine(folder, "elsewhere"))
        Dim moved As String = picture(Path.Combine(folder, "elsewhere"), "moved.jpg", 40, 30)
        Dim dpf As String = Path.Combine(folder, "broken.dpf")
        ' Three entries: a.jpg is present, moved.jpg is bookmarked but was written in a
        ' sub-folder, and gone.jpg was never written.
        File.WriteAllLines(dpf, {"2,0,Standard 800x600", picture(folder, "a.jpg", 40, 30), Path.Combine(folder, "moved.jpg*"), Path.Combine(folder, "gone.jpg")})
        ' Yes takes up the offer made for the missing files, which opens the fixer.
        answer(click("Yes"))
        Invoke(window, "LoadFile", dpf)
        Dim fixer As frmDPFFixer = open_form(Of frmDPFFixer)()
        Dim missing As ListBox = GetField(fixer, "ListBox1")
        same(2, missing.Items.Count, "missing entries listed")
        answer(pick_folder(folder))
        ' Searching the parent folder must find moved.jpg in its sub-folder, leaving gone.jpg
        ' alone in the list.
        find(Of Button)(fixer, Function(b) b.Name = "btnSearch").PerformClick()
        same(1, missing.Items.Count, "the moved file found")
        missing.SelectedIndex = 0
        find(Of Button)(fixer, Function(b) b.Name = "btnRemove").PerformClick()
        same(0, missing.Items.Count, "the gone file removed")
        find(Of Button)(fixer, Function(b) b.Name = "btnSave").PerformClick()
        ' The saved header must be rewritten to match the fixed list.
        same("1,0,Standard 800x600", File.ReadAllLines(dpf)(0), "header brought up to date")
        empty_list()
        Invoke(window, "LoadFile", dpf)
        same(0, frmMain.missing_file_count, "opens whole")
        same("a.jpg,moved.jpg", list_names(), "list")
        ' moved.jpg's mark went with it to its new path.
        check(bold(1), "bookmark kept")
        answer(pick_files(dpf))
        ' The menu asks for a list first, then opens the fixer on it.
        press("mnuDPFfix")
        fixer = open_form(Of frmDPFFixer)()
        check(fixer IsNot Nothing, "the menu opens the fixer on a chosen file")
        same(0, CType(GetField(fixer, "ListBox1"), ListBox).Items.Count, "nothing missing")
        fixer.Close()
    End Sub

    ' --- Rotate, other programs, manual, About ---

    Public Sub rotate_turns_a_copy_then_that_copy_in_place()
        empty_list()
        Dim folder As String = new_folder("rotate")
        ' A 60x40 picture and a film, both selected when rotating.
        Invoke(window, "add_file", picture(folder, "r.jpg", 60, 40))
        Invoke(window, "add_file", data_file(folder, "film.mp4"))
        Invoke(window, "list_filled")
        select_rows(0, 1)
        press("btnRotate_right")
        ' Rotating right must write a copy turned a quarter turn, 40x60, and the item then names
        ' the copy; the film is skipped.
        same("r_Rotated.jpg,film.mp4", list_names(), "the item refers to the copy; a film is left as it is")
        same(New Size(40, 60), picture_size(Path.Combine(folder, "r_Rotated.jpg")), "turned copy")
        same(New Size(60, 40), picture_size(Path.Combine(folder, "r.jpg")), "original kept")
        same(Color.MistyRose, frmMain.lv1.BackColor, "list changed")
        select_rows(0)
        ' Turning the copy left works on it in place, back to 60x40, without making a second copy.
        press("btnRotate_left")
        same("r_Rotated.jpg,film.mp4", list_names(), "turned in place")
        same(New Size(60, 40), picture_size(Path.Combine(folder, "r_Rotated.jpg")), "turned back")
        ' The row is still selected, so Delete removes it together with its copy on disk.
        press("btnDelete")
        check(Not File.Exists(Path.Combine(folder, "r_Rotated.jpg")), "the copy leaves the disk with its item")
    End Sub

    Public Sub list_menu_opens_the_file_in_other_programs()
        empty_list()
        Dim folder As String = new_folder("others")
        ' The name has a space, to check that the path reaches each program as given.
        Dim filename As String = picture(folder, "edit me.jpg", 40, 30)
        Invoke(window, "add_file", filename)
        select_rows(0)
        For Each name In {"mnuOpenForEdit", "mnuOpenWith", "mnuOpenForMove"}
            ' Each of the three list-menu entries starts a program, and the stubs log the command
            ' lines.
            CType(GetField(window, name), ToolStripMenuItem).PerformClick()
        Next
        ' Separators are unified before comparing against the picture's path.
        Dim log As String = stub_log().Replace("\", "/")
        check(log.Contains("mspaint.exe " & filename), "Paint: " & log)
        check(log.Contains("rundll32.exe shell32.dll,OpenAs_RunDLL " & filename), "Open with")
        check(log.Contains("explorer.exe /select," & filename), "Explorer showing the file")
    End Sub

    Public Sub help_shows_the_manual_and_about()
        press("mnuHelp")
        ' Help must open the manual beside the program through Explorer.
        check(stub_log().Replace("\", "/").Contains("explorer.exe " & Application.StartupPath & "/manual.html"), "manual opened")
        check(File.ReadAllText(Path.Combine(Application.StartupPath, "manual.html")).Contains("Folder Import"), "manual shipped")
        answer(click("OK"))
        press("mnuAbout")
        ' About is a message, and its text must name the program and its version.
        check(last_text.Contains("DPF Manager") And last_text.Contains("Version 1.0"), "About: " & last_text)
        'About shows the running program's version (here the test runner's): the program's own is the version alone
        same("1.0.0", CType(GetType(frmMain).Assembly.GetCustomAttributes(GetType(AssemblyInformationalVersionAttribute), False)(0), AssemblyInformationalVersionAttribute).InformationalVersion, "version")
    End Sub
End Module
