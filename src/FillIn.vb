' Fill-in question that adds an answer text and an integer data type to the library Question.
' LoadXml and ToXml each let the base handle the shared fields first, then read or write the
' Answer and nDataType child elements, so the tag names used in both methods must match.
Option Strict On
Option Explicit On
Public Class FillIn
    Inherits Evritra.Library.Question
    Public Answer As String
    Public nDataType As Integer
    Public Sub New()
        MyBase.strQuestion = ""
        MyBase.strQuestionId = ""
        MyBase.Type = "Fill In"
        Answer = ""
        nDataType = 0
    End Sub
    ''' <summary>
    ''' Copies id, question text, answer and data type from another FillIn; Type is not copied,
    ''' since the constructor already set it.
    ''' </summary>
    Public Sub AssignFillInValues(ByVal objFillIn As FillIn)
        MyBase.strQuestionId = objFillIn.strQuestionId
        MyBase.strQuestion = objFillIn.strQuestion
        Answer = objFillIn.Answer
        nDataType = objFillIn.nDataType
    End Sub
    'Initializes an object with the xml object information
    Public Overrides Sub LoadXml(ByVal xmlQuestion As System.Xml.XmlElement)
        Dim ChildNode As System.Xml.XmlNode
        Dim ChildNodes As System.Xml.XmlNodeList

        MyBase.LoadXml(xmlQuestion)

        'Check for Answer Node in xml doc
        ChildNodes = xmlQuestion.GetElementsByTagName("Answer")
        For Each ChildNode In ChildNodes
            If ChildNode.ParentNode Is xmlQuestion Then
                ' An empty element has no text child and is read as "".
                If ChildNode.FirstChild Is Nothing Then
                    Answer = ""
                Else
                    Answer = ChildNode.FirstChild.Value
                End If
            End If
        Next

        'Check for nDataType Node in xml doc
        ChildNodes = xmlQuestion.GetElementsByTagName("nDataType")
        For Each ChildNode In ChildNodes
            If ChildNode.ParentNode Is xmlQuestion Then
                If ChildNode.FirstChild Is Nothing Then
                    nDataType = 0
                Else
                    ' CInt parses the text, for example "3" gives 3; non-numeric text throws
                    ' InvalidCastException.
                    nDataType = CInt(ChildNode.FirstChild.Value)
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

        '<Answer>
        xmlElementNode = xmlDocNode.CreateElement("Answer")
        ' The answer is written trimmed; a blank answer gives an empty <Answer/>, which LoadXml
        ' reads back as "".
        If Answer.Trim.Length > 0 Then
            xmlTextNode = xmlDocNode.CreateTextNode(Answer.Trim)
            xmlElementNode.AppendChild(xmlTextNode)
        End If
        xmlElement.AppendChild(xmlElementNode)

        '<nDataType>
        xmlElementNode = xmlDocNode.CreateElement("nDataType")
        ' A value of 0 or below is written as an empty element, which LoadXml reads back as 0.
        If nDataType > 0 Then
            xmlTextNode = xmlDocNode.CreateTextNode(nDataType.ToString)
            xmlElementNode.AppendChild(xmlTextNode)
        End If
        xmlElement.AppendChild(xmlElementNode)
        Return xmlElement
    End Function
End Class
