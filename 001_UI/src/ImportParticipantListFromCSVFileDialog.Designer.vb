<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImportParticipantListFromCSVFileDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ImportParticipantListFromCSVFileDialog))
        Me.MenuToolStrip = New System.Windows.Forms.ToolStrip
        Me.MainMenuToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.MailingListSourcePictureBox = New System.Windows.Forms.PictureBox
        Me.ListsLabel = New System.Windows.Forms.Label
        Me.lSelectSourceLabel = New System.Windows.Forms.Label
        Me.BrowseButton = New System.Windows.Forms.Button
        Me.FileNameTextBox = New System.Windows.Forms.TextBox
        Me.FooterPanel = New System.Windows.Forms.Panel
        Me.BackButton = New System.Windows.Forms.Button
        Me.NextButton = New System.Windows.Forms.Button
        Me.MenuToolStrip.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.MailingListSourcePictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(243, Byte), Integer))
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Controls.Add(Me.MailingListSourcePictureBox)
        Me.Panel1.Controls.Add(Me.ListsLabel)
        Me.Panel1.Name = "Panel1"
        '
        'MailingListSourcePictureBox
        '
        Me.MailingListSourcePictureBox.BackColor = System.Drawing.Color.Transparent
        Me.MailingListSourcePictureBox.Image = My.Resources.Resources.Import_CSV
        Me.MailingListSourcePictureBox.ImageLocation = My.Resources.Resources.leftHeaderClient
        resources.ApplyResources(Me.MailingListSourcePictureBox, "MailingListSourcePictureBox")
        Me.MailingListSourcePictureBox.Name = "MailingListSourcePictureBox"
        Me.MailingListSourcePictureBox.TabStop = False
        '
        'ListsLabel
        '
        resources.ApplyResources(Me.ListsLabel, "ListsLabel")
        Me.ListsLabel.BackColor = System.Drawing.Color.Transparent
        Me.ListsLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.ListsLabel.Name = "ListsLabel"
        '
        'lSelectSourceLabel
        '
        resources.ApplyResources(Me.lSelectSourceLabel, "lSelectSourceLabel")
        Me.lSelectSourceLabel.BackColor = System.Drawing.Color.Transparent
        Me.lSelectSourceLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.lSelectSourceLabel.Name = "lSelectSourceLabel"
        '
        'BrowseButton
        '
        resources.ApplyResources(Me.BrowseButton, "BrowseButton")
        Me.BrowseButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.BrowseButton.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.BrowseButton.Name = "BrowseButton"
        Me.BrowseButton.UseVisualStyleBackColor = True
        '
        'FileNameTextBox
        '
        resources.ApplyResources(Me.FileNameTextBox, "FileNameTextBox")
        Me.FileNameTextBox.Name = "FileNameTextBox"
        '
        'FooterPanel
        '
        Me.FooterPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(243, Byte), Integer))
        resources.ApplyResources(Me.FooterPanel, "FooterPanel")
        Me.FooterPanel.Controls.Add(Me.BackButton)
        Me.FooterPanel.Controls.Add(Me.NextButton)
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
        'NextButton
        '
        resources.ApplyResources(Me.NextButton, "NextButton")
        Me.NextButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.NextButton.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.NextButton.Name = "NextButton"
        Me.NextButton.UseVisualStyleBackColor = True
        '
        'ImportParticipantListFromCSVFileDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.Controls.Add(Me.FooterPanel)
        Me.Controls.Add(Me.BrowseButton)
        Me.Controls.Add(Me.FileNameTextBox)
        Me.Controls.Add(Me.lSelectSourceLabel)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.MenuToolStrip)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ImportParticipantListFromCSVFileDialog"
        Me.ShowInTaskbar = False
        Me.MenuToolStrip.ResumeLayout(False)
        Me.MenuToolStrip.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.MailingListSourcePictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FooterPanel.ResumeLayout(False)
        Me.FooterPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents MainMenuToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents MailingListSourcePictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents ListsLabel As System.Windows.Forms.Label
    Friend WithEvents lSelectSourceLabel As System.Windows.Forms.Label
    Friend WithEvents BrowseButton As System.Windows.Forms.Button
    Friend WithEvents FileNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FooterPanel As System.Windows.Forms.Panel
    Friend WithEvents BackButton As System.Windows.Forms.Button
    Friend WithEvents NextButton As System.Windows.Forms.Button
End Class
