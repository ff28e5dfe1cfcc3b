#Region "Imports"

Imports Microsoft.Office.Interop
Imports System.IO

#End Region

''' <summary>
''' This class is used for any type of report
''' </summary>
''' <remarks>This class is extended by other classes to create reports</remarks>
Public MustInherit Class ReportClass

#Region "Structures"

    ''' <summary>
    ''' this structure holds the team name
    ''' </summary>
    ''' <remarks></remarks>
    Protected Structure TeamScoringStructure
        Public TeamNameString As String
    End Structure

#End Region

#Region "Variable Declarations"

    ''' <summary>
    ''' powerpoint application variable
    ''' </summary>
    ''' <remarks></remarks>
    Protected PowerPointApplicationObject As PowerPoint.Application

    ''' <summary>
    ''' excel application variable
    ''' </summary>
    ''' <remarks></remarks>
    Protected WithEvents ExcelApplication As Excel.Application

    ''' <summary>
    ''' excel application variable
    ''' </summary>
    ''' <remarks></remarks>
    Protected WithEvents NewExcelApp As Excel.Application

    ''' <summary>
    ''' word application variable
    ''' </summary>
    ''' <remarks></remarks>
    Protected WithEvents WordApplicationObject As Word.Application

    ''' <summary>
    ''' word document variable
    ''' </summary>
    ''' <remarks></remarks>
    Protected ReportsDocObject As Word.Document

    ''' <summary>
    ''' worksheet variable
    ''' </summary>
    ''' <remarks></remarks>
    Protected ExcelSheet As Excel.Worksheet = Nothing


    ''' <summary>
    ''' team score structure
    ''' </summary>
    ''' <remarks></remarks>
    Protected TeamScoringStructureObject() As TeamScoringStructure

    ''' <summary>
    ''' temp score data table variable
    ''' </summary>
    ''' <remarks></remarks>
    Protected TempTeamScoreDataTable As New DataTable

    ''' <summary>
    ''' temp score data table variable
    ''' </summary>
    ''' <remarks></remarks>
    Protected TempScoreDataTable As New DataTable

    ''' <summary>
    ''' This flag determines where the report is being called from
    ''' </summary>
    ''' <remarks></remarks>
    Protected FromInsertSlide As Boolean = False

    ''' <summary>
    ''' This string will hold the current class name
    ''' </summary>
    ''' <remarks></remarks>
    Protected ClassName As String = String.Empty

    ''' <summary>
    ''' This Variable is used as Wait Message
    ''' </summary>
    ''' <remarks></remarks>
    Protected _waitMessage As String = String.Empty

    ''' <summary>
    ''' This Variable is used as Report Title
    ''' </summary>
    ''' <remarks></remarks>
    Protected _reportTitle As String = String.Empty

    ''' <summary>
    ''' This Variable is used as Presentation Name
    ''' </summary>
    ''' <remarks></remarks>
    Protected _presentationNameString As String = String.Empty

    ''' <summary>
    ''' dialog result variable
    ''' </summary>
    ''' <remarks></remarks>
    Protected DialogResultObject As DialogResult

    ''' <summary>
    ''' report format variable
    ''' </summary>
    ''' <remarks></remarks>
    Protected ReportFormatObject As New ReportsFormat

    ''' <summary>
    ''' wait message object
    ''' </summary>
    ''' <remarks></remarks>
    Private _progressObject As New Progress

#End Region

#Region "Functions/Sub"

    ''' <summary>
    ''' This function is used to create report
    ''' </summary>
    ''' <param name="PresentationID"></param>
    ''' <param name="PresentationNameString"></param>
    ''' <remarks></remarks>
    Public MustOverride Sub CreateReport(ByVal PresentationID As String, ByVal PresentationNameString As String)

    ''' <summary>
    ''' wait Message property
    ''' </summary>
    ''' <value>This property is used to set and get wait Message</value>
    ''' <returns>waitMessage variable value</returns>
    ''' <remarks>(Initial Version)</remarks>
    Protected Property WaitMessage() As String
        Get
            Return _waitMessage
        End Get
        Set(ByVal Value As String)
            _waitMessage = Value
        End Set
    End Property

    ''' <summary>
    ''' This function shows the report Format data
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function ShowReportFormats() As Boolean
        ' Starts as True so that only an explicit Cancel turns it to False.
        Dim returnValue As Boolean = True
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.ShowReportFormats -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            DialogResultObject = ReportFormatObject.ShowDialog()
            If DialogResultObject = DialogResult.Cancel Then
                ' False is returned only when the user cancels the dialog. If showing the
                ' dialog throws, the error is logged and True is still returned.
                returnValue = False
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.ShowReportFormats - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ReportClass.ShowReportFormats -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Return returnValue
    End Function

    ''' <summary>
    ''' This function shows the reports
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub ShowReport(Optional exportPath As String = "")
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.ShowReport -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            '' End Wait Message
            EndWaitMessage()
            ' Exactly one format applies, checked in the order Excel, HTML, Word, CSV. If no
            ' option is checked, the wait message closes and nothing is shown.
            If ReportFormatObject.ExcelRadioButton.Checked Then
                '' Update excel sheet
                ExcelApplication.Visible = True
                ExcelApplication.WindowState = Excel.XlWindowState.xlMaximized
            ElseIf ReportFormatObject.HTMLRadioButton.Checked Then
                '' generate HTML report
                GenerateHTMLReport()
            ElseIf ReportFormatObject.WordRadioButton.Checked Then
                '' generate word report
                GenerateWordReport()
            ElseIf ReportFormatObject.CSVRadioButton.Checked Then
                '' generate CSV Report
                GenerateCSVReport(If(exportPath, ""))
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.ShowReport - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ReportClass.ShowReport -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' This function creates Excel Sheet
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub CreateExcelSheet()
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.CreateExcelSheet -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            Try
                ' If Excel cannot be started, the error is logged and the next line throws on
                ' Nothing. The outer handler then logs it, and ExcelSheet keeps its earlier
                ' value.
                ExcelApplication = New Excel.Application()
            Catch ex As Exception
                CommonVariableDeclaration.Log.WriteMessage(" ReportClass.CreateExcelSheet - Exception 1: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            End Try

            ExcelApplication.Workbooks.Add()
            '' get excel sheet object       
            ExcelSheet = ExcelApplication.Worksheets(1)
            ' Only sheet 1 is named and titled. The other sheets in the new workbook are
            ' hidden below.
            ExcelSheet.Name = "EZ-VOTE Reports"

            '' hide extra excel sheets
            HideExtraSheets(ExcelApplication)

            '' Add Title
            AddTitle()

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.CreateExcelSheet - Exception 2: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ReportClass.CreateExcelSheet -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' This function creates Excel Sheet
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub CreateExcelSheet(ByRef sheetName As String)
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.CreateExcelSheet -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            Try
                ExcelApplication = New Excel.Application()
            Catch ex As Exception
                CommonVariableDeclaration.Log.WriteMessage(" ReportClass.CreateExcelSheet - Exception 1: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            End Try
            ExcelApplication.Workbooks.Add()
            '' get excel sheet object       
            ExcelSheet = ExcelApplication.Worksheets(1)
            ' This overload neither hides extra sheets nor checks the name. A name Excel
            ' rejects throws here, and AddTitle is then skipped.
            ExcelSheet.Name = sheetName
            '' Add Title
            AddTitle()
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.CreateExcelSheet - Exception 2: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ReportClass.CreateExcelSheet -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' This function switches Excel Sheet
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub SwitchExcelSheet(ByRef sheetNumber As Integer)
        Try
            ' sheetNumber is 1-based. An index out of range is logged and ExcelSheet is left
            ' unchanged.
            ExcelSheet = ExcelApplication.Worksheets.Item(sheetNumber)
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.SwitchExcelSheet - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' This function rename Excel Sheet
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub RenameExcelSheet(ByRef sheetName As String)
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.RenameExcelSheet -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            ExcelSheet.Name = sheetName
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.RenameExcelSheet - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ReportClass.RenameExcelSheet -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub


    ''' <summary>
    ''' This function creates second excel sheet for Texting slides
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub CreateSecondExcelSheetTextingSlide()
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.CreateSecondExcelSheetTextingSlide -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            ' A second sheet is added after sheet 1 only when the workbook has exactly one
            ' sheet, so repeat calls never add more.
            If ExcelApplication.Worksheets.Count = 1 Then
                ExcelApplication.Worksheets.Add(, ExcelApplication.Worksheets(1))
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.CreateSecondExcelSheetTextingSlide - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ReportClass.CreateSecondExcelSheetTextingSlide -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub


    ''' <summary>
    ''' This function creates excel sheets
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub CreateExcelSheets()
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.CreateExcelSheets -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            If ExcelApplication.Worksheets.Count = 1 Then
                ' The first pass adds a sheet after sheet 1, and the second adds one after the
                ' new sheet 2. The result is three sheets in order. Nothing is added unless
                ' the workbook started with exactly one sheet.
                For i As Integer = 1 To 2
                    ExcelApplication.Worksheets.Add(, ExcelApplication.Worksheets(i))
                Next
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.CreateExcelSheets - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ReportClass.CreateExcelSheets -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' This function shows wait message
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub ShowWaitMessage()
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.ShowWaitMessage -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            _progressObject.ShowWaitMessage()
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.ShowWaitMessage - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ReportClass.ShowWaitMessage -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' This function ends wait message
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub EndWaitMessage()
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.EndWaitMessage -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            _progressObject.EndWaitMessage()
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.EndWaitMessage - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ReportClass.EndWaitMessage -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' This function hide the extra excel sheets
    ''' </summary>
    ''' <param name="excelApplicationObject"> by ref excel application</param>
    ''' <remarks></remarks>
    Protected Sub HideExtraSheets(ByRef excelApplicationObject As Excel.Application)
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.HideExtraSheets -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            ' Sheet 1 always stays visible, because Excel needs at least one visible sheet.
            ' Sheets 2 through Count are hidden.
            If (excelApplicationObject.Sheets.Count > 1) Then
                For c As Integer = 2 To excelApplicationObject.Sheets.Count Step 1
                    excelApplicationObject.Worksheets(c).Visible = Excel.XlSheetVisibility.xlSheetHidden
                Next
            End If

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ReportGenerator.HideExtraSheets - Exception3: " + ex.Message + "     Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ReportClass.HideExtraSheets -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' This sub adds title
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub AddTitle()
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.AddTitle -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            ' ExcelSheet, _reportTitle and _presentationNameString must be set before this
            ' runs. The layout is title in row 1, row 2 left blank, then custom title,
            ' presentation name and creation time in rows 3 to 5, each merged across A to I.
            With ExcelSheet
                '' Add Title
                .Range("A1:" + "I1").Merge()
                .Range("A1").Font.Bold = True
                .Range("A1").HorizontalAlignment = Excel.Constants.xlCenter
                .Range("A1").Value = _reportTitle

                '' Add custom title
                .Range("A3:I3").Merge()
                .Range("A3").Font.Bold = True
                ' Row 3 always holds the fixed text "Custom Title".
                .Range("A3").Value = "Custom Title"

                '' Add presentation name
                .Range("A4:I4").Merge()
                .Range("A4").Font.Bold = True
                .Range("A4").Value = "Presentation Name: " + _presentationNameString


                '' Add Date
                .Range("A5:I5").Merge()
                .Range("A5").Font.Bold = True
                .Range("A5").Value = "Created on: " + Date.Now
            End With
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.AddTitle - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ReportClass.AddTitle -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' This function generates the HTML report
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub GenerateHTMLReport()
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.GenerateHTMLReport -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            Dim getFileNameString As String = String.Empty
            Dim folderPathString As String = String.Empty

            '' Set the folder path
            folderPathString = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\Talrono\Reports\"
            ' CreateDirectory does nothing when the folder already exists, so this is called
            ' on every report.
            Directory.CreateDirectory(folderPathString)

            '' Set the file name of HTML Report
            getFileNameString = DateTime.Now.ToString()
            ' Adding the file extension.
            getFileNameString += ".htm"
            ' Slashes and colons from the current time text are replaced because Windows does
            ' not allow them in file names. A time of 2:05:07 becomes 2.05.07 in the file
            ' name. Other separators depend on the culture and are kept.
            getFileNameString = getFileNameString.Replace("/", ".")
            getFileNameString = getFileNameString.Replace(":", ".")
            folderPathString += getFileNameString

            ExcelApplication.DefaultSaveFormat = Excel.XlFileFormat.xlWorkbookNormal
            ' The report is saved as a web page under My Documents\Talrono\Reports and then
            ' opened in the default program for .htm files.
            ExcelApplication.Workbooks(1).SaveAs(folderPathString, Excel.XlFileFormat.xlHtml)
            ' Alerts are turned off so Quit does not prompt to save the workbook.
            ' ExcelApplication cannot be used after Quit.
            ExcelApplication.DisplayAlerts = False
            ExcelApplication.Quit()

            '' open the saved excel sheet
            System.Diagnostics.Process.Start(folderPathString)
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.GenerateHTMLReport - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ReportClass.GenerateHTMLReport -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' This function generates the CSV report
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub GenerateCSVReport(Optional exportPath As String = "")
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.GenerateCSVReport -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            Dim getFileNameString As String
            Dim folderPathString As String = exportPath

            ' If export path is empty use defaults
            If folderPathString.Equals(String.Empty) Then
                '' Set the folder path
                folderPathString = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\Talrono\Reports\"
                Directory.CreateDirectory(folderPathString)

                '' Set the file name of CSV Report
                getFileNameString = DateTime.Now.ToString()
                ' Adding the file extension.
                getFileNameString += ".csv"
                getFileNameString = getFileNameString.Replace("/", ".")
                getFileNameString = getFileNameString.Replace(":", ".")
                folderPathString += getFileNameString
            Else
                ' Add extension and use export path
                folderPathString += ".csv"
            End If

            ' CSV format holds a single sheet, so only the active sheet's cells are written.
            ExcelApplication.Workbooks(1).SaveAs(folderPathString, Excel.XlFileFormat.xlCSVWindows, , , , , Excel.XlSaveAsAccessMode.xlNoChange)
            ExcelApplication.Workbooks(1).Save()
            ExcelApplication.DisplayAlerts = False
            ' The building instance is quit before the file is reopened. After this line
            ' ExcelApplication cannot be used.
            ExcelApplication.Quit()

            '' open the saved excel sheet
            If exportPath.Equals(String.Empty) Then
                NewExcelApp = New Excel.Application()
                NewExcelApp.Workbooks.Open(folderPathString)
                NewExcelApp.Visible = True
            End If

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.GenerateCSVReport - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ReportClass.GenerateCSVReport -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' This function generates the word report
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub GenerateWordReport()
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.GenerateWordReport -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            WordApplicationObject = New Microsoft.Office.Interop.Word.Application()
            WordApplicationObject.Visible = False

            ' The clipboard is cleared first so the paste below gets only the columns copied
            ' here. The Finally block clears it again, even after a failure.
            Clipboard.Clear()

            '' Copy 1st excel sheet to word
            ExcelSheet.Columns("A:I").Copy()

            '' Add a new word document
            ReportsDocObject = WordApplicationObject.Documents.Add()

            '' Paste and format the excel data into word report
            ReportsDocObject.ActiveWindow.View.Type = Word.WdViewType.wdWebView

            '' paste the data
            ReportsDocObject.Content.PasteAndFormat(Word.WdRecoveryType.wdFormatOriginalFormatting)

            ' The pasted range must become the document's first table. If the paste produces
            ' no table, this throws and the report is only logged.
            ReportsDocObject.Tables(1).AllowAutoFit = True
            ReportsDocObject.Tables(1).AutoFitBehavior(Microsoft.Office.Interop.Word.WdAutoFitBehavior.wdAutoFitContent)


            '- To make table report more readable, below code sets the border for each column of table in word report
            '  when the word version is exactly "11.0".
            '- Here style applied for 
            '    BorderLeft 
            '    BorderVertical
            '    BorderRight
            '    BorderTop
            '    BorderBottom 
            '    BorderHorizontal
            If WordApplicationObject.Version.ToString() = "11.0" Then
                With ReportsDocObject.Content.Tables(1).Columns

                    With .Borders(Microsoft.Office.Interop.Word.WdBorderType.wdBorderLeft)
                        .LineStyle = Microsoft.Office.Interop.Word.WdLineStyle.wdLineStyleSingle
                        .LineWidth = Microsoft.Office.Interop.Word.WdLineWidth.wdLineWidth050pt
                        .Color = Microsoft.Office.Interop.Word.WdColor.wdColorWhite
                    End With

                    With .Borders(Microsoft.Office.Interop.Word.WdBorderType.wdBorderVertical)
                        .LineStyle = Microsoft.Office.Interop.Word.WdLineStyle.wdLineStyleSingle
                        .LineWidth = Microsoft.Office.Interop.Word.WdLineWidth.wdLineWidth050pt
                        .Color = Microsoft.Office.Interop.Word.WdColor.wdColorWhite
                    End With

                    With .Borders(Microsoft.Office.Interop.Word.WdBorderType.wdBorderRight)
                        .LineStyle = Microsoft.Office.Interop.Word.WdLineStyle.wdLineStyleSingle
                        .LineWidth = Microsoft.Office.Interop.Word.WdLineWidth.wdLineWidth050pt
                        .Color = Microsoft.Office.Interop.Word.WdColor.wdColorWhite
                    End With

                    With .Borders(Microsoft.Office.Interop.Word.WdBorderType.wdBorderTop)
                        .LineStyle = Microsoft.Office.Interop.Word.WdLineStyle.wdLineStyleSingle
                        .LineWidth = Microsoft.Office.Interop.Word.WdLineWidth.wdLineWidth050pt
                        .Color = Microsoft.Office.Interop.Word.WdColor.wdColorWhite
                    End With

                    With .Borders(Microsoft.Office.Interop.Word.WdBorderType.wdBorderBottom)
                        .LineStyle = Microsoft.Office.Interop.Word.WdLineStyle.wdLineStyleSingle
                        .LineWidth = Microsoft.Office.Interop.Word.WdLineWidth.wdLineWidth050pt
                        .Color = Microsoft.Office.Interop.Word.WdColor.wdColorWhite
                    End With

                    With .Borders(Microsoft.Office.Interop.Word.WdBorderType.wdBorderHorizontal)
                        .LineStyle = Microsoft.Office.Interop.Word.WdLineStyle.wdLineStyleSingle
                        .LineWidth = Microsoft.Office.Interop.Word.WdLineWidth.wdLineWidth050pt
                        .Color = Microsoft.Office.Interop.Word.WdColor.wdColorWhite
                    End With

                    .Borders(Microsoft.Office.Interop.Word.WdBorderType.wdBorderDiagonalDown).LineStyle = Microsoft.Office.Interop.Word.WdLineStyle.wdLineStyleNone
                    .Borders(Microsoft.Office.Interop.Word.WdBorderType.wdBorderDiagonalDown).Color = Microsoft.Office.Interop.Word.WdColor.wdColorWhite

                    .Borders(Microsoft.Office.Interop.Word.WdBorderType.wdBorderDiagonalUp).LineStyle = Microsoft.Office.Interop.Word.WdLineStyle.wdLineStyleNone
                    .Borders(Microsoft.Office.Interop.Word.WdBorderType.wdBorderDiagonalDown).Color = Microsoft.Office.Interop.Word.WdColor.wdColorWhite

                    .Borders.Shadow = False
                End With
            End If

            ' Word was kept hidden while the document was built. It is shown only at the end,
            ' and Excel is quit because the pasted copy no longer depends on it.
            ReportsDocObject.ActiveWindow.Visible = True
            ExcelApplication.DisplayAlerts = False
            ExcelApplication.Quit()
            ' GC.Collect runs after Quit so released Excel wrappers are collected now rather
            ' than later.
            GC.Collect()

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.GenerateWordReport - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Finally
            ' The clipboard is cleared here on both success and failure, so copied sheet data
            ' never stays on it after this sub.
            Clipboard.Clear()
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.GenerateWordReport -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' This function collects the team sort according to Participant List
    ''' </summary>
    ''' <param name="PowerPointSlideObject"></param>
    ''' <param name="TeamIdentificationItemString"></param>
    ''' <remarks></remarks>
    Protected Sub TeamScoringAccordingToParticipantList(ByVal PowerPointSlideObject As PowerPoint.Slide, ByVal TeamIdentificationItemString As String)
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.TeamScoringAccordingToParticipantList -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            Dim teamSortDataTable As DataTable = Nothing
            '- Get the table temp variable
            '- Replace 1 apostrope into 2 apostrope. ex: David's ==> David''s
            '- Fetch the Data table from the GlobalDataSet
            '- applying filter to get the fieldvalue 
            '- add all rows into TeamSortDataTable variable
            Dim temper As DataRow() = Nothing
            Dim tempRow As DataRow
            Dim slideTemp As DataRow
            Dim teamSortSlideDataTable As DataTable = Nothing
            Dim TableTempString As String
            Dim application As PowerPoint.Application
            Dim i As Integer
            Dim filterString As String
            Dim slidetopresenter As PowerPoint.Slide
            application = PowerPointWrapper.GetPowerPointApplicationObject
            '' get table Name
            TableTempString = PowerPointSlideObject.Application.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_CustomFieldInfoDataTable"
            '' Fetch TeamSort DataTable
            Common_Functions.FetchDataTableFromGlobalDataSet(teamSortDataTable, CommonVariableDeclaration.GlobalDataSet.Tables(TableTempString))
            '' clear data
            If Not TempTeamScoreDataTable Is Nothing Then
                ' Rows are cleared on every call so team rows from an earlier slide do not
                ' pile up. The table must already have the slideID and teamName columns used
                ' below.
                TempTeamScoreDataTable.Rows.Clear()
            End If
            '' filter datatable
            filterString = String.Format("FieldName='{0}'", Replace(TeamIdentificationItemString, "'", "''"))
            '' check number of rows
            If Not teamSortDataTable Is Nothing Then
                If (Not teamSortDataTable.Rows.Count.Equals(0)) AndAlso teamSortDataTable.Select(filterString).Length > 0 Then
                    '' select the specific rows
                    temper = teamSortDataTable.Select(filterString)
                End If
            End If
            If Not temper Is Nothing Then
                Dim z As Integer = 0
                For i = 0 To temper.Length - 1
                    '' get the row from the team sort data table
                    tempRow = temper(i)

                    ' Only non-empty FieldValue entries become teams. z counts the kept
                    ' entries, so the array ends with exactly z elements when at least one is
                    ' kept.
                    If Not tempRow("FieldValue").Equals("") Then
                        '' set the team name
                        ReDim Preserve TeamScoringStructureObject(z)
                        TeamScoringStructureObject(z).TeamNameString = tempRow("FieldValue")
                        z = z + 1
                    End If
                Next
            End If

            ' Slides are walked backwards from the current slide down to slide 1, so rows for
            ' the nearest question slide come first. Example: current slide 5, Q&A_QSlide
            ' slides at 2 and 4, and 3 teams give 6 rows, slide 4's three rows first.
            For i = PowerPointSlideObject.SlideIndex To 1 Step -1
                '' finding the slideID
                slidetopresenter = application.ActivePresentation.Slides.Item(i)

                ' The SlideName tag is compared without regard to case. Slides of any other
                ' kind add no rows.
                If slidetopresenter.Tags("SlideName").ToLower.Equals("Q&A_QSlide".ToLower) Then
                    If Not TeamScoringStructureObject Is Nothing Then

                        For i2 As Integer = 0 To TeamScoringStructureObject.Length - 1
                            If Not TempTeamScoreDataTable Is Nothing Then
                                slideTemp = TempTeamScoreDataTable.NewRow()
                                slideTemp("slideID") = slidetopresenter.Tags("SlideID")
                                slideTemp("teamName") = TeamScoringStructureObject(i2).TeamNameString
                                ' Add the row into team score datatable
                                TempTeamScoreDataTable.Rows.Add(slideTemp)

                            End If
                        Next

                    End If
                End If

            Next
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.TeamScoringAccordingToParticipantList - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Finally
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.TeamScoringAccordingToParticipantList -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

    Public Function GetSlideIDByQuestionText(ByVal QuestionString As String) As String
        '' Create Slide variable.
        Dim slideObject As PowerPoint.Slide = Nothing
        Dim returnValue As String = String.Empty

        Try
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.GetSlideIDByQuestionText -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            Dim pp As PowerPoint.Application = PowerPointWrapper.GetPowerPointApplicationObject
            Dim slideNumberInt As Integer
            Dim i As Integer = QuestionString.IndexOf(".")
            ' The question text must begin with the slide number followed by a period, so "3.
            ' Which team..." selects slide 3. Without a period IndexOf returns -1, Remove
            ' throws, and an empty string is returned.
            slideNumberInt = CInt(QuestionString.Remove(i))
            slideObject = pp.ActivePresentation.Slides.Item(slideNumberInt)
            ' The SlideID tag is returned, not the slide index, so the value stays the same
            ' when slides are reordered.
            returnValue = slideObject.Tags("SlideID")

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.GetSlideIDByQuestionText - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Finally
            '' release object
            Common_Functions.ReleaseObject(slideObject)
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.GetSlideIDByQuestionText -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try

        Return returnValue
    End Function

    ''' <summary>
    ''' This function release the object
    ''' </summary>
    ''' <param name="Reference"></param>
    ''' <remarks></remarks>
    Private Sub ReleaseComObject(ByRef Reference As Object)
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.ReleaseComObject -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            '' release prompted automationobject
            Do
            Loop While (System.Runtime.InteropServices.Marshal.ReleaseComObject(Reference) > 0)
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.ReleaseComObject - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Finally
            ' Reference is ByRef, so the caller's variable is set to Nothing as well and
            ' cannot be used after this call.
            Reference = Nothing
            GC.Collect()
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.ReleaseComObject -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try

    End Sub

    ''' <summary>
    ''' This function gets the next cell string
    ''' </summary>
    ''' <param name="CellString"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function GetNextCellString(ByVal CellString As String) As String
        '' Variable declaration
        Dim finalStringValue As String = String.Empty
        Dim tempCharacter As Char

        Try
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.GetNextCellString -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

            '' cell name can be in the format XX or XXX, below loop does not handle 4 letter cell names.
            ' Loop(for all characters of CellString)
            '     - Getting Every character one by one by using a variable.
            '     - ASCII Value is checking with Z(ASCII value 90).
            '     - ASCII Value calculation is used because in below excel column names are sequencial ex: A,B,...,AA etc.
            '     - If ASCII Value  >- Z
            '           - This condition checks the total string length(CellString)
            '           - If it's equal 1
            '               - Then concatenate "AA"
            '           - Else
            '               - Only adds "A"
            '       ELSE
            '           - When ASCII Value < Z
            '           - This condition checks the total string length(CellString)
            '           - If it's equal 1 
            '               - This condition is used if CellName="XY" then the final column name after "Y" is "XZ" only. Here suppose the cell name is of length one than
            '                 "Z" obtains by convertion AscChar calculation helps to get the next alphabet (Chr(Asc(objChar) + 1)).
            '                 We can measure the length 
            '                 By getting the ASCII value of each alphabet(Asc(ch))
            '           - When the length of the cell > 1
            '               - By the above condition got the last character  by measuring the CellString length(CellString.ToCharArray().Length)
            '               - When we reach the last character (when equal CellString.ToCharArray().Length), Adding +1 in the last 
            '                 position is nothing but generating next cell name XX to XZ
            '               - Else
            '                     -In this situation, modification not required, chars appending only.
            '     Next

            For i As Integer = 0 To CellString.ToCharArray().Length - 1 Step 1
                ' Each character is read in turn. Any character with code 90 or above (Z and
                ' every lowercase letter) takes the wrap branch, the rest are bumped or
                ' copied. Worked values: "A" gives "B", "Z" gives "AA", "AB" gives "AC", "CH"
                ' gives "CI".
                tempCharacter = CellString.ToCharArray(i, 1)(0)
                If Asc(tempCharacter) >= 90 Then
                    If CellString.ToCharArray().Length = 1 Then
                        finalStringValue += "AA"
                    Else
                        finalStringValue += "A"
                    End If
                Else
                    If CellString.ToCharArray().Length = 1 Then
                        ' A single letter replaces the whole result rather than appending, so
                        ' "H" yields "I" and not a longer string.
                        finalStringValue = CStr(Chr(Asc(tempCharacter) + 1))
                    Else
                        ' In a name of two or more letters only the last character is
                        ' incremented, and the leading ones are copied unchanged.
                        If i = CellString.ToCharArray().Length - 1 Then
                            finalStringValue += Chr(Asc(tempCharacter) + 1)
                        Else
                            finalStringValue += Chr(Asc(tempCharacter))
                        End If
                    End If
                End If
            Next

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.GetNextCellString - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            MessageBox.Show(ex.Message & vbNewLine & ex.StackTrace, "GetNextCell")

            ' On any failure the error is logged and shown in a message box, and an empty
            ' string is returned. An empty CellString also returns an empty string, because
            ' the loop never runs.
            finalStringValue = String.Empty
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ReportClass.GetNextCellString -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Return finalStringValue
    End Function

    ''' <summary>
    ''' This function checks if there is any mc/tf/sa questions
    ''' </summary>
    ''' <remarks></remarks>
    Protected Function CheckResponseCount() As Boolean
        '' Declare & Initialize Variable.
        Dim returnValue As Boolean = True
        'getresponseVariable
        Dim responses As String = String.Empty

        Try
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.CheckResponseCount -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            '' get the active PresentationID
            responses = PowerPointWrapper.GetActivePresentationID
            '' check Response is zero or not
            If (CommonVariableDeclaration.lstResponseSlide.Where(Function(response) _
                                                           response.PresentationID.Equals(responses, StringComparison.InvariantCultureIgnoreCase)).Count = 0) Then
                MessageBox.Show(My.Resources.Resources.NoResponseNoReportMessage, CommonVariableDeclaration.APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                returnValue = False
            End If

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.CheckResponseCount - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ReportClass.CheckResponseCount -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Return returnValue
    End Function

    ''' <summary>
    ''' before close workbook
    ''' </summary>
    ''' <param name="Wb"></param>
    ''' <param name="Cancel"></param>
    ''' <remarks></remarks>
    Private Sub ExcelApplication_WorkbookBeforeClose(ByVal Wb As Microsoft.Office.Interop.Excel.Workbook, ByRef Cancel As Boolean) Handles ExcelApplication.WorkbookBeforeClose
        ' This handler only logs. Cancel is never set, so closing the workbook always goes
        ' ahead.
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.ExcelApplication_WorkbookBeforeClose -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.ExcelApplication_WorkbookBeforeClose - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Finally
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.ExcelApplication_WorkbookBeforeClose -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' before close workbook
    ''' </summary>
    ''' <param name="Wb"></param>
    ''' <param name="Cancel"></param>
    ''' <remarks></remarks>
    Private Sub NewExcelApp_WorkbookBeforeClose(ByVal Wb As Microsoft.Office.Interop.Excel.Workbook, ByRef Cancel As Boolean) Handles NewExcelApp.WorkbookBeforeClose
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.NewExcelApp_WorkbookBeforeClose -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            ' This Excel instance only exists to show the CSV file. It is quit and released
            ' when the user closes the workbook.
            NewExcelApp.Quit()
            ReleaseComObject(NewExcelApp)
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.NewExcelApp_WorkbookBeforeClose - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ReportClass.NewExcelApp_WorkbookBeforeClose -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Quit application
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub WordApplicationObject_Quit() Handles WordApplicationObject.Quit
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.WordApplicationObject_Quit -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            ' The document was built in web view. It is set back to normal view before Word
            ' quits, and then the document reference is released.
            ReportsDocObject.ActiveWindow.View.Type = Microsoft.Office.Interop.Word.WdViewType.wdNormalView
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.WordApplicationObject_Quit - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Finally
            CommonVariableDeclaration.Log.WriteMessage(" ReportClass.WordApplicationObject_Quit -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            '' release Reports Doc object
            Common_Functions.ReleaseObject(ReportsDocObject)
        End Try
    End Sub

#End Region

End Class
