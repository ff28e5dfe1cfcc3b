<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RatingSlideDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RatingSlideDialog))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.nuOptionCount = New System.Windows.Forms.NumericUpDown()
        Me.nuDecimal = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnAddSlide = New System.Windows.Forms.Button()
        Me.rbMulti = New System.Windows.Forms.RadioButton()
        Me.rbSingle = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cbxReorderOption = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.nuRatingScale = New System.Windows.Forms.NumericUpDown()
        Me.lblRatingScale = New System.Windows.Forms.Label()
        CType(Me.nuOptionCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuDecimal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.nuRatingScale, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(82, 72)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(102, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Number of Answers:"
        '
        'nuOptionCount
        '
        Me.nuOptionCount.BackColor = System.Drawing.Color.White
        Me.nuOptionCount.Location = New System.Drawing.Point(194, 70)
        Me.nuOptionCount.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.nuOptionCount.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.nuOptionCount.Name = "nuOptionCount"
        Me.nuOptionCount.ReadOnly = True
        Me.nuOptionCount.Size = New System.Drawing.Size(47, 20)
        Me.nuOptionCount.TabIndex = 1
        Me.nuOptionCount.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'nuDecimal
        '
        Me.nuDecimal.BackColor = System.Drawing.Color.White
        Me.nuDecimal.Location = New System.Drawing.Point(194, 147)
        Me.nuDecimal.Maximum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.nuDecimal.Name = "nuDecimal"
        Me.nuDecimal.ReadOnly = True
        Me.nuDecimal.Size = New System.Drawing.Size(47, 20)
        Me.nuDecimal.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(98, 147)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(83, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Decimal Places:"
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.btnCancel.Location = New System.Drawing.Point(209, 244)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 21)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnAddSlide
        '
        Me.btnAddSlide.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.btnAddSlide.Location = New System.Drawing.Point(128, 244)
        Me.btnAddSlide.Name = "btnAddSlide"
        Me.btnAddSlide.Size = New System.Drawing.Size(75, 21)
        Me.btnAddSlide.TabIndex = 2
        Me.btnAddSlide.Text = "Insert Slide"
        Me.btnAddSlide.UseVisualStyleBackColor = False
        '
        'rbMulti
        '
        Me.rbMulti.AutoSize = True
        Me.rbMulti.Checked = True
        Me.rbMulti.Location = New System.Drawing.Point(27, 21)
        Me.rbMulti.Name = "rbMulti"
        Me.rbMulti.Size = New System.Drawing.Size(115, 17)
        Me.rbMulti.TabIndex = 3
        Me.rbMulti.TabStop = True
        Me.rbMulti.Text = "Multi-Digit Keypads"
        Me.rbMulti.UseVisualStyleBackColor = True
        '
        'rbSingle
        '
        Me.rbSingle.AutoSize = True
        Me.rbSingle.Location = New System.Drawing.Point(150, 22)
        Me.rbSingle.Name = "rbSingle"
        Me.rbSingle.Size = New System.Drawing.Size(122, 17)
        Me.rbSingle.TabIndex = 3
        Me.rbSingle.Text = "Single-Digit Keypads"
        Me.rbSingle.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbMulti)
        Me.GroupBox1.Controls.Add(Me.rbSingle)
        Me.GroupBox1.Location = New System.Drawing.Point(5, 9)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(279, 53)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Keypad Type"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.Panel1.Location = New System.Drawing.Point(0, 233)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(377, 41)
        Me.Panel1.TabIndex = 71
        '
        'cbxReorderOption
        '
        Me.cbxReorderOption.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxReorderOption.FormattingEnabled = True
        Me.cbxReorderOption.Items.AddRange(New Object() {"Rate Best to Worst", "Rate Worst to Best", "Un-Ordered"})
        Me.cbxReorderOption.Location = New System.Drawing.Point(191, 183)
        Me.cbxReorderOption.Name = "cbxReorderOption"
        Me.cbxReorderOption.Size = New System.Drawing.Size(131, 21)
        Me.cbxReorderOption.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(55, 189)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(126, 13)
        Me.Label2.TabIndex = 73
        Me.Label2.Text = "Final Re-Ordering Option:"
        '
        'nuRatingScale
        '
        Me.nuRatingScale.BackColor = System.Drawing.Color.White
        Me.nuRatingScale.Location = New System.Drawing.Point(194, 108)
        Me.nuRatingScale.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.nuRatingScale.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nuRatingScale.Name = "nuRatingScale"
        Me.nuRatingScale.ReadOnly = True
        Me.nuRatingScale.Size = New System.Drawing.Size(47, 20)
        Me.nuRatingScale.TabIndex = 2
        Me.nuRatingScale.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'lblRatingScale
        '
        Me.lblRatingScale.AutoSize = True
        Me.lblRatingScale.Location = New System.Drawing.Point(110, 108)
        Me.lblRatingScale.Name = "lblRatingScale"
        Me.lblRatingScale.Size = New System.Drawing.Size(71, 13)
        Me.lblRatingScale.TabIndex = 74
        Me.lblRatingScale.Text = "Rating Scale:"
        '
        'RatingSlideDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(377, 275)
        Me.Controls.Add(Me.nuRatingScale)
        Me.Controls.Add(Me.lblRatingScale)
        Me.Controls.Add(Me.cbxReorderOption)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnAddSlide)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.nuDecimal)
        Me.Controls.Add(Me.nuOptionCount)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Panel1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RatingSlideDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Rating Slide Settings"
        CType(Me.nuOptionCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuDecimal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.nuRatingScale, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents nuOptionCount As System.Windows.Forms.NumericUpDown
    Friend WithEvents nuDecimal As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnAddSlide As System.Windows.Forms.Button
    Friend WithEvents rbMulti As System.Windows.Forms.RadioButton
    Friend WithEvents rbSingle As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cbxReorderOption As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents nuRatingScale As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblRatingScale As System.Windows.Forms.Label
End Class
