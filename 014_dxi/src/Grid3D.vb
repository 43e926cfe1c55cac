Imports BaseLyr
Imports Microsoft.DirectX.Direct3D

''' <summary>
''' A construction grid of the 3D modeller on one coordinate plane at a given elevation. Its nodes
''' are offered as snap points.
''' </summary>
Public Class Grid3D
    Public Enum GridTypeEnum
        XY
        XZ
        YZ
    End Enum

    Public Modeller As Modeller
    Public Color As Color
    Public GridType As GridTypeEnum
    Public Elevation As Single
    ''' <summary>
    ''' Range and step on the first and second in-plane axes: x,y for XY, x,z for XZ, y,z for YZ.
    ''' </summary>
    Public Min1, Max1, Step1, Min2, Max2, Step2 As Single
    Public PointsForSnap As Vector3FCollection

    Sub New(ByVal mdl As Modeller, ByVal color_ As Color, ByVal type As GridTypeEnum)
        Modeller = mdl
        Color = color_
        GridType = type
    End Sub

    Public Sub SetXY(ByVal zElevation As Single, ByVal xmin As Single, ByVal xmax As Single, ByVal xstep As Single, ByVal ymin As Single, ByVal ymax As Single, ByVal ystep As Single)
        SetGrid(zElevation, xmin, xmax, xstep, ymin, ymax, ystep)
    End Sub
    Public Sub SetXZ(ByVal yElevation As Single, ByVal xmin As Single, ByVal xmax As Single, ByVal xstep As Single, ByVal zmin As Single, ByVal zmax As Single, ByVal zstep As Single)
        SetGrid(yElevation, xmin, xmax, xstep, zmin, zmax, zstep)
    End Sub
    Public Sub SetYZ(ByVal xElevation As Single, ByVal ymin As Single, ByVal ymax As Single, ByVal ystep As Single, ByVal zmin As Single, ByVal zmax As Single, ByVal zstep As Single)
        SetGrid(xElevation, ymin, ymax, ystep, zmin, zmax, zstep)
    End Sub

    ''' <summary>
    ''' Stores the grid and rebuilds its nodes: from min to max by step on each axis, max included
    ''' when it falls on a step.
    ''' </summary>
    Private Sub SetGrid(ByVal elev As Single, ByVal min1_ As Single, ByVal max1_ As Single, ByVal step1_ As Single, ByVal min2_ As Single, ByVal max2_ As Single, ByVal step2_ As Single)
        Elevation = elev
        Min1 = min1_ : Max1 = max1_ : Step1 = step1_
        Min2 = min2_ : Max2 = max2_ : Step2 = step2_
        PointsForSnap = New Vector3FCollection
        For i As Integer = 0 To Count1()
            For j As Integer = 0 To Count2()
                PointsForSnap.Add(GetPoint(Min1 + i * Step1, Min2 + j * Step2))
            Next
        Next
    End Sub

    Private Function Count1() As Integer
        Return Fix((Max1 - Min1) / Step1 + 0.0001)
    End Function
    Private Function Count2() As Integer
        Return Fix((Max2 - Min2) / Step2 + 0.0001)
    End Function

    ''' <summary>
    ''' The 3D point at in-plane coordinates a (first axis) and b (second axis).
    ''' </summary>
    Public Function GetPoint(ByVal a As Single, ByVal b As Single) As Vector3F
        Select Case GridType
            Case GridTypeEnum.XY
                Return New Vector3F(a, b, Elevation)
            Case GridTypeEnum.XZ
                Return New Vector3F(a, Elevation, b)
            Case Else
                Return New Vector3F(Elevation, a, b)
        End Select
    End Function

    Public Function IsSameAs(ByVal g As Grid3D) As Boolean
        Return g.GridType = GridType AndAlso g.Elevation = Elevation AndAlso
            g.Min1 = Min1 AndAlso g.Max1 = Max1 AndAlso g.Step1 = Step1 AndAlso
            g.Min2 = Min2 AndAlso g.Max2 = Max2 AndAlso g.Step2 = Step2
    End Function

    Public Sub Draw()
        Dim mat As DXiView.MaterialEnum = DXiView.GetLineMaterial(DXiView.GetLineColor(Color))
        Dim c As Integer = Color.ToArgb
        Dim p0, p1 As Vector3F
        For i As Integer = 0 To Count1()
            p0 = GetPoint(Min1 + i * Step1, Min2) : p1 = GetPoint(Min1 + i * Step1, Min2 + Count2() * Step2)
            Modeller.DxView.drawLine(New CustomVertex.PositionColored(p0.x, p0.y, p0.z, c), New CustomVertex.PositionColored(p1.x, p1.y, p1.z, c), mat)
        Next
        For j As Integer = 0 To Count2()
            p0 = GetPoint(Min1, Min2 + j * Step2) : p1 = GetPoint(Min1 + Count1() * Step1, Min2 + j * Step2)
            Modeller.DxView.drawLine(New CustomVertex.PositionColored(p0.x, p0.y, p0.z, c), New CustomVertex.PositionColored(p1.x, p1.y, p1.z, c), mat)
        Next
    End Sub

    Public Overrides Function ToString() As String
        Return GridType.ToString & " " & Elevation & ": " & Min1 & ".." & Max1 & " / " & Step1 & ", " & Min2 & ".." & Max2 & " / " & Step2
    End Function
End Class

Public Class Grid3DCollection
    Inherits CollectionBase

    Public Sub Add(ByVal g As Grid3D)
        List.Add(g)
    End Sub

    ''' <summary>
    ''' A grid equal to one already held (same plane, elevation, ranges and steps) is not added.
    ''' </summary>
    Public Sub AddIfNotPresent(ByVal g As Grid3D)
        For Each other As Grid3D In List
            If other.IsSameAs(g) Then Exit Sub
        Next
        List.Add(g)
    End Sub

    Public Sub Remove(ByVal g As Grid3D)
        List.Remove(g)
    End Sub

    Default Public Property Grid3DCollection(ByVal index As Integer) As Grid3D
        Get
            Return List.Item(index)
        End Get
        Set(ByVal Value As Grid3D)
            List.Item(index) = Value
        End Set
    End Property
End Class
