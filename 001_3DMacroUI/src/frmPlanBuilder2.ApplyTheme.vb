' Replaces the plan-builder form's icons with those of the current ColorManagement theme at run
' time. It swaps the images on toolbar buttons, menu items, drop-down buttons and status labels,
' and refreshes image members that other code of the form reads later. ApplyTheme returns at once
' when custom theming is off. Otherwise it reads the theme once and takes every image from that
' one instance. Only after all the icons are set does it theme the form and its two context menus,
' inside a Try that logs failures. Every statement sets a WinForms item property, so the method
' belongs on the thread that owns the form.
Imports ThemeManagementUI
Imports BaseLyr


Partial Public Class frmPlanBuilder2
    Inherits ThemeManagementUI.FormBase


    ''' <summary>
    ''' Replaces the designer images of the form's toolstrip, menu and status items with the current
    ''' theme's icons, then applies the theme to the form and its two context menus. Each call
    ''' reassigns every listed image, so an image that other code put on one of these items is
    ''' overwritten when this runs again. An item not listed here keeps its designer image, so a new
    ''' toolstrip or menu item needs its own pair of lines here.
    ''' </summary>
    Public Sub ApplyTheme()
        ' When the custom theme is off, nothing is touched, not even the form and context-menu
        ' theming at the end. Images set by an earlier call are not reverted either: with the flag
        ' turned off, later calls leave the last theme icons in place.
        If ColorManagement.ApplyCustomTheme = False Then Return

        ' Read once, so every icon below comes from the same Theme instance even if
        ' ColorManagement.Theme is replaced while this runs. If it is Nothing, the first property
        ' read on the next line throws before any image has been changed.
        Dim tema As ThemeManagementUI.Theme = ColorManagement.Theme
        ' These four items get their theme images without ImageTransparentColor being cleared
        ' first, unlike nearly every item further down, so whatever transparency setting they
        ' carry is left as it is. Close_Icon_16 is also read for
        ' ChiudiLEditorDiImpalcatoToolStripMenuItem and AnnullaTuttiToolStripMenuItem, so a change
        ' to that property reaches all three close icons.
        MinimizeButton.Image = tema.Minimize_Icon_16
        MaximizeButton.Image = tema.Maximize_Icon_16
        CloseButton.Image = tema.Close_Icon_16
        ' Grid reads Scale_Icon_16, not Grid_Icon_16, which ToolStripButton7 and
        ' GrigliaSempliceToolStripMenuItem read. Changing either of those two theme properties
        ' leaves the other side's icon as it was.
        Grid.Image = tema.Scale_Icon_16
        ' These members only hold images; no control is given them in this method. Code that reads
        ' them afterwards gets the theme images. A control that was already given an earlier value
        ' of one of them keeps that earlier image until it is assigned again.
        CamImage = tema.Cam_Icon_16
        ' Each No...Image member reads a theme property whose name contains Region, while its
        ' partner (CamImage, FibersImage, MasonrySeelImage, ArmoxImage) reads an Icon property.
        ' Code that switches between the two images of a pair therefore gets both from the same
        ' theme instance read above.
        NoCamImage = tema.NoCamRegion
        NoFibersImage = tema.NoFiberRegion_16
        FibersImage = tema.Trame_Icon_16
        ' UnitsImage and ToolStripDropDownButton2 both read UnitadiMis_Icon_16, so the stored
        ' image and that drop-down button's icon follow the same theme value.
        UnitsImage = tema.UnitadiMis_Icon_16
        NoMasonrySeelImage = tema.NoMasonrySteelRegion_16
        MasonrySeelImage = tema.MuroArmato_Icon_16
        NoArmoxImage = tema.NoArmoxRegion_16
        ArmoxImage = tema.Armox_Icon_16

        ' In Visual Basic, Nothing for a Color is Color.Empty, so no pixel colour counts as
        ' transparent and the theme icon is drawn with all its pixels and its own alpha. Without
        ' this, a transparent key set in the designer (such as magenta) would be cut out of the
        ' theme icon wherever that colour appears. Every item below clears it the same way before
        ' taking its theme image.
        ToolStripLabel1.ImageTransparentColor = Nothing
        ' Each item from here on takes the same two statements: clear ImageTransparentColor, then
        ' assign Image. That pair is the pattern to copy when an item is added. Leaving out the
        ' first statement keeps the designer's transparent colour, as happens with the two Info
        ' entries near the end.
        ToolStripLabel1.Image = tema.Sol_Icon_16
        ToolStripButton3.ImageTransparentColor = Nothing
        ToolStripButton3.Image = tema.SolUp_Icon_16
        ToolStripButton4.ImageTransparentColor = Nothing
        ' The _22 icons here and on several items below sit next to _16 ones. With the
        ' ToolStripItem default ImageScaling of SizeToFit, each is drawn at the owning strip's
        ' ImageScalingSize, 16x16 by default. A 22-pixel icon is then shrunk to about 0.73 of its
        ' size (16 / 22). An item whose ImageScaling is None draws it at the full 22 pixels.
        ToolStripButton4.Image = tema.SolDown_Icon_22
        ToolStripButton10.ImageTransparentColor = Nothing
        ' ToolStripMenuItem51 reads SolCopy_Icon_22, while RicopiaAlleAltreQuoteToolStripMenuItem1
        ' further down reads SolCopy_Icon_16. The two copy entries take separate theme properties
        ' and can drift apart if only one property is changed.
        ToolStripButton10.Image = tema.SolAdd_Icon_22
        ToolStripMenuItem51.ImageTransparentColor = Nothing
        ToolStripMenuItem51.Image = tema.SolCopy_Icon_22

        ' ToolStripLabel3 and the previous and next buttons beside it all read _16 properties.
        ' With the strip at its default 16x16 ImageScalingSize, none of these three icons is
        ' rescaled.
        ToolStripLabel3.ImageTransparentColor = Nothing
        ToolStripLabel3.Image = tema.Parete_Icon_16
        ToolStripButton6.ImageTransparentColor = Nothing
        ToolStripButton6.Image = tema.PrevParete_Icon_16
        ToolStripButton8.ImageTransparentColor = Nothing
        ToolStripButton8.Image = tema.NextParete_Icon_16
        ' The item named only ToolStripButton is the single reader of Help_Icon_16 in this method,
        ' so that property affects this one item.
        ToolStripButton.ImageTransparentColor = Nothing
        ToolStripButton.Image = tema.Help_Icon_16

        ToolStripDropDownButton5.ImageTransparentColor = Nothing
        ' ToolStripDropDownButton5 and ToolStripButton1 both take img8_Icon_16, so a change to one
        ' icon should be made to both.
        ToolStripDropDownButton5.Image = tema.img8_Icon_16
        ToolStripButton1.ImageTransparentColor = Nothing
        ToolStripButton1.Image = tema.img8_Icon_16
        ' Several of these toolbar properties are also read for menu entries below. Modify_Icon_16
        ' goes to EditaGliOggettiSelezionatiToolStripMenuItem. Paste_Icon_16 goes to
        ' FormatoToolStripMenuItem, IncollaDettagliArmaturaToolStripMenuItem and
        ' ToolStripMenuItem17. Grid_Icon_16 goes to GrigliaSempliceToolStripMenuItem, and
        ' Ruler_Icon_16 to MisuraDistanzaToolStripMenuItem. Changing any of them changes those
        ' menu icons too.
        ToolStripButton9.ImageTransparentColor = Nothing
        ToolStripButton9.Image = tema.Modify_Icon_16
        ToolStripButton2.ImageTransparentColor = Nothing
        ToolStripButton2.Image = tema.Paste_Icon_16
        ToolStripButton7.ImageTransparentColor = Nothing
        ToolStripButton7.Image = tema.Grid_Icon_16
        ToolStripButton16.ImageTransparentColor = Nothing
        ToolStripButton16.Image = tema.Ruler_Icon_16
        ToolStripSplitButton2.ImageTransparentColor = Nothing
        ' The undo and redo buttons use Undo_Icon_16 and Redo_Icon_16, the same properties as
        ' UndoToolStripMenuItem and RedoToolStripMenuItem further down. Changing the property on
        ' one side only makes the toolbar and the menu differ.
        ToolStripSplitButton2.Image = tema.Undo_Icon_16
        RedoToolStripSplitButton.ImageTransparentColor = Nothing
        RedoToolStripSplitButton.Image = tema.Redo_Icon_16

        ' ApplyFondaz_Icon_16 is read again for ToolStripMenuItem65 near the end, so this
        ' drop-down button and that menu entry share one icon source.
        ToolStripDropDownButton4.ImageTransparentColor = Nothing
        ToolStripDropDownButton4.Image = tema.ApplyFondaz_Icon_16

        ToolStripDropDownButton2.ImageTransparentColor = Nothing
        ToolStripDropDownButton2.Image = tema.UnitadiMis_Icon_16

        ' TornaA3D, PassaAPlan and PassaAWall all read _16 icons. PassaAWall's WallBuilder_Icon_16
        ' is also read for PareteToolStripMenuItem and MostraParetiAdiacentiToolStripMenuItem.
        TornaA3D.ImageTransparentColor = Nothing
        TornaA3D.Image = tema.Geometrical_Icon_16

        ' Most drawing commands in this block read unsuffixed icons, or DrawWall_Icon_22 for the
        ' first. The matching menu entries further down read the _16 variants, for example
        ' AperturaToolStripMenuItem with DrawApertura_Icon_16 against DrawApertura_Icon here.
        ' Resizing one family of icons in the theme does not touch the other.
        PL_WB_LineaDiPiantaToolStripMenuItem.ImageTransparentColor = Nothing
        PL_WB_LineaDiPiantaToolStripMenuItem.Image = tema.DrawWall_Icon_22
        PB_MuroRettMenuItem.ImageTransparentColor = Nothing
        PB_MuroRettMenuItem.Image = tema.DrawWallRect_Icon
        PB_SolaioPolToolStripMenuItem.ImageTransparentColor = Nothing
        PB_SolaioPolToolStripMenuItem.Image = tema.DrawSolPol_Icon
        PB_WB_AperturaMenuItem.ImageTransparentColor = Nothing
        PB_WB_AperturaMenuItem.Image = tema.DrawApertura_Icon
        PB_WB_AstaToolStripMenuItem.ImageTransparentColor = Nothing
        PB_WB_AstaToolStripMenuItem.Image = tema.DrawTrave_Icon
        PB_WB_PilastroToolStripMenuItem.ImageTransparentColor = Nothing
        PB_WB_PilastroToolStripMenuItem.Image = tema.DrawPilastro_Icon
        PB_WB_ToolStripMenuItem22.ImageTransparentColor = Nothing
        PB_WB_ToolStripMenuItem22.Image = tema.DrawTelaio_Icon
        WB_CerottoToolStripMenuItem.ImageTransparentColor = Nothing
        WB_CerottoToolStripMenuItem.Image = tema.DrawCerotto_Icon
        WB_LineaDiTaglioToolStripMenuItem.ImageTransparentColor = Nothing
        WB_LineaDiTaglioToolStripMenuItem.Image = tema.DrawLineaDiTaglio_Icon
        PBSolaioRettToolStripMenuItem.ImageTransparentColor = Nothing
        PBSolaioRettToolStripMenuItem.Image = tema.DrawSolaio_Icon
        WB_ReinforceDamageButton.ImageTransparentColor = Nothing
        WB_ReinforceDamageButton.Image = tema.DrawReinf_Icon
        PassaAPlan.ImageTransparentColor = Nothing
        PassaAPlan.Image = tema.PlanBuilder_Icon_16
        PassaAWall.ImageTransparentColor = Nothing
        PassaAWall.Image = tema.WallBuilder_Icon_16
        ' PB_CornerToolStripMenuItem reads DrawCorner_Icon. ToolStripButton12 beside it reads
        ' Corner_Icon_16, the property shared by the other corner entries such as
        ' CornerToolStripMenuItem, tdmiCorners, ToolStripMenuItem47 and ToolStripMenuItem57.
        PB_CornerToolStripMenuItem.ImageTransparentColor = Nothing
        PB_CornerToolStripMenuItem.Image = tema.DrawCorner_Icon
        ToolStripButton12.ImageTransparentColor = Nothing
        ToolStripButton12.Image = tema.Corner_Icon_16

        ' Status-strip labels take their images the same way as buttons and menu items, including
        ' the cleared transparent colour.
        ToolStripStatusLabelElement.ImageTransparentColor = Nothing
        ToolStripStatusLabelElement.Image = tema.img19_Icon_16

        ' AggiornaIlModelloESalvaToolStripMenuItem reads Save_Icon_16, while
        ' AggiornaIlModelloToolStripMenuItem near the end reads Rotate_Icon_16. The
        ' update-and-save entry and the plain update entry therefore take different icons.
        AggiornaIlModelloESalvaToolStripMenuItem.ImageTransparentColor = Nothing
        AggiornaIlModelloESalvaToolStripMenuItem.Image = tema.Save_Icon_16
        ChiudiLEditorDiImpalcatoToolStripMenuItem.ImageTransparentColor = Nothing
        ChiudiLEditorDiImpalcatoToolStripMenuItem.Image = tema.Close_Icon_16
        ControlloDelModelloToolStripMenuItem.ImageTransparentColor = Nothing
        ControlloDelModelloToolStripMenuItem.Image = tema.PlanSetting_Icon_16

        UndoToolStripMenuItem.ImageTransparentColor = Nothing
        UndoToolStripMenuItem.Image = tema.Undo_Icon_16
        RedoToolStripMenuItem.ImageTransparentColor = Nothing
        RedoToolStripMenuItem.Image = tema.Redo_Icon_16
        ' CopyToolStripMenuItem and PasteToolStripMenuItem read the unsuffixed Copy_Icon and
        ' Paste_Icon, while the toolbar's ToolStripButton2 reads Paste_Icon_16. The menu paste
        ' icon and the toolbar paste icon come from different properties.
        CutToolStripMenuItem.ImageTransparentColor = Nothing
        CutToolStripMenuItem.Image = tema.Cut_Icon_16
        CopyToolStripMenuItem.ImageTransparentColor = Nothing
        CopyToolStripMenuItem.Image = tema.Copy_Icon
        PasteToolStripMenuItem.ImageTransparentColor = Nothing
        PasteToolStripMenuItem.Image = tema.Paste_Icon
        RicopiaAlleAltreQuoteToolStripMenuItem1.ImageTransparentColor = Nothing
        RicopiaAlleAltreQuoteToolStripMenuItem1.Image = tema.SolCopy_Icon_16
        CancellaToolStripMenuItem.ImageTransparentColor = Nothing
        ' Delete_Icon has no size suffix and is used for every Elimina entry and the other delete
        ' items in this method. Changing it to a sized variant means editing each of those lines.
        CancellaToolStripMenuItem.Image = tema.Delete_Icon
        ' SelectAllToolStripMenuItem reads img21_Icon_16. TuttoToolStripMenuItem reads
        ' CopyAllObj_Icon_16, the same property given to NessunFiltroToolStripMenuItem, both
        ' VisualizzaTutto entries and ToolStripMenuItem27.
        SelectAllToolStripMenuItem.ImageTransparentColor = Nothing
        SelectAllToolStripMenuItem.Image = tema.img21_Icon_16
        TuttoToolStripMenuItem.ImageTransparentColor = Nothing
        TuttoToolStripMenuItem.Image = tema.CopyAllObj_Icon_16
        ' The clear, invert and extend selection commands each read their own Select... property.
        ' None of the three is read again in this method.
        CancellaSelezioneToolStripMenuItem.ImageTransparentColor = Nothing
        CancellaSelezioneToolStripMenuItem.Image = tema.SelectDelete_Icon_16
        InvertiSelezioneToolStripMenuItem.ImageTransparentColor = Nothing
        InvertiSelezioneToolStripMenuItem.Image = tema.SelectInverse_Icon_16
        EstendiSelezioneToolStripMenuItem1.ImageTransparentColor = Nothing
        EstendiSelezioneToolStripMenuItem1.Image = tema.SelectExtend_Icon_16
        ' Filter_Icon is read for InBaseAlTipoToolStripMenuItem, ToolStripMenuItem30 and
        ' ToolStripDropDownButton3, so the filter drop-down button and these menu entries show one
        ' icon. VisualizzaComeInattiviToolStripMenuItem reads the separate FilterClear_Icon.
        InBaseAlTipoToolStripMenuItem.ImageTransparentColor = Nothing
        InBaseAlTipoToolStripMenuItem.Image = tema.Filter_Icon
        LineeGuidaToolStripMenuItem3.ImageTransparentColor = Nothing
        LineeGuidaToolStripMenuItem3.Image = tema.DrawLineeGuida_Icon_16
        ' sm_node is unsuffixed. It is the points icon here and for PuntiToolStripMenuItem3,
        ' ToolStripMenuItem48 and PuntiToolStripMenuItem1 below. Punti0ToolStripMenuItem reads
        ' MasterPoint_Icon_16 instead.
        PuntiToolStripMenuItem.ImageTransparentColor = Nothing
        PuntiToolStripMenuItem.Image = tema.sm_node
        LineeDiPiantaToolStripMenuItem1.ImageTransparentColor = Nothing
        LineeDiPiantaToolStripMenuItem1.Image = tema.DrawWall_Icon_16
        SolaiToolStripMenuItem1.ImageTransparentColor = Nothing
        SolaiToolStripMenuItem1.Image = tema.DrawSolaio_Icon_16
        AmmorsamentiDangoloToolStripMenuItem1.ImageTransparentColor = Nothing
        AmmorsamentiDangoloToolStripMenuItem1.Image = tema.Corner_Icon_16
        NessunFiltroToolStripMenuItem.ImageTransparentColor = Nothing
        NessunFiltroToolStripMenuItem.Image = tema.CopyAllObj_Icon_16
        ToolStripMenuItem30.ImageTransparentColor = Nothing
        ToolStripMenuItem30.Image = tema.Filter_Icon

        ToolStripDropDownButton3.ImageTransparentColor = Nothing
        ToolStripDropDownButton3.Image = tema.Filter_Icon

        ' From here down are element-type entries that recur across several menus: guide lines,
        ' points, plan lines, beams, foundations, floors and columns. Within each of these groups
        ' every entry reads one shared _16 property. Changing that property changes the type's
        ' icon in all of those entries at once.
        LineeGuidaToolStripMenuItem4.ImageTransparentColor = Nothing
        LineeGuidaToolStripMenuItem4.Image = tema.DrawLineeGuida_Icon_16
        LineeGuidaToolStripMenuItem_.ImageTransparentColor = Nothing
        LineeGuidaToolStripMenuItem_.Image = tema.DrawLineeGuida_Icon_16
        LineeGuidaToolStripMenuItem2.ImageTransparentColor = Nothing
        LineeGuidaToolStripMenuItem2.Image = tema.DrawLineeGuida_Icon_16
        PuntiToolStripMenuItem3.ImageTransparentColor = Nothing
        PuntiToolStripMenuItem3.Image = tema.sm_node
        ToolStripMenuItem48.ImageTransparentColor = Nothing
        ToolStripMenuItem48.Image = tema.sm_node
        LineeDiPiantaToolStripMenuItem2.ImageTransparentColor = Nothing
        LineeDiPiantaToolStripMenuItem2.Image = tema.DrawWall_Icon_16
        LineeDiPiantaToolstrip3.ImageTransparentColor = Nothing
        LineeDiPiantaToolstrip3.Image = tema.DrawWall_Icon_16
        ToolStripMenuItem9.ImageTransparentColor = Nothing
        ToolStripMenuItem9.Image = tema.DrawWall_Icon_16

        ToolStripMenuItem20.ImageTransparentColor = Nothing
        ToolStripMenuItem20.Image = tema.DrawTrave_Icon_16
        BeamToolStripMenuItem.ImageTransparentColor = Nothing
        BeamToolStripMenuItem.Image = tema.DrawTrave_Icon_16
        AsteToolStripMenuItem1.ImageTransparentColor = Nothing
        AsteToolStripMenuItem1.Image = tema.DrawTrave_Icon_16
        TraviToolStripMenuItem1.ImageTransparentColor = Nothing
        TraviToolStripMenuItem1.Image = tema.DrawTrave_Icon_16

        ' Fondazione_Icon_16 is the most widely read foundation icon. Besides these four entries
        ' it goes to the create-foundation commands for walls and for columns, both
        ' ToolStripMenuItemTraveVincolo entries and ToolStripMenuItem36. The matching remove
        ' commands read Fondazione_Remove_Icon_16.
        FondazioniToolStripMenuItem.ImageTransparentColor = Nothing
        FondazioniToolStripMenuItem.Image = tema.Fondazione_Icon_16
        FondazioniToolStripMenuItem1.ImageTransparentColor = Nothing
        FondazioniToolStripMenuItem1.Image = tema.Fondazione_Icon_16
        ToolStripMenuItem24.ImageTransparentColor = Nothing
        ToolStripMenuItem24.Image = tema.Fondazione_Icon_16
        FoundationToolStripMenuItem.ImageTransparentColor = Nothing
        FoundationToolStripMenuItem.Image = tema.Fondazione_Icon_16

        SolaiToolStripMenuItem.ImageTransparentColor = Nothing
        SolaiToolStripMenuItem.Image = tema.DrawSolaio_Icon_16
        SolaiToolStripMenuItem2.ImageTransparentColor = Nothing
        SolaiToolStripMenuItem2.Image = tema.DrawSolaio_Icon_16
        ToolStripMenuItem25.ImageTransparentColor = Nothing
        ToolStripMenuItem25.Image = tema.DrawSolaio_Icon_16

        ToolStripMenuItem26.ImageTransparentColor = Nothing
        ToolStripMenuItem26.Image = tema.DrawPil_Anchor_Icon_16


        PilastriToolStripMenuItem.ImageTransparentColor = Nothing
        PilastriToolStripMenuItem.Image = tema.DrawPilastro_Icon_16
        PilastriToolStripMenuItem1.ImageTransparentColor = Nothing
        PilastriToolStripMenuItem1.Image = tema.DrawPilastro_Icon_16
        ToolStripMenuItem22.ImageTransparentColor = Nothing
        ToolStripMenuItem22.Image = tema.DrawPilastro_Icon_16
        ColumnsToolStripMenuItem.ImageTransparentColor = Nothing
        ColumnsToolStripMenuItem.Image = tema.DrawPilastro_Icon_16

        ' The three column display toggles read three different column properties: the column
        ' icon, DrawPil_ref_Icon_16 for the axes and DrawPil_Anchor_Icon_16 for the anchors.
        VisualizzaPilastriToolStripMenuItem.ImageTransparentColor = Nothing
        VisualizzaPilastriToolStripMenuItem.Image = tema.DrawPilastro_Icon_16
        VisualizzaAssiDeiPilastriToolStripMenuItem.ImageTransparentColor = Nothing
        VisualizzaAssiDeiPilastriToolStripMenuItem.Image = tema.DrawPil_ref_Icon_16
        VisualizzaAncoraggiDeiPilastriToolStripMenuItem.ImageTransparentColor = Nothing
        VisualizzaAncoraggiDeiPilastriToolStripMenuItem.Image = tema.DrawPil_Anchor_Icon_16

        ' The show-all and hide-all entries pair CopyAllObj_Icon_16 with CopyNoneObj_Icon_16, and
        ' NienteToolStripMenuItem2 near the end also reads CopyNoneObj_Icon_16.
        ' NienteToolStripMenuItem reads ViewFillNOColor_Icon_16 instead, the counterpart of the
        ' colour-fill entry ColoraElementiInBaseAToolStripMenuItem.
        VisualizzaTuttoToolStripMenuItem.ImageTransparentColor = Nothing
        VisualizzaTuttoToolStripMenuItem.Image = tema.CopyAllObj_Icon_16
        VisualizzaTuttoToolStripMenuItem1.ImageTransparentColor = Nothing
        VisualizzaTuttoToolStripMenuItem1.Image = tema.CopyAllObj_Icon_16

        NienteToolStripMenuItem1.ImageTransparentColor = Nothing
        NienteToolStripMenuItem1.Image = tema.CopyNoneObj_Icon_16
        NascondiTuttoToolStripMenuItem.ImageTransparentColor = Nothing
        NascondiTuttoToolStripMenuItem.Image = tema.CopyNoneObj_Icon_16
        NascondiTuttoToolStripMenuItem1.ImageTransparentColor = Nothing
        NascondiTuttoToolStripMenuItem1.Image = tema.CopyNoneObj_Icon_16

        ToolStripMenuItem27.ImageTransparentColor = Nothing
        ToolStripMenuItem27.Image = tema.CopyAllObj_Icon_16

        AmmorsamentiDangoloToolStripMenuItem.ImageTransparentColor = Nothing
        AmmorsamentiDangoloToolStripMenuItem.Image = tema.Corner_Icon_16
        AmmorsamentiDAngoloToolStripMenuItem2.ImageTransparentColor = Nothing
        AmmorsamentiDAngoloToolStripMenuItem2.Image = tema.Corner_Icon_16

        VisualizzaComeInattiviToolStripMenuItem.ImageTransparentColor = Nothing
        VisualizzaComeInattiviToolStripMenuItem.Image = tema.FilterClear_Icon

        ModelloComputazionaleToolStripMenuItem.ImageTransparentColor = Nothing
        ModelloComputazionaleToolStripMenuItem.Image = tema.Computational_Icon_16
        ' Clock_Icon_16 is read for AutoToolStripMenuItem, AutoToolStripMenuItem1 and the status
        ' label ToolStripStatusLabel8, so all three share one icon.
        AutoToolStripMenuItem.ImageTransparentColor = Nothing
        AutoToolStripMenuItem.Image = tema.Clock_Icon_16

        ' ToolStripMenuItem34 and ElementiDellaMeshToolStripMenuItem read sm_panel. This is
        ' separate from PanelMesh and BodyMesh, which PanelToolStripMenuItem and
        ' BodyToolStripMenuItem read near the end.
        ToolStripMenuItem34.ImageTransparentColor = Nothing
        ToolStripMenuItem34.Image = tema.sm_panel
        ElementiDellaMeshToolStripMenuItem.ImageTransparentColor = Nothing
        ElementiDellaMeshToolStripMenuItem.Image = tema.sm_panel


        ' LineeDiPiantaToolStripMenuItem and LineeDiPianta0ToolStripMenuItem read Plan_Icon_16,
        ' not the DrawWall_Icon_16 read by the other plan-line entries.
        ' PianteDiRiferimentoToolStripMenuItem reads the separate Plan_Ref_Icon_16.
        LineeDiPiantaToolStripMenuItem.ImageTransparentColor = Nothing
        LineeDiPiantaToolStripMenuItem.Image = tema.Plan_Icon_16

        PianteDiRiferimentoToolStripMenuItem.ImageTransparentColor = Nothing
        PianteDiRiferimentoToolStripMenuItem.Image = tema.Plan_Ref_Icon_16


        ColoraElementiInBaseAToolStripMenuItem.ImageTransparentColor = Nothing
        ColoraElementiInBaseAToolStripMenuItem.Image = tema.ViewFillColor_Icon_16
        NienteToolStripMenuItem.ImageTransparentColor = Nothing
        NienteToolStripMenuItem.Image = tema.ViewFillNOColor_Icon_16

        ' CaricoToolStripMenuItem is the only reader of Carichi_Icon_16. The specific load entries
        ' read Theme_Loads_Icon_16, Theme_AreaLoad_Icon_16, Theme_LineLoads_Icon_16 or
        ' Theme_Wind_Icon_16.
        FormatoToolStripMenuItem.ImageTransparentColor = Nothing
        FormatoToolStripMenuItem.Image = tema.Paste_Icon_16
        CaricoToolStripMenuItem.ImageTransparentColor = Nothing
        CaricoToolStripMenuItem.Image = tema.Carichi_Icon_16

        PareteToolStripMenuItem.ImageTransparentColor = Nothing
        PareteToolStripMenuItem.Image = tema.WallBuilder_Icon_16

        ToolStripStatusLabel8.ImageTransparentColor = Nothing
        ToolStripStatusLabel8.Image = tema.Clock_Icon_16

        ContattoSolaioparetiToolStripMenuItem.ImageTransparentColor = Nothing
        ContattoSolaioparetiToolStripMenuItem.Image = tema.Solaio_Contatto_Icon_16

        ' ID_Icon, with no size suffix, is shared by IDDelleParetiToolStripMenuItem,
        ' IDSolaiToolStripMenuItem and IdMaschiToolStripMenuItem, so the three ID display entries
        ' show one icon.
        IDDelleParetiToolStripMenuItem.ImageTransparentColor = Nothing
        IDDelleParetiToolStripMenuItem.Image = tema.ID_Icon


        ' Allinea_Icon_16 is read for both LineeDiAiuto entries, both
        ' ParallelaEPerpendicolareAlleLinee entries and ToolStripStatusLabel7. Orto_Icon_16
        ' likewise goes to both AsseXEAsseYOrtho entries and ToolStripStatusLabel6. Those two
        ' status labels therefore show the same icons as these menu entries.
        LineeDiAiutoToolStripMenuItem1.ImageTransparentColor = Nothing
        LineeDiAiutoToolStripMenuItem1.Image = tema.Allinea_Icon_16
        ' The snap drop-down button reads Snap_Icon_16 and ToolStripMenuItem3 reads SnapX_Icon_16.
        ' The four snap modes that follow read properties without the _Icon part in their names,
        ' each read only once here.
        ToolStripDropDownButton1.ImageTransparentColor = Nothing
        ToolStripDropDownButton1.Image = tema.Snap_Icon_16
        ToolStripMenuItem3.ImageTransparentColor = Nothing
        ToolStripMenuItem3.Image = tema.SnapX_Icon_16

        EstremitàToolStripMenuItem.ImageTransparentColor = Nothing
        EstremitàToolStripMenuItem.Image = tema.SnapEstremi_16
        IncrocioToolStripMenuItem.ImageTransparentColor = Nothing
        IncrocioToolStripMenuItem.Image = tema.SnapIncrocio_16
        CentraleToolStripMenuItem.ImageTransparentColor = Nothing
        CentraleToolStripMenuItem.Image = tema.SnapCentrale_16
        VicinoToolStripMenuItem.ImageTransparentColor = Nothing
        VicinoToolStripMenuItem.Image = tema.SnapVicino_16
        ParallelaEPerpendicolareAlleLineeToolStripMenuItem1.ImageTransparentColor = Nothing
        ParallelaEPerpendicolareAlleLineeToolStripMenuItem1.Image = tema.Allinea_Icon_16

        ToolStripStatusLabel7.ImageTransparentColor = Nothing
        ToolStripStatusLabel7.Image = tema.Allinea_Icon_16

        AsseXEAsseYOrthoToolStripMenuItem1.ImageTransparentColor = Nothing
        AsseXEAsseYOrthoToolStripMenuItem1.Image = tema.Orto_Icon_16

        ToolStripStatusLabel6.ImageTransparentColor = Nothing
        ToolStripStatusLabel6.Image = tema.Orto_Icon_16
        ModelloComputazionaleToolStripMenuItem.ImageTransparentColor = Nothing
        ModelloComputazionaleToolStripMenuItem.Image = tema.Computational_Icon_16
        QuoteToolStripMenuItem.ImageTransparentColor = Nothing
        QuoteToolStripMenuItem.Image = tema.Quota_Icon_16
        ' Search_Icon_16 serves both ZoomPanToolStripMenuItem and ZoomTuttoToolStripMenuItem, so
        ' the two zoom entries share their icon.
        ZoomPanToolStripMenuItem.ImageTransparentColor = Nothing
        ZoomPanToolStripMenuItem.Image = tema.Search_Icon_16
        PuntoBasePerLaCopiaToolStripMenuItem.ImageTransparentColor = Nothing
        PuntoBasePerLaCopiaToolStripMenuItem.Image = tema.MasterPoint_Icon_16
        ' The point-load and point-displacement entries both read Theme_Loads_Icon_16, as does
        ' CarichiPuntualiToolStripMenuItem further down, so these three entries show one icon.
        ToolStripMenuItemCaricoPuntuale.ImageTransparentColor = Nothing
        ToolStripMenuItemCaricoPuntuale.Image = tema.Theme_Loads_Icon_16
        ToolStripMenuItemPointDisp.ImageTransparentColor = Nothing
        ToolStripMenuItemPointDisp.Image = tema.Theme_Loads_Icon_16

        ' CaricoDiAreaToolStripMenuItem and AssegnaCaricoDiAreaToolStripMenuItem further down both
        ' read Theme_AreaLoad_Icon_16.
        CaricoDiAreaToolStripMenuItem.ImageTransparentColor = Nothing
        CaricoDiAreaToolStripMenuItem.Image = tema.Theme_AreaLoad_Icon_16

        CalcolatriceToolStripMenuItem.ImageTransparentColor = Nothing
        CalcolatriceToolStripMenuItem.Image = tema.Calculator_Icon_16
        MisuraDistanzaToolStripMenuItem.ImageTransparentColor = Nothing
        MisuraDistanzaToolStripMenuItem.Image = tema.Ruler_Icon_16

        LineeGuidaToolStripMenuItem1.ImageTransparentColor = Nothing
        LineeGuidaToolStripMenuItem1.Image = tema.DrawLineeGuida_Icon_16
        GrigliaSempliceToolStripMenuItem.ImageTransparentColor = Nothing
        GrigliaSempliceToolStripMenuItem.Image = tema.Grid_Icon_16
        PuntiToolStripMenuItem1.ImageTransparentColor = Nothing
        PuntiToolStripMenuItem1.Image = tema.sm_node
        ToolStripMenuItem19.ImageTransparentColor = Nothing
        ToolStripMenuItem19.Image = tema.LineeDiRiferimento_Icon_16
        LineaDiPiantaToolStripMenuItem1.ImageTransparentColor = Nothing
        LineaDiPiantaToolStripMenuItem1.Image = tema.DrawWall_Icon_16
        LineaDiPiantaRettangolareToolStripMenuItem.ImageTransparentColor = Nothing
        LineaDiPiantaRettangolareToolStripMenuItem.Image = tema.DrawWallRect_Icon_16


        ToolStripMenuItem29.ImageTransparentColor = Nothing
        ToolStripMenuItem29.Image = tema.DrawTelaio_Icon_16
        AperturaToolStripMenuItem.ImageTransparentColor = Nothing
        AperturaToolStripMenuItem.Image = tema.DrawApertura_Icon_16
        AstaToolStripMenuItem1.ImageTransparentColor = Nothing
        AstaToolStripMenuItem1.Image = tema.DrawTrave_Icon_16
        PilastroToolStripMenuItem1.ImageTransparentColor = Nothing
        PilastroToolStripMenuItem1.Image = tema.DrawPilastro_Icon_16
        SolaioRettangolareToolStripMenuItem.ImageTransparentColor = Nothing
        SolaioRettangolareToolStripMenuItem.Image = tema.DrawSolaio_Icon_16
        SolaioPoligonaleToolStripMenuItem.ImageTransparentColor = Nothing
        SolaioPoligonaleToolStripMenuItem.Image = tema.DrawSolPol_Icon_16

        ReinforcementDamageToolStripMenuItem.ImageTransparentColor = Nothing
        ReinforcementDamageToolStripMenuItem.Image = tema.DrawReinf_Icon_16
        LineeDiTaglioToolStripMenuItem.ImageTransparentColor = Nothing
        LineeDiTaglioToolStripMenuItem.Image = tema.DrawLineaDiTaglio_Icon_16
        CerottoToolStripMenuItem.ImageTransparentColor = Nothing
        CerottoToolStripMenuItem.Image = tema.DrawCerotto_Icon_16

        CornerToolStripMenuItem.ImageTransparentColor = Nothing
        CornerToolStripMenuItem.Image = tema.Corner_Icon_16

        ZoomTuttoToolStripMenuItem.ImageTransparentColor = Nothing
        ZoomTuttoToolStripMenuItem.Image = tema.Search_Icon_16

        ' Unlike the many entries that read Delete_Icon, EliminaTuttiIPuntiToolStripMenuItem reads
        ' Erase_Icon_16, which no other item in this method reads.
        EliminaTuttiIPuntiToolStripMenuItem.ImageTransparentColor = Nothing
        EliminaTuttiIPuntiToolStripMenuItem.Image = tema.Erase_Icon_16

        ImportaDaDXFToolStripMenuItem1.ImageTransparentColor = Nothing
        ImportaDaDXFToolStripMenuItem1.Image = tema.ImportDXF_Icon_16

        EliminaTutteToolStripMenuItem.ImageTransparentColor = Nothing
        EliminaTutteToolStripMenuItem.Image = tema.Delete_Icon

        ' VisualizzaToolStripMenuItem2, BloccaToolStripMenuItem1 and InPrimoPianoToolStripMenuItem
        ' take the LineReference show, lock and on-top icons. ToolStripMenuItem38 further down
        ' reads LineReferenceMove from the same family.
        VisualizzaToolStripMenuItem2.ImageTransparentColor = Nothing
        VisualizzaToolStripMenuItem2.Image = tema.LineReferenceShow_Icon_16
        BloccaToolStripMenuItem1.ImageTransparentColor = Nothing
        BloccaToolStripMenuItem1.Image = tema.LineReferenceLock_Icon_16

        ' The member must be assigned before the next line reads it. Swapping the two lines would
        ' give InPrimoPianoToolStripMenuItem the member's previous value instead of the theme
        ' icon. The member also keeps the theme icon for any code that reads
        ' LineReferenceOnTop_Icon later.
        LineReferenceOnTop_Icon = tema.LineReferenceOnTop_Icon_16
        InPrimoPianoToolStripMenuItem.ImageTransparentColor = Nothing
        InPrimoPianoToolStripMenuItem.Image = LineReferenceOnTop_Icon


        IDSolaiToolStripMenuItem.ImageTransparentColor = Nothing
        IDSolaiToolStripMenuItem.Image = tema.ID_Icon

        IdMaschiToolStripMenuItem.ImageTransparentColor = Nothing
        IdMaschiToolStripMenuItem.Image = tema.ID_Icon

        NascondiLegendaMaschiToolStripMenuItem.ImageTransparentColor = Nothing
        NascondiLegendaMaschiToolStripMenuItem.Image = tema.Legend_Icon_16


        ' TerminaToolStripMenuItem reads Accept_Icon_16, while AnnullaToolStripMenuItem reuses
        ' Undo_Icon_16 and AnnullaTuttiToolStripMenuItem reuses Close_Icon_16. These two entries
        ' change whenever the undo or close icons do.
        TerminaToolStripMenuItem.ImageTransparentColor = Nothing
        TerminaToolStripMenuItem.Image = tema.Accept_Icon_16
        AnnullaToolStripMenuItem.ImageTransparentColor = Nothing
        AnnullaToolStripMenuItem.Image = tema.Undo_Icon_16
        AnnullaTuttiToolStripMenuItem.ImageTransparentColor = Nothing
        AnnullaTuttiToolStripMenuItem.Image = tema.Close_Icon_16
        LineeDiAiutoToolStripMenuItem.ImageTransparentColor = Nothing
        LineeDiAiutoToolStripMenuItem.Image = tema.Allinea_Icon_16
        ParallelaEPerpendicolareAlleLineeToolStripMenuItem.ImageTransparentColor = Nothing
        ParallelaEPerpendicolareAlleLineeToolStripMenuItem.Image = tema.Allinea_Icon_16

        AsseXEAsseYOrthoToolStripMenuItem.ImageTransparentColor = Nothing
        AsseXEAsseYOrthoToolStripMenuItem.Image = tema.Orto_Icon_16

        AutoToolStripMenuItem1.ImageTransparentColor = Nothing
        AutoToolStripMenuItem1.Image = tema.Clock_Icon_16

        ' ToolStripMenuItem11 and CoordinateRelativeToolStripMenuItem read AngleDist_Icon_16 and
        ' RectAngleRif_Icon_16. Each of those properties is read only here.
        ToolStripMenuItem11.ImageTransparentColor = Nothing
        ToolStripMenuItem11.Image = tema.AngleDist_Icon_16

        CoordinateRelativeToolStripMenuItem.ImageTransparentColor = Nothing
        CoordinateRelativeToolStripMenuItem.Image = tema.RectAngleRif_Icon_16

        LineeDiPianta0ToolStripMenuItem.ImageTransparentColor = Nothing
        LineeDiPianta0ToolStripMenuItem.Image = tema.Plan_Icon_16
        EliminaToolStripMenuItem2.ImageTransparentColor = Nothing
        EliminaToolStripMenuItem2.Image = tema.Delete_Icon

        OffsetPlaneLine_TSMI.ImageTransparentColor = Nothing
        OffsetPlaneLine_TSMI.Image = tema.OffsetLineadipianta_16

        ToolStripMenuItem12.ImageTransparentColor = Nothing
        ToolStripMenuItem12.Image = tema.SpezzaLineadipianta_16
        ToolStripMenuItem33.ImageTransparentColor = Nothing
        ToolStripMenuItem33.Image = tema.TrasformaLineadipianta_16

        InLineaPienaToolStripMenuItem.ImageTransparentColor = Nothing
        InLineaPienaToolStripMenuItem.Image = tema.MuroPienoLineadipianta_16
        InLineaVuotaToolStripMenuItem.ImageTransparentColor = Nothing
        InLineaVuotaToolStripMenuItem.Image = tema.MuroVuotoLineadipianta_16
        InLineaTelaioToolStripMenuItem.ImageTransparentColor = Nothing
        InLineaTelaioToolStripMenuItem.Image = tema.TelaioLineadipianta_16

        ' FiloFissoToolStripMenuItem and CentroToolStripMenuItem both read
        ' AllineaCentroLineadipianta_16, so the fixed-line and centre alignment options share one
        ' icon. The left and right options read their own Sx and Dx properties.
        FiloFissoToolStripMenuItem.ImageTransparentColor = Nothing
        FiloFissoToolStripMenuItem.Image = tema.AllineaCentroLineadipianta_16
        SinistraToolStripMenuItem.ImageTransparentColor = Nothing
        SinistraToolStripMenuItem.Image = tema.AllineaSxLineadipianta_16
        DestraToolStripMenuItem.ImageTransparentColor = Nothing
        DestraToolStripMenuItem.Image = tema.AllineaDxLineadipianta_16
        CentroToolStripMenuItem.ImageTransparentColor = Nothing
        CentroToolStripMenuItem.Image = tema.AllineaCentroLineadipianta_16

        CaricoDaVentoToolStripMenuItem.ImageTransparentColor = Nothing
        CaricoDaVentoToolStripMenuItem.Image = tema.Theme_Wind_Icon_16

        ' The beam pair here reads CordoloLineadipianta_16 and CordoloEliminaLineadipianta_16. The
        ' foundation pair reads the shared Fondazione_Icon_16 and Fondazione_Remove_Icon_16, the
        ' same two properties read for the column foundation commands further down.
        CreamodificaTraveToolStripMenuItem.ImageTransparentColor = Nothing
        CreamodificaTraveToolStripMenuItem.Image = tema.CordoloLineadipianta_16
        EliminaTravecordoloToolStripMenuItem.ImageTransparentColor = Nothing
        EliminaTravecordoloToolStripMenuItem.Image = tema.CordoloEliminaLineadipianta_16
        ' AttachLineadipianta_16 is read here and again for ToolStripMenuItem56 and
        ' VincoliInterniattachToolStripMenuItem, so the three internal-restraint entries share one
        ' icon.
        VincoliInterniAllaTraveattachToolStripMenuItem.ImageTransparentColor = Nothing
        VincoliInterniAllaTraveattachToolStripMenuItem.Image = tema.AttachLineadipianta_16
        CreamodificaFondazioneAllaBaseToolStripMenuItem.ImageTransparentColor = Nothing
        CreamodificaFondazioneAllaBaseToolStripMenuItem.Image = tema.Fondazione_Icon_16
        EliminaFondazioneAllaBaseToolStripMenuItem.ImageTransparentColor = Nothing
        EliminaFondazioneAllaBaseToolStripMenuItem.Image = tema.Fondazione_Remove_Icon_16

        UnisciseparaFasceToolStripMenuItem.ImageTransparentColor = Nothing
        UnisciseparaFasceToolStripMenuItem.Image = tema.UnisciFasceLineadipianta_16
        ' QuotedisommitàLineadipianta_16 is read for both top-height commands here and for
        ' ImpostamodificaSolaioInclinatoToolStripMenuItem further down. A change to it reaches all
        ' three entries.
        ImpostaQuoteDiSommitàToolStripMenuItem.ImageTransparentColor = Nothing
        ImpostaQuoteDiSommitàToolStripMenuItem.Image = tema.QuotedisommitàLineadipianta_16
        LinearizzaQuoteDiSommitàToolStripMenuItem.ImageTransparentColor = Nothing
        LinearizzaQuoteDiSommitàToolStripMenuItem.Image = tema.QuotedisommitàLineadipianta_16

        EliminaOggettiSelezionatiToolStripMenuItem.ImageTransparentColor = Nothing
        EliminaOggettiSelezionatiToolStripMenuItem.Image = tema.Delete_Icon

        ' Like the images stored near the top, these two are only kept in members. Neither is
        ' placed on an item by this method.
        OutOfPlaneRestraintImageYES = tema.OutOfPlanYESLineadipianta_16
        OutOfPlaneRestraintImageNO = tema.OutOfPlanNOLineadipianta_16
        ' RegioniPieneToollStripMenuItem reads MuraturaTipo_Icon_16, and no other item in this
        ' method reads that property.
        RegioniPieneToollStripMenuItem.ImageTransparentColor = Nothing
        RegioniPieneToollStripMenuItem.Image = tema.MuraturaTipo_Icon_16
        ToolStripMenuItem40.ImageTransparentColor = Nothing
        ToolStripMenuItem40.Image = tema.Delete_Icon

        ' These four menu entries take the same theme properties as CamImage, FibersImage,
        ' MasonrySeelImage and ArmoxImage at the top. The entries and the stored images match only
        ' while both places read the same property.
        RinforzoCAMToolStripMenuItem.ImageTransparentColor = Nothing
        RinforzoCAMToolStripMenuItem.Image = tema.Cam_Icon_16
        RinforzoConFibreToolStripMenuItem.ImageTransparentColor = Nothing
        RinforzoConFibreToolStripMenuItem.Image = tema.Trame_Icon_16
        MuraturaArmataToolStripMenuItem.ImageTransparentColor = Nothing
        MuraturaArmataToolStripMenuItem.Image = tema.MuroArmato_Icon_16
        RinforzoArmoxToolStripMenuItem.ImageTransparentColor = Nothing
        RinforzoArmoxToolStripMenuItem.Image = tema.Armox_Icon_16



        ' Each Region_ property read in this block is read only once in this method.
        ' ToolStripMenuItem54 in the middle of the block reads Theme_Wind_Icon_16, the same
        ' property as CaricoDaVentoToolStripMenuItem.
        EditaLaMeshToolStripMenuItem.ImageTransparentColor = Nothing
        EditaLaMeshToolStripMenuItem.Image = tema.Region_Edit_Mesh

        OpzioniDellaMeshToolStripMenuItem.ImageTransparentColor = Nothing
        OpzioniDellaMeshToolStripMenuItem.Image = tema.Region_Setting_Mesh

        SelezionaRegioniConfinantiToolStripMenuItem.ImageTransparentColor = Nothing
        SelezionaRegioniConfinantiToolStripMenuItem.Image = tema.Region_Confinanti

        AdattaAllaTracciapareteToolStripMenuItem.ImageTransparentColor = Nothing
        AdattaAllaTracciapareteToolStripMenuItem.Image = tema.Region_Adatta
        ToolStripMenuItem54.ImageTransparentColor = Nothing
        ToolStripMenuItem54.Image = tema.Theme_Wind_Icon_16

        AzioniConcentrateToolStripMenuItem.ImageTransparentColor = Nothing
        AzioniConcentrateToolStripMenuItem.Image = tema.Region_Concentrate

        EliminaToolStripMenuItem8.ImageTransparentColor = Nothing
        EliminaToolStripMenuItem8.Image = tema.Delete_Icon

        ' The opening commands read the Apertura_ properties, each only once, and
        ' ToolStripMenuItem49 reads Aperture_Icon. The opening entries in the element-type groups
        ' near the end read DrawApertura_Icon_16 instead.
        CreaArchitraveToolStripMenuItem.ImageTransparentColor = Nothing
        CreaArchitraveToolStripMenuItem.Image = tema.Apertura_Architrave

        CreaCerchiaturaToolStripMenuItem.ImageTransparentColor = Nothing
        CreaCerchiaturaToolStripMenuItem.Image = tema.Apertura_Cerchiatura

        CreaArcoToolStripMenuItem.ImageTransparentColor = Nothing
        CreaArcoToolStripMenuItem.Image = tema.Apertura_Arco

        ModificaToolStripMenuItem.ImageTransparentColor = Nothing
        ModificaToolStripMenuItem.Image = tema.Apertura_Modifica

        ToolStripMenuItem49.ImageTransparentColor = Nothing
        ToolStripMenuItem49.Image = tema.Aperture_Icon

        EliminaToolStripMenuItem.ImageTransparentColor = Nothing
        EliminaToolStripMenuItem.Image = tema.Delete_Icon

        AssegnaCaricoDiAreaToolStripMenuItem.ImageTransparentColor = Nothing
        AssegnaCaricoDiAreaToolStripMenuItem.Image = tema.Theme_AreaLoad_Icon_16

        ModificaOrdituraToolStripMenuItem.ImageTransparentColor = Nothing
        ModificaOrdituraToolStripMenuItem.Image = tema.OrdituraSolaio_16

        ImpostamodificaSolaioInclinatoToolStripMenuItem.ImageTransparentColor = Nothing
        ImpostamodificaSolaioInclinatoToolStripMenuItem.Image = tema.QuotedisommitàLineadipianta_16

        ElementiDiSolaioToolStripMenuItem.ImageTransparentColor = Nothing
        ElementiDiSolaioToolStripMenuItem.Image = tema.DrawSolaio_Icon_16

        TraviToolStripMenuItem.ImageTransparentColor = Nothing
        TraviToolStripMenuItem.Image = tema.DrawTrave_Icon_16

        ToolStripMenuItem52.ImageTransparentColor = Nothing
        ToolStripMenuItem52.Image = tema.Delete_Icon

        AssegnaCaricoDiLinea.ImageTransparentColor = Nothing
        AssegnaCaricoDiLinea.Image = tema.Theme_LineLoads_Icon_16

        ToolStripMenuItem56.ImageTransparentColor = Nothing
        ToolStripMenuItem56.Image = tema.AttachLineadipianta_16

        ' ApplicaSchemaArmaturaToolStripMenuItem, DettagliArmaturaToolStripMenuItem and
        ' ToolStripMenuItem18 all read DettaglioArmatura_Icon_16. The copy and paste entries
        ' beside them reuse the general Copy_Icon and Paste_Icon_16.
        ApplicaSchemaArmaturaToolStripMenuItem.ImageTransparentColor = Nothing
        ApplicaSchemaArmaturaToolStripMenuItem.Image = tema.DettaglioArmatura_Icon_16

        DettagliArmaturaToolStripMenuItem.ImageTransparentColor = Nothing
        DettagliArmaturaToolStripMenuItem.Image = tema.DettaglioArmatura_Icon_16

        CopiaDettagliArmaturaToolStripMenuItem.ImageTransparentColor = Nothing
        CopiaDettagliArmaturaToolStripMenuItem.Image = tema.Copy_Icon
        IncollaDettagliArmaturaToolStripMenuItem.ImageTransparentColor = Nothing
        IncollaDettagliArmaturaToolStripMenuItem.Image = tema.Paste_Icon_16

        ToolStripMenuItemTraveVincolo1.ImageTransparentColor = Nothing
        ToolStripMenuItemTraveVincolo1.Image = tema.Fondazione_Icon_16
        ToolStripMenuItemTraveVincolo2.ImageTransparentColor = Nothing
        ToolStripMenuItemTraveVincolo2.Image = tema.Fondazione_Icon_16

        ' ToolStripMenuItem53 and RuotaToolStripMenuItem both read Travi_Orienta, so the two
        ' orientation entries share one icon.
        ToolStripMenuItem53.ImageTransparentColor = Nothing
        ToolStripMenuItem53.Image = tema.Travi_Orienta

        Pilastri0ToolStripMenuItem.ImageTransparentColor = Nothing
        Pilastri0ToolStripMenuItem.Image = tema.DrawPilastro_Icon_16

        RuotaToolStripMenuItem.ImageTransparentColor = Nothing
        RuotaToolStripMenuItem.Image = tema.Travi_Orienta

        EliminaToolStripMenuItem6.ImageTransparentColor = Nothing
        EliminaToolStripMenuItem6.Image = tema.Delete_Icon

        DisassamentoToolStripMenuItem.ImageTransparentColor = Nothing
        DisassamentoToolStripMenuItem.Image = tema.Pilastri_Posiz_Auto

        VincoliInterniattachToolStripMenuItem.ImageTransparentColor = Nothing
        VincoliInterniattachToolStripMenuItem.Image = tema.AttachLineadipianta_16

        CreamodificaFondazioneAllaBasePilastriToolStripMenuItem.ImageTransparentColor = Nothing
        CreamodificaFondazioneAllaBasePilastriToolStripMenuItem.Image = tema.Fondazione_Icon_16
        EliminaFondazioneAllaBaseToolStripMenuItem1.ImageTransparentColor = Nothing
        EliminaFondazioneAllaBaseToolStripMenuItem1.Image = tema.Fondazione_Remove_Icon_16

        ToolStripMenuItem18.ImageTransparentColor = Nothing
        ToolStripMenuItem18.Image = tema.DettaglioArmatura_Icon_16

        MostraParetiAdiacentiToolStripMenuItem.ImageTransparentColor = Nothing
        MostraParetiAdiacentiToolStripMenuItem.Image = tema.WallBuilder_Icon_16

        EliminaToolStripMenuItem9.ImageTransparentColor = Nothing
        EliminaToolStripMenuItem9.Image = tema.Delete_Icon

        tdmiCorners.ImageTransparentColor = Nothing
        tdmiCorners.Image = tema.Corner_Icon_16

        ToolStripMenuItem36.ImageTransparentColor = Nothing
        ToolStripMenuItem36.Image = tema.Fondazione_Icon_16

        EliminaToolStripMenuItem7.ImageTransparentColor = Nothing
        EliminaToolStripMenuItem7.Image = tema.Delete_Icon

        ' The settlement and stratigraphy commands read the Fondaz_ properties, each read only
        ' once in this method.
        CedimentiToolStripMenuItem.ImageTransparentColor = Nothing
        CedimentiToolStripMenuItem.Image = tema.Fondaz_Cedimento

        AssegnaStratigrafiaToolStripMenuItem.ImageTransparentColor = Nothing
        AssegnaStratigrafiaToolStripMenuItem.Image = tema.Fondaz_AddStratigrafia

        EliminaStratigrafiaToolStripMenuItem.ImageTransparentColor = Nothing
        EliminaStratigrafiaToolStripMenuItem.Image = tema.Fondaz_RemoveStratigrafia

        ' GroupFoundationToolStripMenuItem reads sm_group, while the group and ungroup commands
        ' below read GroupAdd and GroupDel.
        GroupFoundationToolStripMenuItem.ImageTransparentColor = Nothing
        GroupFoundationToolStripMenuItem.Image = tema.sm_group

        RaggruppaToolStripMenuItem.ImageTransparentColor = Nothing
        RaggruppaToolStripMenuItem.Image = tema.GroupAdd

        SeparaToolStripMenuItem1.ImageTransparentColor = Nothing
        SeparaToolStripMenuItem1.Image = tema.GroupDel

        ' Horizontal guide lines read LineaGuidaOrizz and its Offset variant, and vertical ones
        ' read LineaGuidaVert and its Offset variant. The create commands near the end read the
        ' Add variants, with CreaLineeGuidaToolStripMenuItem1 and OrizzontaleToolStripMenuItem
        ' both reading LineaGuidaOrizzAdd.
        LineeGuidaToolStripMenuItem.ImageTransparentColor = Nothing
        LineeGuidaToolStripMenuItem.Image = tema.LineaGuidaOrizz

        EliminaToolStripMenuItem3.ImageTransparentColor = Nothing
        EliminaToolStripMenuItem3.Image = tema.Delete_Icon

        OffsetGuideLineH_TSMI.ImageTransparentColor = Nothing
        OffsetGuideLineH_TSMI.Image = tema.LineaGuidaOrizzOffset

        LineeGuidaVerticali0ToolStripMenuItem.ImageTransparentColor = Nothing
        LineeGuidaVerticali0ToolStripMenuItem.Image = tema.LineaGuidaVert
        EliminaToolStripMenuItem4.ImageTransparentColor = Nothing
        EliminaToolStripMenuItem4.Image = tema.Delete_Icon

        OffsetGuideLineV_TSMI.ImageTransparentColor = Nothing
        OffsetGuideLineV_TSMI.Image = tema.LineaGuidaVertOffset

        ToolStripMenuItem21.ImageTransparentColor = Nothing
        ToolStripMenuItem21.Image = tema.LineeDiRiferimento_Icon_16

        EliminaToolStripMenuItem1.ImageTransparentColor = Nothing
        EliminaToolStripMenuItem1.Image = tema.Delete_Icon

        ' Punti0ToolStripMenuItem reads MasterPoint_Icon_16, the same property as
        ' PuntoBasePerLaCopiaToolStripMenuItem.
        Punti0ToolStripMenuItem.ImageTransparentColor = Nothing
        Punti0ToolStripMenuItem.Image = tema.MasterPoint_Icon_16
        EliminaToolStripMenuItem5.ImageTransparentColor = Nothing
        EliminaToolStripMenuItem5.Image = tema.Delete_Icon

        CarichiLineaToolStripMenuItem.ImageTransparentColor = Nothing
        CarichiLineaToolStripMenuItem.Image = tema.Theme_LineLoads_Icon_16

        CarichiLineaEliminaToolStripMenuItem.ImageTransparentColor = Nothing
        CarichiLineaEliminaToolStripMenuItem.Image = tema.Delete_Icon

        CarichiPuntualiToolStripMenuItem.ImageTransparentColor = Nothing
        CarichiPuntualiToolStripMenuItem.Image = tema.Theme_Loads_Icon_16

        CreaLineeGuidaToolStripMenuItem1.ImageTransparentColor = Nothing
        CreaLineeGuidaToolStripMenuItem1.Image = tema.LineaGuidaOrizzAdd
        OrizzontaleToolStripMenuItem.ImageTransparentColor = Nothing
        OrizzontaleToolStripMenuItem.Image = tema.LineaGuidaOrizzAdd
        VerticaleToolStripMenuItem.ImageTransparentColor = Nothing
        VerticaleToolStripMenuItem.Image = tema.LineaGuidaVertAdd
        EntrambeToolStripMenuItem.ImageTransparentColor = Nothing
        EntrambeToolStripMenuItem.Image = tema.LineeGuidaOrizzVertAdd

        ToolStripMenuItem38.ImageTransparentColor = Nothing
        ToolStripMenuItem38.Image = tema.LineReferenceMove
        ToolStripMenuItem47.ImageTransparentColor = Nothing
        ToolStripMenuItem47.Image = tema.Corner_Icon_16


        ' ToolStripMenuItem16 reads PuntoBase, a property distinct from the MasterPoint_Icon_16
        ' read for PuntoBasePerLaCopiaToolStripMenuItem.
        ToolStripMenuItem1.ImageTransparentColor = Nothing
        ToolStripMenuItem1.Image = tema.Copy_Icon
        ToolStripMenuItem17.ImageTransparentColor = Nothing
        ToolStripMenuItem17.Image = tema.Paste_Icon_16
        ToolStripMenuItem16.ImageTransparentColor = Nothing
        ToolStripMenuItem16.Image = tema.PuntoBase


        EditaGliOggettiSelezionatiToolStripMenuItem.ImageTransparentColor = Nothing
        EditaGliOggettiSelezionatiToolStripMenuItem.Image = tema.Modify_Icon_16
        EliminaOggettiSelezionatiToolStripMenuItem.ImageTransparentColor = Nothing
        EliminaOggettiSelezionatiToolStripMenuItem.Image = tema.Delete_Icon

        ' These two keep whatever ImageTransparentColor they already have. Unlike the other items,
        ' any pixel of Info_Icon_16 that matches that colour is drawn transparent.
        InfoRegionToolStripMenuItem.Image = tema.Info_Icon_16
        InfoMeshConditiorToolSMItem.Image = tema.Info_Icon_16

        ' These four entries read DrawApertura_Icon_16, the same property as
        ' AperturaToolStripMenuItem among the drawing menu entries.
        ToolStripMenuItem35.ImageTransparentColor = Nothing
        ToolStripMenuItem35.Image = tema.DrawApertura_Icon_16
        ApertureToolStripMenuItem.ImageTransparentColor = Nothing
        ApertureToolStripMenuItem.Image = tema.DrawApertura_Icon_16
        OpeningsToolStripMenuItem.ImageTransparentColor = Nothing
        OpeningsToolStripMenuItem.Image = tema.DrawApertura_Icon_16
        ToolStripMenuItem63.ImageTransparentColor = Nothing
        ToolStripMenuItem63.Image = tema.DrawApertura_Icon_16

        ToolStripMenuItem26.ImageTransparentColor = Nothing
        ToolStripMenuItem26.Image = tema.Rod_16

        ' Rod_16 is read for ToolStripMenuItem60, CateneToolStripMenuItem and ToolStripMenuItem64.
        ToolStripMenuItem60.ImageTransparentColor = Nothing
        ToolStripMenuItem60.Image = tema.Rod_16
        CateneToolStripMenuItem.ImageTransparentColor = Nothing
        CateneToolStripMenuItem.Image = tema.Rod_16
        ToolStripMenuItem64.ImageTransparentColor = Nothing
        ToolStripMenuItem64.Image = tema.Rod_16

        ToolStripMenuItem57.ImageTransparentColor = Nothing
        ToolStripMenuItem57.Image = tema.Corner_Icon_16

        NienteToolStripMenuItem2.ImageTransparentColor = Nothing
        NienteToolStripMenuItem2.Image = tema.CopyNoneObj_Icon_16

        ' arrow_down_icon16 has no underscore before 16, unlike most properties here. The name
        ' must match the Theme member exactly.
        ToolStripButton19.ImageTransparentColor = Nothing
        ToolStripButton19.Image = tema.arrow_down_icon16

        ' LineFoundationToolStripMunuItem reads Theme_Fondazioni_Icon rather than the
        ' Fondazione_Icon_16 shared by the other foundation entries.
        LineFoundationToolStripMunuItem.ImageTransparentColor = Nothing
        LineFoundationToolStripMunuItem.Image = tema.Theme_Fondazioni_Icon

        ToolStripMenuItem65.ImageTransparentColor = Nothing
        ToolStripMenuItem65.Image = tema.ApplyFondaz_Icon_16

        RinforziAmmaloramentiToolStripMenuItem.ImageTransparentColor = Nothing
        ' RinforziAmmaloramentiToolStripMenuItem reads Rinforzi_Icon_16, separate from the
        ' DrawReinf icons read for the reinforcement drawing commands.
        RinforziAmmaloramentiToolStripMenuItem.Image = tema.Rinforzi_Icon_16

        LineeDiTaglio0ToolStripMenuItem.ImageTransparentColor = Nothing
        LineeDiTaglio0ToolStripMenuItem.Image = tema.DrawLineaDiTaglio_Icon_16

        CerottiToolStripMenuItem.ImageTransparentColor = Nothing
        CerottiToolStripMenuItem.Image = tema.DrawCerotto_Icon_16

        PanelToolStripMenuItem.ImageTransparentColor = Nothing
        PanelToolStripMenuItem.Image = tema.PanelMesh

        BodyToolStripMenuItem.ImageTransparentColor = Nothing
        BodyToolStripMenuItem.Image = tema.BodyMesh

        ' ToolStripButton51 reads Lock_Icon_16, not the LineReferenceLock_Icon_16 read for
        ' BloccaToolStripMenuItem1.
        ToolStripButton51.ImageTransparentColor = Nothing
        ToolStripButton51.Image = tema.Lock_Icon_16

        ' ShowMaschi_Icon_16 is read for both Maschi entries and GruppiToolStripMenuItem, while
        ' the two Fasce entries read ShowFasce_Icon_16.
        MaschiToolStripMenuItem.ImageTransparentColor = Nothing
        MaschiToolStripMenuItem.Image = tema.ShowMaschi_Icon_16
        MaschiToolStripMenuItem2.ImageTransparentColor = Nothing
        MaschiToolStripMenuItem2.Image = tema.ShowMaschi_Icon_16

        GruppiToolStripMenuItem.ImageTransparentColor = Nothing
        GruppiToolStripMenuItem.Image = tema.ShowMaschi_Icon_16

        FasceToolStripMenuItem.ImageTransparentColor = Nothing
        FasceToolStripMenuItem.Image = tema.ShowFasce_Icon_16
        FasceToolStripMenuItem2.ImageTransparentColor = Nothing
        FasceToolStripMenuItem2.Image = tema.ShowFasce_Icon_16

        AggiornaIlModelloToolStripMenuItem.ImageTransparentColor = Nothing
        AggiornaIlModelloToolStripMenuItem.Image = tema.Rotate_Icon_16

        ToolStripMenuItem69.ImageTransparentColor = Nothing
        ToolStripMenuItem69.Image = tema.Delete_Icon

        CarichiLineaEliminaToolStripMenuItem.ImageTransparentColor = Nothing
        CarichiLineaEliminaToolStripMenuItem.Image = tema.Delete_Icon

        CarichiPuntualiEliminaToolStripMenuItem.ImageTransparentColor = Nothing
        CarichiPuntualiEliminaToolStripMenuItem.Image = tema.Delete_Icon

        ToolStripMenuItem67.ImageTransparentColor = Nothing
        ToolStripMenuItem67.Image = tema.Delete_Icon

        ToolStripMenuItem55.ImageTransparentColor = Nothing
        ToolStripMenuItem55.Image = tema.Delete_Icon


        ' Only the three calls below are guarded. An exception from a theme property or an image
        ' assignment above is not caught here and leaves ApplyTheme. Items already assigned then
        ' keep their theme icons and the rest keep their previous images.
        Try
            ' It runs after every image assignment, so it works on items that already carry theme
            ' icons. If it throws, control goes to the Catch and neither context menu is themed.
            Call ColorManagement.ApplyThemeToControl(Me, False, False)
            ' A ContextMenuStrip is a component, not a child in the form's Controls collection, so
            ' each menu is passed in by a call of its own. A further context menu on this form is
            ' not covered by these two lines.
            Call ColorManagement.ApplyThemeToContextMenu(ContextMenuObject)
            ' It is reached only when both calls before it returned. If the call for
            ' ContextMenuObject throws, this menu keeps its previous look.
            Call ColorManagement.ApplyThemeToContextMenu(ContextMenuStrip1)
        Catch ex As Exception
            ' The exception is logged and not rethrown. The method returns normally, so the caller
            ' cannot tell that theming failed.
            Logger.Log(ex, "", DebugLevel.Error, False)
        End Try
    End Sub


End Class
