<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_Settings
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.CbLegUnits = New System.Windows.Forms.CheckBox()
        Me.CbLegChSrc = New System.Windows.Forms.CheckBox()
        Me.CbLegFileList = New System.Windows.Forms.CheckBox()
        Me.CbLeg = New System.Windows.Forms.CheckBox()
        Me.PanelLeg = New System.Windows.Forms.Panel()
        Me.CbFullpath = New System.Windows.Forms.CheckBox()
        Me.PanelRadios = New System.Windows.Forms.Panel()
        Me.RbFileName = New System.Windows.Forms.RadioButton()
        Me.RbLabel = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CbTheme = New System.Windows.Forms.ComboBox()
        Me.CbInstDraw = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.NumFontS = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ChMPIguides = New System.Windows.Forms.CheckBox()
        Me.ChMPIvalues = New System.Windows.Forms.CheckBox()
        Me.ChMPIcoords = New System.Windows.Forms.CheckBox()
        Me.CbSepp = New System.Windows.Forms.ComboBox()
        Me.CbDec = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.PanelLeg.SuspendLayout()
        Me.PanelRadios.SuspendLayout()
        CType(Me.NumFontS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(361, 164)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'CbLegUnits
        '
        Me.CbLegUnits.AutoSize = True
        Me.CbLegUnits.Location = New System.Drawing.Point(3, 3)
        Me.CbLegUnits.Name = "CbLegUnits"
        Me.CbLegUnits.Size = New System.Drawing.Size(50, 17)
        Me.CbLegUnits.TabIndex = 0
        Me.CbLegUnits.Text = "Units"
        Me.CbLegUnits.UseVisualStyleBackColor = True
        '
        'CbLegChSrc
        '
        Me.CbLegChSrc.AutoSize = True
        Me.CbLegChSrc.Checked = True
        Me.CbLegChSrc.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CbLegChSrc.Location = New System.Drawing.Point(3, 26)
        Me.CbLegChSrc.Name = "CbLegChSrc"
        Me.CbLegChSrc.Size = New System.Drawing.Size(102, 17)
        Me.CbLegChSrc.TabIndex = 1
        Me.CbLegChSrc.Text = "Channel Source"
        Me.CbLegChSrc.UseVisualStyleBackColor = True
        '
        'CbLegFileList
        '
        Me.CbLegFileList.AutoSize = True
        Me.CbLegFileList.Checked = True
        Me.CbLegFileList.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CbLegFileList.Location = New System.Drawing.Point(3, 104)
        Me.CbLegFileList.Name = "CbLegFileList"
        Me.CbLegFileList.Size = New System.Drawing.Size(98, 17)
        Me.CbLegFileList.TabIndex = 2
        Me.CbLegFileList.Text = "Source File List"
        Me.CbLegFileList.UseVisualStyleBackColor = True
        '
        'CbLeg
        '
        Me.CbLeg.AutoSize = True
        Me.CbLeg.Checked = True
        Me.CbLeg.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CbLeg.Location = New System.Drawing.Point(12, 12)
        Me.CbLeg.Name = "CbLeg"
        Me.CbLeg.Size = New System.Drawing.Size(62, 17)
        Me.CbLeg.TabIndex = 2
        Me.CbLeg.Text = "Legend"
        Me.CbLeg.UseVisualStyleBackColor = True
        '
        'PanelLeg
        '
        Me.PanelLeg.Controls.Add(Me.CbFullpath)
        Me.PanelLeg.Controls.Add(Me.PanelRadios)
        Me.PanelLeg.Controls.Add(Me.CbLegFileList)
        Me.PanelLeg.Controls.Add(Me.CbLegUnits)
        Me.PanelLeg.Controls.Add(Me.CbLegChSrc)
        Me.PanelLeg.Location = New System.Drawing.Point(30, 35)
        Me.PanelLeg.Name = "PanelLeg"
        Me.PanelLeg.Size = New System.Drawing.Size(161, 155)
        Me.PanelLeg.TabIndex = 3
        '
        'CbFullpath
        '
        Me.CbFullpath.AutoSize = True
        Me.CbFullpath.Location = New System.Drawing.Point(23, 127)
        Me.CbFullpath.Name = "CbFullpath"
        Me.CbFullpath.Size = New System.Drawing.Size(82, 17)
        Me.CbFullpath.TabIndex = 10
        Me.CbFullpath.Text = "Full Filepath"
        Me.CbFullpath.UseVisualStyleBackColor = True
        '
        'PanelRadios
        '
        Me.PanelRadios.Controls.Add(Me.RbFileName)
        Me.PanelRadios.Controls.Add(Me.RbLabel)
        Me.PanelRadios.Location = New System.Drawing.Point(3, 49)
        Me.PanelRadios.Name = "PanelRadios"
        Me.PanelRadios.Size = New System.Drawing.Size(155, 49)
        Me.PanelRadios.TabIndex = 10
        '
        'RbFileName
        '
        Me.RbFileName.AutoSize = True
        Me.RbFileName.Location = New System.Drawing.Point(20, 3)
        Me.RbFileName.Name = "RbFileName"
        Me.RbFileName.Size = New System.Drawing.Size(90, 17)
        Me.RbFileName.TabIndex = 10
        Me.RbFileName.TabStop = True
        Me.RbFileName.Text = "Source Name"
        Me.RbFileName.UseVisualStyleBackColor = True
        '
        'RbLabel
        '
        Me.RbLabel.AutoSize = True
        Me.RbLabel.Checked = True
        Me.RbLabel.Location = New System.Drawing.Point(20, 26)
        Me.RbLabel.Name = "RbLabel"
        Me.RbLabel.Size = New System.Drawing.Size(82, 17)
        Me.RbLabel.TabIndex = 10
        Me.RbLabel.TabStop = True
        Me.RbLabel.Text = "Label (A...F)"
        Me.RbLabel.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(201, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Color Theme"
        '
        'CbTheme
        '
        Me.CbTheme.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbTheme.FormattingEnabled = True
        Me.CbTheme.Location = New System.Drawing.Point(204, 29)
        Me.CbTheme.Name = "CbTheme"
        Me.CbTheme.Size = New System.Drawing.Size(140, 21)
        Me.CbTheme.TabIndex = 5
        '
        'CbInstDraw
        '
        Me.CbInstDraw.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbInstDraw.FormattingEnabled = True
        Me.CbInstDraw.Items.AddRange(New Object() {"Instantly", "Delayed"})
        Me.CbInstDraw.Location = New System.Drawing.Point(356, 29)
        Me.CbInstDraw.Name = "CbInstDraw"
        Me.CbInstDraw.Size = New System.Drawing.Size(140, 21)
        Me.CbInstDraw.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(353, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Graph Update Mode"
        '
        'NumFontS
        '
        Me.NumFontS.Location = New System.Drawing.Point(303, 162)
        Me.NumFontS.Maximum = New Decimal(New Integer() {12, 0, 0, 0})
        Me.NumFontS.Minimum = New Decimal(New Integer() {6, 0, 0, 0})
        Me.NumFontS.Name = "NumFontS"
        Me.NumFontS.Size = New System.Drawing.Size(41, 20)
        Me.NumFontS.TabIndex = 8
        Me.NumFontS.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(246, 164)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(51, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Font Size"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ChMPIguides)
        Me.GroupBox1.Controls.Add(Me.ChMPIvalues)
        Me.GroupBox1.Controls.Add(Me.ChMPIcoords)
        Me.GroupBox1.Location = New System.Drawing.Point(204, 64)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(146, 91)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Cursor Information"
        '
        'ChMPIguides
        '
        Me.ChMPIguides.AutoSize = True
        Me.ChMPIguides.Location = New System.Drawing.Point(6, 65)
        Me.ChMPIguides.Name = "ChMPIguides"
        Me.ChMPIguides.Size = New System.Drawing.Size(75, 17)
        Me.ChMPIguides.TabIndex = 0
        Me.ChMPIguides.Text = "Guidelines"
        Me.ChMPIguides.UseVisualStyleBackColor = True
        '
        'ChMPIvalues
        '
        Me.ChMPIvalues.AutoSize = True
        Me.ChMPIvalues.Location = New System.Drawing.Point(6, 42)
        Me.ChMPIvalues.Name = "ChMPIvalues"
        Me.ChMPIvalues.Size = New System.Drawing.Size(58, 17)
        Me.ChMPIvalues.TabIndex = 0
        Me.ChMPIvalues.Text = "Values"
        Me.ChMPIvalues.UseVisualStyleBackColor = True
        '
        'ChMPIcoords
        '
        Me.ChMPIcoords.AutoSize = True
        Me.ChMPIcoords.Location = New System.Drawing.Point(6, 19)
        Me.ChMPIcoords.Name = "ChMPIcoords"
        Me.ChMPIcoords.Size = New System.Drawing.Size(82, 17)
        Me.ChMPIcoords.TabIndex = 0
        Me.ChMPIcoords.Text = "Coordinates"
        Me.ChMPIcoords.UseVisualStyleBackColor = True
        '
        'CbSepp
        '
        Me.CbSepp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbSepp.FormattingEnabled = True
        Me.CbSepp.Items.AddRange(New Object() {"System", "Comma", "Semicolon", "Tab", "Space"})
        Me.CbSepp.Location = New System.Drawing.Point(61, 22)
        Me.CbSepp.Name = "CbSepp"
        Me.CbSepp.Size = New System.Drawing.Size(79, 21)
        Me.CbSepp.TabIndex = 11
        '
        'CbDec
        '
        Me.CbDec.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbDec.FormattingEnabled = True
        Me.CbDec.Items.AddRange(New Object() {"System", "Comma", "Point"})
        Me.CbDec.Location = New System.Drawing.Point(61, 55)
        Me.CbDec.Name = "CbDec"
        Me.CbDec.Size = New System.Drawing.Size(79, 21)
        Me.CbDec.TabIndex = 11
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(32, 28)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(23, 13)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "List"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(10, 58)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(45, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Decimal"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.CbSepp)
        Me.GroupBox2.Controls.Add(Me.CbDec)
        Me.GroupBox2.Location = New System.Drawing.Point(356, 64)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(151, 91)
        Me.GroupBox2.TabIndex = 13
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Default Separators"
        '
        'F_Settings
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(519, 205)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.NumFontS)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CbInstDraw)
        Me.Controls.Add(Me.CbTheme)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PanelLeg)
        Me.Controls.Add(Me.CbLeg)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "F_Settings"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Settings"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.PanelLeg.ResumeLayout(False)
        Me.PanelLeg.PerformLayout()
        Me.PanelRadios.ResumeLayout(False)
        Me.PanelRadios.PerformLayout()
        CType(Me.NumFontS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents CbLegUnits As System.Windows.Forms.CheckBox
    Friend WithEvents CbLegChSrc As System.Windows.Forms.CheckBox
    Friend WithEvents CbLegFileList As System.Windows.Forms.CheckBox
    Friend WithEvents CbLeg As System.Windows.Forms.CheckBox
    Friend WithEvents PanelLeg As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CbTheme As System.Windows.Forms.ComboBox
    Friend WithEvents CbInstDraw As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents NumFontS As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents RbLabel As System.Windows.Forms.RadioButton
    Friend WithEvents RbFileName As System.Windows.Forms.RadioButton
    Friend WithEvents PanelRadios As System.Windows.Forms.Panel
    Friend WithEvents CbFullpath As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ChMPIguides As System.Windows.Forms.CheckBox
    Friend WithEvents ChMPIvalues As System.Windows.Forms.CheckBox
    Friend WithEvents ChMPIcoords As System.Windows.Forms.CheckBox
    Friend WithEvents CbSepp As System.Windows.Forms.ComboBox
    Friend WithEvents CbDec As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox

End Class
