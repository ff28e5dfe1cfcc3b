' Exposes a grade question's settings as a COM-visible object and converts them into
' TalronoAPI.QuestionTypes.Grade. GradeSimple holds four values with defaults, and
' MarshallDataType copies them into a new API object on each call. GradeSimpleClassFactory creates
' instances for COM clients, and the registration hooks pass local-server registration to
' COMHelper.
#Region "Imports"
Imports System.ComponentModel
Imports System.Runtime.InteropServices
#End Region

Namespace QuestionTypes

#Region "Grade COM Wrapper"
''' <summary>
''' ClassId is used both here and in the riid comparison in GradeSimpleClassFactory, so the two
''' always refer to the same GUID.
''' </summary>
<ComVisible(True), ComClass(GradeSimple.ClassId, GradeSimple.InterfaceId, GradeSimple.EventsId)> _
Public Class GradeSimple
    Inherits ReferenceCountedObject

#Region "COM Registration Function"
    Public Const ClassId As String = "cc87fc77-6367-40fa-a924-536e7b2ed93f"
    Public Const InterfaceId As String = "f604798f-84c0-46ae-a297-015787cfa380"
    Public Const EventsId As String = "7b3b74c6-c671-4ee5-bb3b-64e08f324581"

#Region "COM Registration"
    <ComRegisterFunction(), EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Public Shared Sub Register(ByVal t As Type)
        ' Writes the failure to the console and rethrows it so registration still reports the
        ' error. Unregister below does the same.
        Try
            COMHelper.RegasmRegisterLocalServer(t)
        Catch ex As Exception
            Console.WriteLine(ex.Message)
            Throw ex
        End Try
    End Sub

    <ComUnregisterFunction(), EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Public Shared Sub Unregister(ByVal t As Type)
        Try
            COMHelper.RegasmUnregisterLocalServer(t)
        Catch ex As Exception
            Console.WriteLine(ex.Message)
            Throw ex
        End Try
    End Sub

#End Region

#End Region

#Region "Public Interface"

    ''' <summary>
    ''' Transform data into the right format for TalronoAPI
    ''' </summary>
    Friend Function MarshallDataType() As TalronoAPI.QuestionTypes.Grade
        ' NumericalGrade is copied without a range check, so any Integer, including zero or
        ' negative values, reaches TalronoAPI.
        Dim returnObj As New TalronoAPI.QuestionTypes.Grade()

        ' The copy is written out member by member. A new setting needs a property here, a
        ' matching member on Grade and one more line in this list.
        returnObj.ModifyMode = Me.ModifyMode
        returnObj.NumericalGrade = Me.NumericalGrade
        returnObj.SecracyMode = Me.SecracyMode
        returnObj.StartMode = Me.StartMode

        Return returnObj
    End Function

#End Region

#Region "Private Variables"

    ''' <summary>
    ''' The mode defaults match ChoiceSimple: StartAfresh, Modifiable and Classified. NumericalGrade
    ''' starts at 9 until a client assigns it.
    ''' </summary>
    Private startModeObj As LorriDex.EnumsSimple.StartMode = LorriDex.EnumsSimple.StartMode.StartAfresh
    Private modifyModeObj As LorriDex.EnumsSimple.ModifyMode = LorriDex.EnumsSimple.ModifyMode.Modifiable
    Private secracyModeObj As LorriDex.EnumsSimple.SecrecyMode = LorriDex.EnumsSimple.SecrecyMode.Classified
    Private numericalGradeObj As Integer = 9

#End Region

#Region "Public Properties"

    Public Property StartMode() As LorriDex.EnumsSimple.StartMode
        Get
            Return startModeObj
        End Get
        Set(ByVal value As LorriDex.EnumsSimple.StartMode)
            startModeObj = value
        End Set
    End Property
    Public Property ModifyMode() As LorriDex.EnumsSimple.ModifyMode
        Get
            Return modifyModeObj
        End Get
        Set(ByVal value As LorriDex.EnumsSimple.ModifyMode)
            modifyModeObj = value
        End Set
    End Property
    Public Property SecracyMode() As LorriDex.EnumsSimple.SecrecyMode
        Get
            Return secracyModeObj
        End Get
        Set(ByVal value As LorriDex.EnumsSimple.SecrecyMode)
            secracyModeObj = value
        End Set
    End Property
    Public Property NumericalGrade() As Integer
        Get
            Return numericalGradeObj
        End Get
        Set(ByVal value As Integer)
            numericalGradeObj = value
        End Set
    End Property

#End Region

End Class
#End Region


''' <summary>
''' COM class factory for GradeSimple. It rejects aggregation and accepts only three requested IDs.
''' </summary>
Friend Class GradeSimpleClassFactory
    Implements IClassFactory

    ' Creates an instance of the COM component.
    Public Function CreateInstance(ByVal pUnkOuter As IntPtr, ByRef riid As Guid, ByRef ppvObject As IntPtr) As Integer Implements IClassFactory.CreateInstance
        ' Set to zero first, so a refused request leaves no pointer behind.
        ppvObject = IntPtr.Zero
        ' A non-zero outer unknown means aggregation was requested. This throws from a failure
        ' HRESULT, so the code below is not reached.
        If pUnkOuter <> IntPtr.Zero Then
            Marshal.ThrowExceptionForHR(&H80040110)
        End If
        ' Passes for GradeSimple's ClassId or either fixed GUID, and always hands back the
        ' _GradeSimple interface. That interface is looked up by name, which ties this string to
        ' the class name.
        If riid = New Guid(QuestionTypes.GradeSimple.ClassId) OrElse riid = New Guid("00020400-0000-0000-C000-000000000046") OrElse riid = New Guid("00000000-0000-0000-C000-000000000046") Then
            ' Create the instance of the .NET object
            ppvObject = Marshal.GetComInterfaceForObject(New QuestionTypes.GradeSimple(), GetType(QuestionTypes.GradeSimple).GetInterface("_GradeSimple"))
        Else
            ' The object does not support the requested interface
            Marshal.ThrowExceptionForHR(&H80004002)
        End If
        ' Only the success path gets here, because both refusals throw.
        Return 0     ' S_OK
    End Function

    Public Function LockServer(ByVal fLock As Boolean) As Integer Implements IClassFactory.LockServer
        ' If were wrapping an exisitng COM factory by aggration the 
        ' call LockServer through to that factory.  Having the class 
        ' factory open a lock does not seem to have any affect.
        Return 0
    End Function
End Class
End Namespace
