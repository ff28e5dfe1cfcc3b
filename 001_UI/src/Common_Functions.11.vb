' Shared helpers for a PowerPoint add-in. They build a detailed text for an exception, decide
' whether a slide is a polling slide from its "SlideName" tag, count those slides, count a slide's
' answer paragraphs, and show or hide a results chart from a ShowResults setting.
' CountPollingSlides calls IsPollingSlide on every slide. HideShowSlideResults reads the shared
' GlobalDataSet and PowerPointCurrentSlideObject, so both must be filled before it runs. Each
' function catches and logs its own errors through Log and returns a default (empty string, False,
' 0 or the partial result) instead of throwing.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core

Partial Module Common_Functions
    ''' <summary>
    ''' GetExceptionDetailMessage - This functions is used to show detailed error messages for all the exceptions.
    ''' </summary>
    Public Function GetExceptionDetailMessage(ByRef ex As System.Exception) As String
        ' Each segment is added inside its own Try, so a property that throws drops only that
        ' segment and the text built so far is kept.
        Dim ExceptionMessage As String = String.Empty
        Try
            Log.WriteMessage(" Common Functions.GetExceptionDetailMessage - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            Try
                ' When ex is Nothing, every block below throws and is logged, and the function
                ' returns an empty string.
                ExceptionMessage = " - Exception: " & ex.Message
            Catch e As Exception
                Log.WriteMessage("Common Function.GetExceptionDetailMessage - Exception1: " & e.Message & "    Details: " & e.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            End Try
            Try
                ExceptionMessage = ExceptionMessage & " - Details: " & ex.StackTrace.ToString
            Catch e As Exception
                Log.WriteMessage("Common Function.GetExceptionDetailMessage - Exception2: " & e.Message & "    Details: " & e.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            End Try
            Try
                ' IIf evaluates both branches before choosing one, which is harmless here because
                ' reading HelpLink twice has no side effect.
                ExceptionMessage = ExceptionMessage & " - HelpLink: " & IIf(String.IsNullOrEmpty(ex.HelpLink), "none", ex.HelpLink)
            Catch e As Exception
                Log.WriteMessage("Common Function.GetExceptionDetailMessage - Exception3: " & e.Message & "    Details: " & e.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            End Try
            Try
                ' When the exception has no inner exception, reading ex.InnerException.Message
                ' throws, so this segment is left out entirely and an Exception4 entry is logged.
                ExceptionMessage = ExceptionMessage & " - Inner Exception: " & IIf(String.IsNullOrEmpty(ex.InnerException.Message), "none", ex.InnerException.Message)
            Catch e As Exception
                Log.WriteMessage("Common Function.GetExceptionDetailMessage - Exception4: " & e.Message & "    Details: " & e.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            End Try
            Try
                ExceptionMessage = ExceptionMessage & " - Source: " & IIf(String.IsNullOrEmpty(ex.Source), "none", ex.Source)
            Catch e As Exception
                Log.WriteMessage("Common Function.GetExceptionDetailMessage - Exception5: " & e.Message & "    Details: " & e.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            End Try
            Try
                ' TargetSite is Nothing for an exception that was never thrown, and then this
                ' segment and the next one are skipped the same way.
                ExceptionMessage = ExceptionMessage & " - TargetSiteName: " & IIf(String.IsNullOrEmpty(ex.TargetSite.Name), "none", ex.TargetSite.Name)
            Catch e As Exception
                Log.WriteMessage("Common Function.GetExceptionDetailMessage - Exception6: " & e.Message & "    Details: " & e.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            End Try
            Try
                ExceptionMessage = ExceptionMessage & " - TargetSiteDeclaringTypeName: " & IIf(String.IsNullOrEmpty(ex.TargetSite.DeclaringType.Name), "none", ex.TargetSite.DeclaringType.Name)
            Catch e As Exception
                Log.WriteMessage("Common Function.GetExceptionDetailMessage - Exception7: " & e.Message & "    Details: " & e.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            End Try

        Catch ex1 As Exception
            Log.WriteMessage("Common Function.GetExceptionDetailMessage - Exception8: " & ex1.Message & "    Details: " & ex1.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.GetExceptionDetailMessage - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        ' Example result: " - Exception: Bad value - Details: at X.Y() - HelpLink: none - Source:
        ' App - TargetSiteName: Y - TargetSiteDeclaringTypeName: X".
        Return ExceptionMessage
    End Function
    ''' <summary>
    ''' method will return true if the current slide is polling slide else false;
    ''' </summary>
    Public Function IsPollingSlide(ByRef ppSlideObj As PowerPoint.Slide) As Boolean
        Dim bPollingSlide As Boolean = False
        Try
            Log.DoLogging("Common Function.IsPollingSlide - Start")
            ' A slide whose tag value is not one of the listed names falls to Case Else and gives
            ' False.
            Select Case ppSlideObj.Tags("SlideName")
                Case "MultiVoteSlide", "Q&A_QSlide", "RatingSlide", "TextingSlide", "RankingSlide", "SignInSlide", "FocusSlide"
                    bPollingSlide = True
                Case Else
                    bPollingSlide = False
            End Select
        Catch ex As Exception
            ' If the slide object fails, for example because it is Nothing, the error is logged
            ' and the function returns False.
            Log.WriteMessage("Common Function.IsPollingSlide - Normal_Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            Log.DoLogging("Common Function.IsPollingSlide - End")
        End Try
        Return bPollingSlide
    End Function
    ''' <summary>
    ''' Method is used to count the polling slides present in the PPT.
    ''' </summary>
    Public Function CountPollingSlides(ByRef Pres As PowerPoint.Presentation)
        Dim iCountSlide As Integer = 0

        Try
            Log.DoLogging(" Connect.CountEZVoteSlides - Start: ")
            ' IsPollingSlide handles its own errors, so this Catch only runs if Pres or its Slides
            ' collection fails, and then the count is 0.
            For Each ppSlide As PowerPoint.Slide In Pres.Slides
                If IsPollingSlide(ppSlide) Then
                    iCountSlide += 1
                End If
            Next
        Catch ex As Exception

            Log.WriteMessage(" Connect.PowerPointApplication_CountEZVoteSlides - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            Log.DoLogging(" Connect.CountEZVoteSlides - End: ")

        End Try
        Return iCountSlide
    End Function
    ''' <summary>
    ''' GetTotalAnswerOptionsCount - This function is used to get the total count of answer options on the slide.
    ''' </summary>
    ''' <returns>Return the number of answer options.</returns>
    Public Function GetTotalAnswerOptionsCount(ByRef ppSlideObj As PowerPoint.Slide) As Integer
        Dim iTotalAnswerOptions As Integer = 0
        Try
            Log.WriteMessage(" Connect.GetTotalAnswerOptionsCount - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            ' Paragraphs(-1, -1) returns every paragraph in the text, so each line in the answers
            ' box counts as one option. Example: 4 lines here plus 2 in "Q&A_answers_New" gives 6.
            ' If "Q&A_answers" is missing, the exception skips the second box and the function
            ' returns 0.
            iTotalAnswerOptions = ppSlideObj.Shapes("Q&A_answers").TextFrame.TextRange.Paragraphs(-1, -1).Count
            If HasShape(ppSlideObj, "Q&A_answers_New") Then
                iTotalAnswerOptions += ppSlideObj.Shapes("Q&A_answers_New").TextFrame.TextRange.Paragraphs(-1, -1).Count
            End If


        Catch ex As Exception
            Log.WriteMessage(" Common Function.GetTotalAnswerOptionsCount - Exception2: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Connect.GetTotalAnswerOptionsCount - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Return iTotalAnswerOptions
    End Function
    ''' <summary>
    ''' HideShowSlideResults - This function is used to hide/show chart result based on show result value.
    ''' </summary>
    Public Function HideShowSlideResults(ByRef ppCahrtShapeObj As PowerPoint.Shape)
        Dim strPresentationDataTable As String = String.Empty
        Dim strSlideDataTable As String = String.Empty
        Dim strShowResultsValue As String = String.Empty
        Try
            Log.WriteMessage(" Connect.HideShowSlideResults - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            Dim ppApplication As PowerPoint.Application = GetPowerPointApplicationObject()
            ' The table names are keyed by the presentation's "PresentationID" custom property.
            ' For example, an ID of "P1" gives "P1_PresentationSettingsDataTable" and
            ' "P1_SlideSettingsDataTable".
            strPresentationDataTable = ppApplication.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable"
            strSlideDataTable = ppApplication.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_SlideSettingsDataTable"
            ' A slide-level ShowResults row takes priority over the presentation default. The
            ' slide is taken from PowerPointCurrentSlideObject, not from the shape passed in, so
            ' the chart is expected to sit on the current slide.
            If GlobalDataSet.Tables(strSlideDataTable).Select("slideID='" & PowerPointCurrentSlideObject.Tags("SlideID").ToString & "' and SettingName='ShowResults'").Length > 0 Then
                strShowResultsValue = GlobalDataSet.Tables(strSlideDataTable).Select("slideID='" & PowerPointCurrentSlideObject.Tags("SlideID").ToString & "' and SettingName='ShowResults'")(0)("SettingValue").ToString
            Else
                ' The fallback reads only the first row of the presentation table. If that table
                ' has no rows, the exception leaves the chart's visibility unchanged.
                strShowResultsValue = GlobalDataSet.Tables(strPresentationDataTable).Rows(0)("ShowResults")
            End If

            ' An empty setting leaves the shape exactly as it was.
            If Not String.IsNullOrEmpty(strShowResultsValue) Then
                ' Only "No", in any letter case, hides the chart. Any other value, such as "Yes",
                ' makes it visible.
                If strShowResultsValue.Equals("No", System.StringComparison.CurrentCultureIgnoreCase) Then
                    ppCahrtShapeObj.Visible = MsoTriState.msoFalse
                    ' Hiding the chart also calls HideTextBoxDataLabels on the current slide. The
                    ' show branch makes no matching call.
                    Call HideTextBoxDataLabels(PowerPointCurrentSlideObject)
                Else
                    ppCahrtShapeObj.Visible = MsoTriState.msoTrue
                End If
            End If


        Catch ex As Exception
            Log.WriteMessage(" Common Function.HideShowSlideResults - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Connect.HideShowSlideResults - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Function

    ''' <summary>
    ''' A value type, so assigning it copies both the polling-group count and the Base string.
    ''' </summary>
    Public Structure PollingGroupsStructure
        Public PollingGroups As Integer
        Public [Base] As String
    End Structure
End Module
