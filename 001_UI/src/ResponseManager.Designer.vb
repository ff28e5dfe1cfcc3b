<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ResponseManager
    Inherits System.Windows.Forms.Form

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

    ''' <summary>
    ''' The control bar shown during a slide show: polling state, response count and slide status in
    ''' one row, with the presenter's commands on its right-click menu.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ControlBarMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ResumeCurrentPolledSlideToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowHideResults = New System.Windows.Forms.ToolStripMenuItem()
        Me.PercentCountToggleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WeightedUnWeightedToggleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DataFilteringToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.QuickSlideToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiClearResponse = New System.Windows.Forms.ToolStripMenuItem()
        Me.HideOrShowControlBarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExpandControlBarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowTeamScoreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowTopIndividualScoreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CustomToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Pollinglabel = New System.Windows.Forms.Label()
        Me.ResponsesLabel = New System.Windows.Forms.Label()
        Me.ResponseCountLabel = New System.Windows.Forms.Label()
        Me.lblSlideStatusShow = New System.Windows.Forms.Label()
        Me.ControlBarMenuStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'ControlBarMenuStrip
        '
        Me.ControlBarMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ResumeCurrentPolledSlideToolStripMenuItem, Me.ShowHideResults, Me.PercentCountToggleToolStripMenuItem, Me.WeightedUnWeightedToggleToolStripMenuItem, Me.DataFilteringToolStripMenuItem, Me.QuickSlideToolStripMenuItem, Me.tsmiClearResponse, Me.HideOrShowControlBarToolStripMenuItem, Me.ExpandControlBarToolStripMenuItem})
        Me.ControlBarMenuStrip.Name = "ControlBarMenuStrip"
        '
        'ResumeCurrentPolledSlideToolStripMenuItem
        '
        Me.ResumeCurrentPolledSlideToolStripMenuItem.Name = "ResumeCurrentPolledSlideToolStripMenuItem"
        Me.ResumeCurrentPolledSlideToolStripMenuItem.Text = "Resume Polling"
        '
        'ShowHideResults
        '
        Me.ShowHideResults.Name = "ShowHideResults"
        Me.ShowHideResults.Text = "Show/Hide Results"
        '
        'PercentCountToggleToolStripMenuItem
        '
        Me.PercentCountToggleToolStripMenuItem.Name = "PercentCountToggleToolStripMenuItem"
        Me.PercentCountToggleToolStripMenuItem.Text = "Percent/Count Toggle (F3)"
        '
        'WeightedUnWeightedToggleToolStripMenuItem
        '
        Me.WeightedUnWeightedToggleToolStripMenuItem.Name = "WeightedUnWeightedToggleToolStripMenuItem"
        Me.WeightedUnWeightedToggleToolStripMenuItem.Text = "Weighted/Unweighted Toggle (Shift + F3)"
        '
        'DataFilteringToolStripMenuItem
        '
        Me.DataFilteringToolStripMenuItem.Name = "DataFilteringToolStripMenuItem"
        Me.DataFilteringToolStripMenuItem.Text = "Data Filtering"
        '
        'QuickSlideToolStripMenuItem
        '
        Me.QuickSlideToolStripMenuItem.Name = "QuickSlideToolStripMenuItem"
        Me.QuickSlideToolStripMenuItem.Text = "Quick Slide"
        '
        'tsmiClearResponse
        '
        Me.tsmiClearResponse.Name = "tsmiClearResponse"
        Me.tsmiClearResponse.Text = "Clear Response"
        '
        'HideOrShowControlBarToolStripMenuItem
        '
        Me.HideOrShowControlBarToolStripMenuItem.Name = "HideOrShowControlBarToolStripMenuItem"
        Me.HideOrShowControlBarToolStripMenuItem.Text = "Hide/Show Control Bar"
        '
        'ExpandControlBarToolStripMenuItem
        '
        Me.ExpandControlBarToolStripMenuItem.Name = "ExpandControlBarToolStripMenuItem"
        Me.ExpandControlBarToolStripMenuItem.Text = "Expand Control Bar"
        '
        'ShowTeamScoreToolStripMenuItem
        '
        Me.ShowTeamScoreToolStripMenuItem.Name = "ShowTeamScoreToolStripMenuItem"
        Me.ShowTeamScoreToolStripMenuItem.Text = "Show Team Score"
        '
        'ShowTopIndividualScoreToolStripMenuItem
        '
        Me.ShowTopIndividualScoreToolStripMenuItem.Name = "ShowTopIndividualScoreToolStripMenuItem"
        Me.ShowTopIndividualScoreToolStripMenuItem.Text = "Show Top Individual Score"
        '
        'CustomToolStripMenuItem
        '
        Me.CustomToolStripMenuItem.Name = "CustomToolStripMenuItem"
        Me.CustomToolStripMenuItem.Text = "Custom"
        Me.QuickSlideToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowTeamScoreToolStripMenuItem, Me.ShowTopIndividualScoreToolStripMenuItem, Me.CustomToolStripMenuItem})
        '
        'Pollinglabel
        '
        Me.Pollinglabel.AutoSize = True
        Me.Pollinglabel.Location = New System.Drawing.Point(6, 6)
        Me.Pollinglabel.Name = "Pollinglabel"
        Me.Pollinglabel.Text = "Polling Closed"
        '
        'ResponsesLabel
        '
        Me.ResponsesLabel.AutoSize = True
        Me.ResponsesLabel.Location = New System.Drawing.Point(100, 6)
        Me.ResponsesLabel.Name = "ResponsesLabel"
        Me.ResponsesLabel.Text = "Responses:"
        '
        'ResponseCountLabel
        '
        Me.ResponseCountLabel.AutoSize = True
        Me.ResponseCountLabel.Location = New System.Drawing.Point(170, 6)
        Me.ResponseCountLabel.Name = "ResponseCountLabel"
        Me.ResponseCountLabel.Text = "0"
        '
        'lblSlideStatusShow
        '
        Me.lblSlideStatusShow.AutoSize = True
        Me.lblSlideStatusShow.Location = New System.Drawing.Point(210, 6)
        Me.lblSlideStatusShow.Name = "lblSlideStatusShow"
        Me.lblSlideStatusShow.Text = ""
        '
        'ResponseManager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(360, 26)
        Me.ContextMenuStrip = Me.ControlBarMenuStrip
        Me.Controls.Add(Me.Pollinglabel)
        Me.Controls.Add(Me.ResponsesLabel)
        Me.Controls.Add(Me.ResponseCountLabel)
        Me.Controls.Add(Me.lblSlideStatusShow)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "ResponseManager"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.TopMost = True
        Me.ControlBarMenuStrip.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ControlBarMenuStrip As System.Windows.Forms.ContextMenuStrip
End Class
