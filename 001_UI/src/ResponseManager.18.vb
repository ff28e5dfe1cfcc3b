' Detaches this form's mouse and keyboard handlers from the shared event source m_Events, disposes
' that source, and logs each step.
Imports DraneTo
Imports Microsoft.Office.Tools.Ribbon
Imports NETWORKMANAGERLib
Imports DraneTo.ExceptionManager
Imports [Shared]

Partial Public Class ResponseManager
    Inherits System.Windows.Forms.Form

    Private Delegate Sub updateLabel()
    Public Delegate Sub OnPollingClosedEventHandler()

#Region "Unsubscribing Application Hook"
    ''' <summary>
    ''' this method unscubscribes application hook
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UnsubscribeAppHook()
        Try
            Log.WriteMessage(" ResponseManager.UnsubscribeAppHook - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            ' With no event source there is nothing to detach, so returning here makes a repeated
            ' call a no-op, though it also skips the End log entry below.
            If m_Events Is Nothing Then
                Log.WriteMessage(" ResponseManager.UnsubscribeAppHook - Returned: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
                Return
            End If
            RemoveHandler m_Events.MouseMove, Sub() Call MouseMoveEvent()
            RemoveHandler m_Events.MouseWheel, AddressOf KeyboardMouseDown
            RemoveHandler m_Events.MouseDown, AddressOf KeyboardMouseDown
            RemoveHandler m_Events.KeyDown, AddressOf KeyboardDown
            ' The source is disposed only after all four handlers are removed, and clearing the
            ' field afterwards lets the Nothing check above stop a second call from disposing it
            ' again.
            m_Events.Dispose()
            m_Events = Nothing
        Catch ex As Exception
            ' Errors are logged and swallowed, so callers never see them; if a removal or Dispose
            ' throws, m_Events stays set.
            Log.WriteMessage(" ResponseManager.UnsubscribeAppHook - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" ResponseManager.UnsubscribeAppHook - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub


#End Region

End Class
