Imports System.Windows.Forms
Imports Xunit

''' <summary>The add-in's resources: every form finds what its designer reads.</summary>
Public Class ResourceTests

    ''' <summary>Each form of UI.dll that has a parameterless constructor is created, shown and closed; a
    ''' missing or misnamed resource throws in InitializeComponent, which the forms' constructors catch and log; an
    ''' exception in Load goes to ThreadException under Mono.</summary>
    <Fact>
    Public Sub EveryFormOpensWithoutAResourceException()
        Dim session As Host.HostSession = Host.HostSession.Start()
        Dim failed As New List(Of String)
        Dim current As String = Nothing
        Dim onError As Threading.ThreadExceptionEventHandler = Sub(sender, e) failed.Add(current & ": " & e.Exception.ToString())
        Dim logStart As Long = StartupTests.AddInLog().Length
        AddHandler Application.ThreadException, onError
        For Each formType As Type In GetType(UI.ThisAddIn).Assembly.GetTypes().Where(Function(t) GetType(Form).IsAssignableFrom(t) AndAlso Not t.IsAbstract AndAlso t.GetConstructor(Type.EmptyTypes) IsNot Nothing)
            current = formType.Name
            Try
                TestSupport.WithDialogs(Sub()
                                            Using form As Form = CType(Activator.CreateInstance(formType), Form)
                                                form.Show()
                                                form.Close()
                                            End Using
                                        End Sub)
            Catch ex As Exception
                failed.Add(current & ": " & If(ex.InnerException, ex).ToString())
            End Try
        Next
        RemoveHandler Application.ThreadException, onError
        session.Quit()
        Assert.Empty(failed)
        Assert.DoesNotContain("System.Resources.", StartupTests.AddInLog().Substring(CInt(logStart)))
    End Sub

End Class
