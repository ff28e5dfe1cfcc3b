' Runs the process as an out-of-process COM server on the thread that calls Run. Run registers
' every factory suspended and then resumes them together with CoResumeClassObjects, so clients can
' activate a class only once all the registrations have succeeded. It keeps each registration
' cookie, so the Finally block revokes exactly the registrations that succeeded. The lock count is
' the one value shared across threads: Lock and Unlock change it from any thread, and the timer
' thread reads it to decide when to post WM_QUIT to the thread recorded in Run. The message loop
' ends on that WM_QUIT, and then the timer and the factories are released.
Imports System.Runtime.InteropServices
Imports System.Threading

''' <summary>
''' Serves LorriDex's classes to other processes: Run registers a class factory for each COM class
''' (CoRegisterClassObject), pumps messages on this STA thread until the last object has unlocked
''' the server, and revokes the factories. Lock and Unlock only count, so finalizers may call them;
''' a timer collects garbage (so finalizers unlock) and posts WM_QUIT once the count is back to zero.
''' </summary>
Friend NotInheritable Class ExeCOMServer
    ''' <summary>
    ''' One shared object holds the count, so every caller that goes through Instance adds to the
    ''' same total.
    ''' </summary>
    Public Shared ReadOnly Instance As New ExeCOMServer()

    ''' <summary>
    ''' CLSCTX_LOCAL_SERVER offers the factories only to clients in other processes, which matches
    ''' the LocalServer32 key that the registration hooks write.
    ''' </summary>
    Private Const CLSCTX_LOCAL_SERVER As UInteger = 4
    ''' <summary>
    ''' Posting WM_QUIT makes GetMessage return 0, which ends Run's loop.
    ''' </summary>
    Private Const WM_QUIT As UInteger = &H12

    Private _lockCount As Integer
    ''' <summary>
    ''' This is set once an Unlock brings the count back to zero. Before that, a count of zero only
    ''' means no object has locked yet, so the timer does not stop a server that has just started.
    ''' </summary>
    Private _lastUnlocked As Boolean
    ''' <summary>
    ''' This is the operating-system thread ID of the message-loop thread, which the timer thread
    ''' uses as the target of PostThreadMessage.
    ''' </summary>
    Private _mainThreadId As Integer
    Private _gcTimer As Timer

    <DllImport("ole32.dll")>
    Private Shared Function CoRegisterClassObject(ByRef rclsid As Guid, <MarshalAs(UnmanagedType.IUnknown)> ByVal pUnk As Object, ByVal dwClsContext As UInteger, ByVal flags As REGCLS, ByRef lpdwRegister As UInteger) As Integer
    End Function

    <DllImport("ole32.dll")>
    Private Shared Function CoResumeClassObjects() As Integer
    End Function

    <DllImport("ole32.dll")>
    Private Shared Function CoRevokeClassObject(ByVal dwRegister As UInteger) As Integer
    End Function

    <DllImport("user32.dll")>
    Private Shared Function GetMessage(ByRef lpMsg As MSG, ByVal hWnd As IntPtr, ByVal wMsgFilterMin As UInteger, ByVal wMsgFilterMax As UInteger) As Integer
    End Function

    <DllImport("user32.dll")>
    Private Shared Function TranslateMessage(ByRef lpMsg As MSG) As Boolean
    End Function

    <DllImport("user32.dll")>
    Private Shared Function DispatchMessage(ByRef lpMsg As MSG) As IntPtr
    End Function

    <DllImport("user32.dll")>
    Private Shared Function PostThreadMessage(ByVal idThread As Integer, ByVal msg As UInteger, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' Interlocked keeps the count exact when calls and finalizers on different threads change it
    ''' at the same moment; the function returns the new count.
    ''' </summary>
    Public Function Lock() As Integer
        Return Interlocked.Increment(_lockCount)
    End Function

    ''' <summary>
    ''' For example, if two objects lock, the count is 2. The first Unlock returns 1, and the second
    ''' returns 0 and sets _lastUnlocked. The next timer tick then ends the loop if nothing has
    ''' locked again.
    ''' </summary>
    Public Function Unlock() As Integer
        Dim count As Integer = Interlocked.Decrement(_lockCount)
        If count = 0 Then _lastUnlocked = True
        Return count
    End Function

    Public Sub Run()
        Dim factories As New Dictionary(Of String, IClassFactory) From {
            {BaseControllerSimple.ClassId, New BaseControllerClassFactory()},
            {BaseSimple.ClassId, New BaseSimpleClassFactory()},
            {ConfigSimple.ClassId, New ConfigSimpleClassFactory()},
            {EnumsSimple.ClassId, New EnumsSimpleClassFactory()},
            {UtilitySimple.ClassId, New UtilitySimpleClassFactory()},
            {MeridiaApiPollIDSimple.ClassId, New MeridiaApiPollIDSimpleClassFactory()},
            {MeridiaApiPollingSimple.ClassId, New MeridiaApiPollingSimpleClassFactory()},
            {PollingGroupsSimple.ClassId, New PollingGroupsSimpleClassFactory()},
            {ResponseSimple.ClassId, New ResponseSimpleClassFactory()},
            {QuestionTypes.ChoiceSimple.ClassId, New QuestionTypes.ChoiceSimpleClassFactory()},
            {QuestionTypes.GradeSimple.ClassId, New QuestionTypes.GradeSimpleClassFactory()},
            {QuestionTypes.MessageSimple.ClassId, New QuestionTypes.MessageSimpleClassFactory()},
            {QuestionTypes.NumberSimple.ClassId, New QuestionTypes.NumberSimpleClassFactory()},
            {QuestionTypes.RushAnswerSimple.ClassId, New QuestionTypes.RushAnswerSimpleClassFactory()},
            {QuestionTypes.SequenceSimple.ClassId, New QuestionTypes.SequenceSimpleClassFactory()},
            {QuestionTypes.SignInSimple.ClassId, New QuestionTypes.SignInSimpleClassFactory()},
            {QuestionTypes.TrueFalseSimple.ClassId, New QuestionTypes.TrueFalseSimpleClassFactory()}}
        Dim cookies As New List(Of UInteger)
        Try
#Disable Warning BC40000
            _mainThreadId = AppDomain.GetCurrentThreadId()
#Enable Warning BC40000
            For Each factory As KeyValuePair(Of String, IClassFactory) In factories
                Dim clsid As New Guid(factory.Key)
                Dim cookie As UInteger
                ' SUSPENDED keeps each factory out of reach until CoResumeClassObjects. A failing
                ' HRESULT throws here, and the cookies already added are still revoked in Finally.
                Marshal.ThrowExceptionForHR(CoRegisterClassObject(clsid, factory.Value, CLSCTX_LOCAL_SERVER, REGCLS.MULTIPLEUSE Or REGCLS.SUSPENDED, cookie))
                cookies.Add(cookie)
            Next
            Marshal.ThrowExceptionForHR(CoResumeClassObjects())
            ' The first tick comes after 5000 ms and then every 5000 ms, on a thread-pool thread
            ' rather than the loop thread.
            _gcTimer = New Timer(AddressOf GarbageCollect, Nothing, 5000, 5000)

            Dim message As MSG
            ' GetMessage returns 0 for WM_QUIT and -1 on error. The > 0 test ends the loop in both
            ' cases, and Run returns.
            While GetMessage(message, IntPtr.Zero, 0, 0) > 0
                TranslateMessage(message)
                DispatchMessage(message)
            End While
        Catch ex As Exception When TypeOf ex Is DllNotFoundException OrElse TypeOf ex Is EntryPointNotFoundException
            ' No Windows COM here (ole32/user32 missing): nothing was registered, so no client can reach these classes.
            Console.WriteLine("LorriDex: registering " & factories.Count & " class factories with CoRegisterClassObject (ole32.dll) failed at the first: " & ex.GetType().Name)
            Console.WriteLine("LorriDex: Windows COM is not available on this machine, so the server cannot serve COM clients and stops. DraneTo uses LorriDex's classes in-process.")
        Finally
            ' The loop has ended by this point, so the timer is disposed before the factories are
            ' revoked.
            If _gcTimer IsNot Nothing Then _gcTimer.Dispose()
            For Each cookie As UInteger In cookies
                CoRevokeClassObject(cookie)
            Next
        End Try
    End Sub

    Private Sub GarbageCollect(ByVal state As Object)
        GC.Collect()
        ' Collecting first lets the finalizers of released objects call Unlock before the count is
        ' read. VolatileRead makes sure the value written by other threads is the one tested.
        If _lastUnlocked AndAlso Thread.VolatileRead(_lockCount) = 0 Then PostThreadMessage(_mainThreadId, WM_QUIT, IntPtr.Zero, IntPtr.Zero)
    End Sub
End Class
