' Presents a PowerPoint dialog that builds data slicing slides. The user picks a question whose
' results are charted, then either a question and answer or a participant descriptor and value to
' filter by, and optionally a second question and answer; the dialog then inserts a new Title Only
' slide tagged with those choices. Load reads the question slides into
' _questionsAndAnswersStructureObject and the descriptors into
' CloseEndedDescriptorStructureObject, and the selection handlers fill the answer combos from
' those arrays. OK_Click turns the combo texts into slide IDs and answer numbers and inserts one
' slide, or one per answer; InsertChartOnDataSlicingSlide then writes the filter tags, the labels
' and the chart shape on each. CalculateDataFilteing later reads those same tags back from a
' slide, filters the stored responses by keypad serial number and redraws the chart, so tag names
' and value formats must match on both sides.
Option Strict Off
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.PowerPoint

Public Class DataSlicingDialog

#Region "Members"

    ''' <summary>
    ''' Combo texts captured when OK runs. Question entries have the form "slideIndex.questionText",
    ''' for example "3.Your role?". Answer entries have the form "answerNumber.answerText" or hold
    ''' the marker "All". FindslideByQuestionText and InsertChartOnDataSlicingSlide split these
    ''' strings at the first dot.
    ''' </summary>
    Private _questionDropDownTextString As String = String.Empty
    Private _dataQuestionDropDownTextString As String = String.Empty
    ''' <summary>
    ''' Read by InsertChartOnDataSlicingSlide to build the first filter's tag and label.
    ''' CalculateDataFilteing clears it in its Finally block.
    ''' </summary>
    Private _answerDropDownTextString As String = String.Empty
    Private _dataQuestion2DropDownTextString As String = String.Empty
    ''' <summary>
    ''' Read by InsertChartOnDataSlicingSlide for the second filter. In insert-all mode OK_Click
    ''' overwrites it with each ddlAnswer2 item in turn.
    ''' </summary>
    Private _answer2DropDownTextString As String = String.Empty

    ''' <summary>
    ''' Backing field for InvokeTimeForDataSlicing. DesignTime scans every question slide and
    ''' inserts at the edited position. RunTime scans only the slides up to the current one and
    ''' inserts after the slide being shown.
    ''' </summary>
    Private _invokeTime As InvokeTime

    ''' <summary>
    ''' Set in OK_Click to the chart question text after its first dot. It becomes the title of each
    ''' inserted slide.
    ''' </summary>
    Private _filteringQuestionString As String = String.Empty

    ''' <summary>
    ''' Set in OK_Click to the filter question text after its first dot.
    ''' </summary>
    Private _filteredByQuestionString As String = String.Empty

    'Object of Question and Answer structure
    Private _questionsAndAnswersStructureObject() As QuestionsAndAnswersStructure

    'Object of Close ended descriptors structure
    Private CloseEndedDescriptorStructureObject As CloseEndedDescriptorStructure()

    'Power point application object
    Private _powerPointApplicationObject As Microsoft.Office.Interop.PowerPoint.Application

    Private _publicFunctionsObject As PublicFunctions

    ''' <summary>
    ''' True while the second-filter panel is shown. Load resets it to False and btnAddSecond
    ''' toggles it. When it is True and Q&amp;A mode is checked, OK_Click reads ddlQuestion2 and
    ''' ddlAnswer2, and InsertChartOnDataSlicingSlide writes the second-filter tags.
    ''' </summary>
    Private _isSecondFilterExist As Boolean = False

    ''' <summary>
    ''' Set by btnInsertAll just before it runs the OK path. It makes OK_Click insert one slide per
    ''' answer instead of a single slide for the selected answer.
    ''' </summary>
    Private _insertAllFlag As Boolean = False

#End Region

#Region "constants"
    ''' <summary>
    ''' Captions that Button1_Click swaps when the second filter is added or removed.
    ''' </summary>
    Private Const BUTTON_REMOVE_TEXT As String = "Remove Second Filter"
    Private Const BUTTON_ADD_TEXT As String = "Add Second Filter"
    ''' <summary>
    ''' Tag names for the second filter. InsertChartOnDataSlicingSlide writes them and
    ''' CalculateDataFilteing reads them back, so both sides must use these same constants.
    ''' </summary>
    Private Const TAG_FILTER_BY_QUESTION2_SILDEID As String = "FilteredByQuestion2SlideID"
    Private Const TAG_FILTER_BY_ANSWER2ID As String = "FilteredByAnswer2ID"
    Private Const TAG_IS_SECOND_FILTER_EXIST As String = "IsSecondFilterExist"
    Private Const TAG_FILTER_BY_ANSWER2_COUNT As String = "FilteredByAnswer2Count"
    Private Const TAG_FILTERED_ANSWER2_COUNT As String = "FilteredAnswer2Count"
#End Region

#Region "constructor"

    ''' <summary>
    ''' Copies the current culture into the UI culture before InitializeComponent runs, so the
    ''' controls are created under the updated UI culture.
    ''' </summary>
    Public Sub New()

        'trigger the current thread to refresh(This fix the font in the textboxes)
        System.Threading.Thread.CurrentThread.CurrentUICulture = System.Threading.Thread.CurrentThread.CurrentCulture

        InitializeComponent()

    End Sub

#End Region

#Region "Properties"
    ''' <summary>
    ''' Shared accessor that lazily creates a dialog when none exists or the last one was disposed,
    ''' so callers always get a usable form. Assigning Nothing through the setter makes the next Get
    ''' build a fresh instance.
    ''' </summary>
    Public Shared Property DefInstance() As DataSlicingDialog
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_vb6FormDefInstance = New DataSlicingDialog
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal value As DataSlicingDialog)
            m_vb6FormDefInstance = value
        End Set
    End Property

    ''' <summary>
    ''' Backing store for DefInstance, shared by every caller of the class.
    ''' </summary>
    Private Shared m_vb6FormDefInstance As DataSlicingDialog
    ''' <summary>
    ''' Must be assigned before the form is shown, because DataSlicingDialog_Load branches on it
    ''' while filling the combos, and OK_Click and InsertChartOnDataSlicingSlide branch on it again.
    ''' </summary>
    Public Property InvokeTimeForDataSlicing() As InvokeTime
        Get
            Return _invokeTime
        End Get
        Set(ByVal value As InvokeTime)
            _invokeTime = value
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Logs the close. The Close call sits inside the Try, so any exception it raises is written to
    ''' the log rather than propagated.
    ''' </summary>
    Private Sub DataSlicingDialog_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        Try
            'Logging
            Log.WriteMessage(" DataSlicingDialog.DataSlicingDialog_FormClosed - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            Me.Close()

        Catch ex As Exception
            'Log exception into log file
            log.WriteMessage(" DataSlicingDialog.DataSlicingDialog_FormClosed - Exception: " + ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try

        'Logging
        log.WriteMessage(" DataSlicingDialog.DataSlicingDialog_FormClosed - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Only toggles the second-question panel: True hides it and False shows it. The form size is
    ''' set elsewhere, not here. Callers keep the panel's visibility in step with
    ''' _isSecondFilterExist.
    ''' </summary>
    Private Sub MakeNormalHeight(isNormal As Boolean)
        Try
            'Logging
            Log.WriteMessage(" DataSlicingDialog.MakeNormalHeigh - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            If (isNormal) Then
                pnlSecondQuestion.Visible = False
            Else
                pnlSecondQuestion.Visible = True
            End If
        Catch ex As Exception
            'Log exception into log file
            log.WriteMessage(" DataSlicingDialog.MakeNormalHeigh - Exception: " + ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try

        'Logging
        log.WriteMessage(" DataSlicingDialog.MakeNormalHeigh - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Fills the combos from the presentation. Each question slide (tag SlideName = Q&amp;A_QSlide)
    ''' supplies one entry, "slideIndex.trimmedQuestion", added to QuestionDropDown,
    ''' DataSliceSlideDropDown and ddlQuestion2. Its answer paragraphs are stored in the matching
    ''' array slot for the selection handlers to use. For example, slide 4 with answers Yes and No
    ''' becomes "4.question" plus Answers {"1.Yes","2.No"}.
    ''' </summary>
    Private Sub DataSlicingDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        _isSecondFilterExist = False
        Dim iSlideIndex As Integer = 0
        Dim questions As String = String.Empty
        'Slide object
        Dim slide As Slide = Nothing
        Dim shape As Shape = Nothing
        Dim iQuestionAndAnswerStructureObjectCounter As Integer = 0

        Try


            'Logging
            log.WriteMessage(" DataSlicingDialog.MakeNormalHeigh - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            _isSecondFilterExist = False

            ' Hides the second-question panel so the screen matches the _isSecondFilterExist =
            ' False set just above.
            MakeNormalHeight(True)

            Icon = My.Resources.TalronoIcon

            ' Must run before the Teams radio button can be used, because
            ' TeamsRadioButton_CheckedChanged refuses to switch when
            ' CloseEndedDescriptorStructureObject is still Nothing.
            CheckForCloseEndedDescriptors()

            ' The interop application object fetched here is reused by the slide scans below.
            _powerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()

            Dim slidesCount As Integer = _powerPointApplicationObject.ActivePresentation.Slides.Count

            'Select Radio Button
            QuestandAnswRadioButton.Checked = True

            'Clear the items from drop down control
            QuestionDropDown.Items.Clear()
            DataSliceSlideDropDown.Items.Clear()
            AnswerDropDown.Items.Clear()

            ' The second-filter combos are cleared together with the first ones, so every combo is
            ' rebuilt from the same scan.
            ddlQuestion2.Items.Clear()
            ddlAnswer2.Items.Clear()

            'If Design Time Is selected
            If InvokeTimeForDataSlicing = InvokeTime.DesignTime Then
                'Fetch active presentation slides collection
                For Each slide In _powerPointApplicationObject.ActivePresentation.Slides

                    ' At design time every slide in the presentation is considered. This
                    ' comparison is case-sensitive, while the runtime branch ignores case.
                    If slide.Tags("SlideName").Equals("Q&A_QSlide") Then

                        ' Each slide has its own Try. A failure while reading one slide is logged
                        ' and the counter is not advanced, so the next question slide reuses the
                        ' same array slot.
                        Try
                            'Fetch shapes by checking if shape name is "Q&A_questions"
                            If slide.Shapes("Q&A_questions") IsNot Nothing Then
                                shape = slide.Shapes("Q&A_questions")
                                ' Grows the array by one slot per question slide. The slot index
                                ' equals the counter, so array order follows the order in which
                                ' the combos are filled.
                                ReDim Preserve _questionsAndAnswersStructureObject(iQuestionAndAnswerStructureObjectCounter)
                                questions = shape.TextFrame.TextRange.Text
                                'Trim text by removing unwanted characters
                                questions = TrimText(questions)
                                'fetch questions
                                QuestionDropDown.Items.Add(slide.SlideIndex.ToString() & "." & questions)
                                DataSliceSlideDropDown.Items.Add(slide.SlideIndex.ToString() & "." & questions)
                                ddlQuestion2.Items.Add(slide.SlideIndex.ToString() & "." & questions)
                                ' Stores exactly the combo item text, because the selection
                                ' handlers find the slot by comparing against the combo's Text.
                                _questionsAndAnswersStructureObject(iQuestionAndAnswerStructureObjectCounter).Questions = slide.SlideIndex.ToString() & "." & questions

                            End If
                            'Fetch shapes by checking if shape name is "Q&A_answers"
                            If slide.Shapes("Q&A_answers") IsNot Nothing Then
                                ' Answers is sized to the paragraph count. A paragraph that trims
                                ' to empty leaves its slot Nothing, so the numbering stays
                                ' positional: with paragraphs A, blank, C the array is {"1.A",
                                ' Nothing, "3.C"}.
                                shape = slide.Shapes("Q&A_answers")
                                'Resizing the array for getting exact number of elements
                                ReDim _questionsAndAnswersStructureObject(iQuestionAndAnswerStructureObjectCounter).Answers(shape.TextFrame.TextRange.Paragraphs(,).Count - 1)
                                'fetch answers
                                For iSlideIndex = 0 To shape.TextFrame.TextRange.Paragraphs(,).Count - 1
                                    ' PowerPoint paragraphs are 1-based, so the zero-based loop
                                    ' index is shifted by one.
                                    questions = shape.TextFrame.TextRange.Paragraphs(iSlideIndex + 1, ).Text
                                    'Trim text by removing unwanted characters
                                    questions = TrimText(questions)
                                    If Not questions.Equals("") Then
                                        ' The "number." prefix is the answer ID.
                                        ' InsertChartOnDataSlicingSlide later recovers it by
                                        ' cutting the string at the first dot, so the prefix must
                                        ' stay first.
                                        _questionsAndAnswersStructureObject(iQuestionAndAnswerStructureObjectCounter).Answers(iSlideIndex) = (iSlideIndex + 1) & "." & questions
                                    End If
                                    questions = ""
                                Next
                            End If

                            ' Advanced only after both shapes were read without an exception.
                            iQuestionAndAnswerStructureObjectCounter += 1
                        Catch ex As Exception
                            'Log exception into log file
                            log.WriteMessage(" DataSlicingDialog.MakeNormalHeigh - Exception: " + ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
                        End Try

                    End If

                Next

            Else

                Dim slideObject As Slide = Nothing

                iQuestionAndAnswerStructureObjectCounter = 0
                ' During a slideshow only slides 1 through the current slide are scanned, so the
                ' offered questions are those at or before the slide being shown.
                For i As Integer = 1 To PowerPointCurrentSlideObject.SlideIndex
                    slideObject = _powerPointApplicationObject.ActivePresentation.Slides.Item(i)


                    ' The SlideName comparison here ignores case.
                    If slideObject.Tags("SlideName").Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase) Then
                        Try

                            If slideObject.Shapes("Q&A_questions") IsNot Nothing Then
                                shape = slideObject.Shapes("Q&A_questions")
                                ' Same slot handling as the design-time branch: one array slot per
                                ' question slide, indexed by the counter.
                                ReDim Preserve _questionsAndAnswersStructureObject(iQuestionAndAnswerStructureObjectCounter)
                                questions = shape.TextFrame.TextRange.Text
                                'Trim text by removing unwanted characters
                                questions = TrimText(questions)

                                QuestionDropDown.Items.Add(slideObject.SlideIndex.ToString() & "." & questions)
                                DataSliceSlideDropDown.Items.Add(slideObject.SlideIndex.ToString() & "." & questions)
                                ddlQuestion2.Items.Add(slideObject.SlideIndex.ToString() & "." & questions)
                                _questionsAndAnswersStructureObject(iQuestionAndAnswerStructureObjectCounter).Questions = slideObject.SlideIndex.ToString() & "." & questions
                            End If

                            If slideObject.Shapes("Q&A_answers") IsNot Nothing Then
                                shape = slideObject.Shapes("Q&A_answers")
                                'Resizing the array for getting exact number of elements
                                ReDim _questionsAndAnswersStructureObject(iQuestionAndAnswerStructureObjectCounter).Answers(shape.TextFrame.TextRange.Paragraphs(,).Count - 1)
                                'fetch answers
                                For iSlideIndex = 0 To shape.TextFrame.TextRange.Paragraphs(,).Count
                                    questions = shape.TextFrame.TextRange.Paragraphs(iSlideIndex + 1, ).Text
                                    'Trim text by removing unwanted characters
                                    questions = TrimText(questions)
                                    If Not questions.Equals("") Then
                                        _questionsAndAnswersStructureObject(iQuestionAndAnswerStructureObjectCounter).Answers(iSlideIndex) = (iSlideIndex + 1) & "." & questions
                                    End If
                                    questions = ""
                                Next
                            End If

                            ' Advanced only when the slide was read without an exception.
                            iQuestionAndAnswerStructureObjectCounter += 1
                        Catch ex As Exception
                            'Log exception into log file
                            log.WriteMessage(" DataSlicingDialog.MakeNormalHeigh - Exception1: " + ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
                        End Try
                    End If
                Next
            End If


            ' Defaults: QuestionDropDown shows its last entry, the latest question slide found.
            ' The filter combo and ddlQuestion2 show their first entry.
            If Not QuestionDropDown.Items.Count = 0 And Not DataSliceSlideDropDown.Items.Count = 0 Then
                Dim count As Integer = QuestionDropDown.Items.Count
                'setting initial text of combo box to display
                QuestionDropDown.Text = QuestionDropDown.Items.Item(count - 1)
                ' The filter combo starts on its first question. The answer list is filled by
                ' DataSliceSlideDropDown_SelectedIndexChanged once a selection is made.
                DataSliceSlideDropDown.Text = DataSliceSlideDropDown.Items.Item(0)
                If Not ddlQuestion2.Items.Count = 0 Then
                    ddlQuestion2.Text = ddlQuestion2.Items.Item(0)
                End If

            End If

        Catch ex As Exception
            'Log exception into log file
            log.WriteMessage(" DataSlicingDialog.MakeNormalHeigh - Exception2: " + ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally

            ' Releases the COM references left in the loop variables after the scan.
            ReleaseObject(slide)
            ReleaseObject(shape)
        End Try

        log.WriteMessage(" DataSlicingDialog.MakeNormalHeigh - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Rebuilds AnswerDropDown for the filter selected in DataSliceSlideDropDown. In Q&amp;A mode
    ''' it copies the Answers of the first array slot whose question text matches, ignoring case. In
    ''' Teams mode it copies the values of the first matching descriptor. After the rebuild the
    ''' first entry is preselected.
    ''' </summary>
    Private Sub DataSliceSlideDropDown_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataSliceSlideDropDown.SelectedIndexChanged

        Dim i As Integer = 0
        Dim iAnswer As Integer = 0
        Try

            'Logging
            log.WriteMessage(" DataSlicingDialog.DataSliceSlideDropDown_SelectedIndexChanged - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            'Clearing all the items first
            AnswerDropDown.Items.Clear()

            If QuestandAnswRadioButton.Checked Then


                'Add Items to drop down control depend on selected question by looping into array
                For i = 0 To _questionsAndAnswersStructureObject.Length - 1
                    If _questionsAndAnswersStructureObject(i).Questions.Equals(DataSliceSlideDropDown.Text, StringComparison.CurrentCultureIgnoreCase) Then

                        For iAnswer = 0 To _questionsAndAnswersStructureObject(i).Answers.Length - 1
                            AnswerDropDown.Items.Add(_questionsAndAnswersStructureObject(i).Answers(iAnswer))
                        Next
                        ' Stops at the first match, so if two slots hold the same question text
                        ' only the earlier one's answers are shown.
                        Exit For
                    End If
                Next
            ElseIf TeamsRadioButton.Checked Then

                'Add Items to drop down control depend on selected question by looping into array
                For i = 0 To (CloseEndedDescriptorStructureObject.Length - 1)

                    If CloseEndedDescriptorStructureObject(i).CloseEndedDescriptor.Equals(DataSliceSlideDropDown.Text, StringComparison.CurrentCultureIgnoreCase) Then
                        For iAnswer = 0 To (CloseEndedDescriptorStructureObject(i).CloseEndedDescriptorValues.Length - 1)
                            AnswerDropDown.Items.Add(CloseEndedDescriptorStructureObject(i).CloseEndedDescriptorValues(iAnswer))
                        Next
                        Exit For
                    End If

                Next
            End If

            'set selected index if item count>1
            If AnswerDropDown.Items.Count <> 0 Then
                ' Preselects the first answer, so OK_Click always has an answer text unless the
                ' list is empty.
                AnswerDropDown.Text = AnswerDropDown.Items.Item(0)
            End If

        Catch ex As Exception
            'Log exception into log file
            log.WriteMessage(" DataSlicingDialog.DataSliceSlideDropDown_SelectedIndexChanged - Exception: " + ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try

        'Logging
        log.WriteMessage(" DataSlicingDialog.DataSliceSlideDropDown_SelectedIndexChanged - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Runs only when Q&amp;A mode becomes checked; the unchecked event is ignored. It shows
    ''' btnAddSecond and swaps the label texts. It then refills the filter combos from the already
    ''' loaded array rather than rescanning the slides. QuestionDropDown, the chart question, is
    ''' left untouched in both modes.
    ''' </summary>
    Private Sub QuestandAnswRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuestandAnswRadioButton.CheckedChanged

        Try


            'Logging
            log.WriteMessage(" DataSlicingDialog.QuestandAnswRadioButton_CheckedChanged - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            Dim iRowIndex As Integer = 0

            If QuestandAnswRadioButton.Checked Then

                btnAddSecond.Visible = True
                Label3.Text = My.Resources.DataFilteringAnswerDropDownLabelText
                Label4.Text = My.Resources.DataFilteringQuestionDropDownLabelText

                'clear items from dropdown control
                DataSliceSlideDropDown.Items.Clear()
                AnswerDropDown.Items.Clear()

                ddlQuestion2.Items.Clear()
                ddlAnswer2.Items.Clear()

                'Loop carry on all elements in questionsAndAnswersStructureObject array
                If Not _questionsAndAnswersStructureObject Is Nothing Then
                    For iRowIndex = 0 To _questionsAndAnswersStructureObject.Length - 1
                        'Add items to comboBox
                        If Not _questionsAndAnswersStructureObject(iRowIndex).Questions Is Nothing Then
                            DataSliceSlideDropDown.Items.Add(_questionsAndAnswersStructureObject(iRowIndex).Questions)

                            ddlQuestion2.Items.Add(_questionsAndAnswersStructureObject(iRowIndex).Questions)
                        End If
                    Next
                End If

                ' Selects the first filter question and the first second-filter question after the
                ' refill.
                If Not DataSliceSlideDropDown.Items.Count = 0 Then
                    DataSliceSlideDropDown.Text = DataSliceSlideDropDown.Items.Item(0)
                End If

                If Not ddlQuestion2.Items.Count = 0 Then
                    ddlQuestion2.Text = ddlQuestion2.Items.Item(0)
                End If

            End If
        Catch ex As Exception
            'Log exception into log file
            log.WriteMessage(" DataSlicingDialog.QuestandAnswRadioButton_CheckedChanged - Exception: " + ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try

        'Logging
        log.WriteMessage(" DataSlicingDialog.QuestandAnswRadioButton_CheckedChanged - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Runs only when Teams mode becomes checked. It hides btnAddSecond, swaps the label texts and
    ''' fills the filter combo with descriptor names, selecting the last one.
    ''' </summary>
    Private Sub TeamsRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TeamsRadioButton.CheckedChanged
        Try


            'Logging
            log.WriteMessage(" DataSlicingDialog.TeamsRadioButton_CheckedChanged - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            Dim iRowIndex As Integer = 0

            If TeamsRadioButton.Checked Then

                btnAddSecond.Visible = False
                Label3.Text = My.Resources.DataFilteringTeamsDescriptorDropDownLabelText
                Label4.Text = My.Resources.DataFilteringTeamsDropDownLabelText

                'clear items from dropdown control
                DataSliceSlideDropDown.Items.Clear()
                AnswerDropDown.Items.Clear()

                ' No descriptors were loaded, so the handler explains this and switches back to
                ' Q&A mode. Checking that button raises its own handler, which refills the combos
                ' with questions before this handler returns.
                If CloseEndedDescriptorStructureObject Is Nothing Then
                    MessageBox.Show(My.Resources.SelectParticipantListWithClosedEndedMessage, APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    QuestandAnswRadioButton.Checked = True
                    Return
                End If

                'Loop carry on all elements in questionsAndAnswersStructureObject array
                If Not CloseEndedDescriptorStructureObject Is Nothing Then
                    For iRowIndex = 0 To CloseEndedDescriptorStructureObject.Length - 1
                        'Add items to comboBox
                        DataSliceSlideDropDown.Items.Add(CloseEndedDescriptorStructureObject(iRowIndex).CloseEndedDescriptor)
                    Next
                End If

                ' The last descriptor is selected here, while Q&A mode selects the first question.
                If Not DataSliceSlideDropDown.Items.Count = 0 Then
                    'select the last item
                    Dim count As Integer = DataSliceSlideDropDown.Items.Count
                    DataSliceSlideDropDown.Text = DataSliceSlideDropDown.Items.Item(count - 1)
                End If


            End If
        Catch ex As Exception
            'Log exception into log file
            log.WriteMessage(" DataSlicingDialog.TeamsRadioButton_CheckedChanged - Exception: " + ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try

        'Logging
        log.WriteMessage(" DataSlicingDialog.TeamsRadioButton_CheckedChanged - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Inserts the data slicing slides. Each pass adds a Title Only slide, tags it as
    ''' DataSlicingSlide with IDs derived from the presentation, titles it with the chart question
    ''' and hands it to InsertChartOnDataSlicingSlide with the three question slide IDs. Without
    ''' insert-all the loop stops after one slide. With insert-all and no second filter, three
    ''' answers give three slides for "1.A", "2.B" and "3.C". With insert-all and a second filter,
    ''' the first answer stays fixed while ddlAnswer2's items are stepped through. If the relevant
    ''' list is empty, no slide is inserted.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        'slide object
        Dim tempSlideObject As Slide = Nothing
        Dim tempPresentationSlideObject As Slide = Nothing
        'temp index
        Dim slideIndex As Integer = 0
        Dim questionIndex As Integer = 0
        Dim dataQuestionIndex As Integer = 0
        Dim dataQuestion2Index As Integer = 0
        Dim shape As Shape = Nothing
        Dim questionsSlideId As Integer = 0
        'string to hold sub title string in first slide
        Dim tempStringData As String = String.Empty
        Dim tempPresentationID As String = String.Empty

        Dim progress As New Progress

        Dim data2SlideID As String = ""
        Dim answer2DropDownTextString As String = String.Empty

        Dim iAnswer1Count As Integer = 0

        Try

            'Logging
            log.WriteMessage(" DataSlicingDialog.OK_Click - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            ' The wait form is shown only when the dialog was not started from the response
            ' manager, and the Finally block ends it under the same condition.
            If Not IsDataFilteringSlideInsertedFromResponseManager Then
                'Show wait form
                progress.ShowWaitMessage1()
            End If

            'If both drop downs are logically empty then throw message
            If String.IsNullOrEmpty(QuestionDropDown.Text) AndAlso String.IsNullOrEmpty(DataSliceSlideDropDown.Text) Then
                ' Substitutes the application name into the resource message before showing it.
                MessageBox.Show(My.Resources.InsertSlidesForDataFilteringMessage.Replace("EZ-VOTE", APPLICATION_NAME), APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.Dispose()
                ' Exit Sub still runs the Finally block below, which ends the wait form and clears
                ' the captured texts.
                Exit Sub
            End If

            dataQuestion2Index = 0

            'assign selected value to drop down text string
            _questionDropDownTextString = QuestionDropDown.Text
            _dataQuestionDropDownTextString = DataSliceSlideDropDown.Text
            ' "All" acts as a marker that the loop below replaces with each real answer text in
            ' turn.
            If _insertAllFlag Then
                _answerDropDownTextString = "All"
                answer2DropDownTextString = "All"
            Else
                _answerDropDownTextString = AnswerDropDown.Text
                answer2DropDownTextString = AnswerDropDown.Text
            End If


            If QuestandAnswRadioButton.Checked Then
                _dataQuestionDropDownTextString = DataSliceSlideDropDown.Text
                ' Converts the "slideIndex.text" entry into the slide's SlideID, which stays fixed
                ' if slides are later reordered. The result is 0 if parsing or lookup fails.
                dataQuestionIndex = FindslideByQuestionText(_dataQuestionDropDownTextString)
                If _isSecondFilterExist Then
                    _dataQuestion2DropDownTextString = ddlQuestion2.Text

                    ' With a second filter, insert-all steps only through the second answers, so
                    ' the first answer reverts to the one selected in AnswerDropDown.
                    If _insertAllFlag Then
                        _answerDropDownTextString = AnswerDropDown.Text
                        answer2DropDownTextString = AnswerDropDown.Text
                        _answer2DropDownTextString = "All"
                        data2SlideID = "All"
                    Else
                        _answer2DropDownTextString = ddlAnswer2.Text
                        data2SlideID = ddlAnswer2.Text
                    End If

                    ' A value of 0 here makes InsertChartOnDataSlicingSlide skip the second-filter
                    ' tags.
                    dataQuestion2Index = FindslideByQuestionText(_dataQuestion2DropDownTextString)

                    ' The number of second answers, used as the loop length when a second filter
                    ' exists.
                    iAnswer1Count = ddlAnswer2.Items.Count
                End If
            End If
            Dim iAnswerCounter As Integer = 0
            ' The loop length is the item count of whichever answer list insert-all steps through.
            ' Without insert-all the loop still ends after its first pass.
            If _isSecondFilterExist Then
                iAnswerCounter = iAnswer1Count
            Else
                iAnswerCounter = AnswerDropDown.Items.Count
            End If
            Dim x As Integer = 0
            For x = 0 To iAnswerCounter - 1

                'If "All" option is selected in AnswerDropDown combobox then assign value in answerDropDownTextString
                If _isSecondFilterExist Then
                    ' In "All" mode each pass takes the answer at position x. When the flag is off
                    ' the fields keep the selected text and the loop exits after the first slide.
                    If data2SlideID.Equals("All", StringComparison.CurrentCultureIgnoreCase) Then
                        _answer2DropDownTextString = ddlAnswer2.Items.Item(x).ToString()
                    End If
                Else
                    If answer2DropDownTextString.Equals("All", StringComparison.CurrentCultureIgnoreCase) Then
                        _answerDropDownTextString = AnswerDropDown.Items.Item(x).ToString()
                    End If
                End If


                ' The chart question's SlideID is the same on every pass; it is resolved the same
                ' way as the filter question.
                questionsSlideId = FindslideByQuestionText(_questionDropDownTextString)
                _powerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()

                If InvokeTimeForDataSlicing = InvokeTime.DesignTime Then

                    Try 'Find Current Slide Index
                        ' Design time inserts at the index reported by GetSlideIndex. If that call
                        ' throws, the slide is appended after the last slide.
                        slideIndex = PowerPointWrapper.GetSlideIndex()
                    Catch ex As Exception
                        slideIndex = _powerPointApplicationObject.ActivePresentation.Slides.Count + 1
                    End Try

                Else
                    'Find current slide object 
                    tempPresentationSlideObject = _powerPointApplicationObject.ActivePresentation.SlideShowWindow.View.Slide
                    'store index of the current slide
                    slideIndex = tempPresentationSlideObject.SlideIndex + 1
                End If


                'Add slide
                _powerPointApplicationObject.ActivePresentation.Slides.Add(slideIndex, PpSlideLayout.ppLayoutTitleOnly)
                ' Slides.Add inserted the slide at slideIndex, so the item at that index is the
                ' new slide.
                tempSlideObject = _powerPointApplicationObject.ActivePresentation.Slides.Item(slideIndex)

                'fetch the slideid using current slide object
                questionIndex = tempSlideObject.SlideID
                ' The new slide's SlideID, as text, is stored in its SlideID tag and appended to
                ' the presentation ID in SlideMasterID ("presentationID:slideID").
                tempPresentationID = questionIndex.ToString()

                'fetch presentation id from active presentation
                tempStringData = _powerPointApplicationObject.ActivePresentation.CustomDocumentProperties.Item("PresentationID").Value.ToString() + ":" + tempPresentationID


                'Add tags
                tempSlideObject.Tags.Add("SlideMasterID", tempStringData)
                ' SlideName marks the slide as a data slicing slide, and IsPolled starts at No.
                tempSlideObject.Tags.Add("SlideName", "DataSlicingSlide")
                tempSlideObject.Tags.Add("SlideID", tempPresentationID)
                tempSlideObject.Tags.Add("IsPolled", "No")

                ' Makes the new slide the shared current slide. At runtime, Load bounds its slide
                ' scan by this object's SlideIndex.
                PowerPointCurrentSlideObject = tempSlideObject

                'Selecting temp slide object
                If InvokeTimeForDataSlicing = InvokeTime.DesignTime Then
                    ' The slide is selected only at design time, since a slideshow has no editing
                    ' selection.
                    tempSlideObject.Select()
                End If

                'Fetch index of first occurrence of char "."
                slideIndex = QuestionDropDown.Text.IndexOf(".")
                'Fetch text after char "."
                _filteringQuestionString = QuestionDropDown.Text.Substring(slideIndex + 1)

                ' slideIndex is reused as the position of the first dot. For "12.How satisfied?"
                ' it is 2, so the text becomes "How satisfied?". Without a dot, IndexOf gives -1
                ' and the whole text is kept.
                slideIndex = DataSliceSlideDropDown.Text.IndexOf(".")
                'Fetch text after char "."
                _filteredByQuestionString = DataSliceSlideDropDown.Text.Substring(slideIndex + 1)

                'Change Title shape name
                For Each shape In tempSlideObject.Shapes
                    ' The Title Only layout's title placeholder is renamed TitleTextBox and given
                    ' the chart question. Only the first shape named "Title 1" is changed.
                    If shape.Name.Equals("Title 1", StringComparison.CurrentCultureIgnoreCase) Then
                        shape.Name = "TitleTextBox"
                        shape.TextFrame.TextRange.Text = _filteringQuestionString
                        'alignment is set to centre after copying the text
                        shape.TextFrame.TextRange.ParagraphFormat.Alignment = PpParagraphAlignment.ppAlignCenter
                        Exit For
                    End If
                Next

                ' From the response manager the hidden chart is pasted here, before the chart is
                ' built. InsertChartOnDataSlicingSlide checks for DataFilteringChart, so it does
                ' not paste a second copy.
                If IsDataFilteringSlideInsertedFromResponseManager Then
                    Dim objHiddenChart As Shape = ChartHelper.CheckAndAddHiddenChartObject()
                    objHiddenChart.Copy()
                    tempSlideObject.Shapes.Paste()
                    tempSlideObject.Shapes("Q&A_HiddenCharts").Name = "DataFilteringChart"
                    ReleaseObject(objHiddenChart)
                End If


                'Passing temp values in function InsertChartOnDataSlicingSlide
                InsertChartOnDataSlicingSlide(tempSlideObject, questionsSlideId, dataQuestionIndex, dataQuestion2Index)

                'if "All" option is selected in AnswerDropDown combobox then exit loop
                If _isSecondFilterExist Then
                    ' Ends the loop after the first slide unless the relevant answer text is the
                    ' "All" marker.
                    If Not data2SlideID.Equals("All", StringComparison.CurrentCultureIgnoreCase) Then
                        Exit For
                    End If
                Else
                    If Not answer2DropDownTextString.Equals("All", StringComparison.CurrentCultureIgnoreCase) Then
                        Exit For
                    End If
                End If



            Next
            ' At runtime the response manager form is told that a data slicing slide was inserted.
            If (InvokeTimeForDataSlicing = InvokeTime.RunTime) Then
                ResponseManagerFormObject.IsDataSlicingSlideInserted = True
            End If

        Catch ex As Exception
            'Log exception into log file
            log.WriteMessage(" DataSlicingDialog.OK_Click - Exception: " + ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally

            Try
                ' The cleanup runs on success, on error and after the early Exit Sub. Its own Try
                ' keeps a failure here from hiding the outcome already logged.
                If Not IsDataFilteringSlideInsertedFromResponseManager Then
                    'close wait form
                    progress.EndWaitMessage1()
                End If


                Me.Close()

                'Empty the value of drop down text string
                _questionDropDownTextString = ""
                ' Clears the captured question texts so the next OK starts from the combos again.
                _dataQuestionDropDownTextString = ""


                ReleaseObject(tempPresentationSlideObject)
                ' Releases the COM reference to the slideshow slide and the shared
                ' DataSlicingObject.
                ReleaseObject(DataSlicingObject)

            Catch ex As Exception
                'Log exception into log file
                log.WriteMessage(" DataSlicingDialog.OK_Click - Finally - Exception: " + ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
            End Try
        End Try
        log.WriteMessage(" DataSlicingDialog.OK_Click - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Pressing Escape disposes the dialog without inserting anything.
    ''' </summary>
    Private Sub DataSlicingDialog_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            'Logging
            Log.WriteMessage(" DataSlicingDialog.DataSlicingDialog_KeyDown - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            'close the dialog if ESC key is pressed
            If e.KeyCode = Keys.Escape Then
                Me.Dispose()
            End If

        Catch ex As Exception
            'Log exception into log file
            log.WriteMessage(" DataSlicingDialog.DataSlicingDialog_KeyDown - Exception: " + ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try

        'Logging
        log.WriteMessage(" DataSlicingDialog.DataSlicingDialog_KeyDown - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Loads participant descriptors from the global DataTable
    ''' "&lt;PresentationID&gt;_CustomFieldInfoDataTable". A row with an empty FieldValue names a
    ''' descriptor, and rows with the same FieldName and a non-empty FieldValue supply its values.
    ''' If no descriptor row exists, CloseEndedDescriptorStructureObject stays Nothing, which blocks
    ''' Teams mode.
    ''' </summary>
    Private Sub CheckForCloseEndedDescriptors()
        Dim tableName As String = String.Empty
        Dim dataRowCollectionArray() As DataRow = Nothing
        Dim iCount As Integer = 0
        Dim tempDataRow As DataRow = Nothing
        Dim filterDataRow As DataRow = Nothing
        Dim filterCriteria As String = String.Empty
        Dim tempDataTable As DataTable = Nothing
        Try


            Log.WriteMessage(" DataSlicingDialog.CheckForCloseEndedDescriptors - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)


            _powerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            'Fetch the active presentation id
            tableName = _powerPointApplicationObject.ActivePresentation.CustomDocumentProperties.Item("PresentationID").value & "_CustomFieldInfoDataTable"

            'Code for fetching datatable from global dataset starts here
            FetchDataTableFromGlobalDataSet(tempDataTable, GlobalDataSet.Tables(tableName))


            'If tempDataTable is not nothing and its count is also not zero
            If tempDataTable IsNot Nothing AndAlso (Not (tempDataTable.Rows.Count = 0)) Then
                'loop through all the data rows to fetch closeEndedDescriptors
                For Each tempDataRow In tempDataTable.Rows
                    ' Each descriptor row gets its own array slot, grown one at a time with ReDim
                    ' Preserve, so slot order follows row order.
                    If String.IsNullOrEmpty(tempDataRow.Item("FieldValue")) Then
                        ReDim Preserve CloseEndedDescriptorStructureObject(iCount)
                        'Store data into array
                        CloseEndedDescriptorStructureObject(iCount).CloseEndedDescriptor = tempDataRow.Item("FieldName")
                        ' Single quotes are doubled for the DataTable.Select expression, so a name
                        ' such as O'Neil becomes 'O''Neil' and does not end the literal early.
                        filterCriteria = String.Format("FieldName='{0}' and  FieldValue<>''", Replace(CloseEndedDescriptorStructureObject(iCount).CloseEndedDescriptor, "'", "''"))

                        If tempDataTable.Select(filterCriteria).Length > 0 Then
                            dataRowCollectionArray = tempDataTable.Select(filterCriteria)
                        End If

                        If (dataRowCollectionArray IsNot Nothing) Then
                            Dim index As Integer = 0
                            ' The values array gets one slot per matching row. A row whose
                            ' FieldValue is empty leaves its slot Nothing.
                            ReDim Preserve CloseEndedDescriptorStructureObject(iCount).CloseEndedDescriptorValues(dataRowCollectionArray.Length - 1)
                            For index = 0 To dataRowCollectionArray.Length - 1
                                filterDataRow = dataRowCollectionArray(index)
                                If Not String.IsNullOrEmpty(filterDataRow.Item("FieldValue")) Then
                                    CloseEndedDescriptorStructureObject(iCount).CloseEndedDescriptorValues(index) = filterDataRow.Item("FieldValue")
                                End If

                            Next
                        End If
                        iCount = iCount + 1
                    End If

                Next
            End If

        Catch ex As Exception
            'Log exception into log file
            Log.WriteMessage(" DataSlicingDialog.CheckForCloseEndedDescriptors - Exception: " + ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        'Logging
        Log.WriteMessage(" DataSlicingDialog.CheckForCloseEndedDescriptors - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Turns a combo entry "slideIndex.text" into that slide's SlideID. The digits before the first
    ''' dot are converted implicitly (Option Strict Off) to a 1-based slide index: "5.Age?" gives
    ''' Remove(1) = "5", then Slides.Item(5).SlideID. The index was captured when the dialog loaded.
    ''' On any exception, such as no dot or an index out of range, the logged error leaves the
    ''' result at 0.
    ''' </summary>
    Private Function FindslideByQuestionText(ByVal QuestionString As String) As Integer

        Dim slide As Slide = Nothing
        Dim questionSlideIndex As Integer = 0
        Dim questionSlideID As Integer = 0
        Dim index As Integer = 0

        Try

            Log.WriteMessage(" DataSlicingDialog.FindslideByQuestionText - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            'get active powerPoint application object
            _powerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()

            index = QuestionString.IndexOf(".")
            'Remove text from index value to the end
            questionSlideIndex = QuestionString.Remove(index)
            slide = _powerPointApplicationObject.ActivePresentation.Slides.Item(questionSlideIndex)

            questionSlideID = slide.SlideID


        Catch ex As Exception
            'Log exception into log file
            log.WriteMessage(" DataSlicingDialog.FindslideByQuestionText - Exception: " + ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)

        Finally

            ' Releases the COM slide reference whether or not the lookup succeeded.
            ReleaseObject(slide)
        End Try

        log.WriteMessage(" DataSlicingDialog.FindslideByQuestionText - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
        Return questionSlideID

    End Function

    ''' <summary>
    ''' Fills a freshly inserted slide. It writes the tags that CalculateDataFilteing reads back,
    ''' adds a text box of answer labels, ensures a shape named DataFilteringChart, draws the chart
    ''' for the presentation's chart type and adds a bold caption such as "Data filtered on-No and
    ''' Female". Positions and sizes are in points.
    ''' </summary>
    Private Sub InsertChartOnDataSlicingSlide(ByRef DataSlicingSlide As Slide, ByVal FilteredQuestionSlideIDInteger As Integer, ByVal FilteredByQuestionSlideIDInteger As Integer, FilteredByQuestion2SlideIDInteger As Integer)

        'Declare various constants value
        Const xPosition As Single = 85
        Const xPosition1 As Single = 18
        Const yPosition As Single = 126
        Const yPosition1 As Single = 480
        Const chartWidth As Single = 540
        Const textboxWidth As Single = 678
        Const chartHeight As Single = 356.375F
        Const textboxHeight As Single = 28.8F

        Dim FilteredQuestionSlide As Slide = Nothing
        Dim i As Integer = 0
        Dim textData As String = String.Empty

        ' Holds the answer labels passed to the chart; it has ten slots, indices 0 to 9.
        Dim arrStringData(9) As String
        'Variable to hold the total numbers of the answers(for sliced data)
        Dim iSlicedDataAnswers As Integer = 0
        'Variables to hold the index of 1st occurence of "."
        Dim answerIndex As Integer = 0
        Dim questionIndex As Integer = 0

        Dim answerText As String = String.Empty
        Dim answer2Text As String = String.Empty
        Dim DataFilteringTextBox As Shape = Nothing

        Try
            'Logging
            log.WriteMessage(" DataSlicingDialog.InsertChartOnDataSlicingSlide - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)


            ' Refreshes the shared charts manager used to draw the Vertical chart type below.
            CommonVariableDeclaration.chartsManagerObject = Common_Functions.GetChartsManagerObject()
            'Find the filtered question slide
            FilteredQuestionSlide = DataSlicingSlide.Application.ActivePresentation.Slides.FindBySlideID(FilteredQuestionSlideIDInteger)
            'Assign FilteredQuestionSlideID as a tag value of new slide
            DataSlicingSlide.Tags.Add("FilteredQuestionSlideID", FilteredQuestionSlide.Tags("SlideID"))

            ' Q&A mode: the tags record the filter question's SlideID tag and the chosen answer
            ' number, or "All" with the answer count.
            If (QuestandAnswRadioButton.Checked = True) Then

                DataSlicingSlide.Tags.Add("FilteringParameterString", "QuestionSlide")

                'Find the filtered by question slide
                FilteredQuestionSlide = DataSlicingSlide.Application.ActivePresentation.Slides.FindBySlideID(FilteredByQuestionSlideIDInteger)
                'Assign FilteredByQuestionSlideID as a tag value of new slide
                DataSlicingSlide.Tags.Add("FilteredByQuestionSlideID", FilteredQuestionSlide.Tags("SlideID"))

                'To get the index of 1st occurrence of "."
                answerIndex = _answerDropDownTextString.IndexOf(".")
                ' For "All" the tag stores the filter question's paragraph count, so
                ' CalculateDataFilteing can step through answers 1 to that count.
                If _answerDropDownTextString.Equals("All", StringComparison.CurrentCultureIgnoreCase) Then
                    'Assign FilteredByAnswerID as a tag value of new slide
                    DataSlicingSlide.Tags.Add("FilteredByAnswerID", "All")
                    DataSlicingSlide.Tags.Add("FilteredByAnswerCount", FilteredQuestionSlide.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(, ).Count)
                    answerText = "All"
                Else
                    ' The answer ID is the text before the first dot: "2.No" gives the tag "2" and
                    ' the label "No".
                    DataSlicingSlide.Tags.Add("FilteredByAnswerID", _answerDropDownTextString.Remove(answerIndex))

                    'Get substring after the 1st occurence of "."
                    answerIndex = _answerDropDownTextString.IndexOf(".")
                    answerText = _answerDropDownTextString.Substring(answerIndex + 1)
                End If

                ' The second-filter tags are written only when the panel is active and
                ' FindslideByQuestionText found a slide; it returns 0 otherwise.
                If _isSecondFilterExist AndAlso (FilteredByQuestion2SlideIDInteger > 0) Then
                    Dim FilteredQuestion2Slide As Slide = DataSlicingSlide.Application.ActivePresentation.Slides.FindBySlideID(FilteredByQuestion2SlideIDInteger)

                    questionIndex = _answer2DropDownTextString.IndexOf(".")
                    'Assign FilteredByQuestion2SlideID as a tag value of new slide
                    DataSlicingSlide.Tags.Add(TAG_FILTER_BY_QUESTION2_SILDEID, FilteredQuestion2Slide.Tags("SlideID"))
                    DataSlicingSlide.Tags.Add(TAG_IS_SECOND_FILTER_EXIST, "Yes")

                    ' This "All" check is case-sensitive, while the first answer's check ignores
                    ' case.
                    If _answer2DropDownTextString = "All" Then
                        DataSlicingSlide.Tags.Add(TAG_FILTER_BY_ANSWER2ID, "All")
                        DataSlicingSlide.Tags.Add(TAG_FILTER_BY_ANSWER2_COUNT, FilteredQuestion2Slide.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(, ).Count)
                        answer2Text = "All"
                    Else
                        DataSlicingSlide.Tags.Add(TAG_FILTER_BY_ANSWER2ID, _answer2DropDownTextString.Remove(questionIndex))

                        'Get substring after the 1st occurence of "."
                        questionIndex = _answer2DropDownTextString.IndexOf(".")
                        answer2Text = _answer2DropDownTextString.Substring(questionIndex + 1)
                    End If

                    'Release free slide object from memory
                    ReleaseObject(FilteredQuestion2Slide)
                End If


            ElseIf (TeamsRadioButton.Checked = True) Then

                ' Teams mode stores the descriptor name and value as plain text.
                ' CalculateDataFilteing uses them as a column name and value in the team members
                ' table.
                DataSlicingSlide.Tags.Add("FilteringParameterString", "Teams")
                'Assign close ended descriptor as a tag value of new slide
                DataSlicingSlide.Tags.Add("FilteredByCloseEndedDescriptor", DataSliceSlideDropDown.Text)
                DataSlicingSlide.Tags.Add("FilteredByCloseEndedDescriptorValue", _answerDropDownTextString)
                answerText = _answerDropDownTextString
            End If

            ' When the chart question and the filter question are the same entry, the chart gets
            ' one label, the selected answer text.
            If (QuestionDropDown.Text.Equals(DataSliceSlideDropDown.Text)) Then
                iSlicedDataAnswers = 1
                arrStringData(0) = answerText
            Else

                ' The chart question slide is fetched again because the Q&A branch reused
                ' FilteredQuestionSlide for the filter question slide.
                FilteredQuestionSlide = DataSlicingSlide.Application.ActivePresentation.Slides.FindBySlideID(FilteredQuestionSlideIDInteger)
                'Paragraph counts of the selected slide answer text box
                iSlicedDataAnswers = FilteredQuestionSlide.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(, ).Count
                'Read answers from the selected slide answer text box
                For i = 0 To iSlicedDataAnswers - 1
                    arrStringData(i) = FilteredQuestionSlide.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(i + 1, ).Text
                    arrStringData(i) = TrimText(arrStringData(i))
                Next
            End If


            Dim presentationSettingsTableName As String = String.Empty
            Dim chartType As String = String.Empty

            'Fetch the chart type from the datatable "PresentationSettingsDataTable"
            presentationSettingsTableName = DataSlicingSlide.Application.ActivePresentation.CustomDocumentProperties.Item("PresentationID").value & "_PresentationSettingsDataTable"

            ' The chart type comes from the first row of
            ' "<PresentationID>_PresentationSettingsDataTable", for example "Vertical" or a value
            ' containing "Horizontal".
            chartType = GlobalDataSet.Tables(presentationSettingsTableName).Rows(0).Item("ChartType")


            ' The labels are joined with carriage returns, so each answer is a paragraph. TrimEnd
            ' then removes the trailing return and any trailing white space.
            DataFilteringTextBox = DataSlicingSlide.Shapes.AddTextbox(MsoTextOrientation.msoTextOrientationHorizontal, xPosition, yPosition, chartWidth, chartHeight)
            For i = 0 To iSlicedDataAnswers - 1

                DataFilteringTextBox.TextFrame.TextRange.Text = DataFilteringTextBox.TextFrame.TextRange.Text + arrStringData(i) + ControlChars.Cr
            Next
            DataFilteringTextBox.TextFrame.TextRange.Text = DataFilteringTextBox.TextFrame.TextRange.Text.TrimEnd()

            ChartHelper.SetHorizontalTextShapeDefaultProperties(DataFilteringTextBox, iSlicedDataAnswers)

            ' The hidden chart is copied in only when no DataFilteringChart exists yet, then the
            ' pasted shape is renamed so later lookups find it by that name.
            If Not (ChartHelper.HasShape(DataSlicingSlide, "DataFilteringChart")) Then
                'Creates new copy of HiddenCharts and pastes at the end in current slide
                ChartHelper.CheckAndAddHiddenChartObject().Copy()
                System.Threading.Thread.Sleep(12)
                DataSlicingSlide.Shapes.Paste()
                'Changes the name of Q&A_HiddenCharts to DataFilteringChart
                DataSlicingSlide.Shapes("Q&A_HiddenCharts").Name = "DataFilteringChart"
            End If

            ' Horizontal and the other non-Vertical types draw with this new manager. Vertical
            ' draws with the shared chartsManagerObject and passes False as the fourth argument
            ' only at runtime.
            Dim chartManagerObject As ChartsManager = New ChartsManager
            'call DrawChartObject function of chartsmanagerobject
            If chartType.Contains("Horizontal") Then
                ' The label text box stays visible only for horizontal charts; for every other
                ' type it is hidden.
                DataFilteringTextBox.Visible = MsoTriState.msoTrue
                chartManagerObject.DrawChartObject(DataSlicingSlide, "DataFilteringHorizontal", iSlicedDataAnswers, True, arrStringData)
            Else
                DataFilteringTextBox.Visible = MsoTriState.msoFalse
                If chartType.Equals("Vertical", StringComparison.CurrentCultureIgnoreCase) Then
                    If (InvokeTimeForDataSlicing = InvokeTime.RunTime) Then
                        chartsManagerObject.DrawChartObject(DataSlicingSlide, "DataFiltering" & chartType, iSlicedDataAnswers, False, arrStringData)
                    Else
                        chartsManagerObject.DrawChartObject(DataSlicingSlide, "DataFiltering" & chartType, iSlicedDataAnswers, True, arrStringData)

                    End If
                Else
                    chartManagerObject.DrawChartObject(DataSlicingSlide, "DataFiltering" & chartType, iSlicedDataAnswers, True, arrStringData)
                End If
            End If

            ReleaseObject(chartManagerObject)

            ' The chart is shown at design time and hidden during a slideshow.
            ' CalculateDataFilteing makes it visible once stepping through the answers ends.
            If (InvokeTimeForDataSlicing = InvokeTime.DesignTime) Then
                DataSlicingSlide.Shapes("DataFilteringChart").Visible = MsoTriState.msoTrue
            Else
                DataSlicingSlide.Shapes("DataFilteringChart").Visible = MsoTriState.msoFalse
            End If

            ' A caption box across the lower part of the slide is named DataFilteringTextBox. It
            ' shows "Data filtered on-" plus the answer label, with " and " and the second label
            ' when a second filter is active. The same text is set as alternative text.
            Dim DataFilteringTextBox1 As Shape = DataSlicingSlide.Shapes.AddTextbox(MsoTextOrientation.msoTextOrientationHorizontal, xPosition1, yPosition1, textboxWidth, textboxHeight)

            DataFilteringTextBox1.Name = "DataFilteringTextBox"
            textData = String.Empty
            textData = "Data filtered on-" + answerText
            If (_isSecondFilterExist = True) Then
                textData = textData + " and " + answer2Text
            End If
            DataFilteringTextBox1.TextFrame.TextRange.Text = textData
            DataFilteringTextBox1.TextFrame.TextRange.ParagraphFormat.Alignment = PpParagraphAlignment.ppAlignCenter
            DataFilteringTextBox1.TextFrame.TextRange.Font.Bold = MsoTriState.msoTrue
            DataFilteringTextBox1.TextFrame.TextRange.Font.Size = 24
            DataFilteringTextBox1.AlternativeText = textData

        Catch ex As Exception
            'Log exception into log file
            log.WriteMessage(" DataSlicingDialog.InsertChartOnDataSlicingSlide - Exception: " + ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)

        Finally

            ' Releases the COM objects whether or not drawing succeeded.
            ReleaseObject(DataFilteringTextBox)
            ReleaseObject(chartsManagerObject)

            ReleaseObject(FilteredQuestionSlide)
        End Try
        'Logging
        log.WriteMessage(" DataSlicingDialog.InsertChartOnDataSlicingSlide - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Removes duplicates while keeping first-occurrence order, so {"A","B","A"} becomes {"A","B"}.
    ''' ArrayList.Contains uses Equals, so the match is case-sensitive. An empty input gives an
    ''' empty array. If an exception occurs, it is logged and Nothing is returned.
    ''' </summary>
    Private Function GetDistinctValues(ByVal values As String()) As String()
        Try
            Log.WriteMessage(" DataSlicingDialog.GetDistinctValues - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            Dim distinctValues As New ArrayList
            Dim arrTemp As String()
            For Each val As String In values
                If Not distinctValues.Contains(val) Then
                    distinctValues.Add(val)
                End If
            Next
            ' The result array is sized to the number of distinct entries before it is filled.
            ReDim arrTemp(distinctValues.Count - 1)
            Dim i As Integer = 0
            For Each val As String In distinctValues
                arrTemp(i) = val
                i = i + 1
            Next

            Log.WriteMessage(" DataSlicingDialog.GetDistinctValues - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            Return arrTemp
        Catch ex As Exception
            Log.WriteMessage(" DataSlicingDialog.GetDistinctValues - Exception: " + ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)

        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Recomputes a data slicing slide's chart from the stored responses using the tags written by
    ''' InsertChartOnDataSlicingSlide. In Q&amp;A mode it keeps the keypad serial numbers that chose
    ''' the filter answer, and the second-filter answer if set, then collects those keypads' answers
    ''' to the chart question. In Teams mode the keypads come from the team members whose descriptor
    ''' matches. The result is passed to the chart type named in the slide's ChartType tag, and the
    ''' method returns whether slicing is complete.
    ''' </summary>
    Public Function CalculateDataFilteing(ByRef TempSlideObject As Slide, Optional goBackward As Boolean = False) As Boolean

        'data slicing variables
        Dim isDataSlicingComplete As Boolean = True
        Dim slideIDOfQuestionSlide As String = String.Empty
        Dim slideIDOfFilteredDataSlide As String = String.Empty

        Dim filteringAnswer1 As String = String.Empty

        Dim slideIDOfFilteredData2Slide As String = String.Empty
        Dim filteringAnswer2 As String = String.Empty

        Dim iBooIsSecondFilterExist As Boolean = False
        Dim filterCriteria As String = String.Empty
        Dim filteredByCloseEndedDescriptor As String = String.Empty
        Dim filteredByCloseEndedDescriptorValue As String = String.Empty

        Dim intArrQuestionAnswerCount As Integer = 0
        Dim intArrFilteredDataCount As Integer = 0
        Dim intArrSlicedDataCount As Integer = 0
        Dim j As Integer = 0
        Dim i As Integer = 0
        Dim keyPadCounter As Integer = 0

        Dim arrFilteredResponseData(0) As Integer
        Dim arrResponseData(0) As String
        Dim arrSlicedData(0) As String
        Dim teamMemberData As DataRow = Nothing
        Dim dataRowCollectionAcrossResponseFile As DataRow() = Nothing
        Dim teamMembersDataTableName As String = ""
        Dim teamsDataTable As DataTable = Nothing
        Dim presentationId As String = String.Empty
        Dim question As Answer
        Dim listOfAnswer As List(Of Answer)

        Try

            'Logging
            Log.WriteMessage(" DataSlicingDialog.CalculateDataFilteing - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)


            'slideId of the filtering question
            slideIDOfQuestionSlide = TempSlideObject.Tags("FilteredQuestionSlideID")
            ' Marks the slide as processed at least once.
            TempSlideObject.Tags.Add("DataFilterVisited", "Yes")


            'fetch the active presentation id
            presentationId = PowerPointWrapper.GetActivePresentationID()


            'If Tag value of filtering parameter is equal to QuestionSlide then
            If TempSlideObject.Tags("FilteringParameterString") = "QuestionSlide" Then
                slideIDOfFilteredDataSlide = TempSlideObject.Tags("FilteredByQuestionSlideID")

                'assigning value from second argument from tag
                filteringAnswer1 = TempSlideObject.Tags("FilteredByAnswerID")
                iBooIsSecondFilterExist = False
                If (TempSlideObject.Tags(TAG_IS_SECOND_FILTER_EXIST) = "Yes") Then

                    iBooIsSecondFilterExist = True
                    slideIDOfFilteredData2Slide = TempSlideObject.Tags(TAG_FILTER_BY_QUESTION2_SILDEID)

                    filteringAnswer2 = TempSlideObject.Tags(TAG_FILTER_BY_ANSWER2ID)

                End If


                'if only one answer is to be used in filtering question
                Dim iFillteredByAnswerCount As Integer = 0
                Dim strFilteringAnswerCount As String

                ' In "All" mode each call shows one answer, and the FilteredAnswerCount tag
                ' remembers the step. With three answers, the first call stores 1, later forward
                ' calls store 2 and 3, and reaching 3 also sets DataFilterComplete to Yes. The
                ' next forward call, 4, returns True. Going backward from 1 gives 0, which clears
                ' the tag and returns True. Both exits show the chart and its labels without
                ' redrawing.
                If filteringAnswer1 = "All" Then
                    iFillteredByAnswerCount = CInt(TempSlideObject.Tags("FilteredByAnswerCount"))
                    strFilteringAnswerCount = TempSlideObject.Tags("FilteredAnswerCount")
                    TempSlideObject.Tags.Add("DataFilterComplete", "No")

                    If strFilteringAnswerCount = "" Then
                        strFilteringAnswerCount = "1"
                    Else
                        Dim iStrFilteringAnswerCount As Integer
                        If (goBackward) Then
                            iStrFilteringAnswerCount = CInt(strFilteringAnswerCount) - 1
                            strFilteringAnswerCount = iStrFilteringAnswerCount.ToString()
                        Else
                            iStrFilteringAnswerCount = CInt(strFilteringAnswerCount) + 1
                            strFilteringAnswerCount = iStrFilteringAnswerCount.ToString()
                        End If

                        ' The string step is compared numerically with the integer count through
                        ' implicit conversion (Option Strict Off).
                        If strFilteringAnswerCount = iFillteredByAnswerCount Then
                            isDataSlicingComplete = True
                            TempSlideObject.Tags.Add("DataFilterComplete", "Yes")
                        ElseIf (strFilteringAnswerCount > iFillteredByAnswerCount) OrElse (strFilteringAnswerCount = 0) Then
                            If strFilteringAnswerCount = 0 Then
                                TempSlideObject.Tags.Add("FilteredAnswerCount", "")
                            End If
                            If (TempSlideObject.Shapes("DataFilteringChart").Visible = MsoTriState.msoFalse) Then
                                TempSlideObject.Shapes("DataFilteringChart").Visible = MsoTriState.msoTrue
                            End If
                            ChartHelper.ShowTextBoxDataLabels(TempSlideObject)
                            Return True
                        End If
                    End If
                    ' The step number becomes the answer ID used to filter, so "2" selects
                    ' responses whose responseAnswer is "2".
                    filteringAnswer1 = strFilteringAnswerCount
                    TempSlideObject.Tags.Add("FilteredAnswerCount", filteringAnswer1)
                    isDataSlicingComplete = False
                Else
                    ' A single chosen answer completes in one call.
                    TempSlideObject.Tags.Add("DataFilterComplete", "Yes")
                End If


                filterCriteria = String.Format("slideID='{0}'", slideIDOfFilteredDataSlide)

                'fetch data of slide from text file

                Dim filteredList1 = New List(Of ResponseSlide)()
                Dim responseList1 As List(Of ResponseSlide) = GetResponseListBySlideID(slideIDOfFilteredDataSlide, presentationId)
                If responseList1 IsNot Nothing Then
                    ' Keeps the filter question's responses whose stored answer equals the answer
                    ' ID. The comparison is an exact string match.
                    filteredList1 = responseList1.Where(Function(_score) _score.responseAnswer = filteringAnswer1).[Select](Function(_score) _score).ToList()
                End If

                If iBooIsSecondFilterExist Then

                    Dim filteredList2 = New List(Of ResponseSlide)()

                    Dim responseList2 As List(Of ResponseSlide) = GetResponseListBySlideID(slideIDOfFilteredData2Slide, presentationId)
                    If responseList2 IsNot Nothing Then
                        filteredList2 = responseList2.Where(Function(_score) _score.responseAnswer = filteringAnswer2).[Select](Function(_score) _score).ToList()
                    End If

                    ' Keeps the first list's responses whose keypad serial number also appears
                    ' among the second question's matching responses. The pairing works like a
                    ' cross join, so each match in the second list adds one copy.
                    filteredList1 = filteredList1.SelectMany(Function(filterList1) filteredList2, Function(filterList1, filterList2) New With {Key .filterList1 = filterList1, Key .filterList2 = filterList2}).Where(Function(a) a.filterList1.keyPadSerialNumber = a.filterList2.keyPadSerialNumber).[Select](Function(a) a.filterList1).ToList()
                End If

                'store response data
                intArrFilteredDataCount = 0
                If filteredList1 IsNot Nothing AndAlso filteredList1.Count > 0 Then

                    For i = 0 To filteredList1.Count - 1
                        Dim response As ResponseSlide
                        response = filteredList1(i)
                        'condition to check which answer is selected for first question
                        If response.responseAnswer.ToLower().Equals(filteringAnswer1.ToLower()) Then
                            'increasing the size of dimension for every filtering answer

                            ReDim Preserve arrResponseData(intArrFilteredDataCount)

                            'storing keypadserial number which have selected a filtering answer
                            arrResponseData(intArrFilteredDataCount) = response.keyPadSerialNumber

                            ' arrResponseData begins with one Nothing slot. It is overwritten only
                            ' when a respondent matches; otherwise the IsNothing check below skips
                            ' it.
                            intArrFilteredDataCount = intArrFilteredDataCount + 1
                        End If
                    Next

                End If

                filterCriteria = String.Format("slideID='{0}'", slideIDOfQuestionSlide)

                'List of responses for slicing data from text file
                Dim listOfData As List(Of ResponseSlide) = GetResponseListBySlideID(slideIDOfQuestionSlide, presentationId)

                intArrSlicedDataCount = 0
                'loop for storing  answer text from text file
                If listOfData IsNot Nothing AndAlso listOfData.Count > 0 Then
                    For i = 0 To listOfData.Count - 1
                        Dim response As ResponseSlide = listOfData.Item(i)
                        For j = 0 To arrResponseData.Length - 1
                            ' Serial numbers are compared without regard to case. Each chart
                            ' question response whose keypad was kept adds its answer to the
                            ' result.
                            If Not IsNothing(arrResponseData(j)) AndAlso arrResponseData(j).ToString().ToLower().Equals(response.keyPadSerialNumber.ToLower()) Then
                                intArrSlicedDataCount = intArrSlicedDataCount + 1
                                ' The counter is incremented before the write, so the first stored
                                ' answer lands at index 1. Index 0 keeps the array's initial 0;
                                ' for example, two matches give {0, a1, a2}.
                                ReDim Preserve arrFilteredResponseData(intArrSlicedDataCount)
                                arrFilteredResponseData(intArrSlicedDataCount) = response.responseAnswer
                            End If
                        Next
                    Next

                End If
            ElseIf TempSlideObject.Tags("FilteringParameterString") = "Teams" Then
                teamMembersDataTableName = TempSlideObject.Application.ActivePresentation.CustomDocumentProperties.Item("PresentationID").value & "_TeamMembersDataTable"

                'Code for fetching datatable from global dataset starts here
                FetchDataTableFromGlobalDataSet(teamsDataTable, GlobalDataSet.Tables(teamMembersDataTableName))


                filteredByCloseEndedDescriptor = TempSlideObject.Tags("FilteredByCloseEndedDescriptor")
                filteredByCloseEndedDescriptorValue = TempSlideObject.Tags("FilteredByCloseEndedDescriptorValue")

                ' The descriptor is wrapped in brackets so names with spaces work as column names.
                ' Quotes in both the name and the value are doubled for the Select expression.
                filterCriteria = String.Format("[{0}]='{1}'", Replace(filteredByCloseEndedDescriptor, "'", "''"), Replace(filteredByCloseEndedDescriptorValue, "'", "''"))
                If teamsDataTable IsNot Nothing AndAlso (teamsDataTable.Select(filterCriteria).Length > 0) Then
                    dataRowCollectionAcrossResponseFile = teamsDataTable.Select(filterCriteria)
                End If

                filterCriteria = String.Format("slideID='{0}'", slideIDOfQuestionSlide)

                'List of responses for slicing data from text file
                Dim listOfData As List(Of ResponseSlide) = GetResponseListBySlideID(slideIDOfQuestionSlide, presentationId)

                intArrSlicedDataCount = 0
                If dataRowCollectionAcrossResponseFile IsNot Nothing Then
                    For i1 As Integer = 0 To dataRowCollectionAcrossResponseFile.Length - 1
                        teamMemberData = dataRowCollectionAcrossResponseFile(i1)
                        'generate serial numbers for those participants whose keypad number does not exists
                        If (teamMemberData.Item("KeyPadSerialNumber") = "") OrElse (TypeOf teamMemberData.Item("KeyPadSerialNumber") Is DBNull) Then
                            ' Members with no serial number get a generated one from the prefix
                            ' and a running counter, FFFE00, then FFFE01 and so on. It is written
                            ' into the row before the lookup below.
                            teamMemberData.Item("KeyPadSerialNumber") = String.Format("FFFE0{0}", keyPadCounter)
                            keyPadCounter = keyPadCounter + 1
                        End If

                        'if list count is > 0
                        If listOfData IsNot Nothing AndAlso listOfData.Count > 0 Then

                            ' Only the first response from each member's keypad is used, matched
                            ' without regard to case.
                            Dim response As ResponseSlide = listOfData.Where(Function(_response) _response.keyPadSerialNumber.ToLower() = teamMemberData.Item("KeyPadSerialNumber").ToString().ToLower()).[Select](Function(_response) _response).FirstOrDefault()
                            If response IsNot Nothing Then
                                'increase the array by one
                                intArrSlicedDataCount = intArrSlicedDataCount + 1
                                ' As in the Q&A branch, results start at index 1, leaving index 0
                                ' at 0.
                                ReDim Preserve arrFilteredResponseData(intArrSlicedDataCount)
                                arrFilteredResponseData(intArrSlicedDataCount) = response.responseAnswer
                            End If

                        End If
                        teamMemberData = Nothing
                    Next
                End If


            End If


            question = Nothing
            'build the filter description only if the filtered by slideID is not an empty string
            If slideIDOfFilteredDataSlide <> "" Then

                question = Common_Functions.GetAnswer(slideIDOfFilteredDataSlide, (CInt(filteringAnswer1) - 1).ToString(), presentationId)
                Dim answer As String

                answer = String.Empty

                If Not question Is Nothing Then
                    answer = "Data filtered on-" & question.answerText
                End If

                If iBooIsSecondFilterExist = True Then
                    Dim question2 As Answer = Common_Functions.GetAnswer(slideIDOfFilteredData2Slide, (CInt(filteringAnswer2) - 1).ToString(), presentationId)

                    If Not question2 Is Nothing Then

                        answer += " and " & question2.answerText
                    End If
                End If
            End If


            'fetch data of slide from text file
            filterCriteria = String.Format("slideID='{0}'", slideIDOfQuestionSlide)
            'List of answers for slicing data from text file
            listOfAnswer = GetAnswerList(slideIDOfQuestionSlide, presentationId)

            'store sliced data 
            If listOfAnswer IsNot Nothing AndAlso listOfAnswer.Count > 0 Then
                ' The chart labels are the answer texts stored for the chart question. If none
                ' exist, the array keeps its single Nothing slot.
                intArrQuestionAnswerCount = 0

                For i = 0 To listOfAnswer.Count - 1
                    ReDim Preserve arrSlicedData(intArrQuestionAnswerCount)
                    arrSlicedData(intArrQuestionAnswerCount) = listOfAnswer.Item(i).answerText
                    intArrQuestionAnswerCount = intArrQuestionAnswerCount + 1
                Next

            End If

            ' Duplicate answer texts are removed before they are passed as labels.
            arrSlicedData = GetDistinctValues(arrSlicedData)

            Dim chart = New UI.EzvoteChart.Chart()

            ' The chart object is chosen from the slide's ChartType tag and updated with the
            ' labels, the filtered answers and the completion flag.
            ChartFactory.GetChartObject(TempSlideObject.Tags("ChartType")).UpdateChart(TempSlideObject, arrSlicedData, arrFilteredResponseData, isDataSlicingComplete)


        Catch ex As Exception
            'Log exception into log file
            Log.WriteMessage(" DataSlicingDialog.CalculateDataFilteing - Exception: " + ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            ' Cleared even when the method returns early from the step logic above.
            _answerDropDownTextString = ""
            'Logging
            Log.WriteMessage(" DataSlicingDialog.CalculateDataFilteing - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

        End Try
        Return isDataSlicingComplete

    End Function

    ''' <summary>
    ''' Adds or removes the second filter by flipping _isSecondFilterExist, showing or hiding the
    ''' second-question panel and swapping the button caption. The button is visible only in Q&amp;A
    ''' mode.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddSecond.Click
        Try
            'Logging
            Log.WriteMessage(" DataSlicingDialog.Button1_Click - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            If (_isSecondFilterExist = True) Then
                btnAddSecond.Text = BUTTON_ADD_TEXT
                _isSecondFilterExist = False
                MakeNormalHeight(True)
            Else
                _isSecondFilterExist = True
                MakeNormalHeight(False)
                btnAddSecond.Text = BUTTON_REMOVE_TEXT

            End If
        Catch ex As Exception
            'Log exception into log file
            Log.WriteMessage(" DataSlicingDialog.Button1_Click - Exception: " + ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try

        'Logging
        Log.WriteMessage(" DataSlicingDialog.Button1_Click - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub


    Private Sub ddlAnswer2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ddlAnswer2.SelectedIndexChanged

    End Sub


    ''' <summary>
    ''' Rebuilds ddlAnswer2 from the Answers of the first array slot whose question equals the
    ''' selected second question, then preselects the first answer. Unlike the first filter's
    ''' lookup, this comparison is case-sensitive.
    ''' </summary>
    Private Sub ddlQuestion2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ddlQuestion2.SelectedIndexChanged

        Try

            'Logging
            Log.WriteMessage(" DataSlicingDialog.ddlQuestion2_SelectedIndexChanged - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            If QuestandAnswRadioButton.Checked Then


                ddlAnswer2.Items.Clear()

                'Add Items to drop down control depend on selected question by looping into array
                For i As Integer = 0 To _questionsAndAnswersStructureObject.Length - 1
                    If _questionsAndAnswersStructureObject(i).Questions = ddlQuestion2.Text Then

                        For iAnswer As Integer = 0 To _questionsAndAnswersStructureObject(i).Answers.Length - 1
                            ddlAnswer2.Items.Add(_questionsAndAnswersStructureObject(i).Answers(iAnswer))
                        Next
                        Exit For
                    End If
                Next

                'set selected index if item count>1
                If Not ddlAnswer2.Items.Count = 0 Then
                    ddlAnswer2.Text = ddlAnswer2.Items.Item(0)
                End If

            End If
        Catch ex As Exception
            'Log exception into log file
            Log.WriteMessage(" DataSlicingDialog.ddlQuestion2_SelectedIndexChanged - Exception: " + ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try

        'Logging
        Log.WriteMessage(" DataSlicingDialog.ddlQuestion2_SelectedIndexChanged - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

    End Sub

    ''' <summary>
    ''' Turns on insert-all mode and runs the same path as OK, so one slide is inserted per answer.
    ''' </summary>
    Private Sub btnInsertAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsertAll.Click
        Try

            'Logging
            Log.WriteMessage(" DataSlicingDialog.btnInsertAll_Click - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            _insertAllFlag = True
            OK_Click(sender, e)

        Catch ex As Exception
            'Log exception into log file
            Log.WriteMessage(" DataSlicingDialog.btnInsertAll_Click - Exception: " + ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try

        'Logging
        Log.WriteMessage(" DataSlicingDialog.btnInsertAll_Click - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

#End Region

#Region "Enum"

    ''' <summary>
    ''' DesignTime means the presentation is being edited. RunTime means a slideshow is running, and
    ''' OK_Click then reads the current slide from SlideShowWindow.
    ''' </summary>
    Public Enum InvokeTime

        DesignTime
        RunTime

    End Enum

#End Region

#Region "structures"

    ''' <summary>
    ''' One question slide: Questions holds "slideIndex.text", and Answers holds "answerNumber.text"
    ''' per paragraph, with Nothing where a paragraph was blank.
    ''' </summary>
    Private Structure QuestionsAndAnswersStructure

        Dim Questions As String
        Dim Answers() As String

    End Structure

    ''' <summary>
    ''' One participant descriptor: its field name and the values found for it. A value slot is
    ''' Nothing where the row's value was empty.
    ''' </summary>
    Private Structure CloseEndedDescriptorStructure

        Dim CloseEndedDescriptor As String
        Dim CloseEndedDescriptorValues() As String

    End Structure

#End Region

End Class
