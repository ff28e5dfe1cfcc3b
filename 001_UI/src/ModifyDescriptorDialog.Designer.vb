<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ModifyDescriptorDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ModifyDescriptorDialog))
        Me.lblDescriptorName = New System.Windows.Forms.Label()
        Me.cmbDescriptorName = New System.Windows.Forms.ComboBox()
        Me.cmbDescriptorType = New System.Windows.Forms.ComboBox()
        Me.lblModify = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnModify = New System.Windows.Forms.Button()
        Me.cmbDescriptorData = New System.Windows.Forms.ComboBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblMaxVotesPerDescriptor = New System.Windows.Forms.Label()
        Me.txtMaxVotesPerDescriptor = New System.Windows.Forms.TextBox()
        Me.txtWeightPerDescriptor = New System.Windows.Forms.TextBox()
        Me.lblWeightPerDescriptor = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblDescriptorName
        '
        Me.lblDescriptorName.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblDescriptorName, "lblDescriptorName")
        Me.lblDescriptorName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.lblDescriptorName.Name = "lblDescriptorName"
        '
        'cmbDescriptorName
        '
        Me.cmbDescriptorName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cmbDescriptorName, "cmbDescriptorName")
        Me.cmbDescriptorName.FormattingEnabled = True
        Me.cmbDescriptorName.Name = "cmbDescriptorName"
        '
        'cmbDescriptorType
        '
        Me.cmbDescriptorType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cmbDescriptorType, "cmbDescriptorType")
        Me.cmbDescriptorType.FormattingEnabled = True
        Me.cmbDescriptorType.Items.AddRange(New Object() {resources.GetString("cmbDescriptorType.Items"), resources.GetString("cmbDescriptorType.Items1")})
        Me.cmbDescriptorType.Name = "cmbDescriptorType"
        '
        'lblModify
        '
        Me.lblModify.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblModify, "lblModify")
        Me.lblModify.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.lblModify.Name = "lblModify"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnModify
        '
        resources.ApplyResources(Me.btnModify, "btnModify")
        Me.btnModify.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnModify.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnModify.Name = "btnModify"
        Me.btnModify.UseVisualStyleBackColor = True
        '
        'cmbDescriptorData
        '
        Me.cmbDescriptorData.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cmbDescriptorData, "cmbDescriptorData")
        Me.cmbDescriptorData.FormattingEnabled = True
        Me.cmbDescriptorData.Name = "cmbDescriptorData"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Controls.Add(Me.cmbDescriptorData)
        Me.Panel1.Controls.Add(Me.btnModify)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'lblMaxVotesPerDescriptor
        '
        resources.ApplyResources(Me.lblMaxVotesPerDescriptor, "lblMaxVotesPerDescriptor")
        Me.lblMaxVotesPerDescriptor.BackColor = System.Drawing.Color.Transparent
        Me.lblMaxVotesPerDescriptor.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.lblMaxVotesPerDescriptor.Name = "lblMaxVotesPerDescriptor"
        '
        'txtMaxVotesPerDescriptor
        '
        resources.ApplyResources(Me.txtMaxVotesPerDescriptor, "txtMaxVotesPerDescriptor")
        Me.txtMaxVotesPerDescriptor.Name = "txtMaxVotesPerDescriptor"
        '
        'txtWeightPerDescriptor
        '
        resources.ApplyResources(Me.txtWeightPerDescriptor, "txtWeightPerDescriptor")
        Me.txtWeightPerDescriptor.Name = "txtWeightPerDescriptor"
        '
        'lblWeightPerDescriptor
        '
        resources.ApplyResources(Me.lblWeightPerDescriptor, "lblWeightPerDescriptor")
        Me.lblWeightPerDescriptor.BackColor = System.Drawing.Color.Transparent
        Me.lblWeightPerDescriptor.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.lblWeightPerDescriptor.Name = "lblWeightPerDescriptor"
        '
        'ModifyDescriptorDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.Controls.Add(Me.txtWeightPerDescriptor)
        Me.Controls.Add(Me.lblWeightPerDescriptor)
        Me.Controls.Add(Me.txtMaxVotesPerDescriptor)
        Me.Controls.Add(Me.lblMaxVotesPerDescriptor)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.cmbDescriptorType)
        Me.Controls.Add(Me.lblModify)
        Me.Controls.Add(Me.cmbDescriptorName)
        Me.Controls.Add(Me.lblDescriptorName)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ModifyDescriptorDialog"
        Me.ShowInTaskbar = False
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblDescriptorName As System.Windows.Forms.Label
    Friend WithEvents cmbDescriptorName As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDescriptorType As System.Windows.Forms.ComboBox
    Friend WithEvents lblModify As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnModify As System.Windows.Forms.Button
    Friend WithEvents cmbDescriptorData As System.Windows.Forms.ComboBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblMaxVotesPerDescriptor As System.Windows.Forms.Label
    Friend WithEvents txtMaxVotesPerDescriptor As System.Windows.Forms.TextBox
    Friend WithEvents txtWeightPerDescriptor As System.Windows.Forms.TextBox
    Friend WithEvents lblWeightPerDescriptor As System.Windows.Forms.Label
End Class
