' Fills, saves and switches the settings panels of a PowerPoint add-in's settings dialog. Team
' names come either from the sentences of a question slide's "Q&A_answers" shape or from the
' sorted values of one descriptor in the presentation's custom-field table, and are written into
' the labels lblTeamName1, lblTeamName2 and so on, which are found by name. SaveTeamNames copies
' those labels back into row 0 of two per-presentation tables in GlobalDataSet. Each of the three
' tab buttons calls TabChanging first, which may prompt and save pending changes, before it loads
' the next level. The fields _selectedTabIndex, _changedSettingList and _saveSettings carry the
' state between these calls.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports TalronoEnum

Partial Public Class NewSettingsDialog
    Inherits System.Windows.Forms.Form

#Region "Variable Declaration"


    ''' <summary>
    ''' The label last clicked for editing, which stays hidden while cmbControl sits in its place.
    ''' </summary>
    Private labelControl As Label

#End Region

#Region "Controls"

#End Region

#Region "Functions"

    ''' <summary>
    ''' Trims each sentence of the "Q&amp;A_answers" shape on the given slide and writes it to a
    ''' label in order, so sentence n goes to lblTeamName n.
    ''' </summary>
    Private Sub FetchAndSetTeamNamesFromQASlide(ByVal SlideNumberInteger As Integer)
        Dim SentenceCountInteger As Integer = 0
        Dim QuestionString As String = String.Empty
        Dim labelIndexInteger As Integer = 1
        Try
            Log.WriteMessage(" NewSettingsDialog.FetchAndSetTeamNamesFromQASlide -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

            ' The Sentences collection is 1-based, so the loop counts from 0 to Count-1 and adds 1
            ' when it indexes; three sentences are read as 1, 2 and 3 and fill labels 1, 2 and 3.
            For SentenceCountInteger = 0 To _powerpointApplicationObject.ActivePresentation.Slides(SlideNumberInteger).Shapes("Q&A_answers").TextFrame.TextRange.Sentences().Count - 1
                QuestionString = _powerpointApplicationObject.ActivePresentation.Slides(SlideNumberInteger).Shapes("Q&A_answers").TextFrame.TextRange.Sentences(SentenceCountInteger + 1).Text
                QuestionString = TrimText(QuestionString)
                Dim labelName As String = "lblTeamName" & labelIndexInteger
                ' With searchAllChildren set to True, Find also searches nested containers, so
                ' labels placed inside panels are found.
                Dim CtrlInfo() As Control = Me.Controls.Find(labelName, True)
                Dim TeamNameLabel As Label
                If CtrlInfo.Length > 0 Then
                    TeamNameLabel = CtrlInfo(0)
                End If
                TeamNameLabel.Text = QuestionString
                labelIndexInteger += 1
            Next
        Catch ex As Exception
            ' An exception stops the filling at the current label, and labels that were already
            ' set keep their new text.
            Log.WriteMessage(" NewSettingsDialog.FetchAndSetTeamNamesFromQASlide - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" NewSettingsDialog.FetchAndSetTeamNamesFromQASlide -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

    End Sub

    ''' <summary>
    ''' Shows the non-empty values of the given descriptor from
    ''' &lt;presentationID&gt;_CustomFieldInfoDataTable, sorted ascending, in the first ten team
    ''' labels.
    ''' </summary>
    Private Sub FetchAndSetTeamNamesFromParticipantList(ByVal DescriptorNameString As String)
        Dim localDataTableString As String = String.Empty
        Dim CustomFieldinfoRowDataRow As DataRow
        Dim FilterCriteriaString As String = String.Empty
        Dim labelIndexInteger As Integer = 1

        Dim orderBy As String = String.Empty

        Try
            Log.WriteMessage(" NewSettingsDialog.FetchAndSetTeamNamesFromParticipantList -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)


            ' Single quotes are doubled for the DataTable filter syntax, so a descriptor named
            ' Team's Region becomes FieldName='Team''s Region'.
            FilterCriteriaString = String.Format("FieldName='{0}' And FieldValue <> ''", Replace(DescriptorNameString, "'", "''"))
            orderBy = "FieldValue ASC"
            localDataTableString = _presentationIDString & "_CustomFieldInfoDataTable"
            ' The warning appears only when more than ten values match. The loop then fills labels
            ' with the first ten in sort order, and the check on labelIndexInteger skips the rest.
            ' Select is run again for the loop.
            If GlobalDataSet.Tables(localDataTableString).Select(FilterCriteriaString, orderBy).Length > 10 Then
                MessageBox.Show(My.Resources.MoreValuesInSelectedDescriptorMessage, APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            For Each CustomFieldinfoRowDataRow In GlobalDataSet.Tables(localDataTableString).Select(FilterCriteriaString, orderBy)
                If labelIndexInteger <= 10 Then
                    Dim labelName As String = "lblTeamName" & labelIndexInteger
                    Dim CtrlInfo() As Control = Me.Controls.Find(labelName, True)
                    Dim TeamNameLabel As Label
                    If CtrlInfo.Length > 0 Then
                        TeamNameLabel = CtrlInfo(0)
                    End If

                    ' FieldValue holds the team name. Its sort order decides which label each
                    ' value lands in.
                    TeamNameLabel.Text = CustomFieldinfoRowDataRow("FieldValue")

                    labelIndexInteger += 1
                End If

            Next

        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.FetchAndSetTeamNamesFromParticipantList - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" NewSettingsDialog.FetchAndSetTeamNamesFromParticipantList -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Writes the text of each team label into row 0 of both &lt;presentationID&gt;_TeamNamesTable
    ''' and &lt;presentationID&gt;_PresentationSettingsDataTable. An existing row 0 is edited in
    ''' place; otherwise a new row is filled first and added afterwards.
    ''' </summary>
    Private Sub SaveTeamNames()
        Dim TeamNamesDataTableString As String = String.Empty
        Dim TeamNamesRowDataRow As DataRow = Nothing
        Dim PAtherentationSettingsDataTableString As String = String.Empty
        Dim PresentationSettingsRowDataRow As DataRow
        Try
            Log.WriteMessage(" NewSettingsDialog.SaveTeamNames -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

            TeamNamesDataTableString = String.Format("{0}{1}", _presentationIDString, "_TeamNamesTable")
            ' A team-names row is chosen only when the table exists in GlobalDataSet.
            If GlobalDataSet.Tables(TeamNamesDataTableString) IsNot Nothing Then
                If GlobalDataSet.Tables(TeamNamesDataTableString).Rows.Count = 0 Then
                    TeamNamesRowDataRow = GlobalDataSet.Tables(TeamNamesDataTableString).NewRow()
                Else
                    TeamNamesRowDataRow = GlobalDataSet.Tables(TeamNamesDataTableString).Rows(0)
                End If
            End If
            PAtherentationSettingsDataTableString = _presentationIDString & "_PresentationSettingsDataTable"
            If GlobalDataSet.Tables(PAtherentationSettingsDataTableString).Rows.Count = 0 Then
                PresentationSettingsRowDataRow = GlobalDataSet.Tables(PAtherentationSettingsDataTableString).NewRow()
            Else
                PresentationSettingsRowDataRow = GlobalDataSet.Tables(PAtherentationSettingsDataTableString).Rows(0)
            End If

            ' Covers labels 1 to 10. A label that Find cannot locate is skipped, so its columns
            ' keep their previous values.
            For labelIndexInteger = 1 To 10
                Dim labelName As String = "lblTeamName" & labelIndexInteger
                Dim CtrlInfo() As Control = Me.Controls.Find(labelName, True)
                If CtrlInfo.Length > 0 Then
                    Dim TeamNameString = CtrlInfo(0).Text
                    ' "(Empty)" is the placeholder text for an unused team label. It is stored as
                    ' an empty string, not as that literal.
                    If TeamNameString = "(Empty)" Then
                        TeamNameString = ""
                    End If
                    ' Each name is written to three columns: Team n and NewTeam n in the team
                    ' table, and teamName n in the settings table.
                    TeamNamesRowDataRow("Team" & labelIndexInteger) = TeamNameString
                    TeamNamesRowDataRow("NewTeam" & labelIndexInteger) = TeamNameString
                    PresentationSettingsRowDataRow("teamName" & labelIndexInteger) = TeamNameString
                End If
            Next
            ' New rows are added only here, after they are filled, and only when the table is
            ' still empty. A row 0 that was taken from the table is already part of it.
            If GlobalDataSet.Tables(TeamNamesDataTableString).Rows.Count = 0 Then
                GlobalDataSet.Tables(TeamNamesDataTableString).Rows.Add(TeamNamesRowDataRow)
            End If
            If GlobalDataSet.Tables(PAtherentationSettingsDataTableString).Rows.Count = 0 Then
                GlobalDataSet.Tables(PAtherentationSettingsDataTableString).Rows.Add(PresentationSettingsRowDataRow)
            End If

        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.SaveTeamNames - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" NewSettingsDialog.SaveTeamNames -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

    End Sub

    ''' <summary>
    ''' Builds the choice list for the current GlobalTeamIdentificationType. "Question Slide" gives
    ''' one entry per slide tagged Q&amp;A_QSlide. "Participant List" gives the FieldName of each
    ''' custom-field row whose FieldValue is empty. Any other type gives a single empty string. If
    ''' an exception occurs before GetList is assigned, the function returns Nothing.
    ''' </summary>
    Private Function GetList() As String()
        Dim FirstArray As String()
        Dim DescriptorNamesArray As String()
        Dim CountInteger As Integer = 0
        Dim CustomFieldInfoDataTableString As String = String.Empty
        Dim CustomInfoDataRow As DataRow
        Dim presentationIDString As String = String.Empty
        Dim ItemCounterInteger As Integer = 0
        Dim Slide As PowerPoint.Slide
        Dim CustomFieldInfoDataTable As DataTable = Nothing
        Try
            Log.WriteMessage(" NewSettingsDialog.GetList -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' Refreshes the shared _powerpointApplicationObject, which
            ' FetchAndSetTeamNamesFromQASlide also reads.
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()

            ' This local ID is read from the document property and is separate from the
            ' _presentationIDString field that the other methods use.
            presentationIDString = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").Value()
            If GlobalTeamIdentificationType = "Question Slide" Then
                For Each Slide In _powerpointApplicationObject.ActivePresentation.Slides
                    If Slide.Tags.Item("SlideName") = "Q&A_QSlide" Then
                        CountInteger += 1
                        ' ReDim Preserve grows the array by one slot per matching slide.
                        ' CountInteger and ItemCounterInteger move together, so the new slot is
                        ' always the last one. If no slide matches, FirstArray is still Nothing
                        ' when it is returned.
                        ReDim Preserve FirstArray(CountInteger - 1)
                        ' Each entry is the slide index, a dot and a space, then the Q&A_questions
                        ' text; slide 4 gives "4. " followed by its question.
                        FirstArray(ItemCounterInteger) = Slide.SlideIndex.ToString & ". " & Slide.Shapes("Q&A_questions").TextFrame.TextRange.Text
                        ItemCounterInteger += 1
                    End If
                Next
                GetList = FirstArray
            ElseIf GlobalTeamIdentificationType = "Participant List" Then
                ItemCounterInteger = 0
                CustomFieldInfoDataTableString = presentationIDString & "_CustomFieldInfoDataTable"
                ' Starts with one element, so if no rows match, the result is a one-element array
                ' holding Nothing rather than an empty array.
                ReDim Preserve DescriptorNamesArray(0)
                FetchDataTableFromGlobalDataSet(CustomFieldInfoDataTable, GlobalDataSet.Tables(CustomFieldInfoDataTableString))
                If CustomFieldInfoDataTable IsNot Nothing Then
                    ' Only rows with an empty FieldValue are listed here, while
                    ' FetchAndSetTeamNamesFromParticipantList reads the rows with a non-empty
                    ' value.
                    For Each CustomInfoDataRow In CustomFieldInfoDataTable.Select("FieldValue=''")
                        ReDim Preserve DescriptorNamesArray(ItemCounterInteger)
                        DescriptorNamesArray(ItemCounterInteger) = CustomInfoDataRow("FieldName")
                        ItemCounterInteger += 1
                    Next
                End If

                GetList = DescriptorNamesArray
            Else
                GetList = New String() {""}
            End If
        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.GetList - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try

        Log.WriteMessage(" NewSettingsDialog.GetList -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Function

#End Region

#Region "Buttons Operations"
    ''' <summary>
    ''' Switches to the computer-default panel (index 0), but only when TabChanging returns True,
    ''' that is, after no pending changes, or after the user answered Yes or No.
    ''' </summary>
    Private Sub btnComputerDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnComputerDefault.Click
        Try
            Log.WriteMessage(" NewSettingsDialog.btnComputerDefault_Click -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            If TabChanging() = True Then
                err.Clear()
                ' _selectedTabIndex chooses the confirmation message that TabChanging shows next
                ' time and the level passed to SaveAndApplySettings.
                _selectedTabIndex = 0

                UpdateLabelChanges()
                ' Changes from the previous panel are cleared before the new settings load, so
                ' they are not counted against this panel.
                _changedSettingList.Clear()
                btnSave.Enabled = True

                ChangeControls("Custom")
                UpdateButtonsStyle("Custom")

                cpExportSettings.Visible = True

                LoadCustomSettings()

                UpdateLabelControls()
                pnlMain.Visible = True
                _saveSettings = True

            End If
        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.btnComputerDefault_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" NewSettingsDialog.btnComputerDefault_Click -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Switches to the slide-level panel (index 2). Only the active slide's tags TextingSlide,
    ''' Q&amp;A_QSlide, DataSlicingSlide and ComparingResponsesSlide get the settings panel. Any
    ''' other slide shows the not-compatible label and disables Save and Restore.
    ''' </summary>
    Private Sub btnSlide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSlide.Click
        Try
            Log.WriteMessage(" NewSettingsDialog.btnSlide_Click -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            If TabChanging() = True Then
                err.Clear()
                UpdateLabelChanges()
                _changedSettingList.Clear()
                _selectedTabIndex = 2
                UpdateButtonsStyle("Slide")

                _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject
                PowerPointCurrentSlideObject = CType(_powerpointApplicationObject.ActiveWindow.View.Slide, PowerPoint.Slide)
                If PowerPointCurrentSlideObject.Tags.Item("SlideName") = "TextingSlide" OrElse _
                    PowerPointCurrentSlideObject.Tags.Item("SlideName") = "Q&A_QSlide" OrElse _
                    PowerPointCurrentSlideObject.Tags.Item("SlideName") = "DataSlicingSlide" OrElse _
                    PowerPointCurrentSlideObject.Tags.Item("SlideName") = "ComparingResponsesSlide" Then

                    ChangeControls("Slide")

                    LoadSlideLevelSettings()
                    UpdateLabelControls()
                    btnSave.Enabled = True
                    pnlMain.Visible = True
                Else
                    lblSlideNotCompatible.Visible = True
                    btnRestore.Enabled = False
                    btnSave.Enabled = False
                    pnlMain.Visible = False
                End If

                ' The title is set whether or not the slide is compatible.
                Me.Text = "Slide Level Settings"
                _saveSettings = True
            End If
        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.btnSlide_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            ' Any exception, such as one from reading the active window's slide, leads to the same
            ' disabled, not-compatible state as an unsupported slide.
            lblSlideNotCompatible.Visible = True
            btnRestore.Enabled = False
            btnSave.Enabled = False
            pnlMain.Visible = False
        End Try
        Log.WriteMessage(" NewSettingsDialog.btnSlide_Click -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Switches to the presentation panel (index 1). ChangeControls and
    ''' LoadPresentationLevelSettings each have their own Try, so a failure in one is logged and the
    ''' panel is still shown with Save enabled.
    ''' </summary>
    Private Sub btnPresentation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPresentation.Click
        Try
            Log.WriteMessage(" NewSettingsDialog.btnPresentation_Click -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            If TabChanging() = True Then
                err.Clear()
                _selectedTabIndex = 1

                UpdateLabelChanges()
                _changedSettingList.Clear()
                UpdateButtonsStyle("Presentation")
                Try

                    ChangeControls("Presentation")
                Catch ex As Exception
                    Log.WriteMessage(" NewSettingsDialog.btnPresentation_Click->ChangeControls() - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
                End Try
                Try

                    LoadPresentationLevelSettings()
                Catch ex As Exception
                    Log.WriteMessage(" NewSettingsDialog.btnPresentation_Click->LoadPresentationLevelSettings() - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
                End Try


                UpdateLabelControls()
                pnlMain.Visible = True
                btnSave.Enabled = True
                _saveSettings = True
            End If
        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.btnPresentation_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" NewSettingsDialog.btnPresentation_Click -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub


    ''' <summary>
    ''' Returns True when leaving the current panel may go ahead. With no changes, it returns True.
    ''' Yes returns True after saving, unless duplicate team names are found. No returns True
    ''' without saving, and the caller then clears _changedSettingList. Cancel or an exception
    ''' returns False.
    ''' </summary>
    Private Function TabChanging() As Boolean
        Dim _DialogResult As DialogResult
        Try
            Log.WriteMessage(" NewSettingsDialog.TabChanging -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

            lblSlideNotCompatible.Visible = False
            UpdateLabelChanges()
            If _changedSettingList.Count > 0 Then
                If _selectedTabIndex = 0 Then
                    _DialogResult = MessageBox.Show("You have changed Computer default settings. Are you sure you want to apply these settings? These setings will be used when new presentation is created.", APPLICATION_NAME, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                ElseIf _selectedTabIndex = 1 Then
                    _DialogResult = MessageBox.Show(My.Resources.PresentationSettingsChangedMessage, APPLICATION_NAME, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                ElseIf _selectedTabIndex = 2 Then
                    _DialogResult = MessageBox.Show(My.Resources.SlideSettingsChangedMessage, APPLICATION_NAME, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                End If
                ' If _selectedTabIndex is outside 0 to 2, no message box is shown and
                ' _DialogResult stays None, so neither branch runs and the function returns True.
                If _DialogResult = Windows.Forms.DialogResult.Yes Then
                    If IdenticalTeamExits() Then
                        MessageBox.Show("We've detected multiple identical team names. Please change your team assignment slide to only use unique team names (answer choices)", APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        ' Exit Function without a Return gives the Boolean default False, so the
                        ' user stays on the current panel.
                        Exit Function
                    End If

                    err.Clear()
                    UpdateSettingDictionery()
                    ' When _saveSettings is False, a Yes only sets the flag and saves nothing.
                    ' Each tab handler sets it to True again after switching.
                    If _saveSettings = True Then
                        SaveAndApplySettings(_selectedTabIndex)

                    Else
                        _saveSettings = True
                    End If
                    Return True
                ElseIf _DialogResult = Windows.Forms.DialogResult.Cancel Then
                    Return False
                End If
            End If
            Return True
        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.TabChanging - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Restores all three buttons first, then flattens and disables the button for settingType, so
    ''' the active panel's button cannot be clicked again. A type that matches no case leaves all
    ''' three enabled.
    ''' </summary>
    Private Sub UpdateButtonsStyle(ByVal settingType As String)
        Try
            Log.WriteMessage(" NewSettingsDialog.UpdateButtonsStyle -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            btnPresentation.FlatStyle = FlatStyle.System
            btnSlide.FlatStyle = FlatStyle.System
            btnComputerDefault.FlatStyle = FlatStyle.System
            btnPresentation.Enabled = True
            btnSlide.Enabled = True
            btnComputerDefault.Enabled = True
            Select Case settingType
                Case "Custom"
                    btnComputerDefault.FlatStyle = FlatStyle.Flat
                    btnComputerDefault.Enabled = False
                Case "Presentation"
                    btnPresentation.FlatStyle = FlatStyle.Flat
                    btnPresentation.Enabled = False
                Case "Slide"
                    btnSlide.FlatStyle = FlatStyle.Flat
                    btnSlide.Enabled = False
            End Select
        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.UpdateButtonsStyle - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" NewSettingsDialog.UpdateButtonsStyle -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

#End Region

#Region "Labels Operations"
    ''' <summary>
    ''' The SelectedIndexChanged handler is detached while the combo is rebound and preselected, so
    ''' these programmatic changes do not raise cmbControl_SelectedIndexChanged. Finally attaches it
    ''' again even after an exception, so one removal and one addition per click keep the count of
    ''' attached handlers unchanged.
    ''' </summary>
    Private Sub lblControlBarPosition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblControlBarPosition.Click
        Try
            Log.WriteMessage(" NewSettingsDialog.lblControlBarPosition_Click -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            RemoveHandler cmbControl.SelectedIndexChanged, AddressOf cmbControl_SelectedIndexChanged
            UpdateLabelChanges()

            ' Clearing the selection and the old DataSource before binding the new list keeps the
            ' previous label's items from showing.
            cmbControl.SelectedIndex = -1
            cmbControl.DataSource = Nothing

            Dim currentControlType As String = String.Empty
            labelControl = sender
            labelControl.Visible = False
            ' The shared combo moves into the label's parent container and is placed one pixel
            ' left and four pixels above the hidden label.
            labelControl.Parent.Controls.Add(cmbControl)

            ' The defaultCollection key is the label name without "lbl"; lblControlBarPosition
            ' gives "ControlBarPosition". Replace removes every occurrence of "lbl".
            currentControlType = labelControl.Name.Replace("lbl", "")
            cmbControl.DataSource = defaultCollection(currentControlType)

            cmbControl.DropDownWidth = DropDownWidth(cmbControl)

            ' A drop-down wider than 80 fixes the combo at 100. Otherwise the combo is 20 wider
            ' than the drop-down, so a width of 60 gives 80, and the combo never exceeds 100.
            If cmbControl.DropDownWidth > 80 Then
                cmbControl.Width = 100
            Else
                cmbControl.Width = cmbControl.DropDownWidth + 20
            End If
            cmbControl.Location = New Point(labelControl.Location.X - 1, labelControl.Location.Y - 4)
            ' Preselects the item that equals the label's current text. If none matches, nothing
            ' is selected.
            cmbControl.SelectedItem = labelControl.Text
            cmbControl.Visible = True
            cmbControl.Focus()
        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.lblControlBarPosition_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            AddHandler cmbControl.SelectedIndexChanged, AddressOf cmbControl_SelectedIndexChanged
            Log.WriteMessage(" NewSettingsDialog.lblControlBarPosition_Click -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub

#End Region

#Region "Charts Operations"
    ''' <summary>
    ''' Colors the bar shapes from the slide's color list in reverse order. With four options, Bar0
    ''' takes color 3, Bar1 takes color 2, Bar2 takes color 1 and Bar3 takes color 0. GetRed,
    ''' GetGreen and GetBlue split each color string into its components.
    ''' </summary>
    Private Sub ChangeBarsColors(ByRef ppSlideObj As PowerPoint.Slide)

        Dim BarColorsArrayString() As String
        Dim red As Integer = 0
        Dim green As Integer = 0
        Dim blue As Integer = 0
        Dim counterColorInteger As Integer = 0
        Dim ShapeObj As PowerPoint.Shape = Nothing

        Try
            Log.WriteMessage(" NewSettingsDialog.ChangeBarsColors -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

            Dim intOptions As Integer = GetOptionCountInteger(ppSlideObj)
            counterColorInteger = intOptions - 1

            BarColorsArrayString = ChartHelper.GetBarColors(ppSlideObj)
            For i = 0 To intOptions - 1

                red = GetRed(BarColorsArrayString(counterColorInteger))
                green = GetGreen(BarColorsArrayString(counterColorInteger))
                blue = GetBlue(BarColorsArrayString(counterColorInteger))
                ShapeObj = ppSlideObj.Shapes("Bar" & i)
                If ShapeObj IsNot Nothing Then
                    ' Back and fore colors get the same RGB value, so a fill of either kind shows
                    ' one solid color.
                    ShapeObj.Fill.BackColor.RGB = RGB(red, green, blue)
                    ShapeObj.Fill.ForeColor.RGB = RGB(red, green, blue)

                End If
                counterColorInteger = counterColorInteger - 1
            Next
        Catch ex As Exception
            ' An exception stops the loop, and bars already recolored keep their new color.
            Log.WriteMessage(" NewSettingsDialog.ChangeBarColors - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" NewSettingsDialog.ChangeBarsColors -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub


#End Region

End Class
