' Collects the settings for a new election slide, checks them, and passes them to
' ElectionSlideManager.CreateElectionSlide. On load the form reads the active presentation's
' PresentationID custom property and uses it to find that presentation's descriptor table in the
' global DataSet, which fills the descriptor combo box. Clicking OK runs the validators in a fixed
' order, warns if no descriptor is chosen, shows a wait message, creates the slide and hides the
' form. The checkbox handlers keep options that cannot be combined in step: must-vote and
' first-vote-count disable each other, and block vote clears and locks the cap rule. Most methods
' log a start and end entry and catch exceptions into the log rather than letting them reach the
' caller.
Imports System.Threading
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint
Public Class ElectionSlidePopup
    ''' <summary>
    ''' Filled in ElectionSlidePopup_Load from PowerPointWrapper and used there to read the active
    ''' presentation's custom properties.
    ''' </summary>
    Dim powerPointApplicationObject As PowerPoint.Application
    Dim publicFunctionsObject As PublicFunctions
    ''' <summary>
    ''' Shared by OK_Button_Click and IsValidNumberOfChoices, so either can close the wait message
    ''' that OK_Button_Click opens.
    ''' </summary>
    Dim progressObject As Progress = New Progress
    Dim presentationID As String = String.Empty ' Hold presentation ID as it would be use in multiple function

    ''' <summary>
    ''' Stays Nothing until ElectionSlidePopup_Load finds a table under the presentation-specific
    ''' key. Both OK_Button_Click and btnCancel_Click pass it to ReleaseObject in their Finally
    ''' blocks.
    ''' </summary>
    Dim descDataTable As DataTable = Nothing


    ''' <summary>
    ''' Constructor method.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Runs before InitializeComponent, so any culture-specific resources the designer code
        ' loads use the same culture that formats numbers and dates.
        Thread.CurrentThread.CurrentUICulture = Thread.CurrentThread.CurrentCulture
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Event call on click of OK Button. 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' A new manager is created on each click, and the slide is built through it only after
        ' validation and the descriptor check both pass.
        Dim electionSlideManagerObj As New ElectionSlideManager
        ' The value 10 is only a placeholder; it is always replaced from the text box before use.
        Dim numChoices As Integer = 10
        ' Stays False unless the fields are valid and either a descriptor is chosen or the user
        ' accepts the warning with OK.
        Dim canUpdate As Boolean = False
        Try
            Log.WriteMessage(" ElectionSlidePopup.OK_Button_Click -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ' Each validator shows its own message box on failure. A False result therefore leaves
            ' the form open with nothing created, and the user can correct the field and click OK
            ' again.
            If IsValidFormFields() Then
                'Verify if descriptor is selected
                If cbDescriptors.Text.Equals("None", StringComparison.CurrentCultureIgnoreCase) OrElse String.IsNullOrEmpty(cbDescriptors.Text) Then
                    ' Choosing Cancel in this warning leaves canUpdate False, so the form stays
                    ' open and no slide is made.
                    If MessageBox.Show("Votes will be discarded as descriptor is not selected.", "Empty Descriptors Warning", MessageBoxButtons.OKCancel) = DialogResult.OK Then
                        canUpdate = True
                    End If
                Else
                    canUpdate = True
                End If
                If canUpdate Then
                    ' Show wait message.
                    progressObject.ShowWaitMessage1()
                    ' IsValidNumberOfChoices has already required a whole number from 1 to 30, so
                    ' this conversion cannot fail here. For example, "12" becomes 12.
                    numChoices = Convert.ToInt16(txtNumberOfAnsChoices.Text)
                    ' The arguments are positional. The layout is fixed as "Horizontal", then come
                    ' the choice count and descriptor text, followed by fixed literals and the
                    ' checkbox states. The cap rule and must-vote texts are passed even when their
                    ' boxes are unchecked.
                    electionSlideManagerObj.CreateElectionSlide("Horizontal", numChoices, cbDescriptors.Text, "0", False, chkbFirstVoteCount.Checked, chkbBlockVote.Checked, chkIncludeNonVoters.Checked, "0", chkbCapRule.Checked, txtCapRule.Text, "", chkMustVote.Checked, txtMustVote.Text)

                    ' Hiding rather than disposing keeps the form instance alive. Cancel and
                    ' Escape are the paths that dispose it.
                    Me.Hide()
                End If
            End If
        Catch ex As Exception
            ' The exception is only logged and no message box is shown, so the form stays as it
            ' was.
            Log.WriteMessage(" ElectionSlidePopupNew.OK_Button_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ' Runs on every path, including failed validation and the warning's Cancel, so the
            ' call must tolerate a wait message that was never opened.
            progressObject.EndWaitMessage1()
            ReleaseObject(descDataTable)
            Log.WriteMessage(" ElectionSlidePopup.OK_Button_Click -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

    End Sub

    ''' <summary>
    ''' Function for validating various form field.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsValidFormFields() As Boolean
        ' Holds the combined result of the three validators and is returned after the end log
        ' entry.
        Dim canUpdate As Boolean = True
        Try
            Log.WriteMessage(" ElectionSlidePopup.IsValidFormFields -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ' AndAlso stops at the first failure, so only one message box appears per click. The
            ' checks run as choices, then cap rule, then must-vote. For example, a choice count of
            ' "0" fails at once, and the cap rule and must-vote fields are not examined.
            canUpdate = (IsValidNumberOfChoices(Me.txtNumberOfAnsChoices.Text) AndAlso IsValidCapRuleValue(txtCapRule.Text) AndAlso IsValidMustVoteValue(Me.txtMustVote.Text))

        Catch ex As Exception
            Log.WriteMessage(" ElectionSlidePopup.IsValidFormFields - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ElectionSlidePopup.IsValidFormFields -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Return canUpdate
    End Function

    ''' <summary>
    ''' Event call on click of Cancel button; Close the form.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            Log.WriteMessage(" ElectionSlidePopup.btnCancel_Click -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Dispose closes the form and frees its controls. The Finally block below still runs
            ' afterward and writes its log entry.
            Me.Dispose()
        Catch ex As Exception
            Log.WriteMessage(" ElectionSlidePopupNew.btnCancel_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ReleaseObject(descDataTable)
            Log.WriteMessage(" ElectionSlidePopup.btnCancel_Click -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Function for Checking if description is selected.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsDescriptorSelected() As Boolean
        ' Starts as False, so the function also returns False when the check throws.
        IsDescriptorSelected = False
        Try
            Log.WriteMessage(" ElectionSlidePopup.IsDescriptorSelected -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Unlike the check in OK_Button_Click, this Equals is case-sensitive. Here only the
            ' exact text "None" or an empty text counts as no selection.
            If cbDescriptors.Text.Equals("None") OrElse String.IsNullOrEmpty(Me.cbDescriptors.Text) Then
                IsDescriptorSelected = False
            Else
                IsDescriptorSelected = True
            End If
        Catch ex As Exception
            Log.WriteMessage(" ElectionSlidePopupNew.IsDescriptorNotSelected - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        Log.WriteMessage(" ElectionSlidePopup.IsDescriptorSelected -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Function

    ''' <summary>
    ''' Function for checking if "Max Votes per Description text" is valid; Return False in case of error
    ''' </summary>
    ''' <param name="maxVotesPerDesc"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsValidMaxVotesPerDesc(ByVal maxVotesPerDesc As String) As Boolean
        ' Used as the function result only on paths that reach the final Return.
        IsValidMaxVotesPerDesc = True
        Try
            Log.WriteMessage(" ElectionSlidePopup.IsValidMaxVotesPerDesc -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' The field is checked only when a descriptor is selected; otherwise the function goes
            ' straight to the final Return True.
            If IsDescriptorSelected() = True Then
                ' A blank field gets its own message, separate from the "whole number" message
                ' below.
                If String.IsNullOrEmpty(maxVotesPerDesc) Then
                    MessageBox.Show("Max votes per descriptor field can not be blank", GetResourceObject("APPLICATION_NAME"))
                    Log.WriteMessage(" ElectionSlidePopup.IsValidMaxVotesPerDesc -  Return 1 ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                    Return False
                End If
                Dim maxVotePerDescValue As Integer = 0
                Try
                    ' Text that is not a whole number, such as "abc" or "2.5", throws
                    ' FormatException and is reported through the inner Catch.
                    maxVotePerDescValue = Convert.ToInt32(maxVotesPerDesc)
                Catch ex As Exception
                    MessageBox.Show("Max votes per descriptor field must be a whole number", GetResourceObject("APPLICATION_NAME"))
                    Log.WriteMessage(" ElectionSlidePopup.IsValidMaxVotesPerDesc -  Return 2 ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                    Return False
                End Try

                ' Together with the next check, the accepted range is 1 to 10. For example, "11"
                ' stops here and "0" or "-3" stops at the next check.
                If maxVotePerDescValue > 10 Then
                    MessageBox.Show("Max votes per descriptor field must be less than or equal to 10", GetResourceObject("APPLICATION_NAME"))
                    Log.WriteMessage(" ElectionSlidePopup.IsValidMaxVotesPerDesc -  Return 3 ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                    Return False
                End If
                If maxVotePerDescValue <= 0 Then
                    MessageBox.Show("Max votes per descriptor field must be a non negative value", GetResourceObject("APPLICATION_NAME"))
                    Log.WriteMessage(" ElectionSlidePopup.IsValidMaxVotesPerDesc -  Return 4 ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                    Return False
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage(" ElectionSlidePopup.IsValidMaxVotesPerDesc - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ElectionSlidePopup.IsValidMaxVotesPerDesc -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        ' Reached after all four checks pass, or when no descriptor is selected.
        Return True
    End Function

    ''' <summary>
    ''' Function for checking if "Weight per Description" value is valid; Return False in case of error
    ''' </summary>
    ''' <param name="weightPerDesc"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsValidWeightPerDesc(ByVal weightPerDesc As String) As Boolean
        ' Starts as False. With no descriptor selected, the function returns False, which differs
        ' from the other validators, which default to True.
        IsValidWeightPerDesc = False
        Try
            Log.WriteMessage(" ElectionSlidePopup.IsValidWeightPerDesc -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            If IsDescriptorSelected() = True Then
                ' The rule itself lives in the shared ElectionSlideManager.IsValidWeightPerDesc;
                ' this method only adds the descriptor condition.
                IsValidWeightPerDesc = ElectionSlideManager.IsValidWeightPerDesc(weightPerDesc)
            End If
        Catch ex As Exception
            Log.WriteMessage(" ElectionSlidePopup.IsValidWeightPerDesc - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ElectionSlidePopup.IsValidWeightPerDesc -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Function

    ''' <summary>
    ''' Returns True while the cap rule box is unchecked, whatever the text box holds. When the box
    ''' is checked, the result comes from the shared ElectionSlideManager.IsValidCapRuleValue
    ''' applied to the text.
    ''' </summary>
    Private Function IsValidCapRuleValue(ByVal capRuelValue As String) As Boolean
        IsValidCapRuleValue = True
        Try
            Log.WriteMessage(" ElectionSlidePopup.IsValidCapRuleValue -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            If Me.chkbCapRule.Checked Then
                IsValidCapRuleValue = ElectionSlideManager.IsValidCapRuleValue(capRuelValue)
            End If
        Catch ex As Exception
            Log.WriteMessage(" ElectionSlidePopup.IsValidCapRuleValue - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ElectionSlidePopup.IsValidCapRuleValue -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Function

    ''' <summary>
    ''' Function for checking if "Must vote atleast X times value is valid".
    ''' </summary>
    ''' <param name="mustVoteValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsValidMustVoteValue(ByVal mustVoteValue As String) As Boolean
        ' Starts as True, so an unchecked must-vote box always passes.
        IsValidMustVoteValue = True
        Try
            Log.WriteMessage(" ElectionSlidePopup.IsValidMustVoteValue -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            If Me.chkMustVote.Checked Then
                ' Hands the text to IsValidMustVoteXTimes together with the literal label "Must
                ' Vote"; that function decides the result.
                IsValidMustVoteValue = IsValidMustVoteXTimes("Must Vote", mustVoteValue)
            End If
        Catch ex As Exception
            Log.WriteMessage(" ElectionSlidePopup.IsValidMustVoteValue - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ElectionSlidePopup.IsValidMustVoteValue -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Function


    ''' <summary>
    ''' Function for Validating Number of Answer choices.
    ''' </summary>
    ''' <param name="numberOfChoices"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsValidNumberOfChoices(ByVal numberOfChoices As String) As Boolean
        ' Filled by the conversion below and then range-checked.
        Dim numChoices As Integer = 0
        Log.WriteMessage(" ElectionSlidePopup.IsValidNumberOfChoices -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Try
            ' Convert.ToInt16 rejects empty text, text that is not a number, decimals such as
            ' "2.5" and values outside the Int16 range such as "40000". All of these land in the
            ' Catch and produce the "integer value" message.
            numChoices = Convert.ToInt16(numberOfChoices)

        Catch ex As Exception
            Log.WriteMessage(" ElectionSlidePopup.IsValidNumberOfChoices - Exception1: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Closes any wait message before the message box is shown. When called from
            ' OK_Button_Click no wait message is open yet, and its Finally will call this again
            ' anyway.
            progressObject.EndWaitMessage1()
            MessageBox.Show("Number of answer choices field must be an integer value.")
            Return False
        End Try

        ' The accepted range is 1 to 30. For example, "30" passes, while "0", "-2" and "31" all
        ' get the range message.
        If numChoices > 0 AndAlso numChoices < 31 Then
            Log.WriteMessage(" ElectionSlidePopup.IsValidNumberOfChoices - Return true: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Return True
        Else
            progressObject.EndWaitMessage1()
            MessageBox.Show("Number of choices field must be greater than zero and less than 31.")
            Log.WriteMessage(" ElectionSlidePopup.IsValidNumberOfChoices -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Function execute on laod; Populate value in form control.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ElectionSlidePopup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Built from the presentation ID; for example, an ID of "P7" gives
        ' "P7_CloseEndedDescriptorsDataTable".
        Dim keyForDescDataTable As String = String.Empty
        Try
            Log.WriteMessage(" ElectionSlidePopup.ElectionSlidePopup_Load -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ' Any failure from here on, such as no active presentation or a missing PresentationID
            ' property, jumps to the Catch. The combo box is then left with no items at all, not
            ' even "None".
            powerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            presentationID = powerPointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value.ToString()
            keyForDescDataTable = presentationID + "_CloseEndedDescriptorsDataTable"
            ' The DataTableCollection name lookup returns Nothing when no table has this key,
            ' which leads to the "None"-only branch below.
            descDataTable = CommonVariableDeclaration.GlobalDataSet.Tables.Item(keyForDescDataTable)

            ' Exception condition in case descriptor data table is nothing.
            If (descDataTable Is Nothing) Then
                ' With only the placeholder present, OK_Button_Click will treat the choice as no
                ' descriptor and show the discard warning.
                Me.cbDescriptors.Items.Add("None")
                Me.cbDescriptors.SelectedItem = cbDescriptors.Items(0)
            Else
                ' Adds each DescriptorName once. FindStringExact ignores letter case, so "Zone A"
                ' and "zone a" become a single entry, taken from the first row that has it.
                For Each row As DataRow In descDataTable.Rows
                    If Me.cbDescriptors.FindStringExact(row.Item("DescriptorName")) = -1 Then
                        Me.cbDescriptors.Items.Add(row.Item("DescriptorName"))
                    End If
                Next
                ' A table that exists but has no rows falls back to the same "None" placeholder.
                If (cbDescriptors.Items.Count < 1) Then
                    Me.cbDescriptors.Items.Add("None")
                    Me.cbDescriptors.SelectedItem = cbDescriptors.Items(0)
                Else
                    ' The first descriptor name is shown by default, so the descriptor warning
                    ' does not appear unless the user clears or changes it.
                    cbDescriptors.Text = cbDescriptors.Items(0)
                End If
            End If

        Catch ex As Exception
            Log.WriteMessage(" ElectionSlidePopupNew.ElectionSlidePopup_Load - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            Log.WriteMessage(" ElectionSlidePopup.ElectionSlidePopup_Load -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Event raised on change of descriptor name in combo box.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cbDescriptors_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Declared but not used; the handler only writes its log entries.
        Dim descriptorName As String = String.Empty
        Try
            Log.WriteMessage(" ElectionSlidePopup.cbDescriptors_SelectedIndexChanged -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

        Catch ex As Exception
            Log.WriteMessage(" ElectionSlidePopupNew.cbDescriptors_SelectedIndexChanged - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try


        Log.WriteMessage(" ElectionSlidePopup.cbDescriptors_SelectedIndexChanged -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Event call on key pressed.
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        Try
            Log.WriteMessage(" ElectionSlidePopup.OnKeyDown -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' The base call comes first, so any other KeyDown subscribers still receive the key
            ' before the form may be disposed.
            MyBase.OnKeyDown(e)
            If e.KeyCode = Keys.Escape Then
                ' Escape has the same effect as Cancel, except that descDataTable is not passed to
                ' ReleaseObject on this path.
                Me.Dispose()
            End If
        Catch ex As Exception
            Log.WriteMessage(" ElectionSlidePopup.OnKeyDown - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ElectionSlidePopup.OnKeyDown -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Event call on change of Cap rule checkbox status.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub chkbCapRule_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkbCapRule.CheckedChanged
        Try
            Log.WriteMessage(" ElectionSlidePopup.chkbCapRule_CheckedChanged -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' The help icon moves to x = 200 while the cap text box is visible and back to x = 148
            ' when it is hidden; both positions keep y = 120.
            If Me.chkbCapRule.Checked Then
                capHelp.Location = New Point(200, 120)
                ' The text box is shown only while the box is checked. IsValidCapRuleValue
                ' likewise checks its contents only while the box is checked.
                txtCapRule.Visible = True
            Else
                capHelp.Location = New Point(148, 120)
                txtCapRule.Visible = False
            End If
        Catch ex As Exception
            Log.WriteMessage(" ElectionSlidePopup.chkbCapRule_CheckedChanged - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ElectionSlidePopup.chkbCapRule_CheckedChanged -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Event call on change of must vote checkbox status.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub chkMustVote_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMustVote.CheckedChanged
        Try
            Log.WriteMessage(" ElectionSlidePopup.chkMustVote_CheckedChanged -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Must-vote and first-vote-count exclude each other. Checking this box greys out and
            ' disables first-vote-count, and chkbFirstVoteCount_CheckedChanged does the reverse.
            If Me.chkMustVote.Checked Then
                txtMustVote.Visible = True
                chkbFirstVoteCount.Enabled = False
                chkbFirstVoteCount.ForeColor = Drawing.Color.DimGray
            Else
                txtMustVote.Visible = False
                chkbFirstVoteCount.Enabled = True
                ' Restores the enabled text colour, given as fixed RGB values that match the one
                ' set in chkbFirstVoteCount_CheckedChanged.
                chkbFirstVoteCount.ForeColor = Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
            End If
        Catch ex As Exception
            Log.WriteMessage(" ElectionSlidePopup.chkMustVote_CheckedChanged - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ElectionSlidePopup.chkMustVote_CheckedChanged -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Event call on change of "First Vote Count" checkbox status.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub chkbFirstVoteCount_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkbFirstVoteCount.CheckedChanged
        Try
            Log.WriteMessage(" ElectionSlidePopup.chkbFirstVoteCount_CheckedChanged -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' While first-vote-count is checked, the user cannot tick must-vote. Unchecking it
            ' re-enables must-vote and resets that box's text colour.
            If Me.chkbFirstVoteCount.Checked Then
                chkMustVote.Enabled = False
                chkMustVote.Enabled = False
            Else
                chkMustVote.Enabled = True
                chkMustVote.ForeColor = Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(93, Byte), Integer))
            End If
        Catch ex As Exception
            Log.WriteMessage(" ElectionSlidePopup.chkbFirstVoteCount_CheckedChanged - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ElectionSlidePopup.chkbFirstVoteCount_CheckedChanged -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Event call on change on value of "Block Vote checkbox".
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub chkbBlockVote_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkbBlockVote.CheckedChanged
        Try
            Log.WriteMessage(" ElectionSlidePopup.chkbBlockVote_CheckedChanged -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Block vote and the cap rule cannot be combined. Unchecking the cap rule here also
            ' raises chkbCapRule_CheckedChanged, which hides its text box and moves the help icon
            ' before the icon is hidden below.
            If Me.chkbBlockVote.Checked Then
                ' Clearing the text means OK_Button_Click passes an empty cap value along with an
                ' unchecked cap rule while block vote is on.
                Me.txtCapRule.Text = String.Empty
                Me.chkbCapRule.Checked = False
                Me.chkbCapRule.Enabled = False
                capHelp.Hide()
                txtCapRule.Visible = False
            Else
                ' Unchecking block vote only unlocks the cap rule. The box stays unchecked and its
                ' text stays empty until the user sets them again.
                Me.chkbCapRule.Enabled = True
                capHelp.Show()
            End If
        Catch ex As Exception
            Log.WriteMessage(" ElectionSlidePopup.chkbBlockVote_CheckedChanged - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ElectionSlidePopup.chkbBlockVote_CheckedChanged -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Event call on mouse hover
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frstCountHelp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles frstCountHelp.MouseHover
        Try
            Log.WriteMessage(" ElectionSlidePopup.frstCountHelp_MouseHover -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' The tooltip text is assigned on hover, replacing the same text on each pass.
            ' Environment.NewLine splits the help across lines.
            ttDescriptors.SetToolTip(frstCountHelp, String.Format("If checked,{0} Only the first button press will be counted.{0} All other button presses in that polling round will be ignored.", Environment.NewLine))
            ' AutoPopDelay is in milliseconds, so the tip stays up for 20 seconds. The
            ' ttDescriptors component is shared by all four help icons, so this setting applies to
            ' every one of them.
            ttDescriptors.AutoPopDelay = 20000
        Catch ex As Exception
            Log.WriteMessage(" ElectionSlidePopup.frstCountHelp_MouseHover - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        Log.WriteMessage(" ElectionSlidePopup.frstCountHelp_MouseHover -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Event call on Mouse Hover 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub capHelp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles capHelp.MouseHover
        Try
            Log.WriteMessage(" ElectionSlidePopup.capHelp_MouseHover -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Same hover pattern as frstCountHelp_MouseHover, with help text for the cap rule
            ' field.
            ttDescriptors.SetToolTip(capHelp, String.Format("Specify a number (the cap){0} So that the calculated weight of each individual vote from a given group cannot exceed.{0}For example,{0} If group weight is set to 5 in the participant list,{0}but Cap Rule is set to 2,{0}the calculated individual result cannot exceed 2.", Environment.NewLine))
            ' Set again on each hover; the value is the same 20 seconds used by the other help
            ' icons.
            ttDescriptors.AutoPopDelay = 20000
        Catch ex As Exception
            Log.WriteMessage(" ElectionSlidePopup.capHelp_MouseHover - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        Log.WriteMessage(" ElectionSlidePopup.capHelp_MouseHover -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Event call on Mouse Hover on "Block Vote Help Icon".
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub blockVoteHelp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles blockVoteHelp.MouseHover
        Try
            Log.WriteMessage(" ElectionSlidePopup.blockVoteHelp_MouseHover -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Doubled quotes inside the VB string literal produce the quoted "No" and "Yes" in the
            ' tooltip.
            ttDescriptors.SetToolTip(blockVoteHelp, String.Format("If checked,{0} All votes from a group defined in the participant list will take the value of the majority.{0}For example,{0} If 4 out of 10 vote ""No"" and 6 out of the same group vote ""Yes"",{0} ALL votes will be calculated as ""Yes"".{0} In case of a tie, all votes are discarded.", Environment.NewLine))
            ttDescriptors.AutoPopDelay = 20000
        Catch ex As Exception
            Log.WriteMessage(" ElectionSlidePopup.blockVoteHelp_MouseHover - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        Log.WriteMessage(" ElectionSlidePopup.blockVoteHelp_MouseHover -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Event call on mouse hover of Non Voters(Icon)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub nonVotersHelp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles nonVotersHelp.MouseHover
        Try
            Log.WriteMessage(" ElectionSlidePopup.nonVotersHelp_MouseHover -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Same hover pattern as the other help icons, with text that explains the
            ' include-non-voters checkbox.
            ttDescriptors.SetToolTip(nonVotersHelp, String.Format("If checked,{0} Non Voters from a group can define majority.{0}For example,{0} If 6 out of 10 members did not vote they will define majority.{0} As a result entire block votes will be thrown out.", Environment.NewLine))
            ' Keeps the shared tooltip's display time at 20 seconds, as the other hover handlers
            ' do.
            ttDescriptors.AutoPopDelay = 20000
        Catch ex As Exception
            Log.WriteMessage(" ElectionSlidePopup.nonVotersHelp_MouseHover - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        Log.WriteMessage(" ElectionSlidePopup.nonVotersHelp_MouseHover -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
End Class
