' Edits the export settings for the main window: image size, space estimate, file-type filter,
' file-name prefix, batching, borders, output clearing and named device presets that bundle all of
' these. Control handlers keep the settings in Shared fields; btnOK_Click copies them onto
' frmMain, refreshes its size label and list colours, and persists them through ConfigOpt. Each
' device is held both in the devices array and as one '%'-terminated record under the option key
' "device" plus its index; save_device writes that record, load_all_devices parses it and
' check_for_change compares against it. The loaded flag stays False during Form5_Load, so control
' events raised while the form fills in neither prompt nor rewrite device records. The file-type
' editor reports inserted and removed entries through events, and the stored tick indexes of every
' device are shifted to match.
Imports System.ComponentModel

Public Class Form5
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' The file-type editor, kept between openings so btnEdit_Click can reuse it until it is
    ''' disposed; its newitem and removeitem events are handled below.
    ''' </summary>
    Dim WithEvents frmEdit As frmEditFileList
    ''' <summary>
    ''' Asks for a device name and raises devicename, which frmDevice_devicename handles.
    ''' </summary>
    WithEvents frmDevice As Form13
    Public frmDest As Form

    ''' <summary>
    ''' One device preset; its fields map one to one onto the pieces of a saved record, in the order
    ''' save_device writes them.
    ''' </summary>
    Structure device_props
        Dim name As String
        Dim exp_size As Integer
        Dim width As Integer
        Dim height As Integer
        Dim use_borders As Boolean
        Dim use_batches As Boolean
        Dim batch_size As Integer
        Dim filterstring As String
        Dim file_extensions As String
        Dim checkstring As String
        Dim delete_subfolder As Boolean
        Dim delete_files As Boolean
        Dim dest_size_index As Integer
        Dim dest_size As Integer
        Dim unit_size As Integer
    End Structure

    ''' <summary>
    ''' Captured once when the class is first used; the full-screen size choice takes its size from
    ''' the first entry.
    ''' </summary>
    Dim Shared Screens() As Screen = Screen.AllScreens
    Dim Shared exp_width As Integer
    Dim Shared exp_height As Integer
    ''' <summary>
    ''' Estimated exported size in kB of one image at the chosen size; 0 means each image counts at
    ''' its own file size.
    ''' </summary>
    Dim Shared unit_size As Integer
    ''' <summary>
    ''' Set by the size list and cleared by recalc_size, which rebuilds its total only while this is
    ''' True.
    ''' </summary>
    Dim Shared unit_size_change As Boolean = False
    Dim Shared prefix_number As Integer
    Dim Shared override As Boolean
    ''' <summary>
    ''' The two checkbox handlers keep these two flags from both being True.
    ''' </summary>
    Dim Shared delete_subfolder, delete_files As Boolean

    Dim Shared exp_size_index As Integer
    Dim Shared dest_size_index As Integer
    Dim Shared dest_size As Integer
    Dim Shared use_prefix As Boolean
    Dim Shared file_destination As String
    ''' <summary>
    ''' Extensions of the ticked types joined with no separator behind a fixed prefix, such as
    ''' jpgbmp for jpg and bmp; it ends in * when anything is allowed.
    ''' </summary>
    Dim Shared file_extensions As String
    ''' <summary>
    ''' Open-dialog filter text made of description|pattern pairs, as built by the file-type list
    ''' handler with the DPF entry at the end.
    ''' </summary>
    Dim Shared filterstring As String
    ''' <summary>
    ''' Ticked indexes of the file-type list, each followed by a comma, such as "0,3,"; a lone comma
    ''' means nothing was ticked.
    ''' </summary>
    Dim Shared checkstring As String
    ''' <summary>
    ''' The device active when the form opened; btnOK_Click compares it with current_device to mark
    ''' queued items for re-checking.
    ''' </summary>
    Dim Shared old_device As Integer
    Dim Shared batch_size As Integer
    Dim Shared use_batch As Boolean
    Dim Shared no_devices As Integer

    ''' <summary>
    ''' Slots 0 to 20; btnNew_Click stops adding once the stored count reaches 19. Slot 0 is the
    ''' default device, which btnOK_Click saves without asking.
    ''' </summary>
    Public devices(20) As device_props
    Dim Shared current_device As Integer
    Dim Shared use_borders As Boolean = True
    ''' <summary>
    ''' Gates cbxDevice_SelectedIndexChanged, and decides whether save_device copies the screen into
    ''' a record.
    ''' </summary>
    Dim Shared loaded As Boolean = False

    ''' <summary>
    ''' Fills the size and space lists, restores the prefix, destination, file types and form height
    ''' from ConfigOpt, then loads the devices and shows the stored current one. The options
    ''' no_devices and current_device must hold integers, because Int32.Parse throws otherwise.
    ''' </summary>
    Private Sub Form5_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim new_size As System.Drawing.Size

        ' frmMain's destination is shown first; a stored file_destination option replaces it
        ' below.
        TextBox1.Text = frmMain.file_destination
        ' Reset here because this Shared flag keeps its value from an earlier opening of the form.
        loaded = False

        '** Load the combo boxes
        cbxSize.Items.Add("Full Screen Slideshow")
        ' The order of this list must match the Case numbers in cbxSize_SelectedIndexChanged and
        ' the exp_size index stored for each device; index 12 is Custom.
        cbxSize.Items.Add("Standard 1280x1084")
        cbxSize.Items.Add("Standard 1024x768")
        cbxSize.Items.Add("Standard 800x600")
        cbxSize.Items.Add("Standard 720x540")
        cbxSize.Items.Add("Standard 640x480")
        cbxSize.Items.Add("Wide 1280x800")
        cbxSize.Items.Add("Wide 1200x768")
        cbxSize.Items.Add("Wide 800x480")
        cbxSize.Items.Add("Wide 640x512")
        cbxSize.Items.Add("Mobile phone 267x200")
        cbxSize.Items.Add("Use original size")
        cbxSize.Items.Add("Custom")

        ' These indexes match the Case table in cbxDest_Size_SelectedIndexChanged.
        cbxDest_Size.Items.Add("Unspecified")
        cbxDest_Size.Items.Add("10Mb")
        cbxDest_Size.Items.Add("32Mb")
        cbxDest_Size.Items.Add("64Mb")
        cbxDest_Size.Items.Add("128Mb")
        cbxDest_Size.Items.Add("256Mb")
        cbxDest_Size.Items.Add("512Mb")
        cbxDest_Size.Items.Add("1Gb")
        cbxDest_Size.Items.Add("2Gb")

        'add tooltips
        ToolTip1.SetToolTip(btnChange, "Use this button to change the export destination.")
        ToolTip1.SetToolTip(btnEdit, "Use this button to change the list of supported file types.")
        ToolTip1.SetToolTip(chkPrefix, "Uncheck this to preserve the original file name - a numeric prefix will not be added.")
        ToolTip1.SetToolTip(cbxDest_Size, "Choose one of these vales and DPF Manager will use it to estimate the amount of space taken up by the exported items.")
        ToolTip1.SetToolTip(cbxSize, "Select the size of any exported images.")
        ToolTip1.SetToolTip(nudPrefix, "Check this to change export file name prefix (maximum 9500).")
        ToolTip1.SetToolTip(chkBorders, "Check this to centre portrait pictures in the exported image (black borders).")
        ToolTip1.SetToolTip(nudWidth, "Set a custom width")
        ToolTip1.SetToolTip(nudHeight, "Set a custom height")
        ToolTip1.SetToolTip(nudWidth, "Set a custom width")
        ToolTip1.SetToolTip(chkBatch, "Check this to export the items on the list in groups")
        ToolTip1.SetToolTip(nudBatch, "Use this to set the number of items to be exported in a group")
        ToolTip1.SetToolTip(btnNew, "Create a new device with these settings")
        ToolTip1.SetToolTip(btnSave, "Save these settings with current device name")
        ToolTip1.SetToolTip(cbxDevice, "Choose a device to set up the parameters automatically")
        ToolTip1.SetToolTip(chkDeleteSubfolder, "Check this to delete all the files and sub-folders in the output Directory (use with caution!)")
        ToolTip1.SetToolTip(chkDeleteFiles, "Check this to delete files without deleting sub-folders")

        ' ReadOnly stops typing while the spin buttons still change the value; the white
        ' background keeps the spinners from looking disabled.
        nudPrefix.ReadOnly = True
        nudPrefix.BackColor = Color.White
        nudBatch.ReadOnly = True
        nudBatch.BackColor = Color.White
        nudWidth.ReadOnly = True
        nudWidth.BackColor = Color.White
        nudHeight.ReadOnly = True
        nudHeight.BackColor = Color.White

        If ConfigOpt.GetOption("use_prefix") = "True" Then
            chkPrefix.Checked = True
            nudPrefix.Enabled = True
            lblPrefix.Enabled = True
            use_prefix = True
        Else
            use_prefix = False
            nudPrefix.Enabled = False
            lblPrefix.Enabled = False
            chkPrefix.Checked = False
        End If
        If Not ConfigOpt.GetOption("prefix_number") = "" Then
            ' Assigning Value raises nudPrefix_ValueChanged, which writes the same number back to
            ' prefix_number.
            prefix_number = Int32.Parse(ConfigOpt.GetOption("prefix_number"))
            nudPrefix.Value = prefix_number
        End If

        '*** Load the file type list
        CheckedListBox1.CheckOnClick = True
        If Not ConfigOpt.GetOption("file_destination") = "" Then
            file_destination = ConfigOpt.GetOption("file_destination")
            TextBox1.Text = file_destination
        End If
        ' Without a stored list, the built-in list is used and is also written back to the
        ' options.
        If Not ConfigOpt.GetOption("file_type_count") = "" Then
            load_file_type_list()
        Else
            load_defaults()
        End If
        If Not ConfigOpt.GetOption("destination_form_height") = "" Then
            ' Only the height is restored, and the type list is kept 110 pixels shorter than the
            ' form.
            new_size = New System.Drawing.Size(Width, CInt(ConfigOpt.GetOption("destination_form_height")))
            Me.Size = new_size
            CheckedListBox1.Height = Height - 110
        End If

        '*** Set up devices list
        load_all_devices()
        ' Restores the last used device. Because loaded is still False, setting
        ' cbxDevice.SelectedIndex makes its handler do nothing.
        current_device = Int32.Parse(ConfigOpt.GetOption("current_device"))
        load_device(current_device)
        cbxDevice.SelectedIndex = current_device
        old_device = current_device

        loaded = True  'Don't want to save changes until form is fully loaded
    End Sub

    ''' <summary>
    ''' Maps the chosen size entry to an export width and height in pixels and to the estimated kB
    ''' per image that recalc_size uses. The user raises it, and so does load_device when it sets
    ''' SelectedIndex.
    ''' </summary>
    Private Sub cbxSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxSize.SelectedIndexChanged
        exp_size_index = cbxSize.SelectedIndex
        unit_size_change = True

        Select Case cbxSize.SelectedIndex
            Case 0
                ' Full screen takes the first screen's bounds and switches borders off, so
                ' choosing it overrides the border checkbox.
                exp_width = Screens(0).Bounds.Width
                exp_height = Screens(0).Bounds.Height
                chkBorders.Checked = False
                use_borders = False
                unit_size = 300 'An average sized slideshow image, so can then adjust higher
            Case 1
                exp_width = 1280
                exp_height = 1084
                unit_size = 250
            Case 2
                exp_width = 1024
                exp_height = 768
                unit_size = 175
            Case 3
                exp_width = 800
                exp_height = 600
                unit_size = 130
            Case 4
                exp_width = 720
                exp_height = 540
                unit_size = 130
            Case 5
                exp_width = 640
                exp_height = 480
                unit_size = 100
            Case 6
                exp_width = 1280
                exp_height = 800
                unit_size = 220
            Case 7
                exp_width = 1200
                exp_height = 768
                unit_size = 200
            Case 8
                exp_width = 800
                exp_height = 480
                unit_size = 110
            Case 9
                exp_width = 640
                exp_height = 512
                unit_size = 100
            Case 10
                exp_width = 267
                exp_height = 200
                unit_size = 55
            Case 11 'i.e. use original size
                ' A width, height and unit size of zero mean the original image is kept;
                ' recalc_size then counts each image at its real file size.
                unit_size = 0
                exp_width = 0
                exp_height = 0
            Case 12 'custom size
                ' Custom keeps the current width and height and only enables the two spinners
                ' below.
                unit_size = 300 'An average sized slideshow image, so can then adjust higher
        End Select
        If cbxSize.SelectedIndex = 12 Then
            nudWidth.Enabled = True
            nudHeight.Enabled = True
        Else
            nudWidth.Enabled = False
            nudHeight.Enabled = False
        End If
        ' NumericUpDown throws ArgumentOutOfRangeException for a value outside Minimum to Maximum.
        ' These assignments raise the ValueChanged handlers, which copy the numbers back into
        ' exp_width and exp_height.
        nudWidth.Value = exp_width
        nudHeight.Value = exp_height
        btnOK.Focus()
        Application.DoEvents()
    End Sub

    Private Sub btnChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChange.Click
        ' A cancelled folder dialog leaves the destination unchanged.
        If FolderBrowserDialog1.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
        Dim destination As String = FolderBrowserDialog1.SelectedPath
        file_destination = destination
        TextBox1.Text = file_destination
        btnOK.Focus()
    End Sub

    ''' <summary>
    ''' Applies the settings in a fixed order: copy them to frmMain, refresh the size estimate, flag
    ''' queued items if the device changed, write the options, save or offer to save the device,
    ''' store the options, then warn about queued files whose type is no longer allowed.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim answer As MsgBoxResult
        frmMain.exp_width = exp_width
        frmMain.exp_height = exp_height
        frmMain.unit_size = unit_size
        frmMain.filterstring = filterstring
        frmMain.file_extensions = file_extensions
        frmMain.dest_size = dest_size
        frmMain.file_destination = file_destination
        frmMain.prefix_number = prefix_number
        frmMain.delete_subfolder = delete_subfolder
        frmMain.delete_files = delete_files
        frmMain.use_prefix = use_prefix
        frmMain.use_batch = use_batch
        frmMain.batch_size = batch_size
        frmMain.use_borders = use_borders
        frmMain.current_devicename = devices(current_device).name
        frmMain.current_device = current_device
        ' Runs after the frmMain fields are set, because it reads frmMain.dest_size.
        recalc_size()

        'if there are items in the queue and we've changed devices 
        'then the existing items in the queue may not conform to the new parameters
        'so mark existing items in the queue to be checked
        If (old_device <> current_device) And (frmMain.lv1.Items.Count > 0) Then
            frmMain.list_changed = True
            For i As Integer = 0 To frmMain.lv1.Items.Count - 1
                frmMain.lv1.Items(i).BackColor = Color.LightPink
            Next
            frmMain.lv1.BackColor = Color.LightPink
        End If
        'disable the nuclear option if no deletion is to take place
        If (delete_files = False) And delete_subfolder = False Then
            frmMain.mnucleardestination.Enabled = False
        Else
            frmMain.mnucleardestination.Enabled = True
        End If

        ' exp_size holds the index in the size list, not a size in pixels.
        ConfigOpt.SetOption("exp_size", exp_size_index.ToString)
        ConfigOpt.SetOption("exp_width", exp_width.ToString)
        ConfigOpt.SetOption("exp_height", exp_height.ToString)
        ConfigOpt.SetOption("unit_size", unit_size.ToString)
        ConfigOpt.SetOption("prefix_number", prefix_number.ToString)
        ' The three filter options are written together and are skipped when filterstring is
        ' empty, which leaves the values stored earlier in place.
        If Not filterstring = "" Then
            ConfigOpt.SetOption("filterstring", filterstring)
            ConfigOpt.SetOption("file_extensions", file_extensions)
            ConfigOpt.SetOption("checkstring", checkstring)
        End If
        ConfigOpt.SetOption("dest_size_index", dest_size_index.ToString)
        ConfigOpt.SetOption("dest_size", dest_size.ToString)
        ConfigOpt.SetOption("use_prefix", use_prefix.ToString)
        ConfigOpt.SetOption("override", override)
        ConfigOpt.SetOption("delete_subfolder", delete_subfolder)
        ConfigOpt.SetOption("delete_files", delete_files)
        ConfigOpt.SetOption("use_batch", use_batch.ToString)
        ConfigOpt.SetOption("batch_size", batch_size.ToString)
        ConfigOpt.SetOption("use_borders", use_borders)
        ConfigOpt.SetOption("current_device", current_device)
        ConfigOpt.SetOption("current_devicename", devices(current_device).name)

        If Not file_destination = "" Then ConfigOpt.SetOption("file_destination", file_destination)
        save_file_type_list()
        'Check for changes in what's on the screen
        If current_device = 0 Then  'default device
            ' The default device takes the screen's settings without asking; any other device is
            ' rewritten only after the user answers Yes.
            devices(0).exp_size = exp_size_index
            devices(0).width = exp_width
            devices(0).height = exp_height
            devices(0).use_borders = use_borders
            devices(0).use_batches = use_batch
            devices(0).batch_size = batch_size
            devices(0).file_extensions = file_extensions
            devices(0).filterstring = filterstring
            checkstring = ""
            For Each index As Object In CheckedListBox1.CheckedIndices
                checkstring = checkstring & index.ToString & ","
            Next
            devices(0).checkstring = checkstring
            devices(0).delete_subfolder = delete_subfolder
            devices(0).delete_files = delete_files
            devices(0).dest_size_index = dest_size_index
            devices(0).dest_size = dest_size
            devices(0).unit_size = unit_size
            save_device(0)
        Else
            If check_for_change(current_device) = 1 Then  'ask if they want to save
                answer = MessageBox.Show("Do you want to save changes to " & devices(current_device).name & "?", "Device parameters changed", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If answer = MsgBoxResult.Yes Then
                    save_device(current_device)
                End If
            End If
        End If
        ' Store comes after every SetOption above, including the ones made by save_file_type_list
        ' and save_device.
        ConfigOpt.Store()
        'Now check if the new deletion parameters are affecting any items currently in the list
        If Not Microsoft.VisualBasic.Right(file_extensions, 1) = "*" Then  'don't bother with this check if anything is allowed
            Dim item As ListViewItem
            Dim tagdata As TagItem
            Dim errorcount As Integer
            Dim testextension As String
            ' Takes the text after the last dot of each queued name in lower case and looks for it
            ' anywhere in file_extensions; photo.JPG gives jpg, which is found in a string holding
            ' jpgbmp. The whole loop is skipped when file_extensions ends in *, the allow-anything
            ' case.
            For index As Integer = 0 To frmMain.lv1.Items.Count - 1
                item = frmMain.lv1.Items(index)
                tagdata = CType(item.Tag, TagItem)
                testextension = tagdata.FileName.Substring(tagdata.FileName.LastIndexOf(".") + 1).ToLower
                If file_extensions.LastIndexOf(testextension) < 0 Then errorcount += 1
            Next
            If errorcount > 0 Then MessageBox.Show("Caution - your list already contains files which are incompatible with your selection", "Possible file incompatibilities detected!!!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds file_extensions, filterstring and checkstring from the ticked entries. Each entry
    ''' must carry its extension after its last dot and before its last closing parenthesis, and the
    ''' catch-all entry must be last in the list.
    ''' </summary>
    Private Sub CheckedListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckedListBox1.SelectedIndexChanged
        file_extensions = ""
        filterstring = ""
        Dim pointer As Integer
        Dim newstring As String
        Dim extractedstring As String
        If CheckedListBox1.CheckedItems.Count > 0 Then
            For i As Integer = 0 To CheckedListBox1.CheckedItems.Count - 1
                newstring = CheckedListBox1.CheckedItems(i)
                ' "(*.jpg) - JPEG encoded file" becomes "jpg) - JPEG encoded file" and then "jpg";
                ' the catch-all entry gives "*".
                newstring = newstring.Substring(newstring.LastIndexOf(".") + 1)
                pointer = newstring.LastIndexOf(")")
                extractedstring = newstring.Substring(0, pointer)
                filterstring = filterstring & extractedstring & ";*."
                file_extensions = file_extensions & extractedstring
            Next
            ' Ticking jpg and bmp builds "jpg;*.bmp;*.", which the trim and the leading "*." turn
            ' into "*.jpg;*.bmp".
            filterstring = "*." & Microsoft.VisualBasic.Left(filterstring, filterstring.Length - 3)  'remove the last wildcards

            'Check for *.* and correct
            If filterstring.LastIndexOf("*.*") >= 0 Or file_extensions = "*.*" Then
                ' A ticked catch-all puts "*.*" into the pattern, so it wins over every other
                ' tick.
                filterstring = "Anything|*.*"
                file_extensions = "*.*"
            Else
                ' When specific types are chosen, the catch-all entry, which is kept last, is
                ' unticked.
                CheckedListBox1.SetItemChecked(CheckedListBox1.Items.Count - 1, False)
                filterstring = "Selected types (" & filterstring & ")|" & filterstring
            End If
            checkstring = ""
            For Each index As Object In CheckedListBox1.CheckedIndices
                checkstring = checkstring & index.ToString & ","
            Next
            If file_extensions = "*.*" Then
                ' In the catch-all case every other entry is unticked and checkstring names only
                ' the last index.
                For i As Integer = 0 To CheckedListBox1.Items.Count - 2
                    CheckedListBox1.SetItemChecked(i, False)
                Next
                CheckedListBox1.SetItemChecked(CheckedListBox1.Items.Count - 1, True)
                checkstring = (CheckedListBox1.Items.Count - 1).ToString & ","
            End If
        Else
            ' With nothing ticked, checkstring is a lone comma, which load_device later turns into
            ' a tick on the first entry.
            checkstring = ","
        End If

        If filterstring <> "" Then
            ' The DPF entry is added in every case, so those files stay selectable in the open
            ' dialog.
            filterstring = filterstring & "|DPF files|*.dpf"
        Else
            filterstring = filterstring & "DPF files|*.dpf"
        End If
        ' The prefix is added after the *.* tests, so those tests see only the bare extensions.
        file_extensions = "ixmelix" & file_extensions
    End Sub

    ''' <summary>
    ''' Each choice is the listed megabytes times 1024, which gives kB, the unit recalc_size totals
    ''' in; 32Mb gives 32768. Index 0 leaves 0, which means there is no space to compare against.
    ''' </summary>
    Private Sub cbxDest_Size_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxDest_Size.SelectedIndexChanged
        dest_size_index = cbxDest_Size.SelectedIndex
        Select Case cbxDest_Size.SelectedIndex
            Case 0
                dest_size = 0
            Case 1
                dest_size = 10240
            Case 2
                dest_size = 32768
            Case 3
                dest_size = 65536
            Case 4
                dest_size = 131072
            Case 5
                dest_size = 262144
            Case 6
                dest_size = 524288
            Case 7
                dest_size = 1048576
            Case 8
                dest_size = 2097152
        End Select
    End Sub

    Private Sub chkPrefix_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPrefix.CheckedChanged
        ' The prefix spinner and its label are enabled only while a prefix is in use.
        If chkPrefix.Checked = True Then
            use_prefix = True
            nudPrefix.Enabled = True
            chkPrefix.Enabled = True
            lblPrefix.Enabled = True
        Else
            use_prefix = False
            nudPrefix.Enabled = False
            lblPrefix.Enabled = False
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closes without copying anything to frmMain or the options.
        Me.Close()
    End Sub

    ''' <summary>
    ''' The stored count is the last index, not the number of entries: 13 entries store "12" under
    ''' the keys file_type_item0 to file_type_item12, and load_file_type_list reads the same
    ''' inclusive range.
    ''' </summary>
    Private Sub save_file_type_list()
        Dim listitem As String
        Dim item_number As Integer = CheckedListBox1.Items.Count - 1
        ConfigOpt.SetOption("file_type_count", item_number.ToString)
        For list_pointer As Integer = 0 To item_number
            listitem = CheckedListBox1.Items.Item(list_pointer)
            ConfigOpt.SetOption("file_type_item" & list_pointer, listitem)
        Next

    End Sub

    ''' <summary>
    ''' Empty entries are skipped, so the list can come back shorter than the stored count suggests.
    ''' </summary>
    Private Sub load_file_type_list()
        Dim listitem As String
        Dim item_number As Integer
        If Not ConfigOpt.GetOption("file_type_count") = "" Then
            item_number = Int32.Parse(ConfigOpt.GetOption("file_type_count"))
        Else
            Exit Sub
        End If
        If item_number < 0 Then Exit Sub  'Otherwise next line can cause error
        For list_pointer As Integer = 0 To item_number
            listitem = ConfigOpt.GetOption("file_type_item" & list_pointer)
            If Not listitem = "" Then CheckedListBox1.Items.Add(listitem)
        Next

    End Sub

    ''' <summary>
    ''' The catch-all entry must stay last, because the list handler and the tick logic treat the
    ''' final entry as the catch-all.
    ''' </summary>
    Private Sub load_defaults()
        CheckedListBox1.Items.Add("(*.jpg) - JPEG encoded file")
        CheckedListBox1.Items.Add("(*.bmp) - Bitmap")
        CheckedListBox1.Items.Add("(*.gif) - Graphical Interchange Format")
        CheckedListBox1.Items.Add("(*.tif) - Tagged Image Format")
        CheckedListBox1.Items.Add("(*.mp4) - MPEG4 movies")
        CheckedListBox1.Items.Add("(*.divx) - DIVX Movies")
        CheckedListBox1.Items.Add("(*.avi) - Windows AVI files")
        CheckedListBox1.Items.Add("(*.mp3) - MP3 audio files")
        CheckedListBox1.Items.Add("(*.wav) - Windows Audio Files")
        CheckedListBox1.Items.Add("(*.wma) - Windows Media Files")
        CheckedListBox1.Items.Add("(*.mov) - Quicktime Files")
        CheckedListBox1.Items.Add("(*.ra) - Real Audio Files")
        CheckedListBox1.Items.Add("(*.*) - Anything")

        save_file_type_list()

    End Sub

    ''' <summary>
    ''' Reuses the editor until it is disposed and then creates a new one; ShowDialog blocks until
    ''' the editor closes, while its events still reach this form.
    ''' </summary>
    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        If Not IsNothing(frmEdit) Then  'a form has been shown before, but not terminated
            If Not frmEdit.IsDisposed Then
                AddOwnedForm(frmEdit)
                frmEdit.ShowDialog(Me)
                frmEdit.BringToFront()
            Else
                frmEdit = New frmEditFileList()
                AddOwnedForm(frmEdit)
                frmEdit.ShowDialog(Me)
            End If
        Else
            frmEdit = New frmEditFileList()
            AddOwnedForm(frmEdit)
            frmEdit.ShowDialog(Me)
        End If
        'the frmEdit.show() triggers a sub that will actually do the checkbox entries 
    End Sub

    ''' <summary>
    ''' Selecting the inserted entry raises CheckedListBox1_SelectedIndexChanged, which rebuilds the
    ''' filter from the ticks, before the stored tick indexes of all devices are shifted.
    ''' </summary>
    Private Sub frmEdit_newitem(ByVal file_type As String, ByVal insert_point As Integer) Handles frmEdit.newitem
        CheckedListBox1.Items.Insert(insert_point, file_type)
        CheckedListBox1.SelectedItem = CheckedListBox1.Items.Item(insert_point)
        Call update_checkstrings("insert", insert_point)
        Call re_size_me_up()
    End Sub
    '
    Private Sub frmEdit_removeitem(ByVal index As Integer) Handles frmEdit.removeitem
        ' Removing an entry shifts the stored tick indexes above it down by one and drops any tick
        ' on the removed entry.
        CheckedListBox1.Items.RemoveAt(index)
        Call update_checkstrings("remove", index)
        Call re_size_me_down()
    End Sub
    '
    Private Sub re_size_me_up()
        ' Twelve entries fit the base height of 199 pixels and each extra entry needs 13. For 14
        ' entries the target is 225, so a list 199 pixels high and the form both grow by 26.
        Dim delta_height As Integer
        If CheckedListBox1.Items.Count > 12 Then
            delta_height = 199 + ((CheckedListBox1.Items.Count - 12) * 13) - CheckedListBox1.Height

            CheckedListBox1.Height = CheckedListBox1.Height + delta_height
            Me.Size = New System.Drawing.Size(Width, Height + delta_height)
            Me.Refresh()
        End If
    End Sub
    '
    Private Sub re_size_me_down()
        Dim delta_height As Integer
        If CheckedListBox1.Items.Count > 12 Then
            ' Uses the same target as re_size_me_up, which is usually lower here: 13 entries with
            ' a list 238 pixels high give 212, a change of -26. Below 199 the list is held at 199
            ' and the form keeps its height; the new form height is stored for the next opening.
            delta_height = 199 + ((CheckedListBox1.Items.Count - 12) * 13) - CheckedListBox1.Height
            CheckedListBox1.Height = CheckedListBox1.Height + delta_height
            If CheckedListBox1.Height < 199 Then
                delta_height = 0
                CheckedListBox1.Height = 199
            End If
            Me.Size = New System.Drawing.Size(Width, Height + delta_height)
            Me.Refresh()
            ConfigOpt.SetOption("destination_form_height", Me.Height.ToString)
        End If
    End Sub

    '
    Private Sub update_checkstrings(ByVal insert_remove As String, ByVal point As Integer)
        ' Goes through every stored device record, rewrites its tick indexes for an entry inserted
        ' or removed at point, and saves it; it then reloads the current device so the screen
        ' matches.
        For device_pointer As Integer = 0 To Int32.Parse(ConfigOpt.GetOption("no_devices")) - 1
            Dim working_string As String = ConfigOpt.GetOption("device" & device_pointer)
            Dim new_checkstring As String = ""

            ' Nine fields, from name to filterstring, come before checkstring in a record, so
            ' dropping nine '%'-terminated pieces leaves checkstring at the front.
            For counter As Integer = 1 To 9  'only checkstring not modified by this sub, so not from here
                working_string = working_string.Substring(working_string.IndexOf("%") + 1)
            Next
            Dim tempstring As String = Microsoft.VisualBasic.Left(working_string, working_string.IndexOf("%"))
            ' Inserting at 3 turns "0,3,5," into "0,4,6,", and removing at 3 turns it into "0,4,".
            ' A lone comma yields an empty string.
            While tempstring.Length > 1
                Dim checkitem As String = Microsoft.VisualBasic.Left(tempstring, tempstring.IndexOf(","))
                Dim checkvalue As Integer = Int32.Parse(checkitem)
                If checkvalue >= point Then
                    If insert_remove = "insert" Then
                        new_checkstring = new_checkstring & (checkvalue + 1).ToString & ","
                    ElseIf checkvalue > point Then
                        new_checkstring = new_checkstring & (checkvalue - 1).ToString & ","
                    End If
                Else
                    new_checkstring = new_checkstring & checkvalue.ToString & ","
                End If
                tempstring = tempstring.Substring(tempstring.IndexOf(",") + 1)
            End While
            devices(device_pointer).checkstring = new_checkstring
            ' Only the current device takes the screen's settings; the others are written back as
            ' held, with their shifted checkstring.
            loaded = (device_pointer = current_device)
            save_device(device_pointer)
        Next
        loaded = True
        load_device(current_device)
    End Sub

    ''' <summary>
    ''' Builds frmMain's size label from an estimate in kB. Images count unit_size each when it is
    ''' above 0, and every other file counts its own FileSize. The text reads like "(600kB
    ''' Exported)", with a percentage of the chosen space added when one is set, and it turns red
    ''' above 100%.
    ''' </summary>
    Private Sub recalc_size()
        Dim size_string As String
        Dim exported_size As Integer
        Dim percent As Integer

        Dim file_extension As String
        If frmMain.lv1.Items.Count = 0 Then
            ' When nothing is queued, the label is left unchanged.
            Exit Sub
        End If
        ' The total is rebuilt only when a size has been chosen since the last call.
        If unit_size_change Then
            For index As Integer = 0 To frmMain.lv1.Items.Count - 1
                Dim item As ListViewItem
                Dim tagdata As TagItem

                item = frmMain.lv1.Items(index)
                tagdata = CType(item.Tag, TagItem)
                file_extension = tagdata.FileName.Substring(tagdata.FileName.LastIndexOf(".") + 1).ToLower
                Select Case file_extension
                    Case "mp4", "mpg", "divx", "wmv", "avi", "mov", "mpeg", "3gp", "mpa", "asf"  'deal with video files
                        exported_size += tagdata.FileSize
                    Case "mp3", "wav"
                        exported_size += tagdata.FileSize
                    Case "jpg", "jpeg", "bmp", "gif", "tif", "ico", "wmf"
                        ' With original size (unit_size 0), each image counts at its own file
                        ' size.
                        If unit_size > 0 Then
                            exported_size += unit_size
                        Else
                            exported_size += tagdata.FileSize
                        End If
                    Case Else
                        exported_size += tagdata.FileSize
                End Select
            Next
            unit_size_change = False
        End If
        size_string = "("
        ' The Mb figure is whole Mb, for example 2560 gives "2Mb".
        If exported_size > 1024 Then
            size_string = size_string & Microsoft.VisualBasic.Int((10 * (Microsoft.VisualBasic.Int(exported_size / 1024))) / 10).ToString & "Mb"
        Else
            size_string = size_string & exported_size.ToString & "kB"
        End If
        size_string = size_string & " Exported"
        If frmMain.dest_size > 0 Then
            ' Worked example: 16384 of 32768 gives 50%. percent stays 0 when no space is set, which
            ' keeps the label black.
            percent = CInt(Microsoft.VisualBasic.Int(100 * exported_size / frmMain.dest_size))
            size_string = size_string & "/" & percent.ToString & "%)"
        Else
            size_string = size_string & ")"
        End If
        frmMain.sizelabel.Text = size_string
        If percent > 100 Then
            frmMain.sizelabel.ForeColor = Color.Red
        Else
            frmMain.sizelabel.ForeColor = Color.Black
        End If
        Application.DoEvents()

    End Sub

    Private Sub Form5_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Hides the editor while this form is minimised.
        If Me.WindowState = FormWindowState.Minimized Then
            If Not IsNothing(frmEdit) AndAlso Not frmEdit.IsDisposed Then frmEdit.Hide()
        End If
    End Sub

    Private Sub Form5_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Closes the editor together with this form.
        If Not IsNothing(frmEdit) Then frmEdit.Close()
    End Sub

    Private Sub chkDeleteSubfolder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDeleteSubfolder.CheckedChanged
        ' Ticking one delete box unticks the other, whose own handler then clears its flag as
        ' well.
        If chkDeleteSubfolder.Checked Then
            delete_subfolder = True
            chkDeleteFiles.Checked = False
            delete_files = False
        Else
            delete_subfolder = False
        End If
    End Sub

    Private Sub chkDeleteFiles_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDeleteFiles.CheckedChanged
        If chkDeleteFiles.Checked Then
            delete_files = True
            chkDeleteSubfolder.Checked = False
            delete_subfolder = False
        Else
            delete_files = False
        End If
    End Sub

    Private Sub chkBatch_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBatch.CheckedChanged
        ' The batch spinner and its label are enabled only while batching is on.
        If chkBatch.Checked Then
            nudBatch.Enabled = True
            use_batch = True
            lblBatch.Enabled = True
        Else
            nudBatch.Enabled = False
            use_batch = False
            lblBatch.Enabled = False
        End If
    End Sub

    Private Sub nudBatch_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudBatch.ValueChanged
        ' NumericUpDown.Value is a Decimal; this assignment converts it to Integer.
        batch_size = nudBatch.Value
    End Sub

    Private Sub nudPrefix_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudPrefix.ValueChanged
        prefix_number = nudPrefix.Value
    End Sub

    Private Sub chkBorders_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBorders.CheckedChanged
        If chkBorders.Checked Then
            use_borders = True
        Else
            use_borders = False
        End If
    End Sub

    Private Sub nudWidth_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudWidth.ValueChanged
        ' Custom sizes reach exp_width here while the spinner is enabled; load_device and the size
        ' handler also end up here when they set Value.
        exp_width = nudWidth.Value
    End Sub

    Private Sub nudHeight_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudHeight.ValueChanged
        exp_height = nudHeight.Value
    End Sub

    ''' <summary>
    ''' Parses each record into devices and adds names to the device list in the same order, so a
    ''' list index equals a device index. Each field is cut off at its '%' and the rest is kept, so
    ''' no field may contain '%'. Every record needs all 15 terminators, or IndexOf returns -1 and
    ''' Left throws.
    ''' </summary>
    Private Sub load_all_devices()
        no_devices = Int32.Parse(ConfigOpt.GetOption("no_devices"))
        Dim device_string As String

        For device_pointer As Integer = 0 To no_devices - 1
            device_string = ConfigOpt.GetOption("device" & device_pointer)
            devices(device_pointer).name = Microsoft.VisualBasic.Left(device_string, device_string.IndexOf("%"))
            cbxDevice.Items.Add(devices(device_pointer).name)
            device_string = device_string.Substring(device_string.IndexOf("%") + 1)
            devices(device_pointer).exp_size = Int32.Parse(Microsoft.VisualBasic.Left(device_string, device_string.IndexOf("%")))
            device_string = device_string.Substring(device_string.IndexOf("%") + 1)
            devices(device_pointer).width = Int32.Parse(Microsoft.VisualBasic.Left(device_string, device_string.IndexOf("%")))
            device_string = device_string.Substring(device_string.IndexOf("%") + 1)
            devices(device_pointer).height = Int32.Parse(Microsoft.VisualBasic.Left(device_string, device_string.IndexOf("%")))
            device_string = device_string.Substring(device_string.IndexOf("%") + 1)
            ' Boolean fields are read back through VB's implicit conversion of the "True" or
            ' "False" text that save_device writes.
            devices(device_pointer).use_borders = Microsoft.VisualBasic.Left(device_string, device_string.IndexOf("%"))
            device_string = device_string.Substring(device_string.IndexOf("%") + 1)
            devices(device_pointer).use_batches = Microsoft.VisualBasic.Left(device_string, device_string.IndexOf("%"))
            device_string = device_string.Substring(device_string.IndexOf("%") + 1)
            devices(device_pointer).batch_size = Int32.Parse(Microsoft.VisualBasic.Left(device_string, device_string.IndexOf("%")))
            device_string = device_string.Substring(device_string.IndexOf("%") + 1)
            devices(device_pointer).file_extensions = Microsoft.VisualBasic.Left(device_string, device_string.IndexOf("%"))
            device_string = device_string.Substring(device_string.IndexOf("%") + 1)
            devices(device_pointer).filterstring = Microsoft.VisualBasic.Left(device_string, device_string.IndexOf("%"))
            device_string = device_string.Substring(device_string.IndexOf("%") + 1)
            devices(device_pointer).checkstring = Microsoft.VisualBasic.Left(device_string, device_string.IndexOf("%"))
            device_string = device_string.Substring(device_string.IndexOf("%") + 1)
            devices(device_pointer).delete_subfolder = Microsoft.VisualBasic.Left(device_string, device_string.IndexOf("%"))
            device_string = device_string.Substring(device_string.IndexOf("%") + 1)
            devices(device_pointer).delete_files = Microsoft.VisualBasic.Left(device_string, device_string.IndexOf("%"))
            device_string = device_string.Substring(device_string.IndexOf("%") + 1)
            devices(device_pointer).dest_size_index = Int32.Parse(Microsoft.VisualBasic.Left(device_string, device_string.IndexOf("%")))
            device_string = device_string.Substring(device_string.IndexOf("%") + 1)
            devices(device_pointer).dest_size = Int32.Parse(Microsoft.VisualBasic.Left(device_string, device_string.IndexOf("%")))
            device_string = device_string.Substring(device_string.IndexOf("%") + 1)
            devices(device_pointer).unit_size = Int32.Parse(Microsoft.VisualBasic.Left(device_string, device_string.IndexOf("%")))
        Next
    End Sub

    Private Sub load_device(ByVal device_no As Integer)
        current_device = device_no
        exp_size_index = devices(device_no).exp_size
        exp_width = devices(device_no).width
        exp_height = devices(device_no).height
        ' Setting SelectedIndex raises cbxSize_SelectedIndexChanged when the index changes. That
        ' handler resets exp_width, exp_height and unit_size from its table, so a preset takes the
        ' table's width and height while Custom keeps the device's; unit_size is restored from the
        ' device at the end.
        cbxSize.SelectedIndex = exp_size_index
        If cbxSize.SelectedIndex = 12 Then
            nudWidth.Enabled = True
            nudHeight.Enabled = True
        Else
            nudWidth.Enabled = False
            nudHeight.Enabled = False
        End If
        nudWidth.Value = exp_width
        nudHeight.Value = exp_height
        use_borders = devices(device_no).use_borders
        If use_borders Then
            chkBorders.Checked = True
        Else
            chkBorders.Checked = False
        End If
        use_batch = devices(device_no).use_batches
        batch_size = devices(device_no).batch_size
        If use_batch Then
            ' Assigning Checked raises chkBatch_CheckedChanged, which also sets whether the
            ' spinner and label are enabled.
            chkBatch.Checked = True
            nudBatch.Value = batch_size
        Else
            chkBatch.Checked = False
            nudBatch.Enabled = False
            lblBatch.Enabled = False
        End If

        ' The filter fields are taken from the record as stored; the ticks set below are for
        ' display and for later saves.
        file_extensions = devices(device_no).file_extensions
        filterstring = devices(device_no).filterstring
        checkstring = devices(device_no).checkstring

        For i As Integer = 0 To CheckedListBox1.Items.Count - 1
            CheckedListBox1.SetItemChecked(i, False)
        Next
        ' A lone comma means nothing was ticked when the device was saved, so the first entry is
        ' ticked instead.
        If checkstring = "," Then
            CheckedListBox1.SetItemChecked(0, True)
        Else
            process_checkstring(checkstring)
        End If
        delete_files = devices(device_no).delete_files
        ' The delete boxes clear each other through their handlers, so each flag is reassigned
        ' from the record just before its box is set.
        If delete_files Then
            chkDeleteFiles.Checked = True
        Else
            chkDeleteFiles.Checked = False
        End If
        delete_subfolder = devices(device_no).delete_subfolder
        If delete_subfolder Then
            chkDeleteSubfolder.Checked = True
        Else
            chkDeleteSubfolder.Checked = False
        End If
        dest_size_index = devices(device_no).dest_size_index
        cbxDest_Size.SelectedIndex = dest_size_index
        dest_size = devices(device_no).dest_size
        unit_size = devices(device_no).unit_size
        Me.Update()
    End Sub

    ''' <summary>
    ''' Writes one device record. When loaded is True, the screen and the Shared fields are first
    ''' copied into the slot, with checkstring rebuilt from the ticked boxes; when it is False, the
    ''' slot is written as it stands.
    ''' </summary>
    Private Sub save_device(ByVal device_id As Integer)
        Dim record As String
        If loaded Then
            checkstring = ""
            For Each index As Object In CheckedListBox1.CheckedIndices
                checkstring = checkstring & index.ToString & ","
            Next

            devices(device_id).exp_size = exp_size_index
            devices(device_id).width = exp_width
            devices(device_id).height = exp_height
            devices(device_id).use_borders = use_borders
            devices(device_id).use_batches = use_batch
            devices(device_id).batch_size = batch_size
            devices(device_id).file_extensions = file_extensions
            devices(device_id).filterstring = filterstring
            devices(device_id).checkstring = checkstring
            devices(device_id).delete_subfolder = delete_subfolder
            devices(device_id).delete_files = delete_files
            devices(device_id).dest_size_index = dest_size_index
            devices(device_id).dest_size = dest_size
            devices(device_id).unit_size = unit_size
        End If
        ' Fifteen fields, each followed by '%', in the order that load_all_devices and
        ' check_for_change expect.
        record = devices(device_id).name & "%" _
        & devices(device_id).exp_size.ToString & "%" _
        & devices(device_id).width.ToString & "%" _
        & devices(device_id).height.ToString & "%" _
        & devices(device_id).use_borders.ToString & "%" _
        & devices(device_id).use_batches.ToString & "%" _
        & devices(device_id).batch_size.ToString & "%" _
        & devices(device_id).file_extensions & "%" _
        & devices(device_id).filterstring & "%" _
        & devices(device_id).checkstring & "%" _
        & devices(device_id).delete_subfolder.ToString & "%" _
        & devices(device_id).delete_files.ToString & "%" _
        & devices(device_id).dest_size_index.ToString & "%" _
        & devices(device_id).dest_size.ToString & "%" _
        & devices(device_id).unit_size.ToString & "%"
        ConfigOpt.SetOption("device" & device_id, record)
    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        ' A new device is only named on Form13; frmDevice_devicename then stores the current
        ' settings under that name.
        If Int32.Parse(ConfigOpt.GetOption("no_devices")) = 19 Then
            MessageBox.Show("Sorry - maximum number of device types exceeded." & vbCrLf & " You need to modify one of the existing ones.", "Big Problem")
        Else

            If Not IsNothing(frmDevice) Then  'a form has been shown before, but not terminated
                If Not frmDevice.IsDisposed Then
                    AddOwnedForm(frmDevice)
                    frmDevice.ShowDialog()
                    frmDevice.BringToFront()
                Else
                    frmDevice = New Form13
                    AddOwnedForm(frmDevice)
                    frmDevice.ShowDialog()
                End If
            Else
                frmDevice = New Form13
                AddOwnedForm(frmDevice)
                frmDevice.ShowDialog()
            End If
        End If
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        save_device(current_device)
    End Sub

    ''' <summary>
    ''' Saves the current settings under the given name. It overwrites the device that already has
    ''' that name, or appends a new one at index no_devices and raises the stored count.
    ''' </summary>
    Private Sub frmDevice_devicename(ByVal device_name As String) Handles frmDevice.devicename
        Dim test_name As String
        ' 99 marks "not found", which cannot be a real index because devices holds 21 slots.
        Dim pointer As Integer = 99
        Dim newdevice As Integer
        For device_pointer As Integer = 0 To Int32.Parse(ConfigOpt.GetOption("no_devices")) - 1
            test_name = ConfigOpt.GetOption("device" & device_pointer)
            test_name = Microsoft.VisualBasic.Left(test_name, test_name.IndexOf("%"))
            If test_name = device_name Then
                pointer = device_pointer
            End If
        Next
        If pointer = 99 Then  'It's a new device
            pointer = ConfigOpt.GetOption("no_devices")
            cbxDevice.Items.Add(device_name)
            newdevice = pointer + 1
            ConfigOpt.SetOption("no_devices", newdevice.ToString)
        End If
        devices(pointer).name = device_name

        ' loaded is True at this point, so the screen's settings become the record.
        save_device(pointer)
        current_device = pointer
        ' When the index changes, this raises cbxDevice_SelectedIndexChanged; because the record
        ' was just saved, check_for_change finds no difference and the device is reloaded without
        ' a prompt.
        cbxDevice.SelectedIndex = pointer
    End Sub


    ''' <summary>
    ''' Offers to save edits to the device being left and then loads the chosen one; current_device
    ''' still names the old device until load_device runs.
    ''' </summary>
    Private Sub cbxDevice_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxDevice.SelectedIndexChanged
        If loaded Then
            Dim answer As MsgBoxResult
            If check_for_change(current_device) = 1 Then
                answer = MessageBox.Show("Do you want to save changes to " & devices(current_device).name & " ?", "Device parameters changed", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If answer = MsgBoxResult.Yes Then
                    save_device(current_device)
                End If
            End If
            load_device(cbxDevice.SelectedIndex)
        End If
    End Sub

    ''' <summary>
    ''' Ticks each index in a comma-terminated list such as "0,3,"; every index must be below the
    ''' item count, or SetItemChecked throws.
    ''' </summary>
    Private Sub process_checkstring(ByVal input_string As String)
        Dim output_string As String
        If input_string = "," Then
        Else
            While input_string.Length > 1
                output_string = Microsoft.VisualBasic.Left(input_string, input_string.IndexOf(","))
                CheckedListBox1.SetItemChecked(Int32.Parse(output_string), True)
                input_string = input_string.Substring(input_string.IndexOf(",") + 1)
            End While
        End If
    End Sub
    '
    Private Function check_for_change(ByVal device_id As Integer) As Integer
        Dim stored_record As String = ConfigOpt.GetOption("device" & device_id)
        ' Builds the record that save_device would write from the current Shared fields, using
        ' checkstring as last built rather than reading the boxes. It returns 1 if that text
        ' differs from the stored record and 0 if they are equal.
        Dim test_device As String = devices(device_id).name &
        "%" & exp_size_index.ToString &
        "%" & exp_width.ToString &
        "%" & exp_height.ToString &
        "%" & use_borders.ToString &
        "%" & use_batch.ToString &
        "%" & batch_size.ToString &
        "%" & file_extensions &
        "%" & filterstring &
        "%" & checkstring &
        "%" & delete_subfolder.ToString &
        "%" & delete_files.ToString &
        "%" & dest_size_index.ToString &
        "%" & dest_size.ToString &
        "%" & unit_size.ToString &
        "%"

        If test_device = stored_record Then
            check_for_change = 0

        Else
            check_for_change = 1
        End If

    End Function


End Class
