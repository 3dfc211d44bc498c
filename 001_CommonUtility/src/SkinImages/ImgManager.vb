''' <summary>Images the message boxes of AutoUpdate show; read from the skin folder like ResMgr.Table.</summary>
Public Class ImgManager
    Public Shared ReadOnly Property Taskbar As Image
        Get
            Return If(SkinImages.ResMgr.GetImage("Taskbar"), New Bitmap(64, 64))
        End Get
    End Property
End Class
