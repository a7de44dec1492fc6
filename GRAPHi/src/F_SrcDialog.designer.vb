<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_SrcDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.TBrowFirst = New System.Windows.Forms.TextBox()
        Me.TBcol = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TBrowLast = New System.Windows.Forms.TextBox()
        Me.ComboBSepp = New System.Windows.Forms.ComboBox()
        Me.CBunits = New System.Windows.Forms.CheckBox()
        Me.CBheader = New System.Windows.Forms.CheckBox()
        Me.ButAtConf = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TBrowUnits = New System.Windows.Forms.TextBox()
        Me.TBrowHead = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ButBrowse = New System.Windows.Forms.Button()
        Me.TBfile = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ChboxReadToEnd = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.StatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ComboSID = New System.Windows.Forms.ComboBox()
        Me.CbSheets = New System.Windows.Forms.ComboBox()
        Me.ButSheetSearch = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TbName = New System.Windows.Forms.TextBox()
        Me.RtbPrev = New System.Windows.Forms.RichTextBox()
        Me.ButPrev = New System.Windows.Forms.Button()
        Me.TbPrevLines = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.CmenPrev = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.HeaderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UnitsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FirstLineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LastLineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.CmenPrev.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(644, 325)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 20
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.TabStop = False
        Me.OK_Button.Text = "Load"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.TabStop = False
        Me.Cancel_Button.Text = "Cancel"
        '
        'TBrowFirst
        '
        Me.TBrowFirst.Location = New System.Drawing.Point(203, 22)
        Me.TBrowFirst.Name = "TBrowFirst"
        Me.TBrowFirst.Size = New System.Drawing.Size(52, 20)
        Me.TBrowFirst.TabIndex = 15
        '
        'TBcol
        '
        Me.TBcol.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TBcol.Location = New System.Drawing.Point(259, 274)
        Me.TBcol.Name = "TBcol"
        Me.TBcol.Size = New System.Drawing.Size(90, 20)
        Me.TBcol.TabIndex = 20
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(148, 26)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(49, 13)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "First Line"
        '
        'Label9
        '
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(154, 277)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(99, 13)
        Me.Label9.TabIndex = 8
        Me.Label9.Text = "Number of Columns"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(147, 51)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(50, 13)
        Me.Label11.TabIndex = 4
        Me.Label11.Text = "Last Line"
        '
        'TBrowLast
        '
        Me.TBrowLast.Location = New System.Drawing.Point(203, 48)
        Me.TBrowLast.Name = "TBrowLast"
        Me.TBrowLast.Size = New System.Drawing.Size(52, 20)
        Me.TBrowLast.TabIndex = 20
        '
        'ComboBSepp
        '
        Me.ComboBSepp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBSepp.FormattingEnabled = True
        Me.ComboBSepp.Items.AddRange(New Object() {"Comma", "Semicolon", "Tab", "Space"})
        Me.ComboBSepp.Location = New System.Drawing.Point(280, 39)
        Me.ComboBSepp.Name = "ComboBSepp"
        Me.ComboBSepp.Size = New System.Drawing.Size(92, 21)
        Me.ComboBSepp.TabIndex = 10
        Me.ComboBSepp.TabStop = False
        '
        'CBunits
        '
        Me.CBunits.AutoSize = True
        Me.CBunits.Checked = True
        Me.CBunits.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CBunits.Location = New System.Drawing.Point(112, 51)
        Me.CBunits.Name = "CBunits"
        Me.CBunits.Size = New System.Drawing.Size(15, 14)
        Me.CBunits.TabIndex = 11
        Me.CBunits.TabStop = False
        Me.CBunits.UseVisualStyleBackColor = True
        '
        'CBheader
        '
        Me.CBheader.AutoSize = True
        Me.CBheader.Checked = True
        Me.CBheader.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CBheader.Location = New System.Drawing.Point(112, 25)
        Me.CBheader.Name = "CBheader"
        Me.CBheader.Size = New System.Drawing.Size(15, 14)
        Me.CBheader.TabIndex = 6
        Me.CBheader.TabStop = False
        Me.CBheader.UseVisualStyleBackColor = True
        '
        'ButAtConf
        '
        Me.ButAtConf.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButAtConf.Location = New System.Drawing.Point(3, 264)
        Me.ButAtConf.Name = "ButAtConf"
        Me.ButAtConf.Size = New System.Drawing.Size(145, 40)
        Me.ButAtConf.TabIndex = 25
        Me.ButAtConf.TabStop = False
        Me.ButAtConf.Text = "Auto Config"
        Me.ButAtConf.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(202, 42)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(72, 13)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "List Separator"
        '
        'TBrowUnits
        '
        Me.TBrowUnits.Location = New System.Drawing.Point(54, 48)
        Me.TBrowUnits.Name = "TBrowUnits"
        Me.TBrowUnits.Size = New System.Drawing.Size(52, 20)
        Me.TBrowUnits.TabIndex = 10
        '
        'TBrowHead
        '
        Me.TBrowHead.Location = New System.Drawing.Point(54, 22)
        Me.TBrowHead.Name = "TBrowHead"
        Me.TBrowHead.Size = New System.Drawing.Size(52, 20)
        Me.TBrowHead.TabIndex = 5
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(17, 51)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(31, 13)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "Units"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 25)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(42, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Header"
        '
        'ButBrowse
        '
        Me.ButBrowse.Location = New System.Drawing.Point(344, 86)
        Me.ButBrowse.Name = "ButBrowse"
        Me.ButBrowse.Size = New System.Drawing.Size(28, 21)
        Me.ButBrowse.TabIndex = 16
        Me.ButBrowse.TabStop = False
        Me.ButBrowse.Text = "..."
        Me.ButBrowse.UseVisualStyleBackColor = True
        '
        'TBfile
        '
        Me.TBfile.Location = New System.Drawing.Point(3, 86)
        Me.TBfile.Name = "TBfile"
        Me.TBfile.Size = New System.Drawing.Size(335, 20)
        Me.TBfile.TabIndex = 15
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.ChboxReadToEnd)
        Me.GroupBox1.Controls.Add(Me.TBrowHead)
        Me.GroupBox1.Controls.Add(Me.TBrowFirst)
        Me.GroupBox1.Controls.Add(Me.TBrowUnits)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.TBrowLast)
        Me.GroupBox1.Controls.Add(Me.CBheader)
        Me.GroupBox1.Controls.Add(Me.CBunits)
        Me.GroupBox1.Location = New System.Drawing.Point(2, 175)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(370, 83)
        Me.GroupBox1.TabIndex = 18
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Rows"
        '
        'ChboxReadToEnd
        '
        Me.ChboxReadToEnd.AutoSize = True
        Me.ChboxReadToEnd.Checked = True
        Me.ChboxReadToEnd.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChboxReadToEnd.Location = New System.Drawing.Point(261, 50)
        Me.ChboxReadToEnd.Name = "ChboxReadToEnd"
        Me.ChboxReadToEnd.Size = New System.Drawing.Size(88, 17)
        Me.ChboxReadToEnd.TabIndex = 21
        Me.ChboxReadToEnd.Text = "Read to EOF"
        Me.ChboxReadToEnd.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(2, 70)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(44, 13)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Filepath"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusLabel, Me.ToolStripProgressBar1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 357)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(802, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 20
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'StatusLabel
        '
        Me.StatusLabel.Name = "StatusLabel"
        Me.StatusLabel.Size = New System.Drawing.Size(585, 17)
        Me.StatusLabel.Spring = True
        Me.StatusLabel.Text = "ready"
        Me.StatusLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(200, 16)
        Me.ToolStripProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(3, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(71, 13)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "Source File"
        '
        'ComboSID
        '
        Me.ComboSID.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboSID.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboSID.FormattingEnabled = True
        Me.ComboSID.Location = New System.Drawing.Point(80, 6)
        Me.ComboSID.Name = "ComboSID"
        Me.ComboSID.Size = New System.Drawing.Size(49, 22)
        Me.ComboSID.TabIndex = 5
        Me.ComboSID.TabStop = False
        '
        'CbSheets
        '
        Me.CbSheets.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbSheets.FormattingEnabled = True
        Me.CbSheets.Location = New System.Drawing.Point(66, 19)
        Me.CbSheets.Name = "CbSheets"
        Me.CbSheets.Size = New System.Drawing.Size(298, 21)
        Me.CbSheets.TabIndex = 31
        '
        'ButSheetSearch
        '
        Me.ButSheetSearch.Location = New System.Drawing.Point(6, 19)
        Me.ButSheetSearch.Name = "ButSheetSearch"
        Me.ButSheetSearch.Size = New System.Drawing.Size(54, 21)
        Me.ButSheetSearch.TabIndex = 33
        Me.ButSheetSearch.TabStop = False
        Me.ButSheetSearch.Text = "Reload"
        Me.ButSheetSearch.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CbSheets)
        Me.GroupBox2.Controls.Add(Me.ButSheetSearch)
        Me.GroupBox2.Location = New System.Drawing.Point(2, 113)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(370, 56)
        Me.GroupBox2.TabIndex = 34
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Worksheet (Excel)"
        '
        'BackgroundWorker1
        '
        Me.BackgroundWorker1.WorkerReportsProgress = True
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.TbName)
        Me.Panel1.Controls.Add(Me.ButAtConf)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.ComboBSepp)
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.ComboSID)
        Me.Panel1.Controls.Add(Me.TBcol)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.ButBrowse)
        Me.Panel1.Controls.Add(Me.TBfile)
        Me.Panel1.Location = New System.Drawing.Point(414, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(375, 307)
        Me.Panel1.TabIndex = 15
        '
        'TbName
        '
        Me.TbName.Location = New System.Drawing.Point(135, 6)
        Me.TbName.Name = "TbName"
        Me.TbName.Size = New System.Drawing.Size(237, 20)
        Me.TbName.TabIndex = 35
        '
        'RtbPrev
        '
        Me.RtbPrev.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RtbPrev.Location = New System.Drawing.Point(12, 12)
        Me.RtbPrev.Name = "RtbPrev"
        Me.RtbPrev.ReadOnly = True
        Me.RtbPrev.Size = New System.Drawing.Size(396, 307)
        Me.RtbPrev.TabIndex = 36
        Me.RtbPrev.TabStop = False
        Me.RtbPrev.Text = ""
        Me.RtbPrev.WordWrap = False
        '
        'ButPrev
        '
        Me.ButPrev.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButPrev.Location = New System.Drawing.Point(3, 3)
        Me.ButPrev.Name = "ButPrev"
        Me.ButPrev.Size = New System.Drawing.Size(85, 23)
        Me.ButPrev.TabIndex = 37
        Me.ButPrev.TabStop = False
        Me.ButPrev.Text = "Preview"
        Me.ButPrev.UseVisualStyleBackColor = True
        '
        'TbPrevLines
        '
        Me.TbPrevLines.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TbPrevLines.Location = New System.Drawing.Point(94, 5)
        Me.TbPrevLines.Name = "TbPrevLines"
        Me.TbPrevLines.Size = New System.Drawing.Size(44, 20)
        Me.TbPrevLines.TabIndex = 38
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(144, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(32, 13)
        Me.Label4.TabIndex = 39
        Me.Label4.Text = "Lines"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.ButPrev)
        Me.Panel2.Controls.Add(Me.TbPrevLines)
        Me.Panel2.Location = New System.Drawing.Point(12, 325)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(396, 29)
        Me.Panel2.TabIndex = 20
        '
        'CmenPrev
        '
        Me.CmenPrev.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HeaderToolStripMenuItem, Me.UnitsToolStripMenuItem, Me.FirstLineToolStripMenuItem, Me.LastLineToolStripMenuItem})
        Me.CmenPrev.Name = "CmenPrev"
        Me.CmenPrev.Size = New System.Drawing.Size(122, 92)
        '
        'HeaderToolStripMenuItem
        '
        Me.HeaderToolStripMenuItem.Name = "HeaderToolStripMenuItem"
        Me.HeaderToolStripMenuItem.Size = New System.Drawing.Size(121, 22)
        Me.HeaderToolStripMenuItem.Text = "Header"
        '
        'UnitsToolStripMenuItem
        '
        Me.UnitsToolStripMenuItem.Name = "UnitsToolStripMenuItem"
        Me.UnitsToolStripMenuItem.Size = New System.Drawing.Size(121, 22)
        Me.UnitsToolStripMenuItem.Text = "Units"
        '
        'FirstLineToolStripMenuItem
        '
        Me.FirstLineToolStripMenuItem.Name = "FirstLineToolStripMenuItem"
        Me.FirstLineToolStripMenuItem.Size = New System.Drawing.Size(121, 22)
        Me.FirstLineToolStripMenuItem.Text = "First Line"
        '
        'LastLineToolStripMenuItem
        '
        Me.LastLineToolStripMenuItem.Name = "LastLineToolStripMenuItem"
        Me.LastLineToolStripMenuItem.Size = New System.Drawing.Size(121, 22)
        Me.LastLineToolStripMenuItem.Text = "Last Line"
        '
        'F_SrcDialog
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(802, 379)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.RtbPrev)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "F_SrcDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Edit Source File"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.CmenPrev.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents TBrowFirst As System.Windows.Forms.TextBox
    Friend WithEvents TBcol As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TBrowLast As System.Windows.Forms.TextBox
    Friend WithEvents ComboBSepp As System.Windows.Forms.ComboBox
    Friend WithEvents CBunits As System.Windows.Forms.CheckBox
    Friend WithEvents CBheader As System.Windows.Forms.CheckBox
    Friend WithEvents ButAtConf As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TBrowUnits As System.Windows.Forms.TextBox
    Friend WithEvents TBrowHead As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ButBrowse As System.Windows.Forms.Button
    Friend WithEvents TBfile As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ComboSID As System.Windows.Forms.ComboBox
    Friend WithEvents CbSheets As System.Windows.Forms.ComboBox
    Friend WithEvents ButSheetSearch As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ChboxReadToEnd As System.Windows.Forms.CheckBox
    Friend WithEvents RtbPrev As System.Windows.Forms.RichTextBox
    Friend WithEvents ButPrev As System.Windows.Forms.Button
    Friend WithEvents TbPrevLines As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents CmenPrev As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents HeaderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UnitsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FirstLineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LastLineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TbName As System.Windows.Forms.TextBox

End Class
