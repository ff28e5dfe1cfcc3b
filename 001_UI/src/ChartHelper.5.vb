' Sets up the PowerPoint text shapes that hold answer lists for vertical, vertical stack, pie,
' horizontal and horizontal stack layouts, and fills an Excel worksheet with chart data. The
' worksheet routines write values to column B and, where answer text is involved, to column A,
' using either placeholder values or real response counts. They also fill a parallel array of
' data-label strings that GetDataLabelsDecimalPlacedValue formats. Behaviour depends on shared
' module state: DefaultVotesView chooses count or percentage output, ResponseCountInteger and
' ResponseForGraphIntegerArray supply the tallies, and HORIZONTAL_CHART must be set by
' SetHorizontalChart before Draw2DChart reads it. Every routine logs its start and end and catches
' all exceptions, logging them without rethrowing, so a failure partway through leaves the shape
' or sheet partly updated.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.PowerPoint
Imports Microsoft.Office.Core
Imports TalronoEnum
Imports System.Reflection
Imports DraneTo

Partial Module ChartHelper

#Region "Vertical Layout Chart"
    '*******************************************************Vertical stack Chart ****************************************************
    '------------------------...Vertical Stack text shape default properties functionality implementation start---------------
    Public Sub SetVerticalStackTextShapeDefaultProperties(ByRef powerpointTextShapeObject As Microsoft.Office.Interop.PowerPoint.Shape, ByVal optionCountInteger As Integer)

        ' The optionCountInteger parameter is not read here, so this layout always gets a fixed
        ' 32-point font, whatever the number of answers.
        Try
            Log.WriteMessage(" ChartHelper.SetVerticalStackTextShapeDefaultProperties - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

            With powerpointTextShapeObject
                .Left = 85
                ' All the full setters give the shape this same name, so the answer box carries
                ' one identifier whichever layout created it.
                .Name = "Q&A_answers"
                .Width = 324
                .TextFrame.TextRange.ParagraphFormat.SpaceWithin = 0.85
                .TextFrame.AutoSize = PpAutoSize.ppAutoSizeShapeToFitText
                ' The bullet style is whatever AnswerBulletFormat returns for the current
                ' DefaultAnswerBulletFormat setting, so changing that global changes the bullets
                ' of every new answer box.
                .TextFrame.TextRange.ParagraphFormat.Bullet.Style = AnswerBulletFormat(DefaultAnswerBulletFormat)
                .TextFrame.TextRange.Font.Size = 32
                .Height = 342
            End With
        Catch ex As Exception
            Log.WriteMessage(" ChartsHelper.SetVerticalStackTextShapeDefaultProperties - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ChartHelper.SetVerticalStackTextShapeDefaultProperties - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub
    '------------------------...Vertical Stack text shape default properties functionality implementation end---------------

    '------------------------------Vertical text shape default properties functionality implementation start-----------------
    Public Sub SetVerticalTextShapeDefaultProperties(ByRef powerpointTextShapeObject As Microsoft.Office.Interop.PowerPoint.Shape)
        ' Uses the same position, size and font as the vertical stack setter, but adds line-based
        ' spacing, paragraph gaps and a hanging indent.
        Try
            Log.WriteMessage(" ChartHelper.SetVerticalTextShapeDefaultProperties - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

            With powerpointTextShapeObject
                .Left = 85
                .Name = "Q&A_answers"
                .Width = 324
                ' Setting LineRuleWithin to true makes PowerPoint read the following SpaceWithin
                ' of 0.85 as a multiple of lines rather than as points.
                .TextFrame.TextRange.ParagraphFormat.LineRuleWithin = MsoTriState.msoTrue
                .TextFrame.TextRange.ParagraphFormat.SpaceWithin = 0.85
                .TextFrame.AutoSize = PpAutoSize.ppAutoSizeShapeToFitText
                .TextFrame.TextRange.ParagraphFormat.Bullet.Style = AnswerBulletFormat(DefaultAnswerBulletFormat)
                .TextFrame.TextRange.Font.Size = 32
                .TextFrame.TextRange.ParagraphFormat.SpaceBefore = 0.2
                .TextFrame.TextRange.ParagraphFormat.SpaceAfter = 0
                .Height = 342
                ' The first-line indent of -40 and the left indent of 40 form a hanging indent:
                ' the bullet sits at the left edge and wrapped lines align 40 points in. These go
                ' through TextFrame2, which exposes these indent properties.
                .TextFrame2.TextRange.ParagraphFormat.FirstLineIndent = -40
                .TextFrame2.TextRange.ParagraphFormat.LeftIndent = 40
            End With
        Catch ex As Exception
            Log.WriteMessage(" ChartsHelper.SetVerticalTextShapeDefaultProperties - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ChartHelper.SetVerticalTextShapeDefaultProperties - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub
    '------------------------------Vertical text shape default properties functionality implementation end-------------------

#End Region

#Region "Pie Chart Layout"
    '--------------------------------Pie...text shape default properties functionality implementation start-----------------
    Public Sub SetPieTextShapeDefaultProperties(ByRef powerpointTextShapeObject As Microsoft.Office.Interop.PowerPoint.Shape)
        ' Matches the vertical setter except that the shape sits further left, at 20, and no
        ' Height is assigned, so autosizing alone sets the height.
        Try
            Log.WriteMessage(" ChartHelper.SetPieTextShapeDefaultProperties - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

            With powerpointTextShapeObject
                .Left = 20
                .Name = "Q&A_answers"
                .Width = 324
                .TextFrame.TextRange.ParagraphFormat.LineRuleWithin = MsoTriState.msoTrue
                .TextFrame.TextRange.ParagraphFormat.SpaceWithin = 0.85
                .TextFrame.AutoSize = PpAutoSize.ppAutoSizeShapeToFitText
                .TextFrame.TextRange.ParagraphFormat.Bullet.Style = AnswerBulletFormat(DefaultAnswerBulletFormat)
                .TextFrame.TextRange.Font.Size = 32
                .TextFrame.TextRange.ParagraphFormat.SpaceBefore = 0.2
                .TextFrame.TextRange.ParagraphFormat.SpaceAfter = 0
                .TextFrame2.TextRange.ParagraphFormat.FirstLineIndent = -40
                .TextFrame2.TextRange.ParagraphFormat.LeftIndent = 40
            End With
        Catch ex As Exception
            Log.WriteMessage(" ChartsHelper.SetPieTextShapeDefaultProperties - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ChartHelper.SetPieTextShapeDefaultProperties - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub
    '--------------------------------Pie text shape default properties functionality implementation end-------------------
#End Region

#Region "Horizontal Layout Chart"
    '--------------------------------Horizontal template...text shape default properties functionality implementation start-----------------

    Public Sub UpdateHorizontalTextShapeProperties(ByRef powerpointTextShapeObject As Microsoft.Office.Interop.PowerPoint.Shape, ByVal optionCountInteger As Integer)
        ' Unlike the other setters, this one leaves the name, position, size and bullets alone and
        ' only adjusts spacing, wrapping and font size, so it suits a shape that has already been
        ' placed.
        Try
            Log.WriteMessage(" ChartHelper.UpdateHorizontalTextShapeProperties - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

            With powerpointTextShapeObject

                .TextFrame.TextRange.ParagraphFormat.SpaceWithin = 0.85

                .TextFrame.AutoSize = PpAutoSize.ppAutoSizeShapeToFitText
                .TextFrame.WordWrap = MsoTriState.msoTrue
                ' The base size is 32 points, and the Select Case lowers it for longer lists: 6 to
                ' 8 options give 30, 9 gives 28 and 10 gives 26. Any count outside 6 to 10 keeps
                ' 32, so 9 options end up at 28.
                .TextFrame.TextRange.Font.Size = 32
                Select Case optionCountInteger
                    Case 6, 7, 8 : powerpointTextShapeObject.TextFrame.TextRange.Font.Size = 30
                    Case 9 : powerpointTextShapeObject.TextFrame.TextRange.Font.Size = 28
                    Case 10 : powerpointTextShapeObject.TextFrame.TextRange.Font.Size = 26
                End Select
            End With
        Catch ex As Exception
            Log.WriteMessage(" ChartsHelper.SetHorizontalTextShapeDefaultProperties - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ChartHelper.UpdateHorizontalTextShapeProperties - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub
    '--------------------------------Horizontal template  text shape default properties functionality implementation end-------------------

#End Region

#Region "Horizontal Stack Layout Chart "
    '--------------------------------Horizontal stack Chart   text shape default properties functionality implementation start-----------------
    'This procedure is used to set the default text shape properties.
    Public Sub SetHorizontalStackTextShapeDefaultProperties(ByRef powerpointTextShapeObject As Microsoft.Office.Interop.PowerPoint.Shape, ByVal optionCountInteger As Integer)
        ' Places a wide, short box near the top of the slide (left 15, top 120, 540 by 85) with
        ' word wrap on, so the answers run across the slide.
        Try
            Log.WriteMessage(" ChartHelper.SetHorizontalStackTextShapeDefaultProperties - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

            With powerpointTextShapeObject
                .Name = "Q&A_answers"
                .Top = 120
                .Left = 15
                .Height = 85
                .Width = 540
                .TextFrame.TextRange.ParagraphFormat.LineRuleWithin = MsoTriState.msoTrue
                .TextFrame.TextRange.ParagraphFormat.SpaceWithin = 0.85
                .TextFrame.AutoSize = PpAutoSize.ppAutoSizeShapeToFitText
                .TextFrame.WordWrap = MsoTriState.msoTrue
                .TextFrame.TextRange.ParagraphFormat.Bullet.Style = AnswerBulletFormat(DefaultAnswerBulletFormat)
                .TextFrame.TextRange.Font.Size = 30
                .TextFrame.TextRange.ParagraphFormat.SpaceBefore = 0.2
                .TextFrame.TextRange.ParagraphFormat.SpaceAfter = 0
                .TextFrame2.TextRange.ParagraphFormat.FirstLineIndent = -40
                .TextFrame2.TextRange.ParagraphFormat.LeftIndent = 40
                ' The font starts at 30 points and steps down to 28 for 6 to 8 options, 26 for 9
                ' and 24 for 10. At each count this is 2 points smaller than
                ' UpdateHorizontalTextShapeProperties.
                Select Case optionCountInteger
                    Case 6, 7, 8 : powerpointTextShapeObject.TextFrame.TextRange.Font.Size = 28
                    Case 9 : powerpointTextShapeObject.TextFrame.TextRange.Font.Size = 26
                    Case 10 : powerpointTextShapeObject.TextFrame.TextRange.Font.Size = 24
                End Select

            End With

        Catch ex As Exception
            Log.WriteMessage(" ChartsHelper.SetHorizontalTextShapeDefaultProperties - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ChartHelper.SetHorizontalStackTextShapeDefaultProperties - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    '--------------------------------Horizontal template  text shape default properties functionality implementation end-------------------
#End Region

#Region "2D Chart"

    ''' <summary>
    ''' Returns True only when HORIZONTAL_CHART holds 57, the value SetHorizontalChart stores for a
    ''' "2d" chart model. Any other value, including the initial one, gives False.
    ''' </summary>
    Public Function Draw2DChart() As Boolean
        Dim bool2D As Boolean = False

        Try
            Log.WriteMessage(" ChartHelper.Draw2DChart - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            If HORIZONTAL_CHART = 57 Then
                bool2D = True
            End If
        Catch ex As Exception
            Log.WriteMessage(" ChartsHelper.Draw2DChart - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ChartHelper.Draw2DChart - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        Return bool2D
    End Function

    Public Sub SetHorizontalChart(ByRef tempSlideObject As Slide)
        Try
            Log.WriteMessage(" ChartHelper.SetHorizontalChart - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' The "ChartModel" value loaded from the slide is compared without regard to case, so
            ' "2D" also selects 57, and every other text selects -4111. If LoadValue returns
            ' Nothing, calling Equals on it throws, the catch logs it, and HORIZONTAL_CHART keeps
            ' its previous value.
            If (LoadValue(tempSlideObject, "ChartModel")).Equals("2d", StringComparison.CurrentCultureIgnoreCase) Then
                HORIZONTAL_CHART = 57
            Else
                HORIZONTAL_CHART = -4111
            End If
        Catch ex As Exception
            Log.WriteMessage(" ChartsHelper.SetHorizontalChart - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ChartHelper.SetHorizontalChart - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

#End Region

#Region "Set Default Chart Data "
    '-------------------------------------Set Chart default test data--------------------------------

    Public Sub SetChartDefaultValues(ByRef gWorkSheet As Excel.Worksheet, ByRef datalabelValuesArr() As String, ByVal optionCountInteger As Integer)

        ' Although its name suggests a Double, this is an Integer, so the share is rounded: 3
        ' options give CInt(33.33) = 33, and 8 options give CInt(12.5) = 12 because VB rounds
        ' halves to even. With zero options, 100 / 0 is Infinity, CInt throws, and the sheet is
        ' never cleared.
        Dim dblDefaultPercentage As Integer = 0
        Dim ctrTemp As Integer = 0
        Try
            Log.WriteMessage(" ChartHelper.SetChartDefaultValues - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            'Evaluating the default values for chart data.
            dblDefaultPercentage = CInt(100 / optionCountInteger)
            ' Rows are filled bottom-up. ctrTemp starts at optionCount + 1 and falls by one per
            ' option, so with 4 options option 0 goes to row 5 and option 3 to row 2. The label
            ' array, by contrast, stays in option order.
            ctrTemp = optionCountInteger + 1
            ' Clears the whole sheet first, so no values from an earlier, longer option list
            ' remain below the new rows.
            gWorkSheet.Cells.ClearContents()
            ' In the "Number" view every option gets the placeholder "10". Any other view gets the
            ' rounded equal share as text with a "%" suffix, for example "25%" for 4 options.
            If (DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase)) Then
                For ctr1 As Integer = 0 To optionCountInteger - 1
                    gWorkSheet.Cells(ctrTemp, 2) = "10"
                    ctrTemp -= 1
                    ' The caller's array must hold at least optionCountInteger entries; if it does
                    ' not, the exception stops the loop partway and is only logged.
                    datalabelValuesArr(ctr1) = "10"
                Next
            Else
                For ctr1 As Integer = 0 To optionCountInteger - 1
                    gWorkSheet.Cells(ctrTemp, 2) = dblDefaultPercentage & "%"
                    ctrTemp -= 1
                    datalabelValuesArr(ctr1) = GetDataLabelsDecimalPlacedValue(dblDefaultPercentage)
                Next
            End If
        Catch ex As Exception
            Log.WriteMessage(" ChartsHelper.SetChartDefaultValues - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ChartHelper.SetChartDefaultValues - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

#End Region

#Region "Set Chart data"


    'Setting the chart data.
    Public Sub SetChartDataValues(ByRef gWorkSheet As Excel.Worksheet, ByRef datalabelValuesArr() As String, ByVal optionCountInteger As Integer)
        ' Option CTR reads ResponseForGraphIntegerArray(CTR + 1), because intTemp starts at 1, so
        ' element 0 of the tally array is never used. As in SetChartDefaultValues, rows run
        ' bottom-up from optionCount + 1 down to 2.
        Dim dblOptionPercentage As Double = 1
        Dim ctrTemp As Integer
        Dim CTR As Integer
        Dim intTemp As Integer = 1
        ctrTemp = optionCountInteger + 1
        intTemp = 1
        Try
            Log.WriteMessage(" ChartHelper.SetChartDataValues - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            For CTR = 0 To optionCountInteger - 1
                ' With no responses, the branch only sets the local value to 0. Neither the cell
                ' nor the label entry is written, and this routine does not clear the sheet, so
                ' whatever they held before stays.
                If ResponseCountInteger = 0 Then
                    dblOptionPercentage = 0
                ElseIf (DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase)) Then
                    ' In the "Number" view the raw tally goes into the cell as a number, and its
                    ' plain string form becomes the label, so 7 votes give 7 and "7".
                    dblOptionPercentage = ResponseForGraphIntegerArray(intTemp)
                    gWorkSheet.Cells(ctrTemp, 2) = dblOptionPercentage
                    datalabelValuesArr(CTR) = CStr(dblOptionPercentage)
                Else
                    ' Otherwise the value is this option's share of ResponseCountInteger. For
                    ' example, 3 of 12 responses give 25, which is written as "25%", and the label
                    ' comes from the decimal-place formatter.
                    dblOptionPercentage = (ResponseForGraphIntegerArray(intTemp) / ResponseCountInteger) * 100
                    gWorkSheet.Cells(ctrTemp, 2) = dblOptionPercentage & "%"
                    datalabelValuesArr(CTR) = GetDataLabelsDecimalPlacedValue(dblOptionPercentage)
                End If
                ctrTemp -= 1
                intTemp += 1
            Next

        Catch ex As Exception
            Log.WriteMessage(" ChartsHelper.SetChartDefaultValues - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ChartHelper.SetChartDataValues - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

#End Region

#Region "Set Answer and Chart Data values"

    'Setting the chart data.
    Public Sub SetVerticalChartDataValues(ByRef gWorkSheet As Excel.Worksheet, ByRef datalabelValuesArr() As String, ByVal optionsCountInteger As Integer, ByRef answerTextArray() As String)
        ' Unlike SetChartDataValues, this routine writes top-down (option CTR goes to row CTR + 2)
        ' and first places the answer texts through SetAnswerTextToWorksheet. The tally for option
        ' CTR is again ResponseForGraphIntegerArray(CTR + 1).
        Dim dblOptionPercentage As Double = 1
        Dim ctrTemp As Integer
        Dim CTR As Integer
        Dim intTemp As Integer = 1
        ctrTemp = optionsCountInteger + 1
        intTemp = 1

        Try
            Log.WriteMessage(" ChartHelper.SetVerticalChartDataValues - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            SetAnswerTextToWorksheet(gWorkSheet, optionsCountInteger, answerTextArray)
            For CTR = 0 To optionsCountInteger - 1
                ' Working out the value is kept apart from writing it, so the zero-response case
                ' still writes to the sheet. In the "Number" view it writes 0 and label "0";
                ' otherwise it writes "0%" and the formatter returns "0%".
                If ResponseCountInteger = 0 Then
                    dblOptionPercentage = 0
                ElseIf (DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase)) Then
                    dblOptionPercentage = ResponseForGraphIntegerArray(intTemp)
                Else
                    dblOptionPercentage = (ResponseForGraphIntegerArray(intTemp) / ResponseCountInteger) * 100
                End If
                If (DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase)) Then
                    gWorkSheet.Cells(CTR + 2, 2) = dblOptionPercentage
                    datalabelValuesArr(CTR) = CStr(dblOptionPercentage)
                Else
                    ' The percentage is written unrounded, so 1 of 3 responses puts
                    ' "33.3333333333333%" in the cell, while the label follows the configured
                    ' decimal places.
                    gWorkSheet.Cells(CTR + 2, 2) = dblOptionPercentage & "%"
                    datalabelValuesArr(CTR) = GetDataLabelsDecimalPlacedValue(dblOptionPercentage)
                End If


                ctrTemp -= 1
                intTemp += 1
            Next

        Catch ex As Exception
            Log.WriteMessage(" ChartsHelper.SetVerticalChartDataValues - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ChartHelper.SetVerticalChartDataValues - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub



#End Region

#Region "Setting default chart data with answer text"

    ''' <summary>
    ''' Clears the sheet, writes a category label for each option in column A of rows 2 to
    ''' optionCount + 1, and writes an equal placeholder value beside each one in column B. It does
    ''' not fill any data-label array.
    ''' </summary>
    Public Sub SetChartDefaultDataValuesWithAnswerText(ByRef gWorkSheet As Excel.Worksheet, ByVal slideName As String, ByVal answerTextString() As String, ByVal optionCountInteger As Integer)
        Dim dblDefaultPercentage As Double = 0

        Try
            Log.WriteMessage(" ChartHelper.SetChartDefaultDataValuesWithAnswerText - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            gWorkSheet.Cells.ClearContents()
            ' Full answer text is used when the x-axis setting is "Full Text" or the slide is not
            ' named "Q&A_QSlide". Only the question slide with short labels switches to numbers or
            ' letters.
            If DefaultXAxisLabelTypeString = "Full Text" OrElse (slideName <> "Q&A_QSlide") Then

                For ctrRow As Integer = 2 To optionCountInteger + 1
                    gWorkSheet.Cells(ctrRow, 1) = GetFormattedAnswerTextString(answerTextString(ctrRow - 2))
                Next
            Else
                If DefaultAnswerBulletFormat.Equals("Numeric", StringComparison.CurrentCultureIgnoreCase) Then
                    For ctrRow As Integer = 2 To optionCountInteger + 1
                        ' Numeric short labels count from 1, so row 2 shows "1" and row 4 shows
                        ' "3".
                        gWorkSheet.Cells(ctrRow, 1) = (ctrRow - 1).ToString
                    Next
                Else
                    ' Letter labels begin at character code 65, "A", and advance one code per row,
                    ' so three options give "A", "B" and "C".
                    Dim tempIntValue As Integer = 65
                    For ctrRow As Integer = 2 To optionCountInteger + 1
                        gWorkSheet.Cells(ctrRow, 1) = Chr(tempIntValue).ToString()
                        tempIntValue += 1
                    Next
                End If

            End If

            ' Here the share is a Double and is not rounded, so 3 options write
            ' "33.3333333333333%", unlike the "33%" from SetChartDefaultValues. With zero options
            ' every loop is empty, so the sheet is simply left cleared.
            dblDefaultPercentage = 100 / optionCountInteger
            If (DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase)) Then
                For ctrRow As Integer = 2 To optionCountInteger + 1
                    gWorkSheet.Cells(ctrRow, 2) = "10"
                Next
            Else
                For ctrRow As Integer = 2 To optionCountInteger + 1
                    gWorkSheet.Cells(ctrRow, 2) = dblDefaultPercentage & "%"
                Next
            End If
        Catch ex As Exception
            Log.WriteMessage(" ChartsHelper.SetChartDefaultDataValuesWithAnswerText - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ChartHelper.SetChartDefaultDataValuesWithAnswerText - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub


#End Region

#Region "GetPercentageDataValues"

    'common method for both pie chart and horizontal chart moved here in order to remove the duplication of code. 
    Public Function GetDataLabelsDecimalPlacedValue(ByVal responseValue As Double, Optional ByVal tempDefaultVotesView As String = Nothing, Optional ByVal tempPercentageDecimalPlaces As String = Nothing) As String
        ' "0" is what comes back when no branch below matches, for example a percentage view with
        ' a decimal-places setting other than "0", "1" or "2", and also when an exception is
        ' caught.
        Dim displayValue As String = "0"
        Try
            Log.WriteMessage(" ChartHelper.GetDataLabelsDecimalPlacedValue - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            If (tempDefaultVotesView = Nothing) Then tempDefaultVotesView = DefaultVotesView
            If (tempPercentageDecimalPlaces = Nothing) Then tempPercentageDecimalPlaces = DefaultPercentageDecimalPlaces

            ' Zero is handled first because the custom format "#" turns 0 into an empty string. A
            ' percentage view ("Percentage" in any case, or exactly "%") returns "0%", and every
            ' other view returns "0".
            If responseValue = 0 Then
                If ((tempDefaultVotesView.Equals("Percentage", StringComparison.CurrentCultureIgnoreCase)) OrElse (tempDefaultVotesView.Equals("%"))) Then
                    Log.WriteMessage(" ChartHelper.GetDataLabelsDecimalPlacedValue - End 1: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
                    Return "0%"
                Else
                    Log.WriteMessage(" ChartHelper.GetDataLabelsDecimalPlacedValue - End 2: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
                    Return CStr(0)
                End If

            End If
            If ((tempDefaultVotesView.Equals("Percentage", StringComparison.CurrentCultureIgnoreCase)) OrElse (tempDefaultVotesView.Equals("%"))) Then
                If (tempPercentageDecimalPlaces = "0") Then ' In this Scenerio we are displaying 89% just without  decimal place
                    ' The "#" format rounds to a whole number with no decimals, so 33.33 becomes
                    ' "33%" and 89.6 becomes "90%". Exit Try jumps past the remaining checks to
                    ' the final log and return.
                    displayValue = responseValue.ToString("#") & "%"
                    Exit Try
                End If
            End If
            If ((tempDefaultVotesView.Equals("Percentage", StringComparison.CurrentCultureIgnoreCase)) OrElse (tempDefaultVotesView.Equals("%"))) Then
                If (tempPercentageDecimalPlaces = "1") Then ' In this Scenerio we are displaying 89% with 1 decimal place
                    ' N1 keeps one decimal and uses the current culture's separators, so 33.333
                    ' becomes "33.3%" under an English culture. The two-place branch below works
                    ' the same way and gives "33.33%".
                    displayValue = String.Format("{0:N1}%", responseValue)
                    Exit Try
                End If
            End If
            If ((tempDefaultVotesView.Equals("Percentage", StringComparison.CurrentCultureIgnoreCase)) OrElse (tempDefaultVotesView.Equals("%"))) Then
                If (tempPercentageDecimalPlaces = "2") Then ' In this Scenerio we are displaying 89% with 2 decimal places
                    displayValue = String.Format("{0:N2}%", responseValue)
                    Exit Try
                End If
            End If

            ' Count-style views ("Number", "Count" or "0") round to a whole number with "#", so
            ' 12.6 gives "13". A view that matches neither this group nor the percentage checks
            ' keeps the default "0".
            If (tempDefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase)) OrElse (tempDefaultVotesView.Equals("Count", StringComparison.CurrentCultureIgnoreCase)) OrElse (tempDefaultVotesView = "0") Then
                displayValue = responseValue.ToString("#")
            End If
        Catch ex As Exception
            Log.WriteMessage(" ChartHelper.GetDataLabelsDecimalPlacedValue - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ChartHelper.GetDataLabelsDecimalPlacedValue - End 3: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        Return displayValue
    End Function


#End Region

End Module
