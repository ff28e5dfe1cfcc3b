' Builds a new polling question slide in the running PowerPoint instance and checks existing
' slides for the polled marker tag. CreateSlide drives a fixed sequence: get the application,
' insert the slide at the wrapper's position, clear data held for that slide ID, tag the slide,
' fill the title and body placeholders, draw the chart, run the auto-insert check, then pull the
' question box up if it overlaps the answer box. The protected fields carry state between these
' steps, so the order matters: tagging and shape filling both read IDs and the slide object that
' CreateSlideObject sets. Each step catches and logs its own exceptions, so a failure inside one
' step does not stop CreateSlide from running the later ones.
Imports Microsoft.Office.Interop
Public MustInherit Class SlideObject

#Region "Protected Members"

    ''' <summary>
    ''' Written to the slide as the "SlideName" tag by AddDefaultTags; nothing in this class assigns
    ''' it.
    ''' </summary>
    Protected _tagSlideName As String
    ''' <summary>
    ''' PowerPoint's SlideID, which stays fixed when the slide is moved, unlike its position.
    ''' </summary>
    Protected _tagSlideID As String

    ''' <summary>
    ''' Written as the "IsPolled" tag; the polled checks below look for "Yes", so a new slide starts
    ''' unpolled.
    ''' </summary>
    Protected _tagIsPolled As String = "No"
    Protected _tagSlideMasterID As String
    Protected _tagIsImagesAssociated As String = "No"
    Protected _tagAutoAlignment As String = "True"
    ''' <summary>
    ''' A string like the other tag fields, because tag values are stored as text.
    ''' </summary>
    Protected _tagFirstEdit As String = "0"


    Protected _PowerPointChartShapeObject As PowerPoint.Shape = Nothing

    ''' <summary>
    ''' Set by CreateSlideObject and released in CreateSlide's Finally, so it is only usable within
    ''' one CreateSlide call.
    ''' </summary>
    Protected _SlideObject As PowerPoint.Slide = Nothing


    ''' <summary>
    ''' Starts at True, so if reading the presentation count throws, for example before
    ''' SetPowerPointApplication has run, the exception is logged and True is still returned.
    ''' </summary>
    Public Function IsPresentationExist() As Boolean
        Dim IsFound As Boolean = True
        Try
            CommonVariableDeclaration.Log.WriteMessage(" Slide.IsPresentationExist - " + "End: ", _
                                                   TalronoEnum.LogType.Information.ToString(), _
                                                   TalronoEnum.Target.Text.ToString(), eventLogging)

            ' A count of zero means PowerPoint has no open presentation.
            If _PowerPointApplication.Presentations.Count = 0 Then
                IsFound = False
            Else
                IsFound = True
            End If

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" Slide.IsPresentationExist - " + "Exception: " + ex.Message + "         Details: " + ex.StackTrace, _
                                                   TalronoEnum.LogType.Errors.ToString(), _
                                                   TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        CommonVariableDeclaration.Log.WriteMessage(" Slide.IsPresentationExist - " + "End: ", _
                                                   TalronoEnum.LogType.Information.ToString(), _
                                                   TalronoEnum.Target.Text.ToString(), eventLogging)
        Return IsFound

    End Function

    ''' <summary>
    ''' Filled by SetPowerPointApplication; every method that reads it relies on that call having
    ''' run first.
    ''' </summary>
    Protected _PowerPointApplication As PowerPoint.Application
    Protected _questionText As String
    Protected _answerText As String
    Protected _questionShapName As String
    Protected _answerShapeName As String

    ''' <summary>
    ''' Used both to insert the slide and to fetch it back afterwards.
    ''' </summary>
    Protected _slidePosition As Integer
    ''' <summary>
    ''' Number of answer paragraphs, capped at Constants.MAX_OPTION_COUNT; it sizes the text layout
    ''' and is passed to chart drawing.
    ''' </summary>
    Protected _optionCounter As Integer

    ' Object of Charts class.
    Protected _chartsManagerObject As ChartsManager

    ' Object of PublicFunctions class.
    Protected _publicFunctionObject As PublicFunctions

#End Region

    ''' <summary>
    ''' This method checks the position of the new slide.
    ''' </summary>
    ''' <returns>new slide position.</returns>
    ''' <remarks></remarks>
    Protected Function GetSlidePosition() As Integer
        ' If the wrapper throws, the function variable is never assigned, so the caller receives
        ' 0.
        Try
            CommonVariableDeclaration.Log.WriteMessage(" Slide.GetSlidePosition - " + "Start: ", _
                                                   TalronoEnum.LogType.Information.ToString(), _
                                                   TalronoEnum.Target.Text.ToString(), eventLogging)

            GetSlidePosition = PowerPointWrapper.GetSlideIndex()
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" Slide.GetSlidePosition - " + "Exception: " + ex.Message + "         Details: " + ex.StackTrace, _
                                                   TalronoEnum.LogType.Errors.ToString(), _
                                                   TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        CommonVariableDeclaration.Log.WriteMessage(" Slide.GetSlidePosition - " + "End: ", _
                                                   TalronoEnum.LogType.Information.ToString(), _
                                                   TalronoEnum.Target.Text.ToString(), eventLogging)

    End Function


    ''' <summary>
    ''' This method adds default tags to the newly created slide.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overridable Sub AddDefaultTags()
        ' Must run after CreateSlideObject, which fills _SlideObject, _tagSlideID and
        ' _tagSlideMasterID. If one Add throws, the tags after it are not written.
        Try
            CommonVariableDeclaration.Log.WriteMessage(" Slide.AddDefaultTags - " + "Start: ", _
                                                   TalronoEnum.LogType.Information.ToString(), _
                                                   TalronoEnum.Target.Text.ToString(), eventLogging)

            With _SlideObject
                .Tags.Add("SlideMasterID", _tagSlideMasterID)
                .Tags.Add("SlideName", _tagSlideName)
                .Tags.Add("SlideID", _tagSlideID)
                .Tags.Add("IsPolled", _tagIsPolled)
                .Tags.Add("IsImagesAssociated", _tagIsImagesAssociated)
                .Tags.Add("AutoAlignment", _tagAutoAlignment)
                .Tags.Add("FirstEdit", _tagFirstEdit)
            End With
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" Slide.AddDefaultTags - " + "Exception: " + ex.Message + "         Details: " + ex.StackTrace, _
                                                   TalronoEnum.LogType.Errors.ToString(), _
                                                   TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        CommonVariableDeclaration.Log.WriteMessage(" Slide.AddDefaultTags - " + "End: ", _
                                                   TalronoEnum.LogType.Information.ToString(), _
                                                   TalronoEnum.Target.Text.ToString(), eventLogging)

    End Sub

    ''' <summary>
    ''' This method creates a slide object.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overridable Sub CreateSlideObject()
        Try
            CommonVariableDeclaration.Log.WriteMessage(" Slide.CreateSlideObject - " + "Start: ", _
                                                   TalronoEnum.LogType.Information.ToString(), _
                                                   TalronoEnum.Target.Text.ToString(), eventLogging)

            ' The wrapper's index decides where the new slide goes.
            _slidePosition = GetSlidePosition()


            ' A zero convertingSlideLayout means the default text layout; any other value is used
            ' once and then reset on the next branch, so later slides go back to the default.
            If convertingSlideLayout = 0 Then
                _PowerPointApplication.ActivePresentation.Slides.Add(_slidePosition, PowerPoint.PpSlideLayout.ppLayoutText)
            Else
                _PowerPointApplication.ActivePresentation.Slides.Add(_slidePosition, convertingSlideLayout)
                ' Reset layout variable
                convertingSlideLayout = 0
            End If

            ' Slides.Add's return value is not kept, so the new slide is fetched again by the same
            ' position.
            _SlideObject = _PowerPointApplication.ActivePresentation.Slides(_slidePosition)
            _tagSlideID = _SlideObject.SlideID.ToString()

            ' Joins the presentation's custom "PresentationID" property and the slide ID; for
            ' example "P7" and slide 256 give "P7:256". If the property is missing, the exception
            ' is logged and the master ID keeps its earlier value.
            _tagSlideMasterID = _PowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").Value.ToString() + ":" + _tagSlideID
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" Slide.CreateSlideObject - " + "Exception: " + ex.Message + "         Details: " + ex.StackTrace, _
                                                   TalronoEnum.LogType.Errors.ToString(), _
                                                   TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" Slide.CreateSlideObject - " + "End: ", _
                                                   TalronoEnum.LogType.Information.ToString(), _
                                                   TalronoEnum.Target.Text.ToString(), eventLogging)

    End Sub

    ''' <summary>
    ''' This method populates the various shapes of a slide.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overridable Sub PopulateShapes()
        Dim index As Integer
        Try
            CommonVariableDeclaration.Log.WriteMessage(" Slide.PopulateShapes - " + "Start: ", _
                                                   TalronoEnum.LogType.Information.ToString(), _
                                                   TalronoEnum.Target.Text.ToString(), eventLogging)

            index = 0


            ' The field is refreshed here, and again in CreateSlide after the chart is drawn.
            _publicFunctionObject = GetPublicFunctionObject()

            CheckForChartSetting(_tagSlideID)
            DefaultAnswerBulletFormat = AnswerBulletFormat(DefaultAnswerBulletFormat)

            ' Shapes are late bound as Object, so Name and TextFrame are resolved at run time.
            ' Matching uses Contains on PowerPoint's default placeholder names, so this only finds
            ' placeholders that have not already been renamed.
            For Each tempVariavle As Object In _SlideObject.Shapes
                If tempVariavle.Name.Contains("Title") Then
                    ' The renamed title becomes the question shape, the name
                    ' AlignQuestionAndAnswerShape later looks up.
                    tempVariavle.Name = _questionShapName
                    tempVariavle.TextFrame.TextRange.Text = _questionText

                ElseIf tempVariavle.Name.Contains("Content Placeholder") OrElse tempVariavle.Name.Contains("Text Placeholder") Then
                    tempVariavle.Name = _answerShapeName
                    tempVariavle.TextFrame.TextRange.Text = _answerText
                    ' Each answer line is one paragraph; answer text "Red", "Blue", "Green" on
                    ' three lines gives 3 options before the cap is applied.
                    _optionCounter = tempVariavle.TextFrame.TextRange.Paragraphs.Count
                    If _optionCounter > Constants.MAX_OPTION_COUNT Then
                        _optionCounter = Constants.MAX_OPTION_COUNT
                    End If
                    ' "Horizontal", "Vertical", "Pie" and "Doughnut" are compared
                    ' case-sensitively, while the two stack types are compared ignoring case.
                    ' "Vertical Stack" reuses the vertical formatting, and any other string falls
                    ' through to the generic formatting with the option count.
                    If DefaultChartTypeString = "Horizontal" Then
                        SetHorizontalTextShapeDefaultProperties(tempVariavle, _optionCounter)
                    ElseIf DefaultChartTypeString = "Vertical" Then
                        SetVerticalTextShapeDefaultProperties(tempVariavle)
                    ElseIf DefaultChartTypeString = "Pie" OrElse _
                        DefaultChartTypeString = "Doughnut" Then
                        SetPieTextShapeDefaultProperties(tempVariavle)
                    ElseIf DefaultChartTypeString.Equals("Horizontal Stack", StringComparison.InvariantCultureIgnoreCase) Then
                        SetHorizontalStackTextShapeDefaultProperties(tempVariavle, _optionCounter)
                    ElseIf DefaultChartTypeString.Equals("Vertical Stack", StringComparison.InvariantCultureIgnoreCase) Then
                        SetVerticalTextShapeDefaultProperties(tempVariavle)
                    Else
                        SetTextShapeDefaultProperties(tempVariavle, _optionCounter)
                    End If


                End If
                index = index + 1
            Next

            ' Runs once after the loop, recording the new slide ID together with the active
            ' presentation's ID.
            CreateDataTableObject.SaveSlideIDQuestionID(_tagSlideID, _PowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").value)

        Catch ex As Exception

            CommonVariableDeclaration.Log.WriteMessage(" Slide.PopulateShapes - " + "Exception: " + ex.Message + "         Details: " + ex.StackTrace, _
                                                   TalronoEnum.LogType.Errors.ToString(), _
                                                   TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" Slide.PopulateShapes - " + "End: ", _
                                                   TalronoEnum.LogType.Information.ToString(), _
                                                   TalronoEnum.Target.Text.ToString(), eventLogging)

    End Sub

    ''' <summary>
    ''' This method sets the current PowerPoint application object.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub SetPowerPointApplication()
        Try
            CommonVariableDeclaration.Log.WriteMessage(" Slide.SetPowerPointApplication - " + "Start: ", _
                                                   TalronoEnum.LogType.Information.ToString(), _
                                                   TalronoEnum.Target.Text.ToString(), eventLogging)

            ' Must run before any method that touches _PowerPointApplication; if it fails, the
            ' field keeps its previous value.
            _PowerPointApplication = PowerPointWrapper.GetPowerPointApplicationObject()
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" Slide.SetPowerPointApplication - " + "Exception: " + ex.Message + "         Details: " + ex.StackTrace, _
                                                   TalronoEnum.LogType.Errors.ToString(), _
                                                   TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        CommonVariableDeclaration.Log.WriteMessage(" Slide.SetPowerPointApplication - " + "End: ", _
                                                   TalronoEnum.LogType.Information.ToString(), _
                                                   TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ' -----------------------------------------------------------------------------------------
    ' Public Methods
    ' -----------------------------------------------------------------------------------------

    ''' <summary>
    ''' This function creates a new slide.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Sub CreateSlide()
        ' The progress object is created up front so the Finally block can always end the wait
        ' message, whether or not it was shown.
        Dim objProgress As New Progress
        Dim preSlideObj As PowerPoint.Slide = Nothing
        Try
            CommonVariableDeclaration.Log.WriteMessage(" Slide.CreateSlide - " + "Start: ", _
                                                   TalronoEnum.LogType.Information.ToString(), _
                                                   TalronoEnum.Target.Text.ToString(), eventLogging)

            SetPowerPointApplication()

            ' Assigns _tagSlideID, so it has to come before the ClearSlideData call below, which
            ' uses that ID.
            CreateSlideObject()


            ClearSlideData(_tagSlideID, PowerPointWrapper.GetActivePresentationID())

            ' Publishes the new slide as the shared current slide before tagging and filling it.
            PowerPointCurrentSlideObject = _SlideObject

            _SlideObject.Select()

            ' Tagging comes before PopulateShapes, so the slide carries its IDs and polled flag
            ' before any shape text is set.
            AddDefaultTags()

            PopulateShapes()

            ' The check is case-sensitive on lowercase "bars"; chart types containing it skip the
            ' wait message.
            If Not DefaultChartTypeString.Contains("bars") Then
                objProgress.ShowWaitMessage1()
            End If

            _chartsManagerObject = GetChartsManagerObject()

            ' Uses the chart type and the option count that PopulateShapes just computed, so it
            ' has to run after that step.
            _chartsManagerObject.DrawChartObject(_SlideObject, DefaultChartTypeString, _optionCounter, True, Nothing)

            _publicFunctionObject = GetPublicFunctionObject()

            _publicFunctionObject.CheckForAutoInsertObjects(_SlideObject)

            ' Runs last, so the overlap check sees the shapes as they are after the chart and any
            ' auto-inserted objects have been added.
            AlignQuestionAndAnswerShape(_SlideObject)
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" Slide.CreateSlide - " + "Exception: " + ex.Message + "         Details: " + ex.StackTrace, _
                                                   TalronoEnum.LogType.Errors.ToString(), _
                                                   TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ' Runs on success and on failure, closing the wait message and releasing the COM
            ' references this call held.
            objProgress.EndWaitMessage1()
            ReleaseObject(_PowerPointChartShapeObject)
            ReleaseObject(_SlideObject)
            ReleaseObject(preSlideObj)
        End Try

        CommonVariableDeclaration.Log.WriteMessage(" Slide.CreateSlide - " + "End: ", _
                                                   TalronoEnum.LogType.Information.ToString(), _
                                                   TalronoEnum.Target.Text.ToString(), eventLogging)


    End Sub

    ''' <summary>
    ''' Added to Align question and answer textbox properly 
    ''' </summary>
    ''' <param name="slideObj"></param>
    ''' <remarks></remarks>
    Private Sub AlignQuestionAndAnswerShape(ByRef slideObj As PowerPoint.Slide)
        ' The literal names must match the names PopulateShapes gave the question and answer
        ' shapes; if either shape is missing, the lookup throws and the exception is logged.
        Try
            CommonVariableDeclaration.Log.WriteMessage(" Slide.AlignQuestionAndAnswerShape - " + "Start: ", _
                                                  TalronoEnum.LogType.Information.ToString(), _
                                                  TalronoEnum.Target.Text.ToString(), eventLogging)
            Dim questiontextboxobj As PowerPoint.Shape = slideObj.Shapes("Q&A_questions")
            Dim answertextboxobj As PowerPoint.Shape = slideObj.Shapes("Q&A_answers")

            ' Compares the question box's bottom edge with the answer box's top: a question at top
            ' 120 with height 100 ends at 220, which passes an answer top of 180, so the question
            ' is moved up to 20 points. Its height is left unchanged.
            If questiontextboxobj.Height + questiontextboxobj.Top > answertextboxobj.Top Then
                questiontextboxobj.Top = 20.0F
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" Slide.AlignQuestionAndAnswerShape - " + "Exception: " + ex.Message + "         Details: " + ex.StackTrace, _
                                                  TalronoEnum.LogType.Errors.ToString(), _
                                                  TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        CommonVariableDeclaration.Log.WriteMessage(" Slide.AlignQuestionAndAnswerShape - " + "End: ", _
                                                   TalronoEnum.LogType.Information.ToString(), _
                                                   TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub


    ''' <summary>
    ''' Walks the active presentation's slides and stops at the first one whose "IsPolled" tag is
    ''' "Yes". An empty presentation, or one with no such slide, gives False.
    ''' </summary>
    Public Function isClearResponseRequired() As Boolean
        Dim slideObj As PowerPoint.Slide = Nothing
        Dim slideFound As Boolean = False
        Try
            CommonVariableDeclaration.Log.WriteMessage(" Slide.isClearResponseRequired - " + "Start: ", _
                                                      TalronoEnum.LogType.Information.ToString(), _
                                                      TalronoEnum.Target.Text.ToString(), eventLogging)

            Dim pptApplication As PowerPoint.Application = PowerPointWrapper.GetPowerPointApplicationObject()

            For Each slideObj In pptApplication.ActivePresentation.Slides
                slideFound = IsEzVotePolledSlide(slideObj)

                If slideFound Then
                    Exit For
                End If
            Next

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" isClearResponseRequired - " + "Exception: " + ex.Message, _
                                               TalronoEnum.LogType.Errors.ToString(), _
                                               TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ' After a full loop the variable still points at the last slide visited, so that
            ' reference is released here.
            ReleaseObject(slideObj)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" Slide.isClearResponseRequired - " + "End: ", _
                                                       TalronoEnum.LogType.Information.ToString(), _
                                                       TalronoEnum.Target.Text.ToString(), eventLogging)
        Return slideFound
    End Function

    ''' <summary>
    ''' Checks whether the slide is an EzVote polled slide.
    ''' </summary>
    ''' <param name="slideObject"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsEzVotePolledSlide(ByRef slideObject As PowerPoint.Slide) As Boolean
        ' Matches "Yes" exactly, including case; any exception, such as a null slide, is logged
        ' and gives False.
        Dim isEzVotePolledSlideFound As Boolean = False
        Try
            CommonVariableDeclaration.Log.WriteMessage(" Slide.IsEzVotePolledSlide - " + "Start: ", _
                                                       TalronoEnum.LogType.Information.ToString(), _
                                                       TalronoEnum.Target.Text.ToString(), eventLogging)

            If slideObject.Tags.Item("IsPolled").Equals("Yes") Then
                isEzVotePolledSlideFound = True
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" Slide.IsEzVotePolledSlide - " + "Exception: " + ex.Message + "         Details: " + ex.StackTrace, _
                                                       TalronoEnum.LogType.Errors.ToString(), _
                                                       TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" Slide.IsEzVotePolledSlide - " + "End: ", _
                                                       TalronoEnum.LogType.Information.ToString(), _
                                                       TalronoEnum.Target.Text.ToString(), eventLogging)
        Return isEzVotePolledSlideFound
    End Function

    ''' <summary>
    ''' A shared form of the polled check that matches "Yes" in any case, so "yes" counts here but
    ''' not in IsEzVotePolledSlide.
    ''' </summary>
    Public Shared Function IsPolledSlide(ByRef ppSlide As PowerPoint.Slide) As Boolean
        Try
            CommonVariableDeclaration.Log.WriteMessage(" Slide.IsPolledSlide - " + "Start: ", _
                                                      TalronoEnum.LogType.Information.ToString(), _
                                                      TalronoEnum.Target.Text.ToString(), eventLogging)
            If ppSlide.Tags.Item("IsPolled").Equals("Yes", StringComparison.CurrentCultureIgnoreCase) Then
                Return True
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" Slide.IsPolledSlide - " + "Exception: " + ex.Message + "         Details: " + ex.StackTrace, _
                                                   TalronoEnum.LogType.Errors.ToString(), _
                                                   TalronoEnum.Target.Text.ToString(), eventLogging)
            Return False
        Finally
            ' The Finally block logs the end on every path, including the early True and False
            ' returns.
            CommonVariableDeclaration.Log.WriteMessage(" Slide.IsPolledSlide - " + "End: ", _
                                                      TalronoEnum.LogType.Information.ToString(), _
                                                      TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Return False
    End Function
End Class
