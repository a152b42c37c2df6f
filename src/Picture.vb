Option Strict On
Option Explicit On

''' <summary>
''' Picture question has no fields of its own; loading and saving are handled entirely by Question.
''' </summary>
Public Class Picture
    Inherits Evritra.Library.Question
    Public Sub New()
        MyBase.strQuestion = ""
        MyBase.strQuestionId = ""
        MyBase.Type = "Picture"
    End Sub
    ''' <summary>
    ''' Copies id and question text only; Type stays "Picture".
    ''' </summary>
    Public Sub AssignPictureValues(ByVal objPicture As Picture)
        MyBase.strQuestionId = objPicture.strQuestionId
        MyBase.strQuestion = objPicture.strQuestion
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
