Imports LOGGING_HANDLER
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint
Imports Excel = Microsoft.Office.Interop.Excel
Partial Module ChartHelper

#Region "All Subroutines"
    ''' <summary>
    '''  Description: This Subroutine resets the chart data of the slide
    '''               when the chart has no values yet
    ''' Return Values- No Return Values
    ''' </summary>
    ''' <param name="ppslide"></param>
    ''' <remarks></remarks>
    Public Sub SetDefaultChartWorkSheet(ByVal ppslide As PowerPoint.Slide)
        Dim ppChartObject As PowerPoint.Shape = Nothing
        Dim ChartType As String = String.Empty

        Try
            Dim OptionCountInteger As Integer
            Log.WriteMessage(" ChartHelper.SetDefaultChartWorkSheet -  Start ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            ' The chart is found by the shape name "Q&A_Charts". If there is no such shape on the
            ' slide, the sub does nothing.
            ppChartObject = GetShapeObject(ppslide, "Q&A_Charts")
            If Not IsNothing(ppChartObject) Then

                ' The reset only runs while the first series has no values. Once a chart holds
                ' results, it is left untouched.
                If IsNothing(ppChartObject.Chart.SeriesCollection(1).Values) Then

                    OptionCountInteger = GetOptionCountInteger(ppslide)
                    Dim AnswerText() As String = GetAnswerTextArray(ppslide, OptionCountInteger, 0)
                    If ChartType.Equals("Hbars") Then

                        Dim HbarsChartobj As HbarsChart
                        HbarsChartobj = ChartFactory.GetChartObject(ChartType)
                        HbarsChartobj.ResetChartData(ppslide, OptionCountInteger, AnswerText)

                    ElseIf ChartType.Equals("Vbars") Then

                        Dim VbarsChartobj As VbarsChart
                        VbarsChartobj = ChartFactory.GetChartObject(ChartType)
                        VbarsChartobj.ResetChartData(ppslide, OptionCountInteger, AnswerText)

                    Else
                        ResetChart(ppslide)
                    End If

                End If
            End If
        Catch ex As Exception
            Log.WriteMessage(" ChartHelper.SetDefaultChartWorkSheet -" & "Exception: " & ex.Message() & "       Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            ' The shape's reference is released in Finally, so it is freed even when the reset
            ' throws.
            ReleaseObject(ppChartObject)
        End Try
        Log.WriteMessage(" ChartHelper.SetDefaultChartWorkSheet -  End ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Description- This function is written to get the Percent value or the response value for the input value passed.
    '''              Depends on the Percent / number selection on the Settings page, it will return the percent or the response value.
    ''' Return Values- Percent or response value depending on the selection on Settings page
    ''' </summary>
    ''' <param name="responseValue"></param>
    ''' <param name="responseCounterInteger"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>

    Public Function GetPercentOrNumberDoubleValue(ByVal responseValue As Integer, ByVal responseCounterInteger As Integer) As Double
        Try
            Log.WriteMessage(" ChartHelper.GetPercentOrNumberDoubleValue - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            If DefaultVotesView.Equals("Number", StringComparison.CurrentCultureIgnoreCase) Then
                Log.WriteMessage(" ChartHelper.GetPercentOrNumberDoubleValue - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
                ' In Number mode the raw count is returned as it is, and the total is ignored.
                Return responseValue
            Else
                ' A total of zero or less falls through and returns 0. This keeps NaN or Infinity
                ' out of the chart.
                If responseCounterInteger > 0 Then
                    Log.WriteMessage(" ChartHelper.GetPercentOrNumberDoubleValue - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
                    ' Integer / Integer gives a Double in VB, so the share is not truncated. For
                    ' example, 3 of 12 votes returns 25, and 1 of 3 returns 33.33...
                    Return (responseValue / responseCounterInteger) * 100

                End If
            End If
            Log.WriteMessage(" ChartHelper.GetPercentOrNumberDoubleValue - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            Return 0
        Catch ex As Exception
            Log.WriteMessage(" ChartHelper.GetPercentOrNumberDoubleValue  - Exception1: " & ex.Message() & "       Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        ' After a logged exception the function returns the Double default of 0.
        Log.WriteMessage(" ChartHelper.GetPercentOrNumberDoubleValue - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Function
    ''' <summary>
    ''' Description- This function is used to close the workbook and release the excel objects
    ''' Return Values- Nothing
    ''' </summary>
    ''' <param name="gWorkBook"></param>
    ''' <param name="gWorkSheet"></param>
    ''' <remarks></remarks>
    Public Sub CloseAndReleaseWorksheet(ByRef gWorkBook As Excel.Workbook, ByRef gWorkSheet As Excel.Worksheet)
        Try
            Log.WriteMessage(" ChartHelper.CloseAndReleaseWorksheet - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            If Not gWorkBook Is Nothing Then
                ' The workbook is closed before the references are released. The sheet is released
                ' before the workbook that owns it.
                gWorkBook.Close()
            End If
            ReleaseObject(gWorkSheet)
            ReleaseObject(gWorkBook)
        Catch ex As Exception
            Log.WriteMessage("ChartHelper.CloseAndReleaseWorksheet - Exception1: " & ex.Message() & "       Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ChartHelper.CloseAndReleaseWorksheet - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Description- This function is used to check if the slide is already polled
    '''              i.e If the user has performed data filtering for this slide before polling it.
    ''' Return Values- Boolean: True - if slide already polled, False - if the slide yet to be polled
    ''' </summary>
    ''' <param name="ppSlideObject"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsDataFilteringSlidePolled(ByRef ppSlideObject As PowerPoint.Slide) As Boolean
        Dim slideStatus As Boolean = False
        Try
            Log.WriteMessage(" ChartHelper.IsDataFilteringSlidePolled- Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            ' Only slides tagged "DataSlicingSlide" can return True. Every other slide returns
            ' False.
            If ppSlideObject.Tags("SlideName").Equals("DataSlicingSlide", StringComparison.CurrentCultureIgnoreCase) Then
                If ppSlideObject.Tags("DataFilterVisited").Equals("Yes", StringComparison.OrdinalIgnoreCase) Then
                    slideStatus = True
                Else
                    slideStatus = False
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage("ChartHelper.IsDataFilteringSlidePolled - Exception1: " & ex.Message() & "       Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
            ' A failure while reading either tag counts as not polled.
            slideStatus = False
        End Try
        Log.WriteMessage(" ChartHelper.IsDataFilteringSlidePolled- End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

        Return slideStatus
    End Function

    ''' <summary>
    ''' Description- This function gets the user selection of format and formats for default excel sheet
    ''' Return Values- Answer Prefix Numeric Format
    ''' </summary>
    ''' <param name="DefaultAnswerBulletFormat"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AnswerBulletFormat(ByVal DefaultAnswerBulletFormat As String) As String
        Try
            Log.WriteMessage(" ChartHelper.AnswerBulletFormat - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            If DefaultAnswerBulletFormat.Equals("Numeric", StringComparison.CurrentCultureIgnoreCase) Then
                ' "Numeric" maps to "3" and "Alpha" maps to "1". Any other value is passed back
                ' unchanged.
                AnswerBulletFormat = CType(3, String)
            ElseIf DefaultAnswerBulletFormat.Equals("Alpha", StringComparison.CurrentCultureIgnoreCase) Then
                AnswerBulletFormat = CType(1, String)
            Else
                AnswerBulletFormat = DefaultAnswerBulletFormat
            End If
        Catch ex As Exception
            ' If the argument is Nothing, Equals throws. The error is logged and the function
            ' returns Nothing.
            Log.WriteMessage(" ChartHelper.AnswerBulletFormat  - Exception1: " & ex.Message() & "       Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ChartHelper.AnswerBulletFormat - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Function
    ''' <summary>
    ''' Description: This function removes the zero value labels on the existing pp chart slides.
    ''' </summary>
    ''' <param name="ppChartObject"></param>
    ''' <remarks></remarks>
    Public Sub HideZeroValueDataLabels(ByRef ppChartObject As PowerPoint.Chart, optionCountInteger As Integer)
        Dim DfAnswer As String = String.Empty
        Try
            Log.WriteMessage(" ChartHelper.HideZeroValueDataLabels - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            Dim j As Object, i As Integer
            For i = 1 To ppChartObject.SeriesCollection().Count()
                ' This Try sits inside each series, so a point whose label cannot be read only
                ' stops the rest of that series. The remaining series are still processed.
                Try
                    For j = 1 To ppChartObject.SeriesCollection(i).Points().Count()
                        ' Only labels that read exactly "0%" or "0" are blanked. A label such as
                        ' "0.5%" or "10%" stays visible.
                        If (ppChartObject.SeriesCollection(i).Points(j).DataLabel.Text <> "0%") Then
                            If (ppChartObject.SeriesCollection(i).Points(j).DataLabel.Text <> "0") Then
                                Continue For
                            End If
                        End If
                        ppChartObject.SeriesCollection(i).Points(j).DataLabel.Text = ""
                    Next
                Catch ex As Exception
                    'Do nothing
                End Try
            Next
        Catch ex As Exception
            Log.WriteMessage(" ChartHelper.HideZeroValueDataLabels - Exception: " & ex.Message() & "         Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ChartHelper.HideZeroValueDataLabels - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

#End Region
#Region "Slide -Multi Question Custom Chart"
    ''' <summary>
    ''' Description - This function gets Chart Type for the table
    ''' Return Values - Chart Type
    ''' </summary>
    ''' <param name="ppSlideObj"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetChartType(ByRef ppSlideObj As PowerPoint.Slide) As String
        Dim ppDefaultCount As String = String.Empty

        Try
            Log.WriteMessage(" ChartHelper.GetChartType - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            ppDefaultCount = ppSlideObj.Tags("ChartType").ToString()
        Catch ex As Exception
            Log.WriteMessage(" ChartHelper.GetChartType - Exception: " & ex.Message() & "         Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
            ' A tag that cannot be read gives an empty string, so callers always get a String
            ' back.
            ppDefaultCount = String.Empty
        End Try
        Log.WriteMessage(" ChartHelper.GetChartType - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
        Return ppDefaultCount
    End Function
#End Region
    ''' <summary>
    ''' Description- This function gets the largest width or height of the answer bars on the slide
    ''' Return Values- Largest bar size
    ''' </summary>
    ''' <param name="ppSlideObj"></param>
    ''' <param name="OptionCountInteger"></param>
    ''' <returns>Maximum Width Integer</returns>
    ''' <remarks></remarks>

    Public Function GetMaxSize(ByRef ppSlideObj As PowerPoint.Slide, ByVal dimension As String, ByRef OptionCountInteger As Integer) As Integer
        ' VB sizes arrays by upper bound, so this holds OptionCountInteger + 1 entries. The loop
        ' fills indexes 0 to OptionCountInteger - 1, which leaves the last entry at 0.
        Dim aopsize(OptionCountInteger) As Integer
        Dim ppBarShape As String = String.Empty
        Dim ppReturnShape As PowerPoint.Shape = Nothing
        Try
            Log.WriteMessage(" ChartHelper.GetMaxSize - Start: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            Array.Clear(aopsize, 0, aopsize.Length)
            For i As Integer = 0 To OptionCountInteger - 1
                ' Bars are looked up by name, as "Bar0" through "Bar" & (OptionCountInteger - 1).
                ' A bar that is absent, or a dimension other than width or height, leaves its
                ' entry at 0.
                ppBarShape = "Bar" + CType(i, String)
                Try
                    ' Reset before each lookup, because a missing bar makes the lookup throw and
                    ' leave the variable unchanged. Without the reset, a missing bar would reuse
                    ' the previous bar's size instead of counting as 0.
                    ppReturnShape = Nothing
                    ppReturnShape = ppSlideObj.Shapes(ppBarShape)
                Catch ex As Exception
                End Try
                If ppReturnShape IsNot Nothing Then
                    'compare all "Width" or "Height" properties of all bars, and return the ones that is the largest number
                    If dimension.ToLower().Equals("width", StringComparison.CurrentCultureIgnoreCase) Then
                        ' CType rounds the Single to the nearest Integer, with halves going to the
                        ' even number. For example, 120.5 becomes 120 and 121.5 becomes 122.
                        aopsize(i) = CType(ppReturnShape.Width, Integer)
                    ElseIf dimension.ToLower().Equals("height", StringComparison.CurrentCultureIgnoreCase) Then
                        aopsize(i) = CType(ppReturnShape.Height, Integer)
                    End If
                End If
            Next
            GetMaxSize = GetMaxNumber(aopsize)
        Catch ex As Exception
            Log.WriteMessage(" ChartHelper.GetMaxSize  - Exception1: " & ex.Message() & "       Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
            ' Any failure while sizing gives 0 rather than a partial maximum.
            GetMaxSize = 0
        End Try
        Log.WriteMessage(" ChartHelper.GetMaxSize - End: ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Function

End Module
