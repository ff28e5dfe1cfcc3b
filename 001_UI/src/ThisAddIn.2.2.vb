Public Partial Class ThisAddIn

End Class
