Partial Class F_Graph
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(F_Graph))
        Me.CheckBch1U = New System.Windows.Forms.CheckBox()
        Me.CheckBch2U = New System.Windows.Forms.CheckBox()
        Me.CheckBch3U = New System.Windows.Forms.CheckBox()
        Me.CheckBch4U = New System.Windows.Forms.CheckBox()
        Me.CheckBch5U = New System.Windows.Forms.CheckBox()
        Me.CheckBch6U = New System.Windows.Forms.CheckBox()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ToolStripEx2 = New GRAPHi.ToolStripExtensions.ToolStripEx()
        Me.TsButAddFile = New System.Windows.Forms.ToolStripButton()
        Me.TsBtReload = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.TsBtLog = New System.Windows.Forms.ToolStripButton()
        Me.TsSepLog0 = New System.Windows.Forms.ToolStripSeparator()
        Me.TsBtCopy = New System.Windows.Forms.ToolStripButton()
        Me.TsBtClear = New System.Windows.Forms.ToolStripButton()
        Me.TsSepLog1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TsLbPath = New System.Windows.Forms.ToolStripLabel()
        Me.TsTbPathID = New System.Windows.Forms.ToolStripTextBox()
        Me.TsBtPathPlus = New System.Windows.Forms.ToolStripButton()
        Me.TsBtPathMinus = New System.Windows.Forms.ToolStripButton()
        Me.LvLog = New System.Windows.Forms.ListView()
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SourceBox = New System.Windows.Forms.ListBox()
        Me.CMsrc = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMsrcEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReloadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMsrcRename = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.RemoveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMsrcToAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.OpenWithExcelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowInFolderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ButAxCh1U = New System.Windows.Forms.Button()
        Me.ButCh1XU = New System.Windows.Forms.Button()
        Me.ButCh6XU = New System.Windows.Forms.Button()
        Me.BtCh6 = New System.Windows.Forms.Button()
        Me.ButAxCh5U = New System.Windows.Forms.Button()
        Me.BtCh5 = New System.Windows.Forms.Button()
        Me.ButAxCh3U = New System.Windows.Forms.Button()
        Me.ButCh4XU = New System.Windows.Forms.Button()
        Me.BtCh4 = New System.Windows.Forms.Button()
        Me.ButCh3XU = New System.Windows.Forms.Button()
        Me.ButAxCh2U = New System.Windows.Forms.Button()
        Me.BtCh1 = New System.Windows.Forms.Button()
        Me.BtCh3 = New System.Windows.Forms.Button()
        Me.ButAxCh6U = New System.Windows.Forms.Button()
        Me.PicBoxChCol = New System.Windows.Forms.PictureBox()
        Me.ButAxCh4U = New System.Windows.Forms.Button()
        Me.ButCh2XU = New System.Windows.Forms.Button()
        Me.ButCh5XU = New System.Windows.Forms.Button()
        Me.BtCh2 = New System.Windows.Forms.Button()
        Me.TimerFileLoad = New System.Windows.Forms.Timer(Me.components)
        Me.CMenuAxis = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMaxFit = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMaxSplitFit = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMaxEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMaxLock = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMaxSngXaxis = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMaxAddGuide = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMaxEditGuide = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMaxClrAllGuides = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.CopyToClipboardCTRLCToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveToCTRLSToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BGupdates = New System.ComponentModel.BackgroundWorker()
        Me.MsgTimer = New System.Windows.Forms.Timer(Me.components)
        Me.ToolStripEx1 = New GRAPHi.ToolStripExtensions.ToolStripEx()
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSplitButton2 = New System.Windows.Forms.ToolStripSplitButton()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripBtX = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripBtYL = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripBtYR = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.CheckForUpdatesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.QuitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TlStDrDnBtHelp = New System.Windows.Forms.ToolStripDropDownButton()
        Me.UserManualToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FunctionSourceHelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutGRAPHiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSepUpdate = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripBtUpdate = New System.Windows.Forms.ToolStripButton()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.ToolStripEx2.SuspendLayout()
        Me.CMsrc.SuspendLayout()
        CType(Me.PicBoxChCol, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CMenuAxis.SuspendLayout()
        Me.ToolStripEx1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CheckBch1U
        '
        Me.CheckBch1U.AutoSize = True
        Me.CheckBch1U.Location = New System.Drawing.Point(7, 9)
        Me.CheckBch1U.Name = "CheckBch1U"
        Me.CheckBch1U.Size = New System.Drawing.Size(15, 14)
        Me.CheckBch1U.TabIndex = 9
        Me.CheckBch1U.UseVisualStyleBackColor = True
        '
        'CheckBch2U
        '
        Me.CheckBch2U.AutoSize = True
        Me.CheckBch2U.Location = New System.Drawing.Point(7, 40)
        Me.CheckBch2U.Name = "CheckBch2U"
        Me.CheckBch2U.Size = New System.Drawing.Size(15, 14)
        Me.CheckBch2U.TabIndex = 9
        Me.CheckBch2U.UseVisualStyleBackColor = True
        '
        'CheckBch3U
        '
        Me.CheckBch3U.AutoSize = True
        Me.CheckBch3U.Location = New System.Drawing.Point(7, 71)
        Me.CheckBch3U.Name = "CheckBch3U"
        Me.CheckBch3U.Size = New System.Drawing.Size(15, 14)
        Me.CheckBch3U.TabIndex = 9
        Me.CheckBch3U.UseVisualStyleBackColor = True
        '
        'CheckBch4U
        '
        Me.CheckBch4U.AutoSize = True
        Me.CheckBch4U.Location = New System.Drawing.Point(7, 102)
        Me.CheckBch4U.Name = "CheckBch4U"
        Me.CheckBch4U.Size = New System.Drawing.Size(15, 14)
        Me.CheckBch4U.TabIndex = 9
        Me.CheckBch4U.UseVisualStyleBackColor = True
        '
        'CheckBch5U
        '
        Me.CheckBch5U.AutoSize = True
        Me.CheckBch5U.Location = New System.Drawing.Point(7, 133)
        Me.CheckBch5U.Name = "CheckBch5U"
        Me.CheckBch5U.Size = New System.Drawing.Size(15, 14)
        Me.CheckBch5U.TabIndex = 9
        Me.CheckBch5U.UseVisualStyleBackColor = True
        '
        'CheckBch6U
        '
        Me.CheckBch6U.AutoSize = True
        Me.CheckBch6U.Location = New System.Drawing.Point(7, 164)
        Me.CheckBch6U.Name = "CheckBch6U"
        Me.CheckBch6U.Size = New System.Drawing.Size(15, 14)
        Me.CheckBch6U.TabIndex = 9
        Me.CheckBch6U.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 28)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.PictureBox2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.PictureBox1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ButAxCh1U)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ButCh1XU)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ButCh6XU)
        Me.SplitContainer1.Panel2.Controls.Add(Me.BtCh6)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ButAxCh5U)
        Me.SplitContainer1.Panel2.Controls.Add(Me.CheckBch3U)
        Me.SplitContainer1.Panel2.Controls.Add(Me.CheckBch6U)
        Me.SplitContainer1.Panel2.Controls.Add(Me.BtCh5)
        Me.SplitContainer1.Panel2.Controls.Add(Me.CheckBch1U)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ButAxCh3U)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ButCh4XU)
        Me.SplitContainer1.Panel2.Controls.Add(Me.BtCh4)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ButCh3XU)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ButAxCh2U)
        Me.SplitContainer1.Panel2.Controls.Add(Me.BtCh1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.BtCh3)
        Me.SplitContainer1.Panel2.Controls.Add(Me.CheckBch5U)
        Me.SplitContainer1.Panel2.Controls.Add(Me.CheckBch4U)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ButAxCh6U)
        Me.SplitContainer1.Panel2.Controls.Add(Me.PicBoxChCol)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ButAxCh4U)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ButCh2XU)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ButCh5XU)
        Me.SplitContainer1.Panel2.Controls.Add(Me.BtCh2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.CheckBch2U)
        Me.SplitContainer1.Size = New System.Drawing.Size(1049, 494)
        Me.SplitContainer1.SplitterDistance = 754
        Me.SplitContainer1.TabIndex = 21
        '
        'PictureBox2
        '
        Me.PictureBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox2.Location = New System.Drawing.Point(-2, -2)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(754, 494)
        Me.PictureBox2.TabIndex = 1
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Cross
        Me.PictureBox1.Location = New System.Drawing.Point(-2, -2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(754, 494)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        Me.PictureBox1.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.ToolStripEx2)
        Me.Panel1.Controls.Add(Me.LvLog)
        Me.Panel1.Controls.Add(Me.SourceBox)
        Me.Panel1.Location = New System.Drawing.Point(0, 229)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(289, 263)
        Me.Panel1.TabIndex = 37
        '
        'ToolStripEx2
        '
        Me.ToolStripEx2.ClickThrough = False
        Me.ToolStripEx2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripEx2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TsButAddFile, Me.TsBtReload, Me.ToolStripSeparator8, Me.TsBtLog, Me.TsSepLog0, Me.TsBtCopy, Me.TsBtClear, Me.TsSepLog1, Me.TsLbPath, Me.TsTbPathID, Me.TsBtPathPlus, Me.TsBtPathMinus})
        Me.ToolStripEx2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripEx2.Name = "ToolStripEx2"
        Me.ToolStripEx2.Size = New System.Drawing.Size(289, 25)
        Me.ToolStripEx2.SuppressHighlighting = True
        Me.ToolStripEx2.TabIndex = 23
        Me.ToolStripEx2.Text = "ToolStripEx2"
        '
        'TsButAddFile
        '
        Me.TsButAddFile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsButAddFile.Image = My.Resources.Resources.plus_circle_icon
        Me.TsButAddFile.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsButAddFile.Name = "TsButAddFile"
        Me.TsButAddFile.Size = New System.Drawing.Size(23, 22)
        Me.TsButAddFile.Text = "Add File"
        Me.TsButAddFile.ToolTipText = "Add File (Ctrl+A)"
        '
        'TsBtReload
        '
        Me.TsBtReload.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsBtReload.Image = My.Resources.Resources.Refresh_icon
        Me.TsBtReload.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsBtReload.Name = "TsBtReload"
        Me.TsBtReload.Size = New System.Drawing.Size(23, 22)
        Me.TsBtReload.Text = "Reload All Files"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 25)
        '
        'TsBtLog
        '
        Me.TsBtLog.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsBtLog.Image = My.Resources.Resources.edit_path_icon_mod
        Me.TsBtLog.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsBtLog.Name = "TsBtLog"
        Me.TsBtLog.Size = New System.Drawing.Size(23, 22)
        Me.TsBtLog.Text = "Log Picked Coordinates"
        '
        'TsSepLog0
        '
        Me.TsSepLog0.Name = "TsSepLog0"
        Me.TsSepLog0.Size = New System.Drawing.Size(6, 25)
        Me.TsSepLog0.Visible = False
        '
        'TsBtCopy
        '
        Me.TsBtCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsBtCopy.Image = My.Resources.Resources.page_copy_icon
        Me.TsBtCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsBtCopy.Name = "TsBtCopy"
        Me.TsBtCopy.Size = New System.Drawing.Size(23, 22)
        Me.TsBtCopy.Text = "Copy Selected Entries"
        Me.TsBtCopy.Visible = False
        '
        'TsBtClear
        '
        Me.TsBtClear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsBtClear.Image = My.Resources.Resources.page_delete
        Me.TsBtClear.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsBtClear.Name = "TsBtClear"
        Me.TsBtClear.Size = New System.Drawing.Size(23, 22)
        Me.TsBtClear.Text = "Delete Selected Entries"
        Me.TsBtClear.Visible = False
        '
        'TsSepLog1
        '
        Me.TsSepLog1.Name = "TsSepLog1"
        Me.TsSepLog1.Size = New System.Drawing.Size(6, 25)
        Me.TsSepLog1.Visible = False
        '
        'TsLbPath
        '
        Me.TsLbPath.Name = "TsLbPath"
        Me.TsLbPath.Size = New System.Drawing.Size(34, 22)
        Me.TsLbPath.Text = "Path:"
        Me.TsLbPath.Visible = False
        '
        'TsTbPathID
        '
        Me.TsTbPathID.Name = "TsTbPathID"
        Me.TsTbPathID.ReadOnly = True
        Me.TsTbPathID.Size = New System.Drawing.Size(20, 25)
        Me.TsTbPathID.ToolTipText = "Path ID"
        Me.TsTbPathID.Visible = False
        '
        'TsBtPathPlus
        '
        Me.TsBtPathPlus.AutoSize = False
        Me.TsBtPathPlus.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsBtPathPlus.Image = My.Resources.Resources.Actions_arrow_up_icon_mod
        Me.TsBtPathPlus.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsBtPathPlus.Name = "TsBtPathPlus"
        Me.TsBtPathPlus.Size = New System.Drawing.Size(18, 22)
        Me.TsBtPathPlus.Text = "Increase Path ID (Right Click)"
        Me.TsBtPathPlus.Visible = False
        '
        'TsBtPathMinus
        '
        Me.TsBtPathMinus.AutoSize = False
        Me.TsBtPathMinus.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsBtPathMinus.Image = My.Resources.Resources.Actions_arrow_down_icon_mod
        Me.TsBtPathMinus.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsBtPathMinus.Name = "TsBtPathMinus"
        Me.TsBtPathMinus.Size = New System.Drawing.Size(18, 22)
        Me.TsBtPathMinus.Text = "Decrease Path ID"
        Me.TsBtPathMinus.Visible = False
        '
        'LvLog
        '
        Me.LvLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LvLog.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader7})
        Me.LvLog.FullRowSelect = True
        Me.LvLog.GridLines = True
        Me.LvLog.HideSelection = False
        Me.LvLog.Location = New System.Drawing.Point(3, 28)
        Me.LvLog.Name = "LvLog"
        Me.LvLog.Size = New System.Drawing.Size(283, 230)
        Me.LvLog.TabIndex = 3
        Me.LvLog.UseCompatibleStateImageBehavior = False
        Me.LvLog.View = System.Windows.Forms.View.Details
        Me.LvLog.Visible = False
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Path"
        Me.ColumnHeader4.Width = 38
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "X"
        Me.ColumnHeader5.Width = 81
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Y left"
        Me.ColumnHeader6.Width = 79
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Y right"
        Me.ColumnHeader7.Width = 73
        '
        'SourceBox
        '
        Me.SourceBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SourceBox.ContextMenuStrip = Me.CMsrc
        Me.SourceBox.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SourceBox.FormattingEnabled = True
        Me.SourceBox.IntegralHeight = False
        Me.SourceBox.ItemHeight = 14
        Me.SourceBox.Location = New System.Drawing.Point(3, 28)
        Me.SourceBox.Name = "SourceBox"
        Me.SourceBox.Size = New System.Drawing.Size(283, 230)
        Me.SourceBox.TabIndex = 22
        '
        'CMsrc
        '
        Me.CMsrc.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMsrcEdit, Me.ReloadToolStripMenuItem, Me.CMsrcRename, Me.ToolStripSeparator3, Me.RemoveToolStripMenuItem, Me.ToolStripSeparator10, Me.CMsrcToAll, Me.ToolStripSeparator5, Me.OpenWithExcelToolStripMenuItem, Me.ShowInFolderToolStripMenuItem})
        Me.CMsrc.Name = "CMsrc"
        Me.CMsrc.Size = New System.Drawing.Size(159, 198)
        '
        'CMsrcEdit
        '
        Me.CMsrcEdit.Name = "CMsrcEdit"
        Me.CMsrcEdit.Size = New System.Drawing.Size(158, 22)
        Me.CMsrcEdit.Text = "Edit Source..."
        '
        'ReloadToolStripMenuItem
        '
        Me.ReloadToolStripMenuItem.Name = "ReloadToolStripMenuItem"
        Me.ReloadToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
        Me.ReloadToolStripMenuItem.Text = "Reload"
        '
        'CMsrcRename
        '
        Me.CMsrcRename.Name = "CMsrcRename"
        Me.CMsrcRename.Size = New System.Drawing.Size(158, 22)
        Me.CMsrcRename.Text = "Rename..."
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(155, 6)
        '
        'RemoveToolStripMenuItem
        '
        Me.RemoveToolStripMenuItem.Name = "RemoveToolStripMenuItem"
        Me.RemoveToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
        Me.RemoveToolStripMenuItem.Text = "Remove Source"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(155, 6)
        '
        'CMsrcToAll
        '
        Me.CMsrcToAll.Name = "CMsrcToAll"
        Me.CMsrcToAll.Size = New System.Drawing.Size(158, 22)
        Me.CMsrcToAll.Text = "To All Channels"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(155, 6)
        '
        'OpenWithExcelToolStripMenuItem
        '
        Me.OpenWithExcelToolStripMenuItem.Name = "OpenWithExcelToolStripMenuItem"
        Me.OpenWithExcelToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
        Me.OpenWithExcelToolStripMenuItem.Text = "Open with Excel"
        '
        'ShowInFolderToolStripMenuItem
        '
        Me.ShowInFolderToolStripMenuItem.Name = "ShowInFolderToolStripMenuItem"
        Me.ShowInFolderToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
        Me.ShowInFolderToolStripMenuItem.Text = "Show in Folder"
        '
        'ButAxCh1U
        '
        Me.ButAxCh1U.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButAxCh1U.Location = New System.Drawing.Point(260, 3)
        Me.ButAxCh1U.Name = "ButAxCh1U"
        Me.ButAxCh1U.Size = New System.Drawing.Size(22, 25)
        Me.ButAxCh1U.TabIndex = 21
        Me.ButAxCh1U.Text = "L"
        Me.ButAxCh1U.UseVisualStyleBackColor = True
        '
        'ButCh1XU
        '
        Me.ButCh1XU.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButCh1XU.Location = New System.Drawing.Point(232, 3)
        Me.ButCh1XU.Name = "ButCh1XU"
        Me.ButCh1XU.Size = New System.Drawing.Size(22, 25)
        Me.ButCh1XU.TabIndex = 20
        Me.ButCh1XU.Text = ">"
        Me.ButCh1XU.UseVisualStyleBackColor = True
        '
        'ButCh6XU
        '
        Me.ButCh6XU.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButCh6XU.Location = New System.Drawing.Point(232, 158)
        Me.ButCh6XU.Name = "ButCh6XU"
        Me.ButCh6XU.Size = New System.Drawing.Size(22, 25)
        Me.ButCh6XU.TabIndex = 20
        Me.ButCh6XU.Text = ">"
        Me.ButCh6XU.UseVisualStyleBackColor = True
        '
        'BtCh6
        '
        Me.BtCh6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtCh6.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtCh6.Location = New System.Drawing.Point(46, 158)
        Me.BtCh6.Name = "BtCh6"
        Me.BtCh6.Size = New System.Drawing.Size(180, 25)
        Me.BtCh6.TabIndex = 31
        Me.BtCh6.Text = "Channel 6"
        Me.BtCh6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtCh6.UseVisualStyleBackColor = True
        '
        'ButAxCh5U
        '
        Me.ButAxCh5U.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButAxCh5U.Location = New System.Drawing.Point(260, 127)
        Me.ButAxCh5U.Name = "ButAxCh5U"
        Me.ButAxCh5U.Size = New System.Drawing.Size(22, 25)
        Me.ButAxCh5U.TabIndex = 21
        Me.ButAxCh5U.Text = "L"
        Me.ButAxCh5U.UseVisualStyleBackColor = True
        '
        'BtCh5
        '
        Me.BtCh5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtCh5.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtCh5.Location = New System.Drawing.Point(46, 127)
        Me.BtCh5.Name = "BtCh5"
        Me.BtCh5.Size = New System.Drawing.Size(180, 25)
        Me.BtCh5.TabIndex = 35
        Me.BtCh5.Text = "Channel 5"
        Me.BtCh5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtCh5.UseVisualStyleBackColor = True
        '
        'ButAxCh3U
        '
        Me.ButAxCh3U.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButAxCh3U.Location = New System.Drawing.Point(260, 65)
        Me.ButAxCh3U.Name = "ButAxCh3U"
        Me.ButAxCh3U.Size = New System.Drawing.Size(22, 25)
        Me.ButAxCh3U.TabIndex = 21
        Me.ButAxCh3U.Text = "L"
        Me.ButAxCh3U.UseVisualStyleBackColor = True
        '
        'ButCh4XU
        '
        Me.ButCh4XU.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButCh4XU.Location = New System.Drawing.Point(232, 96)
        Me.ButCh4XU.Name = "ButCh4XU"
        Me.ButCh4XU.Size = New System.Drawing.Size(22, 25)
        Me.ButCh4XU.TabIndex = 20
        Me.ButCh4XU.Text = ">"
        Me.ButCh4XU.UseVisualStyleBackColor = True
        '
        'BtCh4
        '
        Me.BtCh4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtCh4.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtCh4.Location = New System.Drawing.Point(46, 96)
        Me.BtCh4.Name = "BtCh4"
        Me.BtCh4.Size = New System.Drawing.Size(180, 25)
        Me.BtCh4.TabIndex = 34
        Me.BtCh4.Text = "Channel 4"
        Me.BtCh4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtCh4.UseVisualStyleBackColor = True
        '
        'ButCh3XU
        '
        Me.ButCh3XU.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButCh3XU.Location = New System.Drawing.Point(232, 65)
        Me.ButCh3XU.Name = "ButCh3XU"
        Me.ButCh3XU.Size = New System.Drawing.Size(22, 25)
        Me.ButCh3XU.TabIndex = 20
        Me.ButCh3XU.Text = ">"
        Me.ButCh3XU.UseVisualStyleBackColor = True
        '
        'ButAxCh2U
        '
        Me.ButAxCh2U.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButAxCh2U.Location = New System.Drawing.Point(260, 34)
        Me.ButAxCh2U.Name = "ButAxCh2U"
        Me.ButAxCh2U.Size = New System.Drawing.Size(22, 25)
        Me.ButAxCh2U.TabIndex = 21
        Me.ButAxCh2U.Text = "L"
        Me.ButAxCh2U.UseVisualStyleBackColor = True
        '
        'BtCh1
        '
        Me.BtCh1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtCh1.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtCh1.Location = New System.Drawing.Point(46, 3)
        Me.BtCh1.Name = "BtCh1"
        Me.BtCh1.Size = New System.Drawing.Size(180, 25)
        Me.BtCh1.TabIndex = 30
        Me.BtCh1.Text = "Channel 1"
        Me.BtCh1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtCh1.UseVisualStyleBackColor = True
        '
        'BtCh3
        '
        Me.BtCh3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtCh3.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtCh3.Location = New System.Drawing.Point(46, 65)
        Me.BtCh3.Name = "BtCh3"
        Me.BtCh3.Size = New System.Drawing.Size(180, 25)
        Me.BtCh3.TabIndex = 33
        Me.BtCh3.Text = "Channel 3"
        Me.BtCh3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtCh3.UseVisualStyleBackColor = True
        '
        'ButAxCh6U
        '
        Me.ButAxCh6U.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButAxCh6U.Location = New System.Drawing.Point(260, 158)
        Me.ButAxCh6U.Name = "ButAxCh6U"
        Me.ButAxCh6U.Size = New System.Drawing.Size(22, 25)
        Me.ButAxCh6U.TabIndex = 21
        Me.ButAxCh6U.Text = "L"
        Me.ButAxCh6U.UseVisualStyleBackColor = True
        '
        'PicBoxChCol
        '
        Me.PicBoxChCol.Location = New System.Drawing.Point(28, 3)
        Me.PicBoxChCol.Name = "PicBoxChCol"
        Me.PicBoxChCol.Size = New System.Drawing.Size(12, 180)
        Me.PicBoxChCol.TabIndex = 23
        Me.PicBoxChCol.TabStop = False
        '
        'ButAxCh4U
        '
        Me.ButAxCh4U.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButAxCh4U.Location = New System.Drawing.Point(260, 96)
        Me.ButAxCh4U.Name = "ButAxCh4U"
        Me.ButAxCh4U.Size = New System.Drawing.Size(22, 25)
        Me.ButAxCh4U.TabIndex = 21
        Me.ButAxCh4U.Text = "L"
        Me.ButAxCh4U.UseVisualStyleBackColor = True
        '
        'ButCh2XU
        '
        Me.ButCh2XU.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButCh2XU.Location = New System.Drawing.Point(232, 34)
        Me.ButCh2XU.Name = "ButCh2XU"
        Me.ButCh2XU.Size = New System.Drawing.Size(22, 25)
        Me.ButCh2XU.TabIndex = 20
        Me.ButCh2XU.Text = ">"
        Me.ButCh2XU.UseVisualStyleBackColor = True
        '
        'ButCh5XU
        '
        Me.ButCh5XU.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButCh5XU.Location = New System.Drawing.Point(232, 127)
        Me.ButCh5XU.Name = "ButCh5XU"
        Me.ButCh5XU.Size = New System.Drawing.Size(22, 25)
        Me.ButCh5XU.TabIndex = 20
        Me.ButCh5XU.Text = ">"
        Me.ButCh5XU.UseVisualStyleBackColor = True
        '
        'BtCh2
        '
        Me.BtCh2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtCh2.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtCh2.Location = New System.Drawing.Point(46, 34)
        Me.BtCh2.Name = "BtCh2"
        Me.BtCh2.Size = New System.Drawing.Size(180, 25)
        Me.BtCh2.TabIndex = 32
        Me.BtCh2.Text = "Channel 2"
        Me.BtCh2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtCh2.UseVisualStyleBackColor = True
        '
        'CMenuAxis
        '
        Me.CMenuAxis.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMaxFit, Me.CMaxSplitFit, Me.ToolStripSeparator2, Me.CMaxEdit, Me.CMaxLock, Me.ToolStripSeparator1, Me.CMaxSngXaxis, Me.ToolStripSeparator6, Me.CMaxAddGuide, Me.CMaxEditGuide, Me.CMaxClrAllGuides, Me.ToolStripSeparator4, Me.CopyToClipboardCTRLCToolStripMenuItem1, Me.SaveToCTRLSToolStripMenuItem})
        Me.CMenuAxis.Name = "CMenuAxis"
        Me.CMenuAxis.Size = New System.Drawing.Size(247, 248)
        '
        'CMaxFit
        '
        Me.CMaxFit.Name = "CMaxFit"
        Me.CMaxFit.Size = New System.Drawing.Size(246, 22)
        Me.CMaxFit.Text = "Fit                             CTRL + Click"
        '
        'CMaxSplitFit
        '
        Me.CMaxSplitFit.Name = "CMaxSplitFit"
        Me.CMaxSplitFit.Size = New System.Drawing.Size(246, 22)
        Me.CMaxSplitFit.Text = "Split-Fit                    SHIFT + Click"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(243, 6)
        '
        'CMaxEdit
        '
        Me.CMaxEdit.Name = "CMaxEdit"
        Me.CMaxEdit.Size = New System.Drawing.Size(246, 22)
        Me.CMaxEdit.Text = "Edit Axis...                DoubleClick"
        '
        'CMaxLock
        '
        Me.CMaxLock.CheckOnClick = True
        Me.CMaxLock.Name = "CMaxLock"
        Me.CMaxLock.Size = New System.Drawing.Size(246, 22)
        Me.CMaxLock.Text = "Lock Axis"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(243, 6)
        '
        'CMaxSngXaxis
        '
        Me.CMaxSngXaxis.CheckOnClick = True
        Me.CMaxSngXaxis.Name = "CMaxSngXaxis"
        Me.CMaxSngXaxis.Size = New System.Drawing.Size(246, 22)
        Me.CMaxSngXaxis.Text = "Single X Axis"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(243, 6)
        '
        'CMaxAddGuide
        '
        Me.CMaxAddGuide.Name = "CMaxAddGuide"
        Me.CMaxAddGuide.Size = New System.Drawing.Size(246, 22)
        Me.CMaxAddGuide.Text = "Add Guide...            MMB"
        '
        'CMaxEditGuide
        '
        Me.CMaxEditGuide.Name = "CMaxEditGuide"
        Me.CMaxEditGuide.Size = New System.Drawing.Size(246, 22)
        Me.CMaxEditGuide.Text = "Edit Guide...             DoubleClick"
        '
        'CMaxClrAllGuides
        '
        Me.CMaxClrAllGuides.Name = "CMaxClrAllGuides"
        Me.CMaxClrAllGuides.Size = New System.Drawing.Size(246, 22)
        Me.CMaxClrAllGuides.Text = "Delete All Guides"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(243, 6)
        '
        'CopyToClipboardCTRLCToolStripMenuItem1
        '
        Me.CopyToClipboardCTRLCToolStripMenuItem1.Name = "CopyToClipboardCTRLCToolStripMenuItem1"
        Me.CopyToClipboardCTRLCToolStripMenuItem1.Size = New System.Drawing.Size(246, 22)
        Me.CopyToClipboardCTRLCToolStripMenuItem1.Text = "Copy Graph             CTRL + C"
        '
        'SaveToCTRLSToolStripMenuItem
        '
        Me.SaveToCTRLSToolStripMenuItem.Name = "SaveToCTRLSToolStripMenuItem"
        Me.SaveToCTRLSToolStripMenuItem.Size = New System.Drawing.Size(246, 22)
        Me.SaveToCTRLSToolStripMenuItem.Text = "Save Graph To...      CTRL + S"
        '
        'ToolStripEx1
        '
        Me.ToolStripEx1.ClickThrough = False
        Me.ToolStripEx1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripEx1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton5, Me.ToolStripButton4, Me.ToolStripSeparator7, Me.ToolStripButton2, Me.ToolStripSplitButton2, Me.ToolStripSeparator11, Me.ToolStripBtX, Me.ToolStripBtYL, Me.ToolStripBtYR, Me.ToolStripSeparator12, Me.ToolStripButton1, Me.ToolStripDropDownButton1, Me.TlStDrDnBtHelp, Me.ToolStripSepUpdate, Me.ToolStripBtUpdate})
        Me.ToolStripEx1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripEx1.Name = "ToolStripEx1"
        Me.ToolStripEx1.Size = New System.Drawing.Size(1049, 25)
        Me.ToolStripEx1.SuppressHighlighting = True
        Me.ToolStripEx1.TabIndex = 32
        Me.ToolStripEx1.Text = "ToolStripEx1"
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton5.Image = My.Resources.Resources.application_add_icon
        Me.ToolStripButton5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton5.Name = "ToolStripButton5"
        Me.ToolStripButton5.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton5.Text = "New Window"
        Me.ToolStripButton5.ToolTipText = "New Window (Ctrl+N)"
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton4.Image = My.Resources.Resources.application_tile_vertical_icon
        Me.ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton4.Text = "Align Windows"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton2.Image = My.Resources.Resources.Open_icon
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton2.Text = "Open Session..."
        Me.ToolStripButton2.ToolTipText = "Open Session... (Ctrl+O)"
        '
        'ToolStripSplitButton2
        '
        Me.ToolStripSplitButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripSplitButton2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.ToolStripMenuItem2})
        Me.ToolStripSplitButton2.Image = My.Resources.Resources.Actions_document_save_icon
        Me.ToolStripSplitButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripSplitButton2.Name = "ToolStripSplitButton2"
        Me.ToolStripSplitButton2.Size = New System.Drawing.Size(32, 22)
        Me.ToolStripSplitButton2.Text = "Save Session"
        Me.ToolStripSplitButton2.ToolTipText = "Save Session (Ctrl+S)"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Image = My.Resources.Resources.Actions_document_save_as_icon
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(143, 22)
        Me.ToolStripMenuItem1.Text = "Save As..."
        Me.ToolStripMenuItem1.ToolTipText = "Save As..."
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Image = My.Resources.Resources.Actions_document_save_close_icon_22
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(143, 22)
        Me.ToolStripMenuItem2.Text = "Save && Close"
        Me.ToolStripMenuItem2.ToolTipText = "Save & Close"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripBtX
        '
        Me.ToolStripBtX.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripBtX.Image = My.Resources.Resources.XsyncOFF
        Me.ToolStripBtX.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripBtX.Name = "ToolStripBtX"
        Me.ToolStripBtX.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripBtX.Text = "Sync X axis"
        '
        'ToolStripBtYL
        '
        Me.ToolStripBtYL.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripBtYL.Image = My.Resources.Resources.YLsyncOFF
        Me.ToolStripBtYL.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripBtYL.Name = "ToolStripBtYL"
        Me.ToolStripBtYL.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripBtYL.Text = "Sync left Y axis"
        '
        'ToolStripBtYR
        '
        Me.ToolStripBtYR.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripBtYR.Image = My.Resources.Resources.YRsyncOFF
        Me.ToolStripBtYR.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripBtYR.Name = "ToolStripBtYR"
        Me.ToolStripBtYR.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripBtYR.Text = "Sync right Y axis"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Image = My.Resources.Resources.Sidebar
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton1.Text = "Show/Hide Sidebar"
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CheckForUpdatesToolStripMenuItem, Me.SettingsToolStripMenuItem, Me.ToolStripSeparator9, Me.QuitToolStripMenuItem})
        Me.ToolStripDropDownButton1.Image = My.Resources.Resources.Misc_Tools_icon
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(29, 22)
        Me.ToolStripDropDownButton1.Text = "Tools"
        '
        'CheckForUpdatesToolStripMenuItem
        '
        Me.CheckForUpdatesToolStripMenuItem.Image = My.Resources.Resources.exclamation_red_icon
        Me.CheckForUpdatesToolStripMenuItem.Name = "CheckForUpdatesToolStripMenuItem"
        Me.CheckForUpdatesToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.CheckForUpdatesToolStripMenuItem.Text = "Check for Updates"
        Me.CheckForUpdatesToolStripMenuItem.ToolTipText = "Check for Updates"
        '
        'SettingsToolStripMenuItem
        '
        Me.SettingsToolStripMenuItem.Name = "SettingsToolStripMenuItem"
        Me.SettingsToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.SettingsToolStripMenuItem.Text = "Settings"
        Me.SettingsToolStripMenuItem.ToolTipText = "Open Settings Dialog"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(184, 6)
        '
        'QuitToolStripMenuItem
        '
        Me.QuitToolStripMenuItem.Name = "QuitToolStripMenuItem"
        Me.QuitToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.QuitToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.QuitToolStripMenuItem.Text = "Quit GRAPHi"
        Me.QuitToolStripMenuItem.ToolTipText = "Close All GRAPHi Windows (Ctrl+Q)"
        '
        'TlStDrDnBtHelp
        '
        Me.TlStDrDnBtHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TlStDrDnBtHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UserManualToolStripMenuItem, Me.FunctionSourceHelpToolStripMenuItem, Me.AboutGRAPHiToolStripMenuItem})
        Me.TlStDrDnBtHelp.Image = My.Resources.Resources.Help_icon
        Me.TlStDrDnBtHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TlStDrDnBtHelp.Name = "TlStDrDnBtHelp"
        Me.TlStDrDnBtHelp.Size = New System.Drawing.Size(29, 22)
        Me.TlStDrDnBtHelp.Text = "Help"
        '
        'UserManualToolStripMenuItem
        '
        Me.UserManualToolStripMenuItem.Name = "UserManualToolStripMenuItem"
        Me.UserManualToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.UserManualToolStripMenuItem.Text = "User Manual"
        '
        'FunctionSourceHelpToolStripMenuItem
        '
        Me.FunctionSourceHelpToolStripMenuItem.Name = "FunctionSourceHelpToolStripMenuItem"
        Me.FunctionSourceHelpToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.FunctionSourceHelpToolStripMenuItem.Text = "Functions Help"
        '
        'AboutGRAPHiToolStripMenuItem
        '
        Me.AboutGRAPHiToolStripMenuItem.Name = "AboutGRAPHiToolStripMenuItem"
        Me.AboutGRAPHiToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.AboutGRAPHiToolStripMenuItem.Text = "About GRAPHi"
        '
        'ToolStripSepUpdate
        '
        Me.ToolStripSepUpdate.Name = "ToolStripSepUpdate"
        Me.ToolStripSepUpdate.Size = New System.Drawing.Size(6, 25)
        Me.ToolStripSepUpdate.Visible = False
        '
        'ToolStripBtUpdate
        '
        Me.ToolStripBtUpdate.Image = My.Resources.Resources.exclamation_red_icon_ani
        Me.ToolStripBtUpdate.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripBtUpdate.Name = "ToolStripBtUpdate"
        Me.ToolStripBtUpdate.Size = New System.Drawing.Size(114, 22)
        Me.ToolStripBtUpdate.Text = "Update available"
        Me.ToolStripBtUpdate.ToolTipText = "New Update available!"
        Me.ToolStripBtUpdate.Visible = False
        '
        'F_Graph
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1049, 521)
        Me.Controls.Add(Me.ToolStripEx1)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(454, 300)
        Me.Name = "F_Graph"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "F07_Graph"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ToolStripEx2.ResumeLayout(False)
        Me.ToolStripEx2.PerformLayout()
        Me.CMsrc.ResumeLayout(False)
        CType(Me.PicBoxChCol, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CMenuAxis.ResumeLayout(False)
        Me.ToolStripEx1.ResumeLayout(False)
        Me.ToolStripEx1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
