' Handles the end of a poll on rating and focus-group slides and places this form on screen. It
' also releases the keyboard-hook form when this form closes. The methods share class-level state:
' the PollingOpenBoolean flag, the KeyboardHookTimertoDrawGraphResults timer and the current
' PowerPoint slide. They also read settings tables in GlobalDataSet, whose names are the
' presentation's "PresentationID" property plus a suffix. Each method logs its start and end, and
' any exception is written to the log rather than passed to the caller.
Imports System.Windows
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports System.Threading
Imports log4net
Imports System.Diagnostics
Imports UI.CommonVariableDeclaration
Partial Public Class ResponseManager
    Inherits System.Windows.Forms.Form

#Region "Rating Slide - Closing Polling Ended"
    Public Sub ProcessRatingSlideClosePolling()
        'At the time pf polling close process automatically
        Dim voteSummary As String = String.Empty
        Try
            Log.WriteMessage(" ResponseManager.ProcessRatingSlideClosePolling - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Dim presentationSettingsInfo As String = PowerPointWrapper.GetPowerPointApplicationObject().ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable"
            ' The close work runs only once polling is no longer open; otherwise the method just
            ' logs and returns.
            If PollingOpenBoolean = False Then
                Log.WriteMessage(" ^^^^^^^^^^^^^^^^^^^^  Enter  ProcessRatingSlideClosePolling  ^^^^^^  PollingOpenBoolean = False  ", TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                Dim rslideObj As RatingSlide

                rslideObj = SlideFactory.GetSlideObject("RatingSlide")

                ' The slide is identified by the current slide object's SlideID, so
                ' PowerPointCurrentSlideObject must already point at the slide whose poll has just
                ' closed.
                rslideObj.CalcuteAverageRating(PowerPointCurrentSlideObject.SlideID)

                ' The timer is stopped only after the rating call returns, so it may fire again
                ' while that call runs. The Nothing check covers the case where no timer was ever
                ' created.
                If Not KeyboardHookTimertoDrawGraphResults Is Nothing Then
                    If KeyboardHookTimertoDrawGraphResults.Enabled Then
                        KeyboardHookTimertoDrawGraphResults.Stop()
                        KeyboardHookTimertoDrawGraphResults.Enabled = False
                    End If
                End If
            End If
            Log.WriteMessage(" ^^^^^^^^^^^^^^^^^^^^  Exit  ProcessRatingSlideClosePolling    ^^^^^^^^^^^^^^^^^^^^  ", TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Catch ex As Exception
            Log.WriteMessage(" ResponseManager.ProcessRatingSlideClosePolling - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

        End Try
        Log.WriteMessage(" ResponseManager.ProcessRatingSlideClosePolling - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
#End Region


#Region "Focus Group Slide - Closing Polling Ended"
    Public Sub ProcessFocusSlideClosePolling()
        'At the time pf polling close process automatically
        Try
            Log.WriteMessage(" ResponseManager.ProcessFocusSlideClosePolling - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            If PollingOpenBoolean = False Then
                Log.WriteMessage(" ^^^^^^^^^^^^^^^^^^^^  Enter  ProcessFocusSlideClosePolling  ^^^^^^  PollingOpenBoolean = False  ", TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                Dim fgslideObj As FocusSlide

                fgslideObj = SlideFactory.GetSlideObject("FocusSlide")
                ' ChangeButtonEnabledCaption runs on its own thread and receives the current slide
                ' object as its single Object argument. This method does not wait for it, so the
                ' timer below is stopped while that work may still be running.
                Dim myThread As New System.Threading.Thread(AddressOf fgslideObj.ChangeButtonEnabledCaption)
                myThread.Start(PowerPointCurrentSlideObject)
                If Not KeyboardHookTimertoDrawGraphResults Is Nothing Then
                    If KeyboardHookTimertoDrawGraphResults.Enabled Then
                        KeyboardHookTimertoDrawGraphResults.Stop()
                        KeyboardHookTimertoDrawGraphResults.Enabled = False
                    End If
                End If
            End If
            Log.WriteMessage(" ^^^^^^^^^^^^^^^^^^^^  Exit  ProcessFocusSlideClosePolling    ^^^^^^^^^^^^^^^^^^^^  ", TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Catch ex As Exception
            Log.WriteMessage(" ResponseManager.ProcessFocusSlideClosePolling - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ResponseManager.ProcessFocusSlideClosePolling - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
#End Region

#Region "References to Position Daignostic Control as Set in Admin"
    ''' <summary>
    ''' Moves this form to the control-bar position chosen for the given slide, which is read from
    ''' the slide's "SlideID" tag.
    ''' </summary>
    Private Sub SetControlBarPosition(ByRef slideOjb As Microsoft.Office.Interop.PowerPoint.Slide)
        Try
            Log.WriteMessage(" ResponseManager.SetControlBarPosition - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Dim presentationSettingsName As String = String.Empty
            Dim slideSettings As String = String.Empty
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            presentationSettingsName = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable"
            slideSettings = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_SlideSettingsDataTable"
            Dim CBPVar As String = "Top Left"
            ' A per-slide ControlBarPosition row, matched on slideID and SettingName, takes
            ' priority over the presentation-wide setting. If several rows match, the first one is
            ' used.
            If CommonVariableDeclaration.GlobalDataSet.Tables(slideSettings).Select("slideID='" & slideOjb.Tags.Item("SlideID").ToString & "' and SettingName='ControlBarPosition'").Length > 0 Then
                CBPVar = CommonVariableDeclaration.GlobalDataSet.Tables(slideSettings).Select("slideID='" & slideOjb.Tags.Item("SlideID").ToString & "' and SettingName='ControlBarPosition'")(0)("SettingValue").ToString
            Else
                ' The fallback reads the first row of the presentation settings table. If that
                ' table has no rows, the exception is logged and the form keeps its current
                ' location.
                CBPVar = CommonVariableDeclaration.GlobalDataSet.Tables(presentationSettingsName).Rows(0)("controlBarPosition").ToString()
            End If

            ' Offsets are measured from the primary screen's full bounds. For example, on a 1920
            ' by 1080 screen, "Top Right" gives x = 1920 - 530 = 1390, and the bottom cases give y
            ' = 1080 - 95 = 985.
            Select Case CBPVar
                Case "Top Left"
                    Me.Location = New Drawing.Point(9, 7)
                Case "Top Right"
                    Me.Location = New Drawing.Point(My.Computer.Screen.Bounds.Width - 530, 7)
                Case "Top Middle"
                    ' The "/" operator yields a Double that is converted to Integer for the Point.
                    ' For example, (1920 - 435) / 2 = 742.5, which becomes 742 under Visual
                    ' Basic's round-half-to-even conversion.
                    Me.Location = New Drawing.Point((My.Computer.Screen.Bounds.Width - 435) / 2, 7)
                Case "Bottom Left"
                    Me.Location = New Drawing.Point(7, My.Computer.Screen.Bounds.Height - 95)
                Case "Bottom Right"
                    Me.Location = New Drawing.Point(My.Computer.Screen.Bounds.Width - 530, My.Computer.Screen.Bounds.Height - 95)
                Case "Bottom Middle"
                    Me.Location = New Drawing.Point((My.Computer.Screen.Bounds.Width - 435) / 2, My.Computer.Screen.Bounds.Height - 95)
                ' Any unrecognised or empty setting lands at (7, 7), which is close to, but not
                ' the same as, "Top Left" at (9, 7).
                Case Else
                    Me.Location = New Drawing.Point(7, 7)
            End Select
        Catch ex As Exception
            Log.WriteMessage(" ResponseManager.SetControlBarPosition - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ResponseManager.SetControlBarPosition - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

#End Region


#Region " Release The Response Manager From Memory"
    ''' <summary>
    ''' Clears the shared polling flag when the form closes, so code that checks PollingOpenBoolean
    ''' treats polling as closed from then on.
    ''' </summary>
    Private Sub ResponseManager_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            Log.WriteMessage(" ResponseManager.ResponseManager_FormClosed - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            PollingOpenBoolean = False
            If Not frmKeyboardHook Is Nothing Then
                ' The hook form is disposed first and then handed to ReleaseObject. Both steps are
                ' skipped when it is Nothing.
                frmKeyboardHook.Dispose()
                Common_Functions.ReleaseObject(frmKeyboardHook)
            End If
            ' The form disposes itself inside its own FormClosed handler, so no member of this
            ' form should be used after this point.
            Me.Dispose()

        Catch ex As Exception
            Log.WriteMessage(" ResponseManager.ResponseManager_FormClosed - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ResponseManager.ResponseManager_FormClosed - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
#End Region

End Class
