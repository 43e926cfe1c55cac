' Sets up a geotechnical verification form. The constructor fills control captions from the
' language dictionary and then applies the theme. Prepare first checks that the regulation is
' ITA08 or ITA18, that at least one static analysis is executed or incomplete, and that a Geo
' third-party model exists. If any check fails, it shows a message and returns False. Otherwise it
' rebuilds the links between wall traces and line foundations, fills ListViewAnalisi with three
' groups of analyses, checks every item, sets which toolbar buttons are visible, and calls
' AggiornaRisultatiVerifiche.
Imports _3DMCore
Imports System.Text.RegularExpressions
Imports _3DMGeoCore
Imports lang3dm
Imports ThemeManagementUI

Partial Public Class frmGEO
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' The order matters: InitializeComponent must create the controls before InitDictionary
    ''' assigns their captions, and the theme is applied last so it also covers the localized
    ''' controls.
    ''' </summary>
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent().
        InitDictionary()

        'apply theme to controls
        ColorManagement.ApplyThemeToControl(Me, True, True)
    End Sub

    ''' <summary>
    ''' Each caption is looked up by form name, control name, the property "Text" and the section
    ''' "Controls". A dictionary key must match the control name exactly as written, including the
    ''' capital in C6bis.
    ''' </summary>
    Private Sub InitDictionary()
        ButtonDeseleziona.Text = Language.GetFromDictionary("frmGEO", "ButtonDeseleziona", "Text", "Controls")
        ButtonSelezionaNonSimiche.Text = Language.GetFromDictionary("frmGEO", "ButtonSelezionaNonSimiche", "Text", "Controls")
        ButtonSelezionaSismiche.Text = Language.GetFromDictionary("frmGEO", "ButtonSelezionaSismiche", "Text", "Controls")
        ButtonSelezionaTutto.Text = Language.GetFromDictionary("frmGEO", "ButtonSelezionaTutto", "Text", "Controls")
        c1.Text = Language.GetFromDictionary("frmGEO", "c1", "Text", "Controls")
        c10.Text = Language.GetFromDictionary("frmGEO", "c10", "Text", "Controls")
        c2.Text = Language.GetFromDictionary("frmGEO", "c2", "Text", "Controls")
        c3.Text = Language.GetFromDictionary("frmGEO", "c3", "Text", "Controls")
        c4.Text = Language.GetFromDictionary("frmGEO", "c4", "Text", "Controls")
        c5.Text = Language.GetFromDictionary("frmGEO", "c5", "Text", "Controls")
        c6.Text = Language.GetFromDictionary("frmGEO", "c6", "Text", "Controls")
        C6bis.Text = Language.GetFromDictionary("frmGEO", "C6bis", "Text", "Controls")
        c7.Text = Language.GetFromDictionary("frmGEO", "c7", "Text", "Controls")
        c8.Text = Language.GetFromDictionary("frmGEO", "c8", "Text", "Controls")
        c9.Text = Language.GetFromDictionary("frmGEO", "c9", "Text", "Controls")
        ColumnHeader1.Text = Language.GetFromDictionary("frmGEO", "ColumnHeader1", "Text", "Controls")
        ColumnHeader10.Text = Language.GetFromDictionary("frmGEO", "ColumnHeader10", "Text", "Controls")
        ColumnHeader17.Text = Language.GetFromDictionary("frmGEO", "ColumnHeader17", "Text", "Controls")
        ColumnHeader18.Text = Language.GetFromDictionary("frmGEO", "ColumnHeader18", "Text", "Controls")
        ColumnHeader2.Text = Language.GetFromDictionary("frmGEO", "ColumnHeader2", "Text", "Controls")
        ColumnHeader3.Text = Language.GetFromDictionary("frmGEO", "ColumnHeader3", "Text", "Controls")
        ColumnHeader4.Text = Language.GetFromDictionary("frmGEO", "ColumnHeader4", "Text", "Controls")
        ColumnHeader5.Text = Language.GetFromDictionary("frmGEO", "ColumnHeader5", "Text", "Controls")
        ColumnHeader6.Text = Language.GetFromDictionary("frmGEO", "ColumnHeader6", "Text", "Controls")
        ColumnHeader7.Text = Language.GetFromDictionary("frmGEO", "ColumnHeader7", "Text", "Controls")
        ColumnHeader9.Text = Language.GetFromDictionary("frmGEO", "ColumnHeader9", "Text", "Controls")
        d1.Text = Language.GetFromDictionary("frmGEO", "d1", "Text", "Controls")
        d2.Text = Language.GetFromDictionary("frmGEO", "d2", "Text", "Controls")
        d3.Text = Language.GetFromDictionary("frmGEO", "d3", "Text", "Controls")
        d4.Text = Language.GetFromDictionary("frmGEO", "d4", "Text", "Controls")
        d5.Text = Language.GetFromDictionary("frmGEO", "d5", "Text", "Controls")
        d6.Text = Language.GetFromDictionary("frmGEO", "d6", "Text", "Controls")
        d7.Text = Language.GetFromDictionary("frmGEO", "d7", "Text", "Controls")
        d8.Text = Language.GetFromDictionary("frmGEO", "d8", "Text", "Controls")
        GroupBox3.Text = Language.GetFromDictionary("frmGEO", "GroupBox3", "Text", "Controls")
        Label1.Text = Language.GetFromDictionary("frmGEO", "Label1", "Text", "Controls")
        Label3.Text = Language.GetFromDictionary("frmGEO", "Label3", "Text", "Controls")
        Label4.Text = Language.GetFromDictionary("frmGEO", "Label4", "Text", "Controls")
        Label5.Text = Language.GetFromDictionary("frmGEO", "Label5", "Text", "Controls")
        Label6.Text = Language.GetFromDictionary("frmGEO", "Label6", "Text", "Controls")
        Label7.Text = Language.GetFromDictionary("frmGEO", "Label7", "Text", "Controls")
        Label8.Text = Language.GetFromDictionary("frmGEO", "Label8", "Text", "Controls")
        TabPage0.Text = Language.GetFromDictionary("frmGEO", "TabPage0", "Text", "Controls")
        TabPage1.Text = Language.GetFromDictionary("frmGEO", "TabPage1", "Text", "Controls")
        TabPage2.Text = Language.GetFromDictionary("frmGEO", "TabPage2", "Text", "Controls")
        TabPage3.Text = Language.GetFromDictionary("frmGEO", "TabPage3", "Text", "Controls")
        TabPageRiepilogo.Text = Language.GetFromDictionary("frmGEO", "TabPageRiepilogo", "Text", "Controls")
        ' The form's own caption uses the key "Text" in place of a control name.
        Me.Text = Language.GetFromDictionary("frmGEO", "Text", "Text", "Controls")
        ToolStripButton1.Text = Language.GetFromDictionary("frmGEO", "ToolStripButton1", "Text", "Controls")
        ToolStripButton4.Text = Language.GetFromDictionary("frmGEO", "ToolStripButton4", "Text", "Controls")
        ToolStripButton5.Text = Language.GetFromDictionary("frmGEO", "ToolStripButton5", "Text", "Controls")
        ToolStripButton6.Text = Language.GetFromDictionary("frmGEO", "ToolStripButton6", "Text", "Controls")
        ToolStripButton7.Text = Language.GetFromDictionary("frmGEO", "ToolStripButton7", "Text", "Controls")
        ToolStripLabel1.Text = Language.GetFromDictionary("frmGEO", "ToolStripLabel1", "Text", "Controls")
        tsbDettagli.Text = Language.GetFromDictionary("frmGEO", "tsbDettagli", "Text", "Controls")
        tsbFilter.Text = Language.GetFromDictionary("frmGEO", "tsbFilter", "Text", "Controls")
        tsbTensioni.Text = Language.GetFromDictionary("frmGEO", "tsbTensioni", "Text", "Controls")
        tStatus.Text = Language.GetFromDictionary("frmGEO", "tStatus", "Text", "Controls")
        VisualizzaLeVerificheEseguiteENonEseguiteToolStripMenuItem.Text = Language.GetFromDictionary("frmGEO", "VisualizzaLeVerificheEseguiteENonEseguiteToolStripMenuItem", "Text", "Controls")
        VisualizzaLeVerificheEseguiteToolStripMenuItem.Text = Language.GetFromDictionary("frmGEO", "VisualizzaLeVerificheEseguiteToolStripMenuItem", "Text", "Controls")
        VisualizzaLeVerificheNonEseguiteToolStripMenuItem.Text = Language.GetFromDictionary("frmGEO", "VisualizzaLeVerificheNonEseguiteToolStripMenuItem", "Text", "Controls")
        VisualizzaLeVerificheNonSoddisfatteToolStripMenuItem.Text = Language.GetFromDictionary("frmGEO", "VisualizzaLeVerificheNonSoddisfatteToolStripMenuItem", "Text", "Controls")
        VisualizzaLeVerificheSoddisfatteToolStripMenuItem.Text = Language.GetFromDictionary("frmGEO", "VisualizzaLeVerificheSoddisfatteToolStripMenuItem", "Text", "Controls")
    End Sub

    'setta le combinazioni disponibili e se posso modificare la regolamentazione

    Public Function Prepare(ByVal model As Model, ByVal f As LineFoundation)

        '3DMGEOUI-II
        If model.Regulations.RegulationCollection(model.CurrentRegulation).Type <> Regulation.RegulationType.ITA08 And model.Regulations.RegulationCollection(model.CurrentRegulation).Type <> Regulation.RegulationType.ITA18 Then
            ' Only NTC 2008 (ITA08) and NTC 2018 (ITA18) are accepted. Any other code shows a message
            ' and returns False before the form is touched.
            ShowMessage.ShowMsg((Language.GetFromDictionary("frmGEO", "frmGEO_Msg200")), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            ' Prepare declares no return type, so it returns Object. It holds the boxed Boolean
            ' False here and True on success.
            Prepare = False
            Exit Function
        End If

        ' Set to True at the first static analysis whose state is anExec or anIncomplete, and the
        ' loop stops there.
        Dim AUStaticPresenti As Boolean = False
        Me.SplitContainer0.Panel2Collapsed = True ' sembra spreco di energia ma con i disegni derivo dallo state

        'check della modalità di resistenze (Nominali o Caratteristiche)
        cgSleGeo.PrepareSeismicResistance()
        ' Each of the three verification controls prepares its seismic resistance mode. This runs
        ' before the analysis check below, so it also happens when Prepare goes on to return
        ' False.
        cgSluGeoA.PrepareSeismicResistance()
        cgSluGeoB.PrepareSeismicResistance()

        For Each a As AUStatic In model.Elements.AUStatics
            If a.CurrentState = Analysis.anExec Or a.CurrentState = Analysis.anIncomplete Then
                AUStaticPresenti = True
                Exit For
            End If
        Next
        ' With no executed or incomplete static analysis there is nothing to verify, so Prepare
        ' returns False. The regulation check and the resistance preparation have already run.
        If AUStaticPresenti = False Then
            ShowMessage.ShowMsg((Language.GetFromDictionary("frmGEO", "frmGEO_Msg001")), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            Prepare = False
            Exit Function
        End If

        'eliminiamo tutte le precedenti associazioni
        For Each w As Wall In model.Elements.Walls
            ' Every trace is reset to -1 first, so a trace that no line foundation points to ends
            ' this method with -1 rather than a stale foundation id.
            For Each t As Trace In w.Traces
                t.FoundationId = -1
            Next
        Next

        'eliminiamo e qui farò le associazioni
        For Each w As Wall In model.Elements.Walls
            For Each lf As LineFoundation In w.Elements.LineFoundations
                ' A line foundation with no trace is skipped. If two line foundations share one
                ' trace, the one visited last sets the id.
                If Not lf.Trace Is Nothing Then lf.Trace.FoundationId = lf.Id
            Next
        Next

        ' When f is Nothing, FoundationSelected keeps whatever value it already had.
        If Not f Is Nothing Then
            'VERY FORTUNATELY!!!!
            FoundationSelected = f
        End If

        ' The trace ids above have already been rewritten, so a missing Geo model returns False
        ' with those new links in place.
        modelGeo = model.thirdPartyModels.Find(_3DMCore.Model.ThirdPartyID.Geo)
        If modelGeo Is Nothing Then
            ShowMessage.ShowMsg((Language.GetFromDictionary("frmGEO", "frmGEO_Msg002")), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            Prepare = False
            Exit Function
        Else

            'mi riempio la misa ListView
            Dim item As ListViewItem

            'prendo gli AUStatic SLU.GEO, SLU.STR, e SLE.GEO
            For Each lc As AUStatic In model.Elements.AUStatics
                ' In VB `And` binds tighter than `Or`, so this means NotSeismic with SLUGeo, or
                ' NotSeismic with SLU. Both operators evaluate both sides, so LoadCombination is
                ' read for every analysis.
                If lc.AUAnalysisType = Analysis.AUAnalysisTypeEnum.NotSeismic And lc.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLUGeo Or lc.AUAnalysisType = Analysis.AUAnalysisTypeEnum.NotSeismic And lc.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLU Then
                    ' Only non-generated analyses are listed. One qualifies if its own state is
                    ' anExec or anIncomplete, or if both HasGenerated(False) and
                    ' GeneratedState(anExec, anIncomplete) return True. All of these are
                    ' evaluated, because And and Or do not short-circuit.
                    If lc.Generated = False And (lc.CurrentState = Analysis.anExec Or lc.CurrentState = Analysis.anIncomplete Or (lc.HasGenerated(False) And lc.GeneratedState(Analysis.anExec, Analysis.anIncomplete))) Then
                        item = New ListViewItem(lc.Name)
                        If lc.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLUGeo Then
                            ' The second column joins the limit-state label with the combination
                            ' number, for example "SLU.GEO, " followed by
                            ' GetCombinationNumberString. Any SLU combination that is not SLUGeo
                            ' gets "SLU.STR".
                            item.SubItems.Add("SLU.GEO, " & lc.GetCombinationNumberString)
                        Else
                            item.SubItems.Add("SLU.STR, " & lc.GetCombinationNumberString)
                        End If
                        ' Group 0 receives the non-seismic ultimate-state analyses, group 1 the
                        ' serviceability ones and group 2 the seismic ones. These groups must
                        ' already exist on the list view, or Groups.Item throws. The analysis
                        ' itself is kept in Tag.
                        item.Group = ListViewAnalisi.Groups.Item(0)
                        item.Tag = lc
                        ListViewAnalisi.Items.Add(item)
                    End If
                End If
            Next

            'FONDAZIONI A PLATEA: questi non li calcola!!!!
            For Each lc As AUStatic In model.Elements.AUStatics
                ' The three tests are independent, but a combination has a single type, so each
                ' analysis matches at most one of them. Unlike group 0, the item text comes from
                ' lc.ToString and there is no Generated filter.
                If lc.AUAnalysisType = Analysis.AUAnalysisTypeEnum.NotSeismic And lc.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLEFrequente Then
                    If lc.CurrentState = Analysis.anExec Or lc.CurrentState = Analysis.anIncomplete Then
                        item = New ListViewItem(lc.ToString)
                        item.SubItems.Add(Language.GetFromDictionary("frmGEO", "frmGEO_Msg003"))
                        item.Group = ListViewAnalisi.Groups.Item(1)
                        item.Tag = lc
                        ListViewAnalisi.Items.Add(item)
                    End If
                End If
                If lc.AUAnalysisType = Analysis.AUAnalysisTypeEnum.NotSeismic And lc.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLEQuasiPermanente Then
                    If lc.CurrentState = Analysis.anExec Or lc.CurrentState = Analysis.anIncomplete Then
                        item = New ListViewItem(lc.ToString)
                        item.SubItems.Add(Language.GetFromDictionary("frmGEO", "frmGEO_Msg004"))
                        item.Group = ListViewAnalisi.Groups.Item(1)
                        item.Tag = lc
                        ListViewAnalisi.Items.Add(item)
                    End If
                End If
                If lc.AUAnalysisType = Analysis.AUAnalysisTypeEnum.NotSeismic And lc.LoadCombination.CombinationType = LoadCombination.CombinationTypeEnum.SLERara Then
                    If lc.CurrentState = Analysis.anExec Or lc.CurrentState = Analysis.anIncomplete Then
                        item = New ListViewItem(lc.ToString)
                        ' The rare combination gets a fixed "SLE Rara" label. The frequent and
                        ' quasi-permanent labels come from the dictionary.
                        item.SubItems.Add("SLE Rara")
                        item.Group = ListViewAnalisi.Groups.Item(1)
                        item.Tag = lc
                        ListViewAnalisi.Items.Add(item)
                    End If
                End If

            Next


            'prendo gli AUStatic SLV
            For Each lc As AUStatic In model.Elements.AUStatics
                ' Seismic or dynamic analyses are listed on their own state alone, with no
                ' Generated or generated-state test.
                If lc.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic Then

                    If (lc.CurrentState = Analysis.anExec) Or (lc.CurrentState = Analysis.anIncomplete) Then
                        item = New ListViewItem(lc.ToString)
                        ' The description is the dictionary prefix followed by the direction name,
                        ' a space and the shape name.
                        item.SubItems.Add(Language.GetFromDictionary("frmGEO", "frmGEO_Msg005") + lc.DirectionName + " " + lc.ShapeName)
                        item.Group = ListViewAnalisi.Groups.Item(2)
                        item.Tag = lc
                        ListViewAnalisi.Items.Add(item)
                    End If
                End If
            Next

            Dim j As Integer
            'tutte le colonne prendono la dimensione del testo
            j = ListViewAnalisi.Columns.Count - 1
            For i As Integer = 0 To j
                ' In a WinForms ListView, a width of -2 sizes a column to fit its header text.
                ListViewAnalisi.Columns.Item(i).Width = -2
            Next

            'check all items
            For Each lvi As ListViewItem In ListViewAnalisi.Items
                ' Every listed analysis starts checked, and this happens before
                ' AggiornaRisultatiVerifiche, so that call finds every item checked.
                lvi.Checked = True
            Next

            ' After a successful Prepare, buttons 1 and 2 are shown and buttons 3 and 4 are
            ' hidden.
            ToolStripButton2.Visible = True
            ToolStripButton3.Visible = False
            ToolStripButton1.Visible = True
            ToolStripButton4.Visible = False

            AggiornaRisultatiVerifiche()

            Prepare = True
        End If
    End Function


    'CREO I CONTROLLI

    Dim ListViewCapacitaPortanteDefault As New ListView
    ''' <summary>
    ''' Like the list view declared just above, these two are created by field initializers when the
    ''' form is constructed, before the constructor body runs.
    ''' </summary>
    Dim ListViewScorrimentoDefault As New ListView
    Dim ListViewCedimentiDefault As New ListView

    ''' <summary>
    ''' The view starts at scale 1 with every origin and pan offset at zero.
    ''' </summary>
    Dim ScaleFactor As Single = 1
    Dim PanOriginX As Single = 0
    Dim PanOriginY As Single = 0
    Dim PanX As Single = 0
    Dim PanY As Single = 0

    ''' <summary>
    ''' Three fixed colors: green, red and black.
    ''' </summary>
    Dim VerificaOk As Color = Drawing.Color.Green
    Dim VerificaNo As Color = Drawing.Color.Red
    Dim VerificaDel As Color = Drawing.Color.Black

End Class
