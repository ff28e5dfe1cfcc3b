' Builds an Excel report of the free-text answers collected on the texting slides of the active
' PowerPoint presentation. CreateReport first checks that at least one texting slide exists and
' has answers, then lets the user choose a report format. It then writes each answered slide's
' question and responses twice, once in alphabetical and once in chronological order. The response
' order set on the first answered texting slide decides which listing goes on the first sheet, and
' the other listing goes on a second sheet. Separate row counters carry each sheet's position from
' slide to slide, and the Finally block restores screen updating and releases the sheet whether or
' not writing succeeded.
Imports System.Data.SqlClient
Imports System.Data.Sql
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices
Imports System.Diagnostics


''' <summary>
''' Works through ExcelSheet, PowerPointApplicationObject, _reportTitle and the sheet helpers;
''' CreateReport sets up the first sheet with CreateExcelSheet before any cell is written.
''' </summary>
Public Class TextingReport

    Inherits UI.ReportClass

    Private _exportPath As String
    Private _exportInCSVFormat As Boolean

    Public Sub New()
        ' Default title only; CreateReport replaces it with a title naming the response order
        ' before the sheet is created.
        _reportTitle = "Texting Report"
    End Sub

    Public Property ExportPath() As String
        Get
            Return _exportPath
        End Get
        Set(value As String)
            _exportPath = value
        End Set
    End Property

    Public Property ExportInCSVFormat() As Boolean
        Get
            Return _exportInCSVFormat
        End Get
        Set(value As Boolean)
            _exportInCSVFormat = value
        End Set
    End Property

    ''' <summary>
    ''' Validates the presentation, picks the first sheet's order, then loops over the slides
    ''' writing question blocks to one of two sheets. Every exit path, including the early Returns
    ''' and the Exit Sub, still runs the Finally block.
    ''' </summary>
    Public Overrides Sub CreateReport(PresentationID As String, PresentationNameString As String)

        Try
            Log.WriteMessage(" TextingReport.CreateReport -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            PowerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()

            Dim l As Integer = 0
            Dim maxChars As Integer = 0
            Dim textingSlidePresent As Boolean = False
            Dim contCreateReprt As Boolean = True
            Dim slideNumber As Integer = 1
            Dim p As Integer = 1
            Dim responseSlideList As List(Of ResponseSlide) = Nothing
            Dim i As Integer
            Dim row As Integer
            Dim answerString As String = String.Empty
            _presentationNameString = PresentationNameString

            For slideNumber = 1 To PowerPointApplicationObject.ActivePresentation.Slides.Count
                Dim slide As PowerPoint.Slide = PowerPointApplicationObject.ActivePresentation.Slides(slideNumber)
                If slide.Tags("SlideName").Equals("TextingSlide") Then
                    textingSlidePresent = True
                    Dim textingSlideObject As TextingSlide = Common_Functions.GetTextingSlideObjectBySlideID(slide.Tags("SlideID"))
                    If textingSlideObject.answersStringList.Count > 0 Then
                        ' A textingslide with responses is present in the presentation, thus we will generate the Report.
                        contCreateReprt = False
                        Exit For
                    End If
                End If
            Next

            If Not textingSlidePresent Then
                MessageBox.Show("Please Insert Texting Slide", APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If

            ' Texting slides exist, but none of them has any answers yet.
            If contCreateReprt Then
                MessageBox.Show(My.Resources.NoResponseNoReportMessage, APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If

            ' A False result means no format was chosen, so nothing is built.
            If Not ShowReportFormats() Then Exit Sub

            'Messages for the user to wait
            ShowWaitMessage()

            Dim responseOrdering As String = String.Empty

            ' The slide found by the first loop sets the order of the first sheet. Any
            ' ResponseOrder tag other than "Alpha" gives chronological order.
            If PowerPointApplicationObject.ActivePresentation.Slides(slideNumber).Tags("ResponseOrder").Equals("Alpha") Then
                responseOrdering = "Alphabetical"
            Else
                responseOrdering = "Chronological"
            End If

            _reportTitle = "Texting Report (" & responseOrdering & " Order)"
            Dim sheetNameString As String = "Texting - " & responseOrdering

            ' creating excelsheet to show report data
            CreateExcelSheet(sheetNameString)

            ExcelSheet.Application.ScreenUpdating = False

            Dim firstIteration As Boolean = True
            ' The first sheet's next free row starts at 7, the first row below its title. The
            ' second sheet's counter starts at 0 but is replaced by 7 on its first use, so the
            ' initial value is never written to.
            Dim lastRowAlphaSheet As Integer = 7
            Dim lastRowChronoSheet As Integer = 0
            ' True means the current block goes to sheet 1, whose order matches responseOrdering
            ' and may be chronological despite the flag's name; likewise lastRowChronoSheet tracks
            ' sheet 2 whatever its order.
            Dim alphaSheet As Boolean = False

            row = 7

            For slideNumber = 1 To PowerPointApplicationObject.ActivePresentation.Slides.Count
                Dim tagName As String = PowerPointApplicationObject.ActivePresentation.Slides(slideNumber).Tags("SlideName").ToString
                ' Reset for each slide. On pass j = 0 it becomes "Alphabetical"; the assignment of
                ' "Chrono" at the end of the pass makes pass j = 1 "Chronological", so every
                ' answered slide is written in both orders.
                Dim responseOrder As String = "Alpha"
                If tagName.Equals("TextingSlide") Then
                    Dim textingSlideObject As TextingSlide = Common_Functions.GetTextingSlideObjectBySlideID(PowerPointApplicationObject.ActivePresentation.Slides(slideNumber).Tags("SlideID"))
                    ' Slides with no object or no answers are skipped entirely and do not consume
                    ' a question number.
                    If textingSlideObject IsNot Nothing AndAlso textingSlideObject.answersStringList.Count <> 0 Then
                        For j As Integer = 0 To 1
                            Dim textingSlideID As String = String.Empty
                            If responseOrder.Equals("Alpha") Then
                                responseOrder = "Alphabetical"
                            Else
                                responseOrder = "Chronological"
                            End If
                            ' The order that differs from the first sheet's order is written to
                            ' sheet 2.
                            If responseOrder <> responseOrdering Then
                                alphaSheet = False
                                CreateSecondExcelSheetTextingSlide()
                                SwitchExcelSheet(2)

                                'Add a row only for first record to avoid repeat it
                                row = lastRowChronoSheet

                                ' The first write to sheet 2 names the sheet and gives it a title.
                                ' _reportTitle keeps this second title afterwards.
                                If firstIteration Then
                                    ExcelSheet.Name = "Texting - " & responseOrder
                                    _reportTitle = "Texting Report (" & responseOrder & " Order)"


                                    AddTitle()
                                    row = 7
                                End If
                                firstIteration = False
                            Else
                                'Common part for both sheets
                                alphaSheet = True
                                ' Resumes sheet 1 where the previous slide's block ended.
                                row = lastRowAlphaSheet

                                SwitchExcelSheet(1)
                            End If

                            l = 1

                            'Get maxChars from the slide tags.
                            maxChars = PowerPointApplicationObject.ActivePresentation.Slides(slideNumber).Tags("NumberOfCharacters")
                            ' maxChars was just read from the NumberOfCharacters tag and converted
                            ' implicitly to Integer. It limits answer length below.
                            textingSlideID = PowerPointApplicationObject.ActivePresentation.Slides(slideNumber).Tags("SlideID").ToString()

                            ' With no slide ID, no question block is written, but the row counter
                            ' still advances by three below.
                            If textingSlideID <> "" Then

                                Dim questionObj As Question = Common_Functions.GetQuestion(textingSlideID, PresentationID)

                                If questionObj IsNot Nothing Then

                                    Dim QuestionText As String = ""
                                    Dim txtStr As String = ""

                                    Try

                                        If ExcelSheet.PageSetup.Orientation = Excel.XlPageOrientation.xlLandscape Then
                                            ' page break for each 2 record
                                            If Not l = 1 And ((l - 1) Mod 2 = 0) Then
                                                ExcelSheet.HPageBreaks.Add(ExcelSheet.Range("A" & row))
                                            End If
                                        Else
                                            ' page break for each 3 record
                                            If Not l = 1 And ((l - 1) Mod 3 = 0) Then
                                                ExcelSheet.HPageBreaks.Add(ExcelSheet.Range("A" & row))
                                            End If
                                        End If

                                    Catch ex As Exception

                                        MessageBox.Show(ex.Message & vbNewLine & ex.StackTrace, APPLICATION_NAME)
                                        If Not l = 1 And ((l - 1) Mod 2 = 0) Then
                                            ExcelSheet.HPageBreaks.Add(ExcelSheet.Range("A" & row))
                                        ElseIf Not l = 1 And ((l - 1) Mod 3 = 0) Then
                                            ExcelSheet.HPageBreaks.Add(ExcelSheet.Range("A" & row))
                                        End If

                                    End Try

                                    'showing header on first ROw
                                    With ExcelSheet.Range("A" & row)
                                        ' Header row of a block: "Keypad ID" goes in column A, and
                                        ' the numbered question text goes in merged cells B to E.
                                        .Value = "Keypad ID"
                                        .Font.Bold = True
                                        .ColumnWidth = 18
                                    End With

                                    QuestionText = questionObj.questionText
                                    ' The same number p labels a slide's block on both sheets,
                                    ' because p only advances after both passes. For example, the
                                    ' second answered slide is numbered "2) ".
                                    txtStr = p & ") "

                                    With ExcelSheet.Range("B" & row & ":E" & row)
                                        .Merge()
                                        .Font.Bold = True
                                        .Value = txtStr & QuestionText
                                        .HorizontalAlignment = Excel.Constants.xlLeft
                                    End With

                                    row += 1


                                    ' Selects this slide's responses within this presentation,
                                    ' comparing IDs without regard to case.
                                    responseSlideList = lstResponseSlide.FindAll(Function(rs As ResponseSlide) (rs.slideID.Equals(textingSlideID, StringComparison.InvariantCultureIgnoreCase) AndAlso rs.PresentationID.Equals(PresentationID, StringComparison.InvariantCultureIgnoreCase)))

                                    If responseOrder.Equals("Alphabetical") Then
                                        ' Alphabetical order comes from ResponseSlide's own
                                        ' comparison. Chronological order keeps the order of the
                                        ' stored list.
                                        responseSlideList.Sort()
                                    End If

                                    With ExcelSheet

                                        ' When the slide records timestamps, each response row
                                        ' gets a third column, C, holding the response time;
                                        ' otherwise only columns A and B are written.
                                        If textingSlideObject.TimeStamps Then

                                            For i = 0 To responseSlideList.Count - 1
                                                'Printing KeyPad Serial Number
                                                .Range("A" & row).HorizontalAlignment = Excel.Constants.xlCenter
                                                ' The serial is written with surrounding quote
                                                ' characters, so the cell holds text rather than a
                                                ' value that Excel would parse as a number.
                                                .Range("A" & row).Value = """" & responseSlideList(i).keyPadSerialNumber & """"


                                                'Setting Answer column
                                                .Range("B" & row).HorizontalAlignment = Excel.Constants.xlLeft
                                                .Range("B" & row).ColumnWidth = 30
                                                ' set property for text wrap excel
                                                .Range("B" & row).WrapText = True
                                                'Comparing with the maxChars

                                                answerString = responseSlideList(i).responseAnswer

                                                ' Answers are cut only when the limit is exactly 20,
                                                ' 60 or 120. For example, a 75-character answer with
                                                ' maxChars 60 keeps its first 60 characters, while
                                                ' any other limit leaves the answer whole.
                                                If answerString.Length > maxChars Then
                                                    If maxChars.Equals(20) Then
                                                        answerString = responseSlideList(i).responseAnswer.Substring(0, 20)
                                                    ElseIf maxChars.Equals(60) Then
                                                        answerString = responseSlideList(i).responseAnswer.Substring(0, 60)
                                                    ElseIf maxChars.Equals(120) Then
                                                        answerString = responseSlideList(i).responseAnswer.Substring(0, 120)
                                                    End If
                                                End If
                                                .Range("B" & row).Value = answerString

                                                'Setting Time stamp column
                                                .Range("C" & row).HorizontalAlignment = Excel.Constants.xlLeft
                                                .Range("C" & row).ColumnWidth = 30
                                                'setting donotation for date in excel else excel convert in month/year format for eg.
                                                'MM/dd/yyyy HH:mm:ss
                                                .Range("C" & row).NumberFormat = "MM/dd/yyyy HH:mm:ss"
                                                .Range("C" & row).Value = responseSlideList(i).responseTime
                                                row += 1
                                            Next
                                        Else

                                            ' Same layout as the timestamp branch, without column
                                            ' C. Width and wrapping are set after the value here
                                            ' instead of before.
                                            For i = 0 To responseSlideList.Count - 1
                                                'Printing KeyPad Serial Number
                                                .Range("A" & row).HorizontalAlignment = Excel.Constants.xlCenter
                                                .Range("A" & row).Value = """" & responseSlideList(i).keyPadSerialNumber & """"

                                                'Setting Answer column
                                                .Range("B" & row).HorizontalAlignment = Excel.Constants.xlLeft
                                                answerString = responseSlideList(i).responseAnswer

                                                If answerString.Length > maxChars Then
                                                    If maxChars.Equals(20) Then
                                                        answerString = responseSlideList(i).responseAnswer.Substring(0, 20)
                                                    ElseIf maxChars.Equals(60) Then
                                                        answerString = responseSlideList(i).responseAnswer.Substring(0, 60)
                                                    ElseIf maxChars.Equals(120) Then
                                                        answerString = responseSlideList(i).responseAnswer.Substring(0, 120)
                                                    End If
                                                End If
                                                .Range("B" & row).Value = answerString
                                                .Range("B" & row).ColumnWidth = 30
                                                .Range("B" & row).WrapText = True
                                                row += 1

                                            Next
                                        End If

                                    End With

                                End If

                            End If

                            'total row used and adding a rows
                            row = row + 3


                            ' row was advanced by three past the last response row, leaving three
                            ' empty rows before the next block. The value is stored in the counter
                            ' of the sheet just written, so that sheet resumes there when the next
                            ' slide is processed.
                            If alphaSheet Then
                                lastRowAlphaSheet = row
                            Else
                                lastRowChronoSheet = row
                            End If

                            'This will introduce another loop.
                            responseOrder = "Chrono"

                        Next
                        ' Advances once per answered slide, after both order passes.
                        p = p + 1

                    End If

                End If

            Next

            'Finally MessageS should be enabled
            ShowReport()
        Catch ex As Exception
            ' Errors are only logged and not rethrown, so the caller and the user see no failure
            ' message.
            Log.WriteMessage(" TextingReport.CreateReport - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ' ExcelSheet is still Nothing if the method left before the sheet was created, so the
            ' flag is restored only when a sheet exists.
            If ExcelSheet IsNot Nothing Then ExcelSheet.Application.ScreenUpdating = True
            EndWaitMessage()
            ' Releases the COM reference to the worksheet once the report has been shown or the
            ' build has failed.
            Common_Functions.ReleaseObject(ExcelSheet)
            Log.WriteMessage(" TextingReport.CreateReport -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub

End Class
