' Helpers that read and clear shared in-memory collections (lstResponseSlide, lstAnswers,
' lstTeamScores, lstQuestions, dictTextingSlideObjs) holding keypad responses, answers and team
' scores for slides of PowerPoint presentations. Most lookups filter on a slide ID and a
' presentation ID, and several take the presentation ID from the active presentation through
' PowerPointWrapper. Most methods log a start and an end entry, catch any exception, log it, and
' still return their result variable, so a failure shows up as Nothing, zero, an empty string or a
' partly built list rather than as an exception. GetResponseRowsBySlideID reads a DataTable in
' GlobalDataSet named after the active presentation's PresentationID custom property instead of
' the in-memory lists. A single StatisticalObjects instance is created on demand and shared
' through GetStatisticalObjectsObject.
Imports Microsoft.Office.Interop.PowerPoint

Partial Module Common_Functions

    ''' <summary>
    ''' Creates the shared StatisticalObjects instance on the first call and hands back that same
    ''' instance on later calls; if the constructor throws, the error is logged and Nothing is
    ''' returned, and the next call tries again.
    ''' </summary>
    Function GetStatisticalObjectsObject() As StatisticalObjects
        Try
            Log.WriteMessage(" Common Functions.GetStatisticalObjectsObject - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            If StatisticalObjectsObj Is Nothing Then
                StatisticalObjectsObj = New StatisticalObjects
            End If

        Catch ex As Exception
            Log.WriteMessage(" Common Functions.GetStatisticalObjectsObject - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.GetStatisticalObjectsObject - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Return StatisticalObjectsObj
    End Function


    ''' <summary>
    ''' Turns a decimal serial number given as a string into upper-case hex, left-padded with zeros
    ''' to six digits; for example "255" gives Hex "FF" (length 2) and so "0000FF", and "1000000"
    ''' gives "F4240" and so "0F4240".
    ''' </summary>
    Function GetKeypadSerialNumberHEX(ByVal KeypadSerialNumber As String) As String
        ' Starts as String.Empty, which is what callers get when Hex cannot convert the input and
        ' the exception is caught below.
        Dim KeypadHEXSerialNumber As String = String.Empty
        Try
            Log.WriteMessage(" Common Functions.GetKeypadSerialNumberHEX - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Hex is given the string itself, so VB converts it to a number first; text that is
            ' not numeric throws here and skips every case.
            Select Case Hex(KeypadSerialNumber).Length
                Case 1
                    KeypadHEXSerialNumber = "00000" + Hex(KeypadSerialNumber)
                    Exit Select
                Case 2
                    KeypadHEXSerialNumber = "0000" + Hex(KeypadSerialNumber)
                    Exit Select
                Case 3
                    KeypadHEXSerialNumber = "000" + Hex(KeypadSerialNumber)
                    Exit Select
                Case 4
                    KeypadHEXSerialNumber = "00" + Hex(KeypadSerialNumber)
                    Exit Select
                Case 5
                    KeypadHEXSerialNumber = "0" + Hex(KeypadSerialNumber)
                    Exit Select
                Case 6
                    KeypadHEXSerialNumber = Hex(KeypadSerialNumber)
                    Exit Select
                ' Hex results of seven or more digits get one leading zero only, so 16777216 (Hex
                ' "1000000") comes back as "01000000", eight characters rather than six.
                Case Else
                    KeypadHEXSerialNumber = "0" + Hex(KeypadSerialNumber)
                    Exit Select
            End Select
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.GetKeypadSerialNumberHEX - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.GetKeypadSerialNumberHEX - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Return KeypadHEXSerialNumber
    End Function

    ''' <summary>
    ''' Get all the responses for a particular slide.
    ''' </summary>
    ''' <param name="slideID"></param>
    ''' <param name="presentationID"></param>
    ''' <returns>List of ResponseSlide</returns>
    ''' <remarks></remarks>
    Function GetSlideResponses(ByVal slideID As String,
                ByVal presentationID As String) As List(Of ResponseSlide)
        Dim sliderResponses As List(Of ResponseSlide)
        Try
            Log.WriteMessage(" Common Functions.GetSlideResponses - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Both IDs must match; ToList returns a new list, so adding to or removing from it
            ' leaves lstResponseSlide's membership unchanged.
            sliderResponses = (From _score As ResponseSlide In lstResponseSlide Where _score.slideID = slideID And _score.PresentationID = presentationID Select _score).ToList()
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.GetSlideResponses - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.GetSlideResponses - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        ' sliderResponses is only assigned by the query, so if it throws (for example when
        ' lstResponseSlide is Nothing) the caller receives Nothing, not an empty list.
        Return sliderResponses
    End Function

    ''' <summary>
    ''' This will remove your slide data.... I am not sure if resetting is a good idea, as it is resetting reports ... Note, this does not reset the preferences that would have to be handled separately via a different method
    '''   ***** The whole idea is to keep the preferences but to reset the responses so that they make up a clean slate for a new presentation or in the middle of a presentation, just erasing all the previous responses 
    ''' </summary>
    Sub ClearSlideData(ByVal slideID As String,
                   ByVal presentationID As String)
        ' The four removals run in order and share one Try, so if one throws, the lists after it
        ' keep their entries.
        Try
            Log.WriteMessage(" Common Functions.ClearSlideData - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Responses are matched on slide ID alone, so entries with this slide ID are removed
            ' whatever presentation they belong to.
            lstResponseSlide.RemoveAll(Function(_use As ResponseSlide) _use.slideID = slideID)
            ' Team scores are matched on presentation ID alone, so every team score of the
            ' presentation is dropped, not only this slide's.
            lstTeamScores.RemoveAll(Function(_use As TeamScores) _use.PresentationID = presentationID)
            lstAnswers.RemoveAll(Function(_use As Answer) _use.slideID = slideID)
            lstQuestions.RemoveAll(Function(q As Question) q.slideID = slideID)

        Catch ex As Exception
            Log.WriteMessage(" Common Functions.ClearSlideData - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.ClearSlideData - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Clear team scores. Mainly for a newly opened presentation or a presentation being worked on.
    ''' </summary>
    ''' <remarks></remarks>
    Sub ClearTeamScore()
        Dim presentationID As String = String.Empty

        Try
            Log.WriteMessage(" Common Functions.ClearTeamScore - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' The ID comes from the active presentation, not from a parameter; if that lookup
            ' throws, no scores are removed and the error is logged.
            presentationID = PowerPointWrapper.GetActivePresentationID
            lstTeamScores.RemoveAll(Function(_team As TeamScores) _team.PresentationID = presentationID)
        Catch ex As Exception
            Log.WriteMessage(" Common Fuctions.ClearTeamScore - Exception:  " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.ClearTeamScore - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    Function GetAnswers(ByVal powerpointSlideObject As Shape) As String()


        Log.WriteMessage(" Common Functions.GetAnswers - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

        Return Nothing
    End Function

    ''' <summary>
    ''' Gets a team score object for a particular slide and presentation.
    ''' </summary>
    ''' <param name="slideID"></param>
    ''' <param name="presentationID"></param>
    ''' <returns>TeamScore</returns>
    ''' <remarks></remarks>
    Function GetTeamScore(ByVal slideID As String, ByVal presentationID As String) As TeamScores
        Dim teamScoreObject As TeamScores
        Try
            Log.WriteMessage(" Common Functions.GetTeamScore - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' FirstOrDefault gives the first entry in list order matching both IDs, or Nothing
            ' when none matches, so callers must check for Nothing.
            teamScoreObject = (From _team As TeamScores In lstTeamScores Where _team.slideID = slideID And _team.PresentationID = presentationID Select _team).FirstOrDefault()
        Catch ex As Exception
            Log.WriteMessage(" Common Fuctions.GetTeamScore - Exception:  " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.GetTeamScore - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Return teamScoreObject
    End Function

    Function GetAnswerList(ByVal slideID As String, ByVal presentationID As String) As List(Of Answer)
        Dim answers As List(Of Answer)

        Try
            ' Start and end are written through Log.DoLogging here rather than Log.WriteMessage;
            ' the end entry sits in Finally, so it is written even when the query throws.
            Log.DoLogging(" Common Functions.GetAnswerList - Start: ")

            ' Ordering converts answerID to Int32, so "10" sorts after "9"; an answerID that is
            ' not an integer throws FormatException, which is caught and leaves answers as
            ' Nothing.
            answers = (From _answers As Answer In lstAnswers
                       Where _answers.slideID = slideID And _answers.presentationID = presentationID
                       Order By Convert.ToInt32(_answers.answerID)
                       Select _answers).Distinct().ToList()

        Catch ex As Exception
            Log.WriteMessage(" Common Fuctions.GetAnswerList - Exception:  " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            Log.DoLogging(" Common Functions.GetAnswerList - End: ")
        End Try
        Return answers
    End Function

    Function GetAnswerListNotContains(ByVal slideID As String) As List(Of Answer)
        Dim answers As List(Of Answer)

        Try
            Log.WriteMessage(" Common Functions.GetAnswerListNotContains - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Filters on slide ID only, across all presentations, and orders by answerID with its
            ' own comparison instead of converting it to an integer as the two-argument
            ' GetAnswerList does.
            answers = (From _answers As Answer In lstAnswers
                       Where _answers.slideID = slideID
                       Order By _answers.answerID
                       Select _answers).Distinct().ToList()

        Catch ex As Exception
            Log.WriteMessage(" Common Fuctions.GetAnswerListNotContains - Exception:  " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.GetAnswerListNotContains - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Return answers
    End Function

    Function GetAnswerList() As List(Of Answer)
        Dim answers As List(Of Answer)
        Try
            Log.WriteMessage(" Common Functions.GetAnswerList 2 - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Returns a new list holding every answer in lstAnswers, in list order; Nothing if the
            ' copy throws.
            answers = (From _answers As Answer In lstAnswers Select _answers).ToList()
        Catch ex As Exception
            Log.WriteMessage(" Common Fuctions.GetAnswerList 2 - Exception:  " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.GetAnswerList 2 - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Return answers
    End Function

    Function GetResponseList() As List(Of ResponseSlide)
        Dim responses As List(Of ResponseSlide)
        Try
            Log.WriteMessage(" Common Functions.GetResponseList 2 - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Returns a new list holding every response in lstResponseSlide, in list order;
            ' Nothing if the copy throws.
            responses = (From _response As ResponseSlide In lstResponseSlide Select _response).ToList()
        Catch ex As Exception
            Log.WriteMessage(" Common Fuctions.GetResponseList 2 - Exception:  " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        Log.WriteMessage(" Common Functions.GetResponseList 2 - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Return responses
    End Function

    ''' <summary>
    ''' Returns responses filtered on keypadid and presentationid
    ''' </summary>
    ''' <param name="keyPadSerial"></param>
    ''' <param name="presentationID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function GetResponseList(ByVal keyPadSerial As String, ByVal presentationID As String) As List(Of ResponseSlide)
        Dim responses As List(Of ResponseSlide)
        Try
            Log.WriteMessage(" Common Functions.GetResponseList 3 - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Keeps only the responses whose keypad serial number and presentation ID both equal
            ' the arguments, as a new list.
            responses = (From _response As ResponseSlide In lstResponseSlide Where _response.keyPadSerialNumber = keyPadSerial And _response.PresentationID = presentationID Select _response).ToList()
        Catch ex As Exception
            Log.WriteMessage(" Common Fuctions.GetResponseList 3 - Exception:  " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        Log.WriteMessage(" Common Functions.GetResponseList 3 - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Return responses
    End Function

    ''' <summary>
    ''' Builds ResponseSlide objects from the stored score table of the active presentation rather
    ''' than from lstResponseSlide, so it reflects whatever that table holds.
    ''' </summary>
    Function GetResponseRowsBySlideID(ByVal slideID As Integer) As List(Of ResponseSlide)
        ' Created up front, so callers get an empty list, never Nothing, when the table is missing
        ' or the read fails before any row is added.
        Dim result As New List(Of ResponseSlide)
        Dim tempResponseDT As DataTable = Nothing
        Dim filterExpression As String
        Dim presentationID As String = String.Empty

        Try
            Log.WriteMessage(" Common Functions.GetResponseRowsBySlideID - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' The table name is the active presentation's PresentationID custom property followed
            ' by "_ScoreDataTable"; if the property is missing, the access throws and an empty
            ' list is returned.
            Dim dtName As String = PowerPointWrapper.GetPowerPointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_ScoreDataTable"

            ' The rows below are read only when tempResponseDT is not Nothing after this call.
            FetchDataTableFromGlobalDataSet(tempResponseDT, GlobalDataSet.Tables(dtName))

            ' The slide number is written as a quoted string literal, so slideID 7 gives the
            ' filter SlideID='7'.
            filterExpression = "SlideID='" & slideID & "'"

            If Not tempResponseDT Is Nothing Then
                Dim dtrows() As DataRow = tempResponseDT.Select(filterExpression)
                ' Every built object gets the active presentation's ID rather than a value taken
                ' from the row.
                presentationID = PowerPointWrapper.GetActivePresentationID()

                For Each dr As DataRow In dtrows
                    Dim responseSlide As New ResponseSlide

                    ' Each column is read by name and converted with ToString, so DBNull values
                    ' become empty strings; a missing column throws, and the list returned then
                    ' holds only the rows built before it.
                    responseSlide.keypadID = dr("keypadID").ToString()
                    responseSlide.keyPadSerialNumber = dr("KeyPadSerialNumber").ToString()
                    responseSlide.slideID = dr("slideID").ToString()
                    responseSlide.score = dr("score").ToString()
                    ' The row's "teams" column is stored in the Team property.
                    responseSlide.Team = dr("teams").ToString()
                    responseSlide.responseAnswer = dr("responseAnswer").ToString()
                    responseSlide.responseTime = dr("responseTime").ToString()
                    responseSlide.PresentationID = presentationID

                    result.Add(responseSlide)
                Next dr
            End If
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.GetResponseRowsBySlideID - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.GetResponseRowsBySlideID - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Return result
    End Function

    Function GetResponseListBySlideID(ByVal slideID As String, ByVal presentationID As String) As List(Of ResponseSlide)
        Dim responses As List(Of ResponseSlide)
        Try
            Log.WriteMessage(" Common Functions.GetResponseListBySlideID - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Same filter as GetSlideResponses on both IDs; returns Nothing if the query throws.
            responses = (From _response As ResponseSlide In lstResponseSlide Where _response.slideID = slideID And _response.PresentationID = presentationID Select _response).ToList()
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.GetResponseListBySlideID - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.GetResponseListBySlideID - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Return responses
    End Function

    ''' <summary>
    ''' Will return the textingslide object based on the current active presentation and the slide ID
    ''' </summary>
    ''' <param name="slideID"></param>
    ''' <returns></returns>
    Function GetTextingSlideObjectBySlideID(ByVal slideID As String) As TextingSlide
        Dim result As TextingSlide
        Try
            Log.WriteMessage(" Common Functions.GetTextingSlideObjectBySlideID - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' The slide is looked up within the active presentation, so the same slide ID can give
            ' different objects as the active presentation changes.
            Dim presentationID As String = PowerPointWrapper.GetActivePresentationID()
            ' Keys are the presentation ID and slide ID joined with no separator, for example
            ' presentation "P1" and slide "5" give "P15"; when the key is absent, result stays
            ' Nothing.
            If (dictTextingSlideObjs.ContainsKey(presentationID & slideID)) Then
                result = dictTextingSlideObjs(presentationID & slideID)
            End If
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.GetTextingSlideObjectBySlideID - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.GetTextingSlideObjectBySlideID - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Return result
    End Function
    ''' <summary>
    ''' Will return the number of responses based on the slideID Passed in..
    ''' </summary>
    ''' <param name="slideID"></param>
    ''' <returns></returns>
    Function GetResponseCountBySlideID(ByVal slideID As String) As Integer
        ' Starts at 0, which is what callers get when nothing matches or the lookup throws.
        Dim result As Integer = 0

        Dim presentationID As String = String.Empty

        Try
            ' Log entries for this method are written under the name GetSignInSlideResponseCount.
            Log.WriteMessage(" Common Functions.GetSignInSlideResponseCount - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            presentationID = PowerPointWrapper.GetActivePresentationID
            ' FindAll builds a list of responses matching the slide ID and the active
            ' presentation's ID, and only its Count is kept.
            result = lstResponseSlide.FindAll(Function(_response As ResponseSlide) _response.slideID = slideID And _response.PresentationID = presentationID).Count
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.GetSignInSlideResponseCount - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            Log.WriteMessage(" Common Functions.GetSignInSlideResponseCount - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Return result

    End Function

End Module
