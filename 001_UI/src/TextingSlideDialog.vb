''' <summary>
''' Asks for a texting slide's maximum message length, the order its texts are shown in
''' (alphabetical or as they arrive) and whether times are shown, then inserts the slide.
''' </summary>
Public Class TextingSlideDialog

    Private Sub btnAddSlide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddSlide.Click
        Try
            Log.WriteMessage(" TextingSlideDialog.btnAddSlide_Click - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' The dialog closes first, and the slide is built afterwards from the values its
            ' controls still hold.
            Me.Close()
            Dim textingSlide As TextingSlide = DirectCast(SlideFactory.GetSlideObject("TextingSlide"), TextingSlide)
            ' The up-down value is a Decimal, and Convert.ToInt32 rounds any fraction to the
            ' nearest whole number of characters.
            textingSlide.NumberOfCharacters = Convert.ToInt32(nuNumberOfCharacters.Value)
            ' Any state other than Chrono being checked gives Alpha. Setting ResponseOrder also
            ' sets the order the slide first shows.
            textingSlide.ResponseOrder = If(rbChrono.Checked, "Chrono", "Alpha")
            textingSlide.TimeStamps = chkTimeStamps.Checked
            textingSlide.CreateSlide()
        Catch ex As Exception
            Log.WriteMessage(" TextingSlideDialog.btnAddSlide_Click - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' After logging, the error is passed on to whatever raised the click.
            Throw ex
        End Try
        Log.WriteMessage(" TextingSlideDialog.btnAddSlide_Click - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        MyBase.OnKeyDown(e)
        If e.KeyCode = Keys.Escape Then
            ' Escape disposes the form outright, so no slide is made.
            Me.Dispose()
        End If
    End Sub
End Class
