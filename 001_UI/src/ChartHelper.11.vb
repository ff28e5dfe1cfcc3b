Imports Microsoft.Office.Core
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint
Imports UI.EzvoteChart
Imports System.Threading
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports UI.CommonVariableDeclaration
Imports TalronoEnum
Imports UI.Resources
Partial Module ChartHelper

    ''' <summary>
    ''' This method gets the value of the Current Vote view status.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getCurrentVotesViewStatus(ByRef ppSlideObject As PowerPoint.Slide) As String
        Try
            Log.WriteMessage(" ChartHelper.getCurrentVotesViewStatus - Start: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            For Each iShape As PowerPoint.Shape In ppSlideObject.Shapes
                'for every shape check if name equals to the name of the shape that we would like to find
                If iShape.Name.Equals("TB_Datalabel", StringComparison.CurrentCultureIgnoreCase) Then
                    If iShape.TextFrame.TextRange.Text.Contains("%") Then
                        Return "Percentage"
                    Else
                        Return "Number"
                    End If
                End If
            Next
        Catch ex As Exception
            Log.WriteMessage("ChartHelper.getCurrentVotesViewStatus - Exception1: " + ex.Message + "       Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        ' When no such shape exists, or reading it fails, the function ends without a Return and
        ' gives Nothing.
        Log.WriteMessage(" ChartHelper.getCurrentVotesViewStatus - End: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Function

    ''' <summary>
    ''' This method consist of removing of the bars(rectangle shapes) from the charts.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub RemoveBars(ByRef PowerPointSlideObject As PowerPoint.Slide)
        Try
            Log.WriteMessage(" ChartHelper.RemoveBars - Start: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            Dim shapeName(9) As String
            Dim totalElements As Integer = 0
            ' Names are collected first and the shapes are deleted in a second loop, so the Shapes
            ' collection is not changed while it is being enumerated.
            For Each ppShape As PowerPoint.Shape In PowerPointSlideObject.Shapes
                ' The "bar" match ignores case because the name is lowered first. The other two
                ' names must match exactly.
                If ppShape.Name.ToLower().Contains("bar") OrElse ppShape.Name = "Q&A_Charts" OrElse ppShape.Name = "DataFilteringChart" Then
                    If (totalElements < 9) Then
                        shapeName(totalElements) = ppShape.Name
                        totalElements += 1
                    Else
                        ' Past the ninth name the array grows by one slot per extra match. At
                        ' totalElements = 9 it keeps its ten slots, and at 10 it grows to eleven.
                        ReDim Preserve shapeName(totalElements)
                        shapeName(totalElements) = ppShape.Name
                        totalElements += 1
                    End If
                End If
            Next
            ' If any lookup or delete fails, the remaining shapes are left in place. The catch
            ' writes nothing, and the end message is still written.
            For iCount As Integer = 0 To totalElements - 1
                PowerPointSlideObject.Shapes.Item(shapeName(iCount)).Delete()
            Next
        Catch ex As Exception
        End Try
        Log.WriteMessage(" ChartHelper.RemoveBars - End: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' This method checks if the shape exists in the powerpoint slide object or not
    ''' </summary>
    ''' <param name="powerpointSlideObject"></param>
    ''' <param name="shapeName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function HasShape(ByRef powerpointSlideObject As PowerPoint.Slide, ByVal shapeName As String) As Boolean
        Dim returnValue As Boolean = False
        Try
            Log.DoLogging(" ChartHelper.HasShape - Start: ")
            ' Looking up a name that is not on the slide throws, so the catch below is the normal
            ' "not found" path.
            If Not IsNothing(powerpointSlideObject.Shapes(shapeName)) Then
                returnValue = True
            End If
        Catch ex As Exception
            returnValue = False
        Finally
            Log.DoLogging(" ChartHelper.HasShape - End: ")
        End Try

        Return returnValue
    End Function
    ''' <summary>
    ''' This method returns the shape object of from the PowerPoint Slide object
    ''' </summary>
    ''' <param name="ppSlide"></param>
    ''' <param name="shapeName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetShapeObject(ByRef ppSlide As PowerPoint.Slide, ByVal shapeName As String) As PowerPoint.Shape
        Dim ppShapeObject As PowerPoint.Shape
        Try
            Log.WriteMessage(" ChartHelper.GetShapeObject - Start: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' A missing name throws here, and the caller gets Nothing instead.
            ppShapeObject = ppSlide.Shapes(shapeName)
        Catch ex As Exception
            ppShapeObject = Nothing
        End Try
        Log.WriteMessage(" ChartHelper.GetShapeObject - End: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Return ppShapeObject
    End Function

    ''' <summary>
    ''' This method reads the average values for the vote from the worksheet data and multiplies it with 100 depeding on the current value display status
    ''' </summary>
    ''' <param name="gWorkSheet">variable to capture the workseht of the current excel sheet</param>
    ''' <param name="optionCountInteger"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetDataValuesFromWorksheet(ByRef gWorkSheet As Excel.Worksheet, ByVal optionCountInteger As Integer) As String()
        ' The array always has ten slots. More than ten options throws inside the loop, which is
        ' caught, and the function then returns Nothing. With zero options it returns ten empty
        ' entries.
        Dim dataValuesStringArray(9) As String
        Dim dataValueInNumber As Double = 0.0
        Dim dataSheetValuesCounter As Integer = optionCountInteger - 1
        Try
            Log.WriteMessage(" ChartHelper.GetDataValuesFromWorksheet - Start: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            'Read the average value for the vote in from the chart object
            For iCount As Integer = 2 To optionCountInteger + 1
                dataValueInNumber = gWorkSheet.Cells(iCount, 2).value
                ' Every view except "Number" scales the value by 100, so a stored 0.25 becomes
                ' "25". An empty cell reads as 0.
                If CommonVariableDeclaration.DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase) = False Then
                    dataValueInNumber = dataValueInNumber * 100
                End If
                dataValuesStringArray(dataSheetValuesCounter) = dataValueInNumber
                dataSheetValuesCounter -= 1
            Next
            Log.WriteMessage(" ChartHelper.GetDataValuesFromWorksheet - End: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            Return dataValuesStringArray
        Catch ex As Exception
            Log.WriteMessage("ChartHelper.GetDataValuesFromWorksheet - Exception1: " + ex.Message + "       Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            Log.WriteMessage(" ChartHelper.GetDataValuesFromWorksheet - End: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Function
    ''' <summary>
    ''' This method reads the answer text data for the chart to be loaded from the xls workseht of the current chart
    ''' </summary>
    ''' <param name="gWorkSheet"></param>
    ''' <param name="optionCountInteger"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetAnswerTextString(ByRef gWorkSheet As Excel.Worksheet, ByVal optionCountInteger As Integer) As String()
        Dim answerTextValues(9) As String
        Try
            Log.WriteMessage(" ChartHelper.GetAnswerTextString - Start: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            For iCount As Integer = 2 To optionCountInteger + 1
                ' Column A is read from row 2 into index 0 onward, keeping sheet order. More than
                ' ten options returns Nothing.
                answerTextValues(iCount - 2) = gWorkSheet.Cells(iCount, 1).value
            Next
        Catch ex As Exception
            Log.WriteMessage("ChartHelper.GetAnswerTextString - Exception1: " + ex.Message + "       Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            Return Nothing
        End Try
        Return answerTextValues
    End Function
    ''' <summary>
    ''' This methods fetches the corresponding values form the array supplied and sets the same value in the worksheet
    ''' </summary>
    ''' <param name="gWorkSheet">Workseht of the current slide object</param>
    ''' <param name="optionCountInteger">Total number of options</param>
    ''' <remarks></remarks>
    Public Function SetDataValuesToWorksheet(ByRef ppChartObject As PowerPoint.Chart, ByRef gWorkSheet As Excel.Worksheet, ByVal optionCountInteger As Integer, ByRef dataSheetValuesDuobleArray As String(), ByVal forHorizontalChart As Boolean)

        Try
            Log.WriteMessage(" ChartHelper.SetDataValuesToWorksheet - Start: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            Dim bulletCounter As Integer = optionCountInteger + 1
            ' Values are written in reverse: array index 0 goes to the last option row and index
            ' n-1 goes to row 2. With n = 3, index 0 lands in B4 and index 2 in B2. This undoes
            ' the reversal in GetDataValuesFromWorksheet, so a read followed by a write keeps each
            ' value on its own row.
            For i As Integer = 2 To optionCountInteger + 1
                gWorkSheet.Cells(bulletCounter, 2) = dataSheetValuesDuobleArray(i - 2)
                bulletCounter -= 1
            Next
            ' The source range is always B1 through B(n+1), the header plus one row per option.
            ' For example, with three options this becomes "=Sheet1!$B$1:$B$4". It is set only
            ' after every value is written so the chart picks up the new rows, and Refresh redraws
            ' it.
            ppChartObject.SetSourceData(Source:=String.Format("=Sheet1!$B$1:$B${0}", optionCountInteger + 1))
            ppChartObject.Refresh()
        Catch ex As Exception
            Log.WriteMessage("ChartHelper.SetDataValuesToWorksheet - Exception1: " + ex.Message + "       Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" ChartHelper.SetDataValuesToWorksheet - End: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Function

    ''' <summary>
    ''' This method sets the values of the  amswer text to the Qa title tag if it is not equal to the original value of the answer
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SetAnswerTextToWorksheet(ByRef gWorkSheet As Excel.Worksheet, ByVal optionsCountInteger As Integer, Optional ByRef answerTextArray() As String = Nothing)
        Dim worksheetRowCounter As Integer = 0
        Try
            Log.WriteMessage(" ChartHelper.SetAnswerTextToWorksheet - Start: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            'counter = worksheet.rowcounter from end
            worksheetRowCounter = optionsCountInteger + 1
            For iAnswerTextAndBulletCount As Integer = 0 To optionsCountInteger - 1
                ' Rows 2 to n+1 of column A are written in array order, each passed through
                ' GetFormattedAnswerTextString. If the array is omitted, the first index throws
                ' and nothing is written.
                gWorkSheet.Cells(iAnswerTextAndBulletCount + 2, 1) = GetFormattedAnswerTextString(answerTextArray(iAnswerTextAndBulletCount))
                worksheetRowCounter -= 1
            Next
        Catch ex As Exception
            Log.WriteMessage("ChartHelper.SetAnswerTextToWorksheet - Exception1: " + ex.Message + "       Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" ChartHelper.SetAnswerTextToWorksheet - Start: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

    End Function
    ''' <summary>
    ''' This method sets the value of answer text to the Qa_Title tag by checking if both the values are same or not
    ''' </summary>
    ''' <param name="gWorkSheet">Workseht on which values to be set</param>
    ''' <param name="optionsCountInteger">Total count of the options</param>
    ''' <param name="answerTextArray">Answer text array from which answer text to be fetched</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SetAnswerTextToWorksheetForVerticalChart(ByRef gWorkSheet As Excel.Worksheet, ByVal optionsCountInteger As Integer, Optional ByRef answerTextArray() As String = Nothing)

        Try
            Log.WriteMessage(" ChartHelper.SetAnswerTextToWorksheetForVerticalChart - Start: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' The answer array is read only in "Full Text" mode. The bullet modes build their
            ' labels from the row number alone.
            If (CommonVariableDeclaration.DefaultXAxisLabelTypeString).Equals("Full Text", StringComparison.CurrentCultureIgnoreCase) Then
                For iAnswerTextCount As Integer = 2 To optionsCountInteger + 1
                    gWorkSheet.Cells(iAnswerTextCount, 1) = GetFormattedAnswerTextString(answerTextArray(iAnswerTextCount - 2))
                Next
            Else
                If (CommonVariableDeclaration.DefaultAnswerBulletFormat).Equals("Numeric", StringComparison.CurrentCultureIgnoreCase) Then
                    For i As Integer = 2 To optionsCountInteger + 1
                        ' The leading apostrophe makes Excel store "1", "2", ... as text rather
                        ' than numbers, so the labels stay as written.
                        gWorkSheet.Cells(i, 1) = "'" + (i - 1).ToString
                    Next
                Else
                    ' Letter bullets start at "A" (65), so option 3 is labelled "C".
                    Dim chrValue As Integer = 65
                    For i As Integer = 2 To optionsCountInteger + 1
                        gWorkSheet.Cells(i, 1) = Chr(chrValue).ToString
                        chrValue += 1

                    Next
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage("ChartHelper.SetAnswerTextToWorksheet - Exception1: " + ex.Message + "       Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" ChartHelper.SetAnswerTextToWorksheetForVerticalChart - End: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

    End Function
    ''' <summary>
    ''' This function is to convert the clustered bar charts, inserted in powerpoint to comparing response slide with vertical chart
    ''' </summary>
    ''' <param name="powerpointSlideObject">Current slide object</param>
    ''' <remarks></remarks>
    Public Sub VerticalComparingResponseSlideConversion(ByRef powerpointSlideObject As PowerPoint.Slide)

        Dim imageName(9) As String
        Dim ComparingResponsesChartobject As ComparingResponsesSlide
        Try
            Log.WriteMessage(" ChartHelper.VerticalComparingResponseSlideConversion- Start: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ComparingResponsesChartobject = New ComparingResponsesSlide
            ' The ten-slot array declared above is replaced by whatever GetAnswersTextArray
            ' returns.
            imageName = Common_Functions.GetAnswersTextArray(powerpointSlideObject)
            ComparingResponsesChartobject.GetVerticalChart(powerpointSlideObject.SlideID, imageName)

            'If the slide is polled then insert the poll charts
            If (powerpointSlideObject.Tags("IsPolled").Equals("Yes", StringComparison.CurrentCultureIgnoreCase)) Then
                Dim ezvoteChartObject As EzvoteChart.Chart
                ezvoteChartObject = ChartFactory.GetChartObject(CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("ChartType"))
                ezvoteChartObject.UpdateChart(powerpointSlideObject.SlideID, Nothing)
                ' Both helper objects are released once the slide has been updated.
                Common_Functions.ReleaseObject(ezvoteChartObject)
            End If

            Common_Functions.ReleaseObject(ComparingResponsesChartobject)
        Catch ex As Exception
            Log.WriteMessage("ChartHelper.VerticalComparingResponseSlideConversion - Exception1: " + ex.Message + "       Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" ChartHelper.VerticalComparingResponseSlideConversion - End: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub
    ''' <summary>
    ''' This function is to convert the clustered bar charts, inserted in powerpoint to comparing response slide with horizontal chart
    ''' </summary>
    ''' <param name="powerpointSlideObject">Current slide object</param>
    ''' <remarks></remarks>
    Public Sub HorizontalComparingResponseSlideConversion(ByRef powerpointSlideObject As PowerPoint.Slide)
        Dim imageName(9) As String
        Dim ComparingResponsesChartobject As ComparingResponsesSlide
        Try
            Log.WriteMessage(" ChartHelper.HorizontalComparingResponseSlideConversion - Start: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ComparingResponsesChartobject = New ComparingResponsesSlide
            imageName = Common_Functions.GetAnswersTextArray(powerpointSlideObject)
            If ComparingResponsesChartobject.Tag("IsPolled").ToString().Equals("Yes", StringComparison.CurrentCultureIgnoreCase) Then
                'If the slide is polled then insert the poll charts
            End If

            Common_Functions.ReleaseObject(ComparingResponsesChartobject)
        Catch ex As Exception
            Log.WriteMessage("ChartHelper.HorizontalComparingResponseSlideConversion - Exception1: " + ex.Message + "       Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" ChartHelper.HorizontalComparingResponseSlideConversion - End: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub
    ''' <summary>
    ''' This functio will set the CorrectAnswerIndicator in the converted slide
    ''' </summary>
    ''' <param name="powerpointSlideObject">Current Sldie object</param>
    ''' <remarks></remarks>
    Public Sub SetCorrectAnswerIndicatorOnChartConversion(ByRef powerpointSlideObject As PowerPoint.Slide)

        Try
            Log.WriteMessage(" ChartHelper.SetCorrectAnswerIndicatorOnChartConversion - Start: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' Shapes are scanned from the highest index down. The loop exits on the first match,
            ' so the indicator is inserted at most once per call, even if several shapes carry the
            ' alternative text.
            For iShapeCount As Integer = powerpointSlideObject.Shapes.Count To 1 Step -1
                Dim shapeObject As PowerPoint.Shape
                shapeObject = powerpointSlideObject.Shapes(iShapeCount)
                If shapeObject.AlternativeText.Equals("CorrectAnswerIndicator", StringComparison.CurrentCultureIgnoreCase) Then
                    ' The matched shape is released before the indicator is inserted again.
                    Common_Functions.ReleaseObject(shapeObject)
                    CommonVariableDeclaration.CorrectAnswerIndicatorObject = Common_Functions.GetCorrectAnswerIndicatorObject()
                    CommonVariableDeclaration.CorrectAnswerIndicatorObject.IsInSettingsDialog = True
                    CommonVariableDeclaration.CorrectAnswerIndicatorObject.InsertCorrectAnswerIndicator(powerpointSlideObject, True)
                    'For removing a Q & A Title Dashed Line, Insert a auto shape and delete it immediately, 
                    'this refreshes the dashed line 
                    Dim tempShape As PowerPoint.Shape
                    ' The shape is placed off the slide at 1 by 1 point and deleted straight away,
                    ' so it is never seen.
                    tempShape = powerpointSlideObject.Shapes.AddShape(MsoAutoShapeType.msoShapeNoSymbol, -500, -500, 1, 1)
                    tempShape.Delete()
                    Exit For
                End If
                Common_Functions.ReleaseObject(shapeObject)
            Next

        Catch ex As Exception
            Log.WriteMessage("ChartHelper.SetCorrectAnswerIndicatorOnChartConversion - Exception1: " + ex.Message + "       Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" ChartHelper.SetCorrectAnswerIndicatorOnChartConversion - End: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub
    ''' <summary>
    ''' This function helps in displaying the answer text and answer image based on the tag values during the process of conversion
    ''' </summary>
    ''' <param name="powerpointSlideObject"></param>
    ''' <remarks></remarks>
    Public Sub DisplayAnswerImagesAndAnswerTextOnChartConversion(ByRef powerpointSlideObject As PowerPoint.Slide)
        Try
            Log.WriteMessage(" ChartHelper.DisplayAnswerImagesAndAnswerTextOnChartConversion - Start: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            Dim publicFunctionObject As PublicFunctions
            publicFunctionObject = Common_Functions.GetPublicFunctionObject()
            'Passing tags for showing answer texts and answer images. if false then they will be hidden.
            publicFunctionObject.DisplayAnswerImagesAndAnswerText("displayAnswerTextDuringVote", "displayAnswerImagesDuringVote", powerpointSlideObject)
            Common_Functions.ReleaseObject(publicFunctionObject)
            Dim tempShape As PowerPoint.Shape
            ' This uses the same add-and-delete step as SetCorrectAnswerIndicatorOnChartConversion
            ' to make the slide redraw after shapes are shown or hidden.
            tempShape = powerpointSlideObject.Shapes.AddShape(MsoAutoShapeType.msoShapeNoSymbol, -500, -500, 1, 1)
            tempShape.Delete()

        Catch ex As Exception
            Log.WriteMessage("ChartHelper.DisplayAnswerImagesAndAnswerTextOnChartConversion - Exception4: " + ex.Message + "       Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" ChartHelper.DisplayAnswerImagesAndAnswerTextOnChartConversion - End: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub
    ''' <summary>
    ''' This function copies the hidden chart present in the Q&A presentation and pastes it on the current slide object
    ''' </summary>
    ''' <param name="powerpointSlideObject">Current slide object</param>
    ''' <remarks></remarks>
    Public Sub CopyPasteHiddenChartToSlideOnConversion(ByRef powerpointSlideObject As PowerPoint.Slide)
        Dim hiddenChartShapeObject As PowerPoint.Shape
        Dim selectedChartName As String = String.Empty
        Dim optionCountInteger As Integer
        Try
            Log.WriteMessage(" ChartHelper.CopyPasteHiddenChartToSlideOnConversion - Start: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            selectedChartName = GetChartShapeNameFromSlide(powerpointSlideObject)
            ' The paste only happens when the slide has no shape with the chart name, so repeated
            ' calls do not stack copies.
            If Not HasShape(powerpointSlideObject, selectedChartName) Then
                hiddenChartShapeObject = CheckAndAddHiddenChartObject()
                hiddenChartShapeObject.Copy()
                powerpointSlideObject.Shapes.Paste()
                ' The pasted copy carries the hidden chart's name. It is renamed at once so the
                ' HasShape check finds it next time and another paste does not produce a second
                ' shape with the same name.
                powerpointSlideObject.Shapes("Q&A_HiddenCharts").Name = selectedChartName
                optionCountInteger = Common_Functions.GetOptionCountInteger(powerpointSlideObject)
                ' The comparing-responses chart keeps the pasted data. Every other chart type gets
                ' its values reset for this slide's option count.
                If selectedChartName <> "ComparingResponsesChart" Then
                    SetNewChartObjectDataValues(powerpointSlideObject, optionCountInteger)
                End If
            End If

        Catch ex As Exception
            Log.WriteMessage("ChartHelper.CopyPasteHiddenChartToSlideOnConversion - Exception1: " + ex.Message + "       Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            Common_Functions.ReleaseObject(hiddenChartShapeObject)
        End Try

        Log.WriteMessage(" ChartHelper.CopyPasteHiddenChartToSlideOnConversion - End: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub
    ''' <summary>
    ''' This method copies the hidden chart present in the Q&A presentation and pastes it on the current slide object
    ''' </summary>
    ''' <param name="powerpointSlideObject">Current slide object</param>
    ''' <remarks></remarks>
    Public Sub CopyPasteHiddenChartToSlide(ByRef powerpointSlideObject As PowerPoint.Slide)
        Dim hiddenChartShapeObject As PowerPoint.Shape
        Dim selectedChartName As String = String.Empty
        Try
            Log.WriteMessage(" ChartHelper.CopyPasteHiddenChartToSlide- Start: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            selectedChartName = GetChartShapeNameFromSlide(powerpointSlideObject)
            If Not HasShape(powerpointSlideObject, selectedChartName) Then
                hiddenChartShapeObject = CheckAndAddHiddenChartObject()
                hiddenChartShapeObject.Copy()
                'QA-59 for Office 2010 support
                Thread.Sleep(12)
                powerpointSlideObject.Shapes.Paste()
                ' Renaming right after the paste lets the HasShape check above skip this slide on
                ' later calls. Unlike the conversion variant, this path leaves the pasted data
                ' unchanged.
                powerpointSlideObject.Shapes("Q&A_HiddenCharts").Name = selectedChartName

            End If
        Catch ex As Exception
            Log.WriteMessage("ChartHelper.CopyPasteHiddenChartToSlide - Exception1: " + ex.Message + "       Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            Common_Functions.ReleaseObject(hiddenChartShapeObject)
        End Try
        Log.WriteMessage(" ChartHelper.CopyPasteHiddenChartToSlide- End: ", LogType.Information.ToString(), Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub


End Module
