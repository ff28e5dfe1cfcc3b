' Stand-in for the custom XML parts of the Microsoft Office core object library (office.dll):
' CustomXMLParts, CustomXMLPart, CustomXMLNodes, CustomXMLNode. Each part holds its XML in a
' System.Xml document; collections count from 1 as in Office.
Imports System.Xml

Public Class CustomXMLParts
    Implements IEnumerable

    Private ReadOnly _parts As New List(Of CustomXMLPart)

    Public ReadOnly Property Count As Integer
        Get
            Return _parts.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Object) As CustomXMLPart
        Get
            If TypeOf Index Is String Then
                Return _parts.FirstOrDefault(Function(p) p.Id = CStr(Index))
            End If
            Return _parts(CInt(Index) - 1)
        End Get
    End Property

    ''' <summary>
    ''' SchemaCollection is ignored here, so the XML is never validated against a schema, unlike
    ''' Office.
    ''' </summary>
    Public Function Add(Optional ByVal XML As String = "", Optional ByVal SchemaCollection As Object = Nothing) As CustomXMLPart
        Dim part As New CustomXMLPart(Me, XML)
        _parts.Add(part)
        Return part
    End Function

    Friend Sub Remove(ByVal part As CustomXMLPart)
        _parts.Remove(part)
    End Sub

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return _parts.ToList().GetEnumerator()
    End Function
End Class

Public Class CustomXMLPart
    Private ReadOnly _owner As CustomXMLParts
    Private ReadOnly _doc As New XmlDocument()

    Friend Sub New(ByVal owner As CustomXMLParts, ByVal xml As String)
        _owner = owner
        If Not String.IsNullOrEmpty(xml) Then _doc.LoadXml(xml)
    End Sub

    Public ReadOnly Property Id As String = "{" & Guid.NewGuid().ToString().ToUpper() & "}"

    ''' <summary>The part's XML from its root element on (no declaration).</summary>
    Public ReadOnly Property XML As String
        Get
            If _doc.DocumentElement Is Nothing Then Return String.Empty
            Return _doc.DocumentElement.OuterXml
        End Get
    End Property

    Public Property BuiltIn As Boolean

    Public Function SelectNodes(ByVal XPath As String) As CustomXMLNodes
        ' The XPath runs without the part's namespace mappings here, unlike Office, which resolves
        ' prefixes through the part's NamespaceManager, so a prefixed path throws here.
        Return New CustomXMLNodes(_doc.SelectNodes(XPath).Cast(Of XmlNode)())
    End Function

    Public Function SelectSingleNode(ByVal XPath As String) As CustomXMLNode
        Dim node = _doc.SelectSingleNode(XPath)
        If node Is Nothing Then Return Nothing
        Return New CustomXMLNode(node)
    End Function

    Public Sub Delete()
        _owner.Remove(Me)
    End Sub
End Class

Public Class CustomXMLNodes
    Implements IEnumerable

    Private ReadOnly _nodes As List(Of CustomXMLNode)

    Friend Sub New(ByVal nodes As IEnumerable(Of XmlNode))
        _nodes = nodes.Select(Function(n) New CustomXMLNode(n)).ToList()
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return _nodes.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Integer) As CustomXMLNode
        Get
            Return _nodes(Index - 1)
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return _nodes.GetEnumerator()
    End Function
End Class

Public Class CustomXMLNode
    Private ReadOnly _node As XmlNode

    Friend Sub New(ByVal node As XmlNode)
        _node = node
    End Sub

    Public ReadOnly Property BaseName As String
        Get
            Return _node.LocalName
        End Get
    End Property

    Public Property Text As String
        Get
            Return _node.InnerText
        End Get
        Set(value As String)
            _node.InnerText = value
        End Set
    End Property

    Public ReadOnly Property XML As String
        Get
            Return _node.OuterXml
        End Get
    End Property

    Public ReadOnly Property ChildNodes As CustomXMLNodes
        Get
            Return New CustomXMLNodes(_node.ChildNodes.Cast(Of XmlNode)().Where(Function(n) n.NodeType = XmlNodeType.Element OrElse n.NodeType = XmlNodeType.Text))
        End Get
    End Property

    Public ReadOnly Property Attributes As CustomXMLNodes
        Get
            If _node.Attributes Is Nothing Then Return New CustomXMLNodes(Enumerable.Empty(Of XmlNode)())
            Return New CustomXMLNodes(_node.Attributes.Cast(Of XmlNode)())
        End Get
    End Property
End Class
