#Region "using"
Imports System.Threading
Imports System.IO.DirectoryInfo
Imports System.IO.DriveInfo
Imports System.IO.FileInfo
Imports System.Data.DataSet
Imports Microsoft.Win32.Registry
Imports System.IO

#End Region

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.mnuOpen = New System.Windows.Forms.MenuItem
        Me.mnuSave = New System.Windows.Forms.MenuItem
        Me.mnuSaveAs = New System.Windows.Forms.MenuItem
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.mnuSetMMPlayer = New System.Windows.Forms.MenuItem
        Me.mnuWMP = New System.Windows.Forms.MenuItem
        Me.mnuPreview = New System.Windows.Forms.MenuItem
        Me.MenuItem11 = New System.Windows.Forms.MenuItem
        Me.mnuDPFfix = New System.Windows.Forms.MenuItem
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.mnuView = New System.Windows.Forms.MenuItem
        Me.mnuShow_dpf = New System.Windows.Forms.MenuItem
        Me.mnuShow_magnifier = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.mnuResetLayout = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuFont = New System.Windows.Forms.MenuItem
        Me.mnuSmallFont = New System.Windows.Forms.MenuItem
        Me.mnuMediumFont = New System.Windows.Forms.MenuItem
        Me.mnuLargeFont = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.mnuNoThumbs = New System.Windows.Forms.MenuItem
        Me.mnuthmbsmall = New System.Windows.Forms.MenuItem
        Me.mnuthmbmed = New System.Windows.Forms.MenuItem
        Me.mnuthmblge = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.mnuClear = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.mnuSetDest = New System.Windows.Forms.MenuItem
        Me.mnuOpenDest = New System.Windows.Forms.MenuItem
        Me.mnuClearDest = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.btnAddFiles = New System.Windows.Forms.Button
        Me.btnDelete = New System.Windows.Forms.Button
        Me.btnUp = New System.Windows.Forms.Button
        Me.btnDown = New System.Windows.Forms.Button
        Me.btnTop = New System.Windows.Forms.Button
        Me.btnTransferTo = New System.Windows.Forms.Button
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuOpenForEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOpenWith = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuOpenForMove = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuAddBkmk = New System.Windows.Forms.ToolStripMenuItem
        Me.btnBottom = New System.Windows.Forms.Button
        Me.Timer1 = New System.Timers.Timer
        Me.btnSave = New System.Windows.Forms.Button
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.btnOpen = New System.Windows.Forms.Button
        Me.btnClear = New System.Windows.Forms.Button
        Me.btnMagnify = New System.Windows.Forms.Button
        Me.btndpf = New System.Windows.Forms.Button
        Me.lblCount = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.btnFolderImport = New System.Windows.Forms.Button
        Me.lblSize = New System.Windows.Forms.Label
        Me.btnRotate_right = New System.Windows.Forms.Button
        Me.btnRotate_left = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnResetView = New System.Windows.Forms.Button
        Me.btnBookMarks = New System.Windows.Forms.Button
        Me.btnAddBookmark = New System.Windows.Forms.Button
        Me.ContextMenuStrip1.SuspendLayout()
        CType(Me.Timer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuView, Me.MenuItem6, Me.MenuItem1})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOpen, Me.mnuSave, Me.mnuSaveAs, Me.MenuItem9, Me.mnuSetMMPlayer, Me.MenuItem11, Me.mnuDPFfix, Me.MenuItem10, Me.mnuExit, Me.MenuItem5})
        Me.mnuFile.Text = "&File"
        '
        'mnuOpen
        '
        Me.mnuOpen.Index = 0
        Me.mnuOpen.Shortcut = System.Windows.Forms.Shortcut.CtrlO
        Me.mnuOpen.Text = "&Open"
        '
        'mnuSave
        '
        Me.mnuSave.Enabled = False
        Me.mnuSave.Index = 1
        Me.mnuSave.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        Me.mnuSave.Text = "&Save"
        '
        'mnuSaveAs
        '
        Me.mnuSaveAs.Enabled = False
        Me.mnuSaveAs.Index = 2
        Me.mnuSaveAs.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftS
        Me.mnuSaveAs.Text = "Save &As"
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 3
        Me.MenuItem9.Text = "-"
        '
        'mnuSetMMPlayer
        '
        Me.mnuSetMMPlayer.Index = 4
        Me.mnuSetMMPlayer.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuWMP, Me.mnuPreview})
        Me.mnuSetMMPlayer.Text = "Set &Multimedia Player"
        '
        'mnuWMP
        '
        Me.mnuWMP.Index = 0
        Me.mnuWMP.Text = "Use &Windows Media Player"
        '
        'mnuPreview
        '
        Me.mnuPreview.Index = 1
        Me.mnuPreview.Text = "&Do not preview multi-media files"
        '
        'MenuItem11
        '
        Me.MenuItem11.Index = 5
        Me.MenuItem11.Text = "-"
        '
        'mnuDPFfix
        '
        Me.mnuDPFfix.Index = 6
        Me.mnuDPFfix.Text = "&DPF file fixer"
        '
        'MenuItem10
        '
        Me.MenuItem10.Index = 7
        Me.MenuItem10.Text = "-"
        '
        'mnuExit
        '
        Me.mnuExit.Index = 8
        Me.mnuExit.Shortcut = System.Windows.Forms.Shortcut.CtrlX
        Me.mnuExit.Text = "E&xit"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 9
        Me.MenuItem5.Text = "-"
        '
        'mnuView
        '
        Me.mnuView.Index = 1
        Me.mnuView.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuShow_dpf, Me.mnuShow_magnifier, Me.MenuItem7, Me.mnuResetLayout, Me.MenuItem2, Me.mnuFont, Me.MenuItem8, Me.MenuItem4, Me.mnuClear})
        Me.mnuView.Text = "&View"
        '
        'mnuShow_dpf
        '
        Me.mnuShow_dpf.Index = 0
        Me.mnuShow_dpf.Text = "Show DPF &Preview"
        '
        'mnuShow_magnifier
        '
        Me.mnuShow_magnifier.Index = 1
        Me.mnuShow_magnifier.Text = "Show &Magnifier"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 2
        Me.MenuItem7.Text = "-"
        '
        'mnuResetLayout
        '
        Me.mnuResetLayout.Index = 3
        Me.mnuResetLayout.Text = "&Reset to default layout"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 4
        Me.MenuItem2.Text = "-"
        '
        'mnuFont
        '
        Me.mnuFont.Index = 5
        Me.mnuFont.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSmallFont, Me.mnuMediumFont, Me.mnuLargeFont})
        Me.mnuFont.Text = "&Font Size"
        '
        'mnuSmallFont
        '
        Me.mnuSmallFont.Index = 0
        Me.mnuSmallFont.RadioCheck = True
        Me.mnuSmallFont.Text = "Small"
        '
        'mnuMediumFont
        '
        Me.mnuMediumFont.Index = 1
        Me.mnuMediumFont.RadioCheck = True
        Me.mnuMediumFont.Text = "Medium"
        '
        'mnuLargeFont
        '
        Me.mnuLargeFont.Index = 2
        Me.mnuLargeFont.RadioCheck = True
        Me.mnuLargeFont.Text = "Large"
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 6
        Me.MenuItem8.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNoThumbs, Me.mnuthmbsmall, Me.mnuthmbmed, Me.mnuthmblge})
        Me.MenuItem8.Text = "&Thumbnail Size"
        '
        'mnuNoThumbs
        '
        Me.mnuNoThumbs.Index = 0
        Me.mnuNoThumbs.RadioCheck = True
        Me.mnuNoThumbs.Shortcut = System.Windows.Forms.Shortcut.Ctrl0
        Me.mnuNoThumbs.Text = "&No thumbnail"
        '
        'mnuthmbsmall
        '
        Me.mnuthmbsmall.Index = 1
        Me.mnuthmbsmall.RadioCheck = True
        Me.mnuthmbsmall.Shortcut = System.Windows.Forms.Shortcut.Ctrl1
        Me.mnuthmbsmall.Text = "&Small"
        '
        'mnuthmbmed
        '
        Me.mnuthmbmed.Checked = True
        Me.mnuthmbmed.Index = 2
        Me.mnuthmbmed.RadioCheck = True
        Me.mnuthmbmed.Shortcut = System.Windows.Forms.Shortcut.Ctrl2
        Me.mnuthmbmed.Text = "&Medium"
        '
        'mnuthmblge
        '
        Me.mnuthmblge.Index = 3
        Me.mnuthmblge.RadioCheck = True
        Me.mnuthmblge.Shortcut = System.Windows.Forms.Shortcut.Ctrl3
        Me.mnuthmblge.Text = "&Large"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 7
        Me.MenuItem4.Text = "-"
        '
        'mnuClear
        '
        Me.mnuClear.Enabled = False
        Me.mnuClear.Index = 8
        Me.mnuClear.Text = "&Clear"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 2
        Me.MenuItem6.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSetDest, Me.mnuOpenDest, Me.mnuClearDest})
        Me.MenuItem6.Text = "&Destination"
        '
        'mnuSetDest
        '
        Me.mnuSetDest.Index = 0
        Me.mnuSetDest.Shortcut = System.Windows.Forms.Shortcut.CtrlD
        Me.mnuSetDest.Text = "O&ptions"
        '
        'mnuOpenDest
        '
        Me.mnuOpenDest.Index = 1
        Me.mnuOpenDest.Text = "&Open Destination"
        '
        'mnuClearDest
        '
        Me.mnuClearDest.Index = 2
        Me.mnuClearDest.Text = "&Clear Destination"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 3
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHelp, Me.MenuItem3, Me.mnuAbout})
        Me.MenuItem1.Text = "&Help"
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 0
        Me.mnuHelp.Shortcut = System.Windows.Forms.Shortcut.CtrlM
        Me.mnuHelp.Text = "View &Manual"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 1
        Me.MenuItem3.Text = "-"
        '
        'mnuAbout
        '
        Me.mnuAbout.Index = 2
        Me.mnuAbout.Text = "&About"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Multiselect = True
        '
        'btnAddFiles
        '
        Me.btnAddFiles.BackColor = System.Drawing.Color.Transparent
        Me.btnAddFiles.Image = CType(resources.GetObject("btnAddFiles.Image"), System.Drawing.Image)
        Me.btnAddFiles.Location = New System.Drawing.Point(304, 15)
        Me.btnAddFiles.Name = "btnAddFiles"
        Me.btnAddFiles.Size = New System.Drawing.Size(72, 30)
        Me.btnAddFiles.TabIndex = 1
        Me.btnAddFiles.UseVisualStyleBackColor = False
        '
        'btnDelete
        '
        Me.btnDelete.BackColor = System.Drawing.Color.Transparent
        Me.btnDelete.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnDelete.Image = CType(resources.GetObject("btnDelete.Image"), System.Drawing.Image)
        Me.btnDelete.Location = New System.Drawing.Point(346, 131)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(30, 30)
        Me.btnDelete.TabIndex = 2
        Me.btnDelete.UseVisualStyleBackColor = False
        '
        'btnUp
        '
        Me.btnUp.BackColor = System.Drawing.Color.Transparent
        Me.btnUp.Image = CType(resources.GetObject("btnUp.Image"), System.Drawing.Image)
        Me.btnUp.Location = New System.Drawing.Point(278, 168)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(30, 30)
        Me.btnUp.TabIndex = 5
        Me.btnUp.UseVisualStyleBackColor = False
        '
        'btnDown
        '
        Me.btnDown.BackColor = System.Drawing.Color.Transparent
        Me.btnDown.Image = CType(resources.GetObject("btnDown.Image"), System.Drawing.Image)
        Me.btnDown.Location = New System.Drawing.Point(278, 206)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(30, 30)
        Me.btnDown.TabIndex = 6
        Me.btnDown.UseVisualStyleBackColor = False
        '
        'btnTop
        '
        Me.btnTop.BackColor = System.Drawing.Color.Transparent
        Me.btnTop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnTop.Image = CType(resources.GetObject("btnTop.Image"), System.Drawing.Image)
        Me.btnTop.Location = New System.Drawing.Point(278, 131)
        Me.btnTop.Name = "btnTop"
        Me.btnTop.Size = New System.Drawing.Size(30, 30)
        Me.btnTop.TabIndex = 4
        Me.btnTop.UseVisualStyleBackColor = False
        '
        'btnTransferTo
        '
        Me.btnTransferTo.BackColor = System.Drawing.Color.Transparent
        Me.btnTransferTo.Enabled = False
        Me.btnTransferTo.Image = CType(resources.GetObject("btnTransferTo.Image"), System.Drawing.Image)
        Me.btnTransferTo.Location = New System.Drawing.Point(304, 90)
        Me.btnTransferTo.Name = "btnTransferTo"
        Me.btnTransferTo.Size = New System.Drawing.Size(72, 30)
        Me.btnTransferTo.TabIndex = 3
        Me.btnTransferTo.UseVisualStyleBackColor = False
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(54, 36)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.ProgressBar1.Location = New System.Drawing.Point(8, 493)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(260, 15)
        Me.ProgressBar1.Step = 1
        Me.ProgressBar1.TabIndex = 0
        '
        'FolderBrowserDialog1
        '
        Me.FolderBrowserDialog1.ShowNewFolderButton = False
        '
        'ListView1
        '
        Me.ListView1.AllowDrop = True
        Me.ListView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ListView1.BackColor = System.Drawing.Color.White
        Me.ListView1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ListView1.Cursor = System.Windows.Forms.Cursors.SizeAll
        Me.ListView1.FullRowSelect = True
        Me.ListView1.Location = New System.Drawing.Point(8, 12)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(260, 478)
        Me.ListView1.TabIndex = 10
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.List
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.BackColor = System.Drawing.Color.Azure
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOpenForEdit, Me.mnuOpenWith, Me.ToolStripSeparator2, Me.mnuOpenForMove, Me.ToolStripSeparator1, Me.mnuAddBkmk})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(173, 104)
        '
        'mnuOpenForEdit
        '
        Me.mnuOpenForEdit.Name = "mnuOpenForEdit"
        Me.mnuOpenForEdit.Size = New System.Drawing.Size(172, 22)
        Me.mnuOpenForEdit.Text = "Open For &Editing"
        '
        'mnuOpenWith
        '
        Me.mnuOpenWith.Name = "mnuOpenWith"
        Me.mnuOpenWith.Size = New System.Drawing.Size(172, 22)
        Me.mnuOpenWith.Text = "Open &With"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(169, 6)
        '
        'mnuOpenForMove
        '
        Me.mnuOpenForMove.Name = "mnuOpenForMove"
        Me.mnuOpenForMove.Size = New System.Drawing.Size(172, 22)
        Me.mnuOpenForMove.Text = "Open &Folder"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(169, 6)
        '
        'mnuAddBkmk
        '
        Me.mnuAddBkmk.Name = "mnuAddBkmk"
        Me.mnuAddBkmk.Size = New System.Drawing.Size(172, 22)
        Me.mnuAddBkmk.Text = "Add to &Bookmarks"
        '
        'btnBottom
        '
        Me.btnBottom.BackColor = System.Drawing.Color.Transparent
        Me.btnBottom.Image = CType(resources.GetObject("btnBottom.Image"), System.Drawing.Image)
        Me.btnBottom.Location = New System.Drawing.Point(278, 243)
        Me.btnBottom.Name = "btnBottom"
        Me.btnBottom.Size = New System.Drawing.Size(30, 30)
        Me.btnBottom.TabIndex = 7
        Me.btnBottom.UseVisualStyleBackColor = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        Me.Timer1.SynchronizingObject = Me
        '
        'btnSave
        '
        Me.btnSave.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnSave.BackColor = System.Drawing.Color.Transparent
        Me.btnSave.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnSave.Enabled = False
        Me.btnSave.Image = CType(resources.GetObject("btnSave.Image"), System.Drawing.Image)
        Me.btnSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSave.Location = New System.Drawing.Point(10, 514)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(72, 32)
        Me.btnSave.TabIndex = 18
        Me.btnSave.Text = "Save"
        Me.btnSave.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSave.UseVisualStyleBackColor = False
        '
        'btnOpen
        '
        Me.btnOpen.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnOpen.BackColor = System.Drawing.Color.Transparent
        Me.btnOpen.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnOpen.Image = CType(resources.GetObject("btnOpen.Image"), System.Drawing.Image)
        Me.btnOpen.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOpen.Location = New System.Drawing.Point(104, 514)
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Size = New System.Drawing.Size(72, 32)
        Me.btnOpen.TabIndex = 19
        Me.btnOpen.Text = "Open"
        Me.btnOpen.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnOpen.UseVisualStyleBackColor = False
        '
        'btnClear
        '
        Me.btnClear.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnClear.BackColor = System.Drawing.Color.Transparent
        Me.btnClear.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnClear.Enabled = False
        Me.btnClear.Image = CType(resources.GetObject("btnClear.Image"), System.Drawing.Image)
        Me.btnClear.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnClear.Location = New System.Drawing.Point(198, 514)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(72, 32)
        Me.btnClear.TabIndex = 21
        Me.btnClear.Text = "Clear"
        Me.btnClear.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnClear.UseVisualStyleBackColor = False
        '
        'btnMagnify
        '
        Me.btnMagnify.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMagnify.BackColor = System.Drawing.Color.Transparent
        Me.btnMagnify.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnMagnify.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnMagnify.Image = CType(resources.GetObject("btnMagnify.Image"), System.Drawing.Image)
        Me.btnMagnify.Location = New System.Drawing.Point(316, 472)
        Me.btnMagnify.Name = "btnMagnify"
        Me.btnMagnify.Size = New System.Drawing.Size(48, 32)
        Me.btnMagnify.TabIndex = 29
        Me.btnMagnify.UseVisualStyleBackColor = False
        '
        'btndpf
        '
        Me.btndpf.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btndpf.BackColor = System.Drawing.Color.Transparent
        Me.btndpf.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btndpf.Image = CType(resources.GetObject("btndpf.Image"), System.Drawing.Image)
        Me.btndpf.Location = New System.Drawing.Point(316, 513)
        Me.btndpf.Name = "btndpf"
        Me.btndpf.Size = New System.Drawing.Size(48, 32)
        Me.btndpf.TabIndex = 30
        Me.btndpf.UseVisualStyleBackColor = False
        '
        'lblCount
        '
        Me.lblCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCount.BackColor = System.Drawing.Color.Transparent
        Me.lblCount.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCount.Location = New System.Drawing.Point(272, 385)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(61, 16)
        Me.lblCount.TabIndex = 31
        Me.lblCount.Text = "No"
        Me.lblCount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(335, 385)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(66, 16)
        Me.Label3.TabIndex = 32
        Me.Label3.Text = "Items"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnFolderImport
        '
        Me.btnFolderImport.BackColor = System.Drawing.Color.Transparent
        Me.btnFolderImport.Image = CType(resources.GetObject("btnFolderImport.Image"), System.Drawing.Image)
        Me.btnFolderImport.Location = New System.Drawing.Point(304, 52)
        Me.btnFolderImport.Name = "btnFolderImport"
        Me.btnFolderImport.Size = New System.Drawing.Size(72, 30)
        Me.btnFolderImport.TabIndex = 36
        Me.btnFolderImport.UseVisualStyleBackColor = False
        '
        'lblSize
        '
        Me.lblSize.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSize.BackColor = System.Drawing.Color.Transparent
        Me.lblSize.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSize.Location = New System.Drawing.Point(273, 406)
        Me.lblSize.Name = "lblSize"
        Me.lblSize.Size = New System.Drawing.Size(128, 16)
        Me.lblSize.TabIndex = 37
        Me.lblSize.Text = "label"
        Me.lblSize.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnRotate_right
        '
        Me.btnRotate_right.BackColor = System.Drawing.Color.Transparent
        Me.btnRotate_right.Image = CType(resources.GetObject("btnRotate_right.Image"), System.Drawing.Image)
        Me.btnRotate_right.Location = New System.Drawing.Point(366, 187)
        Me.btnRotate_right.Name = "btnRotate_right"
        Me.btnRotate_right.Size = New System.Drawing.Size(30, 30)
        Me.btnRotate_right.TabIndex = 38
        Me.btnRotate_right.UseVisualStyleBackColor = False
        '
        'btnRotate_left
        '
        Me.btnRotate_left.BackColor = System.Drawing.Color.Transparent
        Me.btnRotate_left.Image = CType(resources.GetObject("btnRotate_left.Image"), System.Drawing.Image)
        Me.btnRotate_left.Location = New System.Drawing.Point(324, 187)
        Me.btnRotate_left.Name = "btnRotate_left"
        Me.btnRotate_left.Size = New System.Drawing.Size(30, 30)
        Me.btnRotate_left.TabIndex = 39
        Me.btnRotate_left.UseVisualStyleBackColor = False
        '
        'btnResetView
        '
        Me.btnResetView.Image = CType(resources.GetObject("btnResetView.Image"), System.Drawing.Image)
        Me.btnResetView.Location = New System.Drawing.Point(364, 563)
        Me.btnResetView.Name = "btnResetView"
        Me.btnResetView.Size = New System.Drawing.Size(48, 32)
        Me.btnResetView.TabIndex = 40
        Me.btnResetView.Visible = False
        '
        'btnBookMarks
        '
        Me.btnBookMarks.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBookMarks.BackColor = System.Drawing.Color.Transparent
        Me.btnBookMarks.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnBookMarks.Image = CType(resources.GetObject("btnBookMarks.Image"), System.Drawing.Image)
        Me.btnBookMarks.Location = New System.Drawing.Point(316, 431)
        Me.btnBookMarks.Name = "btnBookMarks"
        Me.btnBookMarks.Size = New System.Drawing.Size(48, 32)
        Me.btnBookMarks.TabIndex = 41
        Me.btnBookMarks.UseVisualStyleBackColor = False
        '
        'btnAddBookmark
        '
        Me.btnAddBookmark.BackColor = System.Drawing.Color.Transparent
        Me.btnAddBookmark.Image = CType(resources.GetObject("btnAddBookmark.Image"), System.Drawing.Image)
        Me.btnAddBookmark.Location = New System.Drawing.Point(346, 243)
        Me.btnAddBookmark.Name = "btnAddBookmark"
        Me.btnAddBookmark.Size = New System.Drawing.Size(30, 30)
        Me.btnAddBookmark.TabIndex = 42
        Me.btnAddBookmark.UseVisualStyleBackColor = False
        '
        'frmMain
        '
        Me.AllowDrop = True
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.Azure
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.ClientSize = New System.Drawing.Size(404, 553)
        Me.Controls.Add(Me.btnFolderImport)
        Me.Controls.Add(Me.btnRotate_left)
        Me.Controls.Add(Me.btnResetView)
        Me.Controls.Add(Me.btnBookMarks)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.btnOpen)
        Me.Controls.Add(Me.btndpf)
        Me.Controls.Add(Me.btnRotate_right)
        Me.Controls.Add(Me.btnAddBookmark)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.lblCount)
        Me.Controls.Add(Me.lblSize)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.btnMagnify)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.btnBottom)
        Me.Controls.Add(Me.btnUp)
        Me.Controls.Add(Me.btnTransferTo)
        Me.Controls.Add(Me.btnAddFiles)
        Me.Controls.Add(Me.btnTop)
        Me.Controls.Add(Me.btnDown)
        Me.Controls.Add(Me.btnDelete)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", small, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(20, 20)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(420, 1000)
        Me.Menu = Me.MainMenu1
        Me.MinimumSize = New System.Drawing.Size(420, 500)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "DPF Manager"
        Me.ContextMenuStrip1.ResumeLayout(False)
        CType(Me.Timer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
