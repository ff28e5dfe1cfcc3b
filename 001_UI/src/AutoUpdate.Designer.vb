<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AutoUpdate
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AutoUpdate))
        Me.pbAutoUpgrade = New System.Windows.Forms.ProgressBar()
        Me.txtAutoUpgrade = New System.Windows.Forms.TextBox()
        Me.lblAutoUpgrade = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.cbRunWhenDownloaded = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'pbAutoUpgrade
        '
        Me.pbAutoUpgrade.Location = New System.Drawing.Point(12, 63)
        Me.pbAutoUpgrade.Name = "pbAutoUpgrade"
        Me.pbAutoUpgrade.Size = New System.Drawing.Size(348, 23)
        Me.pbAutoUpgrade.Step = 1
        Me.pbAutoUpgrade.TabIndex = 5
        '
        'txtAutoUpgrade
        '
        Me.txtAutoUpgrade.Location = New System.Drawing.Point(12, 33)
        Me.txtAutoUpgrade.Name = "txtAutoUpgrade"
        Me.txtAutoUpgrade.ReadOnly = True
        Me.txtAutoUpgrade.Size = New System.Drawing.Size(348, 20)
        Me.txtAutoUpgrade.TabIndex = 4
        '
        'lblAutoUpgrade
        '
        Me.lblAutoUpgrade.AutoSize = True
        Me.lblAutoUpgrade.Location = New System.Drawing.Point(12, 10)
        Me.lblAutoUpgrade.Name = "lblAutoUpgrade"
        Me.lblAutoUpgrade.Size = New System.Drawing.Size(172, 13)
        Me.lblAutoUpgrade.TabIndex = 3
        Me.lblAutoUpgrade.Text = "EZ-VOTE is checking for updates"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(283, 92)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'cbRunWhenDownloaded
        '
        Me.cbRunWhenDownloaded.AutoSize = True
        Me.cbRunWhenDownloaded.Location = New System.Drawing.Point(15, 95)
        Me.cbRunWhenDownloaded.Name = "cbRunWhenDownloaded"
        Me.cbRunWhenDownloaded.Size = New System.Drawing.Size(136, 17)
        Me.cbRunWhenDownloaded.TabIndex = 7
        Me.cbRunWhenDownloaded.Text = "Run when downloaded"
        Me.cbRunWhenDownloaded.UseVisualStyleBackColor = True
        '
        'AutoUpdate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(370, 124)
        Me.ControlBox = False
        Me.Controls.Add(Me.cbRunWhenDownloaded)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.pbAutoUpgrade)
        Me.Controls.Add(Me.txtAutoUpgrade)
        Me.Controls.Add(Me.lblAutoUpgrade)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AutoUpdate"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Auto-Update"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents pbAutoUpgrade As System.Windows.Forms.ProgressBar
    Private WithEvents txtAutoUpgrade As System.Windows.Forms.TextBox
    Private WithEvents lblAutoUpgrade As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents cbRunWhenDownloaded As System.Windows.Forms.CheckBox

End Class
