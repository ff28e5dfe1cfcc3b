''' <summary>
''' A base station as the client sees it: a copy of the server's LorriDex.BaseSimple.
''' </summary>
Public Class BaseSimple
    Private _baseID As String
    Private _serialNumber As String
    Private _licensed As Boolean
    Private _isConnected As Boolean
    Private _isEnabled As Boolean

    ''' <summary>
    ''' Builds a new list with one new BaseSimple for each server base, in the same order, copying
    ''' the five properties. An empty list gives an empty list, and Nothing throws in the For Each.
    ''' The ByRef parameter is only read, so the caller's list is neither changed nor replaced.
    ''' </summary>
    Friend Shared Function ConvertToBaseSimple(ByRef lstBase As List(Of LorriDex.BaseSimple)) As List(Of BaseSimple)
        Dim lst As List(Of BaseSimple) = New List(Of BaseSimple)
        Dim bSimple As BaseSimple

        For Each base As LorriDex.BaseSimple In lstBase
            bSimple = New BaseSimple
            bSimple.BaseID = base.BaseID
            bSimple.SerialNumber = base.SerialNumber
            bSimple.Licensed = base.Licensed
            bSimple.IsConnected = base.IsConnected
            bSimple.IsEnabled = base.IsEnabled
            lst.Add(bSimple)
        Next
        Return lst
    End Function

    ''' <summary>
    ''' The setters are Public, so a client can change a copy, but that change affects only this
    ''' object and never reaches the server.
    ''' </summary>
    Public Property BaseID() As String
        Get
            Return _baseID
        End Get
        Set(ByVal Value As String)
            _baseID = Value
        End Set
    End Property
    Public Property SerialNumber() As String
        Get
            Return _serialNumber
        End Get
        Set(ByVal Value As String)
            _serialNumber = Value
        End Set
    End Property
    Public Property Licensed() As Boolean
        Get
            Return _licensed
        End Get
        Set(ByVal Value As Boolean)
            _licensed = Value
        End Set
    End Property
    Public Property IsConnected() As Boolean
        Get
            Return _isConnected
        End Get
        Set(ByVal Value As Boolean)
            _isConnected = Value
        End Set
    End Property
    Public Property IsEnabled() As Boolean
        Get
            Return _isEnabled
        End Get
        Set(ByVal Value As Boolean)
            _isEnabled = Value
        End Set
    End Property
End Class

''' <summary>
''' Shared settings of the server; the log directory applies to the whole process.
''' </summary>
Public NotInheritable Class ConfigSimple
    ''' <summary>
    ''' Nothing is cached here: each get and set goes straight to the server's shared property, so a
    ''' value set through one wrapper is seen by all of them.
    ''' </summary>
    Public Shared Property LogDirectoryPath() As String
        Get
            Return LorriDex.ConfigSimple.LogDirectoryPath
        End Get
        Set(ByVal value As String)
            LorriDex.ConfigSimple.LogDirectoryPath = value
        End Set
    End Property
End Class
