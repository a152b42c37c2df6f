' Rank-order question that adds an item count, descriptor, chip-assignment flag, chip count and
' answer string to the library Question. LoadXml lets the base read the shared fields, then takes
' each extra field from a direct child element of the same name. An empty element yields the
' field's default. ToXml appends the same five elements, in field order, to the element the base
' builds, so the two methods round-trip through those tag names.
Option Strict On
Option Explicit On
Public Class RankOrder
    Inherits Evritra.Library.Question
    ''' <summary>
    ''' The item and chip counts are Short, so text above 32767 makes the CType in LoadXml throw
    ''' OverflowException.
    ''' </summary>
    Public iTotalItems As Short
    Public strDescriptor As String
    Public bChipAssign As Boolean
    Public iTotalChips As Short
    Public strAnswer As String
    Public Sub New()
        MyBase.strQuestion = ""
        MyBase.strQuestionId = ""
        MyBase.Type = "Rank Order"
        iTotalItems = 0
        strDescriptor = ""
        bChipAssign = False
        iTotalChips = 0
        strAnswer = ""
    End Sub
    ''' <summary>
    ''' Copies every field but Type, which the constructor already set to "Rank Order".
    ''' </summary>
    Public Sub AssignRankOrderValues(ByVal objRankOrder As RankOrder)
        MyBase.strQuestionId = objRankOrder.strQuestionId
        MyBase.strQuestion = objRankOrder.strQuestion
        iTotalItems = objRankOrder.iTotalItems
        strDescriptor = objRankOrder.strDescriptor
        bChipAssign = objRankOrder.bChipAssign
        iTotalChips = objRankOrder.iTotalChips
        strAnswer = objRankOrder.strAnswer
    End Sub

    'Initializes an object with the xml object information
    Public Overrides Sub LoadXml(ByVal xmlQuestion As System.Xml.XmlElement)
        Dim ChildNode As System.Xml.XmlNode
        Dim ChildNodes As System.Xml.XmlNodeList

        ' The base handles the shared question fields; only the five extra fields are read below.
        MyBase.LoadXml(xmlQuestion)

        'Check for iTotalItems Node in xml doc
        ChildNodes = xmlQuestion.GetElementsByTagName("iTotalItems")
        For Each ChildNode In ChildNodes
            ' Only direct children count, since GetElementsByTagName also returns nested matches;
            ' the last direct match wins.
            If ChildNode.ParentNode Is xmlQuestion Then
                If ChildNode.FirstChild Is Nothing Then
                    iTotalItems = 0
                Else
                    ' The text is parsed, for example "5" gives 5; non-numeric text throws
                    ' InvalidCastException.
                    iTotalItems = CType(ChildNode.FirstChild.Value, Short)
                End If
            End If
        Next

        'Check for strDescriptor Node in xml doc
        ChildNodes = xmlQuestion.GetElementsByTagName("strDescriptor")
        For Each ChildNode In ChildNodes
            If ChildNode.ParentNode Is xmlQuestion Then
                If ChildNode.FirstChild Is Nothing Then
                    strDescriptor = ""
                Else
                    strDescriptor = ChildNode.FirstChild.Value
                End If
            End If
        Next

        'Check for bChipAssign Node in xml doc
        ChildNodes = xmlQuestion.GetElementsByTagName("bChipAssign")
        For Each ChildNode In ChildNodes
            If ChildNode.ParentNode Is xmlQuestion Then
                If ChildNode.FirstChild Is Nothing Then
                    bChipAssign = False
                Else
                    ' Accepts "True" and "False", as ToXml writes them, and numeric text, where
                    ' "0" gives False and any other number gives True.
                    bChipAssign = CType(ChildNode.FirstChild.Value, Boolean)
                End If
            End If
        Next

        'Check for iTotalChips Node in xml doc
        ChildNodes = xmlQuestion.GetElementsByTagName("iTotalChips")
        For Each ChildNode In ChildNodes
            If ChildNode.ParentNode Is xmlQuestion Then
                If ChildNode.FirstChild Is Nothing Then
                    iTotalChips = 0
                Else
                    iTotalChips = CType(ChildNode.FirstChild.Value, Short)
                End If
            End If
        Next

        'Check for strAnswer Node in xml doc
        ChildNodes = xmlQuestion.GetElementsByTagName("strAnswer")
        For Each ChildNode In ChildNodes
            If ChildNode.ParentNode Is xmlQuestion Then
                If ChildNode.FirstChild Is Nothing Then
                    strAnswer = ""
                Else
                    strAnswer = ChildNode.FirstChild.Value
                End If
            End If
        Next
    End Sub

    'Takes the object and creates the xml element for them
    Public Overrides Function ToXml(ByVal xmlDocNode As System.Xml.XmlDocument) As System.Xml.XmlElement
        Dim xmlElement As System.Xml.XmlElement
        Dim xmlElementNode As System.Xml.XmlElement
        Dim xmlTextNode As System.Xml.XmlText

        xmlElement = MyBase.ToXml(xmlDocNode)

        '<iTotalItems>
        xmlElementNode = xmlDocNode.CreateElement("iTotalItems")
        ' Both counts and the flag are always written, even at 0 or False, so reading them back
        ' never hits the empty-element branch.
        xmlTextNode = xmlDocNode.CreateTextNode(iTotalItems.ToString)
        xmlElementNode.AppendChild(xmlTextNode)

        xmlElement.AppendChild(xmlElementNode)

        '<strDescriptor>
        xmlElementNode = xmlDocNode.CreateElement("strDescriptor")
        ' Written trimmed, so surrounding whitespace is lost; a blank descriptor becomes an empty
        ' element, read back as "".
        If strDescriptor.Trim.Length > 0 Then
            xmlTextNode = xmlDocNode.CreateTextNode(strDescriptor.Trim)
            xmlElementNode.AppendChild(xmlTextNode)
        End If
        xmlElement.AppendChild(xmlElementNode)

        '<bChipAssign>
        xmlElementNode = xmlDocNode.CreateElement("bChipAssign")
        ' Boolean.ToString yields "True" or "False", which the CType in LoadXml parses.
        xmlTextNode = xmlDocNode.CreateTextNode(bChipAssign.ToString)
        xmlElementNode.AppendChild(xmlTextNode)

        xmlElement.AppendChild(xmlElementNode)

        '<iTotalChips>
        xmlElementNode = xmlDocNode.CreateElement("iTotalChips")
        xmlTextNode = xmlDocNode.CreateTextNode(iTotalChips.ToString)
        xmlElementNode.AppendChild(xmlTextNode)

        xmlElement.AppendChild(xmlElementNode)

        '<strAnswer>
        xmlElementNode = xmlDocNode.CreateElement("strAnswer")
        ' Same rule as the descriptor: trimmed text, or an empty element when blank.
        If strAnswer.Trim.Length > 0 Then
            xmlTextNode = xmlDocNode.CreateTextNode(strAnswer.Trim)
            xmlElementNode.AppendChild(xmlTextNode)
        End If
        xmlElement.AppendChild(xmlElementNode)

        Return xmlElement
    End Function
End Class
