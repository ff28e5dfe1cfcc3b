Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DataFilteringSourceSelector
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DataFilteringSourceSelector))
        Me.QuestionDropDown = New System.Windows.Forms.ComboBox()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.TeamsRadioButton = New System.Windows.Forms.RadioButton()
        Me.QuestAndAnsRadioButton = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.FilterByLabel = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'QuestionDropDown
        '
        Me.QuestionDropDown.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.QuestionDropDown, "QuestionDropDown")
        Me.QuestionDropDown.FormattingEnabled = True
        Me.QuestionDropDown.Name = "QuestionDropDown"
        '
        'OKButton
        '
        Me.OKButton.BackgroundImage = My.Resources.Resources.btnImage1
        resources.ApplyResources(Me.OKButton, "OKButton")
        Me.OKButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OKButton.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.OKButton.Name = "OKButton"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'TeamsRadioButton
        '
        resources.ApplyResources(Me.TeamsRadioButton, "TeamsRadioButton")
        Me.TeamsRadioButton.BackColor = System.Drawing.Color.Transparent
        Me.TeamsRadioButton.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.TeamsRadioButton.Name = "TeamsRadioButton"
        Me.TeamsRadioButton.TabStop = True
        Me.TeamsRadioButton.UseVisualStyleBackColor = False
        '
        'QuestAndAnsRadioButton
        '
        resources.ApplyResources(Me.QuestAndAnsRadioButton, "QuestAndAnsRadioButton")
        Me.QuestAndAnsRadioButton.BackColor = System.Drawing.Color.Transparent
        Me.QuestAndAnsRadioButton.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.QuestAndAnsRadioButton.Name = "QuestAndAnsRadioButton"
        Me.QuestAndAnsRadioButton.TabStop = True
        Me.QuestAndAnsRadioButton.UseVisualStyleBackColor = False
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.Label1.Name = "Label1"
        '
        'FilterByLabel
        '
        Me.FilterByLabel.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.FilterByLabel, "FilterByLabel")
        Me.FilterByLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.FilterByLabel.Name = "FilterByLabel"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.Panel2.Controls.Add(Me.OKButton)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'DataFilteringSourceSelector
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.QuestionDropDown)
        Me.Controls.Add(Me.FilterByLabel)
        Me.Controls.Add(Me.TeamsRadioButton)
        Me.Controls.Add(Me.QuestAndAnsRadioButton)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DataFilteringSourceSelector"
        Me.ShowInTaskbar = False
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents QuestionDropDown As System.Windows.Forms.ComboBox
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents TeamsRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents QuestAndAnsRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents FilterByLabel As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
End Class
