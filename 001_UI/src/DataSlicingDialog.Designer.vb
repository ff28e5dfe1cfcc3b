<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DataSlicingDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DataSlicingDialog))
        Me.pnlContent = New System.Windows.Forms.Panel()
        Me.pnlSecondQuestion = New System.Windows.Forms.Panel()
        Me.lblQuestion2 = New System.Windows.Forms.Label()
        Me.ddlQuestion2 = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ddlAnswer2 = New System.Windows.Forms.ComboBox()
        Me.btnAddSecond = New System.Windows.Forms.Button()
        Me.AnswerDropDown = New System.Windows.Forms.ComboBox()
        Me.QuestionDropDown = New System.Windows.Forms.ComboBox()
        Me.TeamsRadioButton = New System.Windows.Forms.RadioButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.QuestandAnswRadioButton = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DataSliceSlideDropDown = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnInsertAll = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlContent.SuspendLayout()
        Me.pnlSecondQuestion.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlContent
        '
        resources.ApplyResources(Me.pnlContent, "pnlContent")
        Me.pnlContent.Controls.Add(Me.pnlSecondQuestion)
        Me.pnlContent.Controls.Add(Me.btnAddSecond)
        Me.pnlContent.Controls.Add(Me.AnswerDropDown)
        Me.pnlContent.Controls.Add(Me.QuestionDropDown)
        Me.pnlContent.Controls.Add(Me.TeamsRadioButton)
        Me.pnlContent.Controls.Add(Me.Label4)
        Me.pnlContent.Controls.Add(Me.QuestandAnswRadioButton)
        Me.pnlContent.Controls.Add(Me.Label3)
        Me.pnlContent.Controls.Add(Me.Label1)
        Me.pnlContent.Controls.Add(Me.DataSliceSlideDropDown)
        Me.pnlContent.Controls.Add(Me.Label2)
        Me.pnlContent.Name = "pnlContent"
        '
        'pnlSecondQuestion
        '
        Me.pnlSecondQuestion.Controls.Add(Me.lblQuestion2)
        Me.pnlSecondQuestion.Controls.Add(Me.ddlQuestion2)
        Me.pnlSecondQuestion.Controls.Add(Me.Label5)
        Me.pnlSecondQuestion.Controls.Add(Me.ddlAnswer2)
        resources.ApplyResources(Me.pnlSecondQuestion, "pnlSecondQuestion")
        Me.pnlSecondQuestion.Name = "pnlSecondQuestion"
        '
        'lblQuestion2
        '
        resources.ApplyResources(Me.lblQuestion2, "lblQuestion2")
        Me.lblQuestion2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.lblQuestion2.Name = "lblQuestion2"
        '
        'ddlQuestion2
        '
        Me.ddlQuestion2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlQuestion2.FormattingEnabled = True
        resources.ApplyResources(Me.ddlQuestion2, "ddlQuestion2")
        Me.ddlQuestion2.Name = "ddlQuestion2"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.Label5.Name = "Label5"
        '
        'ddlAnswer2
        '
        Me.ddlAnswer2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlAnswer2.FormattingEnabled = True
        resources.ApplyResources(Me.ddlAnswer2, "ddlAnswer2")
        Me.ddlAnswer2.Name = "ddlAnswer2"
        '
        'btnAddSecond
        '
        resources.ApplyResources(Me.btnAddSecond, "btnAddSecond")
        Me.btnAddSecond.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnAddSecond.Name = "btnAddSecond"
        Me.btnAddSecond.UseVisualStyleBackColor = True
        '
        'AnswerDropDown
        '
        Me.AnswerDropDown.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.AnswerDropDown.FormattingEnabled = True
        resources.ApplyResources(Me.AnswerDropDown, "AnswerDropDown")
        Me.AnswerDropDown.Name = "AnswerDropDown"
        '
        'QuestionDropDown
        '
        Me.QuestionDropDown.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.QuestionDropDown.FormattingEnabled = True
        resources.ApplyResources(Me.QuestionDropDown, "QuestionDropDown")
        Me.QuestionDropDown.Name = "QuestionDropDown"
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
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.Label4.Name = "Label4"
        '
        'QuestandAnswRadioButton
        '
        resources.ApplyResources(Me.QuestandAnswRadioButton, "QuestandAnswRadioButton")
        Me.QuestandAnswRadioButton.BackColor = System.Drawing.Color.Transparent
        Me.QuestandAnswRadioButton.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.QuestandAnswRadioButton.Name = "QuestandAnswRadioButton"
        Me.QuestandAnswRadioButton.TabStop = True
        Me.QuestandAnswRadioButton.UseVisualStyleBackColor = False
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.Label3.Name = "Label3"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.Label1.Name = "Label1"
        '
        'DataSliceSlideDropDown
        '
        Me.DataSliceSlideDropDown.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DataSliceSlideDropDown.FormattingEnabled = True
        resources.ApplyResources(Me.DataSliceSlideDropDown, "DataSliceSlideDropDown")
        Me.DataSliceSlideDropDown.Name = "DataSliceSlideDropDown"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.Label2.Name = "Label2"
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.Panel1.Controls.Add(Me.btnInsertAll)
        Me.Panel1.Controls.Add(Me.OK)
        Me.Panel1.Name = "Panel1"
        '
        'btnInsertAll
        '
        resources.ApplyResources(Me.btnInsertAll, "btnInsertAll")
        Me.btnInsertAll.FlatAppearance.BorderSize = 3
        Me.btnInsertAll.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnInsertAll.Name = "btnInsertAll"
        Me.btnInsertAll.UseVisualStyleBackColor = True
        '
        'OK
        '
        resources.ApplyResources(Me.OK, "OK")
        Me.OK.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.OK.Name = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.pnlContent, 0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'DataSlicingDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DataSlicingDialog"
        Me.ShowInTaskbar = False
        Me.TopMost = True
        Me.pnlContent.ResumeLayout(False)
        Me.pnlContent.PerformLayout()
        Me.pnlSecondQuestion.ResumeLayout(False)
        Me.pnlSecondQuestion.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlContent As System.Windows.Forms.Panel
    Friend WithEvents pnlSecondQuestion As System.Windows.Forms.Panel
    Friend WithEvents lblQuestion2 As System.Windows.Forms.Label
    Friend WithEvents ddlQuestion2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ddlAnswer2 As System.Windows.Forms.ComboBox
    Friend WithEvents btnAddSecond As System.Windows.Forms.Button
    Friend WithEvents AnswerDropDown As System.Windows.Forms.ComboBox
    Friend WithEvents QuestionDropDown As System.Windows.Forms.ComboBox
    Friend WithEvents TeamsRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents QuestandAnswRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DataSliceSlideDropDown As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnInsertAll As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
End Class
