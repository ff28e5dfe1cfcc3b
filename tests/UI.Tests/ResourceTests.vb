Imports System.Windows.Forms
Imports Xunit

''' <summary>The add-in's resources: every form finds what its designer reads.</summary>
Public Class ResourceTests

    ''' <summary>Each form of UI.dll that has a parameterless constructor is created, shown and closed; a
    ''' missing or misnamed resource throws in InitializeComponent, which the forms' constructors catch and log, so it
    ''' is seen where it is thrown; an exception in Load goes to ThreadException under Mono.</summary>
    <Fact>
    Public Sub EveryFormOpensWithoutAResourceException()
        Dim session As Host.HostSession = Host.HostSession.Start()
        Dim failed As New List(Of String)
        Dim current As String = Nothing
        Dim onError As Threading.ThreadExceptionEventHandler = Sub(sender, e) failed.Add(current & ": " & e.Exception.ToString())
        Dim onThrow As EventHandler(Of Runtime.ExceptionServices.FirstChanceExceptionEventArgs) =
            Sub(sender, e) If TypeOf e.Exception Is Resources.MissingManifestResourceException Then failed.Add(current & ": " & e.Exception.Message)
        AddHandler Application.ThreadException, onError
        AddHandler AppDomain.CurrentDomain.FirstChanceException, onThrow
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
        RemoveHandler AppDomain.CurrentDomain.FirstChanceException, onThrow
        session.Quit()
        Assert.Empty(failed)
    End Sub

End Class
