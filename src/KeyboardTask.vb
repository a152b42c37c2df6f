' Keyboard task settings that add block and trial counts to the library Task and move them to and
' from XML. LoadXml reads NoTrials and NoBlocks only from direct children of the element it is
' given. ToXml creates a Parameters element under the base result, writes both counts into it and
' returns Parameters itself. The protected helpers let subclasses copy these values or set their
' defaults.
Option Strict On
Option Explicit On
Public Class KeyboardTask
    Inherits Evritra.Library.Task

    Public NoBlocks As Integer
    Public NoTrials As Integer

    Public Overrides Sub LoadXml(ByVal xmlParams As System.Xml.XmlElement)
        Dim ChildNode As System.Xml.XmlNode
        Dim ChildNodes As System.Xml.XmlNodeList

        'Check for NoTrials Node in xml doc
        ChildNodes = xmlParams.GetElementsByTagName("NoTrials")
        For Each ChildNode In ChildNodes
            If ChildNode.ParentNode Is xmlParams Then
                ' Expects a text child; CInt turns "3" into 3, and the last direct child with this
                ' tag wins.
                NoTrials = CInt(ChildNode.FirstChild.Value)
            End If
        Next

        'Check for NoBlocks Node in xml doc
        ChildNodes = xmlParams.GetElementsByTagName("NoBlocks")
        For Each ChildNode In ChildNodes
            If ChildNode.ParentNode Is xmlParams Then
                NoBlocks = CInt(ChildNode.FirstChild.Value)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Copies category, subcategory, name and both counts from another KeyboardTask.
    ''' </summary>
    Protected Sub KeyBoardTaskAssignValues(ByVal objKeyoardtask As KeyboardTask)
        Me.CategoryName = objKeyoardtask.CategoryName
        Me.SubCategoryName = objKeyoardtask.SubCategoryName
        Me.Name = objKeyoardtask.Name
        Me.NoBlocks = objKeyoardtask.NoBlocks
        Me.NoTrials = objKeyoardtask.NoTrials
    End Sub
    ''' <summary>
    ''' Sets only category and the counts, leaving SubCategoryName and Name to the caller, as
    ''' TypingTask does.
    ''' </summary>
    Protected Sub AssignKeyboardDefaultValues()
        Me.CategoryName = "Keyboard task"
        Me.NoBlocks = 1
        Me.NoTrials = 1
    End Sub
    'Takes the object and creates the xml element for them
    Public Overrides Function ToXml(ByVal xmlDocNode As System.Xml.XmlDocument) As System.Xml.XmlElement
        Dim xmlParams As System.Xml.XmlElement
        Dim xmlParamsNode As System.Xml.XmlElement
        Dim xmlTask As System.Xml.XmlElement
        Dim xmlTextNode As System.Xml.XmlText

        xmlTask = MyBase.ToXml(xmlDocNode)

        'Parameters
        xmlParams = xmlDocNode.CreateElement("Parameters")

        xmlTask.AppendChild(xmlParams)

        '<NoBlocks>
        xmlParamsNode = xmlDocNode.CreateElement("NoBlocks")
        ' Both counts are always written, even when 0, so LoadXml always finds text to parse.
        xmlTextNode = xmlDocNode.CreateTextNode(NoBlocks.ToString)
        xmlParamsNode.AppendChild(xmlTextNode)

        xmlParams.AppendChild(xmlParamsNode)

        '<NoTrials>
        xmlParamsNode = xmlDocNode.CreateElement("NoTrials")
        xmlTextNode = xmlDocNode.CreateTextNode(NoTrials.ToString)
        xmlParamsNode.AppendChild(xmlTextNode)

        xmlParams.AppendChild(xmlParamsNode)


        ' Returns the Parameters element rather than the task element, so anything a caller
        ' appends to the result lands inside Parameters.
        Return xmlParams
    End Function

End Class
