''' <summary>
''' Dialog that stores the report layout the user picks in the shared ExcelReportLayout value: the
''' first radio button gives "VERTICAL" and the second gives "HORIZONTAL". OK applies the choice and
''' disposes the form. Escape disposes it without changing the layout. Each handler logs start and
''' end messages, and exceptions are caught and logged instead of being rethrown.
''' </summary>
Public Class ThumbnailImage

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        Try
            Log.WriteMessage(" ThumbnailImage.btnOK_Click -  Start ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            ' The checks run in order, so if both buttons were checked, "HORIZONTAL" would win; if
            ' neither is checked, the earlier layout is kept.
            If RadioButton1.Checked = True Then
                ExcelReportLayout = "VERTICAL"
            End If
            If RadioButton2.Checked = True Then
                ExcelReportLayout = "HORIZONTAL"
            End If

            ' Disposing closes the dialog; the end message at the bottom is logged even when an
            ' exception was caught.
            Me.Dispose()
        Catch ex As Exception
            Log.WriteMessage(" ThumbnailImage.btnOK_Click - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ThumbnailImage.btnOK_Click -  End ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub


    Private Sub ThumbnailImage_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Try
            Log.WriteMessage(" ThumbnailImage.ThumbnailImage_Load -  Start ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            Me.Icon = My.Resources.TalronoIcon

        Catch ex As Exception
            Log.WriteMessage(" ThumbnailImage.ThumbnailImage_Load - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ThumbnailImage.ThumbnailImage_Load -  End ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    Protected Overrides Sub OnKeyDown(e As Windows.Forms.KeyEventArgs)
        Try
            Log.WriteMessage(" ThumbnailImage.OnKeyDown -  Start ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            ' The base handler runs first, so any KeyDown event subscribers are raised before the
            ' Escape check.
            MyBase.OnKeyDown(e)
            If e.KeyCode = Keys.Escape Then
                ' Escape acts as cancel: the form closes and ExcelReportLayout keeps its previous
                ' value.
                Me.Dispose()
            End If
        Catch ex As Exception
            Log.WriteMessage(" ThumbnailImage.OnKeyDown - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ThumbnailImage.OnKeyDown -  End ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

End Class
