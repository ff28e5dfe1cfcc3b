''' <summary>
''' A message box with a picture and two buttons whose captions the caller chooses: the first button
''' returns DialogResult.Yes, the second DialogResult.No, Escape closes with Cancel. The width is
''' the caller's, so long texts wrap inside it.
''' </summary>
Public Class CustomMessageBox

#Region "Varibale Declaration"
    ''' <summary>
    ''' The picture set by the constructor, kept for the Paint handler because drawing happens after
    ''' construction; when it is Nothing, no picture is drawn.
    ''' </summary>
    Private _windowImg As Bitmap
#End Region

#Region "Constructor"
    ''' <summary>
    ''' The width is set before the label limit is computed, so text wraps inside the caller's
    ''' width. Exceptions are logged and not rethrown, so a box that failed partway can still be
    ''' shown.
    ''' </summary>
    Public Sub New(ByVal windowTitle As String, ByVal windowText As String, ByVal button1Text As String, ByVal button2Text As String, ByVal windowImage As Bitmap, ByVal windowWidth As Integer)
        Try
            CommonVariableDeclaration.Log.WriteMessage(" CustomMessageBox.Constructor -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            InitializeComponent()
            Me.Text = windowTitle
            Me.Width = windowWidth
            ' A maximum height of 0 leaves the height unlimited, so only the width is capped and
            ' long text grows downward. For example, a client width of 400 with the label at Left
            ' 70 caps lines at 400 - 70 - 15 = 315 pixels.
            lblText.MaximumSize = New Size(Me.ClientSize.Width - lblText.Left - 15, 0)
            lblText.Text = windowText
            btnYes.Text = button1Text
            btnNo.Text = button2Text
            _windowImg = windowImage
            ' The buttons sit under the text, however many lines it wraps to.
            Me.ClientSize = New Size(Me.ClientSize.Width, Math.Max(lblText.Bottom, 60) + 50)
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" CustomMessageBox.Constructor - Exception" & ": " & ex.Message + "   -    " + "Details" & ": " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" CustomMessageBox.Constructor -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub
#End Region

#Region "Events"
    Private Sub CustomMessageBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            ' The result is set before Close, so ShowDialog returns Cancel rather than the Yes or
            ' No of a button.
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        End If
    End Sub

    Private Sub CustomMessageBox_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Try
            If _windowImg IsNot Nothing Then
                ' The picture is redrawn on every paint at a fixed point (15, 20).
                e.Graphics.DrawImage(_windowImg, New PointF(15, 20))
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" CustomMessageBox.CustomMessageBox_Paint - Exception" & ": " & ex.Message + "   -    " + "Details" & ": " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub
#End Region

End Class
