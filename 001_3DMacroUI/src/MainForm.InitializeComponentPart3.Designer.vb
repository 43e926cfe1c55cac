Partial Class MainForm
    Inherits ThemeManagementUI.FormBase

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata utilizzando Progettazione Windows Form.
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.WallBuilderButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.WallBuilderButton, "WallBuilderButton")
        Me.WallBuilderButton.Name = "WallBuilderButton"
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        resources.ApplyResources(Me.ToolStripSeparator14, "ToolStripSeparator14")
        Me.ToolStripButton49.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton49, "ToolStripButton49")
        Me.ToolStripButton49.Name = "ToolStripButton49"
        Me.ToolStripButton55.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton55, "ToolStripButton55")
        Me.ToolStripButton55.Name = "ToolStripButton55"
        Me.ToolStripButton50.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton50, "ToolStripButton50")
        Me.ToolStripButton50.Name = "ToolStripButton50"
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        resources.ApplyResources(Me.ToolStripSeparator16, "ToolStripSeparator16")
        Me.ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton3, "ToolStripButton3")
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton51.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton51, "ToolStripButton51")
        Me.ToolStripButton51.Name = "ToolStripButton51"
        Me.ToolStripSeparator44.Name = "ToolStripSeparator44"
        resources.ApplyResources(Me.ToolStripSeparator44, "ToolStripSeparator44")
        Me.ToolStripButton6.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton6, "ToolStripButton6")
        Me.ToolStripButton6.Name = "ToolStripButton6"
        Me.ToolStripButton62.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton62, "ToolStripButton62")
        Me.ToolStripButton62.Name = "ToolStripButton62"
        Me.ToolStripButton9.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton9, "ToolStripButton9")
        Me.ToolStripButton9.Name = "ToolStripButton9"
        Me.ToolStripButton_NodeChecks.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton_NodeChecks, "ToolStripButton_NodeChecks")
        Me.ToolStripButton_NodeChecks.Name = "ToolStripButton_NodeChecks"
        Me.ToolStripSeparator62.Name = "ToolStripSeparator62"
        resources.ApplyResources(Me.ToolStripSeparator62, "ToolStripSeparator62")
        Me.ToolStripButton60.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton60, "ToolStripButton60")
        Me.ToolStripButton60.Name = "ToolStripButton60"
        Me.ToolStripButton63.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton63, "ToolStripButton63")
        Me.ToolStripButton63.Name = "ToolStripButton63"
        Me.ToolStripButton53.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton53, "ToolStripButton53")
        Me.ToolStripButton53.Name = "ToolStripButton53"
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem1, Me.CostruisciToolStripMenuItem, Me.DefinisciToolStripMenuItem, Me.CostruisciToolStripMenuItem1, Me.ToolStripMenuItem1, Me.CalcolaToolStripMenuItem, Me.OutputToolStripMenuItem, Me.ToolStripMenuItem24, Me.ToolStripMenuItem23, Me.ToolsToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.MenuStrip1.Name = "MenuStrip1"
        'FileToolStripMenuItem1
        Me.FileToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripMenuItem, Me.OpenToolStripMenuItem, Me.ToolStripMenuItem25, Me.ModelliRecentiToolStripMenuItem, Me.ImportaToolStripMenuItem, Me.OpzioniToolStripMenuItem1, Me.toolStripSeparator, Me.SaveToolStripMenuItem, Me.SaveAsToolStripMenuItem, Me.ApriIlFileLogToolStripMenuItem, Me.ExitToolStripMenuItem, Me.EspoToolStripMenuItem, Me.toolStripSeparator2, Me.ToolStripMenuItem10, Me.ToolStripMenuItem26})
        Me.FileToolStripMenuItem1.Name = "FileToolStripMenuItem1"
        resources.ApplyResources(Me.FileToolStripMenuItem1, "FileToolStripMenuItem1")
        'NewToolStripMenuItem
        resources.ApplyResources(Me.NewToolStripMenuItem, "NewToolStripMenuItem")
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        'OpenToolStripMenuItem
        resources.ApplyResources(Me.OpenToolStripMenuItem, "OpenToolStripMenuItem")
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        'ToolStripMenuItem25
        Me.ToolStripMenuItem25.Name = "ToolStripMenuItem25"
        resources.ApplyResources(Me.ToolStripMenuItem25, "ToolStripMenuItem25")
        'ModelliRecentiToolStripMenuItem
        resources.ApplyResources(Me.ModelliRecentiToolStripMenuItem, "ModelliRecentiToolStripMenuItem")
        Me.ModelliRecentiToolStripMenuItem.Name = "ModelliRecentiToolStripMenuItem"
        'ImportaToolStripMenuItem
        Me.ImportaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RecuperaBackupToolStripMenuItem, Me.ToolStripSeparator8, Me.ElaborazionePPDToolStripMenuItem, Me.ToolStripSeparator17, Me.ModelloCompletoPPDToolStripMenuItem, Me.Solo3DPToolStripMenuItem, Me.ApriModelloPerIlDefaultToolStripMenuItem, Me.SalvaModelloPerIlDebugToolStripMenuItem})
        resources.ApplyResources(Me.ImportaToolStripMenuItem, "ImportaToolStripMenuItem")
        Me.ImportaToolStripMenuItem.Name = "ImportaToolStripMenuItem"
        'RecuperaBackupToolStripMenuItem
        Me.RecuperaBackupToolStripMenuItem.Name = "RecuperaBackupToolStripMenuItem"
        resources.ApplyResources(Me.RecuperaBackupToolStripMenuItem, "RecuperaBackupToolStripMenuItem")
        'ToolStripSeparator8
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        resources.ApplyResources(Me.ToolStripSeparator8, "ToolStripSeparator8")
        'ElaborazionePPDToolStripMenuItem
        resources.ApplyResources(Me.ElaborazionePPDToolStripMenuItem, "ElaborazionePPDToolStripMenuItem")
        Me.ElaborazionePPDToolStripMenuItem.Name = "ElaborazionePPDToolStripMenuItem"
        'ToolStripSeparator17
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        resources.ApplyResources(Me.ToolStripSeparator17, "ToolStripSeparator17")
        'ModelloCompletoPPDToolStripMenuItem
        Me.ModelloCompletoPPDToolStripMenuItem.Name = "ModelloCompletoPPDToolStripMenuItem"
        resources.ApplyResources(Me.ModelloCompletoPPDToolStripMenuItem, "ModelloCompletoPPDToolStripMenuItem")
        'Solo3DPToolStripMenuItem
        Me.Solo3DPToolStripMenuItem.Name = "Solo3DPToolStripMenuItem"
        resources.ApplyResources(Me.Solo3DPToolStripMenuItem, "Solo3DPToolStripMenuItem")
        'ApriModelloPerIlDefaultToolStripMenuItem
        Me.ApriModelloPerIlDefaultToolStripMenuItem.Name = "ApriModelloPerIlDefaultToolStripMenuItem"
        resources.ApplyResources(Me.ApriModelloPerIlDefaultToolStripMenuItem, "ApriModelloPerIlDefaultToolStripMenuItem")
        'SalvaModelloPerIlDebugToolStripMenuItem
        Me.SalvaModelloPerIlDebugToolStripMenuItem.Name = "SalvaModelloPerIlDebugToolStripMenuItem"
        resources.ApplyResources(Me.SalvaModelloPerIlDebugToolStripMenuItem, "SalvaModelloPerIlDebugToolStripMenuItem")
        'OpzioniToolStripMenuItem1
        Me.OpzioniToolStripMenuItem1.Name = "OpzioniToolStripMenuItem1"
        resources.ApplyResources(Me.OpzioniToolStripMenuItem1, "OpzioniToolStripMenuItem1")
        'toolStripSeparator
        Me.toolStripSeparator.Name = "toolStripSeparator"
        resources.ApplyResources(Me.toolStripSeparator, "toolStripSeparator")
        'SaveToolStripMenuItem
        resources.ApplyResources(Me.SaveToolStripMenuItem, "SaveToolStripMenuItem")
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        'SaveAsToolStripMenuItem
        resources.ApplyResources(Me.SaveAsToolStripMenuItem, "SaveAsToolStripMenuItem")
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        'ApriIlFileLogToolStripMenuItem
        Me.ApriIlFileLogToolStripMenuItem.Name = "ApriIlFileLogToolStripMenuItem"
        resources.ApplyResources(Me.ApriIlFileLogToolStripMenuItem, "ApriIlFileLogToolStripMenuItem")
        'ExitToolStripMenuItem
        resources.ApplyResources(Me.ExitToolStripMenuItem, "ExitToolStripMenuItem")
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        'EspoToolStripMenuItem
        Me.EspoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileDiTestoToolStripMenuItem, Me.FileDiTestodebugToolStripMenuItem})
        resources.ApplyResources(Me.EspoToolStripMenuItem, "EspoToolStripMenuItem")
        Me.EspoToolStripMenuItem.Name = "EspoToolStripMenuItem"
        'FileDiTestoToolStripMenuItem
        Me.FileDiTestoToolStripMenuItem.Name = "FileDiTestoToolStripMenuItem"
        resources.ApplyResources(Me.FileDiTestoToolStripMenuItem, "FileDiTestoToolStripMenuItem")
        'FileDiTestodebugToolStripMenuItem
        Me.FileDiTestodebugToolStripMenuItem.Name = "FileDiTestodebugToolStripMenuItem"
        resources.ApplyResources(Me.FileDiTestodebugToolStripMenuItem, "FileDiTestodebugToolStripMenuItem")
        'toolStripSeparator2
        Me.toolStripSeparator2.Name = "toolStripSeparator2"
        resources.ApplyResources(Me.toolStripSeparator2, "toolStripSeparator2")
        'ToolStripMenuItem10
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        resources.ApplyResources(Me.ToolStripMenuItem10, "ToolStripMenuItem10")
        'ToolStripMenuItem26
        Me.ToolStripMenuItem26.Name = "ToolStripMenuItem26"
        resources.ApplyResources(Me.ToolStripMenuItem26, "ToolStripMenuItem26")
        'CostruisciToolStripMenuItem
        Me.CostruisciToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ImpostazioneModelloToolStripMenuItem, Me.QuoteImpalcatiToolStripMenuItem, Me.ToolStripSeparator1, Me.OpzioniDellaMeshToolStripMenuItem, Me.RispristinaNormativaToolStripMenuItem, Me.OpzioniAvanzateToolStripMenuItem, Me.PersonalizzazioneDelPuntiModelloToolStripMenuItem, Me.OpzioniGeotecnicheToolStripMenuItem, Me.ToolStripMenuItemFrameShearChecks, Me.ToolStripSeparator59, Me.AggiornaModelloComputazionaleToolStripMenuItem, Me.ToolStripSeparator63, Me.SbloccaModelloToolStripMenuItem, Me.SbloccaECancellaTuttiIRisultatiToolStripMenuItem})
        Me.CostruisciToolStripMenuItem.Name = "CostruisciToolStripMenuItem"
        resources.ApplyResources(Me.CostruisciToolStripMenuItem, "CostruisciToolStripMenuItem")
        'ImpostazioneModelloToolStripMenuItem
        resources.ApplyResources(Me.ImpostazioneModelloToolStripMenuItem, "ImpostazioneModelloToolStripMenuItem")
        Me.ImpostazioneModelloToolStripMenuItem.Name = "ImpostazioneModelloToolStripMenuItem"
        'QuoteImpalcatiToolStripMenuItem
        resources.ApplyResources(Me.QuoteImpalcatiToolStripMenuItem, "QuoteImpalcatiToolStripMenuItem")
        Me.QuoteImpalcatiToolStripMenuItem.Name = "QuoteImpalcatiToolStripMenuItem"
        'ToolStripSeparator1
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        'OpzioniDellaMeshToolStripMenuItem
        resources.ApplyResources(Me.OpzioniDellaMeshToolStripMenuItem, "OpzioniDellaMeshToolStripMenuItem")
        Me.OpzioniDellaMeshToolStripMenuItem.Name = "OpzioniDellaMeshToolStripMenuItem"
        'RispristinaNormativaToolStripMenuItem
        Me.RispristinaNormativaToolStripMenuItem.Name = "RispristinaNormativaToolStripMenuItem"
        resources.ApplyResources(Me.RispristinaNormativaToolStripMenuItem, "RispristinaNormativaToolStripMenuItem")
        'OpzioniAvanzateToolStripMenuItem
        resources.ApplyResources(Me.OpzioniAvanzateToolStripMenuItem, "OpzioniAvanzateToolStripMenuItem")
        Me.OpzioniAvanzateToolStripMenuItem.Name = "OpzioniAvanzateToolStripMenuItem"
        'PersonalizzazioneDelPuntiModelloToolStripMenuItem
        Me.PersonalizzazioneDelPuntiModelloToolStripMenuItem.Name = "PersonalizzazioneDelPuntiModelloToolStripMenuItem"
        resources.ApplyResources(Me.PersonalizzazioneDelPuntiModelloToolStripMenuItem, "PersonalizzazioneDelPuntiModelloToolStripMenuItem")
        'OpzioniGeotecnicheToolStripMenuItem
        resources.ApplyResources(Me.OpzioniGeotecnicheToolStripMenuItem, "OpzioniGeotecnicheToolStripMenuItem")
        Me.OpzioniGeotecnicheToolStripMenuItem.Name = "OpzioniGeotecnicheToolStripMenuItem"
        'ToolStripMenuItemFrameShearChecks
        Me.ToolStripMenuItemFrameShearChecks.Image = My.Resources.Resources.ShearCheckOpt
        resources.ApplyResources(Me.ToolStripMenuItemFrameShearChecks, "ToolStripMenuItemFrameShearChecks")
        Me.ToolStripMenuItemFrameShearChecks.Name = "ToolStripMenuItemFrameShearChecks"
        'ToolStripSeparator59
        Me.ToolStripSeparator59.Name = "ToolStripSeparator59"
        resources.ApplyResources(Me.ToolStripSeparator59, "ToolStripSeparator59")
        'AggiornaModelloComputazionaleToolStripMenuItem
        Me.AggiornaModelloComputazionaleToolStripMenuItem.Name = "AggiornaModelloComputazionaleToolStripMenuItem"
        resources.ApplyResources(Me.AggiornaModelloComputazionaleToolStripMenuItem, "AggiornaModelloComputazionaleToolStripMenuItem")
        'ToolStripSeparator63
        Me.ToolStripSeparator63.Name = "ToolStripSeparator63"
        resources.ApplyResources(Me.ToolStripSeparator63, "ToolStripSeparator63")
        'SbloccaModelloToolStripMenuItem
        resources.ApplyResources(Me.SbloccaModelloToolStripMenuItem, "SbloccaModelloToolStripMenuItem")
        Me.SbloccaModelloToolStripMenuItem.Name = "SbloccaModelloToolStripMenuItem"
        'SbloccaECancellaTuttiIRisultatiToolStripMenuItem
        resources.ApplyResources(Me.SbloccaECancellaTuttiIRisultatiToolStripMenuItem, "SbloccaECancellaTuttiIRisultatiToolStripMenuItem")
        Me.SbloccaECancellaTuttiIRisultatiToolStripMenuItem.Name = "SbloccaECancellaTuttiIRisultatiToolStripMenuItem"
        'DefinisciToolStripMenuItem
        Me.DefinisciToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MaterialimuraturaToolStripMenuItem, Me.SezioniToolStripMenuItem, Me.ToolStripMenuItem4, Me.FunzioniToolStripMenuItem, Me.RinforziToolStripMenuItems, Me.ToolStripSeparator20, Me.ElementiTipoToolStripMenuItem, Me.Terreni, Me.Stratigrafie, Me.GruppidiElementiToolStripMenuItem, Me.ToolStripSeparator12, Me.CarichiToolStripMenuItem, Me.ToolStripSeparator11, Me.AnalisiToolStripMenuItem2, Me.ModiEFrequenzeToolStripMenuItem1, Me.AnalisiToolStripMenuItem1})
        Me.DefinisciToolStripMenuItem.Name = "DefinisciToolStripMenuItem"
        resources.ApplyResources(Me.DefinisciToolStripMenuItem, "DefinisciToolStripMenuItem")
        'MaterialimuraturaToolStripMenuItem
        Me.MaterialimuraturaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MaterialiMuraturaToolStripMenuItem1, Me.MaterialiPerElementiAstaToolStripMenuItem})
        resources.ApplyResources(Me.MaterialimuraturaToolStripMenuItem, "MaterialimuraturaToolStripMenuItem")
        Me.MaterialimuraturaToolStripMenuItem.Name = "MaterialimuraturaToolStripMenuItem"
        'MaterialiMuraturaToolStripMenuItem1
        resources.ApplyResources(Me.MaterialiMuraturaToolStripMenuItem1, "MaterialiMuraturaToolStripMenuItem1")
        Me.MaterialiMuraturaToolStripMenuItem1.Name = "MaterialiMuraturaToolStripMenuItem1"
        'MaterialiPerElementiAstaToolStripMenuItem
        resources.ApplyResources(Me.MaterialiPerElementiAstaToolStripMenuItem, "MaterialiPerElementiAstaToolStripMenuItem")
        Me.MaterialiPerElementiAstaToolStripMenuItem.Name = "MaterialiPerElementiAstaToolStripMenuItem"
        'SezioniToolStripMenuItem
        Me.SezioniToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SezioniPerAstaToolStripMenuItem, Me.SezioniPerSolaioToolStripMenuItem, Me.SezioniConFRPPerAstaToolStripMenuItem})
        resources.ApplyResources(Me.SezioniToolStripMenuItem, "SezioniToolStripMenuItem")
        Me.SezioniToolStripMenuItem.Name = "SezioniToolStripMenuItem"
        'SezioniPerAstaToolStripMenuItem
        resources.ApplyResources(Me.SezioniPerAstaToolStripMenuItem, "SezioniPerAstaToolStripMenuItem")
        Me.SezioniPerAstaToolStripMenuItem.Name = "SezioniPerAstaToolStripMenuItem"
        'SezioniPerSolaioToolStripMenuItem
        resources.ApplyResources(Me.SezioniPerSolaioToolStripMenuItem, "SezioniPerSolaioToolStripMenuItem")
        Me.SezioniPerSolaioToolStripMenuItem.Name = "SezioniPerSolaioToolStripMenuItem"
        'SezioniConFRPPerAstaToolStripMenuItem
        Me.SezioniConFRPPerAstaToolStripMenuItem.Name = "SezioniConFRPPerAstaToolStripMenuItem"
        resources.ApplyResources(Me.SezioniConFRPPerAstaToolStripMenuItem, "SezioniConFRPPerAstaToolStripMenuItem")
        'ToolStripMenuItem4
        resources.ApplyResources(Me.ToolStripMenuItem4, "ToolStripMenuItem4")
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        'FunzioniToolStripMenuItem
        resources.ApplyResources(Me.FunzioniToolStripMenuItem, "FunzioniToolStripMenuItem")
        Me.FunzioniToolStripMenuItem.Name = "FunzioniToolStripMenuItem"
        'RinforziToolStripMenuItems
        Me.RinforziToolStripMenuItems.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NastriCAMToolStripMenuItem1, Me.FibreToolStripMenuItem, Me.MuraturaArmataToolStripMenuItem, Me.ArmoxToolStripMenuItem})
        resources.ApplyResources(Me.RinforziToolStripMenuItems, "RinforziToolStripMenuItems")
        Me.RinforziToolStripMenuItems.Name = "RinforziToolStripMenuItems"
        'NastriCAMToolStripMenuItem1
        resources.ApplyResources(Me.NastriCAMToolStripMenuItem1, "NastriCAMToolStripMenuItem1")
        Me.NastriCAMToolStripMenuItem1.Name = "NastriCAMToolStripMenuItem1"
        'FibreToolStripMenuItem
        Me.FibreToolStripMenuItem.Name = "FibreToolStripMenuItem"
        resources.ApplyResources(Me.FibreToolStripMenuItem, "FibreToolStripMenuItem")
        'MuraturaArmataToolStripMenuItem
        Me.MuraturaArmataToolStripMenuItem.Name = "MuraturaArmataToolStripMenuItem"
        resources.ApplyResources(Me.MuraturaArmataToolStripMenuItem, "MuraturaArmataToolStripMenuItem")
        'ArmoxToolStripMenuItem
        Me.ArmoxToolStripMenuItem.Image = My.Resources.Resources.armox_icon48
        resources.ApplyResources(Me.ArmoxToolStripMenuItem, "ArmoxToolStripMenuItem")
        Me.ArmoxToolStripMenuItem.Name = "ArmoxToolStripMenuItem"
        'ToolStripSeparator20
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        resources.ApplyResources(Me.ToolStripSeparator20, "ToolStripSeparator20")
        'ElementiTipoToolStripMenuItem
        Me.ElementiTipoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MuratureToolStripMenuItem1, Me.SettiInCaToolStripMenuItem1, Me.AsteToolStripMenuItem1, Me.SolaiToolStripMenuItem1, Me.FondazioniToolStripMenuItem1})
        resources.ApplyResources(Me.ElementiTipoToolStripMenuItem, "ElementiTipoToolStripMenuItem")
        Me.ElementiTipoToolStripMenuItem.Name = "ElementiTipoToolStripMenuItem"
        'MuratureToolStripMenuItem1
        resources.ApplyResources(Me.MuratureToolStripMenuItem1, "MuratureToolStripMenuItem1")
        Me.MuratureToolStripMenuItem1.Name = "MuratureToolStripMenuItem1"
        'SettiInCaToolStripMenuItem1
        resources.ApplyResources(Me.SettiInCaToolStripMenuItem1, "SettiInCaToolStripMenuItem1")
        Me.SettiInCaToolStripMenuItem1.Name = "SettiInCaToolStripMenuItem1"
        'AsteToolStripMenuItem1
        resources.ApplyResources(Me.AsteToolStripMenuItem1, "AsteToolStripMenuItem1")
        Me.AsteToolStripMenuItem1.Name = "AsteToolStripMenuItem1"
        'SolaiToolStripMenuItem1
        resources.ApplyResources(Me.SolaiToolStripMenuItem1, "SolaiToolStripMenuItem1")
        Me.SolaiToolStripMenuItem1.Name = "SolaiToolStripMenuItem1"
        'FondazioniToolStripMenuItem1
        resources.ApplyResources(Me.FondazioniToolStripMenuItem1, "FondazioniToolStripMenuItem1")
        Me.FondazioniToolStripMenuItem1.Name = "FondazioniToolStripMenuItem1"
        'Terreni
        resources.ApplyResources(Me.Terreni, "Terreni")
        Me.Terreni.Name = "Terreni"
        'Stratigrafie
        resources.ApplyResources(Me.Stratigrafie, "Stratigrafie")
        Me.Stratigrafie.Name = "Stratigrafie"
        'GruppidiElementiToolStripMenuItem
        Me.GruppidiElementiToolStripMenuItem.Image = My.Resources.Resources.a11111123132121
        resources.ApplyResources(Me.GruppidiElementiToolStripMenuItem, "GruppidiElementiToolStripMenuItem")
        Me.GruppidiElementiToolStripMenuItem.Name = "GruppidiElementiToolStripMenuItem"
        'ToolStripSeparator12
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        resources.ApplyResources(Me.ToolStripSeparator12, "ToolStripSeparator12")
        'CarichiToolStripMenuItem
        Me.CarichiToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CondizioniDiCaricoToolStripMenuItem2, Me.ToolStripSeparator49, Me.CarichiDiAreaToolStripMenuItem, Me.CarichiDiLineaToolStripMenuItem, Me.CarichiDiPuntoToolStripMenuItem, Me.ToolStripSeparator48, Me.CaricoDaVentoToolStripMenuItem, Me.SpinteDelleTerreToolStripMenuItem})
        resources.ApplyResources(Me.CarichiToolStripMenuItem, "CarichiToolStripMenuItem")
        Me.CarichiToolStripMenuItem.Name = "CarichiToolStripMenuItem"
        'CondizioniDiCaricoToolStripMenuItem2
        Me.CondizioniDiCaricoToolStripMenuItem2.Name = "CondizioniDiCaricoToolStripMenuItem2"
        resources.ApplyResources(Me.CondizioniDiCaricoToolStripMenuItem2, "CondizioniDiCaricoToolStripMenuItem2")
        'ToolStripSeparator49
        Me.ToolStripSeparator49.Name = "ToolStripSeparator49"
        resources.ApplyResources(Me.ToolStripSeparator49, "ToolStripSeparator49")
        'CarichiDiAreaToolStripMenuItem
        Me.CarichiDiAreaToolStripMenuItem.Name = "CarichiDiAreaToolStripMenuItem"
        resources.ApplyResources(Me.CarichiDiAreaToolStripMenuItem, "CarichiDiAreaToolStripMenuItem")
        'CarichiDiLineaToolStripMenuItem
        Me.CarichiDiLineaToolStripMenuItem.Name = "CarichiDiLineaToolStripMenuItem"
        resources.ApplyResources(Me.CarichiDiLineaToolStripMenuItem, "CarichiDiLineaToolStripMenuItem")
        'CarichiDiPuntoToolStripMenuItem
        Me.CarichiDiPuntoToolStripMenuItem.Name = "CarichiDiPuntoToolStripMenuItem"
        resources.ApplyResources(Me.CarichiDiPuntoToolStripMenuItem, "CarichiDiPuntoToolStripMenuItem")
        'ToolStripSeparator48
        Me.ToolStripSeparator48.Name = "ToolStripSeparator48"
        resources.ApplyResources(Me.ToolStripSeparator48, "ToolStripSeparator48")
        'CaricoDaVentoToolStripMenuItem
        Me.CaricoDaVentoToolStripMenuItem.Name = "CaricoDaVentoToolStripMenuItem"
        resources.ApplyResources(Me.CaricoDaVentoToolStripMenuItem, "CaricoDaVentoToolStripMenuItem")
        'SpinteDelleTerreToolStripMenuItem
        Me.SpinteDelleTerreToolStripMenuItem.Name = "SpinteDelleTerreToolStripMenuItem"
        resources.ApplyResources(Me.SpinteDelleTerreToolStripMenuItem, "SpinteDelleTerreToolStripMenuItem")
        'ToolStripSeparator11
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        resources.ApplyResources(Me.ToolStripSeparator11, "ToolStripSeparator11")
        'AnalisiToolStripMenuItem2
        resources.ApplyResources(Me.AnalisiToolStripMenuItem2, "AnalisiToolStripMenuItem2")
        Me.AnalisiToolStripMenuItem2.Name = "AnalisiToolStripMenuItem2"
        'ModiEFrequenzeToolStripMenuItem1
        resources.ApplyResources(Me.ModiEFrequenzeToolStripMenuItem1, "ModiEFrequenzeToolStripMenuItem1")
        Me.ModiEFrequenzeToolStripMenuItem1.Name = "ModiEFrequenzeToolStripMenuItem1"
        'AnalisiToolStripMenuItem1
        Me.AnalisiToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PushoverToolStripMenuItem1, Me.DinamicheToolStripMenuItem, Me.ModiEFrequenzeToolStripMenuItem, Me.ToolStripSeparator52, Me.ParametriDelleAnalisiToolStripMenuItem, Me.ToolStripSeparator33, Me.StaticheToolStripMenuItem})
        resources.ApplyResources(Me.AnalisiToolStripMenuItem1, "AnalisiToolStripMenuItem1")
        Me.AnalisiToolStripMenuItem1.Name = "AnalisiToolStripMenuItem1"
        'PushoverToolStripMenuItem1
        resources.ApplyResources(Me.PushoverToolStripMenuItem1, "PushoverToolStripMenuItem1")
        Me.PushoverToolStripMenuItem1.Name = "PushoverToolStripMenuItem1"
        'DinamicheToolStripMenuItem
        resources.ApplyResources(Me.DinamicheToolStripMenuItem, "DinamicheToolStripMenuItem")
        Me.DinamicheToolStripMenuItem.Name = "DinamicheToolStripMenuItem"
        'ModiEFrequenzeToolStripMenuItem
        Me.ModiEFrequenzeToolStripMenuItem.Name = "ModiEFrequenzeToolStripMenuItem"
        resources.ApplyResources(Me.ModiEFrequenzeToolStripMenuItem, "ModiEFrequenzeToolStripMenuItem")
        'ToolStripSeparator52
        Me.ToolStripSeparator52.Name = "ToolStripSeparator52"
        resources.ApplyResources(Me.ToolStripSeparator52, "ToolStripSeparator52")
        'ParametriDelleAnalisiToolStripMenuItem
        Me.ParametriDelleAnalisiToolStripMenuItem.Name = "ParametriDelleAnalisiToolStripMenuItem"
        resources.ApplyResources(Me.ParametriDelleAnalisiToolStripMenuItem, "ParametriDelleAnalisiToolStripMenuItem")
        'ToolStripSeparator33
        Me.ToolStripSeparator33.Name = "ToolStripSeparator33"
        resources.ApplyResources(Me.ToolStripSeparator33, "ToolStripSeparator33")
        'StaticheToolStripMenuItem
        Me.StaticheToolStripMenuItem.Name = "StaticheToolStripMenuItem"
        resources.ApplyResources(Me.StaticheToolStripMenuItem, "StaticheToolStripMenuItem")
        'CostruisciToolStripMenuItem1
        Me.CostruisciToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InputImpalcatiToolStripMenuItem, Me.InputParetiToolStripMenuItem, Me.ToolStripSeparator61, Me.ReinforcementFastInputMenuItem, Me.ImmettiAstaToolStripMenuItem, Me.EliminaElementoSelezionatoToolStripMenuItem})
        Me.CostruisciToolStripMenuItem1.Name = "CostruisciToolStripMenuItem1"
        resources.ApplyResources(Me.CostruisciToolStripMenuItem1, "CostruisciToolStripMenuItem1")
        'InputImpalcatiToolStripMenuItem
        resources.ApplyResources(Me.InputImpalcatiToolStripMenuItem, "InputImpalcatiToolStripMenuItem")
        Me.InputImpalcatiToolStripMenuItem.Name = "InputImpalcatiToolStripMenuItem"
        'InputParetiToolStripMenuItem
        resources.ApplyResources(Me.InputParetiToolStripMenuItem, "InputParetiToolStripMenuItem")
        Me.InputParetiToolStripMenuItem.Name = "InputParetiToolStripMenuItem"
        'ToolStripSeparator61
        Me.ToolStripSeparator61.Name = "ToolStripSeparator61"
        resources.ApplyResources(Me.ToolStripSeparator61, "ToolStripSeparator61")
        'ReinforcementFastInputMenuItem
        Me.ReinforcementFastInputMenuItem.Image = My.Resources.Resources.traffic_light_48
        resources.ApplyResources(Me.ReinforcementFastInputMenuItem, "ReinforcementFastInputMenuItem")
        Me.ReinforcementFastInputMenuItem.Name = "ReinforcementFastInputMenuItem"
        'ImmettiAstaToolStripMenuItem
        resources.ApplyResources(Me.ImmettiAstaToolStripMenuItem, "ImmettiAstaToolStripMenuItem")
        Me.ImmettiAstaToolStripMenuItem.Name = "ImmettiAstaToolStripMenuItem"
        'EliminaElementoSelezionatoToolStripMenuItem
        Me.EliminaElementoSelezionatoToolStripMenuItem.Name = "EliminaElementoSelezionatoToolStripMenuItem"
        resources.ApplyResources(Me.EliminaElementoSelezionatoToolStripMenuItem, "EliminaElementoSelezionatoToolStripMenuItem")
        'ToolStripMenuItem1
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ZoomTuttoToolStripMenuItem, Me.ToolStripMenuItem7, Me.ToolStripSeparator3, Me.StrutturaAdAlberoDelModelloToolStripMenuItem, Me.ProprietàToolStripMenuItem, Me.ToolStripMenuItem19, Me.ToolStripMenuItem14, Me.ToolStripSeparator32, Me.CaricoToolStripMenuItem, Me.ColoreDegliElementiToolStripMenuItem, Me.RiposizionaBarreDegliStrumentiToolStripMenuItem, Me.OpzioniToolStripMenuItem})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        'ZoomTuttoToolStripMenuItem
        resources.ApplyResources(Me.ZoomTuttoToolStripMenuItem, "ZoomTuttoToolStripMenuItem")
        Me.ZoomTuttoToolStripMenuItem.Name = "ZoomTuttoToolStripMenuItem"
        'ToolStripMenuItem7
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        resources.ApplyResources(Me.ToolStripMenuItem7, "ToolStripMenuItem7")
        'ToolStripSeparator3
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        'StrutturaAdAlberoDelModelloToolStripMenuItem
        resources.ApplyResources(Me.StrutturaAdAlberoDelModelloToolStripMenuItem, "StrutturaAdAlberoDelModelloToolStripMenuItem")
        Me.StrutturaAdAlberoDelModelloToolStripMenuItem.Name = "StrutturaAdAlberoDelModelloToolStripMenuItem"
        'ProprietàToolStripMenuItem
        resources.ApplyResources(Me.ProprietàToolStripMenuItem, "ProprietàToolStripMenuItem")
        Me.ProprietàToolStripMenuItem.Name = "ProprietàToolStripMenuItem"
        'ToolStripMenuItem19
        resources.ApplyResources(Me.ToolStripMenuItem19, "ToolStripMenuItem19")
        Me.ToolStripMenuItem19.Name = "ToolStripMenuItem19"
        'ToolStripMenuItem14
        resources.ApplyResources(Me.ToolStripMenuItem14, "ToolStripMenuItem14")
        Me.ToolStripMenuItem14.Name = "ToolStripMenuItem14"
        'ToolStripSeparator32
        Me.ToolStripSeparator32.Name = "ToolStripSeparator32"
        resources.ApplyResources(Me.ToolStripSeparator32, "ToolStripSeparator32")
        'CaricoToolStripMenuItem
        resources.ApplyResources(Me.CaricoToolStripMenuItem, "CaricoToolStripMenuItem")
        Me.CaricoToolStripMenuItem.Name = "CaricoToolStripMenuItem"
        'ColoreDegliElementiToolStripMenuItem
        Me.ColoreDegliElementiToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ImpostaColoreDegliElementiToolStripMenuItem, Me.LegendaDeiColoriToolStripMenuItem})
        resources.ApplyResources(Me.ColoreDegliElementiToolStripMenuItem, "ColoreDegliElementiToolStripMenuItem")
        Me.ColoreDegliElementiToolStripMenuItem.Name = "ColoreDegliElementiToolStripMenuItem"
        'ImpostaColoreDegliElementiToolStripMenuItem
        resources.ApplyResources(Me.ImpostaColoreDegliElementiToolStripMenuItem, "ImpostaColoreDegliElementiToolStripMenuItem")
        Me.ImpostaColoreDegliElementiToolStripMenuItem.Name = "ImpostaColoreDegliElementiToolStripMenuItem"
        'LegendaDeiColoriToolStripMenuItem
        Me.LegendaDeiColoriToolStripMenuItem.Name = "LegendaDeiColoriToolStripMenuItem"
        resources.ApplyResources(Me.LegendaDeiColoriToolStripMenuItem, "LegendaDeiColoriToolStripMenuItem")
        'RiposizionaBarreDegliStrumentiToolStripMenuItem
        Me.RiposizionaBarreDegliStrumentiToolStripMenuItem.Name = "RiposizionaBarreDegliStrumentiToolStripMenuItem"
        resources.ApplyResources(Me.RiposizionaBarreDegliStrumentiToolStripMenuItem, "RiposizionaBarreDegliStrumentiToolStripMenuItem")
        'OpzioniToolStripMenuItem
        resources.ApplyResources(Me.OpzioniToolStripMenuItem, "OpzioniToolStripMenuItem")
        Me.OpzioniToolStripMenuItem.Name = "OpzioniToolStripMenuItem"
        'CalcolaToolStripMenuItem
        Me.CalcolaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ModelloComputaToolStripMenuItem, Me.ElaboraModelloGeometricoToolStripMenuItem, Me.ToolStripSeparator41, Me.OpzioniDiCalcoloToolStripMenuItem, Me.EseguiModelloParzialeToolStripMenuItem, Me.EseguiAnalisiToolStripMenuItem})
        Me.CalcolaToolStripMenuItem.Name = "CalcolaToolStripMenuItem"
        resources.ApplyResources(Me.CalcolaToolStripMenuItem, "CalcolaToolStripMenuItem")
        'ModelloComputaToolStripMenuItem
        resources.ApplyResources(Me.ModelloComputaToolStripMenuItem, "ModelloComputaToolStripMenuItem")
        Me.ModelloComputaToolStripMenuItem.Name = "ModelloComputaToolStripMenuItem"
        'ElaboraModelloGeometricoToolStripMenuItem
        resources.ApplyResources(Me.ElaboraModelloGeometricoToolStripMenuItem, "ElaboraModelloGeometricoToolStripMenuItem")
        Me.ElaboraModelloGeometricoToolStripMenuItem.Name = "ElaboraModelloGeometricoToolStripMenuItem"
        'ToolStripSeparator41
        Me.ToolStripSeparator41.Name = "ToolStripSeparator41"
        resources.ApplyResources(Me.ToolStripSeparator41, "ToolStripSeparator41")
        'OpzioniDiCalcoloToolStripMenuItem
        Me.OpzioniDiCalcoloToolStripMenuItem.Name = "OpzioniDiCalcoloToolStripMenuItem"
        resources.ApplyResources(Me.OpzioniDiCalcoloToolStripMenuItem, "OpzioniDiCalcoloToolStripMenuItem")
        'EseguiModelloParzialeToolStripMenuItem
        Me.EseguiModelloParzialeToolStripMenuItem.Name = "EseguiModelloParzialeToolStripMenuItem"
        resources.ApplyResources(Me.EseguiModelloParzialeToolStripMenuItem, "EseguiModelloParzialeToolStripMenuItem")
        'EseguiAnalisiToolStripMenuItem
        resources.ApplyResources(Me.EseguiAnalisiToolStripMenuItem, "EseguiAnalisiToolStripMenuItem")
        Me.EseguiAnalisiToolStripMenuItem.Name = "EseguiAnalisiToolStripMenuItem"
        'OutputToolStripMenuItem
        Me.OutputToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem20, Me.ToolStripSeparator19, Me.ToolStripMenuItem27, Me.EventiToolStripMenuItem, Me.RispostaElementoToolStripMenuItem, Me.StimaDiVulnerabilitàToolStripMenuItem, Me.ToolStripSeparator35, Me.TabulatiToolStripMenuItem, Me.ExportReportTables, Me.ToolStripSeparator60, Me.ToolStripMenuItem21, Me.ToolStripMenuItemSismaBonus, Me.AvanzateToolStripMenuItem, Me.RispostaGruppiDiElementiToolStripMenuItem, Me.InviluppoToolStripMenuItem})
        Me.OutputToolStripMenuItem.Name = "OutputToolStripMenuItem"
        resources.ApplyResources(Me.OutputToolStripMenuItem, "OutputToolStripMenuItem")
        'ToolStripMenuItem20
        resources.ApplyResources(Me.ToolStripMenuItem20, "ToolStripMenuItem20")
        Me.ToolStripMenuItem20.Name = "ToolStripMenuItem20"
        'ToolStripSeparator19
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        resources.ApplyResources(Me.ToolStripSeparator19, "ToolStripSeparator19")
        'ToolStripMenuItem27
        resources.ApplyResources(Me.ToolStripMenuItem27, "ToolStripMenuItem27")
        Me.ToolStripMenuItem27.Name = "ToolStripMenuItem27"
        'EventiToolStripMenuItem
        resources.ApplyResources(Me.EventiToolStripMenuItem, "EventiToolStripMenuItem")
        Me.EventiToolStripMenuItem.Name = "EventiToolStripMenuItem"
        'RispostaElementoToolStripMenuItem
        resources.ApplyResources(Me.RispostaElementoToolStripMenuItem, "RispostaElementoToolStripMenuItem")
        Me.RispostaElementoToolStripMenuItem.Name = "RispostaElementoToolStripMenuItem"
        'StimaDiVulnerabilitàToolStripMenuItem
        resources.ApplyResources(Me.StimaDiVulnerabilitàToolStripMenuItem, "StimaDiVulnerabilitàToolStripMenuItem")
        Me.StimaDiVulnerabilitàToolStripMenuItem.Name = "StimaDiVulnerabilitàToolStripMenuItem"
        'ToolStripSeparator35
        Me.ToolStripSeparator35.Name = "ToolStripSeparator35"
        resources.ApplyResources(Me.ToolStripSeparator35, "ToolStripSeparator35")
        'TabulatiToolStripMenuItem
        resources.ApplyResources(Me.TabulatiToolStripMenuItem, "TabulatiToolStripMenuItem")
        Me.TabulatiToolStripMenuItem.Name = "TabulatiToolStripMenuItem"
        'ExportReportTables
        Me.ExportReportTables.Name = "ExportReportTables"
        resources.ApplyResources(Me.ExportReportTables, "ExportReportTables")
        'ToolStripSeparator60
        Me.ToolStripSeparator60.Name = "ToolStripSeparator60"
        resources.ApplyResources(Me.ToolStripSeparator60, "ToolStripSeparator60")
        'ToolStripMenuItem21
        Me.ToolStripMenuItem21.Name = "ToolStripMenuItem21"
        resources.ApplyResources(Me.ToolStripMenuItem21, "ToolStripMenuItem21")
        'ToolStripMenuItemSismaBonus
        resources.ApplyResources(Me.ToolStripMenuItemSismaBonus, "ToolStripMenuItemSismaBonus")
        Me.ToolStripMenuItemSismaBonus.Name = "ToolStripMenuItemSismaBonus"
        'AvanzateToolStripMenuItem
        Me.AvanzateToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ParametriDToolStripMenuItem})
        Me.AvanzateToolStripMenuItem.Name = "AvanzateToolStripMenuItem"
        resources.ApplyResources(Me.AvanzateToolStripMenuItem, "AvanzateToolStripMenuItem")
        'ParametriDToolStripMenuItem
        Me.ParametriDToolStripMenuItem.Name = "ParametriDToolStripMenuItem"
        resources.ApplyResources(Me.ParametriDToolStripMenuItem, "ParametriDToolStripMenuItem")
        'RispostaGruppiDiElementiToolStripMenuItem
        Me.RispostaGruppiDiElementiToolStripMenuItem.Name = "RispostaGruppiDiElementiToolStripMenuItem"
        resources.ApplyResources(Me.RispostaGruppiDiElementiToolStripMenuItem, "RispostaGruppiDiElementiToolStripMenuItem")
        'InviluppoToolStripMenuItem
        Me.InviluppoToolStripMenuItem.Name = "InviluppoToolStripMenuItem"
        resources.ApplyResources(Me.InviluppoToolStripMenuItem, "InviluppoToolStripMenuItem")
        'ToolStripMenuItem24
        Me.ToolStripMenuItem24.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CurvePushoverEStimaDellaVulnerabilitàToolStripMenuItem, Me.ToolStripSeparator46, Me.VerificheATaglioToolStripMenuItem, Me.VerificheFuoriPianoToolStripMenuItem, Me.VerificheGeotecniche, Me.ToolStripMenuItemFrmNodiChecks, Me.VerificheStaticheToolStripMenuItem, Me.ToolStripSeparator13, Me.SchedaDiSintesiDellaVerificaRalsalixToolStripMenuItem})
        Me.ToolStripMenuItem24.Name = "ToolStripMenuItem24"
        resources.ApplyResources(Me.ToolStripMenuItem24, "ToolStripMenuItem24")
        'CurvePushoverEStimaDellaVulnerabilitàToolStripMenuItem
        Me.CurvePushoverEStimaDellaVulnerabilitàToolStripMenuItem.Name = "CurvePushoverEStimaDellaVulnerabilitàToolStripMenuItem"
        resources.ApplyResources(Me.CurvePushoverEStimaDellaVulnerabilitàToolStripMenuItem, "CurvePushoverEStimaDellaVulnerabilitàToolStripMenuItem")
        'ToolStripSeparator46
        Me.ToolStripSeparator46.Name = "ToolStripSeparator46"
        resources.ApplyResources(Me.ToolStripSeparator46, "ToolStripSeparator46")
        'VerificheATaglioToolStripMenuItem
        Me.VerificheATaglioToolStripMenuItem.Name = "VerificheATaglioToolStripMenuItem"
        resources.ApplyResources(Me.VerificheATaglioToolStripMenuItem, "VerificheATaglioToolStripMenuItem")
        'VerificheFuoriPianoToolStripMenuItem
        Me.VerificheFuoriPianoToolStripMenuItem.Name = "VerificheFuoriPianoToolStripMenuItem"
        resources.ApplyResources(Me.VerificheFuoriPianoToolStripMenuItem, "VerificheFuoriPianoToolStripMenuItem")
        'VerificheGeotecniche
        resources.ApplyResources(Me.VerificheGeotecniche, "VerificheGeotecniche")
        Me.VerificheGeotecniche.Name = "VerificheGeotecniche"
        'ToolStripMenuItemFrmNodiChecks
        resources.ApplyResources(Me.ToolStripMenuItemFrmNodiChecks, "ToolStripMenuItemFrmNodiChecks")
        Me.ToolStripMenuItemFrmNodiChecks.Name = "ToolStripMenuItemFrmNodiChecks"
        'VerificheStaticheToolStripMenuItem
        Me.VerificheStaticheToolStripMenuItem.Name = "VerificheStaticheToolStripMenuItem"
        resources.ApplyResources(Me.VerificheStaticheToolStripMenuItem, "VerificheStaticheToolStripMenuItem")
        'ToolStripSeparator13
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        resources.ApplyResources(Me.ToolStripSeparator13, "ToolStripSeparator13")
        'SchedaDiSintesiDellaVerificaRalsalixToolStripMenuItem
        resources.ApplyResources(Me.SchedaDiSintesiDellaVerificaRalsalixToolStripMenuItem, "SchedaDiSintesiDellaVerificaRalsalixToolStripMenuItem")
        Me.SchedaDiSintesiDellaVerificaRalsalixToolStripMenuItem.Name = "SchedaDiSintesiDellaVerificaRalsalixToolStripMenuItem"
        'ToolStripMenuItem23
        Me.ToolStripMenuItem23.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditaLibreriaToolStripMenuItem, Me.GeneraDatiIndicePerLeSchedeDiVulnerabilitàToolStripMenuItem, Me.ToolStripMenuItem8, Me.ToolStripSeparator4, Me.ProcessaZoneSimsicheDM2005ToolStripMenuItem, Me.ProcessaZoneRalsalixDM2008ToolStripMenuItem, Me.ToolStripMenuItem28, Me.ToolStripSeparator5, Me.ModalitàNormalToolStripMenuItem, Me.StrumentiDiDebugToolStripMenuItem, Me.ToolStripSeparator53, Me.ModelliThirdpartyToolStripMenuItem, Me.AggiungiGeotecnicaToolStripMenuItem, Me.TestColorMapPlotToolStripMenuItem, Me.ToolStripSeparator58, Me.DisegnaQuadToolStripMenuItem, Me.DisegnaSingoloQuadToolStripMenuItem, Me.DisegnaSingoloVertexToolStripMenuItem, Me.CreaVoltaABotteToolStripMenuItem, Me.RimuoviElementoToolStripMenuItem, Me.CreaSemicupoToolStripMenuItem, Me.CreaCupolaToolStripMenuItem, Me.CreaTamburoToolStripMenuItem, Me.CreaParetePianaToolStripMenuItem, Me.VincolaAUnaQuotaToolStripMenuItem, Me.CreaCalottaSfericaToolStripMenuItem, Me.SaveHtmlToolStripMenuItem, Me.CreaFileVideoToolStripMenuItem})
        Me.ToolStripMenuItem23.Name = "ToolStripMenuItem23"
        resources.ApplyResources(Me.ToolStripMenuItem23, "ToolStripMenuItem23")
        'EditaLibreriaToolStripMenuItem
        Me.EditaLibreriaToolStripMenuItem.Name = "EditaLibreriaToolStripMenuItem"
        resources.ApplyResources(Me.EditaLibreriaToolStripMenuItem, "EditaLibreriaToolStripMenuItem")
        'GeneraDatiIndicePerLeSchedeDiVulnerabilitàToolStripMenuItem
        Me.GeneraDatiIndicePerLeSchedeDiVulnerabilitàToolStripMenuItem.Name = "GeneraDatiIndicePerLeSchedeDiVulnerabilitàToolStripMenuItem"
        resources.ApplyResources(Me.GeneraDatiIndicePerLeSchedeDiVulnerabilitàToolStripMenuItem, "GeneraDatiIndicePerLeSchedeDiVulnerabilitàToolStripMenuItem")
        'ToolStripMenuItem8
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        resources.ApplyResources(Me.ToolStripMenuItem8, "ToolStripMenuItem8")
        'ToolStripSeparator4
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        'ProcessaZoneSimsicheDM2005ToolStripMenuItem
        Me.ProcessaZoneSimsicheDM2005ToolStripMenuItem.Name = "ProcessaZoneSimsicheDM2005ToolStripMenuItem"
        resources.ApplyResources(Me.ProcessaZoneSimsicheDM2005ToolStripMenuItem, "ProcessaZoneSimsicheDM2005ToolStripMenuItem")
        'ProcessaZoneRalsalixDM2008ToolStripMenuItem
        Me.ProcessaZoneRalsalixDM2008ToolStripMenuItem.Name = "ProcessaZoneRalsalixDM2008ToolStripMenuItem"
        resources.ApplyResources(Me.ProcessaZoneRalsalixDM2008ToolStripMenuItem, "ProcessaZoneRalsalixDM2008ToolStripMenuItem")
        'ToolStripMenuItem28
        Me.ToolStripMenuItem28.Name = "ToolStripMenuItem28"
        resources.ApplyResources(Me.ToolStripMenuItem28, "ToolStripMenuItem28")
        'ToolStripSeparator5
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        'ModalitàNormalToolStripMenuItem
        Me.ModalitàNormalToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UtenteNormaleToolStripMenuItem, Me.UtenteAvanzatoToolStripMenuItem, Me.DeveloperToolStripMenuItem})
        Me.ModalitàNormalToolStripMenuItem.Name = "ModalitàNormalToolStripMenuItem"
        resources.ApplyResources(Me.ModalitàNormalToolStripMenuItem, "ModalitàNormalToolStripMenuItem")
        'UtenteNormaleToolStripMenuItem
        Me.UtenteNormaleToolStripMenuItem.Name = "UtenteNormaleToolStripMenuItem"
        resources.ApplyResources(Me.UtenteNormaleToolStripMenuItem, "UtenteNormaleToolStripMenuItem")
        'UtenteAvanzatoToolStripMenuItem
        Me.UtenteAvanzatoToolStripMenuItem.Name = "UtenteAvanzatoToolStripMenuItem"
        resources.ApplyResources(Me.UtenteAvanzatoToolStripMenuItem, "UtenteAvanzatoToolStripMenuItem")
        'DeveloperToolStripMenuItem
        Me.DeveloperToolStripMenuItem.Name = "DeveloperToolStripMenuItem"
        resources.ApplyResources(Me.DeveloperToolStripMenuItem, "DeveloperToolStripMenuItem")
        'StrumentiDiDebugToolStripMenuItem
        Me.StrumentiDiDebugToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ControllaNodiMeshDeiSolaiToolStripMenuItem, Me.RipulisciLineeGuidaWBToolStripMenuItem, Me.GeneraIVincoliToolStripMenuItem})
        Me.StrumentiDiDebugToolStripMenuItem.Name = "StrumentiDiDebugToolStripMenuItem"
        resources.ApplyResources(Me.StrumentiDiDebugToolStripMenuItem, "StrumentiDiDebugToolStripMenuItem")
        'ControllaNodiMeshDeiSolaiToolStripMenuItem
        Me.ControllaNodiMeshDeiSolaiToolStripMenuItem.Name = "ControllaNodiMeshDeiSolaiToolStripMenuItem"
        resources.ApplyResources(Me.ControllaNodiMeshDeiSolaiToolStripMenuItem, "ControllaNodiMeshDeiSolaiToolStripMenuItem")
        'RipulisciLineeGuidaWBToolStripMenuItem
        Me.RipulisciLineeGuidaWBToolStripMenuItem.Name = "RipulisciLineeGuidaWBToolStripMenuItem"
        resources.ApplyResources(Me.RipulisciLineeGuidaWBToolStripMenuItem, "RipulisciLineeGuidaWBToolStripMenuItem")
        'GeneraIVincoliToolStripMenuItem
        Me.GeneraIVincoliToolStripMenuItem.Name = "GeneraIVincoliToolStripMenuItem"
        resources.ApplyResources(Me.GeneraIVincoliToolStripMenuItem, "GeneraIVincoliToolStripMenuItem")
        'ToolStripSeparator53
        Me.ToolStripSeparator53.Name = "ToolStripSeparator53"
        resources.ApplyResources(Me.ToolStripSeparator53, "ToolStripSeparator53")
        'ModelliThirdpartyToolStripMenuItem
        Me.ModelliThirdpartyToolStripMenuItem.Name = "ModelliThirdpartyToolStripMenuItem"
        resources.ApplyResources(Me.ModelliThirdpartyToolStripMenuItem, "ModelliThirdpartyToolStripMenuItem")
        'AggiungiGeotecnicaToolStripMenuItem
        Me.AggiungiGeotecnicaToolStripMenuItem.Name = "AggiungiGeotecnicaToolStripMenuItem"
        resources.ApplyResources(Me.AggiungiGeotecnicaToolStripMenuItem, "AggiungiGeotecnicaToolStripMenuItem")
        'TestColorMapPlotToolStripMenuItem
        Me.TestColorMapPlotToolStripMenuItem.Name = "TestColorMapPlotToolStripMenuItem"
        resources.ApplyResources(Me.TestColorMapPlotToolStripMenuItem, "TestColorMapPlotToolStripMenuItem")
        'ToolStripSeparator58
        Me.ToolStripSeparator58.Name = "ToolStripSeparator58"
        resources.ApplyResources(Me.ToolStripSeparator58, "ToolStripSeparator58")
        'DisegnaQuadToolStripMenuItem
        Me.DisegnaQuadToolStripMenuItem.Name = "DisegnaQuadToolStripMenuItem"
        resources.ApplyResources(Me.DisegnaQuadToolStripMenuItem, "DisegnaQuadToolStripMenuItem")
        'DisegnaSingoloQuadToolStripMenuItem
        Me.DisegnaSingoloQuadToolStripMenuItem.Name = "DisegnaSingoloQuadToolStripMenuItem"
        resources.ApplyResources(Me.DisegnaSingoloQuadToolStripMenuItem, "DisegnaSingoloQuadToolStripMenuItem")
        'DisegnaSingoloVertexToolStripMenuItem
        Me.DisegnaSingoloVertexToolStripMenuItem.Name = "DisegnaSingoloVertexToolStripMenuItem"
        resources.ApplyResources(Me.DisegnaSingoloVertexToolStripMenuItem, "DisegnaSingoloVertexToolStripMenuItem")
        'CreaVoltaABotteToolStripMenuItem
        Me.CreaVoltaABotteToolStripMenuItem.Name = "CreaVoltaABotteToolStripMenuItem"
        resources.ApplyResources(Me.CreaVoltaABotteToolStripMenuItem, "CreaVoltaABotteToolStripMenuItem")
        'RimuoviElementoToolStripMenuItem
        Me.RimuoviElementoToolStripMenuItem.Name = "RimuoviElementoToolStripMenuItem"
        resources.ApplyResources(Me.RimuoviElementoToolStripMenuItem, "RimuoviElementoToolStripMenuItem")
        'CreaSemicupoToolStripMenuItem
        Me.CreaSemicupoToolStripMenuItem.Name = "CreaSemicupoToolStripMenuItem"
        resources.ApplyResources(Me.CreaSemicupoToolStripMenuItem, "CreaSemicupoToolStripMenuItem")
        'CreaCupolaToolStripMenuItem
        Me.CreaCupolaToolStripMenuItem.Name = "CreaCupolaToolStripMenuItem"
        resources.ApplyResources(Me.CreaCupolaToolStripMenuItem, "CreaCupolaToolStripMenuItem")
        'CreaTamburoToolStripMenuItem
        Me.CreaTamburoToolStripMenuItem.Name = "CreaTamburoToolStripMenuItem"
        resources.ApplyResources(Me.CreaTamburoToolStripMenuItem, "CreaTamburoToolStripMenuItem")
        'CreaParetePianaToolStripMenuItem
        Me.CreaParetePianaToolStripMenuItem.Name = "CreaParetePianaToolStripMenuItem"
        resources.ApplyResources(Me.CreaParetePianaToolStripMenuItem, "CreaParetePianaToolStripMenuItem")
        'VincolaAUnaQuotaToolStripMenuItem
        Me.VincolaAUnaQuotaToolStripMenuItem.Name = "VincolaAUnaQuotaToolStripMenuItem"
        resources.ApplyResources(Me.VincolaAUnaQuotaToolStripMenuItem, "VincolaAUnaQuotaToolStripMenuItem")
        'CreaCalottaSfericaToolStripMenuItem
        Me.CreaCalottaSfericaToolStripMenuItem.Name = "CreaCalottaSfericaToolStripMenuItem"
        resources.ApplyResources(Me.CreaCalottaSfericaToolStripMenuItem, "CreaCalottaSfericaToolStripMenuItem")
        'SaveHtmlToolStripMenuItem
        Me.SaveHtmlToolStripMenuItem.Name = "SaveHtmlToolStripMenuItem"
        resources.ApplyResources(Me.SaveHtmlToolStripMenuItem, "SaveHtmlToolStripMenuItem")
        'CreaFileVideoToolStripMenuItem
        Me.CreaFileVideoToolStripMenuItem.Name = "CreaFileVideoToolStripMenuItem"
        resources.ApplyResources(Me.CreaFileVideoToolStripMenuItem, "CreaFileVideoToolStripMenuItem")
        'ToolsToolStripMenuItem
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OraToolStripMenuItem, Me.EliminaNodiNonUtilizzatiToolStripMenuItem, Me.RemoveCustomeReinforceGFrames, Me.RemoveAllAttach, Me.VerificaGliScarichiDeiSolaiToolStripMenuItem, Me.ChangeFrame2DTo3DToolStripMenuItem, Me.ToolStripMenuItem44, Me.OldPlanBuilder, Me.oldWallBuilder, Me.MinimizeToolStripMenuItem, Me.ZedGraphToolStripMenuItem, Me.FindCloneIdSBToolStripMenuItem, Me.ToolStripMenuItem29, Me.ToolStripSeparator36, Me.CatturaScreenshotToolStripMenuItem, Me.ToolStripMenuItem30, Me.EliminaVincoliGeneratiToolStripMenuItem, Me.EliminaFondazioni, Me.ControllaNodiCoincidentiToolStripMenuItem, Me.GenerateMaterialsToolStripMenuItem, Me.GenerateRestraintsToolStripMenuItem, Me.ToolStripSeparator43, Me.EseguiTestFramesToolStripMenuItem, Me.EliminaFramesEGFramesDelWall0ToolStripMenuItem, Me.EliminaFramesConNodiCoincidentiToolStripMenuItem, Me.TestFrameContenutoNellaTracciaToolStripMenuItem, Me.ToolStripSeparator51, Me.ToolStripMenuItem_DebugBtn_temp})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        resources.ApplyResources(Me.ToolsToolStripMenuItem, "ToolsToolStripMenuItem")
        'OraToolStripMenuItem
        Me.OraToolStripMenuItem.Name = "OraToolStripMenuItem"
        resources.ApplyResources(Me.OraToolStripMenuItem, "OraToolStripMenuItem")
        'EliminaNodiNonUtilizzatiToolStripMenuItem
        Me.EliminaNodiNonUtilizzatiToolStripMenuItem.Name = "EliminaNodiNonUtilizzatiToolStripMenuItem"
        resources.ApplyResources(Me.EliminaNodiNonUtilizzatiToolStripMenuItem, "EliminaNodiNonUtilizzatiToolStripMenuItem")
        'RemoveCustomeReinforceGFrames
        Me.RemoveCustomeReinforceGFrames.Name = "RemoveCustomeReinforceGFrames"
        resources.ApplyResources(Me.RemoveCustomeReinforceGFrames, "RemoveCustomeReinforceGFrames")
        'RemoveAllAttach
        Me.RemoveAllAttach.Name = "RemoveAllAttach"
        resources.ApplyResources(Me.RemoveAllAttach, "RemoveAllAttach")
        'VerificaGliScarichiDeiSolaiToolStripMenuItem
        Me.VerificaGliScarichiDeiSolaiToolStripMenuItem.Name = "VerificaGliScarichiDeiSolaiToolStripMenuItem"
        resources.ApplyResources(Me.VerificaGliScarichiDeiSolaiToolStripMenuItem, "VerificaGliScarichiDeiSolaiToolStripMenuItem")
        'ChangeFrame2DTo3DToolStripMenuItem
        Me.ChangeFrame2DTo3DToolStripMenuItem.Name = "ChangeFrame2DTo3DToolStripMenuItem"
        resources.ApplyResources(Me.ChangeFrame2DTo3DToolStripMenuItem, "ChangeFrame2DTo3DToolStripMenuItem")
        'ToolStripMenuItem44
        Me.ToolStripMenuItem44.Name = "ToolStripMenuItem44"
        resources.ApplyResources(Me.ToolStripMenuItem44, "ToolStripMenuItem44")
        'OldPlanBuilder
        Me.OldPlanBuilder.Name = "OldPlanBuilder"
        resources.ApplyResources(Me.OldPlanBuilder, "OldPlanBuilder")
        'oldWallBuilder
        Me.oldWallBuilder.Name = "oldWallBuilder"
        resources.ApplyResources(Me.oldWallBuilder, "oldWallBuilder")
        'MinimizeToolStripMenuItem
        Me.MinimizeToolStripMenuItem.Name = "MinimizeToolStripMenuItem"
        resources.ApplyResources(Me.MinimizeToolStripMenuItem, "MinimizeToolStripMenuItem")
        'ZedGraphToolStripMenuItem
        Me.ZedGraphToolStripMenuItem.Name = "ZedGraphToolStripMenuItem"
        resources.ApplyResources(Me.ZedGraphToolStripMenuItem, "ZedGraphToolStripMenuItem")
        'FindCloneIdSBToolStripMenuItem
        Me.FindCloneIdSBToolStripMenuItem.Name = "FindCloneIdSBToolStripMenuItem"
        resources.ApplyResources(Me.FindCloneIdSBToolStripMenuItem, "FindCloneIdSBToolStripMenuItem")
        'ToolStripMenuItem29
        Me.ToolStripMenuItem29.Name = "ToolStripMenuItem29"
        resources.ApplyResources(Me.ToolStripMenuItem29, "ToolStripMenuItem29")
        'ToolStripSeparator36
        Me.ToolStripSeparator36.Name = "ToolStripSeparator36"
        resources.ApplyResources(Me.ToolStripSeparator36, "ToolStripSeparator36")
        'CatturaScreenshotToolStripMenuItem
        Me.CatturaScreenshotToolStripMenuItem.Name = "CatturaScreenshotToolStripMenuItem"
        resources.ApplyResources(Me.CatturaScreenshotToolStripMenuItem, "CatturaScreenshotToolStripMenuItem")
        'ToolStripMenuItem30
        Me.ToolStripMenuItem30.Name = "ToolStripMenuItem30"
        resources.ApplyResources(Me.ToolStripMenuItem30, "ToolStripMenuItem30")
        'EliminaVincoliGeneratiToolStripMenuItem
        Me.EliminaVincoliGeneratiToolStripMenuItem.Name = "EliminaVincoliGeneratiToolStripMenuItem"
        resources.ApplyResources(Me.EliminaVincoliGeneratiToolStripMenuItem, "EliminaVincoliGeneratiToolStripMenuItem")
        'EliminaFondazioni
        Me.EliminaFondazioni.Name = "EliminaFondazioni"
        resources.ApplyResources(Me.EliminaFondazioni, "EliminaFondazioni")
        'ControllaNodiCoincidentiToolStripMenuItem
        Me.ControllaNodiCoincidentiToolStripMenuItem.Name = "ControllaNodiCoincidentiToolStripMenuItem"
        resources.ApplyResources(Me.ControllaNodiCoincidentiToolStripMenuItem, "ControllaNodiCoincidentiToolStripMenuItem")
        'GenerateMaterialsToolStripMenuItem
        Me.GenerateMaterialsToolStripMenuItem.Name = "GenerateMaterialsToolStripMenuItem"
        resources.ApplyResources(Me.GenerateMaterialsToolStripMenuItem, "GenerateMaterialsToolStripMenuItem")
        'GenerateRestraintsToolStripMenuItem
        Me.GenerateRestraintsToolStripMenuItem.Name = "GenerateRestraintsToolStripMenuItem"
        resources.ApplyResources(Me.GenerateRestraintsToolStripMenuItem, "GenerateRestraintsToolStripMenuItem")
        'ToolStripSeparator43
        Me.ToolStripSeparator43.Name = "ToolStripSeparator43"
        resources.ApplyResources(Me.ToolStripSeparator43, "ToolStripSeparator43")
        'EseguiTestFramesToolStripMenuItem
        Me.EseguiTestFramesToolStripMenuItem.Name = "EseguiTestFramesToolStripMenuItem"
        resources.ApplyResources(Me.EseguiTestFramesToolStripMenuItem, "EseguiTestFramesToolStripMenuItem")
        'EliminaFramesEGFramesDelWall0ToolStripMenuItem
        Me.EliminaFramesEGFramesDelWall0ToolStripMenuItem.Name = "EliminaFramesEGFramesDelWall0ToolStripMenuItem"
        resources.ApplyResources(Me.EliminaFramesEGFramesDelWall0ToolStripMenuItem, "EliminaFramesEGFramesDelWall0ToolStripMenuItem")
        'EliminaFramesConNodiCoincidentiToolStripMenuItem
        Me.EliminaFramesConNodiCoincidentiToolStripMenuItem.Name = "EliminaFramesConNodiCoincidentiToolStripMenuItem"
        resources.ApplyResources(Me.EliminaFramesConNodiCoincidentiToolStripMenuItem, "EliminaFramesConNodiCoincidentiToolStripMenuItem")
        'TestFrameContenutoNellaTracciaToolStripMenuItem
        Me.TestFrameContenutoNellaTracciaToolStripMenuItem.Name = "TestFrameContenutoNellaTracciaToolStripMenuItem"
        resources.ApplyResources(Me.TestFrameContenutoNellaTracciaToolStripMenuItem, "TestFrameContenutoNellaTracciaToolStripMenuItem")
        'ToolStripSeparator51
        Me.ToolStripSeparator51.Name = "ToolStripSeparator51"
        resources.ApplyResources(Me.ToolStripSeparator51, "ToolStripSeparator51")
        'ToolStripMenuItem_DebugBtn_temp
        Me.ToolStripMenuItem_DebugBtn_temp.Name = "ToolStripMenuItem_DebugBtn_temp"
        resources.ApplyResources(Me.ToolStripMenuItem_DebugBtn_temp, "ToolStripMenuItem_DebugBtn_temp")
        'HelpToolStripMenuItem
        Me.HelpToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContentsToolStripMenuItem, Me.InformazioniSullacquistToolStripMenuItem, Me.ContattaciToolStripMenuItem, Me.ControllaAggiornamentiAllavvioDi3DMacroToolStripMenuItem, Me.ToolStripSeparator6, Me.LinguaToolStripMenuItem, Me.TemaToolStripMenuItem, Me.ToolStripSeparator31, Me.NovitàDiQuestaVersioneDi3DMacroToolStripMenuItem, Me.EsportaDatiDellaLicenzaToolStripMenuItem, Me.DisattivazioneLicenzaSoftwareToolStripMenuItem, Me.AboutToolStripMenuItem})
        resources.ApplyResources(Me.HelpToolStripMenuItem, "HelpToolStripMenuItem")
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        'ContentsToolStripMenuItem
        Me.ContentsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ManualeUtenteToolStripMenuItem, Me.ManualeTeoricoToolStripMenuItem, Me.ManualeUtenteModuloGeotecnicoToolStripMenuItem, Me.ManualeTeoricoModuloGeotecnicoToolStripMenuItem, Me.MultilinguaToolStripMenuItem})
        resources.ApplyResources(Me.ContentsToolStripMenuItem, "ContentsToolStripMenuItem")
        Me.ContentsToolStripMenuItem.Name = "ContentsToolStripMenuItem"
        'ManualeUtenteToolStripMenuItem
        Me.ManualeUtenteToolStripMenuItem.Name = "ManualeUtenteToolStripMenuItem"
        resources.ApplyResources(Me.ManualeUtenteToolStripMenuItem, "ManualeUtenteToolStripMenuItem")
        'ManualeTeoricoToolStripMenuItem
        Me.ManualeTeoricoToolStripMenuItem.Name = "ManualeTeoricoToolStripMenuItem"
        resources.ApplyResources(Me.ManualeTeoricoToolStripMenuItem, "ManualeTeoricoToolStripMenuItem")
        'ManualeUtenteModuloGeotecnicoToolStripMenuItem
        Me.ManualeUtenteModuloGeotecnicoToolStripMenuItem.Name = "ManualeUtenteModuloGeotecnicoToolStripMenuItem"
        resources.ApplyResources(Me.ManualeUtenteModuloGeotecnicoToolStripMenuItem, "ManualeUtenteModuloGeotecnicoToolStripMenuItem")
        'ManualeTeoricoModuloGeotecnicoToolStripMenuItem
        Me.ManualeTeoricoModuloGeotecnicoToolStripMenuItem.Name = "ManualeTeoricoModuloGeotecnicoToolStripMenuItem"
        resources.ApplyResources(Me.ManualeTeoricoModuloGeotecnicoToolStripMenuItem, "ManualeTeoricoModuloGeotecnicoToolStripMenuItem")
        'MultilinguaToolStripMenuItem
        Me.MultilinguaToolStripMenuItem.Name = "MultilinguaToolStripMenuItem"
        resources.ApplyResources(Me.MultilinguaToolStripMenuItem, "MultilinguaToolStripMenuItem")
        'InformazioniSullacquistToolStripMenuItem
        Me.InformazioniSullacquistToolStripMenuItem.Name = "InformazioniSullacquistToolStripMenuItem"
        resources.ApplyResources(Me.InformazioniSullacquistToolStripMenuItem, "InformazioniSullacquistToolStripMenuItem")
        'ContattaciToolStripMenuItem
        resources.ApplyResources(Me.ContattaciToolStripMenuItem, "ContattaciToolStripMenuItem")
        Me.ContattaciToolStripMenuItem.Name = "ContattaciToolStripMenuItem"
        'ControllaAggiornamentiAllavvioDi3DMacroToolStripMenuItem
        Me.ControllaAggiornamentiAllavvioDi3DMacroToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ControllaOraToolStripMenuItem, Me.ToolStripSeparator39, Me.ControllaAutomaticamenteAllavvioToolStripMenuItem})
        resources.ApplyResources(Me.ControllaAggiornamentiAllavvioDi3DMacroToolStripMenuItem, "ControllaAggiornamentiAllavvioDi3DMacroToolStripMenuItem")
        Me.ControllaAggiornamentiAllavvioDi3DMacroToolStripMenuItem.Name = "ControllaAggiornamentiAllavvioDi3DMacroToolStripMenuItem"
        'ControllaOraToolStripMenuItem
        resources.ApplyResources(Me.ControllaOraToolStripMenuItem, "ControllaOraToolStripMenuItem")
        Me.ControllaOraToolStripMenuItem.Name = "ControllaOraToolStripMenuItem"
        'ToolStripSeparator39
        Me.ToolStripSeparator39.Name = "ToolStripSeparator39"
        resources.ApplyResources(Me.ToolStripSeparator39, "ToolStripSeparator39")
        'ControllaAutomaticamenteAllavvioToolStripMenuItem
        resources.ApplyResources(Me.ControllaAutomaticamenteAllavvioToolStripMenuItem, "ControllaAutomaticamenteAllavvioToolStripMenuItem")
        Me.ControllaAutomaticamenteAllavvioToolStripMenuItem.Name = "ControllaAutomaticamenteAllavvioToolStripMenuItem"
        'ToolStripSeparator6
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        'LinguaToolStripMenuItem
        Me.LinguaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ItalianoToolStripMenuItem, Me.EnglishToolStripMenuItem, Me.FrenchToolStripMenuItem, Me.GermanToolStripMenuItem, Me.SpanishToolStripMenuItem, Me.PortugueseToolStripMenuItem, Me.TurkishToolStripMenuItem, Me.GreekToolStripMenuItem, Me.PersianToolStripMenuItem, Me.ChineseToolStripMenuItem, Me.JapaneseToolStripMenuItem})
        Me.LinguaToolStripMenuItem.Name = "LinguaToolStripMenuItem"
        resources.ApplyResources(Me.LinguaToolStripMenuItem, "LinguaToolStripMenuItem")
        'ItalianoToolStripMenuItem
        resources.ApplyResources(Me.ItalianoToolStripMenuItem, "ItalianoToolStripMenuItem")
        Me.ItalianoToolStripMenuItem.Name = "ItalianoToolStripMenuItem"
        'EnglishToolStripMenuItem
        resources.ApplyResources(Me.EnglishToolStripMenuItem, "EnglishToolStripMenuItem")
        Me.EnglishToolStripMenuItem.Name = "EnglishToolStripMenuItem"
        'FrenchToolStripMenuItem
        resources.ApplyResources(Me.FrenchToolStripMenuItem, "FrenchToolStripMenuItem")
        Me.FrenchToolStripMenuItem.Name = "FrenchToolStripMenuItem"
        'GermanToolStripMenuItem
        resources.ApplyResources(Me.GermanToolStripMenuItem, "GermanToolStripMenuItem")
        Me.GermanToolStripMenuItem.Name = "GermanToolStripMenuItem"
        'SpanishToolStripMenuItem
        resources.ApplyResources(Me.SpanishToolStripMenuItem, "SpanishToolStripMenuItem")
        Me.SpanishToolStripMenuItem.Name = "SpanishToolStripMenuItem"
        'PortugueseToolStripMenuItem
        resources.ApplyResources(Me.PortugueseToolStripMenuItem, "PortugueseToolStripMenuItem")
        Me.PortugueseToolStripMenuItem.Name = "PortugueseToolStripMenuItem"
        'TurkishToolStripMenuItem
        resources.ApplyResources(Me.TurkishToolStripMenuItem, "TurkishToolStripMenuItem")
        Me.TurkishToolStripMenuItem.Name = "TurkishToolStripMenuItem"
        'GreekToolStripMenuItem
        resources.ApplyResources(Me.GreekToolStripMenuItem, "GreekToolStripMenuItem")
        Me.GreekToolStripMenuItem.Name = "GreekToolStripMenuItem"
        'PersianToolStripMenuItem
        resources.ApplyResources(Me.PersianToolStripMenuItem, "PersianToolStripMenuItem")
        Me.PersianToolStripMenuItem.Name = "PersianToolStripMenuItem"
        'ChineseToolStripMenuItem
        resources.ApplyResources(Me.ChineseToolStripMenuItem, "ChineseToolStripMenuItem")
        Me.ChineseToolStripMenuItem.Name = "ChineseToolStripMenuItem"
        'JapaneseToolStripMenuItem
        resources.ApplyResources(Me.JapaneseToolStripMenuItem, "JapaneseToolStripMenuItem")
        Me.JapaneseToolStripMenuItem.Name = "JapaneseToolStripMenuItem"
        'TemaToolStripMenuItem
        Me.TemaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TemaScuroToolStripMenuItem, Me.TemaChiaroToolStripMenuItem})
        Me.TemaToolStripMenuItem.Name = "TemaToolStripMenuItem"
        resources.ApplyResources(Me.TemaToolStripMenuItem, "TemaToolStripMenuItem")
        'TemaScuroToolStripMenuItem
        Me.TemaScuroToolStripMenuItem.Name = "TemaScuroToolStripMenuItem"
        resources.ApplyResources(Me.TemaScuroToolStripMenuItem, "TemaScuroToolStripMenuItem")
        'TemaChiaroToolStripMenuItem
        Me.TemaChiaroToolStripMenuItem.Name = "TemaChiaroToolStripMenuItem"
        resources.ApplyResources(Me.TemaChiaroToolStripMenuItem, "TemaChiaroToolStripMenuItem")
        'ToolStripSeparator31
        Me.ToolStripSeparator31.Name = "ToolStripSeparator31"
        resources.ApplyResources(Me.ToolStripSeparator31, "ToolStripSeparator31")
        'NovitàDiQuestaVersioneDi3DMacroToolStripMenuItem
        Me.NovitàDiQuestaVersioneDi3DMacroToolStripMenuItem.Name = "NovitàDiQuestaVersioneDi3DMacroToolStripMenuItem"
        resources.ApplyResources(Me.NovitàDiQuestaVersioneDi3DMacroToolStripMenuItem, "NovitàDiQuestaVersioneDi3DMacroToolStripMenuItem")
        'EsportaDatiDellaLicenzaToolStripMenuItem
        Me.EsportaDatiDellaLicenzaToolStripMenuItem.Name = "EsportaDatiDellaLicenzaToolStripMenuItem"
        resources.ApplyResources(Me.EsportaDatiDellaLicenzaToolStripMenuItem, "EsportaDatiDellaLicenzaToolStripMenuItem")
        'DisattivazioneLicenzaSoftwareToolStripMenuItem
        Me.DisattivazioneLicenzaSoftwareToolStripMenuItem.Name = "DisattivazioneLicenzaSoftwareToolStripMenuItem"
        resources.ApplyResources(Me.DisattivazioneLicenzaSoftwareToolStripMenuItem, "DisattivazioneLicenzaSoftwareToolStripMenuItem")
        'AboutToolStripMenuItem
        resources.ApplyResources(Me.AboutToolStripMenuItem, "AboutToolStripMenuItem")
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        'StatusStrip1
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.BackColor = System.Drawing.Color.Transparent
        Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel7, Me.ToolStripStatusLabel6, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel8})
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.SizingGrip = False
        'ToolStripStatusLabel7
        Me.ToolStripStatusLabel7.BackColor = System.Drawing.Color.Transparent
        Me.ToolStripStatusLabel7.IsLink = True
        Me.ToolStripStatusLabel7.Margin = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.ToolStripStatusLabel7.Name = "ToolStripStatusLabel7"
        resources.ApplyResources(Me.ToolStripStatusLabel7, "ToolStripStatusLabel7")
        Me.ToolStripStatusLabel7.Spring = True
        'ToolStripStatusLabel6
        resources.ApplyResources(Me.ToolStripStatusLabel6, "ToolStripStatusLabel6")
        Me.ToolStripStatusLabel6.IsLink = True
        Me.ToolStripStatusLabel6.Margin = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.ToolStripStatusLabel6.Name = "ToolStripStatusLabel6"
        'ToolStripStatusLabel2
        resources.ApplyResources(Me.ToolStripStatusLabel2, "ToolStripStatusLabel2")
        Me.ToolStripStatusLabel2.IsLink = True
        Me.ToolStripStatusLabel2.Margin = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        'ToolStripStatusLabel1
        resources.ApplyResources(Me.ToolStripStatusLabel1, "ToolStripStatusLabel1")
        Me.ToolStripStatusLabel1.Margin = New System.Windows.Forms.Padding(0, 4, 0, 0)
    End Sub
End Class
