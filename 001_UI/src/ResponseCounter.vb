' Adds a response-count shape named ResponseCounter to PowerPoint slides and keeps its text
' current while responses arrive. InsertResponseCounter and AutoInsert pick a builder from the
' shared DefaultResponseCounterStyle. The circle builder groups an alarm picture with a
' transparent oval, the other builder draws one coloured autoshape, and both replace any earlier
' ResponseCounter on the slide. Settings come from DataTables in GlobalDataSet whose names start
' with the presentation's PresentationID custom property, and a slide-level row takes precedence
' over the presentation default. DisplayString turns a count into the shown text and is used by
' every writer of the counter text except ResetResponseCounter. During polling the updaters read
' the shared NumberOfResponsesInteger and rewrite the text when it is a multiple of three,
' SetResponseCounterOnPollingClose writes the final value, and errors throughout are logged
' instead of raised.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.PowerPoint
Imports System.Data
Imports System.IO
Imports UI.CommonVariableDeclaration

''' <summary>
''' Per-instance fields hold the style and colour read from the settings tables. Geometry, default
''' colours, the running response count and the current slide all come from shared variables in
''' CommonVariableDeclaration.
''' </summary>
Public Class ResponseCounter
    Implements IObjectClass

#Region "PROPERTIES"
    ''' <summary>
    ''' Filled by ReadResponseCounterSettings from the slide-level setting or the presentation
    ''' default. InsertCounterImage reads it as the file-name part of the counter image path.
    ''' </summary>
    Private _responseCounterStyle As String = String.Empty
    ''' <summary>
    ''' Colour folder name for the counter image. It is set alongside the style in
    ''' ReadResponseCounterSettings and passed to GetImagePath.
    ''' </summary>
    Private _responseCounterColor As String = String.Empty
    ''' <summary>
    ''' Refreshed from PowerPointWrapper at the start of each method that needs the running
    ''' application, so no earlier value is relied on.
    ''' </summary>
    Private _powerpointApplicationObject As Microsoft.Office.Interop.PowerPoint.Application
#End Region

#Region "CLASS METHODS"

#Region "PUBLIC FUNCTIONS"


    ''' <summary>
    ''' Entry point for the current slide. If a shape named ResponseCounter already exists it is
    ''' only unhidden, so repeated use does not stack copies. Otherwise a new counter is built with
    ''' the message flag on and the delete flag off.
    ''' </summary>
    Public Sub InsertResponseCounter()
        Log.WriteMessage(" ResponseCounter.InsertResponseCounter.Event-  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        If ChartHelper.HasShape(PowerPointCurrentSlideObject, "ResponseCounter") Then
            PowerPointCurrentSlideObject.Shapes.Item("ResponseCounter").Visible = Microsoft.Office.Core.MsoTriState.msoTrue
        Else
            InsertResponseCounter(PowerPointCurrentSlideObject, True, False)
        End If
        Log.WriteMessage(" ResponseCounter.InsertResponseCounter.Event -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub


    ''' <summary>
    ''' Automatic insertion for a given slide. It runs only when the presentation setting
    ''' ResponseCounterAutoInsert reads exactly "Yes"; any other value leaves the slide unchanged.
    ''' Errors from the settings lookup are logged and not raised to the caller.
    ''' </summary>
    Public Sub AutoInsert(ByRef TempSlideObject As Microsoft.Office.Interop.PowerPoint.Slide)

        Try
            Log.WriteMessage(" ResponseCounter.AutoInsert -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            If Common_Functions.GetPublicFunctionObject().GetPresentationSettingValue("ResponseCounterAutoInsert") = "Yes" Then
                InsertResponseCounter(TempSlideObject, False, True)
            End If
        Catch ex As Exception
            Log.WriteMessage(" ResponseCounter.AutoInsert - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" ResponseCounter.AutoInsert -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub


    ''' <summary>
    ''' Dispatches on the shared DefaultResponseCounterStyle after lower-casing it. "circle" goes to
    ''' the grouped circle builder and the four names listed below go to InsertOtherResponseCounter.
    ''' Any other value falls through without adding a shape. Exceptions escaping either builder are
    ''' logged here.
    ''' </summary>
    Public Sub InsertResponseCounter(ByRef TempSlideObject As Microsoft.Office.Interop.PowerPoint.Slide, ByVal ShowMessageBoolean As Boolean,
                                     ByVal DeleteExistingShapeBoolean As Boolean)

        Try
            Log.WriteMessage(" ResponseCounter.InsertResponseCounter -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' Check for the response counter style setting (Circle, Square, ... etc).
            Select Case DefaultResponseCounterStyle.ToLower
                'The circle case is treated with a detailed function
                Case "circle"
                    ' Insert Circular Response Counter
                    InsertCircleResponseCounter(TempSlideObject, ShowMessageBoolean, DeleteExistingShapeBoolean)

                Case "oval", "rectangle", "rounded rectangle", "star"
                    ' Insert shapes for other types of counters
                    InsertOtherResponseCounter(TempSlideObject, ShowMessageBoolean, DeleteExistingShapeBoolean)
            End Select

        Catch ex As Exception
            Log.WriteMessage(" ResponseCounter.InsertResponseCounter - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" ResponseCounter.InsertResponseCounter -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub


    ''' <summary>
    ''' Builds the circle counter from two shapes, a small alarm picture and a transparent oval
    ''' holding the count text, grouped and named ResponseCounter. An existing ResponseCounter is
    ''' fetched first, handed to ChartHelper.CopyShapeProperties together with the new group, and
    ''' then deleted, so the slide ends with one counter.
    ''' </summary>
    Public Sub InsertCircleResponseCounter(ByRef TempSlideObject As Microsoft.Office.Interop.PowerPoint.Slide, ByVal ShowMessageBoolean As Boolean, ByVal DeleteExistingShapeBoolean As Boolean)

        Dim counterShape As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        Dim currentQuestionType As String = String.Empty
        Dim presentationID = String.Empty
        ' IIf evaluates both branches and returns Object, which is converted here to Single. While
        ' a slide is being converted, the shared shapeLeft, shapeTop, shapeWidth and shapeHeight
        ' are reused. Otherwise fixed defaults place an 80 by 60 box at 25, 463 in points.
        Dim left As Single = IIf(isConvertingSlide, shapeLeft, 25)
        Dim top As Single = IIf(isConvertingSlide, shapeTop, 463)
        Dim width As Single = IIf(isConvertingSlide, shapeWidth, 80)
        Dim height As Single = IIf(isConvertingSlide, shapeHeight, 60)

        Dim ResponseCounterShape As Shape = Nothing

        Try
            Log.WriteMessage(" ResponseCounter.InsertCircleResponseCounter -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            presentationID = String.Format("{0}_{1}", TempSlideObject.Application.ActivePresentation.CustomDocumentProperties("PresentationID").value, "ScoreDataTable")
            ' Guard on the SlideName tags of the target slide and of PowerPointCurrentSlideObject.
            ' Nothing is inserted when the target slide is none of Q&A_QSlide, TextingSlide or
            ' SignInSlide and the current slide is none of RankingSlide, RatingSlide or
            ' FocusSlide. In that case the user is told and the slide reference is released.
            If TempSlideObject.Tags("SlideName").Equals("Q&A_QSlide") = False AndAlso TempSlideObject.Tags("SlideName").Equals("TextingSlide") = False AndAlso PowerPointCurrentSlideObject.Tags("SlideName") <> "RankingSlide" AndAlso PowerPointCurrentSlideObject.Tags("SlideName") <> "RatingSlide" AndAlso PowerPointCurrentSlideObject.Tags("SlideName") <> "FocusSlide" AndAlso TempSlideObject.Tags("SlideName").Equals("SignInSlide") = False Then
                MessageBox.Show(My.Resources.ResponseCounterInsertOnQAMessage, APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Common_Functions.ReleaseObject(TempSlideObject)
                Log.WriteMessage(" ResponseCounter.InsertCircleResponseCounter -  Exit in Middle ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                Exit Sub
            End If

            ' Looked up before the new group takes the name ResponseCounter, so this reference
            ' stays on the old shape. A lookup failure is only logged and leaves counterShape as
            ' Nothing, which skips the copy-and-delete step below.
            Try
                counterShape = ChartHelper.GetShapeObject(TempSlideObject, "ResponseCounter")
            Catch ex As Exception
                Log.WriteMessage(" ResponseCounter.InsertCircleResponseCounter - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            End Try

            ChartHelper.CheckForChartSetting(TempSlideObject.Tags("SlideID"))

            ' Loads style and colour into this instance's fields before any shape is drawn, using
            ' the slide setting when present and the presentation default otherwise.
            ReadResponseCounterSettings(TempSlideObject)

            ' Logical inverse of the guard above, so only slides that passed it reach the drawing
            ' code.
            If TempSlideObject.Tags("SlideName").Equals("Q&A_QSlide") = True OrElse TempSlideObject.Tags("SlideName").Equals("TextingSlide") = True OrElse PowerPointCurrentSlideObject.Tags("SlideName") = "RankingSlide" OrElse PowerPointCurrentSlideObject.Tags("SlideName") = "RatingSlide" OrElse PowerPointCurrentSlideObject.Tags("SlideName") = "FocusSlide" OrElse TempSlideObject.Tags("SlideName").Equals("SignInSlide") = True Then
                Dim imagePath As String = ImagesPathString & "\AlarmSign.png"
                Log.WriteMessage("InsertCircleResponseCounter - image path" & imagePath, TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                ' The picture is anchored 21 points right of and 17 points above the oval's
                ' corner, then shrunk to 23 by 15; with the defaults that is 46, 446. It is named
                ' so that the grouping step can pick it by name.
                Dim shape As Shape = TempSlideObject.Shapes.AddPicture(imagePath, MsoTriState.msoFalse, MsoTriState.msoTrue, left + 21, top - 17, width, height)
                shape.Width = 23
                shape.Height = 15
                shape.Name = "alarm"


                ' The oval is created at the computed box and then forced to 65 by 65. It gets a
                ' fully transparent fill and a 6-point black outline, so only the ring and the
                ' text show.
                Dim counterTextShape As Shape = TempSlideObject.Shapes.AddShape(MsoAutoShapeType.msoShapeOval, left, top, width, height)
                counterTextShape.TextFrame.TextRange.Font.Color.RGB = RGB(CommonVariableDeclaration.DefaultResponseCounterTextColor.R, CommonVariableDeclaration.DefaultResponseCounterTextColor.G, CommonVariableDeclaration.DefaultResponseCounterTextColor.B)
                counterTextShape.TextEffect.FontName = "Arial"
                counterTextShape.Width = 65
                counterTextShape.Height = 65
                counterTextShape.Fill.Transparency = 1
                counterTextShape.Line.ForeColor.RGB = RGB(0, 0, 0)
                counterTextShape.Line.Weight = 6
                ' Word wrap off plus shrink-to-fit keeps longer texts such as "12 of 30" on one
                ' line inside the ring.
                counterTextShape.TextFrame.WordWrap = MsoTriState.msoFalse
                counterTextShape.TextFrame2.AutoSize = MsoAutoSize.msoAutoSizeTextToFitShape
                ' Starts from the number of stored responses for this slide's SlideID tag in the
                ' active presentation, so a counter added mid-poll shows the current total.
                Dim ResponseCount As Integer = Common_Functions.GetResponseListBySlideID(TempSlideObject.Tags("SlideID"), PowerPointWrapper.GetActivePresentationID).Count
                ' DisplayString is keyed by PowerPoint's numeric SlideID property, while the
                ' response list above is keyed by the SlideID tag.
                counterTextShape.TextFrame.TextRange.Text = DisplayString(TempSlideObject.SlideID, ResponseCount)
                counterTextShape.TextFrame.TextRange.ParagraphFormat.Alignment = PpParagraphAlignment.ppAlignCenter
                counterTextShape.TextFrame.TextRange.Font.Size = 20
                counterTextShape.Name = "counter"
                ' Range with the two names selects exactly the shapes created above. Grouping them
                ' yields the single shape that the updaters look up under the name
                ' ResponseCounter; the one-slide StartResponseCounter overload writes into this
                ' group's second member.
                ResponseCounterShape = TempSlideObject.Shapes.Range({"alarm", "counter"}).Group()
                ResponseCounterShape.Name = "ResponseCounter"

                ' Until Delete runs, both the old and the new shape carry the name
                ' ResponseCounter. A failure while copying is logged, and the new group stays on
                ' the slide either way.
                Try
                    If counterShape IsNot Nothing Then

                        ChartHelper.CopyShapeProperties(ResponseCounterShape, counterShape)

                        counterShape.Delete()
                    End If

                Catch ex As Exception
                    Log.WriteMessage(" ResponseCounter.InsertCircleResponseCounter - Exception1: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                Finally
                    Common_Functions.ReleaseObject(ResponseCounterShape)
                End Try
            End If
        Catch ex As Exception
            Log.WriteMessage(" ResponseCounter.InsertCircleResponseCounter - Exception2: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            ' These references go to Common_Functions.ReleaseObject on every path, because Exit
            ' Sub inside Try still runs Finally.
            Common_Functions.ReleaseObject(ResponseCounterShape)
            Common_Functions.ReleaseObject(counterShape)
            Log.WriteMessage(" ResponseCounter.InsertCircleResponseCounter -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub


    ''' <summary>
    ''' Builds a single autoshape counter for the oval, rectangle, rounded rectangle and star
    ''' styles. It is coloured from the shared default fill, text and border colours. Any existing
    ''' ResponseCounter is swapped out the same way the circle builder does it.
    ''' </summary>
    Public Sub InsertOtherResponseCounter(ByRef TempSlideObject As Microsoft.Office.Interop.PowerPoint.Slide, ByVal ShowMessageBoolean As Boolean, ByVal DeleteExistingShapeBoolean As Boolean)

        Dim counterShape As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        Dim currentQuestionType As String = String.Empty
        Dim presentationID = String.Empty
        Dim left As Single = IIf(isConvertingSlide, shapeLeft, 25)
        Dim top As Single = IIf(isConvertingSlide, shapeTop, 463)
        Dim width As Single = IIf(isConvertingSlide, shapeWidth, 80)
        Dim height As Single = IIf(isConvertingSlide, shapeHeight, 60)

        Dim ResponseCounterShape As Shape = Nothing

        Try
            Log.WriteMessage(" ResponseCounter.InsertOtherResponseCounter -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            presentationID = String.Format("{0}_{1}", TempSlideObject.Application.ActivePresentation.CustomDocumentProperties("PresentationID").value, "ScoreDataTable")
            ' Same slide-type check as in InsertCircleResponseCounter, but without the log line
            ' before exiting.
            If TempSlideObject.Tags("SlideName").Equals("Q&A_QSlide") = False AndAlso TempSlideObject.Tags("SlideName").Equals("TextingSlide") = False AndAlso PowerPointCurrentSlideObject.Tags("SlideName") <> "RankingSlide" AndAlso PowerPointCurrentSlideObject.Tags("SlideName") <> "RatingSlide" AndAlso PowerPointCurrentSlideObject.Tags("SlideName") <> "FocusSlide" AndAlso TempSlideObject.Tags("SlideName").Equals("SignInSlide") = False Then
                MessageBox.Show(My.Resources.ResponseCounterInsertOnQAMessage, APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Common_Functions.ReleaseObject(TempSlideObject)
                Exit Sub
            End If

            Try
                ' Shapes.Item raises when no shape has this name. The empty Catch turns that into
                ' counterShape = Nothing, meaning there is nothing to replace.
                counterShape = TempSlideObject.Shapes.Item("ResponseCounter")
            Catch
            End Try

            ChartHelper.CheckForChartSetting(TempSlideObject.Tags("SlideID"))

            ReadResponseCounterSettings(TempSlideObject)

            ' Only these five SlideName tests lead to drawing. A slide that passed the guard above
            ' on a different condition leaves this method without a new shape.
            If TempSlideObject.Tags("SlideName").Equals("Q&A_QSlide") = True OrElse TempSlideObject.Tags("SlideName").Equals("TextingSlide") = True OrElse PowerPointCurrentSlideObject.Tags("SlideName") = "RankingSlide" OrElse PowerPointCurrentSlideObject.Tags("SlideName") = "RatingSlide" OrElse PowerPointCurrentSlideObject.Tags("SlideName") = "FocusSlide" Then

                ' Add the shape
                Select Case DefaultResponseCounterStyle
                    ' Compared as stored, without the lower-casing done in InsertResponseCounter,
                    ' so only these exact capitalisations create a shape. Otherwise
                    ' ResponseCounterShape stays Nothing, and the first property set below throws
                    ' into the outer Catch.
                    Case "Oval"
                        ResponseCounterShape = TempSlideObject.Shapes.AddShape(MsoAutoShapeType.msoShapeOval, left, top, width, height)
                    Case "Rectangle"
                        ResponseCounterShape = TempSlideObject.Shapes.AddShape(MsoAutoShapeType.msoShapeRectangle, left, top, width, height)
                    Case "Rounded Rectangle"
                        ResponseCounterShape = TempSlideObject.Shapes.AddShape(MsoAutoShapeType.msoShapeRoundedRectangle, left, top, width, height)
                    Case "Star"
                        ResponseCounterShape = TempSlideObject.Shapes.AddShape(MsoAutoShapeType.msoShape5pointStar, left, top, width, height)
                End Select

                ' RGB packs the shared colour components into the integer PowerPoint expects.
                ' Fill, text and border each take their own default colour.
                ResponseCounterShape.Fill.ForeColor.RGB = RGB(CommonVariableDeclaration.DefaultResponseCounterFillColor.R, CommonVariableDeclaration.DefaultResponseCounterFillColor.G, CommonVariableDeclaration.DefaultResponseCounterFillColor.B)
                ResponseCounterShape.TextFrame.TextRange.Font.Color.RGB = RGB(CommonVariableDeclaration.DefaultResponseCounterTextColor.R, CommonVariableDeclaration.DefaultResponseCounterTextColor.G, CommonVariableDeclaration.DefaultResponseCounterTextColor.B)
                ResponseCounterShape.Line.ForeColor.RGB = RGB(CommonVariableDeclaration.DefaultResponseCounterBorderColor.R, CommonVariableDeclaration.DefaultResponseCounterBorderColor.G, CommonVariableDeclaration.DefaultResponseCounterBorderColor.B)
                ' Same one-line, shrink-to-fit text setup as the circle counter.
                ResponseCounterShape.TextFrame.WordWrap = MsoTriState.msoFalse
                ResponseCounterShape.TextFrame2.AutoSize = MsoAutoSize.msoAutoSizeTextToFitShape
                ' The initial value is the stored response count for the SlideID tag, formatted by
                ' DisplayString.
                Dim ResponseCount As Integer = Common_Functions.GetResponseListBySlideID(TempSlideObject.Tags("SlideID"), PowerPointWrapper.GetActivePresentationID).Count
                ResponseCounterShape.TextFrame.TextRange.Text = DisplayString(TempSlideObject.SlideID, ResponseCount)
                ResponseCounterShape.TextFrame.TextRange.ParagraphFormat.Alignment = PpParagraphAlignment.ppAlignCenter
                ResponseCounterShape.TextFrame.TextRange.Font.Size = 20
                ' The name is set last, after counterShape already holds the old shape, so the
                ' earlier lookup cannot return this new one.
                ResponseCounterShape.Name = "ResponseCounter"

                ' The new and old counters pass through ChartHelper.CopyShapeProperties before the
                ' old one is deleted. Errors are logged, and the new shape remains.
                Try
                    If counterShape IsNot Nothing Then

                        ChartHelper.CopyShapeProperties(ResponseCounterShape, counterShape)

                        counterShape.Delete()
                    End If

                Catch ex As Exception
                    Log.WriteMessage(" ResponseCounter.InsertOtherResponseCounter - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
                Finally
                    Common_Functions.ReleaseObject(ResponseCounterShape)
                End Try
            End If
        Catch ex As Exception
            Log.WriteMessage(" ResponseCounter.InsertOtherResponseCounter - Exception1: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            Common_Functions.ReleaseObject(ResponseCounterShape)
            Common_Functions.ReleaseObject(counterShape)
            Log.WriteMessage(" ResponseCounter.InsertOtherResponseCounter -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub


    ''' <summary>
    ''' Live update through the shared CurrentResponseCounterShape reference rather than a name
    ''' lookup on the slide. It does nothing when that reference is Nothing.
    ''' </summary>
    Public Sub SetResponseCounter(ByRef TempSlideObject As Microsoft.Office.Interop.PowerPoint.Slide)

        Try
            Log.WriteMessage("ResponseCounter.StartResponseCounter - Start", TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            If CommonVariableDeclaration.CurrentResponseCounterShape IsNot Nothing Then

                ' Text is rewritten only when the shared count is a multiple of three. At 3, 6 and
                ' 9 it changes, at 4 and 5 it keeps the last value, and a count of 0 also passes.
                ' The display can therefore lag the true count by up to two until polling closes.
                If NumberOfResponsesInteger Mod 3 = 0 Then
                    CommonVariableDeclaration.CurrentResponseCounterShape.TextFrame.TextRange.Text = DisplayString(
                        TempSlideObject.SlideID, NumberOfResponsesInteger)
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage(" ResponseCounter.SetResponseCounter - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            Log.WriteMessage("ResponseCounter.StartResponseCounter - End", TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub


    ''' <summary>
    ''' Finds the slide by PowerPoint's numeric SlideID and refreshes the text of its
    ''' ResponseCounter shape when the count is a multiple of three. The CounterInteger argument is
    ''' replaced by the shared NumberOfResponsesInteger, so the shared count is what appears.
    ''' </summary>
    Public Sub StartResponseCounter(ByVal SlideID As Integer, ByVal CounterInteger As Integer)
        Dim TempSlideObject As Microsoft.Office.Interop.PowerPoint.Slide = Nothing

        Try
            Log.WriteMessage(" ResponseCounter.StartResponseCounter -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            TempSlideObject = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(SlideID)

            ' A missing shape makes Shapes.Item raise, and this inner Catch logs it. The slide
            ' reference is still released in the outer Finally.
            Try
                If TempSlideObject.Shapes.Item("ResponseCounter") IsNot Nothing Then
                    CounterInteger = NumberOfResponsesInteger

                    If CounterInteger Mod 3 = 0 Then
                        TempSlideObject.Shapes.Item("ResponseCounter").TextFrame.TextRange.Text = DisplayString(TempSlideObject.SlideID, CounterInteger)

                    End If
                End If

            Catch ex As Exception
                Log.WriteMessage(" ResponseCounter.StartResponseCounter - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            End Try
        Catch ex As Exception
            Log.WriteMessage(" ResponseCounter.StartResponseCounter - Exception1: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            Common_Functions.ReleaseObject(TempSlideObject)
            Log.WriteMessage(" ResponseCounter.StartResponseCounter -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub


    ''' <summary>
    ''' Overload for a slide already in hand. It writes into the second member of the grouped shape,
    ''' the layout produced by InsertCircleResponseCounter, and again only when the shared count is
    ''' a multiple of three. For an ungrouped counter, GroupItems raises and the Catch logs it.
    ''' </summary>
    Public Sub StartResponseCounter(ByRef TempSlideObject As Microsoft.Office.Interop.PowerPoint.Slide)

        Try
            Log.WriteMessage("ResponseCounter.StartResponseCounter - Start", TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            If TempSlideObject.Shapes.Item("ResponseCounter") IsNot Nothing Then
                If NumberOfResponsesInteger Mod 3 = 0 Then
                    TempSlideObject.Shapes.Item("ResponseCounter").GroupItems.Item(2).TextFrame.TextRange.Text = DisplayString(TempSlideObject.SlideID, NumberOfResponsesInteger)

                End If
            End If
        Catch ex As Exception
            Log.WriteMessage(" ResponseCounter.StartResponseCounter - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            Log.WriteMessage("ResponseCounter.StartResponseCounter - End", TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub


    ''' <summary>
    ''' Final update when polling closes, with no multiple-of-three filter. The current text is
    ''' parsed as an integer; if it parses and is lower than the shared count it is raised. For
    ''' example, a shown 12 with 14 responses becomes 14, while a shown 14 with 14 responses stays.
    ''' </summary>
    Public Sub SetResponseCounterOnPollingClose(ByVal SlideID As Integer, ByVal CounterInteger As Integer)
        Dim TempSlideObject As Microsoft.Office.Interop.PowerPoint.Slide = Nothing

        Try
            Log.WriteMessage(" ResponseCounter.SetResponseCounterOnPollingClose -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            TempSlideObject = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(SlideID)

            Try
                Dim lastResponseCounter As Integer = 0
                If TempSlideObject.Shapes.Item("ResponseCounter") IsNot Nothing Then
                    If Integer.TryParse(TempSlideObject.Shapes.Item("ResponseCounter").TextFrame.TextRange.Text, lastResponseCounter) Then
                        'compare the response counter value
                        If NumberOfResponsesInteger > lastResponseCounter Then
                            'set value to must no of responses
                            CounterInteger = NumberOfResponsesInteger
                            TempSlideObject.Shapes.Item("ResponseCounter").TextFrame.TextRange.Text = DisplayString(TempSlideObject.SlideID, CounterInteger)
                        End If
                    Else
                        'response counter is not shown
                        CounterInteger = NumberOfResponsesInteger
                        TempSlideObject.Shapes.Item("ResponseCounter").TextFrame.TextRange.Text = DisplayString(TempSlideObject.SlideID, CounterInteger)
                    End If

                End If
            Catch ex As Exception
                Log.WriteMessage(" ResponseCounter.SetResponseCounterOnPollingClose - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            End Try
        Catch ex As Exception
            Log.WriteMessage(" ResponseCounter.SetResponseCounterOnPollingClose - Exception1: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            ' The slide reference is released on every path, including a lookup failure inside the
            ' inner Try.
            Common_Functions.ReleaseObject(TempSlideObject)
            Log.WriteMessage(" ResponseCounter.SetResponseCounterOnPollingClose -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub


    ''' <summary>
    ''' Shared helper that only sets the visibility of the shape named AnswerNowIndicator on the
    ''' slide with the given SlideID. A missing slide or shape is logged.
    ''' </summary>
    Public Shared Sub DisplayResponseCounter(ByVal SlideID As Integer, ByVal Visibility As MsoTriState)
        Dim ResponseCounterShape As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        Dim powerPointSlideObject As Microsoft.Office.Interop.PowerPoint.Slide = Nothing

        Try
            Log.WriteMessage(" ResponseCounter.DisplayResponseCounter -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            Dim powerpointApplicationObject As Microsoft.Office.Interop.PowerPoint.Application = PowerPointWrapper.GetPowerPointApplicationObject()
            powerPointSlideObject = powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(SlideID)
            ResponseCounterShape = powerPointSlideObject.Shapes("AnswerNowIndicator")
            ResponseCounterShape.Visible = Visibility
        Catch ex As Exception
            Log.WriteMessage(" ResponseCounter.DisplayResponseCounter - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            Common_Functions.ReleaseObject(ResponseCounterShape)
            Common_Functions.ReleaseObject(powerPointSlideObject)
            Log.WriteMessage(" ResponseCounter.DisplayResponseCounter -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub


    ''' <summary>
    ''' Sets the ResponseCounter text back to "0" on the given slide, found through
    ''' ChartHelper.GetShapeObject. The plain "0" is written directly, without the "of" total that
    ''' DisplayString may add. When the lookup returns Nothing the slide is left as is.
    ''' </summary>
    Public Shared Function ResetResponseCounter(ByRef ppslide As Microsoft.Office.Interop.PowerPoint.Slide)
        Dim ResponseCounterShape As Microsoft.Office.Interop.PowerPoint.Shape = Nothing

        Try
            Log.WriteMessage(" ResponseCounter.ResetResponseCounter -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ResponseCounterShape = ChartHelper.GetShapeObject(ppslide, "ResponseCounter")

            If IsNothing(ResponseCounterShape) = False Then
                ResponseCounterShape.TextFrame.TextRange.Text = "0"
            End If
        Catch ex As Exception
            Log.WriteMessage(" ResponseCounter.ResetResponseCounter - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            Common_Functions.ReleaseObject(ResponseCounterShape)
        End Try

        Log.WriteMessage(" ResponseCounter.ResetResponseCounter -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

    End Function


    ''' <summary>
    ''' Resolves each counter setting in two steps. It first looks for a row in the slide settings
    ''' table that matches this slide's SlideID tag and the setting name; otherwise it takes the
    ''' column from the first row of the presentation settings table. If a table or column is
    ''' missing, the exception is logged and the fields keep their earlier values.
    ''' </summary>
    Public Sub ReadResponseCounterSettings(ByRef PowerpointSlideObject As Microsoft.Office.Interop.PowerPoint.Slide)
        Dim presentationSettingsTableName As String = String.Empty
        Dim SlideSettingsTableName As String = String.Empty
        Dim whereClause As String = String.Empty

        Try
            Log.WriteMessage(" ResponseCounter.ReadResponseCounterSettings -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' Both table names are built from the PresentationID custom document property, so each
            ' presentation has its own tables in GlobalDataSet.
            presentationSettingsTableName = PowerpointSlideObject.Application.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable"
            SlideSettingsTableName = PowerpointSlideObject.Application.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_SlideSettingsDataTable"
            ' The tag is wrapped in quotes, so DataTable.Select compares slideID as text.
            whereClause = String.Format("slideID='{0}'", CStr(PowerpointSlideObject.Tags("SlideID")))

            If GlobalDataSet.Tables(SlideSettingsTableName).Select(whereClause & " and SettingName='responseCounterStyle'").Length > 0 Then
                _responseCounterStyle = GlobalDataSet.Tables(SlideSettingsTableName).Select(whereClause & " and SettingName='responseCounterStyle'")(0).Item("SettingValue").ToString()
            Else
                _responseCounterStyle = CType(GlobalDataSet.Tables(presentationSettingsTableName).Rows(0).Item("responseCounterStyle"), String)
            End If
            ' Colour is resolved with the same slide-then-presentation fallback and feeds the
            ' image folder in GetImagePath.
            If GlobalDataSet.Tables(SlideSettingsTableName).Select(whereClause & " and SettingName='InsertObjectUsingColor'").Length > 0 Then
                _responseCounterColor = GlobalDataSet.Tables(SlideSettingsTableName).Select(whereClause & " and SettingName='InsertObjectUsingColor'")(0).Item("SettingValue").ToString()
            Else
                _responseCounterColor = CType(GlobalDataSet.Tables(presentationSettingsTableName).Rows(0).Item("InsertObjectUsingColor"), String)
            End If
            ' The lookups below run only when no slide conversion is in progress.
            If isConvertingSlide = False Then
                If GlobalDataSet.Tables(SlideSettingsTableName).Select(whereClause & " and SettingName='responseCounterTextColor'").Length > 0 Then
                    _responseCounterStyle = GlobalDataSet.Tables(SlideSettingsTableName).Select(whereClause & " and SettingName='responseCounterTextColor'")(0).Item("SettingValue").ToString()
                Else
                    _responseCounterStyle = CType(GlobalDataSet.Tables(presentationSettingsTableName).Rows(0).Item("responseCounterTextColor"), String)
                End If

                If GlobalDataSet.Tables(SlideSettingsTableName).Select(whereClause & " and SettingName='responseCounterFillColor'").Length > 0 Then
                    _responseCounterStyle = GlobalDataSet.Tables(SlideSettingsTableName).Select(whereClause & " and SettingName='responseCounterFillColor'")(0).Item("SettingValue").ToString()
                Else
                    _responseCounterStyle = CType(GlobalDataSet.Tables(presentationSettingsTableName).Rows(0).Item("responseCounterFillColor"), String)
                End If

                If GlobalDataSet.Tables(SlideSettingsTableName).Select(whereClause & " and SettingName='responseCounterBorderColor'").Length > 0 Then
                    _responseCounterStyle = GlobalDataSet.Tables(SlideSettingsTableName).Select(whereClause & " and SettingName='responseCounterBorderColor'")(0).Item("SettingValue").ToString()
                Else
                    _responseCounterStyle = CType(GlobalDataSet.Tables(presentationSettingsTableName).Rows(0).Item("responseCounterBorderColor"), String)
                End If
            End If

        Catch ex As Exception
            Log.WriteMessage(" ResponseCounter.ReadResponseCounterSettings - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" ResponseCounter.ReadResponseCounterSettings -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Builds ImagesPathString\objects\&lt;colour&gt;\&lt;style&gt;.png; style Star and colour Blue
    ''' give ...\objects\Blue\Star.png. A missing file shows an error box and returns an empty
    ''' string, which InsertCounterImage treats as no insert.
    ''' </summary>
    Private Function GetImagePath(ByVal responseCounterStyle As String, ByVal responseCounterColor As String) As String
        Dim imagePath As String = String.Empty
        Try
            Log.WriteMessage(" ResponseCounter.GetImagePath -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            imagePath = ImagesPathString & "\objects\" & responseCounterColor & "\" & responseCounterStyle & ".png"
            If File.Exists(imagePath) = False Then
                MessageBox.Show(My.Resources.ResponseCounterImageNotFoundMessage, APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return String.Empty
            End If
        Catch ex As Exception
            Log.WriteMessage(" ResponseCounter.GetImagePath - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" ResponseCounter.GetImagePath -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Return imagePath
    End Function

    ''' <summary>
    ''' Formats a count according to the responseCounterDisplayValue setting, taking the slide row
    ''' first and the presentation default otherwise. "# of Votes Received" gives the bare number,
    ''' and "# of Votes Received of # of Votes" appends a total. Any other value, or any exception,
    ''' returns Counter as plain text, because displayText starts with that.
    ''' </summary>
    Public Function DisplayString(ByVal SlideID As Integer, ByVal Counter As Integer) As String
        Dim tempObjectsDataTable As String = String.Empty
        Dim slideSettingstableName As String = String.Empty
        Dim participantInfoTableName As String = String.Empty
        Dim whereClause As String = String.Empty
        Dim responseCounterDisplayValue As String = String.Empty
        Dim inputSource As String = String.Empty
        Dim displayText As String = Counter.ToString()
        Dim TempSlideObject As Microsoft.Office.Interop.PowerPoint.Slide = Nothing
        Dim participantInfoTable As DataTable = Nothing

        Try
            Log.WriteMessage(" ResponseCounter.DisplayString -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            TempSlideObject = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(SlideID)
            tempObjectsDataTable = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable"
            slideSettingstableName = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_SlideSettingsDataTable"
            participantInfoTableName = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_ParticipantInfoDataTable"


            Dim presentationObjectTable As DataTable = New DataTable()
            Dim slideSettingsTable As DataTable = New DataTable()

            presentationObjectTable = GlobalDataSet.Tables(tempObjectsDataTable)
            slideSettingsTable = GlobalDataSet.Tables(slideSettingstableName)
            Dim dt As DataTable = GlobalDataSet.Tables(participantInfoTableName)
            ' participantInfoTable is filled through
            ' Common_Functions.FetchDataTableFromGlobalDataSet from the presentation's
            ' participant-info table. The cases below check it for Nothing before reading its
            ' Count.
            Common_Functions.FetchDataTableFromGlobalDataSet(participantInfoTable, dt)
            whereClause = String.Format("slideID='{0}'", SlideID)

            If slideSettingsTable.Select(whereClause & " and SettingName='responseCounterDisplayValue'").Length > 0 Then
                responseCounterDisplayValue = slideSettingsTable.Select(whereClause & " and SettingName='responseCounterDisplayValue'")(0).Item("SettingValue").ToString()
            Else
                responseCounterDisplayValue = CStr(presentationObjectTable.Rows(0).Item("responseCounterDisplayValue"))
            End If

            ' inputSource always comes from the presentation row, with no per-slide override.
            inputSource = CStr(presentationObjectTable.Rows(0).Item("inputSource"))

            Select Case responseCounterDisplayValue
                Case "# of Votes Received"
                    displayText = Counter.ToString()
                Case "# of Votes Received of # of Votes"
                    ' With inputSource "Response Devices", the total is the participant Count:
                    ' counter 7 and Count 20 give "7 of 20". A Count of 0, or no table, keeps the
                    ' bare number.
                    If inputSource.Equals("Response Devices") Then
                        If (participantInfoTable IsNot Nothing) AndAlso (CInt(participantInfoTable.Rows(0).Item("Count")) > 0) Then
                            displayText = String.Format("{0} of {1}", Counter.ToString(),
                            participantInfoTable.Rows(0).Item("Count").ToString())
                        End If
                    Else
                        ' For any other input source the total is capped at 5: Count 3 gives "7 of
                        ' 3", Count 8 gives "7 of 5", and a missing table also gives "7 of 5". An
                        ' empty table makes Rows(0) raise, so the Catch leaves the bare number.
                        If (participantInfoTable IsNot Nothing) Then
                            If CInt(participantInfoTable.Rows(0).Item("Count")) < 5 Then
                                displayText = String.Format("{0} of {1}", Counter.ToString(), participantInfoTable.Rows(0).Item("Count"))
                            Else
                                displayText = String.Format("{0} of 5", Counter.ToString())
                            End If
                        Else
                            displayText = String.Format("{0} of 5", Counter.ToString())
                        End If
                    End If
            End Select

        Catch ex As Exception
            Log.WriteMessage(" ResponseCounter.DisplayString - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            Common_Functions.ReleaseObject(TempSlideObject)
            Log.WriteMessage(" ResponseCounter.DisplayString -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Return displayText
    End Function

    ''' <summary>
    ''' Inserts the style and colour image as a picture named PictureShape, placed and sized from
    ''' the shared shapeLeft, shapeTop, shapeWidth and shapeHeight. Settings are read first because
    ''' GetImagePath uses the fields they fill, and an empty path skips the insert.
    ''' </summary>
    Public Sub InsertCounterImage(ByRef slide As Slide)
        Try
            Log.WriteMessage(" ResponseCounter.InsertCounterImage -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ReadResponseCounterSettings(slide)
            Dim imagePath As String = GetImagePath(_responseCounterStyle, _responseCounterColor)
            If imagePath.Equals(String.Empty) = False Then
                Dim shape As Shape = slide.Shapes.AddPicture(imagePath, MsoTriState.msoFalse, MsoTriState.msoTrue, shapeLeft, shapeTop, shapeWidth, shapeHeight)
                shape.Name = "PictureShape"
                Common_Functions.ReleaseObject(shape)
            End If
        Catch ex As Exception
            Log.WriteMessage(" ResponseCounter.InsertCounterImage - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        Log.WriteMessage(" ResponseCounter.InsertCounterImage -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub
#End Region

#End Region

End Class
