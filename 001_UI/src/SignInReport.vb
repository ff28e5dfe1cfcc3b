' Builds an Excel sign-in report from the active PowerPoint presentation. CreateReport first
' checks that a slide tagged "SignInSlide" exists and that a tagged slide has responses, then asks
' for a report format. For each sign-in slide it writes a numbered question block followed by one
' keypad/response row per stored response. It relies on base-class state (ExcelSheet,
' PowerPointApplicationObject, _reportTitle, _presentationNameString): CreateExcelSheet must run
' before any cell is written, and ShowReport runs after all blocks are written.
Imports System.Security.Cryptography
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Public Class SignInReport
    Inherits ReportClass

#Region "Property/Variables"
    Private _exportPath As String
    Private _exportInCSVFormat As Boolean

    Public Property ExportPath() As String
        Get
            Return _exportPath
        End Get
        Set(ByVal value As String)
            _exportPath = value
        End Set
    End Property

    Public Property ExportInCSVFormat() As Boolean
        Get
            Return _exportInCSVFormat
        End Get
        Set(ByVal value As Boolean)
            _exportInCSVFormat = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' The title set here is replaced by "Sign-in Report" once CreateReport passes its checks.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        _reportTitle = "Sign-In Report"
    End Sub

    ''' <summary>
    ''' PresentationID selects the question and the stored responses for each slide. Every early
    ''' exit and every exception still passes through the Finally block.
    ''' </summary>
    Public Overrides Sub CreateReport(ByVal PresentationID As String, ByVal PresentationNameString As String)
        Try
            CommonVariableDeclaration.Log.WriteMessage(" SignInReport.CreateReport -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            PowerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject
            _presentationNameString = PresentationNameString
            Dim _row As Integer
            ' Output begins at row 7; this method writes nothing above it.
            _row = 7
            Dim _querestionCount As Integer = 0
            Dim _isSlidePresent As Boolean = False
            Dim _responseCount As Integer = 0
            Dim _questionNumber As Integer = 1
            Dim _slide As PowerPoint.Slide = Nothing
            Dim _listSlideResponses As New List(Of ResponseSlide)
            ' The first pass only tests for a sign-in slide, compares case-insensitively, and
            ' stops at the first match.
            For slides As Integer = 1 To PowerPointApplicationObject.ActivePresentation.Slides.Count
                _slide = PowerPointApplicationObject.ActivePresentation.Slides(slides)
                If _slide.Tags("SlideName").Equals("SignInSlide", StringComparison.InvariantCultureIgnoreCase) Then
                    _isSlidePresent = True
                    Exit For
                End If
            Next
            If Not _isSlidePresent Then
                MessageBox.Show("Please Insert Sign-in Slide", CommonVariableDeclaration.APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' The second pass is an existence test: it adds counts from any slide with a non-empty
            ' SlideName tag and stops as soon as the total is above zero.
            For slides As Integer = 1 To PowerPointApplicationObject.ActivePresentation.Slides.Count
                _slide = PowerPointApplicationObject.ActivePresentation.Slides(slides)
                If Not String.IsNullOrEmpty(_slide.Tags("SlideName")) Then
                    _responseCount += Common_Functions.GetResponseCountBySlideID(_slide.Tags("SlideID"))
                    If _responseCount > 0 Then
                        Exit For
                    End If
                End If
            Next
            If _responseCount < 1 Then
                MessageBox.Show(My.Resources.NoResponseNoReportMessage, CommonVariableDeclaration.APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' A False result ends the method before any sheet is created.
            If Not ShowReportFormats() Then
                Exit Sub
            End If

            ShowWaitMessage()
            _reportTitle = "Sign-in Report"
            CreateExcelSheet("Sign-in")
            ExcelSheet.Application.ScreenUpdating = False
            For slides As Integer = 1 To PowerPointApplicationObject.ActivePresentation.Slides.Count
                _slide = PowerPointApplicationObject.ActivePresentation.Slides(slides)
                ' Each matching slide gets its own block, numbered by _questionNumber. Slides with
                ' no SlideID or no matching question still advance the row and the number.
                If _slide.Tags("SlideName").Equals("SignInSlide") Then
                    _querestionCount = 1

                    Dim _slideId As String = _slide.Tags("SlideID")
                    If Not String.IsNullOrEmpty(_slideId) Then
                        Dim _currentQuestions As Question = Common_Functions.GetQuestion(_slideId, PresentationID)
                        If _currentQuestions IsNot Nothing Then
                            Dim _questionString As String = ""
                            Dim _questionNumberString As String = ""
                            ' Responses come from the shared in-memory list, filtered
                            ' case-insensitively by both slide ID and presentation ID.
                            _listSlideResponses = CommonVariableDeclaration.lstResponseSlide.FindAll(Function(rs As ResponseSlide) rs.slideID.Equals(_slideId, StringComparison.InvariantCultureIgnoreCase) AndAlso rs.PresentationID.Equals(PresentationID, StringComparison.InvariantCultureIgnoreCase))
                            Try
                                ' A page break goes above a block, never before the first one:
                                ' every 2nd block in landscape, every 3rd in portrait. For
                                ' example, with a count of 3 in landscape, (3-1) Mod 2 = 0, so a
                                ' break is added at the current row.
                                If ExcelSheet.PageSetup.Orientation = Excel.XlPageOrientation.xlLandscape Then
                                    If ((_querestionCount <> 1) And (_querestionCount - 1) Mod 2 = 0) Then
                                        ExcelSheet.HPageBreaks.Add(ExcelSheet.Range("A" & _row))
                                    End If
                                Else
                                    If ((_querestionCount <> 1) And (_querestionCount - 1) Mod 3 = 0) Then
                                        ExcelSheet.HPageBreaks.Add(ExcelSheet.Range("A" & _row))
                                    End If
                                End If
                            Catch ex As Exception
                                ' If reading the orientation or adding a break throws, this
                                ' repeats the landscape rule and only falls back to the 3-block
                                ' rule when the 2-block test fails.
                                If ((_querestionCount <> 1) And (_querestionCount - 1) Mod 2 = 0) Then
                                    ExcelSheet.HPageBreaks.Add(ExcelSheet.Range("A" & _row))
                                Else
                                    If ((_querestionCount <> 1) And (_querestionCount - 1) Mod 3 = 0) Then
                                        ExcelSheet.HPageBreaks.Add(ExcelSheet.Range("A" & _row))
                                    End If
                                End If
                            End Try
                            _questionString = _currentQuestions.questionText
                            _questionNumberString = _questionNumber.ToString + ") "

                            ' The header row merges columns A to D and shows text such as "1) "
                            ' followed by the question text.
                            With ExcelSheet.Range("A" + _row.ToString() + ":" + "D" + _row.ToString())
                                .Merge()
                                .Font.Bold = True
                                .Value = _questionNumberString & _questionString
                                .HorizontalAlignment = Excel.Constants.xlLeft
                            End With

                            _row += 1
                            With ExcelSheet
                                .Range("A" + _row.ToString()).Font.Bold = True
                                .Range("A" + _row.ToString()).ColumnWidth = 18
                                .Range("A" + _row.ToString()).Value = "Keypad ID"
                                .Range("B" + _row.ToString()).Font.Bold = True
                                .Range("B" + _row.ToString()).ColumnWidth = 18
                                .Range("B" + _row.ToString()).Value = "Response"
                            End With
                            _row += 1
                            For Each _rs As ResponseSlide In _listSlideResponses
                                With ExcelSheet
                                    .Range("A" + _row.ToString()).HorizontalAlignment = Excel.Constants.xlLeft
                                    .Range("A" + _row.ToString()).NumberFormat = "0"
                                    ' The serial number is written with literal double-quote
                                    ' characters around it.
                                    .Range("A" + _row.ToString()).Value = """" & _rs.keyPadSerialNumber & """"
                                    .Range("B" + _row.ToString()).HorizontalAlignment = Excel.Constants.xlLeft
                                    .Range("B" + _row.ToString()).NumberFormat = "0"
                                    .Range("B" + _row.ToString()).Value = _rs.responseAnswer
                                End With
                                _row += 1

                            Next
                        End If
                    End If

                    ' Three blank rows separate blocks. For example, a block starting at row 7
                    ' with two responses uses rows 7 to 10, so the next block starts at row 14.
                    _row += 3
                    _questionNumber += 1
                End If
            Next
            ShowReport()
        Catch ex As Exception
            ' The exception is logged and not rethrown, so the caller sees a normal return.
            CommonVariableDeclaration.Log.WriteMessage(" SignInReport.CreateReport - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        Finally
            ' ExcelSheet is Nothing when the method exits before CreateExcelSheet, so screen
            ' updating is restored only when a sheet exists. EndWaitMessage and ReleaseObject run
            ' on every path.
            If ExcelSheet IsNot Nothing Then ExcelSheet.Application.ScreenUpdating = True
            EndWaitMessage()
            Common_Functions.ReleaseObject(ExcelSheet)
            CommonVariableDeclaration.Log.WriteMessage(" SignInReport.CreateReport -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try


    End Sub
End Class
