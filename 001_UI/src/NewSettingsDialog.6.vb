' Pushes settings chosen in the dialog onto one PowerPoint slide at a time, each method taking a
' slide ID. Every method follows the same path: log a start message, find the slide in the active
' presentation by that ID, and test a slide tag or a named shape to decide whether the setting
' applies. It then changes shapes, text, tags or charts, and in Finally releases the slide's COM
' reference and logs an end message. Only ApplyInsertObjectUsingColor fetches the PowerPoint
' application object when the shared field is empty; the rest expect _powerpointApplicationObject
' to be set already. Several methods leave values in dialog fields, such as clock geometry,
' countdown seconds and grid colors, after they return.
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint
Imports TalronoInterop
Imports System.Runtime.InteropServices
Imports CustomUIControls

Partial Public Class NewSettingsDialog
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Rebuilds the answer-now indicator, the correct-answer indicator, the countdown clock and the
    ''' response counter on a question or texting slide. It does this by handing the whole slide to
    ''' each element's helper object.
    ''' </summary>
    Private Sub ApplyInsertObjectUsingColor(ByVal SlideIDInteger As Integer)
        Dim PowerPointSlide As PowerPoint.Slide = Nothing
        Try
            Log.WriteMessage(" NewSettingsDialog.ApplyInsertObjectUsingColor -  Start ", TalronoEnum.LogType.Information.ToString(), _
                             TalronoEnum.Target.Text.ToString(), eventLogging)
            ' This is the only method here that obtains the application object itself, so it can
            ' run before any other Apply method has been called.
            If _powerpointApplicationObject Is Nothing Then    ' Need to change based on slide selection
                _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            End If
            PowerPointSlide = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(SlideIDInteger)
            ' Slides whose SlideName tag is anything other than these two values fall straight
            ' through to Finally, unchanged.
            If PowerPointSlide.Tags("SlideName").Equals("Q&A_QSlide") Or PowerPointSlide.Tags("SlideName").Equals("TextingSlide") Then
                ' Each element has its own Try with an empty Catch. A failure in one element, such
                ' as a missing shape, skips only that element and the next one is still attempted;
                ' nothing is logged for these failures.
                Try
                    ' The answer-now indicator is only rebuilt on question slides, not texting
                    ' slides. Looking up a shape name that is not on the slide throws, which lands
                    ' in the empty Catch below.
                    If PowerPointSlide.Tags("SlideName").Equals("Q&A_QSlide") AndAlso (Not PowerPointSlide.Shapes("AnswerNowIndicator") Is Nothing) Then
                        AnswerNowIndicatorObject = GetAnswerNowIndicatorObject()
                        AnswerNowIndicatorObject.InsertAnswerNowIndicator(PowerPointSlide)
                        ' The helper reference is released as soon as it has been used, so a fresh
                        ' one is fetched on the next call.
                        ReleaseObject(AnswerNowIndicatorObject)
                    End If
                Catch ex As Exception

                End Try

                Try
                    Dim shape As PowerPoint.Shape
                    ' The layout update is given the whole slide, not the matching shape, and runs
                    ' once for every shape whose alternative text matches. Two tagged shapes mean
                    ' two updates.
                    For Each shape In PowerPointSlide.Shapes
                        If shape.AlternativeText.Equals("CorrectAnswerIndicator") Then
                            CorrectAnswerIndicatorObject = GetCorrectAnswerIndicatorObject()
                            CorrectAnswerIndicatorObject.UpdateCorrectAnswerIndicatorLayout(PowerPointSlide, True)
                            ReleaseObject(CorrectAnswerIndicatorObject)
                        End If
                    Next
                    ' After the loop, the loop variable holds the last shape enumerated, so only
                    ' that one reference is released here.
                    ReleaseObject(shape)
                Catch CorrectAnswerEx As Exception
                End Try

                Try
                    If Not PowerPointSlide.Shapes("CountDownClock") Is Nothing Then
                        CountDownIndicatorObject = GetCountDownClockIndicatorObject()
                        CountDownIndicatorObject.InsertCountDownIndicator(PowerPointSlide)
                        ReleaseObject(CountDownIndicatorObject)
                    End If
                Catch CdEx As Exception
                End Try

                Try
                    If Not PowerPointSlide.Shapes("ResponseCounter") Is Nothing Then

                        ' Unlike the other helpers, this one comes from Common_Functions. The two
                        ' Boolean arguments are passed as False, True.
                        ResponseCounterObject = Common_Functions.GetResponseCounterObject()
                        ResponseCounterObject.InsertResponseCounter(PowerPointSlide, False, True)
                        ReleaseObject(ResponseCounterObject)
                    End If

                Catch responseCounterExcep As Exception
                End Try
            End If
        Catch ex As Exception
            ' Only failures outside the inner Try blocks reach this log, for example FindBySlideID
            ' failing on an unknown ID.
            Log.WriteMessage(" NewSettingsDialog.ApplyInsertObjectUsingColor - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, _
                             TalronoEnum.LogType.Errors.ToString(), _
              TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ' Runs on every path, including early exits on a non-matching slide, so each call
            ' gives up its slide reference.
            ReleaseObject(PowerPointSlide)
            Log.WriteMessage(" NewSettingsDialog.ApplyInsertObjectUsingColor -  End ", TalronoEnum.LogType.Information.ToString(), _
                             TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Re-lays out the correct-answer indicator on question slides only, repeating the middle step
    ''' of ApplyInsertObjectUsingColor without the other elements.
    ''' </summary>
    Private Sub ApplyCorrectAnswerIndicator(ByVal SlideIDInteger As Integer)
        Dim PowerPointSlide As PowerPoint.Slide = Nothing
        Try
            Log.WriteMessage(" NewSettingsDialog.ApplyCorrectAnswerIndicator -  Start ", TalronoEnum.LogType.Information.ToString(), _
                             TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Depends on _powerpointApplicationObject having been set by an earlier call. If it is
            ' Nothing, the exception is logged below.
            PowerPointSlide = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(SlideIDInteger)
            If PowerPointSlide.Tags("SlideName").Equals("Q&A_QSlide") Then
                Try
                    Dim shape As PowerPoint.Shape
                    ' As in ApplyInsertObjectUsingColor, the layout update runs once for each
                    ' shape tagged CorrectAnswerIndicator. Errors inside the loop are swallowed
                    ' and not logged.
                    For Each shape In PowerPointSlide.Shapes
                        If shape.AlternativeText.Equals("CorrectAnswerIndicator") Then
                            CorrectAnswerIndicatorObject = GetCorrectAnswerIndicatorObject()
                            CorrectAnswerIndicatorObject.UpdateCorrectAnswerIndicatorLayout(PowerPointSlide, True)
                            ReleaseObject(CorrectAnswerIndicatorObject)
                        End If
                    Next
                    ReleaseObject(shape)
                Catch ex As Exception

                End Try
            End If

        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.ApplyCorrectAnswerIndicator - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, _
                             TalronoEnum.LogType.Errors.ToString(), _
              TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ReleaseObject(PowerPointSlide)
            Log.WriteMessage(" NewSettingsDialog.ApplyCorrectAnswerIndicator -  End ", TalronoEnum.LogType.Information.ToString(), _
                             TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Records where the countdown clock sits and its current seconds value, then has the countdown
    ''' helper rebuild the clock on the slide.
    ''' </summary>
    Private Sub ApplyCountDownStyle(ByVal SlideIDInteger As Integer)
        Dim PowerPointSlide As PowerPoint.Slide = Nothing
        Try
            Log.WriteMessage(" NewSettingsDialog.ApplyCountDownStyle -  Start ", TalronoEnum.LogType.Information.ToString(), _
                             TalronoEnum.Target.Text.ToString(), eventLogging)
            PowerPointSlide = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(SlideIDInteger)
            ' OrElse stops after the first match, so the second tag read happens only for
            ' non-question slides.
            If PowerPointSlide.Tags("SlideName").Equals("Q&A_QSlide") OrElse PowerPointSlide.Tags("SlideName").Equals("TextingSlide") Then
                Try

                    If Not PowerPointSlide.Shapes("CountDownClock") Is Nothing Then

                        CountDownIndicatorObject = GetCountDownClockIndicatorObject()
                        ' CInt rounds the Single position to the nearest integer, with halves
                        ' going to the even number. For example, Top 120.6 becomes 121 and 2.5
                        ' becomes 2.
                        _Clock_Top = CInt(PowerPointSlide.Shapes("CountDownClock").Top)
                        _Clock_Left = CInt(PowerPointSlide.Shapes("CountDownClock").Left)

                        _Clock_Height = CInt(PowerPointSlide.Shapes("CountDownClock").Height)
                        _Clock_Width = CInt(PowerPointSlide.Shapes("CountDownClock").Width)
                        ' Convert.ToInt32 throws on a tag value that is not a whole number. The
                        ' bare Catch then skips setting isClockExist and the reinsert, but any
                        ' geometry fields already assigned keep their new values.
                        _CountDown_Value = Convert.ToInt32(PowerPointSlide.Tags("CountDownValue").ToString())

                        ' The flag is set only after every read above has succeeded, just before
                        ' the clock is reinserted.
                        isClockExist = True
                        CountDownIndicatorObject.InsertCountDownIndicator(PowerPointSlide)
                        ReleaseObject(CountDownIndicatorObject)

                    End If
                Catch

                End Try
            End If
        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.ApplyCountDownStyle - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, _
                             TalronoEnum.LogType.Errors.ToString(), _
              TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ReleaseObject(PowerPointSlide)
            Log.WriteMessage(" NewSettingsDialog.ApplyCountDownStyle -  End ", TalronoEnum.LogType.Information.ToString(), _
                             TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub


    ''' <summary>
    ''' Writes a new number of seconds into the countdown clock's text, the countdown value field
    ''' and the slide's CountDownValue tag, in that order.
    ''' </summary>
    Private Sub ApplyCountDownSeconds(ByVal SlideIDInteger As Integer, ByVal CountDownSecondsString As String)
        Dim PowerPointSlide As PowerPoint.Slide = Nothing
        Try
            Log.WriteMessage(" NewSettingsDialog.ApplyCountDownSeconds -  Start ", TalronoEnum.LogType.Information.ToString(), _
                             TalronoEnum.Target.Text.ToString(), eventLogging)
            PowerPointSlide = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(SlideIDInteger)
            If PowerPointSlide.Tags("SlideName").Equals("Q&A_QSlide") OrElse PowerPointSlide.Tags("SlideName").Equals("TextingSlide") Then
                Try
                    If Not PowerPointSlide.Shapes("CountDownClock") Is Nothing Then
                        ' GroupItems is 1-based, so this is the second member of the clock group,
                        ' which holds the displayed seconds.
                        PowerPointSlide.Shapes("CountDownClock").GroupItems(2).TextFrame.TextRange.Text = CountDownSecondsString
                        ' CInt on the string throws for non-numeric input. In that case the clock
                        ' text has already changed, but the field and the tag keep their old
                        ' values. For example, "30" updates all three, while "abc" changes only
                        ' the text.
                        _CountDown_Value = CInt(CountDownSecondsString)
                        ' Tags.Add replaces any existing CountDownValue, so ApplyCountDownStyle
                        ' later reads this number back.
                        PowerPointSlide.Tags.Add("CountDownValue", CountDownSecondsString.ToString())
                    End If
                Catch

                End Try
            End If
        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.ApplyCountDownSeconds - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, _
                             TalronoEnum.LogType.Errors.ToString(), _
              TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ReleaseObject(PowerPointSlide)
            Log.WriteMessage(" NewSettingsDialog.ApplyCountDownSeconds -  End ", TalronoEnum.LogType.Information.ToString(), _
                             TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the bullet style of the answer list on question and team-assignment slides, then passes
    ''' the same format string on to UpdateAnswerImages.
    ''' </summary>
    Private Sub ApplyAnswerBulletFormat(ByVal SlideIDInteger As Integer, ByVal DefaultAnswerBulletFormatString As String)
        Dim PowerPointSlide As PowerPoint.Slide = Nothing
        Dim _presentationPath As String = String.Empty
        ' Despite its name, this local simply carries the bullet-format string into
        ' UpdateAnswerImages.
        _presentationPath = DefaultAnswerBulletFormatString
        Try
            Log.WriteMessage(" NewSettingsDialog.ApplyAnswerBulletFormat -  Start ", TalronoEnum.LogType.Information.ToString(), _
                             TalronoEnum.Target.Text.ToString(), eventLogging)
            PowerPointSlide = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(SlideIDInteger)
            If PowerPointSlide.Tags("SlideName").Equals("Q&A_QSlide") OrElse PowerPointSlide.Tags("SlideName").Equals("TeamAssignment_Slide") Then
                ' Both slide types keep their answers in a shape named Q&A_answers. The style
                ' number comes from ChartHelper.AnswerBulletFormat converted with CInt.
                PowerPointSlide.Shapes("Q&A_answers").TextFrame.TextRange.ParagraphFormat.Bullet.Style = _
                    CInt(ChartHelper.AnswerBulletFormat(DefaultAnswerBulletFormatString))
                ' The slide's own SlideID is passed, which equals SlideIDInteger since the slide
                ' was found by that ID.
                UpdateAnswerImages(PowerPointSlide.SlideID, _presentationPath)

            End If
        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.ApplyAnswerBulletFormat - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, _
                             TalronoEnum.LogType.Errors.ToString(), _
              TalronoEnum.Target.Text.ToString(), eventLogging)

        Finally
            ReleaseObject(PowerPointSlide)
            Log.WriteMessage(" NewSettingsDialog.ApplyAnswerBulletFormat -  End ", TalronoEnum.LogType.Information.ToString(), _
                             TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Recolours the response chart on five kinds of slide through ChartHelper, falling back to
    ''' ChangeBarsColors if anything throws.
    ''' </summary>
    Private Sub ApplyChartColors(ByVal SlideIDInteger As Integer)
        Dim PowerPointSlide As PowerPoint.Slide = Nothing
        Dim ChartObject As PowerPoint.Chart = Nothing
        Dim ChartShape As PowerPoint.Shape = Nothing
        Dim answerCount As Integer
        Try
            Log.WriteMessage(" NewSettingsDialog.ApplyChartColors -  Start ", TalronoEnum.LogType.Information.ToString(), _
                             TalronoEnum.Target.Text.ToString(), eventLogging)
            PowerPointSlide = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(SlideIDInteger)
            If PowerPointSlide.Tags("SlideName").Equals("Q&A_QSlide") OrElse PowerPointSlide.Tags("SlideName").Equals("TeamAssignment_Slide") OrElse _
                PowerPointSlide.Tags("SlideName").Equals("ComparingResponsesSlide") OrElse PowerPointSlide.Tags("SlideName").Equals("DataSlicingSlide") OrElse _
                PowerPointSlide.Tags("SlideName").Equals("FocusSlide") Then

                ' Data-slicing and comparing-responses slides each have their own chart shape
                ' name; the other three slide types share Q&A_Charts.
                If PowerPointSlide.Tags("SlideName").Equals("DataSlicingSlide") Then
                    ChartShape = PowerPointSlide.Shapes("DataFilteringChart")
                ElseIf PowerPointSlide.Tags("SlideName").Equals("ComparingResponsesSlide") Then
                    ChartShape = PowerPointSlide.Shapes("ComparingResponsesChart")
                Else
                    ChartShape = PowerPointSlide.Shapes("Q&A_Charts")
                End If

                ChartObject = ChartShape.Chart
                If PowerPointSlide.Tags("SlideName").Equals("DataSlicingSlide") Then
                    answerCount = PowerPointSlide.Shapes("DataFilteringTextBox").TextFrame.TextRange.Paragraphs(-1, -1).Count
                ElseIf PowerPointSlide.Tags("SlideName").Equals("ComparingResponsesSlide") Then
                    answerCount = PowerPointSlide.Shapes("ComparingResponsesAnswerText").TextFrame.TextRange.Paragraphs(-1, -1).Count
                Else
                    answerCount = PowerPointSlide.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(-1, -1).Count
                End If

                ' Passes the slide's SlideID tag value (a string, not the numeric SlideID)
                ' together with the chart's current type, so the colouring works with the existing
                ' chart type. Refresh then redraws the chart.
                ChartHelper.ChangeChartColors(PowerPointSlide.Tags("SlideID"), ChartObject, ChartObject.ChartType)
                ChartObject.Refresh()
            End If
        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.ApplyChartColors - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, _
                             TalronoEnum.LogType.Errors.ToString(), _
              TalronoEnum.Target.Text.ToString(), eventLogging)
            ' The fallback runs inside Catch, so it is reached even when FindBySlideID failed and
            ' PowerPointSlide is still Nothing.
            ChangeBarsColors(PowerPointSlide)
        Finally
            ReleaseObject(PowerPointSlide)
            ' All three COM references taken above are released whether or not the recolouring
            ' succeeded.
            ReleaseObject(ChartObject)
            ReleaseObject(ChartShape)
            Log.WriteMessage(" NewSettingsDialog.ApplyChartColors -  End ", TalronoEnum.LogType.Information.ToString(), _
                             TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the caption of the answer-now indicator on a question slide with the given text.
    ''' </summary>
    Private Sub ApplyAnswerNowText(ByVal SlideIDInteger As Integer, ByVal AnswerNowTextString As String)
        Dim PowerPointSlide As PowerPoint.Slide = Nothing
        Try
            Log.WriteMessage(" NewSettingsDialog.ApplyAnswerNowText -  Start ", TalronoEnum.LogType.Information.ToString(), _
                             TalronoEnum.Target.Text.ToString(), eventLogging)
            PowerPointSlide = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(SlideIDInteger)
            If PowerPointSlide.Tags("SlideName").Equals("Q&A_QSlide") Then
                ' There is no inner Try here, so a missing indicator shape is logged as an error
                ' rather than silently skipped.
                If Not PowerPointSlide.Shapes("AnswerNowIndicator") Is Nothing Then
                    ' The text goes into the second member of the indicator group, the same
                    ' position ApplyCountDownSeconds writes to on the clock group.
                    PowerPointSlide.Shapes("AnswerNowIndicator").GroupItems(2).TextFrame.TextRange.Text = AnswerNowTextString
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.ApplyAnswerNowText - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, _
                             TalronoEnum.LogType.Errors.ToString(), _
              TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ReleaseObject(PowerPointSlide)
            Log.WriteMessage(" NewSettingsDialog.ApplyAnswerNowText -  End ", TalronoEnum.LogType.Information.ToString(), _
                             TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the answer-now indicator on a question slide through the helper object. Unlike in
    ''' ApplyInsertObjectUsingColor, failures here are logged.
    ''' </summary>
    Private Sub ApplyAnswerNowStyle(ByVal SlideIDInteger As Integer)
        Dim PowerPointSlide As PowerPoint.Slide = Nothing
        Try
            Log.WriteMessage(" NewSettingsDialog.ApplyAnswerNowStyle -  Start ", TalronoEnum.LogType.Information.ToString(), _
                             TalronoEnum.Target.Text.ToString(), eventLogging)
            PowerPointSlide = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(SlideIDInteger)
            If PowerPointSlide.Tags("SlideName").Equals("Q&A_QSlide") Then
                If Not PowerPointSlide.Shapes("AnswerNowIndicator") Is Nothing Then
                    AnswerNowIndicatorObject = GetAnswerNowIndicatorObject()
                    AnswerNowIndicatorObject.InsertAnswerNowIndicator(PowerPointSlide)
                    ReleaseObject(AnswerNowIndicatorObject)
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.ApplyAnswerNowStyle - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, _
                             TalronoEnum.LogType.Errors.ToString(), _
              TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ReleaseObject(PowerPointSlide)
            Log.WriteMessage(" NewSettingsDialog.ApplyAnswerNowStyle -  End ", TalronoEnum.LogType.Information.ToString(), _
                             TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub



    ''' <summary>
    ''' Applies the grid fill colour and style through ChangeGridFillColor, but only to slides
    ''' tagged IsPolled = Yes.
    ''' </summary>
    Private Sub ApplyGridFillColor(ByVal SlideIDInteger As Integer, ByVal GridFillStyleString As String, ByVal GridFillColorString As String)
        Dim PowerPointSlide As PowerPoint.Slide = Nothing
        Dim GridFillColorCode As String
        Try
            Log.WriteMessage(" NewSettingsDialog.ApplyGridFillColor -  Start ", TalronoEnum.LogType.Information.ToString(), _
                             TalronoEnum.Target.Text.ToString(), eventLogging)
            PowerPointSlide = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(SlideIDInteger)
            ' The comparison is to the exact string Yes; any other value, including another
            ' casing, leaves the slide unchanged.
            If PowerPointSlide.Tags("IsPolled") = "Yes" Then
                GridFillColorCode = GridFillColorString
                ' Note the argument order: ChangeGridFillColor takes the colour before the style,
                ' the reverse of this method's parameters.
                ChangeGridFillColor(PowerPointSlide.SlideID, GridFillColorCode, GridFillStyleString)
                ' A 10 by 10 point textbox is added at 10,10 and deleted at once, so the slide
                ' ends with the same shapes it started with.
                Dim newShape As PowerPoint.Shape = PowerPointSlide.Shapes.AddTextbox(Microsoft.Office.Core.MsoTextOrientation.msoTextOrientationHorizontal, 10, 10, 10, 10)
                newShape.Delete()
                ReleaseObject(newShape)
            End If


        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.ApplyGridFillColor - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, _
                             TalronoEnum.LogType.Errors.ToString(), _
              TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ReleaseObject(PowerPointSlide)
            Log.WriteMessage(" NewSettingsDialog.ApplyGridFillColor -  End ", TalronoEnum.LogType.Information.ToString(), _
                             TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub


    ''' <summary>
    ''' Stores the grid and alternate colours in dialog fields, then reinserts the response grid on
    ''' any slide that has a ResponseTable shape.
    ''' </summary>
    Private Sub ApplyGridColor(ByVal SlideIDInteger As Integer, ByVal GridColor As String, ByVal GridAlternateColor As String)
        Dim PowerPointSlide As PowerPoint.Slide = Nothing
        Try
            Log.WriteMessage(" NewSettingsDialog.ApplyGridColor -  Start ", TalronoEnum.LogType.Information.ToString(), _
                             TalronoEnum.Target.Text.ToString(), eventLogging)

            PowerPointSlide = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(SlideIDInteger)
            ' No SlideName check is made here; having a ResponseTable shape is the only condition.
            ' A slide without it throws, and the error is logged.
            If Not PowerPointSlide.Shapes("ResponseTable") Is Nothing Then
                ' Both fields are assigned before the grid insert runs and keep these values after
                ' the method returns.
                GridColorRGB = GridColor
                GridAlternateColorRGB = GridAlternateColor
                ' The grid helper is called with an empty string and two zeros.
                Common_Functions.GetResponseGridObject().InsertResponseGrid(PowerPointSlide, "", 0, 0)
            End If

        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.ApplyGridColor - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, _
                             TalronoEnum.LogType.Errors.ToString(), _
              TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ReleaseObject(PowerPointSlide)
            Log.WriteMessage(" NewSettingsDialog.ApplyGridColor -  End ", TalronoEnum.LogType.Information.ToString(), _
                             TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub

End Class
