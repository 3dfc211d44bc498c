''' <summary>
''' Base form of XFormMsgBox: a plain fixed dialog shown in the centre of the screen.
''' </summary>
Public Class XFormWindowInfo
    Inherits Form

    Public Sub New()
        StartPosition = FormStartPosition.CenterScreen
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
    End Sub
End Class
