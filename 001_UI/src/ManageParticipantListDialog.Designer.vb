<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ManageParticipantListDialog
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ManageParticipantListDialog))
        Me.MenuToolStrip = New System.Windows.Forms.ToolStrip()
        Me.MainMenuToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.NewListToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ViewParticipantsToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.RenameListToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.DeleteListToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExportListToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ImportListToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.HeaderPanel = New System.Windows.Forms.Panel()
        Me.cbShowElectionFields = New System.Windows.Forms.CheckBox()
        Me.cbUseWeights = New System.Windows.Forms.CheckBox()
        Me.cbUseMaxVotes = New System.Windows.Forms.CheckBox()
        Me.cbUseMinVotes = New System.Windows.Forms.CheckBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BackButton = New System.Windows.Forms.Button()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.FooterPanel = New System.Windows.Forms.Panel()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.lbNoList = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LblDescription = New System.Windows.Forms.Label()
        Me.LblNumberofParticipants = New System.Windows.Forms.Label()
        Me.LblListName = New System.Windows.Forms.Label()
        Me.ExportListSaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.ListNameToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.MenuToolStrip.SuspendLayout()
        Me.HeaderPanel.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.FooterPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuToolStrip
        '
        resources.ApplyResources(Me.MenuToolStrip, "MenuToolStrip")
        Me.MenuToolStrip.BackColor = System.Drawing.Color.FromArgb(CType(CType(186, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.MenuToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.MenuToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MainMenuToolStripButton, Me.ToolStripSeparator1, Me.NewListToolStripButton, Me.ToolStripSeparator2, Me.ViewParticipantsToolStripButton, Me.ToolStripSeparator3, Me.RenameListToolStripButton, Me.ToolStripSeparator4, Me.DeleteListToolStripButton, Me.ToolStripSeparator5, Me.ExportListToolStripButton, Me.ToolStripSeparator6, Me.ImportListToolStripButton, Me.ToolStripSeparator7})
        Me.MenuToolStrip.Name = "MenuToolStrip"
        Me.MenuToolStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.MenuToolStrip.Stretch = True
        '
        'MainMenuToolStripButton
        '
        resources.ApplyResources(Me.MainMenuToolStripButton, "MainMenuToolStripButton")
        Me.MainMenuToolStripButton.Image = My.Resources.Resources.Home__32x32_
        Me.MainMenuToolStripButton.Margin = New System.Windows.Forms.Padding(4, 1, 2, 2)
        Me.MainMenuToolStripButton.Name = "MainMenuToolStripButton"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'NewListToolStripButton
        '
        resources.ApplyResources(Me.NewListToolStripButton, "NewListToolStripButton")
        Me.NewListToolStripButton.Image = My.Resources.Resources.New_List
        Me.NewListToolStripButton.Margin = New System.Windows.Forms.Padding(4, 1, 2, 2)
        Me.NewListToolStripButton.Name = "NewListToolStripButton"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'ViewParticipantsToolStripButton
        '
        resources.ApplyResources(Me.ViewParticipantsToolStripButton, "ViewParticipantsToolStripButton")
        Me.ViewParticipantsToolStripButton.Image = My.Resources.Resources.View_Participant_1
        Me.ViewParticipantsToolStripButton.Margin = New System.Windows.Forms.Padding(4, 1, 2, 2)
        Me.ViewParticipantsToolStripButton.Name = "ViewParticipantsToolStripButton"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'RenameListToolStripButton
        '
        resources.ApplyResources(Me.RenameListToolStripButton, "RenameListToolStripButton")
        Me.RenameListToolStripButton.Image = My.Resources.Resources.Rename_Custom_Descriptor
        Me.RenameListToolStripButton.Margin = New System.Windows.Forms.Padding(4, 1, 2, 2)
        Me.RenameListToolStripButton.Name = "RenameListToolStripButton"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'DeleteListToolStripButton
        '
        resources.ApplyResources(Me.DeleteListToolStripButton, "DeleteListToolStripButton")
        Me.DeleteListToolStripButton.Image = My.Resources.Resources.Delete_List
        Me.DeleteListToolStripButton.Margin = New System.Windows.Forms.Padding(4, 1, 2, 2)
        Me.DeleteListToolStripButton.Name = "DeleteListToolStripButton"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        '
        'ExportListToolStripButton
        '
        resources.ApplyResources(Me.ExportListToolStripButton, "ExportListToolStripButton")
        Me.ExportListToolStripButton.Image = My.Resources.Resources.Export_List
        Me.ExportListToolStripButton.Margin = New System.Windows.Forms.Padding(4, 1, 2, 2)
        Me.ExportListToolStripButton.Name = "ExportListToolStripButton"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        '
        'ImportListToolStripButton
        '
        resources.ApplyResources(Me.ImportListToolStripButton, "ImportListToolStripButton")
        Me.ImportListToolStripButton.Image = My.Resources.Resources.Import_List
        Me.ImportListToolStripButton.Margin = New System.Windows.Forms.Padding(4, 1, 2, 2)
        Me.ImportListToolStripButton.Name = "ImportListToolStripButton"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        resources.ApplyResources(Me.ToolStripSeparator7, "ToolStripSeparator7")
        '
        'HeaderPanel
        '
        Me.HeaderPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(243, Byte), Integer))
        resources.ApplyResources(Me.HeaderPanel, "HeaderPanel")
        Me.HeaderPanel.Controls.Add(Me.cbShowElectionFields)
        Me.HeaderPanel.Controls.Add(Me.cbUseWeights)
        Me.HeaderPanel.Controls.Add(Me.cbUseMaxVotes)
        Me.HeaderPanel.Controls.Add(Me.cbUseMinVotes)
        Me.HeaderPanel.Controls.Add(Me.Panel2)
        Me.HeaderPanel.Name = "HeaderPanel"
        '
        'cbShowElectionFields
        '
        resources.ApplyResources(Me.cbShowElectionFields, "cbShowElectionFields")
        Me.cbShowElectionFields.Name = "cbShowElectionFields"
        Me.cbShowElectionFields.UseVisualStyleBackColor = True
        '
        'cbUseWeights
        '
        resources.ApplyResources(Me.cbUseWeights, "cbUseWeights")
        Me.cbUseWeights.Name = "cbUseWeights"
        Me.cbUseWeights.UseVisualStyleBackColor = True
        '
        'cbUseMaxVotes
        '
        resources.ApplyResources(Me.cbUseMaxVotes, "cbUseMaxVotes")
        Me.cbUseMaxVotes.Name = "cbUseMaxVotes"
        Me.cbUseMaxVotes.UseVisualStyleBackColor = True
        '
        'cbUseMinVotes
        '
        resources.ApplyResources(Me.cbUseMinVotes, "cbUseMinVotes")
        Me.cbUseMinVotes.Name = "cbUseMinVotes"
        Me.cbUseMinVotes.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(252, Byte), Integer))
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Controls.Add(Me.BackButton)
        Me.Panel2.Controls.Add(Me.CloseButton)
        Me.Panel2.Name = "Panel2"
        '
        'BackButton
        '
        resources.ApplyResources(Me.BackButton, "BackButton")
        Me.BackButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BackButton.Name = "BackButton"
        Me.BackButton.UseVisualStyleBackColor = True
        '
        'CloseButton
        '
        resources.ApplyResources(Me.CloseButton, "CloseButton")
        Me.CloseButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'FooterPanel
        '
        Me.FooterPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(243, Byte), Integer))
        resources.ApplyResources(Me.FooterPanel, "FooterPanel")
        Me.FooterPanel.Controls.Add(Me.lblWarning)
        Me.FooterPanel.Controls.Add(Me.btnOK)
        Me.FooterPanel.Name = "FooterPanel"
        '
        'lblWarning
        '
        resources.ApplyResources(Me.lblWarning, "lblWarning")
        Me.lblWarning.ForeColor = System.Drawing.Color.Red
        Me.lblWarning.Name = "lblWarning"
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOK.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'lbNoList
        '
        resources.ApplyResources(Me.lbNoList, "lbNoList")
        Me.lbNoList.BackColor = System.Drawing.Color.Transparent
        Me.lbNoList.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.lbNoList.Name = "lbNoList"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.Label1.Name = "Label1"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.Label3.Name = "Label3"
        '
        'LblDescription
        '
        Me.LblDescription.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.LblDescription, "LblDescription")
        Me.LblDescription.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.LblDescription.Name = "LblDescription"
        Me.ListNameToolTip.SetToolTip(Me.LblDescription, resources.GetString("LblDescription.ToolTip"))
        '
        'LblNumberofParticipants
        '
        resources.ApplyResources(Me.LblNumberofParticipants, "LblNumberofParticipants")
        Me.LblNumberofParticipants.BackColor = System.Drawing.Color.Transparent
        Me.LblNumberofParticipants.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.LblNumberofParticipants.Name = "LblNumberofParticipants"
        '
        'LblListName
        '
        Me.LblListName.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.LblListName, "LblListName")
        Me.LblListName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.LblListName.Name = "LblListName"
        Me.ListNameToolTip.SetToolTip(Me.LblListName, resources.GetString("LblListName.ToolTip"))
        Me.ListNameToolTip.ShowAlways = True
        '
        'ManageParticipantListDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.Controls.Add(Me.HeaderPanel)
        Me.Controls.Add(Me.LblListName)
        Me.Controls.Add(Me.LblNumberofParticipants)
        Me.Controls.Add(Me.LblDescription)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lbNoList)
        Me.Controls.Add(Me.FooterPanel)
        Me.Controls.Add(Me.MenuToolStrip)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ManageParticipantListDialog"
        Me.ShowInTaskbar = False
        Me.MenuToolStrip.ResumeLayout(False)
        Me.MenuToolStrip.PerformLayout()
        Me.HeaderPanel.ResumeLayout(False)
        Me.HeaderPanel.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.FooterPanel.ResumeLayout(False)
        Me.FooterPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents MainMenuToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents NewListToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ViewParticipantsToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RenameListToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DeleteListToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExportListToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImportListToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents HeaderPanel As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents BackButton As System.Windows.Forms.Button
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents FooterPanel As System.Windows.Forms.Panel
    Friend WithEvents lbNoList As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LblDescription As System.Windows.Forms.Label
    Friend WithEvents LblNumberofParticipants As System.Windows.Forms.Label
    Friend WithEvents LblListName As System.Windows.Forms.Label
    Friend WithEvents ExportListSaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents ListNameToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents cbUseWeights As System.Windows.Forms.CheckBox
    Friend WithEvents cbUseMaxVotes As System.Windows.Forms.CheckBox
    Friend WithEvents cbUseMinVotes As System.Windows.Forms.CheckBox
    Friend WithEvents cbShowElectionFields As System.Windows.Forms.CheckBox
End Class
