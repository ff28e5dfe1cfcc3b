' Tests BaseControllerSimple against keypads described in a temporary file. Each test writes that
' file, points TALRONO_KEYPADS_FILE at it, builds a controller and listens to its three events,
' whose handlers fill lists under SyncLock because the test thread reads them while answers
' arrive. A test then calls ConnectAllBases, opens and closes polls, and waits, with a time limit,
' on those lists or on the initialization event before asserting. xUnit makes a new instance of
' the class for each test, so the lists and the event start empty every time. The environment
' variable is process-wide, which is why the tests of this class must not overlap.
Imports System.IO
Imports System.Threading
Imports DraneTo
Imports Xunit

''' <summary>
''' Drives DraneTo.BaseControllerSimple as the add-in does, over the keypad-API stand-in fed by a
''' keypads file (TALRONO_KEYPADS_FILE). The tests of this class run one after another.
''' </summary>
Public Class BaseControllerSimpleTests
    ''' <summary>
    ''' Each entry is {pollID, port, keypad address, UserData0}. Joined with spaces, an answer reads
    ''' like "&lt;pollID&gt; COM3 11 2".
    ''' </summary>
    Private ReadOnly responses As New List(Of String())
    ''' <summary>
    ''' One "port OneToHundred" string per OnBaseProperties call, such as "COM3 True".
    ''' </summary>
    Private ReadOnly basesReported As New List(Of String)
    Private ReadOnly initialized As New ManualResetEvent(False)

    ' Writes the keypads file, points the stand-in at it and creates the controller as ThisAddIn does.
    Private Function NewController(ParamArray lines As String()) As BaseControllerSimple
        ' GetTempFileName creates a new empty file, so each test reads only the lines it writes.
        ' The variable must be set before the controller is constructed.
        Dim path As String = IO.Path.GetTempFileName()
        File.WriteAllLines(path, lines)
        Environment.SetEnvironmentVariable("TALRONO_KEYPADS_FILE", path)
        Dim controller As New BaseControllerSimple
        AddHandler controller.OnKeypadResponse, AddressOf OnKeypadResponse
        AddHandler controller.OnBaseProperties, AddressOf Port_OnBaseProperties
        AddHandler controller.HardwareInitializationComplete, AddressOf HardwareInitializationComplete
        Return controller
    End Function

    Private Sub OnKeypadResponse(ByVal pollID As String, ByVal COMPortName As String, ByVal baseID As Long, ByVal baseAddress As Long, ByVal KeypadAddress As Long, ByVal KeypadSerialNumber As Long, ByVal TimeStamp As Long, ByVal batteryLevel As Long, ByVal firmwareVersionMajor As Long, ByVal firmwareVersionMinor As Long, ByVal UserData0 As String)
        ' Handlers and the test thread share the list, so every access takes this lock.
        SyncLock responses
            responses.Add(New String() {pollID, COMPortName, KeypadAddress.ToString(), UserData0})
        End SyncLock
    End Sub

    Private Sub Port_OnBaseProperties(ByVal portAddress As String, ByVal BaseID As Long, ByVal BaseAddress As Long, ByVal baseFirmwareMajor As Long, ByVal baseFirmwareMinor As Long, ByVal baseSerialNumber As String, ByVal PollingMode As Long, ByRef pollingGroups As PollingGroupsSimple)
        SyncLock basesReported
            basesReported.Add(portAddress & " " & pollingGroups.OneToHundred)
        End SyncLock
    End Sub

    Private Sub HardwareInitializationComplete()
        initialized.Set()
    End Sub

    ''' <summary>
    ''' Returns a copy taken under the lock, so callers can count or enumerate it while more answers
    ''' are being added.
    ''' </summary>
    Private Function Received() As List(Of String())
        SyncLock responses
            Return New List(Of String())(responses)
        End SyncLock
    End Function

    ''' <summary>
    ''' Checks every 20 ms for up to 5 s. On timeout it returns whatever has arrived, and the
    ''' caller's assertion then reports the shortfall.
    ''' </summary>
    Private Function WaitForResponses(count As Integer) As List(Of String())
        Dim deadline As DateTime = DateTime.Now.AddSeconds(5)
        While Received().Count < count AndAlso DateTime.Now < deadline
            Thread.Sleep(20)
        End While
        Return Received()
    End Function

    ''' <summary>
    ''' Per the assertions below, "*" in a key line answers every poll. Key 13 is listed for poll 2
    ''' only, and it is expected only from the second poll.
    ''' </summary>
    Private Shared ReadOnly TwoBases As String() = {
        "delay 20",
        "base COM3 ProVotePort 1 A100",
        "base 7 MyVote 7 B200",
        "key COM3 11 1001 * 2",
        "key 7 12 1002 * B",
        "key COM3 13 1003 2 4"}

    <Fact>
    Public Sub ConnectAllBases_ListsTheFileBasesAndReportsThem()
        Dim controller As BaseControllerSimple = NewController(TwoBases)
        controller.ConnectAllBases()
        ' WaitOne returns False after 5000 ms without HardwareInitializationComplete, which fails
        ' the test instead of hanging it.
        Assert.True(initialized.WaitOne(5000))

        ' Bases are expected in the order of the file's base lines. A ProVotePort base reports as
        ' COM and a MyVote base as MyVote. A port the file never names, COM9, gives Unknown.
        Assert.Equal({"COM3", "7"}, controller.GetBases(False).Select(Function(b) b.BaseID).ToArray())
        Assert.Equal({"COM3 True", "7 True"}, basesReported.ToArray())
        Assert.Equal(EnumsSimple.BaseType.COM, controller.GetBaseType("COM3"))
        Assert.Equal(EnumsSimple.BaseType.MyVote, controller.GetBaseType("7"))
        Assert.Equal(EnumsSimple.BaseType.Unknown, controller.GetBaseType("COM9"))
    End Sub

    <Fact>
    Public Sub OpenPolling_DeliversEachKeypadAnswerOnceWithThePollID()
        Dim controller As BaseControllerSimple = NewController(TwoBases)
        controller.ConnectAllBases()
        Dim poll As New QuestionTypes.ChoiceSimple With {.Options = 10, .OptionalN = 1}
        Dim pollID As String = controller.OpenPolling(poll)

        WaitForResponses(2)
        ' After the two expected answers, waits a further 200 ms so that any repeated or extra
        ' answer would show up in the exact comparison.
        Thread.Sleep(200)
        Assert.Equal({pollID & " COM3 11 2", pollID & " 7 12 B"}, Received().Select(Function(r) String.Join(" ", r)).ToArray())
        Assert.True(controller.IsPollingOpened("COM3"))
        ' Polling counts as open on COM3 only between OpenPolling and ClosePolling.
        controller.ClosePolling()
        Assert.False(controller.IsPollingOpened("COM3"))
    End Sub

    <Fact>
    Public Sub ClosePolling_StopsTheAnswers()
        ' This file has a longer delay line and four answers on one base, so polling can be closed
        ' while answers are still pending.
        Dim controller As BaseControllerSimple = NewController("delay 150", "base COM3 ProVotePort 1 A100",
                                                               "key COM3 1 1 * 1", "key COM3 2 2 * 2", "key COM3 3 3 * 3", "key COM3 4 4 * 4")
        controller.ConnectAllBases()
        controller.OpenPolling(New QuestionTypes.ChoiceSimple)
        WaitForResponses(1)
        controller.ClosePolling()
        Dim atClose As Integer = Received().Count

        Thread.Sleep(800)
        ' One or two answers may have arrived by the time ClosePolling returns. The 800 ms sleep
        ' then shows that none arrive after it.
        Assert.InRange(atClose, 1, 2)
        Assert.Equal(atClose, Received().Count)
    End Sub

    <Fact>
    Public Sub SecondPoll_GetsItsOwnAnswers_AndReopeningAPollDoesNotRepeatThem()
        Dim controller As BaseControllerSimple = NewController(TwoBases)
        controller.ConnectAllBases()
        controller.OpenPolling(New QuestionTypes.ChoiceSimple)
        WaitForResponses(2)
        ' A new poll is opened without closing the first. Its answers are 11, 12 and 13, giving 2
        ' + 3 = 5 in all.
        Dim secondID As String = controller.OpenPolling(New QuestionTypes.SequenceSimple)
        WaitForResponses(5)
        ' Reopened under the same ID, as Base Settings does after enabling a base.
        controller.OpenPolling(New QuestionTypes.SequenceSimple, secondID)
        Thread.Sleep(300)
        controller.ClosePolling()

        Dim second As String() = Received().Where(Function(r) r(0) = secondID).Select(Function(r) r(2)).ToArray()
        Assert.Equal({"11", "12", "13"}, second)
        Assert.Equal(5, Received().Count)
    End Sub

    <Fact>
    Public Sub DisabledBase_SendsNothing_UntilEnabledAgain()
        Dim controller As BaseControllerSimple = NewController(TwoBases)
        controller.ConnectAllBases()
        ' A disabled base drops out of GetBases(False) and, as asserted next, sends no answer.
        ' With only COM3 enabled, the first poll gets key 11 alone.
        controller.DisableBase("7")
        Assert.Equal({"COM3"}, controller.GetBases(False).Select(Function(b) b.BaseID).ToArray())
        Dim firstID As String = controller.OpenPolling(New QuestionTypes.ChoiceSimple)
        WaitForResponses(1)
        Thread.Sleep(200)
        Assert.Equal({"COM3"}, Received().Select(Function(r) r(1)).ToArray())

        ' EnableBase is True for a base the controller knows and False for COM9, which the file
        ' never lists.
        Assert.True(controller.EnableBase("7"))
        Assert.False(controller.EnableBase("COM9"))
        ' Reopened under firstID, COM3 does not answer again. The second answer is therefore
        ' expected from base 7, now enabled.
        controller.OpenPolling(New QuestionTypes.SequenceSimple, firstID)
        Assert.Equal("7", WaitForResponses(2).Last()(1))
        controller.ClosePolling()
    End Sub

    <Fact>
    Public Sub Licence_IsRefused()
        Dim controller As BaseControllerSimple = NewController(TwoBases)
        ' The IDs are set before ConnectAllBases. The assertions expect HigherAppID to be none of
        ' them and no base returned by GetBases(True) to be licensed.
        controller.SetAppID(New Integer() {5, 6, 7})
        controller.ConnectAllBases()

        Assert.DoesNotContain(controller.HigherAppID, {5, 6, 7})
        Assert.All(controller.GetBases(True), Sub(b) Assert.False(b.Licensed))
    End Sub
End Class
