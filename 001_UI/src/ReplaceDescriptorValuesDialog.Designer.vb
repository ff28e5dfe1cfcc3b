<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReplaceDescriptorValuesDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReplaceDescriptorValuesDialog))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnReplace = New System.Windows.Forms.Button()
        Me.cmbDescriptorValue = New System.Windows.Forms.ComboBox()
        Me.lblDescriptorValue = New System.Windows.Forms.Label()
        Me.cmbDescriptorName = New System.Windows.Forms.ComboBox()
        Me.lblDescriptorName = New System.Windows.Forms.Label()
        Me.txtNewValue = New System.Windows.Forms.TextBox()
        Me.lblNewValue = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnReplace
        '
        resources.ApplyResources(Me.btnReplace, "btnReplace")
        Me.btnReplace.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnReplace.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnReplace.Name = "btnReplace"
        Me.btnReplace.UseVisualStyleBackColor = True
        '
        'cmbDescriptorValue
        '
        Me.cmbDescriptorValue.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cmbDescriptorValue, "cmbDescriptorValue")
        Me.cmbDescriptorValue.FormattingEnabled = True
        Me.cmbDescriptorValue.Name = "cmbDescriptorValue"
        '
        'lblDescriptorValue
        '
        Me.lblDescriptorValue.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblDescriptorValue, "lblDescriptorValue")
        Me.lblDescriptorValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.lblDescriptorValue.Name = "lblDescriptorValue"
        '
        'cmbDescriptorName
        '
        Me.cmbDescriptorName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cmbDescriptorName, "cmbDescriptorName")
        Me.cmbDescriptorName.FormattingEnabled = True
        Me.cmbDescriptorName.Name = "cmbDescriptorName"
        '
        'lblDescriptorName
        '
        Me.lblDescriptorName.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblDescriptorName, "lblDescriptorName")
        Me.lblDescriptorName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.lblDescriptorName.Name = "lblDescriptorName"
        '
        'txtNewValue
        '
        resources.ApplyResources(Me.txtNewValue, "txtNewValue")
        Me.txtNewValue.Name = "txtNewValue"
        '
        'lblNewValue
        '
        Me.lblNewValue.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblNewValue, "lblNewValue")
        Me.lblNewValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.lblNewValue.Name = "lblNewValue"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.Panel1.Controls.Add(Me.btnReplace)
        Me.Panel1.Controls.Add(Me.btnCancel)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'ReplaceDescriptorValuesDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lblNewValue)
        Me.Controls.Add(Me.txtNewValue)
        Me.Controls.Add(Me.cmbDescriptorValue)
        Me.Controls.Add(Me.lblDescriptorValue)
        Me.Controls.Add(Me.cmbDescriptorName)
        Me.Controls.Add(Me.lblDescriptorName)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ReplaceDescriptorValuesDialog"
        Me.ShowInTaskbar = False
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnReplace As System.Windows.Forms.Button
    Friend WithEvents cmbDescriptorValue As System.Windows.Forms.ComboBox
    Friend WithEvents lblDescriptorValue As System.Windows.Forms.Label
    Friend WithEvents cmbDescriptorName As System.Windows.Forms.ComboBox
    Friend WithEvents lblDescriptorName As System.Windows.Forms.Label
    Friend WithEvents txtNewValue As System.Windows.Forms.TextBox
    Friend WithEvents lblNewValue As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
