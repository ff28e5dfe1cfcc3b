' Persists a presentation's session data as an XML file and reads it back into shared application
' state. Saving builds a root element in the shared XmlDocument field, adds one child per
' dictionary entry whose value is parsed as inner XML, appends a snapshot of slide tags from the
' active presentation, then writes the file. Loading parses the file into that same field.
' FetchPresentationDataFromMrdFile then runs section readers that fill CommonVariableDeclaration
' lists, dictionaries and GlobalDataSet tables named from PresentationID, and restores slide tags.
' The working methods catch and log their own exceptions, so a bad section leaves partial state
' instead of stopping the caller.
Imports System.IO
Imports System.Xml
Imports Microsoft.Office.Interop
Imports UI.LoggingAndTracing


Public Class MrdFileHandlingClass

    ''' <summary>
    ''' Prefix for the GlobalDataSet table names and dictionary keys the readers build, so "P1"
    ''' gives "P1_TeamNamesTable". It is also the ID that FetchQuestionData and FetchAnswerData
    ''' compare against to skip a reload.
    ''' </summary>
    Private _presentationIDString As String

    Private _powerPointApplicationObject As PowerPoint.Application
    ''' <summary>
    ''' The one document used in both directions: the save path builds into it, LoadMrdFile replaces
    ''' its content, and every Fetch method queries it by XPath. It is never recreated, so a single
    ''' instance carries this content from call to call.
    ''' </summary>
    Private PresenationSettingXMLFile As New XmlDocument
    ''' <summary>
    ''' Root element, set only by CreateMrdFileWithParentNode. AppendMrdData adds children to it, so
    ''' calling AppendMrdData before that method fails on a null reference that is only logged.
    ''' </summary>
    Private ParenttNode As XmlElement
    ''' <summary>
    ''' Scratch element reused by each AppendMrdData call; no other member reads it.
    ''' </summary>
    Private ChildNode As XmlElement
    Private XmlProcInstruction As XmlProcessingInstruction
    Private presenationXMLDataFileName As String = String.Empty

    ''' <summary>
    ''' Must be set before FetchPresentationDataFromMrdFile, because the readers derive table names
    ''' and dictionary keys from it; LoadMrdFile does not set it.
    ''' </summary>
    Public Property PresentationID() As String
        Get
            Return Me._presentationIDString
        End Get
        Set(ByVal value As String)
            Me._presentationIDString = value
        End Set
    End Property

    ''' <summary>
    ''' Starts the output document with an XML declaration and the PresentationSessionData root,
    ''' which is the name every reader path begins with. The field is not cleared first, so this
    ''' expects a document that has no root yet. XmlDocument rejects a second document element, and
    ''' that exception is only logged.
    ''' </summary>
    Public Sub CreateMrdFileWithParentNode()
        Try
            Log.WriteMessage(" MrdFileHandlingClass.CreateMrdFileWithParentNode - Start ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            XmlProcInstruction = PresenationSettingXMLFile.CreateProcessingInstruction("xml", "version=""1.0""")
            PresenationSettingXMLFile.AppendChild(XmlProcInstruction)
            ParenttNode = PresenationSettingXMLFile.CreateElement("PresentationSessionData")
            PresenationSettingXMLFile.AppendChild(ParenttNode)
        Catch ex As Exception
            Log.WriteMessage(" MrdFileHandlingClass.CreateMrdFileWithParentNode - Exception: " & ex.Message & "     Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" MrdFileHandlingClass.CreateMrdFileWithParentNode - End ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Builds and writes the whole file in a fixed order: root, one element per dictionary entry in
    ''' enumeration order, the slide tags section, then Save, which overwrites an existing file.
    ''' AppendMrdData logs its own failures, so the file is still written with any failed entry left
    ''' out. The path is plain concatenation of folder constant, name and extension, so any
    ''' separator must already be part of Constants.MRD_FILES. The dictionary is only read, despite
    ''' ByRef.
    ''' </summary>
    Public Sub SaveMrdFile(ByVal fileName As String, ByRef dictPresSessionData As Dictionary(Of String, String))
        Dim PresHandlingFilePath As String = String.Empty
        Try
            Log.WriteMessage(" MrdFileHandlingClass.SaveMrdFile - Start ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            CreateMrdFileWithParentNode()
            ' Each key becomes an element name and must be a valid XML name; each value is parsed
            ' as markup. For example, key SessionQuestionData with value
            ' <AllQuestions>…</AllQuestions> produces the node that FetchQuestionData later
            ' selects.
            For Each keyValPair In dictPresSessionData
                AppendMrdData(keyValPair.Key, keyValPair.Value)
            Next
            ' Runs after the dictionary loop because it appends to the same root. The tags come
            ' from the presentation currently active in PowerPoint, not from the dictionary.
            SaveSlidesTagsData()
            PresHandlingFilePath = Constants.MRD_FILES & fileName & Constants.MRD_EXTENSION
            PresenationSettingXMLFile.Save(PresHandlingFilePath)
        Catch ex As Exception
            Log.WriteMessage(" MrdFileHandlingClass.SaveMrdFile - Exception: " & ex.Message & "     Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" MrdFileHandlingClass.SaveMrdFile - End ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Removes the file at the same path that SaveMrdFile and LoadMrdFile build. A missing file is
    ''' a no-op, and IO errors are logged rather than raised.
    ''' </summary>
    Public Sub DeleteMrdFile(ByVal presName As String)
        Dim mrdFilePath As String = String.Empty
        Try
            Log.WriteMessage(" MrdFileHandlingClass.DeleteMrdFile - Start ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            mrdFilePath = Constants.MRD_FILES & presName & Constants.MRD_EXTENSION
            If File.Exists(mrdFilePath) Then
                File.Delete(mrdFilePath)
            End If
        Catch ex As Exception
            Log.WriteMessage(" MrdFileHandlingClass.DeleteMrdFile - Exception: " & ex.Message & "     Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" MrdFileHandlingClass.DeleteMrdFile - End ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Adds one child under the root, named nodeName, whose content is nodeText parsed as XML.
    ''' </summary>
    Public Sub AppendMrdData(ByVal nodeName As String, ByVal nodeText As String)
        Try
            Log.WriteMessage(" MrdFileHandlingClass.AppendMrdData - Start ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            ChildNode = PresenationSettingXMLFile.CreateElement(nodeName)
            ' An XML declaration may only open a document and cannot sit inside an element, so
            ' this exact form is removed before parsing; the declaration GetSlidesTagsData writes
            ' has this form. A declaration written any other way, for example with an encoding,
            ' stays in the text and makes the InnerXml assignment throw, so that element is not
            ' added.
            If nodeText.Contains("<?xml version=""1.0""?>") Then
                nodeText = nodeText.Replace("<?xml version=""1.0""?>", "")
            End If
            ' InnerXml parses its input, so plain text containing & or < throws and the entry is
            ' dropped. Text without markup becomes a text node, and an empty string leaves the
            ' element empty.
            ChildNode.InnerXml = nodeText
            ' The child is attached only after parsing succeeds, so a failed entry leaves no
            ' half-built element in the file.
            ParenttNode.AppendChild(ChildNode)
        Catch ex As Exception
            Log.WriteMessage(" MrdFileHandlingClass.AppendMrdData - Exception: " & ex.Message & "     Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" MrdFileHandlingClass.AppendMrdData - End ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Parses the file for pressID into the shared document and returns True only when the file
    ''' exists and parses without error. A missing file returns False and leaves the document as it
    ''' was.
    ''' </summary>
    Public Function LoadMrdFile(ByVal pressID As String, ByVal Pres As PowerPoint.Presentation) As Boolean
        Dim mrdFilePath As String = String.Empty
        Dim IsFileLoaded As Boolean = False
        Try
            Log.WriteMessage(" MrdFileHandlingClass.LoadMrdFile - Start ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            mrdFilePath = Constants.MRD_FILES & pressID & Constants.MRD_EXTENSION
            If File.Exists(mrdFilePath) Then
                ' With no resolver, Load does not fetch external DTDs or entities that the file
                ' references.
                PresenationSettingXMLFile.XmlResolver = Nothing
                ' Load discards whatever the document held, including any root built earlier by
                ' CreateMrdFileWithParentNode.
                PresenationSettingXMLFile.Load(mrdFilePath)
                IsFileLoaded = True
            End If
        Catch ex As Exception
            Log.WriteMessage(" MrdFileHandlingClass.LoadMrdFile - Exception: " & ex.Message & "     Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try

        Log.WriteMessage(" MrdFileHandlingClass.LoadMrdFile - End ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Return IsFileLoaded
    End Function

    ''' <summary>
    ''' Fills application state from the loaded document by running the section readers one after
    ''' another. Each reader catches its own exceptions, so a missing or malformed section is logged
    ''' and the next reader still runs.
    ''' </summary>
    Public Sub FetchPresentationDataFromMrdFile()
        Try
            Log.WriteMessage(" MrdFileHandlingClass.FetchDataFromPresentation - Start ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            Try
                ' Order matters here. FetchParticipantData creates CreateDataTableObject when it
                ' is Nothing, and the settings, participant info, custom field, team name and
                ' slide master readers use it without that check. If nothing created it earlier
                ' and the participant section is missing, the participant reader throws before the
                ' creation step, and those later readers then fail as well.
                FetchQuestionData()
                FetchAnswerData()
                FetchResponseData()
                FetchParticipantData()
                FetchPresentationSettingsData()
                FetchSlideSettingsData()
                FetchParticipantInfoData()
                FetchCustomFieldInfoData()
                FetchTeamNamesData()
                FetchSlideMasterData()
                FetchCloseEndedDescriptorData()
                FetchSlideDescriptorData()
                FetchSlidesTagsData()
                FetchTextingSlideData()
            Catch ex As Exception
                Log.WriteMessage(" MrdFileHandlingClass.FetchDataFromPresentation - Exception1: " & ex.Message & "     Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            End Try
        Catch ex As Exception
            Log.WriteMessage(" MrdFileHandlingClass.FetchDataFromPresentation - Exception2: " & ex.Message & "     Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" MrdFileHandlingClass.FetchDataFromPresentation - End ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Adds one Question per distinct slide from the AllQuestions section, unless lstQuestions
    ''' already holds questions whose PresentationID equals the field.
    ''' </summary>
    Private Sub FetchQuestionData()
        Try
            Dim activePresID As String = String.Empty
            Log.WriteMessage(" MrdFileHandlingClass.FetchQuestionData - Start ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            Dim questionNodes As XmlNodeList
            Dim currentQuestionNode As XmlNode
            ' New questions are stamped with this ID from PowerPointWrapper, while the guard below
            ' compares with PresentationID, so the guard stops a reload only when the two IDs
            ' agree.
            activePresID = PowerPointWrapper.GetActivePresentationID()
            ' Loading Question Data 
            If Not CommonVariableDeclaration.lstQuestions.Any(Function(qst As Question) qst.PresentationID = _presentationIDString) Then
                questionNodes = PresenationSettingXMLFile.SelectNodes("/PresentationSessionData/SessionQuestionData/AllQuestions/Question")
                Dim questions As New ArrayList
                For Each currentQuestionNode In questionNodes
                    Dim question As New Question
                    ' Deduplicates on the raw text of the first child, the slide ID as stored. If
                    ' two Question nodes share a slide, only the first in document order is kept.
                    If Not questions.Contains(currentQuestionNode.ChildNodes.Item(0).InnerText.ToString) Then
                        questions.Add(currentQuestionNode.ChildNodes.Item(0).InnerText.ToString)
                        ' Children are read by position, not by name: 0 slide ID, 1 slide type, 2
                        ' text, 3 team scoring flag, 4 correct value, 5 incorrect value. A node
                        ' with fewer children gets Nothing from Item, the null reference ends the
                        ' loop, and the questions already added remain.
                        question.slideID = Common_Functions.GetValidSlideID(currentQuestionNode.ChildNodes.Item(0).InnerText, "")
                        question.slideType = currentQuestionNode.ChildNodes.Item(1).InnerText
                        question.questionText = currentQuestionNode.ChildNodes.Item(2).InnerText
                        question.teamScoringFlag = currentQuestionNode.ChildNodes.Item(3).InnerText
                        question.correctValue = currentQuestionNode.ChildNodes.Item(4).InnerText
                        question.incorrectValue = currentQuestionNode.ChildNodes.Item(5).InnerText
                        question.PresentationID = activePresID
                        CommonVariableDeclaration.lstQuestions.Add(question)
                    End If
                Next
            End If

        Catch ex As Exception
            Log.WriteMessage(" MrdFileHandlingClass.FetchQuestionData - Exception: " & ex.Message & "      Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            Log.WriteMessage(" MrdFileHandlingClass.FetchQuestionData - End ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Adds every Answer node to lstAnswers, stamped with PresentationID, unless answers for that
    ''' ID are already loaded. It then blanks repeated answer texts per slide. Unlike questions,
    ''' answer nodes are not deduplicated.
    ''' </summary>
    Private Sub FetchAnswerData()
        Log.WriteMessage(" MrdFileHandlingClass.FetchAnswerData - Start ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Try
            Dim answerNodes As XmlNodeList
            Dim currentAnswerNode As XmlNode
            Dim answerDataTableName As String = String.Empty

            ' Answers are stamped with PresentationID itself below, so this guard matches what an
            ' earlier load added.
            If Not CommonVariableDeclaration.lstAnswers.Any(Function(ans As Answer) ans.PresentationID = _presentationIDString) Then
                answerDataTableName = String.Format("{0}{1}", _presentationIDString, "_AnswerDataTable")
                answerNodes = PresenationSettingXMLFile.SelectNodes("/PresentationSessionData/SessionAnswerData/AllAnswers/Answers")
                Dim questionSlides As New ArrayList
                For Each currentAnswerNode In answerNodes
                    ' Collects each distinct raw slide ID once, in first-seen order, for the
                    ' per-slide pass below.
                    If Not questionSlides.Contains(currentAnswerNode.ChildNodes.Item(0).InnerText.ToString) Then
                        questionSlides.Add(currentAnswerNode.ChildNodes.Item(0).InnerText.ToString)
                    End If
                    Dim answer As New Answer
                    ' Positional children: 0 slide ID, 1 answer ID, 2 text, 3 correctness flag, 4
                    ' point value. A node with fewer than five children ends the loop through a
                    ' null reference, and answers already added stay.
                    answer.slideID = Common_Functions.GetValidSlideID(currentAnswerNode.ChildNodes.Item(0).InnerText, "")
                    answer.answerID = currentAnswerNode.ChildNodes.Item(1).InnerText
                    answer.answerText = currentAnswerNode.ChildNodes.Item(2).InnerText
                    answer.isCorrect = currentAnswerNode.ChildNodes.Item(3).InnerText
                    answer.pointValue = currentAnswerNode.ChildNodes.Item(4).InnerText
                    answer.PresentationID = _presentationIDString
                    CommonVariableDeclaration.lstAnswers.Add(answer)
                Next

                Dim eachSlideID As String
                For Each eachSlideID In questionSlides
                    GlobalDataSet.Tables(answerDataTableName).Select("slideID = '" & eachSlideID.Replace("'", "''") & "'")
                    ' For each slide, keeps the first answer with a given text and sets the text
                    ' of later duplicates to an empty string, so answers Yes, No, Yes become Yes,
                    ' No and an empty third answer. ArrayList.Contains compares strings exactly
                    ' and case-sensitively, so yes and Yes both stay.
                    Dim LstAnswers As List(Of Answer) = Common_Functions.GetAnswerList(eachSlideID, _presentationIDString)
                    Dim answerValues As New ArrayList
                    For Each answer As Answer In LstAnswers
                        If Not answerValues.Contains(answer.answerText) Then
                            answerValues.Add(answer.answerText)
                        Else
                            answer.answerText = ""
                        End If
                    Next

                Next

            End If
        Catch ex As Exception
            Log.WriteMessage(" MrdFileHandlingClass.FetchAnswerData - Exception: " & ex.Message & "     Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            Log.WriteMessage(" MrdFileHandlingClass.FetchAnswerData - End ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Loads responses from SessionResponseData in one of two formats, chosen by the start of the
    ''' section's inner XML. Content whose first six characters contain &lt;?xml is read as Response
    ''' elements; anything else goes to the tilde-and-pipe parser. The whole load is skipped when
    ''' lstResponseSlide already holds responses for the active presentation's ID.
    ''' </summary>
    Private Sub FetchResponseData()
        Dim xmlDoc As New XmlDocument
        Dim currentResponseNode As XmlNode
        Dim responseNodes As XmlNodeList
        Dim responseData As String = String.Empty
        Dim activePresID As String = String.Empty
        Try
            Log.WriteMessage(" MrdFileHandlingClass.FetchResponseData1 - Start ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            activePresID = PowerPointWrapper.GetActivePresentationID()
            If Not CommonVariableDeclaration.lstResponseSlide.Any(Function(resp As ResponseSlide) resp.PresentationID = activePresID) Then
                ' A file without this section makes SelectSingleNode return Nothing, so the call
                ' throws and no responses load.
                responseData = PresenationSettingXMLFile.SelectSingleNode("//SessionResponseData").InnerXml
                ' The length test keeps Substring(0, 6) in range. Content of six characters or
                ' fewer, including an empty section, loads nothing.
                If Not responseData Is Nothing AndAlso responseData.Length > 6 Then
                    If responseData.Substring(0, 6).Contains("<?xml") Then
                        ' Parsing into a separate document makes malformed content throw here,
                        ' before any response is added. The responses themselves are read from the
                        ' shared document below.
                        xmlDoc.InnerXml = responseData
                        responseNodes = PresenationSettingXMLFile.SelectNodes("/PresentationSessionData/SessionResponseData/AllResponses/Response")
                        For Each currentResponseNode In responseNodes
                            Dim Response As New ResponseSlide
                            ' Positional children 0 to 6: keypad ID, serial number, slide ID,
                            ' score, team, response time, answer. Only this branch passes the
                            ' slide ID through GetValidSlideID.
                            Response.keypadID = currentResponseNode.ChildNodes.Item(0).InnerText
                            Response.keyPadSerialNumber = currentResponseNode.ChildNodes.Item(1).InnerText
                            Response.slideID = Common_Functions.GetValidSlideID(currentResponseNode.ChildNodes.Item(2).InnerText, "")
                            Response.score = currentResponseNode.ChildNodes.Item(3).InnerText
                            Response.Team = currentResponseNode.ChildNodes.Item(4).InnerText
                            Response.responseTime = currentResponseNode.ChildNodes.Item(5).InnerText
                            Response.responseAnswer = currentResponseNode.ChildNodes.Item(6).InnerText
                            Response.PresentationID = activePresID
                            CommonVariableDeclaration.lstResponseSlide.Add(Response)
                        Next
                    Else
                        FetchResponseData(responseData)
                    End If
                End If

            End If
        Catch ex As Exception
            Log.WriteMessage(" MrdFileHandlingClass.FetchResponseData1 - Exception: " & ex.Message & "     Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            ReleaseObject(xmlDoc)
            Log.WriteMessage(" MrdFileHandlingClass.FetchResponseData1 - End ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Parses delimited response text: records are separated by ~ and fields by |, with seven
    ''' fields in fixed order. For example, K1|S1|256|10|Red|3.2|A~K2|S2|256|0|Blue|4.0|B yields two
    ''' responses for slide 256. Extra fields after the seventh are ignored, and the slide ID is
    ''' stored as written.
    ''' </summary>
    Private Sub FetchResponseData(ByVal data As String)
        Dim activePresID As String = String.Empty
        Try
            Log.WriteMessage(" MrdFileHandlingClass.FetchResponseData2 - Start ", LogType.Errors.ToString, Target.Text.ToString(), eventLogging)
            Dim responses As String() = data.Split("~"c)
            activePresID = PowerPointWrapper.GetActivePresentationID()
            For Each parts As String In responses
                ' Creating Response Object And Fetching Data with Row Fields
                Dim parts_data As String() = parts.Split("|"c)
                Dim Response As New ResponseSlide
                ' A record with fewer than seven fields, including the empty record after a
                ' trailing ~, throws on indexing. The loop stops there, and earlier records stay
                ' in lstResponseSlide.
                Response.keypadID = parts_data(0)
                Response.keyPadSerialNumber = parts_data(1)
                Response.slideID = parts_data(2)
                Response.score = parts_data(3)
                Response.Team = parts_data(4)
                Response.responseTime = parts_data(5)
                Response.responseAnswer = parts_data(6)
                Response.PresentationID = activePresID
                CommonVariableDeclaration.lstResponseSlide.Add(Response)
            Next

        Catch ex As Exception
            Log.WriteMessage(" MrdFileHandlingClass.FetchResponseData2 - Exception: " & ex.Message & "      Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" MrdFileHandlingClass.FetchResponseData2 - End ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Rebuilds the team members table. Columns come from the first Participant's children that
    ''' carry a ColumnName attribute, and every Participant supplies one row filled by child
    ''' position. Existing rows are not cleared, so repeating the load into a table already in
    ''' GlobalDataSet appends the participants again.
    ''' </summary>
    Private Sub FetchParticipantData()
        Dim participantNodes, childNodes As XmlNodeList
        Dim participantNode As XmlNode
        Dim i, columncount As Integer
        Dim teamMemberTableName As String = String.Empty
        Try
            Log.WriteMessage(" MrdFileHandlingClass.FetchParticipantData - Start ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            teamMemberTableName = String.Format("{0}{1}", _presentationIDString, "_TeamMembersDataTable")
            ' Columns are defined by the first Participant found under any AllParticipant element.
            ' With no such element the call throws before CreateDataTableObject is created, and
            ' nothing loads.
            childNodes = PresenationSettingXMLFile.SelectSingleNode("//AllParticipant/Participant").ChildNodes
            participantNodes = PresenationSettingXMLFile.SelectNodes("PresentationSessionData/SessionParticipantData/AllParticipant/Participant")
            If CommonVariableDeclaration.CreateDataTableObject Is Nothing Then
                CommonVariableDeclaration.CreateDataTableObject = New CreateDataTable
            End If

            CommonVariableDeclaration.CreateDataTableObject.TeamMembersDataTable = Nothing
            CommonVariableDeclaration.CreateDataTableObject.TeamMembersDataTable = New DataTable
            CommonVariableDeclaration.CreateDataTableObject.TeamMembersDataTable.TableName = teamMemberTableName
            For Each participantNode In childNodes
                ' Children without the attribute add no column, but row filling below still reads
                ' children by positions 0 to columncount−1. The attributed children must therefore
                ' come first in each Participant.
                If participantNode.Attributes("ColumnName") IsNot Nothing Then
                    Dim Column As New DataColumn
                    Column.ColumnName = participantNode.Attributes("ColumnName").Value
                    If participantNode.Attributes("ColumnName").Value.ToString.ToLower = "rowid" Then
                        Column.AutoIncrement = True
                        Column.AutoIncrementStep = 1
                    End If
                    CommonVariableDeclaration.CreateDataTableObject.TeamMembersDataTable.Columns.Add(Column)
                    columncount = columncount + 1
                End If
            Next

            ' The new table is registered only when no table of that name exists. Otherwise the
            ' rows below go into the existing table and its columns, and the freshly built table
            ' is held only in CreateDataTableObject.
            If IsNothing(CommonVariableDeclaration.GlobalDataSet.Tables(teamMemberTableName)) Then
                CommonVariableDeclaration.GlobalDataSet.Tables.Add(CommonVariableDeclaration.CreateDataTableObject.TeamMembersDataTable)
            End If
            For Each participantNode In participantNodes
                Dim Row As DataRow = CommonVariableDeclaration.GlobalDataSet.Tables(teamMemberTableName).NewRow
                ' Cell i takes the text of child i. A Participant with fewer children than columns
                ' gets Nothing from Item, and it and the remaining participants are not loaded.
                For i = 0 To columncount - 1
                    Row(i) = participantNode.ChildNodes.Item(i).InnerText
                Next
                CommonVariableDeclaration.GlobalDataSet.Tables(teamMemberTableName).Rows.Add(Row)
            Next


        Catch ex As Exception
            Log.WriteMessage(" MrdFileHandlingClass.FetchParticipantData - Exception: " & ex.Message & "      Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            Log.WriteMessage(" MrdFileHandlingClass.FetchParticipantData - End ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the single settings row with values from the Settings element, and keeps the
    ''' previous teamscoreordertype when the file lacks it. That previous value is read from the
    ''' first existing row, so the table must already hold a row: on a fresh table Rows(0) throws
    ''' and nothing is loaded.
    ''' </summary>
    Private Sub FetchPresentationSettingsData()
        Log.WriteMessage(" MrdFileHandlingClass.FetchPresentationSettingsData - Start ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Dim childNodes As XmlNodeList
        Dim childNode As XmlNode
        Dim presentationSettingsTableName As String = String.Empty
        Try
            presentationSettingsTableName = String.Format("{0}{1}", _presentationIDString, "_PresentationSettingsDataTable")
            childNodes = PresenationSettingXMLFile.SelectSingleNode("/PresentationSessionData/SessionPresentationSettingsData/Settings").ChildNodes
            CommonVariableDeclaration.CreateDataTableObject.PresentationSettingsDataTable = Nothing
            CommonVariableDeclaration.CreateDataTableObject.PresentationSettingsDataTable = New DataTable
            CommonVariableDeclaration.CreateDataTableObject.PresentationSettingsDataTable.TableName = presentationSettingsTableName
            For Each childNode In childNodes
                Dim column As New DataColumn
                ' Column names are element local names. These columns only take effect when the
                ' table is new, because an existing registered table is kept with its own columns.
                column.ColumnName = childNode.LocalName.ToString
                CommonVariableDeclaration.CreateDataTableObject.PresentationSettingsDataTable.Columns.Add(column)
            Next
            If IsNothing(GlobalDataSet.Tables(presentationSettingsTableName)) Then
                CommonVariableDeclaration.GlobalDataSet.Tables.Add(CommonVariableDeclaration.CreateDataTableObject.PresentationSettingsDataTable)
            End If
            Dim DefaultTeamScoreOrderType As String = CStr(CommonVariableDeclaration.GlobalDataSet.Tables(presentationSettingsTableName).Rows(0)("teamscoreordertype"))
            ' Clearing comes after the default is captured, so the old value can carry into the
            ' new row.
            CommonVariableDeclaration.GlobalDataSet.Tables(presentationSettingsTableName).Rows.Clear()
            Dim row As DataRow
            row = CommonVariableDeclaration.GlobalDataSet.Tables(presentationSettingsTableName).NewRow
            ' Each setting is written by element name. A name with no matching column throws, and
            ' the inner Catch skips just that setting, so unknown settings are dropped instead of
            ' aborting the load.
            For Each childNode In childNodes
                Try
                    row(childNode.Name) = childNode.InnerText
                Catch
                End Try
            Next

            If row("teamscoreordertype") Is DBNull.Value Then
                row("teamscoreordertype") = DefaultTeamScoreOrderType
            End If
            ' Any stored value containing "Slides with" is rewritten as "Slides with " &
            ' APPLICATION_NAME & " Objects", using the current APPLICATION_NAME.
            If Not String.IsNullOrEmpty(CStr(row("ShowControlBar"))) Then
                If row("ShowControlBar").ToString().Contains("Slides with") = True Then
                    row("ShowControlBar") = "Slides with " & CommonVariableDeclaration.APPLICATION_NAME & " Objects"
                End If
            End If

            CommonVariableDeclaration.GlobalDataSet.Tables(presentationSettingsTableName).Rows.Add(row)
        Catch ex As Exception
            Log.WriteMessage(" MrdFileHandlingClass.FetchPresentationSettingsData - Exception: " & ex.Message & "      Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            Log.WriteMessage(" MrdFileHandlingClass.FetchPresentationSettingsData - End ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Loads per-slide settings: each child of Settings becomes one row, and the columns come from
    ''' the children of the first SlideID element. When that element has more than three children,
    ''' the file is treated as the older per-slide layout and IsOldVerPresentation is set.
    ''' </summary>
    Private Sub FetchSlideSettingsData()

        Log.WriteMessage(" MrdFileHandlingClass.FetchSlideSettingsData - Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        Dim xmlDoc As New XmlDocument
        Dim slideSettingsTableName As String = String.Empty
        Dim parentNodes, childNodes As XmlNodeList
        Dim parentNode, childNode As XmlNode
        Dim row As DataRow
        Try
            slideSettingsTableName = String.Format("{0}{1}", Me._presentationIDString, "_SlideSettingsDataTable")
            parentNodes = PresenationSettingXMLFile.SelectSingleNode("PresentationSessionData/SessionSlideSettingsData/Settings").ChildNodes
            childNodes = PresenationSettingXMLFile.SelectSingleNode("//PresentationSessionData/SessionSlideSettingsData/Settings/SlideID").ChildNodes
            ' The threshold counts the children of the first SlideID only. Three or fewer matches
            ' the slideID, SettingName, SettingValue shape that UpdateXML produces.
            If childNodes.Count > 3 Then ' Old version file support
                xmlDoc = UpdateXML(xmlDoc)

                CommonVariableDeclaration.IsOldVerPresentation = True
                parentNodes = PresenationSettingXMLFile.SelectSingleNode("/PresentationSessionData/SessionSlideSettingsData/Settings").ChildNodes
                childNodes = PresenationSettingXMLFile.SelectSingleNode("//PresentationSessionData/SessionSlideSettingsData/Settings/SlideID").ChildNodes

            End If

            CommonVariableDeclaration.CreateDataTableObject.SlideSettingsDataTable = Nothing
            CommonVariableDeclaration.CreateDataTableObject.SlideSettingsDataTable = New DataTable
            CommonVariableDeclaration.CreateDataTableObject.SlideSettingsDataTable.TableName = slideSettingsTableName
            ' Columns come from the first SlideID only. A later row with an element name that is
            ' not a column throws, and with no inner Try the remaining rows are not loaded.
            For Each childNode In childNodes
                Dim column As New DataColumn
                column.ColumnName = childNode.LocalName.ToString
                CommonVariableDeclaration.CreateDataTableObject.SlideSettingsDataTable.Columns.Add(column)
            Next
            If IsNothing(CommonVariableDeclaration.GlobalDataSet.Tables(slideSettingsTableName)) Then
                CommonVariableDeclaration.GlobalDataSet.Tables.Add(CommonVariableDeclaration.CreateDataTableObject.SlideSettingsDataTable)
            End If
            ' Rows are cleared so a reload replaces the table's rows instead of appending to them.
            CommonVariableDeclaration.GlobalDataSet.Tables(slideSettingsTableName).Rows.Clear()
            For Each parentNode In parentNodes
                row = CommonVariableDeclaration.GlobalDataSet.Tables(slideSettingsTableName).NewRow
                For Each childNode In parentNode.ChildNodes
                    row(childNode.Name) = childNode.InnerText
                Next
                CommonVariableDeclaration.GlobalDataSet.Tables(slideSettingsTableName).Rows.Add(row)
            Next
        Catch ex As Exception
            Log.WriteMessage(" MrdFileHandlingClass.FetchSlideSettingsData - Exception: " & ex.Message & "      Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            ReleaseObject(xmlDoc)
            Log.WriteMessage(" MrdFileHandlingClass.FetchSlideSettingsData - End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a one-row table in which each child of ParticipantInfo becomes a column and its text
    ''' becomes that row's value. For example,
    ''' &lt;ParticipantInfo&gt;&lt;A&gt;1&lt;/A&gt;&lt;B&gt;2&lt;/B&gt;&lt;/ParticipantInfo&gt;
    ''' gives columns A and B with one row of 1 and 2. Two children with the same name make
    ''' Columns.Add throw, so nothing new is loaded. Existing rows are cleared first, so the table
    ''' ends with at most one row.
    ''' </summary>
    Private Sub FetchParticipantInfoData()
        Log.WriteMessage(" MrdFileHandlingClass.FetchParticipantInfoData - Start ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Dim childNodes As XmlNodeList
        Dim childNode As XmlNode
        Dim participantInfoTableName As String = String.Empty
        Dim row As DataRow
        Try
            participantInfoTableName = String.Format("{0}{1}", _presentationIDString, "_ParticipantInfoDataTable")
            childNodes = PresenationSettingXMLFile.SelectSingleNode("/PresentationSessionData/ParticipantInfoData/ParticipantInfo").ChildNodes
            CommonVariableDeclaration.CreateDataTableObject.ParticipantInfoDataTable = Nothing
            CommonVariableDeclaration.CreateDataTableObject.ParticipantInfoDataTable = New DataTable
            CommonVariableDeclaration.CreateDataTableObject.ParticipantInfoDataTable.TableName = participantInfoTableName
            For Each childNode In childNodes
                Dim column As New DataColumn
                column.ColumnName = childNode.LocalName.ToString
                CommonVariableDeclaration.CreateDataTableObject.ParticipantInfoDataTable.Columns.Add(column)
            Next
            If IsNothing(CommonVariableDeclaration.GlobalDataSet.Tables(participantInfoTableName)) Then
                CommonVariableDeclaration.GlobalDataSet.Tables.Add(CommonVariableDeclaration.CreateDataTableObject.ParticipantInfoDataTable)
            End If
            CommonVariableDeclaration.GlobalDataSet.Tables(participantInfoTableName).Rows.Clear()
            row = CommonVariableDeclaration.GlobalDataSet.Tables(participantInfoTableName).NewRow
            For Each childNode In childNodes
                row(childNode.Name) = childNode.InnerText
            Next
            CommonVariableDeclaration.GlobalDataSet.Tables(participantInfoTableName).Rows.Add(row)
        Catch ex As Exception
            Log.WriteMessage(" MrdFileHandlingClass.FetchParticipantInfoData - Exception: " & ex.Message & "      Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            Log.WriteMessage(" MrdFileHandlingClass.FetchParticipantInfoData - End ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Creates one TextingSlide per child of the TextingSlides element, matching that child's
    ''' children by exact local name and ignoring unknown names. Answer children may repeat and are
    ''' collected in document order. Each object is stored under PresentationID joined to its slide
    ''' ID with no separator, so P1 and 257 give key P1257. An existing key keeps its old object.
    ''' </summary>
    Private Sub FetchTextingSlideData()
        Dim textingSlidesNodesList As XmlNodeList
        Dim textingSlideNodesList As XmlNodeList
        Dim textingSlideObj As TextingSlide
        Try
            'Loop through every node of textingSlides
            Log.WriteMessage(" MrdFileHandlingClass.FetchTextingSlideData - Start ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            ' Only the first TextingSlides element in the document is read. If there is none, the
            ' call throws and no texting slides load.
            textingSlidesNodesList = PresenationSettingXMLFile.SelectSingleNode("//TextingSlides").ChildNodes
            For Each textingSlidenode As XmlNode In textingSlidesNodesList
                textingSlideNodesList = textingSlidenode.ChildNodes
                textingSlideObj = New TextingSlide

                For Each textingSlidesChildNode As XmlNode In textingSlideNodesList
                    'populate the class object from each known node
                    If textingSlidesChildNode.LocalName.ToString.Equals("TimeStamps") Then
                        ' CBool accepts True or False text and numeric text. Any other text throws
                        ' and ends loading of this and all later texting slides.
                        textingSlideObj.TimeStamps = CBool(textingSlidesChildNode.InnerText)
                    ElseIf textingSlidesChildNode.LocalName.ToString.Equals("SlideID") Then
                        textingSlideObj.slideID = textingSlidesChildNode.InnerText
                    ElseIf textingSlidesChildNode.LocalName.ToString.Equals("ResponseOrder") Then
                        textingSlideObj.ResponseOrder = textingSlidesChildNode.InnerText
                    ElseIf textingSlidesChildNode.LocalName.ToString.Equals("Answer") Then
                        textingSlideObj.answersStringList.Add(textingSlidesChildNode.InnerText)
                    ElseIf textingSlidesChildNode.LocalName.ToString.Equals("ToggleButtonHits") Then
                        textingSlideObj.toggleButtonHits = textingSlidesChildNode.InnerText
                    End If
                Next

                If Not CommonVariableDeclaration.dictTextingSlideObjs.ContainsKey(_presentationIDString & textingSlideObj.slideID) Then
                    CommonVariableDeclaration.dictTextingSlideObjs.Add(_presentationIDString & textingSlideObj.slideID, textingSlideObj)
                End If
            Next
        Catch ex As Exception
            Log.WriteMessage(" MrdFileHandlingClass.FetchTextingSlideData - Exception: " & ex.Message & "      Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" MrdFileHandlingClass.FetchTextingSlideData - End ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Uses the same multi-row pattern as slide settings. Columns come from the first CustomField's
    ''' children, and each child of CustomFields becomes one row after the old rows are cleared. A
    ''' child name with no column stops the remaining rows.
    ''' </summary>
    Private Sub FetchCustomFieldInfoData()
        Log.WriteMessage(" MrdFileHandlingClass.FetchCustomFieldInfoData - Start ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Dim parentNodes, childNodes As XmlNodeList
        Dim parentNode, childNode As XmlNode
        Dim customFieldInfoTableName As String = String.Empty
        Dim row As DataRow
        Try
            customFieldInfoTableName = String.Format("{0}{1}", _presentationIDString, "_CustomFieldInfoDataTable")
            parentNodes = PresenationSettingXMLFile.SelectSingleNode("/PresentationSessionData/CustomFieldInfoData/CustomFields").ChildNodes
            childNodes = PresenationSettingXMLFile.SelectSingleNode("//PresentationSessionData/CustomFieldInfoData/CustomFields/CustomField").ChildNodes
            CommonVariableDeclaration.CreateDataTableObject.CustomFieldInfoDataTable = Nothing
            CommonVariableDeclaration.CreateDataTableObject.CustomFieldInfoDataTable = New DataTable
            CommonVariableDeclaration.CreateDataTableObject.CustomFieldInfoDataTable.TableName = customFieldInfoTableName
            For Each childNode In childNodes
                Dim column As New DataColumn
                column.ColumnName = childNode.LocalName.ToString
                CommonVariableDeclaration.CreateDataTableObject.CustomFieldInfoDataTable.Columns.Add(column)
            Next
            If IsNothing(CommonVariableDeclaration.GlobalDataSet.Tables(customFieldInfoTableName)) Then
                CommonVariableDeclaration.GlobalDataSet.Tables.Add(CommonVariableDeclaration.CreateDataTableObject.CustomFieldInfoDataTable)
            End If
            CommonVariableDeclaration.GlobalDataSet.Tables(customFieldInfoTableName).Rows.Clear()
            For Each parentNode In parentNodes
                row = CommonVariableDeclaration.GlobalDataSet.Tables(customFieldInfoTableName).NewRow()
                For Each childNode In parentNode.ChildNodes
                    row(childNode.Name) = childNode.InnerText
                Next
                CommonVariableDeclaration.GlobalDataSet.Tables(customFieldInfoTableName).Rows.Add(row)
            Next
        Catch ex As Exception
            Log.WriteMessage(" MrdFileHandlingClass.FetchCustomFieldInfoData - Exception: " & ex.Message & "      Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            Log.WriteMessage(" MrdFileHandlingClass.FetchCustomFieldInfoData - End ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Loads close-ended descriptors with the attribute-driven schema used for participants.
    ''' ColumnName attributes on the first Descriptor's children define the columns, and every
    ''' Descriptor fills one row by child position. Existing rows are not cleared, so a repeated
    ''' load appends.
    ''' </summary>
    Private Sub FetchCloseEndedDescriptorData()
        Log.WriteMessage(" MrdFileHandlingClass.FetchCloseEndedDescriptorData - Start ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Dim descriptorNodes As XmlNodeList
        Dim descriptorNode As XmlNode
        Dim childNodes As XmlNodeList
        Dim count As Integer
        Dim closeEndedDescriptorTableName As String = String.Empty
        Try
            closeEndedDescriptorTableName = String.Format("{0}{1}", _presentationIDString, "_CloseEndedDescriptorsDataTable")
            childNodes = PresenationSettingXMLFile.SelectSingleNode("/PresentationSessionData/SessionCloseEndedDescriptorsData/CloseEndedDescriptors/Descriptor").ChildNodes
            descriptorNodes = PresenationSettingXMLFile.SelectNodes("/PresentationSessionData/SessionCloseEndedDescriptorsData/CloseEndedDescriptors/Descriptor")
            ' Created here if needed, so this reader does not depend on FetchParticipantData
            ' having run first.
            If CommonVariableDeclaration.CreateDataTableObject Is Nothing Then
                CommonVariableDeclaration.CreateDataTableObject = New CreateDataTable
            End If

            CommonVariableDeclaration.CreateDataTableObject.closeEndedDescriptorDataTable = Nothing
            CommonVariableDeclaration.CreateDataTableObject.closeEndedDescriptorDataTable = New DataTable
            CommonVariableDeclaration.CreateDataTableObject.closeEndedDescriptorDataTable.TableName = closeEndedDescriptorTableName
            For Each descriptorNode In childNodes
                If descriptorNode.Attributes("ColumnName") IsNot Nothing Then
                    Dim column As New DataColumn
                    column.ColumnName = descriptorNode.Attributes("ColumnName").Value
                    CommonVariableDeclaration.CreateDataTableObject.closeEndedDescriptorDataTable.Columns.Add(column)
                    count = count + 1
                End If
            Next
            If IsNothing(CommonVariableDeclaration.GlobalDataSet.Tables(closeEndedDescriptorTableName)) Then
                CommonVariableDeclaration.GlobalDataSet.Tables.Add(CommonVariableDeclaration.CreateDataTableObject.closeEndedDescriptorDataTable)
            End If
            For Each descriptorNode In descriptorNodes
                Dim row As DataRow = CommonVariableDeclaration.GlobalDataSet.Tables(closeEndedDescriptorTableName).NewRow
                ' Values fill columns by position, so, as for participants, the attributed
                ' children must lead each Descriptor.
                For i = 0 To count - 1

                    row(i) = descriptorNode.ChildNodes.Item(i).InnerText
                Next
                CommonVariableDeclaration.GlobalDataSet.Tables(closeEndedDescriptorTableName).Rows.Add(row)
            Next
        Catch ex As Exception
            Log.WriteMessage(" MrdFileHandlingClass.FetchCloseEndedDescriptorData - Exception: " & ex.Message & "      Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            Log.WriteMessage(" MrdFileHandlingClass.FetchCloseEndedDescriptorData - End ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub

    Private Sub FetchGroupWeightData()
        Log.WriteMessage(" MrdFileHandlingClass.FetchGroupWeightData - Start ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Dim descriptorNodes As XmlNodeList
        Dim descriptorNode As XmlNode
        Dim childNodes As XmlNodeList
        Dim count As Integer
        Dim groupWeightTableName As String = String.Empty
        Try
            groupWeightTableName = String.Format("{0}{1}", _presentationIDString, "_GroupWeightDataTable")
            childNodes = PresenationSettingXMLFile.SelectSingleNode("/PresentationSessionData/AllGroupWeight/GroupWeight").ChildNodes
            descriptorNodes = PresenationSettingXMLFile.SelectNodes("/PresentationSessionData/AllGroupWeight/GroupWeight")
            If CommonVariableDeclaration.CreateDataTableObject Is Nothing Then
                CommonVariableDeclaration.CreateDataTableObject = New CreateDataTable
            End If

            CommonVariableDeclaration.CreateDataTableObject.groupWeightDataTable = Nothing
            CommonVariableDeclaration.CreateDataTableObject.groupWeightDataTable = New DataTable
            CommonVariableDeclaration.CreateDataTableObject.groupWeightDataTable.TableName = groupWeightTableName
            For Each descriptorNode In childNodes
                If descriptorNode.Attributes("ColumnName") IsNot Nothing Then
                    Dim column As New DataColumn
                    column.ColumnName = descriptorNode.Attributes("ColumnName").Value
                    CommonVariableDeclaration.CreateDataTableObject.groupWeightDataTable.Columns.Add(column)
                    count = count + 1
                End If
            Next
            If IsNothing(CommonVariableDeclaration.GlobalDataSet.Tables(groupWeightTableName)) Then
                CommonVariableDeclaration.GlobalDataSet.Tables.Add(CommonVariableDeclaration.CreateDataTableObject.groupWeightDataTable)
            End If
            For Each descriptorNode In descriptorNodes
                Dim row As DataRow = CommonVariableDeclaration.GlobalDataSet.Tables(groupWeightTableName).NewRow
                For i = 0 To count - 1
                    row(i) = descriptorNode.ChildNodes.Item(i).InnerText
                Next
                CommonVariableDeclaration.GlobalDataSet.Tables(groupWeightTableName).Rows.Add(row)
            Next
        Catch ex As Exception
            Log.WriteMessage(" MrdFileHandlingClass.FetchGroupWeightData - Exception: " & ex.Message & "      Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            Log.WriteMessage(" MrdFileHandlingClass.FetchGroupWeightData - End ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same attribute-driven pattern for slide descriptors; the local groupWeightTableName
    ''' holds the _SlideDescriptorDataTable name here. Existing rows are kept, and a descriptor with
    ''' fewer children than columns stops the remaining rows.
    ''' </summary>
    Private Sub FetchSlideDescriptorData()
        Log.WriteMessage(" MrdFileHandlingClass.FetchSlideDescriptorData - Start ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Dim descriptorNodes As XmlNodeList
        Dim descriptorNode As XmlNode
        Dim childNodes As XmlNodeList
        Dim count As Integer
        Dim groupWeightTableName As String = String.Empty
        Try
            groupWeightTableName = String.Format("{0}{1}", _presentationIDString, "_SlideDescriptorDataTable")
            childNodes = PresenationSettingXMLFile.SelectSingleNode("/PresentationSessionData/SessionSlideDescriptorData/AllSlideDescriptor/SlideDescriptor").ChildNodes
            descriptorNodes = PresenationSettingXMLFile.SelectNodes("/PresentationSessionData/SessionSlideDescriptorData/AllSlideDescriptor/SlideDescriptor")
            If CommonVariableDeclaration.CreateDataTableObject Is Nothing Then
                CommonVariableDeclaration.CreateDataTableObject = New CreateDataTable
            End If

            CommonVariableDeclaration.CreateDataTableObject.slideDescriptorsDataTable = Nothing
            CommonVariableDeclaration.CreateDataTableObject.slideDescriptorsDataTable = New DataTable
            CommonVariableDeclaration.CreateDataTableObject.slideDescriptorsDataTable.TableName = groupWeightTableName
            For Each descriptorNode In childNodes
                If descriptorNode.Attributes("ColumnName") IsNot Nothing Then
                    Dim column As New DataColumn
                    column.ColumnName = descriptorNode.Attributes("ColumnName").Value
                    CommonVariableDeclaration.CreateDataTableObject.slideDescriptorsDataTable.Columns.Add(column)
                    count = count + 1
                End If
            Next
            If IsNothing(CommonVariableDeclaration.GlobalDataSet.Tables(groupWeightTableName)) Then
                CommonVariableDeclaration.GlobalDataSet.Tables.Add(CommonVariableDeclaration.CreateDataTableObject.slideDescriptorsDataTable)
            End If
            For Each descriptorNode In descriptorNodes
                Dim row As DataRow = CommonVariableDeclaration.GlobalDataSet.Tables(groupWeightTableName).NewRow
                For i = 0 To count - 1
                    row(i) = descriptorNode.ChildNodes.Item(i).InnerText
                Next
                CommonVariableDeclaration.GlobalDataSet.Tables(groupWeightTableName).Rows.Add(row)
            Next
        Catch ex As Exception
            Log.WriteMessage(" MrdFileHandlingClass.FetchSlideDescriptorData - Exception: " & ex.Message & "      Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            Log.WriteMessage(" MrdFileHandlingClass.FetchSlideDescriptorData - End ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a one-row table like participant info: each child of TeamNames is both a column and
    ''' its value, and previous rows are cleared first.
    ''' </summary>
    Private Sub FetchTeamNamesData()
        Log.WriteMessage(" MrdFileHandlingClass.FetchTeamNamesData - Start ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Dim childNodes As XmlNodeList
        Dim childNode As XmlNode
        Dim teamNamesTableName As String = String.Empty
        Dim row As DataRow
        Try
            teamNamesTableName = String.Format("{0}{1}", _presentationIDString, "_TeamNamesTable")
            childNodes = PresenationSettingXMLFile.SelectSingleNode("/PresentationSessionData/TeamNamesData/TeamNames").ChildNodes
            CommonVariableDeclaration.CreateDataTableObject.TeamNamesDataTable = Nothing
            CommonVariableDeclaration.CreateDataTableObject.TeamNamesDataTable = New DataTable
            CommonVariableDeclaration.CreateDataTableObject.TeamNamesDataTable.TableName = teamNamesTableName
            For Each childNode In childNodes
                Dim column As New DataColumn
                column.ColumnName = childNode.LocalName.ToString
                CommonVariableDeclaration.CreateDataTableObject.TeamNamesDataTable.Columns.Add(column)
            Next
            If IsNothing(CommonVariableDeclaration.GlobalDataSet.Tables(teamNamesTableName)) Then
                CommonVariableDeclaration.GlobalDataSet.Tables.Add(CommonVariableDeclaration.CreateDataTableObject.TeamNamesDataTable)
            End If
            CommonVariableDeclaration.GlobalDataSet.Tables(teamNamesTableName).Rows.Clear()
            row = CommonVariableDeclaration.GlobalDataSet.Tables(teamNamesTableName).NewRow
            For Each childNode In childNodes
                row(childNode.Name) = childNode.InnerText
            Next
            CommonVariableDeclaration.GlobalDataSet.Tables(teamNamesTableName).Rows.Add(row)
        Catch ex As Exception
            Log.WriteMessage(" MrdFileHandlingClass.FetchTeamNamesData - Exception: " & ex.Message & "      Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            Log.WriteMessage(" MrdFileHandlingClass.FetchTeamNamesData - End ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Reads a flat run of elements under SlideMaster as records. A tagSlideID element opens a new
    ''' row, every element is written into the current row by name, and a slideID element closes the
    ''' row and adds it. For example, tagSlideID, SlideName, slideID, tagSlideID, slideID gives two
    ''' rows. A record with no closing slideID is dropped when the next tagSlideID replaces it.
    ''' </summary>
    Private Sub FetchSlideMasterData()
        Log.WriteMessage(" MrdFileHandlingClass.FetchSlideMasterData - Start ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Dim childNodes As XmlNodeList
        Dim childNode As XmlNode
        Dim slideMasterTableName As String = String.Empty
        Dim row As DataRow

        Try
            slideMasterTableName = String.Format("{0}{1}", _presentationIDString, "_SlideMasterDataTable")
            childNodes = PresenationSettingXMLFile.SelectSingleNode("/PresentationSessionData/SessionSlideMasterData/SlideMaster").ChildNodes
            ' When the table is missing, the next line expects CreateSlideMasterTable to have
            ' provided it, so its columns come from that method and not from the file. An element
            ' name outside that schema throws and stops the remaining records.
            If CommonVariableDeclaration.GlobalDataSet.Tables(slideMasterTableName) Is Nothing Then
                CommonVariableDeclaration.CreateDataTableObject.SlideMasterDataTable = Nothing
                CommonVariableDeclaration.CreateDataTableObject.CreateSlideMasterTable()
            End If

            CommonVariableDeclaration.GlobalDataSet.Tables(slideMasterTableName).Rows.Clear()
            row = Nothing
            ' An element before the first tagSlideID finds row set to Nothing and throws. Nothing
            ' after it is loaded, and rows already added stay.
            For Each childNode In childNodes
                If childNode.Name = "tagSlideID" Then
                    row = CommonVariableDeclaration.GlobalDataSet.Tables(slideMasterTableName).NewRow()
                End If
                row(childNode.Name) = childNode.InnerText
                If childNode.Name = "slideID" Then
                    CommonVariableDeclaration.GlobalDataSet.Tables(slideMasterTableName).Rows.Add(row)
                End If
            Next
        Catch ex As Exception
            Log.WriteMessage(" MrdFileHandlingClass.FetchSlideMasterData - Exception: " & ex.Message & "      Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            Log.WriteMessage(" MrdFileHandlingClass.FetchSlideMasterData - End ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub

    'Updating XML Data in Case of Old Version Presentation Data 
    Private Function UpdateXML(ByVal OldVerXMLDoc As XmlDocument) As XmlDocument
        ' Converts the older layout, in which each SlideID element under a Settings root carries
        ' an ID attribute and one child per setting, into rows of slideID, SettingName and
        ' SettingValue. The first child of each old element is skipped, and every later child
        ' becomes its own SlideID row with the same ID attribute. For example, <SlideID
        ' ID="5"><F>5</F><Timer>30</Timer><Sound>on</Sound></SlideID> gives rows (5, Timer, 30)
        ' and (5, Sound, on).
        Log.WriteMessage(" MrdFileHandlingClass.UpdateXML - Start ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Dim NewVerXMLDoc As New XmlDocument
        Try
            Dim NewVerXMLRoot As XmlElement
            Dim NewVerXMLRowElement As XmlElement
            Dim NewVerXMLChildElemet As XmlElement

            Dim XmlProcInst As XmlProcessingInstruction = NewVerXMLDoc.CreateProcessingInstruction("xml", "version=""1.0""")
            NewVerXMLDoc.AppendChild(XmlProcInst)

            NewVerXMLRoot = NewVerXMLDoc.CreateElement("Settings")
            NewVerXMLDoc.AppendChild(NewVerXMLRoot)

            ' Requires a Settings element at the document root. Without it, SelectSingleNode
            ' yields Nothing and the call throws, so only the declaration and an empty Settings
            ' root are returned.
            Dim OldVerXMLParentNodes As XmlNodeList = OldVerXMLDoc.SelectSingleNode("/Settings").ChildNodes
            Dim OldVerXMLChildnodes As XmlNodeList = OldVerXMLDoc.SelectSingleNode("//Settings/SlideID").ChildNodes
            Dim xmlAttr As XmlAttribute
            For Each OldVerXMLParentNode As XmlNode In OldVerXMLParentNodes
                Dim nodeCount As Integer = 1
                ' This first row element is attached to the root immediately. If the old element
                ' has nothing after its skipped first child, it stays in the output as an empty
                ' SlideID with only the ID attribute.
                NewVerXMLRowElement = NewVerXMLDoc.CreateElement("SlideID")
                xmlAttr = NewVerXMLDoc.CreateAttribute("ID")
                xmlAttr.Value = OldVerXMLParentNode.Attributes("ID").InnerText
                NewVerXMLRowElement.Attributes.Append(xmlAttr)
                NewVerXMLRoot.AppendChild(NewVerXMLRowElement)

                For Each OldVerXMLChildNode As XmlNode In OldVerXMLParentNode.ChildNodes
                    If nodeCount > 1 Then ' Loop starts here for after ID
                        ' From the third child on, each setting gets a fresh row element; the
                        ' second child reuses the element created above.
                        If nodeCount > 2 Then
                            'create new row for more column
                            NewVerXMLRowElement = NewVerXMLDoc.CreateElement("SlideID")
                            xmlAttr = NewVerXMLDoc.CreateAttribute("ID")
                            xmlAttr.Value = OldVerXMLParentNode.Attributes("ID").InnerText
                            NewVerXMLRowElement.Attributes.Append(xmlAttr)
                        End If

                        Dim OldVerXMLColName As String = OldVerXMLChildNode.Name
                        Dim OldVerXMLColVal As String = OldVerXMLChildNode.InnerText

                        NewVerXMLChildElemet = NewVerXMLDoc.CreateElement("slideID")
                        NewVerXMLChildElemet.InnerText = OldVerXMLParentNode.Attributes("ID").InnerText
                        NewVerXMLRowElement.AppendChild(NewVerXMLChildElemet)

                        NewVerXMLChildElemet = NewVerXMLDoc.CreateElement("SettingName")
                        NewVerXMLChildElemet.InnerText = OldVerXMLColName
                        NewVerXMLRowElement.AppendChild(NewVerXMLChildElemet)

                        NewVerXMLChildElemet = NewVerXMLDoc.CreateElement("SettingValue")
                        NewVerXMLChildElemet.InnerText = OldVerXMLColVal
                        NewVerXMLRowElement.AppendChild(NewVerXMLChildElemet)

                        ' For the reused first element, AppendChild moves the already attached
                        ' node to the end of the root instead of adding it twice, as DOM
                        ' AppendChild does with a node that is already in the tree.
                        NewVerXMLRoot.AppendChild(NewVerXMLRowElement)

                    End If
                    nodeCount = nodeCount + 1
                Next
            Next

            ' A successful conversion returns here, so the End log below is reached only after an
            ' exception, when the partly built document is returned.
            Return NewVerXMLDoc
        Catch ex As Exception
            Log.WriteMessage(" MrdFileHandlingClass.UpdateXML - Exception: " & ex.Message & "      Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" MrdFileHandlingClass.UpdateXML - End ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Return NewVerXMLDoc
    End Function

    'Fetching Tags from the saved session data and assigning in slides
    Private Sub FetchSlidesTagsData()
        ' Restores slide tags saved by GetSlidesTagsData into the active presentation. Each
        ' SlideTags element names a slide by its SlideID attribute and lists Name and Value pairs.
        ' A tag is written only when Tags.Item for that name is not Nothing, and Tags.Add with an
        ' existing name sets its value.
        Dim slideTagsNodes As XmlNodeList
        Dim slideTagsNode As XmlNode
        Dim currentSlide As PowerPoint.Slide
        Dim eZvoteApplicationObj As PowerPoint.Presentation
        Try
            Log.WriteMessage(" MrdFileHandlingClass.FetchSlidesTagsData - Start ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            slideTagsNodes = PresenationSettingXMLFile.SelectNodes("/PresentationSessionData/SessionSlidesTagsData/SlidesTags/SlideTags")
            eZvoteApplicationObj = PowerPointWrapper.GetPowerPointApplicationObject.ActivePresentation
            For Each slideTagsNode In slideTagsNodes
                Dim attributeName, attributeValue As String
                Try
                    ' Each slide has its own Try with an empty Catch. Any exception while
                    ' restoring one slide, such as from a non-numeric SlideID attribute or a tag
                    ' element without Name or Value, skips the rest of that slide only and is not
                    ' logged.
                    currentSlide = eZvoteApplicationObj.Slides.FindBySlideID(CInt(slideTagsNode.Attributes("SlideID").Value))
                    For Each tagsNode As XmlNode In slideTagsNode.ChildNodes
                        attributeName = tagsNode.Attributes("Name").Value
                        attributeValue = tagsNode.Attributes("Value").Value
                        If currentSlide.Tags.Item(attributeName) IsNot Nothing Then
                            ' When the saved IsPolled value differs from the slide's current
                            ' value, compared exactly and case-sensitively, the slide's ID is
                            ' added to Common_Functions.lstSlideToRecoverGraph. The comparison has
                            ' to run before Tags.Add below replaces the current value.
                            If attributeName.Equals("IsPolled", StringComparison.CurrentCultureIgnoreCase) = True AndAlso Not currentSlide.Tags.Item("IsPolled").Equals(attributeValue) Then
                                Common_Functions.lstSlideToRecoverGraph.Add(currentSlide.SlideID)
                            End If
                            currentSlide.Tags.Add(attributeName, attributeValue)
                        End If
                    Next

                Catch

                End Try
            Next
        Catch ex As Exception
            Log.WriteMessage(" MrdFileHandlingClass.FetchAnswerData - Exception: " & ex.Message & "     Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            Log.WriteMessage(" MrdFileHandlingClass.FetchAnswerData - End ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Appends the SessionSlidesTagsData section to the root, so CreateMrdFileWithParentNode must
    ''' have run first; SaveMrdFile calls this after the dictionary entries. If tag collection fails
    ''' before it finishes, the section is written from an empty string and stays empty.
    ''' </summary>
    Public Sub SaveSlidesTagsData()
        Try
            Log.WriteMessage(" MrdAndCustomXmlManger.SaveSlidesTagsData - Start ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            Dim slidesTagsData As String = GetSlidesTagsData()
            AppendMrdData("SessionSlidesTagsData", slidesTagsData)
        Catch ex As Exception
            Log.WriteMessage(" MrdAndCustomXmlManger.SaveSlidesTagsData - Exception: " & ex.Message & "     Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            Log.WriteMessage(" MrdAndCustomXmlManger.SaveSlidesTagsData - End ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub

    'Function will create a string of all tags
    Private Function GetSlidesTagsData() As String
        ' Serialises the tags of the active presentation's slides into a standalone document with
        ' a SlidesTags root. It writes one SlideTags element per qualifying slide and one SlideTag
        ' per present tag from a fixed list of ten names. The returned OuterXml starts with the
        ' exact declaration that AppendMrdData strips, so it can be embedded directly.
        Log.WriteMessage(" MrdAndCustomXmlManger.GetSlidesTagsData - Start ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Dim slidesTagsXmlData As String = String.Empty
        Dim xmlSlidesTagsRowElement As XmlElement
        Dim xmlProcInst As XmlProcessingInstruction
        Dim XMLDoc As New XmlDocument
        Dim xmlSlideTagsNode As XmlElement = Nothing
        Dim parentnode As XmlNode = Nothing
        Try
            xmlProcInst = XMLDoc.CreateProcessingInstruction("xml", "version=""1.0""")
            XMLDoc.AppendChild(xmlProcInst)
            xmlSlidesTagsRowElement = XMLDoc.CreateElement("SlidesTags")
            XMLDoc.AppendChild(xmlSlidesTagsRowElement)

            For Each slide As PowerPoint.Slide In PowerPointWrapper.GetPowerPointApplicationObject().ActivePresentation.Slides
                ' Only slides that have at least one tag and pass the Common_Functions slide check
                ' are written. Other slides are absent from the section, and FetchSlidesTagsData
                ' leaves them untouched.
                If slide.Tags.Count > 0 AndAlso Common_Functions.IsEZVoteSlide(slide) Then
                    xmlSlideTagsNode = XMLDoc.CreateElement("SlideTags")
                    ' SlideID is written here as text and read back with CInt by
                    ' FetchSlidesTagsData.
                    xmlSlideTagsNode.SetAttribute("SlideID", slide.SlideID)
                    ' The insertion order below is the order in which FetchSlidesTagsData applies
                    ' the tags, so ValidAnswers, PollingType and PollingCount are written to the
                    ' slide last.
                    parentnode = xmlSlidesTagsRowElement.AppendChild(xmlSlideTagsNode)
                    'Least Priority Tags 
                    InsertSlideTagNode(XMLDoc, parentnode, slide, "SlideMasterID")
                    InsertSlideTagNode(XMLDoc, parentnode, slide, "SlideName")
                    InsertSlideTagNode(XMLDoc, parentnode, slide, "SlideID")
                    InsertSlideTagNode(XMLDoc, parentnode, slide, "IsPolled")
                    InsertSlideTagNode(XMLDoc, parentnode, slide, "IsImagesAssociated")
                    InsertSlideTagNode(XMLDoc, parentnode, slide, "AutoAlignment")
                    InsertSlideTagNode(XMLDoc, parentnode, slide, "FirstEdit")
                    'Most Priority Tags
                    InsertSlideTagNode(XMLDoc, parentnode, slide, "ValidAnswers")
                    InsertSlideTagNode(XMLDoc, parentnode, slide, "PollingType")
                    InsertSlideTagNode(XMLDoc, parentnode, slide, "PollingCount")
                End If
            Next

            ' The result is set only after every slide is processed, so a failure partway leaves
            ' it as an empty string instead of a partial document.
            slidesTagsXmlData = XMLDoc.OuterXml
        Catch ex As Exception
            Log.WriteMessage(" MrdAndCustomXmlManger.GetSlidesTagsData - Exception: " & ex.Message & "     Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            Log.WriteMessage(" MrdAndCustomXmlManger.GetSlidesTagsData - End ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        Return slidesTagsXmlData
    End Function

    ''' <summary>
    ''' Adds a SlideTag element with Name and Value attributes when the slide's tag for tagName is
    ''' not Nothing. Failures are logged and that tag is omitted. The ByRef parameters are never
    ''' reassigned.
    ''' </summary>
    Private Sub InsertSlideTagNode(ByRef XMLDoc As XmlDocument, ByRef xmlSlideTagsNode As XmlNode, ByVal slideObj As PowerPoint.Slide, ByRef tagName As String)
        Try
            Log.WriteMessage(" MrdAndCustomXmlManger.GetSlidesTagsData - Start ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            If Not slideObj.Tags(tagName) Is Nothing Then
                Dim xmlSlideTagNode As XmlElement = XMLDoc.CreateElement("SlideTag")
                xmlSlideTagNode.SetAttribute("Name", tagName)
                xmlSlideTagNode.SetAttribute("Value", slideObj.Tags(tagName))
                xmlSlideTagsNode.AppendChild(xmlSlideTagNode)
            End If
        Catch ex As Exception
            Log.WriteMessage(" MrdAndCustomXmlManger.InsertSlideTagNode - Exception: " & ex.Message & "     Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            Log.WriteMessage(" MrdAndCustomXmlManger.InsertSlideTagNode - End ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub
End Class
