' Stand-in for the Office 2007+ text classes of the Microsoft Office core object library
' (office.dll): TextFrame2, TextRange2, Font2, ParagraphFormat2. The PowerPoint stand-in derives
' from these and ties them to a shape's text frame; here they only hold what is set.
Public Class TextFrame2
    Public Property AutoSize As MsoAutoSize = MsoAutoSize.msoAutoSizeNone
    Public Overridable Property MarginBottom As Single = 3.6F
    Public Overridable Property MarginLeft As Single = 7.2F
    Public Overridable Property MarginRight As Single = 7.2F
    Public Overridable Property MarginTop As Single = 3.6F
    Public Property WordWrap As MsoTriState = MsoTriState.msoTrue

    Public Overridable ReadOnly Property TextRange As TextRange2
        Get
            Return New TextRange2()
        End Get
    End Property
End Class

Public Class TextRange2
    Public Overridable Property Text As String = String.Empty
    Public Overridable ReadOnly Property Font As New Font2()
    Public Overridable ReadOnly Property ParagraphFormat As New ParagraphFormat2()

    Public Overridable ReadOnly Property Count As Integer
        Get
            Return 1
        End Get
    End Property

    ''' <summary>The lines of this range (one a paragraph or line break: no layout is done).</summary>
    Public Overridable Function Lines(Optional ByVal Start As Integer = -1, Optional ByVal Length As Integer = -1) As TextRange2
        Return New LinesRange2(Text)
    End Function

    Private Class LinesRange2
        Inherits TextRange2
        Private ReadOnly _count As Integer
        Sub New(ByVal text As String)
            Me.Text = text
            _count = If(String.IsNullOrEmpty(text), 0, text.Split({vbCr(0), vbLf(0), ChrW(11)}).Length)
        End Sub
        Public Overrides ReadOnly Property Count As Integer
            Get
                Return _count
            End Get
        End Property
    End Class
End Class

Public Class Font2
    Public Overridable Property Size As Single = 18
    Public Overridable Property Bold As MsoTriState = MsoTriState.msoFalse
    Public Overridable Property Name As String = "Calibri"
End Class

Public Class ParagraphFormat2
    Public Property FirstLineIndent As Single
    Public Property LeftIndent As Single
    Public Property SpaceAfter As Single
    Public Property SpaceBefore As Single
End Class
