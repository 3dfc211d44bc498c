Namespace ProjectInfoManger
''' <summary>The site the product belongs to; its name is made from the product name.</summary>
Public Class Companys

    Public Enum enumDomainsID
        ProductSite = 0
    End Enum

    Public Shared Property DomainID As enumDomainsID

    ''' <summary>Domain name without extension, e.g. "videoconverterultimate".</summary>
    Public Shared ReadOnly Property GetDomain As String
        Get
            Dim name As String = AppInfo.RegistryName.ToLower()
            Return If(name = "", "product", name)
        End Get
    End Property

    Public Shared ReadOnly Property DomainExt As String
        Get
            Return ".com"
        End Get
    End Property

    Public Shared ReadOnly Property CopyRight As String
        Get
            Return "Copyright © " & Date.Now.Year & " " & AppInfo.CompanyName
        End Get
    End Property
End Class
End Namespace
