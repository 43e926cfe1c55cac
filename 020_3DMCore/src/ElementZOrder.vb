''' <summary>
''' A set of per-type flags used to filter elements. A new filter is empty unless a type is given.
''' </summary>
Public Class ElementTypeFilter

    ''' <summary>
    ''' Eleven independent flags, one per filterable type; Mesh has no flag of its own and is
    ''' represented by Panels and Bodies together.
    ''' </summary>
    Private Nodes As Boolean
    Private Walls As Boolean
    Private Panels As Boolean
    Private Bodies As Boolean
    Private Frames As Boolean
    Private Interfaces As Boolean
    Private Restraints As Boolean
    Private NLinks As Boolean
    Private LoadCombos As Boolean
    Private LoadElements As Boolean
    Private TempPoints As Boolean

    Public Sub New()
        Reset()
    End Sub

    ''' <summary>
    ''' For example, New(ElementType.Wall) leaves only Walls set, and a type that Add does not list
    ''' leaves the filter empty.
    ''' </summary>
    Public Sub New(ByVal type As Integer)

        Reset()

        Add(type)
    End Sub

    ''' <summary>
    ''' Clears only the current flags and leaves the bk backup fields written by Save untouched, so
    ''' a later Restore still brings back the saved set.
    ''' </summary>
    Public Sub Reset()

        Me.Nodes = False
        Me.Walls = False
        Me.Panels = False
        Me.Bodies = False
        Me.Frames = False
        Me.Interfaces = False
        Me.Restraints = False
        Me.NLinks = False
        Me.LoadCombos = False
        Me.LoadElements = False
        Me.TempPoints = False

    End Sub
    ''' <summary>
    ''' After this, Test passes every listed type, Mesh included, and GetFilter returns Node because
    ''' Nodes is checked first.
    ''' </summary>
    Public Sub AllTrue()

        Me.Nodes = True
        Me.Walls = True
        Me.Panels = True
        Me.Bodies = True
        Me.Frames = True
        Me.Interfaces = True
        Me.Restraints = True
        Me.NLinks = True
        Me.LoadCombos = True
        Me.LoadElements = True
        Me.TempPoints = True

    End Sub

    ''' <summary>
    ''' Flips each flag on its own. Since Mesh tests Panels And Bodies, a filter with only Panels
    ''' set fails Mesh both before and after inverting, because Panels becomes clear and Bodies
    ''' becomes set.
    ''' </summary>
    Public Sub Invert()
        Me.Nodes = Not Me.Nodes
        Me.Walls = Not Me.Walls
        Me.Panels = Not Me.Panels
        Me.Bodies = Not Me.Bodies
        Me.Frames = Not Me.Frames
        Me.Interfaces = Not Me.Interfaces
        Me.Restraints = Not Me.Restraints
        Me.NLinks = Not Me.NLinks
        Me.LoadCombos = Not Me.LoadCombos
        Me.LoadElements = Not Me.LoadElements
        Me.TempPoints = Not Me.TempPoints
    End Sub

    ''' <summary>
    ''' Subtract clears the flag instead of setting it. Mesh sets both Panels and Bodies. Unlisted
    ''' types are ignored.
    ''' </summary>
    Public Sub Add(ByVal t As Integer, Optional ByVal Subtract As Boolean = False)

        ' v is the value written to the chosen flag or flags: True when adding and False when
        ' Subtract is set, so Add(t, True) removes t without touching any other flag.
        Dim v As Boolean

        v = Not Subtract

        Select Case (t)
            Case ElementType.Node
                Me.Nodes = v
            Case ElementType.Wall
                Me.Walls = v
            Case ElementType.Mesh
                ' For example, Add(Mesh, True) clears both Panels and Bodies, so neither a Panel
                ' test nor a Body test passes afterwards.
                Me.Panels = v : Me.Bodies = v
            Case ElementType.Panel
                Me.Panels = v
            Case ElementType.Body
                Me.Bodies = v
            Case ElementType.Frame
                Me.Frames = v
            Case ElementType.Interface
                Me.Interfaces = v
            Case ElementType.Restraint
                Me.Restraints = v
            Case ElementType.NLink
                Me.NLinks = v
            Case ElementType.LoadCombo
                Me.LoadCombos = v
            Case ElementType.LoadElement
                Me.LoadElements = v
            Case ElementType.TempPoint
                Me.TempPoints = v
        End Select

    End Sub

    ''' <summary>
    ''' Unlike Add, this flips the chosen flag from whatever it holds now, and an unlisted type
    ''' leaves the filter unchanged.
    ''' </summary>
    Public Sub Toggle(ByVal t As Integer)
        Select Case t
            Case ElementType.Node
                Me.Nodes = Not Me.Nodes
            Case ElementType.Wall
                Me.Walls = Not Me.Walls
            Case ElementType.Mesh
                ' Mesh covers two flags, so toggling it raises error 200 instead.
                Error 200
            Case ElementType.Panel
                Me.Panels = Not Me.Panels
            Case ElementType.Body
                Me.Bodies = Not Me.Bodies
            Case ElementType.Frame
                Me.Frames = Not Me.Frames
            Case ElementType.Interface
                Me.Interfaces = Not Me.Interfaces
            Case ElementType.Restraint
                Me.Restraints = Not Me.Restraints
            Case ElementType.NLink
                Me.NLinks = Not Me.NLinks
            Case ElementType.LoadCombo
                Me.LoadCombos = Not Me.LoadCombos
            Case ElementType.LoadElement
                Me.LoadElements = Not Me.LoadElements
            Case ElementType.TempPoint
                Me.TempPoints = Not Me.TempPoints
        End Select
    End Sub

    ''' <summary>
    ''' Gives the same result as New(t) on an existing object: all flags are cleared before t is
    ''' added, so a Mesh argument leaves exactly Panels and Bodies set. The backup fields are not
    ''' changed.
    ''' </summary>
    Public Sub SetOnly(ByVal t As Integer)
        Reset()
        Add(t)
    End Sub


    ''' <summary>
    ''' A single-level backup: each Save overwrites it. Restore before any Save clears every flag,
    ''' since Boolean fields start False.
    ''' </summary>
    Private bkNodes As Boolean
    Private bkWalls As Boolean
    Private bkPanels As Boolean
    Private bkBodies As Boolean
    Private bkFrames As Boolean
    Private bkInterfaces As Boolean
    Private bkRestraints As Boolean
    Private bkNLinks As Boolean
    Private bkLoadCombos As Boolean
    Private bkLoadElements As Boolean
    Private bkTempPoints As Boolean

    ''' <summary>
    ''' Copies every current flag into its bk field. Pair it with Restore around temporary changes,
    ''' for example Save, then SetOnly(Node), then Restore to bring back the earlier set.
    ''' </summary>
    Public Sub Save()

        Me.bkNodes = Me.Nodes
        Me.bkWalls = Me.Walls
        Me.bkPanels = Me.Panels
        Me.bkBodies = Me.Bodies
        Me.bkFrames = Me.Frames
        Me.bkInterfaces = Me.Interfaces
        Me.bkRestraints = Me.Restraints
        Me.bkNLinks = Me.NLinks
        Me.bkLoadCombos = Me.LoadCombos
        Me.bkLoadElements = Me.LoadElements
        Me.bkTempPoints = Me.TempPoints

    End Sub

    ''' <summary>
    ''' Copies the bk fields back over the current flags without changing the backup, so repeated
    ''' Restore calls return to the same saved set.
    ''' </summary>
    Public Sub Restore()

        Me.Nodes = Me.bkNodes
        Me.Walls = Me.bkWalls
        Me.Panels = Me.bkPanels
        Me.Bodies = Me.bkBodies
        Me.Frames = Me.bkFrames
        Me.Interfaces = Me.bkInterfaces
        Me.Restraints = Me.bkRestraints
        Me.NLinks = Me.bkNLinks
        Me.LoadCombos = Me.bkLoadCombos
        Me.LoadElements = Me.bkLoadElements
        Me.TempPoints = Me.bkTempPoints

    End Sub

    ''' <summary>
    ''' Mesh passes only if both Panels and Bodies pass. Unlisted types return False.
    ''' </summary>
    Public Function Test(ByVal t As Integer) As Boolean
        ' Each case reads exactly one flag except Mesh, so the result matches what Add wrote:
        ' after Add(t), Test(t) returns True for every listed type.
        Select Case (t)
            Case ElementType.Node
                Test = Me.Nodes
            Case ElementType.Wall
                Test = Me.Walls
            Case ElementType.Mesh
                ' For example, with Panels set and Bodies clear, Panel passes, Body fails and Mesh
                ' fails.
                Test = Me.Panels And Me.Bodies
            Case ElementType.Panel
                Test = Me.Panels
            Case ElementType.Body
                Test = Me.Bodies
            Case ElementType.Frame
                Test = Me.Frames
            Case ElementType.Interface
                Test = Me.Interfaces
            Case ElementType.Restraint
                Test = Me.Restraints
            Case ElementType.NLink
                Test = Me.NLinks
            Case ElementType.LoadCombo
                Test = Me.LoadCombos
            Case ElementType.LoadElement
                Test = Me.LoadElements
            Case ElementType.TempPoint
                Test = Me.TempPoints
        End Select
    End Function

    ''' <summary>
    ''' Returns the first set type in this fixed priority order, or 0 when none is set. Mesh is
    ''' never returned.
    ''' </summary>
    Public Function GetFilter() As Integer
        ' Only one type is reported, so any other set flags are lost to the caller. For example, a
        ' filter built with Add(Mesh) has Nodes and Walls clear and Panels set, so Panel is
        ' returned and Bodies goes unreported.
        If Me.Nodes Then
            GetFilter = ElementType.Node
        ElseIf Me.Walls Then
            GetFilter = ElementType.Wall
        ElseIf Me.Panels Then
            GetFilter = ElementType.Panel
        ElseIf Me.Bodies Then
            GetFilter = ElementType.Body
        ElseIf Me.Frames Then
            GetFilter = ElementType.Frame
        ElseIf Me.Interfaces Then
            GetFilter = ElementType.Interface
        ElseIf Me.Restraints Then
            GetFilter = ElementType.Restraint
        ElseIf Me.NLinks Then
            GetFilter = ElementType.NLink
        ElseIf Me.LoadCombos Then
            GetFilter = ElementType.LoadCombo
        ElseIf Me.LoadElements Then
            GetFilter = ElementType.LoadElement
        ElseIf Me.TempPoints Then
            GetFilter = ElementType.TempPoint
        Else
            GetFilter = 0
        End If
    End Function

End Class

''' <summary>
''' Pairs an element with the index of one of its attached drawing polygons.
''' </summary>
Public Class ElementZOrder
    ''' <summary>
    ''' Shared reference to the element whose drawing is selected. GetPolygon reads its Type to
    ''' choose the accessor, so it must be set before GetPolygon is called.
    ''' </summary>
    Public Element As Element
    ''' <summary>
    ''' Index into the element's AttachedDrawings polygons, read only for the types that GetPolygon
    ''' indexes with it.
    ''' </summary>
    Public Polygon As Integer

    ''' <summary>
    ''' Both constructors pass their arguments to the matching Update overload, so building a new
    ''' object and reusing an existing one set the fields the same way.
    ''' </summary>
    Public Sub New(ByVal El As Element, ByVal P As Integer)
        Update(El, P)
    End Sub

    Public Sub New(ByVal El As Element)
        Update(El)
    End Sub

    ''' <summary>
    ''' Reassigns both fields, so one instance can be reused for another element and polygon without
    ''' allocating a new one.
    ''' </summary>
    Public Sub Update(ByVal El As Element, ByVal P As Integer)
        Me.Element = El
        Me.Polygon = P
    End Sub

    Public Sub Update(ByVal El As Element)
        Me.Element = El
        ' Without an index, polygon 0 is used.
        Me.Polygon = 0
    End Sub

    ''' <summary>
    ''' The new object takes the same Element reference and Polygon index as other.
    ''' </summary>
    Public Sub New(ByVal other As ElementZOrder)
        CopyFrom(other)
    End Sub

    ''' <summary>
    ''' The Element reference is shared, not cloned.
    ''' </summary>
    Public Sub CopyFrom(ByVal other As ElementZOrder)
        Me.Element = other.Element
        Me.Polygon = other.Polygon
    End Sub

    ''' <summary>
    ''' Dispatches on Element.Type, converts with the matching GetAs accessor and reads
    ''' AttachedDrawings.Polygon with either a fixed 0 or the stored index. For example, a Wall with
    ''' Polygon = 2 returns its polygon 2, while a Node with Polygon = 2 still returns polygon 0.
    ''' </summary>
    Public Function GetPolygon() As Polygon
        ' Node, Frame and Load always use polygon 0 and ignore Polygon. The other listed types
        ' index with Polygon. Unlisted types such as Link or TempPoint return Nothing.
        Select Case (Me.Element.Type)
            Case ElementType.Node
                GetPolygon = Me.Element.GetAsNode.AttachedDrawings.Polygon(0)
            Case ElementType.Wall
                GetPolygon = Me.Element.GetAsWall.AttachedDrawings.Polygon(Me.Polygon)
            Case ElementType.Panel
                GetPolygon = Me.Element.GetAsPanel.AttachedDrawings.Polygon(Me.Polygon)
            Case ElementType.Body
                GetPolygon = Me.Element.GetAsBody.AttachedDrawings.Polygon(Me.Polygon)
            Case ElementType.Frame
                GetPolygon = Me.Element.GetAsFrame.AttachedDrawings.Polygon(0)
            Case ElementType.Interface
                GetPolygon = Me.Element.GetAsInterface.AttachedDrawings.Polygon(Me.Polygon)
            Case ElementType.Restraint
                GetPolygon = Me.Element.GetAsRestraint.AttachedDrawings.Polygon(Me.Polygon)
            Case ElementType.LoadElement
                GetPolygon = Me.Element.GetAsLoadElement.AttachedDrawings.Polygon(0)
            Case ElementType.DrawingFace
                GetPolygon = Me.Element.GetAsDrawingFace.AttachedDrawings.Polygon(Me.Polygon)
            Case ElementType.Spring
                GetPolygon = Me.Element.GetAsSpring.AttachedDrawings.Polygon(Me.Polygon)
        End Select
    End Function
End Class
