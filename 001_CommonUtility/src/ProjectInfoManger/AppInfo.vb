Namespace ProjectInfoManger
''' <summary>
''' The running product's identity, set once by Init at start-up (before Config, the licence
''' check or any URL is read) from Products.GetProductInfo.
''' </summary>
Public Class AppInfo

    ''' <summary>Where RegisterMgr keeps the serial number.</summary>
    Public Enum enumLicenseLocation
        locationFileForCurrentUser
        locationFileForAllUsers
        locationRegistry
        locationFileAndRegistry
    End Enum

    Public Shared Property ProductName As String = ""
    Public Shared Property Version As String
    Public Shared Property CompanyName As String = ""
    Public Shared Property RegistryName As String = ""
    Public Shared Property KeyFileName As String = ""
    Public Shared Property ProductBuyID As String = ""
    Public Shared Property VendorID As String = ""
    Public Shared Property LinkID As String = ""
    Public Shared Property Tips As String = ""
    Public Shared Property UserName As String = Environment.UserName
    Public Shared Property IsRegister As Boolean
    Public Shared Property LicenseSaveLocation As enumLicenseLocation = enumLicenseLocation.locationFileForCurrentUser

    ''' <summary>Title shown in the window caption.</summary>
    Public Shared ReadOnly Property GetProductNameTitle As String
        Get
            Return ProductName
        End Get
    End Property

    ''' <summary>Registry key (under HKCU) of the product's own settings.</summary>
    Public Shared ReadOnly Property GetKeyPathReg As String
        Get
            Return "Software\" & CompanyName & "\" & RegistryName
        End Get
    End Property

    ''' <summary>
    ''' Sets the product from its id; companyName names the folders (Config) and registry key,
    ''' keyFileName the licence file. An id Products does not know keeps its enum name.
    ''' </summary>
    Public Shared Sub Init(domainId As Companys.enumDomainsID, appName As Products.AppNameEnum, companyName As String, keyFileName As String)
        Dim info As Products.ProductInfo = Products.GetProductInfo(appName)
        Companys.DomainID = domainId
        AppInfo.ProductName = If(info.ProductName, appName.ToString())
        AppInfo.Version = If(info.Version, Application.ProductVersion)
        AppInfo.ProductBuyID = If(info.ProductBuyID, "")
        AppInfo.RegistryName = StringHelper.RemoveWhitespace(AppInfo.ProductName)
        AppInfo.CompanyName = companyName
        AppInfo.KeyFileName = keyFileName
        AppInfo.Tips = Companys.GetDomain & Companys.DomainExt
    End Sub
End Class
End Namespace
