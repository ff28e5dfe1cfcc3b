' Sets up the Compare Responses report, giving it its title when constructed and holding one Excel
' worksheet reference.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Tools.Excel


Partial Public Class CompareResponsesReport
    Inherits ReportClass

#Region "Variables"

    Dim ExcelSheet1 As Microsoft.Office.Interop.Excel.Worksheet

#End Region

    Public Sub New()
        _reportTitle = "Compare Responses"


    End Sub

End Class
