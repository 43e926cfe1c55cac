' Represents a rectangular region of a wall trace in one of three kinds, chosen by FillRegular and
' MeshConditioner: a filled panel, a mesh conditioner or an opening. It holds the region's mesh
' sub-regions, dividers, wind, lateral, terrain-thrust and point loads, overriding features and
' opening finishments. UpdateDrawingInstruments copies pens and brushes from the parent wall by
' kind, and Draw uses them to paint the outline or tympanum polygon, the mesh sub-regions or a
' column of icons and labels. Serialize writes tagged records between bracket markers, and
' inSerialize reads them back until the close bracket. Some records must come in a set order: X
' before Y, format type before format, the first divider point before the second, terrain format
' before its verse. UpdateBoundaries shares the mark flag across all regions of the parent wall.
Imports BaseLyr
Imports BaseLyr.UtilBase
Imports BaseLyr.BaseMain
Imports BaseLyr.FileUtilities
Imports BaseLyr.BinRead
Imports BaseLyr.Logger
Imports lang3dm
Imports ThemeManagementUI

''' <summary>
''' Points, Format, corner accessors such as UpLeft and speedyUpLeft, the pens and brushes, Adopt
''' and the associated-object helpers used below all come from the inherited TDBWallRegion chain.
''' </summary>
Public Class TDBGeometryRegion
    Inherits TDBWallRegion


    'Oggetto contenitore della geometria del pannello

    Const BFILE_NAME As Byte = 1
    ''' <summary>
    ''' Record tags for Serialize and inSerialize. Stored files identify each field by these byte
    ''' values, so existing values must not be reused or renumbered. inSerialize raises error 200 on
    ''' any tag it does not handle, unless the associated-reference reader claims it.
    ''' </summary>
    Const BFILE_POINT_X As Byte = 2
    Const BFILE_POINT_Y As Byte = 3
    Const BFILE_FILLREGULAR As Byte = 4
    Const BFILE_MANAGED As Byte = 5
    Const BFILE_FORMAT As Byte = 6
    Const BFILE_DIVIDER0 As Byte = 7
    Const BFILE_DIVIDER1 As Byte = 8
    Const BFILE_MESH_LINK As Byte = 9
    Const BFILE_MESH_USEGEOMETRY As Byte = 10
    Const BFILE_MESHCONDITIONER As Byte = 11
    Const BFILE_INHERITTHICKNESS As Byte = 12
    Const BFILE_INHERITMATERIAL As Byte = 13
    ''' <summary>
    ''' Only inSerialize reads this tag, through InSerializeOld. Serialize always writes overrides
    ''' under BFILE_OVERRIDINGFEATURES.
    ''' </summary>
    Const BFILE_OVERRIDINGFEATURES_OLD As Byte = 14
    Const BFILE_OVERRIDINGFEATURES As Byte = 15
    Const BFILE_TYMPANUM As Byte = 16
    Const BFILE_TYMPANUM_GEOMETRY As Byte = 17
    Const BFILE_FORMATTYPE As Byte = 18
    ''' <summary>
    ''' Only inSerialize reads this tag: it parses one lateral load into a local variable so the
    ''' stream stays aligned. Serialize writes lateral loads under BFILE_WINDLOADS.
    ''' </summary>
    Const BFILE_WINDLOAD As Byte = 19
    Const BFILE_ENABLEWIND As Byte = 20
    Const BFILE_WINDLOADS As Byte = 21
    Const BFILE_WINDDEPENDONTRACE As Byte = 22
    Const BFILE_TERRAINTHRUST_FORMAT As Byte = 23
    Const BFILE_TERRAINTHRUST_VERSE As Byte = 24
    Const BFILE_LOCALMESH As Byte = 25
    Const BFILE_ASSOCIATEDOBJECTS As Byte = 26
    Const BFILE_ASSOCIATEDOBJECTID As Byte = 27
    Const BFILE_OPENINGFINISHMENT As Byte = 28
    Const BFILE_OTHERTRACESDESTINATION As Byte = 29
    Const BFILE_POINTLOAD0 As Byte = 30
    Const BFILE_POINTLOAD1 As Byte = 31
    Const BFILE_POINTLOAD2 As Byte = 32
    Const BFILE_POINTLOAD3 As Byte = 33
    Const BFILE_EDGE As Byte = 34
    Const BFILE_INTERPOLATED As Byte = 35
    Const BFILE_CP As Byte = 36
    Const BFILE_ISUPPERWIND As Byte = 37
    Const BFILE_DIRSTAB As Byte = 38
    Const BFILE_OPENINGFINISHMENT2 As Byte = 39
    Const BFILE_TypeGroup As Byte = 40

    ''' <summary>
    ''' Late-bound parent wall; members such as Regions, Wall, HideMeshConditioners and the
    ''' GeometryRegion pens are resolved at run time. It is set only through UpdateParent, and while
    ''' it is Nothing, UpdateDrawingInstruments does nothing.
    ''' </summary>
    Public ParentWall As Object
    Public FillRegular As Boolean     'Determina se la regione è una maglia o un vuoto
    ''' <summary>
    ''' Together with FillRegular this picks the region kind. FillRegular True gives a filled region
    ''' whatever this flag says. FillRegular False with this True gives a mesh conditioner, and both
    ''' False gives an opening.
    ''' </summary>
    Public MeshConditioner As Boolean
    Public LocalMesh As LocalMesh
    Public MeshProcessed As Boolean

    ''' <summary>
    ''' Nothing means no overrides. When set, its material, thickness, CAM and fibers flags are read
    ''' by Draw, GetThickness, MeshConditionesBaseMaterial and AdoptReinforcementBrush.
    ''' </summary>
    Public OverridingFeatures As PanelOverridingFeatures

    Public ManagedMesh As Boolean ' Determina se vi è una griglia di maglie
    Public ManagedMeshFromFrame As Boolean = False ' Determina se la struttura della maglia è stata forzata dall'esterno

    ''' <summary>
    ''' Every constructor sets this to False; it changes only through inSerialize or outside code,
    ''' and Serialize always writes it.
    ''' </summary>
    Public LinkMesh As Boolean
    Public UseMeshGeometry As Boolean

    ''' <summary>
    ''' Sub-regions of this region. DoMeshOne clears and rebuilds it, Draw paints it when the parent
    ''' shows meshes, and PasteFormat, MirrorV and MirrorH pass changes on to each entry.
    ''' </summary>
    Public Mesh As TDBWallRegionCollection 'Array contenente la lista delle maglie
    ''' <summary>
    ''' Serialize stores each divider as a pair of endpoint records, and inSerialize rebuilds them
    ''' with a Nothing parent.
    ''' </summary>
    Public Dividers As TDBMeshDividerCollection  'Array di divisori
    Public AutoDividers As TDBMeshDividerCollection 'Array di divisori automatici
    Public GeometricDividers As New TDBMeshDividerCollection 'Array di divisori geometrici
    Public Boundaries As TDBGeometryRegionBoundaries 'Oggetto Boundaries

    'Aggiunto 20120118
    Public UpHints As TDBMeshHintCollection
    Public DownHints As TDBMeshHintCollection
    Public LeftHints As TDBMeshHintCollection
    Public RightHints As TDBMeshHintCollection

    ''' <summary>
    ''' Owning trace. uniform_trace_format, GetDistance and GetElevation check it for Nothing; other
    ''' members such as Draw's wind icons, SetPointsFromPlanOpening and GetDirStab dereference it
    ''' directly.
    ''' </summary>
    Public Trace As Trace
    Public OtherTraces As TraceCollection

    Public IsTympanum As Boolean
    Public TympanumGeometry As TympanumGeometry
    ''' <summary>
    ''' UpdateBoundaries writes this flag on every region of the parent wall, so a region already
    ''' placed above or below is not placed again on another side. Its value is only meaningful
    ''' during that call.
    ''' </summary>
    Public mark As Boolean 'Indica che un certo elemento è stato lavorato (usato nei boundaries): serve per accelerare l'esecuzione

    'Carichi laterali e vento
    Public LateralLoads As TDBLateralLoadCollection
    ''' <summary>
    ''' Persisted only when its Format is set. Draw shows it under the same condition.
    ''' </summary>
    Public TerrainThrustLoad As TerrainThrustLoad
    ''' <summary>
    ''' Serialize writes this only when True, so after loading, a False value comes from the
    ''' object's prior state and not from the file.
    ''' </summary>
    Public WindOverWholeWall As Boolean
    ''' <summary>
    ''' Also written only when True, so a loaded region keeps whatever value it held before
    ''' inSerialize if the tag is absent.
    ''' </summary>
    Public EnableWind As Boolean
    ''' <summary>
    ''' Pressure coefficient stored as a plain Single, 0.8 unless loaded or set. Serialize always
    ''' writes it.
    ''' </summary>
    Public Cp As Single = 0.8
    ''' <summary>
    ''' Chooses the wind icon in Draw. With Trace.AutoWindExposition, True shows the inward arrow;
    ''' without it the mapping is reversed.
    ''' </summary>
    Public IsUpperWind As Boolean = True
    ''' <summary>
    ''' Overwritten by GetDirStab and by the BFILE_DIRSTAB record. The default points along +x.
    ''' </summary>
    Public DirStab As New Vector2F(1, 0)

    'parametri per slvr
    Public GlobalPoints() As Vector3F = New Vector3F(3) {}

    ''' <summary>
    ''' The copy constructor deep-copies both finishments through CopyFrom. The Remove methods set
    ''' Finishment to Nothing.
    ''' </summary>
    Public Finishment As OpeningFinishment
    Public Finishment2 As OpeningFinishment
    Public UnlockedPlanOpening As TDBPlanOpening

    ''' <summary>
    ''' Serialize writes the count under a tag and then each index as an untagged integer, so the
    ''' reader must take exactly that many integers next.
    ''' </summary>
    Public other_traces_destination_indices As BaseLyr.IntegerCollection
    ''' <summary>
    ''' Four slots, 0 to 3. Each non-Nothing slot is persisted under its own BFILE_POINTLOAD tag.
    ''' </summary>
    Public PointLoad() As PointLoad = New PointLoad(3) {}
    Public Edge As Integer
    Public Interpolated As Boolean = True
    ''' <summary>
    ''' Backing field of the overridden Name property.
    ''' </summary>
    Public Name_ As String
    ''' <summary>
    ''' Every constructor resets this to NotSpecified, the copy constructor included, so only
    ''' inSerialize or outside code sets another group.
    ''' </summary>
    Public TypeGroup As ElementGroup.TypeGroupEnum

    ''' <summary>
    ''' Backing arrays for NodiKeys and NodiSorted. The properties hand out and take these array
    ''' references directly, so callers share the same array with the region.
    ''' </summary>
    Private _nodiKeys() As Integer
    Private _nodiSorted() As Vector3F

    Public Property NodiKeys As Integer()
        Get
            Return _nodiKeys
        End Get
        Set(value As Integer())
            _nodiKeys = value
        End Set
    End Property

    Public Property NodiSorted As Vector3F()
        Get
            Return _nodiSorted
        End Get
        Set(value As Vector3F())
            _nodiSorted = value
        End Set
    End Property


    'Oggetto contenitore della geometria del pannello
    Public Sub New(parent_ As TDB, trace_ As Trace, n As String, Rigid_ As Boolean, FillRegular_ As Boolean, MeshConditioner_ As Boolean)

        ' Builds a region attached to a TDB parent, with name and rigidity going to the base
        ' constructor.
        MyBase.New(parent_, n, Rigid_)

        GetRegionType()

        FillRegular = FillRegular_
        MeshConditioner = MeshConditioner_

        Mesh = New TDBWallRegionCollection
        ' New regions start with a managed mesh and no format, so UpdateDrawingInstruments picks
        ' the managed default brushes.
        ManagedMesh = True
        Format = Nothing

        Trace = trace_
        Dividers = New TDBMeshDividerCollection
        AutoDividers = New TDBMeshDividerCollection

        UseMeshGeometry = True
        LinkMesh = False

        ' UpdateDrawingInstruments exits at once while ParentWall is Nothing. Pens and brushes are
        ' picked only once a wall is attached and SetFill, SetManagedMesh or PasteFormat calls it
        ' again.
        UpdateDrawingInstruments()

        Boundaries = New TDBGeometryRegionBoundaries

        'Concio geometria timpano
        TympanumGeometry = New TympanumGeometry

        'Carichi laterali e vento
        LateralLoads = New TDBLateralLoadCollection
        TerrainThrustLoad = Nothing
        WindOverWholeWall = True
        ' Wind follows the trace's exposition only when a trace is given; otherwise EnableWind
        ' keeps its default of False.
        If Not Trace Is Nothing Then EnableWind = Trace.WindExposition

        LocalMesh = Nothing

        TypeGroup = ElementGroup.TypeGroupEnum.NotSpecified


    End Sub

    Public Sub New(parent_ As TDB, source As TDBGeometryRegion)

        ' Copy constructor. Name and rigidity come from the source; the parent comes from the
        ' caller.
        MyBase.New(parent_, source.Name, source.Rigid)

        ' Keeps a model set by the base constructor and borrows the source's model only when none
        ' is set.
        If model Is Nothing Then
            model = source.model
        End If


        FillRegular = source.FillRegular
        MeshConditioner = source.MeshConditioner

        ' Mesh and both divider collections start empty; the source's dividers are not carried
        ' over.
        Mesh = New TDBWallRegionCollection
        'Nuovo 20130325

        Dividers = New TDBMeshDividerCollection
        AutoDividers = New TDBMeshDividerCollection

        ManagedMesh = source.ManagedMesh

        UseMeshGeometry = True
        LinkMesh = False

        Trace = source.Trace
        ' Trace and Format are taken from the source as they are, not rebuilt.
        Format = source.Format

        'Nuovo 20140610
        If source.OverridingFeatures Is Nothing Then
            OverridingFeatures = Nothing
        Else
            OverridingFeatures = New PanelOverridingFeatures(model)
            OverridingFeatures.CopyFrom(source.OverridingFeatures)
        End If

        ' Sub-regions are copied only for an unmanaged mesh; a managed copy starts with an empty
        ' Mesh.
        If Not ManagedMesh Then
            For Each mr As TDBMeshRegion In source.Mesh
                Dim nmr As New TDBMeshRegion(ParentWall, Me, mr)
                Mesh.Add(nmr)
                ' Each copied sub-region gets the format of its own source sub-region, not the
                ' region's format.
                nmr.Format = mr.Format
            Next
        End If

        ' Each vector is rebuilt with New Vector3F, so editing the copy's V leaves the source's
        ' vectors alone.
        V = New Vector3FCollection
        If Not source.V Is Nothing Then
            For i As Integer = 0 To source.V.Count - 1
                V.Add(New Vector3F(source.V(i)))
            Next
        End If

        UpdateDrawingInstruments()

        ' Only x and y of each point are copied, into new TDBPoint objects.
        Points = New TDBPointCollection
        For Each sp As TDBPoint In source.Points
            Points.Add(New TDBPoint(sp.x, sp.y))
        Next

        Boundaries = New TDBGeometryRegionBoundaries

        'Concio geometria timpano
        TympanumGeometry = New TympanumGeometry

        'Carichi laterali e vento
        LateralLoads = New TDBLateralLoadCollection
        ' The terrain-thrust load is taken from the source as is, while LateralLoads starts empty,
        ' so the source's lateral loads are not copied.
        TerrainThrustLoad = source.TerrainThrustLoad
        WindOverWholeWall = source.WindOverWholeWall
        EnableWind = source.EnableWind

        LocalMesh = Nothing

        TypeGroup = ElementGroup.TypeGroupEnum.NotSpecified

        'Aggiunto 20161128
        If source.Finishment Is Nothing Then
            Finishment = Nothing
        Else
            Finishment = New OpeningFinishment(model)
            Finishment.CopyFrom(source.Finishment)
        End If
        If source.Finishment2 Is Nothing Then
            Finishment2 = Nothing
        Else
            Finishment2 = New OpeningFinishment(model)
            Finishment2.CopyFrom(source.Finishment2)
        End If


    End Sub


    Public Sub New(model_ As Model, trace_ As Trace, n As String, _format As PastableFormat, FillRegular_ As Boolean, MeshConditioner_ As Boolean)

        ' Builds a region from a model with a given format. The name is set after the base call,
        ' through the Name property that stores it in Name_.
        MyBase.New(model_)


        Name = n

        FillRegular = FillRegular_
        MeshConditioner = MeshConditioner_

        Mesh = New TDBWallRegionCollection
        Dividers = New TDBMeshDividerCollection
        AutoDividers = New TDBMeshDividerCollection

        Trace = trace_
        ManagedMesh = True
        Format = _format

        UseMeshGeometry = True
        LinkMesh = False

        UpdateDrawingInstruments()

        Boundaries = New TDBGeometryRegionBoundaries

        'Concio geometria timpano
        TympanumGeometry = New TympanumGeometry

        'Carichi laterali e vento
        LateralLoads = New TDBLateralLoadCollection
        TerrainThrustLoad = Nothing
        WindOverWholeWall = True
        ' trace_ must not be Nothing here, because EnableWind is read from it without a check.
        EnableWind = Trace.WindExposition

        LocalMesh = Nothing

        TypeGroup = ElementGroup.TypeGroupEnum.NotSpecified

    End Sub

    Public Sub New(model_ As Model)

        ' Bare constructor: a filled, managed region with no trace, no format and wind off. The
        ' base constructor supplies the rest.
        MyBase.New(model_)

        Mesh = New TDBWallRegionCollection
        Dividers = New TDBMeshDividerCollection
        AutoDividers = New TDBMeshDividerCollection

        FillRegular = True
        MeshConditioner = False
        Trace = Nothing
        ManagedMesh = True
        Format = Nothing
        UseMeshGeometry = True
        LinkMesh = False

        Boundaries = New TDBGeometryRegionBoundaries

        'Concio geometria timpano
        TympanumGeometry = New TympanumGeometry

        'Carichi laterali e vento
        LateralLoads = New TDBLateralLoadCollection
        TerrainThrustLoad = Nothing

        WindOverWholeWall = True
        EnableWind = False
        LocalMesh = Nothing
        TypeGroup = ElementGroup.TypeGroupEnum.NotSpecified

    End Sub

    Public Overrides Function Type() As TDBObject.TDBObjectType

        Return TDBObject.TDBObjectType.RegionGeometry

    End Function

    ''' <summary>
    ''' Sets both the base Parent and the late-bound ParentWall to the same object. Draw reads view
    ''' flags such as ShowMesh, InvertedX and PictureBox from Parent, and pens and Regions from
    ''' ParentWall.
    ''' </summary>
    Public Sub UpdateParent(w As Object)

        Parent = w
        ParentWall = w

    End Sub

    ''' <summary>
    ''' Changing the fill can change the region kind, so pens and brushes are chosen again.
    ''' </summary>
    Public Sub SetFill(fill_ As Boolean)

        FillRegular = fill_
        UpdateDrawingInstruments()

    End Sub

    ''' <summary>
    ''' Raises run-time error 200 when the region is not filled. inSerialize therefore relies on
    ''' BFILE_FILLREGULAR being read before BFILE_MANAGED, which is the order Serialize writes them.
    ''' </summary>
    Public Sub SetManagedMesh(b As Boolean)

        If Not FillRegular Then Error 200

        ManagedMesh = b
        UpdateDrawingInstruments()

    End Sub

    'Dalla v. 0.2
    Public Sub AssignToTrace(trace_ As Trace)

        ' The containment test runs on the current Trace, before it is replaced. A debug message
        ' is shown if that trace lacks this region, and the new trace is then assigned either way.
        If Not Trace.Contains(Me) Then Call ShowMessage.ShowMsg(Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg001"), MsgBoxStyle.Exclamation, "3DMacro - Debug")

        Trace = trace_

    End Sub

    'Dalla v. 0.2
    Public Function AssignToTrace() As Boolean

        For Each tr As Trace In ParentWall.Wall.Traces
            If tr.Contains(Me) Then
                Trace = tr
                Return True
            End If
        Next

        ShowMessage.CustomBoxMsgs("TDBGeometryRegion_invalidregion", MsgBoxStyle.Exclamation, "3DMacro" + ParentWall.Wall.ToString) 'L'oggetto Region non appartiene ad alcuna traccia

        Return False

    End Function

    'Dalla v. 0.2
    Public Sub CreateTrace()

        ' Builds a new trace around this region on the parent wall, assigns it as Trace and
        ' appends it to the wall's trace list.
        Trace = New Trace(model, Me, ParentWall.Wall)
        ParentWall.Wall.Traces.Add(Trace)

    End Sub

    Public Overrides Function GetRegionType() As RegionTypes

        Return RegionTypes.Geometry

    End Function

    'Aggiorna gli strumenti di disegno (pennelli e pennarelli)
    Public Sub UpdateDrawingInstruments()

        If ParentWall Is Nothing Then Exit Sub

        If IsFillRegular() Then
            If IsManaged() Then
                SelectedPen = ParentWall.GeometryRegionSelectedPen
                HighlightedPen = ParentWall.GeometryRegionHighlightedPen
                NormalPen = ParentWall.GeometryRegionNormalPen
                If Format Is Nothing Then
                    NormalBrush = ParentWall.GeometryRegionFillManagedNormalBrush
                    SelectedBrush = ParentWall.GeometryRegionFillManagedSelectedBrush
                    HighlightedBrush = ParentWall.GeometryRegionFillManagedHighlightedBrush
                Else
                    ' Any format type other than MasonryPanel falls into the RC-wall brush set.
                    If Format.FormatType = formatType.MasonryPanel Then
                        NormalBrush = ParentWall.GeometryRegionFillManagedNormalBrush
                        SelectedBrush = ParentWall.GeometryRegionFillManagedSelectedBrush
                        HighlightedBrush = ParentWall.GeometryRegionFillManagedHighlightedBrush
                    Else
                        NormalBrush = ParentWall.GeometryRegionFillManagedRCWallNormalBrush
                        SelectedBrush = ParentWall.GeometryRegionFillManagedRCWallSelectedBrush
                        HighlightedBrush = ParentWall.GeometryRegionFillManagedRCWallHighlightedBrush
                    End If

                End If

            Else
                SelectedBrush = ParentWall.GeometryRegionFillNotManagedSelectedBrush
                HighlightedBrush = ParentWall.GeometryRegionFillNotManagedHighlightedBrush
                NormalBrush = ParentWall.GeometryRegionFillNotManagedNormalBrush


                SelectedPen = ParentWall.GeometryRegionSelectedPen
                HighlightedPen = ParentWall.GeometryRegionHighlightedPen
                NormalPen = ParentWall.GeometryRegionNormalPen

            End If
            ErrorBrush = ParentWall.GeometryRegionErrorBrush
            ErrorPen = ParentWall.GeometryRegionErrorPen

            SelectedPenRW = ParentWall.GeometryRegionSelectedPenRW
            HighlightedPenRW = ParentWall.GeometryRegionHighlightedPenRW
            NormalPenRW = ParentWall.GeometryRegionNormalPenRW
            ErrorPenRW = ParentWall.GeometryRegionErrorPenRW
        Else
            If IsMeshConditioner() Then
                SelectedBrush = ParentWall.GeometryRegionMeshConditionerSelectedBrush
                HighlightedBrush = ParentWall.GeometryRegionMeshConditionerHighlightedBrush

                ' A conditioner with a local mesh gets a distinct background brush, so the normal
                ' brush shows whether LocalMesh is set.
                If LocalMesh Is Nothing Then
                    NormalBrush = ParentWall.GeometryRegionMeshConditionerNormalBrush
                Else
                    NormalBrush = ParentWall.GeometryRegionMeshConditionerLocalMeshBackgroundBrush
                End If

                NormalPen = ParentWall.GeometryRegionMeshConditionerNormalPen
                SelectedPen = ParentWall.GeometryRegionSelectedPen
                HighlightedPen = ParentWall.GeometryRegionHighlightedPen
            Else
                SelectedBrush = ParentWall.GeometryRegionVoidSelectedBrush
                HighlightedBrush = ParentWall.GeometryRegionVoidHighlightedBrush
                NormalBrush = ParentWall.GeometryRegionVoidNormalBrush
                SelectedPen = ParentWall.GeometryRegionSelectedPen
                HighlightedPen = ParentWall.GeometryRegionHighlightedPen
                NormalPen = ParentWall.GeometryRegionNormalPen

            End If
            ErrorBrush = ParentWall.GeometryRegionErrorBrush

            ErrorPen = ParentWall.GeometryRegionErrorPen

            SelectedPenRW = ParentWall.GeometryRegionSelectedPenRW
            HighlightedPenRW = ParentWall.GeometryRegionHighlightedPenRW
            NormalPenRW = ParentWall.GeometryRegionNormalPenRW
            ErrorPenRW = ParentWall.GeometryRegionErrorPenRW
        End If

        ' Sub-regions do not read the parent on their own, so each one is refreshed after the
        ' region's pens change.
        For Each essa As TDBMeshRegion In Mesh
            essa.UpdateDrawingInstruments()
        Next

    End Sub

    'Disegna la regione sull'immagine in background
    Public Overrides Sub Draw(gr As Graphics, shadow As Boolean, shadowbrush As Brush, Optional BrushIfNotRectangular As Brush = Nothing, Optional cutBorders As Single = -1, Optional penScaleFactor As Single = -1, Optional Inactive As Boolean = False, Optional Kinematics As Boolean = False)

        ' Drawing has three stages. When meshes are hidden or there is no parent, it draws either
        ' the tympanum polygon or the base outline. When meshes are shown, it draws the
        ' sub-regions with wall-wide indices. When meshes are hidden, it also draws an icon column
        ' for overrides and loads. The local mesh and mesh links are drawn in every case.
        If Not Visible Then Exit Sub


        'Set instruments
        If Parent Is Nothing OrElse Not Parent.ShowMesh Then

            'Controlla se è timpano
            If IsFillRegular() AndAlso IsTympanum Then

                ' Without a parent there are no wall pens, so fixed pink and black are used.
                ' Otherwise the priority is selected, then highlighted, then format colour, load
                ' colour, reinforcement colour and normal.
                If Parent Is Nothing Then
                    Brush = Brushes.Pink
                    Pen = Pens.Black
                Else
                    If Selected Then
                        Adopt(SelectedBrush)
                        Adopt(SelectedPen, SelectedPenRW)
                    ElseIf Highlighted Then
                        If Not MustApplyFormatColor() Then
                            Adopt(HighlightedBrush)
                        Else
                            AdoptFormatBrush()
                        End If
                        Adopt(HighlightedPen, HighlightedPenRW)

                    ElseIf MustApplyFormatColor() Then
                        AdoptFormatBrush()
                        Adopt(NormalPen, NormalPenRW)
                    Else
                        If MustApplyLoadColor() Then
                            AdoptLoadBrush()
                            Adopt(NormalPen, NormalPenRW)
                        Else
                            If MustApplyReinforcementsColor() Then
                                AdoptReinforcementBrush()
                                Adopt(NormalPen, NormalPenRW)
                            Else
                                If BrushIfNotRectangular Is Nothing Then
                                    Adopt(NormalBrush)
                                    Adopt(NormalPen, NormalPenRW)
                                Else
                                    ' BrushIfNotRectangular applies only when the region is not a
                                    ' rectangle; rectangles keep the normal brush.
                                    If IsRectangle() Then
                                        Adopt(NormalBrush)
                                        Adopt(NormalPen, NormalPenRW)
                                    Else
                                        Adopt(BrushIfNotRectangular)
                                        Adopt(NormalPen, NormalPenRW)
                                    End If
                                End If
                            End If
                        End If
                    End If
                    ' Applied last, so an error state overrides whatever selection or colour
                    ' branch ran above.
                    If ErrorState Then
                        Adopt(ErrorPen, ErrorPenRW)
                        Adopt(ErrorBrush)
                    End If
                End If

                ' Draws the bounding box, then the tympanum fill brush over it, except while
                ' highlighted, so the polygon drawn next stands out.
                gr.DrawRectangle(Pen, DownLeft.x, DownLeft.y, Width, Height)

                If Not ParentWall Is Nothing AndAlso Not Highlighted Then gr.FillRectangle(ParentWall.GeometryRegionTympanumBrush, DownLeft.x, DownLeft.y, Width, Height)

                ' Six vertices: the two bottom corners plus four upper points, each measured down
                ' from the top edge. Example: UpLeft at (0,300), DownLeft at (0,0), Width 400, no
                ' side distances, Heigth1 100, Heigth2 0, Heigth3 100, WidthC1 150 and WidthC2 250
                ' give (0,0), (0,200), (150,300), (250,300), (400,200), (400,0).
                Dim ppt(5) As PointF
                Dim left As Single = 0
                Dim right As Single = Width
                ' The side distances move the polygon's vertical edges inward; without them the
                ' edges lie on the bounding box at 0 and Width.
                If TympanumGeometry.UseDistanceLeft Then left = TympanumGeometry.DistanceLeft
                If TympanumGeometry.UseDistanceRight Then right = TympanumGeometry.DistanceRight

                ppt(0) = New PointF(DownLeft.x + left, DownLeft.y)
                ppt(1) = New PointF(DownLeft.x + left, UpLeft.y - TympanumGeometry.Heigth1)
                ppt(2) = New PointF(UpLeft.x + TympanumGeometry.WidthC1, UpLeft.y - TympanumGeometry.Heigth2)
                ppt(3) = New PointF(UpLeft.x + TympanumGeometry.WidthC2, UpLeft.y - TympanumGeometry.Heigth2)
                ppt(4) = New PointF(UpLeft.x + right, UpRight.y - TympanumGeometry.Heigth3)
                ppt(5) = New PointF(UpLeft.x + right, DownRight.y)

                If Not Highlighted Then gr.FillPolygon(Brush, ppt)
                gr.DrawPolygon(Pen, ppt)

            Else
                ' Inside this branch ShowMesh is False whenever Parent is set, so the base outline
                ' is drawn whenever parent and wall both exist. The shadow is on only for
                ' openings, with the wall's void shadow brush.
                If Not Parent Is Nothing And Not ParentWall Is Nothing AndAlso (Not Parent.ShowMesh Or (FillRegular And (Selected Or Highlighted))) Then
                    MyBase.Draw(gr, Not FillRegular And Not MeshConditioner, ParentWall.GeometryRegionVoidShadowBrush, BrushIfNotRectangular)
                End If
            End If

        End If

        'Disegna le mesh
        If Not Parent Is Nothing AndAlso Parent.ShowMesh Then

            ' The first sub-region's index is the total Mesh count of all non-opening regions
            ' before this one in ParentWall.Regions. Example: a filled region with 3 sub-regions,
            ' then an opening, then this region gives 3, 4, ... for this region's sub-regions.
            Try
                Dim regionIdx As Integer = 0
                Dim meshIdx As Integer = 0

                For i As Integer = 0 To ParentWall.Regions.Count - 1
                    If ParentWall.Regions(i) Is Me Then
                        regionIdx = meshIdx
                        Exit For
                    Else
                        If Not CType(ParentWall.Regions(i), TDBGeometryRegion).IsOpening Then
                            meshIdx += CType(ParentWall.Regions(i), TDBGeometryRegion).Mesh.Count
                        End If
                    End If
                Next

                For Each gr_region As TDBWallRegion In Mesh
                    gr_region.Index = regionIdx
                    ' Each sub-region is drawn with cutBorders 2 and no shadow. Any exception is
                    ' logged so the rest of the drawing goes on.
                    gr_region.Draw(gr, False, Nothing, Nothing, 2)
                    regionIdx += 1
                Next

            Catch ex As Exception
                Log(ex)
            End Try

        End If

        ' And binds tighter than Or, so labels appear for filled regions and for conditioners the
        ' wall does not hide; openings get none. Labels are drawn only while meshes are hidden.
        If Not Parent Is Nothing AndAlso Not Parent.ShowMesh AndAlso (IsMeshConditioner() And Not ParentWall.HideMeshConditioners Or IsFillRegular()) Then

            Dim fnt As New Font("Segoe UI", 10)
            Dim fntBrush As New SolidBrush(Color.Black)
            Dim bckgBrush As New SolidBrush(Color.White)
            Dim flipX As Single
            If Parent.InvertedX Then flipX = -1 Else flipX = 1
            Dim sizeX As Single
            Dim sizeY As Single

            ' The final icon size is a fixed 23 screen pixels converted to world units; for
            ' example, a ScaleFactor of 2 gives 11.5.
            sizeY = fnt.Height / Parent.PictureBox.View.ScaleFactor
            sizeX = sizeY
            sizeY = 23 / Parent.PictureBox.View.ScaleFactor
            sizeX = 23 / Parent.PictureBox.View.ScaleFactor


            Dim interline As Single = 4
            ' The column starts one icon plus the 4-unit gap below the top edge and moves down by
            ' sizeY + interline for each entry. With top 300 and sizeY 11.5, rows sit at 284.5,
            ' then 269.
            Dim currentY As Single = UpLeft.y - interline - sizeY
            Dim sf As StringFormat = BaseMain.sfLeftCenter
            ' The transform is saved here so each text draw can temporarily rescale and then
            ' restore it.
            Dim tempMatrix As Drawing2D.Matrix = gr.Transform


            'Disegna le caratteristiche override
            If Not OverridingFeatures Is Nothing Then

                ' Adopt sets Pen, which frames every icon below, and the brush from the local-mesh
                ' state.
                Dim meshConditionerOverridingFeaturesBorderPen As Pen = ParentWall.GeometryRegionMeshConditionerOverridingFeaturesPen
                Adopt(meshConditionerOverridingFeaturesBorderPen, ParentWall.GeometryRegionMeshConditionerOverridingFeaturesPenRW)
                If Not Me.LocalMesh Is Nothing Then
                    Adopt(ParentWall.GeometryRegionMeshConditionerLocalMeshBackgroundBrush)
                Else
                    Adopt(ParentWall.GeometryRegionMeshConditionerOverridingFeaturesVoidBrush)
                End If

                'Draw material
                If OverridingFeatures.OverrideMaterial Then


                    Adopt(OverridingFeatures.Material.ObjectBrush)
                    gr.DrawImage(My.Resources.sm_material1, UpLeft.x + interline, currentY, sizeX, sizeY)
                    gr.DrawRectangle(Pen, UpLeft.x + interline, currentY, sizeX, sizeY)
                    ' Text is drawn in a prepended scale of 1/ScaleFactor with y flipped, and x
                    ' flipped too when InvertedX, so glyphs come out upright at screen size.
                    ' Coordinates are multiplied back by ScaleFactor and negated to land on the
                    ' same world point.
                    gr.ScaleTransform(flipX * 1 / Parent.PictureBox.View.ScaleFactor, -1 / Parent.PictureBox.View.ScaleFactor, Drawing2D.MatrixOrder.Prepend)
                    gr.DrawString(OverridingFeatures.Material.Name, fnt, fntBrush, flipX * Parent.PictureBox.View.ScaleFactor * (UpLeft.x + interline + sizeX), -Parent.PictureBox.View.ScaleFactor * (currentY + sizeY / 2), sf)
                    gr.Transform = tempMatrix
                    currentY -= sizeY + interline
                End If


                'Draw thickness
                If OverridingFeatures.OverrideThickness Then

                    gr.ScaleTransform(flipX * 1 / Parent.PictureBox.View.ScaleFactor, -1 / Parent.PictureBox.View.ScaleFactor, Drawing2D.MatrixOrder.Prepend)
                    ' Thickness is shown with FormatStd and a fixed cm suffix.
                    gr.DrawString(FormatStd(OverridingFeatures.Thickness) + " cm", fnt, fntBrush, flipX * Parent.PictureBox.View.ScaleFactor * (UpLeft.x + interline + sizeX), -Parent.PictureBox.View.ScaleFactor * (currentY + sizeY / 2), sf)
                    gr.DrawRectangle(Pen, UpLeft.x + interline, currentY, sizeX, sizeY)
                    gr.Transform = tempMatrix
                    gr.DrawImage(My.Resources.sm_thickness1, UpLeft.x + interline, currentY, sizeX, sizeY)
                    currentY -= sizeY + interline
                End If

                'Draw draw reinforcement
                If OverridingFeatures.OverrideCAM Then

                    Adopt(OverridingFeatures.CAM.ObjectBrush)
                    gr.DrawImage(My.Resources.sm_cam1, UpLeft.x + interline, currentY, sizeX, sizeY)
                    gr.DrawRectangle(Pen, UpLeft.x + interline, currentY, sizeX, sizeY)
                    gr.ScaleTransform(flipX * 1 / Parent.PictureBox.View.ScaleFactor, -1 / Parent.PictureBox.View.ScaleFactor, Drawing2D.MatrixOrder.Prepend)
                    gr.DrawString(OverridingFeatures.CAM.Name, fnt, fntBrush, flipX * Parent.PictureBox.View.ScaleFactor * (UpLeft.x + interline + sizeX), -Parent.PictureBox.View.ScaleFactor * (currentY + sizeY / 2), sf)
                    gr.Transform = tempMatrix
                    currentY -= sizeY + interline
                End If

                'Draw fibers reinforcement
                If OverridingFeatures.OverrideFibers Then

                    Adopt(OverridingFeatures.Fibers.ObjectBrush)
                    gr.DrawImage(My.Resources.sm_fibers1, UpLeft.x + interline, currentY, sizeX, sizeY)
                    gr.DrawRectangle(Pen, UpLeft.x + interline, currentY, sizeX, sizeY)
                    gr.ScaleTransform(flipX * 1 / Parent.PictureBox.View.ScaleFactor, -1 / Parent.PictureBox.View.ScaleFactor, Drawing2D.MatrixOrder.Prepend)
                    gr.DrawString(OverridingFeatures.Fibers.Name, fnt, fntBrush, flipX * Parent.PictureBox.View.ScaleFactor * (UpLeft.x + interline + sizeX), -Parent.PictureBox.View.ScaleFactor * (currentY + sizeY / 2), sf)
                    gr.Transform = tempMatrix
                    currentY -= sizeY + interline
                End If

            End If

            'Disegna il carico di vento
            If EnableWind AndAlso model.WindSettings.Enabled Then
                gr.ScaleTransform(flipX * 1 / Parent.PictureBox.View.ScaleFactor, -1 / Parent.PictureBox.View.ScaleFactor, Drawing2D.MatrixOrder.Prepend)
                gr.DrawString(Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg002"), fnt, fntBrush, flipX * Parent.PictureBox.View.ScaleFactor * (UpLeft.x + interline + sizeX), -Parent.PictureBox.View.ScaleFactor * (currentY + sizeY / 2), sf)
                gr.Transform = tempMatrix
                ' The icon direction depends on AutoWindExposition: with it, IsUpperWind shows
                ' inward; with manual exposition, the same flag shows outward.
                If Trace.AutoWindExposition Then
                    If IsUpperWind Then 'Inward
                        gr.DrawImage(My.Resources.sm_force_inward, UpLeft.x + interline, currentY, sizeX, sizeY)
                    Else
                        gr.DrawImage(My.Resources.sm_force_outward, UpLeft.x + interline, currentY, sizeX, sizeY)
                    End If
                Else
                    If IsUpperWind Then 'Inward
                        gr.DrawImage(My.Resources.sm_force_outward, UpLeft.x + interline, currentY, sizeX, sizeY)
                    Else
                        gr.DrawImage(My.Resources.sm_force_inward, UpLeft.x + interline, currentY, sizeX, sizeY)
                    End If
                End If
                gr.DrawRectangle(Pen, UpLeft.x + interline, currentY, sizeX, sizeY)
                currentY -= sizeY + interline
            End If

            'Disegna il carico di thrust terreno
            If Not TerrainThrustLoad Is Nothing AndAlso Not TerrainThrustLoad.Format Is Nothing Then
                gr.ScaleTransform(flipX * 1 / Parent.PictureBox.View.ScaleFactor, -1 / Parent.PictureBox.View.ScaleFactor, Drawing2D.MatrixOrder.Prepend)
                gr.DrawString(Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg003") + TerrainThrustLoad.Format.Name + ")", fnt, fntBrush, flipX * Parent.PictureBox.View.ScaleFactor * (UpLeft.x + interline + sizeX), -Parent.PictureBox.View.ScaleFactor * (currentY + sizeY / 2), sf)
                gr.Transform = tempMatrix
                If TerrainThrustLoad.Stabilizer Then 'Inward
                    gr.DrawImage(My.Resources.sm_force_outward, UpLeft.x + interline, currentY, sizeX, sizeY)
                Else
                    gr.DrawImage(My.Resources.sm_force_inward, UpLeft.x + interline, currentY, sizeX, sizeY)
                End If
                gr.DrawRectangle(Pen, UpLeft.x + interline, currentY, sizeX, sizeY)
                currentY -= sizeY + interline
            End If

            'Disegna i carichi laterali a distribuzione
            If Not LateralLoads Is Nothing Then
                For Each ld As TDBLateralLoad In LateralLoads
                    If Not ld.Load Is Nothing Then

                        gr.ScaleTransform(flipX * 1 / Parent.PictureBox.View.ScaleFactor, -1 / Parent.PictureBox.View.ScaleFactor, Drawing2D.MatrixOrder.Prepend)
                        gr.DrawString(ld.Load.Name, fnt, fntBrush, flipX * Parent.PictureBox.View.ScaleFactor * (UpLeft.x + interline + sizeX), -Parent.PictureBox.View.ScaleFactor * (currentY + sizeY / 2), sf)
                        gr.Transform = tempMatrix
                        If ld.Verse Then 'Inward
                            gr.DrawImage(My.Resources.sm_force_outward, UpLeft.x + interline, currentY, sizeX, sizeY)
                        Else
                            gr.DrawImage(My.Resources.sm_force_inward, UpLeft.x + interline, currentY, sizeX, sizeY)
                        End If
                        gr.DrawRectangle(Pen, UpLeft.x + interline, currentY, sizeX, sizeY)
                        currentY -= sizeY + interline
                    End If
                Next
            End If

        End If

        'Disegna la local mesh
        If Not LocalMesh Is Nothing Then
            ' Local mesh and mesh links are drawn whether or not the parent shows meshes.
            LocalMesh.Draw(gr)
        End If

        'Disegna gli oggetti associati
        If Not AssociatedObjects Is Nothing Then
            For Each o As TDBObject In AssociatedObjects
                ' Only associated TDBMeshLink objects are drawn here; other associated types are
                ' skipped.
                If TypeOf (o) Is TDBMeshLink Then CType(o, TDBMeshLink).Draw(gr, Parent)
            Next
        End If

    End Sub

    '20130108
    ''' <summary>
    ''' Genera una mesh, sincronizzandola eventualmente coi tympanum geometry
    ''' </summary>
    Public Sub DoMeshOne()

        ' Rebuilds Mesh from scratch. Sub-regions in an error state are left out. A tympanum gets
        ' a second sub-region, built with True, unless each neighbouring pair of heights differs
        ' by less than 5. Example: heights 100, 104 and 108 differ pairwise by 4, so no second
        ' sub-region is added even though the first and last differ by 8; heights 100, 0 and 100
        ' add one.
        Mesh.Clear()
        Dim mr As New TDBMeshRegion(Me, False)
        If Not mr.ErrorState Then Mesh.Add(mr, False)

        If IsTympanum Then
            Dim tolerance As Single = 5
            If Math.Abs(TympanumGeometry.Heigth1 - TympanumGeometry.Heigth2) < tolerance And Math.Abs(TympanumGeometry.Heigth2 - TympanumGeometry.Heigth3) < tolerance Then
            Else
                mr = New TDBMeshRegion(Me, True)
                If Not mr.ErrorState Then Mesh.Add(mr, False)

            End If
        End If

    End Sub

    ''' <summary>
    ''' Writes one bracketed record set. Fields written only under a condition are left out when the
    ''' condition fails, and the reader then keeps its prior values. Paired fields are always
    ''' written first-then-second, because inSerialize keeps the first in a local until the second
    ''' arrives.
    ''' </summary>
    Public Sub Serialize(nfile As System.IO.FileStream)

        BDataFileBracketAdd(nfile)
        BinaryWrite(nfile, BFILE_NAME, Name)

        For Each p As TDBPoint In Points
            ' Each point is an X record followed by its Y record; the reader adds the point only
            ' on Y.
            BinaryWrite(nfile, BFILE_POINT_X, p.x)
            BinaryWrite(nfile, BFILE_POINT_Y, p.y)
        Next


        BinaryWrite(nfile, BFILE_FILLREGULAR, FillRegular)
        BinaryWrite(nfile, BFILE_MESHCONDITIONER, MeshConditioner)

        ' ManagedMesh is written only for filled regions and after BFILE_FILLREGULAR, so the
        ' reader's SetManagedMesh never sees an unfilled region and never raises error 200.
        If FillRegular Then BinaryWrite(nfile, BFILE_MANAGED, ManagedMesh)
        If IsFillRegular() Or IsMeshConditioner() Then

            If Not Format Is Nothing Then
                ' The format type goes first so the reader knows which template collection the
                ' index that follows refers to.
                BinaryWrite(nfile, BFILE_FORMATTYPE, Format.FormatType)
                BinaryWrite(nfile, BFILE_FORMAT, Format.Index)
            End If
        End If


        BinaryWrite(nfile, BFILE_TYMPANUM, IsTympanum)

        If Not TympanumGeometry Is Nothing Then
            ' The 0 value is read back and ignored as an encoding integer before TympanumGeometry
            ' reads its own data.
            BinaryWrite(nfile, BFILE_TYMPANUM_GEOMETRY, 0)
            TympanumGeometry.Serialize(nfile)
        End If

        'Edit 20160202
        If WindOverWholeWall Then
            BinaryWrite(nfile, BFILE_WINDDEPENDONTRACE, WindOverWholeWall)
        End If
        If EnableWind Then
            BinaryWrite(nfile, BFILE_ENABLEWIND, EnableWind)
        End If


        'Aggiunta 20160107
        If (Not LateralLoads Is Nothing) AndAlso (LateralLoads.Count > 0) Then
            ' The count goes under the tag, then each load serializes itself; the reader loops
            ' exactly count times.
            BinaryWrite(nfile, BFILE_WINDLOADS, LateralLoads.Count)
            For Each ld As TDBLateralLoad In LateralLoads
                ld.Serialize(nfile)
            Next
        End If


        'Aggiunto 20160105
        If Not TerrainThrustLoad Is Nothing Then
            If Not TerrainThrustLoad.Format Is Nothing Then
                BinaryWrite(nfile, BFILE_TERRAINTHRUST_FORMAT, TerrainThrustLoad.Format.Index)
                BinaryWrite(nfile, BFILE_TERRAINTHRUST_VERSE, TerrainThrustLoad.Stabilizer)
            End If
        End If

        'Scrive l'override
        If Not OverridingFeatures Is Nothing Then
            ' The override bit code is read back as the Level argument for
            ' PanelOverridingFeatures.InSerialize.
            BinaryWrite(nfile, BFILE_OVERRIDINGFEATURES, OverridingFeatures.GetOverrideBitCode)
            OverridingFeatures.Serialize(nfile)
        End If

        'Scrive la local mesh
        If Not LocalMesh Is Nothing Then
            BinaryWrite(nfile, BFILE_LOCALMESH, 0)
            LocalMesh.Serialize(nfile)
        End If

        'Scrive legami associati
        SerializeAssociatedReferences(nfile, BFILE_ASSOCIATEDOBJECTID, BFILE_ASSOCIATEDOBJECTS)


        'Scrive opening finishment

        If Not Finishment Is Nothing Then
            BinaryWrite(nfile, BFILE_OPENINGFINISHMENT, 1)
            Finishment.Serialize(nfile)
        End If

        If Not Finishment2 Is Nothing Then
            BinaryWrite(nfile, BFILE_OPENINGFINISHMENT2, 1)
            Finishment2.Serialize(nfile)
        End If

        If Not other_traces_destination_indices Is Nothing AndAlso other_traces_destination_indices.Count > 0 Then
            BinaryWrite(nfile, BFILE_OTHERTRACESDESTINATION, other_traces_destination_indices.Count)
            For i As Integer = 0 To other_traces_destination_indices.Count - 1
                ' Untagged integers: the reader takes them straight after the count, without
                ' codes.
                BinaryWrite(nfile, other_traces_destination_indices(i))
            Next
        End If

        If Not Dividers Is Nothing Then
            For Each essa As TDBMeshDivider In Dividers
                ' Endpoints of one divider, p0 before p1.
                BinaryWrite(nfile, BFILE_DIVIDER0, essa.p0.Point)
                BinaryWrite(nfile, BFILE_DIVIDER1, essa.p1.Point)
            Next
        End If

        BinaryWrite(nfile, BFILE_MESH_LINK, LinkMesh)
        BinaryWrite(nfile, BFILE_MESH_USEGEOMETRY, UseMeshGeometry)

        ' Each present point load gets its own tag with value 1, followed by its own data.
        If Not PointLoad(0) Is Nothing Then
            BinaryWrite(nfile, BFILE_POINTLOAD0, 1)
            PointLoad(0).Serialize(nfile)
        End If

        If Not PointLoad(1) Is Nothing Then
            BinaryWrite(nfile, BFILE_POINTLOAD1, 1)
            PointLoad(1).Serialize(nfile)
        End If

        If Not PointLoad(2) Is Nothing Then
            BinaryWrite(nfile, BFILE_POINTLOAD2, 1)
            PointLoad(2).Serialize(nfile)
        End If

        If Not PointLoad(3) Is Nothing Then
            BinaryWrite(nfile, BFILE_POINTLOAD3, 1)
            PointLoad(3).Serialize(nfile)
        End If

        BinaryWrite(nfile, BFILE_EDGE, Edge)
        BinaryWrite(nfile, BFILE_INTERPOLATED, Interpolated)
        BinaryWrite(nfile, BFILE_CP, Cp)
        BinaryWrite(nfile, BFILE_ISUPPERWIND, IsUpperWind)
        BinaryWrite(nfile, BFILE_DIRSTAB, DirStab)


        BinaryWrite(nfile, BFILE_TypeGroup, TypeGroup)

        ' Closes the bracket that inSerialize watches for to end its loop.
        BDataFileBracketClose(nfile)

    End Sub

    ''' <summary>
    ''' Reads tagged records until the close bracket, in whatever order they come. Points, lateral
    ''' loads and dividers are appended to the existing collections rather than replacing them, and
    ''' fields with no record keep their prior values. Any code not handled here or by the
    ''' associated-reference reader raises error 200.
    ''' </summary>
    Public Sub inSerialize(nfile As System.IO.FileStream)


        Dim x As Single
        ' Holds a divider's first endpoint until its BFILE_DIVIDER1 record arrives.
        Dim divider0 As TDBPoint = Nothing
        ' Without a BFILE_FORMATTYPE record, the format index is looked up among panel templates.
        Dim tmpFormatType As formatType = formatType.MasonryPanel

        BFileCheckAdd(nfile)

        While True

            Dim code As Byte = GetCode(nfile)
            Select Case code

                Case BFILE_NAME
                    Name = GetString(nfile)

                Case BFILE_POINT_X
                    ' The X value waits here; the point is added only when the matching Y record
                    ' arrives.
                    x = GetSingle(nfile)

                Case BFILE_POINT_Y
                    Dim y As Single = GetSingle(nfile)
                    Points.Add(New TDBPoint(x, y))


                Case BFILE_FILLREGULAR
                    ' SetFill also refreshes pens and must run before BFILE_MANAGED, as Serialize
                    ' orders it.
                    SetFill(GetBoolean(nfile))

                Case BFILE_MESHCONDITIONER
                    MeshConditioner = GetBoolean(nfile)

                Case BFILE_MANAGED
                    SetManagedMesh(GetBoolean(nfile))

                Case BFILE_FORMATTYPE
                    tmpFormatType = CType(GetInteger(nfile), formatType)

                Case BFILE_FORMAT

                    Select Case tmpFormatType
                        Case formatType.MasonryPanel
                            ' The stored integer is an index into the collection chosen by the
                            ' last format type read.
                            Format = model.Elements.PanelTemplates.PastableFormatCollection(GetInteger(nfile))
                        Case formatType.RCWall
                            Format = model.Elements.RCWallTemplates.PastableFormatCollection(GetInteger(nfile))
                        Case Else
                            ' For an unknown format type, a message is shown and the first panel
                            ' template is used.
                            ShowMessage.CustomBoxMsgs("TDBGeometryRegion_formaterr", MsgBoxStyle.Exclamation, "3DMacro")
                            Format = model.Elements.PanelTemplates.PastableFormatCollection(0)

                    End Select


                ' The booleans under BFILE_INHERITMATERIAL and BFILE_INHERITTHICKNESS are read only
                ' to keep the stream aligned.
                Case BFILE_INHERITMATERIAL
                    'INHERITMATERIAL
                    GetBoolean(nfile)

                Case BFILE_INHERITTHICKNESS
                    'INHERITTHICKNESS
                    GetBoolean(nfile)

                Case BFILE_OVERRIDINGFEATURES_OLD

                    ' The old override layout is read by InSerializeOld, with the level integer
                    ' stored just before it.
                    OverridingFeatures = New PanelOverridingFeatures(model)
                    Dim Level As Integer = GetInteger(nfile)
                    OverridingFeatures.InSerializeOld(nfile, model, Level)

                Case BFILE_OVERRIDINGFEATURES

                    OverridingFeatures = New PanelOverridingFeatures(model)
                    Dim Level As Integer = GetInteger(nfile)
                    OverridingFeatures.InSerialize(nfile, model, Level)

                Case BFILE_DIVIDER0
                    divider0 = New TDBPoint(GetTDBPoint(nfile))

                Case BFILE_DIVIDER1
                    Dim divider1 As New TDBPoint(GetTDBPoint(nfile))
                    If Dividers Is Nothing Then Dividers = New TDBMeshDividerCollection
                    ' A divider is built only on the second endpoint, from the coordinates saved
                    ' under BFILE_DIVIDER0.
                    Dividers.Add(New TDBMeshDivider(Nothing, divider0.x, divider0.y, divider1.x, divider1.y))

                Case BFILE_MESH_LINK
                    LinkMesh = GetBoolean(nfile)


                Case BFILE_MESH_USEGEOMETRY
                    UseMeshGeometry = GetBoolean(nfile)

                Case BFILE_TYMPANUM
                    IsTympanum = GetBoolean(nfile)

                Case BFILE_TYMPANUM_GEOMETRY
                    ' The encoding integer matches the placeholder 0 that Serialize writes and is
                    ' not used further.
                    Dim encoding As Integer = GetInteger(nfile)
                    TympanumGeometry = New TympanumGeometry
                    TympanumGeometry.inSerialize(nfile)

                Case BFILE_WINDLOAD
                    Dim encoding As Integer = GetInteger(nfile)
                    Dim lY As New TDBLateralLoad(model)
                    lY.inSerialize(nfile)

                Case BFILE_WINDDEPENDONTRACE
                    WindOverWholeWall = GetBoolean(nfile)

                Case BFILE_ENABLEWIND
                    EnableWind = GetBoolean(nfile)


                Case BFILE_WINDLOADS
                    ' Reads exactly count loads and appends them to LateralLoads, which must
                    ' already exist.
                    Dim count As Integer = GetInteger(nfile)
                    Dim ld As TDBLateralLoad
                    For i As Integer = 1 To count
                        ld = New TDBLateralLoad(model)
                        ld.inSerialize(nfile)
                        LateralLoads.Add(ld)
                    Next

                Case BFILE_TERRAINTHRUST_FORMAT
                    ' The stored index picks a terrain-thrust template, and the load is built with
                    ' False as its second argument.
                    TerrainThrustLoad = New TerrainThrustLoad(CType(model.Elements.TerrainThrustTemplates.PastableFormatCollection(GetInteger(nfile)), TerrainThrustTemplate), False)

                Case BFILE_TERRAINTHRUST_VERSE
                    ' Depends on BFILE_TERRAINTHRUST_FORMAT having been read earlier, since it
                    ' sets a flag on the load built there.
                    TerrainThrustLoad.Stabilizer = GetBoolean(nfile)

                Case BFILE_LOCALMESH
                    ' The local mesh is created with this region as owner before reading its data.
                    LocalMesh = New LocalMesh(Me)
                    Dim encoding As Integer = GetInteger(nfile)
                    LocalMesh.inSerialize(nfile)

                Case BFILE_OPENINGFINISHMENT
                    Finishment = New OpeningFinishment(model)
                    Dim encoding As Integer = GetInteger(nfile)
                    Finishment.inSerialize(nfile)

                Case BFILE_OPENINGFINISHMENT2
                    Finishment2 = New OpeningFinishment(model)
                    Dim encoding As Integer = GetInteger(nfile)
                    Finishment2.inSerialize(nfile)

                Case BFILE_OTHERTRACESDESTINATION
                    ' A new list replaces any previous one, then exactly count untagged integers
                    ' are read.
                    other_traces_destination_indices = New BaseLyr.IntegerCollection
                    Dim count As Integer = GetInteger(nfile)
                    For i As Integer = 1 To count
                        other_traces_destination_indices.Add(GetInteger(nfile))
                    Next

                Case BFILE_POINTLOAD0
                    Dim encoding As Integer = GetInteger(nfile)
                    PointLoad(0) = New PointLoad(model)
                    ' Each point load's data opens with its own bracket check before
                    ' PointLoad.inSerialize reads it.
                    BFileCheckAdd(nfile)
                    PointLoad(0).inSerialize(nfile)

                Case BFILE_POINTLOAD1
                    Dim encoding As Integer = GetInteger(nfile)
                    PointLoad(1) = New PointLoad(model)
                    BFileCheckAdd(nfile)
                    PointLoad(1).inSerialize(nfile)


                Case BFILE_POINTLOAD2
                    Dim encoding As Integer = GetInteger(nfile)
                    PointLoad(2) = New PointLoad(model)
                    BFileCheckAdd(nfile)
                    PointLoad(2).inSerialize(nfile)

                Case BFILE_POINTLOAD3
                    Dim encoding As Integer = GetInteger(nfile)
                    PointLoad(3) = New PointLoad(model)
                    BFileCheckAdd(nfile)
                    PointLoad(3).inSerialize(nfile)

                Case BFILE_EDGE
                    Edge = GetInteger(nfile)

                Case BFILE_INTERPOLATED
                    Interpolated = GetBoolean(nfile)

                Case BFILE_CP
                    Cp = GetSingle(nfile)

                Case BFILE_ISUPPERWIND
                    IsUpperWind = GetBoolean(nfile)

                Case BFILE_DIRSTAB
                    ' The direction is read with the point reader and stored as a 2D vector.
                    DirStab = GetTDBPoint(nfile)

                Case BFILE_TypeGroup
                    TypeGroup = CType(GetInteger(nfile), ElementGroup.TypeGroupEnum)

                ' One more code is read past the close marker before the loop ends.
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                    GetCode(nfile)
                    Exit While

                ' Association tags are handed to the shared reader; any other unknown code stops
                ' loading with error 200.
                Case Else
                    'Recupera eventuali associazioni con altri oggetti
                    If inSerializeAssociatedReferences(nfile, code, BFILE_ASSOCIATEDOBJECTID, BFILE_ASSOCIATEDOBJECTS) Then
                        Continue While
                    End If

                    Error 200

            End Select
        End While


    End Sub

    'Passa il formato dal pannello.
    Public Overrides Sub PasteFormat(format_ As PastableFormat)

        ' Sets the format, marks it modified and forces it onto every sub-region. The trace takes
        ' the format when its regions now agree, and pens are then chosen again, since the brush
        ' depends on the format type.
        Format = format_

        If Not ModifiedState Is Nothing Then
            ModifiedState.SetModifiedFormat()
        End If

        'Modifica 20130304 - Forza il formato su tutte le sottomaglie
        For Each mr As TDBMeshRegion In Mesh
            mr.Format = Format
            mr.ModifiedState.SetModifiedFormat()
        Next
        uniform_trace_format()
        UpdateDrawingInstruments()

    End Sub

    Private Sub uniform_trace_format()

        ' The trace takes this region's format when it has at most one region, or when every
        ' region holds this same format object, compared by reference. Example: if regions A and B
        ' hold formats G and H and A is pasted with F, the trace keeps its format; once B is also
        ' pasted with F, the trace gets F.
        If Trace Is Nothing Then Exit Sub

        If Trace.Regions.Count <= 1 Then
            Trace.Format = Format
            Exit Sub
        End If

        For Each r As TDBGeometryRegion In Trace.Regions
            If r.Format IsNot Format Then Exit Sub
        Next
        Trace.Format = Format

    End Sub

    Public Overrides Function IsManaged() As Boolean

        Return ManagedMesh

    End Function

    ''' <summary>
    ''' Format colouring is turned off for openings, for conditioners and while meshes are shown,
    ''' even when the base class allows it. Parent must be set.
    ''' </summary>
    Public Overrides Function MustApplyFormatColor() As Boolean
        If Not MyBase.MustApplyFormatColor Then Return False
        If IsOpening Then Return False
        If IsMeshConditioner Then Return False
        If Parent.ShowMesh Then Return False
        Return True


    End Function

    Public Overrides Function MustApplyReinforcementsColor() As Boolean

        ' Reinforcement colouring is also turned off while meshes are shown; Parent must be set.
        If Not MyBase.MustApplyReinforcementsColor Then Return False
        If Parent.ShowMesh Then Return False
        Return True

    End Function

    ''' <summary>
    ''' The body is empty, so the VB default Integer 0 is returned.
    ''' </summary>
    Public Function RatioCompilance() As Integer


    End Function

    ''' <summary>
    ''' Negates x, mirroring the region and its sub-regions across x = 0; a point at (10,5) goes to
    ''' (-10,5). The point order is left as it was.
    ''' </summary>
    Public Sub MirrorV()

        For Each p As TDBPoint In Points
            p.x = -p.x
        Next

        For Each r As TDBMeshRegion In Mesh
            r.MirrorV()
        Next

    End Sub

    ''' <summary>
    ''' Negates y, mirroring across y = 0 in the same way, sub-regions included.
    ''' </summary>
    Public Sub MirrorH()

        For Each p As TDBPoint In Points
            p.y = -p.y
        Next

        For Each r As TDBMeshRegion In Mesh
            r.MirrorH()
        Next

    End Sub

    Public Overrides Function AllowNonRectangular() As Boolean

        Return False

    End Function

    ''' <summary>
    ''' Only clears MeshUpdated; meshShift is not used.
    ''' </summary>
    Public Overrides Sub PostModifiedGeometry(Optional meshShift As Single = 0)

        MeshUpdated = False

    End Sub

    ''' <summary>
    ''' Sorts the wall's other regions into the up, down, left and right boundary lists, testing
    ''' exact equality of shared edge coordinates and overlap with &lt;= and &gt;=. The first pass
    ''' also resets mark on every region. Later passes skip marked regions, so each neighbour lands
    ''' in at most one list, with up taking precedence. Example: this region spans x 0 to 100 with
    ''' top y 300; a region whose bottom is at 300 and spans 100 to 200 touches only at a corner but
    ''' is still listed as up.
    ''' </summary>
    Public Sub UpdateBoundaries()

        Boundaries.Clear()
        Dim up As Single = speedyUpLeft.y
        Dim left As Single = speedyUpLeft.x
        Dim right As Single = speedyUpRight.x

        For Each gr_ As TDBGeometryRegion In ParentWall.Regions
            gr_.mark = False

            If gr_ IsNot Me AndAlso (gr_.speedyDownLeft.y = up And gr_.speedyDownLeft.x <= right And gr_.speedyDownRight.x >= left) Then
                gr_.mark = True
                Boundaries.UpRegions.Add(gr_)
            End If
        Next

        ' Down pass: regions whose top edge lies on this region's bottom and whose x range
        ' overlaps it.
        up = speedyDownLeft.y
        left = speedyDownLeft.x
        right = speedyDownRight.x
        For Each gr_ As TDBGeometryRegion In ParentWall.Regions
            'Escludo gli elementi già processati
            If gr_ IsNot Me AndAlso Not gr_.mark AndAlso (gr_.speedyUpLeft.y = up And gr_.speedyUpLeft.x <= right And gr_.speedyUpRight.x >= left) Then
                gr_.mark = True
                Boundaries.DownRegions.Add(gr_)
            End If
        Next

        ' Left pass: regions whose right edge x equals this region's left x and whose y range
        ' overlaps this one.
        Dim llx, lly, urx, ury As Single
        llx = speedyUpLeft.x
        lly = speedyDownLeft.y
        ury = speedyUpRight.y

        For Each gr_ As TDBGeometryRegion In ParentWall.Regions
            If gr_ IsNot Me AndAlso Not gr_.mark AndAlso (gr_.speedyDownRight.x = llx And gr_.speedyDownRight.y <= ury And gr_.speedyUpRight.y >= lly) Then
                gr_.mark = True
                Boundaries.LeftRegions.Add(gr_)
            End If
        Next

        ' Right pass: the mirror test on this region's right edge. It does not set mark, which no
        ' later pass here needs.
        llx = speedyUpRight.x
        lly = speedyDownRight.y
        ury = speedyUpRight.y
        For Each gr_ As TDBGeometryRegion In ParentWall.Regions
            If gr_ IsNot Me AndAlso Not gr_.mark AndAlso (gr_.speedyDownLeft.x = llx And gr_.speedyDownLeft.y <= ury And gr_.speedyUpLeft.y >= lly) Then
                Boundaries.RightRegions.Add(gr_)
            End If
        Next


    End Sub

    ''' <summary>
    ''' Shows a message with the number of up-neighbour regions and up mesh hints. For each, it
    ''' tells apart Nothing, an empty list and a count; Str adds a leading space, which Trim
    ''' removes.
    ''' </summary>
    Public Sub MeshHintsReport()

        Dim nl As String = vbCrLf

        Dim Msg As String = Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg004") & nl

        If Boundaries.UpRegions Is Nothing Then
            Msg &= Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg005") & nl
        Else
            If Boundaries.UpRegions.Count = 0 Then
                Msg &= Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg006") & nl
            Else
                Msg &= Trim(Str(Boundaries.UpRegions.Count)) & Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg007") & nl
            End If

        End If

        If UpHints Is Nothing Then
            Msg &= Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg008") & nl
        Else
            If UpHints.Count = 0 Then
                Msg &= Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg009") & nl
            Else
                Msg &= Trim(Str(UpHints.Count)) & " MeshHints" & nl
            End If

        End If

        Call ShowMessage.ShowMsg(Msg, MsgBoxStyle.Information, Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg010"))

    End Sub

    ''' <summary>
    ''' The three predicates split regions into disjoint kinds: FillRegular True is filled whatever
    ''' MeshConditioner says; otherwise MeshConditioner marks a conditioner and its absence an
    ''' opening.
    ''' </summary>
    Public Function IsOpening() As Boolean

        Return Not FillRegular AndAlso Not MeshConditioner

    End Function

    Public Function IsMeshConditioner() As Boolean

        Return Not FillRegular AndAlso MeshConditioner

    End Function

    Public Function IsFillRegular() As Boolean

        Return FillRegular

    End Function

    'Assgna il brush predefinito del formato alla regione
    Public Overrides Sub AdoptFormatBrush()

        ' Managed filled regions take ObjectBrushAlt for masonry formats and ObjectBrushAlt3 for
        ' other types. Unmanaged filled regions take ObjectBrush, conditioners ObjectBrushAlt2,
        ' and openings the wall's void brush.
        If IsFillRegular() Then
            If IsManaged() Then
                If Format Is Nothing Then
                    Adopt(Format.ObjectBrushAlt)
                Else
                    If Format.FormatType = formatType.MasonryPanel Then
                        Adopt(Format.ObjectBrushAlt)
                    Else
                        Adopt(Format.ObjectBrushAlt3)
                    End If
                End If
            Else
                Adopt(Format.ObjectBrush)
            End If

        ElseIf IsMeshConditioner() Then
            Adopt(Format.ObjectBrushAlt2)
        Else
            Adopt(ParentWall.GeometryRegionVoidNormalBrush)
        End If

    End Sub

    Public Overrides Sub AdoptReinforcementBrush()
        ' The CAM material's brush is used only when overrides exist and CAM is overridden; every
        ' other case falls back to gray.
        If Me.OverridingFeatures Is Nothing Then
            Adopt(Brushes.Gray)
        ElseIf Me.OverridingFeatures.OverrideCAM Then
            Adopt(Me.OverridingFeatures.CAM.ObjectBrush)
        Else
            Adopt(Brushes.Gray)
        End If

    End Sub

    Public Function RegionTypeString(Optional Article As Boolean = False, Optional Capital As Boolean = False) As String

        ' Each of the twelve combinations of kind, Capital and Article compares the first two
        ' letters of the application culture name with its own dictionary entry and returns one of
        ' two dictionary texts. Conditioners are tested before openings, and filled regions take
        ' the last branch.
        If IsMeshConditioner() Then
            If Capital Then
                If Article Then
                    If Left(My.Application.Culture.Name, 2) = Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg011") Then
                        Return Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg012")
                    Else
                        Return Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg013")
                    End If

                Else
                    If Left(My.Application.Culture.Name, 2) = Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg014") Then
                        Return Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg015")
                    Else
                        Return Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg016")
                    End If
                End If
            Else
                If Article Then
                    If Left(My.Application.Culture.Name, 2) = Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg017") Then
                        Return Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg018")
                    Else
                        Return Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg019")
                    End If
                Else

                    If Left(My.Application.Culture.Name, 2) = Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg020") Then
                        Return Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg021")
                    Else
                        Return Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg022")
                    End If
                End If
            End If

        ElseIf IsOpening() Then
            If Capital Then
                If Article Then
                    If Left(My.Application.Culture.Name, 2) = Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg023") Then
                        Return Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg024")
                    Else
                        Return Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg025")
                    End If

                Else
                    If Left(My.Application.Culture.Name, 2) = Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg026") Then
                        Return Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg027")
                    Else
                        Return Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg028")
                    End If
                End If
            Else
                If Article Then
                    If Left(My.Application.Culture.Name, 2) = Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg029") Then
                        Return Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg030")
                    Else
                        Return Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg031")
                    End If
                Else

                    If Left(My.Application.Culture.Name, 2) = Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg032") Then
                        Return Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg033")
                    Else
                        Return Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg034")
                    End If
                End If
            End If
        Else
            If Capital Then
                If Article Then
                    If Left(My.Application.Culture.Name, 2) = Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg035") Then
                        Return Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg036")
                    Else
                        Return Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg037")
                    End If

                Else
                    If Left(My.Application.Culture.Name, 2) = Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg038") Then
                        Return Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg039")
                    Else
                        Return Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg040")
                    End If
                End If
            Else
                If Article Then
                    If Left(My.Application.Culture.Name, 2) = Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg041") Then
                        Return Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg042")
                    Else
                        Return Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg043")
                    End If
                Else

                    If Left(My.Application.Culture.Name, 2) = Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg044") Then
                        Return Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg045")
                    Else
                        Return Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg046")
                    End If
                End If
            End If
        End If

    End Function

    Public Sub UpdateMeshConditionerErrorStates()
        ' Only conditioners go on; the base material is looked up and the result is not kept.
        If Not IsMeshConditioner() Then Exit Sub

        MeshConditionesBaseMaterial()


    End Sub

    ''' <summary>
    ''' Order of resolution: the overriding material, unless IgnoreOverride is set or no override
    ''' exists. Then a filled region returns its masonry format's material, or Nothing for other
    ''' formats. A conditioner returns the same for the first filled, formatted wall region that
    ''' includes it with tolerance 0. Openings, and conditioners with no such region, return
    ''' Nothing.
    ''' </summary>
    Public Function MeshConditionesBaseMaterial(Optional IgnoreOverride As Boolean = False) As MasonryMaterial

        Dim bMaterial As MasonryMaterial = Nothing

        If Not OverridingFeatures Is Nothing AndAlso OverridingFeatures.OverrideMaterial And Not IgnoreOverride Then

            bMaterial = OverridingFeatures.Material

        Else


            If IsFillRegular() Then
                If Format.FormatType = formatType.MasonryPanel Then
                    Return CType(Format, MasonryWallTemplate).MasonryMaterial

                Else
                    Return Nothing
                End If
            ElseIf IsMeshConditioner() Then

                For Each gref As TDBGeometryRegion In ParentWall.Regions
                    If gref.IsFillRegular() AndAlso IsIncludedIn(gref, 0) AndAlso Not gref.Format Is Nothing Then
                        If gref.Format.FormatType = formatType.MasonryPanel Then
                            Return CType(gref.Format, MasonryWallTemplate).MasonryMaterial
                        Else
                            Return Nothing
                        End If
                    End If
                Next

            End If
        End If

        Return bMaterial

    End Function

    Public Sub SetTympanum(h1 As Single, h2 As Single, h3 As Single, b1 As Single, b2 As Single)

        ' Marks the region as tympanum, stores heights and widths, then records a geometry change
        ' and notifies the parent; both ModifiedState and Parent must be set.
        IsTympanum = True
        TympanumGeometry.Sett(h1, h2, h3, b1, b2)

        'Registra la modifica
        ModifiedState.SetModifiedGeometry()
        Parent.SetModified(False, False)

    End Sub

    ''' <summary>
    ''' Returns the four upper tympanum vertices, 0 to 3, measured from the top edge like Draw but
    ''' without the side distances. With the numbers from Draw's example, index 1 gives (150,300).
    ''' Any other index returns Nothing.
    ''' </summary>
    Public Function GetTympanumPoint(i As Integer) As TDBPoint

        Select Case i

            Case 0
                Return New TDBPoint(UpLeft.x, UpLeft.y - TympanumGeometry.Heigth1)
            Case 1
                Return New TDBPoint(UpLeft.x + TympanumGeometry.WidthC1, UpLeft.y - TympanumGeometry.Heigth2)
            Case 2
                Return New TDBPoint(UpLeft.x + TympanumGeometry.WidthC2, UpLeft.y - TympanumGeometry.Heigth2)
            Case 3
                Return New TDBPoint(UpRight.x, UpRight.y - TympanumGeometry.Heigth3)
        End Select

    End Function

    'Indica se la regione è tutta dentro alla Traccia tr
    Public Function IsInTrace(tr) As Boolean

        For Each p As TDBPoint In Points
            If Not p.IsIn(tr, 1) Then Return False
        Next

        Return True


    End Function

    'Indica se la regione è tutta fuori dalla traccia tr
    Public Function IsOutOfTrace(tr) As Boolean

        For Each p As TDBPoint In Points
            If p.IsIn(tr, 1) Then Return False
        Next

        Return True

    End Function

    'Indica se la region è fuori dalla traccia tr
    Public Function IsOutOfTraceNew(tr As Trace) As Boolean

        Dim intersection(16) As Vector2F 'Inizializzato a 16 perchè non sono mai più di 8 (2 per lato della region - 8 per ogni lato della trace)
        Dim Lines As Integer
        Dim el(3) As Vector2F

        'Setto il valore in cui inserisco l'intersezione fra due segmenti
        Dim IsIntersected As Boolean = False

        'Inserisco i valori dei lati della trace
        el(0) = tr.pt1.Point
        el(1) = New Vector2F(tr.pt2.x, tr.pt1.y)
        el(2) = tr.pt2.Point
        el(3) = New Vector2F(tr.pt1.x, tr.pt2.y)

        'Inizializzazione di edgeHolder (array di lati di region, che sarà composto di 4 lati)
        Dim edgeHolder As New TDBEdgeCollection

        For k As Integer = 0 To 3
            Dim li As Integer = k
            ' Index 3 wraps to -1 so that li + 1 closes the polygon: point 3 pairs with point 0.
            If li = 3 Then li = -1
            edgeHolder.Add(New TDBEdge(Parent, Points(k), Points(li + 1)))
        Next

        'Scorro tutti gli edge della region e cerco le intersezioni con i lati della trace
        For Each ed As TDBEdge In edgeHolder
            For k As Integer = 0 To 3
                'Calcolo indice successivo (ii) in cui l'ultimo pt corrisponderà all'indice 0 in modo tale
                'da avere l'edge che chiude il poligono (qui in x,y)
                Dim ii As Integer = k
                ' Same wrap for the trace sides: side 3 runs from el(3) back to el(0).
                If ii = 3 Then ii = -1
                'Controllo se le due figure si intersecano (restituisce punto di intersezione)
                Dim pt As Vector2F = UtilBase.Intersection(ed.p0.Point, ed.p1.Point, el(k), el(ii + 1), IsIntersected, 0.001)
                'Se le figure si intersecano inserisco il punto d'intersezione in un array
                If Not pt Is Nothing Then
                    intersection(Lines) = pt
                    Lines += 1
                End If
            Next
        Next

        'Cerco punti di intersezione distinti e se è così esco e vado a false
        For k As Integer = 0 To Lines - 2
            For ik As Integer = k + 1 To Lines - 1
                ' Both coordinates must differ for the result to become False. Crossings (0,5) and
                ' (10,5) share y and do not count, while (0,0) and (10,5) do.
                If Not intersection(k).x = intersection(ik).x And Not intersection(k).y = intersection(ik).y Then Return False

            Next
        Next

        'controllo se ci sono punti della region che sono entrati nella trace (mentre i lati si toccano)
        For Each pnt As TDBPoint In Points
            ' Strict comparisons with pt1 as lower bound and pt2 as upper, so corners lying
            ' exactly on the trace border do not count.
            If pnt.x < tr.pt2.x And pnt.x > tr.pt1.x And pnt.y < tr.pt2.y And pnt.y > tr.pt1.y Then Return False
        Next

        'controllo se ci sono punti della trace incapsulati dal poligono della region
        For Each p As Vector2F In el
            ' Checks the trace corners against the region's MinX, MaxX, MinY and MaxY extent, also
            ' strictly.
            If p.x < MaxX And p.x > MinX And p.y < MaxY And p.y > MinY Then Return False
        Next

        Return True


    End Function

    'Restituisce lo spessore - funziona solo per le maglie panelli e RC wall
    Public Function GetThickness() As Single

        ' Filled regions take the thickness of a masonry or RC-wall template, or 0 for any other
        ' format. A thickness override replaces it for filled regions and conditioners;
        ' conditioners without one and all openings return 0.
        Dim frmT As Single

        If IsFillRegular() Then
            If TypeOf (Format) Is MasonryWallTemplate Then
                frmT = CType(Format, MasonryWallTemplate).Thickness
            ElseIf TypeOf (Format) Is RCWallTemplate Then
                frmT = CType(Format, RCWallTemplate).Thickness
            Else
                frmT = 0
            End If

            If Not OverridingFeatures Is Nothing AndAlso OverridingFeatures.OverrideThickness Then
                frmT = OverridingFeatures.Thickness
            End If
            Return frmT

        ElseIf IsMeshConditioner() Then
            frmT = 0
            If Not OverridingFeatures Is Nothing AndAlso OverridingFeatures.OverrideThickness Then
                frmT = OverridingFeatures.Thickness
            End If
            Return frmT

        Else
            Return 0 'thickness undefined
        End If

    End Function


    Public Function IsValidTympanum() As Boolean

        ' A tympanum counts as valid only when at least one of its three heights is positive.
        If IsTympanum AndAlso Not TympanumGeometry Is Nothing AndAlso (TympanumGeometry.Heigth1 > 0 Or TympanumGeometry.Heigth2 > 0 Or TympanumGeometry.Heigth3 > 0) Then
            Return True
        Else
            Return False
        End If

    End Function

    Public Function SameWindLoads(r As TDBGeometryRegion) As Boolean

        ' Regions match when EnableWind agrees and their lateral loads match one by one in the
        ' same order; both lists Nothing also match. The same loads in a different order give
        ' False.
        If EnableWind <> r.EnableWind Then Return False

        If LateralLoads Is Nothing And r.LateralLoads Is Nothing Then Return True

        If LateralLoads Is Nothing Xor r.LateralLoads Is Nothing Then Return False
        If Not (LateralLoads.Count = r.LateralLoads.Count) Then Return False

        For i As Integer = 0 To LateralLoads.Count - 1
            If Not LateralLoads(i).IsEqual(r.LateralLoads(i)) Then Return False
        Next

        Return True


    End Function

    ''' <summary>
    ''' Turns a plan opening into four trace-local corners and then replaces Points. Bottom corners
    ''' sit at the plan's lower level plus the opening's elevation, and top corners add H. Example:
    ''' level 300, elevation 90 and H 210 put the bottom at z 390 and the top at 600. The order is
    ''' p0 bottom, p1 bottom, p1 top, p0 top. Trace must be set and op.Parent must be a TDBPlan.
    ''' </summary>
    Public Sub SetPointsFromPlanOpening(op As TDBPlanOpening)

        Dim lower As Single = CType(op.Parent, TDBPlan).GetLevelDown

        'P0
        Dim p0 As TDBPoint
        p0 = Trace.ConvertFromGlobal(New Vector3F(op.p0.x, op.p0.y, lower + op.Elevation))


        'P1
        Dim p1 As TDBPoint
        p1 = Trace.ConvertFromGlobal(New Vector3F(op.p1.x, op.p1.y, lower + op.Elevation))

        'P2
        Dim p2 As TDBPoint
        p2 = Trace.ConvertFromGlobal(New Vector3F(op.p1.x, op.p1.y, lower + op.Elevation + op.H))

        'P3
        Dim p3 As TDBPoint
        p3 = Trace.ConvertFromGlobal(New Vector3F(op.p0.x, op.p0.y, lower + op.Elevation + op.H))


        Points = New TDBPointCollection
        Points.Add(p0)
        Points.Add(p1)
        Points.Add(p2)
        Points.Add(p3)

        ' Refreshes the state that depends on the points after the whole collection has been
        ' swapped.
        UpdateAfterPoints()

    End Sub

    ''' <summary>
    ''' Non-openings return False. An opening returns True at the first associated architrave frame;
    ''' otherwise it reaches the end, where the function's default False is returned.
    ''' </summary>
    Public Function HasArchitrave() As Boolean

        If IsOpening() Then
            If Not AssociatedObjects Is Nothing Then
                For Each o As TDBObject In AssociatedObjects
                    If TypeOf (o) Is TDBGeometryFrame AndAlso CType(o, TDBGeometryFrame).FrameFunction = Frame.FrameFunctionEnum.Architrave Then Return True
                Next
            End If
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Same as HasArchitrave, but any of the three surround frame functions counts: down, side or
    ''' up.
    ''' </summary>
    Public Function HasSurrounding() As Boolean

        If IsOpening() Then
            If Not AssociatedObjects Is Nothing Then
                For Each o As TDBObject In AssociatedObjects
                    If TypeOf (o) Is TDBGeometryFrame AndAlso (CType(o, TDBGeometryFrame).FrameFunction = Frame.FrameFunctionEnum.SurroundDown Or CType(o, TDBGeometryFrame).FrameFunction = Frame.FrameFunctionEnum.SurroundSide Or CType(o, TDBGeometryFrame).FrameFunction = Frame.FrameFunctionEnum.SurroundUp) Then Return True
                Next
            End If
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' True when any associated geometry region has MeshConditioner set; unlike the two checks
    ''' above, it is not limited to openings.
    ''' </summary>
    Public Function HasArchOnTop() As Boolean

        If Not AssociatedObjects Is Nothing Then
            For Each o As TDBObject In AssociatedObjects
                If TypeOf (o) Is TDBGeometryRegion AndAlso CType(o, TDBGeometryRegion).MeshConditioner Then Return True
            Next
        End If
        Return False

    End Function

    Public Function GetArchOnTop() As TDBGeometryRegion

        If Not AssociatedObjects Is Nothing Then
            For Each o As TDBObject In AssociatedObjects
                If TypeOf (o) Is TDBGeometryRegion AndAlso CType(o, TDBGeometryRegion).MeshConditioner Then Return CType(o, TDBGeometryRegion)
            Next
        End If
        Return Nothing

    End Function

    ''' <summary>
    ''' Priority is architrave, then surround, then arch, then none; the text methods below follow
    ''' the same order, each with its own dictionary entries.
    ''' </summary>
    Public Function GetFinishment() As OpeningFinishment.SelectionStateEnum

        If HasArchitrave() Then Return OpeningFinishment.SelectionStateEnum.Architrave
        If HasSurrounding() Then Return OpeningFinishment.SelectionStateEnum.Surround
        If HasArchOnTop() Then Return OpeningFinishment.SelectionStateEnum.Arch
        Return OpeningFinishment.SelectionStateEnum.None

    End Function

    Public Function GetFinishmentText() As String

        If HasArchitrave() Then Return Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg047")
        If HasSurrounding() Then Return Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg048")
        If HasArchOnTop() Then Return Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg049")
        Return Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg050")

    End Function

    Public Function GetArchitraveMenuText() As String

        If HasArchitrave() Then Return Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg051")
        If HasSurrounding() Then Return Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg052")
        If HasArchOnTop() Then Return Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg053")
        Return Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg054")

    End Function

    Public Function GetSurroundingMenuText() As String

        If HasArchitrave() Then Return Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg055")
        If HasSurrounding() Then Return Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg056")
        If HasArchOnTop() Then Return Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg057")
        Return Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg058")

    End Function

    Public Function GetArchOnTopMenuText() As String

        If HasArchitrave() Then Return Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg059")
        If HasSurrounding() Then Return Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg060")
        If HasArchOnTop() Then Return Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg061")
        Return Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg062")

    End Function

    Public Function GetRemoveMenuText() As String

        If HasArchitrave() Then Return Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg063")
        If HasSurrounding() Then Return Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg064")
        If HasArchOnTop() Then Return Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg065")
        Return Language.GetFromDictionary("TDBGeometryRegion", "TDBGeometryRegion_Msg066")

    End Function

    ''' <summary>
    ''' Removes only the first finishment kind found in the priority order architrave, surround,
    ''' arch.
    ''' </summary>
    Public Sub RemoveFinishment()

        If HasArchitrave() Then
            RemoveArchitrave()
        ElseIf HasSurrounding() Then
            RemoveSurrounding()
        ElseIf HasArchOnTop() Then
            RemoveArchOnTop()
        End If

    End Sub

    ''' <summary>
    ''' Sets Finishment to Nothing, then removes each associated architrave frame through the parent
    ''' wall. The loop walks from the last index down, so if removal also drops an entry from
    ''' AssociatedObjects, the remaining indices stay valid.
    ''' </summary>
    Public Sub RemoveArchitrave()

        Finishment = Nothing
        If Not AssociatedObjects Is Nothing Then
            For i As Integer = AssociatedObjects.Count - 1 To 0 Step -1
                If TypeOf (AssociatedObjects(i)) Is TDBGeometryFrame Then
                    Dim fr As TDBGeometryFrame = CType(AssociatedObjects(i), TDBGeometryFrame)
                    If fr.FrameFunction = Frame.FrameFunctionEnum.Architrave Then
                        ParentWall.RemoveFrame(fr)
                    End If
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Same as RemoveArchitrave, but it removes frames with any of the three surround functions.
    ''' </summary>
    Public Sub RemoveSurrounding()

        Finishment = Nothing

        If Not AssociatedObjects Is Nothing Then
            For i As Integer = AssociatedObjects.Count - 1 To 0 Step -1
                If TypeOf (AssociatedObjects(i)) Is TDBGeometryFrame Then
                    Dim fr As TDBGeometryFrame
                    fr = CType(AssociatedObjects(i), TDBGeometryFrame)
                    If fr.FrameFunction = Frame.FrameFunctionEnum.SurroundDown Or fr.FrameFunction = Frame.FrameFunctionEnum.SurroundSide Or fr.FrameFunction = Frame.FrameFunctionEnum.SurroundUp Then
                        ParentWall.RemoveFrame(fr)
                    End If

                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Removes every associated geometry region through the parent wall, whether or not it is a
    ''' conditioner, and sets Finishment to Nothing.
    ''' </summary>
    Public Sub RemoveArchOnTop()

        Dim rg As TDBGeometryRegion

        Finishment = Nothing
        If Not AssociatedObjects Is Nothing Then
            For i As Integer = AssociatedObjects.Count - 1 To 0 Step -1
                If TypeOf (AssociatedObjects(i)) Is TDBGeometryRegion Then
                    rg = CType(AssociatedObjects(i), TDBGeometryRegion)
                    ParentWall.RemoveGeometryRegion(rg)

                End If
            Next
        End If

    End Sub
    ''' <summary>
    ''' Same priority order as RemoveFinishment, but it dispatches to the second set of removers.
    ''' </summary>
    Public Sub RemoveFinishment2()

        If HasArchitrave() Then
            RemoveArchitrave2()
        ElseIf HasSurrounding() Then
            RemoveSurrounding2()
        ElseIf HasArchOnTop() Then
            RemoveArchOnTop2()
        End If

    End Sub

    ''' <summary>
    ''' Behaves like RemoveArchitrave: it sets Finishment to Nothing and removes architrave frames
    ''' through the parent wall.
    ''' </summary>
    Public Sub RemoveArchitrave2()

        Finishment = Nothing
        If Not AssociatedObjects Is Nothing Then
            For i As Integer = AssociatedObjects.Count - 1 To 0 Step -1
                If TypeOf (AssociatedObjects(i)) Is TDBGeometryFrame Then
                    Dim fr As TDBGeometryFrame = CType(AssociatedObjects(i), TDBGeometryFrame)
                    If fr.FrameFunction = Frame.FrameFunctionEnum.Architrave Then
                        ParentWall.RemoveFrame(fr)
                    End If
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Behaves like RemoveSurrounding: it sets Finishment to Nothing and removes the three surround
    ''' frame kinds through the parent wall.
    ''' </summary>
    Public Sub RemoveSurrounding2()

        Finishment = Nothing

        If Not AssociatedObjects Is Nothing Then
            For i As Integer = AssociatedObjects.Count - 1 To 0 Step -1
                If TypeOf (AssociatedObjects(i)) Is TDBGeometryFrame Then
                    Dim fr As TDBGeometryFrame = CType(AssociatedObjects(i), TDBGeometryFrame)
                    If fr.FrameFunction = Frame.FrameFunctionEnum.SurroundDown Or fr.FrameFunction = Frame.FrameFunctionEnum.SurroundSide Or fr.FrameFunction = Frame.FrameFunctionEnum.SurroundUp Then
                        ParentWall.RemoveFrame(fr)
                    End If

                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Unlike RemoveArchOnTop, this takes the associated regions out of Trace.Regions directly
    ''' instead of going through the parent wall.
    ''' </summary>
    Public Sub RemoveArchOnTop2()

        Dim rg As TDBGeometryRegion

        Finishment = Nothing
        If Not AssociatedObjects Is Nothing Then
            For i As Integer = AssociatedObjects.Count - 1 To 0 Step -1
                If TypeOf (AssociatedObjects(i)) Is TDBGeometryRegion Then
                    rg = CType(AssociatedObjects(i), TDBGeometryRegion)
                    Trace.Regions.RemoveObj(rg)
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Returns the first other filled region of the same trace whose rectangle holds every corner
    ''' of this one, or Nothing; the GoTo jumps to the next candidate as soon as one corner falls
    ''' outside.
    ''' </summary>
    Public Function FindContainingRegion() As TDBGeometryRegion

        For Each r As TDBGeometryRegion In Trace.Regions
            If Not r Is Me AndAlso r.IsFillRegular Then
                For j As Integer = 0 To Points.Count - 1
                    If Points(j).IsInRectangle(r) = False Then GoTo nextRegion
                Next
                Return r
            End If
nextRegion:
        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' The value that is set is kept in Name_.
    ''' </summary>
    Public Overrides Property Name As String
        Get
            Return Name_

        End Get
        Set(value As String)
            Name_ = value

        End Set
    End Property

    ''' <summary>
    ''' DirStab becomes the trace's GetNormal when both side tests pass, and the trace's Normal in
    ''' every other case. The method itself returns Normal whichever branch ran.
    ''' </summary>
    Public Function GetDirStab() As Vector2F

        Dim normal As Vector2F = Trace.Normal.GetAsVector2F

        If Trace.test_side(False, normal) AndAlso Trace.test_side(True, normal) Then
            DirStab = Trace.GetNormal.GetAsVector2F
        ElseIf Trace.test_side(False, normal) Then
            DirStab = normal
        ElseIf Trace.test_side(True, normal) Then
            DirStab = normal
        Else
            DirStab = normal
        End If

        Return normal

    End Function

    ''' <summary>
    ''' Horizontal offset of corner 0 from the trace origin, or 0 without a trace. Example: corner x
    ''' 250 and pt1.x 100 give 150.
    ''' </summary>
    Public Function GetDistance() As Single

        If Trace Is Nothing Then Return 0

        Return Points(0).x - Trace.pt1.x

    End Function

    ''' <summary>
    ''' Width measured from corner 0 to corner 1, which is the bottom edge once SortPoints has run.
    ''' </summary>
    Public Function GetB() As Single

        Return DistanceBetween(Points(0).Point, Points(1).Point)

    End Function

    ''' <summary>
    ''' Height measured from corner 0 to corner 3, the left edge in SortPoints order.
    ''' </summary>
    Public Function GetH() As Single

        Return DistanceBetween(Points(0).Point, Points(3).Point)

    End Function

    ''' <summary>
    ''' Vertical offset of corner 0 from the trace origin, or 0 without a trace.
    ''' </summary>
    Public Function GetElevation() As Single

        If Trace Is Nothing Then Return 0

        Return Points(0).y - Trace.pt1.y

    End Function

    Public Function IsArch() As Boolean

        ' An arch is a conditioner whose local mesh has the Arch purpose.
        If MeshConditioner AndAlso Not LocalMesh Is Nothing AndAlso LocalMesh.Purpose = LocalMesh.PurposeEnum.Arch Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Puts four corners in the order lower-left, lower-right, upper-right, upper-left. It reads
    ''' the direction of edge 0-3 in y and edge 0-1 in x, using the opposite edge when one is 0.
    ''' Example: (100,0), (0,0), (0,50), (100,50) give dy 50 and dx -100 and become (0,0), (100,0),
    ''' (100,50), (0,50). Regions without exactly four points are left alone.
    ''' </summary>
    Public Sub SortPoints()

        'Void Region
        If Points.Count <> 4 Then Exit Sub

        Dim pts(3) As TDBPoint

        ' Copies are taken first because Assign overwrites the original point objects in place.
        For i As Integer = 0 To 3
            pts(i) = New TDBPoint(Points(i))
        Next

        Dim dy01 As Single = pts(3).y - pts(0).y
        If dy01 = 0 Then dy01 = pts(2).y - pts(1).y
        Dim dx01 As Single = pts(1).x - pts(0).x
        If dx01 = 0 Then dx01 = pts(2).x - pts(3).x

        If dy01 < 0 AndAlso dx01 < 0 Then

            Points(0).Assign(pts(2))
            Points(1).Assign(pts(3))
            Points(2).Assign(pts(0))
            Points(3).Assign(pts(1))
        ElseIf dy01 < 0 AndAlso dx01 > 0 Then

            Points(0).Assign(pts(3))
            Points(1).Assign(pts(2))
            Points(2).Assign(pts(1))
            Points(3).Assign(pts(0))
        ElseIf dy01 > 0 AndAlso dx01 < 0 Then

            Points(0).Assign(pts(1))
            Points(1).Assign(pts(0))
            Points(2).Assign(pts(3))
            Points(3).Assign(pts(2))
        ElseIf dy01 > 0 AndAlso dx01 > 0 Then
            For i As Integer = 0 To 3
                Points(i).Assign(pts(i))
            Next

        Else

            ' Fallback when the edge directions give no clear case: the two lowest-x points form
            ' the left side and the other two the right, each ordered by y. This branch puts the
            ' copied point objects into Points instead of assigning into the existing ones.
            Dim lst = pts.OrderBy(Function(p) p.x).Select(Function(p) p).ToList
            If lst(0).y < lst(1).y Then
                Points(0) = lst(0)
                Points(3) = lst(1)
            Else
                Points(0) = lst(1)
                Points(3) = lst(0)
            End If
            If lst(2).y < lst(3).y Then
                Points(1) = lst(2)
                Points(2) = lst(3)
            Else
                Points(1) = lst(3)
                Points(2) = lst(2)
            End If
        End If

    End Sub

    Public Function GetUndoInfo(PreFilteringContext As PreFilterContextEnum) As String

        ' Labels the region by kind with its min-min and max-max corners; a missing corner shows
        ' as an empty string.
        Dim p0 As TDBPoint = Points.GetMinMin
        Dim p1 As TDBPoint = Points.GetMaxMax
        Dim s_p0 As String
        If p0 Is Nothing Then s_p0 = "" Else s_p0 = p0.ToString
        Dim s_p1 As String
        If p1 Is Nothing Then s_p1 = "" Else s_p1 = p1.ToString

        ' In the opening-only context, any region that is not an opening returns Nothing, the
        ' function's default.
        If PreFilteringContext = PreFilterContextEnum.OnlyOpening Then
            If IsOpening() Then GetUndoInfo = "Apertura - [" & s_p0 & "; " & s_p1 & "]"
        Else
            If IsFillRegular() Then
                GetUndoInfo = "Regione piena - [" & s_p0 & "; " & s_p1 & "]"
            ElseIf IsOpening() Then
                GetUndoInfo = "Apertura - [" & s_p0 & "; " & s_p1 & "]"
            ElseIf MeshConditioner Then
                Dim str As String = "Rinf/Ammal - "

                ' Conditioners with an arch local mesh get the arch label instead of the general
                ' conditioner label.
                If IsArch() Then str = "Arco - "

                GetUndoInfo = str & "[(" & s_p0 & "; " & s_p1 & "]"

            End If

        End If

    End Function

End Class
