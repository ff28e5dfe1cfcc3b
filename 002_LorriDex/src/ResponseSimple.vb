Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports TalronoAPI

''' <summary>
''' Defines the keypad response object.
''' </summary>
<ComClass(ResponseSimple.ClassId, ResponseSimple.InterfaceId, ResponseSimple.EventsId), _
 ComVisible(True)> _
Public Class ResponseSimple
    Inherits ReferenceCountedObject

    ''' <summary>
    ''' These GUIDs are the registered COM identity; changing them breaks clients already bound to
    ''' them, and the class factory matches ClassId.
    ''' </summary>
    Public Const ClassId As String = "a481a29a-921a-408c-a371-a39d81a754e5"
    Public Const InterfaceId As String = "02f13362-490a-4089-9237-52c1a73424ac"
    Public Const EventsId As String = "6916a605-c538-44aa-99ac-dc72246c41a1"

#Region "Class Variables"
    ''' <summary>
    ''' Stores the response value.
    ''' </summary>
    Private _responseValue As String

    ''' <summary>
    ''' Identifies the keypad that gave the response.
    ''' </summary>
    Private _keypadSerial As String

    ''' <summary>
    ''' The time that the response was given.
    ''' </summary>
    Private _timestamp As Long

    ''' <summary>
    ''' The keypadID of the responder.
    ''' </summary>
    Private _keypadID As Integer
#End Region

#Region "Methods"
    ''' <summary>
    ''' Runs when the assembly is registered for COM; the error is written to the console and
    ''' rethrown so that registration fails.
    ''' </summary>
    <ComRegisterFunction(), _
    EditorBrowsable(EditorBrowsableState.Never)> _
    Public Shared Sub Register(ByVal t As Type)
        Try
            COMHelper.RegasmRegisterLocalServer(t)
        Catch ex As Exception
            Console.WriteLine(ex.Message)
            Throw ex
        End Try
    End Sub

    <ComUnregisterFunction(), _
    EditorBrowsable(EditorBrowsableState.Never)> _
    Public Shared Sub Unregister(ByVal t As Type)
        Try
            COMHelper.RegasmUnregisterLocalServer(t)
        Catch ex As Exception
            Console.WriteLine(ex.Message)
            Throw ex
        End Try
    End Sub
#End Region

#Region "Shared Methods"

    ''' <summary>
    ''' Converts a generic list of Responses to a generic list of ResponseSimples.
    ''' </summary>
    Friend Shared Function ConvertToResponseSimple(ByRef lstResponse As List(Of TalronoAPI.Response)) As List(Of ResponseSimple)
        ' Builds a new ResponseSimple for each Response, keeping the order. An empty list gives an
        ' empty list, and Nothing throws at the For Each.
        Dim lstResponseSimple As New List(Of ResponseSimple)
        Dim objResponseSimple As ResponseSimple

        For Each objResponse As TalronoAPI.Response In lstResponse
            objResponseSimple = New ResponseSimple

            With objResponseSimple
                .KeypadID = objResponse.KeypadID
                ' Assigning through the property converts the serial to hex text, so the stored
                ' value differs from objResponse.KeypadSerial.
                .KeypadSerial = objResponse.KeypadSerial
                .ResponseValue = objResponse.ResponseValue
                .Timestamp = objResponse.Timestamp
            End With

            lstResponseSimple.Add(objResponseSimple)
        Next

        Return lstResponseSimple
    End Function
#End Region

#Region "Properties"
    ''' <summary>
    ''' Gets/sets the string pressed.
    ''' </summary>
    Public Property ResponseValue As String
        Get
            Return Me._responseValue
        End Get

        Set(ByVal value As String)
            Me._responseValue = value
        End Set
    End Property

    ''' <summary>
    ''' Gets/sets the keypad ID.
    ''' </summary>
    Public Property KeypadID As Integer
        Get
            Return _keypadID
        End Get

        Set(ByVal value As Integer)
            _keypadID = value
        End Set
    End Property

    ''' <summary>
    ''' Gets/sets the string representation of the hexidecimal serial number.
    ''' </summary>
    ''' <remarks>
    ''' Newly assigned keypads may use leading zeroes and old ones (pre-2000) use letters as the leading character;
    ''' therefore, this property is stored as a string instead of an integer. Read more about this on page 162 of 
    ''' Talrono's manual.
    ''' </remarks>
    Public Property KeypadSerial As String
        Get
            Return Me._keypadSerial
        End Get
        Set(value As String)
            ' Hex reads the text as a number, so "255" becomes "FF" and pads to "0000FF". Results
            ' longer than six characters are kept whole. Text that cannot be read as a number
            ' leaves an empty string. The getter returns the converted form, so assigning it back
            ' converts it a second time.
            Try
                ' Convert the string pressed into hex.
                Me._keypadSerial = Hex(value).PadLeft(6, "0"c)
            Catch
                ' Something went wrong. Just set this to an empty string.
                Me._keypadSerial = ""
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Gets/sets the timestamp for the response.
    ''' </summary>
    Public Property Timestamp As Long
        Get
            Return Me._timestamp
        End Get
        Set(ByVal value As Long)
            Me._timestamp = value
        End Set
    End Property
#End Region

End Class
