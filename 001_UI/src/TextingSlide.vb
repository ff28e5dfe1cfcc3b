Imports Microsoft.Office.Core

''' <summary>
''' A slide whose keypads send free text. Besides creating the slide (tags NumberOfCharacters,
''' ResponseOrder, TimeStamps), one object per slide is kept in dictTextingSlideObjs (key
''' PresentationID &amp; SlideID) with the received texts; it is saved with the session
''' (DataSavingManger / CustomXmlFileHandlingClass / MrdFileHandlingClass) and during the show writes
''' the texts into "Q&amp;A_answers", continuing in "TextingBox2" when the first box is full.
''' ResponseOrder is "Alpha" (alphabetical) or "Chrono" (in order of arrival).
''' </summary>
Public Class TextingSlide
    Inherits SlideObject

#Region "Private Members"
    Private _slideID As String
    Private _timeStamps As Boolean
    Private _responseOrder As String = "Alpha"
    Private _currentResponseOrder As String = "Alpha"
    Private _toggleButtonHits As Integer
    Private _numberOfCharacters As Integer = 160
    Private _answersStringList As New List(Of String)
    Private _tempAnswersStringList As New List(Of String)
    ' Answers per box: the first box holds this many lines, the rest go to TextingBox2.
    Private Const ANSWERS_PER_BOX As Integer = 12
#End Region

    ''' <summary>
    ''' The texts picked out on the slide, cleared with the responses.
    ''' </summary>
    Public selectedVotedAnswers() As String

#Region "Public Properties"
    Public Property slideID() As String
        Get
            Return _slideID
        End Get
        Set(ByVal value As String)
            _slideID = value
        End Set
    End Property

    Public Property TimeStamps() As Boolean
        Get
            Return _timeStamps
        End Get
        Set(ByVal value As Boolean)
            _timeStamps = value
        End Set
    End Property

    ''' <summary>
    ''' The order chosen when the slide was made. Setting it also sets the order shown now.
    ''' </summary>
    Public Property ResponseOrder() As String
        Get
            Return _responseOrder
        End Get
        Set(ByVal value As String)
            _responseOrder = value
            _currentResponseOrder = value
        End Set
    End Property

    Public Property currentResponseOrder() As String
        Get
            Return _currentResponseOrder
        End Get
        Set(ByVal value As String)
            _currentResponseOrder = value
        End Set
    End Property

    Public Property toggleButtonHits() As Integer
        Get
            Return _toggleButtonHits
        End Get
        Set(ByVal value As Integer)
            _toggleButtonHits = value
        End Set
    End Property

    Public Property NumberOfCharacters() As Integer
        Get
            Return _numberOfCharacters
        End Get
        Set(ByVal value As Integer)
            _numberOfCharacters = value
        End Set
    End Property

    Public Property answersStringList() As List(Of String)
        Get
            Return _answersStringList
        End Get
        Set(ByVal value As List(Of String))
            _answersStringList = value
        End Set
    End Property

    Public Property tempAnswersStringList() As List(Of String)
        Get
            Return _tempAnswersStringList
        End Get
        Set(ByVal value As List(Of String))
            _tempAnswersStringList = value
        End Set
    End Property
#End Region

#Region "Slide creation"
    Public Sub New()
        _tagAutoAlignment = "True"
        _tagSlideName = "TextingSlide"
        _tagIsPolled = "No"
        _tagIsImagesAssociated = "No"
        _tagFirstEdit = "0"
        _questionShapName = "Q&A_questions"
        _questionText = "Enter your question....."
        _answerShapeName = "Q&A_answers"
        _answerText = String.Empty
    End Sub

    Protected Overrides Sub AddDefaultTags()
        MyBase.AddDefaultTags()
        Try
            _SlideObject.Tags.Add("NumberOfCharacters", _numberOfCharacters.ToString())
            _SlideObject.Tags.Add("ResponseOrder", _responseOrder)
            _SlideObject.Tags.Add("TimeStamps", _timeStamps.ToString())
        Catch ex As Exception
            Log.WriteMessage(" TextingSlide.AddDefaultTags - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Names the title and body placeholders, adds the second answer box and registers the slide's
    ''' texting object. A texting slide has no chart.
    ''' </summary>
    Protected Overrides Sub PopulateShapes()
        Dim answerShape As PowerPoint.Shape = Nothing
        Try
            Log.WriteMessage(" TextingSlide.PopulateShapes - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            For Each tempShape As PowerPoint.Shape In _SlideObject.Shapes
                If tempShape.Name.Contains("Title") Then
                    tempShape.Name = _questionShapName
                    tempShape.TextFrame.TextRange.Text = _questionText
                ElseIf tempShape.Name.Contains("Content Placeholder") OrElse tempShape.Name.Contains("Text Placeholder") Then
                    tempShape.Name = _answerShapeName
                    tempShape.TextFrame.TextRange.Text = _answerText
                    answerShape = tempShape
                End If
            Next
            If answerShape IsNot Nothing Then
                ' The two boxes share the body area side by side.
                answerShape.Width = answerShape.Width / 2
                Dim secondBox As PowerPoint.Shape = _SlideObject.Shapes.AddTextbox(MsoTextOrientation.msoTextOrientationHorizontal, answerShape.Left + answerShape.Width, answerShape.Top, answerShape.Width, answerShape.Height)
                secondBox.Name = "TextingBox2"
                secondBox.Visible = MsoTriState.msoFalse
            End If
            _slideID = _tagSlideID
            Dim presentationID As String = _PowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").value
            CreateDataTableObject.SaveSlideIDQuestionID(_tagSlideID, presentationID)
            If Not dictTextingSlideObjs.ContainsKey(presentationID & _slideID) Then
                dictTextingSlideObjs.Add(presentationID & _slideID, Me)
            End If
        Catch ex As Exception
            Log.WriteMessage(" TextingSlide.PopulateShapes - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" TextingSlide.PopulateShapes - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    Public Overrides Sub CreateSlide()
        Try
            Log.WriteMessage(" TextingSlide.CreateSlide - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            SetPowerPointApplication()
            CreateSlideObject()
            PowerPointCurrentSlideObject = _SlideObject
            _SlideObject.Select()
            AddDefaultTags()
            PopulateShapes()
            GetPublicFunctionObject().CheckForAutoInsertObjects(_SlideObject)
        Catch ex As Exception
            Log.WriteMessage(" TextingSlide.CreateSlide - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" TextingSlide.CreateSlide - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
#End Region

#Region "Results"
    ''' <summary>
    ''' Rebuilds answersStringList from the responses stored for this slide, in the current order.
    ''' With TimeStamps on, each text carries its response time.
    ''' </summary>
    Public Sub PopulateResults()
        Try
            Log.WriteMessage(" TextingSlide.PopulateResults - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Dim presentationID As String = PowerPointWrapper.GetActivePresentationID()
            Dim responses As List(Of ResponseSlide) = (From rs As ResponseSlide In lstResponseSlide
                                                       Where rs.slideID = _slideID AndAlso rs.PresentationID = presentationID
                                                       Select rs).ToList()
            If _currentResponseOrder.Equals("Alpha", StringComparison.InvariantCultureIgnoreCase) Then
                responses = responses.OrderBy(Function(rs) rs.responseAnswer, StringComparer.CurrentCultureIgnoreCase).ToList()
            End If
            _tempAnswersStringList = New List(Of String)
            For Each response As ResponseSlide In responses
                If _timeStamps Then
                    _tempAnswersStringList.Add(response.responseTime & "  " & response.responseAnswer)
                Else
                    _tempAnswersStringList.Add(response.responseAnswer)
                End If
            Next
            _answersStringList = New List(Of String)(_tempAnswersStringList)
        Catch ex As Exception
            Log.WriteMessage(" TextingSlide.PopulateResults - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" TextingSlide.PopulateResults - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Switches between alphabetical and chronological order and rebuilds the list.
    ''' </summary>
    Public Sub ToggleResponseOrder()
        If _currentResponseOrder.Equals("Alpha", StringComparison.InvariantCultureIgnoreCase) Then
            _currentResponseOrder = "Chrono"
        Else
            _currentResponseOrder = "Alpha"
        End If
        _toggleButtonHits += 1
        PopulateResults()
    End Sub

    ''' <summary>
    ''' Writes answersStringList on this slide: the first ANSWERS_PER_BOX texts into Q&amp;A_answers,
    ''' the rest into TextingBox2 (shown only when it has text).
    ''' </summary>
    Public Sub ShowAnswers()
        Dim slideObject As PowerPoint.Slide = Nothing
        Try
            Log.WriteMessage(" TextingSlide.ShowAnswers - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            slideObject = PowerPointWrapper.GetPowerPointApplicationObject().ActivePresentation.Slides.FindBySlideID(CInt(_slideID))
            Dim firstBox As String = String.Join(vbCr, _answersStringList.Take(ANSWERS_PER_BOX).ToArray())
            Dim secondBox As String = String.Join(vbCr, _answersStringList.Skip(ANSWERS_PER_BOX).ToArray())
            slideObject.Shapes("Q&A_answers").TextFrame.TextRange.Text = firstBox
            slideObject.Shapes("Q&A_answers").Visible = MsoTriState.msoTrue
            If ChartHelper.HasShape(slideObject, "TextingBox2") Then
                slideObject.Shapes("TextingBox2").TextFrame.TextRange.Text = secondBox
                slideObject.Shapes("TextingBox2").Visible = If(secondBox.Length > 0, MsoTriState.msoTrue, MsoTriState.msoFalse)
            End If
        Catch ex As Exception
            Log.WriteMessage(" TextingSlide.ShowAnswers - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" TextingSlide.ShowAnswers - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Thread body used while polling: refreshes the list and the slide.
    ''' </summary>
    Public Sub ShowGraphResults()
        PopulateResults()
        ShowAnswers()
    End Sub
#End Region

End Class
