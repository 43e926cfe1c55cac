' Defines the shared base for regulation-specific rules. A Regulation holds the model, its
' limit-state definitions, its load and material catalogues and its partial safety factors. Most
' members are overridable hooks: their base versions do nothing, return neutral values such as 0,
' 1, False, Nothing or -1, or, for CreateRegulationData, raise a run-time error. The shared logic
' built on those hooks samples and interpolates response spectra, falling back to the overridable
' GetSpectralValue when a limit state has no tabulated points. It also picks load partial factors
' by check type, load category and favourable flag, scaled by Kf of ConsequencesClass, and
' rebuilds the model's analysis units around one vertical static unit that the others reference.
Imports System.IO
Imports BelleLio.Utils
Imports slvr
Imports Section3DM

''' <summary>
''' Overridable members are supplied per regulation. Logic here that depends on the concrete kind
''' asks Type(), while GetName and GetShortName also cast to RegulationEU.
''' </summary>
Public Class Regulation
    Public model As Model
    ''' <summary>
    ''' Values 0 to 6 identify concrete regulations, and baseclass is 100 so the value this class
    ''' reports through Type() cannot collide with any of them.
    ''' </summary>
    Public Enum RegulationType
        baseclass = 100
        ITA03 = 0
        ITA05 = 1
        ITA08 = 2
        EU = 3
        ITA18 = 4
        ' Read by 001_3DMacroUI (out-of-plane checks menu)
        CAN_2011 = 5
        TWN_2015 = 6
    End Enum
    Public Name, ShortName, ConnectedRegulations As String
    Public LimitStateDefinitions As LimitStateDefinitionCollection
    Protected SettingsPage As TabPage
    ''' <summary>
    ''' CopyFrom sets this partner on both objects, so each of the two points back at the other.
    ''' </summary>
    Public Copy As Regulation
    Public Processed As Boolean

    ''' <summary>
    ''' SetReinforces is overridable, so the most-derived override runs here before a derived
    ''' class's own field initializers and constructor body; an override must not rely on state
    ''' those set.
    ''' </summary>
    Public Sub New(m As Model)
        model = m
        SetReinforces()
    End Sub

    Public Overridable Sub UpdateDictionary()
    End Sub

    ''' <summary>
    ''' Builds the key by padding i to three digits after "_Msg". With FileXML "Regulation", i = 7
    ''' gives "Regulation_Msg007", 42 gives "Regulation_Msg042" and 123 gives "Regulation_Msg123".
    ''' </summary>
    Friend Function GetFromDictionary(FileXML As String, i As Integer) As String
        If i < 10 Then
            Return lang3dm.Language.GetFromDictionary(FileXML, FileXML + "_Msg00" + i.ToString())
        ElseIf i < 100 Then
            Return lang3dm.Language.GetFromDictionary(FileXML, FileXML + "_Msg0" + i.ToString())
        Else
            Return lang3dm.Language.GetFromDictionary(FileXML, FileXML + "_Msg" + i.ToString())
        End If
    End Function

    ''' <summary>
    ''' Raises run-time error 200 through the Error statement, so any regulation asked to create its
    ''' data must override this.
    ''' </summary>
    Public Overridable Sub CreateRegulationData()
        Error 200
    End Sub

    ''' <summary>
    ''' Returns Nothing unless a derived class has assigned SettingsPage.
    ''' </summary>
    Public Function GetSettingsPage() As TabPage
        Return SettingsPage
    End Function

    Public Overridable Sub UpdateSettingsPage()

    End Sub

    ''' <summary>
    ''' The base value is baseclass; SpectralDataTime, GetName and GetShortName branch on what this
    ''' returns.
    ''' </summary>
    Public Overridable Function Type() As RegulationType
        Return RegulationType.baseclass
    End Function

    Public Overridable Sub SetLoadTypes()
    End Sub

    Public Overridable Sub SetDestinations()
    End Sub

    ''' <summary>
    ''' The base returns Nothing, so a caller must cope with no combination rule being offered.
    ''' </summary>
    Public Overridable Function GetNewLoadCombination() As LoadCombinationRule
        Return Nothing
    End Function

    Public FLAreaItemTypes As LoadItemTypeCollection
    Public WindType As LoadItemType
    Public TerrainThrustType As LoadItemType
    ''' <summary>
    ''' Linear search that returns the first item whose Name equals name, or Nothing when none does.
    ''' FLAreaItemTypes must be assigned first, because For Each over Nothing throws.
    ''' </summary>
    Public Function FindAreaLoadItemType(name As String) As LoadItemType
        For Each it As LoadItemType In FLAreaItemTypes
            If it.Name = name Then Return it
        Next

        Return Nothing
    End Function
    Public RegDestinations As RegDestinationCollection
    Public MasonryTypologies As MasonryTypologyCollection
    Public BradetixTypologies As BradetixTypologyCollection
    ''' <summary>
    ''' The base versions neither write nor read anything, so the stream position is left unchanged.
    ''' </summary>
    Public Overridable Sub SerializeBuildingData(ByVal nfile As FileStream)
    End Sub
    Public Overridable Sub inSerializeBuildingData(ByVal nfile As FileStream)
    End Sub
    Public Overridable Sub SetDefaultLimitStates()
    End Sub
    ''' <summary>
    ''' Without a body these return Nothing, the default for String, until overridden.
    ''' </summary>
    Public Overridable Function GetConcreteClass(ct As ConcreteMaterial) As String

    End Function
    Public Overridable Function GetSteelClass(ct As SteelMaterial) As String

    End Function

    Public Overridable Function GetPGAAmplifyFactor() As Single
        Return 1
    End Function

    Public Overridable Function GetConfidenceFactor(LC As Integer, Optional FromUC As Boolean = False, Optional value As Single = 0) As Single 'valore del coefficiente di confidenza per gli elementi in muratura
        Return 1
    End Function
    Public Overridable Sub SetNewMasonry(mt As MasonryMaterial, Optional label1 As RichLabel = Nothing, Optional label2 As RichLabel = Nothing)

    End Sub
    Public Overridable Function MortarWithUserValue(mortar_class As Integer) As Boolean
        Return False
    End Function
    ''' <summary>
    ''' The base combo fillers only clear the items, which leaves an empty list with no selection.
    ''' </summary>
    Public Overridable Sub MortarClassesToCombo(cb As ComboBox)
        cb.Items.Clear()
    End Sub
    Public Overridable Sub MortarCompositionToCombo(cb As ComboBox)
        cb.Items.Clear()
    End Sub
    Public Overridable Function UseGammaRd() As Boolean
        Return False
    End Function
    Public Overridable Function UseMortarComposition() As Boolean
        Return False
    End Function
    Public Overridable Sub SteelClassesToCombo(cb As ComboBox, old As Boolean, Purpose As SteelMaterial.SteelPurpose)
        cb.Items.Clear()
    End Sub
    ''' <summary>
    ''' -1 is the ComboBox value for no selection, so assigning it to SelectedIndex clears the
    ''' choice.
    ''' </summary>
    Public Overridable Function GetSteelComboIndex(st As SteelMaterial, cb As ComboBox) As Integer
        Return -1
    End Function
    Public Overridable Function GetSteelTypeFromComboIndex(index As Integer, st As SteelMaterial) As Integer
        Return 0
    End Function

    ''' <summary>
    ''' The ByRef parameter model shadows the field of the same name, so everything below works on
    ''' the model passed in, which need not be Me.model.
    ''' </summary>
    Public Overridable Sub InitializeAnalysis(ByRef model As Model, OneOfUs As Boolean, DispAddOn As Boolean)
        ' Existing static units are dropped rather than appended to, so a repeated call yields the
        ' same set instead of duplicates.
        If model.Elements.AUStatics Is Nothing Then
            model.Elements.AUStatics = New AUStaticCollection
        Else
            model.Elements.AUStatics.Clear()
        End If

        ' au0 is kept in a variable because the modal unit, every seismic unit and the optional
        ' displacement unit below receive it as their reference.
        Dim au0 As AUStatic = model.Elements.AUStatics.Add(New AUStatic(model, "Vert", LoadCombination.CombinationTypeEnum.ProRalsalix))
        ' The five names come from the Model dictionary, and each unit is tied to one combination
        ' type: SLU, SLERara, SLEFrequente, SLEQuasiPermanente and SLUGeo.
        model.Elements.AUStatics.Add(New AUStatic(model, lang3dm.Language.GetFromDictionary("Model", "Model_Msg032"), LoadCombination.CombinationTypeEnum.SLU))
        model.Elements.AUStatics.Add(New AUStatic(model, lang3dm.Language.GetFromDictionary("Model", "Model_Msg033"), LoadCombination.CombinationTypeEnum.SLERara))
        model.Elements.AUStatics.Add(New AUStatic(model, lang3dm.Language.GetFromDictionary("Model", "Model_Msg034"), LoadCombination.CombinationTypeEnum.SLEFrequente))
        model.Elements.AUStatics.Add(New AUStatic(model, lang3dm.Language.GetFromDictionary("Model", "Model_Msg035"), LoadCombination.CombinationTypeEnum.SLEQuasiPermanente))
        model.Elements.AUStatics.Add(New AUStatic(model, lang3dm.Language.GetFromDictionary("Model", "Model_Msg036"), LoadCombination.CombinationTypeEnum.SLUGeo))

        ' The modal unit is not added to AUStatics. It replaces model.Elements.AUModal and uses
        ' the quasi-permanent combination with au0 as its base.
        Dim aum As AUModal = New AUModal(model, lang3dm.Language.GetFromDictionary("Model", "Model_Msg037"), LoadCombination.CombinationTypeEnum.SLEQuasiPermanente, au0) '"Let Modale"
        model.Elements.AUModal = aum

        ' Twenty-four unnamed seismic units follow. Each of six shape groups (Group2, Group1, then
        ' their PositiveE and NegativeE variants) is paired with +X, -X, +Y and -Y in that order,
        ' giving 6 + 24 = 30 static units.
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.PositiveX, AUStatic.ShapeType.Group2, au0, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.NegativeX, AUStatic.ShapeType.Group2, au0, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.PositiveY, AUStatic.ShapeType.Group2, au0, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.NegativeY, AUStatic.ShapeType.Group2, au0, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.PositiveX, AUStatic.ShapeType.Group1, au0, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.NegativeX, AUStatic.ShapeType.Group1, au0, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.PositiveY, AUStatic.ShapeType.Group1, au0, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.NegativeY, AUStatic.ShapeType.Group1, au0, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))

        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.PositiveX, AUStatic.ShapeType.Group2PositiveE, au0, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.NegativeX, AUStatic.ShapeType.Group2PositiveE, au0, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.PositiveY, AUStatic.ShapeType.Group2PositiveE, au0, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.NegativeY, AUStatic.ShapeType.Group2PositiveE, au0, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.PositiveX, AUStatic.ShapeType.Group1PositiveE, au0, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.NegativeX, AUStatic.ShapeType.Group1PositiveE, au0, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.PositiveY, AUStatic.ShapeType.Group1PositiveE, au0, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.NegativeY, AUStatic.ShapeType.Group1PositiveE, au0, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))

        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.PositiveX, AUStatic.ShapeType.Group2NegativeE, au0, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.NegativeX, AUStatic.ShapeType.Group2NegativeE, au0, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.PositiveY, AUStatic.ShapeType.Group2NegativeE, au0, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.NegativeY, AUStatic.ShapeType.Group2NegativeE, au0, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.PositiveX, AUStatic.ShapeType.Group1NegativeE, au0, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.NegativeX, AUStatic.ShapeType.Group1NegativeE, au0, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.PositiveY, AUStatic.ShapeType.Group1NegativeE, au0, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))
        model.Elements.AUStatics.Add(New AUStatic(model, "", AUStatic.DirectionType.NegativeY, AUStatic.ShapeType.Group1NegativeE, au0, 0, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, False))

        ' The dynamic collection is created or cleared and given its spectral unit only when
        ' OneOfUs is set; otherwise AUDynamics keeps whatever it held.
        If OneOfUs Then
            If model.Elements.AUDynamics Is Nothing Then
                model.Elements.AUDynamics = New AUDynamicCollection
            Else
                model.Elements.AUDynamics.Clear()
            End If
            'crea un nuovo AUDynamic da usare per l'analisi spettrale
            model.Elements.AUDynamics.Add(New AUDynamic(model, lang3dm.Language.GetFromDictionary("Model", "Model_Msg038"), LoadCombination.CombinationTypeEnum.ProRalsalix))  '"Let Spettrale"
        End If


        ' With DispAddOn, a displacement-type unit with no direction is appended last, bringing
        ' AUStatics to 31 entries.
        If DispAddOn Then model.Elements.AUStatics.Add(New AUStatic(model, lang3dm.Language.GetFromDictionary("Model", "Model_Msg039"), AUStatic.DirectionType.NotAsigned, AUStatic.ShapeType.Group2, au0, 0, Analysis.AUAnalysisTypeEnum.Displacement, False))

    End Sub

    Public Overridable Sub SetSteel(st As SteelMaterial)

    End Sub

    Public Overridable Sub ValidateSteelType(st As SteelMaterial)

    End Sub

    Public Overridable Sub ConcreteClassesToCombo(cb As ComboBox)
    End Sub
    Public Overridable Sub SetConcrete(ct As ConcreteMaterial, Optional SetUserByRck As Boolean = False)

    End Sub
    Public Overridable Function UserRckRequired(concrete_type As Integer) As Boolean
        'Restituisce vero se per la classe di calcestruzzo passata è necessario specificare Rck da parte dell'utente
        Return False
    End Function
    Public Overridable Function UseGamma2() As Boolean
        Return False
    End Function

    Public Overridable Function GetDefaultConcreteType() As Integer
        Return 0
    End Function
    Public Overridable Function GetDefaultSteelType(purpose As SteelMaterial.SteelPurpose) As Integer
        Return 0
    End Function
    ''' <summary>
    ''' Copies only model and ConnectedRegulations, then links the two objects to each other through
    ''' Copy.
    ''' </summary>
    Public Overridable Sub CopyFrom(R As Regulation)
        Me.model = R.model
        Me.ConnectedRegulations = R.ConnectedRegulations
        Me.Copy = R
        R.Copy = Me
    End Sub

#Region "spectrum"
    ''' <summary>
    ''' Returns 101 periods in four 25-step segments: 0 to TB, TB to TC, TC to TD, then TD onward.
    ''' With TB 0.15, TC 0.5 and TD 2.5, index 25 is 0.15, index 50 is 0.5 and index 75 is 2.5.
    ''' Index 100 is 4 for EU, where the tail ends at a fixed 4, and 5 otherwise, where the tail
    ''' adds a further TD.
    ''' </summary>
    Public Function SpectralDataTime(lsd As LimitStateDefinition) As List(Of Single)
        Dim lt As New List(Of Single)
        For i = 0 To 25
            lt.Add(lsd.TB / 25 * i)
        Next
        For i = 26 To 50
            lt.Add(lsd.TB + (lsd.TC - lsd.TB) / 25 * (i - 25))
        Next
        For i = 51 To 75
            lt.Add(lsd.TC + (lsd.TD - lsd.TC) / 25 * (i - 50))
        Next
        For i = 76 To 100
            If Me.Type = RegulationType.EU Then
                lt.Add(lsd.TD + (4 - lsd.TD) / 25 * (i - 75))
            Else
                lt.Add(lsd.TD + lsd.TD / 25 * (i - 75))
            End If

        Next
        Return lt
    End Function
    ''' <summary>
    ''' Non-finite periods yield 0. The curve from GetSpectralValue is used when byCode is set or
    ''' the limit state has no tabulated points; otherwise the table is read with clamping at both
    ''' ends and linear interpolation in between.
    ''' </summary>
    Public Function SpectralValue(T As Single, lsd As LimitStateDefinition, Optional byCode As Boolean = False) As Single
        If Single.IsNaN(T) Or Single.IsInfinity(T) Then Return 0
        If byCode OrElse lsd.RegSpectrumData Is Nothing OrElse lsd.RegSpectrumData.Count = 0 Then
            Return GetSpectralValue(T, lsd)
        Else
            Dim p0 As PointF
            Dim p1 As PointF
            ' Below the first tabulated period the first ordinate is returned, and at or beyond
            ' the last period the last ordinate, so the table is never extrapolated. Past these
            ' two checks, T is at least the first X and below the last.
            If T < lsd.RegSpectrumData(0).X Then Return lsd.RegSpectrumData(0).Y
            If T >= lsd.RegSpectrumData(lsd.RegSpectrumData.Count - 1).X Then Return lsd.RegSpectrumData(lsd.RegSpectrumData.Count - 1).Y
            p0 = lsd.RegSpectrumData(0)
            p1 = Nothing
            ' Walks forward keeping p0 as the last point with X below T and p1 as the first with X
            ' at or above T, so the table must be in ascending X order. For example, points (0.1,
            ' 0.2) and (0.5, 0.6) with T 0.3 give 0.2 + 0.4 × 0.2 / 0.4 = 0.4.
            For i = 1 To lsd.RegSpectrumData.Count
                Dim pt As PointF
                pt = lsd.RegSpectrumData(i)
                If pt.X >= T Then
                    p1 = pt
                    Exit For
                Else
                    p0 = pt
                End If
            Next
            Dim dx, dy As Single
            dx = p1.X - p0.X
            dy = p1.Y - p0.Y
            Return p0.Y + dy * (T - p0.X) / dx
        End If
    End Function
    ''' <summary>
    ''' Public entry to the overridable GetSpectralValueForTr. Because ag is ByRef, an override can
    ''' hand back an ag value, while the base returns 0 and leaves ag as passed.
    ''' </summary>
    Public Function SpectralValueForTr(T As Single, Tr As Single, ByRef ag As Single) As Single
        Return GetSpectralValueForTr(T, Tr, ag)
    End Function
    Protected Overridable Function GetSpectralValue(T As Single, lsd As LimitStateDefinition) As Single
        Return 0
    End Function
    Protected Overridable Function GetSpectralValueForTr(T As Single, Tr As Single, ByRef ag As Single) As Single
        Return 0
    End Function
#End Region

    Public Overridable Function ChangeTo(newRegIndex As Integer) As Boolean
        Return False
    End Function
    Public Overridable Sub SetDesignSpectrumData()

    End Sub

    Public Overridable Sub AddConnectedRegulations(ByVal lb As ListBox)
    End Sub

    Public Overridable Function GetBilinearStrategy() As BilinearStrategy
        Return BilinearStrategy.Unknown
    End Function
    ''' <summary>
    ''' The base treats every limit state as considered by default, whatever the building structure
    ''' type.
    ''' </summary>
    Public Overridable Function LimitStateToBeConsideredByDefault(ls As LimitStateDefinition,
                                     Optional bkBuildingStructure As Model.BuildingStructureType? = Nothing) As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Reads only the Enabled flag and ignores the regulation entirely.
    ''' </summary>
    Public Function LimitStateToBeConsidered(ls As LimitStateDefinition) As Boolean
        Return ls.Enabled
    End Function
    ''' <summary>
    ''' Builds a new collection holding the enabled entries in their original order. The input is
    ''' not modified, and an empty input gives an empty result.
    ''' </summary>
    Public Function LimitStateConsidered(lsc As LimitStateDefinitionCollection) As LimitStateDefinitionCollection
        Dim lscr As LimitStateDefinitionCollection = New LimitStateDefinitionCollection
        For Each ls As LimitStateDefinition In lsc

            If ls.Enabled Then lscr.Add(ls)
        Next
        Return lscr
    End Function
    ''' <summary>
    ''' Unknown (-1) is the value the base GetBilinearStrategy reports.
    ''' </summary>
    Public Enum BilinearStrategy
        Unknown = -1
        Ord3274 = 0
        NTC2008 = 1
        NTC2018 = 2
        EUC = 3
    End Enum
    ''' <summary>
    ''' Forwards each definition, with the same options, to the overridable per-item
    ''' UpdateLimitStateDefinition, whose base version does nothing. LimitStateDefinitions must be
    ''' assigned before this is called.
    ''' </summary>
    Public Overridable Sub UpdateLimitStateDefinitions(Optional LimitStatesLocked As Boolean? = Nothing,
                                     Optional bkBuildingStructure As Model.BuildingStructureType? = Nothing,
                                     Optional bkExistingBuilding As Boolean = True)
        For Each lsd As LimitStateDefinition In Me.LimitStateDefinitions
            UpdateLimitStateDefinition(lsd, LimitStatesLocked, bkBuildingStructure, bkExistingBuilding)
        Next
    End Sub
    Public Overridable Sub UpdateLimitStateDefinition(lsd As LimitStateDefinition,
                                     Optional LimitStatesLocked As Boolean? = Nothing,
                                     Optional bkBuildingStructure As Model.BuildingStructureType? = Nothing,
                                     Optional bkExistingBuilding As Boolean = True)

    End Sub

    Public Overridable Sub SetLimitStateAutoSettings(lsd As LimitStateDefinition,
                                     Optional bkBuildingStructure As Model.BuildingStructureType? = Nothing,
                                     Optional bkExistingBuilding As Boolean = True)

    End Sub
    Public Enum CCIDEnum
        MaltaBuona
        GiuntiSottili
        RicorsiListature
        ConnessioniTrasversali
        NucleoScadente
        IniezioniDiMalta
        IntonacoArmato
        ConnessioniTrasversali2
        RistilaturaArmata
    End Enum
    Public Reinforces As ReinforceCollection
    ''' <summary>
    ''' The base gives a fresh, empty collection; because the constructor calls this, Reinforces is
    ''' set on any object whose override keeps the base behaviour.
    ''' </summary>
    Public Overridable Sub SetReinforces()
        Reinforces = New ReinforceCollection
    End Sub
    ''' <summary>
    ''' The base reports every combination as incompatible and leaves msg unchanged.
    ''' </summary>
    Public Overridable Function CheckCCCompatibility(mat As MasonryMaterial, CCId As CCIDEnum, Optional ByVal reinforces As OverridingReinforceCollection = Nothing, Optional ByRef msg As String = "", Optional ShowSolution As Boolean = False, Optional PutInErrorStateList As OverridingReinforceCollection = Nothing) As Boolean

        Return False
    End Function
    ''' <summary>
    ''' This Single overload is separate from the Integer one above, and an Integer argument binds
    ''' to that other overload. Changing the factor for both kinds of caller means overriding both.
    ''' </summary>
    Public Overridable Function GetConfidenceFactor(LC As Single) As Single
        Return 1
        'ritorna il confidence factor in funzione delle scelte effettuate sul Fattore di Conoscenza FC
        'a partire dal minimo valore attribuibile a LC
    End Function

    ''' <summary>
    ''' Samples from T1 to T2 in steps of (T2 − T1)/n, which gives about n + 1 points when the
    ''' Single steps reach T2. Each displacement is A × T² / (4π²) × 980.7, so T 1 with A 0.4 gives
    ''' about 9.94. Both lists are replaced, not appended to.
    ''' </summary>
    Public Sub GetADRS(T1 As Single, T2 As Single, n As Integer, lsd As LimitStateDefinition, ByRef Dlist As BaseLyr.NumericList, ByRef Alist As BaseLyr.NumericList)
        'calcola due liste Alist e Dlist relative agli spostamenti e al modulo delle accelerazioni spettrali
        'tra T1 e T2, con intervallo n
        Dlist = New BaseLyr.NumericList(n, False)
        Alist = New BaseLyr.NumericList(n, False)
        Dim A, D As Single
        Dim dt As Single = (T2 - T1) / n

        For T = T1 To T2 Step dt
            A = SpectralValue(T, lsd)
            D = A * T ^ 2 / (4 * Math.PI ^ 2) * 980.7F
            Alist.Add(A)
            Dlist.Add(D)
        Next
    End Sub
    ''' <summary>
    ''' Uses the same sampling as GetADRS but stores the period itself instead of the derived
    ''' displacement.
    ''' </summary>
    Public Sub GetData(T1 As Single, T2 As Single, n As Integer, lsd As LimitStateDefinition, ByRef Tlist As BaseLyr.NumericList, ByRef Alist As BaseLyr.NumericList)
        'calcola due liste Alist e Tlist relative agli spostamenti e al modulo delle accelerazioni spettrali
        'tra T1 e T2, con intervallo n
        Tlist = New BaseLyr.NumericList(n, False)
        Alist = New BaseLyr.NumericList(n, False)
        Dim A As Single
        Dim dt As Single = (T2 - T1) / n
        For T = T1 To T2 Step dt
            A = SpectralValue(T, lsd)
            Tlist.Add(T)
            Alist.Add(A)
        Next
    End Sub

    Public Enum CheckTypeEnum
        SLU_Str
        SLU_Geo
    End Enum

    ''' <summary>
    ''' No member of this class assigns these sixteen factors, so they read 0 until set, and
    ''' GetLoadGamma returns them as they are.
    ''' </summary>
    Public GammaVariable_Str As Single
    Public GammaPermanentStructural_Str As Single
    Public GammaPermanentNonStructural_Str As Single
    Public GammaPermanentNonStructuralDefined_Str As Single

    Public GammaVariable_fav_Str As Single
    Public GammaPermanentStructural_fav_Str As Single
    Public GammaPermanentNonStructural_fav_Str As Single
    Public GammaPermanentNonStructuralDefined_fav_Str As Single

    Public GammaVariable_Geo As Single
    Public GammaPermanentStructural_Geo As Single
    Public GammaPermanentNonStructural_Geo As Single
    Public GammaPermanentNonStructuralDefined_Geo As Single

    Public GammaVariable_fav_Geo As Single
    Public GammaPermanentStructural_fav_Geo As Single
    Public GammaPermanentNonStructural_fav_Geo As Single
    Public GammaPermanentNonStructuralDefined_fav_Geo As Single

    ''' <summary>
    ''' The item overloads of GetLoadGamma pass this index to Kf; the default 1 gives a factor of 1.
    ''' </summary>
    Public ConsequencesClass As Integer = 1

    ''' <summary>
    ''' Chooses the factor set by CheckType, then by category and favourable flag. Own shares the
    ''' structural permanent factors, Customized shares the variable ones, and any other category
    ''' returns 1.
    ''' </summary>
    Public Function GetLoadGamma(spec As LoadItemType.ItemSpecEnum, favourable As Boolean, CheckType As CheckTypeEnum) As Single
        Select Case CheckType
            Case CheckTypeEnum.SLU_Str
                Select Case spec
                    Case LoadItemType.ItemSpecEnum.PermanentStructural, LoadItemType.ItemSpecEnum.Own
                        If favourable Then
                            Return GammaPermanentStructural_fav_Str
                        Else
                            Return GammaPermanentStructural_Str
                        End If

                    Case LoadItemType.ItemSpecEnum.PermanentNonStructural
                        If favourable Then
                            Return GammaPermanentNonStructural_fav_Str
                        Else
                            Return GammaPermanentNonStructural_Str
                        End If

                    Case LoadItemType.ItemSpecEnum.PermanentNonStructuralCD
                        If favourable Then
                            Return GammaPermanentNonStructuralDefined_fav_Str
                        Else
                            Return GammaPermanentNonStructuralDefined_Str
                        End If

                    Case LoadItemType.ItemSpecEnum.Variable, LoadItemType.ItemSpecEnum.Customized
                        If favourable Then
                            Return GammaVariable_fav_Str
                        Else
                            Return GammaVariable_Str
                        End If

                    Case Else
                        Return 1
                End Select
            Case CheckTypeEnum.SLU_Geo
                Select Case spec
                    Case LoadItemType.ItemSpecEnum.PermanentStructural, LoadItemType.ItemSpecEnum.Own
                        If favourable Then
                            Return GammaPermanentStructural_fav_Geo
                        Else
                            Return GammaPermanentStructural_Geo
                        End If

                    Case LoadItemType.ItemSpecEnum.PermanentNonStructural
                        If favourable Then
                            Return GammaPermanentNonStructural_fav_Geo
                        Else
                            Return GammaPermanentNonStructural_Geo
                        End If

                    Case LoadItemType.ItemSpecEnum.PermanentNonStructuralCD
                        If favourable Then
                            Return GammaPermanentNonStructuralDefined_fav_Geo
                        Else
                            Return GammaPermanentNonStructuralDefined_Geo
                        End If

                    Case LoadItemType.ItemSpecEnum.Variable, LoadItemType.ItemSpecEnum.Customized
                        If favourable Then
                            Return GammaVariable_fav_Geo
                        Else
                            Return GammaVariable_Geo
                        End If

                    Case Else
                        Return 1
                End Select
        End Select
    End Function
    ''' <summary>
    ''' Applies the same mapping to load-condition type codes, with Gravity treated as structural
    ''' permanent. Unlike the ItemSpecEnum overload, any unlisted code falls back to the variable
    ''' factors instead of 1.
    ''' </summary>
    Public Function GetLoadGamma(spec As LoadCondition.TypeCodeEnum, favourable As Boolean, CheckType As CheckTypeEnum) As Single
        Select Case CheckType
            Case CheckTypeEnum.SLU_Str
                Select Case spec
                    Case LoadCondition.TypeCodeEnum.Gravity, LoadCondition.TypeCodeEnum.StructuralPermanent
                        If favourable Then
                            Return GammaPermanentStructural_fav_Str
                        Else
                            Return GammaPermanentStructural_Str
                        End If
                    Case LoadCondition.TypeCodeEnum.NonStructuralPermanent
                        If favourable Then
                            Return GammaPermanentNonStructural_fav_Str
                        Else
                            Return GammaPermanentNonStructural_Str
                        End If

                    Case LoadCondition.TypeCodeEnum.NonStructuralPermanentDefined
                        If favourable Then
                            Return GammaPermanentNonStructuralDefined_fav_Str
                        Else
                            Return GammaPermanentNonStructuralDefined_Str
                        End If

                    Case LoadCondition.TypeCodeEnum.UserVariable, LoadCondition.TypeCodeEnum.Variable
                        If favourable Then
                            Return GammaVariable_fav_Str
                        Else
                            Return GammaVariable_Str
                        End If

                    Case Else
                        If favourable Then
                            Return GammaVariable_fav_Str
                        Else
                            Return GammaVariable_Str
                        End If
                End Select
            Case CheckTypeEnum.SLU_Geo
                Select Case spec
                    Case LoadCondition.TypeCodeEnum.Gravity, LoadCondition.TypeCodeEnum.StructuralPermanent
                        If favourable Then
                            Return GammaPermanentStructural_fav_Geo
                        Else
                            Return GammaPermanentStructural_Geo
                        End If
                    Case LoadCondition.TypeCodeEnum.NonStructuralPermanent
                        If favourable Then
                            Return GammaPermanentNonStructural_fav_Geo
                        Else
                            Return GammaPermanentNonStructural_Geo
                        End If

                    Case LoadCondition.TypeCodeEnum.NonStructuralPermanentDefined
                        If favourable Then
                            Return GammaPermanentNonStructuralDefined_fav_Geo
                        Else
                            Return GammaPermanentNonStructuralDefined_Geo
                        End If

                    Case LoadCondition.TypeCodeEnum.UserVariable, LoadCondition.TypeCodeEnum.Variable
                        If favourable Then
                            Return GammaVariable_fav_Geo
                        Else
                            Return GammaVariable_Geo
                        End If

                    Case Else
                        If favourable Then
                            Return GammaVariable_fav_Geo
                        Else
                            Return GammaVariable_Geo
                        End If
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Scales the category factor by Kf(ConsequencesClass), and an item with no type is treated as
    ''' variable. With ConsequencesClass 0 and GammaVariable_Str 1.5, a non-favourable structural
    ''' check gives 1.1 × 1.5 = 1.65.
    ''' </summary>
    Public Function GetLoadGamma(it As FLAreaItem, favourable As Boolean, CheckType As CheckTypeEnum) As Single
        If it.Type Is Nothing Then
            Return Kf(Me.ConsequencesClass) * GetLoadGamma(LoadItemType.ItemSpecEnum.Variable, favourable, CheckType)
        Else
            Return Kf(Me.ConsequencesClass) * GetLoadGamma(it.Type.Spec, favourable, CheckType)
        End If
    End Function

    ''' <summary>
    ''' A span item with no condition falls back to the ItemSpecEnum variable factor. Otherwise its
    ''' condition's type code goes through the TypeCodeEnum overload, and both results are scaled by
    ''' Kf.
    ''' </summary>
    Public Function GetLoadGamma(it As LoadSpanItem, favourable As Boolean, CheckType As CheckTypeEnum) As Single
        If it.Condition Is Nothing Then
            Return Kf(Me.ConsequencesClass) * GetLoadGamma(LoadItemType.ItemSpecEnum.Variable, favourable, CheckType)
        Else
            Return Kf(Me.ConsequencesClass) * GetLoadGamma(it.Condition.ConditionType, favourable, CheckType)
        End If
    End Function
    ''' <summary>
    ''' Point items follow the same rule as span items.
    ''' </summary>
    Public Function GetLoadGamma(it As LoadPointItem, favourable As Boolean, CheckType As CheckTypeEnum) As Single
        If it.Condition Is Nothing Then
            Return Kf(Me.ConsequencesClass) * GetLoadGamma(LoadItemType.ItemSpecEnum.Variable, favourable, CheckType)
        Else
            Return Kf(Me.ConsequencesClass) * GetLoadGamma(it.Condition.ConditionType, favourable, CheckType)
        End If
    End Function

    ''' <summary>
    ''' The base default assigns a steel Gamma of 1.15.
    ''' </summary>
    Public Overridable Sub SetDefaultGammaForSteel(st As SteelMaterial)
        st.Gamma = 1.15
    End Sub

    Public Overridable Sub UpdateLocationSetting(Optional lData As LocationData = Nothing,
                            Optional LimitStatesLocked As Boolean? = Nothing,
                            Optional bkBuildingStructure As Model.BuildingStructureType? = Nothing,
                            Optional bkExistingBuilding As Boolean = True,
                            Optional _lsd As LimitStateDefinition = Nothing)

    End Sub
    Public Overridable Function GetReference_ag() As Single
        Return 0
    End Function
    Public Overridable Function GetReference_ag_50() As Single
        Return 0
    End Function


    ''' <summary>
    ''' Clears first so a refill does not duplicate entries, then adds the seven Regulation
    ''' dictionary strings Msg001 to Msg007 in order, which fixes each entry's index.
    ''' </summary>
    Public Overridable Sub MasonryElementTypeToCombo(cb As ComboBox)
        cb.Items.Clear()
        cb.Items.Add(lang3dm.Language.GetFromDictionary("Regulation", "Regulation_Msg001"))
        cb.Items.Add(lang3dm.Language.GetFromDictionary("Regulation", "Regulation_Msg002"))
        cb.Items.Add(lang3dm.Language.GetFromDictionary("Regulation", "Regulation_Msg003"))
        cb.Items.Add(lang3dm.Language.GetFromDictionary("Regulation", "Regulation_Msg004"))
        cb.Items.Add(lang3dm.Language.GetFromDictionary("Regulation", "Regulation_Msg005"))
        cb.Items.Add(lang3dm.Language.GetFromDictionary("Regulation", "Regulation_Msg006"))
        cb.Items.Add(lang3dm.Language.GetFromDictionary("Regulation", "Regulation_Msg007"))
    End Sub

    ''' <summary>
    ''' With no body, the base returns 0, the default for Single, whatever the material.
    ''' </summary>
    Public Overridable Function mortar_strength(ByVal mt As MasonryMaterial, Optional scale As Single = 1) As Single

    End Function

    ''' <summary>
    ''' Indexes 0, 1 and 2 return 1.1, 1 and 0.9 and set description from the frmModelSettings
    ''' dictionary. Any other index matches no case, leaves description unchanged and yields 0, the
    ''' default for Single, which then multiplies every factor from the item GetLoadGamma overloads
    ''' to 0.
    ''' </summary>
    Public Function Kf(ByVal index As Integer, Optional ByRef description As String = "") As Single
        Select Case index
            Case 0
                description = lang3dm.Language.GetFromDictionary("frmModelSettings", "SetKFI_Case0")
                Return 1.1
            Case 1
                description = lang3dm.Language.GetFromDictionary("frmModelSettings", "SetKFI_Case1")
                Return 1
            Case 2
                description = lang3dm.Language.GetFromDictionary("frmModelSettings", "SetKFI_Case2")
                Return 0.9
        End Select
    End Function


    Public Overridable Sub SetName()

    End Sub

    ''' <summary>
    ''' The base leaves both the value and its return period as passed.
    ''' </summary>
    Public Overridable Sub CorrectPGA(ByRef pga As Single, Optional ByRef Tr_pga As Single = 10)

    End Sub

    Public Overridable Sub CorrectPGA2(ByRef pga1 As Single, ByRef pga2 As Single, Optional ByRef Tr_pga1 As Single = 30, Optional ByRef Tr_pga2 As Single = 30)

    End Sub
    Public Overridable Function ComputeTReturn(PGA As Single, Optional Ignore_T30_Limit As Boolean = False, Optional Ignore_T2475_Limit As Boolean = False) As Single
        'Calcolo del tempo di ritorno in base alla PGA in [g]
        Return 0
    End Function
    Public Overridable Sub CorrectTReturn(ByRef Tr As Single, ByVal PGA As Single, ByVal Ignore_T30_Limit As Boolean, ByVal Ignore_T2475_Limit As Boolean)

    End Sub

    ''' <summary>
    ''' Shows the Msg008 warning only when show is True; otherwise nothing happens.
    ''' </summary>
    Public Sub MasonryChangeWarning(show As Boolean)
        If show Then
            ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("Regulation", "Regulation_Msg008"), MsgBoxStyle.Exclamation, "3DMacro")
        End If
    End Sub

    ''' <summary>
    ''' For EU, the country name is appended after " - NAD ". The DirectCast requires any object
    ''' whose Type() is EU to be a RegulationEU, and throws InvalidCastException otherwise.
    ''' </summary>
    Public Function GetName() As String
        If Type() <> RegulationType.EU Then Return Name Else Return Name + " - NAD " + RegulationEU.GetCountry(DirectCast(Me, RegulationEU).Country)
    End Function

    ''' <summary>
    ''' Follows the same rule as GetName but with a plain " - " separator.
    ''' </summary>
    Public Function GetShortName() As String
        If Type() <> RegulationType.EU Then Return ShortName Else Return ShortName + " - " + RegulationEU.GetCountry(DirectCast(Me, RegulationEU).Country)
    End Function

    'elenco metodi per calcoli normativi
    Public Overridable Function ComputeT1(Optional assignedT1 As Boolean = False) As Single
        Return 0
    End Function


End Class
