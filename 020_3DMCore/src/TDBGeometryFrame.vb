' Models a geometric frame, a line from p0 to p1 that owns a mesh of TDBMeshFrame segments, each
' of which may link to an analysis Frame. The constructors set the geometry. AddMesh or SetMeshOne
' then build the mesh from the endpoints or a point list. Nodal, section and reference-system
' queries read the first mesh frame when it is linked, and otherwise fall back to the
' FrameTemplate held in Format. Serialize and inSerialize store the object as a tagged binary
' block and must stay paired. The loader turns stored indices back into elements of the model, so
' those collections must already be filled. Wall, Trace and model are shared references used by
' the trace and geometry queries.
Imports BaseLyr
Imports lang3dm
Imports ThemeManagementUI

Public Class TDBGeometryFrame
    Inherits TDBFrame

    ''' <summary>
    ''' The BFILE_ bytes are the tags written in front of each field by Serialize and matched by
    ''' inSerialize. Changing a value stops already written data from loading. ATTACH0, ATTACH1,
    ''' ARCH and COLUMNFRAME are only handled when reading.
    ''' </summary>
    Private Const BFILE_POINT0_X As Byte = 1
    Private Const BFILE_POINT0_Y As Byte = 2
    Private Const BFILE_POINT1_X As Byte = 3
    Private Const BFILE_POINT1_Y As Byte = 4
    Private Const BFILE_FORMAT As Byte = 5
    Private Const BFILE_ATTACH0 As Byte = 6
    Private Const BFILE_ATTACH1 As Byte = 7
    Private Const BFILE_LOAD As Byte = 8
    Private Const BFILE_MESH_COUNT As Byte = 9
    Private Const BFILE_MESH_POINT0_X As Byte = 10
    Private Const BFILE_MESH_POINT0_Y As Byte = 11
    Private Const BFILE_MESH_POINT1_X As Byte = 12
    Private Const BFILE_MESH_POINT1_Y As Byte = 13
    Private Const BFILE_MESH_CREATE As Byte = 14
    Private Const BFILE_MESH_FRAME As Byte = 15
    Private Const BFILE_ARCH As Byte = 16
    Private Const BFILE_ORIENTATION As Byte = 17
    Private Const BFILE_BIAS As Byte = 18
    Private Const BFILE_ATTACHTYPE0 As Byte = 19
    Private Const BFILE_ATTACHTYPE1 As Byte = 20
    Private Const BFILE_FRAMEFUNCTION As Byte = 21
    Private Const BFILE_STIRRUPCUSTOMREINFORCEMENTS As Byte = 22
    Private Const BFILE_POINTLOAD0 As Byte = 23
    Private Const BFILE_POINTLOAD1 As Byte = 24
    Private Const BFILE_COLUMN As Byte = 25
    Private Const BFILE_PLUMBING As Byte = 26
    Private Const BFILE_COLUMNFRAME As Byte = 27
    Private Const BFILE_AFFERENCEWALLS As Byte = 28
    Private Const BFILE_LONGITUDINALCUSTOMREINFORCEMENTS As Byte = 29

    Private Const BFILE_DELTACOLUMNX As Byte = 30
    Private Const BFILE_DELTACOLUMNY As Byte = 31
    Private Const BFILE_POINTFOUNDATION As Byte = 32
    Private Const BFILE_AUTOPOSITIONING As Byte = 33
    Private Const BFILE_RELEASENODE0 As Byte = 34
    Private Const BFILE_RELEASENODE1 As Byte = 35
    Private Const BFILE_ASSOCIATEDOBJECTID As Byte = 36
    Private Const BFILE_ASSOCIATEDOBJECTS As Byte = 37
    ''' <summary>
    ''' Mesh is filled by AddMesh or SetMeshOne, or rebuilt by inSerialize from MESH_CREATE tags.
    ''' Its first element supplies the reference system and the section when its Frame is set.
    ''' </summary>
    Public Mesh As TDBMeshFrameCollection   'collection of TDBMeshFrame objects (models the geometry of the frames of a geometric frame)

    Public FrameMeshModified As Boolean
    Public GFrameToPlanLine As TDBPlanLine
    Public FramesOldMesh As FrameCollection


    Public Trace As Trace      'riferimento alla trace
    Public GFrame As TDBGeometryFrame       'riferimento a se stessa (per accortezza)
    Public Column As Boolean
    ''' <summary>
    ''' DeltaColumn is written only for columns and only when it is not Nothing.
    ''' </summary>
    Public DeltaColumn As TDBPoint
    Public AutoPositioning As Boolean
    Public ColumnFrameIdx As Integer
    Public AfferenceWalls As WallCollection
    Public Plumbing As TDBDrawingTool.PlumbingType

    Private Orientation_ As Frame.SectionOrientationEnum
    Public Bias As Single

    Public Wall As Surface      'serve per conoscere il modello e la muratura
    Public Load As LoadSpan
    ''' <summary>
    ''' PointLoad(1) declares two slots, index 0 and 1. Each slot is serialized only when it is not
    ''' Nothing.
    ''' </summary>
    Public PointLoad(1) As PointLoad
    Public FrameFunction As Frame.FrameFunctionEnum 'funzione (standard o architrave)
    Public Index As Integer
    Public IsFrameOrth As Boolean   'indica se il tracciato del telaio è ortogonale alla muratura
    Public OriginalGFrame As TDBGeometryFrame
    Public PointFoundation As FoundationTemplate
    Public StirrupCustomReinforcement As StirrupCustomReinforcementCollection
    Public LongitudinalCustomReinforcement As LongitudinalCustomReinforcementCollection
    Public SegmentGeneratedSections As PastableFormatCollection
    Public Arrow As TDBArrow

    Public ColorCriterion As TDB.ColorCriteria

    Public AfferenceTraces As List(Of Trace)

    Public IsToUpdate As Boolean = False
    Public IsToDraw As Boolean = False
    Public IsInEdit As Boolean = False
    Public IsInview As Boolean = False
    Public Show As Boolean = True



    ''' <summary>
    ''' Builds the frame from two plan points. When the parent is a wall-type TDB, Wall and model
    ''' are taken from it; in every other case Wall stays Nothing. Both attachment types start at
    ''' None, the mesh starts empty and the frame is marked to be drawn.
    ''' </summary>
    Public Sub New(parent_ As TDB, x0 As Single, y0 As Single, x1 As Single, y1 As Single, SetAttaches As Boolean)
        MyBase.New(parent_, x0, y0, x1, y1)
        Mesh = New TDBMeshFrameCollection

        If Not Parent Is Nothing Then
            If Parent.Type = TDB.TDBType.Wall Then
                ' Parent is reached late-bound through CObj to get at its Wall member, so this
                ' line depends on Option Strict being off.
                Wall = CObj(Parent).Wall
                model = Wall.model
            Else
                Wall = Nothing
            End If
        Else
            Wall = Nothing
        End If

        If SetAttaches Then
            AttachTypeNode0 = Frame.AttachType.None
            AttachTypeNode1 = Frame.AttachType.None
        Else
            AttachTypeNode0 = Frame.AttachType.None
            AttachTypeNode1 = Frame.AttachType.None
        End If

        FrameMeshModified = False
        FramesOldMesh = New FrameCollection
        Trace = Nothing
        FrameFunction = Frame.FrameFunctionEnum.Standard
        IsToDraw = True

    End Sub

    ''' <summary>
    ''' Builds the frame from a model alone. No endpoints or parent are set here. Format and Wall
    ''' start as Nothing, and the mesh is an empty collection.
    ''' </summary>
    Public Sub New(model_ As Model)
        MyBase.New(model_)
        Mesh = New TDBMeshFrameCollection
        FrameMeshModified = False

        Format = Nothing

        FramesOldMesh = New FrameCollection
        Trace = Nothing
        Wall = Nothing
        FrameFunction = Frame.FrameFunctionEnum.Standard
    End Sub

    ''' <summary>
    ''' Copies the endpoints, V0 and V1 (as new vectors) and DeltaColumn (as a new point) from f.
    ''' Format and Trace are shared with f, not copied. The mesh is not copied: the copy starts with
    ''' an empty collection until AddMesh or SetMeshOne is called. Loads, reinforcements and
    ''' attachment types are not carried over.
    ''' </summary>
    Public Sub New(f As TDBGeometryFrame, parent_ As TDB)
        MyBase.New(parent_, f.p0.x, f.p0.y, f.p1.x, f.p1.y)
        If Parent Is Nothing Then
            Wall = Nothing
        Else
            If Parent.Type = TDB.TDBType.Wall Then
                Wall = CObj(Parent).Wall
            Else
                Wall = Nothing
            End If

        End If

        If Not f.V0 Is Nothing Then V0 = New Vector3F(f.V0)
        If Not f.V1 Is Nothing Then V1 = New Vector3F(f.V1)
        Mesh = New TDBMeshFrameCollection
        FrameMeshModified = False
        FramesOldMesh = New FrameCollection
        Format = f.Format
        Trace = f.Trace
        FrameFunction = f.FrameFunction
        AutoPositioning = f.AutoPositioning
        Column = f.Column
        If Not f.DeltaColumn Is Nothing Then
            DeltaColumn = New TDBPoint(f.DeltaColumn)
        Else
            DeltaColumn = Nothing
        End If
        Plumbing = f.Plumbing
        IsToDraw = f.IsToDraw
    End Sub

    ''' <summary>
    ''' Creates an arrow anchored at p0, sets its direction from the pair p1, p0 and scales it to
    ''' 50.
    ''' </summary>
    Public Sub NewArrow(p0 As TDBPoint, p1 As TDBPoint)
        Arrow = New TDBArrow(Parent, p0, 0, False)
        Arrow.SetDirection(p1, p0)
        Arrow.ScaleTo(50)
    End Sub

    Public Overrides Function ToString() As String
        Return "GFrame Column(" & Column.ToString & "), Id(" & Index.ToString & "), p0" & p0.ToString & "), p1" & p1.ToString
    End Function

    ''' <summary>
    ''' Builds the template's frame-type string, then the ElementIdString of every mesh frame in
    ''' parentheses, using "???" for segments with no Frame. Left removes the trailing ", ". For
    ''' example, two linked segments give "Type (A, B)". Format must be a FrameTemplate.
    ''' </summary>
    Public Function GetDescription() As String
        Dim s As String = DirectCast(Format, FrameTemplate).GetFrameTypeString & " ("
        For Each FrM As TDBMeshFrame In Mesh
            s = s & If(FrM.Frame Is Nothing, "???", FrM.Frame.ElementIdString) & ", "
        Next
        s = Left(s, s.Length - 2) & ")"

        Return s
    End Function

    Public Overrides Function Type() As TDBObject.TDBObjectType
        Return TDBObjectType.FrameGeometry
    End Function

    ''' <summary>
    ''' Appends one segment per consecutive pair of points and does not clear the mesh first. A pair
    ''' closer than 0.001 in both x and y is skipped. A segment end inherits this frame's attach
    ''' type and release only when the point is the very object p0 or p1, because the test uses Is.
    ''' A copy with equal coordinates keeps None and the segment's default release. For example,
    ''' [p0, q, p1] gives p0→q, whose node 0 takes AttachTypeNode0, and q→p1, whose node 1 takes
    ''' AttachTypeNode1.
    ''' </summary>
    Public Sub AddMesh(points As Vector2FCollection)
        Dim FrM As TDBMeshFrame

        For Count = 0 To points.Count - 2
            If Math.Abs(points(Count).x - points(Count + 1).x) < 0.001 And Math.Abs(points(Count).y - points(Count + 1).y) < 0.001 Then
                Continue For
            End If

            FrM = New TDBMeshFrame(Parent, Me, points(Count).x, points(Count).y, points(Count + 1).x, points(Count + 1).y)
            FrM.Format = Format
            FrM.AttachTypeNode0 = Frame.AttachType.None
            FrM.AttachTypeNode1 = Frame.AttachType.None

            If points(Count) Is p0 Then FrM.AttachTypeNode0 = AttachTypeNode0
            If points(Count) Is p1 Then FrM.AttachTypeNode0 = AttachTypeNode1
            If points(Count + 1) Is p0 Then FrM.AttachTypeNode1 = AttachTypeNode0
            If points(Count + 1) Is p1 Then FrM.AttachTypeNode1 = AttachTypeNode1

            If points(Count) Is p0 Then FrM.ReleaseNode0 = ReleaseNode0
            If points(Count) Is p1 Then FrM.ReleaseNode0 = ReleaseNode1
            If points(Count + 1) Is p0 Then FrM.ReleaseNode1 = ReleaseNode0
            If points(Count + 1) Is p1 Then FrM.ReleaseNode1 = ReleaseNode1

            Mesh.Add(FrM)
        Next

    End Sub

    ''' <summary>
    ''' Returns the main reference system of the first mesh frame's Frame, or the model's global
    ''' system when the mesh is empty. A non-empty mesh must have a linked first Frame.
    ''' </summary>
    Public Function GetReferenceSystem() As _3DMCore.ReferenceSystem
        If Not Mesh Is Nothing AndAlso Mesh.Count > 0 Then
            Return Mesh(0).Frame.MainReferenceSystem
        Else
            Return model.GlobalReferenceSystem
        End If
    End Function

    ''' <summary>
    ''' When there is no wall, or its Id is 0, builds a local system with its origin at V0 dropped
    ''' to z = 0. Y is always world up (0,0,1), and Z = X × Y. Example for a sloped beam: V0 =
    ''' (0,0,3) and V1 = (4,3,3) give X = (0.8,0.6,0) and Z = (0.6,−0.8,0). Otherwise the wall's own
    ''' reference system is returned.
    ''' </summary>
    Public Function GetReferenceSystemInWb(ByRef wall As _3DMCore.Wall, Optional ShiftPressed As Boolean = False) As _3DMCore.ReferenceSystem
        Dim OriginV0, Vx As Vector3F
        Dim gr As ReferenceSystem

        OriginV0 = New Vector3F
        Vx = New Vector3F

        If wall Is Nothing OrElse wall.Id = 0 Then
            ' RefSysGlob comes from GetReferenceSystem, so it is the first mesh frame's system
            ' when one exists, not necessarily the global one.
            Dim RefSysGlob As ReferenceSystem = GetReferenceSystem()
            gr = New ReferenceSystem("", model, Model.RSCollectionType.Global, 0, 0, Nothing)
            gr.Origin.x = V0.x
            gr.Origin.y = V0.y
            gr.Origin.z = 0.0!

            ' For a frame vertical within 0.01, X cannot come from the plan direction. It takes
            ' the base system's Y axis, or its Z axis when ShiftPressed is set.
            If Me.IsVertical(0.01!) Then
                If ShiftPressed Then
                    gr.DirX = RefSysGlob.DirZ
                Else
                    gr.DirX = RefSysGlob.DirY
                End If

            Else
                ' Flattening to z = 0 before normalizing keeps X horizontal even when V0 and V1
                ' lie at different heights.
                Vx = V1.Subtracted(V0)
                Vx.z = 0
                Vx.Normalize()
                gr.DirX = Vx
            End If

            gr.DirY = New Vector3F(0, 0, 1)
            gr.DirZ = gr.DirX.CrossProduct(gr.DirY)

            Return gr
        Else
            Return wall.GetReferenceSystem()
        End If
    End Function

    ''' <summary>
    ''' Replaces the whole mesh with one segment from p0 to p1. Unlike AddMesh, it copies neither
    ''' Format nor attachment types nor releases onto the segment.
    ''' </summary>
    Public Sub SetMeshOne()
        Mesh.Clear()
        Dim FrM As TDBMeshFrame = New TDBMeshFrame(Parent, Me, p0.x, p0.y, p1.x, p1.y)
        Mesh.Add(FrM)
    End Sub

    ''' <summary>
    ''' Writes a bracketed block in this order: endpoints, format index, attach types, releases,
    ''' orientation, bias, column data, frame function, load index, mesh segments, custom
    ''' reinforcements, point loads and associated references. Optional fields are written only when
    ''' present, so inSerialize must accept their absence.
    ''' </summary>
    Public Overloads Sub Serialize(nfile As System.IO.FileStream, binary As Boolean)
        FileUtilities.BDataFileBracketAdd(nfile)

        FileUtilities.BinaryWrite(nfile, BFILE_POINT0_X, p0.x)
        FileUtilities.BinaryWrite(nfile, BFILE_POINT0_Y, p0.y)
        FileUtilities.BinaryWrite(nfile, BFILE_POINT1_X, p1.x)
        FileUtilities.BinaryWrite(nfile, BFILE_POINT1_Y, p1.y)

        If Not Format Is Nothing Then FileUtilities.BinaryWrite(nfile, BFILE_FORMAT, Format.Index)

        FileUtilities.BinaryWrite(nfile, BFILE_ATTACHTYPE0, CInt(AttachTypeNode0))
        FileUtilities.BinaryWrite(nfile, BFILE_ATTACHTYPE1, CInt(AttachTypeNode1))

        FileUtilities.BinaryWrite(nfile, BFILE_RELEASENODE0, ReleaseNode0)

        FileUtilities.BinaryWrite(nfile, BFILE_RELEASENODE1, ReleaseNode1)


        ' Orientation is written under the literal code 251, not BFILE_ORIENTATION. The Case 251
        ' in inSerialize reads it back, so the two must change together.
        FileUtilities.BinaryWrite(nfile, CByte(251), CInt(Orientation))
        FileUtilities.BinaryWrite(nfile, BFILE_BIAS, Bias)


        If Column Then
            FileUtilities.BinaryWrite(nfile, BFILE_COLUMN, True)
            FileUtilities.BinaryWrite(nfile, BFILE_AUTOPOSITIONING, AutoPositioning)

            If Not DeltaColumn Is Nothing Then
                FileUtilities.BinaryWrite(nfile, BFILE_DELTACOLUMNX, DeltaColumn.x)
                FileUtilities.BinaryWrite(nfile, BFILE_DELTACOLUMNY, DeltaColumn.y)
            End If

            FileUtilities.BinaryWrite(nfile, BFILE_PLUMBING, CInt(Plumbing))


            ' When there are afference walls, the count tag is followed by bare ModelIndex
            ' integers with no tags of their own. inSerialize reads exactly that many integers
            ' after BFILE_AFFERENCEWALLS. GoTo a1 skips the list when it is empty.
            If AfferenceWalls Is Nothing OrElse AfferenceWalls.Count <= 0 Then GoTo a1
            FileUtilities.BinaryWrite(nfile, BFILE_AFFERENCEWALLS, AfferenceWalls.Count)
            For Each au As Surface In AfferenceWalls
                FileUtilities.BinaryWrite(nfile, au.ModelIndex)
            Next
a1:

            If Not PointFoundation Is Nothing Then
                FileUtilities.BinaryWrite(nfile, BFILE_POINTFOUNDATION, PointFoundation.Index)
            End If
        Else
            ' Non-column frames store only the plumbing type from the column group.
            FileUtilities.BinaryWrite(nfile, BFILE_PLUMBING, CInt(Plumbing))
        End If

        FileUtilities.BinaryWrite(nfile, BFILE_FRAMEFUNCTION, CInt(FrameFunction))

        If Not Load Is Nothing Then FileUtilities.BinaryWrite(nfile, BFILE_LOAD, Load.Index)

        ' Each segment is written as four coordinates, then MESH_CREATE with value 0, then
        ' optionally MESH_FRAME with the linked Frame Id. The reader builds the segment on
        ' MESH_CREATE from the last coordinates read, and MESH_FRAME applies to the segment just
        ' built, so this order must be kept.
        FileUtilities.BinaryWrite(nfile, BFILE_MESH_COUNT, Mesh.Count)

        For Count = 0 To Mesh.Count - 1
            FileUtilities.BinaryWrite(nfile, BFILE_MESH_POINT0_X, Mesh(Count).p0.x)
            FileUtilities.BinaryWrite(nfile, BFILE_MESH_POINT0_Y, Mesh(Count).p0.y)
            FileUtilities.BinaryWrite(nfile, BFILE_MESH_POINT1_X, Mesh(Count).p1.x)
            FileUtilities.BinaryWrite(nfile, BFILE_MESH_POINT1_Y, Mesh(Count).p1.y)
            FileUtilities.BinaryWrite(nfile, BFILE_MESH_CREATE, 0)

            If Not Mesh(Count).Frame Is Nothing Then FileUtilities.BinaryWrite(nfile, BFILE_MESH_FRAME, Mesh(Count).Frame.Id)
        Next

        ' Writes a count, then each reinforcement serializes itself. The reader builds the same
        ' number of objects and calls their inSerialize in turn.
        If Not StirrupCustomReinforcement Is Nothing AndAlso StirrupCustomReinforcement.Count > 0 Then
            FileUtilities.BinaryWrite(nfile, BFILE_STIRRUPCUSTOMREINFORCEMENTS, StirrupCustomReinforcement.Count)
            For Each strrf As _3DMCore.StirrupCustomReinforcement In StirrupCustomReinforcement
                strrf.Serialize(nfile)
            Next
        End If
        If Not LongitudinalCustomReinforcement Is Nothing AndAlso LongitudinalCustomReinforcement.Count > 0 Then
            FileUtilities.BinaryWrite(nfile, BFILE_LONGITUDINALCUSTOMREINFORCEMENTS, LongitudinalCustomReinforcement.Count)
            For Each strrf As _3DMCore.LongitudinalCustomReinforcement In LongitudinalCustomReinforcement
                strrf.Serialize(nfile)
            Next
        End If

        ' The value 1 after the tag is a placeholder. The reader reads and ignores it, calls
        ' BFileCheckAdd, then hands the stream to PointLoad.inSerialize.
        If Not PointLoad(0) Is Nothing Then
            FileUtilities.BinaryWrite(nfile, BFILE_POINTLOAD0, 1)
            PointLoad(0).Serialize(nfile)
        End If

        If Not PointLoad(1) Is Nothing Then
            FileUtilities.BinaryWrite(nfile, BFILE_POINTLOAD1, 1)
            PointLoad(1).Serialize(nfile)
        End If

        ' The reader handles these tags through its Case Else branch.
        SerializeAssociatedReferences(nfile, BFILE_ASSOCIATEDOBJECTID, BFILE_ASSOCIATEDOBJECTS)

        FileUtilities.BDataFileBracketClose(nfile)
    End Sub

    ''' <summary>
    ''' Reads tag codes in a loop and sets one field per tag, so fields may arrive in any order
    ''' except for dependent pairs. p0 and p1 are built when their Y tag arrives, using the last X
    ''' read. DELTACOLUMN X and Y need the COLUMN tag first. MESH_FRAME needs a preceding
    ''' MESH_CREATE. A bracket-close code ends the read. A code unknown both here and to
    ''' inSerializeAssociatedReferences leaves the loop and raises runtime error 200.
    ''' </summary>
    Public Overloads Sub inSerialize(nfile As System.IO.FileStream)
        Dim v1, v2, v3, v4 As Single
        Dim px0, px1 As Single
        Dim a As Byte

        FileUtilities.BFileCheckAdd(nfile)

        Do While (True)
            Dim FrM As TDBMeshFrame

            a = BinRead.GetCode(nfile)
            Select Case a
                Case BFILE_POINT0_X
                    px0 = BinRead.GetSingle(nfile)

                Case BFILE_POINT0_Y
                    Dim py0 As Single = BinRead.GetSingle(nfile)
                    p0 = New TDBPoint(px0, py0)


                Case BFILE_POINT1_X
                    px1 = BinRead.GetSingle(nfile)
                Case BFILE_POINT1_Y
                    Dim py1 As Single = BinRead.GetSingle(nfile)
                    p1 = New TDBPoint(px1, py1)


                Case BFILE_FORMAT
                    Dim idx As Integer = BinRead.GetInteger(nfile)
                    ' An index beyond the template count falls back to template 0. For example,
                    ' index 7 with 5 templates gives template 0.
                    Format = If(idx < model.Elements.FrameTemplates.Count, model.Elements.FrameTemplates(idx), model.Elements.FrameTemplates(0))


                Case 251
                    Orientation = BinRead.GetInteger(nfile)
                Case BFILE_BIAS
                    Bias = BinRead.GetSingle(nfile)

                Case BFILE_ATTACH0
                    ' A true value maps to AttachType.Both and a false value to None.
                    If BinRead.GetBoolean(nfile) Then
                        AttachTypeNode0 = _3DMCore.Frame.AttachType.Both
                    Else
                        AttachTypeNode0 = _3DMCore.Frame.AttachType.None
                        Continue Do
                    End If

                Case BFILE_ATTACH1
                    If BinRead.GetBoolean(nfile) Then
                        AttachTypeNode1 = _3DMCore.Frame.AttachType.Both
                    Else
                        AttachTypeNode1 = _3DMCore.Frame.AttachType.None
                        Continue Do
                    End If
                Case BFILE_ATTACHTYPE0
                    AttachTypeNode0 = CType(BinRead.GetInteger(nfile), _3DMCore.Frame.AttachType)
                Case BFILE_ATTACHTYPE1
                    AttachTypeNode1 = CType(BinRead.GetInteger(nfile), _3DMCore.Frame.AttachType)

                Case BFILE_RELEASENODE0
                    ReleaseNode0 = BinRead.GetInteger(nfile)

                Case BFILE_RELEASENODE1
                    ReleaseNode1 = BinRead.GetInteger(nfile)

                ' A true value marks the frame as an architrave. A false value leaves
                ' FrameFunction as it was, and a later FRAMEFUNCTION tag overrides either case.
                Case BFILE_ARCH
                    If BinRead.GetBoolean(nfile) Then
                        FrameFunction = Frame.FrameFunctionEnum.Architrave
                    End If
                Case BFILE_COLUMN
                    Column = CBool(BinRead.GetBoolean(nfile))
                    DeltaColumn = New TDBPoint(0, 0) 'default legge valori con le successive serialize
                Case BFILE_AUTOPOSITIONING
                    AutoPositioning = CBool(BinRead.GetBoolean(nfile))
                ' These cases write into the point created by the COLUMN case, which Serialize
                ' always writes before them.
                Case BFILE_DELTACOLUMNX
                    DeltaColumn.x = BinRead.GetSingle(nfile)
                Case BFILE_DELTACOLUMNY
                    DeltaColumn.y = BinRead.GetSingle(nfile)
                Case BFILE_PLUMBING
                    Plumbing = CType(BinRead.GetInteger(nfile), TDBDrawingTool.PlumbingType)
                Case BFILE_COLUMNFRAME
                    ColumnFrameIdx = BinRead.GetInteger(nfile)
                Case BFILE_POINTFOUNDATION
                    ' The stored index is used directly on FoundationTemplates without a range
                    ' check.
                    PointFoundation = CType(model.Elements.FoundationTemplates(BinRead.GetInteger(nfile)), FoundationTemplate)
                Case BFILE_AFFERENCEWALLS
                    Dim nn As Integer = BinRead.GetInteger(nfile)
                    AfferenceWalls = New WallCollection
                    ' Each of the nn integers that follow is an index into model.Elements.Walls,
                    ' matching the bare ModelIndex values written by Serialize.
                    For ind = 1 To nn
                        AfferenceWalls.Add(model.Elements.Walls(BinRead.GetInteger(nfile)))
                    Next
                Case BFILE_FRAMEFUNCTION
                    FrameFunction = CType(BinRead.GetInteger(nfile), Frame.FrameFunctionEnum)
                Case BFILE_LOAD
                    Dim n As Integer = BinRead.GetInteger(nfile)
                    ' An out-of-range load index adds a warning to the model and leaves Load
                    ' unchanged instead of failing the read.
                    If n >= model.Elements.LoadSpans.Count Then
                        model.AddWarning(Language.GetFromDictionary("TDBGeometryFrame", "TDBGeometryFrame_Msg001"))
                        Continue Do
                    End If
                    Load = model.Elements.LoadSpans(n)

                Case BFILE_MESH_COUNT
                    ' The stored count is read and not used. Segments are added one per
                    ' MESH_CREATE tag.
                    Dim num As Integer = BinRead.GetInteger(nfile)

                Case BFILE_MESH_POINT0_X
                    v1 = BinRead.GetSingle(nfile)

                Case BFILE_MESH_POINT0_Y
                    v2 = BinRead.GetSingle(nfile)

                Case BFILE_MESH_POINT1_X
                    v3 = BinRead.GetSingle(nfile)

                Case BFILE_MESH_POINT1_Y
                    v4 = BinRead.GetSingle(nfile)

                Case BFILE_MESH_CREATE
                    Dim tmp As Integer = BinRead.GetInteger(nfile)
                    ' The segment is built with no parent, from the last v1 to v4 read. FrM keeps
                    ' it so that a following MESH_FRAME tag can set its FrameID.
                    FrM = New TDBMeshFrame(Nothing, Me, v1, v2, v3, v4)
                    Mesh.Add(FrM)

                Case BFILE_MESH_FRAME
                    FrM.FrameID = BinRead.GetInteger(nfile)
                Case BFILE_STIRRUPCUSTOMREINFORCEMENTS
                    Dim nn As Integer = BinRead.GetInteger(nfile)
                    StirrupCustomReinforcement = New StirrupCustomReinforcementCollection
                    For ind = 1 To nn
                        ' Each reinforcement is added to the collection before it reads its own
                        ' data. The stirrup type is built from this frame, the longitudinal type
                        ' from the model.
                        Dim strrf As New _3DMCore.StirrupCustomReinforcement(Me)
                        StirrupCustomReinforcement.Add(strrf)
                        strrf.inSerialize(nfile)
                    Next
                Case BFILE_LONGITUDINALCUSTOMREINFORCEMENTS
                    Dim nn As Integer = BinRead.GetInteger(nfile)
                    LongitudinalCustomReinforcement = New LongitudinalCustomReinforcementCollection
                    For ind = 1 To nn
                        Dim strrf As New _3DMCore.LongitudinalCustomReinforcement(model)
                        LongitudinalCustomReinforcement.Add(strrf)
                        strrf.inSerialize(nfile)
                    Next
                Case BFILE_POINTLOAD0
                    Dim l As Integer = BinRead.GetInteger(nfile) 'lettura fittizia
                    PointLoad(0) = New PointLoad(model)
                    FileUtilities.BFileCheckAdd(nfile)
                    PointLoad(0).inSerialize(nfile)
                Case BFILE_POINTLOAD1
                    Dim l As Integer = BinRead.GetInteger(nfile) 'lettura fittizia
                    PointLoad(1) = New PointLoad(model)
                    FileUtilities.BFileCheckAdd(nfile)
                    PointLoad(1).inSerialize(nfile)

                ' Reads one more code after the close marker, then returns.
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                    BinRead.GetCode(nfile)

                    Exit Sub

                Case Else
                    If Not inSerializeAssociatedReferences(nfile, a, BFILE_ASSOCIATEDOBJECTID, BFILE_ASSOCIATEDOBJECTS) Then
                        Exit Do
                    End If

            End Select
        Loop

        Error 200

    End Sub

    ''' <summary>
    ''' Assigns the first trace in Wall.Traces that contains this line. When none does, it shows a
    ''' message box and returns False. Wall must not be Nothing.
    ''' </summary>
    Public Function AssignToTrace() As Boolean
        For Each tr As Trace In Wall.Traces
            If tr.Contains(CType(Me, _3DMCore.TDBObjectLine)) Then
                Trace = tr
                Return True

            End If
        Next

        ShowMessage.CustomBoxMsgs("TDBGeometryFrame_errframe", vbExclamation, "3DMacro")
        Return False

    End Function

    ''' <summary>
    ''' Builds a new trace from this frame and adds it to the wall's traces. Wall must not be
    ''' Nothing.
    ''' </summary>
    Public Sub CreateTrace()
        Trace = New Trace(model, Me, Wall)
        Wall.Traces.Add(Trace)
    End Sub

    ''' <summary>
    ''' Is true only when Format is set and its template behaviour is F3D.
    ''' </summary>
    Public Function Is3D() As Boolean
        If Format Is Nothing Then Return False
        If DirectCast(Format, FrameTemplate).Behaviour = FrameTemplate.BehaviourType.F3D Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Is true when both endpoints share x within 0.1, and that x is within 0.1 of iw.Position.
    ''' Example: p0.x = 3.05, p1.x = 3.0 and Position = 3.0 give True.
    ''' </summary>
    Public Function IsOnIntersectingWall(iw As IntersectingWall) As Boolean
        Dim tolerance As Single = 0.1
        If Math.Abs(p0.x - p1.x) > tolerance Then Return False
        If Math.Abs(p0.x - iw.Position) > tolerance Then Return False
        Return True
    End Function

    ''' <summary>
    ''' For a non-vertical frame in a wall, finds the lowest pt1.x and highest pt2.x over all the
    ''' wall's traces. It returns 0 when only p0 lies on one of these limits, 1 when only p1 does, 2
    ''' when both do, and −1 otherwise, all within 0.1. Example: traces spanning 0–5 and 5–12, with
    ''' p0.x = 0.05 and p1.x = 11.95, give 2.
    ''' </summary>
    Private Function HasNodeOnTraceLimit() As Integer
        Dim tolerance As Single = 0.1
        If Math.Abs(p0.x - p1.x) < tolerance Then Return -1

        If Parent Is Nothing Then
            Return -1
        ElseIf Parent.Type = TDB.TDBType.Wall Then
            Dim wl As Surface = CObj(Parent).Wall
            Dim x0, x1 As Single
            Dim getmin, getmax As Single
            Dim primo As Boolean = True

            For Each Trace As Trace In wl.Traces
                x0 = Trace.pt1.x
                x1 = Trace.pt2.x
                If primo Then
                    getmin = x0
                    getmax = x1
                    primo = False
                Else
                    If x0 < getmin Then getmin = x0
                    If x1 > getmax Then getmax = x1
                End If
            Next

            Dim ans As Integer = -1

            If Math.Abs(p0.x - getmin) < tolerance Or Math.Abs(p0.x - getmax) < tolerance Then ans = 0
            If Math.Abs(p1.x - getmin) < tolerance Or Math.Abs(p1.x - getmax) < tolerance Then
                If ans = -1 Then
                    ans = 1
                Else
                    ans = 2
                End If
            End If

            Return ans

        ElseIf Parent.Type = TDB.TDBType.Plan Then
            Dim pl As TDBPlan = Parent
        End If
    End Function

    ''' <summary>
    ''' Is true when the trace top pt2.y is within 1 of level and both endpoints lie on the trace's
    ''' tympanum line p0–p2 within the same threshold. IsAlignedWith must return 1 for each
    ''' endpoint. Trace must be set.
    ''' </summary>
    Public Function IsAtTympanumLevel(level As Single) As Boolean
        Dim THRESHOLD As Single = 1
        If Math.Abs(Trace.pt2.y - level) > THRESHOLD Then Return False
        If UtilBase.IsAlignedWith(p0.Point, Trace.TympanumLine.p0.Point, Trace.TympanumLine.p2.Point, THRESHOLD) <> 1 Then Return False
        If UtilBase.IsAlignedWith(p1.Point, Trace.TympanumLine.p0.Point, Trace.TympanumLine.p2.Point, THRESHOLD) <> 1 Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Uses tolerance 1 for both endpoints. A frame crossing the trace boundary is neither in the
    ''' trace (here) nor out of it (IsOutOfTrace).
    ''' </summary>
    Public Function IsInTrace(tr As Trace) As Boolean
        If Not p0.IsIn(tr, 1) Then Return False
        If Not p1.IsIn(tr, 1) Then Return False
        Return True
    End Function

    Public Function IsOutOfTrace(tr As Trace) As Boolean
        If p0.IsIn(tr, 1) Then Return False
        If p1.IsIn(tr, 1) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Skips frames whose x difference is under 1, so the slope never divides by zero. vertex 0
    ''' tests p0, and any other value tests p1. If the tested point lies right of tr.pt2.x inside
    ''' the band formed by lines of slope m through pt1.y and pt2.y, p is set where the frame line
    ''' meets x = pt2.x. Example: pIn = (12,4), pOut = (2,2) and a trace from (0,0) to (10,6) give m
    ''' = 0.2, a band 0.4–6.4 and p = (10,3.6).
    ''' </summary>
    Public Function OutTraceRight(tr As Trace, vertex As Integer, ByRef p As TDBPoint)
        'if p1 is out by tr (right side)
        If Math.Abs(p0.x - p1.x) < 1 Then Return False
        Dim pIn, pOut As TDBPoint
        If vertex = 0 Then
            pIn = p0
            pOut = p1
        Else
            pOut = p0
            pIn = p1
        End If

        Dim m As Single = (pIn.y - pOut.y) / (pIn.x - pOut.x)

        Dim ymaxr As Single = tr.pt2.y + m * (pIn.x - tr.pt2.x)
        Dim yminr As Single = tr.pt1.y + m * (pIn.x - tr.pt2.x)

        If pIn.x > tr.pt2.x AndAlso pIn.y <= ymaxr And pIn.y >= yminr Then
            p = New TDBPoint(tr.pt2.x, pIn.y - m * (pIn.x - tr.pt2.x))
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' This is the mirror of OutTraceRight for the left side: it tests against tr.pt1.x and
    ''' projects the point onto x = pt1.x.
    ''' </summary>
    Public Function OutTraceLeft(tr As Trace, vertex As Integer, ByRef p As TDBPoint)
        'if p1 is out by tr (left side)
        If Math.Abs(p0.x - p1.x) < 1 Then Return False
        Dim pIn, pOut As TDBPoint
        If vertex = 0 Then
            pIn = p0
            pOut = p1
        Else
            pOut = p0
            pIn = p1
        End If

        Dim m As Single = (pIn.y - pOut.y) / (pIn.x - pOut.x)

        Dim ymaxl As Single = tr.pt2.y + m * (pIn.x - tr.pt1.x)
        Dim yminl As Single = tr.pt1.y + m * (pIn.x - tr.pt1.x)

        If pIn.x < tr.pt1.x AndAlso pIn.y <= ymaxl And pIn.y >= yminl Then
            p = New TDBPoint(tr.pt1.x, pIn.y - m * (pIn.x - tr.pt1.x))
            Return True
        End If

        Return False
    End Function

    Public Function OutTraceUp(tr As Trace, vertex As Integer, ByRef p As TDBPoint)
        Return False
    End Function

    Public Function OutTraceDown(tr As Trace, vertex As Integer, ByRef p As TDBPoint)
        Return False
    End Function

    ''' <summary>
    ''' Scales the frame length by LvRatio from the shear check options. Example: length 400 and
    ''' ratio 0.5 give 200. The return type is left untyped.
    ''' </summary>
    Friend Function GetLv()
        Return GetLength() * model.ShearChecksOptions.LvRatio
    End Function

    ''' <summary>
    ''' Joins the Ids of the mesh frames with "-", using "???" for unlinked segments. Example: Ids
    ''' 12 and 13 give "12-13". An empty mesh returns a dictionary message instead.
    ''' </summary>
    Public Function GetFrameList() As String
        If Mesh Is Nothing OrElse Mesh.Count = 0 Then
            Return Language.GetFromDictionary("TDBGeometryFrame", "TDBGeometryFrame_Msg002")
        Else
            Dim numX As String = ""
            For Count As Integer = 0 To Mesh.Count - 1
                If Mesh(Count).Frame Is Nothing Then
                    numX = numX & "???-"
                Else
                    numX = numX & Trim(Str(Mesh(Count).Frame.Id)) & "-"
                End If
            Next

            If Len(numX) = 0 Then
                Return Language.GetFromDictionary("TDBGeometryFrame", "TDBGeometryFrame_Msg003")
            Else
                Return Left(numX, Len(numX) - 1)
            End If

        End If
    End Function

    Public Property Orientation As Frame.SectionOrientationEnum
        Get
            Return Orientation_
        End Get
        Set(value As Frame.SectionOrientationEnum)
            Orientation_ = value
        End Set
    End Property

    ''' <summary>
    ''' Uses the section of the first mesh frame when it is linked, otherwise the section of the
    ''' FrameTemplate in Format.
    ''' </summary>
    Public Function GetSection() As Section
        If Not Mesh Is Nothing AndAlso Mesh.Count > 0 AndAlso Not Mesh(0).Frame Is Nothing Then
            Return Mesh(0).Frame.GetSection()
        Else
            Return DirectCast(Format, FrameTemplate).Section
        End If

    End Function

    ''' <summary>
    ''' Returns a renamed copy of the frame section. Each stirrup set whose index exists in the
    ''' custom stirrup reinforcement covering x is overridden from it. Every rebar line is then
    ''' passed the longitudinal collection to override its bars at x.
    ''' </summary>
    Public Function GetSectionAtAbscissa(x As Single, name As String) As Section
        Dim sect As New Section(name, model)

        sect.CopyFrom(GetSection())
        sect.Name = name

        For StirrupSetNum As Integer = 0 To sect.StirrupSets.Count - 1
            If StirrupCustomReinforcement Is Nothing OrElse StirrupCustomReinforcement.FindAbscissaG(x) Is Nothing OrElse StirrupSetNum >= StirrupCustomReinforcement.FindAbscissaG(x).StirrupSets.Count Then Continue For
            sect.StirrupSets(StirrupSetNum).SetFromCustom(StirrupSetNum, x, StirrupCustomReinforcement)
        Next
        For RSNum As Integer = 0 To sect.RebarSets.Count - 1
            If TypeOf sect.RebarSets(RSNum) Is SectionShapeRebarLine Then
                DirectCast(sect.RebarSets(RSNum), SectionShapeRebarLine).SetFromCustom(RSNum, x, LongitudinalCustomReinforcement)
            End If
        Next

        Return sect
    End Function

    ''' <summary>
    ''' Collects breakpoints: distinct values from GetMinAbscissa, called twice per longitudinal
    ''' element after Reset, plus every stirrup SegmentStart. It sorts them, then walks from x0 = 0.
    ''' Each breakpoint more than 10 past x0 closes a segment whose section is sampled at its
    ''' midpoint. Example: 0, 5, 30, 35, 80 give 0–30 sampled at 15 and 30–80 sampled at 55. The
    ''' name gets a random 4-character code plus idx zero-padded to four digits, e.g. "0003".
    ''' </summary>
    Public Sub GenerateSegmentsSections()

        If LongitudinalCustomReinforcement Is Nothing Then Exit Sub


        Dim x0 As Single = 0
        Dim x As Single
        Dim d As Single = 10
        Dim idx As Integer = 0
        Dim secName As String = "SegmentGenerated"

        SegmentGeneratedSections = New PastableFormatCollection
        Dim list As New List(Of Single)
        LongitudinalCustomReinforcement.Reset()
        For i As Integer = 1 To LongitudinalCustomReinforcement.Count * 2
            x = LongitudinalCustomReinforcement.GetMinAbscissa()
            If Not list.Contains(x) Then list.Add(x)
        Next

        If Not StirrupCustomReinforcement Is Nothing Then
            For Each strrf As StirrupCustomReinforcement In StirrupCustomReinforcement
                If Not list.Contains(strrf.SegmentStart) Then list.Add(strrf.SegmentStart)
            Next
        End If

        list.Sort()

        Dim sect As Section
        For i As Integer = 0 To list.Count - 1
            If list(i) > x0 + d Then
                sect = GetSectionAtAbscissa(0.5 * (x0 + list(i)), secName & UtilBase.RandomCode(4) & Right("0000" & Trim(Str(idx)), 4))

                sect.SegmentGenerated = True
                sect.SegmentStart = x0
                sect.SegmentEnd = list(i)
                SegmentGeneratedSections.Add(sect)
                x0 = list(i)
                idx += 1
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns the signed distance of p along the line from p0 toward p1. Both vectors are built
    ''' with the same constructor, so the dot product is the projection of p − p0 onto the unit
    ''' direction. Example: p0 = (0,0), p1 = (4,0) and p = (3,2) give 3. Points behind p0 give
    ''' negative values.
    ''' </summary>
    Public Function Abscissa(p As Vector2F) As Single
        Dim u As Vector2F = New Vector2F(p1.Point, p0.Point) : u.Normalize()
        Dim d As Vector2F = New Vector2F(p, p0.Point)
        Return d.ScalarProduct(u)
    End Function

    Public Function Abscissa(p As TDBPoint) As Single
        Return Abscissa(p.Point)
    End Function

    ''' <summary>
    ''' Passes the points (0, z0) and (frame length, z1), with p's abscissa, to UtilBase.LinearY,
    ''' giving a value between the end levels.
    ''' </summary>
    Public Function LinearZ(z0 As Single, z1 As Single, p As TDBPoint) As Single
        Dim d As Single = Abscissa(p)

        Dim kz0 As Single = p0.y
        Dim kz1 As Single = p1.y

        Dim k As Single = UtilBase.DistanceBetween(p0.Point, p1.Point)

        Return UtilBase.LinearY(0, z0, k, z1, d)
    End Function

    ''' <summary>
    ''' Is true when either collection exists, even if it is empty.
    ''' </summary>
    Public Function HasCustomReinforcement() As Boolean
        If Not LongitudinalCustomReinforcement Is Nothing Then Return True
        If Not StirrupCustomReinforcement Is Nothing Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Returns the nodal zone length as a fraction of frame length, capped at 0.5. Absolute lengths
    ''' are divided by GetLength. Example: AbsoluteLength 60 on a 300 frame gives 0.2. On a 100
    ''' frame it gives 0.6, capped to 0.5, so the two nodal zones cover the whole frame. Without a
    ''' Format it returns 0.
    ''' </summary>
    Public Function GetNodeLen() As Single
        If Format Is Nothing Then Return 0

        Select Case DirectCast(Format, FrameTemplate).NodalLengthCriterion

            Case FrameTemplate.NodalLengthCriteria.Relative
                Return UtilBase.Min(DirectCast(Format, FrameTemplate).RelativeLength, 0.5)

            Case FrameTemplate.NodalLengthCriteria.Absolute
                Return UtilBase.Min(DirectCast(Format, FrameTemplate).AbsoluteLength / GetLength(), 0.5)

        End Select
    End Function

    ''' <summary>
    ''' Builds the nodal zones [0, n] and [L − n, L] on this frame's abscissa, then intersects them
    ''' with the span of the mesh segment linked to f. That span is returned through FrameInterval.
    ''' Example: L = 300 with fraction 0.2 gives zones 0–60 and 240–300, and a segment from 200 to
    ''' 300 keeps only 240–300. The result is Nothing when f is not in the mesh.
    ''' </summary>
    Public Function GetNodeIntervals(f As Frame, ByRef FrameInterval As AbscissaInterval) As TwoAbscissaIntervals
        FrameInterval = Nothing
        Dim ans As New TwoAbscissaIntervals
        Dim nodelen As Single = GetNodeLen() * GetLength()
        Dim gintv1 As New AbscissaInterval(0, nodelen)
        Dim gintv2 As New AbscissaInterval(GetLength() - nodelen, GetLength())
        Dim sect As AbscissaInterval

        For Each FrM As TDBMeshFrame In Mesh
            If FrM.Frame Is f Then
                FrameInterval = New AbscissaInterval(Abscissa(FrM.p0), Abscissa(FrM.p1))
                sect = UtilBase.IntervalIntersection(FrameInterval, gintv1)
                If Not sect Is Nothing Then ans.SetInterval(sect)
                sect = UtilBase.IntervalIntersection(FrameInterval, gintv2)
                If Not sect Is Nothing Then ans.SetInterval(sect)
                Return ans
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' x is an abscissa along the whole frame, turned into a fraction of its length. Example: L =
    ''' 300, fraction 0.2 and x = 250 give 0.833, which is at least 0.8, so the result is True.
    ''' </summary>
    Public Function IsNodal(x As Single) As Boolean
        Dim nodelen As Single = GetNodeLen()
        Dim relx As Single = x / GetLength()

        If relx >= 0 And relx <= nodelen Then Return True
        If relx >= 1 - nodelen And relx <= 1 Then Return True

        Return False
    End Function


    ''' <summary>
    ''' Is true only when x falls inside a nodal interval of f's segment, checking the first
    ''' interval and, when there are two, the last. It is False when f is not in the mesh or has no
    ''' nodal overlap.
    ''' </summary>
    Public Function IsNodal(x As Single, Frame As Frame) As Boolean
        Dim FrameInterval As AbscissaInterval

        Dim Intervals As TwoAbscissaIntervals = GetNodeIntervals(Frame, FrameInterval)

        If Intervals Is Nothing Then Return False

        If Intervals.Count = 0 Then
            Return False
        ElseIf Intervals.Count > 0 AndAlso x >= Intervals.GetFirst.x0 And x <= Intervals.GetFirst.x1 Then
            Return True
        ElseIf Intervals.Count = 2 AndAlso x >= Intervals.GetLast.x0 And x <= Intervals.GetLast.x1 Then
            Return True
        End If

        Return False


    End Function

    ''' <summary>
    ''' Has the same logic as the Vector2FCollection overload, so the two must be changed together.
    ''' </summary>
    Public Sub AddMesh(points As List(Of Vector2F))
        Dim FrM As TDBMeshFrame

        For Count = 0 To points.Count - 2
            If Math.Abs(points(Count).x - points(Count + 1).x) < 0.001 And Math.Abs(points(Count).y - points(Count + 1).y) < 0.001 Then
                Continue For
            End If

            FrM = New TDBMeshFrame(Parent, Me, points(Count).x, points(Count).y, points(Count + 1).x, points(Count + 1).y)
            FrM.Format = Format
            FrM.AttachTypeNode0 = Frame.AttachType.None
            FrM.AttachTypeNode1 = Frame.AttachType.None

            If points(Count) Is p0 Then FrM.AttachTypeNode0 = AttachTypeNode0
            If points(Count) Is p1 Then FrM.AttachTypeNode0 = AttachTypeNode1
            If points(Count + 1) Is p0 Then FrM.AttachTypeNode1 = AttachTypeNode0
            If points(Count + 1) Is p1 Then FrM.AttachTypeNode1 = AttachTypeNode1

            If points(Count) Is p0 Then FrM.ReleaseNode0 = ReleaseNode0
            If points(Count) Is p1 Then FrM.ReleaseNode0 = ReleaseNode1
            If points(Count + 1) Is p0 Then FrM.ReleaseNode1 = ReleaseNode0
            If points(Count + 1) Is p1 Then FrM.ReleaseNode1 = ReleaseNode1

            Mesh.Add(FrM)
        Next

    End Sub

    ''' <summary>
    ''' Returns the first frame in trace.GFrames whose global endpoints equal gf's, in either order,
    ''' or gf itself when none matches. If gf is in that list it can match itself.
    ''' </summary>
    Public Shared Function GetGFrameSuperposition(gf As TDBGeometryFrame, trace As Trace) As TDBGeometryFrame
        Dim Gp0, Gp1, P01, P11 As New Vector3F
        gf.GetGlobalPoint(Gp0, Gp1)
        For Each gfrm As TDBGeometryFrame In trace.GFrames
            gfrm.GetGlobalPoint(P01, P11)
            If Gp0.IsEqual(P01) AndAlso Gp1.IsEqual(P11) Then Return gfrm
            If Gp0.IsEqual(P11) AndAlso Gp1.IsEqual(P01) Then Return gfrm
        Next
        Return gf
    End Function

    ''' <summary>
    ''' Walks backwards over the frames of the first wall in the model, so removals do not shift
    ''' frames not yet visited. Each frame built from this geometry frame first saves its
    ''' user-controlled nodes, then is removed. Finally the mesh is cleared.
    ''' </summary>
    Public Sub RemoveMesh(model As Model, ByRef UserControlNodeTemp As List(Of Node))
        For Index As Integer = model.Elements.Walls(0).Elements.Frames.Count - 1 To 0 Step -1
            Dim tr As Frame = model.Elements.Walls(0).Elements.Frames(Index)
            If tr.GeometryFrame Is Me Then
                If Not tr.UserControlNode Is Nothing Then
                    SaveUserControlNode(tr, UserControlNodeTemp)
                End If
                model.Elements.Walls(0).RemoveFrame(tr, False)
            End If
        Next
        Mesh.Clear()
    End Sub

    ''' <summary>
    ''' Detaches this frame from the Elements list of every node in the model.
    ''' </summary>
    Public Sub RemoveGFrameToNode()
        For Each no As Node In model.Elements.Nodes
            If Not no.Elements Is Nothing Then
                If no.Elements.Contains(Me) Then no.Elements.Remove(Me)
            End If
        Next
    End Sub

    ''' <summary>
    ''' The level queries read the z values of V0 and V1, so both must be set. On a tie, the point
    ''' queries return V0.
    ''' </summary>
    Public Function GetMaximumLevel() As Single
        Return Math.Max(V0.z, V1.z)
    End Function

    Public Function GetMinimumLevel() As Single
        Return Math.Min(V0.z, V1.z)
    End Function

    Public Function GetPointAtMaximumLevel() As Vector3F
        If V0.z = GetMaximumLevel() Then
            Return V0
        Else
            Return V1
        End If
    End Function

    Public Function GetPointAtMinimumLevel() As Vector3F
        If V0.z = GetMinimumLevel() Then
            Return V0
        Else
            Return V1
        End If
    End Function

    ''' <summary>
    ''' Returns one label when Column is set and another otherwise. In the QuotesCalculation context
    ''' it also appends plan coordinates: V0 only for a column, V0 and V1 for a beam.
    ''' </summary>
    Public Function GetUndoInfo(PreFilteringContext As BaseMain.PreFilterContextEnum) As String
        If PreFilteringContext = BaseMain.PreFilterContextEnum.QuotesCalculation Then
            If Column Then
                Return "Pilastro  - " & V0.GetAsVector2F.ToString
            ElseIf Not Column Then
                Return "Trave  - [" & V0.GetAsVector2F.ToString & "; " & V1.GetAsVector2F.ToString & "]"
            End If
        Else
            If Column Then
                Return "Pilastro "
            ElseIf Not Column Then
                Return "Trave "
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Adds every node of f whose UserControlNode flag is set to the list, skipping nodes already
    ''' present. RemoveMesh uses this to keep the flags before frames are removed.
    ''' </summary>
    Public Shared Sub SaveUserControlNode(f As Frame, ByRef UserControlNodeTemp As List(Of Node))
        For Index As Integer = 0 To f.UserControlNode.Count - 1
            If f.UserControlNode(Index) Then
                If Not UserControlNodeTemp.Contains(f.Node(Index)) Then
                    UserControlNodeTemp.Add(f.Node(Index))
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sets a node's UserControlNode flag when exactly one saved node coincides with it within 0.1.
    ''' Two or more coincident saved nodes leave the flag untouched.
    ''' </summary>
    Public Sub UpdateUserControlNode(f As Frame, ByRef UserControlNodeTemp As List(Of Node))
        For n As Integer = 0 To f.Node.Count - 1
            If UserControlNodeTemp.Where(Function(x) x.Coincide(f.Node(n), 0.1!)).Select(Function(x) x).Count = 1 Then
                f.UserControlNode(n) = True
            End If
        Next n
    End Sub

    ''' <summary>
    ''' With afference walls, returns True if any of them is shown. Without them, returns the
    ''' frame's own Show flag.
    ''' </summary>
    Public Function SomeAfferenceWallToShow() As Boolean

        If AfferenceWalls IsNot Nothing AndAlso AfferenceWalls.Count > 0 Then
            For Each s As Wall In AfferenceWalls
                If s.Show Then Return True
            Next
        Else
            Return Show
        End If

        Return False

    End Function


End Class
