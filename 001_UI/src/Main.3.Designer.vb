Partial Public Class Main
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    Private WithEvents btnMean As Microsoft.Office.Tools.Ribbon.RibbonButton
End Class
