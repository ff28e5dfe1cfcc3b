' Every instance calls ExeCOMServer.Instance.Lock when constructed and Unlock when finalized, so
' each live object holds one server lock.
Imports System.Runtime.InteropServices
<ComVisible(False)> _
Public Class ReferenceCountedObject
    Public Sub New()
        MyBase.New()
        ExeCOMServer.Instance.Lock()
    End Sub

    Protected Overrides Sub Finalize()
        Try
            ExeCOMServer.Instance.Unlock()
        Finally
            MyBase.Finalize()
        End Try
    End Sub
End Class
