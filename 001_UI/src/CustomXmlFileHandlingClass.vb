' Reads a presentation's custom XML parts back into in-memory state and writes session data out as
' new custom XML parts. On load, FetchPresentationDataDromCustomXml picks a private Fetch routine
' for each part from the root tag its XML text starts with. Questions, answers and responses go
' into shared lists, and texting slides go into a dictionary. Every other kind of data rebuilds a
' DataTable in GlobalDataSet whose name is the PresentationID value plus a fixed suffix, so
' PresentationID should be set before fetching. On save, SaveCustomXml deletes every part after
' the third and then adds one part per dictionary entry through AddCustomXmlPart. Errors are
' logged and mostly swallowed, so a bad part leaves partial data rather than stopping the load.
Imports Microsoft.Office.Core
Imports System.Xml
Imports Microsoft.Office.Interop
Imports TalronoEnum


Public Class CustomXmlFileHandlingClass

    ''' <summary>
    ''' Prefix for every DataTable name and texting-slide key built here, and the tag stamped on
    ''' answers. Questions and responses are tagged with PowerPointWrapper.GetActivePresentationID
    ''' instead.
    ''' </summary>
    Dim _presentationIDString As String
    ''' <summary>
    ''' Re-read from PowerPointWrapper at the start of each method that writes parts, instead of
    ''' being captured once.
    ''' </summary>
    Dim _powerPointApplicationObject As PowerPoint.Application

#Region "Properties"
    ''' <summary>
    ''' If this is never assigned, String.Format treats the Nothing value as empty, and each table
    ''' name is just its suffix, for example "_AnswerDataTable".
    ''' </summary>
    Public Property PresentationID() As String
        Get
            Return _presentationIDString
        End Get
        Set(ByVal value As String)
            _presentationIDString = value
        End Set
    End Property
#End Region

#Region "Methods"

    ''' <summary>
    ''' This method fetches Question related data from CustomXml and fills the question list.
    ''' In this method we are checking whether we have already added Question data or not as FetchPresentationDataFromCustomXml Method is called from multiple events
    ''' </summary>
    ''' <param name="QuestionXmlNodeList">Contains all the Nodes of Question related data from CustomXml</param>
    ''' <remarks></remarks>
    Private Sub FetchQuestionData(ByRef QuestionXmlNodeList As CustomXMLNodes)
        CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.FetchQuestionData - Start ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)

        Dim QuestionNode As CustomXMLNode
        Dim DocXml As New XmlDocument
        Dim QuestionPresentationID As String = String.Empty
        Dim QuestionObject As Question
        Dim slideidarray As Collections.ArrayList
        Try
            ' Holds the raw slide ID texts already seen in this call. Only the first Question node
            ' for each slide ID becomes a Question; for child texts "256", "257", "256" two
            ' questions are added and the third node is dropped.
            slideidarray = New ArrayList

            ' The ID comes from the active presentation, not from PresentationID, so the questions
            ' are tagged with whichever presentation PowerPointWrapper reports at call time.
            QuestionPresentationID = PowerPointWrapper.GetActivePresentationID()
            ' The whole node list is skipped once any question already carries this ID. Repeated
            ' calls therefore add nothing, and changed XML is not re-read while those entries stay
            ' in lstQuestions.
            If Not (lstQuestions.Any(Function(qst) qst.PresentationID = QuestionPresentationID)) Then
                'Fetching the query on Basis of Question Node
                For Each QuestionNode In QuestionXmlNodeList
                    QuestionObject = New Question

                    ' CustomXMLNodes is an Office collection and is indexed from 1, so
                    ' ChildNodes(1) is the first child. Children 1 to 6 are read by position, so
                    ' their order in the XML must match the field order below. A node with fewer
                    ' than six children throws into the Catch.
                    If Not (slideidarray.Contains(QuestionNode.ChildNodes(1).Text)) Then
                        slideidarray.Add(QuestionNode.ChildNodes(1).Text)
                        ' The slide ID text is recorded raw in slideidarray before GetValidSlideID
                        ' is applied to it, so duplicates are detected on the text as stored in
                        ' the XML.
                        QuestionObject.slideID = GetValidSlideID(QuestionNode.ChildNodes(1).Text, "")
                        QuestionObject.slideType = QuestionNode.ChildNodes(2).Text
                        QuestionObject.questionText = QuestionNode.ChildNodes(3).Text
                        QuestionObject.teamScoringFlag = QuestionNode.ChildNodes(4).Text
                        QuestionObject.correctValue = QuestionNode.ChildNodes(5).Text
                        QuestionObject.incorrectValue = QuestionNode.ChildNodes(6).Text
                        QuestionObject.PresentationID = QuestionPresentationID

                        lstQuestions.Add(QuestionObject)
                    End If
                Next
            End If
        Catch ex As Exception
            ' Questions added before the failing node stay in lstQuestions. Because the guard
            ' above then finds this presentation ID, a later call does not retry the rest of the
            ' list.
            CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.FetchQuestionData - Exception: " & ex.Message & "      Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            ReleaseObject(DocXml)
            CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.FetchQuestionData - End ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' This method fetches Answer related data from CustomXml and fills the answer list.
    ''' In this method we are checking whether we have already added Answer data or not as FetchPresentationDataFromCustomXml Method is called from multiple events
    ''' </summary>
    ''' <param name="AnswerXmlNodeList">Contains all the Nodes of Answer related data from CustomXml</param>
    ''' <remarks></remarks>
    Private Sub FetchAnswerData(ByRef AnswerXmlNodeList As CustomXMLNodes)
        CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.FetchAnswerData - Start ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)

        Dim AnswerNode As CustomXMLNode
        Dim DocXml As New XmlDocument
        Dim AnswerTableName As String = String.Empty

        Try
            ' Unlike questions, the answer guard is keyed on PresentationID rather than on the
            ' active presentation's ID.
            If Not (lstAnswers.Any(Function(ans) ans.PresentationID = _presentationIDString)) Then
                ' This name has to match a table already in GlobalDataSet. The per-slide pass
                ' below looks it up, and a missing table throws there, which skips the remaining
                ' de-duplication but keeps the answers already added.
                AnswerTableName = String.Format("{0}{1}", _presentationIDString, "_AnswerDataTable")

                ' Collects each distinct raw slide ID text once, in order of first appearance, so
                ' the second pass visits each slide a single time.
                Dim slideidarray As New Collections.ArrayList

                'Fetching the query on Basis of Answer Node
                For Each AnswerNode In AnswerXmlNodeList
                    If Not slideidarray.Contains(AnswerNode.ChildNodes(1).Text) Then slideidarray.Add(AnswerNode.ChildNodes(1).Text)

                    ' Every Answer node is added, including several for the same slide; only the
                    ' slide IDs are de-duplicated. Children 1 to 5 are read by position (1-based).
                    Dim AnswerObject As New Answer
                    AnswerObject.slideID = GetValidSlideID(AnswerNode.ChildNodes(1).Text, "")
                    AnswerObject.answerID = AnswerNode.ChildNodes(2).Text
                    AnswerObject.answerText = AnswerNode.ChildNodes(3).Text
                    AnswerObject.isCorrect = AnswerNode.ChildNodes(4).Text
                    AnswerObject.pointValue = AnswerNode.ChildNodes(5).Text
                    AnswerObject.PresentationID = _presentationIDString

                    lstAnswers.Add(AnswerObject)
                Next

                ' Second pass over the answers just added, one slide at a time. It runs only after
                ' all nodes are in lstAnswers, so GetAnswerList can see the full set for each
                ' slide.
                For Each slideid As String In slideidarray
                    Dim dr() As DataRow = GlobalDataSet.Tables(AnswerTableName).Select(String.Concat("slideID = '", slideid, "'"))

                    ' The list is requested with the raw slide ID text, not the GetValidSlideID
                    ' result stored on each Answer.
                    Dim lstAnswer As List(Of Answer) = GetAnswerList(slideid, _presentationIDString)
                    Dim answertextarray As New Collections.ArrayList

                    ' Within one slide, the first answer with a given text keeps it and later
                    ' answers with the same text are set to an empty string but stay in the list.
                    ' For texts "Yes", "No", "Yes" the result is "Yes", "No", "".
                    For Each answerObj As Answer In lstAnswer
                        If Not answertextarray.Contains(answerObj.answerText) Then
                            answertextarray.Add(answerObj.answerText)
                        Else
                            answerObj.answerText = ""
                        End If
                    Next
                Next
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.FetchAnswerData - Exception: " & ex.Message & "     Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            ReleaseObject(DocXml)
            CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.FetchAnswerData - End ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Accepts response markup in one of two formats. Text starting with an XML declaration is
    ''' parsed as AllResponses/Response elements; anything else is handed to FetchResponseData as
    ''' delimited records. In both cases the entries are tagged with the active presentation's ID.
    ''' </summary>
    Private Sub FetchResponseDataFromCustomXml(ByVal Str As String)
        Dim DocXml As New XmlDocument

        Dim responseSlideObj As ResponseSlide

        Dim ResponsePresentationID As String = String.Empty
        Try
            CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.FetchResponseData1 - Start ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)

            ResponsePresentationID = PowerPointWrapper.GetActivePresentationID

            ' Responses for a presentation are loaded once. If any entry in lstResponseSlide
            ' already has this ID, the input is ignored.
            If Not (lstResponseSlide.Any(Function(resp) resp.PresentationID = ResponsePresentationID)) Then
                ' Nothing and strings of six characters or fewer are ignored without a log entry.
                ' The check also keeps Substring(0, 6) below in range.
                If Str IsNot Nothing AndAlso Str.Length > 6 Then
                    ' "<?xml" is five characters, so it is found only if it starts at index 0 or
                    ' 1. For example "<?xml version..." is parsed as XML here, while
                    ' "<SessionResponseData>..." goes to FetchResponseData.
                    If Str.Substring(0, 6).Contains("<?xml") Then
                        ' With no resolver, the document does not fetch external DTDs or entities
                        ' while InnerXml is parsed.
                        DocXml.XmlResolver = Nothing
                        DocXml.InnerXml = Str
                        ' The path is absolute, so the root element must be AllResponses.
                        ' XmlNodeList is a System.Xml list indexed from 0, which is why Item(0) to
                        ' Item(6) are used here, unlike the 1-based Office nodes elsewhere.
                        Dim rspNodes As XmlNodeList = DocXml.SelectNodes("/AllResponses/Response")
                        For Each responseNode In rspNodes
                            responseSlideObj = New ResponseSlide
                            ' Seven child elements are read by position: keypad ID, serial number,
                            ' slide ID, score, team, response time and answer. A Response with
                            ' fewer children throws, and the responses before it stay in the list.
                            responseSlideObj.keypadID = responseNode.ChildNodes.Item(0).InnerText
                            responseSlideObj.keyPadSerialNumber = responseNode.ChildNodes.Item(1).InnerText
                            ' Only this XML branch passes the slide ID through GetValidSlideID;
                            ' FetchResponseData stores its slide ID text unchanged.
                            responseSlideObj.slideID = GetValidSlideID(responseNode.ChildNodes.Item(2).InnerText, "")
                            responseSlideObj.score = responseNode.ChildNodes.Item(3).InnerText
                            responseSlideObj.Team = responseNode.ChildNodes.Item(4).InnerText
                            responseSlideObj.responseTime = responseNode.ChildNodes.Item(5).InnerText
                            responseSlideObj.responseAnswer = responseNode.ChildNodes.Item(6).InnerText
                            responseSlideObj.PresentationID = ResponsePresentationID

                            lstResponseSlide.Add(responseSlideObj)
                        Next
                    Else
                        ' Plain text without a declaration is taken to be the "~" and "|"
                        ' delimited format.
                        FetchResponseData(Str)
                    End If
                End If
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.FetchResponseData1 - Exception: " & ex.Message & "     Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            ReleaseObject(DocXml)
            CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.FetchResponseData1 - End ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try

    End Sub

    ''' <summary>
    ''' This method fetches Participant related data from CustomXml and fill the CustomDataset's Participant datatable.
    ''' In this method we are checking whether we have already added Participant data to our Dataset or not as FetchPresentationDataFromCustomXml Method is called from multiple events
    ''' </summary>
    ''' <param name="participantColumnXmlNodeList">Contains the Column Nodes (RowID, PreferName etc.) of Participant related data from CustomXml</param>
    ''' <remarks></remarks>
    Private Sub FetchParticipantData(ByRef participantColumnXmlNodeList As CustomXMLNodes, ByRef ParticipantXmlNodeList As CustomXMLNodes)
        Dim ParticipantNode As CustomXMLNode
        Dim DocXml As New XmlDocument
        Dim DataRowObject As DataRow
        Dim DataColumnObject As DataColumn
        Dim ColumnCount As Integer
        Dim iCounter As Integer
        Dim ParticipantTableName As String = String.Empty

        Try
            CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.FetchParticipantData - Start ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)

            ' Each call builds a new schema object. It only reaches GlobalDataSet if no table of
            ' this name exists yet.
            ParticipantTableName = String.Format("{0}{1}", _presentationIDString, "_TeamMembersDataTable")
            ' Created lazily here because this routine can run before any other code has set
            ' CreateDataTableObject.
            If CreateDataTableObject Is Nothing Then CreateDataTableObject = New CreateDataTable
            CreateDataTableObject.TeamMembersDataTable = Nothing
            CreateDataTableObject.TeamMembersDataTable = New DataTable
            CreateDataTableObject.TeamMembersDataTable.TableName = ParticipantTableName
            'Adding Column to our DataColumn Object on Basis of Column Node of CustomXml
            For Each ParticipantNode In participantColumnXmlNodeList
                ' Column nodes without attributes add no column. Attributes(1) is the first
                ' attribute (Office collections are 1-based), and its text becomes the column
                ' name.
                If ParticipantNode.Attributes.Count > 0 Then
                    DataColumnObject = New DataColumn
                    DataColumnObject.ColumnName = ParticipantNode.Attributes(1).Text
                    ' A column named "rowid" in any letter case is made auto-incrementing, but the
                    ' loop below still writes the XML text into it, and that explicit value takes
                    ' the place of the generated one.
                    If ParticipantNode.Attributes(1).Text.ToLower = "rowid" Then
                        DataColumnObject.AutoIncrement = True
                        DataColumnObject.AutoIncrementStep = 1
                    End If
                    CreateDataTableObject.TeamMembersDataTable.Columns.Add(DataColumnObject)
                    ' ColumnCount counts only the columns actually added, and it sets how many
                    ' children of each Participant are copied below.
                    ColumnCount = ColumnCount + 1
                End If
            Next
            'Adding the table to Dataset if it is not already added to our GlobalDataset
            If IsNothing(GlobalDataSet.Tables(ParticipantTableName)) Then GlobalDataSet.Tables.Add(CreateDataTableObject.TeamMembersDataTable)

            'Fetching the query on Basis of Participant Node
            For Each ParticipantNode In ParticipantXmlNodeList

                ' Values are mapped by position: child k (1-based) goes to column k - 1. With
                ' ColumnCount 3, children 1, 2 and 3 fill columns 0, 1 and 2. Any extra children
                ' are ignored, and a Participant with fewer children throws into the Catch.
                DataRowObject = GlobalDataSet.Tables(ParticipantTableName).NewRow
                For iCounter = 1 To ColumnCount
                    DataRowObject(iCounter - 1) = ParticipantNode.ChildNodes(iCounter).Text
                Next

                GlobalDataSet.Tables(ParticipantTableName).Rows.Add(DataRowObject)
            Next
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.FetchParticipantData - Exception: " & ex.Message & "      Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            ReleaseObject(DocXml)
            CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.FetchParticipantData - End ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try

    End Sub

    ''' <summary>
    ''' This method fetches Presentation Settings related data from CustomXml and fill the CustomDataset's PresentationSettings datatable.
    ''' In this method we are checking whether we have already added PresentationSettings data to our Dataset or not as FetchPresentationDataFromCustomXml Method is called from multiple events
    ''' </summary>
    ''' <param name="PresentationSettingsXmlNodeList">Contains all the Nodes of Presentation Settings related data from CustomXml</param>
    ''' <remarks></remarks>
    Private Sub FetchPresentationSettingsData(ByRef PresentationSettingsXmlNodeList As CustomXMLNodes)
        CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.FetchPresentationSettingsData - Start ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)

        Dim PresentationSettingsNode As CustomXMLNode
        Dim DocXml As New XmlDocument
        Dim DataRowObject As DataRow
        Dim DataColumnObject As DataColumn
        Dim PresentationSettingsTableName As String = String.Empty

        Dim AggregateTeamScore As String
        Try
            ' Unlike the participant and descriptor routines, this one does not create
            ' CreateDataTableObject, so that object must already exist.
            PresentationSettingsTableName = String.Format("{0}{1}", _presentationIDString, "_PresentationSettingsDataTable")

            ' One column is made per child element name of the Settings node. The new table is
            ' used only if no table of this name exists; otherwise the existing schema stays in
            ' force.
            CreateDataTableObject.PresentationSettingsDataTable = Nothing
            CreateDataTableObject.PresentationSettingsDataTable = New DataTable
            CreateDataTableObject.PresentationSettingsDataTable.TableName = PresentationSettingsTableName
            'On Basis of Every Node / Tag of Presentation Settings a DataColumn is Added to our DataColumn Object
            For Each PresentationSettingsNode In PresentationSettingsXmlNodeList
                DataColumnObject = New DataColumn
                DataColumnObject.ColumnName = PresentationSettingsNode.BaseName.ToString
                CreateDataTableObject.PresentationSettingsDataTable.Columns.Add(DataColumnObject)
            Next
            'Adding the table to Dataset if it is not already added to our GlobalDataset
            If IsNothing(GlobalDataSet.Tables(PresentationSettingsTableName)) Then
                GlobalDataSet.Tables.Add(CreateDataTableObject.PresentationSettingsDataTable)
            End If

            ' The table holds a single settings row. The previous teamscoreordertype value is
            ' saved before the row is cleared so it can be carried over below.
            If GlobalDataSet.Tables(PresentationSettingsTableName).Rows.Count > 0 Then
                AggregateTeamScore = GlobalDataSet.Tables(PresentationSettingsTableName).Rows(0).Item("teamscoreordertype")
                GlobalDataSet.Tables(PresentationSettingsTableName).Rows.Clear()
            End If
            ' The row takes the schema of the table actually in GlobalDataSet, which may be an
            ' older one kept from an earlier load.
            DataRowObject = GlobalDataSet.Tables(PresentationSettingsTableName).NewRow

            For Each PresentationSettingsNode In PresentationSettingsXmlNodeList
                ' Each value is set in its own Try, so a setting whose name has no column in the
                ' kept schema is logged and skipped while the others are still copied.
                Try
                    DataRowObject(PresentationSettingsNode.BaseName) = PresentationSettingsNode.Text
                Catch ex As Exception
                    CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.FetchPresentationSettingsData - Exception1: " & ex.Message & "      Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
                End Try
            Next

            'for supporting backward compatibility, we are keeping aggregateteamscore as it was in the previous version
            If DataRowObject("teamscoreordertype") Is DBNull.Value Then
                DataRowObject("teamscoreordertype") = AggregateTeamScore
            End If

            ' Any ShowControlBar value that contains "Slides with" is rewritten to use the current
            ' APPLICATION_NAME. For example "Slides with X Objects" becomes "Slides with " &
            ' APPLICATION_NAME & " Objects".
            If Not String.IsNullOrEmpty(DataRowObject("ShowControlBar")) AndAlso DataRowObject("ShowControlBar").ToString.Contains("Slides with") Then
                DataRowObject("ShowControlBar") = "Slides with " & APPLICATION_NAME & " Objects"
            End If

            GlobalDataSet.Tables(PresentationSettingsTableName).Rows.Add(DataRowObject)
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.FetchPresentationSettingsData - Exception2: " & ex.Message & "      Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            ReleaseObject(DocXml)
            CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.FetchPresentationSettingsData - End ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try

    End Sub

    ''' <summary>
    ''' This method fetches Slide Settings related data from CustomXml and fill the CustomDataset's SlideSettings datatable.
    ''' In this method we are checking whether we have already added SlideSettings data to our Dataset or not as FetchPresentationDataFromCustomXml Method is called from multiple events
    ''' </summary>
    ''' <param name="SlideSettingsXmlNodeList">Contains all the Nodes of Slide Settings related data from CustomXml</param>
    ''' <param name="SlideSettingsColumnXmlNodeList">Contains the Column Nodes (SlideID, ShowControlBarSlide etc.) of Slide Settings related data from CustomXml</param>
    ''' <remarks></remarks>
    Private Sub FetchSlideSettingsData(ByRef SlideSettingsXmlNodeList As CustomXMLNodes, ByRef SlideSettingsColumnXmlNodeList As CustomXMLNodes)
        CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.FetchSlideSettingsData - Start ", LogType.Information.ToString, Target.Text.ToString, eventLogging)

        Dim SlideSettingsXmlNode As CustomXMLNode, SlideSettingChild As CustomXMLNode
        Dim DocXml As New XmlDocument
        Dim DataRowObject As DataRow
        Dim DataColumnObject As DataColumn
        Dim SlideSettingsTableName As String = String.Empty
        Try

            ' The first parameter holds the row nodes (the children of the first Settings
            ' element). The second holds the column nodes (the children of its first SlideID
            ' element), so every slide's setting names must also appear under that first SlideID.
            SlideSettingsTableName = String.Format("{0}{1}", _presentationIDString, "_SlideSettingsDataTable")
            CreateDataTableObject.SlideSettingsDataTable = Nothing
            CreateDataTableObject.SlideSettingsDataTable = New DataTable
            CreateDataTableObject.SlideSettingsDataTable.TableName = SlideSettingsTableName
            ' Column names are the element names of the column nodes. An existing table keeps its
            ' own schema.
            For Each SlideSettingsXmlNode In SlideSettingsColumnXmlNodeList
                DataColumnObject = New DataColumn
                DataColumnObject.ColumnName = SlideSettingsXmlNode.BaseName
                CreateDataTableObject.SlideSettingsDataTable.Columns.Add(DataColumnObject)
            Next
            ' The table is added only if it is absent, but it is emptied on every call, so it
            ' always holds just the rows from the latest XML.
            If IsNothing(GlobalDataSet.Tables(SlideSettingsTableName)) Then GlobalDataSet.Tables.Add(CreateDataTableObject.SlideSettingsDataTable)
            GlobalDataSet.Tables(SlideSettingsTableName).Rows.Clear()
            ' One row per child of Settings. Each grandchild is stored in the column with its own
            ' element name, so order does not matter, but an unknown name throws and stops the
            ' remaining rows.
            For Each SlideSettingsXmlNode In SlideSettingsXmlNodeList
                DataRowObject = GlobalDataSet.Tables(SlideSettingsTableName).NewRow
                For Each SlideSettingChild In SlideSettingsXmlNode.ChildNodes
                    DataRowObject(SlideSettingChild.BaseName) = SlideSettingChild.Text
                Next
                GlobalDataSet.Tables(SlideSettingsTableName).Rows.Add(DataRowObject)
            Next
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.FetchSlideSettingsData - Exception: " & ex.Message & "      Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            ReleaseObject(DocXml)
            CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.FetchSlideSettingsData - End ", LogType.Information.ToString, Target.Text.ToString, eventLogging)
        End Try

    End Sub

    ''' <summary>
    ''' This method fetches Participant Info related data from CustomXml and fill the CustomDataset's ParticipantInfo datatable.
    ''' In this method we are checking whether we have already added ParticipantInfo data to our Dataset or not as FetchPresentationDataFromCustomXml Method is called from multiple events
    ''' </summary>
    ''' <param name="ParticipantInfoXmlNodeList">Contains all the Nodes of Participant Info related data from CustomXml</param>
    ''' <remarks></remarks>
    Private Sub FetchParticipantInfoData(ByRef ParticipantInfoXmlNodeList As CustomXMLNodes)
        CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.FetchParticipantInfoData - Start ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)

        Dim ParticipantInfoXmlNode As CustomXMLNode
        Dim DocXml As New XmlDocument
        Dim DataRowObject As DataRow
        Dim DataColumnObject As DataColumn
        Dim ParticipantInfoTableName As String = String.Empty
        Try
            'Constructing data table on the basis of session id + table name. E.g. *S id*_ParticipantInfoDataTable
            ParticipantInfoTableName = String.Format("{0}{1}", _presentationIDString, "_ParticipantInfoDataTable")
            ' Like team names, participant info is stored as one row with one column per child
            ' element of the ParticipantInfo node.
            CreateDataTableObject.ParticipantInfoDataTable = Nothing
            CreateDataTableObject.ParticipantInfoDataTable = New DataTable
            CreateDataTableObject.ParticipantInfoDataTable.TableName = ParticipantInfoTableName
            'Iterate through all participants
            For Each ParticipantInfoXmlNode In ParticipantInfoXmlNodeList
                DataColumnObject = New DataColumn
                DataColumnObject.ColumnName = ParticipantInfoXmlNode.BaseName
                CreateDataTableObject.ParticipantInfoDataTable.Columns.Add(DataColumnObject)
            Next
            'Adding the table to Dataset if it is not already added to our GlobalDataset
            If IsNothing(GlobalDataSet.Tables(ParticipantInfoTableName)) Then GlobalDataSet.Tables.Add(CreateDataTableObject.ParticipantInfoDataTable)
            'Clear Existing row.
            GlobalDataSet.Tables(ParticipantInfoTableName).Rows.Clear()
            ' A single row is created before the loop and filled from every child, then added
            ' once. The Rows.Clear above keeps the table at exactly one row per load.
            DataRowObject = GlobalDataSet.Tables(ParticipantInfoTableName).NewRow
            'Fetching the query on Basis of Participant Info Node
            For Each ParticipantInfoXmlNode In ParticipantInfoXmlNodeList
                ' Values are matched to columns by element name. If an existing table lacks a
                ' column for a new element, this throws and the row is not added.
                DataRowObject(ParticipantInfoXmlNode.BaseName) = ParticipantInfoXmlNode.Text
            Next
            'Add participant to dataset
            GlobalDataSet.Tables(ParticipantInfoTableName).Rows.Add(DataRowObject)
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.FetchParticipantInfoData - Exception: " & ex.Message & "      Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            ReleaseObject(DocXml)
            CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.FetchParticipantInfoData - End ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try

    End Sub

    ''' <summary>
    ''' This method fetches CustomFieldInfo related data from CustomXml and fill the CustomDataset's CustomFieldInfo datatable.
    ''' </summary>
    ''' <param name="CustomFieldInfoXmlNodeList">Contains all the Nodes of CustomFieldInfo related data from CustomXml</param>
    ''' <param name="CustomFieldInfoColumnXmlNodeList"></param>
    ''' <remarks></remarks>
    Private Sub FetchCustomFieldInfoData(ByRef CustomFieldInfoXmlNodeList As CustomXMLNodes, ByRef CustomFieldInfoColumnXmlNodeList As CustomXMLNodes)
        CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.FetchCustomFieldInfoData - Start ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)

        Dim CustomFieldInfoXmlNode As CustomXMLNode, CustomFieldInfoChild As CustomXMLNode
        Dim DocXml As New XmlDocument
        Dim DataRowObject As DataRow
        Dim DataColumnObject As DataColumn
        Dim CustomFieldInfoTableName As String = String.Empty
        Try
            ' Column names come from the children of the first CustomField, and the rows come from
            ' every child of CustomFields. Each CustomField's children are therefore expected to
            ' use those same element names.
            CustomFieldInfoTableName = String.Format("{0}{1}", _presentationIDString, "_CustomFieldInfoDataTable")
            ' Create Table name
            CreateDataTableObject.CustomFieldInfoDataTable = Nothing
            CreateDataTableObject.CustomFieldInfoDataTable = New DataTable
            CreateDataTableObject.CustomFieldInfoDataTable.TableName = CustomFieldInfoTableName
            For Each CustomFieldInfoXmlNode In CustomFieldInfoColumnXmlNodeList
                DataColumnObject = New DataColumn
                DataColumnObject.ColumnName = CustomFieldInfoXmlNode.BaseName
                CreateDataTableObject.CustomFieldInfoDataTable.Columns.Add(DataColumnObject)
            Next
            ' The table is added once and emptied on every call, so it holds only the latest
            ' custom fields.
            If IsNothing(GlobalDataSet.Tables(CustomFieldInfoTableName)) Then GlobalDataSet.Tables.Add(CreateDataTableObject.CustomFieldInfoDataTable)
            GlobalDataSet.Tables(CustomFieldInfoTableName).Rows.Clear()
            ' Each child is copied by its element name, so child order within a CustomField does
            ' not matter.
            For Each CustomFieldInfoXmlNode In CustomFieldInfoXmlNodeList
                DataRowObject = GlobalDataSet.Tables(CustomFieldInfoTableName).NewRow
                For Each CustomFieldInfoChild In CustomFieldInfoXmlNode.ChildNodes
                    DataRowObject(CustomFieldInfoChild.BaseName) = CustomFieldInfoChild.Text
                Next
                GlobalDataSet.Tables(CustomFieldInfoTableName).Rows.Add(DataRowObject)
            Next
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.FetchCustomFieldInfoData - Exception: " & ex.Message & "      Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            ' Unlike most routines here, the error is raised again.
            ' FetchPresentationDataDromCustomXml catches it per part, so other parts still load.
            Throw ex
        Finally
            ReleaseObject(DocXml)
            CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.FetchCustomFieldInfoData - End ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try

    End Sub

    ''' <summary>
    ''' This method fetches TeamNames related data from CustomXml and fill the CustomDataset's TeamNames datatable.
    ''' </summary>
    ''' <param name="TeamNamesXmlNodeList">Contains all the Nodes of TeamNames related data from CustomXml</param>
    ''' <remarks></remarks>
    Private Sub FetchTeamNamesData(ByRef TeamNamesXmlNodeList As CustomXMLNodes)
        CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.FetchTeamNamesData - Start ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)

        Dim TeamNamesXmlNode As CustomXMLNode
        Dim DocXml As New XmlDocument
        Dim DataRowObject As DataRow
        Dim DataColumnObject As DataColumn
        Dim TeamNamesTableName As String = String.Empty

        Try
            ' The name produced here ends in "_TeamNamesTable", so code looking the table up
            ' elsewhere has to use that same suffix.
            TeamNamesTableName = String.Format("{0}{1}", _presentationIDString, "_TeamNamesTable")
            'Constructing data table on the basis of session id + table name. E.g. *S id*_TeamNamesDataTable

            CreateDataTableObject.TeamNamesDataTable = Nothing
            ' One column is made per child of the TeamNames node, and one row below holds all of
            ' their texts.
            CreateDataTableObject.TeamNamesDataTable = New DataTable
            CreateDataTableObject.TeamNamesDataTable.TableName = TeamNamesTableName
            'Iterate through all teams
            For Each TeamNamesXmlNode In TeamNamesXmlNodeList
                DataColumnObject = New DataColumn
                DataColumnObject.ColumnName = TeamNamesXmlNode.BaseName
                CreateDataTableObject.TeamNamesDataTable.Columns.Add(DataColumnObject)
            Next
            'Adding the table to Dataset if it is not already added to our GlobalDataset
            If IsNothing(GlobalDataSet.Tables(TeamNamesTableName)) Then GlobalDataSet.Tables.Add(CreateDataTableObject.TeamNamesDataTable)
            'Clear Existing row.
            GlobalDataSet.Tables(TeamNamesTableName).Rows.Clear()
            ' The table is cleared just before this, so after each load it holds a single row
            ' built from the latest XML.
            DataRowObject = GlobalDataSet.Tables(TeamNamesTableName).NewRow
            For Each TeamNamesXmlNode In TeamNamesXmlNodeList
                DataRowObject(TeamNamesXmlNode.BaseName) = TeamNamesXmlNode.Text
            Next
            GlobalDataSet.Tables(TeamNamesTableName).Rows.Add(DataRowObject)

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.FetchTeamNamesData - Exception: " & ex.Message & "      Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            ReleaseObject(DocXml)
            CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.FetchTeamNamesData - End ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try

    End Sub

    ''' <summary>
    ''' This method fetches Slide Master related data from CustomXml and fill the CustomDataset's SlideMaster datatable.
    ''' </summary>
    ''' <param name="SlideMasterXmlNodeList">Contains all the Nodes of Slide Master related data from CustomXml</param>
    ''' <remarks></remarks>
    Private Sub FetchSlideMasterData(ByRef SlideMasterXmlNodeList As CustomXMLNodes)
        CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.FetchSlideMasterData - Start ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)

        Dim SlideMasterXmlNode As CustomXMLNode
        Dim DocXml As New XmlDocument
        Dim DataRowObject As DataRow
        Dim SlideMasterTableName As String = String.Empty

        Try
            ' Unlike the other table routines, this one gets its schema from
            ' CreateDataTableObject.CreateSlideMasterTable rather than from the XML, and it does
            ' so only when the table is absent.
            SlideMasterTableName = String.Format("{0}{1}", _presentationIDString, "_SlideMasterDataTable")
            ' Create Table name

            If GlobalDataSet.Tables(SlideMasterTableName) Is Nothing Then
                CreateDataTableObject.SlideMasterDataTable = Nothing
                ' The code below needs a table of SlideMasterTableName in GlobalDataSet after this
                ' call; otherwise the next lookup throws into the Catch.
                CreateDataTableObject.CreateSlideMasterTable()
            End If

            ' Existing slide master rows are replaced on each load.
            If GlobalDataSet.Tables(SlideMasterTableName).Rows.Count > 0 Then
                GlobalDataSet.Tables(SlideMasterTableName).Rows.Clear()
            End If

            ' The nodes form one flat sequence of sibling elements, and rows are delimited by
            ' element name rather than by nesting.
            DataRowObject = Nothing
            'Fetching the query on Basis of SlideMaster Node
            For Each SlideMasterXmlNode In SlideMasterXmlNodeList
                ' A "tagSlideID" element starts a new row and "slideID" adds it, so each record
                ' must run from tagSlideID to slideID. For tagSlideID, X, slideID, tagSlideID,
                ' slideID, two rows are added.
                If SlideMasterXmlNode.BaseName = "tagSlideID" Then
                    DataRowObject = GlobalDataSet.Tables(SlideMasterTableName).NewRow
                End If
                ' A node before the first tagSlideID meets a row that is still Nothing and throws,
                ' which ends the loop. Elements after the last slideID are written to a row that
                ' is never added.
                DataRowObject(SlideMasterXmlNode.BaseName) = SlideMasterXmlNode.Text

                If SlideMasterXmlNode.BaseName = "slideID" Then
                    GlobalDataSet.Tables(SlideMasterTableName).Rows.Add(DataRowObject)
                End If
            Next

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.FetchSlideMasterData - Exception: " & ex.Message & "      Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            ReleaseObject(DocXml)
            CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.FetchSlideMasterData - End ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try

    End Sub

    ''' <summary>
    ''' This method fetches Close Ended Descriptor related data from CustomXml and fill the CustomDataset's CloseEndedDescriptor datatable.
    ''' </summary>
    ''' <param name="closeEndedDescriptorXmlNodeList">Contains all the Nodes of Close Ended Descriptor related data from CustomXml</param>
    ''' <remarks></remarks>
    Private Sub FetchCloseEndedDescriptorData(ByRef closeEndedDescriptorXmlNodeList As CustomXMLNodes, ByRef closeEndedDescriptorColumnXmlNodeList As CustomXMLNodes)
        CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.FetchCloseEndedDescriptorData - Start ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)

        Dim closeEndedDescriptorNode As CustomXMLNode
        Dim DocXml As New XmlDocument
        Dim DataRowObject As DataRow
        Dim DataColumnObject As DataColumn
        Dim ColumnCount As Integer
        Dim iCounter As Integer
        Dim closeEndedDescriptorTableName As String = String.Empty

        Try
            ' The columns come from the first Descriptor's children. Rows are then copied from
            ' every Descriptor by position.
            closeEndedDescriptorTableName = String.Format("{0}{1}", _presentationIDString, "_CloseEndedDescriptorsDataTable")
            ' Created lazily, as in FetchParticipantData, so this routine does not depend on
            ' another one running first.
            If CreateDataTableObject Is Nothing Then CreateDataTableObject = New CreateDataTable
            CreateDataTableObject.closeEndedDescriptorDataTable = Nothing
            CreateDataTableObject.closeEndedDescriptorDataTable = New DataTable
            CreateDataTableObject.closeEndedDescriptorDataTable.TableName = closeEndedDescriptorTableName
            For Each closeEndedDescriptorNode In closeEndedDescriptorColumnXmlNodeList
                ' Only children that have attributes add a column, named from their first
                ' attribute (1-based). The row copy below is positional, so every child up to
                ' ColumnCount is expected to carry attributes.
                If closeEndedDescriptorNode.Attributes.Count > 0 Then
                    DataColumnObject = New DataColumn
                    'Assigning the DataColumn name based on the text present in Attribute
                    DataColumnObject.ColumnName = closeEndedDescriptorNode.Attributes(1).Text
                    'Adding the DataColumn to our DataTable
                    CreateDataTableObject.closeEndedDescriptorDataTable.Columns.Add(DataColumnObject)
                    ColumnCount = ColumnCount + 1
                End If
            Next
            ' An existing table keeps its schema and rows, and nothing is cleared, so repeated
            ' loads append the descriptors again.
            If IsNothing(GlobalDataSet.Tables(closeEndedDescriptorTableName)) Then GlobalDataSet.Tables.Add(CreateDataTableObject.closeEndedDescriptorDataTable)


            'Fetching the query on Basis of closeEndedDescriptor Node
            For Each closeEndedDescriptorNode In closeEndedDescriptorXmlNodeList
                DataRowObject = GlobalDataSet.Tables(closeEndedDescriptorTableName).NewRow
                'First column not considering as it would be repeating the descriptor id , 
                For iCounter = 0 To ColumnCount - 1
                    ' Because Office node collections are 1-based, ChildNodes(iCounter + 1) walks
                    ' children 1 to ColumnCount into columns 0 to ColumnCount - 1. With three
                    ' columns, children 1, 2 and 3 fill columns 0, 1 and 2.
                    DataRowObject(iCounter) = closeEndedDescriptorNode.ChildNodes(iCounter + 1).Text
                Next

                GlobalDataSet.Tables(closeEndedDescriptorTableName).Rows.Add(DataRowObject)
            Next

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.FetchCloseEndedDescriptorData - Exception: " & ex.Message & "      Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        Finally
            ReleaseObject(DocXml)
            CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.FetchCloseEndedDescriptorData - End ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try

    End Sub

    ''' <summary>
    ''' This method fetches Slide Descriptor related data from CustomXml and fill the CustomDataset's slideDescriptors datatable.
    ''' </summary>
    ''' <param name="slideDescriptorXmlNodeList">Contains all the Nodes of Slide Descriptor related data from CustomXml</param>
    ''' <remarks></remarks>
    Private Sub FetchSlideDescriptorData(ByRef slideDescriptorXmlNodeList As CustomXMLNodes, ByRef slideDescriptorColumnXmlNodeList As CustomXMLNodes)
        Dim slideDescriptorNode As CustomXMLNode
        Dim DocXml As New XmlDocument
        Dim DataRowObject As DataRow
        Dim DataColumnObject As DataColumn
        Dim ColumnCount As Integer
        Dim iCounter As Integer
        Dim slideDescriptorTableName As String = String.Empty
        Try
            CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.FetchSlideDescriptorData - Start ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)

            ' This mirrors FetchCloseEndedDescriptorData: columns from the first SlideDescriptor's
            ' attributed children and positional rows from every SlideDescriptor.
            slideDescriptorTableName = String.Format("{0}{1}", _presentationIDString, "_SlideDescriptorDataTable")
            If CreateDataTableObject Is Nothing Then CreateDataTableObject = New CreateDataTable
            CreateDataTableObject.slideDescriptorsDataTable = Nothing
            CreateDataTableObject.slideDescriptorsDataTable = New DataTable
            CreateDataTableObject.slideDescriptorsDataTable.TableName = slideDescriptorTableName
            For Each slideDescriptorNode In slideDescriptorColumnXmlNodeList
                If slideDescriptorNode.Attributes.Count > 0 Then
                    DataColumnObject = New DataColumn
                    'Assigning the DataColumn name based on the text present in Attribute
                    DataColumnObject.ColumnName = slideDescriptorNode.Attributes(1).Text
                    'Adding the DataColumn to our DataTable
                    CreateDataTableObject.slideDescriptorsDataTable.Columns.Add(DataColumnObject)
                    ColumnCount = ColumnCount + 1
                End If
            Next
            ' When the table exists, its schema and rows are kept and new rows are appended after
            ' them.
            If IsNothing(GlobalDataSet.Tables(slideDescriptorTableName)) Then
                GlobalDataSet.Tables.Add(CreateDataTableObject.slideDescriptorsDataTable)
            End If

            'Fetching the query on Basis of slideDescriptor Node
            For Each slideDescriptorNode In slideDescriptorXmlNodeList
                DataRowObject = GlobalDataSet.Tables(slideDescriptorTableName).NewRow
                'First column not considering as it would be repeating the descriptor id , 
                For iCounter = 0 To ColumnCount - 1
                    ' Child iCounter + 1 (1-based) fills column iCounter (0-based). A descriptor
                    ' with fewer than ColumnCount + 1 children throws and is re-raised below.
                    DataRowObject(iCounter) = slideDescriptorNode.ChildNodes(iCounter + 1).Text
                Next
                GlobalDataSet.Tables(slideDescriptorTableName).Rows.Add(DataRowObject)
            Next
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.FetchSlideDescriptorData - Exception: " & ex.Message & "      Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            ' Re-raised so FetchPresentationDataDromCustomXml logs the failure against this part;
            ' the other parts still load.
            Throw ex
        Finally
            ReleaseObject(DocXml)
            CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.FetchSlideDescriptorData - End ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' This method fetches Texting Slide related data from CustomXml and stores it in the texting slide dictionary.
    ''' </summary>
    Private Sub FetchTextingSlideData(ByRef TextingSlideXmlNodeList As CustomXMLNodes)
        Dim DocXml As New XmlDocument
        Dim xmlNodes As CustomXMLNodes
        Dim TextingSlideObj As TextingSlide
        Try
            CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.GetCustomFieldInfoData - Start ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)

            ' Each child of the TextingSlides element becomes one TextingSlide object.
            For Each nodeTextingSlide As Microsoft.Office.Core.CustomXMLNode In TextingSlideXmlNodeList
                xmlNodes = nodeTextingSlide.ChildNodes
                TextingSlideObj = New TextingSlide

                For Each node As Microsoft.Office.Core.CustomXMLNode In xmlNodes

                    ' Fields are matched by exact, case-sensitive element name; unknown elements
                    ' are ignored, so child order does not matter.
                    If node.BaseName.Equals("TimeStamps") Then
                        ' CBool and CInt throw on text they cannot convert. That ends the whole
                        ' loop, and later texting slides are not read.
                        TextingSlideObj.TimeStamps = CBool(node.Text)
                    ElseIf node.BaseName.Equals("SlideID") Then
                        TextingSlideObj.slideID = node.Text
                    ElseIf node.BaseName.ToString.Equals("ResponseOrder") Then
                        TextingSlideObj.ResponseOrder = node.Text
                    ElseIf node.BaseName.ToString.Equals("Answer") Then
                        ' Answer may repeat, and each occurrence is appended to answersStringList
                        ' in document order.
                        TextingSlideObj.answersStringList.Add(node.Text)
                    ElseIf node.BaseName.ToString.Equals("ToggleButtonHits") Then
                        TextingSlideObj.toggleButtonHits = CInt(node.Text)
                    End If
                Next
                ' The key is PresentationID followed directly by the slide ID, for example "P1"
                ' and "257" give "P1257". An existing key is left as is, so a reload does not
                ' replace an object already in the dictionary.
                If Not dictTextingSlideObjs.ContainsKey(_presentationIDString & TextingSlideObj.slideID) Then dictTextingSlideObjs.Add(_presentationIDString & TextingSlideObj.slideID, TextingSlideObj)

            Next

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.GetCustomFieldInfoData - Exception: " & ex.Message & "      Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.GetCustomFieldInfoData - End ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' This method scans the response data assigns to appropriate response variables
    ''' </summary>
    ''' <param name="data">Response data in string format</param>
    ''' <remarks></remarks>
    Private Sub FetchResponseData(ByVal data As String)

        Dim responseSlideObj As ResponseSlide

        Dim ResponsePresentationID As String = String.Empty
        Try
            Dim nodes() As String
            ' The wrapper tags are removed as plain text so that only the delimited records
            ' remain.
            data = data.Replace("<SessionResponseData>", "")
            data = data.Replace("</SessionResponseData>", "")

            'Following steps had been added to improve the performance of the system while opening the presentation.
            CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.FetchResponseData2 - Start ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)

            ' Records are separated by "~" and fields by "|". For example
            ' "K1|S1|257|10|A|3.2|B~K2|S2|257|0|B|4.1|C" gives two responses.
            nodes = data.Split("~"c)

            ' Taken from the active presentation, as in the XML branch. This routine has no
            ' duplicate guard of its own and relies on the caller's check.
            ResponsePresentationID = PowerPointWrapper.GetActivePresentationID

            For Each node In nodes
                ' Each record needs at least seven fields. A shorter one, including an empty
                ' segment, throws and ends parsing; records parsed before it stay in
                ' lstResponseSlide.
                Dim details() As String = node.Split("|"c)
                responseSlideObj = New ResponseSlide
                responseSlideObj.keypadID = details(0)
                responseSlideObj.keyPadSerialNumber = details(1)
                ' The slide ID text is stored as given, without the GetValidSlideID step the XML
                ' branch applies.
                responseSlideObj.slideID = details(2)
                responseSlideObj.score = details(3)
                responseSlideObj.Team = details(4)
                responseSlideObj.responseTime = details(5)
                responseSlideObj.responseAnswer = details(6)
                responseSlideObj.PresentationID = ResponsePresentationID

                lstResponseSlide.Add(responseSlideObj)

            Next

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.FetchResponseData2 - Exception: " & ex.Message & "      Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.FetchResponseData2 - End ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
    End Sub

    '////////////////////////////// CUSTOMXMLPART ///////////////////////////////////////////////////
    ''' <summary>
    ''' The code is to delete the custom XmlFiles when a slide has already been added prior to the insertion of new slide for a fresh start
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DeleteCustomXmlFileHandlingClassBeforeSave()
        Try
            CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.DeleteCustomXmlFileHandlingClassBeforeSave - Start ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)

            ' The application object is fetched again here so that the presentation active at save
            ' time is the one affected.
            _powerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject
            Dim index As Integer = _powerPointApplicationObject.ActivePresentation.CustomXMLParts.Count
            ' Parts 1 to 3 are always kept, and only those after them are removed.
            If index > 3 Then
                ' Deleting from the highest index down keeps the indexes of the parts not yet
                ' deleted from shifting. With Count 7, parts 7, 6, 5 and 4 are deleted.
                For i As Integer = index To 4 Step -1
                    _powerPointApplicationObject.ActivePresentation.CustomXMLParts(i).Delete()
                Next
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.DeleteCustomXmlFileHandlingClassBeforeSave - Exception: " & ex.Message & "      Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.DeleteCustomXmlFileHandlingClassBeforeSave - End ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' This method creates a customXmlPart and adds in the collection
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub AddCustomXmlPart(ByVal nodeName As String, ByVal nodeText As String)
        Try

            CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.AddCustomXmlPart - Start ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)

            ' Parts are always added to the presentation that is active at call time.
            _powerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject

            Dim objXmlDoc As New Xml.XmlDocument
            Dim objRoot As Xml.XmlElement
            ' nodeName becomes the root tag. FetchPresentationDataDromCustomXml later matches
            ' parts by the text they start with, so for example "TeamNamesData" must be the exact
            ' name it checks for.
            objRoot = objXmlDoc.CreateElement(nodeName)


            ' Only this exact declaration string is stripped, because a declaration cannot appear
            ' inside element content.
            If nodeText.Contains("<?xml version=""1.0""?>") Then
                nodeText = nodeText.Replace("<?xml version=""1.0""?>", "")
            End If

            ' The character reference for U+000B is replaced with the literal text \\n (VB strings
            ' do not treat backslash as an escape), because that character is not allowed in XML
            ' 1.0 content.
            nodeText = nodeText.Replace("&#xB;", "\\n")

            ' Setting InnerXml parses the text as child content. Malformed text throws into the
            ' Catch, and no part is added for this entry.
            objRoot.InnerXml = nodeText

            If Not String.IsNullOrEmpty(objRoot.OuterXml) Then
                ' The root element and its content become one new custom XML part. For nodeName
                ' "TeamNamesData" and nodeText "<TeamNames>...</TeamNames>" the part text is
                ' "<TeamNamesData><TeamNames>...</TeamNames></TeamNamesData>".
                _powerPointApplicationObject.ActivePresentation.CustomXMLParts.Add(objRoot.OuterXml)

            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.AddCustomXmlPart - Exception: " & ex.Message & "     Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.AddCustomXmlPart - End ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' this method saves custom xmls in the presentation
    ''' </summary>
    ''' <param name="dictPresSessionData"></param>

    Public Sub SaveCustomXml(ByRef dictPresSessionData As Dictionary(Of String, String))
        Try
            CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.SaveCustomXml - Start ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            'Delete any previous Xml during save. This was done to delete the custom Xmls that are added before moving to a new slide that is being added.
            DeleteCustomXmlFileHandlingClassBeforeSave()
            ' One part is added per entry, in the dictionary's enumeration order.
            For Each item As KeyValuePair(Of String, String) In dictPresSessionData
                ' VerifyXmlChars returns the value unchanged if all its characters are valid and
                ' throws otherwise. Such a throw ends the loop in the outer Catch after the old
                ' parts have already been deleted, so the entries after it are not saved.
                AddCustomXmlPart(item.Key, System.Xml.XmlConvert.VerifyXmlChars(item.Value))
            Next
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.SaveCustomXml - Exception: " & ex.Message & "     Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.SaveCustomXml - Start ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' This method checks the type of custom part and then calls appropriate function to read data from custom XML and store in matching DataTables.
    ''' </summary>
    ''' <param name="pres">Powerpoint presentation object on which the user clicks after opening/creating the presentation</param>
    ''' <remarks></remarks>
    Public Sub FetchPresentationDataDromCustomXml(ByVal pres As PowerPoint.Presentation)
        ' Each part is read once and routed by the exact root tag its XML text begins with. A part
        ' whose root start tag carries attributes or other text does not match and is ignored.
        Dim AllCustomXmlParts As Microsoft.Office.Core.CustomXMLPart
        Dim nodes As CustomXMLNodes
        Dim nodesColumn As CustomXMLNodes
        Dim data As String = String.Empty
        Try

            CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.FetchPresentationDataDromCustomXml - Start ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
            'loop through all the customxml paths
            For Each AllCustomXmlParts In pres.CustomXMLParts
                ' Each part has its own Try, so a missing node or a Fetch routine that throws is
                ' logged and the loop moves on to the next part.
                Try
                    'QuestionPath
                    If AllCustomXmlParts.XML.StartsWith("<SessionQuestionData>") Then
                        ' The Question node list is passed whole; FetchQuestionData keeps one
                        ' question per slide ID.
                        nodes = AllCustomXmlParts.SelectNodes("//AllQuestions/Question")
                        FetchQuestionData(nodes)

                    ElseIf AllCustomXmlParts.XML.StartsWith("<SessionAnswerData>") Then

                        ' The elements selected are named "Answers", with a plural element name
                        ' under AllAnswers.
                        nodes = AllCustomXmlParts.SelectNodes("//AllAnswers/Answers")
                        FetchAnswerData(nodes)
                    ElseIf AllCustomXmlParts.XML.StartsWith("<SessionResponseData>") Then

                        ' The element's own markup is passed, so the text normally begins with its
                        ' start tag rather than an XML declaration and is parsed as delimited
                        ' records.
                        data = AllCustomXmlParts.SelectSingleNode("//SessionResponseData").XML.ToString

                        FetchResponseDataFromCustomXml(data)

                    ElseIf AllCustomXmlParts.XML.StartsWith("<SessionParticipantData>") Then
                        ' Columns are taken from the first Participant's children. If no
                        ' Participant exists, SelectSingleNode returns Nothing and this line
                        ' throws into the per-part Catch.
                        nodesColumn = AllCustomXmlParts.SelectSingleNode("/SessionParticipantData/AllParticipant/Participant").ChildNodes
                        nodes = AllCustomXmlParts.SelectNodes("//AllParticipant/Participant")
                        FetchParticipantData(nodesColumn, nodes)
                    ElseIf AllCustomXmlParts.XML.StartsWith("<SessionPresentationSettingsData>") Then
                        ' The children of the single Settings element each become a column and one
                        ' value of the settings row.
                        nodes = AllCustomXmlParts.SelectSingleNode("/SessionPresentationSettingsData/Settings").ChildNodes
                        FetchPresentationSettingsData(nodes)
                    ElseIf AllCustomXmlParts.XML.StartsWith("<SessionSlideSettingsData>") Then
                        'groupSettings - new change in xml structure
                        nodes = AllCustomXmlParts.SelectSingleNode("//Settings").ChildNodes
                        ' The first argument is the row list and the second the column list, in
                        ' the order FetchSlideSettingsData expects.
                        nodesColumn = AllCustomXmlParts.SelectSingleNode("//Settings/SlideID").ChildNodes

                        FetchSlideSettingsData(nodes, nodesColumn)
                    ElseIf AllCustomXmlParts.XML.StartsWith("<ParticipantInfoData>") Then

                        ' The children of ParticipantInfo form one row of the participant info
                        ' table.
                        nodes = AllCustomXmlParts.SelectSingleNode("/ParticipantInfoData/ParticipantInfo").ChildNodes
                        FetchParticipantInfoData(nodes)

                    ElseIf AllCustomXmlParts.XML.StartsWith("<CustomFieldInfoData>") Then
                        nodes = AllCustomXmlParts.SelectSingleNode("/CustomFieldInfoData/CustomFields").ChildNodes
                        ' The column list is taken from the first CustomField only.
                        nodesColumn = AllCustomXmlParts.SelectSingleNode("/CustomFieldInfoData/CustomFields/CustomField").ChildNodes

                        FetchCustomFieldInfoData(nodes, nodesColumn)

                    ElseIf AllCustomXmlParts.XML.StartsWith("<TeamNamesData>") Then
                        ' The children of TeamNames form the single row of the team names table.
                        nodes = AllCustomXmlParts.SelectSingleNode("/TeamNamesData/TeamNames").ChildNodes

                        FetchTeamNamesData(nodes)

                    ElseIf AllCustomXmlParts.XML.StartsWith("<SessionSlideMasterData>") Then
                        ' The children of SlideMaster are passed as one flat sequence and split
                        ' into rows by FetchSlideMasterData.
                        nodes = AllCustomXmlParts.SelectSingleNode("/SessionSlideMasterData/SlideMaster").ChildNodes

                        FetchSlideMasterData(nodes)

                    ElseIf AllCustomXmlParts.XML.StartsWith("<SessionCloseEndedDescriptorsData>") Then
                        nodes = AllCustomXmlParts.SelectNodes("/SessionCloseEndedDescriptorsData/CloseEndedDescriptors/Descriptor")

                        ' The column schema comes from the first Descriptor, while the node list
                        ' above supplies every Descriptor as a row.
                        nodesColumn = AllCustomXmlParts.SelectSingleNode("/SessionCloseEndedDescriptorsData/CloseEndedDescriptors/Descriptor").ChildNodes
                        FetchCloseEndedDescriptorData(nodes, nodesColumn)
                    ElseIf AllCustomXmlParts.XML.StartsWith("<SessionSlideDescriptorData>") Then
                        nodes = AllCustomXmlParts.SelectNodes("/SessionSlideDescriptorData/AllSlideDescriptor/SlideDescriptor")

                        ' As with close-ended descriptors, the first SlideDescriptor defines the
                        ' columns and all SlideDescriptor elements supply rows.
                        nodesColumn = AllCustomXmlParts.SelectSingleNode("/SessionSlideDescriptorData/AllSlideDescriptor/SlideDescriptor").ChildNodes
                        FetchSlideDescriptorData(nodes, nodesColumn)
                    ElseIf AllCustomXmlParts.XML.StartsWith("<TextingSlideData>") Then
                        ' The first TextingSlides element anywhere in the part supplies the
                        ' texting slide nodes.
                        nodes = AllCustomXmlParts.SelectSingleNode("//TextingSlides").ChildNodes

                        FetchTextingSlideData(nodes)
                    End If
                Catch ex As Exception

                    ' Logged failures here do not undo data that earlier parts have already loaded
                    ' into the lists and tables.
                    CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.FetchPresentationDataFromCustomXml - Exception1: " & ex.Message & "     Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
                End Try
            Next
        Catch ex As Exception
            ' This is reached only if the enumeration of CustomXMLParts itself fails, since each
            ' part's own errors are caught inside the loop.
            CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.FetchPresentationDataFromCustomXml - Exception2: " & ex.Message & "     Details: " & ex.StackTrace, LogType.Errors.ToString, Target.Text.ToString, eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" CustomXmlFileHandlingClass.FetchPresentationDataDromCustomXml - End ", LogType.Errors.ToString, Target.Text.ToString, eventLogging)
    End Sub

#End Region

End Class
