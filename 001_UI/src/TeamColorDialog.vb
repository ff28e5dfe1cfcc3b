' Shows ten team colors in clickable picture boxes, lets the user change each one with a
' ColorDialog, and saves them back to one of two stores chosen by the Invoker string passed to the
' constructor. On load, "PersonalDefaultSettings" fills the shared TeamColorObject array from
' encrypted XML in Settings2.mer. "PresentationLevelSettings" fills it from row 0 of the active
' presentation's settings table in GlobalDataSet, but only while
' PresentationTeamColorChangedFirstBoolean is set. The array is then copied into the boxes.
' Picking a color changes only a box; Save copies the boxes into the array, and in the personal
' case also rewrites the file.
Imports DraneTo
Public Class TeamColorDialog
    ''' <summary>
    ''' Selects the load and save branch. Only "PersonalDefaultSettings" and
    ''' "PresentationLevelSettings" are acted on; any other value, including Nothing, skips both
    ''' branches.
    ''' </summary>
    Dim Invoker As String
    ''' <summary>
    ''' Created and released inside a single handler each time; it is not kept between events.
    ''' </summary>
    Private _publicFunctionsObject As PublicFunctions

    ''' <summary>
    ''' Invoker is left Nothing here, so Load only copies the current TeamColorObject values into
    ''' the boxes, and Save runs neither branch.
    ''' </summary>
    Public Sub New()
        ' Sets the UI culture to match the thread's formatting culture before the designer builds
        ' the controls, so localized resources follow that culture.
        System.Threading.Thread.CurrentThread.CurrentUICulture = System.Threading.Thread.CurrentThread.CurrentCulture
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' Parent sets Invoker, which must be one of the two strings tested in Load and Save for
    ''' anything to be read or stored.
    ''' </summary>
    Public Sub New(ByVal Parent As String)
        ' This call is required by the Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Invoker = Parent
    End Sub
    ''' <summary>
    ''' Serves all ten boxes; sender is the box that was clicked, and BackColor is set on it through
    ''' late binding because sender is typed as Object.
    ''' </summary>
    Private Sub TeamColorPictureBox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TeamColorPictureBox1.Click, TeamColorPictureBox2.Click, TeamColorPictureBox3.Click, TeamColorPictureBox4.Click, TeamColorPictureBox5.Click, TeamColorPictureBox6.Click, TeamColorPictureBox7.Click, TeamColorPictureBox8.Click, TeamColorPictureBox9.Click, TeamColorPictureBox10.Click
        ' A new dialog is created on every click, so it does not start from the box's current
        ' color.
        Dim TeamColorDialogObject As New ColorDialog
        Try
            Log.WriteMessage(" TeamColorDialog.TeamColorPictureBox_Click -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            TeamColorDialogObject.ShowDialog()
            ' Only the box changes here; TeamColorObject and the settings stay untouched until
            ' Save, so closing the form with Escape discards the picks.
            sender.BackColor = TeamColorDialogObject.Color
        Catch ex As Exception
            Log.WriteMessage(" TeamColorDialog.TeamColorPictureBox_Click - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        Log.WriteMessage(" TeamColorDialog.TeamColorPictureBox_Click -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Copies the ten box colors into TeamColorObject, then stores them according to Invoker. Any
    ''' exception is logged and skips Me.Close, so the form stays open.
    ''' </summary>
    Private Sub SaveSettingsButton_Click(sender As System.Object, e As System.EventArgs) Handles SaveSettingsButton.Click
        Dim xmlFileDoc As New System.Xml.XmlDocument
        Dim SettingsFileNameString As String = String.Empty
        Dim xmlSettingsChildNode As System.Xml.XmlNode
        Dim i As Integer = 0
        Dim innerText As String = String.Empty
        Dim decryptedContent As String = String.Empty
        Dim sw As System.IO.StreamWriter
        Dim teamColoreString As String = String.Empty
        Dim teamColorContent As String = String.Empty
        Try
            Log.WriteMessage(" TeamColorDialog.SaveSettingsButton_Click -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' The file is read, decrypted, edited as XML and written back encrypted under the same
            ' name.
            SettingsFileNameString = System.IO.Path.Combine(SettingsFilesPathString, "Settings2.mer")
            ' The array is filled before the file is read, so a later failure in the file step
            ' still leaves the new colors in TeamColorObject.
            If Invoker = "PersonalDefaultSettings" Then
                TeamColorObject(0) = TeamColorPictureBox1.BackColor
                TeamColorObject(1) = TeamColorPictureBox2.BackColor
                TeamColorObject(2) = TeamColorPictureBox3.BackColor
                TeamColorObject(3) = TeamColorPictureBox4.BackColor
                TeamColorObject(4) = TeamColorPictureBox5.BackColor
                TeamColorObject(5) = TeamColorPictureBox6.BackColor
                TeamColorObject(6) = TeamColorPictureBox7.BackColor
                TeamColorObject(7) = TeamColorPictureBox8.BackColor
                TeamColorObject(8) = TeamColorPictureBox9.BackColor
                TeamColorObject(9) = TeamColorPictureBox10.BackColor
                _publicFunctionsObject = New PublicFunctions
                If System.IO.File.Exists(SettingsFileNameString) Then
                    decryptedContent = _publicFunctionsObject.EncryptDecryptString((System.IO.File.ReadAllText(SettingsFileNameString)), "ENCRYPTION_KEY_PLACEHOLDER")
                    xmlFileDoc.XmlResolver = Nothing
                    xmlFileDoc.LoadXml(decryptedContent)
                    ' Child nodes are matched to array slots by position, not by name. The first
                    ' child gets TeamColorObject(0), and so on. Load reads the nodes by name
                    ' (TeamColors1 to TeamColors10), so the children must stay in that order.
                    For Each xmlSettingsChildNode In xmlFileDoc.SelectSingleNode("/Settings/TeamColors").ChildNodes
                        ' Stops writing after ten children; any further children keep their text.
                        If (i <= (TeamColorObject.Length) - 1) Then
                            ' Stores only red, green and blue as decimal text separated by commas;
                            ' alpha is dropped. For example, Color.FromArgb(255, 128, 0) becomes
                            ' "255,128,0".
                            teamColorContent = (CType(TeamColorObject(i), System.Drawing.Color).R).ToString() + "," + (CType(TeamColorObject(i), System.Drawing.Color).G).ToString() + "," + (CType(TeamColorObject(i), System.Drawing.Color).B).ToString()
                            xmlSettingsChildNode.InnerText = teamColorContent
                            i += 1
                        End If
                    Next
                End If
                ' Opening the StreamWriter on the path replaces the whole file with the
                ' re-encrypted InnerXml.
                sw = New System.IO.StreamWriter(SettingsFileNameString)
                sw.Write(_publicFunctionsObject.EncryptDecryptString(xmlFileDoc.InnerXml, "ENCRYPTION_KEY_PLACEHOLDER"))
                sw.Flush()
                sw.Close()
                ' Runs only when no exception occurred, because any failure before this point
                ' jumps to the Catch.
                Common_Functions.ReleaseObject(_publicFunctionsObject)
                MessageBox.Show(My.Resources.TeamColorSavedMessage, APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.Close()
            ElseIf Invoker = "PresentationLevelSettings" Then
                TeamColorObject(0) = TeamColorPictureBox1.BackColor
                TeamColorObject(1) = TeamColorPictureBox2.BackColor
                TeamColorObject(2) = TeamColorPictureBox3.BackColor
                TeamColorObject(3) = TeamColorPictureBox4.BackColor
                TeamColorObject(4) = TeamColorPictureBox5.BackColor
                TeamColorObject(5) = TeamColorPictureBox6.BackColor
                TeamColorObject(6) = TeamColorPictureBox7.BackColor
                TeamColorObject(7) = TeamColorPictureBox8.BackColor
                TeamColorObject(8) = TeamColorPictureBox9.BackColor
                TeamColorObject(9) = TeamColorPictureBox10.BackColor
                ' Clearing this flag makes the next Load skip the data table and show the array as
                ' saved here, so later openings keep these picks.
                PresentationTeamColorChangedFirstBoolean = False
                MessageBox.Show(My.Resources.TeamColorSavedMessage, APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' Set only after the user has acknowledged the message box.
                TeamColorChangedBooloean = True
                Me.Close()
            End If
        Catch ex As Exception
            Log.WriteMessage(" TeamColorDialog.SaveSettingsButton_Click - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try

        Log.WriteMessage(" TeamColorDialog.SaveSettingsButton_Click -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

    End Sub

    ''' <summary>
    ''' Fills TeamColorObject from the store named by Invoker, then shows the array in the boxes. If
    ''' the read throws, the box assignments are skipped and the boxes keep their designer colors.
    ''' </summary>
    Private Sub TeamColorDialog_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim presentationIDString As String = String.Empty
        Dim teamColorValue As String = String.Empty
        Dim teamColorNameInDataTable As Integer = 0
        Dim redValueInteger As Integer
        Dim greenValueInteger As Integer
        Dim blueValueInteger As Integer
        Dim xmlFileDoc As New System.Xml.XmlDocument
        Dim SettingsFileNameString As String = String.Empty
        Dim decryptedContent As String = String.Empty
        Dim presentationTempDataTable As System.Data.DataTable = Nothing
        Try
            Log.WriteMessage(" TeamColorDialog.TeamColorDialog_Load -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Me.Icon = My.Resources.TalronoIcon
            ' Reads the file unconditionally, so a missing Settings2.mer throws, is logged, and
            ' leaves the boxes unchanged.
            If Invoker = "PersonalDefaultSettings" Then
                SettingsFileNameString = System.IO.Path.Combine(SettingsFilesPathString, "Settings2.mer")
                _publicFunctionsObject = New PublicFunctions
                decryptedContent = _publicFunctionsObject.EncryptDecryptString((System.IO.File.ReadAllText(SettingsFileNameString)), "ENCRYPTION_KEY_PLACEHOLDER")
                ' Clearing the resolver stops LoadXml from fetching external resources, such as a
                ' DTD, while it parses the decrypted text.
                xmlFileDoc.XmlResolver = Nothing
                xmlFileDoc.LoadXml(decryptedContent)
                ' Each TeamColorsN node holds the comma-separated R,G,B text that Save writes, and
                ' the three Common_Functions calls turn it into one color channel each.
                TeamColorObject(0) = System.Drawing.Color.FromArgb(Common_Functions.GetRed(xmlFileDoc.SelectSingleNode("/Settings/TeamColors/TeamColors1").InnerText), Common_Functions.GetGreen((xmlFileDoc.SelectSingleNode("/Settings/TeamColors/TeamColors1").InnerText)), Common_Functions.GetBlue((xmlFileDoc.SelectSingleNode("/Settings/TeamColors/TeamColors1").InnerText)))
                TeamColorObject(1) = System.Drawing.Color.FromArgb(Common_Functions.GetRed(xmlFileDoc.SelectSingleNode("/Settings/TeamColors/TeamColors2").InnerText), Common_Functions.GetGreen((xmlFileDoc.SelectSingleNode("/Settings/TeamColors/TeamColors2").InnerText)), Common_Functions.GetBlue((xmlFileDoc.SelectSingleNode("/Settings/TeamColors/TeamColors2").InnerText)))
                TeamColorObject(2) = System.Drawing.Color.FromArgb(Common_Functions.GetRed(xmlFileDoc.SelectSingleNode("/Settings/TeamColors/TeamColors3").InnerText), Common_Functions.GetGreen((xmlFileDoc.SelectSingleNode("/Settings/TeamColors/TeamColors3").InnerText)), Common_Functions.GetBlue((xmlFileDoc.SelectSingleNode("/Settings/TeamColors/TeamColors3").InnerText)))
                TeamColorObject(3) = System.Drawing.Color.FromArgb(Common_Functions.GetRed(xmlFileDoc.SelectSingleNode("/Settings/TeamColors/TeamColors4").InnerText), Common_Functions.GetGreen((xmlFileDoc.SelectSingleNode("/Settings/TeamColors/TeamColors4").InnerText)), Common_Functions.GetBlue((xmlFileDoc.SelectSingleNode("/Settings/TeamColors/TeamColors4").InnerText)))
                TeamColorObject(4) = System.Drawing.Color.FromArgb(Common_Functions.GetRed(xmlFileDoc.SelectSingleNode("/Settings/TeamColors/TeamColors5").InnerText), Common_Functions.GetGreen((xmlFileDoc.SelectSingleNode("/Settings/TeamColors/TeamColors5").InnerText)), Common_Functions.GetBlue((xmlFileDoc.SelectSingleNode("/Settings/TeamColors/TeamColors5").InnerText)))
                TeamColorObject(5) = System.Drawing.Color.FromArgb(Common_Functions.GetRed(xmlFileDoc.SelectSingleNode("/Settings/TeamColors/TeamColors6").InnerText), Common_Functions.GetGreen((xmlFileDoc.SelectSingleNode("/Settings/TeamColors/TeamColors6").InnerText)), Common_Functions.GetBlue((xmlFileDoc.SelectSingleNode("/Settings/TeamColors/TeamColors6").InnerText)))
                TeamColorObject(6) = System.Drawing.Color.FromArgb(Common_Functions.GetRed(xmlFileDoc.SelectSingleNode("/Settings/TeamColors/TeamColors7").InnerText), Common_Functions.GetGreen((xmlFileDoc.SelectSingleNode("/Settings/TeamColors/TeamColors7").InnerText)), Common_Functions.GetBlue((xmlFileDoc.SelectSingleNode("/Settings/TeamColors/TeamColors7").InnerText)))
                TeamColorObject(7) = System.Drawing.Color.FromArgb(Common_Functions.GetRed(xmlFileDoc.SelectSingleNode("/Settings/TeamColors/TeamColors8").InnerText), Common_Functions.GetGreen((xmlFileDoc.SelectSingleNode("/Settings/TeamColors/TeamColors8").InnerText)), Common_Functions.GetBlue((xmlFileDoc.SelectSingleNode("/Settings/TeamColors/TeamColors8").InnerText)))
                TeamColorObject(8) = System.Drawing.Color.FromArgb(Common_Functions.GetRed(xmlFileDoc.SelectSingleNode("/Settings/TeamColors/TeamColors9").InnerText), Common_Functions.GetGreen((xmlFileDoc.SelectSingleNode("/Settings/TeamColors/TeamColors9").InnerText)), Common_Functions.GetBlue((xmlFileDoc.SelectSingleNode("/Settings/TeamColors/TeamColors9").InnerText)))
                TeamColorObject(9) = System.Drawing.Color.FromArgb(Common_Functions.GetRed(xmlFileDoc.SelectSingleNode("/Settings/TeamColors/TeamColors10").InnerText), Common_Functions.GetGreen((xmlFileDoc.SelectSingleNode("/Settings/TeamColors/TeamColors10").InnerText)), Common_Functions.GetBlue((xmlFileDoc.SelectSingleNode("/Settings/TeamColors/TeamColors10").InnerText)))
                Common_Functions.ReleaseObject(_publicFunctionsObject)
            ElseIf Invoker = "PresentationLevelSettings" AndAlso PresentationTeamColorChangedFirstBoolean Then
                ' The table key is the active presentation's PresentationID custom property plus a
                ' fixed suffix. A presentation without that property throws here, and the
                ' exception is logged.
                presentationIDString = CStr(PowerPointWrapper.GetPowerPointApplicationObject().ActivePresentation.CustomDocumentProperties("PresentationID").Value) + "_PresentationSettingsDataTable"
                Common_Functions.FetchDataTableFromGlobalDataSet(presentationTempDataTable, GlobalDataSet.Tables(presentationIDString))
                _publicFunctionsObject = New PublicFunctions
                ' Array index n reads column "teamColor" plus (n + 1). For example, n = 3 reads
                ' teamColor4 into TeamColorObject(3). Only the first row of the table is used.
                For teamColorNameInDataTable = 0 To 9
                    redValueInteger = Common_Functions.GetRed(presentationTempDataTable.Rows(0)("teamColor" + (teamColorNameInDataTable + 1).ToString()))
                    greenValueInteger = Common_Functions.GetGreen(presentationTempDataTable.Rows(0)("teamColor" + (teamColorNameInDataTable + 1).ToString()))
                    blueValueInteger = Common_Functions.GetBlue(presentationTempDataTable.Rows(0)("teamColor" + (teamColorNameInDataTable + 1).ToString()))
                    TeamColorObject(teamColorNameInDataTable) = System.Drawing.Color.FromArgb(redValueInteger, greenValueInteger, blueValueInteger)
                Next
                Common_Functions.ReleaseObject(_publicFunctionsObject)
            End If

            ' The boxes are filled from the array in every case, so they always start out equal to
            ' TeamColorObject after a load with no errors.
            TeamColorPictureBox1.BackColor = TeamColorObject(0)
            TeamColorPictureBox2.BackColor = TeamColorObject(1)
            TeamColorPictureBox3.BackColor = TeamColorObject(2)
            TeamColorPictureBox4.BackColor = TeamColorObject(3)
            TeamColorPictureBox5.BackColor = TeamColorObject(4)
            TeamColorPictureBox6.BackColor = TeamColorObject(5)
            TeamColorPictureBox7.BackColor = TeamColorObject(6)
            TeamColorPictureBox8.BackColor = TeamColorObject(7)
            TeamColorPictureBox9.BackColor = TeamColorObject(8)
            TeamColorPictureBox10.BackColor = TeamColorObject(9)
        Catch ex As Exception
            Log.WriteMessage(" TeamColorDialog.TeamColorDialog_Load - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" TeamColorDialog.TeamColorDialog_Load -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Escape closes the form without saving, which leaves TeamColorObject and the settings file as
    ''' they were.
    ''' </summary>
    Private Sub TeamColorDialog_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Try
            Log.WriteMessage(" TeamColorDialog.TeamColorDialog_KeyPress -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Keys.Escape is converted to its character form so it can be compared with KeyChar,
            ' which KeyPress reports as a Char.
            If e.KeyChar = ChrW(Keys.Escape) Then
                Me.Close()
            End If
        Catch ex As Exception
            Log.WriteMessage(" TeamColorDialog.TeamColorDialog_KeyPress - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" TeamColorDialog.TeamColorDialog_KeyPress -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
End Class
