''' <summary>
''' Holds the settings of a participant switch task (schedule and station flags, a prompt flag with
''' a message, a confirmation flag, a text value and a decimal delay) and converts them to and from
''' XML. ToXML writes one element per setting into a Parameters child of the base task element and
''' returns that Parameters child. LoadXml reads the same tag names as direct children of the
''' element it receives. AssignValueTo copies all seven settings, along with the name and both
''' category names, onto another instance.
''' </summary>
Public Class ParticipantSwitch
    Inherits Task

    Public IncludeSchedule As Boolean = True
    Public PromptSwitch As Boolean = False
    Public Message As String = ""
    Public IncludeStation As Boolean = False
    Public Confirmation As Boolean = False
    Public Str As String = ""
    ''' <summary>
    ''' Decimal, so fractional delays such as 0.5 are kept; ToString and CDec both use the current
    ''' culture, so the saved text reads back correctly under the same culture settings.
    ''' </summary>
    Public Delay As Decimal = 0D


    Public Sub New()
        Name = ""
        CategoryName = "Breaks & switches"
        SubCategoryName = "Participant switch"

    End Sub

    ''' <summary>
    ''' Copies from this object into the argument, not the other way round; of the base class
    ''' fields, only the name and the two category names are copied.
    ''' </summary>
    Public Sub AssignValueTo(ByVal objSwitch As ParticipantSwitch)
        objSwitch.Name = Me.Name
        objSwitch.CategoryName = Me.CategoryName
        objSwitch.SubCategoryName = Me.SubCategoryName

        objSwitch.IncludeSchedule = Me.IncludeSchedule
        objSwitch.PromptSwitch = Me.PromptSwitch
        objSwitch.Message = Me.Message
        objSwitch.IncludeStation = Me.IncludeStation
        objSwitch.Confirmation = Me.Confirmation
        objSwitch.Str = Me.Str
        objSwitch.Delay = Me.Delay


    End Sub

    ''' <summary>
    ''' A setting keeps its current value when its element is missing, so the field initializers act
    ''' as defaults; when several direct children share a name, the last one wins.
    ''' </summary>
    Public Overrides Sub LoadXml(ByVal xmlParams As System.Xml.XmlElement)
        Dim nds As System.Xml.XmlNodeList
        Dim nd As System.Xml.XmlNode


        nds = xmlParams.GetElementsByTagName("IncludeSchedule")
        For Each nd In nds
            ' GetElementsByTagName searches all descendants, so this ParentNode test ignores
            ' same-named elements deeper in the tree.
            If nd.ParentNode Is xmlParams Then
                ' CBool parses the "True" and "False" text that Boolean.ToString writes in ToXML.
                IncludeSchedule = CBool(nd.FirstChild.Value)
            End If
        Next

        nds = xmlParams.GetElementsByTagName("PromptSwitch")
        For Each nd In nds
            If nd.ParentNode Is xmlParams Then
                PromptSwitch = CBool(nd.FirstChild.Value)
            End If
        Next

        nds = xmlParams.GetElementsByTagName("Message")
        For Each nd In nds
            If nd.ParentNode Is xmlParams Then
                ' An empty element means empty text, which is how ToXML stores a blank Message.
                If nd.FirstChild Is Nothing Then
                    Message = ""
                Else
                    Message = nd.FirstChild.Value
                End If
            End If
        Next

        nds = xmlParams.GetElementsByTagName("IncludeStation")
        For Each nd In nds
            If nd.ParentNode Is xmlParams Then
                IncludeStation = CBool(nd.FirstChild.Value)
            End If
        Next

        nds = xmlParams.GetElementsByTagName("Confirmation")
        For Each nd In nds
            If nd.ParentNode Is xmlParams Then
                Confirmation = CBool(nd.FirstChild.Value)
            End If
        Next

        nds = xmlParams.GetElementsByTagName("Str")
        For Each nd In nds
            If nd.ParentNode Is xmlParams Then
                ' As with Message, an empty element stands for empty text.
                If nd.FirstChild Is Nothing Then
                    Str = ""
                Else
                    Str = nd.FirstChild.Value
                End If
            End If
        Next

        nds = xmlParams.GetElementsByTagName("Delay")
        For Each nd In nds
            If nd.ParentNode Is xmlParams Then
                Delay = CDec(nd.FirstChild.Value)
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

        xmlElementTemp = xmlDocNode.CreateElement("IncludeSchedule")
        xmlTextTemp = xmlDocNode.CreateTextNode(IncludeSchedule.ToString)
        xmlElementTemp.AppendChild(xmlTextTemp)
        xmlElementParams.AppendChild(xmlElementTemp)


        xmlElementTemp = xmlDocNode.CreateElement("PromptSwitch")
        xmlTextTemp = xmlDocNode.CreateTextNode(PromptSwitch.ToString)
        xmlElementTemp.AppendChild(xmlTextTemp)
        xmlElementParams.AppendChild(xmlElementTemp)

        xmlElementTemp = xmlDocNode.CreateElement("Message")
        ' Message is trimmed before saving, and blank or Nothing text leaves the element empty;
        ' for example " Please switch " is stored as "Please switch".
        If Message IsNot Nothing AndAlso Message.Trim.Length > 0 Then
            xmlTextTemp = xmlDocNode.CreateTextNode(Message.Trim)
            xmlElementTemp.AppendChild(xmlTextTemp)
        End If
        xmlElementParams.AppendChild(xmlElementTemp)

        xmlElementTemp = xmlDocNode.CreateElement("IncludeStation")
        xmlTextTemp = xmlDocNode.CreateTextNode(IncludeStation.ToString)
        xmlElementTemp.AppendChild(xmlTextTemp)
        xmlElementParams.AppendChild(xmlElementTemp)

        xmlElementTemp = xmlDocNode.CreateElement("Confirmation")
        xmlTextTemp = xmlDocNode.CreateTextNode(Confirmation.ToString)
        xmlElementTemp.AppendChild(xmlTextTemp)
        xmlElementParams.AppendChild(xmlElementTemp)

        xmlElementTemp = xmlDocNode.CreateElement("Str")
        If Str IsNot Nothing AndAlso Str.Trim.Length > 0 Then
            xmlTextTemp = xmlDocNode.CreateTextNode(Str.Trim)
            xmlElementTemp.AppendChild(xmlTextTemp)
        End If
        xmlElementParams.AppendChild(xmlElementTemp)


        xmlElementTemp = xmlDocNode.CreateElement("Delay")
        xmlTextTemp = xmlDocNode.CreateTextNode(Delay.ToString)
        xmlElementTemp.AppendChild(xmlTextTemp)
        xmlElementParams.AppendChild(xmlElementTemp)

        ' Returns the Parameters element, whose ParentNode is the task element built by
        ' MyBase.ToXML.
        Return xmlElementParams
    End Function


End Class
