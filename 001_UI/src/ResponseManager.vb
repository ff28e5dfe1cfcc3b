' Declares part of a Windows Forms form that holds menu items, status labels and Office
' command-bar buttons for moving between slides, along with a stored count of valid answers and an
' event for when polling closes. SetValidAnswers is the only method here. It records the chosen
' input source and the valid-answer count, and it wraps those two assignments in start, end and
' exception log entries. Option Strict Off lets this file use late-bound calls and implicit
' narrowing conversions.
Option Strict Off

Imports SOLVINO.PowerpointPolling.NET.CommonVariableDeclaration
Imports Microsoft.Office.Core

Imports System.Math
Imports SOLVINO.PowerpointPolling.NET.GenericCode
Imports Microsoft.Office.Interop

Partial Public Class ResponseManager
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These menu items are declared WithEvents, so handler methods can attach through Handles
    ''' clauses. Assigning a different object to one of these fields moves its handlers to the new
    ''' object.
    ''' </summary>
    Friend WithEvents CustomToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExpandControlBarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowTopIndividualScoreToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowTeamScoreToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiClearResponse As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowHideResults As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Friend access lets other code in the same assembly read or change these labels, for example
    ''' their text.
    ''' </summary>
    Friend WithEvents ResponsesLabel As System.Windows.Forms.Label
    Friend WithEvents Pollinglabel As System.Windows.Forms.Label
    Friend WithEvents ResponseCountLabel As System.Windows.Forms.Label
    Friend WithEvents lblSlideStatusShow As System.Windows.Forms.Label

    ''' <summary>
    ''' These Office command-bar buttons are held WithEvents, so this form can handle their Click
    ''' events. The handlers stay attached only while the field holds the reference.
    ''' </summary>
    Private WithEvents GoToNextSlideButton As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoToPreviousSlideButton As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoToLastViewedSlideButton As Microsoft.Office.Core.CommandBarButton

    Private WithEvents EndSlideShowButton As Microsoft.Office.Core.CommandBarButton

    ''' <summary>
    ''' GoSlide1 through GoSlide60 are sixty separate fields because a WithEvents variable cannot be
    ''' an array element. Any further button of this kind needs its own field and handler.
    ''' </summary>
    Private WithEvents GoSlide1 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide2 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide3 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide4 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide5 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide6 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide7 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide8 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide9 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide10 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide11 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide12 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide13 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide14 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide15 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide16 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide17 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide18 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide19 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide20 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide21 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide22 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide23 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide24 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide25 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide26 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide27 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide28 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide29 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide30 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide31 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide32 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide33 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide34 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide35 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide36 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide37 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide38 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide39 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide40 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide41 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide42 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide43 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide44 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide45 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide46 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide47 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide48 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide49 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide50 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide51 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide52 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide53 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide54 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide55 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide56 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide57 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide58 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide59 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents GoSlide60 As Microsoft.Office.Core.CommandBarButton

    Private WithEvents AllSlides As Microsoft.Office.Core.CommandBarButton

    ''' <summary>
    ''' Holds the value last passed to SetValidAnswers. It stays 0, the Integer default, until that
    ''' method runs.
    ''' </summary>
    Private NumberOfValidAnswersInteger As Integer

#Region "Methods"

    ''' <summary>
    ''' Stores the arguments as given, with no checks. Zero, negative counts and a Nothing source
    ''' string are kept unchanged.
    ''' </summary>
    Public Sub SetValidAnswers(ByVal ValidAnswersInteger As Integer, ByVal SelectedSourceString As String)
        Try
            Log.WriteMessage(" ResponseManager.SetValidAnswers - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            ' If the start log call above throws, control jumps to the Catch, and neither of these
            ' assignments runs.
            InputDeviceSelectedString = SelectedSourceString
            NumberOfValidAnswersInteger = ValidAnswersInteger
        Catch ex As Exception
            ' The exception is logged and swallowed, so the caller gets no sign that the values
            ' may not have been stored.
            Log.WriteMessage(" ResponseManager.SetValidAnswers - Exception: " + ex.Message + "    Details: " + ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        ' This call sits outside the Try block, so the end entry is written whether or not an
        ' exception was caught.
        Log.WriteMessage(" ResponseManager.SetValidAnswers - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

#End Region

#Region "Events"
    ''' <summary>
    ''' Only code inside this class can raise this event with RaiseEvent. Listeners subscribe with
    ''' AddHandler or a Handles clause, and they receive whatever arguments the
    ''' OnPollingClosedEventHandler delegate defines.
    ''' </summary>
    Public Event OnPollingClosed As OnPollingClosedEventHandler
#End Region

End Class
