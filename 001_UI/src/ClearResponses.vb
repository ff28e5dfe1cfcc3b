' Clears collected poll responses from the active PowerPoint presentation, either for the current
' slide or for all slides, and returns slide shapes, charts and tags to their unpolled state. DoIt
' drives a run: it asks for confirmation (and, for a whole-presentation clear, a save-as path),
' removes stored scores from shared lists, dictionaries and global DataSet tables, resets slides
' through ResetSlideObjects, repairs duplicated SlideID tags and then saves. Slide tags such as
' SlideName, IsPolled and SlideID decide what each helper does. Data tables are looked up by names
' prefixed with the presentation ID, and the global _isInClearResponse flag lets
' DeleteExtraShapesFromSlide remove surplus data labels.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports EvotePowerpointAddin.Common_Functions
Imports System.Linq
Imports System.Collections.Generic
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

''' <summary>
''' Instance fields carry state between the steps of one clear: the save path picked in the
''' confirmation dialog, the input device read from presentation settings, and a flag set once a
''' confirmed clear has reset its slides. Other state it works on is shared: GlobalDataSet,
''' slideResponsesDict, lstResponseSlide, lstTeamScores, PowerPointCurrentSlideObject and the
''' response grid and counter objects.
''' </summary>
Public Class ClearResponses
    ''' <summary>
    ''' Set only by ConfirmClearResponsesAndGetPath when the user accepts the save dialog in a
    ''' whole-presentation clear; when it is not blank, DoIt saves the cleared presentation to this
    ''' path as its last step.
    ''' </summary>
    Private sFilename As String = String.Empty
    ''' <summary>
    ''' Holds the inputSource value from the presentation settings table. ClearResponseGrid matches
    ''' it against three exact strings, so any other value, including the empty string
    ''' GetInputDeviceString returns on failure, leaves the response grid as it is.
    ''' </summary>
    Public InputDeviceStringLocal As String = String.Empty

    Private _powerpointApplicationObject As PowerPoint.Application

    ''' <summary>
    ''' This class only ever sets it to True, after the slide reset steps of a confirmed clear and
    ''' before duplicate slide IDs are corrected and the presentation is saved.
    ''' </summary>
    Public hasClearedSlide As Boolean = False
    ''' <summary>
    ''' Passing exactly "Slide" clears only the slide in the active window; any other value,
    ''' including the default, clears every slide and asks for a save-as path first. The
    ''' confirmation dialog compares the condition case-sensitively, so keep the casing when
    ''' calling.
    ''' </summary>
    Public Sub DoIt(Optional ByVal condition As String = "")

        Dim powerpointSlideObject As PowerPoint.Slide = Nothing

        ' Created before either Try so the Finally of the second Try can always end and release
        ' the wait message, whether or not it was shown.
        Dim waitingMessageObject As New Progress()

        Dim _powerpointApplicationObject As PowerPoint.Application
        ' Used after the data is gone to recompute the chart axis maximum on each affected slide.
        Dim chartUiObj = New UI.EzvoteChart.Chart()
        '' Get the application object 
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ^^^^^^^^^^^^^^^^^^^^  ClearResponses.DoIt - Start    ^^^^^^^^^^^^^^^^^^^^  ",
                                                        TalronoEnum.LogType.Information.ToString(),
                                                        TalronoEnum.Target.Text.ToString(),
                                                        eventLogging)
            ' The response grid and response counter objects fetched next are shared globals; the
            ' Finally of the second Try releases both once the clear is over.
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()

            ' Set the gloabl response grid object 
            ResponseGridObject = GetResponseGridObject()
            ResponseCounterObject = GetResponseCounterObject()

            ' DeleteExtraShapesFromSlide reads this global and only deletes surplus TB_Datalabel
            ' shapes while it is True, so it must be set before any slide is reset.
            _isInClearResponse = True

            '' Check if presentation exist or not 
            If (Not PowerPointWrapper.IsPresentationExist()) Then
                ' With no presentation open there is nothing to clear, so the method returns
                ' before the confirmation dialog is shown.
                Exit Sub
            End If
        Catch exc As Exception
            ' A failure while fetching the application or the shared objects is only logged;
            ' execution still goes on to the confirmation step.
            CommonVariableDeclaration.Log.WriteMessage(" ClearResponses.DoIt - Exception1: " + exc.Message +
                                                 "      Details: " + exc.StackTrace,
                                                  TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try


        Try
            ' Nothing is cleared unless the user answers Yes and, for a whole-presentation clear,
            ' also accepts the save dialog; otherwise control drops straight to the Finally below.
            If (ConfirmClearResponsesAndGetPath(condition)) Then

                ' Show Waiting message
                If _waitingMsgBoxShow = False Then
                    _waitingMsgBoxShow = True
                    waitingMessageObject.ShowWaitMessage()
                End If

                '' Load the input device string the connect file 
                InputDeviceStringLocal = GetInputDeviceString()

                'Ticket #7739 Weighted and unweighted scores do not reset.
                If (PowerPointCurrentSlideObject.Tags("LastWeightedToggledValue") <> String.Empty) Then
                    Try
                        PowerPointCurrentSlideObject.Tags.Delete("LastWeightedToggledValue")
                        PowerPointCurrentSlideObject.Tags.Delete("ToggleToWeightedGraph")
                    Catch ex As Exception
                        CommonVariableDeclaration.Log.WriteMessage(" ClearResponses.DoIt - Exception2: " + ex.Message +
                                             "      Details: " + ex.StackTrace,
                                              TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                    End Try
                End If
                
                ' Single-slide clear: scores are removed from the shared stores first, then the
                ' slide's shapes are reset, then its texting data is cleared, and finally the rank
                ' arrays and chart axes are rebuilt.
                If (condition.Equals("Slide", StringComparison.OrdinalIgnoreCase)) Then
                    Try
                        ' Refreshes the global current slide from the active window's view. If the
                        ' window has no slide view the exception is logged and the slide stored
                        ' earlier in PowerPointCurrentSlideObject is cleared instead.
                        PowerPointCurrentSlideObject = CType(_powerpointApplicationObject.ActiveWindow.View.Slide, Microsoft.Office.Interop.PowerPoint.Slide)
                    Catch exception As Exception
                        CommonVariableDeclaration.Log.WriteMessage(" ClearResponses.DoIt - Exception3: " + exception.Message +
                                                                   "      Details: " + exception.StackTrace,
                                                                    TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                    End Try

                    ' Scores are removed before ResetSlideObjects runs, so the statistics
                    ' recomputed during the reset see the slide without its old responses.
                    ClearSlideScores(PowerPointCurrentSlideObject)
                    ResetSlideObjects(PowerPointCurrentSlideObject)
                    ClearTextingSlideData(False)

                    ' Each slot is replaced with a fresh Rank whose responseAnswer is its 1-based
                    ' position; for an array of length 5 the slots end up with answers 1, 2, 3, 4
                    ' and 5 and no stored weights.
                    For i As Integer = 0 To CommonVariableDeclaration.lstRankWeight.Length - 1
                        CommonVariableDeclaration.lstRankWeight(i) = New Rank()
                        CommonVariableDeclaration.lstRankWeight(i).responseAnswer = i + 1
                    Next

                    ' Same rebuild for the rating-slide array, which has its own length; a
                    ' zero-length array leaves the loop body unrun.
                    For i As Integer = 0 To CommonVariableDeclaration.lstRankWeightForRatingSlide.Length - 1
                        CommonVariableDeclaration.lstRankWeightForRatingSlide(i) = New Rank()
                        CommonVariableDeclaration.lstRankWeightForRatingSlide(i).responseAnswer = i + 1
                    Next

                    ' Runs after the reset so the axis maximum is derived from the emptied chart
                    ' data.
                    chartUiObj.SetChartAxesMaxScaleValue(PowerPointCurrentSlideObject)

                Else
                    ''Clear Score Directory
                    ClearScores()

                    'Clear Testing slide dictionary data
                    ClearTextingSlideData(True)

                    'Clear all stuff for all slides present in the PPT
                    For Each powerpointSlideObject In _powerpointApplicationObject.ActivePresentation.Slides
                        'Clear all shapes on a slide
                        ResetSlideObjects(powerpointSlideObject)
                        ' ResetSlideObjects has already run for this slide; texting slides are
                        ' also marked as not polled here, since ClearTextingSlideData(True) clears
                        ' their stored answers and shapes but does not change their IsPolled tag.
                        If powerpointSlideObject.Tags.Item("SlideName").Equals("TextingSlide") Then
                            powerpointSlideObject.Tags.Add("IsPolled", "No")
                        End If
                        'set max scale value on slide of non eligiblal chart
                        chartUiObj.SetChartAxesMaxScaleValue(powerpointSlideObject)

                    Next

                End If
                ' Set before the duplicate-ID correction and the save, so it is True even if one
                ' of those later steps fails and is caught below.
                hasClearedSlide = True
                'First need to correct the unique ID problem discovered in Powerpoint.
                FindDuplicateSlideIDsAndCorrect()

                ' If save as path has been provided then save the presentation as same
                If Not String.IsNullOrWhiteSpace(sFilename) Then
                    ' sFilename is assigned only in the whole-presentation path of the
                    ' confirmation dialog, so this saves the cleared presentation under the path
                    ' the user chose there.
                    _powerpointApplicationObject.ActivePresentation.SaveAs(sFilename)
                End If
            End If
        Catch ex As Exception
            ' Any failure during the clear ends the wait message at once so the user is not left
            ' with it open while the error is logged.
            waitingMessageObject.EndWaitMessage()
            CommonVariableDeclaration.Log.WriteMessage("ClearResponses.DoIt - Exception4:" + ex.Message +
                    "      Details: " + ex.StackTrace,
                  TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

        Finally
            ' Runs on every path that got past the first Try: the wait message is closed, the
            ' shared grid and counter objects are released, and the flag is reset so a later clear
            ' can show its own wait message.
            waitingMessageObject.EndWaitMessage()
            ReleaseObject(waitingMessageObject)
            ReleaseObject(ResponseGridObject)
            ReleaseObject(ResponseCounterObject)
            _waitingMsgBoxShow = False

            CommonVariableDeclaration.Log.WriteMessage(" ^^^^^^^^^^^^^^^^^^^^ClearResponses.DoIt - End    ^^^^^^^^^^^^^^^^^^^^  ",
                        TalronoEnum.LogType.Information.ToString(),
                        TalronoEnum.Target.Text.ToString(),
                        eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Removes duplicate clock, label and counter shapes from the slide, then puts the stored start
    ''' value back into the CountDownClock group and shows it. When the CountDownValue tag is empty
    ''' the clock text and visibility are left unchanged.
    ''' </summary>
    Public Sub ClearCountDownClock(ByRef SlideObject As PowerPoint.Slide)
        'Delete Extra count down clock shapes.
        Dim CountDownObject As PowerPoint.Shape = Nothing
        Dim timerValue As String
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ClearResponses.ClearCountDownClock -  Start ",
                                                        TalronoEnum.LogType.Information.ToString(),
                                                        TalronoEnum.Target.Text.ToString(),
                                                        eventLogging)

            ''Delete the extra count down indicator
            DeleteExtraShapesFromSlide(SlideObject)

            ''If the count down object is not null and if its visible then hide it and reset the text 
            CountDownObject = SlideObject.Shapes.Item("CountDownClock")
            ' A slide without a CountDownClock shape makes Shapes.Item throw a COMException, which
            ' the first Catch logs as a missing clock at the Enhanced level rather than as an
            ' error.
            If Not CountDownObject Is Nothing Then
                timerValue = String.Empty
                timerValue = SlideObject.Tags("CountDownValue").ToString()
                If Not timerValue = String.Empty Then
                    ' GroupItems is 1-based, so index 2 is the second shape inside the clock
                    ' group, the one that shows the time; the tag value, for example "30", is
                    ' written into it unchanged.
                    CountDownObject.GroupItems.Item(2).TextFrame.TextRange.Text = timerValue
                    CountDownObject.Visible = MsoTriState.msoTrue
                End If
            End If
        Catch ex As COMException
            CommonVariableDeclaration.Log.WriteMessage(" ClearResponse.ClearCountDownClock - ClearCountDownClock not found on slide. ",
                                                        TalronoEnum.LogType.Enhanced.ToString(),
                                                        TalronoEnum.Target.Text.ToString(),
                                                        eventLogging)
        Catch ex1 As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ClearResponse.ClearCountDownClock - Exception: " + ex1.Message +
                                             "       Details: " + ex1.StackTrace,
                                            TalronoEnum.LogType.Errors.ToString(),
                                            TalronoEnum.Target.Text.ToString(),
                                            eventLogging)
        Finally
            ' Runs even when the clock shape is missing, so the COM references are always handed
            ' back.
            ReleaseObject(CountDownIndicatorObject)
            ReleaseObject(CountDownObject)
            CommonVariableDeclaration.Log.WriteMessage(" ClearResponses.ClearCountDownClock -  End ",
                                            TalronoEnum.LogType.Information.ToString(),
                                            TalronoEnum.Target.Text.ToString(),
                                            eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Only a Q&amp;A_QSlide that has a ResponseTable shape gets its grid cleared. The grid mode
    ''' passed on follows InputDeviceStringLocal: "Keyboard Values" passes that same string,
    ''' "Response Devices" passes an empty string and "Simulated Data" passes "SimulatedVoteCount";
    ''' the global gridRows and gridCols give the grid size.
    ''' </summary>
    Public Sub ClearResponseGrid(ByRef SlideObject As PowerPoint.Slide)
        Try

            CommonVariableDeclaration.Log.WriteMessage(" ClearResponses.ClearResponseGrid -  Start ",
                                                        TalronoEnum.LogType.Information.ToString(),
                                                        TalronoEnum.Target.Text.ToString(),
                                                        eventLogging)
            ''Reset the response grid only for Q&A_Q slide 
            If (SlideObject.Tags.Item("SlideName").Equals("Q&A_QSlide")) _
                AndAlso (Not (SlideObject.Shapes.Item("ResponseTable") Is Nothing)) Then

                ' Initialize the Grid object 

                If ResponseGridObject Is Nothing Then
                    ' The shared grid object is created here when DoIt did not supply one, so the
                    ' method also works when it is called outside a clear.
                    ResponseGridObject = New ResponseGrid()
                End If
                ''Call the ClearResponseGridData to clear the data 
                If (InputDeviceStringLocal.Equals("Keyboard Values")) Then
                    ResponseGridObject.ClearResponseGridData(SlideObject, _
                                                             "Keyboard Values", _
                                                             gridRows, _
                                                             gridCols)
                ElseIf (InputDeviceStringLocal.Equals("Response Devices")) Then
                    ResponseGridObject.ClearResponseGridData(SlideObject, _
                                                             "", _
                                                             gridRows, _
                                                             gridCols)
                ElseIf (InputDeviceStringLocal.Equals("Simulated Data")) Then
                    ResponseGridObject.ClearResponseGridData(SlideObject, _
                                                             "SimulatedVoteCount", _
                                                             gridRows, _
                                                             gridCols)
                End If
            End If

        Catch comExc As COMException
            ' Shapes.Item throws a COMException when the slide has no ResponseTable shape, so that
            ' case is logged at the Enhanced level as a missing grid rather than as an error.
            CommonVariableDeclaration.Log.WriteMessage(" ClearResponse.ClearResponseGrid - ResponseGrid not found on slide. ",
                                                        TalronoEnum.LogType.Enhanced.ToString(),
                                                        TalronoEnum.Target.Text.ToString(),
                                                        eventLogging)
        Catch ex1 As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ClearResponse.ClearResponseGrid - Exception:  " + ex1.Message +
                                             "      Details: " + ex1.StackTrace,
                                              TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ClearResponses.ClearResponseGrid -  End ",
                                                        TalronoEnum.LogType.Information.ToString(),
                                                        TalronoEnum.Target.Text.ToString(),
                                                        eventLogging)
    End Sub

    ''' <summary>
    ''' Removes every in-memory response of the active presentation: dictionary entries whose key
    ''' contains the presentation ID, list entries whose PresentationID matches ignoring case, and
    ''' all rows of the presentation's score, discarded-score and team-score DataTables.
    ''' </summary>
    Public Sub ClearScores()
        Dim currentPresentationID As String = String.Empty
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ClearResponses.ClearScores -  Start ",
                                                        TalronoEnum.LogType.Information.ToString(),
                                                        TalronoEnum.Target.Text.ToString(),
                                                        eventLogging)
            currentPresentationID = PowerPointWrapper.GetActivePresentationID()
            'QSOFT-85 Objects not maintained between PPTs
            Dim slideKeys As List(Of String) = New List(Of String)()
            ' Matching keys are gathered first and removed in a second loop, because removing
            ' entries from a Dictionary while enumerating it throws an InvalidOperationException.
            ' The test is a substring match, so a key such as "<presentation ID>_260" is caught.
            For Each de As KeyValuePair(Of String, Integer()) In slideResponsesDict
                If de.Key.Contains(currentPresentationID) Then
                    slideKeys.Add(de.Key)
                End If
            Next
            For Each slideKey As String In slideKeys
                slideResponsesDict.Remove(slideKey)
            Next

            ' RemoveAll runs only on lists that exist and hold items, so an uninitialised list
            ' does not throw here.
            If (lstResponseSlide IsNot Nothing AndAlso lstResponseSlide.Count > 0) Then
                lstResponseSlide.RemoveAll(Function(n) n.PresentationID.Equals(currentPresentationID, StringComparison.InvariantCultureIgnoreCase))
            End If
            If (lstTeamScores IsNot Nothing AndAlso lstTeamScores.Count > 0) Then
                lstTeamScores.RemoveAll(Function(n) n.PresentationID.Equals(currentPresentationID, StringComparison.InvariantCultureIgnoreCase))
            End If
            Dim discardedScoreTable As String = String.Empty

            Dim _powerpointApplicationObject As PowerPoint.Application
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()

            'Remove presentation DataTables from globalDataSet
            Dim scoreDataTableName As String = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_ScoreDataTable"
            ' The table names come from the PresentationID custom document property plus a fixed
            ' suffix, the same naming used elsewhere to register these tables in GlobalDataSet.
            Dim teamScoreDataTableName As String = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_TeamScoreDataTable"
            'QSOFT-304: When no ParametrizeAnswerID assigned to an answer, clearing wrong score table from discard table
            discardedScoreTable = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_DiscardedScoreDataTable"
            'QSOFT-304: Checking Global dataset is not empty
            If Not IsNothing(GlobalDataSet.Tables(scoreDataTableName)) Then
                ' Clear removes the rows but keeps the table and its columns in GlobalDataSet, so
                ' later code can still find the table by name and add new scores to it.
                GlobalDataSet.Tables(scoreDataTableName).Clear()
                'QSOFT-304: Clearing discarded score table if not empty
                If Not IsNothing(GlobalDataSet.Tables(discardedScoreTable)) Then
                    GlobalDataSet.Tables(discardedScoreTable).Clear()
                End If
            End If

            If Not IsNothing(GlobalDataSet.Tables(teamScoreDataTableName)) Then
                GlobalDataSet.Tables(teamScoreDataTableName).Clear()
            End If

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ClearResponse.ClearScores - Exception:  " + ex.Message +
                                      "      Details: " + ex.StackTrace,
                                       TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ClearResponses.ClearScores -  End ",
                                                        TalronoEnum.LogType.Information.ToString(),
                                                        TalronoEnum.Target.Text.ToString(),
                                                        eventLogging)
    End Sub

    ''' <summary>
    ''' Removes one slide's responses: its ResponseSlide entries, its block-vote counts, its rows in
    ''' the score and discarded-score tables, and its invalid-voter records. The team score table is
    ''' emptied in full before the per-slide row removal further down.
    ''' </summary>
    Public Sub ClearSlideScores(ByRef slideObj As PowerPoint.Slide)
        Dim scoreDataTableName As String
        Dim slideId As String
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ClearResponses.ClearSlideScores -  Start ",
                                                        TalronoEnum.LogType.Information.ToString(),
                                                        TalronoEnum.Target.Text.ToString(),
                                                        eventLogging)

            ' This is the SlideID tag written on the slide, not PowerPoint's own SlideID property;
            ' stored responses and table rows are keyed by the tag value.
            slideId = slideObj.Tags("SlideID").ToString()
            'Remove presentation DataTables from globalDataSet
            Dim presentationId As String = PowerPointWrapper.GetActivePresentationID()
            scoreDataTableName = presentationId + "_TeamScoreDataTable"

            ' Only entries that are also found in lstResponseSlide are removed, one object at a
            ' time.
            Dim response = Common_Functions.GetResponseListBySlideID(slideId, presentationId)

            For Each obj As ResponseSlide In response
                If (lstResponseSlide.Contains(obj)) Then
                    lstResponseSlide.Remove(obj)
                End If
            Next

            If Not IsNothing(GlobalDataSet.Tables(scoreDataTableName)) Then
                GlobalDataSet.Tables(scoreDataTableName).Clear()
            End If
            Dim discardedScoreTable As String = String.Empty
            Dim _powerpointApplicationObject As PowerPoint.Application
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            Dim presentID As String = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_ScoreDataTable"
            scoreDataTableName = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_TeamScoreDataTable"

            ' FindBySlideID is given the tag value, so this relies on the tag matching
            ' PowerPoint's SlideID; if no slide matches, the exception skips all remaining steps
            ' and is logged. Block-vote slides keep their counts in slideResponsesDict under
            ' "<PresentationID>_<slideID>".
            If _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(slideId).Tags("BlockVote").Equals("True", StringComparison.CurrentCultureIgnoreCase) Then
                Dim slideKey As String = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_" & slideId
                If (slideResponsesDict.Keys.Count > 0) Then
                    slideResponsesDict.Remove(slideKey)
                End If
            End If

            'QSOFT-304: When no ParametrizeAnswerID assigned to an answer, clearing wrong score table from discard table
            discardedScoreTable = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_DiscardedScoreDataTable"
            If Not IsNothing(GlobalDataSet.Tables(presentID)) Then
                ' The filter is unquoted, so slideID is compared as a number; a tag of "257" gives
                ' the filter "slideID=257". Select returns a separate array of rows, so removing
                ' those rows from the table while looping over the array is allowed.
                Dim discardRows = GlobalDataSet.Tables(presentID).Select("slideID=" + slideId)
                If discardRows IsNot Nothing Then
                    For Each r As DataRow In discardRows
                        GlobalDataSet.Tables(presentID).Rows.Remove(r)
                    Next
                End If

                'QSOFT-463:  Weighted votes are not being cleared out if clear response button is selected on ranking slide
                If Not IsNothing(GlobalDataSet.Tables(discardedScoreTable)) Then
                    ' The discarded-score table is only visited when the score table exists,
                    ' because this block is nested inside that check.
                    discardRows = GlobalDataSet.Tables(discardedScoreTable).Select("slideID=" + slideId)
                    If discardRows IsNot Nothing Then
                        For Each r As DataRow In discardRows
                            GlobalDataSet.Tables(discardedScoreTable).Rows.Remove(r)
                        Next
                    End If
                End If
            End If

            If Not IsNothing(GlobalDataSet.Tables(scoreDataTableName)) Then
                ' Same unquoted per-slide filter, run against the team score table named from the
                ' PresentationID property.
                Dim rows = GlobalDataSet.Tables(scoreDataTableName).Select("slideID=" + slideId)
                If rows IsNot Nothing Then
                    For Each r As DataRow In rows
                        GlobalDataSet.Tables(scoreDataTableName).Rows.Remove(r)
                    Next
                End If
            End If

            ' Invalid-voter records for this slide are removed last, through the shared data table
            ' helper.
            CommonVariableDeclaration.CreateDataTableObject.ClearDataTablesRecordsBySlideId(presentationId, slideId, "InvalidVotersDataTable")
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ClearResponse.ClearSlideScores - Exception:  " + ex.Message +
                                      "      Details: " + ex.StackTrace,
                                       TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ClearResponses.ClearSlideScores -  End ",
                    TalronoEnum.LogType.Information.ToString(),
                    TalronoEnum.Target.Text.ToString(),
                    eventLogging)
    End Sub

    ''' <summary>
    ''' Returns the inputSource of the last row in the presentation settings table. When the table
    ''' has no rows, or reading it throws (for example when the column holds DBNull, which cannot be
    ''' cast to String), the result is an empty string.
    ''' </summary>
    Public Function GetInputDeviceString() As String
        ' Collect the required data from the data table 
        Dim dataTableName As String = String.Empty
        Dim dataTableObject As DataTable = Nothing

        ' Store the input device 
        Dim inputSourceValue As String = String.Empty

        Try
            CommonVariableDeclaration.Log.WriteMessage(" ClearResponses.GetInputDeviceString -  Start ",
                                                        TalronoEnum.LogType.Information.ToString(),
                                                        TalronoEnum.Target.Text.ToString(),
                                                        eventLogging)
            ' Read the user selection
            dataTableName = PowerPointWrapper.GetActivePresentationID() + "_" + "PresentationSettingsDataTable"
            Common_Functions.FetchDataTableFromGlobalDataSet(dataTableObject, _
                                                             CommonVariableDeclaration.GlobalDataSet.Tables(dataTableName))
            ' The loop keeps overwriting the value, so with several rows the last one wins.
            For Each dataRowObject As DataRow In dataTableObject.Rows
                inputSourceValue = CType(dataRowObject("inputSource"), String)
            Next
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ClearResponse.GetInputDeviceString - Exception:  " + ex.Message +
                                       "      Details: " + ex.StackTrace,
                                        TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            inputSourceValue = String.Empty
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ClearResponses.GetInputDeviceString -  End ",
                                                        TalronoEnum.LogType.Information.ToString(),
                                                        TalronoEnum.Target.Text.ToString(),
                                                        eventLogging)
        ' Return the result set 
        Return inputSourceValue
    End Function


    ''' <summary>
    ''' Shows a Yes/No warning whose default button is No. For "Slide", Yes is enough to return
    ''' True. For anything else, Yes opens a save dialog and True is returned only when the user
    ''' picks a file, whose path is stored in sFilename. The global messageBoxShown is True while
    ''' the dialogs are open.
    ''' </summary>
    Private Function ConfirmClearResponsesAndGetPath(ByVal condition As String) As Boolean
        Dim returnStatus As Boolean = False
        ' Show the confirmation message 
        Dim selectedButton As DialogResult

        Dim saveResultsMgs As String = "Are you sure you want to DELETE all of your collected data from ALL slides?"
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ClearResponses.ConfirmClearResponsesAndGetPath -  Start ",
                                                            TalronoEnum.LogType.Information.ToString(),
                                                            TalronoEnum.Target.Text.ToString(),
                                                            eventLogging)

            CommonVariableDeclaration.messageBoxShown = True
            ' Only the exact string "Slide" switches the wording to the current slide; every other
            ' condition keeps the all-slides warning.
            If condition = "Slide" Then
                saveResultsMgs = "Are you sure you want to DELETE all of your collected data from Current slide?"

            End If
            selectedButton = MessageBox.Show(saveResultsMgs, _
                                            "Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)
            ' "And" evaluates both sides, but both are plain comparisons, so this has no side
            ' effects.
            If (selectedButton = DialogResult.Yes And Not condition = "Slide") Then

                ' Show a save as dialog to enable the user to save as new presentation 
                Dim saveAsDialogObject As New SaveFileDialog()
                ' For the listed Office version strings the dialog offers .pptx as the default and
                ' first filter, with .ppt as a second choice; any other version string only offers
                ' .ppt.
                If officeVersion = "12.0" OrElse officeVersion = "14.0" OrElse officeVersion = "15.0" _
                        OrElse officeVersion = "16.0" Then
                    saveAsDialogObject.DefaultExt = "pptx"
                    saveAsDialogObject.Filter = "Presentation (*.pptx)|*.pptx|Presentation (*.ppt)|*.ppt"
                Else
                    saveAsDialogObject.DefaultExt = "ppt"
                    saveAsDialogObject.Filter = "Presentation (*.ppt)|*.ppt"
                End If
                ' The suggested name carries no extension; the dialog adds DefaultExt when the
                ' user does not type one.
                saveAsDialogObject.FileName = "Presentation1"

                ' Get the dialog resut and set the variable 
                If (saveAsDialogObject.ShowDialog().Equals(DialogResult.OK)) Then
                    sFilename = saveAsDialogObject.FileName
                    returnStatus = True
                End If
            ElseIf selectedButton = DialogResult.Yes And condition = "Slide" Then
                returnStatus = True
            End If
            CommonVariableDeclaration.messageBoxShown = False
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ClearResponse.ConfirmClearResponsesAndGetPath - Exception:  " + ex.Message +
                                        "      Details: " + ex.StackTrace,
                                        TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ClearResponses.ConfirmClearResponsesAndGetPath -  End ",
                                                        TalronoEnum.LogType.Information.ToString(),
                                                        TalronoEnum.Target.Text.ToString(),
                                                        eventLogging)
        Return returnStatus
    End Function

#Region "Reset slide shapes and graphs"

    ''Reset the QA slides 
    Public Sub ResetSlidesQA(ByRef PowerpointSlideObject As PowerPoint.Slide)
        ''set value to false if the slide is Q&A_QSlide(m) 
        Dim pollingCount As Integer
        ' Puts a polled slide back into its unpolled look, chosen by its SlideName tag. The
        ' original answer list is kept in the answer shape's AlternativeText; it is copied back
        ' into the shape and the AlternativeText is emptied. IsPolled is set to "No" first, so a
        ' repeated call skips the restore that would otherwise copy an empty backup.
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ClearResponses.ResetSlidesQA -  Start ",
                                                        TalronoEnum.LogType.Information.ToString(),
                                                        TalronoEnum.Target.Text.ToString(),
                                                        eventLogging)
            ' If slide was never polled then, retain the final statement text inside title 
            Select Case PowerpointSlideObject.Tags("SlideName")
                Case "DataSlicingSlide"
                    ' Data-slicing slides have their filter state tags reset; the text card is
                    ' only restored from its AlternativeText when the filter was "All".
                    PowerpointSlideObject.Tags.Add("FilteredAnswerCount", "")
                    PowerpointSlideObject.Tags.Add("DataFilterComplete", "No")
                    PowerpointSlideObject.Tags.Add("DataFilterVisited", "No")
                    PowerpointSlideObject.Tags.Add("IsPolled", "No")
                    ' Reset data filtering text card content to default
                    If PowerpointSlideObject.Tags("FilteredByAnswerID").Equals("All", StringComparison.OrdinalIgnoreCase) Then
                        PowerpointSlideObject.Shapes.Item("DataFilteringTextBox").TextFrame.TextRange.Text = _
                            PowerpointSlideObject.Shapes.Item("DataFilteringTextBox").AlternativeText
                    End If
                Case "FocusSlide" ' Focus
                    ' The count is read before it is reset to "1" so the test below still sees the
                    ' old value. An empty or non-numeric PollingCount tag makes this conversion
                    ' throw, which skips the rest of this case and is logged by the outer Catch.
                    pollingCount = CType(PowerpointSlideObject.Tags("PollingCount"), Integer)
                    PowerpointSlideObject.Tags.Add("PollingCount", "1")
                    PowerpointSlideObject.Tags.Add("ShowGraph", "Yes")
                    ' A focus slide is restored when it is marked as polled or when it was polled
                    ' more than once, for example with PollingCount "3" and IsPolled "No".
                    If PowerpointSlideObject.Tags("IsPolled") = "Yes" OrElse pollingCount > 1 Then
                        PowerpointSlideObject.Tags.Add("IsPolled", "No")
                        ' Clear answer list on screen
                        Dim answerShape As PowerPoint.Shape = PowerpointSlideObject.Shapes.Item("Q&A_answers")
                        answerShape.TextFrame.TextRange.Text = answerShape.AlternativeText
                        answerShape.AlternativeText = ""
                        ' Remove modified question statement with '(Final)' text attached to it, it should 
                        ' already be stored inside hidden text box
                        Dim questionShape As PowerPoint.Shape = PowerpointSlideObject.Shapes.Item("Q&A_questions")
                        Dim title As String = questionShape.TextFrame.TextRange.Text
                        If title.Contains("(Final)") Then
                            ' Removes the "(Final)" marker and trims, so "Favourite colour?
                            ' (Final)" becomes "Favourite colour?".
                            title = title.Replace("(Final)".Trim(), "")
                            questionShape.TextFrame.TextRange.Text = title.Trim()
                        End If
                    End If
                Case "RankingSlide"
                    If PowerpointSlideObject.Tags("IsPolled") = "Yes" Then
                        PowerpointSlideObject.Tags.Add("IsPolled", "No")
                        ' Clear answer list on screen
                        Dim answerShape As PowerPoint.Shape = PowerpointSlideObject.Shapes.Item("Q&A_answers")
                        answerShape.TextFrame.TextRange.Text = answerShape.AlternativeText
                        answerShape.AlternativeText = ""
                        ' Remove modified question statement with '(Final)' text attached to it, it should 
                        ' already be stored inside hidden text box
                        Dim questionShape As PowerPoint.Shape = PowerpointSlideObject.Shapes.Item("Q&A_questions")
                        Dim title As String = questionShape.TextFrame.TextRange.Text
                        If title.Contains("(Final)") Then
                            title = title.Replace("(Final)".Trim(), "")
                            questionShape.TextFrame.TextRange.Text = title.Trim()
                        End If
                    End If
                Case "RatingSlide"
                    If PowerpointSlideObject.Tags("IsPolled") = "Yes" Then
                        PowerpointSlideObject.Tags.Add("IsPolled", "No")
                        Dim answerShape1 As PowerPoint.Shape
                        Dim answerShape2 As PowerPoint.Shape
                        ' The answer backup is split at its line breaks and at most 20 answers are
                        ' used; the display is split over two boxes because the first box holds up
                        ' to 10.
                        Dim answerList As Array = PowerpointSlideObject.Shapes.Item("Q&A_answers").AlternativeText.Split(vbCrLf)
                        Dim maxAnswers As Integer = answerList.Length
                        If maxAnswers > 20 Then maxAnswers = 20
                        answerShape1 = PowerpointSlideObject.Shapes.Item("Q&A_answers")
                        answerShape2 = PowerpointSlideObject.Shapes.Item("RatingBox2")
                        answerShape1.TextFrame.TextRange.Text = ""
                        answerShape2.TextFrame.TextRange.Text = ""
                        ' Clear answer list on screen
                        If maxAnswers > 10 Then
                            ' With 14 saved answers, answers 1 to 10 go into Q&A_answers and
                            ' answers 11 to 14 into RatingBox2, each followed by a carriage
                            ' return. With 10 or fewer, the whole backup goes into the first box
                            ' unchanged and RatingBox2 stays empty.
                            For i As Integer = 0 To maxAnswers - 1
                                If i < 10 Then
                                    answerShape1.TextFrame.TextRange.Text += answerList(i) & vbCr
                                Else
                                    answerShape2.TextFrame.TextRange.Text += answerList(i) & vbCr
                                End If
                            Next
                        Else
                            answerShape1.TextFrame.TextRange.Text = answerShape1.AlternativeText
                        End If
                        answerShape1.AlternativeText = ""
                        answerShape2.AlternativeText = ""
                        'US-1770: Option count tag is used on slide
                        If answerShape2.TextFrame.TextRange.Paragraphs(-1, -1).Count > 0 Then
                            PowerpointSlideObject.Tags.Add("CountOption", answerShape1.TextFrame.TextRange.Paragraphs(-1, -1).Count + answerShape2.TextFrame.TextRange.Paragraphs(-1, -1).Count)
                        Else
                            PowerpointSlideObject.Tags.Add("CountOption", answerShape1.TextFrame.TextRange.Paragraphs(-1, -1).Count)
                        End If
                        ' Remove modified question statement with '(Final)' text attached to it, it should 
                        ' already be stored inside hidden text box
                        Dim questionShape As PowerPoint.Shape = PowerpointSlideObject.Shapes.Item("Q&A_questions")
                        Dim title As String = questionShape.TextFrame.TextRange.Text
                        If title.Contains("(Final)") Then
                            title = title.Replace("(Final)".Trim(), "")
                            questionShape.TextFrame.TextRange.Text = title.Trim()
                        End If
                    End If
                Case Else
                    If PowerpointSlideObject.Tags("IsPolled") = "Yes" Then
                        PowerpointSlideObject.Tags.Add("IsPolled", "No")
                    End If
            End Select
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ClearResponse.ResetSlidesQA - Exception:  " + ex.Message +
                                                       "      Details: " + ex.StackTrace,
                                                        TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ClearResponses.ResetSlidesQA -  End ",
                                                        TalronoEnum.LogType.Information.ToString(),
                                                        TalronoEnum.Target.Text.ToString(),
                                                        eventLogging)
    End Sub

    ''Reset the slide graphs 
    Private Sub ResetSlidesGraphs(ByRef PowerpointSlideObject As PowerPoint.Slide)
        ' Resets a slide's chart or table, chosen by its SlideName tag. Focus, ranking and rating
        ' slides go through ResetSlidesQA; chart slides are marked unpolled and their chart data
        ' is cleared; team, fastest-responder and leading-participant slides have their tables
        ' rewritten. Slide names not listed are left unchanged.
        Dim numberOfTeams As Integer
        Dim excelObj As Excel.Workbook = Nothing
        Dim sheetObj As Excel.Worksheet = Nothing
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ClearResponses.ResetSlidesGraphs -  Start ",
                                                        TalronoEnum.LogType.Information.ToString(),
                                                        TalronoEnum.Target.Text.ToString(),
                                                        eventLogging)
            ''Check if the slide is "Teeam Scoring slide" and if the TeamScorechart object is present or not 
            Select Case PowerpointSlideObject.Tags.Item("SlideName")

                Case "FocusSlide" ' Focus
                    Try
                        ' For focus slides the answer text is restored before the chart data is
                        ' cleared; errors in these three cases are discarded without logging.
                        ResetSlidesQA(PowerpointSlideObject)
                        ResetChart(PowerpointSlideObject)
                    Catch ex As Exception
                    End Try
                Case "RankingSlide"
                    Try
                        ResetSlidesQA(PowerpointSlideObject)
                    Catch ex As Exception
                    End Try
                Case "RatingSlide"
                    Try
                        ResetSlidesQA(PowerpointSlideObject)
                    Catch ex As Exception
                    End Try
                Case "Q&A_QSlide"
                    ' These chart slides only need their IsPolled tag reset and their chart data
                    ' cleared.
                    PowerpointSlideObject.Tags.Add("IsPolled", "No")
                    ResetChart(PowerpointSlideObject)
                Case "DataSlicingSlide"
                    ' The same filter state tags that ResetSlidesQA resets for data-slicing slides
                    ' are reset here before the chart data is cleared.
                    PowerpointSlideObject.Tags.Add("IsPolled", "No")
                    PowerpointSlideObject.Tags.Add("DataFilterVisited", "No")
                    PowerpointSlideObject.Tags.Add("DataFilterComplete", "No")
                    PowerpointSlideObject.Tags.Add("FilteredAnswerCount", "")
                    ResetChart(PowerpointSlideObject)
                Case "TeamScoring_Slide"
                    Try
                        If Not PowerpointSlideObject.Shapes.Item("TeamScoreChart") Is Nothing Then
                            Dim presentationSettingsdataTbl As DataTable = Nothing
                            Dim chartObj As PowerPoint.Chart
                            chartObj = PowerpointSlideObject.Shapes.Item("TeamScoreChart").Chart
                            Dim presentationSettingsdataTblName As String = _
                            CType(PowerPointWrapper.GetPowerPointApplicationObject().ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable", String)
                            Common_Functions.FetchDataTableFromGlobalDataSet(presentationSettingsdataTbl, _
                                                                             CommonVariableDeclaration.GlobalDataSet.Tables(presentationSettingsdataTblName))
                            If presentationSettingsdataTbl IsNot Nothing Then
                                ' TeamsLeaderBoard holds the team count, stored here minus one;
                                ' the loop below runs to numberOfTeams + 1, so with a value of 4
                                ' it reads teamName1 to teamName4.
                                numberOfTeams = CInt(presentationSettingsdataTbl.Rows(0).Item("TeamsLeaderBoard") - 1)
                            End If
                            ' Opens the workbook behind the embedded chart; the Finally closes and
                            ' releases it, and for every other slide type both references stay
                            ' Nothing.
                            ChartHelper.SetWorkSheetObject(chartObj, excelObj, sheetObj, False)
                            Dim teamNames As New List(Of String)
                            For ic As Integer = 1 To numberOfTeams + 1
                                ' Blank team names are skipped, so the names that remain are
                                ' written to consecutive rows with no gaps.
                                If Not String.IsNullOrEmpty(presentationSettingsdataTbl.Rows(0).Item("teamName" & ic).ToString) Then
                                    teamNames.Add(CType(presentationSettingsdataTbl.Rows(0).Item("teamName" & ic), String))
                                End If
                            Next
                            For ic As Integer = 0 To teamNames.Count - 1
                                ' Names go into column 1 starting at row 2, leaving row 1 as it
                                ' is; the matching cells in column 2 are then set to 0 so every
                                ' listed team starts with no score.
                                sheetObj.Cells(ic + 2, 1) = teamNames(ic)
                            Next
                            For ic As Integer = 2 To teamNames.Count + 1
                                sheetObj.Cells(ic, 2) = 0
                            Next
                            ' Refresh makes the chart redraw from the rewritten worksheet cells.
                            chartObj.Refresh()
                        End If
                    Catch ex As Exception
                    End Try

                Case "FastestResponder_Slide"
                    Try
                        ' Errors on fastest-responder slides are logged with their stack trace;
                        ' errors on leading-participant slides below are discarded.
                        ResetFastestResponderTable(PowerpointSlideObject)
                        PowerpointSlideObject.Select()
                    Catch ex As Exception
                        CommonVariableDeclaration.Log.WriteMessage(ex.StackTrace, TalronoEnum.LogType.Errors.ToString(),
                                                                   TalronoEnum.Target.Text.ToString(), eventLogging)
                    End Try
                Case "LeadingParticipants_Slide"
                    Try
                        Dim leadingParticipantSlideObj As New LeadingParticipantSlide()
                        leadingParticipantSlideObj.ResetLeadingParticipantTable(PowerpointSlideObject)
                        Dim _powerpointApplicationObject As PowerPoint.Application
                        _powerpointApplicationObject = CType(GetObject(vbNullString, "PowerPoint.Application"), PowerPoint.Application)
                        PowerpointSlideObject.Select()
                    Catch ex As Exception
                        'do nothing for now.
                    End Try
                Case "ComparingResponsesSlide"
                    PowerpointSlideObject.Tags.Add("IsPolled", "No")
                    ResetChart(PowerpointSlideObject)
                Case "SignInSlide"
                    PowerpointSlideObject.Tags.Add("IsPolled", "No")
                Case "MultiVoteSlide"
                    Try
                        PowerpointSlideObject.Tags.Add("IsPolled", "No")
                        ' Errors while clearing a multi-vote chart are discarded, so such a slide
                        ' keeps its chart data but is still marked unpolled if the tag was set
                        ' first.
                        ResetChart(PowerpointSlideObject)
                    Catch ex As Exception
                        ' Do nothing as this might arise in keyboard input mode.
                    End Try
            End Select
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage("ClearResponses.ResetSlidesGraphs Exception1 " + ex.Message,
                                                       TalronoEnum.LogType.Errors.ToString,
                                                       TalronoEnum.Target.Text.ToString,
                                                       eventLogging)
        Finally
            ' Closes the workbook and worksheet opened for a team scoring slide; for other slide
            ' types both are still Nothing when this runs.
            ChartHelper.CloseAndReleaseWorksheet(excelObj, sheetObj)
            CommonVariableDeclaration.Log.WriteMessage(" ClearResponses.ResetSlidesGraphs -  End ",
                                                        TalronoEnum.LogType.Information.ToString(),
                                                        TalronoEnum.Target.Text.ToString(),
                                                        eventLogging)
        End Try

    End Sub

    ''' <summary>
    ''' Looks up the team members table for the presentation and checks whether it has a "First
    ''' Name" or "FName" column, then hands that flag and the slide's SlideID tag, converted to
    ''' Integer, to FastestResponderSlide. Without the table the flag stays False.
    ''' </summary>
    Private Sub ResetFastestResponderTable(ByRef PowerpointSlideObject As PowerPoint.Slide)
        Dim dtTeamMember As DataTable = Nothing
        Dim isFirstNameColumn As Boolean
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ClearResponses.ResetFastestResponderTable -  Start ",
                                                        TalronoEnum.LogType.Information.ToString(),
                                                        TalronoEnum.Target.Text.ToString(),
                                                        eventLogging)
            ' The table name is the PresentationID custom document property followed by
            ' "_TeamMembersDataTable".
            Dim newDatatableName As String = CType(PowerpointSlideObject.Application.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_TeamMembersDataTable", String)

            Common_Functions.FetchDataTableFromGlobalDataSet(dtTeamMember, _
                                                             CommonVariableDeclaration.GlobalDataSet.Tables(newDatatableName))

            If dtTeamMember IsNot Nothing Then
                If dtTeamMember.Columns.Contains("First Name") OrElse dtTeamMember.Columns.Contains("FName") Then
                    isFirstNameColumn = True
                Else
                    isFirstNameColumn = False
                End If
            End If
            Dim fastestResponderSlideObj As New FastestResponderSlide()
            fastestResponderSlideObj.ResetFasterResponderTable(CType(PowerpointSlideObject.Tags.Item("SlideID"), Integer), isFirstNameColumn)
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage("ClearResponses.ResetFastestResponderTable Exception: " + ex.Message,
                                                        TalronoEnum.LogType.Errors.ToString(),
                                                        TalronoEnum.Target.Text.ToString(),
                                                        eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ClearResponses.ResetFastestResponderTable -  End ",
                                            TalronoEnum.LogType.Information.ToString(),
                                            TalronoEnum.Target.Text.ToString(),
                                            eventLogging)
    End Sub

    ''' <summary>
    ''' Clears a slide's chart through ChartsManager, using the slide's ChartType tag, its option
    ''' count and its answer texts.
    ''' </summary>
    Private Sub ResetChart(ByRef PowerpointSlideObject As PowerPoint.Slide)
        Dim chartObjectsManager As New ChartsManager()
        Try
            CommonVariableDeclaration.Log.WriteMessage("ClearResponses.ResetChart Start", _
                                                           TalronoEnum.LogType.Enhanced.ToString, _
                                                           TalronoEnum.Target.Text.ToString, _
                                                           eventLogging)
            ''Get the total number of answers 
            Common_Functions.GetOptionCountInteger(PowerpointSlideObject)

            ' Option count and answer texts are read from the slide at call time, so the cleared
            ' chart keeps one category per current answer.
            chartObjectsManager.ClearChartData(PowerpointSlideObject, _
                                                PowerpointSlideObject.Tags("ChartType"), _
                                                Common_Functions.GetOptionCountInteger(PowerpointSlideObject), _
                                               Common_Functions.GetAnswersTextArray(PowerpointSlideObject))

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage("ClearResponses.ResetChart Exception1 " + ex.Message,
                                                       TalronoEnum.LogType.Errors.ToString,
                                                       TalronoEnum.Target.Text.ToString,
                                                       eventLogging)
        Finally
            ' The chart manager is released on every path, including after an exception.
            ReleaseObject(chartObjectsManager)
        End Try
        CommonVariableDeclaration.Log.WriteMessage("ClearResponses.ResetChart End", _
                                       TalronoEnum.LogType.Enhanced.ToString, _
                                       TalronoEnum.Target.Text.ToString, _
                                       eventLogging)

    End Sub

    ''' <summary>
    ''' Finds slides that share a SlideID tag and gives each of them its own PowerPoint SlideID. If
    ''' slides 3 and 7 both carry tag "260", both indexes are listed; each slide's table rows keyed
    ''' by "260" are moved to its real SlideID, and its SlideID and SlideMasterID tags are
    ''' rewritten.
    ''' </summary>
    Public Sub FindDuplicateSlideIDsAndCorrect()
        Dim appSlideObject As PowerPoint.Slide = Nothing
        Dim slideHashTable As Hashtable = New Hashtable()
        Dim slideArray As New List(Of Int32)
        Try
            Log.WriteMessage("ClearResponses.FindDuplicateSlideIDsAndCorrect - Start",
                      TalronoEnum.LogType.Enhanced.ToString,
                      TalronoEnum.Target.Text.ToString,
                      eventLogging)

            Dim PowerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()

            For Each appSlideObject In PowerpointApplicationObject.ActivePresentation.Slides
                ' Slides without a SlideName tag are ignored by the duplicate search.
                If appSlideObject.Tags.Item("SlideName") <> "" Then
                    Dim SlideID As String = appSlideObject.Tags.Item("SlideID").ToString
                    Dim eachSlideIndex As Int32 = appSlideObject.SlideIndex
                    ' The first slide seen with a tag is remembered; on every later match both
                    ' that first index and the current index are listed. With three slides sharing
                    ' a tag, the first index is listed twice, and on its second pass its tag
                    ' already matches its real SlideID.
                    If slideHashTable.ContainsKey(SlideID) Then
                        slideArray.Add(CInt(slideHashTable.Item(SlideID)))
                        slideArray.Add(eachSlideIndex)
                    Else
                        slideHashTable.Add(SlideID, eachSlideIndex)
                    End If
                End If
            Next

            If slideArray.Count > 0 Then
                For Each slideIndex As Int32 In slideArray
                    Log.WriteMessage("UpdateSlideID - Start ", TalronoEnum.LogType.Enhanced.ToString(),
                                      TalronoEnum.Target.Text.ToString, eventLogging)
                    appSlideObject = PowerpointApplicationObject.ActivePresentation.Slides.Item(slideIndex)
                    Dim presentationID As String = appSlideObject.Application.ActivePresentation.CustomDocumentProperties("PresentationID").Value.ToString
                    Dim oldSlideId As String = appSlideObject.Tags.Item("SlideID").ToString()
                    Dim newSlideId As String = appSlideObject.SlideID.ToString()
                    ' Questions, answers and table rows are refreshed while the slide's tag still
                    ' holds the old ID; the update helpers select rows by that tag, so the tags
                    ' must only be rewritten afterwards.
                    Common_Functions.LoadQuestionsTableFromSlide(appSlideObject)
                    Common_Functions.LoadAnswersTableFromSlide(appSlideObject)
                    UpdateSlideIDInSlideSettingsTable(appSlideObject)
                    UpdateSlideMasterTable(appSlideObject)
                    ' The master tag has the form "<PresentationID>:<SlideID>", built from the new
                    ' PowerPoint SlideID.
                    Dim slideMastertagValue As String = PowerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").Value.ToString + ":" + newSlideId
                    appSlideObject.Tags.Add("SlideMasterID", slideMastertagValue)
                    appSlideObject.Tags.Add("SlideID", newSlideId)
                    Log.WriteMessage("UpdateSlideID - Exit ", TalronoEnum.LogType.Enhanced.ToString(),
                                      TalronoEnum.Target.Text.ToString, eventLogging)
                Next
            End If

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ClearResponses.FindDuplicateSlideIDsAndCorrect - Exception: " + ex.Message +
                                        "      Details: " + ex.StackTrace,
                                        TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ReleaseObject(appSlideObject)
            Log.WriteMessage("ClearResponses.FindDuplicateSlideIDsAndCorrect - End ",
                      TalronoEnum.LogType.Enhanced.ToString,
                      TalronoEnum.Target.Text.ToString,
                      eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Moves this slide's rows in the slide settings table from the ID in its tag to PowerPoint's
    ''' own SlideID. A missing table gives Nothing from Tables(name), so Select throws and the
    ''' exception is logged without any rows changing.
    ''' </summary>
    Private Sub UpdateSlideIDInSlideSettingsTable(ByRef SlideObject As PowerPoint.Slide)
        Try
            CommonVariableDeclaration.Log.WriteMessage("ClearResponses.UpdateSlideIDInSlideSettingsTable - Start ",
                                                            TalronoEnum.LogType.Enhanced.ToString(),
                                                            TalronoEnum.Target.Text.ToString(),
                                                            eventLogging)

            Dim presentationID As String = SlideObject.Application.ActivePresentation.CustomDocumentProperties("PresentationID").Value.ToString()
            Dim tableName As String = presentationID & "_" & "SlideSettingsDataTable"

            Dim tagSlideID As String = SlideObject.Tags.Item("SlideID").ToString()
            ' The tag value is quoted in the filter, so slideID is compared as text.
            Dim queryString As String = String.Format("slideID='{0}'", tagSlideID)
            Dim SlideID As String = SlideObject.SlideID.ToString()

            Dim dataRows() As DataRow = CommonVariableDeclaration.GlobalDataSet.Tables(tableName).Select(queryString)
            For i As Int32 = 0 To dataRows.Length - 1
                dataRows(i)("slideID") = SlideID
            Next

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ClearResponses.UpdateSlideIDInSlideSettingsTable - Exception: " + ex.Message +
                                                       "      Details: " + ex.StackTrace,
                                                        TalronoEnum.LogType.Errors.ToString(),
                                                        TalronoEnum.Target.Text.ToString(),
                                                        eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage("ClearResponses.UpdateSlideIDInSlideSettingsTable - End ",
                                                        TalronoEnum.LogType.Enhanced.ToString(),
                                                        TalronoEnum.Target.Text.ToString(),
                                                        eventLogging)
    End Sub

    ''' <summary>
    ''' Same move for the slide master table, where both the slideID and tagSlideID columns receive
    ''' the new PowerPoint SlideID.
    ''' </summary>
    Private Sub UpdateSlideMasterTable(ByRef SlideObject As PowerPoint.Slide)
        Try
            CommonVariableDeclaration.Log.WriteMessage("ClearResponses.UpdateSlideMasterTable - Start",
                                                                    TalronoEnum.LogType.Enhanced.ToString(),
                                                                    TalronoEnum.Target.Text.ToString(),
                                                                    eventLogging)

            Dim presentationID As String = SlideObject.Application.ActivePresentation.CustomDocumentProperties("PresentationID").Value.ToString()
            Dim tableName As String = presentationID & "_SlideMasterDataTable"
            Dim tagSlideID As String = SlideObject.Tags.Item("SlideID").ToString()
            Dim queryString As String = String.Format("slideID='{0}'", tagSlideID)
            Dim SlideID As String = SlideObject.SlideID.ToString()
            Dim dataRows() As DataRow = CommonVariableDeclaration.GlobalDataSet.Tables(tableName).Select(queryString)
            ' An empty result leaves the table untouched.
            If (dataRows.Length > 0) Then
                For i As Int32 = 0 To dataRows.Length - 1
                    dataRows(i)("slideID") = SlideID
                    dataRows(i)("tagSlideID") = SlideID
                Next
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ClearResponses.UpdateSlideMasterTable - Exception: " + ex.Message +
                                                       "      Details: " + ex.StackTrace,
                                                        TalronoEnum.LogType.Errors.ToString(),
                                                        TalronoEnum.Target.Text.ToString(),
                                                        eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage("ClearResponses.UpdateSlideMasterTable - End",
                                                        TalronoEnum.LogType.Enhanced.ToString(),
                                                        TalronoEnum.Target.Text.ToString(),
                                                        eventLogging)
    End Sub

    ''Reset the slide objects 
    Public Sub ResetSlideObjects(ByRef SlideObject As PowerPoint.Slide)
        ' Resets one slide's shapes. A polled slide has its grid, counter, clock, answer-now
        ' indicator, charts and statistics reset. An unpolled slide with a SlideName tag only has
        ' its charts reset, plus its clock and indicator when it is a Q&A_QSlide or a
        ' TextingSlide. A slide without a SlideName tag is left as it is.
        Try
            CommonVariableDeclaration.Log.WriteMessage("ClearResponses.ResetSlideObjects - Start",
                                                      TalronoEnum.LogType.Enhanced.ToString(),
                                                      TalronoEnum.Target.Text.ToString(),
                                                      eventLogging)
            ' The global row and column counters go back to 1 for every slide, polled or not.
            RowNumber = 1
            ColumnNumber = 1

            ' This test must come before ResetSlidesGraphs, because that call reaches
            ' ResetSlidesQA, which sets IsPolled to "No" on several slide types.
            If SlideObject.Tags("IsPolled") = "Yes" Then

                ''Clear the reponse grid object 
                ClearResponseGrid(SlideObject)

                Try
                    ' A missing ResponseCounter shape makes Shapes.Item throw a COMException,
                    ' logged as a missing counter; the remaining reset steps still run.
                    If Not SlideObject.Shapes.Item("ResponseCounter") Is Nothing Then
                        SlideObject.Shapes.Item("ResponseCounter").TextFrame.TextRange.Text = "0"
                    End If
                Catch ex As COMException
                    CommonVariableDeclaration.Log.WriteMessage(" ClearResponse.DoIt - ResponseCounter not found on slide. ",
                                                            TalronoEnum.LogType.Enhanced.ToString(),
                                                            TalronoEnum.Target.Text.ToString(),
                                                            eventLogging)
                Catch ex As Exception
                    CommonVariableDeclaration.Log.WriteMessage(" ClearResponse.DoIt - Exception2:  " + ex.Message +
                                           "      Details: " + ex.StackTrace,
                                           TalronoEnum.LogType.Errors.ToString(),
                                           TalronoEnum.Target.Text.ToString(),
                                           eventLogging)
                End Try

                ''Clear the count down clock and make it visible 
                ClearCountDownClock(SlideObject)

                'Display "Answer Now" indicator if applicable
                'QSOFT-2581:Answer_now message coming even after the vote is over again 
                AnswerNowIndicator.DisplayAnswerNowIndicator(SlideObject, MsoTriState.msoTrue)

                ''Reset the slide graphics 
                ResetSlidesGraphs(SlideObject)

                ' Initialize the global object 

                StatisticalObjectsObj = GetStatisticalObjectsObject()
                ' Statistics are updated after the graphs are reset, so they are recomputed from
                ' the cleared slide; the shared statistics object is released straight after.
                StatisticalObjectsObj.UpdateValues(SlideObject)
                ReleaseObject(StatisticalObjectsObj)

            Else
                If Not SlideObject.Tags("SlideName") = String.Empty Then
                    'Display "Answer Now" indicator if applicable
                    'QSOFT-2581:Answer_now message coming even after the vote is over again 
                    If SlideObject.Tags("SlideName").ToString() = "Q&A_QSlide" OrElse SlideObject.Tags("SlideName").Equals("TextingSlide") Then
                        ' Unpolled Q&A and texting slides also get their clock and answer-now
                        ' indicator restored, because a vote may have been started on them without
                        ' the slide being marked as polled.
                        ClearCountDownClock(SlideObject)
                        AnswerNowIndicator.DisplayAnswerNowIndicator(SlideObject, MsoTriState.msoTrue)
                    End If
                    'Then reset the chart
                    ResetSlidesGraphs(SlideObject)
                End If
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ClearResponses.ResetSlideObjects - Exception: " + ex.Message +
                                                       "      Details: " + ex.StackTrace,
                                                        TalronoEnum.LogType.Errors.ToString(),
                                                        TalronoEnum.Target.Text.ToString(),
                                                        eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage("ClearResponses.ResetSlideObjects - End",
                                                      TalronoEnum.LogType.Enhanced.ToString(),
                                                      TalronoEnum.Target.Text.ToString(),
                                                      eventLogging)
    End Sub

    ''' <summary>
    ''' With clearAll False, only the texting data of the slide held in PowerPointCurrentSlideObject
    ''' is reset and the slides with that SlideID tag are marked unpolled. With clearAll True, every
    ''' slide named TextingSlide has its texting data reset; in both modes the matching slides have
    ''' their answer text emptied.
    ''' </summary>
    Public Sub ClearTextingSlideData(ByVal clearAll As Boolean)
        Dim powerpointApplicationObj As PowerPoint.Application = Nothing
        Try
            CommonVariableDeclaration.Log.WriteMessage("ClearResponses.ClearTextingSlideData - Start",
                                                       TalronoEnum.LogType.Enhanced.ToString(),
                                                       TalronoEnum.Target.Text.ToString(),
                                                       eventLogging)
            Dim textingSlideObj As TextingSlide = Nothing
            ' clear data for selected slide only
            If (clearAll = False) Then
                ' When no texting data exists for the current slide, textingSlideObj stays Nothing
                ' and the slide loop below is skipped.
                textingSlideObj = Common_Functions.GetTextingSlideObjectBySlideID(PowerPointCurrentSlideObject.Tags("SlideID"))
                If textingSlideObj IsNot Nothing Then
                    If textingSlideObj.selectedVotedAnswers IsNot Nothing Then
                        ' Array.Clear sets every selected answer back to its default value without
                        ' changing the array's length.
                        Array.Clear(textingSlideObj.selectedVotedAnswers, 0, textingSlideObj.selectedVotedAnswers.Length)
                    End If
                    If textingSlideObj.answersStringList IsNot Nothing Then
                        textingSlideObj.answersStringList.Clear()
                    End If
                    textingSlideObj.toggleButtonHits = 0
                    textingSlideObj.currentResponseOrder = textingSlideObj.ResponseOrder
                    textingSlideObj.tempAnswersStringList.Clear()
                End If
            Else
                ' A placeholder object is made only so the loop below runs; its slideID "0" is
                ' compared with each slide's tag, and TextingSlide slides are matched by name
                ' because clearAll is True.
                textingSlideObj = New TextingSlide()
                textingSlideObj.slideID = "0"
            End If
            If (textingSlideObj IsNot Nothing) Then
                powerpointApplicationObj = PowerPointWrapper.GetPowerPointApplicationObject()
                For Each slideObj As PowerPoint.Slide In powerpointApplicationObj.ActivePresentation.Slides
                    If slideObj.Tags("SlideID").Equals(textingSlideObj.slideID) OrElse (slideObj.Tags("SlideName").Equals("TextingSlide") AndAlso clearAll = True) Then
                        ' remove all data for texting slides
                        If clearAll = True Then
                            ' In the clear-all path the stored texting data is looked up per
                            ' slide, since the placeholder does not hold any answers.
                            Dim obj As TextingSlide = Common_Functions.GetTextingSlideObjectBySlideID(slideObj.Tags("SlideID"))
                            If obj.selectedVotedAnswers IsNot Nothing Then
                                Array.Clear(obj.selectedVotedAnswers, 0, obj.selectedVotedAnswers.Length)
                            End If
                            If obj.answersStringList IsNot Nothing Then
                                obj.answersStringList.Clear()
                            End If
                            obj.toggleButtonHits = 0
                            obj.currentResponseOrder = textingSlideObj.ResponseOrder
                            obj.tempAnswersStringList.Clear()
                        Else
                            ' The IsPolled tag is only reset here in single-slide mode; in
                            ' clear-all mode DoIt sets it for texting slides itself.
                            slideObj.Tags.Add("IsPolled", "No")
                        End If
                        For Each shape As Object In slideObj.Shapes
                            'Delete Input text
                            If shape.Name.Equals("Q&A_answers") Then
                                shape.TextFrame.TextRange.Text = String.Empty
                                shape.Visible = MsoTriState.msoFalse
                            ElseIf shape.Name.Equals("TextingBox2") Then
                                shape.TextFrame.TextRange.Text = String.Empty
                            End If
                        Next
                    End If
                Next
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ClearResponse.ClearTextingSlideData - Exception:  " + ex.Message +
                                                 "      Details: " + ex.StackTrace,
                                                  TalronoEnum.LogType.Errors.ToString(),
                                                  TalronoEnum.Target.Text.ToString(),
                                                  eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage("ClearResponses.ClearTextingSlideData - End",
                                                       TalronoEnum.LogType.Enhanced.ToString(),
                                                       TalronoEnum.Target.Text.ToString(),
                                                       eventLogging)
    End Sub

#End Region 'Reset slide shapes and graphs

    'This method deletes the extra shapes added bug QSOFT-2567
    Public Sub DeleteExtraShapesFromSlide(ByVal ppslide As PowerPoint.Slide)
        ' Keeps the first CountDownClock and the first ResponseCounter shape and deletes later
        ' ones. During a clear it also keeps answerCount + 1 TB_Datalabel shapes and deletes the
        ' rest: with 4 answer paragraphs, labels 1 to 5 stay and the sixth onward go. A slide
        ' without a Q&A_answers shape throws at the answer count and nothing is deleted.
        Dim shapeCounter As Int32 = 1
        Try
            Log.WriteMessage(" Connect.DeleteExtraShapesFromSlide - Start: ", _
                              TalronoEnum.LogType.Information.ToString, _
                              TalronoEnum.Target.Text.ToString, _
                              eventLogging)
            Dim datalabelCount As Integer = 0
            Dim countDownClock As Integer = 0
            Dim responseCounterCount As Integer
            Dim answerCount As Integer = ppslide.Shapes.Item("Q&A_answers").TextFrame.TextRange.Paragraphs(-1, -1).Count

            ' Shapes.Count is re-read on each pass because every deletion shrinks the collection.
            While shapeCounter <= ppslide.Shapes.Count
                If ppslide.Shapes.Item(shapeCounter).Name = "CountDownClock" Then
                    If countDownClock > 0 Then
                        ' Deleting shifts the later shapes down one index, so the counter is
                        ' stepped back and the same index is examined again on the next pass.
                        ppslide.Shapes.Item("CountDownClock").Delete()
                        shapeCounter -= 1
                    End If
                    countDownClock += 1
                ElseIf (ppslide.Shapes.Item(shapeCounter).Name.Equals("TB_Datalabel")) Then
                    If (_isInClearResponse) Then
                        ' datalabelCount starts at 0, so the test only becomes true once
                        ' answerCount + 1 labels have been seen.
                        If (datalabelCount > answerCount) Then
                            ppslide.Shapes.Item("TB_Datalabel").Delete()
                            shapeCounter -= 1
                        End If
                        datalabelCount += 1
                    End If
                ElseIf ppslide.Shapes.Item(shapeCounter).Name.Equals("ResponseCounter", StringComparison.CurrentCultureIgnoreCase) Then
                    If responseCounterCount > 0 Then
                        ppslide.Shapes.Item("ResponseCounter").Delete()
                        shapeCounter -= 1
                    End If
                    responseCounterCount += 1
                End If
                shapeCounter += 1
            End While
        Catch ex As Exception
            Log.WriteMessage(" Common Function.DeleteExtraShapesFromSlide - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString, _
                             TalronoEnum.LogType.Errors.ToString, _
                             TalronoEnum.Target.Text.ToString, _
                             eventLogging)
        End Try
        Log.WriteMessage(" Connect.DeleteExtraShapesFromSlide - End: ", _
                              TalronoEnum.LogType.Information.ToString, _
                              TalronoEnum.Target.Text.ToString, _
                              eventLogging)
    End Sub
End Class
