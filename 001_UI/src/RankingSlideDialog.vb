' Collects the settings for a ranking slide and passes them to a RankingSlide object from
' SlideFactory, which then builds the slide. The settings are the option count, the polling mode
' and the reordering choice. pollingMode is the only state kept between events: the two
' radio-button handlers overwrite it, and the slide button reads it. Every handler writes start
' and end log entries and logs an exception instead of rethrowing it, so a failure ends that
' handler without showing anything to the user.
Imports Microsoft.Office.Interop
Imports DraneTo

Public Class RankingSlideDialog

    ''' <summary>
    ''' PowerPoint application object, fetched from PowerPointWrapper on each slide-button click.
    ''' </summary>
    Dim _powerPointApplicationObject As PowerPoint.Application
    ''' <summary>
    ''' Stays "MultiMode" unless rbSingle becomes checked. rbMulti writes the same string back, and
    ''' rbSingle writes "SingleMode".
    ''' </summary>
    Dim pollingMode As String = "MultiMode"

    Public Sub New()
        ' An exception from InitializeComponent is logged here, and the constructor still returns
        ' normally.
        Try
            CommonVariableDeclaration.Log.WriteMessage(" RankingSlideDialog.Constructor - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            InitializeComponent()
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" RankingSlideDialog.Constructor - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" RankingSlideDialog.Constructor - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    Private Sub btnSlide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSlide.Click
        Dim count As Integer = 0
        Dim answerText As String = String.Empty
        Try
            CommonVariableDeclaration.Log.WriteMessage(" RankingSlideDialog.btnSlide_Click - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' Close does not end this method. The steps below still run and read numCount and
            ' cbxReorderingOption after the close call.
            Me.Close()
            _powerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()

            ' The factory is keyed by the string "RankingSlide". If the returned object is not a
            ' RankingSlide, CType throws InvalidCastException, which the Catch logs, and no slide
            ' is made.
            Dim _addRankingSlide As RankingSlide = CType(CObj(SlideFactory.GetSlideObject("RankingSlide")), RankingSlide)
            ' NumericUpDown.Value is a Decimal, and CInt rounds it to the nearest integer, with
            ' halves going to the even number.
            count = CInt(numCount.Value)

            ' Builds one line per option, each ending in vbCr, the last one included. For count =
            ' 3 the result is "Option 1", vbCr, "Option 2", vbCr, "Option 3", vbCr. If count is 0
            ' or less, the loop does not run and answerText stays empty.
            For i As Integer = 1 To count
                answerText = answerText & "Option " & CStr(i) & vbCr
            Next

            ' The count is passed as text, so 3 becomes "3".
            _addRankingSlide.OptionCount = CStr(count)
            _addRankingSlide.AnswerText = answerText
            _addRankingSlide.PollingMode = pollingMode
            ' If no item is selected, SelectedItem is Nothing and ToString throws, so CreateSlide
            ' is skipped. The Load handler selects index 0 so that this step has a value.
            _addRankingSlide.ReOrderingOption = cbxReorderingOption.SelectedItem.ToString()
            ' Runs last so that every property above is already set when the slide is built.
            _addRankingSlide.CreateSlide()
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" RankingSlideDialog.btnSlide_Click - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" RankingSlideDialog.btnSlide_Click - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    Private Sub AddRankingSlide_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            CommonVariableDeclaration.Log.WriteMessage(" RankingSlideDialog.AddRankingSlide_Load - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' Preselects the first reordering option so that btnSlide_Click always finds a
            ' selection. If the list has no items, this throws and the error is logged.
            cbxReorderingOption.SelectedIndex = 0
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" RankingSlideDialog.AddRankingSlide_Load - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" RankingSlideDialog.AddRankingSlide_Load - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            CommonVariableDeclaration.Log.WriteMessage(" RankingSlideDialog.btnCancel_Click - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' Closes without creating a slide.
            Me.Close()
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" RankingSlideDialog.btnCancel_Click - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" RankingSlideDialog.btnCancel_Click - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    Private Sub rbMulti_CheckedChanged(sender As Object, e As EventArgs) Handles rbMulti.CheckedChanged
        Try
            CommonVariableDeclaration.Log.WriteMessage(" RankingSlideDialog.rbMulti_CheckedChanged - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' CheckedChanged fires both when the button is checked and when it is unchecked. The
            ' guard makes only the newly checked button write pollingMode.
            If rbMulti.Checked Then
                pollingMode = "MultiMode"
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" RankingSlideDialog.rbMulti_CheckedChanged - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" RankingSlideDialog.rbMulti_CheckedChanged - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    Private Sub rbSingle_CheckedChanged(sender As Object, e As EventArgs) Handles rbSingle.CheckedChanged
        Try
            CommonVariableDeclaration.Log.WriteMessage(" RankingSlideDialog.rbSingle_CheckedChanged - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' Same guard as rbMulti: only the newly checked button changes pollingMode, so the
            ' last button checked decides the mode.
            If rbSingle.Checked Then
                pollingMode = "SingleMode"
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" RankingSlideDialog.rbSingle_CheckedChanged - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" RankingSlideDialog.rbSingle_CheckedChanged - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        Try
            CommonVariableDeclaration.Log.WriteMessage(" RankingSlideDialog.OnKeyDown - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' The base call runs first, so KeyDown subscribers see the key before the form may be
            ' disposed.
            MyBase.OnKeyDown(e)
            If e.KeyCode = Keys.Escape Then
                ' Escape disposes the form directly rather than calling Close, so no slide is
                ' created.
                MyBase.Dispose()
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" RankingSlideDialog.OnKeyDown - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" RankingSlideDialog.OnKeyDown - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub
End Class
