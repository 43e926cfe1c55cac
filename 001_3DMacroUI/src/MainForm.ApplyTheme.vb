' Re-skins the main form from the theme that ColorManagement holds, inside the single method
' ApplyTheme of this MainForm part. The theme is read into one local, and its images are written
' to three places: cached form fields (planIcon, wallIcon, DownloadVersion, GeometricIcon and
' others), the Image property of menu items, toolbar buttons and status labels, and the two image
' lists ImageListElements and ImageListGeneral. Where a control takes its image from a field, the
' field is assigned earlier in the method, so the order of the blocks matters. After the images
' come the generic color passes through ColorManagement for the form, the info panel GBox1,
' StepSlider2 and each context menu, then a last group of menu items.
Imports _3DMacroUI.CAEConverter
Imports _3DMCore
Imports _3DMCore.FlashCommon
Imports _3DMGeoCore.BoundaryCondition
Imports BaseLyr
Imports LicenseUti.Drabero3dm
Imports Microsoft.DirectX
Imports Res3dm
Imports ThemeManagementUI
Imports TriStateTreeView
Imports _3DMCore._3DMEnums
Imports _3DMGeoCore
Imports _3DMGeoUI
Imports ModelManagement

Partial Public Class MainForm
    Inherits FormBase

    ''' <summary>
    ''' Re-skins the main window with the current custom theme: icons, image lists, the window,
    ''' the info panel, the slider and the context menus. It does nothing when
    ''' ColorManagement.ApplyCustomTheme is False, and the existing images and colors stay. Each
    ''' call reads the theme again, so it can run more than once.
    ''' </summary>
    Public Sub ApplyTheme()
        If ColorManagement.ApplyCustomTheme Then
            ' The theme is read once into activeTheme, so every assignment below draws from the
            ' same Theme object even if ColorManagement.Theme were set to another one while this
            ' method runs.
            Dim activeTheme As Theme = ColorManagement.Theme
            ' The cursors are switched before any image changes. The call takes no arguments, so
            ' whatever it applies comes from ColorManagement's own state rather than from
            ' activeTheme.
            ColorManagement.ChangeCursors()


            ' These fields are read further down by the wall and plan menu items and by
            ' PlanBuilderButton and WallBuilderButton. They must be assigned before those
            ' blocks run. The locked variants are only stored here.
            planIcon = activeTheme.PlanBuilder_Icon_16
            wallIcon = activeTheme.WallBuilder_Icon_16
            planLocked = activeTheme.PlanBuilder_Lock_Icon_16
            wallLocked = activeTheme.WallBuilder_Lock_Icon_16

            ' These are the form's own minimize, maximize and close buttons. They also take
            ' the theme icons.
            MinimizeButton.Image = activeTheme.Minimize_Icon_16
            MaximizeButton.Image = activeTheme.Maximize_Icon_16
            ' The same Close_Icon_16 property is later given to ExitToolStripMenuItem and to
            ' ToolStripButton8, ToolStripButton12, ToolStripButton47 and ToolStripButton66, so
            ' changing that theme image changes all of these together.
            CloseButton.Image = activeTheme.Close_Icon_16

            ' Grid gets only its image here. Its ImageTransparentColor keeps whatever value it had
            ' before, unlike the items in the With blocks further down.
            Grid.Image = activeTheme.Scale_Icon_16

            ' The File menu items in this group are assigned their image alone, with no
            ' ImageTransparentColor reset, so any transparent key color set on them elsewhere
            ' still applies to the theme icons.
            NewToolStripMenuItem.Image = activeTheme.New_Icon_16
            OpenToolStripMenuItem.Image = activeTheme.Open_Icon_16
            ModelliRecentiToolStripMenuItem.Image = activeTheme.OpenRecenti_Icon_16
            ImportaToolStripMenuItem.Image = activeTheme.OpenImport_Icon_16
            EspoToolStripMenuItem.Image = activeTheme.Export_Icon_16
            SaveToolStripMenuItem.Image = activeTheme.Save_Icon_16
            SaveAsToolStripMenuItem.Image = activeTheme.SaveAs_Icon_16
            ElaborazionePPDToolStripMenuItem.Image = activeTheme.Open3dg_Icon_16
            ExitToolStripMenuItem.Image = activeTheme.Close_Icon_16

            ' fileIcon holds the same image as the New menu item.
            fileIcon = activeTheme.New_Icon_16

            With ImpostazioneModelloToolStripMenuItem
                ' With Color.Empty as the transparent color, no pixel color of the theme icon
                ' is keyed out, so the icon draws as it is. The blocks below set this property
                ' before the image for the same reason.
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.GeneralOption_Icon_16
            End With

            With QuoteImpalcatiToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.GeometricOption_Icon_16
            End With

            With OpzioniDellaMeshToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.MeshOption_Icon_16
            End With

            With OpzioniAvanzateToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.AdvancedSettings_Icon_16
            End With

            With OpzioniGeotecnicheToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.GeoSettings_Icon_16
            End With

            With ToolStripMenuItemFrameShearChecks
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.ShearCheckOpt_16
            End With

            With MaterialimuraturaToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Material_Icon_16
            End With

            ' VB ignores case in identifiers, so this name differs from
            ' MaterialimuraturaToolStripMenuItem above only by the trailing 1. That suffix is what
            ' makes it a separate item, and it takes MaterialMuratura_Icon_16 rather than
            ' Material_Icon_16.
            With MaterialiMuraturaToolStripMenuItem1
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.MaterialMuratura_Icon_16
            End With

            With MaterialiPerElementiAstaToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Altri_Icon_16
            End With

            ' SezioniToolStripMenuItem and SezioniPerAstaToolStripMenuItem both show
            ' SezioniCol_Icon_16. Only SezioniPerSolaioToolStripMenuItem gets the floor variant.
            With SezioniToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.SezioniCol_Icon_16
            End With

            With SezioniPerAstaToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.SezioniCol_Icon_16
            End With

            With SezioniPerSolaioToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.SezioniFloor_Icon_16
            End With


            With ToolStripMenuItem4
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Leggi_Icon_16
            End With

            With FunzioniToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Funzioni_Icon_16
            End With

            With RinforziToolStripMenuItems
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Rinforzi_Icon_16
            End With

            With NastriCAMToolStripMenuItem1
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Cam_Icon_16
            End With

            With FibreToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Trame_Icon_16
            End With

            With MuraturaArmataToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.MuroArmato_Icon_16
            End With

            With ArmoxToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Armox_Icon_16
            End With

            With ElementiTipoToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Cassettiera_Icon_16
            End With

            ' MuratureToolStripMenuItem1 through FondazioniToolStripMenuItem1 get the same five
            ' theme images as the unnumbered MuratureToolStripMenuItem through
            ' FondazioniToolStripMenuItem themed later, so a changed icon for one set needs the
            ' same change in the other.
            With MuratureToolStripMenuItem1
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.MuraturaTipo_Icon_16
            End With

            With SettiInCaToolStripMenuItem1
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Setti_Icon_16
            End With

            With AsteToolStripMenuItem1
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Asta_Icon_16
            End With

            With SolaiToolStripMenuItem1
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Solaio_Icon_16
            End With

            With FondazioniToolStripMenuItem1
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Fondazione_Icon_16
            End With

            With Terreni
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Suolo_Icon_16
            End With

            With Stratigrafie
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Stratigrafia_Icon_16
            End With

            With CarichiToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Carico_Menu_Icon_16
            End With

            ' ImpostaAnalisi_Icon_16 goes to three controls in a row: this menu item,
            ' ToolStripSplitButton3 and AnalisiToolStripMenuItem1.
            With AnalisiToolStripMenuItem2
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.ImpostaAnalisi_Icon_16
            End With

            With ToolStripSplitButton3
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.ImpostaAnalisi_Icon_16
            End With

            With AnalisiToolStripMenuItem1
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.ImpostaAnalisi_Icon_16
            End With

            ' ModiEFrequenzeToolStripMenuItem1 and ToolStripMenuItem43 both take
            ' ModieFrequenze_Icon_16, so the two entries look the same.
            With ModiEFrequenzeToolStripMenuItem1
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.ModieFrequenze_Icon_16
            End With

            With ToolStripMenuItem43
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.ModieFrequenze_Icon_16
            End With

            ' The image comes from the wallIcon and planIcon fields set at the top, not
            ' straight from the theme.
            With InputParetiToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = wallIcon
            End With

            With InputImpalcatiToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = planIcon
            End With

            ' HideShowLoad_Icon_16 and ViewOption_Icon_16 on the next two items are also given to
            ' ToolStripButton49 and ToolStripButton50 further down.
            With CaricoToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.HideShowLoad_Icon_16
            End With

            With OpzioniToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.ViewOption_Icon_16
            End With

            With ColoreDegliElementiToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.PanelColorato_Icon_16
            End With

            ' FillColor_Icon has no _16 suffix, as do Filter_Icon, FilterClear_Icon,
            ' ModelTree_Icon, Legend_Icon, PropBox_Icon, CheckNode, CheckInPlane and TrafficLight
            ' used elsewhere in this method.
            With ImpostaColoreDegliElementiToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.FillColor_Icon
            End With

            ' Search_Icon_16 is reused on ToolStripButton25 further down.
            With ZoomTuttoToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Search_Icon_16
            End With

            ' The menu item uses ModelTree_Icon_16, while ToolStripLabel2 and ToolStripButton11
            ' later use ModelTree_Icon.
            With StrutturaAdAlberoDelModelloToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.ModelTree_Icon_16
            End With

            ' PropBox_Icon_16 also goes to ToolStripMenuItem27 and becomes index 1 of
            ' ImageListGeneral, while ToolStripButton14 and ToolStripLabel1 take PropBox_Icon
            ' instead.
            With ProprietàToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.PropBox_Icon_16
            End With

            ' Legend_Icon_16 is shared with ToolStripLabel18 and ToolStripButton67.
            ' ToolStripStatusLabel9 takes Legend_Icon instead.
            With ToolStripMenuItem14
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Legend_Icon_16
            End With

            ' Run_Icon_16 is given again to ToolStripButton3 in the toolbar section.
            With EseguiAnalisiToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Run_Icon_16
            End With


            ' HelpToolStripMenuItem gets the same Help_Icon_16 near the end of the method.
            With ContentsToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Help_Icon_16
            End With

            With ContattaciToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Email_Icon_16
            End With

            ' Three different download images are in use: Download_Icon_16 here,
            ' DownloadAuto_Icon_16 for ControllaOra and InstallaGliAggiornamenti, and
            ' DownloadAutoColored_Icon_16 for the automatic-check items and the DownloadVersion
            ' fields.
            With ControllaAggiornamentiAllavvioDi3DMacroToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Download_Icon_16
            End With


            ' Info_Icon_16 also goes to ToolStripStatusLabel8, InfoToolStripMenuItem and
            ' InfoToolStripMenuItem1.
            With AboutToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Info_Icon_16
            End With

            ' DownloadVersion is read by the ControllaAutomaticamenteAllavvio item below, so
            ' it must be assigned before that block.
            DownloadVersion = activeTheme.DownloadAutoColored_Icon_16

            ' After this line DownloadVersion and DownloadVersionColor both refer to the same
            ' DownloadAutoColored_Icon_16 image.
            DownloadVersionColor = activeTheme.DownloadAutoColored_Icon_16


            ' This item takes the plain DownloadAuto image, while the automatic-check item below
            ' takes the colored one from DownloadVersion.
            With ControllaOraToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.DownloadAuto_Icon_16
            End With

            ' The image comes from the DownloadVersion field set above, not straight from the
            ' theme.
            With ControllaAutomaticamenteAllavvioToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = DownloadVersion
            End With

            ' Both solver labels receive their image on every call. Which of the two is shown is
            ' not decided in this method.
            With ToolStripStatusLabel2
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.NoSolver_Icon_16
            End With

            With ToolStripStatusLabel1
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Solver_Icon_16
            End With

            With ToolStripStatusLabel8
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Info_Icon_16
            End With

            ' Theme_LineLoads_Icon_16 appears three times: here, on ToolStripMenuItem34, and on
            ' CarichiDiLineaToolStripMenuItem through its image field.
            With ToolStripMenuItem17
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Theme_LineLoads_Icon_16
            End With

            ' wallIcon holds this same theme property, but ToolStripMenuItem18,
            ' PareteToolStripMenuItem, ToolStripMenuItem6, PareteToolStripMenuItem2,
            ' ToolStripMenuItem16 and EditorDiPareteToolStripMenuItem read the theme directly, so
            ' a later change to wallIcon does not reach them.
            With ToolStripMenuItem18
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.WallBuilder_Icon_16
            End With

            With VisualizzaCarichiToolStripMenuItem1
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.CasiCarico_Icon_16
            End With

            ' sm_panel is used here, on ToolStripDropDownButton5, on
            ' IndicatoriDiDannoSuiPannelliToolStripMenuItem, on PBElement and as index 0 of
            ' ImageListElements.
            With PannelloToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.sm_panel
            End With

            ' The items from here through RispostaDellelementoSelezionatoToolStripMenuItem are
            ' matched later by PareteToolStripMenuItem2 through
            ' RispostaDellelementoSelezionatoToolStripMenuItem2, with ToolStripMenuItem47 paired
            ' with ToolStripMenuItem35. Each pair takes the same image.
            With PareteToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.WallBuilder_Icon_16
            End With

            With SelezionaPareteToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.WallBuilderSelected_Icon_16
            End With

            With EditaFormatoToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Paste_Icon_16
            End With

            With ToolStripMenuItem35
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.SnapPointIntermedio_Icon_16
            End With

            ' MasterPoint_Icon_16 is given to four items: this one, ToolStripMenuItem33,
            ' ToolStripMenuItem9 and ImpostaNodoDiControlloToolStripMenuItem2.
            With ImpostaNodoDiControlloToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.MasterPoint_Icon_16
            End With

            ' Diagrammi_Icon_16 is the image for six controls: this item, RisposToolStripMenuItem,
            ' RispostaDellelementoSelezionatoToolStripMenuItem2,
            ' RispostaDellaTraveDiFondazioneToolStripMenuItem, ToolStripButton63 and
            ' RispostaElementoToolStripMenuItem.
            With RispostaDellelementoSelezionatoToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Diagrammi_Icon_16
            End With

            With ToolStripMenuItem5
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Asta_Icon_16
            End With

            With ToolStripMenuItem42
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.CordoliDelete_Icon_16
            End With

            With ToolStripMenuItem6
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.WallBuilder_Icon_16
            End With

            ' Paste_Icon_16 is shared by EditaFormatoToolStripMenuItem, this item and
            ' EditaFormatoToolStripMenuItem2.
            With FormatoToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Paste_Icon_16
            End With

            With ModificaArmaturaToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.DettaglioArmatura_Icon_16
            End With

            With ToolStripMenuItem34
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Theme_LineLoads_Icon_16
            End With

            With ToolStripMenuItem33
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.MasterPoint_Icon_16
            End With

            With ToolStripMenuItem41
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.LineeDiRiferimento_Icon_16
            End With

            With ToolStripMenuItem9
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.MasterPoint_Icon_16
            End With

            With RisposToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Diagrammi_Icon_16
            End With

            With RigidoToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.RigidElement_Icon_16
            End With

            ' The second set of the paired items above starts here and repeats the same theme
            ' properties in the same order.
            With PareteToolStripMenuItem2
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.WallBuilder_Icon_16
            End With

            With SelezionaPareteToolStripMenuItem2
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.WallBuilderSelected_Icon_16
            End With

            With EditaFormatoToolStripMenuItem2
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Paste_Icon_16
            End With

            With ToolStripMenuItem47
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.SnapPointIntermedio_Icon_16
            End With

            With ImpostaNodoDiControlloToolStripMenuItem2
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.MasterPoint_Icon_16
            End With

            With RispostaDellelementoSelezionatoToolStripMenuItem2
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Diagrammi_Icon_16
            End With

            With ToolStripMenuItem15
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Fondazione_Icon_16
            End With

            With ToolStripMenuItem16
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.WallBuilder_Icon_16
            End With

            With RispostaDellaTraveDiFondazioneToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Diagrammi_Icon_16
            End With

            ' This item reads PlanBuilder_Icon_16 from the theme directly instead of the planIcon
            ' field, so it keeps the unlocked image whatever planIcon holds later.
            With EditorDiImpalcatoToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.PlanBuilder_Icon_16
            End With

            With EditorDiPareteToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.WallBuilder_Icon_16
            End With

            ' This item and ControllaAutomaticamenteAllavvioToolStripMenuItem both show the
            ' colored download image. The next item matches ControllaOraToolStripMenuItem with the
            ' plain one.
            With AttivaLaRicercaAutomaticaDegliAggiornamentiAllavvioDi3DMacroToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.DownloadAutoColored_Icon_16
            End With

            With InstallaGliAggiornamentiDi3DMacroToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.DownloadAuto_Icon_16
            End With


            ' Only stored in the field here. The view buttons and menu items below take
            ' Viste_Icon_16 straight from the theme.
            VisteIcon = activeTheme.Viste_Icon_16


            ' These toolbar buttons only swap the image. Their ImageTransparentColor stays as
            ' it was before this call.
            With NewToolStripButton
                .Image = activeTheme.New_Icon_16
            End With

            With ToolStripSplitButton1
                .Image = activeTheme.Open_Icon_16
            End With

            With ToolStripButton46
                .Image = activeTheme.Open3dg_Icon_16
            End With

            With SaveToolStripButton
                .Image = activeTheme.Save_Icon_16
            End With

            ' SalvaConNomeToolStripMenuItem is a menu item in this image-only group.
            ' SaveAsToolStripMenuItem earlier got the same SaveAs_Icon_16.
            With SalvaConNomeToolStripMenuItem
                .Image = activeTheme.SaveAs_Icon_16
            End With

            With ToolStripDropDownButton1
                .Image = activeTheme.UnitadiMis_Icon_16
            End With

            ' unita keeps the same image that the units drop-down button gets just above.
            unita = activeTheme.UnitadiMis_Icon_16

            ' The toolbar material controls here mirror menu items themed earlier: the split
            ' button matches MaterialiMuraturaToolStripMenuItem1, AltriMateriali matches
            ' MaterialiPerElementiAsta, and ToolStripButton52 matches ElementiTipo.
            With ToolStripSplitButton2
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.MaterialMuratura_Icon_16
            End With

            With AltriMaterialiToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Altri_Icon_16
            End With

            With ToolStripButton52
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Cassettiera_Icon_16
            End With

            With MuratureToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.MuraturaTipo_Icon_16
            End With

            With SettiInCaToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Setti_Icon_16
            End With

            With AsteToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Asta_Icon_16
            End With

            With SolaiToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Solaio_Icon_16
            End With

            With FondazioniToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Fondazione_Icon_16
            End With

            ' Carico_Menu_Icon_16 is the same image CarichiToolStripMenuItem received earlier.
            With ToolStripDropDownButton3
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Carico_Menu_Icon_16
            End With

            ' CasiCarico_Icon_16 also appears on VisualizzaCarichiToolStripMenuItem1 and, through
            ' its field, on CondizioniDiCaricoToolStripMenuItem2.
            With CondizioniDiCaricoToolStripMenuItem1
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.CasiCarico_Icon_16
            End With

            ' Lock_Icon_16 goes to four controls: this button, the two unlock menu items and
            ' ToolStripStatusLabel4. Only ToolStripStatusLabel3 takes UnLock_Icon_16.
            With ToolStripButton51
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Lock_Icon_16
            End With

            With SbloccaModelloToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Lock_Icon_16
            End With

            With SbloccaECancellaTuttiIRisultatiToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Lock_Icon_16
            End With


            With ToolStripStatusLabel3
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.UnLock_Icon_16
            End With

            With ToolStripStatusLabel4
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Lock_Icon_16
            End With


            ' planIcon and wallIcon were set to the unlocked images at the start, so after each
            ' call these two buttons show the unlocked icons whatever they showed before.
            With PlanBuilderButton
                .ImageTransparentColor = Color.Empty
                .Image = planIcon
            End With

            With WallBuilderButton
                .ImageTransparentColor = Color.Empty
                .Image = wallIcon
            End With

            ' Filter_Icon and FilterClear_Icon are used only on these two buttons in this method.
            With ToolStripButton56
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Filter_Icon
            End With

            With ToolStripButton57
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.FilterClear_Icon
            End With

            With ToolStripButton49
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.HideShowLoad_Icon_16
            End With

            With ToolStripButton50
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.ViewOption_Icon_16
            End With

            ' Event_Icon_16 is reused on EventiToolStripMenuItem near the end.
            With ToolStripButton60
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Event_Icon_16
            End With

            With ToolStripButton3
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Run_Icon_16
            End With

            ' Both fields must be set before the menu items and buttons below read them. The
            ' MAXI fields hold references to the same Image objects, not copies.
            GeometricIcon = activeTheme.Geometrical_Icon_16
            ComputationalIcon = activeTheme.Computational_Icon_16

            GeometricIconMAXI = GeometricIcon
            ComputationalIconMAXI = ComputationalIcon


            ' ElaboraModelloGeometricoToolStripMenuItem and ToolStripButton58 read GeometricIcon.
            ' ToolStripButton59, ToolStripButton55, ToolStripMenuItem19 and
            ' ModelloComputaToolStripMenuItem read ComputationalIcon. All of them depend on the
            ' two fields assigned just above.
            With ElaboraModelloGeometricoToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = GeometricIcon
            End With

            With ToolStripButton58
                .ImageTransparentColor = Color.Empty
                .Image = GeometricIcon
            End With

            With ToolStripButton59
                .ImageTransparentColor = Color.Empty
                .Image = ComputationalIcon
            End With

            With ToolStripButton55
                .ImageTransparentColor = Color.Empty
                .Image = ComputationalIcon
            End With

            With ToolStripMenuItem19
                .ImageTransparentColor = Color.Empty
                .Image = ComputationalIcon
            End With

            With ModelloComputaToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = ComputationalIcon
            End With

            With ToolStripButton63
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Diagrammi_Icon_16
            End With

            ' PushOverCurv_Icon_16, ShearCheck_16, Report_Icon_16 and Ribaltamento_16 on the next
            ' four buttons are each given again to a menu item later, three of them through image
            ' fields.
            With ToolStripButton6
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.PushOverCurv_Icon_16
            End With

            ' ShearCheck_16 is a different property from ShearCheckOpt_16, which
            ' ToolStripMenuItemFrameShearChecks uses.
            With ToolStripButton62
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.ShearCheck_16
            End With

            With ToolStripButton53
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Report_Icon_16
            End With

            With ToolStripButton9
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Ribaltamento_16
            End With

            ' The numbered img properties go one per button, and the numbers in the property names
            ' do not follow the button numbers. For example, ToolStripButton37 takes img8 and
            ' ToolStripButton4 takes img1, so match them by name when changing one.
            With ToolStripButton37
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.img8_Icon_16
            End With

            With ToolStripButton69
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.img3D_Icon_16
            End With

            ' Rotate_Icon_16 is also the image of AggiornaModelloComputazionaleToolStripMenuItem
            ' at the end of the method.
            With ToolStripButton38
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Rotate_Icon_16
            End With

            With ToolStripButton4
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.img1_Icon_16
            End With

            With ToolStripButton26
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.img20_Icon_16
            End With

            With ToolStripButton27
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.img2_Icon_16
            End With

            With ToolStripButton44
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.img7_Icon_16
            End With

            With ToolStripButton45
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.img6_Icon_16
            End With

            With ToolStripButton5
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.img4_Icon_16
            End With

            With ToolStripButton36
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.img5_Icon_16
            End With

            With ToolStripButton42
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.img10_Icon_16
            End With

            With ToolStripButton43
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.img15_Icon_16
            End With

            With ToolStripButton41
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.img14_Icon_16
            End With

            With ToolStripButton28
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.img9_Icon_16
            End With

            With ToolStripButton29
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.img11_Icon_16
            End With

            With ToolStripButton30
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.img12_Icon_16
            End With

            With ToolStripButton31
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.img3_Icon_16
            End With

            ' These three view controls read Viste_Icon_16 from the theme directly rather than the
            ' VisteIcon field.
            With ToolStripButton35
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Viste_Icon_16
            End With

            With VistaAssonometricaStandardToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Viste_Icon_16
            End With

            With VistaAssonometricaStardard2ToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Viste_Icon_16
            End With


            ' Each saved-view command takes its own Viste variant: Plus, Piana, Del, List and
            ' Film.
            With SalvaVistaToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.VistePlus_Icon_16
            End With

            With VisteSalvateToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.VistePiana_Icon_16
            End With

            With EliminaTutteLeVisteSalvateToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.VisteDel_Icon_16
            End With

            With VisteToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.VisteList_Icon_16
            End With

            With AvviaSequenzaVisteToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.VisteFilm_Icon_16
            End With

            With ToolStripButton32
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.img13_Icon_16
            End With

            With ToolStripButton33
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.img16_Icon_16
            End With

            With ToolStripButton34
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.img18_Icon_16
            End With

            ' ToolStripLabel3 is a label, but it is themed the same way as the buttons around it.
            With ToolStripLabel3
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.img19_Icon_16
            End With

            With ToolStripButton25
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Search_Icon_16
            End With

            ' This label and the button below use ModelTree_Icon, not the _16 variant used by
            ' the menu item.
            With ToolStripLabel2
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.ModelTree_Icon
            End With

            With ToolStripButton11
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.ModelTree_Icon
            End With

            With HelpToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Help_Icon_16
            End With

            ' This status label takes Legend_Icon, not the _16 variant used by the legend menu
            ' item and buttons.
            With ToolStripStatusLabel9
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Legend_Icon
            End With

            With ToolStripButton14
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.PropBox_Icon
            End With

            With ToolStripLabel1
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.PropBox_Icon
            End With

            ' ToolStripButton8, ToolStripButton12 and ToolStripButton47 all take Close_Icon_16, as
            ' ToolStripButton66 does further down.
            With ToolStripButton8
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Close_Icon_16
            End With

            With ToolStripButton12
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Close_Icon_16
            End With

            With ToolStripButton47
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Close_Icon_16
            End With

            ' Plus_Icon_16 and Minus_Icon_16 are used only on these two buttons.
            With ToolStripButton15
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Plus_Icon_16
            End With

            With ToolStripButton16
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Minus_Icon_16
            End With

            ' These fields hold the same two images given to the two search menu items below.
            FindKey = activeTheme.BinocoloKey_Icon_16
            FindNoKey = activeTheme.BinocoloNoKey_Icon_16

            ' ToolStripLabel5 takes the plain Binocolo image, distinct from the Key and NoKey
            ' variants stored in FindKey and FindNoKey.
            With ToolStripLabel5
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Binocolo_Icon_16
            End With

            With CercaNeiNomiDegliElementiToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.BinocoloNoKey_Icon_16
            End With

            With CercaNeiNomiENelleChiaviDiRicercaToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.BinocoloKey_Icon_16
            End With

            With VerificheGeotecniche
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.VerificheGeo_Icon_16
            End With

            With ToolStripLabel18
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Legend_Icon_16
            End With

            With ToolStripDropDownButton5
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.sm_panel
            End With


            With IndicatoriDiDannoSuiPannelliToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.sm_panel
            End With

            ' sm_frame here is the same theme image that sits at index 2 of ImageListElements.
            With IndicatoriDiDannoSulleAsteToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.sm_frame
            End With

            With ToolStripButton67
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Legend_Icon_16
            End With

            With ToolStripButton66
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Close_Icon_16
            End With

            ' The list is cleared before refilling so that repeated calls replace the images
            ' instead of appending a second set. The order of the Add calls fixes each image's
            ' index: sm_panel is 0, sm_frame is 2, sm_folder is 7, sm_folder_open is 8,
            ' sm_foundation is 17, for 18 images in all. Any ImageIndex that points into this
            ' list depends on that order, so new images belong at the end.
            ImageListElements.Images.Clear()
            ImageListElements.Images.Add(activeTheme.sm_panel)
            ' sm_rigid lands at index 1, between sm_panel at 0 and sm_frame at 2.
            ImageListElements.Images.Add(activeTheme.sm_rigid)
            ImageListElements.Images.Add(activeTheme.sm_frame)
            ' Indices continue in order: sm_restranit is 3, sm_nlink 4, sm_node 5 and sm_interface
            ' 6.
            ImageListElements.Images.Add(activeTheme.sm_restranit)
            ImageListElements.Images.Add(activeTheme.sm_nlink)
            ImageListElements.Images.Add(activeTheme.sm_node)
            ImageListElements.Images.Add(activeTheme.sm_interface)
            ImageListElements.Images.Add(activeTheme.sm_folder)
            ImageListElements.Images.Add(activeTheme.sm_folder_open)
            ' sm_wall is index 9, sm_material 10, sm_section 11 and sm_load 12.
            ImageListElements.Images.Add(activeTheme.sm_wall)
            ImageListElements.Images.Add(activeTheme.sm_material)
            ImageListElements.Images.Add(activeTheme.sm_section)
            ImageListElements.Images.Add(activeTheme.sm_load)
            ' The last five are sm_group 13, sm_compoundbody 14, sm_line_load 15, sm_floor 16 and
            ' sm_foundation 17.
            ImageListElements.Images.Add(activeTheme.sm_group)
            ImageListElements.Images.Add(activeTheme.sm_compoundbody)
            ImageListElements.Images.Add(activeTheme.sm_line_load)
            ImageListElements.Images.Add(activeTheme.sm_floor)
            ImageListElements.Images.Add(activeTheme.sm_foundation)

            ' PBElement shows the panel icon, the same image as index 0 of ImageListElements.
            PBElement.ImageTransparentColor = Color.Empty
            PBElement.Image = activeTheme.sm_panel

            With ToolStripStatusLabel6
                .ImageTransparentColor = Color.Empty
                ' Code_Icon_16 and PesoSismico_Icon_16 on the next two controls are each used once
                ' in this method.
                .Image = activeTheme.Code_Icon_16
            End With

            With ToolStripMenuItem20
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.PesoSismico_Icon_16
            End With

            With ToolStripMenuItem27
                .ImageTransparentColor = Color.Empty
                ' ToolStripMenuItem27 shares PropBox_Icon_16 with ProprietàToolStripMenuItem and
                ' with index 1 of ImageListGeneral.
                .Image = activeTheme.PropBox_Icon_16
            End With

            With EventiToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Event_Icon_16
            End With

            With RispostaElementoToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Diagrammi_Icon_16
            End With

            With TabulatiToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Report_Icon_16
            End With

            With ToolStripMenuItem21
                .ImageTransparentColor = Color.Empty
                ' Alert_Icon_16 goes to this item, to ToolStripLabel4, and into the
                ' ToolStripMenuItem21Image field further down.
                .Image = activeTheme.Alert_Icon_16
            End With

            With StimaDiVulnerabilitàToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                ' RiepilogoStime_Icon_16 is used only for this menu item.
                .Image = activeTheme.RiepilogoStime_Icon_16
            End With

            With ToolStripLabel4
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.Alert_Icon_16
            End With

            ' This block sets no image on the item, which already got the alert icon above. It
            ' only stores the same icon in ToolStripMenuItem21Image.
            With ToolStripMenuItem21
                .ImageTransparentColor = Color.Empty
                ToolStripMenuItem21Image = activeTheme.Alert_Icon_16
            End With

            ' In the blocks from here on, the theme image is also stored in a form field. Only
            ' the field keeps the image for later reuse; the menu item just gets the same
            ' image.
            With CondizioniDiCaricoToolStripMenuItem2
                .ImageTransparentColor = Color.Empty
                CondizioniDiCaricoToolStripMenuItem2Image = activeTheme.CasiCarico_Icon_16
                .Image = CondizioniDiCaricoToolStripMenuItem2Image
            End With

            With CarichiDiAreaToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                CarichiDiAreaToolStripMenuItemImage = activeTheme.Theme_AreaLoad_Icon_16
                .Image = CarichiDiAreaToolStripMenuItemImage
            End With

            ' The Drop items take their image from the field assigned in the block just above.
            ' Each Drop block must stay after its paired block, or it would show the value the
            ' field held from the previous call.
            With CarichidiAreaMenuItemDrop
                .ImageTransparentColor = Color.Empty
                .Image = CarichiDiAreaToolStripMenuItemImage
            End With

            With CarichiDiLineaToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                CarichiDiLineaToolStripMenuItemImage = activeTheme.Theme_LineLoads_Icon_16
                .Image = CarichiDiLineaToolStripMenuItemImage
            End With

            With CarichidiLineaMenuItemDrop
                .ImageTransparentColor = Color.Empty
                .Image = CarichiDiLineaToolStripMenuItemImage
            End With

            With CarichiDiPuntoToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                CarichiDiPuntoToolStripMenuItemImage = activeTheme.Theme_Loads_Icon_16
                .Image = CarichiDiPuntoToolStripMenuItemImage
            End With

            With CarichidiPuntoMenuItemDrop
                .ImageTransparentColor = Color.Empty
                .Image = CarichiDiPuntoToolStripMenuItemImage
            End With

            With CaricoDaVentoToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                CaricoDaVentoToolStripMenuItemImage = activeTheme.Theme_Wind_Icon_16
                .Image = CaricoDaVentoToolStripMenuItemImage
            End With

            With CaricodaVentoMenuItemDrop
                .ImageTransparentColor = Color.Empty
                .Image = CaricoDaVentoToolStripMenuItemImage
            End With

            With SpinteDelleTerreToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                SpinteDelleTerreToolStripMenuItemImage = activeTheme.Theme_Spinta_Icon_16
                .Image = SpinteDelleTerreToolStripMenuItemImage
            End With

            With SpintadelleTerreMenuItemDrop
                .ImageTransparentColor = Color.Empty
                .Image = SpinteDelleTerreToolStripMenuItemImage
            End With

            ' VerificheATaglio, CurvePushover and VerificheFuoriPiano store their image in a field
            ' like the load items above, but have no Drop partner. Each field holds the same image
            ' as a toolbar button themed earlier.
            With VerificheATaglioToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                VerificheATaglioToolStripMenuItemImage = activeTheme.ShearCheck_16
                .Image = VerificheATaglioToolStripMenuItemImage
            End With

            With CurvePushoverEStimaDellaVulnerabilitàToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                CurvePushoverEStimaDellaVulnerabilitàToolStripMenuItemImage = activeTheme.PushOverCurv_Icon_16
                .Image = CurvePushoverEStimaDellaVulnerabilitàToolStripMenuItemImage
            End With

            With VerificheFuoriPianoToolStripMenuItem
                .ImageTransparentColor = Color.Empty
                VerificheFuoriPianoToolStripMenuItemImage = activeTheme.Ribaltamento_16
                .Image = VerificheFuoriPianoToolStripMenuItemImage
            End With

            ' This list is also cleared and refilled in a fixed order: 0 is the folder, 1 is
            ' the property box and 2 is Response_Icon_22. Indices into it depend on this
            ' order.
            ImageListGeneral.Images.Clear()
            ' sm_folder is index 0 here and index 7 in ImageListElements, so both lists hold the
            ' same theme image at different positions.
            ImageListGeneral.Images.Add(activeTheme.sm_folder)
            ImageListGeneral.Images.Add(activeTheme.PropBox_Icon_16)
            ' This entry is the 22-pixel response icon, unlike the 16-pixel icons around it.
            ImageListGeneral.Images.Add(activeTheme.Response_Icon_22)

            With ToolStripMenuItemSismaBonus
                .ImageTransparentColor = Color.Empty
                .Image = activeTheme.SismaBonus_Icon_16
            End With


            ' Generic theming runs on the form first. The explicit GBox1 setters come after
            ' the GBox1 call, so their values are the last ones written to the info panel.
            ColorManagement.ApplyThemeToControl(Me, False, False)
            ColorManagement.ApplyThemeToControl(GBox1, False, False)
            ' The info panel draws its own text and value colors through brushes, so each
            ' brush is set here from the theme colors.
            GBox1.setColorGroup(activeTheme.BackgroundBox)
            GBox1.SetStringColor(New SolidBrush(activeTheme.Foreground))
            ' The second string color uses ForegroundUnselected, while the main string color uses
            ' Foreground.
            GBox1.SetSecondStringColor(New SolidBrush(activeTheme.ForegroundUnselected))
            GBox1.SetSelectStringColor(New SolidBrush(activeTheme.SelectedForeground))
            ' The select string and the value get brushes of the same SelectedForeground color,
            ' but each is given its own SolidBrush object.
            GBox1.SetValueBrush(New SolidBrush(activeTheme.SelectedForeground))
            ' BackgroundBox is passed twice: as a color through setColorGroup and as a brush here.
            ' New brushes are built on every call, so a later call replaces them with brushes in
            ' the new colors.
            GBox1.SetBackGroundBox(New SolidBrush(activeTheme.BackgroundBox))

            ' StepSlider2 is themed with the same two False arguments as the form and GBox1, after
            ' the GBox1 brushes are set.
            ColorManagement.ApplyThemeToControl(StepSlider2, False, False)
            ' ContextMenuStrip instances are not in the form's Controls collection, so each
            ' one is themed on its own. A new context menu needs its own line here.
            ColorManagement.ApplyThemeToContextMenu(ContextMenuStripBody)
            ' Eight context menus are themed in this block, from ContextMenuStripBody through
            ' ContextMenuUpdates.
            ColorManagement.ApplyThemeToContextMenu(ContextMenuStripDefault)
            ColorManagement.ApplyThemeToContextMenu(ContextMenuStripFloor)
            ColorManagement.ApplyThemeToContextMenu(ContextMenuStripFrame)
            ColorManagement.ApplyThemeToContextMenu(ContextMenuStripPanel)
            ColorManagement.ApplyThemeToContextMenu(ContextMenuStripLineLoad)
            ColorManagement.ApplyThemeToContextMenu(ContextMenuStripSnap3D)
            ColorManagement.ApplyThemeToContextMenu(ContextMenuUpdates)


            ' The Info items only swap the image and keep their current ImageTransparentColor.
            InfoToolStripMenuItem.Image = activeTheme.Info_Icon_16
            InfoToolStripMenuItem1.Image = activeTheme.Info_Icon_16
            ' The items from here on set ImageTransparentColor first and then the image, as in the
            ' With blocks above.
            AggiornaModelloComputazionaleToolStripMenuItem.ImageTransparentColor = Color.Empty
            AggiornaModelloComputazionaleToolStripMenuItem.Image = activeTheme.Rotate_Icon_16
            ToolStripMenuItemSismaBonus.ImageTransparentColor = Color.Empty
            ToolStripMenuItemSismaBonus.Image = activeTheme.SismaBonus_Icon_16
            ToolStripMenuItemFrmNodiChecks.ImageTransparentColor = Color.Empty
            ' ToolStripMenuItemFrmNodiChecks, VerificheStaticheToolStripMenuItem and
            ' ReinforcementFastInputMenuItem take CheckNode, CheckInPlane and TrafficLight, which
            ' have no _16 suffix.
            ToolStripMenuItemFrmNodiChecks.Image = activeTheme.CheckNode
            VerificheStaticheToolStripMenuItem.ImageTransparentColor = Color.Empty
            VerificheStaticheToolStripMenuItem.Image = activeTheme.CheckInPlane
            ReinforcementFastInputMenuItem.ImageTransparentColor = Color.Empty
            ReinforcementFastInputMenuItem.Image = activeTheme.TrafficLight

            ' The node checks toolbar button uses the same CheckNode image as
            ' ToolStripMenuItemFrmNodiChecks above.
            ToolStripButton_NodeChecks.ImageTransparentColor = Color.Empty
            ToolStripButton_NodeChecks.Image = activeTheme.CheckNode

        End If
    End Sub


End Class
