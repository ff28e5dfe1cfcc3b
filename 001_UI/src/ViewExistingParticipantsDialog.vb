Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.Office.Interop
Imports System.Xml
Imports System.Threading

''' <summary>
''' The code relies on this grid layout: column 0 is the check box, column 1 an ID, and columns 2
''' and up the participant fields copied to the team members table. Finish, Back and the main menu
''' button all end in Dispose, and each sets a shared flag first.
''' </summary>
Public Class ViewExistingParticipantsDialog
#Region "Variable Declaration"
    '---------------------------------------------------------------------------------------------
    '   Module Name      :      ViewExistingParticipantsDialog
    '   Purpose          :      1) This form is used to View existing Participants 
    '--------------------------------------------------------------------------------------------- 

    Private Shared m_vb6FormDefInstance As ViewExistingParticipantsDialog
    Private _powerpointApplicationObject As PowerPoint.Application
    Private _teamMembersTableName As String
    Private _participantInfoTableName As String
    Private _customFieldInfoTableName As String
    Private descriptorsTableName As String = String.Empty
    Private closeEndedDescriptorsTableName As String = String.Empty
    Private _participantInfoString As String
    Private _customFieldInfoString As String = ""
    Private _descriptorsString As String = String.Empty
    'Keep track of fileName coming from PowerPoint
    Public FilePath As String = String.Empty
#End Region

#Region "Constructor"
    Public Sub New()
        ' This must run before InitializeComponent, which applies the localized resources for the
        ' UI culture. The thread's UI culture is not restored when the form closes.
        Thread.CurrentThread.CurrentUICulture = Thread.CurrentThread.CurrentCulture
        'All windows forms need this first call, it initializes the components
        ' on the form.
        InitializeComponent()

    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Every close path calls Dispose, so the next read builds a fresh form. The data properties
    ''' and FilePath must be set again before each showing.
    ''' </summary>
    Public Shared Property DefInstance() As ViewExistingParticipantsDialog

        Get

            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_vb6FormDefInstance = New ViewExistingParticipantsDialog()
            End If
            ' Assigning to the property name inside Get sets its return value.
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal value As ViewExistingParticipantsDialog)
            m_vb6FormDefInstance = value
        End Set
    End Property

    Public Property ParticipantInfoData() As String
        Get
            Return _participantInfoString
        End Get
        Set(ByVal value As String)
            _participantInfoString = value
        End Set
    End Property

    Public Property CustomFieldInfoData() As String
        Get
            Return _customFieldInfoString
        End Get
        Set(ByVal value As String)
            _customFieldInfoString = value
        End Set
    End Property

    Public Property DescriptorsData() As String
        Get
            Return _descriptorsString
        End Get
        Set(ByVal value As String)
            _descriptorsString = value
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Method: MainMenuToolStripButton_Click
    ''' The method is used to close the form and return to the participant list menu
    ''' </summary>
    ''' <param name="sender">Object</param>
    ''' <param name="e">EventArgs</param>
    ''' <remarks></remarks>
    Private Sub MainMenuToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MainMenuToolStripButton.Click
        Try
            Log.WriteMessage(" ViewExistingParticipantsDialog.MainMenuToolStripButton_Click -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ManageParticipantListBoolean = True
            ' Nothing is written to the data tables on this path.
            Me.Dispose()

        Catch ex As Exception
            Log.WriteMessage(" ViewExistingParticipantsDialog.MainMenuToolStripButton_Click - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ViewExistingParticipantsDialog.MainMenuToolStripButton_Click -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
    ''' <summary>
    ''' 1) Set form icon
    ''' 2) Load existing Participants into DataGrid
    ''' </summary>
    ''' <param name="sender"> sender contains a reference to the control/object that raised the event.</param>
    ''' <param name="e">The e parameter, which is of type System.EventArgs, contains an event data.</param>
    ''' <remarks></remarks>
    Private Sub ViewExistingParticipantsDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim j As Int32
        ' Declare the local variables
        Dim checkBox As DataGridViewRow = Nothing
        Try
            Log.WriteMessage(" ViewExistingParticipantsDialog.ViewExistingParticipantsDialog_Load -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Set the form icon
            Me.Icon = GetResourceObject("TalronoIcon")
            ' Get the active PowerPoint presentation.
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()

            'Set information about the data tables used on this form, based on the
            'presentation's ID and the names of the actual data tables
            _teamMembersTableName = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties.Item("PresentationID").value.ToString + "_TeamMembersDataTable"

            ' All five table names share the PresentationID prefix; with an ID of 42 this gives
            ' "42_ParticipantInfoDataTable". If the property is missing, the first lookup throws,
            ' the catch logs it, and every table name stays Nothing.
            _participantInfoTableName = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties.Item("PresentationID").value.ToString + "_ParticipantInfoDataTable"

            _customFieldInfoTableName = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties.Item("PresentationID").value.ToString + "_CustomFieldInfoDataTable"

            descriptorsTableName = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties.Item("PresentationID").value.ToString + "_DescriptorsDataTable"

            closeEndedDescriptorsTableName = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties.Item("PresentationID").value.ToString + "_CloseEndedDescriptorsDataTable"

            ' Runs before the grid setup below. If the participant XML cannot be read it throws,
            ' and the catch then skips ticking the rows and the column settings.
            DisplayParticipantInfo()
            ' Reset the column width
            ParticipantistDataGridView.AutoResizeColumns()
            ' Select all the check boxes by default while displaying the participants 
            For Each checkBox In ParticipantistDataGridView.Rows
                ' Every row starts ticked, so Finish with no changes imports the whole list.
                DirectCast(checkBox.Cells(0), DataGridViewCheckBoxCell).Value = True
            Next checkBox
            ReleaseObject(checkBox)
            ' Set all the colums of data grid read-only except first column i.e. checkbox 
            For j = 1 To ParticipantistDataGridView.Columns.Count - 1
                ' Every column but the check box is locked, so the user can change only the
                ' selection.
                Me.ParticipantistDataGridView.Columns(j).ReadOnly = True
            Next
            ' 1. Allow the user to edit the checkbox value.
            ' 2. Do not display the ID column as it is not required for the user.
            ' 3. Set multiselect property as false as user cannot select multiple rows from the grid
            ' 4. Set selection mode as FullRowSelect so that clicking on any column of the row would 
            '    automatically select it enitre row.
            Me.ParticipantistDataGridView.Columns(0).ReadOnly = False
            ' Column 1 holds the ID. It is hidden here and never copied by ImportParticipantsData,
            ' which starts at column 2.
            Me.ParticipantistDataGridView.Columns(1).Visible = False
            Me.ParticipantistDataGridView.MultiSelect = False
            ' This overrides the CellSelect mode set in the designer.
            Me.ParticipantistDataGridView.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            ' With an empty list Rows(0) throws; the catch logs it and the form still opens.
            Me.ParticipantistDataGridView.Rows(0).Selected = True
        Catch ex As Exception
            Log.WriteMessage(" ViewExistingParticipantsDialog.ViewExistingParticipantsDialog_Load - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ViewExistingParticipantsDialog.ViewExistingParticipantsDialog_Load -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub


    ''' <summary>
    ''' 1) Save information from the form into data tables for use on subsequent forms.
    ''' 2) Close the form.
    ''' </summary>
    ''' <param name="sender"> sender contains a reference to the control/object that raised the event.</param>
    ''' <param name="e">The e parameter, which is of type System.EventArgs, contains an event data.</param>
    ''' <remarks></remarks>
    Private Sub btnFinish_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFinish.Click
        Try
            Log.WriteMessage(" ViewExistingParticipantsDialog.btnFinish_Click -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Order matters: the team members table is rebuilt first, and its row count feeds the
            ' Count value set below. ImportParticipantsData logs and swallows its own errors,
            ' while the other imports rethrow. On such an error the catch here logs it, the dialog
            ' stays open, and tables replaced so far stay replaced.
            ImportParticipantsData(_teamMembersTableName)
            ImportParticipantInfoData(_participantInfoTableName)

            'Remove Existing Custom Field info if it is already in dataset.
            If (Not IsNothing(GlobalDataSet.Tables.Item(_customFieldInfoTableName))) Then
                ' Removed here rather than inside ImportCustomFieldInfoData. An empty
                ' CustomFieldInfoData then leaves no stale table, and the later Tables.Add does
                ' not meet a duplicate table name.
                GlobalDataSet.Tables.Remove(_customFieldInfoTableName)
                GlobalDataSet.AcceptChanges()
            End If

            ' A Nothing value also counts as empty here, so no custom field table is created.
            If (Not String.IsNullOrEmpty(_customFieldInfoString)) Then
                ImportCustomFieldInfoData(_customFieldInfoTableName)
            End If

            ' Both branches read DescriptorsData. Its root must be Descriptors when the flag is
            ' set, and CloseEndedDescriptors otherwise.
            If oldElectionFunctionalityFlag Then
                ImportDescriptorsData(descriptorsTableName)
            Else
                ImportCloseEndedDescriptorsData(closeEndedDescriptorsTableName)
            End If
            ' This must run after both imports, because ImportParticipantInfoData rebuilds the
            ' info table. Column 2 is Count, and it is overwritten with the number of ticked rows,
            ' so with 10 listed and 7 ticked it becomes "7" whatever the XML said.
            GlobalDataSet.Tables(_participantInfoTableName).Rows(0).Item(2) = GlobalDataSet.Tables(_teamMembersTableName).Rows.Count.ToString
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            ' Marks the presentation as changed so PowerPoint offers to save it before closing.
            _powerpointApplicationObject.ActivePresentation.Saved = Microsoft.Office.Core.MsoTriState.msoFalse
            ManageParticipantListBoolean = True

            ' Reached only when every rethrowing import succeeded; on such an error the dialog
            ' stays open.
            Me.Dispose()
        Catch ex As Exception
            Log.WriteMessage(" ViewExistingParticipantsDialog.btnFinish_Click - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ViewExistingParticipantsDialog.btnFinish_Click -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
    ''' <summary>
    ''' 1) Pass the file path back to the previous form.
    ''' 2) Go back to previous form.
    ''' </summary>
    ''' <param name="sender">sender contains a reference to the control/object that raised the event.</param>
    ''' <param name="e">The e parameter, which is of type System.EventArgs, contains an event data.</param>
    ''' <remarks></remarks>
    Private Sub btnBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBack.Click
        Try
            Log.WriteMessage(" ViewExistingParticipantsDialog.btnBack_Click -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' DefInstance recreates the import dialog if it was disposed, so the path goes to the
            ' instance that will be shown next.
            With ImportParticipantListFromPresentationDialog.DefInstance
                .txtFileName.Text = FilePath
            End With

            ImportParticipantListFromPresentationBoolean = True
            Me.Dispose()

        Catch ex As Exception
            Log.WriteMessage(" ViewExistingParticipantsDialog.btnBack_Click - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ViewExistingParticipantsDialog.btnBack_Click -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' 1) Save information from the form into data tables for use on subsequent forms.
    ''' </summary>
    ''' <param name="TeamMembersTableName">Data Table which holds information about Participants.</param>
    ''' <remarks>The KeypadID column is stored as KeypadSerialNumber.</remarks>
    Private Sub ImportParticipantsData(ByVal TeamMembersTableName As String)
        ' Declare the local variable
        Dim checkBox As DataGridViewRow = Nothing
        Dim i As Integer
        Dim column As DataColumn
        Dim columnName As String
        Try
            Log.WriteMessage(" ViewExistingParticipantsDialog.ImportParticipantsData -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' If the Dataset already has a table named TeamMembers then delete that table.  We 
            ' will repopulate the table with the current information in the datagrid
            If (Not IsNothing((GlobalDataSet.Tables.Item(TeamMembersTableName)))) Then
                GlobalDataSet.Tables.Remove(TeamMembersTableName)
            End If
            ' Create a data table named TeamMembers
            GlobalDataSet.Tables.Add(New DataTable(TeamMembersTableName))
            ' Add the data column i.e. Participant ID
            column = New DataColumn()
            ' RowId takes table index 0. With the default seed of 0 and a step of 1, the first
            ' ticked row gets 0 and the next gets 1.
            column.ColumnName = "RowId"
            column.AutoIncrement = True
            column.AutoIncrementStep = 1
            GlobalDataSet.Tables(TeamMembersTableName).Columns.Add(column)
            ReleaseObject(column)
            ' Create the data column of TeamMembers data table dynamically based in DataGridView Data
            For i = 2 To ParticipantistDataGridView.ColumnCount - 1
                ' Add the data column i.e. FirstName, LastName, Title and TextFieldID
                Dim col As New DataColumn
                ' Table column names come from the grid headers. Two headers with the same text
                ' make Columns.Add throw, and the catch leaves the table half built.
                columnName = ParticipantistDataGridView.Columns(i).HeaderText
                'Change KeypadID into KeypadSerialNumber
                If columnName.Equals("KeypadID", StringComparison.CurrentCultureIgnoreCase) Then
                    columnName = "KeypadSerialNumber"
                End If
                col.ColumnName = columnName
                GlobalDataSet.Tables(TeamMembersTableName).Columns.Add(col)
            Next
            ' Add the data to the data table from the DataGridview if the checkbox is selected
            For Each checkBox In ParticipantistDataGridView.Rows
                ' The cell Value is converted to Boolean, and a Nothing value counts as unticked.
                If CType(checkBox.Cells(0), DataGridViewCheckBoxCell).Value Then
                    Dim dr As DataRow = GlobalDataSet.Tables(TeamMembersTableName).NewRow()
                    For i = 2 To ParticipantistDataGridView.ColumnCount - 1
                        ' Grid column i goes to table column i - 1 because RowId sits at table
                        ' index 0. For example, grid column 2 fills table column 1. A cell whose
                        ' Value is Nothing throws here, and the catch below keeps only the rows
                        ' added so far.
                        dr(i - 1) = checkBox.Cells(i).Value.ToString()
                    Next i
                    GlobalDataSet.Tables(TeamMembersTableName).Rows.Add(dr)
                    dr = Nothing
                End If
            Next checkBox
        Catch ex As Exception
            Log.WriteMessage(" ViewExistingParticipantsDialog.ImportParticipantsData - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            ReleaseObject(checkBox)
            Log.WriteMessage(" ViewExistingParticipantsDialog.ImportParticipantsData -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Method: ImportParticipantInfoData
    ''' Description:
    ''' 1) Remove the ParticipantInfo table if it already exists.
    ''' 2) Create the ParticipantInfo table with the appopriate column names.
    ''' 3) Add the information from the participant list back into the table.
    ''' </summary>
    ''' <param name="ParticipantInfoTableName">Data Table which holds information about Person Info.</param>
    ''' <remarks></remarks>
    Private Sub ImportParticipantInfoData(ByVal ParticipantInfoTableName As String)
        Dim xDoc As XmlDocument = New XmlDocument
        Dim xNodes As XmlNodeList = Nothing
        Dim xNode As XmlNode = Nothing
        Dim dr As DataRow = Nothing
        Try
            Log.WriteMessage(" ViewExistingParticipantsDialog.ImportParticipantInfoData -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            'Load the string which stored the XML to an xml document object.
            ' It needs to be assigned to the InnerXml property of the object
            ' to have an XML document to traverse.
            xDoc.XmlResolver = Nothing
            ' With no resolver set, the parser fetches no external DTDs or entities while loading.
            xDoc.InnerXml = _participantInfoString
            'Get the ParticipantInfo element nodes collection
            xNodes = xDoc.SelectSingleNode("/ParticipantInfo").ChildNodes

            If (Not IsNothing((GlobalDataSet.Tables.Item(ParticipantInfoTableName)))) Then
                GlobalDataSet.Tables.Remove(ParticipantInfoTableName)
                'Make sure data set doesn't have any pending changes that will cause problems
                GlobalDataSet.AcceptChanges()
            End If

            GlobalDataSet.AcceptChanges()
            ' Create a data table named ParticipantInfo
            GlobalDataSet.Tables.Add(New DataTable(ParticipantInfoTableName))
            ' Create the data columns of ParticipantInfo named Name, Description and Count
            GlobalDataSet.Tables(ParticipantInfoTableName).Columns.Add(New DataColumn("Name"))
            GlobalDataSet.Tables(ParticipantInfoTableName).Columns.Add(New DataColumn("Description"))
            GlobalDataSet.Tables(ParticipantInfoTableName).Columns.Add(New DataColumn("Count"))
            GlobalDataSet.AcceptChanges()
            ' Add data into ParticipantInfo table from the xml file.
            dr = GlobalDataSet.Tables(ParticipantInfoTableName).NewRow()
            For Each xNode In xNodes
                ' Each child element sets the column of the same name, so only Name, Description
                ' and Count are accepted. Any other child name throws, and a repeated name keeps
                ' the last value.
                dr(xNode.Name) = xNode.InnerText
            Next
            GlobalDataSet.Tables(ParticipantInfoTableName).Rows.Add(dr)
        Catch ex As Exception
            Log.WriteMessage(" ViewExistingParticipantsDialog.ImportParticipantInfoData - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' The original exception exists only in the log; callers see a TalronoExceptions with
            ' an empty message.
            Throw New TalronoExceptions("")
        Finally
            'Release objects
            ReleaseObject(xDoc)
            ReleaseObject(xNodes)
            ReleaseObject(xNode)
            ReleaseObject(dr)
            Log.WriteMessage(" ViewExistingParticipantsDialog.ImportParticipantInfoData -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

    End Sub
    ''' <summary>
    ''' Method: ImportCustomFieldInfoData
    ''' Description:
    ''' 1) Create the CustomFieldInfo table and data column names.
    ''' 2) Add the information from the participant list back into the table.
    ''' </summary>
    ''' <param name="CustomFieldInfoTableName">Data Table where CustomInfo stored.</param>
    ''' <remarks></remarks>
    Private Sub ImportCustomFieldInfoData(ByVal CustomFieldInfoTableName As String)
        'Declare variables
        Dim xDoc As XmlDocument = New XmlDocument
        Dim xNodes As XmlNodeList = Nothing
        Dim xNode As XmlNode = Nothing
        Dim xChildNode As XmlNode = Nothing
        Dim dr As DataRow = Nothing

        ' Precondition: the table must not already exist, since Tables.Add below throws on a
        ' duplicate name. btnFinish removes it before calling this.
        Try
            Log.WriteMessage(" ViewExistingParticipantsDialog.ImportCustomFieldInfoData -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            'Load the string which stored the XML to an xml document object.
            ' It needs to be assigned to the InnerXml property of the object
            ' to have an XML document to traverse.
            xDoc.XmlResolver = Nothing
            xDoc.InnerXml = _customFieldInfoString
            'Get the CustomFields element nodes collection
            xNodes = xDoc.SelectSingleNode("/CustomFields").ChildNodes

            ' Create a data table named CustomFieldInfo
            GlobalDataSet.Tables.Add(New DataTable(CustomFieldInfoTableName))
            ' Create the data columns of Custom Fields named FieldName, FieldValue
            GlobalDataSet.Tables(CustomFieldInfoTableName).Columns.Add(New DataColumn("FieldName"))
            GlobalDataSet.Tables(CustomFieldInfoTableName).Columns.Add(New DataColumn("FieldValue"))
            GlobalDataSet.AcceptChanges()
            ' Add data into CustomFieldInfo table from the xml file.
            For Each xNode In xNodes
                ' One row per child of CustomFields. Its children are matched to FieldName and
                ' FieldValue by element name, and any other name throws.
                dr = GlobalDataSet.Tables(CustomFieldInfoTableName).NewRow()
                For Each xChildNode In xNode.ChildNodes
                    dr(xChildNode.Name) = xChildNode.InnerText
                Next
                GlobalDataSet.Tables(CustomFieldInfoTableName).Rows.Add(dr)
            Next
        Catch ex As Exception
            Log.WriteMessage(" ViewExistingParticipantsDialog.ImportCustomFieldInfoData - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Throw New TalronoExceptions("")
        Finally
            'Release objects
            ReleaseObject(xDoc)
            ReleaseObject(xNodes)
            ReleaseObject(xNode)
            ReleaseObject(xChildNode)
            ReleaseObject(dr)
            Log.WriteMessage(" ViewExistingParticipantsDialog.ImportCustomFieldInfoData -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' The parameter shadows the field of the same name. The Descriptors XML is flat: the children
    ''' of Descriptors are read in document order and fill each row column by column.
    ''' </summary>
    Private Sub ImportDescriptorsData(ByVal descriptorsTableName As String)
        ' Declare the local variable
        Dim xDoc As XmlDocument = New XmlDocument
        Dim xNodes As XmlNodeList = Nothing
        Dim xNode As XmlNode = Nothing
        Dim xChildNode As XmlNode = Nothing
        Dim dr As DataRow = Nothing

        Try
            Log.WriteMessage(" ViewExistingParticipantsDialog.ImportDescriptorsData -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Load the string which stored the XML to an xml document object.
            ' It needs to be assigned to the InnerXml property of the object
            ' to have an XML document to traverse.
            xDoc.XmlResolver = Nothing
            xDoc.InnerXml = _descriptorsString
            ' Get the Descriptors element nodes collection
            xNodes = xDoc.SelectSingleNode("/Descriptors").ChildNodes


            Dim dataTable As New CreateDataTable
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            Dim presentationId As String = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties.Item("PresentationID").value.ToString
            dataTable.CreateDescriptorsDataTable(presentationId)

            Dim columnValue As String = String.Empty
            ' This row is only used to read the column count and is never added.
            dr = GlobalDataSet.Tables(descriptorsTableName).NewRow()
            ' The division is floating point and is rounded when stored in an Integer. So 6 nodes
            ' over 3 columns gives 2 rows, and 7 nodes over 3 columns also gives 2 rows, with the
            ' seventh node never read.
            Dim numOfRows As Integer = xNodes.Count / dr.ItemArray.Length
            Dim k As Integer = 0
            For i = 0 To (numOfRows - 1)
                dr = GlobalDataSet.Tables(descriptorsTableName).NewRow()
                For j = 0 To dr.ItemArray.Length - 1
                    ' k runs on across rows, so node k lands in row k \ columns at column k Mod
                    ' columns. With 3 columns, node 4 goes to row 1, column 1.
                    dr(j) = xNodes.Item(k).InnerText
                    k += 1
                Next
                GlobalDataSet.Tables(descriptorsTableName).Rows.Add(dr)
            Next

        Catch ex As Exception
            Log.WriteMessage(" ViewExistingParticipantsDialog.ImportDescriptorsData - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Throw New TalronoExceptions("")
        Finally
            'Release objects
            ReleaseObject(xDoc)
            ReleaseObject(xNodes)
            ReleaseObject(xNode)
            ReleaseObject(xChildNode)
            ReleaseObject(dr)
            Log.WriteMessage(" ViewExistingParticipantsDialog.ImportDescriptorsData -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub


    Private Sub ImportCloseEndedDescriptorsData(ByVal closeEndedDescriptorsTableName As String)
        ' Declare the local variable
        Dim xDoc As XmlDocument = New XmlDocument
        Dim xNodes As XmlNodeList = Nothing
        Dim xNode As XmlNode = Nothing
        Dim xChildNode As XmlNode = Nothing
        Dim dr As DataRow = Nothing

        Try
            Log.WriteMessage(" ViewExistingParticipantsDialog.ImportCloseEndedDescriptorsData -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            Dim dataTable As New CreateDataTable
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            Dim presentationId As String = _powerpointApplicationObject.ActivePresentation.CustomDocumentProperties.Item("PresentationID").value.ToString
            ' The create call runs before the empty check, so it happens even when there are no
            ' descriptors to import.
            dataTable.CreateCloseEndedDescriptorsDataTable(presentationId)

            If _descriptorsString.Equals(String.Empty) Then
                ' Exit Sub inside Try still runs the Finally block, so the End message is logged
                ' and the still-empty locals are released.
                Exit Sub
            End If

            ' Load the string which stored the XML to an xml document object.
            ' It needs to be assigned to the InnerXml property of the object
            ' to have an XML document to traverse.
            xDoc.XmlResolver = Nothing
            xDoc.InnerXml = _descriptorsString
            ' Get the CloseEndedDescriptors element nodes collection
            xNodes = xDoc.SelectSingleNode("/CloseEndedDescriptors").ChildNodes

            Dim columnValue As String = String.Empty
            ' This row is replaced before use and never added.
            dr = GlobalDataSet.Tables(closeEndedDescriptorsTableName).NewRow()

            ' One row per child of CloseEndedDescriptors.
            Dim numOfRows As Integer = xNodes.Count
            For i = 0 To (numOfRows - 1)
                dr = GlobalDataSet.Tables(closeEndedDescriptorsTableName).NewRow()
                Dim node As XmlNode = xNodes.Item(i)
                For j = 0 To dr.ItemArray.Length - 1
                    ' Columns are filled by position, not by element name, so each child's own
                    ' children must follow the table's column order. A child with fewer children
                    ' than the table has columns throws, and extra children are ignored.
                    dr(j) = node.ChildNodes.Item(j).InnerText
                Next
                ReleaseObject(node)
                GlobalDataSet.Tables(closeEndedDescriptorsTableName).Rows.Add(dr)
            Next

        Catch ex As Exception
            Log.WriteMessage(" ViewExistingParticipantsDialog.ImportCloseEndedDescriptorsData - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Throw New TalronoExceptions("")
        Finally
            'Release objects
            ReleaseObject(xDoc)
            ReleaseObject(xNodes)
            ReleaseObject(xNode)
            ReleaseObject(xChildNode)
            ReleaseObject(dr)
            Log.WriteMessage(" ViewExistingParticipantsDialog.ImportCloseEndedDescriptorsData -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub


    ''' <summary>
    ''' Method: DisplayParticipantInfo
    ''' Description:
    ''' 1) Load data from the ParticipantList to Participant Name and Participant Description on the form.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DisplayParticipantInfo()
        Dim xDoc As XmlDocument = New XmlDocument
        Dim xNodes As XmlNodeList = Nothing
        Dim xNode As XmlNode = Nothing
        Try
            Log.WriteMessage(" ViewExistingParticipantsDialog.DisplayParticipantInfo -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Load the string which stored the XML to an xml document object.
            ' It needs to be assigned to the InnerXml property of the object
            ' to have an XML document to traverse.
            xDoc.XmlResolver = Nothing
            xDoc.InnerXml = _participantInfoString
            ' Get the ParticipantInfo element nodes collection
            xNodes = xDoc.SelectSingleNode("/ParticipantInfo").ChildNodes
            ' Add data into Form from the XML file.
            For Each xNode In xNodes
                ' The name comparison is case-sensitive, and other children such as Count are
                ' ignored here.
                If xNode.Name.Equals("Name") Then
                    lblName.Text = xNode.InnerText
                End If
                If xNode.Name.Equals("Description") Then
                    lblDescriptionText.Text = xNode.InnerText
                End If
            Next
        Catch ex As Exception
            Log.WriteMessage(" ViewExistingParticipantsDialog.DisplayParticipantInfo - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Throw New TalronoExceptions("")
        Finally
            ' Release the object
            ReleaseObject(xDoc)
            ReleaseObject(xNodes)
            ReleaseObject(xNode)
            Log.WriteMessage(" ViewExistingParticipantsDialog.DisplayParticipantInfo -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Sub

#End Region

End Class
