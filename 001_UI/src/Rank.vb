''' <summary>
''' One answer option's running totals on a ranking, rating or focus slide: the option number
''' (responseAnswer, one-based), its accumulated weight and how many responses chose it. Each
''' keypad's own picks are kept as a list of these in ResponseSlide.selectedOption.
''' </summary>
Public Class Rank

#Region "Private Members"
    Private _responseAnswer As Integer
    Private _weight As Integer
    Private _numOfResponses As Integer
#End Region

#Region "Public Properties"
    Public Property responseAnswer() As Integer
        Get
            Return Me._responseAnswer
        End Get
        Set(ByVal value As Integer)
            Me._responseAnswer = value
        End Set
    End Property

    Public Property weight() As Integer
        Get
            Return Me._weight
        End Get
        Set(ByVal value As Integer)
            Me._weight = value
        End Set
    End Property

    Public Property numOfResponses() As Integer
        Get
            Return Me._numOfResponses
        End Get
        Set(ByVal value As Integer)
            Me._numOfResponses = value
        End Set
    End Property
#End Region

End Class
