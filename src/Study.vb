Imports System.Collections
Imports System.Xml
'******************************************************************************************
'summary
'Collection of Category objects
Public Class Categories
    Inherits CollectionBase

#Region "Methods"
    ''' <summary>
    ''' Always appends, even when a category with the same name exists. Name lookups then find only
    ''' the first one.
    ''' </summary>
    Public Function Add(ByVal MyCat As Category) As Integer
        ' purpose: adds a category to the collection
        InnerList.Add(MyCat)
    End Function

    ''' <summary>
    ''' Names are compared ignoring case through ToLower, and only the first match is removed. No
    ''' match leaves the list unchanged.
    ''' </summary>
    Public Sub Remove(ByVal Name As String)
        ' purpose: removes a category from the collection based on its name
        For Each MyCat As Category In InnerList
            If MyCat.Name.ToLower = Name.ToLower Then
                ' Leaving right after the removal keeps the For Each from moving on over a list
                ' that was just changed, which would throw.
                InnerList.Remove(MyCat)
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Compares ignoring case through ToLower. Returns the first match, or Nothing when none
    ''' matches.
    ''' </summary>
    Public Function GetCategory(ByVal Name As String) As Category
        ' purpose: gets a category based on the name of that category
        For Each MyCat As Category In InnerList
            If MyCat.Name.ToLower = Name.ToLower Then
                Return MyCat
            End If
        Next
        Return Nothing
    End Function
#End Region
End Class

Public Class Category
    Public Name As String

    Public Sub New()
        MyBase.New()
    End Sub
End Class

'******************************************************************************************
'summary
'Collection of SubCategory objects
Public Class SubCategories
    Inherits CollectionBase

#Region "Methods"
    Public Function Add(ByVal MySubCat As SubCategory) As Integer
        ' purpose: adds a subcategory to the collection
        InnerList.Add(MySubCat)
    End Function

    ''' <summary>
    ''' Same rule as Categories.Remove: only the first case-insensitive match is removed, and the
    ''' loop ends right after it.
    ''' </summary>
    Public Sub Remove(ByVal Name As String)
        ' purpose: removes a subcategory based on its name from the collection
        For Each MySubCat As SubCategory In InnerList
            If MySubCat.Name.ToLower = Name.ToLower Then
                InnerList.Remove(MySubCat)
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the first case-insensitive match, or Nothing.
    ''' </summary>
    Public Function GetSubCategory(ByVal Name As String) As SubCategory
        ' purpose: gets a subcategory entry based on its name
        For Each MySubCat As SubCategory In InnerList
            If MySubCat.Name.ToLower = Name.ToLower Then
                Return MySubCat
            End If
        Next
        Return Nothing
    End Function
#End Region
End Class

Public Class SubCategory
    Public Name As String

    Public Sub New()
        MyBase.New()
    End Sub
End Class

'******************************************************************************************
'summary
'Collection of agendas
Public Class Agendas
    Inherits CollectionBase

#Region "Methods"
    Public Function Add(ByVal MyAgenda As Agenda) As Integer
        ' purpose: adds an agenda to the collection
        InnerList.Add(MyAgenda)
    End Function

    ''' <summary>
    ''' Only the first case-insensitive match is removed, and the loop must end right after the
    ''' removal.
    ''' </summary>
    Public Sub Remove(ByVal Name As String)
        ' purpose: removes an agenda from the collection based on its name
        For Each MyAgenda As Agenda In InnerList
            If MyAgenda.Name.ToLower = Name.ToLower Then
                InnerList.Remove(MyAgenda)
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the first case-insensitive match, or Nothing.
    ''' </summary>
    Public Function GetAgenda(ByVal Name As String) As Agenda
        ' purpose: gets an agenda in the collection based on its name
        For Each MyAgenda As Agenda In InnerList
            If MyAgenda.Name.ToLower = Name.ToLower Then
                Return MyAgenda
            End If
        Next
        Return Nothing
    End Function
#End Region
End Class

'******************************************************************************************
'summary
'An agenda of a study
Public Class Agenda
    Public Name As String

    ''' <summary>
    ''' Adds only the Name attribute, onto the Agenda element that Study.ToXml creates and appends.
    ''' </summary>
    Public Sub ToXml(ByVal xmlDocNode As XmlDocument, ByVal xmlAgendaNode As XmlElement)
        Dim xmlAttribute As XmlAttribute = xmlDocNode.CreateAttribute("Name")
        xmlAttribute.Value = Name
        xmlAgendaNode.Attributes.Append(xmlAttribute)
    End Sub
End Class

'***************************************************************************************************
'summary
'A named group of studies
Public Class StudyGroup

#Region "Public Data Members"
    Public Name As String
    ''' <summary>
    ''' StudyList is never created here. It stays Nothing until a caller assigns a Studies
    ''' collection.
    ''' </summary>
    Public StudyList As Studies
#End Region
#Region "Constructors"
    Public Sub New(ByVal StudyName As String)
        'Stores the name of this Study Group 
        Name = StudyName
    End Sub
#End Region
End Class

'******************************************************************************************
'summary
'a Study.   Contains definitions for Agendas, Conditions and the Schedule
Public Class Study
    Inherits StudyNode

#Region "Public Data Memebers"

    'Stores the Study Node
    Public node As StudyNode

    'Stores a collection of Agendas
    Public AgendaList As New Agendas

    'Stores the Schedule  
    Public StudySchedule As New StudySchedule(0, 0)

    'Stores Conditions Data Pointers for this  Study
    Public ConditionList As New ConditionList

    'Stores the boolean value whether to send back result upon completion of data collection script
    Public bUploadResult As Boolean

    'Stores the boolean value whether calculation has been performed upon completion of data collection script
    Public bCalculationPerfomed As Boolean

    'Stores the start no for retrieve results upon completion of script
    Public nRetrievResult As Integer = 0

    'Stores the start no for participant information
    Public nPartInfo As Integer = 0

    'Stores the start no for deploy
    Public nDeploy As Integer = 0
#End Region
#Region "Methods"
    ''' <summary>
    ''' Builds a StudyData element with a Name attribute and these children in order: DeployOptions,
    ''' UploadResult, RunCalculation, Agendas, ConditionList, StudySchedule. The element is returned
    ''' unattached, so the caller must append it.
    ''' </summary>
    Public Function ToXml(ByVal xmlDocNode As XmlDocument) As XmlElement
        ' purpose: writes the contents of the study data to an xml element
        'We create the StudyData node that holds all of the study information...
        Dim xmlStudyDataNode As XmlElement = xmlDocNode.CreateElement("StudyData")

        'Create the XML node and attribute for the name...
        Dim xmlNameAttribute As XmlAttribute = xmlDocNode.CreateAttribute("Name")

        'Create the node that will hold the agenda data...

        Dim xmlAgendasNode As XmlElement = xmlDocNode.CreateElement("Agendas")

        Dim xmlUploadResultNode As XmlElement = xmlDocNode.CreateElement("UploadResult")
        Dim xmlUploadResultAttribute As XmlAttribute = xmlDocNode.CreateAttribute("UploadResult")
        Dim xmlRunCalculation As XmlElement = xmlDocNode.CreateElement("RunCalculation")
        Dim xmlRunCalAttribute As XmlAttribute = xmlDocNode.CreateAttribute("performed")
        Dim xmlDeployOptions As XmlElement = xmlDocNode.CreateElement("DeployOptions")
        Dim xmlRetrievResultattr As XmlAttribute = xmlDocNode.CreateAttribute("RetrievResults")
        Dim xmlPartInfo As XmlAttribute = xmlDocNode.CreateAttribute("PartInfo")
        Dim xmlDeploy As XmlAttribute = xmlDocNode.CreateAttribute("Deploy")

        ' The three start numbers are written as plain integer text. For example, nPartInfo = 3
        ' gives PartInfo="3".
        xmlRetrievResultattr.Value = nRetrievResult.ToString
        xmlDeployOptions.Attributes.Append(xmlRetrievResultattr)
        xmlPartInfo.Value = nPartInfo.ToString
        xmlDeployOptions.Attributes.Append(xmlPartInfo)
        xmlDeploy.Value = nDeploy.ToString
        xmlDeployOptions.Attributes.Append(xmlDeploy)

        xmlStudyDataNode.AppendChild(xmlDeployOptions)

        ' Boolean.ToString writes "True" or "False".
        xmlUploadResultAttribute.Value = bUploadResult.ToString()
        xmlUploadResultNode.Attributes.Append(xmlUploadResultAttribute)
        xmlStudyDataNode.AppendChild(xmlUploadResultNode)

        xmlRunCalAttribute.Value = bCalculationPerfomed.ToString()
        xmlRunCalculation.Attributes.Append(xmlRunCalAttribute)
        xmlStudyDataNode.AppendChild(xmlRunCalculation)


        'let's set the value of the attribute to our current name...
        xmlNameAttribute.Value = Name

        'put the name attribute onto the StudyData node...
        xmlStudyDataNode.Attributes.Append(xmlNameAttribute)

        'Now, let's create nodes for every agenda...
        Dim MyAgendaEnumerator As IEnumerator = AgendaList.GetEnumerator
        'reset the collection
        MyAgendaEnumerator.Reset()
        ' An empty AgendaList still produces an empty Agendas element.
        While (MyAgendaEnumerator.MoveNext())
            'Put the agenda in XML
            Dim xmlAgendaNode As XmlElement = xmlDocNode.CreateElement("Agenda")
            CType(MyAgendaEnumerator.Current, Agenda).ToXml(xmlDocNode, xmlAgendaNode)
            xmlAgendasNode.AppendChild(xmlAgendaNode)
        End While
        'Put the Agendas node in the Study...
        xmlStudyDataNode.AppendChild(xmlAgendasNode)

        'create a node to hold the condition list
        Dim xmlConditionListNode As XmlElement = xmlDocNode.CreateElement("ConditionList")

        'Add the Condition List Node to the study data node
        Dim myConditionDataEnumerator As IEnumerator = Me.ConditionList.GetEnumerator
        myConditionDataEnumerator.reset()
        Dim xmlConditionDataNode As XmlElement
        While (myConditionDataEnumerator.MoveNext)
            xmlConditionDataNode = xmlDocNode.CreateElement("Condition")
            ' Each ConditionData fills its own Condition element before it is appended.
            CType(myConditionDataEnumerator.Current, ConditionData).Toxml(xmlDocNode, xmlConditionDataNode)
            xmlConditionListNode.AppendChild(xmlConditionDataNode)
        End While
        xmlStudyDataNode.AppendChild(xmlConditionListNode)

        'Create a node to hold the schedule
        Dim xmlScheduleNode As XmlElement = xmlDocNode.CreateElement("StudySchedule")
        'Put the schedule in XML
        StudySchedule.ToXml(xmlDocNode, xmlScheduleNode)
        'Put the schedule node in the Study Data Node
        xmlStudyDataNode.AppendChild(xmlScheduleNode)

        Return xmlStudyDataNode
    End Function

    ''' <summary>
    ''' The target's agenda and condition lists are replaced by new ones, so its earlier entries are
    ''' dropped before this study's entries are added. The target keeps its own Name.
    ''' </summary>
    Public Sub AssignValues(ByVal objStudy As Study)
        ' purpose: copies the agendas, conditions, schedule and node of this study into the given study
        objStudy.AgendaList = New Agendas
        Dim MyAgenda As Agenda
        For Each MyAgenda In AgendaList
            objStudy.AgendaList.Add(MyAgenda)
        Next

        objStudy.ConditionList = New ConditionList
        Dim MyConditionData As ConditionData
        For Each MyConditionData In ConditionList
            objStudy.ConditionList.Add(MyConditionData)
        Next

        ' The new schedule first gets the same session count and participants per session.
        ' AssignValues then copies the rest of the schedule into it.
        objStudy.StudySchedule = New StudySchedule(Me.StudySchedule.iTotalSessions, Me.StudySchedule.iParticipantsPerSession)
        Me.StudySchedule.AssignValues(objStudy.StudySchedule)

        ' StudyNode is a class, so both studies now refer to the same node object.
        objStudy.node = node
    End Sub

#End Region
End Class

'***************************************************************************************************
'summary
'A Node for the Study
Public Class StudyNode
    Inherits TreeNode

#Region "Constructors"
    ''' <summary>
    ''' Name is what the Studies collection matches on, ignoring case.
    ''' </summary>
    Public Sub New()
        Me.Name = ""
        Me.Text = ""
    End Sub
#End Region
End Class

'******************************************************************************************
'summary
'collection devoted to Studies
Public Class Studies
    Inherits CollectionBase


#Region "Methods"
    Public Function Add(ByVal MyStudy As Study) As Integer
        ' purpose: adds a study to the collection
        InnerList.Add(MyStudy)
    End Function

    ''' <summary>
    ''' Only the first case-insensitive match is removed, and the loop must end right after the
    ''' removal.
    ''' </summary>
    Public Sub Remove(ByVal Name As String)
        ' purpose: removes a study from the collection based on its name
        For Each MyStudy As Study In InnerList
            If MyStudy.Name.ToLower = Name.ToLower Then
                InnerList.Remove(MyStudy)
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the first case-insensitive match, or Nothing.
    ''' </summary>
    Public Function GetStudy(ByVal Name As String) As Study
        ' purpose: gets a study in the collection based on its name
        For Each MyStudy As Study In InnerList
            If MyStudy.Name.ToLower = Name.ToLower Then
                Return MyStudy
            End If
        Next
        Return Nothing
    End Function
#End Region
End Class
