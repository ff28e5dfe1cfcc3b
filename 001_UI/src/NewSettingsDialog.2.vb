' Copies the values edited in the settings dialog into tables of the shared GlobalDataSet, and
' fills the dialog's collections of integer and color setting names. Slide-level values go into a
' key/value table, one row per slide ID and setting name. Presentation-level values go into a
' single wide row that has one column per setting. Both save methods read shared state: the
' current slide's tags, the chart and team color arrays and their change flags in
' CommonVariableDeclaration, plus the dialog's _changedSettingList, settingDictioneryObject and
' _presentationIDString. The tables named from _presentationIDString must already exist in
' GlobalDataSet before either save runs, and presentationDataTable must be assigned before
' SavePresentationLevelSettings.
Imports DraneTo
Partial Public Class NewSettingsDialog
    Inherits Form

#Region "Declaration-of-variables"
#End Region

#Region "Declation of Dictionary Objects"
#End Region

    ''' <summary>
    ''' SaveSlideLevel settings for slide
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SaveSlideLevelSettings()
        Dim slideIDCondition As String
        Dim row As DataRow = Nothing
        Dim settingTableName As String

        slideIDCondition = "slideID='" & CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("SlideID").ToString() & "'"
        ' For a presentation ID of "P1" this gives "P1_SlideSettingsDataTable". If GlobalDataSet
        ' has no table by that name, the Tables indexer returns Nothing, and the first Select
        ' below throws into the Catch.
        settingTableName = String.Format("{0}{1}", _presentationIDString, "_SlideSettingsDataTable")
        Dim questionSettingDataTableName As String
        questionSettingDataTableName = _presentationIDString & "_PresentationSettingsDataTable"

        Try
            CommonVariableDeclaration.Log.WriteMessage(" NewSettingsDialog.SaveSlideLevelSettings -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' Slide-level settings are saved only for these four SlideName tag values. For any
            ' other slide the method logs Start and End and writes nothing.
            If CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("SlideName") = "TextingSlide" OrElse CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("SlideName") = "Q&A_QSlide" OrElse CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("SlideName") = "DataSlicingSlide" OrElse CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("SlideName") = "ComparingResponsesSlide" Then

                ' Only settings recorded as changed get a row, so values the user did not touch
                ' stay inherited from the presentation level.
                For Each settingName As String In _changedSettingList
                    Dim columnNameTable As String = GetTableColumnName(settingName)
                    ' The comparison ignores case, so "ChartColor" and "chartColor" are both
                    ' stored under the single name "ChartColors", whatever GetTableColumnName
                    ' returned.
                    If settingName.ToLower = "chartcolor" Then
                        columnNameTable = "ChartColors"
                    End If
                    ' Find-or-create on the pair (slideID, SettingName). An existing row is
                    ' updated in place, and a new row stays detached until it is added below. This
                    ' keeps at most one row per slide and setting name as long as the table had
                    ' none before.
                    If CommonVariableDeclaration.GlobalDataSet.Tables(settingTableName).Select("slideID='" & CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("SlideID") & "' and SettingName='" & columnNameTable & "'").Length = 0 Then
                        row = CommonVariableDeclaration.GlobalDataSet.Tables(settingTableName).NewRow()
                        row("slideID") = CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("SlideID")
                        row("SettingName") = columnNameTable
                    Else
                        row = CommonVariableDeclaration.GlobalDataSet.Tables(settingTableName).Select("slideID='" & CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("SlideID") & "' and SettingName='" & columnNameTable & "'")(0)
                    End If

                    ' A changed setting with no entry in settingDictioneryObject still gets its
                    ' new row added below, with SettingValue left at the column's default.
                    If settingDictioneryObject.Keys.Contains(settingName) Then
                        Dim settingsDetailObject As SettingsDetails
                        settingsDetailObject = settingDictioneryObject(settingName)
                        row("SettingValue") = GetTableColumnValueUpdatedValue(settingsDetailObject.Value)
                    End If

                    ' The same filter is run again instead of keeping a flag. A newly created row
                    ' is not in the table yet, so the filter still finds nothing and the row is
                    ' added. A row found earlier matches, so it is not added a second time.
                    If CommonVariableDeclaration.GlobalDataSet.Tables(settingTableName).Select("slideID='" & CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("SlideID") & "' and SettingName='" & columnNameTable & "'").Length = 0 Then
                        CommonVariableDeclaration.GlobalDataSet.Tables(settingTableName).Rows.Add(row)
                    End If
                Next

                ' The ten slide chart colors are written as a block whenever the slide-level
                ' change flag is set, even if only one of them changed.
                If CommonVariableDeclaration.SlideLevelSettingsChanged Then
                    Dim slideLevelColorSettingsListString As New List(Of String)
                    Dim columnName As String = String.Empty
                    ' Builds the names "chartColor1" through "chartColor10". Each one is looked up
                    ' or created in the same find-or-create way as the loop above.
                    For count As Integer = 1 To 10
                        columnName = "chartColor" & count.ToString()
                        slideLevelColorSettingsListString.Add(columnName)

                        If CommonVariableDeclaration.GlobalDataSet.Tables(settingTableName).Select("slideID='" & CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("SlideID") & "' and SettingName='" & columnName & "'").Length = 0 Then
                            row = CommonVariableDeclaration.GlobalDataSet.Tables(settingTableName).NewRow()
                            row("slideID") = CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("SlideID")
                            row("SettingName") = columnName
                        Else
                            row = CommonVariableDeclaration.GlobalDataSet.Tables(settingTableName).Select("slideID='" & CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("SlideID") & "' and SettingName='" & columnName & "'")(0)
                        End If
                        ' Maps name N to SlideChartColorObject(N - 1) and stores the color as
                        ' "R,G,B" text. For example, chartColor3 with R=255, G=0, B=128 is stored
                        ' as "255,0,128" from element 2. SlideChartColorObject therefore needs at
                        ' least ten entries.
                        Select Case columnName.ToLower()
                            Case "chartcolor1"
                                row("SettingValue") = CommonVariableDeclaration.SlideChartColorObject(0).R.ToString() & "," & CommonVariableDeclaration.SlideChartColorObject(0).G.ToString() & "," & CommonVariableDeclaration.SlideChartColorObject(0).B.ToString()
                                If CommonVariableDeclaration.SlideChartColorObject(0).R.ToString() & "," & CommonVariableDeclaration.SlideChartColorObject(0).G.ToString() & "," & CommonVariableDeclaration.SlideChartColorObject(0).B.ToString() = CommonVariableDeclaration.GlobalDataSet.Tables(questionSettingDataTableName).Rows(0)(row("SettingName").ToString()).ToString() Then
                                End If
                            Case "chartcolor2"
                                row("SettingValue") = CommonVariableDeclaration.SlideChartColorObject(1).R.ToString() & "," & CommonVariableDeclaration.SlideChartColorObject(1).G.ToString() & "," & CommonVariableDeclaration.SlideChartColorObject(1).B.ToString()
                                If CommonVariableDeclaration.SlideChartColorObject(1).R.ToString() & "," & CommonVariableDeclaration.SlideChartColorObject(1).G.ToString() & "," & CommonVariableDeclaration.SlideChartColorObject(1).B.ToString() = CommonVariableDeclaration.GlobalDataSet.Tables(questionSettingDataTableName).Rows(0)(row("SettingName").ToString()).ToString() Then
                                End If
                            Case "chartcolor3"
                                row("SettingValue") = CommonVariableDeclaration.SlideChartColorObject(2).R.ToString() & "," & CommonVariableDeclaration.SlideChartColorObject(2).G.ToString() & "," & CommonVariableDeclaration.SlideChartColorObject(2).B.ToString()
                                If CommonVariableDeclaration.SlideChartColorObject(2).R.ToString() & "," & CommonVariableDeclaration.SlideChartColorObject(2).G.ToString() & "," & CommonVariableDeclaration.SlideChartColorObject(2).B.ToString() = CommonVariableDeclaration.GlobalDataSet.Tables(questionSettingDataTableName).Rows(0)(row("SettingName").ToString()).ToString() Then
                                End If
                            Case "chartcolor4"
                                row("SettingValue") = CommonVariableDeclaration.SlideChartColorObject(3).R.ToString() & "," & CommonVariableDeclaration.SlideChartColorObject(3).G.ToString() & "," & CommonVariableDeclaration.SlideChartColorObject(3).B.ToString()
                                If CommonVariableDeclaration.SlideChartColorObject(3).R.ToString() & "," & CommonVariableDeclaration.SlideChartColorObject(3).G.ToString() & "," & CommonVariableDeclaration.SlideChartColorObject(3).B.ToString() = CommonVariableDeclaration.GlobalDataSet.Tables(questionSettingDataTableName).Rows(0)(row("SettingName").ToString()).ToString() Then
                                End If
                            Case "chartcolor5"
                                row("SettingValue") = CommonVariableDeclaration.SlideChartColorObject(4).R.ToString() & "," & CommonVariableDeclaration.SlideChartColorObject(4).G.ToString() & "," & CommonVariableDeclaration.SlideChartColorObject(4).B.ToString()
                                If CommonVariableDeclaration.SlideChartColorObject(4).R.ToString() & "," & CommonVariableDeclaration.SlideChartColorObject(4).G.ToString() & "," & CommonVariableDeclaration.SlideChartColorObject(4).B.ToString() = CommonVariableDeclaration.GlobalDataSet.Tables(questionSettingDataTableName).Rows(0)(row("SettingName").ToString()).ToString() Then
                                End If
                            Case "chartcolor6"
                                row("SettingValue") = CommonVariableDeclaration.SlideChartColorObject(5).R.ToString() & "," & CommonVariableDeclaration.SlideChartColorObject(5).G.ToString() & "," & CommonVariableDeclaration.SlideChartColorObject(5).B.ToString()
                                If CommonVariableDeclaration.SlideChartColorObject(5).R.ToString() & "," & CommonVariableDeclaration.SlideChartColorObject(5).G.ToString() & "," & CommonVariableDeclaration.SlideChartColorObject(5).B.ToString() = CommonVariableDeclaration.GlobalDataSet.Tables(questionSettingDataTableName).Rows(0)(row("SettingName").ToString()).ToString() Then
                                End If
                            Case "chartcolor7"
                                row("SettingValue") = CommonVariableDeclaration.SlideChartColorObject(6).R.ToString() & "," & CommonVariableDeclaration.SlideChartColorObject(6).G.ToString() & "," & CommonVariableDeclaration.SlideChartColorObject(6).B.ToString()
                                If CommonVariableDeclaration.SlideChartColorObject(6).R.ToString() & "," & CommonVariableDeclaration.SlideChartColorObject(6).G.ToString() & "," & CommonVariableDeclaration.SlideChartColorObject(6).B.ToString() = CommonVariableDeclaration.GlobalDataSet.Tables(questionSettingDataTableName).Rows(0)(row("SettingName").ToString()).ToString() Then
                                End If
                            Case "chartcolor8"
                                row("SettingValue") = CommonVariableDeclaration.SlideChartColorObject(7).R.ToString() & "," & CommonVariableDeclaration.SlideChartColorObject(7).G.ToString() & "," & CommonVariableDeclaration.SlideChartColorObject(7).B.ToString()
                                If CommonVariableDeclaration.SlideChartColorObject(7).R.ToString() & "," & CommonVariableDeclaration.SlideChartColorObject(7).G.ToString() & "," & CommonVariableDeclaration.SlideChartColorObject(7).B.ToString() = CommonVariableDeclaration.GlobalDataSet.Tables(questionSettingDataTableName).Rows(0)(row("SettingName").ToString()).ToString() Then
                                End If
                            Case "chartcolor9"
                                row("SettingValue") = CommonVariableDeclaration.SlideChartColorObject(8).R.ToString() & "," & CommonVariableDeclaration.SlideChartColorObject(8).G.ToString() & "," & CommonVariableDeclaration.SlideChartColorObject(8).B.ToString()
                                If CommonVariableDeclaration.SlideChartColorObject(8).R.ToString() & "," & CommonVariableDeclaration.SlideChartColorObject(8).G.ToString() & "," & CommonVariableDeclaration.SlideChartColorObject(8).B.ToString() = CommonVariableDeclaration.GlobalDataSet.Tables(questionSettingDataTableName).Rows(0)(row("SettingName").ToString()).ToString() Then
                                End If
                            Case "chartcolor10"
                                row("SettingValue") = CommonVariableDeclaration.SlideChartColorObject(9).R.ToString() & "," & CommonVariableDeclaration.SlideChartColorObject(9).G.ToString() & "," & CommonVariableDeclaration.SlideChartColorObject(9).B.ToString()
                                If CommonVariableDeclaration.SlideChartColorObject(9).R.ToString() & "," & CommonVariableDeclaration.SlideChartColorObject(9).G.ToString() & "," & CommonVariableDeclaration.SlideChartColorObject(9).B.ToString() = CommonVariableDeclaration.GlobalDataSet.Tables(questionSettingDataTableName).Rows(0)(row("SettingName").ToString()).ToString() Then
                                End If
                        End Select


                        ' Adds the row only if it was newly created, following the same rule as
                        ' the settings loop.
                        If CommonVariableDeclaration.GlobalDataSet.Tables(settingTableName).Select("slideID='" & CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("SlideID") & "' and SettingName='" & columnName & "'").Length = 0 Then
                            CommonVariableDeclaration.GlobalDataSet.Tables(settingTableName).Rows.Add(row)
                        End If
                    Next
                    ' AcceptChanges marks every row in the slide settings table as unchanged,
                    ' including rows added or edited by the first loop. When the change flag is
                    ' false it is not called, so those rows keep their Added or Modified state.
                    CommonVariableDeclaration.GlobalDataSet.Tables(settingTableName).AcceptChanges()
                End If
            End If

        Catch ex As Exception
            ' The error is logged with its message and stack trace and then passed back to the
            ' caller. When that happens, the End message below is not logged.
            CommonVariableDeclaration.Log.WriteMessage(" NewSettingsDialog.SaveSlideLevelSettings - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            Throw ex
        End Try

        CommonVariableDeclaration.Log.WriteMessage(" NewSettingsDialog.SaveSlideLevelSettings -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub
    ''' <summary>
    ''' This table supplies two things to SavePresentationLevelSettings: the set of column names
    ''' that may be written, and, through its row count, whether any dictionary or color values are
    ''' written at all.
    ''' </summary>
    Private presentationDataTable As DataTable
    ''' <summary>
    ''' Updates the single presentation settings row from the edited values, the changed chart and
    ''' team colors, and the question slide ID. The row is created if the table is still empty.
    ''' </summary>
    Private Sub SavePresentationLevelSettings()
        Dim aStringBuilder As String = String.Empty
        Dim row As DataRow = Nothing

        ' For presentation ID "P1" this names "P1_PresentationSettingsDataTable". The table is
        ' treated as holding at most one row, and only row 0 is ever read or written.
        aStringBuilder = _presentationIDString & "_PresentationSettingsDataTable"

        Try

            CommonVariableDeclaration.Log.WriteMessage(" NewSettingsDialog.SavePresentationLevelSettings -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' An empty table gets a new detached row, which is filled in and then added at the
            ' end. Otherwise row 0 is edited directly.
            If CommonVariableDeclaration.GlobalDataSet.Tables(aStringBuilder).Rows.Count = 0 Then
                row = CommonVariableDeclaration.GlobalDataSet.Tables(aStringBuilder).NewRow()
            Else
                row = CommonVariableDeclaration.GlobalDataSet.Tables(aStringBuilder).Rows(0)
            End If

            ' If presentationDataTable has no rows, no setting or color values are copied, and
            ' only questionSlideID can still be written.
            If presentationDataTable.Rows.Count > 0 Then
                Dim presentationDatarow As DataRow
                presentationDatarow = presentationDataTable.Rows(0)
                ' Any exception inside this block is swallowed. The remaining keys and the color
                ' writes are then skipped without a log entry, and execution carries on with
                ' questionSlideID.
                Try
                    For Each key As String In settingDictioneryObject.Keys
                        ' The key "ChartColors" is looked up again in the dictionary as
                        ' "ChartColor". If the dictionary has no "ChartColor" entry, the lookup
                        ' throws and the inner Catch ends the whole block.
                        If key = "ChartColors" Then
                            key = "ChartColor"
                        End If
                        Dim settingsDetailObject As SettingsDetails
                        settingsDetailObject = settingDictioneryObject(key)
                        ' The dictionary key is turned into a column name. The value is written to
                        ' the presentation settings row only when presentationDataTable has a
                        ' column of that name, and the check is made against
                        ' presentationDataTable, not against the table being written.
                        key = GetTableColumnName(key)
                        If presentationDataTable.Columns.Contains(key) Then
                            row(key) = GetTableColumnValueUpdatedValue(settingsDetailObject.Value)
                        End If

                    Next
                    ' Each chartColorN column gets ChartColorObject(N - 1) as "R,G,B". The &
                    ' operator turns the color components into text, so this gives the same format
                    ' as the explicit ToString calls used for the team colors.
                    If CommonVariableDeclaration.ChartColorChangedBooloean Then
                        row("chartColor1") = CommonVariableDeclaration.ChartColorObject(0).R & "," & CommonVariableDeclaration.ChartColorObject(0).G & "," & CommonVariableDeclaration.ChartColorObject(0).B
                        row("chartColor2") = CommonVariableDeclaration.ChartColorObject(1).R & "," & CommonVariableDeclaration.ChartColorObject(1).G & "," & CommonVariableDeclaration.ChartColorObject(1).B
                        row("chartColor3") = CommonVariableDeclaration.ChartColorObject(2).R & "," & CommonVariableDeclaration.ChartColorObject(2).G & "," & CommonVariableDeclaration.ChartColorObject(2).B
                        row("chartColor4") = CommonVariableDeclaration.ChartColorObject(3).R & "," & CommonVariableDeclaration.ChartColorObject(3).G & "," & CommonVariableDeclaration.ChartColorObject(3).B
                        row("chartColor5") = CommonVariableDeclaration.ChartColorObject(4).R & "," & CommonVariableDeclaration.ChartColorObject(4).G & "," & CommonVariableDeclaration.ChartColorObject(4).B
                        row("chartColor6") = CommonVariableDeclaration.ChartColorObject(5).R & "," & CommonVariableDeclaration.ChartColorObject(5).G & "," & CommonVariableDeclaration.ChartColorObject(5).B
                        row("chartColor7") = CommonVariableDeclaration.ChartColorObject(6).R & "," & CommonVariableDeclaration.ChartColorObject(6).G & "," & CommonVariableDeclaration.ChartColorObject(6).B
                        row("chartColor8") = CommonVariableDeclaration.ChartColorObject(7).R & "," & CommonVariableDeclaration.ChartColorObject(7).G & "," & CommonVariableDeclaration.ChartColorObject(7).B
                        row("chartColor9") = CommonVariableDeclaration.ChartColorObject(8).R & "," & CommonVariableDeclaration.ChartColorObject(8).G & "," & CommonVariableDeclaration.ChartColorObject(8).B
                        row("chartColor10") = CommonVariableDeclaration.ChartColorObject(9).R & "," & CommonVariableDeclaration.ChartColorObject(9).G & "," & CommonVariableDeclaration.ChartColorObject(9).B
                    End If
                    ' The team colors are handled the same way: teamColorN comes from
                    ' TeamColorObject(N - 1), and the array needs at least ten entries.
                    If CommonVariableDeclaration.TeamColorChangedBooloean Then
                        row("teamColor1") = CommonVariableDeclaration.TeamColorObject(0).R.ToString() & "," & CommonVariableDeclaration.TeamColorObject(0).G.ToString() & "," & CommonVariableDeclaration.TeamColorObject(0).B.ToString()
                        row("teamColor2") = CommonVariableDeclaration.TeamColorObject(1).R.ToString() & "," & CommonVariableDeclaration.TeamColorObject(1).G.ToString() & "," & CommonVariableDeclaration.TeamColorObject(1).B.ToString()
                        row("teamColor3") = CommonVariableDeclaration.TeamColorObject(2).R.ToString() & "," & CommonVariableDeclaration.TeamColorObject(2).G.ToString() & "," & CommonVariableDeclaration.TeamColorObject(2).B.ToString()
                        row("teamColor4") = CommonVariableDeclaration.TeamColorObject(3).R.ToString() & "," & CommonVariableDeclaration.TeamColorObject(3).G.ToString() & "," & CommonVariableDeclaration.TeamColorObject(3).B.ToString()
                        row("teamColor5") = CommonVariableDeclaration.TeamColorObject(4).R.ToString() & "," & CommonVariableDeclaration.TeamColorObject(4).G.ToString() & "," & CommonVariableDeclaration.TeamColorObject(4).B.ToString()
                        row("teamColor6") = CommonVariableDeclaration.TeamColorObject(5).R.ToString() & "," & CommonVariableDeclaration.TeamColorObject(5).G.ToString() & "," & CommonVariableDeclaration.TeamColorObject(5).B.ToString()
                        row("teamColor7") = CommonVariableDeclaration.TeamColorObject(6).R.ToString() & "," & CommonVariableDeclaration.TeamColorObject(6).G.ToString() & "," & CommonVariableDeclaration.TeamColorObject(6).B.ToString()
                        row("teamColor8") = CommonVariableDeclaration.TeamColorObject(7).R.ToString() & "," & CommonVariableDeclaration.TeamColorObject(7).G.ToString() & "," & CommonVariableDeclaration.TeamColorObject(7).B.ToString()
                        row("teamColor9") = CommonVariableDeclaration.TeamColorObject(8).R.ToString() & "," & CommonVariableDeclaration.TeamColorObject(8).G.ToString() & "," & CommonVariableDeclaration.TeamColorObject(8).B.ToString()
                        row("teamColor10") = CommonVariableDeclaration.TeamColorObject(9).R.ToString() & "," & CommonVariableDeclaration.TeamColorObject(9).G.ToString() & "," & CommonVariableDeclaration.TeamColorObject(9).B.ToString()
                    End If
                Catch ex As Exception

                End Try
            End If

            ' The question slide ID is written only when one is set. An empty value leaves the
            ' existing column value unchanged.
            If Not _questionSlideID = String.Empty Then
                row("questionSlideID") = _questionSlideID
            End If

            ' The row count is checked again here. A row created above is still detached, so the
            ' count is still 0, and the row is added only in that case.
            If CommonVariableDeclaration.GlobalDataSet.Tables(aStringBuilder).Rows.Count = 0 Then
                CommonVariableDeclaration.GlobalDataSet.Tables(aStringBuilder).Rows.Add(row)
            End If

        Catch ex As Exception
            ' The error is rethrown without being logged here. As in the slide-level save, the End
            ' message is then skipped.
            Throw ex
        End Try

        CommonVariableDeclaration.Log.WriteMessage(" NewSettingsDialog.SavePresentationLevelSettings -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Registers the integer settings, each with its text "first,second" pair. In every entry the
    ''' first number is not above the second, for example "5,100" for SimulatedVoteCount.
    ''' </summary>
    Private Sub LoadIntegerKeyNames()
        Try
            CommonVariableDeclaration.Log.WriteMessage(" NewSettingsDialog.LoadIntegerKeyNames -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' Add with a key that is already present throws. If this method runs a second time,
            ' the first Add fails, the rest are skipped, and the error is only logged.
            _integerKeyName.Add("CountdownSeconds", "1,1000")
            _integerKeyName.Add("DefaultCorrectPointValue", "-10000,10000")
            _integerKeyName.Add("DefaultIncorrectPointValue", "-10000,10000")
            _integerKeyName.Add("ParticipantLeaderBoard", "1,10")
            _integerKeyName.Add("TeamsLeaderBoard", "1,10")
            _integerKeyName.Add("SimulatedVoteCount", "5,100")

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" NewSettingsDialog.LoadIntegerKeyNames - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" NewSettingsDialog.LoadIntegerKeyNames -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Lists the setting names treated as colors. Failures are logged and swallowed, unlike the
    ''' save methods, which rethrow.
    ''' </summary>
    Private Sub LoadColorKeyNames()
        Try
            CommonVariableDeclaration.Log.WriteMessage(" NewSettingsDialog.LoadColorKeyNames -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' Eight color setting names are added, in this fixed order.
            _colorKeyName.Add("ChartLabelsColor")
            _colorKeyName.Add("GridColor")
            _colorKeyName.Add("GridAlternateColor")
            _colorKeyName.Add("GridFillColor")
            _colorKeyName.Add("GridIncorrectColor")
            _colorKeyName.Add("ResponseCounterTextColor")
            _colorKeyName.Add("ResponseCounterFillColor")
            _colorKeyName.Add("ResponseCounterBorderColor")
        Catch ex As Exception
            ' The exception is not rethrown, so the dialog continues with whatever names were
            ' added before the failure.
            CommonVariableDeclaration.Log.WriteMessage(" NewSettingsDialog.LoadColorKeyNames - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" NewSettingsDialog.LoadColorKeyNames -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub


End Class
