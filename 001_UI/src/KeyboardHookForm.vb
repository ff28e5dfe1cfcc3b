' A hidden keyboard-and-mouse catcher form that closes itself on a key press or left click and
' records in _IsEscapePressed whether Escape was the key. When officeVersion is "15.0" or "16.0",
' the constructor shows the form at once. In that case Load also makes the form fully transparent,
' attaches KeyboardDown to KeyDown and starts a timer. The timer's first tick nudges the cursor
' and returns it to where it began, then stops and releases the timer. Every method logs its start
' and end and only logs exceptions, so no failure reaches the caller.
Imports TalronoEnum
Imports System.Runtime.ExceptionServices

Public Class KeyboardHookForm

#Region "Members"
    ''' <summary>
    ''' System.Timers.Timer raises Elapsed on a thread-pool thread, not the UI thread, every 1250 ms
    ''' until stopped; it is started only from Load in the 15.0/16.0 case.
    ''' </summary>
    Private moveMouseTimer As New Timers.Timer(1250)
    ''' <summary>
    ''' One-shot guard that stays true until the first MoveCursor tick runs, so a tick already
    ''' queued when the timer stops does nothing.
    ''' </summary>
    Private moveMouseFlag As Boolean = True
#End Region

#Region "Constructor"

    Public Sub New()
        Try
            Log.WriteMessage(" KeyboardHookForm.Constructor -  Start ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            ' This call is required by the Windows Form Designer.
            InitializeComponent()

            ' Showing the form from inside the constructor makes it visible, and raises Load,
            ' before the caller receives the instance.
            If officeVersion.Equals("15.0") _
                OrElse officeVersion.Equals("16.0") Then
                ' evo section
                Me.Show()
            End If ' officeVersion.Equals("15.0") OrElse officeVersion.Equals("16.0")
        Catch ex As Exception
            ' Because the exception is only logged, a failure in InitializeComponent or Show still
            ' returns a constructed form.
            Log.WriteMessage(" KeyboardHookForm.Constructor - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        ' Add any initialization after the InitializeComponent() call.
        Log.WriteMessage(" KeyboardHookForm.Constructor -  End ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

#End Region

#Region "Methods"

    Private Sub KeyboardMouseDown(sender As Object, e As MouseEventArgs)
        Try
            Log.WriteMessage(" KeyboardHookForm.KeyboardMouseDown -  Start ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
            ' Taking focus first lets later key presses reach this form's KeyDown.
            If Not Me.Focused Then Me.Focus()

            ' Only the left button closes the form; clearing the flag marks the close as not
            ' caused by Escape.
            If (e.Button = MouseButtons.Left) Then
                _IsEscapePressed = False
                Me.Dispose()
            End If

        Catch ex As Exception
            Log.WriteMessage(" KeyboardHookForm.KeyboardMouseDown - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" KeyboardHookForm.KeyboardMouseDown -  End ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    Public Sub KeyboardDown(sender As Object, e As KeyEventArgs)
        Try
            Log.WriteMessage(" KeyboardHookForm.KeyboardDown -  Start ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            ' The flag is set before disposal so that it can be read after the form is gone. For
            ' example, pressing A in the 15.0/16.0 case stores False and still closes the form.
            _IsEscapePressed = e.KeyCode = Keys.Escape

            ' In the 15.0/16.0 case any key closes the form; otherwise only Escape does.
            If officeVersion.Equals("15.0") _
                OrElse officeVersion.Equals("16.0") Then
                Me.Dispose()
            ElseIf _IsEscapePressed Then
                Me.Dispose()
            End If ' officeVersion.Equals("15.0") OrElse officeVersion.Equals("16.0")


        Catch ex As Exception
            Log.WriteMessage(" KeyboardHookForm.KeyboardDown - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" KeyboardHookForm.KeyboardDown -  End ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    Private Sub KeyboardHookForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Log.WriteMessage(" KeyboardHookForm.KeyboardHookForm_Load -  Start ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            If officeVersion.Equals("15.0") _
                OrElse officeVersion.Equals("16.0") Then
                ' KeyDown is attached only in this case, together with the transparency and the
                ' timer.
                AddHandler Me.KeyDown, AddressOf KeyboardDown
                ' At opacity 0 the shown form is invisible yet can still hold focus and receive
                ' keys.
                Me.Opacity = 0
                AddHandler moveMouseTimer.Elapsed, AddressOf MoveCursor
                moveMouseTimer.Start()
            End If ' officeVersion.Equals("15.0") OrElse officeVersion.Equals("16.0")

        Catch ex As Exception
            Log.WriteMessage(" KeyboardHookForm.KeyboardHookForm_Load - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" KeyboardHookForm.KeyboardHookForm_Load -  End ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' This attribute lets the Catch below receive corrupted-state exceptions, such as access
    ''' violations, which .NET Framework 4 and later otherwise never deliver to managed catch
    ''' blocks.
    ''' </summary>
    <HandleProcessCorruptedStateExceptions()> _
    Private Sub MoveCursor(sender As Object, e As Timers.ElapsedEventArgs)
        Try
            Log.WriteMessage(" KeyboardHookForm.MoveCursor -  Start ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

            ' Five steps of (-1,-1) followed by five of (+1,+1) return the cursor to its start:
            ' from (100,100) it moves to (95,95) and back to (100,100). Each step reads the
            ' current position again.
            If moveMouseFlag Then
                ' Move the cursor a few pixels up and left and then back again to 
                ' blank the display.

                Cursor.Position = New System.Drawing.Point(Cursor.Position.X - 1, _
                    Cursor.Position.Y - 1)
                Cursor.Position = New System.Drawing.Point(Cursor.Position.X - 1, _
                    Cursor.Position.Y - 1)
                Cursor.Position = New System.Drawing.Point(Cursor.Position.X - 1, _
                    Cursor.Position.Y - 1)
                Cursor.Position = New System.Drawing.Point(Cursor.Position.X - 1, _
                    Cursor.Position.Y - 1)
                Cursor.Position = New System.Drawing.Point(Cursor.Position.X - 1, _
                    Cursor.Position.Y - 1)

                Cursor.Position = New System.Drawing.Point(Cursor.Position.X + 1, _
                    Cursor.Position.Y + 1)
                Cursor.Position = New System.Drawing.Point(Cursor.Position.X + 1, _
                    Cursor.Position.Y + 1)
                Cursor.Position = New System.Drawing.Point(Cursor.Position.X + 1, _
                    Cursor.Position.Y + 1)
                Cursor.Position = New System.Drawing.Point(Cursor.Position.X + 1, _
                    Cursor.Position.Y + 1)
                Cursor.Position = New System.Drawing.Point(Cursor.Position.X + 1, _
                    Cursor.Position.Y + 1)

                ' The flag is cleared before the timer stops so that a late tick skips this block;
                ' the timer is released only after it has stopped.
                moveMouseFlag = False
                moveMouseTimer.Stop()
                ReleaseObject(moveMouseTimer)

            End If
        Catch ex As Exception
            Log.WriteMessage(" KeyboardHookForm.MoveCursor - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        Finally
            ' Logging in Finally records the end even when the move throws.
            Log.WriteMessage(" KeyboardHookForm.MoveCursor -  End ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Only logs the start and end of disposal.
    ''' </summary>
    Private Sub KeyboardHookForm_Disposed(sender As Object, e As EventArgs) Handles MyBase.Disposed
        Try
            Log.WriteMessage(" KeyboardHookForm.KeyboardHookForm_Disposed -  Start ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)

        Catch ex As Exception
            Log.WriteMessage(" KeyboardHookForm.KeyboardHookForm_Disposed - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, LogType.Errors.ToString(), Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" KeyboardHookForm.KeyboardHookForm_Disposed -  End ", LogType.Information.ToString(), Target.Text.ToString(), eventLogging)
    End Sub
#End Region

End Class
