' Keeps a number question's modes together with Min, Max and DefaultN, and copies all seven into
' LorriDex.QuestionTypes.NumberSimple through MarshallDataType. Each property is a plain store,
' and nothing compares Min, Max and DefaultN with one another, so callers must keep them
' consistent before marshalling.
Namespace QuestionTypes

    Public Class NumberSimple
        Dim startModeObj As EnumsSimple.StartMode = EnumsSimple.StartMode.StartAfresh
        ''' <summary>
        ''' Starts at Numeric (1) rather than NoRule (0), the value an unset NumberMode would hold.
        ''' </summary>
        Dim numberModeObj As EnumsSimple.NumberMode = EnumsSimple.NumberMode.Numeric
        Dim modifyModeObj As LorriDex.EnumsSimple.ModifyMode = EnumsSimple.ModifyMode.Modifiable
        Dim secracyModeObj As EnumsSimple.SecrecyMode = EnumsSimple.SecrecyMode.Classified
        ''' <summary>
        ''' Min starts at 1, Max at 9 and DefaultN at 1, so the default sits on the low bound. Min
        ''' above Max, or DefaultN outside them, is stored as given.
        ''' </summary>
        Dim minObj As Integer = 1
        Dim maxObj As Integer = 9
        Dim defaultNObj As Integer = 1


        ''' <summary>
        ''' Each call returns a new object holding the values of that moment; later changes here are
        ''' not reflected in it.
        ''' </summary>
        Friend Function MarshallDataType() As LorriDex.QuestionTypes.NumberSimple
            Dim numberObj As New LorriDex.QuestionTypes.NumberSimple
            numberObj.DefaultN = DefaultN
            numberObj.Max = Max
            numberObj.Min = Min
            numberObj.ModifyMode = ModifyMode
            numberObj.NumberMode = NumberMode
            numberObj.SecracyMode = SecracyMode
            numberObj.StartMode = StartMode
            Return numberObj
        End Function

        Public Property StartMode() As EnumsSimple.StartMode
            Get
                Return Me.startModeObj
            End Get
            Set(ByVal value As EnumsSimple.StartMode)
                Me.startModeObj = value
            End Set
        End Property

        Public Property NumberMode() As EnumsSimple.NumberMode
            Get
                Return Me.numberModeObj
            End Get
            Set(ByVal value As EnumsSimple.NumberMode)
                Me.numberModeObj = value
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
        Public Property Min() As Integer
            Get
                Return Me.minObj
            End Get
            Set(ByVal value As Integer)
                Me.minObj = value
            End Set
        End Property

        Public Property Max() As Integer
            Get
                Return Me.maxObj
            End Get
            Set(ByVal value As Integer)
                Me.maxObj = value
            End Set
        End Property

        Public Property DefaultN() As Integer
            Get
                Return Me.defaultNObj
            End Get
            Set(ByVal value As Integer)
                Me.defaultNObj = value
            End Set
        End Property

    End Class

End Namespace
