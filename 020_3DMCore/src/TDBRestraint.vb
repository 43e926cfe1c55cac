' Models a restraint segment between p0 and p1 in wall-board pixel coordinates, tied to a wall, an
' optional Restraint and a trace. Draw reads the FoundationTemplate in Format and paints a section
' band plus a depth band, using pens and brushes taken late-bound from ParentWall according to
' selection and the parent's colour criterion. SetGlobalPoints maps the endpoints into 3D through
' a Surface and derives ResNormal from them. Serialize and inSerialize write and read tagged
' fields inside a bracketed block. TDBRestraintCollection is a typed list of these objects.
Imports BaseLyr

Public Class TDBRestraint
	Inherits TDBObjectLine

	' bfile fields
	Private Const BFILE_POINT0_X As Byte = 1
	''' <summary>
	''' Tag codes written before each field; inSerialize dispatches on them, so their values must
	''' not change if existing files are to stay readable.
	''' </summary>
	Private Const BFILE_POINT0_Y As Byte = 2
	Private Const BFILE_POINT1_X As Byte = 3
	Private Const BFILE_POINT1_Y As Byte = 4
	Private Const BFILE_FORMAT As Byte = 5
	Private Const BFILE_NPOINTLOAD As Byte = 6
	Private Const BFILE_INTERPOLATED As Byte = 7
	Private Const BFILE_ISPROFILE As Byte = 8

	Public ToBeRemoved As Boolean
	''' <summary>
	''' Set on every Draw call: 0 for a rigid restraint, otherwise the Y extent of the template
	''' section.
	''' </summary>
	Private FoundationHeight As Single 'foundation height in px

	''' <summary>
	''' Declared as Object, so the pen and brush members Draw uses are resolved at run time. The
	''' copy constructor leaves it Nothing.
	''' </summary>
	Public ParentWall As Object
	Public Restraint As Restraint
	Public Trace As Trace
	Public gp1, gp2, ResNormal As Vector3F

	Private Color3D As dxi.RGBAColor
	Private Color3Df As dxi.RGBAColor

	Public Wall As Surface

	''' <summary>
	''' Starts with two slots. nPointLoad counts the used entries, and inSerialize re-dimensions the
	''' array to the count it reads.
	''' </summary>
	Public PointLoad(1) As PointLoad
	Public IsProfile As Boolean = True		'if false is a plan tract
	Public nPointLoad As Integer

	Public IsRelative As Boolean = True

	Public Sub New(ByVal parent_ As TDB, ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single)
		MyBase.New(parent_, x0, y0, x1, y1)
		ParentWall = Parent
		Restraint = Nothing
		Color3Df = New dxi.RGBAColor(0.4, 0.4, 0.4)
		Color3D = New dxi.RGBAColor(0, 0, 0)
	End Sub

	Public Sub New(ByVal model_ As Model)
		MyBase.New(model_)
		ParentWall = Parent
		Restraint = Nothing
		Color3Df = New dxi.RGBAColor(0.4, 0.4, 0.4)
		Color3D = New dxi.RGBAColor(0, 0, 0)
	End Sub
	''' <summary>
	''' Copies only the model, the endpoints and Format. Point loads, ParentWall and Restraint are
	''' not carried over.
	''' </summary>
	Public Sub New(source As TDBRestraint)
		MyBase.New(source.model, source.p0.x, source.p0.y, source.p1.x, source.p1.y)
		Me.model = source.model
		ParentWall = Nothing
		Restraint = Nothing
		Format = source.Format
		Color3Df = New dxi.RGBAColor(0.4, 0.4, 0.4)
		Color3D = New dxi.RGBAColor(0, 0, 0)
	End Sub

	Public Overrides Function Type() As TDBObject.TDBObjectType
		Return TDBObjectType.Restraint
	End Function

	Public Sub Draw(ByVal gr As System.Drawing.Graphics)
		If Not Visible Then Exit Sub
		Dim FoundationDepth As Single = 50
		Dim fus As Section = Nothing
		Dim RigidHatch As Boolean = False
		Dim ulimit As Single
		' A rigid restraint draws only a hatched band 50 px deep. Otherwise the depth is 15 and
		' the section band is as tall as the section's Y range. Example: a section spanning y
		' -20..30 gives FoundationHeight 50 and ulimit 30.
		If CType(Format, FoundationTemplate).FoundationType = FoundationTemplate.FoundationTypeEnum.RigidRestraint Then
			FoundationDepth = 50
			FoundationHeight = 0
			RigidHatch = True
		Else
			Dim ft As FoundationTemplate = CType(Format, FoundationTemplate) 'to speed up
			FoundationDepth = 15
			fus = ft.Section
			ulimit = fus.GetMaxY()
			FoundationHeight = fus.GetMaxY() - fus.GetMinY()
		End If

		' b fills the depth band, while Adopt sets the Pen and Brush used for the section band.
		' Under the format colour criterion both bands use the format's ObjectBrush.
		Dim b As System.Drawing.Brush
		If Selected Then
			Adopt(ParentWall.WBFoundationNormalPen, ParentWall.WBFoundationNormalPenRW, False, -1)
			If RigidHatch Then
				Adopt(ParentWall.WBSubFoundationRigidSelectedBrush)
				b = ParentWall.WBSubFoundationRigidSelectedBrush
			Else
				Adopt(ParentWall.WBFoundationSelectedBrush)
				b = ParentWall.WBSubFoundationSelectedBrush
			End If
		ElseIf Parent.ColorCriterion = TDB.ColorCriteria.Format Then
			If Format IsNot Nothing Then
				Adopt(ParentWall.WBFoundationNormalPen, ParentWall.WBFoundationNormalPenRW, False, -1)
				Adopt(Format.ObjectBrush)
				b = Format.ObjectBrush
			Else
				Adopt(ParentWall.WBFoundationNormalPen, ParentWall.WBFoundationNormalPenRW, False, -1)
				Adopt(ParentWall.WBFoundationNormalBrush)
				If RigidHatch Then
					b = ParentWall.WBSubFoundationRigidNormalBrush
				Else
					b = ParentWall.WBSubFoundationNormalBrush
				End If
			End If
		Else
			Adopt(ParentWall.WBFoundationNormalPen, ParentWall.WBFoundationNormalPenRW, False, -1)
			Adopt(ParentWall.WBFoundationNormalBrush)
			If RigidHatch Then
				b = ParentWall.WBSubFoundationRigidNormalBrush
			Else
				b = ParentWall.WBSubFoundationNormalBrush
			End If
		End If

		' Nothing is filled unless Adopt produced a pen. Rectangles start at the smaller x, so
		' reversed endpoints still work, and only p0.y is used for vertical placement.
		If Not Pen Is Nothing Then
			Dim X As Single = UtilBase.Min(p0.x, p1.x)
			If fus IsNot Nothing Then
				gr.FillRectangle(Brush, X, p0.y - FoundationHeight, Math.Abs(p1.x - p0.x), FoundationHeight)
				gr.DrawRectangle(Pen, X, p0.y - FoundationHeight, Math.Abs(p1.x - p0.x), FoundationHeight)

				' Draws one horizontal line per section vertex. With ulimit 30, a vertex at y=30
				' lands on p0.y and one at y=-20 lands at p0.y-50, matching the band edges.
				For i = 0 To fus.Vertices.Count - 1
					gr.DrawLine(Pen, p0.x, p0.y - ulimit + fus.Vertices(i).y, p1.x, p0.y - ulimit + fus.Vertices(i).y)
				Next
			End If

			gr.FillRectangle(b, X, p0.y - FoundationHeight - FoundationDepth, Math.Abs(p1.x - p0.x), FoundationDepth)
			gr.DrawRectangle(Pen, X, p0.y - FoundationHeight - FoundationDepth, Math.Abs(p1.x - p0.x), FoundationDepth)
		End If
		' The highlight outline is drawn after the fills, so it sits on top of them.
		If Highlighted Then
			Adopt(ParentWall.WBFoundationHighlightedPen, ParentWall.WBFoundationHighlightedPenRW, False, -1)

			Dim X As Single = UtilBase.Min(p0.x, p1.x)
			If fus IsNot Nothing Then gr.DrawRectangle(Pen, X, p0.y - FoundationHeight, Math.Abs(p1.x - p0.x), FoundationHeight)
			gr.DrawRectangle(Pen, X, p0.y - FoundationHeight - FoundationDepth, Math.Abs(p1.x - p0.x), FoundationDepth)
		End If
	End Sub
	''' <summary>
	''' r must not be Nothing; the restraint's Format replaces this object's Format.
	''' </summary>
	Public Sub SetRestraint(ByVal r As Restraint)
		Restraint = r
		Format = r.Format
	End Sub
	''' <summary>
	''' True only when a Restraint is linked, its model has element groups, the parent exposes a
	''' DifferGroup, and that group contains the restraint.
	''' </summary>
	Public Function IsDiffer() As Boolean
		If Restraint Is Nothing Then Return False
		If Restraint.model.Elements.ElementGroups.Count = 0 Then Return False
		Dim EG As ElementGroup = CObj(Parent).DifferGroup
		If EG Is Nothing Then Return False
		If EG.FindRestraint(Restraint) >= 0 Then Return True
		Return False
	End Function
	''' <summary>
	''' Both endpoints are converted to global coordinates. ResNormal comes from the wall's local Z
	''' axis combined with the segment vector built from them.
	''' </summary>
	Public Sub SetGlobalPoints(ByVal w As Surface)
		gp1 = w.ConvertFromWBToGlobal(p0)
		gp2 = w.ConvertFromWBToGlobal(p1)
		Dim v As New Vector3F(gp2, gp1)
		ResNormal = UtilBase.RightHandTriad(w.GetReferenceSystem.DirZ, v)
	End Sub
	Public Sub Serialize(ByVal nfile As System.IO.FileStream, ByVal binary As Boolean)

		FileUtilities.BDataFileBracketAdd(nfile)

		FileUtilities.BinaryWrite(nfile, BFILE_POINT0_X, CSng(p0.x))
		FileUtilities.BinaryWrite(nfile, BFILE_POINT0_Y, CSng(p0.y))
		FileUtilities.BinaryWrite(nfile, BFILE_POINT1_X, CSng(p1.x))
		FileUtilities.BinaryWrite(nfile, BFILE_POINT1_Y, CSng(p1.y))

		' The format is saved only as its Index, and only when a format is set.
		If Format IsNot Nothing Then FileUtilities.BinaryWrite(nfile, BFILE_FORMAT, CInt(Format.Index))

		FileUtilities.BinaryWrite(nfile, BFILE_NPOINTLOAD, nPointLoad)
		' Each point load writes its own data right after the count, in array order.
		For i = 0 To nPointLoad - 1
			If PointLoad(i) IsNot Nothing Then PointLoad(i).Serialize(nfile)
		Next

		FileUtilities.BinaryWrite(nfile, BFILE_ISPROFILE, IsProfile)

		FileUtilities.BDataFileBracketClose(nfile)

	End Sub

	Public Sub inSerialize(ByVal nfile As System.IO.FileStream)
		Dim x0 As Single
		Dim y0 As Single
		Dim x1 As Single
		Dim y1 As Single


		' Reads tagged fields until the bracket-close code. The file order matters, because each Y
		' case builds its point from the X value read earlier.
		FileUtilities.BFileCheckAdd(nfile)
lblnext:
		Select Case CInt(BinRead.GetCode(nfile))

			Case BFILE_POINT0_X
				x0 = BinRead.GetSingle(nfile)

			Case BFILE_POINT0_Y
				y0 = BinRead.GetSingle(nfile)
				p0 = New TDBPoint(x0, y0, 0, False)

			Case BFILE_POINT1_X
				x1 = BinRead.GetSingle(nfile)

			Case BFILE_POINT1_Y
				y1 = BinRead.GetSingle(nfile)
				p1 = New TDBPoint(x1, y1, 0, False)

			Case BFILE_FORMAT
				' The format index is read and discarded, so Format keeps whatever value it had.
				BinRead.GetInteger(nfile)

			Case BFILE_NPOINTLOAD
				nPointLoad = BinRead.GetInteger(nfile)
				' A count that is negative or larger than the bytes left raises error 200 before
				' ReDim. Example: a count of 10 with 3 bytes remaining fails here.
				If nPointLoad < 0 OrElse nPointLoad > nfile.Length - nfile.Position Then
					Error 200
				End If
				' A count of 0 gives ReDim PointLoad(-1), an empty array.
				ReDim PointLoad(nPointLoad - 1)
				For i = 0 To nPointLoad - 1
					FileUtilities.BFileCheckAdd(nfile)
					PointLoad(i) = New PointLoad(model)
					PointLoad(i).inSerialize(nfile)
				Next

			Case BFILE_ISPROFILE
				IsProfile = BinRead.GetBoolean(nfile)

			' After the close code is matched, one more code is read before returning.
			Case FileUtilities.BDATAFILE_BRACKET_CLOSE
				BinRead.GetCode(nfile)
				Exit Sub
			Case Else

				' Any unknown tag aborts with error 200, so a new field needs its own Case here.
				Error 200
		End Select
		GoTo lblnext
	End Sub

	''' <summary>
	''' Takes the first trace of Wall that contains this object and whose pt1.y lies within 10 px of
	''' both endpoint y values. Example: endpoints at y 100 and 105 with pt1.y 108 give differences
	''' 8 and 3, so the trace is assigned.
	''' </summary>
	Public Function AssignToTrace() As Boolean
		Dim maxdy As Single = 10
		For Each T As Trace In Wall.Traces
			If T.Contains(Me) Then
				If Math.Abs(p0.y - T.pt1.y) < maxdy And Math.Abs(p1.y - T.pt1.y) < maxdy Then
					Trace = T
					Return True
				End If
			End If
		Next
		Return False
	End Function

	Public Function IsCoincidentWith(ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single) As Boolean
		Return IsCoincidentWith(New TDBPoint(x0, y0, 0, False), New TDBPoint(x1, y1, 0, False))
	End Function
	''' <summary>
	''' Matches in either direction, each endpoint within a tolerance of 0.1.
	''' </summary>
	Public Function IsCoincidentWith(ByVal p0 As TDBPoint, ByVal p1 As TDBPoint) As Boolean
		If Me.p0.IsCoincidentWith(p0, 0.1) And Me.p1.IsCoincidentWith(p1, 0.1) Then
			Return True
		End If
		If Me.p1.IsCoincidentWith(p0, 0.1) And Me.p0.IsCoincidentWith(p1, 0.1) Then
			Return True
		End If
		Return False
	End Function
End Class
Public Class TDBRestraintCollection
	Inherits TDBObjectLineCollection
	Public Sub Add(ByVal TDBRestraint As TDBRestraint)
		List.Add(TDBRestraint)
	End Sub
	Default Public Property TDBRestraintCollection(ByVal index As Integer) As TDBRestraint
		Get
			Return CType(List.Item(index), TDBRestraint)
		End Get
		Set(ByVal Value As TDBRestraint)
			List.Item(index) = Value
		End Set
	End Property
End Class
