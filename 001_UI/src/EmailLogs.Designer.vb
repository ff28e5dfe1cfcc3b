<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EmailLogs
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EmailLogs))
        Me.lblBaseSerialNumber = New System.Windows.Forms.Label()
        Me.txtBaseSerialNumber = New System.Windows.Forms.TextBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.lblEmail = New System.Windows.Forms.Label()
        Me.lblSNumber = New System.Windows.Forms.Label()
        Me.txtEmailAddress = New System.Windows.Forms.TextBox()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.btnSend = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSNBrowse = New System.Windows.Forms.Button()
        Me.txtSNPath = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'lblBaseSerialNumber
        '
        Me.lblBaseSerialNumber.AutoSize = True
        Me.lblBaseSerialNumber.Location = New System.Drawing.Point(25, 93)
        Me.lblBaseSerialNumber.Name = "lblBaseSerialNumber"
        Me.lblBaseSerialNumber.Size = New System.Drawing.Size(110, 13)
        Me.lblBaseSerialNumber.TabIndex = 0
        Me.lblBaseSerialNumber.Text = "* Base Serial Number:"
        '
        'txtBaseSerialNumber
        '
        Me.txtBaseSerialNumber.Location = New System.Drawing.Point(153, 86)
        Me.txtBaseSerialNumber.Name = "txtBaseSerialNumber"
        Me.txtBaseSerialNumber.Size = New System.Drawing.Size(192, 20)
        Me.txtBaseSerialNumber.TabIndex = 1
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(94, 31)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(41, 13)
        Me.lblName.TabIndex = 2
        Me.lblName.Text = "Name: "
        '
        'lblEmail
        '
        Me.lblEmail.AutoSize = True
        Me.lblEmail.Location = New System.Drawing.Point(56, 58)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Size = New System.Drawing.Size(79, 13)
        Me.lblEmail.TabIndex = 3
        Me.lblEmail.Text = "Email Address: "
        '
        'lblSNumber
        '
        Me.lblSNumber.AutoSize = True
        Me.lblSNumber.Location = New System.Drawing.Point(98, 118)
        Me.lblSNumber.Name = "lblSNumber"
        Me.lblSNumber.Size = New System.Drawing.Size(37, 13)
        Me.lblSNumber.TabIndex = 4
        Me.lblSNumber.Text = "* S/N:"
        '
        'txtEmailAddress
        '
        Me.txtEmailAddress.Location = New System.Drawing.Point(153, 59)
        Me.txtEmailAddress.Name = "txtEmailAddress"
        Me.txtEmailAddress.Size = New System.Drawing.Size(192, 20)
        Me.txtEmailAddress.TabIndex = 7
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(153, 29)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(192, 20)
        Me.txtName.TabIndex = 8
        '
        'btnSend
        '
        Me.btnSend.Location = New System.Drawing.Point(189, 159)
        Me.btnSend.Name = "btnSend"
        Me.btnSend.Size = New System.Drawing.Size(75, 23)
        Me.btnSend.TabIndex = 10
        Me.btnSend.Text = "Send"
        Me.btnSend.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(270, 159)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 11
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnSNBrowse
        '
        Me.btnSNBrowse.Location = New System.Drawing.Point(270, 121)
        Me.btnSNBrowse.Name = "btnSNBrowse"
        Me.btnSNBrowse.Size = New System.Drawing.Size(75, 23)
        Me.btnSNBrowse.TabIndex = 12
        Me.btnSNBrowse.Text = "Browse"
        Me.btnSNBrowse.UseVisualStyleBackColor = True
        '
        'txtSNPath
        '
        Me.txtSNPath.Location = New System.Drawing.Point(153, 118)
        Me.txtSNPath.Name = "txtSNPath"
        Me.txtSNPath.ReadOnly = True
        Me.txtSNPath.Size = New System.Drawing.Size(111, 20)
        Me.txtSNPath.TabIndex = 13
        '
        'EmailLogs
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(370, 196)
        Me.Controls.Add(Me.txtSNPath)
        Me.Controls.Add(Me.btnSNBrowse)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSend)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.txtEmailAddress)
        Me.Controls.Add(Me.lblSNumber)
        Me.Controls.Add(Me.lblEmail)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.txtBaseSerialNumber)
        Me.Controls.Add(Me.lblBaseSerialNumber)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "EmailLogs"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "EmailLogs"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblBaseSerialNumber As System.Windows.Forms.Label
    Friend WithEvents txtBaseSerialNumber As System.Windows.Forms.TextBox
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblEmail As System.Windows.Forms.Label
    Friend WithEvents lblSNumber As System.Windows.Forms.Label
    Friend WithEvents txtEmailAddress As System.Windows.Forms.TextBox
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents btnSend As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSNBrowse As System.Windows.Forms.Button
    Friend WithEvents txtSNPath As System.Windows.Forms.TextBox
End Class
