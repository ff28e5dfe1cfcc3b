' Defines the fixed vocabulary and table layouts for presentation and slide settings, plus a small
' holder for one setting's value, default and description. GetCollection maps each choice-type
' setting key to the array of text values it may take. CreatePresentationSettingsTable builds an
' empty wide table with one column per presentation setting, and CreateSlideSettingsTable builds a
' narrow slide/name/value table. LoadPresentationSettings adds one row to a table built this way.
' Each NewSettings method logs start and end, catches any exception and logs its message and stack
' trace, then returns or keeps whatever was built before the failure.
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports System.Net.NetworkInformation
Imports System.Data.Common
Imports System.ComponentModel
Imports DraneTo
Imports System.Management
Imports log4net


''' <summary>
''' Stateless factory for settings metadata and empty settings tables; every method builds a fresh
''' object per call, so callers own the result and repeated calls never share a dictionary or table.
''' </summary>
Public Class NewSettings
    Dim _publicfunctionsobject As PublicFunctions
    ''' <summary>
    ''' Plain pair of strings naming an attribute and its value; both fields are public and carry no
    ''' validation, so either may be Nothing.
    ''' </summary>
    Public Structure AttributeStructure
        Dim AttributeName As String
        Dim AttributeValue As String
    End Structure
    ''' <summary>
    ''' Returns a new dictionary whose key is a setting name and whose value is the ordered array of
    ''' text options for that setting. The values are plain strings, so a stored setting matches an
    ''' option only by exact text, including case and spacing.
    ''' </summary>
    Public Function GetCollection() As Dictionary(Of String, String())
        Dim tmpCollection As New Dictionary(Of String, String())
        Try
            Log.WriteMessage(" NewSettings.GetCollection -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            ' Each array below is added under a unique key; Dictionary.Add throws on a repeated
            ' key, so adding a setting with an existing name ends the build early and the caller
            ' gets only the entries added before it.
            Dim ExportType() As String = {"None", "Save Powerpoint copy only", "Save Powerpoint copy and export data", "Save and close Powerpoint and export data"}
            tmpCollection.Add("ExportType", ExportType)

            Dim PointsToClock() As String = {"Yes", "No"}
            tmpCollection.Add("PointsToClock", PointsToClock)

            Dim AnswerBulletFormat() As String = {"Numeric", "Alpha"}
            tmpCollection.Add("AnswerBulletFormat", AnswerBulletFormat)

            Dim AnswerNowStyle() As String = {"Explosion", "Horizontal Scroll", "Double wave"}
            tmpCollection.Add("AnswerNowStyle", AnswerNowStyle)

            Dim ChartType() As String = {"Horizontal", "Vertical", "Pie", "Doughnut", "Horizontal Bars", "Vertical Bars", "Horizontal Stack", "Vertical Stack"}
            tmpCollection.Add("ChartType", ChartType)

            Dim VotesView() As String = {"Percentage", "Number"}
            tmpCollection.Add("VotesView", VotesView)

            Dim ChartXAxisLabel() As String = {"Answer Bullets", "Full Text"}
            tmpCollection.Add("XAxisLabel", ChartXAxisLabel)

            Dim CorrectAnswerIndicatorType() As String = {"Checkmark", "Arrow"}
            tmpCollection.Add("CorrectAnswerIndicator", CorrectAnswerIndicatorType)

            Dim CountdownStyle() As String = {"Stopwatch", "Box", "Thermometer", "A circle with hour hand"}
            tmpCollection.Add("CountdownStyle", CountdownStyle)

            Dim GridFillStyle() As String = {"Answered", "Correct/Incorrect"}
            tmpCollection.Add("GridFillStyle", GridFillStyle)

            Dim TeamScoringType() As String = {"Voting pads only", "All Pads"}
            tmpCollection.Add("TeamScoringType", TeamScoringType)

            Dim InputSource() As String = {"Response Devices", "Keyboard Values", "Simulated Data"}
            tmpCollection.Add("InputSource", InputSource)

            ' A one-element array is still a full choice list; anything reading it sees exactly
            ' one allowed value.
            Dim MultipleResponseDivisor() As String = {"# of Responses"}
            tmpCollection.Add("MultipleResponseDivisor", MultipleResponseDivisor)

            Dim ResponseCounterStyle() As String = {"Circle", "Oval", "Rectangle", "Rounded Rectangle", "Star"}
            tmpCollection.Add("ResponseCounterStyle", ResponseCounterStyle)

            Dim ShowResults() As String = {"Yes", "No", "Delay"}
            tmpCollection.Add("ShowResults", ShowResults)

            Dim TeamIdentificationType() As String = {"None", "Participant List", "Question Slide"}
            tmpCollection.Add("TeamIdentificationType", TeamIdentificationType)

            Dim ChartColor() As String = {"Use PowerPoint Color Scheme", "User Defined"}
            tmpCollection.Add("ChartColor", ChartColor)

            Dim TeamColor() As String = {"Use PowerPoint Color Scheme", "User Defined"}
            tmpCollection.Add("TeamColor", TeamColor)

            ' The middle option is built at run time by joining APPLICATION_NAME into the text, so
            ' the stored option string changes if that constant changes, and saved values compared
            ' against it must match the joined text.
            Dim ShowControlBar() As String = {"All Slides", "Slides with " & APPLICATION_NAME & " Objects", "No Slides"}
            tmpCollection.Add("ShowControlBar", ShowControlBar)

            Dim ControlBarState() As String = {"Expanded", "Collapsed"}
            tmpCollection.Add("ControlBarState", ControlBarState)

            Dim InsertObjectUsingColor() As String = {"Red", "Yellow", "Blue", "Green"}
            tmpCollection.Add("InsertObjectUsingColor", InsertObjectUsingColor)

            Dim EventViewerLogging() As String = {"Errors and Information", "Errors", "Enhanced"}
            tmpCollection.Add("EventViewerLogging", EventViewerLogging)

            Dim ResponseCounterDisplayValue() As String = {"# of Votes Received"}
            tmpCollection.Add("ResponseCounterDisplayValue", ResponseCounterDisplayValue)

            Dim CountdownAutoInsert() As String = {"Yes", "No"}
            tmpCollection.Add("CountdownAutoInsert", CountdownAutoInsert)

            Dim ShowSplashScreen() As String = {"Yes", "No"}
            tmpCollection.Add("ShowSplashScreen", ShowSplashScreen)

            Dim GridTextStyle() As String = {"Keypad #"}
            tmpCollection.Add("GridTextStyle", GridTextStyle)

            Dim GridAutoInsert() As String = {"Yes", "No"}
            tmpCollection.Add("GridAutoInsert", GridAutoInsert)

            Dim DisplayAnswerImagesDuringVote() As String = {"Yes", "No"}
            tmpCollection.Add("DisplayAnswerImagesDuringVote", DisplayAnswerImagesDuringVote)

            Dim DisplayAnswerImagesWithResponses() As String = {"Yes", "No"}
            tmpCollection.Add("DisplayAnswerImagesWithResponses", DisplayAnswerImagesWithResponses)

            Dim DisplayAnswerTextDuringVote() As String = {"Yes", "No"}
            tmpCollection.Add("DisplayAnswerTextDuringVote", DisplayAnswerTextDuringVote)

            Dim DisplayAnswerTextWithResponses() As String = {"Yes", "No"}
            tmpCollection.Add("DisplayAnswerTextWithResponses", DisplayAnswerTextWithResponses)

            Dim AnswerNowAutoInsert() As String = {"Yes", "No"}
            tmpCollection.Add("AnswerNowAutoInsert", AnswerNowAutoInsert)

            Dim ResponseCounterAutoInsert() As String = {"Yes", "No"}
            tmpCollection.Add("ResponseCounterAutoInsert", ResponseCounterAutoInsert)


            ' Decimal-place counts are kept as text such as "0" to "2", so code that formats
            ' numbers from them must convert the chosen string to an integer first.
            Dim PercentageDecimalPlaces() As String = {"0", "1", "2"}
            tmpCollection.Add("PercentageDecimalPlaces", PercentageDecimalPlaces)

            Dim TeamScoringDecimalPlaces() As String = {"0", "1", "2"}
            tmpCollection.Add("TeamScoringDecimalPlaces", TeamScoringDecimalPlaces)

            Dim ChartModel() As String = {"2D", "3D"}
            tmpCollection.Add("ChartModel", ChartModel)

            Dim ControlBarPosition() As String = {"Top Left", "Top Middle", "Top Right", "Bottom Left", "Bottom Middle", "Bottom Right"}
            tmpCollection.Add("ControlBarPosition", ControlBarPosition)

            Dim SaveResultsToCloud() As String = {"On", "Off"}
            tmpCollection.Add("SaveResultsToCloud", SaveResultsToCloud)

            Dim TeamScoreOrderType() As String = {"Ordinal order", "Resort by points"}
            tmpCollection.Add("TeamScoreOrderType", TeamScoreOrderType)

        Catch ex As Exception
            ' Reached for example when a duplicate key makes Add throw; the error is logged and
            ' execution falls through to return the partly filled dictionary instead of
            ' rethrowing.
            Log.WriteMessage(" NewSettings.GetCollection - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        ' Logged after the Try block, so it also runs after a caught exception and the End line
        ' always follows either success or the error line.
        Log.WriteMessage(" NewSettings.GetCollection -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Return tmpCollection
    End Function

    ''' <summary>
    ''' Builds an empty table for one row of presentation-wide settings, with one column per name
    ''' listed below in that order. No rows are added here; LoadPresentationSettings adds the row.
    ''' The table name is set before the Try, so even a table returned after an error keeps that
    ''' name.
    ''' </summary>
    Public Function CreatePresentationSettingsTable() As DataTable
        Dim ColumnArray As New ArrayList
        Dim Columncounter As Integer
        Dim tmpPresentationSettingsDataTable As New DataTable
        tmpPresentationSettingsDataTable.TableName = "PresentationSettingsDataTable"

        Try
            Log.WriteMessage(" NewSettings.CreatePresentationSettingsTable -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            ' The order of these Add calls sets the column order, so ordinal access to the columns
            ' shifts if names are inserted or moved.
            ColumnArray.Add("PointsToClock")
            ColumnArray.Add("AnswerBulletFormat")

            ColumnArray.Add("AnswerNowAutoInsert")
            ColumnArray.Add("AnswerNowStyle")
            ColumnArray.Add("AnswerNowText")
            ColumnArray.Add("ChartColors")

            ColumnArray.Add("ChartType")

            ColumnArray.Add("CorrectAnswerIndicator")
            ColumnArray.Add("CountdownAutoInsert")

            ColumnArray.Add("CountdownSeconds")
            ColumnArray.Add("CountdownSound")
            ColumnArray.Add("CountdownStyle")

            ColumnArray.Add("GridAutoInsert")
            ColumnArray.Add("GridFillStyle")
            ColumnArray.Add("GridFillColor")
            ColumnArray.Add("SimulatedVoteCount")

            ColumnArray.Add("ChartModel")

            ColumnArray.Add("GridColor")
            ColumnArray.Add("GridAlternateColor")
            ColumnArray.Add("GridIncorrectColor")
            ColumnArray.Add("GridOpacity")
            ColumnArray.Add("GridTextStyle")

            ColumnArray.Add("InputSource")

            ColumnArray.Add("MultipleResponseDivisor")

            ColumnArray.Add("ParticipantsLeaderBoard")

            ColumnArray.Add("PercentageDecimalPlaces")

            ColumnArray.Add("ResponseCounterAutoInsert")
            ColumnArray.Add("ResponseCounterStyle")

            ColumnArray.Add("ResponseCounterTextColor")
            ColumnArray.Add("ResponseCounterFillColor")
            ColumnArray.Add("ResponseCounterBorderColor")
            ColumnArray.Add("ResponseCounterDisplayValue")

            ColumnArray.Add("InsertObjectUsingColor")


            ColumnArray.Add("ShowResults")

            ColumnArray.Add("TeamColors")
            ColumnArray.Add("TeamIdentificationType")

            ColumnArray.Add("TeamScoringType")
            ColumnArray.Add("TeamScoringDecimalPlaces")
            ColumnArray.Add("TeamIdentificationItem")
            ColumnArray.Add("TeamScoreOrderType")

            ColumnArray.Add("TeamsLeaderBoard")

            ' Team names are spread over ten numbered columns rather than one list column, so at
            ' most ten names fit in one row, in TeamName1 to TeamName10.
            ColumnArray.Add("TeamName1")
            ColumnArray.Add("TeamName2")
            ColumnArray.Add("TeamName3")
            ColumnArray.Add("TeamName4")
            ColumnArray.Add("TeamName5")
            ColumnArray.Add("TeamName6")
            ColumnArray.Add("TeamName7")
            ColumnArray.Add("TeamName8")
            ColumnArray.Add("TeamName9")
            ColumnArray.Add("TeamName10")

            ColumnArray.Add("ShowControlBar")

            ColumnArray.Add("DefaultCorrectPointValue")
            ColumnArray.Add("DefaultIncorrectPointValue")

            ' Chart colours use the same fixed ten-slot layout, ChartColor1 to ChartColor10, as
            ' the team colours that follow.
            ColumnArray.Add("ChartColor1")
            ColumnArray.Add("ChartColor2")
            ColumnArray.Add("ChartColor3")
            ColumnArray.Add("ChartColor4")
            ColumnArray.Add("ChartColor5")
            ColumnArray.Add("ChartColor6")
            ColumnArray.Add("ChartColor7")
            ColumnArray.Add("ChartColor8")
            ColumnArray.Add("ChartColor9")
            ColumnArray.Add("ChartColor10")

            ColumnArray.Add("TeamColor1")
            ColumnArray.Add("TeamColor2")
            ColumnArray.Add("TeamColor3")
            ColumnArray.Add("TeamColor4")
            ColumnArray.Add("TeamColor5")
            ColumnArray.Add("TeamColor6")
            ColumnArray.Add("TeamColor7")
            ColumnArray.Add("TeamColor8")
            ColumnArray.Add("TeamColor9")
            ColumnArray.Add("TeamColor10")

            ColumnArray.Add("DisplayAnswerImagesDuringVote")
            ColumnArray.Add("DisplayAnswerImagesWithResponses")
            ColumnArray.Add("DisplayAnswerTextDuringVote")
            ColumnArray.Add("DisplayAnswerTextWithResponses")

            ColumnArray.Add("QuestionSlideID")
            ColumnArray.Add("ControlBarState")
            ColumnArray.Add("IsGridColorKnownColor")
            ColumnArray.Add("GridColorName")

            ColumnArray.Add("AutoRec")
            ColumnArray.Add("AutoRecTimeIntrvl")
            ColumnArray.Add("ChartVotesView")
            ColumnArray.Add("ChartLabelsColor")
            ColumnArray.Add("isChartLabelColorKnownColor")
            ColumnArray.Add("ChartLabelColorName")
            ColumnArray.Add("ChartXAxisLabelType")
            ColumnArray.Add("ControlBarPosition")

            ' Each name becomes a DataColumn with the default String type, so every setting,
            ' numeric ones included, is stored as text. A repeated name makes Columns.Add throw a
            ' DuplicateNameException, leaving the table with only the columns before it. With an
            ' empty list the loop runs zero times.
            For Columncounter = 0 To (ColumnArray.Count - 1)
                Dim tmpcolumn As New DataColumn
                tmpcolumn.ColumnName = CStr(ColumnArray.Item(Columncounter))
                tmpPresentationSettingsDataTable.Columns.Add(tmpcolumn)
            Next

        Catch ex As Exception
            ' A failure while adding columns is only logged; the caller still receives the table
            ' and must not assume every expected column exists.
            Log.WriteMessage(" NewSettings.CreatePresentationSettingsTable - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            ' Placed in Finally, so the End entry is written whether or not the column loop threw.
            Log.WriteMessage(" NewSettings.CreatePresentationSettingsTable -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Return tmpPresentationSettingsDataTable
    End Function

    ''' <summary>
    ''' Builds an empty long-format table in which each row holds one setting for one slide. A slide
    ''' with several overrides takes several rows sharing the same slideID, and the table has no key
    ''' or uniqueness rule, so repeated slide/setting pairs are allowed.
    ''' </summary>
    Public Function CreateSlideSettingsTable() As DataTable
        Dim ColumnArray As New ArrayList
        Dim Columncounter As Integer
        Dim tmpSlideSettingsDataTable As New DataTable


        Try
            Log.WriteMessage(" NewSettings.CreateSlideSettingsTable -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            ' The table name identifies this table when it is placed in a DataSet or written to
            ' XML, where tables are told apart by name.
            tmpSlideSettingsDataTable.TableName = "SlideSettingsDataTable"
            ' All three columns use the default String type, so slide identifiers are kept as text
            ' and must be compared as strings.
            ColumnArray.Add("slideID")
            ColumnArray.Add("SettingName")
            ColumnArray.Add("SettingValue")

            For Columncounter = 0 To (ColumnArray.Count - 1)
                Dim tmpcolumn As New DataColumn
                tmpcolumn.ColumnName = CStr(ColumnArray.Item(Columncounter))
                tmpSlideSettingsDataTable.Columns.Add(tmpcolumn)
            Next
        Catch ex As Exception
            Log.WriteMessage(" NewSettings.CreateSlideSettingsTable - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            Log.WriteMessage(" NewSettings.CreateSlideSettingsTable -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Return tmpSlideSettingsDataTable
    End Function

    ''' <summary>
    ''' Appends exactly one row to the given table, copying each entry's Value into the column whose
    ''' name equals the dictionary key. The table is changed in place, so it should come from
    ''' CreatePresentationSettingsTable or match that layout.
    ''' </summary>
    Public Sub LoadPresentationSettings(ByRef tempDataTable As DataTable)
        Dim tmpsettingscollection As Dictionary(Of String, SettingsDetails) = New Dictionary(Of String, SettingsDetails)

        Try
            Log.WriteMessage(" NewSettings.LoadPresentationSettings -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            Dim dxrow As DataRow
            ' NewRow gives a detached row with the table's columns; any column not assigned below
            ' stays DBNull once the row is added.
            dxrow = tempDataTable.NewRow

            For Each key As String In tmpsettingscollection.Keys
                Dim tmpsettingsvalue As SettingsDetails = tmpsettingscollection.Item(key)

                ' Keys with no matching column are skipped silently rather than raising an error,
                ' so a misspelt setting name is simply dropped from the row.
                If tempDataTable.Columns.Contains(key) Then
                    dxrow(key) = tmpsettingsvalue.Value
                End If
            Next
            ' The row is added even if no column was filled, so each successful call adds one row,
            ' possibly all DBNull; calling twice leaves two rows.
            tempDataTable.Rows.Add(dxrow)

        Catch ex As Exception
            Log.WriteMessage(" NewSettings.LoadPresentationSettings - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" NewSettings.LoadPresentationSettings -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

End Class

''' <summary>
''' Holds one setting's current value, its default and a description as separate strings;
''' LoadPresentationSettings reads only Value, so DefaultValue is never used to fill an empty column
''' there.
''' </summary>
Public Class SettingsDetails
    Private _value As String
    Private _defaultValue As String
    Private _description As String

    ''' <summary>
    ''' Simple pass-through property over a private field, with no validation, trimming or fallback
    ''' to DefaultValue when unset.
    ''' </summary>
    Public Property Value As String
        Get
            Return _value
        End Get
        Set(value As String)
            _value = value
        End Set
    End Property

    Public Property DefaultValue As String
        Get
            Return _defaultValue
        End Get
        Set(value As String)
            _defaultValue = value
        End Set
    End Property

    Public Property Description As String
        Get
            Return _description
        End Get
        Set(value As String)
            _description = value
        End Set
    End Property
End Class
