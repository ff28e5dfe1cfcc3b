' Stand-in for the Microsoft Excel Application object (Microsoft.Office.Interop.Excel.Application):
' an in-memory Excel with its open workbooks and window settings. CreateObject("Excel.Application")
' finds it by its ProgId.
Imports System.Runtime.InteropServices

<ComVisible(True), ProgId("Excel.Application"), Guid("5B1E7A52-2C1D-4B4E-9C2B-0E7D1A6E3F01"), ClassInterface(ClassInterfaceType.AutoDual)>
Public Class Application
    Public Event WorkbookBeforeClose(Wb As Workbook, ByRef Cancel As Boolean)

    Private ReadOnly _workbooks As Workbooks
    Private ReadOnly _window As New Window()

    Public Sub New()
        _workbooks = New Workbooks(Me)
    End Sub

    Public Property Visible As Boolean
    Public Property DisplayAlerts As Boolean = True
    Public Property ScreenUpdating As Boolean = True
    Public Property DefaultSaveFormat As XlFileFormat = XlFileFormat.xlWorkbookNormal
    Public Property WindowState As XlWindowState = XlWindowState.xlNormal
    Public Property Left As Double
    Public Property Top As Double
    Public Property Width As Double = 800
    Public Property Height As Double = 600
    ''' <summary>True once Quit was called.</summary>
    Public ReadOnly Property HasQuit As Boolean

    Public ReadOnly Property Version As String
        Get
            Return "16.0"
        End Get
    End Property

    Public ReadOnly Property Workbooks As Workbooks
        Get
            Return _workbooks
        End Get
    End Property

    ''' <summary>The last workbook added or opened that is still open.</summary>
    Public ReadOnly Property ActiveWorkbook As Workbook
        Get
            If _workbooks.Count = 0 Then Return Nothing
            Return _workbooks(_workbooks.Count)
        End Get
    End Property

    Public ReadOnly Property Worksheets As Sheets
        Get
            Return ActiveWorkbook.Worksheets
        End Get
    End Property

    Public ReadOnly Property Sheets As Sheets
        Get
            Return ActiveWorkbook.Sheets
        End Get
    End Property

    Public ReadOnly Property ActiveWindow As Window
        Get
            Return _window
        End Get
    End Property

    Public Function InchesToPoints(Inches As Double) As Double
        Return Inches * 72
    End Function

    ''' <summary>Closes every open workbook without saving, as Excel does after DisplayAlerts = False.</summary>
    Public Sub Quit()
        For Each wb As Workbook In _workbooks.ToList()
            wb.Close(False)
        Next
        _HasQuit = True
        Visible = False
    End Sub

    Friend Function RaiseBeforeClose(wb As Workbook) As Boolean
        Dim cancel As Boolean = False
        RaiseEvent WorkbookBeforeClose(wb, cancel)
        Return cancel
    End Function
End Class

''' <summary>Stand-in for an Excel window: only its view is kept.</summary>
Public Class Window
    Public Property View As XlWindowView = XlWindowView.xlNormalView
    Public Property WindowState As XlWindowState = XlWindowState.xlNormal
End Class
