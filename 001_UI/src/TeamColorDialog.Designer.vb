<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TeamColorDialog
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TeamColorDialog))
        Me.TeamColorPictureBox7 = New System.Windows.Forms.PictureBox()
        Me.TeamColorPictureBox6 = New System.Windows.Forms.PictureBox()
        Me.TeamColorPictureBox5 = New System.Windows.Forms.PictureBox()
        Me.TeamColorPictureBox4 = New System.Windows.Forms.PictureBox()
        Me.TeamColorPictureBox3 = New System.Windows.Forms.PictureBox()
        Me.TeamColorPictureBox10 = New System.Windows.Forms.PictureBox()
        Me.TeamColorPictureBox9 = New System.Windows.Forms.PictureBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TeamColorPictureBox8 = New System.Windows.Forms.PictureBox()
        Me.TeamColorPictureBox2 = New System.Windows.Forms.PictureBox()
        Me.TeamColorPictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SaveSettingsButton = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        CType(Me.TeamColorPictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TeamColorPictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TeamColorPictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TeamColorPictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TeamColorPictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TeamColorPictureBox10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TeamColorPictureBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TeamColorPictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TeamColorPictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TeamColorPictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TeamColorPictureBox7
        '
        Me.TeamColorPictureBox7.BackColor = System.Drawing.Color.OrangeRed
        Me.TeamColorPictureBox7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TeamColorPictureBox7.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.TeamColorPictureBox7, "TeamColorPictureBox7")
        Me.TeamColorPictureBox7.Name = "TeamColorPictureBox7"
        Me.TeamColorPictureBox7.TabStop = False
        Me.ToolTip1.SetToolTip(Me.TeamColorPictureBox7, resources.GetString("TeamColorPictureBox7.ToolTip"))
        '
        'TeamColorPictureBox6
        '
        Me.TeamColorPictureBox6.BackColor = System.Drawing.Color.White
        Me.TeamColorPictureBox6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TeamColorPictureBox6.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.TeamColorPictureBox6, "TeamColorPictureBox6")
        Me.TeamColorPictureBox6.Name = "TeamColorPictureBox6"
        Me.TeamColorPictureBox6.TabStop = False
        Me.ToolTip1.SetToolTip(Me.TeamColorPictureBox6, resources.GetString("TeamColorPictureBox6.ToolTip"))
        '
        'TeamColorPictureBox5
        '
        Me.TeamColorPictureBox5.BackColor = System.Drawing.Color.Purple
        Me.TeamColorPictureBox5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TeamColorPictureBox5.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.TeamColorPictureBox5, "TeamColorPictureBox5")
        Me.TeamColorPictureBox5.Name = "TeamColorPictureBox5"
        Me.TeamColorPictureBox5.TabStop = False
        Me.ToolTip1.SetToolTip(Me.TeamColorPictureBox5, resources.GetString("TeamColorPictureBox5.ToolTip"))
        '
        'TeamColorPictureBox4
        '
        Me.TeamColorPictureBox4.BackColor = System.Drawing.Color.SeaGreen
        Me.TeamColorPictureBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TeamColorPictureBox4.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.TeamColorPictureBox4, "TeamColorPictureBox4")
        Me.TeamColorPictureBox4.Name = "TeamColorPictureBox4"
        Me.TeamColorPictureBox4.TabStop = False
        Me.ToolTip1.SetToolTip(Me.TeamColorPictureBox4, resources.GetString("TeamColorPictureBox4.ToolTip"))
        '
        'TeamColorPictureBox3
        '
        Me.TeamColorPictureBox3.BackColor = System.Drawing.Color.DarkBlue
        Me.TeamColorPictureBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TeamColorPictureBox3.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.TeamColorPictureBox3, "TeamColorPictureBox3")
        Me.TeamColorPictureBox3.Name = "TeamColorPictureBox3"
        Me.TeamColorPictureBox3.TabStop = False
        Me.ToolTip1.SetToolTip(Me.TeamColorPictureBox3, resources.GetString("TeamColorPictureBox3.ToolTip"))
        '
        'TeamColorPictureBox10
        '
        Me.TeamColorPictureBox10.BackColor = System.Drawing.Color.Gray
        Me.TeamColorPictureBox10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TeamColorPictureBox10.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.TeamColorPictureBox10, "TeamColorPictureBox10")
        Me.TeamColorPictureBox10.Name = "TeamColorPictureBox10"
        Me.TeamColorPictureBox10.TabStop = False
        Me.ToolTip1.SetToolTip(Me.TeamColorPictureBox10, resources.GetString("TeamColorPictureBox10.ToolTip"))
        '
        'TeamColorPictureBox9
        '
        Me.TeamColorPictureBox9.BackColor = System.Drawing.Color.Blue
        Me.TeamColorPictureBox9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TeamColorPictureBox9.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.TeamColorPictureBox9, "TeamColorPictureBox9")
        Me.TeamColorPictureBox9.Name = "TeamColorPictureBox9"
        Me.TeamColorPictureBox9.TabStop = False
        Me.ToolTip1.SetToolTip(Me.TeamColorPictureBox9, resources.GetString("TeamColorPictureBox9.ToolTip"))
        '
        'TeamColorPictureBox8
        '
        Me.TeamColorPictureBox8.BackColor = System.Drawing.Color.Brown
        Me.TeamColorPictureBox8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TeamColorPictureBox8.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.TeamColorPictureBox8, "TeamColorPictureBox8")
        Me.TeamColorPictureBox8.Name = "TeamColorPictureBox8"
        Me.TeamColorPictureBox8.TabStop = False
        Me.ToolTip1.SetToolTip(Me.TeamColorPictureBox8, resources.GetString("TeamColorPictureBox8.ToolTip"))
        '
        'TeamColorPictureBox2
        '
        Me.TeamColorPictureBox2.BackColor = System.Drawing.Color.Red
        Me.TeamColorPictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TeamColorPictureBox2.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.TeamColorPictureBox2, "TeamColorPictureBox2")
        Me.TeamColorPictureBox2.Name = "TeamColorPictureBox2"
        Me.TeamColorPictureBox2.TabStop = False
        Me.ToolTip1.SetToolTip(Me.TeamColorPictureBox2, resources.GetString("TeamColorPictureBox2.ToolTip"))
        '
        'TeamColorPictureBox1
        '
        Me.TeamColorPictureBox1.BackColor = System.Drawing.Color.DarkOliveGreen
        Me.TeamColorPictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TeamColorPictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.TeamColorPictureBox1, "TeamColorPictureBox1")
        Me.TeamColorPictureBox1.Name = "TeamColorPictureBox1"
        Me.TeamColorPictureBox1.TabStop = False
        Me.ToolTip1.SetToolTip(Me.TeamColorPictureBox1, resources.GetString("TeamColorPictureBox1.ToolTip"))
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.TeamColorPictureBox10)
        Me.Panel1.Controls.Add(Me.TeamColorPictureBox9)
        Me.Panel1.Controls.Add(Me.TeamColorPictureBox8)
        Me.Panel1.Controls.Add(Me.TeamColorPictureBox7)
        Me.Panel1.Controls.Add(Me.TeamColorPictureBox6)
        Me.Panel1.Controls.Add(Me.TeamColorPictureBox5)
        Me.Panel1.Controls.Add(Me.TeamColorPictureBox4)
        Me.Panel1.Controls.Add(Me.TeamColorPictureBox3)
        Me.Panel1.Controls.Add(Me.TeamColorPictureBox2)
        Me.Panel1.Controls.Add(Me.TeamColorPictureBox1)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.Label6.Name = "Label6"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.Label7.Name = "Label7"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.Label8.Name = "Label8"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.Label9.Name = "Label9"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.Label10.Name = "Label10"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.Label5.Name = "Label5"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.Label4.Name = "Label4"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.Label3.Name = "Label3"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.Label1.Name = "Label1"
        '
        'SaveSettingsButton
        '
        resources.ApplyResources(Me.SaveSettingsButton, "SaveSettingsButton")
        Me.SaveSettingsButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SaveSettingsButton.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.SaveSettingsButton.Image = My.Resources.Resources.btnImage1
        Me.SaveSettingsButton.Name = "SaveSettingsButton"
        Me.SaveSettingsButton.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.Panel2.Controls.Add(Me.SaveSettingsButton)
        Me.Panel2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(243, Byte), Integer))
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'TeamColorDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TeamColorDialog"
        Me.ShowInTaskbar = False
        CType(Me.TeamColorPictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TeamColorPictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TeamColorPictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TeamColorPictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TeamColorPictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TeamColorPictureBox10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TeamColorPictureBox9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TeamColorPictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TeamColorPictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TeamColorPictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TeamColorPictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents TeamColorPictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents TeamColorPictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents TeamColorPictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents TeamColorPictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents TeamColorPictureBox10 As System.Windows.Forms.PictureBox
    Friend WithEvents TeamColorPictureBox9 As System.Windows.Forms.PictureBox
    Friend WithEvents TeamColorPictureBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents TeamColorPictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents TeamColorPictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents SaveSettingsButton As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
End Class
