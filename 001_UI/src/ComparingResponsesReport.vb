' Lets the user pick two polled questions from the active PowerPoint presentation and set the
' comparison options, then copies the choices into public fields when OK is pressed. Both
' drop-downs are filled from slides tagged isPolled = "Yes" that have a shape named Q&A_questions,
' and each item reads as the slide index, a dot and the question text. While perception change is
' checked, the second list is narrowed to slides whose Q&A_answers text matches that of the slide
' chosen first. Break-down can be enabled only while ignore single voters is also checked. With
' ignore single voters on, OK attaches a closing check that keeps the form open when no keypad
' answered both questions.
Imports System.Windows.Forms
Imports Microsoft.Office.Interop.PowerPoint
Imports System.Runtime.InteropServices

Imports System.Text.RegularExpressions
Imports System.Threading

Imports DraneTo
Imports System.Collections.Generic
Public Class ComparingResponsesReport

    ''' <summary>
    ''' Public copies of the two selections, written in btnOK_Click together with the public option
    ''' flags below; each holds the combo text as shown, for example "3.Question text".
    ''' </summary>
    Public _firstQuestionString As String = String.Empty
    Public _secondQuestionString As String = String.Empty
    ''' <summary>
    ''' Private copies of the same two selections; ComparePopUpClose turns these into slide IDs.
    ''' </summary>
    Dim _comparingQuestionTextString As String = String.Empty
    Private _comparesByQuestionTextString As String = String.Empty
    ''' <summary>
    ''' Refreshed from PowerPointWrapper each time the slides are scanned, not kept from load.
    ''' </summary>
    Dim _powerpointApplicationObject As Microsoft.Office.Interop.PowerPoint.Application
    ''' <summary>
    ''' Copied from the check boxes in btnOK_Click and then mirrored into the public flags.
    ''' </summary>
    Private _ignoreSingleVoters As Boolean
    Private _breakDown As Boolean
    Private _perceptionChange As Boolean
    Public IgnoreSingleVoters As Boolean
    Public BreakDown As Boolean
    Public PerceptionChange As Boolean
    Public IsPerceptionChangeSelected As Boolean

    Public Sub New()
        ' Copies the thread's formatting culture into its UI culture before InitializeComponent,
        ' so resources loaded by the designer code follow the same culture.
        System.Threading.Thread.CurrentThread.CurrentUICulture = Thread.CurrentThread.CurrentCulture
        InitializeComponent()
    End Sub

    Private Sub ComparingResponsesReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Break-down stays disabled until perception change and ignore single voters are both
        ' checked.
        chkbIncludeBreakDown.Enabled = False
        AddQuestionsToDropDown()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Disposing here leaves the public selection fields unwritten.
        Me.Dispose()
    End Sub

#Region "Cancel report"
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        ' The base call comes first so any KeyDown handlers still run; Escape then closes the form
        ' the same way Cancel does.
        MyBase.OnKeyDown(e)
        If e.KeyCode = Windows.Forms.Keys.Escape Then
            Me.Dispose()
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Copies both combo texts and all three check box states, first into private fields and then
    ''' into the public ones. An empty selection shows an error message, and the branch below runs
    ''' either way.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim questionObjStringArray(0) As String
        Dim answerObjStringArray(0) As String

        _comparingQuestionTextString = FirstQuestionComboBox.Text
        _comparesByQuestionTextString = SecondQuestionComboBox.Text

        _firstQuestionString = _comparingQuestionTextString
        _secondQuestionString = _comparesByQuestionTextString

        _ignoreSingleVoters = chkbIgnoreSingleVoters.Checked
        _breakDown = chkbIncludeBreakDown.Checked
        _perceptionChange = chkbPerceptionChange.Checked

        Me.IgnoreSingleVoters = _ignoreSingleVoters
        Me.BreakDown = _breakDown
        Me.PerceptionChange = _perceptionChange

        If _firstQuestionString = "" OrElse _secondQuestionString = "" Then
            MessageBox.Show(My.Resources.SelectQuestionForComparisonMessage, APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        ' With ignore single voters checked, the form is not closed here; ComparePopUpClose is
        ' attached so that it runs on the next FormClosing and can cancel that close. Otherwise
        ' the form is disposed at once.
        If IgnoreSingleVoters Then

            AddHandler FormClosing, AddressOf ComparePopUpClose
        Else
            Me.Dispose()
        End If
    End Sub

    Private Sub ignoreSingleVotersHelp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ignoreSingleVotersHelp.MouseHover
        Try
            ' Each handler in this form logs Start and End, and an exception is logged with its
            ' message and stack trace but not rethrown.
            Log.WriteMessage(" ComparingResponsesReport.ignoreSingleVotersHelp_MouseHover -  Start ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            ' The tooltip text is set on hover, and the {0} placeholder puts a line break into it;
            ' an AutoPopDelay of 20000 ms keeps the tip visible for 20 seconds.
            ttDescriptors.SetToolTip(ignoreSingleVotersHelp, String.Format("If checked, only voters who participated in both questions {0}will be counted.", Environment.NewLine))
            ttDescriptors.AutoPopDelay = 20000
        Catch ex As Exception
            Log.WriteMessage(" ComparingResponsesReport.ignoreSingleVotersHelp_MouseHover - " & "Exception: " & ex.Message & "   -    " & "Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ComparingResponsesReport.ignoreSingleVotersHelp_MouseHover -  End ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    Private Sub breakDownHelp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles breakDownHelp.MouseHover
        Try
            Log.WriteMessage(" ComparingResponsesReport.breakDownHelp_MouseHover -  Start ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            ttDescriptors.SetToolTip(breakDownHelp, String.Format("If checked, report will include a detailed voting breakdown.", Environment.NewLine))
            ttDescriptors.AutoPopDelay = 20000
        Catch ex As Exception
            Log.WriteMessage(" ComparingResponsesReport.breakDownHelp_MouseHover - " & "Exception: " & ex.Message & "   -    " & "Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ComparingResponsesReport.breakDownHelp_MouseHover -  End ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    Private Sub perceptionChangeHelp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles perceptionChangeHelp.MouseHover
        Try
            Log.WriteMessage(" ComparingResponsesReport.perceptionChangeHelp_MouseHover -  Start ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            ttDescriptors.SetToolTip(perceptionChangeHelp, String.Format("If checked, change of perspective will be reported.", Environment.NewLine))
            ttDescriptors.AutoPopDelay = 20000
        Catch ex As Exception
            Log.WriteMessage(" ComparingResponsesReport.perceptionChangeHelp_MouseHover - " & "Exception: " & ex.Message & "   -    " & "Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ComparingResponsesReport.perceptionChangeHelp_MouseHover -  End ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub
    ''' <summary>
    ''' Holds the second selection as it was when perception change was switched on, so that
    ''' switching it off can restore both selections after the lists are rebuilt.
    ''' </summary>
    Dim secondDropdownText As String = String.Empty
    ''' <summary>
    ''' Checking perception change narrows the second list to slides whose answer text matches that
    ''' of the first selection. Unchecking it rebuilds both full lists and restores the earlier
    ''' pair.
    ''' </summary>
    Private Sub chkbPerceptionChange_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkbPerceptionChange.CheckedChanged
        Dim firstSelectedItemText As String = String.Empty
        Try
            Log.WriteMessage(" ComparingResponsesReport.chkbPerceptionChange_CheckedChanged -  Start ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            ' Captured before anything is rebuilt, because the Else branch needs the old first
            ' selection after AddQuestionsToDropDown has run.
            firstSelectedItemText = FirstQuestionComboBox.Text
            ' This runs before the branch below, so when the box is being unchecked the Else
            ' branch disables break-down again straight away.
            If chkbIgnoreSingleVoters.Checked = True Then
                chkbIncludeBreakDown.Enabled = True
            End If
            If chkbPerceptionChange.Checked = True Then

                Dim powerPointSlide As Microsoft.Office.Interop.PowerPoint.Slide = Nothing
                Dim powerPointShape As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
                Dim questionSlidesDict As Dictionary(Of Integer, String) = New Dictionary(Of Integer, String)()
                Dim questionSecondId As String = String.Empty

                secondDropdownText = SecondQuestionComboBox.Text
                _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject
                For Each powerPointSlide In _powerpointApplicationObject.ActivePresentation.Slides
                    If powerPointSlide.Tags.Item("isPolled").Equals("Yes") Then
                        For Each powerPointShape In powerPointSlide.Shapes
                            If powerPointShape.Name = "Q&A_questions" Then
                                Dim firstQuestionText As String = powerPointShape.TextFrame.TextRange.Text
                                ' The number before the first dot becomes the slide index, so
                                ' "4.How many?" gives 4 through implicit conversion; empty or
                                ' non-numeric text throws, and the exception is caught and logged
                                ' below.
                                Dim firstSlideId As Integer = FirstQuestionComboBox.Text.Split("."c)(0)
                                Dim secondSlideId As Integer = powerPointSlide.SlideIndex
                                If Not firstSlideId = secondSlideId Then
                                    ' Slides.Item takes the same 1-based index that SlideIndex
                                    ' reports. This throws if the first slide has no Q&A_answers
                                    ' shape, which ends the whole scan.
                                    Dim text As String = _powerpointApplicationObject.ActivePresentation.Slides.Item(firstSlideId).Shapes("Q&A_answers").TextFrame.TextRange.Text
                                    If ChartHelper.GetShapeObject(powerPointSlide, "Q&A_answers") IsNot Nothing Then
                                        questionSecondId = powerPointSlide.Shapes("Q&A_answers").TextFrame.TextRange.Text
                                    End If
                                    ' Carriage returns and spaces are removed and the comparison
                                    ' ignores case, so "Yes\rNo" and "yes \r no" both reduce to
                                    ' the same letters and count as a match.
                                    Dim sanitizedtext As String = Regex.Replace(text, "\r", String.Empty).Replace(" ", String.Empty)
                                    questionSecondId = Regex.Replace(questionSecondId, "\r", String.Empty).Replace(" ", String.Empty)
                                    ' ContainsKey keeps one entry per slide even if a slide has
                                    ' more than one Q&A_questions shape.
                                    If sanitizedtext.Equals(questionSecondId, StringComparison.CurrentCultureIgnoreCase) AndAlso Not questionSlidesDict.ContainsKey(secondSlideId) Then
                                        questionSlidesDict.Add(secondSlideId, firstQuestionText)
                                    End If
                                Else
                                    ' Reaching the slide chosen in the first box empties the
                                    ' second box, so it will hold only the matches added after the
                                    ' loop; that slide is never added as its own match.
                                    SecondQuestionComboBox.Items.Clear()
                                End If
                            End If
                        Next
                    End If
                Next
                ' With no matches, nothing is added. The entries use the raw shape text and skip
                ' the TrimText step used in AddQuestionsToDropDown, so an earlier selection may
                ' not be found, and the first match is then selected instead.
                If questionSlidesDict.Count > 0 Then
                    For Each item As KeyValuePair(Of Integer, String) In questionSlidesDict
                        SecondQuestionComboBox.Items.Add(item.Key & "." & item.Value)
                    Next
                    If SecondQuestionComboBox.Items.Contains(secondDropdownText) Then
                        SecondQuestionComboBox.Text = secondDropdownText
                    Else
                        SecondQuestionComboBox.Text = SecondQuestionComboBox.Items(0)
                    End If
                End If
            Else
                ' Break-down is reset and disabled, both lists are rebuilt from every polled
                ' slide, and the saved pair is put back only if a second selection was saved when
                ' the box was checked.
                chkbIncludeBreakDown.Checked = False
                chkbIncludeBreakDown.Enabled = False
                AddQuestionsToDropDown()
                If Not String.IsNullOrEmpty(secondDropdownText) Then
                    FirstQuestionComboBox.Text = firstSelectedItemText
                    SecondQuestionComboBox.Text = secondDropdownText
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage(" ComparingResponsesReport.chkbPerceptionChange_CheckedChanged - " & "Exception: " & ex.Message & "   -    " & "Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ComparingResponsesReport.chkbPerceptionChange_CheckedChanged -  End ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Rebuilds both drop-downs from every polled slide that has a Q&amp;A_questions shape and
    ''' keeps the current pair where it can. It runs on load and whenever perception change is
    ''' unchecked.
    ''' </summary>
    Private Sub AddQuestionsToDropDown()
        Dim powerPointShape As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        Dim questionText As String = String.Empty
        Dim powerPointSlide As Microsoft.Office.Interop.PowerPoint.Slide = Nothing
        Dim firstQuestionText As String = String.Empty
        Dim secondQuestionText As String = String.Empty
        Try
            Log.WriteMessage(" ComparingResponsesReport.AddQuestionsToDropDown -  Start ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            Me.Icon = My.Resources.TalronoIcon
            ' The names are crossed: firstQuestionText holds the second box's text and
            ' secondQuestionText holds the first box's, and the restore step below relies on that.
            firstQuestionText = SecondQuestionComboBox.Text
            secondQuestionText = FirstQuestionComboBox.Text
            FirstQuestionComboBox.Items.Clear()
            SecondQuestionComboBox.Items.Clear()
            _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject

            Dim sCount As Integer = _powerpointApplicationObject.ActivePresentation.Slides.Count
            For Each powerPointSlide In _powerpointApplicationObject.ActivePresentation.Slides
                If powerPointSlide.Tags.Item("isPolled").Equals("Yes") Then
                    ' A slide with several Q&A_questions shapes adds one item per shape to each
                    ' box.
                    For Each powerPointShape In powerPointSlide.Shapes
                        If powerPointShape.Name = "Q&A_questions" Then
                            questionText = powerPointShape.TextFrame.TextRange.Text
                            questionText = TrimText(questionText)
                            ' Both boxes get the same list, so any polled question can be compared
                            ' with any other.
                            FirstQuestionComboBox.Items.Add(powerPointSlide.SlideIndex & "." & questionText)
                            SecondQuestionComboBox.Items.Add(powerPointSlide.SlideIndex & "." & questionText)
                        End If
                    Next
                End If
            Next

            If FirstQuestionComboBox.Items.Count <> 0 And SecondQuestionComboBox.Items.Count <> 0 Then
                ' An empty first box means this is the first fill. The first item goes into the
                ' first box and the last item into the second, so polled slides 2, 5 and 7 give
                ' "2.…" and "7.…".
                If String.IsNullOrEmpty(secondQuestionText) Then
                    FirstQuestionComboBox.Text = FirstQuestionComboBox.Items(0)
                    SecondQuestionComboBox.Text = SecondQuestionComboBox.Items(SecondQuestionComboBox.Items.Count - 1)
                Else
                    ' Otherwise the previous pair is restored only when the old second selection
                    ' is still in the rebuilt list.
                    If SecondQuestionComboBox.Items.Contains(firstQuestionText) Then
                        FirstQuestionComboBox.Text = secondQuestionText
                        SecondQuestionComboBox.Text = firstQuestionText
                    End If
                End If
            End If
        Catch ex As Exception
            Log.WriteMessage(" ComparingResponsesReport.AddQuestionsToDropDown - " & "Exception: " & ex.Message & "   -    " & "Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            Log.WriteMessage(" ComparingResponsesReport.AddQuestionsToDropDown -  End ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps break-down available only while both ignore single voters and perception change are
    ''' checked.
    ''' </summary>
    Private Sub chkbIgnoreSingleVoters_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkbIgnoreSingleVoters.CheckedChanged
        Try
            Log.WriteMessage(" ComparingResponsesReport.chkbIgnoreSingleVoters_CheckedChanged -  Start ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            If chkbIgnoreSingleVoters.Checked AndAlso chkbPerceptionChange.Checked Then
                chkbIncludeBreakDown.Enabled = True
            ElseIf chkbPerceptionChange.Checked Then
                chkbIncludeBreakDown.Checked = False
                chkbIncludeBreakDown.Enabled = False
            End If
        Catch ex As Exception
            Log.WriteMessage(" ComparingResponsesReport.chkbIgnoreSingleVoters_CheckedChanged - " & "Exception: " & ex.Message & "   -    " & "Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ComparingResponsesReport.chkbIgnoreSingleVoters_CheckedChanged -  End ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Runs only while perception change is checked. It rebuilds the second list from slides whose
    ''' answer text matches that of the new first selection, using the same matching as
    ''' chkbPerceptionChange_CheckedChanged.
    ''' </summary>
    Private Sub FirstQuestionComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FirstQuestionComboBox.SelectedIndexChanged
        If chkbPerceptionChange.Checked = True Then
            Dim powerPointSlide As Microsoft.Office.Interop.PowerPoint.Slide = Nothing
            Dim powerPointShape As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
            Dim questionSlidesDict As Dictionary(Of Integer, String) = New Dictionary(Of Integer, String)()
            Dim questionSecondId As String = String.Empty
            Try
                Log.WriteMessage(" ComparingResponsesReport.FirstQuestionComboBox_SelectedIndexChanged -  Start ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
                _powerpointApplicationObject = PowerPointWrapper.GetPowerPointApplicationObject
                ' Saved before the rebuild so the same second question can be selected again if it
                ' is still among the matches.
                Dim selectedItemText As String = SecondQuestionComboBox.Text
                For Each powerPointSlide In _powerpointApplicationObject.ActivePresentation.Slides
                    If powerPointSlide.Tags.Item("isPolled").Equals("Yes") Then
                        For Each powerPointShape In powerPointSlide.Shapes
                            If powerPointShape.Name = "Q&A_questions" Then
                                Dim firstQuestionText As String = powerPointShape.TextFrame.TextRange.Text
                                Dim firstSlideId As Integer = FirstQuestionComboBox.Text.Split("."c)(0)
                                Dim secondSlideId As Integer = powerPointSlide.SlideIndex
                                ' The slide chosen in the first box is skipped, so a question is
                                ' never listed as matching itself.
                                If Not firstSlideId = secondSlideId Then
                                    Dim text As String = _powerpointApplicationObject.ActivePresentation.Slides.Item(firstSlideId).Shapes("Q&A_answers").TextFrame.TextRange.Text
                                    If ChartHelper.GetShapeObject(powerPointSlide, "Q&A_answers") IsNot Nothing Then
                                        questionSecondId = powerPointSlide.Shapes("Q&A_answers").TextFrame.TextRange.Text
                                    End If
                                    Dim sanitizedtext As String = Regex.Replace(text, "\r", String.Empty).Replace(" ", String.Empty)
                                    questionSecondId = Regex.Replace(questionSecondId, "\r", String.Empty).Replace(" ", String.Empty)
                                    If sanitizedtext.Equals(questionSecondId, StringComparison.CurrentCultureIgnoreCase) AndAlso Not questionSlidesDict.ContainsKey(secondSlideId) Then
                                        questionSlidesDict.Add(secondSlideId, firstQuestionText)
                                    End If
                                End If
                            Else
                                ' In this handler, the clear runs for every shape on a polled
                                ' slide that is not Q&A_questions, so the second box is emptied
                                ' before the matches are added whenever a polled slide carries any
                                ' other shape.
                                SecondQuestionComboBox.Items.Clear()
                            End If
                        Next
                    End If
                Next
                If questionSlidesDict.Count > 0 Then
                    For Each item As KeyValuePair(Of Integer, String) In questionSlidesDict
                        SecondQuestionComboBox.Items.Add(item.Key & "." & item.Value)
                    Next
                    ' If the old second selection no longer matches, the first match is selected
                    ' instead.
                    If SecondQuestionComboBox.Items.Contains(selectedItemText) Then
                        SecondQuestionComboBox.Text = selectedItemText
                    Else
                        SecondQuestionComboBox.Text = SecondQuestionComboBox.Items(0)
                    End If
                End If

            Catch ex As Exception
                Log.WriteMessage(" ComparingResponsesReport.FirstQuestionComboBox_SelectedIndexChanged - " & "Exception: " & ex.Message & "   -    " & "Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Runs on the form's closing only after OK with ignore single voters checked. It keeps each
    ''' question's responses only for keypads that answered both questions, and it cancels the close
    ''' when none remain.
    ''' </summary>
    Private Sub ComparePopUpClose(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        Dim compareReport As CompareResponsesReport = New CompareResponsesReport()
        Dim voterResponseInfo As List(Of ResponseSlide) = New List(Of ResponseSlide)()
        Dim compareResponseInfo As List(Of ResponseSlide) = New List(Of ResponseSlide)()
        Try
            Log.WriteMessage(" ComparingResponsesReport.ComparePopUpClose -  Start ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            ' The PresentationID custom document property is passed to the response lookup
            ' together with each slide ID.
            Dim presentationId As String = PowerPointWrapper.GetPowerPointApplicationObject.ActivePresentation.CustomDocumentProperties("PresentationID").value.ToString()
            ' Both selections are turned from "n.text" combo text into slide IDs before their
            ' responses are fetched.
            Dim comparingQuestion As String = compareReport.GetSlideIDByQuestionText(_comparingQuestionTextString)
            Dim comparesByQuestion As String = compareReport.GetSlideIDByQuestionText(_comparesByQuestionTextString)
            compareResponseInfo = Common_Functions.GetSlideResponses(comparesByQuestion, presentationId)
            voterResponseInfo = Common_Functions.GetSlideResponses(comparingQuestion, presentationId)
            ' Together with the next line, this leaves only keypads present in both lists. For
            ' example, if the first question has keypads A, B and C and the second has B, C and D,
            ' the first keeps B and C, and then the second keeps B and C.
            voterResponseInfo.RemoveAll(Function(ByVal x As ResponseSlide) Not compareResponseInfo.Any(Function(x2 As ResponseSlide) x2.keyPadSerialNumber.Equals(x.keyPadSerialNumber)))
            compareResponseInfo.RemoveAll(Function(ByVal x As ResponseSlide) Not voterResponseInfo.Any(Function(x2 As ResponseSlide) x2.keyPadSerialNumber.Equals(x.keyPadSerialNumber)))
            ' After that intersection both lists share the same keypads, so this is true exactly
            ' when at least one keypad answered both questions.
            If voterResponseInfo.Count > 0 OrElse compareResponseInfo.Count > 0 Then
                Me.Dispose()
            Else
                MessageBox.Show("Not enough data was collected. Try to remove the ""Ignore Single Voters"" option.", APPLICATION_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Setting Cancel keeps the form open so the user can clear the option and press OK
                ' again.
                e.Cancel = True
            End If
            ' The handler is removed after either outcome, so each OK press checks once. If an
            ' earlier step throws, the error is logged, the handler stays attached and the close
            ' goes ahead.
            RemoveHandler FormClosing, AddressOf ComparePopUpClose
        Catch ex As Exception
            Log.WriteMessage(" ComparingResponsesReport.ComparePopUpClose - " & "Exception: " & ex.Message & "   -    " & "Details: " & ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
    End Sub
End Class
