' Holds the options, input collections and result collections of a third-party model attached to a
' host _3DMCore.Model, and exposes them to the host through ThirdPartyModel overrides. The
' constructor builds the menu entries through InitDictionary and, when asked, adds one default
' Terreno and one default Stratigrafia and sets default options, taking Approccio from the host's
' current regulation type. Approccio later decides which quick-run set GetQuickRunSets returns.
' Serialize writes the four collections and then every option as a tagged value between two
' bracket calls. SetBlockNone drops results and report flags but keeps inputs, while CopyFrom
' moves option fields only.
Imports BaseLyr
Imports _3DMCore
Imports _3DMCore.Units
Imports System.Math
Imports System.IO
Imports System.Windows.Forms

Partial Public Class ModelGeo
    Inherits _3DMCore.ThirdPartyModel

#Region "Definizioni"

    ''' <summary>
    ''' Tag bytes passed to FileUtilities.BinaryWrite in Serialize, each just before the value it
    ''' labels. The numbering is not contiguous: 3 to 9 are unused. Each tag in use must stay
    ''' distinct.
    ''' </summary>
    Public Const BFILE_TERRENI As Byte = 1
    Public Const BFILE_STRATIGRAFIE As Byte = 2
    Public Const BFILE_APPROCCIO As Byte = 10  'int
    Public Const BFILE_CALCOLO_CAPACITA_PORTANTE_RALSALIX As Byte = 11  'byte
    Public Const BFILE_CALCOLO_CED_CD As Byte = 12
    Public Const BFILE_CALCOLO_CED_CND As Byte = 13
    Public Const BFILE_REPORTS_SLU_GEOA As Byte = 14
    Public Const BFILE_REPORTS_SLU_GEOB As Byte = 15
    Public Const BFILE_REPORTS_SLU_GEOC As Byte = 16
    Public Const BFILE_REPORTS_SLE As Byte = 17
    Public Const BFILE_CD_SLUgeoA As Byte = 18
    Public Const BFILE_CND_SLUgeoA As Byte = 19
    Public Const BFILE_CD_SLE As Byte = 20
    Public Const BFILE_CND_SLE As Byte = 21
    Public Const BFILE_TEMPO_CD As Byte = 22
    Public Const BFILE_SOLLECITAZIONI As Byte = 23

    ''' <summary>
    ''' Tags for the HasReport flags, one for each CD/CND pair of SLUgeoA, SLE and SLUgeoB.
    ''' </summary>
    Public Const BFILE_HAS_REPORT_CD_SLUgeoA As Byte = 24
    Public Const BFILE_HAS_REPORT_CND_SLUgeoA As Byte = 25
    Public Const BFILE_HAS_REPORT_CD_SLE As Byte = 26
    Public Const BFILE_HAS_REPORT_CND_SLE As Byte = 27

    Public Const BFILE_OpzRalsalix As Byte = 28  'byte
    Public Const BFILE_CD_CND_SLE As Byte = 29

    Public Const BFILE_SIZE_MESH As Byte = 30

    Public Const BFILE_CD_SLUgeoB As Byte = 31
    Public Const BFILE_CND_SLUgeoB As Byte = 32
    Public Const BFILE_HAS_REPORT_CD_SLUgeoB As Byte = 33
    Public Const BFILE_HAS_REPORT_CND_SLUgeoB As Byte = 34

    ''' <summary>
    ''' Tags 35 to 41 label the non-seismic SluGeoA correction flags. Tags 42 to 50 label the
    ''' seismic ones, which add kinematic and inertia flags that have no non-seismic counterpart.
    ''' </summary>
    Public Const BFILE_ApplyDimensionReductionInNonSeismicSluGeoA As Byte = 35
    Public Const BFILE_ApplyPunzonamentoCorrectionInNonSeismicSluGeoA As Byte = 36
    Public Const BFILE_ApplyFormaCorrectionInNonSeismicSluGeoA As Byte = 37
    Public Const BFILE_ApplyProfonditaPianoPosaCorrectionInNonSeismicSluGeoA As Byte = 38
    Public Const BFILE_ApplyInclinazioneCaricoCorrectionInNonSeismicSluGeoA As Byte = 39
    Public Const BFILE_ApplyInclinazionePianoCampagnaCorrectionInNonSeismicSluGeoA As Byte = 40
    Public Const BFILE_ApplyInclinazionePianoPosaCorrectionInNonSeismicSluGeoA As Byte = 41

    Public Const BFILE_ApplyDimensionReductionInSeismicSluGeoA As Byte = 42
    Public Const BFILE_ApplyPunzonamentoCorrectionInSeismicSluGeoA As Byte = 43
    Public Const BFILE_ApplyFormaCorrectionInSeismicSluGeoA As Byte = 44
    Public Const BFILE_ApplyProfonditaPianoPosaCorrectionInSeismicSluGeoA As Byte = 45
    Public Const BFILE_ApplyInclinazioneCaricoCorrectionInSeismicSluGeoA As Byte = 46
    Public Const BFILE_ApplyInclinazionePianoCampagnaCorrectionInSeismicSluGeoA As Byte = 47
    Public Const BFILE_ApplyInclinazionePianoPosaCorrectionInSeismicSluGeoA As Byte = 48
    Public Const BFILE_ApplyKinematicCorrectionInSeismicSluGeoA As Byte = 49
    Public Const BFILE_ApplyInertiaCorrectionInSeismicSluGeoA As Byte = 50

    ''' <summary>
    ''' Tag numbers do not follow write order: Serialize writes these two right after tags 18 and
    ''' 19.
    ''' </summary>
    Public Const BFILE_CD_SLUgeoA_Seismic As Byte = 51
    Public Const BFILE_CND_SLUgeoA_Seismic As Byte = 52

    ''' <summary>
    ''' The constructor sets this from the regulation type, and GetQuickRunSets reads it to choose
    ''' between QuickRunSet_Geo1 and QuickRunSet_Geo2.
    ''' </summary>
    Public Approccio As ApproccioEnum
    Public CalcoloCapPortRalsalix As CalcoloCapPortRalsalixEnum
    Public CalcoloCedCD As CalcoloCedCDEnum
    Public CalcoloCedCND As CalcoloCedCNDEnum
    Public OpzRalsalix As OpzRalsalixEnum
    Public SizeMesh As Single
    Public CD_SLUgeoA As Boolean
    Public CND_SLUgeoA As Boolean
    ''' <summary>
    ''' These initializers apply even when the constructor skips defaults. The seismic CD flag
    ''' starts True and the seismic CND flag starts False, while CD_SLUgeoA, CND_SLUgeoA,
    ''' CD_SLUgeoB, CND_SLUgeoB and the SLE flags without an initializer start False.
    ''' </summary>
    Public CD_SLUgeoA_Seismic As Boolean = True
    Public CND_SLUgeoA_Seismic As Boolean = False
    Public CD_SLUgeoB As Boolean
    Public CND_SLUgeoB As Boolean
    ''' <summary>
    ''' All correction flags start True here. The constructor reassigns every one except kinematic
    ''' and inertia, so those two stay True only through these initializers.
    ''' </summary>
    Public ApplyDimensionReductionInNonSeismicSluGeoA As Boolean = True
    Public ApplyPunzonamentoCorrectionInNonSeismicSluGeoA As Boolean = True
    Public ApplyFormaCorrectionInNonSeismicSluGeoA As Boolean = True
    Public ApplyProfonditaPianoPosaCorrectionInNonSeismicSluGeoA As Boolean = True
    Public ApplyInclinazioneCaricoCorrectionInNonSeismicSluGeoA As Boolean = True
    Public ApplyInclinazionePianoCampagnaCorrectionInNonSeismicSluGeoA As Boolean = True
    Public ApplyInclinazionePianoPosaCorrectionInNonSeismicSluGeoA As Boolean = True
    Public ApplyDimensionReductionInSeismicSluGeoA As Boolean = True
    Public ApplyPunzonamentoCorrectionInSeismicSluGeoA As Boolean = True
    Public ApplyFormaCorrectionInSeismicSluGeoA As Boolean = True
    Public ApplyProfonditaPianoPosaCorrectionInSeismicSluGeoA As Boolean = True
    Public ApplyInclinazioneCaricoCorrectionInSeismicSluGeoA As Boolean = True
    Public ApplyInclinazionePianoCampagnaCorrectionInSeismicSluGeoA As Boolean = True
    Public ApplyInclinazionePianoPosaCorrectionInSeismicSluGeoA As Boolean = True
    Public ApplyKinematicCorrectionInSeismicSluGeoA As Boolean = True
    Public ApplyInertiaCorrectionInSeismicSluGeoA As Boolean = True
    Public CD_SLE As Boolean
    Public CND_SLE As Boolean
    Public CD_CND_SLE As Boolean
    ''' <summary>
    ''' Serialize loops over these with Terreno and Stratigrafia loop variables, so any element that
    ''' cannot convert to that type throws InvalidCastException during saving.
    ''' </summary>
    Public Terreni As New _3DMCore.PastableFormatCollection
    Public Stratigrafie As New _3DMCore.PastableFormatCollection
    ''' <summary>
    ''' Result collections. SetBlockNone empties them and Serialize writes each with its count.
    ''' </summary>
    Public ReportsSLUgeoA As New ReportSLUgeoACollection
    Public ReportsSLUgeoB As New ReportSLUgeoBCollection
    Public ReportsSLE As New ReportSLECollection
    ''' <summary>
    ''' Holds Combinazione items. It is saved by Serialize and emptied by SetBlockNone together with
    ''' the reports.
    ''' </summary>
    Public Sollecitazioni As New CombinazioneCollection
    ''' <summary>
    ''' Defaults to 50.0 only when defaults are created. It is written as a Single.
    ''' </summary>
    Public TempoCD As Single
    Public Ind As Integer
    Public MsgBeta1 As Boolean
    Public MsgBeta2 As Boolean
    Public MsgAlpha1 As Boolean
    Public MsgSisma1 As Boolean
    Public MsgSisma2 As Boolean
    Public MsgSchmertmann1 As Boolean
    Public MsgBB1 As Boolean
    Public MsgEdometrico1 As Boolean
    Public MsgEdometrico2 As Boolean
    Public MsgHstrato As Boolean
    Public MsgFondazioneBzero As Boolean
    ''' <summary>
    ''' SetBlockNone resets these and Serialize saves them, but CopyFrom does not carry them over.
    ''' </summary>
    Public HasReportCD_SLUgeoA As Boolean
    Public HasReportCND_SLUgeoA As Boolean
    Public HasReportCD_SLUgeoB As Boolean
    Public HasReportCND_SLUgeoB As Boolean
    Public HasReportCD_SLE As Boolean
    Public HasReportCND_SLE As Boolean
    ''' <summary>
    ''' Set True by every constructor call, whatever CreateDefaultObjects is.
    ''' </summary>
    Public Draw3D As Boolean
    ''' <summary>
    ''' Accented letters and the apostrophe, held as HTML character references.
    ''' </summary>
    Private à As String = "&agrave;"
    Private á As String = "&aacute;"
    Private è As String = "&egrave;"
    Private é As String = "&eacute;"
    Private primo As String = "&#39;"
    ''' <summary>
    ''' RTF \f control words: the first selects another font-table entry, and the second returns to
    ''' font 0.
    ''' </summary>
    Private SymOpenRtf As String = "\f427"
    Private SymCloseRtf As String = "\f0"
    ''' <summary>
    ''' Unit sets found by force, length and time names in the host model. VB runs these
    ''' initializers right after MyBase.New(m), so they read model as the base constructor left it.
    ''' </summary>
    Private UnitsNm As BaseLyr.UnitSet = model.UnitSets.Find("N", "m", "s")
    Private UnitsNmm As BaseLyr.UnitSet = model.UnitSets.Find("N", "mm", "s")
    Private UnitsNcm As BaseLyr.UnitSet = model.UnitSets.Find("N", "cm", "s")
    Private UnitsKgm As BaseLyr.UnitSet = model.UnitSets.Find("kgf", "m", "s")
    Private UnitsKgcm As BaseLyr.UnitSet = model.UnitSets.Find("kgf", "cm", "s")
    Private UnitsKNm As BaseLyr.UnitSet = model.UnitSets.Find("kN", "m", "s")
    Private UnitsKNcm As BaseLyr.UnitSet = model.UnitSets.Find("kN", "cm", "s")
    Private StyleTxtInit As String = "&lt;font size=""2"">"
    Private StyleTxtEnd As String = "&lt;/font&gt;"
    Private FontSize As Integer = 1

    ''' <summary>
    ''' With CreateDefaultObjects False, only the field initializers, the menu items and Draw3D take
    ''' effect. The collections stay empty and the enum fields keep their zero values until the
    ''' caller fills them.
    ''' </summary>
    Public Sub New(ByVal m As _3DMCore.Model, ByVal CreateDefaultObjects As Boolean)

        MyBase.New(m)

        ' Runs in every construction, so each instance has its menu entries before any host query.
        Me.InitDictionary()

        If CreateDefaultObjects Then

            ' If the type is neither ITA08 nor ITA18, Approccio keeps its default value. For
            ' example, ITA18 gives Due, and GetQuickRunSets then returns QuickRunSet_Geo2.
            If (m.Regulations.RegulationCollection(m.CurrentRegulation).Type = _3DMCore.Regulation.RegulationType.ITA08) Then
                Me.Approccio = ApproccioEnum.Uno
            End If
            If (m.Regulations.RegulationCollection(m.CurrentRegulation).Type = _3DMCore.Regulation.RegulationType.ITA18) Then
                Me.Approccio = ApproccioEnum.Due
            End If
            Me.CalcoloCapPortRalsalix = CalcoloCapPortRalsalixEnum.CasconeMaugeri

            ' One default soil and one default layering, named with localized text and each given
            ' both the host model and this instance.
            Me.Terreni.Add(New Terreno(lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg014"), m, Me))
            Me.Stratigrafie.Add(New Stratigrafia(lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg1096"), m, Me))

            Me.CD_SLUgeoA = True
            Me.CND_SLUgeoA = True
            Me.CD_SLUgeoA_Seismic = True
            Me.CND_SLUgeoA_Seismic = False
            Me.ApplyDimensionReductionInNonSeismicSluGeoA = True
            Me.ApplyPunzonamentoCorrectionInNonSeismicSluGeoA = True
            Me.ApplyFormaCorrectionInNonSeismicSluGeoA = True
            Me.ApplyProfonditaPianoPosaCorrectionInNonSeismicSluGeoA = True
            Me.ApplyInclinazioneCaricoCorrectionInNonSeismicSluGeoA = True
            Me.ApplyInclinazionePianoCampagnaCorrectionInNonSeismicSluGeoA = True
            Me.ApplyInclinazionePianoPosaCorrectionInNonSeismicSluGeoA = True
            Me.ApplyDimensionReductionInSeismicSluGeoA = True
            Me.ApplyPunzonamentoCorrectionInSeismicSluGeoA = True
            Me.ApplyFormaCorrectionInSeismicSluGeoA = True
            Me.ApplyProfonditaPianoPosaCorrectionInSeismicSluGeoA = True
            Me.ApplyInclinazioneCaricoCorrectionInSeismicSluGeoA = True
            Me.ApplyInclinazionePianoCampagnaCorrectionInSeismicSluGeoA = True
            Me.ApplyInclinazionePianoPosaCorrectionInSeismicSluGeoA = True

            ' Both SLE flags are on while the combined CD_CND_SLE flag is off.
            Me.CD_SLUgeoB = True
            Me.CND_SLUgeoB = True
            Me.CD_SLE = True
            Me.CND_SLE = True
            Me.CD_CND_SLE = False
            Me.CalcoloCedCND = CalcoloCedCNDEnum.Edometrico
            Me.CalcoloCedCD = CalcoloCedCDEnum.Schmertmann
            Me.TempoCD = 50.0
            Me.OpzRalsalix = OpzRalsalixEnum.DomandaCapacita
            ' The mesh size and TempoCD share the default 50.0.
            Me.SizeMesh = 50.0
        End If
        Me.Draw3D = True
    End Sub

    ''' <summary>
    ''' Clears first so that repeated calls rebuild the same five entries instead of adding
    ''' duplicates. The IDs given here, MenuItemID.VerificheGeotecniche and the literals 1 to 4, are
    ''' what MenuItemChecked later receives in tpmi.ID. Changing an ID therefore changes which Case
    ''' handles that item.
    ''' </summary>
    Public Sub InitDictionary()

        Me.MenuItems.Clear()
        ' Main-form entry whose objects come from the model selection. Its last argument is the
        ' fixed string "tpchecks".
        Me.MenuItems.Add(New _3DMCore.ThirdPartyMenuItem( _
            Me, MenuItemID.VerificheGeotecniche, lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg003"), _
            My.Resources.Stratigrafia, System.Windows.Forms.ToolStripItemImageScaling.None, Color.Magenta, _
            ThirdPartyMenuItem.ContextEnum.MainForm, _
            ThirdPartyMenuItem.ObjectStrategyEnum.ModelSelection, lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg004"), "tpchecks"))

        ' Plan-builder context entry that acts on PBPlanLine objects. Both descriptive texts come
        ' from the dictionary.
        Me.MenuItems.Add(New _3DMCore.ThirdPartyMenuItem( _
            Me, 1, lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg005"), _
            My.Resources.sm_stratigrafia, System.Windows.Forms.ToolStripItemImageScaling.None, Color.Magenta, _
            ThirdPartyMenuItem.ContextEnum.PlanBuilderContext, _
            ThirdPartyMenuItem.ObjectStrategyEnum.PBPlanLine, lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg006"), lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg007")))

        ' This entry and the next sit on the main form with no object strategy and an empty last
        ' argument.
        Me.MenuItems.Add(New _3DMCore.ThirdPartyMenuItem( _
            Me, 2, lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg008"), _
            My.Resources.sm_stratigrafia, System.Windows.Forms.ToolStripItemImageScaling.None, Color.Magenta, _
            ThirdPartyMenuItem.ContextEnum.MainForm, _
            ThirdPartyMenuItem.ObjectStrategyEnum.None, lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg009"), ""))

        Me.MenuItems.Add(New _3DMCore.ThirdPartyMenuItem( _
            Me, 3, lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg010"), _
            My.Resources.sm_stratigrafia, System.Windows.Forms.ToolStripItemImageScaling.None, Color.Magenta, _
            ThirdPartyMenuItem.ContextEnum.MainForm, _
            ThirdPartyMenuItem.ObjectStrategyEnum.None, lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg011"), ""))

        ' Plan-builder main-menu entry that acts on a PBPlan.
        Me.MenuItems.Add(New _3DMCore.ThirdPartyMenuItem( _
            Me, 4, lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg012"), _
            My.Resources.sm_stratigrafia, System.Windows.Forms.ToolStripItemImageScaling.None, Color.Magenta, _
            ThirdPartyMenuItem.ContextEnum.PlanBuilderMainMenu, _
            ThirdPartyMenuItem.ObjectStrategyEnum.PBPlan, lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg013"), "<"))

    End Sub

    ''' <summary>
    ''' Copies only the option fields. Terreni, Stratigrafie, Sollecitazioni, the reports, the
    ''' HasReport and Msg flags, and Draw3D keep their current values. A new option is carried over
    ''' only if it is added here as well as in Serialize.
    ''' </summary>
    Public Sub CopyFrom(ByVal m As ModelGeo)
        Me.Approccio = m.Approccio
        Me.CD_SLUgeoA = m.CD_SLUgeoA
        Me.CND_SLUgeoA = m.CND_SLUgeoA
        Me.CD_SLUgeoA_Seismic = m.CD_SLUgeoA_Seismic
        Me.CND_SLUgeoA_Seismic = m.CND_SLUgeoA_Seismic
        Me.CD_SLUgeoB = m.CD_SLUgeoB
        Me.CND_SLUgeoB = m.CND_SLUgeoB
        Me.ApplyDimensionReductionInNonSeismicSluGeoA = m.ApplyDimensionReductionInNonSeismicSluGeoA
        Me.ApplyPunzonamentoCorrectionInNonSeismicSluGeoA = m.ApplyPunzonamentoCorrectionInNonSeismicSluGeoA
        Me.ApplyFormaCorrectionInNonSeismicSluGeoA = m.ApplyFormaCorrectionInNonSeismicSluGeoA
        Me.ApplyProfonditaPianoPosaCorrectionInNonSeismicSluGeoA = m.ApplyProfonditaPianoPosaCorrectionInNonSeismicSluGeoA
        Me.ApplyInclinazioneCaricoCorrectionInNonSeismicSluGeoA = m.ApplyInclinazioneCaricoCorrectionInNonSeismicSluGeoA
        Me.ApplyInclinazionePianoCampagnaCorrectionInNonSeismicSluGeoA = m.ApplyInclinazionePianoCampagnaCorrectionInNonSeismicSluGeoA
        Me.ApplyInclinazionePianoPosaCorrectionInNonSeismicSluGeoA = m.ApplyInclinazionePianoPosaCorrectionInNonSeismicSluGeoA
        Me.ApplyDimensionReductionInSeismicSluGeoA = m.ApplyDimensionReductionInSeismicSluGeoA
        Me.ApplyPunzonamentoCorrectionInSeismicSluGeoA = m.ApplyPunzonamentoCorrectionInSeismicSluGeoA
        Me.ApplyFormaCorrectionInSeismicSluGeoA = m.ApplyFormaCorrectionInSeismicSluGeoA
        Me.ApplyProfonditaPianoPosaCorrectionInSeismicSluGeoA = m.ApplyProfonditaPianoPosaCorrectionInSeismicSluGeoA
        Me.ApplyInclinazioneCaricoCorrectionInSeismicSluGeoA = m.ApplyInclinazioneCaricoCorrectionInSeismicSluGeoA
        Me.ApplyInclinazionePianoCampagnaCorrectionInSeismicSluGeoA = m.ApplyInclinazionePianoCampagnaCorrectionInSeismicSluGeoA
        Me.ApplyInclinazionePianoPosaCorrectionInSeismicSluGeoA = m.ApplyInclinazionePianoPosaCorrectionInSeismicSluGeoA
        Me.ApplyKinematicCorrectionInSeismicSluGeoA = m.ApplyKinematicCorrectionInSeismicSluGeoA
        Me.ApplyInertiaCorrectionInSeismicSluGeoA = m.ApplyInertiaCorrectionInSeismicSluGeoA
        Me.CD_SLE = m.CD_SLE
        Me.CND_SLE = m.CND_SLE
        Me.CD_CND_SLE = m.CD_CND_SLE
        Me.CalcoloCapPortRalsalix = m.CalcoloCapPortRalsalix
        Me.OpzRalsalix = m.OpzRalsalix
        Me.TempoCD = m.TempoCD
        Me.CalcoloCedCD = m.CalcoloCedCD
        Me.CalcoloCedCND = m.CalcoloCedCND
        Me.SizeMesh = m.SizeMesh
        Return
    End Sub

    ''' <summary>
    ''' Tells the host which third-party model this is: ThirdPartyID.Geo.
    ''' </summary>
    Public Overrides Function GetID() As _3DMCore.Model.ThirdPartyID
        Return _3DMCore.Model.ThirdPartyID.Geo
    End Function

    Public Overrides Function GetImage() As System.Drawing.Image
        Return My.Resources.Stratigrafia
    End Function

    ''' <summary>
    ''' Two format entries in fixed order: ID 1 with the Terreno image, then ID 2 with the
    ''' Stratigrafia image. Each entry carries this instance as owner.
    ''' </summary>
    Public Overrides Function GetFormatInfo() As _3DMCore.ThirdPartyFormatInfo()
        Dim fid() As _3DMCore.ThirdPartyFormatInfo = {
            New ThirdPartyFormatInfo(lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg015"), My.Resources.Terreno, Me, 1),
            New ThirdPartyFormatInfo(lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg016"), My.Resources.Stratigrafia, Me, 2)
        }
        Return fid
    End Function

    Public Overrides Function GetOptionsMenuText() As String
        Return lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg017")
    End Function

    ''' <summary>
    ''' qrs(0) declares a one-element array. Approccio Uno yields QuickRunSet_Geo1, and every other
    ''' value, Due included, yields QuickRunSet_Geo2.
    ''' </summary>
    Public Overrides Function GetQuickRunSets() As _3DMCore.QuickRunSet()
        Dim qrs(0) As _3DMCore.QuickRunSet
        If Me.Approccio = ApproccioEnum.Uno Then
            qrs(0) = New _3DMGeoCore.QuickRunSet_Geo1(Me.model)
        Else
            qrs(0) = New _3DMGeoCore.QuickRunSet_Geo2(Me.model)
        End If
        Return qrs
    End Function

    ''' <summary>
    ''' Only ColoraInBaseAStratigrafia can return True. All other IDs fall through to False.
    ''' </summary>
    Public Overrides Function MenuItemChecked(ByVal model As _3DMCore.Model, ByVal modelGeo_ As _3DMCore.ThirdPartyModel, ByVal tpmi As _3DMCore.ThirdPartyMenuItem, ByVal data() As _3DMCore.ThirdPartyData, ByVal obj() As System.Object) As Boolean
        Select Case tpmi.ID
            Case MenuItemID.ColoraInBaseAStratigrafia
                ' Assumes obj holds at least one element and that the first is a TDBPlan. An empty
                ' array throws IndexOutOfRangeException.
                Dim tdbpb As _3DMCore.TDBPlan = obj(0)
                ' All three must hold: the criterion is ThirdParty, the criterion model is the
                ' very modelGeo_ instance passed in (a reference test with Is), and the criterion
                ' is Stratigrafie.
                If tdbpb.ColorCriterion = TDB.ColorCriteria.ThirdParty AndAlso tdbpb.ThirdPartyColorCriterionModel Is modelGeo_ AndAlso tdbpb.ThirdPartyColorCriterion = MyColorCriteria.Stratigrafie Then
                    Return True
                Else
                    Return False
                End If
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Discards computed output only. Report flags, report collections and Sollecitazioni are
    ''' reset, while options, Terreni and Stratigrafie remain.
    ''' </summary>
    Public Overrides Sub SetBlockNone()
        Me.HasReportCD_SLE = False
        Me.HasReportCD_SLUgeoA = False
        Me.HasReportCD_SLUgeoB = False
        Me.HasReportCND_SLE = False
        Me.HasReportCND_SLUgeoA = False
        Me.HasReportCND_SLUgeoB = False

        Me.ReportsSLUgeoA.Clear()
        Me.ReportsSLUgeoB.Clear()
        Me.ReportsSLE.Clear()

        Me.Sollecitazioni.Clear()

        Return
    End Sub

    ''' <summary>
    ''' Layout: open bracket, then each collection as its tag with its count followed by each
    ''' element's own Serialize output, then every option and flag under its own tag, then close
    ''' bracket. The collections come first, in the order Terreni, Stratigrafie, Sollecitazioni,
    ''' then the three report sets.
    ''' </summary>
    Public Overrides Sub Serialize(ByVal fs As System.IO.FileStream)
        FileUtilities.BDataFileBracketAdd(fs)

        'Terreni
        FileUtilities.BinaryWrite(fs, BFILE_TERRENI, Me.Terreni.Count)
        ' The typed loop variable converts each element, so a non-Terreno element throws here
        ' partway through writing.
        For Each t As Terreno In Me.Terreni
            t.Serialize(fs)
        Next

        'Stratigrafie
        FileUtilities.BinaryWrite(fs, BFILE_STRATIGRAFIE, Me.Stratigrafie.Count)
        For Each s As Stratigrafia In Me.Stratigrafie
            s.Serialize(fs)
        Next

        'Sollecitazioni: combinazioni
        FileUtilities.BinaryWrite(fs, BFILE_SOLLECITAZIONI, Me.Sollecitazioni.Count)
        For Each c As Combinazione In Me.Sollecitazioni
            c.Serialize(fs)
        Next

        'Reports
        FileUtilities.BinaryWrite(fs, BFILE_REPORTS_SLU_GEOA, Me.ReportsSLUgeoA.Count)
        For Each rp As ReportSLUgeoA In Me.ReportsSLUgeoA
            rp.Serialize(fs)
        Next

        FileUtilities.BinaryWrite(fs, BFILE_REPORTS_SLU_GEOB, Me.ReportsSLUgeoB.Count)
        For Each rp As ReportSLUgeoB In Me.ReportsSLUgeoB
            rp.Serialize(fs)
        Next

        FileUtilities.BinaryWrite(fs, BFILE_REPORTS_SLE, Me.ReportsSLE.Count)
        For Each rp As ReportSLE In Me.ReportsSLE
            rp.Serialize(fs)
        Next

        ' Enums go out as Integer through CInt, so the numeric values of the enum members are what
        ' the file holds.
        FileUtilities.BinaryWrite(fs, BFILE_APPROCCIO, CInt(Me.Approccio))
        FileUtilities.BinaryWrite(fs, BFILE_OpzRalsalix, CInt(Me.OpzRalsalix))
        FileUtilities.BinaryWrite(fs, BFILE_CALCOLO_CAPACITA_PORTANTE_RALSALIX, CInt(Me.CalcoloCapPortRalsalix))
        FileUtilities.BinaryWrite(fs, BFILE_CALCOLO_CED_CD, CInt(Me.CalcoloCedCD))
        FileUtilities.BinaryWrite(fs, BFILE_CALCOLO_CED_CND, CInt(Me.CalcoloCedCND))

        ' The seismic pair goes out between the non-seismic SLUgeoA pair and the SLUgeoB pair, not
        ' in tag order.
        FileUtilities.BinaryWrite(fs, BFILE_CD_SLUgeoA, Me.CD_SLUgeoA)
        FileUtilities.BinaryWrite(fs, BFILE_CND_SLUgeoA, Me.CND_SLUgeoA)
        FileUtilities.BinaryWrite(fs, BFILE_CD_SLUgeoA_Seismic, Me.CD_SLUgeoA_Seismic)
        FileUtilities.BinaryWrite(fs, BFILE_CND_SLUgeoA_Seismic, Me.CND_SLUgeoA_Seismic)

        FileUtilities.BinaryWrite(fs, BFILE_CD_SLUgeoB, Me.CD_SLUgeoB)
        FileUtilities.BinaryWrite(fs, BFILE_CND_SLUgeoB, Me.CND_SLUgeoB)

        FileUtilities.BinaryWrite(fs, BFILE_CD_SLE, Me.CD_SLE)
        FileUtilities.BinaryWrite(fs, BFILE_CND_SLE, Me.CND_SLE)
        FileUtilities.BinaryWrite(fs, BFILE_CD_CND_SLE, Me.CD_CND_SLE)


        ' TempoCD is stored as a Single.
        FileUtilities.BinaryWrite(fs, BFILE_TEMPO_CD, Me.TempoCD)

        ' Report flags are saved along with the reports, so after SetBlockNone both the flags and
        ' the empty collections are stored.
        FileUtilities.BinaryWrite(fs, BFILE_HAS_REPORT_CD_SLUgeoA, Me.HasReportCD_SLUgeoA)
        FileUtilities.BinaryWrite(fs, BFILE_HAS_REPORT_CND_SLUgeoA, Me.HasReportCND_SLUgeoA)

        FileUtilities.BinaryWrite(fs, BFILE_HAS_REPORT_CD_SLUgeoB, Me.HasReportCD_SLUgeoB)
        FileUtilities.BinaryWrite(fs, BFILE_HAS_REPORT_CND_SLUgeoB, Me.HasReportCND_SLUgeoB)

        FileUtilities.BinaryWrite(fs, BFILE_HAS_REPORT_CD_SLE, Me.HasReportCD_SLE)
        FileUtilities.BinaryWrite(fs, BFILE_HAS_REPORT_CND_SLE, Me.HasReportCND_SLE)

        ' SizeMesh is stored as a Single under tag 30, followed by the correction flags.
        FileUtilities.BinaryWrite(fs, BFILE_SIZE_MESH, Me.SizeMesh)
        FileUtilities.BinaryWrite(fs, BFILE_ApplyDimensionReductionInNonSeismicSluGeoA, Me.ApplyDimensionReductionInNonSeismicSluGeoA)
        FileUtilities.BinaryWrite(fs, BFILE_ApplyPunzonamentoCorrectionInNonSeismicSluGeoA, Me.ApplyPunzonamentoCorrectionInNonSeismicSluGeoA)
        FileUtilities.BinaryWrite(fs, BFILE_ApplyFormaCorrectionInNonSeismicSluGeoA, Me.ApplyFormaCorrectionInNonSeismicSluGeoA)
        FileUtilities.BinaryWrite(fs, BFILE_ApplyProfonditaPianoPosaCorrectionInNonSeismicSluGeoA, Me.ApplyProfonditaPianoPosaCorrectionInNonSeismicSluGeoA)
        FileUtilities.BinaryWrite(fs, BFILE_ApplyInclinazioneCaricoCorrectionInNonSeismicSluGeoA, Me.ApplyInclinazioneCaricoCorrectionInNonSeismicSluGeoA)
        FileUtilities.BinaryWrite(fs, BFILE_ApplyInclinazionePianoCampagnaCorrectionInNonSeismicSluGeoA, Me.ApplyInclinazionePianoCampagnaCorrectionInNonSeismicSluGeoA)
        FileUtilities.BinaryWrite(fs, BFILE_ApplyInclinazionePianoPosaCorrectionInNonSeismicSluGeoA, Me.ApplyInclinazionePianoPosaCorrectionInNonSeismicSluGeoA)
        FileUtilities.BinaryWrite(fs, BFILE_ApplyDimensionReductionInSeismicSluGeoA, Me.ApplyDimensionReductionInSeismicSluGeoA)
        FileUtilities.BinaryWrite(fs, BFILE_ApplyPunzonamentoCorrectionInSeismicSluGeoA, Me.ApplyPunzonamentoCorrectionInSeismicSluGeoA)
        FileUtilities.BinaryWrite(fs, BFILE_ApplyFormaCorrectionInSeismicSluGeoA, Me.ApplyFormaCorrectionInSeismicSluGeoA)
        FileUtilities.BinaryWrite(fs, BFILE_ApplyProfonditaPianoPosaCorrectionInSeismicSluGeoA, Me.ApplyProfonditaPianoPosaCorrectionInSeismicSluGeoA)
        FileUtilities.BinaryWrite(fs, BFILE_ApplyInclinazioneCaricoCorrectionInSeismicSluGeoA, Me.ApplyInclinazioneCaricoCorrectionInSeismicSluGeoA)
        FileUtilities.BinaryWrite(fs, BFILE_ApplyInclinazionePianoCampagnaCorrectionInSeismicSluGeoA, Me.ApplyInclinazionePianoCampagnaCorrectionInSeismicSluGeoA)
        FileUtilities.BinaryWrite(fs, BFILE_ApplyInclinazionePianoPosaCorrectionInSeismicSluGeoA, Me.ApplyInclinazionePianoPosaCorrectionInSeismicSluGeoA)
        ' Inertia (tag 50) is written before kinematic (tag 49), one more place where write order
        ' differs from tag numbering.
        FileUtilities.BinaryWrite(fs, BFILE_ApplyInertiaCorrectionInSeismicSluGeoA, Me.ApplyInertiaCorrectionInSeismicSluGeoA)
        FileUtilities.BinaryWrite(fs, BFILE_ApplyKinematicCorrectionInSeismicSluGeoA, Me.ApplyKinematicCorrectionInSeismicSluGeoA)

        ' Closes the bracket opened by BDataFileBracketAdd at the start of Serialize, so nothing
        ' of this model may be written after it.
        FileUtilities.BDataFileBracketClose(fs)

    End Sub

#End Region

End Class
