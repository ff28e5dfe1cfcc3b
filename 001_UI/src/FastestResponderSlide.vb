' Builds a PowerPoint slide that shows the first keypad to answer an earlier question slide, and
' fills it in. CreateSlide checks that a presentation is open, then inserts a title-only slide
' through CreateSlideObject, tags it, and titles it through PopulateShapes. It then adds a one- or
' two-column table named "FastestResponderTable"; the second column appears only when the
' team-member table has a "First Name" or "FName" column. FindFastestResponders walks back to the
' nearest question slide and collects responders into the shared _fastestResponderStructureObject
' array, and DisplayData writes that array's first element into row 2 of the table.
' ResetFasterResponderTable blanks that row again.
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint

Public Class FastestResponderSlide
    Inherits SlideObject
    ''' <summary>
    ''' This field is the control variable of the For Each in PopulateShapes, so after that loop it
    ''' holds the last shape visited rather than a local copy.
    ''' </summary>
    Private PowerPointShapeObject As PowerPoint.Shape = Nothing
    ''' <summary>
    ''' CreateSlide fetches the application only when this is Nothing, while FindFastestResponders,
    ''' DisplayData and the table methods overwrite it with a fresh fetch on every call.
    ''' </summary>
    Private _powerpointApplicationObject As PowerPoint.Application
    ''' <summary>
    ''' Results are shared between FindFastestResponders, which fills and orders the array, and
    ''' DisplayData, which reads only element 0. The array is a field, so it survives between calls.
    ''' ReDim Preserve keeps existing element values, so a field not rewritten on a later call, such
    ''' as ParticipantName, can still hold an earlier value.
    ''' </summary>
    Private _fastestResponderStructureObject As FastestResponderStructure()
    ''' <summary>
    ''' Used To Create The First Name Structure
    ''' </summary>
    ''' <remarks></remarks>
    Private Structure FastestResponderStructure
        ''' <summary>
        ''' Filled from the "First Name" column, or "FName" when that fails, and only when one of
        ''' those columns exists in the team-member table.
        ''' </summary>
        Public ParticipantName As String
        ''' <summary>
        ''' Compared between adjacent entries in FindFastestResponders, where a smaller value counts
        ''' as the faster response. In the tag-driven path it is left at 0.
        ''' </summary>
        Public ResponseTime As Long
        ''' <summary>
        ''' This is the text written into table cell (2,1) by DisplayData.
        ''' </summary>
        Public KeyPadID As String
        ''' <summary>
        ''' Used only as the lookup key into the team-member table's KeyPadSerialNumber column when
        ''' resolving a name.
        ''' </summary>
        Public KeyPadSerialNumber As String
    End Structure
    ''' <summary>
    ''' This sub initialize the objects and noneditable tags which will be available in pptx
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Only string assignments to base-class tag fields happen here, before any slide exists.
        ' The slide name "FastestResponder_Slide" and the "No" polled flag are fixed for every
        ' instance of this class.
        Try
            Log.WriteMessage(" FastestResponderSlide.Constructor - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            _tagAutoAlignment = "True"
            _tagSlideName = "FastestResponder_Slide"
            _tagIsPolled = "No"
            _tagIsImagesAssociated = "No"
            _tagFirstEdit = "0"
        Catch ex As Exception
            Log.WriteMessage(" FastestResponderSlide.Constructor - Exception: " + ex.Message + "       Details: " + ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" FastestResponderSlide.Constructor - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub
    ''' <summary>
    ''' This sub create the FastestResponder object in power-point pre-sentation
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub CreateSlideObject()
        Try
            Log.WriteMessage(" FastestResponderSlide.CreateSlideObject- Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            'Get Slide Position 
            _slidePosition = GetSlidePosition()
            'Create FastestResponder slide object in power-point slide
            _PowerPointApplication.ActivePresentation.Slides.Add(_slidePosition, PowerPoint.PpSlideLayout.ppLayoutTitleOnly)
            ' The new slide is read back from the collection by the same position it was inserted
            ' at, so _SlideObject refers to the slide just added.
            _SlideObject = _PowerPointApplication.ActivePresentation.Slides(_slidePosition)
            ' SlideID is kept rather than the index because it stays the same when slides are
            ' moved. The other methods locate this slide again with FindBySlideID.
            _tagSlideID = _SlideObject.SlideID.ToString
            ' Joins the presentation's "PresentationID" custom property and the slide ID with a
            ' colon; for example "P7" and 256 give "P7:256". If the property is missing, the
            ' exception is only logged, and _SlideObject is already assigned.
            _tagSlideMasterID = _PowerPointApplication.ActivePresentation.CustomDocumentProperties("PresentationID").Value.ToString & ":" & _tagSlideID
        Catch ex As Exception
            Log.WriteMessage(" FastestResponderSlide.CreateSlideObject - Exception: " + ex.Message + "       Details: " + ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" FastestResponderSlide.CreateSlideObject- End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub
    ''' <summary>
    ''' This sub creates and populates shapes for power-point FastestResponder slide 
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub PopulateShapes()
        ' Acts as a first-iteration flag: it is 0 only while the first shape is visited and is set
        ' to 1 at the end of every pass.
        Dim _ShapeCheckInteger As Integer = 0
        Try
            Log.WriteMessage(" FastestResponderSlide.PopulateShapes - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' The loop visits every shape of the title-only layout, but only the first one in
            ' collection order is renamed and given the heading text.
            For Each PowerPointShapeObject In _SlideObject.Shapes
                If _ShapeCheckInteger = 0 Then
                    ' The first shape gets this fixed name and the "Fastest Responder" text; the
                    ' remaining shapes are left as the layout created them.
                    PowerPointShapeObject.Name = "Q&A_TableName"
                    PowerPointShapeObject.TextFrame.TextRange.Text = "Fastest Responder"
                End If
                _ShapeCheckInteger = 1
            Next
        Catch ex As Exception
            Log.WriteMessage(" FastestResponderSlide.PopulateShapes - Exception: " + ex.Message + "       Details: " + ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" FastestResponderSlide.PopulateShapes - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub
    ''' <summary>
    ''' This sub add the slide to the power point pre-sentation
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub CreateSlide()
        ' Stays False when the team-member table cannot be fetched, and in that case the table is
        ' built with the single Keypad ID column.
        Dim IsFirstNameColumnPresent As Boolean
        Try
            Log.WriteMessage(" FastestResponderSlide.CreateSlide - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            If _powerpointApplicationObject Is Nothing Then
                ' The application object is resolved lazily, so a later call reuses the cached
                ' instance.
                _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            End If
            ' CreateSlideObject reads the base-class _PowerPointApplication, so this assignment
            ' has to come before it is called.
            _PowerPointApplication = _powerpointApplicationObject
            ' The message box is shown first. The empty TalronoExceptions then aborts creation
            ' and is rethrown to the caller after logging.
            If Not IsPresentationExist() Then
                MessageBox.Show(My.Resources.InsertBeforeFastestMessage.Replace("EZ-VOTE", CommonVariableDeclaration.APPLICATION_NAME), CommonVariableDeclaration.APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Throw New TalronoExceptions("")
            End If

            ' Order matters: CreateSlideObject sets _SlideObject and _tagSlideID. AddDefaultTags,
            ' PopulateShapes and CreateFasterResponderTable all depend on those values.
            CreateSlideObject()

            ' The new slide is published as the current slide and selected, so PowerPoint shows it
            ' to the user.
            PowerPointCurrentSlideObject = _SlideObject
            _SlideObject.Select()

            'Add Default Tag 
            AddDefaultTags()

            'Add shapes
            PopulateShapes()

            Dim TeamMemberDataTableNameString As String = String.Empty
            ' The per-presentation table is keyed as the PresentationID value followed by
            ' "_TeamMembersDataTable".
            TeamMemberDataTableNameString = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_TeamMembersDataTable"
            Dim localTeamMemberDataTableObject As DataTable = Nothing

            Common_Functions.FetchDataTableFromGlobalDataSet(localTeamMemberDataTableObject, GlobalDataSet.Tables(TeamMemberDataTableNameString))
            If localTeamMemberDataTableObject IsNot Nothing Then
                ' A first-name column is recognised under either of two header spellings. The same
                ' test is repeated in FindFastestResponders, so the table layout and the later
                ' fill agree.
                If localTeamMemberDataTableObject.Columns.Contains("First Name") OrElse localTeamMemberDataTableObject.Columns.Contains("FName") Then
                    IsFirstNameColumnPresent = True
                Else
                    IsFirstNameColumnPresent = False
                End If
            End If
            ' _tagSlideID holds the ID as a string, so it is converted back to Integer for the
            ' FindBySlideID lookup inside the table builder.
            CreateFasterResponderTable(CInt(_tagSlideID), IsFirstNameColumnPresent)
        Catch ex As TalronoExceptions
            Log.WriteMessage(" FastestResponderSlide.CreateSlide - Exception: " + ex.Message + "       Details: " + ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            Throw ex
        Catch ex As Exception
            Log.WriteMessage(" FastestResponderSlide.CreateSlide - Exception1: " + ex.Message + "       Details: " + ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            Throw ex
        Finally
            ' Runs after both the normal path and the rethrow paths, so the slide reference is
            ' released whichever way the method leaves.
            ReleaseObject(_SlideObject)
        End Try
        Log.WriteMessage(" FastestResponderSlide.CreateSlide - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub
    ''' <summary>
    ''' This sub find the fastest responder for the given slide
    ''' </summary>
    ''' <param name="SlideID"></param>
    ''' <remarks></remarks>
    Public Sub FindFastestResponders(ByVal SlideID As Integer)
        Dim _fasterResponderSlideQuestion As PowerPoint.Slide = Nothing
        Dim _iterator As Integer = 0
        Dim _teamMemberDataRowObject As DataRow = Nothing
        Dim _iteratorOuter As Integer
        Dim _selectString As String = String.Empty
        Dim _keypadID As String = String.Empty
        Dim TeamMemberDataTableNameString As String = String.Empty
        Dim AnswerDataTableNameString As String = String.Empty
        Dim _newKeypadID As String = String.Empty
        Dim IsSlidePollingPresent As Boolean = False
        Dim _IsFastestResponderExist As Boolean = False
        Dim _localAnswerList As List(Of Answer) = Nothing
        Dim ShowFirstNameColumnBoolean As Boolean = False
        Dim localTeamMemberDataTableObject As DataTable = Nothing
        Dim localAnswerDataTabledObject As DataTable = Nothing
        Dim localSlideObject As PowerPoint.Slide = Nothing
        Try
            Log.WriteMessage(" FastestResponderSlide.FindFastestResponders - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            ' The application is fetched again here, so this method works even if CreateSlide was
            ' never called on this instance.
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject
            _fasterResponderSlideQuestion = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(SlideID)
            ' Despite its name, _newKeypadID holds the team-member table name, built the same way
            ' as in CreateSlide.
            _newKeypadID = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_TeamMembersDataTable"
            ' The answer table name uses the same PresentationID prefix with "_AnswerDataTable".
            AnswerDataTableNameString = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value & "_AnswerDataTable"
            Common_Functions.FetchDataTableFromGlobalDataSet(localTeamMemberDataTableObject, GlobalDataSet.Tables(_newKeypadID))
            Common_Functions.FetchDataTableFromGlobalDataSet(localAnswerDataTabledObject, GlobalDataSet.Tables(AnswerDataTableNameString))

            If localTeamMemberDataTableObject IsNot Nothing Then
                If localTeamMemberDataTableObject.Columns.Contains("First Name") OrElse localTeamMemberDataTableObject.Columns.Contains("FName") Then
                    ShowFirstNameColumnBoolean = True
                Else
                    ShowFirstNameColumnBoolean = False
                End If
            End If
            ' The backward search starts at this slide's own index and includes it. For example,
            ' with this slide at index 5 and the question at index 3, indices 5, 4 and 3 are
            ' checked and the loop stops with localSlideObject on slide 3.
            _iteratorOuter = _fasterResponderSlideQuestion.SlideIndex

            While _iteratorOuter >= 1
                localSlideObject = _fasterResponderSlideQuestion.Application.ActivePresentation.Slides(_iteratorOuter)
                ' A slide counts as a question when its "SlideName" tag equals "Q&A_QSlide",
                ' ignoring case.
                If (localSlideObject.Tags("SlideName").Equals("Q&A_QSlide", StringComparison.CurrentCultureIgnoreCase)) Then
                    IsSlidePollingPresent = True
                    Exit While
                Else
                    IsSlidePollingPresent = False
                End If
                _iteratorOuter = _iteratorOuter - 1
            End While

            ' When no question slide was found, the loop ran down to index 1 and the flag is
            ' False. Exit Try then jumps to the Finally, so nothing is displayed.
            If Not IsSlidePollingPresent Then
                MessageBox.Show(My.Resources.NoPollingNoFastestResponderMessage.Replace("EZ-VOTE", CommonVariableDeclaration.APPLICATION_NAME), CommonVariableDeclaration.APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Try
            End If
            ' The global input mode picks the data source. "Response Devices" reads stored answers
            ' and responses; any other mode reads a keypad position from the question slide's
            ' "FastestResponder" tag.
            If InputDeviceSelectedString.Equals("Response Devices", StringComparison.CurrentCultureIgnoreCase) Then
                ' Answers are looked up with the question slide's own "SlideID" tag, not this
                ' slide's ID.
                _localAnswerList = Common_Functions.GetAnswerList(localSlideObject.Tags("SlideID"), PowerPointWrapper.GetActivePresentationID())
                ' Correct answers are those whose isCorrect text equals "Yes", ignoring case. If
                ' there are none, the information message further down is shown instead.
                Dim _correctAnswerslist As List(Of Answer) = (From _answer In _localAnswerList Where _answer.isCorrect.Equals("Yes", StringComparison.OrdinalIgnoreCase) Select _answer).ToList
                If _correctAnswerslist IsNot Nothing Then
                    If _correctAnswerslist.Count > 0 Then _IsFastestResponderExist = True Else _IsFastestResponderExist = False
                End If
                Dim _ResponseSlideList As List(Of ResponseSlide) = Common_Functions.GetResponseListBySlideID(localSlideObject.Tags("SlideID"), PowerPointWrapper.GetActivePresentationID)
                If _IsFastestResponderExist Then
                    If _ResponseSlideList IsNot Nothing AndAlso _ResponseSlideList.Count > 0 Then
                        ' Answer IDs are zero-based while responseAnswer is one-based, so one is
                        ' subtracted before comparing. For example, a response of "3" matches the
                        ' answer whose ID is "2". Results come out grouped by correct answer, then
                        ' in response-list order.
                        Dim _resultantResponseAnswerList As List(Of ResponseSlide) = (From _answer In _correctAnswerslist _
                       From _response In _ResponseSlideList _
                       Where _answer.answerID.ToLower = (CInt(_response.responseAnswer) - 1).ToString.ToLower _
                       Select _response).ToList

                        If _resultantResponseAnswerList.Count > 0 Then
                            ' The array is resized to exactly the number of matching responses;
                            ' Preserve keeps any earlier element contents.
                            ReDim Preserve _fastestResponderStructureObject(_resultantResponseAnswerList.Count - 1)
                            For _Iterator = 0 To _resultantResponseAnswerList.Count - 1
                                _fastestResponderStructureObject(_Iterator).KeyPadSerialNumber = _resultantResponseAnswerList(_Iterator).keyPadSerialNumber
                                ' responseTime is converted to Long so the ordering pass can
                                ' compare it numerically.
                                _fastestResponderStructureObject(_Iterator).ResponseTime = CLng(_resultantResponseAnswerList(_Iterator).responseTime)
                                _fastestResponderStructureObject(_Iterator).KeyPadID = _resultantResponseAnswerList(_Iterator).keypadID
                            Next
                        End If
                    End If
                    'Get Name From The Team Member DataTable
                    If ShowFirstNameColumnBoolean And _fastestResponderStructureObject IsNot Nothing Then
                        For _lIterator = 0 To _fastestResponderStructureObject.Length - 1
                            ' Builds a DataTable.Select filter. Single quotes are doubled as that
                            ' expression syntax requires, and a null serial number becomes an
                            ' empty string.
                            _selectString = String.Format("KeyPadSerialNumber='{0}'", If(_fastestResponderStructureObject(_lIterator).KeyPadSerialNumber, String.Empty).Replace("'", "''"))
                            ' When several team members share a serial number, the first row
                            ' returned is used.
                            If localTeamMemberDataTableObject.Select(_selectString).Length > 0 Then
                                _teamMemberDataRowObject = localTeamMemberDataTableObject.Select(_selectString)(0)
                            End If
                            If _teamMemberDataRowObject IsNot Nothing Then
                                Try
                                    ' Reading a column that does not exist throws, so the "FName"
                                    ' column is tried in the catch.
                                    _fastestResponderStructureObject(_lIterator).ParticipantName = _teamMemberDataRowObject("First Name")
                                Catch ex As Exception
                                    _fastestResponderStructureObject(_lIterator).ParticipantName = _teamMemberDataRowObject("FName")
                                End Try
                            End If
                            ' Cleared on every pass so that an unmatched serial number does not
                            ' pick up the previous element's row.
                            _teamMemberDataRowObject = Nothing
                        Next
                    End If
                    'Sorting The List On The Base Of SecondsMilliSec
                    If _fastestResponderStructureObject IsNot Nothing Then
                        ' Adjacent-pair passes: pass i compares j and j+1 for j from 0 to
                        ' Length-2-i. For example, with three entries the pairs are (0,1),(1,2),
                        ' then (0,1). _keypadID is reused as the swap temporary for each string
                        ' field.
                        For i As Integer = 0 To _fastestResponderStructureObject.Length - 1
                            For j As Integer = 0 To _fastestResponderStructureObject.Length - 2 - i
                                If _fastestResponderStructureObject(j + 1).ResponseTime < _fastestResponderStructureObject(j).ResponseTime Then
                                    _keypadID = _fastestResponderStructureObject(j).KeyPadID

                                    _fastestResponderStructureObject(j).KeyPadID = _fastestResponderStructureObject(j + 1).KeyPadID
                                    _fastestResponderStructureObject(j + 1).KeyPadID = _keypadID
                                    _keypadID = _fastestResponderStructureObject(j).KeyPadSerialNumber

                                    _fastestResponderStructureObject(j).KeyPadSerialNumber = _fastestResponderStructureObject(j + 1).KeyPadSerialNumber
                                    _fastestResponderStructureObject(j + 1).KeyPadSerialNumber = _keypadID
                                    _keypadID = _fastestResponderStructureObject(j).ParticipantName

                                    _fastestResponderStructureObject(j).ParticipantName = _fastestResponderStructureObject(j + 1).ParticipantName
                                    _fastestResponderStructureObject(j + 1).ParticipantName = _keypadID
                                End If
                            Next
                        Next
                    End If
                Else
                    ' Shown when the question has no answer marked correct, and then the array is
                    ' not touched.
                    MessageBox.Show(My.Resources.FastestResponderMessage, CommonVariableDeclaration.APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else
                If String.IsNullOrEmpty(localSlideObject.Tags("FastestResponder")) Then
                    ' ReDim without Preserve throws away any earlier results and leaves one empty
                    ' element for the tag-driven path.
                    ReDim _fastestResponderStructureObject(0)
                    If (localTeamMemberDataTableObject IsNot Nothing) Then
                        Dim _keyPadNumberAsString As Integer
                        Dim _teamMemberDataRowCollection As DataRow() = Nothing
                        _keyPadNumberAsString = CInt(localSlideObject.Tags("FastestResponder"))
                        ' An empty filter returns every team member, sorted by serial number. The
                        ' tag value N then selects row N-1; for example, a tag of "3" picks the
                        ' third serial number in ascending order.
                        _teamMemberDataRowCollection = localTeamMemberDataTableObject.Select("", "KeypadSerialNumber ASC")

                        If (ShowFirstNameColumnBoolean) Then
                            Try
                                ' Name and keypad are filled only when a first-name column exists.
                                ' The catch retries the same row with the "FName" spelling.
                                _fastestResponderStructureObject(0).ParticipantName = _teamMemberDataRowCollection(_keyPadNumberAsString - 1)("First Name")
                                _fastestResponderStructureObject(0).KeyPadID = _teamMemberDataRowCollection(_keyPadNumberAsString - 1)("KeypadSerialNumber")
                            Catch ex As Exception
                                _fastestResponderStructureObject(0).ParticipantName = _teamMemberDataRowCollection(_keyPadNumberAsString - 1)("FName")
                                _fastestResponderStructureObject(0).KeyPadID = _teamMemberDataRowCollection(_keyPadNumberAsString - 1)("KeypadSerialNumber")
                            End Try
                        End If
                    End If

                    ' When no team-member row supplied a keypad, the tag's number itself becomes
                    ' the displayed Keypad ID.
                    If String.IsNullOrEmpty(_fastestResponderStructureObject(0).KeyPadID) Then
                        _fastestResponderStructureObject(0).KeyPadID = CInt(localSlideObject.Tags("FastestResponder"))
                    End If
                End If 'Check For Pressing Reset 
            End If 'Check For Input Mode 
            ' The display is driven by this slide's ID, not the question slide's ID. It runs only
            ' when one of the paths allocated the array.
            If _fastestResponderStructureObject IsNot Nothing Then DisplayData(_fasterResponderSlideQuestion.SlideID, ShowFirstNameColumnBoolean)
        Catch ex As Exception
            Log.WriteMessage(" FastestResponderSlide.FindFastestResponders - Exception: " + ex.Message + "       Details: " + ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            ReleaseObject(_fasterResponderSlideQuestion)
        End Try
        Log.WriteMessage(" FastestResponderSlide.FindFastestResponders - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub
    ''' <summary>
    ''' This functions displays the names of the fastest responders
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DisplayData(ByVal SlideIDInteger As Integer, ByVal IsFirstNameColumnPresent As Boolean)
        Dim _fastestResponderSlideNameTable As PowerPoint.Shape = Nothing
        Dim _currentSlide As PowerPoint.Slide = Nothing
        Dim _slideExists As Boolean = True
        Try
            Log.WriteMessage(" FastestResponderSlide.DisplayData - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            _currentSlide = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(SlideIDInteger)
            Try
                ' Looking up a shape by a name that does not exist throws, which is how a missing
                ' table is detected here.
                _fastestResponderSlideNameTable = _currentSlide.Shapes("FastestResponderTable")
            Catch ex As Exception
                _slideExists = False
            End Try
            If Not _slideExists Then
                'Create table
                CreateFasterResponderTable(SlideIDInteger, IsFirstNameColumnPresent)
            End If
            ' Only element 0 is shown, in the value row beneath the "Keypad ID" header.
            _fastestResponderSlideNameTable.Table.Cell(2, 1).Shape.TextFrame.TextRange.Text = _fastestResponderStructureObject(0).KeyPadID
            If IsFirstNameColumnPresent Then
                ' The Name cell exists only in the two-column layout, so it is written only when
                ' the flag says that layout was built.
                _fastestResponderSlideNameTable.Table.Cell(2, 2).Shape.TextFrame.TextRange.Text = _fastestResponderStructureObject(0).ParticipantName
            End If
            ' Moving the shape right by one point and back leaves its position unchanged.
            _fastestResponderSlideNameTable.Left = _fastestResponderSlideNameTable.Left + 1
            _fastestResponderSlideNameTable.Left = _fastestResponderSlideNameTable.Left - 1
            ' Writes the shape's text back as it was, replacing a Nothing value with an empty
            ' string.
            If _fastestResponderSlideNameTable.HasTextFrame Then _fastestResponderSlideNameTable.TextFrame.TextRange.Text = If(_fastestResponderSlideNameTable.TextFrame.TextRange.Text, "")
        Catch ex As Exception
            Log.WriteMessage(" FastestResponderSlide.DisplayData - Exception: " + ex.Message + "       Details: " + ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            ' Both COM references are released in the Finally, whether or not the update
            ' succeeded.
            ReleaseObject(_currentSlide)
            ReleaseObject(_fastestResponderSlideNameTable)
        End Try
        Log.WriteMessage(" FastestResponderSlide.DisplayData - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub
    ''' <summary>
    ''' This functions creates the fastest responder table in slide
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CreateFasterResponderTable(ByVal SlideIDInteger As Integer, ByVal IsFirstNameColumnPresent As Boolean)
        Dim _fastestResponderTable As PowerPoint.Shape = Nothing
        Dim _currentSlide As PowerPoint.Slide = Nothing
        Try
            Log.WriteMessage(" FastestResponderSlide.CreateFasterResponderTable - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            _currentSlide = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(SlideIDInteger)
            ' AddTable takes rows, columns, left, top, width and height in points. The name layout
            ' is 2x2 at (150,200) and 450 by 102; the keypad-only layout is 2x1 at (222,165) and
            ' 270 by 145.
            If IsFirstNameColumnPresent Then
                _fastestResponderTable = _currentSlide.Shapes.AddTable(2, 2, 150, 200, 450, 102)
            Else
                _fastestResponderTable = _currentSlide.Shapes.AddTable(2, 1, 222, 165, 270, 145)
            End If
            ' DisplayData and ResetFasterResponderTable find the table only by this exact name, so
            ' renaming it breaks both.
            _fastestResponderTable.Name = "FastestResponderTable"
            _fastestResponderTable.Table.Cell(1, 1).Shape.TextFrame.TextRange.Text = "Keypad ID"
            _fastestResponderTable.Table.Cell(1, 1).Shape.TextFrame.TextRange.ParagraphFormat.Alignment = PowerPoint.PpParagraphAlignment.ppAlignCenter
            ' Header text is set to non-bold, and the value cell below it is centred so
            ' DisplayData's text lands centred.
            _fastestResponderTable.Table.Cell(1, 1).Shape.TextFrame.TextRange.Font.Bold = Microsoft.Office.Core.MsoTriState.msoFalse
            _fastestResponderTable.Shadow.ForeColor.SchemeColor = PowerPoint.PpColorSchemeIndex.ppForeground
            _fastestResponderTable.Table.Cell(2, 1).Shape.TextFrame.TextRange.ParagraphFormat.Alignment = PowerPoint.PpParagraphAlignment.ppAlignCenter
            If IsFirstNameColumnPresent Then
                ' The second header and its value cell get the same formatting as the first
                ' column.
                _fastestResponderTable.Table.Cell(1, 2).Shape.TextFrame.TextRange.Text = "Name"
                _fastestResponderTable.Table.Cell(1, 2).Shape.TextFrame.TextRange.ParagraphFormat.Alignment = PowerPoint.PpParagraphAlignment.ppAlignCenter
                _fastestResponderTable.Table.Cell(1, 2).Shape.TextFrame.TextRange.Font.Bold = Microsoft.Office.Core.MsoTriState.msoFalse
                _fastestResponderTable.Shadow.ForeColor.SchemeColor = PowerPoint.PpColorSchemeIndex.ppForeground
                _fastestResponderTable.Table.Cell(2, 2).Shape.TextFrame.TextRange.ParagraphFormat.Alignment = PowerPoint.PpParagraphAlignment.ppAlignCenter
            End If
        Catch ex As Exception
            Log.WriteMessage(" FastestResponderSlide.CreateFasterResponderTable - Exception: " + ex.Message + "       Details: " + ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            ReleaseObject(_currentSlide)
            ReleaseObject(_fastestResponderTable)
        End Try
        Log.WriteMessage(" FastestResponderSlide.CreateFasterResponderTable - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub
    ''' <summary>
    ''' This functions resets the fastest responder table in slide
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ResetFasterResponderTable(ByVal SlideIDInteger As Integer, ByVal IsFirstNameColumnPresent As Boolean)
        Dim _fastestResponderTable As PowerPoint.Shape = Nothing
        Dim _currentSlide As PowerPoint.Slide = Nothing
        Dim _slideExists As Boolean = True
        Try
            Log.WriteMessage(" FastestResponderSlide.ResetFasterResponderTable - Start: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            _currentSlide = _powerpointApplicationObject.ActivePresentation.Slides.FindBySlideID(SlideIDInteger)
            Try
                ' As in DisplayData, a missing shape name throws, and the flag records that there
                ' is no table to clear.
                _fastestResponderTable = _currentSlide.Shapes("FastestResponderTable")
            Catch ex As Exception
                _slideExists = False
            End Try
            ' Only the value row is blanked and the headers are kept. If the table does not exist,
            ' nothing is created.
            If _slideExists Then
                _fastestResponderTable.Table.Cell(2, 1).Shape.TextFrame.TextRange.Text = String.Empty
                If IsFirstNameColumnPresent Then _fastestResponderTable.Table.Cell(2, 2).Shape.TextFrame.TextRange.Text = String.Empty
            End If
        Catch ex As Exception
            Log.WriteMessage(" FastestResponderSlide.ResetFasterResponderTable - Exception: " + ex.Message + "       Details: " + ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            ReleaseObject(_currentSlide)
            ReleaseObject(_fastestResponderTable)
        End Try
        Log.WriteMessage(" FastestResponderSlide.ResetFasterResponderTable - End: ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
    End Sub
End Class
