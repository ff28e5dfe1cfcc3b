' A dialog form that sets its own icon on load and closes by disposing itself when OK is clicked
' or Escape is pressed. Each handler logs a start message, does its work inside Try, logs any
' exception's message and stack trace without rethrowing, then logs an end message.
Imports Microsoft.VisualBasic
Imports System
Imports System.Threading
Public Class ReportsFormat

    ''' <summary>
    ''' The UI culture is copied from the thread's current culture before InitializeComponent, so
    ''' localized resources loaded during initialization follow the same culture.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        System.Threading.Thread.CurrentThread.CurrentUICulture = System.Threading.Thread.CurrentThread.CurrentCulture
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
   
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            Log.WriteMessage(" ReportsFormat.btnOK_Click -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Disposing closes the form directly and sets no DialogResult.
            Me.Dispose()
        Catch ex As Exception
            Log.WriteMessage(" ReportsFormat.btnOK_Click - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        ' Sits outside Try, so the end message is logged whether or not disposal threw.
        Log.WriteMessage(" ReportsFormat.btnOK_Click -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

    End Sub

    Private Sub ReportsFormat_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Log.WriteMessage(" ReportsFormat.ReportsFormat_Load -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ' If the resource fails to load, the exception is only logged and the form keeps its
            ' default icon.
            Me.Icon = My.Resources.TalronoIcon
        Catch ex As Exception
            Log.WriteMessage(" ReportsFormat.ReportsFormat_Load - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ReportsFormat.ReportsFormat_Load -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        Try
            Log.WriteMessage(" ReportsFormat.OnKeyDown -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' The base is called first, so KeyDown subscribers run before the form may be disposed
            ' below.
            MyBase.OnKeyDown(e)
            ' Only Escape closes the form; every other key just passes through the base handling.
            If e.KeyCode = Keys.Escape Then
                Me.Dispose()
            End If
        Catch ex As Exception
            Log.WriteMessage(" ReportsFormat.OnKeyDown - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" ReportsFormat.OnKeyDown -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
End Class
