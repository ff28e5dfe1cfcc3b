Imports System.Xml
Imports Microsoft.Office.Core

''' <summary>
''' The settings dialog's loading, editing and saving of values, and the Apply* steps that carry a
''' changed presentation or slide setting onto the slides. Each value is a label named
''' "lbl" &amp; key whose Tag holds the factory default; settingDictioneryObject holds the values of
''' the tab shown (computer default = Settings2.mer, presentation, slide), and _changedSettingList
''' the keys edited since.
''' </summary>
Partial Public Class NewSettingsDialog
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#Region "Value labels"
    ''' <summary>
    ''' Every value label of the dialog (name "lbl" followed by the setting key).
    ''' </summary>
    Private Function GetValueLabels(ByVal parentControl As Control) As List(Of Label)
        Dim valueLabels As New List(Of Label)
        For Each childControl As Control In parentControl.Controls
            If TypeOf childControl Is Label AndAlso childControl.Name.StartsWith("lbl") AndAlso childControl.Name <> "lblSlideNotCompatible" Then
                valueLabels.Add(DirectCast(childControl, Label))
            End If
            valueLabels.AddRange(GetValueLabels(childControl))
        Next
        Return valueLabels
    End Function

    Private Function GetValueLabel(ByVal key As String) As Label
        Dim found() As Control = Me.Controls.Find("lbl" & key, True)
        If found.Length > 0 Then
            Return TryCast(found(0), Label)
        End If
        Return Nothing
    End Function

    Private Sub SetSettingValue(ByVal key As String, ByVal value As String, ByVal defaultValue As String)
        Dim settingsDetailObject As New SettingsDetails
        settingsDetailObject.Value = value
        settingsDetailObject.DefaultValue = defaultValue
        settingDictioneryObject(key) = settingsDetailObject
    End Sub

    Private Sub MarkSettingChanged(ByVal key As String)
        If Not _changedSettingList.Contains(key) Then
            _changedSettingList.Add(key)
        End If
    End Sub

    ''' <summary>
    ''' Maps a setting key to its column in the settings tables; the inverse of GetSettingKey.
    ''' </summary>
    Private Function GetTableColumnName(ByVal settingKey As String) As String
        Select Case settingKey
            Case "ChartType"
                Return "chartType"
            Case "ChartColor"
                Return "ChartColors"
            Case "VotesView"
                Return "chartVotesView"
            Case "XAxisLabel"
                Return "chartXAxisLabelType"
        End Select
        Return settingKey
    End Function
#End Region

#Region "Loading"
    ''' <summary>
    ''' Computer defaults: the /Settings/&lt;key&gt; nodes of Settings2.mer (_xmlPathString).
    ''' </summary>
    Private Sub LoadCustomSettings()
        Dim settingsDocument As New XmlDocument
        Try
            Log.WriteMessage(" NewSettingsDialog.LoadCustomSettings -  Start ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            settingDictioneryObject.Clear()
            settingsDocument.XmlResolver = Nothing
            If IO.File.Exists(_xmlPathString) Then
                settingsDocument.LoadXml(GetPublicFunctionObject().EncryptDecryptString(IO.File.ReadAllText(_xmlPathString), "ENCRYPTION_KEY_PLACEHOLDER"))
            End If
            For Each valueLabel As Label In GetValueLabels(Me)
                Dim key As String = valueLabel.Name.Substring(3)
                Dim settingNode As XmlNode = settingsDocument.SelectSingleNode("/Settings/" & key)
                If settingNode IsNot Nothing Then
                    SetSettingValue(key, settingNode.InnerText, CStr(valueLabel.Tag))
                End If
            Next
            AddMissingItemInDictionery()
        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.LoadCustomSettings - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" NewSettingsDialog.LoadCustomSettings -  End ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Presentation level: row 0 of &lt;PresentationID&gt;_PresentationSettingsDataTable.
    ''' </summary>
    Private Sub LoadPresentationLevelSettings()
        Try
            Log.WriteMessage(" NewSettingsDialog.LoadPresentationLevelSettings -  Start ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            settingDictioneryObject.Clear()
            presentationDataTable = GlobalDataSet.Tables(_presentationIDString & "_PresentationSettingsDataTable")
            If presentationDataTable IsNot Nothing AndAlso presentationDataTable.Rows.Count > 0 Then
                For Each valueLabel As Label In GetValueLabels(Me)
                    Dim key As String = valueLabel.Name.Substring(3)
                    Dim columnName As String = GetTableColumnName(key)
                    If presentationDataTable.Columns.Contains(columnName) AndAlso Not IsDBNull(presentationDataTable.Rows(0)(columnName)) Then
                        SetSettingValue(key, GetTableColumnValueOrignalValue(presentationDataTable.Rows(0)(columnName).ToString()), CStr(valueLabel.Tag))
                    End If
                Next
            End If
            AddMissingItemInDictionery()
        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.LoadPresentationLevelSettings - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" NewSettingsDialog.LoadPresentationLevelSettings -  End ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Slide level: the presentation values, overridden by the rows the current slide has in
    ''' &lt;PresentationID&gt;_SlideSettingsDataTable.
    ''' </summary>
    Private Sub LoadSlideLevelSettings()
        Try
            Log.WriteMessage(" NewSettingsDialog.LoadSlideLevelSettings -  Start ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            LoadPresentationLevelSettings()
            Dim slideSettingsTable As DataTable = GlobalDataSet.Tables(_presentationIDString & "_SlideSettingsDataTable")
            If slideSettingsTable IsNot Nothing Then
                Dim slideIDString As String = PowerPointCurrentSlideObject.Tags("SlideID").ToString()
                For Each slideRow As DataRow In slideSettingsTable.Select("slideID='" & slideIDString & "'")
                    Dim key As String = GetSettingKey(slideRow("SettingName").ToString())
                    If settingDictioneryObject.ContainsKey(key) Then
                        settingDictioneryObject(key).Value = GetTableColumnValueOrignalValue(slideRow("SettingValue").ToString())
                    End If
                Next
            End If
        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.LoadSlideLevelSettings - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" NewSettingsDialog.LoadSlideLevelSettings -  End ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Every value label without a loaded value gets its default (the label's Tag).
    ''' </summary>
    Private Sub AddMissingItemInDictionery()
        For Each valueLabel As Label In GetValueLabels(Me)
            Dim key As String = valueLabel.Name.Substring(3)
            If Not settingDictioneryObject.ContainsKey(key) Then
                SetSettingValue(key, CStr(valueLabel.Tag), CStr(valueLabel.Tag))
            End If
        Next
    End Sub
#End Region

#Region "Showing and editing"
    ''' <summary>
    ''' Shows the panels of a tab: export settings only for the computer defaults, team settings not
    ''' per slide.
    ''' </summary>
    Private Sub ChangeControls(ByVal settingType As String)
        cmbControl.Visible = False
        textBoxConrol.Visible = False
        lblSlideNotCompatible.Visible = False
        btnRestore.Enabled = True
        cpExportSettings.Visible = settingType.Equals("Custom")
        cpTeamSetting.Visible = Not settingType.Equals("Slide")
        cpTeamNames.Visible = settingType.Equals("Presentation")
        cpLeaderBoard.Visible = Not settingType.Equals("Slide")
        Select Case settingType
            Case "Custom"
                Me.Text = "Computer Default Settings"
            Case "Presentation"
                Me.Text = "Presentation Level Settings"
            Case "Slide"
                Me.Text = "Slide Level Settings"
        End Select
    End Sub

    ''' <summary>
    ''' Writes the loaded values into their labels; colours are also shown as the label's colour.
    ''' </summary>
    Private Sub UpdateLabelControls()
        For Each key As String In settingDictioneryObject.Keys
            Dim valueLabel As Label = GetValueLabel(key)
            If valueLabel IsNot Nothing AndAlso settingDictioneryObject(key).Value IsNot Nothing Then
                valueLabel.Text = settingDictioneryObject(key).Value
                valueLabel.Visible = True
                If _colorKeyName.Contains(key) Then
                    Dim rgbParts() As String = settingDictioneryObject(key).Value.Split(","c)
                    If rgbParts.Length = 3 Then
                        valueLabel.BackColor = Color.FromArgb(CInt(Val(rgbParts(0))), CInt(Val(rgbParts(1))), CInt(Val(rgbParts(2))))
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Commits the open in-place editor (the shared combo box or text box) to its label and records
    ''' the key as changed when the value differs. A number outside its range keeps the text box open
    ''' with the error shown.
    ''' </summary>
    Private Sub UpdateLabelChanges()
        Try
            If labelControl Is Nothing Then
                Exit Sub
            End If
            Dim key As String = labelControl.Name.Substring(3)
            Dim newValue As String = Nothing
            If textBoxConrol.Visible Then
                If _integerKeyName.ContainsKey(key) Then
                    Dim limits() As String = _integerKeyName(key).Split(","c)
                    Dim number As Integer
                    If Not Integer.TryParse(textBoxConrol.Text, number) OrElse number < CInt(limits(0)) OrElse number > CInt(limits(1)) Then
                        err.SetError(textBoxConrol, "Enter a whole number from " & limits(0) & " to " & limits(1) & ".")
                        Exit Sub
                    End If
                End If
                err.Clear()
                newValue = textBoxConrol.Text
                textBoxConrol.Visible = False
            ElseIf cmbControl.Visible Then
                If cmbControl.SelectedItem IsNot Nothing Then
                    newValue = cmbControl.SelectedItem.ToString()
                End If
                cmbControl.Visible = False
            End If
            If newValue IsNot Nothing AndAlso newValue <> labelControl.Text Then
                labelControl.Text = newValue
            End If
            labelControl.Visible = True
            If Not settingDictioneryObject.ContainsKey(key) OrElse settingDictioneryObject(key).Value <> labelControl.Text Then
                MarkSettingChanged(key)
            End If
        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.UpdateLabelChanges - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' A choice in the shared combo box goes to the label it stands over.
    ''' </summary>
    Private Sub cmbControl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If labelControl Is Nothing OrElse cmbControl.SelectedItem Is Nothing Then
            Exit Sub
        End If
        Dim oldValue As String = labelControl.Text
        labelControl.Text = cmbControl.SelectedItem.ToString()
        Dim key As String = labelControl.Name.Substring(3)
        ' A new team identification type takes its first source (question slide or participant-list
        ' field) as the item; without one the old type comes back.
        If key = "TeamIdentificationType" Then
            GlobalTeamIdentificationType = labelControl.Text
            If labelControl.Text = "Question Slide" Then CheckAndSetAssignTeamsUsingQASlide(False, oldValue)
            If labelControl.Text = "Participant List" Then CheckAndSetAssignTeamsUsingCloseEndedDescriptor(False, oldValue)
            labelControl.Text = GlobalTeamIdentificationType
        End If
        ' The item (question slide "n. question", or participant-list field) gives the team names;
        ' that slide is kept as the question slide that assigns the teams.
        If key = "TeamIdentificationType" OrElse key = "teamIdentificationItem" Then
            ClearTeamNames()
            If GlobalTeamIdentificationType = "Question Slide" AndAlso lblteamIdentificationItem.Text.Contains(".") Then
                Dim slideNumber As Integer = CInt(lblteamIdentificationItem.Text.Remove(lblteamIdentificationItem.Text.IndexOf(".")))
                _questionSlideID = _powerpointApplicationObject.ActivePresentation.Slides(slideNumber).SlideID.ToString()
                FetchAndSetTeamNamesFromQASlide(slideNumber)
            ElseIf GlobalTeamIdentificationType = "Participant List" Then
                FetchAndSetTeamNamesFromParticipantList(lblteamIdentificationItem.Text)
            End If
            MarkSettingChanged("teamIdentificationItem")
        End If
        If Not settingDictioneryObject.ContainsKey(key) OrElse settingDictioneryObject(key).Value <> labelControl.Text Then
            MarkSettingChanged(key)
        End If
        ' "User Defined" chart or team colours are picked in their own dialog, at the shown tab's level.
        If labelControl.Text = "User Defined" AndAlso (key = "ChartColor" OrElse key = "TeamColor") Then
            Dim level As String = {"PersonalDefaultSettings", "PresentationLevelSettings", "SlideLevelSettings"}(_selectedTabIndex)
            ' At the computer level the colour dialogs read and write the user's Settings2.mer: a user
            ' without one starts from the install copy this dialog loaded (_xmlPathString).
            Dim userSettings As String = IO.Path.Combine(SettingsFilesPathString, "Settings2.mer")
            If _selectedTabIndex = 0 AndAlso Not IO.File.Exists(userSettings) AndAlso IO.File.Exists(_xmlPathString) Then
                IO.Directory.CreateDirectory(SettingsFilesPathString)
                IO.File.Copy(_xmlPathString, userSettings)
                _xmlPathString = userSettings
            End If
            If key = "ChartColor" Then Call New ChartColorDialog(level).ShowDialog() Else Call New TeamColorDialog(level).ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Width that shows the longest choice of a combo box without cutting it.
    ''' </summary>
    Private Function DropDownWidth(ByVal comboBoxObject As ComboBox) As Integer
        Dim widestInteger As Integer = comboBoxObject.Width
        For Each item As Object In comboBoxObject.Items
            widestInteger = Math.Max(widestInteger, TextRenderer.MeasureText(item.ToString(), comboBoxObject.Font).Width + SystemInformation.VerticalScrollBarWidth)
        Next
        Return widestInteger
    End Function

    ''' <summary>
    ''' True when two team-name labels hold the same name (case ignored); empty names do not count.
    ''' </summary>
    Private Function IdenticalTeamExits() As Boolean
        Dim teamNames As New List(Of String)
        For labelIndexInteger As Integer = 1 To 10
            Dim teamNameLabel As Label = GetValueLabel("TeamName" & labelIndexInteger)
            If teamNameLabel IsNot Nothing AndAlso teamNameLabel.Text <> String.Empty AndAlso teamNameLabel.Text <> "(Empty)" Then
                If teamNames.Contains(teamNameLabel.Text.ToLower()) Then
                    Return True
                End If
                teamNames.Add(teamNameLabel.Text.ToLower())
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Copies the changed labels into the dictionary the save steps read.
    ''' </summary>
    Private Sub UpdateSettingDictionery()
        For Each key As String In _changedSettingList
            Dim valueLabel As Label = GetValueLabel(key)
            If valueLabel IsNot Nothing Then
                If settingDictioneryObject.ContainsKey(key) Then
                    settingDictioneryObject(key).Value = valueLabel.Text
                Else
                    SetSettingValue(key, valueLabel.Text, CStr(valueLabel.Tag))
                End If
            End If
        Next
    End Sub
#End Region

#Region "Saving"
    ''' <summary>
    ''' Saves the tab's changed settings: computer defaults to Settings2.mer; presentation settings
    ''' to the presentation table and onto every slide; slide settings to the slide table and onto
    ''' the current slide.
    ''' </summary>
    Private Sub SaveAndApplySettings(ByVal selectedTabIndex As Integer)
        Try
            Log.WriteMessage(" NewSettingsDialog.SaveAndApplySettings -  Start ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            Select Case selectedTabIndex
                Case 0
                    SaveCustomSettings()
                Case 1
                    SavePresentationLevelSettings()
                    SaveTeamNames()
                    ApplyPresentationLevelSetting()
                Case 2
                    SaveSlideLevelSettings()
                    ApplySlideLevelSetting(PowerPointCurrentSlideObject.SlideID)
            End Select
            _changedSettingList.Clear()
        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.SaveAndApplySettings - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" NewSettingsDialog.SaveAndApplySettings -  End ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Writes the changed computer defaults into the user's Settings2.mer (read from _xmlPathString,
    ''' which may be the install copy the first time).
    ''' </summary>
    Private Sub SaveCustomSettings()
        Dim settingsDocument As New XmlDocument
        settingsDocument.XmlResolver = Nothing
        If IO.File.Exists(_xmlPathString) Then
            settingsDocument.LoadXml(GetPublicFunctionObject().EncryptDecryptString(IO.File.ReadAllText(_xmlPathString), "ENCRYPTION_KEY_PLACEHOLDER"))
        Else
            settingsDocument.AppendChild(settingsDocument.CreateElement("Settings"))
        End If
        For Each key As String In _changedSettingList
            If settingDictioneryObject.ContainsKey(key) Then
                Dim settingNode As XmlNode = settingsDocument.SelectSingleNode("/Settings/" & key)
                If settingNode Is Nothing Then
                    settingNode = settingsDocument.DocumentElement.AppendChild(settingsDocument.CreateElement(key))
                End If
                settingNode.InnerText = settingDictioneryObject(key).Value
            End If
        Next
        IO.Directory.CreateDirectory(SettingsFilesPathString)
        _xmlPathString = IO.Path.Combine(SettingsFilesPathString, "Settings2.mer")
        IO.File.WriteAllText(_xmlPathString, GetPublicFunctionObject().EncryptDecryptString(settingsDocument.InnerXml, "ENCRYPTION_KEY_PLACEHOLDER"))
    End Sub
#End Region

#Region "Save and Restore"
    ''' <summary>
    ''' Saves the tab's changes, as a Yes in TabChanging does, and closes the dialog. A number out of
    ''' its range keeps the dialog open with the error shown.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            Log.WriteMessage(" NewSettingsDialog.btnSave_Click -  Start ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            UpdateLabelChanges()
            If textBoxConrol.Visible Then
                Exit Sub
            End If
            If IdenticalTeamExits() Then
                MessageBox.Show("We've detected multiple identical team names. Please change your team assignment slide to only use unique team names (answer choices)", APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            UpdateSettingDictionery()
            SaveAndApplySettings(_selectedTabIndex)
            closeResult = True
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.btnSave_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" NewSettingsDialog.btnSave_Click -  End ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Puts the defaults (each label's Tag) back into the labels the tab shows; Save keeps them.
    ''' </summary>
    Private Sub btnRestore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRestore.Click
        Try
            Log.WriteMessage(" NewSettingsDialog.btnRestore_Click -  Start ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            err.Clear()
            cmbControl.Visible = False
            textBoxConrol.Visible = False
            If labelControl IsNot Nothing Then
                labelControl.Visible = True
            End If
            For Each valueLabel As Label In GetValueLabels(Me)
                If valueLabel.Tag IsNot Nothing AndAlso valueLabel.Parent.Visible AndAlso valueLabel.Text <> CStr(valueLabel.Tag) Then
                    valueLabel.Text = CStr(valueLabel.Tag)
                    MarkSettingChanged(valueLabel.Name.Substring(3))
                End If
            Next
            For Each key As String In _colorKeyName
                Dim rgbParts() As String = GetValueLabel(key).Text.Split(","c)
                GetValueLabel(key).BackColor = Color.FromArgb(CInt(Val(rgbParts(0))), CInt(Val(rgbParts(1))), CInt(Val(rgbParts(2))))
            Next
        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.btnRestore_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" NewSettingsDialog.btnRestore_Click -  End ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub
#End Region

#Region "Apply settings to slides"
    Private Function FindSlide(ByVal SlideIDInteger As Integer) As PowerPoint.Slide
        _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
        Return _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(SlideIDInteger)
    End Function

    Private Function IsQuestionSlide(ByVal slideObject As PowerPoint.Slide) As Boolean
        Return slideObject.Tags("SlideName").Equals("Q&A_QSlide")
    End Function

    ''' <summary>
    ''' Auto-insert turned on: the answer-now badge is added to question slides that lack it.
    ''' </summary>
    Private Sub ApplyAnswerNowAutoInsert(ByVal SlideIDInteger As Integer, ByVal AutoInsertString As String)
        Try
            Dim slideObject As PowerPoint.Slide = FindSlide(SlideIDInteger)
            If AutoInsertString = "Yes" AndAlso IsQuestionSlide(slideObject) AndAlso Not ChartHelper.HasShape(slideObject, "AnswerNowIndicator") Then
                GetAnswerNowIndicatorObject().InsertAnswerNowIndicator(slideObject)
            End If
        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.ApplyAnswerNowAutoInsert - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Auto-insert turned on: the countdown clock is added to question slides that lack it.
    ''' </summary>
    Private Sub ApplyCountDownAutoInsert(ByVal SlideIDInteger As Integer, ByVal AutoInsertString As String)
        Try
            Dim slideObject As PowerPoint.Slide = FindSlide(SlideIDInteger)
            If AutoInsertString = "Yes" AndAlso IsQuestionSlide(slideObject) AndAlso Not CountDownClockIndicator.FindCountDownClock(slideObject) Then
                GetCountDownClockIndicatorObject().InsertCountDownIndicator(slideObject)
            End If
        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.ApplyCountDownAutoInsert - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Auto-insert turned on: the response grid is added to question slides that lack it (the grid
    ''' reads its input source, styles, colour and opacity from the settings itself).
    ''' </summary>
    Private Sub ApplyGridAutoInsert(ByVal SlideIDInteger As Integer, ByVal AutoInsertString As String, ByVal InputSourceString As String, ByVal GridFillStyleString As String, ByVal GridTextStyleString As String, ByVal GridFillColorString As String, ByVal GridOpacityString As String)
        Try
            Dim slideObject As PowerPoint.Slide = FindSlide(SlideIDInteger)
            If AutoInsertString = "Yes" AndAlso IsQuestionSlide(slideObject) AndAlso Not ChartHelper.HasShape(slideObject, "ResponseTable") Then
                GetResponseGridObject().InsertResponseGrid(slideObject)
            End If
        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.ApplyGridAutoInsert - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Refills a polled slide's response grid in the new fill style.
    ''' </summary>
    Private Sub ApplyGridFillStyle(ByVal SlideIDInteger As Integer, ByVal GridFillStyleString As String, ByVal GridTextStyleString As String, ByVal GridFillColorString As String, ByVal InputSourceString As String)
        Try
            Dim slideObject As PowerPoint.Slide = FindSlide(SlideIDInteger)
            If ChartHelper.HasShape(slideObject, "ResponseTable") AndAlso slideObject.Tags("IsPolled") = "Yes" Then
                GetPublicFunctionObject().ChangeGridFillStyle(slideObject, GridFillStyleString, GridTextStyleString, GridFillColorString, True)
            End If
        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.ApplyGridFillStyle - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Refills a polled slide's response grid with a new fill colour.
    ''' </summary>
    Private Sub ChangeGridFillColor(ByVal SlideIDInteger As Integer, ByVal GridFillColorString As String, ByVal GridFillStyleString As String)
        Try
            Dim slideObject As PowerPoint.Slide = FindSlide(SlideIDInteger)
            If ChartHelper.HasShape(slideObject, "ResponseTable") Then
                GetPublicFunctionObject().ChangeGridFillStyle(slideObject, GridFillStyleString, DefaultGridTextStyle, GridFillColorString, True)
            End If
        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.ChangeGridFillColor - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the transparency of every grid cell from an opacity such as "70%".
    ''' </summary>
    Private Sub ApplyGridOpacity(ByVal SlideIDInteger As Integer, ByVal GridOpacityString As String)
        Try
            Dim slideObject As PowerPoint.Slide = FindSlide(SlideIDInteger)
            If ChartHelper.HasShape(slideObject, "ResponseTable") Then
                Dim opacityInteger As Integer = CInt(Val(GridOpacityString.Replace("%", "")))
                Dim gridShape As PowerPoint.Shape = slideObject.Shapes("ResponseTable")
                For rowIndex As Integer = 1 To gridShape.Table.Rows.Count
                    For columnIndex As Integer = 1 To gridShape.Table.Columns.Count
                        gridShape.Table.Cell(rowIndex, columnIndex).Shape.Fill.Transparency = CSng(1 - (opacityInteger / 100))
                    Next
                Next
            End If
        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.ApplyGridOpacity - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Shows a polled slide's grid cells in the new text style (keypad numbers or the fill style).
    ''' </summary>
    Private Sub ApplyGridTextStyle(ByVal SlideIDInteger As Integer, ByVal InputSourceString As String, ByVal GridTextStyleString As String, ByVal GridFillStyleString As String, ByVal GridFillColorString As String)
        Try
            Dim slideObject As PowerPoint.Slide = FindSlide(SlideIDInteger)
            If ChartHelper.HasShape(slideObject, "ResponseTable") AndAlso slideObject.Tags("IsPolled") = "Yes" Then
                If GridTextStyleString = "Keypad #" Then
                    GetPublicFunctionObject().KeypadIDsAsGridTextStyle(slideObject)
                Else
                    GetPublicFunctionObject().ChangeGridFillStyle(slideObject, GridFillStyleString, GridTextStyleString, GridFillColorString, True)
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.ApplyGridTextStyle - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes an individual-scores slide, so its table has the new number of places.
    ''' </summary>
    Private Sub ApplyParticipantsLeaderBoard(ByVal SlideIDInteger As Integer)
        Try
            If FindSlide(SlideIDInteger).Tags("SlideName").Equals("LeadingParticipants_Slide") Then
                Dim leadingParticipantSlideObject As New LeadingParticipantSlide
                leadingParticipantSlideObject.CalculateParticipantsScore(SlideIDInteger)
            End If
        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.ApplyParticipantsLeaderBoard - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Redraws a polled question slide's chart, whose labels carry the percentage places.
    ''' </summary>
    Private Sub ApplyPercentageDecimalPlaces(ByVal SlideIDInteger As Integer, ByVal PercentageDecimalPlacesString As String)
        Try
            Dim slideObject As PowerPoint.Slide = FindSlide(SlideIDInteger)
            If IsQuestionSlide(slideObject) AndAlso slideObject.Tags("IsPolled") = "Yes" Then
                ChartFactory.GetChartObject(slideObject.Tags("ChartType")).DrawGraph(SlideIDInteger)
            End If
        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.ApplyPercentageDecimalPlaces - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Auto-insert turned on: the vote counter is added to question slides that lack it.
    ''' </summary>
    Private Sub ApplyResponseCounterAutoInsert(ByVal SlideIDInteger As Integer)
        Try
            Dim slideObject As PowerPoint.Slide = FindSlide(SlideIDInteger)
            If IsQuestionSlide(slideObject) AndAlso Not ChartHelper.HasShape(slideObject, "ResponseCounter") Then
                GetResponseCounterObject().AutoInsert(slideObject)
            End If
        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.ApplyResponseCounterAutoInsert - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds a slide's vote counter from the current settings (style, colours, display value).
    ''' </summary>
    Private Sub RebuildResponseCounter(ByVal SlideIDInteger As Integer)
        Try
            Dim slideObject As PowerPoint.Slide = FindSlide(SlideIDInteger)
            If ChartHelper.HasShape(slideObject, "ResponseCounter") Then
                ResponseCounterObject = GetResponseCounterObject()
                ResponseCounterObject.ReadResponseCounterSettings(slideObject)
                ResponseCounterObject.InsertResponseCounter(slideObject, False, True)
            End If
        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.RebuildResponseCounter - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    Private Sub ApplyResponseCounterDisplayValue(ByVal SlideIDInteger As Integer)
        Try
            Dim slideObject As PowerPoint.Slide = FindSlide(SlideIDInteger)
            If ChartHelper.HasShape(slideObject, "ResponseCounter") Then
                GetResponseCounterObject().SetResponseCounter(slideObject)
            End If
        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.ApplyResponseCounterDisplayValue - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    Private Sub ApplyResponseCounterStyle(ByVal SlideIDInteger As Integer, ByVal ResponseCounterStyleString As String)
        RebuildResponseCounter(SlideIDInteger)
    End Sub

    Private Sub ApplyResponseCounterTextColor(ByVal SlideIDInteger As Integer)
        RebuildResponseCounter(SlideIDInteger)
    End Sub

    Private Sub ApplyResponseCounterFillColor(ByVal SlideIDInteger As Integer)
        RebuildResponseCounter(SlideIDInteger)
    End Sub

    Private Sub ApplyResponseCounterBorderColor(ByVal SlideIDInteger As Integer)
        RebuildResponseCounter(SlideIDInteger)
    End Sub

    ''' <summary>
    ''' Recomputes a team-scores slide, which draws its bars in the team colours.
    ''' </summary>
    Private Sub ApplyTeamColors(ByVal slideObject As PowerPoint.Slide)
        Try
            If slideObject.Tags("SlideName").Equals("TeamScoring_Slide") Then
                Dim teamScoringSlideObject As New TeamScoringSlide
                teamScoringSlideObject.CalculateTeamScore(slideObject.SlideID)
            End If
        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.ApplyTeamColors - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes a team-scores slide, whose scores carry the decimal places.
    ''' </summary>
    Private Sub ApplyTeamScoringDecimalPlaces(ByVal SlideIDInteger As Integer, ByVal DecimalPlacesString As String)
        ApplyTeamColors(FindSlide(SlideIDInteger))
    End Sub

    ''' <summary>
    ''' Renumbers the captions of the answer images ("1." or "A." style, as MultimediaDialog makes
    ''' them) after the bullet format changed.
    ''' </summary>
    Private Sub UpdateAnswerImages(ByVal SlideIDInteger As Integer, ByVal AnswerBulletFormatString As String)
        Try
            Dim slideObject As PowerPoint.Slide = FindSlide(SlideIDInteger)
            For imageIndex As Integer = 1 To Constants.MAX_OPTION_COUNT
                If ChartHelper.HasShape(slideObject, "AnswerImage" & imageIndex) Then
                    Dim imageGroup As PowerPoint.Shape = slideObject.Shapes("AnswerImage" & imageIndex)
                    For Each groupItem As PowerPoint.Shape In imageGroup.GroupItems
                        If groupItem.Name = "PictureText" & imageIndex Then
                            groupItem.TextFrame.TextRange.Text = If(AnswerBulletFormatString.Equals("Numeric"), imageIndex & ".", Chr(64 + imageIndex) & ".")
                        End If
                    Next
                End If
            Next
        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.UpdateAnswerImages - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
    End Sub
#End Region

End Class
