' Defines a bounded square plane in 3D used as a complementary model element, plus a screen grid
' helper, a plan of lines drawn at one level, and a collection of plans. Plane keeps three
' defining points and a side length, and Sett derives the four corners v1 to v4 from them.
' Reference systems are built on v1 with axes taken from v2 and v4. Camera, normal, projection and
' on-plane queries all read CurrentReferenceSystem, so it must be set before they are called.
' Serialization writes tagged fields inside a bracket, and the reader loops over tags until the
' closing code.
Option Strict On
Option Explicit On
Imports System.IO
Imports BaseLyr
Imports BaseLyr.FileUtilities
Imports dxi.DXiView
Imports dxi

Public Class Plane
	Inherits ComplementaryElement

#Region " Declarations of file types "

	''' <summary>
	''' Binary tags written before each value by Serialize and matched by inSerialize; inSerialize
	''' also accepts tag 7, which Serialize does not write.
	''' </summary>
	Const BFILE_NAME As Byte =	1

	Const BFILE_V1 As Byte =	2
	Const BFILE_V2 As Byte =	3
	Const BFILE_V3 As Byte =	4
	Const BFILE_V4 As Byte =	5
	Const BFILE_REFERENCESYSTEM As Byte = 6
	Const BFILE_CURRENTREFERENCESYSTEM As Byte =	7

	Const TFILE_NAME As String = "NAME"

	Const TFILE_V1 As String =	"V1"
	Const TFILE_V2 As String =	"V2"
	Const TFILE_V3 As String =	"V3"
	Const TFILE_V4 As String =	"V4"
	Const TFILE_REFERENCESYSTEM As String = "REFERENCESYSTEM"
	Const TFILE_CURRENTREFERENCESYSTEM As String =	"CURRENTREFERENCESYSTEM"
#End Region


	''' <summary>
	''' Identifies the element kind to the model as a plane that belongs to the complementary group.
	''' </summary>
	Public Overrides ReadOnly Property Type() As Integer
		Get
			Return Model.elemPlane
		End Get
	End Property
	Public Overrides ReadOnly Property BelongsTo() As Element.BelongsToType
		Get
			Return Element.BelongsToType.Complementary
		End Get
	End Property

	''' <summary>
	''' Keeps the inputs last passed to Sett, so SetDimension and MoveTo can rebuild the square
	''' without the caller resupplying them.
	''' </summary>
	Private Point1 As BaseLyr.Vector3F	' In questa classe qui inteso come vettori
	Private Point2 As BaseLyr.Vector3F	' p2 deve essere l'origine
	Private Point3 As BaseLyr.Vector3F

	''' <summary>
	''' Side length that Sett applies to both edges through ScaleTo.
	''' </summary>
	Private SquareD As Single

	''' <summary>
	''' Corners in order: v1 is the origin, v2 lies along the first edge, v3 is the opposite corner
	''' and v4 lies along the second edge.
	''' </summary>
	Public v1 As BaseLyr.Vector3F	' vertici attuali
	Public v2 As BaseLyr.Vector3F
	Public v3 As BaseLyr.Vector3F
	Public v4 As BaseLyr.Vector3F

	''' <summary>
	''' Every constructor except the DontCreateRS path points this at entry 0 of ReferenceSystems;
	''' the camera methods, ProjectOrtho, Rectangle and IsOnMe dereference it.
	''' </summary>
	Public CurrentReferenceSystem As ReferenceSystem	' Riferimento del piano costantemente allineato a destra e sopra.
	Public ReferenceSystems As ReferenceSystemCollection	' Riferimenti del piano.

	''' <summary>
	''' The default points give a 100 x 100 square in the XY plane: v1=(0,0,0), v2=(100,0,0),
	''' v3=(100,100,0), v4=(0,100,0).
	''' </summary>
	Public Sub New(ByVal n As String, ByVal m As Model, ByVal idx As Integer, Optional ByVal DontCreateRS As Boolean = False)
		Name = n
		model = m
		ModelIndex = idx

		' The vectors are allocated before Sett because Sett copies into them with Equal and Sum
		' instead of assigning new objects.
		Point1 = New BaseLyr.Vector3F(0, 0, 0)
		Point2 = New BaseLyr.Vector3F(0, 0, 0)
		Point3 = New BaseLyr.Vector3F(0, 0, 0)

		v1 = New BaseLyr.Vector3F(0, 0, 0)
		v2 = New BaseLyr.Vector3F(0, 0, 0)
		v3 = New BaseLyr.Vector3F(0, 0, 0)
		v4 = New BaseLyr.Vector3F(0, 0, 0)

		Dim p1 As New BaseLyr.Vector3F(0, 1, 0)
		Dim p2 As New BaseLyr.Vector3F(0, 0, 0)
		Dim p3 As New BaseLyr.Vector3F(1, 0, 0)

		Me.Sett(p1, p2, p3, 100)

		ReferenceSystems = New ReferenceSystemCollection()
		' With DontCreateRS the collection stays empty and CurrentReferenceSystem is Nothing until
		' CreateDefaultRS or inSerialize fills them.
		If DontCreateRS = False Then
			ReferenceSystems.Add(New ReferenceSystem(lang3dm.Language.GetFromDictionary("Plane", "Plane_Msg001"), model, Model.RSCollectionType.Plane, ModelIndex, 0, v1, New BaseLyr.Vector3F(v2, v1), New BaseLyr.Vector3F(v4, v1), Nothing))
			CurrentReferenceSystem = ReferenceSystems.ReferenceSystemCollection(0)
		Else
			CurrentReferenceSystem = Nothing
		End If

	End Sub
	''' <summary>
	''' Adds a system built from the current corners and then selects entry 0, which is the new one
	''' only when the collection was empty.
	''' </summary>
	Public Sub CreateDefaultRS()
		ReferenceSystems.Add(New ReferenceSystem(lang3dm.Language.GetFromDictionary("Plane", "Plane_Msg002"), model, Model.RSCollectionType.Plane, ModelIndex, 0, v1, New BaseLyr.Vector3F(v2, v1), New BaseLyr.Vector3F(v4, v1)))
		CurrentReferenceSystem = ReferenceSystems.ReferenceSystemCollection(0)
	End Sub
	Public Sub New(ByVal n As String, ByVal m As Model, ByVal idx As Integer, _
		ByVal p1 As BaseLyr.Vector3F, ByVal p2 As BaseLyr.Vector3F, ByVal p3 As BaseLyr.Vector3F, ByVal D As Single)
		model = m
		ModelIndex = idx
		Name = n

		Point1 = New BaseLyr.Vector3F(0, 0, 0)
		Point2 = New BaseLyr.Vector3F(0, 0, 0)
		Point3 = New BaseLyr.Vector3F(0, 0, 0)

		v1 = New BaseLyr.Vector3F(0, 0, 0)
		v2 = New BaseLyr.Vector3F(0, 0, 0)
		v3 = New BaseLyr.Vector3F(0, 0, 0)
		v4 = New BaseLyr.Vector3F(0, 0, 0)

		Sett(p1, p2, p3, D)	' Setta i valori in funzione dei parametri passati

		ReferenceSystems = New ReferenceSystemCollection()
		ReferenceSystems.Add(New ReferenceSystem(lang3dm.Language.GetFromDictionary("Plane", "Plane_Msg003"), model, Model.RSCollectionType.Plane, ModelIndex, 0, v1, New BaseLyr.Vector3F(v2, v1), New BaseLyr.Vector3F(v4, v1), Nothing))
		CurrentReferenceSystem = ReferenceSystems.ReferenceSystemCollection(0)

	End Sub
	''' <summary>
	''' The two directions are shifted by worigin so Sett receives points: worigin becomes v1, wdirX
	''' fixes the first edge and wdirY the side of the second edge. The surface then receives this
	''' plane's system as its main one.
	''' </summary>
	Public Sub New(ByVal n As String, ByVal m As Model, ByVal idx As Integer, _
		ByVal D As Single, ByVal w As Surface, _
		ByVal worigin As BaseLyr.Vector3F, ByVal wdirX As BaseLyr.Vector3F, ByVal wdirY As BaseLyr.Vector3F)
		model = m
		ModelIndex = idx
		Name = n

		Point1 = New BaseLyr.Vector3F(0, 0, 0)
		Point2 = New BaseLyr.Vector3F(0, 0, 0)
		Point3 = New BaseLyr.Vector3F(0, 0, 0)

		v1 = New BaseLyr.Vector3F(0, 0, 0)
		v2 = New BaseLyr.Vector3F(0, 0, 0)
		v3 = New BaseLyr.Vector3F(0, 0, 0)
		v4 = New BaseLyr.Vector3F(0, 0, 0)

		wdirX.Sum(worigin)
		wdirY.Sum(worigin)
		Sett(wdirY, worigin, wdirX, D)

		ReferenceSystems = New ReferenceSystemCollection()
		ReferenceSystems.Add(New ReferenceSystem("main", model, Model.RSCollectionType.Plane, ModelIndex, 0, v1, New BaseLyr.Vector3F(v2, v1), New BaseLyr.Vector3F(v4, v1), Nothing))
		CurrentReferenceSystem = ReferenceSystems.ReferenceSystemCollection(0)
		w.SetMainReferenceSystem(CurrentReferenceSystem)
	End Sub

	''' <summary>
	''' Builds an orthogonal square: the second edge is p1-p2 minus its projection on p3-p2.
	''' Example: p1=(1,1,0), p2=(0,0,0), p3=(2,0,0), D=10 gives tmult=-2/4=-0.5 and dir_21p=(0,1,0),
	''' so v2=(10,0,0), v3=(10,10,0), v4=(0,10,0). p3 must differ from p2, and p1 must lie off line
	''' p2-p3, or the edges degenerate.
	''' </summary>
	Public Sub Sett(ByVal p1 As BaseLyr.Vector3F, ByVal p2 As BaseLyr.Vector3F, ByVal p3 As BaseLyr.Vector3F, _
		ByVal D As Single)
		' Setta il piano imponendo che passi per i tre vettori p1, p2 e p3
		'  aventi dimensione SquareD,
		' p2 è il punto origine e il primo spigolo da p2 è la retta p3-p2, il secondo
		' spigolo è parallelo alla retta passante per p1.
		Point1.Equal(p1)
		Point2.Equal(p2)
		Point3.Equal(p3)
		SquareD = D	' Lato del quadrato

		Dim dir_p23 As BaseLyr.Vector3F = New BaseLyr.Vector3F(p3)	' Direzione tra p3 e p2
		dir_p23.Subtr(p2)
		Dim dir_21 As BaseLyr.Vector3F = New BaseLyr.Vector3F(p1)	' Direzione tra p1 e p2
		dir_21.Subtr(p2)
		Dim tmult As Double	' Parametro che proietta p1 su p23
		tmult = -(dir_p23.x * dir_21.x + dir_p23.y * dir_21.y + dir_p23.z * dir_21.z) / _
			(System.Math.Pow(dir_p23.x, 2) + System.Math.Pow(dir_p23.y, 2) + System.Math.Pow(dir_p23.z, 2))
		Dim dir_2p As BaseLyr.Vector3F = New BaseLyr.Vector3F(dir_p23)	' La direzione è proporzionale a quella di dir_p23
		Dim dir_21p As BaseLyr.Vector3F = New BaseLyr.Vector3F(dir_21)
		dir_2p.Multiply(CSng(tmult))
		dir_21p.Sum(dir_2p)
		dir_p23.ScaleTo(D)
		dir_21p.ScaleTo(D)

		' Corners are rebuilt in place from the origin p2 so that v1 to v4 stay in cyclic order
		' around the square.
		v1.Equal(p2)
		v2.Equal(v1)
		v2.Sum(dir_p23)
		v3.Equal(v2)
		v3.Sum(dir_21p)
		v4.Equal(v1)
		v4.Sum(dir_21p)

	End Sub
	Public Sub SetScreen(ByVal normal As BaseLyr.Vector3F, ByVal point As BaseLyr.Vector3F)

	End Sub

	''' <summary>
	''' Keeps the orientation and the origin and changes only the side length.
	''' </summary>
	Public Sub SetDimension(ByVal D As Single)
		Call Me.Sett(Me.Point1, Me.Point2, Me.Point3, D)
	End Sub
	Public Function GetDimension() As Single
		Return SquareD
	End Function

	''' <summary>
	''' Translates all three stored points by v minus Point1, so the square keeps its size and
	''' orientation. Example: Point1=(0,1,0), Point2=(0,0,0), Point3=(1,0,0) and v=(5,5,0) give
	''' p2=(5,4,0), which becomes the new v1.
	''' </summary>
	Public Sub MoveTo(ByVal v As BaseLyr.Vector3F)
		' Sposta il piano in modo che il punto v sia il nuovo primo punto

		Dim dir_p23 As BaseLyr.Vector3F = New BaseLyr.Vector3F(Point2)
		dir_p23.Subtr(Point1)
		Dim dir_21 As BaseLyr.Vector3F = New BaseLyr.Vector3F(Point3)
		dir_21.Subtr(Point1)

		Dim p1, p2, p3 As BaseLyr.Vector3F

		p1 = New BaseLyr.Vector3F(v)
		p2 = New BaseLyr.Vector3F(v)
		p2.Sum(dir_p23)
		p3 = New BaseLyr.Vector3F(v)
		p3.Sum(dir_21)

		Me.Sett(p1, p2, p3, SquareD)

	End Sub

	''' <summary>
	''' Splits the diagonal p2-p1 into kx and ky multiples of the current edge directions by
	''' Cramer's rule, then places v1 at p1 and v3 at p2. Point1 to Point3 and SquareD are not
	''' updated, so a later SetDimension or MoveTo rebuilds from the earlier definition.
	''' </summary>
	Public Sub SetLimits(ByVal p1 As BaseLyr.Vector3F, ByVal p2 As BaseLyr.Vector3F)
		' Ridefinito il piano in modo che passi per i 4 vertici del rettangolo identificato dai punti p1 e p2,
		' ovvero sulla diagonale.
		Dim di As BaseLyr.Vector3F = New BaseLyr.Vector3F(p2)
		di.Subtr(p1)

		' Ovviamente v2 ha la y costante e la x pari alla x del primo, mentre v4 il contrario.
		Dim dir_x As BaseLyr.Vector3F = New BaseLyr.Vector3F(v2)  'Represents the direction of the x axis of the rectangle.
		dir_x.Subtr(v1)
		Dim dir_y As BaseLyr.Vector3F = New BaseLyr.Vector3F(v4)  'Represents the direction of the y axis of the rectangle.
		dir_y.Subtr(v1)

		' Decompongo la diagonale lungo le due direzioni
		' Uses the pair of components with the largest determinant, so vertical planes work too.
		Dim det As Single = Det2(dir_x.x, dir_y.x, dir_x.y, dir_y.y)
		Dim detYZ As Single = Det2(dir_x.y, dir_y.y, dir_x.z, dir_y.z)
		Dim detZX As Single = Det2(dir_x.z, dir_y.z, dir_x.x, dir_y.x)
		Dim kx, ky As Single
		If System.Math.Abs(det) >= System.Math.Abs(detYZ) AndAlso System.Math.Abs(det) >= System.Math.Abs(detZX) Then
			kx = Det2(di.x, dir_y.x, di.y, dir_y.y) / det
			ky = Det2(dir_x.x, di.x, dir_x.y, di.y) / det
		ElseIf System.Math.Abs(detYZ) >= System.Math.Abs(detZX) Then
			kx = Det2(di.y, dir_y.y, di.z, dir_y.z) / detYZ
			ky = Det2(dir_x.y, di.y, dir_x.z, di.z) / detYZ
		Else
			kx = Det2(di.z, dir_y.z, di.x, dir_y.x) / detZX
			ky = Det2(dir_x.z, di.z, dir_x.x, di.x) / detZX
		End If

		dir_x.Multiply(kx) : dir_y.Multiply(ky)
		v1.Equal(p1) : v3.Equal(p2)
		v2.Equal(v1) : v2.Sum(dir_x)
		v4.Equal(v1) : v4.Sum(dir_y)
	End Sub
	Public Function ProjectFromScreen(ByVal x As Single, ByVal y As Single, ByRef x3 As Single, ByRef y3 As Single, ByRef z3 As Single) As Boolean
		' Il valore x,y è considerato dovuto ad una proiezione ortogonale, trova l'equivalente in 3D
	End Function
	Public Function ProjectFromScreen(ByVal x As Single, ByVal y As Single) As BaseLyr.Vector3F
		' Il valore x,y è considerato dovuto ad una proiezione ortogonale, trova l'equivalente in 3D
		Dim x4, y4, z4 As Single
		If ProjectFromScreen(x, y, x4, y4, z4) Then
			Return New BaseLyr.Vector3F(x4, y4, z4)
		Else
			Return Nothing
		End If
	End Function

	''' <summary>
	''' Solves punt = a*(Point2-Point1) + b*(Point3-Point1) - kp*normal with Cramer's rule; the
	''' projection is Point1 + punt + kp*normal. Example: with DirZ=(0,0,1) and the default points,
	''' the point (2,3,5) gives det4=5, a denominator of -1 and kp=-5, so the result is (2,3,0).
	''' </summary>
	Public Sub ProjectOrtho(ByVal x As Single, ByVal y As Single, ByVal z As Single, _
		ByRef xp As Single, ByRef yp As Single, ByRef zp As Single)	'Trova la proiezione del punto input sul piano
		Dim dir_norm As New BaseLyr.Vector3F(CurrentReferenceSystem.DirZ)
		Dim punt As New BaseLyr.Vector3F(x, y, z)
		punt.Subtr(Point1)
		' The two shortcuts handle a point straight along the normal from Point1 and a point
		' already in the plane before the general solve.
		If punt.IsParallel(dir_norm) Then
			' Punto appartenente anche alla retta
			xp = Point1.x : yp = Point1.y : zp = Point1.z
			Exit Sub
		End If
		If punt.IsOrthogonal(dir_norm) Then
			' Proiezione ortogonale, restituisce le stesse coordinate
			xp = x : yp = y : zp = z
			Exit Sub
		End If

		' Devo trovare la proiezione del punto sul piano.

		Dim kp As Single	' Parametro che proietta la retta contenente il punto sulla retta che genera il piano

		Dim dir_p23 As BaseLyr.Vector3F = New BaseLyr.Vector3F(Me.Point2)
		dir_p23.Subtr(Me.Point1)
		Dim dir_21 As BaseLyr.Vector3F = New BaseLyr.Vector3F(Me.Point3)
		dir_21.Subtr(Me.Point1)

		Dim det4 As Single = Me.Det3(dir_p23.x, dir_21.x, punt.x, _
		 dir_p23.y, dir_21.y, punt.y, dir_p23.z, dir_21.z, punt.z)
		' det4 is zero when punt is coplanar with the two edge directions; the code raises error
		' 200 instead of returning.
		If det4 = 0 Then Error 200
		kp = det4 / Me.Det3(dir_p23.x, dir_21.x, -dir_norm.x, _
		 dir_p23.y, dir_21.y, -dir_norm.y, dir_p23.z, dir_21.z, -dir_norm.z)

		xp = Me.Point1.x + kp * dir_norm.x + CSng(punt.x)
		yp = Me.Point1.y + kp * dir_norm.y + CSng(punt.y)
		zp = Me.Point1.z + kp * dir_norm.z + CSng(punt.z)
	End Sub

	Public Function ProjectOrtho(ByVal point As BaseLyr.Vector3F) As BaseLyr.Vector3F	'Trova la proiezione del punto input sul piano
		Dim xpro, ypro, zpro As Single	' coordinate piano
		ProjectOrtho(point.x, point.y, point.z, xpro, ypro, zpro)
		Return New BaseLyr.Vector3F(xpro, ypro, zpro)
	End Function

	''' <summary>
	''' Entries are row-major: |a11 a12; a21 a22|.
	''' </summary>
	Public Function Det2(ByVal a11 As Single, ByVal a12 As Single, ByVal a21 As Single, ByVal a22 As Single) As Single
		Return a11 * a22 - a12 * a21
	End Function
	''' <summary>
	''' Rule of Sarrus on a row-major 3x3 matrix; the callers place their vectors as columns.
	''' </summary>
	Public Function Det3(ByVal a11 As Single, ByVal a12 As Single, ByVal a13 As Single, _
		ByVal a21 As Single, ByVal a22 As Single, ByVal a23 As Single, _
		ByVal a31 As Single, ByVal a32 As Single, ByVal a33 As Single) As Single
		Return a11 * a22 * a33 + a12 * a23 * a31 + a21 * a32 * a13 - a13 * a22 * a31 - a12 * a21 * a33 - a23 * a32 * a11
	End Function

	''' <summary>
	''' These four overrides expose the current system's origin and axes as the camera frame, so
	''' they need CurrentReferenceSystem set.
	''' </summary>
	Public Overrides Function CameraViewPoint() As BaseLyr.Vector3F
		Return New BaseLyr.Vector3F(CurrentReferenceSystem.Origin)
	End Function
	Public Overrides Function Normal() As BaseLyr.Vector3F
		Return New BaseLyr.Vector3F(CurrentReferenceSystem.DirZ)
	End Function
	Public Overrides Function CameraRight() As BaseLyr.Vector3F
		Return New BaseLyr.Vector3F(CurrentReferenceSystem.DirX)
	End Function
	Public Overrides Function CameraUp() As BaseLyr.Vector3F
		Return New BaseLyr.Vector3F(CurrentReferenceSystem.DirY)
	End Function

	''' <summary>
	''' Works in plane-local coordinates and returns False if either corner lies more than 1e-4 off
	''' the plane. Example: local r1=(0,0,0) and r3=(3,4,0) give r2 at local (3,0,0) and r4 at
	''' (0,4,0). r2 and r4 must already exist, because Assign writes into them.
	''' </summary>
	Public Function Rectangle(ByVal r1 As BaseLyr.Vector3F, ByVal r3 As BaseLyr.Vector3F, ByRef r2 As BaseLyr.Vector3F, ByRef r4 As BaseLyr.Vector3F) As Boolean
		' Individua il rettangolo nel piano
		' ritorna true se e' andato tutto bene oppure false se non ce l'ha fatta.

		' r1 e r3 vettori degli angoli opposti.

		' conversione
		Dim pp1 As New BaseLyr.Vector3F(CurrentReferenceSystem.ConvertFromGlobal(r1))
		Dim pp3 As New BaseLyr.Vector3F(CurrentReferenceSystem.ConvertFromGlobal(r3))

		If System.Math.Abs(pp1.z) > 0.0001 Then Return False
		If System.Math.Abs(pp3.z) > 0.0001 Then Return False

		Dim kx As Single = pp3.x - pp1.x
		Dim ky As Single = pp3.y - pp1.y

		Dim pp2 As New BaseLyr.Vector3F(pp1)
		Dim pp4 As New BaseLyr.Vector3F(pp1)

		pp2.x += kx
		pp4.y += ky

		r2.Assign(CurrentReferenceSystem.ConvertToGlobal(pp2))
		r4.Assign(CurrentReferenceSystem.ConvertToGlobal(pp4))

		Return True
	End Function

	'  Functions ------------------------------------------
	Public Function IsOnMe(ByVal pt As BaseLyr.Vector3F) As Boolean
		' The local z is the offset from the plane, and the tolerance is 1e-4 in model units.
		If System.Math.Abs(CurrentReferenceSystem.ConvertFromGlobal(pt).z) < 0.0001 Then
			Return True
		Else
			Return False
		End If
	End Function
	Public Function IsOnMe(ByVal n As Node) As Boolean
		Return IsOnMe(n.GetAsVector3F)
	End Function

	''' <summary>
	''' Leaves an empty collection rather than Nothing; methods that need CurrentReferenceSystem
	''' fail until a system is added and selected again.
	''' </summary>
	Public Sub DestroyElements()
		CurrentReferenceSystem = Nothing
		If (Not ReferenceSystems Is Nothing) Then
			ReferenceSystems.Clear()
		End If

	End Sub

	Public Overrides Sub Serialize(ByVal nfile As FileStream)

		Call BDataFileBracketAdd(nfile)
		Call BinaryWrite(nfile, BFILE_NAME, Name)

		Call BinaryWrite(nfile, BFILE_V1, v1)
		Call BinaryWrite(nfile, BFILE_V2, v2)
		Call BinaryWrite(nfile, BFILE_V3, v3)
		Call BinaryWrite(nfile, BFILE_V4, v4)

		' The count comes before the system blocks, and inSerialize reads exactly that many blocks
		' that follow.
		Call BinaryWrite(nfile, BFILE_REFERENCESYSTEM, ReferenceSystems.Count)
		Dim rs As ReferenceSystem
		For Each rs In ReferenceSystems
			Call rs.Serialize(nfile)
		Next
		' non serve salvare il mainreferencesystem qui.
		Call BDataFileBracketClose(nfile)
	End Sub

	''' <summary>
	''' Tags may come in any order, and an unknown tag raises error 200. The loaded systems are
	''' appended after any already present, with indices counted from 0. Point1 to Point3 and
	''' SquareD are not in the stream, so they keep the constructor's values.
	''' </summary>
	Public Sub inSerialize(ByVal nfile As FileStream)

		Call BFileCheckAdd(nfile)
		While True
			Dim fCode As Byte = BinRead.GetCode(nfile)

			Select Case fCode
				Case FileUtilities.BDATAFILE_BRACKET_CLOSE
					Exit While
				Case BFILE_NAME
					Name = BinRead.GetString(nfile)
					If Not TreeNode Is Nothing Then TreeNode.Text = Name
				Case BFILE_V1
					v1.ReadFromFile(nfile)
				Case BFILE_V2
					v2.ReadFromFile(nfile)
				Case BFILE_V3
					v3.ReadFromFile(nfile)
				Case BFILE_V4
					v4.ReadFromFile(nfile)
				Case BFILE_REFERENCESYSTEM
					Dim RSCount As Integer = BinRead.GetInteger(nfile)
					For i As Integer = 1 To RSCount
						Dim newreference As New ReferenceSystem("temp", model, Model.RSCollectionType.Plane, ModelIndex, i - 1)
						ReferenceSystems.Add(newreference)
						newreference.inSerialize(nfile)
					Next i
				Case BFILE_CURRENTREFERENCESYSTEM
					' The index is looked up in systems already read, so this tag must follow the
					' BFILE_REFERENCESYSTEM block.
					CurrentReferenceSystem = ReferenceSystems.ReferenceSystemCollection(BinRead.GetInteger(nfile))

				Case Else
					Error 200
			End Select
		End While
		' Consumes the code that follows the bracket close so the stream is positioned at the next
		' element.
		Call BinRead.GetCode(nfile)		'  BFILE_END_SUBBLOCK

	End Sub

	''' <summary>
	''' Adds one group showing the name and another listing each reference system, between
	''' BeginUpdate and EndUpdate so the list redraws once.
	''' </summary>
	Public Overrides Sub ShowProps(ByVal lst As EditableListView)
		lst.BeginUpdate()
		MyBase.ShowProps(lst)
		lst.AddGroup(lang3dm.Language.GetFromDictionary("Plane", "Plane_Msg004"), 0, Nothing)
		Call lst.AddShowItem("ID", Name, 1)
		lst.AddGroup(lang3dm.Language.GetFromDictionary("Plane", "Plane_Msg005"), 0, Nothing)
		For Each r As ReferenceSystem In ReferenceSystems
			lst.AddShowItem("ID", r.Name, 1)
		Next
		lst.EndUpdate()
	End Sub

	''' <summary>
	''' Reads the local z of the point in the inherited MainReferenceSystem, not
	''' CurrentReferenceSystem, and returns it boxed as Object.
	''' </summary>
	Public Overloads Function Distance(ByVal pt As BaseLyr.Vector3F) As Object
		Return MainReferenceSystem.ConvertFromGlobal(pt).z
	End Function

End Class

Public Class PlaneGrid

	''' <summary>
	''' GetAxisName maps index 0 and 1 to the in-plane axes and index 2 to the out-of-plane axis;
	''' for example, PlaneYZ gives y, z and x.
	''' </summary>
	Public Const PlaneXY As Integer = 0
	Public Const PlaneYZ As Integer = 1
	Public Const PlaneZX As Integer = 2
	Public Const NormZ As Integer = 0
	Public Const NormX As Integer = 1
	Public Const NormY As Integer = 2

	Private Plane As Integer
	Private Show As Boolean
	''' <summary>
	''' i0 and j0 are the grid origin in the plane, k0 is its level on the third axis, and di and dj
	''' are the spacings.
	''' </summary>
	Private i0 As Single
	Private j0 As Single
	Private k0 As Single
	Private di As Single
	Private dj As Single

	Public Sub SetVisible(ByVal Visible As Boolean)
		Show = Visible
	End Sub

	Public Sub SetGrid(ByVal Visible As Boolean, ByVal i As Single, ByVal j As Single, ByVal k As Single, _
		ByVal d_i As Single, ByVal d_j As Single)
		Show = Visible
		i0 = i
		j0 = j
		k0 = k
		di = d_i
		dj = d_j
	End Sub

	Public Sub Draw(ByVal g As System.Drawing.Graphics)
		Dim PColor As System.Drawing.Color
		' Colour by plane: YZ is red, ZX is blue and XY is light green.
		If Show Then
			Dim coord As Single
			Select Case Plane
				Case PlaneYZ
					PColor = System.Drawing.Color.Red
				Case PlaneZX
					PColor = System.Drawing.Color.Blue
				Case PlaneXY
					PColor = System.Drawing.Color.LightGreen
			End Select

			Dim Pen As New System.Drawing.Pen(PColor, 1.0)

			' Lines are walked outward from the origin in both directions; a zero spacing is
			' skipped because a loop with Step 0 would never end.
			If di <> 0 Then
				For coord = i0 To eMax(0) Step di
				Next
				For coord = i0 To eMin(0) Step -di
				Next
			End If
			If dj <> 0 Then
				For coord = j0 To eMax(1) Step dj
				Next
				For coord = j0 To eMin(1) Step -dj
				Next
			End If
			Pen.Dispose()

		End If
	End Sub

	''' <summary>
	''' The text boxes are editable only while the grid is shown, and the spacing labels reuse the
	''' two in-plane axis names.
	''' </summary>
	Public Sub FillControls(ByVal cbshow As CheckBox, _
		ByVal tbi As TextBox, ByVal tbj As TextBox, ByVal tbk As TextBox, _
		ByVal tbdi As TextBox, ByVal tbdj As TextBox, _
		ByVal lbi As Label, ByVal lbj As Label, ByVal lbk As Label, _
		ByVal lbdi As Label, ByVal lbdj As Label)

		cbshow.Checked = Show
		tbi.Text = Trim(CStr(Val(i0))) : tbj.Text = Trim(CStr(Val(j0))) : tbk.Text = Trim(CStr(Val(k0)))
		tbi.Enabled = Show : tbj.Enabled = Show : tbk.Enabled = Show
		tbdi.Text = Trim(CStr(Val(di))) : tbdj.Text = Trim(CStr(Val(dj)))
		tbdi.Enabled = Show : tbdj.Enabled = Show

		lbi.Text = GetAxisName(0)
		lbj.Text = GetAxisName(1)
		lbk.Text = GetAxisName(2)
		lbdi.Text = GetAxisName(0)
		lbdj.Text = GetAxisName(1)

	End Sub

	''' <summary>
	''' Val returns 0 for text that is not a number, and a zero spacing turns off that set of lines
	''' in Draw.
	''' </summary>
	Public Sub SetFromControls(ByVal cbshow As CheckBox, _
		ByVal tbi As TextBox, ByVal tbj As TextBox, ByVal tbk As TextBox, _
		ByVal tbdi As TextBox, ByVal tbdj As TextBox)
		Show = cbshow.Checked
		i0 = CSng(Val(tbi.Text)) : j0 = CSng(Val(tbj.Text)) : k0 = CSng(Val(tbk.Text))
		di = CSng(Val(tbdi.Text)) : dj = CSng(Val(tbdj.Text))
	End Sub

	''' <summary>
	''' A value of Plane or ijk outside the listed cases returns Nothing.
	''' </summary>
	Private Function GetAxisName(ByVal ijk As Integer) As String
		Select Case ijk
			Case 0
				If Plane = PlaneXY Then
					GetAxisName = "x"
				ElseIf Plane = PlaneYZ Then
					GetAxisName = "y"
				ElseIf Plane = PlaneZX Then
					GetAxisName = "z"
				End If
			Case 1
				If Plane = PlaneXY Then
					GetAxisName = "y"
				ElseIf Plane = PlaneYZ Then
					GetAxisName = "z"
				ElseIf Plane = PlaneZX Then
					GetAxisName = "x"
				End If
			Case 2
				If Plane = PlaneXY Then
					GetAxisName = "z"
				ElseIf Plane = PlaneYZ Then
					GetAxisName = "x"
				ElseIf Plane = PlaneZX Then
					GetAxisName = "y"
				End If
		End Select
		Exit Function
	End Function

	Private Function eMin(ByVal ij As Integer) As Single
	End Function
	Private Function eMax(ByVal ij As Integer) As Single
	End Function

End Class
''' <summary>
''' UpdatePolygons places each line's x and y at z = Level. InitPolygons must run first, allocating
''' one polygon per line, and run again after Lines changes size, since updates loop over nPolygons.
''' </summary>
Public Class PlanInModel
	Inherits Element

	Public Level As Single		' X, Y, or Z coordinate of the plan.
	Public Lines As TDBPlanLineCollection

	Public Sub New()
		Me.Lines = New TDBPlanLineCollection()
	End Sub

	Public Overrides Sub InitPolygons()
		Call AttachedDrawings.InitLines(Me.Lines.Count, Polygon.WhatsInSourceElementType.ElementDrawing, 2, System.Drawing.Color.Black, False)
	End Sub

	Public Overrides Sub UpdatePolygons(Optional ByVal Undeformed As Boolean = False)
		Dim i As Integer, x(1) As Single, y(1) As Single, z(1) As Single

		For i = 0 To AttachedDrawings.nPolygons - 1
			x(0) = Lines.TDBPlanLineCollection(i).p0.x
			y(0) = Lines.TDBPlanLineCollection(i).p0.y
			z(0) = Level

			x(1) = Lines.TDBPlanLineCollection(i).p1.x
			y(1) = Lines.TDBPlanLineCollection(i).p1.y
			z(1) = Level

			' Each polygon gets the two end points of line i and keeps its current material.
			Call AttachedDrawings.Polygon(i).Update(x, y, z, 1, 1, Nothing, Nothing, AttachedDrawings.Polygon(i).Material)
		Next
	End Sub

End Class

Public Class PlanInModelCollection
	Inherits ElementCollectionBase

	Public Sub Add(ByVal PlanInModel As PlanInModel)
		Call List.Add(PlanInModel)
	End Sub

	Public Sub Remove(ByVal index As Integer)
		' An index out of range shows a message and returns without removing anything instead of
		' throwing.
		If index > (Count - 1) Or index < 0 Then
			Call ThemeManagementUI.ShowMessage.MessageBox(lang3dm.Language.GetFromDictionary("PlanInModelCollection", "PlanInModelCollection_Msg001"), "3DMacro", MessageBoxButtons.OK)
			Exit Sub
		End If
		List.RemoveAt(index)
	End Sub

	''' <summary>
	''' Default indexer; CType raises an error if the stored item is not a PlanInModel.
	''' </summary>
	Default Public Property PlanInModelCollection(ByVal index As Integer) As PlanInModel
		Get
			PlanInModelCollection = CType(List.Item(index), PlanInModel)
		End Get
		Set(ByVal Value As PlanInModel)
			List.Item(index) = Value
		End Set
	End Property

End Class
