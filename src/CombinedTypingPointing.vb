' Pointing task tha relies on TargetAcquisition concept.
Public Class CombinedTypingPointing
    Inherits TargetAcquisition

    ''' <summary>
    ''' The constructor creates this object, and LoadXml and AssignCombinedDefaultValues keep it
    ''' non-null, because AssignCombinedValues and ToXml call into it without checking.
    ''' </summary>
    Public CombDrop As DropObject

    Public strFileName As String
    Public iBackspaceCount As Integer
    ''' <summary>
    ''' Saved as its number and read back with CInt, so renaming enum members leaves saved files
    ''' readable, but renumbering them changes what those files mean.
    ''' </summary>
    Public TypingRequirement As MyTypes.TypingRequirement
    Public iTypingPercent As Integer


    'Load from Xml
    Public Overrides Sub LoadXml(ByVal xmlParams As System.Xml.XmlElement)

        Dim xmlNodes As System.Xml.XmlNodeList
        Dim xmlNode As System.Xml.XmlNode

        'pointing Parameters
        MyBase.LoadXml(xmlParams)

        ' Recreates the drop object if it was cleared, so the nested LoadXml call below has an
        ' object to load into.
        If CombDrop Is Nothing Then
            CombDrop = New DropObject
        End If


        ' Only a CombDrop element that is a direct child is read, and that whole element is handed
        ' to DropObject.LoadXml.
        xmlNodes = xmlParams.GetElementsByTagName("CombDrop")
        For Each xmlNode In xmlNodes
            If xmlNode.ParentNode Is xmlParams Then
                CombDrop.LoadXml(CType(xmlNode, System.Xml.XmlElement))
            End If
        Next

        xmlNodes = xmlParams.GetElementsByTagName("strFileName")
        For Each xmlNode In xmlNodes
            If xmlNode.ParentNode Is xmlParams Then
                ' An empty element is how ToXml stores a blank file name.
                If xmlNode.FirstChild Is Nothing Then
                    strFileName = ""
                Else
                    strFileName = xmlNode.FirstChild.Value
                End If

            End If
        Next

        xmlNodes = xmlParams.GetElementsByTagName("iBackspaceCount")
        For Each xmlNode In xmlNodes
            If xmlNode.ParentNode Is xmlParams Then
                iBackspaceCount = CInt(xmlNode.FirstChild.Value)
            End If
        Next

        xmlNodes = xmlParams.GetElementsByTagName("TypingRequirement")
        For Each xmlNode In xmlNodes
            If xmlNode.ParentNode Is xmlParams Then
                ' Converts the digits that Enum.Format with "d" writes in ToXml back to the enum;
                ' a number with no named member still converts and is kept as it is.
                TypingRequirement = CType(CInt(xmlNode.FirstChild.Value), MyTypes.TypingRequirement)
            End If
        Next

        xmlNodes = xmlParams.GetElementsByTagName("iTypingPercent")
        For Each xmlNode In xmlNodes
            If xmlNode.ParentNode Is xmlParams Then
                iTypingPercent = CInt(xmlNode.FirstChild.Value)
            End If
        Next


    End Sub

    Sub New()
        CombDrop = New DropObject
    End Sub


    ''' <summary>
    ''' Copies another combined task into this one: the pointing settings through AssignValues, then
    ''' the typing fields, then the drop settings into this object's existing CombDrop.
    ''' </summary>
    Public Sub AssignCombinedValues(ByVal objCombinedTypingPointing As CombinedTypingPointing)

        'assign pointing variables
        AssignValues(objCombinedTypingPointing)

        'assign typing variables
        strFileName = objCombinedTypingPointing.strFileName
        iBackspaceCount = objCombinedTypingPointing.iBackspaceCount
        TypingRequirement = objCombinedTypingPointing.TypingRequirement
        iTypingPercent = objCombinedTypingPointing.iTypingPercent
        CombDrop.AssignValues(objCombinedTypingPointing.CombDrop)

    End Sub

    ''' <summary>
    ''' LoadDefaultValues runs first, so the names and typing defaults set after it take precedence.
    ''' CombDrop is replaced with a new object, so a reference to the old one held elsewhere no
    ''' longer follows this task.
    ''' </summary>
    Public Sub AssignCombinedDefaultValues()

        Call LoadDefaultValues()

        Me.CategoryName = "Keyboard task"
        Me.SubCategoryName = "Combined typing and pointing"
        Me.Name = ""
        CombDrop = New DropObject
        CombDrop.LoadDefaultValues()
        strFileName = ""
        iBackspaceCount = 0
        TypingRequirement = MyTypes.TypingRequirement.NoRequirement
        iTypingPercent = 80

    End Sub

    ''' <summary>
    ''' The settings are appended straight to the element returned by MyBase.ToXml, with no
    ''' Parameters wrapper, and that element is returned; LoadXml reads them as direct children of
    ''' the element it is given, the same element it passes to MyBase.LoadXml.
    ''' </summary>
    Public Overrides Function ToXml(ByVal xmlDocNode As System.Xml.XmlDocument) As System.Xml.XmlElement

        Dim xmlElementSelf As System.Xml.XmlElement  'A Task XML Element Structure
        Dim xmlElementTemp As System.Xml.XmlElement  'Temporary XML Element
        Dim xmlTextTemp As System.Xml.XmlText        'Temporary XML Text

        xmlElementSelf = MyBase.ToXml(xmlDocNode)

        xmlElementTemp = xmlDocNode.CreateElement("CombDrop")
        ' DropObject.ToXml fills the element passed to it, so the CombDrop wrapper is created here
        ' with the name LoadXml looks for.
        CombDrop.ToXml(xmlDocNode, xmlElementTemp)
        xmlElementSelf.AppendChild(xmlElementTemp)

        xmlElementTemp = xmlDocNode.CreateElement("strFileName")
        ' Blank or Nothing names become an empty element, and other names are trimmed; for example
        ' " a.txt " is stored as "a.txt".
        If strFileName IsNot Nothing AndAlso strFileName.Trim.Length > 0 Then
            xmlTextTemp = xmlDocNode.CreateTextNode(strFileName.Trim)
            xmlElementTemp.AppendChild(xmlTextTemp)
        End If
        xmlElementSelf.AppendChild(xmlElementTemp)


        xmlElementTemp = xmlDocNode.CreateElement("iBackspaceCount")
        xmlTextTemp = xmlDocNode.CreateTextNode(iBackspaceCount.ToString())
        xmlElementTemp.AppendChild(xmlTextTemp)
        xmlElementSelf.AppendChild(xmlElementTemp)


        xmlElementTemp = xmlDocNode.CreateElement("TypingRequirement")
        ' The "d" format writes the underlying integer rather than the member name, which is what
        ' the CInt in LoadXml expects.
        xmlTextTemp = xmlDocNode.CreateTextNode([Enum].Format(GetType(MyTypes.TypingRequirement), TypingRequirement, "d"))
        xmlElementTemp.AppendChild(xmlTextTemp)
        xmlElementSelf.AppendChild(xmlElementTemp)


        xmlElementTemp = xmlDocNode.CreateElement("iTypingPercent")
        xmlTextTemp = xmlDocNode.CreateTextNode(iTypingPercent.ToString())
        xmlElementTemp.AppendChild(xmlTextTemp)
        xmlElementSelf.AppendChild(xmlElementTemp)

        Return xmlElementSelf


    End Function

End Class
