<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportsFormat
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReportsFormat))
        Me.Label1 = New System.Windows.Forms.Label
        Me.ExcelRadioButton = New System.Windows.Forms.RadioButton
        Me.HTMLRadioButton = New System.Windows.Forms.RadioButton
        Me.CSVRadioButton = New System.Windows.Forms.RadioButton
        Me.WordRadioButton = New System.Windows.Forms.RadioButton
        Me.btnOK = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.Label1.Name = "Label1"
        '
        'ExcelRadioButton
        '
        resources.ApplyResources(Me.ExcelRadioButton, "ExcelRadioButton")
        Me.ExcelRadioButton.Checked = True
        Me.ExcelRadioButton.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.ExcelRadioButton.Name = "ExcelRadioButton"
        Me.ExcelRadioButton.TabStop = True
        Me.ExcelRadioButton.UseVisualStyleBackColor = True
        '
        'HTMLRadioButton
        '
        resources.ApplyResources(Me.HTMLRadioButton, "HTMLRadioButton")
        Me.HTMLRadioButton.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.HTMLRadioButton.Name = "HTMLRadioButton"
        Me.HTMLRadioButton.UseVisualStyleBackColor = True
        '
        'CSVRadioButton
        '
        resources.ApplyResources(Me.CSVRadioButton, "CSVRadioButton")
        Me.CSVRadioButton.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.CSVRadioButton.Name = "CSVRadioButton"
        Me.CSVRadioButton.UseVisualStyleBackColor = True
        '
        'WordRadioButton
        '
        resources.ApplyResources(Me.WordRadioButton, "WordRadioButton")
        Me.WordRadioButton.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.WordRadioButton.Name = "WordRadioButton"
        Me.WordRadioButton.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnOK.Image = My.Resources.Resources.btnImage1
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.Panel1.Controls.Add(Me.btnOK)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'ReportsFormat
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.CSVRadioButton)
        Me.Controls.Add(Me.WordRadioButton)
        Me.Controls.Add(Me.ExcelRadioButton)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.HTMLRadioButton)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ReportsFormat"
        Me.ShowInTaskbar = False
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ExcelRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents HTMLRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents CSVRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents WordRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
