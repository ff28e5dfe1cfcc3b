' Draws and maintains a vertical-bar poll chart on a PowerPoint slide, built from ordinary textbox
' shapes rather than a native chart. DrawChart first clears earlier bars through RemoveChart, then
' DrawVerticalBars creates three shapes per option, named "Bar"+i, "BarText"+i and "BarNo"+i.
' Those names are the shared state between drawing and later updates: ResetChartData finds each
' shape by them, and an absent name raises an error. ConvertChart records the chart type in the
' slide tags and redraws through the shared charts manager. Each method logs its start and end and
' logs or swallows exceptions instead of passing them to the caller.
Imports System.Math
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.PowerPoint
Imports UI.ChartHelper

''' <summary>
''' Vertical-bar variant of the chart base class; the overrides hold the layout constants
''' (positions, sizes, spacing) that are specific to upright bars.
''' </summary>
Public Class VbarsChart
    Inherits EzvoteChart.Chart

#Region "Chart Draw Methods"
    ''' <summary>
    ''' Draws chart on slides based on default settings
    ''' </summary>
    ''' <param name="slideObject">Slide object</param>
    ''' <param name="optionCountInteger">Number of options</param>
    ''' <param name="answerTextString">Array of answer texts</param>
    Public Overrides Sub DrawChart(ByRef slideObject As Slide, ByVal optionCountInteger As Integer, ByVal answerTextString() As String, ByVal showGraph As Boolean)
        ' RemoveChart runs with False before drawing so that bars, labels and numbers from an
        ' earlier draw are gone first; otherwise a second set of shapes with the same "Bar"+i
        ' names would be added beside them.
        Try
            'Write to log
            CommonVariableDeclaration.Log.WriteMessage(" VbarsChart.DrawChart - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ''Remove chart from respective slide
            RemoveChart(slideObject, False)
            ''Draw bars
            DrawVerticalBars(slideObject, optionCountInteger)
        Catch ex As Exception
            ' The exception is only logged, so the caller cannot tell a failed draw from a
            ' successful one; the End entry below is still written because it sits outside the
            ' Try.
            CommonVariableDeclaration.Log.WriteMessage(" VbarsChart.DrawChart - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        ''Write to log
        CommonVariableDeclaration.Log.WriteMessage(" VbarsChart.DrawChart - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Rebuilds the slide as a vertical-bar chart: it reads the option count, clears the old chart,
    ''' marks the slide through tags and global flags, redraws as "Vbars", then restores the
    ''' correct-answer indicator.
    ''' </summary>
    Public Overrides Sub ConvertChart(ByRef powerpointSlideObject As Slide, ByVal isConversionFromBarsToGraph As Boolean)
        Dim noOfOptions As Integer = 0
        Try
            ''Write to log
            CommonVariableDeclaration.Log.WriteMessage(" VbarsChart.ConvertChart- Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' The option count is read from the slide before RemoveChart runs, so it reflects the
            ' chart as it exists now and not the emptied slide.
            noOfOptions = Common_Functions.GetOptionCountInteger(powerpointSlideObject)
            ''Remove chart from respective slide
            RemoveChart(powerpointSlideObject, isConversionFromBarsToGraph)
            ''Add autoalignment tag
            powerpointSlideObject.Tags.Add("AutoAlignment", True)
            ''Set firstEdit flag in current slide
            powerpointSlideObject.Tags.Add("FirstEdit", "0")
            ''Set the presentation level settings are applied flag to true 
            CommonVariableDeclaration.IsPresentationLevelSettingApplied = True
            ''Add chart type to slide tag
            powerpointSlideObject.Tags.Add("ChartType", "Vbars")
            ''change graph chart to vertical bars on current/selected slides
            CommonVariableDeclaration.chartsManagerObject.DrawChartObject(powerpointSlideObject, "Vbars", noOfOptions, True, Nothing)
            '' Add correct answer indicator in the chart
            SetCorrectAnswerIndicatorOnChartConversion(powerpointSlideObject)
        Catch ex As Exception
            ' Any failure part way leaves the slide in whatever state the steps before it
            ' produced, for example bars removed but the new chart not drawn.
            CommonVariableDeclaration.Log.WriteMessage(" VbarsChart.ConvertChart - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        ''Write to log
        CommonVariableDeclaration.Log.WriteMessage(" VbarsChart.ConvertChart- End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

    End Sub
    ''' <summary>
    ''' Calls function to to remove chart and hide all text boxes of data labels
    ''' </summary>
    ''' <param name="powerpointSlideObject"></param>
    ''' <param name="isConversionFromBarsToGraph"></param>
    ''' <remarks></remarks>
    Public Overrides Sub RemoveChart(ByRef powerpointSlideObject As Slide, ByVal isConversionFromBarsToGraph As Boolean)
        ' Removes the bars and hides the data-label textboxes through ChartHelper; the conversion
        ' flag is passed in but not read here.
        Try
            ''Write in log
            CommonVariableDeclaration.Log.WriteMessage(" VbarsChart.RemoveChart - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ''Remove bars
            ChartHelper.RemoveBars(powerpointSlideObject)
            ''Hide textboxes of data labels
            ChartHelper.HideTextBoxDataLabels(powerpointSlideObject)
        Catch ex As Exception
            ' A failure in RemoveBars skips HideTextBoxDataLabels, because both calls share this
            ' one Try.
            CommonVariableDeclaration.Log.WriteMessage(" VbarsChar.RemoveChart - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        ''Write in log
        CommonVariableDeclaration.Log.WriteMessage(" VbarsChart.RemoveChart - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Resets the bar texts, bar sizes and bar numbers to default values
    ''' </summary>
    ''' <param name="slideObject">Slide Object</param>
    ''' <param name="optionCountInteger">Number of options</param>
    ''' <param name="answerTextString">All answer text</param>
    ''' <remarks></remarks>
    Public Overrides Sub ResetChartData(ByRef slideObject As Slide, ByVal optionCountInteger As Integer, ByVal answerTextString() As String)
        ' Each option starts with an equal share of 100. With 4 options this is 25, so every label
        ' reads "25" in Number view or "25.0%" in percent view with one decimal place.
        Dim eachBarWidth As Double
        Dim bar As Shape = Nothing
        Dim heightOfBar As Integer = 0
        ' Zero options makes the loop run no times, so no shape is touched; the division by zero
        ' yields Infinity in Double arithmetic and does not throw.
        Try
            ''Write in log file
            CommonVariableDeclaration.Log.WriteMessage(" VbarsChart.ResetChartData - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ''Calculate the width of each bar
            eachBarWidth = (100 / optionCountInteger)
            ''Loop through number of options
            For indexVariable As Integer = 0 To optionCountInteger - 1
                ' formatString is the suffix, empty in Number view and "%" otherwise, and
                ' formatString2 is the numeric pattern passed to Format.
                Dim formatString As String = String.Empty
                Dim formatString2 As String
                ''Check for number format
                If (CommonVariableDeclaration.DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase)) Then
                    formatString = ""
                Else
                    formatString = "%"
                End If
                ''Check for percent format
                If (CommonVariableDeclaration.DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase) = False) AndAlso CommonVariableDeclaration.DefaultPercentageDecimalPlaces = "0" Then
                    ' DefaultPercentageDecimalPlaces is compared as text, so only "0", "1" and "2"
                    ' choose a decimal pattern in percent view; Number view always uses the
                    ' whole-number pattern "0".
                    formatString2 = "0"
                ElseIf (CommonVariableDeclaration.DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase) = False) AndAlso CommonVariableDeclaration.DefaultPercentageDecimalPlaces = "1" Then
                    formatString2 = "0.0"
                ElseIf (CommonVariableDeclaration.DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase) = False) AndAlso CommonVariableDeclaration.DefaultPercentageDecimalPlaces = "2" Then
                    formatString2 = "0.00"
                ElseIf (CommonVariableDeclaration.DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase)) Then
                    formatString2 = "0"
                End If
                ''Get the current bar textbox object
                Dim textOnBar As Shape = slideObject.Shapes("BarText" & indexVariable)
                ''Get the top of the bar text
                heightOfBar = textOnBar.Top
                ''Insert text in the bar text textbox
                textOnBar.TextFrame.TextRange.Text = Format(eachBarWidth, formatString2) & formatString
                ''Get the current bar object
                Dim barShape As Shape = slideObject.Shapes("Bar" & indexVariable)
                ''Resize the bar and place
                barShape.Top = heightOfBar + 50
                ' 200 matches the height DrawVerticalBars gives every bar, so a reset makes all
                ' bars equal again however their votes had resized them.
                barShape.Height = 200.0
                ''Get the current bar no textbox object
                Dim barNo As Shape = slideObject.Shapes("BarNo" & indexVariable)
                ''Insert the number in the bar no textbox
                barNo.TextFrame.TextRange.Text = indexVariable + 1
            Next
        Catch ex As Exception
            ' Each shape is looked up by name, and a missing name throws; the loop then stops and
            ' every later bar keeps its old text and size.
            CommonVariableDeclaration.Log.WriteMessage(" VbarsChart.ResetChartData - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            ''Release the object
            Common_Functions.ReleaseObject(bar)
            ''Write in log
            CommonVariableDeclaration.Log.WriteMessage(" VbarsChart.ResetChartData - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the chart shape to fixed point coordinates (top 150, left 340, width 300); its height
    ''' is left as it is.
    ''' </summary>
    Public Overrides Sub AlignChartShapeWithTextShape(ByRef slideObj As Slide)
        Dim ChartShape As Shape
        Try
            CommonVariableDeclaration.Log.WriteMessage(" VbarsChart.AlignChartShapeWithTextShape - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' The shape is released in Finally whether or not the resize succeeded.
            ChartShape = GetChartShapeObjectFromSlide(slideObj)
            ChartShape.Top = 150.0
            ChartShape.Left = 340.0
            ChartShape.Width = 300.0
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" VBarsChart.AlignChartShapeWithTextShape - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            ''Release Object
            Common_Functions.ReleaseObject(ChartShape)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" VbarsChart.AlignChartShapeWithTextShape - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

#Region "Method for Bars Draw"
    ''' <summary>
    ''' Function to draw vertical bars.                   
    ''' </summary>
    ''' <param name="tempSlideObject">Slide Object</param>
    ''' <param name="optionCountInteger">totalnuber of options</param>
    ''' <remarks></remarks>
    Public Sub DrawVerticalBars(ByRef tempSlideObject As Slide, ByVal optionCountInteger As Integer)
        ' count runs downward while indexVariable runs upward, so colors are taken from the end of
        ' the color list.
        Dim count As Integer = 0
        Dim summaryViewPercentageString As String
        Dim textDecimal As Double
        Dim textShape As Shape = Nothing
        Dim subString() As String = New String(9) {}
        Dim colorString() As String
        Dim redInt As Integer
        Dim greenInt As Integer
        Dim blueInt As Integer
        ' position is the left edge of the current bar in points and grows by one step per option,
        ' starting at 400.
        Dim position As Integer = 400
        ' distanceInteger is both the font size of the bar texts and part of the bar width and
        ' step. It stays 0 when no answers shape exists, which leaves bar width 10 and a step of
        ' 20.
        Dim distanceInteger As Integer

        Try
            CommonVariableDeclaration.Log.WriteMessage(" VbarsChart.DrawVerticalBars - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ''Hide Text in textbox
            ChartHelper.CheckForChartSetting(tempSlideObject.Tags("SlideID"))

            ''--------------------------------------------Added for BugId --00004548 on 05-07-2011----------------------        
            If CommonVariableDeclaration.DefaultAnswerBulletFormat.Equals("Numeric", StringComparison.CurrentCultureIgnoreCase) Then
                CommonVariableDeclaration.DefaultAnswerBulletFormat = 3
            ElseIf CommonVariableDeclaration.DefaultAnswerBulletFormat.Equals("Alpha", StringComparison.CurrentCultureIgnoreCase) Then
                CommonVariableDeclaration.DefaultAnswerBulletFormat = 1
            End If
            ' PowerPoint's Shapes(name) throws when no shape has that name instead of returning
            ' Nothing, so this inner Try lets drawing go on with the default spacing when the
            ' slide has no answers box.
            Try
                If (tempSlideObject.Shapes("Q&A_answers") IsNot Nothing) Then

                    '' Set the CommonVariableDeclaration.DefaultAnswerBulletFormat
                    If (CommonVariableDeclaration.DefaultAnswerBulletFormat.Equals("Numeric", StringComparison.CurrentCultureIgnoreCase)) Then
                        CommonVariableDeclaration.DefaultAnswerBulletFormat = 3
                    ElseIf (CommonVariableDeclaration.DefaultAnswerBulletFormat.Equals("Alpha", StringComparison.CurrentCultureIgnoreCase)) Then
                        CommonVariableDeclaration.DefaultAnswerBulletFormat = 1
                    End If

                    textShape = tempSlideObject.Shapes("Q&A_answers")
                    ' The answers box is hidden while it is resized and restyled and made visible
                    ' again after all bars are drawn.
                    textShape.Visible = MsoTriState.msoFalse
                    textShape.Top = 140
                    textShape.Left = 85
                    textShape.Height = 85.0

                    textShape.Width = 540.0

                    textShape.TextFrame.TextRange.ParagraphFormat.SpaceWithin = 0.85
                    ' The box grows to fit its text, so the Height of 85 set above is only a
                    ' starting value.
                    textShape.TextFrame.AutoSize = PpAutoSize.ppAutoSizeShapeToFitText
                    textShape.TextFrame.WordWrap = Microsoft.Office.Core.MsoTriState.msoTrue
                    textShape.TextFrame.TextRange.ParagraphFormat.Bullet.Style = AnswerBulletFormat(CommonVariableDeclaration.DefaultAnswerBulletFormat)
                    textShape.TextFrame.TextRange.Font.Size = 32.0
                    distanceInteger = 16

                    ' Font size and spacing shrink as options are added so that all bars fit. Up
                    ' to 5 options keep 32 pt and spacing 16; 6 to 8 use 30 and 14; 9 uses 28 and
                    ' 12; 10 uses 26 and 10. Other counts keep the defaults.
                    Select Case optionCountInteger
                        Case 6, 7, 8
                            textShape.TextFrame.TextRange.Font.Size = 30.0
                            distanceInteger = 14

                        Case 9
                            textShape.TextFrame.TextRange.Font.Size = 28.0
                            distanceInteger = 12

                        Case 10
                            textShape.TextFrame.TextRange.Font.Size = 26.0
                            distanceInteger = 10
                    End Select
                End If

            Catch exp As Exception
                '' Empty
            End Try
            '' Calculate width of each bar
            textDecimal = (100 / optionCountInteger)

            '' Get bar colors 
            colorString = ChartHelper.GetBarColors(tempSlideObject)
            ' Reverse order: bar 0 takes colorString(n-1) and the last bar takes colorString(0).
            ' The color list needs at least optionCountInteger entries, or indexing throws and is
            ' logged below.
            count = optionCountInteger - 1
            For indexVariable As Integer = 0 To optionCountInteger - 1

                Dim barTextString As String = String.Empty
                redInt = Common_Functions.GetRed(colorString(count))
                greenInt = Common_Functions.GetGreen(colorString(count))
                blueInt = Common_Functions.GetBlue(colorString(count))

                '' add suffix on textbox  
                If (CommonVariableDeclaration.DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase)) Then
                    barTextString = ""
                Else
                    barTextString = "%"
                End If

                ' Same pattern choice as in ResetChartData. Only "0", "1" and "2" pick a decimal
                ' pattern in percent view, and Number view always shows whole numbers.
                If (CommonVariableDeclaration.DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase) = False) AndAlso _
           CommonVariableDeclaration.DefaultPercentageDecimalPlaces = "0" Then
                    summaryViewPercentageString = "0"
                ElseIf (CommonVariableDeclaration.DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase) = False) AndAlso _
                    CommonVariableDeclaration.DefaultPercentageDecimalPlaces = "1" Then
                    summaryViewPercentageString = "0.0"
                ElseIf (CommonVariableDeclaration.DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase) = False) AndAlso _
                    CommonVariableDeclaration.DefaultPercentageDecimalPlaces = "2" Then
                    summaryViewPercentageString = "0.00"
                ElseIf (CommonVariableDeclaration.DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase)) Then
                    summaryViewPercentageString = "0"
                End If

                '' Add textbox for showing percentage   
                Dim bar As Shape = tempSlideObject.Shapes.AddTextbox(MsoTextOrientation.msoTextOrientationHorizontal, position, 150, distanceInteger + 10, 1.0 + textDecimal * 3)

                '' Give effects to the bar    
                With bar.Line
                    .Weight = 1.5
                    .ForeColor.RGB = RGB(0, 0, 0)
                End With
                ' A thin black outline and a bevel give the flat textbox a bar-like look.
                With bar.ThreeD
                    .BevelTopType = Microsoft.Office.Core.MsoBevelType.msoBevelCoolSlant
                    .BevelTopInset = 15


                End With

                ''Set name for bar 
                bar.Name = ("Bar" & indexVariable)
                ' The bar's own text uses the same size as the spacing value, which ties the text
                ' scale to the option count.
                With bar.TextFrame.TextRange
                    .Font.Size = distanceInteger
                    .ParagraphFormat.Alignment = PpParagraphAlignment.ppAlignCenter
                End With

                ''Set background color for bar 
                bar.Fill.BackColor.RGB = RGB(redInt, greenInt, blueInt)
                ' Every bar starts at the same height of 200 points; autosize is switched off next
                ' so later height changes are kept.
                bar.Height = 200.0
                ''Auto size the shape 
                bar.TextFrame2.AutoSize = MsoAutoSize.msoAutoSizeNone
                ' Sending each new shape to the back keeps bars behind the question and answer
                ' shapes already on the slide.
                bar.ZOrder(MsoZOrderCmd.msoSendToBack)

                ''Add a textbox for showing number and percentage of votes 
                Dim shapeText As Shape = tempSlideObject.Shapes.AddTextbox(MsoTextOrientation.msoTextOrientationHorizontal, position - 10, 100, 40, 0)
                shapeText.Name = ("BarText" & indexVariable)
                With shapeText.TextFrame.TextRange
                    ' Shows the equal starting share with the chosen pattern and suffix, for
                    ' example "20.00%" for 5 options with two decimal places.
                    .Text = Format(textDecimal, summaryViewPercentageString) & barTextString
                    .ParagraphFormat.Alignment = PpParagraphAlignment.ppAlignLeft
                    With .Font
                        .Bold = MsoTriState.msoCTrue
                        .Size = distanceInteger
                    End With
                End With
                shapeText.TextFrame.AutoSize = PpAutoSize.ppAutoSizeShapeToFitText
                shapeText.ZOrder(MsoZOrderCmd.msoSendToBack)

                ''Code for adding text box to show options serial number 
                Dim shapeTextOptionNumber As Shape = tempSlideObject.Shapes.AddTextbox(MsoTextOrientation.msoTextOrientationHorizontal, position - 10, 350, 40, 0)
                shapeTextOptionNumber.Name = ("BarNo" & indexVariable)
                With shapeTextOptionNumber.TextFrame.TextRange
                    .Text = indexVariable + 1
                    .ParagraphFormat.Alignment = PpParagraphAlignment.ppAlignCenter
                    With .Font
                        .Bold = MsoTriState.msoCTrue
                        .Size = distanceInteger
                    End With
                End With
                shapeTextOptionNumber.TextFrame.AutoSize = PpAutoSize.ppAutoSizeShapeToFitText
                shapeTextOptionNumber.ZOrder(MsoZOrderCmd.msoSendToBack)

                ''Calculate position of next bar
                position += (distanceInteger + 20)
                count = count - 1
            Next

            ' This runs only after every option has been drawn. A failure inside the loop jumps to
            ' the Catch and leaves the answers box hidden.
            textShape.Visible = MsoTriState.msoTrue

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" VbarsChart.DrawVerticalBars - Exception1: " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            ''Release Object
            Common_Functions.ReleaseObject(textShape)
            ' The End entry is in Finally, so it is logged even when drawing failed.
            CommonVariableDeclaration.Log.WriteMessage(" VbarsChart.DrawVerticalBars - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub
    ''' <summary>
    ''' Hide the Textbox of bar VbarsChart
    ''' </summary>
    ''' <param name="powerPointCurrentSlideObject">Slide Object</param>
    ''' <remarks></remarks>
    Private Sub HideBarTextBoxDataLabels(ByRef powerPointCurrentSlideObject As Slide)
        ' Shapes on a slide are indexed from 1 in PowerPoint, so the counter starts at 1 and runs
        ' up to Count.
        Dim indexVariabl As Integer = 1
        Try
            CommonVariableDeclaration.Log.WriteMessage(" VbarsChart.HideBarTextBoxDataLabels - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            While (indexVariabl <= powerPointCurrentSlideObject.Shapes.Count)
                ' The test is case-sensitive and matches any name that contains "Bar", so "Bar"+i,
                ' "BarText"+i and "BarNo"+i are all hidden along with any other shape whose name
                ' has that text.
                If (powerPointCurrentSlideObject.Shapes(indexVariabl).Name.Contains("Bar")) Then
                    powerPointCurrentSlideObject.Shapes(indexVariabl).Visible = MsoTriState.msoFalse
                End If
                ' Hiding a shape does not remove it, so Count stays the same and the index can
                ' advance by one each pass.
                indexVariabl = indexVariabl + 1
            End While
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" HbarsChart.HideTextBoxDataLabels - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" VbarsChart.HideBarTextBoxDataLabels - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub
#End Region
#End Region

End Class
