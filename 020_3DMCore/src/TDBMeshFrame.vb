' Represents one mesh segment of a geometry frame, stored in Geometry. It is linked to a model
' Frame through FrameID, and it reads end attachments and releases from the geometry. Node queries
' compare the endpoints p0 and p1 against the geometry's ends within fixed tolerances. Abscissa
' maps an endpoint to a position along the geometry.
Imports BaseLyr
Public Class TDBMeshFrame
    Inherits TDBFrame
    Public Geometry As TDBGeometryFrame
    Public Frame As Frame
    Public FrameID As Integer
    Public Index As Integer

    Public Sub New(ByVal parent_ As TDB, ByVal geometry_ As TDBGeometryFrame, ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single)
        MyBase.New(parent_, x0, y0, x1, y1)
        Geometry = geometry_
        Frame = Nothing
        ' -1 means no model frame; SetFrameFromFrameID treats any value of 0 or less the same way
        ' and also clears Format.
        FrameID = -1
    End Sub
    Public Overrides Function Type() As TDBObjectType
        Return TDBObjectType.FrameMesh
    End Function
    Public Function FindGeometry() As TDBGeometryFrame
        For Each GeometryF As TDBGeometryFrame In CObj(Parent).Frames
            ' The first parent geometry frame that contains this segment within tolerance 0.0001
            ' is returned; Nothing comes back if none does.
            If IsIncludedIn(GeometryF, 0.0001F) Then
                Return GeometryF
            End If
        Next
        Return Nothing
    End Function
    Public Sub SetFrame(ByVal f As Frame)
        Frame = f
        ' Format is copied only for a real frame; SetFrame(Nothing) keeps the earlier Format.
        If f IsNot Nothing Then
            Format = f.Format
        End If
    End Sub
    Public Sub SetFrameFromFrameID(ByVal m As Model, ByVal tr As Trace)
        If FrameID <= 0 Then
            Frame = Nothing
            Format = Nothing
        Else
            SetFrame(m.Finder.FindFrame(FrameID))
        End If
    End Sub
    Function GetAttachTypeNode(ByVal i As Integer) As Frame.AttachType
        Dim Pt As TDBPoint = p0
        Dim Geo As TDBGeometryFrame
        ' i=1 selects p1, and any other value selects p0.
        If (i = 1) Then Pt = p1
        UpPoint()
        Geo = Geometry
        ' The far end is placed at (0, length of V0→V1), and the endpoint is compared with that
        ' point rather than with Geo.p1. An endpoint matching neither end gets None.
        Dim ptLoc1 As TDBPoint = New TDBPoint(0, UtilBase.DistanceBetween(Geo.V0, Geo.V1), 0, False)
        If (Pt.IsCoincidentWith(Geo.p0, 0.001F)) Then
            Return Geo.AttachTypeNode0
        ElseIf (Pt.IsCoincidentWith(ptLoc1, 0.001F)) Then
            Return Geo.AttachTypeNode1
        End If
        Return Frame.AttachType.None
    End Function

    Function GetReleaseTypeNode(ByVal i As Integer) As Frame.ReleaseType
        Dim Pt As TDBPoint = p0
        Dim Geo As TDBGeometryFrame
        If (i = 1) Then Pt = p1
        Geo = Geometry
        ' This builds the same far-end point as GetAttachTypeNode, but without calling UpPoint
        ' first.
        Dim ptLoc1 As TDBPoint = New TDBPoint(0, UtilBase.DistanceBetween(Geo.V0, Geo.V1), 0, False)
        If (Pt.IsCoincidentWith(Geo.p0, 0.001F)) Then
            Return Geo.ReleaseNode0
        ElseIf (Pt.IsCoincidentWith(ptLoc1, 0.001F)) Then
            Return Geo.ReleaseNode1
        End If
        Return Frame.ReleaseType.None
    End Function
    Enum NodeToGeometryEnum
        None = 0
        Node0is0 = 1
        Node0is1 = 2
        Node1is0 = 4
        Node1is1 = 8
    End Enum
    ''' <summary>
    ''' The flags are summed, so a reversed segment, with p0 on Geo.p1 and p1 on Geo.p0, gives
    ''' 2+4=6.
    ''' </summary>
    Function GetNodeToGeometry() As NodeToGeometryEnum
        Dim Geo As TDBGeometryFrame = Geometry
        Dim Res As NodeToGeometryEnum = NodeToGeometryEnum.None
        If p0.IsCoincidentWith(Geo.p0, 0.00001F) Then Res += NodeToGeometryEnum.Node0is0
        If p0.IsCoincidentWith(Geo.p1, 0.00001F) Then Res += NodeToGeometryEnum.Node0is1
        If p1.IsCoincidentWith(Geo.p0, 0.00001F) Then Res += NodeToGeometryEnum.Node1is0
        If p1.IsCoincidentWith(Geo.p1, 0.00001F) Then Res += NodeToGeometryEnum.Node1is1
        Return Res
    End Function
    Function Abscissa(ByVal i As Integer) As Single
        Dim P As TDBPoint
        If (i = 0) Then
            P = p0
        Else
            P = p1
        End If
        Dim geo = Geometry
        ' A segment with no geometry reports abscissa 0.
        If geo Is Nothing Then Return 0
        Return geo.Abscissa(P)
    End Function
End Class
