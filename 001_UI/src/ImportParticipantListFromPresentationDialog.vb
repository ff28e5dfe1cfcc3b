' Lets the user pick a PowerPoint file, opens it through PowerPoint automation and reads the
' participant data saved in it, then passes that data on to
' ViewExistingParticipantsDialog.DefInstance. Browse fills the path box. Next checks the path,
' opens the presentation and looks up four named shapes on slide 1. It reads each entry through
' SavedData, which falls back to custom XML parts, and turns the participant XML into a DataTable
' in ImportParticipantData. Every way out sets one of the shared navigation flags and then
' disposes the form, so DefInstance builds a fresh form the next time it is read.
Imports Microsoft.Office.Interop
Imports System.IO
Imports System.Xml
Imports System.Windows.Forms
''' <summary>
''' The form is reached through the shared DefInstance rather than kept by callers, because every
''' navigation handler disposes it.
''' </summary>
Public Class ImportParticipantListFromPresentationDialog
#Region " Member Variables "
    ''' <summary>
    ''' Backing field for DefInstance; it may still point at a disposed form until the getter
    ''' replaces it.
    ''' </summary>
    Private Shared m_vb6FormDefInstance As ImportParticipantListFromPresentationDialog
    ''' <summary>
    ''' Set in btnNext_Click; SavedData reads from it, so SavedData is only valid after a
    ''' presentation has been opened there.
    ''' </summary>
    Private _powerpointApplicationObject As PowerPoint.Application
#End Region
#Region " Properties "
    ''' <summary>
    ''' Creates the form lazily and again after disposal, so a path typed in an earlier, disposed
    ''' instance never carries over.
    ''' </summary>
    Public Shared Property DefInstance() As ImportParticipantListFromPresentationDialog
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_vb6FormDefInstance = New ImportParticipantListFromPresentationDialog
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal value As ImportParticipantListFromPresentationDialog)
            ' Assigning Nothing here makes the next read build a new form.
            m_vb6FormDefInstance = value
        End Set
    End Property
#End Region

#Region " Constructor "
    Public Sub New()
        MyBase.New()
        'This call is required by the designer.
        System.Threading.Thread.CurrentThread.CurrentUICulture = System.Threading.Thread.CurrentThread.CurrentCulture
        InitializeComponent()
    End Sub
#End Region

#Region " Class Methods "
#Region " ButtonBrowse_Click "
    ''' <summary>
    ''' Shows FileOpendialogBox to select the 
    ''' PowerPoint presentation.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim ofdFileDialogBox As OpenFileDialog
        Try
            log.WriteMessage(" ImportParticipantListFromPresentationDialog.btnBrowse_Click -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
            ofdFileDialogBox = New OpenFileDialog()
            ofdFileDialogBox.Filter = "PPT File(PowerPoint)(*.ppt,*.pptx)|*.ppt;*.pptx"
            ' The dialog result is not checked; a fresh dialog keeps an empty FileName on Cancel,
            ' so the test below also covers cancelling.
            ofdFileDialogBox.ShowDialog()
            If ofdFileDialogBox.FileName <> "" Then
                Me.txtFileName.Text = ofdFileDialogBox.FileName
                ' GetFilePath keeps only the folder part, trailing backslash included, in the
                ' shared BrowsePPTFileLocation.
                BrowsePPTFileLocation = GetFilePath(ofdFileDialogBox.FileName)
            End If
            ReleaseObject(ofdFileDialogBox)
        Catch ex As Exception
            log.WriteMessage(" ImportParticipantListFromPresentationDialog.btnBrowse_Click - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        log.WriteMessage(" ImportParticipantListFromPresentationDialog.btnBrowse_Click -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
#End Region

#Region " btnBack_Click "
    ''' <summary>
    ''' Returns to the participant list source selection when back button is clicked.
    ''' </summary>
    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click, Button1.Click
        Try
            log.WriteMessage(" ImportParticipantListFromPresentationDialog.btnBack_Click -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
            ParticipantListSourceBoolean = True
            Dispose()
        Catch ex As Exception
            log.WriteMessage(" ImportParticipantListFromPresentationDialog.btnBack_Click - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        log.WriteMessage(" ImportParticipantListFromPresentationDialog.btnBack_Click -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
#End Region
#Region " On KeyDown "
    ''' <summary>
    ''' Function to call the escape button function by  handeling the KeyDown Event.
    ''' </summary>
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        Try
            ' The base call comes first so that KeyDown handlers attached to the form still run
            ' before Escape disposes it.
            MyBase.OnKeyDown(e)
            If e.KeyCode = Keys.Escape Then
                Try
                    log.WriteMessage(" ImportParticipantListFromPresentationDialog.OnKeyDown -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)

                    ' Escape behaves exactly like the back button: it sets the same flag and
                    ' disposes the form.
                    ParticipantListSourceBoolean = True
                    Me.Dispose()

                Catch ex As Exception
                    log.WriteMessage(" ImportParticipantListFromPresentationDialog.OnKeyDown - Exception1: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
                End Try
            End If
        Catch ex As Exception
            log.WriteMessage(" ImportParticipantListFromPresentationDialog.OnKeyDown - Exception2: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        log.WriteMessage(" ImportParticipantListFromPresentationDialog.OnKeyDown -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
#End Region
#Region " btnNext_Click "
    ''' <summary>
    ''' Loads the participant data into the "ViewExistingParticipantsDialog".
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click, Button2.Click
        Dim participantInfoShapeObject As PowerPoint.Shape = Nothing
        Dim presentationParticipantDataShapeObject As PowerPoint.Shape = Nothing
        Dim participantCustomInfoShapeObject As PowerPoint.Shape = Nothing
        Dim sessionCloseEndedDescriptorsShapeObject As PowerPoint.Shape = Nothing
        Try
            log.WriteMessage(" ImportParticipantListFromPresentationDialog.btnNext_Click -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Trim makes a path of only spaces count as blank, although the existence check below
            ' uses the untrimmed text.
            If String.IsNullOrEmpty(Trim(Me.txtFileName.Text)) Then
                MessageBox.Show(My.Resources.BlankFileNameMessage, CType(GetResourceObject("APPLICATION_NAME"), String), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.txtFileName.Focus()
                log.WriteMessage(" ImportParticipantListFromPresentationDialog.btnNext_Click -  Return in Middle 1", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
                Exit Sub
            End If
            If (Not System.IO.File.Exists(Me.txtFileName.Text)) Then
                ' The box offers only OK, so a missing file always ends the method here.
                If (MessageBox.Show(My.Resources.FileNotExistsMessage, CType(GetResourceObject("APPLICATION_NAME"), String), MessageBoxButtons.OK, MessageBoxIcon.Error) = DialogResult.OK) Then
                    Me.txtFileName.Focus()
                    log.WriteMessage(" ImportParticipantListFromPresentationDialog.btnNext_Click -  Return in Middle 2", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
                    Exit Sub
                End If
            End If
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            ' The three msoFalse values open the file as not read-only, not untitled and without a
            ' window, so it stays hidden from the user.
            _powerpointApplicationObject.Presentations.Open(Me.txtFileName.Text, Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoFalse)
            Try
                ' The newly opened presentation is taken to be the last one in Presentations. Both
                ' required shapes share one Try, so if the first lookup fails the second is never
                ' tried, and both then fall back to custom XML in SavedData.
                participantInfoShapeObject = _powerpointApplicationObject.Presentations(_powerpointApplicationObject.Presentations.Count).Slides(1).Shapes("ParticipantInfoData")
                presentationParticipantDataShapeObject = _powerpointApplicationObject.Presentations(_powerpointApplicationObject.Presentations.Count).Slides(1).Shapes("SessionParticipantData")
            Catch ex As Exception
                log.WriteMessage(" ImportParticipantListFromPresentationDialog.btnNext_Click - Exception1: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
            End Try
            Try
                ' Optional entries each get their own Try, so a missing shape leaves only that
                ' variable as Nothing.
                participantCustomInfoShapeObject = _powerpointApplicationObject.Presentations(_powerpointApplicationObject.Presentations.Count).Slides(1).Shapes("CustomFieldInfoData")
            Catch ex As Exception
                log.WriteMessage(" ImportParticipantListFromPresentationDialog.btnNext_Click - Exception2: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
            End Try
            Try
                sessionCloseEndedDescriptorsShapeObject = _powerpointApplicationObject.Presentations(_powerpointApplicationObject.Presentations.Count).Slides(1).Shapes("SessionCloseEndedDescriptorsData")
            Catch ex As Exception
                log.WriteMessage(" ImportParticipantListFromPresentationDialog.btnNext_Click - Exception3: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
            End Try

            ' The message box offers only OK, so this check always leaves the method. Exit Sub
            ' still runs the Finally block, which releases the shapes. Each entry is read through
            ' SavedData, from its shape or else from its custom XML part.
            If IsNothing(SavedData(participantInfoShapeObject, "ParticipantInfoData")) Then
                If (MessageBox.Show(My.Resources.ParticipantListNotExistsMessage, CType(GetResourceObject("APPLICATION_NAME"), String), MessageBoxButtons.OK, MessageBoxIcon.Error) = DialogResult.OK) Then
                    Exit Sub
                End If
            End If

            ' Same check for the participant table itself, shown with a warning icon instead of an
            ' error icon.
            If IsNothing(SavedData(presentationParticipantDataShapeObject, "SessionParticipantData")) Then
                If (MessageBox.Show(My.Resources.ParticipantListNotExistsMessage, CType(GetResourceObject("APPLICATION_NAME"), String), MessageBoxButtons.OK, MessageBoxIcon.Warning) = DialogResult.OK) Then
                    Exit Sub
                End If
            End If
            ' SavedData is called again rather than reusing the earlier result.
            ' ImportParticipantData swallows its own errors, so malformed XML yields a partly
            ' built or empty table rather than reaching the Catch below.
            ViewExistingParticipantsDialog.DefInstance.ParticipantistDataGridView.DataSource = ImportParticipantData(SavedData(presentationParticipantDataShapeObject, "SessionParticipantData"))
            ' May be Nothing when the presentation has neither the shape nor a custom XML part for
            ' custom fields; unlike the descriptors below, it is not defaulted.
            ViewExistingParticipantsDialog.DefInstance.CustomFieldInfoData = SavedData(participantCustomInfoShapeObject, "CustomFieldInfoData")

            ' The participant info is there, because its absence already returned above.
            ViewExistingParticipantsDialog.DefInstance.ParticipantInfoData = SavedData(participantInfoShapeObject, "ParticipantInfoData")
            ' Absent descriptors become an empty string, so the receiving dialog never gets
            ' Nothing here.
            ViewExistingParticipantsDialog.DefInstance.DescriptorsData = If(SavedData(sessionCloseEndedDescriptorsShapeObject, "SessionCloseEndedDescriptorsData"), String.Empty)


            ' The path is stored trimmed, while the existence check above used the raw text.
            ViewExistingParticipantsDialog.DefInstance.FilePath = Trim(txtFileName.Text)
            ViewExistingParticipantsBoolean = True
            Me.Dispose()

        Catch ex As Exception
            log.WriteMessage(" ImportParticipantListFromPresentationDialog.btnNext_Click - Exception4: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
            ' The resource message contains a fixed product name, which is replaced with
            ' APPLICATION_NAME for both the text and the caption.
            MessageBox.Show(My.Resources.ErrorOnImportingMessage.Replace("EZ-VOTE", APPLICATION_NAME), APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Clearing the path makes the user browse or type again before retrying.
            Me.txtFileName.Text = ""
            txtFileName.Focus()
        Finally
            ' Runs on every exit, including the Exit Sub branches and exceptions; ReleaseObject is
            ' given Nothing for shapes that were never found.
            ReleaseObject(participantInfoShapeObject)
            ReleaseObject(presentationParticipantDataShapeObject)
            ReleaseObject(participantCustomInfoShapeObject)
            ReleaseObject(sessionCloseEndedDescriptorsShapeObject)
            log.WriteMessage(" ImportParticipantListFromPresentationDialog.btnNext_Click -  End", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub
#End Region
#Region " MainMenuToolStripButton_Click "
    ''' <summary>
    ''' Returns to the participant list management when the user clicks on menu icon in header.
    ''' </summary>
    Private Sub MainMenuToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MainMenuToolStripButton.Click
        Try
            log.WriteMessage(" ImportParticipantListFromPresentationDialog.MainMenuToolStripButton_Click -  Start", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Sets a different flag from Back and Escape, which selects the participant list
            ' management screen instead of the source selection.
            ManageParticipantListBoolean = True
            Me.Dispose()
        Catch ex As Exception
            log.WriteMessage(" ImportParticipantListFromPresentationDialog.MainMenuToolStripButton_Click - Exception1: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        log.WriteMessage(" ImportParticipantListFromPresentationDialog.MainMenuToolStripButton_Click -  End", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
#End Region
#Region " ImportParticipantListFromPresentationDialog_Load "
    Private Sub ImportParticipantListFromPresentationDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Icon = CType(GetResourceObject("TalronoIcon"), System.Drawing.Icon)
    End Sub
#End Region

    ''' <summary>
    ''' Returns everything up to and including the last backslash. Example: "C:\Data\Poll.pptx"
    ''' gives InStrRev = 8, so Mid returns "C:\Data\". With no backslash, InStrRev gives 0 and the
    ''' result is an empty string; if an exception is caught, the function returns Nothing.
    ''' </summary>
    Private Function GetFilePath(ByVal strFileName As String) As String
        Try
            log.WriteMessage(" ImportParticipantListFromPresentationDialog.GetFilePath -  Start", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
            GetFilePath = Mid(strFileName, 1, InStrRev(strFileName, "\"))
        Catch ex As Exception
            log.WriteMessage(" ImportParticipantListFromPresentationDialog.GetFilePath - Exception1: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        log.WriteMessage(" ImportParticipantListFromPresentationDialog.GetFilePath -  End", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
    End Function
    ''' <summary>
    ''' The entry of that name in the opened presentation: the slide-1 shape's alternative text, or
    ''' its text when that is empty (older presentations); else the content of the custom XML part
    ''' of that name, where the add-in saves its data (CustomXmlFileHandlingClass.SaveCustomXml).
    ''' Nothing when neither is there.
    ''' </summary>
    Private Function SavedData(ByVal shape As PowerPoint.Shape, ByVal name As String) As String
        ' A shape that was found always wins, even when both its alternative text and its text are
        ' empty; the XML parts are searched only when no shape was found.
        If shape IsNot Nothing Then Return If(shape.AlternativeText.Equals(String.Empty), shape.TextFrame.TextRange.Text, shape.AlternativeText)
        ' Searches the same last-opened presentation that btnNext_Click opened.
        For Each part As Microsoft.Office.Core.CustomXMLPart In _powerpointApplicationObject.Presentations(_powerpointApplicationObject.Presentations.Count).CustomXMLParts
            ' This is a plain prefix test, so a part whose root element carries attributes or a
            ' namespace, or that starts with an XML declaration, is not matched. The first
            ' matching part wins.
            If part.XML.StartsWith("<" & name & ">") Then
                Dim partXml As New XmlDocument
                partXml.LoadXml(part.XML)
                ' InnerXml drops the wrapper element:
                ' "<SessionParticipantData><AllParticipant>…</AllParticipant></SessionParticipantData>"
                ' yields "<AllParticipant>…</AllParticipant>", the form ImportParticipantData
                ' expects.
                Return partXml.DocumentElement.InnerXml
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds the columns from the children of the first Participant element, then adds one row per
    ''' Participant. Any error, such as a missing Participant or a child without a ColumnName
    ''' attribute, is caught and logged, and the table built so far is returned.
    ''' </summary>
    Private Function ImportParticipantData(ByVal ParticipantXml As String) As DataTable
        Dim descriptorCountInt As Integer
        Dim xmlParticipantDocumentObject As New XmlDocument
        Dim xmlParticipantNodeList As XmlNodeList
        Dim iteratorXmlNode As XmlNode
        Dim iteratorCount As Integer
        Dim xmlChildNodeList As XmlNodeList
        Dim dataTableParticipantList As New DataTable()
        Dim isCustomFieldinXML As Boolean
        Dim ParticipantXmlLoopStartIndex As Integer
        Try
            log.WriteMessage(" ImportParticipantListFromPresentationDialog.ImportParticipantData -  Start", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
            ' The XML is the entry SavedData read, as for every data entry in btnNext_Click.
            xmlParticipantDocumentObject.InnerXml = ParticipantXml
            ' If there is no Participant element, SelectSingleNode yields Nothing and the
            ' resulting exception leaves the table with no columns and no rows.
            xmlChildNodeList = xmlParticipantDocumentObject.SelectSingleNode("/AllParticipant/Participant").ChildNodes
            xmlParticipantNodeList = xmlParticipantDocumentObject.SelectNodes("/AllParticipant/Participant")
            isCustomFieldinXML = False
            For Each iteratorXmlNode In xmlChildNodeList
                If iteratorXmlNode.Attributes("ColumnName") IsNot Nothing Then
                    Dim dataColumnNew As New DataColumn()
                    Dim columnValue As String
                    columnValue = iteratorXmlNode.Attributes("ColumnName").Value
                    ' The serial-number column is renamed so the table exposes it as KeypadID.
                    If columnValue.Equals("KeypadSerialNumber", StringComparison.CurrentCultureIgnoreCase) Then
                        columnValue = "KeypadID"
                    End If
                    dataColumnNew.ColumnName = columnValue
                    ' An election license keeps every column. Other versions drop the default
                    ' election descriptors, and the flag records that at least one other column
                    ' was kept.
                    If (appVersion = VersionType.ElectionLicense) Then
                        dataTableParticipantList.Columns.Add(dataColumnNew)
                    Else
                        If Not Common_Functions.IsDefaultElectionDescriptor(dataColumnNew.ColumnName) Then
                            dataTableParticipantList.Columns.Add(dataColumnNew)
                            isCustomFieldinXML = True
                        End If
                    End If
                    ' Counts every XML child, including the skipped descriptors, so this is the
                    ' number of children read per participant and can be larger than the number of
                    ' table columns.
                    descriptorCountInt += 1
                Else
                    Throw New TalronoExceptions("")
                End If
            Next
            ParticipantXmlLoopStartIndex = 0
            For Each iteratorXmlNode In xmlParticipantNodeList
                Dim participantDataRow As DataRow
                participantDataRow = dataTableParticipantList.NewRow()
                For iteratorCount = 0 To descriptorCountInt - 1
                    ' A default descriptor skips three children and shifts the target column by
                    ' three. Example: children D1,D2,D3,C1,C2, with the D children default, give
                    ' count 5 and columns C1,C2. At index 0, D1 is default, so the index becomes 3
                    ' and C1 goes to column 0. The next index, 4, puts C2 into column 1.
                    If (isCustomFieldinXML AndAlso Common_Functions.IsDefaultElectionDescriptor(iteratorXmlNode.ChildNodes.Item(iteratorCount).Name)) Then
                        ' Changing the For counter inside the loop carries over, so the next pass
                        ' continues from the skipped position rather than from 1.
                        iteratorCount = iteratorCount + 3
                        ParticipantXmlLoopStartIndex = 3
                    End If
                    participantDataRow.Item(iteratorCount - ParticipantXmlLoopStartIndex) = iteratorXmlNode.ChildNodes.Item(iteratorCount).InnerText
                Next
                dataTableParticipantList.Rows.Add(participantDataRow)
                ' The offset is reset for each participant because the skip is detected again on
                ' every row.
                ParticipantXmlLoopStartIndex = 0
            Next
        Catch ex As Exception
            log.WriteMessage(" ImportParticipantListFromPresentationDialog.ImportParticipantData - Exception: " & ex.Message & "     Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ReleaseObject(xmlParticipantDocumentObject)
        End Try
        log.WriteMessage(" ImportParticipantListFromPresentationDialog.ImportParticipantData -  End", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString(), eventLogging)
        ' Reached even after a caught error, so callers receive whatever columns and rows were
        ' built before the failure.
        Return dataTableParticipantList
    End Function

#End Region

End Class
