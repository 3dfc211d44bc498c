#Region " Imports "

Imports System.Drawing
Imports System.Drawing.Drawing2D

#End Region

#Region " Rounded Rectangle "

Namespace Imaging
''' <summary>
''' Only shared factory methods. MustInherit and the protected constructor keep instances from being
''' created directly.
''' </summary>
Public MustInherit Class RoundedRectangle
    Protected Sub New()
    End Sub

    ''' <summary>
    ''' An enumeration of all corners in the rectangle.
    ''' </summary>
    Public Enum RectangleCorners
        ''' <summary>
        ''' Each value is a single bit, so corners combine with Or. All is 15.
        ''' </summary>
        None = 0
        TopLeft = 1
        TopRight = 2
        BottomLeft = 4
        BottomRight = 8

        All = TopLeft Or TopRight Or BottomLeft Or BottomRight
    End Enum

    ''' <summary>
    ''' Creates the rounded rectangle.
    ''' </summary>
    ''' <param name="x">The x-coordinate of the upper-left corner of the rectangle
    ''' to draw.</param>
    ''' <param name="y">The y-coordinate of the upper-left corner of the rectangle
    ''' to draw.</param>
    ''' <param name="width">The width of the rectangle to draw.</param>
    ''' <param name="height">The height of the rectangle to draw.</param>
    ''' <param name="radius">The radius.</param>
    ''' <param name="corners">The corners.</param>
    ''' <returns></returns>
    Public Shared Function Create(x As Integer, y As Integer, width As Integer, height As Integer, radius As Integer, corners As RectangleCorners) As GraphicsPath
        ' Inner coordinates mark where each straight edge meets a corner. Arcs are drawn inside a
        ' square of side 2 × radius, so arcRight and arcBottom are that square's origin. For
        ' example, x = 0, width = 100 and radius = 5 give right 100, rightInner 95 and arcRight
        ' 90.
        Dim right As Integer = x + width
        Dim bottom As Integer = y + height
        Dim rightInner As Integer = right - radius
        Dim bottomInner As Integer = bottom - radius
        Dim leftInner As Integer = x + radius
        Dim topInner As Integer = y + radius
        Dim DoubleRadius As Integer = radius * 2
        Dim arcRight As Integer = right - DoubleRadius
        Dim arcBottom As Integer = bottom - DoubleRadius

        ' The caller owns the returned path and should dispose it.
        Dim _brushPath As New GraphicsPath()
        _brushPath.StartFigure()

        ' Top left
        ' A corner is square when its flag is absent. None gives a plain rectangle.
        If (corners And RectangleCorners.TopLeft) <> RectangleCorners.TopLeft Then
            ' A square corner goes out to the corner point and back in. It ends at the same inner
            ' point an arc would, so the next edge line starts there either way.
            _brushPath.AddLine(x, topInner, x, y)
            _brushPath.AddLine(x, y, leftInner, y)
        Else
            ' GDI+ angles run clockwise from the x axis because y points down. Starting at 180 and
            ' sweeping 90 goes from the left edge up to the top edge.
            _brushPath.AddArc(x, y, DoubleRadius, DoubleRadius, 180, 90)
        End If
        ' Corners are visited clockwise from top left. Each segment starts where the previous one
        ' ended, so changing this order would make the outline cross itself.
        _brushPath.AddLine(leftInner, y, rightInner, y)

        ' Top right
        If (corners And RectangleCorners.TopRight) <> RectangleCorners.TopRight Then
            _brushPath.AddLine(rightInner, y, right, y)
            _brushPath.AddLine(right, y, right, topInner)
        Else
            _brushPath.AddArc(arcRight, y, DoubleRadius, DoubleRadius, 270, 90)
        End If
        _brushPath.AddLine(right, topInner, right, bottomInner)

        ' Bottom right
        If (corners And RectangleCorners.BottomRight) <> RectangleCorners.BottomRight Then
            _brushPath.AddLine(right, bottomInner, right, bottom)
            _brushPath.AddLine(right, bottom, rightInner, bottom)
        Else
            _brushPath.AddArc(arcRight, arcBottom, DoubleRadius, DoubleRadius, 0, 90)
        End If
        _brushPath.AddLine(rightInner, bottom, leftInner, bottom)

        ' Bottom left
        If (corners And RectangleCorners.BottomLeft) <> RectangleCorners.BottomLeft Then
            _brushPath.AddLine(leftInner, bottom, x, bottom)
            _brushPath.AddLine(x, bottom, x, bottomInner)
        Else
            _brushPath.AddArc(x, arcBottom, DoubleRadius, DoubleRadius, 90, 90)
        End If
        _brushPath.AddLine(x, bottomInner, x, topInner)

        ' Joins the left edge back to the start, so the path fills and strokes as one closed
        ' shape.
        _brushPath.CloseFigure()

        Return _brushPath
    End Function

    ''' <summary>
    ''' Creates the rounded rectangle.
    ''' </summary>
    ''' <param name="rect">The rect.</param>
    ''' <param name="radius">The radius.</param>
    ''' <param name="corners">The corners.</param>
    ''' <returns></returns>
    Public Shared Function Create(rect As Rectangle, radius As Integer, corners As RectangleCorners) As GraphicsPath
        Return Create(rect.X, rect.Y, rect.Width, rect.Height, radius, corners)
    End Function

    ''' <summary>
    ''' Creates the rounded rectangle.
    ''' </summary>
    ''' <param name="x">The x-coordinate of the upper-left corner of the rectangle
    ''' to draw.</param>
    ''' <param name="y">The y-coordinate of the upper-left corner of the rectangle
    ''' to draw.</param>
    ''' <param name="width">The width of the rectangle to draw.</param>
    ''' <param name="height">The height of the rectangle to draw.</param>
    ''' <param name="radius">The radius.</param>
    ''' <returns></returns>
    Public Shared Function Create(x As Integer, y As Integer, width As Integer, height As Integer, radius As Integer) As GraphicsPath
        Return Create(x, y, width, height, radius, RectangleCorners.All)
    End Function

    ''' <summary>
    ''' Creates the rounded rectangle.
    ''' </summary>
    ''' <param name="rect">The rect.</param>
    ''' <param name="radius">The radius.</param>
    ''' <returns></returns>
    Public Shared Function Create(rect As Rectangle, radius As Integer) As GraphicsPath
        Return Create(rect.X, rect.Y, rect.Width, rect.Height, radius)
    End Function

    ''' <summary>
    ''' Creates the rounded rectangle.
    ''' </summary>
    ''' <param name="x">The x-coordinate of the upper-left corner of the rectangle
    ''' to draw.</param>
    ''' <param name="y">The y-coordinate of the upper-left corner of the rectangle
    ''' to draw.</param>
    ''' <param name="width">The width of the rectangle to draw.</param>
    ''' <param name="height">The height of the rectangle to draw.</param>
    ''' <returns></returns>
    Public Shared Function Create(x As Integer, y As Integer, width As Integer, height As Integer) As GraphicsPath
        ' Overloads without a radius use 5. Those without corners round all four.
        Return Create(x, y, width, height, 5)
    End Function

    ''' <summary>
    ''' Creates the rounded rectangle.
    ''' </summary>
    ''' <param name="rect">The rect.</param>
    ''' <returns></returns>
    Public Shared Function Create(rect As Rectangle) As GraphicsPath
        Return Create(rect.X, rect.Y, rect.Width, rect.Height)
    End Function

    ''' <summary>
    ''' Always rounds all four corners, because there is no corners parameter. The outline starts on
    ''' the top edge.
    ''' </summary>
    Public Shared Function Create2(x As Integer, y As Integer, width As Integer, height As Integer, radius As Integer) As GraphicsPath
        Dim rtn As GraphicsPath
        Dim path As New GraphicsPath()
        path.AddLine(x + radius, y, x + width - radius * 2, y)
        path.AddArc(x + width - radius * 2, y, radius * 2, radius * 2, 270, 90)
        path.AddLine(x + width, y + radius, x + width, y + height - radius * 2)
        path.AddArc(x + width - radius * 2, y + height - radius * 2, radius * 2, radius * 2, 0, 90)
        path.AddLine(x + width - radius * 2, y + height, x + radius, y + height)
        path.AddArc(x, y + height - radius * 2, radius * 2, radius * 2, 90, 90)
        path.AddLine(x, y + height - radius * 2, x, y + radius)
        path.AddArc(x, y, radius * 2, radius * 2, 180, 90)
        path.CloseFigure()
        rtn = path
        Return rtn
    End Function


End Class
End Namespace

#End Region
