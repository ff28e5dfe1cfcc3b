' Draws a horizontal bar chart on a PowerPoint slide out of plain textbox shapes, one bar named
' "Bar" plus the option index and one label named "BarText" plus the index for every answer
' option. DrawChart and ConvertChart first clear the slide through RemoveChart, then
' DrawHorizontalBars lays out the answer text and builds the bars, each starting at an equal share
' of 100 percent. ResetChartData later finds the same shapes by name and returns them to that
' equal share. Every method here logs its start and end and catches its own exceptions, so a
' failure is written to the log instead of reaching the caller.
Imports ppt = Microsoft.Office.Interop.PowerPoint
Imports office = Microsoft.Office.Interop.Excel 'Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core

Public Class HbarsChart
    Inherits UI.EzvoteChart.Chart
    ''' <summary>
    ''' Set from PowerPointWrapper each time DrawHorizontalBars runs.
    ''' </summary>
    Private _powerpointApplicationObject As Microsoft.Office.Interop.PowerPoint.Application = Nothing
    ''' <summary>
    ''' This function draws bars
    ''' on a slide that is passed as
    ''' its argument
    ''' </summary>
    ''' <param name="slideObject"></param>
    ''' <remarks></remarks>
    Public Overrides Sub DrawChart(ByRef slideObject As Microsoft.Office.Interop.PowerPoint.Slide, ByVal optionCountInteger As Integer, ByVal answerTextString() As String, ByVal showGraph As Boolean)
        ' The old chart is removed before drawing so the new "BarN" and "BarTextN" names do not
        ' clash with shapes left on the slide.
        Try
            Log.WriteMessage(" HbarsChart.DrawChart - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            'Removes the current chart from the slide
            RemoveChart(slideObject, False)

            ' Bars are built from the option count alone, each starting at the same share; no
            ' per-option values are passed in here.
            DrawHorizontalBars(slideObject, optionCountInteger)

        Catch ex As Exception
            Log.WriteMessage(" HbarsChart.DrawChart - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        ' Sits outside the Try, so the end message is logged even after an exception.
        Log.WriteMessage(" HbarsChart.DrawChart - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub
    ''' <summary>
    ''' This method reset chart data
    ''' </summary>
    ''' <param name="slideObject"></param>
    ''' <param name="optionCountInteger"></param>
    ''' <param name="answerTextString"></param>
    ''' <remarks></remarks>
    Public Overrides Sub ResetChartData(ByRef slideObject As Microsoft.Office.Interop.PowerPoint.Slide, ByVal optionCountInteger As Integer, ByVal answerTextString() As String)
        Dim shapeObj As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        Dim allign As Integer = 0
        Try
            Dim newPercentage As Double
            Dim i As Integer
            Log.WriteMessage(" HbarsChart.ResetChartData - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            ' Every option gets the same share, for example 3 options give 33.33..., shown as
            ' "33.3%" with one decimal place. With zero options the Double division gives infinity
            ' rather than an error, and the loop body does not run.
            newPercentage = 100 / optionCountInteger
            For i = 0 To optionCountInteger - 1
                Dim percent As String = String.Empty
                Dim nOfDecimalPlaces As String
                ' The "Number" view shows bare values, and any other view adds a percent sign.
                If DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase) Then
                    percent = ""
                Else
                    percent = "%"
                End If
                ' Turns the decimal-place setting "0", "1" or "2" into a Format pattern, while the
                ' "Number" view always uses whole numbers.
                If DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase) = False AndAlso DefaultPercentageDecimalPlaces = "0" Then
                    nOfDecimalPlaces = "0"
                ElseIf DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase) = False AndAlso DefaultPercentageDecimalPlaces = "1" Then
                    nOfDecimalPlaces = "0.0"
                ElseIf DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase) = False AndAlso DefaultPercentageDecimalPlaces = "2" Then
                    nOfDecimalPlaces = "0.00"
                ElseIf DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase) = True Then
                    nOfDecimalPlaces = "0"
                End If
                ' Shapes are found by the names DrawHorizontalBars gave them. If one is missing
                ' the lookup throws, and the Catch below ends the reset for the remaining options.
                With slideObject.Shapes("Bar" & i)
                    ' Uses the drawing scale of 3 points per percent plus 1, so a 25 percent share
                    ' gives a width of 76 points.
                    .Width = 1 + (newPercentage * 3)
                    'getting the position of bar so that text can be placed beside it
                    allign = .Left

                End With
                With slideObject.Shapes("BarText" & i)
                    'getting left point of textbox based on bar's position            
                    .TextFrame.TextRange.Text = Format(newPercentage, nOfDecimalPlaces) & percent
                    ' Puts the label where the bar ends. For example, a bar at left 365 with a 25
                    ' percent share puts its label at 440.
                    .Left = allign + (newPercentage * 3)
                End With

            Next
            shapeObj.Visible = MsoTriState.msoTrue
        Catch ex As Exception
            Log.WriteMessage(" HbarsChart.ResetChartData - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            ' Runs in Finally so the COM reference is released on error as well.
            Common_Functions.ReleaseObject(shapeObj)
            Log.WriteMessage(" HbarsChart.ResetChartData - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
    End Sub
    ''' <summary>
    ''' This function draws bars on the slide passed 
    ''' as argument
    ''' </summary>
    ''' <param name="TempSlideObject"></param>
    ''' <param name="OptionCountInteger"></param>
    ''' <remarks></remarks>
    Public Sub DrawHorizontalBars(ByRef TempSlideObject As PowerPoint.Slide, ByVal OptionCountInteger As Integer)
        'Bar's Text 's Font Size Variable
        Dim TextFontSize As Integer

        ' Every bar gets the same share, worked out once below.
        Dim Percentage As Double 'Calculating Percentage of the sliceof the graph.
        Dim GameVoteAnswerShape As Microsoft.Office.Interop.PowerPoint.Shape = Nothing 'GameVotes Answer
        ' Replaced by the array GetBarColors returns for the slide.
        Dim BarColor(9) As String 'RGB Color
        Dim Decimal_places As String
        Dim red, green, blue As Integer ' RGB Colors
        ' Moves down by one row step after each bar, while left1 stays fixed, so every bar starts
        ' at the same x position.
        Dim top1 As Integer = 145 'Bar's top point
        Dim left1 As Integer = 365 'Text's left point

        Try
            Log.WriteMessage(" HbarsChart.DrawHorizontalBars - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            ' Fetched fresh on each draw.
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()

            ' Runs before any of the Default setting values are read below, using the slide's
            ' "SlideID" tag.
            CheckForChartSetting(TempSlideObject.Tags.Item("SlideID"))

            'Bullet's Setting
            If DefaultAnswerBulletFormat.Equals("Numeric", StringComparison.CurrentCulture) Then
                ' Turns the bullet format name into the numeric code that AnswerBulletFormat
                ' receives further down: 3 for "Numeric", 1 for "Alpha". Any other value is left
                ' as it is.
                DefaultAnswerBulletFormat = 3
            ElseIf DefaultAnswerBulletFormat.Equals("Alpha", StringComparison.CurrentCultureIgnoreCase) Then
                DefaultAnswerBulletFormat = 1
            End If
            Try
                ' The answer text is laid out only when the slide has that shape. Errors here are
                ' caught by the inner Try, so the bars are still drawn.
                If HasShape(TempSlideObject, GetAnswerTextShapeName(TempSlideObject)) = True AndAlso Not TempSlideObject.Shapes("Q&A_answers") Is Nothing Then
                    'Bullet's Setting
                    If DefaultAnswerBulletFormat.Equals("Numeric", StringComparison.CurrentCultureIgnoreCase) Then
                        DefaultAnswerBulletFormat = 3
                    ElseIf DefaultAnswerBulletFormat.Equals("Alpha", StringComparison.CurrentCultureIgnoreCase) Then
                        DefaultAnswerBulletFormat = 1
                    End If
                    GameVoteAnswerShape = TempSlideObject.Shapes("Q&A_answers")
                    ' Hidden while it is moved and resized, then shown again once all bars exist.
                    GameVoteAnswerShape.Visible = MsoTriState.msoFalse
                    GameVoteAnswerShape.Top = 140
                    GameVoteAnswerShape.Left = 85
                    GameVoteAnswerShape.Height = 85
                    GameVoteAnswerShape.Width = 540

                    ' Tighter line spacing and shrink-to-fit autosize make the box height follow
                    ' the number of answers.
                    GameVoteAnswerShape.TextFrame.TextRange.ParagraphFormat.SpaceWithin = 0.85
                    GameVoteAnswerShape.TextFrame.AutoSize = PowerPoint.PpAutoSize.ppAutoSizeShapeToFitText
                    GameVoteAnswerShape.TextFrame.WordWrap = MsoTriState.msoTrue

                    GameVoteAnswerShape.TextFrame.TextRange.ParagraphFormat.Bullet.Style = AnswerBulletFormat(DefaultAnswerBulletFormat)
                    GameVoteAnswerShape.TextFrame.TextRange.Font.Size = 32

                    ' Font sizes shrink as the option count grows so answers and bars fit the
                    ' slide. For example, 9 options give 28-point answers and 16-point bar text,
                    ' while up to 5 options keep 32 and 20.
                    TextFontSize = 20 'GameVotes Text

                    Select Case OptionCountInteger
                        Case 6, 7, 8
                            GameVoteAnswerShape.TextFrame.TextRange.Font.Size = 30
                            TextFontSize = 18
                        Case 9
                            GameVoteAnswerShape.TextFrame.TextRange.Font.Size = 28
                            TextFontSize = 16
                        Case 10
                            GameVoteAnswerShape.TextFrame.TextRange.Font.Size = 26
                            TextFontSize = 14
                        Case Else
                    End Select
                End If
            Catch ex As Exception
                Log.WriteMessage(" HbarsChart.DrawHorizontalBars - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            End Try


            ' Same equal split as in ResetChartData, for example 4 options give 25 each.
            Percentage = 100.0 / OptionCountInteger

            BarColor = GetBarColors(TempSlideObject)
            ' Colors are used from the last index downward, so with 4 options bar 0 takes
            ' BarColor(3) and bar 3 takes BarColor(0).
            Dim colorIndex As Integer = OptionCountInteger - 1
            For counter As Integer = 0 To OptionCountInteger - 1
                Dim Percent As String = String.Empty
                red = GetRed(BarColor(colorIndex))
                green = GetGreen(BarColor(colorIndex))
                blue = GetBlue(BarColor(colorIndex))

                If DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase) Then
                    Percent = ""
                Else
                    Percent = "%"
                End If
                ' Same pattern choice as in ResetChartData, so drawn and reset labels look the
                ' same.
                If DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase) = False AndAlso DefaultPercentageDecimalPlaces = "0" Then
                    Decimal_places = "0"
                ElseIf DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase) = False AndAlso DefaultPercentageDecimalPlaces = "1" Then
                    Decimal_places = "0.0"
                ElseIf DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase) = False AndAlso DefaultPercentageDecimalPlaces = "2" Then
                    Decimal_places = "0.00"
                ElseIf DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase) = True Then
                    Decimal_places = "0"
                End If
                ' Width is 1 plus 3 points per percent and height is the bar text font size. For
                ' example, 25 percent gives a 76-point bar at x 365.
                With TempSlideObject.Shapes.AddTextbox(MsoTextOrientation.msoTextOrientationHorizontal, left1, top1, 1 + (Percentage * 3), TextFontSize)
                    With .Line
                        .Weight = 1.5
                        .ForeColor.RGB = RGB(0, 0, 0)
                    End With
                    With .ThreeD
                        .BevelTopType = Microsoft.Office.Core.MsoBevelType.msoBevelCoolSlant
                        .BevelTopInset = 15
                    End With
                    ' ResetChartData and HideBarTextBoxDataLabels both depend on this name.
                    .Name = "Bar" & counter.ToString
                    With .TextFrame.TextRange
                        .Font.Size = TextFontSize
                        .ParagraphFormat.Alignment = PowerPoint.PpParagraphAlignment.ppAlignCenter
                    End With
                    .Fill.BackColor.RGB = RGB(red, green, blue)
                    .TextFrame2.AutoSize = MsoAutoSize.msoAutoSizeNone

                    ' Sending each new shape to the back keeps it behind the shapes already on the
                    ' slide, such as the answer text.
                    .ZOrder(MsoZOrderCmd.msoSendToBack)
                End With

                ' The label starts where the bar ends and is a fixed 90 points wide.
                With TempSlideObject.Shapes.AddTextbox(MsoTextOrientation.msoTextOrientationHorizontal, left1 + (Percentage * 3), top1, 90, TextFontSize)
                    .Name = "BarText" & counter.ToString
                    With .TextFrame.TextRange
                        .Text = Format(Percentage, Decimal_places) & Percent
                        .ParagraphFormat.Alignment = PowerPoint.PpParagraphAlignment.ppAlignLeft
                        With .Font
                            .Bold = MsoTriState.msoCTrue
                            .Size = TextFontSize
                        End With
                    End With
                    .ZOrder(MsoZOrderCmd.msoSendToBack)
                End With

                If OptionCountInteger > 7 Then
                    ' The row step is the answer font size plus 6, so bars follow the answer
                    ' lines. For example, 32-point answers place bars at 145, 183 and 221.
                    top1 = top1 + (GameVoteAnswerShape.TextFrame.TextRange.Font.Size + 6)
                Else
                    top1 = top1 + (GameVoteAnswerShape.TextFrame.TextRange.Font.Size + 6)
                End If

                ' Steps down to the next color for the next bar.
                colorIndex = colorIndex - 1
            Next
            ' Shows the answer text again, now that it has been laid out and the bars are drawn.
            GameVoteAnswerShape.Visible = MsoTriState.msoTrue
        Catch ex As Exception
            Log.WriteMessage(" HbarsChart.DrawHorizontalBars - Exception: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            ' Released in Finally so the COM reference is freed whether or not drawing succeeded.
            Common_Functions.ReleaseObject(GameVoteAnswerShape)
            Log.WriteMessage(" HbarsChart.DrawHorizontalBars - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
    End Sub
    ''' <summary>
    ''' This function will be called when 
    ''' chart is converted from one type
    ''' to other.
    ''' </summary>
    ''' <param name="powerpointSlideObject">slide argument</param>
    ''' <remarks></remarks>
    Public Overrides Sub ConvertChart(ByRef powerpointSlideObject As PowerPoint.Slide, ByVal isConversionFromBarsToGraph As Boolean)
        Dim optionCountInteger As Integer = 0
        Try
            Log.WriteMessage(" HbarsChart.ConverChart - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            ' The option count is read before RemoveChart changes the slide's shapes.
            optionCountInteger = GetOptionCountInteger(powerpointSlideObject)
            'Removes the current chart from the slide
            RemoveChart(powerpointSlideObject, isConversionFromBarsToGraph)

            'Add Tags
            powerpointSlideObject.Tags.Add("AutoAlignment", True)
            ' These tags mark the slide as holding an Hbars chart for any code that reads them
            ' later.
            powerpointSlideObject.Tags.Add("FirstEdit", "0")
            ' Set before the redraw below, which runs with this flag already true.
            IsPresentationLevelSettingApplied = True
            powerpointSlideObject.Tags.Add("ChartType", "Hbars")


            'Call draw chart function
            chartsManagerObject.DrawChartObject(powerpointSlideObject, "Hbars", optionCountInteger, True, Nothing)

            ' Runs after the new shapes exist so the correct answer indicator can be set on them.
            SetCorrectAnswerIndicatorOnChartConversion(powerpointSlideObject)
        Catch ex As Exception
            Log.WriteMessage(" HbarsChart.ConvertChart - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" HbarsChart.ConverChart - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub
    ''' <summary>
    ''' This function will remove the
    ''' chart or graph that is passed to it 
    ''' </summary>
    ''' <param name="powerpointSlideObject">slide argument</param>
    ''' <remarks></remarks>
    Public Overrides Sub RemoveChart(ByRef powerpointSlideObject As PowerPoint.Slide, ByVal isConversionFromBarsToGraph As Boolean)
        ' Bars are removed and their data labels hidden, in that order.
        Try
            Log.WriteMessage(" HbarsChart.RemoveChart - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            'Removes the bars from the slide
            RemoveBars(powerpointSlideObject)

            'Hides the percentage data labels
            HideTextBoxDataLabels(powerpointSlideObject)

        Catch ex As Exception
            Log.WriteMessage(" HbarsChart.RemoveChart - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" HbarsChart.RemoveChart - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub
    ''' <summary>
    ''' This funtion will allign chart
    ''' with text shape
    ''' </summary>
    ''' <param name="slideObj">slide object where show is taking place</param>
    ''' <remarks></remarks>
    Public Overrides Sub AlignChartShapeWithTextShape(ByRef slideObj As PowerPoint.Slide)
        Dim textShape As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        Dim chartObj As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        Try
            Log.WriteMessage(" HbarsChart.AlignChartShapeWithTextShape - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            ' Looked up inside the Try, so a slide without this shape goes to the Catch and the
            ' chart is not moved.
            textShape = slideObj.Shapes("Q&A_answers")
            'get chart object by slide object
            chartObj = GetChartShapeObjectFromSlide(slideObj)
            'chart's default top
            chartObj.Top = 150
            'chart's default left
            chartObj.Left = 340
        Catch ex As Exception
            Log.WriteMessage(" HBarsChart.AllignGrapAlignChartShapeWithTextShapeh - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            ' Both references are released in Finally, including after a failed lookup.
            Common_Functions.ReleaseObject(textShape)
            Common_Functions.ReleaseObject(chartObj)
            Log.WriteMessage(" HbarsChart.AlignChartShapeWithTextShape - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
    End Sub
    ''' <summary>
    ''' This function hides the present chart type
    ''' Data Percentage Labels
    ''' </summary>
    ''' <param name="powerPointCurrentSlideObject">power point object</param>
    ''' <remarks></remarks>
    Private Sub HideBarTextBoxDataLabels(ByRef powerPointCurrentSlideObject As PowerPoint.Slide)
        ' PowerPoint's Shapes collection is 1-based, so the scan starts at 1.
        Dim i As Integer = 1

        Try
            Log.WriteMessage(" HbarsChart.HideTextBoxDataLabels - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            ' Hiding a shape does not change Shapes.Count, so stepping the index by one visits
            ' every shape once.
            While i <= powerPointCurrentSlideObject.Shapes.Count
                ' This case-sensitive substring test matches both "BarN" and "BarTextN", and any
                ' other shape whose name contains "Bar".
                If powerPointCurrentSlideObject.Shapes.Item(i).Name.Contains("Bar") Then
                    powerPointCurrentSlideObject.Shapes.Item(i).Visible = MsoTriState.msoFalse
                End If
                i = i + 1
            End While

        Catch ex As Exception
            Log.WriteMessage(" HbarsChart.HideTextBoxDataLabels - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" HbarsChart.HideTextBoxDataLabels - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub
End Class
