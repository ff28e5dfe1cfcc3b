' Creates a slide that ranks participants by their summed scores, then fills and clears its
' ranking table. CreateSlide adds a title-only slide, tags it, sets the heading and adds an empty
' table. The table is named "LeadingParticipantsTable" and is sized by GetNumberOfParticipants.
' CalculateParticipantsScore builds the participant array from the team member table, or from the
' responses when that table is missing, adds up the response scores of every slide before the
' target slide and sorts the array from highest score down. DisplayData then writes the top rows
' into the named table, and ResetLeadingParticipantTable blanks those rows again. The participant
' array and the name-column flag are class fields, so they keep their values between calls.
Imports DraneTo.TalronoApiForPowerPointWrapper
Imports System.Threading.Thread
Public Class LeadingParticipantSlide
Inherits SlideObject

    ''' <summary>
    ''' One record per keypad. The sort moves all four fields together, so a row always keeps its
    ''' own ID, serial, name and score.
    ''' </summary>
    Private Structure ScoresOfPaticipants
        Public KeyPadID As Int64
        Public KeyPadSerialNumber As String
        Public Score As Integer
        Public Name As String
    End Structure

    ''' <summary>
    ''' Filled and sorted by CalculateParticipantsScore and read by DisplayData. No code in this
    ''' class clears it, so elements and their Score values carry over from one call to the next.
    ''' </summary>
    Dim _scoresOfPaticipantsStructureObject() As ScoresOfPaticipants
    ''' <summary>
    ''' Set only while the team member table exists, and only the "First Name" column counts here.
    ''' CreateTable declares a local with the same name, which hides this field.
    ''' </summary>
    Dim _isNameColumnExists As Boolean = False
    ''' <summary>
    ''' Application object taken from PowerPointWrapper. CreateSlide also copies it into the base
    ''' class's _PowerPointApplication.
    ''' </summary>
    Dim _powerpointApplicationObject As Microsoft.Office.Interop.PowerPoint.Application

    ''' <summary>
    ''' Seeds the base class tag fields with the values for this slide kind. Any exception here is
    ''' only logged, so construction always completes.
    ''' </summary>
    Public Sub New()
        Try
            CommonVariableDeclaration.Log.WriteMessage(" LeadingParticipantSlide.Constructor - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            _tagAutoAlignment = "True"
            _tagSlideName = "LeadingParticipants_Slide"
            _tagIsPolled = "No"
            _tagIsImagesAssociated = "No"
            _tagFirstEdit = "0"
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" LeadingParticipantSlide.Constructor - Exception: " + ex.Message + "         Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" LeadingParticipantSlide.Constructor - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Inserts a title-only slide at the position from GetSlidePosition and records its IDs.
    ''' Exceptions are logged and swallowed, so _SlideObject can stay unset; CreateSlide then fails
    ''' at the Select call.
    ''' </summary>
    Protected Overrides Sub CreateSlideObject()
        Try
            CommonVariableDeclaration.Log.WriteMessage(" LeadingParticipantSlide.CreateSlideObject - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            _slidePosition = GetSlidePosition()
            _PowerPointApplication.ActivePresentation.Slides.Add(_slidePosition, Microsoft.Office.Interop.PowerPoint.PpSlideLayout.ppLayoutTitleOnly)
            ' The new slide is fetched again by its index so that the base class field holds it.
            _SlideObject = _PowerPointApplication.ActivePresentation.Slides(_slidePosition)
            _tagSlideID = _SlideObject.SlideID.ToString()
            ' The master ID has the form "<PresentationID>:<SlideID>". The presentation must have
            ' a "PresentationID" custom property; without it the exception is swallowed and the
            ' master ID stays unset.
            _tagSlideMasterID = _PowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").Value.ToString() + ":" + _tagSlideID
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" LeadingParticipantSlide.CreateSlideObject - Exception: " + ex.Message + "         Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" LeadingParticipantSlide.CreateSlideObject - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Only the first shape in the slide's Shapes collection is renamed and given the heading text.
    ''' On the title-only layout that is the title placeholder. The place flag leaves every later
    ''' shape untouched.
    ''' </summary>
    Protected Overrides Sub PopulateShapes()
        Dim place As Integer = 0
        Try
            CommonVariableDeclaration.Log.WriteMessage(" LeadingParticipantSlide.PopulateShapes - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            For Each shape As Microsoft.Office.Interop.PowerPoint.Shape In _SlideObject.Shapes

                If place = 0 Then
                    shape.Name = "Q&A_TableName"
                    shape.TextFrame.TextRange.Text = "Leading Participants"

                End If
                place = 1
            Next
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" LeadingParticipantSlide.PopulateShapes - Exception: " + ex.Message + "         Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" LeadingParticipantSlide.PopulateShapes - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' The steps run in a fixed order: get the application, check for a presentation, add the
    ''' slide, publish it as the current slide, select it, tag it, set the heading, add the table.
    ''' Each step depends on _SlideObject, which CreateSlideObject sets.
    ''' </summary>
    Public Overrides Sub CreateSlide()
        Try
            CommonVariableDeclaration.Log.WriteMessage(" LeadingParticipantSlide.CreateSlide - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            SetPowerPointApplication()
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject
            _PowerPointApplication = _powerpointApplicationObject
            ' With no presentation open, the user is told and an empty TalronoExceptions is
            ' thrown. Callers can then tell this case from other failures.
            If IsPresentationExist() = False Then
                ' The resource message has its "EZ-VOTE" token replaced by the configured
                ' application name before it is shown.
                MessageBox.Show(My.Resources.InsertBeforeLeadingMessage.Replace("EZ-VOTE", CommonVariableDeclaration.APPLICATION_NAME), CommonVariableDeclaration.APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Throw New TalronoExceptions("")
            End If
            CreateSlideObject()
            ' Assign global public variable to currently created slide object to save slide reference.
            CommonVariableDeclaration.PowerPointCurrentSlideObject = _SlideObject
            ' Selecting the slide comes before tagging and filling, so those steps work on the
            ' slide the user now sees.
            _SlideObject.Select()
            AddDefaultTags()
            PopulateShapes()
            ' At creation time no scores exist yet, so the table holds only header text and empty,
            ' formatted body rows.
            CreateTable(_SlideObject)
        Catch exTalrono As TalronoExceptions
            CommonVariableDeclaration.Log.WriteMessage(" LeadingParticipantSlide.CreateSlide - Talrono - Exception: " & exTalrono.Message + "         Details: " + exTalrono.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            Throw exTalrono
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" LeadingParticipantSlide.CreateSlide - Exception1: " + ex.Message + "         Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            Throw ex
        Finally
            ' The Finally block releases the COM reference to the slide whether creation worked or
            ' failed.
            Call Common_Functions.ReleaseObject(_SlideObject)
        End Try

        CommonVariableDeclaration.Log.WriteMessage(" LeadingParticipantSlide.CreateSlide - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Scores participants up to the slide with the given SlideID, which must be a
    ''' leading-participants slide with its table. Only slides placed before that slide in the
    ''' presentation count toward the totals.
    ''' </summary>
    Public Sub CalculateParticipantsScore(ByVal SlideID As Integer)
        Dim _responseTable As List(Of ResponseSlide)
        Dim _teamMemberTableName As String
        Dim _slideSettingsDataTableName As String
        Dim _presentationSettingsDataTableName As String
        Dim activePresentationID As String
        Dim propertySlideIndex As Integer
        Dim slideSettingValue As Integer
        Dim isScoreDisplayed As Boolean
        Dim resoulutionObject As Microsoft.Office.Interop.PowerPoint.Slide = Nothing
        Dim raceSlideObject As Microsoft.Office.Interop.PowerPoint.Slide = Nothing
        Dim countVariable As Integer
        Dim counter As Integer
        Dim tempScores As Integer
        Dim tempKeyPadID As Long
        Dim tempKeyPadNumber As String
        Dim tempName As String

        Try
            CommonVariableDeclaration.Log.WriteMessage(" LeadingParticipantSlide.CalculateParticipantsScore - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            counter = 0
            slideSettingValue = 0
            activePresentationID = String.Empty
            _teamMemberTableName = String.Empty
            _slideSettingsDataTableName = String.Empty
            _presentationSettingsDataTableName = String.Empty
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject
            ' The target slide's SlideIndex fixes the scoring range. If it sits at index 1, the
            ' loop below never runs and the scores are not changed.
            raceSlideObject = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(SlideID)
            _presentationSettingsDataTableName = PowerPointWrapper.GetActivePresentationID()
            ' For example, a presentation ID "P1" gives the table name "P1_TeamMembersDataTable".
            _teamMemberTableName = _presentationSettingsDataTableName & "_" & "TeamMembersDataTable"
            propertySlideIndex = raceSlideObject.SlideIndex
            ' When the team member table is missing, the flag keeps whatever value an earlier call
            ' left in it.
            If Not CommonVariableDeclaration.GlobalDataSet.Tables(_teamMemberTableName) Is Nothing Then
                If CommonVariableDeclaration.GlobalDataSet.Tables(_teamMemberTableName).Columns.Contains("First Name") Then
                    _isNameColumnExists = True
                Else
                    _isNameColumnExists = False
                End If
            End If

            ' Counts rows that have no keypad serial, so that each such row gets its own
            ' placeholder serial.
            Dim dummyKeyPadSrNumber As Integer = 0
            Dim registeredKeyPadsCount As Integer = 0
            'Do necessary operation to the names list to make it ready to use.
            If Not CommonVariableDeclaration.GlobalDataSet.Tables(_teamMemberTableName) Is Nothing Then
                For Each _drParticipantNames As DataRow In CommonVariableDeclaration.GlobalDataSet.Tables(_teamMemberTableName).Rows
                    'Resize the array
                    ReDim Preserve _scoresOfPaticipantsStructureObject(registeredKeyPadsCount)

                    'Checking whether the keypad is registered or not. If it is registered, create and assign values to new keypad. 
                    If _drParticipantNames("KeyPadSerialNumber") = "" OrElse TypeOf (_drParticipantNames("KeyPadSerialNumber")) Is DBNull Then
                        ' The n-th row without a serial gets "FFFE0" followed by n. For example,
                        ' the third such row gets "FFFE02". Its score can then be matched only if
                        ' a response carries that exact serial.
                        _scoresOfPaticipantsStructureObject(registeredKeyPadsCount).KeyPadSerialNumber = String.Format("FFFE0{0}", dummyKeyPadSrNumber)
                        dummyKeyPadSrNumber += 1
                    Else
                        _scoresOfPaticipantsStructureObject(registeredKeyPadsCount).KeyPadSerialNumber = _drParticipantNames("KeyPadSerialNumber")
                    End If

                    If _isNameColumnExists Then
                        ' With no name column, Name stays Nothing, and DisplayData writes that
                        ' into the name cell.
                        _scoresOfPaticipantsStructureObject(registeredKeyPadsCount).Name = _drParticipantNames("First Name")
                    End If

                    registeredKeyPadsCount += 1
                Next
            End If

            For iCount As Integer = 1 To propertySlideIndex - 1
                'Accumulate the score.
                resoulutionObject = raceSlideObject.Application.ActivePresentation.Slides(iCount)

                ' Responses are looked up by the "SlideID" tag of each earlier slide, inside the
                ' current presentation's data.
                _responseTable = Common_Functions.GetSlideResponses(resoulutionObject.Tags("SlideID"), _presentationSettingsDataTableName)
                ' This branch runs only when there is no team member table. The participant list
                ' is then built from the serial numbers found in the responses. When the table
                ' exists, responses from unlisted keypads are dropped in the scoring pass below.
                If CommonVariableDeclaration.GlobalDataSet.Tables(_teamMemberTableName) Is Nothing AndAlso Not _responseTable Is Nothing Then
                    For pCount As Integer = 0 To _responseTable.Count - 1
                        If Not _responseTable(pCount).keyPadSerialNumber Is Nothing Then
                            ' Finds the first response whose serial matches this one, ignoring
                            ' case.
                            Dim _response = (From _response1 In _responseTable Where _response1.keyPadSerialNumber.Equals(_responseTable(pCount).keyPadSerialNumber, StringComparison.OrdinalIgnoreCase) Select _response1).FirstOrDefault

                            If Not _response Is Nothing Then
                                If _scoresOfPaticipantsStructureObject Is Nothing Then
                                    ' On the very first response with no team table, the array is
                                    ' still Nothing, so a one-element array is made for it.
                                    ReDim Preserve _scoresOfPaticipantsStructureObject(0)
                                    _scoresOfPaticipantsStructureObject(0).KeyPadSerialNumber = _response.keyPadSerialNumber

                                Else
                                    ' The search against the array compares serials with case. If
                                    ' no element matches, isScoreDisplayed ends False and the
                                    ' serial is added.
                                    For kCount As Integer = 0 To _scoresOfPaticipantsStructureObject.Length - 1
                                        If _scoresOfPaticipantsStructureObject(kCount).KeyPadSerialNumber.Equals(_response.keyPadSerialNumber) Then
                                            isScoreDisplayed = True
                                            Exit For
                                        Else
                                            isScoreDisplayed = False
                                        End If
                                    Next
                                    'Add the new keypad if not exists.
                                    If Not isScoreDisplayed Then
                                        ' Grows the array by one. For example, a length of 2
                                        ' becomes 3, and the new serial goes into index 2. For
                                        ' responses "A1", "B2", "A1" the array ends with A1 and
                                        ' B2.
                                        ReDim Preserve _scoresOfPaticipantsStructureObject(_scoresOfPaticipantsStructureObject.Length)
                                        _scoresOfPaticipantsStructureObject(_scoresOfPaticipantsStructureObject.Length - 1).KeyPadSerialNumber = _response.keyPadSerialNumber
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If

                ' Scoring pass: each response with a known serial adds its parsed score to that
                ' participant's running total.
                If Not _responseTable Is Nothing Then
                    Dim participantSerialNumber As Integer = -1
                    For mCount As Integer = 0 To _responseTable.Count - 1
                        Dim _response = (From _response1 In _responseTable Where _response1.keyPadSerialNumber.Equals(_responseTable(mCount).keyPadSerialNumber, StringComparison.OrdinalIgnoreCase) Select _response1).FirstOrDefault
                        If Not _response Is Nothing Then
                            participantSerialNumber = -1
                            'Iterate and find out the serial number of the keypad corresponding the keypad which has caused the event
                            For nCount As Integer = 0 To _scoresOfPaticipantsStructureObject.Length - 1
                                If _scoresOfPaticipantsStructureObject(nCount).KeyPadSerialNumber.Equals(_response.keyPadSerialNumber) Then
                                    participantSerialNumber = nCount
                                    Exit For
                                End If
                            Next

                            If Not participantSerialNumber = -1 Then
                                ' KeyPadID is taken from the response, so the last response seen
                                ' for a keypad decides the ID that is shown.
                                _scoresOfPaticipantsStructureObject(participantSerialNumber).KeyPadID = _response.keypadID
                                tempScores = _scoresOfPaticipantsStructureObject(participantSerialNumber).Score
                                Dim AnsScore As Integer = 0
                                ' A score that does not parse as an integer, such as an empty or
                                ' non-numeric value, adds 0. For example, a total of 5 plus "3"
                                ' gives 8, while 5 plus "x" stays 5.
                                If Integer.TryParse(_response.score, AnsScore) Then
                                    _scoresOfPaticipantsStructureObject(participantSerialNumber).Score = tempScores + AnsScore
                                Else
                                    _scoresOfPaticipantsStructureObject(participantSerialNumber).Score = tempScores + 0
                                End If
                            End If
                        End If
                    Next
                End If
            Next
            'Do logic for sorting the scores of the participants.
            For index As Integer = 0 To _scoresOfPaticipantsStructureObject.Length - 1
                ' Bubble sort from highest score down. Each outer pass pushes the lowest remaining
                ' score to the end. Because it uses a strict greater-than, equal scores keep their
                ' order. Example: [2,5,5] becomes [5,2,5] and then [5,5,2].
                For nextIndex As Integer = 0 To (_scoresOfPaticipantsStructureObject.Length - 2 - index)
                    If _scoresOfPaticipantsStructureObject(nextIndex + 1).Score > _scoresOfPaticipantsStructureObject(nextIndex).Score Then
                        'Swap scores.
                        countVariable = _scoresOfPaticipantsStructureObject(nextIndex).Score
                        _scoresOfPaticipantsStructureObject(nextIndex).Score = _scoresOfPaticipantsStructureObject(nextIndex + 1).Score
                        _scoresOfPaticipantsStructureObject(nextIndex + 1).Score = countVariable

                        'Swap keyPadID.
                        tempKeyPadID = _scoresOfPaticipantsStructureObject(nextIndex).KeyPadID
                        _scoresOfPaticipantsStructureObject(nextIndex).KeyPadID = _scoresOfPaticipantsStructureObject(nextIndex + 1).KeyPadID
                        _scoresOfPaticipantsStructureObject(nextIndex + 1).KeyPadID = tempKeyPadID

                        'Swap KeyPad Serial number.
                        tempKeyPadNumber = _scoresOfPaticipantsStructureObject(nextIndex).KeyPadSerialNumber
                        _scoresOfPaticipantsStructureObject(nextIndex).KeyPadSerialNumber = _scoresOfPaticipantsStructureObject(nextIndex + 1).KeyPadSerialNumber
                        _scoresOfPaticipantsStructureObject(nextIndex + 1).KeyPadSerialNumber = tempKeyPadNumber

                        'Swap Name.
                        tempName = _scoresOfPaticipantsStructureObject(nextIndex).Name
                        _scoresOfPaticipantsStructureObject(nextIndex).Name = _scoresOfPaticipantsStructureObject(nextIndex + 1).Name
                        _scoresOfPaticipantsStructureObject(nextIndex + 1).Name = tempName
                    End If
                Next
            Next
            ' The array is passed ByRef but DisplayData only reads it. The target slide must hold
            ' the table, or DisplayData creates one on it.
            DisplayData(raceSlideObject, _scoresOfPaticipantsStructureObject)

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" LeadingParticipantSlide.CalculateParticipantsScore - Exception: " + ex.Message + "         Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            Throw ex
        Finally
            ' Only the last earlier slide fetched in the loop and the target slide are released
            ' here.
            Call Common_Functions.ReleaseObject(resoulutionObject)
            Call Common_Functions.ReleaseObject(raceSlideObject)

        End Try
        CommonVariableDeclaration.Log.WriteMessage(" LeadingParticipantSlide.CalculateParticipantsScore - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Writes the sorted array into the named table, creating the table first if it is missing. The
    ''' rows written are capped by both the array length and the configured count. For example, with
    ''' 5 participants and a setting of 3, rows 2 to 4 get the top three. With a setting of 5 and
    ''' only 2 participants, rows 4 to 6 keep their earlier text.
    ''' </summary>
    Private Sub DisplayData(ByVal LeadingParticipantSlideObject As Microsoft.Office.Interop.PowerPoint.Slide, ByRef ScoresOfPaticipantsStructureObject() As ScoresOfPaticipants)
        Dim slideShapeObject As Microsoft.Office.Interop.PowerPoint.Shape
        Dim isTableExists As Boolean
        Dim _numberOfParticipants As Integer
        Dim iCount As Integer
        Try
            CommonVariableDeclaration.Log.WriteMessage(" LeadingParticipantSlide.DisplayData - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            isTableExists = False
            For Each shapeObject As Microsoft.Office.Interop.PowerPoint.Shape In LeadingParticipantSlideObject.Shapes
                If shapeObject.Name.Equals("LeadingParticipantsTable") Then
                    isTableExists = True
                    Exit For
                End If
            Next
            If Not isTableExists Then
                CreateTable(LeadingParticipantSlideObject)
            End If
            ' Shapes is indexed by name, so the table must carry exactly this name.
            slideShapeObject = LeadingParticipantSlideObject.Shapes("LeadingParticipantsTable")
            _numberOfParticipants = GetNumberOfParticipants(LeadingParticipantSlideObject)
            ' Row iCount + 2 is used because row 1 holds the headers.
            For iCount = 0 To ScoresOfPaticipantsStructureObject.Length - 1
                If iCount > (_numberOfParticipants - 1) Then
                    Exit For
                End If
                ' The column count chosen by CreateTable decides the layout: two columns hold ID
                ' and score, three hold ID, name and score. Any other count writes nothing.
                If slideShapeObject.Table.Columns.Count = 2 Then
                    slideShapeObject.Table.Cell(iCount + 2, 1).Shape.TextFrame.TextRange.Text = ScoresOfPaticipantsStructureObject(iCount).KeyPadID.ToString
                    slideShapeObject.Table.Cell(iCount + 2, 2).Shape.TextFrame.TextRange.Text = ScoresOfPaticipantsStructureObject(iCount).Score.ToString
                ElseIf slideShapeObject.Table.Columns.Count = 3 Then
                    slideShapeObject.Table.Cell(iCount + 2, 1).Shape.TextFrame.TextRange.Text = ScoresOfPaticipantsStructureObject(iCount).KeyPadID.ToString
                    slideShapeObject.Table.Cell(iCount + 2, 2).Shape.TextFrame.TextRange.Text = ScoresOfPaticipantsStructureObject(iCount).Name
                    slideShapeObject.Table.Cell(iCount + 2, 3).Shape.TextFrame.TextRange.Text = ScoresOfPaticipantsStructureObject(iCount).Score.ToString
                End If
            Next
            'Call one click auto alignment.
            slideShapeObject.Left = slideShapeObject.Left + 1
            ' Moving the shape back by the same point leaves its position unchanged while still
            ' running both position updates.
            slideShapeObject.Left = slideShapeObject.Left - 1
            If slideShapeObject.HasTextFrame Then
                Dim data As String ' Temp variable to store original data

                ' If the shape has a text frame, its text is written back as it was, with Nothing
                ' turned into an empty string.
                If slideShapeObject.TextFrame.TextRange.Text Is Nothing Then
                    data = ""
                Else
                    data = slideShapeObject.TextFrame.TextRange.Text

                End If
                slideShapeObject.TextFrame.TextRange.Text = data
            End If

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" LeadingParticipantSlide.DisplayData - Exception: " + ex.Message + "         Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            Throw ex
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" LeadingParticipantSlide.DisplayData - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Adds the ranking table to the slide and names it "LeadingParticipantsTable". It has one
    ''' header row plus the configured number of body rows. There are three columns when the team
    ''' member table has a "First Name" or "FName" column, and two columns otherwise, including when
    ''' that table is missing.
    ''' </summary>
    Public Sub CreateTable(ByVal SlideObject As Microsoft.Office.Interop.PowerPoint.Slide)
        Dim raceSlideObject As Microsoft.Office.Interop.PowerPoint.Slide = Nothing
        Dim slideTableObject As Microsoft.Office.Interop.PowerPoint.Shape
        Dim nameColumnCount As Integer
        Dim raceTableName As String
        Dim TeamMembersDataTable As DataTable
        Dim _isNameColumnExists As Boolean
        Dim _numberOfRows As Integer
        Dim _tableHeight As Integer
        Dim _pointIndex As Integer
        Try
            CommonVariableDeclaration.Log.WriteMessage(" LeadingParticipantSlide.CreateTable - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            slideTableObject = Nothing
            nameColumnCount = 0
            ' The table name comes from the "PresentationID" custom property. For example, "P1"
            ' gives "P1_TeamMembersDataTable".
            raceTableName = SlideObject.Application.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_TeamMembersDataTable"
            TeamMembersDataTable = Nothing
            Common_Functions.FetchDataTableFromGlobalDataSet(TeamMembersDataTable, CommonVariableDeclaration.GlobalDataSet.Tables(raceTableName))
            ' If TeamMembersDataTable is still Nothing, the local flag stays False and the
            ' two-column layout is built.
            If Not TeamMembersDataTable Is Nothing Then
                If TeamMembersDataTable.Columns.Contains("First Name") OrElse TeamMembersDataTable.Columns.Contains("FName") Then
                    _isNameColumnExists = True
                Else
                    _isNameColumnExists = False
                End If
            End If
            ' A setting of 0, or a failed lookup, yields a table with only the header row.
            _numberOfRows = GetNumberOfParticipants(SlideObject)
            ' The slide is fetched again by its own SlideID, and this second reference is released
            ' in Finally.
            raceSlideObject = SlideObject.Application.ActivePresentation.Slides.FindBySlideID(SlideObject.SlideID)
            If _isNameColumnExists Then
                _tableHeight = (_numberOfRows + 1) * 3
                ' AddTable takes rows, columns, left, top, width and height. A setting of 5 gives
                ' 6 rows at left 132, top 144, 450 wide and 102 high.
                slideTableObject = raceSlideObject.Shapes.AddTable(_numberOfRows + 1, 3, 132, 144, 450, 102)
            Else
                _tableHeight = (_numberOfRows + 1) * 2
                slideTableObject = raceSlideObject.Shapes.AddTable(_numberOfRows + 1, 2, 132, 144, 450, 102)
            End If

            ' Add table header and format it.

            slideTableObject.Table.Cell(1, 1).Shape.TextFrame.TextRange.Text = "Keypad ID"
            slideTableObject.Table.Cell(1, 1).Shape.TextFrame.TextRange.ParagraphFormat.Alignment = Microsoft.Office.Interop.PowerPoint.PpParagraphAlignment.ppAlignCenter
            slideTableObject.Table.Cell(1, 1).Shape.TextFrame.TextRange.Font.Bold = Microsoft.Office.Core.MsoTriState.msoFalse
            If _isNameColumnExists Then
                ' With three columns, Count - 1 is column 2 (Name) and Count is column 3 (Score).
                ' With two columns, Count is column 2 (Score).
                slideTableObject.Table.Cell(1, slideTableObject.Table.Columns.Count - 1).Shape.TextFrame.TextRange.Text = "Name"
                slideTableObject.Table.Cell(1, slideTableObject.Table.Columns.Count - 1).Shape.TextFrame.TextRange.ParagraphFormat.Alignment = Microsoft.Office.Interop.PowerPoint.PpParagraphAlignment.ppAlignCenter
                slideTableObject.Table.Cell(1, slideTableObject.Table.Columns.Count - 1).Shape.TextFrame.TextRange.Font.Bold = Microsoft.Office.Core.MsoTriState.msoFalse
                slideTableObject.Table.Cell(1, slideTableObject.Table.Columns.Count).Shape.TextFrame.TextRange.Text = "Score"
                slideTableObject.Table.Cell(1, slideTableObject.Table.Columns.Count).Shape.TextFrame.TextRange.ParagraphFormat.Alignment = Microsoft.Office.Interop.PowerPoint.PpParagraphAlignment.ppAlignCenter
                slideTableObject.Table.Cell(1, slideTableObject.Table.Columns.Count).Shape.TextFrame.TextRange.Font.Bold = Microsoft.Office.Core.MsoTriState.msoFalse
            Else
                slideTableObject.Table.Cell(1, slideTableObject.Table.Columns.Count).Shape.TextFrame.TextRange.Text = "Score"
                slideTableObject.Table.Cell(1, slideTableObject.Table.Columns.Count).Shape.TextFrame.TextRange.ParagraphFormat.Alignment = Microsoft.Office.Interop.PowerPoint.PpParagraphAlignment.ppAlignCenter
                slideTableObject.Table.Cell(1, slideTableObject.Table.Columns.Count).Shape.TextFrame.TextRange.Font.Bold = Microsoft.Office.Core.MsoTriState.msoFalse
            End If

            ' Formats body rows 2 through N + 1. Only the three-column layout also sets the font
            ' size to 24.
            For _pointIndex = 0 To _numberOfRows - 1
                If _pointIndex > (_numberOfRows - 1) Then
                    Exit For
                End If
                If slideTableObject.Table.Columns.Count = 2 Then
                    slideTableObject.Table.Cell(_pointIndex + 2, 1).Shape.TextFrame.TextRange.ParagraphFormat.Alignment = Microsoft.Office.Interop.PowerPoint.PpParagraphAlignment.ppAlignCenter
                    slideTableObject.Table.Cell(_pointIndex + 2, 2).Shape.TextFrame.TextRange.ParagraphFormat.Alignment = Microsoft.Office.Interop.PowerPoint.PpParagraphAlignment.ppAlignCenter
                ElseIf slideTableObject.Table.Columns.Count = 3 Then
                    slideTableObject.Table.Cell(_pointIndex + 2, 1).Shape.TextFrame.TextRange.Font.Size = 24
                    slideTableObject.Table.Cell(_pointIndex + 2, 1).Shape.TextFrame.TextRange.ParagraphFormat.Alignment = Microsoft.Office.Interop.PowerPoint.PpParagraphAlignment.ppAlignCenter
                    slideTableObject.Table.Cell(_pointIndex + 2, 2).Shape.TextFrame.TextRange.Font.Size = 24
                    slideTableObject.Table.Cell(_pointIndex + 2, 2).Shape.TextFrame.TextRange.ParagraphFormat.Alignment = Microsoft.Office.Interop.PowerPoint.PpParagraphAlignment.ppAlignCenter
                    slideTableObject.Table.Cell(_pointIndex + 2, 3).Shape.TextFrame.TextRange.Font.Size = 24
                    slideTableObject.Table.Cell(_pointIndex + 2, 3).Shape.TextFrame.TextRange.ParagraphFormat.Alignment = Microsoft.Office.Interop.PowerPoint.PpParagraphAlignment.ppAlignCenter
                End If
            Next
            ' The table's shadow gets the foreground scheme color once there is at least one body
            ' row. Each pass of the loop sets the same property.
            If slideTableObject.Table.Rows.Count >= 2 Then
                For index As Integer = 1 To slideTableObject.Table.Columns.Count
                    slideTableObject.Shadow.ForeColor.SchemeColor = Microsoft.Office.Interop.PowerPoint.PpColorSchemeIndex.ppForeground
                Next
            End If
            If slideTableObject IsNot Nothing Then
                ' The name must be set here, because the With block below and also DisplayData and
                ' ResetLeadingParticipantTable find the table only by this name.
                slideTableObject.Name = "LeadingParticipantsTable"
            End If
            ' Moves the table 50 points up. Its final top is 94, given the 144 used when it was
            ' added.
            With SlideObject.Shapes("LeadingParticipantsTable")
                .Top = .Top - 50
                For mRow As Integer = 1 To .Table.Rows.Count
                    For mcell As Integer = 1 To .Table.Columns.Count
                        ' For Office versions 12.0 to 16.0, the header row is set to size 20 and
                        ' bold. Every other cell, and on other versions the header as well, gets
                        ' size 24 and not bold. This overrides the header bold settings made
                        ' above.
                        If (mRow = 1) And (CommonVariableDeclaration.officeVersion = "12.0" OrElse
                                            CommonVariableDeclaration.officeVersion = "14.0" OrElse
                                            CommonVariableDeclaration.officeVersion = "15.0" OrElse
                                            CommonVariableDeclaration.officeVersion = "16.0") Then
                            .Table.Cell(mRow, mcell).Shape.TextFrame.TextRange.Font.Size = 20
                            .Table.Cell(mRow, mcell).Shape.TextFrame.TextRange.Font.Bold = Microsoft.Office.Core.MsoTriState.msoTrue
                        Else
                            .Table.Cell(mRow, mcell).Shape.TextFrame.TextRange.Font.Size = 24
                            .Table.Cell(mRow, mcell).Shape.TextFrame.TextRange.Font.Bold = Microsoft.Office.Core.MsoTriState.msoFalse

                        End If

                    Next
                Next
                ' The name is set again if the table carries any other name; the compare ignores
                ' case.
                If Not .Name.Equals("LeadingParticipantsTable", StringComparison.CurrentCultureIgnoreCase) Then
                    .Name = "LeadingParticipantsTable"
                End If
            End With
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" LeadingParticipantSlide.CreateTable - Exception: " + ex.Message + "         Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            Throw ex
        Finally
            ' Only the re-fetched slide is released. The SlideObject passed in stays with the
            ' caller.
            Call Common_Functions.ReleaseObject(raceSlideObject)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" LeadingParticipantSlide.CreateTable - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

    ''' <summary>
    ''' Declared without a return type, so it returns an Object holding the Integer. Callers compare
    ''' it with numbers through late binding.
    ''' </summary>
    Private Function GetNumberOfParticipants(ByVal SlideObject As Microsoft.Office.Interop.PowerPoint.Slide)
        'This function returns the number from the slide settings table if it is set there, else the number from the presentation settings table.
        'return 0 if there is no rows is there on both the table even.
        Dim _isSlideSettingTableExists As Boolean = False
        Dim _numberOfParticipants As Integer = 0
        Dim _slideSettingsDataTable As String
        Dim _presentationSettingsDataTable As String
        Try
            CommonVariableDeclaration.Log.WriteMessage(" LeadingParticipantSlide.GetNumberOfParticipants - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' Both settings table names are built from the "PresentationID" custom property, the
            ' same way CreateTable builds its name.
            _slideSettingsDataTable = SlideObject.Application.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_SlideSettingsDataTable"
            _presentationSettingsDataTable = SlideObject.Application.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_PresentationSettingsDataTable"

            If Not CommonVariableDeclaration.GlobalDataSet.Tables(_slideSettingsDataTable) Is Nothing AndAlso Not (CommonVariableDeclaration.GlobalDataSet.Tables(_slideSettingsDataTable).Rows.Count = 0) Then
                For Each row As DataRow In CommonVariableDeclaration.GlobalDataSet.Tables(_slideSettingsDataTable).Rows
                    ' Equals compares the row value with the slide's "SlideID" tag string, so the
                    ' types must match. And evaluates both sides on every row. The first matching
                    ' row wins.
                    If row("slideID").Equals(SlideObject.Tags("SlideID")) And row("SettingName").Equals("ParticipantsLeaderBoard") Then
                        _numberOfParticipants = CInt(row("SettingValue"))
                        _isSlideSettingTableExists = True
                        Exit For
                    End If
                Next
            End If

            ' Falls back to the "ParticipantsLeaderBoard" column of the first row in the
            ' presentation settings, but only if no row for this slide matched.
            If Not _isSlideSettingTableExists AndAlso Not CommonVariableDeclaration.GlobalDataSet.Tables(_presentationSettingsDataTable) Is Nothing AndAlso Not CommonVariableDeclaration.GlobalDataSet.Tables(_presentationSettingsDataTable).Rows.Count = 0 Then
                _numberOfParticipants = CInt(CommonVariableDeclaration.GlobalDataSet.Tables(_presentationSettingsDataTable).Rows(0)("ParticipantsLeaderBoard"))
            End If

        Catch ex As Exception
            ' Errors such as a non-numeric setting are logged and swallowed. The value set so far
            ' is returned, which is 0 if nothing was read.
            CommonVariableDeclaration.Log.WriteMessage(" LeadingParticipantSlide.GetNumberOfParticipants - Exception: " + ex.Message + "         Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try

        CommonVariableDeclaration.Log.WriteMessage(" LeadingParticipantSlide.GetNumberOfParticipants - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Return _numberOfParticipants
    End Function

    ''' <summary>
    ''' Blanks the body rows that DisplayData fills, keeping the headers. If the slide has no table
    ''' with this name, nothing changes.
    ''' </summary>
    Public Sub ResetLeadingParticipantTable(ByVal LeadingParticipantSlideObject As Microsoft.Office.Interop.PowerPoint.Slide)
        Dim slideShapeObject As Microsoft.Office.Interop.PowerPoint.Shape
        Dim isTableExists As Boolean
        Dim _numberOfParticipants As Integer
        Dim iCount As Integer
        Try
            CommonVariableDeclaration.Log.WriteMessage(" LeadingParticipantSlide.ResetLeadingParticipantTable - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            isTableExists = False
            For Each shapeObject As Microsoft.Office.Interop.PowerPoint.Shape In LeadingParticipantSlideObject.Shapes
                If shapeObject.Name.Equals("LeadingParticipantsTable") Then
                    isTableExists = True
                    Exit For
                End If
            Next
            If isTableExists Then
                slideShapeObject = LeadingParticipantSlideObject.Shapes("LeadingParticipantsTable")
                _numberOfParticipants = GetNumberOfParticipants(LeadingParticipantSlideObject)
                ' The loop runs from 0 to N, and the guard leaves at N, so rows 2 to N + 1 are
                ' cleared. For example, N = 3 clears rows 2, 3 and 4.
                For iCount = 0 To _numberOfParticipants
                    If iCount > (_numberOfParticipants - 1) Then
                        Exit For
                    End If
                    ' As in DisplayData, the column count decides which cells are cleared. A table
                    ' with any other count is left as it is.
                    If slideShapeObject.Table.Columns.Count = 2 Then
                        slideShapeObject.Table.Cell(iCount + 2, 1).Shape.TextFrame.TextRange.Text = String.Empty
                        slideShapeObject.Table.Cell(iCount + 2, 2).Shape.TextFrame.TextRange.Text = String.Empty
                    ElseIf slideShapeObject.Table.Columns.Count = 3 Then
                        slideShapeObject.Table.Cell(iCount + 2, 1).Shape.TextFrame.TextRange.Text = String.Empty
                        slideShapeObject.Table.Cell(iCount + 2, 2).Shape.TextFrame.TextRange.Text = String.Empty
                        slideShapeObject.Table.Cell(iCount + 2, 3).Shape.TextFrame.TextRange.Text = String.Empty
                    End If
                Next
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" LeadingParticipantSlide.ResetLeadingParticipantTable - Exception: " + ex.Message + "         Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            Throw ex
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" LeadingParticipantSlide.ResetLeadingParticipantTable - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub

End Class
