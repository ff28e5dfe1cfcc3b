' Creates a chart through reflection by turning a graph type name into a class in the running
' assembly, and returns Nothing if that fails.
Imports System

Public Class ChartFactory


    ''' <summary>
    ''' Gets the chart object accoding to graph type passed as parameter.
    ''' </summary>
    Public Shared Function GetChartObject(graphType As String) As UI.EzvoteChart.Chart
        Dim graph As UI.EzvoteChart.Chart = Nothing
        Try
            Log.DoLogging(" ChartFactory.GetChartObject- Start: ")
            ' Spaces are removed so that a name like "Bar Line" resolves to the type
            ' UI.BarLineChart.
            graphType = graphType.Replace(" ", "")
            ' An unknown name finds no type, so CreateInstance throws. The type also needs a
            ' public parameterless constructor.
            graph = Activator.CreateInstance(System.Reflection.Assembly.GetExecutingAssembly().GetType("UI." & graphType & "Chart"))

        Catch ex As Exception
            ' Any failure, including a null graphType, is only logged, so callers must check the
            ' result for Nothing.
            Log.WriteMessage(" GraphFactory.GetChartObject - Exception1: " & ex.Message & "       Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
        Finally
            Log.DoLogging(" ChartFactory.GetChartObject- End: ")
        End Try

        Return graph
    End Function


End Class
