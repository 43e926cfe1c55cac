' Positions in the floor load types (FLAreaItemTypes) of the older regulations, under the names
' RegulationITA18.ChangeToLoad maps its own load types to. Each regulation's list opens with its
' own-weight and permanent entries; the names take the following variable entries in the order the
' table first uses them, and those left over take the list's last variable entry. The wind entries
' are the lists' wind pressure types (ITA08 17, EU 20).

''' <summary>ITA03 list: 0 own, 1-2 permanent, 3-11 variable.</summary>
Public Enum RegITA03_LoadItemTypes
    Accidentale = 3
    Manutenzione = 4
    Scale = 5
    CaricoLocalizzato1kN = 6
    NeveCorr = 7
    Mantenim = 8
    VentoAutostrade = 9
    VentoITABase = 10
    VentoITAOstacoli = 11
    VentoITAMontagna = 11
    Spostamento = 11
    SismaITA = 11
    SismaITAPonte = 11
    SismaSpinta = 11
    SismaSpintaMuro = 11
    StradalePonteSLU = 11
    CarroPonte = 11
End Enum

''' <summary>ITA05 list: 0 own, 1-2 permanent, 3-11 variable.</summary>
Public Enum RegITA05_LoadItemTypes
    Accidentale = 3
    Manutenzione = 4
    Scale = 5
    CaricoLocalizzato1kN = 6
    Neve_CompletaQ1k = 7
    NeveCorr = 8
    Neve_AggettoQ1k = 9
    Neve_AggettoQ3k = 10
    Mantenim = 11
    Neve2k = 11
    VentoAutostrade = 11
    VentoITABase = 11
    Spostamento = 11
    SismaITA = 11
    SismaITAPonte = 11
    SismaSpinta = 11
    SismaSpintaMuro = 11
    StradalePonteSLU = 11
    CarroPonte = 11
    NeveFalda_b = 11
End Enum

''' <summary>ITA05 list for the items of the wind pressure area (it has no wind type).</summary>
Public Enum RegITA05_WindItemTypes
    PressioneGIT = 3
    VentoAutostrade = 4
    VentoITABase = 5
    VentoITAOstacoli = 6
    VentoITAMontagna = 7
    Spostamento = 8
    SismaITA = 9
    SismaITAPonte = 10
    SismaSpinta = 11
    SismaSpintaMuro = 11
    StradalePonteSLU = 11
    Treno = 11
    StradalePonteSLF = 11
    CarroPonte = 11
End Enum

''' <summary>ITA08 list: 0 own, 1-3 permanent, 4-16 variable, 17 wind, 18 terrain thrust.</summary>
Public Enum RegITA08_LoadItemTypes
    RipartitoQ2k = 4
    NeveNormale = 5
    Manutenzione = 6
    StradalePonteCatAQ5k = 7
    NeveRipartitoQ1k = 8
    VentoAutostradeP1k = 9
    VentoITABaseP1k = 10
    Spostamento_P1k = 11
    SismaITAStraordP1k = 12
    SismaITAPonteP1k = 13
    StradalePonteSLUP1k = 14
    NeveCarriaggio = 17
End Enum

''' <summary>EU list: 0 own, 1 permanent, 2-19 variable, 20 wind.</summary>
Public Enum RegEU_LoadItemTypes
    permanenti_NG = 1
    permanenti_G = 1
    Accidentale = 2
    Categoria_A = 3
    Categoria_B = 4
    Categoria_C = 5
    Categoria_D = 6
    Categoria_E = 7
    Categoria_F = 8
    Categoria_G = 9
    Categoria_H = 10
    Categoria_I = 11
    Categoria_K = 12
    NeveCorrente = 13
    Acqua = 14
    SismaG = 15
    Sisma_Ponte = 16
    condTermoind = 17
    VentoDrift = 20
End Enum
