Imports Microsoft.Office.Interop
Imports Microsoft.Win32

Partial Public Class ElectionSlideManager

    ''' <summary>
    ''' Discard invalid votes. For ex:less votes when Must vote value behaviour is used and 
    ''' in case of multiple votes when max vote behaviour is used.
    ''' </summary>
    ''' <param name="scoreTable">Score data table</param>
    ''' <param name="teamMembersTable">Team members data table</param>
    ''' <param name="slideId">Current slide unique ID</param>
    ''' <remarks></remarks>
    Public Shared Sub DiscardInvalidVotes(ByRef scoreTable As DataTable,
                                          ByRef teamMembersTable As DataTable,
                                          slideId As String)

        Dim ScoreDetailsQuery As String = String.Empty
        Dim foundResponseDataRows() As DataRow = Nothing
        Dim tempDatatable As DataTable = Nothing
        Try

            Log.WriteMessage(" ElectionSlideManager.DiscardInvalidVotes -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' An empty team members table leaves scoreTable untouched. Only votes from keypads
            ' listed in the team members table are checked, and all other rows are kept as they
            ' are.
            If teamMembersTable.Rows.Count > 0 Then

                ' The table creator is made on first use here, and the invalid votes schema comes
                ' from it.
                If (CreateDataTableObject Is Nothing) Then
                    CreateDataTableObject = New CreateDataTable()
                End If

                'Get table schema of invalid votes details table
                tempDatatable = CreateDataTableObject.GetInvalidVotersDataTable()
                Dim invalidVoteRow As DataRow = Nothing
                'Loop through team members table. 
                For Each teamMemberDataRow As DataRow In teamMembersTable.Rows
                    ' The same filter is reused on the invalid votes table below, so that table is
                    ' also matched by keypad and slide.
                    ScoreDetailsQuery = String.Format("KeyPadSerialNumber='{0}' and slideID='{1}'", teamMemberDataRow("KeyPadSerialNumber"), slideId)
                    foundResponseDataRows = scoreTable.Select(ScoreDetailsQuery)
                    'Check if participant has voted on the current election slide
                    If (foundResponseDataRows.Length <> 0) Then
                        'Check if election slide has a must vote value behaviour defined
                        If (String.IsNullOrEmpty(PowerPointCurrentSlideObject.Tags("MustVoteValue"))) Then
                            'Check if number of votes by participant is more than 1
                            If foundResponseDataRows.Length <> 1 Then
                                ' responseTime is stored as text but compared as a whole number,
                                ' so the latest vote is chosen by number, not by text order. For
                                ' example, times "120", "450" and "300" give 450, so the rows at
                                ' 120 and 300 are removed. A time that is not a whole number
                                ' throws, and the catch ends the whole pass.
                                Dim latestResponseTime As Integer = foundResponseDataRows.Max(Function(r) Convert.ToInt32(r.Field(Of String)("responseTime")))
                                Dim latestResponseDetailsQuery As String = String.Format("KeyPadSerialNumber='{0}' and responseTime='{1}'",
                                                                                          teamMemberDataRow("KeyPadSerialNumber"),
                                                                                          latestResponseTime)
                                Dim latestResponseDetails() = scoreTable.Select(latestResponseDetailsQuery)
                                ' Rows can be removed from scoreTable inside this loop because it
                                ' walks the array returned by Select, not the Rows collection.
                                For Each foundResponseDataRow In foundResponseDataRows

                                    ' Every row whose time equals the latest is kept, so two votes
                                    ' sent at the same latest time both survive. Only the earlier
                                    ' votes are dropped.
                                    If Not foundResponseDataRow("responseTime").Equals(latestResponseDetails(0)("responseTime")) Then

                                        ' The invalid votes table gets at most one entry per
                                        ' keypad and slide, however many votes of that participant
                                        ' are dropped.
                                        If tempDatatable.Select(ScoreDetailsQuery).Length < 1 Then
                                            invalidVoteRow = tempDatatable.NewRow()
                                            invalidVoteRow("SlideID") = foundResponseDataRow("SlideID")
                                            invalidVoteRow("KeypadSerialNumber") = foundResponseDataRow("KeyPadSerialNumber")
                                            tempDatatable.Rows.Add(invalidVoteRow)
                                            tempDatatable.AcceptChanges()
                                        End If

                                        scoreTable.Rows.Remove(foundResponseDataRow)
                                        scoreTable.AcceptChanges()

                                    End If

                                Next
                            Else
                                'Get those invalid participant votes from invalid votes table
                                Dim invalidVotesDataRow = tempDatatable.Select(ScoreDetailsQuery)
                                'Remove entry if present in invalid votes datatable
                                For Each invalidVoteDataRow As DataRow In invalidVotesDataRow
                                    ' Exactly one vote is valid under max vote behaviour, so any
                                    ' invalid mark for this keypad and slide is removed.
                                    tempDatatable.Rows.Remove(invalidVoteDataRow)
                                Next
                            End If
                        ElseIf (Not foundResponseDataRows.Length = CDbl(PowerPointCurrentSlideObject.Tags("MustVoteValue"))) Then
                            For Each foundResponseDataRow In foundResponseDataRows
                                If tempDatatable.Select(ScoreDetailsQuery).Length < 1 Then
                                    invalidVoteRow = tempDatatable.NewRow()
                                    invalidVoteRow("SlideID") = foundResponseDataRow("SlideID")
                                    invalidVoteRow("KeypadSerialNumber") = foundResponseDataRow("KeyPadSerialNumber")
                                    tempDatatable.Rows.Add(invalidVoteRow)
                                    tempDatatable.AcceptChanges()
                                End If
                                ' These removals are committed by the single AcceptChanges after
                                ' the loop, not row by row.
                                scoreTable.Rows.Remove(foundResponseDataRow)
                            Next
                        Else
                            'Get those invalid participant votes from invalid votes table
                            Dim invalidVotesDataRow = tempDatatable.Select(ScoreDetailsQuery)
                            'Remove entry if present in invalid votes datatable
                            For Each invalidVoteDataRow As DataRow In invalidVotesDataRow
                                ' The vote count matches the must vote value, so any invalid mark
                                ' for this keypad and slide is removed.
                                tempDatatable.Rows.Remove(invalidVoteDataRow)
                            Next
                        End If
                    End If
                Next
                scoreTable.AcceptChanges()
            End If

        Catch ex As Exception
            ' Rows removed before an exception stay removed, so the caller gets a partly filtered
            ' table and no error.
            Log.WriteMessage(" ElectionSlideManager.DiscardInvalidVotes - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ReleaseObject(tempDatatable)
            Log.WriteMessage(" ElectionSlideManager.DiscardInvalidVotes -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Populate group weight data table and update group name, Vote count based on the 
    ''' selected 'slideID',
    ''' keypad serial and its voting rights and its selected descriptor value.
    ''' </summary>
    ''' <param name="scoreDataTable"></param>
    ''' <param name="selectedDescriptor">selected descriptor name on launch ANS</param>
    ''' <param name="dictParticipantWeight">participant-weight dictionary</param>
    ''' <param name="dictSelectedDescriptorValueWeight">group-weight dictionary</param>
    ''' <param name="capRuleValue">cap rule value</param>
    ''' <param name="slideID">current slide ID</param>
    ''' <returns></returns>
    Function PopulateGroupWeightDataTable(ByRef scoreDataTable As DataTable,
                                          ByVal selectedDescriptor As String,
                                          ByRef dictParticipantWeight As Dictionary(Of String, Integer),
                                          ByRef dictSelectedDescriptorValueWeight As Dictionary(Of String, Integer),
                                          ByVal capRuleValue As String, slideID As String) As Object

        ' No value is ever returned, so callers get Nothing. The results are the rows left in the
        ' group weight table of GlobalDataSet.
        Dim newRow As DataRow = Nothing
        Dim GroupWeight As Decimal = 0.0
        Dim presentationID As String = String.Empty
        Dim groupWeightDataTable As DataTable = Nothing
        Dim groupWeightDataTableName As String = String.Empty
        Try

            Log.WriteMessage(" ElectionSlideManager.PopulateGroupWeightDataTable -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            'Get presentation id
            localPowerPointApplication = PowerPointWrapper.GetPowerPointApplicationObject()
            ' The PresentationID document property keys the tables, so each presentation keeps its
            ' own group weight rows. If the property is missing, the call only logs.
            presentationID = localPowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").Value.ToString()
            'Form group weight data table name to get actual data table object
            groupWeightDataTableName = presentationID + "_GroupWeightDataTable"
            'Check if data table object is empty, then create data table schema
            If (GlobalDataSet.Tables(groupWeightDataTableName) Is Nothing) Then
                CreateDataTableObject.CreateGroupWeightDataTable(presentationID)
            End If
            'Get the actual group weight data table object from dataset
            groupWeightDataTable = GlobalDataSet.Tables(groupWeightDataTableName)

            ' Every score row counts, so a participant with several rows on the slide adds their
            ' weight once per row. Extra rows are gone only if DiscardInvalidVotes has already run
            ' on this table.
            For Each scoreDataRow As DataRow In scoreDataTable.Select(String.Format("slideID='{0}'", slideID))
                'Get participants group name, based on selected descriptor
                Dim participantGroupName As String = GetParticipantGroupName(scoreDataRow("KeyPadSerialNumber"), selectedDescriptor)
                'Check if group already exists in group weight datatable
                Dim foundGroupWeightDataRows() As DataRow = groupWeightDataTable.Select(String.Format("GroupName='{0}' and slideID='{1}'", participantGroupName, slideID))
                'Check row exists, if yes update vote count else insert a new entry in group weight data table
                If foundGroupWeightDataRows.Length > 0 Then
                    ' VoteCount is added to rows that already exist, so running this twice for one
                    ' slide without ClearGroupWeightEntries counts the votes twice. A keypad
                    ' missing from dictParticipantWeight throws, and the catch stops the fill
                    ' partway.
                    foundGroupWeightDataRows(0)("VoteCount") += dictParticipantWeight(scoreDataRow("KeyPadSerialNumber"))
                    groupWeightDataTable.AcceptChanges()
                Else
                    newRow = groupWeightDataTable.NewRow()
                    newRow("SlideID") = slideID
                    newRow("GroupName") = participantGroupName
                    newRow("VoteCount") = dictParticipantWeight(scoreDataRow("KeyPadSerialNumber"))
                    ' This is a placeholder. The real weight is set in the second loop, after all
                    ' votes for the slide are summed.
                    newRow("GroupWeight") = 0
                    groupWeightDataTable.Rows.Add(newRow)
                    groupWeightDataTable.AcceptChanges()
                End If
            Next
            'Update group weight
            For Each groupWeightDataRow In groupWeightDataTable.Select(String.Format("slideID='{0}'", slideID))
                ' A descriptor value weight of 0 gives a group weight of 1 instead of a division.
                ' A group name missing from the dictionary throws.
                If dictSelectedDescriptorValueWeight(groupWeightDataRow("GroupName")) = 0 Then
                    GroupWeight = 1
                Else
                    ' The group weight is the descriptor value weight divided by the summed
                    ' participant weights. For example, a weight of 100 with participants weighing
                    ' 10, 20 and 20 gives a VoteCount of 50 and a GroupWeight of 2. A VoteCount of
                    ' 0 throws DivideByZeroException, and the remaining groups keep 0.
                    GroupWeight = Decimal.Divide(Convert.ToDecimal(dictSelectedDescriptorValueWeight(groupWeightDataRow("GroupName"))), Convert.ToDecimal(groupWeightDataRow("VoteCount")))
                End If

                ' The cap applies only when a value is given, and that value must parse as a
                ' decimal. For example, a GroupWeight of 2 with a cap of "1.5" stores 1.5, while
                ' 0.8 stays 0.8.
                If Not String.IsNullOrEmpty(capRuleValue) AndAlso GroupWeight > Convert.ToDecimal(capRuleValue) Then
                    groupWeightDataRow("GroupWeight") = Convert.ToDecimal(capRuleValue)
                Else
                    groupWeightDataRow("GroupWeight") = GroupWeight
                End If

                groupWeightDataTable.AcceptChanges()
            Next

        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.PopulateGroupWeightDataTable - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ReleaseObject(groupWeightDataTable)
            Log.WriteMessage(" ElectionSlideManager.PopulateGroupWeightDataTable -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Function

    ''' <summary>
    ''' Populate group weight data table and update group name, Vote count based on the 
    ''' selected 'slideID', keypad serial and its voting rights and its selected descriptor value.
    ''' </summary>
    ''' <param name="responseList"></param>
    ''' <param name="selectedDescriptor">selected descriptor name on launch ANS</param>
    ''' <param name="dictParticipantWeight">participant-weight dictionary</param>
    ''' <param name="dictSelectedDescriptorValueWeight">group-weight dictionary</param>
    ''' <param name="capRuleValue">cap rule value</param>
    ''' <param name="slideID">current slide ID</param>
    ''' <param name="presentationID">Presentation ID</param>
    ''' <returns></returns>
    Function PopulateGroupWeightDataTable(ByRef responseList As List(Of ResponseSlide),
                                          ByVal selectedDescriptor As String,
                                          ByRef dictParticipantWeight As Dictionary(Of String, Integer),
                                          ByRef dictSelectedDescriptorValueWeight As Dictionary(Of String, Integer),
                                          ByVal capRuleValue As String,
                                          ByVal slideID As String,
                                          ByVal presentationID As String) As Object

        Dim newRow As DataRow = Nothing
        Dim GroupWeight As Decimal = 0.0
        Dim groupWeightDataTable As DataTable = Nothing
        Dim groupWeightDataTableName As String = String.Empty
        Try
            Log.WriteMessage(" ElectionSlideManager.PopulateGroupWeightDataTable -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            'Form group weight data table name to get actual data table object
            groupWeightDataTableName = presentationID + "_GroupWeightDataTable"
            'Check if data table object is empty, then create data table schema
            If (GlobalDataSet.Tables(groupWeightDataTableName) Is Nothing) Then
                ' presentationID comes from the caller, so this overload never reads it from
                ' PowerPoint.
                CreateDataTableObject.CreateGroupWeightDataTable(presentationID)
            End If
            'Get the actual group weight data table object from dataset
            groupWeightDataTable = GlobalDataSet.Tables(groupWeightDataTableName)

            ' Unlike the DataTable overload, this list is not filtered by slide, so every response
            ' in it is counted for slideID.
            For Each scoreDataRow As ResponseSlide In responseList
                'Get participants group name, based on selected descriptor
                Dim participantGroupName As String = GetParticipantGroupName(scoreDataRow.keyPadSerialNumber, selectedDescriptor)
                'Check if group already exists in group weight datatable
                Dim foundGroupWeightDataRows() As DataRow = groupWeightDataTable.Select(String.Format("GroupName='{0}' and slideID='{1}'", participantGroupName, slideID))
                'Check row exists, if yes update vote count else insert a new entry in group weight data table
                If foundGroupWeightDataRows.Length > 0 Then
                    ' As in the other overload, counts add to existing rows, so clear the slide's
                    ' entries before filling it again.
                    foundGroupWeightDataRows(0)("VoteCount") += dictParticipantWeight(scoreDataRow.keyPadSerialNumber)
                    groupWeightDataTable.AcceptChanges()
                Else
                    newRow = groupWeightDataTable.NewRow()
                    newRow("SlideID") = slideID
                    newRow("GroupName") = participantGroupName
                    newRow("VoteCount") = dictParticipantWeight(scoreDataRow.keyPadSerialNumber)
                    newRow("GroupWeight") = 0
                    groupWeightDataTable.Rows.Add(newRow)
                    groupWeightDataTable.AcceptChanges()
                End If
            Next
            'Update group weight
            For Each groupWeightDataRow In groupWeightDataTable.Select(String.Format("slideID='{0}'", slideID))
                If dictSelectedDescriptorValueWeight(groupWeightDataRow("GroupName")) = 0 Then
                    GroupWeight = 1
                Else
                    ' This uses the same formula as the DataTable overload, so 100 over a
                    ' VoteCount of 50 gives 2 before the cap.
                    GroupWeight = Decimal.Divide(Convert.ToDecimal(dictSelectedDescriptorValueWeight(groupWeightDataRow("GroupName"))), Convert.ToDecimal(groupWeightDataRow("VoteCount")))
                End If

                If Not String.IsNullOrEmpty(capRuleValue) AndAlso GroupWeight > Convert.ToDecimal(capRuleValue) Then
                    groupWeightDataRow("GroupWeight") = Convert.ToDecimal(capRuleValue)
                Else
                    groupWeightDataRow("GroupWeight") = GroupWeight
                End If

                groupWeightDataTable.AcceptChanges()
            Next

        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.PopulateGroupWeightDataTable - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ReleaseObject(groupWeightDataTable)
            Log.WriteMessage(" ElectionSlideManager.PopulateGroupWeightDataTable -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Function

    ''' <summary>
    ''' Remove specific data row portioning to the current slide from group weight data table
    ''' </summary>
    ''' <param name="slideID">Unique slide ID of the slide to be deleted</param>
    ''' <remarks></remarks>
    Public Sub ClearGroupWeightEntries(slideID As String)

        Dim groupNameDescriptor As String = String.Empty
        Dim groupWeightDataTable As DataTable = Nothing
        Dim groupWeightDataTableName As String = String.Empty
        Try
            Log.WriteMessage(" ElectionSlideManager.ClearGroupWeightEntries -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            localPowerPointApplication = PowerPointWrapper.GetPowerPointApplicationObject()

            groupWeightDataTableName = localPowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").Value.ToString() + "_GroupWeightDataTable"
            groupWeightDataTable = GlobalDataSet.Tables(groupWeightDataTableName)
            'Remove DataRow from datatable
            'Check if group weight has any data
            If (groupWeightDataTable IsNot Nothing) Then
                ' Nothing is cleared when the group weight table was never created for this
                ' presentation.
                Dim foundDataRows() As DataRow = groupWeightDataTable.Select(String.Format("SlideID='{0}'", slideID))
                For Each foundDataRow As DataRow In foundDataRows
                    ' The rows come from an array returned by Select, so removing them while
                    ' looping is allowed.
                    groupWeightDataTable.Rows.Remove(foundDataRow)
                    groupWeightDataTable.AcceptChanges()
                Next

            End If
        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.PopulateGroupWeightDataTable - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ReleaseObject(groupWeightDataTable)
            Log.WriteMessage(" ElectionSlideManager.ClearGroupWeightEntries -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Get group weight
    ''' </summary>
    ''' <param name="descriptorValue">Selected descriptor value</param>
    ''' <param name="slideID">Slide unique ID</param>
    ''' <returns>Group weight.</returns>
    ''' <remarks></remarks>
    Public Function GetGroupWeight(ByVal descriptorValue As String, ByVal slideID As String) As Decimal
        Dim groupNameDescriptor As String = String.Empty
        Dim groupWeightDataTableName As String = String.Empty
        ' 1 is returned when no row matches or any step fails, such as the group weight table not
        ' existing yet, so callers get 1 instead of an error.
        Dim GroupWeight As Decimal = 1
        Try

            Log.WriteMessage(" ElectionSlideManager.GetGroupWeight -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            localPowerPointApplication = PowerPointWrapper.GetPowerPointApplicationObject()

            groupWeightDataTableName = localPowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").Value.ToString() + "_GroupWeightDataTable"
            Dim foundDataRows() As DataRow = GlobalDataSet.Tables(groupWeightDataTableName).Select(String.Format("GroupName='{0}' and SlideID='{1}'", descriptorValue, slideID))
            If foundDataRows.Length > 0 Then
                If String.IsNullOrEmpty(CStr(foundDataRows(0)("GroupWeight"))) Then
                    GroupWeight = 1
                End If
                GroupWeight = Convert.ToDecimal(foundDataRows(0)("GroupWeight"))
            End If

        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.GetGroupWeight - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            Log.WriteMessage(" ElectionSlideManager.GetGroupWeight -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Return GroupWeight
    End Function

    ''' <summary>
    ''' Get participant group name based on the current selected descriptor on launch ANS
    ''' </summary>
    ''' <param name="keypadSerial">Participant's keypad serial</param>
    ''' <param name="selectedDescriptor">Selected descriptor name</param>
    ''' <returns>Group name</returns>
    ''' <remarks></remarks>
    Public Function GetParticipantGroupName(keypadSerial As String, selectedDescriptor As String) As String

        Dim teamMembersDatatableName As String = String.Empty
        Dim groupNameDescriptor As String = String.Empty
        Dim descriptorGroupName As String = String.Empty
        Try
            Log.WriteMessage(" ElectionSlideManager.GetParticipantGroupName -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            localPowerPointApplication = PowerPointWrapper.GetPowerPointApplicationObject()

            teamMembersDatatableName = localPowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").Value.ToString() + "_TeamMembersDataTable"
            Dim foundDataRows() As DataRow = GlobalDataSet.Tables(teamMembersDatatableName).Select(String.Format("KeyPadSerialNumber='{0}'", keypadSerial))
            If foundDataRows.Length > 0 Then
                ' selectedDescriptor names a column of the team members table, and the first row
                ' for the keypad is used. An empty string comes back when the keypad is absent or
                ' the lookup fails.
                descriptorGroupName = CStr(foundDataRows(0)(selectedDescriptor))
            End If

        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.GetParticipantGroupName - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            Log.WriteMessage(" ElectionSlideManager.GetParticipantGroupName -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Return descriptorGroupName
    End Function

    ''' <summary>
    ''' Write 'Show election fields' flag to text file
    ''' </summary>
    ''' <param name="streamWriter">Text StreamWriter object</param>
    ''' <remarks></remarks>
    Public Shared Sub WriteShowElectionFieldFlag(ByRef streamWriter As IO.StreamWriter)
        Try
            'Write 'Show election fields' flag data to text file
            Log.WriteMessage(" ElectionSlideManager.WriteShowElectionFieldFlag -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' The key=value form is what SetShowElectionFieldFlag splits on '='.
            streamWriter.WriteLine("ShowElectionFields=" & showElectionFieldsPLFlag)
        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.WriteShowElectionFieldFlag - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ElectionSlideManager.WriteShowElectionFieldFlag -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Set Show election field flag from text file
    ''' </summary>
    ''' <param name="tempString">Read text line from file</param>
    ''' <remarks></remarks>
    Public Shared Sub SetShowElectionFieldFlag(tempString As String)
        Try
            'Set 'Show election fields' flag from text file
            Log.WriteMessage(" ElectionSlideManager.SetShowElectionFieldFlag -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            If Not String.IsNullOrEmpty(tempString) Then
                ' Any line containing the key is accepted. The part after the first '=' must read
                ' as True or False, otherwise the catch leaves the flag unchanged.
                If tempString.Contains("ShowElectionFields") Then
                    showElectionFieldsPLFlag = Convert.ToBoolean(tempString.Split("="c)(1))
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.WriteShowElectionFieldFlag - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ElectionSlideManager.SetShowElectionFieldFlag -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Get team members selected descriptor value 
    ''' </summary>
    ''' <param name="scoreTable">Score data table</param>
    ''' <param name="slideId">slide ID</param>
    ''' <returns>Dictionary collection of participant-response as key-value </returns>
    ''' <remarks></remarks>
    Public Shared Function GetTeamMembersResponseAnsDictionary(ByRef scoreTable As DataTable, ByVal slideId As String) As Dictionary(Of String, Integer)
        Dim teamResponseDictionary As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer)()
        Dim keypadSerialNo As String
        Dim keypadSerialResponse As Integer
        Dim keypadSelectedValueQuery As String = String.Empty
        Try
            Log.WriteMessage(" ElectionSlideManager.GetTeamMembersResponseAnsDictionary -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            'Frame the query to get the current slide response
            keypadSelectedValueQuery = "SlideID='" + slideId + "'"

            For Each responseDataRow As DataRow In scoreTable.Select(keypadSelectedValueQuery)
                keypadSerialNo = CStr(responseDataRow("KeyPadSerialNumber"))
                ' A non-numeric or null answer throws, and the catch returns the entries gathered
                ' so far.
                keypadSerialResponse = CInt(responseDataRow("responseAnswer"))

                ' Only the first row Select returns for each keypad is kept, so later answers from
                ' the same participant are ignored.
                If Not teamResponseDictionary.ContainsKey(keypadSerialNo) Then
                    teamResponseDictionary.Add(keypadSerialNo, keypadSerialResponse)
                End If
            Next
        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.GetTeamMembersResponseAnsDictionary - Exception: " + ex.Message + "       " +
                             "Details: " + ex.StackTrace,
                             TalronoEnum.LogType.Errors.ToString(),
                             TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ElectionSlideManager.GetTeamMembersResponseAnsDictionary -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Return teamResponseDictionary
    End Function

    ''' <summary>
    ''' Get all group name available for the specific selected descriptor name 
    ''' </summary>
    ''' <param name="descriptorName">Selected descriptor name</param>
    ''' <returns>List of group name object which are associated to the selected descriptor</returns>
    ''' <remarks></remarks>
    Function GetSelectedDescriptorValues(ByVal descriptorName As String) As List(Of String)
        Dim closeEndedDescriptorDataTableVar As String = String.Empty
        Dim closeEndedDescriptorDataRowQuery As String = String.Empty
        ' The list is empty when the descriptor has no values or the descriptors table is missing.
        ' Duplicate values are kept as they appear.
        Dim finalGroupWeightData As New List(Of String)()

        Try

            Log.WriteMessage(" ElectionSlideManager.GetSelectedDescriptorValues -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            'Get PowerPoint application object
            localPowerPointApplication = PowerPointWrapper.GetPowerPointApplicationObject()
            'Form close ended descriptors data table name to get actual data table object
            closeEndedDescriptorDataTableVar = localPowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").Value.ToString() + "_CloseEndedDescriptorsDataTable"
            'Get the actual close ended descriptors data table object from dataset
            Dim closeEndedDescriptorDataTable As DataTable = GlobalDataSet.Tables(closeEndedDescriptorDataTableVar)
            'Frame query to select descriptor data rows based on provided descriptor name
            closeEndedDescriptorDataRowQuery = "DescriptorName='" + descriptorName + "'"
            'Select data rows for required descriptor name
            Dim foundCloseEndedDescriptorDataRows As DataRow() = closeEndedDescriptorDataTable.Select(closeEndedDescriptorDataRowQuery)
            'Iterate over the data rows and collect the descriptor values
            For Each currentCloseEndedDescriptorRow As DataRow In foundCloseEndedDescriptorDataRows
                'Add the 'DescriptorValue' column of the data row
                finalGroupWeightData.Add(CType(currentCloseEndedDescriptorRow("DescriptorValue"), String))
            Next
        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.GetSelectedDescriptorValues - Exception: " + ex.Message + "       " +
                                 "Details: " + ex.StackTrace,
                                 TalronoEnum.LogType.Errors.ToString(),
                                 TalronoEnum.Target.Text.ToString(),
                                 eventLogging)
        End Try
        Log.WriteMessage(" ElectionSlideManager.GetSelectedDescriptorValues -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Return finalGroupWeightData
    End Function

End Class
