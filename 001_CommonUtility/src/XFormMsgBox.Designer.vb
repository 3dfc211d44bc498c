Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class XFormMsgBox
    Inherits XFormWindowInfo

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
      Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(XFormMsgBox))
      Me.btnOK = New System.Windows.Forms.Button
      Me.lblContent = New System.Windows.Forms.Label
      Me.picImage = New System.Windows.Forms.PictureBox
      CType(Me.picImage, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.SuspendLayout()
      '
      'btnOK
      '
      Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.btnOK.AutoSize = True
      Me.btnOK.ImeMode = System.Windows.Forms.ImeMode.NoControl
      Me.btnOK.Location = New System.Drawing.Point(406, 120)
      Me.btnOK.Margin = New System.Windows.Forms.Padding(2)
      Me.btnOK.Name = "btnOK"
      Me.btnOK.Size = New System.Drawing.Size(120, 28)
      Me.btnOK.TabIndex = 16
      Me.btnOK.Text = "确定(&O)"
      Me.btnOK.UseVisualStyleBackColor = True
      '
      'lblContent
      '
      Me.lblContent.AutoSize = True
      Me.lblContent.Location = New System.Drawing.Point(112, 21)
      Me.lblContent.Name = "lblContent"
      Me.lblContent.Size = New System.Drawing.Size(163, 13)
      Me.lblContent.TabIndex = 15
      Me.lblContent.Text = "Content"
      Me.lblContent.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
      '
      'picImage
      '
      Me.picImage.Location = New System.Drawing.Point(25, 21)
      Me.picImage.Name = "picImage"
      Me.picImage.Size = New System.Drawing.Size(64, 64)
      Me.picImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
      Me.picImage.TabIndex = 14
      Me.picImage.TabStop = False
      '
      'XFormMsgBox
      '
      Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
      Me.BackColor = System.Drawing.Color.White
      Me.ClientSize = New System.Drawing.Size(551, 168)
      Me.Controls.Add(Me.btnOK)
      Me.Controls.Add(Me.lblContent)
      Me.Controls.Add(Me.picImage)
      Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
      Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
      Me.MaximizeBox = False
      Me.MinimizeBox = False
      Me.Name = "XFormMsgBox"
      Me.ShowInTaskbar = False
      Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
      Me.Text = "XFormMsgBox"
      CType(Me.picImage, System.ComponentModel.ISupportInitialize).EndInit()
      Me.ResumeLayout(False)
      Me.PerformLayout()

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblContent As System.Windows.Forms.Label
    Friend WithEvents picImage As System.Windows.Forms.PictureBox
End Class
