<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.TB_Results = New System.Windows.Forms.TextBox()
        Me.BT_SelectBitmaps = New System.Windows.Forms.Button()
        Me.BT_SelectOutputFolder = New System.Windows.Forms.Button()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.GB_Rotations = New System.Windows.Forms.GroupBox()
        Me.CheckBox12 = New System.Windows.Forms.CheckBox()
        Me.CheckBox11 = New System.Windows.Forms.CheckBox()
        Me.CheckBox10 = New System.Windows.Forms.CheckBox()
        Me.CheckBox9 = New System.Windows.Forms.CheckBox()
        Me.CheckBox8 = New System.Windows.Forms.CheckBox()
        Me.CheckBox7 = New System.Windows.Forms.CheckBox()
        Me.CheckBox6 = New System.Windows.Forms.CheckBox()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.NUD_Threshold = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.BT_Stop = New System.Windows.Forms.Button()
        Me.PrB_1 = New System.Windows.Forms.ProgressBar()
        Me.BT_Run = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.LBL_Progress = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CB_CropMark = New System.Windows.Forms.CheckBox()
        Me.CB_VerifyToClip = New System.Windows.Forms.CheckBox()
        Me.TB_PrinterQueue = New System.Windows.Forms.TextBox()
        Me.CB_VerifyPrint = New System.Windows.Forms.CheckBox()
        Me.BT_Help = New System.Windows.Forms.Button()
        Me.AddCommentUI = New System.Windows.Forms.CheckBox()
        Me.GB_Rotations.SuspendLayout()
        CType(Me.NUD_Threshold, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'TB_Results
        '
        Me.TB_Results.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TB_Results.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TB_Results.Location = New System.Drawing.Point(8, 40)
        Me.TB_Results.Multiline = True
        Me.TB_Results.Name = "TB_Results"
        Me.TB_Results.ReadOnly = True
        Me.TB_Results.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TB_Results.Size = New System.Drawing.Size(439, 162)
        Me.TB_Results.TabIndex = 0
        '
        'BT_SelectBitmaps
        '
        Me.BT_SelectBitmaps.Location = New System.Drawing.Point(8, 8)
        Me.BT_SelectBitmaps.Name = "BT_SelectBitmaps"
        Me.BT_SelectBitmaps.Size = New System.Drawing.Size(120, 23)
        Me.BT_SelectBitmaps.TabIndex = 1
        Me.BT_SelectBitmaps.Text = "Select input files..."
        Me.BT_SelectBitmaps.UseVisualStyleBackColor = True
        '
        'BT_SelectOutputFolder
        '
        Me.BT_SelectOutputFolder.Location = New System.Drawing.Point(8, 40)
        Me.BT_SelectOutputFolder.Name = "BT_SelectOutputFolder"
        Me.BT_SelectOutputFolder.Size = New System.Drawing.Size(120, 23)
        Me.BT_SelectOutputFolder.TabIndex = 2
        Me.BT_SelectOutputFolder.Text = "Select output folder..."
        Me.BT_SelectOutputFolder.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(8, 16)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(32, 17)
        Me.CheckBox1.TabIndex = 3
        Me.CheckBox1.Tag = "0"
        Me.CheckBox1.Text = "0"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'GB_Rotations
        '
        Me.GB_Rotations.Controls.Add(Me.CheckBox12)
        Me.GB_Rotations.Controls.Add(Me.CheckBox11)
        Me.GB_Rotations.Controls.Add(Me.CheckBox10)
        Me.GB_Rotations.Controls.Add(Me.CheckBox9)
        Me.GB_Rotations.Controls.Add(Me.CheckBox8)
        Me.GB_Rotations.Controls.Add(Me.CheckBox7)
        Me.GB_Rotations.Controls.Add(Me.CheckBox6)
        Me.GB_Rotations.Controls.Add(Me.CheckBox5)
        Me.GB_Rotations.Controls.Add(Me.CheckBox4)
        Me.GB_Rotations.Controls.Add(Me.CheckBox3)
        Me.GB_Rotations.Controls.Add(Me.CheckBox2)
        Me.GB_Rotations.Controls.Add(Me.CheckBox1)
        Me.GB_Rotations.Location = New System.Drawing.Point(136, 8)
        Me.GB_Rotations.Name = "GB_Rotations"
        Me.GB_Rotations.Size = New System.Drawing.Size(152, 87)
        Me.GB_Rotations.TabIndex = 5
        Me.GB_Rotations.TabStop = False
        Me.GB_Rotations.Text = "Rotations"
        '
        'CheckBox12
        '
        Me.CheckBox12.AutoSize = True
        Me.CheckBox12.Location = New System.Drawing.Point(104, 64)
        Me.CheckBox12.Name = "CheckBox12"
        Me.CheckBox12.Size = New System.Drawing.Size(34, 17)
        Me.CheckBox12.TabIndex = 14
        Me.CheckBox12.Tag = "3"
        Me.CheckBox12.Text = "D"
        Me.CheckBox12.UseVisualStyleBackColor = True
        '
        'CheckBox11
        '
        Me.CheckBox11.AutoSize = True
        Me.CheckBox11.Location = New System.Drawing.Point(104, 48)
        Me.CheckBox11.Name = "CheckBox11"
        Me.CheckBox11.Size = New System.Drawing.Size(33, 17)
        Me.CheckBox11.TabIndex = 13
        Me.CheckBox11.Tag = "2"
        Me.CheckBox11.Text = "C"
        Me.CheckBox11.UseVisualStyleBackColor = True
        '
        'CheckBox10
        '
        Me.CheckBox10.AutoSize = True
        Me.CheckBox10.Location = New System.Drawing.Point(104, 32)
        Me.CheckBox10.Name = "CheckBox10"
        Me.CheckBox10.Size = New System.Drawing.Size(33, 17)
        Me.CheckBox10.TabIndex = 12
        Me.CheckBox10.Tag = "1"
        Me.CheckBox10.Text = "B"
        Me.CheckBox10.UseVisualStyleBackColor = True
        '
        'CheckBox9
        '
        Me.CheckBox9.AutoSize = True
        Me.CheckBox9.Location = New System.Drawing.Point(104, 16)
        Me.CheckBox9.Name = "CheckBox9"
        Me.CheckBox9.Size = New System.Drawing.Size(33, 17)
        Me.CheckBox9.TabIndex = 11
        Me.CheckBox9.Tag = "0"
        Me.CheckBox9.Text = "A"
        Me.CheckBox9.UseVisualStyleBackColor = True
        '
        'CheckBox8
        '
        Me.CheckBox8.AutoSize = True
        Me.CheckBox8.Location = New System.Drawing.Point(56, 64)
        Me.CheckBox8.Name = "CheckBox8"
        Me.CheckBox8.Size = New System.Drawing.Size(32, 17)
        Me.CheckBox8.TabIndex = 10
        Me.CheckBox8.Tag = "3"
        Me.CheckBox8.Text = "7"
        Me.CheckBox8.UseVisualStyleBackColor = True
        '
        'CheckBox7
        '
        Me.CheckBox7.AutoSize = True
        Me.CheckBox7.Location = New System.Drawing.Point(56, 48)
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.Size = New System.Drawing.Size(32, 17)
        Me.CheckBox7.TabIndex = 9
        Me.CheckBox7.Tag = "2"
        Me.CheckBox7.Text = "6"
        Me.CheckBox7.UseVisualStyleBackColor = True
        '
        'CheckBox6
        '
        Me.CheckBox6.AutoSize = True
        Me.CheckBox6.Location = New System.Drawing.Point(56, 32)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.Size = New System.Drawing.Size(32, 17)
        Me.CheckBox6.TabIndex = 8
        Me.CheckBox6.Tag = "1"
        Me.CheckBox6.Text = "5"
        Me.CheckBox6.UseVisualStyleBackColor = True
        '
        'CheckBox5
        '
        Me.CheckBox5.AutoSize = True
        Me.CheckBox5.Location = New System.Drawing.Point(56, 16)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(32, 17)
        Me.CheckBox5.TabIndex = 7
        Me.CheckBox5.Tag = "0"
        Me.CheckBox5.Text = "4"
        Me.CheckBox5.UseVisualStyleBackColor = True
        '
        'CheckBox4
        '
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Location = New System.Drawing.Point(8, 64)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(32, 17)
        Me.CheckBox4.TabIndex = 6
        Me.CheckBox4.Tag = "3"
        Me.CheckBox4.Text = "3"
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Location = New System.Drawing.Point(8, 48)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(32, 17)
        Me.CheckBox3.TabIndex = 5
        Me.CheckBox3.Tag = "2"
        Me.CheckBox3.Text = "2"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(8, 32)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(32, 17)
        Me.CheckBox2.TabIndex = 4
        Me.CheckBox2.Tag = "1"
        Me.CheckBox2.Text = "1"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'NUD_Threshold
        '
        Me.NUD_Threshold.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NUD_Threshold.Location = New System.Drawing.Point(29, 16)
        Me.NUD_Threshold.Name = "NUD_Threshold"
        Me.NUD_Threshold.Size = New System.Drawing.Size(56, 20)
        Me.NUD_Threshold.TabIndex = 5
        Me.NUD_Threshold.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NUD_Threshold.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.NUD_Threshold)
        Me.GroupBox1.Location = New System.Drawing.Point(296, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(114, 40)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Threshold B/W %"
        '
        'BT_Stop
        '
        Me.BT_Stop.Location = New System.Drawing.Point(72, 72)
        Me.BT_Stop.Name = "BT_Stop"
        Me.BT_Stop.Size = New System.Drawing.Size(56, 23)
        Me.BT_Stop.TabIndex = 4
        Me.BT_Stop.Text = "Stop"
        Me.BT_Stop.UseVisualStyleBackColor = True
        '
        'PrB_1
        '
        Me.PrB_1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrB_1.Location = New System.Drawing.Point(8, 16)
        Me.PrB_1.Name = "PrB_1"
        Me.PrB_1.Size = New System.Drawing.Size(439, 23)
        Me.PrB_1.TabIndex = 8
        '
        'BT_Run
        '
        Me.BT_Run.Location = New System.Drawing.Point(8, 72)
        Me.BT_Run.Name = "BT_Run"
        Me.BT_Run.Size = New System.Drawing.Size(48, 23)
        Me.BT_Run.TabIndex = 3
        Me.BT_Run.Text = "Run"
        Me.BT_Run.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.LBL_Progress)
        Me.GroupBox2.Controls.Add(Me.PrB_1)
        Me.GroupBox2.Controls.Add(Me.TB_Results)
        Me.GroupBox2.Location = New System.Drawing.Point(2, 113)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(455, 210)
        Me.GroupBox2.TabIndex = 9
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Progress"
        '
        'LBL_Progress
        '
        Me.LBL_Progress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LBL_Progress.AutoSize = True
        Me.LBL_Progress.Font = New System.Drawing.Font("Microsoft Sans Serif", 5.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBL_Progress.Location = New System.Drawing.Point(16, 24)
        Me.LBL_Progress.Name = "LBL_Progress"
        Me.LBL_Progress.Size = New System.Drawing.Size(14, 7)
        Me.LBL_Progress.TabIndex = 11
        Me.LBL_Progress.Text = "0/0"
        Me.LBL_Progress.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.CB_CropMark)
        Me.GroupBox3.Controls.Add(Me.CB_VerifyToClip)
        Me.GroupBox3.Controls.Add(Me.TB_PrinterQueue)
        Me.GroupBox3.Controls.Add(Me.CB_VerifyPrint)
        Me.GroupBox3.Location = New System.Drawing.Point(296, 48)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(159, 63)
        Me.GroupBox3.TabIndex = 8
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Verify print"
        '
        'CB_CropMark
        '
        Me.CB_CropMark.AutoSize = True
        Me.CB_CropMark.Location = New System.Drawing.Point(81, 42)
        Me.CB_CropMark.Name = "CB_CropMark"
        Me.CB_CropMark.Size = New System.Drawing.Size(75, 17)
        Me.CB_CropMark.TabIndex = 3
        Me.CB_CropMark.Text = "CropMark."
        Me.CB_CropMark.UseVisualStyleBackColor = True
        '
        'CB_VerifyToClip
        '
        Me.CB_VerifyToClip.AutoSize = True
        Me.CB_VerifyToClip.Location = New System.Drawing.Point(6, 42)
        Me.CB_VerifyToClip.Name = "CB_VerifyToClip"
        Me.CB_VerifyToClip.Size = New System.Drawing.Size(69, 17)
        Me.CB_VerifyToClip.TabIndex = 2
        Me.CB_VerifyToClip.Text = "To ClipB."
        Me.CB_VerifyToClip.UseVisualStyleBackColor = True
        '
        'TB_PrinterQueue
        '
        Me.TB_PrinterQueue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TB_PrinterQueue.Location = New System.Drawing.Point(24, 16)
        Me.TB_PrinterQueue.Name = "TB_PrinterQueue"
        Me.TB_PrinterQueue.Size = New System.Drawing.Size(127, 20)
        Me.TB_PrinterQueue.TabIndex = 1
        Me.TB_PrinterQueue.Text = "\\server\printer"
        '
        'CB_VerifyPrint
        '
        Me.CB_VerifyPrint.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.CB_VerifyPrint.Location = New System.Drawing.Point(6, 15)
        Me.CB_VerifyPrint.Name = "CB_VerifyPrint"
        Me.CB_VerifyPrint.Size = New System.Drawing.Size(15, 20)
        Me.CB_VerifyPrint.TabIndex = 0
        Me.CB_VerifyPrint.UseVisualStyleBackColor = True
        '
        'BT_Help
        '
        Me.BT_Help.AutoSize = True
        Me.BT_Help.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BT_Help.Location = New System.Drawing.Point(416, 18)
        Me.BT_Help.Name = "BT_Help"
        Me.BT_Help.Size = New System.Drawing.Size(23, 23)
        Me.BT_Help.TabIndex = 7
        Me.BT_Help.Text = "?"
        Me.BT_Help.UseVisualStyleBackColor = True
        '
        'AddCommentUI
        '
        Me.AddCommentUI.AutoSize = True
        Me.AddCommentUI.Checked = True
        Me.AddCommentUI.CheckState = System.Windows.Forms.CheckState.Checked
        Me.AddCommentUI.Location = New System.Drawing.Point(144, 95)
        Me.AddCommentUI.Name = "AddCommentUI"
        Me.AddCommentUI.Size = New System.Drawing.Size(94, 17)
        Me.AddCommentUI.TabIndex = 5
        Me.AddCommentUI.Text = "Add comment."
        Me.AddCommentUI.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(459, 329)
        Me.Controls.Add(Me.BT_Help)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.BT_Run)
        Me.Controls.Add(Me.BT_Stop)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GB_Rotations)
        Me.Controls.Add(Me.BT_SelectOutputFolder)
        Me.Controls.Add(Me.BT_SelectBitmaps)
        Me.Controls.Add(Me.AddCommentUI)
        Me.Name = "Form1"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.Text = "Form1"
        Me.GB_Rotations.ResumeLayout(False)
        Me.GB_Rotations.PerformLayout()
        CType(Me.NUD_Threshold, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TB_Results As System.Windows.Forms.TextBox
    Friend WithEvents BT_SelectBitmaps As System.Windows.Forms.Button
    Friend WithEvents BT_SelectOutputFolder As System.Windows.Forms.Button
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents GB_Rotations As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox12 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox11 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox10 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox9 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox8 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox7 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents NUD_Threshold As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents BT_Stop As System.Windows.Forms.Button
    Friend WithEvents PrB_1 As System.Windows.Forms.ProgressBar
    Friend WithEvents BT_Run As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents LBL_Progress As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents TB_PrinterQueue As System.Windows.Forms.TextBox
    Friend WithEvents CB_VerifyPrint As System.Windows.Forms.CheckBox
    Friend WithEvents CB_VerifyToClip As System.Windows.Forms.CheckBox
    Friend WithEvents CB_CropMark As System.Windows.Forms.CheckBox
    Friend WithEvents BT_Help As System.Windows.Forms.Button
    Friend WithEvents AddCommentUI As System.Windows.Forms.CheckBox

End Class
