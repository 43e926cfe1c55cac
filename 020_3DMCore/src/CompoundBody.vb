' Groups simple bodies that share one wall surface into a compound body and keeps its aggregate
' area, volume, centroids, mass and inertia, which CompoundValues rebuilds from the members.
' Members enter through Add, which links them back to this body, mirrors them into the UI tree,
' refreshes their areas and recomputes the aggregates. A floor is assigned either by
' SetFloorLevel, which registers the body in that level's list, or by SetFloorSlaveLevel, which
' creates the upper level if needed and keeps a lower level plus offset. Persistence writes tagged
' fields inside a bracket, and the reader must see the wall before the member list. Result queries
' look up this body's entry in the current analysis response and turn its rigid-body degrees of
' freedom into point displacements.
Imports BaseLyr
Imports BelleLio
Imports ThemeManagementUI
Imports System.IO
Imports System.Windows.Forms
Imports Res3dm
Imports lang3dm
Imports slvr

Public Class CompoundBody
    Inherits WallElement

    ''' <summary>
    ''' Member bodies. Their order matters: Elements(0) alone decides the structural type, the
    ''' format and the z of both centroids.
    ''' </summary>
    Public Elements As SimpleBodyCollection
    ''' <summary>
    ''' Nothing unless the body was loaded with an aggregate tag; it is saved by the aggregate's
    ''' Index.
    ''' </summary>
    Public CBAggregate As CBAggregate
    Public FloorLevel As TDBFloorLevel
	Public StructuralBody As Boolean

	''' <summary>
	''' True only after SetFloorSlaveLevel; the body's level is then LowerLevel + Offset, not
	''' FloorLevel.Level (see GetMyLevel).
	''' </summary>
	Public Slave As Boolean
	Public LowerLevel As Single 'valida solo per gli slave
	Public Offset As Single 'scostamento dalla quota inferiore

	''' <summary>
	''' Sum of member UserArea, rebuilt by each CompoundValues call.
	''' </summary>
	Public Area As Single
	''' <summary>
	''' Sum of UserArea times thickness; CompoundValues recomputes both centroids only while this is
	''' positive.
	''' </summary>
	Public Volume As Single
    ''' <summary>
    ''' Volume-weighted centroid of the members; z is read from the first member's plane.
    ''' </summary>
    Public G As Vector3F = New Vector3F
    Public ComputationalArea As Single 'computation area
	Public ComputationalG As Vector3F = New Vector3F
    ''' <summary>
    ''' Component-wise sum of member masses.
    ''' </summary>
    Public Mass As Vector3F = New Vector3F
    Public SelfMass As Single ' selfmass
    ''' <summary>
    ''' Member inertias plus transfer terms for each member's centroid offset from the global axes.
    ''' </summary>
    Public Im As Vector3F = New Vector3F

    ''' <summary>
    ''' Backing flag for Hide; SetHide writes it without touching the members.
    ''' </summary>
    Private Hide_ As Boolean = False

    Public IsToUpdate As Boolean = False

    ''' <summary>
    ''' Leaves FloorLevel unset, so ElementName falls back to the base class name until a level is
    ''' assigned.
    ''' </summary>
    Public Sub New(ByVal model_ As Model, w As Surface)
        model = model_
        Me.Wall = w
        Elements = New SimpleBodyCollection
        StructuralBody = True
        Slave = False
        Hide_ = False

        CBAggregate = Nothing
        nNodes = 0
    End Sub

    ''' <summary>
    ''' Uses the model's first wall. If no level exists at q, SetFloorLevel warns and FloorLevel
    ''' stays Nothing.
    ''' </summary>
    Public Sub New(ByVal id_ As Integer, model_ As Model, q As Single)
        Me.Wall = model_.Elements.Walls(0)
        Id = id_
        model = model_
        Hide_ = False
        StructuralBody = True
        Elements = New SimpleBodyCollection
        CBAggregate = Nothing
        nNodes = 0

        SetFloorLevel(q)
    End Sub

    ''' <summary>
    ''' Builds a slave body: qUp picks or creates the stored level, while qLow and offset_ give the
    ''' reported level.
    ''' </summary>
    Public Sub New(ByVal id_ As Integer, model_ As Model, qLow As Single, qUp As Single, offset_ As Single)
        Me.Wall = model_.Elements.Walls(0)
        Id = id_
        model = model_
        Hide_ = False
        StructuralBody = True
        Elements = New SimpleBodyCollection
        CBAggregate = Nothing
        nNodes = 0

        SetFloorSlaveLevel(qLow, qUp, offset_)
    End Sub

    ''' <summary>
    ''' FindLevel returns a negative index when no level matches q. The user then gets a warning,
    ''' and the body is neither assigned nor registered. On success the body joins the level's
    ''' CompoundBodies list.
    ''' </summary>
    Public Sub SetFloorLevel(ByVal q As Single)
        Dim ind As Integer = model.Levels.FindLevel(q, False)
        If ind < 0 Then
            Dim nmsg As String
            nmsg = Language.GetFromDictionary("CompoundBody", "CompoundBody_Msg001") & FormatStd(q) & " cm." & vbCr _
                             & Language.GetFromDictionary("CompoundBody", "CompoundBody_Msg002")
            ShowMessage.ShowMsg(nmsg, MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            Exit Sub
        End If
        FloorLevel = model.Levels(ind)
        FloorLevel.CompoundBodies.Add(Me)
        Slave = False
    End Sub

    ''' <summary>
    ''' Unlike SetFloorLevel, this never adds the body to the level's CompoundBodies list. If the
    ''' level is still missing after AddLevel, a runtime error 200 is raised.
    ''' </summary>
    Public Sub SetFloorSlaveLevel(ByVal qLow As Single, ByVal qUp As Single, ByVal offset_ As Single)
        Dim ind As Integer = model.Levels.FindLevel(qUp, False)
        If ind < 0 Then     'occorre creare il piano
            model.AddLevel(qUp)
            ind = model.Levels.FindLevel(qUp, False)
            If ind < 0 Then
                Error 200
            End If
        End If
        FloorLevel = model.Levels(ind)
        LowerLevel = qLow
        Offset = offset_
        Slave = True
    End Sub


    ''' <summary>
    ''' CBody is set before the areas are refreshed, and the member's areas are refreshed before
    ''' CompoundValues, so the aggregates include the new member's current values. A tree node is
    ''' created only when this body already has one.
    ''' </summary>
    Public Sub Add(ByVal sb As SimpleBody, Optional ByRef dontshowagain As Boolean = False)
        Dim tn As TreeNode
        Elements.Add(sb)
        sb.CBody = Me

        If Not (TreeNode Is Nothing) Then
            tn = TreeNode.Nodes.Add(sb.ElementName())
            tn.ImageIndex = sb.IconIndex()
            tn.SelectedImageIndex = sb.IconIndex()
            tn.Tag = New TreeNodeTag(sb, sb.ElementName())
            sb.TreeNode = tn
        End If

        sb.GetArea()
        sb.GetComputationalArea()

        CompoundValues(dontshowagain)
        sb.AddElementToNode(True, True)
    End Sub

    Public Overrides Sub InitPolygons()
        For Each sb As SimpleBody In Elements
            sb.InitPolygons()
        Next
    End Sub

    Public Overrides Sub UpdatePolygons(Optional ByVal Undeformed As Boolean = False)
        For Each sb As SimpleBody In Elements
            sb.UpdatePolygons(Undeformed)
        Next
    End Sub

    Public Enum PropertyBoxGroup
        Props = 1
        Nodes = 2
        Materials = 3
        Mass = 4
        Geometry = 5
        Restraint = 6
        Elementary = 7
        MAXNUM = Elementary
    End Enum

    Public Enum PropertyBoxItem
        Wall = 90
        SubType = 92
        Id = 91
        CurrentElementary = 200
    End Enum

    ''' <summary>
    ''' Returns the model's type code for compound bodies.
    ''' </summary>
    Public Overrides ReadOnly Property Type() As Integer
        Get
            Return Model.elemCompoundBody
        End Get
    End Property

    ''' <summary>
    ''' GetArea and GetComputationalArea each run CompoundValues, so opening the property box
    ''' recomputes all aggregates twice before G and ComputationalG are shown.
    ''' </summary>
    Public Overrides Sub ShowProps(ByVal lst As GBox)
        lst.Tag = Me
        lst.Clear()
        lst.AddGroup(Language.GetFromDictionary("CompoundBody", "CompoundBody_Msg003"), Me.ElementName)
        lst.AddItem("ID", Trim(Str(Id)), False)
        If CBAggregate Is Nothing Then
            lst.AddItem(Language.GetFromDictionary("CompoundBody", "CompoundBody_Msg004"), "", True)
        Else
            lst.AddItem(Language.GetFromDictionary("CompoundBody", "CompoundBody_Msg005"), Trim(Str(CBAggregate.ID)), True)
        End If
        lst.AddItem(Language.GetFromDictionary("CompoundBody", "CompoundBody_Msg006"), Elements.Count, False)
        lst.AddItem("ID", Trim(Str(Id)), False)
		If CBAggregate Is Nothing Then
			lst.AddItem(Language.GetFromDictionary("CompoundBody", "CompoundBody_Msg007"), "", True)
		Else
			lst.AddItem(Language.GetFromDictionary("CompoundBody", "CompoundBody_Msg008"), Trim(Str(CBAggregate.ID)), True)
		End If
		lst.AddGroup(Language.GetFromDictionary("CompoundBody", "CompoundBody_Msg009"), "")
		lst.AddItem(Language.GetFromDictionary("CompoundBody", "CompoundBody_Msg010"), FormatUnits(GetArea(), DimensionalFiguresLibrary.dfArea, model.CurrentUnits), False)
        lst.AddItem(Language.GetFromDictionary("CompoundBody", "CompoundBody_Msg011"), FormatPointUnits(Me.G, DimensionalFiguresLibrary.dfLen, model.CurrentUnits), False)
		lst.AddItem(Language.GetFromDictionary("CompoundBody", "CompoundBody_Msg012"), FormatUnits(GetComputationalArea(), DimensionalFiguresLibrary.dfArea, model.CurrentUnits), False)
        lst.AddItem(Language.GetFromDictionary("CompoundBody", "CompoundBody_Msg013"), FormatPointUnits(ComputationalG, DimensionalFiguresLibrary.dfLen, model.CurrentUnits), False)

		lst.EditingCompleted()
	End Sub


    ''' <summary>
    ''' Field tags for the binary record. The reader's Select Case tests the bracket-close code
    ''' first, so a tag equal to it would end the read early.
    ''' </summary>
    Const BFILE_ID As Byte = 1
    Const BFILE_WALL As Byte = 2
    Const BFILE_FLOORLEVEL As Byte = 3
    Const BFILE_ELEMENTS As Byte = 4
    Const BFILE_SLAVE As Byte = 5
    Const BFILE_LOWERLEVEL As Byte = 6
    Const BFILE_OFFSET As Byte = 7
    Const BFILE_STRUCTURALBODY As Byte = 8
	Const BFILE_AGGREGATE As Byte = 9

	''' <summary>
	''' The wall index is written before the member list because the reader builds each member on
	''' Me.Wall. The aggregate and floor tags appear only when set, and the slave fields only when
	''' Slave is True. Each member then writes its own bracketed record.
	''' </summary>
	Public Overrides Sub Serialize(ByVal nfile As FileStream)
		FileUtilities.BDataFileBracketAdd(nfile)
		FileUtilities.BinaryWrite(nfile, BFILE_ID, Me.Id)
		FileUtilities.BinaryWrite(nfile, BFILE_WALL, Me.Wall.ModelIndex)
		FileUtilities.BinaryWrite(nfile, BFILE_STRUCTURALBODY, Me.StructuralBody)
		If (CBAggregate IsNot Nothing) Then
			FileUtilities.BinaryWrite(nfile, BFILE_AGGREGATE, CBAggregate.Index)
		End If

        If (FloorLevel IsNot Nothing) Then FileUtilities.BinaryWrite(nfile, BFILE_FLOORLEVEL, FloorLevel.Level)
		If (Slave) Then
			FileUtilities.BinaryWrite(nfile, BFILE_SLAVE, True)
			FileUtilities.BinaryWrite(nfile, BFILE_LOWERLEVEL, LowerLevel)
			FileUtilities.BinaryWrite(nfile, BFILE_OFFSET, Offset)
		End If
		SerializeOrient(nfile)
		FileUtilities.BinaryWrite(nfile, BFILE_ELEMENTS, Elements.Count)

		For Each t As SimpleBody In Elements
			t.Serialize(nfile)
		Next

		FileUtilities.BDataFileBracketClose(nfile)
	End Sub

	''' <summary>
	''' Writes only the members' post data, in Elements order, which inSerializePost relies on when
	''' it reads back by position.
	''' </summary>
	Public Overrides Sub SerializePost(ByVal nfile As FileStream)
		FileUtilities.BDataFileBracketAdd(nfile)
		FileUtilities.BinaryWrite(nfile, BFILE_ELEMENTS, Elements.Count)
		For Each t As SimpleBody In Elements
			t.SerializePost(nfile)
		Next
		FileUtilities.BDataFileBracketClose(nfile)
	End Sub

	''' <summary>
	''' Reads tags until the bracket close. Floor data is only collected here and applied after the
	''' loop, so the level can be resolved once all fields are known.
	''' </summary>
	Public Sub inSerialize(ByVal nfile As FileStream)
        Dim cf As Byte
		Dim i As Integer
        Dim s As SimpleBody
        Dim flo As Single
        Dim q As Single
        Dim offs As Single

		Dim flLev As Boolean = False
		Dim sl As Boolean = False

		FileUtilities.BFileCheckAdd(nfile)
		Do
			cf = BinRead.GetCode(nfile)
			Select Case cf
				Case FileUtilities.BDATAFILE_BRACKET_CLOSE
					Exit Do
				Case BFILE_ID
					' An ID tag clears the collected floor and slave flags, so it has to come
					' before them; Serialize writes it first.
					Id = BinRead.GetInteger(nfile)
					flLev = False
					sl = False
				Case BFILE_WALL
					Me.Wall = model.Elements.Walls(BinRead.GetInteger(nfile))
				Case BFILE_STRUCTURALBODY
					Me.StructuralBody = BinRead.GetBoolean(nfile)
				Case BFILE_AGGREGATE
                    ' The aggregate with this index must already be loaded in the model; this body
                    ' is then added to it.
                    CBAggregate = model.Elements.CBAggregates(BinRead.GetInteger(nfile))
                    CBAggregate.Add(Me)

                Case BFILE_FLOORLEVEL
					flo = BinRead.GetSingle(nfile)
					flLev = True
				Case BFILE_SLAVE
					sl = BinRead.GetBoolean(nfile)
				Case BFILE_LOWERLEVEL
					q = BinRead.GetSingle(nfile)
				Case BFILE_OFFSET
					offs = BinRead.GetSingle(nfile)
				Case BFILE_ELEMENTS
					' Each member is created on the current Me.Wall and passed through Add, so the
					' aggregates are recomputed once per member read.
					For i = 0 To BinRead.GetInteger(nfile) - 1
						s = New SimpleBody(model, Me.Wall)

						s.inSerialize(nfile)
                        Add(s)
                    Next i
                Case FileUtilities.BFILE_ELEMENTORIENTATION
					' The integer after the orientation tag is read and discarded before the
					' orientation block.
					Call BinRead.GetInteger(nfile)
					inSerializeOrient(nfile)
                    Continue Do
                Case Else
					' An unknown tag raises runtime error 200 and stops the load.
					Error 200
			End Select
		Loop
		' Reads and discards one further code after the close tag.
		Call BinRead.GetCode(nfile)

		' The floor is applied only when a floor tag was read. For a slave, q is the lower level
		' and flo the upper one.
		If flLev Then
			If sl Then
				'qui inserire lo slave
				SetFloorSlaveLevel(q, flo, offs)
			Else
				SetFloorLevel(flo)
			End If
		End If
        CompoundValues(False)
        ' TreeNode must already exist here; Add checks it for Nothing, but this line does not.
        TreeNode.Text = ElementName()
	End Sub

    ''' <summary>
    ''' Members are addressed by position, so Elements must hold the same members in the same order
    ''' as when SerializePost wrote them.
    ''' </summary>
    Public Sub inSerializePost(nfile As FileStream)
        Dim cf As Byte
        Dim i As Integer
        FileUtilities.BFileCheckAdd(nfile)
        Do
            cf = BinRead.GetCode(nfile)
            Select Case cf
                Case BFILE_ELEMENTS
                    For i = 0 To BinRead.GetInteger(nfile) - 1
                        Elements(i).inSerializePost(nfile)
                    Next i
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                    Exit Do
                Case Else
                    Error 200
            End Select
        Loop
        Call BinRead.GetCode(nfile)

    End Sub

    ''' <summary>
    ''' Rebuilds every aggregate field from the members. Area and volume use UserArea, the
    ''' computational sums use ComputationalArea, and mass and inertia are plain sums of member
    ''' values.
    ''' </summary>
    Public Sub CompoundValues(Optional ByRef dontshowagain As Boolean = False)
        Dim sb As SimpleBody
        Dim p As Vector3F
        Dim Int As Single

		Area = 0 : Volume = 0
		For Each sb In Elements
            sb.GetArea()
			Area += sb.UserArea
			Volume += sb.UserArea * sb.GetThickness
		Next

        ComputationalArea = 0
        Int = 0
        For Each sb In Elements
            ' Members whose stored ComputationalArea is infinite or NaN are left out of both sums.
            ' The test reads the value before GetComputationalArea refreshes it.
            If Not Single.IsInfinity(sb.ComputationalArea) AndAlso Not Single.IsNaN(sb.ComputationalArea) Then
                sb.GetComputationalArea()
                ComputationalArea += sb.ComputationalArea
                ' Int holds the running sum of area times thickness. It is the divisor
                ' for ComputationalG at 362.
                Int += sb.ComputationalArea * sb.GetThickness
            End If
        Next

		' With zero volume, for example no members, both centroids keep their previous values.
		If (Volume > 0) Then
			p = New Vector3F(0, 0, 0)

            For Each sb In Elements
				' The accumulators are swapped here and swapped back when dividing, so G.x = Σ
				' t·A·Gx / Volume. Example: thicknesses 20, areas 10 and 30, Gx 0 and 4 give
				' Volume 800 and G.x = 2400/800 = 3.
				p.x += sb.GetThickness * sb.UserArea * sb.G.y
				p.y += sb.GetThickness * sb.UserArea * sb.G.x
			Next
			Me.G.x = p.y / Volume
			Me.G.y = p.x / Volume
			' z is taken from the first member's plane at the planar centroid, not averaged.
			If (Elements.Count > 0) Then Me.G.z = Elements(0).ZPoint(G.x, G.y)

            p.Assign(0, 0, 0)
            For Each sb In Elements
                ' Same weighting as G, but using computational area and centroid, divided by the
                ' area-times-thickness sum collected above.
                p.x += sb.GetThickness * sb.ComputationalArea * sb.ComputationalG.y
                p.y += sb.GetThickness * sb.ComputationalArea * sb.ComputationalG.x
            Next
            ComputationalG.x = p.y / Int
            ComputationalG.y = p.x / Int
            If (Elements.Count > 0) Then ComputationalG.z = Elements(0).ZPoint(ComputationalG.x, ComputationalG.y)
        End If

        'massa computata con i miei vettori e non con quelli di slvr, o almeno non ancora
        Mass.Assign(0, 0, 0)
        ' Mass components are summed directly; they are not moved to this body's centroid.
        For Each sb In Elements
            Mass.x += sb.MassX
            Mass.y += sb.MassY
            Mass.z += sb.MassZ
        Next
        SelfMass = 0
        For Each sb In Elements
            SelfMass += sb.SelfMass
        Next


        ' Each member adds its own inertia plus mass times squared centroid coordinates. Example:
        ' a member at G = (0, 2, 0) with MassZ 5 adds 5·2² = 20 to Im.x.
        Im.Assign(0, 0, 0)
        For Each sb In Elements
            Im.x += sb.ImX + (sb.MassZ * sb.G.y ^ 2 + sb.MassY * sb.G.z ^ 2)
            Im.y += sb.ImY + (sb.MassX * sb.G.z ^ 2 + sb.MassZ * sb.G.x ^ 2)
            Im.z += sb.ImZ + (sb.MassY * sb.G.x ^ 2 + sb.MassX * sb.G.y ^ 2)
        Next

    End Sub

    ''' <summary>
    ''' Shadows rather than overrides the base member, so the call reaches here only through a
    ''' CompoundBody reference. It forwards the swap to every member.
    ''' </summary>
    Public Overridable Shadows Sub SubstituteNode(ByVal OldNode As Node, ByVal NewNode As Node)
        For Each s As SimpleBody In Elements
            s.SubstituteNode(OldNode, NewNode)
        Next
    End Sub

	''' <summary>
	''' Returns the zero vector whenever any link in the chain from the current analysis to this
	''' body's response entry is missing. The final degrees of freedom come from model.Response when
	''' the analysis is incomplete or executed. Indexes 0–2 are translations and 3–5 rotations.
	''' </summary>
	Public Function CurrentPointRigidDisplacement(p As Vector3F) As Vector3F
		Dim dgl(GetNParamD() - 1) As Single
		If model.CurrentAn Is Nothing Then Return New Vector3F(0, 0, 0)
		If model.CurrentAn.AnType = AnalysisType.None Then Return New Vector3F(0, 0, 0)
		If model.CurrentAn.AnType = AnalysisType.Pushover Then
			If model.GdlResponse Is Nothing Then Return New Vector3F(0, 0, 0)
			If model.GdlResponse.WallResponses(Me.Wall.ModelIndex) Is Nothing Then Return New Vector3F(0, 0, 0)
			If model.GdlResponse.WallResponses(Me.Wall.ModelIndex).CBodyResponses(WallIndex) Is Nothing Then Return New Vector3F(0, 0, 0)
			If model.GdlResponse.WallResponses(Me.Wall.ModelIndex).CBodyResponses(WallIndex).ugdl(0) Is Nothing Then Return New Vector3F(0, 0, 0)
			For j As Integer = 0 To 5
				dgl(j) = model.GdlResponse.WallResponses(Me.Wall.ModelIndex).CBodyResponses(WallIndex).ugdl(j).Data(0)
			Next
		End If


		If model.CurrentAn Is Nothing Then Return New Vector3F(0, 0, 0)
		If model.CurrentAn.An Is Nothing Then Return New Vector3F(0, 0, 0)
		Select Case model.CurrentAn.An.CurrentState
			Case Analysis.anNotExec
				Return New Vector3F(0, 0, 0)
			Case Analysis.anIncomplete, Analysis.anExec
				If model.Response Is Nothing Then Return New Vector3F(0, 0, 0)
				If model.Response.WallResponses Is Nothing Then Return New Vector3F(0, 0, 0)
				If model.Response.WallResponses(Me.Wall.ModelIndex) Is Nothing Then Return New Vector3F(0, 0, 0)
				If model.Response.WallResponses(Me.Wall.ModelIndex).CBodyResponses Is Nothing Then Return New Vector3F(0, 0, 0)
				If model.Response.WallResponses(Me.Wall.ModelIndex).CBodyResponses(WallIndex) Is Nothing Then Return New Vector3F(0, 0, 0)
				If model.Response.WallResponses(Me.Wall.ModelIndex).CBodyResponses(WallIndex).ugdl(0) Is Nothing Then Return New Vector3F(0, 0, 0)
				For j As Integer = 0 To GetNParamD() - 1
					dgl(j) = model.Response.WallResponses(Me.Wall.ModelIndex).CBodyResponses(WallIndex).ugdl(j).Data(0)
				Next j
		End Select
		' With no point, only the translation of the body's reference is returned, in global axes.
		If (p Is Nothing) Then
			Dim ux, uy, uz As Single
			ConvertDispToGlobal(dgl(0), dgl(1), dgl(2), ux, uy, uz)
			Return New Vector3F(ux, uy, uz)

		Else
			Dim ux, uy, uz As Single
			Dim thex, they, thez As Single
			Dim sx, sy, sz, CTx, CTy, CTz, fx, fy, fz As Single

			' Sine and 1 − cosine of each rotation give the finite-rotation terms. Example: a z
			' rotation of π/2 on local point (1, 0) gives sz = 1 and CTz = 1, so ux = dgl(0) − 1
			' and uy = dgl(1) + 1, which moves the point to (0, 1).
			sx = Math.Sin(dgl(3))
			CTx = 1 - Math.Cos(dgl(3))
			sy = Math.Sin(dgl(4))
			CTy = 1 - Math.Cos(dgl(4))
			sz = Math.Sin(dgl(5))
			CTz = 1 - Math.Cos(dgl(5))

			'Converti il punto nelle coordinate della globale
			thex = p.x - Me.G.x
			they = p.y - Me.G.y
			thez = p.z - Me.G.z

			'Converti il punto nelle coordinate della locale
			ConvertDispFromGlobal(thex, they, thez, fx, fy, fz)

			'Calcola gli spostamenti nella locale
			ux = dgl(0) - fy * sz - fx * CTz - fx * CTy
			uy = dgl(1) - fy * CTz + fx * sz - fy * CTx
			uz = dgl(2) + fy * sx - fx * sy

			If Me.Wall.ModelIndex = 0 Then
				ConvertDispToGlobal(ux, uy, uz, thex, they, thez)
			Else
				ConvertDispToGlobal(ux, uy, uz, thex, they, thez)
			End If
			Return New Vector3F(thex, they, thez)
		End If

	End Function

	''' <summary>
	''' A Nothing node gives the translation of the body's reference.
	''' </summary>
	Public Function CurrentNodeRigidDisplacement(n As Node) As Vector3F
		If (n Is Nothing) Then
			Return CurrentPointRigidDisplacement(Nothing)
		Else
			Return CurrentPointRigidDisplacement(n.GetAsVector3F())
		End If
    End Function

    ''' <summary>
    ''' The structural type comes from the first member. For plates, only Elements(0) answers; other
    ''' types give zero.
    ''' </summary>
    Public Function CurrentNodeDisplacement(n As Node) As Vector3F
        Select Case GetCBType()
            Case FloorTemplate.StructuralType.Rigid
                Return CurrentNodeRigidDisplacement(n)
            Case FloorTemplate.StructuralType.Plate
                Return Elements(0).CurrentNodeDisplacement(n)
            Case Else
                Return New Vector3F(0, 0, 0)
        End Select
    End Function

    Public Function CurrentNodeRigidForce(n As Node) As Vector3F
        If (n Is Nothing) Then
            Return CurrentPointRigidForce(Nothing)
        Else
            Return CurrentPointRigidForce(n.GetAsVector3F())
        End If
    End Function


    ''' <summary>
    ''' Fills the force degrees of freedom through the same lookup chain as the displacement
    ''' version. With no point, the first three force components are returned.
    ''' </summary>
    Public Function CurrentPointRigidForce(p As Vector3F) As Vector3F
        Dim dgl(GetNParamF() - 1) As Single
        If model.CurrentAn Is Nothing Then Return New Vector3F(0, 0, 0)
        If model.CurrentAn.AnType = AnalysisType.None Then Return New Vector3F(0, 0, 0)
        If model.CurrentAn.AnType = AnalysisType.Pushover Then
            If model.GdlResponse Is Nothing Then Return New Vector3F(0, 0, 0)
            If model.GdlResponse.WallResponses(Me.Wall.ModelIndex) Is Nothing Then Return New Vector3F(0, 0, 0)
            If model.GdlResponse.WallResponses(Me.Wall.ModelIndex).CBodyResponses(WallIndex) Is Nothing Then Return New Vector3F(0, 0, 0)
            If model.GdlResponse.WallResponses(Me.Wall.ModelIndex).CBodyResponses(WallIndex).fgdl(0) Is Nothing Then Return New Vector3F(0, 0, 0)
            For j As Integer = 0 To 5
                dgl(j) = model.GdlResponse.WallResponses(Me.Wall.ModelIndex).CBodyResponses(WallIndex).fgdl(j).Data(0)
            Next
        End If


        If model.CurrentAn Is Nothing Then Return New Vector3F(0, 0, 0)
        If model.CurrentAn.An Is Nothing Then Return New Vector3F(0, 0, 0)
        Select Case model.CurrentAn.An.CurrentState
            Case Analysis.anNotExec
                Return New Vector3F(0, 0, 0)
            Case Analysis.anIncomplete, Analysis.anExec
                If model.Response Is Nothing Then Return New Vector3F(0, 0, 0)
                If model.Response.WallResponses Is Nothing Then Return New Vector3F(0, 0, 0)
                If model.Response.WallResponses(Me.Wall.ModelIndex) Is Nothing Then Return New Vector3F(0, 0, 0)
                If model.Response.WallResponses(Me.Wall.ModelIndex).CBodyResponses Is Nothing Then Return New Vector3F(0, 0, 0)
                If model.Response.WallResponses(Me.Wall.ModelIndex).CBodyResponses(WallIndex) Is Nothing Then Return New Vector3F(0, 0, 0)
                If model.Response.WallResponses(Me.Wall.ModelIndex).CBodyResponses(WallIndex).fgdl(0) Is Nothing Then Return New Vector3F(0, 0, 0)
                For j As Integer = 0 To GetNParamF() - 1
                    dgl(j) = model.Response.WallResponses(Me.Wall.ModelIndex).CBodyResponses(WallIndex).fgdl(j).Data(0)
                Next j
        End Select
        If (p Is Nothing) Then
            Return New Vector3F(dgl(0), dgl(1), dgl(2))

        End If
    End Function

    ''' <summary>
    ''' Restituisce il riferimento al corpo semplice con indice eIndex.
    ''' </summary>
    ''' <param name="eIndex">corpo semplice da estrarre</param>
    ''' <returns>corpo semplice estratto</returns>
    Public Function Elementary(ByVal eIndex As Integer) As SimpleBody
        Dim sb As SimpleBody

        For Each sb In Elements
            If sb.eIndex = eIndex Then Return sb
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Numero di parametri di spostamento del corpo composto
    ''' </summary>
    Public Function GetNParamD() As Integer
        Dim tempGetNParamD As Integer
        Select Case GetCBType()
            Case FloorTemplate.StructuralType.Rigid
                Return 6
            Case FloorTemplate.StructuralType.Plate
                Dim e As SimpleBody
                Dim punt As Integer

                tempGetNParamD = 1
                For Each e In Elements
                    tempGetNParamD = tempGetNParamD + e.nNodes * 2
                    For punt = 0 To e.nNodes - 1
                        If Not e.Edge(punt).ComputationalMeshNodes Is Nothing Then
                            tempGetNParamD = tempGetNParamD + e.Edge(punt).ComputationalMeshNodes.Count * 2
                        End If
                        If Not e.Edge(punt).ComputationalMeshNodes Is Nothing Then
                            tempGetNParamD = tempGetNParamD + e.Edge(punt).ComputationalUserNodes.Count * 2
                        End If
                    Next
                Next
                Return 2 * tempGetNParamD
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Numero di parametri di forza del corpo composto
    ''' </summary>
    Public Function GetNParamF() As Integer
        Dim tempGetNParamF As Integer
        Select Case GetCBType()
            Case FloorTemplate.StructuralType.Rigid
                Return 6
            Case FloorTemplate.StructuralType.Plate
                Dim e As SimpleBody
                Dim punt As Integer
                tempGetNParamF = 1
                For Each e In Elements
                    tempGetNParamF = tempGetNParamF + e.nNodes * 2
                    For punt = 0 To e.nNodes - 1
                        If Not e.Edge(punt).ComputationalMeshNodes Is Nothing Then
                            tempGetNParamF = tempGetNParamF + e.Edge(punt).ComputationalMeshNodes.Count * 2
                        End If
                        If Not e.Edge(punt).ComputationalMeshNodes Is Nothing Then
                            tempGetNParamF = tempGetNParamF + e.Edge(punt).ComputationalUserNodes.Count * 2
                        End If
                    Next
                Next
                Return 2 * tempGetNParamF
            Case Else
                Return 0
        End Select

    End Function

    ''' <summary>
    ''' Every call recomputes all aggregates, not just the area.
    ''' </summary>
    Public Function GetArea() As Single
        CompoundValues()
        Return Area
    End Function

    Public Function GetComputationalArea() As Single
        CompoundValues()
        Return ComputationalArea
    End Function


    ''' <summary>
    ''' A slave shows its lower level and offset joined by "+"; a normal body shows its floor level.
    ''' </summary>
    Public Overrides Function ElementName(Optional ByVal EN As Boolean = False) As String
        If FloorLevel Is Nothing Then Return MyBase.ElementName(EN)

        If Slave Then
            Return model.Model_Msg(16) & " " & Trim(Str(Id)) & model.Model_Msg(17) & " " & FormatStd(LowerLevel) & "+" & FormatStd(Offset) & " cm"
        Else
            Return model.Model_Msg(18) & " " & Trim(Str(Id)) & model.Model_Msg(19) & " " & FormatStd(FloorLevel.Level) & " cm"
        End If
    End Function

    ''' <summary>
    ''' Raises runtime error 200 when no floor is assigned. Example: a slave with LowerLevel 300 and
    ''' Offset 50 returns 350, whatever FloorLevel.Level is.
    ''' </summary>
    Public Function GetMyLevel() As Single
        If FloorLevel Is Nothing Then Error 200
        If Slave Then
            Return LowerLevel + Offset
        Else
            Return FloorLevel.Level
        End If
    End Function

    ''' <summary>
    ''' Joins the members' corner-id strings with commas; returns an empty string when there are no
    ''' members.
    ''' </summary>
    Public Function CornerNodesId() As String
        Dim first As Boolean = True
        Dim s As String = ""

        Dim sb As SimpleBody
        For Each sb In Elements
            If first Then
                s = sb.CornerNodesId()
            Else
                s = s & "," & sb.CornerNodesId()
            End If
            first = False
        Next

        Return s
    End Function

    ''' <summary>
    ''' Each entry is the running count of computational corner nodes in the preceding members.
    ''' Example: members with 4 and 3 nodes give "0,4".
    ''' </summary>
    Public Function ElementaryCornerNodesIndexes() As String
        Dim first As Boolean = True
		Dim s As String = ""

		Dim sb As SimpleBody
		Dim ancC As Integer = 0
		For Each sb In Elements
			If first Then
				s = Trim(Str(ancC))
			Else
				s = s & "," & Trim(Str(ancC))
			End If
			ancC = ancC + sb.ComputationalNode.Length
			first = False
		Next

		Return s
	End Function

    ''' <summary>
    ''' Each edge of each member must have a ComputationalMeshNodes list, because its Count is read
    ''' without a Nothing check.
    ''' </summary>
    Public Function TotalComputationalNodes() As Integer
        Dim Count As Integer = 0
        Dim sb As SimpleBody
        Dim en As Integer
        For Each sb In Elements
            Count += sb.ComputationalNode.Length
            For en = 0 To sb.nNodes - 1
                Count += sb.Edge(en).ComputationalMeshNodes.Count
            Next
        Next
        Return Count
    End Function

    ''' <summary>
    ''' The template is taken from the first member; Nothing when the body is empty.
    ''' </summary>
    Public Function GetFormat() As FloorTemplate

        If Elements.Count = 0 Then Return Nothing

        Return Elements(0).Format
    End Function

    ''' <summary>
    ''' A member without a format is judged by the model's default template; a missing default
    ''' counts as not structural. An empty body returns True.
    ''' </summary>
    Public Function IsStructuralBody() As Boolean

        Dim sb As SimpleBody
        For Each sb In Elements
            If sb.Format Is Nothing Then
                If model.Elements.DefaultFloorTemplate Is Nothing Then Return False
                If model.Elements.DefaultFloorTemplate.StructuralBehaviour = FloorTemplate.StructuralType.Undefined Then Return False
            Else
                If sb.Format.StructuralBehaviour = FloorTemplate.StructuralType.Undefined Then Return False
            End If
        Next

        Return True

    End Function

    ''' <summary>
    ''' This is not the plain negation of IsStructuralBody. An empty body makes both True, and a mix
    ''' of defined and undefined members makes both False.
    ''' </summary>
    Public Function IsNotStructural() As Boolean

        Dim sb As SimpleBody
        For Each sb In Elements
            If sb.Format Is Nothing Then
                If model.Elements.DefaultFloorTemplate Is Nothing Then Return False
                If Not model.Elements.DefaultFloorTemplate.StructuralBehaviour = FloorTemplate.StructuralType.Undefined Then Return False
            Else
                If Not sb.Format.StructuralBehaviour = FloorTemplate.StructuralType.Undefined Then Return False
            End If
        Next

        Return True

    End Function



    ''' <summary>
    ''' Setting the property pushes the value to every member.
    ''' </summary>
    Public Property Hide As Boolean
        Get
            Return Hide_
        End Get
        Set(ByVal value As Boolean)
            Dim sb As SimpleBody
            Hide_ = value
            For Each sb In Elements
                sb.Hide = value
            Next
        End Set
    End Property

    Public Sub SetHide(Optional ByVal b As Boolean = True)
        Hide_ = b
    End Sub

    ''' <summary>
    ''' Undefined when there are no members; otherwise the first member's behaviour.
    ''' </summary>
    Public Function GetCBType() As FloorTemplate.StructuralType
        If Elements.Count = 0 Then Return FloorTemplate.StructuralType.Undefined

        Return Elements(0).GetStructuralBehaviour()
    End Function

    ''' <summary>
    ''' Follows the same lookup chain as the displacement queries, returning Nothing instead of a
    ''' zero vector.
    ''' </summary>
    Public Function GetCurrentResponse() As CompoundBodyResponse
        If model.CurrentAn Is Nothing Then Return Nothing
        If model.CurrentAn.An Is Nothing Then Return Nothing
        Select Case model.CurrentAn.An.CurrentState
            Case Analysis.anNotExec
                Return Nothing
            Case Analysis.anIncomplete, Analysis.anExec
                If model.Response Is Nothing Then Return Nothing
                If model.Response.WallResponses Is Nothing Then Return Nothing
                If model.Response.WallResponses(Me.Wall.ModelIndex) Is Nothing Then Return Nothing
                If model.Response.WallResponses(Me.Wall.ModelIndex).CBodyResponses Is Nothing Then Return Nothing
                If model.Response.WallResponses(Me.Wall.ModelIndex).CBodyResponses(WallIndex) Is Nothing Then Return Nothing
                Return model.Response.WallResponses(Me.Wall.ModelIndex).CBodyResponses(WallIndex)
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Flat order per member: corner j, then that corner's edge mesh nodes, then corner j + 1.
    ''' Example: two corners with one mesh node on edge 0 map 0 to corner 0, 1 to that mesh node and
    ''' 2 to corner 1. An index past the end gives Nothing.
    ''' </summary>
    Public Function FindFullListComputationalNode(ByVal index As Integer) As Node
        Dim count As Integer = 0
        For i As Integer = 0 To Elements.Count - 1
            For j As Integer = 0 To Elements(i).nNodes - 1
                If index = count Then Return Elements(i).ComputationalNode(j)
                count += 1
                For k As Integer = 0 To Elements(i).Edge(j).MeshNodes.Count - 1
                    If index = count Then Return Elements(i).Edge(j).ComputationalMeshNodes(k)
                    count += 1
                Next
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the centroid's z, which is current only after a CompoundValues call with positive
    ''' volume.
    ''' </summary>
    Public Overrides Function GetLevel() As Single
        Return G.z
    End Function

    ''' <summary>
    ''' Counts over every compound body on the model's first wall, not just this one, including only
    ''' those whose format is a plate.
    ''' </summary>
    Public Function CountPlateNodes() As Integer
        Dim count As Integer = 0
        Dim cb As CompoundBody
        Dim fmt As FloorTemplate
        For Each cb In model.Elements.Walls(0).Elements.CBodies
            fmt = cb.GetFormat()
            If fmt IsNot Nothing AndAlso fmt.StructuralBehaviour = FloorTemplate.StructuralType.Plate Then
                For Each sb As SimpleBody In cb.Elements
                    count += sb.ComputationalNode.Count()
                    For Each edge As SimpleBodyEdge In sb.Edge
                        count += edge.ComputationalMeshNodes.Count
                    Next
                Next
            End If
        Next
        Return count
    End Function


End Class
