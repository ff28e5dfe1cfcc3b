' Lets the user pick a filtering source from the active PowerPoint presentation: either a question
' linked to a slide or a close-ended descriptor from the presentation's custom-field table.
' Loading the form checks the question radio button. The CheckedChanged handler then fills
' QuestionDropDown with numbered questions, or, when the teams button is checked, calls
' CheckForCloseEndedDescriptors to fill the private descriptor array and lists its names. OK
' copies the dropdown's selected value into FilteringQuestionSlideIDString and disposes the form;
' Escape and FormClosed also dispose it. Each handler logs start and end messages, and exceptions
' are logged rather than rethrown.
Imports Microsoft.Office.Interop
Imports System.Windows.Forms


Public Class DataFilteringSourceSelector
    Public FilteringQuestionString As String
    ''' <summary>
    ''' Result read by the caller after the form goes away; only OK_Click sets it, from
    ''' QuestionDropDown.SelectedValue, which in question mode is the slide's SlideID tag because of
    ''' the ValueMember binding.
    ''' </summary>
    Public FilteringQuestionSlideIDString As String
    ''' <summary>
    ''' Filled by CheckForCloseEndedDescriptors with one entry per descriptor header row; it stays
    ''' Nothing when no such row exists, and the CheckedChanged handler uses that to detect the
    ''' empty case.
    ''' </summary>
    Private CloseEndedDescriptorStructureObject() As CloseEndedDescriptorStructure
    ''' <summary>
    ''' Pairs a descriptor name with the non-empty values recorded for that same name in the
    ''' custom-field table.
    ''' </summary>
    Structure CloseEndedDescriptorStructure
        Dim CloseEndedDescriptorString As String
        Dim CloseEndedDescriptorValues() As String
    End Structure

    Sub New()
        ' The UI culture is aligned with the regional culture before InitializeComponent, so the
        ' designer's localized resources are loaded for that culture; moving this after
        ' InitializeComponent would leave them in the old UI culture.
        Threading.Thread.CurrentThread.CurrentUICulture = _
                  Threading.Thread.CurrentThread.CurrentCulture
        ' This call is required by the designer.
        InitializeComponent()

    End Sub

    '''
    ''' Dispose of the form when set to the closing state.
    '''
    Private Sub DataFilteringSourceSelector_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed


        Try
            CommonVariableDeclaration.Log.WriteMessage(" DataFilteringSourceSelector.DataFilteringSourceSelector_FormClosed -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            'clean up the form.
            MyBase.Dispose()

        Catch ex As Exception

            CommonVariableDeclaration.Log.WriteMessage(" DataFilteringSourceSelector.DataFilteringSourceSelector_FormClosed - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)


        End Try
        CommonVariableDeclaration.Log.WriteMessage(" DataFilteringSourceSelector.DataFilteringSourceSelector_FormClosed -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

    End Sub

    Private Sub DataFilteringSourceSelector_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            CommonVariableDeclaration.Log.WriteMessage(" DataFilteringSourceSelector.DataFilteringSourceSelector_Load -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' Chnge the form icon
            Me.Icon = My.Resources.TalronoIcon

            ' Clear the combo box
            QuestionDropDown.Items.Clear()

            ' Check the radio button
            QuestAndAnsRadioButton.Checked = True

        Catch ex As Exception

            CommonVariableDeclaration.Log.WriteMessage(" DataFilteringSourceSelector.DataFilteringSourceSelector_Load - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)


        End Try
        CommonVariableDeclaration.Log.WriteMessage(" DataFilteringSourceSelector.DataFilteringSourceSelector_Load -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

    End Sub

    ''' <summary>
    ''' Handles the Closed end questions button click event to show the close ended questions in the combo box
    ''' based on the created team: Second radio button group
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub QuestAndAnsRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuestAndAnsRadioButton.CheckedChanged
        ' Runs whenever QuestAndAnsRadioButton toggles, so one handler serves both modes: checked
        ' means list slide questions, and unchecked with TeamsRadioButton checked means list
        ' close-ended descriptors.
        Dim oSlide As PowerPoint.Slide = Nothing
        Dim question As Question
        Dim questionList As New List(Of Question)
        Dim presentationIdValue As String = String.Empty
        Dim counter As Integer
        Try
            CommonVariableDeclaration.Log.WriteMessage(" DataFilteringSourceSelector.QuestAndAnsRadioButton_CheckedChanged -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            Dim oPowerPoint As PowerPoint.Application = PowerPointWrapper.GetPowerPointApplicationObject
            If QuestAndAnsRadioButton.Checked Then
                ' Numbering starts at 1 and is prefixed to the question text shown in the
                ' dropdown.
                counter = 1
                presentationIdValue = PowerPointWrapper.GetActivePresentationID()
                ' Make the filter lables enabled
                FilterByLabel.Enabled = True
                ' Enable the QuestionDropDown
                QuestionDropDown.Enabled = True
                FilterByLabel.Text = "Filter by this question"

                ' Get a count of slides in the current presentation
                Dim slideCount As Integer = oPowerPoint.ActivePresentation.Slides.Count

                ' Old entries are removed before the dropdown is rebound to the new list.
                QuestionDropDown.Items.Clear()
                'loops through entire list of Slides, creates new type Question and adds it to the List.
                For Each oSlide In oPowerPoint.ActivePresentation.Slides
                    'Passes slideID to Question_Functions.GetQuestion() if a question is found the Object will be returned.
                    question = Common_Functions.GetQuestion(oSlide.Tags.Item("SlideID"), presentationIdValue)
                    ' Slides without a question are skipped, and counter advances only for found
                    ' questions, so the numbers count questions, not slides. For example,
                    ' questions on slides 1 and 3 appear as "1. …" and "2. …".
                    If question Is Nothing Then
                    Else
                        ' A fresh Question carries only the three fields the dropdown and the
                        ' caller need; the displayed text includes the number prefix, not just the
                        ' raw question.
                        Dim qs As New Question
                        qs.slideID = oSlide.Tags.Item("SlideID")
                        qs.questionText = String.Format("{0}. {1}", counter.ToString(), question.questionText)
                        qs.PresentationID = presentationIdValue
                        questionList.Add(qs)
                        counter = counter + 1
                    End If
                Next

                ' DisplayMember and ValueMember are set before DataSource so the binding uses them
                ' at once; SelectedValue then returns the slideID property of the chosen Question.
                QuestionDropDown.DisplayMember = "questionText"
                QuestionDropDown.ValueMember = "slideID"
                QuestionDropDown.DataSource = questionList

                ' Setting the combo box to the last question
                If QuestionDropDown.Items.Count > 0 Then
                    ' Defaults the selection to the last question in the presentation.
                    QuestionDropDown.SelectedIndex = QuestionDropDown.Items.Count - 1
                End If
            ElseIf TeamsRadioButton.Checked Then

                ' Must run before the Nothing test below, because this call is what populates
                ' CloseEndedDescriptorStructureObject.
                CheckForCloseEndedDescriptors()
                FilterByLabel.Text = "Filter by this close ended descriptor"
                ' Disable the 'Filter By' labels if there are no Close Ended Descriptors
                If CloseEndedDescriptorStructureObject Is Nothing Then
                    ' With no descriptors the label and dropdown are disabled and a message is
                    ' shown instead.
                    FilterByLabel.Enabled = False
                    QuestionDropDown.Enabled = False
                    MessageBox.Show(My.Resources.SelectParticipantListWithClosedEndedMessage, CommonVariableDeclaration.APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' Leaving here still runs the Finally block, so the end-of-method log line is
                    ' written.
                    Exit Sub

                End If

                ' The question list binding must be removed first, because WinForms refuses direct
                ' Items changes on a combo box that has a DataSource.
                QuestionDropDown.DataSource = Nothing
                QuestionDropDown.Items.Clear()
                If CloseEndedDescriptorStructureObject IsNot Nothing Then
                    For m As Integer = 0 To CloseEndedDescriptorStructureObject.Length - 1
                        QuestionDropDown.Items.Add(CloseEndedDescriptorStructureObject(m).CloseEndedDescriptorString)
                    Next
                End If

                If Not QuestionDropDown.Items.Count.Equals(0) Then
                    Dim NumericCount As Integer = QuestionDropDown.Items.Count
                    ' Shows the last descriptor by default. For example, with three descriptors
                    ' the text becomes item 2.
                    QuestionDropDown.Text = QuestionDropDown.Items.Item(NumericCount - 1)
                End If
            End If

        Catch ex As Exception

            CommonVariableDeclaration.Log.WriteMessage(" DataFilteringSourceSelector.QuestAndAnsRadioButton_CheckedChanged - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)


        Finally
            ' This only drops the local reference; the combo box keeps the list alive through its
            ' DataSource.
            questionList = Nothing
            CommonVariableDeclaration.Log.WriteMessage(" DataFilteringSourceSelector.QuestAndAnsRadioButton_CheckedChanged -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

        End Try

    End Sub

    ''' <summary>
    ''' When 'OK' button is clicked on saving the settings
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Try
            CommonVariableDeclaration.Log.WriteMessage(" DataFilteringSourceSelector.OK_Click -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' SelectedValue is an Object and is converted implicitly to String here.
            FilteringQuestionSlideIDString = QuestionDropDown.SelectedValue
            ' Disposing ends the dialog; the caller reads FilteringQuestionSlideIDString
            ' afterwards.
            MyBase.Dispose()
        Catch ex As Exception

            CommonVariableDeclaration.Log.WriteMessage(" DataFilteringSourceSelector.OK_Click - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)


        Finally
            CommonVariableDeclaration.Log.WriteMessage(" DataFilteringSourceSelector.OK_Click -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

        End Try

    End Sub

    ''' <summary>
    ''' Closes the form on the ESC key pressed
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        Try
            CommonVariableDeclaration.Log.WriteMessage(" DataFilteringSourceSelector.OnKeyDown -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' The base class runs first, so KeyDown subscribers see the key before Escape disposes
            ' the form.
            MyBase.OnKeyDown(e)
            If e.KeyCode = Keys.Escape Then
                MyBase.Dispose()
            End If
        Catch ex As Exception

            CommonVariableDeclaration.Log.WriteMessage(" DataFilteringSourceSelector.OnKeyDown - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)


        End Try
        CommonVariableDeclaration.Log.WriteMessage(" DataFilteringSourceSelector.OnKeyDown -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

    End Sub

    ''' <summary>
    ''' Fetches the close ended descriptors
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CheckForCloseEndedDescriptors()
        ' Local reference to the custom-field table taken from the global data set; its name is
        ' the presentation's PresentationID property plus "_CustomFieldInfoDataTable".
        Dim PharmactServicesTable As DataTable = Nothing                'Store the custom field info table from the global data set
        Dim counter As Integer
        Dim uniqueTypeValuesForDropDown() As DataRow
        Dim sortString As String
        Dim T1 As DataRow
        Dim CustomInfoFieldTableName As String

        Try
            CommonVariableDeclaration.Log.WriteMessage(" DataFilteringSourceSelector.CheckForCloseEndedDescriptors -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            'To fetch the table name where close ended descriptors are stored
            CustomInfoFieldTableName = PowerPointWrapper.GetPowerPointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_CustomFieldInfoDataTable"

            'To fetch the close ended descriptors table
            Common_Functions.FetchDataTableFromGlobalDataSet(PharmactServicesTable, _
                                                             CommonVariableDeclaration.GlobalDataSet.Tables(CustomInfoFieldTableName))

            ' The fetch can leave the table Nothing, and then the descriptor array is left
            ' untouched.
            If PharmactServicesTable IsNot Nothing Then

                Dim PharmactServicesTableRowCount As Integer = PharmactServicesTable.Rows.Count

                If Not PharmactServicesTableRowCount.Equals(0) Then
                    'To fetch the close ended descriptors
                    For Each TempDataRow As DataRow In PharmactServicesTable.Rows

                        ' A row with an empty FieldValue is taken as a descriptor header. The
                        ' descriptor's values are the other rows with the same FieldName and a
                        ' non-empty FieldValue.
                        If String.IsNullOrEmpty(TempDataRow.Item("FieldValue")) Then
                            ' ReDim Preserve grows the array by one slot, keeping entries already
                            ' written; counter is the next free index.
                            ReDim Preserve CloseEndedDescriptorStructureObject(counter)
                            CloseEndedDescriptorStructureObject(counter).CloseEndedDescriptorString = _
                                TempDataRow.Item("FieldName")
                            ' Single quotes in the name are doubled so the DataTable filter
                            ' expression stays valid. For example, O'Brien becomes
                            ' FieldName='O''Brien'.
                            sortString = String.Format("FieldName='{0}' and  FieldValue<>''", _
                                                       Replace(CloseEndedDescriptorStructureObject(counter).CloseEndedDescriptorString, "'", "''"))

                            If PharmactServicesTable.Select(sortString).Length > 0 Then

                                uniqueTypeValuesForDropDown = (PharmactServicesTable.Select(sortString))

                            End If

                            'To fetch the values of the close ended descriptor
                            If Not uniqueTypeValuesForDropDown Is Nothing Then
                                ' The values array is sized to the number of matching rows, giving
                                ' one slot per value row.
                                ReDim Preserve CloseEndedDescriptorStructureObject(counter).CloseEndedDescriptorValues(uniqueTypeValuesForDropDown.Length - 1)
                                ' The row-count variable is reused as the last index for the loop
                                ' below; the outer For Each does not depend on it.
                                PharmactServicesTableRowCount = uniqueTypeValuesForDropDown.Length - 1
                                For temp As Integer = 0 To PharmactServicesTableRowCount
                                    T1 = uniqueTypeValuesForDropDown(temp)
                                    ' Only non-empty values are copied into the slot with the same
                                    ' index as their row.
                                    If Not T1.Item("FieldValue").Equals("") Then

                                        CloseEndedDescriptorStructureObject(counter).CloseEndedDescriptorValues(temp) = T1.Item("FieldValue")
                                    End If
                                Next

                            End If
                            ' Advances only for header rows, so the array length equals the number
                            ' of descriptors found.
                            counter = counter + 1
                        End If
                    Next
                End If
            End If

        Catch ex As Exception

            ' Errors are logged and swallowed; descriptors added before the failure stay in the
            ' array.
            CommonVariableDeclaration.Log.WriteMessage(" DataFilteringSourceSelector.CheckForCloseEndedDescriptors - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            CommonVariableDeclaration.Log.WriteMessage(" DataFilteringSourceSelector.CheckForCloseEndedDescriptors -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

End Class
