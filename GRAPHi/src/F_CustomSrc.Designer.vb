<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_CustomSrc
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
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.LbChannels = New System.Windows.Forms.ListBox()
        Me.TbFunctString = New System.Windows.Forms.TextBox()
        Me.BtChAdd = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TbHead = New System.Windows.Forms.TextBox()
        Me.TbUnit = New System.Windows.Forms.TextBox()
        Me.BtChRemove = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.BtFunctTempl = New System.Windows.Forms.Button()
        Me.CmFncTempl = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.NormalizeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeNormalizeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VariationInPercentagesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BtInsert = New System.Windows.Forms.Button()
        Me.CbAcc = New System.Windows.Forms.CheckBox()
        Me.PekWNrpmMdNmToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CmFncTempl.SuspendLayout()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.OK_Button.Location = New System.Drawing.Point(263, 251)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 25)
        Me.OK_Button.TabIndex = 16
        Me.OK_Button.Text = "OK"
        '
        'LbChannels
        '
        Me.LbChannels.FormattingEnabled = True
        Me.LbChannels.Location = New System.Drawing.Point(12, 12)
        Me.LbChannels.Name = "LbChannels"
        Me.LbChannels.Size = New System.Drawing.Size(244, 95)
        Me.LbChannels.TabIndex = 1
        '
        'TbFunctString
        '
        Me.TbFunctString.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TbFunctString.Location = New System.Drawing.Point(67, 156)
        Me.TbFunctString.Name = "TbFunctString"
        Me.TbFunctString.Size = New System.Drawing.Size(263, 20)
        Me.TbFunctString.TabIndex = 12
        '
        'BtChAdd
        '
        Me.BtChAdd.Location = New System.Drawing.Point(262, 12)
        Me.BtChAdd.Name = "BtChAdd"
        Me.BtChAdd.Size = New System.Drawing.Size(68, 23)
        Me.BtChAdd.TabIndex = 4
        Me.BtChAdd.Text = "Add"
        Me.BtChAdd.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(19, 133)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Name"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(198, 133)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(26, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Unit"
        '
        'TbHead
        '
        Me.TbHead.Location = New System.Drawing.Point(67, 130)
        Me.TbHead.Name = "TbHead"
        Me.TbHead.Size = New System.Drawing.Size(100, 20)
        Me.TbHead.TabIndex = 8
        '
        'TbUnit
        '
        Me.TbUnit.Location = New System.Drawing.Point(230, 130)
        Me.TbUnit.Name = "TbUnit"
        Me.TbUnit.Size = New System.Drawing.Size(100, 20)
        Me.TbUnit.TabIndex = 10
        '
        'BtChRemove
        '
        Me.BtChRemove.Location = New System.Drawing.Point(262, 41)
        Me.BtChRemove.Name = "BtChRemove"
        Me.BtChRemove.Size = New System.Drawing.Size(68, 23)
        Me.BtChRemove.TabIndex = 6
        Me.BtChRemove.Text = "Remove"
        Me.BtChRemove.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(17, 159)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(44, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Formula"
        '
        'BtFunctTempl
        '
        Me.BtFunctTempl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtFunctTempl.Location = New System.Drawing.Point(12, 251)
        Me.BtFunctTempl.Name = "BtFunctTempl"
        Me.BtFunctTempl.Size = New System.Drawing.Size(126, 25)
        Me.BtFunctTempl.TabIndex = 17
        Me.BtFunctTempl.Text = "Function Templates"
        Me.BtFunctTempl.UseVisualStyleBackColor = True
        '
        'CmFncTempl
        '
        Me.CmFncTempl.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NormalizeToolStripMenuItem, Me.DeNormalizeToolStripMenuItem, Me.VariationInPercentagesToolStripMenuItem, Me.PekWNrpmMdNmToolStripMenuItem})
        Me.CmFncTempl.Name = "CmFncTempl"
        Me.CmFncTempl.Size = New System.Drawing.Size(233, 114)
        '
        'NormalizeToolStripMenuItem
        '
        Me.NormalizeToolStripMenuItem.Name = "NormalizeToolStripMenuItem"
        Me.NormalizeToolStripMenuItem.Size = New System.Drawing.Size(232, 22)
        Me.NormalizeToolStripMenuItem.Text = "Normalize"
        '
        'DeNormalizeToolStripMenuItem
        '
        Me.DeNormalizeToolStripMenuItem.Name = "DeNormalizeToolStripMenuItem"
        Me.DeNormalizeToolStripMenuItem.Size = New System.Drawing.Size(232, 22)
        Me.DeNormalizeToolStripMenuItem.Text = "De-Normalize"
        '
        'VariationInPercentagesToolStripMenuItem
        '
        Me.VariationInPercentagesToolStripMenuItem.Name = "VariationInPercentagesToolStripMenuItem"
        Me.VariationInPercentagesToolStripMenuItem.Size = New System.Drawing.Size(232, 22)
        Me.VariationInPercentagesToolStripMenuItem.Text = "Deviation in %"
        '
        'BtInsert
        '
        Me.BtInsert.Location = New System.Drawing.Point(12, 182)
        Me.BtInsert.Name = "BtInsert"
        Me.BtInsert.Size = New System.Drawing.Size(222, 38)
        Me.BtInsert.TabIndex = 18
        Me.BtInsert.Text = "Insert Reference"
        Me.BtInsert.UseVisualStyleBackColor = True
        '
        'CbAcc
        '
        Me.CbAcc.AutoSize = True
        Me.CbAcc.Location = New System.Drawing.Point(248, 194)
        Me.CbAcc.Name = "CbAcc"
        Me.CbAcc.Size = New System.Drawing.Size(82, 17)
        Me.CbAcc.TabIndex = 19
        Me.CbAcc.Text = "Accumulate"
        Me.CbAcc.UseVisualStyleBackColor = True
        '
        'PekWNrpmMdNmToolStripMenuItem
        '
        Me.PekWNrpmMdNmToolStripMenuItem.Name = "PekWNrpmMdNmToolStripMenuItem"
        Me.PekWNrpmMdNmToolStripMenuItem.Size = New System.Drawing.Size(232, 22)
        Me.PekWNrpmMdNmToolStripMenuItem.Text = "Pe [kW], n [rpm] => Md [Nm]"
        '
        'F_CustomSrc
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.OK_Button
        Me.ClientSize = New System.Drawing.Size(342, 288)
        Me.Controls.Add(Me.CbAcc)
        Me.Controls.Add(Me.BtInsert)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.BtFunctTempl)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.TbUnit)
        Me.Controls.Add(Me.TbHead)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.BtChRemove)
        Me.Controls.Add(Me.BtChAdd)
        Me.Controls.Add(Me.TbFunctString)
        Me.Controls.Add(Me.LbChannels)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "F_CustomSrc"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Function-Channels"
        Me.CmFncTempl.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents LbChannels As System.Windows.Forms.ListBox
    Friend WithEvents TbFunctString As System.Windows.Forms.TextBox
    Friend WithEvents BtChAdd As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TbHead As System.Windows.Forms.TextBox
    Friend WithEvents TbUnit As System.Windows.Forms.TextBox
    Friend WithEvents BtChRemove As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents BtFunctTempl As System.Windows.Forms.Button
    Friend WithEvents CmFncTempl As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents NormalizeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeNormalizeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VariationInPercentagesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BtInsert As System.Windows.Forms.Button
    Friend WithEvents CbAcc As System.Windows.Forms.CheckBox
    Friend WithEvents PekWNrpmMdNmToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
