Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The designer's component container is released only on a disposing call, and before the
        ' base form frees its own resources; when finalizing, only the base call runs.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpen As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' The numbered MenuItem fields are either separators (text "-") or submenu headers: MenuItem6
    ''' is Destination, MenuItem8 is Thumbnail Size and MenuItem1 is Help.
    ''' </summary>
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSetMMPlayer As System.Windows.Forms.MenuItem
    Friend WithEvents mnuWMP As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPreview As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDPFfix As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuView As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuResetLayout As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFont As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSmallFont As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMediumFont As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLargeFont As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSetDest As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpenDest As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClearDest As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents btnAddFiles As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnUp As System.Windows.Forms.Button
    Friend WithEvents btnDown As System.Windows.Forms.Button
    Friend WithEvents btnTop As System.Windows.Forms.Button
    Friend WithEvents btnBottom As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuOpenForEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpenWith As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuOpenForMove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAddBkmk As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnOpen As System.Windows.Forms.Button
    Friend WithEvents btnMagnify As System.Windows.Forms.Button
    Friend WithEvents btndpf As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnFolderImport As System.Windows.Forms.Button
    Friend WithEvents btnRotate_right As System.Windows.Forms.Button
    Friend WithEvents btnRotate_left As System.Windows.Forms.Button
    Friend WithEvents btnResetView As System.Windows.Forms.Button
    Friend WithEvents btnBookMarks As System.Windows.Forms.Button
    Friend WithEvents btnAddBookmark As System.Windows.Forms.Button

    'Font sizes of View | Font Size
    Const small As Single = 8.25!
    ''' <summary>
    ''' mnuFontSize_Click chooses among these three sizes. The form starts at small, because
    ''' InitializeComponent builds its font from it, until a stored font_size picks another.
    ''' </summary>
    Const medium As Single = 9.75!
    Const large As Single = 11.25!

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

    'Set by Form5 (Destination | Options) and by load_new_device
    Public Shared filterstring As String
    ''' <summary>
    ''' check_supported reads this: a trailing "*" accepts every type, otherwise an extension passes
    ''' when it occurs anywhere in the string.
    ''' </summary>
    Public Shared file_extensions As String
    ''' <summary>
    ''' update_size divides list_size by this. Zero or less, which is what Val gives for a missing
    ''' setting, hides the percentage.
    ''' </summary>
    Public Shared dest_size As Integer
    ''' <summary>
    ''' This and the next three fields are filled from dpfcfg.ini by load_settings.
    ''' </summary>
    Public Shared prefix_number As Integer
    Public Shared use_batch As Boolean
    Public Shared batch_size As Integer
    Public Shared use_borders As Boolean
    'The main window's list, size label and Clear Destination entry, for the other forms
    Public Shared lv1 As ListView
    Public Shared sizelabel As Label
    Public Shared mnucleardestination As MenuItem

    ''' <summary>
    ''' The order matters: the shared references and the bookmark collection come first, then the
    ''' saved window place and menu choices, and then load_settings runs before clear_list and the
    ''' optional preview windows.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        lv1 = ListView1
        sizelabel = lblSize
        mnucleardestination = mnuClearDest
        bookmarks = New Microsoft.VisualBasic.Collection
        version = Application.ProductVersion
        dpf_FileList = New FileList(mnuFile, 4)

        ToolTip1.SetToolTip(btnAddFiles, "Add files to the list")
        ToolTip1.SetToolTip(btnFolderImport, "Add the files of a folder to the list")
        ToolTip1.SetToolTip(btnTransferTo, "Export the list to the destination")
        ToolTip1.SetToolTip(btnTop, "Move the selected items to the top")
        ToolTip1.SetToolTip(btnUp, "Move the selected items up")
        ToolTip1.SetToolTip(btnDown, "Move the selected items down")
        ToolTip1.SetToolTip(btnBottom, "Move the selected items to the bottom")
        ToolTip1.SetToolTip(btnDelete, "Remove the selected items from the list")
        ToolTip1.SetToolTip(btnAddBookmark, "Bookmark the selected items")
        ToolTip1.SetToolTip(btnRotate_left, "Turn the selected pictures to the left")
        ToolTip1.SetToolTip(btnRotate_right, "Turn the selected pictures to the right")
        ToolTip1.SetToolTip(btnBookMarks, "Go to the next bookmark")
        ToolTip1.SetToolTip(btnMagnify, "Show or hide the magnifier")
        ToolTip1.SetToolTip(btndpf, "Show or hide the DPF preview")
        ToolTip1.SetToolTip(btnSave, "Save the list")
        ToolTip1.SetToolTip(btnOpen, "Open a list")
        ToolTip1.SetToolTip(btnClear, "Clear the list")
        ToolTip1.SetToolTip(btnResetView, "Reset to default layout")

        ' Position and height are restored only when main_frm_x is stored, and the x, y and height
        ' entries must then all be numeric or CInt throws. Width is not restored, because
        ' MinimumSize and MaximumSize both fix it at 420. A stored height of 1200 ends up as 1000
        ' under MaximumSize.
        If ConfigOpt.GetOption("main_frm_x") <> "" Then
            Me.Location = New Point(CInt(ConfigOpt.GetOption("main_frm_x")), CInt(ConfigOpt.GetOption("main_frm_y")))
            Me.Height = CInt(ConfigOpt.GetOption("main_frm_height"))
        End If
        ' The click handlers are called directly so the radio checks and sizes match the saved
        ' choice. "2", an empty value or any unknown value falls to medium, which is also the
        ' designer's checked item.
        Select Case ConfigOpt.GetOption("thumbsize")
            Case "0" : mnuNoThumbs_Click(mnuNoThumbs, e)
            Case "1" : mnuthmbsmall_Click(mnuthmbsmall, e)
            Case "3" : mnuthmblge_Click(mnuthmblge, e)
            Case Else : mnuthmbmed_Click(mnuthmbmed, e)
        End Select
        ' The match is on the menu text (Small, Medium, Large). With no match the designer font
        ' stays. A match re-saves the same font_size, because the handler always writes it.
        For Each font_item As MenuItem In mnuFont.MenuItems
            If font_item.Text = ConfigOpt.GetOption("font_size") Then mnuFontSize_Click(font_item, e)
        Next
        ' Only the exact text "True" selects the media player. mnuWMP_Click stores
        ' Boolean.ToString, so its "True" or "False" round-trips here.
        If ConfigOpt.GetOption("use_wmp") = "True" Then
            mnuWMP.Checked = True
        Else
            mnuPreview.Checked = True
        End If
        load_settings()
        clear_list()
        If ConfigOpt.GetOption("large_on") = "True" Then toggle_preview()
        If ConfigOpt.GetOption("dpf_on") = "True" Then show_dpf()
    End Sub

    'Takes the export settings that Form5's OK stores in dpfcfg.ini
    Private Sub load_settings()
        ' Val yields 0 for a missing or non-numeric entry. new_item reads unit_size 0 as "use real
        ' file sizes", and update_size reads dest_size 0 as "no capacity".
        exp_width = Val(ConfigOpt.GetOption("exp_width"))
        exp_height = Val(ConfigOpt.GetOption("exp_height"))
        unit_size = Val(ConfigOpt.GetOption("unit_size"))
        filterstring = ConfigOpt.GetOption("filterstring")
        file_extensions = ConfigOpt.GetOption("file_extensions")
        dest_size = Val(ConfigOpt.GetOption("dest_size"))
        prefix_number = Val(ConfigOpt.GetOption("prefix_number"))
        ' Each flag is True only for the exact text "True"; anything else, including an unset
        ' option, gives False.
        delete_subfolder = ConfigOpt.GetOption("delete_subfolder") = "True"
        delete_files = ConfigOpt.GetOption("delete_files") = "True"
        use_prefix = ConfigOpt.GetOption("use_prefix") = "True"
        use_batch = ConfigOpt.GetOption("use_batch") = "True"
        batch_size = Val(ConfigOpt.GetOption("batch_size"))
        use_borders = ConfigOpt.GetOption("use_borders") = "True"
        current_device = Val(ConfigOpt.GetOption("current_device"))
        current_devicename = ConfigOpt.GetOption("current_devicename")
        file_destination = ConfigOpt.GetOption("file_destination")
        ' Clear Destination is offered only when at least one of the two deletion options is on.
        mnuClearDest.Enabled = delete_subfolder Or delete_files
    End Sub

    'Makes device number device_no current, with the settings of its record in dpfcfg.ini
    Private Sub load_new_device(ByVal device_no As Integer, ByVal device_name As String)
        ' The device record is one '%'-separated string. Field 0 is skipped by the empty first
        ' key, and fields 1 to 14 are stored under the matching keys, so the record needs at least
        ' 15 fields or fields(i) throws. exp_size, checkstring and dest_size_index are stored but
        ' not read by load_settings.
        Dim fields() As String = ConfigOpt.GetOption("device" & device_no).Split("%"c)
        Dim keys() As String = {"", "exp_size", "exp_width", "exp_height", "use_borders", "use_batch", "batch_size", _
            "file_extensions", "filterstring", "checkstring", "delete_subfolder", "delete_files", "dest_size_index", "dest_size", "unit_size"}
        For i As Integer = 1 To keys.Length - 1
            ConfigOpt.SetOption(keys(i), fields(i))
        Next
        ConfigOpt.SetOption("current_device", device_no.ToString)
        ConfigOpt.SetOption("current_devicename", device_name)
        ' Reloading after the writes makes the shared fields and the Clear Destination entry
        ' follow the new device at once.
        load_settings()
    End Sub

    Private Sub mnuExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Comparing each item with sender leaves exactly one checked. The sender's Text is saved so
    ''' frmMain_Load can find the item again by Text.
    ''' </summary>
    Private Sub mnuFontSize_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSmallFont.Click, mnuMediumFont.Click, mnuLargeFont.Click
        mnuSmallFont.Checked = sender Is mnuSmallFont
        mnuMediumFont.Checked = sender Is mnuMediumFont
        mnuLargeFont.Checked = sender Is mnuLargeFont
        If mnuSmallFont.Checked Then Me.Font = New Font("Arial", small)
        If mnuMediumFont.Checked Then Me.Font = New Font("Arial", medium)
        If mnuLargeFont.Checked Then Me.Font = New Font("Arial", large)
        ConfigOpt.SetOption("font_size", CType(sender, MenuItem).Text)
    End Sub

    ''' <summary>
    ''' The two items work as a pair: clicking either checks it and unchecks the other. The result
    ''' is saved as "True" or "False".
    ''' </summary>
    Private Sub mnuWMP_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuWMP.Click, mnuPreview.Click
        mnuWMP.Checked = sender Is mnuWMP
        mnuPreview.Checked = Not mnuWMP.Checked
        ConfigOpt.SetOption("use_wmp", mnuWMP.Checked.ToString)
    End Sub

    'Pale tints: red changed since saved, green saved, yellow empty
    Private Sub background(ByVal colour As String)
        ' Any other colour name leaves the list background as it is.
        Select Case colour
            Case "red"
                ListView1.BackColor = Color.MistyRose
            Case "green"
                ListView1.BackColor = Color.Honeydew
            Case "yellow"
                ListView1.BackColor = Color.LightYellow
        End Select
    End Sub

    ''' <summary>
    ''' Formats list_size, shown as kB, with a "/percent" against dest_size when a capacity is set.
    ''' For example, 3500 with dest_size 4000 gives "(3Mb Exported/87%)": Int truncates both
    ''' 3500/1024 and 87.5. Exactly 1024 still shows "1024kB".
    ''' </summary>
    Private Sub update_size()
        Dim size_string As String = "("
        Dim percent As Integer
        If list_size > 1024 Then
            size_string = size_string & Int(list_size / 1024).ToString & "Mb"
        Else
            size_string = size_string & list_size.ToString & "kB"
        End If
        size_string = size_string & " Exported"
        If dest_size > 0 Then
            percent = CInt(Int(100 * list_size / dest_size))
            size_string = size_string & "/" & percent.ToString & "%)"
        Else
            size_string = size_string & ")"
        End If
        lblSize.Text = size_string
        ' The label turns red only above 100 percent; exactly 100 stays black. With no capacity,
        ' percent stays 0, so it is black.
        If percent > 100 Then
            lblSize.ForeColor = Color.Red
        Else
            lblSize.ForeColor = Color.Black
        End If
    End Sub

    'The buttons that act on list items
    Private Sub enable_action(ByVal enable As Boolean)
        ' Save, Clear and the export button are not part of this group; list_filled enables those
        ' separately.
        btnDelete.Enabled = enable
        btnUp.Enabled = enable
        btnDown.Enabled = enable
        btnTop.Enabled = enable
        btnBottom.Enabled = enable
        btnRotate_left.Enabled = enable
        btnRotate_right.Enabled = enable
        btnAddBookmark.Enabled = enable
        btnBookMarks.Enabled = enable
        btnMagnify.Enabled = enable
        btndpf.Enabled = enable
    End Sub

    'file_extensions is "ixmelix" and the allowed extensions run together, or "ixmelix*.*"
    Private Function check_supported(ByVal extension As String) As Boolean
        ' For example, with "ixmelixjpgbmp", "bmp" gives InStr 8 and passes, while "png" gives 0
        ' and is refused.
        Return Microsoft.VisualBasic.Right(file_extensions, 1) = "*" Or InStr(file_extensions, extension) > 0
    End Function

    'A picture read through a stream (GDI+ can't open a path holding "\"), or the placeholder
    'for a film, music or any other type
    Public Shared Function picture_of(ByVal filename As String) As Bitmap
        ' The extension is the text after the last dot, lowercased. A name without a dot becomes
        ' the whole name and falls to the question-mark placeholder. The placeholder pictures must
        ' exist in the startup folder, or ReadAllBytes throws.
        Select Case filename.Substring(filename.LastIndexOf(".") + 1).ToLower
            Case "jpg", "jpeg", "bmp", "gif", "tif", "ico", "wmf"
            Case "mp4", "mpg", "divx", "wmv", "avi", "mov", "mpeg", "3gp", "mpa", "asf"
                filename = Application.StartupPath & "\film.jpg"
            Case "mp3", "wav"
                filename = Application.StartupPath & "\music.jpg"
            Case Else
                filename = Application.StartupPath & "\question.jpg"
        End Select
        ' Since the Bitmap is built from bytes in memory, the file is not kept open, so a caller
        ' may overwrite that same path afterwards.
        Return New Bitmap(New MemoryStream(File.ReadAllBytes(filename)))
    End Function

    'A list item for the file, with its thumbnail; list_size counts it
    Private Function new_item(ByVal a_item As String) As ListViewItem
        ' Each file adds to list_size as it is added. For example, with unit_size 500, three
        ' pictures add 1500 whatever their real sizes, while a film adds its own FileSize.
        Dim tag As New TagItem(a_item)
        Dim filetype As String = a_item.Substring(a_item.LastIndexOf(".") + 1).ToLower
        Select Case filetype
            Case "mp4", "mpg", "divx", "wmv", "avi", "mov", "mpeg", "3gp", "mpa", "asf"
                CreateThumbNail(Application.StartupPath & "\film.jpg")

                list_size += tag.FileSize
            Case "mp3", "wav"
                CreateThumbNail(Application.StartupPath & "\music.jpg")
                list_size += tag.FileSize
            Case "jpg", "jpeg", "bmp", "gif", "tif", "ico", "wmf"
                CreateThumbNail(a_item)
                ' A picture counts as unit_size when that is positive,
                ' otherwise as its real file size. Films, music and other
                ' types always use the file size.
                If unit_size > 0 Then
                    list_size += unit_size
                Else
                    list_size += tag.FileSize
                End If
            Case Else
                CreateThumbNail(Application.StartupPath & "\question.jpg")
                list_size += tag.FileSize
        End Select

        ' The image index assumes CreateThumbNail has just appended exactly
        ' one image at the end of ImageList1.
        new_item = New ListViewItem(tag.FileName, ImageList1.Images.Count - 1)
        new_item.Tag = tag
    End Function

    'Appends one file to the list, unless its type is not supported
    Private Sub add_file(ByVal filename As String)
        ' Only supported files step the progress bar and refresh the size label. Rejected ones
        ' just raise unsupported_file_count, so the bar can stop short of its Maximum.
        If check_supported(filename.Substring(filename.LastIndexOf(".") + 1).ToLower) Then
            ListView1.Items.Add(new_item(filename))
            ProgressBar1.PerformStep()
            update_size()
        Else
            unsupported_file_count += 1
        End If
    End Sub

    'Adds the supported files of a folder, in name order
    Private Sub dropped_folder(ByVal folder As String)
        ' Only the folder's own files are read, not subfolders. They are sorted by full path with
        ' the default string comparison. Maximum counts every file, including those that add_file
        ' will refuse.
        Dim files() As String = IO.Directory.GetFiles(folder)
        Array.Sort(files)
        ProgressBar1.Maximum = files.Length
        For Each filename As String In files
            add_file(filename)
        Next
    End Sub

    'What follows files added to the list
    Private Sub list_filled()
        ' Timer1 ticks every 1000 ms, and its SynchronizingObject is the form, so its Elapsed
        ' handler runs on the UI thread. Save, Clear and export are enabled even when nothing was
        ' added, but the item buttons depend on the item count.
        Timer1.Enabled = True
        ProgressBar1.Value = 0
        btnSave.Enabled = True
        btnClear.Enabled = True
        btnTransferTo.Enabled = True
        mnuClear.Enabled = True
        mnuSave.Enabled = True
        mnuSaveAs.Enabled = True
        enable_action(ListView1.Items.Count > 0)
        update_size()
    End Sub

    Private Sub btnAddFiles_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddFiles.Click
        ' The filter is set again on each click, because mnuDPFfix_Click puts its own DPF-only
        ' filter on the same dialog.
        OpenFileDialog1.Filter = filterstring
        OpenFileDialog1.FileName = ""
        If OpenFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        ProgressBar1.Maximum = OpenFileDialog1.FileNames.Length
        ' The count is reset here so the warning covers only this batch.
        unsupported_file_count = 0
        For Each filename As String In OpenFileDialog1.FileNames
            ' .dpf files are passed to add_images_from_dpf whole and never reach check_supported.
            If filename.ToLower.EndsWith(".dpf") Then
                add_images_from_dpf(filename)
            Else
                add_file(filename)
            End If
        Next
        If unsupported_file_count > 0 Then
            MessageBox.Show("Sorry, " & unsupported_file_count.ToString & " file(s) of an unsupported type were not added.", "File type problem!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
        list_filled()
        lblCount.Text = ListView1.Items.Count
        ' The list is marked changed and tinted red even when every chosen file was refused.
        list_changed = True
        background("red")
    End Sub

    Private Sub btnFolderImport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFolderImport.Click
        If FolderBrowserDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        dropped_folder(FolderBrowserDialog1.SelectedPath)
        list_filled()
        lblCount.Text = ListView1.Items.Count
        list_changed = True
        background("red")
    End Sub

    '"*" for a bookmarked path, for save_file
    Private Function is_bookmark(ByVal filename As String) As String
        ' A linear, case-sensitive comparison with full paths. toggle_bookmark therefore costs
        ' items times bookmarks comparisons.
        For Each mark As String In bookmarks
            If mark = filename Then Return "*"
        Next
        Return ""
    End Function

    'Shows the bookmarked items in bold
    Private Sub toggle_bookmark()
        ' Each item gets a fresh font derived from ListView1.Font, so it keeps the current size
        ' and only changes weight.
        For Each item As ListViewItem In ListView1.Items
            Dim tag As TagItem = item.Tag
            If is_bookmark(tag.FolderName & tag.FileName) = "*" Then
                item.Font = New Font(ListView1.Font, FontStyle.Bold)
            Else
                item.Font = New Font(ListView1.Font, FontStyle.Regular)
            End If
        Next
    End Sub

    'Marks the selected items, or unmarks those already marked
    Private Sub btnAddBookmark_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddBookmark.Click, mnuAddBkmk.Click
        For Each item As ListViewItem In ListView1.SelectedItems
            Dim tag As TagItem = item.Tag
            ' FolderName ends with "\" (mnuClearDest_Click compares it with the destination plus
            ' "\"), so plain concatenation gives the full path.
            Dim filename As String = tag.FolderName & tag.FileName
            If is_bookmark(filename) = "" Then
                bookmarks.Add(filename)
            Else
                ' The Collection is 1-based. Walking down from Count lets Remove(i) run without
                ' shifting unvisited entries, and it removes every duplicate of the path.
                For i As Integer = bookmarks.Count To 1 Step -1
                    If bookmarks(i) = filename Then bookmarks.Remove(i)
                Next
            End If
        Next
        toggle_bookmark()
        list_changed = True
        background("red")
    End Sub

    'Selects the next bookmarked item after the selection, wrapping round
    Private Sub btnBookMarks_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBookMarks.Click
        ' start is -1 with no selection, so the search begins at item 0. With a selection, the
        ' selected item itself is tested last. For example, with 5 items and index 3 selected, it
        ' tests 4, 0, 1, 2, 3. An empty list skips the loop.
        Dim start As Integer = -1
        If ListView1.SelectedIndices.Count > 0 Then start = ListView1.SelectedIndices(0)
        For n As Integer = 1 To ListView1.Items.Count
            Dim item As ListViewItem = ListView1.Items((start + n) Mod ListView1.Items.Count)
            Dim tag As TagItem = item.Tag
            If is_bookmark(tag.FolderName & tag.FileName) = "*" Then
                ListView1.SelectedItems.Clear()
                item.Selected = True
                item.EnsureVisible()
                If large_on Then magnifier.show_file(tag.FolderName & tag.FileName)
                Exit For
            End If
        Next
        ' Focus goes back to the list so the new selection shows as active.
        ListView1.Focus()
    End Sub

    'Form11 lists what the deletion option covers and deletes it
    Private Sub clear_destination()
        ' mnuClearDest_Click fills strFolderName, foldernamelist and do_not_delete just before
        ' this call. Using disposes the modal form after it closes.
        Using frm As New Form11
            frm.ShowDialog()
        End Using
    End Sub

    Private Sub mnuClearDest_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuClearDest.Click
        ' The destination must exist as a folder. foldernamelist is rebuilt each time so nothing
        ' carries over from an earlier run.
        If Not IO.Directory.Exists(file_destination) Then
            MessageBox.Show("Please set the destination!", "Can't find the folder!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        strFolderName = file_destination
        foldernamelist = New Collection
        do_not_delete = False
        ' With delete_subfolder on, the list holds the destination itself first, then every folder
        ' below it at any depth.
        If delete_subfolder Then
            foldernamelist.Add(strFolderName)
            For Each subfolder As String In IO.Directory.GetDirectories(strFolderName, "*", SearchOption.AllDirectories)
                foldernamelist.Add(subfolder)
            Next
        End If
        For Each item As ListViewItem In ListView1.Items
            ' Only items sitting directly in the destination count. For example, with destination
            ' C:\pics, an item in "C:\pics\" sets the flag, while one in "C:\pics\old\" does not.
            If CType(item.Tag, TagItem).FolderName = strFolderName & "\" Then do_not_delete = True
        Next
        clear_destination()
    End Sub

    Private Sub mnuOpenDest_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuOpenDest.Click
        If file_destination = "" Then
            MessageBox.Show("No destination has been set. Use Destination | Options to set one.", "No destination")
        Else
            ' The path is quoted so a destination containing spaces reaches explorer as one
            ' argument.
            Process.Start("explorer.exe", """" & file_destination & """")
        End If
    End Sub

    'The main window at its designer place and size, the magnifier and the preview beside it
    Private Sub reset_layout()
        ' These are the designer's Location and ClientSize. The magnifier and preview are moved
        ' only when they are showing.
        Me.Location = New Point(20, 20)
        Me.ClientSize = New Size(404, 553)
        If large_on Then magnifier.first_place()
        If dpf_on Then dpf_preview.first_place()
    End Sub

    Private Sub mnuResetLayout_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuResetLayout.Click, btnResetView.Click
        reset_layout()
    End Sub

    Private Sub fire_up_fixer(ByVal filename As String)
        ' The fixer is modeless, and dpf_file is set before Show so it is available when the form
        ' opens.
        Dim frm As New frmDPFFixer
        frm.dpf_file = filename
        frm.Show()
    End Sub

    Private Sub mnuDPFfix_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuDPFfix.Click
        ' Only .dpf files are offered. btnAddFiles_Click puts filterstring back on its next use.
        OpenFileDialog1.Filter = "DPF files (*.dpf)|*.dpf"
        OpenFileDialog1.FileName = ""
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then fire_up_fixer(OpenFileDialog1.FileName)
    End Sub

    Private Sub btnRotate_left_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRotate_left.Click
        ' Rotate270 turns 90 degrees counter-clockwise, which shows as a left turn.
        rotate(RotateFlipType.Rotate270FlipNone)
    End Sub

    Private Sub btnRotate_right_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRotate_right.Click
        rotate(RotateFlipType.Rotate90FlipNone)
    End Sub

    'Turns the selected pictures into a "Rotated" copy beside each, or turns such a copy in place
    Private Sub rotate(ByVal turn As RotateFlipType)
        ' Only picture types are turned; other selected items are skipped without a message.
        For Each item As ListViewItem In ListView1.SelectedItems
            Dim tag As TagItem = item.Tag
            Dim dot As Integer = tag.FileName.LastIndexOf(".")
            Select Case tag.FileName.Substring(dot + 1).ToLower
                Case "jpg", "jpeg", "bmp", "gif", "tif", "ico", "wmf"
                    Dim target As String = tag.FolderName & tag.FileName
                    ' The first turn writes "name_Rotated.ext" beside the original and leaves the
                    ' original unchanged. For example, beach.jpg becomes beach_Rotated.jpg. Later
                    ' turns find "Rotated" (case-sensitive) in the name and overwrite that copy.
                    ' This works because picture_of has already loaded the bytes into memory.
                    If Not tag.FileName.Contains("Rotated") Then
                        target = tag.FolderName & tag.FileName.Substring(0, dot) & "_Rotated" & tag.FileName.Substring(dot)
                    End If
                    Dim img As Bitmap = picture_of(tag.FolderName & tag.FileName)
                    ' RawFormat is captured before RotateFlip so the saved file keeps the source's
                    ' format. FileMode.Create truncates any existing copy.
                    Dim format As Imaging.ImageFormat = img.RawFormat
                    img.RotateFlip(turn)
                    Using stream As New FileStream(target, FileMode.Create)
                        img.Save(stream, format)
                    End Using
                    img.Dispose()
                    item.Tag = New TagItem(target)
                    item.Text = CType(item.Tag, TagItem).FileName
                    ' A new thumbnail is appended and the item points at the last image; the old
                    ' thumbnail stays in ImageList1.
                    CreateThumbNail(target)
                    item.ImageIndex = ImageList1.Images.Count - 1
                    If large_on Then magnifier.show_file(target)
                    list_changed = True
                    background("red")
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Only the first selected item counts; "" means nothing is selected, which the context-menu
    ''' handlers test for.
    ''' </summary>
    Private Function selected_file() As String
        If ListView1.SelectedItems.Count = 0 Then Return ""
        Dim tag As TagItem = ListView1.SelectedItems(0).Tag
        Return tag.FolderName & tag.FileName
    End Function

    Private Sub mnuOpenForEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuOpenForEdit.Click
        ' The path is quoted so names with spaces reach Paint as one argument.
        If selected_file() <> "" Then Process.Start("mspaint.exe", """" & selected_file() & """")
    End Sub

    Private Sub mnuOpenWith_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuOpenWith.Click
        ' OpenAs_RunDLL in shell32 shows the Windows "Open with" chooser for the file.
        If selected_file() <> "" Then Process.Start("rundll32.exe", "shell32.dll,OpenAs_RunDLL """ & selected_file() & """")
    End Sub

    Private Sub mnuOpenForMove_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuOpenForMove.Click
        ' "/select," opens the containing folder in Explorer with the file highlighted.
        If selected_file() <> "" Then Process.Start("explorer.exe", "/select,""" & selected_file() & """")
    End Sub

    Private Sub mnuHelp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuHelp.Click
        ' The manual must sit in the startup folder. Explorer opens it with the default handler
        ' for .html.
        Process.Start("explorer.exe", """" & Application.StartupPath & "\manual.html""")
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuAbout.Click
        ' version is Application.ProductVersion, stored in frmMain_Load.
        MessageBox.Show("DPF Manager" & vbCrLf & "Version " & version, "About DPF Manager")
    End Sub

End Class
