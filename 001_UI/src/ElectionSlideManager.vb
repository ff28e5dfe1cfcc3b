' Builds election voting slides in PowerPoint and keeps their answer and chart shapes in step.
' CreateElectionSlide takes the application from PowerPointWrapper, adds the slide through
' AddSlide, and records a descriptor row in a per-presentation DataTable inside GlobalDataSet. The
' remaining methods read voting settings back from slide tags. They also keep at most fifteen
' answer options in the left box "Q&A_answers", moving any overflow into a right box
' "Q&A_answers_New" with a matching right chart "Q&A_Charts_New". AddRemoveChartShapes removes the
' right chart only once the right answer box is gone, so it relies on AddRemoveAnswerTextShapes
' having cleared that box first. Errors are logged, not rethrown, so callers get default results
' or partly changed slides instead of exceptions.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.PowerPoint
Imports Microsoft.Office.Interop.Graph

Partial Public Class ElectionSlideManager

    ''' <summary>
    ''' Set by CreateElectionSlide. UpdateSlideDescriptorTable reads ActivePresentation from it, so
    ''' it must be assigned before any descriptor row can be written.
    ''' </summary>
    Public WithEvents localPowerPointApplication As PowerPoint.Application

    Public powerpointApplicationObject As PowerPoint.Application = Nothing

#Region "Create Election slide"
    ''' <summary>
    ''' Only the chart type, the voting flags, the cap and must-vote settings and votingType reach
    ''' AddSlide. The descriptor row is then written for the slide ID that AddSlide returns.
    ''' </summary>
    Public Sub CreateElectionSlide(ByVal chartType As String, ByVal maxChoicesCount As Integer, ByVal descriptorName As String, _
                               Optional ByVal maxVotesPerDescriptor As String = "0", _
                               Optional ByVal voteMoreThanOnce As Boolean = False, _
                               Optional ByVal firstVoteCount As Boolean = False, _
                               Optional ByVal blockVote As Boolean = False, _
                               Optional ByVal includeNonVoters As Boolean = False, _
                               Optional ByVal weightPerDescriptor As String = "0", _
                               Optional ByVal capRuleFlag As Boolean = False, _
                               Optional ByVal capRuleValue As String = "2", _
                               Optional ByVal votingType As String = "", _
                                Optional ByVal mustVoteFlag As Boolean = False, _
                                 Optional ByVal mustVoteValue As String = "1")
        ' If AddSlide throws, control jumps to the Catch before the descriptor update, so a failed
        ' slide gets no descriptor row.
        Dim slideID As String = Nothing
        Try
            Log.WriteMessage(" ElectionSlideManager.CreateElectionSlide -  Start ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            localPowerPointApplication = PowerPointWrapper.GetPowerPointApplicationObject()

            slideID = AddSlide(chartType, maxChoicesCount, voteMoreThanOnce, firstVoteCount, blockVote, _
                               includeNonVoters, votingType, capRuleFlag, capRuleValue, mustVoteFlag, mustVoteValue)

            ' The max-votes value is the literal "0". Because it is never empty, a row is written
            ' whenever descriptorName names a real descriptor.
            UpdateSlideDescriptorTable(slideID, descriptorName, "0")
        Catch ex As Exception
            ' The exception is only logged, so a caller cannot tell a created slide from a failed
            ' one.
            Log.WriteMessage(" ElectionSlideManager.CreateElectionSlide - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            Log.WriteMessage(" ElectionSlideManager.CreateElectionSlide -  End ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Appends one row (slide ID, descriptor name, max votes) to the table named after the active
    ''' presentation's ID. For example, ID "P1" gives the table "P1_SlideDescriptorDataTable". Rows
    ''' are never checked for duplicates, so two calls for one slide add two rows.
    ''' </summary>
    Private Sub UpdateSlideDescriptorTable(ByVal slideID As String, ByVal descriptorName As String, ByVal maxVotesPerDescriptor As String)
        Dim presentationID As String = String.Empty
        Dim table_name As String = String.Empty
        Dim dt As DataTable = Nothing
        Try
            Log.WriteMessage(" ElectionSlideManager.UpdateSlideDescriptorTable -  Start ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            ' A presentation without the "PresentationID" custom property makes this lookup throw,
            ' so the Catch logs it and no row is written.
            presentationID = localPowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").Value.ToString()
            table_name = presentationID + "_SlideDescriptorDataTable"

            ' A descriptor of "None" (in any letter case), an empty descriptor, or an empty
            ' max-votes value means no row is added.
            If Not descriptorName.Equals("None", StringComparison.CurrentCultureIgnoreCase) _
                                                AndAlso Not String.IsNullOrEmpty(descriptorName) _
                                                AndAlso Not String.IsNullOrEmpty(maxVotesPerDescriptor) Then

                Dim dr As DataRow = Nothing

                ' The table is created the first time any slide in this presentation needs it,
                ' then fetched by the same name.
                If GlobalDataSet.Tables(table_name) Is Nothing Then
                    CreateDataTableObject.CreateSlideDescriptorsDataTable(presentationID)
                End If

                dt = GlobalDataSet.Tables(table_name)
                dr = dt.NewRow

                dr("SlideID") = slideID
                dr("DescriptorName") = descriptorName
                dr("MaxVotesPerDescriptor") = maxVotesPerDescriptor

                dt.Rows.Add(dr)

                ' Accepting changes marks the new row as unchanged, so the table holds no pending
                ' edits afterwards.
                dt.AcceptChanges()
            End If
        Catch ex As Exception
            Log.WriteMessage(" VotingSlidePopup.UpdateSlideDescriptorTable - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            ' When the descriptor was skipped, dt is still Nothing at this point.
            Common_Functions.ReleaseObject(dt)
            Log.WriteMessage(" ElectionSlideManager.UpdateSlideDescriptorTable -  End ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Caps the options across both answer boxes at GetMaxChoicesCount. When the total is over the
    ''' cap, the last paragraph of the box being edited is deleted; rightSideAnswerTextChange picks
    ''' which box. Only one paragraph is removed per call. For example, a cap of 20 with 22 options
    ''' leaves 21.
    ''' </summary>
    Public Sub RestrictNewAnswerText(ByRef ppSlideObj As Slide)
        Try
            Log.DoLogging(" ElectionSlideManager.RestrictNewAnswerText -  Start ")
            Dim leftShape As Shape = ppSlideObj.Shapes.Item("Q&A_answers")
            ' Paragraphs(-1, -1) returns the whole text range, so Count is the number of
            ' paragraphs, one per answer option.
            Dim totalChoicesCount As Integer = leftShape.TextFrame.TextRange.Paragraphs(-1, -1).Count
            ' The right box may not exist. Shapes.Item then throws, the error is swallowed, and
            ' the count covers the left box alone.
            Try
                totalChoicesCount = totalChoicesCount + ppSlideObj.Shapes.Item("Q&A_answers_New").TextFrame.TextRange.Paragraphs(-1, -1).Count()
            Catch
            End Try

            If totalChoicesCount > GetMaxChoicesCount(ppSlideObj) Then
                If rightSideAnswerTextChange Then
                    Try
                        Dim rightShape As Shape = ppSlideObj.Shapes.Item("Q&A_answers_New")
                        ' Start = paragraph count with length -1 selects just the last paragraph,
                        ' which is the option most recently typed.
                        rightShape.TextFrame.TextRange.Paragraphs(rightShape.TextFrame.TextRange.Paragraphs(-1, -1).Count(), -1).Delete()
                    Catch
                    End Try
                Else
                    leftShape.TextFrame.TextRange.Paragraphs(leftShape.TextFrame.TextRange.Paragraphs(-1, -1).Count(), -1).Delete()
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.RestrictNewAnswerText - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            Log.DoLogging(" ElectionSlideManager.RestrictNewAnswerText -  End ")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the "ElectionSlide" tag holds a non-empty string. A failed lookup is
    ''' logged and gives False.
    ''' </summary>
    Public Shared Function IsElectionSlide(ByRef ppSlideObject As Slide) As Boolean
        Dim isElection As Boolean = False
        Try
            Log.DoLogging(" ElectionSlideManager.IsElectionSlide -  Start ")
            isElection = Not String.IsNullOrEmpty(ppSlideObject.Tags.Item("ElectionSlide"))
        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.IsElectionSlide - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            Log.DoLogging(" ElectionSlideManager.IsElectionSlide -  End ")
        End Try
        Return isElection
    End Function

    ''' <summary>
    ''' Returns the slide's "VotingType" tag as stored; it stays empty if reading the tag throws.
    ''' </summary>
    Public Shared Function ElectionSlideVotingType(ByRef ppSlideObject As Slide) As String
        Dim votingType As String = String.Empty
        Try
            Log.WriteMessage(" ElectionSlideManager.ElectionSlideVotingType -  Start ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            votingType = ppSlideObject.Tags.Item("VotingType")
        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.ElectionSlideVotingType - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ElectionSlideManager.ElectionSlideVotingType -  End ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
        Return votingType
    End Function

    ''' <summary>
    ''' Convert.ToBoolean accepts "True" or "False" in any case. Other text raises a
    ''' FormatException, which is caught, so the flag stays False.
    ''' </summary>
    Public Shared Function IsVoteMoreThanOnce(ByVal ppSlideObject As Slide) As Boolean
        Dim voteMoreThanOnceFlag As Boolean = False
        Try
            Log.WriteMessage(" ElectionSlideManager.IsVoteMoreThanOnce -  Start ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            voteMoreThanOnceFlag = Convert.ToBoolean(ppSlideObject.Tags.Item("VoteMoreThanOnce"))
        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.IsVoteMoreThanOnce - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ElectionSlideManager.IsVoteMoreThanOnce -  End ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
        Return voteMoreThanOnceFlag
    End Function

    ''' <summary>
    ''' This function is used to check if First Answer vote count is enabled for the election slide
    ''' </summary>
    ''' <param name="ppSlideObject">Slide object</param>
    ''' <returns>boolean</returns>
    Public Shared Function IsFirstVoteCount(ByRef ppSlideObject As Slide) As Boolean
        Dim firstVoteCountFlag As Boolean = False '' declaring a variable for firstVoteCount

        Try
            Log.WriteMessage(" ElectionSlideManager.IsFirstVoteCount -  Start ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging) '' logging

            ' The tag follows the same conversion rules as "VoteMoreThanOnce", so a malformed
            ' value yields False.
            firstVoteCountFlag = Convert.ToBoolean(ppSlideObject.Tags.Item("FirstVoteCount")) '' checking if firstVotecount is enabled
        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.IsFirstVoteCount - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging) '' logging error
        End Try
        Log.WriteMessage(" ElectionSlideManager.IsFirstVoteCount -  End ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging) '' logging
        Return firstVoteCountFlag '' returning value of First Answer Vote Count
    End Function

#End Region

    ''' <summary>
    ''' Rebalances answer options around fifteen per left box. More than fifteen pushes the extra
    ''' options to the top of the right box. Fewer than fifteen pulls options up from the right box
    ''' to fill the left one. Exactly fifteen changes nothing, but the blank-line and empty-box
    ''' cleanup in Finally still runs.
    ''' </summary>
    Public Sub AddRemoveAnswerTextShapes(ByRef ppSlideObj As Slide, optionCountInLeftTextBox As Integer)
        Dim screen_shape As Shape = Nothing
        Dim leftAnswerObj As Shape = Nothing
        Try
            Log.WriteMessage(" ElectionSlideManager.AddRemoveAnswerTextShapes -  Start ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            leftAnswerObj = ChartHelper.GetShapeObject(ppSlideObj, "Q&A_answers")

            ' For example, with 18 options the left paragraphs from 16 to 18 are prepended to the
            ' right box and then blanked in the left box, leaving 15 there.
            If optionCountInLeftTextBox > 15 Then               ''''If answer options in left text box > 15, move extra options to the right text box

                If ChartHelper.HasShape(ppSlideObj, "Q&A_answers_New") Then
                    screen_shape = ppSlideObj.Shapes("Q&A_answers_New")
                Else
                    screen_shape = AddRightSideAnswerTextBox(ppSlideObj)  ''Function to Add Right Side Answer Text Box
                    FormatRightAnswerTextToDefault(ppSlideObj)          ''Function to formatting Right Side Answer TextBox to Default
                End If

                With screen_shape
                    ' The right box is hidden while its text is rebuilt and shown again
                    ' afterwards.
                    .Visible = MsoTriState.msoFalse
                    ' The moved options come first, followed by CRLF and whatever the right box
                    ' already held, so existing right options move down.
                    .TextFrame.TextRange.Text = leftAnswerObj.TextFrame.TextRange.Paragraphs(16, optionCountInLeftTextBox - 10).Text.Trim() _
                                                + vbCrLf + .TextFrame.TextRange.Text.Trim()
                    .Visible = MsoTriState.msoTrue
                End With

                ' Joining texts can leave empty paragraphs in the right box, so they are cleared
                ' before the count is relied on again.
                Common_Functions.DeleteBlankAnswerOptions(screen_shape)   ''Function to Delete non Significant Answer Option
                ' The moved paragraphs are emptied rather than deleted. Their leftover blank lines
                ' are removed by DeleteBlankAnswerOptions in Finally.
                leftAnswerObj.TextFrame.TextRange.Paragraphs(16, optionCountInLeftTextBox - 15).Text = String.Empty

            ElseIf optionCountInLeftTextBox < 15 Then           ''''If answer options in left text box< 15, move necessary options from right to left text box

                If ChartHelper.HasShape(ppSlideObj, "Q&A_answers_New") AndAlso Not ppSlideObj.Shapes("Q&A_answers_New") Is Nothing Then

                    screen_shape = ppSlideObj.Shapes("Q&A_answers_New")

                    ' This is how many options the left box can still take. For example, 12
                    ' options in the left box leaves room for 3 from the right box.
                    Dim AtmostOptionsCount As Integer = 15 - optionCountInLeftTextBox

                    ' The pulled options are placed after the existing left paragraphs, wrapped in
                    ' CRLFs to keep paragraph breaks. Any extra blank lines are removed in
                    ' Finally.
                    leftAnswerObj.TextFrame.TextRange.Paragraphs(optionCountInLeftTextBox + 1, AtmostOptionsCount).Text = _
                                                                vbCrLf & _
                                                                screen_shape.TextFrame.TextRange.Paragraphs(0, AtmostOptionsCount).Text.Trim() _
                                                                & vbCrLf

                    ' The same leading paragraphs are deleted from the right box so no option
                    ' appears in both boxes.
                    screen_shape.TextFrame.TextRange.Paragraphs(0, AtmostOptionsCount).Delete()
                End If
            End If
            ' Stores the left box's text after rebalancing in isAnswerOptionTextChanged. Finally
            ' stores the right box's text in isRightSideAnswerOptionTextChanged, but only if that
            ' box still exists.
            isAnswerOptionTextChanged = leftAnswerObj.TextFrame.TextRange.Text
            CheckAndRemoveRightTextBox(ppSlideObj)                  ''Checking and Removing Right side answer text box if it has no text inside
        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.AdjustAnswerTextShapes - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            ' Cleanup runs inside its own Try so a failure here is logged separately and the shape
            ' releases below still happen.
            Try
                Common_Functions.DeleteBlankAnswerOptions(leftAnswerObj)              ''Function to Delete non Significant Answer Option
                ' This runs again after blank-line removal, because that removal can leave the
                ' right box empty.
                CheckAndRemoveRightTextBox(ppSlideObj)                      ''Checking and Removing Right side answer text box if it has no text inside
                screen_shape = ReturnShapeIfExist(ppSlideObj, "Q&A_answers_New")
                If Not screen_shape Is Nothing Then
                    isRightSideAnswerOptionTextChanged = screen_shape.TextFrame.TextRange.Text
                End If
            Catch ex As Exception
                Log.WriteMessage(" ElectionSlideManager.AdjustAnswerTextShapes - Exception 2: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
            End Try

            Common_Functions.ReleaseObject(screen_shape)
            Common_Functions.ReleaseObject(leftAnswerObj)
            Log.WriteMessage(" ElectionSlideManager.AddRemoveAnswerTextShapes -  End ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Called to set the chart's Default properties on slide
    ''' </summary>
    ''' <param name="ppChartShapeObj">STG:Chart shape object</param>
    Private Sub SetChartsDefaultProperties(ByRef ppChartShapeObj As Shape)
        ' Positions and restyles a chart shape. Every chart is set to Top 102 and Left 290, except
        ' "Q&A_Charts_New", which is shifted 300 points right (Left 590) and set to height 318.
        ' The shape is sent to the back, and its Graph chart becomes a clustered cylinder bar
        ' chart.
        Dim electionChart As Graph.Chart = Nothing
        Dim increaseWidth As Integer = 0
        Try
            Log.WriteMessage(" ElectionSlideManager.SetChartsDefaultProperties -  Start ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            ' The offset depends on the shape name, so callers must rename a new chart before
            ' calling this.
            If ppChartShapeObj.Name = "Q&A_Charts_New" Then
                increaseWidth = 300
                ppChartShapeObj.Height = 318
            End If

            With ppChartShapeObj
                .Visible = MsoTriState.msoTrue
                .Left = 290 + increaseWidth
                .Top = 102
                ' Sending the chart to the back keeps it behind the other shapes on the slide.
                .ZOrder(MsoZOrderCmd.msoSendToBack)
                electionChart = ppChartShapeObj.OLEFormat.Object
                electionChart.ChartType = Graph.XlChartType.xlCylinderBarClustered
                electionChart.Activate()
                Try
                    ' A failure to clear the wall formatting is ignored so the rest of the setup
                    ' stands.
                    electionChart.Walls.ClearFormats()
                Catch
                End Try
            End With
        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.SetChartsDefaultProperties - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            Try
                If Not electionChart Is Nothing Then
                    ' The Graph application opened by Activate is quit here whether or not the
                    ' setup succeeded.
                    electionChart.Application.Quit()
                End If
            Catch ex As Exception
                Log.WriteMessage(" ElectionSlideManager.SetChartsDefaultProperties - Exception2: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
            End Try
            Log.WriteMessage(" ElectionSlideManager.SetChartsDefaultProperties -  End ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Adds the right chart when the left box has more than fifteen options, reusing an existing
    ''' one if present. With fifteen or fewer, the right chart is deleted only if the right answer
    ''' box no longer exists. While the right box remains, its chart is kept.
    ''' </summary>
    Public Sub AddRemoveChartShapes(ByRef ppSlideObj As Slide, optionCountInLeftTextBox As Integer)

        Dim chartright As Shape = Nothing
        Try
            Log.WriteMessage(" ElectionSlideManager.AddRemoveChartShapes -  Start ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            If optionCountInLeftTextBox > 15 Then               ''''If answer options in left text box > 15, move charts with extra options to the right

                If ChartHelper.HasShape(ppSlideObj, "Q&A_Charts_New") Then
                    chartright = ppSlideObj.Shapes("Q&A_Charts_New")
                Else
                    chartright = AddRightSideChartObject(ppSlideObj)    ''Function to Add Right Side Chart object
                End If
            ElseIf optionCountInLeftTextBox <= 15 AndAlso Not ChartHelper.HasShape(ppSlideObj, "Q&A_answers_New") _
                AndAlso ChartHelper.HasShape(ppSlideObj, "Q&A_Charts_New") Then

                ' This check depends on AddRemoveAnswerTextShapes having already deleted an empty
                ' right answer box.
                ppSlideObj.Shapes("Q&A_Charts_New").Delete()         ''''If there is no right side answer text box, remove the right side chart
            End If
        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.AdjustChartShapes - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            Common_Functions.ReleaseObject(chartright)
            Log.WriteMessage(" ElectionSlideManager.AddRemoveChartShapes -  End ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
        End Try
    End Sub

#Region "Add Right Side Objects"

    ''' <summary>
    ''' Creates the right chart by copying the left chart "Q&amp;A_Charts" through the clipboard, so
    ''' the clipboard contents are replaced. The copy is renamed and repositioned, and every data
    ''' label on its first series is turned off. If a step fails, the returned shape may be only
    ''' partly set up, or Nothing.
    ''' </summary>
    Private Function AddRightSideChartObject(ByVal ppSlideObj As Slide) As Shape
        Dim chartObj As Shape = Nothing
        Dim sharedecisionChart As Graph.Chart = Nothing
        Try
            Log.WriteMessage(" ElectionSlideManager.AddRightSideChartObject -  Start ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            ppSlideObj.Shapes("Q&A_Charts").Copy()
            chartObj = ppSlideObj.Shapes.Paste(1)
            ' The rename must come before SetChartsDefaultProperties, which applies the right-side
            ' offset only to this name.
            chartObj.Name = "Q&A_Charts_New"

            SetChartsDefaultProperties(chartObj)                'Set ppChartShapeObj Default properties

            ' The chart is fetched again by name because SetChartsDefaultProperties quit the Graph
            ' application it had activated.
            sharedecisionChart = ppSlideObj.Shapes("Q&A_Charts_New").OLEFormat.Object

            sharedecisionChart.SeriesCollection(1).ApplyDataLabels(AutoText:=False, LegendKey:=False, ShowSeriesName:=False, _
                                                                    ShowCategoryName:=False, ShowValue:=False, _
                                                                    ShowPercentage:=False, ShowBubbleSize:=False)
        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.AddRightSideChartObject - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            Try
                If Not sharedecisionChart Is Nothing Then
                    ' Update pushes the label changes back to the slide before the Graph
                    ' application is quit.
                    sharedecisionChart.Application.Update()
                    sharedecisionChart.Application.Quit()
                End If
            Catch ex As Exception
                Log.WriteMessage(" ElectionSlideManager.AddRightSideChartObject - Exception2: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
            End Try
            Log.WriteMessage(" ElectionSlideManager.AddRightSideChartObject -  End ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Return chartObj
    End Function

    ''' <summary>
    ''' Adds an empty horizontal text box named "Q&amp;A_answers_New", the name every other method
    ''' uses to find the right answer box. It returns Nothing if AddTextbox throws.
    ''' </summary>
    Public Function AddRightSideAnswerTextBox(ByVal ppSlideObj As Slide) As Shape
        Dim answerText As Shape = Nothing
        Try
            Log.WriteMessage(" ElectionSlideManager.AddRightSideAnswerTextBox -  Start ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            answerText = ppSlideObj.Shapes.AddTextbox(MsoTextOrientation.msoTextOrientationHorizontal, 10, 10, 100, 150)
            answerText.Name = "Q&A_answers_New"
            AlignAnswerTextShapeObject(ppSlideObj)
        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.AddRightSideAnswerTextBox - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ElectionSlideManager.AddRightSideAnswerTextBox -  End ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
        Return answerText
    End Function

#End Region

    ''' <summary>
    ''' Deletes the right answer box when its text is only whitespace. For example, text made only
    ''' of paragraph breaks trims to empty and the box is removed.
    ''' </summary>
    Public Sub CheckAndRemoveRightTextBox(ByRef ppSlideObject As Slide)
        Dim screen_shape As Shape = Nothing
        Try
            Log.WriteMessage(" ElectionSlideManager.CheckAndRemoveRightTextBox -  Start ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            screen_shape = ReturnShapeIfExist(ppSlideObject, "Q&A_answers_New")
            If screen_shape IsNot Nothing AndAlso String.IsNullOrEmpty(screen_shape.TextFrame.TextRange.Text.Trim()) Then
                screen_shape.Delete()
            End If
        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.CheckAndRemoveRightTextBox - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            Common_Functions.ReleaseObject(screen_shape)
            Log.WriteMessage(" ElectionSlideManager.CheckAndRemoveRightTextBox -  End ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
        End Try

    End Sub


    ''' <summary>
    ''' Counts the paragraphs of the left box plus, if present, the right box. For example, 15 and 4
    ''' give 19. A missing right box is logged and only the left count is returned. A missing left
    ''' box returns 0.
    ''' </summary>
    Public Shared Function GetTotalChoicesCount(ByRef ppSlideObj As Slide) As Integer
        Dim totalOptions As Integer = 0
        Try
            Log.DoLogging(" ElectionSlideManager.GetTotalChoicesCount -  Start ")
            totalOptions = ppSlideObj.Shapes.Item("Q&A_answers").TextFrame.TextRange.Paragraphs(-1, -1).Count()
            Try
                totalOptions = totalOptions + ppSlideObj.Shapes.Item("Q&A_answers_New").TextFrame.TextRange.Paragraphs(-1, -1).Count()
            Catch ex As Exception
                Log.WriteMessage(" ElectionSlideManager.GetTotalChoicesCount - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
            End Try
        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.GetTotalChoicesCount - Exception2: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            Log.DoLogging(" ElectionSlideManager.GetTotalChoicesCount -  End ")
        End Try
        Return totalOptions
    End Function

End Class
