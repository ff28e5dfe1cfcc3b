''' <summary>
''' Polls the controller every 5000 ms and raises OnTalronoAPICrashed when it stops answering. The
''' timer is never stopped here, so the event repeats on every tick until the controller answers
''' again.
''' </summary>
Public Class TalronoAPI_RecoveryAgent


    ''' <summary>
    ''' Controller polled on every tick; RecoverMeridiaAPI replaces it, so later ticks check the new
    ''' instance.
    ''' </summary>
    Dim _BaseControllerObj As DraneTo.BaseControllerSimple = Nothing
    Dim _TimerObj As Timer = Nothing

    Public Event OnTalronoAPICrashed()

    ''' <summary>
    ''' Any failure while setting up the timer is logged and not rethrown, so construction still
    ''' returns an agent.
    ''' </summary>
    Public Sub New(ByRef baseControllerObj As DraneTo.BaseControllerSimple)
        Try
            Log.WriteMessage(" TalronoAPI_RecoveryAgent.New - Start ", LogType.Enhanced.ToString, Target.Text.ToString, eventLogging)
            _BaseControllerObj = baseControllerObj
            _TimerObj = New Timer
            _TimerObj.Interval = 5000
            AddHandler _TimerObj.Tick, AddressOf Me.IsMeridiaAPIAccessible
            _TimerObj.Start()
        Catch ex As Exception
            Log.WriteMessage(" TalronoAPI_RecoveryAgent.New - Exception: " + ex.Message + "     Details: " + ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            Log.WriteMessage(" TalronoAPI_RecoveryAgent.New - End ", LogType.Enhanced.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub
    ''' <summary>
    ''' Tick handler: an exception while checking IsAccessible is treated like an inaccessible
    ''' controller and also raises OnTalronoAPICrashed.
    ''' </summary>
    Public Sub IsMeridiaAPIAccessible(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If Not _BaseControllerObj.IsAccessible Then
                RaiseEvent OnTalronoAPICrashed()
            End If

        Catch ex As Exception
            Log.WriteMessage(" TalronoAPI_RecoveryAgent.IsMeridiaAPIAccessible - Exception: " + ex.Message + "     Details: " + ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            RaiseEvent OnTalronoAPICrashed()
        End Try

    End Sub

    ''' <summary>
    ''' Builds a new controller, stores it in the field polled by the timer and returns it. The log
    ''' folder defaults to Documents\Meridia\Log\, but if SupportPathString starts with "file:\"
    ''' that prefix is stripped and the rest is used; for example "file:\C:\Logs" gives "C:\Logs".
    ''' Paths and app IDs are set on Common_Functions.BaseControllerObject and ConfigSimple.
    ''' </summary>
    Public Function RecoverMeridiaAPI() As DraneTo.BaseControllerSimple
        Try
            Log.WriteMessage(" IsMeridiaAPIAccessible.RecoveryMeridiaAPI - Start ", LogType.Enhanced.ToString, Target.Text.ToString, eventLogging)
            _BaseControllerObj = New DraneTo.BaseControllerSimple
            Dim logFolderPath As String = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\Meridia\Log\"
            If SupportPathString.StartsWith("file:\") = True Then
                logFolderPath = SupportPathString.Replace("file:\", "")
            End If
            Dim licenseFolderPAth As String = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\Meridia\Common\"
            Common_Functions.BaseControllerObject.LicenseFolderPath = licenseFolderPAth
            DraneTo.ConfigSimple.LogDirectoryPath = logFolderPath
            Common_Functions.BaseControllerObject.SetAppID(New Integer() {EZVOTE_ELECTIONS_APPID, EZVOTE_PRO_APPID, EZVOTE_ESSENTIAL_APPID})
        Catch ex As Exception
            Log.WriteMessage(" TalronoAPI_RecoveryAgent.RecoveryMeridiaAPI - Exception: " + ex.Message + "     Details: " + ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            ' After a failure the crash event fires again. The return value is whatever the field
            ' holds: the new controller if it was created before the failure, otherwise the
            ' previous one.
            RaiseEvent OnTalronoAPICrashed()
        Finally
            Log.WriteMessage(" IsMeridiaAPIAccessible.RecoveryMeridiaAPI - End ", LogType.Enhanced.ToString, Target.Text.ToString, eventLogging)
        End Try
        Return _BaseControllerObj
    End Function

End Class
