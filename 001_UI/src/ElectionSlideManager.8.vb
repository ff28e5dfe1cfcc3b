' Builds a lookup from keypad serial number to a chosen descriptor column, and resets an election
' slide's two answer text boxes to a default layout before realigning and refreshing the vote
' chart. AlignAnswerOptionsObjectsToDefault runs the left formatter, then the right formatter,
' then the chart alignment and update. The right box is placed relative to the left box, so the
' left box must be positioned first. Every method logs its start and end and logs exceptions
' rather than rethrowing them. The right formatter reads the shared officeVersion and
' DefaultAnswerBulletFormat fields and can overwrite the latter.
Imports Microsoft.Office.Interop
Imports DraneTo
Imports System.Math
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.PowerPoint
Imports TalronoHelper

Partial Public Class ElectionSlideManager

#Region "-----SLIDE STYLE  AND FORMAT ---"
    ''' <summary>
    ''' Get Team members Table in Dictionary List as "KeypadSNO" as key , selected "Descriptor as value
    ''' </summary>
    ''' <param name="teamMemberTable"></param>
    ''' <returns>Dictonary List</returns>
    ''' <remarks></remarks>
    Public Shared Function GetTeamMembersDescriptorList(ByRef teamMemberTable As DataTable, _
                                                        ByVal selectedDescriptor As String) As Dictionary(Of String, String)

        ' The result is returned even after an exception, so a failure part-way leaves only the
        ' rows added before it.
        Dim keypadSerialNumberLabelList As New Dictionary(Of String, String)

        Try
            Log.WriteMessage(" ElectionSlideManager.GetTeamMembersDescriptorList -  Start ", _
                             TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            For Each rowValue As DataRow In teamMemberTable.Rows

                ' Duplicate serial numbers keep the first row's descriptor; rows "A1"/"Red" then
                ' "A1"/"Blue" yield A1 mapped to "Red". A DBNull serial or descriptor makes CStr
                ' throw, which ends the loop through the Catch.
                If Not keypadSerialNumberLabelList.ContainsKey(CStr(rowValue("KeyPadSerialNumber"))) Then
                    keypadSerialNumberLabelList.Add(CStr(rowValue("KeyPadSerialNumber")), CStr(rowValue.Item(selectedDescriptor)))
                End If

            Next

        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.GetTeamMembersDescriptorList - Exception: " & ex.Message & "       Details: " & ex.StackTrace, _
                TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ElectionSlideManager.GetTeamMembersDescriptorList -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Return keypadSerialNumberLabelList
    End Function

    ''' <summary>
    ''' FormatRightAnswerTextToDefault
    ''' </summary>
    ''' <param name="slideObj"></param>
    ''' <remarks></remarks>
    Private Shared Sub FormatRightAnswerTextToDefault(ByRef slideObj As PowerPoint.Slide)

        Dim answerOptionsShape As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        Dim answerOptionsRightShape As Microsoft.Office.Interop.PowerPoint.Shape = Nothing

        Try
            Log.WriteMessage(" ElectionSlideManager.AlignRightAnswerTextToDefault -  Start ", _
                TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ' Everything below depends on the second answer box; if the slide lacks it, the method
            ' only logs and releases.
            answerOptionsRightShape = ChartHelper.GetShapeObject(slideObj, "Q&A_answers_New")
            If answerOptionsRightShape IsNot Nothing Then
                ' This box is not checked for Nothing; if it is absent, reading its Top throws
                ' after Width and SpaceWithin are already set, and the Catch logs it.
                answerOptionsShape = ChartHelper.GetShapeObject(slideObj, "Q&A_answers")

                'Set Layout Arrangement for Right Answer Text
                'Auto Align additional Textbox with respect to original one
                answerOptionsRightShape.Width = 270
                answerOptionsRightShape.TextFrame.TextRange.ParagraphFormat.SpaceWithin = 0.85
                answerOptionsRightShape.Top = answerOptionsShape.Top
                ' Places the right box 350 points to the right of the left box; after the left
                ' formatter sets Left to 85, this gives 435.
                answerOptionsRightShape.Left = answerOptionsShape.Left + 350
                answerOptionsRightShape.Height = 500

                'Set Different Template Line Spacing for different Office Versions
                If officeVersion.Equals("15.0") OrElse officeVersion.Equals("16.0") Then
                    answerOptionsRightShape.TextFrame.TextRange.ParagraphFormat.SpaceBefore = 0.2
                Else
                    answerOptionsRightShape.TextFrame.TextRange.ParagraphFormat.SpaceBefore = 4.8
                End If

                answerOptionsRightShape.TextFrame.WordWrap = MsoTriState.msoTrue

                'Finally Format the Bullets for Right Answer
                If DefaultAnswerBulletFormat = "Numeric" Then
                    DefaultAnswerBulletFormat = PpNumberedBulletStyle.ppBulletArabicPeriod
                ElseIf DefaultAnswerBulletFormat = "Alpha" Then
                    DefaultAnswerBulletFormat = PpNumberedBulletStyle.ppBulletAlphaUCPeriod
                End If

                ' CInt needs a numeric value; a word other than "Numeric" or "Alpha" left in the
                ' field makes this throw, and the Catch logs it.
                answerOptionsRightShape.TextFrame.TextRange.ParagraphFormat.Bullet.Style = CInt(DefaultAnswerBulletFormat)

                ' Numbering in this box starts at 16 instead of 1.
                answerOptionsRightShape.TextFrame.TextRange.ParagraphFormat.Bullet.StartValue = 16
                ' Copies the left box's font size, which the left formatter has just set to 32
                ' when called through AlignAnswerOptionsObjectsToDefault.
                answerOptionsRightShape.TextFrame.TextRange.Font.Size = answerOptionsShape.TextFrame.TextRange.Font.Size

            End If

        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.AlignRightAnswerTextToDefault - Exception: " & ex.Message & "       Details: " & ex.StackTrace, _
               TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally

            ' Runs in Finally so both COM references are released on success and on failure.
            ReleaseObject(answerOptionsShape)
            ReleaseObject(answerOptionsRightShape)
            Log.WriteMessage(" ElectionSlideManager.AlignRightAnswerTextToDefault -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

    End Sub

    ''' <summary>
    ''' FormatLeftAnswerTextToDefault
    ''' </summary>
    ''' <param name="slideObj"></param>
    ''' <remarks></remarks>
    Private Shared Sub FormatLeftAnswerTextToDefault(ByRef slideObj As PowerPoint.Slide)

        Dim answerOptionsShape As PowerPoint.Shape = Nothing
        Try
            Log.WriteMessage(" ElectionSlideManager.FormatLeftAnswerTextToDefault -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ' If the slide has no shape of this name, nothing is changed.
            answerOptionsShape = ChartHelper.GetShapeObject(slideObj, "Q&A_answers")

            If answerOptionsShape IsNot Nothing Then

                'set the Options for Default Layout
                'set Original Size as that in Blank Ez Layout
                answerOptionsShape.Name = "Q&A_answers"
                ' Fixed position and size in points; Height 85 is only a starting value because
                ' the auto-size below resizes the shape to fit its text.
                answerOptionsShape.Top = 120
                answerOptionsShape.Left = 85
                answerOptionsShape.Height = 85
                answerOptionsShape.Width = 540

                With answerOptionsShape
                    'Same as Default template - Line Spacing With in Line 
                    .TextFrame.TextRange.ParagraphFormat.LineRuleWithin = MsoTriState.msoTrue

                    'Default Template - Line Spacing Between Lines  
                    .TextFrame.TextRange.ParagraphFormat.SpaceWithin = 0.85
                    .TextFrame.AutoSize = PpAutoSize.ppAutoSizeShapeToFitText
                    .TextFrame.WordWrap = MsoTriState.msoTrue

                    ' The bullet style comes from ChartHelper's conversion of the shared
                    ' bullet-format field, which the right formatter may already have overwritten
                    ' on an earlier call.
                    .TextFrame.TextRange.ParagraphFormat.Bullet.Style = CInt(ChartHelper.AnswerBulletFormat(DefaultAnswerBulletFormat))
                    .TextFrame.TextRange.Font.Size = 32

                    .TextFrame.TextRange.ParagraphFormat.SpaceBefore = 0.2

                    .TextFrame.TextRange.ParagraphFormat.SpaceAfter = 0

                    ' A hanging indent: the first line starts 40 points left of the wrapped lines,
                    ' so the bullet sits at 0 and the text aligns at 40.
                    .TextFrame2.TextRange.ParagraphFormat.FirstLineIndent = -40
                    .TextFrame2.TextRange.ParagraphFormat.LeftIndent = 40
                End With

            End If

        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.FormatLeftAnswerTextToDefault - Exception: " & ex.Message & "       Details: " & ex.StackTrace, _
                TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally

            ' Released in Finally so the reference is freed even when formatting throws.
            ReleaseObject(answerOptionsShape)

            Log.WriteMessage(" ElectionSlideManager.FormatLeftAnswerTextToDefault -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

    End Sub

    '''<summary>
    ''' This  Function is Used to align the Answer text with resp to the Bar chart
    '''<remarks></remarks>
    '''</summary>
    Public Shared Sub AlignAnswerOptionsObjectsToDefault(ByRef slideObj As PowerPoint.Slide)

        Try
            Log.WriteMessage(" ElectionSlideManager.AlignAnswerOptionsObjectsToDefault -  Start ", _
                TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            'Set the Options for Default Layout
            FormatLeftAnswerTextToDefault(slideObj)

            'Format Right Answer by Back Conversion
            FormatRightAnswerTextToDefault(slideObj)

            'Align the Object of Chart of Answer Options
            Dim voteChart As New EzElectionsChart
            ' The chart is aligned only after both text boxes have their final geometry; both
            ' formatters catch their own exceptions, so this still runs if either of them fails.
            voteChart.AlignChartShapeWithTextShape(slideObj)

            ' Refreshes the chart after the shape has been moved, on the same slide object.
            voteChart.UpdateChart(slideObj)

        Catch ex As Exception

            Log.WriteMessage(" ElectionSlideManager.AlignAnswerOptionsObjectsToDefault - Exception: " & ex.Message & "       Details: " & ex.StackTrace, _
                TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally

            Log.WriteMessage(" ElectionSlideManager.AlignAnswerOptionsObjectsToDefault -  End ", _
                TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

    End Sub

#End Region

End Class
