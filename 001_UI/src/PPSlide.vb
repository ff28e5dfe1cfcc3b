''' <summary>
''' One slide known to the add-in: its PowerPoint slide ID and the PresentationID of the deck it is
''' in. lstPPSlides holds these so that slides deleted from a deck can be found and their data
''' removed (Common_Functions.GetListOfSlidesRemoved / RemoveSelectedSlideData).
''' </summary>
Public Class PPSlide

#Region "Private Members"
    Private _ppSlideID As String
    Private _presentationID As String
#End Region

#Region "Public Properties"
    Public Property PPSlideID() As String
        Get
            Return Me._ppSlideID
        End Get
        Set(ByVal value As String)
            Me._ppSlideID = value
        End Set
    End Property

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
