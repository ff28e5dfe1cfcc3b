' Draws poll results for a PowerPoint slide from keypad response counts held in module-level
' state. DrawBars rescales the named Bar and BarText shapes of hbars and vbars slides, applies the
' ShowResults setting and then carries out any navigation request waiting in ShowSlide.
' UpdateGraphOnSettingsChange refills a native chart through its embedded Excel worksheet, and
' ChangeHorizontalChartToVertical stores vertical chart settings and calls ChangeChartType. Both
' drawing methods clear ResponseForGraphIntegerArray, call FindNumberOFResponsesFromKeypads, and
' only then copy the keypad arrays into it, so that order must be kept. Settings are read from
' GlobalDataSet tables whose names are built from the PresentationID custom document property.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.PowerPoint

Partial Friend Module ChartHelper

#Region "Draw chart  Methods "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' When no.of responses are greater than 0 then automatic  resizing(scaling) of 
    ''' Bars in case of Horizontal and Vertical bars should happen.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Function DrawBars(ByVal SlideID As Integer) As Boolean
        ' Returns True only when every step inside the Try block completes; an exception there is
        ' logged, clears IsDrawGraphcalledBoolean and yields False. The slide lookup and
        ' table-name lines before the Try are not covered, so a bad SlideID or a missing
        ' PresentationID property throws to the caller instead.
        Dim Sentencecount As Integer
        Dim chartSlideShape As PowerPoint.Shape = Nothing
        Dim ScaleDecimalPlace As String = String.Empty
        Dim PollingSlideName As String = String.Empty
        ' Holds up to ten option texts, indexes 0 to 9, filled from the answer text box below.
        Dim answers(9) As String
        Dim curPowerPointSlide As PowerPoint.Slide
        Dim curPresentationSettingsTableName As String
        Dim curSlideSettingsTableName As String

#Region "-- Variable Declarations --"

        Dim curPresentationID As String

        Dim deviceInfoTable As String

        ' Both are read from each bar's size just before it is rescaled, so the new size is a
        ' fraction of whatever size the shape had when this call reached it.
        Dim bar_length As Integer = 0
        Dim bar_Height As Integer = 0

        ' Set True at the start and turned False only in the Catch block, so callers see False
        ' only after a failed draw.
        IsDrawGraphcalledBoolean = True

#End Region

        Dim PowerPointApplicationObject As PowerPoint.Application = Nothing
        Dim PublicFunctionsObject As PublicFunctions = Nothing
        Dim IsDrawGraphCalled As Boolean = False

        PowerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
        PublicFunctionsObject = Common_Functions.GetPublicFunctionObject()
        curPowerPointSlide = PowerPointApplicationObject.ActivePresentation.Slides.FindBySlideID(SlideID)

        ' Both table names append fixed suffixes to the PresentationID custom property; the tables
        ' must exist in GlobalDataSet for the ShowResults lookup further down.
        curSlideSettingsTableName = PowerPointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_SlideSettingsDataTable"
        curPresentationSettingsTableName = PowerPointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable"

        deviceInfoTable = String.Format("slideID='{0}'", curPowerPointSlide.Tags.Item("SlideID"))
        curPresentationID = PublicFunctionsObject.CheckForMultipleResponseDevices(curPowerPointSlide.Tags.Item("SlideID"))

        Try
            Log.WriteMessage(" ChartHelper.DrawBars - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Clearing first means any slot the copy below does not reach reads as zero rather
            ' than a count left from an earlier slide.
            Array.Clear(ResponseForGraphIntegerArray, 0, ResponseForGraphIntegerArray.Length)
            'Get Response for Graph for this slide
            ResponseCountInteger = PublicFunctionsObject.FindNumberOFResponsesFromKeypads(curPowerPointSlide.Tags("SlideID"), curPresentationID)

            ' Copies exactly 11 entries, so both arrays must hold at least 11 elements or
            ' Array.Copy throws and the draw returns False; option j later reads entry j + 1,
            ' leaving entry 0 unused here.
            Array.Copy(ArrayOfResponsesFromKeyPads, ResponseForGraphIntegerArray, 11)


            'This function checks for Show in chart Setting  

            CheckForChartSetting(curPowerPointSlide.Tags("SlideID"))


            ' Number view uses raw counts with no suffix and leaves ScaleDecimalPlace empty. Any
            ' other view shows percentages with a "%" suffix and 0, 1 or 2 decimals taken from
            ' DefaultPercentageDecimalPlaces; a setting outside 0 to 2 also leaves
            ' ScaleDecimalPlace empty.
            If DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase) Then
                PollingSlideName = ""
            Else
                Select Case DefaultPercentageDecimalPlaces
                    Case 0
                        ScaleDecimalPlace = "0"
                    Case 1
                        ScaleDecimalPlace = "0.0"
                    Case 2
                        ScaleDecimalPlace = "0.00"
                    Case Else
                End Select
                PollingSlideName = "%"

            End If

            ' The timer is stopped and disabled only when it exists and is running; a Nothing or
            ' already stopped timer is left alone.
            If Not KeyboardHookTimertoDrawGraphResults Is Nothing Then
                If KeyboardHookTimertoDrawGraphResults.Enabled Then
                    KeyboardHookTimertoDrawGraphResults.Stop()
                    KeyboardHookTimertoDrawGraphResults.Enabled = False
                End If
            End If


            ' The paragraph count of the "Q&A_answers" text box decides how many bars are resized,
            ' capped at Constants.MAX_OPTION_COUNT. If no shape has that name, Sentencecount stays
            ' 0 and neither bar loop runs.
            For Each chartSlideShape In curPowerPointSlide.Shapes
                If chartSlideShape.Name.Equals("Q&A_answers") Then
                    Sentencecount = chartSlideShape.TextFrame.TextRange.Paragraphs(-1, -1).Count
                    If Sentencecount > Constants.MAX_OPTION_COUNT Then
                        Sentencecount = Constants.MAX_OPTION_COUNT
                    End If
                    For counter As Integer = 0 To Sentencecount - 1
                        ' PowerPoint paragraph indexes start at 1, so counter + 1 reads the
                        ' paragraph for option counter; the trailing carriage return is removed
                        ' before trimming.
                        answers(counter) = chartSlideShape.TextFrame.TextRange.Paragraphs(counter + 1, -1).Text.Replace(vbCr, "")
                        answers(counter) = Common_Functions.TrimText(answers(counter))
                    Next
                End If

            Next

            'only for horizontal and vertical bar charts sizes of the bars change according to the 
            'current number of votes
            If curPowerPointSlide.Tags("ChartType").Equals("hbars", StringComparison.CurrentCultureIgnoreCase) Then

                'Draw Barsbars according to Number of Option responses
                Dim answercintiCount As Integer = 1
                Dim j As Integer
                Dim CurShapeName As String = String.Empty
                Dim vote_percentage As Double = 0
                answercintiCount = 1

                ' Bars and labels are found by name, Bar0 to Bar(N-1) and BarText0 to
                ' BarText(N-1); a missing name makes Shapes throw, which ends the draw with False.
                For j = 0 To Sentencecount - 1 Step 1

                    CurShapeName = "Bar" + j.ToString
                    chartSlideShape = curPowerPointSlide.Shapes(CurShapeName)
                    ' When ResponseCountInteger is 0, vote_percentage is never assigned and stays
                    ' 0, so every bar collapses to zero width and each label shows 0. With 3 votes
                    ' for an option out of 12 responses the value is 3 / 12 * 100 = 25.
                    If ResponseCountInteger > 0 Then
                        If PollingSlideName = "" Then
                            ' In Number view the raw count is used directly as the value, so 25
                            ' votes sizes the bar the same as 25 percent.
                            vote_percentage = ResponseForGraphIntegerArray(answercintiCount)
                        Else
                            vote_percentage = ResponseForGraphIntegerArray(answercintiCount) / ResponseCountInteger * 100
                        End If
                    End If

                    CurShapeName = "Bar" + j.ToString
                    chartSlideShape = curPowerPointSlide.Shapes(CurShapeName)
                    If CurShapeName IsNot Nothing Then
                        bar_length = chartSlideShape.Width
                    End If

                    ' The width becomes a fraction of the width read just above: a 200-point bar
                    ' at 25 percent ends up 50 points wide.
                    chartSlideShape.Width = bar_length * (vote_percentage / 100)
                    ' The matching label is then moved to start at the bar's new right edge, so it
                    ' follows the bar as it shrinks or grows.
                    CurShapeName = "BarText" + j.ToString

                    'Resizing the position of the Text box
                    curPowerPointSlide.Shapes(CurShapeName).Left = chartSlideShape.Left + chartSlideShape.Width
                    ' With ScaleDecimalPlace "0.0" and the "%" suffix, a value of 25 is written as
                    ' "25.0%".
                    curPowerPointSlide.Shapes(CurShapeName).TextFrame.TextRange.Text = Format(vote_percentage, ScaleDecimalPlace) + PollingSlideName
                    answercintiCount += 1
                Next
                ' DoEvents lets pending window messages be processed so PowerPoint can handle the
                ' shape changes before the method continues.
                System.Windows.Forms.Application.DoEvents()
                System.Windows.Forms.Application.DoEvents()
                IsDrawGraphcalledBoolean = True

            ElseIf curPowerPointSlide.Tags("ChartType").Equals("vbars", StringComparison.CurrentCultureIgnoreCase) Then

                'Draw Barsbars according to Number of Option responses
                Dim answercintiCount As Integer = 1
                Dim j As Integer
                Dim CurShapeName As String = String.Empty
                Dim vote_percentage As Double = 0


                answercintiCount = 1
                vote_percentage = 0
                answercintiCount = 1

                ' Values are derived exactly as in the horizontal branch, including staying 0 when
                ' there are no responses.
                For j = 0 To Sentencecount - 1 Step 1
                    If ResponseCountInteger > 0 Then
                        If PollingSlideName = "" Then
                            vote_percentage = ResponseForGraphIntegerArray(answercintiCount)
                        Else
                            vote_percentage = ResponseForGraphIntegerArray(answercintiCount) / ResponseCountInteger * 100
                        End If
                    End If

                    CurShapeName = "Bar" + j.ToString
                    chartSlideShape = curPowerPointSlide.Shapes(CurShapeName)
                    ' The bottom edge is captured before resizing so the bar shrinks toward a
                    ' fixed baseline: Top 100 and Height 200 give a bottom of 300; at 50 percent
                    ' the height becomes 100 and Top becomes 200, keeping the bottom at 300.
                    Dim temp_top As Integer = chartSlideShape.Top + chartSlideShape.Height

                    If CurShapeName IsNot Nothing Then
                        bar_Height = chartSlideShape.Height
                    End If
                    chartSlideShape.Height = bar_Height * (vote_percentage / 100)
                    chartSlideShape.Top = temp_top - chartSlideShape.Height

                    CurShapeName = "BarText" + j.ToString
                    ' Vertical labels only get new text; unlike the horizontal branch their
                    ' position is not changed.
                    curPowerPointSlide.Shapes(CurShapeName).TextFrame.TextRange.Text = Format(vote_percentage, ScaleDecimalPlace) + PollingSlideName
                    answercintiCount += 1


                Next j


                System.Windows.Forms.Application.DoEvents()
                System.Windows.Forms.Application.DoEvents()
                IsDrawGraphcalledBoolean = True

            End If
            System.Windows.Forms.Application.DoEvents()

            Dim ShowResults As String = String.Empty

            'Getting ShowResults value
            If GlobalDataSet.Tables(curSlideSettingsTableName).Select("slideID='" + curPowerPointSlide.Tags.Item("SlideID").ToString + "' and SettingName='ShowResults'").Length > 0 Then
                ShowResults = GlobalDataSet.Tables(curSlideSettingsTableName).Select("slideID='" + curPowerPointSlide.Tags.Item("SlideID").ToString + "' and SettingName='ShowResults'")(0)("SettingValue").ToString()

            Else
                ShowResults = GlobalDataSet.Tables(curPresentationSettingsTableName).Rows(0)("ShowResults")
            End If

            ' An empty value or "No" leaves bar visibility as it is; any other value calls
            ' HideOrShowBars, passing False when ShowResponseGraphforDelayOption is set and True
            ' otherwise.
            If Not String.IsNullOrEmpty(ShowResults) Then
                If Not ShowResults.Equals("No", StringComparison.CurrentCultureIgnoreCase) Then
                    'Showing the graph according the Show Result settings
                    If ShowResponseGraphforDelayOption Then
                        Common_Functions.HideOrShowBars(curPowerPointSlide, False)
                    Else
                        Common_Functions.HideOrShowBars(curPowerPointSlide, True)
                    End If
                End If
            End If

            ' A 1 by 1 shape is added far off the slide at -500, -500 and deleted at once, so the
            ' slide's shape collection changes after the bar updates without anything staying
            ' visible.
            curPowerPointSlide.Shapes.AddShape(Microsoft.Office.Core.MsoAutoShapeType.msoShapeNoSymbol, -500, -500, 1, 1).Delete()
            ' ShowSlide holds a navigation request that is carried out only after drawing
            ' finishes; each branch clears it before moving so the request runs once. "Previous",
            ' "Next" and "Last Viewed" also reset their matching InGoTo flag.
            If ShowSlide.Equals("Previous", StringComparison.CurrentCultureIgnoreCase) Then
                ShowSlide = ""
                PowerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject
                PowerPointApplicationObject.ActivePresentation.SlideShowWindow.View.Previous()
                InGoToPrevSlide = False
            ElseIf ShowSlide.Equals("Next", StringComparison.CurrentCultureIgnoreCase) Then
                ShowSlide = ""
                PowerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject
                PowerPointApplicationObject.ActivePresentation.SlideShowWindow.View.Next()
                InGoToNextSlide = False
            ElseIf ShowSlide.Equals("Last Viewed", StringComparison.CurrentCultureIgnoreCase) Then
                ShowSlide = ""
                PowerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject
                PowerPointApplicationObject.ActivePresentation.SlideShowWindow.View.GotoSlide(PowerPointApplicationObject.ActivePresentation.SlideShowWindow.View.LastSlideViewed.SlideIndex, MsoTriState.msoTrue)
                InGoToLastViewedSlide = False
            ElseIf ShowSlide.Equals("First", StringComparison.CurrentCultureIgnoreCase) Then
                ShowSlide = ""
                PowerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject
                PowerPointApplicationObject.ActivePresentation.SlideShowWindow.View.GotoSlide(1, MsoTriState.msoTrue)
            ElseIf ShowSlide.Equals("Last", StringComparison.CurrentCultureIgnoreCase) Then
                ShowSlide = ""
                PowerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject
                PowerPointApplicationObject.ActivePresentation.SlideShowWindow.View.GotoSlide(PowerPointApplicationObject.ActivePresentation.Slides.Count, MsoTriState.msoTrue)
            ElseIf Not String.IsNullOrEmpty(ShowSlide) Then
                ' Any other non-empty value is taken as a slide number; it is cleared before
                ' Integer.Parse, so a non-numeric value throws, is logged, and is not tried again
                ' on the next draw.
                Dim targetSlideNumber As String = ShowSlide
                ShowSlide = ""
                PowerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject
                PowerPointApplicationObject.ActivePresentation.SlideShowWindow.View.GotoSlide(Integer.Parse(targetSlideNumber), MsoTriState.msoTrue)
                InGoToSlide = False
            ElseIf _IsEscapePressed Then
                PowerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject
                PowerPointApplicationObject.ActivePresentation.SlideShowWindow.View.Exit()
            End If
            IsDrawGraphCalled = True
        Catch ex As Exception
            Log.WriteMessage(" ChartHelper.DrawBars  - Exception1: " + ex.Message + "       Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            IsDrawGraphcalledBoolean = False
            IsDrawGraphCalled = False
        Finally

            ' The references are released whether or not the draw succeeded; chartsManagerObject
            ' is module-level and is released here even though this method never assigns it.
            Common_Functions.ReleaseObject(chartsManagerObject)
            Common_Functions.ReleaseObject(curPowerPointSlide)
            Common_Functions.ReleaseObject(chartSlideShape)

        End Try

        Log.WriteMessage(" ChartHelper.DrawBars - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Return (IsDrawGraphCalled)
    End Function

    ''' <summary>
    ''' This function was called when we change the horizontal chart into vertical chart.
    ''' Change the Chart type setting into verical and set the x axis type (setting name is chartXAxisLabelType) into answer bullets.
    ''' </summary>
    ''' <remarks>change the horizontal chart into vertical chart.</remarks>
    Public Sub ChangeHorizontalChartToVertical(ByVal curPresentationID As String, ByRef PowerPointSlideObject As PowerPoint.Slide, ByRef curPresentationSettingsTableName As String, ByRef curSlideSettingsTableName As String)

        ' Stores chartType as Vertical for the slide in the slide settings table, then calls
        ' ChangeChartType with the passed slide's SlideID and sets isChartChangeToVertical. Any
        ' exception is logged and swallowed, so the flag is set only when ChangeChartType returned
        ' without throwing.
        Try
            Log.WriteMessage(" ChartHelper.ChangeHorizontalChartToVertical - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Dim curPresentationSettingsTable As DataTable = Nothing
            Dim curSlideSettingsTable As DataTable = Nothing


            Common_Functions.FetchDataTableFromGlobalDataSet(curPresentationSettingsTable, GlobalDataSet.Tables(curPresentationSettingsTableName))
            Common_Functions.FetchDataTableFromGlobalDataSet(curSlideSettingsTable, GlobalDataSet.Tables(curSlideSettingsTableName))

            If (curSlideSettingsTable IsNot Nothing) Then
                Dim drCurSlideSettingsRow As DataRow = Nothing
                ' The filter is keyed on the SlideID tag of the module-level
                ' PowerPointCurrentSlideObject, not on the PowerPointSlideObject argument.
                Dim curSlideSelectQuery As String = String.Format("slideID='{0}'", PowerPointCurrentSlideObject.Tags.Item("SlideID")) + " and SettingName='chartType'"
                If (curSlideSettingsTable.Select(curSlideSelectQuery).Length > 0) Then
                    'Get the first row returned by Table.Select function
                    drCurSlideSettingsRow = curSlideSettingsTable.Select(curSlideSelectQuery)(0)
                    ' An existing chartType row is updated in place; AcceptChanges commits the
                    ' edit, so the table reports no pending change for it.
                    drCurSlideSettingsRow("SettingValue") = "Vertical"
                    curSlideSettingsTable.AcceptChanges()
                Else
                    'Insert a new row
                    drCurSlideSettingsRow = curSlideSettingsTable.NewRow()
                    drCurSlideSettingsRow("slideID") = PowerPointCurrentSlideObject.Tags.Item("SlideID").ToString()
                    drCurSlideSettingsRow("SettingName") = "chartType"
                    drCurSlideSettingsRow("SettingValue") = "Vertical"
                    curSlideSettingsTable.Rows.Add(drCurSlideSettingsRow)
                    curSlideSettingsTable.AcceptChanges()

                    ' chartXAxisLabelType is written only on this insert path, when no chartType
                    ' row existed; when an existing chartType row was updated above, the axis
                    ' label setting is left as it is.
                    curSlideSelectQuery = String.Format("slideID='{0}'", PowerPointCurrentSlideObject.Tags.Item("SlideID")) + " and SettingName='chartXAxisLabelType'"
                    If (curSlideSettingsTable.Select(curSlideSelectQuery).Length > 0) Then
                        'Get the first row returned by Table.Select function
                        drCurSlideSettingsRow = curSlideSettingsTable.Select(curSlideSelectQuery)(0)
                        drCurSlideSettingsRow("SettingValue") = "Answer Bullets"
                        curSlideSettingsTable.AcceptChanges()
                    Else
                        'Insert a new row
                        drCurSlideSettingsRow = curSlideSettingsTable.NewRow()
                        drCurSlideSettingsRow("slideID") = PowerPointCurrentSlideObject.Tags.Item("SlideID").ToString()
                        drCurSlideSettingsRow("SettingName") = "chartXAxisLabelType"
                        drCurSlideSettingsRow("SettingValue") = "Answer Bullets"
                        curSlideSettingsTable.Rows.Add(drCurSlideSettingsRow)
                        curSlideSettingsTable.AcceptChanges()
                    End If
                End If
            End If

            ' Runs even when the slide settings table is Nothing, so the chart is switched without
            ' a stored setting.
            ChangeChartType(PowerPointSlideObject.SlideID, "Vertical")

            isChartChangeToVertical = True

        Catch ex As Exception
            Log.WriteMessage(" ChartHelper.ChangeHorizontalChartToVertical  - Exception1: " + ex.Message + "       Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ChartHelper.ChangeHorizontalChartToVertical - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Returns True for every slide and sentence count; neither argument is read.
    ''' </summary>
    Public Function isFontAllowed(ByRef TempSlideObject As PowerPoint.Slide, ByVal SentenceCountInteger As Integer) As Boolean

        'Assigning the value true here so that the user defined font is used.
        Dim AllowFont As Boolean = True

        Return AllowFont

    End Function

    ''' <summary>
    ''' Rebuilds a slide's native chart from the current keypad counts. It empties the chart's
    ''' embedded worksheet, refills it through the Chart object chosen by the slide's ChartType tag,
    ''' sets data source, labels and axis scale, and refreshes. Lookups before the first Try throw
    ''' to the caller; a failure while getting or clearing the worksheet is logged and the method
    ''' returns without doing anything else.
    ''' </summary>
    Public Sub UpdateGraphOnSettingsChange(ByVal SlideID As Integer)

        Dim curAnswerCount As Integer
        Dim chartSlideShape As PowerPoint.Shape = Nothing
        Dim curBarWidth As Single
        Dim ScaleDecimalPlace As String
        Dim answers(9) As String
        Dim chartFromChartLibrary As PowerPoint.Chart
        Dim curPowerPointSlide As PowerPoint.Slide = Nothing
        Dim SlideName As String = String.Empty
        Dim curChart As Excel.Workbook = Nothing
        Dim curWorkSheet As Excel.Worksheet = Nothing
        Dim curAnswerTextBoxShapeName As String = String.Empty

        ' Passed to the data-setting call and then to SetTextBoxDataLabels, so the same array
        ' carries label text between those calls.
        Dim curAnswerTextArray(9) As String
        'Instance of Chart class
        Dim ActiveChart As EzvoteChart.Chart = Nothing

#Region "-- Variable Declarations --"

        IsDrawGraphcalledBoolean = True

#End Region

        Dim PowerPointApplicationObject As Microsoft.Office.Interop.PowerPoint.Application = Nothing
        PowerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()

        curPowerPointSlide = PowerPointApplicationObject.ActivePresentation.Slides.FindBySlideID(SlideID)
        SlideName = curPowerPointSlide.Tags("SlideName").ToString


        Try
            Log.WriteMessage(" ChartHelper.UpdateGraphOnSettingsChange - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            chartSlideShape = GetChartShapeObjectFromSlide(curPowerPointSlide)
            chartFromChartLibrary = chartSlideShape.Chart

            ' SetWorkSheetObject fills curChart and curWorkSheet by reference from the chart; both
            ' contents and formats are cleared so no values or formatting from the previous draw
            ' stay in the sheet.
            SetWorkSheetObject(chartFromChartLibrary, curChart, curWorkSheet, False)
            'Clear Chart Values from Excel sheet
            curWorkSheet.Cells.ClearContents()
            curWorkSheet.Cells.ClearFormats()

        Catch ex As Exception

            Log.WriteMessage(" ChartHelper.UpdateGraphOnSettingsChange  - Exception1: " + ex.Message + "       Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Exit Sub
        End Try


        Dim curPresentationID As String
        Dim curPresentationSettingsTableName As String
        Dim deviceInfotable As String
        Dim curVoteData As PublicFunctions

        curPresentationSettingsTableName = PowerPointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable"

        deviceInfotable = String.Format("slideID='{0}'", curPowerPointSlide.Tags("SlideID"))

        curVoteData = Common_Functions.GetPublicFunctionObject
        curPresentationID = curVoteData.CheckForMultipleResponseDevices(curPowerPointSlide.Tags("SlideID"))

        Try
            ' Same order as in DrawBars: clear the shared array, count responses, then copy the
            ' keypad arrays.
            Array.Clear(ResponseForGraphIntegerArray, 0, ResponseForGraphIntegerArray.Length)
            ResponseCountInteger = curVoteData.FindNumberOFResponsesFromKeypads(curPowerPointSlide.Tags("SlideID"), curPresentationID)

            Dim isElectionSlide As Boolean = ElectionSlideManager.IsElectionSlide(curPowerPointSlide)
            If (isElectionSlide) Then
                ' Election slides choose between weighted and unweighted counts from the
                ' LastWeightedToggledValue tag and rewrite the tag to match DefaultVotesView; a
                ' weighted slide in Percentage view, for example, gets "Percentage - weighted".
                If curPowerPointSlide.Tags("LastWeightedToggledValue").Contains("Weighted") Then
                    If DefaultVotesView.Equals("Percentage", StringComparison.CurrentCultureIgnoreCase) Then
                        curPowerPointSlide.Tags.Add("LastWeightedToggledValue", "Percentage - weighted")
                    Else
                        curPowerPointSlide.Tags.Add("LastWeightedToggledValue", "Absolute votes - weighted")
                    End If
                    ' ReDim resizes the shared array to the weighted array's length before copying
                    ' so the whole weighted array fits; the unweighted paths copy into the array
                    ' at its existing size.
                    ReDim ResponseForGraphIntegerArray(weightedArrayOfResponsesFromKeyPads.Length - 1)
                    Array.Copy(weightedArrayOfResponsesFromKeyPads, ResponseForGraphIntegerArray, weightedArrayOfResponsesFromKeyPads.Length)
                Else
                    If DefaultVotesView.Equals("Percentage", StringComparison.CurrentCultureIgnoreCase) Then
                        curPowerPointSlide.Tags.Add("LastWeightedToggledValue", "Percentage")
                    Else
                        curPowerPointSlide.Tags.Add("LastWeightedToggledValue", "Absolute votes")
                    End If
                    Array.Copy(ArrayOfResponsesFromKeyPads, ResponseForGraphIntegerArray, ArrayOfResponsesFromKeyPads.Length)
                End If
            Else
                Array.Copy(ArrayOfResponsesFromKeyPads, ResponseForGraphIntegerArray, ArrayOfResponsesFromKeyPads.Length)
            End If

            'This function checks for Show in chart Setting  
            CheckForChartSetting(curPowerPointSlide.Tags("SlideID"))
            ' Here ScaleDecimalPlace is "0" for Number view and "%" otherwise and is passed on to
            ' SetDataLabelDecimalPlace; the comparison ignores case, so "number" matches the
            ' "Number" used elsewhere.
            If DefaultVotesView.Equals("number", StringComparison.CurrentCultureIgnoreCase) Then
                ScaleDecimalPlace = "0"
            Else
                ScaleDecimalPlace = "%"
            End If

            'Getting Answer Count for current slide
            curAnswerTextBoxShapeName = GetAnswerTextShapeName(curPowerPointSlide)
            ' The answer box name comes from GetAnswerTextShapeName; its paragraph count, capped
            ' at MAX_OPTION_COUNT, becomes curAnswerCount, and each option text is trimmed and
            ' passed through GetFormattedAnswerTextString.
            For Each chartSlideShape In curPowerPointSlide.Shapes
                If chartSlideShape.Name.Equals(curAnswerTextBoxShapeName) Then
                    curAnswerCount = chartSlideShape.TextFrame.TextRange.Paragraphs(-1, -1).Count
                    If curAnswerCount > Constants.MAX_OPTION_COUNT Then
                        curAnswerCount = Constants.MAX_OPTION_COUNT
                    End If

                    For counter As Integer = 0 To curAnswerCount - 1
                        answers(counter) = chartSlideShape.TextFrame.TextRange.Paragraphs(counter + 1, -1).Text.Replace(vbCr, "")
                        answers(counter) = Common_Functions.GetFormattedAnswerTextString(Common_Functions.TrimText(answers(counter)))
                    Next
                End If

            Next

            SetHorizontalChart(curPowerPointSlide)
            curBarWidth = 1 / (curAnswerCount + 1)

            ' Data labels are switched off before the chart object sets its own labels below.
            chartFromChartLibrary.ApplyDataLabels(Microsoft.Office.Interop.PowerPoint.XlDataLabelsType.xlDataLabelsShowNone)

            ' ChartFactory returns the chart implementation for the slide's ChartType tag, and
            ' every data, label and property call below goes through it.
            ActiveChart = ChartFactory.GetChartObject(curPowerPointSlide.Tags.Item("ChartType"))

            ' With no responses the chart gets default values and the slide name; otherwise it
            ' gets the counts in ResponseForGraphIntegerArray and labels built with
            ' CurrentPollingSlideName.
            If (ResponseCountInteger = 0) Then
                ' Setting the Default Data Values For the Chart Before a Response is Received
                ActiveChart.SetChartDefaultDataValues(curWorkSheet, curPowerPointSlide.Tags.Item("SlideName").ToString, curAnswerCount, curAnswerTextArray, answers)
            Else
                ActiveChart.SetChartDataValues(curWorkSheet, curAnswerTextArray, ResponseForGraphIntegerArray, curAnswerCount, answers)
                ActiveChart.SetChartLablelsText(curWorkSheet, CurrentPollingSlideName, answers, curAnswerCount)
            End If


            'Setting Chart Source data 
            ActiveChart.SetChartSourceData(chartFromChartLibrary, curAnswerCount)
            ' The refresh follows setting the source data so the chart is drawn from the newly
            ' written worksheet values.
            chartFromChartLibrary.Refresh()

            ActiveChart.SetTextBoxDataLabels(curPowerPointSlide, curAnswerTextArray, curAnswerCount)

            'Setting decimal places for the Data Labels on Bars
            SetDataLabelDecimalPlace(chartFromChartLibrary, curAnswerCount, ScaleDecimalPlace, 1, Nothing)

            'Setting Properties for All Charts
            ActiveChart.SetChartGeneralProperties(chartFromChartLibrary, Nothing)
            ' Axis scaling has its own Try, so a failure here is logged while the final Refresh
            ' still runs. Percentage view fixes the value-axis maximum at 1; Number view takes the
            ' maximum from GetChartAxesMaximumScale for the slide.
            Try
                With chartFromChartLibrary.Axes(Microsoft.Office.Interop.PowerPoint.XlAxisType.xlValue, Microsoft.Office.Interop.PowerPoint.XlAxisGroup.xlPrimary)
                    .MaximumScaleIsAuto = False
                    If Not DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase) Then
                        .MaximumScale = 1
                    Else
                        .MaximumScale = EzvoteChart.Chart.GetChartAxesMaximumScale(curPowerPointSlide)
                    End If
                End With
            Catch ex As Exception
                Log.WriteMessage(" ChartHelper.SetChartAutoScaling - Exception2: " + ex.Message + "       Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            End Try

            chartFromChartLibrary.Refresh()


        Catch ex As Exception
            Log.WriteMessage(" ChartHelper.UpdateGraphOnSettingsChange  - Exception3: " + ex.Message + "       Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ' All cleanup runs in one inner Try, so the first failing release skips the rest and
            ' is only logged. The workbook is closed before its worksheet and workbook references
            ' are released.
            Try
                Common_Functions.ReleaseObject(ActiveChart)

                Common_Functions.ReleaseObject(chartsManagerObject)
                Common_Functions.ReleaseObject(curPowerPointSlide)
                Common_Functions.ReleaseObject(chartSlideShape)
                If Not curChart Is Nothing Then
                    curChart.Close()
                End If
                Common_Functions.ReleaseObject(curWorkSheet)
                Common_Functions.ReleaseObject(curChart)
                Common_Functions.ReleaseObject(chartFromChartLibrary)
            Catch ex As Exception
                Log.WriteMessage(" ChartHelper.UpdateGraphOnSettingsChange  - Finally - Exception: " + ex.Message + "       Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            End Try
        End Try
        Log.WriteMessage(" ChartHelper.UpdateGraphOnSettingsChange - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

    End Sub
#End Region

End Module
