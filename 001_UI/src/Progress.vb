' Shows a borderless "please wait" form modally on a thread of its own, so the calling thread can
' keep working while the message is up. ShowWaitMessage and ShowWaitMessage1 each start a new
' thread that runs ShowDialog. The second variant first looks up the host application's frame
' window by a class name chosen from officeVersion and uses it as the dialog's owner.
' EndWaitMessage or EndWaitMessage1, called later from the caller's thread, closes the form and so
' ends ShowDialog on that worker thread. The label text is fixed once, at Load, so WaitMessage
' must be set before a Show call.
Imports System.Security.Permissions
Imports System.Runtime.InteropServices
Imports System.Threading

Public Class Progress


#Region "Variable declaration Part"

    ''' <summary>
    ''' Worker thread that runs the modal dialog; each Show call replaces it with a new thread.
    ''' </summary>
    Private tWaitMsg As Threading.Thread
    ''' <summary>
    ''' Set only by StartWaitMessage1, before the dialog loads, so Load can pick the slide-insertion
    ''' text; nothing here sets it back to False.
    ''' </summary>
    Private FromInsertSlide As Boolean = False
    ''' <summary>
    ''' Frame window class that StartWaitMessage1 searches for; if officeVersion matches none of the
    ''' listed values it keeps its previous value.
    ''' </summary>
    Private ClassName As String = String.Empty
    ''' <summary>
    ''' Custom label text; an empty string means Load falls through to the built-in messages.
    ''' </summary>
    Private _waitMessage As String = String.Empty
#End Region

#Region "App initialization"

    ''' <summary>
    ''' Passing vbNullString as the window name makes FindWindow match the class name alone,
    ''' whatever the window title; the handle comes back as an Integer.
    ''' </summary>
    <DllImport("user32", EntryPoint:="FindWindowA", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)>
    Public Shared Function FindWindow(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpClassName As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpWindowName As String) As Integer
    End Function
    Public Sub New()
        InitializeComponent()
    End Sub

    Private Declare Function EnableWindow Lib "user32.dll" _
   (ByVal hWnd As IntPtr, ByVal bEnable As Boolean) As Boolean
#End Region

#Region "Properties Part"

    ''' <summary>
    ''' Read only in the Load handler, so a change made after the dialog is visible does not update
    ''' the label.
    ''' </summary>
    Public Property WaitMessage() As String
        Get
            Return _waitMessage
        End Get
        Set(ByVal value As String)
            _waitMessage = value
        End Set
    End Property

#End Region

#Region "Progress Bar"

    ''' <summary>
    ''' Returns as soon as the thread starts; the dialog then blocks only the new thread.
    ''' </summary>
    Public Sub ShowWaitMessage()
        Try
            Log.WriteMessage(" Progress.ShowWaitMessage -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            tWaitMsg = New Threading.Thread(AddressOf StartWaitMessage)
            tWaitMsg.Start()
        Catch ex As Exception
            Log.WriteMessage(" Progress.ShowWaitMessage - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Progress.ShowWaitMessage -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    Public Sub ShowWaitMessage1()
        Try
            Log.WriteMessage(" Progress.ShowWaitMessage1 -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' For example, officeVersion "16.0" selects "PPTFrameClass" and "12.0" selects
            ' "PP12FrameClass".
            If (officeVersion = "14.0" OrElse officeVersion = "15.0" OrElse officeVersion = "16.0") Then
                ClassName = "PPTFrameClass"
            ElseIf officeVersion = "12.0" Then
                ClassName = "PP12FrameClass"
            ElseIf officeVersion = "11.0" Then
                ClassName = "PP11FrameClass"
            End If
            tWaitMsg = New Threading.Thread(AddressOf StartWaitMessage1)
            tWaitMsg.Start()
        Catch ex As Exception
            Log.WriteMessage(" Progress.ShowWaitMessage1 - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Progress.ShowWaitMessage1 -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    Public Sub EndWaitMessage()
        Try
            Log.WriteMessage(" Progress.EndWaitMessage -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Cleared so that a later showing of this same instance falls back to the default text
            ' unless WaitMessage is set again.
            _waitMessage = String.Empty

            ' Closing the form ends the ShowDialog call blocking the worker thread, which lets
            ' StartWaitMessage or StartWaitMessage1 run to its end.
            Me.Close()
        Catch exT As Threading.ThreadAbortException
            Log.WriteMessage(" Progress.EndWaitMessage - Thread AbortException1: " + exT.Message + "   -    Details: " + exT.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Catch ex As Exception
            Log.WriteMessage(" Progress.EndWaitMessage - Exception2: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Progress.EndWaitMessage -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    ''' <summary>
    ''' Same as EndWaitMessage except that it keeps the custom text and does not log a
    ''' ThreadAbortException.
    ''' </summary>
    Public Sub EndWaitMessage1()
        Try
            Log.WriteMessage(" Progress.EndWaitMessage1 -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Me.Close()
        Catch exT As Threading.ThreadAbortException

        Catch ex As Exception
            Log.WriteMessage(" Progress.EndWaitMessage1 - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Progress.EndWaitMessage1 -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    Private Sub StartWaitMessage()
        Try
            Log.WriteMessage(" Progress.StartWaitMessage -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Blocks this worker thread until the form is closed; the following lines run only
            ' after that.
            Me.ShowDialog()
            Me.TopMost = True
        Catch exT As Threading.ThreadAbortException
            Log.WriteMessage(" Progress.StartWaitMessage - ThreadAbortException1: " + exT.Message + "   -    Details: " + exT.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Catch ex As Exception
            Log.WriteMessage(" Progress.StartWaitMessage - Exception2: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Progress.StartWaitMessage -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    Private Sub StartWaitMessage1()
        Dim nw As System.Windows.Forms.NativeWindow = Nothing
        Dim _window As IntPtr

        Try
            Log.WriteMessage(" Progress.StartWaitMessage1 -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            FromInsertSlide = True
            ' A disposed form cannot be shown, so the lookup and the dialog are skipped and the
            ' thread ends at once.
            If Not Me.IsDisposed Then
                _window = FindWindow(ClassName, vbNullString)

                ' Wraps the found handle in a NativeWindow so it can be passed as the IWin32Window
                ' owner, which keeps the dialog modal over the host frame window.
                nw = New NativeWindow()
                nw.AssignHandle(_window)
                Me.ShowDialog(nw)
                ' Detaches the wrapper from the foreign handle without destroying the host
                ' application's window.
                nw.ReleaseHandle()
            End If


        Catch exT As Threading.ThreadAbortException
            ' Also detaches the handle when the thread is aborted, since the normal release line
            ' is skipped then.
            If nw IsNot Nothing Then
                nw.ReleaseHandle()
            End If
        Catch ex As Exception
            Log.WriteMessage(" Progress.StartWaitMessage1 - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Progress.StartWaitMessage1 -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

#End Region

#Region "Event Handline Part"

    Private Sub ReportGenerator_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Log.WriteMessage(" Progress.ReportGenerator_Load -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            ' Turns off the cross-thread check on every control, so EndWaitMessage, which runs on
            ' another thread, can close this form without raising an InvalidOperationException.
            CheckForIllegalCrossThreadCalls = False
            ' Order of precedence: conversion text first, then a custom WaitMessage, then the
            ' slide-insertion text, then the resource default; for example, a non-empty
            ' WaitMessage wins over FromInsertSlide = True.
            If isConvertingSlide Then
                lblWaitMessage.Text = "Please wait while the presentation is being converted"
            ElseIf Not _waitMessage.Equals(String.Empty) Then
                lblWaitMessage.Text = _waitMessage
            Else
                If FromInsertSlide Then
                    lblWaitMessage.Text = "Please wait while the slide is being inserted"
                Else
                    lblWaitMessage.Text = My.Resources.WaitingMessage
                End If
            End If
            lblWaitMessage.ForeColor = Color.Blue

        Catch ex As Exception
            Log.WriteMessage(" Progress.ReportGenerator_Load - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Progress.ReportGenerator_Load -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

    Private Sub ReportGenerator_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Try
            Log.WriteMessage(" Progress.ReportGenerator_Paint -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            ' A 5-pixel pen is centred on the rectangle's edge, so part of the border falls
            ' outside the form and shows as a thinner gray frame.
            Dim myPen As New Pen(Color.Gray)
            myPen.Width = 5

            e.Graphics.DrawRectangle(myPen, 0, 0, (Me.Width - 1), (Me.Height - 1))
            myPen = Nothing
        Catch ex As Exception
            Log.WriteMessage(" Progress.ReportGenerator_Paint - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
        Log.WriteMessage(" Progress.ReportGenerator_Paint -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

#End Region
End Class
