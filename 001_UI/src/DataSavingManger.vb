' Saves the session data of a polling presentation and restores it when the presentation is
' loaded. Save turns the per-presentation DataTables in GlobalDataSet and the shared lists of
' questions, answers, responses and texting slides into XML or delimited strings, keyed by section
' name. It then hands that dictionary to the mrd file handler and to the custom XML handler.
' FetchData reads the other way: it tries the mrd file first, then the presentation's custom XML
' parts, and otherwise parses named shapes on the first slide or presentation tags. Both paths set
' _presentationIDString first, because every table name is that ID plus a fixed suffix.
Imports System.Xml
Imports System.Reflection
Imports System.Text
Imports System.Security.Cryptography
Imports UI.PowerPointWrapper
Imports UI.PowerPointTalrono
Imports UI.CommonVariableDeclaration


''' <summary>
''' One instance keeps one mrd handler and one custom XML handler for its whole lifetime. The
''' presentation ID that FetchData pushes into those handlers, and the ID held in
''' _presentationIDString, therefore carry over from one call to the next on the same instance.
''' Callers that switch presentations must go through Save or FetchData so the ID is refreshed
''' before any helper builds a table name from it.
''' </summary>
Public Class DataSavingManger

    ''' <summary>
    ''' Writes, loads and deletes the mrd file whose name GetMRDFileName derives from the
    ''' presentation ID and path. FetchData sets its PresentationID before asking it to copy loaded
    ''' data into the in-memory lists and tables, so that assignment must come before
    ''' FetchPresentationDataFromMrdFile.
    ''' </summary>
    Private mrdFileObj As New MrdFileHandlingClass
    ''' <summary>
    ''' Receives the same section dictionary as the mrd handler on every save, and on load reads the
    ''' presentation's custom XML parts when the mrd file could not be loaded. Like the mrd handler,
    ''' it gets its PresentationID from FetchData before it fetches anything.
    ''' </summary>
    Private customxmlObj As New CustomXmlFileHandlingClass
    ''' <summary>
    ''' Captured once, when the object is built. All Fetch helpers check this application's
    ''' ActivePresentation for its slide count and its tags, not the presentation passed to
    ''' FetchData. The two agree only when that presentation is the active one, so load calls should
    ''' run while it is active.
    ''' </summary>
    Private _powerPointApplicationObject As Microsoft.Office.Interop.PowerPoint.Application = PowerPointWrapper.GetPowerPointApplicationObject()
    ''' <summary>
    ''' Set at the start of Save and FetchData. Read by every Save and Fetch helper to name its
    ''' table, for example "P1" gives "P1_TeamMembersDataTable". It keeps its last value between
    ''' calls, so a direct call to ParseDataFromListToXml uses whatever ID was stored last.
    ''' </summary>
    Private _presentationIDString As String = String.Empty



#Region "Functions under ThisAddin_Save Method"

    ''' <summary>
    ''' Central method to save data.
    ''' </summary>
    ''' <remarks>This method calls other function which do the actual save action.</remarks>
    ''' <param name="PresentationID"></param>
    ''' <param name="pressFullName"></param>
    Public Sub Save(PresentationID As String, pressFullName As String)

        ' Maps each section name to one serialized string. ParseDataFromListToXml replaces this
        ' dictionary through its ByRef parameter, so after that call this variable points at the
        ' newly filled dictionary, not at the empty one created here.
        Dim dictPresSessionData As New Dictionary(Of String, String)
        Dim mrdFileName As String = String.Empty

        Try

            ' Has to be stored before ParseDataFromListToXml runs, because each table-based helper
            ' reads this field to find its DataTable in GlobalDataSet. A stale ID would serialize
            ' another presentation's tables.
            _presentationIDString = PresentationID

            Log.WriteMessage(" DataSavingManger.Save - Start ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            ParseDataFromListToXml(dictPresSessionData)

            ' The name combines the ID with a hash of the full path. The same presentation saved
            ' under two paths therefore gets two separate mrd files, and FetchData finds a file
            ' only when it sees the same ID and path that Save used.
            mrdFileName = GetMRDFileName(_presentationIDString, pressFullName)
            ' The mrd file is written before the custom XML parts. If this call throws, the custom
            ' XML save is skipped and the catch below only logs the error, so the two stores can
            ' then hold different data.
            mrdFileObj.SaveMrdFile(mrdFileName, dictPresSessionData)
            customxmlObj.SaveCustomXml(dictPresSessionData)

        Catch ex As Exception
            Log.WriteMessage(" DataSavingManger.Save - Exception1: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            ' Runs whether or not either save succeeded, so the serialized strings, which can be
            ' large, are not kept alive once Save returns.
            dictPresSessionData.Clear()
            ReleaseObject(dictPresSessionData)

        End Try

        Log.WriteMessage(" DataSavingManger.Save - End ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

    End Sub


    ''' <summary>
    ''' ExtractData from the lists and add to Xml
    ''' </summary>
    ''' <param name="dictPresSessionData"></param>
    ''' <remarks></remarks>
    Public Sub ParseDataFromListToXml(ByRef dictPresSessionData As Dictionary(Of String, String))
        Try

            ' Builds a new dictionary instead of clearing the one passed in. Because the parameter
            ' is ByRef, the caller's variable is pointed at this new instance, which is why Save
            ' and FetchData pass their local variable and then read it afterwards.
            dictPresSessionData = New Dictionary(Of String, String)

            ' The question, answer and response sections come from shared lists filtered by the
            ' active presentation's ID. The sections that follow come from DataTables located
            ' through _presentationIDString. Each helper catches its own errors and returns an
            ' empty string on failure, so one bad section does not stop the others.
            dictPresSessionData.Add("SessionQuestionData", GetQuestionsData())
            dictPresSessionData.Add("SessionAnswerData", GetAnswersData())
            dictPresSessionData.Add("SessionResponseData", GetResponseData())
            dictPresSessionData.Add("SessionParticipantData", SaveParticipantData())
            dictPresSessionData.Add("ParticipantInfoData", SaveParticipantInfoData())
            dictPresSessionData.Add("CustomFieldInfoData", SaveCustomFieldInfoData())
            ''Close ended data is saved only with the election license, not in trial mode
            If appVersion = VersionType.ElectionLicense Then
                ' These three sections exist in the dictionary only under the election license.
                ' Anything that reads the dictionary or the stored data has to treat their absence
                ' as a normal case, not as a failure.
                dictPresSessionData.Add("SessionCloseEndedDescriptorsData", SaveCloseEndedDescriptorData())
                dictPresSessionData.Add("SessionGroupWeightData", SaveGroupWeightData())
                dictPresSessionData.Add("SessionSlideDescriptorData", SaveSlideDescriptorData())
            End If
            
            ' The settings, slide settings, team names and slide master sections are serialized
            ' regardless of license, each from its own "{ID}_..." table.
            dictPresSessionData.Add("SessionPresentationSettingsData", SavePresentationSettingsData())
            dictPresSessionData.Add("SessionSlideSettingsData", SaveSlideSettingsData())
            dictPresSessionData.Add("TeamNamesData", SaveTeamNamesData())
            dictPresSessionData.Add("SessionSlideMasterData", SaveSlideMasterData())

            If PowerPointWrapper.GetActivePresentation_WhileSavePP.Slides.Count = 0 Then
                dictPresSessionData.Add("SessionParticipantData", SaveParticipantData())
                dictPresSessionData.Add("ParticipantInfoData", SaveParticipantInfoData())
                dictPresSessionData.Add("CustomFieldInfoData", SaveCustomFieldInfoData())

                ''Close ended data is saved only with the election license, not in trial mode
                If appVersion = VersionType.ElectionLicense Then
                    dictPresSessionData.Add("SessionCloseEndedDescriptorsData", SaveCloseEndedDescriptorData())
                    dictPresSessionData.Add("SessionGroupWeightData", SaveGroupWeightData())
                    dictPresSessionData.Add("SessionSlideDescriptorData", SaveSlideDescriptorData())
                End If
                
                dictPresSessionData.Add("SessionPresentationSettingsData", SavePresentationSettingsData())
                dictPresSessionData.Add("TeamNamesData", SaveTeamNamesData())
                dictPresSessionData.Add("SessionSlideMasterData", SaveSlideMasterData())
            End If

            ' Added last. Its value is an empty string when the shared texting-slide dictionary
            ' holds no entries at all, for any presentation.
            dictPresSessionData.Add("TextingSlideData", SaveTextingSlideData())


        Catch ex As Exception
            'PowerPoint locks the ppts if you setup any single slide as live slide and save the ppt
        End Try

    End Sub

#End Region

#Region "Functions under ThisAddin_Load Method"

    ''' <summary>
    ''' Central method to fetch data based on Presentaion data storage format.
    ''' </summary>
    ''' <remarks>Data storage format is read from a entry stored while saving.</remarks>
    Public Sub FetchData(Pres As Microsoft.Office.Interop.PowerPoint.Presentation)

        ' Becomes True only when LoadMrdFile reports that it found and read the mrd file for this
        ' name. That flag decides which of the three sources below is used.
        Dim result As Boolean = False
        Dim mrdFileName As String = String.Empty
        Dim currentSlide As Microsoft.Office.Interop.PowerPoint.Slide = Nothing
        Dim shp As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        Dim dictPresSessionData As New Dictionary(Of String, String)

        Try
            Log.WriteMessage(" DataSavingManger.FetchDataFromPresentation - Start ", TalronoEnum.LogType.Enhanced.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            ' Reading the ID from the document property throws when the property does not exist.
            ' That exception lands in the outer catch, which logs it, and nothing is loaded for
            ' this presentation.
            _presentationIDString = Pres.CustomDocumentProperties("PresentationID").value
            ' Derived exactly as in Save, so an mrd file written earlier for this ID and full path
            ' is the one requested here.
            mrdFileName = GetMRDFileName(_presentationIDString, Pres.FullName)
            result = mrdFileObj.LoadMrdFile(mrdFileName, Pres)

            ' Custom XML is read only when the mrd load failed and the presentation holds more
            ' than three custom XML parts. With exactly three parts and no mrd file, the legacy
            ' slide and tag branch below runs instead.
            If Pres.CustomXMLParts.Count > 3 And result = False Then

                ' The handler needs the ID before it reads the parts, because the loaded data is
                ' tagged with, and stored under, this presentation's ID.
                customxmlObj.PresentationID = _presentationIDString
                customxmlObj.FetchPresentationDataDromCustomXml(Pres)

            ElseIf result = True Then

                ' Setting the ID first lets the handler place the loaded data under this
                ' presentation before it fills the lists and tables.
                mrdFileObj.PresentationID = _presentationIDString
                mrdFileObj.FetchPresentationDataFromMrdFile()

                ' After loading from the mrd file, the in-memory data is serialized again and
                ' written as custom XML parts. The presentation then carries its own copy that
                ' matches what the mrd file held.
                ParseDataFromListToXml(dictPresSessionData)
                customxmlObj.SaveCustomXml(dictPresSessionData)
                ' The dictionary is emptied here, and Finally releases it whichever branch was
                ' taken.
                dictPresSessionData.Clear()

            Else

                ' Legacy storage: each section sits in the alternative text of a specially named
                ' shape on slide 1, or in a presentation tag when the deck has no slides.
                If Pres.Slides.Count > 0 Then

                    currentSlide = Pres.Slides.Item(1)

                    ' Each shape is routed by its exact, case-sensitive name. Shapes with any
                    ' other name, including ordinary slide content, are passed over.
                    For Each shp In currentSlide.Shapes

                        ' A separate try around each shape means a malformed section, whose Fetch
                        ' helper logs and rethrows, is logged again here and skipped, while the
                        ' remaining shapes still load.
                        Try
                            If shp.Name.Equals("SessionQuestionData") Then
                                FetchQuestionData(shp)
                            ElseIf shp.Name.Equals("SessionAnswerData") Then
                                FetchAnswerData(shp)
                            ElseIf shp.Name.Equals("SessionResponseData") Then
                                FetchResponseData(shp)
                            ElseIf shp.Name.Equals("SessionParticipantData") Then
                                FetchParticipantData(shp)
                            ElseIf shp.Name.Equals("SessionPresentationSettingsData") Then
                                FetchPresentationSettingsData(shp)
                            ElseIf shp.Name.Equals("SessionSlideSettingsData") Then
                                FetchSlideSettingsData(shp)
                            ElseIf shp.Name.Equals("ParticipantInfoData") Then
                                FetchParticipantInfoData(shp)
                            ElseIf shp.Name.Equals("CustomFieldInfoData") Then
                                FetchCustomFieldInfoData(shp)
                            ElseIf shp.Name.Equals("TeamNamesData") Then
                                FetchTeamNamesData(shp)
                            ElseIf shp.Name.Equals("SessionSlideMasterData") Then
                                FetchSlideMasterData(shp)
                            ElseIf shp.Name.Equals("SessionCloseEndedDescriptorsData") Then
                                FetchCloseEndedDescriptorData(shp)
                            ElseIf shp.Name.Equals("SessionSlideDescriptorData") Then
                                FetchSlideDescriptorData(shp)
                            End If
                        Catch ex As Exception
                            Log.WriteMessage(" DataSavingManger.FetchDataFromPresentation - Exception1: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                        End Try

                    Next

                Else

                    ' Passing Nothing works only because each of these helpers first checks the
                    ' active presentation's slide count and, when it is zero, reads a presentation
                    ' tag instead of the shape. Questions, answers, responses and slide settings
                    ' are not requested in this case.
                    FetchParticipantData(Nothing)
                    FetchParticipantInfoData(Nothing)
                    FetchCustomFieldInfoData(Nothing)
                    FetchPresentationSettingsData(Nothing)
                    FetchTeamNamesData(Nothing)
                    FetchSlideMasterData(Nothing)

                End If

                ' Texting slides are always read from a presentation tag in the legacy branch,
                ' whether the other sections came from shapes or from tags.
                FetchTextingSlideData()

            End If

        Catch ex As Exception
            Log.WriteMessage(" DataSavingManger.FetchDataFromPresentation - Exception2: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            ' shp still refers to the last shape the loop visited, or stays Nothing when the loop
            ' never ran. The release happens in Finally so it takes place even when loading fails.
            ReleaseObject(currentSlide)
            ReleaseObject(shp)
            ReleaseObject(dictPresSessionData)
            Log.WriteMessage(" DataSavingManger.FetchDataFromPresentation - End ", TalronoEnum.LogType.Enhanced.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

    End Sub

#End Region

#Region "Other Functions"

    ''' <summary>
    ''' Deletes the mrd file that belongs to one presentation ID and full path. Failures are only
    ''' logged, so the caller gets no signal as to whether a file was removed.
    ''' </summary>
    Public Sub DeleteFile(pressID As String, presFullName As String)

        Dim mrdFileName As String = String.Empty

        Try
            Log.WriteMessage(" DataSavingManger.DeleteFile - Start ", TalronoEnum.LogType.Enhanced.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            ' Matches the file Save wrote only when the same ID and the same full path are passed,
            ' because both are part of the derived name.
            mrdFileName = GetMRDFileName(pressID, presFullName)

            mrdFileObj.DeleteMrdFile(mrdFileName)

        Catch ex As Exception

            Log.WriteMessage(" DataSavingManger.DeleteFile - Exception1: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        Finally

            Log.WriteMessage(" DataSavingManger.DeleteFile - End ", TalronoEnum.LogType.Enhanced.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        End Try

    End Sub

    ''' <summary>
    ''' Returns "{ID}_{checksum}", where the checksum is the 32-character lowercase hex MD5 of the
    ''' full path with ".pptx" removed. When anything throws, the error is logged and an empty
    ''' string is returned.
    ''' </summary>
    Private Function GetMRDFileName(pressID As String, pressFullName As String) As String
        Dim retFileName As String = String.Empty
        Try
            Log.WriteMessage(" DataSavingManger.GetMRDFileName - Start ", TalronoEnum.LogType.Enhanced.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            ' Replace is case-sensitive and acts anywhere in the string. "D:\a\Deck.pptx" becomes
            ' "D:\a\Deck", while "Deck.PPTX" keeps its extension in the hash, and a ".ppt" path is
            ' hashed with ".ppt" still on it.
            pressFullName = pressFullName.Replace(".pptx", String.Empty)
            ' For ID "P1" the result is "P1_" followed by 32 hex digits. Different IDs on the same
            ' path, or the same ID on different paths, give different names.
            retFileName = pressID & "_" & GetChecksumFromString(pressFullName)

        Catch ex As Exception
            Log.WriteMessage(" DataSavingManger.GetMRDFileName - Exception1: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" DataSavingManger.GetMRDFileName - End ", TalronoEnum.LogType.Enhanced.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        Return retFileName

    End Function

    ''' <summary>
    ''' Turns a path into a fixed-length hex fingerprint that is fit to use inside a file name,
    ''' whatever characters the path contains.
    ''' </summary>
    Private Function GetChecksumFromString(presentationPath As String) As String

        Dim checkSumStr As String = String.Empty
        Try
            Log.WriteMessage(" DataSavingManger.GetChecksumFromString - Start ", TalronoEnum.LogType.Enhanced.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            Dim hash As Byte()
            Dim checkSum As MD5 = New MD5CryptoServiceProvider
            ' Encoding.ASCII writes each character outside ASCII as '?', so the hash is computed
            ' over the path with such characters already replaced.
            hash = Encoding.ASCII.GetBytes(presentationPath)
            ' MD5 always yields 16 bytes, whatever the length of the input, so the string built
            ' below is always 32 characters long.
            hash = checkSum.ComputeHash(hash)

            For Each bt As Byte In hash
                ' The "x2" format writes each byte as two lowercase hex digits, padding with zero:
                ' 10 becomes "0a" and 255 becomes "ff".
                checkSumStr += bt.ToString("x2")
            Next

        Catch ex As Exception
            Log.WriteMessage(" DataSavingManger.GetChecksumFromString - Exception1: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        End Try
        Log.WriteMessage(" DataSavingManger.GetChecksumFromString - End ", TalronoEnum.LogType.Enhanced.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        Return checkSumStr

    End Function


    ''' <summary>
    ''' Serializes the close-ended descriptor table of the current presentation. When no table has
    ''' that name, GlobalDataSet.Tables returns Nothing, GetCloseEndedDescriptorsData fails inside
    ''' its own try, and an empty string is returned.
    ''' </summary>
    Private Function SaveCloseEndedDescriptorData() As String

        Dim xmlStr As String = String.Empty
        Dim shape As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        Dim descriptorData As String = String.Empty

        Try

            Log.WriteMessage(" DataSavingManger.SaveCloseEndedDescriptorData - Start ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            ' The table name follows the "{ID}_CloseEndedDescriptorsDataTable" pattern, which
            ' FetchCloseEndedDescriptorData also uses when it rebuilds the table.
            Dim descriptorTable As DataTable = GlobalDataSet.Tables(String.Format("{0}{1}", _presentationIDString, "_CloseEndedDescriptorsDataTable"))

            descriptorData = GetCloseEndedDescriptorsData(descriptorTable)

        Catch ex As Exception
            Log.WriteMessage(" DataSavingManger.SaveCloseEndedDescriptorData - Exception: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        Finally

            ReleaseObject(shape)
            Log.WriteMessage(" DataSavingManger.SaveCloseEndedDescriptorData - End ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        End Try

        Return descriptorData

    End Function

    ''' <summary>
    ''' Serializes "{ID}_GroupWeightDataTable" into the AllGroupWeight layout. It returns an empty
    ''' string when the table is missing or serialization fails.
    ''' </summary>
    Private Function SaveGroupWeightData() As String
        Dim shape As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        Dim groupData As String = String.Empty

        Try
            Log.WriteMessage(" DataSavingManger.SaveGroupWeightData - Start ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            Dim groupWeightTable As DataTable = GlobalDataSet.Tables(String.Format("{0}{1}", _presentationIDString, "_GroupWeightDataTable"))

            groupData = GetGroupWeightData(groupWeightTable)

        Catch ex As Exception
            Log.WriteMessage(" DataSavingManger.SaveGroupWeightData - Exception: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        Finally

            ReleaseObject(shape)
            Log.WriteMessage(" DataSavingManger.SaveGroupWeightData - End ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        End Try

        Return groupData

    End Function

    ''' <summary>
    ''' Serializes "{ID}_SlideDescriptorDataTable" into the AllSlideDescriptor layout. It returns an
    ''' empty string when the table is missing or serialization fails.
    ''' </summary>
    Private Function SaveSlideDescriptorData() As String
        Dim shape As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        Dim descriptorData As String = String.Empty

        Try
            Log.WriteMessage(" DataSavingManger.SaveSlideDescriptorData - Start ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            Dim descriptorTable As DataTable = GlobalDataSet.Tables(String.Format("{0}{1}", _presentationIDString, "_SlideDescriptorDataTable"))

            descriptorData = GetSlideDescriptorData(descriptorTable)

        Catch ex As Exception
            Log.WriteMessage(" DataSavingManger.SaveSlideDescriptorData - Exception: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        Finally

            ReleaseObject(shape)
            Log.WriteMessage(" DataSavingManger.SaveSlideDescriptorData - End ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        End Try

        Return descriptorData

    End Function

    ''' <summary>
    ''' Produces &lt;CloseEndedDescriptors&gt; with one &lt;Descriptor&gt; per row and one child per
    ''' column. Each child carries its real column name in a ColumnName attribute, which
    ''' FetchCloseEndedDescriptorData uses to rebuild the columns.
    ''' </summary>
    Private Function GetCloseEndedDescriptorsData(ByRef descriptorsTable As DataTable) As String

        Dim xmlStr As String = String.Empty

        Dim myXmlDoc As New XmlDocument
        Dim row As DataRow
        Dim col As DataColumn

        Try

            ' Every serializer here starts with this declaration, so each stored string begins
            ' with <?xml version="1.0"?>, followed by the root element.
            Dim xmlInstructions As XmlProcessingInstruction = myXmlDoc.CreateProcessingInstruction("xml", "version=""1.0""")
            myXmlDoc.AppendChild(xmlInstructions)

            Dim xmlRootElement As XmlElement = myXmlDoc.CreateElement("CloseEndedDescriptors")
            myXmlDoc.AppendChild(xmlRootElement)

            ' Rows and columns are written in table order. The matching fetch rebuilds the columns
            ' from the first Descriptor and fills every row by child position, so this order is
            ' what makes the round trip line up.
            For Each row In descriptorsTable.Rows
                Dim element As XmlElement = myXmlDoc.CreateElement("Descriptor")
                xmlRootElement.AppendChild(element)
                For Each col In descriptorsTable.Columns
                    AppendXMLNodeAndAttribute(myXmlDoc, element, col.ColumnName, row(col.ColumnName).ToString)
                Next
            Next

            xmlStr = myXmlDoc.OuterXml

        Catch ex As Exception
            'Return Blank data
        Finally
            ReleaseObject(myXmlDoc)
        End Try

        Return xmlStr

    End Function

    ''' <summary>
    ''' Same layout as the descriptor serializer, with root AllGroupWeight and one GroupWeight per
    ''' row, read back by FetchGroupWeightData. A Nothing table ends in the catch and returns an
    ''' empty string.
    ''' </summary>
    Private Function GetGroupWeightData(ByRef groupWeightTable As DataTable) As String

        Dim xmlStr As String = String.Empty

        Dim myXmlDoc As New XmlDocument
        Dim row As DataRow
        Dim col As DataColumn

        Try

            Dim xmlInstructions As XmlProcessingInstruction = myXmlDoc.CreateProcessingInstruction("xml", "version=""1.0""")
            myXmlDoc.AppendChild(xmlInstructions)

            Dim xmlRootElement As XmlElement = myXmlDoc.CreateElement("AllGroupWeight")
            myXmlDoc.AppendChild(xmlRootElement)

            ' Each cell goes through AppendXMLNodeAndAttribute, so a column named "Group Weight"
            ' is stored as <_GroupWeight ColumnName="Group Weight">.
            For Each row In groupWeightTable.Rows
                Dim element As XmlElement = myXmlDoc.CreateElement("GroupWeight")
                xmlRootElement.AppendChild(element)
                For Each col In groupWeightTable.Columns
                    AppendXMLNodeAndAttribute(myXmlDoc, element, col.ColumnName, row(col.ColumnName).ToString)
                Next
            Next

            xmlStr = myXmlDoc.OuterXml

        Catch ex As Exception
            'Return Blank data
        Finally
            ReleaseObject(myXmlDoc)
        End Try

        Return xmlStr
    End Function

    ''' <summary>
    ''' Same layout, with root AllSlideDescriptor and one SlideDescriptor per row, read back by
    ''' FetchSlideDescriptorData. A Nothing table ends in the catch and returns an empty string.
    ''' </summary>
    Private Function GetSlideDescriptorData(ByRef slideDescriptorTable As DataTable) As String

        Dim xmlStr As String = String.Empty

        Dim myXmlDoc As New XmlDocument
        Dim row As DataRow
        Dim col As DataColumn

        Try

            Dim xmlInstructions As XmlProcessingInstruction = myXmlDoc.CreateProcessingInstruction("xml", "version=""1.0""")
            myXmlDoc.AppendChild(xmlInstructions)

            Dim xmlRootElement As XmlElement = myXmlDoc.CreateElement("AllSlideDescriptor")
            myXmlDoc.AppendChild(xmlRootElement)

            For Each row In slideDescriptorTable.Rows
                Dim element As XmlElement = myXmlDoc.CreateElement("SlideDescriptor")
                xmlRootElement.AppendChild(element)
                For Each col In slideDescriptorTable.Columns
                    AppendXMLNodeAndAttribute(myXmlDoc, element, col.ColumnName, row(col.ColumnName).ToString)
                Next
            Next

            xmlStr = myXmlDoc.OuterXml

        Catch ex As Exception
            'Return Blank data
        Finally
            ReleaseObject(myXmlDoc)
        End Try

        Return xmlStr
    End Function

    ''' <summary>
    ''' SavQuestionData
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SaveQuestionsData() As String

        Dim xmlStr As String = String.Empty

        Try
            Log.WriteMessage(" DataSavingManger.SaveQuestionsData - Start ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            GetQuestionsData()

        Catch ex As Exception
            Log.WriteMessage(" DataSavingManger.SaveQuestionsData - Exception: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            Log.WriteMessage(" DataSavingManger.SaveQuestionsData - End ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

    End Function

    ''' <summary>
    ''' Builds the answer XML and sends it both to the mrd handler and to a custom XML part under
    ''' "SessionAnswerData", the same key ParseDataFromListToXml uses for this section.
    ''' </summary>
    Private Sub SaveAnswersData()
        Dim slideQuestionDataXml As String = String.Empty

        Try

            Log.WriteMessage(" DataSavingManger.SaveAnswersData - Start ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            slideQuestionDataXml = GetAnswersData()

            mrdFileObj.AppendMrdData("SessionAnswerData", slideQuestionDataXml)
            customxmlObj.AddCustomXmlPart("SessionAnswerData", slideQuestionDataXml)

        Catch ex As Exception
            Log.WriteMessage(" DataSavingManger.SaveAnswersData - Exception: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            Log.WriteMessage(" DataSavingManger.SaveAnswersData - End ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the delimited response string and sends it both to the mrd handler and to a custom
    ''' XML part under "SessionResponseData".
    ''' </summary>
    Private Sub SaveResponseData()

        Log.WriteMessage(" DataSavingManger.SaveResponseData - Start ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        Dim sessionResponseDataXml As String = String.Empty

        Try

            Log.WriteMessage(" DataSavingManger.SaveResponseData - After deleting shapes ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            sessionResponseDataXml = GetResponseData()

            mrdFileObj.AppendMrdData("SessionResponseData", sessionResponseDataXml)
            customxmlObj.AddCustomXmlPart("SessionResponseData", sessionResponseDataXml)

        Catch ex As Exception
            Log.WriteMessage(" DataSavingManger.SaveResponseData - Exception: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        Finally
            Log.WriteMessage(" DataSavingManger.SaveResponseData - End ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)


        End Try

    End Sub

    ''' <summary>
    ''' Saving Participant's data on slide
    ''' </summary>
    ''' <remarks></remarks>
    Private Function SaveParticipantData() As String

        Dim shape As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        ' The table name is fixed when the function starts, from whatever _presentationIDString
        ' holds at that moment.
        Dim participantTableName As String = String.Format("{0}{1}", _presentationIDString, "_TeamMembersDataTable")
        Dim participantDataXml As String = String.Empty

        Try

            Log.WriteMessage(" DataSavingManger.SaveParticipantData - Start ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            ' Nothing comes back when no table has that name. GetParticipantData then logs the
            ' failure and returns an empty string.
            Dim _TeamMembersTable As DataTable = GlobalDataSet.Tables(participantTableName)
            participantDataXml = GetParticipantData(_TeamMembersTable)

        Catch ex As Exception
            Log.WriteMessage(" DataSavingManger.SaveParticipantData - Exception3: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        Finally
            ReleaseObject(shape)
            Log.WriteMessage(" DataSavingManger.SaveParticipantData - End ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

        Return participantDataXml

    End Function

    Private Function SavePresentationSettingsData() As String

        Dim shape As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        Dim presSetTabkeName As String = String.Empty
        Dim presSetDataXmlStr As String = String.Empty

        Try
            Log.WriteMessage(" DataSavingManger.SavePresentationSettingsData - Start ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            ' Reads "{ID}_PresentationSettingsDataTable". FetchPresentationSettingsData keeps this
            ' table at a single row, which the flat layout of GetPresentationSettingsData depends
            ' on.
            presSetTabkeName = String.Format("{0}{1}", _presentationIDString, "_PresentationSettingsDataTable")

            Dim presereSettingTable As DataTable = GlobalDataSet.Tables(presSetTabkeName)

            presSetDataXmlStr = GetPresentationSettingsData(presereSettingTable)

        Catch ex As Exception
            Log.WriteMessage(" DataSavingManger.SavePresentationSettingsData - Exception: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        Finally
            ReleaseObject(shape)
            Log.WriteMessage(" DataSavingManger.SavePresentationSettingsData - End ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

        Return presSetDataXmlStr

    End Function

    Private Function SaveSlideSettingsData() As String

        Dim shape As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        Dim slideSetTableName As String = String.Empty
        Dim slideSetDataXmlStr As String = String.Empty

        Try
            Log.WriteMessage(" DataSavingManger.SaveSlideSettingsData - Start ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            ' Reads "{ID}_SlideSettingsDataTable", which GetSlideSettingsData writes as one
            ' SlideID element per row.
            slideSetTableName = String.Format("{0}{1}", _presentationIDString, "_SlideSettingsDataTable")

            Dim slideSettingTable As DataTable = GlobalDataSet.Tables(slideSetTableName)

            slideSetDataXmlStr = GetSlideSettingsData(slideSettingTable)

        Catch ex As Exception
            Log.WriteMessage(" DataSavingManger.SaveSlideSettingsData - Exception: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        Finally
            ReleaseObject(shape)
            Log.WriteMessage(" DataSavingManger.SaveSlideSettingsData - End ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        End Try

        Return slideSetDataXmlStr

    End Function

    Private Function SaveParticipantInfoData() As String

        Dim shape As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        Dim participantInfoTableName As String = String.Format("{0}{1}", _presentationIDString, "_ParticipantInfoDataTable")
        Dim participantInfoDataXml As String = String.Empty

        Try

            Log.WriteMessage(" DataSavingManger.SaveParticipantInfoData - Start ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            ' Reads "{ID}_ParticipantInfoDataTable". A missing table yields an empty string
            ' through the catch in GetParticipantInfoData.
            Dim _ParticipantInfoTable As DataTable = GlobalDataSet.Tables(participantInfoTableName)
            participantInfoDataXml = GetParticipantInfoData(_ParticipantInfoTable)

        Catch ex As Exception
            Log.WriteMessage(" DataSavingManger.SaveParticipantInfoData - Exception3: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        Finally
            ReleaseObject(shape)
            Log.WriteMessage(" DataSavingManger.SaveParticipantInfoData - End ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

        Return participantInfoDataXml

    End Function

    Private Function SaveCustomFieldInfoData() As String

        Dim shape As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        Dim customFieldInfoTableName As String = String.Format("{0}{1}", _presentationIDString, "_CustomFieldInfoDataTable")
        Dim customFieldInfoDataXml As String = String.Empty

        Try

            Log.WriteMessage(" DataSavingManger.SaveCustomFieldInfoData - Start ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            ' Reads "{ID}_CustomFieldInfoDataTable". GetCustomFieldInfoData numbers its rows, and
            ' a missing table yields an empty string.
            Dim _CustomFieldInfoTable As DataTable = GlobalDataSet.Tables(customFieldInfoTableName)
            customFieldInfoDataXml = GetCustomFieldInfoData(_CustomFieldInfoTable)

        Catch ex As Exception
            Log.WriteMessage(" DataSavingManger.SaveCustomFieldInfoData - Exception3: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        Finally
            ReleaseObject(shape)
            Log.WriteMessage(" DataSavingManger.SaveCustomFieldInfoData - End ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

        Return customFieldInfoDataXml

    End Function

    Private Function SaveTeamNamesData() As String

        Dim shape As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        Dim teamNameDataXmlStr As String = String.Empty
        Dim teamNameTableStr As String = String.Empty

        Try
            Log.WriteMessage(" DataSavingManger.SaveTeamNamesData - Start ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            ' Reads "{ID}_TeamNamesTable", which, unlike the other table names here, has no "Data"
            ' in its suffix.
            teamNameTableStr = String.Format("{0}{1}", _presentationIDString, "_TeamNamesTable")

            Dim teamNamesTable As DataTable = GlobalDataSet.Tables(teamNameTableStr)
            teamNameDataXmlStr = GetTeamNamesData(teamNamesTable)

        Catch ex As Exception
            Log.WriteMessage(" DataSavingManger.SaveTeamNamesData - Exception: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        Finally
            ReleaseObject(shape)
            Log.WriteMessage(" DataSavingManger.SaveTeamNamesData - End ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

        Return teamNameDataXmlStr

    End Function

    Private Function SaveSlideMasterData() As String

        Dim shape As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        Dim slideMasterDataXmlStr As String = String.Empty
        Dim slideMasterTableStr As String = String.Empty

        Try
            Log.WriteMessage(" DataSavingManger.SaveSlideMasterData - Start ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            ' Reads "{ID}_SlideMasterDataTable". Its column order has to begin with tagSlideID and
            ' end with slideID, because FetchSlideMasterData splits the flat XML into rows on
            ' exactly those two names.
            slideMasterTableStr = String.Format("{0}{1}", _presentationIDString, "_SlideMasterDataTable")

            Dim slideMasterTable As DataTable = GlobalDataSet.Tables(slideMasterTableStr)
            slideMasterDataXmlStr = GetSlideMasterData(slideMasterTable)

        Catch ex As Exception
            Log.WriteMessage(" DataSavingManger.SaveSlideMasterData - Exception: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        Finally
            ReleaseObject(shape)
            Log.WriteMessage(" DataSavingManger.SaveSlideMasterData - End ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

        Return slideMasterDataXmlStr

    End Function

    Private Function SaveTextingSlideData() As String

        Dim texingSlideDataStr As String = String.Empty
        Try
            Log.WriteMessage(" DataSavingManger.SaveTextingSlideData - Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            ' With no texting slides for any presentation, the section is stored as an empty
            ' string and no XML is built at all.
            If dictTextingSlideObjs.Count = 0 Then
                Return texingSlideDataStr
            End If

            texingSlideDataStr = GetTextingSlideData()

            Return texingSlideDataStr

        Catch ex As Exception
            Log.WriteMessage(" DataSavingManger.SaveTextingSlideData - Exception: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" DataSavingManger.SaveTextingSlideData - End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

    End Function

    ''' <summary>
    ''' Function to get Texting slides data which is to be saved in the Ppt.
    ''' </summary>
    ''' <returns>Texting slide data as string.</returns>
    ''' <remarks></remarks>
    Public Function GetTextingSlideData()

        ' Builds <TextingSlides> holding one <TextingSlide> per entry of the shared dictionary
        ' that belongs to the active presentation.
        Dim strTextingSlideDataXml As String = String.Empty
        Dim myXmlDoc As New XmlDocument
        Dim currentPresID As String
        Try
            Log.WriteMessage(" DataSavingManger.GetTextingSlideData - Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            Dim xmlInstructions As XmlProcessingInstruction = myXmlDoc.CreateProcessingInstruction("xml", "version=""1.0""")
            ' The active presentation's ID is used here rather than _presentationIDString, so it
            ' must be the presentation being saved.
            currentPresID = PowerPointWrapper.GetActivePresentationID
            myXmlDoc.AppendChild(xmlInstructions)

            Dim xmlRootElement As XmlElement = myXmlDoc.CreateElement("TextingSlides")
            myXmlDoc.AppendChild(xmlRootElement)
            ''Only the texting slides of the current presentation are added to the mrd and customXML
            For Each slideElement In dictTextingSlideObjs
                ' Keys are matched by Contains, so any key that holds the ID anywhere passes.
                ' FetchTextingSlideData builds keys as presentation ID followed by slide ID, for
                ' example "P1" plus "256" gives "P1256".
                If slideElement.Key.Contains(currentPresID) Then
                    Dim element As XmlElement = myXmlDoc.CreateElement("TextingSlide")
                    xmlRootElement.AppendChild(element)
                    ' The element names TimeStamps, SlideID, ResponseOrder, Answer and
                    ' ToggleButtonHits are exactly the ones FetchTextingSlideData compares against
                    ' when it reads the data back.
                    AppendXMLNode(myXmlDoc, element, "TimeStamps", slideElement.Value.TimeStamps)
                    AppendXMLNode(myXmlDoc, element, "SlideID", slideElement.Value.slideID)
                    AppendXMLNode(myXmlDoc, element, "ResponseOrder", slideElement.Value.ResponseOrder)

                    ' Each answer becomes its own Answer element, in list order, so the reader
                    ' rebuilds the list in the same sequence. An empty list writes no Answer
                    ' elements.
                    If slideElement.Value.answersStringList.Count > 0 Then
                        For Each ans In slideElement.Value.answersStringList
                            AppendXMLNode(myXmlDoc, element, "Answer", ans)
                        Next
                    End If

                    AppendXMLNode(myXmlDoc, element, "ToggleButtonHits", slideElement.Value.toggleButtonHits)

                End If
            Next
            strTextingSlideDataXml = myXmlDoc.OuterXml
            Return strTextingSlideDataXml
        Catch ex As Exception

            Log.WriteMessage(" DataSavingManger.GetTextingSlideData - Exception: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            ReleaseObject(myXmlDoc)
        End Try
        Log.WriteMessage(" DataSavingManger.GetTextingSlideData - End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

    End Function

    ''' <summary>
    ''' Serializes the shared question list for the active presentation into &lt;AllQuestions&gt;,
    ''' with one &lt;Question&gt; per entry.
    ''' </summary>
    Private Function GetQuestionsData() As String
        Log.WriteMessage(" DataSavingManger.GetQuestionsData - Start ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        Dim strQuestionDataXml As String = String.Empty
        Dim questionData As Question

        Dim myXmlDoc As New XmlDocument
        Dim presentationId As String = Nothing
        Dim questionList As List(Of Question)

        Try
            presentationId = PowerPointWrapper.GetActivePresentationID

            Dim xmlInstructions As XmlProcessingInstruction = myXmlDoc.CreateProcessingInstruction("xml", "version=""1.0""")
            myXmlDoc.AppendChild(xmlInstructions)

            Dim xmlRootElement As XmlElement = myXmlDoc.CreateElement("AllQuestions")
            myXmlDoc.AppendChild(xmlRootElement)

            ' The ID comparison ignores case, so "p1" and "P1" select the same questions.
            questionList = lstQuestions.FindAll(Function(a As Question) a.PresentationID.Equals(presentationId, StringComparison.InvariantCultureIgnoreCase))

            ' FindAll returns an empty list rather than Nothing when nothing matches. The result
            ' is then only the declaration and an empty <AllQuestions /> root.
            If questionList IsNot Nothing Then
                For Each questionData In questionList
                    Dim element As XmlElement = myXmlDoc.CreateElement("Question")
                    xmlRootElement.AppendChild(element)

                    ' Every public property of Question becomes a child element named after the
                    ' property. FetchQuestionData reads the children by position as slideID,
                    ' slideType, questionText, teamScoringFlag, correctValue, incorrectValue, so
                    ' the property order reflection yields decides whether a round trip lines up.
                    Dim objMemberInfos() As Reflection.PropertyInfo = GetType(Question).GetProperties()
                    For Each objMemberInfo As Reflection.PropertyInfo In objMemberInfos
                        ' AppendXMLNode takes a String, so each property value is converted to
                        ' text as it is passed in.
                        AppendXMLNode(myXmlDoc, element, objMemberInfo.Name, objMemberInfo.GetValue(questionData, Nothing))
                    Next
                Next
            End If

            strQuestionDataXml = myXmlDoc.OuterXml

        Catch ex As Exception
            Log.WriteMessage(" DataSavingManger.GetQuestionsData - Exception: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            ReleaseObject(myXmlDoc)
            Log.WriteMessage(" DataSavingManger.GetQuestionsData - End ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

        Return strQuestionDataXml

    End Function

    ''' <summary>
    ''' Serializes the shared answer list for the active presentation into &lt;AllAnswers&gt;, with
    ''' one &lt;Answers&gt; element per answer.
    ''' </summary>
    Private Function GetAnswersData() As String
        Log.WriteMessage(" DataSavingManger.GetAnswersData - Start ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        Dim strAnswerDataXml As String = String.Empty
        Dim answerEntry As New Answer()
        Dim objMemberInfo As Reflection.PropertyInfo
        Dim element As XmlElement

        Dim myXmlDoc As New XmlDocument
        Dim presentationId As String = Nothing

        Dim answerList As List(Of Answer)

        Try

            presentationId = PowerPointWrapper.GetActivePresentationID

            Dim xmlInstructions As XmlProcessingInstruction = myXmlDoc.CreateProcessingInstruction("xml", "version=""1.0""")
            myXmlDoc.AppendChild(xmlInstructions)

            Dim xmlRootElement As XmlElement = myXmlDoc.CreateElement("AllAnswers")
            myXmlDoc.AppendChild(xmlRootElement)

            ' Answers are chosen by case-insensitive ID match, the same rule GetQuestionsData
            ' uses.
            answerList = lstAnswers.FindAll(Function(a As Answer) a.PresentationID.Equals(presentationId, StringComparison.InvariantCultureIgnoreCase))
            If answerList IsNot Nothing Then
                For Each answerEntry In answerList
                    element = myXmlDoc.CreateElement("Answers")
                    xmlRootElement.AppendChild(element)
                    Dim objMemberInfos() As Reflection.PropertyInfo = GetType(Answer).GetProperties()
                    For Each objMemberInfo In objMemberInfos
                        ' The slideType property is left out of the XML. FetchAnswerData expects
                        ' slideID, answerID, answerText, isCorrect and pointValue at child
                        ' positions 0 to 4, so the remaining properties have to come out in that
                        ' order.
                        If objMemberInfo.Name.Equals("slideType") = True Then
                            '---- PowerView Answers Xml Format ----
                            '<root><Answers><slideID></slideID><answerText></answerText><PointValue></PointValue></Answers></root>
                            '---------------------------------------
                        Else
                            '---- Talrono Answers Xml Format ----
                            '<slideID></slideID><AnswerIDs><answerID>
                            '</answerID></AnswerIDs><PointValues><PointValue>
                            '</PointValue></PointValues><IsCorrectFlags><IsCorrectFlag>
                            'AnswerText Column is Dropped (should come from Vote Table)
                            '----------------------------------

                            AppendXMLNode(myXmlDoc, element, objMemberInfo.Name, objMemberInfo.GetValue(answerEntry, Nothing))
                        End If
                    Next
                Next
            End If
            strAnswerDataXml = myXmlDoc.OuterXml

        Catch ex As Exception
            Log.WriteMessage(" DataSavingManger.GetAnswersData - Exception: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            ReleaseObject(myXmlDoc)
            Log.WriteMessage(" DataSavingManger.GetAnswersData - End ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

        Return strAnswerDataXml

    End Function

    ''' <summary>
    ''' Returns the responses as one delimited string, not XML: seven fields joined by "|" per
    ''' response and records separated by "~". FetchResponseData(String) reads this format back.
    ''' </summary>
    Private Function GetResponseData() As String
        Log.WriteMessage(" DataSavingManger.GetResponseData - Start ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        Dim responseData As String = String.Empty
        Dim responseSlideList As New List(Of ResponseSlide)
        Dim presentationId As String = Nothing

        Try

            presentationId = PowerPointWrapper.GetActivePresentationID
            ' List entries are selected by the active presentation's ID. The score table below is
            ' found through the PresentationID document property of the presentation being saved.
            responseSlideList = lstResponseSlide.FindAll(Function(a As ResponseSlide) a.PresentationID.Equals(presentationId, StringComparison.InvariantCultureIgnoreCase))
            If responseSlideList IsNot Nothing Then
                For Each responseSlide As ResponseSlide In responseSlideList
                    ' Example: keypad 5, serial "AB", slide 256, score 10, team "T1", time 3.2 and
                    ' answer "B" give "5|AB|256|10|T1|3.2|B~".
                    responseData &= responseSlide.keypadID & "|" & responseSlide.keyPadSerialNumber & "|" & responseSlide.slideID & "|" & responseSlide.score & "|" & responseSlide.Team & "|" & responseSlide.responseTime & "|" & responseSlide.responseAnswer & "~"
                Next
            End If
            ''Avoid duplicate entries in the mrd: the rows of the score table are matched against the response list data
            ''(which comes from the mrd or the customXML part) and appended only when missing. The score table is group based
            ''(one row per student), so each row is appended as one student's response data.
            Dim srcStrAll As String = responseData
            ' Score rows are visited in ascending slideID order and built in the same seven-field
            ' layout, using the columns keypadID, KeyPadSerialNumber, slideID, score, teams,
            ' responseTime and responseAnswer.
            For Each row As DataRow In GlobalDataSet.Tables(CType(PowerPointWrapper.GetActivePresentation_WhileSavePP.CustomDocumentProperties("PresentationID").value & "_ScoreDataTable", String)).Select("", "slideID ASC")
                Dim strTemp As String = String.Empty
                strTemp = strTemp & row.Item("keypadID") & "|" & row.Item("KeyPadSerialNumber") & "|" & row.Item("slideID") & "|" & row.Item("score") & "|" & row.Item("teams") & "|" & row.Item("responseTime") & "|" & row.Item("responseAnswer") & "~"
                ' A row is appended only when its exact record text, including the trailing "~",
                ' does not already appear in the text built from the list. This keeps a response
                ' that is both in the list and in the table from being stored twice.
                If Not srcStrAll.Contains(strTemp) Then
                    responseData &= strTemp
                End If
            Next
            ''Remove the last ~
            If responseData.Length > 0 Then
                ' Drops the final "~" so that splitting on "~" when loading yields no empty
                ' trailing record. Example: "a~b~" becomes "a~b".
                responseData = responseData.Substring(0, responseData.Length - 1)
            End If
        Catch ex As Exception
            Log.WriteMessage(" DataSavingManger.GetResponseData - Exception: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            Log.WriteMessage(" DataSavingManger.GetResponseData - End ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Return responseData
    End Function

    ''' <summary>
    ''' Produces &lt;AllParticipant&gt; with one &lt;Participant&gt; per row of the team members
    ''' table. FetchParticipantData rebuilds the columns from the ColumnName attributes on the first
    ''' Participant.
    ''' </summary>
    Private Function GetParticipantData(ByRef _TeamMembersTable As DataTable) As String

        Dim xmlStr As String = String.Empty

        Dim myXmlDoc As New XmlDocument
        Dim rows As DataRow
        Dim colm As DataColumn

        Try
            Log.WriteMessage(" DataSavingManger.GetParticipantData - Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            Dim xmlInstructions As XmlProcessingInstruction = myXmlDoc.CreateProcessingInstruction("xml", "version=""1.0""")
            myXmlDoc.AppendChild(xmlInstructions)

            Dim xmlRootElement As XmlElement = myXmlDoc.CreateElement("AllParticipant")
            myXmlDoc.AppendChild(xmlRootElement)

            ' A Nothing table throws here. The catch logs it and the function returns an empty
            ' string.
            For Each rows In _TeamMembersTable.Rows
                Dim element As XmlElement = myXmlDoc.CreateElement("Participant")
                xmlRootElement.AppendChild(element)
                For Each colm In _TeamMembersTable.Columns
                    AppendXMLNodeAndAttribute(myXmlDoc, element, colm.ColumnName, rows(colm.ColumnName).ToString)
                Next
            Next

            xmlStr = myXmlDoc.OuterXml

        Catch ex As Exception

            Log.WriteMessage(" DataSavingManger.GetParticipantData - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        Finally
            ReleaseObject(myXmlDoc)
            Log.WriteMessage(" DataSavingManger.GetParticipantData - End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

        Return xmlStr

    End Function

    ''' <summary>
    ''' Flattens the settings table into one &lt;Settings&gt; element with one child per column.
    ''' With the single row the table normally holds, each setting appears once, and the fetch turns
    ''' the children back into one row.
    ''' </summary>
    Private Function GetPresentationSettingsData(ByRef _PresentationSettingsTable As DataTable) As String

        Dim xmlStr As String = String.Empty

        Dim myXmlDoc As New XmlDocument
        Dim rows As DataRow
        Dim col As DataColumn

        Try
            Log.WriteMessage(" DataSavingManger.GetPresentationSettingsData - Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            Dim xmlInstructions As XmlProcessingInstruction = myXmlDoc.CreateProcessingInstruction("xml", "version=""1.0""")
            myXmlDoc.AppendChild(xmlInstructions)

            Dim xmlRootElement As XmlElement = myXmlDoc.CreateElement("Settings")
            myXmlDoc.AppendChild(xmlRootElement)

            ' With more than one row, the same element names would repeat under Settings. The
            ' reader adds each column only once and assigns values by name, so the last value for
            ' a name is the one kept.
            For Each rows In _PresentationSettingsTable.Rows
                For Each col In _PresentationSettingsTable.Columns
                    AppendXMLNode(myXmlDoc, xmlRootElement, col.ColumnName, rows(col.ColumnName).ToString)
                Next
            Next

            xmlStr = myXmlDoc.OuterXml

        Catch ex As Exception

            Log.WriteMessage(" DataSavingManger.GetPresentationSettingsData - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        Finally
            ReleaseObject(myXmlDoc)
            Log.WriteMessage(" DataSavingManger.GetPresentationSettingsData - End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

        Return xmlStr
    End Function

    ''' <summary>
    ''' Produces &lt;Settings&gt; with one &lt;SlideID ID="..."&gt; per row. Each holds one child
    ''' per column, and FetchSlideSettingsData turns those children back into columns by name.
    ''' </summary>
    Private Function GetSlideSettingsData(ByRef _SlideSettingsTable As DataTable) As String

        Dim xmlStr As String = String.Empty

        Dim myXmlDoc As New XmlDocument
        Dim rows As DataRow
        Dim colm As DataColumn

        Dim slideIdElement As XmlElement
        Dim RootElement As XmlElement
        Dim xmlInstructions As XmlProcessingInstruction

        Dim attType As XmlAttribute

        Try
            Log.WriteMessage(" DataSavingManger.GetParticipantInfoData - Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            xmlInstructions = myXmlDoc.CreateProcessingInstruction("xml", "version=""1.0""")
            myXmlDoc.AppendChild(xmlInstructions)

            RootElement = myXmlDoc.CreateElement("Settings")
            myXmlDoc.AppendChild(RootElement)

            For Each rows In _SlideSettingsTable.Rows

                slideIdElement = myXmlDoc.CreateElement("SlideID")
                attType = myXmlDoc.CreateAttribute("ID")
                ' The ID attribute repeats the row's slideID column, so the row's slide can be
                ' read without opening its children.
                attType.Value = rows("slideID")
                slideIdElement.Attributes.Append(attType)
                RootElement.AppendChild(slideIdElement)
                ' If the table has more than three columns, FetchSlideSettingsData treats the
                ' result as the older settings layout and converts it through UpdateXML.
                For Each colm In _SlideSettingsTable.Columns
                    AppendXMLNode(myXmlDoc, slideIdElement, colm.ColumnName, rows(colm.ColumnName).ToString)
                Next

            Next

            xmlStr = myXmlDoc.OuterXml

        Catch ex As Exception

            Log.WriteMessage(" DataSavingManger.GetSlideSettingsData - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        Finally
            ReleaseObject(myXmlDoc)
            Log.WriteMessage(" DataSavingManger.GetParticipantInfoData - End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

        Return xmlStr
    End Function

    ''' <summary>
    ''' Flattens the participant info table into one &lt;ParticipantInfo&gt; element with one child
    ''' per column. FetchParticipantInfoData reads it back as a single row.
    ''' </summary>
    Private Function GetParticipantInfoData(ByRef _ParticipantInfoTable As DataTable) As String
        Dim xmlStr As String = String.Empty

        Dim myXmlDoc As New XmlDocument
        Dim rows As DataRow
        Dim colm As DataColumn

        Try
            Log.WriteMessage(" DataSavingManger.GetParticipantInfoData - Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            Dim xmlInstructions As XmlProcessingInstruction = myXmlDoc.CreateProcessingInstruction("xml", "version=""1.0""")
            myXmlDoc.AppendChild(xmlInstructions)

            Dim xmlRootElement As XmlElement = myXmlDoc.CreateElement("ParticipantInfo")
            myXmlDoc.AppendChild(xmlRootElement)

            For Each rows In _ParticipantInfoTable.Rows
                For Each colm In _ParticipantInfoTable.Columns
                    AppendXMLNode(myXmlDoc, xmlRootElement, colm.ColumnName, rows(colm.ColumnName).ToString)
                Next
            Next

            xmlStr = myXmlDoc.OuterXml

        Catch ex As Exception

            Log.WriteMessage(" DataSavingManger.GetParticipantInfoData - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            ReleaseObject(myXmlDoc)

        End Try
        Log.WriteMessage(" DataSavingManger.GetParticipantInfoData - End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        Return xmlStr
    End Function

    ''' <summary>
    ''' Produces &lt;CustomFields&gt; with one &lt;CustomField&gt; per row. The FieldID attribute
    ''' numbers the rows 0, 1, 2 in table order.
    ''' </summary>
    Private Function GetCustomFieldInfoData(ByRef _CustomFieldInfoTable As DataTable) As String

        Dim xmlStr As String = String.Empty

        Dim myXmlDoc As New XmlDocument
        Dim rows As DataRow
        Dim colm As DataColumn

        Dim CustomFieldIdElement As XmlElement
        Dim RootElement As XmlElement
        Dim xmlInstructions As XmlProcessingInstruction

        Dim attType As XmlAttribute

        ' The counter starts at 0 and goes up once per row, so three rows get FieldID 0, 1 and 2.
        ' FetchCustomFieldInfoData ignores this attribute and takes the columns from the children.
        Dim fieldIdCount As Integer = 0

        Try
            Log.WriteMessage(" DataSavingManger.GetCustomFieldInfoData - Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            xmlInstructions = myXmlDoc.CreateProcessingInstruction("xml", "version=""1.0""")
            myXmlDoc.AppendChild(xmlInstructions)

            RootElement = myXmlDoc.CreateElement("CustomFields")
            myXmlDoc.AppendChild(RootElement)

            For Each rows In _CustomFieldInfoTable.Rows

                CustomFieldIdElement = myXmlDoc.CreateElement("CustomField")
                attType = myXmlDoc.CreateAttribute("FieldID")
                attType.Value = fieldIdCount
                CustomFieldIdElement.Attributes.Append(attType)
                RootElement.AppendChild(CustomFieldIdElement)
                fieldIdCount += 1

                For Each colm In _CustomFieldInfoTable.Columns
                    AppendXMLNode(myXmlDoc, CustomFieldIdElement, colm.ColumnName, rows(colm.ColumnName).ToString)
                Next

            Next

            xmlStr = myXmlDoc.OuterXml

        Catch ex As Exception

            Log.WriteMessage(" DataSavingManger.GetCustomFieldInfoData - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        Finally
            ReleaseObject(myXmlDoc)
            Log.WriteMessage(" DataSavingManger.GetCustomFieldInfoData - End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

        Return xmlStr
    End Function

    ''' <summary>
    ''' Flattens the team names table into one &lt;TeamNames&gt; element with one child per column,
    ''' which FetchTeamNamesData reads back as a single row.
    ''' </summary>
    Private Function GetTeamNamesData(ByRef _TeamNamesTable As DataTable) As String

        Dim xmlStr As String = String.Empty

        Dim myXmlDoc As New XmlDocument
        Dim rows As DataRow
        Dim colm As DataColumn

        Try
            Log.WriteMessage(" DataSavingManger.GetTeamNamesData - Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            Dim xmlInstructions As XmlProcessingInstruction = myXmlDoc.CreateProcessingInstruction("xml", "version=""1.0""")
            myXmlDoc.AppendChild(xmlInstructions)

            Dim xmlRootElement As XmlElement = myXmlDoc.CreateElement("TeamNames")
            myXmlDoc.AppendChild(xmlRootElement)

            For Each rows In _TeamNamesTable.Rows
                For Each colm In _TeamNamesTable.Columns
                    AppendXMLNode(myXmlDoc, xmlRootElement, colm.ColumnName, rows(colm.ColumnName).ToString)
                Next
            Next

            xmlStr = myXmlDoc.OuterXml

        Catch ex As Exception
            Log.WriteMessage(" DataSavingManger.GetTeamNamesData - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        Finally

            ReleaseObject(myXmlDoc)

            Log.WriteMessage(" DataSavingManger.GetTeamNamesData - End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

        Return xmlStr
    End Function

    ''' <summary>
    ''' Flattens every slide master row into one &lt;SlideMaster&gt; element. Rows are not wrapped,
    ''' so FetchSlideMasterData has to find row boundaries from the column names themselves.
    ''' </summary>
    Private Function GetSlideMasterData(ByRef _SlideMasterTable As DataTable) As String

        Dim xmlStr As String = String.Empty

        Dim myXmlDoc As New XmlDocument
        Dim rows As DataRow
        Dim colm As DataColumn

        Try
            Log.WriteMessage(" DataSavingManger.GetSlideMasterData - Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            Dim xmlInstructions As XmlProcessingInstruction = myXmlDoc.CreateProcessingInstruction("xml", "version=""1.0""")
            myXmlDoc.AppendChild(xmlInstructions)

            Dim xmlRootElement As XmlElement = myXmlDoc.CreateElement("SlideMaster")
            myXmlDoc.AppendChild(xmlRootElement)

            ' For two rows with columns tagSlideID, X and slideID, the children come out as
            ' tagSlideID, X, slideID, tagSlideID, X, slideID. The reader starts a new row at each
            ' tagSlideID and stores it at each slideID.
            For Each rows In _SlideMasterTable.Rows
                For Each colm In _SlideMasterTable.Columns
                    AppendXMLNode(myXmlDoc, xmlRootElement, colm.ColumnName, rows(colm.ColumnName).ToString)
                Next
            Next

            xmlStr = myXmlDoc.OuterXml

        Catch ex As Exception
            Log.WriteMessage(" DataSavingManger.GetSlideMasterData - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        Finally

            ReleaseObject(myXmlDoc)

            Log.WriteMessage(" DataSavingManger.GetSlideMasterData - End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

        Return xmlStr
    End Function

    ''' <summary>
    ''' Appends a child element with the given name and text. An invalid element name, such as one
    ''' containing a space, makes CreateElement throw, and the catch logs it and skips that node.
    ''' </summary>
    Private Sub AppendXMLNode(ByRef XMLDoc As XmlDocument, ByRef RootNode As XmlNode, ByVal XElementNameString As String, ByVal XElementValueString As String)

        Try
            Dim xmlSubElement As XmlElement = XMLDoc.CreateElement(XElementNameString)
            ' InnerText escapes markup characters, so a value such as "a<b" is stored as text and
            ' cannot change the XML structure.
            xmlSubElement.InnerText = XElementValueString
            RootNode.AppendChild(xmlSubElement)
        Catch ex As Exception
            Log.WriteMessage(" DataSavingManger.AppendXMLNode - Exception: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

    End Sub

    ''' <summary>
    ''' Builds an element whose name is made XML-safe while the exact column name is kept in a
    ''' ColumnName attribute. Readers use the attribute, not the element name, to restore the
    ''' columns.
    ''' </summary>
    Private Sub AppendXMLNodeAndAttribute(ByRef XMLDoc As XmlDocument, ByRef RootNode As XmlNode, ByVal XElementNameString As String, ByVal XElementValueString As String)

        Try
            Dim xmlSubElement As XmlElement
            Try
                Log.WriteMessage(" DataSavingManger.AppendXMLNodeAndAttribute - Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

                ' The "_" prefix lets names that start with a digit pass, and spaces are removed.
                ' For example "1st Name" becomes "_1stName".
                xmlSubElement = XMLDoc.CreateElement("_" + XElementNameString.Replace(" ", ""))

            Catch ex As Exception

                ' Used only when the first name is rejected. This attempt keeps the spaces and
                ' removes "/" instead, so "A/B" fails as "_A/B" and then succeeds as "_AB". A name
                ' holding both characters fails both times, and the outer catch logs it and
                ' appends nothing.
                xmlSubElement = XMLDoc.CreateElement("_" + XElementNameString.Replace("/", ""))

            End Try
            xmlSubElement.InnerText = XElementValueString
            Dim xmlAttributeComponent As XmlAttribute = XMLDoc.CreateAttribute("ColumnName")
            ' The untouched column name, spaces and slashes included, is what the Fetch helpers
            ' read back as the DataTable column name.
            xmlAttributeComponent.Value = XElementNameString
            xmlSubElement.Attributes.Append(xmlAttributeComponent)
            RootNode.AppendChild(xmlSubElement)
        Catch ex As Exception
            Log.WriteMessage(" DataSavingManger.AppendXMLNodeAndAttribute - Exception: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" DataSavingManger.AppendXMLNodeAndAttribute - End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

    End Sub

#Region "Fetch functions"

#Region "Old Fetch Functions"

    ''' <summary>
    ''' Rebuilds Question objects from the alternative text of the SessionQuestionData shape and
    ''' adds them to the shared list under the active presentation's ID.
    ''' </summary>
    Private Sub FetchQuestionData(ByRef PowerpointShapeObject As Microsoft.Office.Interop.PowerPoint.Shape)

        Log.WriteMessage(" DataSavingManger.FetchQuestionData - Start ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        Dim questionDoc As New XmlDocument
        ' With no resolver, the parser loads no external resources that the stored XML might refer
        ' to.
        questionDoc.XmlResolver = Nothing
        Dim QuestionNodes As XmlNodeList
        Dim QuestionNode As XmlNode
        Dim presentationId As String = String.Empty
        Dim questionData As Question
        Dim InsertedArrayList As ArrayList

        Try

            ' When the alternative text is empty the document stays empty. The node query then
            ' finds nothing and no questions are added.
            If PowerpointShapeObject.AlternativeText.Equals(String.Empty) = False Then

                questionDoc.InnerXml = PowerpointShapeObject.AlternativeText
            End If

            QuestionNodes = questionDoc.SelectNodes("/AllQuestions/Question")

            InsertedArrayList = New ArrayList()

            presentationId = PowerPointWrapper.GetActivePresentationID

            For Each QuestionNode In QuestionNodes

                questionData = New Question()
                ' Questions are deduplicated by the text of their first child, the slide ID. A
                ' second Question for the same slide in the stored XML is skipped.
                If Not InsertedArrayList.Contains(QuestionNode.ChildNodes.Item(0).InnerText.ToString) Then

                    InsertedArrayList.Add(QuestionNode.ChildNodes.Item(0).InnerText.ToString)

                    questionData.slideID = Common_Functions.GetValidSlideID(QuestionNode.ChildNodes.Item(0).InnerText, "")
                    ' Fields are read by child position, not by element name, so the stored
                    ' element order has to match this order for the values to land in the right
                    ' properties.
                    questionData.slideType = QuestionNode.ChildNodes.Item(1).InnerText
                    questionData.questionText = QuestionNode.ChildNodes.Item(2).InnerText
                    questionData.teamScoringFlag = QuestionNode.ChildNodes.Item(3).InnerText
                    questionData.correctValue = QuestionNode.ChildNodes.Item(4).InnerText
                    questionData.incorrectValue = QuestionNode.ChildNodes.Item(5).InnerText

                    questionData.PresentationID = presentationId

                    lstQuestions.Add(questionData)

                End If

            Next

        Catch ex As Exception
            Log.WriteMessage(" DataSavingManger.FetchQuestionData - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            ' Rethrown so that FetchData's per-shape catch sees the failure as well. Questions
            ' already added before the failure stay in the list.
            Throw ex
        Finally
            ReleaseObject(questionDoc)
            Log.WriteMessage(" DataSavingManger.FetchQuestionData - End ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try


    End Sub

    ''' <summary>
    ''' Rebuilds Answer objects from the SessionAnswerData shape, adds them to the shared list, and
    ''' then blanks repeated answer texts per slide.
    ''' </summary>
    Private Sub FetchAnswerData(ByRef PowerpointShapeObject As Microsoft.Office.Interop.PowerPoint.Shape)

        Log.WriteMessage(" DataSavingManger.FetchAnswerData - Start ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        Dim answerDoc As New XmlDocument
        answerDoc.XmlResolver = Nothing
        Dim answerNodes As XmlNodeList
        Dim answerNode As XmlNode
        Dim slideIdlst As ArrayList
        Dim _answerdataTable As String = String.Empty

        Try

            ' Built from _presentationIDString, which FetchData sets before any shape is
            ' processed.
            _answerdataTable = String.Format("{0}{1}", _presentationIDString, "_AnswerDataTable")
            If PowerpointShapeObject.AlternativeText.Equals(String.Empty) = False Then
                answerDoc.InnerXml = PowerpointShapeObject.AlternativeText
            End If

            answerNodes = answerDoc.SelectNodes("/AllAnswers/Answers")

            slideIdlst = New ArrayList

            For Each answerNode In answerNodes

                ' Collects each distinct slide ID in the order first seen, for the per-slide pass
                ' after all answers are added.
                If slideIdlst.Contains(answerNode.ChildNodes.Item(0).InnerText.ToString) = False Then
                    slideIdlst.Add(answerNode.ChildNodes.Item(0).InnerText.ToString)
                End If

                Dim tempAns As New Answer()

                tempAns.slideID = Common_Functions.GetValidSlideID(answerNode.ChildNodes.Item(0).InnerText, "")
                ' Children 1 to 4 are read by position as answerID, answerText, isCorrect and
                ' pointValue, matching the order GetAnswersData writes after skipping slideType.
                tempAns.answerID = answerNode.ChildNodes.Item(1).InnerText
                tempAns.answerText = answerNode.ChildNodes.Item(2).InnerText
                tempAns.isCorrect = answerNode.ChildNodes.Item(3).InnerText
                tempAns.pointValue = answerNode.ChildNodes.Item(4).InnerText
                tempAns.PresentationID = _presentationIDString

                lstAnswers.Add(tempAns)

            Next

            ' For every slide found above, the answers GetAnswerList returns for that slide and
            ' presentation are checked for repeated texts.
            For Each item As String In slideIdlst

                Dim oldRows() As DataRow = GlobalDataSet.Tables(_answerdataTable).Select("slideID = '" & item & "'")
                Dim lstAns As List(Of Answer) = GetAnswerList(item, _presentationIDString)

                Dim lst As New ArrayList

                For Each ans As Answer In lstAns

                    ' The first occurrence of a text is kept and later ones are set to an empty
                    ' string. Answers "Yes", "No", "Yes" become "Yes", "No", "".
                    If lst.Contains(ans.answerText) = False Then
                        lst.Add(ans.answerText)
                    Else
                        ans.answerText = ""
                    End If

                Next
            Next

        Catch ex As Exception
            Log.WriteMessage(" DataSavingManger.FetchAnswerData - Exception: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            Throw ex
        Finally
            ReleaseObject(answerDoc)
            Log.WriteMessage(" DataSavingManger.FetchAnswerData - End ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try


    End Sub


    ''' <summary>
    ''' Reads responses from the SessionResponseData shape. Both the older XML layout and the
    ''' delimited string that GetResponseData produces are accepted.
    ''' </summary>
    Private Sub FetchResponseData(ByRef PowerpointShapeObject As Microsoft.Office.Interop.PowerPoint.Shape)

        Dim responseSlideNodes As XmlNodeList
        Dim responseSlideNode As XmlNode
        Dim strData As String = String.Empty
        Dim presentationId As String = String.Empty

        Dim xmlDoc As New XmlDocument
        xmlDoc.XmlResolver = Nothing
        Try

            Log.WriteMessage(" DataSavingManger.FetchResponseData1 - Start ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            If PowerpointShapeObject.AlternativeText.Equals(String.Empty) = False Then
                strData = PowerpointShapeObject.AlternativeText
            End If

            ' Text of six characters or fewer is ignored, so an empty or very short shape adds no
            ' responses.
            If strData IsNot Nothing AndAlso strData.Length > 6 Then
                ' The layout is chosen by the first six characters. Text starting with "<?xml" is
                ' parsed as AllResponses XML, and anything else goes to the delimited parser.
                If strData.Substring(0, 6).Contains("<?xml") Then
                    xmlDoc.InnerXml = strData
                    Log.WriteMessage(" DataSavingManger.FetchResponseData - After getting text from shape. ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                    responseSlideNodes = xmlDoc.SelectNodes("/AllResponses/Response")
                    Log.WriteMessage(" DataSavingManger.FetchResponseData - After getting 'AllResponses' nodes from xml. ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

                    presentationId = PowerPointWrapper.GetActivePresentationID

                    For Each responseSlideNode In responseSlideNodes
                        Dim responseSlide As New ResponseSlide

                        ' XML responses are read by child position: keypadID, keyPadSerialNumber,
                        ' slideID, score, Team, responseTime, responseAnswer, the same field order
                        ' as the delimited layout.
                        responseSlide.keypadID = responseSlideNode.ChildNodes.Item(0).InnerText
                        responseSlide.keyPadSerialNumber = responseSlideNode.ChildNodes.Item(1).InnerText
                        responseSlide.slideID = Common_Functions.GetValidSlideID(responseSlideNode.ChildNodes.Item(2).InnerText, "")
                        responseSlide.score = responseSlideNode.ChildNodes.Item(3).InnerText
                        responseSlide.Team = responseSlideNode.ChildNodes.Item(4).InnerText
                        responseSlide.responseTime = responseSlideNode.ChildNodes.Item(5).InnerText
                        responseSlide.responseAnswer = responseSlideNode.ChildNodes.Item(6).InnerText
                        responseSlide.PresentationID = presentationId
                        lstResponseSlide.Add(responseSlide)
                    Next
                Else
                    ' Hands the raw text to the String overload, which splits on "~" and "|".
                    FetchResponseData(strData)
                End If
            End If

        Catch ex As Exception
            Log.WriteMessage(" DataSavingManger.FetchResponseData1 - Exception: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            Throw ex
        Finally
            ReleaseObject(xmlDoc)
            Log.WriteMessage(" DataSavingManger.FetchResponseData1 - End ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try


    End Sub

    ''' <summary>
    ''' Parses records separated by "~", each holding seven "|"-separated fields, into ResponseSlide
    ''' entries under the active presentation's ID.
    ''' </summary>
    Private Sub FetchResponseData(ByVal data As String)
        Dim strPresId As String = String.Empty

        Try
            Log.WriteMessage(" DataSavingManger.FetchResponseData2 - Start ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            Dim dtAllData() As String = data.Split("~"c)

            strPresId = PowerPointWrapper.GetActivePresentationID
            For Each tmp As String In dtAllData
                ' Example: "5|AB|256|10|T1|3.2|B" gives keypad "5", serial "AB", slide "256",
                ' score "10", team "T1", time "3.2" and answer "B".
                Dim singleValue() As String = tmp.Split("|"c)
                Dim responseSlide As New ResponseSlide
                responseSlide.keypadID = singleValue(0)
                responseSlide.keyPadSerialNumber = singleValue(1)
                ' The slide ID is taken as stored here, while the XML path passes it through
                ' Common_Functions.GetValidSlideID.
                responseSlide.slideID = singleValue(2)
                responseSlide.score = singleValue(3)
                responseSlide.Team = singleValue(4)
                responseSlide.responseTime = singleValue(5)
                responseSlide.responseAnswer = singleValue(6)
                responseSlide.PresentationID = strPresId
                ' A record with fewer than seven fields throws on the missing index. The catch
                ' logs it and ends the loop, so records before it are kept and records after it
                ' are not read.
                lstResponseSlide.Add(responseSlide)
            Next

        Catch ex As Exception
            Log.WriteMessage(" DataSavingManger.FetchResponseData2 - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" DataSavingManger.FetchResponseData2 - End ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)


    End Sub

    ''' <summary>
    ''' Rebuilds the team members table from the AllParticipant XML. Column names come from the
    ''' ColumnName attributes and cell values from child position.
    ''' </summary>
    Private Sub FetchParticipantData(ByRef PowerpointShapeObject As Microsoft.Office.Interop.PowerPoint.Shape)

        Dim xmlDoc As New XmlDocument
        xmlDoc.XmlResolver = Nothing
        Dim TeamMembersNodes As XmlNodeList
        Dim TeamMembersNode As XmlNode
        Dim ColumnNames As XmlNodeList
        Dim ColumnNode As XmlNode
        Dim ColumnCount As Integer
        Dim RowColCount As Integer
        Dim _participantDatatable As String = String.Empty

        Try
            Log.WriteMessage(" DataSavingManger.FetchParticipantData - Start ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            _participantDatatable = String.Format("{0}{1}", _presentationIDString, "_TeamMembersDataTable")

            ' With slides present the XML comes from the shape's alternative text. With none it
            ' comes from the presentation tag, and an empty tag raises an exception that is logged
            ' and rethrown.
            If _powerPointApplicationObject.ActivePresentation.Slides.Count > 0 Then

                If PowerpointShapeObject.AlternativeText.Equals(String.Empty) = False Then

                    xmlDoc.InnerXml = PowerpointShapeObject.AlternativeText

                End If
            Else

                If _powerPointApplicationObject.ActivePresentation.Tags.Item("SessionParticipantData") <> "" Then
                    xmlDoc.InnerXml = _powerPointApplicationObject.ActivePresentation.Tags.Item("SessionParticipantData")
                Else
                    Throw New TalronoExceptions("")
                End If
            End If
            
            ' Columns are taken from the first Participant only. If there is no Participant,
            ' SelectSingleNode returns Nothing and the access throws.
            ColumnNames = xmlDoc.SelectSingleNode("/AllParticipant/Participant").ChildNodes
            TeamMembersNodes = xmlDoc.SelectNodes("/AllParticipant/Participant")

            If CommonVariableDeclaration.CreateDataTableObject Is Nothing Then
                CommonVariableDeclaration.CreateDataTableObject = New CreateDataTable
            End If

            ' A fresh table is built on each call and kept in CreateDataTableObject. Whether it is
            ' the one placed in GlobalDataSet depends on the check below.
            CommonVariableDeclaration.CreateDataTableObject.TeamMembersDataTable = Nothing

            CommonVariableDeclaration.CreateDataTableObject.TeamMembersDataTable = New System.Data.DataTable
            CommonVariableDeclaration.CreateDataTableObject.TeamMembersDataTable.TableName = _participantDatatable

            For Each ColumnNode In ColumnNames

                If ColumnNode.Attributes("ColumnName") IsNot Nothing Then
                    Dim _ParticipantColumn As New System.Data.DataColumn
                    _ParticipantColumn.ColumnName = ColumnNode.Attributes("ColumnName").Value

                    ' A column named "rowid", in any letter case, becomes auto-increment with step
                    ' 1.
                    If ColumnNode.Attributes("ColumnName").Value.ToString.ToLower = "rowid" Then
                        _ParticipantColumn.AutoIncrement = True
                        _ParticipantColumn.AutoIncrementStep = 1
                    End If
                    CommonVariableDeclaration.CreateDataTableObject.TeamMembersDataTable.Columns.Add(_ParticipantColumn)
                    ColumnCount += 1
                End If

            Next

            ' The new table is registered only when none of this name exists yet. Otherwise the
            ' existing table keeps its columns and rows, and the rows below are appended to it
            ' without clearing.
            If IsNothing(CommonVariableDeclaration.GlobalDataSet.Tables(_participantDatatable)) Then
                CommonVariableDeclaration.GlobalDataSet.Tables.Add(CommonVariableDeclaration.CreateDataTableObject.TeamMembersDataTable)
            End If
            For Each TeamMembersNode In TeamMembersNodes

                Dim _ParticipantRow As System.Data.DataRow = CommonVariableDeclaration.GlobalDataSet.Tables(_participantDatatable).NewRow

                ' Cells are filled by position from 0 to ColumnCount - 1, so the children of each
                ' Participant must follow the column order of the first one.
                For RowColCount = 0 To ColumnCount - 1

                    _ParticipantRow(RowColCount) = TeamMembersNode.ChildNodes.Item(RowColCount).InnerText

                Next

                CommonVariableDeclaration.GlobalDataSet.Tables(_participantDatatable).Rows.Add(_ParticipantRow)
            Next

        Catch ex As Exception
            Log.WriteMessage(" DataSavingManger.FetchParticipantData - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            Throw ex
        Finally
            ReleaseObject(xmlDoc)
            Log.WriteMessage(" DataSavingManger.FetchParticipantData - End ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try


    End Sub

    ''' <summary>
    ''' Rebuilds the presentation settings table as a single row from the flat &lt;Settings&gt; XML.
    ''' </summary>
    Private Sub FetchPresentationSettingsData(ByRef PowerpointShapeObject As Microsoft.Office.Interop.PowerPoint.Shape)

        Log.WriteMessage(" DataSavingManger.FetchPresentationSettingsData - Start ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        Dim myXmlDoc As New XmlDocument
        myXmlDoc.XmlResolver = Nothing
        Dim rows As XmlNodeList
        Dim row As XmlNode
        Dim presentationSettingDataTable As String = String.Empty

        Dim dr As DataRow
        Dim xmlStr As String = String.Empty
        Dim teamOrderOfPres As String
        Try
            presentationSettingDataTable = String.Format("{0}{1}", _presentationIDString, "_PresentationSettingsDataTable")

            ' With slides present the XML comes from the shape. Otherwise it comes from the
            ' SessionPresentationSettingsData tag, read without an emptiness check.
            If _powerPointApplicationObject.ActivePresentation.Slides.Count > 0 Then
                If PowerpointShapeObject.AlternativeText.Equals(String.Empty) = False Then
                    myXmlDoc.InnerXml = PowerpointShapeObject.AlternativeText
                End If
            Else
                xmlStr = _powerPointApplicationObject.ActivePresentation.Tags.Item("SessionPresentationSettingsData")
                myXmlDoc.InnerXml = xmlStr
                    
            End If
            
            ' Each child of Settings is one setting. An empty document leaves this lookup at
            ' Nothing, and the exception is logged and rethrown.
            rows = myXmlDoc.SelectSingleNode("/Settings").ChildNodes

            Dim _TempDataColumn As System.Data.DataColumn

            CreateDataTableObject.PresentationSettingsDataTable = Nothing

            CreateDataTableObject.PresentationSettingsDataTable = New System.Data.DataTable
            CreateDataTableObject.PresentationSettingsDataTable.TableName = presentationSettingDataTable
            For Each row In rows
                _TempDataColumn = New System.Data.DataColumn
                _TempDataColumn.ColumnName = row.LocalName.ToString
                ' A column is added once per distinct element name, so a repeated setting name
                ' does not raise a duplicate-column error.
                If Not CreateDataTableObject.PresentationSettingsDataTable.Columns.Contains(_TempDataColumn.ColumnName) Then
                    CreateDataTableObject.PresentationSettingsDataTable.Columns.Add(_TempDataColumn)
                End If

            Next
            ' The freshly built table is registered only when no table of this name exists. An
            ' existing table keeps its own columns, and values are written into them below.
            If IsNothing(GlobalDataSet.Tables(presentationSettingDataTable)) Then
                GlobalDataSet.Tables.Add(CreateDataTableObject.PresentationSettingsDataTable)
            End If
            ''Keep the current team order so that it can be restored if the saved value is null
            teamOrderOfPres = GlobalDataSet.Tables(presentationSettingDataTable).Rows(0)("teamscoreordertype")

            ' The table is emptied so that it ends with exactly the one row built below. The team
            ' score order is read from the old row before this, because the row is gone
            ' afterwards.
            GlobalDataSet.Tables(presentationSettingDataTable).Rows.Clear()

            dr = GlobalDataSet.Tables(presentationSettingDataTable).NewRow


            For Each row In rows
                ' An assignment to a column the table lacks throws. The empty catch skips that
                ' setting, so unknown names are dropped and the remaining settings still load.
                Try
                    dr(row.Name) = row.InnerText
                Catch
                End Try
            Next

            ''If the team score order value is null then restore the previous value
            If (dr("teamscoreordertype") Is System.DBNull.Value) Then
                ' Falls back to the team score order held before the reload when the stored XML
                ' gave no value for it.
                dr("teamscoreordertype") = teamOrderOfPres
            End If

            ''if pres is open by new builds and again maybe saved by old ppt then set the value
            If Not String.IsNullOrEmpty(dr("ShowControlBar")) AndAlso dr("ShowControlBar").ToString.Contains("Slides with") Then
                ' Any stored value containing "Slides with" is rewritten to "Slides with " &
                ' APPLICATION_NAME & " Objects", so data saved with another wording maps to this
                ' one.
                dr("ShowControlBar") = "Slides with " & APPLICATION_NAME & " Objects"
            End If
            GlobalDataSet.Tables(presentationSettingDataTable).Rows.Add(dr)

        Catch ex As Exception
            Log.WriteMessage(" DataSavingManger.FetchPresentationSettingsData - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            Throw ex
        Finally
            ReleaseObject(myXmlDoc)
            Log.WriteMessage(" DataSavingManger.FetchPresentationSettingsData - End ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try


    End Sub

    ''' <summary>
    ''' Converts the older slide settings layout, with one SlideID element holding many setting
    ''' children, into one SlideID element per setting. Each new element holds slideID, SettingName
    ''' and SettingValue.
    ''' </summary>
    Private Function UpdateXML(OldVerXMLDoc As XmlDocument) As XmlDocument

        Log.WriteMessage(" DataSavingManger.UpdateXML - Start ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        Dim NewXMLDoc As New XmlDocument

        Dim slideIdElement As XmlElement
        Dim RootElement As XmlElement
        Dim xmlInstructions As XmlProcessingInstruction

        Try

            Dim attType As XmlAttribute

            xmlInstructions = NewXMLDoc.CreateProcessingInstruction("xml", "version=""1.0""")
            NewXMLDoc.AppendChild(xmlInstructions)

            RootElement = NewXMLDoc.CreateElement("Settings")
            NewXMLDoc.AppendChild(RootElement)

            ' Each child of Settings is one slide's SlideID element, with its slide number in the
            ' ID attribute.
            Dim rows As System.Xml.XmlNodeList = OldVerXMLDoc.SelectSingleNode("/Settings").ChildNodes
            Dim rowsSlide As System.Xml.XmlNodeList = OldVerXMLDoc.SelectSingleNode("//Settings/SlideID").ChildNodes


            For Each row As XmlNode In rows

                Dim NodeCounter As Integer = 1

                slideIdElement = NewXMLDoc.CreateElement("SlideID")
                attType = NewXMLDoc.CreateAttribute("ID")
                attType.Value = row.Attributes("ID").InnerText
                slideIdElement.Attributes.Append(attType)
                RootElement.AppendChild(slideIdElement)

                ' The first child of each slide is skipped through NodeCounter. Every later child
                ' becomes one setting entry.
                For Each childNode As XmlNode In row.ChildNodes

                    If NodeCounter > 1 Then

                        ' The second child reuses the element created for the slide above. The
                        ' third and later children each get a new SlideID element with the same
                        ' ID.
                        If NodeCounter > 2 Then
                            slideIdElement = NewXMLDoc.CreateElement("SlideID")
                            attType = NewXMLDoc.CreateAttribute("ID")
                            attType.Value = row.Attributes("ID").InnerText
                            slideIdElement.Attributes.Append(attType)
                        End If

                        '==================================================================
                        'Add new nodes from xml. This information was not collected in old xml
                        'Store slide ID 
                        '==================================================================
                        Dim evalName As String = childNode.Name
                        ' Example: <SlideID
                        ' ID="256"><slideID>256</slideID><A>1</A><B>2</B></SlideID> yields two
                        ' SlideID elements with ID 256, holding SettingName A with value 1 and
                        ' SettingName B with value 2.
                        Dim evalValue As String = childNode.InnerText
                        Dim xmlSubElement As XmlElement

                        '==================================================================
                        'SlideID
                        '==================================================================
                        xmlSubElement = NewXMLDoc.CreateElement("slideID")
                        xmlSubElement.InnerText = row.Attributes("ID").InnerText
                        slideIdElement.AppendChild(xmlSubElement)

                        '==================================================================
                        'Setting Name
                        '==================================================================
                        xmlSubElement = NewXMLDoc.CreateElement("SettingName")
                        xmlSubElement.InnerText = evalName
                        slideIdElement.AppendChild(xmlSubElement)

                        '==================================================================
                        'Setting Value
                        '==================================================================
                        xmlSubElement = NewXMLDoc.CreateElement("SettingValue")
                        xmlSubElement.InnerText = evalValue
                        slideIdElement.AppendChild(xmlSubElement)

                        ' Appending an element that is already under the root moves it to the end
                        ' rather than duplicating it, so the reused element from the second child
                        ' still appears once.
                        RootElement.AppendChild(slideIdElement)


                    End If

                    NodeCounter += 1

                Next

            Next

            ' On success the converted document is returned from here. After an exception the
            ' partly built document is returned by the lines below.
            UpdateXML = NewXMLDoc
            Exit Function
        Catch ex As Exception
            Log.WriteMessage(" DataSavingManger.UpdateXML - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

        Log.WriteMessage(" DataSavingManger.UpdateXML - End ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Return NewXMLDoc


    End Function

    ''' <summary>
    ''' Rebuilds the slide settings table from the SlideID layout. Data in the older layout is
    ''' converted first, and IsOldVerPresentation records that this happened.
    ''' </summary>
    Private Sub FetchSlideSettingsData(ByRef PowerpointShapeObject As Microsoft.Office.Interop.PowerPoint.Shape)

        Log.WriteMessage(" DataSavingManger.FetchSlideSettingsData - Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        Dim xmlDoc As New XmlDocument
        xmlDoc.XmlResolver = Nothing
        Dim rows As XmlNodeList
        Dim colm As XmlNodeList
        Dim xmlNode As XmlNode
        Dim slideDataTable As String = String.Empty
        Dim dr As DataRow

        Try

            slideDataTable = String.Format("{0}{1}", _presentationIDString, "_SlideSettingsDataTable")

            If _powerPointApplicationObject.ActivePresentation.Slides.Count > 0 Then
                If PowerpointShapeObject.AlternativeText.Equals(String.Empty) = False Then

                    xmlDoc.InnerXml = PowerpointShapeObject.AlternativeText
                End If
            Else
                ' With no slides the XML comes from the SessionSlideSettingsData tag.
                xmlDoc.InnerXml = _powerPointApplicationObject.ActivePresentation.Tags.Item("SessionSlideSettingsData")
            End If
            
            rows = xmlDoc.SelectSingleNode("/Settings").ChildNodes
            ' Column names come from the children of the first SlideID only. Every other SlideID
            ' must use the same names or the assignments below fail.
            colm = xmlDoc.SelectSingleNode("//Settings/SlideID").ChildNodes

            ' More than three children on the first SlideID is taken as the older layout. The
            ' converted document has exactly three, slideID, SettingName and SettingValue, so the
            ' column list is read again afterwards.
            If colm.Count > 3 Then

                xmlDoc = UpdateXML(xmlDoc)
                IsOldVerPresentation = True

                rows = xmlDoc.SelectSingleNode("/Settings").ChildNodes
                colm = xmlDoc.SelectSingleNode("//Settings/SlideID").ChildNodes

            End If

            Dim _TempDataColumn As System.Data.DataColumn

            CreateDataTableObject.SlideSettingsDataTable = Nothing

            CreateDataTableObject.SlideSettingsDataTable = New System.Data.DataTable
            CreateDataTableObject.SlideSettingsDataTable.TableName = slideDataTable
            For Each xmlNode In colm
                _TempDataColumn = New System.Data.DataColumn
                _TempDataColumn.ColumnName = xmlNode.LocalName.ToString
                CreateDataTableObject.SlideSettingsDataTable.Columns.Add(_TempDataColumn)
            Next
            If IsNothing(GlobalDataSet.Tables(slideDataTable)) Then
                GlobalDataSet.Tables.Add(CreateDataTableObject.SlideSettingsDataTable)
            End If

            ' Existing rows are cleared so the table holds only what this XML describes. An
            ' existing table keeps its own columns.
            GlobalDataSet.Tables(slideDataTable).Rows.Clear()

            For Each row As XmlNode In rows
                dr = GlobalDataSet.Tables(slideDataTable).NewRow

                For Each xmlNode In row.ChildNodes
                    ' Values are assigned by element name. A name with no matching column throws,
                    ' and the whole load is logged and rethrown.
                    dr(xmlNode.Name) = xmlNode.InnerText
                Next

                GlobalDataSet.Tables(slideDataTable).Rows.Add(dr)
            Next

        Catch ex As Exception
            Log.WriteMessage(" DataSavingManger.FetchSlideSettingsData - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            Throw ex
        Finally
            ReleaseObject(xmlDoc)
            Log.WriteMessage(" DataSavingManger.FetchSlideSettingsData - End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try


    End Sub

    ''' <summary>
    ''' Rebuilds the participant info table as a single row from the flat &lt;ParticipantInfo&gt;
    ''' XML.
    ''' </summary>
    Private Sub FetchParticipantInfoData(ByRef PowerpointShapeObject As Microsoft.Office.Interop.PowerPoint.Shape)
        Log.WriteMessage(" DataSavingManger.FetchParticipantInfoData - Start ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        Dim xmlDoc As New XmlDocument
        xmlDoc.XmlResolver = Nothing
        Dim rows As XmlNodeList
        Dim xmlNode As XmlNode
        Dim participantInfoDataTable As String = String.Empty

        Dim dr As DataRow

        Try

            participantInfoDataTable = String.Format("{0}{1}", _presentationIDString, "_ParticipantInfoDataTable")

            If _powerPointApplicationObject.ActivePresentation.Slides.Count > 0 Then

                If PowerpointShapeObject.AlternativeText.Equals(String.Empty) = False Then
                    xmlDoc.InnerXml = PowerpointShapeObject.AlternativeText
                End If

            Else

                ' With no slides, an empty ParticipantInfoData tag raises an exception that is
                ' logged and rethrown to FetchData.
                If _powerPointApplicationObject.ActivePresentation.Tags.Item("ParticipantInfoData") <> "" Then
                    xmlDoc.InnerXml = _powerPointApplicationObject.ActivePresentation.Tags.Item("ParticipantInfoData")
                Else
                    Throw New TalronoExceptions("")
                End If
            End If
            
            ' Each child of the root is both a column and that column's single value.
            rows = xmlDoc.SelectSingleNode("/ParticipantInfo").ChildNodes

            Dim _TempDataColumn As System.Data.DataColumn

            CreateDataTableObject.ParticipantInfoDataTable = Nothing

            CreateDataTableObject.ParticipantInfoDataTable = New System.Data.DataTable
            CreateDataTableObject.ParticipantInfoDataTable.TableName = participantInfoDataTable

            For Each xmlNode In rows
                _TempDataColumn = New System.Data.DataColumn
                _TempDataColumn.ColumnName = xmlNode.LocalName.ToString
                CreateDataTableObject.ParticipantInfoDataTable.Columns.Add(_TempDataColumn)
            Next

            If IsNothing(GlobalDataSet.Tables(participantInfoDataTable)) Then
                GlobalDataSet.Tables.Add(CreateDataTableObject.ParticipantInfoDataTable)
            End If

            ' Clearing first keeps the table at exactly one row after the reload.
            GlobalDataSet.Tables(participantInfoDataTable).Rows.Clear()

            dr = GlobalDataSet.Tables(participantInfoDataTable).NewRow

            ' If an existing table lacks a column named here, the assignment throws and the load
            ' is logged and rethrown.
            For Each xmlNode In rows
                dr(xmlNode.Name) = xmlNode.InnerText
            Next

            GlobalDataSet.Tables(participantInfoDataTable).Rows.Add(dr)

        Catch ex As Exception
            Log.WriteMessage(" DataSavingManger.FetchParticipantInfoData - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            Throw ex
        Finally
            ReleaseObject(xmlDoc)
            Log.WriteMessage(" DataSavingManger.FetchParticipantInfoData - End ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        End Try


    End Sub

    ''' <summary>
    ''' Loads texting slides from the TextingSlidesData presentation tag into the shared dictionary.
    ''' Existing entries are left as they are.
    ''' </summary>
    Private Sub FetchTextingSlideData()
        Dim textingDoc As New XmlDocument
        textingDoc.XmlResolver = Nothing
        Dim answers As XmlNodeList
        Dim textingSlideNodes As XmlNodeList
        Dim answer As XmlNode
        Dim textingSlide As TextingSlide


        Try
            'Compatibility with the older version of the application which stores the answer texts instead of the "A" to "Z" format
            Log.WriteMessage(" DataSavingManger.GetCustomFieldInfoData - Start ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            ' An empty tag raises an exception that only the local catch handles, so a
            ' presentation without texting slides just adds nothing.
            If Not _powerPointApplicationObject.ActivePresentation.Tags.Item("TextingSlidesData") = "" Then
                textingDoc.InnerXml = _powerPointApplicationObject.ActivePresentation.Tags.Item("TextingSlidesData")
                textingSlideNodes = textingDoc.SelectSingleNode("//TextingSlides").ChildNodes
            Else
                Throw New TalronoExceptions("")
            End If
            For Each textingSlideNode As XmlNode In textingSlideNodes
                answers = textingSlideNode.ChildNodes
                textingSlide = New TextingSlide

                ' Children are matched by local name, not position, so their order does not matter
                ' and unknown elements are ignored.
                For Each answer In answers
                    If answer.LocalName.ToString.Equals("TimeStamps") Then
                        textingSlide.TimeStamps = answer.InnerText
                    ElseIf answer.LocalName.ToString.Equals("SlideID") Then
                        textingSlide.slideID = answer.InnerText
                    ElseIf answer.LocalName.ToString.Equals("ResponseOrder") Then
                        textingSlide.ResponseOrder = answer.InnerText
                    ElseIf answer.LocalName.ToString.Equals("Answer") Then
                        ' Answer elements are appended in document order, rebuilding the list in
                        ' the order GetTextingSlideData wrote it.
                        textingSlide.answersStringList.Add(answer.InnerText)
                    ElseIf answer.LocalName.ToString.Equals("ToggleButtonHits") Then
                        textingSlide.toggleButtonHits = answer.InnerText
                    End If
                Next
                ' The key is the presentation ID followed by the slide ID, the form
                ' GetTextingSlideData's Contains check matches. A slide already in the dictionary
                ' keeps its current object.
                If Not dictTextingSlideObjs.ContainsKey(_presentationIDString + textingSlide.slideID) Then
                    dictTextingSlideObjs.Add(_presentationIDString + textingSlide.slideID, textingSlide)
                End If
            Next
        Catch ex As Exception
            Log.WriteMessage(" DataSavingManger.GetCustomFieldInfoData - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        End Try
        Log.WriteMessage(" DataSavingManger.GetCustomFieldInfoData - End ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

    End Sub

    ''' <summary>
    ''' Rebuilds the custom field table from &lt;CustomFields&gt;, one row per CustomField. When the
    ''' alternative text is empty, the shape's visible text is used instead.
    ''' </summary>
    Private Sub FetchCustomFieldInfoData(ByRef PowerpointShapeObject As Microsoft.Office.Interop.PowerPoint.Shape)

        Log.WriteMessage(" DataSavingManger.FetchCustomFieldInfoData - Start ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        Dim xmlDoc As New XmlDocument
        xmlDoc.XmlResolver = Nothing
        Dim rows As XmlNodeList
        Dim xmlSlideID As XmlNodeList
        Dim xmlField, xmlNode As XmlNode
        Dim customFieldDataTable As String = String.Empty

        Dim dr As DataRow

        Try

            customFieldDataTable = String.Format("{0}{1}", _presentationIDString, "_CustomFieldInfoDataTable")

            If _powerPointApplicationObject.ActivePresentation.Slides.Count > 0 Then

                If PowerpointShapeObject.AlternativeText.Equals(String.Empty) = False Then

                    xmlDoc.InnerXml = PowerpointShapeObject.AlternativeText
                Else

                    ' The XML is read from the shape's visible text, moved into its alternative
                    ' text, and the visible text is then cleared, so later loads find it in the
                    ' alternative text.
                    xmlDoc.InnerXml = PowerpointShapeObject.TextFrame.TextRange.Text
                    PowerpointShapeObject.AlternativeText = PowerpointShapeObject.TextFrame.TextRange.Text
                    PowerpointShapeObject.TextFrame.TextRange.Text = String.Empty
                End If

            Else

                If _powerPointApplicationObject.ActivePresentation.Tags.Item("CustomFieldInfoData") <> "" Then
                    xmlDoc.InnerXml = _powerPointApplicationObject.ActivePresentation.Tags.Item("CustomFieldInfoData")
                Else
                    Throw New TalronoExceptions("")
                End If

            End If

            rows = xmlDoc.SelectSingleNode("/CustomFields").ChildNodes
            ' Column names come from the children of the first CustomField. The FieldID attribute
            ' written on save is not turned into a column.
            xmlSlideID = xmlDoc.SelectSingleNode("//CustomFields/CustomField").ChildNodes

            Dim _TempDataColumn As System.Data.DataColumn

            CreateDataTableObject.CustomFieldInfoDataTable = Nothing

            CreateDataTableObject.CustomFieldInfoDataTable = New System.Data.DataTable
            CreateDataTableObject.CustomFieldInfoDataTable.TableName = customFieldDataTable

            For Each xmlNode In xmlSlideID
                _TempDataColumn = New System.Data.DataColumn
                _TempDataColumn.ColumnName = xmlNode.LocalName.ToString
                CreateDataTableObject.CustomFieldInfoDataTable.Columns.Add(_TempDataColumn)
            Next

            If IsNothing(GlobalDataSet.Tables(customFieldDataTable)) Then
                GlobalDataSet.Tables.Add(CreateDataTableObject.CustomFieldInfoDataTable)
            End If

            ' Rows are cleared before the reload, so the table ends with one row per CustomField
            ' in the XML.
            GlobalDataSet.Tables(customFieldDataTable).Rows.Clear()

            For Each xmlField In rows

                dr = GlobalDataSet.Tables(customFieldDataTable).NewRow

                ' Values are assigned by element name. A name missing from the table's columns
                ' throws, and the load is logged and rethrown.
                For Each xmlNode In xmlField.ChildNodes
                    dr(xmlNode.Name) = xmlNode.InnerText
                Next

                GlobalDataSet.Tables(customFieldDataTable).Rows.Add(dr)

            Next

        Catch ex As Exception
            Log.WriteMessage(" DataSavingManger.FetchCustomFieldInfoData - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            Throw ex
        Finally
            ReleaseObject(xmlDoc)
            Log.WriteMessage(" DataSavingManger.FetchCustomFieldInfoData - End ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try


    End Sub

    ''' <summary>
    ''' Rebuilds the close-ended descriptor table from &lt;CloseEndedDescriptors&gt;. Columns come
    ''' from the ColumnName attributes and cell values from child position.
    ''' </summary>
    Private Sub FetchCloseEndedDescriptorData(ByRef PowerpointShapeObject As Microsoft.Office.Interop.PowerPoint.Shape)

        Log.WriteMessage(" DataSavingManger.FetchCloseEndedDescriptorData - Start ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        Dim xmlDoc As New XmlDocument
        xmlDoc.XmlResolver = Nothing
        Dim ColumnNames As XmlNodeList
        Dim ColumnNode As XmlNode
        Dim ColumnCount As Integer
        Dim RowColCount As Integer
        Dim _descriptorDataTable As String = String.Empty

        Try

            _descriptorDataTable = String.Format("{0}{1}", _presentationIDString, "_CloseEndedDescriptorsDataTable")

            If _powerPointApplicationObject.ActivePresentation.Slides.Count > 0 Then

                If PowerpointShapeObject.AlternativeText.Equals(String.Empty) = False Then

                    xmlDoc.InnerXml = PowerpointShapeObject.AlternativeText

                End If
            Else
                If _powerPointApplicationObject.ActivePresentation.Tags.Item("SessionCloseEndedDescriptorsData") <> "" Then
                    xmlDoc.InnerXml = _powerPointApplicationObject.ActivePresentation.Tags.Item("SessionCloseEndedDescriptorsData")
                Else
                    Throw New TalronoExceptions("")
                End If
            End If

            ' The first Descriptor sets the columns. When there is none, SelectSingleNode returns
            ' Nothing and the access throws.
            ColumnNames = xmlDoc.SelectSingleNode("/CloseEndedDescriptors/Descriptor").ChildNodes
            Dim descriptorNodes As XmlNodeList = xmlDoc.SelectNodes("/CloseEndedDescriptors/Descriptor")

            If CommonVariableDeclaration.CreateDataTableObject Is Nothing Then
                CommonVariableDeclaration.CreateDataTableObject = New CreateDataTable
            End If

            CommonVariableDeclaration.CreateDataTableObject.closeEndedDescriptorDataTable = Nothing

            CommonVariableDeclaration.CreateDataTableObject.closeEndedDescriptorDataTable = New System.Data.DataTable
            CommonVariableDeclaration.CreateDataTableObject.closeEndedDescriptorDataTable.TableName = _descriptorDataTable

            For Each ColumnNode In ColumnNames

                ' Only children that carry a ColumnName attribute become columns, and ColumnCount
                ' counts just those, which sets how many positions each row reads.
                If ColumnNode.Attributes("ColumnName") IsNot Nothing Then
                    Dim descriptorColumn As New System.Data.DataColumn
                    descriptorColumn.ColumnName = ColumnNode.Attributes("ColumnName").Value
                    CommonVariableDeclaration.CreateDataTableObject.closeEndedDescriptorDataTable.Columns.Add(descriptorColumn)
                    ColumnCount += 1
                End If

            Next

            ' An existing table of this name is kept and appended to, not cleared. The new table
            ' is registered only when none exists.
            If IsNothing(CommonVariableDeclaration.GlobalDataSet.Tables(_descriptorDataTable)) Then
                CommonVariableDeclaration.GlobalDataSet.Tables.Add(CommonVariableDeclaration.CreateDataTableObject.closeEndedDescriptorDataTable)
            End If

            For Each descriptorNode As XmlNode In descriptorNodes

                Dim descriptorRow As DataRow = CommonVariableDeclaration.GlobalDataSet.Tables(_descriptorDataTable).NewRow

                ' Cells are filled by position, so each Descriptor's children must follow the
                ' first one's order.
                For RowColCount = 0 To ColumnCount - 1

                    descriptorRow(RowColCount) = descriptorNode.ChildNodes.Item(RowColCount).InnerText

                Next

                CommonVariableDeclaration.GlobalDataSet.Tables(_descriptorDataTable).Rows.Add(descriptorRow)
            Next

        Catch ex As Exception
            Log.WriteMessage(" DataSavingManger.FetchCloseEndedDescriptorData - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            Throw ex
        Finally
            ReleaseObject(xmlDoc)
            Log.WriteMessage(" DataSavingManger.FetchCloseEndedDescriptorData - End ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try


    End Sub

    ''' <summary>
    ''' Rebuilds the group weight table from &lt;AllGroupWeight&gt; with the same column-attribute
    ''' and positional-row rules as the descriptor table.
    ''' </summary>
    Private Sub FetchGroupWeightData(ByRef PowerpointShapeObject As Microsoft.Office.Interop.PowerPoint.Shape)

        Log.WriteMessage(" DataSavingManger.FetchGroupWeightData - Start ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        Dim xmlDoc As New XmlDocument
        xmlDoc.XmlResolver = Nothing
        Dim ColumnNames As XmlNodeList
        Dim ColumnNode As XmlNode
        Dim ColumnCount As Integer
        Dim RowColCount As Integer
        Dim _groupDataTable As String = String.Empty

        Try

            _groupDataTable = String.Format("{0}{1}", _presentationIDString, "_GroupWeightDataTable")

            If _powerPointApplicationObject.ActivePresentation.Slides.Count > 0 Then

                If PowerpointShapeObject.AlternativeText.Equals(String.Empty) = False Then

                    xmlDoc.InnerXml = PowerpointShapeObject.AlternativeText
                Else

                    ' An empty alternative text falls back to the shape's visible text, which is
                    ' then moved into the alternative text and cleared from view.
                    xmlDoc.InnerXml = PowerpointShapeObject.TextFrame.TextRange.Text
                    PowerpointShapeObject.AlternativeText = PowerpointShapeObject.TextFrame.TextRange.Text
                    PowerpointShapeObject.TextFrame.TextRange.Text = String.Empty
                End If

            Else

                If _powerPointApplicationObject.ActivePresentation.Tags.Item("SessionGroupWeightData") <> "" Then

                    xmlDoc.InnerXml = _powerPointApplicationObject.ActivePresentation.Tags.Item("SessionGroupWeightData")
                Else
                    Throw New TalronoExceptions("")
                End If

            End If

            ColumnNames = xmlDoc.SelectSingleNode("/AllGroupWeight/GroupWeight").ChildNodes
            Dim groupWeightNodes As XmlNodeList = xmlDoc.SelectNodes("/AllGroupWeight/GroupWeight")

            If CommonVariableDeclaration.CreateDataTableObject Is Nothing Then
                CommonVariableDeclaration.CreateDataTableObject = New CreateDataTable
            End If

            CommonVariableDeclaration.CreateDataTableObject.groupWeightDataTable = Nothing

            CommonVariableDeclaration.CreateDataTableObject.groupWeightDataTable = New System.Data.DataTable
            CommonVariableDeclaration.CreateDataTableObject.groupWeightDataTable.TableName = _groupDataTable

            For Each ColumnNode In ColumnNames

                If ColumnNode.Attributes("ColumnName") IsNot Nothing Then

                    Dim _GroupColumn As New System.Data.DataColumn

                    _GroupColumn.ColumnName = ColumnNode.Attributes("ColumnName").Value
                    CommonVariableDeclaration.CreateDataTableObject.groupWeightDataTable.Columns.Add(_GroupColumn)
                    ColumnCount += 1

                End If

            Next

            ' An existing table is kept and its rows are not cleared, so rows loaded here are
            ' added after any already present.
            If IsNothing(CommonVariableDeclaration.GlobalDataSet.Tables(_groupDataTable)) Then
                CommonVariableDeclaration.GlobalDataSet.Tables.Add(CommonVariableDeclaration.CreateDataTableObject.groupWeightDataTable)
            End If

            For Each groupWeightNode As XmlNode In groupWeightNodes

                Dim _GroupRow As DataRow = CommonVariableDeclaration.GlobalDataSet.Tables(_groupDataTable).NewRow

                For RowColCount = 0 To ColumnCount - 1
                    _GroupRow(RowColCount) = groupWeightNode.ChildNodes.Item(RowColCount).InnerText
                Next

                CommonVariableDeclaration.GlobalDataSet.Tables(_groupDataTable).Rows.Add(_GroupRow)

            Next

        Catch ex As Exception
            Log.WriteMessage(" DataSavingManger.FetchGroupWeightData - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            Throw ex
        Finally
            ReleaseObject(xmlDoc)
            Log.WriteMessage(" DataSavingManger.FetchGroupWeightData - End ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the slide descriptor table from &lt;AllSlideDescriptor&gt; with the same
    ''' column-attribute and positional-row rules as the close-ended descriptor table.
    ''' </summary>
    Private Sub FetchSlideDescriptorData(ByRef PowerpointShapeObject As Microsoft.Office.Interop.PowerPoint.Shape)

        Log.WriteMessage(" DataSavingManger.FetchSlideDescriptorData - Start ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        Dim xmlDoc As New XmlDocument
        xmlDoc.XmlResolver = Nothing
        Dim ColumnNames As XmlNodeList
        Dim ColumnNode As XmlNode
        Dim ColumnCount As Integer
        Dim RowColCount As Integer
        Dim _slideDescriptorTableName As String = String.Empty

        Try

            _slideDescriptorTableName = String.Format("{0}{1}", _presentationIDString, "_SlideDescriptorDataTable")

            If _powerPointApplicationObject.ActivePresentation.Slides.Count > 0 Then

                If PowerpointShapeObject.AlternativeText.Equals(String.Empty) = False Then

                    xmlDoc.InnerXml = PowerpointShapeObject.AlternativeText

                End If
            Else
                If _powerPointApplicationObject.ActivePresentation.Tags.Item("SessionSlideDescriptorData") <> "" Then
                    xmlDoc.InnerXml = _powerPointApplicationObject.ActivePresentation.Tags.Item("SessionSlideDescriptorData")
                Else
                    Throw New TalronoExceptions("")
                End If
            End If

            ColumnNames = xmlDoc.SelectSingleNode("/AllSlideDescriptor/SlideDescriptor").ChildNodes
            Dim descriptorNodes As XmlNodeList = xmlDoc.SelectNodes("/AllSlideDescriptor/SlideDescriptor")

            If CommonVariableDeclaration.CreateDataTableObject Is Nothing Then
                CommonVariableDeclaration.CreateDataTableObject = New CreateDataTable
            End If

            CommonVariableDeclaration.CreateDataTableObject.slideDescriptorsDataTable = Nothing

            CommonVariableDeclaration.CreateDataTableObject.slideDescriptorsDataTable = New System.Data.DataTable
            CommonVariableDeclaration.CreateDataTableObject.slideDescriptorsDataTable.TableName = _slideDescriptorTableName

            For Each ColumnNode In ColumnNames

                If ColumnNode.Attributes("ColumnName") IsNot Nothing Then
                    Dim slideDescriptorColumn As New System.Data.DataColumn
                    slideDescriptorColumn.ColumnName = ColumnNode.Attributes("ColumnName").Value
                    CommonVariableDeclaration.CreateDataTableObject.slideDescriptorsDataTable.Columns.Add(slideDescriptorColumn)
                    ColumnCount += 1
                End If

            Next

            ' Registered only when absent. An existing table keeps its current rows and receives
            ' these as well.
            If IsNothing(CommonVariableDeclaration.GlobalDataSet.Tables(_slideDescriptorTableName)) Then
                CommonVariableDeclaration.GlobalDataSet.Tables.Add(CommonVariableDeclaration.CreateDataTableObject.slideDescriptorsDataTable)
            End If

            For Each descriptorNode As XmlNode In descriptorNodes

                Dim descriptorRow As DataRow = CommonVariableDeclaration.GlobalDataSet.Tables(_slideDescriptorTableName).NewRow

                For RowColCount = 0 To ColumnCount - 1

                    descriptorRow(RowColCount) = descriptorNode.ChildNodes.Item(RowColCount).InnerText

                Next

                CommonVariableDeclaration.GlobalDataSet.Tables(_slideDescriptorTableName).Rows.Add(descriptorRow)
            Next

        Catch ex As Exception
            Log.WriteMessage(" DataSavingManger.FetchSlideDescriptorData - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            Throw ex
        Finally
            ReleaseObject(xmlDoc)
            Log.WriteMessage(" DataSavingManger.FetchSlideDescriptorData - End ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try


    End Sub

    ''' <summary>
    ''' Rebuilds the team names table as a single row from the flat &lt;TeamNames&gt; XML.
    ''' </summary>
    Private Sub FetchTeamNamesData(ByRef PowerpointShapeObject As Microsoft.Office.Interop.PowerPoint.Shape)

        Log.WriteMessage(" DataSavingManger.FetchTeamNamesData - Start ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        Dim xmlDoc As New XmlDocument
        xmlDoc.XmlResolver = Nothing
        Dim rows As XmlNodeList
        Dim xmlNode As XmlNode
        Dim teamNamesDataTable As String = String.Empty
        Dim dr As DataRow
        Dim xmlStr As String = String.Empty

        Try

            teamNamesDataTable = String.Format("{0}{1}", _presentationIDString, "_TeamNamesTable")

            If _powerPointApplicationObject.ActivePresentation.Slides.Count > 0 Then

                If PowerpointShapeObject.AlternativeText.Equals(String.Empty) = False Then
                    xmlDoc.InnerXml = PowerpointShapeObject.AlternativeText
                End If

            Else
                ' With no slides the TeamNamesData tag is required, and an empty tag raises an
                ' exception that is logged and rethrown.
                If _powerPointApplicationObject.ActivePresentation.Tags.Item("TeamNamesData") <> "" Then
                    xmlStr = _powerPointApplicationObject.ActivePresentation.Tags.Item("TeamNamesData")
                    xmlDoc.InnerXml = xmlStr
                Else
                    Throw New TalronoExceptions("")
                End If

            End If
            
            rows = xmlDoc.SelectSingleNode("/TeamNames").ChildNodes

            Dim _TempDataColumn As System.Data.DataColumn

            CreateDataTableObject.TeamNamesDataTable = Nothing

            CreateDataTableObject.TeamNamesDataTable = New System.Data.DataTable
            CreateDataTableObject.TeamNamesDataTable.TableName = teamNamesDataTable

            For Each xmlNode In rows
                _TempDataColumn = New System.Data.DataColumn
                _TempDataColumn.ColumnName = xmlNode.LocalName.ToString
                CreateDataTableObject.TeamNamesDataTable.Columns.Add(_TempDataColumn)
            Next

            If IsNothing(GlobalDataSet.Tables(teamNamesDataTable)) Then
                GlobalDataSet.Tables.Add(CreateDataTableObject.TeamNamesDataTable)
            End If

            ' Clearing first keeps the table at exactly one row. The values then go into it by
            ' element name.
            GlobalDataSet.Tables(teamNamesDataTable).Rows.Clear()

            dr = GlobalDataSet.Tables(teamNamesDataTable).NewRow

            For Each xmlNode In rows
                dr(xmlNode.Name) = xmlNode.InnerText
            Next

            GlobalDataSet.Tables(teamNamesDataTable).Rows.Add(dr)

        Catch ex As Exception
            Log.WriteMessage(" DataSavingManger.FetchTeamNamesData - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            Throw ex
        Finally
            ReleaseObject(xmlDoc)
            Log.WriteMessage(" DataSavingManger.FetchTeamNamesData - End ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the slide master table from the flat &lt;SlideMaster&gt; XML, splitting it into
    ''' rows on the tagSlideID and slideID names.
    ''' </summary>
    Private Sub FetchSlideMasterData(ByRef PowerpointShapeObject As Microsoft.Office.Interop.PowerPoint.Shape)

        Log.WriteMessage(" DataSavingManger.FetchSlideMasterData - Start ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

        Dim xmlDoc As New XmlDocument
        xmlDoc.XmlResolver = Nothing
        Dim rows As XmlNodeList
        Dim xmlNode As XmlNode
        Dim slideMasterDataTable As String = String.Empty
        Dim dr As DataRow
        Dim xmlStr As String = String.Empty

        Try

            slideMasterDataTable = String.Format("{0}{1}", _presentationIDString, "_SlideMasterDataTable")

            If _powerPointApplicationObject.ActivePresentation.Slides.Count > 0 Then

                If PowerpointShapeObject.AlternativeText.Equals(String.Empty) = False Then
                    xmlDoc.InnerXml = PowerpointShapeObject.AlternativeText
                End If

            Else

                xmlStr = _powerPointApplicationObject.ActivePresentation.Tags.Item("SessionSlideMasterData")
                xmlDoc.InnerXml = xmlStr

            End If
            
            rows = xmlDoc.SelectSingleNode("/SlideMaster").ChildNodes

            ' When the table is missing, CreateDataTableObject.CreateSlideMasterTable is relied on
            ' to provide it before rows are cleared.
            If CommonVariableDeclaration.GlobalDataSet.Tables(slideMasterDataTable) Is Nothing Then
                CommonVariableDeclaration.CreateDataTableObject.SlideMasterDataTable = Nothing
                CommonVariableDeclaration.CreateDataTableObject.CreateSlideMasterTable()
            End If

            CommonVariableDeclaration.GlobalDataSet.Tables(slideMasterDataTable).Rows.Clear()
            dr = Nothing
            ' dr starts as Nothing, so the first child must be tagSlideID. Any other first name
            ' makes the assignment below throw, and the load is logged and rethrown.
            For Each xmlNode In rows
                'If the tag slide node starts then create a new row
                If xmlNode.Name = "tagSlideID" Then
                    ' Each tagSlideID opens a new row, matching the column order
                    ' GetSlideMasterData writes.
                    dr = CommonVariableDeclaration.GlobalDataSet.Tables(slideMasterDataTable).NewRow
                End If
                ' Values go into the current row by element name, so every name between tagSlideID
                ' and slideID must be a column of the table.
                dr(xmlNode.Name) = xmlNode.InnerText
                ''if Name is slide ID then this is the end of xml Node so add the slide to datatable
                If xmlNode.Name = "slideID" Then
                    ' slideID closes the row and adds it. Children after the last slideID are
                    ' assigned to a row that is never added.
                    CommonVariableDeclaration.GlobalDataSet.Tables(slideMasterDataTable).Rows.Add(dr)
                End If
            Next

        Catch ex As Exception
            Log.WriteMessage(" DataSavingManger.FetchSlideMasterData - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            Throw ex
        Finally
            ReleaseObject(xmlDoc)
            Log.WriteMessage(" DataSavingManger.FetchSlideMasterData - End ", TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
    End Sub

#End Region

#End Region

#End Region

End Class
