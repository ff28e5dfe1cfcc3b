' Stand-in for the command bars of the Microsoft Office core object library (office.dll):
' CommandBars, CommandBar, CommandBarControls, CommandBarControl, CommandBarButton,
' CommandBarPopup. The bars and controls are whatever the host adds; Execute raises a button's Click.
Public Class CommandBars
    Implements IEnumerable

    Private ReadOnly _bars As New List(Of CommandBar)

    Public ReadOnly Property Count As Integer
        Get
            Return _bars.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Object) As CommandBar
        Get
            ' A name that no bar has gives Nothing in this stub, unlike Office, which raises an
            ' error.
            If TypeOf Index Is String Then Return _bars.FirstOrDefault(Function(b) b.Name = CStr(Index))
            Return _bars(CInt(Index) - 1)
        End Get
    End Property

    Public Function Add(Optional ByVal Name As Object = Nothing, Optional ByVal Position As Object = Nothing) As CommandBar
        Dim bar As New CommandBar With {.Name = If(Name Is Nothing, "Custom " & (_bars.Count + 1), CStr(Name))}
        If Position IsNot Nothing AndAlso CInt(Position) = 5 Then bar.Type = MsoBarType.msoBarTypePopup
        _bars.Add(bar)
        Return bar
    End Function

    ''' <summary>The first control of any bar (or popup within it) with the given Id; Nothing when none.</summary>
    Public Function FindControl(Optional ByVal Type As Object = Nothing, Optional ByVal Id As Object = Nothing,
                                Optional ByVal Tag As Object = Nothing, Optional ByVal Visible As Object = Nothing) As CommandBarControl
        For Each bar In _bars
            ' Type and Visible are ignored here, unlike Office, which also filters the controls by
            ' them.
            Dim found = bar.Controls.Find(Function(c) (Id Is Nothing OrElse c.Id = CInt(Id)) AndAlso (Tag Is Nothing OrElse c.Tag = CStr(Tag)))
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return _bars.ToList().GetEnumerator()
    End Function
End Class

Public Class CommandBar
    Public Property Name As String = String.Empty
    Public Property Type As MsoBarType = MsoBarType.msoBarTypeNormal
    Public Property Visible As Boolean = True
    Public ReadOnly Property Controls As New CommandBarControls()
End Class

Public Class CommandBarControls
    Implements IEnumerable

    Private ReadOnly _controls As New List(Of CommandBarControl)

    Public ReadOnly Property Count As Integer
        Get
            Return _controls.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Object) As CommandBarControl
        Get
            If TypeOf Index Is String Then Return _controls.FirstOrDefault(Function(c) c.Caption = CStr(Index))
            Return _controls(CInt(Index) - 1)
        End Get
    End Property

    Public Function Add(Optional ByVal Type As Object = Nothing, Optional ByVal Id As Object = Nothing, Optional ByVal Parameter As Object = Nothing,
                        Optional ByVal Before As Object = Nothing, Optional ByVal Temporary As Object = Nothing) As CommandBarControl
        Dim control As CommandBarControl
        If Type IsNot Nothing AndAlso CInt(Type) = MsoControlType.msoControlPopup Then
            control = New CommandBarPopup()
        Else
            control = New CommandBarButton()
        End If
        If Id IsNot Nothing Then control.Id = CInt(Id)
        If Before Is Nothing Then
            _controls.Add(control)
        Else
            _controls.Insert(CInt(Before) - 1, control)
        End If
        Return control
    End Function

    Friend Function Find(ByVal match As Func(Of CommandBarControl, Boolean)) As CommandBarControl
        For Each c In _controls
            If match(c) Then Return c
            Dim popup = TryCast(c, CommandBarPopup)
            If popup IsNot Nothing Then
                Dim inner = popup.Controls.Find(match)
                If inner IsNot Nothing Then Return inner
            End If
        Next
        Return Nothing
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return _controls.ToList().GetEnumerator()
    End Function
End Class

Public Class CommandBarControl
    Public Property Id As Integer = 1
    Public Property Caption As String = String.Empty
    Public Property Tag As String = String.Empty
    Public Property TooltipText As String = String.Empty
    Public Property Enabled As Boolean = True
    Public Property Visible As Boolean = True
    Public Property BeginGroup As Boolean

    Public Overridable ReadOnly Property Type As MsoControlType
        Get
            Return MsoControlType.msoControlCustom
        End Get
    End Property

    Public Overridable Sub Execute()
    End Sub
End Class

Public Class CommandBarButton
    Inherits CommandBarControl

    Public Event Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean)

    Public Property State As MsoButtonState = MsoButtonState.msoButtonUp
    Public Property Style As MsoButtonStyle = MsoButtonStyle.msoButtonAutomatic
    Public Property Picture As Object
    Public Property Mask As Object

    Public Overrides ReadOnly Property Type As MsoControlType
        Get
            Return MsoControlType.msoControlButton
        End Get
    End Property

    Public Overrides Sub Execute()
        Dim cancel As Boolean = False
        RaiseEvent Click(Me, cancel)
    End Sub
End Class

Public Class CommandBarPopup
    Inherits CommandBarControl

    Public ReadOnly Property Controls As New CommandBarControls()

    Public Overrides ReadOnly Property Type As MsoControlType
        Get
            Return MsoControlType.msoControlPopup
        End Get
    End Property
End Class
