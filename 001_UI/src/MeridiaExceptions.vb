''' <summary>
''' Exception type built on ApplicationException that carries only a message.
''' </summary>
Public Class TalronoExceptions
    Inherits System.ApplicationException


    Public Sub New(ByVal MessageString As String)
        MyBase.New(MessageString)
    End Sub


End Class
