<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ParticipantListSourceDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ParticipantListSourceDialog))
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.HeaderPanel = New System.Windows.Forms.Panel()
        Me.MailingListSourcePictureBox = New System.Windows.Forms.PictureBox()
        Me.lblLists = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BackButton = New System.Windows.Forms.Button()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.MainMenuToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.MenuToolStrip = New System.Windows.Forms.ToolStrip()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.FooterPanel = New System.Windows.Forms.Panel()
        Me.rdobtnImportFromCSV = New System.Windows.Forms.RadioButton()
        Me.rdobtnImportFromQA = New System.Windows.Forms.RadioButton()
        Me.lblSelectSource = New System.Windows.Forms.Label()
        Me.HeaderPanel.SuspendLayout()
        CType(Me.MailingListSourcePictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.MenuToolStrip.SuspendLayout()
        Me.FooterPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnNext
        '
        resources.ApplyResources(Me.btnNext, "btnNext")
        Me.btnNext.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnNext.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnNext.Name = "btnNext"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'btnBack
        '
        resources.ApplyResources(Me.btnBack, "btnBack")
        Me.btnBack.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnBack.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnBack.Name = "btnBack"
        Me.btnBack.UseVisualStyleBackColor = True
        '
        'HeaderPanel
        '
        Me.HeaderPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(243, Byte), Integer))
        resources.ApplyResources(Me.HeaderPanel, "HeaderPanel")
        Me.HeaderPanel.Controls.Add(Me.MailingListSourcePictureBox)
        Me.HeaderPanel.Controls.Add(Me.lblLists)
        Me.HeaderPanel.Controls.Add(Me.Panel2)
        Me.HeaderPanel.Name = "HeaderPanel"
        '
        'MailingListSourcePictureBox
        '
        Me.MailingListSourcePictureBox.BackColor = System.Drawing.Color.Transparent
        Me.MailingListSourcePictureBox.Image = My.Resources.Resources.Participant_Source
        Me.MailingListSourcePictureBox.ImageLocation = My.Resources.Resources.leftHeaderClient
        resources.ApplyResources(Me.MailingListSourcePictureBox, "MailingListSourcePictureBox")
        Me.MailingListSourcePictureBox.Name = "MailingListSourcePictureBox"
        Me.MailingListSourcePictureBox.TabStop = False
        '
        'lblLists
        '
        resources.ApplyResources(Me.lblLists, "lblLists")
        Me.lblLists.BackColor = System.Drawing.Color.Transparent
        Me.lblLists.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.lblLists.Name = "lblLists"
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
        'MainMenuToolStripButton
        '
        resources.ApplyResources(Me.MainMenuToolStripButton, "MainMenuToolStripButton")
        Me.MainMenuToolStripButton.Image = My.Resources.Resources.Home__32x32_
        Me.MainMenuToolStripButton.Margin = New System.Windows.Forms.Padding(4, 1, 2, 2)
        Me.MainMenuToolStripButton.Name = "MainMenuToolStripButton"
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
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'FooterPanel
        '
        Me.FooterPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(243, Byte), Integer))
        resources.ApplyResources(Me.FooterPanel, "FooterPanel")
        Me.FooterPanel.Controls.Add(Me.btnBack)
        Me.FooterPanel.Controls.Add(Me.btnNext)
        Me.FooterPanel.Name = "FooterPanel"
        '
        'rdobtnImportFromCSV
        '
        resources.ApplyResources(Me.rdobtnImportFromCSV, "rdobtnImportFromCSV")
        Me.rdobtnImportFromCSV.BackColor = System.Drawing.Color.Transparent
        Me.rdobtnImportFromCSV.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.rdobtnImportFromCSV.Name = "rdobtnImportFromCSV"
        Me.rdobtnImportFromCSV.UseVisualStyleBackColor = False
        '
        'rdobtnImportFromQA
        '
        resources.ApplyResources(Me.rdobtnImportFromQA, "rdobtnImportFromQA")
        Me.rdobtnImportFromQA.BackColor = System.Drawing.Color.Transparent
        Me.rdobtnImportFromQA.Checked = True
        Me.rdobtnImportFromQA.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.rdobtnImportFromQA.Name = "rdobtnImportFromQA"
        Me.rdobtnImportFromQA.TabStop = True
        Me.rdobtnImportFromQA.UseVisualStyleBackColor = False
        '
        'lblSelectSource
        '
        resources.ApplyResources(Me.lblSelectSource, "lblSelectSource")
        Me.lblSelectSource.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectSource.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.lblSelectSource.Name = "lblSelectSource"
        '
        'ParticipantListSourceDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.Controls.Add(Me.HeaderPanel)
        Me.Controls.Add(Me.rdobtnImportFromCSV)
        Me.Controls.Add(Me.rdobtnImportFromQA)
        Me.Controls.Add(Me.lblSelectSource)
        Me.Controls.Add(Me.MenuToolStrip)
        Me.Controls.Add(Me.FooterPanel)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ParticipantListSourceDialog"
        Me.ShowInTaskbar = False
        Me.HeaderPanel.ResumeLayout(False)
        Me.HeaderPanel.PerformLayout()
        CType(Me.MailingListSourcePictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.MenuToolStrip.ResumeLayout(False)
        Me.MenuToolStrip.PerformLayout()
        Me.FooterPanel.ResumeLayout(False)
        Me.FooterPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents HeaderPanel As System.Windows.Forms.Panel
    Friend WithEvents lblLists As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents BackButton As System.Windows.Forms.Button
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents MainMenuToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents MenuToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents FooterPanel As System.Windows.Forms.Panel
    Friend WithEvents MailingListSourcePictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents rdobtnImportFromCSV As System.Windows.Forms.RadioButton
    Friend WithEvents rdobtnImportFromQA As System.Windows.Forms.RadioButton
    Friend WithEvents lblSelectSource As System.Windows.Forms.Label
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
End Class
