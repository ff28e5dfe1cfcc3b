' Lets the user view and edit a set of ten chart colors, one per picture box, at one of three
' scopes chosen by the string given to the constructor: personal defaults kept in an encrypted XML
' settings file, presentation-level colors, or colors for the current slide. On Load the dialog
' fills the ten boxes from that scope's source. Clicking a box opens a color picker that recolors
' only that box. Save copies the ten box colors into the shared ChartColorObject or
' SlideChartColorObject array, rewrites the settings file for the personal scope, sets
' module-level change flags and closes the form. Presentation and slide colors come from
' GlobalDataSet tables named after the active presentation's PresentationID property, and slide
' colors fall back one color at a time to the presentation table. Each event handler and helper
' function logs start and end and catches and logs any exception, so a failure leaves the form
' open with whatever colors were set before it.
Imports System.Threading
Imports System.Windows.forms
Imports System.Xml
Imports Microsoft.Office.Interop
Public Class ChartColorDialog
    ''' <summary>
    ''' Scope selector set only by the parameterized constructor. Load and Save compare it, ignoring
    ''' case, with PersonalDefaultSettings, PresentationLevelSettings and SlideLevelSettings, and
    ''' any other value makes both methods do nothing but log.
    ''' </summary>
    Private Invoker As String
    Public Sub New()
        MyBase.New()
        ' Makes the UI culture match the regional culture before InitializeComponent, so resources
        ' the designer code loads follow the user's regional setting; the other constructor skips
        ' this step.
        Thread.CurrentThread.CurrentUICulture = Thread.CurrentThread.CurrentCulture
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Parent is stored as Invoker and decides which color source Load reads and which target Save
    ''' writes.
    ''' </summary>
    Public Sub New(ByVal Parent As String)
        MyBase.New()
        InitializeComponent()
        Invoker = Parent
    End Sub
    ''' <summary>
    ''' A new instance is created wherever encryption or parsing work needs one, and it is handed to
    ''' ReleaseObject once that work is done.
    ''' </summary>
    Private _publicFunctionsObject As PublicFunctions 'public functions object

    ''' <summary>
    ''' One handler serves all ten boxes. The box that raised Click is the sender, so recoloring
    ''' touches only that box, and nothing is stored until Save.
    ''' </summary>
    Private Sub ChartColorPictureBox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChartColorPictureBox2.Click, ChartColorPictureBox3.Click, ChartColorPictureBox4.Click, ChartColorPictureBox5.Click, ChartColorPictureBox6.Click, ChartColorPictureBox7.Click, ChartColorPictureBox8.Click, ChartColorPictureBox9.Click, ChartColorPictureBox1.Click, ChartColorPictureBox10.Click
        Try
            Log.WriteMessage(" ChartColorDialog.ChartColorPictureBox_Click- Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Dim currentSenderControl As PictureBox
            currentSenderControl = sender
            Dim picBoxColor As ColorDialog
            picBoxColor = New ColorDialog()
            ' FullOpen shows the custom-color section at once, and seeding Color with the box's
            ' BackColor preselects its current color in the picker.
            picBoxColor.FullOpen = True
            picBoxColor.Color = currentSenderControl.BackColor

            ' Only OK applies the pick; Cancel or closing the picker leaves the box unchanged.
            If picBoxColor.ShowDialog().Equals(Windows.Forms.DialogResult.OK) Then
                ' Assigned through the untyped sender, so this is late bound; it reaches the same
                ' box as currentSenderControl.
                sender.backcolor = picBoxColor.Color
            End If
        Catch ex As Exception
            Log.WriteMessage(" ChartColorDialog.ChartColorPictureBox_Click - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ChartColorDialog.ChartColorPictureBox_Click- End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    Private Sub SaveButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveButton.Click
        Dim ChartColorXmlDocumentObject As XmlDocument = New XmlDocument()
        Dim SettingsFileString As String = String.Empty
        Dim InfooChartColorsChildNode As XmlNode
        Dim Counterloop As Integer = 0
        Dim ChartColorString As String
        Dim SettingsFileContentsString As String = String.Empty
        Dim DataTableNameString, CellValueString, PresentationIDString, CurrentSlideIDString As String
        DataTableNameString = String.Empty
        CellValueString = String.Empty
        PresentationIDString = String.Empty
        CurrentSlideIDString = String.Empty
        Try
            Log.WriteMessage(" ChartColorDialog.SaveButton_Click- Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ' Personal scope: box colors go into ChartColorObject and into the ChartColors section
            ' of the encrypted settings file under SettingsFilesPathString.
            If Invoker.Equals("PersonalDefaultSettings", StringComparison.CurrentCultureIgnoreCase) Then
                SettingsFileString = System.IO.Path.Combine(SettingsFilesPathString, "Settings2.mer") ' loading the system setting file

                ' ChartColorObject is shared with the presentation scope, so saving personal
                ' defaults also replaces the in-memory colors that the presentation branch of Load
                ' shows when its first-time flag is off.
                ChartColorObject(0) = ChartColorPictureBox1.BackColor
                ChartColorObject(1) = ChartColorPictureBox2.BackColor
                ChartColorObject(2) = ChartColorPictureBox3.BackColor
                ChartColorObject(3) = ChartColorPictureBox4.BackColor
                ChartColorObject(4) = ChartColorPictureBox5.BackColor
                ChartColorObject(5) = ChartColorPictureBox6.BackColor
                ChartColorObject(6) = ChartColorPictureBox7.BackColor
                ChartColorObject(7) = ChartColorPictureBox8.BackColor
                ChartColorObject(8) = ChartColorPictureBox9.BackColor
                ChartColorObject(9) = ChartColorPictureBox10.BackColor

                _publicFunctionsObject = New PublicFunctions()

                ' The file is decrypted with the same call and key used for writing below. The XML
                ' must contain /Settings/ChartColors; otherwise SelectSingleNode returns Nothing,
                ' the For Each throws, and the catch logs it before the file is rewritten.
                If System.IO.File.Exists(SettingsFileString) Then
                    'POPULATING CHART COLORS
                    SettingsFileContentsString = _publicFunctionsObject.EncryptDecryptString(System.IO.File.ReadAllText(SettingsFileString), "ENCRYPTION_KEY_PLACEHOLDER")
                    ChartColorXmlDocumentObject.LoadXml(SettingsFileContentsString)
                    ' Children are matched by position, not by name: the first ten child nodes in
                    ' document order receive colors 1 to 10, and any later children keep their
                    ' text.
                    For Each InfooChartColorsChildNode In ChartColorXmlDocumentObject.SelectSingleNode("/Settings/ChartColors").ChildNodes
                        If Counterloop <= ChartColorObject.Length - 1 Then
                            ' Stored as decimal R,G,B text without alpha; for example,
                            ' Color.FromArgb(255, 128, 0) becomes 255,128,0.
                            ChartColorString = ChartColorObject(Counterloop).R.ToString() & "," & ChartColorObject(Counterloop).G.ToString() & "," & ChartColorObject(Counterloop).B.ToString()
                            InfooChartColorsChildNode.InnerText = ChartColorString
                            Counterloop = Counterloop + 1
                        End If
                    Next
                End If

                ' A StreamWriter given only a path truncates and replaces the file, so the whole
                ' document is re-encrypted and written back, not just the color nodes.
                Dim ChartColorStreamWriterObject As New System.IO.StreamWriter(SettingsFileString)
                ChartColorStreamWriterObject.Write(_publicFunctionsObject.EncryptDecryptString(ChartColorXmlDocumentObject.InnerXml, "ENCRYPTION_KEY_PLACEHOLDER"))
                ChartColorStreamWriterObject.Flush()
                ChartColorStreamWriterObject.Close()
                ReleaseObject(_publicFunctionsObject)
                ' The success message and Close run only after the write; an exception anywhere
                ' above skips them and leaves the dialog open.
                MessageBox.Show(My.Resources.ChartColorSavedMessage, APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.Close()
            ElseIf Invoker.Equals("PresentationLevelSettings", StringComparison.CurrentCultureIgnoreCase) Then
                ChartColorObject(0) = ChartColorPictureBox1.BackColor
                ChartColorObject(1) = ChartColorPictureBox2.BackColor
                ChartColorObject(2) = ChartColorPictureBox3.BackColor
                ChartColorObject(3) = ChartColorPictureBox4.BackColor
                ChartColorObject(4) = ChartColorPictureBox5.BackColor
                ChartColorObject(5) = ChartColorPictureBox6.BackColor
                ChartColorObject(6) = ChartColorPictureBox7.BackColor
                ChartColorObject(7) = ChartColorPictureBox8.BackColor
                ChartColorObject(8) = ChartColorPictureBox9.BackColor
                ChartColorObject(9) = ChartColorPictureBox10.BackColor
                ' Clearing this flag makes the next Load show ChartColorObject as saved here
                ' instead of rereading the presentation table. ChartColorChangedBooloean is raised
                ' by both the presentation and the slide branches.
                PresentationChartColorChangedFirstBoolean = False
                ChartColorChangedBooloean = True
                MessageBox.Show(My.Resources.ChartColorSavedMessage, APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.Close()
            ElseIf Invoker.Equals("SlideLevelSettings", StringComparison.CurrentCultureIgnoreCase) Then
                ' Slide scope fills the separate SlideChartColorObject array, leaving
                ' ChartColorObject untouched.
                SlideChartColorObject(0) = ChartColorPictureBox1.BackColor
                SlideChartColorObject(1) = ChartColorPictureBox2.BackColor
                SlideChartColorObject(2) = ChartColorPictureBox3.BackColor
                SlideChartColorObject(3) = ChartColorPictureBox4.BackColor
                SlideChartColorObject(4) = ChartColorPictureBox5.BackColor
                SlideChartColorObject(5) = ChartColorPictureBox6.BackColor
                SlideChartColorObject(6) = ChartColorPictureBox7.BackColor
                SlideChartColorObject(7) = ChartColorPictureBox8.BackColor
                SlideChartColorObject(8) = ChartColorPictureBox9.BackColor
                SlideChartColorObject(9) = ChartColorPictureBox10.BackColor
                ' Unlike the presentation branch, this sets the flag to True, so the next Load
                ' rebuilds SlideChartColorObject from the data tables through
                ' InitializeSlideChartColors rather than showing the array filled here.
                SlideChartColorChangedFirstBoolean = True
                ChartColorChangedBooloean = True
                MessageBox.Show(My.Resources.ChartColorSavedMessage, APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.Close()
            End If
        Catch ex As Exception
            Log.WriteMessage(" ChartColorDialog.SaveButton_Click - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ChartColorDialog.SaveButton_Click- End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    Private Sub ChartColorDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim CurrentSlideIDString, PresentationIDString As String
        CurrentSlideIDString = String.Empty
        PresentationIDString = String.Empty
        Dim ChartColorXmlDocumentObject As XmlDocument = New XmlDocument()
        Dim SettingsFileString As String = String.Empty
        Dim SettingsFileContentsString As String = String.Empty

        Try
            Log.WriteMessage(" ChartColorDialog.ChartColorDialog_Load - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            'Setting the icon of the form
            Me.Icon = My.Resources.TalronoIcon

            ' Personal scope reads the settings file directly. Unlike Save, it does not check
            ' File.Exists, so a missing file throws in ReadAllText, the catch logs it, and the
            ' boxes keep their designer colors.
            If Invoker.Equals("PersonalDefaultSettings", StringComparison.CurrentCultureIgnoreCase) Then
                SettingsFileString = System.IO.Path.Combine(SettingsFilesPathString, "Settings2.mer") ' loading the system setting file

                _publicFunctionsObject = New PublicFunctions()
                SettingsFileContentsString = _publicFunctionsObject.EncryptDecryptString(System.IO.File.ReadAllText(SettingsFileString), "ENCRYPTION_KEY_PLACEHOLDER")
                ChartColorXmlDocumentObject.LoadXml(SettingsFileContentsString)
                ' Each entry looks up node ChartColorsN three times, once per channel, and
                ' FromArgb with three arguments gives an opaque color. A missing node returns
                ' Nothing and throws on InnerText, stopping the fill part way with the earlier
                ' entries of ChartColorObject already replaced.
                ChartColorObject(0) = Drawing.Color.FromArgb(GetRed(ChartColorXmlDocumentObject.SelectSingleNode("/Settings/ChartColors/ChartColors1").InnerText), GetGreen(ChartColorXmlDocumentObject.SelectSingleNode("/Settings/ChartColors/ChartColors1").InnerText), GetBlue(ChartColorXmlDocumentObject.SelectSingleNode("/Settings/ChartColors/ChartColors1").InnerText))
                ChartColorObject(1) = Drawing.Color.FromArgb(GetRed(ChartColorXmlDocumentObject.SelectSingleNode("/Settings/ChartColors/ChartColors2").InnerText), GetGreen(ChartColorXmlDocumentObject.SelectSingleNode("/Settings/ChartColors/ChartColors2").InnerText), GetBlue(ChartColorXmlDocumentObject.SelectSingleNode("/Settings/ChartColors/ChartColors2").InnerText))
                ChartColorObject(2) = Drawing.Color.FromArgb(GetRed(ChartColorXmlDocumentObject.SelectSingleNode("/Settings/ChartColors/ChartColors3").InnerText), GetGreen(ChartColorXmlDocumentObject.SelectSingleNode("/Settings/ChartColors/ChartColors3").InnerText), GetBlue(ChartColorXmlDocumentObject.SelectSingleNode("/Settings/ChartColors/ChartColors3").InnerText))
                ChartColorObject(3) = Drawing.Color.FromArgb(GetRed(ChartColorXmlDocumentObject.SelectSingleNode("/Settings/ChartColors/ChartColors4").InnerText), GetGreen(ChartColorXmlDocumentObject.SelectSingleNode("/Settings/ChartColors/ChartColors4").InnerText), GetBlue(ChartColorXmlDocumentObject.SelectSingleNode("/Settings/ChartColors/ChartColors4").InnerText))
                ChartColorObject(4) = Drawing.Color.FromArgb(GetRed(ChartColorXmlDocumentObject.SelectSingleNode("/Settings/ChartColors/ChartColors5").InnerText), GetGreen(ChartColorXmlDocumentObject.SelectSingleNode("/Settings/ChartColors/ChartColors5").InnerText), GetBlue(ChartColorXmlDocumentObject.SelectSingleNode("/Settings/ChartColors/ChartColors5").InnerText))
                ChartColorObject(5) = Drawing.Color.FromArgb(GetRed(ChartColorXmlDocumentObject.SelectSingleNode("/Settings/ChartColors/ChartColors6").InnerText), GetGreen(ChartColorXmlDocumentObject.SelectSingleNode("/Settings/ChartColors/ChartColors6").InnerText), GetBlue(ChartColorXmlDocumentObject.SelectSingleNode("/Settings/ChartColors/ChartColors6").InnerText))
                ChartColorObject(6) = Drawing.Color.FromArgb(GetRed(ChartColorXmlDocumentObject.SelectSingleNode("/Settings/ChartColors/ChartColors7").InnerText), GetGreen(ChartColorXmlDocumentObject.SelectSingleNode("/Settings/ChartColors/ChartColors7").InnerText), GetBlue(ChartColorXmlDocumentObject.SelectSingleNode("/Settings/ChartColors/ChartColors7").InnerText))
                ChartColorObject(7) = Drawing.Color.FromArgb(GetRed(ChartColorXmlDocumentObject.SelectSingleNode("/Settings/ChartColors/ChartColors8").InnerText), GetGreen(ChartColorXmlDocumentObject.SelectSingleNode("/Settings/ChartColors/ChartColors8").InnerText), GetBlue(ChartColorXmlDocumentObject.SelectSingleNode("/Settings/ChartColors/ChartColors8").InnerText))
                ChartColorObject(8) = Drawing.Color.FromArgb(GetRed(ChartColorXmlDocumentObject.SelectSingleNode("/Settings/ChartColors/ChartColors9").InnerText), GetGreen(ChartColorXmlDocumentObject.SelectSingleNode("/Settings/ChartColors/ChartColors9").InnerText), GetBlue(ChartColorXmlDocumentObject.SelectSingleNode("/Settings/ChartColors/ChartColors9").InnerText))
                ChartColorObject(9) = Drawing.Color.FromArgb(GetRed(ChartColorXmlDocumentObject.SelectSingleNode("/Settings/ChartColors/ChartColors10").InnerText), GetGreen(ChartColorXmlDocumentObject.SelectSingleNode("/Settings/ChartColors/ChartColors10").InnerText), GetBlue(ChartColorXmlDocumentObject.SelectSingleNode("/Settings/ChartColors/ChartColors10").InnerText))
                ReleaseObject(_publicFunctionsObject)
                ' Boxes are painted only after all ten entries parse, so a failure above leaves
                ' every box unchanged.
                ChartColorPictureBox1.BackColor = ChartColorObject(0)
                ChartColorPictureBox2.BackColor = ChartColorObject(1)
                ChartColorPictureBox3.BackColor = ChartColorObject(2)
                ChartColorPictureBox4.BackColor = ChartColorObject(3)
                ChartColorPictureBox5.BackColor = ChartColorObject(4)
                ChartColorPictureBox6.BackColor = ChartColorObject(5)
                ChartColorPictureBox7.BackColor = ChartColorObject(6)
                ChartColorPictureBox8.BackColor = ChartColorObject(7)
                ChartColorPictureBox9.BackColor = ChartColorObject(8)
                ChartColorPictureBox10.BackColor = ChartColorObject(9)

            ElseIf Invoker.Equals("PresentationLevelSettings", StringComparison.CurrentCultureIgnoreCase) Then
                ' This flag is cleared by a presentation-level Save and decides whether to reload
                ' from GlobalDataSet or reuse the colors already in ChartColorObject.
                If PresentationChartColorChangedFirstBoolean Then
                    ChartColorObject = InitializePresentationChartColors()
                End If
                ChartColorPictureBox1.BackColor = ChartColorObject(0)
                ChartColorPictureBox2.BackColor = ChartColorObject(1)
                ChartColorPictureBox3.BackColor = ChartColorObject(2)
                ChartColorPictureBox4.BackColor = ChartColorObject(3)
                ChartColorPictureBox5.BackColor = ChartColorObject(4)
                ChartColorPictureBox6.BackColor = ChartColorObject(5)
                ChartColorPictureBox7.BackColor = ChartColorObject(6)
                ChartColorPictureBox8.BackColor = ChartColorObject(7)
                ChartColorPictureBox9.BackColor = ChartColorObject(8)
                ChartColorPictureBox10.BackColor = ChartColorObject(9)
            ElseIf Invoker.Equals("SlideLevelSettings", StringComparison.CurrentCultureIgnoreCase) Then
                ' Same pattern for slides, but slide Save sets this flag to True, so the array is
                ' rebuilt from the tables on every open after a save.
                If SlideChartColorChangedFirstBoolean Then
                    SlideChartColorObject = InitializeSlideChartColors()
                End If
                ChartColorPictureBox1.BackColor = SlideChartColorObject(0)
                ChartColorPictureBox2.BackColor = SlideChartColorObject(1)
                ChartColorPictureBox3.BackColor = SlideChartColorObject(2)
                ChartColorPictureBox4.BackColor = SlideChartColorObject(3)
                ChartColorPictureBox5.BackColor = SlideChartColorObject(4)
                ChartColorPictureBox6.BackColor = SlideChartColorObject(5)
                ChartColorPictureBox7.BackColor = SlideChartColorObject(6)
                ChartColorPictureBox8.BackColor = SlideChartColorObject(7)
                ChartColorPictureBox9.BackColor = SlideChartColorObject(8)
                ChartColorPictureBox10.BackColor = SlideChartColorObject(9)
            End If
        Catch ex As Exception
            Log.WriteMessage(" ChartColorDialog.ChartColorDialog_Load - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ChartColorDialog.ChartColorDialog_Load - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Builds ten colors from row 0 of the presentation settings table. On any exception the
    ''' remaining entries stay at the default Color value, and the partly filled array is still
    ''' returned.
    ''' </summary>
    Public Function InitializePresentationChartColors() As Color()
        Dim PresentationChartColorObject(9) As Color
        Dim DataTableNameString As String = String.Empty
        Dim PresentationIdString = String.Empty
        Dim Counter As Integer = 0
        Dim ChartColorString As String = String.Empty
        Try
            Log.WriteMessage(" ChartColorDialog.InitializePresentationChartColors - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' The table name is the active presentation's PresentationID custom property plus a
            ' suffix; for ID P7 it is P7_PresentationSettingsDataTable.
            PresentationIdString = PowerPointWrapper.GetPowerPointApplicationObject().ActivePresentation.CustomDocumentProperties("PresentationID").Value
            DataTableNameString = String.Format("{0}{1}", PresentationIdString, "_PresentationSettingsDataTable")
            _publicFunctionsObject = New PublicFunctions()
            Dim RedInt, GreenInt, BlueInt As Integer
            For Counter = 0 To 9
                ' Column names are one-based: Counter 0 reads chartColor1 and Counter 9 reads
                ' chartColor10, always from the first row.
                ChartColorString = GlobalDataSet.Tables(DataTableNameString).Rows(0)(String.Format("chartColor{0}", Counter + 1))
                RedInt = GetRed(ChartColorString)
                GreenInt = GetGreen(ChartColorString)
                BlueInt = GetBlue(ChartColorString)
                PresentationChartColorObject(Counter) = Color.FromArgb(RedInt, GreenInt, BlueInt)
            Next
            ReleaseObject(_publicFunctionsObject)
        Catch ex As Exception
            Log.WriteMessage(" ChartColorDialog.InitializePresentationChartColors - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ChartColorDialog.InitializePresentationChartColors - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Return PresentationChartColorObject
    End Function

    ''' <summary>
    ''' Resolves the ten colors for the first slide in the current selection. It uses per-color
    ''' overrides from the slide settings table where present and the presentation value otherwise.
    ''' </summary>
    Public Function InitializeSlideChartColors() As Color()
        Dim SlideChartColorObject(9) As Color
        Dim SlideDataTableNameString As String = String.Empty
        Dim PresentationDataTableNameString As String = String.Empty

        Dim PowerPointApplicationObject As PowerPoint.Application = Nothing
        Dim PresentationIdString, CurrentSlideIdString, WhereClauseString As String
        PresentationIdString = String.Empty
        CurrentSlideIdString = String.Empty
        WhereClauseString = String.Empty
        Dim Counter As Integer = 0
        Dim RedInt, GreenInt, BlueInt As Integer
        Dim CellValueString As String = String.Empty
        Dim CheckSelectedRowDataTableObject = Nothing
        Try
            Log.WriteMessage(" ChartColorDialog.InitializeSlideChartColors- Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            PowerPointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject()
            PresentationIdString = PowerPointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").Value
            ' SlideRange(1) is the first selected slide, and its SlideID tag keys the rows of the
            ' slide settings table.
            CurrentSlideIdString = PowerPointApplicationObject.ActiveWindow.Selection.SlideRange(1).Tags("SlideID").ToString()
            ' Single quotes are doubled as DataTable.Select filter syntax requires, so an ID like
            ' ab'c becomes SlideID='ab''c'.
            WhereClauseString = String.Format("SlideID='{0}'", CurrentSlideIdString.Replace("'", "''"))

            SlideDataTableNameString = String.Format("{0}_SlideSettingsDataTable", PresentationIdString)
            ' The slide table holds one row per setting (SlideID, SettingName, SettingValue),
            ' while the presentation table holds one wide row with a chartColorN column per color.
            If GlobalDataSet.Tables(SlideDataTableNameString).Select(WhereClauseString).Length > 0 Then 'check if the current slide has any specific settings - if not then return the presentation settings
                _publicFunctionsObject = New PublicFunctions()
                For Counter = 0 To 9
                    ' Narrows to this slide and one setting name, e.g. SlideID='ab''c' and
                    ' SettingName='chartColor3' when Counter is 2. If several rows match, only the
                    ' first returned row is used.
                    CheckSelectedRowDataTableObject = GlobalDataSet.Tables(SlideDataTableNameString).Select(WhereClauseString & " and SettingName='" & String.Format("chartColor{0}", Counter + 1) & "'")
                    If CheckSelectedRowDataTableObject.Length > 0 Then
                        ' Select returns an array of DataRow held in an untyped variable, hence
                        ' the cast before reading SettingValue.
                        CellValueString = CType(CheckSelectedRowDataTableObject(0), DataRow)("SettingValue")
                    Else
                        ' Fallback is per color, so a slide that overrides only chartColor2 gets
                        ' that one from its own rows and the other nine from the presentation row.
                        PresentationDataTableNameString = String.Format("{0}_PresentationSettingsDataTable", PresentationIdString)
                        CellValueString = GlobalDataSet.Tables(PresentationDataTableNameString).Rows(0)(String.Format("chartColor{0}", Counter + 1))
                    End If
                    RedInt = GetRed(CellValueString)
                    GreenInt = GetGreen(CellValueString)
                    BlueInt = GetBlue(CellValueString)
                    SlideChartColorObject(Counter) = Color.FromArgb(RedInt, GreenInt, BlueInt)
                Next
            Else
                ' The slide has no rows at all, so the whole array comes from the presentation
                ' table, including that function's own error handling.
                SlideChartColorObject = InitializePresentationChartColors()
            End If
            ReleaseObject(_publicFunctionsObject)
        Catch ex As Exception
            Log.WriteMessage(" ChartColorDialog.InitializeSlideChartColors - Exception: " & ex.Message & "      Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ChartColorDialog.InitializeSlideChartColors- End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        ' A failure part way returns the array as filled so far, with the remaining entries at the
        ' default Color.
        Return SlideChartColorObject
    End Function
End Class
