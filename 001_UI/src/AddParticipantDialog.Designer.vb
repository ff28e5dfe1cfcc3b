<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AddParticipantDialog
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblKeypadSerial = New System.Windows.Forms.Label()
        Me.txtKeypadSerial = New System.Windows.Forms.TextBox()
        Me.txtCustomField1 = New System.Windows.Forms.TextBox()
        Me.txtCustomField2 = New System.Windows.Forms.TextBox()
        Me.lblCustomField1 = New System.Windows.Forms.Label()
        Me.lblCustomField2 = New System.Windows.Forms.Label()
        Me.lblCustomField3 = New System.Windows.Forms.Label()
        Me.lblCustomField4 = New System.Windows.Forms.Label()
        Me.lblCustomField5 = New System.Windows.Forms.Label()
        Me.lblCustomField6 = New System.Windows.Forms.Label()
        Me.lblCustomField7 = New System.Windows.Forms.Label()
        Me.lblCustomField8 = New System.Windows.Forms.Label()
        Me.lblCustomField9 = New System.Windows.Forms.Label()
        Me.lblCustomField10 = New System.Windows.Forms.Label()
        Me.lblCustomField11 = New System.Windows.Forms.Label()
        Me.lblCustomField12 = New System.Windows.Forms.Label()
        Me.lblCustomField13 = New System.Windows.Forms.Label()
        Me.lblCustomField14 = New System.Windows.Forms.Label()
        Me.lblCustomField15 = New System.Windows.Forms.Label()
        Me.lblCustomField16 = New System.Windows.Forms.Label()
        Me.lblCustomField17 = New System.Windows.Forms.Label()
        Me.lblCustomField18 = New System.Windows.Forms.Label()
        Me.lblCustomField19 = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 140.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 160.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 140.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 160.0!))
        Me.TableLayoutPanel1.RowCount = 10
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblKeypadSerial, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.txtKeypadSerial, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.txtCustomField1, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.txtCustomField2, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.lblCustomField1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblCustomField2, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.lblCustomField3, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.lblCustomField4, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.lblCustomField5, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.lblCustomField6, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.lblCustomField7, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.lblCustomField8, 0, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.lblCustomField9, 0, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.lblCustomField10, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblCustomField11, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblCustomField12, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.lblCustomField13, 2, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.lblCustomField14, 2, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.lblCustomField15, 2, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.lblCustomField16, 2, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.lblCustomField17, 2, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.lblCustomField18, 2, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.lblCustomField19, 2, 9)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(12, 12)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(600, 280)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'lblKeypadSerial
        '
        Me.lblKeypadSerial.AutoSize = True
        Me.lblKeypadSerial.Name = "lblKeypadSerial"
        Me.lblKeypadSerial.Text = "Keypad ID"
        '
        'txtKeypadSerial
        '
        Me.txtKeypadSerial.Name = "txtKeypadSerial"
        Me.txtKeypadSerial.Size = New System.Drawing.Size(150, 20)
        Me.txtKeypadSerial.TabIndex = 0
        '
        'txtCustomField1
        '
        Me.txtCustomField1.Name = "txtCustomField1"
        Me.txtCustomField1.Size = New System.Drawing.Size(150, 20)
        Me.txtCustomField1.TabIndex = 1
        '
        'txtCustomField2
        '
        Me.txtCustomField2.Name = "txtCustomField2"
        Me.txtCustomField2.Size = New System.Drawing.Size(150, 20)
        Me.txtCustomField2.TabIndex = 2
        '
        'lblCustomField1
        '
        Me.lblCustomField1.AutoSize = True
        Me.lblCustomField1.Name = "lblCustomField1"
        Me.lblCustomField1.Text = "First Name"
        Me.lblCustomField1.Visible = True
        '
        'lblCustomField2
        '
        Me.lblCustomField2.AutoSize = True
        Me.lblCustomField2.Name = "lblCustomField2"
        Me.lblCustomField2.Text = "Last Name"
        Me.lblCustomField2.Visible = True
        '
        'lblCustomField3
        '
        Me.lblCustomField3.AutoSize = True
        Me.lblCustomField3.Name = "lblCustomField3"
        Me.lblCustomField3.Text = ""
        Me.lblCustomField3.Visible = False
        '
        'lblCustomField4
        '
        Me.lblCustomField4.AutoSize = True
        Me.lblCustomField4.Name = "lblCustomField4"
        Me.lblCustomField4.Text = ""
        Me.lblCustomField4.Visible = False
        '
        'lblCustomField5
        '
        Me.lblCustomField5.AutoSize = True
        Me.lblCustomField5.Name = "lblCustomField5"
        Me.lblCustomField5.Text = ""
        Me.lblCustomField5.Visible = False
        '
        'lblCustomField6
        '
        Me.lblCustomField6.AutoSize = True
        Me.lblCustomField6.Name = "lblCustomField6"
        Me.lblCustomField6.Text = ""
        Me.lblCustomField6.Visible = False
        '
        'lblCustomField7
        '
        Me.lblCustomField7.AutoSize = True
        Me.lblCustomField7.Name = "lblCustomField7"
        Me.lblCustomField7.Text = ""
        Me.lblCustomField7.Visible = False
        '
        'lblCustomField8
        '
        Me.lblCustomField8.AutoSize = True
        Me.lblCustomField8.Name = "lblCustomField8"
        Me.lblCustomField8.Text = ""
        Me.lblCustomField8.Visible = False
        '
        'lblCustomField9
        '
        Me.lblCustomField9.AutoSize = True
        Me.lblCustomField9.Name = "lblCustomField9"
        Me.lblCustomField9.Text = ""
        Me.lblCustomField9.Visible = False
        '
        'lblCustomField10
        '
        Me.lblCustomField10.AutoSize = True
        Me.lblCustomField10.Name = "lblCustomField10"
        Me.lblCustomField10.Text = ""
        Me.lblCustomField10.Visible = False
        '
        'lblCustomField11
        '
        Me.lblCustomField11.AutoSize = True
        Me.lblCustomField11.Name = "lblCustomField11"
        Me.lblCustomField11.Text = ""
        Me.lblCustomField11.Visible = False
        '
        'lblCustomField12
        '
        Me.lblCustomField12.AutoSize = True
        Me.lblCustomField12.Name = "lblCustomField12"
        Me.lblCustomField12.Text = ""
        Me.lblCustomField12.Visible = False
        '
        'lblCustomField13
        '
        Me.lblCustomField13.AutoSize = True
        Me.lblCustomField13.Name = "lblCustomField13"
        Me.lblCustomField13.Text = ""
        Me.lblCustomField13.Visible = False
        '
        'lblCustomField14
        '
        Me.lblCustomField14.AutoSize = True
        Me.lblCustomField14.Name = "lblCustomField14"
        Me.lblCustomField14.Text = ""
        Me.lblCustomField14.Visible = False
        '
        'lblCustomField15
        '
        Me.lblCustomField15.AutoSize = True
        Me.lblCustomField15.Name = "lblCustomField15"
        Me.lblCustomField15.Text = ""
        Me.lblCustomField15.Visible = False
        '
        'lblCustomField16
        '
        Me.lblCustomField16.AutoSize = True
        Me.lblCustomField16.Name = "lblCustomField16"
        Me.lblCustomField16.Text = ""
        Me.lblCustomField16.Visible = False
        '
        'lblCustomField17
        '
        Me.lblCustomField17.AutoSize = True
        Me.lblCustomField17.Name = "lblCustomField17"
        Me.lblCustomField17.Text = ""
        Me.lblCustomField17.Visible = False
        '
        'lblCustomField18
        '
        Me.lblCustomField18.AutoSize = True
        Me.lblCustomField18.Name = "lblCustomField18"
        Me.lblCustomField18.Text = ""
        Me.lblCustomField18.Visible = False
        '
        'lblCustomField19
        '
        Me.lblCustomField19.AutoSize = True
        Me.lblCustomField19.Name = "lblCustomField19"
        Me.lblCustomField19.Text = ""
        Me.lblCustomField19.Visible = False
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(456, 305)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 25)
        Me.btnOK.TabIndex = 30
        Me.btnOK.Text = "&OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(537, 305)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 25)
        Me.btnCancel.TabIndex = 31
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'AddParticipantDialog
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(625, 342)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AddParticipantDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add Participant"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblKeypadSerial As System.Windows.Forms.Label
    Friend WithEvents txtKeypadSerial As System.Windows.Forms.TextBox
    Friend WithEvents txtCustomField1 As System.Windows.Forms.TextBox
    Friend WithEvents txtCustomField2 As System.Windows.Forms.TextBox
    Friend WithEvents lblCustomField1 As System.Windows.Forms.Label
    Friend WithEvents lblCustomField2 As System.Windows.Forms.Label
    Friend WithEvents lblCustomField3 As System.Windows.Forms.Label
    Friend WithEvents lblCustomField4 As System.Windows.Forms.Label
    Friend WithEvents lblCustomField5 As System.Windows.Forms.Label
    Friend WithEvents lblCustomField6 As System.Windows.Forms.Label
    Friend WithEvents lblCustomField7 As System.Windows.Forms.Label
    Friend WithEvents lblCustomField8 As System.Windows.Forms.Label
    Friend WithEvents lblCustomField9 As System.Windows.Forms.Label
    Friend WithEvents lblCustomField10 As System.Windows.Forms.Label
    Friend WithEvents lblCustomField11 As System.Windows.Forms.Label
    Friend WithEvents lblCustomField12 As System.Windows.Forms.Label
    Friend WithEvents lblCustomField13 As System.Windows.Forms.Label
    Friend WithEvents lblCustomField14 As System.Windows.Forms.Label
    Friend WithEvents lblCustomField15 As System.Windows.Forms.Label
    Friend WithEvents lblCustomField16 As System.Windows.Forms.Label
    Friend WithEvents lblCustomField17 As System.Windows.Forms.Label
    Friend WithEvents lblCustomField18 As System.Windows.Forms.Label
    Friend WithEvents lblCustomField19 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
