' Keeps a message item's start mode, key ID and text, and copies the three into a new
' LorriDex.QuestionTypes.MessageSimple through MarshallDataType.
Namespace QuestionTypes
    Public Class MessageSimple
        ''' <summary>
        ''' No initializers: StartMode begins at 0 (Continues) and both strings begin as Nothing.
        ''' MarshallDataType hands Nothing to the LorriDex setters for any string never set.
        ''' </summary>
        Dim startModeObj As EnumsSimple.StartMode
        Dim messgaeKeyIDObj As String
        Dim messageTxtObj As String

        Friend Function MarshallDataType() As LorriDex.QuestionTypes.MessageSimple
            Dim messageObj As New LorriDex.QuestionTypes.MessageSimple
            messageObj.MessageTxt = MessageTxt
            messageObj.MessgaeKeyID = MessgaeKeyID
            messageObj.StartMode = StartMode
            Return messageObj
        End Function

        Public Property StartMode() As EnumsSimple.StartMode
            Get
                Return Me.startModeObj
            End Get
            Set(ByVal value As EnumsSimple.StartMode)
                Me.startModeObj = value
            End Set
        End Property
        Public Property MessgaeKeyID() As String
            Get
                Return Me.messgaeKeyIDObj
            End Get
            Set(ByVal value As String)
                Me.messgaeKeyIDObj = value
            End Set
        End Property
        Public Property MessageTxt() As String
            Get
                Return Me.messageTxtObj
            End Get
            Set(ByVal value As String)
                Me.messageTxtObj = value
            End Set
        End Property
    End Class
End Namespace
