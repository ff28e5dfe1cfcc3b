<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ViewParticipantsFromCSVDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ViewParticipantsFromCSVDialog))
        Me.MenuToolStrip = New System.Windows.Forms.ToolStrip
        Me.MainMenuToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.HeaderPanel = New System.Windows.Forms.Panel
        Me.ListsLabel = New System.Windows.Forms.Label
        Me.MailMergeViewContactsPictureBox = New System.Windows.Forms.PictureBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.CloseButton = New System.Windows.Forms.Button
        Me.ParticipantistDataGridView = New System.Windows.Forms.DataGridView
        Me.ChkColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.FooterPanel = New System.Windows.Forms.Panel
        Me.BackButton = New System.Windows.Forms.Button
        Me.FinishButton = New System.Windows.Forms.Button
        Me.lbNoDescriptors = New System.Windows.Forms.Label
        Me.CheckLabel = New System.Windows.Forms.Label
        Me.MenuToolStrip.SuspendLayout()
        Me.HeaderPanel.SuspendLayout()
        CType(Me.MailMergeViewContactsPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.ParticipantistDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FooterPanel.SuspendLayout()
        Me.SuspendLayout()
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
        'HeaderPanel
        '
        resources.ApplyResources(Me.HeaderPanel, "HeaderPanel")
        Me.HeaderPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.HeaderPanel.Controls.Add(Me.ListsLabel)
        Me.HeaderPanel.Controls.Add(Me.MailMergeViewContactsPictureBox)
        Me.HeaderPanel.Controls.Add(Me.Panel2)
        Me.HeaderPanel.Name = "HeaderPanel"
        '
        'ListsLabel
        '
        resources.ApplyResources(Me.ListsLabel, "ListsLabel")
        Me.ListsLabel.BackColor = System.Drawing.Color.Transparent
        Me.ListsLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.ListsLabel.Name = "ListsLabel"
        '
        'MailMergeViewContactsPictureBox
        '
        Me.MailMergeViewContactsPictureBox.BackColor = System.Drawing.Color.Transparent
        Me.MailMergeViewContactsPictureBox.Image = My.Resources.Resources.View_participants
        resources.ApplyResources(Me.MailMergeViewContactsPictureBox, "MailMergeViewContactsPictureBox")
        Me.MailMergeViewContactsPictureBox.Name = "MailMergeViewContactsPictureBox"
        Me.MailMergeViewContactsPictureBox.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(252, Byte), Integer))
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Controls.Add(Me.CloseButton)
        Me.Panel2.Name = "Panel2"
        '
        'CloseButton
        '
        resources.ApplyResources(Me.CloseButton, "CloseButton")
        Me.CloseButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'ParticipantistDataGridView
        '
        Me.ParticipantistDataGridView.AllowUserToAddRows = False
        Me.ParticipantistDataGridView.AllowUserToDeleteRows = False
        Me.ParticipantistDataGridView.AllowUserToResizeColumns = False
        Me.ParticipantistDataGridView.AllowUserToResizeRows = False
        resources.ApplyResources(Me.ParticipantistDataGridView, "ParticipantistDataGridView")
        Me.ParticipantistDataGridView.BackgroundColor = System.Drawing.SystemColors.HighlightText
        Me.ParticipantistDataGridView.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ParticipantistDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ParticipantistDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ChkColumn})
        Me.ParticipantistDataGridView.GridColor = System.Drawing.SystemColors.Desktop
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
        resources.ApplyResources(Me.FooterPanel, "FooterPanel")
        Me.FooterPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.FooterPanel.Controls.Add(Me.BackButton)
        Me.FooterPanel.Controls.Add(Me.FinishButton)
        Me.FooterPanel.Name = "FooterPanel"
        '
        'BackButton
        '
        resources.ApplyResources(Me.BackButton, "BackButton")
        Me.BackButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.BackButton.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.BackButton.Name = "BackButton"
        Me.BackButton.UseVisualStyleBackColor = True
        '
        'FinishButton
        '
        resources.ApplyResources(Me.FinishButton, "FinishButton")
        Me.FinishButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.FinishButton.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.FinishButton.Name = "FinishButton"
        Me.FinishButton.UseVisualStyleBackColor = True
        '
        'lbNoDescriptors
        '
        resources.ApplyResources(Me.lbNoDescriptors, "lbNoDescriptors")
        Me.lbNoDescriptors.BackColor = System.Drawing.Color.Transparent
        Me.lbNoDescriptors.ForeColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lbNoDescriptors.Name = "lbNoDescriptors"
        '
        'CheckLabel
        '
        resources.ApplyResources(Me.CheckLabel, "CheckLabel")
        Me.CheckLabel.BackColor = System.Drawing.Color.Transparent
        Me.CheckLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.CheckLabel.Name = "CheckLabel"
        '
        'ViewParticipantsFromCSVDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.Controls.Add(Me.HeaderPanel)
        Me.Controls.Add(Me.CheckLabel)
        Me.Controls.Add(Me.lbNoDescriptors)
        Me.Controls.Add(Me.FooterPanel)
        Me.Controls.Add(Me.ParticipantistDataGridView)
        Me.Controls.Add(Me.MenuToolStrip)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ViewParticipantsFromCSVDialog"
        Me.ShowInTaskbar = False
        Me.MenuToolStrip.ResumeLayout(False)
        Me.MenuToolStrip.PerformLayout()
        Me.HeaderPanel.ResumeLayout(False)
        Me.HeaderPanel.PerformLayout()
        CType(Me.MailMergeViewContactsPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        CType(Me.ParticipantistDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FooterPanel.ResumeLayout(False)
        Me.FooterPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents MainMenuToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HeaderPanel As System.Windows.Forms.Panel
    Friend WithEvents ListsLabel As System.Windows.Forms.Label
    Friend WithEvents MailMergeViewContactsPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents ParticipantistDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents ChkColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents FooterPanel As System.Windows.Forms.Panel
    Friend WithEvents BackButton As System.Windows.Forms.Button
    Friend WithEvents FinishButton As System.Windows.Forms.Button
    Friend WithEvents lbNoDescriptors As System.Windows.Forms.Label
    Friend WithEvents CheckLabel As System.Windows.Forms.Label
End Class
