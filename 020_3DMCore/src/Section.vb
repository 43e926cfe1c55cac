' Represents one frame cross-section and answers questions about it: area, inertia, section
' moduli, plastic limits, curvatures, shear resistance, drawing and persistence. Geometry comes
' from the imported library values when Imported is set, and otherwise from the Shape object,
' which is called back with this section so it can read Dimensions and the reinforcement sets.
' Plastic moments, curvatures and N limits are filled by UpdateNMVProperties, which uses the
' shared frmSectionBuilder through NMProperties_numeric or GenerateInteractionDominia. Shear
' limits are filled by UpdateVr. Serialize writes tagged fields that inSerialize reads in any
' order until the closing bracket, and it rebuilds regions and reinforcement only at that bracket.
' SetShape must run before anything that reads regions, vertices or rebar sets.
Imports System.Math
Imports BaseLyr
Imports lang3dm
Imports lang3dm.Language
Imports ThemeManagementUI.ShowMessage

''' <summary>
''' Shape-specific geometry lives in the SectionShape object, whose methods all take this section as
''' an argument, while the per-instance data (dimensions, materials, reinforcement, computed limits)
''' lives here.
''' </summary>
Public Class Section
    Inherits PastableFormat
    ''' <summary>
    ''' Values are persisted as integers (CInt on write, GetInteger on read), so renumbering them
    ''' would change the meaning of saved files. Draw, ComputeVrr, GetAreaAng and
    ''' ReinforcementeToBending all branch on this value.
    ''' </summary>
    Enum ReinforcementTypeEnum As Integer
        Fiber = 0
        CAM = 1
        Calastrellature = 2
        Nessuno = 3
    End Enum
    ''' <summary>
    ''' Every persisted field has its own tag byte. inSerialize dispatches on the tag, so fields may
    ''' arrive in any order, but each tag must stay unique and keep its value, and an unknown tag
    ''' raises Error 200 while loading.
    ''' </summary>
    Private Const BFILE_SHAPE As Byte = 11
    Private Const BFILE_MATERIAL As Byte = 12
    Private Const BFILE_DIMENSIONS As Byte = 13
    Private Const BFILE_REGIONS As Byte = 14
    Private Const BFILE_PLASTICMOMENT2POS As Byte = 15
    Private Const BFILE_PLASTICMOMENT3POS As Byte = 16
    Private Const BFILE_PLASTICMOMENT2NEG As Byte = 17
    Private Const BFILE_PLASTICMOMENT3NEG As Byte = 18
    Private Const BFILE_PLASTICNORMALPOS As Byte = 19
    Private Const BFILE_PLASTICNORMALNEG As Byte = 20
    ''' <summary>
    ''' Read and discarded by inSerialize so the stream stays aligned; Serialize never writes this
    ''' tag.
    ''' </summary>
    Private Const BFILE_CONSTANTN As Byte = 21
    ''' <summary>
    ''' Read into NMVAssigned, which decides whether UpdateNMVProperties recomputes anything.
    ''' </summary>
    Private Const BFILE_NMASSIGNED As Byte = 22
    ''' <summary>
    ''' Like BFILE_CONSTANTN, read only to skip its integer payload.
    ''' </summary>
    Private Const BFILE_NMINTERACTION As Byte = 23
    Private Const BFILE_MATERIALREBARS As Byte = 24
    Private Const BFILE_REBARSETS As Byte = 25
    ''' <summary>
    ''' One string per rebar set follows BFILE_REBARSETS; the strings are buffered and applied to
    ''' the rebar sets only when the closing bracket is reached.
    ''' </summary>
    Private Const BFILE_REBARSETSTRING As Byte = 26
    Private Const BFILE_COMPOSITE As Byte = 27
    ''' <summary>
    ''' Read and discarded, never written.
    ''' </summary>
    Private Const BFILE_UPDATECONSTANTN As Byte = 28
    Private Const BFILE_IMPORTED As Byte = 29
    Private Const BFILE_IMPORTEDAREA As Byte = 30
    Private Const BFILE_IMPORTEDI2 As Byte = 31
    Private Const BFILE_IMPORTEDI3 As Byte = 32
    Private Const BFILE_IMPORTEDW2Pos As Byte = 33
    Private Const BFILE_IMPORTEDW3Pos As Byte = 34
    Private Const BFILE_IMPORTEDW2Neg As Byte = 35
    Private Const BFILE_IMPORTEDW3neg As Byte = 36
    Private Const BFILE_IMPORTEDZ2Pos As Byte = 37
    Private Const BFILE_IMPORTEDZ3Pos As Byte = 38
    Private Const BFILE_IMPORTEDZ2Neg As Byte = 39
    Private Const BFILE_IMPORTEDZ3Neg As Byte = 40
    Private Const BFILE_IMPORTEDH As Byte = 41
    Private Const BFILE_IMPORTEDB As Byte = 42
    Private Const BFILE_IMPORTEDTw As Byte = 43
    Private Const BFILE_IMPORTEDTf As Byte = 44
    Private Const BFILE_IMPORTEDD As Byte = 45
    Private Const BFILE_IMPORTEDCODE As Byte = 46
    ''' <summary>
    ''' The double-profile tags describe a second copy of the profile: whether it exists, on which
    ''' axis, at what gap and on which side.
    ''' </summary>
    Private Const BFILE_DOUBLEPROFILE As Byte = 47
    Private Const BFILE_DOUBLEPROFILE_DIRECTION As Byte = 48
    Private Const BFILE_DOUBLEPROFILE_DISTANCE As Byte = 49
    Private Const BFILE_CHIY2Pos As Byte = 50
    Private Const BFILE_CHIY3Pos As Byte = 51
    Private Const BFILE_CHIY2Neg As Byte = 52
    Private Const BFILE_CHIY3Neg As Byte = 53
    Private Const BFILE_CHIU2Pos As Byte = 54
    Private Const BFILE_CHIU3Pos As Byte = 55
    Private Const BFILE_CHIU2Neg As Byte = 56
    Private Const BFILE_CHIU3Neg As Byte = 57
    Private Const BFILE_STIRRUPSETS As Byte = 58
    Private Const BFILE_ASSOCIATETEMPLATE As Byte = 59
    Private Const BFILE_EAMULTIPLIER As Byte = 60
    Private Const BFILE_EIMULTIPLIER As Byte = 61
    Private Const BFILE_MATERIALFIBER As Byte = 62
    Private Const BFILE_FLEXURAL_INFINITEDUCTILITY As Byte = 63
    Private Const BFILE_SHEAR_INFINITERESISTANCE As Byte = 64
    Private Const BFILE_DOUBLEPROFILE_INVERT As Byte = 65
    Private Const BFILE_REINFORCEMENT_TYPE As Byte = 66
    Private Const BFILE_FIBERTEMPLATE As Byte = 67
    ''' <summary>
    ''' Count of the fiber sets that follow; each set is then a run of DATA0 to DATA6 tags.
    ''' </summary>
    Private Const BFILE_FIBERSETS_COUNT As Byte = 68
    Private Const BFILE_FIBERSETS_DATA0 As Byte = 69
    Private Const BFILE_FIBERSETS_DATA1 As Byte = 70
    Private Const BFILE_FIBERSETS_DATA2 As Byte = 71
    Private Const BFILE_FIBERSETS_DATA3 As Byte = 72
    Private Const BFILE_FIBERSETS_DATA4 As Byte = 73
    Private Const BFILE_FIBERSETS_DATA5 As Byte = 74
    ''' <summary>
    ''' DATA6 closes one fiber set: the reader advances to the next set only after reading it, so
    ''' every set must end with this tag.
    ''' </summary>
    Private Const BFILE_FIBERSETS_DATA6 As Byte = 75
    ''' <summary>
    ''' Tags from here to BFILE_CBX16ISCHECKED carry the angle and transverse reinforcement inputs
    ''' declared below.
    ''' </summary>
    Private Const BFILE_ANGTYPEINDEX As Byte = 76
    Private Const BFILE_LA As Byte = 77
    Private Const BFILE_SA As Byte = 78
    Private Const BFILE_RA As Byte = 79
    Private Const BFILE_ISANCH As Byte = 80
    Private Const BFILE_AEFF As Byte = 81
    Private Const BFILE_MATANGINDEX As Byte = 82
    Private Const BFILE_FYA As Byte = 83
    Private Const BFILE_TRANSVTYPEINDEX As Byte = 84
    Private Const BFILE_LT As Byte = 85
    Private Const BFILE_ST As Byte = 86
    Private Const BFILE_PT As Byte = 87
    Private Const BFILE_MATTRANSVINDEX As Byte = 88
    Private Const BFILE_FYT As Byte = 89
    Private Const BFILE_NT As Byte = 90
    Private Const BFILE_WITHOUTANGSUP As Byte = 91
    Private Const BFILE_DW2 As Byte = 92
    Private Const BFILE_VRD_CAM2 As Byte = 93
    Private Const BFILE_VRD_CAM3 As Byte = 94
    Private Const BFILE_CBX14ISCHECKED As Byte = 95
    Private Const BFILE_CBX15ISCHECKED As Byte = 96
    Private Const BFILE_CBX16ISCHECKED As Byte = 97
    Private Const BFILE_EIFROMMCHI As Byte = 98
    ''' <summary>
    ''' Written through the NeedUpdate property, so a loaded section keeps its recompute flag.
    ''' </summary>
    Private Const BFILE_NeedUpdate As Byte = 99
    ''' <summary>
    ''' Followed by a marker integer and the dominium's own data; written only when
    ''' InteractionDominium exists.
    ''' </summary>
    Private Const BFILE_InteractionDominium As Byte = 100
    Private Const BFILE_NcrAssigned As Byte = 101
    Public TreeNode As TreeNode

#Region "Propriet necessarie per le dll dello strutturale e per la tabella sezioni"

    ''' <summary>
    ''' When True, Area, I2, I3, W*, Z*, the plastic getters and the curvature getters all use the
    ''' Imported* fields instead of the Shape.
    ''' </summary>
    Public Imported As Boolean

    ''' <summary>
    ''' When True, the section is treated as two copies of the same profile; only the imported
    ''' branches of the property getters apply the doubling.
    ''' </summary>
    Public DoubleProfile As Boolean
    ''' <summary>
    ''' Clear gap between the two copies, in section units; half of it is added to the outer extent
    ''' to get the lever arm in DoubleProfileDistanceG.
    ''' </summary>
    Public DoubleProfileDistance As Single
    ''' <summary>
    ''' False places the copy along x (Draw widens DWidth and I2 gets the parallel-axis term), True
    ''' stacks it along y (DHeight and I3).
    ''' </summary>
    Public DoubleProfileDirection As Boolean
    ''' <summary>
    ''' When True, the copy sits on the negative side, beyond GetMinX or GetMinY, instead of the
    ''' positive side.
    ''' </summary>
    Public DoubleProfileInvert As Boolean

    ''' <summary>
    ''' Set through SetShape, which also rebuilds reinforcement, regions and vertices, and restored
    ''' by index on load.
    ''' </summary>
    Public Shape As SectionShape
    Public Composite As Boolean
    ''' <summary>
    ''' Base material; its section material type picks the fill brush in Draw and decides the
    ''' concrete-only shear and RC paths.
    ''' </summary>
    Public Material As SectionMaterial
    ''' <summary>
    ''' Material of the rebars; ComputeVr and IsRC require it to be of Steel type.
    ''' </summary>
    Public MaterialReinforcement As SectionMaterial
    ''' <summary>
    ''' Rebuilt from FiberTemplate by NewFiberMaterial, both in the constructor and whenever a fiber
    ''' template is loaded.
    ''' </summary>
    Public MaterialFiber As FiberMaterial

    ''' <summary>
    ''' VB runs this field initializer after the MyBase.New call at the top of the constructor, so
    ''' it uses whatever Model the base constructor leaves set.
    ''' </summary>
    Public FiberTemplate As FibersTemplate = New FibersTemplate("Fibra1", Model, "", "", False, FibersTemplate.ReinforceTypeEnum.Drape)
    ''' <summary>
    ''' Written to the file, but inSerialize reads the stored value and discards it, so it always
    ''' stays at its initial value after loading.
    ''' </summary>
    Public FiberTemplateIndex As Integer = 1

    ''' <summary>
    ''' Rebar sets are indexed by position, and RebarPosition, Draw and the rebar strings in the
    ''' file all use the same order.
    ''' </summary>
    Public RebarSets As SectionShapeRebarSetCollection
    ''' <summary>
    ''' Fiber sets are filled by the shape and, on load, by the per-set DATA tags, indexed in the
    ''' same order.
    ''' </summary>
    Public FiberSets As SectionShapeFibersetCollection
    ''' <summary>
    ''' Stirrup sets; get_Asw_and_s and CheckMinStirrup read the first active set's step and the
    ''' first set's diameter.
    ''' </summary>
    Public StirrupSets As SectionShapeStirrupSetCollection

    ''' <summary>
    ''' Fixed number of dimension slots; each shape decides which slots it uses. The same size also
    ''' bounds the buffered rebar strings in inSerialize and the colored ranges in
    ''' RebarsDescription.
    ''' </summary>
    Public Const NDimensions As Integer = 21
    ''' <summary>
    ''' The whole array is written and read as a block. Circular shapes read Dimensions(0) and
    ''' Dimensions(1) in the shear methods.
    ''' </summary>
    Public Dimensions(NDimensions - 1) As Single
    Public AssociateTemplate As Boolean
    Public AssociatedTemplate As FrameTemplate

    ''' <summary>
    ''' Filled regions drawn by Draw and summed by Mass; each region carries its own material.
    ''' </summary>
    Public Regions As SectionRegionCollection
    Public Vertices As SectionVertexCollection
    Public InternalVertices As SectionVertexCollection
    ''' <summary>
    ''' Extents that Draw uses to fit the section into the picture box and to size the axes;
    ''' copy_core copies them directly.
    ''' </summary>
    Public RegionXMin As Single
    Public RegionXMax As Single
    Public RegionYMin As Single
    Public RegionYMax As Single

    ''' <summary>
    ''' Each pen has a companion *RW field holding the width it was created with. Draw divides that
    ''' width by the current scale, so strokes keep the same pixel width at any zoom. For example,
    ''' SectionPenRW 2 at a scale of 40 pixels per unit gives a width of 0.05 section units, which
    ''' is again 2 pixels.
    ''' </summary>
    Dim Axis2Pen As Pen
    Dim Axis2PenRW As Single
    Dim Axis3Pen As Pen
    Dim Axis3PenRW As Single
    Dim AxisFont As Font
    Dim Axis2Brush As SolidBrush
    Dim Axis3Brush As SolidBrush
    Dim RebarBrush As SolidBrush
    Dim StirrupPen As Pen
    Dim HighlightRebarPen As Pen
    Dim HighlightRebarBrush As SolidBrush
    Dim HighlightRebarPenRW As Single
    Dim RebarPen As Pen
    Dim RebarPenRW As Single
    Dim SectionBrushConcrete As SolidBrush
    Dim SectionBrushSteel As SolidBrush
    Dim SectionBrushHLE As SolidBrush
    Dim SectionDoubleProfileBrush As SolidBrush
    Dim SectionPen As Pen
    Dim SectionPenRW As Single
    Dim DimensionLinePen As Pen
    Dim DimensionLinePenRW As Single
    Dim HighlightedDimensionLinePen As Pen
    Dim HighlightedDimensionLinePenRW As Single

    ''' <summary>
    ''' When True, UpdateNMVProperties leaves every stored limit as it is, and GetPlasticModuleW2/W3
    ''' derive moduli from the stored plastic moments.
    ''' </summary>
    Public NMVAssigned As Boolean
    ''' <summary>
    ''' Set from the builder after a numeric run; ShowProps then prints text instead of numbers for
    ''' every moment and curvature row.
    ''' </summary>
    Public InfiniteMoments As Boolean
    Public PlasticMoment2Pos, PlasticMoment2Neg, PlasticMoment3Pos, PlasticMoment3Neg As Single 'diagramma interazione N-M plastico
    ''' <summary>
    ''' Set from the builder when the N limit is unbounded; ShowProps prints a text in place of the
    ''' value.
    ''' </summary>
    Public InfiniteNormalPos As Boolean
    Public InfiniteNormalNeg As Boolean
    Public PlasticNormalPos, PlasticNormalNeg As Single 'diagramma interazione N-M plastico

    ''' <summary>
    ''' Y fields are yield curvatures and U fields ultimate curvatures, per bending axis and sign;
    ''' axis 3 fields take the builder's X results and axis 2 fields take its Y results.
    ''' </summary>
    Public ChiY2Pos, ChiU2Pos, ChiY2Neg, ChiU2Neg, ChiY3Pos, ChiU3Pos, ChiY3Neg, ChiU3Neg As Single 'domini di curvatura

    ''' <summary>
    ''' Totals combined by UpdateVr from the S, C and R parts below; negative directions hold
    ''' negative numbers.
    ''' </summary>
    Public Shear2Pos, Shear2Neg, Shear3Pos, Shear3Neg As Single		'domini di resistenza a taglio
    Public Shear2PosS, Shear2NegS, Shear3PosS, Shear3NegS As Single	'domini di resistenza a taglio
    Public Shear2PosC, Shear2NegC, Shear3PosC, Shear3NegC As Single	'domini di resistenza a taglio
    Public Shear2PosR, Shear2NegR, Shear3PosR, Shear3NegR As Single	'domini di resistenza rottura a trazione
    Public ImportedArea As Single
    Public ImportedI2, ImportedI3 As Single
    Public ImportedW2Pos, ImportedW3Pos, ImportedW2Neg, ImportedW3Neg As Single
    Public ImportedZ2Pos, ImportedZ3Pos, ImportedZ2Neg, ImportedZ3Neg As Single
    ''' <summary>
    ''' Not persisted by Serialize; only copy_core carries these fields across.
    ''' </summary>
    Public ImportedH, ImportedB, ImportedTw, ImportedTf, ImportedD As Single
    Public ImortedCode As Integer

    Public InteractionDominium As InteractionDominium 'domini di interazione tra sforzo normale e momento

#End Region

    ''' <summary>
    ''' Index of the rebar set drawn with the highlight pen and brush; -1, set in the constructor,
    ''' matches no set.
    ''' </summary>
    Public HighlightedRebars As Integer
    Public HighlightedFibers As Integer
    Public ShowDimensionLines, ShowRebarLines, ShowFiberLines As Boolean
    ''' <summary>
    ''' Index into Shape.Dimensions drawn with the highlighted pen; -1 matches none.
    ''' </summary>
    Public HighlightedDimensionLine As Integer
    ''' <summary>
    ''' Backing field of the NeedUpdate property.
    ''' </summary>
    Public NeedUpdate__ As Boolean

    ''' <summary>
    ''' Stiffness multipliers, 1 by default, persisted and copied; nothing in this class applies
    ''' them.
    ''' </summary>
    Public EAMultiplier As Single
    Public EIMultiplier As Single

    ''' <summary>
    ''' Marks sections created for a segment of a geometry frame. IsUsed and IsUsedNonlinear then
    ''' search segment lists instead of frames.
    ''' </summary>
    Public SegmentGenerated As Boolean
    ''' <summary>
    ''' Abscissae of the segment; get_Asw_and_s uses their midpoint to look up custom stirrups.
    ''' </summary>
    Public SegmentStart, SegmentEnd As Single

    Public FlexuralInfiniteDuctility As Boolean
    Public ShearInfiniteResistance As Boolean

    ''' <summary>
    ''' Created lazily by NMProperties_numeric or GenerateInteractionDominia and reused afterwards.
    ''' copy_core shares the same instance with the copy, and Draw reads its neutral axis position
    ''' yn.
    ''' </summary>
    Public SectionBuilder As frmSectionBuilder

    ''' <summary>
    ''' When True, computed results never overwrite PlasticNormalNeg, and GetPlasticNormalNeg
    ''' returns the stored value even for imported sections.
    ''' </summary>
    Public NcrAssigned As Boolean

    Public EIfromMChi As Boolean

    ''' <summary>
    ''' Set to 3 in the constructor; neither Serialize nor copy_core carries it.
    ''' </summary>
    Public DegreePolPMM As Integer

    ''' <summary>
    ''' Defaults to Nessuno, which gives no extra shear in ComputeVrr, no area in GetAreaAng and no
    ''' bending contribution.
    ''' </summary>
    Public ReinforcementType As ReinforcementTypeEnum = ReinforcementTypeEnum.Nessuno

    'input calastrellatura
    Public AngTypeIndex As Integer = 0
    ''' <summary>
    ''' Defaults for the angle and transverse reinforcement inputs. Everything down to
    ''' CBX16IsChecked is persisted, and copy_core copies it; CopyShearReinforcementFrom copies only
    ''' the transverse part. With these defaults, GetAreaAng gives 2*4*0.15 - 0.15^2 = 1.1775.
    ''' </summary>
    Public La As Single = 4
    Public sa As Single = 0.15
    Public ra As Single = 0.15
    Public IsAnch As Boolean = False
    Public Aeff As Single = 75
    Public MatAngIndex As Integer = 1
    Public fya As Single = 27.5
    Public TransvTypeIndex As Integer = 0
    Public Lt As Single = 1.8
    Public st As Single = 0.075
    Public pt As Single = 0.0
    Public MatTransvIndex As Integer = 0
    Public fyt As Single = 25
    Public nt As Integer = 1
    ''' <summary>
    ''' Extra shear resistances that ComputeVrr adds for CAM and Calastrellature sections, per
    ''' direction.
    ''' </summary>
    Public Vrd_cam2 As Single = 0.0
    Public Vrd_cam3 As Single = 0.0
    Public WithoutAngSup As Boolean = False
    Public dw2 As Single
    ''' <summary>
    ''' The three flags choose the confinement that CorrectConfined writes into the material,
    ''' checked in this order: 14, then 15, then 16.
    ''' </summary>
    Public CBX14IsChecked As Boolean = False
    Public CBX15IsChecked As Boolean = False
    Public CBX16IsChecked As Boolean = False

    ''' <summary>
    ''' The constructor sets up the drawing tools, applies the first shape in the model, then,
    ''' unless told not to, picks materials and seeds the first two rebar sets. With
    ''' DoNotAssignMaterials the section stays non-composite with empty rebar and stirrup
    ''' collections.
    ''' </summary>
    Sub New(ByVal name_ As String, ByVal m As Model, Optional ByVal txt1 As String = "", Optional ByVal txt2 As String = "", Optional ByVal DoNotAssignMaterials As Boolean = False)
        MyBase.New(m)
        Name = name_
        Imported = False
        Text1 = txt1
        Text2 = txt2
        ' A blank first text is replaced with a localized default.
        If Text1 = "" Then Text1 = Language.GetFromDictionary("Section", "Section_Msg001")
        FormatType = formatType.FrameSection
        Regions = New SectionRegionCollection
        ' Each *RW value is captured right after its pen is created, before Draw rescales the
        ' pen's Width.
        Axis2Pen = New Pen(Color.Red, 2)
        Axis2PenRW = Axis2Pen.Width
        Axis3Pen = New Pen(Color.Blue, 2)
        Axis3PenRW = Axis3Pen.Width
        Axis2Brush = New SolidBrush(Color.FromArgb(100, Color.Red))
        Axis3Brush = New SolidBrush(Color.FromArgb(100, Color.Blue))
        RebarBrush = New SolidBrush(Color.Black)
        HighlightRebarBrush = New SolidBrush(Color.Red)
        RebarPen = New Pen(Color.DarkBlue, 0.1)
        RebarPenRW = RebarPen.Width
        RebarPen.DashStyle = Drawing2D.DashStyle.Dash
        HighlightRebarPen = New Pen(Color.Yellow, 1)
        HighlightRebarPenRW = HighlightRebarPen.Width
        HighlightRebarPen.DashStyle = Drawing2D.DashStyle.Dash
        SectionBrushConcrete = New SolidBrush(Color.FromArgb(200, Color.LightGray))
        SectionBrushSteel = New SolidBrush(Color.FromArgb(200, Color.Azure))
        SectionBrushHLE = New SolidBrush(Color.FromArgb(200, Color.Pink))
        SectionDoubleProfileBrush = New SolidBrush(Color.Gray)
        SectionPen = New Pen(Color.Black, 2)
        SectionPenRW = SectionPen.Width
        HighlightedDimensionLinePen = New Pen(Color.FromArgb(200, Color.Green), 8)
        HighlightedDimensionLinePenRW = HighlightedDimensionLinePen.Width
        DimensionLinePen = New Pen(Color.FromArgb(150, 0, 0, 0), 4)
        DimensionLinePenRW = DimensionLinePen.Width
        ' Composite follows whether materials are assigned, and it later sets
        ' ShearInfiniteResistance to its opposite.
        If Not DoNotAssignMaterials Then Me.Composite = True
        ' SetShape runs before any material is assigned, so the shape's defaults and rebar sets do
        ' not depend on the materials.
        Me.SetShape(Model.Elements.SectionShapes.SectionShapeCollection(0))
        If Not DoNotAssignMaterials Then
            ' Falls back, with a warning, to the first HLE material when the model has no concrete
            ' materials.
            If Me.Model.Elements.ConcreteMaterials.Count > 0 Then
                Me.Material = Me.Model.Elements.ConcreteMaterials.PastableFormatCollection(0)
            Else
                CustomBoxMsgs("Section_norcmaterial", vbExclamation, "3DMacro")
                Me.Material = Me.Model.Elements.HLEMaterials.PastableFormatCollection(0)
            End If
            ' Takes the first steel material whose purpose is reinforced concrete. Only this path
            ' creates a fiber material; the GoTo skips the fallback below.
            For Each s As SteelMaterial In Model.Elements.SteelMaterials
                If s.Purpose = SteelMaterial.SteelPurpose.ReinforcedConcrete Then
                    Me.MaterialReinforcement = s
                    NewFiberMaterial(m)
                    GoTo Fine
                End If
            Next
            ' No reinforcing steel was found: a warning is shown and the first HLE material is
            ' used for the rebars instead.
            CustomBoxMsgs("Section_norcsteelmaterial", vbExclamation, "3DMacro")
            Me.MaterialReinforcement = Me.Model.Elements.HLEMaterials.PastableFormatCollection(0)
Fine:
            ' The first two rebar sets each get one group of 2 bars of diameter 20, so the rebar
            ' sets that SetShape just created for the first shape must number at least two.
            Dim RebarNumber() As Integer = {2}
            Dim RebarDiameter() As Integer = {20}
            Me.RebarSets.SectionShapeRebarSetCollection(0).SetRebars(1, RebarNumber, RebarDiameter)
            Me.RebarSets.SectionShapeRebarSetCollection(1).SetRebars(1, RebarNumber, RebarDiameter)
        Else
            ' Any rebar sets that SetShape made are replaced by empty collections.
            Me.RebarSets = New SectionShapeRebarSetCollection
            Me.StirrupSets = New SectionShapeStirrupSetCollection
        End If
        ' -1 means no rebar set is highlighted.
        HighlightedRebars = -1
        HighlightedDimensionLine = -1
        ShowDimensionLines = False
        ShowRebarLines = False
        EIMultiplier = 1
        EAMultiplier = 1
        AssociateTemplate = True
        AssociatedTemplate = Nothing
        SegmentGenerated = False
        FlexuralInfiniteDuctility = False
        ' Non-composite sections default to unlimited shear resistance.
        ShearInfiniteResistance = Not Composite
        ' dw2 comes from the shape's hw dimension in direction 2, so the shape and its default
        ' dimensions must already be in place.
        dw2 = Shape.ShearDimension(Me, SectionShape.ShearDimensionEnum.hw, 2)
        EIfromMChi = False
        DegreePolPMM = 3
        ' A new section starts flagged, so the first numeric update recomputes its limits.
        NeedUpdate = True
    End Sub

    Sub UpdateDictionary()
        Shape.UpdateDictionaryRebarSets(Me)
    End Sub

    ''' <summary>
    ''' The order matters: SetDefault runs first so that dimensions exist before the rebar sets,
    ''' fiber sets, regions and vertices are rebuilt from them.
    ''' </summary>
    Public Sub SetShape(ByVal sh As SectionShape)
        Shape = sh
        Shape.SetDefault(Me)
        Shape.UpdateRebarSets(Me, True)
        Shape.UpdateFiberSets(Me)
        UpdateRegions()
        UpdateVertices()
    End Sub

    ''' <summary>
    ''' For a double profile both branches return twice the single-profile area. For example,
    ''' ImportedArea 10 gives 20.
    ''' </summary>
    Public Function Area() As Single
        If Imported Then
            If DoubleProfile Then
                Return ImportedArea * 2
            Else
                Return ImportedArea
            End If
        Else
            If DoubleProfile Then
                Return Shape.Area(Me) * 2
            Else
                Return Shape.Area(Me)
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns the span between the highest and lowest mean rebar-set positions. Both extremes
    ''' start at 0, so the origin always counts: sets at 20 and -15 give 35, while sets at 10 and 30
    ''' give 30. An empty collection gives 0.
    ''' </summary>
    Public Function GetRebarDistanceMaxY() As Single
        Dim max As Single = 0
        Dim min As Single = 0
        For i As Integer = 0 To Me.RebarSets.Count - 1
            If Me.RebarSets.SectionShapeRebarSetCollection(i).GetMeanPosition > max Then
                max = Me.RebarSets.SectionShapeRebarSetCollection(i).GetMeanPosition
            End If
            If Me.RebarSets.SectionShapeRebarSetCollection(i).GetMeanPosition < min Then
                min = Me.RebarSets.SectionShapeRebarSetCollection(i).GetMeanPosition
            End If
        Next
        Return (Math.Abs(max) + Math.Abs(min))
    End Function

    ''' <summary>
    ''' Same scan as GetRebarDistanceMaxY, using the x-direction mean positions.
    ''' </summary>
    Public Function GetRebarDistanceMaxX() As Single
        Dim max As Single = 0
        Dim min As Single = 0
        For i As Integer = 0 To Me.RebarSets.Count - 1
            If Me.RebarSets.SectionShapeRebarSetCollection(i).GetMeanPositionDirX > max Then
                max = Me.RebarSets.SectionShapeRebarSetCollection(i).GetMeanPositionDirX
            End If
            If Me.RebarSets.SectionShapeRebarSetCollection(i).GetMeanPositionDirX < min Then
                min = Me.RebarSets.SectionShapeRebarSetCollection(i).GetMeanPositionDirX
            End If
        Next
        Return (Math.Abs(max) + Math.Abs(min))
    End Function

    Public Function GetAltezzaUtile() As Single
        Return Shape.GetAltezzaUtile(Me)
    End Function

    ''' <summary>
    ''' For an imported side-by-side pair (direction False), each copy adds its own I2 plus area
    ''' times the squared lever arm from DoubleProfileDistanceG. For example, A 10, I2 100, GetMaxX
    ''' 5 and gap 2 give lever 6 and 2*(10*36+100) = 920. Stacked pairs simply double. A
    ''' non-imported double profile shows a message and returns 0.
    ''' </summary>
    Public Function I2() As Single
        If Imported Then
            If DoubleProfile Then
                If Not DoubleProfileDirection Then
                    Return 2 * (ImportedArea * DoubleProfileDistanceG() ^ 2 + ImportedI2)
                Else
                    Return ImportedI2 * 2
                End If
            Else
                Return ImportedI2
            End If
        Else
            If DoubleProfile Then
                ShowMsg(Language.GetFromDictionary("Section", "Section_Msg002"), MsgBoxStyle.Exclamation, "3DMacro")
                Return 0
            Else
                Return Shape.InertiaY(Me)
            End If
        End If
    End Function

    ''' <summary>
    ''' Mirror of I2: the parallel-axis term applies when the copies are stacked along y (direction
    ''' True), and a side-by-side pair just doubles.
    ''' </summary>
    Public Function I3() As Single
        If Imported Then
            If DoubleProfile Then
                If Not DoubleProfileDirection Then
                    Return ImportedI3 * 2
                Else
                    Return 2 * (ImportedArea * DoubleProfileDistanceG() ^ 2 + ImportedI3)
                End If
            Else
                Return ImportedI3
            End If
        Else
            If DoubleProfile Then
                ShowMsg(Language.GetFromDictionary("Section", "Section_Msg003"), MsgBoxStyle.Exclamation, "3DMacro")
                Return 0
            Else
                Return Shape.InertiaX(Me)
            End If
        End If
    End Function

    ''' <summary>
    ''' For an imported side-by-side pair, the combined I2 is divided by the distance from the
    ''' pair's axis to the outer fibre: half the gap plus the full width. For example, 920/(1+10) =
    ''' 83.6 for width 10 and gap 2. Non-imported sections always delegate to the shape.
    ''' </summary>
    Public Function W2Pos() As Single
        If Imported Then
            If DoubleProfile Then
                If Not DoubleProfileDirection Then
                    Return I2() / (DoubleProfileDistance / 2 + Math.Abs(GetMaxX() - GetMinX()))
                Else
                    Return 2 * ImportedW2Pos
                End If
            Else
                Return ImportedW2Pos
            End If
        Else
            Return Shape.ElasticYPos(Me)
        End If
    End Function

    ''' <summary>
    ''' Stacked imported pairs divide I3 by half the gap plus the full height; side-by-side pairs
    ''' just double the single modulus.
    ''' </summary>
    Public Function W3Pos() As Single
        If Imported Then
            If DoubleProfile Then
                If Not DoubleProfileDirection Then
                    Return 2 * ImportedW3Pos
                Else
                    Return I3() / (DoubleProfileDistance / 2 + Math.Abs(GetMaxY() - GetMinY()))
                End If
            Else
                Return ImportedW3Pos
            End If
        Else
            Return Shape.ElasticXPos(Me)
        End If
    End Function

    ''' <summary>
    ''' Same rule as W2Pos; the pair's modulus is taken as symmetric, so it uses the same
    ''' expression.
    ''' </summary>
    Public Function W2Neg() As Single
        If Imported Then
            If DoubleProfile Then
                If Not DoubleProfileDirection Then
                    Return I2() / (DoubleProfileDistance / 2 + Math.Abs(GetMaxX() - GetMinX()))
                Else
                    Return 2 * ImportedW2Neg
                End If
            Else
                Return ImportedW2Neg
            End If
        Else
            Return Shape.ElasticYNeg(Me)
        End If
    End Function

    ''' <summary>
    ''' Same rule as W3Pos for the negative side.
    ''' </summary>
    Public Function W3Neg() As Single
        If Imported Then
            If DoubleProfile Then
                If Not DoubleProfileDirection Then
                    Return 2 * ImportedW3Neg
                Else
                    Return I3() / (DoubleProfileDistance / 2 + Math.Abs(GetMaxY() - GetMinY()))
                End If
            Else
                Return ImportedW3Neg
            End If
        Else
            Return Shape.ElasticXNeg(Me)
        End If
    End Function

    ''' <summary>
    ''' For an imported side-by-side pair the plastic modulus is the first moment of both areas
    ''' about the pair's axis, 2*A*lever. For example, A 10 and lever 6 give 120. Stacked pairs
    ''' double the single value.
    ''' </summary>
    Public Function Z2Pos() As Single
        If Imported Then
            If DoubleProfile Then
                If Not DoubleProfileDirection Then
                    Return 2 * ImportedArea * DoubleProfileDistanceG()
                Else
                    Return 2 * ImportedZ2Pos
                End If
            Else
                Return ImportedZ2Pos
            End If
        Else
            Return Shape.PlasticYPos(Me)
        End If
    End Function

    ''' <summary>
    ''' Axis-3 counterpart of Z2Pos: the 2*A*lever form applies when the copies are stacked along y.
    ''' </summary>
    Public Function Z3Pos() As Single
        If Imported Then
            If DoubleProfile Then
                If Not DoubleProfileDirection Then
                    Return 2 * ImportedZ3Pos
                Else
                    Return 2 * ImportedArea * DoubleProfileDistanceG()
                End If
            Else
                Return ImportedZ3Pos
            End If
        Else
            Return Shape.PlasticXPos(Me)
        End If
    End Function

    Public Function Z2Neg() As Single
        If Imported Then
            If DoubleProfile Then
                If Not DoubleProfileDirection Then
                    Return 2 * ImportedArea * DoubleProfileDistanceG()
                Else
                    Return 2 * ImportedZ2Neg
                End If
            Else
                Return ImportedZ2Neg
            End If
        Else
            Return Shape.PlasticYNeg(Me)
        End If
    End Function

    Public Function Z3Neg() As Single
        If Imported Then
            If DoubleProfile Then
                If Not DoubleProfileDirection Then
                    Return 2 * ImportedZ3Neg
                Else
                    Return 2 * ImportedArea * DoubleProfileDistanceG()
                End If
            Else
                Return ImportedZ3Neg
            End If
        Else
            Return Shape.PlasticXNeg(Me)
        End If
    End Function

    ''' <summary>
    ''' Imported sections use ImportedArea times Material.w, doubled for a pair. Otherwise each
    ''' region's area times its own material weight is summed, and regions without a material are
    ''' skipped. Both paths divide by 980.7, which SelfWeight multiplies back.
    ''' </summary>
    Public Function Mass() As Single
        If Imported Then
            If DoubleProfile Then
                Return 2 * Me.ImportedArea * Me.Material.w / 980.7F
            Else
                Return Me.ImportedArea * Me.Material.w / 980.7F
            End If
        Else
            Dim m As Single = 0
            For Each Sre As SectionRegion In Me.Regions
                If Sre.GetMaterial IsNot Nothing Then m += Sre.Area * Sre.GetMaterial.w / 980.7F
            Next
            Return m
        End If
    End Function

    ''' <summary>
    ''' Multiplying by the same constant that Mass divides by leaves the plain sum of area times
    ''' weight.
    ''' </summary>
    Public Function SelfWeight() As Single
        Return Me.Mass * 980.7F
    End Function

    ''' <summary>
    ''' Same as SelfWeight, divided by 100.
    ''' </summary>
    Public Function SelfWeightArea() As Single
        Return Me.Mass * 980.7F / 100.0F
    End Function

    Public Function Thickness() As Single
        Return Shape.Thickness(Me)
    End Function

    ''' <summary>
    ''' UpdateRegions, UpdateDimensionLines and UpdateVertices hand the work to the current shape,
    ''' which reads this section's Dimensions.
    ''' </summary>
    Sub UpdateRegions()
        Shape.UpdateRegions(Me)
    End Sub

    Sub UpdateDimensionLines()
        Shape.UpdateDimensionLines(Me)
    End Sub

    Sub UpdateVertices()
        Shape.UpdateVertices(Me)
    End Sub

    ''' <summary>
    ''' Redraws the whole section into a picture box. It resets the transform, fits the extents with
    ''' one uniform scale, flips y so that axis 2 points up, and then paints, in order: fills, the
    ''' double-profile copy, reference lines, outline, dimensions, stirrups, bars, fibers and CAM.
    ''' It then flips back to draw the axis labels. Any exception is logged and shown, and drawing
    ''' stops where it failed.
    ''' </summary>
    Sub Draw(ByVal Graphics As System.Drawing.Graphics, ByVal pb As PictureBox, ByVal BackColor As Color)
        Try
            ' Each call starts from the identity transform, so repeated paints do not compound the
            ' scale and the flip.
            Graphics.Clear(BackColor)
            Graphics.ResetTransform()
            Graphics.PageUnit = GraphicsUnit.Pixel
            Dim DWidth As Single = Me.RegionXMax - Me.RegionXMin
            Dim DHeight As Single = Me.RegionYMax - Me.RegionYMin
            ' A double profile needs room for both copies plus the gap along the chosen axis.
            If Me.DoubleProfile Then
                If Me.DoubleProfileDirection Then
                    DHeight = 2 * DHeight + Me.DoubleProfileDistance
                Else
                    DWidth = 2 * DWidth + Me.DoubleProfileDistance
                End If
            End If
            ' A zero extent is replaced by 1, so that degenerate regions do not divide by zero
            ' below.
            If DWidth = 0 Then DWidth = 1
            If DHeight = 0 Then DHeight = 1
            ' Pixels per section unit along each axis; the smaller one becomes the uniform scale
            ' so the whole section fits.
            Dim WS As Single = pb.Width / DWidth
            Dim HS As Single = pb.Height / DHeight
            Dim Sx As Single = 0 - Me.RegionXMin
            Dim Sy As Single = Me.RegionYMin
            Dim Scale As Single
            ' The offset along the axis that still has room is stretched by the ratio of the two
            ' scales. For example, a 400x300 box with extents 40 by 60 gives WS 10 and HS 5, so
            ' the scale is 5, and RegionXMin -20 makes Sx = 20/5*10 = 40.
            If HS < WS Then
                Scale = HS
                Sx = Sx / Scale * WS
            Else
                Scale = WS
                Sy = Sy / Scale * HS
            End If
            Graphics.ScaleTransform(Scale, Scale)
            ' Mirrors y, so section coordinates grow upwards on screen.
            Graphics.MultiplyTransform(New System.Drawing.Drawing2D.Matrix(1, 0, 0, -1, 0, 0))
            Graphics.TranslateTransform(Sx, Sy)
            ' Pen widths are divided by the scale so their on-screen width stays at the original
            ' pixel value.
            Axis2Pen.Width = Me.Axis2PenRW / Scale
            Axis3Pen.Width = Me.Axis3PenRW / Scale
            SectionPen.Width = Me.SectionPenRW / Scale
            RebarPen.Width = Me.RebarPenRW / Scale
            ' Axis lines span the region extents, with the same stretch factor as the offsets.
            Graphics.DrawLine(Axis2Pen, 0, Me.RegionYMin / Scale * HS, 0, Me.RegionYMax / Scale * HS)
            Graphics.DrawLine(Axis3Pen, Me.RegionXMin / Scale * WS, 0, Me.RegionXMax / Scale * WS, 0)
            ' When a section builder exists, its neutral axis is drawn as a black line at height
            ' yn, from -100 to +100 in section units, with a pen made and disposed on each paint.
            Dim Axis3PenExtended As New Pen(Color.Black, Axis3PenRW / Scale)
            If Not SectionBuilder Is Nothing Then
                Graphics.DrawLine(Axis3PenExtended, -100, Me.SectionBuilder.Section.yn, +100, Me.SectionBuilder.Section.yn)
            End If
            Axis3PenExtended.Dispose()


            ' The axis arrowheads sit at 95% of the positive extent of each axis.
            Me.drawVArrow(Graphics, Me.Axis2Brush, 0, Me.RegionYMax / Scale * HS * 0.95, Scale)
            Me.drawHArrow(Graphics, Me.Axis3Brush, Me.RegionXMax / Scale * WS * 0.95, 0, Scale)
            Dim DX As Single = 0
            Dim DY As Single = 0
            ' DX/DY shift the primary copy so the gap straddles the origin. Without Invert, its
            ' positive edge moves to minus half the gap; with Invert, its negative edge moves to
            ' plus half the gap.
            If Me.DoubleProfile Then
                If Not Me.DoubleProfileInvert Then
                    If Me.DoubleProfileDirection Then
                        DY = -Me.GetMaxY - Me.DoubleProfileDistance * 0.5
                    Else
                        DX = -Me.GetMaxX() - Me.DoubleProfileDistance * 0.5
                    End If
                Else
                    If Me.DoubleProfileDirection Then
                        DY = -Me.GetMinY + Me.DoubleProfileDistance * 0.5
                    Else
                        DX = -Me.GetMinX() + Me.DoubleProfileDistance * 0.5
                    End If
                End If
            End If
            Dim SectionBrush As Brush
            ' The fill brush is chosen from the base material type: concrete, HLE or steel.
            Select Case Me.Material.GetSectionMaterialType
                Case SectionMaterial.SectionMaterialType.Concrete
                    SectionBrush = Me.SectionBrushConcrete
                Case SectionMaterial.SectionMaterialType.HLE
                    SectionBrush = Me.SectionBrushHLE
                Case SectionMaterial.SectionMaterialType.Steel
                    SectionBrush = Me.SectionBrushSteel
            End Select
            ' Fills are painted first, so outlines, bars and lines drawn later stay visible on top
            ' of them.
            For Each sr As SectionRegion In Me.Regions
                sr.Draw(Graphics, SectionBrush, 0, 0, DX, DY)
            Next
            'visualizzazione profilo sdoppiato
            If Me.DoubleProfile Then
                ' The second copy is drawn in plain gray, with the mode and offset matching the
                ' direction and side that DX/DY cleared.
                For Each sr As SectionRegion In Me.Regions
                    If Not Me.DoubleProfileInvert Then
                        If Me.DoubleProfileDirection Then
                            sr.Draw(Graphics, Me.SectionDoubleProfileBrush, 1, Me.GetMaxY + 0.5 * Me.DoubleProfileDistance, 0, 0)
                        Else
                            sr.Draw(Graphics, Me.SectionDoubleProfileBrush, 2, Me.GetMaxX() + 0.5 * Me.DoubleProfileDistance, 0, 0)
                        End If
                    Else
                        If Me.DoubleProfileDirection Then
                            sr.Draw(Graphics, Me.SectionDoubleProfileBrush, 1, Me.GetMinY - 0.5 * Me.DoubleProfileDistance, 0, 0)
                        Else
                            sr.Draw(Graphics, Me.SectionDoubleProfileBrush, 2, Me.GetMinX - 0.5 * Me.DoubleProfileDistance, 0, 0)
                        End If
                    End If
                Next

            End If
            'VISUALIZZAZIONE RETTE DELLE RENSOTTO (se composita)
            If Me.Composite And Me.ShowRebarLines = True Then
                ' Reference lines of the rebar sets are shown only for composite sections with the
                ' option on; sets flagged as fiber are skipped.
                Dim i As Integer
                For i = 0 To Me.RebarSets.Count - 1
                    If Me.RebarSets.SectionShapeRebarSetCollection(i).fiber = False Then
                        If Me.HighlightedRebars = i Then
                            Me.RebarSets.SectionShapeRebarSetCollection(i).DrawLine(Graphics, Me.HighlightRebarPen)
                        Else
                            Me.RebarSets.SectionShapeRebarSetCollection(i).DrawLine(Graphics, Me.RebarPen)
                        End If
                        Me.RebarSets.SectionShapeRebarSetCollection(i).TransformPoints(Graphics)
                    End If
                Next i
            End If
            'visualizzazione rette delle fibre (se composita)
            If Me.Composite And Me.ShowFiberLines = True Then
                ' Fiber set lines follow the same highlight rule, keyed by HighlightedFibers.
                For i As Integer = 0 To Me.FiberSets.Count - 1
                    If Me.HighlightedFibers = i Then
                        Me.FiberSets.SectionShapeFiberSetCollection(i).DrawLine(Graphics, Me.HighlightRebarPen)
                    Else
                        Me.FiberSets.SectionShapeFiberSetCollection(i).DrawLine(Graphics, Me.RebarPen)
                    End If
                    Me.FiberSets.SectionShapeFiberSetCollection(i).TransformPoints(Graphics)
                Next i
            End If
            'Visualizzazione contorno sezione
            Shape.DrawLine(Me, Graphics, Me.SectionPen, DX, DY)
            'Visualizzazione linee quotate
            If Me.ShowDimensionLines = True Then
                ' Dimension pens are rescaled only when the dimension lines are shown. Dimensions
                ' marked CompositeOnly are skipped for non-composite sections.
                Me.HighlightedDimensionLinePen.Width = Me.HighlightedDimensionLinePenRW / Scale
                Me.DimensionLinePen.Width = Me.DimensionLinePenRW / Scale
                For i As Integer = 0 To Me.Shape.Dimensions.Count - 1
                    If Me.Composite = True Or Me.Shape.Dimensions.SectionShapeDimensionCollection(i).CompositeOnly = False Then
                        If Me.HighlightedDimensionLine = i Then
                            Me.Shape.Dimensions.SectionShapeDimensionCollection(i).DimensionLine.Draw(Graphics, Me.HighlightedDimensionLinePen, DX, DY)
                        Else
                            Me.Shape.Dimensions.SectionShapeDimensionCollection(i).DimensionLine.Draw(Graphics, Me.DimensionLinePen, DX, DY)
                        End If
                        Me.Shape.Dimensions.SectionShapeDimensionCollection(i).DimensionLine.TransformPoints(Graphics, DX, DY)
                    End If
                Next
            End If

            'Visualizzazione rette staffe
            For i As Integer = 0 To Me.StirrupSets.Count - 1
                ' Each active stirrup set gets its own pen, with a width of the first diameter
                ' divided by 20, disposed right after use.
                If Me.StirrupSets.SectionShapeStirrupSetCollection(i).StirrupYes Then
                    Me.StirrupPen = New Pen(Color.FromArgb(255, 100, 100, 100), Me.StirrupSets.SectionShapeStirrupSetCollection(i).Diameter(0) / 20)
                    Me.StirrupSets.SectionShapeStirrupSetCollection(i).Draw(Graphics, Me.StirrupPen)
                    Me.StirrupPen.Dispose()
                End If
            Next i
            'Visualizzazione rettangoli rappresentativi delle ferrature per le sezioni non composite

            For i As Integer = 0 To Me.RebarSets.Count - 1
                ' Bars are painted for every section, composite or not, after the stirrups.
                If Me.HighlightedRebars = i Then
                    Me.RebarSets.SectionShapeRebarSetCollection(i).Draw(Graphics, Me.HighlightRebarBrush)
                Else
                    Me.RebarSets.SectionShapeRebarSetCollection(i).Draw(Graphics, Me.RebarBrush)
                End If
            Next i
            ' Fiber strips are painted only when the reinforcement type is Fiber.
            If Me.ReinforcementType = ReinforcementTypeEnum.Fiber Then
                For i As Integer = 0 To Me.FiberSets.Count - 1
                    If Me.HighlightedFibers = i Then
                        Me.FiberSets.SectionShapeFiberSetCollection(i).Draw(Graphics, Me.HighlightRebarBrush)
                    Else
                        Me.FiberSets.SectionShapeFiberSetCollection(i).Draw(Graphics, Me.RebarBrush)
                    End If
                Next i
            End If
            'Visualizzazione rappresentazione calastrellature
            If Me.ReinforcementType = ReinforcementTypeEnum.Calastrellature Or Me.ReinforcementType = ReinforcementTypeEnum.CAM Then
                ' CAM and Calastrellature share the same drawing.
                Shape.DrawCAM(Me, Graphics, SectionPen, 0.5, 0.5)
            End If
            'torno a scala normale e visualizzazione testo assi
            Graphics.MultiplyTransform(New Drawing2D.Matrix(1, 0, 0, -1, 0, 0))
            ' The second flip cancels the first, so text is not drawn mirrored. The previous font
            ' is disposed before a new one sized 25/Scale replaces it; the label y values are
            ' negated to match.
            If Me.AxisFont IsNot Nothing Then Me.AxisFont.Dispose()
            Me.AxisFont = New Font("Arial", 25 / Scale, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            Graphics.DrawString("2", Me.AxisFont, Me.Axis2Brush, 0, -Me.RegionYMax / Scale * HS * 0.93, BaseMain.sfLeftCenter)
            Graphics.DrawString("3", Me.AxisFont, Me.Axis3Brush, Me.RegionXMax / Scale * WS * 0.93, 0, BaseMain.sfCenterDown)
        Catch ex As Exception
            Logger.Log(ex, "", DebugLevel.Debug, False)
            ShowMsg(ex.ToString, MsgBoxStyle.OkOnly, "3DMacro")
        End Try
    End Sub


    ''' <summary>
    ''' Fills a triangle whose tip is at (x0, y0), pointing towards +x, with a length and base of
    ''' 25/Scale. For example, at scale 5 the arrow is 5 section units long.
    ''' </summary>
    Private Sub drawHArrow(ByVal gr As System.Drawing.Graphics, ByVal brush As Brush, ByVal x0 As Single, ByVal y0 As Single, ByVal Scale As Single)
        Dim Lunghezza As Single = 25 / Scale
        Dim Altezza As Single = 25 / Scale
        Dim Punti(2) As PointF
        Punti(0) = New PointF(x0, y0)
        Punti(1) = New PointF(x0 - Lunghezza, y0 - Altezza / 2)
        Punti(2) = New PointF(x0 - Lunghezza, y0 + Altezza / 2)
        gr.FillPolygon(Brush, Punti)
    End Sub

    ''' <summary>
    ''' Same triangle, pointing towards +y, used for axis 2.
    ''' </summary>
    Private Sub drawVArrow(ByVal gr As System.Drawing.Graphics, ByVal brush As Brush, ByVal x0 As Single, ByVal y0 As Single, ByVal Scale As Single)
        Dim Lunghezza As Single = 25 / Scale
        Dim Altezza As Single = 25 / Scale
        Dim Punti(2) As PointF
        Punti(0) = New PointF(x0, y0)
        Punti(1) = New PointF(x0 - Lunghezza / 2, y0 - Altezza)
        Punti(2) = New PointF(x0 + Lunghezza / 2, y0 - Altezza)
        gr.FillPolygon(Brush, Punti)
    End Sub

    ''' <summary>
    ''' Draws the fills and outline at a given origin and angle, with the caller's brush and pen
    ''' color, plus optional axes. It restores the caller's transform at the end. It leaves
    ''' SectionPen with the caller's color and all pen widths at RW/PenScaleFactor, and later
    ''' drawing reuses these pens.
    ''' </summary>
    Sub DrawSimple(gr As System.Drawing.Graphics, pen As System.Drawing.Pen, brush As System.Drawing.Brush, OriginX As Single, OriginY As Single, Angle As Single, showAxes As Boolean, Optional PenScaleFactor As Single = 1.0)
        Dim oldMatrix As System.Drawing.Drawing2D.Matrix
        oldMatrix = gr.Transform
        gr.TranslateTransform(OriginX, OriginY)
        gr.RotateTransform(Angle)
        Dim Scale As Single = PenScaleFactor
        Dim WidthScale As Single = 1.0
        Dim HeightScale As Single = 1.0
        Me.Axis2Pen.Width = Me.Axis2PenRW / Scale
        Me.Axis3Pen.Width = Me.Axis3PenRW / Scale
        Me.SectionPen.Width = Me.SectionPenRW / Scale
        Me.SectionPen.Color = pen.Color
        Me.RebarPen.Width = Me.RebarPenRW / Scale

        For Each sr As SectionRegion In Me.Regions
            sr.Draw(gr, brush, 0, 0, 0, 0)
        Next

        'Visualizzazione contorno sezione
        Shape.DrawLine(Me, gr, Me.SectionPen, 0, 0)
        'torno a scala normale e visualizzazione testo assi
        If showAxes Then
            ' Axis arrows are 3 times the smaller positive extent divided by the pen scale. The
            ' green square at the origin is 20% of the arrow lengths on each side.
            Dim aLen As Single = 3.0
            Dim aSize As Single = Min(RegionYMax / Scale * HeightScale, RegionXMax / Scale * WidthScale)
            Dim pyLen As New TDBPoint(0, aLen * aSize, 0, False)
            Dim pxLen As New TDBPoint(aLen * aSize, 0, 0, False)
            UtilDrawing.DrawArrow(gr, New Vector2F(0, 0, 0, False), pxLen.Point, 0.3, -0.3, -0.1, Axis3Brush, Nothing)
            UtilDrawing.DrawArrow(gr, New Vector2F(0, 0, 0, False), pyLen.Point, 0.3, -0.3, -0.1, Axis2Brush, Nothing)
            gr.FillRectangle(Brushes.Green, -0.1F * pxLen.x, -0.1F * pyLen.y, 0.2F * pxLen.x, 0.2F * pyLen.y)
        End If

        ' Restores the transform saved on entry, so the caller's graphics state is unchanged.
        gr.Transform = oldMatrix
    End Sub

    ''' <summary>
    ''' Writes the base data, then each field under its tag, and finally the closing bracket that
    ''' ends the inSerialize loop. Materials are stored by Name and looked up again on load. Rebar
    ''' sets are stored as text strings. Errors are logged and not rethrown, so a failure leaves a
    ''' partly written record.
    ''' </summary>
    Public Overrides Sub Serialize(ByVal nfile As System.IO.FileStream)
        Try
            MyBase.Serialize(nfile)
            FileUtilities.BinaryWrite(nfile, BFILE_IMPORTED, Imported)
            ' Only the shape's index is stored; loading looks it up in the model's shape
            ' collection again.
            Binarywrite(nfile, BFILE_SHAPE, Shape.Index)
            Binarywrite(nfile, BFILE_COMPOSITE, Composite)
            ' A material that is Nothing simply has no tag, and loading then leaves that field at
            ' its current value.
            If Not Me.Material Is Nothing Then Binarywrite(nfile, BFILE_MATERIAL, Me.Material.Name)
            If Not Me.MaterialReinforcement Is Nothing Then Binarywrite(nfile, BFILE_MATERIALREBARS, Me.MaterialReinforcement.Name)
            If Not Me.MaterialFiber Is Nothing Then Binarywrite(nfile, BFILE_MATERIALFIBER, Me.MaterialFiber.Name)
            Binarywrite(nfile, BFILE_DIMENSIONS, NDimensions, Dimensions)
            ' The region count comes first, and each region then writes its own data; the reader
            ' creates and reads the same number of regions.
            Binarywrite(nfile, BFILE_REGIONS, Me.Regions.Count)
            For Each Sre As SectionRegion In Me.Regions
                Sre.Serialize(nfile)
            Next Sre
            Binarywrite(nfile, BFILE_REBARSETS, Me.RebarSets.Count)
            For Each SSRS As SectionShapeRebarSet In Me.RebarSets
                ' Each rebar set is stored as its text form, which ProcessRebarString parses back
                ' at the closing bracket.
                Binarywrite(nfile, BFILE_REBARSETSTRING, SSRS.ToString)
            Next SSRS
            Binarywrite(nfile, BFILE_STIRRUPSETS, Me.StirrupSets.Count)
            For Each SSSS As SectionShapeStirrupSet In Me.StirrupSets
                SSSS.Serialize(nfile)
            Next SSSS
            Binarywrite(nfile, BFILE_NMASSIGNED, Me.NMVAssigned)
            Binarywrite(nfile, BFILE_PLASTICMOMENT2POS, Me.PlasticMoment2Pos)
            Binarywrite(nfile, BFILE_PLASTICMOMENT3POS, Me.PlasticMoment3Pos)
            Binarywrite(nfile, BFILE_PLASTICMOMENT2NEG, Me.PlasticMoment2Neg)
            Binarywrite(nfile, BFILE_PLASTICMOMENT3NEG, Me.PlasticMoment3Neg)
            Binarywrite(nfile, BFILE_PLASTICNORMALPOS, Me.PlasticNormalPos)
            Binarywrite(nfile, BFILE_PLASTICNORMALNEG, Me.PlasticNormalNeg)
            Binarywrite(nfile, BFILE_CHIY2Pos, Me.ChiY2Pos)
            Binarywrite(nfile, BFILE_CHIU2Pos, Me.ChiU2Pos)
            Binarywrite(nfile, BFILE_CHIY2Neg, Me.ChiY2Neg)
            Binarywrite(nfile, BFILE_CHIU2Neg, Me.ChiU2Neg)
            Binarywrite(nfile, BFILE_CHIY3Pos, Me.ChiY3Pos)
            Binarywrite(nfile, BFILE_CHIU3Pos, Me.ChiU3Pos)
            Binarywrite(nfile, BFILE_CHIY3Neg, Me.ChiY3Neg)
            Binarywrite(nfile, BFILE_CHIU3Neg, Me.ChiU3Neg)

            Binarywrite(nfile, BFILE_IMPORTEDAREA, Me.ImportedArea)
            Binarywrite(nfile, BFILE_IMPORTEDI2, Me.ImportedI2)
            Binarywrite(nfile, BFILE_IMPORTEDI3, Me.ImportedI3)
            Binarywrite(nfile, BFILE_IMPORTEDW2Pos, Me.ImportedW2Pos)
            Binarywrite(nfile, BFILE_IMPORTEDW3Pos, Me.ImportedW3Pos)
            Binarywrite(nfile, BFILE_IMPORTEDW2Neg, Me.ImportedW2Neg)
            Binarywrite(nfile, BFILE_IMPORTEDW3neg, Me.ImportedW3Neg)
            Binarywrite(nfile, BFILE_IMPORTEDZ2Pos, Me.ImportedZ2Pos)
            Binarywrite(nfile, BFILE_IMPORTEDZ3Pos, Me.ImportedZ3Pos)
            Binarywrite(nfile, BFILE_IMPORTEDZ2Neg, Me.ImportedZ2Neg)
            Binarywrite(nfile, BFILE_IMPORTEDZ3Neg, Me.ImportedZ3Neg)
            Binarywrite(nfile, BFILE_IMPORTEDCODE, Me.ImortedCode)
            Binarywrite(nfile, BFILE_DOUBLEPROFILE, Me.DoubleProfile)
            Binarywrite(nfile, BFILE_DOUBLEPROFILE_DIRECTION, Me.DoubleProfileDirection)
            Binarywrite(nfile, BFILE_DOUBLEPROFILE_DISTANCE, Me.DoubleProfileDistance)
            Binarywrite(nfile, BFILE_DOUBLEPROFILE_INVERT, Me.DoubleProfileInvert)
            Binarywrite(nfile, BFILE_ASSOCIATETEMPLATE, Me.AssociateTemplate)
            Binarywrite(nfile, BFILE_EAMULTIPLIER, Me.EAMultiplier)
            Binarywrite(nfile, BFILE_EIMULTIPLIER, Me.EIMultiplier)
            Binarywrite(nfile, BFILE_FLEXURAL_INFINITEDUCTILITY, Me.FlexuralInfiniteDuctility)
            Binarywrite(nfile, BFILE_SHEAR_INFINITERESISTANCE, Me.ShearInfiniteResistance)
            Binarywrite(nfile, BFILE_REINFORCEMENT_TYPE, CInt(Me.ReinforcementType))
            ' The template index is written for format compatibility; the template's own data
            ' follows immediately, and the reader expects it there.
            Binarywrite(nfile, BFILE_FIBERTEMPLATE, Me.FiberTemplateIndex)
            FiberTemplate.Serialize(nfile)
            Binarywrite(nfile, BFILE_FIBERSETS_COUNT, Me.FiberSets.Count)
            For Each SSFS As SectionShapeFiberSet In Me.FiberSets
                ' Only the non-Nothing fiber fields are written, and slot 6 is stored as a Single.
                ' The reader advances to the next set on DATA6, so a set without slot 6 would
                ' merge into the next one.
                If Not SSFS.DataFiber(0) Is Nothing Then Binarywrite(nfile, BFILE_FIBERSETS_DATA0, SSFS.DataFiber(0))
                If Not SSFS.DataFiber(1) Is Nothing Then Binarywrite(nfile, BFILE_FIBERSETS_DATA1, SSFS.DataFiber(1))
                If Not SSFS.DataFiber(2) Is Nothing Then Binarywrite(nfile, BFILE_FIBERSETS_DATA2, SSFS.DataFiber(2))
                If Not SSFS.DataFiber(3) Is Nothing Then Binarywrite(nfile, BFILE_FIBERSETS_DATA3, SSFS.DataFiber(3))
                If Not SSFS.DataFiber(4) Is Nothing Then Binarywrite(nfile, BFILE_FIBERSETS_DATA4, SSFS.DataFiber(4))
                If Not SSFS.DataFiber(5) Is Nothing Then Binarywrite(nfile, BFILE_FIBERSETS_DATA5, SSFS.DataFiber(5))
                If Not SSFS.DataFiber(6) Is Nothing Then Binarywrite(nfile, BFILE_FIBERSETS_DATA6, Convert.ToSingle(SSFS.DataFiber(6)))
            Next SSFS

            Binarywrite(nfile, BFILE_ANGTYPEINDEX, AngTypeIndex)
            Binarywrite(nfile, BFILE_LA, La)
            Binarywrite(nfile, BFILE_SA, sa)
            Binarywrite(nfile, BFILE_RA, ra)
            Binarywrite(nfile, BFILE_ISANCH, IsAnch)
            Binarywrite(nfile, BFILE_AEFF, Aeff)
            Binarywrite(nfile, BFILE_MATANGINDEX, MatAngIndex)
            Binarywrite(nfile, BFILE_FYA, fya)
            Binarywrite(nfile, BFILE_TRANSVTYPEINDEX, TransvTypeIndex)
            Binarywrite(nfile, BFILE_LT, Lt)
            Binarywrite(nfile, BFILE_ST, st)
            Binarywrite(nfile, BFILE_PT, pt)
            Binarywrite(nfile, BFILE_MATTRANSVINDEX, MatTransvIndex)
            Binarywrite(nfile, BFILE_FYT, fyt)
            Binarywrite(nfile, BFILE_NT, nt)
            Binarywrite(nfile, BFILE_WITHOUTANGSUP, WithoutAngSup)
            Binarywrite(nfile, BFILE_DW2, dw2)
            Binarywrite(nfile, BFILE_VRD_CAM2, Vrd_cam2)
            Binarywrite(nfile, BFILE_VRD_CAM3, Vrd_cam3)
            Binarywrite(nfile, BFILE_CBX14ISCHECKED, CBX14IsChecked)
            Binarywrite(nfile, BFILE_CBX15ISCHECKED, CBX15IsChecked)
            Binarywrite(nfile, BFILE_CBX16ISCHECKED, CBX16IsChecked)

            Binarywrite(nfile, BFILE_EIFROMMCHI, EIfromMChi)
            Binarywrite(nfile, BFILE_NeedUpdate, NeedUpdate)
            ' The marker value 1 only announces that the dominium's own data follows.
            If Not Me.InteractionDominium Is Nothing Then
                Binarywrite(nfile, BFILE_InteractionDominium, 1)
                Me.InteractionDominium.Serialize(nfile)
            End If
            Binarywrite(nfile, BFILE_NcrAssigned, NcrAssigned)
            BDataFileBracketClose(nfile) 'chiude la serializzazione del frame
        Catch ex As Exception
            Logger.Log(ex, "", DebugLevel.Production, True)
        End Try
    End Sub

    ''' <summary>
    ''' Reads tags until the closing bracket. Rebar strings and fiber data are buffered, and the
    ''' regions, rebar sets and fiber sets are rebuilt only at the bracket. The return value is
    ''' always 0.
    ''' </summary>
    Public Overrides Function inSerialize(ByVal nfile As System.IO.FileStream) As Byte
        Dim i As Integer
        Dim ii As Integer
        ' Buffer for rebar strings, sized NDimensions, so at most that many rebar sets can be
        ' restored.
        Dim SRSString() As String = New String(NDimensions - 1) {}
        Dim jj As Integer
        Dim NRebarSets As Integer
        Dim NFiberSets As Integer
        Dim NGroups As Integer
        Dim NewShapeScheme As Boolean = False
        Dim B As Byte
        B = MyBase.inSerialize(nfile)
        Do While True
            Select Case B
                Case BFILE_IMPORTED
                    Imported = BinRead.GetBoolean(nfile)
                Case BFILE_SHAPE
                    Dim ns As Integer = BinRead.GetInteger(nfile)
                    ' A stored shape index of 8 is not used: a critical message is shown and the
                    ' first shape is taken instead.
                    If ns = 8 Then
                        ShowMsg(Language.GetFromDictionary("Section", "Section_Msg004"), MsgBoxStyle.Critical, "3DMacro")
                        Shape = Me.Model.Elements.SectionShapes.SectionShapeCollection(0)
                    Else
                        Shape = Me.Model.Elements.SectionShapes.SectionShapeCollection(ns)
                    End If
                Case BFILE_COMPOSITE
                    Composite = BinRead.GetBoolean(nfile)
                Case BFILE_MATERIAL
                    Me.Material = Me.Model.Finder.FindSectionMaterial(BinRead.GetString(nfile, False))
                Case BFILE_MATERIALREBARS
                    Me.MaterialReinforcement = Me.Model.Finder.FindSectionMaterial(BinRead.GetString(nfile, False))
                Case BFILE_MATERIALFIBER
                    ' If the name does not resolve to a FiberMaterial, including when nothing is
                    ' found, a fresh fiber material takes its place.
                    Dim FoundMaterial As SectionMaterial = Me.Model.Finder.FindSectionMaterial(BinRead.GetString(nfile, False))
                    If TypeOf (FoundMaterial) Is FiberMaterial Then
                        MaterialFiber = FoundMaterial
                    Else
                        Me.MaterialFiber = New FiberMaterial("Fiber0", Me.Model, "", "")
                    End If
                Case BFILE_DIMENSIONS
                    ' UpdateVertices needs Shape, which Serialize writes before the dimensions.
                    BinRead.GetSingleArray(nfile, Dimensions)
                    Me.UpdateVertices()
                Case BFILE_NMASSIGNED
                    NMVAssigned = BinRead.GetBoolean(nfile)
                Case BFILE_NMINTERACTION
                    ' Obsolete payloads are read and dropped, only to keep the stream position in
                    ' step.
                    BinRead.GetInteger(nfile)
                Case BFILE_CONSTANTN
                    BinRead.GetSingle(nfile)
                Case BFILE_UPDATECONSTANTN
                    BinRead.GetBoolean(nfile)
                Case BFILE_PLASTICMOMENT2POS
                    PlasticMoment2Pos = BinRead.GetSingle(nfile)
                Case BFILE_PLASTICMOMENT3POS
                    PlasticMoment3Pos = BinRead.GetSingle(nfile)
                Case BFILE_PLASTICMOMENT2NEG
                    PlasticMoment2Neg = BinRead.GetSingle(nfile)
                Case BFILE_PLASTICMOMENT3NEG
                    PlasticMoment3Neg = BinRead.GetSingle(nfile)
                Case BFILE_PLASTICNORMALPOS
                    PlasticNormalPos = BinRead.GetSingle(nfile)
                Case BFILE_PLASTICNORMALNEG
                    PlasticNormalNeg = BinRead.GetSingle(nfile)
                Case BFILE_CHIY2Pos
                    ChiY2Pos = BinRead.GetSingle(nfile)
                Case BFILE_CHIY2Neg
                    ChiY2Neg = BinRead.GetSingle(nfile)
                Case BFILE_CHIY3Pos
                    ChiY3Pos = BinRead.GetSingle(nfile)
                Case BFILE_CHIY3Neg
                    ChiY3Neg = BinRead.GetSingle(nfile)
                Case BFILE_CHIU2Pos
                    ChiU2Pos = BinRead.GetSingle(nfile)
                Case BFILE_CHIU2Neg
                    ChiU2Neg = BinRead.GetSingle(nfile)
                Case BFILE_CHIU3Pos
                    ChiU3Pos = BinRead.GetSingle(nfile)
                Case BFILE_CHIU3Neg
                    ChiU3Neg = BinRead.GetSingle(nfile)
                Case BFILE_REGIONS
                    ' Regions are appended to whatever the collection already holds. Each one is
                    ' added before it reads its own data.
                    Dim nn As Integer = BinRead.GetInteger(nfile)
                    For i = 1 To nn
                        Dim Sre As New SectionRegion(Me)
                        Me.Regions.Add(Sre)
                        Sre.inSerialize(nfile)
                    Next i
                Case BFILE_REBARSETS
                    ' Restarts the string buffer index, so the rebar strings fill from slot 0.
                    NRebarSets = BinRead.GetInteger(nfile)
                    ii = 0
                Case BFILE_REBARSETSTRING
                    SRSString(ii) = BinRead.GetString(nfile, False)
                    ii = ii + 1
                Case BFILE_STIRRUPSETS
                    ' Stirrup sets are cleared first. NewShapeScheme becomes True only if at least
                    ' one stirrup set is read, and it changes the flag passed to UpdateRebarSets
                    ' at the bracket.
                    Me.StirrupSets.Clear()
                    Dim nn As Integer = BinRead.GetInteger(nfile)
                    For i = 1 To nn
                        NewShapeScheme = True
                        Dim ssrs As New SectionShapeStirrupSet("", 0, 0, 100, 0, SectionShapeStirrupSet.SetTypeEnum.Line)
                        Me.StirrupSets.Add(ssrs)
                        ssrs.inSerialize(nfile)
                    Next i
                    ' A solid rectangular shape keeps only the last stirrup set read, and a
                    ' warning naming the section is added. For example, with 3 sets, indices 1 and
                    ' 0 are removed and the original third set remains.
                    If TypeOf Shape Is SectionShapeRectangularSolid Then
                        If StirrupSets.Count > 1 Then
                            For j As Integer = StirrupSets.Count - 2 To 0 Step -1
                                StirrupSets.RemoveAt(j)
                            Next
                            Model.AddWarning(Language.GetFromDictionary("Section", "Section_Msg012") & Name & ".")
                        End If
                    End If

                Case BFILE_IMPORTEDAREA
                    ImportedArea = BinRead.GetSingle(nfile)
                Case BFILE_IMPORTEDI2
                    ImportedI2 = BinRead.GetSingle(nfile)
                Case BFILE_IMPORTEDI3
                    ImportedI3 = BinRead.GetSingle(nfile)
                Case BFILE_IMPORTEDW2Pos
                    ImportedW2Pos = BinRead.GetSingle(nfile)
                Case BFILE_IMPORTEDW3Pos
                    ImportedW3Pos = BinRead.GetSingle(nfile)
                Case BFILE_IMPORTEDW2Neg
                    ImportedW2Neg = BinRead.GetSingle(nfile)
                Case BFILE_IMPORTEDW3neg
                    ImportedW3Neg = BinRead.GetSingle(nfile)
                Case BFILE_IMPORTEDZ2Pos
                    ImportedZ2Pos = BinRead.GetSingle(nfile)
                Case BFILE_IMPORTEDZ3Pos
                    ImportedZ3Pos = BinRead.GetSingle(nfile)
                Case BFILE_IMPORTEDZ2Neg
                    ImportedZ2Neg = BinRead.GetSingle(nfile)
                Case BFILE_IMPORTEDZ3Neg
                    ImportedZ3Neg = BinRead.GetSingle(nfile)
                Case BFILE_IMPORTEDCODE
                    Me.ImortedCode = BinRead.GetInteger(nfile)
                Case BFILE_DOUBLEPROFILE
                    DoubleProfile = BinRead.GetBoolean(nfile)
                Case BFILE_DOUBLEPROFILE_DIRECTION
                    DoubleProfileDirection = BinRead.GetBoolean(nfile)
                Case BFILE_DOUBLEPROFILE_DISTANCE
                    DoubleProfileDistance = BinRead.GetSingle(nfile)
                Case BFILE_DOUBLEPROFILE_INVERT
                    DoubleProfileInvert = BinRead.GetBoolean(nfile)
                Case BFILE_ASSOCIATETEMPLATE
                    AssociateTemplate = BinRead.GetBoolean(nfile)
                Case BFILE_EAMULTIPLIER
                    EAMultiplier = BinRead.GetSingle(nfile)
                Case BFILE_EIMULTIPLIER
                    EIMultiplier = BinRead.GetSingle(nfile)
                Case BFILE_FLEXURAL_INFINITEDUCTILITY
                    FlexuralInfiniteDuctility = BinRead.GetBoolean(nfile)
                Case BFILE_SHEAR_INFINITERESISTANCE
                    ShearInfiniteResistance = BinRead.GetBoolean(nfile)
                Case BFILE_REINFORCEMENT_TYPE
                    ' The stored integer is assigned directly to the enum.
                    ReinforcementType = BinRead.GetInteger(nfile)
                Case BFILE_FIBERTEMPLATE
                    ' The stored template index is dropped, the template data is read, and the
                    ' fiber material is rebuilt from it. This replaces any material read under
                    ' BFILE_MATERIALFIBER, which Serialize writes earlier.
                    BinRead.GetInteger(nfile)
                    FiberTemplate.inSerialize(nfile)
                    NewFiberMaterial(Model)
                Case BFILE_FIBERSETS_COUNT
                    ' Restarts the fiber set index for the DATA tags that follow.
                    NFiberSets = BinRead.GetInteger(nfile)
                    jj = 0
                Case BFILE_FIBERSETS_DATA0
                    ' Writes into the fiber set at index jj of the collection as it stands at this
                    ' point in loading.
                    FiberSets.SectionShapeFiberSetCollection(jj).DataFiber(0) = BinRead.GetString(nfile, False)
                Case BFILE_FIBERSETS_DATA1
                    FiberSets.SectionShapeFiberSetCollection(jj).DataFiber(1) = BinRead.GetSingle(nfile)
                Case BFILE_FIBERSETS_DATA2
                    FiberSets.SectionShapeFiberSetCollection(jj).DataFiber(2) = BinRead.GetInteger(nfile)
                Case BFILE_FIBERSETS_DATA3
                    FiberSets.SectionShapeFiberSetCollection(jj).DataFiber(3) = BinRead.GetInteger(nfile)
                Case BFILE_FIBERSETS_DATA4
                    FiberSets.SectionShapeFiberSetCollection(jj).DataFiber(4) = BinRead.GetSingle(nfile)
                Case BFILE_FIBERSETS_DATA5
                    FiberSets.SectionShapeFiberSetCollection(jj).DataFiber(5) = BinRead.GetSingle(nfile)
                Case BFILE_FIBERSETS_DATA6
                    FiberSets.SectionShapeFiberSetCollection(jj).DataFiber(6) = BinRead.GetSingle(nfile)
                    jj = jj + 1

                Case BFILE_ANGTYPEINDEX
                    AngTypeIndex = BinRead.GetInteger(nfile)
                Case BFILE_LA
                    La = BinRead.GetSingle(nfile)
                Case BFILE_SA
                    sa = BinRead.GetSingle(nfile)
                Case BFILE_RA
                    ra = BinRead.GetSingle(nfile)
                Case BFILE_ISANCH
                    IsAnch = BinRead.GetBoolean(nfile)
                Case BFILE_AEFF
                    Aeff = BinRead.GetSingle(nfile)
                Case BFILE_MATANGINDEX
                    MatAngIndex = BinRead.GetInteger(nfile)
                Case BFILE_FYA
                    fya = BinRead.GetSingle(nfile)
                Case BFILE_TRANSVTYPEINDEX
                    TransvTypeIndex = BinRead.GetInteger(nfile)
                Case BFILE_LT
                    Lt = BinRead.GetSingle(nfile)
                Case BFILE_ST
                    st = BinRead.GetSingle(nfile)
                Case BFILE_PT
                    pt = BinRead.GetSingle(nfile)
                Case BFILE_MATTRANSVINDEX
                    MatTransvIndex = BinRead.GetInteger(nfile)
                Case BFILE_FYT
                    fyt = BinRead.GetSingle(nfile)
                Case BFILE_NT
                    nt = BinRead.GetInteger(nfile)
                Case BFILE_WITHOUTANGSUP
                    WithoutAngSup = BinRead.GetBoolean(nfile)
                Case BFILE_DW2
                    dw2 = BinRead.GetSingle(nfile)
                Case BFILE_VRD_CAM2
                    Vrd_cam2 = BinRead.GetSingle(nfile)
                Case BFILE_VRD_CAM3
                    Vrd_cam3 = BinRead.GetSingle(nfile)
                Case BFILE_CBX14ISCHECKED
                    CBX14IsChecked = BinRead.GetBoolean(nfile)
                Case BFILE_CBX15ISCHECKED
                    CBX15IsChecked = BinRead.GetBoolean(nfile)
                Case BFILE_CBX16ISCHECKED
                    CBX16IsChecked = BinRead.GetBoolean(nfile)
                Case BFILE_EIFROMMCHI
                    EIfromMChi = BinRead.GetBoolean(nfile)
                Case BFILE_NeedUpdate
                    NeedUpdate = BinRead.GetBoolean(nfile)
                Case BFILE_InteractionDominium
                    BinRead.GetInteger(nfile)
                    Me.InteractionDominium = New InteractionDominium
                    Me.InteractionDominium.inSerialize(nfile)
                Case BFILE_NcrAssigned
                    NcrAssigned = BinRead.GetBoolean(nfile)
                ' At the closing bracket, the regions and rebar sets are rebuilt from the loaded
                ' shape and dimensions, and only then can the buffered strings be applied to the
                ' sets.
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                    BinRead.GetCode(nfile)
                    Me.UpdateRegions()
                    Shape.UpdateRebarSets(Me, Not NewShapeScheme)
                    Dim SRNGroups() As Integer = New Integer(NDimensions - 1) {}
                    Dim SRNumber() As Integer = New Integer(NDimensions - 1) {}
                    ' Each parsed string sets the groups of the rebar set in the same position;
                    ' strings beyond the rebuilt set count are ignored.
                    If Me.RebarSets.Count > 0 Then
                        For i = 0 To NRebarSets - 1
                            If UtilBase.ProcessRebarString(SRSString(i), NGroups, SRNGroups, SRNumber, False) Then
                                Dim SRs As Single
                                SRs = UtilBase.RebarsArea(NGroups, SRNGroups, SRNumber)
                            End If
                            If i < RebarSets.Count Then RebarSets.SectionShapeRebarSetCollection(i).SetRebars(NGroups, SRNGroups, SRNumber)
                        Next
                    End If
                    Dim DParameterFiber(0) As Integer
                    Dim AreaFibers(0) As Single
                    Dim Spacing(0) As Single
                    ' Each fiber set gets one group whose spacing is slot 6 divided by slot 2. For
                    ' example, 30 and 3 give 10. When no count was stored, the fiber sets are
                    ' cleared.
                    If NFiberSets > 0 Then
                        For i = 0 To NFiberSets - 1
                            AreaFibers(0) = Me.FiberSets.SectionShapeFiberSetCollection(i).DataFiber(1)
                            DParameterFiber(0) = Me.FiberSets.SectionShapeFiberSetCollection(i).DataFiber(2)
                            Spacing(0) = Me.FiberSets.SectionShapeFiberSetCollection(i).DataFiber(6) / DParameterFiber(0)
                            Me.FiberSets.SectionShapeFiberSetCollection(i).SetFibers(1, DParameterFiber, AreaFibers, Spacing)
                        Next i
                    Else
                        Me.FiberSets.Clear()
                    End If
                    ' Necessario aggiornamento alla rilascio 3.
                    If Me.Model.GetModelRelease <= 2 Then
                        ' Models saved with release 2 or earlier are always marked for
                        ' recomputation.
                        Me.NeedUpdate = True
                    End If
                    Exit Do

                Case Else
                    Error 200
            End Select
            B = BinRead.GetCode(nfile)
        Loop
        Return 0
    End Function

#Region "Metodi per l'analisi strutturale"

    ''' <summary>
    ''' Without assigned values, this returns the elastic modulus W2Pos. With them, it returns the
    ''' plastic moment divided by the positive yield limit, for example 5000/250 = 20, or 1 when the
    ''' material has no yield point.
    ''' </summary>
    Public Function GetPlasticModuleW2() As Single
        If NMVAssigned = False Then
            Return W2Pos()
        Else
            If Me.Material.HasYielding() Then
                Return Me.PlasticMoment2Pos / Me.Material.YieldingLimit(SectionMaterial.directionType.Positive)
            Else
                Return 1
            End If
        End If
    End Function

    ''' <summary>
    ''' Axis-3 counterpart of GetPlasticModuleW2.
    ''' </summary>
    Public Function GetPlasticModuleW3() As Single
        If NMVAssigned = False Then
            Return W3Pos()
        Else
            If Me.Material.HasYielding() Then
                Return Me.PlasticMoment3Pos / Me.Material.YieldingLimit(SectionMaterial.directionType.Positive)
            Else
                Return 1
            End If
        End If
    End Function

    ''' <summary>
    ''' Recomputes rebar and fiber set positions after a dimension change. Nothing is done when
    ''' there are no rebar sets, and fibers are refreshed only for Fiber sections.
    ''' </summary>
    Sub UpdateRebarsAfterDimension()
        If Me.RebarSets.Count > 0 Then
            Shape.RefreshRebarSets(Me)
            Shape.RefreshFiberSets(Me)
            For Each ssrs As SectionShapeRebarSet In Me.RebarSets
                ssrs.RefreshRebars()
            Next
            If Me.ReinforcementType = ReinforcementTypeEnum.Fiber Then
                For Each ssfs As SectionShapeFiberSet In Me.FiberSets
                    ssfs.RefreshFibers()
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the plastic N/M limits, curvatures and shear limits unless they were assigned by hand.
    ''' Imported sections get zeros, since their getters derive values from the library data. A
    ''' composite concrete section without any rebar or fiber area, and without shear fibers, CAM or
    ''' Calastrellature, gets only closed-form N and zeros elsewhere. Every other case reaches L0,
    ''' and then UpdateVr.
    ''' </summary>
    Public Sub UpdateNMVProperties(InteractionType As FrameTemplate.NMInteractionType, Optional pb As ToolStripProgressBar = Nothing, Optional lb As ToolStripStatusLabel = Nothing, Optional IgnoreInteraction As Boolean = False)
        If NMVAssigned = False Then
            If Imported Then
                ' PlasticNormalPos and PlasticNormalNeg are left as they are on this path.
                Me.PlasticMoment2Pos = 0
                Me.PlasticMoment3Pos = 0
                Me.PlasticMoment2Neg = 0
                Me.PlasticMoment3Neg = 0
                Me.ChiU2Pos = 0
                Me.ChiU2Neg = 0
                Me.ChiU3Pos = 0
                Me.ChiU3Neg = 0
                Me.ChiY2Pos = 0
                Me.ChiY2Neg = 0
                Me.ChiY3Pos = 0
                Me.ChiY3Neg = 0
                Me.Shear2Neg = 0
                Me.Shear2Pos = 0
                Me.Shear3Neg = 0
                Me.Shear3Pos = 0
                Me.Shear2NegC = 0
                Me.Shear2PosC = 0
                Me.Shear3NegC = 0
                Me.Shear3PosC = 0
                Me.Shear2NegS = 0
                Me.Shear2PosS = 0
                Me.Shear3NegS = 0
                Me.Shear3PosS = 0
            Else
                If Me.Composite AndAlso Me.Material.GetSectionMaterialType = SectionMaterial.SectionMaterialType.Concrete Then
                    ' Any rebar area, or any fiber set with a non-zero first area, skips the
                    ' unreinforced shortcut.
                    For Each ssrs As SectionShapeRebarSet In Me.RebarSets
                        If ssrs.RebarsArea > 0 Then GoTo L0
                    Next
                    For Each ssfs As SectionShapeFiberSet In FiberSets
                        If ssfs.A(0) > 0 Then GoTo L0
                    Next
                    If Not (Me.FiberTemplate.OnShearFiber Or Me.ReinforcementType = ReinforcementTypeEnum.Calastrellature Or Me.ReinforcementType = ReinforcementTypeEnum.CAM) Then
                        ' The shortcut leaves before UpdateVr, so the shear totals are set only by
                        ' the zeroing here.
                        Me.Shape.ClosedFormN(Me, Me.PlasticNormalPos, Me.PlasticNormalNeg)
                        Me.PlasticMoment2Pos = 0
                        Me.PlasticMoment3Pos = 0
                        Me.PlasticMoment2Neg = 0
                        Me.PlasticMoment3Neg = 0
                        Me.ChiU2Pos = 0
                        Me.ChiU2Neg = 0
                        Me.ChiU3Pos = 0
                        Me.ChiU3Neg = 0
                        Me.ChiY2Pos = 0
                        Me.ChiY2Neg = 0
                        Me.ChiY3Pos = 0
                        Me.ChiY3Neg = 0
                        Me.Shear2Neg = 0
                        Me.Shear2Pos = 0
                        Me.Shear3Neg = 0
                        Me.Shear3Pos = 0
                        Me.Shear2NegC = 0
                        Me.Shear2PosC = 0
                        Me.Shear3NegC = 0
                        Me.Shear3PosC = 0
                        Me.Shear2NegS = 0
                        Me.Shear2PosS = 0
                        Me.Shear3NegS = 0
                        Me.Shear3PosS = 0
                        Exit Sub
                    End If
                End If
L0:
                ' ClosedFormAvailable returns False in this class, so the numeric branch below is
                ' the one taken.
                If Me.ClosedFormAvailable Then
                    If InteractionType = FrameTemplate.NMInteractionType.None Or IgnoreInteraction Then
                        Me.Shape.ClosedFormN(Me, Me.PlasticNormalPos, Me.PlasticNormalNeg)
                        Me.Shape.ClosedFormM(Me, Me.PlasticNormalPos, Me.PlasticNormalNeg, False, Me.PlasticMoment3Pos, Me.PlasticMoment3Neg, Me.ChiU3Pos, Me.ChiU3Neg, 0)
                        Me.Shape.ClosedFormM(Me, Me.PlasticNormalPos, Me.PlasticNormalNeg, True, Me.PlasticMoment2Pos, Me.PlasticMoment2Neg, Me.ChiU2Pos, Me.ChiU2Neg, 0)
                        Me.Shape.ClosedFormChiY(Me, False, Me.ChiY3Pos, Me.ChiY3Neg)
                        Me.Shape.ClosedFormChiY(Me, True, Me.ChiY2Pos, Me.ChiY2Neg)
                        ' Closed-form moments of zero on an axis trigger a numeric run for that
                        ' axis only, or for both when both axes have a zero.
                        If (Me.PlasticMoment3Pos = 0 Or Me.PlasticMoment3Neg = 0) And (Me.PlasticMoment2Pos = 0 Or Me.PlasticMoment2Neg = 0) Then
                            NMProperties_numeric(AxisChoice.Both, False, FrameTemplate.NMInteractionType.None, pb, lb, IgnoreInteraction)
                        ElseIf Me.PlasticMoment3Pos = 0 Or Me.PlasticMoment3Neg = 0 Then
                            NMProperties_numeric(AxisChoice.Axis2, False, FrameTemplate.NMInteractionType.None, pb, lb, IgnoreInteraction)
                        ElseIf Me.PlasticMoment2Pos = 0 Or Me.PlasticMoment2Neg = 0 Then
                            NMProperties_numeric(AxisChoice.Axis3, False, FrameTemplate.NMInteractionType.None, pb, lb, IgnoreInteraction)
                        End If
                    ElseIf InteractionType = FrameTemplate.NMInteractionType.PMM Then
                        NMProperties_numeric(AxisChoice.Both, True, FrameTemplate.NMInteractionType.PMM, pb, lb, IgnoreInteraction)
                    End If
                Else
                    ' Non-composite HLE sections skip the numeric run but still get their shear
                    ' limits from UpdateVr.
                    If Me.Composite OrElse (Not Me.Material.FormatType = formatType.HLEMaterial) Then
                        ' Recomputation is forced when every moment is still zero, or when PMM
                        ' interaction is asked for and no dominium exists yet. Segment-generated
                        ' sections always recompute.
                        If Me.PlasticMoment2Pos = 0 And Me.PlasticMoment3Pos = 0 And Me.PlasticMoment2Neg = 0 And Me.PlasticMoment3Neg = 0 Then Me.NeedUpdate = True
                        If InteractionType = FrameTemplate.NMInteractionType.PMM AndAlso Me.InteractionDominium Is Nothing Then Me.NeedUpdate = True
                        If Me.NeedUpdate Or Me.SegmentGenerated Then
                            NMProperties_numeric(AxisChoice.Both, True, InteractionType, pb, lb, IgnoreInteraction)
                        End If
                    End If
                End If
                UpdateVr()
            End If
        End If

    End Sub
#End Region

#Region "Metodi per il calcolo della resistenza a taglio"

    ''' <summary>
    ''' Each total is the smaller of the concrete-crushing value and the stirrup value plus the
    ''' extra reinforcement value. For example, C 120, S 80 and R 30 give 110; the negatives are
    ''' mirrored, so max(-120, -80-30) = -110.
    ''' </summary>
    Sub UpdateVr()
        ComputeVr(Shear2PosS, Shear2NegS, Shear3PosS, Shear3NegS, Shear2PosC, Shear2NegC, Shear3PosC, Shear3NegC)
        ComputeVrr(Shear2PosR, 2, Shear2NegR, True)
        ComputeVrr(Shear3PosR, 3, Shear3NegR, True)
        Shear2Pos = Min(Shear2PosC, Shear2PosS + Shear2PosR)
        Shear2Neg = Max(Shear2NegC, Shear2NegS + Shear2NegR)
        Shear3Pos = Min(Shear3PosC, Shear3PosS + Shear3PosR)
        Shear3Neg = Max(Shear3NegC, Shear3NegS + Shear3NegR)
    End Sub
#Region "CalcoloVr"
    ''' <summary>
    ''' Computes the positive direction with zero axial stress and no frame, then mirrors both
    ''' results to get the negative values.
    ''' </summary>
    Sub ComputeVr(ByRef Vrsd2pos As Single, ByRef Vrsd2neg As Single, ByRef Vrsd3pos As Single, ByRef Vrsd3neg As Single, ByRef Vrcd2pos As Single, ByRef Vrcd2neg As Single, ByRef Vrcd3pos As Single, ByRef Vrcd3neg As Single)
        ComputeVr(Vrsd2pos, Vrcd2pos, 0, 2, True)
        ComputeVr(Vrsd3pos, Vrcd3pos, 0, 3, True)
        Vrsd2neg = -Vrsd2pos
        Vrcd2neg = -Vrcd2pos
        Vrsd3neg = -Vrsd3pos
        Vrcd3neg = -Vrcd3pos
    End Sub
    ''' <summary>
    ''' Gives the stirrup-side (Vrsd) and concrete-side (Vrcd) shear resistance of an RC section in
    ''' one direction, or zeros for any other section. Without stirrups, only the member resistance
    ''' goes into Vrcd. With stirrups, the strut slope is either taken from theta or searched for.
    ''' </summary>
    Sub ComputeVr(ByRef Vrsd As Single, ByRef Vrcd As Single, ByVal sigmacp As Single, ByVal Direction As Integer, ByVal Positive As Boolean, Optional ByVal frame As Frame = Nothing, Optional ByVal x As Single = 0, Optional ByVal theta As Single? = Nothing)
        ' Tensile (negative) axial stress is treated as zero before any adjustment.
        If sigmacp < 0.0 Then sigmacp = 0
        Vrsd = 0
        Vrcd = 0
        ' Same condition as IsRC: composite, concrete base, steel rebars.
        If Me.Composite AndAlso Material.GetSectionMaterialType() = SectionMaterial.SectionMaterialType.Concrete AndAlso Not (MaterialReinforcement Is Nothing) AndAlso MaterialReinforcement.GetSectionMaterialType() = SectionMaterial.SectionMaterialType.Steel Then
            ' A section with no effective depth in this direction has no shear resistance.
            Dim d As Single = Shape.ShearDimension(Me, SectionShape.ShearDimensionEnum.d, Direction)
            If d <= 0 Then
                Vrsd = 0
                Vrcd = 0
                Exit Sub
            End If
            Dim bw As Single = Shape.ShearDimension(Me, SectionShape.ShearDimensionEnum.bw, Direction)
            Dim GeometryFrame As TDBGeometryFrame = Nothing
            If Not (frame Is Nothing) Then GeometryFrame = frame.GeometryFrame
            Dim Asw, s As Single
            ' Asw is 0 with s = 1 when no active stirrups are found, which selects the no-stirrup
            ' formula below.
            get_Asw_and_s(GeometryFrame, Direction, Asw, s)

            Dim fyd As Single = get_reinforcement_material_fyd()
            Dim fck As Single = get_material_fck()
            Dim fcd As Single = get_material_fcd()
            Dim fcdRed As Single = 0.5 * fcd
            Dim a_att As Single = 0
            Dim bbb As Single = 1
            Dim fensalix As Single = 1

            ' This is applied after the clamp, so it can make sigmacp negative, which then falls
            ' in the fensalix = 1 case. It needs MaterialReinforcement to be a SteelMaterial and Area()
            ' to be non-zero.
            If Me.Model.ShearChecksOptions.RemoveNedRebar Then sigmacp -= DirectCast(Me.MaterialReinforcement, SteelMaterial).fy * (Me.RebarSets.GetArea + Me.GetAreaAng) / Area()

            ' Stress factor by ranges of sigmacp/fcd. For example, with fcd 20: sigmacp 2 gives
            ' 1.1, 6 gives 1.25, 15 gives 2.5*(1-0.75) = 0.625, 20 or more gives 0, and a negative
            ' value gives 1.
            If sigmacp >= 0 And sigmacp < 0.25 * fcd Then
                fensalix = 1 + sigmacp / fcd
            ElseIf sigmacp >= 0.25 * fcd And sigmacp <= 0.5 * fcd Then
                fensalix = 1.25
            ElseIf sigmacp > 0.5 * fcd And sigmacp < fcd Then
                fensalix = 2.5 * (1 - (sigmacp / fcd))
            ElseIf sigmacp < 0 Then
                fensalix = 1
            Else
                fensalix = 0
            End If
            Dim VrcdMax As Single = 0.0
            If Asw = 0 Then
                ' No-stirrup case: the stress is capped at 0.2*fcd, and then stress, fck, d and bw
                ' are multiplied by 10 before the formulas, with the product scaled back by 1000.
                sigmacp = Math.Min(sigmacp, 0.2 * fcd)
                sigmacp *= 10
                fck *= 10
                d *= 10
                bw *= 10
                ' Size factor capped at 2. For example, d 50 becomes 500 after scaling, giving 1 +
                ' sqrt(0.4) = 1.632.
                Dim k As Single = Math.Min(1 + Sqrt(200 / d), 2)
                Dim vmin As Single = 0.035 * k ^ (3.0 / 2.0) * Sqrt(fck)
                ' Only half the total rebar ratio is used.
                Dim ro1 As Single = Me.get_Ro_tot(Direction) / 2
                Vrcd = (0.18 * k * (100 * ro1 * fck) ^ (1.0 / 3.0) / Me.get_material_GammaC + 0.15 * sigmacp) * bw * d / 1000
                Vrsd = (vmin + 0.15 * sigmacp) * bw * d / 1000
                ' The larger of the formula value and the minimum value becomes Vrcd, and Vrsd is
                ' reported as 0.
                VrcdMax = Math.Max(Vrcd, Vrsd)
                Vrsd = 0
                Vrcd = VrcdMax
            Else
                ' A given theta fixes the cotangent. Otherwise the cotangents from 1.0 to 2.5 in
                ' steps of 0.1 are tried, and the one that gives the largest smaller-of-two
                ' resistance is kept. bbb stays 1 if none of them beats 0.
                If theta.HasValue Then
                    bbb = 1 / Math.Tan(theta.Value)
                Else
                    For i As Integer = 10 To 25
                        Dim at As Single = Convert.ToSingle(i) / 10
                        Dim Vrst As Single = 0.9 * d * Asw / s * fyd * (a_att + at) * 1
                        Dim Vrct As Single = 0.9 * d * bw * fensalix * fcdRed * (a_att + at) / (1 + at ^ 2)
                        Dim Vrt As Single = Min(Vrst, Vrct)
                        If VrcdMax < Vrt Then
                            VrcdMax = Vrt
                            bbb = at
                        End If
                    Next
                End If

                ' Both resistances are evaluated at the chosen cotangent, with a_att at 0.
                Vrsd = 0.9 * d * Asw / s * fyd * (a_att + bbb) * 1
                Vrcd = 0.9 * d * bw * fensalix * fcdRed * (a_att + bbb) / (1 + bbb ^ 2)
            End If


            ' The negative direction uses the same magnitudes with the sign flipped.
            If Positive = False Then
                Vrsd = Vrsd * -1
                Vrcd = Vrcd * -1
            End If
        End If


    End Sub


    ''' <summary>
    ''' Design strength fc/Gamma1 for concrete. Any other material returns 1e9, which makes
    ''' sigmacp/fcd ratios practically zero.
    ''' </summary>
    Function get_material_fcd() As Single
        If Me.Material.GetSectionMaterialType = SectionMaterial.SectionMaterialType.Concrete Then
            Dim CM As ConcreteMaterial = Me.Material
            Return CM.fc / CM.Gamma1
        Else
            Return 1.0E+9
        End If
    End Function

    ''' <summary>
    ''' New concrete uses fc as given; existing concrete multiplies it by its ConfidenceFactor.
    ''' Non-concrete materials return 1e9.
    ''' </summary>
    Function get_material_fck() As Single
        Dim fck As Single = 1.0E+9
        If Me.Material.GetSectionMaterialType = SectionMaterial.SectionMaterialType.Concrete Then
            If DirectCast(Me.Material, ConcreteMaterial).NewMaterial Then
                fck = DirectCast(Me.Material, ConcreteMaterial).fc
            Else
                fck = DirectCast(Me.Material, ConcreteMaterial).fc * DirectCast(Me.Material, ConcreteMaterial).ConfidenceFactor
            End If
        End If
        Return fck
    End Function

    ''' <summary>
    ''' The cast requires a ConcreteMaterial; ComputeVr calls this only after its concrete check.
    ''' </summary>
    Function get_material_GammaC() As Single
        Dim CM As ConcreteMaterial = Me.Material
        Return CM.Gamma1
    End Function
    ''' <summary>
    ''' For new steel, fy is divided by Gamma only for steel types 6 and 107, and both regulation
    ''' branches apply that same rule. Existing steel is always divided by Gamma.
    ''' </summary>
    Function get_reinforcement_material_fyd() As Single
        Dim fyd As Single = 0
        Dim SM As SteelMaterial = Me.MaterialReinforcement
        If SM.NewMaterial Then
            If Me.Model.Regulations.RegulationCollection(Me.Model.CurrentRegulation).Type = Regulation.RegulationType.ITA18 Then
                If Not (SM.SteelType = 6 Or SM.SteelType = 107) Then
                    fyd = SM.fy
                Else
                    fyd = SM.fy / SM.Gamma
                End If
            Else
                If Not (SM.SteelType = 6 Or SM.SteelType = 107) Then
                    fyd = SM.fy
                Else
                    fyd = SM.fy / SM.Gamma
                End If
            End If
        Else
            fyd = SM.fy / SM.Gamma
        End If

        Return fyd
    End Function

    ''' <summary>
    ''' Single-shape area only: unlike Area, it ignores the imported values and the double profile.
    ''' </summary>
    Function getArea() As Single
        Return Shape.Area(Me)
    End Function

    ''' <summary>
    ''' Shear area as width times effective depth in the given direction.
    ''' </summary>
    Function get_Ac_for_sheacheck(ByVal Direction As Integer) As Single
        Dim d As Single = Shape.ShearDimension(Me, SectionShape.ShearDimensionEnum.d, Direction)
        Dim bw As Single = Shape.ShearDimension(Me, SectionShape.ShearDimensionEnum.bw, Direction)
        Return bw * d
    End Function

    ''' <summary>
    ''' Stirrup shear resistance plus the extra resistance Vrrd passed in. Circular shapes use
    ''' PI/2*Asw/s*fyd*(Dimensions(0) - 2*Dimensions(1)); all other shapes use 0.9*d*Asw/s*fyd.
    ''' Returns 0 when d is not positive.
    ''' </summary>
    Function get_Vw_for_sheacheck(ByVal GeometryFrame As TDBGeometryFrame, ByVal Direction As Integer, ByVal Vrrd As Single) As Single
        Dim d As Object = Shape.ShearDimension(Me, SectionShape.ShearDimensionEnum.d, Direction)
        If d <= 0 Then Return 0
        Dim Asw, s, Vsw As Single
        get_Asw_and_s(GeometryFrame, Direction, Asw, s)
        Dim fyd As Single = get_reinforcement_material_fyd()
        If TypeOf Shape Is SectionShapeCircularSolid OrElse TypeOf Shape Is SectionShapeCircularHollow Then
            Dim dext As Single = Dimensions(0)
            Dim int As Single = Dimensions(1)
            Vsw = PI / 2 * Asw / s * fyd * (dext - 2 * int)
        Else
            Vsw = 0.9 * d * Asw / s * fyd
        End If

        Vsw += Vrrd
        Return Vsw
    End Function

    ''' <summary>
    ''' Finds the stirrup area and step for one direction. Custom stirrups on the geometry frame at
    ''' the segment midpoint take priority, then the section's own sets. With no active set, Asw is
    ''' 0 and s is 1, so callers never divide by a zero step. Returns False, with both at 0, when
    ''' there is no effective depth.
    ''' </summary>
    Function get_Asw_and_s(ByVal GeometryFrame As TDBGeometryFrame, ByVal Direction As Integer, ByRef Asw As Single, ByRef s As Single) As Boolean
        Asw = 0
        s = 0
        If Shape.ShearDimension(Me, SectionShape.ShearDimensionEnum.d, Direction) > 0 Then
            ' Midpoint of the segment; for example, 0 and 200 give 100. Sections that are not
            ' segment-generated keep both at 0, so 0 is used.
            Dim x As Single = 0.5 * (Me.SegmentStart + Me.SegmentEnd)
            Dim ii As Integer = 0
            If Not GeometryFrame Is Nothing AndAlso Not GeometryFrame.StirrupCustomReinforcement Is Nothing AndAlso GeometryFrame.StirrupCustomReinforcement.Count > 0 Then
                ' Only the first active custom set counts, and Asw comes from that set alone:
                ' vertical legs for direction 2, horizontal legs otherwise.
                Dim CustomFound As StirrupCustomReinforcement = GeometryFrame.StirrupCustomReinforcement.FindAbscissaG(x)
                If Not CustomFound Is Nothing Then
                    For j As Integer = 0 To CustomFound.StirrupSets.Count - 1
                        If CustomFound.StirrupSets.SectionShapeStirrupSetCollection(j).StirrupYes Then
                            ii = j
                            GoTo trovato
                        End If
                    Next
                End If
                ' No active custom set: control falls through to the section's own stirrups.
                Asw = 0
                s = 1
                GoTo fff
trovato:
                If Direction = 2 Then
                    Asw = CustomFound.StirrupSets.SectionShapeStirrupSetCollection(ii).GetAreaV(0)
                Else
                    Asw = CustomFound.StirrupSets.SectionShapeStirrupSetCollection(ii).GetAreaH(0)
                End If
                s = CustomFound.StirrupSets.SectionShapeStirrupSetCollection(ii).StirrupStep
                GoTo fond
            End If
fff:
            ' For the section's own stirrups, Asw is the total over all sets, while the step comes
            ' from the first active set.
            For j As Integer = 0 To StirrupSets.Count - 1
                If Me.StirrupSets.SectionShapeStirrupSetCollection(j).StirrupYes Then
                    ii = j
                    GoTo trovata
                End If
            Next
            Asw = 0
            s = 1
            GoTo fond
trovata:
            If Direction = 2 Then
                Asw = Me.StirrupSets.GetAreaVTot
            Else
                Asw = Me.StirrupSets.GetAreaHTot
            End If
            s = Me.StirrupSets.SectionShapeStirrupSetCollection(ii).StirrupStep
fond:
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Total rebar area over bw*d in the given direction, regardless of where the bars lie.
    ''' </summary>
    Function get_Ro_tot(ByVal Direction As Integer) As Single
        Dim Ac As Single = get_Ac_for_sheacheck(Direction)
        Dim AsTot As Single = Me.RebarSets.GetArea()
        Return AsTot / Ac
    End Function
#End Region
#Region "CalcoloVr_NTC18"
    ''' <summary>
    ''' Shear check that combines stirrups, axial load, ductility and shear span, then caps the
    ''' result at the given Vrcd. Sections that are not RC return Vw = 0 and Vr = Vrcd unchanged, as
    ''' does a direction with no effective depth.
    ''' </summary>
    Sub ComputeVrNTC18(ByRef Vw As Single, ByRef Vr As Single, ByVal Vrcd As Single, ByVal N As Single, ByVal Direction As Integer, ByVal Positive As Boolean, ByVal Lv As Single, ByVal Duct As Single, ByVal frame As Frame, ByVal x As Single, ByVal Vrrd As Single)
        Vw = 0
        Vr = Vrcd
        If Me.Composite AndAlso Material.GetSectionMaterialType() = SectionMaterial.SectionMaterialType.Concrete AndAlso Not (MaterialReinforcement Is Nothing) AndAlso MaterialReinforcement.GetSectionMaterialType() = SectionMaterial.SectionMaterialType.Steel Then

            Dim bw As Single = Shape.ShearDimension(Me, SectionShape.ShearDimensionEnum.bw, Direction)
            Dim hw As Single = Shape.ShearDimension(Me, SectionShape.ShearDimensionEnum.hw, Direction)
            Dim GeometryFrame As TDBGeometryFrame = Nothing
            If Not (frame Is Nothing) Then GeometryFrame = frame.GeometryFrame
            Dim d As Single = Shape.ShearDimension(Me, SectionShape.ShearDimensionEnum.d, Direction)
            If d <= 0 Then Exit Sub
            Vw = get_Vw_for_sheacheck(GeometryFrame, Direction, Vrrd)

            Dim Ac, fcd As Single
            ' Circular shapes use the confined core area: diameter minus twice Dimensions(1) minus
            ' the first stirrup diameter, so at least one stirrup set must exist.
            If TypeOf Shape Is SectionShapeCircularSolid OrElse TypeOf Shape Is SectionShapeCircularHollow Then
                Dim dext As Single = Dimensions(0)
                Dim int As Single = Dimensions(1)
                Dim dst As Single = StirrupSets.SectionShapeStirrupSetCollection(0).Diameter(0)
                Dim CoreDiameter As Single = dext - 2 * int - dst
                Ac = PI * CoreDiameter * CoreDiameter / 4
            Else
                Ac = bw * d
            End If
            fcd = Me.get_material_fcd()
            ' Tension is treated as zero axial load.
            If N < 0 Then N = 0
            Dim Ro As Single = Me.RebarSets.GetArea / Ac
            ' The compression depth grows with axial load and is capped at hw.
            Dim Alfa_c As Single = (0.25 + 0.85 * N / (fcd * Ac)) * hw
            If Alfa_c > hw Then Alfa_c = hw
            ' Only ductility above 1 lowers the result, and its effect is capped at 0.5. For
            ' example, Duct 3 gives excess 2, so the factor is 1 - 0.05*0.5 = 0.975.
            Dim DuctExcess As Single = If(Duct > 1, Duct - 1, 0)
            ' The ratio term is floored at 0.5 after multiplying by 100, Lv/hw is capped at 5, and
            ' the axial term uses at most 0.55*fcd*Ac. The whole value is formed in scaled units
            ' and multiplied by 1000 on the next line.
            Dim Vct As Single = 1 / 1.15F * ((hw - Alfa_c) / (2 * Lv) * Min(N, 0.55F * fcd * Ac) / 1000 + (1 - 0.05F * Min(0.5F, DuctExcess)) * (0.16F * Max(0.5F, 100 * Ro) * (1 - 0.16F * Min(5, Lv / hw)) * Math.Sqrt(fcd * 10) * Ac / 10000 + Vw / 1000))
            Vct *= 1000
            Vr = Min(Vrcd, Vct)

            If Positive = False Then
                Vw = Vw * -1
                Vr = Vr * -1
            End If
        End If


    End Sub

#End Region
#End Region

    ''' <summary>
    ''' Runs the section builder for N limits and bending limits and copies the results into the
    ''' fields: the builder's X results go to axis 3 and its Y results to axis 2. Without
    ''' interaction, quick runs are done at N = 0. With PMM, the dominia are generated and their
    ''' first coefficients are used as moments.
    ''' </summary>
    Private Sub NMProperties_numeric(Axis As AxisChoice, ComputeNormal As Boolean, InteractionType As FrameTemplate.NMInteractionType, Optional pb As ToolStripProgressBar = Nothing, Optional lb As ToolStripStatusLabel = Nothing, Optional IgnoreInteraction As Boolean = False)
        If SectionBuilder Is Nothing Then SectionBuilder = New frmSectionBuilder
        ' Confinement must be written into the material before ImportSection, so the builder sees
        ' it.
        CorrectConfined()

        SectionBuilder.ImportSection(Me)
        If ComputeNormal Then
            SectionBuilder.ProcessNUltimate()
            InfiniteNormalPos = SectionBuilder.Section.InfiniteNormalPos
            InfiniteNormalNeg = SectionBuilder.Section.InfiniteNormalNeg
            PlasticNormalPos = SectionBuilder.Section.NormalPosUlt
            ' A hand-assigned compressive limit is never overwritten.
            If (Not NcrAssigned) Then PlasticNormalNeg = SectionBuilder.Section.NormalNegUlt
        End If

        If InteractionType = FrameTemplate.NMInteractionType.None Or IgnoreInteraction Then
            ' The False/True flag selects the bending axis for the builder: False for axis 3, True
            ' for axis 2.
            If Axis = AxisChoice.Axis3 Or Axis = AxisChoice.Both Then SectionBuilder.ProcessNFixedQuick(0, False, pb, lb, True)
            If Axis = AxisChoice.Axis2 Or Axis = AxisChoice.Both Then SectionBuilder.ProcessNFixedQuick(0, True, pb, lb, True)
            If Axis = AxisChoice.Axis3 Or Axis = AxisChoice.Both Then
                ChiY3Pos = SectionBuilder.Section.XCurvaturePosYield
                ChiY3Neg = SectionBuilder.Section.XCurvatureNegYield
                ChiU3Pos = SectionBuilder.Section.XCurvaturePosUlt
                ChiU3Neg = SectionBuilder.Section.XCurvatureNegUlt
                PlasticMoment3Pos = SectionBuilder.Section.XMomentPosUlt
                PlasticMoment3Neg = SectionBuilder.Section.XMomentNegUlt
            End If
            If Axis = AxisChoice.Axis2 Or Axis = AxisChoice.Both Then
                ChiY2Pos = SectionBuilder.Section.YCurvaturePosYield
                ChiY2Neg = SectionBuilder.Section.YCurvatureNegYield
                ChiU2Pos = SectionBuilder.Section.YCurvaturePosUlt
                ChiU2Neg = SectionBuilder.Section.YCurvatureNegUlt
                PlasticMoment2Pos = SectionBuilder.Section.YMomentPosUlt
                PlasticMoment2Neg = SectionBuilder.Section.YMomentNegUlt
            End If
            InfiniteMoments = SectionBuilder.Section.InfiniteCurvature
        ElseIf InteractionType = FrameTemplate.NMInteractionType.PMM Then
            GenerateInteractionDominia()
            If Axis = AxisChoice.Axis2 Or Axis = AxisChoice.Both Then
                PlasticMoment2Pos = Me.InteractionDominium.coeffM2pos.Data(0)
                PlasticMoment2Neg = Me.InteractionDominium.coeffM2neg.Data(0)
            End If
            If Axis = AxisChoice.Axis3 Or Axis = AxisChoice.Both Then
                PlasticMoment3Pos = Me.InteractionDominium.coeffM3pos.Data(0)
                PlasticMoment3Neg = Me.InteractionDominium.coeffM3neg.Data(0)
            End If
        End If
        ' Forces collection and waits for finalizers before returning, as the existing comments
        ' describe.
        GC.Collect() 'Rilascio manuale
        GC.WaitForPendingFinalizers() 'Attesa al rilascio di tutti i componenti che utilizzano la classe unsafe (COM interface ecc)
    End Sub

    Public Function NeedsNonLinear() As Boolean
        'Nel caso si verifichi una delle seguenti condizioni la sezione é non lineare: che l'asta sia composita senza acciaio, che sia HLE e che il template
        'di riferimento sia non lineare
        Dim HLE As New HLEMaterial("temp", Me.Model, "", "")
        ' Returns False only when the base material's runtime type is exactly HLEMaterial, with or
        ' without a reinforcement material; every other material returns True. The throwaway
        ' HLEMaterial exists only to get that type for the comparison.
        If Me.Material.GetType Is HLE.GetType Then
            If Me.MaterialReinforcement Is Nothing Then
                Return False
            Else
                If Me.Material.GetType Is HLE.GetType Then Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns one line of a description by index: 0 shape, 1 dimensions, 2 materials, 3
    ''' reinforcement (composite only), 4 reinforcement type. Any other index returns Nothing.
    ''' </summary>
    Public Function GetDescription(line As Integer, Optional rtf As Boolean = False, Optional ByVal aCapo As String = "", Optional ByVal Str As String = "", Optional ByVal pref As Boolean = True) As String
        Select Case line
            Case 0
                Return Me.Shape.Description
            Case 1
                Return Shape.GetDimensionsString(Me, Str)
            Case 2
                If Me.Composite Then
                    Dim S1, S2 As String
                    If Me.Material Is Nothing Then
                        S1 = Language.GetFromDictionary("Section", "Section_Msg013")
                    Else
                        S1 = Language.GetFromDictionary("Section", "Section_Msg014") & Me.Material.Name
                    End If
                    If Me.MaterialReinforcement Is Nothing Then
                        S2 = Language.GetFromDictionary("Section", "Section_Msg015")
                    Else
                        S2 = Language.GetFromDictionary("Section", "Section_Msg016") & Me.MaterialReinforcement.Name
                    End If
                    Return S1 & "; " & aCapo & S2
                Else
                    If Me.Material Is Nothing Then
                        Return Language.GetFromDictionary("Section", "Section_Msg017")
                    Else
                        Return Me.Material.Name
                    End If
                End If
            Case 3
                If Me.Composite Then
                    Return Shape.GetReinforcementDescription(Me, rtf, pref)
                Else
                    Return ""
                End If
            Case 4
                Select Case Me.ReinforcementType
                    Case Section.ReinforcementTypeEnum.Nessuno
                        Return Language.GetFromDictionary("Section", "Section_Msg018")
                    Case Section.ReinforcementTypeEnum.Calastrellature
                        Return "Calastrellatura"
                    Case Section.ReinforcementTypeEnum.CAM
                        Return "CAM"
                    Case Section.ReinforcementTypeEnum.Fiber
                        Return "FRP"
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Lists each rebar set's description, with its text in a second column in a font whose name
    ''' comes from the dictionary. A width of -2 makes WinForms size each column to fit.
    ''' </summary>
    Public Sub RebarsDescription(ByVal lw As ListView)
        Dim fnt As New Font(Language.GetFromDictionary("Section", "Section_Msg019"), 11, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        lw.Items.Clear()
        For Each ssrs As SectionShapeRebarSet In Me.RebarSets
            Dim li As New ListViewItem(ssrs.Description)
            li.SubItems.Add(ssrs.ToString)
            li.SubItems(1).Font = fnt
            lw.Items.Add(li)
        Next ssrs
        lw.Columns(0).Width = -2
        lw.Columns(1).Width = -2
    End Sub

    ''' <summary>
    ''' Builds one line per non-empty rebar string and per active stirrup set, recording where each
    ''' value starts so it can be colored afterwards. For example, with an empty prefix, " - Top:
    ''' 2x20" has length 12, and its 4-character value starts at 8. At most NDimensions ranges can
    ''' be recorded.
    ''' </summary>
    Public Sub RebarsDescription(ByVal rtb As RichTextBox, Optional ByVal custom As String = "")
        rtb.Clear()
        Dim S As String = custom
        Dim sss As String
        Dim i As Integer
        Dim vpos(NDimensions - 1), vlen(NDimensions - 1) As Integer
        Dim k As Integer = 0
        For Each ssrs As SectionShapeRebarSet In Me.RebarSets
            sss = ssrs.ToString
            If sss <> "" Then
                S = S & " - " & ssrs.Description & ": " & sss
                vpos(k) = Len(S) - Len(sss)
                vlen(k) = Len(sss)
                k += 1
                S = S & vbCr
            End If
        Next
        For Each ssrs As SectionShapeStirrupSet In Me.StirrupSets
            If ssrs.StirrupYes Then
                sss = Chr(216) & ssrs.GetStirrupDescription(0)
                If sss <> "" Then
                    S = S & " - " & ssrs.Description & ": " & sss
                    vpos(k) = Len(S) - Len(sss)
                    vlen(k) = Len(sss)
                    k += 1
                    S = S & vbCr
                End If
            End If
        Next
        rtb.Text = S
        ' The color is applied after the whole text is set, because setting Text would reset
        ' earlier formatting.
        For i = 0 To k - 1
            rtb.SelectionStart = vpos(i)
            rtb.SelectionLength = vlen(i)
            rtb.SelectionColor = Color.FromArgb(255, 192, 64, 0)
        Next
    End Sub

    ''' <summary>
    ''' Both the Min and the Max scans start from 0, so minima are never above 0 and maxima never
    ''' below 0. With no vertices, the result is 0.
    ''' </summary>
    Function GetMinX() As Single
        If Me.Vertices Is Nothing Then Return 0
        Dim m As Single = 0
        For Each sv As SectionVertex In Me.Vertices
            If sv.x < m Then m = sv.x
        Next
        Return m
    End Function

    ''' <summary>
    ''' Smallest x among vertices within 1 unit of the top edge. For example, vertices (-10,30),
    ''' (10,30) and (-20,0) give -10.
    ''' </summary>
    Function GetMinXMaxY() As Single
        If Me.Vertices Is Nothing Then Return 0
        Dim m As Single = 0
        Dim Y As Single = GetMaxY()
        For Each sv As SectionVertex In Me.Vertices
            If Math.Abs(sv.y - Y) < 1 AndAlso sv.x < m Then m = sv.x
        Next
        Return m
    End Function

    Function GetMaxX() As Single
        If Me.Vertices Is Nothing Then Return 0
        Dim m As Single = 0
        For Each sv As SectionVertex In Me.Vertices
            If sv.x > m Then m = sv.x
        Next
        Return m
    End Function

    Function GetMaxXMaxY() As Single
        If Me.Vertices Is Nothing Then Return 0
        Dim m As Single = 0
        Dim Y As Single = GetMaxY()
        For Each sv As SectionVertex In Me.Vertices
            If Math.Abs(sv.y - Y) < 1 AndAlso sv.x > m Then m = sv.x
        Next
        Return m
    End Function

    Function GetMinY() As Single
        If Me.Vertices Is Nothing Then Return 0
        Dim m As Single = 0
        For Each sv As SectionVertex In Me.Vertices
            If sv.y < m Then m = sv.y
        Next
        Return m
    End Function

    Function GetMaxY() As Single
        If Me.Vertices Is Nothing Then Return 0
        Dim m As Single = 0
        For Each sv As SectionVertex In Me.Vertices
            If sv.y > m Then m = sv.y
        Next
        Return m
    End Function

    ''' <summary>
    ''' Largest x among vertices within 1 unit of the bottom edge.
    ''' </summary>
    Function GetMaxXMinY() As Single
        If Me.Vertices Is Nothing Then Return 0
        Dim m As Single = 0
        Dim Y As Single = GetMinY()
        For Each sv As SectionVertex In Me.Vertices
            If Math.Abs(sv.y - Y) < 1 AndAlso sv.x > m Then m = sv.x
        Next
        Return m
    End Function

    Function GetMinXMinY() As Single
        If Me.Vertices Is Nothing Then Return 0
        Dim m As Single = 0
        Dim Y As Single = GetMinY()
        For Each sv As SectionVertex In Me.Vertices
            If Math.Abs(sv.y - Y) < 1 AndAlso sv.x < m Then m = sv.x
        Next
        Return m
    End Function

    ''' <summary>
    ''' Largest distance from the origin along x, on either side.
    ''' </summary>
    Function GetMaxAbsX() As Single
        Return Max(Abs(GetMaxX()), Abs(GetMinX()))
    End Function

    Function GetMaxAbsY() As Single
        Return Max(Abs(GetMaxY()), Abs(GetMinY()))
    End Function

    ''' <summary>
    ''' Loads library properties in a fixed order of Data: area, I3, I2, W3 and W2 for both signs,
    ''' then Z3 and Z2 for both signs. A zero value on one axis is replaced by the other axis's
    ''' value; for example, I3 0 and I2 500 become 500 and 500. It then switches to the shape with
    ''' the same library code and applies the library dimensions.
    ''' </summary>
    Sub SetImported(ByVal it As LibraryItem)
        Imported = True
        ImportedArea = it.Data(0)
        ImportedI3 = it.Data(1)
        ImportedI2 = it.Data(2)
        ImportedW3Pos = it.Data(3)
        ImportedW3Neg = it.Data(4)
        ImportedW2Pos = it.Data(5)
        ImportedW2Neg = it.Data(6)
        ImportedZ3Pos = it.Data(7)
        ImportedZ3Neg = it.Data(8)
        ImportedZ2Pos = it.Data(9)
        ImportedZ2Neg = it.Data(10)
        If ImportedI3 = 0.0 Then
            ImportedI3 = ImportedI2
        ElseIf ImportedI2 = 0.0 Then
            ImportedI2 = ImportedI3
        End If
        If ImportedW3Pos = 0.0 Then
            ImportedW3Pos = ImportedW2Pos
        ElseIf ImportedW2Pos = 0.0 Then
            ImportedW2Pos = ImportedW3Pos
        End If
        If ImportedW3Neg = 0.0 Then
            ImportedW3Neg = ImportedW2Neg
        ElseIf ImportedW2Neg = 0.0 Then
            ImportedW2Neg = ImportedW3Neg
        End If
        If ImportedZ3Pos = 0.0 Then
            ImportedZ3Pos = ImportedZ2Pos
        ElseIf ImportedZ2Pos = 0.0 Then
            ImportedZ2Pos = ImportedZ3Pos
        End If
        If ImportedZ3Neg = 0.0 Then
            ImportedZ3Neg = ImportedZ2Neg
        ElseIf ImportedZ2Neg = 0.0 Then
            ImportedZ2Neg = ImportedZ3Neg
        End If
        Me.ImortedCode = it.Code
        Dim LS As SectionShape = Nothing
        ' Takes the first shape whose library code matches the item's code.
        For Each LS In Me.Model.Elements.SectionShapes
            If LS.LibraryCode = it.Code Then GoTo Trovato
        Next
Trovato:
        ' SetShape runs the shape's defaults first, and the library dimensions are written after
        ' it.
        SetShape(LS)
        LS.SetDimension(it, Me)
    End Sub

    ''' <summary>
    ''' Both copy paths run the base copy first and then the same section-specific copy.
    ''' </summary>
    Public Overrides Sub CopyFrom(ByVal PF As PastableFormat)
        MyBase.CopyFrom(PF)
        copy_core(PF)

    End Sub

    Public Overrides Sub CopyFromBase(ByVal PF As PastableFormat)
        MyBase.CopyFromBase(PF)
        copy_core(PF)
    End Sub

    ''' <summary>
    ''' Copies every section field from PF, which must be a Section, since CType throws otherwise.
    ''' Rebar, stirrup, region, vertex and fiber collections get new element copies. Shape,
    ''' materials, AssociatedTemplate, InteractionDominium and SectionBuilder are shared by
    ''' reference. FiberTemplate is not copied.
    ''' </summary>
    Private Sub copy_core(ByVal PF As PastableFormat)
        Imported = CType(PF, Section).Imported
        Composite = CType(PF, Section).Composite
        RegionXMin = CType(PF, Section).RegionXMin
        RegionXMax = CType(PF, Section).RegionXMax
        RegionYMin = CType(PF, Section).RegionYMin
        RegionYMax = CType(PF, Section).RegionYMax
        NMVAssigned = CType(PF, Section).NMVAssigned
        InfiniteMoments = CType(PF, Section).InfiniteMoments
        PlasticMoment2Pos = CType(PF, Section).PlasticMoment2Pos
        PlasticMoment2Neg = CType(PF, Section).PlasticMoment2Neg
        PlasticMoment3Pos = CType(PF, Section).PlasticMoment3Pos
        PlasticMoment3Neg = CType(PF, Section).PlasticMoment3Neg
        InfiniteNormalPos = CType(PF, Section).InfiniteNormalPos
        InfiniteNormalNeg = CType(PF, Section).InfiniteNormalNeg
        PlasticNormalPos = CType(PF, Section).PlasticNormalPos
        PlasticNormalNeg = CType(PF, Section).PlasticNormalNeg
        ChiY2Pos = CType(PF, Section).ChiY2Pos
        ChiY2Neg = CType(PF, Section).ChiY2Neg
        ChiY3Pos = CType(PF, Section).ChiY3Pos
        ChiY3Neg = CType(PF, Section).ChiY3Neg
        ChiU2Pos = CType(PF, Section).ChiU2Pos
        ChiU2Neg = CType(PF, Section).ChiU2Neg
        ChiU3Pos = CType(PF, Section).ChiU3Pos
        ChiU3Neg = CType(PF, Section).ChiU3Neg
        ImportedArea = CType(PF, Section).ImportedArea
        ImportedI2 = CType(PF, Section).ImportedI2
        ImportedI3 = CType(PF, Section).ImportedI3
        ImportedW2Pos = CType(PF, Section).ImportedW2Pos
        ImportedW3Pos = CType(PF, Section).ImportedW3Pos
        ImportedW2Neg = CType(PF, Section).ImportedW2Neg
        ImportedW3Neg = CType(PF, Section).ImportedW3Neg
        ImportedZ2Pos = CType(PF, Section).ImportedZ2Pos
        ImportedZ3Pos = CType(PF, Section).ImportedZ3Pos
        ImportedZ2Neg = CType(PF, Section).ImportedZ2Neg
        ImportedZ3Neg = CType(PF, Section).ImportedZ3Neg
        ImportedH = CType(PF, Section).ImportedH
        ImportedB = CType(PF, Section).ImportedB
        ImportedTw = CType(PF, Section).ImportedTw
        ImportedTf = CType(PF, Section).ImportedTf
        ImportedD = CType(PF, Section).ImportedD
        Me.ImortedCode = CType(PF, Section).ImortedCode

        DoubleProfile = CType(PF, Section).DoubleProfile
        DoubleProfileDirection = CType(PF, Section).DoubleProfileDirection
        DoubleProfileDistance = CType(PF, Section).DoubleProfileDistance
        DoubleProfileInvert = CType(PF, Section).DoubleProfileInvert
        Me.Shape = CType(PF, Section).Shape
        Me.Material = CType(PF, Section).Material
        Me.MaterialReinforcement = CType(PF, Section).MaterialReinforcement
        Me.MaterialFiber = CType(PF, Section).MaterialFiber
        For i As Integer = 0 To NDimensions - 1
            Dimensions(i) = CType(PF, Section).Dimensions(i)
        Next
        ' Line rebar sets are rebuilt as line sets, and every other type becomes a circular set.
        Me.RebarSets = New SectionShapeRebarSetCollection
        For Each ssrs As SectionShapeRebarSet In CType(PF, Section).RebarSets
            ' Any rebar set that is not Line is copied as a circular set.
            If ssrs.GetSetType = SectionShapeRebarSet.SetTypeEnum.Line Then
                Me.RebarSets.Add(New SectionShapeRebarLine(ssrs))
            Else
                Me.RebarSets.Add(New SectionShapeRebarCircular(ssrs))
            End If
        Next
        Me.StirrupSets = New SectionShapeStirrupSetCollection
        For Each ssrs As SectionShapeStirrupSet In CType(PF, Section).StirrupSets
            Me.StirrupSets.Add(New SectionShapeStirrupSet(ssrs))
        Next
        Me.Regions = New SectionRegionCollection
        For Each se As SectionRegion In CType(PF, Section).Regions
            Me.Regions.Add(New SectionRegion(se))
        Next
        ' When the source has no vertices, the current ones are kept, whereas InternalVertices
        ' below is set to Nothing.
        If Not CType(PF, Section).Vertices Is Nothing Then
            Me.Vertices = New SectionVertexCollection
            For Each sv As SectionVertex In CType(PF, Section).Vertices
                Me.Vertices.Add(New SectionVertex(sv))
            Next
        End If
        If Not CType(PF, Section).InternalVertices Is Nothing Then
            Me.InternalVertices = New SectionVertexCollection
            For Each sv As SectionVertex In CType(PF, Section).InternalVertices
                Me.InternalVertices.Add(New SectionVertex(sv))
            Next
        Else
            Me.InternalVertices = Nothing
        End If
        Me.AssociateTemplate = CType(PF, Section).AssociateTemplate
        Me.AssociatedTemplate = CType(PF, Section).AssociatedTemplate
        Me.FlexuralInfiniteDuctility = CType(PF, Section).FlexuralInfiniteDuctility
        Me.ShearInfiniteResistance = CType(PF, Section).ShearInfiniteResistance
        Me.EAMultiplier = CType(PF, Section).EAMultiplier
        Me.EIMultiplier = CType(PF, Section).EIMultiplier
        Me.ReinforcementType = CType(PF, Section).ReinforcementType
        ' The fiber collection is rebuilt from scratch, so non-Line fiber sets of the source are
        ' lost.
        Me.FiberSets = New SectionShapeFibersetCollection
        For Each ssfs As SectionShapeFiberSet In CType(PF, Section).FiberSets
            ' Only Line sets are copied; other fiber set types are dropped.
            If ssfs.GetSetType() = SectionShapeFiberSet.SetTypeEnum.Line Then
                Me.FiberSets.Add(New SectionShapeFiberLine(ssfs))
            End If
        Next
        Me.AngTypeIndex = CType(PF, Section).AngTypeIndex
        Me.La = CType(PF, Section).La
        Me.sa = CType(PF, Section).sa
        Me.ra = CType(PF, Section).ra
        Me.IsAnch = CType(PF, Section).IsAnch
        Me.Aeff = CType(PF, Section).Aeff
        Me.MatAngIndex = CType(PF, Section).MatAngIndex
        Me.fya = CType(PF, Section).fya
        Me.TransvTypeIndex = CType(PF, Section).TransvTypeIndex
        Me.Lt = CType(PF, Section).Lt
        Me.st = CType(PF, Section).st
        Me.pt = CType(PF, Section).pt
        Me.MatTransvIndex = CType(PF, Section).MatTransvIndex
        Me.fyt = CType(PF, Section).fyt
        Me.nt = CType(PF, Section).nt
        Me.Vrd_cam2 = CType(PF, Section).Vrd_cam2
        Me.Vrd_cam3 = CType(PF, Section).Vrd_cam3
        Me.WithoutAngSup = CType(PF, Section).WithoutAngSup
        Me.dw2 = CType(PF, Section).dw2
        Me.CBX14IsChecked = CType(PF, Section).CBX14IsChecked
        Me.CBX15IsChecked = CType(PF, Section).CBX15IsChecked
        Me.CBX16IsChecked = CType(PF, Section).CBX16IsChecked
        Me.NcrAssigned = CType(PF, Section).NcrAssigned
        Me.EIfromMChi = CType(PF, Section).EIfromMChi
        Me.NeedUpdate = CType(PF, Section).NeedUpdate
        Me.InteractionDominium = CType(PF, Section).InteractionDominium
        Me.Shear2Pos = CType(PF, Section).Shear2Pos
        Me.Shear2Neg = CType(PF, Section).Shear2Neg
        Me.Shear3Pos = CType(PF, Section).Shear3Pos
        Me.Shear3Neg = CType(PF, Section).Shear3Neg
        Me.Shear2PosC = CType(PF, Section).Shear2PosC
        Me.Shear2PosS = CType(PF, Section).Shear2PosS
        Me.Shear2PosR = CType(PF, Section).Shear2PosR
        Me.Shear2NegC = CType(PF, Section).Shear2NegC
        Me.Shear2NegS = CType(PF, Section).Shear2NegS
        Me.Shear2NegR = CType(PF, Section).Shear2NegR
        Me.Shear3PosC = CType(PF, Section).Shear3PosC
        Me.Shear3PosS = CType(PF, Section).Shear3PosS
        Me.Shear3PosR = CType(PF, Section).Shear3PosR
        Me.Shear3NegC = CType(PF, Section).Shear3NegC
        Me.Shear3NegS = CType(PF, Section).Shear3NegS
        Me.Shear3NegR = CType(PF, Section).Shear3NegR
        ' The copy shares the builder instance with its source.
        Me.SectionBuilder = CType(PF, Section).SectionBuilder
    End Sub

    ''' <summary>
    ''' Copies only the shear reinforcement: new stirrup set copies, the shear-related fiber
    ''' template values and the transverse CAM inputs. Angle inputs and rebar sets stay as they
    ''' were.
    ''' </summary>
    Public Sub CopyShearReinforcementFrom(ByVal PF As PastableFormat)
        Me.StirrupSets = New SectionShapeStirrupSetCollection
        For Each ssrs As SectionShapeStirrupSet In CType(PF, Section).StirrupSets
            Me.StirrupSets.Add(New SectionShapeStirrupSet(ssrs))
        Next
        Me.FiberTemplate.OnShearFiber = CType(PF, Section).FiberTemplate.OnShearFiber
        Me.FiberTemplate.wf = CType(PF, Section).FiberTemplate.wf
        Me.FiberTemplate.pf = CType(PF, Section).FiberTemplate.pf
        Me.FiberTemplate.tf = CType(PF, Section).FiberTemplate.tf
        Me.FiberTemplate.beta = CType(PF, Section).FiberTemplate.beta
        Me.FiberTemplate.rc = CType(PF, Section).FiberTemplate.rc
        Me.FiberTemplate.n = CType(PF, Section).FiberTemplate.n
        Me.FiberTemplate.UWrapping = CType(PF, Section).FiberTemplate.UWrapping
        Me.FiberTemplate.Vrd_f2 = CType(PF, Section).FiberTemplate.Vrd_f2
        Me.FiberTemplate.Vrd_f3 = CType(PF, Section).FiberTemplate.Vrd_f3

        Me.TransvTypeIndex = CType(PF, Section).TransvTypeIndex
        Me.Lt = CType(PF, Section).Lt
        Me.st = CType(PF, Section).st
        Me.pt = CType(PF, Section).pt
        Me.MatTransvIndex = CType(PF, Section).MatTransvIndex
        Me.fyt = CType(PF, Section).fyt
        Me.nt = CType(PF, Section).nt
        Me.Vrd_cam2 = CType(PF, Section).Vrd_cam2
        Me.Vrd_cam3 = CType(PF, Section).Vrd_cam3

    End Sub

    ''' <summary>
    ''' Imported sections give |Z2Pos × positive yield limit|; for example, 120 and 27.5 give 3300.
    ''' Computed sections return the stored value.
    ''' </summary>
    Public Function GetPlasticMoment2Pos() As Single
        If Imported Then
            Dim defval As Single = Me.Material.YieldingLimit(SectionMaterial.directionType.Positive)
            Return Math.Abs(Me.Z2Pos() * defval)
        Else
            Return Me.PlasticMoment2Pos
        End If
    End Function

    ''' <summary>
    ''' Imported sections with no negative library modulus reuse Z2Pos; the result is always
    ''' negative.
    ''' </summary>
    Public Function GetPlasticMoment2Neg() As Single
        If Imported Then
            Dim defval As Single = Me.Material.YieldingLimit(SectionMaterial.directionType.Negative)
            If Me.ImportedZ2Neg = 0 Then
                Return -Math.Abs(Me.Z2Pos() * defval)
            Else
                Return -Math.Abs(Me.Z2Neg() * defval)
            End If
        Else
            Return Me.PlasticMoment2Neg
        End If
    End Function

    Public Function GetPlasticMoment3Pos() As Single
        If Imported Then
            Dim defval As Single = Me.Material.YieldingLimit(SectionMaterial.directionType.Positive)
            Return Math.Abs(Me.Z3Pos() * defval)
        Else
            Return Me.PlasticMoment3Pos
        End If
    End Function

    Public Function GetPlasticMoment3Neg() As Single
        If Imported Then
            Dim defval As Single = Me.Material.YieldingLimit(SectionMaterial.directionType.Negative)
            If Me.ImportedZ3Neg = 0 Then
                Return -Math.Abs(Me.Z3Pos() * defval)
            Else
                Return -Math.Abs(Me.Z3Neg() * defval)
            End If
        Else
            Return Me.PlasticMoment3Neg
        End If
    End Function

    ''' <summary>
    ''' Imported sections give |Area × positive yield limit|, including the doubling of a pair.
    ''' </summary>
    Public Function GetPlasticNormalPos() As Single
        If Imported Then
            Dim defval As Single = Me.Material.YieldingLimit(SectionMaterial.directionType.Positive)
            Return Math.Abs(Me.Area() * defval)
        Else
            Return Me.PlasticNormalPos
        End If
    End Function

    ''' <summary>
    ''' NcrAssigned keeps the stored value even for imported sections.
    ''' </summary>
    Public Function GetPlasticNormalNeg() As Single
        If Imported And (NcrAssigned = False) Then
            Dim defval As Single = Me.Material.YieldingLimit(SectionMaterial.directionType.Negative)
            Return - Math.Abs(Me.Area() * defval)
        Else
            Return Me.PlasticNormalNeg
        End If
    End Function

    ''' <summary>
    ''' Imported sections estimate the yield curvature as the yield strain (limit/E) over the
    ''' smaller distance from the axis to the top or bottom. For example, 27.5/21000 over 10 gives
    ''' about 0.000131.
    ''' </summary>
    Public Function GetChiY3Pos() As Single
        If Imported Then
            Dim NumSect As Single = Me.Material.YieldingLimit(SectionMaterial.directionType.Positive) / Me.Material.E
            Dim DenSect As Single = Min(Math.Abs(Me.GetMaxY), Math.Abs(Me.GetMinY))
            Return Math.Abs(NumSect / DenSect)
        Else
            Return ChiY3Pos
        End If
    End Function

    ''' <summary>
    ''' Uses the positive yield limit as well and returns the negative of the same magnitude.
    ''' </summary>
    Public Function GetChiY3Neg() As Single
        If Imported Then
            Dim NumSect As Single = Me.Material.YieldingLimit(SectionMaterial.directionType.Positive) / Me.Material.E
            Dim DenSect As Single = Min(Math.Abs(Me.GetMaxY), Math.Abs(Me.GetMinY))
            Return -Math.Abs(NumSect / DenSect)
        Else
            Return Me.ChiY3Neg
        End If
    End Function

    ''' <summary>
    ''' Axis 2 measures the distance along x instead of y.
    ''' </summary>
    Public Function GetChiY2Pos() As Single
        If Imported Then
            Dim NumSect As Single = Me.Material.YieldingLimit(SectionMaterial.directionType.Positive) / Me.Material.E
            Dim DenSect As Single = Min(Math.Abs(Me.GetMaxX), Math.Abs(Me.GetMinX))
            Return Math.Abs(NumSect / DenSect)
        Else
            Return ChiY2Pos
        End If
    End Function

    Public Function GetChiY2Neg() As Single
        If Imported Then
            Dim NumSect As Single = Me.Material.YieldingLimit(SectionMaterial.directionType.Positive) / Me.Material.E
            Dim DenSect As Single = Min(Math.Abs(Me.GetMaxX), Math.Abs(Me.GetMinX))
            Return -Math.Abs(NumSect / DenSect)
        Else
            Return ChiY2Neg
        End If
    End Function

    ''' <summary>
    ''' Ultimate curvatures use the material's ultimate strain in place of the yield strain, with
    ''' the same distances.
    ''' </summary>
    Public Function GetChiU3Pos() As Single
        If Imported Then
            Dim NumSect As Single = Me.Material.UltimateStrain
            Dim DenSect As Single = Min(Math.Abs(Me.GetMaxY), Math.Abs(Me.GetMinY))
            Return Math.Abs(NumSect / DenSect)
        Else
            Return ChiU3Pos
        End If
    End Function

    Public Function GetChiU3Neg() As Single
        If Imported Then
            Dim NumSect As Single = Me.Material.UltimateStrain
            Dim DenSect As Single = Min(Math.Abs(Me.GetMaxY), Math.Abs(Me.GetMinY))
            Return -Math.Abs(NumSect / DenSect)
        Else
            Return ChiU3Neg
        End If
    End Function

    Public Function GetChiU2Pos() As Single
        If Imported Then
            Dim NumSect As Single = Me.Material.UltimateStrain
            Dim DenSect As Single = Min(Math.Abs(Me.GetMaxX), Math.Abs(Me.GetMinX))
            Return Math.Abs(NumSect / DenSect)
        Else
            Return ChiU2Pos
        End If
    End Function

    Public Function GetChiU2Neg() As Single
        If Imported Then
            Dim NumSect As Single = Me.Material.UltimateStrain
            Dim DenSect As Single = Min(Math.Abs(Me.GetMaxX), Math.Abs(Me.GetMinX))
            Return -Math.Abs(NumSect / DenSect)
        Else
            Return ChiU2Neg
        End If
    End Function

    ''' <summary>
    ''' Runs the full builder sequence: N limits, curvature estimates for every combination of type
    ''' and the two flags, refinement of ultimate moments and yield curvatures for both signs, then
    ''' the N–M curves for axis 2 and axis 3. The first run's abscissa defines the dominium, and the
    ''' second run's curves are stored on that same axis.
    ''' </summary>
    Public Sub GenerateInteractionDominia(Optional ByVal ListView As ListView = Nothing, Optional ByVal ToolStripProgressBar As ToolStripProgressBar = Nothing, Optional ByVal ToolStripStatusLabel As ToolStripStatusLabel = Nothing)
        If Me.SectionBuilder Is Nothing Then
            Me.SectionBuilder = New frmSectionBuilder
        End If
        Me.SectionBuilder.ImportSection(Me)
        Me.SectionBuilder.ProcessNUltimate()
        Me.PlasticNormalPos = Me.SectionBuilder.Section.NormalPosUlt
        ' A hand-assigned compressive limit is kept, as in NMProperties_numeric.
        If (Not NcrAssigned) Then Me.PlasticNormalNeg = Me.SectionBuilder.Section.NormalNegUlt

        ' All eight estimate calls run before any refinement, which starts from these estimates.
        Me.SectionBuilder.Section.EstimateRelevantCurvature(SBSection.RelevantCurvatureType.Ultimate, 0.0, False, False, Nothing)
        Me.SectionBuilder.Section.EstimateRelevantCurvature(SBSection.RelevantCurvatureType.SteelYielding, 0.0, False, False, Nothing)
        Me.SectionBuilder.Section.EstimateRelevantCurvature(SBSection.RelevantCurvatureType.Ultimate, 0.0, False, True, Nothing)
        Me.SectionBuilder.Section.EstimateRelevantCurvature(SBSection.RelevantCurvatureType.SteelYielding, 0.0, False, True, Nothing)
        Me.SectionBuilder.Section.EstimateRelevantCurvature(SBSection.RelevantCurvatureType.Ultimate, 0.0, True, False, Nothing)
        Me.SectionBuilder.Section.EstimateRelevantCurvature(SBSection.RelevantCurvatureType.SteelYielding, 0.0, True, False, Nothing)
        Me.SectionBuilder.Section.EstimateRelevantCurvature(SBSection.RelevantCurvatureType.Ultimate, 0.0, True, True, Nothing)
        Me.SectionBuilder.Section.EstimateRelevantCurvature(SBSection.RelevantCurvatureType.SteelYielding, 0.0, True, True, Nothing)

        Me.SectionBuilder.Section.RefineMUltX(0.0, False, Nothing)
        Me.SectionBuilder.Section.RefineMUltX(0.0, True, Nothing)
        Me.SectionBuilder.Section.RefineMUltY(0.0, False, Nothing)
        Me.SectionBuilder.Section.RefineMUltY(0.0, True, Nothing)
        Me.SectionBuilder.Section.RefineChiYieldingX(0.0, False, Nothing)
        Me.SectionBuilder.Section.RefineChiYieldingX(0.0, True, Nothing)
        Me.SectionBuilder.Section.RefineChiYieldingY(0.0, False, Nothing)
        Me.SectionBuilder.Section.RefineChiYieldingY(0.0, True, Nothing)

        ChiY3Pos = Me.SectionBuilder.Section.XCurvaturePosYield
        ChiY3Neg = Me.SectionBuilder.Section.XCurvatureNegYield
        ChiU3Pos = Me.SectionBuilder.Section.XCurvaturePosUlt
        ChiU3Neg = Me.SectionBuilder.Section.XCurvatureNegUlt
        ChiY2Pos = Me.SectionBuilder.Section.YCurvaturePosYield
        ChiY2Neg = Me.SectionBuilder.Section.YCurvatureNegYield
        ChiU2Pos = Me.SectionBuilder.Section.YCurvaturePosUlt
        ChiU2Neg = Me.SectionBuilder.Section.YCurvatureNegUlt


        Dim Interaction As ListTriplet = Me.SectionBuilder.ProcessNM(True, ListView, ToolStripProgressBar, ToolStripStatusLabel)
        ' The dominium is recreated on every call, and the previous one is dropped.
        Me.InteractionDominium = New InteractionDominium(Interaction.Abscissa)
        Me.InteractionDominium.SetDominium(InteractionDominium.DominiumEnum.NM2pos, Interaction.Positive)
        Me.InteractionDominium.SetDominium(InteractionDominium.DominiumEnum.NM2neg, Interaction.Negative)
        Me.InteractionDominium.Interp(InteractionDominium.DominiumEnum.NM2pos)
        Me.InteractionDominium.Interp(InteractionDominium.DominiumEnum.NM2neg)


        Interaction = Me.SectionBuilder.ProcessNM(False, ListView, ToolStripProgressBar, ToolStripStatusLabel)
        Me.InteractionDominium.SetDominium(InteractionDominium.DominiumEnum.NM3pos, Interaction.Positive)
        Me.InteractionDominium.SetDominium(InteractionDominium.DominiumEnum.NM3neg, Interaction.Negative)
        Me.InteractionDominium.Interp(InteractionDominium.DominiumEnum.NM3pos)
        Me.InteractionDominium.Interp(InteractionDominium.DominiumEnum.NM3neg)

        ' The plastic moments are read only after both N–M runs, X to axis 3 and Y to axis 2.
        Me.PlasticMoment3Pos = Me.SectionBuilder.Section.XMomentPosUlt
        Me.PlasticMoment3Neg = Me.SectionBuilder.Section.XMomentNegUlt
        Me.PlasticMoment2Pos = Me.SectionBuilder.Section.YMomentPosUlt
        Me.PlasticMoment2Neg = Me.SectionBuilder.Section.YMomentNegUlt
        GC.Collect() 'Rilascio manuale
        GC.WaitForPendingFinalizers() 'Attende il rilascio di tutti i componenti che usano la classe unsafe (COM interface ecc)
    End Sub

    ''' <summary>
    ''' Mean bar diameter weighted by bar count. For example, 4 bars of 20 and 2 bars of 16 give
    ''' (80+32)/6 = 18.67.
    ''' </summary>
    Public Function GetMeanRebars() As Single
        Dim NN As Integer = 0
        Dim SubNN As Integer = 0
        For Each ssrs As SectionShapeRebarSet In Me.RebarSets
            For i As Integer = 0 To ssrs.nGroups - 1
                NN += ssrs.Number(i)
                SubNN += ssrs.Number(i) * ssrs.Diameter(i)
            Next
        Next
        Return SubNN / NN
    End Function

    ''' <summary>
    ''' Segment-generated sections are searched in every trace's segment lists, and others in the
    ''' frames of every wall; in both cases by reference, not by name.
    ''' </summary>
    Public Overrides Function IsUsed() As Boolean
        If Me.SegmentGenerated Then
            For Each S As Surface In Me.Model.Elements.Walls
                For Each Tr As Trace In S.Traces
                    For Each Gf As TDBGeometryFrame In Tr.GFrames
                        If Not Gf.SegmentGeneratedSections Is Nothing AndAlso Gf.SegmentGeneratedSections.Count > 0 Then
                            For Each SeG As Section In Gf.SegmentGeneratedSections
                                If SeG Is Me Then Return True
                            Next
                        End If
                    Next
                Next
            Next
        Else
            For Each S As Surface In Me.Model.Elements.Walls
                For Each F As Frame In S.Elements.Frames
                    If F.GetSection Is Me Or F.GetSectionNode() Is Me Then Return True
                Next
            Next
        End If
        Return False
    End Function

    ''' <summary>
    ''' Like IsUsed, but a match also needs a frame that uses the nonlinear version given. For
    ''' segment sections, any mesh frame of the geometry frame qualifies.
    ''' </summary>
    Public Function IsUsedNonlinear(section_version As SectionVersionEnum) As Boolean
        If Me.SegmentGenerated Then
            For Each S As Surface In Me.Model.Elements.Walls
                For Each Tr As Trace In S.Traces
                    For Each Gf As TDBGeometryFrame In Tr.GFrames
                        If Not Gf.SegmentGeneratedSections Is Nothing AndAlso Gf.SegmentGeneratedSections.Count > 0 AndAlso Not Gf.Mesh Is Nothing AndAlso Gf.Mesh.Count > 0 Then
                            For i As Integer = 0 To Gf.Mesh.Count - 1
                                If Not Gf.Mesh.TDBMeshFrameCollection(i).Frame Is Nothing AndAlso Gf.Mesh.TDBMeshFrameCollection(i).Frame.UseNonlinearSectionVersion(section_version) Then
                                    For Each SeG As Section In Gf.SegmentGeneratedSections
                                        If SeG Is Me Then Return True
                                    Next
                                End If
                            Next
                        End If
                    Next
                Next
            Next
        Else
            For Each S As Surface In Me.Model.Elements.Walls
                For Each F As Frame In S.Elements.Frames
                    If (F.GetSection Is Me Or F.GetSectionNode() Is Me) And (F.UseNonlinearSectionVersion(section_version)) Then Return True
                Next
            Next
        End If
        Return False
    End Function

    ''' <summary>
    ''' Matches frame templates by section name rather than by reference, so a different section
    ''' with the same name also matches.
    ''' </summary>
    Public Function IsUsedAsColumn() As Boolean
        For Each ft As FrameTemplate In Me.Model.Elements.FrameTemplates
            If ft.FrameType = FrameTemplate.FrameTypeEnum.Column AndAlso ft.Section.Name = Me.Name Then Return True
        Next
        Return False
    End Function

    Public Function IsUsedAsBeam() As Boolean
        For Each ft As FrameTemplate In Me.Model.Elements.FrameTemplates
            If ft.FrameType = FrameTemplate.FrameTypeEnum.Beam2D AndAlso ft.Section.Name = Me.Name Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Secant stiffness: plastic moment over yield curvature, averaged over the two signs. For
    ''' example, 3000/0.0001 and -2800/-0.0001 give 2.9e7. Any direction other than 2 or 3 raises
    ''' Error 200.
    ''' </summary>
    Public Function GetEffectiveEI(dir As Integer)
        If dir = 2 Then
            Dim EI2PosS As Single = PlasticMoment2Pos / ChiY2Pos
            Dim EI2NegS As Single = PlasticMoment2Neg / ChiY2Neg
            Return (0.5 * (EI2PosS + EI2NegS))
        ElseIf dir = 3 Then
            Dim EI3PosS As Single = PlasticMoment3Pos / ChiY3Pos
            Dim EI3NegS As Single = PlasticMoment3Neg / ChiY3Neg
            Return (0.5 * (EI3PosS + EI3NegS))
        Else
            Error 200
        End If
    End Function

    Function ClosedFormAvailable() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Composite sections need at least one rebar; non-composite sections always pass.
    ''' </summary>
    Function AreReinforcesAdequate() As Boolean
        If Composite Then
            If RebarSets.SomeRebar Then
                Return True
            Else
                Return False
            End If
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Derived section names get a "__" prefix and a suffix. For example, S1 gives __S1_noint or
    ''' __S1_pmm; the linear version keeps the plain name.
    ''' </summary>
    Function GetSectionVersionName(ByVal section_version As SectionVersionEnum) As String
        Select Case section_version
            Case SectionVersionEnum.Linear
                Return Name
            Case SectionVersionEnum.NoIntercation
                'return the section name for dependent sections generated for Nonlinear sections
                Return "__" & Name & "_noint"
            Case SectionVersionEnum.PMMInteraction
                'return the section name for dependent sections generated for Nonlinear sections
                Return "__" & Name & "_pmm"
        End Select
    End Function

    ''' <summary>
    ''' Distances from the origin to each side, all positive; for example, GetMinX -15 gives left =
    ''' 15.
    ''' </summary>
    Function GetDeltaPlumbing(ByVal Plumbing As TDBDrawingTool.PlumbingType) As TDBPoint
        Dim left As Single = -Me.GetMinX()
        Dim right As Single = Me.GetMaxX()
        Dim up As Single = Me.GetMaxY()
        Dim down As Single = -Me.GetMinY()
        Return GetColumnDeltaPlumbing(Plumbing, left, right, up, down)
    End Function

    ''' <summary>
    ''' Line sets give the midpoint of their end points, and circular sets give the origin.
    ''' </summary>
    Function RebarPosition(ByVal i As Integer) As TDBPoint
        If TypeOf Me.RebarSets.SectionShapeRebarSetCollection(i) Is SectionShapeRebarLine Then
            Dim ssrl As SectionShapeRebarLine = Me.RebarSets.SectionShapeRebarSetCollection(i)
            Return New TDBPoint(0.5 * (ssrl.x0 + ssrl.x1), 0.5 * (ssrl.y0 + ssrl.y1), 0, False)
        ElseIf TypeOf Me.RebarSets.SectionShapeRebarSetCollection(i) Is SectionShapeRebarCircular Then
            Return New TDBPoint(0, 0, 0, False)
        End If
    End Function

    ''' <summary>
    ''' True when the range overlaps the segment within tol: the segment covers the range, or its
    ''' start or its end falls inside it. For example, with segment 100–200 and tol 1, both 150–180
    ''' and 50–120 return True.
    ''' </summary>
    Function IsInSegment(ByVal x1 As Single, ByVal x2 As Single, Optional ByVal tol As Single = 1) As Object
        If Me.SegmentStart - x1 < tol And Me.SegmentEnd - x2 > tol Then
            Return True
        ElseIf Me.SegmentStart - x1 > tol AndAlso Me.SegmentStart - x2 < tol Then
            Return True
        ElseIf Me.SegmentEnd - x1 > tol AndAlso Me.SegmentEnd - x2 < tol Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Curvature times the full depth across the given axis. For example, 0.0002 over 60 gives
    ''' 0.012. An invalid axis shows a message and uses the axis-3 depth.
    ''' </summary>
    Function SimplyCurvatureToRotation(ByVal chi As Single, axis As Integer) As Single
        Dim L As Single
        If axis = 3 Then
            L = Me.GetMaxY - Me.GetMinY
        ElseIf axis = 2 Then
            L = Me.GetMaxX - Me.GetMinX
        Else
            CustomBoxMsgs("Frame_plasticlenerr", vbExclamation, "3DMacro")
            L = Me.GetMaxY - Me.GetMinY
        End If
        Return chi * L
    End Function

    ''' <summary>
    ''' Fills the list with N limits, then axis 3 and axis 2 moments and curvatures, then shear for
    ''' both directions. When the matching Infinite flag is set, a text replaces the number;
    ''' InfiniteMoments governs both moment and curvature rows. Shear rows are always numeric.
    ''' </summary>
    Public Sub ShowProps(ByVal lw As ListView, units As UnitSet)
        If Not (lw Is Nothing) AndAlso Not (lw.IsDisposed) Then
            lw.Items.Clear()
            lw.Groups.Clear()
            Dim lg As New ListViewGroup(Language.GetFromDictionary("Section", "Section_Msg020"))
            lw.Groups.Add(lg)
            Dim li As New ListViewItem(Language.GetFromDictionary("Section", "Section_Msg021"))
            li.Group = lg
            If Me.InfiniteNormalPos Then
                li.SubItems.Add(Language.GetFromDictionary("Section", "Section_Msg022"))
            Else
                li.SubItems.Add(UtilBase.FormatUnits(Me.GetPlasticNormalPos(), DimensionalFiguresLibrary.dfForce, units))
            End If
            lw.Items.Add(li)
            li = New ListViewItem(Language.GetFromDictionary("Section", "Section_Msg023"))
            li.Group = lg
            If Me.InfiniteNormalNeg Then
                li.SubItems.Add(Language.GetFromDictionary("Section", "Section_Msg024"))
            Else
                li.SubItems.Add(UtilBase.FormatUnits(Me.GetPlasticNormalNeg(), DimensionalFiguresLibrary.dfForce, units))
            End If
            lw.Items.Add(li)

            lg = New ListViewGroup(Language.GetFromDictionary("Section", "Section_Msg025"))
            lw.Groups.Add(lg)
            li = New ListViewItem(Language.GetFromDictionary("Section", "Section_Msg026"))
            li.Group = lg
            If Me.InfiniteMoments Then
                li.SubItems.Add(Language.GetFromDictionary("Section", "Section_Msg027"))
            Else
                li.SubItems.Add(UtilBase.FormatUnits(Me.GetPlasticMoment3Pos(), DimensionalFiguresLibrary.dfMoment, units))
            End If
            lw.Items.Add(li)
            li = New ListViewItem(Language.GetFromDictionary("Section", "Section_Msg028"))
            li.Group = lg
            If Me.InfiniteMoments Then
                li.SubItems.Add(Language.GetFromDictionary("Section", "Section_Msg029"))
            Else
                li.SubItems.Add(UtilBase.FormatUnits(Me.GetPlasticMoment3Neg(), DimensionalFiguresLibrary.dfMoment, units))
            End If
            lw.Items.Add(li)

            lw.Groups.Add(lg)
            li = New ListViewItem(Language.GetFromDictionary("Section", "Section_Msg030"))
            li.Group = lg
            If Me.InfiniteMoments Then
                li.SubItems.Add(Language.GetFromDictionary("Section", "Section_Msg031"))
            Else
                li.SubItems.Add(UtilBase.FormatUnits(Me.GetChiY3Pos(), DimensionalFiguresLibrary.dfCurvature, units))
            End If
            lw.Items.Add(li)
            lw.Groups.Add(lg)
            li = New ListViewItem(Language.GetFromDictionary("Section", "Section_Msg032"))
            li.Group = lg
            If Me.InfiniteMoments Then
                li.SubItems.Add(Language.GetFromDictionary("Section", "Section_Msg033"))
            Else
                li.SubItems.Add(UtilBase.FormatUnits(Me.GetChiY3Neg(), DimensionalFiguresLibrary.dfCurvature, units))
            End If
            lw.Items.Add(li)
            lw.Groups.Add(lg)

            li = New ListViewItem(Language.GetFromDictionary("Section", "Section_Msg034"))
            li.Group = lg
            If Me.InfiniteMoments Then
                li.SubItems.Add(Language.GetFromDictionary("Section", "Section_Msg035"))
            Else
                li.SubItems.Add(UtilBase.FormatUnits(Me.GetChiU3Pos(), DimensionalFiguresLibrary.dfCurvature, units))
            End If
            lw.Items.Add(li)

            lw.Groups.Add(lg)
            li = New ListViewItem(Language.GetFromDictionary("Section", "Section_Msg036"))
            li.Group = lg
            If Me.InfiniteMoments Then
                li.SubItems.Add(Language.GetFromDictionary("Section", "Section_Msg037"))
            Else
                li.SubItems.Add(UtilBase.FormatUnits(Me.GetChiU3Neg(), DimensionalFiguresLibrary.dfCurvature, units))
            End If
            lw.Items.Add(li)

            lg = New ListViewGroup(Language.GetFromDictionary("Section", "Section_Msg038"))
            lw.Groups.Add(lg)
            li = New ListViewItem(Language.GetFromDictionary("Section", "Section_Msg039"))
            li.Group = lg
            If Me.InfiniteMoments Then
                li.SubItems.Add(Language.GetFromDictionary("Section", "Section_Msg040"))
            Else
                li.SubItems.Add(UtilBase.FormatUnits(Me.GetPlasticMoment2Pos(), DimensionalFiguresLibrary.dfMoment, units))
            End If

            lw.Items.Add(li)
            li = New ListViewItem(Language.GetFromDictionary("Section", "Section_Msg041"))
            li.Group = lg
            If Me.InfiniteMoments Then
                li.SubItems.Add(Language.GetFromDictionary("Section", "Section_Msg042"))
            Else
                li.SubItems.Add(UtilBase.FormatUnits(Me.GetPlasticMoment2Neg(), DimensionalFiguresLibrary.dfMoment, units))
            End If
            lw.Items.Add(li)

            lw.Groups.Add(lg)
            li = New ListViewItem(Language.GetFromDictionary("Section", "Section_Msg043"))
            li.Group = lg
            If Me.InfiniteMoments Then
                li.SubItems.Add(Language.GetFromDictionary("Section", "Section_Msg044"))
            Else
                li.SubItems.Add(UtilBase.FormatUnits(Me.GetChiY2Pos(), DimensionalFiguresLibrary.dfCurvature, units))
            End If
            lw.Items.Add(li)
            lw.Groups.Add(lg)
            li = New ListViewItem(Language.GetFromDictionary("Section", "Section_Msg045"))
            li.Group = lg

            If Me.InfiniteMoments Then
                li.SubItems.Add(Language.GetFromDictionary("Section", "Section_Msg046"))
            Else
                li.SubItems.Add(UtilBase.FormatUnits(Me.GetChiY2Neg(), DimensionalFiguresLibrary.dfCurvature, units))
            End If
            lw.Items.Add(li)
            lw.Groups.Add(lg)
            li = New ListViewItem(Language.GetFromDictionary("Section", "Section_Msg047"))
            li.Group = lg
            If Me.InfiniteMoments Then
                li.SubItems.Add(Language.GetFromDictionary("Section", "Section_Msg048"))
            Else
                li.SubItems.Add(UtilBase.FormatUnits(Me.GetChiU2Pos(), DimensionalFiguresLibrary.dfCurvature, units))
            End If
            lw.Items.Add(li)
            lw.Groups.Add(lg)
            li = New ListViewItem(Language.GetFromDictionary("Section", "Section_Msg049"))
            li.Group = lg
            If Me.InfiniteMoments Then
                li.SubItems.Add(Language.GetFromDictionary("Section", "Section_Msg050"))
            Else
                li.SubItems.Add(UtilBase.FormatUnits(Me.GetChiU2Neg(), DimensionalFiguresLibrary.dfCurvature, units))
            End If
            lw.Items.Add(li)

            lg = New ListViewGroup(Language.GetFromDictionary("Section", "Section_Msg051"))
            lw.Groups.Add(lg)
            li = New ListViewItem(Language.GetFromDictionary("Section", "Section_Msg052"))
            li.Group = lg
            li.SubItems.Add(UtilBase.FormatUnits(Me.Shear2Pos, DimensionalFiguresLibrary.dfForce, units))
            lw.Items.Add(li)

            li = New ListViewItem(Language.GetFromDictionary("Section", "Section_Msg053"))
            li.Group = lg
            li.SubItems.Add(UtilBase.FormatUnits(Me.Shear2PosC, DimensionalFiguresLibrary.dfForce, units))
            lw.Items.Add(li)

            li = New ListViewItem(Language.GetFromDictionary("Section", "Section_Msg054"))
            li.Group = lg
            li.SubItems.Add(UtilBase.FormatUnits(Me.Shear2PosS, DimensionalFiguresLibrary.dfForce, units))
            lw.Items.Add(li)

            li = New ListViewItem(Language.GetFromDictionary("Section", "Section_Msg055"))
            li.Group = lg
            li.SubItems.Add(UtilBase.FormatUnits(Me.Shear2PosR, DimensionalFiguresLibrary.dfForce, units))
            lw.Items.Add(li)

            li = New ListViewItem(Language.GetFromDictionary("Section", "Section_Msg056"))
            li.Group = lg
            li.SubItems.Add(UtilBase.FormatUnits(Me.Shear2Neg, DimensionalFiguresLibrary.dfForce, units))
            lw.Items.Add(li)

            li = New ListViewItem(Language.GetFromDictionary("Section", "Section_Msg057"))
            li.Group = lg
            li.SubItems.Add(UtilBase.FormatUnits(Me.Shear2NegC, DimensionalFiguresLibrary.dfForce, units))
            lw.Items.Add(li)

            li = New ListViewItem(Language.GetFromDictionary("Section", "Section_Msg058"))
            li.Group = lg
            li.SubItems.Add(UtilBase.FormatUnits(Me.Shear2NegS, DimensionalFiguresLibrary.dfForce, units))
            lw.Items.Add(li)

            li = New ListViewItem(Language.GetFromDictionary("Section", "Section_Msg059"))
            li.Group = lg
            li.SubItems.Add(UtilBase.FormatUnits(Me.Shear2NegR, DimensionalFiguresLibrary.dfForce, units))
            lw.Items.Add(li)

            lg = New ListViewGroup(Language.GetFromDictionary("Section", "Section_Msg060"))
            lw.Groups.Add(lg)
            li = New ListViewItem(Language.GetFromDictionary("Section", "Section_Msg061"))
            li.Group = lg
            li.SubItems.Add(UtilBase.FormatUnits(Me.Shear3Pos, DimensionalFiguresLibrary.dfForce, units))
            lw.Items.Add(li)

            li = New ListViewItem(Language.GetFromDictionary("Section", "Section_Msg062"))
            li.Group = lg
            li.SubItems.Add(UtilBase.FormatUnits(Me.Shear3PosC, DimensionalFiguresLibrary.dfForce, units))
            lw.Items.Add(li)

            li = New ListViewItem(Language.GetFromDictionary("Section", "Section_Msg063"))
            li.Group = lg
            li.SubItems.Add(UtilBase.FormatUnits(Me.Shear3PosS, DimensionalFiguresLibrary.dfForce, units))
            lw.Items.Add(li)

            li = New ListViewItem(Language.GetFromDictionary("Section", "Section_Msg064"))
            li.Group = lg
            li.SubItems.Add(UtilBase.FormatUnits(Me.Shear3PosR, DimensionalFiguresLibrary.dfForce, units))
            lw.Items.Add(li)

            li = New ListViewItem(Language.GetFromDictionary("Section", "Section_Msg065"))
            li.Group = lg
            li.SubItems.Add(UtilBase.FormatUnits(Me.Shear3Neg, DimensionalFiguresLibrary.dfForce, units))
            lw.Items.Add(li)

            li = New ListViewItem(Language.GetFromDictionary("Section", "Section_Msg066"))
            li.Group = lg
            li.SubItems.Add(UtilBase.FormatUnits(Me.Shear3NegC, DimensionalFiguresLibrary.dfForce, units))
            lw.Items.Add(li)

            li = New ListViewItem(Language.GetFromDictionary("Section", "Section_Msg067"))
            li.Group = lg
            li.SubItems.Add(UtilBase.FormatUnits(Me.Shear3NegS, DimensionalFiguresLibrary.dfForce, units))
            lw.Items.Add(li)

            li = New ListViewItem(Language.GetFromDictionary("Section", "Section_Msg068"))
            li.Group = lg
            li.SubItems.Add(UtilBase.FormatUnits(Me.Shear3NegR, DimensionalFiguresLibrary.dfForce, units))
            lw.Items.Add(li)

            lw.Columns(0).Width = -2
            lw.Columns(1).Width = -2
        End If
    End Sub

    ''' <summary>
    ''' Lever arm from the origin to the middle of the gap, on the side set by DoubleProfileInvert.
    ''' For example, GetMaxX 5 and gap 2 give 6. Returns 0 for a single profile.
    ''' </summary>
    Function DoubleProfileDistanceG() As Single
        If Not DoubleProfile Then
            Return 0
        Else
            If Not DoubleProfileDirection Then
                If DoubleProfileInvert Then
                    Return -Me.GetMinX + 0.5F * Me.DoubleProfileDistance
                Else
                    Return Me.GetMaxX + 0.5F * Me.DoubleProfileDistance
                End If
            Else
                If DoubleProfileInvert Then
                    Return -Me.GetMinY + 0.5F * Me.DoubleProfileDistance
                Else
                    Return Me.GetMaxY + 0.5F * Me.DoubleProfileDistance
                End If
            End If
        End If
    End Function

    Public Enum StirrupParameter
        fi
        Stirrup_step
    End Enum

    ''' <summary>
    ''' Minimum stirrup diameter or step by beam/column and regulation type. R is the leg count of
    ''' the first stirrup set for solid rectangles, otherwise 2. For example, a non-EU beam with bw
    ''' 30, step 10 and R 2 needs 2*sqrt(15*30/PI*10/100/2) = 5.35. A column needs at least max(6,
    ''' max bar/4).
    ''' </summary>
    Function GetMinStirrup(IsBeam As Boolean, StirrupEnum As StirrupParameter, direction As Integer) As Single
        Dim R As Single
        If TypeOf (Me.Shape) Is SectionShapeRectangularSolid Then
            If direction = 2 Then
                R = StirrupSets.SectionShapeStirrupSetCollection(0).StirrupNrH
            Else
                R = Me.StirrupSets.SectionShapeStirrupSetCollection(0).StirrupNrV
            End If
        Else
            R = 2
        End If
        If IsBeam Then
            Select Case StirrupEnum
                Case StirrupParameter.fi
                    If Me.Model.Regulations.RegulationCollection(Me.Model.CurrentRegulation).Type = Regulation.RegulationType.EU Then
                        Dim fcm As Single = CType(Material, ConcreteMaterial).Rck * 0.83
                        Dim fyk As Single = CType(MaterialReinforcement, SteelMaterial).fyk
                        Return 2 * (Me.Shape.ShearDimension(Me, SectionShape.ShearDimensionEnum.bw, direction) / PI * Me.StirrupSets.SectionShapeStirrupSetCollection(0).StirrupStep / R * 0.8 * fcm ^ 0.5 / fyk) ^ 0.5
                    Else
                        Return 2 * (15 * Me.Shape.ShearDimension(Me, SectionShape.ShearDimensionEnum.bw, direction) / PI * Me.StirrupSets.SectionShapeStirrupSetCollection(0).StirrupStep / 100 / R) ^ 0.5
                    End If

                Case StirrupParameter.Stirrup_step
                    If Me.Model.Regulations.RegulationCollection(Me.Model.CurrentRegulation).Type = Regulation.RegulationType.EU Then
                        ' The step limits read the effective depth: 0.75d for EU, otherwise at
                        ' most 33 and 0.8d.
                        Return (0.75 * Me.Shape.ShearDimension(Me, SectionShape.ShearDimensionEnum.d, direction))
                    Else
                        Return Math.Min(33, 0.8 * Me.Shape.ShearDimension(Me, SectionShape.ShearDimensionEnum.d, direction))
                    End If
                Case Else
                    Error 200
            End Select
        Else
            Select Case StirrupEnum
                Case StirrupParameter.fi
                    Return Math.Max(6, Me.RebarSets.GetMaxDiameter() / 4)
                Case StirrupParameter.Stirrup_step
                    If Me.Model.Regulations.RegulationCollection(Me.Model.CurrentRegulation).Type = Regulation.RegulationType.EU Then
                        ' The column step limit is the smallest of 40, twice the thinnest bar and
                        ' bw for EU, otherwise at most 25 and 1.2 times the thinnest bar.
                        Return Math.Min(Math.Min(40, 2 * Me.RebarSets.GetMinDiameter), Me.Shape.ShearDimension(Me, SectionShape.ShearDimensionEnum.bw, direction))
                    Else
                        Return Math.Min(25, 1.2 * Me.RebarSets.GetMinDiameter)
                    End If
                Case Else
                    Error 200
            End Select
        End If
    End Function

    'FUNZIONI AGGIUNTE IN CASO DI MUTUA INTERAZIONE SU BASE NTC 2018
    Function GetB() As Single
        ' Because GetMaxX is never below 0 and GetMinX never above 0, the width always includes
        ' the origin.
        Return Me.GetMaxX - Me.GetMinX
    End Function

    Function GetH() As Single
        Return Me.GetMaxY - Me.GetMinY
    End Function

    Function Get_bw(Direction As Integer)
        'NB Per la direzione 2 b,hw devono essere presi paralleli all'asse y, ovvero
        'devono essere riferiti all'asse 3.

        Return (Me.Shape.ShearDimension(Me, SectionShape.ShearDimensionEnum.bw, Direction))
    End Function

    Function Get_hw(Direction As Integer)
        'NB Per la direzione 2 b,hw devono essere presi paralleli all'asse y, ovvero
        'devono essere riferiti all'asse 3.

        Return (Me.Shape.ShearDimension(Me, SectionShape.ShearDimensionEnum.hw, Direction))
    End Function

    ''' <summary>
    ''' Axis3 selects the builder's X results and Axis2 its Y results in NMProperties_numeric.
    ''' </summary>
    Public Enum AxisChoice As Integer
        Axis2
        Axis3
        Both
    End Enum
    ''' <summary>
    ''' The direction argument of SectionShape.ShearDimension: shear along Y is 2, along Z is 3.
    ''' </summary>
    Public Enum ShearDirectionEnum As Integer
        Y = 2
        Z = 3
    End Enum
    ''' <summary>
    ''' Serialize, inSerialize and copy_core all go through this property.
    ''' </summary>
    Public Property NeedUpdate As Boolean
        Get
            Return NeedUpdate__
        End Get
        Set(ByVal value As Boolean)
            NeedUpdate__ = value
        End Set
    End Property

    ''' <summary>
    ''' Returns 1 for non-RC sections. Otherwise it computes mean bar diameter/10 ×
    ''' (fy×0.1)/sqrt(fc×0.1); for example, 20, 4500 and 250 give 2×450/5 = 180.
    ''' </summary>
    Public Function GetDF() As Single
        If Not Me.IsRC Then Return 1
        Dim Df As Single = GetMeanRebars() / 10
        Dim fc As Single = CType(Me.Material, ConcreteMaterial).fc * 0.1
        Dim fy As Single = CType(Me.MaterialReinforcement, SteelMaterial).fy * 0.1
        Return Df * fy / Sqrt(fc)
    End Function

    ''' <summary>
    ''' All four conditions must hold: composite, concrete base material, a reinforcement material
    ''' present, and that material of Steel type.
    ''' </summary>
    Public Function IsRC() As Boolean
        If Not Composite Then Return False
        If Not Me.Material.GetSectionMaterialType = SectionMaterial.SectionMaterialType.Concrete Then Return False
        If Me.MaterialReinforcement Is Nothing Then Return False
        If Not Me.MaterialReinforcement.GetSectionMaterialType = SectionMaterial.SectionMaterialType.Steel Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Larger of the full height and the full width, both measured through the origin.
    ''' </summary>
    Public Function GetMaxH() As Single
        Return Max(GetMaxY() - GetMinY(), GetMaxX() - GetMinX())

    End Function

    ''' <summary>
    ''' Replaces the fiber material with a new one built from the template; epsilon is divided by
    ''' 100, so 1.5 becomes 0.015.
    ''' </summary>
    Public Sub NewFiberMaterial(m As Model)
        MaterialFiber = New FiberMaterial("FRP", m, "", "")
        MaterialFiber.E = FiberTemplate.E
        MaterialFiber.epsu = FiberTemplate.epsilon / 100
        MaterialFiber.fyk = FiberTemplate.sigma
        MaterialFiber.fy = FiberTemplate.sigma
    End Sub
    ''' <summary>
    ''' True as soon as any fiber set has a positive value in slot 1.
    ''' </summary>
    Public Function TherIsFiberL() As Boolean
        Dim Result As Boolean = False
        For Each ssf As SectionShapeFiberSet In FiberSets
            If ssf.DataFiber(1) > 0 Then
                Result = True
                GoTo Fine
            End If
        Next
Fine:
        Return Result
    End Function
    ''' <summary>
    ''' Extra shear resistance from the reinforcement type: the CAM fields for CAM and
    ''' Calastrellature, the template values for Fiber, 0 otherwise. A direction other than 2 or 3
    ''' leaves Vrr unchanged. With neg set, VrrNeg receives -Vrr.
    ''' </summary>
    Public Sub ComputeVrr(ByRef Vrr As Single, ByVal Dir As Integer, Optional ByRef VrrNeg As Single = 0, Optional neg As Boolean = False)
        Select Case Me.ReinforcementType
            Case ReinforcementTypeEnum.Calastrellature, ReinforcementTypeEnum.CAM
                If Dir = 2 Then Vrr = Me.Vrd_cam2
                If Dir = 3 Then Vrr = Me.Vrd_cam3
            Case ReinforcementTypeEnum.Fiber
                If Dir = 2 Then Vrr = Me.FiberTemplate.Vrd_f2
                If Dir = 3 Then Vrr = Me.FiberTemplate.Vrd_f3
            Case Else
                Vrr = 0
        End Select
        If neg Then VrrNeg = -Vrr
    End Sub

    ''' <summary>
    ''' Angle area for CAM and Calastrellature: 2×La×sa - sa². ComputeVr adds it to the rebar area
    ''' when it removes the rebar share of the axial stress.
    ''' </summary>
    Public Function GetAreaAng() As Single
        If Me.ReinforcementType = ReinforcementTypeEnum.Nessuno OrElse Me.ReinforcementType = ReinforcementTypeEnum.Fiber Then Return 0
        Return 2 * Me.La * Me.sa - Me.sa ^ 2
    End Function

    ''' <summary>
    ''' Fiber counts when any set has a non-zero first area; CAM and Calastrellature count only when
    ''' anchored.
    ''' </summary>
    Public Function ReinforcementeToBending() As Boolean
        Select Case Me.ReinforcementType
            Case ReinforcementTypeEnum.Nessuno
                Return False
            Case ReinforcementTypeEnum.Fiber
                For Each ssfs As SectionShapeFiberSet In FiberSets
                    If ssfs.A(0) <> 0 Then Return True
                Next
            Case ReinforcementTypeEnum.CAM, ReinforcementTypeEnum.Calastrellature
                If Me.IsAnch Then Return True
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Writes the confinement into the shared Material object, so every section that refers to the
    ''' same material sees the change.
    ''' </summary>
    Public Sub CorrectConfined()
        If CBX14IsChecked Then
            Me.Material.Confined = SectionMaterial.ConfinedType.Stirrup
        ElseIf CBX15IsChecked Then
            Me.Material.Confined = SectionMaterial.ConfinedType.FRP
        ElseIf CBX16IsChecked Then
            Me.Material.Confined = SectionMaterial.ConfinedType.CAM
        Else
            Me.Material.Confined = SectionMaterial.ConfinedType.None
        End If
    End Sub

    Public Function ReinforcementDescrition() As String
        Select Case Me.ReinforcementType
            Case ReinforcementTypeEnum.Nessuno
                Return Language.GetFromDictionary("Section", "Section_Msg069")
            Case ReinforcementTypeEnum.Fiber
                Return "FRP"
            Case ReinforcementTypeEnum.CAM
                Return "CAM"
            Case ReinforcementTypeEnum.Calastrellature
                Return "Calastrellature"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Maps the stored indexes to material labels. The angle index gives a steel grade. A non-CAM
    ''' transverse index of 0 reuses the angle grade. Indexes with no case return Nothing.
    ''' </summary>
    Public Function MaterialCAMDescrition(IsAng As Boolean, Optional IsCAM As Boolean = False) As String
        If IsAng Then
            Select Case Me.MatAngIndex
                Case 0
                    Return "S235"
                Case 1
                    Return "S275"
                Case 2
                    Return "S355"
                Case 3
                    Return "S440"
            End Select
        Else
            If IsCAM Then
                Select Case Me.MatTransvIndex
                    Case 0
                        Return Language.GetFromDictionary("Section", "Section_Msg070")
                    Case 1
                        Return Language.GetFromDictionary("Section", "Section_Msg071")
                    Case 2
                        Return Language.GetFromDictionary("Section", "Section_Msg072")
                End Select
            Else
                Select Case Me.MatTransvIndex
                    Case 0
                        Return MaterialCAMDescrition(True)
                    Case 1
                        Return Language.GetFromDictionary("Section", "Section_Msg073")
                End Select
            End If
        End If
    End Function
    ''' <summary>
    ''' Fails when the first stirrup set's step exceeds the minimum, or when any set's first
    ''' diameter is below the required one. Without a geometry frame the beam rules apply; with one,
    ''' the column flag chooses the rules.
    ''' </summary>
    Public Function CheckMinStirrup(direction As Integer, GFrame As TDBGeometryFrame) As Boolean
        Dim mindiamStirrup As Single
        Dim minsteps As Single
        If GFrame Is Nothing Then
            mindiamStirrup = Me.GetMinStirrup(True, StirrupParameter.fi, direction)
            minsteps = Me.GetMinStirrup(True, StirrupParameter.Stirrup_step, direction)
        Else
            ' Correzione passaggio parametri minstep e mindiameter... in base a parametro column.
            mindiamStirrup = Me.GetMinStirrup(Not GFrame.Column, StirrupParameter.fi, direction)
            minsteps = Me.GetMinStirrup(Not GFrame.Column, StirrupParameter.Stirrup_step, direction)

        End If

        If Me.StirrupSets.SectionShapeStirrupSetCollection(0).StirrupStep > minsteps Then Return False

        For i As Integer = 0 To Me.StirrupSets.Count - 1
            If Me.StirrupSets.SectionShapeStirrupSetCollection(i).Diameter(0) < mindiamStirrup Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Each value maps to a derived section name in GetSectionVersionName; only Linear keeps the
    ''' plain name.
    ''' </summary>
    Public Enum SectionVersionEnum As Integer
        Linear
        NoIntercation
        PMMInteraction
    End Enum

End Class
