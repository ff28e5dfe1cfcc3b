' Collects the settings for a rating slide (option count, rating scale, decimal places, reorder
' choice and single or multi polling) and passes them to a RatingSlide taken from SlideFactory,
' which then builds the slide. The pollingMode field follows the two radio buttons. While multi
' mode is checked, the rating scale's minimum is tied to the option count; clicking single drops
' that minimum to 1. Most handlers log their start and end and log any exception, but only the
' add-slide handler rethrows it.
Imports log4net

Public Class RatingSlideDialog
    Dim _powerPointApplicationObject As Microsoft.Office.Interop.PowerPoint.Application
    ''' <summary>
    ''' Starts as "MultiMode" and is changed only by the radio-button handlers; the add-slide
    ''' handler copies it into the slide's PollingMode.
    ''' </summary>
    Dim pollingMode As String = "MultiMode"

    Private Sub btnAddSlide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddSlide.Click
        Dim i As Integer = 0
        Dim answerText As String = String.Empty

        Try

            Log.WriteMessage(" RatingSlideDialog.btnAddSlide_Click - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            Me.Close()
            ' DirectCast throws InvalidCastException if the factory returns anything other than a
            ' RatingSlide, and that lands in the Catch below.
            Dim ratingSlide As RatingSlide = DirectCast(SlideFactory.GetSlideObject("RatingSlide"), RatingSlide)

            i = Convert.ToInt32(nuOptionCount.Value)

            ' Builds one placeholder line per option, each ending in a carriage return, including
            ' the last; a count of 3 gives "Option 1", "Option 2", "Option 3" each followed by
            ' vbCr, and a count of 0 leaves the text empty.
            For index As Integer = 1 To i
                answerText += "Option " & index & vbCr
            Next


            ratingSlide.OptionCount = i
            ratingSlide.AnswerText = answerText
            ratingSlide.PollingMode = pollingMode
            ratingSlide.DecimalPlaces = nuDecimal.Value
            ' Relies on the Load handler having selected the first item; if nothing is selected,
            ' SelectedItem is Nothing and ToString throws.
            ratingSlide.ReOrderingOption = cbxReorderOption.SelectedItem.ToString()
            ratingSlide.RatingScale = Convert.ToInt32(nuRatingScale.Value)

            ' Called only after every property above is set, so the slide is built from the full
            ' set of choices.
            ratingSlide.CreateSlide()

        Catch ex As Exception
            Log.WriteMessage(" RatingSlideDialog.btnAddSlide_Click - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' The error is logged and then passed on to whoever raised the click, so the End entry
            ' below is written only on success.
            Throw ex

        End Try

        Log.WriteMessage(" RatingSlideDialog.btnAddSlide_Click - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)


    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            Log.WriteMessage(" RatingSlideDialog.btnCancel_Click- Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Me.Close()
        Catch ex As Exception
            Log.WriteMessage(" RatingSlideDialog.btnCancel_Click- Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

        End Try
        Log.WriteMessage(" RatingSlideDialog.btnCancel_Click- End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

    End Sub

    Private Sub rbMulti_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbMulti.CheckedChanged
        Try
            Log.WriteMessage(" RatingSlideDialog.rbMulti_CheckedChanged- Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Acts only when this button becomes checked; the unchecked event is ignored, because
            ' the other radio button's handler sets the mode then.
            If rbMulti.Checked Then
                pollingMode = "MultiMode"
            End If

        Catch ex As Exception
            Log.WriteMessage(" RatingSlideDialog.rbMulti_CheckedChanged- Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

        End Try
        Log.WriteMessage(" RatingSlideDialog.rbMulti_CheckedChanged- End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

    End Sub

    Private Sub rbSingle_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbSingle.CheckedChanged
        ' Unlike the other handlers, this one neither logs nor catches exceptions.
        If rbSingle.Checked Then
            pollingMode = "SingleMode"

        End If
    End Sub

    Private Sub RatingSlide_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Log.WriteMessage(" RatingSlideDialog.RatingSlide_Load- Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Preselects the first reorder option so the add-slide handler always finds an item to
            ' read.
            cbxReorderOption.SelectedIndex = 0

            If rbMulti.Checked Then
                ' In multi mode the scale cannot be smaller than the number of options; with 4
                ' options the minimum becomes 4, and a NumericUpDown raises a lower current value
                ' up to its new minimum.
                nuRatingScale.Minimum = nuOptionCount.Value
            End If

        Catch ex As Exception
            Log.WriteMessage(" RatingSlideDialog.RatingSlide_Load- Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

        End Try
        Log.WriteMessage(" RatingSlideDialog.RatingSlide_Load- End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

    End Sub

    Private Sub nuOptionCount_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nuOptionCount.ValueChanged
        Try
            Log.WriteMessage(" RatingSlideDialog.nuOptionCount_ValueChanged- Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            If rbMulti.Checked Then
                ' Keeps the same link live as the option count changes, again only while multi
                ' mode is checked.
                nuRatingScale.Minimum = nuOptionCount.Value
            End If

        Catch ex As Exception
            Log.WriteMessage(" RatingSlideDialog.nuOptionCount_ValueChanged- Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

        End Try
        Log.WriteMessage(" RatingSlideDialog.nuOptionCount_ValueChanged- End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

    End Sub

    Private Sub rbSingle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbSingle.Click
        Try
            Log.WriteMessage(" RatingSlideDialog.rbSingle_Click- Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            If rbSingle.Checked Then
                ' Single mode frees the scale down to 1. Clicking multi again leaves the minimum
                ' at 1 until the option count changes, because rbMulti_CheckedChanged only updates
                ' pollingMode.
                nuRatingScale.Minimum = 1
            End If

        Catch ex As Exception
            Log.WriteMessage(" RatingSlideDialog.rbSingle_Click- Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

        End Try
        Log.WriteMessage(" RatingSlideDialog.rbSingle_Click- End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        Try
            Log.WriteMessage(" RatingSlideDialog.OnKeyDown- Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' The base handler runs first so normal key processing still happens before Escape
            ' disposes the form.
            MyBase.OnKeyDown(e)
            If e.KeyCode = Keys.Escape Then
                Me.Dispose()
            End If

        Catch ex As Exception
            Log.WriteMessage(" RatingSlideDialog.OnKeyDown- Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

        End Try
        Log.WriteMessage(" RatingSlideDialog.OnKeyDown- End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
End Class
