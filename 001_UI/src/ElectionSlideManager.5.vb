' Supplies layout numbers and shape housekeeping for the data labels drawn on PowerPoint election
' slides. Several functions turn the number of answer options into vertical gaps, label start
' positions and font sizes, and a separate position table is used when the Office version string
' is "15.0" or "16.0". Other routines walk a slide's Shapes collection by name to delete, hide or
' show the text-box labels and the right-side chart, or resize that chart's plot area from a
' maximum data value. The last function reads the maximum votes per descriptor from a
' per-presentation table in the global data set. Each routine logs on entry and logs, rather than
' rethrows, any exception it catches.
Imports CollapsiblePanelBar
Imports Talrono.TalronoEnum

Imports PowerPoint = Microsoft.Office.Interop.PowerPoint
Public Partial Class ElectionSlideManager

    ''' <summary>
    ''' Picks a fixed gap for the option count, and the gap shrinks as the count grows. The
    ''' parameter has no declared type, so it arrives as Object and is matched case by case. The
    ''' result is assigned to the function name, so the value set by the matching case is what the
    ''' caller gets once the End log has run.
    ''' </summary>
    Public Function CalculateDataLabelVerticalGapOffice2013(ByVal optionsCountInteger) As Double
        Try
            Log.WriteMessage(" ElectionSlideManager.CalculateDataLabelVerticalGapOffice2013 -  Start ", TalronoEnum.LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            ' Worked values: 2 options give 45, 9 give 39, 13 give 32 and 15 give 30. Counts of 16
            ' or more, and also 1, 0 or negative counts, fall to Case Else and give 24.
            Select Case optionsCountInteger
                Case 2
                    CalculateDataLabelVerticalGapOffice2013 = 45.0

                Case 3
                    CalculateDataLabelVerticalGapOffice2013 = 42.0

                Case 4
                    CalculateDataLabelVerticalGapOffice2013 = 42.0

                Case 5
                    CalculateDataLabelVerticalGapOffice2013 = 42.0

                Case 6
                    CalculateDataLabelVerticalGapOffice2013 = 41.0

                Case 7
                    CalculateDataLabelVerticalGapOffice2013 = 41.0

                Case 8
                    CalculateDataLabelVerticalGapOffice2013 = 41.0

                Case 9
                    CalculateDataLabelVerticalGapOffice2013 = 39.0

                ' Ten and eleven options share the same 36-point gap.
                Case 10, 11
                    CalculateDataLabelVerticalGapOffice2013 = 36.0

                Case 12
                    CalculateDataLabelVerticalGapOffice2013 = 34.0

                Case 13
                    CalculateDataLabelVerticalGapOffice2013 = 32.0

                Case 14
                    CalculateDataLabelVerticalGapOffice2013 = 30.0

                Case 15
                    CalculateDataLabelVerticalGapOffice2013 = 30.0

                ' This branch also catches a single option, so one option gets 24, which is
                ' smaller than the 45 used for two.
                Case Else
                    CalculateDataLabelVerticalGapOffice2013 = 24.0

            End Select

        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.CalculateDataLabelVerticalGap - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)


        End Try
        Log.WriteMessage(" ElectionSlideManager.CalculateDataLabelVerticalGapOffice2013 -  End ", TalronoEnum.LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Function

    ''' <summary>
    ''' Returns nothing that the caller should use. The label start point comes back through the
    ''' ByRef left and top arguments. Callers must pass variables they can read afterwards.
    ''' </summary>
    Private Function GetAppropriateDataLabelShapePosition(ByVal optionsCountInteger As Integer, ByRef left As Integer, ByRef top As Integer)
        Try
            Log.WriteMessage(" ElectionSlideManager.GetAppropriateDataLabelShapePosition -  Start ", TalronoEnum.LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            ' The version is compared as an exact string, so only "15.0" and "16.0" take the
            ' alternate table. Any other value uses the table below. The early return skips the
            ' End log that runs at the bottom.
            If CommonVariableDeclaration.officeVersion.Equals("15.0") OrElse CommonVariableDeclaration.officeVersion.Equals("16.0") Then
                Log.WriteMessage(" ElectionSlideManager.GetAppropriateDataLabelShapePosition -  Return ", TalronoEnum.LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
                Return GetAppropriateDataLabelShapePositionOffice2013(optionsCountInteger, left, top)
            End If

            ' Example: 12 options set left 50 and top 125. Counts above 15, and zero or negative
            ' counts, reach Case Else and set left 27 and top 120.
            Select Case optionsCountInteger
                Case 1, 2, 3, 4, 5, 6, 7, 8, 9
                    left = 50
                    top = 145


                Case 10
                    left = 50
                    top = 127

                Case 11
                    left = 50
                    top = 127

                Case 12, 13
                    left = 50
                    top = 125

                Case 14, 15
                    left = 50
                    top = 120

                Case Else

                    left = 27
                    top = 120

            End Select

        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.GetAppropriateDataLabelShapePosition " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)


        End Try
        Log.WriteMessage(" ElectionSlideManager.GetAppropriateDataLabelShapePosition -  End ", TalronoEnum.LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Function
    ''' <summary>
    ''' Left is 80 in every branch, so only top changes. It is 140 for up to 9 options, 95 for 10 to
    ''' 13 options and for anything outside 1 to 15, and 90 for 14 or 15 options. As in the other
    ''' table, nothing is returned and the values go back through ByRef.
    ''' </summary>
    Private Function GetAppropriateDataLabelShapePositionOffice2013(ByVal optionsCountInteger As Integer, ByRef left As Integer, ByRef top As Integer)
        Try
            Log.WriteMessage(" ElectionSlideManager.GetAppropriateDataLabelShapePositionOffice2013 -  Start ", TalronoEnum.LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            Select Case optionsCountInteger
                Case 1, 2, 3, 4, 5, 6, 7, 8, 9
                    left = 80
                    top = 140

                Case 10
                    left = 80
                    top = 95

                Case 11
                    left = 80
                    top = 95

                Case 12, 13
                    left = 80
                    top = 95

                Case 14, 15
                    left = 80
                    top = 90

                Case Else
                    left = 80
                    top = 95

            End Select

        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.GetAppropriateDataLabelShapePositionOffice2013 " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)

        End Try
        Log.WriteMessage(" ElectionSlideManager.GetAppropriateDataLabelShapePositionOffice2013 -  End ", TalronoEnum.LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Function

    ''' <summary>
    ''' Each Select branch returns directly, so the End log at the bottom is only reached after a
    ''' caught exception. In that case the function yields the default 0.0.
    ''' </summary>
    Public Function CalculateRightSideDataLabelVerticalGap(ByVal optionsCountInteger) As Double
        Try
            Log.WriteMessage(" ElectionSlideManager.CalculateRightSideDataLabelVerticalGap -  Start ", TalronoEnum.LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            ' Examples: 3 options give 24, 8 give 25 and 14 give 25.25. Counts above 15 fall back
            ' to 24.
            Select Case optionsCountInteger
                Case 5, 6, 7, 8, 9, 10, 11, 12
                    Return 25.0


                Case 13, 14, 15
                    Return 25.25

                Case Else
                    Return 24.0

            End Select

        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.CalculateRightSideDataLabelVerticalGap - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)


        End Try
        ' This line is reached only through the Catch path, because every case above has already
        ' returned.
        Log.WriteMessage(" ElectionSlideManager.CalculateRightSideDataLabelVerticalGap -  End ", TalronoEnum.LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Function

    ''' <summary>
    ''' Bases the right-side label size on the font of the shape named "Q&amp;A_answers_New", minus
    ''' 8. For example, a 28-point answer font gives 20. If the shape lookup throws, the error is
    ''' logged and 0 is returned.
    ''' </summary>
    Public Function GetAdjustedRightSideDataLabelsTextBoxFontSize(ByRef ppSlideObject As Microsoft.Office.Interop.PowerPoint.Slide) As Integer
        Dim answerFontSizeInteger As Integer = 0
        Try
            Log.WriteMessage(" ElectionSlideManager.GetAdjustedRightSideDataLabelsTextBoxFontSize -  Start ", TalronoEnum.LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            ' Font.Size is a Single, and the subtraction result is converted implicitly to
            ' Integer, so a fractional size is rounded.
            answerFontSizeInteger = ppSlideObject.Shapes("Q&A_answers_New").TextFrame.TextRange.Font.Size - 8

        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.GetAdjustedRightSideDataLabelsTextBoxFontSize - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)


        End Try
        Log.WriteMessage(" ElectionSlideManager.GetAdjustedRightSideDataLabelsTextBoxFontSize -  End ", TalronoEnum.LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
        Return answerFontSizeInteger
    End Function

    ''' <summary>
    ''' Derives the left-side label size from the "Q&amp;A_answers" shape's font size. The reduction
    ''' depends on the option count: 15 points for up to 9 options, 10 for 10 to 13, 6 for 14 or 15,
    ''' and 8 otherwise. Returns 0 when the shape lookup fails.
    ''' </summary>
    Public Function GetAdjustedDataLabelsTextBoxFontSize(ByRef ppSlideObject As Microsoft.Office.Interop.PowerPoint.Slide, ByVal optionsCountInteger As Integer) As Integer
        Dim answerFontSizeInteger As Integer = 0
        Try
            Log.WriteMessage(" ElectionSlideManager.GetAdjustedDataLabelsTextBoxFontSize -  Start ", TalronoEnum.LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            ' The size is converted to Integer here, before any subtraction. Example: a 32-point
            ' font with 12 options gives 32 - 10 = 22.
            Dim answerFontSize As Integer = ppSlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Font.Size
            Select Case optionsCountInteger
                Case 1, 2, 3, 4, 5, 6, 7, 8, 9
                    answerFontSizeInteger = answerFontSize - 15

                Case 10, 11, 12, 13
                    answerFontSizeInteger = answerFontSize - 10

                Case 14, 15
                    answerFontSizeInteger = answerFontSize - 6

                ' Zero, negative and over-15 counts all take the 8-point reduction.
                Case Else
                    answerFontSizeInteger = answerFontSize - 8

            End Select


        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.GetAdjustedDataLabelsTextBoxFontSize - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)

        End Try
        Log.WriteMessage(" ElectionSlideManager.GetAdjustedDataLabelsTextBoxFontSize -  End ", TalronoEnum.LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
        Return answerFontSizeInteger
    End Function

    ''' <summary>
    ''' Removes every shape named "TB_Datalabel" from the slide. The Shapes collection is indexed
    ''' from 1, so the counter starts at 1.
    ''' </summary>
    Protected Sub DeleteTextBoxDataLabels(ByRef ppSlideObj As Microsoft.Office.Interop.PowerPoint.Slide)
        Dim counter As Integer = 1
        Try
            Log.WriteMessage(" ElectionSlideManager.DeleteTextBoxDataLabels -  Start ", TalronoEnum.LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            ' Count is read again on every pass because deletions shrink the collection while the
            ' loop runs.
            While counter <= ppSlideObj.Shapes.Count
                If ppSlideObj.Shapes(counter).Name = "TB_Datalabel" Then
                    ppSlideObj.Shapes(counter).Delete()
                    ' After a delete, the next shape moves into the current index. Stepping back
                    ' one makes the increment below land on that same index again. Trace with
                    ' shapes A, TB, TB, B: index 2 is deleted twice, and then B is checked at
                    ' index 2.
                    counter = counter - 1

                End If
                counter = counter + 1

            End While

        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.DeleteTextBoxDataLabels - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)


        End Try
        Log.WriteMessage(" ElectionSlideManager.DeleteTextBoxDataLabels -  End ", TalronoEnum.LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Works the same way as DeleteTextBoxDataLabels, but matches only "Right_Side_TB_Datalabel",
    ''' so left-side labels stay on the slide.
    ''' </summary>
    Protected Sub DeleteRightSideTextBoxDataLabels(ByRef ppSlideObj As Microsoft.Office.Interop.PowerPoint.Slide)
        Dim counter As Integer = 1
        Try
            Log.WriteMessage(" ElectionSlideManager.DeleteRightSideTextBoxDataLabels -  Start ", TalronoEnum.LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            While counter <= ppSlideObj.Shapes.Count
                If ppSlideObj.Shapes(counter).Name = "Right_Side_TB_Datalabel" Then
                    ppSlideObj.Shapes(counter).Delete()
                    counter = counter - 1

                End If
                counter = counter + 1

            End While

        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.DeleteRightSideTextBoxDataLabels - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)


        End Try
        Log.WriteMessage(" ElectionSlideManager.DeleteRightSideTextBoxDataLabels -  End ", TalronoEnum.LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Sets both label name sets invisible instead of deleting them, so they can be restored with
    ''' ShowTextBoxDataLabels. Because nothing is removed, the counter only moves forward.
    ''' </summary>
    Public Sub HideTextBoxDataLabels(ByRef ppSlideObj As Microsoft.Office.Interop.PowerPoint.Slide)
        Dim counter As Integer = 1
        Try
            Log.WriteMessage(" ElectionSlideManager.HideTextBoxDataLabels -  Start ", TalronoEnum.LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            While counter <= ppSlideObj.Shapes.Count
                If ppSlideObj.Shapes(counter).Name = "TB_Datalabel" OrElse ppSlideObj.Shapes(counter).Name = "Right_Side_TB_Datalabel" Then
                    ppSlideObj.Shapes(counter).Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                End If
                counter = counter + 1

            End While

        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.HideTextBoxDataLabels - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)


        End Try
        Log.WriteMessage(" ElectionSlideManager.HideTextBoxDataLabels -  End ", TalronoEnum.LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Mirrors HideTextBoxDataLabels and makes every shape with either label name visible again.
    ''' </summary>
    Public Sub ShowTextBoxDataLabels(ByRef ppSlideObj As Microsoft.Office.Interop.PowerPoint.Slide)
        Dim counter As Integer = 1
        Try
            Log.WriteMessage(" ElectionSlideManager.ShowTextBoxDataLabels -  Start ", TalronoEnum.LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            While counter <= ppSlideObj.Shapes.Count
                If ppSlideObj.Shapes(counter).Name = "TB_Datalabel" OrElse ppSlideObj.Shapes(counter).Name = "Right_Side_TB_Datalabel" Then
                    ppSlideObj.Shapes(counter).Visible = Microsoft.Office.Core.MsoTriState.msoTrue
                End If
                counter = counter + 1

            End While

        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.ShowTextBoxDataLabels - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)


        End Try
        Log.WriteMessage(" ElectionSlideManager.ShowTextBoxDataLabels -  End ", TalronoEnum.LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' The HasShape check comes first so the name lookup runs only when a "Q&amp;A_Charts_New"
    ''' shape is present. A slide without that chart is simply left alone.
    ''' </summary>
    Public Sub HideRightSideChart(ByRef ppSlideObj As Microsoft.Office.Interop.PowerPoint.Slide)
        Try
            Log.WriteMessage(" ElectionSlideManager.HideRightSideChart -  Start ", TalronoEnum.LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            If ChartHelper.HasShape(ppSlideObj, "Q&A_Charts_New") Then
                ppSlideObj.Shapes("Q&A_Charts_New").Visible = Microsoft.Office.Core.MsoTriState.msoFalse
            End If

        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.HideRightSideChart - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)


        End Try
        Log.WriteMessage(" ElectionSlideManager.HideRightSideChart -  End ", TalronoEnum.LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Counterpart of HideRightSideChart. It makes the same "Q&amp;A_Charts_New" shape visible, and
    ''' only when it exists.
    ''' </summary>
    Public Sub ShowRightSideChart(ByRef ppSlideObj As Microsoft.Office.Interop.PowerPoint.Slide)
        Try
            Log.WriteMessage(" ElectionSlideManager.ShowRightSideChart -  Start ", TalronoEnum.LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            If ChartHelper.HasShape(ppSlideObj, "Q&A_Charts_New") Then
                ppSlideObj.Shapes("Q&A_Charts_New").Visible = Microsoft.Office.Core.MsoTriState.msoTrue
            End If

        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.ShowRightSideChart - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ElectionSlideManager.ShowRightSideChart -  End ", TalronoEnum.LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Sizes the right-side chart's plot area in proportion to the largest data value, which is
    ''' read as a percentage of 100.
    ''' </summary>
    Public Sub AdjustPlotAreaWidthOfRightSideGraphChart(ByRef ppSlideObj As Microsoft.Office.Interop.PowerPoint.Slide, ByVal maxValueOfDataSheet As Integer)
        Try
            Log.WriteMessage(" ElectionSlideManager.AdjustPlotAreaWidthOfRightSideGraphChart -  Start ", TalronoEnum.LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            ' Existence is checked with ReturnShapeIfExist here, not with ChartHelper.HasShape.
            ' The shape's OLE object must be a Microsoft Graph chart, otherwise the cast throws
            ' and is logged.
            If ReturnShapeIfExist(ppSlideObj, "Q&A_Charts_New") IsNot Nothing Then
                ' The / operator does floating-point division, so the width is 50 plus a 500-wide
                ' span scaled by the value. For example, 37 gives 50 + 0.37 × 500 = 235, 0 gives
                ' 50, and 100 gives 550.
                CType(ppSlideObj.Shapes("Q&A_Charts_New").OLEFormat.Object, Microsoft.Office.Interop.Graph.Chart).PlotArea.Width = 50 + ((maxValueOfDataSheet / 100) * 500)
            End If

        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.AdjustWidthOfRightSideGraphChart - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)


        End Try
        Log.WriteMessage(" ElectionSlideManager.AdjustPlotAreaWidthOfRightSideGraphChart -  End ", TalronoEnum.LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Looks up the maximum votes allowed per descriptor for this slide. It returns 0 when no row
    ''' matches, or when any step throws, such as a missing table or a missing property.
    ''' </summary>
    Public Function CountMaxVotesPerDescriptor(ByRef slideObj As PowerPoint.Slide) As Integer
        Dim tableName As String = String.Empty
        Dim presentationDataTableObject As Data.DataTable = Nothing
        Dim maxVoteVerifier As Integer = 0
        Dim filter As String = String.Empty
        Dim presentationDataRowCollection() As DataRow = Nothing

        Try
            Log.WriteMessage(" ElectionSlideManager.CountMaxVotesPerDescriptor -  Start ", TalronoEnum.LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            ' Stores the application in the class-level localPowerPointApplication field, so later
            ' users of that field see the instance fetched here.
            localPowerPointApplication = PowerPointWrapper.GetPowerPointApplicationObject()
            ' The table name joins the active presentation's "PresentationID" custom property with
            ' "_SlideDescriptorDataTable". For example, an ID of P7 looks up
            ' "P7_SlideDescriptorDataTable".
            tableName = localPowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").Value.ToString & "_SlideDescriptorDataTable"
            presentationDataTableObject = GlobalDataSet.Tables.Item(tableName)

            ' The slide's "SlideID" tag is wrapped in single quotes, so DataTable.Select compares
            ' it as a string value.
            filter = "SlideID='" & slideObj.Tags("SlideID") & "'"

            presentationDataRowCollection = presentationDataTableObject.Select(filter)

            If presentationDataRowCollection.Length > 0 Then
                ' Only the first matching row is read, even if several rows share the SlideID. The
                ' stored value is converted implicitly to Integer.
                maxVoteVerifier = presentationDataRowCollection(0).Item("MaxVotesPerDescriptor")
            End If


        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.CountMaxVotesPerDescriptor - Exception: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            ' The Finally block runs on both success and failure, so the table release and the End
            ' log always happen before the value is returned.
            Common_Functions.ReleaseObject(presentationDataTableObject)
            Log.WriteMessage(" ElectionSlideManager.CountMaxVotesPerDescriptor -  End ", TalronoEnum.LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
        End Try

        Return maxVoteVerifier
    End Function
End Class
