<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_ChConfig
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
        Me.ButFitX = New System.Windows.Forms.Button()
        Me.ButFitY = New System.Windows.Forms.Button()
        Me.ButFitZ = New System.Windows.Forms.Button()
        Me.LbWiByValColName = New System.Windows.Forms.Label()
        Me.RbWidthByVal = New System.Windows.Forms.RadioButton()
        Me.RbWidthFix = New System.Windows.Forms.RadioButton()
        Me.NumLineWidth = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.LbColByValColName = New System.Windows.Forms.Label()
        Me.RbColByVal = New System.Windows.Forms.RadioButton()
        Me.RbColFix = New System.Windows.Forms.RadioButton()
        Me.PicBoxColor = New System.Windows.Forms.PictureBox()
        Me.ChLines = New System.Windows.Forms.CheckBox()
        Me.ChPoints = New System.Windows.Forms.CheckBox()
        Me.NumPtsWidth = New System.Windows.Forms.NumericUpDown()
        Me.ButLeftRight = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ChSegMode = New System.Windows.Forms.CheckBox()
        Me.PnSeg = New System.Windows.Forms.Panel()
        Me.LbSegEnd = New System.Windows.Forms.Label()
        Me.BtXYE = New System.Windows.Forms.Button()
        Me.LbSegStart = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ChFrame = New System.Windows.Forms.CheckBox()
        Me.BtXYS = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.BtOK = New System.Windows.Forms.Button()
        Me.ChDelaunay = New System.Windows.Forms.CheckBox()
        CType(Me.NumLineWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PicBoxColor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumPtsWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.PnSeg.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButFitX
        '
        Me.ButFitX.Location = New System.Drawing.Point(270, 153)
        Me.ButFitX.Name = "ButFitX"
        Me.ButFitX.Size = New System.Drawing.Size(90, 30)
        Me.ButFitX.TabIndex = 20
        Me.ButFitX.Text = "Fit X axis"
        Me.ButFitX.UseVisualStyleBackColor = True
        '
        'ButFitY
        '
        Me.ButFitY.Location = New System.Drawing.Point(270, 189)
        Me.ButFitY.Name = "ButFitY"
        Me.ButFitY.Size = New System.Drawing.Size(90, 30)
        Me.ButFitY.TabIndex = 22
        Me.ButFitY.Text = "Fit Y axis"
        Me.ButFitY.UseVisualStyleBackColor = True
        '
        'ButFitZ
        '
        Me.ButFitZ.Location = New System.Drawing.Point(270, 225)
        Me.ButFitZ.Name = "ButFitZ"
        Me.ButFitZ.Size = New System.Drawing.Size(90, 30)
        Me.ButFitZ.TabIndex = 26
        Me.ButFitZ.Text = "Fit Color Scale"
        Me.ButFitZ.UseVisualStyleBackColor = True
        '
        'LbWiByValColName
        '
        Me.LbWiByValColName.AutoSize = True
        Me.LbWiByValColName.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbWiByValColName.Location = New System.Drawing.Point(109, 77)
        Me.LbWiByValColName.Name = "LbWiByValColName"
        Me.LbWiByValColName.Size = New System.Drawing.Size(14, 14)
        Me.LbWiByValColName.TabIndex = 9
        Me.LbWiByValColName.Text = "-"
        '
        'RbWidthByVal
        '
        Me.RbWidthByVal.AutoSize = True
        Me.RbWidthByVal.Location = New System.Drawing.Point(6, 75)
        Me.RbWidthByVal.Name = "RbWidthByVal"
        Me.RbWidthByVal.Size = New System.Drawing.Size(99, 17)
        Me.RbWidthByVal.TabIndex = 8
        Me.RbWidthByVal.TabStop = True
        Me.RbWidthByVal.Text = "Scale by Value:"
        Me.RbWidthByVal.UseVisualStyleBackColor = True
        '
        'RbWidthFix
        '
        Me.RbWidthFix.AutoSize = True
        Me.RbWidthFix.Location = New System.Drawing.Point(6, 19)
        Me.RbWidthFix.Name = "RbWidthFix"
        Me.RbWidthFix.Size = New System.Drawing.Size(98, 17)
        Me.RbWidthFix.TabIndex = 8
        Me.RbWidthFix.TabStop = True
        Me.RbWidthFix.Text = "Constant Width"
        Me.RbWidthFix.UseVisualStyleBackColor = True
        '
        'NumLineWidth
        '
        Me.NumLineWidth.Location = New System.Drawing.Point(60, 42)
        Me.NumLineWidth.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NumLineWidth.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumLineWidth.Name = "NumLineWidth"
        Me.NumLineWidth.Size = New System.Drawing.Size(42, 20)
        Me.NumLineWidth.TabIndex = 0
        Me.NumLineWidth.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.LbColByValColName)
        Me.GroupBox2.Controls.Add(Me.RbColByVal)
        Me.GroupBox2.Controls.Add(Me.RbColFix)
        Me.GroupBox2.Controls.Add(Me.PicBoxColor)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 266)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(246, 65)
        Me.GroupBox2.TabIndex = 7
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Color"
        '
        'LbColByValColName
        '
        Me.LbColByValColName.AutoSize = True
        Me.LbColByValColName.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbColByValColName.Location = New System.Drawing.Point(109, 44)
        Me.LbColByValColName.Name = "LbColByValColName"
        Me.LbColByValColName.Size = New System.Drawing.Size(14, 14)
        Me.LbColByValColName.TabIndex = 6
        Me.LbColByValColName.Text = "-"
        '
        'RbColByVal
        '
        Me.RbColByVal.AutoSize = True
        Me.RbColByVal.Location = New System.Drawing.Point(6, 42)
        Me.RbColByVal.Name = "RbColByVal"
        Me.RbColByVal.Size = New System.Drawing.Size(96, 17)
        Me.RbColByVal.TabIndex = 0
        Me.RbColByVal.Text = "Color by Value:"
        Me.RbColByVal.UseVisualStyleBackColor = True
        '
        'RbColFix
        '
        Me.RbColFix.AutoSize = True
        Me.RbColFix.Location = New System.Drawing.Point(6, 19)
        Me.RbColFix.Name = "RbColFix"
        Me.RbColFix.Size = New System.Drawing.Size(81, 17)
        Me.RbColFix.TabIndex = 0
        Me.RbColFix.Text = "Single Color"
        Me.RbColFix.UseVisualStyleBackColor = True
        '
        'PicBoxColor
        '
        Me.PicBoxColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PicBoxColor.Location = New System.Drawing.Point(107, 19)
        Me.PicBoxColor.Name = "PicBoxColor"
        Me.PicBoxColor.Size = New System.Drawing.Size(31, 17)
        Me.PicBoxColor.TabIndex = 5
        Me.PicBoxColor.TabStop = False
        '
        'ChLines
        '
        Me.ChLines.AutoSize = True
        Me.ChLines.Location = New System.Drawing.Point(6, 19)
        Me.ChLines.Name = "ChLines"
        Me.ChLines.Size = New System.Drawing.Size(51, 17)
        Me.ChLines.TabIndex = 6
        Me.ChLines.Text = "Lines"
        Me.ChLines.UseVisualStyleBackColor = True
        '
        'ChPoints
        '
        Me.ChPoints.AutoSize = True
        Me.ChPoints.Location = New System.Drawing.Point(68, 19)
        Me.ChPoints.Name = "ChPoints"
        Me.ChPoints.Size = New System.Drawing.Size(55, 17)
        Me.ChPoints.TabIndex = 6
        Me.ChPoints.Text = "Points"
        Me.ChPoints.UseVisualStyleBackColor = True
        '
        'NumPtsWidth
        '
        Me.NumPtsWidth.Location = New System.Drawing.Point(160, 42)
        Me.NumPtsWidth.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NumPtsWidth.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.NumPtsWidth.Name = "NumPtsWidth"
        Me.NumPtsWidth.Size = New System.Drawing.Size(42, 20)
        Me.NumPtsWidth.TabIndex = 0
        Me.NumPtsWidth.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'ButLeftRight
        '
        Me.ButLeftRight.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButLeftRight.Location = New System.Drawing.Point(270, 101)
        Me.ButLeftRight.Name = "ButLeftRight"
        Me.ButLeftRight.Size = New System.Drawing.Size(90, 30)
        Me.ButLeftRight.TabIndex = 27
        Me.ButLeftRight.TabStop = False
        Me.ButLeftRight.Text = "LR"
        Me.ButLeftRight.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(22, 44)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(32, 13)
        Me.Label3.TabIndex = 28
        Me.Label3.Text = "Lines"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(118, 44)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(36, 13)
        Me.Label4.TabIndex = 28
        Me.Label4.Text = "Points"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.RbWidthFix)
        Me.GroupBox1.Controls.Add(Me.NumPtsWidth)
        Me.GroupBox1.Controls.Add(Me.NumLineWidth)
        Me.GroupBox1.Controls.Add(Me.LbWiByValColName)
        Me.GroupBox1.Controls.Add(Me.RbWidthByVal)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 153)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(246, 107)
        Me.GroupBox1.TabIndex = 28
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Width"
        '
        'ChSegMode
        '
        Me.ChSegMode.AutoSize = True
        Me.ChSegMode.Location = New System.Drawing.Point(150, 19)
        Me.ChSegMode.Name = "ChSegMode"
        Me.ChSegMode.Size = New System.Drawing.Size(96, 17)
        Me.ChSegMode.TabIndex = 29
        Me.ChSegMode.Text = "Line Segments"
        Me.ChSegMode.UseVisualStyleBackColor = True
        '
        'PnSeg
        '
        Me.PnSeg.Controls.Add(Me.LbSegEnd)
        Me.PnSeg.Controls.Add(Me.BtXYE)
        Me.PnSeg.Location = New System.Drawing.Point(183, 9)
        Me.PnSeg.Name = "PnSeg"
        Me.PnSeg.Size = New System.Drawing.Size(184, 55)
        Me.PnSeg.TabIndex = 32
        '
        'LbSegEnd
        '
        Me.LbSegEnd.AutoSize = True
        Me.LbSegEnd.Location = New System.Drawing.Point(69, 5)
        Me.LbSegEnd.Name = "LbSegEnd"
        Me.LbSegEnd.Size = New System.Drawing.Size(53, 13)
        Me.LbSegEnd.TabIndex = 33
        Me.LbSegEnd.Text = "End Point"
        '
        'BtXYE
        '
        Me.BtXYE.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtXYE.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtXYE.Location = New System.Drawing.Point(12, 21)
        Me.BtXYE.Name = "BtXYE"
        Me.BtXYE.Size = New System.Drawing.Size(165, 25)
        Me.BtXYE.TabIndex = 36
        Me.BtXYE.Text = "BtXYE"
        Me.BtXYE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtXYE.UseVisualStyleBackColor = True
        '
        'LbSegStart
        '
        Me.LbSegStart.AutoSize = True
        Me.LbSegStart.Location = New System.Drawing.Point(12, 14)
        Me.LbSegStart.Name = "LbSegStart"
        Me.LbSegStart.Size = New System.Drawing.Size(56, 13)
        Me.LbSegStart.TabIndex = 33
        Me.LbSegStart.Text = "Start Point"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(295, 85)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(35, 13)
        Me.Label5.TabIndex = 34
        Me.Label5.Text = "Y axis"
        '
        'ChFrame
        '
        Me.ChFrame.AutoSize = True
        Me.ChFrame.Enabled = False
        Me.ChFrame.Location = New System.Drawing.Point(83, 44)
        Me.ChFrame.Name = "ChFrame"
        Me.ChFrame.Size = New System.Drawing.Size(55, 17)
        Me.ChFrame.TabIndex = 35
        Me.ChFrame.Text = "Frame"
        Me.ChFrame.UseVisualStyleBackColor = True
        '
        'BtXYS
        '
        Me.BtXYS.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtXYS.Location = New System.Drawing.Point(12, 30)
        Me.BtXYS.Name = "BtXYS"
        Me.BtXYS.Size = New System.Drawing.Size(165, 25)
        Me.BtXYS.TabIndex = 36
        Me.BtXYS.Text = "BtXYS"
        Me.BtXYS.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtXYS.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.ChLines)
        Me.GroupBox3.Controls.Add(Me.ChPoints)
        Me.GroupBox3.Controls.Add(Me.ChFrame)
        Me.GroupBox3.Controls.Add(Me.ChSegMode)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 70)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(252, 77)
        Me.GroupBox3.TabIndex = 38
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Style"
        '
        'BtOK
        '
        Me.BtOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtOK.Location = New System.Drawing.Point(270, 304)
        Me.BtOK.Name = "BtOK"
        Me.BtOK.Size = New System.Drawing.Size(90, 27)
        Me.BtOK.TabIndex = 39
        Me.BtOK.Text = "OK"
        Me.BtOK.UseVisualStyleBackColor = True
        '
        'ChDelaunay
        '
        Me.ChDelaunay.AutoSize = True
        Me.ChDelaunay.Location = New System.Drawing.Point(264, 281)
        Me.ChDelaunay.Name = "ChDelaunay"
        Me.ChDelaunay.Size = New System.Drawing.Size(102, 17)
        Me.ChDelaunay.TabIndex = 40
        Me.ChDelaunay.Text = "Delaunay BETA"
        Me.ChDelaunay.UseVisualStyleBackColor = True
        '
        'F_ChConfig
        '
        Me.AcceptButton = Me.BtOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(372, 343)
        Me.Controls.Add(Me.ChDelaunay)
        Me.Controls.Add(Me.ButFitZ)
        Me.Controls.Add(Me.ButFitY)
        Me.Controls.Add(Me.ButFitX)
        Me.Controls.Add(Me.BtOK)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.BtXYS)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.LbSegStart)
        Me.Controls.Add(Me.PnSeg)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ButLeftRight)
        Me.Controls.Add(Me.GroupBox2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "F_ChConfig"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "F_ChannelConfig"
        CType(Me.NumLineWidth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.PicBoxColor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumPtsWidth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.PnSeg.ResumeLayout(False)
        Me.PnSeg.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButFitX As System.Windows.Forms.Button
    Friend WithEvents ButFitY As System.Windows.Forms.Button
    Friend WithEvents ButFitZ As System.Windows.Forms.Button
    Friend WithEvents PicBoxColor As System.Windows.Forms.PictureBox
    Friend WithEvents NumLineWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents ButLeftRight As System.Windows.Forms.Button
    Friend WithEvents ChLines As System.Windows.Forms.CheckBox
    Friend WithEvents ChPoints As System.Windows.Forms.CheckBox
    Friend WithEvents NumPtsWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RbColByVal As System.Windows.Forms.RadioButton
    Friend WithEvents RbColFix As System.Windows.Forms.RadioButton
    Friend WithEvents RbWidthByVal As System.Windows.Forms.RadioButton
    Friend WithEvents RbWidthFix As System.Windows.Forms.RadioButton
    Friend WithEvents LbColByValColName As System.Windows.Forms.Label
    Friend WithEvents LbWiByValColName As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ChSegMode As System.Windows.Forms.CheckBox
    Friend WithEvents PnSeg As System.Windows.Forms.Panel
    Friend WithEvents LbSegEnd As System.Windows.Forms.Label
    Friend WithEvents LbSegStart As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ChFrame As System.Windows.Forms.CheckBox
    Friend WithEvents BtXYS As System.Windows.Forms.Button
    Friend WithEvents BtXYE As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents BtOK As System.Windows.Forms.Button
    Friend WithEvents ChDelaunay As System.Windows.Forms.CheckBox
End Class
