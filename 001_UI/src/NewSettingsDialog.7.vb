' Converts chart and table settings between display text and stored values, and writes the ten
' team colors and ten chart colors as XML fragments. It also works out which item teams are
' identified by. CheckAndSetAssignTeamsUsingQASlide and
' CheckAndSetAssignTeamsUsingCloseEndedDescriptor call the matching Set function, which searches
' either the active PowerPoint presentation or a custom-field DataTable. That function writes the
' first match into TeamIdentificationItem and its label. When nothing is found, the caller warns
' the user and puts the previous value back in GlobalTeamIdentificationType. Every method here
' logs on entry and catches exceptions by logging them rather than rethrowing, so on failure a
' caller receives whatever value had been built so far.
Imports Microsoft.Office.Interop
Imports log4net
Partial Public Class NewSettingsDialog
    Inherits System.Windows.Forms.Form

#Region "DECLARATION"

    ''' <summary>
    ''' Holds the current team identification mode; the CheckAndSet methods write the caller's
    ''' previous value back into it when the newly chosen source yields no item.
    ''' </summary>
    Public GlobalTeamIdentificationType As String

    ''' <summary>
    ''' Converts a display label into its stored short form, for example "Horizontal Bars" becomes
    ''' "Hbars" and "Vertical Bars" becomes "Vbars". Every other value, including an empty string,
    ''' is returned unchanged because the Case Else copies the input.
    ''' </summary>
    Private Function GetTableColumnValueUpdatedValue(ByVal PropertyValue As String) As String
        Dim PropertyValueName As String = String.Empty
        Try
            Log.WriteMessage(" NewSettingsDialog.GetTableColumnValueUpdatedValue -  Start ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            Select Case PropertyValue
                Case "Horizontal Bars"
                    PropertyValueName = "Hbars"
                    Exit Select
                Case "Vertical Bars"
                    PropertyValueName = "Vbars"
                    Exit Select
                Case Else
                    PropertyValueName = PropertyValue
                    Exit Select
            End Select
        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.GetTableColumnValueUpdatedValue - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" NewSettingsDialog.GetTableColumnValueUpdatedValue -  End ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
        Return PropertyValueName
    End Function

    ''' <summary>
    ''' Exact inverse of GetTableColumnValueUpdatedValue for the two bar values, so "Vbars" becomes
    ''' "Vertical Bars". Any other input passes through unchanged, which means a round trip through
    ''' both functions gives back the original value.
    ''' </summary>
    Private Function GetTableColumnValueOrignalValue(ByVal PropertyValue As String) As String
        Dim PropertyValueName As String = String.Empty
        Try
            Log.WriteMessage(" NewSettingsDialog.GetTableColumnValueOrignalValue -  Start ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            Select Case PropertyValue
                Case "Hbars"
                    PropertyValueName = "Horizontal Bars"
                    Exit Select
                Case "Vbars"
                    PropertyValueName = "Vertical Bars"
                    Exit Select
                Case Else
                    PropertyValueName = PropertyValue
                    Exit Select
            End Select
        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.GetTableColumnValueOrignalValue - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" NewSettingsDialog.GetTableColumnValueOrignalValue -  End ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
        Return PropertyValueName
    End Function

    ''' <summary>
    ''' Translates a column name into the key used for settings. Because SettingKey starts as the
    ''' input, any name not listed comes back as it is, for example "chartXAxisLabelType" becomes
    ''' "XAxisLabel" but "Foo" stays "Foo".
    ''' </summary>
    Private Function GetSettingKey(ByVal coloumnName As String) As String
        Dim SettingKey As String = coloumnName
        Try
            Log.WriteMessage(" NewSettingsDialog.GetSettingKey -  Start ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            Select Case coloumnName
                Case "chartType"
                    SettingKey = "ChartType"
                    Exit Select
                Case "ChartColors"
                    ' Returns from inside the Try, so on this path the closing "End" log message
                    ' is never written.
                    Return "ChartColor"
                Case "chartVotesView"
                    SettingKey = "VotesView"
                    Exit Select
                Case "chartXAxisLabelType"
                    SettingKey = "XAxisLabel"
                    Exit Select
            End Select

        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.GetSettingKey - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" NewSettingsDialog.GetSettingKey -  End ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
        Return SettingKey
    End Function

    ''' <summary>
    ''' Joins ten sibling elements, TeamColors1 to TeamColors10, with no enclosing root element, so
    ''' a caller has to wrap or embed the result. Each default attribute is a fixed literal, and the
    ''' element text is the current R,G,B from TeamColorObject(0) to (9). For example, a first color
    ''' of (51,51,153) gives &lt;TeamColors1 default="187,224,227"&gt;51,51,153&lt;/TeamColors1&gt;.
    ''' If TeamColorObject has fewer than ten entries, the exception is logged and the elements
    ''' built so far are returned.
    ''' </summary>
    Public Function GetTeamColorsString() As String
        Dim TeamColorsXmlString As String = String.Empty
        Try
            Log.WriteMessage(" NewSettingsDialog.GetTeamColorsString -  Start ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            TeamColorsXmlString = TeamColorsXmlString & "<TeamColors1 default=""187,224,227"">" & TeamColorObject(0).R & "," & TeamColorObject(0).G & "," & TeamColorObject(0).B & "</TeamColors1>"
            TeamColorsXmlString = TeamColorsXmlString & "<TeamColors2 default=""51,51,153"">" & TeamColorObject(1).R & "," & TeamColorObject(1).G & "," & TeamColorObject(1).B & "</TeamColors2>"
            TeamColorsXmlString = TeamColorsXmlString & "<TeamColors3 default=""0,153,153"">" & TeamColorObject(2).R & "," & TeamColorObject(2).G & "," & TeamColorObject(2).B & "</TeamColors3>"
            TeamColorsXmlString = TeamColorsXmlString & "<TeamColors4 default=""153,204,0"">" & TeamColorObject(3).R & "," & TeamColorObject(3).G & "," & TeamColorObject(3).B & "</TeamColors4>"
            TeamColorsXmlString = TeamColorsXmlString & "<TeamColors5 default=""128,128,128"">" & TeamColorObject(4).R & "," & TeamColorObject(4).G & "," & TeamColorObject(4).B & "</TeamColors5>"
            TeamColorsXmlString = TeamColorsXmlString & "<TeamColors6 default=""0,0,0"">" & TeamColorObject(5).R & "," & TeamColorObject(5).G & "," & TeamColorObject(5).B & "</TeamColors6>"
            TeamColorsXmlString = TeamColorsXmlString & "<TeamColors7 default=""0,102,204"">" & TeamColorObject(6).R & "," & TeamColorObject(6).G & "," & TeamColorObject(6).B & "</TeamColors7>"
            TeamColorsXmlString = TeamColorsXmlString & "<TeamColors8 default=""204,204,255"">" & TeamColorObject(7).R & "," & TeamColorObject(7).G & "," & TeamColorObject(7).B & "</TeamColors8>"
            TeamColorsXmlString = TeamColorsXmlString & "<TeamColors9 default=""255,0,0"">" & TeamColorObject(8).R & "," & TeamColorObject(8).G & "," & TeamColorObject(8).B & "</TeamColors9>"
            TeamColorsXmlString = TeamColorsXmlString & "<TeamColors10 default=""255,255,0"">" & TeamColorObject(9).R & "," & TeamColorObject(9).G & "," & TeamColorObject(9).B & "</TeamColors10>"
        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.GetTeamColorsString - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" NewSettingsDialog.GetTeamColorsString -  End ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
        Return TeamColorsXmlString
    End Function
    ''' <summary>
    ''' Same layout as GetTeamColorsString, but reads ChartColorObject and writes ChartColors1 to
    ''' ChartColors10 with the same default literals. A short array also gives a truncated string
    ''' rather than an error.
    ''' </summary>
    Public Function GetChartColorsString() As String
        Dim ChartColorsXmlString As String = String.Empty
        Try
            Log.WriteMessage(" NewSettingsDialog.GetChartColorsString -  Start ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            ChartColorsXmlString = ChartColorsXmlString & "<ChartColors1 default=""187,224,227"">" & ChartColorObject(0).R & "," & ChartColorObject(0).G & "," & ChartColorObject(0).B & "</ChartColors1>"
            ChartColorsXmlString = ChartColorsXmlString & "<ChartColors2 default=""51,51,153"">" & ChartColorObject(1).R & "," & ChartColorObject(1).G & "," & ChartColorObject(1).B & "</ChartColors2>"
            ChartColorsXmlString = ChartColorsXmlString & "<ChartColors3 default=""0,153,153"">" & ChartColorObject(2).R & "," & ChartColorObject(2).G & "," & ChartColorObject(2).B & "</ChartColors3>"
            ChartColorsXmlString = ChartColorsXmlString & "<ChartColors4 default=""153,204,0"">" & ChartColorObject(3).R & "," & ChartColorObject(3).G & "," & ChartColorObject(3).B & "</ChartColors4>"
            ChartColorsXmlString = ChartColorsXmlString & "<ChartColors5 default=""128,128,128"">" & ChartColorObject(4).R & "," & ChartColorObject(4).G & "," & ChartColorObject(4).B & "</ChartColors5>"
            ChartColorsXmlString = ChartColorsXmlString & "<ChartColors6 default=""0,0,0"">" & ChartColorObject(5).R & "," & ChartColorObject(5).G & "," & ChartColorObject(5).B & "</ChartColors6>"
            ChartColorsXmlString = ChartColorsXmlString & "<ChartColors7 default=""0,102,204"">" & ChartColorObject(6).R & "," & ChartColorObject(6).G & "," & ChartColorObject(6).B & "</ChartColors7>"
            ChartColorsXmlString = ChartColorsXmlString & "<ChartColors8 default=""204,204,255"">" & ChartColorObject(7).R & "," & ChartColorObject(7).G & "," & ChartColorObject(7).B & "</ChartColors8>"
            ChartColorsXmlString = ChartColorsXmlString & "<ChartColors9 default=""255,0,0"">" & ChartColorObject(8).R & "," & ChartColorObject(8).G & "," & ChartColorObject(8).B & "</ChartColors9>"
            ChartColorsXmlString = ChartColorsXmlString & "<ChartColors10 default=""255,255,0"">" & ChartColorObject(9).R & "," & ChartColorObject(9).G & "," & ChartColorObject(9).B & "</ChartColors10>"
        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.GetChartColorsString - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" NewSettingsDialog.GetChartColorsString -  End ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
        Return ChartColorsXmlString
    End Function

    ''' <summary>
    ''' Passes the lookup result back through the ByRef flag. On failure it shows the resource
    ''' message with "EZ-VOTE" replaced by APPLICATION_NAME, then returns to the old mode.
    ''' </summary>
    Private Sub CheckAndSetAssignTeamsUsingQASlide(ByRef IsQASlidePresentBoolean As Boolean, ByVal OldValueString As String)
        Try
            Log.WriteMessage(" NewSettingsDialog.CheckAndSetAssignTeamsUsingQASlide -  Start ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            IsQASlidePresentBoolean = SetAssignTeamsUsingQASlide()
            If (IsQASlidePresentBoolean = False) Then
                MessageBox.Show(My.Resources.NO_QASLIDE_PRESENT_MESSAGE.Replace("EZ-VOTE", APPLICATION_NAME), APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                ' When the old mode was "Participant List", the close-ended lookup runs again so
                ' the label shows that mode's item again. The literal False is passed to a ByRef
                ' parameter, so VB hands over a temporary and that result is thrown away.
                If OldValueString = "Participant List" Then
                    GlobalTeamIdentificationType = OldValueString
                    CheckAndSetAssignTeamsUsingCloseEndedDescriptor(False, OldValueString)
                Else
                    GlobalTeamIdentificationType = OldValueString
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.CheckAndSetAssignTeamsUsingQASlide - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" NewSettingsDialog.CheckAndSetAssignTeamsUsingQASlide -  End ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Mirror of CheckAndSetAssignTeamsUsingQASlide for the custom-field source. The flag receives
    ''' whether a matching field row exists.
    ''' </summary>
    Private Sub CheckAndSetAssignTeamsUsingCloseEndedDescriptor(ByRef IsCloseEndedDescriptorPresentBoolean As Boolean, ByVal OldValueString As String)
        Try
            Log.WriteMessage(" NewSettingsDialog.CheckAndSetAssignTeamsUsingCloseEndedDescriptor -  Start ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            IsCloseEndedDescriptorPresentBoolean = SetAssignTeamsUsingCloseEndedDescriptor()

            If (IsCloseEndedDescriptorPresentBoolean = False) Then

                MessageBox.Show(My.Resources.NO_CLOSEENDED_DESCRIPTOR_PRESENT_MESSAGE, APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                ' Goes back to the Q&A slide lookup only when the old mode was "Question Slide".
                ' The nested call then gets "Question Slide" as its old value, which fails its
                ' "Participant List" test, so the two methods cannot call each other endlessly.
                If OldValueString = "Question Slide" Then
                    GlobalTeamIdentificationType = OldValueString
                    CheckAndSetAssignTeamsUsingQASlide(False, OldValueString)
                Else
                    GlobalTeamIdentificationType = OldValueString
                End If

            End If
        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.CheckAndSetAssignTeamsUsingCloseEndedDescriptor - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" NewSettingsDialog.CheckAndSetAssignTeamsUsingCloseEndedDescriptor -  End ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Uses the first row, in table order, whose FieldValue is an empty string, and puts that row's
    ''' FieldName into TeamIdentificationItem and the label. It returns False and leaves the label
    ''' as it was when the table named after _presentationIDString is missing or no row matches.
    ''' </summary>
    Private Function SetAssignTeamsUsingCloseEndedDescriptor() As Boolean
        Dim IsCloseEndedPresent As Boolean = False
        Dim dataTableName As String = String.Empty
        Dim cellContent As String = String.Empty
        Try
            Log.WriteMessage(" NewSettingsDialog.SetAssignTeamsUsingCloseEndedDescriptor -  Start ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            ' The table name is built from the presentation id, for example an id of "P7" gives
            ' "P7_CustomFieldInfoDataTable".
            dataTableName = String.Format("{0}_CustomFieldInfoDataTable", _presentationIDString)
            If GlobalDataSet.Tables(dataTableName) IsNot Nothing Then
                Dim CustomDataTable() As DataRow = GlobalDataSet.Tables(dataTableName).Select("FieldValue=''")
                For Each row As DataRow In CustomDataTable
                    cellContent = CStr(row("FieldName"))
                    IsCloseEndedPresent = True
                    TeamIdentificationItem = cellContent
                    lblteamIdentificationItem.Text = TeamIdentificationItem
                    Exit For
                Next
            End If
        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.SetAssignTeamsUsingCloseEndedDescriptor - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" NewSettingsDialog.SetAssignTeamsUsingCloseEndedDescriptor -  End ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
        Return IsCloseEndedPresent
    End Function

    ''' <summary>
    ''' Walks the active presentation's slides in order and stops at the first one tagged SlideName
    ''' "Q&amp;A_QSlide". The item is its slide index followed by the text of its
    ''' "Q&amp;A_questions" shape, so slide 4 with question text "Pick one" gives "4. Pick one".
    ''' </summary>
    Private Function SetAssignTeamsUsingQASlide() As Boolean
        Dim IsSlidePresent As Boolean = False
        Try
            Log.WriteMessage(" NewSettingsDialog.SetAssignTeamsUsingQASlide -  Start ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            Dim slideCounter As Integer
            Dim cellContent As String = String.Empty
            ' Gets the PowerPoint application object again on every call instead of reusing an
            ' earlier reference.
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            For Each slide As Microsoft.Office.Interop.PowerPoint.Slide In _powerpointApplicationObject.ActivePresentation.Slides
                If slide.Tags.Item("SlideName") = "Q&A_QSlide" Then
                    slideCounter = slideCounter + 1
                    ' If the tagged slide has no "Q&A_questions" shape, this line throws before
                    ' IsSlidePresent is set. The exception is logged and the function returns
                    ' False.
                    cellContent = slide.SlideIndex.ToString() + ". " + slide.Shapes.Item("Q&A_questions").TextFrame.TextRange.Text

                    IsSlidePresent = True

                    TeamIdentificationItem = cellContent
                    lblteamIdentificationItem.Text = TeamIdentificationItem

                    ' Only the first tagged slide counts, so slideCounter never goes above 1 here.
                    Exit For
                End If
            Next
        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.SetAssignTeamsUsingQASlide - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" NewSettingsDialog.SetAssignTeamsUsingQASlide -  End ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
        Return IsSlidePresent
    End Function

    'clearing all the team name
    Private Sub ClearTeamNames()
        Try
            Log.WriteMessage(" NewSettingsDialog.ClearTeamNames -  Start ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            Dim count As Integer
            ' Looks up labels lblTeamName1 to lblTeamName10. With searchAllChildren set to True,
            ' Find also searches nested containers, and only the first control found for each name
            ' is used.
            For count = 1 To 10
                Dim label As Label
                Dim controls() As Control = Me.Controls.Find("lblTeamName" & count, True)
                If controls.Length > 0 Then
                    label = DirectCast(controls(0), Label)
                End If
                ' Every team name label is reset to the literal "(Empty)" text, whatever it held
                ' before.
                label.Text = "(Empty)"
            Next
        Catch ex As Exception
            Log.WriteMessage(" NewSettingsDialog.ClearTeamNames - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" NewSettingsDialog.ClearTeamNames -  End ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub
#End Region

End Class
