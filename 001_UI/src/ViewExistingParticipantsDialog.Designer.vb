<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ViewExistingParticipantsDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ViewExistingParticipantsDialog))
        Me.ParticipantistDataGridView = New System.Windows.Forms.DataGridView()
        Me.ChkColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.FooterPanel = New System.Windows.Forms.Panel()
        Me.lblDescriptionText = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.lblNameOfParticipantList = New System.Windows.Forms.Label()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.btnFinish = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BackButton = New System.Windows.Forms.Button()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.HeaderPanel = New System.Windows.Forms.Panel()
        Me.lblLists = New System.Windows.Forms.Label()
        Me.MailMergeViewContactsPictureBox = New System.Windows.Forms.PictureBox()
        Me.MainMenuToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuToolStrip = New System.Windows.Forms.ToolStrip()
        Me.lbCheck = New System.Windows.Forms.Label()
        CType(Me.ParticipantistDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FooterPanel.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.HeaderPanel.SuspendLayout()
        CType(Me.MailMergeViewContactsPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuToolStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'ParticipantistDataGridView
        '
        Me.ParticipantistDataGridView.AllowUserToAddRows = False
        Me.ParticipantistDataGridView.AllowUserToDeleteRows = False
        Me.ParticipantistDataGridView.AllowUserToResizeColumns = False
        Me.ParticipantistDataGridView.AllowUserToResizeRows = False
        Me.ParticipantistDataGridView.BackgroundColor = System.Drawing.SystemColors.HighlightText
        Me.ParticipantistDataGridView.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ParticipantistDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ParticipantistDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ChkColumn})
        Me.ParticipantistDataGridView.GridColor = System.Drawing.SystemColors.Desktop
        resources.ApplyResources(Me.ParticipantistDataGridView, "ParticipantistDataGridView")
        Me.ParticipantistDataGridView.Name = "ParticipantistDataGridView"
        Me.ParticipantistDataGridView.RowHeadersVisible = False
        Me.ParticipantistDataGridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        '
        'ChkColumn
        '
        Me.ChkColumn.HeaderText = My.Resources.Resources.leftHeaderClient
        Me.ChkColumn.Name = "ChkColumn"
        Me.ChkColumn.ReadOnly = True
        '
        'FooterPanel
        '
        Me.FooterPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(243, Byte), Integer))
        resources.ApplyResources(Me.FooterPanel, "FooterPanel")
        Me.FooterPanel.Controls.Add(Me.lblDescriptionText)
        Me.FooterPanel.Controls.Add(Me.lblName)
        Me.FooterPanel.Controls.Add(Me.btnBack)
        Me.FooterPanel.Controls.Add(Me.lblNameOfParticipantList)
        Me.FooterPanel.Controls.Add(Me.lblDescription)
        Me.FooterPanel.Controls.Add(Me.btnFinish)
        Me.FooterPanel.Name = "FooterPanel"
        '
        'lblDescriptionText
        '
        resources.ApplyResources(Me.lblDescriptionText, "lblDescriptionText")
        Me.lblDescriptionText.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.lblDescriptionText.Name = "lblDescriptionText"
        '
        'lblName
        '
        resources.ApplyResources(Me.lblName, "lblName")
        Me.lblName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.lblName.Name = "lblName"
        '
        'btnBack
        '
        resources.ApplyResources(Me.btnBack, "btnBack")
        Me.btnBack.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnBack.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnBack.Name = "btnBack"
        Me.btnBack.UseVisualStyleBackColor = True
        '
        'lblNameOfParticipantList
        '
        resources.ApplyResources(Me.lblNameOfParticipantList, "lblNameOfParticipantList")
        Me.lblNameOfParticipantList.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.lblNameOfParticipantList.Name = "lblNameOfParticipantList"
        '
        'lblDescription
        '
        resources.ApplyResources(Me.lblDescription, "lblDescription")
        Me.lblDescription.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.lblDescription.Name = "lblDescription"
        '
        'btnFinish
        '
        resources.ApplyResources(Me.btnFinish, "btnFinish")
        Me.btnFinish.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnFinish.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnFinish.Name = "btnFinish"
        Me.btnFinish.UseVisualStyleBackColor = True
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
        'HeaderPanel
        '
        Me.HeaderPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(243, Byte), Integer))
        resources.ApplyResources(Me.HeaderPanel, "HeaderPanel")
        Me.HeaderPanel.Controls.Add(Me.lblLists)
        Me.HeaderPanel.Controls.Add(Me.MailMergeViewContactsPictureBox)
        Me.HeaderPanel.Controls.Add(Me.Panel2)
        Me.HeaderPanel.Name = "HeaderPanel"
        '
        'lblLists
        '
        resources.ApplyResources(Me.lblLists, "lblLists")
        Me.lblLists.BackColor = System.Drawing.Color.Transparent
        Me.lblLists.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.lblLists.Name = "lblLists"
        '
        'MailMergeViewContactsPictureBox
        '
        Me.MailMergeViewContactsPictureBox.BackColor = System.Drawing.Color.Transparent
        Me.MailMergeViewContactsPictureBox.Image = My.Resources.Resources.View_participants
        resources.ApplyResources(Me.MailMergeViewContactsPictureBox, "MailMergeViewContactsPictureBox")
        Me.MailMergeViewContactsPictureBox.Name = "MailMergeViewContactsPictureBox"
        Me.MailMergeViewContactsPictureBox.TabStop = False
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
        'MenuToolStrip
        '
        resources.ApplyResources(Me.MenuToolStrip, "MenuToolStrip")
        Me.MenuToolStrip.BackColor = System.Drawing.Color.FromArgb(CType(CType(186, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.MenuToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.MenuToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MainMenuToolStripButton, Me.ToolStripSeparator1})
        Me.MenuToolStrip.Name = "MenuToolStrip"
        Me.MenuToolStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.MenuToolStrip.Stretch = True
        '
        'lbCheck
        '
        resources.ApplyResources(Me.lbCheck, "lbCheck")
        Me.lbCheck.BackColor = System.Drawing.Color.Transparent
        Me.lbCheck.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.lbCheck.Name = "lbCheck"
        '
        'ViewExistingParticipantsDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.Controls.Add(Me.HeaderPanel)
        Me.Controls.Add(Me.lbCheck)
        Me.Controls.Add(Me.MenuToolStrip)
        Me.Controls.Add(Me.FooterPanel)
        Me.Controls.Add(Me.ParticipantistDataGridView)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ViewExistingParticipantsDialog"
        Me.ShowInTaskbar = False
        CType(Me.ParticipantistDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FooterPanel.ResumeLayout(False)
        Me.FooterPanel.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.HeaderPanel.ResumeLayout(False)
        Me.HeaderPanel.PerformLayout()
        CType(Me.MailMergeViewContactsPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuToolStrip.ResumeLayout(False)
        Me.MenuToolStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ParticipantistDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents FooterPanel As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents BackButton As System.Windows.Forms.Button
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents HeaderPanel As System.Windows.Forms.Panel
    Friend WithEvents MailMergeViewContactsPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents MainMenuToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents btnFinish As System.Windows.Forms.Button
    Friend WithEvents lblLists As System.Windows.Forms.Label
    Friend WithEvents ChkColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents lbCheck As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblNameOfParticipantList As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblDescriptionText As System.Windows.Forms.Label
End Class
