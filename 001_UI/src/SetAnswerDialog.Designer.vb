<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SetAnswerDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SetAnswerDialog))
        Me.AnswersListbox = New System.Windows.Forms.ListBox()
        Me.QuestionTextbox = New System.Windows.Forms.TextBox()
        Me.SaveButton = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.SetCorrectLabel = New System.Windows.Forms.Label()
        Me.SetCorrectCombobox = New System.Windows.Forms.ComboBox()
        Me.SetPointLabel = New System.Windows.Forms.Label()
        Me.SetPointTextbox = New System.Windows.Forms.TextBox()
        Me.RangeLabel = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.CorrectAnswerCheckBox = New System.Windows.Forms.CheckBox()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'AnswersListbox
        '
        resources.ApplyResources(Me.AnswersListbox, "AnswersListbox")
        Me.AnswersListbox.FormattingEnabled = True
        Me.AnswersListbox.Name = "AnswersListbox"
        '
        'QuestionTextbox
        '
        Me.QuestionTextbox.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.QuestionTextbox, "QuestionTextbox")
        Me.QuestionTextbox.Name = "QuestionTextbox"
        Me.QuestionTextbox.ReadOnly = True
        '
        'SaveButton
        '
        resources.ApplyResources(Me.SaveButton, "SaveButton")
        Me.SaveButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SaveButton.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.SaveButton.Name = "SaveButton"
        Me.SaveButton.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.Panel1.Controls.Add(Me.SaveButton)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'SetCorrectLabel
        '
        resources.ApplyResources(Me.SetCorrectLabel, "SetCorrectLabel")
        Me.SetCorrectLabel.BackColor = System.Drawing.Color.Transparent
        Me.SetCorrectLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.SetCorrectLabel.Name = "SetCorrectLabel"
        '
        'SetCorrectCombobox
        '
        Me.SetCorrectCombobox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SetCorrectCombobox.FormattingEnabled = True
        Me.SetCorrectCombobox.Items.AddRange(New Object() {resources.GetString("SetCorrectCombobox.Items"), resources.GetString("SetCorrectCombobox.Items1"), resources.GetString("SetCorrectCombobox.Items2")})
        resources.ApplyResources(Me.SetCorrectCombobox, "SetCorrectCombobox")
        Me.SetCorrectCombobox.Name = "SetCorrectCombobox"
        '
        'SetPointLabel
        '
        resources.ApplyResources(Me.SetPointLabel, "SetPointLabel")
        Me.SetPointLabel.BackColor = System.Drawing.Color.Transparent
        Me.SetPointLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.SetPointLabel.Name = "SetPointLabel"
        '
        'SetPointTextbox
        '
        resources.ApplyResources(Me.SetPointTextbox, "SetPointTextbox")
        Me.SetPointTextbox.Name = "SetPointTextbox"
        '
        'RangeLabel
        '
        Me.RangeLabel.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.RangeLabel, "RangeLabel")
        Me.RangeLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.RangeLabel.Name = "RangeLabel"
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.SetCorrectLabel)
        Me.Panel2.Controls.Add(Me.RangeLabel)
        Me.Panel2.Controls.Add(Me.SetPointLabel)
        Me.Panel2.Controls.Add(Me.SetPointTextbox)
        Me.Panel2.Controls.Add(Me.SetCorrectCombobox)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'CorrectAnswerCheckBox
        '
        resources.ApplyResources(Me.CorrectAnswerCheckBox, "CorrectAnswerCheckBox")
        Me.CorrectAnswerCheckBox.BackColor = System.Drawing.Color.Transparent
        Me.CorrectAnswerCheckBox.Checked = True
        Me.CorrectAnswerCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CorrectAnswerCheckBox.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.CorrectAnswerCheckBox.Name = "CorrectAnswerCheckBox"
        Me.CorrectAnswerCheckBox.UseVisualStyleBackColor = False
        '
        'SetAnswerDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.Controls.Add(Me.CorrectAnswerCheckBox)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.AnswersListbox)
        Me.Controls.Add(Me.QuestionTextbox)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SetAnswerDialog"
        Me.ShowInTaskbar = False
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents AnswersListbox As System.Windows.Forms.ListBox
    Friend WithEvents QuestionTextbox As System.Windows.Forms.TextBox
    Friend WithEvents SaveButton As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents SetCorrectLabel As System.Windows.Forms.Label
    Friend WithEvents SetCorrectCombobox As System.Windows.Forms.ComboBox
    Friend WithEvents SetPointLabel As System.Windows.Forms.Label
    Friend WithEvents SetPointTextbox As System.Windows.Forms.TextBox
    Friend WithEvents RangeLabel As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents CorrectAnswerCheckBox As System.Windows.Forms.CheckBox
End Class
