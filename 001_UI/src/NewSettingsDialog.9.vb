' Sets the visibility of result chart shapes on a PowerPoint slide from a "ShowResults" setting
' kept in a shared global DataSet. The slide-level row, matched by the slide's SlideID tag, takes
' priority over the first row of the presentation-level table. Only slides whose SlideName tag is
' one of six listed names are changed. Shapes are matched by name: bar shapes are handled on their
' own, and chart shapes are handled in the same loop. Failures are logged and swallowed. The file
' also declares a name/value structure.
Imports System
Imports System.Diagnostics
Imports System.Drawing
Imports System.Linq
Imports System.Windows.Forms
Imports Microsoft.Office.Core
Imports DraneTo
Imports Gma.System
Imports System.Threading.Thread
Imports Microsoft.Office.Interop

Partial Public Class NewSettingsDialog
    Inherits System.Windows.Forms.Form

#Region "--------ApplyShowHideResults--------"

    ''' <summary>
    ''' Apply Show/Hide results for Charts on Slide
    ''' </summary>
    Private Sub ApplyShowHideResults(ByRef ppSlideObj As PowerPoint.Slide, ByVal PresentationSettingsTableName As String, ByVal SlideSettingsTableName As String)
        Dim showHideResultsStatus As String = String.Empty
        Dim slideName As String = String.Empty
        Try
            CommonVariableDeclaration.Log.WriteMessage(" NewSettingsDialog.ApplyShowHideResults -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' A slide-specific ShowResults row overrides the presentation default. The same filter
            ' is run again on the next line to read the value.
            If CommonVariableDeclaration.GlobalDataSet.Tables(SlideSettingsTableName).Select("slideID='" & ppSlideObj.Tags("SlideID").ToString & "' and SettingName='ShowResults'").Length > 0 Then
                showHideResultsStatus = CommonVariableDeclaration.GlobalDataSet.Tables(SlideSettingsTableName).Select("slideID='" & ppSlideObj.Tags("SlideID").ToString & "' and SettingName='ShowResults'")(0).Item("SettingValue").ToString()
            Else
                ' Falls back to the presentation table's first row. If that table is empty,
                ' Rows(0) throws, and the catch block logs it without changing any shapes.
                showHideResultsStatus = CStr(CommonVariableDeclaration.GlobalDataSet.Tables(PresentationSettingsTableName).Rows(0).Item("ShowResults"))
            End If
            slideName = ppSlideObj.Tags("SlideName").ToString()
            ' The comparison is exact and case-sensitive, so any value other than "No" or "Yes"
            ' leaves every shape as it is.
            If showHideResultsStatus.Equals("No") Then
                If slideName.Equals("Q&A_QSlide") OrElse slideName.Equals("ElectionSlide") OrElse slideName.Equals("MultiVoteSlide") OrElse slideName.Equals("ComparingResponsesSlide") OrElse slideName.Equals("DataSlicingSlide") OrElse slideName.Equals("FocusSlide") Then
                    For j As Integer = 1 To ppSlideObj.Shapes.Count
                        ' Any shape whose name contains "Bar" is hidden one at a time, and the
                        ' loop keeps going.
                        If ppSlideObj.Shapes(j).Name.Equals("TB_Datalabel") OrElse ppSlideObj.Shapes(j).Name.Equals("Q&A_Charts") OrElse ppSlideObj.Shapes(j).Name.Equals("ComparingResponsesChart") OrElse ppSlideObj.Shapes(j).Name.Contains("DataFilteringChart") OrElse ppSlideObj.Shapes(j).Name.Contains("Bar") Then
                            If ppSlideObj.Shapes(j).Name.Contains("Bar") Then
                                ppSlideObj.Shapes(j).Visible = MsoTriState.msoFalse
                            Else
                                ' TB_Datalabel shapes skip the chart-type test because AndAlso
                                ' short-circuits, so Chart is never read on a shape that is not a
                                ' chart. A chart that is not a clustered cylinder bar is hidden
                                ' together with "ComparingResponsesChartRight", and then the scan
                                ' stops. Clustered cylinder bar charts are hidden and the scan
                                ' continues.
                                If Not ppSlideObj.Shapes(j).Name.Equals("TB_Datalabel") AndAlso ppSlideObj.Shapes(j).Chart.ChartType <> XlChartType.xlCylinderBarClustered Then
                                    ppSlideObj.Shapes(j).Visible = MsoTriState.msoFalse
                                    Dim newShape As PowerPoint.Shape = ChartHelper.GetShapeObject(ppSlideObj, "ComparingResponsesChartRight")
                                    If newShape IsNot Nothing Then
                                        newShape.Visible = MsoTriState.msoFalse
                                    End If
                                    ' Shapes after the first matching chart are not visited, so a
                                    ' later "Bar" shape keeps its current visibility.
                                    Exit For
                                Else
                                    ppSlideObj.Shapes(j).Visible = MsoTriState.msoFalse
                                End If
                            End If
                        End If
                    Next

                End If
            ElseIf showHideResultsStatus.Equals("Yes") Then
                If slideName.Equals("Q&A_QSlide") OrElse slideName.Equals("ElectionSlide") OrElse slideName.Equals("MultiVoteSlide") OrElse slideName.Equals("ComparingResponsesSlide") OrElse slideName.Equals("DataSlicingSlide") OrElse slideName.Equals("FocusSlide") Then
                    Dim i As Integer = 1
                    ' The count is taken once, and shapes are walked with 1-based indexes, as the
                    ' Shapes collection requires.
                    Dim iCount As Integer = ppSlideObj.Shapes.Count
                    Dim isBarfound As Boolean = False
                    While i <= iCount
                        ' The first pass shows every bar shape. If any is found, the chart shapes
                        ' are not touched at all.
                        If ppSlideObj.Shapes(i).Name.Contains("Bar") Then
                            ppSlideObj.Shapes(i).Visible = MsoTriState.msoTrue
                            isBarfound = True
                        End If
                        i += 1
                    End While

                    If Not isBarfound Then
                        i = 1
                        While i <= iCount
                            If ppSlideObj.Shapes(i).Name.Equals("TB_Datalabel") OrElse ppSlideObj.Shapes(i).Name.Equals("Q&A_Charts") OrElse ppSlideObj.Shapes(i).Name.Equals("ComparingResponsesChart") OrElse ppSlideObj.Shapes(i).Name.Contains("DataFilteringChart") Then
                                If Not ppSlideObj.Shapes(i).Name.Equals("TB_Datalabel") AndAlso ppSlideObj.Shapes(i).Chart.ChartType <> XlChartType.xlCylinderBarClustered Then
                                    ppSlideObj.Shapes(i).Visible = MsoTriState.msoTrue
                                    Dim nShape As PowerPoint.Shape = ChartHelper.GetShapeObject(ppSlideObj, "ComparingResponsesChartRight")
                                    ' Unlike the hide branch, the right-hand chart is only shown
                                    ' when the main chart is an xl3DPie. With a column chart, the
                                    ' main chart becomes visible and the right chart keeps
                                    ' whatever visibility it had.
                                    If nShape IsNot Nothing AndAlso ppSlideObj.Shapes(i).Chart.ChartType = XlChartType.xl3DPie Then
                                        nShape.Visible = MsoTriState.msoTrue
                                    End If
                                    ' Leaves the loop before the increment, so only the first
                                    ' matching chart is shown.
                                    Exit While
                                Else
                                    ppSlideObj.Shapes(i).Visible = MsoTriState.msoTrue
                                End If
                            End If

                            i += 1
                        End While
                    End If


                End If
            End If

        Catch ex As Exception
            ' Shapes changed before the exception stay changed, and no error reaches the caller.
            CommonVariableDeclaration.Log.WriteMessage(" NewSettingsDialog.ApplyShowHideResults - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        ' The end marker is logged after both a normal finish and a caught exception.
        CommonVariableDeclaration.Log.WriteMessage(" NewSettingsDialog.ApplyShowHideResults -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub


#End Region

#Region "Structure"

    ''' <summary>
    ''' Pairs an attribute name with its value, both held as strings.
    ''' </summary>
    Public Structure AttributeStructure
        Dim AttributeName As String
        Dim AttributeValue As String
    End Structure


#End Region

End Class
