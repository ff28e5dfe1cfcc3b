' Holds the per-slide default settings for answers, charts, countdowns, response grids, response
' counters, leader boards and answer images. Each setting is a private field seeded from a
' Constants default and exposed through a public property. The System.ComponentModel attributes on
' each property give it a display name, a category group and help text, and list-style settings
' also name a TypeConverter from CommonClass; together these are what a property-grid editor reads
' to present and convert values. Most string setters ignore blank input, while the numeric
' settings parse and range-check their text and show a warning box instead of storing bad input.
' Properties are independent of one another, so they can be set in any order.
Imports System.ComponentModel
Imports System.Drawing.Design
Public Class SlideLevelSettings
    'Define Fields
    Private AnswerBulletFormatString As String = Constants.ANSWERBULLETFORMAT_DEFAULTVALUE
    Private PointsToClockString As String = Constants.POINTSTOCLOCK_DEFAULTVALUE
    Private AnswerNowAutoInsertString As String = Constants.ANSWERNOWAUTOINSERT_DEFAULTVALUE
    Private AnswerNowStyleString As String = Constants.ANSWERNOWSTYLE_DEFAULTVALUE
    Private AnswerNowTextString As String = Constants.ANSWERNOWTEXT_DEFAULTVALUE
    Private ChartColorsString As String = Constants.CHARTCOLOR_DEFAULTVALUE
    Private ChartTypeString As String = Constants.CHARTTYPE_DEFAULTVALUE
    Private PercentageDecimalPlacesString As String = Constants.PERCENTAGEDECIMALPLACES_DEFAULTVALUE
    Private ChartVotesView As String = Constants.CHARTVOTESVIEW_DEFAULTVALUE
    ''' <summary>
    ''' Color fields hold System.Drawing.Color structures rather than text, so their properties copy
    ''' the whole value in and out with no parsing or formatting.
    ''' </summary>
    Private ChartLabelsColorValue As Color = Constants.CHARTLABELSCOLOR_DEFAULTVALUE
    Private XAxisLabelsString As String = Constants.XAXISLABELS_DEFAULTVALUE
    Private ChartModelString As String = Constants.CHARTMODEL_DEFAULTVALUE
    Private CountDownAutoInsertString As String = Constants.COUNTDOWNAUTOINSERT_DEFAULTVALUES
    Private CountDownStyleString As String = Constants.COUNTDOWNSTYLE_DEFAULTVALUE
    Private CountDownSecondsString As String = Constants.COUNTDOWNSECONDS_DEFAULTVALUE
    Private CountDownSoundString As String = Constants.COUNTDOWNSOUND_DEFAULTVALUE
    Private GridAutoInsertString As String = Constants.GRIDAUTOINSERT_DEFAULTVALUE
    Private GridFillStyleString As String = Constants.GRIDFILLSTYLE_DEFAULTVALUE
    Private GridFillColorValue As Color = Constants.GRIDFILLCOLOR_DEFAULTVALUE
    Private GridOpacityString As String = Constants.GRIDOPACITY_DEFAULTVALUE
    Private GridTextStyleString As String = Constants.GRIDTEXTSTYLE_DEFAULTVALUE
    Private GridIncorrectColorValue As Color = Constants.GRIDINCORRECTCOLOR_DEFAULTVALUE
    Private GridColorValue As Color = Constants.GRIDCOLOR_DEFAULTVALUE
    Private GridAlternateColorValue As Color = Constants.GRIDALTERNATECOLOR_DEFAULTVALUE
    Private TeamScoringDecimalPlacesString As String = Constants.TEAMSCORINGDECIMALPLACES_DEFAULTVALUE
    Private ResponseCounterAutoInsertString As String = Constants.RESPONSECOUNTERAUTOINSERT_DEFAULTVALUE
    Private ResponseCounterStyleString As String = Constants.RESPONSECOUNTERSTYLE_DEFAULTVALUE
    Private ParticipantLeaderBoardString As String = Constants.PARTICIPANTLEADERBOARD_DEFAULTVALUE
    Private TeamsLeaderBoardString As String = Constants.TEAMSLEADERBOARD_DEFAULTVALUE
    Private ResponseCounterDispayValueString As String = Constants.RESPONSECOUNTERDISPLAYVALUESTYLE_DEFAULTVALUE
    Private CorrectAnswerAutoInsertString As String = Constants.CORRECTANSWERAUTOINSERT_DEFAULTVALUE
    Private CorrectAnswerIndicatorString As String = Constants.CORRECTANSWERINDICATOR_DEFAULTVALUE
    Private MultipleResponseDivisorString As String = Constants.MULTIPLERESPONSEDIVISOR_DEFAULTVALUE
    Private ShowResultsString As String = Constants.SHOWRESULTS_DEFAULTVALUE
    Private ShowControlBarString As String = Constants.SHOWCONTROLBAR_DEFAULTVALUE
    Private InsertObjectUsingColorString As String = Constants.INSERTOBJECTUSINGCOLOR_DEFAULTVALUE
    Private DisplayAnswerImagesDuringVoteString As String = Constants.DISPLAYANSWERIMAGESDURINGVOTE_DEFAULTVALUE
    Private DisplayAnswerImagesWithResponsesString As String = Constants.DISPLAYANSWERIMAHESWITHRESPONSES_DEFAULTVALUE
    Private DisplayAnswerTextDuringVoteString As String = Constants.DISPLAYANSWERTEXTDURINGVOTE_DEFAULTVALUE
    Private DisplayAnswerTextWithResponsesString As String = Constants.DISPLAYANSWERTEXTWITHRESPONSES_DEFAULTVALUE
    'Define Properties
    <DisplayName("Answer Bullet Format"), _
    CategoryAttribute("Answer Settings"), _
    Description("Indicates the default answer bullet format to be used on EZ-VOTE slides."), _
    DefaultValue(""), TypeConverter(GetType(CommonClass.BulletFormatClass))> _
    Public Property AnswerBulletFormat() As String
        Get
            Return AnswerBulletFormatString
        End Get
        Set(ByVal value As String)
            ' The VB string comparison treats Nothing as equal to an empty string, so both "" and
            ' Nothing skip the assignment and leave the current bullet format in place rather than
            ' clearing it.
            If value <> String.Empty Then
                AnswerBulletFormatString = value
            End If
        End Set
    End Property
    <DisplayName("Points to Clock"), _
    CategoryAttribute("Answer Settings"), _
    Description("Specifies points to clock scoring system."), _
    DefaultValue(""), TypeConverter(GetType(CommonClass.PointsToClockClass))> _
    Public Property PointsToClock() As String
        Get
            Return PointsToClockString
        End Get
        Set(ByVal value As String)
            ' A blank or Nothing value is dropped, keeping whatever scoring choice was stored
            ' before.
            If value <> String.Empty Then
                PointsToClockString = value
            End If
        End Set
    End Property
    <DisplayName("Answer Now Style"), _
    CategoryAttribute("Answer Now Settings"), _
    Description("Specifies the default answer now shape is to be inserted on question slides."), _
    DefaultValue(""), TypeConverter(GetType(CommonClass.AnswerNowStyleClass))> _
    Public Property AnswerNowStyle() As String
        Get
            Return AnswerNowStyleString
        End Get
        Set(ByVal value As String)
            ' Same blank guard as the other list-style settings: the previous style survives an
            ' empty assignment.
            If value <> String.Empty Then
                AnswerNowStyleString = value
            End If
        End Set
    End Property
    <Browsable(True), _
       DefaultValue(""), _
       DesignOnly(False), _
       Bindable(False), _
       CategoryAttribute("Answer Now Settings"), _
       DisplayName("Answer Now Text"), _
       Description("Sets the text displayed in the answer now shape inserted on question slides."), _
       [ReadOnly](False)> _
    Public Property AnswerNowText() As String
        Get
            Return AnswerNowTextString
        End Get
        Set(ByVal newText As String)
            ' Unlike the neighbouring style setters, this one has no empty check, so an empty
            ' string or Nothing replaces the stored text, and any code reading it must cope with a
            ' blank caption.
            AnswerNowTextString = newText
        End Set
    End Property
    <DisplayName("Chart Color"), _
    CategoryAttribute("Chart Settings"), _
    Description("Specifies if EZ-VOTE utilizes PowerPoint or or user defined color scheme. Colors can be chosen by clicking on 'Change chart colors' button, shown at the top of this settings box."), _
    DefaultValue(""), TypeConverter(GetType(CommonClass.ColorValueClass))> _
    Public Property ChartColor() As String
        Get
            Return ChartColorsString
        End Get
        Set(ByVal value As String)
            ' Only the chosen option's text is stored here; an empty choice is ignored and the
            ' earlier option stays.
            If value <> String.Empty Then
                ChartColorsString = value
            End If
        End Set
    End Property
    <DisplayName("Chart Type"), _
    CategoryAttribute("Chart Settings"), _
    Description("Specifies the chart type that will be  inserted when question slide is inserted."), _
    DefaultValue(""), TypeConverter(GetType(CommonClass.ChartTypeClass))> _
    Public Property ChartType() As String
        Get
            Return ChartTypeString
        End Get
        Set(ByVal value As String)
            ' Blank input leaves the previous chart type unchanged.
            If value <> String.Empty Then
                ChartTypeString = value
            End If
        End Set
    End Property
    <DisplayName("Show Results As"), _
    CategoryAttribute("Chart Settings"), _
    Description("Specifies the view of votes in the chart."), _
    DefaultValue(""), TypeConverter(GetType(CommonClass.ChartVotesViewClass))> _
    Public Property VotesView() As String
        Get
            Return ChartVotesView
        End Get
        Set(ByVal value As String)
            ' The property is named VotesView but is backed by the ChartVotesView field and shown
            ' as "Show Results As"; an empty value keeps the current view.
            If value <> String.Empty Then
                ChartVotesView = value
            End If
        End Set
    End Property
    <DisplayName("X Axis Labels"), _
    CategoryAttribute("Chart Settings"), _
    Description("Specifies the view of X-Axis Labels in the vertical chart."), _
    DefaultValue(""), TypeConverter(GetType(CommonClass.XAxisLabelsClass))> _
         Public Property XAxisLabels() As String
        Get
            Return XAxisLabelsString
        End Get
        Set(ByVal value As String)
            ' Blank input is ignored, as with the other converter-backed chart settings.
            If value <> String.Empty Then
                XAxisLabelsString = value
            End If
        End Set
    End Property
    <CategoryAttribute("Chart Settings"), _
    DisplayName("Chart Labels Color"), _
    Description("Specifies the color of labels in the chart."), _
    DefaultValue("")> _
    Public Property ChartLabelsColor() As Color
        Get
            Return ChartLabelsColorValue
        End Get
        Set(value As Color)
            ' No validation is applied, so any Color, including Color.Empty, is accepted and
            ' stored as given.
            ChartLabelsColorValue = value
        End Set
    End Property
    <Browsable(True), _
       DefaultValue(""), _
       DesignOnly(False), _
       Bindable(False), _
       CategoryAttribute("Chart Settings"), _
       DisplayName("Percentage Decimal Places"), _
       Description("Specifies how the Percentage values are to be displayed on chart. Valid formats are 0 (0%), 1 (0.0%), 2 (0.00%)."), _
       [ReadOnly](False)> _
    Public Property PercentageDecimalPlaces() As String
        Get
            Return PercentageDecimalPlacesString
        End Get
        Set(ByVal decimalPlaces As String)
            Try
                ' Text that fails IsNumeric is dropped silently, with no message, and the previous
                ' value is kept; only numeric text reaches the conversion and range check.
                If IsNumeric(decimalPlaces) Then
                    ' CInt rounds to the nearest whole number, with halves going to the even
                    ' neighbour, before the check, so "1.4" becomes 1 and "2.5" becomes 2; the
                    ' Integer result is then widened into a Double.
                    Dim value As Double = CInt(decimalPlaces)
                    ' The allowed range is 0 to 2 inclusive; for example "3" or "-1" shows the
                    ' warning and leaves the stored value unchanged.
                    If value < 0 Or value > 2 Then
                        MessageBox.Show(My.Resources.PercentageDecimalPlacesMessage, CommonVariableDeclaration.APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Else
                        ' Storing the converted number instead of the raw text normalises the
                        ' input, so "1.6" is saved as "2".
                        PercentageDecimalPlacesString = value.ToString
                    End If
                End If
            Catch ex As Exception
                ' Text that passes IsNumeric but is too large for CInt, such as "1E20", throws an
                ' overflow here, which is reported with the same range message and also leaves the
                ' old value in place.
                MessageBox.Show(My.Resources.PercentageDecimalPlacesMessage, CommonVariableDeclaration.APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
        End Set
    End Property
    <DisplayName("Countdown Style"), _
   CategoryAttribute("Countdown Settings"), _
   Description("Specifies the default style of Countdown that is to be inserted."), _
   DefaultValue(""), TypeConverter(GetType(CommonClass.CountDownStyleClass))> _
    Public Property CountDownStyle() As String
        Get
            Return CountDownStyleString
        End Get
        Set(ByVal value As String)
            If value <> String.Empty Then
                ' An empty style is ignored and the current countdown style is kept.
                CountDownStyleString = value
            End If
        End Set
    End Property
    <Browsable(True), _
       DefaultValue(""), _
       DesignOnly(False), _
       Bindable(False), _
       CategoryAttribute("Countdown Settings"), _
       DisplayName("Countdown Seconds"), _
       Description("Specifies the default sound that is to be played during clock countdown."), _
       [ReadOnly](False)> _
    Public Property CountDownSeconds() As String
        Get
            Return CountDownSecondsString
        End Get
        Set(ByVal seconds As String)
            ' The IsNumeric test sits outside the Try here, and non-numeric input simply returns
            ' without any message.
            If IsNumeric(seconds) Then
                Try
                    ' CInt rounds before the check, so "0.4" becomes 0 and is rejected, while
                    ' "1.5" becomes 2 and passes.
                    Dim value As Integer = CInt(seconds)
                    ' The accepted range is 1 to 1000 inclusive.
                    If value < 1 Or value > 1000 Then
                        MessageBox.Show(My.Resources.CountDownSecondsMessage, CommonVariableDeclaration.APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Else
                        ' Unlike the other numeric setters, this one stores the raw text rather
                        ' than the converted number, so "2.5" passes the check as 2 but is saved
                        ' as "2.5"; code reading this property can therefore receive a fractional
                        ' string.
                        CountDownSecondsString = seconds
                    End If
                Catch ex As Exception
                    ' Reached when numeric text overflows the Integer conversion, such as "1E20",
                    ' and reported with the same message as an out-of-range value.
                    MessageBox.Show(My.Resources.CountDownSecondsMessage, CommonVariableDeclaration.APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Try
            End If
        End Set
    End Property
    <DisplayName("Countdown Sound"), _
   CategoryAttribute("Countdown Settings"), _
   Description("Specifies the default sound that is to be played during clock countdown."), _
   DefaultValue(""), TypeConverter(GetType(CommonClass.CountDownSoundClass))> _
    Public Property CountDownSound() As String
        Get
            Return CountDownSoundString
        End Get
        Set(ByVal value As String)
            ' Blank input keeps the previously chosen sound.
            If value <> String.Empty Then
                CountDownSoundString = value
            End If
        End Set
    End Property
    <DisplayName("Grid Fill Style"), _
    CategoryAttribute("Response Grid Settings"), _
    Description("Specifies whether the grid cells will fill upon receipt of any answer or only a correct answer."), _
    DefaultValue(""), TypeConverter(GetType(CommonClass.GridFillStyleClass))> _
    Public Property GridFillStyle() As String
        Get
            Return GridFillStyleString
        End Get
        Set(ByVal value As String)
            ' An empty fill style is ignored, keeping the current one.
            If value <> String.Empty Then
                GridFillStyleString = value
            End If
        End Set
    End Property
    <CategoryAttribute("Response Grid Settings"), _
    DisplayName("Grid Text Color"), _
    Description("Determines the text color or correct answer color of the reponse grid cells."), _
    DefaultValue("")> _
    Public Property GridFillColor() As Color
        Get
            Return GridFillColorValue
        End Get
        Set(value As Color)
            ' Stored without checks, like the other Color properties.
            GridFillColorValue = value
        End Set
    End Property
    <DisplayName("Grid Color"), _
    CategoryAttribute("Response Grid Settings"), _
    Description("Determines the color of the reponse grid."), _
    DefaultValue(""), TypeConverter(GetType(CommonClass.GridTextStyleClass))> _
    Public Property GridColor() As Color
        Get
            Return GridColorValue
        End Get
        Set(value As Color)
            ' Any Color is accepted; no range or format check applies.
            GridColorValue = value
        End Set
    End Property
    <DisplayName("Grid Color Alternate"), _
    CategoryAttribute("Response Grid Settings"), _
    Description("Determines the alternate color of the reponse grid."), _
    DefaultValue(""), TypeConverter(GetType(CommonClass.GridTextStyleClass))> _
    Public Property GridAlternateColor() As Color
        Get
            Return GridAlternateColorValue
        End Get
        Set(value As Color)
            GridAlternateColorValue = value
        End Set
    End Property
    <CategoryAttribute("Response Grid Settings"), _
    DisplayName("Grid Text Color Incorrect Answer"), _
    Description("Determines the incorrect answer text color of the reponse grid."), _
    DefaultValue("")> _
    Public Property GridIncorrectColor() As Color
        Get
            Return GridIncorrectColorValue
        End Get
        Set(value As Color)
            ' The incorrect-answer colour is stored as given, with no validation.
            GridIncorrectColorValue = value
        End Set
    End Property
    <Browsable(True), _
       DefaultValue(""), _
       DesignOnly(False), _
       Bindable(False), _
       CategoryAttribute("Response Grid Settings"), _
       DisplayName("Grid Opacity"), _
       Description("Specifies the opacity of the reponse Grid."), _
       [ReadOnly](False)> _
    Public Property GridOpacity() As String
        Get
            Return GridOpacityString
        End Get
        Set(ByVal opacity As String)
            ' Val reads only the leading numeric part of the text, so "75%" yields 75 and text
            ' with no leading digits yields 0. Bounds of 0 and 100 are inclusive; "101" or "-5"
            ' shows the warning, and the early Return keeps the old value.
            If Val(opacity) < 0 Or Val(opacity) > 100 Then
                MessageBox.Show(My.Resources.GridOpacityRangeMessage, CommonVariableDeclaration.APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If
            ' A percent sign is appended when absent so stored values share one form: "40" becomes
            ' "40%", while "40%" is kept as it is.
            If Not opacity.Contains("%") Then
                opacity = opacity & "%"
            End If
            ' Because Val returns 0 for text without leading digits, such input passes the range
            ' check and is stored with a percent sign appended; for example, an empty string is
            ' saved as "%".
            GridOpacityString = opacity
        End Set
    End Property
    <DisplayName("Grid Text Style"), _
    CategoryAttribute("Response Grid Settings"), _
    Description("Displays selected descriptor values in grid cells."), _
    DefaultValue(""), TypeConverter(GetType(CommonClass.GridTextStyleClass))> _
    Public Property GridTextStyle() As String
        Get
            Return GridTextStyleString
        End Get
        Set(ByVal value As String)
            ' Blank text is ignored and the current grid text style remains.
            If value <> String.Empty Then
                GridTextStyleString = value
            End If
        End Set
    End Property
    <DisplayName("Response Counter Style"), _
   CategoryAttribute("Response Counter Settings"), _
   Description("Specifies the default style of Countdown that is to be inserted."), _
   DefaultValue(""), TypeConverter(GetType(CommonClass.ResponseCounterStyleClass))> _
    Public Property ResponseCounterStyle() As String
        Get
            Return ResponseCounterStyleString
        End Get
        Set(ByVal value As String)
            ' An empty value keeps the existing response counter style.
            If value <> String.Empty Then
                ResponseCounterStyleString = value
            End If
        End Set
    End Property
    <DisplayName("Response Counter Display Value"), _
    CategoryAttribute("Response Counter Settings"), _
    Description("Determines the value format to be displayed in the response counter."), _
    DefaultValue(""), TypeConverter(GetType(CommonClass.ResponseCounterDisplayValueClass))> _
    Public Property ResponseCounterDisplayValue() As String
        Get
            Return ResponseCounterDispayValueString
        End Get
        Set(ByVal value As String)
            ' Blank input leaves the current display format unchanged.
            If value <> String.Empty Then
                ResponseCounterDispayValueString = value
            End If
        End Set
    End Property
    <Browsable(True), _
       DefaultValue(""), _
       DesignOnly(False), _
       Bindable(False), _
       CategoryAttribute("Leader Board Settings"), _
       DisplayName("Teams in Leader Board"), _
       Description("Determines number of teams to be displayed on the Team Leader Board slide. Maximum value is 20."), _
       [ReadOnly](False)> _
    Public Property TeamsLeaderBoard() As String
        Get
            Return TeamsLeaderBoardString
        End Get
        Set(ByVal teamsCount As String)
            Try
                ' Non-numeric input is silently ignored; numeric input is rounded by CInt before
                ' the range test.
                If IsNumeric(teamsCount) Then
                    Dim value As Double = CInt(teamsCount)
                    ' Only whole counts from 1 to 10 inclusive are kept; "10.4" rounds to 10 and
                    ' is stored as "10", while "0" or "11" shows the warning.
                    If value < 1 Or value > 10 Then
                        MessageBox.Show(My.Resources.TeamsLeaderBoardRangeMessage, CommonVariableDeclaration.APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Else
                        TeamsLeaderBoardString = value.ToString
                    End If
                End If
            Catch ex As Exception
                ' Catches overflow from CInt on very large numeric text and shows the same range
                ' message without changing the stored count.
                MessageBox.Show(My.Resources.TeamsLeaderBoardRangeMessage, CommonVariableDeclaration.APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
        End Set
    End Property
    <Browsable(True), _
       DefaultValue(""), _
       DesignOnly(False), _
       Bindable(False), _
       CategoryAttribute("Team Settings"), _
       DisplayName("Team Scoring Decimal Places"), _
       Description("Determines how many decimal places are used for Team Scoring. Valid formats are 0 (0%), 1 (0.0%), 2 (0.00%)."), _
       [ReadOnly](False)> _
    Public Property TeamScoringDecimalPlaces() As String
        Get
            Return TeamScoringDecimalPlacesString
        End Get
        Set(ByVal scoringPlaces As String)
            Try
                ' Non-numeric text is dropped without a message, as in the other numeric setters.
                If IsNumeric(scoringPlaces) Then
                    Dim value As Double = CInt(scoringPlaces)
                    ' The range is 0 to 3 inclusive, one place wider than the chart percentage
                    ' setting; "3.5" rounds to 4 and is rejected, while "2.5" rounds to 2 and is
                    ' stored as "2".
                    If value < 0 Or value > 3 Then
                        MessageBox.Show(My.Resources.TeamScoringDecimalPlacesMessage, CommonVariableDeclaration.APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Else
                        TeamScoringDecimalPlacesString = value.ToString
                    End If
                End If
            Catch ex As Exception
                ' Overflowing conversions are reported with the same decimal-places message, and
                ' the previous value is kept.
                MessageBox.Show(My.Resources.TeamScoringDecimalPlacesMessage, CommonVariableDeclaration.APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
        End Set
    End Property

    <Browsable(True), _
       DefaultValue(""), _
       DesignOnly(False), _
       Bindable(False), _
       CategoryAttribute("Leader Board Settings"), _
       DisplayName("Participants in Leader Board"), _
       Description("Determines the number of Participants to be displayed on the Participant Leader Board slide."), _
       [ReadOnly](False)> _
    Public Property ParticipantLeaderBoard() As String
        Get
            Return ParticipantLeaderBoardString
        End Get
        Set(ByVal leaderBoard As String)
            Try
                ' Non-numeric input is ignored with no message, and the old participant count
                ' stays.
                If IsNumeric(leaderBoard) Then
                    Dim value As Double = CInt(leaderBoard)
                    ' The same 1 to 10 inclusive limit as the team leader board applies, but the
                    ' warning uses its own message resource.
                    If value < 1 Or value > 10 Then
                        MessageBox.Show(My.Resources.LeaderBoardRangeMessage, CommonVariableDeclaration.APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Else
                        ParticipantLeaderBoardString = value.ToString
                    End If
                End If
            Catch ex As Exception
                ' Overflow from CInt on oversized numeric text ends here, with the stored count
                ' left unchanged.
                MessageBox.Show(My.Resources.LeaderBoardRangeMessage, CommonVariableDeclaration.APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
        End Set
    End Property
    <DisplayName("Correct Answer Indicator"), _
CategoryAttribute("Other Settings"), _
Description("Specifies the default image for the Correct Answer Indicator."), _
DefaultValue(""), TypeConverter(GetType(CommonClass.CorrectAnswerIndicatorClass))> _
    Public Property CorrectAnswerIndicator() As String
        Get
            Return CorrectAnswerIndicatorString
        End Get
        Set(ByVal value As String)
            If value <> String.Empty Then
                ' An empty indicator choice is ignored, keeping the current image setting.
                CorrectAnswerIndicatorString = value
            End If
        End Set
    End Property
    <DisplayName("Response Percentage Based On"), _
    CategoryAttribute("Other Settings"), _
    Description("Specifies how chart percentages are to be calculated."), _
    DefaultValue(""), TypeConverter(GetType(CommonClass.MultipleResponseDivisorClass))> _
    Public Property MultipleResponseDivisor() As String
        Get
            Return MultipleResponseDivisorString
        End Get
        Set(ByVal value As String)
            If value <> String.Empty Then
                ' Blank input keeps the current divisor choice.
                MultipleResponseDivisorString = value
            End If
        End Set
    End Property
    <DisplayName("Show Results"), _
    CategoryAttribute("Other Settings"), _
    Description("Specifies whether to show the results automatically when polling has closed." & _
                "'Delay' displays results - but waits until user provides an additional mouse-click or SPACEBAR / RIGHT ARROW key press."), _
    DefaultValue(""), TypeConverter(GetType(CommonClass.ShowResultsClass))> _
    Public Property ShowResults() As String
        Get
            Return ShowResultsString
        End Get
        Set(ByVal value As String)
            If value <> String.Empty Then
                ' An empty value is ignored, so the current show-results mode stays in effect.
                ShowResultsString = value
            End If
        End Set
    End Property
    <DisplayName("Show Control Bar"), _
    CategoryAttribute("Other Settings"), _
    Description("Specifies whether the Control bar is to be displayed during Slide Show."), _
    DefaultValue(""), TypeConverter(GetType(CommonClass.ShowControlBarClass))> _
    Public Property ShowControlBar() As String
        Get
            Return ShowControlBarString
        End Get
        Set(ByVal value As String)
            If value <> String.Empty Then
                ' Blank input leaves the control-bar setting as it was.
                ShowControlBarString = value
            End If
        End Set
    End Property
    <DisplayName("Insert Object Using Color"), _
    CategoryAttribute("Other Settings"), _
    Description("Specifies color of objects."), _
    DefaultValue(""), TypeConverter(GetType(CommonClass.InsertObjectUsingColorClass))> _
    Public Property InsertObjectUsingColor() As String
        Get
            Return InsertObjectUsingColorString
        End Get
        Set(ByVal value As String)
            If value <> String.Empty Then
                ' An empty choice is ignored and the previous colour option is kept.
                InsertObjectUsingColorString = value
            End If
        End Set
    End Property
    <DisplayName("Display Answer Images During Polling"), _
    CategoryAttribute("Associate Images With Answers Settings"), _
    Description("Specifies whether to show images while polling is Open."), _
    DefaultValue(""), TypeConverter(GetType(CommonClass.YesNoClass))> _
    Public Property DisplayAnswerImagesDuringVote() As String
        Get
            Return DisplayAnswerImagesDuringVoteString
        End Get
        Set(ByVal value As String)
            If value <> String.Empty Then
                ' This is one of four display settings in this category that share the YesNoClass
                ' converter; each one ignores blank input in the same way.
                DisplayAnswerImagesDuringVoteString = value
            End If
        End Set
    End Property
    <DisplayName("Display Answer Images With Responses"), _
    CategoryAttribute("Associate Images With Answers Settings"), _
        Description("Specifies whether to show images when polling responses are displayed."), _
        DefaultValue(""), TypeConverter(GetType(CommonClass.YesNoClass))> _
    Public Property DisplayAnswerImagesWithResponses() As String
        Get
            Return DisplayAnswerImagesWithResponsesString
        End Get
        Set(ByVal value As String)
            If value <> String.Empty Then
                ' Blank input keeps the previous choice.
                DisplayAnswerImagesWithResponsesString = value
            End If
        End Set
    End Property
    <DisplayName("Display Answer Text During Polling"), _
CategoryAttribute("Associate Images With Answers Settings"), _
    Description("Specifies whether to show answer text while polling is Open."), _
    DefaultValue(""), TypeConverter(GetType(CommonClass.YesNoClass))> _
    Public Property DisplayAnswerTextDuringVote() As String
        Get
            Return DisplayAnswerTextDuringVoteString
        End Get
        Set(ByVal value As String)
            If value <> String.Empty Then
                ' An empty value is dropped and the stored answer-text choice is kept.
                DisplayAnswerTextDuringVoteString = value
            End If
        End Set
    End Property
    <DisplayName("Display Answer Text With Responses"), _
    CategoryAttribute("Associate Images With Answers Settings"), _
    Description("Specifies whether to show answer text when polling responses are displayed."), _
    DefaultValue(""), TypeConverter(GetType(CommonClass.YesNoClass))> _
    Public Property DisplayAnswerTextWithResponses() As String
        Get
            Return DisplayAnswerTextWithResponsesString
        End Get
        Set(ByVal value As String)
            If value <> String.Empty Then
                ' Blank input keeps the current setting, matching the other three display options.
                DisplayAnswerTextWithResponsesString = value
            End If
        End Set
    End Property
    <DisplayName("Chart Model"), _
   CategoryAttribute("Chart Settings"), _
   Description("Specifies the chart model that will be inserted when question slide is inserted."), _
   DefaultValue(""), TypeConverter(GetType(CommonClass.ChartModelClass))> _
    Public Property ChartModel() As String
        Get
            Return ChartModelString
        End Get
        Set(ByVal value As String)
            If value <> String.Empty Then
                ' An empty model choice is ignored, so the chart model stays at its default or at
                ' its last accepted value.
                ChartModelString = value
            End If
        End Set
    End Property
End Class
