' Writes a session station into an XML element the caller supplies, and copies its contents into
' another station. ToXml sets the Name attribute, then appends a SessionConditions and a
' SessionParticipants element, each holding one child per list entry that the entry fills through
' its own ToXml. AssignValues copies the name and hands every condition and participant to the
' target's list Add methods.
Imports System.Xml
Public Class SessionStation
    Inherits Station

#Region "Public Datamembers"
    Public ConditionList As New SessionConditions
    Public ParticipantList As New SessionParticipants
#End Region

#Region "Methods"
    ''' <summary>
    ''' The caller creates the station element and decides where it goes; this only fills it, and
    ''' condition children always come before participant children.
    ''' </summary>
    Public Sub ToXml(ByVal xmlDocNode As XmlDocument, ByVal xmlStationNode As XmlElement)
        ' purpose: writes a session station to XML
        'Store the Station's Name
        Dim xmlAttribute As XmlAttribute = xmlDocNode.CreateAttribute("Name")
        xmlAttribute.Value = Name
        xmlStationNode.Attributes.Append(xmlAttribute)
        Dim xmlConditionsNode As XmlElement = xmlDocNode.CreateElement("SessionConditions")
        ' The container is appended even when ConditionList is empty, so an empty list gives an
        ' empty SessionConditions element rather than no element.
        xmlStationNode.AppendChild(xmlConditionsNode)

        'Loop through the condition list and add a condition node as a child
        Dim myConditionEnumerator As IEnumerator = ConditionList.GetEnumerator
        myConditionEnumerator.Reset()
        Dim xmlConditionNode As XmlElement
        Dim MyCondition As SessionCondition
        While (myConditionEnumerator.MoveNext())
            xmlConditionNode = xmlDocNode.CreateElement("SessionCondition")
            ' Current is untyped, so this assignment needs every entry in ConditionList to be a
            ' SessionCondition; the participant loop below needs the same of ParticipantList.
            MyCondition = MyConditionEnumerator.current
            MyCondition.ToXml(xmlDocNode, xmlConditionNode)
            xmlConditionsNode.AppendChild(xmlConditionNode)
        End While

        Dim xmlParticipantsNode As XmlElement = xmlDocNode.CreateElement("SessionParticipants")
        xmlStationNode.AppendChild(xmlParticipantsNode)

        Dim myParticipantEnumerator As IEnumerator = ParticipantList.GetEnumerator
        myParticipantEnumerator.Reset()
        Dim xmlParticipantNode As XmlElement
        Dim MyParticipant As SessionParticipant
        While (myParticipantEnumerator.MoveNext())
            xmlParticipantNode = xmlDocNode.CreateElement("SessionParticipant")
            MyParticipant = MyParticipantEnumerator.current
            MyParticipant.ToXml(xmlDocNode, xmlParticipantNode)
            xmlParticipantsNode.AppendChild(xmlParticipantNode)
        End While
    End Sub

    ''' <summary>
    ''' The target's lists are not cleared before the Add calls, so anything they already hold stays
    ''' alongside the copied entries.
    ''' </summary>
    Public Sub AssignValues(ByVal objSessionStation As SessionStation)
        ' purpose: copies this session station into the given session station
        objSessionStation.Name = Name

        Dim MySessionConditionData As SessionCondition
        For Each MySessionConditionData In ConditionList
            objSessionStation.ConditionList.Add(MySessionConditionData)
        Next

        Dim MySessionParticipant As SessionParticipant
        For Each MySessionParticipant In ParticipantList

            objSessionStation.ParticipantList.Add(MySessionParticipant)

        Next
    End Sub
#End Region
End Class
