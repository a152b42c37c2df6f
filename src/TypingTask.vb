' Typing task settings that add a source file name, a backspace count, three MyTypes enum choices,
' a countdown, a time delay and a typing percent to KeyboardTask. LoadXml and ToXml let the base
' handle the block and trial counts first, then read or write each field as a direct child
' element. Enums are written as their numeric values and read back through CInt, so the numbers
' behind enum members must stay stable. AssignTypingDefaultValues and AssignValues first call the
' matching KeyboardTask helper, then set the typing fields.
Option Strict On
Option Explicit On
Public Class TypingTask
    Inherits Evritra.Library.KeyboardTask
    Public strFileName As String
    Public iBackspaceCount As Integer
    Public DisplayOrder As MyTypes.DisplayOrder
    Public BlockTransitionMode As MyTypes.BlockTransitionMode
    Public TypingRequirement As MyTypes.TypingRequirement
    Public iCountdown As Integer
    Public iTimeDelay As Integer
    Public iTypingPercent As Integer

    Public Overrides Sub LoadXml(ByVal xmlParams As System.Xml.XmlElement)
        Dim ChildNode As System.Xml.XmlNode
        Dim ChildNodes As System.Xml.XmlNodeList

        ' The base reads NoTrials and NoBlocks from this same element, so the typing fields are
        ' expected as their siblings.
        MyBase.LoadXml(xmlParams)

        ChildNodes = xmlParams.GetElementsByTagName("strFileName")
        For Each ChildNode In ChildNodes
            If ChildNode.ParentNode Is xmlParams Then
                ' An empty <strFileName/>, which ToXml writes for a blank name, is read back as
                ' "".
                If ChildNode.FirstChild Is Nothing Then
                    strFileName = ""
                Else
                    strFileName = ChildNode.FirstChild.Value
                End If
            End If
        Next

        'Check for iBackspace Node in xml doc
        ChildNodes = xmlParams.GetElementsByTagName("iBackspaceCount")
        For Each ChildNode In ChildNodes
            If ChildNode.ParentNode Is xmlParams Then
                ' Expects a text child; CInt turns "4" into 4, and the last direct match wins.
                iBackspaceCount = CInt(ChildNode.FirstChild.Value)
            End If
        Next

        ChildNodes = xmlParams.GetElementsByTagName("DisplayOrder")
        For Each ChildNode In ChildNodes
            If ChildNode.ParentNode Is xmlParams Then
                ' Numeric text becomes an Integer and is then cast to the enum; the cast does not
                ' check that the number is a defined member.
                DisplayOrder = CType(CInt(ChildNode.FirstChild.Value), Evritra.Library.MyTypes.DisplayOrder)
            End If
        Next

        ChildNodes = xmlParams.GetElementsByTagName("BlockTransitionMode")
        For Each ChildNode In ChildNodes
            If ChildNode.ParentNode Is xmlParams Then
                BlockTransitionMode = CType(CInt(ChildNode.FirstChild.Value), Evritra.Library.MyTypes.BlockTransitionMode)
            End If
        Next

        ChildNodes = xmlParams.GetElementsByTagName("TypingRequirement")
        For Each ChildNode In ChildNodes
            If ChildNode.ParentNode Is xmlParams Then
                ' Same numeric-to-enum conversion as DisplayOrder and BlockTransitionMode,
                ' matching the "d" format that ToXml writes.
                TypingRequirement = CType(CInt(ChildNode.FirstChild.Value), Evritra.Library.MyTypes.TypingRequirement)
            End If
        Next

        'Check for iCountdown Node in xml doc
        ChildNodes = xmlParams.GetElementsByTagName("iCountdown")
        For Each ChildNode In ChildNodes
            If ChildNode.ParentNode Is xmlParams Then
                ' Countdown, delay and typing percent are plain integers parsed with CInt;
                ' non-numeric text throws InvalidCastException.
                iCountdown = CInt(ChildNode.FirstChild.Value)
            End If
        Next

        'Check for iTimeDelay Node in xml doc
        ChildNodes = xmlParams.GetElementsByTagName("iTimeDelay")
        For Each ChildNode In ChildNodes
            If ChildNode.ParentNode Is xmlParams Then
                iTimeDelay = CInt(ChildNode.FirstChild.Value)
            End If
        Next

        ChildNodes = xmlParams.GetElementsByTagName("iTypingPercent")
        For Each ChildNode In ChildNodes
            If ChildNode.ParentNode Is xmlParams Then
                iTypingPercent = CInt(ChildNode.FirstChild.Value)
            End If
        Next
    End Sub
    Public Sub AssignValues(ByVal objTypingTask As TypingTask)
        ' The base helper copies category, subcategory, name and both counts before the typing
        ' fields are copied.
        KeyBoardTaskAssignValues(objTypingTask)
        strFileName = objTypingTask.strFileName
        iBackspaceCount = objTypingTask.iBackspaceCount
        DisplayOrder = objTypingTask.DisplayOrder
        BlockTransitionMode = objTypingTask.BlockTransitionMode
        TypingRequirement = objTypingTask.TypingRequirement
        iCountdown = objTypingTask.iCountdown
        iTimeDelay = objTypingTask.iTimeDelay
        iTypingPercent = objTypingTask.iTypingPercent
    End Sub
    Public Sub AssignTypingDefaultValues()
        ' Sets the keyboard defaults first (category, one block, one trial), then the typing
        ' subcategory and a blank name, so the name must be filled in later.
        AssignKeyboardDefaultValues()
        Me.SubCategoryName = "Typing"
        Me.Name = ""
        strFileName = ""
        iBackspaceCount = 0
        ' The defaults are random display order, no block transition and no typing requirement,
        ' with every number set to 0.
        DisplayOrder = MyTypes.DisplayOrder.Random
        BlockTransitionMode = MyTypes.BlockTransitionMode.NoTransition
        TypingRequirement = MyTypes.TypingRequirement.NoRequirement
        iCountdown = 0
        iTimeDelay = 0
        iTypingPercent = 0
    End Sub
    Public Overrides Function ToXml(ByVal xmlDocNode As System.Xml.XmlDocument) As System.Xml.XmlElement
        Dim xmlParamsNode As System.Xml.XmlElement
        Dim xmlTask As System.Xml.XmlElement
        Dim xmlTextNode As System.Xml.XmlText

        xmlTask = MyBase.ToXml(xmlDocNode)

        '<strFileName>
        xmlParamsNode = xmlDocNode.CreateElement("strFileName")
        ' strFileName has no initializer and is Nothing until loaded, defaulted or copied, so it
        ' is checked before Trim; a blank name writes an empty element.
        If Not strFileName Is Nothing AndAlso _
           strFileName.Trim.Length > 0 Then
            xmlTextNode = xmlDocNode.CreateTextNode(strFileName.Trim)
            xmlParamsNode.AppendChild(xmlTextNode)
        End If

        xmlTask.AppendChild(xmlParamsNode)

        '<iBackspace>
        xmlParamsNode = xmlDocNode.CreateElement("iBackspaceCount")
        ' The backspace count is always written, even 0, because LoadXml parses it without an
        ' empty-element check.
        xmlTextNode = xmlDocNode.CreateTextNode(iBackspaceCount.ToString)
        xmlParamsNode.AppendChild(xmlTextNode)

        xmlTask.AppendChild(xmlParamsNode)

        '<DisplayOrder>
        xmlParamsNode = xmlDocNode.CreateElement("DisplayOrder")

        ' Format "d" writes the enum's underlying integer, for example "2", which LoadXml parses
        ' back with CInt; writing member names would break that parse.
        xmlTextNode = xmlDocNode.CreateTextNode([Enum].Format(GetType(MyTypes.DisplayOrder), DisplayOrder, "d"))

        xmlParamsNode.AppendChild(xmlTextNode)

        xmlTask.AppendChild(xmlParamsNode)

        '<BlockTransitionMode>
        xmlParamsNode = xmlDocNode.CreateElement("BlockTransitionMode")

        xmlTextNode = xmlDocNode.CreateTextNode([Enum].Format(GetType(MyTypes.BlockTransitionMode), BlockTransitionMode, "d"))

        xmlParamsNode.AppendChild(xmlTextNode)

        xmlTask.AppendChild(xmlParamsNode)

        '<TypingRequirement>
        xmlParamsNode = xmlDocNode.CreateElement("TypingRequirement")

        xmlTextNode = xmlDocNode.CreateTextNode([Enum].Format(GetType(MyTypes.TypingRequirement), TypingRequirement, "d"))

        xmlParamsNode.AppendChild(xmlTextNode)

        xmlTask.AppendChild(xmlParamsNode)

        '<iCountdown>
        xmlParamsNode = xmlDocNode.CreateElement("iCountdown")
        ' Countdown, delay and percent are always written as integers, even when 0.
        xmlTextNode = xmlDocNode.CreateTextNode(iCountdown.ToString)
        xmlParamsNode.AppendChild(xmlTextNode)

        xmlTask.AppendChild(xmlParamsNode)

        '<iTimeDelay>
        xmlParamsNode = xmlDocNode.CreateElement("iTimeDelay")
        xmlTextNode = xmlDocNode.CreateTextNode(iTimeDelay.ToString)
        xmlParamsNode.AppendChild(xmlTextNode)

        xmlTask.AppendChild(xmlParamsNode)

        '<iTypingPercent>
        xmlParamsNode = xmlDocNode.CreateElement("iTypingPercent")
        xmlTextNode = xmlDocNode.CreateTextNode(iTypingPercent.ToString)
        xmlParamsNode.AppendChild(xmlTextNode)

        xmlTask.AppendChild(xmlParamsNode)

        ' Returns the base result, the Parameters element, with the typing elements appended after
        ' NoBlocks and NoTrials.
        Return xmlTask
    End Function

End Class
