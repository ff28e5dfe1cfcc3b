''' <summary>
''' A reusable two-button prompt window that shows a caller-supplied title, message, button captions
''' and image. Callers either pass all five values to the second constructor or set the properties
''' after using the parameterless one. Either way the values must be in place before the form is
''' shown. The Load handler copies the text values into the caption, label and buttons once. The
''' Paint handler draws the image on every repaint, and the Escape key closes the window. Every
''' constructor and handler logs its start and end, and logs any exception instead of rethrowing it.
''' </summary>
Public Class CustomMessageBoxForClearResponse
#Region "Varibale Declaration"
    ''' <summary>
    ''' These backing fields are read only by the Load handler, and the image field through Paint,
    ''' so text changed after the form has loaded does not reach the controls.
    ''' </summary>
    Private _windowTitle As String
    Private _windowText As String
    Private _button1Text As String
    Private _button2Text As String
    Private _windowImg As Bitmap

#End Region

#Region "Property Declaration"
    ''' <summary>
    ''' Paint reads this property on every repaint, so replacing it takes effect at the next
    ''' repaint; the setter itself does not request one.
    ''' </summary>
    Public Property WindowImage() As Bitmap
        Get
            Return _windowImg
        End Get
        Set(ByVal value As Bitmap)
            _windowImg = value
        End Set
    End Property

    ''' <summary>
    ''' Copied into the form caption during Load.
    ''' </summary>
    Public Property WindowTitle() As String
        Get
            Return _windowTitle
        End Get
        Set(ByVal value As String)
            _windowTitle = value
        End Set
    End Property
    ''' <summary>
    ''' Copied into btnYes during Load, just as Button2Text below goes into btnNo.
    ''' </summary>
    Public Property Button1Text() As String
        Get
            Return _button1Text
        End Get
        Set(ByVal value As String)
            _button1Text = value
        End Set
    End Property
    Public Property Button2Text() As String
        Get
            Return _button2Text
        End Get
        Set(ByVal value As String)
            _button2Text = value
        End Set
    End Property

    ''' <summary>
    ''' Copied into lblText during Load.
    ''' </summary>
    Public Property WindowText() As String
        Get
            Return _windowText
        End Get
        Set(ByVal value As String)
            _windowText = value
        End Set
    End Property
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Leaves all five values unset, so the caller must assign the properties before showing the
    ''' form or the controls get empty values.
    ''' </summary>
    Public Sub New()
        ' An exception from InitializeComponent is logged and swallowed, so construction still
        ' returns a form that may be incomplete.
        Try
            CommonVariableDeclaration.Log.WriteMessage(" CustomMessageBoxForClearResponse.Constructor -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            InitializeComponent()
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" CustomMessageBoxForClearResponse.Constructor - Exception" & ": " & ex.Message + "   -    " + "Details" & ": " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" CustomMessageBoxForClearResponse.Constructor -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub
    ''' <summary>
    ''' Builds the controls first and then stores the values. A throw from InitializeComponent skips
    ''' all five assignments, leaving them unset.
    ''' </summary>
    Public Sub New(ByVal windowTitle As String, ByVal windowText As String, ByVal button1Text As String, ByVal button2Text As String, ByVal windowImage As Bitmap)
        Try
            CommonVariableDeclaration.Log.WriteMessage(" CustomMessageBoxForClearResponse.Constructor 2 -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            InitializeComponent()
            ' The assignments only fill the backing fields; no control is touched until the Load
            ' handler runs.
            Me.WindowTitle = windowTitle
            Me.WindowText = windowText
            Me.Button1Text = button1Text
            Me.Button2Text = button2Text
            Me.WindowImage = windowImage
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" CustomMessageBoxForClearResponse.Constructor 2 - Exception" & ": " & ex.Message + "   -    " + "Details" & ": " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" CustomMessageBoxForClearResponse.Constructor 2 -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub
#End Region

#Region "Events"
    Private Sub CustomMessageBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            CommonVariableDeclaration.Log.WriteMessage(" CustomMessageBoxForClearResponse.CustomMessageBox_KeyDown -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' Any other key is ignored here, but each key press still writes a start and an end
            ' log entry.
            If e.KeyCode = Keys.Escape Then
                Me.Close()
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" CustomMessageBoxForClearResponse.CustomMessageBox_KeyDown - Exception" & ": " & ex.Message + "   -    " + "Details" & ": " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" CustomMessageBoxForClearResponse.CustomMessageBox_KeyDown -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    Private Sub CustomMessageBox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            CommonVariableDeclaration.Log.WriteMessage(" CustomMessageBoxForClearResponse.CustomMessageBox_Load -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' Transfers the stored values in one pass; a field still Nothing at this point leaves
            ' its control with empty text.
            Me.Text = _windowTitle
            lblText.Text = _windowText
            btnYes.Text = _button1Text
            btnNo.Text = _button2Text
            ' The window icon always comes from the embedded resource, whatever values the caller
            ' supplied.
            Me.Icon = My.Resources.TalronoIcon
            ' Gives the form focus as it appears, so key presses such as Escape can reach the
            ' KeyDown handler.
            Me.Focus()
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" CustomMessageBoxForClearResponse.CustomMessageBox_Load - Exception" & ": " & ex.Message + "   -    " + "Details" & ": " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" CustomMessageBoxForClearResponse.CustomMessageBox_Load -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    Private Sub CustomMessageBox_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Try
            CommonVariableDeclaration.Log.WriteMessage(" CustomMessageBoxForClearResponse.CustomMessageBox_Paint -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' The image is drawn at a fixed client point, 15 pixels from the left and 20 from the
            ' top. If WindowImage is Nothing, DrawImage raises ArgumentNullException, which is
            ' caught and logged on every repaint.
            e.Graphics.DrawImage(WindowImage, New PointF(15, 20))
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" CustomMessageBoxForClearResponse.CustomMessageBox_Paint - Exception" & ": " & ex.Message + "   -    " + "Details" & ": " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        ' Written even after a caught exception, so an error entry always appears between a start
        ' and an end entry.
        CommonVariableDeclaration.Log.WriteMessage(" CustomMessageBoxForClearResponse.CustomMessageBox_Paint -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub
#End Region
End Class
