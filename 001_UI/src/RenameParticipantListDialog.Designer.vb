<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RenameParticipantListDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RenameParticipantListDialog))
        Me.OKButton = New System.Windows.Forms.Button
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.btnCancel = New System.Windows.Forms.Button
        Me.txtListDescription = New System.Windows.Forms.TextBox
        Me.txtListName = New System.Windows.Forms.TextBox
        Me.lblLists = New System.Windows.Forms.Label
        Me.lblDescription = New System.Windows.Forms.Label
        Me.lblListName = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.RenameListPictureBox = New System.Windows.Forms.PictureBox
        Me.lblNewListNameNotice = New System.Windows.Forms.Label
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.RenameListPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OKButton
        '
        resources.ApplyResources(Me.OKButton, "OKButton")
        Me.OKButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.OKButton.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.OKButton.Name = "OKButton"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(243, Byte), Integer))
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Controls.Add(Me.OKButton)
        Me.Panel2.Controls.Add(Me.btnCancel)
        Me.Panel2.Name = "Panel2"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'txtListDescription
        '
        resources.ApplyResources(Me.txtListDescription, "txtListDescription")
        Me.txtListDescription.Name = "txtListDescription"
        '
        'txtListName
        '
        resources.ApplyResources(Me.txtListName, "txtListName")
        Me.txtListName.Name = "txtListName"
        '
        'lblLists
        '
        resources.ApplyResources(Me.lblLists, "lblLists")
        Me.lblLists.BackColor = System.Drawing.Color.Transparent
        Me.lblLists.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.lblLists.Name = "lblLists"
        '
        'lblDescription
        '
        resources.ApplyResources(Me.lblDescription, "lblDescription")
        Me.lblDescription.BackColor = System.Drawing.Color.Transparent
        Me.lblDescription.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.lblDescription.Name = "lblDescription"
        '
        'lblListName
        '
        resources.ApplyResources(Me.lblListName, "lblListName")
        Me.lblListName.BackColor = System.Drawing.Color.Transparent
        Me.lblListName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.lblListName.Name = "lblListName"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(243, Byte), Integer))
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Controls.Add(Me.RenameListPictureBox)
        Me.Panel1.Controls.Add(Me.lblLists)
        Me.Panel1.Name = "Panel1"
        '
        'RenameListPictureBox
        '
        Me.RenameListPictureBox.BackColor = System.Drawing.Color.Transparent
        Me.RenameListPictureBox.Image = My.Resources.Resources.Rename_participant_list
        resources.ApplyResources(Me.RenameListPictureBox, "RenameListPictureBox")
        Me.RenameListPictureBox.Name = "RenameListPictureBox"
        Me.RenameListPictureBox.TabStop = False
        '
        'lblNewListNameNotice
        '
        Me.lblNewListNameNotice.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblNewListNameNotice, "lblNewListNameNotice")
        Me.lblNewListNameNotice.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.lblNewListNameNotice.Name = "lblNewListNameNotice"
        '
        'RenameParticipantListDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.Controls.Add(Me.lblNewListNameNotice)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.txtListDescription)
        Me.Controls.Add(Me.txtListName)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.lblListName)
        Me.Controls.Add(Me.Panel1)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RenameParticipantListDialog"
        Me.ShowInTaskbar = False
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.RenameListPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents txtListDescription As System.Windows.Forms.TextBox
    Friend WithEvents txtListName As System.Windows.Forms.TextBox
    Friend WithEvents lblLists As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblListName As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents RenameListPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents lblNewListNameNotice As System.Windows.Forms.Label
End Class
