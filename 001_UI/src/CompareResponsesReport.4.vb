Partial Public Class CompareResponsesReport
    Inherits ReportClass

End Class
