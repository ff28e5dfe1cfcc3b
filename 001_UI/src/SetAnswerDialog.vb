' Edits the answers of a PowerPoint question slide. The question and answer text are read from the
' shapes named "Q&A_questions" and "Q&A_answers". The user marks each answer Yes, No or None and
' gives it points, and on save the answers and question go into the shared lists in
' CommonVariableDeclaration. Two parallel arrays, indexed by list box position, hold the state:
' AnswerAttributeArray has text, correctness and final points, and PointsAttributeArray has the
' correct and incorrect points. Load must run first, because it sizes these arrays; the selection,
' combo box and text box handlers then copy values between the arrays and the controls. Save folds
' the points into the final column and also adds or deletes the correct-answer indicator shape.
Imports System.Threading

Imports Microsoft.Office.Interop

Public Class SetAnswerDialog

    ''' <summary>
    ''' One row per list box item: column 0 is the answer text, column 1 is the correctness ("Yes",
    ''' "No" or "None"), and column 2 is the point value, filled in only by SaveButton_Click. Load
    ''' replaces the initial bounds with ReDim.
    ''' </summary>
    Dim AnswerAttributeArray(1, 2) As String
    ''' <summary>
    ''' Default points as strings, read from the first row of the presentation settings table. Both
    ''' stay Nothing if that table is missing or empty.
    ''' </summary>
    Dim CorrectPointValueFromSetting As String
    Dim InCorrectPointValueFromSetting As String
    ''' <summary>
    ''' Column 1 holds the points used when the answer is correct and column 2 the points used when
    ''' it is incorrect. Keeping both lets the combo box switch between Yes and No and restore each
    ''' value without losing the other.
    ''' </summary>
    Dim PointsAttributeArray(1, 2) As String

    Sub New()
        ' This runs before InitializeComponent, so the designer's localized resources load in the
        ' thread's regional culture rather than the default UI culture.
        Thread.CurrentThread.CurrentUICulture = Thread.CurrentThread.CurrentCulture
        ' This call is required by the designer.
        InitializeComponent()
    End Sub

#Region "Dialog Specified Events"

    ''' <summary>
    ''' Fills the question box and answer list from the slide shapes and seeds both arrays with
    ''' defaults. It then overlays stored answers by ID and syncs the controls with row 0. Any
    ''' failure is logged and the dialog stays open, partly filled.
    ''' </summary>
    Private Sub SetAnswerDialog_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim answerList As IEnumerable(Of Answer) = Nothing
        Dim customDocumentPropertiesCount As Integer
        Dim instance As Integer
        Dim textValue As String
        Dim dbnm As String = String.Empty
        Dim slideShape As PowerPoint.Shape = Nothing
        Dim Visited As Boolean = False

        Try
            CommonVariableDeclaration.Log.WriteMessage(" SetAnswerDialog.SetAnswerDialog_Load -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            Me.Icon = My.Resources.TalronoIcon

            If Visited = True Then
                CorrectAnswerCheckBox.Checked = True
            Else
                CorrectAnswerCheckBox.Checked = False
            End If

            ' The tag holds the checkbox state written by the last save. An empty tag (never
            ' saved) defaults to checked; otherwise the stored text is parsed, so "False" gives
            ' unchecked and "True" gives checked.
            If CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("AnswerDialogueVisited").ToString.Equals(String.Empty) Then
                CorrectAnswerCheckBox.Checked = True
            ElseIf Convert.ToBoolean(Not CBool(CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("AnswerDialogueVisited"))) Then
                CorrectAnswerCheckBox.Checked = False
            Else
                CorrectAnswerCheckBox.Checked = True
            End If

            ' A slide already polled is shown read-only: editing controls and Save are disabled,
            ' so only closing (for example with Esc) remains.
            If CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("IsPolled").ToLower = "yes" Then
                CorrectAnswerCheckBox.Enabled = False
                QuestionTextbox.Enabled = False
                SaveButton.Enabled = False
                SetCorrectCombobox.Enabled = False
                SetPointTextbox.Enabled = False
            End If

            ' The table name is the PresentationID document property plus a suffix; for ID "P7" it
            ' is "P7_PresentationSettingsDataTable". SaveButton_Click builds the same name.
            dbnm = CommonVariableDeclaration.PowerPointCurrentSlideObject.Application.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable"
            ' Defaults are read only when the table exists and has at least one row, and only its
            ' first row is used.
            If (CommonVariableDeclaration.GlobalDataSet.Tables(dbnm) IsNot Nothing) AndAlso (CommonVariableDeclaration.GlobalDataSet.Tables(dbnm).Rows.Count <> 0) = True Then
                CorrectPointValueFromSetting = CommonVariableDeclaration.GlobalDataSet.Tables(dbnm).Rows(0)("DefaultCorrectPointValue")
                InCorrectPointValueFromSetting = CommonVariableDeclaration.GlobalDataSet.Tables(dbnm).Rows(0)("DefaultIncorrectPointValue")
            End If

            ' ''''''when user reopens setanswer dialog, all previous answer values should be cleared
            AnswersListbox.Items.Clear()

            ' The shape is looked up by name; if the slide has no such shape the call throws and
            ' the Catch logs it.
            slideShape = CommonVariableDeclaration.PowerPointCurrentSlideObject.Shapes("Q&A_questions")

            ' Read question textbox and place it in TextBox
            textValue = slideShape.TextFrame.TextRange.Text
            QuestionTextbox.Text = Common_Functions.TrimText(textValue)

            slideShape = CommonVariableDeclaration.PowerPointCurrentSlideObject.Shapes("Q&A_answers")

            ' if the edit  answer dialog is opened from answer then add the previous answers, their correctness and score values to the current answer dialog
            ' from the talrono shape object.
            customDocumentPropertiesCount = slideShape.TextFrame.TextRange.Paragraphs(-1, -1).Count

            ' Each paragraph is trimmed and blank ones are skipped, so list box positions count
            ' only non-empty answers, not raw paragraph numbers.
            For instance = 0 To customDocumentPropertiesCount
                textValue = slideShape.TextFrame.TextRange.Paragraphs(instance + 1, -1).Text

                textValue = Common_Functions.TrimText(textValue)
                If Not String.IsNullOrEmpty(textValue) Then
                    AnswersListbox.Items.Add(textValue)
                End If
                textValue = ""
            Next

            ' ReDim without Preserve discards earlier contents; the arrays are sized to the
            ' answers just loaded. With no answers the selection of row 0 below throws and is
            ' logged.
            ReDim AnswerAttributeArray(AnswersListbox.Items.Count - 1, 2)
            ReDim PointsAttributeArray(AnswersListbox.Items.Count - 1, 2)

            ' Every row starts as "None" with 0 final points, and both point columns take the
            ' settings defaults.
            For instance = 0 To AnswersListbox.Items.Count - 1
                AnswerAttributeArray(instance, 0) = AnswersListbox.Items(instance)
                AnswerAttributeArray(instance, 1) = "None"
                AnswerAttributeArray(instance, 2) = "0"

                PointsAttributeArray(instance, 0) = AnswersListbox.Items(instance)
                PointsAttributeArray(instance, 1) = CorrectPointValueFromSetting
                PointsAttributeArray(instance, 2) = InCorrectPointValueFromSetting
            Next

            ''''''''''setting the present value in the Answer list to active answer box
            AnswersListbox.SelectedIndex = 0

            ' ' ''''''When user opens the edit dialog in subsequent time, all previously saved answers
            '' '' '' will be displayed in the listbox and values will be segregated based on their id.
            ''''''Loading the answer list from the database if the edit dialog is invoked not for the first time
            instance = 0
            ' Stored answers for this slide and presentation overwrite the defaults. Each answerID
            ' is used directly as the row index, which matches SaveButton_Click, where the ID is
            ' the list box position. An ID past the array bound throws and stops the rest of the
            ' overlay.
            answerList = Common_Functions.GetAnswerList(CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("SlideID"), PowerPointWrapper.GetActivePresentationID())
            For Each dbAnswerObj As Answer In answerList

                '' '' '' id value of the answers in Database is assigned to instance to segregate based on ID.
                instance = CInt(dbAnswerObj.answerID)
                ''''''Additional answer info is assigned to the previously declared array.
                AnswerAttributeArray(instance, 0) = dbAnswerObj.answerText
                ' Only the point column matching the stored correctness is replaced. Example:
                ' stored "No" with "-5" sets column 2 to "-5", while column 1 keeps the settings
                ' default.
                AnswerAttributeArray(instance, 1) = dbAnswerObj.isCorrect

                Select Case dbAnswerObj.isCorrect.ToLower()
                    Case "yes"
                        PointsAttributeArray(instance, 1) = dbAnswerObj.pointValue
                    Case "no"
                        PointsAttributeArray(instance, 2) = dbAnswerObj.pointValue
                End Select
            Next
            ' Setting SelectedIndex to 0 earlier fired this handler before the stored answers were
            ' overlaid. Calling it again shows row 0's stored correctness and points.
            AnswersListbox_SelectedIndexChanged(sender, e)
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" SetAnswerDialog.SetAnswerDialog_Load - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            ' These run in Finally, so the COM shape and the list are released even when loading
            ' fails.
            Common_Functions.ReleaseObject(answerList)
            Common_Functions.ReleaseObject(slideShape)
            CommonVariableDeclaration.Log.WriteMessage(" SetAnswerDialog.SetAnswerDialog_Load -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Turns the edited arrays into Answer objects in the shared answer list, adds or updates the
    ''' Question, and updates the correct-answer indicator and the visited tag before closing.
    ''' </summary>
    Private Sub SaveButton_Click(sender As Object, e As EventArgs) Handles SaveButton.Click
        Dim instance As Integer
        Dim answerObject As Answer
        Dim teamScoringFlag As Boolean = False
        Dim dbnm As String = String.Empty
        Dim teamScoreDbnm As String = String.Empty
        Dim questionObj As Question
        Dim currentSlidePresentationID As String
        Dim lstAnswersList As List(Of Answer)
        Dim ppStoredAnswer As Answer
        Try
            CommonVariableDeclaration.Log.WriteMessage(" SetAnswerDialog.SaveButton_Click -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            dbnm = CommonVariableDeclaration.PowerPointCurrentSlideObject.Application.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable"
            teamScoreDbnm = CommonVariableDeclaration.PowerPointCurrentSlideObject.Application.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_TeamScoreDataTable"

            ''''''''' Saves the points of each answer choice in answer Array based on its correctness.
            For instance = 0 To AnswersListbox.Items.Count - 1
                ''''''''When ever a answer is edited, respective value will be assigned accordingly in answerAttributeArray.
                If AnswerAttributeArray(instance, 1).ToLower.Equals("yes") Then
                    ' Final points follow the correctness. Example: a row marked "Yes" with
                    ' correct points "10" and incorrect points "-2" saves 10; "No" saves -2;
                    ' anything else saves 0.
                    AnswerAttributeArray(instance, 2) = PointsAttributeArray(instance, 1)
                ElseIf AnswerAttributeArray(instance, 1).ToLower.Equals("no") Then
                    AnswerAttributeArray(instance, 2) = PointsAttributeArray(instance, 2)
                Else
                    AnswerAttributeArray(instance, 2) = "0"
                End If
            Next

            ' The SlideID tag is the key shared by answers and question, and it is the same key
            ' Load uses to read them back.
            currentSlidePresentationID = CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("SlideID")
            lstAnswersList = Common_Functions.GetAnswerList(currentSlidePresentationID, PowerPointWrapper.GetActivePresentationID())

            ' Entries previously stored for this slide are removed from the shared list before the
            ' current rows are added, so a save replaces rather than appends. Whether an entry is
            ' found depends on the list's equality test for Answer objects.
            For Each ppStoredAnswer In lstAnswersList
                If CommonVariableDeclaration.lstAnswers.Contains(ppStoredAnswer) = True Then
                    CommonVariableDeclaration.lstAnswers.Remove(ppStoredAnswer)
                End If
            Next

            ''''''''When ever a answer is edited, respective value will be assigned accordingly in answerAttributeArray.
            For instance = 0 To AnswersListbox.Items.Count - 1
                ' A new Answer is built per list box row, and its answerID is the row index that
                ' Load later uses as the array index.
                answerObject = New Answer
                answerObject.slideID = currentSlidePresentationID
                ''''''''''''''Assigning the ID for each answer based upon the index in answerlistbox.
                answerObject.answerID = instance.ToString()
                ''''''''''''''Assigning the answers text from 0th ie 1st Column of answerAttributearray index.
                answerObject.answerText = AnswerAttributeArray(instance, 0).ToString()
                ''''''''''''''Assigning the Correctness of the answer from 1st index ie 2nd column of answerAttributeArray index.
                answerObject.isCorrect = AnswerAttributeArray(instance, 1).ToString()
                ''''''''''''''Assigning the Scorevalue(points) of the answer from 2nd index(3rd column) of answerAttributeArray. 
                answerObject.pointValue = AnswerAttributeArray(instance, 2).ToString()
                answerObject.PresentationID = CommonVariableDeclaration.PowerPointCurrentSlideObject.Application.ActivePresentation.CustomDocumentProperties("PresentationID").value
                CommonVariableDeclaration.lstAnswers.Add(answerObject)
                ' The flag is true whenever at least one answer row exists and false when the list
                ' is empty.
                teamScoringFlag = True
            Next

            ''''''''''''''If user clicks the OK Button without editing answers,the question table entry has to be done seperately.
            questionObj = Common_Functions.GetQuestion(currentSlidePresentationID, PowerPointWrapper.GetActivePresentationID())
            ''''''''''''''If the question is already present and user modifies the same, then question is updated in QuestionArray.
            If Not questionObj Is Nothing Then
                ' The existing question is changed only when the slide ID and presentation ID
                ' match (the latter ignoring case) and the slide is tagged "Q&A_QSlide". And
                ' evaluates all three conditions. The fields are set on the returned object, which
                ' is not added to lstQuestions again.
                If questionObj.slideID.Equals(currentSlidePresentationID) And questionObj.PresentationID.Equals(PowerPointWrapper.GetActivePresentationID(), StringComparison.InvariantCultureIgnoreCase) And CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("SlideName").Equals("Q&A_QSlide") Then
                    questionObj.slideType = "Q&A_QSlide"
                    questionObj.questionText = QuestionTextbox.Text
                    questionObj.teamScoringFlag = teamScoringFlag.ToString()
                    ' Question-level correct and incorrect values are fixed at "0"; per-answer
                    ' points travel on the Answer objects.
                    questionObj.correctValue = "0"
                    questionObj.incorrectValue = "0"
                End If
            Else
                ''''If user opens the answer dialog 1st time, but no change is made to the question, same values is assigned to Questionobject
                ''''and added to the question list(the new value may be same as prev.).
                questionObj = New Question
                ' With no stored question, a new one is built from the current text and appended
                ' to the shared question list.
                questionObj.slideID = currentSlidePresentationID
                questionObj.slideType = "Q&A_QSlide"
                questionObj.questionText = QuestionTextbox.Text
                questionObj.teamScoringFlag = teamScoringFlag.ToString()
                questionObj.correctValue = "0"
                questionObj.incorrectValue = "0"
                questionObj.PresentationID = PowerPointWrapper.GetActivePresentationID()
                CommonVariableDeclaration.lstQuestions.Add(questionObj)
            End If

            ' When checked, the indicator is inserted on the current slide. When unchecked, every
            ' shape whose AlternativeText is "CorrectAnswerIndicator" is deleted instead.
            If CorrectAnswerCheckBox.Checked Then
                CommonVariableDeclaration.CorrectAnswerIndicatorObject = Common_Functions.GetCorrectAnswerIndicatorObject()
                CommonVariableDeclaration.CorrectAnswerIndicatorObject.InsertCorrectAnswerIndicator(CommonVariableDeclaration.PowerPointCurrentSlideObject, False)
            Else
                Dim ppslide As PowerPoint.Slide = Nothing
                Dim slideShape1 As PowerPoint.Shape = Nothing
                ' Resolves the current slide again through the active presentation by its slide
                ' ID, giving a Slide object to work on.
                ppslide = CommonVariableDeclaration.PowerPointCurrentSlideObject.Application.ActivePresentation.Slides.FindBySlideID(CommonVariableDeclaration.PowerPointCurrentSlideObject.SlideID)

                ' Delete CorrectIndicator shape on the slide if it is exists
                For instance = ppslide.Shapes.Count To 1 Step -1
                    ' The loop runs from the last shape to the first because Delete shifts later
                    ' indices down; counting upward would skip the shape after each deleted one.
                    slideShape1 = ppslide.Shapes.Item(instance)

                    If slideShape1.AlternativeText.Equals("CorrectAnswerIndicator") Then
                        slideShape1.Delete()
                    End If
                Next
            End If

            ' The checkbox state is stored as text such as "True" or "False", which Load parses
            ' the next time the dialog opens.
            CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags.Add("AnswerDialogueVisited", CorrectAnswerCheckBox.Checked)
            Common_Functions.ReleaseObject(CommonVariableDeclaration.CorrectAnswerIndicatorObject)
            ' The dialog closes only when every step succeeded; an exception is logged and leaves
            ' it open.
            Me.Close()
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" SetAnswerDialog.SaveButton_Click - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            answerObject = Nothing
            CommonVariableDeclaration.Log.WriteMessage(" SetAnswerDialog.SaveButton_Click -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the selected row's correctness and points, then writes the row's text and correctness
    ''' back. Any selection index of -1 throws on the array access and is only logged.
    ''' </summary>
    Private Sub AnswersListbox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles AnswersListbox.SelectedIndexChanged
        Try
            CommonVariableDeclaration.Log.WriteMessage(" SetAnswerDialog.AnswersListbox_SelectedIndexChanged -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' Changing SelectedItem also fires SetCorrectCombobox_SelectedIndexChanged, which sets
            ' the points box too; the block below repeats that work for the case where the item
            ' did not change.
            SetCorrectCombobox.SelectedItem = AnswerAttributeArray(AnswersListbox.SelectedIndex, 1)

            If ArePointsAllowed() Then
                Select Case SetCorrectCombobox.Text.ToLower()
                    Case "yes"
                        SetPointTextbox.Text = PointsAttributeArray(AnswersListbox.SelectedIndex, 1)
                    Case "no"
                        SetPointTextbox.Text = PointsAttributeArray(AnswersListbox.SelectedIndex, 2)
                    ' A "None" answer always shows 0 points, whatever its point columns hold.
                    Case "none"
                        SetPointTextbox.Text = "0"
                End Select
            End If

            ' The row is written back from the controls, so the array keeps whatever the list box
            ' and combo box now show.
            AnswerAttributeArray(AnswersListbox.SelectedIndex, 0) = AnswersListbox.Text
            AnswerAttributeArray(AnswersListbox.SelectedIndex, 1) = SetCorrectCombobox.SelectedItem.ToString()
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" SetAnswerDialog.AnswersListbox_SelectedIndexChanged - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" SetAnswerDialog.AnswersListbox_SelectedIndexChanged -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Stores the chosen correctness for the selected row and shows that choice's point column.
    ''' Matching is against the exact item text "None", "Yes" and "No".
    ''' </summary>
    Private Sub SetCorrectCombobox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SetCorrectCombobox.SelectedIndexChanged
        Try
            CommonVariableDeclaration.Log.WriteMessage(" SetAnswerDialog.SetCorrectCombobox_SelectedIndexChanged -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            AnswerAttributeArray(AnswersListbox.SelectedIndex, 1) = SetCorrectCombobox.SelectedItem.ToString()

            If ArePointsAllowed() Then
                Select Case SetCorrectCombobox.Text
                    Case "None"
                        SetPointTextbox.Text = "0"
                        ' The "None" choice locks the points box at 0; "Yes" and "No" unlock it
                        ' unless points are not allowed.
                        SetPointTextbox.Enabled = False
                    Case "Yes"
                        SetPointTextbox.Enabled = True
                        ' Setting Text fires SetPointTextbox_TextChanged, which writes the same
                        ' value back into this column.
                        SetPointTextbox.Text = PointsAttributeArray(AnswersListbox.SelectedIndex, 1)
                    Case "No"
                        SetPointTextbox.Enabled = True
                        SetPointTextbox.Text = PointsAttributeArray(AnswersListbox.SelectedIndex, 2)
                End Select
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" SetAnswerDialog.SetCorrectCombobox_SelectedIndexChanged - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" SetAnswerDialog.SetCorrectCombobox_SelectedIndexChanged -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Returns False under the EssentialLicense or NoLicense version types, and in that case also
    ''' disables the points box as a side effect. It stays True for other versions, and also when
    ''' the check itself throws.
    ''' </summary>
    Private Function ArePointsAllowed() As Boolean

        ArePointsAllowed = True
        Try
            CommonVariableDeclaration.Log.WriteMessage(" SetAnswerDialog.ArePointsAllowed -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            If CommonVariableDeclaration.appVersion = CommonVariableDeclaration.VersionType.EssentialLicense OrElse CommonVariableDeclaration.appVersion = CommonVariableDeclaration.VersionType.NoLicense Then
                SetPointTextbox.Enabled = False
                ArePointsAllowed = False
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" SetAnswerDialog.ArePointsAllowed - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" SetAnswerDialog.ArePointsAllowed -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Function

    ''' <summary>
    ''' Copies the typed points into the column that matches the current correctness. Under "None"
    ''' nothing is stored, so the 0 shown for "None" never overwrites either column.
    ''' </summary>
    Private Sub SetPointTextbox_TextChanged(sender As Object, e As EventArgs) Handles SetPointTextbox.TextChanged
        Try
            CommonVariableDeclaration.Log.WriteMessage(" SetAnswerDialog.SetPointTextbox_TextChanged -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            Select Case Trim(SetCorrectCombobox.Text).ToLower()
                Case "yes"
                    PointsAttributeArray(AnswersListbox.SelectedIndex, 1) = SetPointTextbox.Text
                Case "no"
                    PointsAttributeArray(AnswersListbox.SelectedIndex, 2) = SetPointTextbox.Text
            End Select
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" SetAnswerDialog.SetPointTextbox_TextChanged - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" SetAnswerDialog.SetPointTextbox_TextChanged -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Lets through backspace (character code 8), digits and '-'; any other key becomes
    ''' Char.MinValue so it is not inserted. '-' is accepted in any position, so text like "5-" can
    ''' reach SetPointTextbox_Leave.
    ''' </summary>
    Private Sub SetPointTextbox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles SetPointTextbox.KeyPress
        Try
            CommonVariableDeclaration.Log.WriteMessage(" SetAnswerDialog.SetPointTextbox_KeyPress -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            If Asc(e.KeyChar) <> 8 Then
                If InStr("0123456789-", e.KeyChar) <= 0 Then
                    e.KeyChar = System.Char.MinValue
                End If
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" SetAnswerDialog.SetPointTextbox_KeyPress - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" SetAnswerDialog.SetPointTextbox_KeyPress -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Validates the points when focus leaves the box. Non-numeric text is rejected with a message,
    ''' the box is cleared and focus returns.
    ''' </summary>
    Private Sub SetPointTextbox_Leave(sender As Object, e As EventArgs) Handles SetPointTextbox.Leave
        Dim points As Integer
        Try
            CommonVariableDeclaration.Log.WriteMessage(" SetAnswerDialog.SetPointTextbox_Leave -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            If Not IsNumeric(Trim(SetPointTextbox.Text)) Then ''''''Allowing only Numeric values in the pointTextBox.
                MessageBox.Show(My.Resources.NumericValueMessage, CommonVariableDeclaration.APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
                SetPointTextbox.Text = ""
                SetPointTextbox.Focus()
            End If

            ' After a cleared box, CInt("") throws and the Catch logs it, so the range check runs
            ' only on numeric text.
            points = CInt(SetPointTextbox.Text)
            ' Accepted range is -10000 to 10000 inclusive; 10001 or -10001 shows the range message
            ' and clears the box.
            If points < -10000 OrElse points > 10000 Then ''''''checking the range of the entered  point value
                MessageBox.Show(My.Resources.PointValueRangeMessage, CommonVariableDeclaration.APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
                SetPointTextbox.Text = ""
                SetPointTextbox.Focus()
                ' The exception only jumps to the Catch, which logs it; the box has already been
                ' cleared and refocused.
                Throw New TalronoExceptions("")
            End If

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" SetAnswerDialog.SetPointTextbox_Leave - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" SetAnswerDialog.SetPointTextbox_Leave -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Closing here skips SaveButton_Click, the only method that writes the shared lists and slide
    ''' tags, so none of the edits persist.
    ''' </summary>
    Private Sub SetAnswerDialog_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown ''''''When ESC button is pressed, the answerDialog box will be closed without any change.
        Try
            CommonVariableDeclaration.Log.WriteMessage(" SetAnswerDialog.SetAnswerDialog_KeyDown -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            If e.KeyCode = Keys.Escape Then
                Me.Close()
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" SetAnswerDialog.SetAnswerDialog_Key - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" SetAnswerDialog.SetAnswerDialog_KeyDown -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

#End Region

End Class
