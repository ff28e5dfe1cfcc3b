<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MultiVoteSlideDialog
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.rbSingle = New System.Windows.Forms.RadioButton()
        Me.rbMulti = New System.Windows.Forms.RadioButton()
        Me.lblVotesPerKeypad = New System.Windows.Forms.Label()
        Me.nuVotesPerKeypad = New System.Windows.Forms.NumericUpDown()
        Me.chkAllowVotesPerOption = New System.Windows.Forms.CheckBox()
        Me.btnAddSlide = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        CType(Me.nuVotesPerKeypad, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'rbSingle
        '
        Me.rbSingle.AutoSize = True
        Me.rbSingle.Location = New System.Drawing.Point(15, 15)
        Me.rbSingle.Name = "rbSingle"
        Me.rbSingle.TabIndex = 0
        Me.rbSingle.Text = "One vote per keypad"
        '
        'rbMulti
        '
        Me.rbMulti.AutoSize = True
        Me.rbMulti.Checked = True
        Me.rbMulti.Location = New System.Drawing.Point(15, 38)
        Me.rbMulti.Name = "rbMulti"
        Me.rbMulti.TabIndex = 1
        Me.rbMulti.TabStop = True
        Me.rbMulti.Text = "Several votes per keypad"
        '
        'lblVotesPerKeypad
        '
        Me.lblVotesPerKeypad.AutoSize = True
        Me.lblVotesPerKeypad.Location = New System.Drawing.Point(15, 70)
        Me.lblVotesPerKeypad.Name = "lblVotesPerKeypad"
        Me.lblVotesPerKeypad.Text = "Votes per keypad:"
        '
        'nuVotesPerKeypad
        '
        Me.nuVotesPerKeypad.Location = New System.Drawing.Point(150, 67)
        Me.nuVotesPerKeypad.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nuVotesPerKeypad.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nuVotesPerKeypad.Name = "nuVotesPerKeypad"
        Me.nuVotesPerKeypad.Size = New System.Drawing.Size(60, 20)
        Me.nuVotesPerKeypad.TabIndex = 2
        Me.nuVotesPerKeypad.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'chkAllowVotesPerOption
        '
        Me.chkAllowVotesPerOption.AutoSize = True
        Me.chkAllowVotesPerOption.Location = New System.Drawing.Point(15, 98)
        Me.chkAllowVotesPerOption.Name = "chkAllowVotesPerOption"
        Me.chkAllowVotesPerOption.TabIndex = 3
        Me.chkAllowVotesPerOption.Text = "Allow more than one vote for an option"
        '
        'btnAddSlide
        '
        Me.btnAddSlide.Location = New System.Drawing.Point(114, 132)
        Me.btnAddSlide.Name = "btnAddSlide"
        Me.btnAddSlide.Size = New System.Drawing.Size(75, 25)
        Me.btnAddSlide.TabIndex = 4
        Me.btnAddSlide.Text = "&Add Slide"
        Me.btnAddSlide.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(195, 132)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 25)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'MultiVoteSlideDialog
        '
        Me.AcceptButton = Me.btnAddSlide
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(285, 170)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnAddSlide)
        Me.Controls.Add(Me.chkAllowVotesPerOption)
        Me.Controls.Add(Me.nuVotesPerKeypad)
        Me.Controls.Add(Me.lblVotesPerKeypad)
        Me.Controls.Add(Me.rbMulti)
        Me.Controls.Add(Me.rbSingle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MultiVoteSlideDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Multi-Vote Slide"
        CType(Me.nuVotesPerKeypad, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents rbSingle As System.Windows.Forms.RadioButton
    Friend WithEvents rbMulti As System.Windows.Forms.RadioButton
    Friend WithEvents lblVotesPerKeypad As System.Windows.Forms.Label
    Friend WithEvents nuVotesPerKeypad As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkAllowVotesPerOption As System.Windows.Forms.CheckBox
    Friend WithEvents btnAddSlide As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
