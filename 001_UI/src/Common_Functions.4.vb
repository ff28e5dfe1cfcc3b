' Shared helper routines: looking up stored answers and reading answer text from slide shapes,
' checking dotted IPv4 strings, turning color strings into RGB, reading base serial numbers from
' BaseControllerObject, parsing month/day/year dates, hashing files with SHA-256 and preparing a
' ribbon group. Every routine writes start and end entries through Log.WriteMessage and logs
' exceptions the same way. Most routines catch their own errors and return a fallback such as
' Nothing, False, black or 1 January 2001, while GetValidBaseSerialList and GetChecksum rethrow.
' Option Compare Text makes the VB string comparisons here, such as the equality tests in
' GetAnswer's query, case-insensitive.
Option Compare Text

Imports System.Drawing
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.PowerPoint
Imports Microsoft.Office.Tools.Ribbon
Imports System.Drawing.Imaging
Imports System.Collections.Generic
Imports System.Security.Cryptography
Imports DraneTo

Partial Module Common_Functions

#Region "Answers"
    ''' <summary>
    ''' Finds the stored answer for a slide and answer id by scanning the module-level lstAnswers
    ''' list.
    ''' </summary>
    Public Function GetAnswer(ByVal slideId As String, ByVal answerId As String, ByVal presentationID As String) As Answer
        Dim Answer As Answer = Nothing
        Try
            Log.WriteMessage(" Common Functions.GetAnswer - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' FirstOrDefault yields Nothing when no entry matches, so callers must check the
            ' result for Nothing. Under Option Compare Text, the ids "a1" and "A1" count as equal.
            Answer = (From sld As Answer In lstAnswers Where sld.slideID = slideId And sld.answerID = answerId Select sld).FirstOrDefault
        Catch ex As Exception
            ' If the query itself fails, for example because lstAnswers has not been filled, the
            ' error is only logged and Nothing is returned, just as for a miss.
            Log.WriteMessage(" Common Functions.GetAnswer - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.GetAnswer - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        Return Answer
    End Function
#End Region

#Region "Answers"
    ''' <summary>
    ''' Builds one trimmed string per paragraph of the slide's answer box, plus the paragraphs of
    ''' the right-hand answer shape when the slide has one.
    ''' </summary>
    Public Function GetAnswersTextArray(ByRef slideObject As PowerPoint.Slide) As String()
        Dim answerBoxShapeName As String = Nothing
        Dim strAnswers As String()
        Dim questionCount As Integer
        Dim rightSideAnswer As Boolean = False
        Dim objSlideManager As New ElectionSlideManager
        Try
            Log.WriteMessage(" Common Functions.GetAnswersTextArray - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            'get slide shape name which contains answers
            answerBoxShapeName = ChartHelper.GetAnswerTextShapeName(slideObject)
            rightSideAnswer = objSlideManager.HasRightSideShapeObj(slideObject)
            ' Paragraphs(-1) covers the whole text range, so Count is the number of paragraphs,
            ' which is one per answer line.
            questionCount = slideObject.Shapes(answerBoxShapeName).TextFrame.TextRange.Paragraphs(-1).Count

            If rightSideAnswer Then
                ' The right-hand shape's paragraphs are added to the total, so with 15 on the left
                ' and 3 on the right the array gets 18 slots.
                Dim questionCountRightside As Integer = slideObject.Shapes("Q&A_answers_New").TextFrame.TextRange.Paragraphs(-1).Count
                questionCount = questionCount + questionCountRightside
            End If

            ' The array is sized to the total count. A count of zero gives an empty array and the
            ' loop below does not run.
            ReDim strAnswers(questionCount - 1)
            For index As Integer = 0 To questionCount - 1
                ' Answers 0 to 14 come from the main answer box, so this mapping expects the left
                ' box to hold the first 15 answers whenever a right-hand shape exists.
                If index < 15 Then
                    strAnswers(index) = TrimText(slideObject.Shapes(answerBoxShapeName).TextFrame.TextRange.Paragraphs(index + 1).Text)
                ElseIf rightSideAnswer Then
                    ' Index 15 and above is shifted back by 15, so index 16 reads paragraph 2 of
                    ' the right-hand shape.
                    strAnswers(index) = TrimText(slideObject.Shapes("Q&A_answers_New").TextFrame.TextRange.Paragraphs(index + 1 - 15).Text)
                Else
                    strAnswers(index) = TrimText(slideObject.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(index + 1).Text)
                End If

            Next
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.GetAnswersTextArray - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            ' Any failure returns Nothing rather than a partly filled array, so callers must
            ' handle Nothing.
            strAnswers = Nothing
        End Try
        Log.WriteMessage(" Common Functions.GetAnswersTextArray - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        Return strAnswers
    End Function
#End Region

#Region "IP Address"


    ''' <summary>
    ''' Accepts a string only when it splits on dots into exactly four parts that each convert to a
    ''' Byte.
    ''' </summary>
    Public Function IsValidIPAddress(ByVal strIPAddress As String) As Boolean
        Dim Result As Boolean
        Dim arrParts As Object
        Dim ctr As Long
        Dim Ctr2 As Long

        Try
            Log.WriteMessage(" Common Functions.IsValidIPAddress - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            arrParts = Split(strIPAddress, ".")
            If IsArray(arrParts) Then
                For ctr = LBound(arrParts) To UBound(arrParts)
                    Ctr2 = Ctr2 + 1
                    ' CByte throws for a non-numeric part or one outside 0 to 255, such as "300".
                    ' The Catch below then leaves Result at its default of False.
                    arrParts(ctr) = CByte(arrParts(ctr))
                Next
                ' Ctr2 counts the parts, so "10.0.0" gives 3 and "1.2.3.4.5" gives 5, and both
                ' return False.
                Result = (Ctr2 = 4)
            End If
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.IsValidIPAddress - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.IsValidIPAddress - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        Return Result
    End Function

#End Region

#Region "Color"
    ''' <summary>
    ''' Normalises either an "R,G,B" triple or a known color name to an "R,G,B" string.
    ''' </summary>
    Public Function GetColorRGBString(ByVal colorStr As String) As String
        Dim rgbColor As Color
        Dim colorString As String = String.Empty
        Try
            Log.WriteMessage(" Common Functions.GetColorRGBString - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            Dim colorArray = colorStr.Split(",")
            ' Only the first part is tested. A string such as "10,20" then fails on the missing
            ' third part and falls to the Catch.
            If (IsNumeric(colorArray(0))) Then
                ' Values above 255 make FromArgb throw, so "300,0,0" also ends in the fallback.
                rgbColor = System.Drawing.Color.FromArgb(Convert.ToInt32(colorArray(0)), Convert.ToInt32(colorArray(1)), Convert.ToInt32(colorArray(2)))

            Else
                ' A name such as "Red" gives "255,0,0". An unknown name gives a color whose
                ' components are all zero.
                rgbColor = System.Drawing.Color.FromName(colorStr)
            End If

            colorString = rgbColor.R & "," & rgbColor.G & "," & rgbColor.B
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.GetColorRGBString - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            ' Every failure yields black as a string, so callers always receive three
            ' comma-separated numbers.
            colorString = "0,0,0"
        Finally
            Log.WriteMessage(" Common Functions.GetColorRGBString - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        End Try
        Return colorString

    End Function

    ''' <summary>
    ''' Works like GetColorRGBString but returns the Color itself, and falls back to Color.Black on
    ''' any error.
    ''' </summary>
    Public Function GetColorFromString(ByVal colorStr As String) As Color
        Dim rgbColor As Color
        Try
            Log.WriteMessage(" Common Functions.GetColorFromString - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            Dim colorArray = colorStr.Split(",")
            If (IsNumeric(colorArray(0))) Then
                rgbColor = System.Drawing.Color.FromArgb(Convert.ToInt32(colorArray(0)), Convert.ToInt32(colorArray(1)), Convert.ToInt32(colorArray(2)))

            Else
                rgbColor = System.Drawing.Color.FromName(colorStr)
            End If

        Catch ex As Exception
            Log.WriteMessage(" Common Functions.GetColorFromString - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            rgbColor = System.Drawing.Color.Black
        Finally
            Log.WriteMessage(" Common Functions.GetColorFromString - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        End Try
        Return rgbColor

    End Function
#End Region

#Region "Bases"

    ''' <summary>
    ''' Asks the base controller for information on all bases. Any error is only logged, so callers
    ''' get no failure signal.
    ''' </summary>
    Public Sub ValidateBasesWithSerial()
        Try
            Log.WriteMessage(" Common Functions.ValidateBasesWithSerial - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            BaseControllerObject.RequestAllBasesInformation()

        Catch ex As Exception
            Log.WriteMessage("Common Functions.ValidateBaseWithSerial - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.ValidateBasesWithSerial - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Collects the SerialNumber of each base returned by BaseControllerObject.GetBases(False) into
    ''' an untyped ArrayList.
    ''' </summary>
    Public Function GetValidBaseSerialList() As ArrayList
        Dim targetBases As New List(Of DraneTo.BaseSimple)
        Dim strValidBases As New ArrayList
        Try
            Log.WriteMessage(" Common Functions.GetValidBaseSerialList - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            targetBases = BaseControllerObject.GetBases(False)
            For Each b As DraneTo.BaseSimple In targetBases

                strValidBases.Add(b.SerialNumber)
            Next
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.GetValidBaseSerialList - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            ' Unlike most helpers here, failures reach the caller after logging, so callers must
            ' handle the exception.
            Throw ex
        End Try
        Log.WriteMessage(" Common Functions.GetValidBaseSerialList - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        Return strValidBases
    End Function


#End Region

#Region "Convert Date"
    ''' <summary>
    ''' Parses a "month/day/year" string. "12/25/2020" gives 25 December 2020.
    ''' </summary>
    Public Function ConvertToDate(ByVal dateString As String) As DateTime
        Dim myDateTime As DateTime
        Log.WriteMessage(" Common Functions.ConvertToDate - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        Try
            Dim stringArray As String() = dateString.Split("/")

            ' A part that is not numeric keeps its default, so "xx/15/2020" becomes 15 January
            ' 2020.
            Dim stringDay As Integer = 1
            Dim stringMM As Integer = 1
            Dim stringYY As Integer = 2001
            If IsNumeric(stringArray(0)) Then
                stringMM = Convert.ToInt32(stringArray(0))
            End If
            If IsNumeric(stringArray(1)) Then
                stringDay = Convert.ToInt32(stringArray(1))
            End If
            If IsNumeric(stringArray(2)) Then
                stringYY = Convert.ToInt32(stringArray(2))
            End If
            ' Fewer than three parts, or an impossible date such as "2/30/2020", makes this step
            ' or the indexing throw, and the Catch returns 1 January 2001.
            myDateTime = New DateTime(stringYY, stringMM, stringDay)
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.ConvertToDate - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            myDateTime = New DateTime(2001, 1, 1)
        End Try
        Log.WriteMessage(" Common Functions.ConvertToDate - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        Return myDateTime
    End Function
#End Region

    ''' <summary>
    ''' Returns the file's SHA-256 hash as 64 uppercase hex characters. BitConverter gives
    ''' "AB-CD-..." and the dashes are removed.
    ''' </summary>
    Public Function GetChecksum(ByVal TargetFileFullPathName As String) As String
        Dim hash As String = String.Empty
        Try
            Log.WriteMessage(" Common Functions.GetChecksum - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' The Using block closes the file even when hashing fails.
            Using stream As IO.FileStream = IO.File.OpenRead(TargetFileFullPathName)
                Dim sha As New SHA256Managed()
                hash = BitConverter.ToString(sha.ComputeHash(stream)).Replace("-", String.Empty)
            End Using
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.GetChecksum - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            ' Errors are wrapped and rethrown, so a missing or locked file reaches the caller
            ' rather than producing an empty hash.
            Throw New System.Exception("GetChecksum() ", ex)
        End Try
        Log.WriteMessage(" Common Functions.GetChecksum - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        Return hash
    End Function

#Region "Lite"
    ''' <summary>
    ''' Appends a fixed set of ribbon button names to the caller's list. It does not clear the list
    ''' first, so calling it twice adds duplicates.
    ''' </summary>
    Private Sub LoadLiteVersionList(ByRef btnList As ArrayList)
        Try
            Log.WriteMessage(" Common Functions.LoadLiteVersionList - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            btnList.Add("btnNewSlide")
            btnList.Add("btnConvertGFSlide")
            btnList.Add("btnCountDownClock")
            btnList.Add("btnResponceCount")
            btnList.Add("btnCorrectAnswerInd")
            btnList.Add("btnAssignCorrctPoints")
            btnList.Add("btnHorizantalGType")
            btnList.Add("btnVerticalGType")
            btnList.Add("btnPieGtype")
            btnList.Add("btnDoughnutGType")
            btnList.Add("btnHBarGtype")
            btnList.Add("btnVBarGtype")
            btnList.Add("btnHorizontalStack")
            btnList.Add("btnVerticalStack")
            btnList.Add("btnSearchUserGuide")
            btnList.Add("btnAboutGF")
            btnList.Add("btnGFOnline")
            btnList.Add("btnCheckUpdate")
            btnList.Add("btnResultByQues")
            btnList.Add("btnAllDataResults")
            btnList.Add("btnQuestionList")
            btnList.Add("btnNewSettings")
            btnList.Add("btnBaseStatus")
            btnList.Add("btnClearResponce")
            btnList.Add("btnBaseSettings")
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.LoadLiteVersionList - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.LoadLiteVersionList - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Hides the group, sets its label to APPLICATION_NAME, and gives the "btnGFLoad" button its
    ''' image and screen tip.
    ''' </summary>
    Public Sub SetGRPLoadVersionLabel(ByRef grp As RibbonGroup)
        Try
            Log.WriteMessage(" Common Functions.SetGRPLoadVersionLabel - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            grp.Visible = False
            grp.Label = APPLICATION_NAME
            Dim imgObj As Image
            For Each btn As RibbonControl In grp.Items
                ' String.Equals is an ordinal, case-sensitive comparison, so Option Compare Text
                ' does not apply to this test.
                If btn.Name.Equals("btnGFLoad") Then
                    imgObj = GetResourceObject("Meridia")
                    ' The cast throws if the matching control is not a RibbonButton. The error is
                    ' then logged and the remaining steps are skipped.
                    CType(btn, Microsoft.Office.Tools.Ribbon.RibbonButton).Image = imgObj
                    SetRibbonButtonScreenTip(btn)
                End If
            Next

        Catch ex As Exception
            Log.WriteMessage(" Common Functions.SetGRPLoadVersionLabel - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.SetGRPLoadVersionLabel - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub
#End Region

End Module
