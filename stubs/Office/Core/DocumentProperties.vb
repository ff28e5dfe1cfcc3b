' Stand-in for DocumentProperties / DocumentProperty of the Microsoft Office core object library
' (office.dll): a presentation's named properties, held in memory in the order added.
Public Class DocumentProperties
    Implements IEnumerable

    Private ReadOnly _props As New List(Of DocumentProperty)

    Public ReadOnly Property Count As Integer
        Get
            Return _props.Count
        End Get
    End Property

    ''' <summary>By name (any case) or by 1-based index; an unknown name throws, as in Office.</summary>
    Default Public ReadOnly Property Item(ByVal Index As Object) As DocumentProperty
        Get
            If TypeOf Index Is String Then
                Dim found = Find(CStr(Index))
                If found Is Nothing Then Throw New ArgumentException("Invalid property name: " & CStr(Index))
                Return found
            End If
            Return _props(CInt(Index) - 1)
        End Get
    End Property

    Public Function Add(ByVal Name As String, ByVal LinkToContent As Boolean, Optional ByVal Type As Object = Nothing,
                        Optional ByVal Value As Object = Nothing, Optional ByVal LinkSource As Object = Nothing) As DocumentProperty
        If Find(Name) IsNot Nothing Then Throw New ArgumentException("A property named " & Name & " already exists.")
        ' LinkToContent and LinkSource are ignored, so the value is never linked to content,
        ' unlike Office; an omitted Type becomes a string property here.
        Dim prop As New DocumentProperty(Me, Name, If(Type Is Nothing, MsoDocProperties.msoPropertyTypeString, CType(Type, MsoDocProperties)), Value)
        _props.Add(prop)
        Return prop
    End Function

    Private Function Find(ByVal name As String) As DocumentProperty
        Return _props.FirstOrDefault(Function(p) String.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase))
    End Function

    Friend Sub Remove(ByVal prop As DocumentProperty)
        _props.Remove(prop)
    End Sub

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return _props.ToList().GetEnumerator()
    End Function
End Class

Public Class DocumentProperty
    Private ReadOnly _owner As DocumentProperties

    Friend Sub New(ByVal owner As DocumentProperties, ByVal name As String, ByVal type As MsoDocProperties, ByVal value As Object)
        _owner = owner
        Me.Name = name
        Me.Type = type
        Me.Value = value
    End Sub

    Public Property Name As String
    Public Property Type As MsoDocProperties
    Public Property Value As Object

    Public Sub Delete()
        _owner.Remove(Me)
    End Sub
End Class
