' Holds the settings of a tunneling pointing task and of the object dragged through it, and moves
' them to and from XML and between instances. Tunneling extends PointingTask. Its LoadXml and
' ToXml run the base versions first and then handle their own child elements. Both hand the nested
' Drag element to the DropObject methods that DragObject inherits. Each setting is one child
' element whose text is a trimmed string, a decimal integer for enums, or True/False for booleans,
' so what ToXml writes LoadXml reads back by name. The default and copy methods each build a fresh
' Drag instead of reusing the old one.
Imports System.Xml
Public Class DropObject
    ''' <summary>
    ''' Gap, strSize, Distance and strTargetDistance are kept as text and are never parsed in this
    ''' file; after loading an empty element they hold an empty string.
    ''' </summary>
    Public Gap As String ' In pixels for tunneling
    ''' <summary>
    ''' Parsed with CShort on load, so the stored text must be a whole number in -32768..32767.
    ''' </summary>
    Public Size As Short ' Item Width
    Public strSize As String ' Item Width
    Public Distance As String        ' Distance to target '
    Public strTargetDistance As String ' Target Distance '
    ''' <summary>
    ''' Stored in XML as its underlying integer, not its member name.
    ''' </summary>
    Public Angle As MyTypes.AngleMode    ' Angle'
    Public AxisVertical As Boolean ' Axis of permitted movement'
    Public AxisHorizon As Boolean  ' Axis of permitted movement'
    Public AxisDiagonal As Boolean ' Axis of permitted movement'

    ' This function load the xmlElement to create DropObject
    Public Sub LoadXml(ByVal xmlDrop As XmlElement)
        Dim NodesList As XmlNodeList
        Dim CurNode As XmlNode
        ' GetElementsByTagName searches all descendants, so each loop keeps only direct children
        ' of xmlDrop. If a tag is repeated, the last direct child wins. A missing tag leaves the
        ' field's current value untouched, so call LoadDefaultValues first if unset fields must be
        ' defined.
        NodesList = xmlDrop.GetElementsByTagName("Gap")
        For Each CurNode In NodesList
            ' An element written empty by ToXml, for a blank or Nothing string, has no child node,
            ' so it loads as an empty string.
            If CurNode.ParentNode Is xmlDrop Then
                ' SL 4.5 schema change
                If CurNode.FirstChild Is Nothing Then
                    Gap = ""
                Else
                    Gap = CurNode.FirstChild.Value
                End If
            End If
        Next
        NodesList = xmlDrop.GetElementsByTagName("Size")
        For Each CurNode In NodesList
            If CurNode.ParentNode Is xmlDrop Then
                ' Unlike the string fields, there is no empty-element check here, so the element
                ' must hold text CShort accepts: "12" gives 12, while "40000" overflows Short and
                ' throws.
                Size = CShort(CurNode.FirstChild.Value)
            End If
        Next
        NodesList = xmlDrop.GetElementsByTagName("strSize")
        For Each CurNode In NodesList
            If CurNode.ParentNode Is xmlDrop Then
                ' SL 4.5 schema change
                If CurNode.FirstChild Is Nothing Then
                    strSize = ""
                Else
                    strSize = CurNode.FirstChild.Value
                End If
            End If
        Next
        NodesList = xmlDrop.GetElementsByTagName("Distance")
        For Each CurNode In NodesList
            If CurNode.ParentNode Is xmlDrop Then
                ' SL 4.5 schema change
                If CurNode.FirstChild Is Nothing Then
                    Distance = ""
                Else
                    Distance = CurNode.FirstChild.Value
                End If
            End If
        Next
        NodesList = xmlDrop.GetElementsByTagName("strTargetDistance")
        For Each CurNode In NodesList
            If CurNode.ParentNode Is xmlDrop Then
                ' SL 4.5 schema change
                If CurNode.FirstChild Is Nothing Then
                    strTargetDistance = ""
                Else
                    strTargetDistance = CurNode.FirstChild.Value
                End If
            End If
        Next
        NodesList = xmlDrop.GetElementsByTagName("Angle")
        For Each CurNode In NodesList
            If CurNode.ParentNode Is xmlDrop Then
                ' The text is read as a decimal integer and cast to AngleMode, matching the "d"
                ' format ToXml writes; CType accepts a number that is not a defined member.
                Angle = CType(CInt(CurNode.FirstChild.Value), MyTypes.AngleMode)
            End If
        Next
        NodesList = xmlDrop.GetElementsByTagName("AxisVertical")
        For Each CurNode In NodesList
            If CurNode.ParentNode Is xmlDrop Then
                ' CBool parses the "True"/"False" that Boolean.ToString writes, and also numeric
                ' text such as "0" or "1".
                AxisVertical = CBool(CurNode.FirstChild.Value)
            End If
        Next
        NodesList = xmlDrop.GetElementsByTagName("AxisHorizon")
        For Each CurNode In NodesList
            If CurNode.ParentNode Is xmlDrop Then
                AxisHorizon = CBool(CurNode.FirstChild.Value)
            End If
        Next
        NodesList = xmlDrop.GetElementsByTagName("AxisDiagonal")
        For Each CurNode In NodesList
            If CurNode.ParentNode Is xmlDrop Then
                AxisDiagonal = CBool(CurNode.FirstChild.Value)
            End If
        Next
    End Sub

    Public Sub LoadDefaultValues()
        ' The text fields default to "0" rather than empty, so a defaulted object writes a Gap
        ' element holding 0 instead of an empty Gap element.
        Gap = "0"
        Size = 0
        strSize = "0"
        Distance = "0"
        strTargetDistance = "0"
        Angle = MyTypes.AngleMode.Random
        AxisDiagonal = False
        AxisHorizon = False
        AxisVertical = False
    End Sub
    ''' <summary>
    ''' Copies all nine fields from the given object, which must not be Nothing. Strings are
    ''' immutable and the rest are value types, so the two objects share no mutable state
    ''' afterwards.
    ''' </summary>
    Public Sub AssignValues(ByVal DropObject As DropObject)
        Me.Gap = DropObject.Gap
        Me.strSize = DropObject.strSize
        Me.Angle = DropObject.Angle
        Me.AxisDiagonal = DropObject.AxisDiagonal
        Me.AxisHorizon = DropObject.AxisHorizon
        Me.AxisVertical = DropObject.AxisVertical
        Me.Distance = DropObject.Distance
        Me.Size = DropObject.Size
        Me.strTargetDistance = DropObject.strTargetDistance
    End Sub


    ''' <summary>
    ''' Appends one child element per field to xmlParentNode. The elements are created through
    ''' xmlDocNode, so xmlParentNode must belong to that same document for AppendChild to accept
    ''' them.
    ''' </summary>
    Public Sub ToXml(ByVal xmlDocNode As XmlDocument, ByVal xmlParentNode As XmlElement)
        Dim xmlElemNode As XmlElement
        Dim xmlTextNode As XmlText

        xmlElemNode = xmlDocNode.CreateElement("Gap")
        ' Strings are trimmed before writing. A Nothing, empty or all-blank value yields an empty
        ' element, which LoadXml reads back as "". So "  5 " round-trips as "5", and Nothing comes
        ' back as "".
        If Gap IsNot Nothing AndAlso Gap.Trim().Length > 0 Then
            xmlTextNode = xmlDocNode.CreateTextNode(Gap.Trim())
            xmlElemNode.AppendChild(xmlTextNode)
        End If
        xmlParentNode.AppendChild(xmlElemNode)

        xmlElemNode = xmlDocNode.CreateElement("Size")
        ' Always written with text, so LoadXml's CShort always finds a value.
        xmlTextNode = xmlDocNode.CreateTextNode(Size.ToString())
        xmlElemNode.AppendChild(xmlTextNode)
        xmlParentNode.AppendChild(xmlElemNode)

        xmlElemNode = xmlDocNode.CreateElement("strSize")
        If strSize IsNot Nothing AndAlso strSize.Trim().Length > 0 Then
            xmlTextNode = xmlDocNode.CreateTextNode(strSize.Trim())
            xmlElemNode.AppendChild(xmlTextNode)
        End If
        xmlParentNode.AppendChild(xmlElemNode)

        xmlElemNode = xmlDocNode.CreateElement("Distance")
        If Distance IsNot Nothing AndAlso Distance.Trim().Length > 0 Then
            xmlTextNode = xmlDocNode.CreateTextNode(Distance.Trim())
            xmlElemNode.AppendChild(xmlTextNode)
        End If
        xmlParentNode.AppendChild(xmlElemNode)
        xmlElemNode = xmlDocNode.CreateElement("strTargetDistance")
        If strTargetDistance IsNot Nothing AndAlso strTargetDistance.Trim().Length > 0 Then
            xmlTextNode = xmlDocNode.CreateTextNode(strTargetDistance.Trim())
            xmlElemNode.AppendChild(xmlTextNode)
        End If
        xmlParentNode.AppendChild(xmlElemNode)

        xmlElemNode = xmlDocNode.CreateElement("Angle")
        ' Enum.Format with "d" writes the underlying integer: a member whose value is 2 writes
        ' "2", which LoadXml parses with CInt.
        xmlTextNode = xmlDocNode.CreateTextNode(System.[Enum].Format(GetType(MyTypes.AngleMode), Angle, "d"))
        xmlElemNode.AppendChild(xmlTextNode)
        xmlParentNode.AppendChild(xmlElemNode)

        ' The axis elements are written in a different order than LoadXml reads them; this does
        ' not matter, because LoadXml finds each element by name.
        xmlElemNode = xmlDocNode.CreateElement("AxisHorizon")
        xmlTextNode = xmlDocNode.CreateTextNode(Me.AxisHorizon.ToString())
        xmlElemNode.AppendChild(xmlTextNode)
        xmlParentNode.AppendChild(xmlElemNode)

        xmlElemNode = xmlDocNode.CreateElement("AxisVertical")
        xmlTextNode = xmlDocNode.CreateTextNode(Me.AxisVertical.ToString())
        xmlElemNode.AppendChild(xmlTextNode)
        xmlParentNode.AppendChild(xmlElemNode)

        xmlElemNode = xmlDocNode.CreateElement("AxisDiagonal")
        xmlTextNode = xmlDocNode.CreateTextNode(Me.AxisDiagonal.ToString())
        xmlElemNode.AppendChild(xmlTextNode)
        xmlParentNode.AppendChild(xmlElemNode)
    End Sub
End Class

''' <summary>
''' Settings for the dragged object; they have the same shape as the drop target's.
''' </summary>
Public Class DragObject
    Inherits DropObject
End Class

' Tunneling task'
Public Class Tunneling
    Inherits PointingTask

	Public Sub New()
		MyBase.New()
	End Sub

	' Tunnel Type '
    Public PathType As MyTypes.TunnelPath

    'This is the target or drop
    Public Drag As DragObject
    Public CrossBoundary As Boolean  ' Cross boundary during tunneling '
    Public Width As String ' Width of the tunnel '
    Public UseDragobject As Boolean
    Public PathDiameter As String
    Public Gap As String
    ''' <summary>
    ''' Unlike DropObject.Angle, this Angle is free text, and its defaults and empty elements give
    ''' an empty string.
    ''' </summary>
    Public Angle As String ' Angle in degree for the tunnel '
    Public StartingPoint As MyTypes.AngleMode
    Public AxisVertical As Boolean ' Axis of permitted movement'
    Public AxisHorizon As Boolean ' Axis of permitted movement'
    Public AxisDiagonal As Boolean ' Axis of permitted movement'
    Public Direction As MyTypes.TunnelDirection
    ' SL 4.0 schema change: for tunnel tasks, drag tasks (and many others), no item to change
    Public Onscreen As Boolean
    Public IncludeTrajData As Boolean
    Public TrajTimeBased As Boolean
    Public TrajSampRate As Integer


    ''' <summary>
    ''' The base defaults are loaded first so the assignments below, such as SubCategoryName and
    ''' Name, take precedence over anything the base set.
    ''' </summary>
    Public Sub AssignTunnelingDefaultValues()
        LoadPointTaskDefaultValues()
        SubCategoryName = "Tunneling"
        UseDragobject = False
        CrossBoundary = False
        PathType = MyTypes.TunnelPath.Linear
        Name = ""
        PathDiameter = "0"
        Width = "0"
        Gap = "0"
        StartingPoint = MyTypes.AngleMode.Random
        AxisVertical = False
        AxisHorizon = False
        AxisDiagonal = False
        Angle = ""

		' A new DragObject replaces any existing one. Any reference still held to the old Drag no
		' longer affects this task.
		Drag = New DragObject
		Drag.LoadDefaultValues()

        Direction = MyTypes.TunnelDirection.ClockWise
    End Sub

    ' This function load the xmlElement to create tunneling task'
    Public Overrides Sub LoadXml(ByVal xmlParams As XmlElement)
        ' The base reads its own elements first; the loops below then accept only direct children
        ' of xmlParams.
        MyBase.LoadXml(xmlParams)
        Dim NodesList As XmlNodeList
        Dim CurNode As XmlNode
        NodesList = xmlParams.GetElementsByTagName("PathType")
        For Each CurNode In NodesList
            If CurNode.ParentNode Is xmlParams Then
                PathType = CType(CInt(CurNode.FirstChild.Value), MyTypes.TunnelPath)
            End If
        Next

		' Drag is created only if absent. A freshly created one is not given LoadDefaultValues, so
		' any field missing from the Drag element stays Nothing, zero or False.
		If Drag Is Nothing Then
			Drag = New DragObject
		End If
		' Only the Drag element directly under xmlParams is passed on. Its nested children are
		' parsed by DropObject.LoadXml, which applies the same direct-child rule inside Drag.
		NodesList = xmlParams.GetElementsByTagName("Drag")
		For Each CurNode In NodesList
			If CurNode.ParentNode Is xmlParams Then
				Drag.LoadXml(CType(CurNode, XmlElement))
			End If
		Next

		NodesList = xmlParams.GetElementsByTagName("CrossBoundary")
        For Each CurNode In NodesList
            If CurNode.ParentNode Is xmlParams Then
                CrossBoundary = CBool(CurNode.FirstChild.Value)
            End If
        Next
        NodesList = xmlParams.GetElementsByTagName("Width")
        For Each CurNode In NodesList
            If CurNode.ParentNode Is xmlParams Then
                ' SL 4.5 schema change
                If CurNode.FirstChild Is Nothing Then
                    Width = ""
                Else
                    Width = CurNode.FirstChild.Value
                End If
            End If
        Next
        NodesList = xmlParams.GetElementsByTagName("UseDragobject")
        For Each CurNode In NodesList
            If CurNode.ParentNode Is xmlParams Then
                UseDragobject = CBool(CurNode.FirstChild.Value)
            End If
        Next
        NodesList = xmlParams.GetElementsByTagName("PathDiameter")
        For Each CurNode In NodesList
            If CurNode.ParentNode Is xmlParams Then
                ' SL 4.5 schema change
                If CurNode.FirstChild Is Nothing Then
                    PathDiameter = ""
                Else
                    PathDiameter = CurNode.FirstChild.Value
                End If
            End If
        Next
        ' The ParentNode check matters here: Drag also contains a Gap element, and
        ' GetElementsByTagName on xmlParams finds that nested one too. Without the check, Drag's
        ' Gap would overwrite the task's own.
        NodesList = xmlParams.GetElementsByTagName("Gap")
        For Each CurNode In NodesList
            If CurNode.ParentNode Is xmlParams Then
                ' SL 4.5 schema change
                If CurNode.FirstChild Is Nothing Then
                    Gap = ""
                Else
                    Gap = CurNode.FirstChild.Value
                End If
            End If
        Next
        ' Drag's nested Angle holds an enum integer while this Angle is raw text. Only the
        ' ParentNode check keeps the nested value from being read into this field.
        NodesList = xmlParams.GetElementsByTagName("Angle")
        For Each CurNode In NodesList
            If CurNode.ParentNode Is xmlParams Then
                ' SL 4.5 schema change
                If CurNode.FirstChild Is Nothing Then
                    Angle = ""
                Else
                    Angle = CurNode.FirstChild.Value
                End If
            End If
        Next
        NodesList = xmlParams.GetElementsByTagName("StartingPoint")
        For Each CurNode In NodesList
            If CurNode.ParentNode Is xmlParams Then
                ' Read as a decimal integer and cast to AngleMode, the inverse of the "d" format
                ' used in ToXml.
                StartingPoint = CType(CInt(CurNode.FirstChild.Value), MyTypes.AngleMode)
            End If
        Next
        ' The same direct-child filter keeps Drag's AxisVertical, AxisHorizon and AxisDiagonal
        ' from overwriting these three booleans.
        NodesList = xmlParams.GetElementsByTagName("AxisVertical")
        For Each CurNode In NodesList
            If CurNode.ParentNode Is xmlParams Then
                AxisVertical = CBool(CurNode.FirstChild.Value)
            End If
        Next
        NodesList = xmlParams.GetElementsByTagName("AxisHorizon")
        For Each CurNode In NodesList
            If CurNode.ParentNode Is xmlParams Then
                AxisHorizon = CBool(CurNode.FirstChild.Value)
            End If
        Next
        NodesList = xmlParams.GetElementsByTagName("AxisDiagonal")
        For Each CurNode In NodesList
            If CurNode.ParentNode Is xmlParams Then
                AxisDiagonal = CBool(CurNode.FirstChild.Value)
            End If
        Next
        NodesList = xmlParams.GetElementsByTagName("Direction")
        For Each CurNode In NodesList
            If CurNode.ParentNode Is xmlParams Then
                ' Parsed the same way as PathType: integer text cast to TunnelDirection, matching
                ' the "d" format written by ToXml.
                Direction = CType(CInt(CurNode.FirstChild.Value), MyTypes.TunnelDirection)
            End If
        Next

        NodesList = xmlParams.GetElementsByTagName("Onscreen")
        For Each CurNode In NodesList
            If CurNode.ParentNode Is xmlParams Then
                Onscreen = CBool(CurNode.FirstChild.Value)
            End If
        Next

        NodesList = xmlParams.GetElementsByTagName("IncludeTrajData")
        For Each CurNode In NodesList
            If CurNode.ParentNode Is xmlParams Then
                IncludeTrajData = CBool(CurNode.FirstChild.Value)
            End If
        Next

        NodesList = xmlParams.GetElementsByTagName("TrajTimeBased")
        For Each CurNode In NodesList
            If CurNode.ParentNode Is xmlParams Then
                TrajTimeBased = CBool(CurNode.FirstChild.Value)
            End If
        Next

        NodesList = xmlParams.GetElementsByTagName("TrajSampRate")
        For Each CurNode In NodesList
            If CurNode.ParentNode Is xmlParams Then
                ' An empty TrajSampRate element gives 10 instead of failing. A missing element
                ' leaves the current value.
                If CurNode.FirstChild Is Nothing Then
                    TrajSampRate = 10
                Else
                    TrajSampRate = CInt(CurNode.FirstChild.Value)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Copies every tunneling setting from objItemTunneling, after AssignPointingTaskValues copies
    ''' the base task's settings; objItemTunneling and its Drag must not be Nothing.
    ''' </summary>
    Public Sub LoadTunnelingValues(ByVal objItemTunneling As Tunneling)
        AssignPointingTaskValues(objItemTunneling)
        SubCategoryName = objItemTunneling.SubCategoryName
        UseDragobject = objItemTunneling.UseDragobject
        CrossBoundary = objItemTunneling.CrossBoundary
        PathType = objItemTunneling.PathType
        Name = objItemTunneling.Name
        PathDiameter = objItemTunneling.PathDiameter
        Width = objItemTunneling.Width
        Gap = objItemTunneling.Gap
        StartingPoint = objItemTunneling.StartingPoint
        AxisVertical = objItemTunneling.AxisVertical
        AxisHorizon = objItemTunneling.AxisHorizon
        AxisDiagonal = objItemTunneling.AxisDiagonal
        Angle = objItemTunneling.Angle
		' Drag is copied into a new DragObject instead of sharing the source's, so editing one
		' task's Drag leaves the other task unchanged.
		Drag = New DragObject
		Drag.AssignValues(objItemTunneling.Drag)
		Direction = objItemTunneling.Direction
        Onscreen = objItemTunneling.Onscreen
        IncludeTrajData = objItemTunneling.IncludeTrajData
        TrajTimeBased = objItemTunneling.TrajTimeBased
        TrajSampRate = objItemTunneling.TrajSampRate
    End Sub

    Public Overrides Function ToXml(ByVal xmlDocNode As XmlDocument) As XmlElement
        ' The base builds and returns the task element, and all tunneling children are added to
        ' it.
        Dim xmlParentNode As XmlElement = MyBase.ToXml(xmlDocNode)

        Dim xmlElemNode As XmlElement
        Dim xmlTextNode As XmlText
        xmlElemNode = xmlDocNode.CreateElement("PathType")
        xmlTextNode = xmlDocNode.CreateTextNode(System.[Enum].Format(GetType(MyTypes.TunnelPath), PathType, "d"))
        xmlElemNode.AppendChild(xmlTextNode)
        ' PathType is prepended, so it becomes the first child, ahead of the base's elements;
        ' every other element below is appended after them.
        xmlParentNode.PrependChild(xmlElemNode)

		xmlElemNode = xmlDocNode.CreateElement("Drag")
		' Drag's fields become children of a nested Drag element, which is the element LoadXml
		' later passes to Drag.LoadXml. Drag must not be Nothing here, or this call throws.
		Drag.ToXml(xmlDocNode, xmlElemNode)
		xmlParentNode.AppendChild(xmlElemNode)

		xmlElemNode = xmlDocNode.CreateElement("CrossBoundary")
        xmlTextNode = xmlDocNode.CreateTextNode(CrossBoundary.ToString())
        xmlElemNode.AppendChild(xmlTextNode)
        xmlParentNode.AppendChild(xmlElemNode)

        xmlElemNode = xmlDocNode.CreateElement("Width")
        ' Trimmed like the other text fields; a blank Width produces an empty element, which loads
        ' back as "".
        If Width IsNot Nothing AndAlso Width.Trim().Length > 0 Then
            xmlTextNode = xmlDocNode.CreateTextNode(Width.Trim())
            xmlElemNode.AppendChild(xmlTextNode)
        End If
        xmlParentNode.AppendChild(xmlElemNode)

        xmlElemNode = xmlDocNode.CreateElement("UseDragobject")
        xmlTextNode = xmlDocNode.CreateTextNode(UseDragobject.ToString())
        xmlElemNode.AppendChild(xmlTextNode)
        xmlParentNode.AppendChild(xmlElemNode)

        xmlElemNode = xmlDocNode.CreateElement("PathDiameter")
        If PathDiameter IsNot Nothing AndAlso PathDiameter.Trim().Length > 0 Then
            xmlTextNode = xmlDocNode.CreateTextNode(PathDiameter.Trim())
            xmlElemNode.AppendChild(xmlTextNode)
        End If
        xmlParentNode.AppendChild(xmlElemNode)

        xmlElemNode = xmlDocNode.CreateElement("Gap")
        If Gap IsNot Nothing AndAlso Gap.Trim().Length > 0 Then
            xmlTextNode = xmlDocNode.CreateTextNode(Gap.Trim())
            xmlElemNode.AppendChild(xmlTextNode)
        End If
        xmlParentNode.AppendChild(xmlElemNode)

        xmlElemNode = xmlDocNode.CreateElement("Angle")
        If Angle IsNot Nothing AndAlso Angle.Trim().Length > 0 Then
            xmlTextNode = xmlDocNode.CreateTextNode(Angle.Trim())
            xmlElemNode.AppendChild(xmlTextNode)
        End If
        xmlParentNode.AppendChild(xmlElemNode)

        xmlElemNode = xmlDocNode.CreateElement("StartingPoint")
        ' StartingPoint is written as its integer value, the form LoadXml converts with CInt.
        xmlTextNode = xmlDocNode.CreateTextNode(System.[Enum].Format(GetType(MyTypes.AngleMode), StartingPoint, "d"))
        xmlElemNode.AppendChild(xmlTextNode)
        xmlParentNode.AppendChild(xmlElemNode)

        xmlElemNode = xmlDocNode.CreateElement("AxisVertical")
        xmlTextNode = xmlDocNode.CreateTextNode(Me.AxisVertical.ToString())
        xmlElemNode.AppendChild(xmlTextNode)
        xmlParentNode.AppendChild(xmlElemNode)

        xmlElemNode = xmlDocNode.CreateElement("AxisHorizon")
        xmlTextNode = xmlDocNode.CreateTextNode(Me.AxisHorizon.ToString())
        xmlElemNode.AppendChild(xmlTextNode)
        xmlParentNode.AppendChild(xmlElemNode)

        xmlElemNode = xmlDocNode.CreateElement("AxisDiagonal")
        xmlTextNode = xmlDocNode.CreateTextNode(Me.AxisDiagonal.ToString())
        xmlElemNode.AppendChild(xmlTextNode)
        xmlParentNode.AppendChild(xmlElemNode)

        xmlElemNode = xmlDocNode.CreateElement("Direction")
        ' Direction is written as its integer value, e.g. a member whose value is 1 writes "1".
        xmlTextNode = xmlDocNode.CreateTextNode(System.[Enum].Format(GetType(MyTypes.TunnelDirection), Direction, "d"))
        xmlElemNode.AppendChild(xmlTextNode)
        xmlParentNode.AppendChild(xmlElemNode)

        xmlElemNode = xmlDocNode.CreateElement("Onscreen")
        xmlTextNode = xmlDocNode.CreateTextNode(Me.Onscreen.ToString())
        xmlElemNode.AppendChild(xmlTextNode)
        xmlParentNode.AppendChild(xmlElemNode)

        xmlElemNode = xmlDocNode.CreateElement("IncludeTrajData")
        xmlTextNode = xmlDocNode.CreateTextNode(Me.IncludeTrajData.ToString())
        xmlElemNode.AppendChild(xmlTextNode)
        xmlParentNode.AppendChild(xmlElemNode)

        xmlElemNode = xmlDocNode.CreateElement("TrajTimeBased")
        xmlTextNode = xmlDocNode.CreateTextNode(Me.TrajTimeBased.ToString())
        xmlElemNode.AppendChild(xmlTextNode)
        xmlParentNode.AppendChild(xmlElemNode)

        xmlElemNode = xmlDocNode.CreateElement("TrajSampRate")
        ' Always written with a number, so this method never produces the empty element that
        ' LoadXml maps to 10.
        xmlTextNode = xmlDocNode.CreateTextNode(Me.TrajSampRate.ToString())
        xmlElemNode.AppendChild(xmlTextNode)
        xmlParentNode.AppendChild(xmlElemNode)

        ' The returned element holds the base's children with PathType placed first and the
        ' tunneling and Drag elements after them.
        Return xmlParentNode
    End Function
End Class
