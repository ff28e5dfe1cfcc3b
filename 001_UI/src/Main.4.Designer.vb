Partial Class Main
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

End Class
