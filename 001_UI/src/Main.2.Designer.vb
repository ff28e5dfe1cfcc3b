Imports Microsoft.Office.Tools.Ribbon
Partial Public Class Main
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    End Class
