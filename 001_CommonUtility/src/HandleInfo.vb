''' <summary>
''' Holds an IntPtr handle and a class-name string together as a plain settable record.
''' </summary>
Public Class HandleInfo
    Public Property ClassName As String
    Public Property Handle As IntPtr

    ''' <summary>
    ''' Starting at IntPtr.Zero and an empty string means callers never read Nothing before
    ''' assigning them.
    ''' </summary>
    Public Sub New()
        Handle = IntPtr.Zero
        ClassName = String.Empty
    End Sub

    Public Overrides Function ToString() As String
        Return String.Format("", Handle, ClassName)
    End Function
End Class
