<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FocusSlideDialog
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
        Me.lblReorderingOption = New System.Windows.Forms.Label()
        Me.cbxReorderingOption = New System.Windows.Forms.ComboBox()
        Me.btnAddSlide = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblReorderingOption
        '
        Me.lblReorderingOption.AutoSize = True
        Me.lblReorderingOption.Location = New System.Drawing.Point(15, 22)
        Me.lblReorderingOption.Name = "lblReorderingOption"
        Me.lblReorderingOption.Text = "After each round:"
        '
        'cbxReorderingOption
        '
        Me.cbxReorderingOption.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxReorderingOption.Items.AddRange(New Object() {"Pick Best", "Pick Worst"})
        Me.cbxReorderingOption.Location = New System.Drawing.Point(130, 18)
        Me.cbxReorderingOption.Name = "cbxReorderingOption"
        Me.cbxReorderingOption.Size = New System.Drawing.Size(140, 21)
        Me.cbxReorderingOption.TabIndex = 0
        '
        'btnAddSlide
        '
        Me.btnAddSlide.Location = New System.Drawing.Point(114, 60)
        Me.btnAddSlide.Name = "btnAddSlide"
        Me.btnAddSlide.Size = New System.Drawing.Size(75, 25)
        Me.btnAddSlide.TabIndex = 1
        Me.btnAddSlide.Text = "&Add Slide"
        Me.btnAddSlide.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(195, 60)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 25)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'FocusSlideDialog
        '
        Me.AcceptButton = Me.btnAddSlide
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(285, 97)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnAddSlide)
        Me.Controls.Add(Me.cbxReorderingOption)
        Me.Controls.Add(Me.lblReorderingOption)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FocusSlideDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Focused Selection Slide"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblReorderingOption As System.Windows.Forms.Label
    Friend WithEvents cbxReorderingOption As System.Windows.Forms.ComboBox
    Friend WithEvents btnAddSlide As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
