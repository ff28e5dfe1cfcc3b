' Holds the add-in's shared state as public fields of a VB module, so every form, dialog and
' polling routine in the project reads and writes the same values without passing them between
' calls. The module has no methods. Initial values come from field initializers, which run once
' when the module is first accessed, including calls to Common_Functions.GetColorFromString and
' SystemInformation. The fields cover licensing, references to open dialogs and indicator objects,
' chart and grid defaults, participant-list dialog flags, save and auto-recovery state, fixed-size
' response and color arrays, and lists of answers, questions and slides.
Imports System.Windows.Forms
Imports System.Drawing
Imports System
Imports System.Collections.Generic
Imports System.Drawing.Drawing2D
Imports Microsoft.VisualBasic
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint

Module CommonVariableDeclaration

    ''' <summary>
    ''' Explicit values 0 to 3 fix each license kind's Integer value, so converting between the enum
    ''' and stored or compared integers gives the same result even if the members are reordered.
    ''' </summary>
    Public Enum VersionType
        NoLicense = 0
        ProLicense = 1
        EssentialLicense = 2
        ElectionLicense = 3
    End Enum

    ''' <summary>
    ''' Starts as NoLicense, which is also the zero default of VersionType, so code that reads it
    ''' before a license kind is assigned sees the unlicensed value.
    ''' </summary>
    Public appVersion As VersionType = VersionType.NoLicense
#Region "Enumerations"
#End Region

#Region "Variables Declaration"
    Public ShowAllSlidesObject As ShowAllSlidesClass
    ''' <summary>
    ''' Integer fields without initializers start at 0 and Boolean fields at False, the .NET
    ''' defaults for module fields.
    ''' </summary>
    Public NumberOfValidSimulatedResponses As Integer
    '----------------------------------------------------
    Public ExcelReportLayout As String
    Public answers As Integer


    ' Common Global Variables

    Public APPLICATION_NAME As String = "EZ-VOTE"
    ''' <summary>
    ''' Declared Const, so its value is fixed at compile time and copied into each use, unlike the
    ''' neighbouring Public fields, which any caller can reassign.
    ''' </summary>
    Public Const BLANK_STR As String = ""
    ''' <summary>
    ''' Non-generic ArrayList, so entries are stored as Object and callers must cast them when
    ''' reading.
    ''' </summary>
    Public validBaseSerialList As New ArrayList()
    Public ApplicationName As String
    Public NumberOfResponsesInteger As Integer
    Public NumberOfValidResponses As Integer
    Public CurrentSlideOptionCount As Integer
    Public PollingOpenBoolean As Boolean
    Public ResponseCounterForResumePollingInteger As Integer

    Public IsCountDownThreadRunningBoolean As Boolean

    Public AddHandlerBoolean As Boolean
    Public ResponseGridIndexInteger As Integer
    Public IsDrawGraphcalledBoolean As Boolean
    ''' <summary>
    ''' Object references declared without New, like this one and the dialog and indicator
    ''' references below, start as Nothing until a caller assigns an instance.
    ''' </summary>
    Public CreateDataTableObject As CreateDataTable



    Public PowerPointCurrentSlideObject As PowerPoint.Slide


    Public ResponseManagerFormObject As ResponseManager
    Public ResponseGridObject As ResponseGrid
    Public CorrectAnswerIndicatorObject As CorrectAnswerIndicator
    Public AnswerNowIndicatorObject As AnswerNowIndicator
    Public CountDownIndicatorObject As CountDownClockIndicator
    Public ResponseCounterObject As ResponseCounter
    Public StatisticalObjectsObj As StatisticalObjects
    Public FastestResponderClassObject As FastestResponderSlide
    Public TeamScoringClassObject As TeamScoringSlide
    Public NextSlideClickCounterInteger As Integer
    Public IndexOfcellOfResponseGridInteger As Integer
    Public SetAnswerAttributesObject As SetAnswerDialog

    Public rankingSLideObject As RankingSlideDialog
    Public ratingSLideObject As RatingSlideDialog
    Public focusSlideObject As FocusSlideDialog
    Public textingSlideObject As TextingSlideDialog
    'Multivote slide object
    Public multiVoteSlideDialogObject As MultiVoteSlideDialog
    ''' <summary>
    ''' Created empty at module initialization. String keys use the default case-sensitive ordinal
    ''' comparer, and Add throws on a key already present, so replacing an entry needs the indexer.
    ''' </summary>
    Public dictTextingSlideObjs As New Dictionary(Of String, TextingSlide)
    Public DataSlicingObject As DataSlicingDialog
    Public ComparingResponsesSlideObject As ComparingResponsesSlide
    Public LeadingPartcipantSlideObject As LeadingParticipantSlide
    Public ElectionSlidePopupObject As ElectionSlidePopup

    ''' <summary>
    ''' Starts at 1 rather than 0, in line with PowerPoint's Slides collection, whose indexes begin
    ''' at 1.
    ''' </summary>
    Public _CurrentSlideIndex As Integer = 1

    Public QuickCustomSlideQuestionText As String
    Public QuickCustomSlideAnswerText As String
    Public publicFunctionObject As PublicFunctions
    Public chartsManagerObject As ChartsManager
    ''' <summary>
    ''' The Logging instance is constructed during module initialization, so it exists as soon as
    ''' any field of the module is touched.
    ''' </summary>
    Public Log As New Logging

    Public progressObject As Progress
    ''' <summary>
    ''' Declared without New, so it stays Nothing until a caller assigns a stack; calling Push or
    ''' Pop on it first raises a NullReferenceException.
    ''' </summary>
    Public stackofAnswers As Stack(Of String)
    ''' <summary>
    ''' Array declared with no bounds, Nothing until assigned; its length is whatever the assigned
    ''' array has.
    ''' </summary>
    Public answerOptionsText() As String
    Public OwnerForParticipantListDialogs As IWin32Window
    Public OwnerForSetAnswers As IWin32Window
    Public OwnerForBaseSettings As IWin32Window
    Public OwnerForDataSlicing As IWin32Window
    Public OwnerForComparingResponsesSlide As IWin32Window
    Public OwnerForMultiVoteSlide As IWin32Window
    Public OwnerForElectionSlidePopup As IWin32Window
    Public makeCDCIVisible As Boolean = False
    ' This variable is used to save last selected shape in Manage Participant dialog
    Public lastSelectedShape As String = String.Empty

    ' This variable is used to save the column number for ResponseGrid
    Public CommonColumnIndexInteger As Integer = 1

    ' Defaults
    Public DefaultAnswerBulletFormat As String
    Public DefaultChartColorString As String
    Public DefaultTeamColorString As String
    Public DefaultChartTypeString As String
    Public DefaultVotesView As String
    Public DefaultXAxisLabelTypeString As String
    Public DefaultChartLabelsColor As Color = Color.Black
    ' color of  datalabels 
    Public DefaultPercentageDecimalPlaces As String

    Public ColorOpacityValueInteger As Integer
    Public RedValueInteger As Integer
    Public GreenValueInteger As Integer
    Public BlueValueInteger As Integer

    Public DefaultResponseCounterStyle As String = "Circle"
    ''' <summary>
    ''' These three colors are computed once by Common_Functions.GetColorFromString from Constants
    ''' strings during module initialization; an exception there surfaces as a
    ''' TypeInitializationException on the first access to any field of the module.
    ''' </summary>
    Public DefaultResponseCounterTextColor As Color = Common_Functions.GetColorFromString(Constants.RESP_COUNTER_DEFAULT_TEXT_COLOR)
    Public DefaultResponseCounterFillColor As Color = Common_Functions.GetColorFromString(Constants.RESP_COUNTER_DEFAULT_FILL_COLOR)
    Public DefaultResponseCounterBorderColor As Color = Common_Functions.GetColorFromString(Constants.RESP_COUNTER_DEFAULT_BORDER_COLOR)

    Public ResponseGridFillStyleString As String
    Public GridColorRGB As String
    Public GridAlternateColorRGB As String
    Public GridIncorrectColorRGB As String
    Public GridCorrectColorRGB As String
    Public DefaultGridTextStyle As String

    Public GlobalTeamIdentificationType As String
    Public SlideLevelSettingsChanged As Boolean = False
    Public PresentationLevelSettingsChanged As Boolean = False
    Public isChartRebuild As Boolean = False
    Public AnswerOptionsCount As Integer = 0
    Public comparisonSlideAnswerCount As Integer = 0
    Public fontSizeChangeConditionID As Integer = -1
    ' Participant List Dialogs variables
    Public ParticipantListIsCreated As Boolean = False
    Public ManageParticipantListBoolean As Boolean = False
    Public NewParticipantListBoolean As Boolean = False
    Public ParticipantListSourceBoolean As Boolean = False
    Public AddParticipantBoolean As Boolean = False
    Public ViewExistingParticipantsBoolean As Boolean = False
    Public ViewEditParticipantBoolean As Boolean = False
    Public ImportParticipantListFromPresentationBoolean As Boolean = False
    Public ImportParticipantListFromCSVBoolean As Boolean = False
    Public ParticipantListMappingBoolean As Boolean = False
    Public ViewParticipantsAfterCSVBoolean As Boolean = False
    Public ViewParticipantsFromCSVBoolean As Boolean = False
    Public RowCountIndexInteger As Integer = 1
    Public ColumnCountIndexInteger As Integer = 1
    Public ChartColorChangedBooloean As Boolean = False
    Public TeamColorChangedBooloean As Boolean = False
    Public FirstRowHeaderCheckboxChecked As Boolean = True
    Public CSVFilePathForParticipantListImportString As String
    Public ImportedCSVFileNameString As String
    Public ImportedParticipantsDataTable As System.Data.DataTable
    Public TempCloseEndedFieldInfoDataTable As System.Data.DataTable

    Public COMBaseSettingsDataTable As System.Data.DataTable
    Public EthernetBaseSettingsDataTable As System.Data.DataTable
    Public MyVoteBaseSettingsDataTable As System.Data.DataTable
    Public EnjoyBaseSettingsDataTable As System.Data.DataTable

    Public MultiLineResultDialog As DialogResult
    ''' <summary>
    ''' Path fields start as String.Empty rather than Nothing, so string methods and concatenation
    ''' on them work before they are configured.
    ''' </summary>
    Public ImagesPathString As String = String.Empty
    Public SettingsFilesPathString As String = String.Empty
    Public SupportPathString As String = String.Empty

    Public InstallLocation As String = String.Empty
    Public ShowSlide As String = String.Empty
    ' Question Answer Label Variables
    Public _IsEscapePressed As Boolean = False
    Public ExpandCollapseControlBarSetting As String = String.Empty
    Public HideShowControlBarSetting As String = String.Empty
    Public IsPresentationLevelSettingApplied As Boolean = False
    Public MessageCounterInteger As Integer = 1
    Public MultiLineCounterInteger As Integer = 1
    ' Keeps the change from vertical to horizental 
    Public settingDialogMessageResult As DialogResult = Windows.Forms.DialogResult.No
    Public PresentationChartColorChangedFirstBoolean As Boolean = True
    Public SlideChartColorChangedFirstBoolean As Boolean = True
    Public PresentationTeamColorChangedFirstBoolean As Boolean = True
    Public tempCurPresentationSettingsTableName As String = String.Empty
    ' In order to show message boxes for axis labels change, chart color change and answer label options change

    Public _chartChangeToVertical As Boolean
    ' keeps track of Chnage of x axis labels on vertical graph from 'Auto' to any other option
    Public isChartChangeToVertical As Boolean = False
    '------------------------------------------------------------------------------------------------------
    '--------------------------         BUG FIX # 637 :: BEGIN               ----------------------------------
    Public _isPresentationModified As Boolean = False
    Public _isInSavingMode As Boolean = False
    Public _isSingleSave As Boolean = False
    Public _lastSavedPresentationID As String = String.Empty
    Public PRESENTATIONSAVEPATH As String = String.Empty
    Public _exportPath As String = String.Empty
    Public _downloadFilePath As String = String.Empty
    Public quardResponseCountter As Integer = 1
    Public quardResponseCountterRewirter As Integer = 1
    ''' <summary>
    ''' Non-generic Hashtable: keys and values are Object, and reading a missing key through the
    ''' indexer returns Nothing instead of throwing.
    ''' </summary>
    Public guardForRresponses As New Hashtable
    '---------------------------- BUG FIX # 637 :: END                 ------------------------------------------------

    ' Log Files ****************************************************
    '------------------------------------
    Public GF_LOGFILE As String = String.Empty


#Region "Elections Slide related variables"
    ''' <summary>
    ''' Bound 9 gives ten elements, indexes 0 through 9, each Nothing until filled.
    ''' </summary>
    Public pickOriginalOptions(9) As String
    '-------                   MISC VARS'       --------------------
    Public fontSizeAlertMsg As String = String.Empty
    Public oldElectionFunctionalityFlag As Boolean = False
    Public _isInClearResponse As Boolean = False
    ''' <summary>
    ''' Bound 29 gives thirty strings, indexes 0 through 29, each Nothing until filled.
    ''' </summary>
    Public AnswerTextStringEZElection(29) As String
    Public answerTextChange As Boolean = False
    Public questionTextChanged As Boolean = False
    Public ShowResponseGraphforDelayOption As Boolean = False
    Public fireMouseClick As Boolean = False
    Public isAnswerOptionTextChanged As String = String.Empty
    Public _isFilterSlideInsert As Boolean = False
    Public isSlideShowEnd As Boolean = False
    Public _isSlideShowEnds As Boolean = False
    Public _RecoveryRequired As Boolean = False
    Public PresStartCursor_X As Integer = 0
    Public PresStartCursor_Y As Integer = 0
    Public _adjctCmprsnSldPstionFirstTime As Boolean = False
    '       AUTORECOVERY...

    Public _AutoRecFlag As String = String.Empty
    Public _ReportingInProgress As Boolean = False
    Public _AutoRecTimeIntrvl As Integer = 5
    ''' <summary>
    ''' Only declared, so it is Nothing until a timer is created and assigned, and a call on it
    ''' before then raises a NullReferenceException.
    ''' </summary>
    Public _AutoRecoveryTimerPublicRef As System.Timers.Timer
    Public _isPresOpen As Boolean = False
    Public _isAutoRecDone As Boolean = False
    Public _StopOnLastNONARSSlide As Boolean = True '#1527
    Public _onShowDelayEnterCount As Integer = 0
    Public _isThisNonARSSlide As Boolean = False
    Public _lastSlideIdentity As String = String.Empty
    Public _ShowGraphForDelayOptionWithKeyboardHit As Boolean = False
    Public _waitingMsgBoxShow As Boolean = False
    ''' <summary>
    ''' Non-generic Queue: first in, first out, holding Object entries that callers cast on Dequeue.
    ''' </summary>
    Public duplicateNormalSlides As New Queue
    Public _upcomingNormalSlideCount As Integer = 0
    Public _isThisPresentationResponsesClear As Boolean = False
    Public _gotoFirstSlide As Boolean = True
    ' BUG FIX#637
    Public _slideShowEndsVia As String = String.Empty
    Public _inSlideShow As Boolean = False
    Public _lastSlideID As String = String.Empty

    Public isSaveOrignalExcelAppDimensionsExecuted As Boolean = False

    ''' <summary>
    ''' Holds Excel Application interop references; each application object stays referenced from
    ''' here for as long as it remains in the list.
    ''' </summary>
    Public openExcelProcessList As New List(Of Microsoft.Office.Interop.Excel.Application)


    Public totalSlideViewedInSS As Integer = 0
    Public officeVersion As String = String.Empty
    Public rightSideAnswerTextChange As Boolean = False
    Public isRightSideAnswerOptionTextChanged As String = String.Empty
    Public IsUpdatingGraphFirstTime As Boolean = False
    Public showElectionFieldsPLFlag As Boolean = False
    Public TimerRequiredBoolean As Boolean = True


    ''' <summary>
    ''' This dictionary and the next share Integer keys; this one maps each key to an Integer, the
    ''' next to a Double.
    ''' </summary>
    Public pointValueDict As New Dictionary(Of Integer, Integer)
    Public pointValuesProportionDict As New Dictionary(Of Integer, Double)

    Public downloadInProgress As Boolean = False
    Public pointsToClockFlag As Boolean = False
    Public conversionStatus As String = String.Empty
    Public isNewPresentation As String = String.Empty
    Public dictGroupMajorityOpt As New Dictionary(Of String, Integer)
    ''' <summary>
    ''' Each value is an Integer array stored by reference, so changing an array fetched from the
    ''' dictionary changes the stored entry without reassigning it.
    ''' </summary>
    Public slideResponsesDict As New Dictionary(Of String, Integer())

#End Region

    Public isShadowCopyAllowed As Boolean = False
    Public shadowCopyDirtyBit As Boolean = False


    ' Compatibilty with Ver 1.3

    Public showDataLabels As Boolean = True

    Public monitorSelectedName As String = String.Empty
    Public isMonitorSelectedAuto As Boolean = False
    Public messageBoxShown As Boolean = False


    Public nextSlideLosesFocus As Boolean = False
    Public recentReportType As String = String.Empty
    Public isRecentReport As Boolean = False
    Public proVoteClassicisActivated As Boolean = False


    Public isPresenterView As Boolean = False
    Public isChartDrawing As Boolean = False
    Public IsOldVerPresentation As Boolean = False

    Public useMinVotesPerKPFlag As Boolean = False
    Public useMaxVotesPerKPFlag As Boolean = False
    Public useWeightFlag As Boolean = False
    ''' <summary>
    ''' Starts with the single entry "Weight/Proxy" rather than empty, so Count is 1 before any
    ''' caller adds to it.
    ''' </summary>
    Public lstDefaultElectionPLFields As New List(Of String)(New String() {"Weight/Proxy"})
    Public topMarginCustomDescriptor As Integer = 142
    Public leftMarginCustomDescriptor As Integer = 169
    Public totalDescriptorsCount As Integer = 1
    Public shapeHeight As Single = -1
    Public shapeWidth As Single = -1
    Public shapeTop As Single = -1
    Public shapeLeft As Single = -1
    Public isConvertingSlide As Boolean = False
    ''' <summary>
    ''' Has no As clause. With Option Infer On its type is inferred as Boolean from False; with
    ''' Option Infer Off it is Object holding a boxed Boolean, and Option Strict On would then
    ''' reject the declaration.
    ''' </summary>
    Public hardwInitCompletedAfterIndicatorBtnClick = False
    Public slideInsertedThroughResponseManager As Boolean = False
    Public newSlideMethodCalled As Boolean = False
    ''' <summary>
    ''' Holds PowerPoint Presentation COM references keyed by String; each presentation stays
    ''' referenced from here until its entry is removed.
    ''' </summary>
    Public dictCorruptPresentation As New Dictionary(Of String, PowerPoint.Presentation)
#End Region

#Region "Arrays Declarations"

    ''' <summary>
    ''' Bound 5 gives six elements, indexes 0 through 5.
    ''' </summary>
    Public AnswersIntegerArray(5) As Integer
    ''' <summary>
    ''' Bound 30 gives 31 slots, indexes 0 through 30, the same length as
    ''' ResponseForGraphIntegerArray. The weighted array on the next line has bound 10, so it has
    ''' only 11 slots, and indexes above 10 are out of range there.
    ''' </summary>
    Public ArrayOfResponsesFromKeyPads(30) As Integer
    Public weightedArrayOfResponsesFromKeyPads(10) As Integer
    Public votesPerKeypad As Integer = 0
    Public allowVotesPerOption As Boolean = False

#End Region
#Region "ColorsDeclarations"
    ''' <summary>
    ''' Each of the three color arrays has bound 9, so ten Color entries indexed 0 through 9;
    ''' entries not yet set hold Color.Empty, the default value of the Color structure.
    ''' </summary>
    Public ChartColorObject(9) As Color
    Public TeamColorObject(9) As Color
    Public SlideChartColorObject(9) As Color
    Public CurrentChart As String = String.Empty
#End Region

#Region "Settings Variables"

#Region "Log Files"
#End Region

#End Region

#Region "Clock Variables"
    Public _Clock_Left As Integer = 0
    Public _Clock_Top As Integer = 0
    Public _Clock_Height As Integer = 0
    Public _Clock_Width As Integer = 0
    Public _CountDown_Value As Integer = -1
    Public isClockExist As Boolean = False
#End Region

#Region "Public Variables"

    Public IsConfigLoaded As Boolean = False
    Public IsMouseRightButtonClicked As Boolean = False
    Public PollingType As String = String.Empty
    Public IsAllSlidesWindowShown As Boolean = False
    Public InGoToSlide As Boolean = False
    Public InGoToNextSlide As Boolean = False
    Public InGoToPrevSlide As Boolean = False
    Public InGoToLastViewedSlide As Boolean = False
    Public InShowAllSlides As Boolean = False
    Public InTimerFiredForSlideShowNextOrPrevious As Boolean = False
    Public InTimerFiredForSlideShowNextOrPreviousOnBlackScreen As Boolean = False
    Public NextOrPrevious As String = String.Empty
    Public IsDataFilteringSlideInsertedFromResponseManager As Boolean = False
    Public GraphChangedToVertical As Boolean = False

    'This is the keyboard hook handling frm for ther 15 1/2 inche screen and for this we are hookuping with "@" key thing
    Public frmKeyboardHook As KeyboardHookForm = Nothing
    Public currentPollID As String = String.Empty
#End Region

#Region "Public Arraylist"
    Public disConnectedBaseList As New List(Of String)
    Public connectedBaseList As New List(Of String)
#End Region

#Region "GlobalDataSet"
    ''' <summary>
    ''' Created empty at module initialization; tables added to it are shared by every caller, since
    ''' the field is public and module-wide.
    ''' </summary>
    Public GlobalDataSet As New DataSet
#End Region

#Region "Timers"
    ''' <summary>
    ''' Interval of 500 milliseconds. A System.Timers.Timer is created disabled, so Elapsed fires
    ''' only after Start or Enabled = True. It then fires repeatedly, because AutoReset defaults to
    ''' True, and on a thread-pool thread rather than the UI thread.
    ''' </summary>
    Public KeyboardHookTimertoDrawGraphResults As New System.Timers.Timer(500)

    Public BarDrawUnit As Integer = 0
#End Region

#Region "Public Arrays"
    ''' <summary>
    ''' Thirty-one one-character strings; Chr(34) supplies the double-quote character, which cannot
    ''' appear undoubled inside a VB string literal.
    ''' </summary>
    Public blockChar() As String = {"/", "\", ":", "|", "<", ">", "?", "*", ",", ".", ";", "[", "]", "{", "}", "=", "-", "+", "_", ")", "(", "&", "^", "%", "$", "#", "@", "!", "`", "~", Chr(34)}
    Public ResponseForGraphIntegerArray(30) As Integer

    ''' <summary>
    ''' Assigning Nothing to an enum, which is a value type, stores its zero value, not a null
    ''' reference.
    ''' </summary>
    Public convertingSlideLayout As PowerPoint.PpSlideLayout = Nothing
#End Region

#Region "Public Answer List"
    ''' <summary>
    ''' Bound 9 gives ten Rank slots, and the rating-slide array below has bound 19, twenty slots;
    ''' if Rank is a class, each slot is Nothing until assigned.
    ''' </summary>
    Public lstRankWeight(9) As Rank
    'ratingSlide rank
    Public lstRankWeightForRatingSlide(19) As Rank
    ''' <summary>
    ''' Created empty at module initialization; every caller shares the same list instance.
    ''' </summary>
    Public lstAnswers As New List(Of Answer)
    Public lstResponseSlide As New List(Of ResponseSlide)
#End Region

#Region "All list of NonArs class"


    Public lstQuestions As New List(Of Question)
    Public removedQuestionList As New List(Of Question)
    Public lstTeamScores As New List(Of TeamScores)
    Public lstPPSlides As New List(Of PPSlide)

#End Region

#Region "Last Active Application"
    Public APIORADDIN As String = "EZVoteAddIn"
#End Region

    '##########################################################
    Public IsCurrentElectionSlide As String = String.Empty
    ''' <summary>
    ''' Evaluated once at module initialization as the domain name, a backslash and the user name;
    ''' the value is not recomputed afterwards.
    ''' </summary>
    Public ActiveUser As String = System.Windows.Forms.SystemInformation.UserDomainName + "\" + System.Windows.Forms.SystemInformation.UserName
    Public ethernetOrUsb As Integer = 0
    '###########################################################

    '#1575

    Public primaryScreenClick As Boolean = False
    Public X_Margin As Double = 0
    Public Y_Margin As Double = 0
    Public gridRows As Integer = 1
    Public gridCols As Integer = 2
    Public IsInsertQuickSlideMenuOpened As Boolean = False


    Public BrowsePPTFileLocation As String

#Region "Paste Area Coordinates"
    Public eventLogging As String = "EventLogging"
#End Region

    Public AnswerIndexInteger As Integer

    Public oldFont As Integer = 0

    Public AssumeKaypadCounter As Integer = 0

    Public InputDeviceSelectedString As String

    Public ColumnNumber As Integer = 1
    Public RowNumber As Integer = 1

    Public CurrentPollingSlideName As String = String.Empty
    Public CurrentPollingSlideId As Integer = 0

    Public CurrentResponseCounterShape As PowerPoint.Shape = Nothing

    Public CurrentPollingPresentationID As String = String.Empty

    Public CurrentResponseTableShape As PowerPoint.Shape = Nothing

    Public CurrentSlidePollingType As String = String.Empty

#Region "Poll Type"

    Public IsBlockVoteChk As String = String.Empty
#End Region

    Public ResponseGridVotesList As New List(Of String)

    Public ResponseCountInteger As Integer

    ''' <summary>
    ''' Declared without New, unlike the dictionaries created above, so it is Nothing until a caller
    ''' assigns one.
    ''' </summary>
    Public dictPressID As Dictionary(Of String, String)

    Public plDescription As String = String.Empty

    Public buildNumber As Integer

End Module
