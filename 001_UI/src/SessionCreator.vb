' Loads a PowerPoint presentation's session data into the application through DataSavingManger,
' saves it back, and tidies per-slide settings for presentations flagged as an older version. Both
' OpenSession overloads store the presentation ID and the PowerPoint application object in fields,
' fetch data only when there are slides, then prune the global slide-settings table while
' IsOldVerPresentation is set. The overload taking an ID works on the active presentation and
' first rewrites non-numeric SlideID tags. Pruning reads two GlobalDataSet tables named from the
' presentation ID. Every method logs its own failures and returns normally.
Imports DraneTo
Imports DraneTo.ExceptionManager


Public Class SessionCreator
    ''' <summary>
    ''' PowerPoint application object fetched by either OpenSession overload; the string overload
    ''' reads its active presentation.
    ''' </summary>
    Private _powerPointApplicationObject As Microsoft.Office.Interop.PowerPoint.Application
    ''' <summary>
    ''' Presentation ID of the session being opened, taken from the PresentationID custom property
    ''' or from the caller.
    ''' </summary>
    Private _presentationIDString As String

    ''' <summary>
    ''' This function will save the data in XML 
    ''' </summary>
    ''' <param name="PresentationID"></param>
    ''' <param name="pressFullName"></param>
    ''' <remarks></remarks>
    Public Sub SaveSession(ByVal PresentationID As String, ByVal pressFullName As String)
        Dim MyDataSaving As New DataSavingManger
        Try
            Log.WriteMessage(" SessionCreator.SaveSession - Start ", TalronoEnum.LogType.Enhanced.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            ' The save itself is done by DataSavingManger; any exception it raises is logged here
            ' and not passed to the caller.
            MyDataSaving.Save(PresentationID, pressFullName)
        Catch ex As Exception
            ReleaseObject(MyDataSaving)
            Log.WriteMessage(" SessionCreator.SaveSession - Exception: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" SessionCreator.SaveSession - End ", TalronoEnum.LogType.Enhanced.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Hands the presentation to a fresh DataSavingManger for reading; the Finally block releases
    ''' that manager whether or not FetchData throws.
    ''' </summary>
    Private Sub FetchDataFromPresentation(ByRef Pres As Microsoft.Office.Interop.PowerPoint.Presentation)
        Dim MyDataSaving As New DataSavingManger
        Try
            Log.WriteMessage(" SessionCreator.FetchDataFromPresentation - Start ", TalronoEnum.LogType.Enhanced.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            MyDataSaving.FetchData(Pres)
        Catch ex As Exception
            Log.WriteMessage(" SessionCreator.FetchDataFromPresentation - Exception2: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Finally
            ReleaseObject(MyDataSaving)
            Log.WriteMessage(" SessionCreator.FetchDataFromPresentation - End ", TalronoEnum.LogType.Enhanced.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
    End Sub


    ''' <summary>
    ''' this method checks the arguments
    ''' </summary>
    ''' <param name="Pres"></param>
    ''' <remarks></remarks>
    Public Sub OpenSession(ByRef Pres As Microsoft.Office.Interop.PowerPoint.Presentation)
        Log.WriteMessage(" SessionCreator.OpenSession - Start ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Try
            ' If reading the PresentationID property or the application object fails, the Catch
            ' below logs it and neither fetching nor pruning happens.
            _presentationIDString = Pres.CustomDocumentProperties("PresentationID").value
            _powerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject
            ' An empty presentation loads nothing, yet the old-version pruning below still runs
            ' for it.
            If Pres.Slides.Count > 0 Then
                FetchDataFromPresentation(Pres)
            End If
            ' Pruning comes after the fetch, and clearing the flag here means a later open skips
            ' it unless something sets the flag again.
            If CommonVariableDeclaration.IsOldVerPresentation Then
                RemoveExtraSettingsFromSlideSettingsTable(_presentationIDString)
                CommonVariableDeclaration.IsOldVerPresentation = False
            End If
        Catch ex As Exception
            Log.WriteMessage(" SessionCreator.OpenSession - Exception2: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" SessionCreator.OpenSession - End ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub


	''' <summary>
	''' Walks every slide and, when its SlideID tag is present but not numeric, rewrites the tag
	''' with what GetValidSlideID returns for the old tag and the slide's own PowerPoint SlideID;
	''' for example tag 'abc' on slide 257 is passed as ('abc', '257'). Missing, empty and numeric
	''' tags are left alone. An exception stops the walk, leaving later slides unchecked.
	''' </summary>
	Private Sub UpdateInvaildSlideIDs(ByRef pres As Microsoft.Office.Interop.PowerPoint.Presentation)
		Dim temSlideID As String
		Try
			temSlideID = String.Empty
			For Each slide As Microsoft.Office.Interop.PowerPoint.Slide In pres.Slides
				temSlideID = slide.Tags("SlideID")
				If Not String.IsNullOrEmpty(temSlideID) Then
					If Not IsNumeric(temSlideID) Then
						slide.Tags.Add("SlideID", GetValidSlideID(temSlideID, CStr(slide.SlideID)))
					End If
				End If
			Next
		Catch ex As Exception
			Log.WriteMessage(" SessionCreator.UpdateInvaildSlideIDs - Exception2: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
		End Try
	End Sub
    ''' <summary>
    ''' Same flow as the overload taking a presentation, except that it reads the active
    ''' presentation, repairs slide ID tags before fetching, and leaves IsOldVerPresentation set
    ''' after pruning.
    ''' </summary>
    Public Sub OpenSession(ByVal PresentationID As String)
        Log.WriteMessage(" SessionCreator.OpenSession - Start ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Try
            _presentationIDString = PresentationID
            _powerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject
			' Tag repair runs before the fetch, so FetchData sees the rewritten SlideID tags.
			If _powerPointApplicationObject.ActivePresentation.Slides.Count > 0 Then
				UpdateInvaildSlideIDs(_powerPointApplicationObject.ActivePresentation)
				FetchDataFromPresentation(_powerPointApplicationObject.ActivePresentation)
			End If
            If CommonVariableDeclaration.IsOldVerPresentation Then
                RemoveExtraSettingsFromSlideSettingsTable(PresentationID)
            End If
        Catch ex As Exception
            Log.WriteMessage(" SessionCreator.OpenSession - Exception2: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" SessionCreator.OpenSession - End ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' This function removes all those extra settings for the slide from SlideSettingsTable(that exists in global dataset), which are same as PresentationSettingsTable. 
    ''' i.e for setting values which does not deviate from the default value
    ''' </summary>
    ''' <param name="PresentationID"></param>
    ''' <remarks></remarks>
    Private Sub RemoveExtraSettingsFromSlideSettingsTable(ByVal PresentationID As String)
        Dim temSlideSettingDataTableName As String
        Dim temPresentationSettingDataTableName As String
        Dim filterString As String
        Dim isChartColorUserDefined As Boolean
        Dim isGridColorDifferent As Boolean
        Dim temSlideSettingTable As DataTable
        Dim temPresentationSettingTable As DataTable
        Try
            Log.WriteMessage(" SessionCreator.RemoveExtraSettingsFromSlideSettingsTable - Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            ' Table names are the ID plus a suffix, e.g. ID 'P1' gives
            ' 'P1_SlideSettingsDataTable'; if the slide table is absent, the row count below fails
            ' and the Catch logs it with nothing removed.
            temSlideSettingDataTableName = PresentationID & "_SlideSettingsDataTable"
            temPresentationSettingDataTableName = PresentationID & "_PresentationSettingsDataTable"
            filterString = String.Empty
            isChartColorUserDefined = False
            isGridColorDifferent = False
            temSlideSettingTable = GlobalDataSet.Tables(temSlideSettingDataTableName)
            temPresentationSettingTable = GlobalDataSet.Tables(temPresentationSettingDataTableName)

            'This list is consists of set of unused setting name to be checked in global dataset so that either they can be removed or not.
            Dim unUsedSettingNames = New List(Of String)()
            ' Builds the names chartColor1 through chartColor10; a row whose value is one of these
            ' takes the second branch below even when chart colours are user defined.
            For i As Integer = 1 To 10
                Dim unusedSettingName = "chartColor" + i.ToString()
                unUsedSettingNames.Add(unusedSettingName)
            Next

            Dim rowsCount As Integer = temSlideSettingTable.Rows.Count
            ' Iterates from the last row down so RemoveAt(i) only shifts rows already visited; a
            ' forward loop would skip the row after each removal.
            For i As Integer = rowsCount - 1 To 0 Step -1
                isChartColorUserDefined = False
                isGridColorDifferent = False
                ' The four AutoInsert settings are dropped for every slide regardless of their
                ' values, and AcceptChanges commits each removal at once.
                If temSlideSettingTable.Rows(i)!SettingName.ToString() = "answerNowAutoInsert" OrElse temSlideSettingTable.Rows(i)!SettingName.ToString() = "countdownAutoInsert" OrElse temSlideSettingTable.Rows(i)!SettingName.ToString() = "gridAutoInsert" OrElse temSlideSettingTable.Rows(i)!SettingName.ToString() = "responseCounterAutoInsert" Then
                    temSlideSettingTable.Rows.RemoveAt(i)
                    temSlideSettingTable.AcceptChanges()
                Else
                    ' Looks up this row's slide-level chartColors entry; isChartColorUserDefined
                    ' is set only when its value is 'User Defined'.
                    filterString = "slideID='" + temSlideSettingTable.Rows(i)!slideID.ToString() + "' and SettingName='chartColors'"
                    If temSlideSettingTable.Select(filterString).Length > 0 Then
                        If (temSlideSettingTable.Select(filterString))(0)!SettingValue = "User Defined" Then 'this setting value would be deviating fromu value mentioned into the presentation setting table, so need to check for other values if to be deleteed from slide setting table.
                            isChartColorUserDefined = True
                        End If
                    End If
                    ' Compares the slide's GridFillColor entry with the first
                    ' presentation-settings row; an empty presentation table throws here and the
                    ' Catch ends the whole pass with earlier rows already removed.
                    filterString = "slideID='" + temSlideSettingTable.Rows(i)!slideID.ToString() + "' and SettingName='GridFillColor'"
                    If temSlideSettingTable.Select(filterString).Length > 0 Then
                        If (temSlideSettingTable.Select(filterString))(0)!SettingValue <> temPresentationSettingTable.Rows(0)!GridFillColor.ToString() Then
                            isGridColorDifferent = True
                        End If
                    End If
                    ' Both branches apply the same rule: a row whose value equals the presentation
                    ' row's column named by its SettingName is removed, except that
                    ' isGridColorKnownColor is kept while the slide's grid fill differs. Example:
                    ' slide 5 has ChartType 'Bar' and the presentation has 'Bar', so the row goes;
                    ' if slide 5's GridFillColor is 'Red' against 'White', its
                    ' isGridColorKnownColor row stays even when equal.
                    If isChartColorUserDefined And Not unUsedSettingNames.Contains(temSlideSettingTable.Rows(i)!SettingValue.ToString()) Then
                        If isGridColorDifferent Then   'this setting is redundant same in precnet setng table, but needed to retain as it is varing the behaviour of slde setting (dependent on chartColors).
                            If temSlideSettingTable.Rows(i)!SettingName.ToString() <> "isGridColorKnownColor" Then   'this setting doesn't need ot be removed from slide setting table as it is affecting the behaviour
                                ' Indexing the presentation row by SettingName needs a column of
                                ' that name; a missing column throws, and the Catch abandons the
                                ' remaining rows.
                                If temSlideSettingTable.Rows(i)!SettingValue.ToString() = temPresentationSettingTable.Rows(0)(temSlideSettingTable.Rows(i)!SettingName.ToString()).ToString() Then
                                    temSlideSettingTable.Rows.RemoveAt(i)
                                    temSlideSettingTable.AcceptChanges()
                                End If
                            End If
                        Else
                            If temSlideSettingTable.Rows(i)!SettingValue.ToString() = temPresentationSettingTable.Rows(0)(temSlideSettingTable.Rows(i)!SettingName.ToString()).ToString() Then
                                temSlideSettingTable.Rows.RemoveAt(i)
                                temSlideSettingTable.AcceptChanges()
                            End If
                        End If
                    Else
                        If isGridColorDifferent Then
                            If temSlideSettingTable.Rows(i)!SettingName.ToString() <> "isGridColorKnownColor" Then
                                If temSlideSettingTable.Rows(i)!SettingValue.ToString() = temPresentationSettingTable.Rows(0)(temSlideSettingTable.Rows(i)!SettingName.ToString()).ToString() Then
                                    temSlideSettingTable.Rows.RemoveAt(i)
                                    temSlideSettingTable.AcceptChanges()
                                End If
                            End If
                        Else
                            If temSlideSettingTable.Rows(i)!SettingValue.ToString() = temPresentationSettingTable.Rows(0)(temSlideSettingTable.Rows(i)!SettingName.ToString()).ToString() Then
                                temSlideSettingTable.Rows.RemoveAt(i)
                                temSlideSettingTable.AcceptChanges()
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            Log.WriteMessage(" SessionCreator.RemoveExtraSettingsFromSlideSettingsTable - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" SessionCreator.RemoveExtraSettingsFromSlideSettingsTable - End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

End Class
