' Keeps a sequence question's settings: five enum modes plus the integers OptionalN and
' OptionalCount. MarshallDataType copies all seven into a new
' LorriDex.QuestionTypes.SequenceSimple. The copy is taken at the moment of the call, so callers
' set properties first.
Namespace QuestionTypes

    Public Class SequenceSimple
        ''' <summary>
        ''' The enum fields start at each enum's Default alias: StartAfresh, Allowed, Modifiable,
        ''' Classified and Number.
        ''' </summary>
        Dim startModeObj As EnumsSimple.StartMode = EnumsSimple.StartMode.StartAfresh
        Dim lessEnabledObj As EnumsSimple.LessEnabled = EnumsSimple.LessEnabled.Allowed
        Dim modifyModeObj As EnumsSimple.ModifyMode = EnumsSimple.ModifyMode.Modifiable
        Dim secracyModeObj As EnumsSimple.SecrecyMode = EnumsSimple.SecrecyMode.Classified
        Dim optionModeObj As EnumsSimple.OptionsMode = EnumsSimple.OptionsMode.Number
        ''' <summary>
        ''' OptionalN starts at 9 and OptionalCount at 1, the reverse of ChoiceSimple, where
        ''' OptionalN starts at 1 and Options at 9. Neither is range-checked.
        ''' </summary>
        Dim optionalNObj As Integer = 9
        Dim optionalCountObj As Integer = 1

        ''' <summary>
        ''' Only the properties copied here reach the LorriDex object; one left out keeps whatever
        ''' that type gives it.
        ''' </summary>
        Friend Function MarshallDataType() As LorriDex.QuestionTypes.SequenceSimple
            Dim sequenceObj As New LorriDex.QuestionTypes.SequenceSimple
            sequenceObj.lessEnabled = lessEnabled
            sequenceObj.ModifyMode = ModifyMode
            sequenceObj.OptionalCount = OptionalCount
            sequenceObj.OptionalN = OptionalN
            sequenceObj.OptionMode = OptionMode
            sequenceObj.SecracyMode = SecracyMode
            sequenceObj.StartMode = StartMode
            Return sequenceObj
        End Function

        Public Property StartMode() As EnumsSimple.StartMode
            Get
                Return Me.startModeObj
            End Get
            Set(ByVal value As EnumsSimple.StartMode)
                Me.startModeObj = value
            End Set
        End Property

        Public Property lessEnabled() As EnumsSimple.LessEnabled
            Get
                Return Me.lessEnabledObj
            End Get
            Set(ByVal value As EnumsSimple.LessEnabled)
                Me.lessEnabledObj = value
            End Set
        End Property
        Public Property ModifyMode() As EnumsSimple.ModifyMode
            Get
                Return Me.modifyModeObj
            End Get
            Set(ByVal value As EnumsSimple.ModifyMode)
                Me.modifyModeObj = value
            End Set
        End Property
        Public Property SecracyMode() As EnumsSimple.SecrecyMode
            Get
                Return Me.secracyModeObj
            End Get
            Set(ByVal value As EnumsSimple.SecrecyMode)
                Me.secracyModeObj = value
            End Set
        End Property
        Public Property OptionMode() As EnumsSimple.OptionsMode
            Get
                Return Me.optionModeObj
            End Get
            Set(ByVal value As EnumsSimple.OptionsMode)
                Me.optionModeObj = value
            End Set
        End Property
        Public Property OptionalN() As Integer
            Get
                Return Me.optionalNObj
            End Get
            Set(ByVal value As Integer)
                Me.optionalNObj = value
            End Set
        End Property
        Public Property OptionalCount() As Integer
            Get
                Return Me.optionalCountObj
            End Get
            Set(ByVal value As Integer)
                Me.optionalCountObj = value
            End Set
        End Property
    End Class
End Namespace
