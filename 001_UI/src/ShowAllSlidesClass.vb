' Lists every slide of the active PowerPoint presentation in a dialog and moves the running slide
' show to the one the user picks. Load fills ListAllSlides in slide order, so list position i
' always maps to slide i+1, and the Go To handler relies on this when it adds one to
' SelectedIndex. Go To either jumps directly through the slide show view or hands the jump to the
' shared response manager form, depending on the current slide's tags and the polling state.
' Escape, Cancel and a successful jump all close the dialog. Every handler logs its start and end,
' and logs exceptions rather than rethrowing them.
Imports Microsoft.Office.Interop.PowerPoint
Imports Microsoft.Office.Core

Public Class ShowAllSlidesClass
    ''' <summary>
    ''' Fetched from PowerPointWrapper in Load and fetched again before each jump, so the jump uses
    ''' the application object current at that moment.
    ''' </summary>
    Private _powerpointApplicationObject As Microsoft.Office.Interop.PowerPoint.Application

    Private Sub ShowAllSlidesClass_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Log declaration
            CommonVariableDeclaration.Log.WriteMessage(" ShowAllSlidesClass.ShowAllSlidesClass_Load -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging) '"Text"

            ' Log declaration end
            CmbAllSlides.SelectedIndex = 0
            ' The combo box is set to its first entry and disabled; nothing else in this class
            ' reads it.
            CmbAllSlides.Enabled = False

            ' Must come before the loop, which reads the active presentation through this object.
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()

            ' PowerPoint's Slides collection is 1-based, so l runs from 1 to Count and each entry
            ' lands at list position l-1; for example, slide 3 goes to index 2.
            For l As Integer = 1 To _powerpointApplicationObject.ActivePresentation.Slides.Count
                ' Slides whose SlideName tag is empty get a generic label such as "4. Slide 4",
                ' while tagged slides are labelled with their title placeholder text.
                If _powerpointApplicationObject.ActivePresentation.Slides(l).Tags("SlideName") = "" Then
                    ListAllSlides.Items.Add(l.ToString + ". " + "Slide " + l.ToString)
                Else
                    ' If this title lookup throws, the loop stops there, the outer handler logs
                    ' Exception 2, and the list keeps only the slides added so far.
                    ListAllSlides.Items.Add(l.ToString + ". " + _powerpointApplicationObject.ActivePresentation.Slides(l).Shapes.Title.TextFrame.TextRange.Text)
                End If
            Next

            ' Cleared first, so the label stays empty when the lookup below fails or finds no
            ' slide.
            LblLastSlideViewed.Text = ""
            ' Nested so that a failure reading the slide show window, such as when no show is
            ' running, is logged as Exception 1 without discarding the slide list built above.
            Try
                If _powerpointApplicationObject.ActivePresentation.SlideShowWindow.View.LastSlideViewed IsNot Nothing Then
                    ' Shows the last viewed slide as its index and its slide Name, not its title;
                    ' index 5 gives "5. " followed by that slide's Name.
                    LblLastSlideViewed.Text = _powerpointApplicationObject.ActivePresentation.SlideShowWindow.View.LastSlideViewed.SlideIndex.ToString + ". " +
                                              _powerpointApplicationObject.ActivePresentation.SlideShowWindow.View.LastSlideViewed.Name
                End If
            Catch ex As Exception
                CommonVariableDeclaration.Log.WriteMessage(" ShowAllSlidesClass.ShowAllSlidesClass_Load - Exception 1: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging) '"Text"
            End Try
        Catch ex As Exception
            ' Any failure outside the nested block ends up here; the dialog still opens with
            ' whatever was filled in before the failure.
            CommonVariableDeclaration.Log.WriteMessage(" ShowAllSlidesClass.ShowAllSlidesClass_Load - Exception 2: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging) '"Text"
        Finally
            ' Log declaration
            CommonVariableDeclaration.Log.WriteMessage(" ShowAllSlidesClass.ShowAllSlidesClass_Load -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging) '"Text"
            ' Log declaration end
        End Try
    End Sub

    ''' <summary>
    ''' Escape closes the dialog; any other key only produces the two log lines.
    ''' </summary>
    Private Sub ShowAllSlidesClass_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        Try
            ' Log declaration
            CommonVariableDeclaration.Log.WriteMessage(" ShowAllSlidesClass.ShowAllSlidesClass_KeyDown -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging) '"Text"
            ' Log declaration end
            If e.KeyCode = Keys.Escape Then Me.Close()
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ShowAllSlidesClass.ShowAllSlidesClass_KeyDown - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging) '"Text"
        End Try
        ' Log declaration
        CommonVariableDeclaration.Log.WriteMessage(" ShowAllSlidesClass.ShowAllSlidesClass_KeyDown -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging) '"Text"
        ' Log declaration end
    End Sub

    ''' <summary>
    ''' Closes without moving the slide show.
    ''' </summary>
    Private Sub CancelButton_Click(sender As System.Object, e As System.EventArgs) Handles BtnCancel.Click
        Try
            ' Log declaration
            CommonVariableDeclaration.Log.WriteMessage(" ShowAllSlidesClass.CancelButton_Click -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging) '"Text"
            ' Log declaration end
            Me.Close()
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ShowAllSlidesClass.CancelButton_Click - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging) '"Text"
        End Try
        ' Log declaration
        CommonVariableDeclaration.Log.WriteMessage(" ShowAllSlidesClass.CancelButton_Click -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging) '"Text"
        ' Log declaration end
    End Sub

    Private Sub GoToButton_Click(sender As System.Object, e As System.EventArgs) Handles GoToButton.Click
        Try
            ' Log declaration
            CommonVariableDeclaration.Log.WriteMessage(" ShowAllSlidesClass.GoToButton_Click -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging) '"Text"
            ' Log declaration end

            '-----!!!!!!!!!These lines are added to check week slide!!!!!!!!-----    Start
            CommonVariableDeclaration.Log.WriteMessage("@@@@@@@@@ %%%%%%%% - PowerPointCurrentSlideObject.Tags(SlideName) -oooooooooooppppppppppppppppppppppp ", TalronoEnum.LogType.Enhanced.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging) '"Text"
            ' Logs the current slide's SlideName tag at the Enhanced level before deciding how to
            ' jump.
            CommonVariableDeclaration.Log.WriteMessage("@@@@@@@@@ %%%%%%%% - PowerPointCurrentSlideObject.Tags(SlideName) " + CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("SlideName").ToString, TalronoEnum.LogType.Enhanced.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging) '"Text"

            ' Refreshed here because the direct jump below goes through this object's slide show
            ' window.
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()

            ' OrElse short-circuits, so the polling label colour is read only when the current
            ' slide is tagged Q&A_QSlide; the last clause uses And, so both of its parts are
            ' evaluated. For example, a Q&A_QSlide whose label is not red and whose IsPolled tag
            ' is "Yes" while PollingOpenBoolean is True fails all three tests and goes to the
            ' response manager branch.
            If Not CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("SlideName") = "Q&A_QSlide" OrElse CommonVariableDeclaration.ResponseManagerFormObject.Pollinglabel.BackColor = Color.Red OrElse (CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("IsPolled").ToString = "Yes" And Not CommonVariableDeclaration.PollingOpenBoolean) Then
                ' The list index plus one gives the slide number, and msoTrue resets the target
                ' slide's animations. With nothing selected, SelectedIndex is -1 and slide 0 is
                ' requested.
                _powerpointApplicationObject.ActivePresentation.SlideShowWindow.View.GotoSlide(ListAllSlides.SelectedIndex + 1, MsoTriState.msoTrue)
            ElseIf CommonVariableDeclaration.ResponseManagerFormObject IsNot Nothing Then
                ' Passes the current slide's ID and the chosen slide number, leaving the jump
                ' itself to the response manager form.
                CommonVariableDeclaration.ResponseManagerFormObject.GoToSlide(CommonVariableDeclaration.PowerPointCurrentSlideObject.SlideID, ListAllSlides.SelectedIndex + 1)
            End If
            ' Reached only when nothing above threw, so a failed jump leaves the dialog open.
            Me.Close()
        Catch ex As Exception
            ' Failures here are logged at the Enhanced level, not at Errors like the other
            ' handlers.
            CommonVariableDeclaration.Log.WriteMessage("@@@@@@@@@ %%%%%%%% - GoToButton_Click - Exception: " + ex.Message + "         Details: " + ex.StackTrace, TalronoEnum.LogType.Enhanced.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging) '"Text"
            '-----!!!!!!!!!These lines are added to check week slide!!!!!!!!-----     End
        Finally
            ' Log declaration
            CommonVariableDeclaration.Log.WriteMessage(" ShowAllSlidesClass.GoToButton_Click -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging) '"Text"
            ' Log declaration end
        End Try
    End Sub

    ''' <summary>
    ''' Runs however the dialog closes: through Escape, Cancel, a successful jump or the window's
    ''' close box. Any exception is logged here rather than being allowed to interrupt closing.
    ''' </summary>
    Private Sub ShowAllSlidesClass_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ShowAllSlidesClass.ShowAllSlidesClass_FormClosing -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging) '"Text"
            Me.Close()
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ShowAllSlidesClass.ShowAllSlidesClass_FormClosing - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging) '"Text"
        End Try

        CommonVariableDeclaration.Log.WriteMessage(" ShowAllSlidesClass.ShowAllSlidesClass_FormClosing -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging) '"Text"
    End Sub
End Class
