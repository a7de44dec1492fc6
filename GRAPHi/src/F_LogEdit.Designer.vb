<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_LogEdit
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
        Me.TbYR = New System.Windows.Forms.TextBox()
        Me.TbYL = New System.Windows.Forms.TextBox()
        Me.TbX = New System.Windows.Forms.TextBox()
        Me.ChYRset = New System.Windows.Forms.CheckBox()
        Me.ChYLset = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(86, 103)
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
        'TbYR
        '
        Me.TbYR.Enabled = False
        Me.TbYR.Location = New System.Drawing.Point(104, 64)
        Me.TbYR.Name = "TbYR"
        Me.TbYR.Size = New System.Drawing.Size(115, 20)
        Me.TbYR.TabIndex = 23
        '
        'TbYL
        '
        Me.TbYL.Enabled = False
        Me.TbYL.Location = New System.Drawing.Point(104, 38)
        Me.TbYL.Name = "TbYL"
        Me.TbYL.Size = New System.Drawing.Size(115, 20)
        Me.TbYL.TabIndex = 21
        '
        'TbX
        '
        Me.TbX.Location = New System.Drawing.Point(104, 12)
        Me.TbX.Name = "TbX"
        Me.TbX.Size = New System.Drawing.Size(115, 20)
        Me.TbX.TabIndex = 19
        '
        'ChYRset
        '
        Me.ChYRset.AutoSize = True
        Me.ChYRset.Location = New System.Drawing.Point(15, 66)
        Me.ChYRset.Name = "ChYRset"
        Me.ChYRset.Size = New System.Drawing.Size(83, 17)
        Me.ChYRset.TabIndex = 22
        Me.ChYRset.Text = "Right Y Axis"
        Me.ChYRset.UseVisualStyleBackColor = True
        '
        'ChYLset
        '
        Me.ChYLset.AutoSize = True
        Me.ChYLset.Location = New System.Drawing.Point(15, 40)
        Me.ChYLset.Name = "ChYLset"
        Me.ChYLset.Size = New System.Drawing.Size(76, 17)
        Me.ChYLset.TabIndex = 20
        Me.ChYLset.Text = "Left Y Axis"
        Me.ChYLset.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(34, 15)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(36, 13)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "X Axis"
        '
        'F_LogEdit
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(244, 144)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TbYR)
        Me.Controls.Add(Me.TbYL)
        Me.Controls.Add(Me.TbX)
        Me.Controls.Add(Me.ChYRset)
        Me.Controls.Add(Me.ChYLset)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "F_LogEdit"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Edit Log Entry"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents TbYR As System.Windows.Forms.TextBox
    Friend WithEvents TbYL As System.Windows.Forms.TextBox
    Friend WithEvents TbX As System.Windows.Forms.TextBox
    Friend WithEvents ChYRset As System.Windows.Forms.CheckBox
    Friend WithEvents ChYLset As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label

End Class
