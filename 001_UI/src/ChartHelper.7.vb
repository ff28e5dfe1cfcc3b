' Formats the data labels of PowerPoint charts and the matching slide text boxes according to a
' votes view ("Percentage", "%", "Count", "Number" or "0") and a decimal-place setting.
' SetDataLabelDecimalPlace formats the chart's own labels. SetTextBoxDataLabelDecimalPlace reads
' values from the chart's embedded worksheet, using GetDataValuesFromWorksheetCompareResponses for
' comparing-responses slides, and writes them into shapes named "TB_Datalabel" in their shape
' order. Other helpers build answer-option arrays from a slide or its filtered source slide, copy
' position and font settings between shapes, and forward a chart-setting check. Each routine logs
' its start and end and catches and logs exceptions instead of rethrowing them, so a failure
' leaves any formatting already applied in place.
Imports ppt = Microsoft.Office.Interop.PowerPoint
Imports excel = Microsoft.Office.Interop.Excel
Imports System.Data.SqlClient
Imports System.Math
Imports System.Reflection
Imports BaseShape = UI.CommonVariableDeclaration.BaseShape
Imports C = UI.CommonVariableDeclaration.C
Imports AnswerDetails = UI.CommonVariableDeclaration.AnswerDetails
Imports RespondentAnswer = UI.CommonVariableDeclaration.RespondentAnswer
Imports SeriesCollection = UI.CommonVariableDeclaration.SeriesCollection
Imports SeriesCollectionArray = UI.CommonVariableDeclaration.SeriesCollectionArray
Partial Module ChartHelper
    ''' <summary>
    ''' To set the data label decimal places for percentage and against the counts , Use this function to do the necessary settings
    ''' </summary>
    Public Sub SetDataLabelDecimalPlace(ByRef tempChartObject As ppt.Chart, ByRef answersCount As Integer, tempDefaultVotesView As String, Optional ByVal seriesCount As Integer = 1, Optional ByVal tempPercentageDecimalPlace As String = Nothing)
        Try
            Log.WriteMessage(" ChartHelper.SetDataLabelDecimalPlace - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            ' In VB a String compared with = Nothing is also true for an empty string, so both
            ' Nothing and "" fall back to DefaultPercentageDecimalPlaces.
            If tempPercentageDecimalPlace = Nothing Then
                tempPercentageDecimalPlace = DefaultPercentageDecimalPlaces
            End If
            ' Show data labels
            tempChartObject.ApplyDataLabels(ppt.XlDataLabelsType.xlDataLabelsShowPercent, Missing.Value, Missing.Value, Missing.Value, Missing.Value, Missing.Value, Missing.Value, Missing.Value, Missing.Value, Missing.Value)
            ' Set the number format of the data labels in every series
            For m = 1 To seriesCount
                ' This inner Try covers one series, so an error on series m (for example an index
                ' past the chart's series count) is logged and the loop goes on to the next
                ' series.
                Try
                    ' loop through all the points in the series
                    For n = 1 To tempChartObject.SeriesCollection(m).Points.Count
                        'Based on the decimal place selection from admin panel, appropriate settings will be applied here
                        If tempDefaultVotesView = "Percentage" OrElse tempDefaultVotesView = "%" OrElse tempDefaultVotesView = "Count" Then
                            ' The three blocks test the same view condition, and the first
                            ' matching decimal setting wins; Continue For then skips the number
                            ' block below. So view "Count" with decimal "1" gets "0.0%", not "0".
                            ' A percentage view with a decimal value other than "0", "1" or "2"
                            ' leaves that point's format untouched.
                            If tempPercentageDecimalPlace = "0" Then
                                tempChartObject.SeriesCollection(m).Points(n).DataLabel.NumberFormat = "0%"
                                Continue For
                            End If
                        End If
                        If tempDefaultVotesView = "Percentage" OrElse tempDefaultVotesView = "%" OrElse tempDefaultVotesView = "Count" Then
                            If tempPercentageDecimalPlace = "1" Then
                                tempChartObject.SeriesCollection(m).Points(n).DataLabel.NumberFormat = "0.0%"
                                Continue For
                            End If
                        End If
                        If tempDefaultVotesView = "Percentage" OrElse tempDefaultVotesView = "%" OrElse tempDefaultVotesView = "Count" Then
                            If tempPercentageDecimalPlace = "2" Then
                                tempChartObject.SeriesCollection(m).Points(n).DataLabel.NumberFormat = "0.00%"
                                Continue For
                            End If
                        End If
                        ' when number is selected in admin panel
                        If tempDefaultVotesView = "Number" OrElse tempDefaultVotesView = "Count" OrElse tempDefaultVotesView = "0" Then
                            ' This is reached for "Number" or "0", and for "Count" when the
                            ' decimal setting is not 0 to 2. ApplyDataLabels acts on the whole
                            ' chart and runs again for each point before that point gets the
                            ' whole-number format "0".
                            tempChartObject.ApplyDataLabels(ppt.XlDataLabelsType.xlDataLabelsShowValue, Missing.Value, Missing.Value, Missing.Value, Missing.Value, Missing.Value, Missing.Value, Missing.Value, Missing.Value, Missing.Value)
                            tempChartObject.SeriesCollection(m).Points(n).DataLabel.NumberFormat = "0"
                        End If
                    Next
                Catch ex As Exception
                    Log.WriteMessage(" ChartHelper.SetDataLabelDecimalPlace  - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                End Try
            Next
            ' The refresh comes after all series are processed, so the chart redraws once with the
            ' new formats.
            tempChartObject.Refresh()
        Catch ex As Exception
            Log.WriteMessage(" ChartHelper.SetDataLabelDecimalPlace - Exception2: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        ' The end message is also written after an outer exception, because the Catch does not
        ' leave the Sub.
        Log.WriteMessage(" ChartHelper.SetDataLabelDecimalPlace - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' To set the TextBox Data Label Decimal Place, This function will display percentage or number in percentage textbox,
    ''' </summary>
    Public Sub SetTextBoxDataLabelDecimalPlace(ByRef powerpointSlideObject As ppt.Slide, tempDefaultVotesView As String, tempPercentageDecimalPlace As String)
        Dim ShapeName As String = String.Empty
        ' The array holds slots 0 to 19 and is replaced by whatever array the worksheet reader
        ' returns.
        Dim TextArray(19) As String
        Dim ChartObject As ppt.Chart = Nothing
        Dim PowerpointShapeObject As ppt.Shape = Nothing
        Dim WorksheetObject As excel.Worksheet = Nothing
        Dim ExcelObject As excel.Workbook = Nothing
        Dim DataLabelWidth As Integer = 0
        Dim ReferenceFontSize As Integer = 0
        Dim ChartHeight As Double = 0
        Dim ChartTop As Double = 0
        Dim ChartLeft As Double = 0
        Dim VerticalGap As Integer = 0
        Dim PercentageCount As Integer = 0
        Dim ShapeLeft As Integer
        Try
            Log.WriteMessage(" ChartHelper.SetTextBoxDataLabelDecimalPlace - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            ' Chart geometry is read first, because ChartLeft places every data-label box below.
            PopulateChartShapeHeightNPosition(powerpointSlideObject, ChartHeight, ChartLeft, ChartTop)
            VerticalGap = CalculateDataLabelVerticalGap(ChartHeight, GetOptionCountInteger(powerpointSlideObject))
            ReferenceFontSize = GetAdjustedDataLabelsTextBoxFontSize(powerpointSlideObject)
            ' ShapeLeft is an Integer, so the product is rounded. For example, font size 12 gives
            ' 31.8, which becomes 32, and each box goes 32 points left of the chart.
            ShapeLeft = 2.65 * ReferenceFontSize
            'Adjusting according to the decimal point enabled
            If tempPercentageDecimalPlace <> "0" Then
                DataLabelWidth = 30
                ShapeLeft = ChartLeft
            End If
            ShapeName = GetChartShapeNameFromSlide(powerpointSlideObject)
            PowerpointShapeObject = powerpointSlideObject.Shapes(ShapeName)
            ChartObject = PowerpointShapeObject.Chart
            ' Read values from worksheets
            SetWorkSheetObject(ChartObject, ExcelObject, WorksheetObject, False)
            ' Comparing-responses slides store two values per option, so they use the dedicated
            ' reader. All other slides use GetDataValuesFromWorksheet.
            If powerpointSlideObject.Tags.Item("SlideName").Equals("ComparingResponsesSlide", StringComparison.CurrentCultureIgnoreCase) Then
                TextArray = GetDataValuesFromWorksheetCompareResponses(WorksheetObject, GetOptionCountInteger(powerpointSlideObject))
            Else
                TextArray = GetDataValuesFromWorksheet(WorksheetObject, GetOptionCountInteger(powerpointSlideObject))
            End If
            'If perecentage or number then adding the decimal value
            PercentageCount = 0
            ' Boxes get values in the order they appear in the Shapes collection, so the nth
            ' "TB_Datalabel" shape gets TextArray(n). The percent sign is stripped before
            ' GetDataLabelsDecimalPlacedValue reformats the number. An empty array slot throws on
            ' Replace, and the exception is caught and logged.
            For Each PptShape As ppt.Shape In powerpointSlideObject.Shapes
                If PptShape.Name = "TB_Datalabel" Then
                    PptShape.TextFrame.TextRange.Text = GetDataLabelsDecimalPlacedValue(TextArray(PercentageCount).Replace("%", ""), tempDefaultVotesView, tempPercentageDecimalPlace)
                    PptShape.Width = 75.0 + DataLabelWidth
                    PptShape.Left = ChartLeft - ShapeLeft
                    PercentageCount += 1
                End If
            Next
        Catch ex As Exception
            Log.WriteMessage(" ChartHelper.SetTextBoxDataLabelDecimalPlace - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            ' Cleanup has its own Try so a failure while releasing COM objects is logged instead
            ' of escaping. The workbook is closed before its reference is released.
            Try
                ReleaseObject(PowerpointShapeObject)
                ReleaseObject(ChartObject)
                If ExcelObject IsNot Nothing Then : ExcelObject.Close() : End If
                ReleaseObject(WorksheetObject)
                ReleaseObject(ExcelObject)
            Catch ex As Exception
                Log.WriteMessage(" ChartHelper.SetTextBoxDataLabelDecimalPlace  - Finally - Exception: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            End Try
        End Try
        Log.WriteMessage(" ChartHelper.SetTextBoxDataLabelDecimalPlace - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub
    ''' <summary>
    ''' To get the data values from worksheet
    ''' </summary>
    Public Function GetDataValuesFromWorksheetCompareResponses(ByRef gWorksheet As excel.Worksheet, ByVal optionsCountInteger As Integer) As String()
        Dim TextArray(19) As String
        Dim UserValue1 As Double = 0
        Dim UserValue2 As Double = 0
        Dim ArrayCount As Integer = 0
        ' rowCount starts at optionsCountInteger + 1 and counts down, so rows are read bottom to
        ' top. For 3 options it reads rows 4, 3 and 2, giving C4, B4, C3, B3, C2, B2 in the array.
        Dim rowCount As Integer = optionsCountInteger + 1
        Try
            Log.WriteMessage(" ChartHelper.GetDataValuesFromWorksheetCompareResponses - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            'for 2 option user
            If optionsCountInteger = 2 Then
                ' The two-option case reads fixed cells column by column: C3, C2, then B3, B2.
                ' Here the "Number" test ignores case, while the loop below compares "Number"
                ' exactly.
                If Not DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase) Then
                    ' The Double product is converted to a String when stored, so a fraction of
                    ' 0.25 becomes "25".
                    TextArray(0) = gWorksheet.Cells(3, 3).value * 100
                    TextArray(1) = gWorksheet.Cells(2, 3).value * 100
                    TextArray(2) = gWorksheet.Cells(3, 2).value * 100
                    TextArray(3) = gWorksheet.Cells(2, 2).value * 100
                Else
                    TextArray(0) = gWorksheet.Cells(3, 3).value
                    TextArray(1) = gWorksheet.Cells(2, 3).value
                    TextArray(2) = gWorksheet.Cells(3, 2).value
                    TextArray(3) = gWorksheet.Cells(2, 2).value
                End If
            Else
                For i As Integer = 1 To optionsCountInteger
                    'To read the percentage or actual count 
                    UserValue1 = gWorksheet.Cells(rowCount, 3).value
                    UserValue2 = gWorksheet.Cells(rowCount, 2).value
                    ' This is a case-sensitive test, so "number" would still be multiplied by 100
                    ' in the multi-option path.
                    If DefaultVotesView <> "Number" Then
                        UserValue1 = UserValue1 * 100
                        UserValue2 = UserValue2 * 100
                    End If
                    ' Column 3 is stored before column 2 for each row, which keeps the pairs in
                    ' the same column order as the two-option branch.
                    TextArray(ArrayCount) = UserValue1
                    ArrayCount += 1
                    TextArray(ArrayCount) = UserValue2
                    ArrayCount += 1
                    rowCount -= 1
                Next
            End If
            Log.WriteMessage(" ChartHelper.GetDataValuesFromWorksheetCompareResponses - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            Return TextArray
        Catch ex As Exception
            ' After an exception the function falls through to End Function and returns Nothing,
            ' so callers receive no array.
            Log.WriteMessage(" ChartHelper.GetDataValuesFromWorksheetCompareResponses - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            Log.WriteMessage(" ChartHelper.GetDataValuesFromWorksheetCompareResponses - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
    End Function
    ''' <summary>
    ''' Add answer options to a string array from slide object 
    ''' </summary>
    Public Function GetAnswerTextArray(ByRef slideObject As ppt.Slide, ByVal optionCountInteger As Integer, Optional answerSlideId As Integer = 0) As String()
        Dim AnswerTextArray As String()
        Dim tempSlideObject As ppt.Slide = Nothing
        Try
            Log.WriteMessage(" ChartHelper.GetAnswerTextArray - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            ' On a data-slicing slide the answer options come from the slide whose ID is stored in
            ' the "FilteredQuestionSlideID" tag. In that branch the answerSlideId argument passed
            ' in is overwritten.
            If slideObject.Tags.Item("SlideName").Equals("DataSlicingSlide", StringComparison.CurrentCultureIgnoreCase) Then
                answerSlideId = CInt(slideObject.Tags.Item("FilteredQuestionSlideID"))
                tempSlideObject = slideObject.Application.ActivePresentation.Slides.FindBySlideID(answerSlideId)
                AnswerTextArray = AddAnswerOptionToArray(tempSlideObject, optionCountInteger)
            Else
                AnswerTextArray = AddAnswerOptionToArray(slideObject, optionCountInteger)
            End If
            Return AnswerTextArray
        Catch ex As Exception
            Log.WriteMessage(" ChartHelper.CreateAnswerOptionArray - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ChartHelper.GetAnswerTextArray - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        ' This line is reached only after an exception, when AnswerTextArray was never assigned,
        ' so the result is Nothing.
        Return AnswerTextArray
    End Function

    ''' <summary>
    '''  To copy all the shape properties of the source shape to the desired target shape (shape mentioned inside)
    ''' </summary>
    Public Sub CopyShapeProperties(ByVal shapeObject As ppt.Shape, referenceShapeObject As ppt.Shape)
        Try
            Log.WriteMessage(" ChartHelper.CopyShapeProperties- Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            ' Position, name, rotation, alternative text and black-and-white mode are copied
            ' directly. Giving the target the reference's name means later lookups by that name
            ' can match either shape.
            shapeObject.Left = referenceShapeObject.Left
            shapeObject.Name = referenceShapeObject.Name
            shapeObject.Rotation = referenceShapeObject.Rotation
            shapeObject.Top = referenceShapeObject.Top
            shapeObject.AlternativeText = referenceShapeObject.AlternativeText
            shapeObject.BlackWhiteMode = referenceShapeObject.BlackWhiteMode

            ' Font settings are read from the reference's TextEffect and written to the target's
            ' TextFrame. If either side has no text, the exception skips the remaining font lines
            ' and is logged.
            shapeObject.TextFrame.TextRange.Font.Bold = referenceShapeObject.TextEffect.FontBold
            shapeObject.TextFrame.TextRange.Font.Italic = referenceShapeObject.TextEffect.FontItalic
            shapeObject.TextFrame.TextRange.Font.Name = referenceShapeObject.TextEffect.FontName
            shapeObject.TextFrame.TextRange.Font.Size = referenceShapeObject.TextEffect.FontSize

        Catch ex As Exception
            Log.WriteMessage(" ImageShape.CopyShapeProperties - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ChartHelper.CopyShapeProperties- End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Call CheckForChartsettings function
    ''' </summary>
    Public Sub CheckForChartSetting(ByVal SlideIDString As String)
        ' Delegates to the two-argument overload, always passing False as the second argument.
        CheckForChartSetting(SlideIDString, False)
    End Sub
End Module
