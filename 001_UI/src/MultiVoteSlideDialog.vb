''' <summary>
''' Asks how a multi-vote slide is polled (one pick, or several picks per keypad), how many votes a
''' keypad has and whether a keypad may vote for one option more than once; inserts the slide and
''' stores the choices in its tags (MultiVoteSlide, PollingType, VotesPerKeypad,
''' AllowVotesPerOption), which the show and the Multi-Vote report read.
''' </summary>
Public Class MultiVoteSlideDialog
    Dim pollingMode As String = "MultiMode"

    Private Sub btnAddSlide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddSlide.Click
        Try
            Log.WriteMessage(" MultiVoteSlideDialog.btnAddSlide_Click - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Me.Close()
            Dim multiVoteSlide As MultiVoteSlide = DirectCast(SlideFactory.GetSlideObject("MultiVoteSlide"), MultiVoteSlide)
            multiVoteSlide.CreateSlide()
            ' CreateSlide leaves the new slide as the current one.
            With PowerPointCurrentSlideObject.Tags
                .Add("MultiVoteSlide", "True")
                .Add("PollingType", pollingMode)
                .Add("VotesPerKeypad", Convert.ToInt32(nuVotesPerKeypad.Value).ToString())
                .Add("AllowVotesPerOption", chkAllowVotesPerOption.Checked.ToString())
            End With
        Catch ex As Exception
            Log.WriteMessage(" MultiVoteSlideDialog.btnAddSlide_Click - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Throw ex
        End Try
        Log.WriteMessage(" MultiVoteSlideDialog.btnAddSlide_Click - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub rbMulti_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbMulti.CheckedChanged
        If rbMulti.Checked Then
            pollingMode = "MultiMode"
        End If
        nuVotesPerKeypad.Enabled = rbMulti.Checked
    End Sub

    Private Sub rbSingle_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbSingle.CheckedChanged
        If rbSingle.Checked Then
            pollingMode = "SingleMode"
            nuVotesPerKeypad.Value = 1
        End If
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        MyBase.OnKeyDown(e)
        If e.KeyCode = Keys.Escape Then
            Me.Dispose()
        End If
    End Sub
End Class
