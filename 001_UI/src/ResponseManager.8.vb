' Intercepts entries of PowerPoint's slide-show pop-up menu for this form. One method scans the
' application's command bars for the "Slide Show" pop-up and stores its navigation buttons and "Go
' to Slide" entries in form fields. Another passes the same fields to
' Common_Functions.ReleaseObject. Both are skipped when officeVersion is "15.0" or "16.0". Click
' handlers take CancelDefault by reference: True keeps PowerPoint from acting, and False hands the
' click back. The all-slides handler reads the AllSlides field and the shared flags
' IsAllSlidesWindowShown and InShowAllSlides to choose between PowerPoint's own behaviour and a
' modal dialog.
#Region "Imports "

Imports Microsoft.Office.Interop
Imports Office = Microsoft.Office.Core
Imports System.Runtime.InteropServices
Imports System.Runtime.ExceptionServices
Imports System.Runtime.InteropServices.Marshal
Imports DraneTo
Imports Gma.System.MouseKeyHook

#End Region

Partial Public Class ResponseManager
    Inherits System.Windows.Forms.Form

#Region "Go To Slide"

    ''' <summary>
    ''' Handles the Go to Slide buttons 56 to 60
    ''' </summary>
    ''' <param name="Ctrl">The clicked button.</param>
    ''' <param name="CancelDefault">if set to <c>true</c> [cancel default].</param>
    Private Sub GoToSlide56To60(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean)
        ' Adds only logging around GoToSlideHandler. CancelDefault is passed on by reference, so
        ' whatever value the shared handler leaves in it is what PowerPoint receives for the
        ' clicked entry.
        Log.WriteMessage(" ResponseManager.GoToSlide56To60 - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

        GoToSlideHandler(Ctrl, CancelDefault)

        Log.WriteMessage(" ResponseManager.GoToSlide56To60 - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub
    ''' <summary>
    ''' Shows the slide show window to show all the slides
    ''' </summary>
    ''' <param name="Ctrl">The ctrl.</param>
    ''' <param name="CancelDefault">if set to <c>true</c> [cancel default].</param>
    Private Sub AllSlideButton_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean)
        ' When IsAllSlidesWindowShown is already True, nothing after the first If runs and
        ' CancelDefault stays True. A repeat click while that flag is set is therefore swallowed,
        ' and only the start line is logged.
        Log.WriteMessage(" ResponseManager.AllSlideButton_Click - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

        ' Stopping the event from going to Powerpoint
        CancelDefault = True

        ' checking if All Slide window is shown currently
        If Not IsAllSlidesWindowShown Then

            ' AllSlides must already hold the entry stored by AddRemoveHandlerForPopUpMenu,
            ' because its State is read here outside any Try.
            Log.WriteMessage("@@@@@@@@@ ResponseManager - AllSlideButton_Click - AllSlide Button State: " + AllSlides.State.ToString(), LogType.Enhanced.ToString(), Target.Text.ToString(), eventLogging)

            Log.WriteMessage("@@@@@@@@@ ResponseManager - AllSlideButton_Click - Start ", LogType.Enhanced.ToString(), Target.Text.ToString(), eventLogging)

            ' Deciding whether PowerPoint's default behaviour applies to this slide
            If PowerPointCurrentSlideObject.Tags.Item("SlideName") <> "Q&A_QSlide" OrElse (Pollinglabel.BackColor = Color.Red And Not InShowAllSlides) OrElse (PowerPointCurrentSlideObject.Tags.Item("IsPolled").ToString = "Yes" And Not PollingOpenBoolean And Not InShowAllSlides) Then

                ' Reached when any of three conditions holds. The current slide's SlideName tag is
                ' not "Q&A_QSlide". Or Pollinglabel is red outside the all-slides view. Or the
                ' slide's IsPolled tag is "Yes" while polling is closed outside that view.
                ' Example: a "Q&A_QSlide" slide with a label that is not red, IsPolled "Yes",
                ' PollingOpenBoolean False and InShowAllSlides False lands here. The same slide
                ' with PollingOpenBoolean True opens the dialog instead.
                Log.WriteMessage("@@@@@@@@@ ResponseManager - AllSlideButton_Click - default behaviour ", LogType.Enhanced.ToString, Target.Text.ToString, eventLogging)
                ' Letting PowerPoint handle the click
                CancelDefault = False
            Else

                ' set this as true as the all slide window is shown now
                IsAllSlidesWindowShown = True

                ' The flag above is raised before the dialog opens, and this method never clears
                ' it. Until it is reset, later clicks fall into the swallowed path.
                Try
                    InShowAllSlides = True

                    ShowAllSlidesObject = New ShowAllSlidesClass
                    ' ShowDialog is modal and returns only after the dialog closes. The form is
                    ' then disposed, and Exit Sub leaves before the end log, so that log line is
                    ' written only after an exception.
                    ShowAllSlidesObject.ShowDialog()
                    ShowAllSlidesObject.Dispose()
                    Exit Sub

                Catch ex As Exception

                    ' A failure while creating or showing the dialog is only logged. CancelDefault
                    ' and IsAllSlidesWindowShown both stay True.
                    Log.WriteMessage("@@@@@@@@@ ResponseManager - AllSlideButton_Click - Exception: " + ex.Message + "        Details: " + ex.StackTrace, LogType.Enhanced.ToString, Target.Text.ToString, eventLogging)
                End Try

                Log.WriteMessage(" ResponseManager.AllSlideButton_Click - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            End If

        End If
    End Sub
#End Region
#Region "NEW ADDITIONS"
    ''' <summary>
    ''' Captures the buttons of the PowerPoint slide show pop up menu so that their default behaviour can be overridden
    ''' </summary>
    Public Sub AddRemoveHandlerForPopUpMenu()
        ' Declared outside the Try so the Finally block can hand them to ReleaseObject whether or
        ' not the scan completes.
        Dim commandBar As Office.CommandBar
        Dim popup As Office.CommandBarPopup = Nothing
        Dim control As Office.CommandBarControl = Nothing
        Dim cntrl As Office.CommandBarButton = Nothing

        Try
            Log.WriteMessage("@@@@@@@@@ ResponseManager - AddRemoveHandlerForPopUpMenu - Start ", LogType.Enhanced.ToString, Target.Text.ToString, eventLogging)
            ' For version strings "15.0" and "16.0" the whole scan is skipped, and none of the
            ' fields below is assigned by this method.
            If (Not officeVersion.Equals("15.0") AndAlso Not officeVersion.Equals("16.0")) Then


                ' The application object is fetched again on each call, so the command bars
                ' scanned are those of the PowerPoint instance the wrapper returns now.
                _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()

                For Each commandBar In _powerpointApplicationObject.CommandBars

                    ' A bar qualifies only if all three hold: pop-up type, the name "Slide Show",
                    ' and exactly 11 controls. A bar with that name but another count is passed
                    ' over.
                    If commandBar.Type = Office.MsoBarType.msoBarTypePopup And commandBar.Name = "Slide Show" And commandBar.Controls.Count = 11 Then

                        Log.WriteMessage("@@@@@@@@@ ResponseManager - Command bar object type = " + commandBar.Type.ToString + " Command bar object name = " + commandBar.Name + " Command bar controls count  = " + CStr(commandBar.Controls.Count), LogType.Enhanced.ToString, Target.Text.ToString, eventLogging)

                        For Each control In commandBar.Controls

                            ' Control kinds are compared by the enum's name text. Controls that
                            ' are neither buttons nor pop-ups are ignored.
                            If control.Type.ToString = "msoControlButton" Then

                                Log.WriteMessage("@@@@@@@@@ ResponseManager - Control object type = " + control.Type.ToString(), LogType.Enhanced.ToString(), Target.Text.ToString(), eventLogging)

                                cntrl = control

                                ' Captions are tested in this order, and the first substring hit
                                ' wins. A caption containing both "Next" and "Last" is therefore
                                ' stored as the next-slide button. A button matching none of the
                                ' four is not kept.
                                If cntrl.Caption.Contains("Previous") Then
                                    ' Each kept button gets the current time, as text, in its Tag
                                    ' before the reference is stored in its field.
                                    cntrl.Tag = DateTime.Now.ToString()
                                    GoToPreviousSlideButton = cntrl
                                ElseIf cntrl.Caption.Contains("Next") Then
                                    cntrl.Tag = DateTime.Now.ToString()
                                    GoToNextSlideButton = cntrl
                                ElseIf cntrl.Caption.Contains("Last") Then
                                    cntrl.Tag = DateTime.Now.ToString()
                                    GoToLastViewedSlideButton = cntrl
                                ElseIf cntrl.Caption.Contains("End Show") Then
                                    cntrl.Tag = DateTime.Now.ToString()
                                    EndSlideShowButton = cntrl
                                End If


                            ElseIf control.Type.ToString = "msoControlPopup" Then
                                Log.WriteMessage("@@@@@@@@@ ResponseManager - Control object type = " + control.Type.ToString(), LogType.Enhanced.ToString(), Target.Text.ToString(), eventLogging)
                                popup = control
                                ' Only the pop-up whose caption contains "Go to Slide" has its
                                ' entries read. Other pop-ups in the bar are logged and skipped.
                                If popup.Caption.Contains("Go to Slide") Then

                                    Log.WriteMessage("@@@@@@@@@ ResponseManager - Command bar popup caption = " + popup.Caption.ToString(), LogType.Enhanced.ToString(), Target.Text.ToString(), eventLogging)

                                    ' Office control collections are 1-based, so each GoSlide
                                    ' field takes the control at the index equal to its number. If
                                    ' the pop-up has fewer entries than an index read here, the
                                    ' read throws. The outer Catch then logs it and ends the scan,
                                    ' and earlier assignments are kept.
                                    GoSlide1 = popup.Controls(1)
                                    GoSlide2 = popup.Controls(2)
                                    GoSlide3 = popup.Controls(3)
                                    GoSlide4 = popup.Controls(4)
                                    GoSlide5 = popup.Controls(5)
                                    GoSlide6 = popup.Controls(6)
                                    GoSlide7 = popup.Controls(7)
                                    GoSlide8 = popup.Controls(8)
                                    GoSlide9 = popup.Controls(9)
                                    GoSlide10 = popup.Controls(10)
                                    GoSlide11 = popup.Controls(11)
                                    GoSlide12 = popup.Controls(12)
                                    GoSlide13 = popup.Controls(13)
                                    GoSlide14 = popup.Controls(14)
                                    GoSlide15 = popup.Controls(15)
                                    GoSlide16 = popup.Controls(16)
                                    GoSlide17 = popup.Controls(17)
                                    GoSlide18 = popup.Controls(18)
                                    GoSlide19 = popup.Controls(19)
                                    GoSlide20 = popup.Controls(20)
                                    GoSlide21 = popup.Controls(21)
                                    GoSlide22 = popup.Controls(22)
                                    GoSlide23 = popup.Controls(23)
                                    GoSlide24 = popup.Controls(24)
                                    GoSlide25 = popup.Controls(25)
                                    GoSlide26 = popup.Controls(26)
                                    GoSlide27 = popup.Controls(27)
                                    GoSlide28 = popup.Controls(28)
                                    GoSlide29 = popup.Controls(29)
                                    GoSlide30 = popup.Controls(30)
                                    GoSlide41 = popup.Controls(41)
                                    GoSlide42 = popup.Controls(42)
                                    GoSlide43 = popup.Controls(43)
                                    GoSlide44 = popup.Controls(44)
                                    GoSlide45 = popup.Controls(45)
                                    GoSlide46 = popup.Controls(46)
                                    GoSlide47 = popup.Controls(47)
                                    GoSlide48 = popup.Controls(48)
                                    GoSlide49 = popup.Controls(49)
                                    GoSlide50 = popup.Controls(50)
                                    GoSlide51 = popup.Controls(51)
                                    GoSlide52 = popup.Controls(52)
                                    GoSlide53 = popup.Controls(53)
                                    GoSlide54 = popup.Controls(54)
                                    GoSlide55 = popup.Controls(55)
                                    GoSlide56 = popup.Controls(56)
                                    GoSlide57 = popup.Controls(57)
                                    GoSlide58 = popup.Controls(58)
                                    GoSlide59 = popup.Controls(59)
                                    GoSlide60 = popup.Controls(60)

                                    ' Index 61 is kept as AllSlides, the entry whose State
                                    ' AllSlideButton_Click logs before deciding how to treat a
                                    ' click.
                                    AllSlides = popup.Controls(61)


                                End If


                            End If
                        Next
                        ' Only the first qualifying "Slide Show" bar is processed. Leaving the
                        ' loop here stops any later bar with the same name and count from
                        ' overwriting the fields.
                        Exit For
                    End If

                Next commandBar
            End If
        Catch ex As Exception
            ' Any COM or indexing failure above lands here. It is logged as an error and not
            ' rethrown, so the caller cannot tell a partial scan from a full one.
            Log.WriteMessage("@@@@@@@@@ ResponseManager - AddRemoveHandlerForPopUpMenu: Exception3: " + ex.Message + "        StackTrace: " + ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally


            Log.WriteMessage("@@@@@@@@@ ResponseManager - AddRemoveHandlerForPopUpMenu - Releasing objects ", LogType.Enhanced.ToString(), Target.Text.ToString(), eventLogging)
            ' Runs after success or failure alike. The locals still reference the last command
            ' bar, control, pop-up and button visited, and those are what get passed to
            ' ReleaseObject.
            Common_Functions.ReleaseObject(cntrl)
            Common_Functions.ReleaseObject(popup)
            Common_Functions.ReleaseObject(control)
            Common_Functions.ReleaseObject(commandBar)

            Log.WriteMessage("@@@@@@@@@ ResponseManager - AddRemoveHandlerForPopUpMenu - Exit ", LogType.Enhanced.ToString(), Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    '''   Releases all initialized variables related to the PowerPoint POPUP Menu.
    ''' </summary>
    Public Sub ReleaseAllCommandBarButtons()
        Try
            Log.WriteMessage(" ResponseManager.ReleaseAllCommandBarButtons - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            ' Uses the same version gate as AddRemoveHandlerForPopUpMenu, so releasing happens
            ' only under the condition in which that method assigns the fields.
            If (Not officeVersion.Equals("15.0") AndAlso Not officeVersion.Equals("16.0")) Then


                ' Every GoSlide field from 1 to 60 is passed to ReleaseObject, followed by
                ' AllSlides and the four navigation buttons.
                Common_Functions.ReleaseObject(GoSlide1)
                Common_Functions.ReleaseObject(GoSlide2)
                Common_Functions.ReleaseObject(GoSlide3)
                Common_Functions.ReleaseObject(GoSlide4)
                Common_Functions.ReleaseObject(GoSlide5)
                Common_Functions.ReleaseObject(GoSlide6)
                Common_Functions.ReleaseObject(GoSlide7)
                Common_Functions.ReleaseObject(GoSlide8)
                Common_Functions.ReleaseObject(GoSlide9)
                Common_Functions.ReleaseObject(GoSlide10)
                Common_Functions.ReleaseObject(GoSlide11)
                Common_Functions.ReleaseObject(GoSlide12)
                Common_Functions.ReleaseObject(GoSlide13)
                Common_Functions.ReleaseObject(GoSlide14)
                Common_Functions.ReleaseObject(GoSlide15)
                Common_Functions.ReleaseObject(GoSlide16)
                Common_Functions.ReleaseObject(GoSlide17)
                Common_Functions.ReleaseObject(GoSlide18)
                Common_Functions.ReleaseObject(GoSlide19)
                Common_Functions.ReleaseObject(GoSlide20)
                Common_Functions.ReleaseObject(GoSlide21)

                Common_Functions.ReleaseObject(GoSlide22)
                Common_Functions.ReleaseObject(GoSlide23)
                Common_Functions.ReleaseObject(GoSlide24)
                Common_Functions.ReleaseObject(GoSlide25)
                Common_Functions.ReleaseObject(GoSlide26)
                Common_Functions.ReleaseObject(GoSlide27)
                Common_Functions.ReleaseObject(GoSlide28)
                Common_Functions.ReleaseObject(GoSlide29)
                Common_Functions.ReleaseObject(GoSlide30)
                Common_Functions.ReleaseObject(GoSlide31)
                Common_Functions.ReleaseObject(GoSlide32)
                Common_Functions.ReleaseObject(GoSlide33)
                Common_Functions.ReleaseObject(GoSlide34)
                Common_Functions.ReleaseObject(GoSlide35)
                Common_Functions.ReleaseObject(GoSlide36)
                Common_Functions.ReleaseObject(GoSlide37)
                Common_Functions.ReleaseObject(GoSlide38)
                Common_Functions.ReleaseObject(GoSlide39)
                Common_Functions.ReleaseObject(GoSlide40)
                Common_Functions.ReleaseObject(GoSlide41)
                Common_Functions.ReleaseObject(GoSlide42)
                Common_Functions.ReleaseObject(GoSlide43)
                Common_Functions.ReleaseObject(GoSlide44)
                Common_Functions.ReleaseObject(GoSlide45)
                Common_Functions.ReleaseObject(GoSlide46)
                Common_Functions.ReleaseObject(GoSlide47)
                Common_Functions.ReleaseObject(GoSlide48)
                Common_Functions.ReleaseObject(GoSlide49)
                Common_Functions.ReleaseObject(GoSlide50)
                Common_Functions.ReleaseObject(GoSlide51)
                Common_Functions.ReleaseObject(GoSlide52)
                Common_Functions.ReleaseObject(GoSlide53)
                Common_Functions.ReleaseObject(GoSlide54)
                Common_Functions.ReleaseObject(GoSlide55)
                Common_Functions.ReleaseObject(GoSlide56)
                Common_Functions.ReleaseObject(GoSlide57)
                Common_Functions.ReleaseObject(GoSlide58)
                Common_Functions.ReleaseObject(GoSlide59)
                Common_Functions.ReleaseObject(GoSlide60)

                Common_Functions.ReleaseObject(AllSlides)
                Common_Functions.ReleaseObject(GoToNextSlideButton)
                Common_Functions.ReleaseObject(GoToPreviousSlideButton)
                Common_Functions.ReleaseObject(GoToLastViewedSlideButton)
                Common_Functions.ReleaseObject(EndSlideShowButton)
            End If
        Catch ex As Exception
            ' A failure on any one release stops the remaining ones in the list. The end log below
            ' still runs because it sits after the Try block.
            Log.WriteMessage("ResponseManager.ReleaseAllCommandBarButtons: Exception: " + ex.Message + "        StackTrace: " + ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ResponseManager.ReleaseAllCommandBarButtons - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

#End Region
    ''' <summary>
    ''' The attribute lets the Catch below receive corrupted-state exceptions such as access
    ''' violations, which .NET Framework 4 and later otherwise do not deliver to managed catch
    ''' blocks. The method pulls keyboard focus back to this form.
    ''' </summary>
    <HandleProcessCorruptedStateExceptions()> Public Sub MouseMoveEvent()
        Try
            Log.WriteMessage(" ResponseManager.MouseMoveEvent - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

            ' Focus is requested only when the form lacks it, so calls made while the form already
            ' has focus change nothing beyond the two log lines.
            If Me.Focused = False Then
                Me.Focus()
            End If
        Catch ex As Exception
            Log.WriteMessage("ResponseManager.MouseMoveEvent: Exception: " + ex.Message + "        StackTrace: " + ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            Log.WriteMessage(" ResponseManager.MouseMoveEvent - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub
End Class
