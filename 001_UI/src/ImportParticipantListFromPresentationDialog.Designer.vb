<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImportParticipantListFromPresentationDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ImportParticipantListFromPresentationDialog))
        Me.lblSelectSource = New System.Windows.Forms.Label()
        Me.FooterPanel = New System.Windows.Forms.Panel()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.MailingListSourcePictureBox = New System.Windows.Forms.PictureBox()
        Me.lblLists = New System.Windows.Forms.Label()
        Me.txtFileName = New System.Windows.Forms.TextBox()
        Me.MainMenuToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.MenuToolStrip = New System.Windows.Forms.ToolStrip()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.FooterPanel.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.MailingListSourcePictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuToolStrip.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblSelectSource
        '
        resources.ApplyResources(Me.lblSelectSource, "lblSelectSource")
        Me.lblSelectSource.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectSource.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.lblSelectSource.Name = "lblSelectSource"
        '
        'FooterPanel
        '
        Me.FooterPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(252, Byte), Integer))
        resources.ApplyResources(Me.FooterPanel, "FooterPanel")
        Me.FooterPanel.Controls.Add(Me.btnBack)
        Me.FooterPanel.Controls.Add(Me.btnNext)
        Me.FooterPanel.Name = "FooterPanel"
        '
        'btnBack
        '
        resources.ApplyResources(Me.btnBack, "btnBack")
        Me.btnBack.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnBack.Name = "btnBack"
        Me.btnBack.UseVisualStyleBackColor = True
        '
        'btnNext
        '
        resources.ApplyResources(Me.btnNext, "btnNext")
        Me.btnNext.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnNext.Name = "btnNext"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(243, Byte), Integer))
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Controls.Add(Me.MailingListSourcePictureBox)
        Me.Panel1.Controls.Add(Me.lblLists)
        Me.Panel1.Name = "Panel1"
        '
        'MailingListSourcePictureBox
        '
        Me.MailingListSourcePictureBox.BackColor = System.Drawing.Color.Transparent
        Me.MailingListSourcePictureBox.Image = My.Resources.Import_presentation
        Me.MailingListSourcePictureBox.ImageLocation = My.Resources.leftHeaderClient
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
        'txtFileName
        '
        resources.ApplyResources(Me.txtFileName, "txtFileName")
        Me.txtFileName.Name = "txtFileName"
        '
        'MainMenuToolStripButton
        '
        resources.ApplyResources(Me.MainMenuToolStripButton, "MainMenuToolStripButton")
        Me.MainMenuToolStripButton.Image = My.Resources.Home__32x32_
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
        'btnBrowse
        '
        resources.ApplyResources(Me.btnBrowse, "btnBrowse")
        Me.btnBrowse.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnBrowse.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(243, Byte), Integer))
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Controls.Add(Me.Button1)
        Me.Panel2.Controls.Add(Me.Button2)
        Me.Panel2.Name = "Panel2"
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Button1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Button2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.Button2.Name = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'ImportParticipantListFromPresentationDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.MenuToolStrip)
        Me.Controls.Add(Me.txtFileName)
        Me.Controls.Add(Me.lblSelectSource)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.FooterPanel)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ImportParticipantListFromPresentationDialog"
        Me.ShowInTaskbar = False
        Me.FooterPanel.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.MailingListSourcePictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuToolStrip.ResumeLayout(False)
        Me.MenuToolStrip.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSelectSource As System.Windows.Forms.Label
    Friend WithEvents FooterPanel As System.Windows.Forms.Panel
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents MailingListSourcePictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents lblLists As System.Windows.Forms.Label
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents MainMenuToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents MenuToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button

End Class
