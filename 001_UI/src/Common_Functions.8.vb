' Shared UI helpers cover resource lookup, stepwise decimal rounding, validation of default
' election descriptor fields typed into text boxes, layout bookkeeping for custom descriptor
' controls, and Office ribbon screen tips. Validation runs from ValidateDefaultElectionFields
' through ValidateDefaultElectionField to IsValidWeightProxy, which depends on RoundDecimalNumber
' and uses GetResourceObject for its message box caption. The layout helpers share the
' module-level values totalDescriptorsCount, topMarginCustomDescriptor and
' leftMarginCustomDescriptor. SetCustomFieldsVisibility advances them through UpdateTopLeftMargin
' once per placed descriptor, so calls must follow the order in which controls are laid out. Every
' method catches and logs its own exceptions and turns a failure into a default return value
' instead of rethrowing.
Imports System.Resources
Imports System.Security.Cryptography
Imports DraneTo
Imports DraneTo.TalronoAPI
Imports System.Windows.Forms

Partial Module Common_Functions

#Region "Public Functions"

    ' Returns resource object of given resource name.
    Public Function GetResourceObject(ByVal resourceName As String)
        ' Kept outside the branches so the prefixed key can be built only when the election
        ' license is active.
        Dim resourceKey As String = String.Empty
        Try
            Log.WriteMessage(" Common Functions.GetResourceObject - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Under the election license a prefixed resource takes priority. For example, a
            ' request for "APPLICATION_NAME" first tries ezElection_ResourceName_Prefix +
            ' "APPLICATION_NAME" and only falls back to the plain name when that lookup yields
            ' Nothing.
            If appVersion = VersionType.ElectionLicense Then
                resourceKey = ezElection_ResourceName_Prefix + resourceName
                Dim obj As Object = My.Resources.Resources.ResourceManager.GetObject(resourceKey)
                If obj IsNot Nothing Then
                    Log.WriteMessage(" Common Functions.GetResourceObject - Return 1: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                    Return obj
                Else
                    Log.WriteMessage(" Common Functions.GetResourceObject - Return 2: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                    ' Fallback for election builds that have no prefixed override of this
                    ' resource.
                    Return My.Resources.Resources.ResourceManager.GetObject(resourceName)
                End If
            Else
                Log.WriteMessage(" Common Functions.GetResourceObject - Return 3: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                ' Other versions never consult the prefixed keys.
                Return My.Resources.Resources.ResourceManager.GetObject(resourceName)
            End If
        Catch ex As Exception
            Log.WriteMessage("Common Function.GetResourceObject - Exception: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.GetResourceObject - Return 4: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        ' Reached only after an exception, so callers get Nothing both for a missing resource and
        ' for a failed lookup.
        Return Nothing
    End Function

    ''' <summary>
    ''' Rounds by cascading one decimal place at a time toward zero places, always with
    ''' MidpointRounding.AwayFromZero. The first step rounds to decimalPlaces - 1, and the recursion
    ''' ends with a whole-number round when decimalPlaces reaches 0. Because each step sees the
    ''' previous step's result, a carry can ripple upward. With decimalPlaces 7, 2.4999995 becomes
    ''' 2.500000, then 2.5, then 3, where a single Math.Round to 0 places would give 2. The result
    ''' is therefore always a whole number.
    ''' </summary>
    Public Function RoundDecimalNumber(ByVal number As Decimal, ByVal decimalPlaces As Integer) As Decimal
        Try
            Log.WriteMessage(" Common Functions.RoundDecimalNumber - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            If decimalPlaces = 0 Then
                Log.WriteMessage(" Common Functions.RoundDecimalNumber - Return 1: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                ' Base case of the recursion. Every positive decimalPlaces value eventually lands
                ' here.
                Return Math.Round(number, decimalPlaces, MidpointRounding.AwayFromZero)
            Else
                Log.WriteMessage(" Common Functions.RoundDecimalNumber - Return 2: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                ' A negative decimalPlaces makes Math.Round throw here. The catch then lets the
                ' function fall off its end, which returns the Decimal default 0.
                Return RoundDecimalNumber(Math.Round(number, decimalPlaces - 1, MidpointRounding.AwayFromZero), decimalPlaces - 1)
            End If
        Catch ex As Exception
            ' The log text names GetResourceObject even though it is raised from
            ' RoundDecimalNumber, so search the error log for that label.
            Log.WriteMessage("Common Function.GetResourceObject - Exception: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.RoundDecimalNumber - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Function

    Public Function GetMaxNumber(ByRef numberArray As Integer()) As Integer
        ' Starting at Integer.MinValue makes an empty array return Integer.MinValue. A Nothing
        ' array throws in the loop, is caught, and returns the same value.
        Dim maxNumber As Integer = Integer.MinValue
        Try
            Log.WriteMessage(" Common Functions.GetMaxNumber - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            For Each num In numberArray
                maxNumber = Math.Max(maxNumber, num)
            Next
        Catch ex As Exception
            Log.WriteMessage("Common Function.GetMaxNumber - Exception: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.GetMaxNumber - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Return maxNumber
    End Function

    ''' <summary>
    ''' This function is used to validate the default election fields. 
    ''' As default election fields are user entries, therefore they can be empty.
    ''' However, if something is typed in, then proper validation must be done.
    ''' </summary>
    ''' <returns>Boolean flag indicating whether fields are valid or not</returns>
    Public Function ValidateDefaultElectionFields(ByRef controlsCollectionObj As Control.ControlCollection) As Boolean
        ' Control names are positional. The first entry of lstDefaultElectionPLFields is paired
        ' with "txtCustomField3", the second with "txtCustomField4", and so on, so the list order
        ' must match the numbering of the text boxes on the form.
        Dim counter As Integer = 3
        Dim flag As Boolean = True
        Try
            Log.WriteMessage(" Common Functions.ValidateDefaultElectionFields - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            For Each fieldName As String In lstDefaultElectionPLFields
                ' The loop does not stop at the first failure. Every field is validated, so each
                ' invalid field can show its own message, and one failure makes the whole result
                ' False.
                If ValidateDefaultElectionField(fieldName, controlsCollectionObj("txtCustomField" & counter)) = False Then
                    flag = False
                End If
                counter += 1
            Next
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.ValidateDefaultElectionFields - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Any exception, for example from a Nothing field list, counts the whole set as
            ' invalid.
            flag = False
        End Try
        Log.WriteMessage(" Common Functions.ValidateDefaultElectionFields - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Return flag
    End Function

    Public Function IsDefaultElectionDescriptor(ByVal descriptorName As String) As Boolean
        Dim isReserved As Boolean = False
        Try
            Log.WriteMessage(" Common Functions.IsDefaultElectionDescriptor - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' An exact, case-sensitive match against the default election field names. If the list
            ' is Nothing, the catch leaves the result False.
            isReserved = lstDefaultElectionPLFields.Contains(descriptorName)
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.IsDefaultElectionDescriptor - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.IsDefaultElectionDescriptor - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Return isReserved
    End Function

    ''' <summary>
    ''' Each added descriptor moves the next control down 27 pixels and each deleted one moves it up
    ''' 27. At counts 9 and 10 the position is instead reset to fixed coordinates, which switch the
    ''' layout between columns. viewEditFlag selects which set of coordinates is used. The count is
    ''' updated before the checks, so both adding the 10th descriptor and deleting back to 9 trigger
    ''' a reset.
    ''' </summary>
    Public Function UpdateTopLeftMargin(ByVal isDeleted As Boolean, ByVal viewEditFlag As Boolean)
        Try
            Log.WriteMessage(" Common Functions.UpdateTopLeftMargin - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            If isDeleted Then
                totalDescriptorsCount = totalDescriptorsCount - 1
                topMarginCustomDescriptor = topMarginCustomDescriptor - 27
            Else
                totalDescriptorsCount = totalDescriptorsCount + 1
                topMarginCustomDescriptor = topMarginCustomDescriptor + 27
            End If
            If viewEditFlag Then
                ' In view/edit mode, reaching 10 descriptors moves placement to the top of another
                ' column at (455, 14). Returning to 9 puts it back at (163, 307).
                If totalDescriptorsCount = 10 Then
                    topMarginCustomDescriptor = 14
                    leftMarginCustomDescriptor = 455
                ElseIf totalDescriptorsCount = 9 Then
                    topMarginCustomDescriptor = 307
                    leftMarginCustomDescriptor = 163
                End If
            Else
                ' In the other mode the same transitions use (506, 115) and (169, 358). Every
                ' other count only applies the 27-pixel step above.
                If totalDescriptorsCount = 10 Then
                    topMarginCustomDescriptor = 115
                    leftMarginCustomDescriptor = 506
                ElseIf totalDescriptorsCount = 9 Then
                    topMarginCustomDescriptor = 358
                    leftMarginCustomDescriptor = 169
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.UpdateTopLeftMargin - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.UpdateTopLeftMargin - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Function

    ''' <summary>
    ''' Switches the text box between two layouts. One is a narrow count box followed by a "Times"
    ''' suffix label. The other is a full-width box with the suffix hidden.
    ''' </summary>
    Public Sub HandleMustVoteForField(ByRef controlObj As TextBox, ByRef labelObj As Label, ByRef descriptorLabel As Label)
        Try
            Log.WriteMessage(" Common Functions.HandleMustVoteForField - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            If showElectionFieldsPLFlag Then
                ' The label's Left is set to controlObj.Left + 50, which matches this width, so
                ' the two values must change together.
                controlObj.Width = 50
                labelObj.Text = "Times"
                labelObj.Left = controlObj.Left + 50
                ' Offset 3 pixels from the descriptor label and given its color so the suffix
                ' reads as part of the same row.
                labelObj.Top = descriptorLabel.Top + 3
                labelObj.ForeColor = descriptorLabel.ForeColor
                labelObj.Visible = True
            Else
                controlObj.Width = 196
                labelObj.Visible = False
            End If
        Catch ex As Exception
            Log.WriteMessage(" Common Functions.HandleMustVoteForField - Exception: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.HandleMustVoteForField - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Decides whether a descriptor takes a layout slot. A default election descriptor under the
    ''' election license, shown while showElectionFieldsPLFlag is False, is hidden and does not
    ''' advance the shared count or margins. Every other descriptor is counted as an addition
    ''' through UpdateTopLeftMargin(False, False), which applies the non-view/edit coordinates.
    ''' </summary>
    Public Sub SetCustomFieldsVisibility(ByVal descriptorName As String, ByRef labelObj As Label, ByRef controlObj As Control, ByVal viewEditFlag As Boolean)
        Try
            Log.WriteMessage(" Common Functions.SetCustomFieldsVisibility - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            If appVersion = VersionType.ElectionLicense Then
                If IsDefaultElectionDescriptor(descriptorName) Then
                    If showElectionFieldsPLFlag Then
                        UpdateTopLeftMargin(False, False)
                    Else
                        ' Because UpdateTopLeftMargin is skipped here, the next visible control
                        ' takes the place this one would have used, leaving no gap.
                        labelObj.Visible = False
                        controlObj.Visible = False
                    End If
                Else
                    UpdateTopLeftMargin(False, False)
                End If
            Else
                UpdateTopLeftMargin(False, False)
            End If
        Catch ex As Exception
            Log.WriteMessage("Common Functions.SetCustomFieldsVisibility - Exception: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.SetCustomFieldsVisibility - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    Public Function SetRibbonButtonScreenTip(ByRef RibbonControl As Microsoft.Office.Tools.Ribbon.RibbonControl)
        Try
            Log.WriteMessage(" Common Functions.SetRibbonButtonScreenTip - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' DirectCast requires the control to actually be a RibbonButton. Any other ribbon
            ' control raises InvalidCastException, which is logged and leaves the screen tip
            ' unchanged.
            DirectCast(RibbonControl, Microsoft.Office.Tools.Ribbon.RibbonButton).ScreenTip = APPLICATION_NAME
        Catch ex As Exception
            Log.WriteMessage("Common Functions.SetRibbonButtonScreenTip - Exception: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ' In a Finally block, so the end entry is written on both the success path and the
            ' error path.
            Log.WriteMessage(" Common Functions.SetRibbonButtonScreenTip - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Function

    Public Function SetRibbonSplitButtonScreenTip(ByRef ribbonSplitButton As Microsoft.Office.Tools.Ribbon.RibbonSplitButton)
        Try
            Log.WriteMessage(" Common Functions.SetRibbonSplitButtonScreenTip - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' The split button and the menu get the same application-name screen tip as the plain
            ' buttons.
            ribbonSplitButton.ScreenTip = APPLICATION_NAME
        Catch ex As Exception
            Log.WriteMessage("Common Functions.SetRibbonSplitButtonScreenTip - Exception: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.SetRibbonSplitButtonScreenTip - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Function

    Public Function setRibbonMenuScreenTip(ByRef ribbonMenu As Microsoft.Office.Tools.Ribbon.RibbonMenu)
        Try
            Log.WriteMessage(" Common Functions.setRibbonMenuScreenTip - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ribbonMenu.ScreenTip = APPLICATION_NAME
        Catch ex As Exception
            Log.WriteMessage("Common Functions.setRibbonMenuScreenTip - Exception: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Common Functions.setRibbonMenuScreenTip - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Function

#End Region

#Region "Private Fucntions"

    ''' <summary>
    ''' Validates a default election field. Only the Weight/Proxy field is checked;
    ''' any other field is accepted as entered.
    ''' </summary>
    ''' <param name="descriptorName">DescriptorName</param>
    ''' <param name="controlObj">Control holding the entered value</param>
    ''' <returns>Boolean flag indicating whether fields are valid or not</returns>
    Private Function ValidateDefaultElectionField(ByVal descriptorName As String, ByRef controlObj As Control) As Boolean
        Dim flag As Boolean = True
        Try
            Log.WriteMessage(" Common Functions.ValidateDefaultElectionField - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' The match is exact and case-sensitive, so the field list entry must read exactly
            ' "Weight/Proxy" for validation to occur.
            Select Case descriptorName
                Case "Weight/Proxy"
                    Log.WriteMessage(" Common Functions.ValidateDefaultElectionField - Return 1: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                    ' Passes the untrimmed control text. A missing control throws here, and the
                    ' catch then reports the field as invalid.
                    Return IsValidWeightProxy(descriptorName, controlObj.Text)
                Case Else
                    Log.WriteMessage(" Common Functions.ValidateDefaultElectionField - Return 2: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                    flag = True
            End Select
        Catch ex As Exception
            Log.WriteMessage("Common Functions.ValidateDefaultElectionField - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Log.WriteMessage(" Common Functions.ValidateDefaultElectionField - Return 3: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' An exception, such as a Nothing control, fails the field without showing a message
            ' box.
            Return False
        End Try
        Return flag
    End Function

    ''' <summary>
    ''' Treats a blank or whitespace-only entry as valid because the field is optional. Otherwise it
    ''' requires a whole number from 0 through 9999 inclusive, so "10000" is rejected. Each
    ''' rejection shows a message box captioned with the application name resource before returning
    ''' False.
    ''' </summary>
    Public Function IsValidMustVoteXTimes(ByVal descriptorName As String, ByVal descriptorValue As String) As Boolean
        Dim valueToValidate As String = String.Empty
        Try
            Log.WriteMessage(" Common Functions.IsValidMustVoteXTimes - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Trim runs first, so "  " counts as empty and " 12 " is checked as "12".
            valueToValidate = Trim(descriptorValue)
            If String.IsNullOrEmpty(valueToValidate) Then
                Log.WriteMessage(" Common Functions.IsValidMustVoteXTimes - Return 1: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                Return True
            End If

            If isInteger(valueToValidate) = False Then
                MessageBox.Show(descriptorName & " field must be a whole number", GetResourceObject("APPLICATION_NAME"))
                Log.WriteMessage(" Common Functions.IsValidMustVoteXTimes - Return 2: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                Return False
            Else
                ' If this conversion throws, the catch returns False and no message box is shown.
                Dim votesNo As Integer = Convert.ToInt32(valueToValidate)
                If votesNo < 0 Then
                    MessageBox.Show(descriptorName & " field must be a non negative value", GetResourceObject("APPLICATION_NAME"))
                    Log.WriteMessage(" Common Functions.IsValidMustVoteXTimes - Return 3: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                    Return False
                ElseIf votesNo > 9999 Then
                    MessageBox.Show(descriptorName & " field must be less than or equal to 10000", GetResourceObject("APPLICATION_NAME"))
                    Log.WriteMessage(" Common Functions.IsValidMustVoteXTimes - Return 3: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                    Return False
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage("Common Functions.IsValidMustVoteXTimes - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Log.WriteMessage(" Common Functions.IsValidMustVoteXTimes - Return 4: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Return False
        End Try
        Log.WriteMessage(" Common Functions.IsValidMustVoteXTimes - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        ' Reached only when the value converted and fell inside the accepted range.
        Return True
    End Function

    ''' <summary>
    ''' Accepts an empty value, otherwise checks the number after it is rounded to a whole number by
    ''' RoundDecimalNumber. The bounds therefore apply to the rounded value, not the typed one.
    ''' "10.4" rounds to 10 and passes, "10.45" cascades 10.45 -&gt; 10.5 -&gt; 11 and fails, and
    ''' "-0.4" rounds to 0 and passes. Unlike IsValidMustVoteXTimes, the text is not trimmed first.
    ''' </summary>
    Public Function IsValidWeightProxy(ByVal descriptorName As String, ByVal descriptorValue As String) As Boolean
        Dim valueToValidate As String = String.Empty
        Try
            Log.WriteMessage(" Common Functions.IsValidWeightProxy - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            valueToValidate = descriptorValue

            If String.IsNullOrEmpty(valueToValidate) Then
                Log.WriteMessage(" Common Functions.IsValidWeightProxy - Return 1: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                Return True
            End If
            ' A lone "." would make Convert.ToDecimal throw, which would reject it silently, so it
            ' gets its own message. That message box has no caption.
            If valueToValidate.Equals(".", StringComparison.CurrentCultureIgnoreCase) Then
                MessageBox.Show("Please enter a valid " & descriptorName)
                Log.WriteMessage(" Common Functions.IsValidWeightProxy - Return 2: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                Return False
            End If

            ' Convert.ToDecimal parses with the current culture. Non-numeric text throws here and
            ' is rejected through the catch without a message. The value is rounded to an integer
            ' before Convert.ToInt32, so that conversion does no rounding of its own.
            Dim weight As Integer = Convert.ToInt32(Common_Functions.RoundDecimalNumber(Convert.ToDecimal(valueToValidate), 7))
            If weight < 0 Then
                MessageBox.Show(descriptorName & " field must be a non negative value", GetResourceObject("APPLICATION_NAME"))
                Log.WriteMessage(" Common Functions.IsValidWeightProxy - Return 3: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                Return False
            ElseIf weight > 10 Then
                MessageBox.Show(descriptorName & " must be less than or equal to 10", GetResourceObject("APPLICATION_NAME"))
                Log.WriteMessage(" Common Functions.IsValidWeightProxy - Return 4: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
                Return False
            End If

        Catch ex As Exception
            Log.WriteMessage("Common Functions.IsValidWeightProxy - Exception: " & ex.Message & "    Details: " & ex.StackTrace.ToString(), TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Log.WriteMessage(" Common Functions.IsValidWeightProxy - Return 5: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Covers parse and overflow failures. The field is rejected and only the log records
            ' why.
            Return False
        End Try
        Log.WriteMessage(" Common Functions.IsValidWeightProxy - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Return True
    End Function


#End Region

End Module
