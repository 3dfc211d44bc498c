' Builds the purchase link the program opens, choosing it by checkout type and tagging it with
' tracking parameters. Initialize copies an optional link id from the registry's license key into
' AppInfo.LinkID. That value then shapes the campaign text built by getBuyNowUrl, so Initialize
' should run before the first link is built. Only the default checkout type reads the JS registry
' key, and only that branch closes the registry root afterwards.
Imports System.IO
Imports System.Text.RegularExpressions
Imports CommonUtility.LangUtils

Namespace ProjectInfoManger
Public Class BuyInfo
#Region "Members"
    Dim _mycomJS As String
    Shared _avangateLink As String = ""

    ''' <summary>
    ''' Only mycommerce, swreg, shareit and payproglobal get their own branch in getBuyNowUrl; every
    ''' other member returns Urls.Store.
    ''' </summary>
    Enum CheckoutType
        OfficialWebsite
        mycommerce
        avangate
        shareit
        payproglobal
        swreg
        Checkout2
        cleverbridge
        Stripe
        bluesnap
        fastspring
    End Enum


#End Region

#Region "Methods"

    ''' <summary>
    ''' AppInfo.LinkID is overwritten only when the registry value is non-empty, so an absent or
    ''' blank value keeps whatever LinkID already holds.
    ''' </summary>
    Private Shared Sub InitializeLinkId()
        Dim lict = New RegistryKeys("HKEY_LOCAL_MACHINE")
        Dim strs = {"Software\", AppInfo.CompanyName, "\", AppInfo.ProductName, "\license"}
        Dim linkIdValue As String = lict.GetRegVal(String.Concat(strs), "linkid", "")
        If String.IsNullOrEmpty(linkIdValue) Then Exit Sub
        AppInfo.LinkID = linkIdValue
    End Sub

    Shared Function getBuyNowUrl(Optional IsR As CheckoutType = CheckoutType.mycommerce) As String
        Dim ret As String
        Dim LinkId As String
        Dim linkid2 As String
        Dim CheckoutText As String
        Dim ProductLinkID As String

        LinkId = String.Empty
        CheckoutText = String.Empty
        ' Without a link id the text is just the year-month plus the language code; with one, the
        ' id leads and the UTM source, medium and campaign fields are added.
        If AppInfo.LinkID = "" Then
            CheckoutText = [String].Concat(Date.Now.ToString("yyyy-MM"), "&utm_term=", Languages.GetLanguageCode(LangHelper.lang))
        Else
            CheckoutText = [String].Concat(AppInfo.LinkID, "?utm_source=Pro&utm_medium=Buy&utm_campaign=", Date.Now.ToString("yyyy-MM"), "&utm_term=", Languages.GetLanguageCode(LangHelper.lang))
        End If
        ' The mycommerce variant gets a percent-encoded URL prefix because the text is later
        ' embedded as the value of the checkoutLink parameter.
        If IsR = CheckoutType.mycommerce Then
            CheckoutText = [String].Concat("https%3A%2F%2Fclbr.co%2Fc3g6%3F", CheckoutText)
        Else
            CheckoutText = [String].Concat("utm_campaign%3D", CheckoutText)
        End If

        If IsR = CheckoutType.mycommerce Then
            Dim ver As String = String.Empty
            Dim ver2 As String = String.Empty
            Dim ver3 As String = String.Empty
            Dim reg As New Regex("checkoutLink\=(.+?)\&")
            Dim keys = New RegistryKeys("HKEY_LOCAL_MACHINE")
            Dim val As String = keys.GetRegVal(String.Concat({"Software\", AppInfo.CompanyName, "\", AppInfo.RegistryName, "\JS"}), "JsParams", ver)
            ' A stored JsParams value is used as the whole link, and the composed link below is
            ' built only when none is found.
            If Not String.IsNullOrEmpty(val) Then
                LinkId = val
            Else
                Dim c As New RegistryKeys("HKEY_LOCAL_MACHINE")
                Dim mycomja As String = keys.GetRegVal(String.Concat({"Software\", AppInfo.CompanyName, "\", AppInfo.RegistryName, "\JS"}), "JsParams", ver2)
                If Not String.IsNullOrEmpty(mycomja) Then
                    LinkId = mycomja
                Else
                    LinkId = [String].Concat("https://clbr.co/ddi12*&guid=CB-", AppInfo.VendorID, "-", AppInfo.ProductBuyID)
                    Dim crcKey As String = c.GetRegVal(String.Concat({"Software\", AppInfo.CompanyName, "\", AppInfo.RegistryName, "\JS"}), "JsCrc", ver3)
                    linkid2 = String.Empty
                    If String.IsNullOrEmpty(crcKey) Then
                        LinkId = [String].Concat(LinkId, "&checkoutLink=", CheckoutText)
                    Else
                        crcKey = crcKey.Trim()
                        ' JsCrc is used only when its trimmed text begins with a quoted path that
                        ' also has a closing quote; any other form gets the link without a sid.
                        If crcKey(0) <> """"c Then
                            LinkId = [String].Concat(LinkId, "&checkoutLink=", CheckoutText)
                        Else
                            Dim cpos As Integer = crcKey.IndexOf(""""c, 1)
                            If cpos < 0 Then
                                LinkId = [String].Concat(LinkId, "&checkoutLink=", CheckoutText)
                            Else
                                crcKey = Path.GetFileName(crcKey.Substring(1, cpos - 1))
                                Dim cc As Boolean = False
                                If crcKey.Contains("-") Then
                                    ' This takes the text from the first "-" with length equal to
                                    ' the last "." minus the last "-". For a quoted
                                    ' "C:\x\a-b1.exe", the file name is "a-b1.exe", giving
                                    ' Substring(1, 4-1) = "-b1", and dropping two characters
                                    ' leaves "1".
                                    ProductLinkID = crcKey.Substring(crcKey.IndexOf("-"c), Convert.ToInt32(crcKey.LastIndexOf("."c)) - Convert.ToInt32(crcKey.LastIndexOf("-"c)))
                                    ' A sid is appended only when that trimmed fragment contains
                                    ' the checkoutLink=…& pattern.
                                    If reg.Match(ProductLinkID.Trim().Substring(2, ProductLinkID.Trim().Length - 2).ToString()).Success Then
                                        cc = True
                                        linkid2 = [String].Concat("&sid=", ProductLinkID.Trim().Substring(2, ProductLinkID.Trim().Length - 2).ToString())
                                    End If
                                End If
                                If cc Then
                                    LinkId = [String].Concat(LinkId, linkid2, "&checkoutLink=", CheckoutText)
                                Else
                                    LinkId = [String].Concat(LinkId, "&checkoutLink=", CheckoutText)
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            ' The root key is closed only in this branch, since the other checkout types never
            ' open the registry.
            keys.CloseRootKey()
            ret = LinkId
        ElseIf IsR = CheckoutType.swreg Then
            ' The swreg link is made from the vendor and product ids, with the campaign text
            ' appended directly after ".html".
            ret = [String].Concat({"http://www.avangate.com/", AppInfo.VendorID, "/", AppInfo.VendorID, "-", AppInfo.ProductBuyID, ".html", CheckoutText})
        ElseIf IsR = CheckoutType.shareit Then
        ElseIf IsR = CheckoutType.payproglobal Then
            ' The shareit branch above assigns nothing, so that type returns Nothing; payproglobal
            ' returns a fixed address with no tracking text.
            ret = "https://clbr.co/c3g6"
        Else
            ret = Urls.Store
        End If
        Return ret
    End Function

    Shared Sub Initialize()
        InitializeLinkId()
    End Sub

#End Region

End Class
End Namespace
