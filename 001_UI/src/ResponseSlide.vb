''' <summary>
''' One keypad's response to one slide. Sorting a list of these through IComparable orders them by
''' responseAnswer text.
''' </summary>
Public Class ResponseSlide
    Implements IComparable

#Region "Private Members"
    Private _presentationID As String
    Private _keypadID As String
    Private _keyPadSerialNumber As String
    Private _slideID As String
    Private _score As String
    Private _team As String
    Private _responseTime As String
    Private _responseAnswer As String
    ''' <summary>
    ''' Starts as an empty list rather than Nothing, so callers can add ranks at once. The setter
    ''' can still replace it with any list, or with Nothing.
    ''' </summary>
    Private _selectedOption As New List(Of Rank)
#End Region

#Region "Public Properties"
    ''' <summary>
    ''' Gets or sets KeypadID of a ResponseSlides object property.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property keypadID() As String
        Get
            Return Me._keypadID
        End Get
        Set(ByVal value As String)
            Me._keypadID = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets keyPadSerialNumber of a ResponseSlides object property.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property keyPadSerialNumber() As String
        Get
            Return Me._keyPadSerialNumber
        End Get
        Set(ByVal value As String)
            Me._keyPadSerialNumber = value
        End Set
    End Property


    ''' <summary>
    ''' Gets or sets SlideID of a ResponseSlides object property.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property slideID() As String
        Get
            Return Me._slideID
        End Get
        Set(ByVal value As String)
            Me._slideID = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets score of a ResponseSlides object property.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property score() As String
        Get
            Return Me._score
        End Get
        Set(ByVal value As String)
            Me._score = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets Team of a ResponseSlides object property.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Team() As String
        Get
            Return Me._team
        End Get
        Set(ByVal value As String)
            Me._team = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets ResponseTime of a ResponseSlides object property.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property responseTime() As String
        Get
            Return Me._responseTime
        End Get
        Set(ByVal value As String)
            Me._responseTime = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets Response Answer is of a ResponseSlides object property.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property responseAnswer() As String
        Get
            Return Me._responseAnswer
        End Get
        Set(ByVal value As String)
            Me._responseAnswer = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets Response SelectedOption of a ResponseSlides object property.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property selectedOption() As List(Of Rank)
        Get
            Return Me._selectedOption
        End Get
        Set(ByVal value As List(Of Rank))
            Me._selectedOption = value
        End Set
    End Property

    'PPT2013Compatibility
    ''' <summary>
    ''' Gets or sets presentation id of a ResponseSlides objects property.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PresentationID() As String
        Get
            Return Me._presentationID
        End Get
        Set(ByVal value As String)
            Me._presentationID = value
        End Set
    End Property


#End Region

#Region "Public Functions"

    ''' <summary>
    ''' This function Sort the ResponseSlide objects according to the selectedOption Rank property.
    ''' </summary>
    ''' <param name="obj">An Object that implements Response Slide to be compared to this instance.</param>
    ''' <returns>The return value is negitive number if the object preceeds the other, positive if it follows the other.</returns>
    ''' <remarks>this function is Generic type override function.</remarks>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        ' Ordering goes by responseAnswer alone, through String.Compare with the current culture,
        ' and a Nothing answer sorts before any text. If obj is not a ResponseSlide, TryCast
        ' yields Nothing and the member access throws. The error is logged and 0 is returned, so
        ' the two items count as equal.
        Try

            Dim objResponseSlide As ResponseSlide

            objResponseSlide = TryCast(obj, ResponseSlide)

            CompareTo = String.Compare(Me.responseAnswer, objResponseSlide.responseAnswer)
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ResponseSlide.CompareTo - " + "Exception: " + ex.Message + "         Details: " + ex.StackTrace, _
                                                   TalronoEnum.LogType.Errors.ToString(), _
                                                   TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Function

    ''' <summary>
    ''' This function creates Cloned reference of the ResponseSlide objects.
    ''' </summary>
    ''' <returns>Returns ResponseSlide objects.</returns>
    ''' <remarks></remarks>
    Public Function Clone() As ResponseSlide
        Try
            ' MemberwiseClone is shallow. The clone shares the same selectedOption list, so adding
            ' to or removing from that list through either object changes both. If cloning throws,
            ' the error is logged and Nothing is returned.
            Clone = CType(Me.MemberwiseClone(), ResponseSlide)
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ResponseSlide.Clone - " + "Exception: " + ex.Message + "         Details: " + ex.StackTrace, _
                                                   TalronoEnum.LogType.Errors.ToString(), _
                                                   TalronoEnum.Target.Text.ToString(), eventLogging)
        End Try
    End Function

#End Region

End Class
