<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CustomFieldCaptionDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CustomFieldCaptionDialog))
        Me.lblCustomFieldCaptionText = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.cmbDescriptorType = New System.Windows.Forms.ComboBox()
        Me.lblDescriptorType = New System.Windows.Forms.Label()
        Me.cmbDescriptorData = New System.Windows.Forms.ComboBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblVotesPerDescriptor = New System.Windows.Forms.Label()
        Me.txtMaxVotesPerDescriptor = New System.Windows.Forms.TextBox()
        Me.lblWeightPerDescriptor = New System.Windows.Forms.Label()
        Me.txtWeightPerDescriptor = New System.Windows.Forms.TextBox()
        Me.lblEnterFieldName = New System.Windows.Forms.Label()
        Me.cmbDescriptorName = New System.Windows.Forms.ComboBox()
        Me.txtDescriptorName = New System.Windows.Forms.TextBox()
        Me.lblEnterNewFieldName = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel2.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblCustomFieldCaptionText
        '
        resources.ApplyResources(Me.lblCustomFieldCaptionText, "lblCustomFieldCaptionText")
        Me.lblCustomFieldCaptionText.Name = "lblCustomFieldCaptionText"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOK.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'cmbDescriptorType
        '
        Me.cmbDescriptorType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cmbDescriptorType, "cmbDescriptorType")
        Me.cmbDescriptorType.FormattingEnabled = True
        Me.cmbDescriptorType.Items.AddRange(New Object() {resources.GetString("cmbDescriptorType.Items"), resources.GetString("cmbDescriptorType.Items1")})
        Me.cmbDescriptorType.Name = "cmbDescriptorType"
        '
        'lblDescriptorType
        '
        Me.lblDescriptorType.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblDescriptorType, "lblDescriptorType")
        Me.lblDescriptorType.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.lblDescriptorType.Name = "lblDescriptorType"
        '
        'cmbDescriptorData
        '
        Me.cmbDescriptorData.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cmbDescriptorData, "cmbDescriptorData")
        Me.cmbDescriptorData.FormattingEnabled = True
        Me.cmbDescriptorData.Name = "cmbDescriptorData"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.Panel2.Controls.Add(Me.cmbDescriptorData)
        Me.Panel2.Controls.Add(Me.btnOK)
        Me.Panel2.Controls.Add(Me.btnCancel)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'lblVotesPerDescriptor
        '
        Me.lblVotesPerDescriptor.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblVotesPerDescriptor, "lblVotesPerDescriptor")
        Me.lblVotesPerDescriptor.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.lblVotesPerDescriptor.Name = "lblVotesPerDescriptor"
        '
        'txtMaxVotesPerDescriptor
        '
        resources.ApplyResources(Me.txtMaxVotesPerDescriptor, "txtMaxVotesPerDescriptor")
        Me.txtMaxVotesPerDescriptor.Name = "txtMaxVotesPerDescriptor"
        '
        'lblWeightPerDescriptor
        '
        Me.lblWeightPerDescriptor.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblWeightPerDescriptor, "lblWeightPerDescriptor")
        Me.lblWeightPerDescriptor.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.lblWeightPerDescriptor.Name = "lblWeightPerDescriptor"
        '
        'txtWeightPerDescriptor
        '
        resources.ApplyResources(Me.txtWeightPerDescriptor, "txtWeightPerDescriptor")
        Me.txtWeightPerDescriptor.Name = "txtWeightPerDescriptor"
        '
        'lblEnterFieldName
        '
        Me.lblEnterFieldName.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblEnterFieldName, "lblEnterFieldName")
        Me.lblEnterFieldName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.lblEnterFieldName.Name = "lblEnterFieldName"
        '
        'cmbDescriptorName
        '
        Me.cmbDescriptorName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cmbDescriptorName, "cmbDescriptorName")
        Me.cmbDescriptorName.FormattingEnabled = True
        Me.cmbDescriptorName.Name = "cmbDescriptorName"
        '
        'txtDescriptorName
        '
        resources.ApplyResources(Me.txtDescriptorName, "txtDescriptorName")
        Me.txtDescriptorName.Name = "txtDescriptorName"
        '
        'lblEnterNewFieldName
        '
        Me.lblEnterNewFieldName.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblEnterNewFieldName, "lblEnterNewFieldName")
        Me.lblEnterNewFieldName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.lblEnterNewFieldName.Name = "lblEnterNewFieldName"
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.cmbDescriptorName, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.txtWeightPerDescriptor, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.lblWeightPerDescriptor, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.txtDescriptorName, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.txtMaxVotesPerDescriptor, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.lblVotesPerDescriptor, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.lblDescriptorType, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.cmbDescriptorType, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.lblEnterFieldName, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblEnterNewFieldName, 0, 1)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'CustomFieldCaptionDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.lblCustomFieldCaptionText)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CustomFieldCaptionDialog"
        Me.ShowInTaskbar = False
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblCustomFieldCaptionText As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents cmbDescriptorType As System.Windows.Forms.ComboBox
    Friend WithEvents lblDescriptorType As System.Windows.Forms.Label
    Friend WithEvents cmbDescriptorData As System.Windows.Forms.ComboBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblVotesPerDescriptor As System.Windows.Forms.Label
    Friend WithEvents txtMaxVotesPerDescriptor As System.Windows.Forms.TextBox
    Friend WithEvents lblWeightPerDescriptor As System.Windows.Forms.Label
    Friend WithEvents txtWeightPerDescriptor As System.Windows.Forms.TextBox
    Friend WithEvents lblEnterFieldName As System.Windows.Forms.Label
    Friend WithEvents cmbDescriptorName As System.Windows.Forms.ComboBox
    Friend WithEvents txtDescriptorName As System.Windows.Forms.TextBox
    Friend WithEvents lblEnterNewFieldName As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
End Class
