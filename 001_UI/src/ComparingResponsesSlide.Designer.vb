<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ComparingResponsesSlide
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ComparingResponsesSlide))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.ignoreSingleVotersHelp = New System.Windows.Forms.PictureBox
        Me.chkbIgnoreSingleVoters = New System.Windows.Forms.CheckBox
        Me.SecondQuestionComboBox = New System.Windows.Forms.ComboBox
        Me.SecondQuestion = New System.Windows.Forms.Label
        Me.FirstQuestionComboBox = New System.Windows.Forms.ComboBox
        Me.FirstQuestion = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.ttDescriptors = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox1.SuspendLayout()
        CType(Me.ignoreSingleVotersHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.ignoreSingleVotersHelp)
        Me.GroupBox1.Controls.Add(Me.chkbIgnoreSingleVoters)
        Me.GroupBox1.Controls.Add(Me.SecondQuestionComboBox)
        Me.GroupBox1.Controls.Add(Me.SecondQuestion)
        Me.GroupBox1.Controls.Add(Me.FirstQuestionComboBox)
        Me.GroupBox1.Controls.Add(Me.FirstQuestion)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'ignoreSingleVotersHelp
        '
        Me.ignoreSingleVotersHelp.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.ignoreSingleVotersHelp, "ignoreSingleVotersHelp")
        Me.ignoreSingleVotersHelp.Name = "ignoreSingleVotersHelp"
        Me.ignoreSingleVotersHelp.TabStop = False
        '
        'chkbIgnoreSingleVoters
        '
        resources.ApplyResources(Me.chkbIgnoreSingleVoters, "chkbIgnoreSingleVoters")
        Me.chkbIgnoreSingleVoters.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.chkbIgnoreSingleVoters.Name = "chkbIgnoreSingleVoters"
        Me.chkbIgnoreSingleVoters.UseVisualStyleBackColor = True
        '
        'SecondQuestionComboBox
        '
        Me.SecondQuestionComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.SecondQuestionComboBox, "SecondQuestionComboBox")
        Me.SecondQuestionComboBox.FormattingEnabled = True
        Me.SecondQuestionComboBox.Name = "SecondQuestionComboBox"
        '
        'SecondQuestion
        '
        Me.SecondQuestion.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.SecondQuestion, "SecondQuestion")
        Me.SecondQuestion.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.SecondQuestion.Name = "SecondQuestion"
        '
        'FirstQuestionComboBox
        '
        Me.FirstQuestionComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.FirstQuestionComboBox, "FirstQuestionComboBox")
        Me.FirstQuestionComboBox.FormattingEnabled = True
        Me.FirstQuestionComboBox.Name = "FirstQuestionComboBox"
        '
        'FirstQuestion
        '
        Me.FirstQuestion.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.FirstQuestion, "FirstQuestion")
        Me.FirstQuestion.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.FirstQuestion.Name = "FirstQuestion"
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOK.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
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
        'ComparingResponsesSlide
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.GroupBox1)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ComparingResponsesSlide"
        Me.ShowInTaskbar = False
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.ignoreSingleVotersHelp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents FirstQuestionComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents FirstQuestion As System.Windows.Forms.Label
    Friend WithEvents SecondQuestionComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents SecondQuestion As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents chkbIgnoreSingleVoters As System.Windows.Forms.CheckBox
    Friend WithEvents ignoreSingleVotersHelp As System.Windows.Forms.PictureBox
    Friend WithEvents ttDescriptors As System.Windows.Forms.ToolTip
End Class
