Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.PowerPoint
Partial Public Class ThisAddIn

#Region "   Automated Q & A   "

    ''' <summary>
    ''' This method will Add answer Option To Array
    ''' </summary>
    ''' <param name="SlideObject">Current Slide Object</param>
    ''' <param name="AnswerTextString">String  Array</param>
    ''' <param name="OptionCountInteger">Option Count Integer</param>
    ''' <remarks></remarks>
    Private Sub AddAnswerOptionToArray(ByRef SlideObject As Slide, ByRef AnswerTextString As String(), ByVal OptionCountInteger As Integer)
        ' Reads the first OptionCountInteger answer paragraphs into AnswerTextString, trimmed,
        ' starting at slot 0.
        Try
            Log.WriteMessage(" Connect.AddAnswerOptionToArray - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            Dim OptionCount As Integer

            For OptionCount = 0 To OptionCountInteger - 1
                ' PowerPoint paragraph indexes start at 1, so array slot n holds paragraph n + 1.
                ' The shape is found by its name, so callers must name it "Q&A_answers" first. A
                ' count above the array length throws, and the exception is logged here and not
                ' rethrown. The caller then keeps the slots filled so far, and a count of 0 fills
                ' nothing.
                AnswerTextString(OptionCount) = SlideObject.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(OptionCount + 1).Text
                AnswerTextString(OptionCount) = Common_Functions.TrimText(AnswerTextString(OptionCount))
            Next
        Catch ex As Exception
            Log.WriteMessage(" Connect.AddAnswerOptionToArray - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        ' This sits outside the Try, so the End entry is written after a caught exception as well.
        Log.WriteMessage(" Connect.AddAnswerOptionToArray - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub
    ''' <summary>
    ''' Get Slide Answer Bullet Format
    ''' </summary>
    ''' <param name="DefaultAnswerBulletFormat">default Answer Bullet Format?</param>
    ''' <returns>Slide Answer Bullet</returns>
    ''' <remarks></remarks>
    Private Function AnswerBulletFormat(ByVal DefaultAnswerBulletFormat As String) As String
        ' This stays Nothing only when the comparison throws.
        Dim bulletFormat As String = Nothing
        Try
            Log.WriteMessage(" Connect.AnswerBulletFormat - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' The match is case-insensitive in the current culture. Any other value, including an
            ' empty string, yields "1". A null argument throws, is logged, and the function
            ' returns Nothing.
            If DefaultAnswerBulletFormat.Equals("Numeric", StringComparison.CurrentCultureIgnoreCase) Then
                ' The result is a number held as a string, because callers convert it with CType
                ' to PpNumberedBulletStyle.
                bulletFormat = CStr(3)
            Else
                bulletFormat = CStr(1)
            End If
        Catch ex As Exception
            Log.WriteMessage(" Connect.AnswerBulletFormat - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Connect.AnswerBulletFormat - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        Return bulletFormat
    End Function

#End Region
#Region "   Insert Horizontal Slide   "
    ''' <summary>
    ''' This method will Insert Horizontal Slide in current presentation
    ''' </summary>
    ''' <param name="question">Question Text</param>
    ''' <param name="answer">Slide Answer</param>
    ''' <remarks></remarks>
    Private Sub InsertHorizontalSlide(ByVal question As String, ByVal answer As String)
        Dim shapeCount As Integer
        Dim slideIndex As Integer
        Dim shapeObj As Shape = Nothing
        Dim slideObj As Slide = Nothing
        Dim slideMasterID As String = String.Empty
        Dim markerID As String = String.Empty
        Dim totalParagraph As Integer
        Try
            Log.WriteMessage(" Connect.InsertHorizontalSlide - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            'In order to place the selected slide at the right place
            slideIndex = PowerPointWrapper.GetSlideIndex()
            'add new slide
            PowerPointApplication.ActivePresentation.Slides.Add(slideIndex, PpSlideLayout.ppLayoutText)
            'get the added slide to manipulate
            slideObj = PowerPointApplication.ActivePresentation.Slides(slideIndex)
            ' Slides.Add inserts at slideIndex and moves later slides down, so Slides(slideIndex)
            ' at the line above is the new slide.
            markerID = slideObj.SlideID
            ' This needs the "PresentationID" custom document property. If the property is
            ' missing, the slide has already been added and stays untagged while the exception
            ' propagates. Example: PresentationID "P7" and SlideID 256 give "P7:256".
            slideMasterID = PowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").Value.ToString & ":" & markerID
            'set the slide master ID
            slideObj.Tags.Add("SlideMasterID", slideMasterID)
            'set the slide type
            slideObj.Tags.Add("SlideName", "Q&A_QSlide")
            'set the slide id
            slideObj.Tags.Add("SlideID", slideMasterID.Split(":"c)(1))
            ' A new slide starts with these tags unset ("No", "0"), and the chart type is recorded
            ' as its own tag.
            slideObj.Tags.Add("IsPolled", "No")
            slideObj.Tags.Add("IsImagesAssociated", "No")
            ' CStr(True) stores the text "True".
            slideObj.Tags.Add("AutoAlignment", CStr(True))
            slideObj.Tags.Add("FirstEdit", "0")
            slideObj.Tags.Add("ChartType", "Horizontal")

            'Create the textbox place holder to enter the question
            CommonVariableDeclaration.PowerPointCurrentSlideObject = slideObj
            slideObj.Select()
            'Chart and text place holder 
            For Each shapeObj In slideObj.Shapes
                ' This relies on the ppLayoutText shape order: the first shape receives the
                ' question and the second the answers. Any further shapes are left unchanged.
                If shapeCount = 0 Then
                    shapeObj.Name = "Q&A_questions"
                    shapeObj.TextFrame.TextRange.Text = question
                ElseIf shapeCount = 1 Then
                    shapeObj.Name = "Q&A_answers"
                    shapeObj.TextFrame.TextRange.Text = answer
                    shapeObj.Top = 120
                    Dim sMax As Integer = CInt(shapeObj.Top)
                    shapeObj.Left = 85
                    shapeObj.Height = 85
                    shapeObj.Width = 540
                    shapeObj.TextFrame.TextRange.ParagraphFormat.SpaceWithin = 0.85F
                    ' Paragraphs(-1) returns every paragraph, so this counts answer lines after
                    ' the text is set. Example: "Red" & vbCr & "Blue" & vbCr & "Green" gives 3.
                    totalParagraph = shapeObj.TextFrame.TextRange.Paragraphs(-1).Count
                End If
                shapeCount = shapeCount + 1
            Next

            ' Caps the count at 10.
            If totalParagraph > 10 Then
                totalParagraph = 10
            End If
            'Draw Horizontal Bar Chart

            _chartsManagerObject.DrawChartObject(slideObj, "Horizontal", 0, True, Nothing)
            ' _publicFunctionsObject is a shared field. Here it is released only on success, while
            ' the other insert methods release it in Finally.
            _publicFunctionsObject = New PublicFunctions
            'CheckForAutoInsertObjects is second last call in chart drawing
            _publicFunctionsObject.CheckForAutoInsertObjects(slideObj)
            ' cleanup
            Common_Functions.ReleaseObject(_publicFunctionsObject)
        Catch ex As Exception
            Log.WriteMessage(" Connect.InsertHorizontalSlide - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            ' The exception is logged, then rethrown so the caller sees the failure. Finally still
            ' releases the COM objects and writes the End entry.
            Throw ex
        Finally
            ' After the loop, shapeObj holds the last shape enumerated, or Nothing if the slide
            ' had no shapes.
            Common_Functions.ReleaseObject(shapeObj)
            Common_Functions.ReleaseObject(slideObj)
            Log.WriteMessage(" Connect.InsertHorizontalSlide - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

        End Try
    End Sub
#End Region

#Region "   Insert vertical Slide "

    ''' <summary>
    ''' Insert vertical Q&A slide
    ''' </summary>
    ''' <param name="question">Question Text</param>
    ''' <param name="answer">Answer Text</param>
    ''' <remarks></remarks>
    Private Sub InsertVerticalSlide(ByVal question As String, ByVal answer As String)
        Dim shapeCount As Integer
        Dim slideIndex As Integer
        Dim paragraphCount As Integer
        ' This holds 10 answers, slots 0 to 9, which is why paragraphCount is capped before it is
        ' used as a length.
        Dim answersText(9) As String
        Dim shapeObj As Shape = Nothing
        Dim slideObj As Slide = Nothing
        Dim slideMasterID As String = String.Empty
        Dim markerID As String = String.Empty
        Try
            Log.WriteMessage(" Connect.InsertVerticalSlide - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            'In order to place the selected slide at the right place
            slideIndex = PowerPointWrapper.GetSlideIndex()
            PowerPointApplication.ActivePresentation.Slides.Add(slideIndex, PpSlideLayout.ppLayoutText)
            'get the added slide to manipulate
            slideObj = PowerPointApplication.ActivePresentation.Slides(slideIndex)
            markerID = slideObj.SlideID
            slideMasterID = PowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").Value.ToString & ":" & markerID
            'set the slide master ID
            slideObj.Tags.Add("SlideMasterID", slideMasterID)
            'set the slide type
            slideObj.Tags.Add("SlideName", "Q&A_QSlide")
            'set the slide id
            slideObj.Tags.Add("SlideID", markerID)
            slideObj.Tags.Add("IsPolled", "No")
            slideObj.Tags.Add("IsImagesAssociated", "No")
            slideObj.Tags.Add("AutoAlignment", CStr(True))
            slideObj.Tags.Add("FirstEdit", "0")
            slideObj.Tags.Add("ChartType", "Vertical")
            'set current slide object
            CommonVariableDeclaration.PowerPointCurrentSlideObject = slideObj
            slideObj.Select()
            _publicFunctionsObject = New PublicFunctions
            ' This reads the SlideID tag, so it must run after the tags are added.
            ChartHelper.CheckForChartSetting(slideObj.Tags("SlideID"))
            'Check the default Bullet Format Style.
            CommonVariableDeclaration.DefaultAnswerBulletFormat = AnswerBulletFormat(CommonVariableDeclaration.DefaultAnswerBulletFormat)
            'Create the textbox place holder to enter the question
            'Chart and text place holder 
            For Each shapeObj In slideObj.Shapes
                If shapeCount = 0 Then
                    shapeObj.Name = "Q&A_questions"
                    shapeObj.TextFrame.TextRange.Text = question
                ElseIf shapeCount = 1 Then
                    shapeObj.Name = "Q&A_answers"
                    shapeObj.TextFrame.TextRange.Font.Size = 32
                    shapeObj.TextFrame.TextRange.Text = answer
                    ' This calls AnswerBulletFormat again on the value already converted at the
                    ' line above, so the input here is "3" or "1", never "Numeric". The style is
                    ' applied after the text is set so it covers every answer paragraph.
                    shapeObj.TextFrame.TextRange.ParagraphFormat.Bullet.Style = CType(AnswerBulletFormat(CommonVariableDeclaration.DefaultAnswerBulletFormat), PpNumberedBulletStyle)
                    shapeObj.Width = 324
                    shapeObj.Height = 342
                    shapeObj.Top = 108
                    paragraphCount = shapeObj.TextFrame.TextRange.Paragraphs(-1).Count
                    ' Answers beyond the cap are still in the text box but are not read or
                    ' charted. If MAX_OPTION_COUNT exceeds 10, the array overrun is caught inside
                    ' AddAnswerOptionToArray.
                    If paragraphCount > 10 Then
                        paragraphCount = Constants.MAX_OPTION_COUNT 'Temp Fix for more then 10 Options Col Issue
                    End If
                End If
                shapeCount = shapeCount + 1
            Next
            ' This must follow the loop, because it finds the answers shape by the name given
            ' there.
            AddAnswerOptionToArray(slideObj, answersText, paragraphCount)
            ' The option count passed here is the capped paragraph count.
            _chartsManagerObject.DrawChartObject(slideObj, "Vertical", paragraphCount, True, Nothing)
            'CheckForAutoInsertObjects is second last call in chart drawing
            _publicFunctionsObject.CheckForAutoInsertObjects(slideObj)
        Catch ex As Exception
            Log.WriteMessage(" Connect.InsertVerticalSlide - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            Throw ex
        Finally
            Common_Functions.ReleaseObject(shapeObj)
            ' _publicFunctionsObject is released in Finally even when the Try failed before it was
            ' created.
            Common_Functions.ReleaseObject(_publicFunctionsObject)
            Common_Functions.ReleaseObject(slideObj)
            Log.WriteMessage(" Connect.InsertVerticalSlide - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub

#End Region

#Region "   Insert Pie Slide "
    ''' <summary>
    ''' This method will Insert Pie Automated chart slides
    ''' </summary>
    ''' <param name="question">Question</param>
    ''' <param name="answer">Answers</param>
    ''' <remarks></remarks>
    Private Sub InsertPieSlide(ByVal question As String, ByVal answer As String)
        Dim shapeCount As Integer
        Dim slideIndex As Integer
        Dim paragraphCount As Integer
        ' The same 10-slot limit as the vertical slide applies here.
        Dim answersText(9) As String
        Dim shapeObj As Shape = Nothing
        Dim slideObj As Slide = Nothing
        Dim slideMasterID As String = String.Empty
        Dim markerID As String = String.Empty
        Try
            Log.WriteMessage(" Connect.InsertPieSlide - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            'In order to place the selected slide at the right place
            slideIndex = PowerPointWrapper.GetSlideIndex()
            'add new slide
            PowerPointApplication.ActivePresentation.Slides.Add(slideIndex, PpSlideLayout.ppLayoutText)
            'get the added slide to manipulate
            slideObj = PowerPointApplication.ActivePresentation.Slides(slideIndex)
            markerID = slideObj.SlideID
            slideMasterID = PowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").Value.ToString & ":" & markerID
            'set the slide master ID
            slideObj.Tags.Add("SlideMasterID", slideMasterID)
            'set the slide type
            slideObj.Tags.Add("SlideName", "Q&A_QSlide")
            'set the slide id
            slideObj.Tags.Add("SlideID", markerID)
            slideObj.Tags.Add("IsPolled", "No")
            slideObj.Tags.Add("IsImagesAssociated", "No")
            slideObj.Tags.Add("AutoAlignment", CStr(True))
            slideObj.Tags.Add("FirstEdit", "0")
            slideObj.Tags.Add("ChartType", "Pie")
            'set current slide object
            CommonVariableDeclaration.PowerPointCurrentSlideObject = slideObj
            slideObj.Select()
            _publicFunctionsObject = New PublicFunctions
            ChartHelper.CheckForChartSetting(slideObj.Tags("SlideID"))
            'Check the default Bullet Format Style.
            CommonVariableDeclaration.DefaultAnswerBulletFormat = AnswerBulletFormat(CommonVariableDeclaration.DefaultAnswerBulletFormat)

            'Create the textbox place holder to enter the question
            'Chart and text place holder 

            For Each shapeObj In slideObj.Shapes
                If shapeCount = 0 Then
                    shapeObj.Name = "Q&A_questions"
                    shapeObj.TextFrame.TextRange.Text = question
                ElseIf shapeCount = 1 Then
                    shapeObj.Name = "Q&A_answers"
                    shapeObj.TextFrame.TextRange.Font.Size = 32
                    shapeObj.TextFrame.TextRange.Text = answer
                    shapeObj.TextFrame.TextRange.ParagraphFormat.Bullet.Style = CType(AnswerBulletFormat(CommonVariableDeclaration.DefaultAnswerBulletFormat), PpNumberedBulletStyle)
                    shapeObj.Width = 324
                    shapeObj.Height = 342
                    shapeObj.Top = 108
                    paragraphCount = shapeObj.TextFrame.TextRange.Paragraphs(-1).Count
                    ' Caps the count so the read at the next step stays within answersText.
                    If paragraphCount > 10 Then
                        paragraphCount = Constants.MAX_OPTION_COUNT
                    End If
                End If
                shapeCount = shapeCount + 1
            Next
            ' This runs after naming, as in the vertical slide, so the "Q&A_answers" lookup
            ' succeeds.
            AddAnswerOptionToArray(slideObj, answersText, paragraphCount)

            _chartsManagerObject.DrawChartObject(slideObj, "Pie", paragraphCount, True, Nothing)
            'CheckForAutoInsertObjects is second last call in chart drawing
            _publicFunctionsObject.CheckForAutoInsertObjects(slideObj)
        Catch ex As Exception
            Log.WriteMessage(" Connect.InsertPieSlide - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            Throw ex
        Finally
            Common_Functions.ReleaseObject(shapeObj)
            Common_Functions.ReleaseObject(_publicFunctionsObject)
            Common_Functions.ReleaseObject(slideObj)
            Log.WriteMessage(" Connect.InsertPieSlide - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub

#End Region

#Region "   Insert Doughnut Slide "

    ''' <summary>
    ''' This method will Insert a Doughtnut chart slides into the current presentation 
    ''' </summary>
    ''' <param name="question">Question Text</param>
    ''' <param name="answer">Slide Answer</param>
    ''' <remarks></remarks>
    Private Sub InsertDoughnutSlide(ByVal question As String, ByVal answer As String)
        Dim shapeCount As Integer
        Dim slideIndex As Integer
        Dim paragraphCount As Integer
        Dim answersText(9) As String
        Dim shapeObj As Shape = Nothing
        Dim slideObj As Slide = Nothing
        Dim slideMasterID As String = String.Empty
        Dim markerID As String = String.Empty
        Try
            Log.WriteMessage(" Connect.InsertDoughnutSlide - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            'In order to place the selected slide at the right place
            slideIndex = PowerPointWrapper.GetSlideIndex()
            'add new slide
            PowerPointApplication.ActivePresentation.Slides.Add(slideIndex, PpSlideLayout.ppLayoutText)
            'get the added slide to manipulate
            slideObj = PowerPointApplication.ActivePresentation.Slides(slideIndex)
            markerID = slideObj.SlideID
            slideMasterID = PowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").Value.ToString & ":" & markerID
            'set the slide master ID
            slideObj.Tags.Add("SlideMasterID", slideMasterID)
            'set the slide type
            slideObj.Tags.Add("SlideName", "Q&A_QSlide")
            'set the slide id
            slideObj.Tags.Add("SlideID", markerID)
            slideObj.Tags.Add("IsPolled", "No")
            slideObj.Tags.Add("IsImagesAssociated", "No")
            slideObj.Tags.Add("AutoAlignment", CStr(True))
            slideObj.Tags.Add("FirstEdit", "0")
            ' The chart drawn below is "Doughnut", while this tag is written as shown.
            slideObj.Tags.Add("ChartType", "Pie")
            'set current slide object
            CommonVariableDeclaration.PowerPointCurrentSlideObject = slideObj
            slideObj.Select()
            _publicFunctionsObject = New PublicFunctions
            ChartHelper.CheckForChartSetting(slideObj.Tags("SlideID"))
            'Check the default Bullet Format Style.
            CommonVariableDeclaration.DefaultAnswerBulletFormat = AnswerBulletFormat(CommonVariableDeclaration.DefaultAnswerBulletFormat)
            'Create the textbox place holder to enter the question
            'Chart and text place holder 
            For Each shapeObj In slideObj.Shapes
                If shapeCount = 0 Then
                    shapeObj.Name = "Q&A_questions"
                    shapeObj.TextFrame.TextRange.Text = question
                ElseIf shapeCount = 1 Then
                    shapeObj.Name = "Q&A_answers"
                    shapeObj.TextFrame.TextRange.Font.Size = 32
                    shapeObj.TextFrame.TextRange.Text = answer
                    shapeObj.TextFrame.TextRange.ParagraphFormat.Bullet.Style = CType(AnswerBulletFormat(CommonVariableDeclaration.DefaultAnswerBulletFormat), PpNumberedBulletStyle)
                    shapeObj.Width = 324
                    shapeObj.Height = 342
                    shapeObj.Top = 108
                    paragraphCount = shapeObj.TextFrame.TextRange.Paragraphs(-1).Count
                    ' Caps the count so the read stays within the 10-slot answersText.
                    If paragraphCount > 10 Then
                        paragraphCount = Constants.MAX_OPTION_COUNT
                    End If
                End If
                shapeCount = shapeCount + 1
            Next
            ' This must follow the naming loop, because the answers shape is looked up by name.
            AddAnswerOptionToArray(slideObj, answersText, paragraphCount)
            _chartsManagerObject.DrawChartObject(slideObj, "Doughnut", paragraphCount, True, Nothing)
            'CheckForAutoInsertObjects is second last call in chart drawing
            _publicFunctionsObject.CheckForAutoInsertObjects(slideObj)
        Catch ex As Exception
            Log.WriteMessage(" Connect.InsertDoughnutSlide - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            Throw ex
        Finally
            Common_Functions.ReleaseObject(shapeObj)
            Common_Functions.ReleaseObject(_publicFunctionsObject)
            Common_Functions.ReleaseObject(slideObj)
            Log.WriteMessage(" Connect.InsertDoughnutSlide - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub
#End Region


End Class
