''' <summary>
''' Holds the settings of a break task (a duration, optional start and end texts, two confirmation
''' flags and start and end durations) and converts them to and from XML. ToXML lets the base class
''' build the task element, adds a Parameters child beneath it, writes one element per setting into
''' that child and returns the Parameters element. LoadXml reads each setting back only from direct
''' children of the element it is given, so reading back what ToXML wrote means passing it that same
''' Parameters element.
''' </summary>
Public Class Breaks
    Inherits Task

    ''' <summary>
    ''' Decimal, so fractional durations such as 1.5 are kept; ToString in ToXML and CDec in LoadXml
    ''' both follow the current culture, so a saved value reads back correctly under the same
    ''' culture settings.
    ''' </summary>
    Public Duration As Decimal = 1
    Public StartText As String = ""
    Public EndText As String = ""
    Public UserStartConfirmation As Boolean = True
    Public UserEndConfirmation As Boolean = True
    Public StartDuration As Integer = 1
    Public EndDuration As Integer = 1

    Public Sub New()
        Name = ""
        CategoryName = "Breaks & switches"
        SubCategoryName = "Breaks"
    End Sub


    ''' <summary>
    ''' Each setting is looked up by tag name, and a setting with no matching element keeps its
    ''' current value, so the field initializers act as defaults for partial XML.
    ''' </summary>
    Public Overrides Sub LoadXml(ByVal xmlParams As System.Xml.XmlElement)
        Dim nds As System.Xml.XmlNodeList
        Dim nd As System.Xml.XmlNode

        nds = xmlParams.GetElementsByTagName("Duration")
        For Each nd In nds
            ' GetElementsByTagName searches all descendants, so this ParentNode test limits the
            ' match to direct children; if several direct children share a name, the last one
            ' wins.
            If nd.ParentNode Is xmlParams Then
                Duration = CDec(nd.FirstChild.Value)
            End If
        Next


        nds = xmlParams.GetElementsByTagName("StartText")
        For Each nd In nds
            If nd.ParentNode Is xmlParams Then
                ' An element with no child node is how ToXML stores empty or whitespace-only text,
                ' so it maps back to an empty string.
                If nd.FirstChild Is Nothing Then
                    StartText = ""
                Else
                    StartText = nd.FirstChild.Value
                End If
            End If
        Next

        nds = xmlParams.GetElementsByTagName("EndText")
        For Each nd In nds
            If nd.ParentNode Is xmlParams Then
                If nd.FirstChild Is Nothing Then
                    EndText = ""
                Else
                    EndText = nd.FirstChild.Value
                End If
            End If
        Next


        nds = xmlParams.GetElementsByTagName("UserStartConfirmation")
        For Each nd In nds
            If nd.ParentNode Is xmlParams Then
                ' CBool parses the "True" and "False" text that Boolean.ToString writes in ToXML.
                UserStartConfirmation = CBool(nd.FirstChild.Value)
            End If
        Next


        nds = xmlParams.GetElementsByTagName("UserEndConfirmation")
        For Each nd In nds
            If nd.ParentNode Is xmlParams Then
                UserEndConfirmation = CBool(nd.FirstChild.Value)
            End If
        Next

        nds = xmlParams.GetElementsByTagName("StartDuration")
        For Each nd In nds
            If nd.ParentNode Is xmlParams Then
                StartDuration = CInt(nd.FirstChild.Value)
            End If
        Next

        nds = xmlParams.GetElementsByTagName("EndDuration")
        For Each nd In nds
            If nd.ParentNode Is xmlParams Then
                EndDuration = CInt(nd.FirstChild.Value)
            End If
        Next

    End Sub

    Public Overrides Function ToXML(ByVal xmlDocNode As System.Xml.XmlDocument) As System.Xml.XmlElement
        Dim xmlElementSelf, xmlElementParams, xmlElementTemp As System.Xml.XmlElement
        Dim xmlTextTemp As System.Xml.XmlText

        xmlElementSelf = MyBase.ToXML(xmlDocNode)

        ' The settings go under their own Parameters child, apart from the children the base class
        ' adds to the task element.
        xmlElementParams = xmlDocNode.CreateElement("Parameters")
        xmlElementSelf.AppendChild(xmlElementParams)

        xmlElementTemp = xmlDocNode.CreateElement("Duration")
        xmlTextTemp = xmlDocNode.CreateTextNode(Duration.ToString)
        xmlElementTemp.AppendChild(xmlTextTemp)
        xmlElementParams.AppendChild(xmlElementTemp)

        xmlElementTemp = xmlDocNode.CreateElement("StartText")
        ' Text is trimmed before saving, and blank or Nothing text leaves the element empty; for
        ' example "  Stretch  " is stored as "Stretch" and "   " as an empty StartText element.
        If StartText IsNot Nothing AndAlso StartText.Trim.Length > 0 Then
            xmlTextTemp = xmlDocNode.CreateTextNode(StartText.Trim)
            xmlElementTemp.AppendChild(xmlTextTemp)
        End If
        xmlElementParams.AppendChild(xmlElementTemp)

        xmlElementTemp = xmlDocNode.CreateElement("EndText")
        If EndText IsNot Nothing AndAlso EndText.Trim.Length > 0 Then
            xmlTextTemp = xmlDocNode.CreateTextNode(EndText.Trim)
            xmlElementTemp.AppendChild(xmlTextTemp)
        End If
        xmlElementParams.AppendChild(xmlElementTemp)

        xmlElementTemp = xmlDocNode.CreateElement("UserStartConfirmation")
        xmlTextTemp = xmlDocNode.CreateTextNode(UserStartConfirmation.ToString)
        xmlElementTemp.AppendChild(xmlTextTemp)
        xmlElementParams.AppendChild(xmlElementTemp)

        xmlElementTemp = xmlDocNode.CreateElement("UserEndConfirmation")
        xmlTextTemp = xmlDocNode.CreateTextNode(UserEndConfirmation.ToString)
        xmlElementTemp.AppendChild(xmlTextTemp)
        xmlElementParams.AppendChild(xmlElementTemp)

        xmlElementTemp = xmlDocNode.CreateElement("StartDuration")
        xmlTextTemp = xmlDocNode.CreateTextNode(StartDuration.ToString)
        xmlElementTemp.AppendChild(xmlTextTemp)
        xmlElementParams.AppendChild(xmlElementTemp)

        xmlElementTemp = xmlDocNode.CreateElement("EndDuration")
        xmlTextTemp = xmlDocNode.CreateTextNode(EndDuration.ToString)
        xmlElementTemp.AppendChild(xmlTextTemp)
        xmlElementParams.AppendChild(xmlElementTemp)

        ' The caller gets the Parameters element; the task element built by MyBase.ToXML is its
        ' ParentNode.
        Return xmlElementParams
    End Function
End Class
