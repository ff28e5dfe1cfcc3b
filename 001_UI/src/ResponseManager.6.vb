' Prepares the response-manager form each time it loads over a running slide show. It resolves the
' current PowerPoint slide through the active presentation and reads that slide's tags to choose
' tooltip and status-label text. It then wires keyboard handling and application hooking for the
' slide type. For slides whose IsPolled tag is "No", it also opens polling: most menu items are
' disabled, the FastestResponder tag is cleared, and the expected response count comes from team
' data, a slide tag or a default of 5. All setup sits in one Try, so any failure is logged, skips
' the remaining setup, and still releases the slide reference.
Imports System.Deployment.Application
Imports System.Security.Permissions
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.PowerPoint
Imports Microsoft.VisualBasic.MsgBoxResult
Imports System.Timers
Imports System.Runtime.ExceptionServices

Partial Public Class ResponseManager
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on the form's Load event. The HandleProcessCorruptedStateExceptions attribute lets the
    ''' Catch below also receive corrupted-state exceptions, such as access violations surfacing
    ''' through COM interop with PowerPoint, so they are logged rather than ending the process. The
    ''' steps run in a fixed order: resolve the slide, set labels and tooltips from its tags,
    ''' position the control bar, wire handlers per slide type, and only then assign hot keys and
    ''' expand or hide the control bar.
    ''' </summary>
    <HandleProcessCorruptedStateExceptions()>
    Public Sub ResponseManager_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Declared outside the Try so the Finally block can release it even when a later step
        ' throws.
        Dim currentSlide As Microsoft.Office.Interop.PowerPoint.Slide = Nothing
        Try
            Log.WriteMessage("" & " ResponseManager.ResponseManager_Load - Start: ", LogType.Information.ToString(), Target.Text.ToString, eventLogging)
            Dim boolVar As Boolean = isPresenterView
            ' Clears the escape flag on every load so an Escape state from an earlier session does
            ' not carry into this one.
            _IsEscapePressed = False


        _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
        ' Looks the slide up again by the SlideID of PowerPointCurrentSlideObject, giving a
        ' reference taken from the active presentation's Slides collection. This is the object
        ' whose tags are read and written below and which is released in Finally.
        currentSlide = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(PowerPointCurrentSlideObject.SlideID)

        Dim objElectionSlideManager As New ElectionSlideManager()

        Dim isCurrentElectionSlide As Boolean = ElectionSlideManager.IsElectionSlide(currentSlide)

        ' The status label starts hidden at load; the text assigned below only prepares what it
        ' will show.
        lblSlideStatusShow.Visible = False

        ' The chart shape name is read from currentSlide but checked against
        ' PowerPointCurrentSlideObject; both refer to the slide with the same SlideID.
        Dim _chartShapeName As String = ChartHelper.GetChartShapeNameFromSlide(currentSlide)

        If ChartHelper.HasShape(PowerPointCurrentSlideObject, _chartShapeName) Then
            ' Only the comparing-responses chart sets a label here, and later branches can
            ' overwrite it. For example, a non-election slide whose SlideName tag is not
            ' "TextingSlide" always ends up with "Percentage of Votes".
            If _chartShapeName.Equals("ComparingResponsesChart", StringComparison.CurrentCultureIgnoreCase) Then
                If ChartHelper.getCurrentVotesViewStatus(PowerPointCurrentSlideObject) = "Percentage" Then
                    lblSlideStatusShow.Text = "Percentage of Votes"
                Else
                    lblSlideStatusShow.Text = "Absolute Votes"
                End If
            End If
        End If

        ' On election slides, block-vote slides get a block/percent/count tooltip for F3. Other
        ' election slides get the percent/count tooltip plus a weighted/unweighted toggle on
        ' Shift+F3.
        If isCurrentElectionSlide Then
            Dim istatus As String
            Dim votePercentageStatus As String
            Dim rawPercentageStatus As String
            Dim lastWeightedToggledValue As String
            ' CBool accepts "True" or "False" in any letter case. A tag value that is not a
            ' Boolean string makes it throw, which jumps to the Catch and skips everything after
            ' this point.
            If CBool(currentSlide.Tags.Item("BlockVote")) Then
                PercentCountToggleToolStripMenuItem.ToolTipText = "Block/Percent/Count Toggle(F3)"
                istatus = currentSlide.Tags.Item("BlockVotePercentage")
                votePercentageStatus = currentSlide.Tags.Item("rawPercentage")
                rawPercentageStatus = currentSlide.Tags.Item("RawNumberVotes")
                ' Checked in priority order block, percentage, raw, each compared case-sensitively
                ' with "True". If none matches, the label keeps whatever text it had before.
                If istatus.Equals("True") Then
                    lblSlideStatusShow.Text = "Block Votes"
                ElseIf votePercentageStatus.Equals("True") Then
                    lblSlideStatusShow.Text = "Percentage of Votes"
                ElseIf rawPercentageStatus.Equals("True") Then
                    lblSlideStatusShow.Text = "Absolute Votes"
                End If
            Else
                PercentCountToggleToolStripMenuItem.ToolTipText = "Percent/Count Toggle (F3)"
                WeightedUnWeightedToggleToolStripMenuItem.ToolTipText = "Weighted/Unweighted Toggle(Shift + F3)"
                lastWeightedToggledValue = currentSlide.Tags.Item("LastWeightedToggledValue")
                ' DefaultVotesView is set to "Number" just before it is tested. So with no saved
                ' toggle value, the label becomes "Absolute votes" and ToggleToWeightedGraph is
                ' written as "False".
                DefaultVotesView = "Number"

                If String.IsNullOrEmpty(lastWeightedToggledValue) Then
                    If DefaultVotesView.Equals("Percentage") Then
                        currentSlide.Tags.Add("ToggleToWeightedGraph", "True")
                        lblSlideStatusShow.Text = "Percentage - weighted"
                    Else
                        currentSlide.Tags.Add("ToggleToWeightedGraph", "False")
                        lblSlideStatusShow.Text = "Absolute votes"
                    End If
                Else
                    ' Saved values are compared ignoring case in the current culture. "Absolute
                    ' votes" and "Percentage" only change the label and leave
                    ' ToggleToWeightedGraph as it was. Any other value, such as "Percentage -
                    ' weighted", falls to the last branch, which marks the weighted graph and
                    ' shows "Percentage - weighted".
                    If lastWeightedToggledValue.Equals("Absolute votes - weighted", StringComparison.CurrentCultureIgnoreCase) Then
                        lblSlideStatusShow.Text = "Absolute votes - weighted"
                        currentSlide.Tags.Add("ToggleToWeightedGraph", "True")
                    ElseIf lastWeightedToggledValue.Equals("Absolute votes", StringComparison.CurrentCultureIgnoreCase) Then
                        lblSlideStatusShow.Text = "Absolute votes"
                    ElseIf lastWeightedToggledValue.Equals("Percentage", StringComparison.CurrentCultureIgnoreCase) Then
                        lblSlideStatusShow.Text = "Percentage"
                    Else
                        currentSlide.Tags.Add("ToggleToWeightedGraph", "True")
                        lblSlideStatusShow.Text = "Percentage - weighted"
                    End If
                End If
            End If

        Else
            ' On non-election slides, texting slides get the alpha/chrono tooltip and keep the
            ' label text set so far. Every other slide type gets the percent/count tooltip and a
            ' fixed "Percentage of Votes" label.
            If currentSlide.Tags.Item("SlideName").Equals("TextingSlide") Then
                PercentCountToggleToolStripMenuItem.ToolTipText = "Alpha/Chrono Toggle (F3)"
            Else
                PercentCountToggleToolStripMenuItem.ToolTipText = "Percent/Count Toggle (F3)"
                lblSlideStatusShow.Text = "Percentage of Votes"
            End If
        End If

        SetControlBarPosition(currentSlide)

        ' Only Office 15.0 and 16.0 start the cursor timer here, and only this path raises
        ' moveMouseFlag. Removing before adding keeps MoveCursor attached once even if Load runs
        ' again; RemoveHandler for a handler that was never added does nothing.
        If officeVersion.Equals("15.0") OrElse officeVersion.Equals("16.0") Then
            RemoveHandler TimerForMoveCursor.Elapsed, AddressOf MoveCursor
            AddHandler TimerForMoveCursor.Elapsed, AddressOf MoveCursor
            TimerForMoveCursor.Start()
            moveMouseFlag = True
        End If


        ' Each case wires KeyboardDown, either on the form itself for Office 14.0, 15.0 and 16.0
        ' or on m_Events otherwise, and then calls SubscribeApplicationHooking. When IsPolled is
        ' "No", the case also opens polling, locks the menu and sets the expected response count.
        ' An already polled slide only gets its handlers.
        Select Case currentSlide.Tags.Item("SlideName").ToString
            Case "Q&A_QSlide"

                ' An unpolled Q&A slide opens polling: the label turns green and most menu
                ' commands are disabled. FastestResponder is reset to an empty value so a new
                ' fastest responder can be stored for this round.
                If (currentSlide.Tags.Item("IsPolled") = "No") Then

                    If officeVersion.Equals("15.0") OrElse officeVersion.Equals("16.0") OrElse officeVersion.Equals("14.0") Then
                        RemoveHandler Me.KeyDown, AddressOf KeyboardDown
                        AddHandler Me.KeyDown, AddressOf KeyboardDown
                        Log.WriteMessage("" & " ResponseManager.ResponseManager_Load - Qa slide keyboard handler added: ", LogType.Information.ToString(), Target.Text.ToString, eventLogging)
                    Else
                        RemoveHandler m_Events.KeyDown, AddressOf KeyboardDown
                        AddHandler m_Events.KeyDown, AddressOf KeyboardDown
                    End If

                    SubscribeApplicationHooking()

                    Log.WriteMessage("" & " ResponseManager.ResponseManager_Load - Qa slide mouse handler added: ", LogType.Information.ToString(), Target.Text.ToString, eventLogging)
                    Pollinglabel.Text = "Polling Open"

                    'Changing the color to light green when the the polling is opened using F3 hotkey
                    Pollinglabel.BackColor = Color.LightGreen

                    ' Nothing in this method re-enables these items; already polled slides simply
                    ' leave them in their current state.
                    QuickSlideToolStripMenuItem.Enabled = False
                    HideOrShowControlBarToolStripMenuItem.Enabled = False
                    PercentCountToggleToolStripMenuItem.Enabled = False
                    DataFilteringToolStripMenuItem.Enabled = False
                    ResumeCurrentPolledSlideToolStripMenuItem.Enabled = False
                    ExpandControlBarToolStripMenuItem.Enabled = False
                    ShowTopIndividualScoreToolStripMenuItem.Enabled = False
                    ShowTeamScoreToolStripMenuItem.Enabled = False
                    tsmiClearResponse.Enabled = False
                    ShowHideResults.Enabled = False
                    WeightedUnWeightedToggleToolStripMenuItem.Enabled = False
                    currentSlide.Tags.Add("FastestResponder", "")
                Else
                    If officeVersion.Equals("15.0") OrElse officeVersion.Equals("16.0") OrElse officeVersion.Equals("14.0") Then
                        RemoveHandler Me.KeyDown, AddressOf KeyboardDown
                        AddHandler Me.KeyDown, AddressOf KeyboardDown
                        Log.WriteMessage("" & " ResponseManager.ResponseManager_Load - Qa slide else keyboard handler added: ", LogType.Information.ToString(), Target.Text.ToString, eventLogging)
                    Else
                        RemoveHandler m_Events.KeyDown, AddressOf KeyboardDown
                        AddHandler m_Events.KeyDown, AddressOf KeyboardDown
                    End If

                    SubscribeApplicationHooking()

                    Log.WriteMessage("" & " ResponseManager.ResponseManager_Load - Qa slide else mouse handler added: ", LogType.Information.ToString(), Target.Text.ToString, eventLogging)

                End If

                If (currentSlide.Tags.Item("IsPolled") = "No") Then

                    ' With keyboard input, the count follows the team-members table, capped at 5.
                    ' For example, 8 rows give NumberOfValidResponses 5 and AnswersIntegerArray
                    ' bounds 0 to 5, while 3 rows give 3 and bounds 0 to 3. ReDim Preserve keeps
                    ' the existing values below the new bound.
                    If InputDeviceSelectedString.Equals("Keyboard Values") Then
                        Dim tableName As String = String.Empty
                        ' The table name is the presentation's PresentationID custom document
                        ' property followed by "_TeamMembersDataTable". DataSet.Tables returns
                        ' Nothing when no table has that name, and the next test relies on that.
                        tableName = currentSlide.Application.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_TeamMembersDataTable"

                        If (GlobalDataSet.Tables(tableName) IsNot Nothing) Then
                            If (GlobalDataSet.Tables(tableName).Rows.Count > 5) Then
                                ReDim Preserve AnswersIntegerArray(5)
                                NumberOfValidResponses = 5
                            Else
                                ReDim Preserve AnswersIntegerArray(GlobalDataSet.Tables(tableName).Rows.Count)
                                NumberOfValidResponses = GlobalDataSet.Tables(tableName).Rows.Count
                            End If
                        Else
                            ReDim Preserve AnswersIntegerArray(5)
                            NumberOfValidResponses = 5
                        End If

                    ElseIf InputDeviceSelectedString.Equals("Simulated Data") Then
                        Dim simulatedTable As String = String.Empty
                        simulatedTable = currentSlide.Application.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_TeamMembersDataTable"

                        ' With simulated data, a team table with rows sets both the array bound
                        ' and the count to its row count, without the cap of 5. A table that
                        ' exists but has no rows leaves NumberOfValidResponses and the array
                        ' unchanged. With no table, the count comes from the SimulatedVoteCount
                        ' slide value or falls back to 5, and the array is not resized.
                        If Not GlobalDataSet.Tables(simulatedTable) Is Nothing Then
                            If GlobalDataSet.Tables(simulatedTable).Rows.Count > 0 Then
                                ReDim Preserve AnswersIntegerArray(GlobalDataSet.Tables(simulatedTable).Rows.Count)
                                NumberOfValidResponses = GlobalDataSet.Tables(simulatedTable).Rows.Count
                            End If
                        Else
                            ' isInteger screens the stored value first, so Convert.ToInt32 only
                            ' sees text that passes that check.
                            If isInteger(LoadValue(currentSlide, "SimulatedVoteCount")) Then
                                NumberOfValidResponses = Convert.ToInt32(LoadValue(currentSlide, "SimulatedVoteCount"))
                            Else
                                NumberOfValidResponses = 5
                            End If

                        End If
                    End If

                End If

            ' Ranking, rating and focus slides follow the same handler and menu pattern as Q&A
            ' slides.
            Case "RankingSlide", "RatingSlide", "FocusSlide"

                If (currentSlide.Tags.Item("IsPolled") = "No") Then

                    If officeVersion.Equals("15.0") OrElse officeVersion.Equals("16.0") OrElse officeVersion.Equals("14.0") Then
                        RemoveHandler Me.KeyDown, AddressOf KeyboardDown
                        AddHandler Me.KeyDown, AddressOf KeyboardDown
                        Log.WriteMessage("" & " ResponseManager.ResponseManager_Load - Ranking , Rating , focus keyboard handler added: ", LogType.Information.ToString(), Target.Text.ToString, eventLogging)
                    Else
                        RemoveHandler m_Events.KeyDown, AddressOf KeyboardDown
                        AddHandler m_Events.KeyDown, AddressOf KeyboardDown
                    End If

                    SubscribeApplicationHooking()

                    Pollinglabel.Text = "Polling Open"

                    'Changing the color to light green when the the polling is opened using F3 hotkey
                    Pollinglabel.BackColor = Color.LightGreen

                    QuickSlideToolStripMenuItem.Enabled = False
                    HideOrShowControlBarToolStripMenuItem.Enabled = False
                    PercentCountToggleToolStripMenuItem.Enabled = False
                    DataFilteringToolStripMenuItem.Enabled = False
                    ResumeCurrentPolledSlideToolStripMenuItem.Enabled = False
                    ExpandControlBarToolStripMenuItem.Enabled = False
                    ShowTopIndividualScoreToolStripMenuItem.Enabled = False
                    ShowTeamScoreToolStripMenuItem.Enabled = False
                    tsmiClearResponse.Enabled = False
                    ShowHideResults.Enabled = False
                    WeightedUnWeightedToggleToolStripMenuItem.Enabled = False
                    currentSlide.Tags.Add("FastestResponder", "")
                Else
                    If officeVersion.Equals("15.0") OrElse officeVersion.Equals("16.0") OrElse officeVersion.Equals("14.0") Then
                        RemoveHandler Me.KeyDown, AddressOf KeyboardDown
                        AddHandler Me.KeyDown, AddressOf KeyboardDown
                        Log.WriteMessage("" & " ResponseManager.ResponseManager_Load - Ranking , Rating , focus else keyboard handler added: ", LogType.Information.ToString(), Target.Text.ToString, eventLogging)
                    Else
                        RemoveHandler m_Events.KeyDown, AddressOf KeyboardDown
                        AddHandler m_Events.KeyDown, AddressOf KeyboardDown
                    End If

                    SubscribeApplicationHooking()

                    Log.WriteMessage("" & " ResponseManager.ResponseManager_Load - Ranking , Rating , focus else mouse handler added: ", LogType.Information.ToString(), Target.Text.ToString, eventLogging)

                End If

                If (currentSlide.Tags.Item("IsPolled") = "No") Then
                    ' Here keyboard input fixes the count at 5, with array bounds 0 to 5, and
                    ' never consults the team table. Simulated data uses SimulatedVoteCount or 5
                    ' and leaves the array size alone.
                    If InputDeviceSelectedString.Equals("Keyboard Values") Then
                        ReDim Preserve AnswersIntegerArray(5)
                        NumberOfValidResponses = 5
                    ElseIf InputDeviceSelectedString.Equals("Simulated Data") Then
                        If isInteger(LoadValue(currentSlide, "SimulatedVoteCount")) Then
                            NumberOfValidResponses = Convert.ToInt32(LoadValue(currentSlide, "SimulatedVoteCount"))
                        Else
                            NumberOfValidResponses = 5
                        End If
                    End If
                End If

            ' Texting slides open polling like the cases above, but only simulated data sets a
            ' count. With keyboard input, NumberOfValidResponses keeps its previous value and
            ' AnswersIntegerArray is not resized.
            Case "TextingSlide"

                If (currentSlide.Tags.Item("IsPolled") = "No") Then

                    If officeVersion.Equals("15.0") OrElse officeVersion.Equals("16.0") OrElse officeVersion.Equals("14.0") Then
                        RemoveHandler Me.KeyDown, AddressOf KeyboardDown
                        AddHandler Me.KeyDown, AddressOf KeyboardDown
                        Log.WriteMessage("" & " ResponseManager.ResponseManager_Load - TEXTING_SLIDE keyboard handler added: ", LogType.Information.ToString(), Target.Text.ToString, eventLogging)
                    Else
                        RemoveHandler m_Events.KeyDown, AddressOf KeyboardDown
                        AddHandler m_Events.KeyDown, AddressOf KeyboardDown
                    End If

                    SubscribeApplicationHooking()

                    Log.WriteMessage("" & " ResponseManager.ResponseManager_Load - TEXTING_SLIDE mouse handler added: ", LogType.Information.ToString(), Target.Text.ToString, eventLogging)
                    Pollinglabel.Text = "Polling Open"

                    'Changing the color to light green when the the polling is opened using F3 hotkey
                    Pollinglabel.BackColor = Color.LightGreen

                    If InputDeviceSelectedString.Equals("Simulated Data") Then
                        If isInteger(LoadValue(currentSlide, "SimulatedVoteCount")) Then
                            NumberOfValidResponses = Convert.ToInt32(LoadValue(currentSlide, "SimulatedVoteCount"))
                        Else
                            NumberOfValidResponses = 5
                        End If
                    End If

                    QuickSlideToolStripMenuItem.Enabled = False
                    HideOrShowControlBarToolStripMenuItem.Enabled = False
                    PercentCountToggleToolStripMenuItem.Enabled = False
                    DataFilteringToolStripMenuItem.Enabled = False
                    ResumeCurrentPolledSlideToolStripMenuItem.Enabled = False
                    ExpandControlBarToolStripMenuItem.Enabled = False
                    ShowTopIndividualScoreToolStripMenuItem.Enabled = False
                    ShowTeamScoreToolStripMenuItem.Enabled = False
                    tsmiClearResponse.Enabled = False
                    ShowHideResults.Enabled = False
                    WeightedUnWeightedToggleToolStripMenuItem.Enabled = False
                    currentSlide.Tags.Add("FastestResponder", "")
                Else
                    If officeVersion.Equals("15.0") OrElse officeVersion.Equals("16.0") OrElse officeVersion.Equals("14.0") Then
                        RemoveHandler Me.KeyDown, AddressOf KeyboardDown
                        AddHandler Me.KeyDown, AddressOf KeyboardDown
                        ' For an already polled texting slide, the cursor timer is also started on
                        ' Office 14.0, which the earlier version check excludes. On 15.0 and 16.0
                        ' the timer was already started above, and remove-then-add keeps a single
                        ' MoveCursor subscription; moveMouseFlag is not set on this path.
                        RemoveHandler TimerForMoveCursor.Elapsed, AddressOf MoveCursor
                        AddHandler TimerForMoveCursor.Elapsed, AddressOf MoveCursor
                        TimerForMoveCursor.Start()
                        Log.WriteMessage("" & " ResponseManager.ResponseManager_Load - TEXTING_SLIDE else keyboard handler added: ", LogType.Information.ToString(), Target.Text.ToString, eventLogging)
                    Else
                        RemoveHandler m_Events.KeyDown, AddressOf KeyboardDown
                        AddHandler m_Events.KeyDown, AddressOf KeyboardDown
                    End If

                    SubscribeApplicationHooking()

                    Log.WriteMessage("" & " ResponseManager.ResponseManager_Load - TEXTING_SLIDE else mouse handler added: ", LogType.Information.ToString(), Target.Text.ToString, eventLogging)
                End If


            ' Sign-in slides mirror texting slides: a simulated-data count when opening polling,
            ' and the cursor timer on Office 14.0 to 16.0 when already polled.
            Case "SignInSlide"

                If (currentSlide.Tags.Item("IsPolled") = "No") Then

                    If officeVersion.Equals("15.0") OrElse officeVersion.Equals("16.0") OrElse officeVersion.Equals("14.0") Then
                        RemoveHandler Me.KeyDown, AddressOf KeyboardDown
                        AddHandler Me.KeyDown, AddressOf KeyboardDown
                        Log.WriteMessage("" & " ResponseManager.ResponseManager_Load - SIGNIN_SLIDE keyboard handler added: ", LogType.Information.ToString(), Target.Text.ToString, eventLogging)
                    Else
                        RemoveHandler m_Events.KeyDown, AddressOf KeyboardDown
                        AddHandler m_Events.KeyDown, AddressOf KeyboardDown
                    End If

                    SubscribeApplicationHooking()

                    Log.WriteMessage("" & " ResponseManager.ResponseManager_Load - SIGNIN_SLIDE mouse handler added: ", LogType.Information.ToString(), Target.Text.ToString, eventLogging)
                    Pollinglabel.Text = "Polling Open"

                    'Changing the color to light green when the the polling is opened using F3 hotkey
                    Pollinglabel.BackColor = Color.LightGreen

                    If InputDeviceSelectedString.Equals("Simulated Data") Then
                        If isInteger(LoadValue(currentSlide, "SimulatedVoteCount")) Then
                            NumberOfValidResponses = Convert.ToInt32(LoadValue(currentSlide, "SimulatedVoteCount"))
                        Else
                            NumberOfValidResponses = 5
                        End If
                    End If

                    QuickSlideToolStripMenuItem.Enabled = False
                    HideOrShowControlBarToolStripMenuItem.Enabled = False
                    PercentCountToggleToolStripMenuItem.Enabled = False
                    DataFilteringToolStripMenuItem.Enabled = False
                    ResumeCurrentPolledSlideToolStripMenuItem.Enabled = False
                    ExpandControlBarToolStripMenuItem.Enabled = False
                    ShowTopIndividualScoreToolStripMenuItem.Enabled = False
                    ShowTeamScoreToolStripMenuItem.Enabled = False
                    tsmiClearResponse.Enabled = False
                    ShowHideResults.Enabled = False
                    WeightedUnWeightedToggleToolStripMenuItem.Enabled = False
                    currentSlide.Tags.Add("FastestResponder", "")
                Else
                    If officeVersion.Equals("15.0") OrElse officeVersion.Equals("16.0") OrElse officeVersion.Equals("14.0") Then
                        RemoveHandler Me.KeyDown, AddressOf KeyboardDown
                        AddHandler Me.KeyDown, AddressOf KeyboardDown
                        RemoveHandler TimerForMoveCursor.Elapsed, AddressOf MoveCursor
                        AddHandler TimerForMoveCursor.Elapsed, AddressOf MoveCursor
                        TimerForMoveCursor.Start()
                        Log.WriteMessage("" & " ResponseManager.ResponseManager_Load - SIGNIN_SLIDE else keyboard handler added: ", LogType.Information.ToString(), Target.Text.ToString, eventLogging)
                    Else
                        RemoveHandler m_Events.KeyDown, AddressOf KeyboardDown
                        AddHandler m_Events.KeyDown, AddressOf KeyboardDown
                    End If

                    SubscribeApplicationHooking()

                    Log.WriteMessage("" & " ResponseManager.ResponseManager_Load - SIGNIN_SLIDE else mouse handler added: ", LogType.Information.ToString(), Target.Text.ToString, eventLogging)
                End If

            ' Any other slide type never opens polling here; it only gets the keyboard handler and
            ' application hooking, whatever its IsPolled tag says.
            Case Else

                If officeVersion.Equals("15.0") OrElse officeVersion.Equals("16.0") OrElse officeVersion.Equals("14.0") Then
                    RemoveHandler Me.KeyDown, AddressOf KeyboardDown
                    AddHandler Me.KeyDown, AddressOf KeyboardDown
                    Log.WriteMessage("" & " ResponseManager.ResponseManager_Load - else case keyboard handler added: ", LogType.Information.ToString(), Target.Text.ToString, eventLogging)
                Else
                    RemoveHandler m_Events.KeyDown, AddressOf KeyboardDown
                    AddHandler m_Events.KeyDown, AddressOf KeyboardDown
                End If

                SubscribeApplicationHooking()

                Log.WriteMessage("" & " ResponseManager.ResponseManager_Load - else case mouse handler added: ", LogType.Information.ToString(), Target.Text.ToString, eventLogging)

        End Select

        ' Runs only when every earlier step succeeded; an exception anywhere above skips hot-key
        ' assignment and both control-bar updates.
        AssignHotKeys()

            ExpandORCollapseControlBar()
            HideOrShowControlBar()

        Catch ex As Exception
            ' Logs the message and stack trace and then swallows the exception, so the form still
            ' opens, possibly only partly set up.
            Log.WriteMessage("" & " ResponseManager.ResponseManager_Load - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), LogType.Errors.ToString(), Target.Text.ToString, eventLogging)
        Finally
            ' Releases the slide's COM reference whether setup finished or failed.
            ReleaseObject(currentSlide)
        End Try
        ' Sits after the Try block, so the End entry is written both after success and after a
        ' caught failure.
        Log.WriteMessage("" & " ResponseManager.ResponseManager_Load - End: ", LogType.Information.ToString(), Target.Text.ToString, eventLogging)
    End Sub

End Class
