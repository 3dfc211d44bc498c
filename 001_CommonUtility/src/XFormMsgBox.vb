' Shows a modal message dialog with the given text, image and title. Each call builds a new form,
' blocks in ShowDialog until OK closes it, then disposes it. On load, the label is placed to the
' right of the image and centred on it vertically; on show, the form beeps and comes to the front.
Imports System.Windows.Forms

Public Class XFormMsgBox
    Inherits XFormWindowInfo

    Private Shared msgBoxForm As XFormMsgBox

    ''' <summary>
    ''' 显示消息框窗体
    ''' </summary>
    ''' <param name="msg"></param>
    ''' <param name="img"></param>
    ''' <remarks></remarks>
    Public Shared Sub ShowWindow(ByVal msg As String, ByVal img As System.Drawing.Image, ByVal Optional Title As String = "Information")
        msgBoxForm = New XFormMsgBox
        msgBoxForm.lblContent.Text = msg
        msgBoxForm.picImage.Image = img
        msgBoxForm.Text = Title
        msgBoxForm.ShowDialog()
        msgBoxForm.Dispose()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        Me.Font = System.Drawing.SystemFonts.CaptionFont
        ' Centres the label on the image: an image top of 10, image height of 64 and label height
        ' of 20 give a label top of 10 + 22 = 32.
        Me.lblContent.Top = CInt(Math.Round(Me.picImage.Top + (Me.picImage.Height - Me.lblContent.Height) / 2))
        Me.lblContent.Left = Me.picImage.Right + 30
    End Sub

    ''' <summary>
    ''' 窗体显示后执行动作
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnShown(ByVal e As System.EventArgs)
        MyBase.OnShown(e)
        Call Beep()
        Me.BringToFront()
    End Sub
End Class
