''' <summary>
''' Builds the prompt's components in a constructor that logs its start and end, and logs any
''' initialization exception instead of letting it reach the caller.
''' </summary>
Public Class DataCorruptionPrompt
    Public Sub New()
        Try
            Log.WriteMessage(" DataCorruptionPrompt.Constructor -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            InitializeComponent()
        Catch ex As Exception
            ' Construction continues after this, so the end entry is still written when setup
            ' fails.
            Log.WriteMessage(" DataCorruptionPrompt.Constructor - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" DataCorruptionPrompt.Constructor -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
End Class
