<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MultimediaDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MultimediaDialog))
        Me.lblAnswer1 = New System.Windows.Forms.Label()
        Me.pctAnswer1 = New System.Windows.Forms.PictureBox()
        Me.txtAnswer1 = New System.Windows.Forms.TextBox()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.btnDelete1 = New System.Windows.Forms.Button()
        Me.btnBrowse1 = New System.Windows.Forms.Button()
        Me.pctAnswer2 = New System.Windows.Forms.PictureBox()
        Me.pctAnswer3 = New System.Windows.Forms.PictureBox()
        Me.pctAnswer4 = New System.Windows.Forms.PictureBox()
        Me.pctAnswer5 = New System.Windows.Forms.PictureBox()
        Me.lblAnswer2 = New System.Windows.Forms.Label()
        Me.lblAnswer3 = New System.Windows.Forms.Label()
        Me.lblAnswer4 = New System.Windows.Forms.Label()
        Me.lblAnswer5 = New System.Windows.Forms.Label()
        Me.txtAnswer2 = New System.Windows.Forms.TextBox()
        Me.txtAnswer3 = New System.Windows.Forms.TextBox()
        Me.txtAnswer4 = New System.Windows.Forms.TextBox()
        Me.txtAnswer5 = New System.Windows.Forms.TextBox()
        Me.btnBrowse2 = New System.Windows.Forms.Button()
        Me.btnDelete2 = New System.Windows.Forms.Button()
        Me.btnBrowse3 = New System.Windows.Forms.Button()
        Me.btnDelete3 = New System.Windows.Forms.Button()
        Me.btnBrowse4 = New System.Windows.Forms.Button()
        Me.btnDelete4 = New System.Windows.Forms.Button()
        Me.btnBrowse5 = New System.Windows.Forms.Button()
        Me.btnDelete5 = New System.Windows.Forms.Button()
        Me.btnBrowse10 = New System.Windows.Forms.Button()
        Me.btnDelete10 = New System.Windows.Forms.Button()
        Me.btnBrowse9 = New System.Windows.Forms.Button()
        Me.btnDelete9 = New System.Windows.Forms.Button()
        Me.btnBrowse8 = New System.Windows.Forms.Button()
        Me.btnDelete8 = New System.Windows.Forms.Button()
        Me.btnBrowse7 = New System.Windows.Forms.Button()
        Me.btnDelete7 = New System.Windows.Forms.Button()
        Me.txtAnswer10 = New System.Windows.Forms.TextBox()
        Me.txtAnswer9 = New System.Windows.Forms.TextBox()
        Me.txtAnswer8 = New System.Windows.Forms.TextBox()
        Me.txtAnswer7 = New System.Windows.Forms.TextBox()
        Me.lblAnswer10 = New System.Windows.Forms.Label()
        Me.lblAnswer9 = New System.Windows.Forms.Label()
        Me.lblAnswer8 = New System.Windows.Forms.Label()
        Me.lblAnswer7 = New System.Windows.Forms.Label()
        Me.pctAnswer10 = New System.Windows.Forms.PictureBox()
        Me.pctAnswer9 = New System.Windows.Forms.PictureBox()
        Me.pctAnswer8 = New System.Windows.Forms.PictureBox()
        Me.pctAnswer7 = New System.Windows.Forms.PictureBox()
        Me.btnBrowse6 = New System.Windows.Forms.Button()
        Me.btnDelete6 = New System.Windows.Forms.Button()
        Me.txtAnswer6 = New System.Windows.Forms.TextBox()
        Me.pctAnswer6 = New System.Windows.Forms.PictureBox()
        Me.lblAnswer6 = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        CType(Me.pctAnswer1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctAnswer2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctAnswer3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctAnswer4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctAnswer5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctAnswer10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctAnswer9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctAnswer8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctAnswer7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctAnswer6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblAnswer1
        '
        resources.ApplyResources(Me.lblAnswer1, "lblAnswer1")
        Me.lblAnswer1.BackColor = System.Drawing.Color.Transparent
        Me.lblAnswer1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.lblAnswer1.Name = "lblAnswer1"
        '
        'pctAnswer1
        '
        Me.pctAnswer1.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.pctAnswer1, "pctAnswer1")
        Me.pctAnswer1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pctAnswer1.Name = "pctAnswer1"
        Me.pctAnswer1.TabStop = False
        '
        'txtAnswer1
        '
        resources.ApplyResources(Me.txtAnswer1, "txtAnswer1")
        Me.txtAnswer1.Name = "txtAnswer1"
        '
        'btnUpdate
        '
        resources.ApplyResources(Me.btnUpdate, "btnUpdate")
        Me.btnUpdate.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnUpdate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.UseVisualStyleBackColor = True
        '
        'btnDelete1
        '
        resources.ApplyResources(Me.btnDelete1, "btnDelete1")
        Me.btnDelete1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDelete1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnDelete1.Name = "btnDelete1"
        Me.btnDelete1.UseVisualStyleBackColor = True
        '
        'btnBrowse1
        '
        resources.ApplyResources(Me.btnBrowse1, "btnBrowse1")
        Me.btnBrowse1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnBrowse1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnBrowse1.Name = "btnBrowse1"
        Me.btnBrowse1.UseVisualStyleBackColor = True
        '
        'pctAnswer2
        '
        Me.pctAnswer2.BackColor = System.Drawing.Color.Transparent
        Me.pctAnswer2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.pctAnswer2, "pctAnswer2")
        Me.pctAnswer2.Name = "pctAnswer2"
        Me.pctAnswer2.TabStop = False
        '
        'pctAnswer3
        '
        Me.pctAnswer3.BackColor = System.Drawing.Color.Transparent
        Me.pctAnswer3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.pctAnswer3, "pctAnswer3")
        Me.pctAnswer3.Name = "pctAnswer3"
        Me.pctAnswer3.TabStop = False
        '
        'pctAnswer4
        '
        Me.pctAnswer4.BackColor = System.Drawing.Color.Transparent
        Me.pctAnswer4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.pctAnswer4, "pctAnswer4")
        Me.pctAnswer4.Name = "pctAnswer4"
        Me.pctAnswer4.TabStop = False
        '
        'pctAnswer5
        '
        Me.pctAnswer5.BackColor = System.Drawing.Color.Transparent
        Me.pctAnswer5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.pctAnswer5, "pctAnswer5")
        Me.pctAnswer5.Name = "pctAnswer5"
        Me.pctAnswer5.TabStop = False
        '
        'lblAnswer2
        '
        resources.ApplyResources(Me.lblAnswer2, "lblAnswer2")
        Me.lblAnswer2.BackColor = System.Drawing.Color.Transparent
        Me.lblAnswer2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.lblAnswer2.Name = "lblAnswer2"
        '
        'lblAnswer3
        '
        resources.ApplyResources(Me.lblAnswer3, "lblAnswer3")
        Me.lblAnswer3.BackColor = System.Drawing.Color.Transparent
        Me.lblAnswer3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.lblAnswer3.Name = "lblAnswer3"
        '
        'lblAnswer4
        '
        resources.ApplyResources(Me.lblAnswer4, "lblAnswer4")
        Me.lblAnswer4.BackColor = System.Drawing.Color.Transparent
        Me.lblAnswer4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.lblAnswer4.Name = "lblAnswer4"
        '
        'lblAnswer5
        '
        resources.ApplyResources(Me.lblAnswer5, "lblAnswer5")
        Me.lblAnswer5.BackColor = System.Drawing.Color.Transparent
        Me.lblAnswer5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.lblAnswer5.Name = "lblAnswer5"
        '
        'txtAnswer2
        '
        resources.ApplyResources(Me.txtAnswer2, "txtAnswer2")
        Me.txtAnswer2.Name = "txtAnswer2"
        '
        'txtAnswer3
        '
        resources.ApplyResources(Me.txtAnswer3, "txtAnswer3")
        Me.txtAnswer3.Name = "txtAnswer3"
        '
        'txtAnswer4
        '
        resources.ApplyResources(Me.txtAnswer4, "txtAnswer4")
        Me.txtAnswer4.Name = "txtAnswer4"
        '
        'txtAnswer5
        '
        resources.ApplyResources(Me.txtAnswer5, "txtAnswer5")
        Me.txtAnswer5.Name = "txtAnswer5"
        '
        'btnBrowse2
        '
        resources.ApplyResources(Me.btnBrowse2, "btnBrowse2")
        Me.btnBrowse2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnBrowse2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnBrowse2.Name = "btnBrowse2"
        Me.btnBrowse2.UseVisualStyleBackColor = True
        '
        'btnDelete2
        '
        resources.ApplyResources(Me.btnDelete2, "btnDelete2")
        Me.btnDelete2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDelete2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnDelete2.Name = "btnDelete2"
        Me.btnDelete2.UseVisualStyleBackColor = True
        '
        'btnBrowse3
        '
        resources.ApplyResources(Me.btnBrowse3, "btnBrowse3")
        Me.btnBrowse3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnBrowse3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnBrowse3.Name = "btnBrowse3"
        Me.btnBrowse3.UseVisualStyleBackColor = True
        '
        'btnDelete3
        '
        resources.ApplyResources(Me.btnDelete3, "btnDelete3")
        Me.btnDelete3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDelete3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnDelete3.Name = "btnDelete3"
        Me.btnDelete3.UseVisualStyleBackColor = True
        '
        'btnBrowse4
        '
        resources.ApplyResources(Me.btnBrowse4, "btnBrowse4")
        Me.btnBrowse4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnBrowse4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnBrowse4.Name = "btnBrowse4"
        Me.btnBrowse4.UseVisualStyleBackColor = True
        '
        'btnDelete4
        '
        resources.ApplyResources(Me.btnDelete4, "btnDelete4")
        Me.btnDelete4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDelete4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnDelete4.Name = "btnDelete4"
        Me.btnDelete4.UseVisualStyleBackColor = True
        '
        'btnBrowse5
        '
        resources.ApplyResources(Me.btnBrowse5, "btnBrowse5")
        Me.btnBrowse5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnBrowse5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnBrowse5.Name = "btnBrowse5"
        Me.btnBrowse5.UseVisualStyleBackColor = True
        '
        'btnDelete5
        '
        resources.ApplyResources(Me.btnDelete5, "btnDelete5")
        Me.btnDelete5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDelete5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnDelete5.Name = "btnDelete5"
        Me.btnDelete5.UseVisualStyleBackColor = True
        '
        'btnBrowse10
        '
        resources.ApplyResources(Me.btnBrowse10, "btnBrowse10")
        Me.btnBrowse10.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnBrowse10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnBrowse10.Name = "btnBrowse10"
        Me.btnBrowse10.UseVisualStyleBackColor = True
        '
        'btnDelete10
        '
        resources.ApplyResources(Me.btnDelete10, "btnDelete10")
        Me.btnDelete10.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDelete10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnDelete10.Name = "btnDelete10"
        Me.btnDelete10.UseVisualStyleBackColor = True
        '
        'btnBrowse9
        '
        resources.ApplyResources(Me.btnBrowse9, "btnBrowse9")
        Me.btnBrowse9.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnBrowse9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnBrowse9.Name = "btnBrowse9"
        Me.btnBrowse9.UseVisualStyleBackColor = True
        '
        'btnDelete9
        '
        resources.ApplyResources(Me.btnDelete9, "btnDelete9")
        Me.btnDelete9.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDelete9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnDelete9.Name = "btnDelete9"
        Me.btnDelete9.UseVisualStyleBackColor = True
        '
        'btnBrowse8
        '
        resources.ApplyResources(Me.btnBrowse8, "btnBrowse8")
        Me.btnBrowse8.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnBrowse8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnBrowse8.Name = "btnBrowse8"
        Me.btnBrowse8.UseVisualStyleBackColor = True
        '
        'btnDelete8
        '
        resources.ApplyResources(Me.btnDelete8, "btnDelete8")
        Me.btnDelete8.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDelete8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnDelete8.Name = "btnDelete8"
        Me.btnDelete8.UseVisualStyleBackColor = True
        '
        'btnBrowse7
        '
        resources.ApplyResources(Me.btnBrowse7, "btnBrowse7")
        Me.btnBrowse7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnBrowse7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnBrowse7.Name = "btnBrowse7"
        Me.btnBrowse7.UseVisualStyleBackColor = True
        '
        'btnDelete7
        '
        resources.ApplyResources(Me.btnDelete7, "btnDelete7")
        Me.btnDelete7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDelete7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnDelete7.Name = "btnDelete7"
        Me.btnDelete7.UseVisualStyleBackColor = True
        '
        'txtAnswer10
        '
        resources.ApplyResources(Me.txtAnswer10, "txtAnswer10")
        Me.txtAnswer10.Name = "txtAnswer10"
        '
        'txtAnswer9
        '
        resources.ApplyResources(Me.txtAnswer9, "txtAnswer9")
        Me.txtAnswer9.Name = "txtAnswer9"
        '
        'txtAnswer8
        '
        resources.ApplyResources(Me.txtAnswer8, "txtAnswer8")
        Me.txtAnswer8.Name = "txtAnswer8"
        '
        'txtAnswer7
        '
        resources.ApplyResources(Me.txtAnswer7, "txtAnswer7")
        Me.txtAnswer7.Name = "txtAnswer7"
        '
        'lblAnswer10
        '
        resources.ApplyResources(Me.lblAnswer10, "lblAnswer10")
        Me.lblAnswer10.BackColor = System.Drawing.Color.Transparent
        Me.lblAnswer10.Name = "lblAnswer10"
        '
        'lblAnswer9
        '
        resources.ApplyResources(Me.lblAnswer9, "lblAnswer9")
        Me.lblAnswer9.BackColor = System.Drawing.Color.Transparent
        Me.lblAnswer9.Name = "lblAnswer9"
        '
        'lblAnswer8
        '
        resources.ApplyResources(Me.lblAnswer8, "lblAnswer8")
        Me.lblAnswer8.BackColor = System.Drawing.Color.Transparent
        Me.lblAnswer8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.lblAnswer8.Name = "lblAnswer8"
        '
        'lblAnswer7
        '
        resources.ApplyResources(Me.lblAnswer7, "lblAnswer7")
        Me.lblAnswer7.BackColor = System.Drawing.Color.Transparent
        Me.lblAnswer7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.lblAnswer7.Name = "lblAnswer7"
        '
        'pctAnswer10
        '
        Me.pctAnswer10.BackColor = System.Drawing.Color.Transparent
        Me.pctAnswer10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.pctAnswer10, "pctAnswer10")
        Me.pctAnswer10.Name = "pctAnswer10"
        Me.pctAnswer10.TabStop = False
        '
        'pctAnswer9
        '
        Me.pctAnswer9.BackColor = System.Drawing.Color.Transparent
        Me.pctAnswer9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.pctAnswer9, "pctAnswer9")
        Me.pctAnswer9.Name = "pctAnswer9"
        Me.pctAnswer9.TabStop = False
        '
        'pctAnswer8
        '
        Me.pctAnswer8.BackColor = System.Drawing.Color.Transparent
        Me.pctAnswer8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.pctAnswer8, "pctAnswer8")
        Me.pctAnswer8.Name = "pctAnswer8"
        Me.pctAnswer8.TabStop = False
        '
        'pctAnswer7
        '
        Me.pctAnswer7.BackColor = System.Drawing.Color.Transparent
        Me.pctAnswer7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.pctAnswer7, "pctAnswer7")
        Me.pctAnswer7.Name = "pctAnswer7"
        Me.pctAnswer7.TabStop = False
        '
        'btnBrowse6
        '
        resources.ApplyResources(Me.btnBrowse6, "btnBrowse6")
        Me.btnBrowse6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnBrowse6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnBrowse6.Name = "btnBrowse6"
        Me.btnBrowse6.UseVisualStyleBackColor = True
        '
        'btnDelete6
        '
        resources.ApplyResources(Me.btnDelete6, "btnDelete6")
        Me.btnDelete6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDelete6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnDelete6.Name = "btnDelete6"
        Me.btnDelete6.UseVisualStyleBackColor = True
        '
        'txtAnswer6
        '
        resources.ApplyResources(Me.txtAnswer6, "txtAnswer6")
        Me.txtAnswer6.Name = "txtAnswer6"
        '
        'pctAnswer6
        '
        Me.pctAnswer6.BackColor = System.Drawing.Color.Transparent
        Me.pctAnswer6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.pctAnswer6, "pctAnswer6")
        Me.pctAnswer6.Name = "pctAnswer6"
        Me.pctAnswer6.TabStop = False
        '
        'lblAnswer6
        '
        resources.ApplyResources(Me.lblAnswer6, "lblAnswer6")
        Me.lblAnswer6.BackColor = System.Drawing.Color.Transparent
        Me.lblAnswer6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.lblAnswer6.Name = "lblAnswer6"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCancel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Controls.Add(Me.btnUpdate)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'MultimediaDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.Controls.Add(Me.btnBrowse10)
        Me.Controls.Add(Me.btnDelete10)
        Me.Controls.Add(Me.btnBrowse9)
        Me.Controls.Add(Me.btnDelete9)
        Me.Controls.Add(Me.btnBrowse8)
        Me.Controls.Add(Me.btnDelete8)
        Me.Controls.Add(Me.btnBrowse7)
        Me.Controls.Add(Me.btnDelete7)
        Me.Controls.Add(Me.txtAnswer10)
        Me.Controls.Add(Me.txtAnswer9)
        Me.Controls.Add(Me.txtAnswer8)
        Me.Controls.Add(Me.txtAnswer7)
        Me.Controls.Add(Me.lblAnswer10)
        Me.Controls.Add(Me.lblAnswer9)
        Me.Controls.Add(Me.lblAnswer8)
        Me.Controls.Add(Me.lblAnswer7)
        Me.Controls.Add(Me.pctAnswer10)
        Me.Controls.Add(Me.pctAnswer9)
        Me.Controls.Add(Me.pctAnswer8)
        Me.Controls.Add(Me.pctAnswer7)
        Me.Controls.Add(Me.btnBrowse6)
        Me.Controls.Add(Me.btnDelete6)
        Me.Controls.Add(Me.txtAnswer6)
        Me.Controls.Add(Me.pctAnswer6)
        Me.Controls.Add(Me.lblAnswer6)
        Me.Controls.Add(Me.btnBrowse5)
        Me.Controls.Add(Me.btnDelete5)
        Me.Controls.Add(Me.btnBrowse4)
        Me.Controls.Add(Me.btnDelete4)
        Me.Controls.Add(Me.btnBrowse3)
        Me.Controls.Add(Me.btnDelete3)
        Me.Controls.Add(Me.btnBrowse2)
        Me.Controls.Add(Me.btnDelete2)
        Me.Controls.Add(Me.txtAnswer5)
        Me.Controls.Add(Me.txtAnswer4)
        Me.Controls.Add(Me.txtAnswer3)
        Me.Controls.Add(Me.txtAnswer2)
        Me.Controls.Add(Me.lblAnswer5)
        Me.Controls.Add(Me.lblAnswer4)
        Me.Controls.Add(Me.lblAnswer3)
        Me.Controls.Add(Me.lblAnswer2)
        Me.Controls.Add(Me.pctAnswer5)
        Me.Controls.Add(Me.pctAnswer4)
        Me.Controls.Add(Me.pctAnswer3)
        Me.Controls.Add(Me.pctAnswer2)
        Me.Controls.Add(Me.btnBrowse1)
        Me.Controls.Add(Me.btnDelete1)
        Me.Controls.Add(Me.txtAnswer1)
        Me.Controls.Add(Me.pctAnswer1)
        Me.Controls.Add(Me.lblAnswer1)
        Me.Controls.Add(Me.Panel1)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MultimediaDialog"
        Me.ShowInTaskbar = False
        CType(Me.pctAnswer1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctAnswer2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctAnswer3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctAnswer4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctAnswer5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctAnswer10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctAnswer9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctAnswer8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctAnswer7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctAnswer6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblAnswer1 As System.Windows.Forms.Label
    Friend WithEvents pctAnswer1 As System.Windows.Forms.PictureBox
    Friend WithEvents txtAnswer1 As System.Windows.Forms.TextBox
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents btnDelete1 As System.Windows.Forms.Button
    Friend WithEvents btnBrowse1 As System.Windows.Forms.Button
    Friend WithEvents pctAnswer2 As System.Windows.Forms.PictureBox
    Friend WithEvents pctAnswer3 As System.Windows.Forms.PictureBox
    Friend WithEvents pctAnswer4 As System.Windows.Forms.PictureBox
    Friend WithEvents pctAnswer5 As System.Windows.Forms.PictureBox
    Friend WithEvents lblAnswer2 As System.Windows.Forms.Label
    Friend WithEvents lblAnswer3 As System.Windows.Forms.Label
    Friend WithEvents lblAnswer4 As System.Windows.Forms.Label
    Friend WithEvents lblAnswer5 As System.Windows.Forms.Label
    Friend WithEvents txtAnswer2 As System.Windows.Forms.TextBox
    Friend WithEvents txtAnswer3 As System.Windows.Forms.TextBox
    Friend WithEvents txtAnswer4 As System.Windows.Forms.TextBox
    Friend WithEvents txtAnswer5 As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse2 As System.Windows.Forms.Button
    Friend WithEvents btnDelete2 As System.Windows.Forms.Button
    Friend WithEvents btnBrowse3 As System.Windows.Forms.Button
    Friend WithEvents btnDelete3 As System.Windows.Forms.Button
    Friend WithEvents btnBrowse4 As System.Windows.Forms.Button
    Friend WithEvents btnDelete4 As System.Windows.Forms.Button
    Friend WithEvents btnBrowse5 As System.Windows.Forms.Button
    Friend WithEvents btnDelete5 As System.Windows.Forms.Button
    Friend WithEvents btnBrowse10 As System.Windows.Forms.Button
    Friend WithEvents btnDelete10 As System.Windows.Forms.Button
    Friend WithEvents btnBrowse9 As System.Windows.Forms.Button
    Friend WithEvents btnDelete9 As System.Windows.Forms.Button
    Friend WithEvents btnBrowse8 As System.Windows.Forms.Button
    Friend WithEvents btnDelete8 As System.Windows.Forms.Button
    Friend WithEvents btnBrowse7 As System.Windows.Forms.Button
    Friend WithEvents btnDelete7 As System.Windows.Forms.Button
    Friend WithEvents txtAnswer10 As System.Windows.Forms.TextBox
    Friend WithEvents txtAnswer9 As System.Windows.Forms.TextBox
    Friend WithEvents txtAnswer8 As System.Windows.Forms.TextBox
    Friend WithEvents txtAnswer7 As System.Windows.Forms.TextBox
    Friend WithEvents lblAnswer10 As System.Windows.Forms.Label
    Friend WithEvents lblAnswer9 As System.Windows.Forms.Label
    Friend WithEvents lblAnswer8 As System.Windows.Forms.Label
    Friend WithEvents lblAnswer7 As System.Windows.Forms.Label
    Friend WithEvents pctAnswer10 As System.Windows.Forms.PictureBox
    Friend WithEvents pctAnswer9 As System.Windows.Forms.PictureBox
    Friend WithEvents pctAnswer8 As System.Windows.Forms.PictureBox
    Friend WithEvents pctAnswer7 As System.Windows.Forms.PictureBox
    Friend WithEvents btnBrowse6 As System.Windows.Forms.Button
    Friend WithEvents btnDelete6 As System.Windows.Forms.Button
    Friend WithEvents txtAnswer6 As System.Windows.Forms.TextBox
    Friend WithEvents pctAnswer6 As System.Windows.Forms.PictureBox
    Friend WithEvents lblAnswer6 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
