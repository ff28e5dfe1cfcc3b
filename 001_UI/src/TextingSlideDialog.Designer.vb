<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TextingSlideDialog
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
        Me.lblNumberOfCharacters = New System.Windows.Forms.Label()
        Me.nuNumberOfCharacters = New System.Windows.Forms.NumericUpDown()
        Me.gbResponseOrder = New System.Windows.Forms.GroupBox()
        Me.rbAlpha = New System.Windows.Forms.RadioButton()
        Me.rbChrono = New System.Windows.Forms.RadioButton()
        Me.chkTimeStamps = New System.Windows.Forms.CheckBox()
        Me.btnAddSlide = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        CType(Me.nuNumberOfCharacters, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbResponseOrder.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblNumberOfCharacters
        '
        Me.lblNumberOfCharacters.AutoSize = True
        Me.lblNumberOfCharacters.Location = New System.Drawing.Point(15, 20)
        Me.lblNumberOfCharacters.Name = "lblNumberOfCharacters"
        Me.lblNumberOfCharacters.Text = "Maximum characters:"
        '
        'nuNumberOfCharacters
        '
        Me.nuNumberOfCharacters.Location = New System.Drawing.Point(150, 17)
        Me.nuNumberOfCharacters.Maximum = New Decimal(New Integer() {160, 0, 0, 0})
        Me.nuNumberOfCharacters.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nuNumberOfCharacters.Name = "nuNumberOfCharacters"
        Me.nuNumberOfCharacters.Size = New System.Drawing.Size(60, 20)
        Me.nuNumberOfCharacters.TabIndex = 0
        Me.nuNumberOfCharacters.Value = New Decimal(New Integer() {160, 0, 0, 0})
        '
        'gbResponseOrder
        '
        Me.gbResponseOrder.Controls.Add(Me.rbAlpha)
        Me.gbResponseOrder.Controls.Add(Me.rbChrono)
        Me.gbResponseOrder.Location = New System.Drawing.Point(15, 48)
        Me.gbResponseOrder.Name = "gbResponseOrder"
        Me.gbResponseOrder.Size = New System.Drawing.Size(255, 70)
        Me.gbResponseOrder.TabIndex = 1
        Me.gbResponseOrder.TabStop = False
        Me.gbResponseOrder.Text = "Show responses in"
        '
        'rbAlpha
        '
        Me.rbAlpha.AutoSize = True
        Me.rbAlpha.Checked = True
        Me.rbAlpha.Location = New System.Drawing.Point(12, 20)
        Me.rbAlpha.Name = "rbAlpha"
        Me.rbAlpha.TabIndex = 0
        Me.rbAlpha.TabStop = True
        Me.rbAlpha.Text = "Alphabetical order"
        '
        'rbChrono
        '
        Me.rbChrono.AutoSize = True
        Me.rbChrono.Location = New System.Drawing.Point(12, 43)
        Me.rbChrono.Name = "rbChrono"
        Me.rbChrono.TabIndex = 1
        Me.rbChrono.Text = "Chronological order"
        '
        'chkTimeStamps
        '
        Me.chkTimeStamps.AutoSize = True
        Me.chkTimeStamps.Location = New System.Drawing.Point(18, 128)
        Me.chkTimeStamps.Name = "chkTimeStamps"
        Me.chkTimeStamps.TabIndex = 2
        Me.chkTimeStamps.Text = "Show time stamps"
        '
        'btnAddSlide
        '
        Me.btnAddSlide.Location = New System.Drawing.Point(114, 160)
        Me.btnAddSlide.Name = "btnAddSlide"
        Me.btnAddSlide.Size = New System.Drawing.Size(75, 25)
        Me.btnAddSlide.TabIndex = 3
        Me.btnAddSlide.Text = "&Add Slide"
        Me.btnAddSlide.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(195, 160)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 25)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'TextingSlideDialog
        '
        Me.AcceptButton = Me.btnAddSlide
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(285, 197)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnAddSlide)
        Me.Controls.Add(Me.chkTimeStamps)
        Me.Controls.Add(Me.gbResponseOrder)
        Me.Controls.Add(Me.nuNumberOfCharacters)
        Me.Controls.Add(Me.lblNumberOfCharacters)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TextingSlideDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Texting Slide"
        CType(Me.nuNumberOfCharacters, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbResponseOrder.ResumeLayout(False)
        Me.gbResponseOrder.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblNumberOfCharacters As System.Windows.Forms.Label
    Friend WithEvents nuNumberOfCharacters As System.Windows.Forms.NumericUpDown
    Friend WithEvents gbResponseOrder As System.Windows.Forms.GroupBox
    Friend WithEvents rbAlpha As System.Windows.Forms.RadioButton
    Friend WithEvents rbChrono As System.Windows.Forms.RadioButton
    Friend WithEvents chkTimeStamps As System.Windows.Forms.CheckBox
    Friend WithEvents btnAddSlide As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
