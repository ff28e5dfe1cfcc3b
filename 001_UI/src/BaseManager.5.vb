' Handles part of the BaseManager form: swapping images and caption colours on the btnMyVote,
' btnEnjoy and btnProVote buttons, building the COM, Enjoy and Ethernet base settings DataTables,
' checking whether a base is enabled, formatting polling groups and reacting to a detected base.
' Every method wraps its work in Try/Catch, writes Start, End and exception details through
' Log.WriteMessage, and never rethrows, so a failure gives the caller a default result such as
' False or a partial string. The table builders fill form-level table fields only while those
' fields are still Nothing, so repeated calls keep the first schema. BaseDetected reads
' showBaseType, showAdvance and the tdgvDetectedBases grid, then hands a base-type name to
' UpdateControls.
Imports DraneTo
Partial Public Class BaseManager
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets btnMyVote's image to a copy of the MyVOTE___MyVOTE_LCD resource. The End entry is
    ''' written after the Try block, so it is logged whether or not the assignment threw.
    ''' </summary>
    Private Sub GreyOutMyVoteIcon()
        Try
            Log.WriteMessage(" BaseManager.GreyOutMyVoteIcon -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Image.Clone returns Object, so this assignment depends on an implicit conversion to
            ' Image.
            Me.btnMyVote.Image = My.Resources.MyVOTE___MyVOTE_LCD.Clone()
        Catch ex As Exception
            Log.WriteMessage(" BaseManager.GreyOutMyVoteIcon - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" BaseManager.GreyOutMyVoteIcon -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

#Region "Highlight \ grey out buttons"


    ''' <summary>
    ''' Unlike the ProVote and MyVote setters, this assigns the resource image directly without
    ''' calling Clone.
    ''' </summary>
    Private Sub HighLightEnjoyIcon()
        Try
            Log.WriteMessage(" BaseManager.HighLightEnjoyIcon -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Me.btnEnjoy.Image = My.Resources.EnjoyVOTE_selected
        Catch ex As Exception
            Log.WriteMessage(" BaseManager.HighLightEnjoyIcon - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" BaseManager.HighLightEnjoyIcon -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Forms a pair with HighLightEnjoyIcon, because both write btnEnjoy.Image. Whichever of the
    ''' two ran last decides what the button shows.
    ''' </summary>
    Private Sub GreyOutEnjoyIcon()
        Try
            Log.WriteMessage(" BaseManager.GreyOutEnjoyIcon -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Me.btnEnjoy.Image = My.Resources.ProVOTE___ProVOTE_TXT
        Catch ex As Exception
            Log.WriteMessage(" BaseManager.GreyOutEnjoyIcon - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" BaseManager.GreyOutEnjoyIcon -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
    ''' <summary>
    ''' The highlighted half of the btnProVote pair; GreyOutProVoteIcon sets the faded image on the
    ''' same property.
    ''' </summary>
    Private Sub HighLightProVoteIcon()
        Try
            Log.WriteMessage(" BaseManager.HighLightProVoteIcon -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Me.btnProVote.Image = My.Resources.ProVote_Classic_selected.Clone()
        Catch ex As Exception
            Log.WriteMessage(" BaseManager.HighLightProVoteIcon - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" BaseManager.HighLightProVoteIcon -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Puts the faded image on btnProVote. The button stays this way until HighLightProVoteIcon
    ''' runs again.
    ''' </summary>
    Private Sub GreyOutProVoteIcon()
        Try
            Log.WriteMessage(" BaseManager.GreyOutProVoteIcon -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Me.btnProVote.Image = My.Resources.ProVOTE_Classic_faded.Clone()
        Catch ex As Exception
            Log.WriteMessage(" BaseManager.GreyOutProVoteIcon - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

        End Try
        Log.WriteMessage(" BaseManager.GreyOutProVoteIcon -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
#End Region

#Region "Selected - Label"
    ''' <summary>
    ''' Blackens btnProVote's caption and greys the other two. With EnjoyIconSelected and
    ''' MyVoteIconSelected, whichever of the three runs last leaves exactly one caption black. These
    ''' methods change only ForeColor; the button images come from the highlight and grey-out
    ''' methods.
    ''' </summary>
    Private Sub ProVoteIconSelected()
        Try
            Log.WriteMessage(" BaseManager.ProVoteIconSelected -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Me.btnProVote.ForeColor = Color.Black

            Me.btnEnjoy.ForeColor = Color.Gray
            Me.btnMyVote.ForeColor = Color.Gray

        Catch ex As Exception
            Log.WriteMessage(" BaseManager.ProVoteIconSelected - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" BaseManager.ProVoteIconSelected -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
    ''' <summary>
    ''' Same pattern as ProVoteIconSelected, with btnEnjoy as the black caption.
    ''' </summary>
    Private Sub EnjoyIconSelected()
        Try
            Log.WriteMessage(" BaseManager.EnjoyIconSelected -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Me.btnEnjoy.ForeColor = Color.Black
            Me.btnMyVote.ForeColor = Color.Gray
            Me.btnProVote.ForeColor = Color.Gray
        Catch ex As Exception
            Log.WriteMessage(" BaseManager.EnjoyIconSelected - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" BaseManager.EnjoyIconSelected -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Same pattern, with btnMyVote as the black caption and the other two grey.
    ''' </summary>
    Private Sub MyVoteIconSelected()
        Try
            Log.WriteMessage(" BaseManager.MyVoteIconSelected -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Me.btnMyVote.ForeColor = Color.Black
            Me.btnProVote.ForeColor = Color.Gray
            Me.btnEnjoy.ForeColor = Color.Gray
        Catch ex As Exception
            Log.WriteMessage(" BaseManager.MyVoteIconSelected - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" BaseManager.MyVoteIconSelected -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub


#End Region

#Region "COM Port"

    ''' <summary>
    ''' Lazily builds COMBaseSettingsDataTable with six columns: BaseName, BaseID, BaseAddress,
    ''' BaseSerial, PollingGroups and Status. The locals are created on every call, even when the
    ''' table already exists.
    ''' </summary>
    Private Sub CreateCOMBaseSettingsDataTable()

        Dim basename As New DataColumn()
        Dim baseID As New DataColumn()
        Dim baseAddress As New DataColumn()
        Dim baseSerial As New DataColumn()
        Dim pollingGroups As New DataColumn()
        Dim status As New DataColumn()
        Dim autoEnable As New DataColumn()
        Try
            Log.WriteMessage(" BaseManager.CreateCOMBaseSettingsDataTable -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' The table is built only once. If the field already holds a table, the new columns
            ' above are never added, and the existing schema and rows stay as they are.
            If COMBaseSettingsDataTable Is Nothing Then
                COMBaseSettingsDataTable = New DataTable()
                COMBaseSettingsDataTable.TableName = "COMBaseSettingsDataTable"

                ' Only names are set, so each column keeps DataColumn's default String type, and
                ' values added later are stored as strings.
                basename.ColumnName = "BaseName"
                baseID.ColumnName = "BaseID"
                baseAddress.ColumnName = "BaseAddress"
                baseSerial.ColumnName = "BaseSerial"
                pollingGroups.ColumnName = "PollingGroups"
                status.ColumnName = "Status"

                COMBaseSettingsDataTable.Columns.Add(basename)
                COMBaseSettingsDataTable.Columns.Add(baseID)
                COMBaseSettingsDataTable.Columns.Add(baseAddress)
                COMBaseSettingsDataTable.Columns.Add(baseSerial)
                COMBaseSettingsDataTable.Columns.Add(pollingGroups)
                COMBaseSettingsDataTable.Columns.Add(status)
            End If
        Catch ex As Exception
            Log.WriteMessage("BaseManager.CreateCOMBaseSettingsDataTable - Exception: " + ex.Message + "         Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally

            ' The Finally block runs on every path, including after an exception, and passes
            ' several of the local columns to ReleaseObject. Columns already added remain
            ' reachable through the table's Columns collection.
            ReleaseObject(basename)
            ReleaseObject(baseID)
            ReleaseObject(baseAddress)
            ReleaseObject(status)
            ReleaseObject(autoEnable)

            Log.WriteMessage(" BaseManager.CreateCOMBaseSettingsDataTable -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Public counterpart of the COM builder. It gives EnjoyBaseSettingsDataTable the same
    ''' six-column schema, so both tables can be filled independently.
    ''' </summary>
    Public Sub CreateEnjoyBaseSettingsDataTable()

        Dim basename As New DataColumn()
        Dim baseID As New DataColumn()
        Dim baseAddress As New DataColumn()
        Dim baseSerial As New DataColumn()
        Dim pollingGroups As New DataColumn()
        Dim status As New DataColumn()
        Dim autoEnable As New DataColumn()
        Try
            Log.WriteMessage(" BaseManager.CreateEnjoyBaseSettingsDataTable -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' As with the COM table, a second call leaves an existing EnjoyBaseSettingsDataTable
            ' untouched.
            If EnjoyBaseSettingsDataTable Is Nothing Then
                EnjoyBaseSettingsDataTable = New DataTable()
                EnjoyBaseSettingsDataTable.TableName = "EnjoyBaseSettingsDataTable"
                basename.ColumnName = "BaseName"
                baseID.ColumnName = "BaseID"
                baseAddress.ColumnName = "BaseAddress"
                baseSerial.ColumnName = "BaseSerial"
                pollingGroups.ColumnName = "PollingGroups"
                status.ColumnName = "Status"

                EnjoyBaseSettingsDataTable.Columns.Add(basename)
                EnjoyBaseSettingsDataTable.Columns.Add(baseID)
                EnjoyBaseSettingsDataTable.Columns.Add(baseAddress)
                EnjoyBaseSettingsDataTable.Columns.Add(baseSerial)
                EnjoyBaseSettingsDataTable.Columns.Add(pollingGroups)
                EnjoyBaseSettingsDataTable.Columns.Add(status)
            End If
        Catch ex As Exception
            Log.WriteMessage("BaseManager.CreateEnjoyBaseSettingsDataTable - Exception: " + ex.Message + "         Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally

            ReleaseObject(basename)
            ReleaseObject(baseID)
            ReleaseObject(baseAddress)
            ReleaseObject(status)
            ReleaseObject(autoEnable)

            Log.WriteMessage(" BaseManager.CreateEnjoyBaseSettingsDataTable -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up a base by ID in the list from BaseControllerObject.GetBases(False) and returns its
    ''' IsEnabled flag. No match gives False. An exception, such as a Nothing portAddress failing on
    ''' ToLower, is logged and returns whatever was found before it.
    ''' </summary>
    Private Function IsBaseEnabled(portAddress As String) As Boolean
        Dim enabled As Boolean = False
        Try
            Log.WriteMessage(" BaseManager.IsBaseEnabled -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Dim theBases As List(Of BaseSimple) = BaseControllerObject.GetBases(False)
            For Each theBase As BaseSimple In theBases
                ' Lowercasing both sides makes the match case-insensitive, so "COM3" matches
                ' "com3". The loop does not stop at a match, so if two bases share an ID, the
                ' later one in the list decides the result.
                If theBase.BaseID.ToLower = portAddress.ToLower Then
                    enabled = theBase.IsEnabled
                End If
            Next
        Catch ex As Exception
            Log.WriteMessage(" BaseManager.IsBaseEnabled - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" BaseManager.IsBaseEnabled -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Return enabled
    End Function

    ''' <summary>
    ''' Same lookup as IsBaseEnabled, but keyed on SerialNumber instead of BaseID.
    ''' </summary>
    Private Function IsEnjoyBaseEnabled(serialNumber As String) As Boolean
        Dim enabled As Boolean = False

        Try
            Log.WriteMessage(" BaseManager.IsEnjoyBaseEnabled -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            Dim theBases As List(Of BaseSimple) = BaseControllerObject.GetBases(False)
            For Each theBase As BaseSimple In theBases
                ' Also case-insensitive and last-match-wins. A base whose SerialNumber is Nothing
                ' makes ToLower throw, which ends the search with the value found so far.
                If theBase.SerialNumber.ToLower = serialNumber.ToLower Then
                    enabled = theBase.IsEnabled
                End If
            Next
        Catch ex As Exception
            Log.WriteMessage(" BaseManager.IsEnjoyBaseEnabled - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" BaseManager.IsEnjoyBaseEnabled -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Return enabled
    End Function

    ''' <summary>
    ''' Builds display text from five polling-group properties. Each is passed with its index 0 to 4
    ''' to PollingGroupRange, and the pieces are joined in ascending order. Because this is Shared,
    ''' it uses no instance state.
    ''' </summary>
    Friend Shared Function PollingGroupString(pollingGroups As PollingGroupsSimple) As String
        Dim returnString As String = String.Empty

        Try
            Log.WriteMessage(" BaseManager.PollingGroupString -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' If pollingGroups is Nothing, reading its property throws before any assignment, so
            ' the Catch logs it and String.Empty is returned.
            returnString = PollingGroupRange(0, pollingGroups.OneToHundred)
            returnString = returnString + PollingGroupRange(1, pollingGroups.HundredOneToTwoHundred)
            returnString = returnString + PollingGroupRange(2, pollingGroups.TwoHundredOneToThreeHundred)
            returnString = returnString + PollingGroupRange(3, pollingGroups.ThreeHundredOneToFourHundred)
            returnString = returnString + PollingGroupRange(4, pollingGroups.FourHundredOneToFiveHundred)

            ' Removes the last two characters of the joined text. For example, a 12-character
            ' result becomes its first 10. The length check keeps Substring from getting a
            ' negative length, so a 0- or 1-character result is returned unchanged.
            If returnString.Length > 1 Then
                returnString = returnString.Substring(0, returnString.Length - 2)
            End If

        Catch ex As Exception

            Log.WriteMessage(" BaseManager.PollingGroupString - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" BaseManager.PollingGroupString -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Return returnString

    End Function

    ''' <summary>
    ''' Runs only while the form is visible and the detected-bases grid has at least one row. It
    ''' maps showBaseType to a name that UpdateControls understands.
    ''' </summary>
    Private Sub BaseDetected()

        ' Turns off the Windows Forms check that throws when a control is touched from a thread
        ' other than the one that created it. This lets the method run when called from a non-UI
        ' thread.
        CheckForIllegalCrossThreadCalls = False
        Try
            Log.WriteMessage(" BaseManager.BaseDetected -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            If Me.Visible Then
                Dim updateComplete As Boolean = False
                Dim baseToDisplay As String = String.Empty
                ' The four checks run in the order ProVoteUsb, ProVoteEthernet, MyVoteUsb,
                ' EnjoyUsb. updateComplete stops later checks once one matches. Any other
                ' showBaseType leaves baseToDisplay empty and skips the update.
                If (Me.tdgvDetectedBases.Rows().Count > 0) Then

                    If Me.showBaseType = DraneTo.EnumsSimple.BaseType.ProVoteUsb Then
                        updateComplete = True
                        baseToDisplay = "ProVoteUsb"
                        ' Only the two ProVote types record lastProVoteSelection. A MyVote or
                        ' Enjoy detection keeps the previous ProVote choice.
                        lastProVoteSelection = "ProVoteUsb"
                    End If
                End If


                ' VB's And evaluates both operands, so the row count is read again even after a
                ' match. Not updateComplete still keeps the branch from running.
                If (tdgvDetectedBases.Rows().Count > 0) And Not updateComplete Then
                    If Me.showBaseType = DraneTo.EnumsSimple.BaseType.ProVoteEthernet Then
                        updateComplete = True
                        baseToDisplay = "ProVoteEthernet"
                        lastProVoteSelection = "ProVoteEthernet"
                    End If
                End If
                If (tdgvDetectedBases.Rows().Count > 0) And Not updateComplete Then
                    If Me.showBaseType = DraneTo.EnumsSimple.BaseType.MyVoteUsb Then
                        updateComplete = True
                        baseToDisplay = "MyVoteUsb"
                    End If
                End If
                If (tdgvDetectedBases.Rows().Count > 0) And Not updateComplete Then
                    If Me.showBaseType = DraneTo.EnumsSimple.BaseType.EnjoyUsb Then
                        updateComplete = True
                        baseToDisplay = "EnjoyUsb"
                    End If
                End If
                ' While showAdvance is True, detection changes nothing on screen, even when a base
                ' type matched.
                If Not showAdvance Then
                    If updateComplete Then

                        UpdateControls(baseToDisplay)
                    End If
                End If
            End If

        Catch ex As Exception
            Log.WriteMessage(" BaseManager.BaseDetected - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" BaseManager.BaseDetected -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

#End Region


#Region "Ethernet"

    ''' <summary>
    ''' Lazily builds EthernetBaseSettingsDataTable with eight string columns. IPAddress comes first
    ''' instead of BaseName, and AutoEnable and Description are added after Status.
    ''' </summary>
    Private Sub CreateEthernetBaseSettingsDataTable()

        Dim ipAddress As New DataColumn()
        Dim baseID As New DataColumn()
        Dim baseAddress As New DataColumn()
        Dim baseSerial As New DataColumn()
        Dim pollingGroups As New DataColumn()
        Dim status As New DataColumn()
        Dim autoEnable As New DataColumn()
        Dim description As New DataColumn()
        Try
            Log.WriteMessage(" BaseManager.CreateEthernetBaseSettingsDataTable -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' As with the other tables, an existing EthernetBaseSettingsDataTable is kept as is,
            ' and the new columns go unused.
            If EthernetBaseSettingsDataTable Is Nothing Then
                EthernetBaseSettingsDataTable = New DataTable()
                EthernetBaseSettingsDataTable.TableName = "EthernetBaseSettingsDataTable"
                ipAddress.ColumnName = "IPAddress"
                baseID.ColumnName = "BaseID"
                baseAddress.ColumnName = "BaseAddress"
                baseSerial.ColumnName = "BaseSerial"
                pollingGroups.ColumnName = "PollingGroups"
                status.ColumnName = "Status"
                autoEnable.ColumnName = "AutoEnable"
                description.ColumnName = "Description"

                EthernetBaseSettingsDataTable.Columns.Add(ipAddress)
                EthernetBaseSettingsDataTable.Columns.Add(baseID)
                EthernetBaseSettingsDataTable.Columns.Add(baseAddress)
                EthernetBaseSettingsDataTable.Columns.Add(baseSerial)
                EthernetBaseSettingsDataTable.Columns.Add(pollingGroups)
                EthernetBaseSettingsDataTable.Columns.Add(status)
                EthernetBaseSettingsDataTable.Columns.Add(autoEnable)
                EthernetBaseSettingsDataTable.Columns.Add(description)
            End If

            ' Runs outside the Nothing check, so the grid's column widths are recalculated on
            ' every call, including when the table already existed.
            Me.tdgvDetectedBases.AutoResizeColumns()

        Catch ex As Exception
            Log.WriteMessage(" BaseManager.CreateEthernetBaseSettingsDataTable - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Unlike the COM and Enjoy builders, a failure here is also shown to the user in a
            ' message box, in addition to being logged.
            MessageBox.Show("Create Ethernet DataTable", "Base Manager", MessageBoxButtons.OK)
        Finally
            ' Setting these locals to Nothing only drops the method's own references. Columns
            ' added to the table stay referenced by it.
            ipAddress = Nothing
            baseID = Nothing
            baseAddress = Nothing
            status = Nothing
            autoEnable = Nothing
            description = Nothing
            Log.WriteMessage(" BaseManager.CreateEthernetBaseSettingsDataTable -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

        End Try
    End Sub
#End Region

End Class
