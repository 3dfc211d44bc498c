Imports System.Xml

''' <summary>
''' Each shared method loads the XML file at path, takes the first node matching the XPath in node,
''' then reads it or changes and saves it; an empty attribute string switches from attribute
''' handling to the node or its text.
''' </summary>
Public Class XmlHelper
	#Region "刪除節點"
	''' <summary>
	''' With an attribute name only that attribute is removed; with an empty one the whole selected
	''' node is detached from its parent.
	''' </summary>
	Public Shared Sub Delete(ByVal path As String, ByVal node As String, ByVal attribute As String)
		Try
			Dim xmlDocument As New XmlDocument()
			xmlDocument.Load(path)
			Dim xmlNode As XmlNode = xmlDocument.SelectSingleNode(node)
			' When nothing matches, xmlNode is Nothing and the member access below throws; the
			' Catch rethrows it to the caller.
			Dim xmlElement As XmlElement = DirectCast(xmlNode, XmlElement)
			If Not attribute.Equals("") Then
				xmlElement.RemoveAttribute(attribute)
			Else
				xmlNode.ParentNode.RemoveChild(xmlNode)
			End If

			xmlDocument.Save(path)
		Catch ex As Exception
			Throw
		End Try
	End Sub
	#End Region

	#Region "插入節點"
	''' <summary>
	''' With an element name, a new child is appended holding value as an attribute or as text; with
	''' an empty element name the attribute is set on the selected node itself, and if both are
	''' empty the file is saved unchanged.
	''' </summary>
	Public Shared Sub Insert(ByVal path As String, ByVal node As String, ByVal element As String, ByVal attribute As String, ByVal value As String)
		Try
			Dim xmlDocument As New XmlDocument()
			xmlDocument.Load(path)
			Dim xmlNode As XmlNode = xmlDocument.SelectSingleNode(node)
			If Not element.Equals("") Then
				Dim xmlElement As XmlElement = xmlDocument.CreateElement(element)
				If Not attribute.Equals("") Then
					xmlElement.SetAttribute(attribute, value)
				Else
					xmlElement.InnerText = value
				End If

				xmlNode.AppendChild(xmlElement)
			Else
				If Not attribute.Equals("") Then
					Dim xmlElement As XmlElement = DirectCast(xmlNode, XmlElement)
					xmlElement.SetAttribute(attribute, value)
				End If
			End If

			xmlDocument.Save(path)
		Catch ex As Exception
			Throw
		End Try
	End Sub
	#End Region

	#Region "讀取節點"
	''' <summary>
	''' Returns the attribute value or the node's text; a missing file, unmatched node or absent
	''' attribute yields an empty string instead of an exception.
	''' </summary>
	Public Shared Function Read(ByVal path As String, ByVal node As String, ByVal attribute As String) As String
		Dim result As String
		Dim text As String = ""
		Try
			Dim xmlDocument As New XmlDocument()
			xmlDocument.Load(path)
			Dim xmlNode As XmlNode = xmlDocument.SelectSingleNode(node)
			If Not attribute.Equals("") Then
				text = xmlNode.Attributes(attribute).Value
			Else
				text = xmlNode.InnerText
			End If
		Catch ex As Exception
		End Try
		result = text
		Return result
	End Function
	#End Region

	#Region "更新節點"
	''' <summary>
	''' SetAttribute adds the attribute when absent; assigning InnerText replaces all of the
	''' element's children with one text node.
	''' </summary>
	Public Shared Sub Update(ByVal path As String, ByVal node As String, ByVal attribute As String, ByVal value As String)
		Try
			Dim xmlDocument As New XmlDocument()
			xmlDocument.Load(path)
			Dim xmlElement As XmlElement = DirectCast(xmlDocument.SelectSingleNode(node), XmlElement)
			If Not attribute.Equals("") Then
				xmlElement.SetAttribute(attribute, value)
			Else
				xmlElement.InnerText = value
			End If

			xmlDocument.Save(path)
		Catch ex As Exception
			Throw
		End Try
	End Sub
	#End Region
End Class
