Option Strict Off
Option Explicit On

Imports System.Xml.XPath
Imports System.Drawing.Drawing2D
Imports Microsoft.Win32

Partial Public Class MainForm
    Inherits ThemeManagementUI.FormBase

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        '
        'ToolStripStatusLabel8
        '
        resources.ApplyResources(Me.ToolStripStatusLabel8, "ToolStripStatusLabel8")
        Me.ToolStripStatusLabel8.Margin = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.ToolStripStatusLabel8.Name = "ToolStripStatusLabel8"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = "txt"
        resources.ApplyResources(Me.SaveFileDialog1, "SaveFileDialog1")
        '
        'OpenNativeFileDialog
        '
        Me.OpenNativeFileDialog.DefaultExt = "tdm"
        resources.ApplyResources(Me.OpenNativeFileDialog, "OpenNativeFileDialog")
        '
        'ContextMenuStripPanel
        '
        Me.ContextMenuStripPanel.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ContextMenuStripPanel.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PannelloToolStripMenuItem, Me.PareteToolStripMenuItem, Me.SelezionaPareteToolStripMenuItem, Me.EditaFormatoToolStripMenuItem, Me.ToolStripMenuItem35, Me.ToolStripSeparator40, Me.ImpostaNodoDiControlloToolStripMenuItem, Me.ToolStripSeparator26, Me.RispostaDellelementoSelezionatoToolStripMenuItem, Me.InfoToolStripMenuItem1, Me.AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem2})
        Me.ContextMenuStripPanel.Name = "ContextMenuStripPanel"
        resources.ApplyResources(Me.ContextMenuStripPanel, "ContextMenuStripPanel")
        '
        'PannelloToolStripMenuItem
        '
        Me.PannelloToolStripMenuItem.BackColor = System.Drawing.SystemColors.ButtonFace
        resources.ApplyResources(Me.PannelloToolStripMenuItem, "PannelloToolStripMenuItem")
        Me.PannelloToolStripMenuItem.Name = "PannelloToolStripMenuItem"
        '
        'PareteToolStripMenuItem
        '
        resources.ApplyResources(Me.PareteToolStripMenuItem, "PareteToolStripMenuItem")
        Me.PareteToolStripMenuItem.Name = "PareteToolStripMenuItem"
        '
        'SelezionaPareteToolStripMenuItem
        '
        resources.ApplyResources(Me.SelezionaPareteToolStripMenuItem, "SelezionaPareteToolStripMenuItem")
        Me.SelezionaPareteToolStripMenuItem.Name = "SelezionaPareteToolStripMenuItem"
        '
        'EditaFormatoToolStripMenuItem
        '
        resources.ApplyResources(Me.EditaFormatoToolStripMenuItem, "EditaFormatoToolStripMenuItem")
        Me.EditaFormatoToolStripMenuItem.Name = "EditaFormatoToolStripMenuItem"
        '
        'ToolStripMenuItem35
        '
        Me.ToolStripMenuItem35.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem36, Me.ToolStripMenuItem37, Me.ToolStripMenuItem38, Me.ToolStripMenuItem39, Me.ToolStripMenuItem40})
        resources.ApplyResources(Me.ToolStripMenuItem35, "ToolStripMenuItem35")
        Me.ToolStripMenuItem35.Name = "ToolStripMenuItem35"
        '
        'ToolStripMenuItem36
        '
        Me.ToolStripMenuItem36.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBox2})
        Me.ToolStripMenuItem36.Name = "ToolStripMenuItem36"
        resources.ApplyResources(Me.ToolStripMenuItem36, "ToolStripMenuItem36")
        '
        'ToolStripTextBox2
        '
        resources.ApplyResources(Me.ToolStripTextBox2, "ToolStripTextBox2")
        Me.ToolStripTextBox2.Name = "ToolStripTextBox2"
        '
        'ToolStripMenuItem37
        '
        Me.ToolStripMenuItem37.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBox3})
        Me.ToolStripMenuItem37.Name = "ToolStripMenuItem37"
        resources.ApplyResources(Me.ToolStripMenuItem37, "ToolStripMenuItem37")
        '
        'ToolStripTextBox3
        '
        resources.ApplyResources(Me.ToolStripTextBox3, "ToolStripTextBox3")
        Me.ToolStripTextBox3.Name = "ToolStripTextBox3"
        '
        'ToolStripMenuItem38
        '
        Me.ToolStripMenuItem38.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBox4})
        Me.ToolStripMenuItem38.Name = "ToolStripMenuItem38"
        resources.ApplyResources(Me.ToolStripMenuItem38, "ToolStripMenuItem38")
        '
        'ToolStripTextBox4
        '
        resources.ApplyResources(Me.ToolStripTextBox4, "ToolStripTextBox4")
        Me.ToolStripTextBox4.Name = "ToolStripTextBox4"
        '
        'ToolStripMenuItem39
        '
        Me.ToolStripMenuItem39.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBox5})
        Me.ToolStripMenuItem39.Name = "ToolStripMenuItem39"
        resources.ApplyResources(Me.ToolStripMenuItem39, "ToolStripMenuItem39")
        '
        'ToolStripTextBox5
        '
        resources.ApplyResources(Me.ToolStripTextBox5, "ToolStripTextBox5")
        Me.ToolStripTextBox5.Name = "ToolStripTextBox5"
        '
        'ToolStripMenuItem40
        '
        Me.ToolStripMenuItem40.Name = "ToolStripMenuItem40"
        resources.ApplyResources(Me.ToolStripMenuItem40, "ToolStripMenuItem40")
        '
        'ToolStripSeparator40
        '
        Me.ToolStripSeparator40.Name = "ToolStripSeparator40"
        resources.ApplyResources(Me.ToolStripSeparator40, "ToolStripSeparator40")
        '
        'ImpostaNodoDiControlloToolStripMenuItem
        '
        resources.ApplyResources(Me.ImpostaNodoDiControlloToolStripMenuItem, "ImpostaNodoDiControlloToolStripMenuItem")
        Me.ImpostaNodoDiControlloToolStripMenuItem.Name = "ImpostaNodoDiControlloToolStripMenuItem"
        '
        'ToolStripSeparator26
        '
        Me.ToolStripSeparator26.Name = "ToolStripSeparator26"
        resources.ApplyResources(Me.ToolStripSeparator26, "ToolStripSeparator26")
        '
        'RispostaDellelementoSelezionatoToolStripMenuItem
        '
        resources.ApplyResources(Me.RispostaDellelementoSelezionatoToolStripMenuItem, "RispostaDellelementoSelezionatoToolStripMenuItem")
        Me.RispostaDellelementoSelezionatoToolStripMenuItem.Name = "RispostaDellelementoSelezionatoToolStripMenuItem"
        '
        'InfoToolStripMenuItem1
        '
        Me.InfoToolStripMenuItem1.Name = "InfoToolStripMenuItem1"
        resources.ApplyResources(Me.InfoToolStripMenuItem1, "InfoToolStripMenuItem1")
        '
        'AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem2
        '
        Me.AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem2.Name = "AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem2"
        resources.ApplyResources(Me.AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem2, "AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem2")
        '
        'SaveFileDialog2
        '
        Me.SaveFileDialog2.DefaultExt = "*.jpg"
        resources.ApplyResources(Me.SaveFileDialog2, "SaveFileDialog2")
        '
        'ContextMenuStripFrame
        '
        Me.ContextMenuStripFrame.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ContextMenuStripFrame.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem5, Me.ToolStripMenuItem42, Me.ToolStripMenuItem6, Me.FormatoToolStripMenuItem, Me.ModificaArmaturaToolStripMenuItem, Me.ToolStripSeparator50, Me.ToolStripMenuItem34, Me.ToolStripMenuItem33, Me.ToolStripMenuItem41, Me.ToolStripSeparator30, Me.ToolStripMenuItem9, Me.ToolStripSeparator27, Me.RisposToolStripMenuItem, Me.RispostaNodoToolStripMenuItem, Me.AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem3})
        Me.ContextMenuStripFrame.Name = "ContextMenuStripFrame"
        resources.ApplyResources(Me.ContextMenuStripFrame, "ContextMenuStripFrame")
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.BackColor = System.Drawing.SystemColors.ButtonFace
        resources.ApplyResources(Me.ToolStripMenuItem5, "ToolStripMenuItem5")
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        '
        'ToolStripMenuItem42
        '
        resources.ApplyResources(Me.ToolStripMenuItem42, "ToolStripMenuItem42")
        Me.ToolStripMenuItem42.Name = "ToolStripMenuItem42"
        '
        'ToolStripMenuItem6
        '
        resources.ApplyResources(Me.ToolStripMenuItem6, "ToolStripMenuItem6")
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        '
        'FormatoToolStripMenuItem
        '
        resources.ApplyResources(Me.FormatoToolStripMenuItem, "FormatoToolStripMenuItem")
        Me.FormatoToolStripMenuItem.Name = "FormatoToolStripMenuItem"
        '
        'ModificaArmaturaToolStripMenuItem
        '
        resources.ApplyResources(Me.ModificaArmaturaToolStripMenuItem, "ModificaArmaturaToolStripMenuItem")
        Me.ModificaArmaturaToolStripMenuItem.Name = "ModificaArmaturaToolStripMenuItem"
        '
        'ToolStripSeparator50
        '
        Me.ToolStripSeparator50.Name = "ToolStripSeparator50"
        resources.ApplyResources(Me.ToolStripSeparator50, "ToolStripSeparator50")
        '
        'ToolStripMenuItem34
        '
        resources.ApplyResources(Me.ToolStripMenuItem34, "ToolStripMenuItem34")
        Me.ToolStripMenuItem34.Name = "ToolStripMenuItem34"
        '
        'ToolStripMenuItem33
        '
        resources.ApplyResources(Me.ToolStripMenuItem33, "ToolStripMenuItem33")
        Me.ToolStripMenuItem33.Name = "ToolStripMenuItem33"
        '
        'ToolStripMenuItem41
        '
        resources.ApplyResources(Me.ToolStripMenuItem41, "ToolStripMenuItem41")
        Me.ToolStripMenuItem41.Name = "ToolStripMenuItem41"
        '
        'ToolStripSeparator30
        '
        Me.ToolStripSeparator30.Name = "ToolStripSeparator30"
        resources.ApplyResources(Me.ToolStripSeparator30, "ToolStripSeparator30")
        '
        'ToolStripMenuItem9
        '
        resources.ApplyResources(Me.ToolStripMenuItem9, "ToolStripMenuItem9")
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        '
        'ToolStripSeparator27
        '
        Me.ToolStripSeparator27.Name = "ToolStripSeparator27"
        resources.ApplyResources(Me.ToolStripSeparator27, "ToolStripSeparator27")
        '
        'RisposToolStripMenuItem
        '
        resources.ApplyResources(Me.RisposToolStripMenuItem, "RisposToolStripMenuItem")
        Me.RisposToolStripMenuItem.Name = "RisposToolStripMenuItem"
        '
        'RispostaNodoToolStripMenuItem
        '
        Me.RispostaNodoToolStripMenuItem.Name = "RispostaNodoToolStripMenuItem"
        resources.ApplyResources(Me.RispostaNodoToolStripMenuItem, "RispostaNodoToolStripMenuItem")
        '
        'AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem3
        '
        Me.AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem3.Name = "AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem3"
        resources.ApplyResources(Me.AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem3, "AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem3")
        '
        'ContextMenuStripFloor
        '
        Me.ContextMenuStripFloor.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ContextMenuStripFloor.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem11, Me.RigidoCompostoToolStripMenuItem, Me.ToolStripMenuItem12, Me.ToolStripMenuItem13, Me.AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem4})
        Me.ContextMenuStripFloor.Name = "ContextMenuStripPanel"
        resources.ApplyResources(Me.ContextMenuStripFloor, "ContextMenuStripFloor")
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        resources.ApplyResources(Me.ToolStripMenuItem11, "ToolStripMenuItem11")
        Me.ToolStripMenuItem11.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        '
        'RigidoCompostoToolStripMenuItem
        '
        resources.ApplyResources(Me.RigidoCompostoToolStripMenuItem, "RigidoCompostoToolStripMenuItem")
        Me.RigidoCompostoToolStripMenuItem.Name = "RigidoCompostoToolStripMenuItem"
        '
        'ToolStripMenuItem12
        '
        resources.ApplyResources(Me.ToolStripMenuItem12, "ToolStripMenuItem12")
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        '
        'ToolStripMenuItem13
        '
        resources.ApplyResources(Me.ToolStripMenuItem13, "ToolStripMenuItem13")
        Me.ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        '
        'AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem4
        '
        Me.AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem4.Name = "AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem4"
        resources.ApplyResources(Me.AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem4, "AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem4")
        '
        'ContextMenuStripGRestraint
        '
        Me.ContextMenuStripGRestraint.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ContextMenuStripGRestraint.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem15, Me.ToolStripMenuItem16, Me.ToolStripSeparator37, Me.RispostaDellaTraveDiFondazioneToolStripMenuItem, Me.AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem1})
        Me.ContextMenuStripGRestraint.Name = "ContextMenuStripPanel"
        resources.ApplyResources(Me.ContextMenuStripGRestraint, "ContextMenuStripGRestraint")
        '
        'ToolStripMenuItem15
        '
        Me.ToolStripMenuItem15.BackColor = System.Drawing.SystemColors.ButtonFace
        resources.ApplyResources(Me.ToolStripMenuItem15, "ToolStripMenuItem15")
        Me.ToolStripMenuItem15.Name = "ToolStripMenuItem15"
        '
        'ToolStripMenuItem16
        '
        resources.ApplyResources(Me.ToolStripMenuItem16, "ToolStripMenuItem16")
        Me.ToolStripMenuItem16.Name = "ToolStripMenuItem16"
        '
        'ToolStripSeparator37
        '
        Me.ToolStripSeparator37.Name = "ToolStripSeparator37"
        resources.ApplyResources(Me.ToolStripSeparator37, "ToolStripSeparator37")
        '
        'RispostaDellaTraveDiFondazioneToolStripMenuItem
        '
        resources.ApplyResources(Me.RispostaDellaTraveDiFondazioneToolStripMenuItem, "RispostaDellaTraveDiFondazioneToolStripMenuItem")
        Me.RispostaDellaTraveDiFondazioneToolStripMenuItem.Name = "RispostaDellaTraveDiFondazioneToolStripMenuItem"
        '
        'AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem1
        '
        Me.AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem1.Name = "AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem1"
        resources.ApplyResources(Me.AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem1, "AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem1")
        '
        'ContextMenuStripLineLoad
        '
        Me.ContextMenuStripLineLoad.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ContextMenuStripLineLoad.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem17, Me.ToolStripMenuItem18, Me.VisualizzaCarichiToolStripMenuItem1})
        Me.ContextMenuStripLineLoad.Name = "ContextMenuStripPanel"
        resources.ApplyResources(Me.ContextMenuStripLineLoad, "ContextMenuStripLineLoad")
        '
        'ToolStripMenuItem17
        '
        Me.ToolStripMenuItem17.BackColor = System.Drawing.SystemColors.ButtonFace
        resources.ApplyResources(Me.ToolStripMenuItem17, "ToolStripMenuItem17")
        Me.ToolStripMenuItem17.Name = "ToolStripMenuItem17"
        '
        'ToolStripMenuItem18
        '
        resources.ApplyResources(Me.ToolStripMenuItem18, "ToolStripMenuItem18")
        Me.ToolStripMenuItem18.Name = "ToolStripMenuItem18"
        '
        'VisualizzaCarichiToolStripMenuItem1
        '
        resources.ApplyResources(Me.VisualizzaCarichiToolStripMenuItem1, "VisualizzaCarichiToolStripMenuItem1")
        Me.VisualizzaCarichiToolStripMenuItem1.Name = "VisualizzaCarichiToolStripMenuItem1"
        '
        'ContextMenuStripDefault
        '
        Me.ContextMenuStripDefault.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ContextMenuStripDefault.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SalvaModelloToolStripMenuItem, Me.ToolStripSeparator38, Me.EditorDiImpalcatoToolStripMenuItem, Me.EditorDiPareteToolStripMenuItem, Me.ToolStripSeparator34, Me.OpzioniDiVisualizzazioneToolStripMenuItem})
        Me.ContextMenuStripDefault.Name = "ContextMenuStripPanel"
        resources.ApplyResources(Me.ContextMenuStripDefault, "ContextMenuStripDefault")
        '
        'SalvaModelloToolStripMenuItem
        '
        Me.SalvaModelloToolStripMenuItem.Name = "SalvaModelloToolStripMenuItem"
        resources.ApplyResources(Me.SalvaModelloToolStripMenuItem, "SalvaModelloToolStripMenuItem")
        '
        'ToolStripSeparator38
        '
        Me.ToolStripSeparator38.Name = "ToolStripSeparator38"
        resources.ApplyResources(Me.ToolStripSeparator38, "ToolStripSeparator38")
        '
        'EditorDiImpalcatoToolStripMenuItem
        '
        resources.ApplyResources(Me.EditorDiImpalcatoToolStripMenuItem, "EditorDiImpalcatoToolStripMenuItem")
        Me.EditorDiImpalcatoToolStripMenuItem.Name = "EditorDiImpalcatoToolStripMenuItem"
        '
        'EditorDiPareteToolStripMenuItem
        '
        resources.ApplyResources(Me.EditorDiPareteToolStripMenuItem, "EditorDiPareteToolStripMenuItem")
        Me.EditorDiPareteToolStripMenuItem.Name = "EditorDiPareteToolStripMenuItem"
        '
        'ToolStripSeparator34
        '
        Me.ToolStripSeparator34.Name = "ToolStripSeparator34"
        resources.ApplyResources(Me.ToolStripSeparator34, "ToolStripSeparator34")
        '
        'OpzioniDiVisualizzazioneToolStripMenuItem
        '
        Me.OpzioniDiVisualizzazioneToolStripMenuItem.Name = "OpzioniDiVisualizzazioneToolStripMenuItem"
        resources.ApplyResources(Me.OpzioniDiVisualizzazioneToolStripMenuItem, "OpzioniDiVisualizzazioneToolStripMenuItem")
        '
        'tmrDongle
        '
        Me.tmrDongle.Interval = 10000
        '
        'OpenFileDialog2
        '
        Me.OpenFileDialog2.FileName = "OpenFileDialog2"
        '
        'tmrAutoView
        '
        Me.tmrAutoView.Interval = 1000
        '
        'NotifyIcon1
        '
        resources.ApplyResources(Me.NotifyIcon1, "NotifyIcon1")
        '
        'ContextMenuUpdates
        '
        Me.ContextMenuUpdates.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ContextMenuUpdates.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AttivaLaRicercaAutomaticaDegliAggiornamentiAllavvioDi3DMacroToolStripMenuItem, Me.InstallaGliAggiornamentiDi3DMacroToolStripMenuItem})
        Me.ContextMenuUpdates.Name = "ContextMenuUpdates"
        resources.ApplyResources(Me.ContextMenuUpdates, "ContextMenuUpdates")
        '
        'AttivaLaRicercaAutomaticaDegliAggiornamentiAllavvioDi3DMacroToolStripMenuItem
        '
        resources.ApplyResources(Me.AttivaLaRicercaAutomaticaDegliAggiornamentiAllavvioDi3DMacroToolStripMenuItem, "AttivaLaRicercaAutomaticaDegliAggiornamentiAllavvioDi3DMacroToolStripMenuItem")
        Me.AttivaLaRicercaAutomaticaDegliAggiornamentiAllavvioDi3DMacroToolStripMenuItem.Name = "AttivaLaRicercaAutomaticaDegliAggiornamentiAllavvioDi3DMacroToolStripMenuItem"
        '
        'InstallaGliAggiornamentiDi3DMacroToolStripMenuItem
        '
        resources.ApplyResources(Me.InstallaGliAggiornamentiDi3DMacroToolStripMenuItem, "InstallaGliAggiornamentiDi3DMacroToolStripMenuItem")
        Me.InstallaGliAggiornamentiDi3DMacroToolStripMenuItem.Name = "InstallaGliAggiornamentiDi3DMacroToolStripMenuItem"
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        resources.ApplyResources(Me.ImageList1, "ImageList1")
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'TimerUpdates
        '
        Me.TimerUpdates.Interval = 600000
        '
        'ContextMenuStripSnap3D
        '
        Me.ContextMenuStripSnap3D.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ContextMenuStripSnap3D.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InserisciLineaDiRiferimentoToolStripMenuItem, Me.OffsetLineaDiRiferimentoToolStripMenuItem, Me.EliminaLineaDiRiferimentoToolStripMenuItem})
        Me.ContextMenuStripSnap3D.Name = "ContextMenuStripSnap3D"
        resources.ApplyResources(Me.ContextMenuStripSnap3D, "ContextMenuStripSnap3D")
        '
        'InserisciLineaDiRiferimentoToolStripMenuItem
        '
        Me.InserisciLineaDiRiferimentoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OrizzontaleToolStripMenuItem, Me.VerticaleToolStripMenuItem, Me.ToolStripSeparator54, Me.EntrambeToolStripMenuItem})
        resources.ApplyResources(Me.InserisciLineaDiRiferimentoToolStripMenuItem, "InserisciLineaDiRiferimentoToolStripMenuItem")
        Me.InserisciLineaDiRiferimentoToolStripMenuItem.Name = "InserisciLineaDiRiferimentoToolStripMenuItem"
        '
        'OrizzontaleToolStripMenuItem
        '
        Me.OrizzontaleToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBox6})
        resources.ApplyResources(Me.OrizzontaleToolStripMenuItem, "OrizzontaleToolStripMenuItem")
        Me.OrizzontaleToolStripMenuItem.Name = "OrizzontaleToolStripMenuItem"
        '
        'ToolStripTextBox6
        '
        resources.ApplyResources(Me.ToolStripTextBox6, "ToolStripTextBox6")
        Me.ToolStripTextBox6.Name = "ToolStripTextBox6"
        '
        'VerticaleToolStripMenuItem
        '
        resources.ApplyResources(Me.VerticaleToolStripMenuItem, "VerticaleToolStripMenuItem")
        Me.VerticaleToolStripMenuItem.Name = "VerticaleToolStripMenuItem"
        '
        'ToolStripSeparator54
        '
        Me.ToolStripSeparator54.Name = "ToolStripSeparator54"
        resources.ApplyResources(Me.ToolStripSeparator54, "ToolStripSeparator54")
        '
        'EntrambeToolStripMenuItem
        '
        resources.ApplyResources(Me.EntrambeToolStripMenuItem, "EntrambeToolStripMenuItem")
        Me.EntrambeToolStripMenuItem.Name = "EntrambeToolStripMenuItem"
        '
        'OffsetLineaDiRiferimentoToolStripMenuItem
        '
        resources.ApplyResources(Me.OffsetLineaDiRiferimentoToolStripMenuItem, "OffsetLineaDiRiferimentoToolStripMenuItem")
        Me.OffsetLineaDiRiferimentoToolStripMenuItem.Name = "OffsetLineaDiRiferimentoToolStripMenuItem"
        '
        'EliminaLineaDiRiferimentoToolStripMenuItem
        '
        resources.ApplyResources(Me.EliminaLineaDiRiferimentoToolStripMenuItem, "EliminaLineaDiRiferimentoToolStripMenuItem")
        Me.EliminaLineaDiRiferimentoToolStripMenuItem.Name = "EliminaLineaDiRiferimentoToolStripMenuItem"
        '
        'ContextMenuStripBody
        '
        Me.ContextMenuStripBody.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ContextMenuStripBody.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RigidoToolStripMenuItem, Me.PareteToolStripMenuItem2, Me.SelezionaPareteToolStripMenuItem2, Me.EditaFormatoToolStripMenuItem2, Me.ToolStripMenuItem47, Me.ToolStripSeparator55, Me.ImpostaNodoDiControlloToolStripMenuItem2, Me.ToolStripSeparator56, Me.RispostaDellelementoSelezionatoToolStripMenuItem2, Me.InfoToolStripMenuItem, Me.AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem})
        Me.ContextMenuStripBody.Name = "ContextMenuStripPanel"
        resources.ApplyResources(Me.ContextMenuStripBody, "ContextMenuStripBody")
        '
        'RigidoToolStripMenuItem
        '
        Me.RigidoToolStripMenuItem.BackColor = System.Drawing.SystemColors.ButtonFace
        resources.ApplyResources(Me.RigidoToolStripMenuItem, "RigidoToolStripMenuItem")
        Me.RigidoToolStripMenuItem.Name = "RigidoToolStripMenuItem"
        '
        'PareteToolStripMenuItem2
        '
        resources.ApplyResources(Me.PareteToolStripMenuItem2, "PareteToolStripMenuItem2")
        Me.PareteToolStripMenuItem2.Name = "PareteToolStripMenuItem2"
        '
        'SelezionaPareteToolStripMenuItem2
        '
        resources.ApplyResources(Me.SelezionaPareteToolStripMenuItem2, "SelezionaPareteToolStripMenuItem2")
        Me.SelezionaPareteToolStripMenuItem2.Name = "SelezionaPareteToolStripMenuItem2"
        '
        'EditaFormatoToolStripMenuItem2
        '
        resources.ApplyResources(Me.EditaFormatoToolStripMenuItem2, "EditaFormatoToolStripMenuItem2")
        Me.EditaFormatoToolStripMenuItem2.Name = "EditaFormatoToolStripMenuItem2"
        '
        'ToolStripMenuItem47
        '
        Me.ToolStripMenuItem47.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem48, Me.ToolStripMenuItem49, Me.ToolStripMenuItem50, Me.ToolStripMenuItem51, Me.ToolStripMenuItem52})
        resources.ApplyResources(Me.ToolStripMenuItem47, "ToolStripMenuItem47")
        Me.ToolStripMenuItem47.Name = "ToolStripMenuItem47"
        '
        'ToolStripMenuItem48
        '
        Me.ToolStripMenuItem48.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBox7})
        Me.ToolStripMenuItem48.Name = "ToolStripMenuItem48"
        resources.ApplyResources(Me.ToolStripMenuItem48, "ToolStripMenuItem48")
        '
        'ToolStripTextBox7
        '
        resources.ApplyResources(Me.ToolStripTextBox7, "ToolStripTextBox7")
        Me.ToolStripTextBox7.Name = "ToolStripTextBox7"
        '
        'ToolStripMenuItem49
        '
        Me.ToolStripMenuItem49.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBox8})
        Me.ToolStripMenuItem49.Name = "ToolStripMenuItem49"
        resources.ApplyResources(Me.ToolStripMenuItem49, "ToolStripMenuItem49")
        '
        'ToolStripTextBox8
        '
        resources.ApplyResources(Me.ToolStripTextBox8, "ToolStripTextBox8")
        Me.ToolStripTextBox8.Name = "ToolStripTextBox8"
        '
        'ToolStripMenuItem50
        '
        Me.ToolStripMenuItem50.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBox9})
        Me.ToolStripMenuItem50.Name = "ToolStripMenuItem50"
        resources.ApplyResources(Me.ToolStripMenuItem50, "ToolStripMenuItem50")
        '
        'ToolStripTextBox9
        '
        resources.ApplyResources(Me.ToolStripTextBox9, "ToolStripTextBox9")
        Me.ToolStripTextBox9.Name = "ToolStripTextBox9"
        '
        'ToolStripMenuItem51
        '
        Me.ToolStripMenuItem51.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripTextBox10})
        Me.ToolStripMenuItem51.Name = "ToolStripMenuItem51"
        resources.ApplyResources(Me.ToolStripMenuItem51, "ToolStripMenuItem51")
        '
        'ToolStripTextBox10
        '
        resources.ApplyResources(Me.ToolStripTextBox10, "ToolStripTextBox10")
        Me.ToolStripTextBox10.Name = "ToolStripTextBox10"
        '
        'ToolStripMenuItem52
        '
        Me.ToolStripMenuItem52.Name = "ToolStripMenuItem52"
        resources.ApplyResources(Me.ToolStripMenuItem52, "ToolStripMenuItem52")
        '
        'ToolStripSeparator55
        '
        Me.ToolStripSeparator55.Name = "ToolStripSeparator55"
        resources.ApplyResources(Me.ToolStripSeparator55, "ToolStripSeparator55")
        '
        'ImpostaNodoDiControlloToolStripMenuItem2
        '
        resources.ApplyResources(Me.ImpostaNodoDiControlloToolStripMenuItem2, "ImpostaNodoDiControlloToolStripMenuItem2")
        Me.ImpostaNodoDiControlloToolStripMenuItem2.Name = "ImpostaNodoDiControlloToolStripMenuItem2"
        '
        'ToolStripSeparator56
        '
        Me.ToolStripSeparator56.Name = "ToolStripSeparator56"
        resources.ApplyResources(Me.ToolStripSeparator56, "ToolStripSeparator56")
        '
        'RispostaDellelementoSelezionatoToolStripMenuItem2
        '
        resources.ApplyResources(Me.RispostaDellelementoSelezionatoToolStripMenuItem2, "RispostaDellelementoSelezionatoToolStripMenuItem2")
        Me.RispostaDellelementoSelezionatoToolStripMenuItem2.Name = "RispostaDellelementoSelezionatoToolStripMenuItem2"
        '
        'InfoToolStripMenuItem
        '
        Me.InfoToolStripMenuItem.Name = "InfoToolStripMenuItem"
        resources.ApplyResources(Me.InfoToolStripMenuItem, "InfoToolStripMenuItem")
        '
        'AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem
        '
        Me.AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem.Name = "AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem"
        resources.ApplyResources(Me.AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem, "AggiungiGliElementiSelezionatiAlGruppoToolStripMenuItem")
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
        Me.Panel3.Controls.Add(Me.MinimizeButton)
        Me.Panel3.Controls.Add(Me.MaximizeButton)
        Me.Panel3.Controls.Add(Me.CloseButton)
        Me.Panel3.Controls.Add(Me.MessagePictureBox)
        Me.Panel3.Controls.Add(Me.TitleBox)
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Name = "Panel3"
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
        'TitleBox
        '
        resources.ApplyResources(Me.TitleBox, "TitleBox")
        Me.TitleBox.Name = "TitleBox"
        '
        'SplitContainer6
        '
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
        Me.SplitContainer6.Panel2.Controls.Add(Me.StatusStrip1)
        Me.SplitContainer6.Panel2.Controls.Add(Me.StatusStrip2)
        Me.SplitContainer6.Panel2.Controls.Add(Me.Grid)
        '
        'StatusStrip2
        '
        resources.ApplyResources(Me.StatusStrip2, "StatusStrip2")
        Me.StatusStrip2.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.StatusStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel9, Me.ToolStripStatusLabel5, Me.ToolStripStatusLabel3, Me.ToolStripStatusLabel4, Me.ToolStripDropDownButton1})
        Me.StatusStrip2.Name = "StatusStrip2"
        Me.StatusStrip2.SizingGrip = False
        '
        'ToolStripStatusLabel9
        '
        resources.ApplyResources(Me.ToolStripStatusLabel9, "ToolStripStatusLabel9")
        Me.ToolStripStatusLabel9.Name = "ToolStripStatusLabel9"
        '
        'ToolStripStatusLabel5
        '
        resources.ApplyResources(Me.ToolStripStatusLabel5, "ToolStripStatusLabel5")
        Me.ToolStripStatusLabel5.IsLink = True
        Me.ToolStripStatusLabel5.Name = "ToolStripStatusLabel5"
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.ToolStripStatusLabel3, "ToolStripStatusLabel3")
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        '
        'ToolStripStatusLabel4
        '
        Me.ToolStripStatusLabel4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        resources.ApplyResources(Me.ToolStripStatusLabel4, "ToolStripStatusLabel4")
        Me.ToolStripStatusLabel4.IsLink = True
        Me.ToolStripStatusLabel4.Name = "ToolStripStatusLabel4"
        '
        'ToolStripDropDownButton1
        '
        resources.ApplyResources(Me.ToolStripDropDownButton1, "ToolStripDropDownButton1")
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        '
        'Grid
        '
        resources.ApplyResources(Me.Grid, "Grid")
        Me.Grid.Name = "Grid"
        Me.Grid.TabStop = False
        '
        'SaveFileDialogExcelExport
        '
        Me.SaveFileDialogExcelExport.FileName = "Tabs_24.25.26"
        resources.ApplyResources(Me.SaveFileDialogExcelExport, "SaveFileDialogExcelExport")
        Me.SaveFileDialogExcelExport.FilterIndex = 0
        '
        'MainForm
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.SplitContainer6)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "MainForm"
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.RightToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.RightToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.SplitContainerMain.Panel1.ResumeLayout(False)
        Me.SplitContainerMain.Panel2.ResumeLayout(False)
        CType(Me.SplitContainerMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerMain.ResumeLayout(False)
        Me.SplitContainerLeft.Panel1.ResumeLayout(False)
        CType(Me.SplitContainerLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerLeft.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ToolStrip16.ResumeLayout(False)
        Me.ToolStrip16.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.SplitContainerMainRight.Panel1.ResumeLayout(False)
        Me.SplitContainerMainRight.Panel2.ResumeLayout(False)
        CType(Me.SplitContainerMainRight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerMainRight.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainerView.Panel1.ResumeLayout(False)
        Me.SplitContainerView.Panel2.ResumeLayout(False)
        CType(Me.SplitContainerView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerView.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxPassiveView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip15.ResumeLayout(False)
        Me.ToolStrip15.PerformLayout()
        Me.ToolStrip14.ResumeLayout(False)
        Me.ToolStrip14.PerformLayout()
        Me.PanelDragProps.ResumeLayout(False)
        Me.PanelDragProps.PerformLayout()
        Me.ToolStrip12.ResumeLayout(False)
        Me.ToolStrip12.PerformLayout()
        Me.PanelDragTree.ResumeLayout(False)
        Me.PanelDragTree.PerformLayout()
        Me.ToolStrip11.ResumeLayout(False)
        Me.ToolStrip11.PerformLayout()
        Me.ToolStrip9.ResumeLayout(False)
        Me.ToolStrip9.PerformLayout()
        Me.SplitContainerRight.Panel1.ResumeLayout(False)
        Me.SplitContainerRight.Panel1.PerformLayout()
        Me.SplitContainerRight.Panel2.ResumeLayout(False)
        Me.SplitContainerRight.Panel2.PerformLayout()
        CType(Me.SplitContainerRight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerRight.ResumeLayout(False)
        Me.SplitContainerTree.Panel1.ResumeLayout(False)
        Me.SplitContainerTree.Panel2.ResumeLayout(False)
        Me.SplitContainerTree.Panel2.PerformLayout()
        CType(Me.SplitContainerTree, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerTree.ResumeLayout(False)
        Me.ToolStrip10.ResumeLayout(False)
        Me.ToolStrip10.PerformLayout()
        Me.ToolStrip7.ResumeLayout(False)
        Me.ToolStrip7.PerformLayout()
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabProperties.ResumeLayout(False)
        Me.TabProperties.PerformLayout()
        Me.ToolStrip6.ResumeLayout(False)
        Me.ToolStrip6.PerformLayout()
        Me.Response.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip5.ResumeLayout(False)
        Me.ToolStrip5.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ToolStrip4.ResumeLayout(False)
        Me.ToolStrip4.PerformLayout()
        Me.ToolStrip13.ResumeLayout(False)
        Me.ToolStrip13.PerformLayout()
        Me.ToolStrip8.ResumeLayout(False)
        Me.ToolStrip8.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ContextMenuStripPanel.ResumeLayout(False)
        Me.ContextMenuStripFrame.ResumeLayout(False)
        Me.ContextMenuStripFloor.ResumeLayout(False)
        Me.ContextMenuStripGRestraint.ResumeLayout(False)
        Me.ContextMenuStripLineLoad.ResumeLayout(False)
        Me.ContextMenuStripDefault.ResumeLayout(False)
        Me.ContextMenuUpdates.ResumeLayout(False)
        Me.ContextMenuStripSnap3D.ResumeLayout(False)
        Me.ContextMenuStripBody.ResumeLayout(False)
        Me.SplitContainer5.Panel1.ResumeLayout(False)
        Me.SplitContainer5.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer5.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.MessagePictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer6.Panel1.ResumeLayout(False)
        Me.SplitContainer6.Panel2.ResumeLayout(False)
        Me.SplitContainer6.Panel2.PerformLayout()
        CType(Me.SplitContainer6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer6.ResumeLayout(False)
        Me.StatusStrip2.ResumeLayout(False)
        Me.StatusStrip2.PerformLayout()
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
