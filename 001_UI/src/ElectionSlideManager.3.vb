' Part of ElectionSlideManager that sizes, positions and fills the "Q&A_Charts" Microsoft Graph
' chart on a PowerPoint slide through Office interop, plus a second "Q&A_Charts_New" chart when
' there are more than 15 options. The layout methods pick fixed sizes from the number of options,
' from 1 to 15, with one Select Case branch per count. The right-side method hands off to its
' Office2013 variant when CommonVariableDeclaration.officeVersion is "15.0" or "16.0". The data
' methods split options across the two charts: the first 15 go to the main chart and the rest go
' to the second shape. Each method logs Start and End through CommonVariableDeclaration.Log, and
' catches and logs exceptions instead of rethrowing them.
Option Explicit On

Imports System.Runtime.InteropServices
Imports Microsoft.Win32


Partial Public Class ElectionSlideManager


#Region "Privates Functions"


    ''' <summary>
    ''' Lays out the left or main chart for the 15.0/16.0 branch. The shape's width and left depend
    ''' on totalOptionsCount. Its top, and the Graph chart's height and plot area, depend on
    ''' forOptionsCount, the number of options drawn in this chart. The method ends by pushing the
    ''' changes back and quitting the Graph application, so it must be the last Graph call made on
    ''' graphChartObject.
    ''' </summary>
    Private Sub SetChartOrientationOffice2013(ByRef graphChartObject As Microsoft.Office.Interop.Graph.Chart, ByRef ppChartShapeObj As Microsoft.Office.Interop.PowerPoint.Shape, ByVal forOptionsCount As Integer, ByVal totalOptionsCount As Integer)
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ElectionSlideManager.SetChartOrientationOffice2013 -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' With more than 15 options the shape is narrowed to 350 wide at left 50; otherwise it
            ' is 550 wide at left 40. For example, 20 total options give 350/50.
            If totalOptionsCount > 15 Then
                With ppChartShapeObj
                    .Width = 350
                    .Left = 50
                End With
            Else
                With ppChartShapeObj
                    .Width = 550
                    .Left = 40
                End With
            End If

            ' This 90 is the default plot-area left for every count. Case 1 below overrides it to
            ' 0 and widens the plot area to 600.
            With graphChartObject
                .PlotArea.Left = 90
            End With

            ' The chart height grows with the option count, from 160 for one option to 790 for
            ' fifteen. PlotArea.Top shrinks from 40 to 0 so the bars get more room. A count of 0,
            ' or any count above 15, matches no case, so only the width, left and plot-area left
            ' set above apply.
            Select Case forOptionsCount
                ' Only the one-option case resets PlotArea.Left to 0 and sets a 600 plot-area
                ' width; every other case keeps the left of 90.
                Case 1
                    With ppChartShapeObj
                        .Top = 115
                    End With
                    'Setting The Chart Properties
                    With graphChartObject
                        .Height = 160
                        .PlotArea.Top = 40
                        .PlotArea.Width = 600
                        .PlotArea.Height = 77
                        .PlotArea.Left = 0
                    End With

                Case 2
                    With ppChartShapeObj
                        .Top = 115
                    End With

                    'Setting The Chart Properties
                    With graphChartObject
                        .Height = 200
                        .PlotArea.Top = 40
                        .PlotArea.Height = 104
                    End With
                Case 3
                    With ppChartShapeObj
                        .Top = 115
                    End With

                    'Setting The Chart Properties
                    With graphChartObject
                        .Height = 240
                        .PlotArea.Top = 40
                        .PlotArea.Height = 131
                    End With
                Case 4
                    With ppChartShapeObj
                        .Top = 115
                    End With

                    'Setting The Chart Properties
                    With graphChartObject
                        .Height = 300
                        .PlotArea.Top = 20
                        .PlotArea.Height = 172
                    End With
                Case 5
                    With ppChartShapeObj
                        .Top = 115
                    End With

                    'Setting The Chart Properties
                    With graphChartObject
                        .Height = 360
                        .PlotArea.Top = 15
                        .PlotArea.Height = 213
                    End With
                Case 6
                    With ppChartShapeObj
                        .Top = 115
                    End With

                    'Setting The Chart Properties
                    With graphChartObject
                        .Height = 455
                        .PlotArea.Top = 15
                        .PlotArea.Height = 250
                    End With
                Case 7
                    With ppChartShapeObj
                        .Top = 115
                    End With

                    'Setting The Chart Properties
                    With graphChartObject
                        .Height = 520
                        .PlotArea.Top = 15
                        .PlotArea.Height = 295
                    End With
                Case 8
                    With ppChartShapeObj
                        .Top = 115
                    End With

                    'Setting The Chart Properties
                    With graphChartObject
                        .Height = 550
                        .PlotArea.Top = 10
                        .PlotArea.Height = 350
                    End With
                Case 9
                    With ppChartShapeObj
                        .Top = 115
                    End With

                    'Setting The Chart Properties
                    With graphChartObject
                        .Height = 600
                        .PlotArea.Top = 10
                        .PlotArea.Height = 380
                    End With
                ' From 10 options upward, the shape's top moves up (60, 55, 55, 45, 45, 40 for
                ' counts 10 to 15) and the plot area is fixed at 80 wide. This lets the taller
                ' chart fit on the slide, whereas counts 1 to 9 all keep top 115.
                Case 10
                    With ppChartShapeObj
                        .Top = 60
                    End With

                    'Setting The Chart Properties
                    With graphChartObject
                        .Height = 650
                        .PlotArea.Top = 0
                        .PlotArea.Height = 420
                        .PlotArea.Width = 80
                    End With
                Case 11
                    With ppChartShapeObj
                        .Top = 55
                    End With

                    'Setting The Chart Properties
                    With graphChartObject
                        .Height = 685
                        .PlotArea.Top = 0
                        .PlotArea.Height = 465
                        .PlotArea.Width = 80
                    End With
                Case 12
                    With ppChartShapeObj
                        .Top = 55
                    End With

                    'Setting The Chart Properties
                    With graphChartObject
                        .Height = 715
                        .PlotArea.Top = 0
                        .PlotArea.Height = 485
                        .PlotArea.Width = 80
                    End With
                Case 13
                    With ppChartShapeObj
                        .Top = 45
                    End With

                    'Setting The Chart Properties
                    With graphChartObject
                        .Height = 750
                        .PlotArea.Top = 0
                        .PlotArea.Height = 510
                        .PlotArea.Width = 80
                    End With
                Case 14
                    With ppChartShapeObj
                        .Top = 45
                    End With

                    'Setting The Chart Properties
                    With graphChartObject
                        .Height = 755
                        .PlotArea.Top = 0
                        .PlotArea.Height = 515
                        .PlotArea.Width = 80
                    End With
                Case 15
                    With ppChartShapeObj
                        .Top = 40
                    End With

                    'Setting The Chart Properties
                    With graphChartObject
                        .Height = 790
                        .PlotArea.Top = 0
                        .PlotArea.Height = 550
                        .PlotArea.Width = 80
                    End With
            End Select
            ' Unlocks the aspect ratio so later height or width changes to this shape do not
            ' rescale its other dimension.
            ppChartShapeObj.LockAspectRatio = Microsoft.Office.Core.MsoTriState.msoFalse

            ' Refresh redraws the chart with the new geometry before Update copies it into the
            ' embedded object on the slide.
            graphChartObject.Refresh()

            ' Update writes the Graph changes back into the PowerPoint shape. Quit then closes the
            ' Graph server, so any later use of graphChartObject.Application in the caller would
            ' need the object to be activated again.
            graphChartObject.Application.Update()
            graphChartObject.Application.Quit()

        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ElectionSlideManager.SetChartsPositions - Exception1:" & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ElectionSlideManager.SetChartOrientationOffice2013 -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub
    ''' <summary>
    ''' Lays out the right-hand chart, which is used alongside the left chart. For each option count
    ''' from 1 to 15 it sets the shape's height and top, the chart's 3-D DepthPercent and its plot
    ''' area. totalOptionsCount is passed on to the Office2013 variant but is not read here.
    ''' </summary>
    Private Sub SetRightSideChartOrientation(ByRef graphChartObject As Microsoft.Office.Interop.Graph.Chart, ByRef ppChartShapeObj As Microsoft.Office.Interop.PowerPoint.Shape, ByVal forOptionsCount As Integer, ByVal totalOptionsCount As Integer)
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ElectionSlideManager.SetRightSideChartOrientation -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' Versions "15.0" and "16.0" use a separate table of sizes. Exit Sub returns straight
            ' away, so this method's End log line is skipped on that path and only the delegate's
            ' Start and End are logged.
            If CommonVariableDeclaration.officeVersion.Equals("15.0") OrElse CommonVariableDeclaration.officeVersion.Equals("16.0") Then
                Me.SetRightSideChartOrientationOffice2013(graphChartObject, ppChartShapeObj, forOptionsCount, totalOptionsCount)
                Exit Sub
            End If
            ' Every count shares the same horizontal placement (left 365, width 350); only the
            ' vertical values vary per case.
            With ppChartShapeObj
                .Left = 365
                .Width = 350
            End With
            ' The plot-area left is set to 180, the width is applied, and then the left is set to
            ' 90, which is the value that remains. Keep this order if these numbers are changed.
            With graphChartObject
                .PlotArea.Left = 180
                .PlotArea.Width = 80
                .PlotArea.Left = 90
            End With

            ' DepthPercent rises with the count, from 25 at one option to 165 at fifteen, so the
            ' 3-D bars keep a similar look as more are stacked. The shape's top moves up as its
            ' height grows. For example, 8 options give a height of 251.5 at top 95.5, so the
            ' bottom edge is at 347.
            Select Case forOptionsCount
                Case 1
                    With ppChartShapeObj
                        .Height = 41
                        .Top = 117
                    End With

                    With graphChartObject
                        .DepthPercent = 25
                        .Height = 50
                        .PlotArea.Top = 0
                        .PlotArea.Height = 50
                    End With

                Case 2
                    With ppChartShapeObj
                        .Height = 66
                        .Top = 113.5
                    End With

                    With graphChartObject
                        .DepthPercent = 35
                        .Height = 70
                        .PlotArea.Top = 0
                        .PlotArea.Height = 70
                    End With
                Case 3
                    With ppChartShapeObj
                        .Height = 96
                        .Top = 110.5
                    End With

                    With graphChartObject
                        .DepthPercent = 50
                        .Height = 80
                        .PlotArea.Top = 0
                        .PlotArea.Height = 80
                    End With
                ' From four options on, the chart's own Height is no longer set here. Case 4 fixes
                ' only the plot area at 126, and later cases copy whatever the chart's current
                ' height is.
                Case 4
                    With ppChartShapeObj
                        .Height = 130
                        .Top = 105.5
                    End With

                    With graphChartObject
                        .DepthPercent = 50
                        .PlotArea.Top = 0
                        .PlotArea.Height = 126
                    End With
                ' The plot area takes the chart's current height, read back from graphChartObject
                ' inside the With, so it fills the chart vertically whatever size Graph has
                ' already given it.
                Case 5
                    With ppChartShapeObj
                        .Height = 160.5
                        .Top = 103.5
                    End With

                    With graphChartObject
                        .DepthPercent = 60
                        .PlotArea.Top = 0
                        .PlotArea.Height = graphChartObject.Height
                    End With
                Case 6
                    With ppChartShapeObj
                        .Height = 193.5
                        .Top = 99.5
                    End With

                    With graphChartObject
                        .DepthPercent = 75
                        .PlotArea.Top = 0
                        .PlotArea.Height = graphChartObject.Height
                    End With
                Case 7
                    With ppChartShapeObj
                        .Height = 214.5
                        .Top = 101.5
                    End With

                    With graphChartObject
                        .DepthPercent = 80
                        .PlotArea.Top = 0
                        .PlotArea.Height = graphChartObject.Height
                    End With
                Case 8
                    With ppChartShapeObj
                        .Height = 251.5
                        .Top = 95.5
                    End With

                    With graphChartObject
                        .DepthPercent = 90
                        .PlotArea.Top = 0
                        .PlotArea.Height = graphChartObject.Height
                    End With
                Case 9
                    With ppChartShapeObj
                        .Height = 290.5
                        .Top = 88.5
                    End With

                    With graphChartObject
                        .DepthPercent = 110
                        .PlotArea.Top = 0
                        .PlotArea.Height = graphChartObject.Height
                    End With
                Case 10
                    With ppChartShapeObj
                        .Height = 315.5
                        .Top = 87.5
                    End With

                    With graphChartObject
                        .DepthPercent = 110
                        .PlotArea.Top = 0
                        .PlotArea.Height = graphChartObject.Height
                    End With
                Case 11
                    With ppChartShapeObj
                        .Height = 345.5
                        .Top = 85.5
                    End With

                    With graphChartObject
                        .DepthPercent = 120
                        .PlotArea.Top = 0
                        .PlotArea.Height = graphChartObject.Height
                    End With
                Case 12
                    With ppChartShapeObj
                        .Height = 378.5
                        .Top = 80.5
                    End With

                    With graphChartObject
                        .DepthPercent = 130
                        .PlotArea.Top = 0
                        .PlotArea.Height = graphChartObject.Height
                    End With
                Case 13
                    With ppChartShapeObj
                        .Height = 410.5
                        .Top = 77.5
                    End With

                    With graphChartObject
                        .DepthPercent = 140
                        .PlotArea.Top = 0
                        .PlotArea.Height = graphChartObject.Height
                    End With
                Case 14
                    With ppChartShapeObj
                        .Height = 447.5
                        .Top = 72.5
                    End With

                    With graphChartObject
                        .DepthPercent = 140
                        .PlotArea.Top = 0
                        .PlotArea.Height = graphChartObject.Height
                    End With
                Case 15
                    With ppChartShapeObj
                        .Height = 477
                        .Top = 70
                    End With

                    With graphChartObject
                        .DepthPercent = 165
                        .PlotArea.Top = 0
                        .PlotArea.Height = graphChartObject.Height
                    End With
            End Select
            ' Unlike SetChartOrientationOffice2013, this method issues no Refresh, Update or Quit,
            ' so the Graph session stays open for the caller to finish.
            ppChartShapeObj.LockAspectRatio = Microsoft.Office.Core.MsoTriState.msoFalse
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ElectionSlideManager.SetChartsPositions - Exception1:" & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try

        CommonVariableDeclaration.Log.WriteMessage(" ElectionSlideManager.SetRightSideChartOrientation -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub
    ''' <summary>
    ''' Right-hand chart layout used when officeVersion is "15.0" or "16.0". It works like
    ''' SetRightSideChartOrientation but places the shape further right (left 400) with larger
    ''' heights and smaller tops. For example, 10 options give a height of 370 at top 60 here,
    ''' against 315.5 at 87.5 in the other branch.
    ''' </summary>
    Private Sub SetRightSideChartOrientationOffice2013(ByRef graphChartObject As Microsoft.Office.Interop.Graph.Chart, ByRef ppChartShapeObj As Microsoft.Office.Interop.PowerPoint.Shape, ByVal forOptionsCount As Integer, ByVal totalOptionsCount As Integer)
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ElectionSlideManager.SetRightSideChartOrientationOffice2013 -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            With ppChartShapeObj
                .Left = 400
                .Width = 350
            End With
            ' As in the non-2013 branch, the left is set to 200, the width to 80, and the left to
            ' 100. The final plot-area left is 100.
            With graphChartObject
                .PlotArea.Left = 200
                .PlotArea.Width = 80
                .PlotArea.Left = 100
            End With

            Select Case forOptionsCount
                ' The one-option case is the only one here that puts PlotArea.Top at 40 instead of
                ' 0, which leaves space above the single bar.
                Case 1
                    With ppChartShapeObj
                        .Height = 45
                        .Top = 86
                    End With

                    With graphChartObject
                        .DepthPercent = 25
                        .Height = 55
                        .PlotArea.Top = 40
                        .PlotArea.Height = 55
                    End With

                Case 2
                    With ppChartShapeObj
                        .Height = 75
                        .Top = 90
                    End With

                    With graphChartObject
                        .DepthPercent = 35
                        .Height = 80
                        .PlotArea.Top = 0
                        .PlotArea.Height = 80
                    End With
                Case 3
                    With ppChartShapeObj
                        .Height = 100
                        .Top = 90
                    End With

                    With graphChartObject
                        .DepthPercent = 50
                        .Height = 90
                        .PlotArea.Top = 0
                        .PlotArea.Height = 90
                    End With
                Case 4
                    With ppChartShapeObj
                        .Height = 140
                        .Top = 85
                    End With

                    With graphChartObject
                        .DepthPercent = 50
                        .PlotArea.Top = 0
                        .PlotArea.Height = 125
                    End With
                Case 5
                    With ppChartShapeObj
                        .Height = 180
                        .Top = 80
                    End With

                    With graphChartObject
                        .DepthPercent = 60
                        .PlotArea.Top = 0
                        .PlotArea.Height = graphChartObject.Height
                    End With
                Case 6
                    With ppChartShapeObj
                        .Height = 215
                        .Top = 80
                    End With

                    With graphChartObject
                        .DepthPercent = 75
                        .PlotArea.Top = 0
                        .PlotArea.Height = graphChartObject.Height
                    End With
                Case 7
                    With ppChartShapeObj
                        .Height = 250
                        .Top = 75
                    End With

                    With graphChartObject
                        .DepthPercent = 80
                        .PlotArea.Top = 0
                        .PlotArea.Height = graphChartObject.Height
                    End With
                Case 8
                    With ppChartShapeObj
                        .Height = 290
                        .Top = 70
                    End With

                    With graphChartObject
                        .DepthPercent = 90
                        .PlotArea.Top = 0
                        .PlotArea.Height = graphChartObject.Height
                    End With
                Case 9
                    With ppChartShapeObj
                        .Height = 325
                        .Top = 68
                    End With

                    With graphChartObject
                        .DepthPercent = 125
                        .PlotArea.Top = 0
                        .PlotArea.Height = graphChartObject.Height
                    End With
                Case 10
                    With ppChartShapeObj
                        .Height = 370
                        .Top = 60
                    End With

                    With graphChartObject
                        .DepthPercent = 130
                        .PlotArea.Top = 0
                        .PlotArea.Height = graphChartObject.Height
                    End With
                Case 11
                    With ppChartShapeObj
                        .Height = 420
                        .Top = 55
                    End With

                    With graphChartObject
                        .DepthPercent = 120
                        .PlotArea.Top = 0
                        .PlotArea.Height = graphChartObject.Height
                    End With
                Case 12
                    With ppChartShapeObj
                        .Height = 455
                        .Top = 50
                    End With

                    With graphChartObject
                        .DepthPercent = 130
                        .PlotArea.Top = 0
                        .PlotArea.Height = graphChartObject.Height
                    End With
                Case 13
                    With ppChartShapeObj
                        .Height = 485
                        .Top = 50
                    End With

                    With graphChartObject
                        .DepthPercent = 140
                        .PlotArea.Top = 0
                        .PlotArea.Height = graphChartObject.Height
                    End With
                Case 14
                    With ppChartShapeObj
                        .Height = 530
                        .Top = 38
                    End With

                    With graphChartObject
                        .DepthPercent = 140
                        .PlotArea.Top = 0
                        .PlotArea.Height = graphChartObject.Height
                    End With
                Case 15
                    With ppChartShapeObj
                        .Height = 565
                        .Top = 35
                    End With

                    With graphChartObject
                        .DepthPercent = 180
                        .PlotArea.Top = 0
                        .PlotArea.Height = graphChartObject.Height
                    End With
            End Select
            ' Unlocks the aspect ratio so later size edits do not rescale the other dimension; as
            ' in the non-2013 right-side method, the Graph session is not closed here.
            ppChartShapeObj.LockAspectRatio = Microsoft.Office.Core.MsoTriState.msoFalse
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ElectionSlideManager.SetChartsPositions - Exception1:" & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try

        CommonVariableDeclaration.Log.WriteMessage(" ElectionSlideManager.SetRightSideChartOrientationOffice2013 -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
    End Sub


#End Region


    ''' <summary>
    ''' Corrects the vertical placement and size of the "Q&amp;A_Charts" shape after a graph update.
    ''' On the first update, marked by CommonVariableDeclaration.IsUpdatingGraphFirstTime, it resets
    ''' the shape to top 115 and left 20 and clears the flag, so later calls skip that reset. It
    ''' then sets the top and height from the slide's total choice count for 10 to 15 choices.
    ''' </summary>
    Public Sub UpdateChartTop(ByRef ppSlideObject As Microsoft.Office.Interop.PowerPoint.Slide)
        Dim chartShapeObject As Microsoft.Office.Interop.PowerPoint.Shape = Nothing
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ElectionSlideManager.UpdateChartTop -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            ' Shapes.Item raises an exception if no shape has this name. That exception is caught
            ' and logged, and chartShapeObject stays Nothing when it reaches ReleaseObject.
            chartShapeObject = ppSlideObject.Shapes.Item("Q&A_Charts")
            ' Short pauses before and during the first-time adjustment give PowerPoint time
            ' between reading and changing the shape.
            System.Threading.Thread.Sleep(50)
            If (chartShapeObject.Top = 115 And chartShapeObject.Left = 20) = False _
            OrElse (chartShapeObject.Top = 115 And chartShapeObject.Left = 25) = False Then
                ' The reset runs once per flag cycle. Whatever sets IsUpdatingGraphFirstTime back
                ' to True decides when it repeats.
                If CommonVariableDeclaration.IsUpdatingGraphFirstTime = True Then
                    System.Threading.Thread.Sleep(250)
                    ' A shape already at top 185 keeps that top; any other top is moved to 115.
                    ' The left is always forced to 20.
                    If Not chartShapeObject.Top = 185 Then
                        chartShapeObject.Top = 115
                    End If
                    chartShapeObject.Left = 20
                    CommonVariableDeclaration.IsUpdatingGraphFirstTime = False
                End If

                ' The aspect ratio is unlocked first so that ScaleHeight changes only the height.
                ' Factor 1, anchored at the top-left, keeps the top edge where it was just set.
                ppSlideObject.Shapes.Item("Q&A_Charts").LockAspectRatio = Microsoft.Office.Core.MsoTriState.msoFalse
                ppSlideObject.Shapes.Item("Q&A_Charts").ScaleHeight(1, Microsoft.Office.Core.MsoTriState.msoCTrue, Microsoft.Office.Core.MsoScaleFrom.msoScaleFromTopLeft)
            End If

            ' Only totals of 10 to 15 change anything. Smaller or larger counts keep the placement
            ' above. For example, 12 choices give top 90 and height 425, so the bottom edge is at
            ' 515. With 15 choices the height 445 is set before the top of 87.
            Select Case GetTotalChoicesCount(ppSlideObject)
                Case 10
                    chartShapeObject.Top = 90
                Case 11 To 12
                    chartShapeObject.Top = 90
                    chartShapeObject.Height = 425
                Case 13
                    chartShapeObject.Top = 90
                    chartShapeObject.Height = 425
                Case 14
                    chartShapeObject.Top = 85
                    chartShapeObject.Height = 425
                Case 15
                    chartShapeObject.Height = 445
                    chartShapeObject.Top = 87
            End Select
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage("ElectionSlideManager - UpdateChartTop - Exception:", TalronoEnum.LogType.Enhanced.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            ' Runs on success and on failure alike, so the shape reference obtained at the start
            ' is handed to ReleaseObject even when the lookup or a resize throws.
            Common_Functions.ReleaseObject(chartShapeObject)
            CommonVariableDeclaration.Log.WriteMessage(" ElectionSlideManager.UpdateChartTop -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the chart data sheets with an even placeholder split before real responses exist. Each
    ''' option gets 100 / optionsCountInteger, rounded by CInt. For example, 7 options give 14.2857,
    ''' so 14 each, and 8 options give 12.5, which banker's rounding turns into 12. With 0 options
    ''' the Double division yields Infinity, and CInt then throws an OverflowException that is
    ''' caught and logged.
    ''' </summary>
    Public Sub PopulateDataSheetsForChartsDefaultValues(ByRef graphChartObj As Microsoft.Office.Interop.Graph.Chart, ByRef ppSlideObj As Microsoft.Office.Interop.PowerPoint.Slide, ByVal optionsCountInteger As Integer)
        Dim responsePerOptionInDouble As Double = 0
        Dim graphChartSecondObj As Microsoft.Office.Interop.Graph.Chart = Nothing
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ElectionSlideManager.PopulateDataSheetsForChartsDefaultValues -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            'populate chart one
            responsePerOptionInDouble = 100 / optionsCountInteger
            ' Above 15 options the first chart takes exactly 15 rows and the "Q&A_Charts_New"
            ' shape takes the rest, with True marking it as the second chart. For example, 20
            ' options give 15 rows plus 5 rows, each valued CInt(5) = 5.
            If optionsCountInteger > 15 Then
                InsertDefaultValuesToChartDataSheet(ppSlideObj, graphChartObj, CInt(responsePerOptionInDouble), 15, False, optionsCountInteger)

                ' The second chart is reached through the embedded OLE object of the named shape.
                ' If that shape is missing, the exception skips filling chart two and
                ' graphChartSecondObj stays Nothing.
                graphChartSecondObj = ppSlideObj.Shapes("Q&A_Charts_New").OLEFormat.Object
                'populate chart two
                InsertDefaultValuesToChartDataSheet(ppSlideObj, graphChartSecondObj, CInt(responsePerOptionInDouble), optionsCountInteger - 15, True, optionsCountInteger)
            Else
                InsertDefaultValuesToChartDataSheet(ppSlideObj, graphChartObj, CInt(responsePerOptionInDouble), optionsCountInteger, False, optionsCountInteger)
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ElectionSlideManager.PopulateDataSheetsForCharts - Exception1:" & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            ' Only the second chart's Graph application is quit here; graphChartObj is left open
            ' for the caller. The inner Try keeps a failing Quit from escaping the Finally block.
            Try
                If graphChartSecondObj IsNot Nothing Then
                    graphChartSecondObj.Application.Quit()
                End If
            Catch ex As Exception
                CommonVariableDeclaration.Log.WriteMessage(" ElectionSlideManager.PopulateDataSheetsForCharts - Exception2:" & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            End Try
            CommonVariableDeclaration.Log.WriteMessage(" ElectionSlideManager.PopulateDataSheetsForChartsDefaultValues -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
    End Sub
    ''' <summary>
    ''' Writes real response counts into the chart data sheets. The total used for scaling is the
    ''' sum of the positive entries from index 1 on, computed once and shared by both charts. The
    ''' split at 15 options matches PopulateDataSheetsForChartsDefaultValues. The function returns
    ''' the count reported by InsertValuesToChartDataSheet, taking the larger of the two when there
    ''' are two charts.
    ''' </summary>
    Public Function PopulateDataSheetsForCharts(ByRef graphChartObj As Microsoft.Office.Interop.Graph.Chart, ByRef ppSlideObj As Microsoft.Office.Interop.PowerPoint.Slide, ByVal optionsCountInteger As Integer, ByRef responseForGraphIntegerArray As Integer(), ByVal responseCountInteger As Integer, ByVal forWeightedGraph As Boolean) As Integer
        Dim graphChartSecondObj As Microsoft.Office.Interop.Graph.Chart = Nothing
        Dim updatedResponseCountInteger As Integer = 0
        Dim responseCountFirstInteger As Integer = 0
        Dim responseCountSecondInteger As Integer = 0
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ElectionSlideManager.PopulateDataSheetsForCharts -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)

            'populate chart one
            updatedResponseCountInteger = GetUpdatedResponseCountInteger(responseForGraphIntegerArray)
            ' Both InsertValuesToChartDataSheet calls receive the full response array and the full
            ' optionsCountInteger. The True flag together with optionsCountInteger - 15 tells the
            ' second call how many rows it owns. For example, 18 options give 15 rows plus 3 rows.
            If optionsCountInteger > 15 Then
                responseCountFirstInteger = InsertValuesToChartDataSheet(ppSlideObj, graphChartObj, responseForGraphIntegerArray, updatedResponseCountInteger, 15, False, forWeightedGraph, optionsCountInteger)

                graphChartSecondObj = ppSlideObj.Shapes("Q&A_Charts_New").OLEFormat.Object
                'populate chart two
                responseCountSecondInteger = InsertValuesToChartDataSheet(ppSlideObj, graphChartSecondObj, responseForGraphIntegerArray, updatedResponseCountInteger, optionsCountInteger - 15, True, forWeightedGraph, optionsCountInteger)
                ' Keeps the larger of the two per-chart results. For example, 40 from chart one
                ' and 55 from chart two return 55.
                responseCountFirstInteger = If((responseCountSecondInteger > responseCountFirstInteger), responseCountSecondInteger, responseCountFirstInteger)
            Else
                responseCountFirstInteger = InsertValuesToChartDataSheet(ppSlideObj, graphChartObj, responseForGraphIntegerArray, updatedResponseCountInteger, optionsCountInteger, False, forWeightedGraph, optionsCountInteger)
            End If
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ElectionSlideManager.PopulateDataSheetsForCharts - Exception1:" & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Finally
            Try
                If graphChartSecondObj IsNot Nothing Then
                    graphChartSecondObj.Application.Quit()
                End If
            Catch ex As Exception
                CommonVariableDeclaration.Log.WriteMessage(" ElectionSlideManager.PopulateDataSheetsForCharts - Exception2:" & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            End Try

        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ElectionSlideManager.PopulateDataSheetsForCharts -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        ' If an exception occurred before an insert finished, this returns whatever had been
        ' assigned so far, which is 0 when the first insert itself failed.
        Return responseCountFirstInteger
    End Function

    ''' <summary>
    ''' Totals the responses used for chart scaling by adding only the positive entries and skipping
    ''' index 0. For example, {9, 3, -1, 4} gives 3 + 4 = 7. An empty or one-element array yields 0.
    ''' A Nothing array throws inside the Try, which is logged and returns 0.
    ''' </summary>
    Private Function GetUpdatedResponseCountInteger(ByRef responseForGraphIntegerArray As Integer()) As Integer
        Dim updatedresponseCountInteger As Integer = 0
        Try
            CommonVariableDeclaration.Log.WriteMessage(" ElectionSlideManager.GetUpdatedResponseCountInteger -  Start ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
            ' The loop starts at 1, so element 0 is never counted; options are read from index 1
            ' up to Length - 1.
            For i As Integer = 1 To responseForGraphIntegerArray.Length - 1
                If responseForGraphIntegerArray(i) > 0 Then
                    updatedresponseCountInteger = updatedresponseCountInteger + responseForGraphIntegerArray(i)
                End If
            Next
        Catch ex As Exception
            CommonVariableDeclaration.Log.WriteMessage(" ElectionSlideManager.GetUpdatedResponseCountInteger " & ex.Message & "         Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        End Try
        CommonVariableDeclaration.Log.WriteMessage(" ElectionSlideManager.GetUpdatedResponseCountInteger -  End ", TalronoEnum.LogType.Information.ToString(), TalronoEnum.Target.Text.ToString(), CommonVariableDeclaration.eventLogging)
        Return updatedresponseCountInteger
    End Function

End Class
