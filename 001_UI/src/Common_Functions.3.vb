' Helpers for a PowerPoint polling add-in that look up questions and responses in shared in-memory
' lists, show or hide slide shapes by name fragment, and turn typed vote strings into Rank
' entries. Each vote builder parses digits (treating 0 as 10), wraps each answer in a Rank through
' CreateSelectedOptionObject, and adjusts the shared running totals lstRankWeight or
' lstRankWeightForRatingSlide, whose slot for answer n is index n-1. A re-vote must pass the
' voter's previous Rank list as OldRank; several builders then append to and return that same list
' object. Every routine catches and logs its own exceptions, so a failure shows up as Nothing or a
' partly updated list rather than as a thrown error.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop

Partial Module Common_Functions

    ''' <summary>
    ''' Returns the shared question list sorted by slideID, with duplicates removed according to
    ''' Question's own equality.
    ''' </summary>
    Public Function GetQuestionList() As List(Of Question)
        Dim lstResult As List(Of Question)
        Try
            Log.WriteMessage(" Common Functions.GetQuestionList - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            ' Distinct runs after Order By; the result is a new List, so callers can change it
            ' without touching lstQuestions.
            lstResult = (From _questions As Question
                    In lstQuestions
                    Order By _questions.slideID).Distinct().ToList()

        Catch ex As Exception
            ' If the query throws, for example because lstQuestions is Nothing, lstResult is never
            ' assigned and the function returns Nothing.
            Log.WriteMessage(" Common Functions.GetQuestionList - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.GetQuestionList - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Return lstResult

    End Function

    ''' <summary>
    ''' Finds the first question whose slideID matches exactly. It returns Nothing when none matches
    ''' or when the lookup fails.
    ''' </summary>
    Public Function GetQuestion(ByVal slideID As String, ByVal presentationID As String) As Question
        Dim question As Question

        Try
            Log.DoLogging(" Common Functions.GetQuestion - Start: ")
            ' An empty or Nothing slideID returns at once; the Finally block still writes the End
            ' log on this path.
            If String.IsNullOrEmpty(slideID) Then
                Log.DoLogging(" Common Functions.GetQuestion - Return Nothing: ")
                Return Nothing
            End If

            ' A fresh sorted list is built on each call. If GetQuestionList returned Nothing, this
            ' query throws, the error is logged and question stays Nothing.
            question = (From _questions As Question In GetQuestionList() _
                                                         Where _questions.slideID = slideID _
                                                         Select _questions).FirstOrDefault()


        Catch ex As Exception
            Log.WriteMessage(" Common Functions.GetQuestion - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            Log.DoLogging(" Common Functions.GetQuestion - End: ")
        End Try


        Return question
    End Function

    ''' <summary>
    ''' Sets the visibility of every shape on the given slide whose name contains "bar", ignoring
    ''' case.
    ''' </summary>
    Public Sub HideOrShowBars(ByVal PowerPointSlideObject As PowerPoint.Slide, ByVal visible As Boolean)
        Try
            Log.WriteMessage(" Common Functions.HideOrShowBars - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)


            For Each shp As PowerPoint.Shape In PowerPointSlideObject.Shapes
                ' This is a substring test, so names such as "Bar1" and "SideBarLabel" both match.
                ' An exception on one shape stops the loop, and shapes already changed keep their
                ' new state.
                If shp.Name.ToLower.Contains("bar") Then
                    If visible Then
                        shp.Visible = MsoTriState.msoCTrue
                    Else
                        shp.Visible = MsoTriState.msoFalse
                    End If
                End If
            Next

        Catch ex As Exception
            Log.WriteMessage(" Common Functions.HideOrShowBars - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.HideOrShowBars - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

    End Sub

    ''' <summary>
    ''' Toggles shapes whose lower-cased name contains "objecttext" or "objectvalue", using the same
    ''' substring rule as HideOrShowBars.
    ''' </summary>
    Public Sub HideOrShowStatisticalObjects(ByVal PowerPointSlideObject As PowerPoint.Slide, ByVal visible As Boolean)
        Try
            Log.WriteMessage(" Common Functions.HideOrShowStatisticalObjects - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            For Each shp As PowerPoint.Shape In PowerPointSlideObject.Shapes
                If shp.Name.ToLower.Contains("objecttext") OrElse shp.Name.ToLower.Contains("objectvalue") Then
                    If visible Then
                        shp.Visible = MsoTriState.msoCTrue
                    Else
                        shp.Visible = MsoTriState.msoFalse
                    End If
                End If
            Next

        Catch ex As Exception
            Log.WriteMessage(" Common Functions.HideOrShowStatisticalObjects - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.HideOrShowStatisticalObjects - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

    End Sub

    ''' <summary>
    ''' Toggles shapes whose lower-cased name contains "answerimage"; all other shapes are left as
    ''' they are.
    ''' </summary>
    Public Sub ShowHideAnswerImageShapes(ByVal PowerPointSlideObject As PowerPoint.Slide, ByVal visible As Boolean)
        Try
            Log.WriteMessage(" Common Functions.ShowHideAnswerImageShapes - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            For Each shp As PowerPoint.Shape In PowerPointSlideObject.Shapes
                If shp.Name.ToLower.Contains("answerimage") Then
                    If visible Then
                        shp.Visible = MsoTriState.msoCTrue
                    Else
                        shp.Visible = MsoTriState.msoFalse
                    End If
                End If
            Next

        Catch ex As Exception
            Log.WriteMessage(" Common Functions.ShowHideAnswerImageShapes - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.ShowHideAnswerImageShapes - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

    End Sub

    ''' <summary>
    ''' Builds one Rank for a single selected answer. The vote builders below use it to create every
    ''' entry they add.
    ''' </summary>
    Public Function CreateSelectedOptionObject(ByVal responseAnswer As Integer, ByVal weight As Integer) As Rank

        Dim selectOpt As New Rank()
        Try
            Log.WriteMessage(" Common Functions.CreateSelectedOptionObject - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            selectOpt.weight = weight
            selectOpt.responseAnswer = responseAnswer
            ' Every new entry counts as one response; the totals arrays are updated separately by
            ' the callers.
            selectOpt.numOfResponses = 1
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.CreateSelectedOptionObject - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

        Log.WriteMessage(" Common Functions.CreateSelectedOptionObject - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Return selectOpt
    End Function

    ''' <summary>
    ''' Records one rating-slide vote. A new vote adds the rating to slot 0 of
    ''' lstRankWeightForRatingSlide; a re-vote appends to OldRank and adds to the slot indexed by
    ''' how many ratings OldRank already holds.
    ''' </summary>
    Public Function CreateRatingOptionList(ByVal responseAnswer As String, Optional ByVal isNewVote As Boolean = True, _
                                           Optional ByVal OldRank As List(Of Rank) = Nothing) As List(Of Rank)
        Dim ratingOptionList As New List(Of Rank)
        Try
            Log.WriteMessage(" Common Functions.CreateRatingOptionList - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            ' The scale comes from the current slide's "RatingScale" tag. If the tag is missing or
            ' not numeric, CInt throws, and the caught error leaves an empty list as the result.
            Dim ratingScale As Integer = CInt(PowerPointCurrentSlideObject.Tags("RatingScale"))
            Dim responce As Integer = 0
            ' A Nothing responseAnswer throws on Length and is caught. Empty or non-numeric text
            ' returns an empty list and changes no totals.
            If responseAnswer.Length > 0 AndAlso Integer.TryParse(responseAnswer, responce) Then

                ' The digit 0 stands for 10, so the keys 1..9 and 0 cover ratings 1..10.
                If responce = 0 Then
                    responce = 10
                End If
                ' A rating above the scale counts as a not-applicable answer. Exit Function skips
                ' the End log and returns the function's never-assigned result, so the caller gets
                ' Nothing. For example, with scale 5, both "7" and "0" (which becomes 10) end
                ' here.
                If responce > CDbl(PowerPointCurrentSlideObject.Tags("RatingScale")) Then ' NA response
                    Exit Function
                Else
                    ' For a new vote, the rating is added to slot 0's weight and the slot's count
                    ' goes up by one. The returned list holds one Rank whose weight is 0.
                    If isNewVote Then
                        lstRankWeightForRatingSlide(0).weight += responce
                        lstRankWeightForRatingSlide(0).numOfResponses += 1
                        ratingOptionList.Add(CreateSelectedOptionObject(responce, 0))
                    Else
                        If Not OldRank Is Nothing Then
                            ' The result is the caller's OldRank object itself, so the Add below
                            ' also changes the caller's list.
                            ratingOptionList = OldRank
                            ' OldRank.Count picks the slot and caps the number of ratings per
                            ' voter. For example, with scale 5, two earlier ratings and response
                            ' "3", slot 2 gains weight 3 and one response, and OldRank grows to
                            ' three entries.
                            If OldRank.Count < ratingScale Then
                                lstRankWeightForRatingSlide(OldRank.Count).weight += responce


                                lstRankWeightForRatingSlide(OldRank.Count).numOfResponses += 1
                                ratingOptionList.Add(CreateSelectedOptionObject(responce, 0))
                            End If
                        End If
                    End If
                End If

            End If

        Catch ex As Exception
            Log.WriteMessage(" In Common Functions.CreateRatingOptionList - Exception Mesasge: " & ex.Message & "Details:" & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.CreateRatingOptionList - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Return ratingOptionList

    End Function


    ''' <summary>
    ''' Works like CreateRatingOptionList but never reads the slide's scale tag and treats no value
    ''' as not applicable. The number of ratings per voter is capped by maxValidAnswers.
    ''' </summary>
    Public Function CreateRatingOptionListSingleMode(ByVal responseAnswer As String, ByVal maxValidAnswers As Integer, Optional ByVal isNewVote As Boolean = True, _
                               Optional ByVal OldRank As List(Of Rank) = Nothing) As List(Of Rank)
        Dim ratingOptionList As New List(Of Rank)
        Try
            Log.WriteMessage(" Common Functions.CreateRatingOptionListSingleMode - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            Dim responce As Integer = 0

            If responseAnswer.Length > 0 AndAlso Integer.TryParse(responseAnswer, responce) Then

                If responce = 0 Then
                    responce = 10
                End If
                If isNewVote Then
                    lstRankWeightForRatingSlide(0).weight += responce
                    lstRankWeightForRatingSlide(0).numOfResponses += 1
                    ratingOptionList.Add(CreateSelectedOptionObject(responce, 0))
                Else
                    If Not OldRank Is Nothing Then
                        ratingOptionList = OldRank
                        ' Once OldRank holds maxValidAnswers entries, further ratings are ignored,
                        ' but OldRank is still returned.
                        If OldRank.Count < maxValidAnswers Then
                            lstRankWeightForRatingSlide(OldRank.Count).weight += responce
                            lstRankWeightForRatingSlide(OldRank.Count).numOfResponses += 1
                            ratingOptionList.Add(CreateSelectedOptionObject(responce, 0))
                        End If
                    End If
                End If

            End If
        Catch ex As Exception
            Log.WriteMessage(" In Common Functions.CreateRatingOptionListSingleMode - Exception Mesasge: " & ex.Message & "Details:" & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.CreateRatingOptionListSingleMode - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Return ratingOptionList
    End Function


    ''' <summary>
    ''' Records a focus vote in which Rank.weight holds the polling round rather than a score. A
    ''' voter's answer in the same round replaces their earlier one instead of adding a second
    ''' entry.
    ''' </summary>
    Public Function CreateFocusList(ByVal responseAnswer As String, ByVal pollingCount As Integer, Optional ByVal OldRank As List(Of Rank) = Nothing) As List(Of Rank)
        Dim focusList As New List(Of Rank)
        Try
            Log.WriteMessage(" Common Functions.CreateFocusList - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            Dim responce As Integer = 0

            If responseAnswer.Length > 0 AndAlso Integer.TryParse(responseAnswer, responce) Then
                If responce = 0 Then
                    responce = 10
                End If
                Dim selectedRank As Rank
                Dim dataSet As Boolean = False
                ' The search finds the first OldRank entry whose weight equals the current
                ' pollingCount, which marks an answer already given in this round.
                If OldRank IsNot Nothing Then
                    focusList = OldRank
                    For Each old As Rank In OldRank
                        If old.weight = pollingCount Then
                            selectedRank = old
                            dataSet = True
                            Exit For
                        End If
                    Next
                End If
                ' A changed answer removes one response from the old answer's slot and then points
                ' the matched entry at the new answer. For example, in round 2, an entry {answer
                ' 3, weight 2} followed by response "5" moves one count from slot 2 to slot 4.
                If dataSet Then
                    lstRankWeight(selectedRank.responseAnswer - 1).weight = pollingCount
                    lstRankWeight(selectedRank.responseAnswer - 1).numOfResponses -= 1
                    selectedRank.responseAnswer = responce
                Else
                    focusList.Add((CreateSelectedOptionObject(responce, pollingCount)))
                End If

                ' The new answer's slot is stamped with the round and gains a response. Response
                ' 10 needs at least ten slots, and a negative number gives a negative index.
                ' Either failure throws after earlier updates have already been made.
                lstRankWeight(responce - 1).weight = pollingCount
                lstRankWeight(responce - 1).numOfResponses += 1
            End If

        Catch ex As Exception
            Log.WriteMessage(" In Common Functions.CreateFocusList - Exception Mesasge: " & ex.Message & "Details:" & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.CreateFocusList - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Return focusList

    End Function

    ''' <summary>
    ''' Returns the characters in reverse order, so "312" becomes "213". Nothing input throws inside
    ''' the Try and is returned unchanged.
    ''' </summary>
    Public Function ReverseString(ByVal stringObj As String) As String
        Try
            Log.WriteMessage(" Common Functions.ReverseString - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            Dim char_array() As Char = stringObj.ToCharArray
            Array.Reverse(char_array)
            stringObj = New String(char_array)

        Catch ex As Exception
            Log.WriteMessage(" In Common Functions.ReverseString - Exception Mesasge: " & ex.Message & "Details:" & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.ReverseString - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Return stringObj

    End Function

    ''' <summary>
    ''' Turns a string of ranked digits into Rank entries with falling weights, one digit per
    ''' answer. A new vote adds to lstRankWeight; a re-vote moves each position's weight from the
    ''' old answer to the new one.
    ''' </summary>
    Public Function CreateRankingOptionList(ByVal responseAnswer As String, ByVal weight As Integer, ByVal reOrderingOptionFlag As Boolean, _
                                            Optional ByVal isNewVote As Boolean = True, Optional ByVal OldRank As List(Of Rank) = Nothing) As List(Of Rank)
        Dim rankingOptionList As New List(Of Rank)
        Try
            Log.WriteMessage(" Common Functions.CreateRankingOptionList - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            ' With the flag set, the string is read from its last character first, so the last
            ' digit typed receives the highest weight.
            If reOrderingOptionFlag Then
                responseAnswer = ReverseString(responseAnswer)
            End If
            If isNewVote Then

                ' Each character is handled separately, with 0 meaning 10. For example, "312" with
                ' weight 3 gives answer 3 weight 3, answer 1 weight 2 and answer 2 weight 1.
                For Each resp As String In responseAnswer
                    If (resp.ToString.Trim = "0") Then
                        resp = "10"
                    End If
                    ' Characters that isInteger rejects are skipped and do not use up a weight.
                    ' Once weight falls below 0, later digits are dropped; with weight 1, "312"
                    ' keeps only answers 3 and 1.
                    If (isInteger(resp) And weight >= 0) Then
                        rankingOptionList.Add(CreateSelectedOptionObject(Convert.ToInt32(resp.ToString), weight))
                        ' Answers beyond the length of lstRankWeight still get a Rank entry but
                        ' add nothing to the totals.
                        If lstRankWeight.Length >= Convert.ToInt32(resp.ToString) Then
                            lstRankWeight(Convert.ToInt32(resp.ToString) - 1).weight += weight
                        End If
                        weight -= 1
                    End If

                Next
            Else
                If Not OldRank Is Nothing Then
                    ' Position walker in the new string is paired with OldRank.Item(walker).
                    ' OldRank needs an entry at every position that holds a digit; otherwise Item
                    ' throws and the totals already changed stay changed.
                    For walker As Integer = 0 To responseAnswer.Length - 1
                        If (isInteger(responseAnswer.ElementAt(walker))) Then
                            Dim result As New Integer()
                            Integer.TryParse(responseAnswer.ElementAt(walker).ToString, result)
                            If result = 0 Then
                                result = 10
                            End If
                            lstRankWeight(result - 1).weight += weight
                            ' The old answer at this position gives back exactly the weight it was
                            ' given, so after a full re-vote the totals show only the new ranking.
                            lstRankWeight(OldRank.Item(walker).responseAnswer - 1).weight -= OldRank.Item(walker).weight
                            rankingOptionList.Add(CreateSelectedOptionObject(result, weight))
                        End If

                        ' Unlike the new-vote branch, weight drops at every position, including
                        ' skipped characters, so weights stay aligned with OldRank's positions.
                        weight -= 1
                    Next
                End If

            End If

        Catch ex As Exception
            Log.WriteMessage(" In Common Functions.CreateRankingOptionList - Exception Mesasge: " & ex.Message & "Details:" & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.CreateRankingOptionList - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Return rankingOptionList
    End Function

    ''' <summary>
    ''' Records one ranked answer per call. The first pick gets the full weight, and each later pick
    ''' gets weight minus the number of picks already held in OldRank.
    ''' </summary>
    Public Function CreateRankingOptionListForSingleMode(ByVal responseAnswer As String, ByVal weight As Integer, _
                                                         Optional ByVal isNewVote As Boolean = True, Optional ByVal OldRank As List(Of Rank) = Nothing) As List(Of Rank)
        Dim rankingOptionList As New List(Of Rank)
        Try
            Log.WriteMessage(" Common Functions.CreateRankingOptionListForSingleMode - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            Dim responce As Integer = 0
            If responseAnswer.Length > 0 AndAlso Integer.TryParse(responseAnswer, responce) Then
                If responce = 0 Then
                    responce = 10
                End If


                ' A new vote returns a single Rank carrying the full weight. The totals change
                ' only if lstRankWeight has a slot for the answer.
                If isNewVote Then
                    rankingOptionList.Add(CreateSelectedOptionObject(responce, weight))
                    If lstRankWeight.Length >= responce Then
                        lstRankWeight(responce - 1).weight += weight
                    End If

                Else
                    If Not OldRank Is Nothing Then
                        rankingOptionList = OldRank
                        ' Here weight also serves as the maximum number of picks. Once OldRank
                        ' holds that many entries, the vote is ignored and OldRank is returned
                        ' unchanged.
                        If OldRank.Count < weight Then
                            Dim newResponse As Boolean = False
                            ' The flag is set when the answer already appears in OldRank, so the
                            ' same answer cannot be ranked twice.
                            For Each item As Rank In OldRank
                                If item.responseAnswer = responce Then
                                    newResponse = True
                                    Exit For
                                End If
                            Next

                            If Not newResponse Then
                                ' For example, with weight 5, two earlier picks and answer 4, the
                                ' new entry gets weight 3 and slot 3 gains 3.
                                rankingOptionList.Add(CreateSelectedOptionObject(responce, weight - OldRank.Count))
                                If lstRankWeight.Length >= responce Then
                                    lstRankWeight(responce - 1).weight += weight - OldRank.Count
                                End If
                            End If
                        End If
                    End If
                End If

            End If
        Catch ex As Exception
            Log.WriteMessage(" In Common Functions.CreateRankingOptionListForSingleMode - Exception Mesasge: " & ex.Message & "Details:" & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.CreateRankingOptionListForSingleMode - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Return rankingOptionList
    End Function

    ''' <summary>
    ''' Returns the responses for one slide in one presentation, matching both IDs exactly.
    ''' </summary>
    Public Function GetResponses(ByVal slideId As String, ByVal presentationID As String) As IEnumerable(Of ResponseSlide)
        Dim responses As IEnumerable(Of ResponseSlide) = Nothing
        Try
            Log.WriteMessage(" Common Functions.GetResponses 4 - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            ' The query is deferred, so filtering runs when the caller enumerates it and reflects
            ' the shared list's contents at that time. Errors raised during enumeration reach the
            ' caller instead of this Catch.
            responses = From _responses As ResponseSlide _
                   In lstResponseSlide _
                   Where _responses.slideID = slideId AndAlso _responses.presentationID = presentationID _
                   Select _responses

        Catch ex As Exception
            ' Building the query throws only if lstResponseSlide itself is Nothing; the function
            ' then returns Nothing rather than an empty sequence.
            Log.WriteMessage(" Common Functions.GetResponses 4 - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.GetResponses - 4 End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Return responses
    End Function


End Module
