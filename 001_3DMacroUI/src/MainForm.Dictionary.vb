' Refreshes the language-dependent texts of the main window and of the loaded model from the
' dictionary of lang3dm.Language. InitDictionary first lets the open model, when there is one,
' rebuild its own translated parts: block controls, the analysis combo, the tree view, the element
' lists and any geotechnical third-party models. It then refreshes the status bar version info and
' the property box. Next it assigns a caption or tooltip to each menu item, button, label and tab
' it names, one GetFromDictionary call per property. Most lookups use the "MainForm" section, a
' control key, the property name and the group "Controls", while a few borrow another control's
' key or read numbered messages of other sections. With all texts in place, RigeneraTutto closes
' the sequence unless FileOnLoading is set.
Imports _3DMacroUI.Common.mainFormData
Imports ThemeManagementUI.ThemeAdatatore

Partial Public Class MainForm
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' The method sets no fields of its own, and each call simply overwrites the texts the previous
    ''' call wrote, so calling it more than once gives the same result for the same dictionary. The
    ''' order is fixed: model-side refresh, then status bar and property box, then the caption
    ''' block, and RigeneraTutto last. By the time the final regeneration runs, every control
    ''' assigned below already carries the new text.
    ''' </summary>
    Public Sub InitDictionary()
        ' With model set to Nothing the whole model-side block is skipped. The caption assignments
        ' further down never read model, so the form's own controls are still translated when no
        ' model object exists. Moving any of the calls below outside this check would dereference
        ' a null reference and throw NullReferenceException.
        If model IsNot Nothing Then
            ' The block controls are refreshed before anything else on the model side. Unlike the
            ' following calls, this one goes through a method of the form itself, but it sits
            ' inside the Nothing check together with the model calls.
            UpdateModelBlockControls()
            ' Both this call and the dictionary update two lines down go through model.Elements.
            ' That member must be non-null whenever model is, otherwise either line throws before
            ' the tree and element texts are refreshed.
            model.Elements.RecompileAnalysisCombo()
            ' The tree part of the model receives TreeView1, the form's own tree control, as an
            ' argument. Whatever it writes therefore lands directly in this form's tree and is not
            ' returned to InitDictionary.
            model.Tree.UpdateDictionary(TreeView1)
            ' The element collection's dictionary refresh comes after its analysis combo has been
            ' recompiled and after the tree update. It is the last call made on model.Elements in
            ' this method.
            model.Elements.UpdateDictionary()
            ' Each entry of ThirdPartyModels is examined in list order, and only entries whose
            ' runtime type is _3DMGeoCore.ModelGeo, or derives from it, get their own
            ' InitDictionary call. Any other ThirdPartyModel type is left untouched. For example,
            ' a list holding one ModelGeo and two other model types produces exactly one call, and
            ' an empty list produces none.
            For Each m As _3DMCore.ThirdPartyModel In model.ThirdPartyModels
                If TypeOf m Is _3DMGeoCore.ModelGeo Then
                    ' The DirectCast cannot fail here because the TypeOf test just above has
                    ' already matched the type. A Nothing entry in the list makes TypeOf ... Is
                    ' return False, so such an entry is skipped instead of reaching the cast.
                    DirectCast(m, _3DMGeoCore.ModelGeo).InitDictionary()
                End If
            Next
        End If
        ' This call and the next run whether or not a model exists, so the status bar version text
        ' and the property box are refreshed on every call to InitDictionary.
        UpdateStatusBarVersionInfo()
        ' The property box bound to the tree view is refreshed after the tree's own dictionary
        ' update above. When a model is present, it is built against the already refreshed tree.
        UpdatePropertyBoxForTreeView()
        '------------------
        'BOTTONI PUSHSET
        '-----------------
        If ToolStripDropDownButton1.DropDownItems.Count > 0 Then
            ' Only the last entry of ToolStripDropDownButton1's drop-down list is retitled, with
            ' message key LoadMsg02. The section comes from the form's Name property, not from the
            ' literal "MainForm" used by the other lookups. The Count > 0 check prevents an index
            ' of -1: with three entries the index is 3 - 1 = 2, and with none the Item call would
            ' throw ArgumentOutOfRangeException. Entries added to the list later move the target,
            ' because it is always the current last one.
            ToolStripDropDownButton1.DropDownItems.Item(ToolStripDropDownButton1.DropDownItems.Count - 1).Text = lang3dm.Language.GetFromDictionary(Name, "LoadMsg02")
        End If

        ' From here on most captions use the four-argument overload: the section "MainForm", the
        ' control's key, the property to fill ("Text" or "ToolTipText") and the fixed group
        ' "Controls". The key is a string literal, not something taken from the control field, so
        ' renaming a control in the designer leaves its lookup key unchanged. Field and key must
        ' be kept in step by hand.
        AboutToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "AboutToolStripMenuItem", "Text", "Controls")
        AggiungiGeotecnicaToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "AggiungiGeotecnicaToolStripMenuItem", "Text", "Controls")
        ' The AggiungiGliElementiSelezionatiAlGruppo items, from the plain name through suffixes 1
        ' to 4, are five separate controls, each read with its own key. Every one of them can
        ' therefore carry a different translation even where the texts happen to coincide.
        AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem", "Text", "Controls")
        AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem1.Text = lang3dm.Language.GetFromDictionary("MainForm", "AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem1", "Text", "Controls")
        AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem2.Text = lang3dm.Language.GetFromDictionary("MainForm", "AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem2", "Text", "Controls")
        AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem3.Text = lang3dm.Language.GetFromDictionary("MainForm", "AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem3", "Text", "Controls")
        AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem4.Text = lang3dm.Language.GetFromDictionary("MainForm", "AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem4", "Text", "Controls")
        AltriMaterialiToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "AltriMaterialiToolStripMenuItem", "Text", "Controls")
        ' AnalisiToolStripMenuItem1 and AnalisiToolStripMenuItem2 are looked up independently.
        ' Only the second key is shared with another control, the split button on the next line.
        AnalisiToolStripMenuItem1.Text = lang3dm.Language.GetFromDictionary("MainForm", "AnalisiToolStripMenuItem1", "Text", "Controls")
        AnalisiToolStripMenuItem2.Text = lang3dm.Language.GetFromDictionary("MainForm", "AnalisiToolStripMenuItem2", "Text", "Controls")
        ' ToolStripSplitButton3 borrows the key of AnalisiToolStripMenuItem2, so the split button
        ' and that menu item always show the same caption. Editing that one dictionary entry
        ' changes both, and there is no separate ToolStripSplitButton3 key read here.
        ToolStripSplitButton3.Text = lang3dm.Language.GetFromDictionary("MainForm", "AnalisiToolStripMenuItem2", "Text", "Controls")
        ApriIlFileLogToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "ApriIlFileLogToolStripMenuItem", "Text", "Controls")
        ApriModelloPerIlDefaultToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "ApriModelloPerIlDefaultToolStripMenuItem", "Text", "Controls")
        ArmoxToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "ArmoxToolStripMenuItem", "Text", "Controls")
        AsteToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "AsteToolStripMenuItem", "Text", "Controls")
        AsteToolStripMenuItem1.Text = lang3dm.Language.GetFromDictionary("MainForm", "AsteToolStripMenuItem1", "Text", "Controls")
        ' Very long designer names are used verbatim as keys. A key of this length must appear in
        ' the dictionary exactly as written here for the lookup to address the same entry.
        AttivaLaRicercaAutomaticaDegliAggiornamentiAllavvioDi3DMacroToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "AttivaLaRicercaAutomaticaDegliAggiornamentiAllavvioDi3DMacroToolStripMenuItem", "Text", "Controls")
        AvanzateToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "AvanzateToolStripMenuItem", "Text", "Controls")
        AvviaSequenzaVisteToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "AvviaSequenzaVisteToolStripMenuItem", "Text", "Controls")
        ' Button1 and Button2 are looked up exactly like the toolstrip items, with the same
        ' section and group. The "Controls" group therefore covers these controls as well as the
        ' menu and toolbar entries.
        Button1.Text = lang3dm.Language.GetFromDictionary("MainForm", "Button1", "Text", "Controls")
        Button2.Text = lang3dm.Language.GetFromDictionary("MainForm", "Button2", "Text", "Controls")
        CalcolaToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "CalcolaToolStripMenuItem", "Text", "Controls")

        ' Blank lines here separate pairs of controls that share a caption. The first line of each
        ' pair reads the control's own key and the second borrows it.
        CarichiDiAreaToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "CarichiDiAreaToolStripMenuItem", "Text", "Controls")
        ' CarichidiAreaMenuItemDrop reuses the CarichiDiAreaToolStripMenuItem key, so the menu
        ' item and its drop-down counterpart always show one translation. The same pairing repeats
        ' for the Linea, Punto and Vento entries below and for the SpinteDelleTerre entry further
        ' down.
        CarichidiAreaMenuItemDrop.Text = lang3dm.Language.GetFromDictionary("MainForm", "CarichiDiAreaToolStripMenuItem", "Text", "Controls")

        CarichiDiLineaToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "CarichiDiLineaToolStripMenuItem", "Text", "Controls")
        ' Field name and key differ in letter case here ("di" against "Di"). Only the key string
        ' takes part in the lookup, so the casing of the field has no effect on which entry is
        ' read.
        CarichidiLineaMenuItemDrop.Text = lang3dm.Language.GetFromDictionary("MainForm", "CarichiDiLineaToolStripMenuItem", "Text", "Controls")

        CarichiDiPuntoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "CarichiDiPuntoToolStripMenuItem", "Text", "Controls")
        ' Like the area and line pairs, the point-load drop-down item reads its partner's key, not
        ' one of its own.
        CarichidiPuntoMenuItemDrop.Text = lang3dm.Language.GetFromDictionary("MainForm", "CarichiDiPuntoToolStripMenuItem", "Text", "Controls")
        CarichiToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "CarichiToolStripMenuItem", "Text", "Controls")
        CaricoDaVentoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "CaricoDaVentoToolStripMenuItem", "Text", "Controls")
        ' CaricodaVentoMenuItemDrop again takes its partner's key. A new drop-down twin added to
        ' this group needs the same pattern if it is to show the same text as its menu item.
        CaricodaVentoMenuItemDrop.Text = lang3dm.Language.GetFromDictionary("MainForm", "CaricoDaVentoToolStripMenuItem", "Text", "Controls")

        ' From here the ordinary one-key-per-control lookups resume. Each line reads only the
        ' entry named after its own control.
        CaricoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "CaricoToolStripMenuItem", "Text", "Controls")
        CatturaScreenshotToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "CatturaScreenshotToolStripMenuItem", "Text", "Controls")
        CercaNeiNomiDegliElementiToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "CercaNeiNomiDegliElementiToolStripMenuItem", "Text", "Controls")
        CercaNeiNomiENelleChiaviDiRicercaToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "CercaNeiNomiENelleChiaviDiRicercaToolStripMenuItem", "Text", "Controls")
        ChangeFrame2DTo3DToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "ChangeFrame2DTo3DToolStripMenuItem", "Text", "Controls")
        ' The language entries (ChineseToolStripMenuItem here, and English, French, German, Greek,
        ' Japanese and the others below) are looked up rather than fixed. The language menu itself
        ' is therefore shown in the currently loaded dictionary's wording.
        ChineseToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "ChineseToolStripMenuItem", "Text", "Controls")
        ColoreDegliElementiToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "ColoreDegliElementiToolStripMenuItem", "Text", "Controls")
        ' Column headers take the same four-argument form as the menu items. The fourth argument
        ' stays "Controls" for every kind of control in this block.
        ColumnHeader1.Text = lang3dm.Language.GetFromDictionary("MainForm", "ColumnHeader1", "Text", "Controls")
        ColumnHeader2.Text = lang3dm.Language.GetFromDictionary("MainForm", "ColumnHeader2", "Text", "Controls")
        ' CondizioniDiCaricoToolStripMenuItem1 and ...2 are distinct controls read with distinct
        ' keys. Neither key is the unsuffixed name.
        CondizioniDiCaricoToolStripMenuItem1.Text = lang3dm.Language.GetFromDictionary("MainForm", "CondizioniDiCaricoToolStripMenuItem1", "Text", "Controls")
        CondizioniDiCaricoToolStripMenuItem2.Text = lang3dm.Language.GetFromDictionary("MainForm", "CondizioniDiCaricoToolStripMenuItem2", "Text", "Controls")
        ContattaciToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "ContattaciToolStripMenuItem", "Text", "Controls")
        ContentsToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "ContentsToolStripMenuItem", "Text", "Controls")
        ContextMenuUpdates.Text = lang3dm.Language.GetFromDictionary("MainForm", "ContextMenuUpdates", "Text", "Controls")
        ' ControllaAggiornamentiAllavvioDi3DMacroToolStripMenuItem and the AttivaLaRicerca... item
        ' above are separate controls with separate keys. Each is filled independently.
        ControllaAggiornamentiAllavvioDi3DMacroToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "ControllaAggiornamentiAllavvioDi3DMacroToolStripMenuItem", "Text", "Controls")
        ControllaAutomaticamenteAllavvioToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "ControllaAutomaticamenteAllavvioToolStripMenuItem", "Text", "Controls")
        ControllaNodiCoincidentiToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "ControllaNodiCoincidentiToolStripMenuItem", "Text", "Controls")
        ControllaNodiMeshDeiSolaiToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "ControllaNodiMeshDeiSolaiToolStripMenuItem", "Text", "Controls")
        ' The ControllaOraToolStripMenuItem key is read twice in this method: here, and again for
        ' the item whose name starts with InstallaGliAggiornamenti. Changing this entry changes
        ' both captions.
        ControllaOraToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "ControllaOraToolStripMenuItem", "Text", "Controls")
        CostruisciToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "CostruisciToolStripMenuItem", "Text", "Controls")
        ' CostruisciToolStripMenuItem and CostruisciToolStripMenuItem1 each read their own key,
        ' like the other numbered pairs in this block.
        CostruisciToolStripMenuItem1.Text = lang3dm.Language.GetFromDictionary("MainForm", "CostruisciToolStripMenuItem1", "Text", "Controls")
        CreaCalottaSfericaToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "CreaCalottaSfericaToolStripMenuItem", "Text", "Controls")
        CreaCupolaToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "CreaCupolaToolStripMenuItem", "Text", "Controls")
        CreaFileVideoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "CreaFileVideoToolStripMenuItem", "Text", "Controls")
        CreaParetePianaToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "CreaParetePianaToolStripMenuItem", "Text", "Controls")
        CreaSemicupoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "CreaSemicupoToolStripMenuItem", "Text", "Controls")
        CreaTamburoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "CreaTamburoToolStripMenuItem", "Text", "Controls")
        CreaVoltaABotteToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "CreaVoltaABotteToolStripMenuItem", "Text", "Controls")
        ' Keys may contain accented letters, as here with "à". The literal is passed to the lookup
        ' exactly as written, accent included, so an unaccented spelling would be a different key.
        CurvePushoverEStimaDellaVulnerabilitàToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "CurvePushoverEStimaDellaVulnerabilitàToolStripMenuItem", "Text", "Controls")
        DefinisciToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "DefinisciToolStripMenuItem", "Text", "Controls")
        DeveloperToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "DeveloperToolStripMenuItem", "Text", "Controls")
        DinamicheToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "DinamicheToolStripMenuItem", "Text", "Controls")
        DisattivazioneLicenzaSoftwareToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "DisattivazioneLicenzaSoftwareToolStripMenuItem", "Text", "Controls")
        DisegnaQuadToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "DisegnaQuadToolStripMenuItem", "Text", "Controls")
        DisegnaSingoloQuadToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "DisegnaSingoloQuadToolStripMenuItem", "Text", "Controls")
        DisegnaSingoloVertexToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "DisegnaSingoloVertexToolStripMenuItem", "Text", "Controls")
        EditaFormatoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "EditaFormatoToolStripMenuItem", "Text", "Controls")
        ' EditaFormatoToolStripMenuItem and EditaFormatoToolStripMenuItem2 are assigned here, but
        ' no EditaFormatoToolStripMenuItem1 is assigned in this method.
        EditaFormatoToolStripMenuItem2.Text = lang3dm.Language.GetFromDictionary("MainForm", "EditaFormatoToolStripMenuItem2", "Text", "Controls")
        EditaLibreriaToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "EditaLibreriaToolStripMenuItem", "Text", "Controls")
        EditorDiImpalcatoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "EditorDiImpalcatoToolStripMenuItem", "Text", "Controls")
        EditorDiPareteToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "EditorDiPareteToolStripMenuItem", "Text", "Controls")
        ElaboraModelloGeometricoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "ElaboraModelloGeometricoToolStripMenuItem", "Text", "Controls")
        ElaborazionePPDToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "ElaborazionePPDToolStripMenuItem", "Text", "Controls")
        ElementiTipoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "ElementiTipoToolStripMenuItem", "Text", "Controls")
        EliminaElementoSelezionatoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "EliminaElementoSelezionatoToolStripMenuItem", "Text", "Controls")
        EliminaFondazioni.Text = lang3dm.Language.GetFromDictionary("MainForm", "EliminaFondazioni", "Text", "Controls")
        EliminaFramesConNodiCoincidentiToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "EliminaFramesConNodiCoincidentiToolStripMenuItem", "Text", "Controls")
        EliminaFramesEGFramesDelWall0ToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "EliminaFramesEGFramesDelWall0ToolStripMenuItem", "Text", "Controls")
        EliminaLineaDiRiferimentoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "EliminaLineaDiRiferimentoToolStripMenuItem", "Text", "Controls")
        EliminaNodiNonUtilizzatiToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "EliminaNodiNonUtilizzatiToolStripMenuItem", "Text", "Controls")
        EliminaTutteLeVisteSalvateToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "EliminaTutteLeVisteSalvateToolStripMenuItem", "Text", "Controls")
        EliminaVincoliGeneratiToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "EliminaVincoliGeneratiToolStripMenuItem", "Text", "Controls")
        ' The language names stay in this list as ordinary caption lookups. Selecting a language
        ' elsewhere does not bypass them, because this method rewrites them on every call.
        EnglishToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "EnglishToolStripMenuItem", "Text", "Controls")
        EntrambeToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "EntrambeToolStripMenuItem", "Text", "Controls")
        EseguiAnalisiToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "EseguiAnalisiToolStripMenuItem", "Text", "Controls")
        EseguiModelloParzialeToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "EseguiModelloParzialeToolStripMenuItem", "Text", "Controls")
        EseguiTestFramesToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "EseguiTestFramesToolStripMenuItem", "Text", "Controls")
        EsportaDatiDellaLicenzaToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "EsportaDatiDellaLicenzaToolStripMenuItem", "Text", "Controls")
        EspoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "EspoToolStripMenuItem", "Text", "Controls")
        EventiToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "EventiToolStripMenuItem", "Text", "Controls")
        ExitToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "ExitToolStripMenuItem", "Text", "Controls")
        FibreToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "FibreToolStripMenuItem", "Text", "Controls")
        ' The key is passed exactly as the field is spelled, including its mixed-case suffix.
        FindCloneIdSBToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "FindCloneIdSBToolStripMenuItem", "Text", "Controls")
        FrenchToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "FrenchToolStripMenuItem", "Text", "Controls")
        GermanToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "GermanToolStripMenuItem", "Text", "Controls")
        GreekToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "GreekToolStripMenuItem", "Text", "Controls")
        GruppidiElementiToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "GruppidiElementiToolStripMenuItem", "Text", "Controls")
        ' ImpostaNodoDiControlloToolStripMenuItem2 is assigned here, well before its unsuffixed
        ' sibling further down. Each assignment writes one control from one independent lookup, so
        ' the position of a line does not change which text that control receives.
        ImpostaNodoDiControlloToolStripMenuItem2.Text = lang3dm.Language.GetFromDictionary("MainForm", "ImpostaNodoDiControlloToolStripMenuItem2", "Text", "Controls")
        InfoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "InfoToolStripMenuItem", "Text", "Controls")
        InserisciLineaDiRiferimentoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "InserisciLineaDiRiferimentoToolStripMenuItem", "Text", "Controls")
        InviluppoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "InviluppoToolStripMenuItem", "Text", "Controls")
        JapaneseToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "JapaneseToolStripMenuItem", "Text", "Controls")
        ' From MinimizeToolStripMenuItem on, a few entries step out of alphabetical order:
        ' ModiEFrequenze..., Multilingua..., MuraturaArmata..., and then FileDi... and
        ' Fondazioni.... The order has no effect on the outcome as long as each control is written
        ' once.
        MinimizeToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "MinimizeToolStripMenuItem", "Text", "Controls")
        ModiEFrequenzeToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "ModiEFrequenzeToolStripMenuItem", "Text", "Controls")
        MultilinguaToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "MultilinguaToolStripMenuItem", "Text", "Controls")
        MuraturaArmataToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "MuraturaArmataToolStripMenuItem", "Text", "Controls")
        ' FileDiTestodebugToolStripMenuItem and FileDiTestoToolStripMenuItem are two controls
        ' whose names share a prefix. They are read with two different keys.
        FileDiTestodebugToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "FileDiTestodebugToolStripMenuItem", "Text", "Controls")
        FileDiTestoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "FileDiTestoToolStripMenuItem", "Text", "Controls")
        FileToolStripMenuItem1.Text = lang3dm.Language.GetFromDictionary("MainForm", "FileToolStripMenuItem1", "Text", "Controls")
        FondazioniToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "FondazioniToolStripMenuItem", "Text", "Controls")
        FondazioniToolStripMenuItem1.Text = lang3dm.Language.GetFromDictionary("MainForm", "FondazioniToolStripMenuItem1", "Text", "Controls")
        FormatoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "FormatoToolStripMenuItem", "Text", "Controls")
        FunzioniToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "FunzioniToolStripMenuItem", "Text", "Controls")
        ' Keys with accented letters appear in several places (Vulnerabilità here, Modalità and
        ' Proprietà below). Each is copied character for character from the control name.
        GeneraDatiIndicePerLeSchedeDiVulnerabilitàToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "GeneraDatiIndicePerLeSchedeDiVulnerabilitàToolStripMenuItem", "Text", "Controls")
        GeneraIVincoliToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "GeneraIVincoliToolStripMenuItem", "Text", "Controls")
        GenerateMaterialsToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "GenerateMaterialsToolStripMenuItem", "Text", "Controls")
        GenerateRestraintsToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "GenerateRestraintsToolStripMenuItem", "Text", "Controls")
        HelpToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "HelpToolStripMenuItem", "Text", "Controls")
        ImmettiAstaToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "ImmettiAstaToolStripMenuItem", "Text", "Controls")
        ImportaToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "ImportaToolStripMenuItem", "Text", "Controls")
        ImpostaColoreDegliElementiToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "ImpostaColoreDegliElementiToolStripMenuItem", "Text", "Controls")
        ' The unsuffixed ImpostaNodoDiControlloToolStripMenuItem reads its own key, separate from
        ' the ...2 variant assigned earlier.
        ImpostaNodoDiControlloToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "ImpostaNodoDiControlloToolStripMenuItem", "Text", "Controls")
        ImpostazioneModelloToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "ImpostazioneModelloToolStripMenuItem", "Text", "Controls")
        IndicatoriDiDannoSuiPannelliToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "IndicatoriDiDannoSuiPannelliToolStripMenuItem", "Text", "Controls")
        IndicatoriDiDannoSulleAsteToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "IndicatoriDiDannoSulleAsteToolStripMenuItem", "Text", "Controls")
        InformazioniSullacquistToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "InformazioniSullacquistToolStripMenuItem", "Text", "Controls")
        InputImpalcatiToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "InputImpalcatiToolStripMenuItem", "Text", "Controls")
        InputParetiToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "InputParetiToolStripMenuItem", "Text", "Controls")
        ' InstallaGliAggiornamentiDi3DMacroToolStripMenuItem is filled from the
        ' ControllaOraToolStripMenuItem key, not from a key named after itself. Both items
        ' therefore show identical text whatever language is loaded.
        InstallaGliAggiornamentiDi3DMacroToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "ControllaOraToolStripMenuItem", "Text", "Controls")
        ItalianoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "ItalianoToolStripMenuItem", "Text", "Controls")
        ' Label2, Label3 and Label4 are looked up by their designer names like the other controls.
        ' Labels with other numbers are not assigned in this method.
        Label2.Text = lang3dm.Language.GetFromDictionary("MainForm", "Label2", "Text", "Controls")
        Label3.Text = lang3dm.Language.GetFromDictionary("MainForm", "Label3", "Text", "Controls")
        Label4.Text = lang3dm.Language.GetFromDictionary("MainForm", "Label4", "Text", "Controls")
        LegendaDeiColoriToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "LegendaDeiColoriToolStripMenuItem", "Text", "Controls")
        LinguaToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "LinguaToolStripMenuItem", "Text", "Controls")
        MaterialimuraturaToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "MaterialimuraturaToolStripMenuItem", "Text", "Controls")
        ' MaterialimuraturaToolStripMenuItem and MaterialiMuraturaToolStripMenuItem1 differ in the
        ' case of one letter as well as in the suffix. They are distinct controls read with
        ' distinct keys.
        MaterialiMuraturaToolStripMenuItem1.Text = lang3dm.Language.GetFromDictionary("MainForm", "MaterialiMuraturaToolStripMenuItem1", "Text", "Controls")
        MaterialiPerElementiAstaToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "MaterialiPerElementiAstaToolStripMenuItem", "Text", "Controls")
        ModalitàNormalToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "ModalitàNormalToolStripMenuItem", "Text", "Controls")
        ModelliRecentiToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "ModelliRecentiToolStripMenuItem", "Text", "Controls")
        ModelliThirdpartyToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "ModelliThirdpartyToolStripMenuItem", "Text", "Controls")
        ModelloCompletoPPDToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "ModelloCompletoPPDToolStripMenuItem", "Text", "Controls")
        ModelloComputaToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "ModelloComputaToolStripMenuItem", "Text", "Controls")
        ' ModiEFrequenzeToolStripMenuItem1 reads its own key here. The next line passes the same
        ' key for a second control.
        ModiEFrequenzeToolStripMenuItem1.Text = lang3dm.Language.GetFromDictionary("MainForm", "ModiEFrequenzeToolStripMenuItem1", "Text", "Controls")
        ' ToolStripMenuItem43 takes the ModiEFrequenzeToolStripMenuItem1 key, so this generically
        ' named item always shows the same caption as that menu entry. No key named
        ' ToolStripMenuItem43 is read.
        ToolStripMenuItem43.Text = lang3dm.Language.GetFromDictionary("MainForm", "ModiEFrequenzeToolStripMenuItem1", "Text", "Controls")
        ModificaArmaturaToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "ModificaArmaturaToolStripMenuItem", "Text", "Controls")
        mToolList.Text = lang3dm.Language.GetFromDictionary("MainForm", "mToolList", "Text", "Controls")
        MuratureToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "MuratureToolStripMenuItem", "Text", "Controls")
        MuratureToolStripMenuItem1.Text = lang3dm.Language.GetFromDictionary("MainForm", "MuratureToolStripMenuItem1", "Text", "Controls")
        NastriCAMToolStripMenuItem1.Text = lang3dm.Language.GetFromDictionary("MainForm", "NastriCAMToolStripMenuItem1", "Text", "Controls")
        NewToolStripButton.Text = lang3dm.Language.GetFromDictionary("MainForm", "NewToolStripButton", "Text", "Controls")
        ' When a control also has a tooltip, a second lookup with the same control key but
        ' "ToolTipText" as the third argument fills it. Text and tooltip are fetched separately,
        ' so either can change without the other. The same pattern appears for the Save button,
        ' Response, TabProperties, several ToolStripButtons and the status labels.
        NewToolStripButton.ToolTipText = lang3dm.Language.GetFromDictionary("MainForm", "NewToolStripButton", "ToolTipText", "Controls")
        NewToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "NewToolStripMenuItem", "Text", "Controls")
        ' WinForms limits the length of NotifyIcon.Text and throws ArgumentException when a longer
        ' string is assigned. A long translation for this key would stop the method at this line,
        ' and every caption after it would be left unchanged.
        NotifyIcon1.Text = lang3dm.Language.GetFromDictionary("MainForm", "NotifyIcon1", "Text", "Controls")
        NovitàDiQuestaVersioneDi3DMacroToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "NovitàDiQuestaVersioneDi3DMacroToolStripMenuItem", "Text", "Controls")
        OffsetLineaDiRiferimentoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "OffsetLineaDiRiferimentoToolStripMenuItem", "Text", "Controls")
        ' OldPlanBuilder and oldWallBuilder differ in the case of their first letter. Each key is
        ' written exactly as its field is spelled.
        OldPlanBuilder.Text = lang3dm.Language.GetFromDictionary("MainForm", "OldPlanBuilder", "Text", "Controls")
        oldWallBuilder.Text = lang3dm.Language.GetFromDictionary("MainForm", "oldWallBuilder", "Text", "Controls")
        OpenToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "OpenToolStripMenuItem", "Text", "Controls")
        OpzioniAvanzateToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "OpzioniAvanzateToolStripMenuItem", "Text", "Controls")
        OpzioniDellaMeshToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "OpzioniDellaMeshToolStripMenuItem", "Text", "Controls")
        OpzioniDiCalcoloToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "OpzioniDiCalcoloToolStripMenuItem", "Text", "Controls")
        OpzioniDiVisualizzazioneToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "OpzioniDiVisualizzazioneToolStripMenuItem", "Text", "Controls")
        OpzioniToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "OpzioniToolStripMenuItem", "Text", "Controls")
        OpzioniToolStripMenuItem1.Text = lang3dm.Language.GetFromDictionary("MainForm", "OpzioniToolStripMenuItem1", "Text", "Controls")
        ' OraToolStripMenuItem is a different key from ControllaOraToolStripMenuItem. Both are
        ' read independently and not shared.
        OraToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "OraToolStripMenuItem", "Text", "Controls")
        OrizzontaleToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "OrizzontaleToolStripMenuItem", "Text", "Controls")
        OutputToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "OutputToolStripMenuItem", "Text", "Controls")
        PannelloToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "PannelloToolStripMenuItem", "Text", "Controls")
        ParametriDelleAnalisiToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "ParametriDelleAnalisiToolStripMenuItem", "Text", "Controls")
        ParametriDToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "ParametriDToolStripMenuItem", "Text", "Controls")
        PareteToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "PareteToolStripMenuItem", "Text", "Controls")
        ' PareteToolStripMenuItem and PareteToolStripMenuItem2 are assigned, but a ...1 variant is
        ' not assigned in this method.
        PareteToolStripMenuItem2.Text = lang3dm.Language.GetFromDictionary("MainForm", "PareteToolStripMenuItem2", "Text", "Controls")
        PBElement.Text = lang3dm.Language.GetFromDictionary("MainForm", "PBElement", "Text", "Controls")
        PBParent1.Text = lang3dm.Language.GetFromDictionary("MainForm", "PBParent1", "Text", "Controls")
        PBParent2.Text = lang3dm.Language.GetFromDictionary("MainForm", "PBParent2", "Text", "Controls")
        PersianToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "PersianToolStripMenuItem", "Text", "Controls")
        PersonalizzazioneDelPuntiModelloToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "PersonalizzazioneDelPuntiModelloToolStripMenuItem", "Text", "Controls")
        ' PlanBuilderButton is assigned here and WallBuilderButton near the end of the block. Both
        ' follow the plain control-name key pattern.
        PlanBuilderButton.Text = lang3dm.Language.GetFromDictionary("MainForm", "PlanBuilderButton", "Text", "Controls")
        PortugueseToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "PortugueseToolStripMenuItem", "Text", "Controls")
        ProcessaZoneSimsicheDM2005ToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "ProcessaZoneSimsicheDM2005ToolStripMenuItem", "Text", "Controls")
        ProcessaZoneRalsalixDM2008ToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "ProcessaZoneRalsalixDM2008ToolStripMenuItem", "Text", "Controls")
        ProprietàToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "ProprietàToolStripMenuItem", "Text", "Controls")
        PushoverToolStripMenuItem1.Text = lang3dm.Language.GetFromDictionary("MainForm", "PushoverToolStripMenuItem1", "Text", "Controls")
        QuoteImpalcatiToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "QuoteImpalcatiToolStripMenuItem", "Text", "Controls")
        RecuperaBackupToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "RecuperaBackupToolStripMenuItem", "Text", "Controls")
        RemoveAllAttach.Text = lang3dm.Language.GetFromDictionary("MainForm", "RemoveAllAttach", "Text", "Controls")
        RemoveCustomeReinforceGFrames.Text = lang3dm.Language.GetFromDictionary("MainForm", "RemoveCustomeReinforceGFrames", "Text", "Controls")
        Response.Text = lang3dm.Language.GetFromDictionary("MainForm", "Response", "Text", "Controls")
        ' Response gets both properties, each from its own lookup with the same key.
        Response.ToolTipText = lang3dm.Language.GetFromDictionary("MainForm", "Response", "ToolTipText", "Controls")
        RigidoCompostoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "RigidoCompostoToolStripMenuItem", "Text", "Controls")
        RigidoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "RigidoToolStripMenuItem", "Text", "Controls")
        RimuoviElementoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "RimuoviElementoToolStripMenuItem", "Text", "Controls")
        ' The field RinforziToolStripMenuItems ends in "s", while its key is the singular
        ' RinforziToolStripMenuItem. The text shown comes from the singular entry.
        RinforziToolStripMenuItems.Text = lang3dm.Language.GetFromDictionary("MainForm", "RinforziToolStripMenuItem", "Text", "Controls")
        RiposizionaBarreDegliStrumentiToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "RiposizionaBarreDegliStrumentiToolStripMenuItem", "Text", "Controls")
        RipulisciLineeGuidaWBToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "RipulisciLineeGuidaWBToolStripMenuItem", "Text", "Controls")
        RispostaDellaTraveDiFondazioneToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "RispostaDellaTraveDiFondazioneToolStripMenuItem", "Text", "Controls")
        RispostaDellelementoSelezionatoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "RispostaDellelementoSelezionatoToolStripMenuItem", "Text", "Controls")
        ' RispostaDellelementoSelezionatoToolStripMenuItem and ...2 each have their own key, like
        ' the other numbered pairs.
        RispostaDellelementoSelezionatoToolStripMenuItem2.Text = lang3dm.Language.GetFromDictionary("MainForm", "RispostaDellelementoSelezionatoToolStripMenuItem2", "Text", "Controls")
        RispostaElementoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "RispostaElementoToolStripMenuItem", "Text", "Controls")
        RispostaGruppiDiElementiToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "RispostaGruppiDiElementiToolStripMenuItem", "Text", "Controls")
        RispostaNodoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "RispostaNodoToolStripMenuItem", "Text", "Controls")
        RisposToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "RisposToolStripMenuItem", "Text", "Controls")
        RispristinaNormativaToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "RispristinaNormativaToolStripMenuItem", "Text", "Controls")
        SalvaConNomeToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "SalvaConNomeToolStripMenuItem", "Text", "Controls")
        SalvaModelloPerIlDebugToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "SalvaModelloPerIlDebugToolStripMenuItem", "Text", "Controls")
        SalvaModelloToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "SalvaModelloToolStripMenuItem", "Text", "Controls")
        SalvaVistaToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "SalvaVistaToolStripMenuItem", "Text", "Controls")
        SaveAsToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "SaveAsToolStripMenuItem", "Text", "Controls")
        SaveHtmlToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "SaveHtmlToolStripMenuItem", "Text", "Controls")
        SaveToolStripButton.Text = lang3dm.Language.GetFromDictionary("MainForm", "SaveToolStripButton", "Text", "Controls")
        ' SaveToolStripButton gets its caption and its tooltip from the same control key, as
        ' NewToolStripButton does above.
        SaveToolStripButton.ToolTipText = lang3dm.Language.GetFromDictionary("MainForm", "SaveToolStripButton", "ToolTipText", "Controls")
        SaveToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "SaveToolStripMenuItem", "Text", "Controls")
        SbloccaECancellaTuttiIRisultatiToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "SbloccaECancellaTuttiIRisultatiToolStripMenuItem", "Text", "Controls")
        SbloccaModelloToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "SbloccaModelloToolStripMenuItem", "Text", "Controls")
        SchedaDiSintesiDellaVerificaRalsalixToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "SchedaDiSintesiDellaVerificaRalsalixToolStripMenuItem", "Text", "Controls")
        SelezionaPareteToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "SelezionaPareteToolStripMenuItem", "Text", "Controls")
        SelezionaPareteToolStripMenuItem2.Text = lang3dm.Language.GetFromDictionary("MainForm", "SelezionaPareteToolStripMenuItem2", "Text", "Controls")
        SettiInCaToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "SettiInCaToolStripMenuItem", "Text", "Controls")
        ' SettiInCaToolStripMenuItem and SettiInCaToolStripMenuItem1 are filled from separate
        ' keys.
        SettiInCaToolStripMenuItem1.Text = lang3dm.Language.GetFromDictionary("MainForm", "SettiInCaToolStripMenuItem1", "Text", "Controls")
        SezioniConFRPPerAstaToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "SezioniConFRPPerAstaToolStripMenuItem", "Text", "Controls")
        SezioniPerAstaToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "SezioniPerAstaToolStripMenuItem", "Text", "Controls")
        SezioniPerSolaioToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "SezioniPerSolaioToolStripMenuItem", "Text", "Controls")
        SezioniToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "SezioniToolStripMenuItem", "Text", "Controls")
        SolaiToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "SolaiToolStripMenuItem", "Text", "Controls")
        SolaiToolStripMenuItem1.Text = lang3dm.Language.GetFromDictionary("MainForm", "SolaiToolStripMenuItem1", "Text", "Controls")
        ' The entries beginning with "Solo" each read a key named after their own control. None of
        ' them shares a key with another control.
        Solo3DPToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "Solo3DPToolStripMenuItem", "Text", "Controls")
        SoloAsteToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "SoloAsteToolStripMenuItem", "Text", "Controls")
        SoloInterfacceToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "SoloInterfacceToolStripMenuItem", "Text", "Controls")
        SoloNLinksToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "SoloNLinksToolStripMenuItem", "Text", "Controls")
        SoloNodiToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "SoloNodiToolStripMenuItem", "Text", "Controls")
        SoloPannelliRigidToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "SoloPannelliRigidToolStripMenuItem", "Text", "Controls")
        SoloPannelliToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "SoloPannelliToolStripMenuItem", "Text", "Controls")
        SoloVincoliToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "SoloVincoliToolStripMenuItem", "Text", "Controls")
        SpanishToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "SpanishToolStripMenuItem", "Text", "Controls")
        SpinteDelleTerreToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "SpinteDelleTerreToolStripMenuItem", "Text", "Controls")
        ' SpintadelleTerreMenuItemDrop shares the SpinteDelleTerreToolStripMenuItem key. The
        ' field's spelling differs from the key, but only the key decides the text, so this
        ' drop-down entry always matches its menu item.
        SpintadelleTerreMenuItemDrop.Text = lang3dm.Language.GetFromDictionary("MainForm", "SpinteDelleTerreToolStripMenuItem", "Text", "Controls")

        StaticheToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "StaticheToolStripMenuItem", "Text", "Controls")
        StimaDiVulnerabilitàToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "StimaDiVulnerabilitàToolStripMenuItem", "Text", "Controls")
        StrumentiDiDebugToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "StrumentiDiDebugToolStripMenuItem", "Text", "Controls")
        StrutturaAdAlberoDelModelloToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "StrutturaAdAlberoDelModelloToolStripMenuItem", "Text", "Controls")
        TabProperties.Text = lang3dm.Language.GetFromDictionary("MainForm", "TabProperties", "Text", "Controls")
        ' TabProperties receives both its tab caption and its tooltip from the "TabProperties"
        ' key.
        TabProperties.ToolTipText = lang3dm.Language.GetFromDictionary("MainForm", "TabProperties", "ToolTipText", "Controls")

        TabulatiToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "TabulatiToolStripMenuItem", "Text", "Controls")
        TestColorMapPlotToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "TestColorMapPlotToolStripMenuItem", "Text", "Controls")
        TestFrameContenutoNellaTracciaToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "TestFrameContenutoNellaTracciaToolStripMenuItem", "Text", "Controls")
        ' The unqualified Text is the form's own caption. Its key is the literal "this", so the
        ' window title sits under that key in the MainForm section and not under the form's name.
        Text = lang3dm.Language.GetFromDictionary("MainForm", "this", "Text", "Controls")
        ToolsToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolsToolStripMenuItem", "Text", "Controls")
        ' ToolStrip12 is a whole tool strip and gets a Text entry like the items. It is the only
        ' strip assigned in this method.
        ToolStrip12.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStrip12", "Text", "Controls")
        ' The ToolStripButtonN entries follow the string order of their names, not numeric order:
        ' ToolStripButton3 comes after ToolStripButton29, and ToolStripButton4 after
        ' ToolStripButton39. This order helps only in finding a line, since reordering changes
        ' nothing.
        ToolStripButton11.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton11", "Text", "Controls")
        ToolStripButton12.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton12", "Text", "Controls")
        ToolStripButton12.ToolTipText = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton12", "ToolTipText", "Controls")
        ToolStripButton13.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton13", "Text", "Controls")
        ToolStripButton14.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton14", "Text", "Controls")
        ToolStripButton15.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton15", "Text", "Controls")
        ToolStripButton16.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton16", "Text", "Controls")
        ToolStripButton17.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton17", "Text", "Controls")
        ToolStripButton18.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton18", "Text", "Controls")
        ToolStripButton19.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton19", "Text", "Controls")
        ToolStripButton20.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton20", "Text", "Controls")
        ToolStripButton20.ToolTipText = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton20", "ToolTipText", "Controls")
        ToolStripButton21.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton21", "Text", "Controls")
        ToolStripButton21.ToolTipText = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton21", "ToolTipText", "Controls")
        ToolStripButton22.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton22", "Text", "Controls")
        ToolStripButton22.ToolTipText = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton22", "ToolTipText", "Controls")
        ToolStripButton23.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton23", "Text", "Controls")
        ToolStripButton24.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton24", "Text", "Controls")
        ToolStripButton25.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton25", "Text", "Controls")
        ToolStripButton26.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton26", "Text", "Controls")
        ToolStripButton27.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton27", "Text", "Controls")
        ToolStripButton28.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton28", "Text", "Controls")
        ToolStripButton29.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton29", "Text", "Controls")
        ' ToolStripButton3 is one of the buttons whose caption and tooltip are both set. Most of
        ' the other numbered buttons get only Text.
        ToolStripButton3.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton3", "Text", "Controls")
        ToolStripButton3.ToolTipText = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton3", "ToolTipText", "Controls")
        ToolStripButton30.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton30", "Text", "Controls")
        ToolStripButton31.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton31", "Text", "Controls")
        ToolStripButton32.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton32", "Text", "Controls")
        ToolStripButton33.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton33", "Text", "Controls")
        ToolStripButton34.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton34", "Text", "Controls")
        ToolStripButton35.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton35", "Text", "Controls")
        ToolStripButton36.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton36", "Text", "Controls")
        ToolStripButton37.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton37", "Text", "Controls")
        ToolStripButton37.ToolTipText = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton37", "ToolTipText", "Controls")
        ToolStripButton38.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton38", "Text", "Controls")
        ToolStripButton38.ToolTipText = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton38", "ToolTipText", "Controls")
        ToolStripButton39.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton39", "Text", "Controls")
        ToolStripButton4.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton4", "Text", "Controls")
        ToolStripButton40.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton40", "Text", "Controls")
        ToolStripButton41.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton41", "Text", "Controls")
        ToolStripButton42.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton42", "Text", "Controls")
        ToolStripButton43.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton43", "Text", "Controls")
        ToolStripButton44.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton44", "Text", "Controls")
        ToolStripButton45.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton45", "Text", "Controls")
        ToolStripButton46.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton46", "Text", "Controls")
        ToolStripButton47.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton47", "Text", "Controls")
        ToolStripButton48.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton48", "Text", "Controls")
        ToolStripButton48.ToolTipText = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton48", "ToolTipText", "Controls")
        ToolStripButton49.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton49", "Text", "Controls")
        ToolStripButton5.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton5", "Text", "Controls")
        ToolStripButton50.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton50", "Text", "Controls")
        ToolStripButton51.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton51", "Text", "Controls")
        ToolStripButton51.ToolTipText = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton51", "ToolTipText", "Controls")
        ToolStripButton52.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton52", "Text", "Controls")
        ToolStripButton53.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton53", "Text", "Controls")
        ToolStripButton55.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton55", "Text", "Controls")
        ToolStripButton56.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton56", "Text", "Controls")
        ToolStripButton57.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton57", "Text", "Controls")
        ToolStripButton58.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton58", "Text", "Controls")
        ToolStripButton59.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton59", "Text", "Controls")
        ToolStripButton6.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton6", "Text", "Controls")
        ToolStripButton60.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton60", "Text", "Controls")
        ToolStripButton61.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton61", "Text", "Controls")
        ToolStripButton62.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton62", "Text", "Controls")
        ToolStripButton63.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton63", "Text", "Controls")
        ToolStripButton64.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton64", "Text", "Controls")
        ToolStripButton65.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton65", "Text", "Controls")
        ToolStripButton67.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton67", "Text", "Controls")
        ToolStripButton69.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton69", "Text", "Controls")
        ToolStripButton7.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton7", "Text", "Controls")
        ' ToolStripButton8 receives only a tooltip. Its Text property is not assigned in this
        ' method, so it keeps whatever value it already had.
        ToolStripButton8.ToolTipText = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton8", "ToolTipText", "Controls")
        ToolStripButton9.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton9", "Text", "Controls")
        ' This sets the drop-down button's own caption. The retitling of its last list entry near
        ' the top uses a different section and key and is independent of this line.
        ToolStripDropDownButton1.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripDropDownButton1", "Text", "Controls")
        ToolStripDropDownButton3.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripDropDownButton3", "Text", "Controls")
        ToolStripDropDownButton4.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripDropDownButton4", "Text", "Controls")
        ToolStripDropDownButton5.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripDropDownButton5", "Text", "Controls")
        ToolStripDropDownButton6.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripDropDownButton6", "Text", "Controls")
        ToolStripLabel1.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripLabel1", "Text", "Controls")
        ' ToolStripLabel3 is the only label filled from the MouseModeManager3DM section. It uses
        ' the two-argument overload with a message key, so its text follows that message and not a
        ' MainForm control entry.
        ToolStripLabel3.Text = lang3dm.Language.GetFromDictionary("MouseModeManager3DM", "MouseModeManager3DM_Msg001")
        ' The ToolStripLabelN entries again follow string order (ToolStripLabel2 after
        ' ToolStripLabel19). ToolStripLabel3 is the one taken out of the sequence, just above.
        ToolStripLabel10.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripLabel10", "Text", "Controls")
        ToolStripLabel11.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripLabel11", "Text", "Controls")
        ToolStripLabel12.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripLabel12", "Text", "Controls")
        ToolStripLabel13.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripLabel13", "Text", "Controls")
        ToolStripLabel14.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripLabel14", "Text", "Controls")
        ToolStripLabel15.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripLabel15", "Text", "Controls")
        ToolStripLabel16.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripLabel16", "Text", "Controls")
        ToolStripLabel17.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripLabel17", "Text", "Controls")
        ToolStripLabel18.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripLabel18", "Text", "Controls")
        ToolStripLabel19.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripLabel19", "Text", "Controls")
        ToolStripLabel2.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripLabel2", "Text", "Controls")
        ToolStripLabel20.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripLabel20", "Text", "Controls")
        ToolStripLabel21.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripLabel21", "Text", "Controls")
        ToolStripLabel4.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripLabel4", "Text", "Controls")
        ToolStripLabel5.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripLabel5", "Text", "Controls")
        ToolStripLabel8.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripLabel8", "Text", "Controls")
        ToolStripLabel9.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripLabel9", "Text", "Controls")
        ' The ToolStripMenuItemN entries are sorted the same way: ToolStripMenuItem10 through
        ' ToolStripMenuItem19 come before ToolStripMenuItem2.
        ToolStripMenuItem1.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripMenuItem1", "Text", "Controls")
        ToolStripMenuItem10.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripMenuItem10", "Text", "Controls")
        ToolStripMenuItem11.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripMenuItem11", "Text", "Controls")
        ToolStripMenuItem12.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripMenuItem12", "Text", "Controls")
        ToolStripMenuItem13.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripMenuItem13", "Text", "Controls")
        ToolStripMenuItem14.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripMenuItem14", "Text", "Controls")
        ToolStripMenuItem15.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripMenuItem15", "Text", "Controls")
        ToolStripMenuItem16.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripMenuItem16", "Text", "Controls")
        ToolStripMenuItem17.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripMenuItem17", "Text", "Controls")
        ToolStripMenuItem18.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripMenuItem18", "Text", "Controls")
        ToolStripMenuItem19.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripMenuItem19", "Text", "Controls")
        ToolStripMenuItem2.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripMenuItem2", "Text", "Controls")
        ToolStripMenuItem20.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripMenuItem20", "Text", "Controls")
        ToolStripMenuItem21.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripMenuItem21", "Text", "Controls")
        ToolStripMenuItem23.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripMenuItem23", "Text", "Controls")
        ToolStripMenuItem24.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripMenuItem24", "Text", "Controls")
        ToolStripMenuItem25.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripMenuItem25", "Text", "Controls")
        ToolStripMenuItem26.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripMenuItem26", "Text", "Controls")
        ToolStripMenuItem27.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripMenuItem27", "Text", "Controls")
        ToolStripMenuItem28.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripMenuItem28", "Text", "Controls")
        ToolStripMenuItem3.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripMenuItem3", "Text", "Controls")
        ToolStripMenuItem30.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripMenuItem30", "Text", "Controls")
        ToolStripMenuItem4.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripMenuItem4", "Text", "Controls")
        ToolStripMenuItem5.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripMenuItem5", "Text", "Controls")
        ToolStripMenuItem6.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripMenuItem6", "Text", "Controls")
        ToolStripMenuItem7.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripMenuItem7", "Text", "Controls")
        ToolStripMenuItem8.Text = "Stampa storico versioni"
        ToolStripMenuItem9.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripMenuItem9", "Text", "Controls")
        ToolStripMenuItem_DebugBtn_temp.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripMenuItem_DebugBtn_temp", "Text", "Controls")
        ToolStripMenuItemSismaBonus.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripMenuItemSismaBonus", "Text", "Controls")
        ' ToolStripSplitButton1 and, further down, ToolStripTextBox1 get only a tooltip. For the
        ' text box, leaving Text alone means that whatever it currently contains is not replaced
        ' on each call.
        ToolStripSplitButton1.ToolTipText = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripSplitButton1", "ToolTipText", "Controls")
        ToolStripSplitButton2.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripSplitButton2", "Text", "Controls")
        ' The status-bar labels 3 and 4 get text and tooltip, while labels 5, 7 and 9 get text
        ' only. Each is read from its own key.
        ToolStripStatusLabel3.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripStatusLabel3", "Text", "Controls")
        ToolStripStatusLabel3.ToolTipText = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripStatusLabel3", "ToolTipText", "Controls")
        ToolStripStatusLabel4.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripStatusLabel4", "Text", "Controls")
        ToolStripStatusLabel4.ToolTipText = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripStatusLabel4", "ToolTipText", "Controls")
        ToolStripStatusLabel5.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripStatusLabel5", "Text", "Controls")
        ToolStripStatusLabel7.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripStatusLabel7", "Text", "Controls")
        ToolStripStatusLabel9.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripStatusLabel9", "Text", "Controls")
        ' Only the tooltip is assigned, so the contents of the text box survive every call to this
        ' method.
        ToolStripTextBox1.ToolTipText = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripTextBox1", "ToolTipText", "Controls")
        TurkishToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "TurkishToolStripMenuItem", "Text", "Controls")
        UtenteAvanzatoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "UtenteAvanzatoToolStripMenuItem", "Text", "Controls")
        UtenteNormaleToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "UtenteNormaleToolStripMenuItem", "Text", "Controls")
        VerificaGliScarichiDeiSolaiToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "VerificaGliScarichiDeiSolaiToolStripMenuItem", "Text", "Controls")
        VerificheATaglioToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "VerificheATaglioToolStripMenuItem", "Text", "Controls")
        VerificheFuoriPianoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "VerificheFuoriPianoToolStripMenuItem", "Text", "Controls")
        VerticaleToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "VerticaleToolStripMenuItem", "Text", "Controls")
        VincolaAUnaQuotaToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "VincolaAUnaQuotaToolStripMenuItem", "Text", "Controls")
        VistaAssonometricaStandardToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "VistaAssonometricaStandardToolStripMenuItem", "Text", "Controls")
        VistaAssonometricaStardard2ToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "VistaAssonometricaStardard2ToolStripMenuItem", "Text", "Controls")
        VisteSalvateToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "VisteSalvateToolStripMenuItem", "Text", "Controls")
        VisteToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "VisteToolStripMenuItem", "Text", "Controls")
        VisualizzaCarichiToolStripMenuItem1.Text = lang3dm.Language.GetFromDictionary("MainForm", "VisualizzaCarichiToolStripMenuItem1", "Text", "Controls")
        WallBuilderButton.Text = lang3dm.Language.GetFromDictionary("MainForm", "WallBuilderButton", "Text", "Controls")
        ZedGraphToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "ZedGraphToolStripMenuItem", "Text", "Controls")
        ZoomTuttoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "ZoomTuttoToolStripMenuItem", "Text", "Controls")

        '----------------------------------
        '-------- module geotecnico -------
        '--------------------------------
        Terreni.Text = lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg015")
        ' Terreni, Stratigrafie, the geotechnical options item and VerificheGeotecniche read
        ' numbered ModelGeo messages through the two-argument overload, not MainForm control keys.
        ' Their captions therefore change whenever those module messages change.
        ' VerificheGeotecniche uses Msg003 and not the next number after the 015 to 017 run.
        Stratigrafie.Text = lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg016")
        OpzioniGeotecnicheToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg017")
        VerificheGeotecniche.Text = lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg003")

        ' The four manual entries return to the ordinary MainForm control-key pattern, one key per
        ' item.
        ManualeUtenteToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "ManualeUtenteToolStripMenuItem", "Text", "Controls")
        ManualeUtenteModuloGeotecnicoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "ManualeUtenteModuloGeotecnicoToolStripMenuItem", "Text", "Controls")
        ManualeTeoricoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "ManualeTeoricoToolStripMenuItem", "Text", "Controls")
        ManualeTeoricoModuloGeotecnicoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "ManualeTeoricoModuloGeotecnicoToolStripMenuItem", "Text", "Controls")

        VerificheStaticheToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "VerificheStaticheToolStripMenuItem", "Text", "Controls")


        ' These labels are assigned after the main sorted block, not in their alphabetical place.
        ' Position does not change the outcome.
        ToolStripLabel23.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripLabel23", "Text", "Controls")
        ToolStripLabelMaschiFless.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripLabelMaschiFless", "Text", "Controls")
        ToolStripLabelMaschiTaglio.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripLabelMaschiTaglio", "Text", "Controls")
        ' ReinforcementFastInputMenuItem borrows the Title entry of the frmSetFastReinforcement
        ' section, and "..." is appended in code. If that title is "X", the menu item reads
        ' "X...", and a title that already ends in an ellipsis would show six dots.
        ReinforcementFastInputMenuItem.Text = lang3dm.Language.GetFromDictionary("frmSetFastReinforcement", "Title", "Text", "Controls") & "..."
        ' Among the MainForm keys, this is the only one whose text gets "..." appended in code.
        ' Its dictionary entry is shown with the three dots added after it.
        AggiornaModelloComputazionaleToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "AggiornaModelloComputazionaleToolStripMenuItem", "Text", "Controls") & "..."

        'TEMI
        TemaToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "TemaToolStripMenuItem", "Text", "Controls")
        ' Only the captions of the theme items change here. Their Checked state and the active
        ' theme are not touched by this method.
        TemaScuroToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "TemaScuroToolStripMenuItem", "Text", "Controls")
        TemaChiaroToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("MainForm", "TemaChiaroToolStripMenuItem", "Text", "Controls")

        'Barra frame da measures
        ToolStripMenuItemFrameShearChecks.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripMenuItemFrameShearChecks", "Text", "Controls")

        'Info nodi coincidenti
        InfoToolStripMenuItem1.Text = lang3dm.Language.GetFromDictionary("MainForm", "InfoToolStripMenuItem1", "Text", "Controls")

        'Info nodi da measures
        ToolStripButton_NodeChecks.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton_NodeChecks", "Text", "Controls")
        ' ToolStripMenuItemFrmNodiChecks reuses the ToolStripButton_NodeChecks key, so the menu
        ' item and the toolbar button on the previous line always carry identical text.
        ToolStripMenuItemFrmNodiChecks.Text = lang3dm.Language.GetFromDictionary("MainForm", "ToolStripButton_NodeChecks", "Text", "Controls")

        ' RigeneraTutto runs last, so it sees every caption set above. When FileOnLoading is True
        ' the method ends here without regenerating, although all texts have already been updated.
        ' The arguments False and True are the same on every call.
        If Not FileOnLoading Then RigeneraTutto(False, True)
    End Sub
End Class
