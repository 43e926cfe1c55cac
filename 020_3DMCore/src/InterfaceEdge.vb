' Wraps each interface touching a wall element in an InterfaceEdge that also records the owning
' element, and keeps these edges in an indexed collection. The collection counts how many of its
' edges lie along a segment given by two nodes. Each edge finds the element on the other side of
' its interface, measures where the interface starts and ends along one of the owner's sides, and
' decides whether the interface lies on the owner's lower or upper pair of nodes. Most edge
' methods read Interf and Owner, so both must be set through the two-argument constructor or Sett
' before those methods are called.
Option Strict Off
Option Explicit On
Imports ThemeManagementUI
Imports BaseLyr
Imports lang3dm

''' <summary>
''' Typed wrapper over the base collection's List, holding InterfaceEdge items for one wall element.
''' </summary>
Public Class InterfaceEdgeCollection
    Inherits ElementCollectionBase

    ' New InterfaceEdgeCollection
    Public Sub New()
        MyBase.New()
    End Sub
    ' Add object InterfaceEdge to the InterfaceEdgeCollection
    Public Sub Add(ByVal InterfaceEdge As InterfaceEdge)
        List.Add(InterfaceEdge)
    End Sub
    ' Remove the object identified with his Index from InterfaceEdgeCollection 
    Public Sub Remove(ByVal index As Integer)
        ' Indexes outside 0 to Count-1 show a localized message box and leave the list unchanged
        ' instead of raising an error.
        If index > Count - 1 Or index < 0 Then
            ShowMessage.MessageBox(Language.GetFromDictionary("InterfaceEdgeCollection", "InterfaceEdgeCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub

    ' Get InterfaceEdge from the InterfaceEdgeCollection
    Default Public Property InterfaceEdgeCollection(ByVal index As Integer) As InterfaceEdge
        Get
            Return List.Item(index)
        End Get
        Set(ByVal value As InterfaceEdge)
            List.Item(index) = value
        End Set
    End Property

    ''' <summary>
    ''' Counts the edges for which IsIncludedInEdge holds on the segment node1-node2. An empty
    ''' collection returns 0.
    ''' </summary>
    Public Function CountEdge(node1 As Node, node2 As Node) As Integer
        CountEdge = 0
        For Each Bordo As InterfaceEdge In List
            If Bordo.IsIncludedInEdge(node1, node2) Then
                CountEdge += 1
            End If
        Next
    End Function
End Class
Public Class InterfaceEdge
    Public Interf As _Interface
    Public Owner As WallElement

    Public IsIncluseOnSomeEdge As Boolean = False

    ''' <summary>
    ''' Leaves Interf and Owner as Nothing, so Sett must be called before ConnectsTo, G or
    ''' InterfaceAbscissa are used.
    ''' </summary>
    Public Sub New()
        Interf = Nothing
    End Sub
    Public Sub New(own As WallElement, ByVal int As _Interface)
        Sett(own, int)
    End Sub
    ''' <summary>
    ''' Shared by the two-argument constructor so an existing edge can be reassigned to another
    ''' owner and interface.
    ''' </summary>
    Public Sub Sett(own As WallElement, ByVal int As _Interface)
        Owner = own
        Interf = int
    End Sub
    ''' <summary>
    ''' Asks the interface for the element on the far side of Owner. ConnectedName, ConnectedIcon
    ''' and Thickness all treat a Nothing result as "nothing connected".
    ''' </summary>
    Public Function ConnectsTo() As WallElement
        Return Interf.GetSecondElement(Owner)
    End Function
    ''' <summary>
    ''' Checks the interface's four vertex slots, skipping empty ones, and counts only vertices that
    ''' belong to Owner and whose point lies between n0 and n1. The result is True as soon as two
    ''' such vertices are found, so one matching vertex is not enough.
    ''' </summary>
    Public Function IsIncludedInEdge(n0 As Node, n1 As Node) As Boolean
        Dim Count As Integer = 0
        For i As Integer = 0 To 3
            If Interf.Vertex(i) IsNot Nothing Then
                If Interf.Vertex(i).GetElement Is Owner Then
                    If Interf.Vertex(i).GetPoint.IsBetween(n0, n1) Then
                        Count += 1
                    End If
                    If Count = 2 Then
                        Return True
                    End If
                End If
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Writes into x1 and x2 the distances from the panel's node i to the interface's vertices,
    ''' giving where the interface begins and ends along that side. When Owner is not a panel, x1
    ''' and x2 are left as the caller passed them.
    ''' </summary>
    Public Sub InterfaceAbscissa(ByVal i As Integer, ByRef x1 As Single, ByRef x2 As Single)
        ' Determina su un generico spigolo della parete quali sono le ascisse di inizio e di fine interfaccia
        If Owner.Type = ElementType.Panel Then
            Dim Pa As Panel = Owner    ' Cast to Panel
            Dim j As Integer = i + 1
            Dim Count As Integer = 0
            Dim d1, d2, d3, d4 As Single
            ' When both elements of the interface are this same panel, all four vertices belong to
            ' it. In that case the smallest and largest distances are used. For example, distances
            ' 0.5, 2.0, 0.5 and 2.0 give x1 = 0.5 and x2 = 2.0.
            If Interf.Element(0) Is Pa And Interf.Element(1) Is Pa Then
                d1 = UtilBase.DistanceBetween(Pa.Node(i).GetAsVector3F, Interf.Vertex(0).Point.GetAsVector3F)
                d2 = UtilBase.DistanceBetween(Pa.Node(i).GetAsVector3F, Interf.Vertex(1).Point.GetAsVector3F)
                d3 = UtilBase.DistanceBetween(Pa.Node(i).GetAsVector3F, Interf.Vertex(2).Point.GetAsVector3F)
                d4 = UtilBase.DistanceBetween(Pa.Node(i).GetAsVector3F, Interf.Vertex(3).Point.GetAsVector3F)
                x1 = Min(d1, d2, d3, d4)
                x2 = Max(d1, d2, d3, d4)
            Else
                ' Otherwise the first vertex owned by the panel sets x1 and the second sets x2, in
                ' vertex order, so x1 is not necessarily smaller than x2.
                For k As Integer = 0 To 3
                    If Interf.Vertex(k).GetElement Is Owner Then
                        If Count = 0 Then
                            x1 = UtilBase.DistanceBetween(Pa.Node(i).GetAsVector3F, Interf.Vertex(k).Point.GetAsVector3F)
                            Count += 1
                        Else
                            x2 = UtilBase.DistanceBetween(Pa.Node(i).GetAsVector3F, Interf.Vertex(k).Point.GetAsVector3F)
                            Count += 1
                        End If
                    End If
                Next
                ' Fewer or more than two owned vertices means the span is undefined. A warning
                ' naming the element and its wall id is shown, and x1 and x2 may be stale.
                If Count <> 2 Then ShowMessage.ShowMsg(Language.GetFromDictionary("InterfaceEdge", "InterfaceEdge_Msg001") & Owner.ElementName(False) & Language.GetFromDictionary("InterfaceEdge", "InterfaceEdge_Msg002") & Trim(Str(Owner.Wall.Id)) & ".", MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Falls back to localized placeholder texts when there is no interface or either end node is
    ''' missing. Otherwise it appends both node ids, as in "... 3 - 7".
    ''' </summary>
    Public Function EdgeName() As String
        If Interf Is Nothing Then
            Return Language.GetFromDictionary("InterfaceEdge", "InterfaceEdge_Msg003")
        End If
        If Interf.Node(0) Is Nothing Or Interf.Node(1) Is Nothing Then
            Return Language.GetFromDictionary("InterfaceEdge", "InterfaceEdge_Msg004")
        Else
            Return Language.GetFromDictionary("InterfaceEdge", "InterfaceEdge_Msg005") + Trim(Str(Interf.Node(0).Id)) + " - " + Trim(Str(Interf.Node(1).Id))
        End If
    End Function
    Public Function ConnectedName() As String
        Dim o As WallElement = ConnectsTo()
        If o Is Nothing Then
            Return Language.GetFromDictionary("InterfaceEdge", "InterfaceEdge_Msg006")
        Else
            Return o.ElementName(False)
        End If
    End Function
    ''' <summary>
    ''' Icon index 0 is used when no element is connected.
    ''' </summary>
    Public Function ConnectedIcon() As Integer
        ConnectedIcon = 0 ' "Unknown"
        Dim o As WallElement = ConnectsTo()
        If o IsNot Nothing Then ConnectedIcon = o.IconIndex
    End Function
    ''' <summary>
    ''' Returns 2 when nothing is connected, when the connected element is a panel,
    ''' or when it lies in the wall with ModelIndex 0. Every other case returns 1.
    ''' </summary>
    Public Function Thickness() As Integer
        Thickness = 2
        Dim o As WallElement = ConnectsTo()
        If o IsNot Nothing Then
            If o.Type = ElementType.Panel Then
                ' do Nothing so Thicjness = 2
            Else
                If o.Wall.ModelIndex = 0 Then
                    ' do Nothing so Thicjness = 2
                Else
                    Thickness = 1
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Midpoint of the interface's two end nodes. For example, nodes at (0,0,0) and (4,2,0) give
    ''' (2,1,0).
    ''' </summary>
    Public Function G() As Vector3F
        G = Interf.Node(0).GetAsVector3F
        G.Sum(Interf.Node(1).GetAsVector3F)
        G.Multiply(0.5)
    End Function
    ''' <summary>
    ''' Returning Nothing from a Boolean function yields False. So a missing interface, a missing
    ''' end node, or a Nothing Owner all make the result False.
    ''' </summary>
    Public Function IsLower() As Boolean
        If Interf Is Nothing Then Return Nothing
        If Interf.Node(0) Is Nothing Or Interf.Node(1) Is Nothing Then Return Nothing
        If Owner IsNot Nothing AndAlso Owner.Type = ElementType.Panel Then ' PANNEX
            Dim Pa As Panel = Owner    ' Cast to Panel
            Dim nod0 As Node, nod1 As Node
            Pa.GetLowerNodes(nod0, nod1)
            ' The edge is on the lower side if its two nodes are exactly the panel's lower nodes,
            ' in either order. It also counts if both nodes are aligned with that lower segment
            ' within a tolerance of 1.0, which covers an interface that spans only part of it.
            If (Interf.Node(0) Is nod0 And Interf.Node(1) Is nod1) Or (Interf.Node(0) Is nod1 And Interf.Node(1) Is nod0) Then
                ' stesso tratto considerato
                Return True
            ElseIf (UtilModel.IsAlignedWith(Interf.Node(0), nod0, nod1, 1.0F) > 0) And (UtilModel.IsAlignedWith(Interf.Node(1), nod0, nod1, 1.0F) > 0) Then
                ' interf all'interno dell'edge
                Return True
            Else
                Return False
            End If
        ElseIf Owner IsNot Nothing Then ' BODY
            ' Any owner that is not a panel is cast to Body and tested the same way against the
            ' body's lower nodes.
            Dim Bo As Body = Owner    ' Cast to Body
            Dim nod0 As Node, nod1 As Node
            Bo.GetLowerNodes(nod0, nod1)
            If (Interf.Node(0) Is nod0 And Interf.Node(1) Is nod1) Or (Interf.Node(0) Is nod1 And Interf.Node(1) Is nod0) Then
                ' stesso tratto considerato
                Return True
            ElseIf (UtilModel.IsAlignedWith(Interf.Node(0), nod0, nod1, 1.0F) > 0) And (UtilModel.IsAlignedWith(Interf.Node(1), nod0, nod1, 1.0F) > 0) Then
                ' interf all'interno dell'edge
                Return True
            Else
                Return False
            End If
        End If
    End Function
    ''' <summary>
    ''' Mirrors IsLower, but compares against the owner's upper nodes from GetUpperNodes, with the
    ''' same False results for missing data.
    ''' </summary>
    Public Function IsUpper() As Boolean
        If Interf Is Nothing Then Return Nothing
        If Interf.Node(0) Is Nothing Or Interf.Node(1) Is Nothing Then Return Nothing
        If Owner IsNot Nothing AndAlso Owner.Type = ElementType.Panel Then ' PANNEX
            Dim Pa As Panel = Owner    ' Cast to Panel
            Dim nod0 As Node, nod1 As Node
            Pa.GetUpperNodes(nod0, nod1)
            If (Interf.Node(0) Is nod0 And Interf.Node(1) Is nod1) Or (Interf.Node(0) Is nod1 And Interf.Node(1) Is nod0) Then
                ' stesso tratto considerato
                Return True
            ElseIf (UtilModel.IsAlignedWith(Interf.Node(0), nod0, nod1, 1.0F) > 0) And (UtilModel.IsAlignedWith(Interf.Node(1), nod0, nod1, 1.0F) > 0) Then
                ' interf all'interno dell'edge
                Return True
            Else
                Return False
            End If
        ElseIf Owner IsNot Nothing Then ' BODY
            Dim Bo As Body = Owner    ' Cast to Body
            Dim nod0 As Node, nod1 As Node
            Bo.GetUpperNodes(nod0, nod1)
            If (Interf.Node(0) Is nod0 And Interf.Node(1) Is nod1) Or (Interf.Node(0) Is nod1 And Interf.Node(1) Is nod0) Then
                ' stesso tratto considerato
                Return True
            ElseIf (UtilModel.IsAlignedWith(Interf.Node(0), nod0, nod1, 1.0F) > 0) And (UtilModel.IsAlignedWith(Interf.Node(1), nod0, nod1, 1.0F) > 0) Then
                ' interf all'interno dell'edge
                Return True
            Else
                Return False
            End If
        End If
    End Function
End Class
