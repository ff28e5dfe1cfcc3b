''' <summary>
''' Asks how a focused-selection slide narrows its options (keep the best or drop the worst each
''' round) and inserts the slide. Twin of RatingSlideDialog / RankingSlideDialog.
''' </summary>
Public Class FocusSlideDialog

    Private Sub FocusSlideDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Selecting the first option means SelectedItem is set before the user can click Add
        ' Slide, where its ToString call would fail on Nothing.
        cbxReorderingOption.SelectedIndex = 0
    End Sub

    Private Sub btnAddSlide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddSlide.Click
        Try
            Log.WriteMessage(" FocusSlideDialog.btnAddSlide_Click - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Me.Close()
            Dim focusSlide As FocusSlide = DirectCast(SlideFactory.GetSlideObject("FocusSlide"), FocusSlide)
            ' The chosen option text is stored on the slide object before CreateSlide is called.
            focusSlide.ReOrderingOption = cbxReorderingOption.SelectedItem.ToString()
            focusSlide.CreateSlide()
        Catch ex As Exception
            Log.WriteMessage(" FocusSlideDialog.btnAddSlide_Click - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' After logging, the exception goes up to the caller, so the End log line is written
            ' only on success.
            Throw ex
        End Try
        Log.WriteMessage(" FocusSlideDialog.btnAddSlide_Click - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        MyBase.OnKeyDown(e)
        If e.KeyCode = Keys.Escape Then
            ' Escape disposes the form without adding a slide.
            Me.Dispose()
        End If
    End Sub
End Class
