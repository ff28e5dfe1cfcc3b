' Builds a comparing-responses slide from two question slides that the user picks in this dialog,
' then lays out the slide's chart. On load, the form scans the active presentation for shapes
' named "Q&A_questions" and fills both combo boxes with "slideIndex.questionText" entries. OK
' passes the two entries to InsertComparingResponsesSlide, which turns each back into a slide
' through FindslideByQuestionText. It then adds a title-only slide tagged with both source slide
' IDs and pastes a hidden chart onto it for ChartsManager to draw. The public GetVerticalChart and
' ChangeChartColors take a slide ID; they fill a vertical chart's worksheet with equal percentages
' and recolour its points from the slide or presentation settings tables. Every method except the
' constructor catches and logs its exceptions instead of rethrowing them, so a failure can leave a
' partly built slide behind.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Graph
Imports Microsoft.Office.Interop.PowerPoint

Public Class ComparingResponsesSlide

    ''' <summary>
    ''' Full text of the first combo box entry, in "slideIndex.questionText" form, stored when OK is
    ''' clicked.
    ''' </summary>
    Private _comparingQuestionTextString As String
    ''' <summary>
    ''' Full text of the second combo box entry, in the same form. InsertComparingResponsesSlide
    ''' reads this field again, not its own parameter, when it sets the new slide's title.
    ''' </summary>
    Private _comparesByQuestionTextString As String
    ''' <summary>
    ''' Set in Load and again in InsertComparingResponsesSlide. GetVerticalChart fetches it only
    ''' when it is still Nothing, so that public method also works on an instance whose Load has not
    ''' run.
    ''' </summary>
    Private _powerPointApplicationObject As PowerPoint.Application
    ''' <summary>
    ''' Created anew at the start of GetVerticalChart and ChangeChartColors and handed to
    ''' ReleaseObject before each of them finishes.
    ''' </summary>
    Private _publicFunctionsObject As PublicFunctions
    ''' <summary>
    ''' Checkbox state captured on OK and written to the new slide as its "IgnoreSingleVoters" tag.
    ''' </summary>
    Private _ignoreSingleVoters As Boolean

    Public Sub New()
        MyBase.New()
        ' Sets the UI culture before InitializeComponent, so resource lookups made while building
        ' the form use the same culture as number and date formatting.
        System.Threading.Thread.CurrentThread.CurrentUICulture = System.Threading.Thread.CurrentThread.CurrentCulture
        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
    ''' <summary>
    ''' OK button to proceed with the addition of Comparing Responses  to the presentation
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Reads both selections and checks that each has text after its first dot. Only then does
        ' it build the slide, with a wait message shown. The wait message is ended in Finally
        ' whether the build succeeded, failed or was never started.
        Dim QuestionTextString As String = String.Empty
        Dim ComparingIndex As Integer
        Dim ComparedByQuestionNumber As String = String.Empty
        Dim ComparingQuestionNumber(0) As String
        Dim ComparedByQuestionNumber2(0) As String
        Dim WaitMessage1 As New Progress
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ComparingResponsesSlide.OK_Button_Click - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            _comparingQuestionTextString = FirstQuestionComboBox.Text
            _comparesByQuestionTextString = SecondQuestionComboBox.Text
            _ignoreSingleVoters = chkbIgnoreSingleVoters.Checked

            ' Entries have the form "slideIndex.questionText", so the part after the first dot is
            ' the question text, whatever the variable names say. For "3.Favourite colour?" the
            ' index is 1 and the result is "Favourite colour?". With no dot, IndexOf returns -1
            ' and Substring(0) keeps the whole text.
            ComparingIndex = _comparingQuestionTextString.IndexOf(".")
            ComparingQuestionNumber(0) = _comparingQuestionTextString.Substring(ComparingIndex + 1)
            ComparingIndex = _comparesByQuestionTextString.IndexOf(".")
            ComparedByQuestionNumber = _comparesByQuestionTextString.Substring(ComparingIndex + 1)

            ' An empty combo box, or nothing after the dot, stops here with a message, and the
            ' form stays open for another choice.
            If String.IsNullOrEmpty(ComparingQuestionNumber(0)) OrElse String.IsNullOrEmpty(ComparedByQuestionNumber) Then
                MessageBox.Show(My.Resources.SelectQuestionForComparisonMessage, CommonVariableDeclaration.APPLICATION_NAME, System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Else
                ''To display the progress message
                WaitMessage1.ShowWaitMessage1()

                ' The full combo texts are passed rather than the extracted question text, because
                ' FindslideByQuestionText needs the slide index before the dot.
                Call InsertComparingResponsesSlide(_comparingQuestionTextString, _comparesByQuestionTextString, _ignoreSingleVoters)
                ' The form is hidden here, whereas Cancel and Escape dispose it.
                Me.Hide()
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ComparingResponsesSlide.OK_Button_Click - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ' This also runs on the validation path, where the wait message was never shown.
            WaitMessage1.EndWaitMessage1()
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ComparingResponsesSlide.OK_Button_Click- End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
    ''' <summary>
    ''' Cancel button click event
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ComparingResponsesSlide.btnCancel_Click - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Cancel disposes the form outright, so no selection made in it is kept.
            Me.Dispose()
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ComparingResponsesSlide.btnCancel_Click - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ComparingResponsesSlide.btnCancel_Click - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
    ''' <summary>
    ''' Initial loading of form with the list of question in both the combo box
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ComparingResponsesSlide_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Lists each slide that has a shape named "Q&A_questions" (name compared ignoring case) in
        ' both combo boxes, in slide order, as "slideIndex.trimmedQuestionText".
        Dim QuestionText As String = String.Empty
        Dim QuestionTextSlide As PowerPoint.Slide = Nothing
        Dim QuestionSlideShape As PowerPoint.Shape = Nothing
        Dim SlideCount As Integer
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ComparingResponsesSlide.ComparingResponsesSlide_Load - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Me.Icon = My.Resources.TalronoIcon
            _powerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            FirstQuestionComboBox.Items.Clear()
            SecondQuestionComboBox.Items.Clear()
            SlideCount = _powerPointApplicationObject.ActivePresentation.Slides.Count
            For Each QuestionTextSlide In _powerPointApplicationObject.ActivePresentation.Slides
                For Each QuestionSlideShape In QuestionTextSlide.Shapes
                    If QuestionSlideShape.Name.Equals("Q&A_questions", StringComparison.CurrentCultureIgnoreCase) Then
                        QuestionText = QuestionSlideShape.TextFrame.TextRange.Text
                        QuestionText = TrimText(QuestionText)
                        ' SlideIndex is the slide's position at load time. FindslideByQuestionText
                        ' later looks the slide up by this same position.
                        FirstQuestionComboBox.Items.Add(CStr(QuestionTextSlide.SlideIndex) & "." & QuestionText)
                        SecondQuestionComboBox.Items.Add(CStr(QuestionTextSlide.SlideIndex) & "." & QuestionText)
                    End If
                Next
            Next
            ' Preselects the first question as the one being compared and the last as the one it
            ' is compared by. With only one question slide, both boxes show the same entry. With
            ' none, both stay blank and OK shows the selection message, because the empty text
            ' gives an empty question.
            If FirstQuestionComboBox.Items.Count <> 0 AndAlso SecondQuestionComboBox.Items.Count <> 0 Then
                FirstQuestionComboBox.Text = FirstQuestionComboBox.Items.Item(0)
                SecondQuestionComboBox.Text = SecondQuestionComboBox.Items.Item(SecondQuestionComboBox.Items.Count - 1)
            End If

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ComparingResponsesSlide.ComparingResponsesSlide_Load - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ' Only the last slide and shape visited by the loops are still held in these variables
            ' when they are released.
            ReleaseObject(QuestionSlideShape)
            ReleaseObject(QuestionTextSlide)

        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ComparingResponsesSlide.ComparingResponsesSlide_Load - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
    ''' <summary>
    ''' Keydown event the form
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ComparingResponsesSlide_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ComparingResponsesSlide.ComparingResponsesSlide_KeyDown - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Escape disposes the form in the same way as Cancel.
            If e.KeyCode = Keys.Escape Then
                Me.Dispose()
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ComparingResponsesSlide.ComparingResponsesSlide_KeyDown - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ComparingResponsesSlide.ComparingResponsesSlide_KeyDown - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

    End Sub
    ''' <summary>
    ''' Procedure to find the slide id using the text of the question 
    ''' then restore the answer options and insert Comparing Responses slide
    ''' </summary>
    ''' <param name="ComparingQuestionTextString"></param>
    ''' <param name="ComparedByQuestionTextString"></param>
    ''' <remarks></remarks>
    Private Sub InsertComparingResponsesSlide(ByVal ComparingQuestionTextString As String, ByVal ComparedByQuestionTextString As String, ByVal ignoreSingleVoters As Boolean)
        ' Builds the slide in a fixed order: choose the insert position, resolve both source
        ' slides, size the answer array, add and tag the slide, set its title, collect the
        ' compared-by answers, then paste and draw the chart. An exception after the position step
        ' skips the remaining steps and is only logged, so a slide that was already added stays in
        ' the presentation.
        Dim ComparingQuestionTextSlide As PowerPoint.Slide = Nothing
        Dim InsertedComparingResponsesSlideObject As PowerPoint.Slide = Nothing
        Dim ComparedByQuestionTextSlide As PowerPoint.Slide = Nothing
        Dim ComparingSlideQuestionShape As PowerPoint.Shape = Nothing
        Dim ComparingResponsesSlideNumber As Integer
        Dim ComparingQuestionSlideID As Integer
        Dim ComparedByQuestionSlideID As Integer
        Dim i As Integer
        Dim ComparedByQuestionNumber(0) As String
        Dim ComparingAnswerCount As Integer
        Dim MasterSlideID As String = String.Empty
        Dim SlideID As String = String.Empty
        Dim ComparedByAnswerCount As Integer = 0
        Dim ChartShapeRangeObj As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        Dim ComparingResponsesSlideID As Integer
        Dim ChartDrawingObjType As String
        Dim ChartDrawingObj As ChartsManager

        Try
            CommonVariableDeclaration.Log.WriteMessage(" ComparingResponsesSlide.InsertComparingResponsesSlide - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Try

                _powerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject
                ' The new slide goes at the position PowerPointWrapper reports. If that call
                ' throws, the fallback below appends it after the last slide.
                ComparingResponsesSlideNumber = PowerPointWrapper.GetSlideIndex
            Catch ex As Exception
                CommonVariableDeclaration.Log.WriteMessage(" ComparingResponsesSlide.InsertComparingResponsesSlide - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                ComparingResponsesSlideNumber = _powerPointApplicationObject.ActivePresentation.Slides.Count + 1
            End Try
            ' Each source slide is found by position and then fetched again by its SlideID.
            ' FindslideByQuestionText returns 0 when it cannot resolve the text.
            ComparingQuestionSlideID = FindslideByQuestionText(ComparingQuestionTextString)
            ComparingQuestionTextSlide = _powerPointApplicationObject.ActivePresentation.Slides.FindBySlideID(ComparingQuestionSlideID)
            ''Find answer count of the question shape 
            ComparingAnswerCount = ComparingQuestionTextSlide.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(-1, -1).Count

            ComparedByQuestionSlideID = FindslideByQuestionText(ComparedByQuestionTextString)
            ComparedByQuestionTextSlide = _powerPointApplicationObject.ActivePresentation.Slides.FindBySlideID(ComparedByQuestionSlideID)
            ' Paragraphs(-1, -1) takes every paragraph of the "Q&A_answers" text, so each count is
            ' the number of answer lines on that slide.
            ComparedByAnswerCount = ComparedByQuestionTextSlide.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(-1, -1).Count

            ' The array is sized to the larger of the two answer counts. For example, 5 comparing
            ' answers against 3 compared-by answers gives indexes 0 to 4.
            If ComparingAnswerCount > ComparedByAnswerCount Then
                ReDim Preserve ComparedByQuestionNumber(ComparingAnswerCount - 1)

            Else

                ReDim Preserve ComparedByQuestionNumber(ComparedByQuestionTextSlide.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(-1, -1).Count - 1)
            End If

            ''Insert the Comparing Responses slide
            _powerPointApplicationObject.ActivePresentation.Slides.Add(ComparingResponsesSlideNumber, PowerPoint.PpSlideLayout.ppLayoutTitleOnly)
            InsertedComparingResponsesSlideObject = _powerPointApplicationObject.ActivePresentation.Slides(ComparingResponsesSlideNumber)
            ComparingResponsesSlideID = InsertedComparingResponsesSlideObject.SlideID
            SlideID = ComparingResponsesSlideID.ToString
            ' SlideMasterID joins the presentation's "PresentationID" document property and the
            ' new slide's ID with a colon. For example, a presentation ID X and slide ID 267 give
            ' "X:267".
            MasterSlideID = _powerPointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").Value.ToString() & ":" & SlideID
            InsertedComparingResponsesSlideObject.Tags.Add("SlideMasterID", MasterSlideID)
            InsertedComparingResponsesSlideObject.Tags.Add("SlideName", "ComparingResponsesSlide")
            InsertedComparingResponsesSlideObject.Tags.Add("SlideID", SlideID)
            ' A slide that has just been created is tagged as not yet polled.
            InsertedComparingResponsesSlideObject.Tags.Add("IsPolled", "No")
            ' The Boolean is stored as tag text, "True" or "False".
            InsertedComparingResponsesSlideObject.Tags.Add("IgnoreSingleVoters", ignoreSingleVoters)

            ''Update the title of the Comparing Responses slide
            CommonVariableDeclaration.PowerPointCurrentSlideObject = InsertedComparingResponsesSlideObject
            ' The shared current-slide variable set just above is also the target of the chart
            ' paste further down, so it must point at the new slide before that paste runs.
            InsertedComparingResponsesSlideObject.Select()
            ' The title placeholder of the title-only layout is found by the name "Title 1". It
            ' receives the compared-by question text (after the first dot of the stored selection)
            ' and is centred. If no shape has that name, the title stays empty; Exit For stops at
            ' the first match.
            For Each ComparingSlideQuestionShape In InsertedComparingResponsesSlideObject.Shapes
                If ComparingSlideQuestionShape.Name.Equals("Title 1", StringComparison.CurrentCultureIgnoreCase) Then
                    Dim ComparedByQuestionNumberIndex1 As Integer = _comparesByQuestionTextString.IndexOf(".")
                    Dim ComparedByQuestionNumber1 As String = _comparesByQuestionTextString.Substring(ComparedByQuestionNumberIndex1 + 1)
                    ComparingSlideQuestionShape.TextFrame.TextRange.Text = ComparedByQuestionNumber1
                    ComparingSlideQuestionShape.TextFrame.TextRange.ParagraphFormat.Alignment = PowerPoint.PpParagraphAlignment.ppAlignCenter
                    Exit For
                End If
            Next

            ' Stores the source slides' own "SlideID" tags, not the numeric SlideID values used
            ' for the lookups above. Tags("SlideID") is the same key that GetVerticalChart passes
            ' to CheckForChartSetting and ChangeChartColors.
            InsertedComparingResponsesSlideObject.Tags.Add("ComparingQuestionSlideID", ComparingQuestionTextSlide.Tags("SlideID"))
            InsertedComparingResponsesSlideObject.Tags.Add("ComparedByQuestionSlideID", ComparedByQuestionTextSlide.Tags("SlideID"))

            ' Fills each slot, in order, with the trimmed text of one paragraph of the compared-by
            ' answers, starting at paragraph i + 1.
            For i = 0 To ComparedByQuestionNumber.Length - 1
                ComparedByQuestionNumber(i) = ComparedByQuestionTextSlide.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(i + 1, -1).Text
                ComparedByQuestionNumber(i) = TrimText(ComparedByQuestionNumber(i))
            Next
            ' Blank or whitespace-only entries become a single space, so every slot passed to the
            ' chart holds a non-empty string.
            For i = 0 To ComparedByQuestionNumber.Length - 1
                If String.IsNullOrWhiteSpace(ComparedByQuestionNumber(i)) Then
                    ComparedByQuestionNumber(i) = " "
                End If
            Next

            ' A hidden chart shape is copied onto the new slide. The pasted copy is looked up by
            ' the name "Q&A_HiddenCharts" and renamed at once, so a second paste can be found by
            ' the same name without hitting the first. If no hidden chart object comes back, the
            ' slide is left without a chart.
            ChartShapeRangeObj = ChartHelper.CheckAndAddHiddenChartObject()
            If ChartShapeRangeObj IsNot Nothing Then
                ChartShapeRangeObj.Copy()
                PowerPointCurrentSlideObject.Shapes.Paste()
                PowerPointCurrentSlideObject.Shapes("Q&A_HiddenCharts").Name = "ComparingResponsesChart"
                ' The compared-by slide's "ChartType" tag decides the layout. "Pie" (any case)
                ' gets a second pasted chart named "ComparingResponsesChartRight". Otherwise, a
                ' value containing "Vbars" (case-sensitive) becomes "Vertical", a value equal to
                ' "Vertical" ignoring case is kept as written, and everything else becomes
                ' "Horizontal". For example, "Vbars3D" gives "Vertical" and "Hbars" gives
                ' "Horizontal".
                ChartDrawingObjType = ComparedByQuestionTextSlide.Tags.Item("ChartType")
                If ChartDrawingObjType.Equals("Pie", StringComparison.CurrentCultureIgnoreCase) Then
                    'this second chart has been added for Pie Charts in comparing responses.
                    ChartShapeRangeObj = ChartHelper.CheckAndAddHiddenChartObject()
                    If ChartShapeRangeObj IsNot Nothing Then
                        ChartShapeRangeObj.Copy()
                        PowerPointCurrentSlideObject.Shapes.Paste()
                        PowerPointCurrentSlideObject.Shapes("Q&A_HiddenCharts").Name = "ComparingResponsesChartRight"
                    End If
                Else
                    If ChartDrawingObjType.Contains("Vbars") Then
                        ChartDrawingObjType = "Vertical"
                    End If

                    If Not ChartDrawingObjType.Equals("Vertical", StringComparison.CurrentCultureIgnoreCase) Then
                        ChartDrawingObjType = "Horizontal"
                    End If
                End If

                ' The drawing key is "ComparingResponse" plus the type, for example
                ' "ComparingResponseVertical" or "ComparingResponsePie". ChartsManager also
                ' receives the comparing answer count and the compared-by answer texts.
                ChartDrawingObj = New ChartsManager
                ChartDrawingObj.DrawChartObject(InsertedComparingResponsesSlideObject, "ComparingResponse" & ChartDrawingObjType, ComparingAnswerCount, True, ComparedByQuestionNumber)

                ReleaseObject(ChartDrawingObj)

            End If


        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ComparingResponsesSlide.InsertComparingResponsesSlide - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally

            ' ReleaseObject is called on each interop variable whether the build finished or not.
            ' The slide that was added stays in the presentation either way.
            ReleaseObject(ChartShapeRangeObj)
            ReleaseObject(ComparedByQuestionTextSlide)
            ReleaseObject(InsertedComparingResponsesSlideObject)
            ReleaseObject(ComparingSlideQuestionShape)
            ReleaseObject(ComparingQuestionTextSlide)

        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ComparingResponsesSlide.InsertComparingResponsesSlide - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
    ''' <summary>
    ''' function to find the slide of the question using its slide number
    ''' </summary>
    ''' <param name="QuestionString"></param>
    ''' <returns>slide ID of the question</returns>
    ''' <remarks></remarks>
    Private Function FindslideByQuestionText(ByVal QuestionString As String) As Integer
        Dim ComparingQuestionSlide As PowerPoint.Slide = Nothing

        ' Turns "slideIndex.text" back into a slide by position and returns that slide's SlideID.
        ' Remove keeps the text before the first dot, and assigning it to an Integer converts it:
        ' "12.Age group" gives 12 and then Slides(12). With no dot, Remove(-1) throws, and any
        ' failure leaves the function returning its default value of 0.
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ComparingResponsesSlide.FindslideByQuestionText - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            Dim ComparingQuestionNumberString As Integer
            Dim ComparingQuestionTextIndex As Integer = QuestionString.IndexOf(".")
            ComparingQuestionNumberString = QuestionString.Remove(ComparingQuestionTextIndex)
            ComparingQuestionSlide = _powerPointApplicationObject.ActivePresentation.Slides(ComparingQuestionNumberString)
            FindslideByQuestionText = ComparingQuestionSlide.SlideID

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ComparingResponsesSlide.FindslideByQuestionText - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ReleaseObject(ComparingQuestionSlide)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ComparingResponsesSlide.FindslideByQuestionText - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Function
    ''' <summary>
    ''' Procedure to format the axis of vertical chart 
    ''' </summary>
    ''' <param name="GraphChartObject "></param>
    ''' <remarks></remarks>
    Private Sub FormatAxisOfVerticalChart(ByRef GraphChartObject As Microsoft.Office.Interop.PowerPoint.Chart)
        ' Strips the chart area formatting and fixes the value axis maximum at 1. That is the 100%
        ' mark, because a cell set to text such as "25%" is stored by Excel as 0.25.
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ComparingResponsesSlide.FormatAxisOfVerticalChart - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            GraphChartObject.ChartArea.ClearFormats()
            With GraphChartObject.Axes(PowerPoint.XlAxisType.xlValue, PowerPoint.XlAxisGroup.xlPrimary)
                .MaximumScaleIsAuto = False
                .MaximumScale = 1
            End With
            ' VaryByCategories gives each point its own colour. ChangeChartColors then sets
            ' colours per point when the "User Defined" scheme applies.
            GraphChartObject.ChartGroups(1).VaryByCategories = True
            ' The gap width is set inside its own Try, so a failure there is only logged and the
            ' titles, axis order and gridlines below are still set.
            Try
                GraphChartObject.Bar3DGroup.GapWidth = 50
            Catch Ex As Exception
                CommonVariableDeclaration.Log.WriteMessage(" ComparingResponsesSlide.FormatAxisOfVerticalChart - Exception: " & Ex.Message & "         Details: " & Ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            End Try

            GraphChartObject.SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementPrimaryCategoryAxisTitleNone)
            GraphChartObject.SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementPrimaryValueAxisTitleNone)
            ' Reverses the category order. GetVerticalChart writes answers bottom-up in column A,
            ' so with 4 answers rows 5 to 2 hold answers 0 to 3, and the reversed axis shows
            ' answer 0 first.
            GraphChartObject.SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementPrimaryCategoryAxisReverse)
            GraphChartObject.SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementPrimaryCategoryGridLinesNone)
            GraphChartObject.SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementPrimaryValueGridLinesNone)
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ComparingResponsesSlide.FormatAxisOfVerticalChart - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ComparingResponsesSlide.FormatAxisOfVerticalChart - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
    ''' <summary>
    ''' Procedure to change the chart type to vertical chart
    ''' </summary>
    ''' <param name="comparingResponsesSlideID "></param>
    ''' <param name="answersTextArray()"></param>
    ''' <remarks></remarks>

    Public Sub GetVerticalChart(ByVal comparingResponsesSlideID As Integer, ByRef answersTextArray() As String)
        ' Rebuilds the vertical chart on an existing comparing-responses slide. It places and
        ' hides the "ComparingResponsesChart" shape, sets the chart type and 3D view, rewrites the
        ' worksheet with the answers and equal percentages, replaces the answer textbox, then
        ' shows both shapes and applies colours. Both shapes stay hidden until their content is in
        ' place.
        Dim AnswerOptionPercentage As Double
        Dim AnswerOptionsArrayNumber As Integer
        Dim GraphRowValue As Integer
        Dim GraphChartShape As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        Dim AnswerOptionTextObject As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        Dim NumberOfAnswers As Integer
        Dim GraphChartObject As Microsoft.Office.Interop.PowerPoint.Chart = Nothing
        Dim ComparingResponsesSlide As PowerPoint.Slide = Nothing
        Dim ComparingResponsesWorkBook As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Dim ComparingResponsesWorkSheet As Microsoft.Office.Interop.Excel.Worksheet = Nothing
        Dim AnswerOptionsPercentageArray(10) As String
        Dim AnswerOptionCountArray(10) As String
        Dim GraphArrayNumber As Integer

        Try
            CommonVariableDeclaration.Log.WriteMessage(" ComparingResponsesSlide.GetVerticalChart - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Fetched here only when neither Load nor InsertComparingResponsesSlide has set it on
            ' this instance.
            If _powerPointApplicationObject Is Nothing Then
                _powerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            End If
            ComparingResponsesSlide = _powerPointApplicationObject.ActivePresentation.Slides.FindBySlideID(comparingResponsesSlideID)

            ' Chart settings are checked under the slide's "SlideID" tag before any drawing.
            ' ChangeChartColors filters the settings tables on that same key.
            _publicFunctionsObject = New PublicFunctions
            ''To Check chart settings in both the presentation settings table and the slide setting table
            ChartHelper.CheckForChartSetting(ComparingResponsesSlide.Tags("SlideID"))
            ReleaseObject(_publicFunctionsObject)
            ''Convert the Numeric option format to 3 from old version
            If CommonVariableDeclaration.DefaultAnswerBulletFormat = "Numeric" Then
                ' A bullet format stored as the word "Numeric" or "Alpha" is replaced by the code
                ' 3 or 1, so AnswerBulletFormat below receives a code. Any other value is left
                ' unchanged.
                CommonVariableDeclaration.DefaultAnswerBulletFormat = 3
            ElseIf CommonVariableDeclaration.DefaultAnswerBulletFormat = "Alpha" Then
                CommonVariableDeclaration.DefaultAnswerBulletFormat = 1
            End If

            'Drawing the vertical chart
            GraphChartShape = ComparingResponsesSlide.Shapes("ComparingResponsesChart")
            ' Fixed placement in points: left 150, top 175, 550 wide and 300 high. The shape stays
            ' hidden until its data and colours are set.
            GraphChartShape.Left = 150
            GraphChartShape.Top = 175
            GraphChartShape.Height = 300
            GraphChartShape.Width = 550
            GraphChartShape.Visible = Microsoft.Office.Core.MsoTriState.msoFalse

            GraphChartObject = GraphChartShape.Chart

            ' The 2D setting chooses flat clustered columns; otherwise cylinder columns are used.
            ' The rotation, elevation and perspective set next shape the 3D view.
            If ChartHelper.Draw2DChart() Then
                GraphChartObject.ChartType = Microsoft.Office.Core.XlChartType.xlColumnClustered
            Else
                GraphChartObject.ChartType = Microsoft.Office.Core.XlChartType.xlCylinderColClustered
            End If
            GraphChartObject.ApplyLayout(2)
            GraphChartObject.RightAngleAxes = False
            GraphChartObject.Rotation = 0
            GraphChartObject.Elevation = 5
            GraphChartObject.Perspective = 0
            GraphChartObject.SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementChartTitleNone)
            GraphChartObject.SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementLegendNone)

            GraphChartObject.Refresh()
            ' SetWorkSheetObject fills the two ByRef variables with the chart's data workbook and
            ' sheet. The sheet is emptied so rows from an earlier draw do not remain, and the
            ' workbook is closed in Finally.
            ChartHelper.SetWorkSheetObject(GraphChartObject, ComparingResponsesWorkBook, ComparingResponsesWorkSheet, False)
            ComparingResponsesWorkSheet.Cells.ClearContents()

            ''Following procedure is used to format the axis of Vertical chart
            FormatAxisOfVerticalChart(GraphChartObject)
            ''To format the Chartfloor area
            GraphChartObject.SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementChartFloorNone)
            ' Deletes the answer textbox left by an earlier draw. On the first draw there is none,
            ' so the exception is logged and drawing continues.
            Try
                ComparingResponsesSlide.Shapes("ComparingResponsesAnswerText").Delete()
            Catch ex As Exception
                CommonVariableDeclaration.Log.WriteMessage(" ComparingResponsesSlide.GetVerticalChart - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            End Try

            ' A new hidden textbox at left 30, top 126, measuring 540 by 356.375 points, gets one
            ' bulleted paragraph per answer. Because each answer is appended with a carriage
            ' return, the last one also ends in one. DeleteBlankAnswerOptions then runs on the
            ' finished text.
            AnswerOptionTextObject = ComparingResponsesSlide.Shapes.AddTextbox(Microsoft.Office.Core.MsoTextOrientation.msoTextOrientationHorizontal, 30, 126, 540, 356.375F)
            AnswerOptionTextObject.Visible = Microsoft.Office.Core.MsoTriState.msoFalse
            AnswerOptionTextObject.Name = "ComparingResponsesAnswerText"
            AnswerOptionTextObject.TextFrame.TextRange.ParagraphFormat.Bullet.Style = ChartHelper.AnswerBulletFormat(CommonVariableDeclaration.DefaultAnswerBulletFormat)
            For AnswerOptionsArrayNumber = 0 To answersTextArray.Length - 1

                AnswerOptionTextObject.TextFrame.TextRange.Text = AnswerOptionTextObject.TextFrame.TextRange.Text & answersTextArray(AnswerOptionsArrayNumber) & vbCr
            Next
            DeleteBlankAnswerOptions(AnswerOptionTextObject)

            ' NumberOfAnswers, capped at Constants.MAX_OPTION_COUNT, only limits the chart's
            ' source range. The worksheet loops below still use the full array length.
            NumberOfAnswers = answersTextArray.Length
            If NumberOfAnswers > Constants.MAX_OPTION_COUNT Then
                NumberOfAnswers = Constants.MAX_OPTION_COUNT
            End If
            ' Every answer gets the same share of 100. For example, 4 answers give 25, written as
            ' the text "25%".
            AnswerOptionPercentage = 100 / answersTextArray.Length
            ' Column A is filled bottom-up: with 4 answers, answer 0 goes to row 5 and answer 3 to
            ' row 2, and row 1 stays empty after ClearContents.
            GraphRowValue = answersTextArray.Length + 1
            For GraphArrayNumber = 2 To answersTextArray.Length + 1
                ComparingResponsesWorkSheet.Cells(GraphRowValue, 1) = GetFormattedAnswerTextString(answersTextArray(GraphArrayNumber - 2))
                GraphRowValue = GraphRowValue - 1
            Next

            GraphRowValue = answersTextArray.Length + 1
            ' Columns B and C receive the same percentage text in each row, and the same text is
            ' kept in the two arrays at indexes 1 to n.
            For GraphArrayNumber = 2 To answersTextArray.Length + 1
                ComparingResponsesWorkSheet.Cells(GraphRowValue, 2) = CType(AnswerOptionPercentage, String) & "%"
                AnswerOptionsPercentageArray(GraphArrayNumber - 1) = CType(AnswerOptionPercentage, String) & "%"
                ComparingResponsesWorkSheet.Cells(GraphRowValue, 3) = CType(AnswerOptionPercentage, String) & "%"
                AnswerOptionCountArray(GraphArrayNumber - 1) = CType(AnswerOptionPercentage, String) & "%"
                GraphRowValue = GraphRowValue - 1
            Next

            ''' code to delete the datalabels from the textboxes
            ChartHelper.DeleteTextBoxDataLabels(ComparingResponsesSlide)
            ' The source range covers rows 1 to NumberOfAnswers + 1, with each column taken as a
            ' series. For example, 4 answers give "=Sheet1!$A$1:$C$5".
            GraphChartObject.SetSourceData(String.Format("=Sheet1!$A$1:$C${0}", NumberOfAnswers + 1), PowerPoint.XlRowCol.xlColumns)
            GraphChartObject.Refresh()
            ' DoEvents lets pending window messages be processed after the refresh and before the
            ' shapes are made visible and recoloured.
            Windows.Forms.Application.DoEvents()
            AnswerOptionTextObject.Visible = Microsoft.Office.Core.MsoTriState.msoTrue
            GraphChartShape.Visible = Microsoft.Office.Core.MsoTriState.msoTrue
            ' Colours are applied once the chart is visible. The chart type value is passed as
            ' text, and ChangeChartColors compares it with its horizontal constant to choose a
            ' colouring branch.
            ChangeChartColors(ComparingResponsesSlide.Tags("SlideID"), GraphChartObject, GraphChartObject.ChartType)
            GraphChartObject.Refresh()
        Catch ex As Exception 'segment to handle the exceptions
            CommonVariableDeclaration.Log.WriteMessage(" ComparingResponsesSlide.GetVerticalChart - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

        Finally
            ' Release failures are caught by this inner Try and only logged, so they do not escape
            ' the method.
            Try
                ReleaseObject(ComparingResponsesSlide)
                ReleaseObject(GraphChartObject)
                ReleaseObject(GraphChartShape)

                ReleaseObject(AnswerOptionTextObject)
                ' The data workbook is closed only when SetWorkSheetObject supplied one.
                If ComparingResponsesWorkBook IsNot Nothing Then
                    ComparingResponsesWorkBook.Close()
                End If
                ReleaseObject(ComparingResponsesWorkSheet)
                ReleaseObject(ComparingResponsesWorkBook)
                ReleaseObject(AnswerOptionsPercentageArray)
                ReleaseObject(AnswerOptionCountArray)
            Catch ex As Exception
                CommonVariableDeclaration.Log.WriteMessage(" ComparingResponsesSlide.GetVerticalChart - Finally - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            End Try
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ComparingResponsesSlide.GetVerticalChart - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
    ''' <summary>
    '''  procedure to add color properties to vertical and horizontal chart
    ''' </summary>
    ''' <param name="TaggedSlideID "></param>
    ''' <param name="ChartObject "></param>
    ''' <param name="ChartType"></param>
    ''' <remarks></remarks>
    Public Sub ChangeChartColors(ByVal TaggedSlideID As String, ByVal ChartObject As Microsoft.Office.Interop.PowerPoint.Chart, ByVal ChartType As String)
        Dim isUsedInBothpresentationTable As String = String.Empty
        Dim FilteredWordString As String = String.Empty
        Dim Red As Integer
        Dim Green As Integer
        Dim Blue As Integer
        Dim presentationSettingDataTable As String = String.Empty
        Dim slideSettingDataTable As String = String.Empty
        Dim presentationID As String = String.Empty
        Dim filterString As String = String.Empty
        Dim ChartColorSchemeName As String = String.Empty
        ' Chooses the colour scheme for one chart and, when it is "User Defined", colours the
        ' first series point by point from the "chartColorN" settings. Each value is looked up for
        ' this slide first, then taken from the first row of the presentation settings table.
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ComparingResponsesSlide.ChangeChartColors - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Dim powerPointApplicationObject As PowerPoint.Application
            powerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            _publicFunctionsObject = New PublicFunctions
            ''Read the chart color scheme from the slide settings, otherwise from the presentation settings
            presentationID = powerPointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").Value
            presentationSettingDataTable = String.Format("{0}_PresentationSettingsDataTable", presentationID)
            ' Both table names start with the "PresentationID" document property, for example
            ' "X_SlideSettingsDataTable" for a presentation ID X.
            slideSettingDataTable = String.Format("{0}_SlideSettingsDataTable", presentationID)
            filterString = "slideID='" & TaggedSlideID & "' and SettingName='chartColors'"
            ' A row of the slide settings table with this slide ID and SettingName "chartColors"
            ' wins. Otherwise the "chartColors" column of the presentation settings row supplies
            ' the scheme.
            If GlobalDataSet.Tables(slideSettingDataTable).Select(filterString).Length > 0 Then
                isUsedInBothpresentationTable = GlobalDataSet.Tables(slideSettingDataTable).Select(filterString)(0).Item("SettingValue")

            Else
                isUsedInBothpresentationTable = GlobalDataSet.Tables(presentationSettingDataTable).Rows(0).Item("chartColors")

            End If


            ' Matching ignores case. "Use PowerPoint Color Scheme" leaves the chart as it is,
            ' "User Defined" applies per-point colours, and any other value also changes nothing.
            If Not isUsedInBothpresentationTable.ToLower() = "Use PowerPoint Color Scheme".ToLower Then
                If isUsedInBothpresentationTable.ToLower = "User Defined".ToLower Then
                    Dim ChartPointCount As Integer
                    ' Horizontal charts colour at most 10 points. ChartPointCount counts down
                    ' while index counts up: with 4 points, point 1 gets chartColor4 and point 4
                    ' gets chartColor1. The For bound is fixed when the loop starts, so the
                    ' decrement does not shorten the loop.
                    If ChartType = Constants.HORIZONTAL_CHART.ToString Then
                        If ChartObject.SeriesCollection(1).Points.Count > 10 Then
                            ChartPointCount = 10
                        Else
                            ChartPointCount = ChartObject.SeriesCollection(1).Points.Count
                        End If
                        For index As Integer = 1 To ChartPointCount
                            If ChartPointCount > 0 AndAlso ChartPointCount > 0 Then
                                filterString = "slideID='" & TaggedSlideID & "' and SettingName='" & String.Format("chartColor{0}", ChartPointCount) & "'"
                                If GlobalDataSet.Tables(slideSettingDataTable).Select(filterString).Length > 0 Then
                                    FilteredWordString = GlobalDataSet.Tables(slideSettingDataTable).Select(filterString)(0).Item("SettingValue")
                                Else
                                    FilteredWordString = GlobalDataSet.Tables(presentationSettingDataTable).Rows(0).Item(String.Format("chartColor{0}", ChartPointCount))
                                End If
                                ' GetRed, GetGreen and GetBlue each take one component from the
                                ' stored setting text, and RGB combines them into the point's
                                ' interior colour.
                                Red = GetRed(FilteredWordString)
                                Green = GetGreen(FilteredWordString)
                                Blue = GetBlue(FilteredWordString)
                                ChartObject.SeriesCollection(1).Points(index).Interior.Color = RGB(Red, Green, Blue)
                                ChartPointCount = ChartPointCount - 1
                            End If
                        Next
                    Else
                        Dim PointCount As Integer = 0
                        ' Other chart types colour every point of the first series. The setting
                        ' name is built from ChartPointCount, while the loop bound is fixed at the
                        ' point count read here.
                        ChartPointCount = ChartObject.SeriesCollection(1).Points.count
                        For PointCount = 1 To ChartPointCount
                            filterString = "slideID='" & TaggedSlideID & "' and SettingName='" & String.Format("chartColor{0}", ChartPointCount) & "'"
                            If GlobalDataSet.Tables(slideSettingDataTable).Select(filterString).Length > 0 Then
                                FilteredWordString = GlobalDataSet.Tables(slideSettingDataTable).Select(filterString)(0).Item("SettingValue")
                            Else
                                FilteredWordString = GlobalDataSet.Tables(presentationSettingDataTable).Rows(0).Item(String.Format("chartColor{0}", ChartPointCount))
                            End If
                            Red = GetRed(FilteredWordString)
                            Green = GetGreen(FilteredWordString)
                            Blue = GetBlue(FilteredWordString)
                            ChartObject.SeriesCollection(1).points(PointCount).Interior.Color = RGB(Red, Green, Blue)
                            ChartPointCount = ChartPointCount + 1
                        Next
                    End If


                End If
            End If
            ' Reached only on success; after an exception, the object created above is not passed
            ' to ReleaseObject.
            ReleaseObject(_publicFunctionsObject)
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ComparingResponsesSlide.ChangeChartColors - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ComparingResponsesSlide.ChangeChartColors - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    Private Sub ignoreSingleVotersHelp_MouseHover(sender As Object, e As EventArgs) Handles ignoreSingleVotersHelp.MouseHover
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ComparingResponsesSlide.ignoreSingleVotersHelp_MouseHover - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' The tooltip text is set again on each hover, with a line break inside it, and stays
            ' up for 20 seconds (20 * 1000 milliseconds).
            ttDescriptors.SetToolTip(Me.ignoreSingleVotersHelp, String.Format("If checked, only voters who participated in both questions {0}will be counted.", Environment.NewLine))
            ttDescriptors.AutoPopDelay = 20 * 1000
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ComparingResponsesSlide.ignoreSingleVotersHelp_MouseHover - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ComparingResponsesSlide.ignoreSingleVotersHelp_MouseHover - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
End Class
