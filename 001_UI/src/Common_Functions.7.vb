' Keeps the answer and question data of Q&A slides in step with the text on the slide. The answer
' paragraphs of a slide's answer shape are mirrored into a per-presentation DataTable in
' GlobalDataSet, and its question text goes into the shared lstQuestions list. The other routines
' read or tidy answer-option text in a shape by counting, joining or stripping blank paragraphs.
' They also read slide tags such as the slide name, polling flag and rating scale, split
' comma-separated colour strings and release COM references. Each routine catches and logs its own
' exceptions instead of throwing, so callers see a fallback value (0, empty string, False, 10) or
' data left part-updated. The answer routine expects the table named after the presentation's
' PresentationID property to exist already.
Imports Microsoft.Office.Core
Imports System.Threading
Imports UI.Common_Functions
Imports UI.CommonVariableDeclaration
Imports Microsoft.Office.Interop
Imports Talrono
Imports System.Xml.XPath
Imports System.Runtime.ExceptionServices

Partial Module Common_Functions

#Region ":: GLOBALS ::"

#End Region

#Region ":: Timer COMPONENTS ::"


#End Region

#Region ":: FUNCTIONS/PROCEDURES ::"
    ''' ****************************************************************************************************************
    ''' START : COMMON FUNCTIONS OF QUESTION SLIDES
    ''' ****************************************************************************************************************
    '***********************************************************************************
    '   loadAnswersTableFromSlide - Add for Question Slide , when Add New Question
    '***********************************************************************************
    Public Sub LoadAnswersTableFromSlide(ByRef SlideObject As PowerPoint.Slide)
        ' Mirrors the paragraphs of the slide's "Q&A_answers" shape into this slide's answer rows
        ' and picks one of three cases by comparing the row count with the paragraph count. With
        ' equal counts it updates the text in place. With more paragraphs it updates the existing
        ' rows and then appends new ones. With fewer paragraphs it deletes rows whose answerID is
        ' past the end. Each change is followed by AcceptChanges, so rows are not left in an
        ' Added, Modified or Deleted state.
        Try
            Log.WriteMessage(" Common Functions.LoadAnswersTableFromSlide - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            If SlideObject.Tags.Item("SlideName") = "Q&A_QSlide" Then
                ' The answer table is looked up by name: the presentation's PresentationID custom
                ' property plus "_AnswerDataTable". If no such table exists, lclDT is Nothing and
                ' the Select below throws into the catch.
                Dim lclName As String = CStr(SlideObject.Application.ActivePresentation.CustomDocumentProperties("PresentationID").value) + "_AnswerDataTable"
                Dim lclDT As DataTable = GlobalDataSet.Tables(lclName)

                Dim SearchString As String = "slideID='" + SlideObject.Tags.Item("SlideID").ToString() + "'"
                ' The first two branches pair rows with paragraphs by their position in this
                ' Select result, not by answerID.
                Dim CurrentSlideAnswerRows() = lclDT.Select(SearchString)
                Dim totalAnswerOptions As Integer = 0
                totalAnswerOptions = SlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(-1, -1).Count
                ' The array has ten slots, indexes 0 to 9. A shape with more than ten paragraphs
                ' makes the fill loop index past the end, and the exception is caught and logged
                ' before any row has been written.
                Dim answerStrings = New String(9) {}
                For index As Integer = 0 To CInt(totalAnswerOptions) - 1 Step 1
                    ' PowerPoint numbers paragraphs from 1, so paragraph index+1 becomes the
                    ' answer at zero-based index.
                    answerStrings(index) = SlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(index + 1, -1).Text
                    answerStrings(index) = TrimText(answerStrings(index))
                Next
                ' With equal counts only the text is overwritten, position by position; answerID,
                ' isCorrect and pointValue stay as they were.
                If (CurrentSlideAnswerRows.Length = totalAnswerOptions) Then
                    Log.WriteMessage(" Common Functions.LoadAnswersTableFromSlide - Just Update Answers' Text in DataTable", TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                    For index As Integer = 0 To CInt(totalAnswerOptions) - 1 Step 1
                        CurrentSlideAnswerRows(index)("answerText") = answerStrings(index)
                    Next
                    lclDT.AcceptChanges()
                ElseIf CurrentSlideAnswerRows.Length < totalAnswerOptions Then
                    Log.WriteMessage(" Common Functions.LoadAnswersTableFromSlide - ElseIf CurrentSlideAnswerRows.Length < totalAnswerOptions Then 'Update answer text for already existing answers and add new answers.'", TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                    'Updating answer text for already existing answers.
                    Dim index As Integer = 0
                    ' index is declared outside the loop because afterwards it holds
                    ' CurrentSlideAnswerRows.Length, which is where the append loop below starts.
                    For index = 0 To CurrentSlideAnswerRows.Length - 1 Step 1
                        CurrentSlideAnswerRows(index)("answerText") = answerStrings(index)
                    Next
                    lclDT.AcceptChanges()
                    'Adding new answers.
                    For addIndex As Integer = index To totalAnswerOptions - 1 Step 1
                        ' New answers start with isCorrect "None" and pointValue "0". Their
                        ' answerID is the zero-based position, the numbering the delete branch
                        ' compares against the paragraph count.
                        Dim lclNewRow As DataRow = lclDT.NewRow()
                        lclNewRow.Item("slideID") = SlideObject.Tags.Item("SlideID")
                        lclNewRow.Item("answerText") = answerStrings(addIndex)
                        lclNewRow.Item("answerID") = addIndex
                        lclNewRow.Item("isCorrect") = "None"
                        lclNewRow.Item("pointValue") = "0"

                        lclDT.Rows.Add(lclNewRow)
                        lclDT.AcceptChanges()
                    Next
                Else 'Delete extra answer options.
                    Log.WriteMessage(" Common Functions.LoadAnswersTableFromSlide - ElseIf CurrentSlideAnswerRows.Length > totalAnswerOptions Then 'Remove extra answers.'", TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                    ' Scans the whole table backward so that RemoveAt only shifts rows already
                    ' visited. Example: rows with answerIDs 0 to 4 and 3 paragraphs remove IDs 4
                    ' and 3, and refresh the text of IDs 0 to 2 where it differs.
                    For rowIdx As Integer = lclDT.Rows.Count - 1 To 0 Step -1    'To clean up extra answer texts for existing answers
                        If lclDT.Rows(rowIdx).Item("slideID").ToString() = SlideObject.Tags.Item("SlideID").ToString() Then
                            Dim lclAnswerId As Integer = lclDT.Rows(rowIdx).Item("answerID")
                            If lclAnswerId >= totalAnswerOptions Then
                                lclDT.Rows.RemoveAt(rowIdx)
                                lclDT.AcceptChanges()
                            Else
                                ' VB compares a string with Nothing as if it were an empty string,
                                ' so an empty paragraph text is never written over the stored text
                                ' here.
                                If answerStrings(lclAnswerId) <> Nothing AndAlso answerStrings(lclAnswerId) <> lclDT.Rows(rowIdx).Item("answerText").ToString() Then
                                    lclDT.Rows(rowIdx).Item("answerText") = answerStrings(lclAnswerId)
                                    ' GlobalDataSet.Tables(lclName) is the same table object as
                                    ' lclDT, so this commits the change just made.
                                    GlobalDataSet.Tables(lclName).AcceptChanges()
                                End If
                            End If
                        End If
                    Next rowIdx

                End If
            End If


        Catch Exception As System.Exception
            Log.WriteMessage(" Common Functions.LoadAnswersTableFromSlide - Exception: " + Exception.Message + "      Details: " + Exception.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.LoadAnswersTableFromSlide - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

    End Sub
    ''' <summary>'***********************************************************************************
    '''   Load Questions Table from Slide
    ''' </summary>
    ''' <param name="TempSlideObject"></param>
    ''' <remarks></remarks>
    '''***********************************************************************************
    Public Sub LoadQuestionsTableFromSlide(ByRef TempSlideObject As PowerPoint.Slide)
        Dim TempPresentationID As String = String.Empty
        Try
            Log.WriteMessage(" Common Functions.LoadQuestionsTableFromSlide - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' The presentation ID comes from the wrapper here, not from the custom property the
            ' answer routine reads.
            TempPresentationID = PowerPointWrapper.GetActivePresentationID()
            If TempSlideObject.Tags.Item("SlideName") = "Q&A_QSlide" Then
                ' If GetQuestion finds an entry for this slide, the matching list entries are
                ' refreshed; otherwise a new Question is appended.
                Dim objQuestion As Question = GetQuestion(TempSlideObject.Tags.Item("SlideID"), TempPresentationID)
                If Not objQuestion Is Nothing Then
                    Dim UpdateNext As Boolean = False
                    ' Walks lstQuestions from the end. The last entry whose slideID matches gets
                    ' the new question text, and every earlier match is removed, leaving one entry
                    ' per slide. Example: matches at indexes 4 and 1 keep index 4 with the new
                    ' text and drop index 1. Walking backward keeps RemoveAt from shifting
                    ' unvisited items.
                    For idx As Integer = lstQuestions.Count - 1 To 0 Step -1
                        If UpdateNext = False Then
                            If lstQuestions(idx).slideID = TempSlideObject.Tags.Item("SlideID").ToString() Then
                                ' The question text is the whole text of the "Q&A_questions"
                                ' shape, including any paragraph breaks it holds.
                                lstQuestions(idx).questionText = TempSlideObject.Shapes("Q&A_questions").TextFrame.TextRange.Text
                                UpdateNext = True
                            End If
                        Else
                            If lstQuestions(idx).slideID = TempSlideObject.Tags.Item("SlideID").ToString() Then
                                lstQuestions.RemoveAt(idx)
                            End If
                        End If
                    Next idx
                Else
                    ' The scoring fields start as empty strings; only the slide ID, type, question
                    ' text and presentation ID are filled from the slide.
                    objQuestion = New Question
                    objQuestion.slideID = TempSlideObject.Tags.Item("SlideID")
                    objQuestion.slideType = "Q&A_QSlide"
                    objQuestion.questionText = TempSlideObject.Shapes("Q&A_questions").TextFrame.TextRange.Text
                    objQuestion.teamScoringFlag = ""
                    objQuestion.correctValue = ""
                    objQuestion.incorrectValue = ""
                    objQuestion.PresentationID = TempPresentationID
                    lstQuestions.Add(objQuestion)
                End If
            End If
        Catch Exception As Exception
            Log.WriteMessage(" Common Functions.LoadQuestionsTableFromSlide - Exception: " + Exception.Message + "      Details: " + Exception.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.LoadQuestionsTableFromSlide - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    '''  IsOSWin7
    ''' </summary>
    ''' <returns></returns>
    Public Function IsOSWin7() As Boolean
        Dim bReturn As Boolean = False
        ' Returns True for reported version 6.0 as well as 6.1. Every other major or minor number,
        ' and any exception, leaves False.
        Try
            Log.WriteMessage(" Common Functions.IsOSWin7 - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' Environment.OSVersion reports what the runtime sees, which can differ from the
            ' installed Windows when the application is not manifested for newer versions.
            Dim osInfo As OperatingSystem = Environment.OSVersion
            Select Case osInfo.Version.Major
                Case 6
                    Select Case osInfo.Version.Minor
                        Case 0
                            bReturn = True
                        Case 1
                            bReturn = True
                        Case Else
                    End Select
                Case Else
            End Select
        Catch Exception As Exception
            Log.WriteMessage(" Common Functions.IsOSWin7 - Exception: " + Exception.Message + "      Details: " + Exception.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.IsOSWin7 - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Return bReturn
    End Function

    ''' <summary>
    ''' releaseObject  
    ''' </summary>
    ''' <param name="comObject"></param>
    ''' <remarks></remarks>
    Public Sub ReleaseObject(ByRef comObject As Object)
        ' Only objects whose runtime type name is System.__ComObject, the runtime's wrapper type
        ' for COM objects, are passed to ReleaseComObject; any other object just has its reference
        ' cleared. Because the parameter is ByRef, the caller's variable is set to Nothing even
        ' when the release fails, since the inner catch logs and falls through.
        Try
            If Not comObject Is Nothing Then
                Try
                    If comObject.GetType.ToString.ToLower = "system.__comobject" Then
                        ' ReleaseComObject lowers the wrapper's reference count, so the object
                        ' must not be used afterwards through any other variable that still points
                        ' to it.
                        System.Runtime.InteropServices.Marshal.ReleaseComObject(comObject)
                    End If
                Catch ex As Exception
                    Log.WriteMessage(" Common Functions.ReleaseObject - Exception1: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                End Try
                comObject = Nothing
            End If
        Catch Exception As Exception
            Log.WriteMessage(" Common Functions.ReleaseObject - Exception2: " + Exception.Message + "    Details: " + Exception.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' GetAnswerOptionsStringFromShape
    ''' </summary>
    ''' <param name="AnswerTextShape"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetAnswerOptionsStringFromShape(ByVal AnswerTextShape As PowerPoint.Shape) As String

        Dim returnString As String = String.Empty
        ' Returns the shape's non-blank paragraphs, each trimmed, joined by carriage returns and
        ' capped at Constants.MAX_OPTION_COUNT. Example: paragraphs "A", an empty line and " B"
        ' give "A" & Cr & "B", because the final Trim drops the trailing Cr.
        Try
            Log.WriteMessage(" Common Functions.GetAnswerOptionsStringFromShape - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' The raw text is loaded first, so an exception in the paragraph loop still returns
            ' the shape's full text, trimmed.
            returnString = AnswerTextShape.TextFrame.TextRange.Text

            Dim TotalParagraphCount = AnswerTextShape.TextFrame.TextRange.Paragraphs(-1, -1).Count
            Dim AllParagraph As New List(Of String)

            For j As Integer = 1 To TotalParagraphCount
                ' A paragraph is dropped only when removing its line break leaves nothing. A
                ' paragraph of spaces passes both tests and is added as an empty string after
                ' Trim.
                If AnswerTextShape.TextFrame.TextRange.Paragraphs(j, -1).Text.Replace(vbCrLf, "") <> "" _
                AndAlso AnswerTextShape.TextFrame.TextRange.Paragraphs(j, -1).Text.Replace(vbCr, "") <> "" Then
                    AllParagraph.Add(AnswerTextShape.TextFrame.TextRange.Paragraphs(j, -1).Text.Trim())
                End If
            Next
            TotalParagraphCount = AllParagraph.Count 'recalculate paragraph count to remove empty paragraph while keyword deletion in shape.
            ' Paragraphs beyond the cap are left out of the result, but they are not removed from
            ' the shape.
            If TotalParagraphCount > Constants.MAX_OPTION_COUNT Then
                TotalParagraphCount = Constants.MAX_OPTION_COUNT 'Answer options beyond the maximum count are ignored.
            End If
            returnString = String.Empty
            For j As Integer = 0 To TotalParagraphCount - 1
                returnString += AllParagraph(j) + ControlChars.Cr
            Next

        Catch Exception As Exception
            Log.WriteMessage(" Common Functions.GetAnswerOptionsStringFromShape - Exception: " + Exception.Message + "    Details: " + Exception.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            Log.WriteMessage(" Common Functions.GetAnswerOptionsStringFromShape - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Return returnString.Trim()
    End Function

    ''' <summary>
    ''' DeleteBlankAnswerOptions
    ''' </summary>
    ''' <param name="AnswerTextShape"></param>
    ''' <remarks></remarks>
    Public Sub DeleteBlankAnswerOptions(ByVal AnswerTextShape As PowerPoint.Shape)
        ' Deletes each paragraph of the shape whose text is only a CrLf or Cr break, then drops
        ' one trailing Cr from the whole text, so the slide itself is changed.
        Try
            Log.DoLogging(" Common Functions.DeleteBlankAnswerOptions - Start: ")
            Dim lclPPParagraphCount As Integer = AnswerTextShape.TextFrame.TextRange.Paragraphs(-1, -1).Count

            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()

            ' Counts down from the last paragraph so that a deletion only renumbers paragraphs
            ' already checked.
            While lclPPParagraphCount >= 1
                ' CrLf is tested before Cr because a CrLf paragraph also contains Cr; the Replace
                ' in each branch removes only the break type that branch found.
                If AnswerTextShape.TextFrame.TextRange.Paragraphs(lclPPParagraphCount, -1).Text.Contains(vbCrLf) Then
                    If AnswerTextShape.TextFrame.TextRange.Paragraphs(lclPPParagraphCount, -1).Text.Replace(vbCrLf, "") = "" Then
                        AnswerTextShape.TextFrame.TextRange.Paragraphs(lclPPParagraphCount, -1).Delete()
                    End If
                ElseIf AnswerTextShape.TextFrame.TextRange.Paragraphs(lclPPParagraphCount, -1).Text.Contains(vbCr) Then
                    If AnswerTextShape.TextFrame.TextRange.Paragraphs(lclPPParagraphCount, -1).Text.Replace(vbCr, "") = "" Then
                        AnswerTextShape.TextFrame.TextRange.Paragraphs(lclPPParagraphCount, -1).Delete()
                    End If
                End If
                lclPPParagraphCount -= 1
            End While
            ' When the remaining text is empty, Length - 1 is -1 and the index throws, which the
            ' catch logs.
            If AnswerTextShape.TextFrame.TextRange.Text(AnswerTextShape.TextFrame.TextRange.Text.Length - 1).Equals(ControlChars.Cr) Then
                AnswerTextShape.TextFrame.TextRange.Text = AnswerTextShape.TextFrame.TextRange.Text.Remove(AnswerTextShape.TextFrame.TextRange.Text.Length - 1, 1)
            End If
        Catch Exception As Exception
            Log.WriteMessage(" Common Functions.DeleteBlankAnswerOptions - Exception: " + Exception.Message + "    Details: " + Exception.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            Log.DoLogging(" Common Functions.DeleteBlankAnswerOptions - End: ")
        End Try
    End Sub

    ''' <summary>
    ''' FetchDataTableFromGlobalDataSet
    ''' </summary>
    ''' <param name="LCL_DataTable"></param>
    ''' <param name="GDS_Table"></param>
    ''' <remarks></remarks>
    Public Sub FetchDataTableFromGlobalDataSet(ByRef LCL_DataTable As System.Data.DataTable, ByRef GDS_Table As System.Data.DataTable)
        Try
            Log.DoLogging(" Common Functions.FetchDataTableFromGlobalDataSet - Start: ")
            ' LCL_DataTable is ByRef and DataTable is a reference type, so the caller's variable
            ' ends up pointing at the same table object as GDS_Table, and edits through either one
            ' affect both.
            LCL_DataTable = GDS_Table
        Catch Exception As Exception
            Log.WriteMessage(" Common Functions.DeleteBlankAnswerOptions - Exception: " + Exception.Message + "    Details: " + Exception.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            Log.DoLogging(" Common Functions.FetchDataTableFromGlobalDataSet - End: ")
        End Try
    End Sub

    ''' <summary>
    ''' GetFormattedAnswerTextString
    ''' </summary>
    ''' <param name="strAnswerText"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetFormattedAnswerTextString(strAnswerText As String) As String
        ' Text equal to "True" or "False" in any letter case gets a leading apostrophe, and other
        ' text comes back unchanged. Nothing or an exception gives String.Empty. Example: "false"
        ' becomes "'false", and "Yes" stays "Yes".
        Try
            Log.WriteMessage(" Common Functions.GetFormattedAnswerTextString - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            If Not strAnswerText Is Nothing Then
                If strAnswerText.Equals(True.ToString, StringComparison.CurrentCultureIgnoreCase) _
                    OrElse strAnswerText.Equals(False.ToString, StringComparison.CurrentCultureIgnoreCase) Then
                    Log.WriteMessage(" Common Functions.GetFormattedAnswerTextString - Return 1: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

                    Return "'" & strAnswerText
                Else
                    Log.WriteMessage(" Common Functions.GetFormattedAnswerTextString - Return 2: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                    Return strAnswerText
                End If
            End If
        Catch Exception As Exception
            Log.WriteMessage(" Common Functions.GetFormattedAnswerTextString - Exception: " + Exception.Message + "    Details: " + Exception.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.GetFormattedAnswerTextString - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Return String.Empty
    End Function

    ''' <summary>
    ''' GetRed
    ''' </summary>
    ''' <param name="Argb"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetRed(Argb As String) As Integer
        Try
            Log.WriteMessage(" Common Functions.GetRed - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' Takes the first comma-separated field and converts it with CInt, so "255,128,0"
            ' gives 255. When the field is not numeric, the exception is caught and the function
            ' returns 0, the default of its implicit return variable.
            GetRed = CInt((Argb.Split(","c))(0))
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.GetRed - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.GetRed - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Function

    ''' <summary>
    ''' GetGreen
    ''' </summary>
    ''' <param name="Argb"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetGreen(Argb As String) As Integer
        Try
            Log.WriteMessage(" Common Functions.GetGreen - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' Same parsing as GetRed using the second field: "255,128,0" gives 128, and input with
            ' fewer than two fields returns 0.
            GetGreen = CInt((Argb.Split(","c))(1))
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.GetGreen - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.GetGreen - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Function

    ''' <summary>
    ''' GetBlue
    ''' </summary>
    ''' <param name="Argb"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetBlue(Argb As String) As Integer
        Try
            Log.WriteMessage(" Common Functions.GetBlue - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' Uses the third field: "255,128,0" gives 0, the same value that a failed parse
            ' returns.
            GetBlue = CInt((Argb.Split(","c))(2))
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.GetBlue - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.GetBlue - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Function

    ''' <summary>
    ''' GetOptionCountInteger
    ''' </summary>
    ''' <param name="slideObject"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetOptionCountInteger(ByRef slideObject As PowerPoint.Slide) As Integer
        ' Counts the paragraphs of the answer shape named by ChartHelper.GetAnswerTextShapeName,
        ' then adjusts the count by slide kind. Rating slides cap at 20. Slides with a
        ' "Q&A_Charts_New" shape add the paragraph count of "Q&A_answers_New". All other slides
        ' except MultiVoteSlide cap at Constants.MAX_OPTION_COUNT. If an exception occurs, the
        ' count read so far is returned.
        Dim returnOptionCount As Integer = 0
        Dim answerShapeName As String = String.Empty
        Dim slideName As String = String.Empty
        Dim count As Integer
        Try
            Log.WriteMessage(" Common Functions.GetOptionCountInteger - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            slideName = slideObject.Tags.Item("SlideName")
            answerShapeName = ChartHelper.GetAnswerTextShapeName(slideObject)
            returnOptionCount = slideObject.Shapes(answerShapeName).TextFrame.TextRange.Paragraphs(-1, -1).Count
            If slideName.Equals("RatingSlide") Then
                If returnOptionCount > 20 Then
                    returnOptionCount = 20
                End If
            ElseIf ChartHelper.HasShape(slideObject, "Q&A_Charts_New") AndAlso slideObject.Shapes("Q&A_answers_New") IsNot Nothing Then
                count = slideObject.Shapes("Q&A_answers_New").TextFrame.TextRange.Paragraphs(-1, -1).Count
                returnOptionCount += count
            Else
                If Not (slideName.Equals("MultiVoteSlide")) Then
                    If returnOptionCount > Constants.MAX_OPTION_COUNT Then
                        returnOptionCount = Constants.MAX_OPTION_COUNT
                        ' Besides capping the returned count, this blanks the text of the
                        ' paragraphs starting at paragraph 11, over a length of the capped count
                        ' minus ten, so this function can change the slide.
                        slideObject.Shapes(answerShapeName).TextFrame.TextRange.Paragraphs(11, returnOptionCount - 10).Text = ""
                    End If
                End If
            End If
        Catch Exception As Exception
            Log.WriteMessage(" Common functions.GetOptionCountInteger - Exception1: " + Exception.Message + "         Details: " + Exception.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try

        Log.WriteMessage(" Common Functions.GetOptionCountInteger - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

        Return returnOptionCount

    End Function

    ''' <summary>
    ''' Retrieves rating scale from rating slide. Default value is 10. Slide number should be passed as input argument.
    ''' </summary>
    ''' <returns>Rating Scale as integer</returns>
    ''' <param name="slideObject">Slide object</param>
    ''' <remarks></remarks>
    Public Function GetRatingScale(ByRef slideObject As PowerPoint.Slide) As Integer
        Dim ratingscale As Integer = 10 'default rating scale
        Try
            Log.WriteMessage(" Common Functions.GetRatingScale - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' The default 10 stays as the result when reading or converting the "RatingScale" tag
            ' throws, for example when the tag text is not an integer.
            ratingscale = Convert.ToInt32(slideObject.Tags.Item("RatingScale"))
        Catch Exception As Exception
            Log.WriteMessage(" Common Functions.GetRatingScale - Exception: " + Exception.Message + "    Details: " + Exception.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.GetRatingScale - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Return ratingscale
    End Function

    ''' <summary>
    ''' GetSlideName
    ''' </summary>
    ''' <param name="ppSlideObj"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <HandleProcessCorruptedStateExceptions()>
    Function GetSlideName(ByRef ppSlideObj As PowerPoint.Slide) As String
        Dim slideName As String = String.Empty
        Try
            Log.WriteMessage(" Common Functions.GetSlideName - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' HandleProcessCorruptedStateExceptions lets the catch below also receive
            ' corrupted-state exceptions, such as access violations from the COM call, which the
            ' runtime would otherwise not deliver to managed catch blocks. On any failure the
            ' result stays String.Empty.
            slideName = ppSlideObj.Tags.Item("SlideName").ToString()
        Catch Exception As Exception
            Log.WriteMessage(" Common Functions.GetSlideName - Exception: " + Exception.Message + "         Details: " + Exception.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.GetSlideName - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Return slideName
    End Function

    ''' <summary>
    ''' IsSlidePolled
    ''' </summary>
    ''' <param name="ppSlideObject"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function IsSlidePolled(ByRef ppSlideObject As PowerPoint.Slide) As Boolean
        Dim result As Boolean = False
        Try
            Log.WriteMessage(" Common Functions.IsSlidePolled - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' The result is True only when the "IsPolled" tag equals "yes" in any letter case. Any
            ' other value, or an exception while reading the tag, gives False.
            If ppSlideObject.Tags.Item("IsPolled").Equals("yes", StringComparison.InvariantCultureIgnoreCase) Then
                result = True
            End If
        Catch ex As Exception
            Log.WriteMessage("Common Functions.IsSlidePolled - Exception: " + ex.Message + "       Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.IsSlidePolled - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Return result
    End Function

#End Region

End Module
