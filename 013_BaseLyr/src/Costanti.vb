Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports Microsoft.Office.Interop

''' <summary>
''' DoNotModify is 0, so a new or unassigned variable of this type means no change to the mesh.
''' </summary>
Public Enum MeshOperationType
    DoNotModify = 0
    MakeFull = 1
    MakeVoid = 2
    SetToBackup = 3
    ' Names TDBPlanLine and TDBPlan use for the same operations.
    None = DoNotModify
    Normal = DoNotModify
    Full = MakeFull
    AsFull = MakeFull
    ADD = MakeFull
    Void = MakeVoid
    AsVoid = MakeVoid
    InteractiveBackup = SetToBackup
    _3DM_operazioni_maglia_void = MakeVoid
    _3DM_operazioni_maglia_void_su_muro = SetToBackup
    _3DM_operazioni_maglia_draw_Mesh_bianca_se_non_ci_sono_pannelli = DoNotModify
End Enum

''' <summary>
''' Values are explicit and jump from 5 to 10. Keep existing numbers when adding modes, because code
''' that stores or compares them as integers depends on them.
''' </summary>
Public Enum ModeOfUseEnum
    SelectByClick = 1 '         'Seleziona singolo oggetto col mouse 
    SelectByRect = 2 '          'Seleziona più oggetti con rettangolo. Per il momento questo è tutto quello che facciamo e poi dobbiamo obbligatoriamente tornare a pointer

    EditObject = 3 'attivato un tool di editing

    PasteFormat = 4 '           'Trasmetti bordi, bacchette ecc

    MisureDistance = 5 ' Per misurare le distanze con il righello
    DesignGuideLine = 10 '      'Uno oppure più click, POi torna a pointer
    DesignLineaDiPianta = 11 '  'Uno oppure più click, poi torna a pointer

    DesignOpening = 12 '        'Uno oppure più click, poi torna a pointer
    DesignFrame = 13 '			    'Disegna nuovi telai
    DesignColumn = 14 '         'Disegna nuovi pilastri
    DesignSolaioPoligonale = 15 '       'Disegna nuovi solai poligonali
    DesignRectangle = 16 '   'Disegna un rettangolo. Chiede input e poi torna in modalità pointer
    DesignSolaioRect = 17 '    'Disegna nuovi solai rettangolari
    DesignBeam = 18 '           'Disegna nuova trave di fondazione
    DesignReinforcementDamage = 19 'Disegna nuova riparazione del muro
    DesignTraceWB = 20 '          'Disegna traccia WB
    DesignTraceWB4Click = 21 '          'Disegna traccia WB con quattro click
    DesignMeshLine = 22 'Mesh Fem Design di un Elemento Mesh

    DesignMeshLink = 23 '  'Collegamento tra nodi lungo un collegamento

    StrechObject = 24 '    'Cambia dimensione muro/solaio (che va selezionato
    StrechObjectRect = 25 'Cambia dimensiona solaio rettangolare
    StrechPolyObject = 26 'Cambia dimensiona solaio poligonale

    MoveObject = 27 '       'Muove asta o muro.  P.E.
    RotateObject = 28 ' Ruota un oggetto selezionato secondo una manopola

    DesignPointLoad = 29 '  'Disegna un carico puntuale

    DesignLineLoad = 30 ' 'Agginge una lineload
    DesignCorner = 31 '' Disengna un Corner di un solaio
    DesignReferenceLine = 32 ' Disengna una Reference Line
    UndoRedo = 33 ' per annullare lo sposataemnto

    Wallnavigator = 34 'Abilita la modalità del WallNavigator, quindi accetta il click del muro da navigare
    DesignLineFoundation = 35 ' Disengo una trave a platea
    BreakObject = 36 ' break di un elemento
    DesignPiers = 37
    CopyObject = 38 ' Copylines
    DesignPointDisp = 39
    ' Modes of 001's plan and wall editors (frmPlanBuilder2, CoordinateContainerControl2), set by their tools and read by their handlers
    AdvancedTexturing = 100
    Altezza = 101
    Assign = 102
    BeamEditorByFloor = 103
    CADTool = 104
    CheckOut = 105
    ClosedFrameBuild = 106
    colorCriterion = 107
    ColorTempLayout = 108
    ColumnBuild = 109
    CopyAndMove = 110
    create_BeamPlane = 111
    create_ColumnLevels = 112
    create_ColumnPlane = 113
    create_FloorPlane = 114
    create_FrameLevels = 115
    CreateCopy = 116
    Cuts = 117
    design_Wall = 118
    DesignArrow = 119
    DesignBezier = 120
    designByrectangularSelection = 121
    DesignCircle = 122
    DesignIfcSpace = 123
    DesignObject = 124
    DesignPlanes = 125
    DesignPlineMd = 126
    DesignPoint = 127
    DesignRectMdCentered = 128
    DesignRectMultiplaFill = 129
    DesignSolaio4 = 130
    designSolaioRectBRS = 131
    DesignSolaioRectMultiplaFill = 132
    DesignWallsWithMasonry = 133
    DesignWallsWithMasonrynew = 134
    DesignWallsWithSteel = 135
    DesignWallsWithWood = 136
    DragLine = 137
    DRAW = 138
    draw_Wall_Plane = 139
    DrawLineTapeMeasure = 140
    DrawParallelLine = 141
    DrawPlanArc = 142
    DRAWPLANLine = 143
    DrawPlanLineDimensioning = 144
    DrawPlanLineDimensioningAngular = 145
    DrawPlanLineExtension = 146
    DrawPlanLineInsideFloor = 147
    DrawPlanLineOffset = 148
    DRAWPLANLineRectangle = 149
    DrawPlanLineWithAngleConstraint = 150
    DRAWPLANPoint = 151
    DrawPlanPolygon = 152
    DrawPlanPolygonHole = 153
    DrawTwinWalls = 154
    DrawTwinWallsCut = 155
    DrawWallFromSectionLine = 156
    EditDraw = 157
    FillRegion = 158
    Filter = 159
    Find = 160
    FloorPlanBuild = 161
    FloorSelect = 162
    FrameBuild = 163
    ImportEntityDrawing = 164
    ImportWallsFromDWG = 165
    LayoutCameraSetting = 166
    LoadSpanSelectTemplate = 167
    MeasureArea = 168
    MK_AddElement = 169
    MK_SnapOnLine = 170
    modeGenerateSimpleBody = 171
    ModeOfUseEnum_B_Build_WallBuilder2 = 172
    MoveLine = 173
    Multiple = 174
    PB_WB_WallTraceandHeight = 175
    PipelineSurface = 176
    PointLoadEdition = 177
    PointSupport = 178
    postprocess1 = 179
    RegionReinforcement = 180
    RegionToBox = 181
    ScaleRefElements = 182
    SetMeshSection = 183
    SketchCurtainWall = 184
    Softsurface = 185
    StrechModeByweb = 186
    StretchAndMoveElement = 187
    TabellaF = 188
    TDBCatene = 189
    UniFilar = 190
    Visual = 191
    WallCut = 192
    WallSelectTemplate = 193
    WB_SplitDrawLine = 194
    WB_SplitDrawReplaceCertMu = 195
    WithdrawEntityDrawing = 196
    XRefObject = 197
    Zoom = 198
    ZoomWindow = 199
End Enum

Public Enum FrameOperationType
    DoNotModifyNowIsVarious = 0
    MakeFull = 1
    MakeVoid = 2
    DoNotModifyNowIsFull = 3
    DoNotModifyNowIsVoid = 4
    ''' <summary>
    ''' No member has the value 5. Make is 6.
    ''' </summary>
    Make = 6 'Imposto il nuovo modulo e pareti opposte allo stato iniziale
    ' Names TDBPlanLine and TDBPlan use. None, Full and Void are the states above; the others are
    ' states of their own.
    None = DoNotModifyNowIsVarious
    Full = MakeFull
    AsFull = MakeFull
    [SET] = MakeFull
    Void = MakeVoid
    AsVoid = MakeVoid
    InteractiveBackup = 7
    Ignore = 8
    Remove = 9
    WindBracing = 10
    InsideMasonry = 11
    AsStar = 12
    AsHole = 13
    ' The three states in which a line carries its frame (Full, InteractiveBackup, Ignore).
    _3DM_operazioni_frame_Make_Frame_da_frames = MakeFull
    _3DM_operazioni_frame_Spazzatura_Di_Default = InteractiveBackup
    _3DM_operazioni_frame_Draw_Frame_solo_linea = Ignore
End Enum


''' <summary>
''' Il nodo è vincolato o no?
''' </summary>
Public Enum NodeAmmorsEnum
    ''' <summary>
    ''' Auto is the default value 0.
    ''' </summary>
    Auto = 0    'Si deduce dalla presenza di elementi finiti
    Yes = 1     'ammorsato
    No = 2      'non ammorsato - solo appoggiato
End Enum

''' <summary>
''' Il vincolo, se presente, è fisso o può manifestare spostamento?
''' </summary>
Public Enum IsDispEnum
    Null = 0     'no displacement
    Disp = 1     'Displaceable joint
    Force = 2    'Elastic joint, to which applied equivalent forces instead of using EF
End Enum


'Modo di usare il pannello
Public Enum MultiButtonPurposeType
    None = 0 'non è impostato
    BasePointOrigin = 1 'Per dare un punto di origine esterno
    CopyHere = 2 'Abilita il ciclo di copia in sequensa
    EditDimension = 3 'Editing della dimensione minima
End Enum

Public Enum InsertPointType
    DownLeft = 0
    DownRight = 1
    ''' <summary>
    ''' The value 2 is not used: UpLeft is 3 and UpRight is 4.
    ''' </summary>
    UpLeft = 3
    UpRight = 4
    ' Read by 001_3DMacroUI (CoordinateContainerControl2)
    Center = 2
End Enum


Public Enum SnapTypeEnum
    None = 0 'non desidera alcune snap
    EndPoint = 1 'End point del singolo entità
    MidlePoint = 2 'Mid point del singolo entità
    IntersectionPoint = 3  'Intesezione tra due entità
    NearPoint = 4   'Punto generico sull'entità
    PerpendicularPoint = 5
    Ortho = 6
    ' Read by 001_3DMacroUI (plan editor snaps)
    GRID = 7
    Parallel = 8
    Traces = 9
End Enum


''' <summary>
''' Values are implicit (0, 1, 2) and follow increasing severity. Inserting a member shifts every
''' value after it.
''' </summary>
Public Enum DebugLevel
    NORMAL
    WARNING
    CRITICAL
    ' Other names callers give the same three levels.
    Info = NORMAL
    [Debug] = NORMAL
    Debugging = NORMAL
    Debug_Info = NORMAL
    Config = NORMAL
    Developer = NORMAL
    Production = NORMAL
    OnlyLogFile = NORMAL
    Low = NORMAL
    MINIMAL = NORMAL
    None = NORMAL
    Level0 = NORMAL
    I = NORMAL
    Alert = WARNING
    [Error] = CRITICAL
    Errors = CRITICAL
    Err = CRITICAL
    E = CRITICAL
    Error_ = CRITICAL
    ErrorCatch = CRITICAL
    Exception = CRITICAL
    Exception_Catched_SigleLine = CRITICAL
    FatalError = CRITICAL
    Catastrophic = CRITICAL
    Criticals = CRITICAL
    Red = CRITICAL
    Level2 = CRITICAL
End Enum


Public Enum FrameConfigurationEnum
    NoFrames = 0
    Irregular = 1 'non c'è più una struttura telaio evidente
    Beams = 2 'aste
    Frames = 3 'telai isostatici
    BeamsOrth = 4
    FramesOrth = 5 'telai isostatici disposti ortogonalmente
    ' Frame layouts the out-of-plane form derives and shows.
    Parallel = 6
    ParallelAboveConstraints = 7
    Perpendicular = 8
    Diagonals = 9
    Truss = 10
    WithTruss = 11
    RoofTrussWithTruss = 12
    RoofTrussWithOutTruss = 13
    ending_floor = 14
    starting_ground_floor = 15
    starting_first_floor = 16
    ending_ground_floor = 17
    infill_floorfloor = 18
    unique_roof = 19
End Enum

Public Enum PurposeType
    NewInput = 0
    Edit = 1
    ' Read by 001_3DMacroUI (FormatToolUserControl)
    CAD = 2
End Enum

Public Enum SolutionType
    SloveWithO2K = 0
    SaveAndSolveWithSeismic = 1
End Enum


Public Enum ConnectionType
    Fillet = 0
    Risega = 1
End Enum


''' <summary>
''' Forma di imbarellamento, cioè angolazione rispetto a ortogonale
''' </summary>
Public Enum PlumbingType
    ''' <summary>
    ''' None is -1, so a variable left at its default value 0 holds DoublePlumbing, not None.
    ''' </summary>
    None = -1
    DoublePlumbing = 0
    ColumnPlumbing = 1
    LinePlumbing = 2
    RectPlumbing = 3
End Enum

Public Enum PlanLineClassificationEnum
    ''' <summary>
    ''' DoNotModify is -1. The default value 0 is StandAlone.
    ''' </summary>
    DoNotModify = -1
    StandAlone = 0
    PerimetralLeft = 1
    PerimetralRight = 2
    Internal = 3
    ' Side(s) of the line whose mechanisms are checked, and the restraint cases of the line.
    BothSides = 10
    OnlyLeftLine = 11
    OnlyRightLine = 12
    Undefined = 13
    Abutment = 14
    WithRestraints = 15
    Isolated = 16
    WithDiagonal = 17
    ' Classes TDBPlanLine.CombineClassification combines: IsIn yields to any other, IsNotUsed wins.
    IsUndefined = Undefined
    IsNotUsed = 20
    IsIn = 21
    ' Classes of a trace by the restraining walls that meet it (Trace.Classify, combined over the
    ' traces above and below): on its internal face, its external face, both, or a peak. A wall
    ' with internal and external traces is interasse.
    internalface = Internal
    externalface = 22
    external = externalface
    both = 23
    interasse = both
    peak = 24
End Enum

Public Enum KinematicsEnum
    NoKin
    KinLeft
    KinRight
    ' Other names the out-of-plane forms use for the same three values.
    None = NoKin
    Left = KinLeft
    Right = KinRight
    LeftVerse = KinLeft
    SINISTRO = KinLeft
    DESTRO = KinRight
End Enum

Public Enum PlanLinesLocationEnum
    CurrentLevel = 0
    Above = 1
    Below = 2
End Enum

Public Enum KinematicsStrategyEnum
    Minimum
    DeltaZ
    SINGLE_STOREY
End Enum

Public Enum WindExpositionEnum
    NoWind = 0
    Both = 1
    Left = 2
    Right = 3
    ' Names TDBPlanLine uses: wind on no face, on both, on face A only, on face B only.
    NotDefined = NoWind
    SectionAB = Both
    SectionA = Left
    SectionB = Right
End Enum

Public Enum ReportTopic
    ''' <summary>
    ''' Values are implicit, from 0 to 4 in declaration order. Reordering members changes their
    ''' numbers.
    ''' </summary>
    Report 'Si scrive il testo del report (per ora lo metto come prima tabella)
    InputTables 'Si scrivono le tabelle di input
    OutputTables 'Si scrivono le tabelle di output
    ReportGeo
    GeoTables
End Enum

Public Enum TipoMuroDalterenEnum
    MuraturaPietra = 0
    MuraturaMattoni = 1
    MuraturaSacco = 2
    MuraturaCiottoli = 3
    DaMuraturaSottostante = 4
    ' The same five simplified wall types under the names FibersTemplate uses.
    SaccoPietra = MuraturaPietra
    SaccoMattonipieni = MuraturaMattoni
    SaccoMurariosconnesso = MuraturaSacco
    SaccoCiottoliondulati = MuraturaCiottoli
    MuroSottostante = DaMuraturaSottostante
    ' Wall types of the regulations' masonry typologies and of the reinforcement rules.
    NONDEFINITO = -1
    Omogeneo = 5
    AMacceteria = 6
    CiottoliSbozzati = 7
    PietraLavorata = 8
    PietraRegolare = 9
    PietrameDisordinato = 10
    Fibrene = 11
    BuonaTessitura = 12
    MultiStrato_PietraArrotondata_Sfalsato = 13
    GeneralDalteRen = 14
    Nessuno = 15
    All = 16
    AllButDiagonals = 17
    OnlyInnerVertifals = 18
    OnlyReinforcedInjectionsGrid = 19
End Enum


''' <summary>
''' Ok is 0, so a variable that was never assigned reads as Ok rather than NotChecked.
''' </summary>
Public Enum CheckOkEnum
    Ok = 0
    No = 1
    NotChecked = 2
    NotOK = No
End Enum


'Tipo di bottoni su un messaggio box
Public Enum ShowMsgButtons
    OkOnly = 0
    ContinueCancel = 1
    YesNo = 2
    YesNoCancel = 3
End Enum

''' <summary>
''' Numbering is zero-based: the first button is 0.
''' </summary>
Public Enum ShowMsgDefaultButton
    Button1 = 0
    Button2 = 1
    Button3 = 2
End Enum

Public Enum ProClassifyEnum
    None = 0
    Left = 1
    Right = 2
    ' The side of a point against a line's normal that TDBPlanLine and Trace classify: on the
    ' line, on the minus side, on the plus side.
    IsIn = None
    IsMinus = Left
    IsPlus = Right
    ProClassifyBayonet = IsMinus
    ProClassifyPoligonArea = IsPlus
End Enum
