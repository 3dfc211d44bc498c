' Builds a web sharing link for a chosen social destination and opens it, or sends e-mail through
' a MAPI mail popup. Each ShareTo instance carries a display name and two icons, and Share reads
' that Name as the destination's numeric id in text form. GetUrl maps an enum value plus an
' encoded title and link to a URL. ShareDestName separately turns the same id text into a display
' label.
Imports System
Imports System.Web
Imports System.Xml.Serialization
Imports log4net
Imports Microsoft.VisualBasic
Imports System.Management
Imports System.Drawing
Namespace ProjectInfoManger
    Public Class ShareTo

        ''' <summary>
        ''' Shared by every instance; Share and Do_Share write their failures and MAPI results here.
        ''' </summary>
        Private Shared log As ILog = LogManager.GetLogger(GetType(ShareTo))
        ''' <summary>
        ''' For Share to work, name must be a destination id in text form such as "2", or the
        ''' literal "Email". Desc is not set here.
        ''' </summary>
        Public Sub New(ByVal name As String, ByVal icon As Image, ByVal selectedIcon As Image)
            Me.Name = name
            Me.Icon = icon
            Me.SelectedIcon = selectedIcon
        End Sub

        ''' <summary>
        ''' The numeric values are the ids that Share parses from Name and that ShareDestName
        ''' matches as text, so renumbering a member changes both.
        ''' </summary>
        Public Enum ShareDest
            None = 0
            Facebook = 1
            Twitter = 2
            GooglePlus = 3
            Tumblr = 4
            Myspace = 5
            StumbleUpon = 6
            LinkedIn = 7
            Pinterest = 8
            Digg = 9
            Bebo = 10
            Douban = 11
            SinaWeibo = 12
            QZone = 13
            TencentWeibo = 14
            QQ = 15
            YouTube = 16
            Cloud = 17
            Email = 18
        End Enum

        Public Property Desc() As String
        Public Property Icon() As Image
        Public Property Name() As String
        Public Property SelectedIcon() As Image

        ''' <summary>
        ''' None gives an empty string. Members with no case here, such as Cloud and Email, give
        ''' Nothing. String.Format inserts link and title after they are URL encoded.
        ''' </summary>
        Private Shared Function GetUrl(dest As ShareDest, title As Object, link As Object) As String

            Dim url As String
            ' Convert.ToString turns Nothing into an empty string, so a missing title or link
            ' gives an empty parameter instead of an error. Example: title "A & B" becomes
            ' "A%20%26%20B".
            title = Uri.EscapeDataString(Convert.ToString(title))
            link = Uri.EscapeDataString(Convert.ToString(link))
            Select Case dest
                Case ShareDest.Bebo
                    ' In every Format call the arguments are link then title, so {0} is always the
                    ' link and {1} the title, whatever order they appear in the template.
                    url = [String].Format("http://apps.facebook.com/chwebdesign/share.php?t={1}&u={0}", link, title)
                    Exit Select
                Case ShareDest.Facebook
                    url = [String].Format("http://www.facebook.com/sharer.php?u={0}", link)
                    Exit Select
                Case ShareDest.GooglePlus
                    url = [String].Format("https://plusone.google.com/_/+1/confirm?hl=en-US&url={0}", link)
                    Exit Select
                Case ShareDest.Twitter
                    ' Example: title "Hi there" and link "p?q=1" give
                    ' text=Hi%20there&url=p%3Fq%3D1.
                    url = [String].Format("https://twitter.com/intent/tweet?text={1}&url={0}", link, title)
                    Exit Select
                Case ShareDest.YouTube
                    ' Title and link are ignored; the fixed home page is returned.
                    url = "https://www.youtube.com/"
                    Exit Select
                Case ShareDest.Digg
                    url = [String].Format("http://digg.com/submit?url={0}&title={1}", link, title)
                    Exit Select
                Case ShareDest.Tumblr
                    url = [String].Format("http://www.tumblr.com/share?v=3&u={0}&s=", link)
                    Exit Select
                Case ShareDest.Myspace
                    url = [String].Format("http://www.myspace.com/Modules/PostTo/Pages/?u={0}&t={1}&l=1", link, title)
                    Exit Select
                Case ShareDest.StumbleUpon
                    url = [String].Format("http://www.stumbleupon.com/submit?url={0}&title={1}", link, title)
                    Exit Select
                Case ShareDest.LinkedIn
                    url = [String].Format("https://www.linkedin.com/shareArticle?mini=true&url={0}&title={1}", link, title)
                    Exit Select
                Case ShareDest.Pinterest
                    url = [String].Format("https://www.pinterest.com/pin/create/bookmarklet/?url={0}", link)
                    Exit Select
                Case ShareDest.QZone
                    url = [String].Format("http://sns.qzone.qq.com/cgi-bin/qzshare/cgi_qzshare_onekey?url={0}&title={1}", link, title)
                    Exit Select
                Case ShareDest.SinaWeibo
                    ' Title and link are joined by '+', which reads as a space in a query string,
                    ' so both go in the one title parameter.
                    url = [String].Format("http://v.t.sina.com.cn/share/share.php?pic=&appkey=YOUR_APP_KEY&title={1}+{0}&provice=&city=&type=desktop", link, title)
                    Exit Select
                Case ShareDest.TencentWeibo
                    url = [String].Format("http://v.t.qq.com/share/share.php?url={0}&title={1}&appkey=YOUR_APP_KEY&assname=YOUR_ACCOUNT", link, title)
                    Exit Select
                Case ShareDest.Douban
                    url = [String].Format("http://www.douban.com/recommend/?url={0}&title={1}", link, title)
                    Exit Select
                Case ShareDest.QQ
                    url = [String].Format("http://connect.qq.com/widget/shareqq/index.html?url={0}&title={1}&showcount=0&desc=&summary=&site=", link, title)
                Case ShareDest.None
                    url = ""
                Case Else
                    url = Nothing
                    Exit Select
            End Select
            Return url

        End Function

        ''' <summary>
        ''' appName serves as the link title or mail subject, and appUrl as the shared link or mail
        ''' body.
        ''' </summary>
        Public Sub Share(appName As String, appUrl As String)
            Try

                ' Name holds the destination's numeric id as text; e-mail ("18", or the literal
                ' "Email") goes to the mail client. A non-numeric Name makes CInt throw; the Catch
                ' below logs it.
                If Name <> "Email" AndAlso Name <> CStr(CInt(ShareDest.Email)) Then
                    ' CInt accepts any integer, so an id outside the enum reaches GetUrl's Case
                    ' Else and Nothing is passed on. An id of "0" passes an empty string.
                    FileManager.OpenWebUrl(GetUrl(CType(CInt(Name), ShareDest), appName, appUrl))
                Else
                    Do_Share(appName, appUrl)
                End If

            Catch ex As Exception
                ' Only the exception message is logged, so the stack trace is lost.
                log.ErrorFormat("Share to {0} failed: {1}", Name, ex.Message)
            End Try
        End Sub

        ''' <summary>
        ''' DirectCast requires real String values. Share always passes strings, but any other
        ''' caller passing a different type gets an InvalidCastException.
        ''' </summary>
        Private Shared Sub Do_Share(strSubject As Object, strBody As Object)
            Dim mapiResult As Integer = (New MAPI()).SendMailPopup(DirectCast(strSubject, String), DirectCast(strBody, String))

            ' Results of 0 and 1 pass silently; only values above 1 are logged, as a warning.
            If mapiResult > 1 Then
                log.Warn("Shared:" & mapiResult.ToString())
            End If

        End Sub


        ''' <summary>
        ''' Matching is exact text comparison, so "01" or " 1" falls to the Else branch and returns
        ''' "". Some labels differ from the enum names, such as "Google+", "Stumble Upon" and "Sina
        ''' Blog". Every branch returns a String, even though the declared type is Object.
        ''' </summary>
        Public Function ShareDestName(ShareID As String) As Object
            Dim destName As Object
            Dim sharename As String
            sharename = ShareID
            If sharename = "0" Then
                destName = ""
            ElseIf sharename = "1" Then
                destName = "Facebook"
            ElseIf sharename = "2" Then
                destName = "Twitter"
            ElseIf sharename = "3" Then
                destName = "Google+"
            ElseIf sharename = "4" Then
                destName = "Tumblr"
            ElseIf sharename = "5" Then
                destName = "Myspace"
            ElseIf sharename = "6" Then
                destName = "Stumble Upon"
            ElseIf sharename = "7" Then
                destName = "Linkedin"
            ElseIf sharename = "8" Then
                destName = "Pinterest"
            ElseIf sharename = "9" Then
                destName = "Digg"
            ElseIf sharename = "10" Then
                destName = "Bebo"
            ElseIf sharename = "11" Then
                destName = "Douban"
            ElseIf sharename = "12" Then
                destName = "Sina Blog"
            ElseIf sharename = "13" Then
                destName = "Qzone"
            ElseIf sharename = "14" Then
                destName = "TencentWeibo"
            ElseIf sharename = "15" Then
                destName = "QQ"
            ElseIf sharename = "16" Then
                destName = "YouTube"
            ElseIf sharename = "17" Then
                destName = "Cloud"
            ElseIf sharename = "18" Then
                destName = "Email"
            Else
                destName = ""
            End If
            Return destName
        End Function
    End Class
End Namespace
