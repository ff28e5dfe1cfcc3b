''' <summary>
''' A DataGridView that can show its parent's background through its empty area and its
''' transparent cells (the Base Manager's detected-bases grid sits over a background picture).
''' </summary>
Public Class TransparentDGV
    Inherits DataGridView

    Private _dgvHasTransparentBackground As Boolean

    ''' <summary>
    ''' When True the grid paints its parent's background (colour and picture) behind its cells
    ''' instead of its own BackgroundColor.
    ''' </summary>
    Public Property DGVHasTransparentBackground() As Boolean
        Get
            Return _dgvHasTransparentBackground
        End Get
        Set(ByVal value As Boolean)
            _dgvHasTransparentBackground = value
            Me.Invalidate()
        End Set
    End Property

    Protected Overrides Sub PaintBackground(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal gridBounds As System.Drawing.Rectangle)
        If Not _dgvHasTransparentBackground OrElse Me.Parent Is Nothing Then
            MyBase.PaintBackground(graphics, clipBounds, gridBounds)
            Exit Sub
        End If
        Try
            ' The parent's background is drawn shifted by this grid's location, so the part of the
            ' picture under the grid lines up with the rest of it.
            Using backBrush As New SolidBrush(Me.Parent.BackColor)
                graphics.FillRectangle(backBrush, gridBounds)
            End Using
            If Me.Parent.BackgroundImage IsNot Nothing Then
                Dim parentArea As New Rectangle(-Me.Left, -Me.Top, Me.Parent.ClientSize.Width, Me.Parent.ClientSize.Height)
                If Me.Parent.BackgroundImageLayout = ImageLayout.Stretch Then
                    graphics.DrawImage(Me.Parent.BackgroundImage, parentArea)
                Else
                    graphics.DrawImage(Me.Parent.BackgroundImage, parentArea.Location)
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage(" TransparentDGV.PaintBackground - Exception: " + ex.Message + "      Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            MyBase.PaintBackground(graphics, clipBounds, gridBounds)
        End Try
    End Sub

End Class
