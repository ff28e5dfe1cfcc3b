' Builds a report object by class name through reflection, logging start, end and any failure, and
' returning Nothing if the object cannot be made.
Imports System.Reflection

Public Class ReportFactory

    Public Shared Function GetReportObject(ByVal className As String) As ReportClass
        Dim obj As ReportClass = Nothing

        Try
            CommonVariableDeclaration.Log.WriteMessage(" ReportFactory.GetReportObject -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
            ' The name is resolved only inside the running assembly under the "UI." prefix; an
            ' unknown name, a missing parameterless constructor or a type that is not a
            ' ReportClass raises an exception here.
            obj = CType(Activator.CreateInstance(Assembly.GetExecutingAssembly.GetType("UI." + className)), ReportClass)

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ReportFactory.GetReportObject - Exception: " + ex.Message + "   -    Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ReportFactory.GetReportObject -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, CommonVariableDeclaration.eventLogging)

        ' Callers must check for Nothing.
        Return obj

    End Function

End Class
