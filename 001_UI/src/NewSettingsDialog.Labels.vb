''' <summary>
''' The value labels of the settings dialog: a click puts the label's editor in its place, as
''' lblControlBarPosition_Click does with the shared combo box. Numbers and texts are typed in the
''' shared text box, colours picked in ColorDialog1, the countdown sound and the export folder
''' chosen in a file or folder dialog, and every other key is chosen in the shared combo box.
''' </summary>
Partial Public Class NewSettingsDialog
    Inherits System.Windows.Forms.Form

#Region "Labels Operations"
    Private Sub lblSettingValue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAnswerBulletFormat.Click, _
        lblAnswerNowAutoInsert.Click, _
        lblAnswerNowStyle.Click, _
        lblAnswerNowText.Click, _
        lblChartColor.Click, _
        lblChartLabelsColor.Click, _
        lblChartModel.Click, _
        lblChartType.Click, _
        lblCorrectAnswerIndicator.Click, _
        lblCountdownAutoInsert.Click, _
        lblCountdownSeconds.Click, _
        lblCountdownSound.Click, _
        lblCountdownStyle.Click, _
        lblDefaultCorrectPointValue.Click, _
        lblDefaultIncorrectPointValue.Click, _
        lblDisplayAnswerImagesDuringVote.Click, _
        lblDisplayAnswerImagesWithResponses.Click, _
        lblDisplayAnswerTextDuringVote.Click, _
        lblDisplayAnswerTextWithResponses.Click, _
        lblEventViewerLogging.Click, _
        lblExportPath.Click, _
        lblExportType.Click, _
        lblGridAlternateColor.Click, _
        lblGridAutoInsert.Click, _
        lblGridColor.Click, _
        lblGridFillColor.Click, _
        lblGridFillStyle.Click, _
        lblGridIncorrectColor.Click, _
        lblGridOpacity.Click, _
        lblGridTextStyle.Click, _
        lblInputSource.Click, _
        lblInsertObjectUsingColor.Click, _
        lblParticipantLeaderBoard.Click, _
        lblPercentageDecimalPlaces.Click, _
        lblPointsToClock.Click, _
        lblResponseCounterAutoInsert.Click, _
        lblResponseCounterBorderColor.Click, _
        lblResponseCounterDisplayValue.Click, _
        lblResponseCounterFillColor.Click, _
        lblResponseCounterStyle.Click, _
        lblResponseCounterTextColor.Click, _
        lblSaveResultsToCloud.Click, _
        lblShowControlBar.Click, _
        lblShowResults.Click, _
        lblSimulatedVoteCount.Click, _
        lblTeamColor.Click, _
        lblTeamIdentificationType.Click, _
        lblTeamScoreOrderType.Click, _
        lblTeamScoringDecimalPlaces.Click, _
        lblTeamScoringType.Click, _
        lblTeamsLeaderBoard.Click, _
        lblVotesView.Click, _
        lblXAxisLabel.Click, _
        lblteamIdentificationItem.Click
        Try
            Log.WriteMessage(" NewSettingsDialog.lblSettingValue_Click -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' The SelectedIndexChanged handler is detached so that clearing the selection and
            ' swapping the DataSource below do not fire cmbControl_SelectedIndexChanged. The
            ' Finally block reattaches it on every exit, including the early Exit Sub and any
            ' exception.
            RemoveHandler cmbControl.SelectedIndexChanged, AddressOf cmbControl_SelectedIndexChanged
            ' This runs before labelControl is reassigned below, while labelControl still refers
            ' to the previously clicked label and its editor.
            UpdateLabelChanges()
            ' A number out of range keeps its text box open.
            If textBoxConrol.Visible Then
                Exit Sub
            End If

            ' The selection is cleared first and the DataSource detached next, so the combo box
            ' holds no list before a branch below binds a new one.
            cmbControl.SelectedIndex = -1
            cmbControl.DataSource = Nothing

            labelControl = sender
            ' The label's name without "lbl" is the key that chooses the editor. For example,
            ' lblGridOpacity gives "GridOpacity", which goes to the text box branch.
            Dim currentControlType As String = labelControl.Name.Replace("lbl", "")

            If _colorKeyName.Contains(currentControlType) Then
                ' The colour dialog opens on the label's current BackColor, so cancelling leaves
                ' both the colour and the text unchanged.
                ColorDialog1.Color = labelControl.BackColor
                If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    labelControl.BackColor = ColorDialog1.Color
                    ' The colour is stored as decimal "R,G,B" with no alpha. For example, pure red
                    ' is written as "255,0,0".
                    labelControl.Text = ColorDialog1.Color.R & "," & ColorDialog1.Color.G & "," & ColorDialog1.Color.B
                    UpdateLabelChanges()
                End If
            ElseIf currentControlType = "CountdownSound" Then
                Using soundDialog As New OpenFileDialog
                    soundDialog.InitialDirectory = IO.Path.Combine(SupportPathString, "Sounds")
                    soundDialog.Filter = "Sound files (*.wav)|*.wav"
                    If soundDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        ' Only the file name is kept, not the folder it was picked from.
                        labelControl.Text = IO.Path.GetFileName(soundDialog.FileName)
                        UpdateLabelChanges()
                    End If
                End Using
            ElseIf currentControlType = "ExportPath" Then
                Using folderDialog As New FolderBrowserDialog
                    If folderDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        labelControl.Text = folderDialog.SelectedPath
                        UpdateLabelChanges()
                    End If
                End Using
            ElseIf _integerKeyName.ContainsKey(currentControlType) OrElse currentControlType = "AnswerNowText" OrElse currentControlType = "GridOpacity" Then
                labelControl.Visible = False
                ' The text box is moved into the label's own container, so its Location uses the
                ' same coordinates as the label. The -1/-4 offset lays it over the hidden label.
                labelControl.Parent.Controls.Add(textBoxConrol)
                textBoxConrol.Text = labelControl.Text
                textBoxConrol.Location = New Point(labelControl.Location.X - 1, labelControl.Location.Y - 4)
                textBoxConrol.Visible = True
                textBoxConrol.Focus()
            Else
                labelControl.Visible = False
                labelControl.Parent.Controls.Add(cmbControl)
                ' The team identification item lists the question slides or descriptors of the
                ' presentation; every other key lists its fixed choices.
                If currentControlType = "teamIdentificationItem" Then
                    ' The team identification type is taken from its label's current text before
                    ' GetList is called to build the list.
                    GlobalTeamIdentificationType = lblTeamIdentificationType.Text
                    cmbControl.DataSource = GetList()
                Else
                    cmbControl.DataSource = defaultCollection(currentControlType)
                End If

                cmbControl.DropDownWidth = DropDownWidth(cmbControl)
                ' Wide lists are capped at a width of 100, and narrower ones get 20 extra for the
                ' drop-down button. For example, a measured 60 gives 80, and 90 gives 100.
                If cmbControl.DropDownWidth > 80 Then
                    cmbControl.Width = 100
                Else
                    cmbControl.Width = cmbControl.DropDownWidth + 20
                End If
                ' The combo box uses the same offset as the text box so it sits exactly where the
                ' hidden label was.
                cmbControl.Location = New Point(labelControl.Location.X - 1, labelControl.Location.Y - 4)
                ' This preselects the label's current value, and it runs while the handler is
                ' still detached, so it does not count as a user change.
                cmbControl.SelectedItem = labelControl.Text
                cmbControl.Visible = True
                cmbControl.Focus()
            End If
        Catch ex As Exception
            ' Exceptions are only logged, not rethrown, so a failed click leaves whatever editor
            ' state was reached.
            Log.WriteMessage(" NewSettingsDialog.lblSettingValue_Click - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            AddHandler cmbControl.SelectedIndexChanged, AddressOf cmbControl_SelectedIndexChanged
            Log.WriteMessage(" NewSettingsDialog.lblSettingValue_Click -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub
#End Region

End Class
