' The host window of the stand-in PowerPoint host: the add-in's ribbon tab (its groups, buttons,
' split buttons and menus as the add-in left them; a click raises the control's Click), an
' outline of the active presentation (slides, shapes and their text) and the presentation and
' slide-show commands, which go to the PowerPoint stand-in so it raises the Application's events.
Imports System.Drawing

Public Class HostForm
    Inherits Form

    Private ReadOnly _session As HostSession
    Private ReadOnly _ribbonStrip As New ToolStrip With {.Dock = DockStyle.Top, .GripStyle = ToolStripGripStyle.Hidden}
    Private ReadOnly _commandStrip As New ToolStrip With {.Dock = DockStyle.Top, .GripStyle = ToolStripGripStyle.Hidden}
    Private ReadOnly _outline As New TreeView With {.Dock = DockStyle.Fill}
    Private ReadOnly _status As New StatusStrip
    Private ReadOnly _statusText As New ToolStripStatusLabel

    Public Sub New(ByVal session As HostSession)
        _session = session
        Text = "PowerPoint host (stand-in)"
        Size = New Size(1100, 700)
        ' Below the add-in's control bar (at the top left while a show runs), so the Slide Show commands stay visible.
        StartPosition = FormStartPosition.Manual
        Location = New Point(0, 80)
        _status.Items.Add(_statusText)
        AddCommand("New", Sub() _session.NewPresentation())
        AddCommand("Open...", AddressOf OpenPresentation)
        AddCommand("Save", AddressOf SavePresentation)
        AddCommand("Close", Sub() _session.ClosePresentation())
        _commandStrip.Items.Add(New ToolStripSeparator)
        AddCommand("Slide Show Begin", Sub() _session.SlideShowBegin())
        AddCommand("Next", Sub() _session.SlideShowNext())
        AddCommand("End", Sub() _session.SlideShowEnd())
        AddHandler _outline.NodeMouseClick, AddressOf OutlineClick
        AddHandler _outline.NodeMouseDoubleClick, AddressOf OutlineDoubleClick
        Controls.Add(_outline)
        Controls.Add(_ribbonStrip)
        Controls.Add(_commandStrip)
        Controls.Add(_status)
        RefreshView()
    End Sub

    Private Sub AddCommand(ByVal label As String, ByVal command As Action)
        _commandStrip.Items.Add(New ToolStripButton(label, Nothing, Sub() Run(label, command)))
    End Sub

    ''' <summary>Runs a command or a ribbon click, then shows the ribbon and outline as they are now.</summary>
    Private Sub Run(ByVal label As String, ByVal command As Action)
        Try
            command()
            _statusText.Text = label & ": done"
        Catch ex As Exception
            _statusText.Text = label & ": " & ex.Message
        End Try
        RefreshView()
    End Sub

    Private Sub OpenPresentation()
        Using dialog As New OpenFileDialog
            If dialog.ShowDialog(Me) = DialogResult.OK Then _session.OpenPresentation(dialog.FileName)
        End Using
    End Sub

    Private Sub SavePresentation()
        Dim fileName As String = Nothing
        If String.IsNullOrEmpty(_session.Application.ActivePresentation.Path) Then
            Using dialog As New SaveFileDialog
                If dialog.ShowDialog(Me) <> DialogResult.OK Then Return
                fileName = dialog.FileName
            End Using
        End If
        _session.SavePresentation(fileName)
    End Sub

    Private Sub RefreshView()
        _ribbonStrip.Items.Clear()
        For Each ribbon As RibbonBase In _session.Ribbons
            For Each tab As RibbonTab In ribbon.Tabs
                _ribbonStrip.Items.Add(New ToolStripLabel(Shown(tab.Label, tab.Visible, True)) With {.Font = New Font(Font, FontStyle.Bold)})
                For Each group As RibbonGroup In tab.Groups
                    _ribbonStrip.Items.Add(New ToolStripSeparator)
                    _ribbonStrip.Items.Add(New ToolStripLabel(Shown(group.Label, group.Visible, True)) With {.Font = New Font(Font, FontStyle.Italic)})
                    For Each control As RibbonControl In group.Items
                        _ribbonStrip.Items.Add(RibbonItem(control, group.Visible))
                    Next
                Next
            Next
        Next
        _ribbonStrip.PerformLayout()
        RefreshOutline()
    End Sub

    ''' <summary>A hidden control is shown greyed and marked; a disabled one greyed.</summary>
    Private Shared Function Shown(ByVal label As String, ByVal visible As Boolean, ByVal enabled As Boolean) As String
        ' In this stub a control with Visible False is still listed, marked "(hidden)" and
        ' disabled, unlike PowerPoint, which does not display hidden ribbon controls. Tabs and
        ' groups always pass enabled True here, so only a control's own text can carry
        ' "(disabled)".
        If Not visible Then Return "(hidden) " & label
        If Not enabled Then Return label & " (disabled)"
        Return label
    End Function

    Private Function RibbonItem(ByVal control As RibbonControl, ByVal parentVisible As Boolean) As ToolStripItem
        Dim item As ToolStripItem
        If TypeOf control Is RibbonSeparator Then Return New ToolStripSeparator
        If TypeOf control Is RibbonSplitButton Then
            Dim split As RibbonSplitButton = DirectCast(control, RibbonSplitButton)
            Dim splitItem As New ToolStripSplitButton
            AddHandler splitItem.ButtonClick, Sub() Run(split.Label, AddressOf split.PerformClick)
            AddItems(splitItem, split.Items, parentVisible AndAlso control.Visible)
            item = splitItem
        ElseIf TypeOf control Is RibbonMenu Then
            Dim menuItem As New ToolStripDropDownButton
            AddItems(menuItem, DirectCast(control, RibbonMenu).Items, parentVisible AndAlso control.Visible)
            item = menuItem
        Else
            item = New ToolStripButton
            AddClick(item, control)
        End If
        Describe(item, control, parentVisible)
        Return item
    End Function

    Private Sub AddItems(ByVal owner As ToolStripDropDownItem, ByVal items As IEnumerable(Of RibbonControl), ByVal parentVisible As Boolean)
        For Each control As RibbonControl In items
            If TypeOf control Is RibbonSeparator Then
                owner.DropDownItems.Add(New ToolStripSeparator)
            Else
                Dim item As New ToolStripMenuItem
                AddClick(item, control)
                Describe(item, control, parentVisible)
                owner.DropDownItems.Add(item)
            End If
        Next
    End Sub

    Private Sub AddClick(ByVal item As ToolStripItem, ByVal control As RibbonControl)
        If TypeOf control Is RibbonButton Then
            Dim button As RibbonButton = DirectCast(control, RibbonButton)
            AddHandler item.Click, Sub() Run(button.Label, AddressOf button.PerformClick)
        End If
    End Sub

    Private Shared Sub Describe(ByVal item As ToolStripItem, ByVal control As RibbonControl, ByVal parentVisible As Boolean)
        item.Image = control.Image
        item.Text = Shown(control.Label, control.Visible, control.Enabled)
        ' A control is made unclickable when it is disabled or hidden, or when its group or owning
        ' menu is hidden; in PowerPoint such controls are simply not shown.
        item.Enabled = control.Enabled AndAlso control.Visible AndAlso parentVisible
        item.ToolTipText = control.ScreenTip
        item.Name = control.Name
    End Sub

    ' A click on a slide or shape in the outline selects it, as a click in PowerPoint's window
    ' would; a double click on a shape is PowerPoint's double click on the selection.
    Private Sub OutlineClick(ByVal sender As Object, ByVal e As TreeNodeMouseClickEventArgs)
        If TypeOf e.Node.Tag Is PowerPoint.Slide Then
            Dim slide As PowerPoint.Slide = DirectCast(e.Node.Tag, PowerPoint.Slide)
            Run("Select " & e.Node.Text, Sub() slide.Select())
        ElseIf TypeOf e.Node.Tag Is PowerPoint.Shape Then
            Dim shape As PowerPoint.Shape = DirectCast(e.Node.Tag, PowerPoint.Shape)
            Run("Select " & shape.Name, Sub() _session.Application.SelectShape(shape))
        End If
    End Sub

    Private Sub OutlineDoubleClick(ByVal sender As Object, ByVal e As TreeNodeMouseClickEventArgs)
        If TypeOf e.Node.Tag Is PowerPoint.Shape Then Run("Double click", Sub() _session.Application.DoubleClickSelection())
    End Sub

    Private Sub RefreshOutline()
        _outline.BeginUpdate()
        _outline.Nodes.Clear()
        For Each presentation As PowerPoint.Presentation In _session.Application.Presentations
            Dim presentationNode As TreeNode = _outline.Nodes.Add(presentation.Name)
            For Each slide As PowerPoint.Slide In presentation.Slides
                Dim slideNode As TreeNode = presentationNode.Nodes.Add("Slide " & slide.SlideIndex)
                slideNode.Tag = slide
                For Each shape As PowerPoint.Shape In slide.Shapes
                    Dim text As String = String.Empty
                    If shape.HasTextFrame = Microsoft.Office.Core.MsoTriState.msoTrue Then text = ": " & shape.TextFrame.TextRange.Text
                    ' A chart shows its first series' values, the votes it holds.
                    If shape.HasChart = Microsoft.Office.Core.MsoTriState.msoTrue Then text = ": chart " & String.Join(" | ", CType(CType(shape.Chart.SeriesCollection(1), PowerPoint.Series).Values, Object()))
                    slideNode.Nodes.Add(shape.Name & text).Tag = shape
                Next
            Next
        Next
        _outline.ExpandAll()
        _outline.EndUpdate()
    End Sub
End Class
