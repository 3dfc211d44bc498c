' Supplies product metadata for the running application. A shared lookup maps an application enum
' value to a ProductInfo record holding the name, version, purchase ID, web link and local
' update/release XML paths. Each instance carries an ID and the executable's file name, and
' exposes site links read from Urls and Companys. GetProductInfo stores its result in the shared
' pinfo field as well as returning it, so the last lookup is visible process-wide. ToString
' gathers the instance values and links into a multi-line text dump.
Imports System.Text
Imports System.Windows.Forms
Imports CommonUtility.Xml.Serialization

Namespace ProjectInfoManger
	Public Class Products

#Region "元数据"
		''' <summary>
		''' Overwritten by every GetProductInfo call; it holds the most recent lookup, or the
		''' structure's default until the first call.
		''' </summary>
		Public Shared pinfo As ProductInfo
		''' <summary>
		''' Ends with a backslash so file names can be appended directly, e.g. a startup folder
		''' C:\App gives C:\App\tvcupdate.xml.
		''' </summary>
		Private Shared ReadOnly ProductDir As String = Application.StartupPath & "\"

		''' <summary>
		''' Only values 1, 2, 3, 5, 8 and 10 have branches in GetProductInfo; the other values yield
		''' an empty ProductInfo.
		''' </summary>
		Public Enum AppNameEnum
			NONE = 0
			VideoConverterUltimate = 1
			TotalVideoConverter = 2
			AVCHDVideoConverter = 3
			k4Converter = 4
			MTSConverter = 5
			HDConverter = 6
			MXFConverter = 7
			AVDVideoConverter = 8
			PhonesVideoGo = 9
			ScreenCapturePro = 10
		End Enum

		Public Enum ProgramType
			Charge = 0
			Gifts = 1
			Giveaway = 2
			Free = 3
		End Enum

		''' <summary>
		''' IsFree, ProductType, RegistryName, VersionType and LinkID are not assigned by
		''' GetProductInfo, so after a lookup they keep their defaults of False or Nothing.
		''' </summary>
		Public Structure ProductInfo
			Public ProductName As String
			Public CreateTime As String
			Public Version As String
			Public IsFree As Boolean
			Public ProductBuyID As String
			Public ProductType As String
			Public RegistryName As String
			Public VersionType As String
			Public LinkID As String

			Public ProductUrl As String
			Public buynowFile As String
			Public UpdateFile As String
			Public ReleaseFile As String
		End Structure

		Public ReadOnly Property HomeUrl As String
			Get
				Return Urls.HomePage
			End Get
		End Property

		Public ReadOnly Property FAQUrl As String
			Get
				Return Urls.FAQ
			End Get
		End Property

		Public ReadOnly Property ForumUrl As String
			Get
				Return Urls.Forum
			End Get
		End Property

		Public ReadOnly Property ProductUrl As String
			Get
				Return Urls.Product
			End Get
		End Property

		Public ReadOnly Property StoreUrl As String
			Get
				Return Urls.Store
			End Get
		End Property

		Public ReadOnly Property SupportUrl As String
			Get
				Return Urls.Support
			End Get
		End Property

		Public ReadOnly Property CopyRight As String
			Get
				Return Companys.CopyRight
			End Get
		End Property

		Public Property ID As AppNameEnum
		Public Property Identify As String

		Public Shared ReadOnly Property Name As String
			Get
				Return AppInfo.GetProductNameTitle
			End Get
		End Property

		''' <summary>
		''' Identify becomes only the file name of the executable, e.g. a path ending in
		''' \bin\app.exe gives app.exe; ID starts as NONE.
		''' </summary>
		Sub New()
			Identify = IO.Path.GetFileName(Application.ExecutablePath)
			ID = AppNameEnum.NONE
		End Sub

		''' <summary>
		''' The six flags each test a different enum value, so at most one If/ElseIf branch runs. An
		''' unmatched ID such as NONE or MXFConverter skips every branch and returns the freshly
		''' created default structure, which also replaces pinfo.
		''' </summary>
		Public Shared Function GetProductInfo(appID As AppNameEnum) As ProductInfo
			pinfo = New ProductInfo
			Dim isAVC = appID = AppNameEnum.AVCHDVideoConverter
			Dim isTVC = appID = AppNameEnum.TotalVideoConverter
			Dim isMTS = appID = AppNameEnum.MTSConverter
			Dim isVCU = appID = AppNameEnum.VideoConverterUltimate
			Dim isAVD = appID = AppNameEnum.AVDVideoConverter
			Dim isScreen = appID = AppNameEnum.ScreenCapturePro
			' Video Converter Ultimate and MTS Converter both point at UpdateEx.Xml and
			' ReleaseEx.Xml, so they share the same local files.
			If isVCU Then
				pinfo.ProductName = "Video Converter Ultimate"
				pinfo.CreateTime = "1500163862621"
				pinfo.Version = "8.8.6.3"
				pinfo.ProductBuyID = "167"

				pinfo.ProductUrl = "http://www.offers-site.example/inis/totalvideoconverter_coupon_discount.asp"
				' In every branch the buy-now link is copied from the product link set just above.
				pinfo.buynowFile = pinfo.ProductUrl
				pinfo.UpdateFile = ProductDir & "UpdateEx.Xml"
				pinfo.ReleaseFile = ProductDir & "ReleaseEx.Xml"

			ElseIf isTVC Then
				pinfo.ProductName = "Total Video Converter"
				pinfo.CreateTime = "1297065088994"
				pinfo.Version = "5.1.0.2"
				pinfo.ProductBuyID = "95"

				pinfo.ProductUrl = "http://www.offers-site.example/inis/totalvideoconverter_coupon_discount.asp"
				pinfo.buynowFile = pinfo.ProductUrl
				pinfo.UpdateFile = ProductDir & "tvcupdate.xml"
				pinfo.ReleaseFile = ProductDir & "tvcrelease.xml"
			ElseIf isAVC Then
				pinfo.ProductName = "AVCHD Video Converter"
				pinfo.CreateTime = "1269775775323"
				pinfo.Version = "6.9"
				' The AVCHD entry sets an empty purchase ID, unlike the other branches, which use
				' a numeric string.
				pinfo.ProductBuyID = ""

				pinfo.ProductUrl = "http://www.product-e.example"
				pinfo.buynowFile = pinfo.ProductUrl
				pinfo.UpdateFile = ProductDir & "avcupdate.xml"
				pinfo.ReleaseFile = ProductDir & "avcrelease.xml"

			ElseIf isMTS Then
				pinfo.ProductName = "MTS Converter"
				pinfo.CreateTime = "1402285639218"
				pinfo.Version = "4.3.1"
				pinfo.ProductBuyID = "158"

				pinfo.ProductUrl = "http://www.product-b.example/product/total-mts-converter"
				pinfo.buynowFile = pinfo.ProductUrl
				pinfo.UpdateFile = ProductDir & "UpdateEx.Xml"
				pinfo.ReleaseFile = ProductDir & "ReleaseEx.Xml"

			ElseIf isAVD Then
				pinfo.ProductName = "AVD Video Converter"

				pinfo.CreateTime = "1269775775321"
				pinfo.Version = "0.1"
				pinfo.ProductBuyID = "75"

				pinfo.ProductUrl = "http://www.product-c.example/products/video-converter.html"
				pinfo.buynowFile = pinfo.ProductUrl
				pinfo.UpdateFile = ProductDir & "avdupdate.xml"
				pinfo.ReleaseFile = ProductDir & "avdrelease.xml"

			ElseIf isScreen Then
				pinfo.ProductName = "Screen Capture Pro"

				pinfo.CreateTime = "1309247271778"
				pinfo.Version = "1.0.7"
				pinfo.ProductBuyID = "110"

				pinfo.ProductUrl = "http://www.product-d.example"
				pinfo.buynowFile = pinfo.ProductUrl
				pinfo.UpdateFile = ProductDir & "ScreenCaptureProUpdate.xml"
				pinfo.ReleaseFile = ProductDir & "ScreenCaptureProRelease.xml"
			End If

			Return pinfo
		End Function

		''' <summary>
		''' Reads the shared Name and the URL properties on each call, so the text reflects their
		''' values at call time; every entry, the last included, ends with CR LF.
		''' </summary>
		Public Overrides Function ToString() As String
			Dim SB As StringBuilder
			SB = New StringBuilder
			SB.Append(String.Format("ID:{0}", ID) & vbCrLf)
			SB.Append(String.Format("Identify:{0}", Identify) & vbCrLf)
			SB.Append(String.Format("Name:{0}", Name) & vbCrLf)
			SB.Append(String.Format("StoreUrl:{0}", StoreUrl) & vbCrLf)
			SB.Append(String.Format("ProductUrl:{0}", ProductUrl) & vbCrLf)
			SB.Append(String.Format("ForumUrl:{0}", ForumUrl) & vbCrLf)
			SB.Append(String.Format("HomeUrl:{0}", HomeUrl) & vbCrLf)
			SB.Append(String.Format("SupportUrl:{0}", SupportUrl) & vbCrLf)
			SB.Append(String.Format("CopyRight:{0}", CopyRight) & vbCrLf)
			Return SB.ToString
		End Function
#End Region


	End Class
End Namespace
