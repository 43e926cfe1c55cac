' Edits the settlement parameters of a soil object for whichever of three calculation methods
' modelGeo.CalcoloCedCND selects. The constructor copies the caller's Terreno into TerrenoTemp,
' and every control writes only into that copy. The copy reaches the original only when the
' confirm button passes validation. prepare sets up the unit controls and shows the panel for the
' active method. Each change handler writes one value, calls AggiornaParametri, then AggiornaUI to
' refresh derived or locked fields, while the suspendevents flag silences those handlers whenever
' the code itself is filling controls.
Imports _3DMCore
Imports _3DMGeoCore
Imports BaseLyr
Imports lang3dm
Imports ThemeManagementUI

Public Class frmParametri_CND_SLE_Terreno

    ''' <summary>
    ''' Working copy bound to the controls; discarded if the form is closed with the cancel button.
    ''' </summary>
    Private TerrenoTemp As Terreno
    ''' <summary>
    ''' The caller's object; it is written only in Button1_Click, through CopyFrom.
    ''' </summary>
    Private Terreno As Terreno

    ''' <summary>
    ''' While True, every ValueChanged/CheckedChanged handler returns at once, so values the code
    ''' assigns are not fed back into TerrenoTemp and AggiornaUI is not re-entered.
    ''' </summary>
    Private suspendevents As Boolean 'Indica se gli eventi devono essere processati

    ''' <summary>
    ''' suspendevents is raised before InitializeComponent so events fired while controls are built
    ''' or filled are ignored; prepare clears it when it finishes.
    ''' </summary>
    Public Sub New(ByRef terreno_ As Terreno)
        ' Chiamata richiesta dalla finestra di progettazione.
        suspendevents = True
        InitializeComponent()
        InitDictionary()

        'Copie temporanee su cui lavorare
        Me.Terreno = terreno_
        ' The copy is built from the original's name, Model and modelGeo, then CopyFrom fills in
        ' the rest, so edits stay off the original until confirmation.
        Me.TerrenoTemp = New Terreno(Terreno.Name, Terreno.Model, Terreno.modelGeo)
        Me.TerrenoTemp.CopyFrom(Terreno)

        prepare()
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, False)
    End Sub

    Private Sub InitDictionary()
        ' Each caption is looked up by form name, control name and property; the window title uses
        ' the key "Text".
        Button1.Text = Language.GetFromDictionary("frmParametri_CND_SLE_Terreno", "Button1", "Text", "Controls")
        Button2.Text = Language.GetFromDictionary("frmParametri_CND_SLE_Terreno", "Button2", "Text", "Controls")
        cbCalcolaEu.Text = Language.GetFromDictionary("frmParametri_CND_SLE_Terreno", "cbCalcolaEu", "Text", "Controls")
        GroupBoxEdom.Text = Language.GetFromDictionary("frmParametri_CND_SLE_Terreno", "GroupBoxEdom", "Text", "Controls")
        GroupBoxPS.Text = Language.GetFromDictionary("frmParametri_CND_SLE_Terreno", "GroupBoxPS", "Text", "Controls")
        GroupBoxSB.Text = Language.GetFromDictionary("frmParametri_CND_SLE_Terreno", "GroupBoxSB", "Text", "Controls")
        Label10.Text = Language.GetFromDictionary("frmParametri_CND_SLE_Terreno", "Label10", "Text", "Controls")
        Label18.Text = Language.GetFromDictionary("frmParametri_CND_SLE_Terreno", "Label18", "Text", "Controls")
        Label2.Text = Language.GetFromDictionary("frmParametri_CND_SLE_Terreno", "Label2", "Text", "Controls")
        Label3.Text = Language.GetFromDictionary("frmParametri_CND_SLE_Terreno", "Label3", "Text", "Controls")
        Label5.Text = Language.GetFromDictionary("frmParametri_CND_SLE_Terreno", "Label5", "Text", "Controls")
        Label7.Text = Language.GetFromDictionary("frmParametri_CND_SLE_Terreno", "Label7", "Text", "Controls")
        Label8.Text = Language.GetFromDictionary("frmParametri_CND_SLE_Terreno", "Label8", "Text", "Controls")
        Label9.Text = Language.GetFromDictionary("frmParametri_CND_SLE_Terreno", "Label9", "Text", "Controls")
        Me.Text = Language.GetFromDictionary("frmParametri_CND_SLE_Terreno", "Text", "Text", "Controls")
    End Sub

    Private Sub prepare()
        suspendevents = True

        Dim keeper1 As UnitSet = TerrenoTemp.Model.UnitSets.Find("kgf", "m", "s")
        ' The force-per-surface inputs are shown in the kgf/cm/s unit set; ucA, ucR0 and ucRc are
        ' dimensionless and get no SetUnits call.
        Dim unitset1 As UnitSet = TerrenoTemp.Model.UnitSets.Find("kgf", "cm", "s")

        'Prepara i controlli di unità di misura
        ucEed1.Prepare(TerrenoTemp.Model, DimensionalFiguresLibrary.dfForcePerSurface, UnitsControl.ValidationType.Positive, 0, 1, Language.GetFromDictionary("frmParametri_CND_SLE_Terreno", "frmParametri_CND_SLE_Terreno_Msg001"), "", Nothing, Nothing, Nothing, Nothing, False)
        ' SetUnits is called after Prepare, which first binds the control to the model and
        ' dimension.
        ucEed1.SetUnits(unitset1)

        ucEed2.Prepare(TerrenoTemp.Model, DimensionalFiguresLibrary.dfForcePerSurface, UnitsControl.ValidationType.Positive, 0, 1, Language.GetFromDictionary("frmParametri_CND_SLE_Terreno", "frmParametri_CND_SLE_Terreno_Msg002"), "", Nothing, Nothing, Nothing, Nothing, False)
        ucEed2.SetUnits(unitset1)

        ucEu.Prepare(TerrenoTemp.Model, DimensionalFiguresLibrary.dfForcePerSurface, UnitsControl.ValidationType.Positive, 0, 1, Language.GetFromDictionary("frmParametri_CND_SLE_Terreno", "frmParametri_CND_SLE_Terreno_Msg003"), "", Nothing, Nothing, Nothing, Nothing, False)
        ucEu.SetUnits(unitset1)

        ' ucA is the only control validated as Interval instead of Positive, receiving the same 0
        ' and 1 arguments as the others.
        ucA.Prepare(TerrenoTemp.Model, DimensionalFiguresLibrary.dfPure, UnitsControl.ValidationType.Interval, 0, 1, Language.GetFromDictionary("frmParametri_CND_SLE_Terreno", "frmParametri_CND_SLE_Terreno_Msg004"), "", Nothing, Nothing, Nothing, Nothing, False)

        ucEed3.Prepare(TerrenoTemp.Model, DimensionalFiguresLibrary.dfForcePerSurface, UnitsControl.ValidationType.Positive, 0, 1, Language.GetFromDictionary("frmParametri_CND_SLE_Terreno", "frmParametri_CND_SLE_Terreno_Msg005"), "", Nothing, Nothing, Nothing, Nothing, False)
        ucEed3.SetUnits(unitset1)

        ucR0.Prepare(TerrenoTemp.Model, DimensionalFiguresLibrary.dfPure, UnitsControl.ValidationType.Positive, 0, 1, Language.GetFromDictionary("frmParametri_CND_SLE_Terreno", "frmParametri_CND_SLE_Terreno_Msg006"), "", Nothing, Nothing, Nothing, Nothing, False)

        ucRc.Prepare(TerrenoTemp.Model, DimensionalFiguresLibrary.dfPure, UnitsControl.ValidationType.Positive, 0, 1, Language.GetFromDictionary("frmParametri_CND_SLE_Terreno", "frmParametri_CND_SLE_Terreno_Msg007"), "", Nothing, Nothing, Nothing, Nothing, False)

        ' Each method shows only its own panel and enables only its own group box, and only that
        ' method's controls receive values from the copy.
        Select Case TerrenoTemp.modelGeo.CalcoloCedCND
            Case ModelGeo.CalcoloCedCNDEnum.Edometrico
                SplitContainer1.Panel1Collapsed = False
                SplitContainer1.Panel2Collapsed = True
                GroupBoxEdom.Enabled = True
                GroupBoxPS.Enabled = False
                GroupBoxSB.Enabled = False
                ucEed1.Assign(TerrenoTemp.Eed, True, 6)

            Case ModelGeo.CalcoloCedCNDEnum.SkemptonBjerrum
                SplitContainer1.Panel1Collapsed = True
                SplitContainer2.Panel1Collapsed = False
                SplitContainer2.Panel2Collapsed = True
                GroupBoxEdom.Enabled = False
                GroupBoxPS.Enabled = False
                GroupBoxSB.Enabled = True
                ucEed2.Assign(TerrenoTemp.Eed, True, 6)
                ucEu.Assign(TerrenoTemp.Eu, True, 6)
                ucA.Assign(TerrenoTemp.Askempton, True, 6)
                ' An Eu of zero is treated as not entered: the checkbox is forced on and CalcolaEu
                ' set, so AggiornaUI later shows Eu from the copy as a locked, computed value.
                If TerrenoTemp.Eu = 0 Then
                    Me.cbCalcolaEu.Checked = True
                    TerrenoTemp.CalcolaEu = True
                Else
                    Me.cbCalcolaEu.Checked = TerrenoTemp.CalcolaEu
                End If

            Case ModelGeo.CalcoloCedCNDEnum.PadfieldSharrock
                SplitContainer1.Panel1Collapsed = True
                SplitContainer2.Panel1Collapsed = True
                SplitContainer2.Panel2Collapsed = False
                GroupBoxEdom.Enabled = False
                GroupBoxPS.Enabled = True
                GroupBoxSB.Enabled = False

                ucEed3.Assign(TerrenoTemp.Eed, True, 6)
                ' PStype is used directly as the combo index, so the order of cPStype items must
                ' follow the PsTypeEnum values.
                cPStype.SelectedIndex = TerrenoTemp.PStype
                ucR0.Assign(TerrenoTemp.PSCedIniziale, True, 6)
                ucRc.Assign(TerrenoTemp.PSCedConsolidamento, True, 6)

        End Select

        ' Derived values are recomputed on the copy before AggiornaUI reads them back into the
        ' controls.
        TerrenoTemp.AggiornaParametri()

        AggiornaUI()
        suspendevents = False
    End Sub

    ''' <summary>
    ''' Pushes values that depend on the current options back into the controls and locks or unlocks
    ''' them; it suspends events itself so its own Assign calls do not trigger the handlers.
    ''' </summary>
    Private Sub AggiornaUI()
        suspendevents = True
        Select Case TerrenoTemp.modelGeo.CalcoloCedCND
            Case ModelGeo.CalcoloCedCNDEnum.SkemptonBjerrum
                ' With CalcolaEu on, the value in the copy is shown and the field is locked; with
                ' it off, the field is unlocked and keeps whatever was last shown.
                If TerrenoTemp.CalcolaEu = True Then
                    ucEu.Assign(TerrenoTemp.Eu, True, 6)
                    ucEu.SetReadOnly(True, False)
                Else
                    ucEu.SetReadOnly(False, False)
                End If

            Case ModelGeo.CalcoloCedCNDEnum.PadfieldSharrock
                ' The two clay presets overwrite both ratios in the copy, for example choosing
                ' PsArgillaNC sets 0.1 and 1; PsPersonalizzato only unlocks the fields, so the
                ' last preset values remain as a starting point.
                Select Case TerrenoTemp.PStype
                    Case Terreno.PsTypeEnum.PsArgillaSC
                        TerrenoTemp.PSCedIniziale = 0.6
                        TerrenoTemp.PSCedConsolidamento = 0.4
                        ucR0.Assign(TerrenoTemp.PSCedIniziale, True, 6)
                        ucR0.SetReadOnly(True, False)
                        ucRc.Assign(TerrenoTemp.PSCedConsolidamento, True, 6)
                        ucRc.SetReadOnly(True, False)
                    Case Terreno.PsTypeEnum.PsArgillaNC
                        TerrenoTemp.PSCedIniziale = 0.1
                        TerrenoTemp.PSCedConsolidamento = 1
                        ucR0.Assign(TerrenoTemp.PSCedIniziale, True, 6)
                        ucR0.SetReadOnly(True, False)
                        ucRc.Assign(TerrenoTemp.PSCedConsolidamento, True, 6)
                        ucRc.SetReadOnly(True, False)
                    Case Terreno.PsTypeEnum.PsPersonalizzato
                        ucR0.SetReadOnly(False, False)
                        ucRc.SetReadOnly(False, False)
                End Select
        End Select
        suspendevents = False
    End Sub

    ''' <summary>
    ''' Only the controls of the active method are checked, and the first invalid one returns False;
    ''' the hidden panels' controls are ignored.
    ''' </summary>
    Private Function DataValidate() As Boolean
        'Verifiche formali sui valori in input nel form
        Select Case TerrenoTemp.modelGeo.CalcoloCedCND
            Case ModelGeo.CalcoloCedCNDEnum.Edometrico
                If ucEed1.IsValid() = False Then Return False

            Case ModelGeo.CalcoloCedCNDEnum.PadfieldSharrock
                If ucEed3.IsValid() = False Then Return False

                If ucR0.IsValid() = False Then Return False

                If ucRc.IsValid() = False Then Return False

            Case ModelGeo.CalcoloCedCNDEnum.SkemptonBjerrum
                If ucEed2.IsValid() = False Then Return False

                If ucEu.IsValid() = False Then Return False

                If ucA.IsValid() = False Then Return False
        End Select

        Return True
    End Function

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        'Click sul bottone conferma

        If DataValidate() = True Then
            'Accetta Dati
            Terreno.CopyFrom(TerrenoTemp)

            ' Both buttons close the form with Dispose; after confirmation the original already
            ' holds the copied values.
            Me.Dispose()
        Else
            ' On invalid input a warning is shown and the form stays open with the user's edits
            ' intact.
            ShowMessage.ShowMsg(Language.GetFromDictionary("frmParametri_CND_SLE_Terreno", "frmParametri_CND_SLE_Terreno_Msg008"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        'Click sul bottone annulla
        Me.Dispose()
    End Sub

    Private Sub cbCalcolaEu_CheckedChanged(sender As Object, e As EventArgs) Handles cbCalcolaEu.CheckedChanged
        'Cambia il tipo di calcolo
        If suspendevents = True Then Return

        ' Unchecking unlocks ucEu in AggiornaUI; checking it lets the copy supply Eu, which
        ' AggiornaUI then shows read-only.
        TerrenoTemp.CalcolaEu = cbCalcolaEu.Checked
        TerrenoTemp.AggiornaParametri()

        AggiornaUI()
    End Sub

    ''' <summary>
    ''' ucEed1, ucEed2 and ucEed3 all write the same Eed property, one per method panel, so only the
    ''' visible one is edited.
    ''' </summary>
    Private Sub ucEed1_ValueChanged() Handles ucEed1.ValueChanged
        If suspendevents = True Then Return

        'Cambia valore del Modulo di elasticità edometrico
        TerrenoTemp.Eed = ucEed1.GetValue(0)
        TerrenoTemp.AggiornaParametri()

        AggiornaUI()
    End Sub

    Private Sub ucEed2_ValueChanged() Handles ucEed2.ValueChanged
        If suspendevents = True Then Return

        'Cambia valore del Modulo di elasticità edometrico
        TerrenoTemp.Eed = ucEed2.GetValue(0)
        TerrenoTemp.AggiornaParametri()

        AggiornaUI()
    End Sub

    Private Sub ucEed3_ValueChanged() Handles ucEed3.ValueChanged
        If suspendevents = True Then Return

        'Cambia valore del Modulo di elasticità edometrico
        TerrenoTemp.Eed = ucEed3.GetValue(0)
        TerrenoTemp.AggiornaParametri()

        AggiornaUI()
    End Sub

    ''' <summary>
    ''' The new soil type may replace both ratios, via the preset branches in AggiornaUI.
    ''' </summary>
    Private Sub cPStype_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cPStype.SelectedIndexChanged
        If suspendevents = True Then Return

        'Cambia il tipo di terreno
        TerrenoTemp.PStype = cPStype.SelectedIndex
        TerrenoTemp.AggiornaParametri()

        AggiornaUI()
    End Sub

    ''' <summary>
    ''' Edits arrive here only in PsPersonalizzato mode, because the presets leave ucR0 read-only.
    ''' </summary>
    Private Sub ucR0_ValueChanged() Handles ucR0.ValueChanged
        If suspendevents = True Then Return

        'Cambia valore del rapporto tra cedimento immediato ed edometrico
        TerrenoTemp.PSCedIniziale = ucR0.GetValue(0)
        TerrenoTemp.AggiornaParametri()

        AggiornaUI()
    End Sub

    ''' <summary>
    ''' Like ucR0, this control is editable only for the custom soil type.
    ''' </summary>
    Private Sub ucRc_ValueChanged() Handles ucRc.ValueChanged
        If suspendevents = True Then Return

        'Cambia valore del rapporto tra cedimento di consolidazione ed edometrico
        TerrenoTemp.PSCedConsolidamento = ucRc.GetValue(0)
        TerrenoTemp.AggiornaParametri()

        AggiornaUI()
    End Sub

    ''' <summary>
    ''' Reached from user edits only when CalcolaEu is off, because otherwise AggiornaUI makes ucEu
    ''' read-only.
    ''' </summary>
    Private Sub ucEu_ValueChanged() Handles ucEu.ValueChanged
        If suspendevents = True Then Return

        'Cambia valore del Modulo di elasticità non drenato
        TerrenoTemp.Eu = ucEu.GetValue(0)
        TerrenoTemp.AggiornaParametri()

        AggiornaUI()
    End Sub

    ''' <summary>
    ''' Every handler follows the same order: write to the copy, recompute, refresh the controls.
    ''' </summary>
    Private Sub ucA_ValueChanged() Handles ucA.ValueChanged
        If suspendevents = True Then Return

        'Cambia valore del parametro A di Skempton
        TerrenoTemp.Askempton = ucA.GetValue(0)
        TerrenoTemp.AggiornaParametri()

        AggiornaUI()
    End Sub
End Class
