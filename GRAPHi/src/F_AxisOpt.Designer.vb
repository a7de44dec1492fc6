<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_AxisOpt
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.TBmin = New System.Windows.Forms.TextBox()
        Me.TBmax = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TBint = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CBautoInt = New System.Windows.Forms.CheckBox()
        Me.CBlines = New System.Windows.Forms.CheckBox()
        Me.TbUnit = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CbAutoUnit = New System.Windows.Forms.CheckBox()
        Me.CbLocked = New System.Windows.Forms.CheckBox()
        Me.GrLabel = New System.Windows.Forms.GroupBox()
        Me.LbLbByCol = New System.Windows.Forms.Label()
        Me.RbLbByCol = New System.Windows.Forms.RadioButton()
        Me.RbLbNum = New System.Windows.Forms.RadioButton()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GrLabel.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(163, 211)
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
        'TBmin
        '
        Me.TBmin.Location = New System.Drawing.Point(61, 12)
        Me.TBmin.Name = "TBmin"
        Me.TBmin.Size = New System.Drawing.Size(75, 20)
        Me.TBmin.TabIndex = 10
        '
        'TBmax
        '
        Me.TBmax.Location = New System.Drawing.Point(196, 12)
        Me.TBmax.Name = "TBmax"
        Me.TBmax.Size = New System.Drawing.Size(75, 20)
        Me.TBmax.TabIndex = 20
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(28, 15)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(27, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "MIN"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(160, 15)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(30, 13)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "MAX"
        '
        'TBint
        '
        Me.TBint.Location = New System.Drawing.Point(61, 49)
        Me.TBint.Name = "TBint"
        Me.TBint.Size = New System.Drawing.Size(75, 20)
        Me.TBint.TabIndex = 30
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(13, 52)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(42, 13)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "Interval"
        '
        'CBautoInt
        '
        Me.CBautoInt.AutoSize = True
        Me.CBautoInt.Location = New System.Drawing.Point(142, 51)
        Me.CBautoInt.Name = "CBautoInt"
        Me.CBautoInt.Size = New System.Drawing.Size(48, 17)
        Me.CBautoInt.TabIndex = 35
        Me.CBautoInt.Text = "Auto"
        Me.CBautoInt.UseVisualStyleBackColor = True
        '
        'CBlines
        '
        Me.CBlines.AutoSize = True
        Me.CBlines.Location = New System.Drawing.Point(210, 51)
        Me.CBlines.Name = "CBlines"
        Me.CBlines.Size = New System.Drawing.Size(51, 17)
        Me.CBlines.TabIndex = 96
        Me.CBlines.Text = "Lines"
        Me.CBlines.UseVisualStyleBackColor = True
        '
        'TbUnit
        '
        Me.TbUnit.Location = New System.Drawing.Point(61, 86)
        Me.TbUnit.Name = "TbUnit"
        Me.TbUnit.Size = New System.Drawing.Size(191, 20)
        Me.TbUnit.TabIndex = 97
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 89)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(43, 13)
        Me.Label1.TabIndex = 98
        Me.Label1.Text = "Caption"
        '
        'CbAutoUnit
        '
        Me.CbAutoUnit.AutoSize = True
        Me.CbAutoUnit.Location = New System.Drawing.Point(258, 88)
        Me.CbAutoUnit.Name = "CbAutoUnit"
        Me.CbAutoUnit.Size = New System.Drawing.Size(48, 17)
        Me.CbAutoUnit.TabIndex = 99
        Me.CbAutoUnit.Text = "Auto"
        Me.CbAutoUnit.UseVisualStyleBackColor = True
        '
        'CbLocked
        '
        Me.CbLocked.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CbLocked.AutoSize = True
        Me.CbLocked.Location = New System.Drawing.Point(12, 218)
        Me.CbLocked.Name = "CbLocked"
        Me.CbLocked.Size = New System.Drawing.Size(62, 17)
        Me.CbLocked.TabIndex = 100
        Me.CbLocked.Text = "Locked"
        Me.CbLocked.UseVisualStyleBackColor = True
        '
        'GrLabel
        '
        Me.GrLabel.Controls.Add(Me.LbLbByCol)
        Me.GrLabel.Controls.Add(Me.RbLbByCol)
        Me.GrLabel.Controls.Add(Me.RbLbNum)
        Me.GrLabel.Location = New System.Drawing.Point(12, 124)
        Me.GrLabel.Name = "GrLabel"
        Me.GrLabel.Size = New System.Drawing.Size(297, 69)
        Me.GrLabel.TabIndex = 101
        Me.GrLabel.TabStop = False
        Me.GrLabel.Text = "Label (X axis only)"
        '
        'LbLbByCol
        '
        Me.LbLbByCol.AutoSize = True
        Me.LbLbByCol.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbLbByCol.Location = New System.Drawing.Point(62, 44)
        Me.LbLbByCol.Name = "LbLbByCol"
        Me.LbLbByCol.Size = New System.Drawing.Size(14, 14)
        Me.LbLbByCol.TabIndex = 1
        Me.LbLbByCol.Text = "-"
        '
        'RbLbByCol
        '
        Me.RbLbByCol.AutoSize = True
        Me.RbLbByCol.Location = New System.Drawing.Point(6, 42)
        Me.RbLbByCol.Name = "RbLbByCol"
        Me.RbLbByCol.Size = New System.Drawing.Size(50, 17)
        Me.RbLbByCol.TabIndex = 0
        Me.RbLbByCol.TabStop = True
        Me.RbLbByCol.Text = "Field:"
        Me.RbLbByCol.UseVisualStyleBackColor = True
        '
        'RbLbNum
        '
        Me.RbLbNum.AutoSize = True
        Me.RbLbNum.Location = New System.Drawing.Point(6, 19)
        Me.RbLbNum.Name = "RbLbNum"
        Me.RbLbNum.Size = New System.Drawing.Size(61, 17)
        Me.RbLbNum.TabIndex = 0
        Me.RbLbNum.TabStop = True
        Me.RbLbNum.Text = "X value"
        Me.RbLbNum.UseVisualStyleBackColor = True
        '
        'F_AxisOpt
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(321, 252)
        Me.Controls.Add(Me.GrLabel)
        Me.Controls.Add(Me.CbLocked)
        Me.Controls.Add(Me.CbAutoUnit)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TbUnit)
        Me.Controls.Add(Me.CBlines)
        Me.Controls.Add(Me.CBautoInt)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TBint)
        Me.Controls.Add(Me.TBmax)
        Me.Controls.Add(Me.TBmin)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "F_AxisOpt"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "F07_01_GraphOptions"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GrLabel.ResumeLayout(False)
        Me.GrLabel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents TBmin As System.Windows.Forms.TextBox
    Friend WithEvents TBmax As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TBint As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CBautoInt As System.Windows.Forms.CheckBox
    Friend WithEvents CBlines As System.Windows.Forms.CheckBox
    Friend WithEvents TbUnit As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CbAutoUnit As System.Windows.Forms.CheckBox
    Friend WithEvents CbLocked As System.Windows.Forms.CheckBox
    Friend WithEvents GrLabel As System.Windows.Forms.GroupBox
    Friend WithEvents RbLbNum As System.Windows.Forms.RadioButton
    Friend WithEvents RbLbByCol As System.Windows.Forms.RadioButton
    Friend WithEvents LbLbByCol As System.Windows.Forms.Label

End Class
