' Applies colours to PowerPoint interop charts from settings held in GlobalDataSet, with a
' slide-level override and a presentation-level default. The tables are named by the
' presentation's PresentationID custom property. ChangeChartColors is the entry point:
' single-series charts are coloured here, and multi-series charts go to ChangeStackChartColors
' (types "97" and "94") or to ChangeCompareResponseChartColors. Each method reads the chartColors
' setting: "Use PowerPoint Color Scheme" resets the chart to its style and removes the floor, and
' "User Defined" paints fills from the chartColorN settings. Any other value leaves the chart
' untouched. Errors are logged and swallowed, and the End message is always logged.
Partial Module ChartHelper
    ''' <summary>
    ''' Colours a chart by the settings for the slide TaggedSlideID. ChartType is compared as a
    ''' string code. Nothing is returned: any failure, such as a missing table, property or settings
    ''' row, is caught and logged, and the chart is left as far as it got.
    ''' </summary>
    Public Sub ChangeChartColors(ByVal TaggedSlideID As String, ByRef ChartObject As Microsoft.Office.Interop.PowerPoint.Chart, ByVal ChartType As String)
        Dim UseColorSchemeValue As String = String.Empty
        Dim ChartColor As String = String.Empty
        Dim Red As Integer
        Dim Green, Blue As Integer
        Dim PresentationID As String = String.Empty
        Dim PresentationSettingsDataTable As String = String.Empty
        Dim SlideSettingsDataTable As String = String.Empty
        Dim whereClause As String = String.Empty
        Dim message As String = String.Empty

        Try
            Log.WriteMessage(" ChartHelper.ChangeChartColors - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
            Dim count As Integer
            ' Series count picks the path. Two or more series go to a helper, and only
            ' single-series charts are coloured inline below.
            If ChartObject.SeriesCollection().Count > 1 Then

                ' Stacked types colour whole series, one colour each. Every other multi-series
                ' type is treated as a two-series comparison.
                If ChartType.Equals("97") OrElse ChartType.Equals("94") Then
                    ChangeStackChartColors(TaggedSlideID, ChartObject, ChartType)
                Else
                    ChangeCompareResponseChartColors(TaggedSlideID, ChartObject, ChartType)
                End If
            Else
                'Get PresentationID
                PresentationID = CStr(PowerPointWrapper.GetPowerPointApplicationObject().ActivePresentation.CustomDocumentProperties("PresentationID").Value)

                'set the name of the DataSet Table
                PresentationSettingsDataTable = String.Format("{0}_PresentationSettingsDataTable", PresentationID)
                SlideSettingsDataTable = String.Format("{0}_SlideSettingsDataTable", PresentationID)

                ' A slide row with SettingName chartColors wins. Otherwise the column of the same
                ' name in the first row of the presentation table is used, so that table must have
                ' at least one row.
                whereClause = String.Format("slideID='{0}' and SettingName='chartColors'", TaggedSlideID)
                If GlobalDataSet.Tables(SlideSettingsDataTable).Select(whereClause).Length > 0 Then
                    UseColorSchemeValue = CStr(GlobalDataSet.Tables(SlideSettingsDataTable).Select(whereClause)(0)("SettingValue"))
                Else
                    UseColorSchemeValue = CStr(GlobalDataSet.Tables(PresentationSettingsDataTable).Rows(0)("chartColors"))
                End If

                ' Case is ignored through ToLower on both sides. A value matching neither option
                ' changes nothing.
                If UseColorSchemeValue.ToLower = "Use PowerPoint Color Scheme".ToLower Then
                    ChartObject.ClearToMatchStyle()
                    ChartObject.SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementChartFloorNone)
                ElseIf UseColorSchemeValue.ToLower = "User Defined".ToLower Then
                    ' For types "95" and "57", at most the first 10 points are coloured, and the
                    ' colours are applied in reverse. The loop bound is fixed when the For starts,
                    ' while count falls by one each pass. With 3 points, point 1 gets chartColor3,
                    ' point 2 gets chartColor2 and point 3 gets chartColor1.
                    If ChartType.Equals("95") OrElse ChartType.Equals("57") Then
                        If ChartObject.SeriesCollection(1).Points.Count > 10 Then
                            count = 10
                        Else
                            count = CInt(ChartObject.SeriesCollection(1).Points.Count)
                        End If
                        For counter As Integer = 1 To count
                            ' count runs from its start value down to 1 across exactly that many
                            ' passes, so this test holds on every pass.
                            If count > 0 Then
                                whereClause = String.Format("slideID='{0}' and SettingName='{1}'", TaggedSlideID, String.Format("chartColor{0}", count))
                                If GlobalDataSet.Tables(SlideSettingsDataTable).Select(whereClause).Length > 0 Then
                                    ChartColor = CStr(GlobalDataSet.Tables(SlideSettingsDataTable).Select(whereClause)(0)("SettingValue"))
                                Else
                                    ChartColor = CStr(GlobalDataSet.Tables(PresentationSettingsDataTable).Rows(0)(String.Format("chartColor{0}", count)))
                                End If
                                ' Common_Functions splits the stored colour string into channels,
                                ' which RGB packs into the value that Interior.Color takes.
                                Red = Common_Functions.GetRed(ChartColor)
                                Green = Common_Functions.GetGreen(ChartColor)
                                Blue = Common_Functions.GetBlue(ChartColor)
                                ChartObject.SeriesCollection(1).Points(counter).Interior.Color = RGB(Red, Green, Blue)
                                count = count - 1
                            End If
                        Next
                    Else
                        ' This count is not capped at 10, unlike the branch above, so every point
                        ' looks up its own chartColorN setting.
                        count = CInt(ChartObject.SeriesCollection(1).Points.count)
                        ' Both the setting name and the point index use the falling count, so each
                        ' point k gets chartColork, set from the last point back to the first.
                        ' With 3 points, the order is point 3, then point 2, then point 1.
                        For counter As Integer = 1 To count
                            whereClause = String.Format("slideID='{0}' and SettingName='{1}'", TaggedSlideID, String.Format("chartColor{0}", count))
                            If GlobalDataSet.Tables(SlideSettingsDataTable).Select(whereClause).Length > 0 Then
                                ChartColor = CStr(GlobalDataSet.Tables(SlideSettingsDataTable).Select(whereClause)(0)("SettingValue"))
                            Else
                                ChartColor = CStr(GlobalDataSet.Tables(PresentationSettingsDataTable).Rows(0)(String.Format("chartColor{0}", count)))
                            End If
                            Red = Common_Functions.GetRed(ChartColor)
                            Green = Common_Functions.GetGreen(ChartColor)
                            Blue = Common_Functions.GetBlue(ChartColor)
                            ChartObject.SeriesCollection(1).Points(count).Interior.Color = RGB(Red, Green, Blue)
                            count = count - 1
                        Next
                    End If
                End If
            End If
        Catch ex As Exception
            ' The exception is logged with its stack trace and not rethrown, so callers cannot
            ' tell that colouring failed.
            Log.WriteMessage(" ChartHelper.ChangeChartColors - Exception: " + ex.Message + "      Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString, eventLogging)

        End Try
        ' Outside the Try, so the End message is logged on success and after a caught exception
        ' alike.
        Log.WriteMessage(" ChartHelper.ChangeChartColors - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
    ''' <summary>
    ''' Colours a two-series comparison chart. Every point of series 1 gets chartColor2 and every
    ''' point of series 2 gets chartColor1. The caller routes here only when the chart has more than
    ''' one series, so SeriesCollection(2) exists.
    ''' </summary>
    Private Sub ChangeCompareResponseChartColors(ByVal TaggedSlideID As String, ByVal ChartObject As Microsoft.Office.Interop.PowerPoint.Chart, ByVal ChartType As String)
        Dim UseColorSchemeValue As String = String.Empty
        Dim ChartColor2 As String = String.Empty
        Dim ChartColor1 As String = String.Empty
        Dim Red As Integer
        Dim Green, Blue As Integer
        Dim PresentationID As String = String.Empty
        Dim PresentationSettingsDataTable As String = String.Empty
        Dim SlideSettingsDataTable As String = String.Empty
        Dim whereClause As String = String.Empty
        Dim message As String = String.Empty
        Dim chartCount As Integer

        Try
            Log.WriteMessage(" ChartHelper.ChangeCompareResponseChartColors - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            'Get PresentationID
            PresentationID = CStr(PowerPointWrapper.GetPowerPointApplicationObject().ActivePresentation.CustomDocumentProperties("PresentationID").Value)

            'set the name of the DataSet Table
            PresentationSettingsDataTable = String.Format("{0}_PresentationSettingsDataTable", PresentationID)
            SlideSettingsDataTable = String.Format("{0}_SlideSettingsDataTable", PresentationID)
            ' Same slide-over-presentation lookup for chartColors as in ChangeChartColors. Here
            ' the comparison uses Equals with CurrentCultureIgnoreCase instead of ToLower.
            whereClause = String.Format("slideID='{0}' and SettingName='chartColors'", TaggedSlideID)
            If GlobalDataSet.Tables(SlideSettingsDataTable).Select(whereClause).Length > 0 Then
                UseColorSchemeValue = CStr(GlobalDataSet.Tables(SlideSettingsDataTable).Select(whereClause)(0)("SettingValue"))
            Else
                UseColorSchemeValue = CStr(GlobalDataSet.Tables(PresentationSettingsDataTable).Rows(0)("chartColors"))
            End If

            If UseColorSchemeValue.Equals("Use PowerPoint Color Scheme", StringComparison.CurrentCultureIgnoreCase) Then
                ChartObject.ClearToMatchStyle()
                ChartObject.SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementChartFloorNone)
            ElseIf UseColorSchemeValue.Equals("User Defined", StringComparison.CurrentCultureIgnoreCase) Then
                ' Points are counted on series 1 only, capped at 10, and the same number of points
                ' is coloured in series 2.
                If (ChartObject.SeriesCollection(1).Points.Count > 10) Then
                    chartCount = 10
                Else
                    chartCount = ChartObject.SeriesCollection(1).Points.Count
                End If

                ' The two colours are fixed for the whole chart, so they are read once before the
                ' loop, each with its own slide-then-presentation fallback.
                whereClause = String.Format("slideID='{0}' and SettingName='{1}'", TaggedSlideID, "chartColor2")
                If GlobalDataSet.Tables(SlideSettingsDataTable).Select(whereClause).Length > 0 Then
                    ChartColor2 = CStr(GlobalDataSet.Tables(SlideSettingsDataTable).Select(whereClause)(0)("SettingValue"))
                Else
                    ChartColor2 = CStr(GlobalDataSet.Tables(PresentationSettingsDataTable).Rows(0)(String.Format("chartColor{0}", 2)))
                End If
                whereClause = String.Format("slideID='{0}' and SettingName='{1}'", TaggedSlideID, "chartColor1")
                If GlobalDataSet.Tables(SlideSettingsDataTable).Select(whereClause).Length > 0 Then
                    ChartColor1 = CStr(GlobalDataSet.Tables(SlideSettingsDataTable).Select(whereClause)(0)("SettingValue"))
                Else
                    ChartColor1 = CStr(GlobalDataSet.Tables(PresentationSettingsDataTable).Rows(0)(String.Format("chartColor{0}", 1)))
                End If

                ' The For bound is read once at entry, so reducing chartCount inside the loop does
                ' not shorten it. With 4 points, i still runs 1 to 4.
                For i As Integer = 1 To chartCount
                    Red = Common_Functions.GetRed(ChartColor2)
                    Green = Common_Functions.GetGreen(ChartColor2)
                    Blue = Common_Functions.GetBlue(ChartColor2)
                    ChartObject.SeriesCollection(1).Points(i).Interior.Color = RGB(Red, Green, Blue)

                    Red = Common_Functions.GetRed(ChartColor1)
                    Green = Common_Functions.GetGreen(ChartColor1)
                    Blue = Common_Functions.GetBlue(ChartColor1)
                    ' Series 2 is indexed by the same i, so a series 2 with fewer points than
                    ' series 1 fails here. The Catch then logs the error, and the points already
                    ' set keep their colours.
                    ChartObject.SeriesCollection(2).Points(i).Interior.Color = RGB(Red, Green, Blue)
                    ' Has no effect on the number of passes, since the loop bound was fixed at
                    ' entry.
                    chartCount = chartCount - 1
                Next
            End If

        Catch ex As Exception
            Log.WriteMessage(" ChartHelper.ChangeCompareResponseChartColors - Exception: " + ex.Message + "      Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString, eventLogging)

        End Try
        Log.WriteMessage(" ChartHelper.ChangeCompareResponseChartColors - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub
    ''' <summary>
    ''' Colours a stacked chart one series at a time: series i takes chartColori, for up to 10
    ''' series. ChartType is not read in this method.
    ''' </summary>
    Private Sub ChangeStackChartColors(ByVal TaggedSlideID As String, ByVal ChartObject As Microsoft.Office.Interop.PowerPoint.Chart, ByVal ChartType As String)
        Dim UseColorSchemeValue As String = String.Empty
        Dim ChartColorValue As String = String.Empty
        Dim ChartColor As String = String.Empty
        Dim Red As Integer
        Dim Green, Blue As Integer
        Dim PresentationID As String = String.Empty
        Dim PresentationSettingsDataTable As String = String.Empty
        Dim SlideSettingsDataTable As String = String.Empty
        Dim whereClause As String = String.Empty
        Dim message As String = String.Empty
        Try
            Log.WriteMessage(" ChartHelper.ChangeStackChartColors - Start: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)

            'Get PresentationID
            PresentationID = CStr(PowerPointWrapper.GetPowerPointApplicationObject().ActivePresentation.CustomDocumentProperties("PresentationID").Value)

            'set the name of the DataSet Table
            PresentationSettingsDataTable = String.Format("{0}_PresentationSettingsDataTable", PresentationID)

            SlideSettingsDataTable = String.Format("{0}_SlideSettingsDataTable", PresentationID)
            whereClause = String.Format("slideID='{0}' and SettingName='chartColors'", TaggedSlideID)
            If GlobalDataSet.Tables(SlideSettingsDataTable).Select(whereClause).Length > 0 Then
                UseColorSchemeValue = CStr(GlobalDataSet.Tables(SlideSettingsDataTable).Select(whereClause)(0)("SettingValue"))
            Else
                UseColorSchemeValue = CStr(GlobalDataSet.Tables(PresentationSettingsDataTable).Rows(0)("chartColors"))
            End If

            Dim count As Integer
            If UseColorSchemeValue.Equals("Use PowerPoint Color Scheme", StringComparison.CurrentCultureIgnoreCase) Then
                ChartObject.ClearToMatchStyle()
                ChartObject.SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementChartFloorNone)
            ElseIf UseColorSchemeValue.Equals("User Defined", StringComparison.CurrentCultureIgnoreCase) Then
                ' Unlike the other two methods, this limit counts series rather than points. With
                ' 12 series, only series 1 to 10 are coloured.
                If (ChartObject.SeriesCollection().Count > 10) Then
                    count = 10
                Else
                    count = ChartObject.SeriesCollection.Count
                End If
                For i As Integer = 1 To count
                    ' The setting index follows i upward, so the first series always takes
                    ' chartColor1, with no reversal.
                    whereClause = String.Format("slideID='{0}' and SettingName='{1}'", TaggedSlideID, String.Format("chartColor{0}", i))
                    If GlobalDataSet.Tables(SlideSettingsDataTable).Select(whereClause).Length > 0 Then
                        ChartColorValue = CStr(GlobalDataSet.Tables(SlideSettingsDataTable).Select(whereClause)(0)("SettingValue"))
                    Else
                        ChartColorValue = CStr(GlobalDataSet.Tables(PresentationSettingsDataTable).Rows(0)(String.Format("chartColor{0}", i)))
                    End If
                    Red = Common_Functions.GetRed(ChartColorValue)
                    Green = Common_Functions.GetGreen(ChartColorValue)
                    Blue = Common_Functions.GetBlue(ChartColorValue)
                    ' Only the first point of each series is filled. On a stacked chart with one
                    ' category, that point is the series' only visible segment.
                    ChartObject.SeriesCollection(i).Points(1).Interior.Color = RGB(Red, Green, Blue)
                Next
            End If

        Catch ex As Exception
            ' Logged and swallowed like the other methods, so series coloured before the failure
            ' keep their new colours.
            Log.WriteMessage(" ChartHelper.ChangeStackChartColors - Exception: " + ex.Message + "      Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString, eventLogging)

        End Try
        Log.WriteMessage(" ChartHelper.ChangeStackChartColors - End: ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), eventLogging)
    End Sub

End Module
