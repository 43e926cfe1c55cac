' Support types for wall meshing and menus. A crossing wall keeps one horizontal position and a
' list of heights, and turns the heights inside a chosen range into 2D points at that position.
' Mesh hints are edge positions with an orientation flag, and their collection drops a new hint
' that falls within 0.1 of an existing one. A boundary holder keeps four region lists, one per
' side. A tool-strip renderer paints menu items and separators in flat colours, and closes the
' menu border on the first and last visible items.
Imports BaseLyr

''' <summary>
''' A crossing wall seen in the wall plane: X is Position and each ZList value is a height, so each
''' point is (Position, z).
''' </summary>
Public Class IntersectingWall

    Public bo As Surface
    Public Position As Single = 0
    Public ZList As New BaseLyr.SingleCollection()

    Public Sub New(ByVal parent_ As Object, ByVal pos As Single, ByVal wall_ As Surface)
        Position = pos
        bo = wall_
    End Sub

    Public Sub Draw(ByVal gr As System.Drawing.Graphics)
        Dim Pts(3) As PointF
        Dim size As Single = 5

        For Each v As SinglePlus In ZList
            Pts(0) = New PointF(Position - size, v.Value + size)
            Pts(1) = New PointF(Position + size, v.Value + size)
            Pts(2) = New PointF(Position + size, v.Value - size)
            Pts(3) = New PointF(Position - size, v.Value - size)
        Next
    End Sub

    ''' <summary>
    ''' Adds one point per ZList height in the closed range, and the bounds may come in either
    ''' order; e.g. z0=3, z1=1 swaps to 1..3, so heights 1, 2.5 and 3 are added and 4 is skipped.
    ''' </summary>
    Public Sub AddPointCollectionTo(ByRef pc As BaseLyr.Vector2FCollection, ByVal z0 As Single, ByVal z1 As Single)
        Dim zz As Single

        '''' Sort
        If z1 < z0 Then
            zz = z1
            z1 = z0
            z0 = zz
        End If

        For Each v As SinglePlus In ZList
            If v.Value >= z0 And v.Value <= z1 Then
                ' Each point is passed with a tolerance of 0.1 and a zero third coordinate.
                pc.AddIfNotPresent(New Vector2F(Position, v.Value, 0, False), 0.1)
            End If
        Next

    End Sub

End Class

''' <summary>
''' A typed list of IntersectingWall; the indexer casts on read, so reads fail on entries that are
''' not IntersectingWall.
''' </summary>
Public Class IntersectingWallCollection
    Inherits CollectionBase

    Public Sub Add(ByVal IntersectingWall As IntersectingWall)
        List.Add(IntersectingWall)
    End Sub

    Default Property IntersectingWallCollection(ByVal index As Integer) As IntersectingWall
        Get
            Return CType(List(index), IntersectingWall)
        End Get
        Set(ByVal Value As IntersectingWall)
            List(index) = Value
        End Set
    End Property
End Class

''' <summary>
''' An edge position along one axis; HorizontalEdge separates the two orientations, so equal
''' positions with different flags are distinct hints.
''' </summary>
Public Class TDBMeshHint
    Public HorizontalEdge As Boolean
    Public Position As Single

    Public Sub New(ByVal pos As Single, ByVal hor As Boolean)
        HorizontalEdge = hor
        Position = pos
    End Sub

    ''' <summary>
    ''' Coincident means the same orientation and positions no more than tol apart, inclusive; e.g.
    ''' horizontal 2.0 and 2.08 match at the default 0.1, 2.0 and 2.15 do not, and a vertical hint
    ''' never matches a horizontal one.
    ''' </summary>
    Public Function IsCoincidentWith(ByVal other As TDBMeshHint, Optional tol As Single = 0.1) As Boolean
        If (Not other.HorizontalEdge = HorizontalEdge) Then Return False
        If Math.Abs(other.Position - Position) <= tol Then Return True
        Return False
    End Function
End Class

''' <summary>
''' Region lists for the four sides of a geometry; Clear empties all four together.
''' </summary>
Public Class TDBGeometryRegionBoundaries
    Public UpRegions As New TDBWallRegionCollection()
    Public DownRegions As New TDBWallRegionCollection()
    Public LeftRegions As New TDBWallRegionCollection()
    Public RightRegions As New TDBWallRegionCollection()

    Public Sub New()
    End Sub

    Public Sub Clear()
        UpRegions.Clear()
        DownRegions.Clear()
        LeftRegions.Clear()
        RightRegions.Clear()
    End Sub
End Class

Public Class TDBMeshHintCollection
    Inherits CollectionBase

    ''' <summary>
    ''' The first hint kept wins: with a horizontal hint at 1.0 stored, a horizontal 1.05 is dropped
    ''' but a vertical 1.05 is added. The check scans the whole list and uses the default tolerance.
    ''' </summary>
    Public Overloads Sub Add(ByVal TDBMeshHint As TDBMeshHint)

        '''' Check if item is already in the list
        For Each edge As TDBMeshHint In List
            If edge.IsCoincidentWith(TDBMeshHint) Then Exit Sub
        Next

        List.Add(TDBMeshHint)
    End Sub

    Public Default Property TDBMeshHintCollection(ByVal index As Integer) As TDBMeshHint
        Get
            Return CType(List(index), TDBMeshHint)
        End Get
        Set(ByVal Value As TDBMeshHint)
            ' Assigning through the indexer skips the coincidence check that Add applies.
            List(index) = Value
        End Set
    End Property
End Class

Public Class ContextMenuObjectRenderer
    Inherits System.Windows.Forms.ToolStripRenderer

    ''' <summary>
    ''' Pens and brushes are made once per renderer and reused on every paint.
    ''' </summary>
    Dim PenNormal As New System.Drawing.Pen(Color.Black)
    Dim PenSelected As New System.Drawing.Pen(Color.DarkBlue)
    Dim BrushSelected As New System.Drawing.SolidBrush(Color.Blue)
    Dim BrushTitle As New System.Drawing.SolidBrush(Color.BlanchedAlmond)
    Dim BrushTitleSelected As New System.Drawing.SolidBrush(Color.BurlyWood)
    Dim BrushBack As New System.Drawing.SolidBrush(Color.LightGray)
    Dim BrushImage As New System.Drawing.SolidBrush(Color.Gray)
    Dim BrushImageChecked As New System.Drawing.SolidBrush(Color.BurlyWood)
    Dim ColorMenuBack As Color = Color.White

    Public Sub New()
    End Sub

    Protected Overrides Sub OnRenderMenuItemBackground(ByVal e As ToolStripItemRenderEventArgs)

        ' Hidden items are skipped, so IsFirst is true only when this item is the first visible
        ' one, even if hidden items come before it.
        Dim IsFirst As Boolean = False
        Dim i As Integer
        For i = 0 To e.Item.Owner.Items.Count - 1
            If e.Item.Owner.Items(i).Visible Then
                If (Not e.Item Is e.Item.Owner.Items(i)) Then
                    Exit For
                Else
                    IsFirst = True
                    Exit For
                End If
            End If
        Next

        ' Same scan from the end, so IsLast marks the last visible item.
        Dim IsLast As Boolean = False
        For i = e.Item.Owner.Items.Count - 1 To 0 Step -1
            If e.Item.Owner.Items(i).Visible Then
                If (Not e.Item Is e.Item.Owner.Items(i)) Then
                    Exit For
                Else
                    IsLast = True
                    Exit For
                End If
            End If
        Next

        ' Bold items are painted as title bands: a filled box from y=2 with height minus 3, and a
        ' top rule unless the title is the first visible item.
        If e.Item.Font.Bold() Then

            If e.Item.Selected Then
                e.Graphics.Clear(ColorMenuBack)
                If (Not IsFirst) Then e.Graphics.DrawLine(PenNormal, 0, 0, e.Item.Width, 0)
                e.Graphics.FillRectangle(BrushTitleSelected, 0, 2, e.Item.Width - 1, e.Item.Height - 3)
                e.Graphics.DrawRectangle(PenNormal, 0, 2, e.Item.Width - 1, e.Item.Height - 3)
            Else
                e.Graphics.Clear(ColorMenuBack)
                If (Not IsFirst) Then e.Graphics.DrawLine(PenNormal, 0, 0, e.Item.Width, 0)
                e.Graphics.FillRectangle(BrushTitle, 0, 2, e.Item.Width - 1, e.Item.Height - 3)
                e.Graphics.DrawRectangle(PenNormal, 0, 2, e.Item.Width - 1, e.Item.Height - 3)
            End If

        Else

            ' The image column uses a different brush for checked menu items, so the check shows
            ' as a colour change.
            Dim MyBrush As Brush = BrushImage
            If TypeOf e.Item Is ToolStripMenuItem Then
                If CType(e.Item, ToolStripMenuItem).Checked Then
                    MyBrush = BrushImageChecked
                End If
            End If

            If e.Item.Selected Then
                e.Graphics.Clear(ColorMenuBack)
                e.Graphics.FillRectangle(BrushBack, 1, 0, e.Item.Width - 2, e.Item.Height)
                If Not e.Item.Image Is Nothing Then
                    ' The image column is 8 px wider than the item's image.
                    e.Graphics.FillRectangle(MyBrush, 1, 0, 8 + e.Item.Image.Width, e.Item.Height)
                End If
                e.Graphics.DrawLine(PenNormal, 1, 0, 1, e.Item.Height)
                e.Graphics.DrawLine(PenNormal, e.Item.Width - 2, 0, e.Item.Width - 2, e.Item.Height)
                ' The highlight is inset 4 px from the left and 2 px from the top; e.g. a 100x22
                ' item gets a box at (4,2), 91 wide and 16 high.
                e.Graphics.FillRectangle(BrushSelected, 4, 2, e.Item.Width - 9, e.Item.Height - 6)
                e.Graphics.DrawRectangle(PenSelected, 4, 2, e.Item.Width - 9, e.Item.Height - 6)
                ' Top and bottom rules only on the first and last visible items close the menu
                ' border, so side rules alone run between the other items.
                If IsFirst Then e.Graphics.DrawLine(PenNormal, 1, 0, e.Item.Width - 2, 0)
                If IsLast Then e.Graphics.DrawLine(PenNormal, 1, e.Item.Height - 1, e.Item.Width - 2, e.Item.Height - 1)
            Else
                e.Graphics.Clear(ColorMenuBack)
                e.Graphics.FillRectangle(BrushBack, 1, 0, e.Item.Width - 2, e.Item.Height)
                If Not e.Item.Image Is Nothing Then
                    e.Graphics.FillRectangle(MyBrush, 1, 0, 8 + e.Item.Image.Width, e.Item.Height)
                End If
                e.Graphics.DrawLine(PenNormal, 1, 0, 1, e.Item.Height)
                e.Graphics.DrawLine(PenNormal, e.Item.Width - 2, 0, e.Item.Width - 2, e.Item.Height)
                If IsFirst Then e.Graphics.DrawLine(PenNormal, 1, 0, e.Item.Width - 2, 0)
                If IsLast Then e.Graphics.DrawLine(PenNormal, 1, e.Item.Height - 1, e.Item.Width - 2, e.Item.Height - 1)
            End If
        End If

    End Sub

    Protected Overrides Sub OnRenderSeparator(ByVal e As System.Windows.Forms.ToolStripSeparatorRenderEventArgs)

        ' IsLast is found the same way as for items, from the last visible entry.
        Dim IsLast As Boolean = False
        Dim i As Integer = 0
        For i = e.Item.Owner.Items.Count - 1 To 0 Step -1
            If e.Item.Owner.Items(i).Visible Then
                If (Not e.Item Is e.Item.Owner.Items(i)) Then
                    Exit For
                Else
                    IsLast = True
                    Exit For
                End If
            End If
        Next
        ' Being the final entry in Items also counts as last, whether or not that entry is
        ' visible.
        If (e.Item Is e.Item.Owner.Items(e.Item.Owner.Items.Count - 1)) Then IsLast = True

        e.Graphics.Clear(ColorMenuBack)
        e.Graphics.DrawLine(PenNormal, 0, 0, e.Item.Width - 1, 0)
        ' A top rule is always drawn, and a bottom rule is drawn only when another item follows.
        If (Not IsLast) Then e.Graphics.DrawLine(PenNormal, 0, e.Item.Height - 1, e.Item.Width - 1, e.Item.Height - 1)

    End Sub

End Class
