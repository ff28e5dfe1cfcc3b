' Stand-in for Gma.System.MouseKeyHook (Hook, IKeyboardMouseEvents): instead of an operating-system
' hook, a WinForms message filter sees the keyboard and mouse messages of this process's message
' loop and raises them as plain .NET events. GlobalEvents can only see the same messages here.
Imports System.Windows.Forms

Public Interface IKeyboardMouseEvents
    Inherits IDisposable
    Event KeyDown As KeyEventHandler
    Event MouseDown As MouseEventHandler
    Event MouseMove As MouseEventHandler
    Event MouseWheel As MouseEventHandler
End Interface

Public NotInheritable Class Hook
    Private Sub New()
    End Sub

    ''' <summary>Keyboard and mouse events of this application.</summary>
    Public Shared Function AppEvents() As IKeyboardMouseEvents
        Return New MessageFilterEvents()
    End Function

    ''' <summary>Keyboard and mouse events; here the same messages as AppEvents.</summary>
    Public Shared Function GlobalEvents() As IKeyboardMouseEvents
        Return New MessageFilterEvents()
    End Function
End Class

''' <summary>Raises the hook events from the window messages of this process.</summary>
Public Class MessageFilterEvents
    Implements IKeyboardMouseEvents, IMessageFilter

    Private Const WM_KEYDOWN As Integer = &H100, WM_SYSKEYDOWN As Integer = &H104, WM_MOUSEMOVE As Integer = &H200
    Private Const WM_LBUTTONDOWN As Integer = &H201, WM_RBUTTONDOWN As Integer = &H204, WM_MBUTTONDOWN As Integer = &H207, WM_MOUSEWHEEL As Integer = &H20A

    Public Event KeyDown As KeyEventHandler Implements IKeyboardMouseEvents.KeyDown
    Public Event MouseDown As MouseEventHandler Implements IKeyboardMouseEvents.MouseDown
    Public Event MouseMove As MouseEventHandler Implements IKeyboardMouseEvents.MouseMove
    Public Event MouseWheel As MouseEventHandler Implements IKeyboardMouseEvents.MouseWheel

    Private _disposed As Boolean

    Friend Sub New()
        Global.System.Windows.Forms.Application.AddMessageFilter(Me)
    End Sub

    ''' <summary>Passes every message on; only observes the input messages.</summary>
    Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
        Dim msg = m.Msg
        Select Case msg
            Case WM_KEYDOWN, WM_SYSKEYDOWN
                RaiseKeyDown(CType(CInt(m.WParam.ToInt64()), Keys) Or Control.ModifierKeys)
            Case WM_MOUSEMOVE
                RaiseEvent MouseMove(Me, New MouseEventArgs(Control.MouseButtons, 0, Control.MousePosition.X, Control.MousePosition.Y, 0))
            Case WM_LBUTTONDOWN, WM_RBUTTONDOWN, WM_MBUTTONDOWN
                Dim button = If(msg = WM_LBUTTONDOWN, MouseButtons.Left, If(msg = WM_RBUTTONDOWN, MouseButtons.Right, MouseButtons.Middle))
                RaiseMouseDown(button)
            Case WM_MOUSEWHEEL
                Dim delta = CShort((m.WParam.ToInt64() >> 16) And &HFFFF)
                RaiseEvent MouseWheel(Me, New MouseEventArgs(MouseButtons.None, 0, Control.MousePosition.X, Control.MousePosition.Y, delta))
        End Select
        Return False
    End Function

    ''' <summary>Raises KeyDown for a key, as the hook does for a key pressed.</summary>
    Public Sub RaiseKeyDown(keyData As Keys)
        RaiseEvent KeyDown(Me, New KeyEventArgs(keyData))
    End Sub

    ''' <summary>Raises MouseDown for a button at the current cursor position.</summary>
    Public Sub RaiseMouseDown(button As MouseButtons)
        RaiseEvent MouseDown(Me, New MouseEventArgs(button, 1, Control.MousePosition.X, Control.MousePosition.Y, 0))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If _disposed Then Return
        _disposed = True
        Global.System.Windows.Forms.Application.RemoveMessageFilter(Me)
    End Sub
End Class
