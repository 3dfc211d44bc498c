Namespace ProjectInfoManger
''' <summary>
''' Web addresses of the product. The pages are only handed to the browser. The two that are
''' downloaded (Update, SerialNumberBlock) point at this machine: the environment variables
''' CU_UPDATE_URL and CU_LICENSEBLOCK_URL, else files beside the program.
''' </summary>
Public Class Urls

    Public Shared Property Update As String = If(Environment.GetEnvironmentVariable("CU_UPDATE_URL"), Path.Combine(Application.StartupPath, "update.xml"))

    Public Shared Property SerialNumberBlock As String = If(Environment.GetEnvironmentVariable("CU_LICENSEBLOCK_URL"), Application.StartupPath & Path.DirectorySeparatorChar)

    Public Shared ReadOnly Property HomePage As String
        Get
            Return "https://www." & Companys.GetDomain & Companys.DomainExt
        End Get
    End Property

    Public Shared ReadOnly Property Product As String
        Get
            Return HomePage & "/" & Companys.GetDomain & ".html"
        End Get
    End Property

    Public Shared ReadOnly Property Purchase As String
        Get
            Return HomePage & "/buy.html"
        End Get
    End Property

    Public Shared ReadOnly Property Store As String
        Get
            Return HomePage & "/store.html"
        End Get
    End Property

    Public Shared ReadOnly Property Support As String
        Get
            Return HomePage & "/support.html"
        End Get
    End Property

    Public Shared ReadOnly Property FAQ As String
        Get
            Return HomePage & "/faq.html"
        End Get
    End Property

    Public Shared ReadOnly Property Forum As String
        Get
            Return HomePage & "/forum.html"
        End Get
    End Property
End Class
End Namespace
