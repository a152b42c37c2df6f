' Loads and saves a questionnaire task and its questions as XML. Questionnaire.LoadXml first runs
' the base task loader, then reads only the direct Questions, SummaryList, HardCopy and UrlValue
' children of the parameters element, building a Question subclass for each Question child from
' its Type attribute. Each question type loads and writes the shared Type, strQuestion and
' strQuestionId through the Question base class first, then adds its own fields after them.
' Questionnaire.ToXml mirrors the loader, placing everything under a Parameters element appended
' to the element the base task builds.
Imports System.Xml
Public Class Questionnaire
    Inherits Task

    ''' <summary>
    ''' Holds the loaded question objects in document order; ToXml casts each entry to Question and
    ''' relies on its override to pick the right element layout.
    ''' </summary>
    Public arrQDetails As ArrayList = New ArrayList
    ''' <summary>
    ''' Summary strings are addressed by position, through GetQSummaryList, so their order matters.
    ''' </summary>
    Public arrQSummaryList As ArrayList = New ArrayList
    Public bHardcopy As Boolean = False
    Public strUrl As String = String.Empty

    Public Sub New()
        Name = ""
        CategoryName = "Questionnaire"
        SubCategoryName = "Questionnaire"
    End Sub

    ''' <summary>
    ''' Appends at the end, so the new summary's index equals the count before the call.
    ''' </summary>
    Public Sub AddItem(ByVal strName As String)
        arrQSummaryList.Add(strName)
    End Sub
    ''' <summary>
    ''' sName is converted to an integer index, so "2" returns the third summary; non-numeric text
    ''' or an index outside the list throws.
    ''' </summary>
    Public Function GetQSummaryList(ByVal sName As String) As String
        Return CType(arrQSummaryList(CType(sName, Integer)), String)
    End Function
    ''' <summary>
    ''' Only the name and the summary list are taken over, and the list is assigned by reference, so
    ''' both questionnaires then share one ArrayList; questions, hard-copy flag and URL stay
    ''' unchanged.
    ''' </summary>
    Public Sub AssignQuestionnaireValues(ByVal objQuestionnaire As Questionnaire)
        Name = objQuestionnaire.Name
        arrQSummaryList = objQuestionnaire.arrQSummaryList
    End Sub

    ''' <summary>
    ''' Nothing here clears arrQDetails or arrQSummaryList, so loading into an already filled
    ''' questionnaire adds to what is there.
    ''' </summary>
    Public Overrides Sub LoadXml(ByVal xmlParams As XmlElement)
        ' purpose: parses an xml element and assigns the results to the Questionnaire
        'Load the base task
        MyBase.LoadXml(xmlParams)

#Region "Load Questionnaire Details"
        ' GetElementsByTagName searches all descendants, so the ParentNode test below is what
        ' limits reading to Questions elements that sit directly under xmlParams.
        Dim xmlNodeList As XmlNodeList = xmlParams.GetElementsByTagName("Questions")
        Dim xmlNode As XmlNode
        For Each xmlNode In xmlNodeList

            If xmlNode.ParentNode Is xmlParams Then
                Dim xmlNodeQ As XmlElement
                ' The loop variable is typed XmlElement, so every child of Questions has to be an
                ' element.
                For Each xmlNodeQ In xmlNode.ChildNodes
                    If xmlNodeQ.Name.Equals("Question") Then

                        ' A Type attribute that is missing or unmatched fits none of the branches
                        ' below, so that question is left out of arrQDetails.
                        Dim strType As String = xmlNodeQ.GetAttribute("Type")

                        ' The first four types are matched exactly and case-sensitively;
                        ' Instruction and Picture match by prefix, so a Type of "Instruction Text"
                        ' also becomes InstructionText.
                        If strType.Equals("Likert Scale") Then
                            Dim mySurveyLS As New LikertScale
                            mySurveyLS.LoadXml(xmlNodeQ)
                            arrQDetails.Add(mySurveyLS)
                        ElseIf strType.Equals("Multiple Choice") Then
                            Dim mySurveyMC As New MultipleChoice
                            mySurveyMC.LoadXml(xmlNodeQ)
                            arrQDetails.Add(mySurveyMC)
                        ElseIf strType.Equals("Fill In") Then
                            Dim mySurveyFI As New FillIn
                            mySurveyFI.LoadXml(xmlNodeQ)
                            arrQDetails.Add(mySurveyFI)
                        ElseIf strType.Equals("Rank Order") Then
                            Dim mySurveyRO As New RankOrder
                            mySurveyRO.LoadXml(xmlNodeQ)
                            arrQDetails.Add(mySurveyRO)
                        ElseIf strType.StartsWith("Instruction") Then
                            Dim objInsText As New InstructionText
                            objInsText.LoadXml(xmlNodeQ)
                            arrQDetails.Add(objInsText)
                        ElseIf strType.StartsWith("Picture") Then
                            Dim objPicture As New Picture
                            objPicture.LoadXml(xmlNodeQ)
                            arrQDetails.Add(objPicture)
                        End If
                    End If
                Next
            End If
        Next
#End Region
#Region "Load SummaryList"
        ' Summary elements with no child are skipped; ToXml writes blank summaries as empty
        ' elements, so a saved list "A", " ", "B" reloads as "A", "B" and index 2 no longer
        ' exists.
        xmlNodeList = xmlParams.GetElementsByTagName("SummaryList")


        For Each xmlNode In xmlNodeList

            If xmlNode.ParentNode Is xmlParams Then

                Dim xmlNodeS As XmlElement
                For Each xmlNodeS In xmlNode.ChildNodes

                    If xmlNodeS.Name.Equals("Summary") Then

                        If Not xmlNodeS.FirstChild Is Nothing Then
                            ' Value is the text of the first child; it is Nothing when that child
                            ' is an element rather than text.
                            Dim strSummary As String = xmlNodeS.FirstChild.Value
                            arrQSummaryList.Add(strSummary)
                        End If
                    End If
                Next
            End If
        Next
#End Region

#Region "Load HardCopy"
        xmlNodeList = xmlParams.GetElementsByTagName("HardCopy")


        For Each xmlNode In xmlNodeList

            If xmlNode.ParentNode Is xmlParams Then

                ' The text is converted to Boolean by VB's implicit conversion, which accepts the
                ' "True" or "False" that ToXml writes.
                bHardcopy = xmlNode.FirstChild.Value

            End If
        Next
#End Region

#Region "Load UrlValue"
        xmlNodeList = xmlParams.GetElementsByTagName("UrlValue")


        For Each xmlNode In xmlNodeList

            If xmlNode.ParentNode Is xmlParams Then

                ' An empty element reads as String.Empty. With several UrlValue children, the
                ' last one wins.
                If xmlNode.FirstChild Is Nothing Then
                    strUrl = String.Empty
                Else
                    strUrl = xmlNode.FirstChild.Value
                End If

            End If
        Next
#End Region

    End Sub

    ''' <summary>
    ''' The element returned is the Parameters element, not the task element from the base class;
    ''' Parameters is appended to the latter, so its ParentNode leads there.
    ''' </summary>
    Public Overrides Function ToXml(ByVal xmlDocNode As XmlDocument) As XmlElement
        Dim xmlNode As XmlElement = MyBase.ToXml(xmlDocNode)

        'Create the parameters node...
        Dim xmlParamNode As XmlElement = xmlDocNode.CreateElement("Parameters")
        xmlNode.AppendChild(xmlParamNode)


        Dim xmlElement As XmlElement = xmlDocNode.CreateElement("Questions")
        Dim m_Q As Question
        For Each m_Q In arrQDetails
            ' Each entry writes itself through its own ToXml override, so a LikertScale gets its
            ' extra children and a plain Question does not.
            xmlElement.AppendChild(m_Q.ToXml(xmlDocNode))
        Next
        xmlParamNode.AppendChild(xmlElement)

        xmlElement = xmlDocNode.CreateElement("SummaryList")
        Dim strText As String
        Dim xmlText As XmlText
        Dim xmlElementText As XmlElement
        For Each strText In arrQSummaryList
            xmlElementText = xmlDocNode.CreateElement("Summary")
            ' Summaries are trimmed on save, so "  a " reloads as "a", and whitespace-only text
            ' yields an empty Summary element.
            If strText.Trim.Length > 0 Then
                xmlText = xmlDocNode.CreateTextNode(strText.Trim)
                xmlElementText.AppendChild(xmlText)
            End If
            xmlElement.AppendChild(xmlElementText)
        Next
        xmlParamNode.AppendChild(xmlElement)

        xmlElement = xmlDocNode.CreateElement("HardCopy")
        ' Boolean.ToString writes "True" or "False", the same text the loader converts back.
        xmlText = xmlDocNode.CreateTextNode(bHardcopy.ToString)
        xmlElement.AppendChild(xmlText)
        xmlParamNode.AppendChild(xmlElement)

        xmlElement = xmlDocNode.CreateElement("UrlValue")
        ' Unlike the summaries, the URL is written untrimmed.
        xmlText = xmlDocNode.CreateTextNode(strUrl)
        xmlElement.AppendChild(xmlText)
        xmlParamNode.AppendChild(xmlElement)

        Return xmlParamNode
    End Function
End Class

''' <summary>
''' Base class for all question types; subclasses call MyBase.LoadXml and MyBase.ToXml first, so
''' Type, strQuestion and strQuestionId always precede the subclass fields.
''' </summary>
Public Class Question
    Public strQuestion As String
    Public strQuestionId As String
    Public Type As String

    Public Overridable Sub LoadXml(ByVal xmlQuestion As XmlElement)
        ' The Type attribute overwrites whatever the subclass constructor set.
        Type = xmlQuestion.GetAttribute("Type")
        Dim xmlNodeList As XmlNodeList = xmlQuestion.GetElementsByTagName("strQuestion")
        Dim xmlNode As XmlNode
        ' Only direct children count; if several strQuestion children exist the last one wins, and
        ' an empty one gives "".
        For Each xmlNode In xmlNodeList
            If xmlNode.ParentNode Is xmlQuestion Then
                If xmlNode.FirstChild Is Nothing Then
                    strQuestion = ""
                Else
                    strQuestion = xmlNode.FirstChild.Value
                End If
            End If
        Next

        xmlNodeList = xmlQuestion.GetElementsByTagName("strQuestionId")
        For Each xmlNode In xmlNodeList
            If xmlNode.ParentNode Is xmlQuestion Then
                If xmlNode.FirstChild Is Nothing Then
                    strQuestionId = ""
                Else
                    strQuestionId = xmlNode.FirstChild.Value
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' strQuestion and strQuestionId must not be Nothing here because of the Trim calls; the
    ''' subclass constructors set both to "".
    ''' </summary>
    Public Overridable Function ToXml(ByVal xmlDocNode As XmlDocument) As XmlElement
        Dim xmlQuestion As XmlElement = xmlDocNode.CreateElement("Question")
        Dim xmlAttribute As XmlAttribute = xmlDocNode.CreateAttribute("Type")
        xmlAttribute.Value = Type
        xmlQuestion.Attributes.Append(xmlAttribute)

        Dim xmlElement As XmlElement = xmlDocNode.CreateElement("strQuestion")
        Dim xmlText As XmlText
        ' Blank text gives an empty element, which LoadXml reads back as "".
        If strQuestion.Trim.Length > 0 Then
            xmlText = xmlDocNode.CreateTextNode(strQuestion.Trim)
            xmlElement.AppendChild(xmlText)
        End If
        xmlQuestion.AppendChild(xmlElement)

        xmlElement = xmlDocNode.CreateElement("strQuestionId")
        If strQuestionId.Trim.Length > 0 Then
            xmlText = xmlDocNode.CreateTextNode(strQuestionId.Trim)
            xmlElement.AppendChild(xmlText)
        End If
        xmlQuestion.AppendChild(xmlElement)

        Return xmlQuestion
    End Function
End Class

Public Class LikertScale
    Inherits Question

    Public Answer As Short = 0
    Public iTotalPoints As Short = 0
    Public strDescriptor As String = ""

    'SurveyLikertScale Class Constructor
    Public Sub New()
        strQuestion = ""
        strQuestionId = ""
        Type = "Likert Scale"
    End Sub

    ''' <summary>
    ''' Every field but Type is copied, and Type is already "Likert Scale" from the constructor.
    ''' </summary>
    Public Sub AssignLikertScaleValues(ByVal objLikertScale As LikertScale)
        ' Copy the strQuestionId with strQuestion.
        strQuestionId = objLikertScale.strQuestionId
        strQuestion = objLikertScale.strQuestion
        iTotalPoints = objLikertScale.iTotalPoints
        strDescriptor = objLikertScale.strDescriptor
        Answer = objLikertScale.Answer
    End Sub

    Public Overrides Sub LoadXml(ByVal xmlQuestion As XmlElement)
        MyBase.LoadXml(xmlQuestion)

        Dim xmlNodeList As XmlNodeList = xmlQuestion.GetElementsByTagName("Answer")
        Dim xmlNode As XmlNode
        For Each xmlNode In xmlNodeList
            If xmlNode.ParentNode Is xmlQuestion Then
                If xmlNode.FirstChild Is Nothing Then
                    Answer = 0
                Else
                    ' The text is converted to Short implicitly: "3" gives 3, fractional text is
                    ' rounded, so "3.6" gives 4, and non-numeric text or a value beyond Short's
                    ' range throws.
                    Answer = xmlNode.FirstChild.Value
                End If
            End If
        Next

        xmlNodeList = xmlQuestion.GetElementsByTagName("iTotalPoints")
        For Each xmlNode In xmlNodeList
            If xmlNode.ParentNode Is xmlQuestion Then
                If xmlNode.FirstChild Is Nothing Then
                    iTotalPoints = 0
                Else
                    ' Same implicit Short conversion as Answer, with 0 for an empty element.
                    iTotalPoints = xmlNode.FirstChild.Value
                End If
            End If
        Next


        xmlNodeList = xmlQuestion.GetElementsByTagName("strDescriptor")
        For Each xmlNode In xmlNodeList
            If xmlNode.ParentNode Is xmlQuestion Then
                If xmlNode.FirstChild Is Nothing Then
                    strDescriptor = ""
                Else
                    strDescriptor = xmlNode.FirstChild.Value
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Answer and iTotalPoints are always written, even when 0, while strDescriptor is trimmed and
    ''' left empty when blank.
    ''' </summary>
    Public Overrides Function ToXml(ByVal xmlDocNode As XmlDocument) As XmlElement
        Dim xmlQuestion As XmlElement = MyBase.ToXml(xmlDocNode)
        Dim xmlElement As XmlElement = xmlDocNode.CreateElement("Answer")
        Dim xmlText As XmlText = xmlDocNode.CreateTextNode(Answer.ToString)
        xmlElement.AppendChild(xmlText)
        xmlQuestion.AppendChild(xmlElement)

        xmlElement = xmlDocNode.CreateElement("iTotalPoints")
        xmlText = xmlDocNode.CreateTextNode(iTotalPoints.ToString)
        xmlElement.AppendChild(xmlText)
        xmlQuestion.AppendChild(xmlElement)

        xmlElement = xmlDocNode.CreateElement("strDescriptor")
        If strDescriptor.Trim.Length > 0 Then
            xmlText = xmlDocNode.CreateTextNode(strDescriptor.Trim)
            xmlElement.AppendChild(xmlText)
        End If
        xmlQuestion.AppendChild(xmlElement)

        Return xmlQuestion
    End Function
End Class

Public Class MultipleChoice
    Inherits Question

    Public iChoiceNo As Short = 0
    Public strAnswer As String = ""
    Public strChoicesText As String = ""
    ''' <summary>
    ''' Defaults to True, and LoadXml also sets True when the boolMulti element is empty, so only
    ''' explicit "False" text turns it off.
    ''' </summary>
    Public boolMulti As Boolean = True

    'SurveyMultipe Choice Class Constructor
    Public Sub New()
        strQuestion = ""
        strQuestionId = ""
        Type = "Multiple Choice"

    End Sub

    ''' <summary>
    ''' Copies every field but Type, which the constructor has already set to "Multiple Choice".
    ''' </summary>
    Public Sub AssignMultipleChoiceValues(ByVal objMultipleChoice As MultipleChoice)
        ' Copy the strQuestionId also with strQuestion.

        strQuestionId = objMultipleChoice.strQuestionId
        strQuestion = objMultipleChoice.strQuestion
        iChoiceNo = objMultipleChoice.iChoiceNo
        strAnswer = objMultipleChoice.strAnswer
        strChoicesText = objMultipleChoice.strChoicesText
        boolMulti = objMultipleChoice.boolMulti

    End Sub

    Public Overrides Sub LoadXml(ByVal xmlQuestion As XmlElement)
        MyBase.LoadXml(xmlQuestion)

        Dim xmlNodeList As XmlNodeList = xmlQuestion.GetElementsByTagName("iChoiceNo")
        Dim xmlNode As XmlNode
        For Each xmlNode In xmlNodeList
            If xmlNode.ParentNode Is xmlQuestion Then
                If xmlNode.FirstChild Is Nothing Then
                    iChoiceNo = 0
                Else
                    ' Implicit Short conversion as in LikertScale: "2" gives 2, non-numeric text
                    ' throws.
                    iChoiceNo = xmlNode.FirstChild.Value
                End If
            End If
        Next

        xmlNodeList = xmlQuestion.GetElementsByTagName("strAnswer")
        For Each xmlNode In xmlNodeList
            If xmlNode.ParentNode Is xmlQuestion Then
                If xmlNode.FirstChild Is Nothing Then
                    strAnswer = ""
                Else
                    strAnswer = xmlNode.FirstChild.Value
                End If
            End If
        Next

        xmlNodeList = xmlQuestion.GetElementsByTagName("strChoicesText")
        For Each xmlNode In xmlNodeList
            If xmlNode.ParentNode Is xmlQuestion Then
                If xmlNode.FirstChild Is Nothing Then
                    strChoicesText = ""
                Else
                    strChoicesText = xmlNode.FirstChild.Value
                End If
            End If
        Next

        xmlNodeList = xmlQuestion.GetElementsByTagName("boolMulti")
        For Each xmlNode In xmlNodeList
            If xmlNode.ParentNode Is xmlQuestion Then
                If xmlNode.FirstChild Is Nothing Then
                    boolMulti = True
                Else
                    ' Convert.ToBoolean accepts "True" or "False" in any case, matching what ToXml
                    ' writes; any other text throws.
                    boolMulti = Convert.ToBoolean(xmlNode.FirstChild.Value)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Order after the base children is iChoiceNo, strAnswer, strChoicesText, boolMulti; the two
    ''' strings are trimmed and written as empty elements when blank.
    ''' </summary>
    Public Overrides Function ToXml(ByVal xmlDocNode As XmlDocument) As XmlElement
        Dim xmlQuestion As XmlElement = MyBase.ToXml(xmlDocNode)
        Dim xmlElement As XmlElement = xmlDocNode.CreateElement("iChoiceNo")
        Dim xmlText As XmlText = xmlDocNode.CreateTextNode(iChoiceNo.ToString)
        xmlElement.AppendChild(xmlText)
        xmlQuestion.AppendChild(xmlElement)

        xmlElement = xmlDocNode.CreateElement("strAnswer")
        If strAnswer.Trim.Length > 0 Then
            xmlText = xmlDocNode.CreateTextNode(strAnswer.Trim)
            xmlElement.AppendChild(xmlText)
        End If
        xmlQuestion.AppendChild(xmlElement)

        xmlElement = xmlDocNode.CreateElement("strChoicesText")
        If strChoicesText.Trim.Length > 0 Then
            xmlText = xmlDocNode.CreateTextNode(strChoicesText.Trim)
            xmlElement.AppendChild(xmlText)
        End If
        xmlQuestion.AppendChild(xmlElement)

        xmlElement = xmlDocNode.CreateElement("boolMulti")
        xmlText = xmlDocNode.CreateTextNode(boolMulti.ToString)
        xmlElement.AppendChild(xmlText)
        xmlQuestion.AppendChild(xmlElement)

        Return xmlQuestion
    End Function
End Class
