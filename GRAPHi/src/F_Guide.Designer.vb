<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_Guide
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
        Me.Delete_Button = New System.Windows.Forms.Button()
        Me.ChXset = New System.Windows.Forms.CheckBox()
        Me.ChYLset = New System.Windows.Forms.CheckBox()
        Me.ChYRset = New System.Windows.Forms.CheckBox()
        Me.TbX = New System.Windows.Forms.TextBox()
        Me.TbYL = New System.Windows.Forms.TextBox()
        Me.TbYR = New System.Windows.Forms.TextBox()
        Me.ChShowValues = New System.Windows.Forms.CheckBox()
        Me.ChShowCoords = New System.Windows.Forms.CheckBox()
        Me.ChMarker = New System.Windows.Forms.CheckBox()
        Me.CbMarkerAxis = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TbText = New System.Windows.Forms.TextBox()
        Me.TableLayoutPanel1.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(86, 232)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 11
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
        'Delete_Button
        '
        Me.Delete_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Delete_Button.Location = New System.Drawing.Point(12, 235)
        Me.Delete_Button.Name = "Delete_Button"
        Me.Delete_Button.Size = New System.Drawing.Size(67, 23)
        Me.Delete_Button.TabIndex = 12
        Me.Delete_Button.Text = "Delete"
        Me.Delete_Button.UseVisualStyleBackColor = True
        '
        'ChXset
        '
        Me.ChXset.AutoSize = True
        Me.ChXset.Location = New System.Drawing.Point(15, 14)
        Me.ChXset.Name = "ChXset"
        Me.ChXset.Size = New System.Drawing.Size(55, 17)
        Me.ChXset.TabIndex = 0
        Me.ChXset.Text = "X Axis"
        Me.ChXset.UseVisualStyleBackColor = True
        '
        'ChYLset
        '
        Me.ChYLset.AutoSize = True
        Me.ChYLset.Location = New System.Drawing.Point(15, 40)
        Me.ChYLset.Name = "ChYLset"
        Me.ChYLset.Size = New System.Drawing.Size(76, 17)
        Me.ChYLset.TabIndex = 2
        Me.ChYLset.Text = "Left Y Axis"
        Me.ChYLset.UseVisualStyleBackColor = True
        '
        'ChYRset
        '
        Me.ChYRset.AutoSize = True
        Me.ChYRset.Location = New System.Drawing.Point(15, 66)
        Me.ChYRset.Name = "ChYRset"
        Me.ChYRset.Size = New System.Drawing.Size(83, 17)
        Me.ChYRset.TabIndex = 4
        Me.ChYRset.Text = "Right Y Axis"
        Me.ChYRset.UseVisualStyleBackColor = True
        '
        'TbX
        '
        Me.TbX.Enabled = False
        Me.TbX.Location = New System.Drawing.Point(104, 12)
        Me.TbX.Name = "TbX"
        Me.TbX.Size = New System.Drawing.Size(115, 20)
        Me.TbX.TabIndex = 1
        '
        'TbYL
        '
        Me.TbYL.Enabled = False
        Me.TbYL.Location = New System.Drawing.Point(104, 38)
        Me.TbYL.Name = "TbYL"
        Me.TbYL.Size = New System.Drawing.Size(115, 20)
        Me.TbYL.TabIndex = 3
        '
        'TbYR
        '
        Me.TbYR.Enabled = False
        Me.TbYR.Location = New System.Drawing.Point(104, 64)
        Me.TbYR.Name = "TbYR"
        Me.TbYR.Size = New System.Drawing.Size(115, 20)
        Me.TbYR.TabIndex = 5
        '
        'ChShowValues
        '
        Me.ChShowValues.AutoSize = True
        Me.ChShowValues.Location = New System.Drawing.Point(15, 94)
        Me.ChShowValues.Name = "ChShowValues"
        Me.ChShowValues.Size = New System.Drawing.Size(88, 17)
        Me.ChShowValues.TabIndex = 6
        Me.ChShowValues.Text = "Show Values"
        Me.ChShowValues.UseVisualStyleBackColor = True
        '
        'ChShowCoords
        '
        Me.ChShowCoords.AutoSize = True
        Me.ChShowCoords.Location = New System.Drawing.Point(104, 94)
        Me.ChShowCoords.Name = "ChShowCoords"
        Me.ChShowCoords.Size = New System.Drawing.Size(111, 17)
        Me.ChShowCoords.TabIndex = 7
        Me.ChShowCoords.Text = "Show Coordinates"
        Me.ChShowCoords.UseVisualStyleBackColor = True
        '
        'ChMarker
        '
        Me.ChMarker.AutoSize = True
        Me.ChMarker.Location = New System.Drawing.Point(15, 122)
        Me.ChMarker.Name = "ChMarker"
        Me.ChMarker.Size = New System.Drawing.Size(59, 17)
        Me.ChMarker.TabIndex = 8
        Me.ChMarker.Text = "Marker"
        Me.ChMarker.UseVisualStyleBackColor = True
        '
        'CbMarkerAxis
        '
        Me.CbMarkerAxis.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbMarkerAxis.Enabled = False
        Me.CbMarkerAxis.FormattingEnabled = True
        Me.CbMarkerAxis.Items.AddRange(New Object() {"Left Y Axis", "Right Y Axis"})
        Me.CbMarkerAxis.Location = New System.Drawing.Point(104, 120)
        Me.CbMarkerAxis.Name = "CbMarkerAxis"
        Me.CbMarkerAxis.Size = New System.Drawing.Size(115, 21)
        Me.CbMarkerAxis.TabIndex = 9
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 150)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(28, 13)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Text"
        '
        'TbText
        '
        Me.TbText.AcceptsReturn = True
        Me.TbText.Location = New System.Drawing.Point(15, 166)
        Me.TbText.Multiline = True
        Me.TbText.Name = "TbText"
        Me.TbText.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TbText.Size = New System.Drawing.Size(204, 56)
        Me.TbText.TabIndex = 10
        '
        'F_Guide
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(244, 273)
        Me.Controls.Add(Me.TbText)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CbMarkerAxis)
        Me.Controls.Add(Me.ChMarker)
        Me.Controls.Add(Me.ChShowCoords)
        Me.Controls.Add(Me.ChShowValues)
        Me.Controls.Add(Me.TbYR)
        Me.Controls.Add(Me.TbYL)
        Me.Controls.Add(Me.TbX)
        Me.Controls.Add(Me.ChYRset)
        Me.Controls.Add(Me.ChYLset)
        Me.Controls.Add(Me.ChXset)
        Me.Controls.Add(Me.Delete_Button)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "F_Guide"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Guide"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Delete_Button As System.Windows.Forms.Button
    Friend WithEvents ChXset As System.Windows.Forms.CheckBox
    Friend WithEvents ChYLset As System.Windows.Forms.CheckBox
    Friend WithEvents ChYRset As System.Windows.Forms.CheckBox
    Friend WithEvents TbX As System.Windows.Forms.TextBox
    Friend WithEvents TbYL As System.Windows.Forms.TextBox
    Friend WithEvents TbYR As System.Windows.Forms.TextBox
    Friend WithEvents ChShowValues As System.Windows.Forms.CheckBox
    Friend WithEvents ChShowCoords As System.Windows.Forms.CheckBox
    Friend WithEvents ChMarker As System.Windows.Forms.CheckBox
    Friend WithEvents CbMarkerAxis As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TbText As System.Windows.Forms.TextBox

End Class
