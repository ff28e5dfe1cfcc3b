' Builds a PowerPoint rating question slide and later rewrites it with averaged results.
' CreateSlide drives the build in a fixed order: it creates the slide object, clears stored data
' for the slide ID, writes the setting tags through AddDefaultTags, and then lays out the question
' and option shapes in PopulateShapes. When there are more than ten options, PopulateShapes moves
' the extra ones into a second text box named RatingBox2. The public properties need to be set
' before CreateSlide, because that is when their values go into tags and shape text.
' CalcuteAverageRating later reads those tags and the shared lstRankWeightForRatingSlide list,
' replaces the option text with ranked averages, marks the question as final and then carries out
' any pending ShowSlide navigation request.
Imports System.Drawing
Imports Microsoft.Office.Interop

''' <summary>
''' This Class is for creating the RatingSlide with correponding properties. This class encapsulates operations needed to Create Slide.
''' </summary>
''' <remarks>User will be able to do poll/vote/judge on Slide</remarks>
Public Class RatingSlide : Inherits SlideObject

    ' flag for reordering option
    Private _reOrderingOption As String = String.Empty


    ' flag for rating scale
    Private _ratingScale As Integer = 1

    ''' <summary>
    ''' Has no default, so it stays Nothing unless PollingMode is set before CreateSlide.
    ''' AddDefaultTags stores it as the PollingType tag.
    ''' </summary>
    Private _pollingMode As String

    ''' <summary>
    ''' Stored as the DecimalPlaces tag. CalcuteAverageRating reads it back with Integer.TryParse,
    ''' and any text that does not parse counts as zero decimal places.
    ''' </summary>
    Private _decimalPlaces As String

    ''' <summary>
    ''' Sets the defaults that PopulateShapes and AddDefaultTags use. The question text is completed
    ''' later by appending the rating scale. Any exception is logged and not rethrown, so the object
    ''' is still constructed.
    ''' </summary>
    Public Sub New()
        Try
            Log.WriteMessage(" RatingSlide.Constructor - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            _tagAutoAlignment = "True"
            _tagSlideName = "RatingSlide"
            _tagIsPolled = "No"
            _tagIsImagesAssociated = "No"
            _tagFirstEdit = "0"
            _questionShapName = "Q&A_questions"
            _questionText = "Rate on a scale 1-"
            _answerShapeName = "Q&A_answers"
            _answerText = "Option 1"
            ' This value matches neither "Rate Best To Worst" nor "Rate Worst To Best" in
            ' CalcuteAverageRating, so with the default the results keep the slide's option order.
            _reOrderingOption = "Rank Best to Worst"
            _ratingScale = 1
        Catch ex As Exception
            Log.WriteMessage(" RatingSlide.Constructor - Exception: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" RatingSlide.Constructor - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' This function is used to add the default tags to the slide 
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub AddDefaultTags()
        ' Runs from CreateSlide before PopulateShapes. The CountOption tag therefore gets
        ' _optionCounter as it was before PopulateShapes recounts the options, and the later count
        ' is not written back here.
        Try
            Log.WriteMessage(" RatingSlide.AddDefaultTags - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            MyBase.AddDefaultTags()
            _SlideObject.Tags.Add("CountOption", _optionCounter)
            _SlideObject.Tags.Add("PollingType", _pollingMode)
            _SlideObject.Tags.Add("DecimalPlaces", _decimalPlaces)
            _SlideObject.Tags.Add("ReOrderingOption", _reOrderingOption)
            ' CalcuteAverageRating reads ReOrderingOption, DecimalPlaces and the IsPolled tag (set
            ' by the base from _tagIsPolled) to decide how results are shown.
            _SlideObject.Tags.Add("RatingScale", _ratingScale)
        Catch ex As Exception
            ' Failures are logged and swallowed, so CreateSlide goes on to PopulateShapes even
            ' when some tags are missing.
            Log.WriteMessage(" RatingSlide.AddDefaultTags - Exception: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" RatingSlide.AddDefaultTags - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' This function is used to create the RatingSlide
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub CreateSlide()
        Try
            Log.WriteMessage(" RatingSlide.CreateSlide - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            'create the slide object first
            SetPowerPointApplication()
            ' SetPowerPointApplication runs first so this call has an application to work with.
            ' Every later step, including clearing data, tagging and shape layout, works on the
            ' _SlideObject created here.
            CreateSlideObject()
            'Considering the case when undo occurs
            Common_Functions.ClearSlideData(_tagSlideID, PowerPointWrapper.GetActivePresentationID)
            'this is the current slide which user has opened.
            'We'll use this object to perform the operations on it.
            PowerPointCurrentSlideObject = _SlideObject
            'make sure that this slide is in focus
            _SlideObject.Select()
            'Add the default tags
            AddDefaultTags()
            'add the default shapes to the slide
            PopulateShapes()
            'check whether the images are there or not 
            _publicFunctionObject = Common_Functions.GetPublicFunctionObject
            ' Runs last, once the tags and shapes exist, so the check sees the finished slide.
            _publicFunctionObject.CheckForAutoInsertObjects(_SlideObject)
        Catch ex As Exception
            Log.WriteMessage(" RatingSlide.CreateSlide - Exception: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            ' Unlike AddDefaultTags and PopulateShapes, which swallow their own errors, a failure
            ' here is passed to the caller after it is logged.
            Throw ex
        Finally
            ' The Finally block releases the chart shape and slide COM references whether or not
            ' creation succeeded, so _SlideObject is not meant for use after CreateSlide returns.
            Common_Functions.ReleaseObject(_PowerPointChartShapeObject)
            Common_Functions.ReleaseObject(_SlideObject)
        End Try
        Log.WriteMessage(" RatingSlide.CreateSlide - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub


    ''' <summary>
    ''' This function is used to populate the default shapes to the slide
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub PopulateShapes()
        ' Used only for the RatingBox2 overflow column when there are more than ten options.
        Dim shape As PowerPoint.Shape
        Try
            Log.WriteMessage(" RatingSlide.PopulateShapes - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' The overflow box is added before the shape loop so that the more-than-ten branch can
            ' look it up by name. The loop only renames the first two enumerated shapes, so this
            ' box keeps its name.
            _SlideObject.Shapes.AddTextbox(Microsoft.Office.Core.MsoTextOrientation.msoTextOrientationHorizontal, 10, 10, 100, 150).Name = "RatingBox2"
            Dim count As Integer = 0
            ' Makes sure a PublicFunctions instance exists even when PopulateShapes runs before
            ' CreateSlide assigns one.
            If _publicFunctionObject Is Nothing Then
                _publicFunctionObject = New PublicFunctions
            End If
            ChartHelper.CheckForChartSetting(_tagSlideID)
            DefaultAnswerBulletFormat = ChartHelper.AnswerBulletFormat(DefaultAnswerBulletFormat)
            With _SlideObject
                ' Depends on the enumeration order of Shapes. Position 0 becomes the question
                ' shape and position 1 the answer shape, and later shapes are left unchanged.
                For Each shp As Object In _SlideObject.Shapes
                    If count = 0 Then
                        shp.Name = _questionShapName
                        ' The scale is appended to the default prompt, so a RatingScale of 5 gives
                        ' "Rate on a scale 1-5".
                        shp.TextFrame.TextRange.Text = _questionText & _ratingScale.ToString
                    ElseIf count = 1 Then
                        shp.Name = _answerShapeName
                        Dim txt As String()
                        ' The answer text is split on vbCr, and the loop drops the last segment.
                        ' For example, "A" & vbCr & "B" & vbCr splits into three parts, len
                        ' becomes 2, and only A and B are used. Items 0 to 9 fill the first column
                        ' and the rest fill the second.
                        txt = _answerText.Split(vbCr)
                        Dim len As Integer = txt.Length - 1
                        Dim strfirst As String = String.Empty
                        Dim strSec As String = String.Empty
                        For i As Integer = 0 To len - 1
                            If i < 10 Then
                                strfirst = strfirst & txt(i)
                                strfirst = strfirst & System.Environment.NewLine
                            Else
                                strSec = strSec & txt(i)
                                strSec = strSec & System.Environment.NewLine
                            End If
                        Next
                        ' Eleven or more options trigger a two-column layout: the answer shape on
                        ' the left at 55 and RatingBox2 on the right at 395, each 290 wide. Ten or
                        ' fewer use one 540-wide column.
                        If len > 10 Then
                            shp.TextFrame.TextRange.Text = strfirst
                            shp.Top = 120 : shp.Left = 55 : shp.Width = 290
                            shp.TextFrame.TextRange.ParagraphFormat.SpaceWithin = 0.85
                            shp.TextFrame.TextRange.ParagraphFormat.Bullet.Style = ChartHelper.AnswerBulletFormat(DefaultAnswerBulletFormat)
                            shp.TextFrame.TextRange.ParagraphFormat.SpaceWithin = 0.85
                            shp.TextFrame.TextRange.Font.Size = 22
                            shape = _SlideObject.Shapes("RatingBox2")
                            If shape IsNot Nothing Then
                                shape.TextFrame.TextRange.Text = strSec
                                shape.Top = 120 : shape.Left = 395 : shape.Width = 290
                                shape.TextFrame.TextRange.ParagraphFormat.SpaceWithin = 0.85
                                shape.TextFrame.TextRange.ParagraphFormat.Bullet.Style = CInt(ChartHelper.AnswerBulletFormat(DefaultAnswerBulletFormat))
                                ' Numbering continues from the first column, which always holds
                                ' ten items in this branch, so the second column starts at 11.
                                shape.TextFrame.TextRange.ParagraphFormat.Bullet.StartValue = 11
                                shape.TextFrame.TextRange.Font.Size = 22
                                ' Only the exact strings "15.0" and "16.0" get 10 points of space
                                ' before each paragraph. Any other officeVersion value gets 4.8.
                                If officeVersion.Equals("15.0") OrElse officeVersion.Equals("16.0") Then
                                    shape.TextFrame.TextRange.ParagraphFormat.SpaceBefore = 10
                                Else
                                    shape.TextFrame.TextRange.ParagraphFormat.SpaceBefore = 4.8
                                End If
                                ' A negative first-line indent, set through TextFrame2, gives the
                                ' numbered second column a hanging indent.
                                shape.TextFrame2.TextRange.ParagraphFormat.FirstLineIndent = -50
                            End If
                        Else
                            shp.TextFrame.TextRange.Text = strfirst
                            shp.Top = 120 : shp.Left = 85 : shp.Width = 540
                            shp.TextFrame.TextRange.ParagraphFormat.SpaceWithin = 0.85
                            shp.TextFrame.TextRange.ParagraphFormat.Bullet.Style = ChartHelper.AnswerBulletFormat(DefaultAnswerBulletFormat)
                            shp.TextFrame.TextRange.ParagraphFormat.SpaceWithin = 0.85
                            ' The option count is only recomputed in the single-column branch. It
                            ' is taken from the paragraphs actually placed in the shape and capped
                            ' at MAX_OPTION_COUNT.
                            _optionCounter = shp.TextFrame.TextRange.Paragraphs.Count
                            If _optionCounter > MAX_OPTION_COUNT Then
                                _optionCounter = MAX_OPTION_COUNT
                            End If
                        End If
                    End If
                    count = count + 1
                Next
            End With
            'Updating table
            CreateDataTableObject.SaveSlideIDQuestionID(_tagSlideID, _PowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").value)

        Catch ex As Exception
            ' Errors are logged but not rethrown, so CreateSlide continues to the auto-insert
            ' check with whatever shapes were set up.
            Log.WriteMessage(" RatingSlide.PopulateShapes - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" RatingSlide.PopulateShapes - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' This function implements Shape Properties 
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property AnswerText() As String
        Get
            ' CreateSlide and PopulateShapes expect options separated by vbCr, with a trailing
            ' vbCr after the last option that is kept.
            Return _answerText
        End Get
        Set(ByVal value As String)
            _answerText = value
        End Set
    End Property

    ''' <summary>
    ''' Not applied to the slide until AddDefaultTags copies it into the PollingType tag.
    ''' </summary>
    Public Property PollingMode() As String
        Get
            Return _pollingMode
        End Get
        Set(ByVal value As String)
            _pollingMode = value
        End Set
    End Property

    ''' <summary>
    ''' Kept as text because it is stored as a slide tag and parsed only when results are
    ''' calculated.
    ''' </summary>
    Public Property DecimalPlaces() As String
        Get
            Return _decimalPlaces
        End Get
        Set(ByVal value As String)
            _decimalPlaces = value
        End Set
    End Property

    ''' <summary>
    ''' Tag: OptionCount
    ''' This property gets or sets the answer Count 
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property OptionCount() As String
        Get
            ' Exposes the count set by PopulateShapes as a String. The values are converted
            ' implicitly on get and set.
            Return _optionCounter
        End Get
        Set(ByVal value As String)
            _optionCounter = value
        End Set
    End Property

    ''' <summary>
    ''' Only the tag values "Rate Best To Worst" and "Rate Worst To Best" (any case) change the
    ''' result order. Any other value keeps the slide order.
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
    ''' Used only when PopulateShapes builds the question text, so changing it after creation does
    ''' not update the slide.
    ''' </summary>
    Public Property RatingScale() As Integer
        Get
            Return _ratingScale
        End Get
        Set(ByVal value As Integer)
            _ratingScale = value
        End Set
    End Property
    ''' <summary>
    ''' Update Average Rating Value
    ''' </summary>
    ''' <param name="SlideID">Slide ID</param>
    ''' <returns>return true if success else false</returns>
    ''' <remarks></remarks>
    Public Function CalcuteAverageRating(ByVal SlideID As Integer) As Boolean
        Dim ShapeAnswerObject As PowerPoint.Shape = Nothing
        Dim shapeAnswerObject2 As PowerPoint.Shape
        Dim strAnswerText As String = String.Empty
        ' Holds at most 20 option texts. A slide whose two answer boxes together have more than 20
        ' paragraphs fails with an index error, and the method returns False.
        Dim shapeAnswerText As String() = New String(19) {}
        Dim Votes As String = String.Empty
        Dim SpecialChar As String = String.Empty
        ' Set before any lookup. Only the second Catch resets it to False, so a failure in the
        ' first lookup block returns False with this still True.
        IsDrawGraphcalledBoolean = True
        Dim SlideObject As PowerPoint.Slide
        Dim objPPTApplication As PowerPoint.Application
        objPPTApplication = PowerPointWrapper.GetPowerPointApplicationObject
        Dim slideSettingsDataTableName As String
        Dim presentationSettingsDataTableName As String
        Try
            Log.WriteMessage(" RatingSlide.CalcuteAverageRating - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' An unknown SlideID, a missing "Q&A_answers" shape or a missing PresentationID
            ' property lands in the Catch below, which returns False without navigating.
            SlideObject = objPPTApplication.ActivePresentation.Slides.FindBySlideID(SlideID)
            ShapeAnswerObject = SlideObject.Shapes("Q&A_answers")
            slideSettingsDataTableName = objPPTApplication.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_SlideSettingsDataTable"
            presentationSettingsDataTableName = objPPTApplication.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable"
        Catch ex As Exception
            Log.WriteMessage(" RatingSlide.CalcuteAverageRating - Exception: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            Log.WriteMessage(" RatingSlide.CalcuteAverageRating - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            Return False
        End Try
        Try
            ' RatingBox2 must exist even when the slide has ten or fewer options. If it is
            ' missing, the lookup throws and the method returns False, and no navigation happens.
            shapeAnswerObject2 = SlideObject.Shapes("RatingBox2")
            'Retrieve all records from SlideSetting table for given slide
            If SlideObject.Tags("IsPolled").Equals("Yes", StringComparison.CurrentCultureIgnoreCase) Then
                Dim decimalDigits As Integer = 0
                Integer.TryParse(SlideObject.Tags("DecimalPlaces"), decimalDigits)
                Dim resultString As String = String.Empty
                Dim firstSetOfAnswers As String = ShapeAnswerObject.TextFrame.TextRange.Text
                Dim paragraphCount As Integer
                ' The two boxes' paragraphs are counted together. AlternativeText keeps the
                ' original option list before the results overwrite the visible text.
                If shapeAnswerObject2.TextFrame.TextRange.Paragraphs() IsNot Nothing Then
                    paragraphCount = ShapeAnswerObject.TextFrame.TextRange.Paragraphs().Count + shapeAnswerObject2.TextFrame.TextRange.Paragraphs().Count
                    ShapeAnswerObject.AlternativeText = ShapeAnswerObject.TextFrame.TextRange.Text.Trim(ControlChars.Cr) + vbCr + shapeAnswerObject2.TextFrame.TextRange.Text
                Else
                    paragraphCount = ShapeAnswerObject.TextFrame.TextRange.Paragraphs().Count
                    ShapeAnswerObject.AlternativeText = ShapeAnswerObject.TextFrame.TextRange.Text
                End If
                For i As Integer = 0 To paragraphCount - 1
                    If i < 10 Then
                        ' Positions 0 to 9 come from the answer shape. Position 10 onward maps to
                        ' RatingBox2 paragraph i - 9, so i = 10 reads its first paragraph.
                        shapeAnswerText(i) = ShapeAnswerObject.TextFrame.TextRange.Paragraphs(i + 1).Text.Replace(vbCr, "")
                        shapeAnswerText(i) = Common_Functions.TrimText(shapeAnswerText(i))
                    Else
                        shapeAnswerText(i) = shapeAnswerObject2.TextFrame.TextRange.Paragraphs(i - 9).Text.Replace(vbCr, "")
                        shapeAnswerText(i) = Common_Functions.TrimText(shapeAnswerText(i))
                    End If
                Next
                ' The tag is compared with exact strings, ignoring case.
                If SlideObject.Tags("ReOrderingOption").Equals("Rate Best To Worst", StringComparison.CurrentCultureIgnoreCase) Then
                    ' Sorts the shared list by average (weight divided by numOfResponses), highest
                    ' first. responseAnswer - 1 is then used as an index into both shapeAnswerText
                    ' and lstRankWeightForRatingSlide, so entry k of that list is expected to
                    ' belong to option k + 1.
                    Dim query = From tempRank As Rank In lstRankWeightForRatingSlide Order By tempRank.weight / tempRank.numOfResponses Descending Select tempRank
                    Dim lstSlideDetailsRatingSlide As List(Of Rank) = query.ToList
                    Dim j As Integer = 0
                    For Each eachSlide As Rank In lstSlideDetailsRatingSlide
                        If j < paragraphCount Then
                            ' Each line reads "option  rank(average)", with the average rounded by
                            ' Math.Round to decimalDigits. Math.Round rounds halves to even, so an
                            ' option with weight 9 over 2 responses shows 4 at zero digits but 4.5
                            ' at one digit.
                            resultString = resultString & shapeAnswerText(eachSlide.responseAnswer - 1) & "  " & CStr(j + 1) & "(" & Math.Round(lstRankWeightForRatingSlide(eachSlide.responseAnswer - 1).weight / lstRankWeightForRatingSlide(eachSlide.responseAnswer - 1).numOfResponses, decimalDigits) & ")" & vbCr
                        End If
                        j = j + 1
                    Next
                ElseIf SlideObject.Tags("ReOrderingOption").Equals("Rate Worst To Best", StringComparison.CurrentCultureIgnoreCase) Then
                    ' Uses the same highest-first sort, but each line is prepended to the result.
                    ' The lowest average is therefore listed first while keeping its rank number:
                    ' averages 4.5, 3 and 1 give "C  3(1)", then "B  2(3)", then "A  1(4.5)".
                    Dim query = From tempRank As Rank In lstRankWeightForRatingSlide Order By tempRank.weight / tempRank.numOfResponses Descending Select tempRank
                    Dim lstSlideDetailsRatingSlide As List(Of Rank) = query.ToList
                    ' Indexes the sorted list by j up to paragraphCount - 1. A list shorter than
                    ' the paragraph count throws, and the method returns False.
                    For j As Integer = 0 To paragraphCount - 1
                        If j < 20 Then
                            ' An option with no responses is written as NaN instead of dividing,
                            ' and is then shown as N/A.
                            If lstRankWeightForRatingSlide(lstSlideDetailsRatingSlide(j).responseAnswer - 1).numOfResponses > 0 Then
                                resultString = shapeAnswerText(lstSlideDetailsRatingSlide(j).responseAnswer - 1) & "  " & CStr(j + 1) & "(" & Math.Round(lstRankWeightForRatingSlide(lstSlideDetailsRatingSlide(j).responseAnswer - 1).weight / lstRankWeightForRatingSlide(lstSlideDetailsRatingSlide(j).responseAnswer - 1).numOfResponses, decimalDigits) & ")" & vbCr & resultString
                            Else
                                resultString = shapeAnswerText(lstSlideDetailsRatingSlide(j).responseAnswer - 1) & "  " & CStr(j + 1) & "(NaN)" & vbCr & resultString
                            End If
                        End If
                    Next
                Else
                    ' Keeps the slide's option order. Position j pairs directly with list entry j,
                    ' up to 20 options.
                    For j As Integer = 0 To 19
                        If j < paragraphCount Then
                            resultString = resultString & shapeAnswerText(j) & "  " & CStr(j + 1) & "(" & Math.Round(lstRankWeightForRatingSlide(j).weight / lstRankWeightForRatingSlide(j).numOfResponses, decimalDigits) & ")" & vbCr
                        End If
                    Next
                End If
                ' Any NaN text becomes N/A, whether it comes from an average that came out as NaN
                ' or from the literal written in the worst-to-best branch.
                resultString = resultString.Replace("NaN", "N/A")
                If paragraphCount > 10 Then
                    Dim resultStringList As Array = resultString.Split(vbCr)
                    ShapeAnswerObject.TextFrame.TextRange.Text = ""
                    shapeAnswerObject2.TextFrame.TextRange.Text = ""
                    For i As Integer = 0 To resultStringList.Length - 1
                        If i < 10 Then
                            ShapeAnswerObject.TextFrame.TextRange.Text += resultStringList(i) & ControlChars.Cr
                        Else
                            shapeAnswerObject2.TextFrame.TextRange.Text += resultStringList(i) & ControlChars.Cr
                        End If
                    Next
                Else
                    ShapeAnswerObject.TextFrame.TextRange.Text = resultString
                End If

                ' Any existing "(Final)" marker is removed before one is appended, so calling this
                ' again leaves a single marker. For example, "Rate on a scale 1-5 (Final)" is
                ' unchanged.
                Dim questionObj = SlideObject.Shapes("Q&A_questions")
                Dim text As String = questionObj.TextFrame.TextRange.Text
                If text.Contains("(Final)") Then
                    text = text.Replace("(Final)".Trim(), "")
                End If
                questionObj.TextFrame.TextRange.Text = text.Trim() + " (Final)"
            End If
            ' Carries out a pending navigation request once the results are drawn. Each branch
            ' clears ShowSlide before moving, so a request is acted on at most once.
            If ShowSlide.Equals("Previous", StringComparison.CurrentCultureIgnoreCase) Then   'goto the previous slide
                ShowSlide = ""
                objPPTApplication = PowerPointWrapper.GetPowerPointApplicationObject()
                objPPTApplication.ActivePresentation.SlideShowWindow.View.Previous()
                InGoToPrevSlide = False
            ElseIf ShowSlide.Equals("Next", StringComparison.CurrentCultureIgnoreCase) Then  'goto the next slide
                ShowSlide = ""
                objPPTApplication = PowerPointWrapper.GetPowerPointApplicationObject()
                objPPTApplication.ActivePresentation.SlideShowWindow.View.Next()
                InGoToNextSlide = False
            ElseIf ShowSlide.Equals("Last Viewed", StringComparison.CurrentCultureIgnoreCase) Then  'goto the last viewed slide
                ShowSlide = ""
                objPPTApplication = PowerPointWrapper.GetPowerPointApplicationObject()
                objPPTApplication.ActivePresentation.SlideShowWindow.View.GotoSlide(objPPTApplication.ActivePresentation.SlideShowWindow.View.LastSlideViewed.SlideIndex, Microsoft.Office.Core.MsoTriState.msoTrue)
                InGoToLastViewedSlide = False
            ElseIf ShowSlide.Equals("First", StringComparison.CurrentCultureIgnoreCase) Then  'goto the first slide
                ShowSlide = ""
                objPPTApplication = PowerPointWrapper.GetPowerPointApplicationObject()
                ' The First and Last branches clear only ShowSlide and reset no InGoTo flag.
                objPPTApplication.ActivePresentation.SlideShowWindow.View.GotoSlide(1, Microsoft.Office.Core.MsoTriState.msoTrue)
            ElseIf ShowSlide.Equals("Last", StringComparison.CurrentCultureIgnoreCase) Then  'goto the last slide
                ShowSlide = ""
                objPPTApplication = PowerPointWrapper.GetPowerPointApplicationObject()
                objPPTApplication.ActivePresentation.SlideShowWindow.View.GotoSlide(objPPTApplication.ActivePresentation.Slides.Count, Microsoft.Office.Core.MsoTriState.msoTrue)
            ElseIf Not String.IsNullOrEmpty(ShowSlide) Then   'goto a specific slide
                ' Any other non-empty value is taken as a slide index. Text that is not a number
                ' throws in Integer.Parse after ShowSlide has already been cleared, and the method
                ' returns False.
                Dim slideIdx As String = ShowSlide
                ShowSlide = ""
                objPPTApplication = PowerPointWrapper.GetPowerPointApplicationObject()
                objPPTApplication.ActivePresentation.SlideShowWindow.View.GotoSlide(Integer.Parse(slideIdx), Microsoft.Office.Core.MsoTriState.msoTrue)
                InGoToSlide = False
            ElseIf _IsEscapePressed Then   'Exit slideshow
                objPPTApplication = PowerPointWrapper.GetPowerPointApplicationObject()
                objPPTApplication.ActivePresentation.SlideShowWindow.View.Exit()
            End If
        Catch ex As Exception
            IsDrawGraphcalledBoolean = False
            Log.WriteMessage(" RatingSlide.CalcuteAverageRating - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            Log.WriteMessage(" RatingSlide.CalcuteAverageRating - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            Return False
        Finally
            ' Runs on both the success and failure returns of the second block. It releases the
            ' COM references and gives focus back to the response manager form if it has lost it.
            Common_Functions.ReleaseObject(chartsManagerObject)
            Common_Functions.ReleaseObject(SlideObject)
            Common_Functions.ReleaseObject(ShapeAnswerObject)
            If ResponseManagerFormObject IsNot Nothing AndAlso ResponseManagerFormObject.Focused = False Then
                ResponseManagerFormObject.Focus()
            End If
        End Try
        Log.WriteMessage(" RatingSlide.CalcuteAverageRating - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        ' Reaching here means the second block completed, and IsDrawGraphcalledBoolean stays True.
        Return True
    End Function

End Class
