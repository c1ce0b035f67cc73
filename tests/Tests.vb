''' <summary>
''' One test a job, in the order of the issues, then the rules and error paths the jobs rest on.
''' </summary>
Public Module Tests

    ' --- Start and settings ---

    Public Sub starts_with_the_shipped_settings()
        start()
        same("DPF Manager", window.Text, "title")
        check(window.Visible, "the window window shown")
        same(4, window.Menu.MenuItems.Count, "menus")
        same(New Size(54, 36), CType(GetField(window, "ImageList1"), ImageList).ImageSize, "medium thumbnails")
        same(800, frmMain.exp_width, "export width")
        same("ixmelix*.*", frmMain.file_extensions, "file types")
        same("Standard 800x600", frmMain.current_devicename, "device")
        check(Not frmMain.mnucleardestination.Enabled, "Clear Destination disabled")
        same("No", CType(GetField(window, "lblCount"), Label).Text, "empty list")
    End Sub

    Public Sub settings_are_there_after_exit_and_a_new_start()
        press("mnuthmbsmall")
        window.Location = New Point(60, 70)
        restart()
        check(CType(GetField(window, "mnuthmbsmall"), MenuItem).Checked, "small thumbnails checked")
        same(New Size(27, 18), CType(GetField(window, "ImageList1"), ImageList).ImageSize, "small thumbnails")
        same(New Point(60, 70), window.Location, "window position")
        press("mnuthmbmed")
    End Sub

    Public Sub settings_file_keeps_every_key_and_replaces_values()
        ConfigOpt.SetOption("test_a", "True")
        ConfigOpt.SetOption("test_b", "False")
        ConfigOpt.SetOption("test_c", "True")
        ConfigOpt.SetOption("test_a", "again")
        restart()
        same("again", ConfigOpt.GetOption("test_a"), "replaced value")
        same("False", ConfigOpt.GetOption("test_b"), "b")
        same("True", ConfigOpt.GetOption("test_c"), "c, with a value like a's old one")
    End Sub
End Module
