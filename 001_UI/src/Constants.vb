''' <summary>
''' The default of every setting, as the settings dialog shows it (the Tag of its labels), and the
''' fixed names and limits the add-in shares. A module in the root namespace, so within the add-in
''' Constants means this module rather than Microsoft.VisualBasic.Constants.
''' </summary>
Module Constants

#Region "Setting defaults"
    Public Const ANSWERBULLETFORMAT_DEFAULTVALUE As String = "Numeric"
    Public Const POINTSTOCLOCK_DEFAULTVALUE As String = "No"
    Public Const ANSWERNOWAUTOINSERT_DEFAULTVALUE As String = "No"
    Public Const ANSWERNOWSTYLE_DEFAULTVALUE As String = "Explosion"
    Public Const ANSWERNOWTEXT_DEFAULTVALUE As String = "Answer Now"
    Public Const CHARTCOLOR_DEFAULTVALUE As String = "Use PowerPoint Color Scheme"
    Public Const CHARTTYPE_DEFAULTVALUE As String = "Horizontal"
    Public Const CHARTMODEL_DEFAULTVALUE As String = "3D"
    Public Const PERCENTAGEDECIMALPLACES_DEFAULTVALUE As String = "0"
    Public Const CHARTVOTESVIEW_DEFAULTVALUE As String = "Percentage"
    Public ReadOnly CHARTLABELSCOLOR_DEFAULTVALUE As Color = Color.FromArgb(0, 0, 0)
    Public Const XAXISLABELS_DEFAULTVALUE As String = "Full Text"
    Public Const COUNTDOWNAUTOINSERT_DEFAULTVALUES As String = "No"
    Public Const COUNTDOWNSTYLE_DEFAULTVALUE As String = "Stopwatch"
    Public Const COUNTDOWNSECONDS_DEFAULTVALUE As String = "10"
    Public Const COUNTDOWNSOUND_DEFAULTVALUE As String = "TicToc.wav"
    Public Const GRIDAUTOINSERT_DEFAULTVALUE As String = "No"
    Public Const GRIDFILLSTYLE_DEFAULTVALUE As String = "Answered"
    Public ReadOnly GRIDFILLCOLOR_DEFAULTVALUE As Color = Color.FromArgb(255, 255, 0)
    Public Const GRIDOPACITY_DEFAULTVALUE As String = "100%"
    Public Const GRIDTEXTSTYLE_DEFAULTVALUE As String = "Keypad #"
    Public ReadOnly GRIDINCORRECTCOLOR_DEFAULTVALUE As Color = Color.FromArgb(255, 0, 0)
    Public ReadOnly GRIDCOLOR_DEFAULTVALUE As Color = Color.FromArgb(176, 216, 255)
    Public ReadOnly GRIDALTERNATECOLOR_DEFAULTVALUE As Color = Color.FromArgb(62, 158, 255)
    Public Const TEAMSCORINGDECIMALPLACES_DEFAULTVALUE As String = "1"
    Public Const RESPONSECOUNTERAUTOINSERT_DEFAULTVALUE As String = "No"
    Public Const RESPONSECOUNTERSTYLE_DEFAULTVALUE As String = "Circle"
    Public Const RESPONSECOUNTERDISPLAYVALUESTYLE_DEFAULTVALUE As String = "# of Votes Received"
    ' "R,G,B" text, as GetColorFromString reads it and the settings table stores it.
    Public Const RESP_COUNTER_DEFAULT_TEXT_COLOR As String = "0,0,0"
    Public Const RESP_COUNTER_DEFAULT_FILL_COLOR As String = "79,129,189"
    Public Const RESP_COUNTER_DEFAULT_BORDER_COLOR As String = "56,93,138"
    Public Const PARTICIPANTLEADERBOARD_DEFAULTVALUE As String = "5"
    Public Const TEAMSLEADERBOARD_DEFAULTVALUE As String = "5"
    Public Const CORRECTANSWERAUTOINSERT_DEFAULTVALUE As String = "No"
    Public Const CORRECTANSWERINDICATOR_DEFAULTVALUE As String = "Checkmark"
    Public Const MULTIPLERESPONSEDIVISOR_DEFAULTVALUE As String = "# of Responses"
    Public Const SHOWRESULTS_DEFAULTVALUE As String = "Yes"
    ' Callers replace "EZ-VOTE" with APPLICATION_NAME.
    Public Const SHOWCONTROLBAR_DEFAULTVALUE As String = "Slides with EZ-VOTE Objects"
    Public Const INSERTOBJECTUSINGCOLOR_DEFAULTVALUE As String = "Blue"
    Public Const DISPLAYANSWERIMAGESDURINGVOTE_DEFAULTVALUE As String = "Yes"
    Public Const DISPLAYANSWERIMAHESWITHRESPONSES_DEFAULTVALUE As String = "Yes"
    Public Const DISPLAYANSWERTEXTDURINGVOTE_DEFAULTVALUE As String = "Yes"
    Public Const DISPLAYANSWERTEXTWITHRESPONSES_DEFAULTVALUE As String = "Yes"
    Public Const TEAMIDENTIFICATIONTYPE_DEFAULTVALUE As String = "None"
    ' Empty: no slide or field is chosen to identify teams.
    Public Const TEAMIDENTIFICATIONITEM_DEFAULTVALUE As String = ""
    ' The source set back when simulation is switched off (UpdateInputSourceToSimulated), as a
    ' loaded settings file also starts with it.
    Public Const INPUTSOURCE_DEFAULTVALUE As String = "Response Devices"
    Public Const SIMULATEDVOTES_DEFAULTVALUE As String = "50"
    Public Const TEAMSCORE_SORTING_ORDER As String = "Ordinal order"
#End Region

#Region "Limits, files and editions"
    ' The answer arrays hold indexes 0 to 9.
    Public Const MAX_OPTION_COUNT As Integer = 10
    ' The last single-letter Excel column (Asc("Z")).
    Public Const ASCII_Z As Integer = 90
    ' The chart type of a horizontal chart: SetHorizontalChart sets 57 for a "2d" chart model and
    ' -4111 otherwise, so it starts as the default model (3D) gives.
    Public HORIZONTAL_CHART As Integer = -4111
    ' The next row of a rating slide's data; set back to 1 for every new rating slide.
    Public countUptoRatingValue As Integer = 1
    Public ReadOnly TALRONO_MYDOCUMENT As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\Talrono"
    ' The folder of the session (.mrd) files; file names are appended directly.
    Public ReadOnly MRD_FILES As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\Talrono\MrdFiles\"
    Public Const MRD_EXTENSION As String = ".mrd"
    ' The editions' app IDs given to the keypad API; HigherAppID returns the highest licensed one
    ' (0 when none is licensed).
    Public Const EZVOTE_PRO_APPID As Integer = 1
    Public Const EZVOTE_ESSENTIAL_APPID As Integer = 2
    Public Const EZVOTE_ELECTIONS_APPID As Integer = 3
    ' Set to "EzELECTION_" at startup under an election licence; resources are then looked up
    ' with this prefix first.
    Public ezElection_ResourceName_Prefix As String = String.Empty
#End Region

End Module
