' Shows the unit weights and derived void properties of one Terreno as read-only values. The
' constructor stores the soil first, because prepare reads its Model to set up each units control.
' It then assigns the stored values and computes the void ratio, saturation water content and
' degree of saturation. Captions are localized and the theme is applied only after all values are
' filled in. The button disposes the form, and nothing is written back to the Terreno.
Imports lang3dm
Imports ThemeManagementUI
Imports _3DMGeoCore

Public Class frmDettagliParametriTerreno

    ''' <summary>
    ''' The soil whose values are displayed; it is only read, never modified.
    ''' </summary>
    Dim terrenoCorrente As Terreno
    ''' <summary>
    ''' The void ratio, derived once in the constructor and then reused to compute Wmax.
    ''' </summary>
    Dim IndicePori As Single
    Dim Wmax As Single
    ''' <summary>
    ''' The order matters: terrenoCorrente must be set before prepare runs, or prepare would
    ''' dereference a null Model.
    ''' </summary>
    Public Sub New(ByVal terreno_ As Terreno)
        MyBase.New()
        InitializeComponent()
        terrenoCorrente = terreno_
        'Faccio il prepare della form
        prepare()

        'assegno i valori del terreno alle controparti sulla form
        ucGamma.Assign(terrenoCorrente.Gamma, True, 6)
        ucGammaS.Assign(terrenoCorrente.Gammas, True, 6)
        ucGammaSat.Assign(terrenoCorrente.Gammasat, True, 6)
        ucGammaD.Assign(terrenoCorrente.Gammad, True, 6)
        ucGammaEff.Assign(terrenoCorrente.Gammaeff, True, 6)
        ucPorosita.Assign(terrenoCorrente.n, True, 6)
        ucAcqua.Assign(terrenoCorrente.w, True, 6)
        ' The void ratio is e = n / (1 - n); for example, n = 0.4 gives 0.4 / 0.6 ≈ 0.667. With
        ' Single arithmetic, n = 1 yields Infinity rather than an exception.
        IndicePori = terrenoCorrente.n / (1.0F - terrenoCorrente.n)
        ucIndicePori.Assign(IndicePori, True, 6)
        ' The saturation water content is Gammaw / Gammas * e, evaluated left to right. For
        ' example, 1000 / 2650 * 0.667 ≈ 0.252. Both unit weights come from the same Terreno, so
        ' their units cancel.
        Wmax = terrenoCorrente.Gammaw / terrenoCorrente.Gammas * IndicePori
        ucAcquaSat.Assign(Wmax, True, 6)
        ucPorosita.Assign(terrenoCorrente.n, True, 6)
        ' The degree of saturation is w / Wmax; for example, w = 0.15 with Wmax = 0.252 gives ≈
        ' 0.596. If n is 0, Wmax is 0, so Single division gives Infinity, or NaN when w is also 0.
        ucSr.Assign(terrenoCorrente.w / Wmax, True, 6)

        InitDictionary()

        ColorManagement.ApplyThemeToControl(Me, False, False)
    End Sub

    Private Sub InitDictionary()
        ' Each caption is looked up by form name, control name, property and the "Controls"
        ' section. The form's own title uses the key "Text" in place of a control name.
        Button1.Text = Language.GetFromDictionary("frmDettagliParametriTerreno", "Button1", "Text", "Controls")
        Label1.Text = Language.GetFromDictionary("frmDettagliParametriTerreno", "Label1", "Text", "Controls")
        Label10.Text = Language.GetFromDictionary("frmDettagliParametriTerreno", "Label10", "Text", "Controls")
        Label11.Text = Language.GetFromDictionary("frmDettagliParametriTerreno", "Label11", "Text", "Controls")
        Label12.Text = Language.GetFromDictionary("frmDettagliParametriTerreno", "Label12", "Text", "Controls")
        Label13.Text = Language.GetFromDictionary("frmDettagliParametriTerreno", "Label13", "Text", "Controls")
        Label14.Text = Language.GetFromDictionary("frmDettagliParametriTerreno", "Label14", "Text", "Controls")
        Label15.Text = Language.GetFromDictionary("frmDettagliParametriTerreno", "Label15", "Text", "Controls")
        Label16.Text = Language.GetFromDictionary("frmDettagliParametriTerreno", "Label16", "Text", "Controls")
        Label17.Text = Language.GetFromDictionary("frmDettagliParametriTerreno", "Label17", "Text", "Controls")
        Label18.Text = Language.GetFromDictionary("frmDettagliParametriTerreno", "Label18", "Text", "Controls")
        Label19.Text = Language.GetFromDictionary("frmDettagliParametriTerreno", "Label19", "Text", "Controls")
        Label2.Text = Language.GetFromDictionary("frmDettagliParametriTerreno", "Label2", "Text", "Controls")
        Label20.Text = Language.GetFromDictionary("frmDettagliParametriTerreno", "Label20", "Text", "Controls")
        Label3.Text = Language.GetFromDictionary("frmDettagliParametriTerreno", "Label3", "Text", "Controls")
        Label4.Text = Language.GetFromDictionary("frmDettagliParametriTerreno", "Label4", "Text", "Controls")
        Label5.Text = Language.GetFromDictionary("frmDettagliParametriTerreno", "Label5", "Text", "Controls")
        Label6.Text = Language.GetFromDictionary("frmDettagliParametriTerreno", "Label6", "Text", "Controls")
        Label7.Text = Language.GetFromDictionary("frmDettagliParametriTerreno", "Label7", "Text", "Controls")
        Label8.Text = Language.GetFromDictionary("frmDettagliParametriTerreno", "Label8", "Text", "Controls")
        Label9.Text = Language.GetFromDictionary("frmDettagliParametriTerreno", "Label9", "Text", "Controls")
        Me.Text = Language.GetFromDictionary("frmDettagliParametriTerreno", "Text", "Text", "Controls")

    End Sub
    Private Sub prepare()


        ' A single unit set, looked up by force, length and time unit names, is shared by the five
        ' unit-weight controls that follow.
        Dim kgf_m_s As BaseLyr.UnitSet = terrenoCorrente.Model.UnitSets.Find("kgf", "m", "s")
        ' Each control gets the model, its dimensional figure, positive-only validation and a
        ' localized message. The message keys run from Msg001 to Msg010 in the order the controls
        ' are prepared.
        ucGamma.Prepare(terrenoCorrente.Model, BaseLyr.DimensionalFiguresLibrary.dfForcePerVolume, _3DMCore.UnitsControl.ValidationType.Positive, 0, 1, _
                        Language.GetFromDictionary("frmDettagliParametriTerreno", "frmDettagliParametriTerreno_Msg001"), "", Nothing, Nothing, Nothing, Nothing, False)
        ucGamma.SetUnits(kgf_m_s)
        ucGammaS.Prepare(terrenoCorrente.Model, BaseLyr.DimensionalFiguresLibrary.dfForcePerVolume, _3DMCore.UnitsControl.ValidationType.Positive, 0, 1, _
                Language.GetFromDictionary("frmDettagliParametriTerreno", "frmDettagliParametriTerreno_Msg002"), "", Nothing, Nothing, Nothing, Nothing, False)
        ucGammaS.SetUnits(kgf_m_s)
        ucGammaSat.Prepare(terrenoCorrente.Model, BaseLyr.DimensionalFiguresLibrary.dfForcePerVolume, _3DMCore.UnitsControl.ValidationType.Positive, 0, 1, _
                        Language.GetFromDictionary("frmDettagliParametriTerreno", "frmDettagliParametriTerreno_Msg003"), "", Nothing, Nothing, Nothing, Nothing, False)
        ucGammaSat.SetUnits(kgf_m_s)
        ucGammaD.Prepare(terrenoCorrente.Model, BaseLyr.DimensionalFiguresLibrary.dfForcePerVolume, _3DMCore.UnitsControl.ValidationType.Positive, 0, 1, _
                        Language.GetFromDictionary("frmDettagliParametriTerreno", "frmDettagliParametriTerreno_Msg004"), "", Nothing, Nothing, Nothing, Nothing, False)
        ucGammaD.SetUnits(kgf_m_s)
        ucGammaEff.Prepare(terrenoCorrente.Model, BaseLyr.DimensionalFiguresLibrary.dfForcePerVolume, _3DMCore.UnitsControl.ValidationType.Positive, 0, 1, _
                        Language.GetFromDictionary("frmDettagliParametriTerreno", "frmDettagliParametriTerreno_Msg005"), "", Nothing, Nothing, Nothing, Nothing, False)
        ucGammaEff.SetUnits(kgf_m_s)
        'Tutte le percentuali
        ucAcqua.Prepare(terrenoCorrente.Model, BaseLyr.DimensionalFiguresLibrary.dfPercent, _3DMCore.UnitsControl.ValidationType.Positive, 0, 1, _
                        Language.GetFromDictionary("frmDettagliParametriTerreno", "frmDettagliParametriTerreno_Msg006"), "%", Nothing, Nothing, Nothing, Nothing, False)
        ' The percentage controls pass "%" as their unit text and get no SetUnits call, unlike the
        ' unit-weight controls above.
        ucAcquaSat.Prepare(terrenoCorrente.Model, BaseLyr.DimensionalFiguresLibrary.dfPercent, _3DMCore.UnitsControl.ValidationType.Positive, 0, 1, _
                        Language.GetFromDictionary("frmDettagliParametriTerreno", "frmDettagliParametriTerreno_Msg007"), "%", Nothing, Nothing, Nothing, Nothing, False)
        ucPorosita.Prepare(terrenoCorrente.Model, BaseLyr.DimensionalFiguresLibrary.dfPercent, _3DMCore.UnitsControl.ValidationType.Positive, 0, 1, _
                        Language.GetFromDictionary("frmDettagliParametriTerreno", "frmDettagliParametriTerreno_Msg008"), "%", Nothing, Nothing, Nothing, Nothing, False)
        ucIndicePori.Prepare(terrenoCorrente.Model, BaseLyr.DimensionalFiguresLibrary.dfPercent, _3DMCore.UnitsControl.ValidationType.Positive, 0, 1, _
                        Language.GetFromDictionary("frmDettagliParametriTerreno", "frmDettagliParametriTerreno_Msg009"), "%", Nothing, Nothing, Nothing, Nothing, False)
        ucSr.Prepare(terrenoCorrente.Model, BaseLyr.DimensionalFiguresLibrary.dfPercent, _3DMCore.UnitsControl.ValidationType.Positive, 0, 1, _
                        Language.GetFromDictionary("frmDettagliParametriTerreno", "frmDettagliParametriTerreno_Msg010"), "%", Nothing, Nothing, Nothing, Nothing, False)

        'tutti readonly
        ucGamma.SetReadOnly(True, False)
        ucGammaS.SetReadOnly(True, False)
        ucGammaSat.SetReadOnly(True, False)
        ucGammaD.SetReadOnly(True, False)
        ucGammaEff.SetReadOnly(True, False)
        ucAcqua.SetReadOnly(True, False)
        ucAcquaSat.SetReadOnly(True, False)
        ucPorosita.SetReadOnly(True, False)
        ucIndicePori.SetReadOnly(True, False)
        ucSr.SetReadOnly(True, False)
    End Sub

    ''' <summary>
    ''' Disposing closes and releases the form; the caller receives no result from it.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Dispose()
    End Sub
End Class
