<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ShowAllSlidesClass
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ShowAllSlidesClass))
        Me.ListAllSlides = New System.Windows.Forms.ListBox()
        Me.LblSlideTitles = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LblLastSlideViewed = New System.Windows.Forms.Label()
        Me.GoToButton = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.CmbAllSlides = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ListAllSlides
        '
        Me.ListAllSlides.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ListAllSlides.FormattingEnabled = True
        Me.ListAllSlides.Location = New System.Drawing.Point(5, 64)
        Me.ListAllSlides.Name = "ListAllSlides"
        Me.ListAllSlides.Size = New System.Drawing.Size(156, 134)
        Me.ListAllSlides.TabIndex = 0
        '
        'LblSlideTitles
        '
        Me.LblSlideTitles.AutoSize = True
        Me.LblSlideTitles.Location = New System.Drawing.Point(5, 46)
        Me.LblSlideTitles.Name = "LblSlideTitles"
        Me.LblSlideTitles.Size = New System.Drawing.Size(57, 13)
        Me.LblSlideTitles.TabIndex = 1
        Me.LblSlideTitles.Text = "Slide titles:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LblLastSlideViewed)
        Me.GroupBox1.Location = New System.Drawing.Point(5, 199)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(156, 40)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Last slide viewed"
        '
        'LblLastSlideViewed
        '
        Me.LblLastSlideViewed.AutoSize = True
        Me.LblLastSlideViewed.Location = New System.Drawing.Point(8, 17)
        Me.LblLastSlideViewed.Name = "LblLastSlideViewed"
        Me.LblLastSlideViewed.Size = New System.Drawing.Size(39, 13)
        Me.LblLastSlideViewed.TabIndex = 0
        Me.LblLastSlideViewed.Text = "Label1"
        '
        'GoToButton
        '
        Me.GoToButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GoToButton.Location = New System.Drawing.Point(5, 242)
        Me.GoToButton.Name = "GoToButton"
        Me.GoToButton.Size = New System.Drawing.Size(75, 23)
        Me.GoToButton.TabIndex = 3
        Me.GoToButton.Text = "&Go To"
        Me.GoToButton.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Location = New System.Drawing.Point(86, 242)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(75, 23)
        Me.BtnCancel.TabIndex = 4
        Me.BtnCancel.Text = "Cancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'CmbAllSlides
        '
        Me.CmbAllSlides.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CmbAllSlides.FormattingEnabled = True
        Me.CmbAllSlides.Items.AddRange(New Object() {"All Slides"})
        Me.CmbAllSlides.Location = New System.Drawing.Point(5, 22)
        Me.CmbAllSlides.Name = "CmbAllSlides"
        Me.CmbAllSlides.Size = New System.Drawing.Size(156, 21)
        Me.CmbAllSlides.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label1.Location = New System.Drawing.Point(5, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(37, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "&Show:"
        '
        'ShowAllSlidesClass
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(170, 273)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CmbAllSlides)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.GoToButton)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.LblSlideTitles)
        Me.Controls.Add(Me.ListAllSlides)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ShowAllSlidesClass"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "All Slides"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ListAllSlides As System.Windows.Forms.ListBox
    Friend WithEvents LblSlideTitles As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GoToButton As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents LblLastSlideViewed As System.Windows.Forms.Label
    Friend WithEvents CmbAllSlides As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
