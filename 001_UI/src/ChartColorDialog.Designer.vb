<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChartColorDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ChartColorDialog))
        Me.ChartColorPictureBox1 = New System.Windows.Forms.PictureBox()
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
        Me.ChartColorPictureBox10 = New System.Windows.Forms.PictureBox()
        Me.ChartColorPictureBox9 = New System.Windows.Forms.PictureBox()
        Me.ChartColorPictureBox8 = New System.Windows.Forms.PictureBox()
        Me.ChartColorPictureBox7 = New System.Windows.Forms.PictureBox()
        Me.ChartColorPictureBox6 = New System.Windows.Forms.PictureBox()
        Me.ChartColorPictureBox5 = New System.Windows.Forms.PictureBox()
        Me.ChartColorPictureBox4 = New System.Windows.Forms.PictureBox()
        Me.ChartColorPictureBox3 = New System.Windows.Forms.PictureBox()
        Me.ChartColorPictureBox2 = New System.Windows.Forms.PictureBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SaveButton = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        CType(Me.ChartColorPictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.ChartColorPictureBox10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChartColorPictureBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChartColorPictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChartColorPictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChartColorPictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChartColorPictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChartColorPictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChartColorPictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChartColorPictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ChartColorPictureBox1
        '
        Me.ChartColorPictureBox1.BackColor = System.Drawing.Color.DarkOliveGreen
        Me.ChartColorPictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ChartColorPictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.ChartColorPictureBox1, "ChartColorPictureBox1")
        Me.ChartColorPictureBox1.Name = "ChartColorPictureBox1"
        Me.ChartColorPictureBox1.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ChartColorPictureBox1, resources.GetString("ChartColorPictureBox1.ToolTip"))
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
        Me.Panel1.Controls.Add(Me.ChartColorPictureBox10)
        Me.Panel1.Controls.Add(Me.ChartColorPictureBox9)
        Me.Panel1.Controls.Add(Me.ChartColorPictureBox8)
        Me.Panel1.Controls.Add(Me.ChartColorPictureBox7)
        Me.Panel1.Controls.Add(Me.ChartColorPictureBox6)
        Me.Panel1.Controls.Add(Me.ChartColorPictureBox5)
        Me.Panel1.Controls.Add(Me.ChartColorPictureBox4)
        Me.Panel1.Controls.Add(Me.ChartColorPictureBox3)
        Me.Panel1.Controls.Add(Me.ChartColorPictureBox2)
        Me.Panel1.Controls.Add(Me.ChartColorPictureBox1)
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
        'ChartColorPictureBox10
        '
        Me.ChartColorPictureBox10.BackColor = System.Drawing.Color.Gray
        Me.ChartColorPictureBox10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ChartColorPictureBox10.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.ChartColorPictureBox10, "ChartColorPictureBox10")
        Me.ChartColorPictureBox10.Name = "ChartColorPictureBox10"
        Me.ChartColorPictureBox10.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ChartColorPictureBox10, resources.GetString("ChartColorPictureBox10.ToolTip"))
        '
        'ChartColorPictureBox9
        '
        Me.ChartColorPictureBox9.BackColor = System.Drawing.Color.Blue
        Me.ChartColorPictureBox9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ChartColorPictureBox9.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.ChartColorPictureBox9, "ChartColorPictureBox9")
        Me.ChartColorPictureBox9.Name = "ChartColorPictureBox9"
        Me.ChartColorPictureBox9.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ChartColorPictureBox9, resources.GetString("ChartColorPictureBox9.ToolTip"))
        '
        'ChartColorPictureBox8
        '
        Me.ChartColorPictureBox8.BackColor = System.Drawing.Color.Brown
        Me.ChartColorPictureBox8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ChartColorPictureBox8.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.ChartColorPictureBox8, "ChartColorPictureBox8")
        Me.ChartColorPictureBox8.Name = "ChartColorPictureBox8"
        Me.ChartColorPictureBox8.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ChartColorPictureBox8, resources.GetString("ChartColorPictureBox8.ToolTip"))
        '
        'ChartColorPictureBox7
        '
        Me.ChartColorPictureBox7.BackColor = System.Drawing.Color.OrangeRed
        Me.ChartColorPictureBox7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ChartColorPictureBox7.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.ChartColorPictureBox7, "ChartColorPictureBox7")
        Me.ChartColorPictureBox7.Name = "ChartColorPictureBox7"
        Me.ChartColorPictureBox7.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ChartColorPictureBox7, resources.GetString("ChartColorPictureBox7.ToolTip"))
        '
        'ChartColorPictureBox6
        '
        Me.ChartColorPictureBox6.BackColor = System.Drawing.Color.White
        Me.ChartColorPictureBox6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ChartColorPictureBox6.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.ChartColorPictureBox6, "ChartColorPictureBox6")
        Me.ChartColorPictureBox6.Name = "ChartColorPictureBox6"
        Me.ChartColorPictureBox6.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ChartColorPictureBox6, resources.GetString("ChartColorPictureBox6.ToolTip"))
        '
        'ChartColorPictureBox5
        '
        Me.ChartColorPictureBox5.BackColor = System.Drawing.Color.Purple
        Me.ChartColorPictureBox5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ChartColorPictureBox5.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.ChartColorPictureBox5, "ChartColorPictureBox5")
        Me.ChartColorPictureBox5.Name = "ChartColorPictureBox5"
        Me.ChartColorPictureBox5.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ChartColorPictureBox5, resources.GetString("ChartColorPictureBox5.ToolTip"))
        '
        'ChartColorPictureBox4
        '
        Me.ChartColorPictureBox4.BackColor = System.Drawing.Color.SeaGreen
        Me.ChartColorPictureBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ChartColorPictureBox4.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.ChartColorPictureBox4, "ChartColorPictureBox4")
        Me.ChartColorPictureBox4.Name = "ChartColorPictureBox4"
        Me.ChartColorPictureBox4.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ChartColorPictureBox4, resources.GetString("ChartColorPictureBox4.ToolTip"))
        '
        'ChartColorPictureBox3
        '
        Me.ChartColorPictureBox3.BackColor = System.Drawing.Color.DarkBlue
        Me.ChartColorPictureBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ChartColorPictureBox3.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.ChartColorPictureBox3, "ChartColorPictureBox3")
        Me.ChartColorPictureBox3.Name = "ChartColorPictureBox3"
        Me.ChartColorPictureBox3.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ChartColorPictureBox3, resources.GetString("ChartColorPictureBox3.ToolTip"))
        '
        'ChartColorPictureBox2
        '
        Me.ChartColorPictureBox2.BackColor = System.Drawing.Color.Red
        Me.ChartColorPictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ChartColorPictureBox2.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.ChartColorPictureBox2, "ChartColorPictureBox2")
        Me.ChartColorPictureBox2.Name = "ChartColorPictureBox2"
        Me.ChartColorPictureBox2.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ChartColorPictureBox2, resources.GetString("ChartColorPictureBox2.ToolTip"))
        '
        'SaveButton
        '
        Me.SaveButton.BackgroundImage = My.Resources.btnImage1
        Me.SaveButton.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.SaveButton, "SaveButton")
        Me.SaveButton.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.SaveButton.Name = "SaveButton"
        Me.SaveButton.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.Panel2.Controls.Add(Me.SaveButton)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'ChartColorDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ChartColorDialog"
        Me.ShowInTaskbar = False
        CType(Me.ChartColorPictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.ChartColorPictureBox10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChartColorPictureBox9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChartColorPictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChartColorPictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChartColorPictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChartColorPictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChartColorPictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChartColorPictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChartColorPictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ChartColorPictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ChartColorPictureBox10 As System.Windows.Forms.PictureBox
    Friend WithEvents ChartColorPictureBox9 As System.Windows.Forms.PictureBox
    Friend WithEvents ChartColorPictureBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents ChartColorPictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents ChartColorPictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents ChartColorPictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents ChartColorPictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents ChartColorPictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents ChartColorPictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents SaveButton As System.Windows.Forms.Button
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
