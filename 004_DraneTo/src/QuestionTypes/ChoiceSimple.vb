' Keeps the settings of a choice question as plain properties with preset starting values, and
' copies them into LorriDex.QuestionTypes.ChoiceSimple through MarshallDataType. Callers set what
' they need and then call MarshallDataType. No field is checked against another, so every value
' reaches the LorriDex object exactly as it was set.
Namespace QuestionTypes

    Public Class ChoiceSimple
        ''' <summary>
        ''' These start at StartAfresh, Allowed, Modifiable, Classified and Number, each equal to
        ''' its enum's Default alias, so an untouched instance carries all defaults.
        ''' </summary>
        Dim startModeObj As EnumsSimple.StartMode = EnumsSimple.StartMode.StartAfresh
        Dim lessEnabledObj As EnumsSimple.LessEnabled = EnumsSimple.LessEnabled.Allowed
        Dim modifyModeObj As LorriDex.EnumsSimple.ModifyMode = EnumsSimple.ModifyMode.Modifiable
        Dim secracyModeObj As EnumsSimple.SecrecyMode = EnumsSimple.SecrecyMode.Classified
        Dim optionModeObj As EnumsSimple.OptionsMode = EnumsSimple.OptionsMode.Number
        ''' <summary>
        ''' MaxOption and OptionalN start at 1 and Options at 9. Any Integer is stored as given,
        ''' with no check that MaxOption stays within Options.
        ''' </summary>
        Dim maxOptionObj As Integer = 1
        Dim optionalNObj As Integer = 1
        Dim optionsObj As Integer = 9

        ''' <summary>
        ''' Copies all eight properties into a new object on each call. A property added to this
        ''' class must also be copied here, or its value never reaches the LorriDex object.
        ''' </summary>
        Friend Function MarshallDataType() As LorriDex.QuestionTypes.ChoiceSimple
            Dim choiceObj As New LorriDex.QuestionTypes.ChoiceSimple
            choiceObj.lessEnabled = lessEnabled
            choiceObj.MaxOption = MaxOption
            choiceObj.ModifyMode = ModifyMode
            choiceObj.OptionalN = OptionalN
            choiceObj.OptionMode = OptionMode
            choiceObj.Options = Options
            choiceObj.StartMode = StartMode
            choiceObj.SecracyMode = SecracyMode
            Return choiceObj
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
        Public Property ModifyMode() As LorriDex.EnumsSimple.ModifyMode
            Get
                Return Me.modifyModeObj
            End Get
            Set(ByVal value As LorriDex.EnumsSimple.ModifyMode)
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
        Public Property MaxOption() As Integer
            Get
                Return Me.maxOptionObj
            End Get
            Set(ByVal value As Integer)
                Me.maxOptionObj = value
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
        Public Property Options() As Integer
            Get
                Return Me.optionsObj
            End Get
            Set(ByVal value As Integer)
                Me.optionsObj = value
            End Set
        End Property

    End Class
End Namespace
