''' <summary>
''' The placement of an object shape on a slide (position, size and rotation). An object that is
''' re-inserted, for example after a style change, keeps where the presenter put it:
''' GetObjectProperties reads the old shape before it is deleted and SetObjectProperties applies the
''' values to the new one.
''' </summary>
Public Class ImageShape

#Region "Private Members"
    Private _left As Single
    Private _top As Single
    Private _width As Single
    Private _height As Single
    Private _rotation As Single
#End Region

#Region "Public Functions"
    ''' <summary>
    ''' Reads the placement of a shape.
    ''' </summary>
    Public Shared Function GetObjectProperties(ByVal shapeObject As Microsoft.Office.Interop.PowerPoint.Shape) As ImageShape
        Dim imageShapeObject As New ImageShape
        Try
            Log.WriteMessage(" ImageShape.GetObjectProperties -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            imageShapeObject._left = shapeObject.Left
            imageShapeObject._top = shapeObject.Top
            imageShapeObject._width = shapeObject.Width
            imageShapeObject._height = shapeObject.Height
            imageShapeObject._rotation = shapeObject.Rotation
        Catch ex As Exception
            Log.WriteMessage(" ImageShape.GetObjectProperties - Exception: " + ex.Message + "      Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ImageShape.GetObjectProperties -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Return imageShapeObject
    End Function

    ''' <summary>
    ''' Applies a placement read by GetObjectProperties to a shape.
    ''' </summary>
    Public Shared Sub SetObjectProperties(ByVal shapeObject As Microsoft.Office.Interop.PowerPoint.Shape, ByVal imageShapeObject As ImageShape)
        Try
            Log.WriteMessage(" ImageShape.SetObjectProperties -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            shapeObject.Width = imageShapeObject._width
            shapeObject.Height = imageShapeObject._height
            shapeObject.Left = imageShapeObject._left
            shapeObject.Top = imageShapeObject._top
            shapeObject.Rotation = imageShapeObject._rotation
        Catch ex As Exception
            Log.WriteMessage(" ImageShape.SetObjectProperties - Exception: " + ex.Message + "      Details: " + ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" ImageShape.SetObjectProperties -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub
#End Region

End Class
