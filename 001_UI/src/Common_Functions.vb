' Shared helpers for code that drives PowerPoint through its interop API, built around slide
' bookkeeping, timing and lazily created helper objects. Slides are recorded per presentation in
' the shared lstPPSlides list by AddPPSlideID. IsSlideRemoved gives a quick count-based check
' against the active presentation, GetListOfSlidesRemoved works out which recorded slides no
' longer resolve, and RemoveSelectedSlideData then purges those slides from every shared answer,
' question, score and texting collection. GetValidSlideID keeps a module-wide dictionary that
' turns non-numeric slide IDs into stable numeric strings. Each method catches its own exceptions,
' logs them and falls back to a default result, so callers receive values rather than exceptions.
Imports System.Xml.XPath
Imports Microsoft.Office.Interop.PowerPoint
Imports System.IO
Imports Microsoft.Win32
Imports System.Drawing
Imports Gma.System.MouseKeyHook
Imports System.Windows.Forms


Partial Module Common_Functions

    Dim _powerpointApplicationObject As Microsoft.Office.Interop.PowerPoint.Application

    ''' <summary>
    ''' Settings object shared module-wide; it is assigned and read outside the methods here.
    ''' </summary>
    Public BaseSettingsObj As BaseSettings

    Public BaseControllerObject As DraneTo.BaseControllerSimple
    Public baseManagerObj As BaseManager

    ''' <summary>
    ''' Single stopwatch shared by StartStopWatch and StopStopWatch, so only one task can be timed
    ''' this way at a time; a second StartStopWatch restarts the measurement of the first.
    ''' </summary>
    Private stpWatch As New Stopwatch
    ''' <summary>
    ''' Maps each non-numeric slide ID to the numeric string assigned to it, kept for the life of
    ''' the module so repeated lookups give the same answer; these methods only add entries and
    ''' never remove them.
    ''' </summary>
    Private dictValidSlideIDs As New Dictionary(Of String, String)

    Public APIRecoveryAgentObj As TalronoAPI_RecoveryAgent = Nothing
    Public lstSlideToRecoverGraph As New List(Of Integer)

#Region "PPSlide"

    ''' <summary>
    ''' GetValidSlideID returns SlideID
    ''' </summary>
    ''' <param name="slideID"></param>
    ''' <param name="newSlideID"></param>
    ''' <returns>As string</returns>
    ''' <remarks></remarks>
    Function GetValidSlideID(slideID As String, Optional newSlideID As String = "") As String
        ' Nothing is what the caller receives if any step below throws.
        GetValidSlideID = Nothing
        Try
            Log.WriteMessage(" Common_Functions.GetValidSlideID -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

            ' Numeric IDs are returned unchanged and are never stored, so "12" comes back as "12"
            ' whatever newSlideID holds.
            If IsNumeric(slideID) Then
                Return slideID
            ElseIf dictValidSlideIDs.ContainsKey(slideID) Then
                ' A key that is already mapped keeps its first value, and a newSlideID passed on a
                ' later call is ignored.
                Return dictValidSlideIDs(slideID)
            ElseIf String.IsNullOrEmpty(newSlideID) Then
                ' With no ID supplied, the first value from 257 upward that no other key uses is
                ' assigned; e.g. with "a"->"257" and "b"->"258" already held, a new key "c" is
                ' checked at 257, then 258, and receives "259".
                Dim testSlideID As Integer = 257
                While (dictValidSlideIDs.ContainsValue(CStr(testSlideID)))
                    testSlideID += 1
                End While

                ' Always true on this branch, because the ElseIf above already handled an existing
                ' key.
                If Not dictValidSlideIDs.ContainsKey(slideID) Then
                    dictValidSlideIDs.Add(slideID, CStr(testSlideID))
                End If

            Else
                If Not dictValidSlideIDs.ContainsKey(slideID) Then
                    dictValidSlideIDs.Add(slideID, newSlideID)
                End If

            End If

            ' Both branches above leave slideID in the dictionary, so this lookup returns either
            ' the newly assigned value or the supplied one.
            Return dictValidSlideIDs(slideID)

        Catch ex As Exception
            Log.WriteMessage(" Common Functions.GetValidSlideID - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Common_Functions.GetValidSlideID -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

    End Function

    ''' <summary>
    ''' Checks PPT custom property - IsPresCustomPropertyExists
    ''' </summary>
    ''' <param name="presentationObj"></param>
    ''' <param name="propertyName"></param>
    ''' <returns>As boolean</returns>
    ''' <remarks></remarks>
    Function IsPresCustomPropertyExists(ByVal presentationObj As Microsoft.Office.Interop.PowerPoint.Presentation, ByVal propertyName As String) As Boolean
        IsPresCustomPropertyExists = False

        Try
            Log.WriteMessage(" Common_Functions.IsPresCustomPropertyExists -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' Indexing CustomDocumentProperties throws when the name is absent, so reaching the
            ' next line is what proves the property exists; the value itself is not used.
            Dim PropertyVal As Object = presentationObj.CustomDocumentProperties(propertyName)
            IsPresCustomPropertyExists = True
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.IsPresCustomPropertyExists - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Common_Functions.IsPresCustomPropertyExists -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Function

#End Region

#Region "StopWatch"

    ''' <summary>
    ''' StartStopWatch - Resets & Start the Stopwatch
    ''' </summary>
    ''' <remarks></remarks>
    Sub StartStopWatch()
        Try
            ' Reset before Start so that elapsed time counts from this call and not from any
            ' earlier run.
            stpWatch.Reset()
            stpWatch.Start()
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.StartStopWatch - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Common_Functions.StartStopWatch -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' StopStopWatch - Writes the elapsed time of the Stopwatch in the log
    ''' </summary>
    ''' <remarks></remarks>
    Sub StopStopWatch(ByVal taskName As String)
        Try
            ' Only reads ElapsedMilliseconds and does not stop the watch, so later calls keep
            ' measuring from the last StartStopWatch.
            Log.WriteMessage(taskName & " Time Taken: " & stpWatch.ElapsedMilliseconds, LogType.Information.ToString, Target.Text.ToString, eventLogging)
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.StopStopWatch - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Common_Functions.StopStopWatch -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' LogTime - Write task log
    ''' </summary>
    ''' <param name="taskName"></param>
    ''' <param name="stpWatchObj"></param>
    ''' <remarks></remarks>
    Sub LogTime(ByVal taskName As String, ByRef stpWatchObj As Stopwatch)
        Try
            ' Logs the caller's own stopwatch, which lets several tasks be timed independently of
            ' the shared one; the ByRef reference is only read.
            Log.WriteMessage(taskName & " Time Taken: " & stpWatchObj.ElapsedMilliseconds, LogType.Information.ToString, Target.Text.ToString, eventLogging)
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.LogTime - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub

#End Region

#Region "Slide Management"

    ''' <summary>
    ''' To add the slide in PPSlide List 
    ''' </summary>
    ''' <param name="slideID"></param>
    ''' <remarks></remarks>
    Sub AddPPSlideID(ByVal slideID As Integer, ByVal presID As String)
        Try

            Log.WriteMessage(" Common_Functions.slideID -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' Each call adds a new entry without checking for an existing one, so recording the
            ' same slide and presentation twice gives two entries, and RemovePPSlideID later
            ' removes both together.
            Dim l_myPPSlide As New PPSlide
            ' The integer ID is stored as text, which is why later lookups convert it back with
            ' CInt or compare it as a string.
            l_myPPSlide.PPSlideID = CStr(slideID)
            l_myPPSlide.PresentationID = presID
            lstPPSlides.Add(l_myPPSlide)
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.AddPPSlideID - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Common_Functions.slideID -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' To remove the slide from PPSlide List 
    ''' </summary>
    ''' <param name="slideID"></param>
    ''' <remarks></remarks>
    Function RemovePPSlideID(ByVal slideID As Integer, ByVal presID As String) As Integer
        ' Returned as 0 when the list is Nothing or empty, or when removal throws.
        Dim count As Integer = 0
        Try

            Log.WriteMessage(" Common_Functions.slideID -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

            If lstPPSlides IsNot Nothing Then
                If lstPPSlides.Count > 0 Then
                    ' An entry matches only when both the slide ID and the presentation ID agree,
                    ' so the same slide number in another presentation is kept; the result is the
                    ' number of entries removed.
                    count = lstPPSlides.RemoveAll(Function(s) s.PPSlideID = slideID AndAlso s.PresentationID = presID)
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.RemovePPSlideID - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Common_Functions.slideID -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        RemovePPSlideID = count
    End Function

    ''' <summary>
    ''' To check if slide is removed or not
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function IsSlideRemoved() As Boolean
        Dim objCurPres As String = String.Empty
        Dim searchedSlides As New List(Of PPSlide)
        IsSlideRemoved = False
        Try
            Log.WriteMessage(" Common_Functions.slideID -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            If lstPPSlides IsNot Nothing Then
                ' Only tracked entries that belong to the active presentation are counted.
                objCurPres = PowerPointWrapper.GetActivePresentationID()
                searchedSlides = lstPPSlides.FindAll(Function(s) s.PresentationID = objCurPres)
                If searchedSlides IsNot Nothing Then
                    If searchedSlides.Count > 0 Then
                        ' True only when more slides are tracked than the presentation now holds;
                        ' e.g. 5 tracked against 4 actual slides gives True, while 4 against 4, or
                        ' 3 against 4, gives False. It reports that something was deleted, not
                        ' which slide; GetListOfSlidesRemoved finds that.
                        IsSlideRemoved = searchedSlides.Count > PowerPointWrapper.GetPowerPointApplicationObject().ActivePresentation.Slides.Count
                    End If
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.IsSlideRemoved - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Common_Functions.slideID -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Function

    ''' <summary>
    ''' To get list of slides which were removed from PPT
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetListOfSlidesRemoved() As List(Of PPSlide)
        Dim foundSlide As Slide = Nothing
        GetListOfSlidesRemoved = New List(Of PPSlide)
        Try
            Log.WriteMessage(" Common_Functions.slideID -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

            ' The active presentation's Slides collection is fetched once and reused for every
            ' lookup in the loop.
            Dim objPPSlides As Slides = PowerPointWrapper.GetPowerPointApplicationObject.ActivePresentation.Slides
            Dim objCurPres As String = PowerPointWrapper.GetActivePresentationID()

            For Each currentppSlide As PPSlide In lstPPSlides
                ' Presentation IDs are compared here without regard to case, unlike the exact
                ' comparison in IsSlideRemoved.
                If currentppSlide.PresentationID.Equals(objCurPres, StringComparison.InvariantCultureIgnoreCase) Then
                    Try
                        ' FindBySlideID throws when no slide has that ID, and the empty Catch
                        ' turns that into "not found" by leaving foundSlide as Nothing.
                        foundSlide = objPPSlides.FindBySlideID(CInt(currentppSlide.PPSlideID))
                    Catch ex As Exception

                    End Try

                    ' Nothing here means the recorded slide no longer exists in the active
                    ' presentation, so it is added to the result.
                    If foundSlide Is Nothing Then
                        GetListOfSlidesRemoved.Add(currentppSlide)
                    Else
                        ' Resetting after a hit stops a slide found earlier from hiding a failed
                        ' lookup on a later iteration, because a throwing FindBySlideID does not
                        ' overwrite foundSlide.
                        foundSlide = Nothing
                    End If
                End If
            Next

        Catch ex As Exception
            ' An error outside the per-slide lookup ends the loop and returns the slides collected
            ' so far.
            Log.WriteMessage(" Common Functions.GetListOfSlidesRemoved - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Common_Functions.slideID -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Function

    ''' <summary>
    ''' To remove slides from lists which were removed
    ''' </summary>
    ''' <param name="lstRemovedSlides"></param>
    ''' <remarks></remarks>
    Public Sub RemoveSelectedSlideData(ByRef lstRemovedSlides As List(Of PPSlide))
        Dim existingQue As Question
        Try
            Log.WriteMessage(" Common_Functions.slideID -  Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

            existingQue = New Question
            ' Every collection below identifies a slide by its presentation ID followed directly
            ' by its slide ID, so each removal builds the same concatenated key from the removed
            ' PPSlide.
            For Each removedPPSlide As PPSlide In lstRemovedSlides
                lstAnswers.RemoveAll(Function(s) s.PresentationID + s.slideID = removedPPSlide.PresentationID + removedPPSlide.PPSlideID)
                lstResponseSlide.RemoveAll(Function(s) s.PresentationID + s.slideID = removedPPSlide.PresentationID + removedPPSlide.PPSlideID)

                ' The question is captured before lstQuestions is purged so that it survives in
                ' removedQuestionList; SingleOrDefault gives Nothing when no question matches, and
                ' that Nothing is still added.
                existingQue = (From q As Question In lstQuestions
                               Where q.PresentationID + q.slideID = removedPPSlide.PresentationID + removedPPSlide.PPSlideID).SingleOrDefault
                removedQuestionList.Add(existingQue)
                lstQuestions.RemoveAll(Function(s) s.PresentationID + s.slideID = removedPPSlide.PresentationID + removedPPSlide.PPSlideID)
                lstTeamScores.RemoveAll(Function(s) s.PresentationID + s.SlideID = removedPPSlide.PresentationID + removedPPSlide.PPSlideID)
                ' The tracking entry is removed last, after the data that depends on it has been
                ' cleared.
                lstPPSlides.RemoveAll(Function(s) s.PPSlideID = removedPPSlide.PPSlideID AndAlso s.PresentationID = removedPPSlide.PresentationID)
                ' The key check keeps the removal limited to slides that have a texting object.
                If dictTextingSlideObjs.ContainsKey(removedPPSlide.PresentationID + removedPPSlide.PPSlideID) Then
                    dictTextingSlideObjs.Remove(removedPPSlide.PresentationID + removedPPSlide.PPSlideID)
                End If
            Next
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.RemoveSelectedSlideData - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Common_Functions.slideID -  End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Checks MultiVote Slide
    ''' </summary>
    ''' <param name="slideObj"></param>
    ''' <returns>As True/False</returns>
    ''' <remarks></remarks>
    Function IsMultiVoteSlide(ByRef slideObj As Microsoft.Office.Interop.PowerPoint.Slide) As Boolean
        IsMultiVoteSlide = False
        Try
            Log.DoLogging(" Common Functions.IsMultiVoteSlide - Start: ")
            ' The slide's "MultiVoteSlide" tag is converted with CBool, so a tag holding a boolean
            ' text gives that value.
            IsMultiVoteSlide = CBool(slideObj.Tags("MultiVoteSlide"))
            Exit Function
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.IsMultiVoteSlide - It's not multivote slide: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            IsMultiVoteSlide = False
            Exit Function
        Finally
            ' Runs on both Exit Function paths, so the end entry is always logged.
            Log.DoLogging(" Common Functions.IsMultiVoteSlide - End: ")
        End Try
    End Function

#End Region

#Region "Publlic Function object and Chart Indicator Object"

    ''' <summary>
    ''' get object of public function file
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetPublicFunctionObject() As PublicFunctions
        ' The getters in this region share one pattern: create the object on the first call, keep
        ' it in a module-wide field, and return that same instance on every later call. If the
        ' constructor throws, the field stays Nothing and Nothing is returned, so the next call
        ' tries to create it again.
        Try
            Log.DoLogging(" Common Functions.GetPublicFunctionObject - Start: ")
            ' Creation happens only while the field is Nothing, so once one instance exists no
            ' further object is created.
            If publicFunctionObject Is Nothing Then
                publicFunctionObject = New PublicFunctions
            End If
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.GetPublicFunctionObject - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            Log.DoLogging(" Common Functions.GetPublicFunctionObject - End: ")
        End Try
        Return publicFunctionObject
    End Function


    ''' <summary>
    ''' Get the object of Data slicing window
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetDataSlicingObject() As DataSlicingDialog
        ' Like the other getters, the dialog is reused across calls rather than built anew, so any
        ' state it holds carries over between uses.
        Try
            Log.WriteMessage(" Common Functions.GetDataSlicingObject - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            If DataSlicingObject Is Nothing Then
                DataSlicingObject = New DataSlicingDialog
            End If
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.GetDataSlicingObject - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.GetDataSlicingObject - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        Return DataSlicingObject
    End Function

    ''' <summary>
    ''' Get the object of Progress window
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetProgressObject() As Progress
        ' The progress window is created once and then shared by every caller of this getter.
        Try
            Log.WriteMessage(" Common Functions.GetProgressObject - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            If progressObject Is Nothing Then
                progressObject = New Progress
            End If
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.GetProgressObject - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.GetProgressObject - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        Return progressObject
    End Function

    ''' <summary>
    ''' get object of ChartsManager
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetChartsManagerObject() As ChartsManager
        ' Returns the single shared ChartsManager, creating it on the first request.
        Try
            Log.WriteMessage(" Common Functions.GetChartsManagerObject - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            If chartsManagerObject Is Nothing Then
                chartsManagerObject = New ChartsManager
            End If
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.GetChartsManagerObject - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.GetChartsManagerObject - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        Return chartsManagerObject
    End Function

    ''' <summary>
    ''' Get the object of ResponseCounter
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetResponseCounterObject() As ResponseCounter
        ' Returns the single shared ResponseCounter, creating it on the first request.
        Try
            Log.WriteMessage(" Common Functions.GetResponseCounterObject - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            If ResponseCounterObject Is Nothing Then
                ResponseCounterObject = New ResponseCounter
            End If
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.GetResponseCounterObject - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.GetResponseCounterObject - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        Return ResponseCounterObject
    End Function

    ''' <summary>
    ''' Returns the single shared ResponseGrid, created on first use and kept in ResponseGridObject
    ''' for later calls.
    ''' </summary>
    Public Function GetResponseGridObject() As ResponseGrid
        Try
            Log.WriteMessage(" Common Functions.GetResponseGridObject - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            If ResponseGridObject Is Nothing Then
                ResponseGridObject = New ResponseGrid
            End If
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.GetResponseGridObject - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.GetResponseGridObject - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        Return ResponseGridObject
    End Function

    ''' <summary>
    ''' Get the object of CorrectAnswerIndicator
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCorrectAnswerIndicatorObject() As CorrectAnswerIndicator
        ' Returns the single shared CorrectAnswerIndicator, creating it on the first request.
        Try
            Log.WriteMessage(" Common Functions.GetCorrectAnswerIndicatorObject - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            If CorrectAnswerIndicatorObject Is Nothing Then
                CorrectAnswerIndicatorObject = New CorrectAnswerIndicator
            End If
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.GetCorrectAnswerIndicatorObject - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.GetCorrectAnswerIndicatorObject - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        Return CorrectAnswerIndicatorObject
    End Function

    ''' <summary>
    ''' Get the object of CountDownClockIndicator
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCountDownClockIndicatorObject() As CountDownClockIndicator
        ' The field here is named CountDownIndicatorObject while the type is
        ' CountDownClockIndicator; it follows the same create-once pattern.
        Try
            Log.WriteMessage(" Common Functions.GetCountDownClockIndicatorObject - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            If CountDownIndicatorObject Is Nothing Then
                CountDownIndicatorObject = New CountDownClockIndicator
            End If
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.GetCountDownClockIndicatorObject - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.GetCountDownClockIndicatorObject - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        Return CountDownIndicatorObject
    End Function


    ''' <summary>
    ''' Get the object of AnswerNowIndicator
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetAnswerNowIndicatorObject() As AnswerNowIndicator
        ' Returns the single shared AnswerNowIndicator, creating it on the first request.
        Try
            Log.WriteMessage(" Common Functions.GetAnswerNowIndicatorObject - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            If AnswerNowIndicatorObject Is Nothing Then
                AnswerNowIndicatorObject = New AnswerNowIndicator
            End If
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.GetAnswerNowIndicatorObject - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.GetAnswerNowIndicatorObject - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        Return AnswerNowIndicatorObject
    End Function

#End Region
End Module
