''' <summary>
''' A sign-in slide: each keypad enters a numeric code (polled as a sequence, ResponseManager
''' SendOpenPollingMessageToBase) and the Sign-In report lists them. It has a question and an
''' instruction box and no chart.
''' </summary>
Public Class SignInSlide
    Inherits SlideObject

    ''' <summary>
    ''' Only fields are set here; nothing touches PowerPoint until CreateSlide runs. The tag values
    ''' are kept as strings. The shape names and texts set here are what PopulateShapes writes onto
    ''' the slide's placeholders.
    ''' </summary>
    Public Sub New()
        Try
            Log.WriteMessage(" SignInSlide.Constructor - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            _tagAutoAlignment = "True"
            _tagSlideName = "SignInSlide"
            _tagIsPolled = "No"
            _tagIsImagesAssociated = "No"
            _tagFirstEdit = "0"

            _questionShapName = "Q&A_questions"
            _questionText = "Please sign in"
            _answerShapeName = "Q&A_answers"
            _answerText = "Enter your ID on your keypad and press Send"
        Catch ex As Exception
            ' A failure is only logged, so the object is still returned, possibly with some fields
            ' left unset.
            Log.WriteMessage(" SignInSlide.Constructor - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" SignInSlide.Constructor - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    Protected Overrides Sub PopulateShapes()
        Try
            Log.WriteMessage(" SignInSlide.PopulateShapes - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Placeholders are matched by part of their layout names. One whose name holds "Title"
            ' gets the question, a content or text placeholder gets the instruction, and any other
            ' shape is left as it is. The renaming lets later code find the boxes by the names
            ' Q&A_questions and Q&A_answers.
            For Each tempShape As PowerPoint.Shape In _SlideObject.Shapes
                If tempShape.Name.Contains("Title") Then
                    tempShape.Name = _questionShapName
                    tempShape.TextFrame.TextRange.Text = _questionText
                ElseIf tempShape.Name.Contains("Content Placeholder") OrElse tempShape.Name.Contains("Text Placeholder") Then
                    tempShape.Name = _answerShapeName
                    tempShape.TextFrame.TextRange.Text = _answerText
                End If
            Next
            ' Links the slide ID to the presentation's PresentationID document property. If that
            ' property is missing, the exception is logged after the texts have already been
            ' written.
            CreateDataTableObject.SaveSlideIDQuestionID(_tagSlideID, _PowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").value)
        Catch ex As Exception
            Log.WriteMessage(" SignInSlide.PopulateShapes - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" SignInSlide.PopulateShapes - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    Public Overrides Sub CreateSlide()
        Try
            Log.WriteMessage(" SignInSlide.CreateSlide - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' The order matters. The application must be set before the slide object is made, and
            ' tags and shapes can only be written once _SlideObject exists. PopulateShapes comes
            ' last because it reads _tagSlideID.
            SetPowerPointApplication()
            CreateSlideObject()
            PowerPointCurrentSlideObject = _SlideObject
            _SlideObject.Select()
            AddDefaultTags()
            PopulateShapes()
        Catch ex As Exception
            Log.WriteMessage(" SignInSlide.CreateSlide - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" SignInSlide.CreateSlide - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

End Class
