' Builds an Excel block-vote report from the active PowerPoint presentation. For every slide
' tagged as a block vote, it writes the question, then one row per answer option with the
' block-vote total beside the raw keypad response count, then a totals row and a comments box.
' CreateReport reads responses and team members from the shared global data set and joins each
' response to its team member by keypad serial number. It passes that joined table to the shared
' public function object, whose BlockVoteCalculation and BlockVoteResult produce the per-answer
' block totals. Sheet creation, the wait message and displaying the report come from the
' ReportClass base, and the sheet is released in the Finally block whatever happens.
Imports Microsoft.Office.Interop

Public Class BlockVoteReport
    Inherits ReportClass
    Private ExcelSheet1 As Microsoft.Office.Interop.Excel.Worksheet
    Public Sub New()
        _reportTitle = "Block Vote Result"
    End Sub
    ''' <summary>
    ''' TempRowNumber tracks the next free sheet row by hand, starting at 7, so any change to the
    ''' layout must keep its increments in step. The PresentationID argument is used only for the
    ''' first team-member lookup; inside the slide loop it is replaced by the presentation's own
    ''' PresentationID document property.
    ''' </summary>
    Public Overrides Sub CreateReport(ByVal PresentationID As String, ByVal PresentationNameString As String)
        'Declaration and definition of variables
        Dim DescriptorValueCollection As List(Of String) = New List(Of String)
        Dim ElectionSlideManagerObject As ElectionSlideManager = Nothing
        Dim ElectionSlide As PowerPoint.Slide = Nothing
        Dim key As String = String.Empty
        Dim TeamMemberTable As DataTable = Nothing
        Dim SummaryString As String = String.Empty
        Dim ReportTable As DataTable
        Dim SumOfVotes As Double

        Try
            Dim RoundOfVotes As Integer
            CommonVariableDeclaration.Log.WriteMessage(" BlockVoteReport.CreateReport -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            PowerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            _presentationNameString = PresentationNameString

            ' Holds 31 slots, indexes 0 to 30. Slot k holds the block total for the k-th answer
            ' option, and slot 0 is never read here. For each block-vote slide that has a team
            ' table, the array is replaced by the result of BlockVoteResult.
            Dim BlockVoteArray(30) As Integer
            Dim DecimalPointString = String.Empty
            Dim QuestionNumber = 1
            Dim PercentDecimalString = String.Empty
            Dim ReportDatatable As DataTable = Nothing
            Dim tablekey As String = PresentationID & "_" & "TeamMembersDataTable"
            Dim TeamMembersDt As DataTable = CommonVariableDeclaration.GlobalDataSet.Tables(tablekey)
            ' The team table is fetched again for each slide into TeamMemberTable, which is the
            ' copy the block-vote calculation uses.
            Common_Functions.FetchDataTableFromGlobalDataSet(ReportDatatable, TeamMembersDt)

            ' Exit Sub inside the Try still runs the Finally block, so that block has to cope with
            ' ExcelSheet not yet existing and with no wait message being shown.
            If CheckResponseCount() = False Then Exit Sub
            If Not ShowReportFormats() Then Exit Sub
            ShowWaitMessage()
            'Create Excel Sheet
            CreateExcelSheet()
            ' Page-setup failures are swallowed, so a failure partway leaves the later settings at
            ' their defaults without stopping the report.
            Try
                ExcelSheet.Application.ScreenUpdating = False
                With ExcelSheet.PageSetup
                    .LeftMargin = ExcelApplication.InchesToPoints(0.75)
                    .RightMargin = ExcelApplication.InchesToPoints(0.75)
                    .TopMargin = ExcelApplication.InchesToPoints(1.25)
                    .BottomMargin = ExcelApplication.InchesToPoints(0.75)
                    .HeaderMargin = ExcelApplication.InchesToPoints(0.25)
                    .FooterMargin = ExcelApplication.InchesToPoints(0.3)
                    .CenterVertically = True
                    .CenterHorizontally = True
                    .LeftHeader = "Client: " & My.Resources.leftHeaderClient & vbLf & "Event: " & My.Resources.leftHeaderEvent & vbLf & _
                                  "Location: " & My.Resources.leftHeaderLocation & vbLf & "Date:"
                    .LeftFooter = My.Resources.leftFooterPhone & vbLf & My.Resources.leftFooterEmail
                    .CenterFooter = My.Resources.centerFooter
                    .RightFooter = "Page &P of &N"
                End With
                ' The "&G" right-header code set below shows this picture, so Filename must be set
                ' first. The resource path is used when that file exists, otherwise
                ' RightHeader.PNG in the images folder.
                Dim RightHeaderPic As Microsoft.Office.Interop.Excel.Graphic = ExcelSheet.PageSetup.RightHeaderPicture
                If System.IO.File.Exists(My.Resources.rightHeader) Then
                    RightHeaderPic.Filename = My.Resources.rightHeader
                Else
                    RightHeaderPic.Filename = System.IO.Path.Combine(CommonVariableDeclaration.ImagesPathString, "RightHeader.PNG")
                End If
                RightHeaderPic.Height = 120
                RightHeaderPic.Width = 230
                RightHeaderPic = Nothing
                ExcelSheet.PageSetup.RightHeader = "&G"
                ExcelSheet.PageSetup.Zoom = 100
            Catch ex As Exception
                'Do nothing
            End Try
            ExcelApplication.ActiveWindow.View = Microsoft.Office.Interop.Excel.XlWindowView.xlNormalView
            ExcelSheet.DisplayPageBreaks = True
            Dim PpSlideCount As Integer

            ' Rows 1 to 6 are left empty above the first question.
            Dim TempRowNumber As Integer = 7
            For PpSlideCount = 1 To PowerPointApplicationObject.ActivePresentation.Slides.Count()
                ' An untagged slide gives an empty tag and is skipped. The array is still cleared
                ' at the bottom of the loop.
                Dim TagString As String = PowerPointApplicationObject.ActivePresentation.Slides(PpSlideCount).Tags("SlideID").ToString
                If TagString <> "" Then
                    PresentationID = PowerPointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value
                    ' FindBySlideID takes a numeric slide ID, so the tag text is converted
                    ' implicitly. A non-numeric tag throws, and the outer Catch then ends the
                    ' report without showing it.
                    ElectionSlide = PowerPointApplicationObject.ActivePresentation.Slides.FindBySlideID(TagString)
                    If ElectionSlide.Tags("BlockVote").Equals("True", StringComparison.CurrentCultureIgnoreCase) Then

                        ' A fresh table for each slide keeps one slide's joined responses out of
                        ' the next slide's calculation.
                        ReportTable = New DataTable()
                        ReportTable.Columns.Add("KeypadSerialNumber")
                        ReportTable.Columns.Add("ResponseAnswers")
                        ReportTable.Columns.Add("DescriptorValues")
                        key = PowerPointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_" & "TeamMembersDataTable"
                        TeamMembersDt = CommonVariableDeclaration.GlobalDataSet.Tables(key)
                        Common_Functions.FetchDataTableFromGlobalDataSet(TeamMemberTable, TeamMembersDt)
                        Dim ElectionQuestion As Question = Common_Functions.GetQuestion(TagString, PresentationID)
                        If ElectionQuestion IsNot Nothing Then
                            'Get the Question
                            Dim QuestionHeading As String = ""
                            Dim QuestionNumberWithString = ""
                            Dim DescriptorHeadersDictionary As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer)
                            Try
                                ' A break goes before a question so that pages hold two questions
                                ' in landscape or three in portrait. In landscape, (QuestionNumber
                                ' - 1) Mod 2 = 0 puts breaks before questions 3, 5, 7, and so on.
                                ' In portrait, Mod 3 puts them before questions 4, 7, 10, and so
                                ' on.
                                If ExcelSheet.PageSetup.Orientation = Microsoft.Office.Interop.Excel.XlPageOrientation.xlLandscape Then
                                    If QuestionNumber <> 1 And (QuestionNumber - 1) Mod 2 = 0 Then
                                        ExcelSheet.HPageBreaks.Add(ExcelSheet.Range("A" & TempRowNumber))
                                    End If
                                Else
                                    If QuestionNumber <> 1 And (QuestionNumber - 1) Mod 3 = 0 Then
                                        ExcelSheet.HPageBreaks.Add(ExcelSheet.Range("A" & TempRowNumber))
                                    End If
                                End If
                            Catch ex As Exception
                                ' If reading the orientation fails, the error is shown and the
                                ' two-per-page rule is tried first, then the three-per-page rule.
                                MessageBox.Show(ex.Message & vbNewLine & ex.StackTrace, CommonVariableDeclaration.APPLICATION_NAME)
                                If QuestionNumber <> 1 And (QuestionNumber - 1) Mod 2 = 0 Then
                                    ExcelSheet.HPageBreaks.Add(ExcelSheet.Range("A" & TempRowNumber))
                                ElseIf QuestionNumber <> 1 And (QuestionNumber - 1) Mod 3 = 0 Then
                                    ExcelSheet.HPageBreaks.Add(ExcelSheet.Range("A" & TempRowNumber))
                                End If
                            End Try
                            QuestionHeading = ElectionQuestion.questionText
                            QuestionNumberWithString = QuestionNumber.ToString & ") "

                            ' Each question block uses this layout, for example with three answers
                            ' and the question on row 7: "Responses" on row 8, the column captions
                            ' on row 9, answers on rows 10 to 12, the total on row 13, the
                            ' comments box on rows 13 to 15, and the next question on row 17.
                            Dim QuestionRange = ExcelSheet.Range("A" & TempRowNumber & ":" & "D" & TempRowNumber)
                            QuestionRange.Merge()
                            QuestionRange.Font.Bold = True
                            QuestionRange.Value = QuestionNumberWithString & QuestionHeading
                            TempRowNumber += 1

                            With ExcelSheet
                                .Range("B" & TempRowNumber & ":" & "C" & TempRowNumber).BorderAround(, Excel.XlBorderWeight.xlThin, Excel.XlColorIndex.xlColorIndexAutomatic)
                                .Range("B" & TempRowNumber & ":" & "C" & TempRowNumber).Merge()
                                .Range("B" & TempRowNumber).HorizontalAlignment = Excel.Constants.xlCenter
                                .Range("B" & TempRowNumber).Font.Bold = True
                                .Range("B" & TempRowNumber).Value = "Responses"
                                ' "Answer Options" is merged down over both header rows, so it
                                ' sits beside the two captions written on the next row.
                                .Range("D" & TempRowNumber & ":" & "D" & TempRowNumber + 1).BorderAround(, Excel.XlBorderWeight.xlThin, Excel.XlColorIndex.xlColorIndexAutomatic)
                                .Range("D" & TempRowNumber & ":" & "D" & TempRowNumber + 1).Merge()
                                .Range("D" & TempRowNumber).HorizontalAlignment = Excel.Constants.xlCenter
                                .Range("D" & TempRowNumber).Font.Bold = True
                                .Range("D" & TempRowNumber).Value = "Answer Options"
                                TempRowNumber += 1
                                .Range("B" & TempRowNumber).BorderAround(, Excel.XlBorderWeight.xlThin, Excel.XlColorIndex.xlColorIndexAutomatic)
                                .Range("B" & TempRowNumber).HorizontalAlignment = Excel.Constants.xlCenter
                                .Range("B" & TempRowNumber).Font.Bold = True
                                .Range("B" & TempRowNumber).ColumnWidth = 25
                                .Range("B" & TempRowNumber).Value = "(Block Vote Responses)"
                                .Range("C" & TempRowNumber).BorderAround(, Excel.XlBorderWeight.xlThin, Excel.XlColorIndex.xlColorIndexAutomatic)
                                .Range("C" & TempRowNumber).HorizontalAlignment = Excel.Constants.xlCenter
                                .Range("C" & TempRowNumber).Font.Bold = True
                                .Range("C" & TempRowNumber).ColumnWidth = 25
                                .Range("C" & TempRowNumber).Value = "(Actual Responses)"
                            End With

                            ElectionSlideManagerObject = New ElectionSlideManager()

                            TempRowNumber += 1
                            RoundOfVotes = 0
                            ' TempRow remembers the first answer row. The closing borders and the
                            ' total loop start from it.
                            Dim TempRow As Integer = TempRowNumber

                            'SOFTWARE
                            CommonVariableDeclaration.publicFunctionObject = Common_Functions.GetPublicFunctionObject()
                            Dim DecimalPlaces As Integer = CommonVariableDeclaration.publicFunctionObject.GetSettingValue(ElectionQuestion.slideID, "PercentageDecimalPlaces")
                            DecimalPointString = CommonVariableDeclaration.publicFunctionObject.GetDecimalPlacesString(DecimalPlaces)

                            Dim DivisorValue As String = CommonVariableDeclaration.publicFunctionObject.GetSettingValue(ElectionQuestion.slideID, "multipleResponseDivisor")

                            Dim AnswerList As List(Of Answer) = Common_Functions.GetAnswerList(ElectionQuestion.slideID, PresentationID)

                            Dim KeypadResponseList As List(Of ResponseSlide) = Common_Functions.GetSlideResponses(ElectionQuestion.slideID, PresentationID)

                            Dim KeyPadResponseCount As Integer = KeypadResponseList.Count
                            SummaryString = ElectionSlideManagerObject.GetSelectedDescriptor(ElectionSlide)

                            If TeamMemberTable IsNot Nothing Then
                                Dim KeypadSerialNumberList As List(Of Integer) = New List(Of Integer)
                                For Each item In KeypadResponseList
                                    ' The first team member whose KeypadserialNumber matches is
                                    ' used. Responses from keypads with no team member are left
                                    ' out of ReportTable, so block totals can differ from the raw
                                    ' counts in column C.
                                    Dim SerialNumberRow As DataRow = TeamMemberTable.Select("KeypadserialNumber='" & item.keyPadSerialNumber & "'").FirstOrDefault
                                    If SerialNumberRow IsNot Nothing Then
                                        ' SummaryString names a column of the team table. The
                                        ' value in that column for this member is the descriptor
                                        ' value the block calculation groups by.
                                        Dim value As String = SerialNumberRow(SummaryString)
                                        ReportTable.Rows.Add(item.keyPadSerialNumber, item.responseAnswer, value)
                                    End If
                                Next
                                DescriptorValueCollection = ElectionSlideManagerObject.GetSelectedDescriptorValues(SummaryString)
                                CommonVariableDeclaration.publicFunctionObject = Common_Functions.GetPublicFunctionObject()
                                ' If TeamMemberTable is Nothing, this step is skipped.
                                ' BlockVoteArray then keeps the zeros from the previous
                                ' Array.Clear, and every block cell shows 0.
                                Dim BlockVoteDictionary As Dictionary(Of String, Integer) = CommonVariableDeclaration.publicFunctionObject.BlockVoteCalculation(ReportTable, ElectionSlide, TeamMemberTable, SummaryString, DescriptorValueCollection)
                                BlockVoteArray = CommonVariableDeclaration.publicFunctionObject.BlockVoteResult(BlockVoteDictionary, SummaryString, TeamMemberTable)
                            End If

                            ' Answers are numbered by their position in AnswerList, starting at 1.
                            ' That position is both the response text matched and the index into
                            ' BlockVoteArray.
                            For Each item In AnswerList

                                'Get all response corroponding to this answer
                                Dim CorrespondingResponseList = KeypadResponseList.FindAll(Function(s) s.responseAnswer IsNot Nothing AndAlso s.responseAnswer.Equals((RoundOfVotes + 1).ToString(), StringComparison.OrdinalIgnoreCase))
                                Dim FilteredResponselist = Nothing

                                If CorrespondingResponseList IsNot Nothing Then

                                    FilteredResponselist = CorrespondingResponseList.ToList()

                                    Dim BlockValue As Integer = 0

                                    ' The third answer, for example, has RoundOfVotes = 2 and
                                    ' reads slot 3. If BlockVoteResult returns an array shorter
                                    ' than the answer count plus one, this throws, and the outer
                                    ' Catch ends the report.
                                    BlockValue = BlockVoteArray(RoundOfVotes + 1)
                                    ExcelSheet.Range("B" & TempRowNumber).Value = BlockValue.ToString
                                    ExcelSheet.Range("B" & TempRowNumber).HorizontalAlignment = Excel.Constants.xlCenter
                                    If Not IsNumeric(FilteredResponselist.Count) Then
                                        ExcelSheet.Range("C" & TempRowNumber).NumberFormat = "@"
                                    End If
                                    ExcelSheet.Range("C" & TempRowNumber).Value = FilteredResponselist.Count.ToString()
                                    ExcelSheet.Range("C" & TempRowNumber).HorizontalAlignment = Excel.Constants.xlCenter
                                    If Not IsNumeric(item.answerText) Then
                                        ExcelSheet.Range("E" & TempRowNumber).NumberFormat = "@"
                                    End If
                                    ExcelSheet.Range("D" & TempRowNumber).Value = CStr(RoundOfVotes + 1) + ") " + item.answerText
                                    ExcelSheet.Range("D" & TempRowNumber).HorizontalAlignment = Excel.Constants.xlLeft
                                    ExcelSheet.Range("D" & TempRowNumber).ColumnWidth = 45
                                    ExcelSheet.Range("D" & TempRowNumber).EntireColumn.WrapText = True

                                    ' RoundOfVotes advances only when a row is written. Because
                                    ' the If above always holds, it stays equal to the answer's
                                    ' position.
                                    RoundOfVotes = RoundOfVotes + 1
                                    TempRowNumber += 1

                                End If
                            Next

                            RoundOfVotes = 0
                            ' TempEndRow is the last answer row. With no answers it is TempRow -
                            ' 1, so the sum loop below does not run and the total is 0.
                            Dim TempEndRow As Integer = TempRowNumber - 1

                            ExcelSheet.Range("B" & TempRow & ":" & "D" & TempEndRow).BorderAround(, Excel.XlBorderWeight.xlThin, Excel.XlColorIndex.xlColorIndexAutomatic)

                            ExcelSheet.Range("A" & TempRowNumber).Font.Bold = True
                            ExcelSheet.Range("A" & TempRowNumber).HorizontalAlignment = Excel.Constants.xlCenter
                            ExcelSheet.Range("A" & TempRowNumber).Value = "Total"
                            ExcelSheet.Range("B" & TempRowNumber).HorizontalAlignment = Excel.Constants.xlCenter
                            ' Reads back the block values just written to column B. SumOfVotes is
                            ' declared for the whole method, so it is reset to 0 after each total
                            ' is written.
                            For i As Integer = TempRow To TempEndRow
                                SumOfVotes += ExcelSheet.Range("B" & i).Value
                            Next
                            With ExcelSheet
                                .Range("B" & TempRowNumber).Value = SumOfVotes
                                SumOfVotes = 0
                                .Range("C" & TempRowNumber).HorizontalAlignment = Excel.Constants.xlCenter
                                ' Column C's total is every response recorded for the slide,
                                ' including responses whose text matched no answer position. It
                                ' can therefore exceed the sum of the per-answer counts above it.
                                .Range("C" & TempRowNumber).Value = KeyPadResponseCount.ToString()
                                KeyPadResponseCount = 0
                                .Range("B" & TempRow & ":" & "D" & TempRowNumber).BorderAround(, Excel.XlBorderWeight.xlThin, Excel.XlColorIndex.xlColorIndexAutomatic)
                                .Range("C" & TempRow & ":" & "C" & TempRowNumber).BorderAround(, Excel.XlBorderWeight.xlThin, Excel.XlColorIndex.xlColorIndexAutomatic)
                                .Range("D" & TempRowNumber).Value = "Comments:"
                                .Range("D" & TempRowNumber).HorizontalAlignment = Excel.Constants.xlLeft
                                .Range("D" & TempRowNumber).VerticalAlignment = Excel.Constants.xlTop
                                .Range("D" & TempRowNumber).Font.Bold = True
                                .Range("D" & TempRowNumber).ColumnWidth = 45
                                .Range("D" & TempRowNumber).EntireColumn.WrapText = True
                                ' The comments box covers the total row and the two rows below it.
                                .Range("D" & TempRowNumber & ":" & "D" & TempRowNumber + 2).Merge()
                                .Range("D" & TempRowNumber).BorderAround(, Excel.XlBorderWeight.xlThin, Excel.XlColorIndex.xlColorIndexAutomatic)
                                .Range("D" & TempRowNumber + 1).BorderAround(, Excel.XlBorderWeight.xlThin, Excel.XlColorIndex.xlColorIndexAutomatic)
                                .Range("D" & TempRowNumber + 2).BorderAround(, Excel.XlBorderWeight.xlThin, Excel.XlColorIndex.xlColorIndexAutomatic)
                            End With
                            ' Skips the total row, the two extra comment rows and one blank row
                            ' before the next question.
                            TempRowNumber = TempRowNumber + 4
                            ' Only block-vote slides that have a question advance the number, so
                            ' numbering and page breaks ignore other slides.
                            QuestionNumber += 1

                        End If
                    End If
                End If
                ' Zeroing after every slide keeps a later slide with no team table from showing
                ' this slide's block totals.
                Array.Clear(BlockVoteArray, 0, BlockVoteArray.Length)
            Next

            ' Reached only when every slide was processed without an exception.
            ShowReport()

        Catch ex As Exception
            ' The error is logged and not rethrown, so the caller sees a normal return whether or
            ' not the report was shown.
            CommonVariableDeclaration.Log.WriteMessage(" QuestionReport.CreateReport - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            ' Screen updating was switched off during page setup and is restored here on every
            ' path.
            If ExcelSheet IsNot Nothing Then ExcelSheet.Application.ScreenUpdating = True
            EndWaitMessage()
            Common_Functions.ReleaseObject(ExcelSheet)
            CommonVariableDeclaration.Log.WriteMessage(" BlockVoteReport.CreateReport -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub
End Class
