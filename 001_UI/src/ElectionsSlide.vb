' Builds a PowerPoint slide for an election-style question by storing election voting settings,
' writing them onto the slide as string tags, and filling the first two shapes with placeholder
' question and answer text. CreateSlide(...) copies its arguments into private fields, sets the
' default chart type string, runs the parameterless CreateSlide, and then copies the slide ID into
' _slideID. AddDefaultTags and PopulateShapes read the fields and the base-class tag values. Every
' method logs and swallows its own exceptions, so a failure leaves the slide partly built and the
' caller sees no error.
Imports System.Windows.Forms
Imports Microsoft.Office.Interop

Public Class ElectionsSlide
    Inherits SlideObject

    ''' <summary>
    ''' Election settings filled only by CreateSlide(...). Until then the strings are Nothing, the
    ''' Booleans False and the Integer 0, and AddDefaultTags would tag those values.
    ''' </summary>
    Private _ChartType As String
    Private _CapRuleValue As String
    Private _VotingType As String
    Private _MustVoteValue As String
    Private _VoteMoreThanOnce As Boolean
    Private _FirstVoteCount As Boolean
    Private _CapRule As Boolean
    Private _MustVoteFlag As Boolean
    Private _BlockVote As Boolean
    Private _IncludeNonVoters As Boolean
    Private _MaxAnswerOptions As Integer


    ''' <summary>
    ''' Public copy of _tagSlideID, taken after the parameterless CreateSlide returns. If that call
    ''' throws, the catch skips this assignment and the old value stays.
    ''' </summary>
    Public _slideID As Integer

    ''' <summary>
    ''' Sets base-class defaults: the tags and the shape names and placeholder texts that
    ''' PopulateShapes later gives to the first two shapes.
    ''' </summary>
    Public Sub New()
        Try
            Log.WriteMessage(" ElectionSlide.Constructor - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            'So,these properties you just "Delcare",right?  And where do you set them?  These are the defaults,correct?
            'Yes,this is the default.
            _tagAutoAlignment = "True"
            _tagSlideName = "Q&A_QSlide"
            _tagIsPolled = "No"
            _tagIsImagesAssociated = "No"
            _tagFirstEdit = "0"
            _questionShapName = "Q&A_questions"
            _questionText = "Enter your question....."
            _answerShapeName = "Q&A_answers"
            _answerText = "Enter your answer options..."

        Catch ex As Exception
            Log.WriteMessage(" ElectionSlide.Constructor - Exception: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ElectionSlide.Constructor - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' CapRuleValue defaults to an empty string and MustVoteRuleValue to "1". Both go straight into
    ''' tags with no check on their form.
    ''' </summary>
    Public Overloads Sub CreateSlide(ByVal ChartType As String, ByVal MaxAnswerOptions As Integer, ByVal VoteMoreThanOnce As Boolean, ByVal FirstVoteCount As Boolean, Optional ByVal BlockVote As Boolean = False, Optional ByVal IncludeNonVoters As Boolean = False, Optional ByVal CapRule As Boolean = False, Optional ByVal CapRuleValue As String = "", Optional ByVal VotingType As String = "", Optional ByVal MustVoteRule As Boolean = False, Optional ByVal MustVoteRuleValue As String = "1")
        Try
            Log.WriteMessage(" ElectionSlide.CreateSlide - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            _ChartType = ChartType
            _MaxAnswerOptions = MaxAnswerOptions
            _VoteMoreThanOnce = VoteMoreThanOnce
            _FirstVoteCount = FirstVoteCount
            _CapRule = CapRule
            _CapRuleValue = CapRuleValue
            _VotingType = VotingType
            _MustVoteFlag = MustVoteRule
            _MustVoteValue = MustVoteRuleValue
            _BlockVote = BlockVote
            _IncludeNonVoters = IncludeNonVoters
            ' Always "EzElections", whatever ChartType holds. The ChartType argument only reaches
            ' the "ChartType" tag.
            DefaultChartTypeString = "EzElections"
            CreateSlide()
            _slideID = _tagSlideID
        Catch ex As Exception
            Log.WriteMessage(" ElectionSlide.CreateSlide - Exception: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ElectionSlide.CreateSlide - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

    End Sub

    Protected Overrides Sub AddDefaultTags()
        Try
            Log.WriteMessage(" ElectionSlide.AddDefaultTags - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' Every tag value is a string. Booleans pass through CStr, so VoteMoreThanOnce = True
            ' is stored as "True", and MaxAnswerOptions = 5 is stored as "5".
            MyBase._SlideObject.Tags.Add("SlideMasterID", _tagSlideMasterID)
            MyBase._SlideObject.Tags.Add("SlideName", _tagSlideName)
            MyBase._SlideObject.Tags.Add("SlideID", _tagSlideID)
            MyBase._SlideObject.Tags.Add("IsPolled", _tagIsPolled)
            MyBase._SlideObject.Tags.Add("IsImagesAssociated", _tagIsImagesAssociated)
            MyBase._SlideObject.Tags.Add("AutoAlignment", _tagAutoAlignment)
            MyBase._SlideObject.Tags.Add("FirstEdit", _tagFirstEdit)
            MyBase._SlideObject.Tags.Add("ElectionSlide", CStr(True))
            ' Starts empty and holds no election value at creation.
            MyBase._SlideObject.Tags.Add("AdjustedWeight", String.Empty)
            MyBase._SlideObject.Tags.Add("ChartType", _ChartType)
            MyBase._SlideObject.Tags.Add("MaxAnswerOptions", CStr(_MaxAnswerOptions))
            MyBase._SlideObject.Tags.Add("VoteMoreThanOnce", CStr(_VoteMoreThanOnce))
            MyBase._SlideObject.Tags.Add("FirstVoteCount", CStr(_FirstVoteCount))
            MyBase._SlideObject.Tags.Add("CapRule", CStr(_CapRule))
            MyBase._SlideObject.Tags.Add("CapRuleValue", _CapRuleValue)
            MyBase._SlideObject.Tags.Add("VotingType", _VotingType)
            MyBase._SlideObject.Tags.Add("MustVoteValue", _MustVoteValue)
            ' This key keeps its leading underscore, unlike the other tags. Code that reads the
            ' flag back must use "_MustVoteFlag" exactly.
            MyBase._SlideObject.Tags.Add("_MustVoteFlag", CStr(_MustVoteFlag))
            MyBase._SlideObject.Tags.Add("BlockVote", CStr(_BlockVote))
            MyBase._SlideObject.Tags.Add("IncludeNonVoters", CStr(_IncludeNonVoters))

        Catch ex As Exception
            Log.WriteMessage(" ElectionSlide.AddDefaultTags - Exception: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ElectionSlide.AddDefaultTags - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Shapes are handled in collection order. Index 0 becomes the question shape and index 1 the
    ''' answer shape, and any later shapes are left untouched. With fewer than two shapes, no answer
    ''' text or layout is applied.
    ''' </summary>
    Protected Overrides Sub PopulateShapes()
        Dim cntr As Integer = 0
        Try
            Log.WriteMessage(" ElectionSlide.PopulateShapes - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            _publicFunctionObject = Common_Functions.GetPublicFunctionObject
            CheckForChartSetting(_tagSlideID, True)
            DefaultAnswerBulletFormat = AnswerBulletFormat(DefaultAnswerBulletFormat)
            For Each shp In _SlideObject.Shapes
                If cntr = 0 Then
                    shp.Name = _questionShapName
                    shp.TextFrame.TextRange.Text = _questionText
                ElseIf cntr = 1 Then
                    shp.Name = _answerShapeName
                    shp.TextFrame.TextRange.Text = _answerText
                    ' Counts the answer lines and caps them at 30 for layout. The default answer
                    ' text has no line breaks, so this gives 1, while 35 pasted lines would give
                    ' 30.
                    _optionCounter = shp.TextFrame.TextRange.Paragraphs.Count
                    If _optionCounter > 30 Then
                        _optionCounter = 30
                    End If
                    ' Receives the capped count, so layout never sees more than 30 options.
                    SetHorizontalTextShapeDefaultProperties(shp, _optionCounter)
                End If
                cntr = cntr + 1
            Next
            ' Runs after the shapes are named. If the "PresentationID" custom property is missing,
            ' the lookup throws into the catch, leaving the shapes set up but no ID pair saved.
            CreateDataTableObject.SaveSlideIDQuestionID(_tagSlideID, _PowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").value)

        Catch ex As Exception
            Log.WriteMessage(" ElectionSlide.PopulateShapes - Exception: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ElectionSlide.PopulateShapes - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub


End Class
