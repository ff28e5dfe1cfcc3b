Imports System.Windows.Forms
Imports Microsoft.Office.Tools.Ribbon

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the add-in's tests share: the ribbon's controls found by name and clicked as the host clicks them,
''' and the modal dialogs the add-in opens answered while a job runs.
''' </summary>
Public Module TestSupport

    ''' <summary>The ribbon control of that name, in any group, menu or split button.</summary>
    Public Function FindControl(ByVal session As Host.HostSession, ByVal name As String) As RibbonControl
        Dim pending As New Stack(Of RibbonControl)(session.Ribbons.SelectMany(Function(r) r.Tabs).SelectMany(Function(t) t.Groups).SelectMany(Function(g) g.Items))
        While pending.Count > 0
            Dim control As RibbonControl = pending.Pop()
            If control.Name = name Then Return control
            If TypeOf control Is RibbonMenu Then CType(control, RibbonMenu).Items.ToList().ForEach(AddressOf pending.Push)
            If TypeOf control Is RibbonSplitButton Then CType(control, RibbonSplitButton).Items.ToList().ForEach(AddressOf pending.Push)
        End While
        Throw New ArgumentException("no ribbon control " & name)
    End Function

    ''' <summary>Clicks the ribbon control of that name, as the host does.</summary>
    Public Sub Click(ByVal session As Host.HostSession, ByVal name As String)
        Dim control As RibbonControl = FindControl(session, name)
        If TypeOf control Is RibbonSplitButton Then CType(control, RibbonSplitButton).PerformClick() Else CType(control, RibbonButton).PerformClick()
    End Sub

    ''' <summary>
    ''' Runs the job; each modal dialog it opens is handed to answer, which may fill it in and returns the
    ''' result to close it with (no answer: Cancel). Returns each dialog's title and texts, in order.
    ''' </summary>
    Public Function WithDialogs(ByVal job As Action, Optional ByVal answer As Func(Of Form, DialogResult) = Nothing) As List(Of String)
        Dim shown As New List(Of String)
        Dim handled As New HashSet(Of Form)
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick,
                Sub()
                    For Each dialog As Form In Application.OpenForms.Cast(Of Form)().ToList()
                        If dialog.Modal AndAlso dialog.Visible AndAlso handled.Add(dialog) Then
                            shown.Add(dialog.Text & ": " & String.Join(" | ", Texts(dialog)))
                            dialog.DialogResult = If(answer Is Nothing, DialogResult.Cancel, answer(dialog))
                        End If
                    Next
                End Sub
            timer.Start()
            job()
        End Using
        Return shown
    End Function

    Private Iterator Function Texts(ByVal parent As Control) As IEnumerable(Of String)
        For Each child As Control In parent.Controls
            If Not String.IsNullOrWhiteSpace(child.Text) Then Yield child.Text
            For Each text As String In Texts(child)
                Yield text
            Next
        Next
    End Function

End Module
