' Lays out the answer-list text boxes and vote charts on a PowerPoint election slide, and reads
' per-slide data such as the answer texts and the maximum number of choices. A slide shows up to
' 15 answers in "Q&A_answers" and "Q&A_Charts". Answers past 15 go into a right-hand column,
' "Q&A_answers_New" and "Q&A_Charts_New", which is placed from the left one. Positions depend on
' the class-level officeVersion string: "15.0" and "16.0" use one set of offsets, and other
' versions use another. The answer count sets the font size, and the font size sets the vertical
' offset. Most methods log start and end, log and swallow exceptions, and return a default instead
' of throwing.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint

Partial Public Class ElectionSlideManager

    ''' <summary>
    ''' Returns the named shape, or Nothing when the slide has no shape of that name, so callers can
    ''' test for Nothing instead of catching.
    ''' </summary>
    Public Function ReturnShapeIfExist(ByRef ppSlideObj As PowerPoint.Slide, ByVal shapeName As String) As PowerPoint.Shape
        Dim shapeObj As PowerPoint.Shape = Nothing

        Try
            Log.WriteMessage(" ElectionSlideManager.ReturnShapeIfExist -  Start " _
                    , TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ' Shapes.Item throws for an unknown name; the empty Catch turns that into the Nothing
            ' result.
            shapeObj = ppSlideObj.Shapes.Item(shapeName)

        Catch ex As Exception

        End Try

        Log.WriteMessage(" ElectionSlideManager.ReturnShapeIfExist -  End " _
                , TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

        Return shapeObj
    End Function


    ''' <summary>
    ''' Shared, so it touches only the slide passed in and shared class state. It moves the left
    ''' answer box, then places the optional right box relative to it. The left box must be
    ''' positioned first because the right box copies its final Top, Left and Height.
    ''' </summary>
    Public Shared Sub AlignAnswerTextShapeObject(ByRef ppSlideObj As PowerPoint.Slide)

        Dim pptShapeAnsObj As PowerPoint.Shape = Nothing
        Dim pptShapeAnsObjNew As PowerPoint.Shape = Nothing
        Dim bC0 As Boolean = True
        Dim optionsFontSize As Integer = 32

        Try

            Log.WriteMessage(" ElectionSlideManager.AlignAnswerTextShapeObject -  Start " _
                        , TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ' A slide without "Q&A_answers" throws here, so the failure is logged and neither box
            ' is moved.
            pptShapeAnsObj = ppSlideObj.Shapes("Q&A_answers")

            ' bC0 only records whether the right column exists. A missing right shape is expected,
            ' so it must not abort the layout.
            Try
                pptShapeAnsObjNew = ppSlideObj.Shapes("Q&A_answers_New")
            Catch
                bC0 = False
            End Try

            ' Takes the font size from the total answer count. Only the size's relation to 28 is
            ' used below, to pick a higher Top for small fonts.
            optionsFontSize = GetAppropriateFontSize(ppSlideObj)

            ' Example: Office "16.0" with 12 answers and a right column gives font 24, which is
            ' below 28, so Top is 115 and Left is 90. With 5 answers and no right column, font 32
            ' gives Top 140 and Left 100.
            If officeVersion.Equals("15.0") OrElse officeVersion.Equals("16.0") Then
                pptShapeAnsObj.Top = If(optionsFontSize < 28, 115, 140)
                pptShapeAnsObj.Left = If(bC0, 90, 100)
            Else
                pptShapeAnsObj.Top = If(optionsFontSize < 28, 120, 140)
                pptShapeAnsObj.Left = If(bC0, 45, 85)
            End If

            ' The right column sits 350 points to the right of the left box's final Left, at the
            ' same Top and Height, so the two columns line up.
            If pptShapeAnsObjNew IsNot Nothing Then
                pptShapeAnsObjNew.Top = pptShapeAnsObj.Top
                pptShapeAnsObjNew.Left = pptShapeAnsObj.Left + 350.0
                pptShapeAnsObjNew.Height = pptShapeAnsObj.Height
                If officeVersion.Equals("15.0") OrElse officeVersion.Equals("16.0") Then
                    ' The paragraph spacing also varies by Office version so the right column's
                    ' rows stay level with the left column's rows.
                    pptShapeAnsObjNew.TextFrame.TextRange.ParagraphFormat.SpaceBefore = 0.2
                Else
                    pptShapeAnsObjNew.TextFrame.TextRange.ParagraphFormat.SpaceBefore = 4.8
                End If

                pptShapeAnsObjNew.TextFrame.WordWrap = MsoTriState.msoTrue
                ' Turns the words "Numeric" or "Alpha" into a PowerPoint numbered-bullet style and
                ' writes it back into the shared field. Once overwritten, later calls no longer
                ' match either word and use the stored value directly.
                If DefaultAnswerBulletFormat = "Numeric" Then
                    DefaultAnswerBulletFormat = Microsoft.Office.Interop.PowerPoint.PpNumberedBulletStyle.ppBulletArabicPeriod
                ElseIf DefaultAnswerBulletFormat = "Alpha" Then
                    DefaultAnswerBulletFormat = PowerPoint.PpNumberedBulletStyle.ppBulletAlphaUCPeriod
                End If
                pptShapeAnsObjNew.TextFrame.TextRange.ParagraphFormat.Bullet.Style = DefaultAnswerBulletFormat
                ' Numbering starts at 16 so the right column continues after the left column's 15
                ' items.
                pptShapeAnsObjNew.TextFrame.TextRange.ParagraphFormat.Bullet.StartValue = 16
            End If
        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.AlignAnswerShapeObject - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString() _
                    , TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ' Both shapes are released in Finally whether or not layout succeeded;
            ' pptShapeAnsObjNew may still be Nothing here.
            ReleaseObject(pptShapeAnsObj)
            ReleaseObject(pptShapeAnsObjNew)
            Log.WriteMessage(" ElectionSlideManager.AlignAnswerTextShapeObject -  End " _
                    , TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Maps the answer count to a font size in points, so more answers use smaller text. Examples:
    ''' 7 gives 30, 10 gives 26, and 20 gives 20. A count of 0 or less falls to Case Else and gives
    ''' 32, as does any exception from counting.
    ''' </summary>
    Public Shared Function GetAppropriateFontSize(ByRef ppSlideObj As PowerPoint.Slide) As Integer

        Dim finalFontSize As Integer = 32

        Try
            Log.WriteMessage(" ElectionSlideManager.GetAppropriateFontSize -  Start " _
                        , TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            Dim totalAnsChoices As Integer = GetTotalChoicesCount(ppSlideObj)

            Select Case totalAnsChoices

                Case 1, 2, 3, 4, 5
                    finalFontSize = 32
                Case 6, 7, 8
                    finalFontSize = 30
                Case 9
                    finalFontSize = 28
                Case 10, 11
                    finalFontSize = 26
                Case 12
                    finalFontSize = 24
                Case 13
                    finalFontSize = 22
                Case 14
                    finalFontSize = 20
                Case 15
                    finalFontSize = 20
                Case Else
                    ' Counts from 14 upward all share the floor of 20; only counts below 1 reach
                    ' the 32 branch.
                    If totalAnsChoices > 15 Then
                        finalFontSize = 20
                    Else
                        finalFontSize = 32
                    End If
            End Select

        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.GetAppropriateFontSize - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString() _
                    , TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ElectionSlideManager.GetAppropriateFontSize -  End " _
                    , TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Return finalFontSize
    End Function



    ''' <summary>
    ''' Reads the slide's "MaxAnswerOptions" tag as a number and returns 10 when the read fails.
    ''' </summary>
    Public Function GetMaxChoicesCount(ByRef ppSlideObj As PowerPoint.Slide) As Integer
        Dim maxChoicesCount As Integer = 10
        Try
            Log.DoLogging(" ElectionSlideManager.GetMaxChoicesCount -  Start ")
            ' Convert.ToInt16 throws on a non-numeric tag or one outside the Int16 range; the
            ' catch then leaves the default of 10.
            maxChoicesCount = Convert.ToInt16(ppSlideObj.Tags("MaxAnswerOptions"))

        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.GetMaxChoicesCount - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString() _
                    , TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            Log.DoLogging(" ElectionSlideManager.GetMaxChoicesCount -  End ")
        End Try

        Return maxChoicesCount
    End Function


    ''' <summary>
    ''' This function will set answer options text to answerOptionsText array
    ''' </summary>

    Public Sub SetAnswerOptionsTextArray(ByVal totalAnswerChoices As Integer, ByRef ppSlideObj As PowerPoint.Slide)

        ' Copies each answer's paragraph text into the shared answerOptionsText array, using the
        ' same 15-per-column split as the layout code.
        Dim hasRightSideShape As Boolean = False

        Try
            Log.DoLogging(" ElectionSlideManager.SetAnswerOptionsTextArray -  Start ")

            ' Checked once before the loop, so the shape lookup isn't repeated for every answer.
            hasRightSideShape = HasRightSideShapeObj(ppSlideObj)
            ' answerOptionsText must have at least totalAnswerChoices slots. An out-of-range index
            ' or a missing paragraph throws, which ends the loop, and the entries filled so far
            ' are kept.
            For i As Integer = 0 To totalAnswerChoices - 1
                ' Indexes 0 to 14 map to paragraphs 1 to 15 of the left box, because PowerPoint
                ' paragraph numbering is 1-based.
                If i < 15 Then
                    answerOptionsText(i) = ppSlideObj.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(i + 1).Text
                Else
                    If hasRightSideShape Then
                        ' Right-column paragraphs restart at 1. For example, i = 16 reads
                        ' paragraph (17 - 15) = 2 of "Q&A_answers_New".
                        answerOptionsText(i) = ppSlideObj.Shapes("Q&A_answers_New").TextFrame.TextRange.Paragraphs((i + 1) - 15).Text
                    Else
                        ' With no right box, overflow answers are read from the left box's later
                        ' paragraphs.
                        answerOptionsText(i) = ppSlideObj.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(i + 1).Text
                    End If
                End If
            Next

        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.SetAnswerOptionsTextArray - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString() _
                    , TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            Log.DoLogging(" ElectionSlideManager.SetAnswerOptionsTextArray -  End ")
        End Try

    End Sub


    ''' <summary>
    ''' Creates an election slide and returns its id. The id is an Integer converted implicitly to
    ''' the String result, so the result is "0" when there is no open presentation or creation
    ''' fails.
    ''' </summary>
    Public Function AddSlide(ByVal chartType As String, ByVal maxChoicesCount As Integer, ByVal voteMoreThanOnce As Boolean _
                            , ByVal firstVoteCount As Boolean, Optional ByVal blockVote As Boolean = False _
                            , Optional ByVal includeNonVoters As Boolean = False, Optional ByVal votingType As String = "" _
                            , Optional ByVal capRule As Boolean = False, Optional ByVal capRuleValue As String = "" _
                            , Optional ByVal mustVoteRule As Boolean = False, Optional ByVal mustVoteRuleValue As String = "1") As String
        Dim slideIndex As Integer = 0

        Try
            Log.WriteMessage(" ElectionSlideManager.AddSlide -  Start " _
                        , TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ' Resets the shared edit-tracking flags so a new slide starts with no answer text
            ' marked as changed.
            TimerRequiredBoolean = True
            isAnswerOptionTextChanged = String.Empty
            isRightSideAnswerOptionTextChanged = String.Empty

            If PowerPointWrapper.IsPresentationExist() Then
                ' The factory returns a general slide object that is cast to ElectionsSlide.
                ' CreateSlide takes capRule and capRuleValue before votingType, an order that
                ' differs from this method's own parameter list.
                Dim electionSlideHelperObj As ElectionsSlide = CType(SlideFactory.GetSlideObject("ElectionsSlide"), ElectionsSlide)
                electionSlideHelperObj.CreateSlide(chartType, maxChoicesCount, voteMoreThanOnce, firstVoteCount, blockVote, includeNonVoters, capRule, capRuleValue, votingType, mustVoteRule, mustVoteRuleValue)
                ' _slideID is read only after CreateSlide has run on this helper object.
                slideIndex = electionSlideHelperObj._slideID

            End If

        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.AddSlide - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString() _
                    , TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            Log.WriteMessage(" ElectionSlideManager.AddSlide -  End " _
                        , TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Return slideIndex
    End Function


    ''' <summary>
    ''' Reports whether the right answer column exists; returns False if the check throws.
    ''' </summary>
    Public Function HasRightSideShapeObj(ByRef ppSlideObj As PowerPoint.Slide) As Boolean
        Dim isRightSideShapeExist As Boolean = False
        Try
            Log.WriteMessage(" ElectionSlideManager.HasRightSideShapeObj -  Start " _
                      , TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            isRightSideShapeExist = ChartHelper.HasShape(ppSlideObj, "Q&A_answers_New")

        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.HasRightSideShapeObj - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString() _
                    , TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ElectionSlideManager.HasRightSideShapeObj -  End " _
                    , TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Return isRightSideShapeExist
    End Function


    ''' <summary>
    ''' Records the answer count, sends Escape keystrokes, then sizes the left chart and, past 15
    ''' answers, the right chart. The caller keeps ownership of graphChartObject. This method
    ''' releases only the shapes it looks up and the right chart it opens.
    ''' </summary>
    Public Sub FormatCharts(ByRef ppSlideObj As PowerPoint.Slide, ByVal totalOptionsCount As Integer, ByVal graphChartObject As Microsoft.Office.Interop.Graph.Chart)

        Dim graphChartObjNew As Graph.Chart = Nothing
        Dim dLogo As DialogResult
        Dim bFL As Boolean = True
        Dim bFR As Boolean = True
        Dim pptChartsShapeObject As PowerPoint.Shape = Nothing
        Dim pptRightSideChartsShapeObject As PowerPoint.Shape = Nothing

        Try
            Log.WriteMessage(" ElectionSlideManager.FormatCharts -  Start " _
                    , TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ' Stores the count in shared state before any formatting, so it is set even when
            ' formatting fails later.
            AnswerOptionsCount = totalOptionsCount
            If dLogo = DialogResult.No Then
                bFR = True
                ' SendWait blocks until the keystrokes are processed. Only for Office "14.0"
                ' during a slide show is the non-blocking Send used, with its errors ignored.
                If officeVersion <> "14.0" OrElse Not _inSlideShow Then
                    SendKeys.SendWait("{Esc}")
                    SendKeys.SendWait("{Esc}")
                Else
                    Try
                        SendKeys.Send("{Esc}")
                        SendKeys.Send("{Esc}")
                    Catch ex As Exception
                    End Try
                End If
            Else
                If officeVersion <> "14.0" OrElse Not _inSlideShow Then
                    SendKeys.SendWait("{Esc}")
                Else
                    Try
                        SendKeys.Send("{Esc}")
                    Catch ex As Exception
                    End Try
                End If
                bFR = False
            End If

            ' bFL is initialised True and never changed, so this block runs on every call.
            If bFL OrElse bFR OrElse isChartRebuild Then
                Try
                    pptChartsShapeObject = ReturnShapeIfExist(ppSlideObj, "Q&A_Charts")
                    ' Past 15 answers the left chart is laid out for 15 rows and the right chart
                    ' for the rest. For example, 18 answers gives 15 on the left and 3 on the
                    ' right, and both receive the total of 18.
                    If totalOptionsCount > 15 Then

                        SetChartOrientation(graphChartObject, pptChartsShapeObject, 15, totalOptionsCount)
                        pptRightSideChartsShapeObject = ReturnShapeIfExist(ppSlideObj, "Q&A_Charts_New")

                        ' Opens the embedded Graph chart inside the right shape. A missing
                        ' "Q&A_Charts_New" throws here, and the inner catch logs it after the left
                        ' chart is already formatted.
                        graphChartObjNew = ppSlideObj.Shapes("Q&A_Charts_New").OLEFormat.Object

                        SetRightSideChartOrientation(graphChartObjNew, pptRightSideChartsShapeObject, totalOptionsCount - 15, totalOptionsCount)
                    Else
                        SetChartOrientation(graphChartObject, pptChartsShapeObject, totalOptionsCount, totalOptionsCount)
                    End If

                    ' The rebuild flag is cleared only after formatting succeeds. After a failure
                    ' it stays set for the next call.
                    If isChartRebuild Then
                        isChartRebuild = False
                    End If

                Catch ex As Exception
                    Log.WriteMessage(" ElectionSlideManager.FormatChart - Exception1: " & ex.Message & "         Details: " & ex.StackTrace _
                    , TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                End Try
            End If


        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.FormatChart - Exception2: " & ex.Message & "         Details: " & ex.StackTrace _
                        , TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally

            ' The Graph server behind the right chart is updated and closed before its references
            ' are released, so edits are pushed back to the slide.
            ReleaseObject(pptChartsShapeObject)

            Try
                If graphChartObjNew IsNot Nothing Then
                    graphChartObjNew.Application.Update()
                    graphChartObjNew.Application.Quit()
                End If
            Catch ex As Exception
                Log.WriteMessage(" ElectionSlideManager.FormatChart - Exception3: " & ex.Message & "         Details: " & ex.StackTrace _
                        , TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            End Try

            ReleaseObject(pptRightSideChartsShapeObject)
            ReleaseObject(graphChartObjNew)
            Log.WriteMessage(" ElectionSlideManager.FormatChart -  End " _
                    , TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub


    ''' <summary>
    ''' Sizes one chart shape and its plot area from the number of rows it shows (forOptionsCount),
    ''' and sets the shape's width from the total count. On Office "15.0" or "16.0" it hands off to
    ''' SetChartOrientationOffice2013 and returns early, so the End log line below is not written on
    ''' that path.
    ''' </summary>
    Private Sub SetChartOrientation(ByRef graphChartObject As Microsoft.Office.Interop.Graph.Chart, ByRef ppChartShapeObj As PowerPoint.Shape, ByVal forOptionsCount As Integer, ByVal totalOptionsCount As Integer)
        Try
            Log.WriteMessage(" ElectionSlideManager.SetChartOrientation -  Start " _
                       , TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            If officeVersion.Equals("15.0") OrElse officeVersion.Equals("16.0") Then
                SetChartOrientationOffice2013(graphChartObject, ppChartShapeObj, forOptionsCount, totalOptionsCount)
                Return
            End If

            ' With more than 15 answers, the two charts share the slide, so each is 350 wide
            ' instead of 550.
            If totalOptionsCount > 15 Then
                ppChartShapeObj.Width = 350
                ppChartShapeObj.Left = 15
            Else
                ppChartShapeObj.Width = 550
                ppChartShapeObj.Left = 20
            End If

            ' Default plot-area indent; only the single-answer case sets it back to 0.
            graphChartObject.PlotArea.Left = 90

            ' Chart and plot heights grow with the row count. From 10 rows up, the shape moves
            ' higher and the plot area narrows to 80, and 13 to 15 rows also set the shape height.
            ' A count outside 1 to 15 matches no case and keeps the values set above.
            Select Case forOptionsCount
                Case 1
                    ppChartShapeObj.Top = 115
                    graphChartObject.Height = 160
                    graphChartObject.PlotArea.Top = 40
                    graphChartObject.PlotArea.Width = 600
                    graphChartObject.PlotArea.Height = 77
                    graphChartObject.PlotArea.Left = 0
                Case 2
                    ppChartShapeObj.Top = 115
                    graphChartObject.Height = 200
                    graphChartObject.PlotArea.Top = 40
                    graphChartObject.PlotArea.Height = 104

                Case 3
                    ppChartShapeObj.Top = 115
                    graphChartObject.Height = 240
                    graphChartObject.PlotArea.Top = 40
                    graphChartObject.PlotArea.Height = 131

                Case 4
                    ppChartShapeObj.Top = 115
                    graphChartObject.Height = 300
                    graphChartObject.PlotArea.Top = 20
                    graphChartObject.PlotArea.Height = 172

                Case 5
                    ppChartShapeObj.Top = 115
                    graphChartObject.Height = 360
                    graphChartObject.PlotArea.Top = 15
                    graphChartObject.PlotArea.Height = 213

                Case 6
                    ppChartShapeObj.Top = 115
                    graphChartObject.Height = 400
                    graphChartObject.PlotArea.Top = 15
                    graphChartObject.PlotArea.Height = 242

                Case 7
                    ppChartShapeObj.Top = 115
                    graphChartObject.Height = 455
                    graphChartObject.PlotArea.Top = 15
                    graphChartObject.PlotArea.Height = 285

                Case 8
                    ppChartShapeObj.Top = 115
                    graphChartObject.Height = 510
                    graphChartObject.PlotArea.Top = 10
                    graphChartObject.PlotArea.Height = 330

                Case 9
                    ppChartShapeObj.Top = 115
                    graphChartObject.Height = 545
                    graphChartObject.PlotArea.Top = 10
                    graphChartObject.PlotArea.Height = 345

                Case 10
                    ppChartShapeObj.Top = 88
                    graphChartObject.Height = 565
                    graphChartObject.PlotArea.Top = 0
                    graphChartObject.PlotArea.Height = 430
                    graphChartObject.PlotArea.Width = 80

                Case 11
                    ppChartShapeObj.Top = 80
                    graphChartObject.Height = 630
                    graphChartObject.PlotArea.Top = 0
                    graphChartObject.PlotArea.Height = 450
                    graphChartObject.PlotArea.Width = 80

                Case 12
                    ppChartShapeObj.Top = 80
                    graphChartObject.Height = 640
                    graphChartObject.PlotArea.Top = 0
                    graphChartObject.PlotArea.Height = 440
                    graphChartObject.PlotArea.Width = 80
                Case 13
                    ppChartShapeObj.Top = 80
                    ppChartShapeObj.Height = 425
                    graphChartObject.Height = 630
                    graphChartObject.PlotArea.Top = 0
                    graphChartObject.PlotArea.Height = 630
                    graphChartObject.PlotArea.Width = 80
                Case 14
                    ppChartShapeObj.Top = 75
                    ppChartShapeObj.Height = 425
                    graphChartObject.Height = 630
                    graphChartObject.PlotArea.Top = 0
                    graphChartObject.PlotArea.Height = 630
                    graphChartObject.PlotArea.Width = 80
                Case 15
                    ppChartShapeObj.Height = 465
                    ppChartShapeObj.Top = 75
                    graphChartObject.Height = 630
                    graphChartObject.PlotArea.Top = 0
                    graphChartObject.PlotArea.Height = 630
                    graphChartObject.PlotArea.Width = 80
            End Select
            ' The aspect ratio is unlocked so the height scaling below does not also change the
            ' width.
            ppChartShapeObj.LockAspectRatio = MsoTriState.msoFalse
            ' Every count except 15 is scaled back to its original height, measured from the
            ' top-left corner, which replaces any shape height set above. Only 15 rows keep the
            ' explicit 465.
            If forOptionsCount <> 15 Then
                ppChartShapeObj.ScaleHeight(1.0, MsoTriState.msoCTrue, MsoScaleFrom.msoScaleFromTopLeft)
            End If

            ' Refresh and Update push the chart changes back to the slide before Quit closes the
            ' Graph server.
            graphChartObject.Refresh()
            graphChartObject.Application.Update()
            graphChartObject.Application.Quit()


        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.SetChartsPositions - Exception1:" & ex.Message & "         Details: " & ex.StackTrace _
                 , TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        Log.WriteMessage(" ElectionSlideManager.SetChartOrientation -  End " _
                       , TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

End Class
