Namespace SkinImages
''' <summary>
''' The skin's image table (ResMgr.Table). Each image is read from the skin folder as
''' name.png; a missing file gives a blank placeholder.
''' </summary>
Public Class Images
    ''' <summary>
    ''' Holds one image per name for the life of this instance, so each name is loaded once and
    ''' later reads return the same Image object. Disposing that image would break every later read
    ''' of the property.
    ''' </summary>
    Private ReadOnly cache As New Dictionary(Of String, Image)

    ''' <summary>
    ''' This is the only path the properties use. On the first request for a name it asks
    ''' ResMgr.GetImage, and when that gives Nothing it stores a blank 16x16 bitmap instead. So a
    ''' missing image is never looked up again, and callers never get Nothing. A Nothing name throws
    ''' from the Dictionary, but every property passes a literal.
    ''' </summary>
    Protected Function GetSkinImage(name As String) As Image
        If Not cache.ContainsKey(name) Then
            ' If() evaluates the fallback bitmap only when ResMgr returns Nothing, so an image
            ' that is found costs no extra allocation.
            cache(name) = If(ResMgr.GetImage(name), New Bitmap(16, 16))
        End If
        Return cache(name)
    End Function

    ''' <summary>
    ''' Each property passes its own name as a string key. Renaming a property therefore leaves the
    ''' key unchanged, and it is the key that must match the skin's image name.
    ''' </summary>
    Public ReadOnly Property pop_activate As Image
        Get
            Return GetSkinImage("pop_activate")
        End Get
    End Property
    ''' <summary>
    ''' This key is separate from pop_activate, so the two images are cached and fall back to blanks
    ''' independently.
    ''' </summary>
    Public ReadOnly Property pop_activateNo As Image
        Get
            Return GetSkinImage("pop_activateNo")
        End Get
    End Property
    Public ReadOnly Property pop_invalid As Image
        Get
            Return GetSkinImage("pop_invalid")
        End Get
    End Property
    Public ReadOnly Property pop_right As Image
        Get
            Return GetSkinImage("pop_right")
        End Get
    End Property
    ''' <summary>
    ''' From here the properties come in Normal/Hover pairs. Each service has two keys, and a skin
    ''' that supplies only one of them shows a blank for the other.
    ''' </summary>
    Public ReadOnly Property SinaWeiboNormal As Image
        Get
            Return GetSkinImage("SinaWeiboNormal")
        End Get
    End Property
    Public ReadOnly Property SinaWeiboHover As Image
        Get
            Return GetSkinImage("SinaWeiboHover")
        End Get
    End Property
    Public ReadOnly Property DoubanNormal As Image
        Get
            Return GetSkinImage("DoubanNormal")
        End Get
    End Property
    Public ReadOnly Property DoubanHover As Image
        Get
            Return GetSkinImage("DoubanHover")
        End Get
    End Property
    Public ReadOnly Property QZoneNormal As Image
        Get
            Return GetSkinImage("QZoneNormal")
        End Get
    End Property
    Public ReadOnly Property QZoneHover As Image
        Get
            Return GetSkinImage("QZoneHover")
        End Get
    End Property
    Public ReadOnly Property QQNormal As Image
        Get
            Return GetSkinImage("QQNormal")
        End Get
    End Property
    Public ReadOnly Property QQHover As Image
        Get
            Return GetSkinImage("QQHover")
        End Get
    End Property
    Public ReadOnly Property TencentWeiboNormal As Image
        Get
            Return GetSkinImage("TencentWeiboNormal")
        End Get
    End Property
    Public ReadOnly Property TencentWeiboHover As Image
        Get
            Return GetSkinImage("TencentWeiboHover")
        End Get
    End Property
    Public ReadOnly Property LinkedInNormal As Image
        Get
            Return GetSkinImage("LinkedInNormal")
        End Get
    End Property
    Public ReadOnly Property LinkedInHover As Image
        Get
            Return GetSkinImage("LinkedInHover")
        End Get
    End Property
    Public ReadOnly Property FacebookNormal As Image
        Get
            Return GetSkinImage("FacebookNormal")
        End Get
    End Property
    Public ReadOnly Property FacebookHover As Image
        Get
            Return GetSkinImage("FacebookHover")
        End Get
    End Property
    Public ReadOnly Property TwitterNormal As Image
        Get
            Return GetSkinImage("TwitterNormal")
        End Get
    End Property
    Public ReadOnly Property TwitterHover As Image
        Get
            Return GetSkinImage("TwitterHover")
        End Get
    End Property
    Public ReadOnly Property GooglePlusNormal As Image
        Get
            Return GetSkinImage("GooglePlusNormal")
        End Get
    End Property
    Public ReadOnly Property GooglePlusHover As Image
        Get
            Return GetSkinImage("GooglePlusHover")
        End Get
    End Property
    Public ReadOnly Property YouTubeNormal As Image
        Get
            Return GetSkinImage("YouTubeNormal")
        End Get
    End Property
    Public ReadOnly Property YouTubeHover As Image
        Get
            Return GetSkinImage("YouTubeHover")
        End Get
    End Property
    ''' <summary>
    ''' The last pair works like the others. Adding an image means adding a property whose literal
    ''' key matches the skin's image name.
    ''' </summary>
    Public ReadOnly Property MailNormal As Image
        Get
            Return GetSkinImage("MailNormal")
        End Get
    End Property
    Public ReadOnly Property MailHover As Image
        Get
            Return GetSkinImage("MailHover")
        End Get
    End Property
End Class

''' <summary>The table ResMgr builds for its skin folder.</summary>
Public Class ResImages
    Inherits Images
End Class
End Namespace
