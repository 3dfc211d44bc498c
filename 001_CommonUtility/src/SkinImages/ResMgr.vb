' Resolves skin resources from a "skin\orange" folder beside the executable, set once by the
' shared constructor, returning PNG images and a lazily cached icon by name.
Imports System.Drawing

Namespace SkinImages
Public Class ResMgr
	Shared Sub New()
        Dim path As String = System.Windows.Forms.Application.StartupPath
		s_icon = Nothing

		s_imageDir = path & "\skin\orange\"
		g_Table = New ResImages()
	End Sub

	Public Shared Function GetImage(ByVal filename As String) As System.Drawing.Image
		Dim ret As Image
		Dim isReload As Boolean
		Dim img As Image

		' Trailing spaces are trimmed and ".png" appended, so "close " resolves to close.png in
		' the skin folder.
		filename  = s_imageDir & filename.TrimEnd( ) & ".png"

		If filename <> "" Then
			isReload = System.IO.File.Exists(filename.Trim)
		Else
			isReload = False
		End If

		' A missing file yields Nothing instead of an exception; Image.FromFile keeps an existing
		' file locked while the image lives.
		If isReload Then
			img = Image.FromFile( filename )

			If img IsNot Nothing Then
				ret = img
			Else
				ret = Nothing
			End If
		Else
			ret = Nothing
		End If

		Return ret
    End Function

#Region "SkinIcon"

	Private Shared s_icon As Icon
	Public Shared Property Icon() As Icon
		Get
			' Loaded once and cached; assigning Nothing makes the next read reload it from disk.
			If s_icon Is Nothing AndAlso System.IO.File.Exists(s_imageDir & "Myfox.ico") Then
				s_icon = System.Drawing.Icon.ExtractAssociatedIcon(s_imageDir & "Myfox.ico")
			End If

			Return s_icon
		End Get
		Set(ByVal value As Icon)
			s_icon = value
		End Set
	End Property

#End Region


#Region "_not changed this commment_"

	Private Shared s_imageDir As String
	Private Shared g_Table As Images

	Public Shared Property form_shadow() As Image
		Get
			Return m_form_shadow
		End Get
		Set(ByVal value As Image)
			m_form_shadow = value
		End Set
	End Property
	Private Shared m_form_shadow As Image

    Public Shared ReadOnly Property Table() As Images
        Get
            Return g_Table
        End Get
    End Property
#End Region

End Class
End Namespace
