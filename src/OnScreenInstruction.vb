' Holds an on-screen instruction task's text, whether the participant must confirm it and how long
' it is shown, and converts these to and from XML. ToXml places the settings under a Parameters
' child of the element built by the base class and returns that Parameters element. LoadXml reads
' them back as direct children of the element it is given. AssignDefaultValues resets the names
' and settings for a new task.
Imports System.Xml
Public Class OnScreenInstruction
    Inherits Task

    Public InstructionText As String
    ''' <summary>
    ''' Starts as True on construction, but AssignDefaultValues sets it to False, so its value
    ''' depends on whether the defaults were applied.
    ''' </summary>
    Public RequireConfirmation As Boolean = True
    Public TextDisplayDuration As Integer

    Public Overrides Sub LoadXml(xmlParams As System.Xml.XmlElement)
        Dim nds As XmlNodeList
        Dim nd As XmlNode

        ' A missing element leaves the field unchanged, and the ParentNode test skips same-named
        ' elements nested deeper in the tree.
        nds = xmlParams.GetElementsByTagName("InstructionText")
        For Each nd In nds
            If nd.ParentNode Is xmlParams Then
                ' An empty element maps to an empty string, which matches how ToXml stores blank
                ' text.
                If (nd.FirstChild Is Nothing) Then
                    Me.InstructionText = ""
                Else
                    Me.InstructionText = nd.FirstChild.Value
                End If
            End If
        Next

        nds = xmlParams.GetElementsByTagName("RequireConfirmation")
        For Each nd In nds
            If nd.ParentNode Is xmlParams Then
                Me.RequireConfirmation = CBool(nd.FirstChild.Value)
            End If
        Next

        nds = xmlParams.GetElementsByTagName("TextDisplayDuration")
        For Each nd In nds
            If nd.ParentNode Is xmlParams Then
                Me.TextDisplayDuration = CInt(nd.FirstChild.Value)
            End If
        Next
    End Sub
    Public Sub AssignDefaultValues()
        Me.CategoryName = "On-screen instructions"
        Me.SubCategoryName = "On-screen instructions"
        Me.Name = ""

        Me.InstructionText = ""
        Me.RequireConfirmation = False
        Me.TextDisplayDuration = 1
    End Sub
    Public Overrides Function ToXml(xmlDocNode As System.Xml.XmlDocument) As System.Xml.XmlElement
        Dim xmlElementSelf, xmlElementParams, xmlElementTemp As XmlElement
        Dim xmlTextTemp As XmlText

        xmlElementSelf = MyBase.ToXml(xmlDocNode)

        xmlElementParams = xmlDocNode.CreateElement("Parameters")
        xmlElementSelf.AppendChild(xmlElementParams)


        xmlElementTemp = xmlDocNode.CreateElement("InstructionText")
        ' The text is saved trimmed, and blank or Nothing text becomes an empty element.
        If Me.InstructionText IsNot Nothing AndAlso Me.InstructionText.Trim.Length > 0 Then
            xmlTextTemp = xmlDocNode.CreateTextNode(Me.InstructionText.Trim)
            xmlElementTemp.AppendChild(xmlTextTemp)
        End If
        xmlElementParams.AppendChild(xmlElementTemp)


        xmlElementTemp = xmlDocNode.CreateElement("RequireConfirmation")
        xmlTextTemp = xmlDocNode.CreateTextNode(Me.RequireConfirmation.ToString())
        xmlElementTemp.AppendChild(xmlTextTemp)
        xmlElementParams.AppendChild(xmlElementTemp)


        xmlElementTemp = xmlDocNode.CreateElement("TextDisplayDuration")
        xmlTextTemp = xmlDocNode.CreateTextNode(Me.TextDisplayDuration.ToString())
        xmlElementTemp.AppendChild(xmlTextTemp)
        xmlElementParams.AppendChild(xmlElementTemp)

        ' The caller receives the Parameters element; the base task element is its ParentNode.
        Return xmlElementParams
    End Function
End Class
