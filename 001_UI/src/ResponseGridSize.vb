''' <summary>
''' Caps the grid-size inputs at 20 rows and 25 columns, using one handler for changes to either
''' control. It logs a start message and any caught exception, and writes the end message after the
''' Try block, so it is logged even when an exception occurs.
''' </summary>
Public Class ResponseGridSize

    Private Sub NupdRows_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NupdRows.ValueChanged, NupdCols.ValueChanged
        Try

            Log.WriteMessage(" ResponseGridSize.NupdRows_ValueChanged -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            If NupdRows.Value > 20 Then NupdRows.Value = 20
            If NupdCols.Value > 25 Then NupdCols.Value = 25
        Catch ex As Exception
            Log.WriteMessage(" ResponseGridSize.NupdRows_ValueChanged - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ResponseGridSize.NupdRows_ValueChanged -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

End Class
