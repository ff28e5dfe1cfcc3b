' Looks up per-presentation DataTables in the shared GlobalDataSet and answers voting questions
' about a slide. The table names are built from the active presentation's PresentationID custom
' document property (or GetActivePresentationID) plus a suffix such as
' "_SlideDescriptorDataTable", "_CloseEndedDescriptorsDataTable", "_TeamMembersDataTable" or
' "_ScoreDataTable", so those tables must already be loaded into GlobalDataSet before any lookup
' runs. The lookup methods give the weight per descriptor and the descriptor chosen for a slide,
' weight maps for descriptor values and for keypads, a keypad's group members, and how many of
' that group have scored on a slide. The shared IsValid* methods check text typed by the user and
' show a message box for each rule that fails. Each method logs on entry and catches its own
' exceptions, so callers get a fallback value (0, empty string, a partial or empty dictionary,
' Nothing or False) instead of an error.
Imports Microsoft.Office.Interop
Imports System.Collections.ObjectModel
Imports System.Linq
Imports Microsoft.Office.Tools
Imports Microsoft.VisualBasic
Imports System.Data
Imports DraneTo
Imports log4net

Partial Public Class ElectionSlideManager

    ''' <summary>
    ''' This function will read the datatable for respective presentation to get the cap rule value.
    ''' </summary>
    ''' <param name="slideObj"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CountWeightPerDescriptor(ByRef slideObj As PowerPoint.Slide) As Integer

        ' Returns 0 when the slide has no row in the slide descriptor table or when any step
        ' fails, because the Catch leaves this initial value untouched.
        Dim slideDescriptorDataTableName As String = String.Empty
        Dim slideDescriptorDataTable As DataTable = Nothing
        Dim weightPerDescriptor As Integer = 0
        Dim filterCriteria As String = String.Empty
        Dim slideDescriptorDataRows As DataRow() = Nothing

        Try

            Log.WriteMessage(" ElectionSlideManager.CountWeightPerDescriptor -  Start ", _
                                   TalronoEnum.LogType.Information.ToString(), _
                                   TalronoEnum.Target.Text.ToString(), eventLogging)

            localPowerPointApplication = PowerPointWrapper.GetPowerPointApplicationObject()
            ' The per-presentation table name is the PresentationID property value followed by
            ' "_SlideDescriptorDataTable". If the property is missing, the exception goes to the
            ' Catch and the method returns 0.
            slideDescriptorDataTableName = localPowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").Value.ToString() + "_SlideDescriptorDataTable"
            slideDescriptorDataTable = GlobalDataSet.Tables(slideDescriptorDataTableName)
            ' Matches on the slide's "SlideID" tag, not on PowerPoint's own Slide.SlideID
            ' property. The tag value is placed inside the quotes as it is.
            filterCriteria = "SlideID='" & slideObj.Tags("SlideID") & "'"
            slideDescriptorDataRows = slideDescriptorDataTable.Select(filterCriteria)
            ' Only the first matching row is read. Any other rows for the same slide are ignored.
            If (slideDescriptorDataRows.Length > 0) Then
                ' Implicit conversion to Integer. If the cell holds DBNull or non-numeric text,
                ' the conversion throws and the method returns 0.
                weightPerDescriptor = slideDescriptorDataRows(0)("WeightPerDescriptor")
            End If
        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.CountWeightPerDescriptor - Exception: " & ex.Message + "       Details: " + ex.StackTrace, _
                                  TalronoEnum.LogType.Errors.ToString(), _
                                  TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ' Runs on both the success and the failure path, after the value has already been
            ' copied into weightPerDescriptor.
            ReleaseObject(slideDescriptorDataTable)
            Log.WriteMessage(" ElectionSlideManager.CountWeightPerDescriptor -  End ", _
                                   TalronoEnum.LogType.Information.ToString(), _
                                   TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        Return weightPerDescriptor
    End Function

    ''' <summary>
    ''' This Function returns the Selected Descrptor for the Selected Slide in the Selected Presentation.
    ''' </summary>
    ''' <param name="slideObj"></param>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Function GetSelectedDescriptor(ByRef slideObj As PowerPoint.Slide) As String

        Dim slideDescriptorDataTableName As String = String.Empty
        Dim slideDescriptorDataTable As DataTable = Nothing
        Dim filterCriteria As String = String.Empty
        Dim selectedDescriptor As String = String.Empty

        Try

            Log.WriteMessage(" ElectionSlideManager.GetSelectedDescriptor -  Start ", _
                                    TalronoEnum.LogType.Information.ToString(), _
                                    TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Same table-name rule as CountWeightPerDescriptor: the PresentationID property value
            ' plus "_SlideDescriptorDataTable".
            localPowerPointApplication = PowerPointWrapper.GetPowerPointApplicationObject()
            slideDescriptorDataTableName = localPowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").Value.ToString() + "_SlideDescriptorDataTable"
            slideDescriptorDataTable = GlobalDataSet.Tables(slideDescriptorDataTableName)
            ' Filters on the numeric Slide.SlideID property, while CountWeightPerDescriptor
            ' filters on the "SlideID" tag. If no row matches, indexing (0) throws, and the method
            ' returns an empty string. A DBNull DescriptorName also fails in CStr and returns an
            ' empty string.
            selectedDescriptor = CStr(slideDescriptorDataTable.Select("SlideID='" & slideObj.SlideID & "'")(0).Item("DescriptorName"))
        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.GetSelectedDescriptor - Exception: " & ex.Message + "       Details: " + ex.StackTrace, _
                                  TalronoEnum.LogType.Errors.ToString(), _
                                  TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ReleaseObject(slideDescriptorDataTable)
            Log.WriteMessage(" ElectionSlideManager.GetSelectedDescriptor -  End ", _
                                    TalronoEnum.LogType.Information.ToString(), _
                                    TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        Return selectedDescriptor

    End Function

    ''' <summary>
    ''' This clas is used to get the value and the weight values for selected descriptor
    ''' </summary>
    ''' <param name="descriptorName">selectedDescriptor for respective slide</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetSelectedDescriptorValuesWeightDictionary(ByVal descriptorName As String) As Dictionary(Of String, Integer)

        Dim dataTableName As String = String.Empty
        Dim descriptorValues As String = String.Empty
        Dim condition As String = String.Empty
        ' Maps each DescriptorValue of the given descriptor to its integer weight. On an exception
        ' partway through the loop, the entries added so far are still returned.
        Dim dictVoteRegistered As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer)

        Try

            Log.WriteMessage(" ElectionSlideManager.GetSelectedDescriptorValuesWeightDictionary -  Start ", _
                                    TalronoEnum.LogType.Information.ToString(), _
                                    TalronoEnum.Target.Text.ToString(), eventLogging)

            dataTableName = PowerPointWrapper.GetActivePresentationID() + "_CloseEndedDescriptorsDataTable"
            Dim closeEndedDescriptorsDataTable As DataTable = GlobalDataSet.Tables(dataTableName)
            ' Single quotes in the name are doubled so the DataTable filter expression stays
            ' valid. For example, O'Brien becomes 'O''Brien'.
            condition = "DescriptorName='" & Replace(descriptorName, "'", "''") & "'"

            ' Example: rows (Red,"3"), (Blue,""), (Red,"5") give {Red:3, Blue:0}. A blank weight
            ' maps to 0, and only the first row for a repeated value counts.
            For Each dataRow As DataRow In closeEndedDescriptorsDataTable.Select(condition)
                If String.IsNullOrEmpty(dataRow("Weight")) Then
                    If Not dictVoteRegistered.ContainsKey(dataRow("DescriptorValue")) Then
                        dictVoteRegistered.Add(dataRow("DescriptorValue"), 0)
                    End If
                Else
                    If Not dictVoteRegistered.ContainsKey(dataRow("DescriptorValue")) Then
                        ' A weight that Convert.ToInt32 cannot parse throws here. Parsing stops,
                        ' and the dictionary holds only the values already added.
                        dictVoteRegistered.Add(dataRow("DescriptorValue"), Convert.ToInt32(dataRow("Weight")))
                    End If
                End If
            Next

        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.GetSelectedDescriptorValues - Exception: " & ex.Message + "       Details: " + ex.StackTrace, _
                                    TalronoEnum.LogType.Errors.ToString(), _
                                    TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        Log.WriteMessage(" ElectionSlideManager.GetSelectedDescriptorValuesWeightDictionary -  End ", _
                                   TalronoEnum.LogType.Information.ToString(), _
                                   TalronoEnum.Target.Text.ToString(), eventLogging)

        Return dictVoteRegistered
    End Function


    ''' <summary>
    ''' This Function creates a Collection of KeyPad Serial Num as Key and the value as Default Weight
    ''' </summary>
    ''' <param name="teamMemberTable"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetTeamMembersWeightDictionary(ByRef teamMemberTable As DataTable) As Dictionary(Of String, Integer)

        Dim defaultValue As Integer = 1
        ' Keyed by KeyPadSerialNumber. Every distinct keypad gets the weight 1.
        Dim dictVoteRegistered As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer)

        Try

            Log.WriteMessage(" ElectionSlideManager.GetTeamMembersWeightDictionary -  Start ", _
                                   TalronoEnum.LogType.Information.ToString(), _
                                   TalronoEnum.Target.Text.ToString(), eventLogging)

            ' An empty table gives an empty dictionary. A Nothing table throws, the Catch handles
            ' it, and the result is also empty.
            For Each dataRow As DataRow In teamMemberTable.Rows
                defaultValue = 1
                ' A serial number that appears more than once keeps its single first entry, so no
                ' duplicate-key exception is raised.
                If Not dictVoteRegistered.ContainsKey(dataRow("KeyPadSerialNumber")) Then
                    dictVoteRegistered.Add(dataRow("KeyPadSerialNumber"), defaultValue)
                End If
            Next

        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.GetTeamMembersWeightDictionary - Exception: " & ex.Message + "       Details: " + ex.StackTrace, _
                                    TalronoEnum.LogType.Errors.ToString(), _
                                   TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        Log.WriteMessage(" ElectionSlideManager.GetTeamMembersWeightDictionary -  End ", _
                            TalronoEnum.LogType.Information.ToString(), _
                            TalronoEnum.Target.Text.ToString(), eventLogging)

        Return dictVoteRegistered
    End Function

    ''' <summary>
    ''' This function used to select all the participants of a group.
    ''' </summary>
    ''' <param name="teamMemberTable"></param>
    ''' <param name="descriptorName"></param>
    ''' <param name="descriptorValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function SelectParticipantsOfOneGroup(ByRef teamMemberTable As DataTable, ByVal descriptorName As String, ByVal descriptorValue As String) As DataRow()
        ' Stays Nothing when the filter throws, so callers can get Nothing rather than an empty
        ' array.
        Dim dataRows As DataRow()
        Try

            Log.WriteMessage(" ElectionSlideManager.SelectParticipantsOfOneGroup -  Start ", _
                                   TalronoEnum.LogType.Information.ToString(), _
                                   TalronoEnum.Target.Text.ToString(), eventLogging)

            ' descriptorName goes into the expression unquoted, as a column name, so it must match
            ' a column of teamMemberTable or Select throws. Only the value has its quotes doubled.
            ' Example: ("Region", "O'Neil") gives Region='O''Neil'.
            dataRows = teamMemberTable.Select(descriptorName & "='" & Replace(descriptorValue, "'", "''") & "'")

        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.SelectParticipantsOfOneGroup - Exception: " & ex.Message + "       Details: " + ex.StackTrace, _
                                 TalronoEnum.LogType.Errors.ToString(), _
                                TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        Log.WriteMessage(" ElectionSlideManager.SelectParticipantsOfOneGroup -  End ", _
                            TalronoEnum.LogType.Information.ToString(), _
                            TalronoEnum.Target.Text.ToString(), eventLogging)

        Return dataRows
    End Function

    ''' <summary>
    ''' This Function Returns a count of the keypads that are registered.
    ''' </summary>
    ''' <param name="slideObj"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CountRegisteredDevicesVoting(ByRef slideObj As PowerPoint.Slide, ByVal KeyPadSerialNumber As String, ByVal selectedDescriptor As String)
        ' The function declares no return type, so it returns Object. The caller receives the
        ' boxed Integer count, or 0 after any failure.
        Dim eventsCount As Integer = 0
        Dim condition As String = String.Empty
        Dim dataTableName As String = String.Empty
        Dim dataTableScore As String = String.Empty
        Dim dataTableTeamMember As String = String.Empty
        Dim scoreDataRow() As DataRow

        Try
            Log.WriteMessage(" ElectionSlideManager.CountRegisteredDevicesVoting -  Start ", _
                                    TalronoEnum.LogType.Information.ToString(), _
                                    TalronoEnum.Target.Text.ToString(), eventLogging)


            localPowerPointApplication = PowerPointWrapper.GetPowerPointApplicationObject()
            Dim strActivePresentationID As String = localPowerPointApplication.ActivePresentation.
                CustomDocumentProperties("PresentationID").Value.ToString()

            ' Two tables come from the same PresentationID: scores, with one row per recorded
            ' response, and team members, which hold the keypad serial and the descriptor columns.
            dataTableScore = strActivePresentationID + "_ScoreDataTable"
            dataTableTeamMember = strActivePresentationID + "_TeamMembersDataTable"
            ' Restricts the final count to score rows whose SlideID equals this slide's "SlideID"
            ' tag.
            condition = "SlideID='" & slideObj.Tags("SlideID") & "'"

            'Extract Selected Descriptor and descriptor Value from Team Members table for selected Key Pad serial Number 
            'Implemented this code to be use in Close ended descriptor

            Dim selectedDescriptorValue As String = String.Empty
            Try
                ' Reads the selectedDescriptor column from the team-member row of the given
                ' keypad. If the keypad is missing, the (0) index throws. If the cell is DBNull,
                ' CStr throws. Both cases go to the inner Catch.
                selectedDescriptorValue = CStr(GlobalDataSet.Tables(dataTableTeamMember).Select("KeypadSerialNumber='" & Replace(KeyPadSerialNumber, "'", "''") & "'")(0)(selectedDescriptor))

                If selectedDescriptorValue = "" Then
                    ' An empty value is treated the same as a missing one. Throwing sends control
                    ' to the inner Catch, which selects the unassigned group.
                    Throw New Exception

                End If

                ' Collects every team member who shares the keypad's descriptor value. Example:
                ' keypad K7 has Region "North", so all "North" members are selected, K7 included.
                scoreDataRow = GlobalDataSet.Tables(dataTableTeamMember).Select(selectedDescriptor & "='" & Replace(selectedDescriptorValue, "'", "''") & "'")
            Catch ex As Exception
                ' Fallback group: members whose descriptor column is empty or NULL. This is the
                ' group the keypad itself belongs to when it has no value.
                selectedDescriptorValue = ""
                scoreDataRow = GlobalDataSet.Tables(dataTableTeamMember).Select(selectedDescriptor & "='" & selectedDescriptorValue & "'" + "or " + selectedDescriptor + " IS NULL ")
            End Try


            ' One slot per group member. VB array bounds are upper-inclusive, so Length - 1 gives
            ' exactly Length elements.
            Dim keypadValue As String() = New String(scoreDataRow.Length - 1) {}

            Dim i As Integer = 0
            For Each dataRow As DataRow In scoreDataRow
                keypadValue(i) = CStr(dataRow("KeypadSerialNumber"))
                i += 1
            Next

            ' Counts score rows for this slide whose keypad is in the group's IN list. Example: K7
            ' and K9 are "North" and each has one score row for the slide, so the count is 2.
            ' Multiple score rows from one keypad are each counted.
            eventsCount = GlobalDataSet.Tables(dataTableScore).Select(condition + " and KeyPadSerialNumber in ('" & String.Join("','", keypadValue) & " ')").Length

        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.CountRegisteredDevicesVoting - Exception: " & ex.Message + "       Details: " + ex.StackTrace, _
                                    TalronoEnum.LogType.Errors.ToString(), _
                                   TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ' Runs on both paths. The count has already been stored in eventsCount by this point.
            ReleaseObject(dataTableScore)
            Log.WriteMessage(" ElectionSlideManager.CountRegisteredDevicesVoting -  End ", _
                                    TalronoEnum.LogType.Information.ToString(), _
                                    TalronoEnum.Target.Text.ToString(), eventLogging)

        End Try

        Return eventsCount
    End Function

    ''' <summary>
    ''' this function validates the proxy weight
    ''' </summary>
    ''' <param name="proxyValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function IsValidProxy(ByVal proxyValue As String) As Boolean
        Dim value As String = String.Empty
        Try
            Log.WriteMessage(" ElectionSlideManager.IsValidProxy -  Start ", TalronoEnum.LogType.Information.ToString(), _
                                    TalronoEnum.Target.Text.ToString(), eventLogging)

            ' A Nothing argument makes the Equals call below throw. The Catch then returns False
            ' without showing a message box.
            value = proxyValue

            ' A lone "." is rejected with a message, because it is not a usable number.
            If value.Equals(".", StringComparison.CurrentCultureIgnoreCase) Then
                MessageBox.Show("Please enter a valid weight/proxy value", GetResourceObject("APPLICATION_NAME"))
                Log.WriteMessage(" ElectionSlideManager.IsValidProxy -  Return 1 ", TalronoEnum.LogType.Information.ToString(), _
                                   TalronoEnum.Target.Text.ToString(), eventLogging)
                Return False
            Else
                ' Convert.ToDecimal parses with the current culture. Text that cannot be parsed,
                ' including an empty string, throws and returns False without a message. The value
                ' is rounded before the Int32 conversion, so the range check sees a whole number.
                ' Values such as 0.4 or 99.6 end up outside 1..99 and are rejected.
                Dim proxy As Integer = Convert.ToInt32(RoundDecimalNumber(Convert.ToDecimal(value), 7))
                ' Accepts whole proxy values from 1 to 99 inclusive. Every other result shows a
                ' message and returns False.
                If proxy <= 0 OrElse proxy > 99 Then
                    MessageBox.Show("Weight/Proxy field must be greater than 0 and less than 100", GetResourceObject("APPLICATION_NAME"))
                    Log.WriteMessage(" ElectionSlideManager.IsValidProxy -  Return 2 ", TalronoEnum.LogType.Information.ToString(), _
                                   TalronoEnum.Target.Text.ToString(), eventLogging)
                    Return False
                End If
            End If

        Catch ex As Exception
            ' Any parse, conversion or overflow failure ends here. The method logs the error and
            ' returns False, with no message box for the user.
            Log.WriteMessage(" ElectionSlideManager.IsValidProxy - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), _
                                 TalronoEnum.Target.Text.ToString(), eventLogging)
            Log.WriteMessage(" ElectionSlideManager.IsValidProxy -  Return 3 ", TalronoEnum.LogType.Information.ToString(), _
                                   TalronoEnum.Target.Text.ToString(), eventLogging)
            Return False
        End Try

        Log.WriteMessage(" ElectionSlideManager.IsValidProxy -  End ", TalronoEnum.LogType.Information.ToString(), _
                                   TalronoEnum.Target.Text.ToString(), eventLogging)
        Return True
    End Function

    ''' <summary>
    ''' this function validates the weightPerDesc
    ''' </summary>
    ''' <param name="weightPerDesc"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function IsValidWeightPerDesc(ByVal weightPerDesc As String) As Boolean
        Try
            Log.WriteMessage(" ElectionSlideManager.IsValidWeightPerDesc -  Start ", _
                                    TalronoEnum.LogType.Information.ToString(), _
                                    TalronoEnum.Target.Text.ToString(), eventLogging)

            ' Blank is rejected here. IsValidWeight, by contrast, accepts blank input.
            If String.IsNullOrEmpty(weightPerDesc) Then
                MessageBox.Show("Weight Per Descriptor field can not be blank", GetResourceObject("APPLICATION_NAME"))
                Log.WriteMessage(" ElectionSlideManager.IsValidWeightPerDesc -  Return 1 ", _
                                    TalronoEnum.LogType.Information.ToString(), _
                                    TalronoEnum.Target.Text.ToString(), eventLogging)
                Return False
            Else

                Dim wtDesc As Integer = 0
                ' The isInteger check gates the conversion. Non-whole input gets a specific
                ' message instead of reaching Convert.ToInt32.
                If isInteger(weightPerDesc) Then
                    wtDesc = Convert.ToInt32(weightPerDesc)
                Else
                    MessageBox.Show("Weight Per Descriptor field must be a whole number", GetResourceObject("APPLICATION_NAME"))
                    Log.WriteMessage(" ElectionSlideManager.IsValidWeightPerDesc -  Return 2 ", _
                                    TalronoEnum.LogType.Information.ToString(), _
                                    TalronoEnum.Target.Text.ToString(), eventLogging)
                    Return False
                End If

                ' Valid range is 1 to 9999 inclusive. 0, negative numbers and 10000 or more are
                ' rejected.
                If wtDesc <= 0 OrElse wtDesc > 9999 Then
                    MessageBox.Show("Weight Per Descriptor field must be greater than 0 and less than 10000", GetResourceObject("APPLICATION_NAME"))
                    Log.WriteMessage(" ElectionSlideManager.IsValidWeightPerDesc -  Return 3 ", _
                                    TalronoEnum.LogType.Information.ToString(), _
                                    TalronoEnum.Target.Text.ToString(), eventLogging)
                    Return False
                End If

            End If

        Catch ex As Exception
            ' If Convert.ToInt32 throws, for example on overflow, the method returns False here
            ' without showing a message box.
            Log.WriteMessage(" ElectionSlideManager.IsValidWeightPerDesc - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, _
                                   TalronoEnum.LogType.Errors.ToString(), _
                                   TalronoEnum.Target.Text.ToString(), eventLogging)
            Log.WriteMessage(" ElectionSlideManager.IsValidWeightPerDesc -  Return 4 ", _
                                   TalronoEnum.LogType.Information.ToString(), _
                                   TalronoEnum.Target.Text.ToString(), eventLogging)
            Return False
        End Try

        Log.WriteMessage(" ElectionSlideManager.IsValidWeightPerDesc -  End ", TalronoEnum.LogType.Information.ToString(), _
                               TalronoEnum.Target.Text.ToString(), eventLogging)
        Return True
    End Function

    ''' <summary>
    ''' this function validates the weight provided on descriptor values
    ''' </summary>
    ''' <param name="weight"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function IsValidWeight(ByVal weight As String) As Boolean
        Try
            Log.WriteMessage(" ElectionSlideManager.IsValidWeight -  Start ", _
                                    TalronoEnum.LogType.Information.ToString(), _
                                    TalronoEnum.Target.Text.ToString(), eventLogging)

            ' Blank is valid and returns True at once, skipping the End log entry. This fits
            ' GetSelectedDescriptorValuesWeightDictionary, which stores a blank weight as 0.
            If String.IsNullOrEmpty(weight) Then
                Return True
            Else
                Dim wt As Integer = 0
                ' Non-blank input must pass isInteger before conversion. Otherwise the user is
                ' told it must be a whole number.
                If isInteger(weight) Then
                    wt = Convert.ToInt32(weight)
                Else
                    MessageBox.Show("Weight field  must be a whole number", GetResourceObject("APPLICATION_NAME"))
                    Log.WriteMessage(" ElectionSlideManager.IsValidWeight -  Return 1 ", _
                                    TalronoEnum.LogType.Information.ToString(), _
                                    TalronoEnum.Target.Text.ToString(), eventLogging)
                    Return False
                End If

                ' Same 1 to 9999 inclusive range as the weight-per-descriptor field.
                If wt <= 0 OrElse wt > 9999 Then
                    MessageBox.Show("Weight field must be greater than 0 and less than 10000", GetResourceObject("APPLICATION_NAME"))
                    Log.WriteMessage(" ElectionSlideManager.IsValidWeight -  Return 2 ", _
                                    TalronoEnum.LogType.Information.ToString(), _
                                    TalronoEnum.Target.Text.ToString(), eventLogging)
                    Return False
                End If
            End If


        Catch ex As Exception
            ' A conversion failure that passed the isInteger check lands here and returns False
            ' without a message box.
            Log.WriteMessage(" ElectionSlideManager.IsValidWeight - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, _
                             TalronoEnum.LogType.Errors.ToString(), _
                             TalronoEnum.Target.Text.ToString(), eventLogging)
            Log.WriteMessage(" ElectionSlideManager.IsValidWeight -  Return 3 ", _
                                    TalronoEnum.LogType.Information.ToString(), _
                                    TalronoEnum.Target.Text.ToString(), eventLogging)
            Return False
        End Try

        Log.WriteMessage(" ElectionSlideManager.IsValidWeight -  End ", TalronoEnum.LogType.Information.ToString(), _
                                   TalronoEnum.Target.Text.ToString(), eventLogging)
        Return True
    End Function

    ''' <summary>
    ''' this function validates the cap rule
    ''' </summary>
    ''' <param name="capRuleValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function IsValidCapRuleValue(ByVal capRuleValue As String) As Boolean
        Try
            Log.WriteMessage(" ElectionSlideManager.IsValidCapRuleValue -  Start ", _
                                   TalronoEnum.LogType.Information.ToString(), _
                                   TalronoEnum.Target.Text.ToString(), eventLogging)

            ' Blank is rejected, unlike IsValidWeight. The cap rule is a required field.
            If String.IsNullOrEmpty(capRuleValue) Then
                MessageBox.Show("Cap Rule field can not be blank", GetResourceObject("APPLICATION_NAME"))
                Log.WriteMessage(" ElectionSlideManager.IsValidCapRuleValue -  Return 1 ", _
                                    TalronoEnum.LogType.Information.ToString(), _
                                    TalronoEnum.Target.Text.ToString(), eventLogging)
                Return False
            Else

                Dim capRule As Integer = 0
                ' Only text accepted by isInteger is converted. Decimal input gets the
                ' whole-number message.
                If isInteger(capRuleValue) Then
                    capRule = Convert.ToInt32(capRuleValue)
                Else
                    MessageBox.Show("Cap Rule field must be a whole number", GetResourceObject("APPLICATION_NAME"))
                    Log.WriteMessage(" ElectionSlideManager.IsValidCapRuleValue -  Return 2 ", _
                                    TalronoEnum.LogType.Information.ToString(), _
                                    TalronoEnum.Target.Text.ToString(), eventLogging)
                    Return False
                End If

                ' Cap rule range is 1 to 99 inclusive, narrower than the 1 to 9999 used for
                ' weights.
                If capRule <= 0 OrElse capRule > 99 Then
                    MessageBox.Show("Cap Rule field must be greater than 0 and less than 100", GetResourceObject("APPLICATION_NAME"))
                    Log.WriteMessage(" ElectionSlideManager.IsValidCapRuleValue -  Return 3 ", _
                                    TalronoEnum.LogType.Information.ToString(), _
                                    TalronoEnum.Target.Text.ToString(), eventLogging)
                    Return False
                End If

            End If

        Catch ex As Exception
            ' Any exception during validation counts as invalid. The method returns False with no
            ' message to the user.
            Log.WriteMessage(" ElectionSlideManager.IsValidCapRuleValue - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, _
                                   TalronoEnum.LogType.Errors.ToString(), _
                                   TalronoEnum.Target.Text.ToString(), eventLogging)
            Log.WriteMessage(" ElectionSlideManager.IsValidCapRuleValue -  Return 4 ", _
                                    TalronoEnum.LogType.Information.ToString(), _
                                    TalronoEnum.Target.Text.ToString(), eventLogging)
            Return False
        End Try

        Log.WriteMessage(" ElectionSlideManager.IsValidCapRuleValue -  End ", TalronoEnum.LogType.Information.ToString(), _
                                   TalronoEnum.Target.Text.ToString(), eventLogging)
        Return True
    End Function

    ''' <summary>
    ''' Check selected team descriptor is of close-ended type or not
    ''' </summary>
    ''' <param name="descriptorName">Team descriptor name</param>
    ''' <param name="descriptorDataTable">descriptor master data table</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function IsCloseEndedDescriptor(ByVal descriptorName As String, ByRef descriptorDataTable As DataTable) As Boolean
        Dim condition As String = String.Empty
        Dim isCloseEnded As Boolean = False
        Try
            Log.WriteMessage(" ElectionSlideManager.IsCloseEndedDescriptor -  Start ", TalronoEnum.LogType.Information.ToString(), _
                                   TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Quotes in the name are doubled for the filter. For example, Bob's becomes 'Bob''s'.
            condition = String.Format("DescriptorName='{0}'", Replace(descriptorName, "'", "''"))
            ' A descriptor counts as close-ended only if at least one row of the supplied table
            ' has that DescriptorName. No row, or an exception such as a Nothing table, gives
            ' False.
            If descriptorDataTable.Select(condition).Length > 0 Then
                isCloseEnded = True
            End If
        Catch ex As Exception
            Log.WriteMessage(" ElectionSlideManager.IsCloseEndedDescriptor - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), _
                                 TalronoEnum.LogType.Errors.ToString(), _
                                TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        Log.WriteMessage(" ElectionSlideManager.IsCloseEndedDescriptor -  End ", TalronoEnum.LogType.Information.ToString(), _
                                   TalronoEnum.Target.Text.ToString(), eventLogging)
        Return isCloseEnded
    End Function


End Class
