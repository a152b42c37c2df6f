''' <summary>
''' Defines the settings of two pointing tasks (drag-and-drop and target acquisition) and the data
''' of a study schedule, and moves them to and from XML. The two task classes extend PointingTask:
''' LoadXml runs the base first and then reads its own direct-child elements, ToXml appends its
''' elements to the element the base returns, and the assign methods copy fields one by one into
''' fresh Drag/Drop objects. A StudySchedule holds an array of Session, and each Session holds a
''' SessionStations collection. When written out, loops are bounded by the stored session and
''' station counts rather than by the collections, so those counts must match the content. The
''' CollectionBase wrappers find items by case-insensitive name and act on the first match.
''' </summary>
Public Class DragDrop
    Inherits PointingTask

    ''' <summary>
    ''' Must be non-Nothing before ToXml, which calls Drag.ToXml without a check. LoadXml,
    ''' LoadDragDropDefaultValues and AssignDragDropValues all leave it set.
    ''' </summary>
    Public Drag As DragObject
    Public Drop As DropObject
    Public IncludeTrajData As Boolean
    Public TrajTimeBased As Boolean
    Public IncludeTA As Boolean
    ''' <summary>
    ''' LoadXml sets 10 when the element is present but empty. When the element is absent, the field
    ''' keeps its current value, which is 0 on a new instance, because no default method here sets
    ''' it.
    ''' </summary>
    Public TrajSampRate As Integer

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' GetElementsByTagName searches all descendants, so each loop keeps only nodes whose parent is
    ''' xmlParams. This stops same-named elements nested inside Drag or Drop from overwriting
    ''' top-level settings. If a top-level tag repeats, the last one wins. A missing tag leaves the
    ''' field as it was.
    ''' </summary>
    Public Overrides Sub LoadXml(ByVal xmlParams As System.Xml.XmlElement)
        MyBase.LoadXml(xmlParams)

        ' The existing Drag is loaded into, not replaced, and one is created only when none
        ' exists. As a result Drag is non-Nothing after this method even if the XML has no Drag
        ' element.
        If Drag Is Nothing Then
            Drag = New DragObject
        End If
        Dim NodeList As System.Xml.XmlNodeList
        Dim Node As System.Xml.XmlNode
        NodeList = xmlParams.GetElementsByTagName("Drag")
        For Each Node In NodeList
            If Node.ParentNode Is xmlParams Then
                Drag.LoadXml(Node)
            End If
        Next

        If Drop Is Nothing Then
            Drop = New DropObject
        End If

        NodeList = xmlParams.GetElementsByTagName("Drop")
        For Each Node In NodeList
            If Node.ParentNode Is xmlParams Then
                Drop.LoadXml(Node)
            End If
        Next

        NodeList = xmlParams.GetElementsByTagName("IncludeTrajData")
        For Each Node In NodeList
            If Node.ParentNode Is xmlParams Then
                ' CBool reads back the "True"/"False" text that ToXml writes. The element must
                ' have a text child here, because an empty element makes FirstChild Nothing and
                ' this line then throws.
                IncludeTrajData = CBool(Node.FirstChild.Value)
            End If
        Next

        NodeList = xmlParams.GetElementsByTagName("TrajTimeBased")
        For Each Node In NodeList
            If Node.ParentNode Is xmlParams Then
                TrajTimeBased = CBool(Node.FirstChild.Value)
            End If
        Next

        NodeList = xmlParams.GetElementsByTagName("TrajSampRate")
        For Each Node In NodeList
            If Node.ParentNode Is xmlParams Then
                ' An empty <TrajSampRate/> has no FirstChild, so the rate falls back to 10 instead
                ' of failing in CInt.
                If Node.FirstChild Is Nothing Then
                    TrajSampRate = 10
                Else
                    TrajSampRate = CInt(Node.FirstChild.Value)
                End If
            End If
        Next

        NodeList = xmlParams.GetElementsByTagName("IncludeTA")
        For Each Node In NodeList
            If Node.ParentNode Is xmlParams Then
                IncludeTA = CBool(Node.FirstChild.Value)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Resets the base task through LoadPointTaskDefaultValues, then replaces Drag and Drop with
    ''' new objects that hold their own defaults. IncludeTrajData, TrajTimeBased, IncludeTA and
    ''' TrajSampRate are left unchanged.
    ''' </summary>
    Public Sub LoadDragDropDefaultValues()
        LoadPointTaskDefaultValues()
        SubCategoryName = "Drag and drop"
        Name = ""

        Drag = New DragObject
        Drop = New DropObject
        Drag.LoadDefaultValues()
        Drop.LoadDefaultValues()
    End Sub

    ''' <summary>
    ''' Copies from the argument into this instance. Drag and Drop are rebuilt as new objects and
    ''' filled from the source's objects, so afterwards the two tasks do not share them. The base
    ''' fields go through AssignPointingTaskValues.
    ''' </summary>
    Public Sub AssignDragDropValues(ByVal objItemDrapDrop As DragDrop)
        AssignPointingTaskValues(objItemDrapDrop)
        Drag = New DragObject
        Drag.AssignValues(objItemDrapDrop.Drag)
        Drop = New DropObject
        Drop.AssignValues(objItemDrapDrop.Drop)
        IncludeTrajData = objItemDrapDrop.IncludeTrajData
        TrajTimeBased = objItemDrapDrop.TrajTimeBased
        IncludeTA = objItemDrapDrop.IncludeTA
        TrajSampRate = objItemDrapDrop.TrajSampRate
    End Sub

    ''' <summary>
    ''' Appends Drag, Drop and the four settings, in this order, under the element built by the
    ''' base. LoadXml finds elements by tag name, so the order does not matter for reading back.
    ''' Booleans are written with ToString, giving "True" or "False".
    ''' </summary>
    Overrides Function ToXml(ByVal xmlDocNode As System.Xml.XmlDocument) As System.Xml.XmlElement

        Dim xmlElemNode As Xml.XmlElement
        Dim xmlNode As System.Xml.XmlElement
        xmlNode = MyBase.ToXml(xmlDocNode)

        xmlElemNode = xmlDocNode.CreateElement("Drag")
        Drag.ToXml(xmlDocNode, xmlElemNode)
        xmlNode.AppendChild(xmlElemNode)

        xmlElemNode = xmlDocNode.CreateElement("Drop")
        Drop.ToXml(xmlDocNode, xmlElemNode)
        xmlNode.AppendChild(xmlElemNode)

        Dim xmlTextNode As System.Xml.XmlText

        xmlElemNode = xmlDocNode.CreateElement("IncludeTrajData")
        xmlTextNode = xmlDocNode.CreateTextNode(IncludeTrajData.ToString)
        xmlElemNode.AppendChild(xmlTextNode)
        xmlNode.AppendChild(xmlElemNode)

        xmlElemNode = xmlDocNode.CreateElement("TrajTimeBased")
        xmlTextNode = xmlDocNode.CreateTextNode(TrajTimeBased.ToString)
        xmlElemNode.AppendChild(xmlTextNode)
        xmlNode.AppendChild(xmlElemNode)

        xmlElemNode = xmlDocNode.CreateElement("TrajSampRate")
        xmlTextNode = xmlDocNode.CreateTextNode(TrajSampRate.ToString)
        xmlElemNode.AppendChild(xmlTextNode)
        xmlNode.AppendChild(xmlElemNode)

        xmlElemNode = xmlDocNode.CreateElement("IncludeTA")
        xmlTextNode = xmlDocNode.CreateTextNode(IncludeTA.ToString)
        xmlElemNode.AppendChild(xmlTextNode)
        xmlNode.AppendChild(xmlElemNode)

        Return xmlNode

    End Function
End Class

''' <summary>
''' Same load/write/copy pattern as DragDrop, but holds only a Drop target, plus a starting-point
''' mode, three axis flags, and Size and Distance kept as free text.
''' </summary>
Public Class TargetAcquisition
    Inherits PointingTask
    Public Drop As DropObject
    ''' <summary>
    ''' ToXml writes this in numeric form ("d"), and LoadXml turns that text back into the enum with
    ''' CType. A new instance starts at value 0, which is AngleMode.Random.
    ''' </summary>
    Public StartingPoint As MyTypes.AngleMode
    Public AxisVertical As Boolean
    Public AxisHorizon As Boolean
    Public AxisDiagonal As Boolean
    ''' <summary>
    ''' Kept as strings and written trimmed. For example, "  12 " is written as
    ''' &lt;Size&gt;12&lt;/Size&gt; and loads back as "12". A blank value or Nothing is written as
    ''' an empty &lt;Size/&gt;, which loads back as "". LoadDefaultValues sets "0".
    ''' </summary>
    Public Size As String
    Public Distance As String
    Public IncludeTrajData As Boolean
    Public TrajTimeBased As Boolean
    Public TrajSampRate As Integer

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Follows the same direct-child rule as DragDrop.LoadXml, so the Drop element's own children
    ''' are never mistaken for task settings.
    ''' </summary>
    Public Overrides Sub LoadXml(ByVal xmlParams As System.Xml.XmlElement)
        MyBase.LoadXml(xmlParams)
        If Drop Is Nothing Then
            Drop = New DropObject
        End If
        Dim NodeList As System.Xml.XmlNodeList
        Dim Node As System.Xml.XmlNode
        NodeList = xmlParams.GetElementsByTagName("Drop")
        For Each Node In NodeList
            If Node.ParentNode Is xmlParams Then
                Drop.LoadXml(Node)
            End If
        Next
        NodeList = xmlParams.GetElementsByTagName("StartingPoint")
        For Each Node In NodeList
            If Node.ParentNode Is xmlParams Then
                ' Expects the numeric text that ToXml writes. An empty StartingPoint element has
                ' no FirstChild and throws here.
                StartingPoint = CType(Node.FirstChild.Value, MyTypes.AngleMode)
            End If
        Next
        NodeList = xmlParams.GetElementsByTagName("AxisVertical")
        For Each Node In NodeList
            If Node.ParentNode Is xmlParams Then
                AxisVertical = CBool(Node.FirstChild.Value)
            End If
        Next
        NodeList = xmlParams.GetElementsByTagName("AxisHorizon")
        For Each Node In NodeList
            If Node.ParentNode Is xmlParams Then
                AxisHorizon = CBool(Node.FirstChild.Value)
            End If
        Next
        NodeList = xmlParams.GetElementsByTagName("AxisDiagonal")
        For Each Node In NodeList
            If Node.ParentNode Is xmlParams Then
                AxisDiagonal = CBool(Node.FirstChild.Value)
            End If
        Next

        NodeList = xmlParams.GetElementsByTagName("Size")
        For Each Node In NodeList
            If Node.ParentNode Is xmlParams Then
                ' Size and Distance handle an empty element by setting "", which matches what
                ' ToXml writes for a blank value.
                If Node.FirstChild Is Nothing Then
                    Size = ""
                Else
                    Size = Node.FirstChild.Value
                End If
            End If
        Next

        NodeList = xmlParams.GetElementsByTagName("Distance")
        For Each Node In NodeList
            If Node.ParentNode Is xmlParams Then
                If Node.FirstChild Is Nothing Then
                    Distance = ""
                Else
                    Distance = Node.FirstChild.Value
                End If
            End If
        Next
        NodeList = xmlParams.GetElementsByTagName("IncludeTrajData")
        For Each Node In NodeList
            If Node.ParentNode Is xmlParams Then
                IncludeTrajData = CBool(Node.FirstChild.Value)
            End If
        Next
        NodeList = xmlParams.GetElementsByTagName("TrajTimeBased")
        For Each Node In NodeList
            If Node.ParentNode Is xmlParams Then
                TrajTimeBased = CBool(Node.FirstChild.Value)
            End If
        Next
        NodeList = xmlParams.GetElementsByTagName("TrajSampRate")
        For Each Node In NodeList
            If Node.ParentNode Is xmlParams Then
                If Node.FirstChild Is Nothing Then
                    TrajSampRate = 10
                Else
                    TrajSampRate = CInt(Node.FirstChild.Value)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sets only the base defaults, the names, a new default Drop, and "0" for Size and Distance.
    ''' StartingPoint, the axis flags and the trajectory settings keep their current values.
    ''' </summary>
    Public Sub LoadDefaultValues()
        LoadPointTaskDefaultValues()
        Name = ""
        SubCategoryName = "Target acquisition"
        Drop = New DropObject
        Drop.LoadDefaultValues()
        Size = "0"
        Distance = "0"
    End Sub

    ''' <summary>
    ''' Copies the base task fields, Drop and the other settings from objItemTargetAcq into this
    ''' instance.
    ''' </summary>
    Public Sub AssignValues(ByVal objItemTargetAcq As TargetAcquisition)
        ' Inherited fields are copied one by one here, not through AssignPointingTaskValues as
        ' DragDrop does, so only these six inherited fields are carried over.
        CategoryName = objItemTargetAcq.CategoryName
        SubCategoryName = objItemTargetAcq.SubCategoryName
        Name = objItemTargetAcq.Name
        NoTrials = objItemTargetAcq.NoTrials
        NoBlockTrials = objItemTargetAcq.NoBlockTrials
        TimeDelay = objItemTargetAcq.TimeDelay
        ' A new DropObject is filled from the source, so the two tasks do not share the same Drop.
        Drop = New DropObject
        Drop.AssignValues(objItemTargetAcq.Drop)
        StartingPoint = objItemTargetAcq.StartingPoint
        AxisVertical = objItemTargetAcq.AxisVertical
        AxisHorizon = objItemTargetAcq.AxisHorizon
        AxisDiagonal = objItemTargetAcq.AxisDiagonal
        Size = objItemTargetAcq.Size
        Distance = objItemTargetAcq.Distance
        IncludeTrajData = objItemTargetAcq.IncludeTrajData
        TrajTimeBased = objItemTargetAcq.TrajTimeBased
        TrajSampRate = objItemTargetAcq.TrajSampRate
    End Sub
    ''' <summary>
    ''' Drop must be set before this call, because it is written without a Nothing check. Its
    ''' element is appended first, followed by the remaining settings in a fixed order.
    ''' </summary>
    Overrides Function ToXml(ByVal xmlDocNode As System.Xml.XmlDocument) As System.Xml.XmlElement
        Dim xmlElemNode As Xml.XmlElement
        Dim xmlNode As System.Xml.XmlElement
        xmlNode = MyBase.ToXml(xmlDocNode)

        xmlElemNode = xmlDocNode.CreateElement("Drop")
        Drop.ToXml(xmlDocNode, xmlElemNode)
        xmlNode.AppendChild(xmlElemNode)

        Dim xmlTextNode As System.Xml.XmlText
        xmlElemNode = xmlDocNode.CreateElement("StartingPoint")
        xmlTextNode = xmlDocNode.CreateTextNode(StartingPoint.ToString("d"))
        xmlElemNode.AppendChild(xmlTextNode)
        xmlNode.AppendChild(xmlElemNode)

        xmlElemNode = xmlDocNode.CreateElement("AxisVertical")
        xmlTextNode = xmlDocNode.CreateTextNode(AxisVertical.ToString)
        xmlElemNode.AppendChild(xmlTextNode)
        xmlNode.AppendChild(xmlElemNode)

        xmlElemNode = xmlDocNode.CreateElement("AxisHorizon")
        xmlTextNode = xmlDocNode.CreateTextNode(AxisHorizon.ToString)
        xmlElemNode.AppendChild(xmlTextNode)
        xmlNode.AppendChild(xmlElemNode)

        xmlElemNode = xmlDocNode.CreateElement("AxisDiagonal")
        xmlTextNode = xmlDocNode.CreateTextNode(AxisDiagonal.ToString)
        xmlElemNode.AppendChild(xmlTextNode)
        xmlNode.AppendChild(xmlElemNode)

        xmlElemNode = xmlDocNode.CreateElement("Size")

        ' Trim is applied both to test for blank and to write the text, so a whitespace-only Size
        ' produces an empty element instead of spaces.
        If Size IsNot Nothing AndAlso Size.Trim.Length > 0 Then
            xmlTextNode = xmlDocNode.CreateTextNode(Size.Trim)
            xmlElemNode.AppendChild(xmlTextNode)
        End If
        xmlNode.AppendChild(xmlElemNode)

        xmlElemNode = xmlDocNode.CreateElement("Distance")
        If Distance IsNot Nothing AndAlso Distance.Trim.Length > 0 Then
            xmlTextNode = xmlDocNode.CreateTextNode(Distance.Trim)
            xmlElemNode.AppendChild(xmlTextNode)
        End If
        xmlNode.AppendChild(xmlElemNode)

        xmlElemNode = xmlDocNode.CreateElement("IncludeTrajData")
        xmlTextNode = xmlDocNode.CreateTextNode(IncludeTrajData.ToString)
        xmlElemNode.AppendChild(xmlTextNode)
        xmlNode.AppendChild(xmlElemNode)

        xmlElemNode = xmlDocNode.CreateElement("TrajTimeBased")
        xmlTextNode = xmlDocNode.CreateTextNode(TrajTimeBased.ToString)
        xmlElemNode.AppendChild(xmlTextNode)
        xmlNode.AppendChild(xmlElemNode)

        xmlElemNode = xmlDocNode.CreateElement("TrajSampRate")
        xmlTextNode = xmlDocNode.CreateTextNode(TrajSampRate.ToString)
        xmlElemNode.AppendChild(xmlTextNode)
        xmlNode.AppendChild(xmlElemNode)

        Return xmlNode
    End Function
End Class

Public Class Participant
    Public Name As String

    Public Sub New()
        MyBase.New()
    End Sub
End Class

Public Class Station
    Public Name As String
    Sub New()
        MyBase.New()
    End Sub
End Class

''' <summary>
''' Base class for ConditionData and SessionCondition. The collections below match on its Name with
''' ToLower on both sides, so an item whose Name is Nothing throws during those lookups.
''' </summary>
Public Class Condition
    Public Name As String
    Sub New()
        MyBase.New()
    End Sub
End Class

Public Class ConditionData
    Inherits Condition
    Public Type As String

    Public Sub New(ByVal sName As String, ByVal sType As String)
        MyBase.New()
        Name = sName
        Type = sType
    End Sub

    ''' <summary>
    ''' Writes Name and Type as attributes onto an element the caller creates and attaches. This
    ''' method adds no element of its own.
    ''' </summary>
    Public Sub Toxml(ByVal xmlDocNode As System.Xml.XmlDocument, ByVal xmlConditionNode As System.Xml.XmlElement)
        Dim xmlAttribute As System.Xml.XmlAttribute
        xmlAttribute = xmlDocNode.CreateAttribute("Name")
        xmlAttribute.Value = Name
        xmlConditionNode.Attributes.Append(xmlAttribute)
        xmlAttribute = xmlDocNode.CreateAttribute("Type")
        xmlAttribute.Value = Type
        xmlConditionNode.Attributes.Append(xmlAttribute)
    End Sub
End Class
''' <summary>
''' Typed wrapper over CollectionBase for ConditionData. Names are compared without regard to case.
''' </summary>
Public Class ConditionList
    Inherits CollectionBase
    Public Function Add(ByVal NewCondition As ConditionData) As Integer
        InnerList.Add(NewCondition)
    End Function

    Public Sub Remove(ByVal Name As String)
        Dim MyCondition As ConditionData
        ' The loop exits right after InnerList.Remove. This removes only the first match, and it
        ' also stops enumerating a list that was just changed, which would otherwise throw on the
        ' next step.
        For Each MyCondition In InnerList
            If MyCondition.Name.ToLower = Name.ToLower Then
                InnerList.Remove(MyCondition)
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the first item whose name matches without regard to case, or Nothing when none does.
    ''' </summary>
    Public Function GetCondition(ByVal Name As String) As ConditionData
        Dim MyCondition As ConditionData
        For Each MyCondition In InnerList
            If MyCondition.Name.ToLower = Name.ToLower Then
                GetCondition = MyCondition
                Exit Function
            End If
        Next
        GetCondition = Nothing
    End Function
End Class

Public Class Session
    Public Name As String
    Public From As Date
    Public ToTime As Date
    Public StationList As SessionStations
    Public Sub New()
        ' StationList is created here, so it is never Nothing on a new Session. The other methods
        ' of the class rely on that.
        StationList = New SessionStations
    End Sub

    ''' <summary>
    ''' Builds &lt;Session Name From ToTime&gt; with a &lt;SessionStations&gt; child and appends it
    ''' to xmlSessionList. Dates use Date.ToString(), which follows the current culture. The station
    ''' loop is bounded by iSessionStation, not by StationList.Count. For example, with 3 stations
    ''' and iSessionStation = 2, only the first two are written. A value larger than the count
    ''' throws from Item.
    ''' </summary>
    Public Sub ToXml(ByVal xmlDoc As System.Xml.XmlDocument, ByVal xmlSessionList As System.Xml.XmlElement, ByVal iSessionStation As Integer)
        Dim xmlSession As System.Xml.XmlElement
        Dim xmlAttribute As System.Xml.XmlAttribute
        xmlSession = xmlDoc.CreateElement("Session")
        xmlAttribute = xmlDoc.CreateAttribute("Name")
        xmlAttribute.Value = Name
        xmlSession.Attributes.Append(xmlAttribute)
        xmlAttribute = xmlDoc.CreateAttribute("From")
        xmlAttribute.Value = From.ToString()
        xmlSession.Attributes.Append(xmlAttribute)
        xmlAttribute = xmlDoc.CreateAttribute("ToTime")
        xmlAttribute.Value = ToTime.ToString()
        xmlSession.Attributes.Append(xmlAttribute)

        Dim xmlStationList As System.Xml.XmlElement
        xmlStationList = xmlDoc.CreateElement("SessionStations")
        'for each station 
        Dim xmlStation As System.Xml.XmlElement

        Dim iNdx As Integer
        For iNdx = 0 To iSessionStation - 1
            xmlStation = xmlDoc.CreateElement("SessionStation")
            StationList.Item(iNdx).ToXml(xmlDoc, xmlStation)
            xmlStationList.AppendChild(xmlStation)
        Next
        xmlSession.AppendChild(xmlStationList)
        xmlSessionList.AppendChild(xmlSession)
    End Sub

    ''' <summary>
    ''' Copies from this session into objSession, which is the reverse of
    ''' TargetAcquisition.AssignValues. The target gets a new StationList, so it shares no
    ''' collection with this one. Each new SessionStation is passed to the matching source station's
    ''' AssignValues and then added, keeping the original order.
    ''' </summary>
    Public Sub AssignValues(ByVal objSession As Session, ByVal intPartPerSession As Integer)
        Dim objSessionStation As SessionStation
        Dim objnewStation As SessionStation
        objSession.Name = Name
        objSession.From = From
        objSession.ToTime = ToTime

        objSession.StationList = New SessionStations

        For Each objSessionStation In StationList
            objnewStation = New SessionStation
            objSessionStation.AssignValues(objnewStation)
            objSession.StationList.Add(objnewStation)
        Next

    End Sub
End Class

Public Class StudySchedule
    Public Name As String
    Public iTotalConditions As Integer
    Public iTotalParticipants As Integer
    Public iTotalStations As Integer
    Public iParticipantsPerSession As Integer
    Public iTotalSessions As Integer
    Public ParticipantRotate As Boolean
    Public RandomSession As Boolean
    Public bQuestionnairesOnly As Boolean
    Public SessionList() As Session

    ''' <summary>
    ''' ReDim gives iTotalSessions + 1 slots. For 3 sessions, indices 0 to 3 exist, 0 to 2 hold new
    ''' Session objects, and 3 stays Nothing. Every loop in this class stops at iTotalSessions - 1,
    ''' so the last slot is never read. The counter is Int16, so counts beyond Int16.MaxValue
    ''' overflow.
    ''' </summary>
    Public Sub New(ByVal iTotalSessions As Integer, ByVal iParticipantsPerSession As Integer)
        ReDim SessionList(iTotalSessions)
        For Ndx As Int16 = 1 To iTotalSessions
            SessionList(Ndx - 1) = New Session
        Next
        Me.iParticipantsPerSession = iParticipantsPerSession
        Me.iTotalSessions = iTotalSessions

        ' New schedules start with bQuestionnairesOnly and RandomSession set to True, while
        ' ParticipantRotate keeps its default of False.
        bQuestionnairesOnly = True
        RandomSession = True
    End Sub

    ''' <summary>
    ''' Writes the settings as attributes on the caller's element, then a &lt;SessionList&gt;
    ''' holding iTotalSessions sessions. Each session is given iTotalStations as its station count.
    ''' For example, 2 sessions and 3 stations produce two &lt;Session&gt; elements with three
    ''' &lt;SessionStation&gt; elements each, so every Session must hold at least iTotalStations
    ''' stations.
    ''' </summary>
    Public Sub ToXml(ByVal xmlDocNode As System.Xml.XmlDocument, ByVal xmlStudyScheduleNode As System.Xml.XmlElement)
        Dim iNdx As Integer
        Dim xmlAttribute As System.Xml.XmlAttribute
        xmlAttribute = xmlDocNode.CreateAttribute("Name")
        xmlAttribute.Value = Name
        xmlStudyScheduleNode.Attributes.Append(xmlAttribute)

        xmlAttribute = xmlDocNode.CreateAttribute("TotalParticipants")
        xmlAttribute.Value = iTotalParticipants.ToString
        xmlStudyScheduleNode.Attributes.Append(xmlAttribute)

        xmlAttribute = xmlDocNode.CreateAttribute("TotalStations")
        xmlAttribute.Value = iTotalStations.ToString
        xmlStudyScheduleNode.Attributes.Append(xmlAttribute)

        xmlAttribute = xmlDocNode.CreateAttribute("ParticipantsPerSession")
        xmlAttribute.Value = iParticipantsPerSession.ToString
        xmlStudyScheduleNode.Attributes.Append(xmlAttribute)

        xmlAttribute = xmlDocNode.CreateAttribute("TotalSessions")
        xmlAttribute.Value = iTotalSessions.ToString
        xmlStudyScheduleNode.Attributes.Append(xmlAttribute)

        xmlAttribute = xmlDocNode.CreateAttribute("ParticipantRotate")
        xmlAttribute.Value = ParticipantRotate.ToString
        xmlStudyScheduleNode.Attributes.Append(xmlAttribute)

        xmlAttribute = xmlDocNode.CreateAttribute("RandomSession")
        xmlAttribute.Value = RandomSession.ToString
        xmlStudyScheduleNode.Attributes.Append(xmlAttribute)

        xmlAttribute = xmlDocNode.CreateAttribute("TotalConditions")
        xmlAttribute.Value = iTotalConditions.ToString
        xmlStudyScheduleNode.Attributes.Append(xmlAttribute)

        Dim xmlSessionList As System.Xml.XmlElement
        xmlSessionList = xmlDocNode.CreateElement("SessionList")

        For iNdx = 0 To iTotalSessions - 1
            SessionList(iNdx).ToXml(xmlDocNode, xmlSessionList, iTotalStations)
        Next
        xmlStudyScheduleNode.AppendChild(xmlSessionList)
    End Sub

    ''' <summary>
    ''' Copies from this schedule into objstudySchedule. Sessions are not created here: the target's
    ''' SessionList must already hold a non-Nothing Session at each index below iTotalSessions. A
    ''' target built by the constructor with the same session count meets that rule.
    ''' </summary>
    Public Sub AssignValues(ByVal objstudySchedule As StudySchedule)
        Dim iNdx As Integer
        objstudySchedule.iTotalSessions = iTotalSessions
        objstudySchedule.iTotalStations = iTotalStations
        objstudySchedule.iTotalParticipants = iTotalParticipants
        objstudySchedule.iTotalConditions = iTotalConditions
        objstudySchedule.ParticipantRotate = ParticipantRotate
        objstudySchedule.RandomSession = RandomSession


        For iNdx = 0 To iTotalSessions - 1
            SessionList(iNdx).AssignValues(objstudySchedule.SessionList(iNdx), iTotalStations)
        Next

    End Sub
End Class
''' <summary>
''' Typed collection of SessionStation with name lookup that ignores case. Session.ToXml walks it by
''' index through Item.
''' </summary>
Public Class SessionStations
    Inherits CollectionBase
    Public Function Add(ByVal MyStation As SessionStation) As Integer
        InnerList.Add(MyStation)
    End Function

    Public Sub Remove(ByVal Name As String)
        Dim MyStation As SessionStation
        For Each MyStation In InnerList
            If MyStation.Name.ToLower = Name.ToLower Then
                InnerList.Remove(MyStation)
                Exit Sub
            End If
        Next
    End Sub

    Public Function GetSessionStation(ByVal Name As String) As SessionStation
        Dim MyStation As SessionStation
        For Each MyStation In InnerList
            If MyStation.Name.ToLower = Name.ToLower Then
                GetSessionStation = MyStation
                Exit Function
            End If
        Next
        GetSessionStation = Nothing
    End Function
    ''' <summary>
    ''' Casts the stored item with DirectCast. An index outside 0 to Count - 1 throws, which is why
    ''' Session.ToXml depends on the station count matching the list.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Index As Integer) As SessionStation
        Get
            Return DirectCast(List.Item(Index), SessionStation)
        End Get
    End Property
End Class
''' <summary>
''' Typed collection of SessionCondition. Its lookups ignore case and return the first match.
''' </summary>
Public Class SessionConditions
    Inherits CollectionBase
    Public Function Add(ByVal MyCondition As SessionCondition) As Integer
        InnerList.Add(MyCondition)
    End Function
    Public Sub Remove(ByVal Name As String)
        Dim MyCondition As SessionCondition
        For Each MyCondition In InnerList
            If MyCondition.Name.ToLower = Name.ToLower Then
                InnerList.Remove(MyCondition)
                Exit Sub
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns the first case-insensitive name match, or Nothing. GetCategory below runs the same
    ''' search and gives the same result for the same name.
    ''' </summary>
    Function FindCondition(ByVal Name As String) As SessionCondition
        Dim CurrentCondition As SessionCondition
        FindCondition = Nothing
        For Each CurrentCondition In InnerList
            If CurrentCondition.Name.ToLower = Name.ToLower Then
                FindCondition = CurrentCondition
                Exit Function
            End If
        Next
    End Function
    Function GetCategory(ByVal Name As String) As SessionCondition
        Dim MyCategory As SessionCondition
        For Each MyCategory In InnerList
            If MyCategory.Name.ToLower = Name.ToLower Then
                GetCategory = MyCategory
                Exit Function
            End If
        Next
        GetCategory = Nothing
    End Function
    Default Public ReadOnly Property Item(ByVal Index As Integer) As SessionCondition
        Get
            Return DirectCast(List.Item(Index), SessionCondition)
        End Get
    End Property
End Class
Public Class SessionParticipants
    Inherits CollectionBase

    Public Function Add(ByVal Participant As SessionParticipant) As Integer
        InnerList.Add(Participant)
    End Function

    Public Sub Remove(ByVal Name As String)
        Dim MyParticipant As SessionParticipant
        For Each MyParticipant In InnerList
            If MyParticipant.Name.ToLower = Name.ToLower Then
                InnerList.Remove(MyParticipant)
                Exit Sub
            End If
        Next
    End Sub

    Public Function GetSessionParticipant(ByVal Name As String) As SessionParticipant
        Dim MyParticipant As SessionParticipant
        For Each MyParticipant In InnerList
            If MyParticipant.Name.ToLower = Name.ToLower Then
                GetSessionParticipant = MyParticipant
                Exit Function
            End If
        Next
        GetSessionParticipant = Nothing
    End Function

    ''' <summary>
    ''' Returns the names in insertion order. For example, participants "A" then "B" give {"A",
    ''' "B"}. For an empty collection the bound is -1, which in VB gives a zero-length array, not
    ''' Nothing.
    ''' </summary>
    Public Function toStringArray() As String()
        Dim retParticipant(InnerList.Count - 1) As String
        Dim indexParticipant As Integer
        Dim myParticipant As SessionParticipant
        indexParticipant = 0
        For Each myParticipant In InnerList
            retParticipant(indexParticipant) = myParticipant.Name
            indexParticipant = indexParticipant + 1
        Next
        Return retParticipant
    End Function
    Default Public ReadOnly Property Item(ByVal Index As Integer) As SessionParticipant
        Get
            Return DirectCast(List.Item(Index), SessionParticipant)
        End Get
    End Property
End Class

Public Class SessionParticipant
    Public Name As String

    Public Sub New(ByVal Name As String)
        MyBase.new()
        Me.Name = Name
    End Sub

    ''' <summary>
    ''' Adds only a Name attribute to an element the caller creates and attaches.
    ''' </summary>
    Public Sub ToXml(ByVal xmlDocNode As System.Xml.XmlDocument, ByVal xmlSessionParticiapntnode As System.Xml.XmlElement)
        Dim xmlAttribute As System.Xml.XmlAttribute
        xmlAttribute = xmlDocNode.CreateAttribute("Name")
        xmlAttribute.Value = Name
        xmlSessionParticiapntnode.Attributes.Append(xmlAttribute)
    End Sub

    ''' <summary>
    ''' Copies from this participant into the argument, the same direction as Session.AssignValues.
    ''' </summary>
    Public Sub AssignValues(ByVal objSessionParticipant As SessionParticipant)
        objSessionParticipant.Name = Name
    End Sub
End Class

''' <summary>
''' A condition that carries a list of system characteristics. The list is created in the
''' constructor, but ToXml writes only the Name attribute.
''' </summary>
Public Class SessionCondition
    Inherits Condition
    Public ArrListSystemCharacterstics As SystemCharList
    Sub New()
        MyBase.New()
        ArrListSystemCharacterstics = New SystemCharList
    End Sub

    Public Sub ToXml(ByVal xmlDocNode As System.Xml.XmlDocument, ByVal xmlCondNode As System.Xml.XmlElement)
        Dim xmlAttribute As System.Xml.XmlAttribute
        xmlAttribute = xmlDocNode.CreateAttribute("Name")
        xmlAttribute.Value = Name
        xmlCondNode.Attributes.Append(xmlAttribute)
    End Sub
End Class

''' <summary>
''' The task settings that are chosen from a list. The XML holds them as numbers.
''' </summary>
Public Class MyTypes
    ''' <summary>
    ''' Every enum here has its first member at 0. Enum fields therefore start at that member, so
    ''' StartingPoint on a new TargetAcquisition is Random until it is set or loaded.
    ''' </summary>
    Public Enum AngleMode
        Random
    End Enum

    Public Enum TypingRequirement
        NoRequirement
    End Enum

    Public Enum DisplayOrder
        Random
    End Enum

    Public Enum BlockTransitionMode
        NoTransition
    End Enum

    Public Enum TunnelPath
        Linear
    End Enum

    Public Enum TunnelDirection
        ClockWise
    End Enum
End Class
