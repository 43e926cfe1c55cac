''' <summary>
''' Represents one line segment of a mesh, attached to a plan line, a mesh region or a geometry
''' frame. When it is built from a plan line with a panel, it also works out two side copies of the
''' segment (A and B), one on each side. Each side is offset by the plan line's offsets, scaled by
''' the ratio of panel thickness to line thickness. DrawPBMeshPanel fills the quadrilateral between
''' the two sides, and Offset moves the side points together with the base endpoints. CopyFrom
''' copies the geometry and numeric fields but leaves Panel and Frame empty, and
''' TDBMeshLineCollection stores these lines as a typed list.
''' </summary>
Public Class TDBMeshLine
	Inherits TDBObjectLine

	Public ParentLine As TDBPlanLine
	Public Level As Single
	Public ParentMesh As TDBMeshRegion
	Public ParentFrame As TDBGeometryFrame
	Private p0A As TDBPoint
	Private p0B As TDBPoint
	Private p1A As TDBPoint
	Private p1B As TDBPoint
	Public Coefficient As Single
	Public Panel As FaceElement
	Public Frame As Frame

	Public Sub New(ByVal parent_line As TDBPlanLine, ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal pan As FaceElement, Optional ByVal deltaz0 As Single = 0, Optional ByVal deltaz1 As Single = 0)
		MyBase.New(parent_line.Parent, x0, y0, x1, y1)
		Me.ParentLine = parent_line
		Me.ParentMesh = Nothing
		Me.ParentFrame = Nothing
		Me.Panel = pan
		Me.Frame = Nothing
		Me.Level = 0
		If Me.Panel IsNot Nothing Then
			Me.Panel.GetThickness()

			Dim opBx As Single = Me.ParentLine.OffsetA * Me.Panel.GetThickness() / Me.ParentLine.GetThickness()
			Dim opBy As Single = Me.ParentLine.OffsetB * Me.Panel.GetThickness() / Me.ParentLine.GetThickness()

			' Perpendicular (-dy, dx) of the parent plan line in the XY plane, not of this
			' segment, e.g. a line along +x gives (0, 1).
			Dim pV As New TDBPoint(-(Me.ParentLine.p1.y - Me.ParentLine.p0.y), (Me.ParentLine.p1.x - Me.ParentLine.p0.x), 0, False)
			pV.Normalize()
            ' Shifting by the negative offset puts a positive offset on the opposite side to pV,
            ' and both endpoints move by the same vector.
            Dim pVCA As New TDBPoint(pV.MultipliedBy(-opBx))
            Me.p0A = New TDBPoint(Me.p0)
            Me.p0A.Sum(pVCA)
            Me.p1A = New TDBPoint(Me.p1)
            Me.p1A.Sum(pVCA)

            Dim pVCB As New TDBPoint(pV.MultipliedBy(-opBy))
            Me.p0B = New TDBPoint(Me.p0)
            Me.p0B.Sum(pVCB)
            Me.p1B = New TDBPoint(Me.p1)
            Me.p1B.Sum(pVCB)
        End If
        ' The z deltas are stored in the endpoints' data field after the side points have already
        ' been copied from p0 and p1.
        Me.p0.data = deltaz0
        Me.p1.data = deltaz1

    End Sub

	Public Sub New(ByVal parent_line As TDBPlanLine, ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal fr As Frame)
		MyBase.New(parent_line.Parent, x0, y0, x1, y1)
        Me.ParentLine = parent_line
        Me.ParentMesh = Nothing
        Me.ParentFrame = Nothing
        Me.Panel = Nothing
        Me.Frame = fr
        Me.Level = 0
    End Sub

	Public Sub New(ByVal parent_mesh As TDBMeshRegion, ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal pan As FaceElement)
		MyBase.New(parent_mesh.Parent, x0, y0, x1, y1)
        Me.ParentLine = Nothing
		Me.ParentMesh = parent_mesh
		Me.ParentFrame = Nothing
		Me.Panel = pan
		Me.Frame = Nothing

	End Sub

	Public Sub New(ByVal parent_frame As TDBGeometryFrame, ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single)
		MyBase.New(parent_frame.Parent, x0, y0, x1, y1)
		Me.ParentLine = Nothing
		Me.ParentMesh = Nothing
		Me.ParentFrame = parent_frame
		Me.Panel = Nothing
		Me.Frame = Nothing
	End Sub

	''' <summary>
	''' The base gets only the model, and CopyFrom supplies every coordinate.
	''' </summary>
	Public Sub New(ByVal source As TDBMeshLine, ByVal parent_line As TDBPlanLine)
		MyBase.New(source.model)
        Me.CopyFrom(source, parent_line)
    End Sub

    Public Sub CopyFrom(ByVal source As TDBMeshLine, ByVal parent_line As TDBPlanLine)
        Me.p0 = New TDBPoint(source.p0)
        Me.p1 = New TDBPoint(source.p1)
        ' The four side points are set all together or not at all, so checking p0A is enough.
        ' Copies are new objects, so moving this line leaves the source unchanged.
        If source.p0A IsNot Nothing Then
            Me.p0A = New TDBPoint(source.p0A)
            Me.p0B = New TDBPoint(source.p0B)
            Me.p1A = New TDBPoint(source.p1A)
            Me.p1B = New TDBPoint(source.p1B)
        Else
            Me.p0A = Nothing
            Me.p0B = Nothing
            Me.p1A = Nothing
            Me.p1B = Nothing
        End If
        Me.ParentLine = parent_line
        Me.Level = source.Level
        Me.Coefficient = source.Coefficient
        ' Panel and Frame are not carried over, and ParentMesh and ParentFrame are not set here.
        Me.Panel = Nothing
        Me.Frame = Nothing
    End Sub

	Public Overrides Function Type() As _3DMCore.TDBObject.TDBObjectType
		Return TDBObject.TDBObjectType.MeshLine
	End Function

	''' <summary>
	''' Needs the side points, which exist only for plan-line panels or copies of them. Corners move
	''' 1 unit along the segment and 2 units between the sides, with opposite signs at each end,
	''' which trims the drawn quadrilateral.
	''' </summary>
	Public Sub DrawPBMeshPanel(ByVal gr As System.Drawing.Graphics, ByVal brush As System.Drawing.SolidBrush, ByVal pen As System.Drawing.Pen)
		Dim pV As New TDBPoint(Me.p1, Me.p0)
		pV.Normalize()
		pV.MultiplyBy(1)
		Dim pV2 As New TDBPoint(Me.p0B, Me.p0A)
		pV2.Normalize()
		pV2.MultiplyBy(2)
		Dim pt(3) As System.Drawing.PointF
		pt(0) = New System.Drawing.PointF(Me.p0A.x + pV.x + pV2.x, Me.p0A.y + pV.y + pV2.y)
		pt(1) = New System.Drawing.PointF(Me.p1A.x - pV.x + pV2.x, Me.p1A.y - pV.y + pV2.y)
		pt(2) = New System.Drawing.PointF(Me.p1B.x - pV.x - pV2.x, Me.p1B.y - pV.y - pV2.y)
		pt(3) = New System.Drawing.PointF(Me.p0B.x + pV.x - pV2.x, Me.p0B.y + pV.y - pV2.y)
		gr.FillPolygon(brush, pt)
		gr.DrawPolygon(pen, pt)

	End Sub

	Public Overrides Sub Offset(ByVal dx As Single, ByVal dy As Single)
		MyBase.Offset(dx, dy)
		' Lines without side points move only their base endpoints.
		If Me.p0A Is Nothing Then Return
		Me.p0A.x += dx
		Me.p0A.y += dy
		Me.p1A.x += dx
		Me.p1A.y += dy
		Me.p0B.x += dx
		Me.p0B.y += dy
		Me.p1B.x += dx
		Me.p1B.y += dy
	End Sub

End Class

Public Class TDBMeshLineCollection
	Inherits TDBObjectLineCollection

    Default Public Overloads Property TDBMeshLineCollection(ByVal index As Integer) As TDBMeshLine
        Get
            ' The cast fails if the underlying list holds something other than a TDBMeshLine.
            Return CType(List(index), TDBMeshLine)
        End Get
        Set(ByVal Value As TDBMeshLine)
            List(index) = Value
        End Set
    End Property

    Public Sub Add(ByVal TDBMeshLine As TDBMeshLine)
        List.Add(TDBMeshLine)
    End Sub

End Class
