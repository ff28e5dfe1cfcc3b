' Builds a PowerPoint ranking question slide on top of SlideObject and later reorders it from poll
' results. The constructor fills the inherited name and text fields plus the ranking default.
' CreateSlide then makes the slide, tags it and fills its first two shapes from those fields; the
' properties let callers change the answer text, polling mode, option count and re-ordering choice
' before that runs. After polling, ArrangeRankingList rewrites the answer list in order of the
' weights held in the shared lstRankWeight list. It also marks the question as final and carries
' out any slide-show move queued in the shared ShowSlide value.
Imports Microsoft.Office.Interop
Imports System.Linq
Public Class RankingSlide
    Inherits SlideObject
    Private _reOrderingOption As String = String.Empty
    Private _progressObject As Progress
    ''' <summary>
    ''' Stays Nothing until the PollingMode property is set, so it must be assigned before
    ''' CreateSlide for the PollingType tag to carry a value.
    ''' </summary>
    Private _pollingMode As String

    Public Sub New()
        Try
            CommonVariableDeclaration.Log.WriteMessage(" RankingSlide.Constructor - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            ' These values only prime the inherited fields, and nothing touches PowerPoint until
            ' CreateSlide. A failure is logged and the object is still built, keeping whatever
            ' defaults were set before the error.
            _tagAutoAlignment = "True"
            _tagSlideName = "RankingSlide"          'Tag Slide Name
            _tagIsPolled = "No"                         'Tag IsPolled
            _tagIsImagesAssociated = "No"               'Tag IsImagesAssociated
            _tagFirstEdit = "0"
            _questionShapName = "Q&A_questions"         'Shape name for the Question Shape
            _questionText = "Ranking Slide Question"            'Static text for the Question shape
            _answerShapeName = "Q&A_answers"            'Shape name for the answer shape
            _answerText = "Option 1"            'Default text for the Answer shape
            _reOrderingOption = "Rank Best to Worst"

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" RankingSlide.Constructor - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" RankingSlide.Constructor - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub
    ' This function adds the default list of tags to the slide object when it is created
    'This adds a tag to indicate the option count.
    'This adds a tag to indicate the polling type of the slide.
    'This adds a tag to the slide to indicate if the ranking slide options should be re-ordered based on the responses received. This tag would be also used to indicate the user preference for the re-ordering Option when the user selects a new re-ordering option from the context menu.
    Protected Overrides Sub AddDefaultTags()
        Try
            CommonVariableDeclaration.Log.WriteMessage(" RankingSlide.AddDefaultTags - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            MyBase.AddDefaultTags()
            ' Base tags go first and the three added here follow. CountOption takes _optionCounter
            ' as it stands at this moment, and CreateSlide calls this before PopulateShapes
            ' recounts the answer paragraphs.
            _SlideObject.Tags.Add("CountOption", _optionCounter)
            _SlideObject.Tags.Add("PollingType", _pollingMode)
            _SlideObject.Tags.Add("ReOrderingOption", _reOrderingOption)
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" RankingSlide.AddDefaultTags - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" RankingSlide.AddDefaultTags - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub


    ' This function handles the creation and addition of slide.
    'This function adds the default tags to the slide.
    'The PopulateShapes function is called to fill the question and answer shapes.
    Public Overrides Sub CreateSlide()
        Try
            CommonVariableDeclaration.Log.WriteMessage(" RankingSlide.CreateSlide - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            ' Order matters here. The application and slide object must exist before stored data
            ' for _tagSlideID is cleared, before the slide becomes the shared current slide and is
            ' selected, and before tags and shapes are written to it.
            SetPowerPointApplication()
            CreateSlideObject()
            Common_Functions.ClearSlideData(_tagSlideID, PowerPointWrapper.GetActivePresentationID)
            CommonVariableDeclaration.PowerPointCurrentSlideObject = _SlideObject

            _SlideObject.Select()

            AddDefaultTags()

            PopulateShapes()
            ' The auto-insert check runs last, so it sees the slide with its tags and filled
            ' shapes.
            _publicFunctionObject = Common_Functions.GetPublicFunctionObject
            _publicFunctionObject.CheckForAutoInsertObjects(_SlideObject)
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" RankingSlide.CreateSlide - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            ' AddDefaultTags and PopulateShapes only log their failures, but a failure here
            ' reaches the caller, and the End log line is then skipped.
            Throw ex
        Finally
            ' Runs on success and failure, handing both COM references to ReleaseObject, so
            ' _SlideObject must not be used after CreateSlide returns unless it is obtained again.
            Common_Functions.ReleaseObject(_PowerPointChartShapeObject)
            Common_Functions.ReleaseObject(_SlideObject)
        End Try

        CommonVariableDeclaration.Log.WriteMessage(" RankingSlide.CreateSlide - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

    End Sub                                         'This function handles the creation and addition of slide.

    '   This function is called for each individual slide when a new slide is inserted.
    '    This function names the question Shape and the answer shape of the slide and populates the text portion. It sets the default values to these shapes.
    '    The slide ID is then saved with the presentation ID.
    Protected Overrides Sub PopulateShapes()
        Dim i As Integer = 0
        Try
            CommonVariableDeclaration.Log.WriteMessage(" RankingSlide.PopulateShapes - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            _publicFunctionObject = Common_Functions.GetPublicFunctionObject
            ' Chart settings for this slide are checked, and the shared default bullet format is
            ' passed through AnswerBulletFormat before the shapes are styled.
            ChartHelper.CheckForChartSetting(_tagSlideID)
            CommonVariableDeclaration.DefaultAnswerBulletFormat = ChartHelper.AnswerBulletFormat(CommonVariableDeclaration.DefaultAnswerBulletFormat)
            ' Relies on shape order: the first shape becomes the question and the second the
            ' answer. Any further shapes are left as they are, and a slide with fewer than two
            ' shapes gets only what is present.
            For Each shape As Object In _SlideObject.Shapes
                If i = 0 Then
                    shape.Name = _questionShapName
                    shape.TextFrame.TextRange.Text = _questionText
                ElseIf i = 1 Then
                    shape.Name = _answerShapeName
                    shape.TextFrame.TextRange.Text = _answerText
                    ' Fixed position and width for the answer block; SpaceWithin 0.85 tightens the
                    ' line spacing inside each paragraph.
                    shape.Top = 120
                    shape.Left = 85
                    shape.Width = 540
                    shape.TextFrame.TextRange.ParagraphFormat.SpaceWithin = 0.85
                    shape.TextFrame.TextRange.ParagraphFormat.Bullet.Style = ChartHelper.AnswerBulletFormat(CommonVariableDeclaration.DefaultAnswerBulletFormat)
                    shape.TextFrame.TextRange.ParagraphFormat.SpaceWithin = 0.85
                    ' Each paragraph is one option, so the paragraph count is the option count,
                    ' capped at MAX_OPTION_COUNT; the default "Option 1" gives 1.
                    _optionCounter = shape.TextFrame.TextRange.Paragraphs.Count
                    If _optionCounter > Constants.MAX_OPTION_COUNT Then _optionCounter = Constants.MAX_OPTION_COUNT
                End If
                i += 1
            Next

            ' Links the slide ID to the presentation ID read from the PresentationID custom
            ' document property; any failure here is only logged, so CreateSlide carries on.
            CommonVariableDeclaration.CreateDataTableObject.SaveSlideIDQuestionID(_tagSlideID, _PowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").value)

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" RankingSlide.PopulateShapes - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" RankingSlide.PopulateShapes - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub                                         'This function is called for each individual slide when a new slide is inserted.

    Public Property AnswerText() As String
        Get
            Return _answerText
        End Get
        Set(ByVal value As String)
            _answerText = value
        End Set
    End Property

    Public Property PollingMode() As String
        Get
            Return _pollingMode
        End Get
        Set(ByVal value As String)
            _pollingMode = value
        End Set
    End Property

    ''' <summary>
    ''' Exposed as a String over _optionCounter, which PopulateShapes also compares as a number, so
    ''' values pass through Visual Basic's implicit conversion.
    ''' </summary>
    Public Property OptionCount() As String
        Get
            Return _optionCounter
        End Get
        Set(ByVal value As String)
            _optionCounter = value
        End Set
    End Property

    ''' <summary>
    ''' Setting this only changes the field; the value reaches the slide's ReOrderingOption tag when
    ''' AddDefaultTags runs.
    ''' </summary>
    Public Property ReOrderingOption() As String
        Get
            Return _reOrderingOption
        End Get
        Set(ByVal value As String)
            _reOrderingOption = value
        End Set
    End Property

    ''' <summary>
    ''' Returns False if the slide or its answer shape can't be found or if a later step throws, and
    ''' True otherwise. The shared IsDrawGraphcalledBoolean flag is set True on entry and is put
    ''' back to False only on the second failure path.
    ''' </summary>
    Public Function ArrangeRankingList(ByVal SlideID As Integer) As Boolean
        Dim ansObj As PowerPoint.Shape = Nothing
        Dim finnText As String = String.Empty
        ' Ten slots, indexes 0 to 9, matching the cap of 10 options applied below.
        Dim finnOptions(9) As String
        Dim option1 As String = String.Empty
        Dim ReOrderBasisoption As String = String.Empty
        CommonVariableDeclaration.IsDrawGraphcalledBoolean = True
        Dim slideObj As PowerPoint.Slide
        Dim i As Integer

        Dim PowerPointApplicationObject As PowerPoint.Application = PowerPointWrapper.GetPowerPointApplicationObject
        Try
            CommonVariableDeclaration.Log.WriteMessage(" RankingSlide.ArrangeRankingList - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            ' A failed slide or shape lookup throws here. This first block returns False before
            ' the Finally further down applies, so nothing is released and the flag stays True.
            slideObj = PowerPointApplicationObject.ActivePresentation.Slides.FindBySlideID(SlideID)
            ansObj = slideObj.Shapes("Q&A_answers")

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" RankingSlide.ArrangeRankingList - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            CommonVariableDeclaration.Log.WriteMessage(" RankingSlide.ArrangeRankingList - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            Return False
        End Try

        Try
            Dim slideSettingsDTName As String = PowerPointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_SlideSettingsDataTable"
            Dim presentationSettingsDTName As String = PowerPointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable"
            Dim filterExpression As String = String.Format("slideID='{0}'", slideObj.Tags("SlideID"))
            Dim questionText As String
            ' Reordering happens only for a slide tagged as polled, while the navigation below
            ' runs either way.
            If slideObj.Tags("IsPolled").Equals("Yes", StringComparison.CurrentCultureIgnoreCase) Then
                ' Paragraphs(-1) covers all paragraphs, so i is the option count; the text as it
                ' was before reordering is kept in AlternativeText.
                i = ansObj.TextFrame.TextRange.Paragraphs(-1).Count
                Dim j As Integer = ansObj.TextFrame.TextRange.Paragraphs(-1).Count
                ansObj.AlternativeText = ansObj.TextFrame.TextRange.Text
                If i > 10 Then i = 10
                For index As Integer = 0 To i - 1
                    ' Option texts are cached in the shared pickOriginalOptions array the first
                    ' time only. A later call therefore maps response numbers to the original
                    ' order rather than to an already reordered list.
                    If String.IsNullOrEmpty(CommonVariableDeclaration.pickOriginalOptions(index)) Then
                        CommonVariableDeclaration.pickOriginalOptions(index) = ansObj.TextFrame.TextRange.Paragraphs(index + 1).Text.Replace(vbCr, "")
                    End If
                    finnOptions(index) = CommonVariableDeclaration.pickOriginalOptions(index)
                    finnOptions(index) = Common_Functions.TrimText(finnOptions(index))
                Next
                ' Ranks are sorted by weight, highest first, and each responseAnswer is a 1-based
                ' option number. Example: options A, B, C with weights 2, 5, 3 for answers 1, 2, 3
                ' give B, C, A, each followed by vbCr. Entries beyond i are skipped, and fewer
                ' ranks than options give a shorter list.
                Dim custmerList = CommonVariableDeclaration.lstRankWeight.OrderByDescending(Function(tempRank As Rank) tempRank.weight).Select(Function(tempRank) tempRank).ToList
                Dim count As Integer = 0
                For Each vehicle As Rank In custmerList
                    If count < i Then
                        finnText = finnText & finnOptions(vehicle.responseAnswer - 1) & vbCr
                    End If
                    count += 1
                Next
                ansObj.TextFrame.TextRange.Text = finnText
                Dim shapeObj As PowerPoint.Shape = slideObj.Shapes("Q&A_questions")
                questionText = shapeObj.TextFrame.TextRange.Text
                ' Any earlier "(Final)" is removed before one is appended, so repeated calls keep
                ' a single marker: "Rank these (Final)" comes out as "Rank these (Final)" rather
                ' than doubling.
                If questionText.Contains("(Final)") Then
                    questionText = questionText.Replace("(Final)".Trim, "")
                End If
                shapeObj.TextFrame.TextRange.Text = (questionText.Trim) & " (Final)"
            End If

            ' ShowSlide holds a queued move, either a named move or a slide number. Each branch
            ' clears it before moving so the move runs once, and resets the matching InGoTo flag
            ' where one exists; First and Last reset none.
            If CommonVariableDeclaration.ShowSlide.Equals("Previous", StringComparison.CurrentCultureIgnoreCase) Then
                CommonVariableDeclaration.ShowSlide = ""
                PowerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
                PowerPointApplicationObject.ActivePresentation.SlideShowWindow.View.Previous()
                CommonVariableDeclaration.InGoToPrevSlide = False
            ElseIf CommonVariableDeclaration.ShowSlide.Equals("Next", StringComparison.CurrentCultureIgnoreCase) Then
                CommonVariableDeclaration.ShowSlide = ""
                PowerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
                PowerPointApplicationObject.ActivePresentation.SlideShowWindow.View.Next()
                CommonVariableDeclaration.InGoToNextSlide = False
            ElseIf CommonVariableDeclaration.ShowSlide.Equals("Last Viewed", StringComparison.CurrentCultureIgnoreCase) Then
                CommonVariableDeclaration.ShowSlide = ""
                PowerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
                PowerPointApplicationObject.ActivePresentation.SlideShowWindow.View.GotoSlide(PowerPointApplicationObject.ActivePresentation.SlideShowWindow.View.LastSlideViewed.SlideIndex, Microsoft.Office.Core.MsoTriState.msoTrue)
                CommonVariableDeclaration.InGoToLastViewedSlide = False
            ElseIf CommonVariableDeclaration.ShowSlide.Equals("First", StringComparison.CurrentCultureIgnoreCase) Then
                CommonVariableDeclaration.ShowSlide = ""
                PowerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
                PowerPointApplicationObject.ActivePresentation.SlideShowWindow.View.GotoSlide(1, Microsoft.Office.Core.MsoTriState.msoTrue)
            ElseIf CommonVariableDeclaration.ShowSlide.Equals("Last", StringComparison.CurrentCultureIgnoreCase) Then
                CommonVariableDeclaration.ShowSlide = ""
                PowerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
                PowerPointApplicationObject.ActivePresentation.SlideShowWindow.View.GotoSlide(PowerPointApplicationObject.ActivePresentation.Slides.Count, Microsoft.Office.Core.MsoTriState.msoTrue)
            ElseIf Not (String.IsNullOrEmpty(CommonVariableDeclaration.ShowSlide)) Then
                ' Any other non-empty value is read as a slide number. ShowSlide is already
                ' cleared by then, so text that isn't a number makes Integer.Parse throw, the move
                ' is dropped and the method returns False.
                Dim slideNumberForGoTo As String = CommonVariableDeclaration.ShowSlide
                CommonVariableDeclaration.ShowSlide = ""
                PowerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
                PowerPointApplicationObject.ActivePresentation.SlideShowWindow.View.GotoSlide(Integer.Parse(slideNumberForGoTo), Microsoft.Office.Core.MsoTriState.msoTrue)
                CommonVariableDeclaration.InGoToSlide = False
                'to end the polling
            ElseIf CommonVariableDeclaration._IsEscapePressed Then
                ' Only reached when no move is queued; it ends the slide show.
                PowerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
                PowerPointApplicationObject.ActivePresentation.SlideShowWindow.View.Exit()
            End If

        Catch ex As Exception
            CommonVariableDeclaration.IsDrawGraphcalledBoolean = False
            CommonVariableDeclaration.Log.WriteMessage(" RankingSlide.ArrangeRankingList - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            CommonVariableDeclaration.Log.WriteMessage(" RankingSlide.ArrangeRankingList - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            Return False
        Finally
            ' Runs after the second block whether it succeeded or not. The shared charts manager
            ' and both COM references go to ReleaseObject, and the response manager form gets
            ' focus back if it has lost it.
            Common_Functions.ReleaseObject(CommonVariableDeclaration.chartsManagerObject)
            Common_Functions.ReleaseObject(slideObj)
            Common_Functions.ReleaseObject(ansObj)
            If Not CommonVariableDeclaration.ResponseManagerFormObject Is Nothing AndAlso CommonVariableDeclaration.ResponseManagerFormObject.Focused = False Then CommonVariableDeclaration.ResponseManagerFormObject.Focus()
        End Try

        CommonVariableDeclaration.Log.WriteMessage(" RankingSlide.ArrangeRankingList - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Return True

    End Function

End Class
