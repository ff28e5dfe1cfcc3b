' Drives the hidden helper chart and the Excel instance behind PowerPoint chart data.
' CheckAndAddHiddenChartObject reuses or creates a hidden chart on the first slide, and
' SetWorkSheetObject takes that chart's data workbook and first sheet, hiding and shrinking Excel
' on the way. For Office versions other than "15.0" and "16.0", SaveOrignalExcelAppDimensions
' records Excel's window geometry before the chart is made, so RestoreOrignalExcelAppDimensions
' can put it back afterwards. GetBarColors and AddAnswerOptionToArray read slide shapes and
' settings tables into string arrays of at least ten slots. Every routine logs its start and end,
' logs any exception it catches, and returns what it has so far instead of rethrowing.
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Core
Imports System.Windows.Forms
Imports System.Drawing

Partial Module ChartHelper

    Private _maxLineCountInteger As Integer
    ''' <summary>
    ''' Flag values for the dwFlags argument of mouse_event; a left click is a down event followed
    ''' by an up event.
    ''' </summary>
    Public Const MOUSEEVENTF_LEFTDOWN As Integer = 2
    Public Const MOUSEEVENTF_LEFTUP As Integer = 4
    Private tempTextBoxDataLabelsColorsArr() As Integer

    Public Declare Sub mouse_event Lib "user32" (ByVal dwFlags As Long, ByVal dx As Long, ByVal dy As Long, ByVal cButtons As Long, ByVal dwExtraInfo As Long)

#Region "Ezvote Chart Decalration"

    ''' <summary>
    ''' Public module-level switches shared with the rest of the module's partial parts; nothing in
    ''' the code shown reads or sets them.
    ''' </summary>
    Public VerticalGraph As Boolean = False
    Private _isMultilineOptionIsPresent As Boolean = False
#End Region

    'SSC-342-Error on processing files on Word and PP Doc
    Public countUpdate As Boolean = False

    Public multipleLines_ As Boolean = False

#Region "Code Added For Chart Sufix Issue Resolution"
    ''' <summary>
    ''' Collects every chart-data workbook that SetWorkSheetObject takes from a chart, so callers
    ''' can reach those workbooks after the call returns.
    ''' </summary>
    Public openExcelWorkBookList As New List(Of Excel.Workbook)
    ''' <summary>
    ''' While this stays False, each call to makeExcelApp starts another Excel instance; nothing in
    ''' the code shown sets it.
    ''' </summary>
    Private makeExcel As Boolean = False
    ''' <summary>
    ''' PPTAddin1-779 Code added for addin crash while processing chart
    ''' </summary>
    ''' <remarks></remarks>
    Private excelApp As Excel.Application = Nothing
#End Region

    ''' <summary>
    ''' This function will check iff if Q&A_HiddenCharts object exists in slide 
    ''' and returns chart object 
    ''' </summary>
    ''' <returns>Shape</returns>
    ''' <remarks></remarks>
    Function CheckAndAddHiddenChartObject() As PowerPoint.Shape
        ' Stays Nothing if anything below throws, so callers must handle a Nothing result.
        Dim chartObject As PowerPoint.Shape = Nothing
        Dim pptApp As PowerPoint.Application = Nothing
        Dim pptSlide As PowerPoint.Slide = Nothing

        Try
            Log.WriteMessage(" ChartHelper.CheckAndAddHiddenChartObject- Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            pptApp = PowerPointWrapper.GetPowerPointApplicationObject()
            ' The hidden chart is always looked for on, and added to, the first slide of the
            ' active presentation, whichever slide is being processed.
            pptSlide = pptApp.ActivePresentation.Slides(1)
            'SSC-332- QA_Hidden_Charts object missing while processing chart on Office 2013
            If HasShape(pptSlide, "Q&A_HiddenCharts") Then
                chartObject = pptSlide.Shapes("Q&A_HiddenCharts")
                'SSC-341-Error on processing files on Word 2013 & 2010 OS       
            Else
                chartObject = AddHiddenChartObject(pptApp)
            End If
        Catch excp As Exception
            Log.WriteMessage(" ChartHelper.CheckAndAddHiddenChartObject - Exception1: " + excp.Message + "         Details: " + excp.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ChartHelper.CheckAndAddHiddenChartObject- End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Return chartObject
    End Function

    ''' <summary>
    ''' This Function is to add hidden chart object and set workbook object
    ''' </summary>
    ''' <param name="powerpointApplication"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function AddHiddenChartObject(ByRef powerpointApplication As PowerPoint.Application) As PowerPoint.Shape

        Dim hiddenChartObject As PowerPoint.Shape = Nothing
        Dim workBook As Excel.Workbook = Nothing
        Dim workSheet As Excel.Worksheet = Nothing
        Dim activeSlide As PowerPoint.Slide = Nothing

        Try
            Log.WriteMessage(" ChartHelper.AddHiddenChartObject- Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            activeSlide = powerpointApplication.ActivePresentation.Slides(1)
            ' The window geometry is recorded before AddChart starts or reuses Excel. For versions
            ' other than "15.0" and "16.0", SetWorkSheetObject later moves that window off-screen,
            ' and the recorded values are what RestoreOrignalExcelAppDimensions puts back.
            If Not (officeVersion.Equals("15.0") OrElse officeVersion.Equals("16.0")) Then
                'CCS-215 Not able to process Slides if Graph only in Excel sheet
                SaveOrignalExcelAppDimensions()
            End If
            ' AddChart is tried at most twice: if the first attempt throws, it is logged and
            ' repeated once. A second failure falls to the outer Catch, and the method then
            ' returns Nothing.
            Try
                hiddenChartObject = activeSlide.Shapes.AddChart(XlChartType.xlBarClustered, 0, 0, 100, 100)
                'PPTADDIN1-877 Code added for addin crash while processing database chart
            Catch ex As Exception
                Log.WriteMessage(" ChartHelper.AddHiddenChartObject - Exception0: " + ex.Message + "         Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                hiddenChartObject = activeSlide.Shapes.AddChart(XlChartType.xlBarClustered, 0, 0, 100, 100)
            End Try
            ' The name must match the one CheckAndAddHiddenChartObject looks for, or every call
            ' adds another chart.
            hiddenChartObject.Name = "Q&A_HiddenCharts"
            hiddenChartObject.Visible = MsoTriState.msoFalse
            ' isActivated is True, so SetWorkSheetObject skips ChartData.Activate. Because
            ' workBook is still Nothing, it fills workBook and workSheet ByRef from the chart's
            ' own data workbook.
            SetWorkSheetObject(hiddenChartObject.Chart, workBook, workSheet, True)
        Catch excp As Exception
            Log.WriteMessage(" ChartHelper.AddHiddenChartObject - Exception1: " + excp.Message + "         Details: " + excp.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ' The chart's data workbook is closed and the COM references released even when setup
            ' failed. The shape itself stays on the slide and is returned.
            Try
                If workBook IsNot Nothing Then
                    workBook.Close()
                End If
                ReleaseObject(workSheet)
                ReleaseObject(workBook)
                ReleaseObject(activeSlide)
            Catch ex As Exception
                Log.WriteMessage(" ChartHelper.AddHiddenChartObject - Finally - Exception: " + ex.Message + "         Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            End Try
        End Try
        Log.WriteMessage(" ChartHelper.AddHiddenChartObject- End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Return hiddenChartObject
    End Function

    ''' <summary>
    ''' This Function is to add options to array
    ''' </summary>
    ''' <param name="slideObject"></param>
    ''' <param name="optionCountInteger"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function AddAnswerOptionToArray(ByRef slideObject As PowerPoint.Slide, ByVal optionCountInteger As Integer) As String()
        Dim answersStringArray() As String = Nothing
        Try
            Log.WriteMessage(" ChartHelper.AddAnswerOptionToArray- Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' The upper bound is 9 when there are fewer than 9 options and optionCountInteger - 1
            ' otherwise. For example, 4 options give ten slots (0..9) with slots 4..9 left
            ' Nothing; 12 options give slots 0..11; exactly 9 options give slots 0..8.
            Dim answerOptionsArray(IIf(optionCountInteger < 9, 9, optionCountInteger - 1)) As String

            ' Option n comes from paragraph n+1 of the "Q&A_answers" shape, which uses 1-based
            ' paragraph indexes. If the shape is missing or has fewer paragraphs, the exception is
            ' logged and Nothing is returned, not a partial array.
            For answerOptionCounter = 0 To optionCountInteger - 1
                answerOptionsArray(answerOptionCounter) = slideObject.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(answerOptionCounter + 1).Text
                answerOptionsArray(answerOptionCounter) = TrimText(answerOptionsArray(answerOptionCounter))
            Next
            answersStringArray = answerOptionsArray
        Catch excp As Exception
            Log.WriteMessage(" ChartHelper.AddAnswerOptionToArray - Exception1: " + excp.Message + "       Details: " + excp.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ChartHelper.AddAnswerOptionToArray- End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Return answersStringArray
    End Function

    ''' <summary>
    ''' This Function is to get bar colors
    ''' </summary>
    ''' <param name="ppSlideObj"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function GetBarColors(ByRef ppSlideObj As PowerPoint.Slide) As String()
        Dim whereQuery As String
        ' Fixed at ten slots (0..9). With more than ten answer paragraphs, the first out-of-range
        ' write is caught and logged, and the colors filled so far are returned.
        Dim barColorStringArr(9) As String
        Dim _PresentationSettingName As String
        Dim _SlideSettingName As String
        Dim useColors As String
        ' Read before the Try block, so anything this lookup throws goes to the caller instead of
        ' being logged here.
        Dim _slideId As String = ppSlideObj.Tags("SlideId")
        Try
            Log.WriteMessage(" ChartHelper.GetBarColors- Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Dim _numberOfOptions As Integer = ppSlideObj.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs().Count
            Dim _PresentationID As String = PowerPointWrapper.GetPowerPointApplicationObject().ActivePresentation.CustomDocumentProperties("PresentationID").Value
            _PresentationSettingName = String.Format("{0}_PresentationSettingsDataTable", _PresentationID)
            _SlideSettingName = String.Format("{0}_SlideSettingsDataTable", _PresentationID)

            whereQuery = "slideID='" + _slideId + "' and SettingName='chartColors'"

            ' A slide-level "chartColors" row overrides the presentation-wide value in the first
            ' row of the presentation settings table.
            If GlobalDataSet.Tables(_SlideSettingName).Select(whereQuery).Length > 0 Then
                useColors = GlobalDataSet.Tables(_SlideSettingName).Select(whereQuery)(0)("SettingValue")
            Else
                useColors = GlobalDataSet.Tables(_PresentationSettingName).Rows(0)("chartColors")
            End If
            ' Both mode names are compared ignoring case. Any other mode leaves every slot
            ' Nothing.
            If useColors.Equals("Use PowerPoint Color Scheme", StringComparison.CurrentCultureIgnoreCase) Then
                ' Each option gets the same "R,G,B" string.
                For barColorCounter = 0 To _numberOfOptions - 1
                    barColorStringArr(barColorCounter) = "38,81,136"
                Next
            ElseIf useColors.Equals("User Defined", StringComparison.CurrentCultureIgnoreCase) Then
                For barColorCounter = 0 To _numberOfOptions - 1
                    ' The setting name uses the falling _numberOfOptions, not barColorCounter, so
                    ' colors are assigned in reverse. With 3 options, slot 0 gets chartColor3,
                    ' slot 1 gets chartColor2 and slot 2 gets chartColor1. The loop's upper bound
                    ' was fixed when the loop started, so decrementing the count does not shorten
                    ' it.
                    whereQuery = "slideID='" + _slideId + "' and SettingName='" + String.Format("chartColor{0}", _numberOfOptions) + "'"

                    ' As with the mode, a slide-level row for this color name wins over the
                    ' presentation-wide column of the same name.
                    If GlobalDataSet.Tables(_SlideSettingName).Select(whereQuery).Length > 0 Then
                        barColorStringArr(barColorCounter) = GlobalDataSet.Tables(_SlideSettingName).Select(whereQuery)(0)("SettingValue")
                    Else
                        barColorStringArr(barColorCounter) = GlobalDataSet.Tables(_PresentationSettingName).Rows(0)(String.Format("chartColor{0}", _numberOfOptions))
                    End If
                    _numberOfOptions -= 1
                Next
            End If
        Catch excp As Exception
            Log.WriteMessage(" ChartHelper.GetBarColors - Exception1: " + excp.Message + "       Details: " + excp.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ChartHelper.GetBarColors- End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Return barColorStringArr
    End Function

    ''' <summary>
    ''' This subroutine assigns and Activates a temp chart object to create Excel sheet(ForSlide)
    ''' </summary>
    ''' <param name="tempChartObject"></param>
    ''' <param name="gWorkBook"></param>
    ''' <param name="gWorkSheet"></param>
    ''' <param name="isActivated"></param>
    ''' <remarks>PPTADDIN-1796 appliocation: may freeze if his license has expired</remarks>
    <System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions()> _
    Sub SetWorkSheetObject(ByRef tempChartObject As PowerPoint.Chart, ByRef gWorkBook As Excel.Workbook, ByRef gWorkSheet As Excel.Worksheet, Optional ByVal isActivated As Boolean = False)
        Try
            Log.WriteMessage(" ChartHelper.SetWorkSheetObject- Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Callers that have already activated the chart data pass True to skip activation.
            If Not isActivated Then
                Try
                    If Not (officeVersion.Equals("15.0") OrElse officeVersion.Equals("16.0")) Then
                        ' For versions other than "15.0" and "16.0", the chart data is activated
                        ' before its workbook is read. If that throws, the retry below calls
                        ' Activate whatever the version, and a second failure falls to the outer
                        ' Catch.
                        tempChartObject.ChartData.Activate()
                    End If
                    'PPTADDIN1-879 Code added for addin crash  while processing DB chart
                Catch ex As Exception
                    Log.WriteMessage(" ChartHelper.SetWorkSheetObject - Exception0: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                    tempChartObject.ChartData.Activate()
                End Try
            End If
            ' A workbook passed in is reused as is. Only a workbook taken from the chart is added
            ' to openExcelWorkBookList, so the list gets no duplicates from repeated calls with
            ' the same workbook.
            If gWorkBook Is Nothing Then
                gWorkBook = tempChartObject.ChartData.Workbook
                openExcelWorkBookList.Add(gWorkBook)
            End If
            ' The window is hidden and set to normal state before any resizing, because a
            ' maximized or minimized window would not take the size and position MinimizeExcel
            ' applies.
            gWorkBook.Application.Visible = False
            gWorkBook.Application.WindowState = Excel.XlWindowState.xlNormal
            'CCS-215 Not able to process Slides if Graph only in Excel sheet
            If Not (officeVersion.Equals("15.0") OrElse officeVersion.Equals("16.0")) Then
                MinimizeExcel(gWorkBook)
            End If
            If Not gWorkBook Is Nothing Then
                Try
                    If gWorkBook.Sheets.Count > 0 Then
                        Log.WriteMessage(" ChartHelper.SetWorkSheetObject- get Sheet from workbook: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                        ' The first sheet is used for the data. For "15.0" and "16.0" its cells
                        ' are cleared of values, with formats kept, so no earlier data remains on
                        ' it.
                        gWorkSheet = gWorkBook.Sheets(1)
                        If officeVersion.Equals("16.0") OrElse officeVersion.Equals("15.0") Then
                            gWorkSheet.Cells.ClearContents()
                        End If
                    End If
                Catch ex As Exception
                    Log.WriteMessage(" ChartHelper.SetWorkSheetObject - Exception1: " + ex.Message + "       Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                    Log.WriteMessage(" ChartHelper.SetWorkSheetObject- No worksheet add new worksheet in work book start : ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                    ' Only reached when reading or clearing the first sheet throws; a new
                    ' worksheet is then added to the workbook and returned ByRef instead.
                    gWorkSheet = New Excel.Worksheet
                    gWorkBook.Sheets.Add(gWorkSheet)
                    Log.WriteMessage(" ChartHelper.SetWorkSheetObject- No worksheet add new worksheet in work book End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                End Try
            End If
        Catch excp As Exception
            Log.WriteMessage(" ChartHelper.SetWorkSheetObject - Exception2: " + excp.Message + "       Details: " + excp.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ChartHelper.SetWorkSheetObject- End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' This Subroutine is to minimize Excel while creating the chart to save actual size and 
    ''' </summary>
    ''' <param name="gWorkbook"></param>
    ''' <remarks></remarks>
    Sub MinimizeExcel(ByRef gWorkbook As Excel.Workbook)
        Try
            Log.WriteMessage(" ChartHelper.MinimizeExcel - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' A zero-size window placed at -100,-100 is pushed off-screen.
            ' SaveOrignalExcelAppDimensions records the previous geometry so it can be restored.
            gWorkbook.Application.Width = 0
            gWorkbook.Application.Height = 0
            gWorkbook.Application.Top = -100
            gWorkbook.Application.Left = -100
        Catch excp As Exception
            'Swallow this exception its only for Minimizing
        End Try
        Log.WriteMessage(" ChartHelper.MinimizeExcel - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''PPTAddin1-779 Code added for addin crash while processing chart
    Sub makeExcelApp()
        Try
            Log.WriteMessage(" ChartHelper.makeExcelApp- Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' The new instance gets one blank worksheet workbook and is recorded in
            ' openExcelProcessList alongside the instances SaveOrignalExcelAppDimensions starts.
            If Not makeExcel Then
                excelApp = New Excel.Application
                excelApp.Workbooks.Add(Excel.XlWBATemplate.xlWBATWorksheet)
                openExcelProcessList.Add(excelApp)
            End If
        Catch excp As Exception
            Log.WriteMessage(" ChartHelper.makeExcelApp - Exception1: " + excp.Message + "       Details: " + excp.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ChartHelper.makeExcelApp- End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    Sub SaveOrignalExcelAppDimensions()
        Dim excelApplication As Excel.Application = Nothing
        Dim isNewExcelProcess As Boolean = False
        Try
            Log.WriteMessage(" ChartHelper.SaveOrignalExcelAppDimensions - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Try
                ' GetObject with only a class name attaches to an Excel instance that is already
                ' running and throws if there is none, which sends control to the Catch below. An
                ' attached instance with no active workbook is quit and replaced by a new one.
                excelApplication = GetObject(, "Excel.Application")
                If excelApplication.ActiveWorkbook Is Nothing Then
                    excelApplication.Quit()
                    excelApplication = CreateObject("Excel.Application")
                    isNewExcelProcess = True
                    openExcelProcessList.Add(excelApplication)
                End If
            Catch ex As Exception
                excelApplication = CreateObject("Excel.Application")
                isNewExcelProcess = True
                openExcelProcessList.Add(excelApplication)
            End Try
            ' The geometry goes into shared fields that RestoreOrignalExcelAppDimensions reads
            ' later. The flag lets other code tell whether these values have been set yet.
            ORIGNAL_EXCEL_HEIGHT = excelApplication.Height
            ORIGNAL_EXCEL_WIDTH = excelApplication.Width
            ORIGNAL_EXCEL_TOP = excelApplication.Top
            ORIGNAL_EXCEL_LEFT = excelApplication.Left
            isSaveOrignalExcelAppDimensionsExecuted = True

            ' An instance started only to read its geometry is hidden and quit again. An instance
            ' the user already had open is left running.
            If isNewExcelProcess Then
                excelApplication.Visible = False
                excelApplication.Quit()
            End If
        Catch excp As Exception
            Log.WriteMessage(" ChartHelper.SaveOrignalExcelAppDimensions - Exception1: " + excp.Message + "       Details: " + excp.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ' Runs on every path, so the COM reference is released whether the instance was
            ' attached, created or failed midway.
            ReleaseObject(excelApplication)
        End Try
        Log.WriteMessage(" ChartHelper.SaveOrignalExcelAppDimensions - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' The parameter shadows the module field of the same name, so this method changes only the
    ''' instance passed in. The values are only meaningful after SaveOrignalExcelAppDimensions has
    ''' run.
    ''' </summary>
    Sub RestoreOrignalExcelAppDimensions(ByRef excelApp As Excel.Application)
        Try
            Log.WriteMessage(" ChartHelper.RestoreOrignalExcelAppDimensions - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            excelApp.Visible = False
            excelApp.Height = ORIGNAL_EXCEL_HEIGHT
            excelApp.Width = ORIGNAL_EXCEL_WIDTH
            excelApp.Top = ORIGNAL_EXCEL_TOP
            excelApp.Left = ORIGNAL_EXCEL_LEFT
        Catch excp As Exception
            Log.WriteMessage(" ChartHelper.RestoreOrignalExcelAppDimensions - Exception1: " + excp.Message + "       Details: " + excp.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ChartHelper.RestoreOrignalExcelAppDimensions - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' This subroutine reassigns all data values to worksheet object 
    ''' </summary>
    ''' <param name="gWorksheet"></param>
    ''' <param name="optionsCountInteger"></param>
    ''' <remarks></remarks>
    Sub ReAssignDataValuesToWorkSheet(ByRef gWorksheet As Excel.Worksheet, ByVal optionsCountInteger As Integer)
        Dim numberOfAnswerOptions As Integer = optionsCountInteger - 1

        Try
            Log.WriteMessage(" ChartHelper.ReAssignDataValuesToWorkSheet - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Dim rowCounter As Integer
            ' Values are read from the sheet first and then written back over column B, rows 2 to
            ' optionsCountInteger + 1, each passed through GetDataLabelsDecimalPlacedValue. With 3
            ' options, rows 2, 3 and 4 take array items 0, 1 and 2. Row 1 and the other columns
            ' are not touched.
            Dim getValueFromDataArray() As String = GetDataValuesFromWorksheet(gWorksheet, optionsCountInteger)
            For rowCounter = 2 To optionsCountInteger + 1
                gWorksheet.Cells(rowCounter, 2) = GetDataLabelsDecimalPlacedValue(getValueFromDataArray(rowCounter - 2), Nothing, Nothing)
            Next
        Catch excp As Exception
            Log.WriteMessage(" ChartHelper.ReAssignDataValuesToWorkSheet - Exception1: " + excp.Message + "       Details: " + excp.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ChartHelper.ReAssignDataValuesToWorkSheet - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' This subroutine assigns original Excel application size and position  if it is altered
    ''' </summary>
    ''' <remarks></remarks>
    Sub ResetExcelApplicationSizePostion()
        Try
            Log.WriteMessage(" ChartHelper.ResetExcelApplicationSizePostion - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' A new Excel instance is started and given a fixed window of 500 by 500 at position
            ' 100,100, whatever the geometry saved by SaveOrignalExcelAppDimensions.
            Dim excelApplication As Excel.Application = New Excel.Application
            excelApplication.Width = 500
            excelApplication.Height = 500
            excelApplication.Top = 100
            excelApplication.Left = 100
        Catch excp As Exception
            Log.WriteMessage(" ChartHelper.ResetExcelApplicationSizePostion - Exception1: " + excp.Message + "       Details: " + excp.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ChartHelper.ResetExcelApplicationSizePostion - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

End Module
