Option Strict On
Option Explicit On
''' <summary>
''' Instruction text has no fields of its own; its text is the base strQuestion, and XML is handled
''' entirely by Question.
''' </summary>
Public Class InstructionText
    Inherits Evritra.Library.Question
    Public Sub New()
        MyBase.strQuestion = ""
        MyBase.strQuestionId = ""
        MyBase.Type = "Instruction Text"
    End Sub
    ''' <summary>
    ''' Copies id and text only; Type stays "Instruction Text".
    ''' </summary>
    Public Sub AssignInstructionValues(ByVal objInstruction As InstructionText)
        MyBase.strQuestionId = objInstruction.strQuestionId
        MyBase.strQuestion = objInstruction.strQuestion
    End Sub
    'Initializes an object with the xml object information
    Public Overrides Sub LoadXml(ByVal xmlQuestion As System.Xml.XmlElement)
        MyBase.LoadXml(xmlQuestion)
    End Sub
    'Takes the object and creates the xml element for them
    Public Overrides Function ToXml(ByVal xmlDocNode As System.Xml.XmlDocument) As System.Xml.XmlElement
        Return MyBase.ToXml(xmlDocNode)
    End Function
End Class
