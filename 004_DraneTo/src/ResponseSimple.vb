''' <summary>
''' Holds one keypad response, with its value, keypad ID, keypad serial and timestamp. It also turns
''' a list of LorriDex.ResponseSimple objects into a list of this type. The shared converter writes
''' the serial straight into the field, so only values set through the KeypadSerial property pass
''' through hex formatting.
''' </summary>
Public Class ResponseSimple
    Private _responseValue As String
    Private _keypadSerial As String
    Private _timestamp As Long
    Private _keypadID As Integer

    ''' <summary>
    ''' Returns a new list in source order, one entry per input, and an empty input gives an empty
    ''' list. ByRef changes nothing for the caller, since lstResponse is never reassigned.
    ''' </summary>
    Friend Shared Function ConvertToResponseSimple(ByRef lstResponse As List(Of LorriDex.ResponseSimple)) As List(Of ResponseSimple)
        Dim lst As List(Of ResponseSimple) = New List(Of ResponseSimple)
        Dim rSimple As ResponseSimple

        For Each response As LorriDex.ResponseSimple In lstResponse
            rSimple = New ResponseSimple
            rSimple.KeypadID = response.KeypadID
            rSimple._keypadSerial = response.KeypadSerial   ' already hex text from the server; the setter would convert it again
            rSimple.ResponseValue = response.ResponseValue
            rSimple.Timestamp = response.Timestamp
            lst.Add(rSimple)
        Next
        Return lst
    End Function

    Public Property ResponseValue() As String
        Get
            Return _responseValue
        End Get
        Set(ByVal Value As String)
            _responseValue = Value
        End Set
    End Property
    Public Property KeypadID() As Integer
        Get
            Return _keypadID
        End Get
        Set(ByVal Value As Integer)
            _keypadID = Value
        End Set
    End Property
    Public Property KeypadSerial() As String
        Get
            Return _keypadSerial
        End Get
        Set(ByVal Value As String)
            Try
                ' Hex formats the number and PadLeft pads it to at least six digits, so numeric
                ' text such as "255" becomes "0000FF". Text that is not numeric makes Hex throw,
                ' and the Catch stores an empty string.
                _keypadSerial = Hex(Value).PadLeft(6, "0")
            Catch
                _keypadSerial = ""
            End Try
        End Set
    End Property
    Public Property Timestamp() As Long
        Get
            Return _timestamp
        End Get
        Set(ByVal Value As Long)
            _timestamp = Value
        End Set
    End Property
End Class
