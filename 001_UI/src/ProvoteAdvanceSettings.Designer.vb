<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProvoteAdvanceSettings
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
        Me.lblSelectBase = New System.Windows.Forms.Label()
        Me.cbSelectBase = New System.Windows.Forms.ComboBox()
        Me.lblBaseSerial = New System.Windows.Forms.Label()
        Me.txtBaseSerial = New System.Windows.Forms.TextBox()
        Me.lblBaseAddress = New System.Windows.Forms.Label()
        Me.txtBaseAddress = New System.Windows.Forms.TextBox()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.txtStatus = New System.Windows.Forms.TextBox()
        Me.btnEnable = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblSelectBase
        '
        Me.lblSelectBase.AutoSize = True
        Me.lblSelectBase.Location = New System.Drawing.Point(12, 18)
        Me.lblSelectBase.Name = "lblSelectBase"
        Me.lblSelectBase.Text = "Base ID:"
        '
        'cbSelectBase
        '
        Me.cbSelectBase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSelectBase.Location = New System.Drawing.Point(90, 15)
        Me.cbSelectBase.Name = "cbSelectBase"
        Me.cbSelectBase.Size = New System.Drawing.Size(180, 21)
        Me.cbSelectBase.TabIndex = 0
        '
        'lblBaseSerial
        '
        Me.lblBaseSerial.AutoSize = True
        Me.lblBaseSerial.Location = New System.Drawing.Point(12, 48)
        Me.lblBaseSerial.Name = "lblBaseSerial"
        Me.lblBaseSerial.Text = "Serial:"
        '
        'txtBaseSerial
        '
        Me.txtBaseSerial.Location = New System.Drawing.Point(90, 45)
        Me.txtBaseSerial.Name = "txtBaseSerial"
        Me.txtBaseSerial.ReadOnly = True
        Me.txtBaseSerial.Size = New System.Drawing.Size(180, 20)
        Me.txtBaseSerial.TabIndex = 1
        '
        'lblBaseAddress
        '
        Me.lblBaseAddress.AutoSize = True
        Me.lblBaseAddress.Location = New System.Drawing.Point(12, 78)
        Me.lblBaseAddress.Name = "lblBaseAddress"
        Me.lblBaseAddress.Text = "Address:"
        '
        'txtBaseAddress
        '
        Me.txtBaseAddress.Location = New System.Drawing.Point(90, 75)
        Me.txtBaseAddress.Name = "txtBaseAddress"
        Me.txtBaseAddress.ReadOnly = True
        Me.txtBaseAddress.Size = New System.Drawing.Size(180, 20)
        Me.txtBaseAddress.TabIndex = 2
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(12, 108)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Text = "Status:"
        '
        'txtStatus
        '
        Me.txtStatus.Location = New System.Drawing.Point(90, 105)
        Me.txtStatus.Name = "txtStatus"
        Me.txtStatus.ReadOnly = True
        Me.txtStatus.Size = New System.Drawing.Size(180, 20)
        Me.txtStatus.TabIndex = 3
        '
        'btnEnable
        '
        Me.btnEnable.Location = New System.Drawing.Point(114, 140)
        Me.btnEnable.Name = "btnEnable"
        Me.btnEnable.Size = New System.Drawing.Size(75, 25)
        Me.btnEnable.TabIndex = 4
        Me.btnEnable.Text = "Disable"
        Me.btnEnable.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(195, 140)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 25)
        Me.btnClose.TabIndex = 5
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'ProvoteAdvanceSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(285, 177)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnEnable)
        Me.Controls.Add(Me.txtStatus)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.txtBaseAddress)
        Me.Controls.Add(Me.lblBaseAddress)
        Me.Controls.Add(Me.txtBaseSerial)
        Me.Controls.Add(Me.lblBaseSerial)
        Me.Controls.Add(Me.cbSelectBase)
        Me.Controls.Add(Me.lblSelectBase)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ProvoteAdvanceSettings"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ProVote Advanced Settings"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSelectBase As System.Windows.Forms.Label
    Friend WithEvents cbSelectBase As System.Windows.Forms.ComboBox
    Friend WithEvents lblBaseSerial As System.Windows.Forms.Label
    Friend WithEvents txtBaseSerial As System.Windows.Forms.TextBox
    Friend WithEvents lblBaseAddress As System.Windows.Forms.Label
    Friend WithEvents txtBaseAddress As System.Windows.Forms.TextBox
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents txtStatus As System.Windows.Forms.TextBox
    Friend WithEvents btnEnable As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
