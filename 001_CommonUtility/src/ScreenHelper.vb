' Finds the rectangle covering all monitors and shifts points and rectangles between desktop
' coordinates and a space whose origin is that rectangle's top-left corner. Each conversion calls
' GetAllScreenBounds, which stores its last result in module-level fields. Other helpers look up a
' control's screen or a screen by device name.
Imports System.Drawing
Imports System.Windows.Forms

Public Module ScreenHelper

    Private _screenLastCount As Integer = 0
    Private _screenAllRectangle As Rectangle = Rectangle.Empty

    ''' <summary>
    ''' Point is a structure passed by value, so Offset changes only this copy; with the union at
    ''' (-1280, 0), (-1280, 100) becomes (0, 100).
    ''' </summary>
    Public Function AllScreenToClient(pt As Point) As Point
        Dim rect = GetAllScreenBounds()
        pt.Offset(-rect.Left, -rect.Top)
        Return pt
    End Function

    Public Function AllScreenToClient(rect As Rectangle) As Rectangle
        Dim screenRect = GetAllScreenBounds()
        rect.Offset(-screenRect.Left, -screenRect.Top)
        Return rect
    End Function

    ''' <summary>
    ''' Reverses AllScreenToClient by adding the union's top-left back.
    ''' </summary>
    Public Function ClientToAllScreen(pt As Point) As Point
        Dim screenRect = GetAllScreenBounds()
        pt.Offset(screenRect.Left, screenRect.Top)
        Return pt
    End Function

    Public Function ClientToAllScreen(rect As Rectangle) As Rectangle
        Dim screenRect = GetAllScreenBounds()
        rect.Offset(screenRect.Left, screenRect.Top)
        Return rect
    End Function

    Public Function GetControlInsideScreenBounds(ctrl As Control, client As Boolean) As Rectangle
        Dim screenBounds As Rectangle

        ' Screen.FromControl is called only once the handle exists; otherwise the primary screen
        ' is used.
        If ctrl IsNot Nothing AndAlso ctrl.IsHandleCreated Then
            screenBounds = System.Windows.Forms.Screen.FromControl(ctrl).Bounds
        Else
            screenBounds = System.Windows.Forms.Screen.PrimaryScreen.Bounds
        End If

        If Not client Then
            Return screenBounds
        End If
        Return AllScreenToClient(screenBounds)
    End Function

    Public Function GetScreenByDeviceName(deviceName As String) As Screen
        ' Returns the first exact name match, or Nothing for an empty name or no match.
        If Not String.IsNullOrEmpty(deviceName) Then
            For Each ss In Screen.AllScreens
                If ss.DeviceName = deviceName Then
                    Return ss
                End If
            Next
        End If
        Return Nothing
    End Function

    Public Function GetAllScreenBounds() As Rectangle
        ' Reuses the stored union only when the recorded count equals the current screen count and
        ' the union is non-empty.
        If _screenLastCount = Screen.AllScreens.Length AndAlso _screenAllRectangle <> Rectangle.Empty Then
            Return _screenAllRectangle
        End If

        ' Starting from Rectangle.Empty keeps (0, 0) inside the union; screens (0,0,1920,1080) and
        ' (-1280,0,1280,1024) give (-1280,0,3200,1080).
        Dim rect As Rectangle = Rectangle.Empty
        For Each scr As Screen In Screen.AllScreens
            If scr.Bounds.Left < rect.Left Then
                ' Saves the right edge before moving X so the width keeps that edge fixed.
                Dim rightEdge As Integer = rect.Right
                rect.X = scr.Bounds.Left
                rect.Width = rightEdge - rect.X
            End If

            If scr.Bounds.Top < rect.Top Then
                Dim bottomEdge As Integer = rect.Bottom
                rect.Y = scr.Bounds.Top
                rect.Height = bottomEdge - rect.Y
            End If

            If rect.Right < scr.Bounds.Right Then
                rect.Width = scr.Bounds.Right - rect.Left
            End If

            If rect.Bottom < scr.Bounds.Bottom Then
                rect.Height = scr.Bounds.Bottom - rect.Top
            End If
        Next
        _screenAllRectangle = rect

        Return _screenAllRectangle
    End Function
End Module
