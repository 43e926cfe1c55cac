' Puts dictionary text on this form's captions. One method, InitDictionary, goes through the
' form's menu items, toolbar buttons, labels, status labels and its title. For each one it assigns
' the string that Language.GetFromDictionary returns for a section, a key, a property name and the
' fixed group "Controls". Entries for this form are looked up under the section "frmPlanBuilder",
' without the 2 of the class name, while three lines read "frmWallBuilder" and three read
' "MainForm", so those captions follow the other forms' entries. Each call overwrites the current
' value, so running the method again re-reads every entry and replaces the text shown. The control
' fields must already exist when it runs: a field still holding Nothing makes its assignment throw
' a NullReferenceException, and no line after it runs.
Imports lang3dm

Partial Public Class frmPlanBuilder2
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Applies the dictionary text to the captioned controls of this form. Each call passes a form
    ''' section, a key, the property name and the "Controls" group. The key is often not the field's
    ''' own name: many controls read another control's entry, and some keys are plain words.
    ''' Renaming a field therefore needs no dictionary change. Renaming or rewording an entry,
    ''' though, changes every line that reads it. Apart from one repeated assignment with an
    ''' identical value, no control is set twice, so the order of the lines does not matter. Only
    ''' Text is set, plus ToolTipText where stated; no other property is touched here.
    ''' </summary>
    Private Sub InitDictionary()
        ' Every line has the same shape: a property of a control receives the string returned for
        ' a section, a key, a property name and "Controls". The result goes straight onto the
        ' control, with no check in this method, so whatever the lookup returns for a key is
        ' exactly what the control shows.
        AggiornaIlModelloESalvaToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "AggiornaIlModelloESalvaToolStripMenuItem", "Text", "Controls")
        AllineaAllaLineaDiPiantaToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "AllineaAllaLineaDiPiantaToolStripMenuItem", "Text", "Controls")
        AmmorsamentiDangoloToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "AmmorsamentiDangoloToolStripMenuItem", "Text", "Controls")
        ' This field differs in case from the key it reads. The key is written as for the item
        ' above and for PB_CornerToolStripMenuItem and CornerToolStripMenuItem, so all four share
        ' one caption.
        AmmorsamentiDAngoloToolStripMenuItem2.Text = Language.GetFromDictionary("frmPlanBuilder", "AmmorsamentiDangoloToolStripMenuItem", "Text", "Controls")
        ' The suffixed entry is separate from the unsuffixed one above. This item and
        ' ToolStripMenuItem57 near the end read AmmorsamentiDangoloToolStripMenuItem1, so this
        ' pair can carry different wording from the four controls that read the unsuffixed key.
        AmmorsamentiDangoloToolStripMenuItem1.Text = Language.GetFromDictionary("frmPlanBuilder", "AmmorsamentiDangoloToolStripMenuItem1", "Text", "Controls")
        ' AnnullaToolStripMenuItem and AnnullaTuttiToolStripMenuItem use two separate entries, and
        ' no other line reads either key, so each caption can be reworded on its own.
        AnnullaToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "AnnullaToolStripMenuItem", "Text", "Controls")
        AnnullaTuttiToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "AnnullaTuttiToolStripMenuItem", "Text", "Controls")
        ' This key ends in ToolStripMenuItem, while AssegnaCaricoDiLinea further down passes its
        ' bare field name with no such suffix. Each entry has to be stored under exactly the
        ' spelling its own line passes.
        AssegnaCaricoDiAreaToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "AssegnaCaricoDiAreaToolStripMenuItem", "Text", "Controls")
        AssegnaToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "AssegnaToolStripMenuItem", "Text", "Controls")
        ' AsseXEAsseYOrthoToolStripMenuItem and its 1 variant read two distinct entries, so the
        ' two items can show different text even though their names differ only by the suffix.
        AsseXEAsseYOrthoToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "AsseXEAsseYOrthoToolStripMenuItem", "Text", "Controls")
        AsseXEAsseYOrthoToolStripMenuItem1.Text = Language.GetFromDictionary("frmPlanBuilder", "AsseXEAsseYOrthoToolStripMenuItem1", "Text", "Controls")
        ' This entry is read from the "frmWallBuilder" section, not "frmPlanBuilder". It must
        ' exist there for this menu item to get its text, and a same-named entry under this form's
        ' section is never read.
        AzioniConcentrateToolStripMenuItem.Text = Language.GetFromDictionary("frmWallBuilder", "AzioniConcentrateToolStripMenuItem", "Text", "Controls")
        ' Fields with the PB_WB_ prefix read keys without it: AstaToolStripMenuItem here, and
        ' later PilastroToolStripMenuItem, ToolStripMenuItem22 and ToolStripMenuItem48.
        PB_WB_AstaToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "AstaToolStripMenuItem", "Text", "Controls")
        ' AstaToolStripMenuItem1 reads its own suffixed key. That key is distinct from the
        ' unsuffixed AstaToolStripMenuItem entry read by PB_WB_AstaToolStripMenuItem just above,
        ' so the two captions are independent.
        AstaToolStripMenuItem1.Text = Language.GetFromDictionary("frmPlanBuilder", "AstaToolStripMenuItem1", "Text", "Controls")
        AsteToolStripMenuItem1.Text = Language.GetFromDictionary("frmPlanBuilder", "AsteToolStripMenuItem1", "Text", "Controls")
        ' TraviToolStripMenuItem1 shares AsteToolStripMenuItem1 with the item above, and later
        ' also with BeamToolStripMenuItem and ToolStripMenuItem20.
        TraviToolStripMenuItem1.Text = Language.GetFromDictionary("frmPlanBuilder", "AsteToolStripMenuItem1", "Text", "Controls")
        ' AutomaticaToolStripMenuItem, AutoToolStripMenuItem and AutoToolStripMenuItem1 each read
        ' their own entry, and no other control in this method shares any of these three keys.
        AutomaticaToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "AutomaticaToolStripMenuItem", "Text", "Controls")
        AutoToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "AutoToolStripMenuItem", "Text", "Controls")
        AutoToolStripMenuItem1.Text = Language.GetFromDictionary("frmPlanBuilder", "AutoToolStripMenuItem1", "Text", "Controls")
        ' Only the suffixed Blocca key is read here. No line in this method passes
        ' BloccaToolStripMenuItem without the 1.
        BloccaToolStripMenuItem1.Text = Language.GetFromDictionary("frmPlanBuilder", "BloccaToolStripMenuItem1", "Text", "Controls")
        CalcolatriceToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "CalcolatriceToolStripMenuItem", "Text", "Controls")
        ' The Cancella keys are separate from the Elimina family below, so rewording any Elimina
        ' entry leaves these two captions unchanged.
        CancellaSelezioneToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "CancellaSelezioneToolStripMenuItem", "Text", "Controls")
        CancellaToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "CancellaToolStripMenuItem", "Text", "Controls")
        ' Here the key puts ToolStripMenuItem first and the distinguishing word last, the same as
        ' the field name. ToolStripMenuItemCaricoPuntuale near the end is built the same way, so a
        ' search for keys ending in ToolStripMenuItem misses both.
        ToolStripMenuItemPointDisp.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripMenuItemPointDisp", "Text", "Controls")
        CaricoToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "CaricoToolStripMenuItem", "Text", "Controls")
        CentroToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "CentroToolStripMenuItem", "Text", "Controls")
        ChiudiLEditorDiImpalcatoToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "ChiudiLEditorDiImpalcatoToolStripMenuItem", "Text", "Controls")
        ColoraElementiInBaseAToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "ColoraElementiInBaseAToolStripMenuItem", "Text", "Controls")
        ContattoSolaioparetiToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "ContattoSolaioparetiToolStripMenuItem", "Text", "Controls")
        IDSolaiToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "IDSolaiToolStripMenuItem", "Text", "Controls")
        ControlloDelModelloToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "ControlloDelModelloToolStripMenuItem", "Text", "Controls")
        CoordinateRelativeToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "CoordinateRelativeToolStripMenuItem", "Text", "Controls")
        ' Copy, Cut and Paste pass English-named keys like any other line. The key only identifies
        ' the entry, and the text shown is whatever is stored under it for the current dictionary.
        CopyToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "CopyToolStripMenuItem", "Text", "Controls")
        ' The three Crea items read their own keys. CreaGrigliaSempliceToolStripMenuItem and
        ' GrigliaSempliceToolStripMenuItem further down are two separate entries, not one shared
        ' caption.
        CreaArcoToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "CreaArcoToolStripMenuItem", "Text", "Controls")
        CreaCerchiaturaToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "CreaCerchiaturaToolStripMenuItem", "Text", "Controls")
        CreaGrigliaSempliceToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "CreaGrigliaSempliceToolStripMenuItem", "Text", "Controls")
        CreaLineeGuidaToolStripMenuItem1.Text = Language.GetFromDictionary("frmPlanBuilder", "CreaLineeGuidaToolStripMenuItem1", "Text", "Controls")
        ' The unsuffixed CreamodificaFondazioneAllaBase key read here is paired with its 1 sibling
        ' on the next line. Each entry backs exactly one control.
        CreamodificaFondazioneAllaBaseToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "CreamodificaFondazioneAllaBaseToolStripMenuItem", "Text", "Controls")
        ' The field has Pilastri in its name, but its key is
        ' CreamodificaFondazioneAllaBaseToolStripMenuItem1. An entry stored under the field's own
        ' name would not be read by this line.
        CreamodificaFondazioneAllaBasePilastriToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "CreamodificaFondazioneAllaBaseToolStripMenuItem1", "Text", "Controls")
        CreamodificaTraveToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "CreamodificaTraveToolStripMenuItem", "Text", "Controls")
        CutToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "CutToolStripMenuItem", "Text", "Controls")
        ' The debug items get their text from the dictionary like every other item.
        ' DebugToolStripMenuItem and DebugToolStripMenuItem1 read separate entries.
        DebugFilletLinesToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "DebugFilletLinesToolStripMenuItem", "Text", "Controls")
        DebugToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "DebugToolStripMenuItem", "Text", "Controls")
        DebugToolStripMenuItem1.Text = Language.GetFromDictionary("frmPlanBuilder", "DebugToolStripMenuItem1", "Text", "Controls")
        DestraToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "DestraToolStripMenuItem", "Text", "Controls")
        DisassamentoToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "DisassamentoToolStripMenuItem", "Text", "Controls")
        DisegnaSuBitmapToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "DisegnaSuBitmapToolStripMenuItem", "Text", "Controls")
        EditaGliOggettiSelezionatiToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "EditaGliOggettiSelezionatiToolStripMenuItem", "Text", "Controls")
        ' EditaLineeGuidaToolStripMenuItem is a key of its own, apart from the LineeGuida entries
        ' further down, so rewording those leaves this caption unchanged.
        EditaLineeGuidaToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "EditaLineeGuidaToolStripMenuItem", "Text", "Controls")
        EditToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "EditToolStripMenuItem", "Text", "Controls")
        ElementiDellaMeshToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "ElementiDellaMeshToolStripMenuItem", "Text", "Controls")
        ElementiDiSolaioToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "ElementiDiSolaioToolStripMenuItem", "Text", "Controls")
        ' The two EliminaFondazioneAllaBase items read separate entries, unlike the Fondazioni
        ' pair below, which share one key.
        EliminaFondazioneAllaBaseToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "EliminaFondazioneAllaBaseToolStripMenuItem", "Text", "Controls")
        EliminaFondazioneAllaBaseToolStripMenuItem1.Text = Language.GetFromDictionary("frmPlanBuilder", "EliminaFondazioneAllaBaseToolStripMenuItem1", "Text", "Controls")
        EliminaOggettiSelezionatiToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "EliminaOggettiSelezionatiToolStripMenuItem", "Text", "Controls")
        EliminaOggettoAssociatoToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "EliminaOggettoAssociatoToolStripMenuItem", "Text", "Controls")
        ' EliminaToolStripMenuItem backs this item and ToolStripMenuItem40. The numbered entries 1
        ' to 9 each have an entry of their own. Entry 7 is set far below, and entry 9 is shared by
        ' six controls.
        EliminaToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "EliminaToolStripMenuItem", "Text", "Controls")
        EliminaToolStripMenuItem1.Text = Language.GetFromDictionary("frmPlanBuilder", "EliminaToolStripMenuItem1", "Text", "Controls")
        EliminaToolStripMenuItem2.Text = Language.GetFromDictionary("frmPlanBuilder", "EliminaToolStripMenuItem2", "Text", "Controls")
        EliminaToolStripMenuItem3.Text = Language.GetFromDictionary("frmPlanBuilder", "EliminaToolStripMenuItem3", "Text", "Controls")
        EliminaToolStripMenuItem4.Text = Language.GetFromDictionary("frmPlanBuilder", "EliminaToolStripMenuItem4", "Text", "Controls")
        EliminaToolStripMenuItem5.Text = Language.GetFromDictionary("frmPlanBuilder", "EliminaToolStripMenuItem5", "Text", "Controls")
        EliminaToolStripMenuItem6.Text = Language.GetFromDictionary("frmPlanBuilder", "EliminaToolStripMenuItem6", "Text", "Controls")
        ' The numbered series goes from 6 straight to 8 here. EliminaToolStripMenuItem7 is
        ' assigned much further down, next to CedimentiToolStripMenuItem, so a change to the whole
        ' series has to cover both places.
        EliminaToolStripMenuItem8.Text = Language.GetFromDictionary("frmPlanBuilder", "EliminaToolStripMenuItem8", "Text", "Controls")
        ' EliminaToolStripMenuItem9 is read here and by five delete items near the end, six
        ' controls in all. No other key in the method is read by more controls.
        EliminaToolStripMenuItem9.Text = Language.GetFromDictionary("frmPlanBuilder", "EliminaToolStripMenuItem9", "Text", "Controls")
        ' ToolStripMenuItem40 shows the same caption as EliminaToolStripMenuItem.
        ToolStripMenuItem40.Text = Language.GetFromDictionary("frmPlanBuilder", "EliminaToolStripMenuItem", "Text", "Controls")
        ' EliminaTravecordolo, EliminaTutte and EliminaTuttiIPunti each read their own key and
        ' share nothing with the numbered Elimina entries.
        EliminaTravecordoloToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "EliminaTravecordoloToolStripMenuItem", "Text", "Controls")
        EliminaTutteToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "EliminaTutteToolStripMenuItem", "Text", "Controls")
        EliminaTuttiIPuntiToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "EliminaTuttiIPuntiToolStripMenuItem", "Text", "Controls")
        ' EntrambeILatiToolStripMenuItem and EntrambeToolStripMenuItem read two separate entries,
        ' as do Lato1 and Lato2 further down. None of these four keys is shared with another
        ' control.
        EntrambeILatiToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "EntrambeILatiToolStripMenuItem", "Text", "Controls")
        EntrambeToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "EntrambeToolStripMenuItem", "Text", "Controls")
        EseguiAdmittanceTestEstesoToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "EseguiAdmittanceTestEstesoToolStripMenuItem", "Text", "Controls")
        EstendiSelezioneToolStripMenuItem1.Text = Language.GetFromDictionary("frmPlanBuilder", "EstendiSelezioneToolStripMenuItem1", "Text", "Controls")
        FiloFissoToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "FiloFissoToolStripMenuItem", "Text", "Controls")
        FondazioniToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "FondazioniToolStripMenuItem", "Text", "Controls")
        ' The second foundations item reads the first one's key. The same pairing is used below
        ' for Pilastri, Solai, VisualizzaTutto, Maschi, Fasce and NascondiTutto.
        FondazioniToolStripMenuItem1.Text = Language.GetFromDictionary("frmPlanBuilder", "FondazioniToolStripMenuItem", "Text", "Controls")
        ' FormatoToolStripMenuItem is a separate entry from
        ' CarichiPuntualiFormatoToolStripMenuItem near the end. The shared word in their names
        ' does not link their captions.
        FormatoToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "FormatoToolStripMenuItem", "Text", "Controls")
        GrigliaSempliceToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "GrigliaSempliceToolStripMenuItem", "Text", "Controls")
        IDDelleParetiToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "IDDelleParetiToolStripMenuItem", "Text", "Controls")
        ImportaDaDXFToolStripMenuItem1.Text = Language.GetFromDictionary("frmPlanBuilder", "ImportaDaDXFToolStripMenuItem1", "Text", "Controls")
        ImpostamodificaSolaioInclinatoToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "ImpostamodificaSolaioInclinatoToolStripMenuItem", "Text", "Controls")
        ' The key contains the accented à exactly as the field name does.
        ' LinearizzaQuoteDiSommitàToolStripMenuItem further down and EstremitàToolStripMenuItem
        ' near the end also pass that letter in their keys.
        ImpostaQuoteDiSommitàToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "ImpostaQuoteDiSommitàToolStripMenuItem", "Text", "Controls")
        ImpostaTolleranzeToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "ImpostaTolleranzeToolStripMenuItem", "Text", "Controls")
        InBaseAlTipoToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "InBaseAlTipoToolStripMenuItem", "Text", "Controls")
        IndicaVincoliFuoriPianoToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "IndicaVincoliFuoriPianoToolStripMenuItem", "Text", "Controls")
        ' InLineaPiena, InLineaTelaio and InLineaVuota each read their own entry, so the three
        ' captions are independent of one another.
        InLineaPienaToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "InLineaPienaToolStripMenuItem", "Text", "Controls")
        InLineaTelaioToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "InLineaTelaioToolStripMenuItem", "Text", "Controls")
        InLineaVuotaToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "InLineaVuotaToolStripMenuItem", "Text", "Controls")
        InPrimoPianoToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "InPrimoPianoToolStripMenuItem", "Text", "Controls")
        InvertiSelezioneToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "InvertiSelezioneToolStripMenuItem", "Text", "Controls")
        Lato1ToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "Lato1ToolStripMenuItem", "Text", "Controls")
        Lato2ToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "Lato2ToolStripMenuItem", "Text", "Controls")
        LineaDiPiantaRettangolareToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "LineaDiPiantaRettangolareToolStripMenuItem", "Text", "Controls")
        ' The split button and the PL_WB_ menu item both read LineaDiPiantaToolStripMenuItem and
        ' so always show the same caption.
        ToolStripSplitButton1.Text = Language.GetFromDictionary("frmPlanBuilder", "LineaDiPiantaToolStripMenuItem", "Text", "Controls")
        PL_WB_LineaDiPiantaToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "LineaDiPiantaToolStripMenuItem", "Text", "Controls")
        ' LineaDiPiantaToolStripMenuItem1 is a different entry from the unsuffixed key shared by
        ' the split button and the PL_WB_ item above.
        LineaDiPiantaToolStripMenuItem1.Text = Language.GetFromDictionary("frmPlanBuilder", "LineaDiPiantaToolStripMenuItem1", "Text", "Controls")
        LinearizzaQuoteDiSommitàToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "LinearizzaQuoteDiSommitàToolStripMenuItem", "Text", "Controls")
        ' The two LineeDiAiuto items read separate entries, the plain key and its 1 variant, and
        ' neither is read anywhere else.
        LineeDiAiutoToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "LineeDiAiutoToolStripMenuItem", "Text", "Controls")
        LineeDiAiutoToolStripMenuItem1.Text = Language.GetFromDictionary("frmPlanBuilder", "LineeDiAiutoToolStripMenuItem1", "Text", "Controls")
        ' LineeDiPianta0 carries its digit inside the name. Punti0, Pilastri0 and
        ' LineeGuidaVerticali0 are spelled the same way, and each of these four keys is read by
        ' one control only.
        LineeDiPianta0ToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "LineeDiPianta0ToolStripMenuItem", "Text", "Controls")
        ' LineeDiPiantaToolStripMenuItem, its 1 variant and its 2 variant are three separate
        ' entries. The 1 and 2 variants are each also read by one other control, while the
        ' unsuffixed key is read only here.
        LineeDiPiantaToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "LineeDiPiantaToolStripMenuItem", "Text", "Controls")
        LineeDiPiantaToolStripMenuItem1.Text = Language.GetFromDictionary("frmPlanBuilder", "LineeDiPiantaToolStripMenuItem1", "Text", "Controls")
        LineeDiPiantaToolStripMenuItem2.Text = Language.GetFromDictionary("frmPlanBuilder", "LineeDiPiantaToolStripMenuItem2", "Text", "Controls")
        ' LineeDiPiantaToolstrip3 shares the LineeDiPiantaToolStripMenuItem2 entry with the item
        ' above.
        LineeDiPiantaToolstrip3.Text = Language.GetFromDictionary("frmPlanBuilder", "LineeDiPiantaToolStripMenuItem2", "Text", "Controls")
        ' LineeGuidaToolStripMenuItem and its 1 variant are each read once. The 3 and 4 variants
        ' each back two controls, so rewording either of those changes two captions.
        LineeGuidaToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "LineeGuidaToolStripMenuItem", "Text", "Controls")
        LineeGuidaToolStripMenuItem1.Text = Language.GetFromDictionary("frmPlanBuilder", "LineeGuidaToolStripMenuItem1", "Text", "Controls")
        LineeGuidaToolStripMenuItem3.Text = Language.GetFromDictionary("frmPlanBuilder", "LineeGuidaToolStripMenuItem3", "Text", "Controls")
        LineeGuidaToolStripMenuItem4.Text = Language.GetFromDictionary("frmPlanBuilder", "LineeGuidaToolStripMenuItem4", "Text", "Controls")
        ' LineeGuidaToolStripMenuItem2 reads the ...4 entry, the same as the item above, so the
        ' number in a field's name does not select its key.
        LineeGuidaToolStripMenuItem2.Text = Language.GetFromDictionary("frmPlanBuilder", "LineeGuidaToolStripMenuItem4", "Text", "Controls")
        LineeGuidaVerticali0ToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "LineeGuidaVerticali0ToolStripMenuItem", "Text", "Controls")
        ' NascondiLegendaMaschiToolStripMenuItem shows whatever is stored under
        ' LineeSovrapposteTraslateToolStripMenuItem. Editing that entry is the only way to change
        ' this caption.
        NascondiLegendaMaschiToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "LineeSovrapposteTraslateToolStripMenuItem", "Text", "Controls")
        MisuraDistanzaToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "MisuraDistanzaToolStripMenuItem", "Text", "Controls")
        ModelloComputazionaleToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "ModelloComputazionaleToolStripMenuItem", "Text", "Controls")
        ModelloToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "ModelloToolStripMenuItem", "Text", "Controls")
        ' ModificaToolStripMenuItem and ModificaToolStripMenuItem1 read separate entries, and
        ' neither key is read by another control.
        ModificaOrdituraToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "ModificaOrdituraToolStripMenuItem", "Text", "Controls")
        ModificaToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "ModificaToolStripMenuItem", "Text", "Controls")
        ModificaToolStripMenuItem1.Text = Language.GetFromDictionary("frmPlanBuilder", "ModificaToolStripMenuItem1", "Text", "Controls")
        MostraParetiAdiacentiToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "MostraParetiAdiacentiToolStripMenuItem", "Text", "Controls")
        ' NascondiToolStripMenuItem is a separate key from NascondiTuttoToolStripMenuItem, which
        ' two items read near the end.
        NascondiToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "NascondiToolStripMenuItem", "Text", "Controls")
        NessunaToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "NessunaToolStripMenuItem", "Text", "Controls")
        NessunFiltroToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "NessunFiltroToolStripMenuItem", "Text", "Controls")
        ' ToolStripMenuItem27 shares the NessunFiltroToolStripMenuItem entry.
        ToolStripMenuItem27.Text = Language.GetFromDictionary("frmPlanBuilder", "NessunFiltroToolStripMenuItem", "Text", "Controls")
        ' NienteToolStripMenuItem and NienteToolStripMenuItem1, set near the end, read separate
        ' entries, so the two captions can differ.
        NienteToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "NienteToolStripMenuItem", "Text", "Controls")
        ' The three offset items read OffsetToolStripMenuItem, OffsetToolStripMenuItem1 and
        ' OffsetToolStripMenuItem2, in the order plane line, horizontal guide, vertical guide.
        ' Swapping the suffixes swaps their captions.
        OffsetPlaneLine_TSMI.Text = Language.GetFromDictionary("frmPlanBuilder", "OffsetToolStripMenuItem", "Text", "Controls")
        OffsetGuideLineH_TSMI.Text = Language.GetFromDictionary("frmPlanBuilder", "OffsetToolStripMenuItem1", "Text", "Controls")
        OffsetGuideLineV_TSMI.Text = Language.GetFromDictionary("frmPlanBuilder", "OffsetToolStripMenuItem2", "Text", "Controls")
        ' OrizzontaleToolStripMenuItem and VerticaleToolStripMenuItem further down read
        ' independent entries, and neither is shared with another control.
        OrizzontaleToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "OrizzontaleToolStripMenuItem", "Text", "Controls")
        ' The two ParallelaEPerpendicolareAlleLinee items read the plain key and its 1 variant.
        ' They are two entries, so the same wording has to be kept in both if the items are to
        ' match.
        ParallelaEPerpendicolareAlleLineeToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "ParallelaEPerpendicolareAlleLineeToolStripMenuItem", "Text", "Controls")
        ParallelaEPerpendicolareAlleLineeToolStripMenuItem1.Text = Language.GetFromDictionary("frmPlanBuilder", "ParallelaEPerpendicolareAlleLineeToolStripMenuItem1", "Text", "Controls")
        PareteToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "PareteToolStripMenuItem", "Text", "Controls")
        PasteToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "PasteToolStripMenuItem", "Text", "Controls")
        PianteDiRiferimentoToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "PianteDiRiferimentoToolStripMenuItem", "Text", "Controls")
        Pilastri0ToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "Pilastri0ToolStripMenuItem", "Text", "Controls")
        ' PilastriToolStripMenuItem backs four controls: the two lines here, plus
        ' ColumnsToolStripMenuItem and ToolStripMenuItem22 near the end. Rewording it retitles all
        ' four.
        PilastriToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "PilastriToolStripMenuItem", "Text", "Controls")
        PilastriToolStripMenuItem1.Text = Language.GetFromDictionary("frmPlanBuilder", "PilastriToolStripMenuItem", "Text", "Controls")
        PB_WB_PilastroToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "PilastroToolStripMenuItem", "Text", "Controls")
        ' PilastroToolStripMenuItem1 is separate from the unsuffixed PilastroToolStripMenuItem key
        ' read by PB_WB_PilastroToolStripMenuItem just above.
        PilastroToolStripMenuItem1.Text = Language.GetFromDictionary("frmPlanBuilder", "PilastroToolStripMenuItem1", "Text", "Controls")
        PortaLorigineQuiToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "PortaLorigineQuiToolStripMenuItem", "Text", "Controls")
        PortaQuestoPuntoSullorigineToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "PortaQuestoPuntoSullorigineToolStripMenuItem", "Text", "Controls")
        PrepareForCaptureToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "PrepareForCaptureToolStripMenuItem", "Text", "Controls")
        ' The Punti keys read here are Punti0 and PuntiToolStripMenuItem with the suffixes 1, 2
        ' and 3, one control each. The entry with suffix 2 feeds the unsuffixed field.
        Punti0ToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "Punti0ToolStripMenuItem", "Text", "Controls")
        PuntiToolStripMenuItem1.Text = Language.GetFromDictionary("frmPlanBuilder", "PuntiToolStripMenuItem1", "Text", "Controls")
        ' PuntiToolStripMenuItem reads the PuntiToolStripMenuItem2 entry. No line here reads a key
        ' named PuntiToolStripMenuItem.
        PuntiToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "PuntiToolStripMenuItem2", "Text", "Controls")
        PuntiToolStripMenuItem3.Text = Language.GetFromDictionary("frmPlanBuilder", "PuntiToolStripMenuItem3", "Text", "Controls")
        PuntoBasePerLaCopiaToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "PuntoBasePerLaCopiaToolStripMenuItem", "Text", "Controls")
        QuoteToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "QuoteToolStripMenuItem", "Text", "Controls")
        ' Up to the Zoom items the lines run roughly in alphabetical order of key, so related
        ' items such as Redo and Undo sit far apart. They read separate entries.
        RedoToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "RedoToolStripMenuItem", "Text", "Controls")
        RicopiaAlleAltreQuoteToolStripMenuItem1.Text = Language.GetFromDictionary("frmPlanBuilder", "RicopiaAlleAltreQuoteToolStripMenuItem1", "Text", "Controls")
        ' ToolStripMenuItem51 shares the RicopiaAlleAltreQuoteToolStripMenuItem1 entry.
        ToolStripMenuItem51.Text = Language.GetFromDictionary("frmPlanBuilder", "RicopiaAlleAltreQuoteToolStripMenuItem1", "Text", "Controls")
        RuotaToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "RuotaToolStripMenuItem", "Text", "Controls")
        SelectAllToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "SelectAllToolStripMenuItem", "Text", "Controls")
        ' SinistraToolStripMenuItem and DestraToolStripMenuItem earlier read separate entries.
        SinistraToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "SinistraToolStripMenuItem", "Text", "Controls")
        ' The SolaioPoligonale and SolaioRettangolare keys are read by the fields of those names.
        ' PB_SolaioPolToolStripMenuItem and PBSolaioRettToolStripMenuItem read
        ' SolaioToolStripMenuItem and ToolStripMenuItem24 instead, so the two families are worded
        ' separately.
        SolaioPoligonaleToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "SolaioPoligonaleToolStripMenuItem", "Text", "Controls")
        SolaioRettangolareToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "SolaioRettangolareToolStripMenuItem", "Text", "Controls")
        ' PB_SolaioPolToolStripMenuItem reads SolaioToolStripMenuItem, an entry no other line here
        ' uses.
        PB_SolaioPolToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "SolaioToolStripMenuItem", "Text", "Controls")
        SolaiToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "SolaiToolStripMenuItem", "Text", "Controls")
        SolaiToolStripMenuItem2.Text = Language.GetFromDictionary("frmPlanBuilder", "SolaiToolStripMenuItem", "Text", "Controls")
        ' SolaiToolStripMenuItem1 is also read by ToolStripMenuItem25 near the end. The unsuffixed
        ' SolaiToolStripMenuItem backs the two lines just above.
        SolaiToolStripMenuItem1.Text = Language.GetFromDictionary("frmPlanBuilder", "SolaiToolStripMenuItem1", "Text", "Controls")
        SopraLaLineaDiPiantaToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "SopraLaLineaDiPiantaToolStripMenuItem", "Text", "Controls")
        SottoLaLineaDiPiantaToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "SottoLaLineaDiPiantaToolStripMenuItem", "Text", "Controls")
        SpessoreToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "SpessoreToolStripMenuItem", "Text", "Controls")
        ' CaricoDaVentoToolStripMenuItem and ToolStripMenuItem54 both show the
        ' SpintaToolStripMenuItem entry.
        CaricoDaVentoToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "SpintaToolStripMenuItem", "Text", "Controls")
        ToolStripMenuItem54.Text = Language.GetFromDictionary("frmPlanBuilder", "SpintaToolStripMenuItem", "Text", "Controls")
        ' tdmiCorners is read only here. Its entry is separate from the AmmorsamentiDangolo key
        ' that CornerToolStripMenuItem and PB_CornerToolStripMenuItem read.
        tdmiCorners.Text = Language.GetFromDictionary("frmPlanBuilder", "tdmiCorners", "Text", "Controls")
        TerminaToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "TerminaToolStripMenuItem", "Text", "Controls")
        TestFramesToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "TestFramesToolStripMenuItem", "Text", "Controls")
        ' An unqualified Text is the form's own title. Its key is "this", not a control name.
        Text = Language.GetFromDictionary("frmPlanBuilder", "this", "Text", "Controls")
        ToolStripButton1.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripButton1", "Text", "Controls")
        ' The drop-down button shares the ToolStripButton1 entry with the button above.
        ToolStripDropDownButton5.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripButton1", "Text", "Controls")
        ' The ToolStripButton keys 2, 3, 4, 7, 9, 10, 16 and 18 are each read by the field of the
        ' same name. ToolStripButton13 and ToolStripButton14 are read only by other controls. No
        ' line passes the keys 5, 6, 8, 11, 12, 15 or 17.
        ToolStripButton10.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripButton10", "Text", "Controls")
        ' TornaA3D reads the ToolStripButton14 entry. Its text is found under that key, not under
        ' the field's name.
        TornaA3D.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripButton14", "Text", "Controls")
        ToolStripButton16.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripButton16", "Text", "Controls")
        ToolStripButton18.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripButton18", "Text", "Controls")
        ToolStripButton2.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripButton2", "Text", "Controls")
        ToolStripButton3.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripButton3", "Text", "Controls")
        ToolStripButton4.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripButton4", "Text", "Controls")
        ToolStripButton7.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripButton7", "Text", "Controls")
        ToolStripButton9.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripButton9", "Text", "Controls")
        ' Only the tooltip of the level combo box is localised, from the ToolStripComboBox5 entry.
        ' This method sets no item text on it.
        ToolStripComboBoxLevel.ToolTipText = Language.GetFromDictionary("frmPlanBuilder", "ToolStripComboBox5", "ToolTipText", "Controls")
        ' Of the drop-down buttons, only ToolStripDropDownButton2 uses its own name as key.
        ' ToolStripDropDownButton3 and ToolStripDropDownButton5 read other controls' entries.
        ToolStripDropDownButton2.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripDropDownButton2", "Text", "Controls")
        ' ToolStripSplitButton2 reads the ToolStripDropDownButton3 entry. The control named
        ' ToolStripDropDownButton3 does not read that entry.
        ToolStripSplitButton2.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripDropDownButton3", "Text", "Controls")
        ' ToolStripLabel1 and ToolStripLabel3, set near the end, read their own entries. Their
        ' Text is set the same way as a menu item's.
        ToolStripLabel1.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripLabel1", "Text", "Controls")
        ' Every ToolStripMenuItemN field assigned from here to ToolStripMenuItem47 reads the key
        ' of its own number. Many numbered fields set elsewhere, such as 9, 18, 20, 22, 24 and 25,
        ' read entries named after other controls.
        ToolStripMenuItem1.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripMenuItem1", "Text", "Controls")
        ToolStripMenuItem10.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripMenuItem10", "Text", "Controls")
        ToolStripMenuItem11.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripMenuItem11", "Text", "Controls")
        ToolStripMenuItem12.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripMenuItem12", "Text", "Controls")
        ToolStripMenuItem13.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripMenuItem13", "Text", "Controls")
        ToolStripMenuItem14.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripMenuItem14", "Text", "Controls")
        ToolStripMenuItem15.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripMenuItem15", "Text", "Controls")
        ToolStripMenuItem16.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripMenuItem16", "Text", "Controls")
        ToolStripMenuItem17.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripMenuItem17", "Text", "Controls")
        ToolStripMenuItem19.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripMenuItem19", "Text", "Controls")
        ToolStripMenuItem2.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripMenuItem2", "Text", "Controls")
        ' PB_MuroRettMenuItem reads the ToolStripMenuItem20 entry, while the field of that name
        ' reads a different key. Changing the ToolStripMenuItem20 translation retitles this item,
        ' not ToolStripMenuItem20.
        PB_MuroRettMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripMenuItem20", "Text", "Controls")
        ToolStripMenuItem21.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripMenuItem21", "Text", "Controls")
        ' PB_WB_ToolStripMenuItem22 owns the ToolStripMenuItem22 entry. The field
        ' ToolStripMenuItem22 reads PilastriToolStripMenuItem instead.
        PB_WB_ToolStripMenuItem22.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripMenuItem22", "Text", "Controls")
        ToolStripMenuItem23.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripMenuItem23", "Text", "Controls")
        ' PBSolaioRettToolStripMenuItem owns the ToolStripMenuItem24 entry. The field
        ' ToolStripMenuItem24 reads ToolStripButton13 instead.
        PBSolaioRettToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripMenuItem24", "Text", "Controls")
        ToolStripMenuItem29.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripMenuItem29", "Text", "Controls")
        ToolStripMenuItem3.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripMenuItem3", "Text", "Controls")
        ToolStripMenuItem30.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripMenuItem30", "Text", "Controls")
        ' ToolStripDropDownButton3 reads ToolStripMenuItem30, the entry it shares with the menu
        ' item above. Its own name is used as a key by ToolStripSplitButton2, so the two names are
        ' offset from each other.
        ToolStripDropDownButton3.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripMenuItem30", "Text", "Controls")
        ToolStripMenuItem31.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripMenuItem31", "Text", "Controls")
        ToolStripMenuItem32.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripMenuItem32", "Text", "Controls")
        ToolStripMenuItem33.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripMenuItem33", "Text", "Controls")
        ToolStripMenuItem34.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripMenuItem34", "Text", "Controls")
        ToolStripMenuItem37.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripMenuItem37", "Text", "Controls")
        ToolStripMenuItem38.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripMenuItem38", "Text", "Controls")
        ' IdMaschiToolStripMenuItem, IDSolaiToolStripMenuItem and IDDelleParetiToolStripMenuItem
        ' read three separate entries. Their capitalisation differs, Id against ID, and each key
        ' is passed exactly as its field is spelled.
        IdMaschiToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "IdMaschiToolStripMenuItem", "Text", "Controls")
        ToolStripMenuItem45.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripMenuItem45", "Text", "Controls")
        ToolStripMenuItem47.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripMenuItem47", "Text", "Controls")
        PB_WB_AperturaMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripMenuItem48", "Text", "Controls")
        ' AperturaToolStripMenuItem also reads ToolStripMenuItem48, so it and
        ' PB_WB_AperturaMenuItem always match. This singular Apertura entry is separate from the
        ' plural ApertureToolStripMenuItem key that four other items read.
        AperturaToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripMenuItem48", "Text", "Controls")
        ' The toolbar button and the menu item below both read the wall builder's section. They
        ' share one entry with it, so rewording it also changes that form.
        WB_ReinforceDamageButton.Text = Language.GetFromDictionary("frmWallBuilder", "RinforzoOAmmaloramentoToolStripMenuItem", "Text", "Controls")
        ReinforcementDamageToolStripMenuItem.Text = Language.GetFromDictionary("frmWallBuilder", "RinforzoOAmmaloramentoToolStripMenuItem", "Text", "Controls")
        PB_CornerToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "AmmorsamentiDangoloToolStripMenuItem", "Text", "Controls")
        CornerToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "AmmorsamentiDangoloToolStripMenuItem", "Text", "Controls")
        ' ToolStripMenuItem49 and ToolStripMenuItem50 each read the key of their own number.
        ToolStripMenuItem49.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripMenuItem49", "Text", "Controls")
        ToolStripMenuItem50.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripMenuItem50", "Text", "Controls")
        ' Status labels 1, 3, 6, 7 and 8 get Text and ToolTipText from two entries under the same
        ' key. Labels 4, Element and Format get only Text here, so this method leaves their
        ' tooltips unchanged.
        ToolStripStatusLabel1.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripStatusLabel1", "Text", "Controls")
        ' The ToolTipText lookup passes the same key with "ToolTipText" as the property name. One
        ' control key thus holds two entries, one per property, and each can be translated on its
        ' own.
        ToolStripStatusLabel1.ToolTipText = Language.GetFromDictionary("frmPlanBuilder", "ToolStripStatusLabel1", "ToolTipText", "Controls")
        ToolStripStatusLabel3.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripStatusLabel3", "Text", "Controls")
        ToolStripStatusLabel3.ToolTipText = Language.GetFromDictionary("frmPlanBuilder", "ToolStripStatusLabel3", "ToolTipText", "Controls")
        ToolStripStatusLabel4.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripStatusLabel4", "Text", "Controls")
        ToolStripStatusLabel6.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripStatusLabel6", "Text", "Controls")
        ToolStripStatusLabel6.ToolTipText = Language.GetFromDictionary("frmPlanBuilder", "ToolStripStatusLabel6", "ToolTipText", "Controls")
        ToolStripStatusLabel7.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripStatusLabel7", "Text", "Controls")
        ToolStripStatusLabel7.ToolTipText = Language.GetFromDictionary("frmPlanBuilder", "ToolStripStatusLabel7", "ToolTipText", "Controls")
        ToolStripStatusLabel8.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripStatusLabel8", "Text", "Controls")
        ToolStripStatusLabel8.ToolTipText = Language.GetFromDictionary("frmPlanBuilder", "ToolStripStatusLabel8", "ToolTipText", "Controls")
        ToolStripStatusLabelElement.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripStatusLabelElement", "Text", "Controls")
        ToolStripStatusLabelFormat.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripStatusLabelFormat", "Text", "Controls")
        ' TuttoToolStripMenuItem is separate from the VisualizzaTutto, NascondiTutto and ZoomTutto
        ' keys. Each of those is its own entry.
        TuttoToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "TuttoToolStripMenuItem", "Text", "Controls")
        UndoToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "UndoToolStripMenuItem", "Text", "Controls")
        UnisciseparaFasceToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "UnisciseparaFasceToolStripMenuItem", "Text", "Controls")
        VerticaleToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "VerticaleToolStripMenuItem", "Text", "Controls")
        ' Both VincoliInterni keys contain a lowercase "attach" joined to the word before it,
        ' exactly as the field names do. The two entries are separate.
        VincoliInterniAllaTraveattachToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "VincoliInterniAllaTraveattachToolStripMenuItem", "Text", "Controls")
        VincoliInterniattachToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "VincoliInterniattachToolStripMenuItem", "Text", "Controls")
        VisualizzaAncoraggiDeiPilastriToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "VisualizzaAncoraggiDeiPilastriToolStripMenuItem", "Text", "Controls")
        VisualizzaAssiDeiPilastriToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "VisualizzaAssiDeiPilastriToolStripMenuItem", "Text", "Controls")
        ' VisualizzaComeInattiviToolStripMenuItem and its 1 variant read separate entries, and
        ' neither is shared.
        VisualizzaComeInattiviToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "VisualizzaComeInattiviToolStripMenuItem", "Text", "Controls")
        VisualizzaComeInattiviToolStripMenuItem1.Text = Language.GetFromDictionary("frmPlanBuilder", "VisualizzaComeInattiviToolStripMenuItem1", "Text", "Controls")
        ' Each Visualizza item from here to VisualizzaPilastri reads the entry named after its own
        ' field and shares it with no other control. VisualizzaTutto, a few lines below, backs two
        ' items.
        VisualizzaInformazioniSulleApertureToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "VisualizzaInformazioniSulleApertureToolStripMenuItem", "Text", "Controls")
        VisualizzaLeApertureToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "VisualizzaLeApertureToolStripMenuItem", "Text", "Controls")
        VisualizzaLeCateneToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "VisualizzaLeCateneToolStripMenuItem", "Text", "Controls")
        VisualizzaLeSpinteDelleTerreToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "VisualizzaLeSpinteDelleTerreToolStripMenuItem", "Text", "Controls")
        VisualizzaLeSpinteToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "VisualizzaLeSpinteToolStripMenuItem", "Text", "Controls")
        VisualizzaLesposizioneAlVentoToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "VisualizzaLesposizioneAlVentoToolStripMenuItem", "Text", "Controls")
        VisualizzaPilastriToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "VisualizzaPilastriToolStripMenuItem", "Text", "Controls")
        ' VisualizzaToolStripMenuItem and VisualizzaToolStripMenuItem2 are read here. No line
        ' passes a VisualizzaToolStripMenuItem1 key.
        VisualizzaToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "VisualizzaToolStripMenuItem", "Text", "Controls")
        VisualizzaToolStripMenuItem2.Text = Language.GetFromDictionary("frmPlanBuilder", "VisualizzaToolStripMenuItem2", "Text", "Controls")
        VisualizzaTuttoToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "VisualizzaTuttoToolStripMenuItem", "Text", "Controls")
        VisualizzaTuttoToolStripMenuItem1.Text = Language.GetFromDictionary("frmPlanBuilder", "VisualizzaTuttoToolStripMenuItem", "Text", "Controls")
        ZoomPanToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "ZoomPanToolStripMenuItem", "Text", "Controls")
        ZoomTuttoToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "ZoomTuttoToolStripMenuItem", "Text", "Controls")
        ' "LineaDiTaglio" and "Cerotto" are plain keys, not control names. The WB_ items and the
        ' two items after the blank line share them.
        WB_LineaDiTaglioToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "LineaDiTaglio", "Text", "Controls")
        WB_CerottoToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "Cerotto", "Text", "Controls")

        LineeDiTaglioToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "LineaDiTaglio", "Text", "Controls")
        CerottoToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "Cerotto", "Text", "Controls")
        ApertureToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "ApertureToolStripMenuItem", "Text", "Controls")
        ToolStripMenuItem63.Text = Language.GetFromDictionary("frmPlanBuilder", "ApertureToolStripMenuItem", "Text", "Controls")
        MaschiToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "MaschiToolStripMenuItem", "Text", "Controls")
        MaschiToolStripMenuItem2.Text = Language.GetFromDictionary("frmPlanBuilder", "MaschiToolStripMenuItem", "Text", "Controls")
        ' ToolStripMenuItem58 and ToolStripMenuItem42 read the entries of their own numbers,
        ' although they sit after the alphabetical run above.
        ToolStripMenuItem58.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripMenuItem58", "Text", "Controls")
        ToolStripMenuItem42.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripMenuItem42", "Text", "Controls")
        FasceToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "FasceToolStripMenuItem", "Text", "Controls")
        FasceToolStripMenuItem2.Text = Language.GetFromDictionary("frmPlanBuilder", "FasceToolStripMenuItem", "Text", "Controls")
        ' This caption comes from the MainForm section, so it follows that form's entry rather
        ' than this form's. The "..." is appended in code for every language, so a translation
        ' that already ends in an ellipsis would show it twice.
        AggiornaIlModelloToolStripMenuItem.Text = Language.GetFromDictionary("MainForm", "AggiornaModelloComputazionaleToolStripMenuItem", "Text", "Controls") + "..."

		' The key is written exactly as the field is spelled, and the lookup uses it as given.
		' ToolStripMenuItem65 reads the same entry.
		LineFoundationToolStripMunuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "LineFoundationToolStripMunuItem", "Text", "Controls")
		ToolStripMenuItem65.Text = Language.GetFromDictionary("frmPlanBuilder", "LineFoundationToolStripMunuItem", "Text", "Controls")
		' LineeGuidaToolStripMenuItem_ shares the LineeGuidaToolStripMenuItem3 entry.
		LineeGuidaToolStripMenuItem_.Text = Language.GetFromDictionary("frmPlanBuilder", "LineeGuidaToolStripMenuItem3", "Text", "Controls")
		' ToolStripMenuItem9 shares the LineeDiPiantaToolStripMenuItem1 entry.
		ToolStripMenuItem9.Text = Language.GetFromDictionary("frmPlanBuilder", "LineeDiPiantaToolStripMenuItem1", "Text", "Controls")

		' Four items read ApertureToolStripMenuItem: the two above and the two here.
		OpeningsToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "ApertureToolStripMenuItem", "Text", "Controls")
		ToolStripMenuItem35.Text = Language.GetFromDictionary("frmPlanBuilder", "ApertureToolStripMenuItem", "Text", "Controls")
		BeamToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "AsteToolStripMenuItem1", "Text", "Controls")
		' The field ToolStripMenuItem20 reads AsteToolStripMenuItem1, while the key
		' ToolStripMenuItem20 belongs to PB_MuroRettMenuItem. A field and a key with the same name
		' do not refer to the same caption here, and the same holds for ToolStripMenuItem22 and
		' ToolStripMenuItem24 below.
		ToolStripMenuItem20.Text = Language.GetFromDictionary("frmPlanBuilder", "AsteToolStripMenuItem1", "Text", "Controls")
		' The English-named Openings, Beam, Columns and Foundation items in this block all read
		' keys named after other controls. Their captions therefore follow those entries:
		' ApertureToolStripMenuItem, AsteToolStripMenuItem1, PilastriToolStripMenuItem and
		' ToolStripButton13.
		ColumnsToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "PilastriToolStripMenuItem", "Text", "Controls")
		ToolStripMenuItem22.Text = Language.GetFromDictionary("frmPlanBuilder", "PilastriToolStripMenuItem", "Text", "Controls")
		' FoundationToolStripMenuItem and ToolStripMenuItem24 read the entry of ToolStripButton13,
		' a toolbar key no field of that name reads in this method.
		FoundationToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripButton13", "Text", "Controls")
		ToolStripMenuItem24.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripButton13", "Text", "Controls")
		' ToolStripMenuItem25 reads SolaiToolStripMenuItem1, so its caption always matches
		' SolaiToolStripMenuItem1 set in the earlier run.
		ToolStripMenuItem25.Text = Language.GetFromDictionary("frmPlanBuilder", "SolaiToolStripMenuItem1", "Text", "Controls")
		' ToolStripMenuItem57 shares the AmmorsamentiDangoloToolStripMenuItem1 entry.
		ToolStripMenuItem57.Text = Language.GetFromDictionary("frmPlanBuilder", "AmmorsamentiDangoloToolStripMenuItem1", "Text", "Controls")
		NienteToolStripMenuItem1.Text = Language.GetFromDictionary("frmPlanBuilder", "NienteToolStripMenuItem1", "Text", "Controls")


		' PassaAPlan and PassaAWall use their bare field names as keys, without a
		' ToolStripMenuItem suffix. Each entry is read only here.
		PassaAPlan.Text = Language.GetFromDictionary("frmPlanBuilder", "PassaAPlan", "Text", "Controls")
		PassaAWall.Text = Language.GetFromDictionary("frmPlanBuilder", "PassaAWall", "Text", "Controls")
		GeneraMaschiToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "GeneraMaschiToolStripMenuItem", "Text", "Controls")
		GruppiToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "GruppiToolStripMenuItem", "Text", "Controls")
		' Like ToolStripMenuItemPointDisp, this key puts ToolStripMenuItem first. It is separate
		' from the CarichiPuntuali keys below.
		ToolStripMenuItemCaricoPuntuale.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripMenuItemCaricoPuntuale", "Text", "Controls")
		ToolStripLabel3.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripLabel3", "Text", "Controls")
		NascondiTuttoToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "NascondiTuttoToolStripMenuItem", "Text", "Controls")
		NascondiTuttoToolStripMenuItem1.Text = Language.GetFromDictionary("frmPlanBuilder", "NascondiTuttoToolStripMenuItem", "Text", "Controls")
		' EstremitàToolStripMenuItem, IncrocioToolStripMenuItem, CentraleToolStripMenuItem and
		' VicinoToolStripMenuItem each read their own entry. CentraleToolStripMenuItem is a
		' different key from CentroToolStripMenuItem earlier.
		EstremitàToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "EstremitàToolStripMenuItem", "Text", "Controls")
		IncrocioToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "IncrocioToolStripMenuItem", "Text", "Controls")
		CentraleToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "CentraleToolStripMenuItem", "Text", "Controls")
		VicinoToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "VicinoToolStripMenuItem", "Text", "Controls")
        ' Both info items read MainForm's InfoToolStripMenuItem1 entry, so they show the same text
        ' as the main window's item that uses it.
        InfoRegionToolStripMenuItem.Text = Language.GetFromDictionary("MainForm", "InfoToolStripMenuItem1", "Text", "Controls")
        InfoMeshConditiorToolSMItem.Text = Language.GetFromDictionary("MainForm", "InfoToolStripMenuItem1", "Text", "Controls")
        ' EliminaToolStripMenuItem7 is set here, apart from the other numbered Elimina items, and
        ' it reads its own entry.
        EliminaToolStripMenuItem7.Text = Language.GetFromDictionary("frmPlanBuilder", "EliminaToolStripMenuItem7", "Text", "Controls")
        CedimentiToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "CedimentiToolStripMenuItem", "Text", "Controls")
        ' AssegnaStratigrafia and EliminaStratigrafia read separate entries. The Elimina part of
        ' the name does not link this key to the numbered Elimina entries.
        AssegnaStratigrafiaToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "AssegnaStratigrafiaToolStripMenuItem", "Text", "Controls")
        EliminaStratigrafiaToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "EliminaStratigrafiaToolStripMenuItem", "Text", "Controls")
		' This repeats the earlier GruppiToolStripMenuItem assignment with the same four
		' arguments, so the control ends with the value returned by this second call.
		GruppiToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "GruppiToolStripMenuItem", "Text", "Controls")
		' RaggruppaToolStripMenuItem and SeparaToolStripMenuItem1 read their own entries. No line
		' passes an unsuffixed SeparaToolStripMenuItem key.
		RaggruppaToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "RaggruppaToolStripMenuItem", "Text", "Controls")
		SeparaToolStripMenuItem1.Text = Language.GetFromDictionary("frmPlanBuilder", "SeparaToolStripMenuItem1", "Text", "Controls")
		' ToolStripMenuItem52 and ToolStripMenuItem56 read the keys of their own numbers, with
		' AssegnaCaricoDiLinea between them.
		ToolStripMenuItem52.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripMenuItem52", "Text", "Controls")
		AssegnaCaricoDiLinea.Text = Language.GetFromDictionary("frmPlanBuilder", "AssegnaCaricoDiLinea", "Text", "Controls")
		ToolStripMenuItem56.Text = Language.GetFromDictionary("frmPlanBuilder", "ToolStripMenuItem56", "Text", "Controls")
		DettagliArmaturaToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "DettagliArmaturaToolStripMenuItem", "Text", "Controls")
		' ToolStripMenuItem18 shares the DettagliArmaturaToolStripMenuItem entry.
		ToolStripMenuItem18.Text = Language.GetFromDictionary("frmPlanBuilder", "DettagliArmaturaToolStripMenuItem", "Text", "Controls")
		' RinforzoCAM, RinforzoConFibre, MuraturaArmata and RinforzoArmox each read their own
		' frmPlanBuilder entry. None of them uses the frmWallBuilder RinforzoOAmmaloramento entry
		' that WB_ReinforceDamageButton and ReinforcementDamageToolStripMenuItem read.
		RinforzoCAMToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "RinforzoCAMToolStripMenuItem", "Text", "Controls")
		RinforzoConFibreToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "RinforzoConFibreToolStripMenuItem", "Text", "Controls")
		MuraturaArmataToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "MuraturaArmataToolStripMenuItem", "Text", "Controls")
		RinforzoArmoxToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "RinforzoArmoxToolStripMenuItem", "Text", "Controls")
		' Five delete items on different submenus all read EliminaToolStripMenuItem9, so one
		' translation change renames all of them. Giving one a different wording needs a new key
		' for it first.
		ToolStripMenuItem69.Text = Language.GetFromDictionary("frmPlanBuilder", "EliminaToolStripMenuItem9", "Text", "Controls")
		CarichiLineaEliminaToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "EliminaToolStripMenuItem9", "Text", "Controls")
		CarichiPuntualiEliminaToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "EliminaToolStripMenuItem9", "Text", "Controls")
		ToolStripMenuItem67.Text = Language.GetFromDictionary("frmPlanBuilder", "EliminaToolStripMenuItem9", "Text", "Controls")
		ToolStripMenuItem55.Text = Language.GetFromDictionary("frmPlanBuilder", "EliminaToolStripMenuItem9", "Text", "Controls")
		' CarichiPuntualiOrientamento and CarichiPuntualiFormato read keys named after themselves.
		' CarichiPuntualiEliminaToolStripMenuItem just above instead reads the shared
		' EliminaToolStripMenuItem9 entry, so only those two keep a wording of their own.
		CarichiPuntualiOrientamentoToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "CarichiPuntualiOrientamentoToolStripMenuItem", "Text", "Controls")
		CarichiPuntualiFormatoToolStripMenuItem.Text = Language.GetFromDictionary("frmPlanBuilder", "CarichiPuntualiFormatoToolStripMenuItem", "Text", "Controls")
	End Sub
End Class
