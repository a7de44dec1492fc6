<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_WinAlign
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
        Me.But2Top = New System.Windows.Forms.Button
        Me.But2Bottom = New System.Windows.Forms.Button
        Me.But2Left = New System.Windows.Forms.Button
        Me.But2Right = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.But4RT = New System.Windows.Forms.Button
        Me.But4RB = New System.Windows.Forms.Button
        Me.But4LB = New System.Windows.Forms.Button
        Me.But4LT = New System.Windows.Forms.Button
        Me.NumWscale = New System.Windows.Forms.NumericUpDown
        Me.NumHscale = New System.Windows.Forms.NumericUpDown
        Me.Label3 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.NumWscale, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumHscale, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'But2Top
        '
        Me.But2Top.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.But2Top.Location = New System.Drawing.Point(3, 3)
        Me.But2Top.Name = "But2Top"
        Me.But2Top.Size = New System.Drawing.Size(89, 23)
        Me.But2Top.TabIndex = 1
        Me.But2Top.UseVisualStyleBackColor = True
        '
        'But2Bottom
        '
        Me.But2Bottom.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.But2Bottom.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.But2Bottom.Location = New System.Drawing.Point(3, 30)
        Me.But2Bottom.Name = "But2Bottom"
        Me.But2Bottom.Size = New System.Drawing.Size(89, 23)
        Me.But2Bottom.TabIndex = 1
        Me.But2Bottom.UseVisualStyleBackColor = True
        '
        'But2Left
        '
        Me.But2Left.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.But2Left.Location = New System.Drawing.Point(3, 3)
        Me.But2Left.Name = "But2Left"
        Me.But2Left.Size = New System.Drawing.Size(41, 50)
        Me.But2Left.TabIndex = 1
        Me.But2Left.UseVisualStyleBackColor = True
        '
        'But2Right
        '
        Me.But2Right.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.But2Right.Location = New System.Drawing.Point(51, 3)
        Me.But2Right.Name = "But2Right"
        Me.But2Right.Size = New System.Drawing.Size(41, 50)
        Me.But2Right.TabIndex = 1
        Me.But2Right.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.But2Bottom)
        Me.Panel1.Controls.Add(Me.But2Top)
        Me.Panel1.Location = New System.Drawing.Point(12, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(97, 58)
        Me.Panel1.TabIndex = 3
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.But2Right)
        Me.Panel2.Controls.Add(Me.But2Left)
        Me.Panel2.Location = New System.Drawing.Point(121, 12)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(97, 58)
        Me.Panel2.TabIndex = 4
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.But4RT)
        Me.Panel3.Controls.Add(Me.But4RB)
        Me.Panel3.Controls.Add(Me.But4LB)
        Me.Panel3.Controls.Add(Me.But4LT)
        Me.Panel3.Location = New System.Drawing.Point(230, 12)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(97, 58)
        Me.Panel3.TabIndex = 4
        '
        'But4RT
        '
        Me.But4RT.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.But4RT.Location = New System.Drawing.Point(51, 3)
        Me.But4RT.Name = "But4RT"
        Me.But4RT.Size = New System.Drawing.Size(41, 23)
        Me.But4RT.TabIndex = 1
        Me.But4RT.UseVisualStyleBackColor = True
        '
        'But4RB
        '
        Me.But4RB.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.But4RB.Location = New System.Drawing.Point(51, 30)
        Me.But4RB.Name = "But4RB"
        Me.But4RB.Size = New System.Drawing.Size(41, 23)
        Me.But4RB.TabIndex = 1
        Me.But4RB.UseVisualStyleBackColor = True
        '
        'But4LB
        '
        Me.But4LB.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.But4LB.Location = New System.Drawing.Point(3, 30)
        Me.But4LB.Name = "But4LB"
        Me.But4LB.Size = New System.Drawing.Size(41, 23)
        Me.But4LB.TabIndex = 1
        Me.But4LB.UseVisualStyleBackColor = True
        '
        'But4LT
        '
        Me.But4LT.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.But4LT.Location = New System.Drawing.Point(3, 3)
        Me.But4LT.Name = "But4LT"
        Me.But4LT.Size = New System.Drawing.Size(41, 23)
        Me.But4LT.TabIndex = 1
        Me.But4LT.UseVisualStyleBackColor = True
        '
        'NumWscale
        '
        Me.NumWscale.Location = New System.Drawing.Point(81, 28)
        Me.NumWscale.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumWscale.Name = "NumWscale"
        Me.NumWscale.Size = New System.Drawing.Size(50, 20)
        Me.NumWscale.TabIndex = 5
        Me.NumWscale.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NumHscale
        '
        Me.NumHscale.Location = New System.Drawing.Point(222, 28)
        Me.NumHscale.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumHscale.Name = "NumHscale"
        Me.NumHscale.Size = New System.Drawing.Size(50, 20)
        Me.NumHscale.TabIndex = 5
        Me.NumHscale.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(37, 30)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(35, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Width"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.NumWscale)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.NumHscale)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 76)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(315, 66)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "% of Monitor Size"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(178, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Height"
        '
        'F_WinAlign
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(339, 154)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "F_WinAlign"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Align Windows"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        CType(Me.NumWscale, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumHscale, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents But2Top As System.Windows.Forms.Button
    Friend WithEvents But2Bottom As System.Windows.Forms.Button
    Friend WithEvents But2Left As System.Windows.Forms.Button
    Friend WithEvents But2Right As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents But4LT As System.Windows.Forms.Button
    Friend WithEvents But4RT As System.Windows.Forms.Button
    Friend WithEvents But4RB As System.Windows.Forms.Button
    Friend WithEvents But4LB As System.Windows.Forms.Button
    Friend WithEvents NumWscale As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumHscale As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
