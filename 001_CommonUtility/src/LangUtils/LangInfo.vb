' Holds one language entry's metadata, including flag images and a loaded XML document, and orders
' entries by DisplayName so this class can serve as a list's sort comparer.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Xml

Namespace LangUtils
Public Class LangInfo
    Implements IComparer(Of LangInfo)

#Region "Variables & Propertys"
    Public Property ID As Integer
    Public Property DisplayName As String
    Public Property FilePath As String
    Public Property Image As Image
    Public Property Image2x As Image
    Public Property ImageFile As String
    Public Property LanguageName As String
    Friend Property LangDocument As XmlDocument
#End Region

#Region "Constructors & Destructors"
    ''' <summary>
    ''' Gives each string property an empty value rather than Nothing, so an unnamed entry sorts as
    ''' an empty name.
    ''' </summary>
    Sub New()
        ID = 0
        LangDocument = Nothing
        FilePath = String.Empty
        Image = Nothing
        ImageFile = String.Empty
        LanguageName = String.Empty
        DisplayName = String.Empty
    End Sub
#End Region

    ''' <summary>
    ''' Orders ascending by DisplayName with Visual Basic's string operators; equal names return 0,
    ''' and neither argument may be Nothing.
    ''' </summary>
    Public Function Compare(x As LangInfo, y As LangInfo) As Integer Implements IComparer(Of LangInfo).Compare
        Dim result As Integer
        If x.DisplayName < y.DisplayName Then
            result = -1
        ElseIf x.DisplayName > y.DisplayName Then
            result = 1
        Else
            result = 0
        End If
        Return result
    End Function

End Class
End Namespace
