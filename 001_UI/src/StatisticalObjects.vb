' Places mean, mode and median readouts on a PowerPoint question slide and keeps them current.
' Each Insert method first checks the slide's SlideName tag. It then picks a position from the
' ChartType tag and from shapes already on the slide, computes its statistic from the responses
' stored for that slide's ID in the active presentation, and passes the position to
' InsertTextBoxes. InsertTextBoxes draws a label box and a value box and groups them. UpdateValues
' recomputes all three statistics and rewrites only the value boxes, leaving them where they are.
' The computed values live in class fields, so a Calculate method must run before anything formats
' its field.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.PowerPoint

Public Class StatisticalObjects

    ''' <summary>
    ''' Layout of the mean readout in points, plus the last computed mean. InsertMean writes these;
    ''' InsertTextBoxes and UpdateValues read the value, so a calculation that throws leaves the
    ''' previous value on display.
    ''' </summary>
    Private _meanObjectLeft As Single = 0
    Private _meanObjTop As Single = 0
    Private _meanObjWidth As Single = 0
    Private _meanObjHeight As Single = 0
    Private _meanValue As Double = 0

    ''' <summary>
    ''' Mode layout and value. _modeValue is -1 when responses exist but no answer from 1 to 10
    ''' occurs at least twice, and both display paths show that as N/A.
    ''' </summary>
    Private _modeObjectLeft As Single = 0
    Private _modeObjTop As Single = 0
    Private _modeObjWidth As Single = 0
    Private _modeObjHeight As Single = 0
    Private _modeValue As Double = 0

    ''' <summary>
    ''' Median layout and value, filled the same way as the mean fields.
    ''' </summary>
    Private _medianObjectLeft As Single = 0
    Private _medianObjTop As Single = 0
    Private _medianObjWidth As Single = 0
    Private _medianObjHeight As Single = 0
    Private _medianValue As Double = 0

    ''' <summary>
    ''' Shows a message for anything but a Q&amp;A question slide; otherwise it positions, computes
    ''' and draws the mean readout. The top comes from a cascade: 450 by default, then 80 points
    ''' above each of ResponseCounter, MedianObjectText and ModeObjectText in that order, and the
    ''' last shape found decides.
    ''' </summary>
    Public Sub InsertMean(ByRef TempSlideObject As Slide)
        Try
            CommonVariableDeclaration.Log.WriteMessage(" StatisticalObjects.InsertMean -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' OrElse short-circuits, so the tag is never read from a null slide; a null slide
            ' still gets the message.
            If TempSlideObject Is Nothing OrElse Not TempSlideObject.Tags("SlideName").Equals("Q&A_QSlide") Then
                MessageBox.Show(My.Resources.Resources.MeanInsertOnQAMessage, CommonVariableDeclaration.APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Common_Functions.ReleaseObject(TempSlideObject)
                CommonVariableDeclaration.Log.WriteMessage(" StatisticalObjects.InsertMean -  Exit in Middle ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                Exit Sub
            End If

            If TempSlideObject.Tags("SlideName").Equals("Q&A_QSlide") Then

                ' A Horizontal chart puts the readout near the right edge (left 570) and every
                ' other chart type near the left edge (left 10); width 80 and height 40 are the
                ' same either way.
                If TempSlideObject.Tags("ChartType").Equals("Horizontal") Then
                    _meanObjectLeft = 570.0F
                    _meanObjWidth = 80.0F
                    _meanObjHeight = 40.0F

                Else

                    _meanObjectLeft = 10.0F
                    _meanObjWidth = 80.0F
                    _meanObjHeight = 40.0F

                End If

                Dim tempShapeObj As Shape

                Try
                    ' Set before the lookup so the fallback of 450 remains when ResponseCounter is
                    ' missing and Shapes(name) throws.
                    _meanObjTop = 450.0F

                    tempShapeObj = TempSlideObject.Shapes("ResponseCounter")

                    ' Example: ResponseCounter at top 500 with no other readouts on the slide
                    ' gives a mean top of 420.
                    _meanObjTop = tempShapeObj.Top - 80.0F
                Catch ex As Exception
                    CommonVariableDeclaration.Log.WriteMessage("StatisticalObjects.InsertMean - Exception ", TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                End Try

                ' Each lookup has its own Try, so a missing shape skips only that adjustment; if
                ' both MedianObjectText and ModeObjectText exist, the mode's position wins.
                Try
                    tempShapeObj = TempSlideObject.Shapes("MedianObjectText")

                    _meanObjTop = tempShapeObj.Top - 80.0F

                Catch ex As Exception
                    CommonVariableDeclaration.Log.WriteMessage("StatisticalObjects.InsertMean - Exception1 ", TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                End Try

                Try
                    tempShapeObj = TempSlideObject.Shapes("ModeObjectText")

                    _meanObjTop = tempShapeObj.Top - 80.0F

                Catch ex As Exception
                    CommonVariableDeclaration.Log.WriteMessage("StatisticalObjects.InsertMean - Exception2 ", TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                End Try

                ' Pie, Horizontal Stack and Doughnut charts ignore the cascade and pin the mean at
                ' top 5, keeping the left edge chosen above.
                If TempSlideObject.Tags("ChartType").Equals("Pie") OrElse _
                   TempSlideObject.Tags("ChartType").Equals("Horizontal Stack") OrElse _
                   TempSlideObject.Tags("ChartType").Equals("Doughnut") Then
                    _meanObjTop = 5.0F

                End If

                ' Must run before InsertTextBoxes, which formats _meanValue directly instead of
                ' receiving the value as a parameter.
                CalculateMean(TempSlideObject.SlideID)
                InsertTextBoxes(TempSlideObject, "Mean", _meanObjectLeft, _meanObjTop, _meanObjHeight, _meanObjWidth)

            End If

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage("StatisticalObjects.InsertMean - Exception3 ", TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            CommonVariableDeclaration.Log.WriteMessage(" StatisticalObjects.InsertMean -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as InsertMean, but with a 100-point offset, and the cascade checks
    ''' ResponseCounter, MeanObjectText and then MedianObjectText, so an existing median decides the
    ''' top.
    ''' </summary>
    Public Sub InsertMode(ByRef TempSlideObject As Slide)
        Try
            CommonVariableDeclaration.Log.WriteMessage(" StatisticalObjects.InsertMode -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            If TempSlideObject Is Nothing OrElse Not TempSlideObject.Tags("SlideName").Equals("Q&A_QSlide") Then
                MessageBox.Show(My.Resources.Resources.ModeInsertOnQAMessage, CommonVariableDeclaration.APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Common_Functions.ReleaseObject(TempSlideObject)
                Exit Sub
            End If

            If TempSlideObject.Tags("SlideName").Equals("Q&A_QSlide") Then
                If CommonVariableDeclaration.PowerPointCurrentSlideObject.Tags("ChartType").Equals("Horizontal") Then
                    _modeObjectLeft = 570.0F
                    _modeObjWidth = 80.0F
                    _modeObjHeight = 40.0F

                Else
                    _modeObjWidth = 80.0F
                    _modeObjHeight = 40.0F
                    _modeObjectLeft = 10.0F

                End If

                Dim tempShapeObj As Shape

                Try
                    _modeObjTop = 450.0F

                    tempShapeObj = TempSlideObject.Shapes("ResponseCounter")

                    ' Example: ResponseCounter at 500 puts the mode at 400, 20 points higher than
                    ' a mean placed from the same counter.
                    _modeObjTop = tempShapeObj.Top - 100.0F
                Catch ex As Exception
                    CommonVariableDeclaration.Log.WriteMessage("StatisticalObjects.InsertMode - Exception1 :", TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                End Try

                Try
                    tempShapeObj = TempSlideObject.Shapes("MeanObjectText")

                    _modeObjTop = tempShapeObj.Top - 100.0F

                Catch ex As Exception
                    CommonVariableDeclaration.Log.WriteMessage("StatisticalObjects.InsertMode - Exception2 :", TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                End Try

                Try
                    tempShapeObj = TempSlideObject.Shapes("MedianObjectText")

                    _modeObjTop = tempShapeObj.Top - 100.0F

                Catch ex As Exception
                    CommonVariableDeclaration.Log.WriteMessage("StatisticalObjects.InsertMode - Exception3 :", TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                End Try

                ' On Pie, Horizontal Stack and Doughnut charts the mode goes to the top-right slot
                ' (top 5, left 570), the slot that InsertMedian stacks beneath.
                If TempSlideObject.Tags("ChartType").Equals("Pie") OrElse _
                   TempSlideObject.Tags("ChartType").Equals("Horizontal Stack") OrElse _
                   TempSlideObject.Tags("ChartType").Equals("Doughnut") Then
                    _modeObjTop = 5.0F
                    _modeObjectLeft = 570.0F

                End If

                CalculateMode(TempSlideObject.SlideID)
                InsertTextBoxes(TempSlideObject, "Mode", _modeObjectLeft, _modeObjTop, _modeObjHeight, _modeObjWidth)

            End If

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage("StatisticalObjects.InsertMode - Exception4 :", TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            CommonVariableDeclaration.Log.WriteMessage(" StatisticalObjects.InsertMode -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow again with a 100-point offset; the cascade checks ResponseCounter, MeanObjectText
    ''' and then ModeObjectText, so an existing mode readout decides the top.
    ''' </summary>
    Public Sub InsertMedian(ByRef TempSlideObject As Slide)
        Try
            CommonVariableDeclaration.Log.WriteMessage(" StatisticalObjects.InsertMedian -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            If TempSlideObject Is Nothing OrElse Not TempSlideObject.Tags("SlideName").Equals("Q&A_QSlide") Then
                MessageBox.Show(My.Resources.Resources.MedianInsertOnQAMessage, CommonVariableDeclaration.APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Common_Functions.ReleaseObject(TempSlideObject)
                Exit Sub
            End If

            If TempSlideObject.Tags("SlideName").Equals("Q&A_QSlide") Then
                If TempSlideObject.Tags("ChartType").Equals("Horizontal") Then

                    _medianObjectLeft = 570.0F
                    _medianObjWidth = 80.0F
                    _medianObjHeight = 40.0F
                Else

                    _medianObjectLeft = 10.0F
                    _medianObjWidth = 80.0F
                    _medianObjHeight = 40.0F
                End If

                Dim tempShapeObj As Shape
                Try
                    _medianObjTop = 450.0F

                    tempShapeObj = TempSlideObject.Shapes("ResponseCounter")

                    _medianObjTop = tempShapeObj.Top - 100.0F

                Catch ex As Exception
                    CommonVariableDeclaration.Log.WriteMessage("StatisticalObjects.InsertMedian - Exception1 : ", TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                End Try

                Try
                    tempShapeObj = TempSlideObject.Shapes("MeanObjectText")

                    _medianObjTop = tempShapeObj.Top - 100.0F

                Catch ex As Exception
                    CommonVariableDeclaration.Log.WriteMessage("StatisticalObjects.InsertMedian - Exception2 : ", TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                End Try

                Try
                    tempShapeObj = TempSlideObject.Shapes("ModeObjectText")

                    _medianObjTop = tempShapeObj.Top - 100.0F

                Catch ex As Exception
                    CommonVariableDeclaration.Log.WriteMessage("StatisticalObjects.InsertMedian - Exception3 : ", TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                End Try

                ' The median goes under the mode's top-right slot. A pair at top 5 has its value
                ' box at 5 + 40 - 8 = 37, ending at 77, and the median starts at 75.
                If TempSlideObject.Tags("ChartType").Equals("Pie") OrElse _
                   TempSlideObject.Tags("ChartType").Equals("Horizontal Stack") OrElse _
                   TempSlideObject.Tags("ChartType").Equals("Doughnut") Then
                    _medianObjTop = 75.0F
                    _medianObjectLeft = 570.0F

                End If

                CalculateMedian(TempSlideObject.SlideID)
                InsertTextBoxes(TempSlideObject, "Median", _medianObjectLeft, _medianObjTop, _medianObjHeight, _medianObjWidth)
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage("StatisticalObjects.InsertMedian - Exception4 : ", TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            CommonVariableDeclaration.Log.WriteMessage(" StatisticalObjects.InsertMedian -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes existing readouts without moving them. For each statistic it finds the value box
    ''' by name, recomputes the statistic and rewrites the text only if the box exists. Each
    ''' statistic has its own Try, so an error in one still lets the others update.
    ''' </summary>
    Public Sub UpdateValues(ByRef slideObj As Slide)
        Dim ShapeObj As Shape = Nothing
        Try
            CommonVariableDeclaration.Log.WriteMessage(" StatisticalObjects.UpdateValues -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ShapeObj = ChartHelper.GetShapeObject(slideObj, "MeanObjectValue")
            CalculateMean(slideObj.SlideID)
            If Not ShapeObj Is Nothing Then
                ' Uses the same formats as InsertTextBoxes, so a mean of 2.666 shows as 2.67 on
                ' both paths; the two must be changed together.
                ShapeObj.TextFrame.TextRange.Text = Format(_meanValue, "0.00")

            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage("StatisticalObjects.UpdateValues Exception : ", TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try

        Try
            ShapeObj = ChartHelper.GetShapeObject(slideObj, "ModeObjectValue")
            CalculateMode(slideObj.SlideID)
            If Not ShapeObj Is Nothing Then
                ' -1 is the no-mode marker set by CalculateMode.
                If _modeValue = -1 Then
                    ShapeObj.TextFrame.TextRange.Text = "N/A"
                Else
                    ShapeObj.TextFrame.TextRange.Text = Format(_modeValue, "0")
                End If

            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage("StatisticalObjects.UpdateValues - Exception1 : ", TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Try
            ShapeObj = ChartHelper.GetShapeObject(slideObj, "MedianObjectValue")
            CalculateMedian(slideObj.SlideID)
            If Not ShapeObj Is Nothing Then
                ShapeObj.TextFrame.TextRange.Text = Format(_medianValue, "0.00")

            End If

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage("StatisticalObjects.UpdateValues - Exception2 : ", TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            Common_Functions.ReleaseObject(ShapeObj)
            CommonVariableDeclaration.Log.WriteMessage(" StatisticalObjects.UpdateValues -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Draws one readout as a label box named ObjectName &amp; "ObjectText" and a value box named
    ''' ObjectName &amp; "ObjectValue", then groups them. These names are load-bearing: the Insert
    ''' methods look up the ObjectText shapes to stack new readouts, and UpdateValues looks up the
    ''' ObjectValue shapes to refresh them.
    ''' </summary>
    Private Sub InsertTextBoxes(ByRef TempSlideObject As Slide, ByVal ObjectName As String, ByVal objectLeft As Single, ByVal objectTop As Single, ByVal objectHeight As Single, ByVal objectWidth As Single)
        Dim tta1 As Shape = Nothing
        Dim tta2 As Shape = Nothing
        Try
            ' Removes an earlier readout of the same statistic so that inserting again replaces
            ' it; errors such as no earlier shapes are ignored.
            Try
                TempSlideObject.Shapes(ObjectName & "ObjectText").Delete()
                TempSlideObject.Shapes(ObjectName & "ObjectValue").Delete()
            Catch ex As Exception
            End Try

            tta2 = TempSlideObject.Shapes.AddTextbox(MsoTextOrientation.msoTextOrientationHorizontal, CSng(objectLeft), CSng(objectTop), CSng(objectWidth), CSng(objectHeight))
            tta2.Name = ObjectName & "ObjectText"
            With tta2.TextFrame.TextRange
                .Text = ObjectName
                .ParagraphFormat.Alignment = PpParagraphAlignment.ppAlignCenter
                .Font.Size = 20.0F
            End With

            ' The value box starts height - 8 below the label, so the two overlap by 8 points;
            ' with top 420 and height 40 it is placed at 452.
            tta2 = TempSlideObject.Shapes.AddTextbox(MsoTextOrientation.msoTextOrientationHorizontal, CSng(objectLeft), CSng(objectTop) + (CSng(objectHeight) - 8.0F), CSng(objectWidth), CSng(objectHeight))
            tta2.Name = ObjectName & "ObjectValue"
            With tta2
                With .TextFrame.TextRange
                    ' The text comes from the class fields, so the matching Calculate method must
                    ' have run first; a name other than Mean, Mode or Median gets X.
                    If ObjectName = "Mean" Then
                        .Text = Format(_meanValue, "0.00")

                    Else
                        If ObjectName = "Mode" Then
                            If _modeValue = -1 Then
                                .Text = "N/A"
                            Else
                                .Text = Format(_modeValue, "0")
                            End If

                        Else
                            If ObjectName = "Median" Then
                                .Text = Format(_medianValue, "0.00")
                            Else
                                .Text = "X"
                            End If


                        End If
                    End If
                    .ParagraphFormat.Alignment = PpParagraphAlignment.ppAlignCenter
                    With .Font
                        .Bold = MsoTriState.msoTrue
                        .Size = 20.0F
                        .Color.RGB = RGB(255, 255, 255)

                    End With
                End With

                ' Bold white 20-point text with a blue fill back colour sets the value box apart
                ' from the plain label.
                .Fill.BackColor.RGB = RGB(0, 103, 165)

            End With

            ' Grouping makes the pair move together; every statistic's group gets the same name,
            ' StatisticsObjectGroup.
            TempSlideObject.Shapes.Range(New String(1) {ObjectName & "ObjectText", ObjectName & "ObjectValue"}).Group().Name = "StatisticsObjectGroup"

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage("Exception: Insert " & ObjectName, TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            Common_Functions.ReleaseObject(tta1)
            Common_Functions.ReleaseObject(tta2)
        End Try
    End Sub

    ''' <summary>
    ''' Averages the integer answers of the slide's responses. An answer that does not parse counts
    ''' as 0 but still adds to the count: answers 3, 5 and x give 8 / 3, shown as 2.67. Any
    ''' exception is swallowed, leaving _meanValue from the previous call.
    ''' </summary>
    Private Sub CalculateMean(ByVal slideId As Integer)

        Try
            Dim _total As Integer = 0
            Dim _numberOfResponses As Integer = 0
            Dim _tempAnswer As Integer

            Dim _tempresponseList As List(Of ResponseSlide) = Common_Functions.GetResponseListBySlideID(CStr(slideId), PowerPointWrapper.GetActivePresentationID())

            If (_tempresponseList IsNot Nothing) AndAlso (_tempresponseList.Count > 0) Then
                _numberOfResponses = _tempresponseList.Count

                For i As Integer = 0 To _numberOfResponses - 1
                    Integer.TryParse(_tempresponseList.Item(i).responseAnswer, _tempAnswer)
                    _total = _total + _tempAnswer
                Next

            Else
                _numberOfResponses = 0
            End If
            ' With no responses this is 0.0 / 0.0, which gives NaN in Double arithmetic instead of
            ' an error. NaN fails the > 0 test below and becomes 0, as does any negative mean.
            _meanValue = CDbl(_total) / CDbl(_numberOfResponses)

            If Not _meanValue > 0.0 Then
                _meanValue = 0
            End If
            Common_Functions.ReleaseObject(_tempresponseList)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Counts answers into buckets 0 to 10 and picks the answer from 1 to 10 with the highest
    ''' count. With no responses the mode stays 0, and with responses but no repeated answer it is
    ''' -1. An answer outside 0 to 10 makes the array index throw; the exception is swallowed and
    ''' the mode stays at the 0 set here.
    ''' </summary>
    Private Sub CalculateMode(ByVal slideId As Integer)
        Try
            ' Eleven slots, indices 0 through 10. An unparseable answer lands in slot 0, which the
            ' search below never picks.
            Dim tempArray(10) As Integer
            Dim _tempAnswer As Integer
            ' Starting at 1 with a strict > means a count must reach 2, and on a tie the lower
            ' answer, found first, is kept: answers 2, 3, 3, 5, 5 give mode 3.
            Dim _maxSoFar As Integer = 1
            _modeValue = 0
            Dim _tempresponseList As List(Of ResponseSlide) = Common_Functions.GetResponseListBySlideID(CStr(slideId), PowerPointWrapper.GetActivePresentationID())

            If (_tempresponseList IsNot Nothing) AndAlso (_tempresponseList.Count > 0) Then
                For i As Integer = 0 To _tempresponseList.Count - 1
                    Integer.TryParse(_tempresponseList.Item(i).responseAnswer, _tempAnswer)
                    tempArray(_tempAnswer) += 1
                Next
                ' Means no mode yet; it is replaced only if the search below finds a repeated
                ' answer.
                _modeValue = -1
            End If

            For counter As Integer = 1 To 10
                If tempArray(counter) > _maxSoFar Then
                    _modeValue = counter
                    _maxSoFar = tempArray(counter)
                End If
            Next
            Common_Functions.ReleaseObject(_tempresponseList)
            Common_Functions.ReleaseObject(tempArray)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Sorts the answers numerically and takes the middle one, or the average of the two middle
    ''' ones when the count is even. Convert.ToInt32 makes a non-numeric answer throw once the query
    ''' runs, and a null list also throws. Both are swallowed, leaving _medianValue from the
    ''' previous call.
    ''' </summary>
    Private Sub CalculateMedian(ByVal slideId As Integer)
        Try
            Dim _numberOfElements As Double

            Dim _tempResponseList As List(Of ResponseSlide) = Common_Functions.GetResponseListBySlideID(CStr(slideId), PowerPointWrapper.GetActivePresentationID())
            ' These are deferred LINQ queries, so Count and each index below evaluate the sort
            ' again over the list.
            Dim linqOrdered = From lst In _tempResponseList Order By Convert.ToInt32(lst.responseAnswer)
            Dim tempAnswerList As IEnumerable(Of String) = From lineOrdered In linqOrdered Select lineOrdered.responseAnswer
            _numberOfElements = tempAnswerList.Count

            ' Even example: sorted answers 2, 4, 6, 8 give positions 1 and 2, so (4 + 6) / 2 = 5.
            ' The / is floating division, so 3 and 4 give 3.5.
            If _numberOfElements Mod 2 = 0 Then
                'When Number Of Elements is Even
                Dim _a As Integer
                Dim _b As Integer
                Integer.TryParse(tempAnswerList(CInt(_numberOfElements \ 2 - 1)), _a)
                Integer.TryParse(tempAnswerList(CInt(_numberOfElements \ 2)), _b)
                _medianValue = (_a + _b) / 2

            Else
                'When Number Of Elements is ODD
                Dim index As Integer = CInt(Math.Ceiling(_numberOfElements / 2.0))
                ' Odd example: five answers give Ceiling(2.5) = 3, and index 3 - 1 = 2 picks the
                ' third sorted answer.
                _medianValue = CDbl(tempAnswerList(index - 1))

            End If
            Common_Functions.ReleaseObject(tempAnswerList)
        Catch ex As Exception

        End Try
    End Sub

End Class
