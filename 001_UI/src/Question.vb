''' <summary>
''' Holds the text and scoring data for one question slide as plain string properties, with no
''' validation or logic of its own. Every field starts as Nothing until a caller sets it. The
''' scoring flag and both score values are kept as text, so any numeric or Boolean reading of them
''' is left to the caller.
''' </summary>
Public Class Question
#Region "Private Members"

    ''' <summary>
    ''' Read and written only through PresentationID; the slide identity is kept separately in
    ''' _slideID.
    ''' </summary>
    Private _presentationID As String
    Private _slideID As String
    Private _slideType As String
    Private _questionText As String
    Private _teamScoringFlag As String
    Private _correctValue As String
    Private _incorrectValue As String

#End Region

#Region "Public properties"

    Public Property slideID() As String
        Get
            Return Me._slideID
        End Get
        Set(ByVal value As String)
            Me._slideID = value
        End Set
    End Property

    Public Property slideType() As String
        Get
            Return Me._slideType
        End Get
        Set(ByVal value As String)
            Me._slideType = value
        End Set
    End Property

    Public Property questionText() As String
        Get
            Return Me._questionText
        End Get
        Set(ByVal value As String)
            Me._questionText = value
        End Set
    End Property

    Public Property teamScoringFlag() As String
        Get
            Return Me._teamScoringFlag
        End Get
        Set(ByVal value As String)
            Me._teamScoringFlag = value
        End Set
    End Property

    Public Property correctValue() As String
        Get
            Return Me._correctValue
        End Get
        Set(ByVal value As String)
            Me._correctValue = value
        End Set
    End Property

    Public Property incorrectValue() As String
        Get
            Return Me._incorrectValue
        End Get
        Set(ByVal value As String)
            Me._incorrectValue = value
        End Set
    End Property

    'PPT2013Compatibility
    Public Property PresentationID() As String
        Get
            Return Me._presentationID
        End Get
        Set(ByVal value As String)
            Me._presentationID = value
        End Set
    End Property

#End Region

End Class
