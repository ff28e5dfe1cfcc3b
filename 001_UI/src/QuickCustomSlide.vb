''' <summary>
''' A dialog that collects a question and an answer for a custom slide and passes them to the rest
''' of the program through shared fields on CommonVariableDeclaration. As the user types, the answer
''' box's KeyPress handler updates LinesCount and blocks further typing once there are more than ten
''' non-blank lines. The Insert handler checks both boxes and copies their text into the shared
''' fields. It then sets InsertCustomSlide on ResponseManagerFormObject and closes the form. Cancel
''' and Escape leave without setting that flag, and every handler logs its start and end and
''' swallows exceptions after logging them.
''' </summary>
Public Class QuickCustomSlide
    ''' <summary>
    ''' Copies the thread's culture into its UI culture before InitializeComponent, so that
    ''' resources loaded by the designer code and the My.Resources message texts follow
    ''' CurrentCulture.
    ''' </summary>
    Public Sub New()

        ' set the current UI Culture
        System.Threading.Thread.CurrentThread.CurrentUICulture = System.Threading.Thread.CurrentThread.CurrentCulture

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Number of non-blank answer lines, written only by AnswerTextBox_KeyPress and read by
    ''' InsertButton_Click. KeyPress fires before the key is applied, so the value reflects the text
    ''' as it was before the latest keystroke.
    ''' </summary>
    Dim LinesCount As Integer = 0

    ''' <summary>
    ''' Triggered when clicked on "Insert Custom Question" button.
    ''' Function: To insert Custom Slide between Questions and Responses Slide
    ''' </summary>
    ''' <param name="sender">The button control</param>
    ''' <param name="e">The event if the button is clicked</param>
    ''' <remarks></remarks>
    Private Sub InsertButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InsertButton.Click
        Try
            CommonVariableDeclaration.Log.WriteMessage(" QuickCustomSlide.InsertButton_Click - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            ' Both shared texts are cleared first, so a failed validation leaves nothing from an
            ' earlier use. If only the answer check fails, the question text has already been
            ' stored.
            CommonVariableDeclaration.QuickCustomSlideQuestionText = ""
            CommonVariableDeclaration.QuickCustomSlideAnswerText = ""
            If (String.IsNullOrEmpty(QuestionTextBox.Text.Trim())) Then
                MessageBox.Show(My.Resources.Resources.BlankQuestionTextMessage, CommonVariableDeclaration.APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
                QuestionTextBox.Focus()
                ' Validation failures throw so control jumps to the TalronoExceptions handler,
                ' which only logs; the form stays open and InsertCustomSlide is not set.
                Throw New TalronoExceptions("question text")
            Else
                ' The untrimmed text is stored, because Trim is used only for the blank check;
                ' leading and trailing spaces therefore reach the shared field.
                CommonVariableDeclaration.QuickCustomSlideQuestionText = QuestionTextBox.Text
            End If

            If (String.IsNullOrEmpty(AnswerTextBox.Text.Trim())) Then
                MessageBox.Show(My.Resources.Resources.BlankAnswerTextMessage, CommonVariableDeclaration.APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
                AnswerTextBox.Focus()
                Throw New TalronoExceptions("question text")
            Else
                CommonVariableDeclaration.QuickCustomSlideAnswerText = AnswerTextBox.Text
            End If
            ' This is only a warning, and the insert still goes ahead. For example, 12 non-blank
            ' lines give LinesCount 12: the message shows, then the flag is set and the form
            ' closes.
            If LinesCount > 10 Then
                MessageBox.Show(My.Resources.Resources.QuickSlideMoreThanTenLines, CommonVariableDeclaration.APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            LinesCount = 0
            ' Setting this flag on the shared response manager form is the dialog's only success
            ' signal. Cancel, Escape and failed validation never set it.
            CommonVariableDeclaration.ResponseManagerFormObject.InsertCustomSlide = True
            Me.Close()
        Catch ex As TalronoExceptions
            CommonVariableDeclaration.Log.WriteMessage(" QuickCustomSlide.InsertButton_Click - Talrono - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" QuickCustomSlide.InsertButton_Click - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        ' This runs after either catch, so the End entry is logged even when validation stopped
        ' the insert.
        CommonVariableDeclaration.Log.WriteMessage(" QuickCustomSlide.InsertButton_Click - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Triggered when clicked on 'Cancel' button.
    ''' Function - To close the Quick Question Slide Windows.
    ''' </summary>
    ''' <param name="sender">The button control</param>
    ''' <param name="e">The event if the button is clicked</param>
    ''' <remarks></remarks>
    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton.Click
        Try
            CommonVariableDeclaration.Log.WriteMessage(" QuickCustomSlide.CancelButton_Click - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            ' Closing here leaves the shared question and answer texts and InsertCustomSlide as
            ' they were.
            Me.Close()
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" QuickCustomSlide.CancelButton_Click - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" QuickCustomSlide.CancelButton_Click - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' This function is called on page load of "QuickCustomSlide" Dialog Box. This function is used to initialize every
    ''' control with their default value.
    ''' </summary>
    ''' <param name="sender">Form control.</param>
    ''' <param name="e">Load control.</param>
    ''' <remarks></remarks>
    Private Sub QuickCustomSlide_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            CommonVariableDeclaration.Log.WriteMessage(" QuickCustomSlide.QuickCustomSlide_Load - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            Me.Icon = My.Resources.Resources.TalronoIcon
            ' Both boxes are emptied on every load, but LinesCount is not reset here.
            QuestionTextBox.Text = ""
            AnswerTextBox.Text = ""
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" QuickCustomSlide.QuickCustomSlide_Load - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" QuickCustomSlide.QuickCustomSlide_Load - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

    Private Sub AnswerTextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles AnswerTextBox.KeyPress
        Try
            CommonVariableDeclaration.Log.WriteMessage(" QuickCustomSlide.AnswerTextBox_KeyPress - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            Dim text As String
            Dim lines As Integer = 0
            ' Counts only lines that are non-empty after trimming. For the lines "a", "" and "  b
            ' " the count is 2, so blank lines never count toward the limit.
            For index As Integer = 0 To AnswerTextBox.Lines.Length - 1
                text = AnswerTextBox.Lines(index).Trim()
                If text <> String.Empty Then
                    lines += 1
                End If
            Next
            LinesCount = lines
            ' With more than ten non-blank lines, every key except backspace (Chr(8)) is swallowed
            ' by replacing it with Chr(0). At 11 lines, typing "x" does nothing, while backspace
            ' still deletes. At exactly 10 lines, keys are still accepted, so an eleventh line can
            ' be typed.
            If lines > 10 And e.KeyChar.ToString <> Chr(8) Then
                e.KeyChar = Chr(0)
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" QuickCustomSlide.AnswerTextBox_KeyPress - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" QuickCustomSlide.AnswerTextBox_KeyPress - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

    Private Sub QuickCustomSlide_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            CommonVariableDeclaration.Log.WriteMessage(" QuickCustomSlide.QuickCustomSlide_KeyDown - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            ' Escape disposes the form and leaves InsertCustomSlide unset, as Cancel does. The
            ' form only receives this KeyDown when it has focus itself or KeyPreview is on.
            If e.KeyCode = Windows.Forms.Keys.Escape Then
                Dispose()
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" QuickCustomSlide.QuickCustomSlide_KeyDown - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" QuickCustomSlide.QuickCustomSlide_KeyDown - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub
End Class
