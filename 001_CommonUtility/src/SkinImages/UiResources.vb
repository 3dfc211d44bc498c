' Shared look of the program's controls: the mask painted over a disabled control, the main colours,
' and the check-mark and check-box images (blank placeholders: the art is missing).
Public Class ShowDisableMask
    Public Shared ReadOnly Property DisabledMaskBrush As Brush = New SolidBrush(Color.FromArgb(128, 128, 128, 128))
End Class

Public Class Colors
    Public Shared ReadOnly Property VCMainBgColor As Color = Color.FromArgb(47, 43, 44)
    Public Shared ReadOnly Property VCBottomNormalBgColor As Color = Color.FromArgb(61, 57, 58)
End Class

Public Class Resources
    Public Shared ReadOnly Property Select_32 As Image = New Bitmap(32, 32)
End Class

Namespace AppRes
    Public Class Resource4
        Public Shared ReadOnly Property Image_CheckBoxNormal As Image = New Bitmap(16, 16)
        Public Shared ReadOnly Property Image_CheckBoxHover As Image = New Bitmap(16, 16)
        Public Shared ReadOnly Property Image_CheckBoxSelect As Image = New Bitmap(16, 16)
    End Class
End Namespace
