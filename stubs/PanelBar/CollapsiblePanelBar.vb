' Stand-in for the CollapsiblePanelBar control library (namespace Salamander.Windows.Forms): a plain
' WinForms container that stacks its collapsible panels top to bottom, and the panels themselves,
' each with a coloured title bar that collapses or expands it when clicked.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

''' <summary>
''' CollapsiblePanelBar lays out its child controls on each layout pass and runs layout again when a
''' child resizes or changes visibility. So when a CollapsiblePanel collapses to its title bar on a
''' click, the panels below it move up.
''' </summary>
Public Enum PanelState
    Expanded = 0
    Collapsed = 1
End Enum

''' <summary>Stacks its CollapsiblePanel children top to bottom, Border from the edges and Spacing apart.</summary>
Public Class CollapsiblePanelBar
    Inherits Panel
    Implements ISupportInitialize

    Private _border As Integer = 8
    Private _spacing As Integer = 8
    Private _initializing As Boolean

    Public Property Border As Integer
        Get
            Return _border
        End Get
        Set(value As Integer)
            _border = value
            PerformLayout()
        End Set
    End Property

    Public Property Spacing As Integer
        Get
            Return _spacing
        End Get
        Set(value As Integer)
            _spacing = value
            PerformLayout()
        End Set
    End Property

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        _initializing = True
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
        _initializing = False
        PerformLayout()
    End Sub

    Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
        MyBase.OnControlAdded(e)
        AddHandler e.Control.SizeChanged, AddressOf ChildChanged
        AddHandler e.Control.VisibleChanged, AddressOf ChildChanged
    End Sub

    Protected Overrides Sub OnControlRemoved(e As ControlEventArgs)
        RemoveHandler e.Control.SizeChanged, AddressOf ChildChanged
        RemoveHandler e.Control.VisibleChanged, AddressOf ChildChanged
        MyBase.OnControlRemoved(e)
    End Sub

    Private Sub ChildChanged(sender As Object, e As EventArgs)
        PerformLayout()
    End Sub

    ''' <summary>Panels are placed in the order they were added, the visible ones only.</summary>
    Protected Overrides Sub OnLayout(levent As LayoutEventArgs)
        MyBase.OnLayout(levent)
        If _initializing Then Return
        Dim y = _border
        For i = 0 To Controls.Count - 1
            Dim c = Controls(i)
            If Not c.Visible AndAlso IsHandleCreated Then Continue For
            c.SetBounds(_border, y, Math.Max(0, ClientSize.Width - 2 * _border), c.Height)
            y += c.Height + _spacing
        Next
    End Sub
End Class

''' <summary>A panel under a gradient title bar; clicking the title collapses it to the bar or expands it.</summary>
Public Class CollapsiblePanel
    Inherits Panel

    Private _state As PanelState = PanelState.Expanded
    Private _expandedHeight As Integer
    Private _titleText As String = ""
    Private _titleFont As Font = New Font("Tahoma", 11.0!, FontStyle.Bold, GraphicsUnit.Pixel)
    Private _titleFontColour As Color = Color.Navy
    Private _startColour As Color = Color.White
    Private _endColour As Color = Color.FromArgb(199, 212, 247)
    Private _image As Image

    Public Sub New()
        SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer, True)
        Padding = New Padding(0, TitleHeight, 0, 0)
    End Sub

    Public ReadOnly Property TitleHeight As Integer
        Get
            Return Math.Max(24, _titleFont.Height + 8)
        End Get
    End Property

    Public Property TitleText As String
        Get
            Return _titleText
        End Get
        Set(value As String)
            _titleText = value
            Invalidate()
        End Set
    End Property

    Public Property TitleFont As Font
        Get
            Return _titleFont
        End Get
        Set(value As Font)
            _titleFont = value
            Padding = New Padding(0, TitleHeight, 0, 0)
            Invalidate()
        End Set
    End Property

    Public Property TitleFontColour As Color
        Get
            Return _titleFontColour
        End Get
        Set(value As Color)
            _titleFontColour = value
            Invalidate()
        End Set
    End Property

    Public Property StartColour As Color
        Get
            Return _startColour
        End Get
        Set(value As Color)
            _startColour = value
            Invalidate()
        End Set
    End Property

    Public Property EndColour As Color
        Get
            Return _endColour
        End Get
        Set(value As Color)
            _endColour = value
            Invalidate()
        End Set
    End Property

    Public Property Image As Image
        Get
            Return _image
        End Get
        Set(value As Image)
            _image = value
            Invalidate()
        End Set
    End Property

    ''' <summary>Collapsed leaves only the title bar showing; Expanded restores the height it had.</summary>
    Public Property PanelState As PanelState
        Get
            Return _state
        End Get
        Set(value As PanelState)
            If value = _state Then Return
            If value = PanelState.Collapsed Then
                _expandedHeight = Height
                _state = value
                Height = TitleHeight
            Else
                _state = value
                If _expandedHeight > 0 Then Height = _expandedHeight
            End If
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim bar As New Rectangle(0, 0, Math.Max(1, Width), TitleHeight)
        Using brush As New LinearGradientBrush(bar, _startColour, _endColour, LinearGradientMode.Horizontal)
            e.Graphics.FillRectangle(brush, bar)
        End Using
        Dim x = 4
        If _image IsNot Nothing Then
            e.Graphics.DrawImage(_image, x, (TitleHeight - Math.Min(_image.Height, TitleHeight)) \ 2, Math.Min(_image.Width, TitleHeight), Math.Min(_image.Height, TitleHeight))
            x += TitleHeight + 2
        End If
        TextRenderer.DrawText(e.Graphics, _titleText, _titleFont, New Rectangle(x, 0, Width - x - 20, TitleHeight), _titleFontColour, TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
        TextRenderer.DrawText(e.Graphics, If(_state = PanelState.Expanded, "^", "v"), _titleFont, New Rectangle(Width - 20, 0, 16, TitleHeight), _titleFontColour, TextFormatFlags.VerticalCenter Or TextFormatFlags.HorizontalCenter)
    End Sub

    Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
        MyBase.OnMouseClick(e)
        If e.Y < TitleHeight Then PanelState = If(_state = PanelState.Expanded, PanelState.Collapsed, PanelState.Expanded)
    End Sub
End Class
