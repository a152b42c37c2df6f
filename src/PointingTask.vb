Option Strict On
Option Explicit On
''' <summary>
''' Base for pointing tasks; adds the number of trials, trials per block and the time delay.
''' </summary>
Public Class PointingTask
    Inherits Evritra.Library.Task

    Public NoTrials As Integer
    Public NoBlockTrials As Integer
    Public TimeDelay As Integer

    ''' <summary>
    ''' Expects the Parameters element that ToXml returns; a missing element keeps the current
    ''' value.
    ''' </summary>
    Public Overrides Sub LoadXml(ByVal xmlParams As System.Xml.XmlElement)
        Dim ChildNode As System.Xml.XmlNode
        Dim ChildNodes As System.Xml.XmlNodeList

        MyBase.LoadXml(xmlParams)

        'Check for NoTrials Node in xml doc
        ChildNodes = xmlParams.GetElementsByTagName("NoTrials")
        For Each ChildNode In ChildNodes
            If ChildNode.ParentNode Is xmlParams Then
                NoTrials = CInt(ChildNode.FirstChild.Value)
            End If
        Next

        'Check for NoBlockTrials Node in xml doc
        ChildNodes = xmlParams.GetElementsByTagName("NoBlockTrials")
        For Each ChildNode In ChildNodes
            If ChildNode.ParentNode Is xmlParams Then
                NoBlockTrials = CInt(ChildNode.FirstChild.Value)
            End If
        Next

        'Check for TimeDelay Node in xml doc
        ChildNodes = xmlParams.GetElementsByTagName("TimeDelay")
        For Each ChildNode In ChildNodes
            If ChildNode.ParentNode Is xmlParams Then
                TimeDelay = CInt(ChildNode.FirstChild.Value)
            End If
        Next
    End Sub
    Protected Sub AssignPointingTaskValues(ByVal objPointingTask As PointingTask)
        Me.CategoryName = objPointingTask.CategoryName
        Me.SubCategoryName = objPointingTask.SubCategoryName
        Me.Name = objPointingTask.Name
        Me.NoTrials = objPointingTask.NoTrials
        Me.NoBlockTrials = objPointingTask.NoBlockTrials
        Me.TimeDelay = objPointingTask.TimeDelay
    End Sub
    ''' <summary>
    ''' One trial, one trial per block and no delay; SubCategoryName and Name are left for the
    ''' subclass to set.
    ''' </summary>
    Protected Sub LoadPointTaskDefaultValues()
        Me.CategoryName = "Pointing task"
        Me.NoTrials = 1
        Me.NoBlockTrials = 1
        Me.TimeDelay = 0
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

        '<NoTrials>
        xmlParamsNode = xmlDocNode.CreateElement("NoTrials")
        xmlTextNode = xmlDocNode.CreateTextNode(NoTrials.ToString)
        xmlParamsNode.AppendChild(xmlTextNode)

        xmlParams.AppendChild(xmlParamsNode)

        '<NoBlockTrials>
        xmlParamsNode = xmlDocNode.CreateElement("NoBlockTrials")
        xmlTextNode = xmlDocNode.CreateTextNode(NoBlockTrials.ToString)
        xmlParamsNode.AppendChild(xmlTextNode)

        xmlParams.AppendChild(xmlParamsNode)

        '<TimeDelay>
        xmlParamsNode = xmlDocNode.CreateElement("TimeDelay")
        xmlTextNode = xmlDocNode.CreateTextNode(TimeDelay.ToString)
        xmlParamsNode.AppendChild(xmlTextNode)

        xmlParams.AppendChild(xmlParamsNode)

        ' Returns the Parameters element, not the task element, so subclasses append their
        ' settings beside NoTrials, NoBlockTrials and TimeDelay.
        Return xmlParams
    End Function

End Class
