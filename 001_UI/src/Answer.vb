''' <summary>
''' Holds the stored fields of one answer choice on a slide: its presentation, slide, slide type,
''' answer ID, answer text, correctness flag and point value. Every property is a plain get/set over
''' its private field, with no validation or conversion, so unset values stay Nothing. isCorrect and
''' pointValue are kept as strings, so callers must parse them. The PresentationID getter returns
''' its value by assigning to the property name, which Visual Basic allows.
''' </summary>
Public Class Answer
    Private _presentationID As String
    Private _slideID As String
    Private _slideType As String
    Private _answerID As String
    Private _answerText As String
    Private _isCorrect As String
    Private _pointValue As String

    Property slideID As String
        Get
            Return _slideID
        End Get
        Set(ByVal value As String)
            _slideID = value
        End Set
    End Property
    Property slideType As String
        Get
            Return _slideType
        End Get
        Set(ByVal value As String)
            _slideType = value
        End Set
    End Property

    Property answerID As String
        Get
            Return _answerID
        End Get
        Set(ByVal value As String)
            _answerID = value
        End Set
    End Property
    Property answerText As String
        Get
            Return _answerText
        End Get
        Set(ByVal value As String)
            _answerText = value
        End Set
    End Property
    Property isCorrect As String
        Get
            Return _isCorrect
        End Get
        Set(ByVal value As String)
            _isCorrect = value
        End Set
    End Property

    Property pointValue As String
        Get
            Return _pointValue
        End Get

        Set(ByVal value As String)
            _pointValue = value
        End Set
    End Property
    Property PresentationID As String
        Get
            PresentationID = _presentationID
        End Get
        Set(value As String)
            _presentationID = value
        End Set
    End Property

End Class
