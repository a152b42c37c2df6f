Imports System.Xml
''' <summary>
''' Base of every task: its name and the category and subcategory it is listed under.
''' </summary>
Public Class Task
    Public Name As String
    Public CategoryName As String
    Public SubCategoryName As String

    ''' <summary>
    ''' Creates a Task element carrying Name, CategoryName and SubCategoryName attributes and
    ''' returns it unattached. Subclasses append their Parameters child to it and return that
    ''' child, so the caller appends its ParentNode.
    ''' </summary>
    Public Overridable Function ToXml(ByVal xmlDocNode As XmlDocument) As XmlElement
        Dim xmlTask As XmlElement = xmlDocNode.CreateElement("Task")
        Dim xmlAttribute As XmlAttribute = xmlDocNode.CreateAttribute("Name")
        xmlAttribute.Value = Name
        xmlTask.Attributes.Append(xmlAttribute)
        xmlAttribute = xmlDocNode.CreateAttribute("CategoryName")
        xmlAttribute.Value = CategoryName
        xmlTask.Attributes.Append(xmlAttribute)
        xmlAttribute = xmlDocNode.CreateAttribute("SubCategoryName")
        xmlAttribute.Value = SubCategoryName
        xmlTask.Attributes.Append(xmlAttribute)
        Return xmlTask
    End Function

    ''' <summary>
    ''' xmlParams is the Parameters element; the names are read back from the task element that
    ''' holds it. Without a parent element the names keep their current values.
    ''' </summary>
    Public Overridable Sub LoadXml(ByVal xmlParams As XmlElement)
        Dim xmlTask As XmlElement = TryCast(xmlParams.ParentNode, XmlElement)
        If xmlTask IsNot Nothing Then
            Name = xmlTask.GetAttribute("Name")
            CategoryName = xmlTask.GetAttribute("CategoryName")
            SubCategoryName = xmlTask.GetAttribute("SubCategoryName")
        End If
    End Sub
End Class
