' Handles ribbon button clicks for an Office add-in, mostly by forwarding to methods on thisAddin
' that insert slides, build reports or change a chart type. The chart-type and object menus are
' split buttons: each item handler stores its own Label in a shared field (lastBtnChart or
' lastBtnObjects), and a click on the menu itself matches that stored label to call the same item
' handler again. Web help buttons open fixed addresses with Process.Start, and the elections
' button shows a modal popup held in the shared ElectionSlidePopupObject field. Every handler
' writes Start, End and Exception messages to Log, and catches exceptions without rethrowing them.
Imports Microsoft.Office.Tools.Ribbon
Imports UI.TalronoEnum
Imports UI.CommonVariableDeclaration
Imports UI.Common_Functions

Partial Public Class Main
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

#Region "'Other' Controls Tab"

#Region "Other Slide"
    ''' <summary>
    ''' Despite its name, this runs on menuObjects.Click. It repeats the last item chosen from that
    ''' menu by comparing lastBtnObjects with each item's current Label and calling the matching
    ''' handler directly.
    ''' </summary>
    Private Sub menuOtherSlide_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles menuObjects.Click

        Try
            Log.WriteMessage(" Main.menuOtherSlide_Click - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' Select Case compares strings, so the match depends on Label text at run time. If two
            ' items had the same label, only the first matching case would run. For example, when
            ' lastBtnObjects equals btnMean.Label, only btnMean_Click is called.
            Select Case lastBtnObjects
                Case btnCountDownClock.Label
                    ' Nothing is passed for both sender and e, so any handler reached this way
                    ' must not read its arguments.
                    btnCountDownClock_Click(Nothing, Nothing)
                Case btnResponceCount.Label
                    btnResponceCounter_Click(Nothing, Nothing)
                Case btnCorrectAnswerInd.Label
                    btnCorrectAnswer_Click(Nothing, Nothing)
                Case btnAssociateImages.Label
                    btnAssociateImages_Click(Nothing, Nothing)
                Case btnAssignCorrctPoints.Label
                    btnAssignCorrctPoints_Click(Nothing, Nothing)
                Case btnAnswerNow.Label
                    btnAnswerNow_Click(Nothing, Nothing)
                Case btnResponceGrid.Label
                    btnResponceGrid_Click(Nothing, Nothing)
                Case btnMean.Label
                    btnMean_Click(Nothing, Nothing)
                Case btnMode.Label
                    btnMode_Click(Nothing, Nothing)
                Case btnMedian.Label
                    btnMedian_Click(Nothing, Nothing)
                Case Else
                    ' This branch is taken when lastBtnObjects is empty or matches no case. Exit
                    ' Sub leaves from inside the Try, so the End message at the bottom of the
                    ' method is not written on this path.
                    Log.WriteMessage(" Main.menuOtherSlide_Click - Exit 1: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
                    Exit Sub
            End Select
        Catch ex As Exception

            ' The exception is logged with its message and stack trace under the Errors type and
            ' then swallowed. Execution carries on to the End message.
            Log.WriteMessage(" Main.menuOtherSlide_Click - Exception: " + ex.Message + _
                            "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Main.menuOtherSlide_Click - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub
#End Region

#End Region

#Region "'GraphType' Controls Tab"

    ''' <summary>
    ''' This is the chart-type counterpart of the handler above. A click on the menu body repeats
    ''' the last chart-type item by matching lastBtnChart against the labels of six item buttons.
    ''' </summary>
    Private Sub menuGraphType_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles menuGraphType.Click

        Try
            Log.WriteMessage(" Main.menuGraphType_Click - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' Only these six labels are recognised. The horizontal and vertical stack handlers
            ' below also store their labels in lastBtnChart, but no case here matches them, so
            ' after one of those is chosen this Select falls to Case Else.
            Select Case lastBtnChart
                Case btnHorizantalGType.Label
                    ' The HBar and VBar handlers in this file never read sender or e, so passing
                    ' Nothing for both is acceptable for them.
                    btnHorizantalGType_Click(Nothing, Nothing)
                Case btnVerticalGType.Label
                    btnVerticalGType_Click(Nothing, Nothing)
                Case btnPieGtype.Label
                    btnPieGtype_Click(Nothing, Nothing)
                Case btnDoughnutGType.Label
                    btnDoughnutGType_Click(Nothing, Nothing)
                Case btnHBarGtype.Label
                    btnHBarGtype_Click(Nothing, Nothing)
                Case btnVBarGtype.Label
                    btnVBarGtype_Click(Nothing, Nothing)
                Case Else
                    Log.WriteMessage(" Main.menuGraphType_Click - Exit 1: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
                    Exit Sub
            End Select
        Catch ex As Exception
            Log.WriteMessage(" Main.menuGraphType_Click - Exception: " + ex.Message + _
                            "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Main.menuGraphType_Click - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

    End Sub

    ''' <summary>
    ''' Each chart-type item handler does three things in order: record its label for replay, copy
    ''' its icon onto the menu, then ask the add-in to change the chart.
    ''' </summary>
    Private Sub btnHBarGtype_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles btnHBarGtype.Click

        Try
            Log.WriteMessage(" Main.btnHBarGtype_Click - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' Storing the label here means a later click on menuGraphType reaches this handler
            ' again through the btnHBarGtype case.
            lastBtnChart = btnHBarGtype.Label
            ' The menu's image is set before ChangeGraphTypeButton runs, so if that call throws,
            ' the menu still shows this choice and the exception is only logged.
            menuGraphType.Image = btnHBarGtype.Image
            ' This string is the only thing that tells ChangeGraphTypeButton which chart type to
            ' apply. The other item handlers pass "Vbars", "Horizontal Stack" and "Vertical
            ' Stack".
            thisAddin.ChangeGraphTypeButton("Hbars")
        Catch ex As Exception
            Log.WriteMessage(" Main.btnHBarGtype_Click - Exception: " + ex.Message + _
                            "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Main.btnHBarGtype_Click - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

    End Sub

    ''' <summary>
    ''' This follows the same record, show and apply steps as the HBar handler, using the "Vbars"
    ''' key.
    ''' </summary>
    Private Sub btnVBarGtype_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles btnVBarGtype.Click

        Try
            Log.WriteMessage(" Main.btnVBarGtype_Click - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            lastBtnChart = btnVBarGtype.Label
            menuGraphType.Image = btnVBarGtype.Image
            thisAddin.ChangeGraphTypeButton("Vbars")
        Catch ex As Exception
            Log.WriteMessage(" Main.btnVBarGtype_Click - Exception: " + ex.Message + _
                            "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Main.btnVBarGtype_Click - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

    End Sub

    ''' <summary>
    ''' This forwards straight to the add-in. It sets no lastBtn field, so a menu click cannot
    ''' replay it.
    ''' </summary>
    Private Sub btnRankingSlide_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles btnRankingSlide.Click

        Try
            Log.WriteMessage(" Main.btnRankingSlide_Click - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            thisAddin.RankingSlide()
        Catch ex As Exception
            Log.WriteMessage(" Main.btnRankingSlide_Click - Exception: " + ex.Message + _
                            "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Main.btnRankingSlide_Click - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

    End Sub

    ''' <summary>
    ''' This forwards to thisAddin.RatingSlide and logs around the call. Like the ranking handler,
    ''' it records no replay state.
    ''' </summary>
    Private Sub btnRatingSlide_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles btnRatingSlide.Click

        Try
            Log.WriteMessage(" Main.btnRatingSlide_Click - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            thisAddin.RatingSlide()
        Catch ex As Exception
            Log.WriteMessage(" Main.btnRatingSlide_Click - Exception: " + ex.Message + _
                            "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Main.btnRatingSlide_Click - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

    End Sub

    ''' <summary>
    ''' This inserts a focus slide through the add-in, and any exception is logged rather than
    ''' passed back to the ribbon.
    ''' </summary>
    Private Sub btnFocusSlide_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles btnFocusSlide.Click

        Try
            Log.WriteMessage(" Main.btnFocusSlide_Click - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            thisAddin.InsertFocusSlide()
        Catch ex As Exception
            Log.WriteMessage(" Main.btnFocusSlide_Click - Exception: " + ex.Message + _
                            "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Main.btnFocusSlide_Click - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

    End Sub

    ''' <summary>
    ''' The stack handlers follow the same three steps as the bar handlers. The label they store
    ''' does not appear among the menuGraphType cases.
    ''' </summary>
    Private Sub btnHorizontalStack_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles btnHorizontalStack.Click

        Try
            Log.WriteMessage(" Main.btnHorizontalStack_Click - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            lastBtnChart = btnHorizontalStack.Label
            menuGraphType.Image = btnHorizontalStack.Image
            ' The text "Horizontal Stack", including its space and capitals, is the key
            ' ChangeGraphTypeButton receives.
            thisAddin.ChangeGraphTypeButton("Horizontal Stack")
        Catch ex As Exception
            Log.WriteMessage(" Main.btnHorizontalStack_Click - Exception: " + ex.Message + _
                            "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Main.btnHorizontalStack_Click - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

    End Sub

    ''' <summary>
    ''' This is the vertical counterpart of the horizontal stack handler and passes "Vertical Stack"
    ''' as its key.
    ''' </summary>
    Private Sub btnVerticalStack_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles btnVerticalStack.Click

        Try
            Log.WriteMessage(" Main.btnVerticalStack_Click - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            lastBtnChart = btnVerticalStack.Label
            menuGraphType.Image = btnVerticalStack.Image
            thisAddin.ChangeGraphTypeButton("Vertical Stack")
        Catch ex As Exception
            Log.WriteMessage(" Main.btnVerticalStack_Click - Exception: " + ex.Message + _
                            "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Main.btnVerticalStack_Click - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

    End Sub

#End Region

#Region "6.3 -ElectionSlide"

#Region "Elections Slide"

    Private Sub btnTrainingVidoes_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs)

        Try
            Log.WriteMessage(" Main.btnTrainingVidoes_Click - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            Process.Start("www.vendor-site.example/trainingvideos")
        Catch ex As Exception
            Log.WriteMessage(" Main.btnTrainingVidoes_Click - Exception: " + ex.Message + _
                            "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Main.btnTrainingVidoes_Click - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

    End Sub

    ''' <summary>
    ''' Process.Start hands the address string to the operating system shell. Any exception it
    ''' raises is caught and logged, and no message is shown to the user.
    ''' </summary>
    Private Sub btnKnowledgeBase_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles btnKnowledgeBase.Click

        Try
            Log.WriteMessage(" Main.btnKnowledgeBase_Click - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            Process.Start("www.vendor-site.example/kb")
        Catch ex As Exception
            Log.WriteMessage(" Main.btnKnowledgeBase_Click - Exception: " + ex.Message + _
                            "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Main.btnKnowledgeBase_Click - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

    End Sub

#End Region

    ''' <summary>
    ''' This shows the elections popup modally and releases it once the dialog closes.
    ''' </summary>
    Private Sub btnElectionsSlide_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles btnElectionsSlide.Click

        Try
            Log.WriteMessage(" Main.btnElectionsSlide_Click - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

            ' A new popup is created only when the shared field is empty; otherwise the existing
            ' instance is reused.
            If IsNothing(ElectionSlidePopupObject) Then ElectionSlidePopupObject = New ElectionSlidePopup
            ' ShowDialog blocks until the user closes the popup, with OwnerForElectionSlidePopup
            ' as its owner window.
            ElectionSlidePopupObject.ShowDialog(OwnerForElectionSlidePopup)
        Catch ex As Exception
            ' This log text says btnElectionSlide_Click, without the s in Elections, so a search
            ' for this handler's exceptions must use that spelling.
            Log.WriteMessage(" Main.btnElectionSlide_Click - Exception: " + ex.Message + _
                            "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            ' Finally runs whether ShowDialog returned normally or threw, so the popup is passed
            ' to ReleaseObject after every click.
            ReleaseObject(ElectionSlidePopupObject)
        End Try
        Log.WriteMessage(" Main.btnElectionsSlide_Click - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

    End Sub

#End Region

#Region "Text slide"

    ''' <summary>
    ''' This forwards to the add-in to insert a multi-vote slide, with the usual Start, End and
    ''' Exception logging.
    ''' </summary>
    Private Sub btnMultiVoteSlide_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles btnMultiVoteSlide.Click

        Try
            Log.WriteMessage(" Main.btnMultiVoteSlide_Click - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            thisAddin.InsertMultiVoteSlide()
        Catch ex As Exception
            Log.WriteMessage(" Main.btnMultiVoteSlide_Click - Exception: " + ex.Message + _
                            "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Main.btnMultiVoteSlide_Click - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

    End Sub

#End Region

#Region "Version Control - Changes"

#Region "Version text changes"

    ''' <summary>
    ''' This opens the training video address through the shell. Exceptions from Process.Start are
    ''' logged and not rethrown.
    ''' </summary>
    Private Sub btnTrainingVideo_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles btnTrainingVideo.Click

        Try
            Log.WriteMessage(" Main.btnTrainingVideo_Click - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            Process.Start("www.vendor-site.example/trainingvideos")
        Catch ex As Exception
            Log.WriteMessage(" Main.btnTrainingVideo_Click - Exception: " + ex.Message + _
                            "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Main.btnTrainingVideo_Click - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

    End Sub

    ''' <summary>
    ''' This opens the online support address the same way as the other web help buttons.
    ''' </summary>
    Private Sub btnOnlineSupport_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles btnOnlineSupport.Click

        Try
            Log.WriteMessage(" Main.btnOnlineSupport_Click - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

            Process.Start("www.vendor-site.example/support/")

        Catch ex As Exception
            Log.WriteMessage(" Main.btnOnlineSupport_Click - Exception: " + ex.Message + _
                            "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Main.btnOnlineSupport_Click - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

    End Sub

#End Region

#Region "Report Button Changes"

    ''' <summary>
    ''' This builds the weighted summary report through the add-in. A failure is written to the log
    ''' only, so the user gets no visible error from this handler.
    ''' </summary>
    Private Sub btnWeightedReportSummary_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles btnWeightedReportSummary.Click

        Try
            Log.WriteMessage(" Main.btnWeightedReportSummary_Click - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            thisAddin.WeightedReportSummaryRpt()
        Catch ex As Exception
            Log.WriteMessage(" Main.btnWeightedReportSummary_Click - Exception: " + ex.Message + _
                            "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Main.btnWeightedReportSummary_Click - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

    End Sub
#End Region

#End Region

#Region "TextingSlide"
    ''' <summary>
    ''' This inserts a texting slide through the add-in. The handler has no Handles-level state and
    ''' does not touch lastBtnChart or lastBtnObjects.
    ''' </summary>
    Private Sub btnTextingSlide_Click(sender As Object, e As RibbonControlEventArgs) Handles btnTextingSlide.Click
        Try
            Log.WriteMessage(" Main.btnTextingSlide_Click - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            thisAddin.InsertTextingSlide()
        Catch ex As Exception
            Log.WriteMessage(" Main.btnTextingSlide_Click - Exception: " + ex.Message + _
                            "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Main.btnTextingSlide_Click - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub
    ''' <summary>
    ''' This runs the texting report through thisAddin.TextingRpt, with the same catch-and-log
    ''' pattern as every other handler in this class.
    ''' </summary>
    Private Sub btnTextingReport_Click(sender As Object, e As RibbonControlEventArgs) Handles btnTextingReport.Click
        Try
            Log.WriteMessage(" Main.btnTextingReport_Click - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            thisAddin.TextingRpt()
        Catch ex As Exception
            Log.WriteMessage(" Main.btnTextingReport_Click - Exception: " + ex.Message + _
                            "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Main.btnTextingReport_Click - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub
#End Region

End Class
