Imports Microsoft.Office.Interop

''' <summary>
''' ThisAddIn.GrayOutChartTypes: lets the ribbon enable the graph-type buttons that fit the selected
''' slide (Main.GrayOutChartTypesHandler).
''' </summary>
Public Delegate Sub GrayOutChartTypesEventHandler(ByRef ppSlide As PowerPoint.Slide)
