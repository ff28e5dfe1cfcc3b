<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ElectionSlidePopup
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ElectionSlidePopup))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.nonVotersHelp = New System.Windows.Forms.PictureBox()
        Me.chkIncludeNonVoters = New System.Windows.Forms.CheckBox()
        Me.blockVoteHelp = New System.Windows.Forms.PictureBox()
        Me.capHelp = New System.Windows.Forms.PictureBox()
        Me.frstCountHelp = New System.Windows.Forms.PictureBox()
        Me.chkbBlockVote = New System.Windows.Forms.CheckBox()
        Me.chkbDiscardIllegalvotes = New System.Windows.Forms.CheckBox()
        Me.txtMustVote = New System.Windows.Forms.TextBox()
        Me.chkMustVote = New System.Windows.Forms.CheckBox()
        Me.txtCapRule = New System.Windows.Forms.TextBox()
        Me.chkbCapRule = New System.Windows.Forms.CheckBox()
        Me.chkbFirstVoteCount = New System.Windows.Forms.CheckBox()
        Me.pbxIllegalVotes = New System.Windows.Forms.PictureBox()
        Me.pbxHelp = New System.Windows.Forms.PictureBox()
        Me.cbDescriptors = New System.Windows.Forms.ComboBox()
        Me.lblDecriptors = New System.Windows.Forms.Label()
        Me.txtNumberOfAnsChoices = New System.Windows.Forms.TextBox()
        Me.lblNumberOfAnsChoices = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.ttDescriptors = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox1.SuspendLayout()
        CType(Me.nonVotersHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.blockVoteHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.capHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.frstCountHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxIllegalVotes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.nonVotersHelp)
        Me.GroupBox1.Controls.Add(Me.chkIncludeNonVoters)
        Me.GroupBox1.Controls.Add(Me.blockVoteHelp)
        Me.GroupBox1.Controls.Add(Me.capHelp)
        Me.GroupBox1.Controls.Add(Me.frstCountHelp)
        Me.GroupBox1.Controls.Add(Me.chkbBlockVote)
        Me.GroupBox1.Controls.Add(Me.chkbDiscardIllegalvotes)
        Me.GroupBox1.Controls.Add(Me.txtMustVote)
        Me.GroupBox1.Controls.Add(Me.chkMustVote)
        Me.GroupBox1.Controls.Add(Me.txtCapRule)
        Me.GroupBox1.Controls.Add(Me.chkbCapRule)
        Me.GroupBox1.Controls.Add(Me.chkbFirstVoteCount)
        Me.GroupBox1.Controls.Add(Me.pbxIllegalVotes)
        Me.GroupBox1.Controls.Add(Me.pbxHelp)
        Me.GroupBox1.Controls.Add(Me.cbDescriptors)
        Me.GroupBox1.Controls.Add(Me.lblDecriptors)
        Me.GroupBox1.Controls.Add(Me.txtNumberOfAnsChoices)
        Me.GroupBox1.Controls.Add(Me.lblNumberOfAnsChoices)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'nonVotersHelp
        '
        Me.nonVotersHelp.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.nonVotersHelp, "nonVotersHelp")
        Me.nonVotersHelp.Name = "nonVotersHelp"
        Me.nonVotersHelp.TabStop = False
        '
        'chkIncludeNonVoters
        '
        resources.ApplyResources(Me.chkIncludeNonVoters, "chkIncludeNonVoters")
        Me.chkIncludeNonVoters.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.chkIncludeNonVoters.Name = "chkIncludeNonVoters"
        Me.chkIncludeNonVoters.UseVisualStyleBackColor = True
        '
        'blockVoteHelp
        '
        Me.blockVoteHelp.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.blockVoteHelp, "blockVoteHelp")
        Me.blockVoteHelp.Name = "blockVoteHelp"
        Me.blockVoteHelp.TabStop = False
        '
        'capHelp
        '
        Me.capHelp.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.capHelp, "capHelp")
        Me.capHelp.Name = "capHelp"
        Me.capHelp.TabStop = False
        '
        'frstCountHelp
        '
        Me.frstCountHelp.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.frstCountHelp, "frstCountHelp")
        Me.frstCountHelp.Name = "frstCountHelp"
        Me.frstCountHelp.TabStop = False
        '
        'chkbBlockVote
        '
        resources.ApplyResources(Me.chkbBlockVote, "chkbBlockVote")
        Me.chkbBlockVote.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.chkbBlockVote.Name = "chkbBlockVote"
        Me.chkbBlockVote.UseVisualStyleBackColor = True
        '
        'chkbDiscardIllegalvotes
        '
        resources.ApplyResources(Me.chkbDiscardIllegalvotes, "chkbDiscardIllegalvotes")
        Me.chkbDiscardIllegalvotes.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(98, Byte), Integer))
        Me.chkbDiscardIllegalvotes.Name = "chkbDiscardIllegalvotes"
        Me.chkbDiscardIllegalvotes.UseVisualStyleBackColor = True
        '
        'txtMustVote
        '
        resources.ApplyResources(Me.txtMustVote, "txtMustVote")
        Me.txtMustVote.Name = "txtMustVote"
        '
        'chkMustVote
        '
        Me.chkMustVote.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        resources.ApplyResources(Me.chkMustVote, "chkMustVote")
        Me.chkMustVote.Name = "chkMustVote"
        Me.chkMustVote.UseVisualStyleBackColor = True
        '
        'txtCapRule
        '
        resources.ApplyResources(Me.txtCapRule, "txtCapRule")
        Me.txtCapRule.Name = "txtCapRule"
        '
        'chkbCapRule
        '
        resources.ApplyResources(Me.chkbCapRule, "chkbCapRule")
        Me.chkbCapRule.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.chkbCapRule.Name = "chkbCapRule"
        Me.chkbCapRule.UseVisualStyleBackColor = True
        '
        'chkbFirstVoteCount
        '
        resources.ApplyResources(Me.chkbFirstVoteCount, "chkbFirstVoteCount")
        Me.chkbFirstVoteCount.BackColor = System.Drawing.Color.Transparent
        Me.chkbFirstVoteCount.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.chkbFirstVoteCount.Name = "chkbFirstVoteCount"
        Me.chkbFirstVoteCount.UseVisualStyleBackColor = False
        '
        'pbxIllegalVotes
        '
        Me.pbxIllegalVotes.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.pbxIllegalVotes, "pbxIllegalVotes")
        Me.pbxIllegalVotes.Name = "pbxIllegalVotes"
        Me.pbxIllegalVotes.TabStop = False
        Me.ttDescriptors.SetToolTip(Me.pbxIllegalVotes, resources.GetString("pbxIllegalVotes.ToolTip"))
        '
        'pbxHelp
        '
        Me.pbxHelp.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.pbxHelp, "pbxHelp")
        Me.pbxHelp.Name = "pbxHelp"
        Me.pbxHelp.TabStop = False
        Me.ttDescriptors.SetToolTip(Me.pbxHelp, resources.GetString("pbxHelp.ToolTip"))
        '
        'cbDescriptors
        '
        Me.cbDescriptors.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbDescriptors.FormattingEnabled = True
        resources.ApplyResources(Me.cbDescriptors, "cbDescriptors")
        Me.cbDescriptors.Name = "cbDescriptors"
        '
        'lblDecriptors
        '
        Me.lblDecriptors.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblDecriptors, "lblDecriptors")
        Me.lblDecriptors.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.lblDecriptors.Name = "lblDecriptors"
        '
        'txtNumberOfAnsChoices
        '
        resources.ApplyResources(Me.txtNumberOfAnsChoices, "txtNumberOfAnsChoices")
        Me.txtNumberOfAnsChoices.Name = "txtNumberOfAnsChoices"
        '
        'lblNumberOfAnsChoices
        '
        Me.lblNumberOfAnsChoices.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblNumberOfAnsChoices, "lblNumberOfAnsChoices")
        Me.lblNumberOfAnsChoices.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.lblNumberOfAnsChoices.Name = "lblNumberOfAnsChoices"
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnOK.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCancel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.Panel2.Controls.Add(Me.btnCancel)
        Me.Panel2.Controls.Add(Me.btnOK)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'ttDescriptors
        '
        Me.ttDescriptors.AutoPopDelay = 5000
        Me.ttDescriptors.InitialDelay = 250
        Me.ttDescriptors.IsBalloon = True
        Me.ttDescriptors.ReshowDelay = 100
        '
        'ElectionSlidePopup
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.GroupBox1)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ElectionSlidePopup"
        Me.ShowInTaskbar = False
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.nonVotersHelp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.blockVoteHelp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.capHelp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.frstCountHelp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxIllegalVotes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxHelp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblNumberOfAnsChoices As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents txtNumberOfAnsChoices As System.Windows.Forms.TextBox
    Friend WithEvents lblDecriptors As System.Windows.Forms.Label
    Friend WithEvents cbDescriptors As System.Windows.Forms.ComboBox
    Friend WithEvents pbxHelp As System.Windows.Forms.PictureBox
    Friend WithEvents ttDescriptors As System.Windows.Forms.ToolTip
    Friend WithEvents txtCapRule As System.Windows.Forms.TextBox
    Friend WithEvents chkbCapRule As System.Windows.Forms.CheckBox
    Friend WithEvents chkbFirstVoteCount As System.Windows.Forms.CheckBox
    Friend WithEvents chkMustVote As System.Windows.Forms.CheckBox
    Friend WithEvents txtMustVote As System.Windows.Forms.TextBox
    Friend WithEvents chkbDiscardIllegalvotes As System.Windows.Forms.CheckBox
    Friend WithEvents pbxIllegalVotes As System.Windows.Forms.PictureBox
    Friend WithEvents chkbBlockVote As System.Windows.Forms.CheckBox
    Friend WithEvents blockVoteHelp As System.Windows.Forms.PictureBox
    Friend WithEvents capHelp As System.Windows.Forms.PictureBox
    Friend WithEvents frstCountHelp As System.Windows.Forms.PictureBox
    Friend WithEvents nonVotersHelp As System.Windows.Forms.PictureBox
    Friend WithEvents chkIncludeNonVoters As System.Windows.Forms.CheckBox
End Class
