' Lets the user edit a soil object's general parameters (unit weights, water content, shear-wave
' velocity and shear modulus) on a working copy, so the caller's object changes only when the
' edits are confirmed. The constructor clones the passed object into terrenoTemp, and prepare
' configures the unit controls and loads the values while suspendevents blocks the change
' handlers. Each value or radio-button handler writes one field into terrenoTemp, calls
' AggiornaParametri to recompute dependent values, and then calls AggiornaUI to reshow them and
' toggle which inputs are editable. Button1 validates and copies terrenoTemp back into terreno;
' Button2 closes the form without copying.
Imports BaseLyr
Imports _3DMCore
Imports _3DMGeoCore
Imports lang3dm
Imports ThemeManagementUI

Public Class frmParametriGeneraliTerreno

    ''' <summary>
    ''' Working copy that every handler edits; it reaches the caller's object only through CopyFrom
    ''' in Button1_Click.
    ''' </summary>
    Private terrenoTemp As Terreno
    ''' <summary>
    ''' The caller's object, written only when Button1 accepts valid data.
    ''' </summary>
    Private terreno As Terreno
    ''' <summary>
    ''' True while prepare loads values, so ValueChanged events raised by Assign or SetUnits do not
    ''' write partly loaded values back into terrenoTemp.
    ''' </summary>
    Private suspendevents As Boolean

    ''' <summary>
    ''' InitializeComponent must run first because InitDictionary and prepare use the designer
    ''' controls. The copy is built from the same Name, Model and modelGeo, and CopyFrom then fills
    ''' in the parameters.
    ''' </summary>
    Public Sub New(ByRef terreno_ As Terreno)

        InitializeComponent()

        InitDictionary()

        terreno = terreno_

        terrenoTemp = New Terreno(terreno.Name, terreno.Model, terreno.modelGeo)
        terrenoTemp.CopyFrom(terreno)

        prepare()

        ' Applied last, after the texts and read-only states are set.
        ColorManagement.ApplyThemeToControl(Me, False, False)

    End Sub
    ''' <summary>
    ''' Looks up each caption under the form name and control name, so renaming a control also needs
    ''' a new dictionary key.
    ''' </summary>
    Private Sub InitDictionary()
        Button1.Text = Language.GetFromDictionary("frmParametriGeneraliTerreno", "Button1", "Text", "Controls")
        Button2.Text = Language.GetFromDictionary("frmParametriGeneraliTerreno", "Button2", "Text", "Controls")
        CheckBoxCalcola.Text = Language.GetFromDictionary("frmParametriGeneraliTerreno", "CheckBoxCalcola", "Text", "Controls")
        GroupBox1.Text = Language.GetFromDictionary("frmParametriGeneraliTerreno", "GroupBox1", "Text", "Controls")
        GroupBox8.Text = Language.GetFromDictionary("frmParametriGeneraliTerreno", "GroupBox8", "Text", "Controls")
        GroupBoxCalcola.Text = Language.GetFromDictionary("frmParametriGeneraliTerreno", "GroupBoxCalcola", "Text", "Controls")
        Label10.Text = Language.GetFromDictionary("frmParametriGeneraliTerreno", "Label10", "Text", "Controls")
        Label11.Text = Language.GetFromDictionary("frmParametriGeneraliTerreno", "Label11", "Text", "Controls")
        Label12.Text = Language.GetFromDictionary("frmParametriGeneraliTerreno", "Label12", "Text", "Controls")
        Label14.Text = Language.GetFromDictionary("frmParametriGeneraliTerreno", "Label14", "Text", "Controls")
        Label15.Text = Language.GetFromDictionary("frmParametriGeneraliTerreno", "Label15", "Text", "Controls")
        Label16.Text = Language.GetFromDictionary("frmParametriGeneraliTerreno", "Label16", "Text", "Controls")
        Label17.Text = Language.GetFromDictionary("frmParametriGeneraliTerreno", "Label17", "Text", "Controls")
        Label18.Text = Language.GetFromDictionary("frmParametriGeneraliTerreno", "Label18", "Text", "Controls")
        Label19.Text = Language.GetFromDictionary("frmParametriGeneraliTerreno", "Label19", "Text", "Controls")
        Label3.Text = Language.GetFromDictionary("frmParametriGeneraliTerreno", "Label3", "Text", "Controls")
        Label4.Text = Language.GetFromDictionary("frmParametriGeneraliTerreno", "Label4", "Text", "Controls")
        Label5.Text = Language.GetFromDictionary("frmParametriGeneraliTerreno", "Label5", "Text", "Controls")
        Label6.Text = Language.GetFromDictionary("frmParametriGeneraliTerreno", "Label6", "Text", "Controls")
        RadioButtonG.Text = Language.GetFromDictionary("frmParametriGeneraliTerreno", "RadioButtonG", "Text", "Controls")
        RadioButtonVs.Text = Language.GetFromDictionary("frmParametriGeneraliTerreno", "RadioButtonVs", "Text", "Controls")
        Me.Text = Language.GetFromDictionary("frmParametriGeneraliTerreno", "Text", "Text", "Controls")
    End Sub


    Private Sub prepare()

        suspendevents = True

        ' The unit weights and Vs are shown in the kgf/m/s unit set, while G uses kgf/cm/s, so the
        ' modulus appears in per-centimetre units.
        Dim unitsetSNMKS As UnitSet = terrenoTemp.Model.UnitSets.Find("kgf", "m", "s")
        Dim unitsetSNMKS2 As UnitSet = terrenoTemp.Model.UnitSets.Find("kgf", "cm", "s")

        ucGamma.Prepare(terrenoTemp.Model, DimensionalFiguresLibrary.dfForcePerVolume, UnitsControl.ValidationType.Positive, 0, 1, Language.GetFromDictionary("frmParametriGeneraliTerreno", "frmParametriGeneraliTerreno_Msg001"), "", Nothing, Nothing, Nothing, Nothing, False)
        ucGamma.SetUnits(unitsetSNMKS)

        ucGammaS.Prepare(terrenoTemp.Model, DimensionalFiguresLibrary.dfForcePerVolume, UnitsControl.ValidationType.Positive, 0, 1, Language.GetFromDictionary("frmParametriGeneraliTerreno", "frmParametriGeneraliTerreno_Msg002"), "", Nothing, Nothing, Nothing, Nothing, False)
        ucGammaS.SetUnits(unitsetSNMKS)

        ucGammaSat.Prepare(terrenoTemp.Model, DimensionalFiguresLibrary.dfForcePerVolume, UnitsControl.ValidationType.Positive, 0, 1, Language.GetFromDictionary("frmParametriGeneraliTerreno", "frmParametriGeneraliTerreno_Msg003"), "", Nothing, Nothing, Nothing, Nothing, False)
        ucGammaSat.SetUnits(unitsetSNMKS)

        ucGammaEff.Prepare(terrenoTemp.Model, DimensionalFiguresLibrary.dfForcePerVolume, UnitsControl.ValidationType.Positive, 0, 1, Language.GetFromDictionary("frmParametriGeneraliTerreno", "frmParametriGeneraliTerreno_Msg004"), "", Nothing, Nothing, Nothing, Nothing, False)
        ucGammaEff.SetUnits(unitsetSNMKS)

        ' Water content is a percentage, so it gets a fixed "%" label and no SetUnits call.
        ucAcqua.Prepare(terrenoTemp.Model, DimensionalFiguresLibrary.dfPercent, UnitsControl.ValidationType.Positive, 0, 1, Language.GetFromDictionary("frmParametriGeneraliTerreno", "frmParametriGeneraliTerreno_Msg005"), "%", Nothing, Nothing, Nothing, Nothing, False)

        ' The saturated unit weight is never directly editable; it only shows what terrenoTemp
        ' holds after AggiornaParametri.
        ucGammaSat.SetReadOnly(True, False)

        ucVelocitaVs.Prepare(terrenoTemp.Model, DimensionalFiguresLibrary.dfVelocity, UnitsControl.ValidationType.Positive, 0, 1, Language.GetFromDictionary("frmParametriGeneraliTerreno", "frmParametriGeneraliTerreno_Msg006"), "", Nothing, Nothing, Nothing, Nothing, False)
        ucVelocitaVs.SetUnits(unitsetSNMKS)

        ucG.Prepare(terrenoTemp.Model, DimensionalFiguresLibrary.dfForcePerSurface, UnitsControl.ValidationType.Positive, 0, 1, Language.GetFromDictionary("frmParametriGeneraliTerreno", "frmParametriGeneraliTerreno_Msg007"), "", Nothing, Nothing, Nothing, Nothing, False)
        ucG.SetUnits(unitsetSNMKS2)

        ' Runs before the explicit Assign calls so the radio buttons and read-only states match
        ' CalcolaPeso and CalcolaG; radio changes here are ignored because suspendevents is still
        ' True.
        AggiornaUI()

        ucGamma.Assign(terrenoTemp.Gamma, True, 6)
        ucGammaSat.Assign(terrenoTemp.Gammasat, True, 6)
        ucGammaEff.Assign(terrenoTemp.Gammaeff, True, 6)

        CheckBoxCalcola.Checked = terrenoTemp.CalcolaPeso
        ucAcqua.Assign(terrenoTemp.w, True, 6)
        ucGammaS.Assign(terrenoTemp.Gammas, True, 6)

        ucVelocitaVs.Assign(terrenoTemp.Vs, True, 6)
        ucG.Assign(terrenoTemp.G, True, 6)

        suspendevents = False

    End Sub

    ''' <summary>
    ''' Refreshes controls from terrenoTemp without writing back. When CalcolaPeso is on, the
    ''' effective weight is read-only and reloaded; otherwise it is editable and the calculation
    ''' group is disabled. CalcolaG picks which of Vs and G is the input and which is the reloaded
    ''' output.
    ''' </summary>
    Public Sub AggiornaUI()
        If terrenoTemp.CalcolaPeso Then
            ucGammaEff.SetReadOnly(True, True)
            GroupBoxCalcola.Enabled = True

            ucGammaSat.Assign(terrenoTemp.Gammasat, True, 6)
            ucGammaEff.Assign(terrenoTemp.Gammaeff, True, 6)
        Else
            ucGammaSat.Assign(terrenoTemp.Gammasat, True, 6)
            ucGammaEff.SetReadOnly(False, True)
            GroupBoxCalcola.Enabled = False
        End If

        If terrenoTemp.CalcolaG Then
            ' Setting Checked can raise both radio handlers; each derives CalcolaG from the same
            ' button state, so they store the value already in terrenoTemp.
            RadioButtonVs.Checked = True
            ucG.Assign(terrenoTemp.G, True, 6)
            ucVelocitaVs.SetReadOnly(False, True)
            ucG.SetReadOnly(True, True)
        Else
            RadioButtonG.Checked = True
            ucVelocitaVs.Assign(terrenoTemp.Vs, True, 6)
            ucVelocitaVs.SetReadOnly(True, True)
            ucG.SetReadOnly(False, True)
        End If
    End Sub

    ''' <summary>
    ''' Stops at the first invalid control. Water content and solid unit weight are checked only
    ''' while CheckBoxCalcola is ticked.
    ''' </summary>
    Private Function DataValidate() As Boolean

        If Not ucGamma.IsValid Then Return False
        If Not ucGammaEff.IsValid Then Return False
        If Not ucGammaSat.IsValid Then Return False
        If Not ucVelocitaVs.IsValid Then Return False
        If Not ucG.IsValid Then Return False

        If CheckBoxCalcola.Checked Then
            If Not ucAcqua.IsValid Then Return False
            If Not ucGammaS.IsValid Then Return False
        End If

        Return True

    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        If DataValidate() Then

            ' Only at this point does the caller's object change; the form is then disposed.
            terreno.CopyFrom(terrenoTemp)

            Me.Dispose()

        Else

            ' On invalid input the form stays open and terreno is left as it was.
            ShowMessage.ShowMsg(Language.GetFromDictionary("frmParametriGeneraliTerreno", "frmParametriGeneraliTerreno_Msg008"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)

        End If

    End Sub

    ''' <summary>
    ''' Does not test suspendevents, but during prepare it receives the value just loaded from
    ''' CalcolaPeso. Unlike the value handlers, it does not call AggiornaParametri before
    ''' refreshing.
    ''' </summary>
    Private Sub CheckBoxCalcola_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxCalcola.CheckedChanged

        terrenoTemp.CalcolaPeso = CheckBoxCalcola.Checked
        GroupBoxCalcola.Enabled = terrenoTemp.CalcolaPeso

        AggiornaUI()

    End Sub

    ''' <summary>
    ''' Same pattern for each numeric input: read the value at index 0, let terrenoTemp recompute
    ''' its dependent values, then reshow them.
    ''' </summary>
    Private Sub ucGamma_ValueChanged() Handles ucGamma.ValueChanged

        If suspendevents Then Exit Sub

        terrenoTemp.Gamma = ucGamma.GetValue(0)

        terrenoTemp.AggiornaParametri()

        AggiornaUI()

    End Sub

    ''' <summary>
    ''' Only reachable while CalcolaPeso is off, because AggiornaUI makes this control read-only
    ''' otherwise.
    ''' </summary>
    Private Sub ucGammaEff_ValueChanged() Handles ucGammaEff.ValueChanged

        If suspendevents Then Exit Sub

        terrenoTemp.Gammaeff = ucGammaEff.GetValue(0)

        terrenoTemp.AggiornaParametri()

        AggiornaUI()

    End Sub

    ''' <summary>
    ''' Feeds the weight calculation inputs used when CalcolaPeso is on.
    ''' </summary>
    Private Sub ucAcqua_ValueChanged() Handles ucAcqua.ValueChanged

        If suspendevents Then Exit Sub

        terrenoTemp.w = ucAcqua.GetValue(0)

        terrenoTemp.AggiornaParametri()

        AggiornaUI()

    End Sub

    Private Sub ucGammaS_ValueChanged() Handles ucGammaS.ValueChanged

        If suspendevents Then Exit Sub

        terrenoTemp.Gammas = ucGammaS.GetValue(0)

        terrenoTemp.AggiornaParametri()

        AggiornaUI()

    End Sub

    ''' <summary>
    ''' Both radio handlers fire on one click. Example: choosing G unchecks Vs, which gives CalcolaG
    ''' = False, and checks G, which gives Not True = False, so the order does not matter.
    ''' </summary>
    Private Sub RadioButtonVs_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonVs.CheckedChanged

        If suspendevents Then Exit Sub

        terrenoTemp.CalcolaG = RadioButtonVs.Checked

        terrenoTemp.AggiornaParametri()

        AggiornaUI()

    End Sub

    Private Sub RadioButtonG_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonG.CheckedChanged

        If suspendevents Then Exit Sub

        terrenoTemp.CalcolaG = Not RadioButtonG.Checked

        terrenoTemp.AggiornaParametri()

        AggiornaUI()

    End Sub

    ''' <summary>
    ''' Vs is editable only when CalcolaG is True; in that mode G is the value that gets recomputed.
    ''' </summary>
    Private Sub ucVelocitaVs_ValueChanged() Handles ucVelocitaVs.ValueChanged

        If suspendevents Then Exit Sub

        terrenoTemp.Vs = ucVelocitaVs.GetValue(0)

        terrenoTemp.AggiornaParametri()

        AggiornaUI()

    End Sub

    ''' <summary>
    ''' Editable only when CalcolaG is False; in that mode Vs is the value that gets reloaded.
    ''' </summary>
    Private Sub ucG_ValueChanged() Handles ucG.ValueChanged

        If suspendevents Then Exit Sub

        terrenoTemp.G = ucG.GetValue(0)

        terrenoTemp.AggiornaParametri()

        AggiornaUI()

    End Sub

    ''' <summary>
    ''' Discards every edit held in terrenoTemp, because nothing is copied back.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Dispose()
    End Sub
End Class
