''' <summary>
''' A form that sets its Opacity to 0 when it loads, so it is never visibly drawn, and closes itself
''' when a KeyDown event with the Enter key reaches it. Both handlers write start and end entries to
''' the log. An exception in the key handler is logged rather than rethrown, so pressing Enter can
''' never crash the caller.
''' </summary>
Public Class AutoCloseMessageBox

    Private Sub AutoCloseMessageBox_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            Log.WriteMessage(" AutoCloseMessageBox.AutoCloseMessageBox_KeyDown -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            If e.KeyCode = Keys.Enter Then
                Me.Close()
            End If
        Catch ex As Exception
            Log.WriteMessage(" AutoCloseMessageBox.AutoCloseMessageBox_KeyDown - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" AutoCloseMessageBox.AutoCloseMessageBox_KeyDown -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    Private Sub AutoCloseMessageBox_Load(sender As Object, e As EventArgs) Handles Me.Load
        Log.WriteMessage(" AutoCloseMessageBox.AutoCloseMessageBox_KeyDown -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Me.Opacity = 0
        Log.WriteMessage(" AutoCloseMessageBox.AutoCloseMessageBox_KeyDown -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub


End Class
