' Defines the Italian regulation's catalogue of area load types and usage destinations with their
' combination factors, and reads and writes its building data as tagged binary records.
' SetLoadTypes and SetDestinations each run the base version first and then assign fresh
' FLAreaItemTypes and RegDestinations collections. Combination factors live in
' RegITA18_LoadCombinationRule objects built through SetLoadCombination or GetNewLoadCombination.
' SerializeBuildingData writes each field as a code followed by its value. inSerializeBuildingData
' reads codes until &HFD and dispatches on them, so both methods must agree on every code and on
' the type of its value. Location records met while reading are gathered in locals and, once the
' loop ends, turned into a new LocationData on the model.
Imports lang3dm
Imports BaseLyr
Imports ThemeManagementUI.ShowMessage
Partial Public Class RegulationITA18
    Inherits Regulation

    'ADDED OUTPUT
    Public Overrides Sub SetLoadTypes()

        ' The base setup runs first. The assignment below then replaces whatever FLAreaItemTypes
        ' collection exists with a new one, so the area item types afterwards are only the ones
        ' added in this method.
        MyBase.SetLoadTypes()

        'mdefine loads added to FLArea when working with GH model in basement

        Me.FLAreaItemTypes = New LoadItemTypeCollection()
        ' Each block below builds one LoadItemType from a localized name and description, adds it
        ' to the collection and attaches a combination rule. The collection order is the order of
        ' these Add calls, so moving a block moves that item's position in FLAreaItemTypes.
        Dim Litem As LoadItemType

        'creo linea carico proprio
        Litem = New LoadItemType(lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg130"), lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg131"), LoadItemType.ItemSpecEnum.Own, False, 0)
        Me.FLAreaItemTypes.Add(Litem)
        ' Every item in this method gets all four factors equal to 1 through the five-argument
        ' overload, which passes psi0, psi1, psi2 and psi2seismic straight into a new rule.
        SetLoadCombination(Litem, 1, 1, 1, 1)

        'creo linea carico permanente
        Litem = New LoadItemType(lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg132"), lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg133"), LoadItemType.ItemSpecEnum.PermanentStructural, False, 0)
        Me.FLAreaItemTypes.Add(Litem)
        SetLoadCombination(Litem, 1, 1, 1, 1)

        'creo linea carico solaio fine lavori 
        Litem = New LoadItemType(lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg134"), lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg135"), LoadItemType.ItemSpecEnum.PermanentNonStructural, False, 0)
        Me.FLAreaItemTypes.Add(Litem)
        SetLoadCombination(Litem, 1, 1, 1, 1)


        'creo linea solaio fase costruzione 
        Litem = New LoadItemType(lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg136"), lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg137"), LoadItemType.ItemSpecEnum.PermanentNonStructuralCD, False, 0)
        Me.FLAreaItemTypes.Add(Litem)
        SetLoadCombination(Litem, 1, 1, 1, 1)

        'definisco nuova linea carico variabile allocal 
        Litem = New LoadItemType(lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg138"), lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg139"), LoadItemType.ItemSpecEnum.Variable, True, 0.0002)
        Me.FLAreaItemTypes.Add(Litem)
        SetLoadCombination(Litem, 1, 1, 1, 1)
        'definisco nuova linea carico variabile archivi libreri 
        Litem = New LoadItemType(lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg140"), lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg141"), LoadItemType.ItemSpecEnum.Variable, True, 0.0004)
        Me.FLAreaItemTypes.Add(Litem)
        SetLoadCombination(Litem, 1, 1, 1, 1)
        'definisco nuova linea carico variabile uffici 
        Litem = New LoadItemType(lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg142"), lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg143"), LoadItemType.ItemSpecEnum.Variable, True, 0.0002)
        Me.FLAreaItemTypes.Add(Litem)
        SetLoadCombination(Litem, 1, 1, 1, 1)
        'definisco nuova linea carico variabile sale convegno  
        Litem = New LoadItemType(lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg144"), lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg145"), LoadItemType.ItemSpecEnum.Variable, True, 0.0003)
        Me.FLAreaItemTypes.Add(Litem)
        SetLoadCombination(Litem, 1, 1, 1, 1)
        'definisco nuova linea carico variabile sale espos.  
        Litem = New LoadItemType(lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg146"), lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg147"), LoadItemType.ItemSpecEnum.Variable, True, 0.0004)
        Me.FLAreaItemTypes.Add(Litem)
        SetLoadCombination(Litem, 1, 1, 1, 1)
        'definisco nuova linea carico variabile archivi 
        Litem = New LoadItemType(lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg148"), lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg149"), LoadItemType.ItemSpecEnum.Variable, True, 0.0003)
        Me.FLAreaItemTypes.Add(Litem)
        SetLoadCombination(Litem, 1, 1, 1, 1)
        'definisco nuova linea carico variabile biblioteche 
        Litem = New LoadItemType(lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg150"), lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg151"), LoadItemType.ItemSpecEnum.Variable, True, 0.0004)
        Me.FLAreaItemTypes.Add(Litem)
        SetLoadCombination(Litem, 1, 1, 1, 1)
        'definisco nuova linea carico variabile autorimesse 
        Litem = New LoadItemType(lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg152"), lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg153"), LoadItemType.ItemSpecEnum.Variable, True, 0.0005)
        Me.FLAreaItemTypes.Add(Litem)
        SetLoadCombination(Litem, 1, 1, 1, 1)
        'definisco nuova linea carico variabile tribune   
        Litem = New LoadItemType(lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg154"), lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg155"), LoadItemType.ItemSpecEnum.Variable, True, 0.0005)
        Me.FLAreaItemTypes.Add(Litem)
        SetLoadCombination(Litem, 1, 1, 1, 1)
        'definisco nuova linea carico variabile balconi 
        Litem = New LoadItemType(lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg156"), lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg157"), LoadItemType.ItemSpecEnum.Variable, True, 0.0005)
        Me.FLAreaItemTypes.Add(Litem)
        SetLoadCombination(Litem, 1, 1, 1, 1)
        'definisco nuova linea carico scala 
        Litem = New LoadItemType(lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg158"), lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg159"), LoadItemType.ItemSpecEnum.Own, True, 0.0004)
        Me.FLAreaItemTypes.Add(Litem)
        SetLoadCombination(Litem, 1, 1, 1, 1)
        'definisco nuova linea carico variabile scala  
        Litem = New LoadItemType(lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg160"), lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg161"), LoadItemType.ItemSpecEnum.Variable, True, 0.0004)
        Me.FLAreaItemTypes.Add(Litem)
        SetLoadCombination(Litem, 1, 1, 1, 1)
        'definisco nuova linea carico variabile scala  
        Litem = New LoadItemType(lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg162"), lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg163"), LoadItemType.ItemSpecEnum.Variable, True, 0.0005)
        Me.FLAreaItemTypes.Add(Litem)
        SetLoadCombination(Litem, 1, 1, 1, 1)

        'definisco nuova linea carico variabile altri   
        Litem = New LoadItemType(lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg164"), lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg165"), LoadItemType.ItemSpecEnum.Variable, True, 0.0005, False)
        Me.FLAreaItemTypes.Add(Litem)
        SetLoadCombination(Litem, 1, 1, 1, 1)
        'definisco nuova linea carico variabile  autorimesse  
        Litem = New LoadItemType(lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg166"), lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg167"), LoadItemType.ItemSpecEnum.Variable, True, 0.0006)
        Me.FLAreaItemTypes.Add(Litem)
        SetLoadCombination(Litem, 1, 1, 1, 1)
        'definisco nuova linea carico variabile balconi  
        Litem = New LoadItemType(lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg168"), lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg169"), LoadItemType.ItemSpecEnum.Variable, True, 0.0006, False)
        Me.FLAreaItemTypes.Add(Litem)
        SetLoadCombination(Litem, 1, 1, 1, 1)
        'definisco nuova linea carico variabile dipendenze  
        Litem = New LoadItemType(lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg170"), lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg171"), LoadItemType.ItemSpecEnum.Variable, True, 0.00025)
        Me.FLAreaItemTypes.Add(Litem)
        SetLoadCombination(Litem, 1, 1, 1, 1)
        'definisco nuova linea carico variabile  scale con accesso pubblico  
        Litem = New LoadItemType(lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg172"), lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg173"), LoadItemType.ItemSpecEnum.Variable, True, 0.0005, False)
        Me.FLAreaItemTypes.Add(Litem)
        SetLoadCombination(Litem, 1, 1, 1, 1)
        'definisco nuova linea carico variabile coperture non praticabili
        Litem = New LoadItemType(lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg174"), lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg175"), LoadItemType.ItemSpecEnum.Variable, True, 0.00005)
        Me.FLAreaItemTypes.Add(Litem)
        SetLoadCombination(Litem, 1, 1, 1, 1)
        'definisco nuova linea carico variabile coperture praticabili 
        Litem = New LoadItemType(lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg176"), lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg177"), LoadItemType.ItemSpecEnum.Variable, True, 0.0002, False)
        Me.FLAreaItemTypes.Add(Litem)
        SetLoadCombination(Litem, 1, 1, 1, 1)

        'definico nuova linea carico custom 
        Litem = New LoadItemType(lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg178"), lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg179"), LoadItemType.ItemSpecEnum.Variable, True, 0, False)
        Me.FLAreaItemTypes.Add(Litem)
        SetLoadCombination(Litem, 1, 1, 1, 1)


        'definizione spinta vento (2 componenti)
        Litem = New LoadItemType(lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg180"), lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg181"), LoadItemType.ItemSpecEnum.WindPressure, False, 0)
        Me.WindType = Litem
        Me.FLAreaItemTypes.Add(Litem)
        SetLoadCombination(Litem, 1, 1, 1, 1)


        'definizione spinta terreni (2 componenti)
        Litem = New LoadItemType(lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg182"), lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg183"), LoadItemType.ItemSpecEnum.TerrainThrust, False, 0)
        Me.TerrainThrustType = Litem
        Me.FLAreaItemTypes.Add(Litem)
        SetLoadCombination(Litem, 1, 1, 1, 1)


    End Sub
    Public Overrides Sub SetDestinations()

        ' As in SetLoadTypes, the base runs first and RegDestinations is then replaced by a new,
        ' empty collection before the destinations below are added.
        MyBase.SetDestinations()

        'definisco combinazioni carico per la regolamentazione NTC2008 che possono dipendere dalle normative 

        Me.RegDestinations = New RegDestinationCollection()
        ' Each destination gets its localized label, its index and a rule whose four arguments are
        ' psi0, psi1, psi2 and the seismic factor, in the order SetLoadCombination passes them.
        Dim RDest As RegDestination
        Dim Str As String

        'Th = 3 m -NO
        Str = lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg184") ''3 <Th (m)
        ' The index argument is the collection's Count taken before Add, so each index equals the
        ' destination's position: this first one is 0, the next 1, and the last of the fourteen is
        ' 13. Inserting or removing a block shifts the index of every later destination.
        RDest = New RegDestination(Me, Str, Me.RegDestinations.Count, New RegITA18_LoadCombinationRule(0.7, 0.5, 0.3, 0.3))
        Me.RegDestinations.Add(RDest)

        'Th >3m - NO
        Str = lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg185") 'Th>3m (m)
        RDest = New RegDestination(Me, Str, Me.RegDestinations.Count, New RegITA18_LoadCombinationRule(0.7, 0.5, 0.3, 0.3))
        Me.RegDestinations.Add(RDest)

        'Aree CS (per edifici in zone carico e in zone pubb.  - NO
        Str = lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg186")  'CS (<30 %)
        RDest = New RegDestination(Me, Str, Me.RegDestinations.Count, New RegITA18_LoadCombinationRule(0.7, 0.7, 0.6, 0.6))
        Me.RegDestinations.Add(RDest)

        'Aree CS (>30% -per edifici in zone carico e in zone pubb.  - NO 
        Str = lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg187") ''CS (>30%
        RDest = New RegDestination(Me, Str, Me.RegDestinations.Count, New RegITA18_LoadCombinationRule(0.7, 0.7, 0.6, 0.6))
        Me.RegDestinations.Add(RDest)


        'Aree CC (zone car.zone pub) (NO)
        Str = lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg188") 'CC (zone carico/zone uso pubblico)
        ' This is the only destination with a psi0 of 1.0. In all the others the first factor is
        ' at most 0.7.
        RDest = New RegDestination(Me, Str, Me.RegDestinations.Count, New RegITA18_LoadCombinationRule(1.0, 0.9, 0.8, 0.8))
        Me.RegDestinations.Add(RDest)

        'vie di esodo -archivi (NO)
        Str = lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg189") 'Vie di esodo/ Archivi
        RDest = New RegDestination(Me, Str, Me.RegDestinations.Count, New RegITA18_LoadCombinationRule(0.7, 0.7, 0.6, 0.6))
        Me.RegDestinations.Add(RDest)

        'autorimesse-palestre sportive - NO
        Str = lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg190") 'autorimesse/palestre sportive/sale di riunione
        RDest = New RegDestination(Me, Str, Me.RegDestinations.Count, New RegITA18_LoadCombinationRule(0.7, 0.5, 0.3, 0.3))
        Me.RegDestinations.Add(RDest)

        'uffici/sale di archivio - NO
        Str = lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg191")   'Uffici/sale di archivio
        ' Here and in the next two destinations all four factors are 0. These are the only
        ' destinations built that way.
        RDest = New RegDestination(Me, Str, Me.RegDestinations.Count, New RegITA18_LoadCombinationRule(0, 0, 0, 0))
        Me.RegDestinations.Add(RDest)

        'uffici/sale non aperte al pubblico - NO
        Str = lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg192")  ''Uffici/sale aperte al pubblico
        RDest = New RegDestination(Me, Str, Me.RegDestinations.Count, New RegITA18_LoadCombinationRule(0, 0, 0, 0))
        Me.RegDestinations.Add(RDest)

        'abitazioni/camere dormitorio - NO
        Str = lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg193") 'Abitazioni/camere dormitorio
        RDest = New RegDestination(Me, Str, Me.RegDestinations.Count, New RegITA18_LoadCombinationRule(0, 0, 0, 0))
        Me.RegDestinations.Add(RDest)

        'Tetti e coperture praticabili - NO
        Str = lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg194") 'Tetti e coperture praticabili
        RDest = New RegDestination(Me, Str, Me.RegDestinations.Count, New RegITA18_LoadCombinationRule(0.6, 0.2, 0, 0))
        Me.RegDestinations.Add(RDest)

        'COPERTURE NON PRATICABILI MANUTENZIONE ORDINARIA - NO
        Str = lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg195") 'Coperture non praticabili (manutenz.coperture)
        RDest = New RegDestination(Me, Str, Me.RegDestinations.Count, New RegITA18_LoadCombinationRule(0.5, 0.2, 0.0, 0.0))
        Me.RegDestinations.Add(RDest)

        'CARICO ARIA ABITABILITA' FASE TRANSITORIA - NO
        Str = lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg196") 'Carico neve abitabilita (fase transitoria)
        ' Unlike the roof and climatic destinations around it, this one keeps nonzero psi2 and
        ' seismic factors, both 0.2.
        RDest = New RegDestination(Me, Str, Me.RegDestinations.Count, New RegITA18_LoadCombinationRule(0.7, 0.5, 0.2, 0.2))
        Me.RegDestinations.Add(RDest)

        'climatico riduzione 60% - NO
        Str = lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg197") 'Climatici riduzione 60%
        RDest = New RegDestination(Me, Str, Me.RegDestinations.Count, New RegITA18_LoadCombinationRule(0.6, 0.5, 0.0, 0.0))
        Me.RegDestinations.Add(RDest)

    End Sub

    ''' <summary>
    ''' Returns a fresh rule with all four factors at 1.0, the same values SetLoadTypes gives every
    ''' load item. Each call hands out a new instance.
    ''' </summary>
    Public Overrides Function GetNewLoadCombination() As LoadCombinationRule
        GetNewLoadCombination = New RegITA18_LoadCombinationRule(1.0, 1.0, 1.0, 1.0)
    End Function
    ''' <summary>
    ''' Overload for a single area item. It has no seismic parameter and reuses psi2 for it, so a
    ''' call with 0.7, 0.5 and 0.3 builds a rule with factors 0.7, 0.5, 0.3, 0.3.
    ''' </summary>
    Public Sub SetLoadCombination(loaditem As FLAreaItem, psi0 As Single, psi1 As Single, psi2 As Single)
        Dim LoadCombination As RegITA18_LoadCombinationRule
        LoadCombination = New RegITA18_LoadCombinationRule(psi0, psi1, psi2, psi2)
        loaditem.SetCombination(LoadCombination)
    End Sub
    ''' <summary>
    ''' Overload for a load type that takes the seismic factor separately. Each call builds a new
    ''' rule and gives it to the item, so two calls never pass the same rule instance.
    ''' </summary>
    Public Sub SetLoadCombination(itemtype As LoadItemType, psi0 As Single, psi1 As Single, psi2 As Single, psi2seismic As Single)
        Dim combination As RegITA18_LoadCombinationRule
        combination = New RegITA18_LoadCombinationRule(psi0, psi1, psi2, psi2seismic)
        itemtype.SetCombination(combination)
    End Sub

    ''' <summary>
    ''' Writes the building data as a run of code/value records between the two bracket calls. The
    ''' reader picks fields by code, so record order matters only where a count must be followed
    ''' directly by its items.
    ''' </summary>
    Public Overrides Sub SerializeBuildingData(nfile As IO.FileStream)

        FileUtilities.BDataFileBracketAdd(nfile)

        FileUtilities.BinaryWrite(nfile, BFILE_NEWBUILDING, NewBuilding)
        FileUtilities.BinaryWrite(nfile, BFILE_SOIL, Soil)
        FileUtilities.BinaryWrite(nfile, BFILE_TYPEFORDAMAGE, BuildingTypeForDamage)
        FileUtilities.BinaryWrite(nfile, BFILE_CSI, csi)
        FileUtilities.BinaryWrite(nfile, BFILE_ETA, eta)
        FileUtilities.BinaryWrite(nfile, BFILE_CONSTRUCTION, Construction)
        FileUtilities.BinaryWrite(nfile, BFILE_USECLASS, UseClass)
        FileUtilities.BinaryWrite(nfile, BFILE_TOPOGRAPHICCONDITION, TopographicCondition)
        FileUtilities.BinaryWrite(nfile, BFILE_VN, Vn)
        FileUtilities.BinaryWrite(nfile, BFILE_CU, Cu)
        FileUtilities.BinaryWrite(nfile, BFILE_VR, Vr)
        FileUtilities.BinaryWrite(nfile, BFILE_ST, St)
        FileUtilities.BinaryWrite(nfile, BFILE_PGA, ag_475)
        FileUtilities.BinaryWrite(nfile, BFILE_PGA_50, ag_50)
        FileUtilities.BinaryWrite(nfile, BFILE_H, H)
        FileUtilities.BinaryWrite(nfile, BFILE_HOPERA, H_opera)

        'limit states
        FileUtilities.BinaryWrite(nfile, BFILE_LIMITSTATES, LimitStateDefinitions.Count)
        For Each lsd As LimitStateDefinition In LimitStateDefinitions
            lsd.Serialize(nfile)
        Next

        FileUtilities.BinaryWrite(nfile, BFILE_NAME, Name)
        FileUtilities.BinaryWrite(nfile, BFILE_SHORTNAME, ShortName)

        ' The connected-regulations string uses the literal code 25, which is matched by Case 25
        ' in inSerializeBuildingData. Changing one side without the other sends the record to Case
        ' Else and stops the load.
        FileUtilities.BinaryWrite(nfile, CByte(25), ConnectedRegulations)

        FileUtilities.BinaryWrite(nfile, BFILE_ISPGAAMPLIFIED, IsPGAAmplified)
        FileUtilities.BinaryWrite(nfile, BFILE_PGAAMPLIFIER, PGAAmplifier)
        FileUtilities.BinaryWrite(nfile, BFILE_MasonryTypeNTC18, MasonryTypeNTC18)

        FileUtilities.BDataFileBracketClose(nfile)
    End Sub

    ''' <summary>
    ''' Reads records until code &amp;HFD, assigning each known code to its field. An unknown code
    ''' stops the load with an error, so any code that SerializeBuildingData writes needs a matching
    ''' Case here.
    ''' </summary>
    Public Overrides Sub inSerializeBuildingData(nfile As IO.FileStream)


        Dim b As Byte
        Dim itemno As Integer
        Dim newLSD As LimitStateDefinition
        Dim UseFromTo As Boolean
        Dim Latitude As Single
        Dim Longitude As Single
        Dim UseCoordinates As Boolean
        Dim Province As Integer
        Dim Comune As String
        Dim Zone As String
        Dim UseIslands As Boolean
        ' These locals start at False, 0 or Nothing and change only when their code appears.
        ' ValueAdded records whether any location code was seen at all.
        Dim ValueAdded As Boolean 'adde to flag at the eend of inserialize the 3dm model location
        FileUtilities.BFileCheckAdd(nfile)

        While True

            ' Each pass reads one code and then, in its Case, exactly the value that follows it. A
            ' Case that reads the wrong type or length would throw every later record out of step.
            b = BaseLyr.BinRead.GetCode(nfile)

            Select Case b

                ' Leaving the loop here reads no value after the marker. The single extra code
                ' read after the loop is the only further read.
                Case &HFD
                    Exit While ' evita di leggere un record in più  

                Case BFILE_NEWBUILDING
                    NewBuilding = BaseLyr.BinRead.GetBoolean(nfile)

                Case BFILE_SOIL
                    Soil = BaseLyr.BinRead.GetInteger(nfile)

                Case BFILE_TYPEFORDAMAGE
                    BuildingTypeForDamage = BaseLyr.BinRead.GetInteger(nfile)

                Case BFILE_CSI
                    csi = BaseLyr.BinRead.GetSingle(nfile)

                Case BFILE_ETA
                    eta = BaseLyr.BinRead.GetSingle(nfile)

                Case BFILE_CONSTRUCTION
                    Construction = BaseLyr.BinRead.GetInteger(nfile)

                Case BFILE_USECLASS
                    UseClass = BaseLyr.BinRead.GetInteger(nfile)

                Case BFILE_TOPOGRAPHICCONDITION
                    TopographicCondition = BaseLyr.BinRead.GetInteger(nfile)

                Case BFILE_VN
                    Vn = BaseLyr.BinRead.GetInteger(nfile)

                Case BFILE_CU
                    Cu = BaseLyr.BinRead.GetSingle(nfile)

                Case BFILE_VR
                    Vr = BaseLyr.BinRead.GetSingle(nfile)

                Case BFILE_ST
                    St = BaseLyr.BinRead.GetSingle(nfile)

                Case BFILE_PGA
                    ag_475 = BaseLyr.BinRead.GetSingle(nfile)

                Case BFILE_PGA_50
                    ag_50 = BaseLyr.BinRead.GetSingle(nfile)

                ' SerializeBuildingData writes none of codes 14 to 19, 26 or 27. Their values go
                ' only into locals and the ValueAdded flag, and are applied to the model's
                ' location after the loop.
                Case 14
                    ValueAdded = True
                    UseCoordinates = BaseLyr.BinRead.GetBoolean(nfile)

                Case 15
                    ValueAdded = True
                    Province = BaseLyr.BinRead.GetInteger(nfile)

                Case 16
                    ValueAdded = True
                    Comune = BaseLyr.BinRead.GetString(nfile, False)

                Case 17
                    ValueAdded = True
                    Zone = BaseLyr.BinRead.GetString(nfile, False)

                Case 18
                    ValueAdded = True
                    Longitude = BaseLyr.BinRead.GetSingle(nfile)

                Case 19
                    ValueAdded = True
                    Latitude = BaseLyr.BinRead.GetSingle(nfile)

                Case 26
                    ValueAdded = True
                    UseFromTo = BaseLyr.BinRead.GetBoolean(nfile)

                Case 27
                    ValueAdded = True
                    ' The integer is assigned to a Boolean, so any nonzero value turns island
                    ' handling on, and island handling then takes priority over coordinates and
                    ' town.
                    UseIslands = BaseLyr.BinRead.GetInteger(nfile)

                Case BFILE_H
                    H = BaseLyr.BinRead.GetSingle(nfile)

                Case BFILE_HOPERA
                    H_opera = BaseLyr.BinRead.GetSingle(nfile)

                Case BFILE_LIMITSTATES
                    ' A new collection replaces the old one even when count is 0, which leaves it
                    ' empty. Definitions are read in sequence and receive 1-based item numbers,
                    ' from 1 to count.
                    Dim count As Integer

                    count = BaseLyr.BinRead.GetInteger(nfile)
                    LimitStateDefinitions = New LimitStateDefinitionCollection()
                    For itemno = 1 To count
                        newLSD = New LimitStateDefinition(model)
                        newLSD.inSerialize(nfile, itemno)
                        LimitStateDefinitions.Add(newLSD)
                    Next

                Case BFILE_NAME
                    ' The name string is read to move the stream past it, but its value is not
                    ' stored. Name therefore keeps whatever value it had before loading.
                    BaseLyr.BinRead.GetString(nfile, False)

                Case BFILE_SHORTNAME
                    ShortName = BaseLyr.BinRead.GetString(nfile, False)

                Case 25
                    ConnectedRegulations = BaseLyr.BinRead.GetString(nfile, False)

                Case BFILE_ISPGAAMPLIFIED
                    IsPGAAmplified = BaseLyr.BinRead.GetBoolean(nfile)

                Case BFILE_PGAAMPLIFIER
                    PGAAmplifier = BaseLyr.BinRead.GetString(nfile, False)

                Case BFILE_MasonryTypeNTC18
                    MasonryTypeNTC18 = BaseLyr.BinRead.GetInteger(nfile)

                Case Else
                    ' Raises Visual Basic run-time error 200 and stops the read, since the size of
                    ' an unknown record's value cannot be known and the stream could not be
                    ' resynchronized.
                    Error 200

            End Select

        End While

        ' Runs only when at least one location code was read. After an informational message, the
        ' model gets a new LocationData whose source is islands first, then coordinates, then
        ' town. For example, if only code 16 appeared, both flags stay False and SetTown receives
        ' Province 0, the Comune string and Zone as Nothing.
        If ValueAdded = True Then
            ShowMsg(lang3dm.Language.GetFromDictionary("RegulationITA18", "RegulationITA18_Msg088"), MsgBoxStyle.Information, "3DMacro", False, False, -1)
            model.LocationData = New LocationData()
            If UseIslands Then
                model.LocationData.SetIslands(Zone)
            ElseIf UseCoordinates Then
                model.LocationData.SetCoordinates(Longitude, Latitude)
            Else
                model.LocationData.SetTown(Province, Comune, Zone)
            End If

            ' UpdateCoords runs after whichever of the three branches set the location source.
            model.LocationData.UpdateCoords()
        End If

        ' One more code is read after the end marker and discarded, so the stream is left
        ' positioned after this block.
        BaseLyr.BinRead.GetCode(nfile)

    End Sub

End Class
