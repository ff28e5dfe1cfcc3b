''' <summary>
''' Subclasses AxHost to reach its protected shared GetIPictureDispFromPicture helper, letting
''' callers turn a System.Drawing.Image into a COM stdole.IPictureDisp for OLE interop.
''' </summary>
Public Class ImageToPictureDispConverter
    Inherits System.Windows.Forms.AxHost

    Public Sub New()
        MyBase.New("{63109182-966B-4e3c-A8B2-8BC4A88D221C}")
    End Sub

    Public Function GetIPictureDispFromImage(ByVal objImage As System.Drawing.Image) As stdole.IPictureDisp
        Return CType(System.Windows.Forms.AxHost.GetIPictureDispFromPicture(objImage), stdole.IPictureDisp)
    End Function
End Class
