Partial Class frmPlanBuilder2
    Inherits ThemeManagementUI.FormBase

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPlanBuilder2))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.ExPictureBox1 = New _3DMacroUI.ExPictureBox2()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ToolStripMenuItem31 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AggiornaIlModelloESalvaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ControlloDelModelloToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem58 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem42 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.ChiudiLEditorDiImpalcatoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UndoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        Me.CutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CancellaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AggiornaIlModelloToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator()
        Me.RicopiaAlleAltreQuoteToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TuttoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CancellaSelezioneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InvertiSelezioneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstendiSelezioneToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.InBaseAlTipoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LineeGuidaToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PuntiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LineeDiPiantaToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpeningsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BeamToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ColumnsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FoundationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SolaiToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AmmorsamentiDangoloToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CateneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.NessunFiltroToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NienteToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.VisualizzaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoomTuttoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoomPanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem30 = New System.Windows.Forms.ToolStripMenuItem()
        Me.LineeGuidaToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PuntiToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.LineeDiPiantaToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem63 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AsteToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PilastriToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VisualizzaPilastriToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VisualizzaAssiDeiPilastriToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VisualizzaAncoraggiDeiPilastriToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FondazioniToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SolaiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AmmorsamentiDangoloToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem64 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MaschiToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.FasceToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.VisualizzaTuttoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NascondiTuttoToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.VisualizzaComeInattiviToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NascondiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VisualizzaComeInattiviToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.LineeDiAiutoToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AsseXEAsseYOrthoToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ParallelaEPerpendicolareAlleLineeToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator28 = New System.Windows.Forms.ToolStripSeparator()
        Me.AutoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.LineeDiPiantaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SpessoreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator54 = New System.Windows.Forms.ToolStripSeparator()
        Me.VisualizzaLeApertureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ModelloToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VisualizzaInformazioniSulleApertureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator48 = New System.Windows.Forms.ToolStripSeparator()
        Me.VisualizzaLeCateneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IndicaVincoliFuoriPianoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator49 = New System.Windows.Forms.ToolStripSeparator()
        Me.VisualizzaLesposizioneAlVentoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VisualizzaLeSpinteDelleTerreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VisualizzaLeSpinteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PianteDiRiferimentoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContattoSolaioparetiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ModelloComputazionaleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem34 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ElementiDellaMeshToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SopraLaLineaDiPiantaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SottoLaLineaDiPiantaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IDSolaiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PuntoBasePerLaCopiaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IDDelleParetiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.QuoteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator71 = New System.Windows.Forms.ToolStripSeparator()
        Me.GruppiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IdMaschiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GeneraMaschiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NascondiLegendaMaschiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator26 = New System.Windows.Forms.ToolStripSeparator()
        Me.ColoraElementiInBaseAToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FormatoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CaricoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PareteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator24 = New System.Windows.Forms.ToolStripSeparator()
        Me.NienteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.LineeGuidaToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.GrigliaSempliceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.PuntiToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem19 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator()
        Me.LineaDiPiantaToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.LineaDiPiantaRettangolareToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AperturaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReinforcementDamageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PiersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator33 = New System.Windows.Forms.ToolStripSeparator()
        Me.AstaToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PilastroToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem29 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem65 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator32 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem45 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SolaioRettangolareToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SolaioPoligonaleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator70 = New System.Windows.Forms.ToolStripSeparator()
        Me.CornerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LineeDiTaglioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CerottoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AssegnaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemCaricoPuntuale = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemPointDisp = New System.Windows.Forms.ToolStripMenuItem()
        Me.CaricoDiAreaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem13 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CalcolatriceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MisuraDistanzaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EliminaTuttiIPuntiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem23 = New System.Windows.Forms.ToolStripMenuItem()
        Me.VisualizzaToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.InPrimoPianoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BloccaToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ImportaDaDXFToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.EliminaTutteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.CheckRectangularPiersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GeneraFasceFullToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DebugToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem32 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.ImpostaTolleranzeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.DebugToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DisegnaSuBitmapToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EseguiAdmittanceTestEstesoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrepareForCaptureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TestFramesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator47 = New System.Windows.Forms.ToolStripSeparator()
        Me.DebugFilletLinesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowNodiTextToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SortPointsRegionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpdateAllTypanumLineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RuotaTraveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripWall = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.ComboBoxWall = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripButton19 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton8 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator30 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator31 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton11 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator50 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel5 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripPlan = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripComboBoxLevel = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripTextBoxDrawLevel = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripLabel4 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton10 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripMenuItem51 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripDropDownButton5 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.LineeGuidaToolStripMenuItem_ = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem48 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem35 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem20 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem22 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem24 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem25 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem57 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem26 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator62 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem27 = New System.Windows.Forms.ToolStripMenuItem()
        Me.NienteToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripDropDownButton3 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.LineeGuidaToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.LineeDiPiantaToolstrip3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ApertureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TraviToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PilastriToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.FondazioniToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SolaiToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AmmorsamentiDAngoloToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem60 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MaschiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FasceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator25 = New System.Windows.Forms.ToolStripSeparator()
        Me.VisualizzaTuttoToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.NascondiTuttoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSplitButton1 = New ThemeManagementUI.DesignSplitButton(Me.components)
        Me.PL_WB_LineaDiPiantaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WB_Muro4ClickMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PB_MuroRettMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PB_WB_AperturaMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WB_ReinforceDamageButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.WB_PiersButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator66 = New System.Windows.Forms.ToolStripSeparator()
        Me.PB_WB_AstaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PB_WB_PilastroToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PB_WB_ToolStripMenuItem22 = New System.Windows.Forms.ToolStripMenuItem()
        Me.LineFoundationToolStripMunuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator67 = New System.Windows.Forms.ToolStripSeparator()
        Me.PBSolaioRettToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PB_SolaioPolToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator68 = New System.Windows.Forms.ToolStripSeparator()
        Me.WB_LineaDiTaglioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WB_CerottoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PB_CornerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripButton9 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton16 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton15 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSplitButton2 = New ThemeManagementUI.UndoSplitButton(Me.components)
        Me.RedoToolStripSplitButton = New System.Windows.Forms.ToolStripSplitButton()
        Me.ToolStripDropDownButton4 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripButton12 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton7 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.CreaGrigliaSempliceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditaLineeGuidaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripButton18 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripDropDownButton2 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.PassaAWall = New System.Windows.Forms.ToolStripButton()
        Me.PassaAPlan = New System.Windows.Forms.ToolStripButton()
        Me.TornaA3D = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton51 = New System.Windows.Forms.ToolStripButton()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstremitàToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IncrocioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CentraleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VicinoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripStatusLabel6 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel7 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel8 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabelElement = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabelFormat = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.TerminaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CoordinateRelativeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator27 = New System.Windows.Forms.ToolStripSeparator()
        Me.LineeDiAiutoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AsseXEAsseYOrthoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ParallelaEPerpendicolareAlleLineeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator29 = New System.Windows.Forms.ToolStripSeparator()
        Me.AutoToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.AnnullaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnnullaTuttiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuObject = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem14 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem15 = New System.Windows.Forms.ToolStripMenuItem()
        Me.LineeDiPianta0ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EliminaToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator()
        Me.OffsetPlaneLine_TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator34 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem33 = New System.Windows.Forms.ToolStripMenuItem()
        Me.InLineaPienaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InLineaVuotaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InLineaTelaioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FormatoToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.FiloFissoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SinistraToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CentroToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DestraToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem37 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AutomaticaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator23 = New System.Windows.Forms.ToolStripSeparator()
        Me.NessunaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EntrambeILatiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Lato1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Lato2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CaricoDaVentoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator35 = New System.Windows.Forms.ToolStripSeparator()
        Me.CreamodificaTraveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EliminaTravecordoloToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VincoliInterniAllaTraveattachToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator37 = New System.Windows.Forms.ToolStripSeparator()
        Me.CreamodificaFondazioneAllaBaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EliminaFondazioneAllaBaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator38 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem41 = New System.Windows.Forms.ToolStripMenuItem()
        Me.UnisciseparaFasceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator39 = New System.Windows.Forms.ToolStripSeparator()
        Me.ImpostaQuoteDiSommitàToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LinearizzaQuoteDiSommitàToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegioniPieneToollStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem40 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator55 = New System.Windows.Forms.ToolStripSeparator()
        Me.AggiungiLineeGuidaSullaRegioneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VerticaleCentrataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OrizzontaleCentrataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator56 = New System.Windows.Forms.ToolStripSeparator()
        Me.DueVerticaliCentrateToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DueOrizzontaliCentrateToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.RinforzoCAMToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RinforzoConFibreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MuraturaArmataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RinforzoArmoxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator57 = New System.Windows.Forms.ToolStripSeparator()
        Me.MeshAutomaticaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditaLaMeshToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpzioniDellaMeshToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CollegaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UsaCriteriGeometriciToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator59 = New System.Windows.Forms.ToolStripSeparator()
        Me.PersonalizzaICriteriPerQuestaRegioneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator60 = New System.Windows.Forms.ToolStripSeparator()
        Me.SelezionaRegioniConfinantiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AdattaAllaTracciapareteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator61 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem54 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AzioniConcentrateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InfoRegionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem49 = New System.Windows.Forms.ToolStripMenuItem()
        Me.EliminaToolStripMenuItem8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator52 = New System.Windows.Forms.ToolStripSeparator()
        Me.ModificaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator53 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem50 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CreaArchitraveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CreaCerchiaturaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CreaArcoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EliminaOggettoAssociatoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ElementiDiSolaioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EliminaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator40 = New System.Windows.Forms.ToolStripSeparator()
        Me.AssegnaCaricoDiAreaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ModificaOrdituraToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator41 = New System.Windows.Forms.ToolStripSeparator()
        Me.ImpostamodificaSolaioInclinatoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TraviToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem52 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator()
        Me.AssegnaCaricoDiLinea = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem53 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem56 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.ApplicaSchemaArmaturaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DettagliArmaturaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopiaDettagliArmaturaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IncollaDettagliArmaturaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemTraveVincolo1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemTraveVincolo2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Pilastri0ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EliminaToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator36 = New System.Windows.Forms.ToolStripSeparator()
        Me.RuotaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DisassamentoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AllineaAllaLineaDiPiantaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VincoliInterniattachToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator46 = New System.Windows.Forms.ToolStripSeparator()
        Me.CreamodificaFondazioneAllaBasePilastriToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EliminaFondazioneAllaBaseToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator69 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem18 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator45 = New System.Windows.Forms.ToolStripSeparator()
        Me.MostraParetiAdiacentiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tdmiCorners = New System.Windows.Forms.ToolStripMenuItem()
        Me.EliminaToolStripMenuItem9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator51 = New System.Windows.Forms.ToolStripSeparator()
        Me.ModificaToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem36 = New System.Windows.Forms.ToolStripMenuItem()
        Me.EliminaToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CedimentiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator64 = New System.Windows.Forms.ToolStripSeparator()
        Me.AssegnaStratigrafiaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EliminaStratigrafiaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator65 = New System.Windows.Forms.ToolStripSeparator()
        Me.GroupFoundationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RaggruppaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SeparaToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.LineeGuidaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EliminaToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator43 = New System.Windows.Forms.ToolStripSeparator()
        Me.OffsetGuideLineH_TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.LineeGuidaVerticali0ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EliminaToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator44 = New System.Windows.Forms.ToolStripSeparator()
        Me.OffsetGuideLineV_TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem21 = New System.Windows.Forms.ToolStripMenuItem()
        Me.EliminaToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Punti0ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EliminaToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CarichiLineaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CarichiLineaEliminaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CarichiLineaOrientamentoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CarichiLineaFormatoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CarichiPuntualiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CarichiPuntualiEliminaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CarichiPuntualiOrientamentoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CarichiPuntualiFormatoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RinforziAmmaloramentiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem67 = New System.Windows.Forms.ToolStripMenuItem()
        Me.InfoMeshConditiorToolSMItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LineeDiTaglio0ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem69 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CerottiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem55 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PanelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CreaNuovoMaschioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator63 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem66 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BodyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CreaLineeGuidaToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.OrizzontaleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VerticaleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator42 = New System.Windows.Forms.ToolStripSeparator()
        Me.EntrambeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem38 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PortaQuestoPuntoSullorigineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PortaLorigineQuiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem16 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem47 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem17 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.EditaGliOggettiSelezionatiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EliminaOggettiSelezionatiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SplitContainer6 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer5 = New System.Windows.Forms.SplitContainer()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.TitleBox = New System.Windows.Forms.Label()
        Me.MinimizeButton = New System.Windows.Forms.Button()
        Me.MaximizeButton = New System.Windows.Forms.Button()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.MessagePictureBox = New System.Windows.Forms.PictureBox()
        Me.Grid = New System.Windows.Forms.PictureBox()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStripWall.SuspendLayout()
        Me.ToolStripPlan.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.ContextMenuObject.SuspendLayout()
        CType(Me.SplitContainer6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer6.Panel1.SuspendLayout()
        Me.SplitContainer6.Panel2.SuspendLayout()
        Me.SplitContainer6.SuspendLayout()
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer5.Panel1.SuspendLayout()
        Me.SplitContainer5.Panel2.SuspendLayout()
        Me.SplitContainer5.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.MessagePictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        Me.ToolStripContainer1.BottomToolStripPanelVisible = False
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.BackColor = System.Drawing.Color.Transparent
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SplitContainer1)
        resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
        resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MenuStrip1)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStripWall)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStripPlan)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.ExPictureBox1)
        '
        'ExPictureBox1
        '
        resources.ApplyResources(Me.ExPictureBox1, "ExPictureBox1")
        Me.ExPictureBox1.Cursor = System.Windows.Forms.Cursors.Cross
        Me.ExPictureBox1.Name = "ExPictureBox1"
        '
        'MenuStrip1
        '
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem31, Me.EditToolStripMenuItem, Me.VisualizzaToolStripMenuItem, Me.ToolStripMenuItem10, Me.AssegnaToolStripMenuItem, Me.ToolStripMenuItem13, Me.ToolStripMenuItem23, Me.ToolStripMenuItem2})
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'ToolStripMenuItem31
        '
        Me.ToolStripMenuItem31.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AggiornaIlModelloESalvaToolStripMenuItem, Me.ControlloDelModelloToolStripMenuItem, Me.ToolStripMenuItem58, Me.ToolStripMenuItem42, Me.ToolStripSeparator16, Me.ChiudiLEditorDiImpalcatoToolStripMenuItem})
        Me.ToolStripMenuItem31.Name = "ToolStripMenuItem31"
        resources.ApplyResources(Me.ToolStripMenuItem31, "ToolStripMenuItem31")
        '
        'AggiornaIlModelloESalvaToolStripMenuItem
        '
        resources.ApplyResources(Me.AggiornaIlModelloESalvaToolStripMenuItem, "AggiornaIlModelloESalvaToolStripMenuItem")
        Me.AggiornaIlModelloESalvaToolStripMenuItem.Name = "AggiornaIlModelloESalvaToolStripMenuItem"
        '
        'ControlloDelModelloToolStripMenuItem
        '
        resources.ApplyResources(Me.ControlloDelModelloToolStripMenuItem, "ControlloDelModelloToolStripMenuItem")
        Me.ControlloDelModelloToolStripMenuItem.Name = "ControlloDelModelloToolStripMenuItem"
        '
        'ToolStripMenuItem58
        '
        Me.ToolStripMenuItem58.Name = "ToolStripMenuItem58"
        resources.ApplyResources(Me.ToolStripMenuItem58, "ToolStripMenuItem58")
        '
        'ToolStripMenuItem42
        '
        Me.ToolStripMenuItem42.Name = "ToolStripMenuItem42"
        resources.ApplyResources(Me.ToolStripMenuItem42, "ToolStripMenuItem42")
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        resources.ApplyResources(Me.ToolStripSeparator16, "ToolStripSeparator16")
        '
        'ChiudiLEditorDiImpalcatoToolStripMenuItem
        '
        resources.ApplyResources(Me.ChiudiLEditorDiImpalcatoToolStripMenuItem, "ChiudiLEditorDiImpalcatoToolStripMenuItem")
        Me.ChiudiLEditorDiImpalcatoToolStripMenuItem.Name = "ChiudiLEditorDiImpalcatoToolStripMenuItem"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UndoToolStripMenuItem, Me.RedoToolStripMenuItem, Me.toolStripSeparator18, Me.CutToolStripMenuItem, Me.CopyToolStripMenuItem, Me.PasteToolStripMenuItem, Me.CancellaToolStripMenuItem, Me.AggiornaIlModelloToolStripMenuItem, Me.toolStripSeparator19, Me.RicopiaAlleAltreQuoteToolStripMenuItem1, Me.SelectAllToolStripMenuItem})
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        resources.ApplyResources(Me.EditToolStripMenuItem, "EditToolStripMenuItem")
        '
        'UndoToolStripMenuItem
        '
        resources.ApplyResources(Me.UndoToolStripMenuItem, "UndoToolStripMenuItem")
        Me.UndoToolStripMenuItem.Name = "UndoToolStripMenuItem"
        '
        'RedoToolStripMenuItem
        '
        resources.ApplyResources(Me.RedoToolStripMenuItem, "RedoToolStripMenuItem")
        Me.RedoToolStripMenuItem.Name = "RedoToolStripMenuItem"
        '
        'toolStripSeparator18
        '
        Me.toolStripSeparator18.Name = "toolStripSeparator18"
        resources.ApplyResources(Me.toolStripSeparator18, "toolStripSeparator18")
        '
        'CutToolStripMenuItem
        '
        resources.ApplyResources(Me.CutToolStripMenuItem, "CutToolStripMenuItem")
        Me.CutToolStripMenuItem.Name = "CutToolStripMenuItem"
        '
        'CopyToolStripMenuItem
        '
        resources.ApplyResources(Me.CopyToolStripMenuItem, "CopyToolStripMenuItem")
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        '
        'PasteToolStripMenuItem
        '
        resources.ApplyResources(Me.PasteToolStripMenuItem, "PasteToolStripMenuItem")
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        '
        'CancellaToolStripMenuItem
        '
        resources.ApplyResources(Me.CancellaToolStripMenuItem, "CancellaToolStripMenuItem")
        Me.CancellaToolStripMenuItem.Name = "CancellaToolStripMenuItem"
        '
        'AggiornaIlModelloToolStripMenuItem
        '
        Me.AggiornaIlModelloToolStripMenuItem.Name = "AggiornaIlModelloToolStripMenuItem"
        resources.ApplyResources(Me.AggiornaIlModelloToolStripMenuItem, "AggiornaIlModelloToolStripMenuItem")
        '
        'toolStripSeparator19
        '
        Me.toolStripSeparator19.Name = "toolStripSeparator19"
        resources.ApplyResources(Me.toolStripSeparator19, "toolStripSeparator19")
        '
        'RicopiaAlleAltreQuoteToolStripMenuItem1
        '
        resources.ApplyResources(Me.RicopiaAlleAltreQuoteToolStripMenuItem1, "RicopiaAlleAltreQuoteToolStripMenuItem1")
        Me.RicopiaAlleAltreQuoteToolStripMenuItem1.Name = "RicopiaAlleAltreQuoteToolStripMenuItem1"
        '
        'SelectAllToolStripMenuItem
        '
        Me.SelectAllToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TuttoToolStripMenuItem, Me.CancellaSelezioneToolStripMenuItem, Me.InvertiSelezioneToolStripMenuItem, Me.EstendiSelezioneToolStripMenuItem1, Me.ToolStripSeparator8, Me.InBaseAlTipoToolStripMenuItem})
        resources.ApplyResources(Me.SelectAllToolStripMenuItem, "SelectAllToolStripMenuItem")
        Me.SelectAllToolStripMenuItem.Name = "SelectAllToolStripMenuItem"
        '
        'TuttoToolStripMenuItem
        '
        resources.ApplyResources(Me.TuttoToolStripMenuItem, "TuttoToolStripMenuItem")
        Me.TuttoToolStripMenuItem.Name = "TuttoToolStripMenuItem"
        '
        'CancellaSelezioneToolStripMenuItem
        '
        resources.ApplyResources(Me.CancellaSelezioneToolStripMenuItem, "CancellaSelezioneToolStripMenuItem")
        Me.CancellaSelezioneToolStripMenuItem.Name = "CancellaSelezioneToolStripMenuItem"
        '
        'InvertiSelezioneToolStripMenuItem
        '
        resources.ApplyResources(Me.InvertiSelezioneToolStripMenuItem, "InvertiSelezioneToolStripMenuItem")
        Me.InvertiSelezioneToolStripMenuItem.Name = "InvertiSelezioneToolStripMenuItem"
        '
        'EstendiSelezioneToolStripMenuItem1
        '
        resources.ApplyResources(Me.EstendiSelezioneToolStripMenuItem1, "EstendiSelezioneToolStripMenuItem1")
        Me.EstendiSelezioneToolStripMenuItem1.Name = "EstendiSelezioneToolStripMenuItem1"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        resources.ApplyResources(Me.ToolStripSeparator8, "ToolStripSeparator8")
        '
        'InBaseAlTipoToolStripMenuItem
        '
        Me.InBaseAlTipoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LineeGuidaToolStripMenuItem3, Me.PuntiToolStripMenuItem, Me.LineeDiPiantaToolStripMenuItem1, Me.OpeningsToolStripMenuItem, Me.BeamToolStripMenuItem, Me.ColumnsToolStripMenuItem, Me.FoundationToolStripMenuItem, Me.SolaiToolStripMenuItem1, Me.AmmorsamentiDangoloToolStripMenuItem1, Me.CateneToolStripMenuItem, Me.ToolStripSeparator5, Me.NessunFiltroToolStripMenuItem, Me.NienteToolStripMenuItem2})
        resources.ApplyResources(Me.InBaseAlTipoToolStripMenuItem, "InBaseAlTipoToolStripMenuItem")
        Me.InBaseAlTipoToolStripMenuItem.Name = "InBaseAlTipoToolStripMenuItem"
        '
        'LineeGuidaToolStripMenuItem3
        '
        resources.ApplyResources(Me.LineeGuidaToolStripMenuItem3, "LineeGuidaToolStripMenuItem3")
        Me.LineeGuidaToolStripMenuItem3.Name = "LineeGuidaToolStripMenuItem3"
        '
        'PuntiToolStripMenuItem
        '
        resources.ApplyResources(Me.PuntiToolStripMenuItem, "PuntiToolStripMenuItem")
        Me.PuntiToolStripMenuItem.Name = "PuntiToolStripMenuItem"
        '
        'LineeDiPiantaToolStripMenuItem1
        '
        resources.ApplyResources(Me.LineeDiPiantaToolStripMenuItem1, "LineeDiPiantaToolStripMenuItem1")
        Me.LineeDiPiantaToolStripMenuItem1.Name = "LineeDiPiantaToolStripMenuItem1"
        '
        'OpeningsToolStripMenuItem
        '
        resources.ApplyResources(Me.OpeningsToolStripMenuItem, "OpeningsToolStripMenuItem")
        Me.OpeningsToolStripMenuItem.Name = "OpeningsToolStripMenuItem"
        '
        'BeamToolStripMenuItem
        '
        Me.BeamToolStripMenuItem.Image = My.Resources.Resources.a11111121211121213111111
        resources.ApplyResources(Me.BeamToolStripMenuItem, "BeamToolStripMenuItem")
        Me.BeamToolStripMenuItem.Name = "BeamToolStripMenuItem"
        '
        'ColumnsToolStripMenuItem
        '
        Me.ColumnsToolStripMenuItem.Image = My.Resources.Resources.a11111124311
        resources.ApplyResources(Me.ColumnsToolStripMenuItem, "ColumnsToolStripMenuItem")
        Me.ColumnsToolStripMenuItem.Name = "ColumnsToolStripMenuItem"
        '
        'FoundationToolStripMenuItem
        '
        Me.FoundationToolStripMenuItem.Image = My.Resources.Resources.a11111125113112221
        resources.ApplyResources(Me.FoundationToolStripMenuItem, "FoundationToolStripMenuItem")
        Me.FoundationToolStripMenuItem.Name = "FoundationToolStripMenuItem"
        '
        'SolaiToolStripMenuItem1
        '
        resources.ApplyResources(Me.SolaiToolStripMenuItem1, "SolaiToolStripMenuItem1")
        Me.SolaiToolStripMenuItem1.Name = "SolaiToolStripMenuItem1"
        '
        'AmmorsamentiDangoloToolStripMenuItem1
        '
        resources.ApplyResources(Me.AmmorsamentiDangoloToolStripMenuItem1, "AmmorsamentiDangoloToolStripMenuItem1")
        Me.AmmorsamentiDangoloToolStripMenuItem1.Name = "AmmorsamentiDangoloToolStripMenuItem1"
        '
        'CateneToolStripMenuItem
        '
        resources.ApplyResources(Me.CateneToolStripMenuItem, "CateneToolStripMenuItem")
        Me.CateneToolStripMenuItem.Name = "CateneToolStripMenuItem"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        '
        'NessunFiltroToolStripMenuItem
        '
        Me.NessunFiltroToolStripMenuItem.Image = My.Resources.Resources.a11111123132121
        resources.ApplyResources(Me.NessunFiltroToolStripMenuItem, "NessunFiltroToolStripMenuItem")
        Me.NessunFiltroToolStripMenuItem.Name = "NessunFiltroToolStripMenuItem"
        '
        'NienteToolStripMenuItem2
        '
        Me.NienteToolStripMenuItem2.Image = My.Resources.Resources.a111111231321212
        resources.ApplyResources(Me.NienteToolStripMenuItem2, "NienteToolStripMenuItem2")
        Me.NienteToolStripMenuItem2.Name = "NienteToolStripMenuItem2"
        '
        'VisualizzaToolStripMenuItem
        '
        Me.VisualizzaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ZoomTuttoToolStripMenuItem, Me.ZoomPanToolStripMenuItem, Me.ToolStripMenuItem30, Me.ToolStripSeparator4, Me.LineeDiAiutoToolStripMenuItem1, Me.ToolStripSeparator6, Me.LineeDiPiantaToolStripMenuItem, Me.PianteDiRiferimentoToolStripMenuItem, Me.ContattoSolaioparetiToolStripMenuItem, Me.ModelloComputazionaleToolStripMenuItem, Me.ToolStripMenuItem34, Me.ElementiDellaMeshToolStripMenuItem, Me.IDSolaiToolStripMenuItem, Me.PuntoBasePerLaCopiaToolStripMenuItem, Me.IDDelleParetiToolStripMenuItem, Me.QuoteToolStripMenuItem, Me.ToolStripSeparator71, Me.GruppiToolStripMenuItem, Me.IdMaschiToolStripMenuItem, Me.GeneraMaschiToolStripMenuItem, Me.NascondiLegendaMaschiToolStripMenuItem, Me.ToolStripSeparator26, Me.ColoraElementiInBaseAToolStripMenuItem})
        Me.VisualizzaToolStripMenuItem.Name = "VisualizzaToolStripMenuItem"
        resources.ApplyResources(Me.VisualizzaToolStripMenuItem, "VisualizzaToolStripMenuItem")
        '
        'ZoomTuttoToolStripMenuItem
        '
        resources.ApplyResources(Me.ZoomTuttoToolStripMenuItem, "ZoomTuttoToolStripMenuItem")
        Me.ZoomTuttoToolStripMenuItem.Name = "ZoomTuttoToolStripMenuItem"
        '
        'ZoomPanToolStripMenuItem
        '
        resources.ApplyResources(Me.ZoomPanToolStripMenuItem, "ZoomPanToolStripMenuItem")
        Me.ZoomPanToolStripMenuItem.Name = "ZoomPanToolStripMenuItem"
        '
        'ToolStripMenuItem30
        '
        Me.ToolStripMenuItem30.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LineeGuidaToolStripMenuItem4, Me.PuntiToolStripMenuItem3, Me.LineeDiPiantaToolStripMenuItem2, Me.ToolStripMenuItem63, Me.AsteToolStripMenuItem1, Me.PilastriToolStripMenuItem, Me.FondazioniToolStripMenuItem, Me.SolaiToolStripMenuItem, Me.AmmorsamentiDangoloToolStripMenuItem, Me.ToolStripMenuItem64, Me.MaschiToolStripMenuItem2, Me.FasceToolStripMenuItem2, Me.ToolStripSeparator9, Me.VisualizzaTuttoToolStripMenuItem, Me.NascondiTuttoToolStripMenuItem1, Me.VisualizzaComeInattiviToolStripMenuItem})
        resources.ApplyResources(Me.ToolStripMenuItem30, "ToolStripMenuItem30")
        Me.ToolStripMenuItem30.Name = "ToolStripMenuItem30"
        '
        'LineeGuidaToolStripMenuItem4
        '
        resources.ApplyResources(Me.LineeGuidaToolStripMenuItem4, "LineeGuidaToolStripMenuItem4")
        Me.LineeGuidaToolStripMenuItem4.Name = "LineeGuidaToolStripMenuItem4"
        '
        'PuntiToolStripMenuItem3
        '
        resources.ApplyResources(Me.PuntiToolStripMenuItem3, "PuntiToolStripMenuItem3")
        Me.PuntiToolStripMenuItem3.Name = "PuntiToolStripMenuItem3"
        '
        'LineeDiPiantaToolStripMenuItem2
        '
        resources.ApplyResources(Me.LineeDiPiantaToolStripMenuItem2, "LineeDiPiantaToolStripMenuItem2")
        Me.LineeDiPiantaToolStripMenuItem2.Name = "LineeDiPiantaToolStripMenuItem2"
        '
        'ToolStripMenuItem63
        '
        resources.ApplyResources(Me.ToolStripMenuItem63, "ToolStripMenuItem63")
        Me.ToolStripMenuItem63.Name = "ToolStripMenuItem63"
        '
        'AsteToolStripMenuItem1
        '
        resources.ApplyResources(Me.AsteToolStripMenuItem1, "AsteToolStripMenuItem1")
        Me.AsteToolStripMenuItem1.Name = "AsteToolStripMenuItem1"
        '
        'PilastriToolStripMenuItem
        '
        Me.PilastriToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VisualizzaPilastriToolStripMenuItem, Me.VisualizzaAssiDeiPilastriToolStripMenuItem, Me.VisualizzaAncoraggiDeiPilastriToolStripMenuItem})
        resources.ApplyResources(Me.PilastriToolStripMenuItem, "PilastriToolStripMenuItem")
        Me.PilastriToolStripMenuItem.Name = "PilastriToolStripMenuItem"
        '
        'VisualizzaPilastriToolStripMenuItem
        '
        resources.ApplyResources(Me.VisualizzaPilastriToolStripMenuItem, "VisualizzaPilastriToolStripMenuItem")
        Me.VisualizzaPilastriToolStripMenuItem.Name = "VisualizzaPilastriToolStripMenuItem"
        '
        'VisualizzaAssiDeiPilastriToolStripMenuItem
        '
        resources.ApplyResources(Me.VisualizzaAssiDeiPilastriToolStripMenuItem, "VisualizzaAssiDeiPilastriToolStripMenuItem")
        Me.VisualizzaAssiDeiPilastriToolStripMenuItem.Name = "VisualizzaAssiDeiPilastriToolStripMenuItem"
        '
        'VisualizzaAncoraggiDeiPilastriToolStripMenuItem
        '
        resources.ApplyResources(Me.VisualizzaAncoraggiDeiPilastriToolStripMenuItem, "VisualizzaAncoraggiDeiPilastriToolStripMenuItem")
        Me.VisualizzaAncoraggiDeiPilastriToolStripMenuItem.Name = "VisualizzaAncoraggiDeiPilastriToolStripMenuItem"
        '
        'FondazioniToolStripMenuItem
        '
        resources.ApplyResources(Me.FondazioniToolStripMenuItem, "FondazioniToolStripMenuItem")
        Me.FondazioniToolStripMenuItem.Name = "FondazioniToolStripMenuItem"
        '
        'SolaiToolStripMenuItem
        '
        resources.ApplyResources(Me.SolaiToolStripMenuItem, "SolaiToolStripMenuItem")
        Me.SolaiToolStripMenuItem.Name = "SolaiToolStripMenuItem"
        '
        'AmmorsamentiDangoloToolStripMenuItem
        '
        resources.ApplyResources(Me.AmmorsamentiDangoloToolStripMenuItem, "AmmorsamentiDangoloToolStripMenuItem")
        Me.AmmorsamentiDangoloToolStripMenuItem.Name = "AmmorsamentiDangoloToolStripMenuItem"
        '
        'ToolStripMenuItem64
        '
        resources.ApplyResources(Me.ToolStripMenuItem64, "ToolStripMenuItem64")
        Me.ToolStripMenuItem64.Name = "ToolStripMenuItem64"
        '
        'MaschiToolStripMenuItem2
        '
        resources.ApplyResources(Me.MaschiToolStripMenuItem2, "MaschiToolStripMenuItem2")
        Me.MaschiToolStripMenuItem2.Name = "MaschiToolStripMenuItem2"
        '
        'FasceToolStripMenuItem2
        '
        resources.ApplyResources(Me.FasceToolStripMenuItem2, "FasceToolStripMenuItem2")
        Me.FasceToolStripMenuItem2.Name = "FasceToolStripMenuItem2"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        resources.ApplyResources(Me.ToolStripSeparator9, "ToolStripSeparator9")
        '
        'VisualizzaTuttoToolStripMenuItem
        '
        resources.ApplyResources(Me.VisualizzaTuttoToolStripMenuItem, "VisualizzaTuttoToolStripMenuItem")
        Me.VisualizzaTuttoToolStripMenuItem.Name = "VisualizzaTuttoToolStripMenuItem"
        '
        'NascondiTuttoToolStripMenuItem1
        '
        Me.NascondiTuttoToolStripMenuItem1.Image = My.Resources.Resources.a111111231321211
        resources.ApplyResources(Me.NascondiTuttoToolStripMenuItem1, "NascondiTuttoToolStripMenuItem1")
        Me.NascondiTuttoToolStripMenuItem1.Name = "NascondiTuttoToolStripMenuItem1"
        '
        'VisualizzaComeInattiviToolStripMenuItem
        '
        Me.VisualizzaComeInattiviToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NascondiToolStripMenuItem, Me.VisualizzaComeInattiviToolStripMenuItem1})
        resources.ApplyResources(Me.VisualizzaComeInattiviToolStripMenuItem, "VisualizzaComeInattiviToolStripMenuItem")
        Me.VisualizzaComeInattiviToolStripMenuItem.Name = "VisualizzaComeInattiviToolStripMenuItem"
        '
        'NascondiToolStripMenuItem
        '
        resources.ApplyResources(Me.NascondiToolStripMenuItem, "NascondiToolStripMenuItem")
        Me.NascondiToolStripMenuItem.Name = "NascondiToolStripMenuItem"
        '
        'VisualizzaComeInattiviToolStripMenuItem1
        '
        resources.ApplyResources(Me.VisualizzaComeInattiviToolStripMenuItem1, "VisualizzaComeInattiviToolStripMenuItem1")
        Me.VisualizzaComeInattiviToolStripMenuItem1.Name = "VisualizzaComeInattiviToolStripMenuItem1"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'LineeDiAiutoToolStripMenuItem1
        '
        Me.LineeDiAiutoToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AsseXEAsseYOrthoToolStripMenuItem1, Me.ParallelaEPerpendicolareAlleLineeToolStripMenuItem1, Me.ToolStripSeparator28, Me.AutoToolStripMenuItem})
        resources.ApplyResources(Me.LineeDiAiutoToolStripMenuItem1, "LineeDiAiutoToolStripMenuItem1")
        Me.LineeDiAiutoToolStripMenuItem1.Name = "LineeDiAiutoToolStripMenuItem1"
        '
        'AsseXEAsseYOrthoToolStripMenuItem1
        '
        resources.ApplyResources(Me.AsseXEAsseYOrthoToolStripMenuItem1, "AsseXEAsseYOrthoToolStripMenuItem1")
        Me.AsseXEAsseYOrthoToolStripMenuItem1.Name = "AsseXEAsseYOrthoToolStripMenuItem1"
        '
        'ParallelaEPerpendicolareAlleLineeToolStripMenuItem1
        '
        resources.ApplyResources(Me.ParallelaEPerpendicolareAlleLineeToolStripMenuItem1, "ParallelaEPerpendicolareAlleLineeToolStripMenuItem1")
        Me.ParallelaEPerpendicolareAlleLineeToolStripMenuItem1.Name = "ParallelaEPerpendicolareAlleLineeToolStripMenuItem1"
        '
        'ToolStripSeparator28
        '
        Me.ToolStripSeparator28.Name = "ToolStripSeparator28"
        resources.ApplyResources(Me.ToolStripSeparator28, "ToolStripSeparator28")
        '
        'AutoToolStripMenuItem
        '
        resources.ApplyResources(Me.AutoToolStripMenuItem, "AutoToolStripMenuItem")
        Me.AutoToolStripMenuItem.Name = "AutoToolStripMenuItem"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        '
        'LineeDiPiantaToolStripMenuItem
        '
        Me.LineeDiPiantaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SpessoreToolStripMenuItem, Me.ToolStripSeparator54, Me.VisualizzaLeApertureToolStripMenuItem, Me.ModelloToolStripMenuItem, Me.VisualizzaInformazioniSulleApertureToolStripMenuItem, Me.ToolStripSeparator48, Me.VisualizzaLeCateneToolStripMenuItem, Me.IndicaVincoliFuoriPianoToolStripMenuItem, Me.ToolStripSeparator49, Me.VisualizzaLesposizioneAlVentoToolStripMenuItem, Me.VisualizzaLeSpinteDelleTerreToolStripMenuItem, Me.VisualizzaLeSpinteToolStripMenuItem})
        resources.ApplyResources(Me.LineeDiPiantaToolStripMenuItem, "LineeDiPiantaToolStripMenuItem")
        Me.LineeDiPiantaToolStripMenuItem.Name = "LineeDiPiantaToolStripMenuItem"
        '
        'SpessoreToolStripMenuItem
        '
        resources.ApplyResources(Me.SpessoreToolStripMenuItem, "SpessoreToolStripMenuItem")
        Me.SpessoreToolStripMenuItem.Name = "SpessoreToolStripMenuItem"
        '
        'ToolStripSeparator54
        '
        Me.ToolStripSeparator54.Name = "ToolStripSeparator54"
        resources.ApplyResources(Me.ToolStripSeparator54, "ToolStripSeparator54")
        '
        'VisualizzaLeApertureToolStripMenuItem
        '
        resources.ApplyResources(Me.VisualizzaLeApertureToolStripMenuItem, "VisualizzaLeApertureToolStripMenuItem")
        Me.VisualizzaLeApertureToolStripMenuItem.Name = "VisualizzaLeApertureToolStripMenuItem"
        '
        'ModelloToolStripMenuItem
        '
        Me.ModelloToolStripMenuItem.Name = "ModelloToolStripMenuItem"
        resources.ApplyResources(Me.ModelloToolStripMenuItem, "ModelloToolStripMenuItem")
        '
        'VisualizzaInformazioniSulleApertureToolStripMenuItem
        '
        Me.VisualizzaInformazioniSulleApertureToolStripMenuItem.Name = "VisualizzaInformazioniSulleApertureToolStripMenuItem"
        resources.ApplyResources(Me.VisualizzaInformazioniSulleApertureToolStripMenuItem, "VisualizzaInformazioniSulleApertureToolStripMenuItem")
        '
        'ToolStripSeparator48
        '
        Me.ToolStripSeparator48.Name = "ToolStripSeparator48"
        resources.ApplyResources(Me.ToolStripSeparator48, "ToolStripSeparator48")
        '
        'VisualizzaLeCateneToolStripMenuItem
        '
        resources.ApplyResources(Me.VisualizzaLeCateneToolStripMenuItem, "VisualizzaLeCateneToolStripMenuItem")
        Me.VisualizzaLeCateneToolStripMenuItem.Name = "VisualizzaLeCateneToolStripMenuItem"
        '
        'IndicaVincoliFuoriPianoToolStripMenuItem
        '
        resources.ApplyResources(Me.IndicaVincoliFuoriPianoToolStripMenuItem, "IndicaVincoliFuoriPianoToolStripMenuItem")
        Me.IndicaVincoliFuoriPianoToolStripMenuItem.Name = "IndicaVincoliFuoriPianoToolStripMenuItem"
        '
        'ToolStripSeparator49
        '
        Me.ToolStripSeparator49.Name = "ToolStripSeparator49"
        resources.ApplyResources(Me.ToolStripSeparator49, "ToolStripSeparator49")
        '
        'VisualizzaLesposizioneAlVentoToolStripMenuItem
        '
        Me.VisualizzaLesposizioneAlVentoToolStripMenuItem.Name = "VisualizzaLesposizioneAlVentoToolStripMenuItem"
        resources.ApplyResources(Me.VisualizzaLesposizioneAlVentoToolStripMenuItem, "VisualizzaLesposizioneAlVentoToolStripMenuItem")
        '
        'VisualizzaLeSpinteDelleTerreToolStripMenuItem
        '
        Me.VisualizzaLeSpinteDelleTerreToolStripMenuItem.Name = "VisualizzaLeSpinteDelleTerreToolStripMenuItem"
        resources.ApplyResources(Me.VisualizzaLeSpinteDelleTerreToolStripMenuItem, "VisualizzaLeSpinteDelleTerreToolStripMenuItem")
        '
        'VisualizzaLeSpinteToolStripMenuItem
        '
        Me.VisualizzaLeSpinteToolStripMenuItem.Name = "VisualizzaLeSpinteToolStripMenuItem"
        resources.ApplyResources(Me.VisualizzaLeSpinteToolStripMenuItem, "VisualizzaLeSpinteToolStripMenuItem")
        '
        'PianteDiRiferimentoToolStripMenuItem
        '
        Me.PianteDiRiferimentoToolStripMenuItem.Checked = True
        Me.PianteDiRiferimentoToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        resources.ApplyResources(Me.PianteDiRiferimentoToolStripMenuItem, "PianteDiRiferimentoToolStripMenuItem")
        Me.PianteDiRiferimentoToolStripMenuItem.Name = "PianteDiRiferimentoToolStripMenuItem"
        '
        'ContattoSolaioparetiToolStripMenuItem
        '
        resources.ApplyResources(Me.ContattoSolaioparetiToolStripMenuItem, "ContattoSolaioparetiToolStripMenuItem")
        Me.ContattoSolaioparetiToolStripMenuItem.Name = "ContattoSolaioparetiToolStripMenuItem"
        '
        'ModelloComputazionaleToolStripMenuItem
        '
        resources.ApplyResources(Me.ModelloComputazionaleToolStripMenuItem, "ModelloComputazionaleToolStripMenuItem")
        Me.ModelloComputazionaleToolStripMenuItem.Name = "ModelloComputazionaleToolStripMenuItem"
        '
        'ToolStripMenuItem34
        '
        resources.ApplyResources(Me.ToolStripMenuItem34, "ToolStripMenuItem34")
        Me.ToolStripMenuItem34.Name = "ToolStripMenuItem34"
        '
        'ElementiDellaMeshToolStripMenuItem
        '
        Me.ElementiDellaMeshToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SopraLaLineaDiPiantaToolStripMenuItem, Me.SottoLaLineaDiPiantaToolStripMenuItem})
        resources.ApplyResources(Me.ElementiDellaMeshToolStripMenuItem, "ElementiDellaMeshToolStripMenuItem")
        Me.ElementiDellaMeshToolStripMenuItem.Name = "ElementiDellaMeshToolStripMenuItem"
        '
        'SopraLaLineaDiPiantaToolStripMenuItem
        '
        resources.ApplyResources(Me.SopraLaLineaDiPiantaToolStripMenuItem, "SopraLaLineaDiPiantaToolStripMenuItem")
        Me.SopraLaLineaDiPiantaToolStripMenuItem.Name = "SopraLaLineaDiPiantaToolStripMenuItem"
        '
        'SottoLaLineaDiPiantaToolStripMenuItem
        '
        resources.ApplyResources(Me.SottoLaLineaDiPiantaToolStripMenuItem, "SottoLaLineaDiPiantaToolStripMenuItem")
        Me.SottoLaLineaDiPiantaToolStripMenuItem.Name = "SottoLaLineaDiPiantaToolStripMenuItem"
        '
        'IDSolaiToolStripMenuItem
        '
        resources.ApplyResources(Me.IDSolaiToolStripMenuItem, "IDSolaiToolStripMenuItem")
        Me.IDSolaiToolStripMenuItem.Name = "IDSolaiToolStripMenuItem"
        '
        'PuntoBasePerLaCopiaToolStripMenuItem
        '
        resources.ApplyResources(Me.PuntoBasePerLaCopiaToolStripMenuItem, "PuntoBasePerLaCopiaToolStripMenuItem")
        Me.PuntoBasePerLaCopiaToolStripMenuItem.Name = "PuntoBasePerLaCopiaToolStripMenuItem"
        '
        'IDDelleParetiToolStripMenuItem
        '
        resources.ApplyResources(Me.IDDelleParetiToolStripMenuItem, "IDDelleParetiToolStripMenuItem")
        Me.IDDelleParetiToolStripMenuItem.Name = "IDDelleParetiToolStripMenuItem"
        '
        'QuoteToolStripMenuItem
        '
        resources.ApplyResources(Me.QuoteToolStripMenuItem, "QuoteToolStripMenuItem")
        Me.QuoteToolStripMenuItem.Name = "QuoteToolStripMenuItem"
        '
        'ToolStripSeparator71
        '
        Me.ToolStripSeparator71.Name = "ToolStripSeparator71"
        resources.ApplyResources(Me.ToolStripSeparator71, "ToolStripSeparator71")
        '
        'GruppiToolStripMenuItem
        '
        resources.ApplyResources(Me.GruppiToolStripMenuItem, "GruppiToolStripMenuItem")
        Me.GruppiToolStripMenuItem.Name = "GruppiToolStripMenuItem"
        '
        'IdMaschiToolStripMenuItem
        '
        resources.ApplyResources(Me.IdMaschiToolStripMenuItem, "IdMaschiToolStripMenuItem")
        Me.IdMaschiToolStripMenuItem.Name = "IdMaschiToolStripMenuItem"
        '
        'GeneraMaschiToolStripMenuItem
        '
        Me.GeneraMaschiToolStripMenuItem.Name = "GeneraMaschiToolStripMenuItem"
        resources.ApplyResources(Me.GeneraMaschiToolStripMenuItem, "GeneraMaschiToolStripMenuItem")
        '
        'NascondiLegendaMaschiToolStripMenuItem
        '
        resources.ApplyResources(Me.NascondiLegendaMaschiToolStripMenuItem, "NascondiLegendaMaschiToolStripMenuItem")
        Me.NascondiLegendaMaschiToolStripMenuItem.Name = "NascondiLegendaMaschiToolStripMenuItem"
        '
        'ToolStripSeparator26
        '
        Me.ToolStripSeparator26.Name = "ToolStripSeparator26"
        resources.ApplyResources(Me.ToolStripSeparator26, "ToolStripSeparator26")
        '
        'ColoraElementiInBaseAToolStripMenuItem
        '
        Me.ColoraElementiInBaseAToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FormatoToolStripMenuItem, Me.CaricoToolStripMenuItem, Me.PareteToolStripMenuItem, Me.ToolStripSeparator24, Me.NienteToolStripMenuItem})
        resources.ApplyResources(Me.ColoraElementiInBaseAToolStripMenuItem, "ColoraElementiInBaseAToolStripMenuItem")
        Me.ColoraElementiInBaseAToolStripMenuItem.Name = "ColoraElementiInBaseAToolStripMenuItem"
        '
        'FormatoToolStripMenuItem
        '
        resources.ApplyResources(Me.FormatoToolStripMenuItem, "FormatoToolStripMenuItem")
        Me.FormatoToolStripMenuItem.Name = "FormatoToolStripMenuItem"
        '
        'CaricoToolStripMenuItem
        '
        resources.ApplyResources(Me.CaricoToolStripMenuItem, "CaricoToolStripMenuItem")
        Me.CaricoToolStripMenuItem.Name = "CaricoToolStripMenuItem"
        '
        'PareteToolStripMenuItem
        '
        resources.ApplyResources(Me.PareteToolStripMenuItem, "PareteToolStripMenuItem")
        Me.PareteToolStripMenuItem.Name = "PareteToolStripMenuItem"
        '
        'ToolStripSeparator24
        '
        Me.ToolStripSeparator24.Name = "ToolStripSeparator24"
        resources.ApplyResources(Me.ToolStripSeparator24, "ToolStripSeparator24")
        '
        'NienteToolStripMenuItem
        '
        resources.ApplyResources(Me.NienteToolStripMenuItem, "NienteToolStripMenuItem")
        Me.NienteToolStripMenuItem.Name = "NienteToolStripMenuItem"
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LineeGuidaToolStripMenuItem1, Me.GrigliaSempliceToolStripMenuItem, Me.ToolStripSeparator17, Me.PuntiToolStripMenuItem1, Me.ToolStripMenuItem19, Me.ToolStripSeparator22, Me.LineaDiPiantaToolStripMenuItem1, Me.LineaDiPiantaRettangolareToolStripMenuItem, Me.AperturaToolStripMenuItem, Me.ReinforcementDamageToolStripMenuItem, Me.PiersToolStripMenuItem, Me.ToolStripSeparator33, Me.AstaToolStripMenuItem1, Me.PilastroToolStripMenuItem1, Me.ToolStripMenuItem29, Me.ToolStripMenuItem65, Me.ToolStripSeparator32, Me.ToolStripMenuItem45, Me.SolaioRettangolareToolStripMenuItem, Me.SolaioPoligonaleToolStripMenuItem, Me.ToolStripSeparator70, Me.CornerToolStripMenuItem, Me.LineeDiTaglioToolStripMenuItem, Me.CerottoToolStripMenuItem})
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        resources.ApplyResources(Me.ToolStripMenuItem10, "ToolStripMenuItem10")
        '
        'LineeGuidaToolStripMenuItem1
        '
        resources.ApplyResources(Me.LineeGuidaToolStripMenuItem1, "LineeGuidaToolStripMenuItem1")
        Me.LineeGuidaToolStripMenuItem1.Name = "LineeGuidaToolStripMenuItem1"
        '
        'GrigliaSempliceToolStripMenuItem
        '
        Me.GrigliaSempliceToolStripMenuItem.Name = "GrigliaSempliceToolStripMenuItem"
        resources.ApplyResources(Me.GrigliaSempliceToolStripMenuItem, "GrigliaSempliceToolStripMenuItem")
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        resources.ApplyResources(Me.ToolStripSeparator17, "ToolStripSeparator17")
        '
        'PuntiToolStripMenuItem1
        '
        resources.ApplyResources(Me.PuntiToolStripMenuItem1, "PuntiToolStripMenuItem1")
        Me.PuntiToolStripMenuItem1.Name = "PuntiToolStripMenuItem1"
        '
        'ToolStripMenuItem19
        '
        resources.ApplyResources(Me.ToolStripMenuItem19, "ToolStripMenuItem19")
        Me.ToolStripMenuItem19.Name = "ToolStripMenuItem19"
        '
        'ToolStripSeparator22
        '
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        resources.ApplyResources(Me.ToolStripSeparator22, "ToolStripSeparator22")
        '
        'LineaDiPiantaToolStripMenuItem1
        '
        resources.ApplyResources(Me.LineaDiPiantaToolStripMenuItem1, "LineaDiPiantaToolStripMenuItem1")
        Me.LineaDiPiantaToolStripMenuItem1.Name = "LineaDiPiantaToolStripMenuItem1"
        '
        'LineaDiPiantaRettangolareToolStripMenuItem
        '
        resources.ApplyResources(Me.LineaDiPiantaRettangolareToolStripMenuItem, "LineaDiPiantaRettangolareToolStripMenuItem")
        Me.LineaDiPiantaRettangolareToolStripMenuItem.Name = "LineaDiPiantaRettangolareToolStripMenuItem"
        '
        'AperturaToolStripMenuItem
        '
        Me.AperturaToolStripMenuItem.Name = "AperturaToolStripMenuItem"
        resources.ApplyResources(Me.AperturaToolStripMenuItem, "AperturaToolStripMenuItem")
        '
        'ReinforcementDamageToolStripMenuItem
        '
        Me.ReinforcementDamageToolStripMenuItem.Name = "ReinforcementDamageToolStripMenuItem"
        resources.ApplyResources(Me.ReinforcementDamageToolStripMenuItem, "ReinforcementDamageToolStripMenuItem")
        '
        'PiersToolStripMenuItem
        '
        Me.PiersToolStripMenuItem.Name = "PiersToolStripMenuItem"
        resources.ApplyResources(Me.PiersToolStripMenuItem, "PiersToolStripMenuItem")
        '
        'ToolStripSeparator33
        '
        Me.ToolStripSeparator33.Name = "ToolStripSeparator33"
        resources.ApplyResources(Me.ToolStripSeparator33, "ToolStripSeparator33")
        '
        'AstaToolStripMenuItem1
        '
        resources.ApplyResources(Me.AstaToolStripMenuItem1, "AstaToolStripMenuItem1")
        Me.AstaToolStripMenuItem1.Name = "AstaToolStripMenuItem1"
        '
        'PilastroToolStripMenuItem1
        '
        resources.ApplyResources(Me.PilastroToolStripMenuItem1, "PilastroToolStripMenuItem1")
        Me.PilastroToolStripMenuItem1.Name = "PilastroToolStripMenuItem1"
        '
        'ToolStripMenuItem29
        '
        resources.ApplyResources(Me.ToolStripMenuItem29, "ToolStripMenuItem29")
        Me.ToolStripMenuItem29.Name = "ToolStripMenuItem29"
        '
        'ToolStripMenuItem65
        '
        Me.ToolStripMenuItem65.Image = My.Resources.Resources.a11111125113112221
        resources.ApplyResources(Me.ToolStripMenuItem65, "ToolStripMenuItem65")
        Me.ToolStripMenuItem65.Name = "ToolStripMenuItem65"
        '
        'ToolStripSeparator32
        '
        Me.ToolStripSeparator32.Name = "ToolStripSeparator32"
        resources.ApplyResources(Me.ToolStripSeparator32, "ToolStripSeparator32")
        '
        'ToolStripMenuItem45
        '
        Me.ToolStripMenuItem45.Name = "ToolStripMenuItem45"
        resources.ApplyResources(Me.ToolStripMenuItem45, "ToolStripMenuItem45")
        '
        'SolaioRettangolareToolStripMenuItem
        '
        resources.ApplyResources(Me.SolaioRettangolareToolStripMenuItem, "SolaioRettangolareToolStripMenuItem")
        Me.SolaioRettangolareToolStripMenuItem.Name = "SolaioRettangolareToolStripMenuItem"
        '
        'SolaioPoligonaleToolStripMenuItem
        '
        resources.ApplyResources(Me.SolaioPoligonaleToolStripMenuItem, "SolaioPoligonaleToolStripMenuItem")
        Me.SolaioPoligonaleToolStripMenuItem.Name = "SolaioPoligonaleToolStripMenuItem"
        '
        'ToolStripSeparator70
        '
        Me.ToolStripSeparator70.Name = "ToolStripSeparator70"
        resources.ApplyResources(Me.ToolStripSeparator70, "ToolStripSeparator70")
        '
        'CornerToolStripMenuItem
        '
        Me.CornerToolStripMenuItem.Name = "CornerToolStripMenuItem"
        resources.ApplyResources(Me.CornerToolStripMenuItem, "CornerToolStripMenuItem")
        '
        'LineeDiTaglioToolStripMenuItem
        '
        Me.LineeDiTaglioToolStripMenuItem.Name = "LineeDiTaglioToolStripMenuItem"
        resources.ApplyResources(Me.LineeDiTaglioToolStripMenuItem, "LineeDiTaglioToolStripMenuItem")
        '
        'CerottoToolStripMenuItem
        '
        Me.CerottoToolStripMenuItem.Name = "CerottoToolStripMenuItem"
        resources.ApplyResources(Me.CerottoToolStripMenuItem, "CerottoToolStripMenuItem")
        '
        'AssegnaToolStripMenuItem
        '
        Me.AssegnaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemCaricoPuntuale, Me.ToolStripMenuItemPointDisp, Me.CaricoDiAreaToolStripMenuItem})
        Me.AssegnaToolStripMenuItem.Name = "AssegnaToolStripMenuItem"
        resources.ApplyResources(Me.AssegnaToolStripMenuItem, "AssegnaToolStripMenuItem")
        '
        'ToolStripMenuItemCaricoPuntuale
        '
        resources.ApplyResources(Me.ToolStripMenuItemCaricoPuntuale, "ToolStripMenuItemCaricoPuntuale")
        Me.ToolStripMenuItemCaricoPuntuale.Name = "ToolStripMenuItemCaricoPuntuale"
        '
        'ToolStripMenuItemPointDisp
        '
        resources.ApplyResources(Me.ToolStripMenuItemPointDisp, "ToolStripMenuItemPointDisp")
        Me.ToolStripMenuItemPointDisp.Name = "ToolStripMenuItemPointDisp"
        '
        'CaricoDiAreaToolStripMenuItem
        '
        Me.CaricoDiAreaToolStripMenuItem.Name = "CaricoDiAreaToolStripMenuItem"
        resources.ApplyResources(Me.CaricoDiAreaToolStripMenuItem, "CaricoDiAreaToolStripMenuItem")
        '
        'ToolStripMenuItem13
        '
        Me.ToolStripMenuItem13.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CalcolatriceToolStripMenuItem, Me.MisuraDistanzaToolStripMenuItem, Me.EliminaTuttiIPuntiToolStripMenuItem})
        Me.ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        resources.ApplyResources(Me.ToolStripMenuItem13, "ToolStripMenuItem13")
        '
        'CalcolatriceToolStripMenuItem
        '
        resources.ApplyResources(Me.CalcolatriceToolStripMenuItem, "CalcolatriceToolStripMenuItem")
        Me.CalcolatriceToolStripMenuItem.Name = "CalcolatriceToolStripMenuItem"
        '
        'MisuraDistanzaToolStripMenuItem
        '
        Me.MisuraDistanzaToolStripMenuItem.Name = "MisuraDistanzaToolStripMenuItem"
        resources.ApplyResources(Me.MisuraDistanzaToolStripMenuItem, "MisuraDistanzaToolStripMenuItem")
        '
        'EliminaTuttiIPuntiToolStripMenuItem
        '
        resources.ApplyResources(Me.EliminaTuttiIPuntiToolStripMenuItem, "EliminaTuttiIPuntiToolStripMenuItem")
        Me.EliminaTuttiIPuntiToolStripMenuItem.Name = "EliminaTuttiIPuntiToolStripMenuItem"
        '
        'ToolStripMenuItem23
        '
        Me.ToolStripMenuItem23.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VisualizzaToolStripMenuItem2, Me.InPrimoPianoToolStripMenuItem, Me.BloccaToolStripMenuItem1, Me.ToolStripSeparator7, Me.ImportaDaDXFToolStripMenuItem1, Me.EliminaTutteToolStripMenuItem})
        Me.ToolStripMenuItem23.Name = "ToolStripMenuItem23"
        resources.ApplyResources(Me.ToolStripMenuItem23, "ToolStripMenuItem23")
        '
        'VisualizzaToolStripMenuItem2
        '
        resources.ApplyResources(Me.VisualizzaToolStripMenuItem2, "VisualizzaToolStripMenuItem2")
        Me.VisualizzaToolStripMenuItem2.Name = "VisualizzaToolStripMenuItem2"
        '
        'InPrimoPianoToolStripMenuItem
        '
        Me.InPrimoPianoToolStripMenuItem.Name = "InPrimoPianoToolStripMenuItem"
        resources.ApplyResources(Me.InPrimoPianoToolStripMenuItem, "InPrimoPianoToolStripMenuItem")
        '
        'BloccaToolStripMenuItem1
        '
        resources.ApplyResources(Me.BloccaToolStripMenuItem1, "BloccaToolStripMenuItem1")
        Me.BloccaToolStripMenuItem1.Name = "BloccaToolStripMenuItem1"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        resources.ApplyResources(Me.ToolStripSeparator7, "ToolStripSeparator7")
        '
        'ImportaDaDXFToolStripMenuItem1
        '
        resources.ApplyResources(Me.ImportaDaDXFToolStripMenuItem1, "ImportaDaDXFToolStripMenuItem1")
        Me.ImportaDaDXFToolStripMenuItem1.Name = "ImportaDaDXFToolStripMenuItem1"
        '
        'EliminaTutteToolStripMenuItem
        '
        resources.ApplyResources(Me.EliminaTutteToolStripMenuItem, "EliminaTutteToolStripMenuItem")
        Me.EliminaTutteToolStripMenuItem.Name = "EliminaTutteToolStripMenuItem"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator15, Me.CheckRectangularPiersToolStripMenuItem, Me.GeneraFasceFullToolStripMenuItem, Me.DebugToolStripMenuItem, Me.ToolStripMenuItem32, Me.ToolStripSeparator11, Me.ImpostaTolleranzeToolStripMenuItem, Me.ToolStripSeparator12, Me.DebugToolStripMenuItem1, Me.DisegnaSuBitmapToolStripMenuItem, Me.EseguiAdmittanceTestEstesoToolStripMenuItem, Me.PrepareForCaptureToolStripMenuItem, Me.TestFramesToolStripMenuItem, Me.ToolStripSeparator47, Me.DebugFilletLinesToolStripMenuItem, Me.ShowNodiTextToolStripMenuItem, Me.SortPointsRegionToolStripMenuItem, Me.UpdateAllTypanumLineToolStripMenuItem, Me.RuotaTraveToolStripMenuItem})
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        resources.ApplyResources(Me.ToolStripMenuItem2, "ToolStripMenuItem2")
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        resources.ApplyResources(Me.ToolStripSeparator15, "ToolStripSeparator15")
        '
        'CheckRectangularPiersToolStripMenuItem
        '
        Me.CheckRectangularPiersToolStripMenuItem.Name = "CheckRectangularPiersToolStripMenuItem"
        resources.ApplyResources(Me.CheckRectangularPiersToolStripMenuItem, "CheckRectangularPiersToolStripMenuItem")
        '
        'GeneraFasceFullToolStripMenuItem
        '
        Me.GeneraFasceFullToolStripMenuItem.Name = "GeneraFasceFullToolStripMenuItem"
        resources.ApplyResources(Me.GeneraFasceFullToolStripMenuItem, "GeneraFasceFullToolStripMenuItem")
        '
        'DebugToolStripMenuItem
        '
        Me.DebugToolStripMenuItem.Name = "DebugToolStripMenuItem"
        resources.ApplyResources(Me.DebugToolStripMenuItem, "DebugToolStripMenuItem")
        '
        'ToolStripMenuItem32
        '
        Me.ToolStripMenuItem32.Name = "ToolStripMenuItem32"
        resources.ApplyResources(Me.ToolStripMenuItem32, "ToolStripMenuItem32")
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        resources.ApplyResources(Me.ToolStripSeparator11, "ToolStripSeparator11")
        '
        'ImpostaTolleranzeToolStripMenuItem
        '
        resources.ApplyResources(Me.ImpostaTolleranzeToolStripMenuItem, "ImpostaTolleranzeToolStripMenuItem")
        Me.ImpostaTolleranzeToolStripMenuItem.Name = "ImpostaTolleranzeToolStripMenuItem"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        resources.ApplyResources(Me.ToolStripSeparator12, "ToolStripSeparator12")
        '
        'DebugToolStripMenuItem1
        '
        Me.DebugToolStripMenuItem1.Name = "DebugToolStripMenuItem1"
        resources.ApplyResources(Me.DebugToolStripMenuItem1, "DebugToolStripMenuItem1")
        '
        'DisegnaSuBitmapToolStripMenuItem
        '
        Me.DisegnaSuBitmapToolStripMenuItem.Name = "DisegnaSuBitmapToolStripMenuItem"
        resources.ApplyResources(Me.DisegnaSuBitmapToolStripMenuItem, "DisegnaSuBitmapToolStripMenuItem")
        '
        'EseguiAdmittanceTestEstesoToolStripMenuItem
        '
        Me.EseguiAdmittanceTestEstesoToolStripMenuItem.Name = "EseguiAdmittanceTestEstesoToolStripMenuItem"
        resources.ApplyResources(Me.EseguiAdmittanceTestEstesoToolStripMenuItem, "EseguiAdmittanceTestEstesoToolStripMenuItem")
        '
        'PrepareForCaptureToolStripMenuItem
        '
        Me.PrepareForCaptureToolStripMenuItem.Name = "PrepareForCaptureToolStripMenuItem"
        resources.ApplyResources(Me.PrepareForCaptureToolStripMenuItem, "PrepareForCaptureToolStripMenuItem")
        '
        'TestFramesToolStripMenuItem
        '
        Me.TestFramesToolStripMenuItem.Name = "TestFramesToolStripMenuItem"
        resources.ApplyResources(Me.TestFramesToolStripMenuItem, "TestFramesToolStripMenuItem")
        '
        'ToolStripSeparator47
        '
        Me.ToolStripSeparator47.Name = "ToolStripSeparator47"
        resources.ApplyResources(Me.ToolStripSeparator47, "ToolStripSeparator47")
        '
        'DebugFilletLinesToolStripMenuItem
        '
        Me.DebugFilletLinesToolStripMenuItem.Name = "DebugFilletLinesToolStripMenuItem"
        resources.ApplyResources(Me.DebugFilletLinesToolStripMenuItem, "DebugFilletLinesToolStripMenuItem")
        '
        'ShowNodiTextToolStripMenuItem
        '
        Me.ShowNodiTextToolStripMenuItem.Name = "ShowNodiTextToolStripMenuItem"
        resources.ApplyResources(Me.ShowNodiTextToolStripMenuItem, "ShowNodiTextToolStripMenuItem")
        '
        'SortPointsRegionToolStripMenuItem
        '
        Me.SortPointsRegionToolStripMenuItem.Name = "SortPointsRegionToolStripMenuItem"
        resources.ApplyResources(Me.SortPointsRegionToolStripMenuItem, "SortPointsRegionToolStripMenuItem")
        '
        'UpdateAllTypanumLineToolStripMenuItem
        '
        Me.UpdateAllTypanumLineToolStripMenuItem.Name = "UpdateAllTypanumLineToolStripMenuItem"
        resources.ApplyResources(Me.UpdateAllTypanumLineToolStripMenuItem, "UpdateAllTypanumLineToolStripMenuItem")
        '
        'RuotaTraveToolStripMenuItem
        '
        Me.RuotaTraveToolStripMenuItem.Name = "RuotaTraveToolStripMenuItem"
        resources.ApplyResources(Me.RuotaTraveToolStripMenuItem, "RuotaTraveToolStripMenuItem")
        '
        'ToolStripWall
        '
        Me.ToolStripWall.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.ToolStripWall, "ToolStripWall")
        Me.ToolStripWall.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripWall.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStripWall.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel3, Me.ComboBoxWall, Me.ToolStripButton19, Me.ToolStripSeparator14, Me.ToolStripButton6, Me.ToolStripButton8, Me.ToolStripSeparator30, Me.ToolStripButton5, Me.ToolStripSeparator31, Me.ToolStripButton11, Me.ToolStripSeparator50, Me.ToolStripLabel5, Me.ToolStripButton})
        Me.ToolStripWall.Name = "ToolStripWall"
        Me.ToolStripWall.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStripWall.Stretch = True
        '
        'ToolStripLabel3
        '
        resources.ApplyResources(Me.ToolStripLabel3, "ToolStripLabel3")
        Me.ToolStripLabel3.Margin = New System.Windows.Forms.Padding(6, 1, 0, 2)
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        '
        'ComboBoxWall
        '
        Me.ComboBoxWall.Name = "ComboBoxWall"
        resources.ApplyResources(Me.ComboBoxWall, "ComboBoxWall")
        '
        'ToolStripButton19
        '
        Me.ToolStripButton19.AutoToolTip = False
        Me.ToolStripButton19.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.ToolStripButton19, "ToolStripButton19")
        Me.ToolStripButton19.Name = "ToolStripButton19"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        resources.ApplyResources(Me.ToolStripSeparator14, "ToolStripSeparator14")
        '
        'ToolStripButton6
        '
        Me.ToolStripButton6.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton6, "ToolStripButton6")
        Me.ToolStripButton6.Name = "ToolStripButton6"
        '
        'ToolStripButton8
        '
        Me.ToolStripButton8.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton8, "ToolStripButton8")
        Me.ToolStripButton8.Name = "ToolStripButton8"
        '
        'ToolStripSeparator30
        '
        Me.ToolStripSeparator30.Name = "ToolStripSeparator30"
        resources.ApplyResources(Me.ToolStripSeparator30, "ToolStripSeparator30")
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton5, "ToolStripButton5")
        Me.ToolStripButton5.Name = "ToolStripButton5"
        '
        'ToolStripSeparator31
        '
        Me.ToolStripSeparator31.Name = "ToolStripSeparator31"
        resources.ApplyResources(Me.ToolStripSeparator31, "ToolStripSeparator31")
        '
        'ToolStripButton11
        '
        Me.ToolStripButton11.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton11, "ToolStripButton11")
        Me.ToolStripButton11.Name = "ToolStripButton11"
        '
        'ToolStripSeparator50
        '
        Me.ToolStripSeparator50.Name = "ToolStripSeparator50"
        resources.ApplyResources(Me.ToolStripSeparator50, "ToolStripSeparator50")
        '
        'ToolStripLabel5
        '
        resources.ApplyResources(Me.ToolStripLabel5, "ToolStripLabel5")
        Me.ToolStripLabel5.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.ToolStripLabel5.Name = "ToolStripLabel5"
        '
        'ToolStripButton
        '
        Me.ToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton, "ToolStripButton")
        Me.ToolStripButton.Name = "ToolStripButton"
        '
        'ToolStripPlan
        '
        Me.ToolStripPlan.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.ToolStripPlan, "ToolStripPlan")
        Me.ToolStripPlan.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripPlan.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStripPlan.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.ToolStripComboBoxLevel, Me.ToolStripLabel2, Me.ToolStripTextBoxDrawLevel, Me.ToolStripLabel4, Me.ToolStripButton3, Me.ToolStripButton4, Me.ToolStripButton10, Me.ToolStripMenuItem51})
        Me.ToolStripPlan.Name = "ToolStripPlan"
        Me.ToolStripPlan.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStripPlan.Stretch = True
        '
        'ToolStripLabel1
        '
        resources.ApplyResources(Me.ToolStripLabel1, "ToolStripLabel1")
        Me.ToolStripLabel1.Margin = New System.Windows.Forms.Padding(6, 1, 0, 2)
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        '
        'ToolStripComboBoxLevel
        '
        resources.ApplyResources(Me.ToolStripComboBoxLevel, "ToolStripComboBoxLevel")
        Me.ToolStripComboBoxLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBoxLevel.Name = "ToolStripComboBoxLevel"
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        resources.ApplyResources(Me.ToolStripLabel2, "ToolStripLabel2")
        '
        'ToolStripTextBoxDrawLevel
        '
        resources.ApplyResources(Me.ToolStripTextBoxDrawLevel, "ToolStripTextBoxDrawLevel")
        Me.ToolStripTextBoxDrawLevel.Name = "ToolStripTextBoxDrawLevel"
        '
        'ToolStripLabel4
        '
        Me.ToolStripLabel4.Name = "ToolStripLabel4"
        resources.ApplyResources(Me.ToolStripLabel4, "ToolStripLabel4")
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton3, "ToolStripButton3")
        Me.ToolStripButton3.Name = "ToolStripButton3"
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton4, "ToolStripButton4")
        Me.ToolStripButton4.Name = "ToolStripButton4"
        '
        'ToolStripButton10
        '
        Me.ToolStripButton10.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton10, "ToolStripButton10")
        Me.ToolStripButton10.Name = "ToolStripButton10"
        '
        'ToolStripMenuItem51
        '
        resources.ApplyResources(Me.ToolStripMenuItem51, "ToolStripMenuItem51")
        Me.ToolStripMenuItem51.Name = "ToolStripMenuItem51"
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1, Me.ToolStripDropDownButton5, Me.ToolStripDropDownButton3, Me.ToolStripSplitButton1, Me.ToolStripButton9, Me.ToolStripButton2, Me.ToolStripButton16, Me.ToolStripButton15, Me.ToolStripSplitButton2, Me.RedoToolStripSplitButton, Me.ToolStripDropDownButton4, Me.ToolStripButton12, Me.ToolStripButton7, Me.ToolStripButton18, Me.ToolStripDropDownButton2, Me.PassaAWall, Me.PassaAPlan, Me.TornaA3D, Me.ToolStripButton51})
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Stretch = True
        '
        'ToolStripButton1
        '
        resources.ApplyResources(Me.ToolStripButton1, "ToolStripButton1")
        Me.ToolStripButton1.Margin = New System.Windows.Forms.Padding(0)
        Me.ToolStripButton1.Name = "ToolStripButton1"
        '
        'ToolStripDropDownButton5
        '
        Me.ToolStripDropDownButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripDropDownButton5.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LineeGuidaToolStripMenuItem_, Me.ToolStripMenuItem48, Me.ToolStripMenuItem9, Me.ToolStripMenuItem35, Me.ToolStripMenuItem20, Me.ToolStripMenuItem22, Me.ToolStripMenuItem24, Me.ToolStripMenuItem25, Me.ToolStripMenuItem57, Me.ToolStripMenuItem26, Me.ToolStripSeparator62, Me.ToolStripMenuItem27, Me.NienteToolStripMenuItem1})
        resources.ApplyResources(Me.ToolStripDropDownButton5, "ToolStripDropDownButton5")
        Me.ToolStripDropDownButton5.Name = "ToolStripDropDownButton5"
        '
        'LineeGuidaToolStripMenuItem_
        '
        resources.ApplyResources(Me.LineeGuidaToolStripMenuItem_, "LineeGuidaToolStripMenuItem_")
        Me.LineeGuidaToolStripMenuItem_.Name = "LineeGuidaToolStripMenuItem_"
        '
        'ToolStripMenuItem48
        '
        resources.ApplyResources(Me.ToolStripMenuItem48, "ToolStripMenuItem48")
        Me.ToolStripMenuItem48.Name = "ToolStripMenuItem48"
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Image = My.Resources.Resources.a1111112314
        resources.ApplyResources(Me.ToolStripMenuItem9, "ToolStripMenuItem9")
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        '
        'ToolStripMenuItem35
        '
        resources.ApplyResources(Me.ToolStripMenuItem35, "ToolStripMenuItem35")
        Me.ToolStripMenuItem35.Name = "ToolStripMenuItem35"
        '
        'ToolStripMenuItem20
        '
        Me.ToolStripMenuItem20.Image = My.Resources.Resources.a11111121211121213111111
        resources.ApplyResources(Me.ToolStripMenuItem20, "ToolStripMenuItem20")
        Me.ToolStripMenuItem20.Name = "ToolStripMenuItem20"
        '
        'ToolStripMenuItem22
        '
        Me.ToolStripMenuItem22.Image = My.Resources.Resources.a11111124311
        resources.ApplyResources(Me.ToolStripMenuItem22, "ToolStripMenuItem22")
        Me.ToolStripMenuItem22.Name = "ToolStripMenuItem22"
        '
        'ToolStripMenuItem24
        '
        Me.ToolStripMenuItem24.Image = My.Resources.Resources.a11111125113112221
        resources.ApplyResources(Me.ToolStripMenuItem24, "ToolStripMenuItem24")
        Me.ToolStripMenuItem24.Name = "ToolStripMenuItem24"
        '
        'ToolStripMenuItem25
        '
        Me.ToolStripMenuItem25.Image = My.Resources.Resources.a1111112314112
        resources.ApplyResources(Me.ToolStripMenuItem25, "ToolStripMenuItem25")
        Me.ToolStripMenuItem25.Name = "ToolStripMenuItem25"
        '
        'ToolStripMenuItem57
        '
        Me.ToolStripMenuItem57.Image = My.Resources.Resources.a1111112121112121311111143
        resources.ApplyResources(Me.ToolStripMenuItem57, "ToolStripMenuItem57")
        Me.ToolStripMenuItem57.Name = "ToolStripMenuItem57"
        '
        'ToolStripMenuItem26
        '
        resources.ApplyResources(Me.ToolStripMenuItem26, "ToolStripMenuItem26")
        Me.ToolStripMenuItem26.Name = "ToolStripMenuItem26"
        '
        'ToolStripSeparator62
        '
        Me.ToolStripSeparator62.Name = "ToolStripSeparator62"
        resources.ApplyResources(Me.ToolStripSeparator62, "ToolStripSeparator62")
        '
        'ToolStripMenuItem27
        '
        Me.ToolStripMenuItem27.Image = My.Resources.Resources.a1111112313212
        resources.ApplyResources(Me.ToolStripMenuItem27, "ToolStripMenuItem27")
        Me.ToolStripMenuItem27.Name = "ToolStripMenuItem27"
        '
        'NienteToolStripMenuItem1
        '
        Me.NienteToolStripMenuItem1.Image = My.Resources.Resources.a111111231321211
        resources.ApplyResources(Me.NienteToolStripMenuItem1, "NienteToolStripMenuItem1")
        Me.NienteToolStripMenuItem1.Name = "NienteToolStripMenuItem1"
        '
        'ToolStripDropDownButton3
        '
        Me.ToolStripDropDownButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripDropDownButton3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LineeGuidaToolStripMenuItem2, Me.LineeDiPiantaToolstrip3, Me.ApertureToolStripMenuItem, Me.TraviToolStripMenuItem1, Me.PilastriToolStripMenuItem1, Me.FondazioniToolStripMenuItem1, Me.SolaiToolStripMenuItem2, Me.AmmorsamentiDAngoloToolStripMenuItem2, Me.ToolStripMenuItem60, Me.MaschiToolStripMenuItem, Me.FasceToolStripMenuItem, Me.ToolStripSeparator25, Me.VisualizzaTuttoToolStripMenuItem1, Me.NascondiTuttoToolStripMenuItem})
        Me.ToolStripDropDownButton3.Image = My.Resources.Resources.Filtro_48
        resources.ApplyResources(Me.ToolStripDropDownButton3, "ToolStripDropDownButton3")
        Me.ToolStripDropDownButton3.Name = "ToolStripDropDownButton3"
        '
        'LineeGuidaToolStripMenuItem2
        '
        resources.ApplyResources(Me.LineeGuidaToolStripMenuItem2, "LineeGuidaToolStripMenuItem2")
        Me.LineeGuidaToolStripMenuItem2.Name = "LineeGuidaToolStripMenuItem2"
        '
        'LineeDiPiantaToolstrip3
        '
        Me.LineeDiPiantaToolstrip3.Image = My.Resources.Resources.a1111112314
        resources.ApplyResources(Me.LineeDiPiantaToolstrip3, "LineeDiPiantaToolstrip3")
        Me.LineeDiPiantaToolstrip3.Name = "LineeDiPiantaToolstrip3"
        '
        'ApertureToolStripMenuItem
        '
        resources.ApplyResources(Me.ApertureToolStripMenuItem, "ApertureToolStripMenuItem")
        Me.ApertureToolStripMenuItem.Name = "ApertureToolStripMenuItem"
        '
        'TraviToolStripMenuItem1
        '
        Me.TraviToolStripMenuItem1.Image = My.Resources.Resources.a11111121211121213111111
        resources.ApplyResources(Me.TraviToolStripMenuItem1, "TraviToolStripMenuItem1")
        Me.TraviToolStripMenuItem1.Name = "TraviToolStripMenuItem1"
        '
        'PilastriToolStripMenuItem1
        '
        Me.PilastriToolStripMenuItem1.Image = My.Resources.Resources.a11111124311
        resources.ApplyResources(Me.PilastriToolStripMenuItem1, "PilastriToolStripMenuItem1")
        Me.PilastriToolStripMenuItem1.Name = "PilastriToolStripMenuItem1"
        '
        'FondazioniToolStripMenuItem1
        '
        Me.FondazioniToolStripMenuItem1.Image = My.Resources.Resources.a11111125113112221
        resources.ApplyResources(Me.FondazioniToolStripMenuItem1, "FondazioniToolStripMenuItem1")
        Me.FondazioniToolStripMenuItem1.Name = "FondazioniToolStripMenuItem1"
        '
        'SolaiToolStripMenuItem2
        '
        Me.SolaiToolStripMenuItem2.Image = My.Resources.Resources.a1111112314112
        resources.ApplyResources(Me.SolaiToolStripMenuItem2, "SolaiToolStripMenuItem2")
        Me.SolaiToolStripMenuItem2.Name = "SolaiToolStripMenuItem2"
        '
        'AmmorsamentiDAngoloToolStripMenuItem2
        '
        Me.AmmorsamentiDAngoloToolStripMenuItem2.Image = My.Resources.Resources.a1111112121112121311111143
        resources.ApplyResources(Me.AmmorsamentiDAngoloToolStripMenuItem2, "AmmorsamentiDAngoloToolStripMenuItem2")
        Me.AmmorsamentiDAngoloToolStripMenuItem2.Name = "AmmorsamentiDAngoloToolStripMenuItem2"
        '
        'ToolStripMenuItem60
        '
        resources.ApplyResources(Me.ToolStripMenuItem60, "ToolStripMenuItem60")
        Me.ToolStripMenuItem60.Name = "ToolStripMenuItem60"
        '
        'MaschiToolStripMenuItem
        '
        resources.ApplyResources(Me.MaschiToolStripMenuItem, "MaschiToolStripMenuItem")
        Me.MaschiToolStripMenuItem.Name = "MaschiToolStripMenuItem"
        '
        'FasceToolStripMenuItem
        '
        resources.ApplyResources(Me.FasceToolStripMenuItem, "FasceToolStripMenuItem")
        Me.FasceToolStripMenuItem.Name = "FasceToolStripMenuItem"
        '
        'ToolStripSeparator25
        '
        Me.ToolStripSeparator25.Name = "ToolStripSeparator25"
        resources.ApplyResources(Me.ToolStripSeparator25, "ToolStripSeparator25")
        '
        'VisualizzaTuttoToolStripMenuItem1
        '
        Me.VisualizzaTuttoToolStripMenuItem1.Image = My.Resources.Resources.a1111112313212
        resources.ApplyResources(Me.VisualizzaTuttoToolStripMenuItem1, "VisualizzaTuttoToolStripMenuItem1")
        Me.VisualizzaTuttoToolStripMenuItem1.Name = "VisualizzaTuttoToolStripMenuItem1"
        '
        'NascondiTuttoToolStripMenuItem
        '
        Me.NascondiTuttoToolStripMenuItem.Image = My.Resources.Resources.a111111231321211
        resources.ApplyResources(Me.NascondiTuttoToolStripMenuItem, "NascondiTuttoToolStripMenuItem")
        Me.NascondiTuttoToolStripMenuItem.Name = "NascondiTuttoToolStripMenuItem"
        '
        'ToolStripSplitButton1
        '
        Me.ToolStripSplitButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PL_WB_LineaDiPiantaToolStripMenuItem, Me.WB_Muro4ClickMenuItem, Me.PB_MuroRettMenuItem, Me.PB_WB_AperturaMenuItem, Me.WB_ReinforceDamageButton, Me.WB_PiersButton, Me.ToolStripSeparator66, Me.PB_WB_AstaToolStripMenuItem, Me.PB_WB_PilastroToolStripMenuItem, Me.PB_WB_ToolStripMenuItem22, Me.LineFoundationToolStripMunuItem, Me.ToolStripSeparator67, Me.PBSolaioRettToolStripMenuItem, Me.PB_SolaioPolToolStripMenuItem, Me.ToolStripSeparator68, Me.WB_LineaDiTaglioToolStripMenuItem, Me.WB_CerottoToolStripMenuItem, Me.PB_CornerToolStripMenuItem})
        resources.ApplyResources(Me.ToolStripSplitButton1, "ToolStripSplitButton1")
        Me.ToolStripSplitButton1.Name = "ToolStripSplitButton1"
        '
        'PL_WB_LineaDiPiantaToolStripMenuItem
        '
        resources.ApplyResources(Me.PL_WB_LineaDiPiantaToolStripMenuItem, "PL_WB_LineaDiPiantaToolStripMenuItem")
        Me.PL_WB_LineaDiPiantaToolStripMenuItem.Name = "PL_WB_LineaDiPiantaToolStripMenuItem"
        '
        'WB_Muro4ClickMenuItem
        '
        Me.WB_Muro4ClickMenuItem.Name = "WB_Muro4ClickMenuItem"
        resources.ApplyResources(Me.WB_Muro4ClickMenuItem, "WB_Muro4ClickMenuItem")
        '
        'PB_MuroRettMenuItem
        '
        resources.ApplyResources(Me.PB_MuroRettMenuItem, "PB_MuroRettMenuItem")
        Me.PB_MuroRettMenuItem.Name = "PB_MuroRettMenuItem"
        '
        'PB_WB_AperturaMenuItem
        '
        Me.PB_WB_AperturaMenuItem.Image = My.Resources.Resources.DrawPlanLine6
        resources.ApplyResources(Me.PB_WB_AperturaMenuItem, "PB_WB_AperturaMenuItem")
        Me.PB_WB_AperturaMenuItem.Name = "PB_WB_AperturaMenuItem"
        '
        'WB_ReinforceDamageButton
        '
        Me.WB_ReinforceDamageButton.Image = My.Resources.Resources.Region5
        resources.ApplyResources(Me.WB_ReinforceDamageButton, "WB_ReinforceDamageButton")
        Me.WB_ReinforceDamageButton.Name = "WB_ReinforceDamageButton"
        '
        'WB_PiersButton
        '
        Me.WB_PiersButton.Name = "WB_PiersButton"
        resources.ApplyResources(Me.WB_PiersButton, "WB_PiersButton")
        '
        'ToolStripSeparator66
        '
        Me.ToolStripSeparator66.Name = "ToolStripSeparator66"
        resources.ApplyResources(Me.ToolStripSeparator66, "ToolStripSeparator66")
        '
        'PB_WB_AstaToolStripMenuItem
        '
        resources.ApplyResources(Me.PB_WB_AstaToolStripMenuItem, "PB_WB_AstaToolStripMenuItem")
        Me.PB_WB_AstaToolStripMenuItem.Name = "PB_WB_AstaToolStripMenuItem"
        '
        'PB_WB_PilastroToolStripMenuItem
        '
        Me.PB_WB_PilastroToolStripMenuItem.Image = My.Resources.Resources.Materials1222
        resources.ApplyResources(Me.PB_WB_PilastroToolStripMenuItem, "PB_WB_PilastroToolStripMenuItem")
        Me.PB_WB_PilastroToolStripMenuItem.Name = "PB_WB_PilastroToolStripMenuItem"
        '
        'PB_WB_ToolStripMenuItem22
        '
        Me.PB_WB_ToolStripMenuItem22.Image = My.Resources.Resources.DrawPlanLine5
        resources.ApplyResources(Me.PB_WB_ToolStripMenuItem22, "PB_WB_ToolStripMenuItem22")
        Me.PB_WB_ToolStripMenuItem22.Name = "PB_WB_ToolStripMenuItem22"
        '
        'LineFoundationToolStripMunuItem
        '
        resources.ApplyResources(Me.LineFoundationToolStripMunuItem, "LineFoundationToolStripMunuItem")
        Me.LineFoundationToolStripMunuItem.Name = "LineFoundationToolStripMunuItem"
        '
        'ToolStripSeparator67
        '
        Me.ToolStripSeparator67.Name = "ToolStripSeparator67"
        resources.ApplyResources(Me.ToolStripSeparator67, "ToolStripSeparator67")
        '
        'PBSolaioRettToolStripMenuItem
        '
        resources.ApplyResources(Me.PBSolaioRettToolStripMenuItem, "PBSolaioRettToolStripMenuItem")
        Me.PBSolaioRettToolStripMenuItem.Name = "PBSolaioRettToolStripMenuItem"
        '
        'PB_SolaioPolToolStripMenuItem
        '
        resources.ApplyResources(Me.PB_SolaioPolToolStripMenuItem, "PB_SolaioPolToolStripMenuItem")
        Me.PB_SolaioPolToolStripMenuItem.Name = "PB_SolaioPolToolStripMenuItem"
        '
        'ToolStripSeparator68
        '
        Me.ToolStripSeparator68.Name = "ToolStripSeparator68"
        resources.ApplyResources(Me.ToolStripSeparator68, "ToolStripSeparator68")
        '
        'WB_LineaDiTaglioToolStripMenuItem
        '
        Me.WB_LineaDiTaglioToolStripMenuItem.Image = My.Resources.Resources.Select61
        resources.ApplyResources(Me.WB_LineaDiTaglioToolStripMenuItem, "WB_LineaDiTaglioToolStripMenuItem")
        Me.WB_LineaDiTaglioToolStripMenuItem.Name = "WB_LineaDiTaglioToolStripMenuItem"
        '
        'WB_CerottoToolStripMenuItem
        '
        Me.WB_CerottoToolStripMenuItem.Image = My.Resources.Resources.Select6
        resources.ApplyResources(Me.WB_CerottoToolStripMenuItem, "WB_CerottoToolStripMenuItem")
        Me.WB_CerottoToolStripMenuItem.Name = "WB_CerottoToolStripMenuItem"
        '
        'PB_CornerToolStripMenuItem
        '
        Me.PB_CornerToolStripMenuItem.Image = My.Resources.Resources.corner
        resources.ApplyResources(Me.PB_CornerToolStripMenuItem, "PB_CornerToolStripMenuItem")
        Me.PB_CornerToolStripMenuItem.Name = "PB_CornerToolStripMenuItem"
        '
        'ToolStripButton9
        '
        resources.ApplyResources(Me.ToolStripButton9, "ToolStripButton9")
        Me.ToolStripButton9.Name = "ToolStripButton9"
        '
        'ToolStripButton2
        '
        resources.ApplyResources(Me.ToolStripButton2, "ToolStripButton2")
        Me.ToolStripButton2.Name = "ToolStripButton2"
        '
        'ToolStripButton16
        '
        resources.ApplyResources(Me.ToolStripButton16, "ToolStripButton16")
        Me.ToolStripButton16.Name = "ToolStripButton16"
        '
        'ToolStripButton15
        '
        resources.ApplyResources(Me.ToolStripButton15, "ToolStripButton15")
        Me.ToolStripButton15.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton15.Name = "ToolStripButton15"
        '
        'ToolStripSplitButton2
        '
        Me.ToolStripSplitButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripSplitButton2, "ToolStripSplitButton2")
        Me.ToolStripSplitButton2.Name = "ToolStripSplitButton2"
        '
        'RedoToolStripSplitButton
        '
        Me.RedoToolStripSplitButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.RedoToolStripSplitButton, "RedoToolStripSplitButton")
        Me.RedoToolStripSplitButton.Name = "RedoToolStripSplitButton"
        '
        'ToolStripDropDownButton4
        '
        Me.ToolStripDropDownButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripDropDownButton4, "ToolStripDropDownButton4")
        Me.ToolStripDropDownButton4.Name = "ToolStripDropDownButton4"
        '
        'ToolStripButton12
        '
        Me.ToolStripButton12.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton12.Image = My.Resources.Resources.corner
        resources.ApplyResources(Me.ToolStripButton12, "ToolStripButton12")
        Me.ToolStripButton12.Name = "ToolStripButton12"
        '
        'ToolStripButton7
        '
        Me.ToolStripButton7.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton7.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CreaGrigliaSempliceToolStripMenuItem, Me.EditaLineeGuidaToolStripMenuItem})
        resources.ApplyResources(Me.ToolStripButton7, "ToolStripButton7")
        Me.ToolStripButton7.Name = "ToolStripButton7"
        '
        'CreaGrigliaSempliceToolStripMenuItem
        '
        Me.CreaGrigliaSempliceToolStripMenuItem.Name = "CreaGrigliaSempliceToolStripMenuItem"
        resources.ApplyResources(Me.CreaGrigliaSempliceToolStripMenuItem, "CreaGrigliaSempliceToolStripMenuItem")
        '
        'EditaLineeGuidaToolStripMenuItem
        '
        Me.EditaLineeGuidaToolStripMenuItem.Name = "EditaLineeGuidaToolStripMenuItem"
        resources.ApplyResources(Me.EditaLineeGuidaToolStripMenuItem, "EditaLineeGuidaToolStripMenuItem")
        '
        'ToolStripButton18
        '
        Me.ToolStripButton18.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton18.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton18, "ToolStripButton18")
        Me.ToolStripButton18.Name = "ToolStripButton18"
        '
        'ToolStripDropDownButton2
        '
        Me.ToolStripDropDownButton2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.ToolStripDropDownButton2, "ToolStripDropDownButton2")
        Me.ToolStripDropDownButton2.Name = "ToolStripDropDownButton2"
        '
        'PassaAWall
        '
        Me.PassaAWall.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.PassaAWall, "PassaAWall")
        Me.PassaAWall.Image = My.Resources.Resources.WallEditor
        Me.PassaAWall.Name = "PassaAWall"
        '
        'PassaAPlan
        '
        Me.PassaAPlan.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.PassaAPlan, "PassaAPlan")
        Me.PassaAPlan.Image = My.Resources.Resources.PlanEditor
        Me.PassaAPlan.Name = "PassaAPlan"
        '
        'TornaA3D
        '
        Me.TornaA3D.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.TornaA3D, "TornaA3D")
        Me.TornaA3D.Margin = New System.Windows.Forms.Padding(0)
        Me.TornaA3D.Name = "TornaA3D"
        '
        'ToolStripButton51
        '
        Me.ToolStripButton51.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton51, "ToolStripButton51")
        Me.ToolStripButton51.Name = "ToolStripButton51"
        '
        'StatusStrip1
        '
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripDropDownButton1, Me.ToolStripStatusLabel6, Me.ToolStripStatusLabel7, Me.ToolStripStatusLabel8, Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel3, Me.ToolStripStatusLabel4, Me.ToolStripStatusLabelElement, Me.ToolStripStatusLabelFormat, Me.ToolStripProgressBar1})
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.ShowItemToolTips = True
        Me.StatusStrip1.SizingGrip = False
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.AutoToolTip = False
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem3, Me.EstremitàToolStripMenuItem, Me.IncrocioToolStripMenuItem, Me.CentraleToolStripMenuItem, Me.VicinoToolStripMenuItem})
        resources.ApplyResources(Me.ToolStripDropDownButton1, "ToolStripDropDownButton1")
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Checked = True
        Me.ToolStripMenuItem3.CheckOnClick = True
        Me.ToolStripMenuItem3.CheckState = System.Windows.Forms.CheckState.Checked
        resources.ApplyResources(Me.ToolStripMenuItem3, "ToolStripMenuItem3")
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        '
        'EstremitàToolStripMenuItem
        '
        Me.EstremitàToolStripMenuItem.Checked = True
        Me.EstremitàToolStripMenuItem.CheckOnClick = True
        Me.EstremitàToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.EstremitàToolStripMenuItem.Image = My.Resources.Resources.sm_refline_single1
        resources.ApplyResources(Me.EstremitàToolStripMenuItem, "EstremitàToolStripMenuItem")
        Me.EstremitàToolStripMenuItem.Name = "EstremitàToolStripMenuItem"
        '
        'IncrocioToolStripMenuItem
        '
        Me.IncrocioToolStripMenuItem.Checked = True
        Me.IncrocioToolStripMenuItem.CheckOnClick = True
        Me.IncrocioToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        resources.ApplyResources(Me.IncrocioToolStripMenuItem, "IncrocioToolStripMenuItem")
        Me.IncrocioToolStripMenuItem.Name = "IncrocioToolStripMenuItem"
        '
        'CentraleToolStripMenuItem
        '
        Me.CentraleToolStripMenuItem.Checked = True
        Me.CentraleToolStripMenuItem.CheckOnClick = True
        Me.CentraleToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CentraleToolStripMenuItem.Image = My.Resources.Resources.interm_snappoint
        resources.ApplyResources(Me.CentraleToolStripMenuItem, "CentraleToolStripMenuItem")
        Me.CentraleToolStripMenuItem.Name = "CentraleToolStripMenuItem"
        '
        'VicinoToolStripMenuItem
        '
        Me.VicinoToolStripMenuItem.CheckOnClick = True
        Me.VicinoToolStripMenuItem.Image = My.Resources.Resources.FrameAxialCrack
        Me.VicinoToolStripMenuItem.Name = "VicinoToolStripMenuItem"
        resources.ApplyResources(Me.VicinoToolStripMenuItem, "VicinoToolStripMenuItem")
        '
        'ToolStripStatusLabel6
        '
        Me.ToolStripStatusLabel6.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        resources.ApplyResources(Me.ToolStripStatusLabel6, "ToolStripStatusLabel6")
        Me.ToolStripStatusLabel6.Name = "ToolStripStatusLabel6"
        '
        'ToolStripStatusLabel7
        '
        Me.ToolStripStatusLabel7.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        resources.ApplyResources(Me.ToolStripStatusLabel7, "ToolStripStatusLabel7")
        Me.ToolStripStatusLabel7.Name = "ToolStripStatusLabel7"
        '
        'ToolStripStatusLabel8
        '
        Me.ToolStripStatusLabel8.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        resources.ApplyResources(Me.ToolStripStatusLabel8, "ToolStripStatusLabel8")
        Me.ToolStripStatusLabel8.Name = "ToolStripStatusLabel8"
        '
        'ToolStripStatusLabel1
        '
        resources.ApplyResources(Me.ToolStripStatusLabel1, "ToolStripStatusLabel1")
        Me.ToolStripStatusLabel1.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.ToolStripStatusLabel1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripStatusLabel1.Margin = New System.Windows.Forms.Padding(10, 3, 0, 2)
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        '
        'ToolStripStatusLabel3
        '
        resources.ApplyResources(Me.ToolStripStatusLabel3, "ToolStripStatusLabel3")
        Me.ToolStripStatusLabel3.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        '
        'ToolStripStatusLabel4
        '
        Me.ToolStripStatusLabel4.ForeColor = System.Drawing.Color.Gray
        Me.ToolStripStatusLabel4.Name = "ToolStripStatusLabel4"
        resources.ApplyResources(Me.ToolStripStatusLabel4, "ToolStripStatusLabel4")
        '
        'ToolStripStatusLabelElement
        '
        resources.ApplyResources(Me.ToolStripStatusLabelElement, "ToolStripStatusLabelElement")
        Me.ToolStripStatusLabelElement.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ToolStripStatusLabelElement.Margin = New System.Windows.Forms.Padding(10, 3, 0, 2)
        Me.ToolStripStatusLabelElement.Name = "ToolStripStatusLabelElement"
        '
        'ToolStripStatusLabelFormat
        '
        Me.ToolStripStatusLabelFormat.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ToolStripStatusLabelFormat.Name = "ToolStripStatusLabelFormat"
        resources.ApplyResources(Me.ToolStripStatusLabelFormat, "ToolStripStatusLabelFormat")
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        resources.ApplyResources(Me.ToolStripProgressBar1, "ToolStripProgressBar1")
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TerminaToolStripMenuItem, Me.ToolStripMenuItem11, Me.CoordinateRelativeToolStripMenuItem, Me.ToolStripSeparator27, Me.LineeDiAiutoToolStripMenuItem, Me.ToolStripSeparator2, Me.AnnullaToolStripMenuItem, Me.AnnullaTuttiToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.ContextMenuStrip1, "ContextMenuStrip1")
        '
        'TerminaToolStripMenuItem
        '
        resources.ApplyResources(Me.TerminaToolStripMenuItem, "TerminaToolStripMenuItem")
        Me.TerminaToolStripMenuItem.Name = "TerminaToolStripMenuItem"
        '
        'ToolStripMenuItem11
        '
        resources.ApplyResources(Me.ToolStripMenuItem11, "ToolStripMenuItem11")
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        '
        'CoordinateRelativeToolStripMenuItem
        '
        resources.ApplyResources(Me.CoordinateRelativeToolStripMenuItem, "CoordinateRelativeToolStripMenuItem")
        Me.CoordinateRelativeToolStripMenuItem.Name = "CoordinateRelativeToolStripMenuItem"
        '
        'ToolStripSeparator27
        '
        Me.ToolStripSeparator27.Name = "ToolStripSeparator27"
        resources.ApplyResources(Me.ToolStripSeparator27, "ToolStripSeparator27")
        '
        'LineeDiAiutoToolStripMenuItem
        '
        Me.LineeDiAiutoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AsseXEAsseYOrthoToolStripMenuItem, Me.ParallelaEPerpendicolareAlleLineeToolStripMenuItem, Me.ToolStripSeparator29, Me.AutoToolStripMenuItem1})
        resources.ApplyResources(Me.LineeDiAiutoToolStripMenuItem, "LineeDiAiutoToolStripMenuItem")
        Me.LineeDiAiutoToolStripMenuItem.Name = "LineeDiAiutoToolStripMenuItem"
        '
        'AsseXEAsseYOrthoToolStripMenuItem
        '
        resources.ApplyResources(Me.AsseXEAsseYOrthoToolStripMenuItem, "AsseXEAsseYOrthoToolStripMenuItem")
        Me.AsseXEAsseYOrthoToolStripMenuItem.Name = "AsseXEAsseYOrthoToolStripMenuItem"
        '
        'ParallelaEPerpendicolareAlleLineeToolStripMenuItem
        '
        resources.ApplyResources(Me.ParallelaEPerpendicolareAlleLineeToolStripMenuItem, "ParallelaEPerpendicolareAlleLineeToolStripMenuItem")
        Me.ParallelaEPerpendicolareAlleLineeToolStripMenuItem.Name = "ParallelaEPerpendicolareAlleLineeToolStripMenuItem"
        '
        'ToolStripSeparator29
        '
        Me.ToolStripSeparator29.Name = "ToolStripSeparator29"
        resources.ApplyResources(Me.ToolStripSeparator29, "ToolStripSeparator29")
        '
        'AutoToolStripMenuItem1
        '
        resources.ApplyResources(Me.AutoToolStripMenuItem1, "AutoToolStripMenuItem1")
        Me.AutoToolStripMenuItem1.Name = "AutoToolStripMenuItem1"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'AnnullaToolStripMenuItem
        '
        resources.ApplyResources(Me.AnnullaToolStripMenuItem, "AnnullaToolStripMenuItem")
        Me.AnnullaToolStripMenuItem.Name = "AnnullaToolStripMenuItem"
        '
        'AnnullaTuttiToolStripMenuItem
        '
        resources.ApplyResources(Me.AnnullaTuttiToolStripMenuItem, "AnnullaTuttiToolStripMenuItem")
        Me.AnnullaTuttiToolStripMenuItem.Name = "AnnullaTuttiToolStripMenuItem"
        '
        'ContextMenuObject
        '
        Me.ContextMenuObject.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ContextMenuObject.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem14, Me.ToolStripMenuItem15, Me.LineeDiPianta0ToolStripMenuItem, Me.RegioniPieneToollStripMenuItem, Me.ToolStripMenuItem49, Me.ElementiDiSolaioToolStripMenuItem, Me.TraviToolStripMenuItem, Me.Pilastri0ToolStripMenuItem, Me.tdmiCorners, Me.ToolStripMenuItem36, Me.LineeGuidaToolStripMenuItem, Me.LineeGuidaVerticali0ToolStripMenuItem, Me.ToolStripMenuItem21, Me.Punti0ToolStripMenuItem, Me.CarichiLineaToolStripMenuItem, Me.CarichiPuntualiToolStripMenuItem, Me.RinforziAmmaloramentiToolStripMenuItem, Me.LineeDiTaglio0ToolStripMenuItem, Me.CerottiToolStripMenuItem, Me.PanelToolStripMenuItem, Me.BodyToolStripMenuItem, Me.ToolStripSeparator1, Me.CreaLineeGuidaToolStripMenuItem1, Me.ToolStripMenuItem38, Me.ToolStripMenuItem16, Me.ToolStripMenuItem47, Me.ToolStripMenuItem1, Me.ToolStripMenuItem17, Me.ToolStripSeparator10, Me.EditaGliOggettiSelezionatiToolStripMenuItem, Me.EliminaOggettiSelezionatiToolStripMenuItem})
        Me.ContextMenuObject.Name = "ContextMenuObject"
        resources.ApplyResources(Me.ContextMenuObject, "ContextMenuObject")
        '
        'ToolStripMenuItem14
        '
        resources.ApplyResources(Me.ToolStripMenuItem14, "ToolStripMenuItem14")
        Me.ToolStripMenuItem14.Name = "ToolStripMenuItem14"
        '
        'ToolStripMenuItem15
        '
        Me.ToolStripMenuItem15.Name = "ToolStripMenuItem15"
        resources.ApplyResources(Me.ToolStripMenuItem15, "ToolStripMenuItem15")
        '
        'LineeDiPianta0ToolStripMenuItem
        '
        Me.LineeDiPianta0ToolStripMenuItem.BackColor = System.Drawing.SystemColors.Control
        Me.LineeDiPianta0ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EliminaToolStripMenuItem2, Me.ToolStripSeparator21, Me.OffsetPlaneLine_TSMI, Me.ToolStripMenuItem12, Me.ToolStripSeparator34, Me.ToolStripMenuItem33, Me.FormatoToolStripMenuItem1, Me.FiloFissoToolStripMenuItem, Me.ToolStripMenuItem37, Me.CaricoDaVentoToolStripMenuItem, Me.ToolStripSeparator35, Me.CreamodificaTraveToolStripMenuItem, Me.EliminaTravecordoloToolStripMenuItem, Me.VincoliInterniAllaTraveattachToolStripMenuItem, Me.ToolStripSeparator37, Me.CreamodificaFondazioneAllaBaseToolStripMenuItem, Me.EliminaFondazioneAllaBaseToolStripMenuItem, Me.ToolStripSeparator38, Me.ToolStripMenuItem41, Me.UnisciseparaFasceToolStripMenuItem, Me.ToolStripSeparator39, Me.ImpostaQuoteDiSommitàToolStripMenuItem, Me.LinearizzaQuoteDiSommitàToolStripMenuItem})
        resources.ApplyResources(Me.LineeDiPianta0ToolStripMenuItem, "LineeDiPianta0ToolStripMenuItem")
        Me.LineeDiPianta0ToolStripMenuItem.Name = "LineeDiPianta0ToolStripMenuItem"
        '
        'EliminaToolStripMenuItem2
        '
        resources.ApplyResources(Me.EliminaToolStripMenuItem2, "EliminaToolStripMenuItem2")
        Me.EliminaToolStripMenuItem2.Name = "EliminaToolStripMenuItem2"
        '
        'ToolStripSeparator21
        '
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        resources.ApplyResources(Me.ToolStripSeparator21, "ToolStripSeparator21")
        '
        'OffsetPlaneLine_TSMI
        '
        resources.ApplyResources(Me.OffsetPlaneLine_TSMI, "OffsetPlaneLine_TSMI")
        Me.OffsetPlaneLine_TSMI.Name = "OffsetPlaneLine_TSMI"
        '
        'ToolStripMenuItem12
        '
        resources.ApplyResources(Me.ToolStripMenuItem12, "ToolStripMenuItem12")
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        '
        'ToolStripSeparator34
        '
        Me.ToolStripSeparator34.Name = "ToolStripSeparator34"
        resources.ApplyResources(Me.ToolStripSeparator34, "ToolStripSeparator34")
        '
        'ToolStripMenuItem33
        '
        Me.ToolStripMenuItem33.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InLineaPienaToolStripMenuItem, Me.InLineaVuotaToolStripMenuItem, Me.InLineaTelaioToolStripMenuItem})
        resources.ApplyResources(Me.ToolStripMenuItem33, "ToolStripMenuItem33")
        Me.ToolStripMenuItem33.Name = "ToolStripMenuItem33"
        '
        'InLineaPienaToolStripMenuItem
        '
        resources.ApplyResources(Me.InLineaPienaToolStripMenuItem, "InLineaPienaToolStripMenuItem")
        Me.InLineaPienaToolStripMenuItem.Name = "InLineaPienaToolStripMenuItem"
        '
        'InLineaVuotaToolStripMenuItem
        '
        resources.ApplyResources(Me.InLineaVuotaToolStripMenuItem, "InLineaVuotaToolStripMenuItem")
        Me.InLineaVuotaToolStripMenuItem.Name = "InLineaVuotaToolStripMenuItem"
        '
        'InLineaTelaioToolStripMenuItem
        '
        resources.ApplyResources(Me.InLineaTelaioToolStripMenuItem, "InLineaTelaioToolStripMenuItem")
        Me.InLineaTelaioToolStripMenuItem.Name = "InLineaTelaioToolStripMenuItem"
        '
        'FormatoToolStripMenuItem1
        '
        Me.FormatoToolStripMenuItem1.Name = "FormatoToolStripMenuItem1"
        resources.ApplyResources(Me.FormatoToolStripMenuItem1, "FormatoToolStripMenuItem1")
        '
        'FiloFissoToolStripMenuItem
        '
        Me.FiloFissoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SinistraToolStripMenuItem, Me.CentroToolStripMenuItem, Me.DestraToolStripMenuItem})
        resources.ApplyResources(Me.FiloFissoToolStripMenuItem, "FiloFissoToolStripMenuItem")
        Me.FiloFissoToolStripMenuItem.Name = "FiloFissoToolStripMenuItem"
        '
        'SinistraToolStripMenuItem
        '
        resources.ApplyResources(Me.SinistraToolStripMenuItem, "SinistraToolStripMenuItem")
        Me.SinistraToolStripMenuItem.Name = "SinistraToolStripMenuItem"
        '
        'CentroToolStripMenuItem
        '
        resources.ApplyResources(Me.CentroToolStripMenuItem, "CentroToolStripMenuItem")
        Me.CentroToolStripMenuItem.Name = "CentroToolStripMenuItem"
        '
        'DestraToolStripMenuItem
        '
        resources.ApplyResources(Me.DestraToolStripMenuItem, "DestraToolStripMenuItem")
        Me.DestraToolStripMenuItem.Name = "DestraToolStripMenuItem"
        '
        'ToolStripMenuItem37
        '
        Me.ToolStripMenuItem37.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AutomaticaToolStripMenuItem, Me.ToolStripSeparator23, Me.NessunaToolStripMenuItem, Me.EntrambeILatiToolStripMenuItem, Me.Lato1ToolStripMenuItem, Me.Lato2ToolStripMenuItem})
        Me.ToolStripMenuItem37.Name = "ToolStripMenuItem37"
        resources.ApplyResources(Me.ToolStripMenuItem37, "ToolStripMenuItem37")
        '
        'AutomaticaToolStripMenuItem
        '
        Me.AutomaticaToolStripMenuItem.Name = "AutomaticaToolStripMenuItem"
        resources.ApplyResources(Me.AutomaticaToolStripMenuItem, "AutomaticaToolStripMenuItem")
        '
        'ToolStripSeparator23
        '
        Me.ToolStripSeparator23.Name = "ToolStripSeparator23"
        resources.ApplyResources(Me.ToolStripSeparator23, "ToolStripSeparator23")
        '
        'NessunaToolStripMenuItem
        '
        Me.NessunaToolStripMenuItem.Name = "NessunaToolStripMenuItem"
        resources.ApplyResources(Me.NessunaToolStripMenuItem, "NessunaToolStripMenuItem")
        '
        'EntrambeILatiToolStripMenuItem
        '
        Me.EntrambeILatiToolStripMenuItem.Name = "EntrambeILatiToolStripMenuItem"
        resources.ApplyResources(Me.EntrambeILatiToolStripMenuItem, "EntrambeILatiToolStripMenuItem")
        '
        'Lato1ToolStripMenuItem
        '
        Me.Lato1ToolStripMenuItem.Name = "Lato1ToolStripMenuItem"
        resources.ApplyResources(Me.Lato1ToolStripMenuItem, "Lato1ToolStripMenuItem")
        '
        'Lato2ToolStripMenuItem
        '
        Me.Lato2ToolStripMenuItem.Name = "Lato2ToolStripMenuItem"
        resources.ApplyResources(Me.Lato2ToolStripMenuItem, "Lato2ToolStripMenuItem")
        '
        'CaricoDaVentoToolStripMenuItem
        '
        resources.ApplyResources(Me.CaricoDaVentoToolStripMenuItem, "CaricoDaVentoToolStripMenuItem")
        Me.CaricoDaVentoToolStripMenuItem.Name = "CaricoDaVentoToolStripMenuItem"
        '
        'ToolStripSeparator35
        '
        Me.ToolStripSeparator35.Name = "ToolStripSeparator35"
        resources.ApplyResources(Me.ToolStripSeparator35, "ToolStripSeparator35")
        '
        'CreamodificaTraveToolStripMenuItem
        '
        resources.ApplyResources(Me.CreamodificaTraveToolStripMenuItem, "CreamodificaTraveToolStripMenuItem")
        Me.CreamodificaTraveToolStripMenuItem.Name = "CreamodificaTraveToolStripMenuItem"
        '
        'EliminaTravecordoloToolStripMenuItem
        '
        resources.ApplyResources(Me.EliminaTravecordoloToolStripMenuItem, "EliminaTravecordoloToolStripMenuItem")
        Me.EliminaTravecordoloToolStripMenuItem.Name = "EliminaTravecordoloToolStripMenuItem"
        '
        'VincoliInterniAllaTraveattachToolStripMenuItem
        '
        resources.ApplyResources(Me.VincoliInterniAllaTraveattachToolStripMenuItem, "VincoliInterniAllaTraveattachToolStripMenuItem")
        Me.VincoliInterniAllaTraveattachToolStripMenuItem.Name = "VincoliInterniAllaTraveattachToolStripMenuItem"
        '
        'ToolStripSeparator37
        '
        Me.ToolStripSeparator37.Name = "ToolStripSeparator37"
        resources.ApplyResources(Me.ToolStripSeparator37, "ToolStripSeparator37")
        '
        'CreamodificaFondazioneAllaBaseToolStripMenuItem
        '
        resources.ApplyResources(Me.CreamodificaFondazioneAllaBaseToolStripMenuItem, "CreamodificaFondazioneAllaBaseToolStripMenuItem")
        Me.CreamodificaFondazioneAllaBaseToolStripMenuItem.Name = "CreamodificaFondazioneAllaBaseToolStripMenuItem"
        '
        'EliminaFondazioneAllaBaseToolStripMenuItem
        '
        resources.ApplyResources(Me.EliminaFondazioneAllaBaseToolStripMenuItem, "EliminaFondazioneAllaBaseToolStripMenuItem")
        Me.EliminaFondazioneAllaBaseToolStripMenuItem.Name = "EliminaFondazioneAllaBaseToolStripMenuItem"
        '
        'ToolStripSeparator38
        '
        Me.ToolStripSeparator38.Name = "ToolStripSeparator38"
        resources.ApplyResources(Me.ToolStripSeparator38, "ToolStripSeparator38")
        '
        'ToolStripMenuItem41
        '
        Me.ToolStripMenuItem41.Name = "ToolStripMenuItem41"
        resources.ApplyResources(Me.ToolStripMenuItem41, "ToolStripMenuItem41")
        '
        'UnisciseparaFasceToolStripMenuItem
        '
        resources.ApplyResources(Me.UnisciseparaFasceToolStripMenuItem, "UnisciseparaFasceToolStripMenuItem")
        Me.UnisciseparaFasceToolStripMenuItem.Name = "UnisciseparaFasceToolStripMenuItem"
        '
        'ToolStripSeparator39
        '
        Me.ToolStripSeparator39.Name = "ToolStripSeparator39"
        resources.ApplyResources(Me.ToolStripSeparator39, "ToolStripSeparator39")
        '
        'ImpostaQuoteDiSommitàToolStripMenuItem
        '
        resources.ApplyResources(Me.ImpostaQuoteDiSommitàToolStripMenuItem, "ImpostaQuoteDiSommitàToolStripMenuItem")
        Me.ImpostaQuoteDiSommitàToolStripMenuItem.Name = "ImpostaQuoteDiSommitàToolStripMenuItem"
        '
        'LinearizzaQuoteDiSommitàToolStripMenuItem
        '
        resources.ApplyResources(Me.LinearizzaQuoteDiSommitàToolStripMenuItem, "LinearizzaQuoteDiSommitàToolStripMenuItem")
        Me.LinearizzaQuoteDiSommitàToolStripMenuItem.Name = "LinearizzaQuoteDiSommitàToolStripMenuItem"
        '
        'RegioniPieneToollStripMenuItem
        '
        Me.RegioniPieneToollStripMenuItem.BackColor = System.Drawing.SystemColors.Control
        Me.RegioniPieneToollStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem40, Me.ToolStripSeparator55, Me.AggiungiLineeGuidaSullaRegioneToolStripMenuItem, Me.RinforzoCAMToolStripMenuItem, Me.RinforzoConFibreToolStripMenuItem, Me.MuraturaArmataToolStripMenuItem, Me.RinforzoArmoxToolStripMenuItem, Me.ToolStripSeparator57, Me.MeshAutomaticaToolStripMenuItem, Me.EditaLaMeshToolStripMenuItem, Me.OpzioniDellaMeshToolStripMenuItem, Me.ToolStripSeparator60, Me.SelezionaRegioniConfinantiToolStripMenuItem, Me.AdattaAllaTracciapareteToolStripMenuItem, Me.ToolStripSeparator61, Me.ToolStripMenuItem54, Me.AzioniConcentrateToolStripMenuItem, Me.InfoRegionToolStripMenuItem})
        resources.ApplyResources(Me.RegioniPieneToollStripMenuItem, "RegioniPieneToollStripMenuItem")
        Me.RegioniPieneToollStripMenuItem.Name = "RegioniPieneToollStripMenuItem"
        '
        'ToolStripMenuItem40
        '
        resources.ApplyResources(Me.ToolStripMenuItem40, "ToolStripMenuItem40")
        Me.ToolStripMenuItem40.Name = "ToolStripMenuItem40"
        '
        'ToolStripSeparator55
        '
        Me.ToolStripSeparator55.Name = "ToolStripSeparator55"
        resources.ApplyResources(Me.ToolStripSeparator55, "ToolStripSeparator55")
        '
        'AggiungiLineeGuidaSullaRegioneToolStripMenuItem
        '
        Me.AggiungiLineeGuidaSullaRegioneToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VerticaleCentrataToolStripMenuItem, Me.OrizzontaleCentrataToolStripMenuItem, Me.ToolStripSeparator56, Me.DueVerticaliCentrateToolStripMenuItem1, Me.DueOrizzontaliCentrateToolStripMenuItem1})
        resources.ApplyResources(Me.AggiungiLineeGuidaSullaRegioneToolStripMenuItem, "AggiungiLineeGuidaSullaRegioneToolStripMenuItem")
        Me.AggiungiLineeGuidaSullaRegioneToolStripMenuItem.Name = "AggiungiLineeGuidaSullaRegioneToolStripMenuItem"
        '
        'VerticaleCentrataToolStripMenuItem
        '
        resources.ApplyResources(Me.VerticaleCentrataToolStripMenuItem, "VerticaleCentrataToolStripMenuItem")
        Me.VerticaleCentrataToolStripMenuItem.Name = "VerticaleCentrataToolStripMenuItem"
        '
        'OrizzontaleCentrataToolStripMenuItem
        '
        resources.ApplyResources(Me.OrizzontaleCentrataToolStripMenuItem, "OrizzontaleCentrataToolStripMenuItem")
        Me.OrizzontaleCentrataToolStripMenuItem.Name = "OrizzontaleCentrataToolStripMenuItem"
        '
        'ToolStripSeparator56
        '
        Me.ToolStripSeparator56.Name = "ToolStripSeparator56"
        resources.ApplyResources(Me.ToolStripSeparator56, "ToolStripSeparator56")
        '
        'DueVerticaliCentrateToolStripMenuItem1
        '
        resources.ApplyResources(Me.DueVerticaliCentrateToolStripMenuItem1, "DueVerticaliCentrateToolStripMenuItem1")
        Me.DueVerticaliCentrateToolStripMenuItem1.Name = "DueVerticaliCentrateToolStripMenuItem1"
        '
        'DueOrizzontaliCentrateToolStripMenuItem1
        '
        resources.ApplyResources(Me.DueOrizzontaliCentrateToolStripMenuItem1, "DueOrizzontaliCentrateToolStripMenuItem1")
        Me.DueOrizzontaliCentrateToolStripMenuItem1.Name = "DueOrizzontaliCentrateToolStripMenuItem1"
        '
        'RinforzoCAMToolStripMenuItem
        '
        resources.ApplyResources(Me.RinforzoCAMToolStripMenuItem, "RinforzoCAMToolStripMenuItem")
        Me.RinforzoCAMToolStripMenuItem.Name = "RinforzoCAMToolStripMenuItem"
        '
        'RinforzoConFibreToolStripMenuItem
        '
        resources.ApplyResources(Me.RinforzoConFibreToolStripMenuItem, "RinforzoConFibreToolStripMenuItem")
        Me.RinforzoConFibreToolStripMenuItem.Name = "RinforzoConFibreToolStripMenuItem"
        '
        'MuraturaArmataToolStripMenuItem
        '
        Me.MuraturaArmataToolStripMenuItem.Image = My.Resources.Resources.a11111121211411112
        resources.ApplyResources(Me.MuraturaArmataToolStripMenuItem, "MuraturaArmataToolStripMenuItem")
        Me.MuraturaArmataToolStripMenuItem.Name = "MuraturaArmataToolStripMenuItem"
        '
        'RinforzoArmoxToolStripMenuItem
        '
        Me.RinforzoArmoxToolStripMenuItem.Image = My.Resources.Resources.logo_icon481
        resources.ApplyResources(Me.RinforzoArmoxToolStripMenuItem, "RinforzoArmoxToolStripMenuItem")
        Me.RinforzoArmoxToolStripMenuItem.Name = "RinforzoArmoxToolStripMenuItem"
        '
        'ToolStripSeparator57
        '
        Me.ToolStripSeparator57.Name = "ToolStripSeparator57"
        resources.ApplyResources(Me.ToolStripSeparator57, "ToolStripSeparator57")
        '
        'MeshAutomaticaToolStripMenuItem
        '
        Me.MeshAutomaticaToolStripMenuItem.Name = "MeshAutomaticaToolStripMenuItem"
        resources.ApplyResources(Me.MeshAutomaticaToolStripMenuItem, "MeshAutomaticaToolStripMenuItem")
        '
        'EditaLaMeshToolStripMenuItem
        '
        resources.ApplyResources(Me.EditaLaMeshToolStripMenuItem, "EditaLaMeshToolStripMenuItem")
        Me.EditaLaMeshToolStripMenuItem.Name = "EditaLaMeshToolStripMenuItem"
        '
        'OpzioniDellaMeshToolStripMenuItem
        '
        Me.OpzioniDellaMeshToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CollegaToolStripMenuItem, Me.UsaCriteriGeometriciToolStripMenuItem1, Me.ToolStripSeparator59, Me.PersonalizzaICriteriPerQuestaRegioneToolStripMenuItem})
        resources.ApplyResources(Me.OpzioniDellaMeshToolStripMenuItem, "OpzioniDellaMeshToolStripMenuItem")
        Me.OpzioniDellaMeshToolStripMenuItem.Name = "OpzioniDellaMeshToolStripMenuItem"
        '
        'CollegaToolStripMenuItem
        '
        Me.CollegaToolStripMenuItem.Name = "CollegaToolStripMenuItem"
        resources.ApplyResources(Me.CollegaToolStripMenuItem, "CollegaToolStripMenuItem")
        '
        'UsaCriteriGeometriciToolStripMenuItem1
        '
        resources.ApplyResources(Me.UsaCriteriGeometriciToolStripMenuItem1, "UsaCriteriGeometriciToolStripMenuItem1")
        Me.UsaCriteriGeometriciToolStripMenuItem1.Name = "UsaCriteriGeometriciToolStripMenuItem1"
        '
        'ToolStripSeparator59
        '
        Me.ToolStripSeparator59.Name = "ToolStripSeparator59"
        resources.ApplyResources(Me.ToolStripSeparator59, "ToolStripSeparator59")
        '
        'PersonalizzaICriteriPerQuestaRegioneToolStripMenuItem
        '
        Me.PersonalizzaICriteriPerQuestaRegioneToolStripMenuItem.Name = "PersonalizzaICriteriPerQuestaRegioneToolStripMenuItem"
        resources.ApplyResources(Me.PersonalizzaICriteriPerQuestaRegioneToolStripMenuItem, "PersonalizzaICriteriPerQuestaRegioneToolStripMenuItem")
        '
        'ToolStripSeparator60
        '
        Me.ToolStripSeparator60.Name = "ToolStripSeparator60"
        resources.ApplyResources(Me.ToolStripSeparator60, "ToolStripSeparator60")
        '
        'SelezionaRegioniConfinantiToolStripMenuItem
        '
        resources.ApplyResources(Me.SelezionaRegioniConfinantiToolStripMenuItem, "SelezionaRegioniConfinantiToolStripMenuItem")
        Me.SelezionaRegioniConfinantiToolStripMenuItem.Name = "SelezionaRegioniConfinantiToolStripMenuItem"
        '
        'AdattaAllaTracciapareteToolStripMenuItem
        '
        resources.ApplyResources(Me.AdattaAllaTracciapareteToolStripMenuItem, "AdattaAllaTracciapareteToolStripMenuItem")
        Me.AdattaAllaTracciapareteToolStripMenuItem.Name = "AdattaAllaTracciapareteToolStripMenuItem"
        '
        'ToolStripSeparator61
        '
        Me.ToolStripSeparator61.Name = "ToolStripSeparator61"
        resources.ApplyResources(Me.ToolStripSeparator61, "ToolStripSeparator61")
        '
        'ToolStripMenuItem54
        '
        resources.ApplyResources(Me.ToolStripMenuItem54, "ToolStripMenuItem54")
        Me.ToolStripMenuItem54.Name = "ToolStripMenuItem54"
        '
        'AzioniConcentrateToolStripMenuItem
        '
        resources.ApplyResources(Me.AzioniConcentrateToolStripMenuItem, "AzioniConcentrateToolStripMenuItem")
        Me.AzioniConcentrateToolStripMenuItem.Name = "AzioniConcentrateToolStripMenuItem"
        '
        'InfoRegionToolStripMenuItem
        '
        Me.InfoRegionToolStripMenuItem.Name = "InfoRegionToolStripMenuItem"
        resources.ApplyResources(Me.InfoRegionToolStripMenuItem, "InfoRegionToolStripMenuItem")
        '
        'ToolStripMenuItem49
        '
        Me.ToolStripMenuItem49.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EliminaToolStripMenuItem8, Me.ToolStripSeparator52, Me.ModificaToolStripMenuItem, Me.ToolStripSeparator53, Me.ToolStripMenuItem50, Me.CreaArchitraveToolStripMenuItem, Me.CreaCerchiaturaToolStripMenuItem, Me.CreaArcoToolStripMenuItem, Me.EliminaOggettoAssociatoToolStripMenuItem})
        Me.ToolStripMenuItem49.Name = "ToolStripMenuItem49"
        resources.ApplyResources(Me.ToolStripMenuItem49, "ToolStripMenuItem49")
        '
        'EliminaToolStripMenuItem8
        '
        resources.ApplyResources(Me.EliminaToolStripMenuItem8, "EliminaToolStripMenuItem8")
        Me.EliminaToolStripMenuItem8.Name = "EliminaToolStripMenuItem8"
        '
        'ToolStripSeparator52
        '
        Me.ToolStripSeparator52.Name = "ToolStripSeparator52"
        resources.ApplyResources(Me.ToolStripSeparator52, "ToolStripSeparator52")
        '
        'ModificaToolStripMenuItem
        '
        resources.ApplyResources(Me.ModificaToolStripMenuItem, "ModificaToolStripMenuItem")
        Me.ModificaToolStripMenuItem.Name = "ModificaToolStripMenuItem"
        '
        'ToolStripSeparator53
        '
        Me.ToolStripSeparator53.Name = "ToolStripSeparator53"
        resources.ApplyResources(Me.ToolStripSeparator53, "ToolStripSeparator53")
        '
        'ToolStripMenuItem50
        '
        resources.ApplyResources(Me.ToolStripMenuItem50, "ToolStripMenuItem50")
        Me.ToolStripMenuItem50.Name = "ToolStripMenuItem50"
        '
        'CreaArchitraveToolStripMenuItem
        '
        resources.ApplyResources(Me.CreaArchitraveToolStripMenuItem, "CreaArchitraveToolStripMenuItem")
        Me.CreaArchitraveToolStripMenuItem.Name = "CreaArchitraveToolStripMenuItem"
        '
        'CreaCerchiaturaToolStripMenuItem
        '
        resources.ApplyResources(Me.CreaCerchiaturaToolStripMenuItem, "CreaCerchiaturaToolStripMenuItem")
        Me.CreaCerchiaturaToolStripMenuItem.Name = "CreaCerchiaturaToolStripMenuItem"
        '
        'CreaArcoToolStripMenuItem
        '
        resources.ApplyResources(Me.CreaArcoToolStripMenuItem, "CreaArcoToolStripMenuItem")
        Me.CreaArcoToolStripMenuItem.Name = "CreaArcoToolStripMenuItem"
        '
        'EliminaOggettoAssociatoToolStripMenuItem
        '
        Me.EliminaOggettoAssociatoToolStripMenuItem.Name = "EliminaOggettoAssociatoToolStripMenuItem"
        resources.ApplyResources(Me.EliminaOggettoAssociatoToolStripMenuItem, "EliminaOggettoAssociatoToolStripMenuItem")
        '
        'ElementiDiSolaioToolStripMenuItem
        '
        Me.ElementiDiSolaioToolStripMenuItem.BackColor = System.Drawing.SystemColors.Control
        Me.ElementiDiSolaioToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EliminaToolStripMenuItem, Me.ToolStripSeparator40, Me.AssegnaCaricoDiAreaToolStripMenuItem, Me.ModificaOrdituraToolStripMenuItem, Me.ToolStripSeparator41, Me.ImpostamodificaSolaioInclinatoToolStripMenuItem})
        resources.ApplyResources(Me.ElementiDiSolaioToolStripMenuItem, "ElementiDiSolaioToolStripMenuItem")
        Me.ElementiDiSolaioToolStripMenuItem.Name = "ElementiDiSolaioToolStripMenuItem"
        '
        'EliminaToolStripMenuItem
        '
        resources.ApplyResources(Me.EliminaToolStripMenuItem, "EliminaToolStripMenuItem")
        Me.EliminaToolStripMenuItem.Name = "EliminaToolStripMenuItem"
        '
        'ToolStripSeparator40
        '
        Me.ToolStripSeparator40.Name = "ToolStripSeparator40"
        resources.ApplyResources(Me.ToolStripSeparator40, "ToolStripSeparator40")
        '
        'AssegnaCaricoDiAreaToolStripMenuItem
        '
        resources.ApplyResources(Me.AssegnaCaricoDiAreaToolStripMenuItem, "AssegnaCaricoDiAreaToolStripMenuItem")
        Me.AssegnaCaricoDiAreaToolStripMenuItem.Name = "AssegnaCaricoDiAreaToolStripMenuItem"
        '
        'ModificaOrdituraToolStripMenuItem
        '
        resources.ApplyResources(Me.ModificaOrdituraToolStripMenuItem, "ModificaOrdituraToolStripMenuItem")
        Me.ModificaOrdituraToolStripMenuItem.Name = "ModificaOrdituraToolStripMenuItem"
        '
        'ToolStripSeparator41
        '
        Me.ToolStripSeparator41.Name = "ToolStripSeparator41"
        resources.ApplyResources(Me.ToolStripSeparator41, "ToolStripSeparator41")
        '
        'ImpostamodificaSolaioInclinatoToolStripMenuItem
        '
        resources.ApplyResources(Me.ImpostamodificaSolaioInclinatoToolStripMenuItem, "ImpostamodificaSolaioInclinatoToolStripMenuItem")
        Me.ImpostamodificaSolaioInclinatoToolStripMenuItem.Name = "ImpostamodificaSolaioInclinatoToolStripMenuItem"
        '
        'TraviToolStripMenuItem
        '
        Me.TraviToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem52, Me.ToolStripSeparator20, Me.AssegnaCaricoDiLinea, Me.ToolStripSeparator3, Me.ToolStripMenuItem53, Me.ToolStripMenuItem56, Me.ToolStripSeparator13, Me.ApplicaSchemaArmaturaToolStripMenuItem, Me.DettagliArmaturaToolStripMenuItem, Me.CopiaDettagliArmaturaToolStripMenuItem, Me.IncollaDettagliArmaturaToolStripMenuItem, Me.ToolStripMenuItemTraveVincolo1, Me.ToolStripMenuItemTraveVincolo2})
        resources.ApplyResources(Me.TraviToolStripMenuItem, "TraviToolStripMenuItem")
        Me.TraviToolStripMenuItem.Name = "TraviToolStripMenuItem"
        '
        'ToolStripMenuItem52
        '
        resources.ApplyResources(Me.ToolStripMenuItem52, "ToolStripMenuItem52")
        Me.ToolStripMenuItem52.Name = "ToolStripMenuItem52"
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        resources.ApplyResources(Me.ToolStripSeparator20, "ToolStripSeparator20")
        '
        'AssegnaCaricoDiLinea
        '
        resources.ApplyResources(Me.AssegnaCaricoDiLinea, "AssegnaCaricoDiLinea")
        Me.AssegnaCaricoDiLinea.Name = "AssegnaCaricoDiLinea"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'ToolStripMenuItem53
        '
        resources.ApplyResources(Me.ToolStripMenuItem53, "ToolStripMenuItem53")
        Me.ToolStripMenuItem53.Name = "ToolStripMenuItem53"
        '
        'ToolStripMenuItem56
        '
        resources.ApplyResources(Me.ToolStripMenuItem56, "ToolStripMenuItem56")
        Me.ToolStripMenuItem56.Name = "ToolStripMenuItem56"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        resources.ApplyResources(Me.ToolStripSeparator13, "ToolStripSeparator13")
        '
        'ApplicaSchemaArmaturaToolStripMenuItem
        '
        resources.ApplyResources(Me.ApplicaSchemaArmaturaToolStripMenuItem, "ApplicaSchemaArmaturaToolStripMenuItem")
        Me.ApplicaSchemaArmaturaToolStripMenuItem.Name = "ApplicaSchemaArmaturaToolStripMenuItem"
        '
        'DettagliArmaturaToolStripMenuItem
        '
        resources.ApplyResources(Me.DettagliArmaturaToolStripMenuItem, "DettagliArmaturaToolStripMenuItem")
        Me.DettagliArmaturaToolStripMenuItem.Name = "DettagliArmaturaToolStripMenuItem"
        '
        'CopiaDettagliArmaturaToolStripMenuItem
        '
        resources.ApplyResources(Me.CopiaDettagliArmaturaToolStripMenuItem, "CopiaDettagliArmaturaToolStripMenuItem")
        Me.CopiaDettagliArmaturaToolStripMenuItem.Name = "CopiaDettagliArmaturaToolStripMenuItem"
        '
        'IncollaDettagliArmaturaToolStripMenuItem
        '
        resources.ApplyResources(Me.IncollaDettagliArmaturaToolStripMenuItem, "IncollaDettagliArmaturaToolStripMenuItem")
        Me.IncollaDettagliArmaturaToolStripMenuItem.Name = "IncollaDettagliArmaturaToolStripMenuItem"
        '
        'ToolStripMenuItemTraveVincolo1
        '
        resources.ApplyResources(Me.ToolStripMenuItemTraveVincolo1, "ToolStripMenuItemTraveVincolo1")
        Me.ToolStripMenuItemTraveVincolo1.Name = "ToolStripMenuItemTraveVincolo1"
        '
        'ToolStripMenuItemTraveVincolo2
        '
        resources.ApplyResources(Me.ToolStripMenuItemTraveVincolo2, "ToolStripMenuItemTraveVincolo2")
        Me.ToolStripMenuItemTraveVincolo2.Name = "ToolStripMenuItemTraveVincolo2"
        '
        'Pilastri0ToolStripMenuItem
        '
        Me.Pilastri0ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EliminaToolStripMenuItem6, Me.ToolStripSeparator36, Me.RuotaToolStripMenuItem, Me.DisassamentoToolStripMenuItem, Me.AllineaAllaLineaDiPiantaToolStripMenuItem, Me.VincoliInterniattachToolStripMenuItem, Me.ToolStripSeparator46, Me.CreamodificaFondazioneAllaBasePilastriToolStripMenuItem, Me.EliminaFondazioneAllaBaseToolStripMenuItem1, Me.ToolStripSeparator69, Me.ToolStripMenuItem18, Me.ToolStripSeparator45, Me.MostraParetiAdiacentiToolStripMenuItem})
        resources.ApplyResources(Me.Pilastri0ToolStripMenuItem, "Pilastri0ToolStripMenuItem")
        Me.Pilastri0ToolStripMenuItem.Name = "Pilastri0ToolStripMenuItem"
        '
        'EliminaToolStripMenuItem6
        '
        resources.ApplyResources(Me.EliminaToolStripMenuItem6, "EliminaToolStripMenuItem6")
        Me.EliminaToolStripMenuItem6.Name = "EliminaToolStripMenuItem6"
        '
        'ToolStripSeparator36
        '
        Me.ToolStripSeparator36.Name = "ToolStripSeparator36"
        resources.ApplyResources(Me.ToolStripSeparator36, "ToolStripSeparator36")
        '
        'RuotaToolStripMenuItem
        '
        resources.ApplyResources(Me.RuotaToolStripMenuItem, "RuotaToolStripMenuItem")
        Me.RuotaToolStripMenuItem.Name = "RuotaToolStripMenuItem"
        '
        'DisassamentoToolStripMenuItem
        '
        resources.ApplyResources(Me.DisassamentoToolStripMenuItem, "DisassamentoToolStripMenuItem")
        Me.DisassamentoToolStripMenuItem.Name = "DisassamentoToolStripMenuItem"
        '
        'AllineaAllaLineaDiPiantaToolStripMenuItem
        '
        Me.AllineaAllaLineaDiPiantaToolStripMenuItem.Name = "AllineaAllaLineaDiPiantaToolStripMenuItem"
        resources.ApplyResources(Me.AllineaAllaLineaDiPiantaToolStripMenuItem, "AllineaAllaLineaDiPiantaToolStripMenuItem")
        '
        'VincoliInterniattachToolStripMenuItem
        '
        resources.ApplyResources(Me.VincoliInterniattachToolStripMenuItem, "VincoliInterniattachToolStripMenuItem")
        Me.VincoliInterniattachToolStripMenuItem.Name = "VincoliInterniattachToolStripMenuItem"
        '
        'ToolStripSeparator46
        '
        Me.ToolStripSeparator46.Name = "ToolStripSeparator46"
        resources.ApplyResources(Me.ToolStripSeparator46, "ToolStripSeparator46")
        '
        'CreamodificaFondazioneAllaBasePilastriToolStripMenuItem
        '
        resources.ApplyResources(Me.CreamodificaFondazioneAllaBasePilastriToolStripMenuItem, "CreamodificaFondazioneAllaBasePilastriToolStripMenuItem")
        Me.CreamodificaFondazioneAllaBasePilastriToolStripMenuItem.Name = "CreamodificaFondazioneAllaBasePilastriToolStripMenuItem"
        '
        'EliminaFondazioneAllaBaseToolStripMenuItem1
        '
        resources.ApplyResources(Me.EliminaFondazioneAllaBaseToolStripMenuItem1, "EliminaFondazioneAllaBaseToolStripMenuItem1")
        Me.EliminaFondazioneAllaBaseToolStripMenuItem1.Name = "EliminaFondazioneAllaBaseToolStripMenuItem1"
        '
        'ToolStripSeparator69
        '
        Me.ToolStripSeparator69.Name = "ToolStripSeparator69"
        resources.ApplyResources(Me.ToolStripSeparator69, "ToolStripSeparator69")
        '
        'ToolStripMenuItem18
        '
        resources.ApplyResources(Me.ToolStripMenuItem18, "ToolStripMenuItem18")
        Me.ToolStripMenuItem18.Name = "ToolStripMenuItem18"
        '
        'ToolStripSeparator45
        '
        Me.ToolStripSeparator45.Name = "ToolStripSeparator45"
        resources.ApplyResources(Me.ToolStripSeparator45, "ToolStripSeparator45")
        '
        'MostraParetiAdiacentiToolStripMenuItem
        '
        resources.ApplyResources(Me.MostraParetiAdiacentiToolStripMenuItem, "MostraParetiAdiacentiToolStripMenuItem")
        Me.MostraParetiAdiacentiToolStripMenuItem.Name = "MostraParetiAdiacentiToolStripMenuItem"
        '
        'tdmiCorners
        '
        Me.tdmiCorners.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EliminaToolStripMenuItem9, Me.ToolStripSeparator51, Me.ModificaToolStripMenuItem1})
        resources.ApplyResources(Me.tdmiCorners, "tdmiCorners")
        Me.tdmiCorners.Name = "tdmiCorners"
        '
        'EliminaToolStripMenuItem9
        '
        resources.ApplyResources(Me.EliminaToolStripMenuItem9, "EliminaToolStripMenuItem9")
        Me.EliminaToolStripMenuItem9.Name = "EliminaToolStripMenuItem9"
        '
        'ToolStripSeparator51
        '
        Me.ToolStripSeparator51.Name = "ToolStripSeparator51"
        resources.ApplyResources(Me.ToolStripSeparator51, "ToolStripSeparator51")
        '
        'ModificaToolStripMenuItem1
        '
        Me.ModificaToolStripMenuItem1.Name = "ModificaToolStripMenuItem1"
        resources.ApplyResources(Me.ModificaToolStripMenuItem1, "ModificaToolStripMenuItem1")
        '
        'ToolStripMenuItem36
        '
        Me.ToolStripMenuItem36.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripMenuItem36.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EliminaToolStripMenuItem7, Me.CedimentiToolStripMenuItem, Me.ToolStripSeparator64, Me.AssegnaStratigrafiaToolStripMenuItem, Me.EliminaStratigrafiaToolStripMenuItem, Me.ToolStripSeparator65, Me.GroupFoundationToolStripMenuItem})
        resources.ApplyResources(Me.ToolStripMenuItem36, "ToolStripMenuItem36")
        Me.ToolStripMenuItem36.Name = "ToolStripMenuItem36"
        '
        'EliminaToolStripMenuItem7
        '
        resources.ApplyResources(Me.EliminaToolStripMenuItem7, "EliminaToolStripMenuItem7")
        Me.EliminaToolStripMenuItem7.Name = "EliminaToolStripMenuItem7"
        '
        'CedimentiToolStripMenuItem
        '
        resources.ApplyResources(Me.CedimentiToolStripMenuItem, "CedimentiToolStripMenuItem")
        Me.CedimentiToolStripMenuItem.Name = "CedimentiToolStripMenuItem"
        '
        'ToolStripSeparator64
        '
        Me.ToolStripSeparator64.Name = "ToolStripSeparator64"
        resources.ApplyResources(Me.ToolStripSeparator64, "ToolStripSeparator64")
        '
        'AssegnaStratigrafiaToolStripMenuItem
        '
        resources.ApplyResources(Me.AssegnaStratigrafiaToolStripMenuItem, "AssegnaStratigrafiaToolStripMenuItem")
        Me.AssegnaStratigrafiaToolStripMenuItem.Name = "AssegnaStratigrafiaToolStripMenuItem"
        '
        'EliminaStratigrafiaToolStripMenuItem
        '
        resources.ApplyResources(Me.EliminaStratigrafiaToolStripMenuItem, "EliminaStratigrafiaToolStripMenuItem")
        Me.EliminaStratigrafiaToolStripMenuItem.Name = "EliminaStratigrafiaToolStripMenuItem"
        '
        'ToolStripSeparator65
        '
        Me.ToolStripSeparator65.Name = "ToolStripSeparator65"
        resources.ApplyResources(Me.ToolStripSeparator65, "ToolStripSeparator65")
        '
        'GroupFoundationToolStripMenuItem
        '
        Me.GroupFoundationToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RaggruppaToolStripMenuItem, Me.SeparaToolStripMenuItem1})
        resources.ApplyResources(Me.GroupFoundationToolStripMenuItem, "GroupFoundationToolStripMenuItem")
        Me.GroupFoundationToolStripMenuItem.Name = "GroupFoundationToolStripMenuItem"
        '
        'RaggruppaToolStripMenuItem
        '
        Me.RaggruppaToolStripMenuItem.Image = My.Resources.Resources.a111
        Me.RaggruppaToolStripMenuItem.Name = "RaggruppaToolStripMenuItem"
        resources.ApplyResources(Me.RaggruppaToolStripMenuItem, "RaggruppaToolStripMenuItem")
        '
        'SeparaToolStripMenuItem1
        '
        Me.SeparaToolStripMenuItem1.BackColor = System.Drawing.SystemColors.Control
        Me.SeparaToolStripMenuItem1.Image = My.Resources.Resources.a1111
        Me.SeparaToolStripMenuItem1.Name = "SeparaToolStripMenuItem1"
        resources.ApplyResources(Me.SeparaToolStripMenuItem1, "SeparaToolStripMenuItem1")
        '
        'LineeGuidaToolStripMenuItem
        '
        Me.LineeGuidaToolStripMenuItem.BackColor = System.Drawing.SystemColors.Control
        Me.LineeGuidaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EliminaToolStripMenuItem3, Me.ToolStripSeparator43, Me.OffsetGuideLineH_TSMI})
        resources.ApplyResources(Me.LineeGuidaToolStripMenuItem, "LineeGuidaToolStripMenuItem")
        Me.LineeGuidaToolStripMenuItem.Name = "LineeGuidaToolStripMenuItem"
        '
        'EliminaToolStripMenuItem3
        '
        resources.ApplyResources(Me.EliminaToolStripMenuItem3, "EliminaToolStripMenuItem3")
        Me.EliminaToolStripMenuItem3.Name = "EliminaToolStripMenuItem3"
        '
        'ToolStripSeparator43
        '
        Me.ToolStripSeparator43.Name = "ToolStripSeparator43"
        resources.ApplyResources(Me.ToolStripSeparator43, "ToolStripSeparator43")
        '
        'OffsetGuideLineH_TSMI
        '
        resources.ApplyResources(Me.OffsetGuideLineH_TSMI, "OffsetGuideLineH_TSMI")
        Me.OffsetGuideLineH_TSMI.Name = "OffsetGuideLineH_TSMI"
        '
        'LineeGuidaVerticali0ToolStripMenuItem
        '
        Me.LineeGuidaVerticali0ToolStripMenuItem.BackColor = System.Drawing.SystemColors.Control
        Me.LineeGuidaVerticali0ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EliminaToolStripMenuItem4, Me.ToolStripSeparator44, Me.OffsetGuideLineV_TSMI})
        resources.ApplyResources(Me.LineeGuidaVerticali0ToolStripMenuItem, "LineeGuidaVerticali0ToolStripMenuItem")
        Me.LineeGuidaVerticali0ToolStripMenuItem.Name = "LineeGuidaVerticali0ToolStripMenuItem"
        '
        'EliminaToolStripMenuItem4
        '
        resources.ApplyResources(Me.EliminaToolStripMenuItem4, "EliminaToolStripMenuItem4")
        Me.EliminaToolStripMenuItem4.Name = "EliminaToolStripMenuItem4"
        '
        'ToolStripSeparator44
        '
        Me.ToolStripSeparator44.Name = "ToolStripSeparator44"
        resources.ApplyResources(Me.ToolStripSeparator44, "ToolStripSeparator44")
        '
        'OffsetGuideLineV_TSMI
        '
        resources.ApplyResources(Me.OffsetGuideLineV_TSMI, "OffsetGuideLineV_TSMI")
        Me.OffsetGuideLineV_TSMI.Name = "OffsetGuideLineV_TSMI"
        '
        'ToolStripMenuItem21
        '
        Me.ToolStripMenuItem21.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripMenuItem21.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EliminaToolStripMenuItem1})
        resources.ApplyResources(Me.ToolStripMenuItem21, "ToolStripMenuItem21")
        Me.ToolStripMenuItem21.Name = "ToolStripMenuItem21"
        '
        'EliminaToolStripMenuItem1
        '
        resources.ApplyResources(Me.EliminaToolStripMenuItem1, "EliminaToolStripMenuItem1")
        Me.EliminaToolStripMenuItem1.Name = "EliminaToolStripMenuItem1"
        '
        'Punti0ToolStripMenuItem
        '
        Me.Punti0ToolStripMenuItem.BackColor = System.Drawing.SystemColors.Control
        Me.Punti0ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EliminaToolStripMenuItem5})
        resources.ApplyResources(Me.Punti0ToolStripMenuItem, "Punti0ToolStripMenuItem")
        Me.Punti0ToolStripMenuItem.Name = "Punti0ToolStripMenuItem"
        '
        'EliminaToolStripMenuItem5
        '
        resources.ApplyResources(Me.EliminaToolStripMenuItem5, "EliminaToolStripMenuItem5")
        Me.EliminaToolStripMenuItem5.Name = "EliminaToolStripMenuItem5"
        '
        'CarichiLineaToolStripMenuItem
        '
        Me.CarichiLineaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CarichiLineaEliminaToolStripMenuItem, Me.CarichiLineaOrientamentoToolStripMenuItem, Me.CarichiLineaFormatoToolStripMenuItem})
        Me.CarichiLineaToolStripMenuItem.Image = My.Resources.Resources.a11111121211121213111151
        resources.ApplyResources(Me.CarichiLineaToolStripMenuItem, "CarichiLineaToolStripMenuItem")
        Me.CarichiLineaToolStripMenuItem.Name = "CarichiLineaToolStripMenuItem"
        '
        'CarichiLineaEliminaToolStripMenuItem
        '
        resources.ApplyResources(Me.CarichiLineaEliminaToolStripMenuItem, "CarichiLineaEliminaToolStripMenuItem")
        Me.CarichiLineaEliminaToolStripMenuItem.Name = "CarichiLineaEliminaToolStripMenuItem"
        '
        'CarichiLineaOrientamentoToolStripMenuItem
        '
        Me.CarichiLineaOrientamentoToolStripMenuItem.Name = "CarichiLineaOrientamentoToolStripMenuItem"
        resources.ApplyResources(Me.CarichiLineaOrientamentoToolStripMenuItem, "CarichiLineaOrientamentoToolStripMenuItem")
        '
        'CarichiLineaFormatoToolStripMenuItem
        '
        Me.CarichiLineaFormatoToolStripMenuItem.Name = "CarichiLineaFormatoToolStripMenuItem"
        resources.ApplyResources(Me.CarichiLineaFormatoToolStripMenuItem, "CarichiLineaFormatoToolStripMenuItem")
        '
        'CarichiPuntualiToolStripMenuItem
        '
        Me.CarichiPuntualiToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CarichiPuntualiEliminaToolStripMenuItem, Me.CarichiPuntualiOrientamentoToolStripMenuItem, Me.CarichiPuntualiFormatoToolStripMenuItem})
        Me.CarichiPuntualiToolStripMenuItem.Image = My.Resources.Resources.a11111121211121213111151
        resources.ApplyResources(Me.CarichiPuntualiToolStripMenuItem, "CarichiPuntualiToolStripMenuItem")
        Me.CarichiPuntualiToolStripMenuItem.Name = "CarichiPuntualiToolStripMenuItem"
        '
        'CarichiPuntualiEliminaToolStripMenuItem
        '
        resources.ApplyResources(Me.CarichiPuntualiEliminaToolStripMenuItem, "CarichiPuntualiEliminaToolStripMenuItem")
        Me.CarichiPuntualiEliminaToolStripMenuItem.Name = "CarichiPuntualiEliminaToolStripMenuItem"
        '
        'CarichiPuntualiOrientamentoToolStripMenuItem
        '
        Me.CarichiPuntualiOrientamentoToolStripMenuItem.Name = "CarichiPuntualiOrientamentoToolStripMenuItem"
        resources.ApplyResources(Me.CarichiPuntualiOrientamentoToolStripMenuItem, "CarichiPuntualiOrientamentoToolStripMenuItem")
        '
        'CarichiPuntualiFormatoToolStripMenuItem
        '
        Me.CarichiPuntualiFormatoToolStripMenuItem.Name = "CarichiPuntualiFormatoToolStripMenuItem"
        resources.ApplyResources(Me.CarichiPuntualiFormatoToolStripMenuItem, "CarichiPuntualiFormatoToolStripMenuItem")
        '
        'RinforziAmmaloramentiToolStripMenuItem
        '
        Me.RinforziAmmaloramentiToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem67, Me.InfoMeshConditiorToolSMItem})
        Me.RinforziAmmaloramentiToolStripMenuItem.Name = "RinforziAmmaloramentiToolStripMenuItem"
        resources.ApplyResources(Me.RinforziAmmaloramentiToolStripMenuItem, "RinforziAmmaloramentiToolStripMenuItem")
        '
        'ToolStripMenuItem67
        '
        resources.ApplyResources(Me.ToolStripMenuItem67, "ToolStripMenuItem67")
        Me.ToolStripMenuItem67.Name = "ToolStripMenuItem67"
        '
        'InfoMeshConditiorToolSMItem
        '
        resources.ApplyResources(Me.InfoMeshConditiorToolSMItem, "InfoMeshConditiorToolSMItem")
        Me.InfoMeshConditiorToolSMItem.Name = "InfoMeshConditiorToolSMItem"
        '
        'LineeDiTaglio0ToolStripMenuItem
        '
        Me.LineeDiTaglio0ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem69})
        Me.LineeDiTaglio0ToolStripMenuItem.Name = "LineeDiTaglio0ToolStripMenuItem"
        resources.ApplyResources(Me.LineeDiTaglio0ToolStripMenuItem, "LineeDiTaglio0ToolStripMenuItem")
        '
        'ToolStripMenuItem69
        '
        resources.ApplyResources(Me.ToolStripMenuItem69, "ToolStripMenuItem69")
        Me.ToolStripMenuItem69.Name = "ToolStripMenuItem69"
        '
        'CerottiToolStripMenuItem
        '
        Me.CerottiToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem55})
        Me.CerottiToolStripMenuItem.Name = "CerottiToolStripMenuItem"
        resources.ApplyResources(Me.CerottiToolStripMenuItem, "CerottiToolStripMenuItem")
        '
        'ToolStripMenuItem55
        '
        resources.ApplyResources(Me.ToolStripMenuItem55, "ToolStripMenuItem55")
        Me.ToolStripMenuItem55.Name = "ToolStripMenuItem55"
        '
        'PanelToolStripMenuItem
        '
        Me.PanelToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CreaNuovoMaschioToolStripMenuItem, Me.ToolStripSeparator63, Me.ToolStripMenuItem66})
        Me.PanelToolStripMenuItem.Name = "PanelToolStripMenuItem"
        resources.ApplyResources(Me.PanelToolStripMenuItem, "PanelToolStripMenuItem")
        '
        'CreaNuovoMaschioToolStripMenuItem
        '
        Me.CreaNuovoMaschioToolStripMenuItem.Name = "CreaNuovoMaschioToolStripMenuItem"
        resources.ApplyResources(Me.CreaNuovoMaschioToolStripMenuItem, "CreaNuovoMaschioToolStripMenuItem")
        '
        'ToolStripSeparator63
        '
        Me.ToolStripSeparator63.Name = "ToolStripSeparator63"
        resources.ApplyResources(Me.ToolStripSeparator63, "ToolStripSeparator63")
        '
        'ToolStripMenuItem66
        '
        Me.ToolStripMenuItem66.Name = "ToolStripMenuItem66"
        resources.ApplyResources(Me.ToolStripMenuItem66, "ToolStripMenuItem66")
        '
        'BodyToolStripMenuItem
        '
        Me.BodyToolStripMenuItem.Name = "BodyToolStripMenuItem"
        resources.ApplyResources(Me.BodyToolStripMenuItem, "BodyToolStripMenuItem")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'CreaLineeGuidaToolStripMenuItem1
        '
        Me.CreaLineeGuidaToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OrizzontaleToolStripMenuItem, Me.VerticaleToolStripMenuItem, Me.ToolStripSeparator42, Me.EntrambeToolStripMenuItem})
        resources.ApplyResources(Me.CreaLineeGuidaToolStripMenuItem1, "CreaLineeGuidaToolStripMenuItem1")
        Me.CreaLineeGuidaToolStripMenuItem1.Name = "CreaLineeGuidaToolStripMenuItem1"
        '
        'OrizzontaleToolStripMenuItem
        '
        resources.ApplyResources(Me.OrizzontaleToolStripMenuItem, "OrizzontaleToolStripMenuItem")
        Me.OrizzontaleToolStripMenuItem.Name = "OrizzontaleToolStripMenuItem"
        '
        'VerticaleToolStripMenuItem
        '
        resources.ApplyResources(Me.VerticaleToolStripMenuItem, "VerticaleToolStripMenuItem")
        Me.VerticaleToolStripMenuItem.Name = "VerticaleToolStripMenuItem"
        '
        'ToolStripSeparator42
        '
        Me.ToolStripSeparator42.Name = "ToolStripSeparator42"
        resources.ApplyResources(Me.ToolStripSeparator42, "ToolStripSeparator42")
        '
        'EntrambeToolStripMenuItem
        '
        resources.ApplyResources(Me.EntrambeToolStripMenuItem, "EntrambeToolStripMenuItem")
        Me.EntrambeToolStripMenuItem.Name = "EntrambeToolStripMenuItem"
        '
        'ToolStripMenuItem38
        '
        Me.ToolStripMenuItem38.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PortaQuestoPuntoSullorigineToolStripMenuItem, Me.PortaLorigineQuiToolStripMenuItem})
        resources.ApplyResources(Me.ToolStripMenuItem38, "ToolStripMenuItem38")
        Me.ToolStripMenuItem38.Name = "ToolStripMenuItem38"
        '
        'PortaQuestoPuntoSullorigineToolStripMenuItem
        '
        Me.PortaQuestoPuntoSullorigineToolStripMenuItem.Name = "PortaQuestoPuntoSullorigineToolStripMenuItem"
        resources.ApplyResources(Me.PortaQuestoPuntoSullorigineToolStripMenuItem, "PortaQuestoPuntoSullorigineToolStripMenuItem")
        '
        'PortaLorigineQuiToolStripMenuItem
        '
        Me.PortaLorigineQuiToolStripMenuItem.Name = "PortaLorigineQuiToolStripMenuItem"
        resources.ApplyResources(Me.PortaLorigineQuiToolStripMenuItem, "PortaLorigineQuiToolStripMenuItem")
        '
        'ToolStripMenuItem16
        '
        resources.ApplyResources(Me.ToolStripMenuItem16, "ToolStripMenuItem16")
        Me.ToolStripMenuItem16.Name = "ToolStripMenuItem16"
        '
        'ToolStripMenuItem47
        '
        resources.ApplyResources(Me.ToolStripMenuItem47, "ToolStripMenuItem47")
        Me.ToolStripMenuItem47.Name = "ToolStripMenuItem47"
        '
        'ToolStripMenuItem1
        '
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        '
        'ToolStripMenuItem17
        '
        resources.ApplyResources(Me.ToolStripMenuItem17, "ToolStripMenuItem17")
        Me.ToolStripMenuItem17.Name = "ToolStripMenuItem17"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        resources.ApplyResources(Me.ToolStripSeparator10, "ToolStripSeparator10")
        '
        'EditaGliOggettiSelezionatiToolStripMenuItem
        '
        resources.ApplyResources(Me.EditaGliOggettiSelezionatiToolStripMenuItem, "EditaGliOggettiSelezionatiToolStripMenuItem")
        Me.EditaGliOggettiSelezionatiToolStripMenuItem.Name = "EditaGliOggettiSelezionatiToolStripMenuItem"
        '
        'EliminaOggettiSelezionatiToolStripMenuItem
        '
        resources.ApplyResources(Me.EliminaOggettiSelezionatiToolStripMenuItem, "EliminaOggettiSelezionatiToolStripMenuItem")
        Me.EliminaOggettiSelezionatiToolStripMenuItem.Name = "EliminaOggettiSelezionatiToolStripMenuItem"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        resources.ApplyResources(Me.OpenFileDialog1, "OpenFileDialog1")
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        resources.ApplyResources(Me.ToolStripMenuItem5, "ToolStripMenuItem5")
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        resources.ApplyResources(Me.ToolStripMenuItem6, "ToolStripMenuItem6")
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        resources.ApplyResources(Me.ToolStripMenuItem7, "ToolStripMenuItem7")
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        resources.ApplyResources(Me.ToolStripMenuItem8, "ToolStripMenuItem8")
        '
        'SplitContainer6
        '
        Me.SplitContainer6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.SplitContainer6, "SplitContainer6")
        Me.SplitContainer6.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer6.Name = "SplitContainer6"
        '
        'SplitContainer6.Panel1
        '
        Me.SplitContainer6.Panel1.Controls.Add(Me.SplitContainer5)
        '
        'SplitContainer6.Panel2
        '
        Me.SplitContainer6.Panel2.Controls.Add(Me.Grid)
        Me.SplitContainer6.Panel2.Controls.Add(Me.StatusStrip1)
        '
        'SplitContainer5
        '
        resources.ApplyResources(Me.SplitContainer5, "SplitContainer5")
        Me.SplitContainer5.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer5.Name = "SplitContainer5"
        '
        'SplitContainer5.Panel1
        '
        Me.SplitContainer5.Panel1.Controls.Add(Me.Panel3)
        '
        'SplitContainer5.Panel2
        '
        Me.SplitContainer5.Panel2.Controls.Add(Me.ToolStripContainer1)
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.TitleBox)
        Me.Panel3.Controls.Add(Me.MinimizeButton)
        Me.Panel3.Controls.Add(Me.MaximizeButton)
        Me.Panel3.Controls.Add(Me.CloseButton)
        Me.Panel3.Controls.Add(Me.MessagePictureBox)
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Name = "Panel3"
        '
        'TitleBox
        '
        resources.ApplyResources(Me.TitleBox, "TitleBox")
        Me.TitleBox.Name = "TitleBox"
        '
        'MinimizeButton
        '
        resources.ApplyResources(Me.MinimizeButton, "MinimizeButton")
        Me.MinimizeButton.ForeColor = System.Drawing.Color.Gray
        Me.MinimizeButton.Name = "MinimizeButton"
        Me.MinimizeButton.UseVisualStyleBackColor = True
        '
        'MaximizeButton
        '
        resources.ApplyResources(Me.MaximizeButton, "MaximizeButton")
        Me.MaximizeButton.ForeColor = System.Drawing.Color.Gray
        Me.MaximizeButton.Name = "MaximizeButton"
        Me.MaximizeButton.UseVisualStyleBackColor = True
        '
        'CloseButton
        '
        resources.ApplyResources(Me.CloseButton, "CloseButton")
        Me.CloseButton.ForeColor = System.Drawing.Color.Gray
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'MessagePictureBox
        '
        resources.ApplyResources(Me.MessagePictureBox, "MessagePictureBox")
        Me.MessagePictureBox.Name = "MessagePictureBox"
        Me.MessagePictureBox.TabStop = False
        '
        'Grid
        '
        resources.ApplyResources(Me.Grid, "Grid")
        Me.Grid.Name = "Grid"
        Me.Grid.TabStop = False
        '
        'frmPlanBuilder2
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer6)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmPlanBuilder2"
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStripWall.ResumeLayout(False)
        Me.ToolStripWall.PerformLayout()
        Me.ToolStripPlan.ResumeLayout(False)
        Me.ToolStripPlan.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ContextMenuObject.ResumeLayout(False)
        Me.SplitContainer6.Panel1.ResumeLayout(False)
        Me.SplitContainer6.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer6.ResumeLayout(False)
        Me.SplitContainer5.Panel1.ResumeLayout(False)
        Me.SplitContainer5.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer5.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.MessagePictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
