''' <summary>
''' Models line segments that meet at a shared node and computes, for a pair of them, the outlines
''' of each line widened to its thickness tk. ConvergingLine stores the node and end points, decides
''' which end is the node and derives nFirst from the direction toward the far end.
''' ConvergingLinesNode gathers the lines of one node through AddLine. DoFillet passes the first two
''' lines to fillet_two_lines, which writes the corners of their offset edges into p0a/p1a and
''' p0b/p1b. Until then those points keep the values set by the constructor.
''' </summary>
Public Class ConvergingLine
    ''' <summary> Nodo comune </summary>
    Public node As Vector2F
    Public p0 As Vector2F
    Public p1 As Vector2F
    ''' <summary>
    ''' True when p0 is strictly nearer the node than p1; equal distances give False, so p1 is then
    ''' treated as the node end.
    ''' </summary>
    Public p0IsNode As Boolean
    ' Per funzione filet
    ''' <summary> Punto di inizio linea parallela verso p1, alla distanza definita </summary>
    Public p0a As Vector2F
    ''' <summary> Punto di fine linea parallela verso p1, alla distanza definita </summary>
    Public p1a As Vector2F
    ''' <summary> Punto di inizio linea parallela verso p1, alla distanza definita </summary>
    Public p0b As Vector2F
    ''' <summary> Punto di fine linea parallela verso p1, alla distanza definita </summary>
    Public p1b As Vector2F
    ''' <summary> Versore Normale iniziale alla prima linea generarta </summary>
    Public nFirst As Vector2F
    ''' <summary> Spessore delle linee </summary>
    Public tk As Single

    Public Sub New(ByVal node_ As Vector2F, ByVal p0_ As Vector2F, ByVal p1_ As Vector2F, ByVal tk_ As Single)
        node = New Vector2F(node_)
        p0 = New Vector2F(p0_)
        p1 = New Vector2F(p1_)
        tk = tk_
        p0a = New Vector2F()
        p1a = New Vector2F()
        p0b = New Vector2F()
        p1b = New Vector2F()
        ' Example: node (0,0), p0 (0,0), p1 (5,0) gives 0 < 5, so p0IsNode is True and the
        ' direction runs from the node to p1.
        If UtilBase.DistanceBetween(node, p0) < UtilBase.DistanceBetween(node, p1) Then
            p0IsNode = True
        Else
            p0IsNode = False
        End If
        Dim versoTgNode As Vector2F
        If p0IsNode Then
            versoTgNode = New Vector2F(node, p1)
        Else
            versoTgNode = New Vector2F(node, p0)
        End If
        versoTgNode.Normalize()

        nFirst = New Vector2F()
        ' nFirst is derived from the unit node-to-far-end direction and then scaled by tk / 2;
        ' with tk = 2 the factor is 1.
        nFirst.SetPerp(versoTgNode)
        nFirst.MultipliedBy(tk / 2)
    End Sub

End Class
Public Class ConvergingLineCollection
    Inherits System.Collections.CollectionBase
    Default Public Property ConvergingLineCollection(ByVal index As Integer) As ConvergingLine
        Get
            Return CType(List.Item(index), ConvergingLine)
        End Get
        Set(ByVal Value As ConvergingLine)
            List.Item(index) = Value
        End Set
    End Property
    Public Sub Add(ByVal s As ConvergingLine)
        List.Add(s)
    End Sub
    Public Sub Remove(ByVal index As Integer)
        ' An index outside 0..Count-1 only shows a localized message and removes nothing.
        If index > Count - 1 Or index < 0 Then
            ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("ConvergingLinesCollection", "ConvergingLinesCollection_Msg001"), "3DMacro", System.Windows.Forms.MessageBoxButtons.OK)
        Else
            List.RemoveAt(index)
        End If
    End Sub
End Class
Public Class ConvergingLinesNode
    Public node As Vector2F
    Public Lines As ConvergingLineCollection
    Public Sub New(ByVal node_ As Vector2F)
        node = New Vector2F(node_)
        Lines = New ConvergingLineCollection
    End Sub
    Public Sub AddLine(ByVal p0 As Vector2F, ByVal p1 As Vector2F, ByVal tk As Single)
        Lines.Add(New ConvergingLine(node, p0, p1, tk))
    End Sub
    Public Sub DoFillet()
        ' With fewer than two lines there is no corner to compute, and all offset points keep
        ' their initial values.
        If Lines.Count < 2 Then
            Exit Sub
        End If
        Me.fillet_two_lines(Lines.ConvergingLineCollection(0), Lines.ConvergingLineCollection(1))
        For i As Integer = 2 To Lines.Count
            Me.add_to_fillet(i)
        Next
    End Sub
    Private Sub fillet_two_lines(ByVal line0 As ConvergingLine, ByVal line1 As ConvergingLine)
        Dim min_angolo_non_parallelo As Single = 0.1
        Dim parallelo As Boolean
        Dim nodo As Vector2F = UtilBase.Intersection(line0.p0, line0.p1, line1.p0, line1.p1, parallelo, min_angolo_non_parallelo)
        ' When Intersection returns Nothing or sets parallelo, both lines keep their offset points
        ' unchanged.
        If nodo Is Nothing OrElse parallelo Then
            Exit Sub
        End If
        Dim nNodo0 As Vector2F = New Vector2F(line0.nFirst)
        Dim nNodo1 As Vector2F = New Vector2F(line1.nFirst)
        Dim nodoFar0 As Vector2F
        ' Both normals come from the node-to-far-end direction, but they are negated under
        ' opposite conditions (line0 when p0 is its node, line1 when p1 is). The side each offset
        ' takes therefore depends on the stored p0/p1 order of both lines.
        If line0.p0IsNode Then
            nNodo0.MultiplyBy(-1)
            nodoFar0 = line0.p1
        Else
            nodoFar0 = line0.p0
        End If
        Dim nodoFar1 As Vector2F
        If line1.p0IsNode Then
            nodoFar1 = line1.p1
        Else
            nodoFar1 = line1.p0
            nNodo1.MultiplyBy(-1)
        End If
        ' Shifting the far end and the node by the normal gives one offset edge per line, and
        ' intersecting the two edges gives the shared corner nodo_p. If the normals have length tk
        ' / 2, perpendicular lines with tk = 2 put that corner about 1.41 from nodo.
        Dim nodoFar0_p As Vector2F = New Vector2F(nodoFar0)
        nodoFar0_p.Sum(nNodo0)
        Dim nodoFar1_p As Vector2F = New Vector2F(nodoFar1)
        nodoFar1_p.Sum(nNodo1)
        Dim nodo_p0 As Vector2F = New Vector2F(nodo)
        nodo_p0.Sum(nNodo0)
        Dim nodo_p1 As Vector2F = New Vector2F(nodo)
        nodo_p1.Sum(nNodo1)
        Dim nodo_p As Vector2F = UtilBase.Intersection(nodoFar0_p, nodo_p0, nodoFar1_p, nodo_p1, parallelo, min_angolo_non_parallelo)
        ' The corner goes on the node end and the shifted far point on the other end, so p0a/p1a
        ' keep the same order as p0/p1.
        If line0.p0IsNode Then
            line0.p0a.Assign(nodo_p)
            line0.p1a.Assign(nodoFar0_p)
        Else
            line0.p0a.Assign(nodoFar0_p)
            line0.p1a.Assign(nodo_p)
        End If
        If line1.p0IsNode Then
            line1.p0a.Assign(nodo_p)
            line1.p1a.Assign(nodoFar1_p)
        Else
            line1.p0a.Assign(nodoFar1_p)
            line1.p1a.Assign(nodo_p)
        End If
        ' The same construction with the normals subtracted gives the opposite side, stored in
        ' p0b/p1b.
        Dim nodoFar0_m As Vector2F = New Vector2F(nodoFar0)
        nodoFar0_m.Subtr(nNodo0)
        Dim nodoFar1_m As Vector2F = New Vector2F(nodoFar1)
        nodoFar1_m.Subtr(nNodo1)
        Dim nodo_m0 As Vector2F = New Vector2F(nodo)
        nodo_m0.Subtr(nNodo0)
        Dim nodo_m1 As Vector2F = New Vector2F(nodo)
        nodo_m1.Subtr(nNodo1)
        Dim nodo_m As Vector2F = UtilBase.Intersection(nodoFar0_m, nodo_m0, nodoFar1_m, nodo_m1, parallelo, min_angolo_non_parallelo)
        If line0.p0IsNode Then
            line0.p0b.Assign(nodo_m)
            line0.p1b.Assign(nodoFar0_m)
        Else
            line0.p0b.Assign(nodoFar0_m)
            line0.p1b.Assign(nodo_m)
        End If
        If line1.p0IsNode Then
            line1.p0b.Assign(nodo_m)
            line1.p1b.Assign(nodoFar1_m)
        Else
            line1.p0b.Assign(nodoFar1_m)
            line1.p1b.Assign(nodo_m)
        End If
    End Sub

    Private Sub add_to_fillet(ByVal i As Integer)
        For j As Integer = 0 To i - 1
            For k As Integer = 0 To j - 1
            Next
        Next
    End Sub
End Class
