' Shows one ReportSLUgeoB foundation check result in a read-only window, with dimensions, soil
' parameters, actions, resisting and acting values, a safety factor and a gauge. The constructor
' stores the report first, since prepare reads rB.Model. prepare then binds each numeric control
' to the model, a dimension kind, a translated label and a unit set. InitDictionary next loads the
' captions, and only after that are values assigned and some captions rebuilt. The toolbar button
' disposes the form.
Imports _3DMGeoCore
Imports _3DMCore

Public Class frmDettaglioVerificaGeoB

    ''' <summary>
    ''' Report being displayed, set once in the constructor and read by both prepare and the
    ''' constructor; the form never changes it.
    ''' </summary>
    Private rB As ReportSLUgeoB
    Public Sub New(ByVal rB_ As ReportSLUgeoB)
        InitializeComponent()
        ' Must come before prepare, which dereferences rB.Model for every control and unit lookup;
        ' if rB were still Nothing the calls would throw.
        rB = rB_
        Me.prepare()
        ' Runs after prepare but before the value assignments. It sets plain captions on
        ' LabelCondizione, LabelCombinazione and LabelMinore, which the lines below then
        ' overwrite, so moving it later would wipe out the report-specific text.
        InitDictionary()

        Me.LabelIdFondazione.Text = rB.NomeFondazione
        Me.ucB.Assign(rB.B, True, -2)
        Me.ucL.Assign(rB.L, True, -2)
        Me.ucD.Assign(rB.D, True, -2)
        Me.ucCoesione.Assign(rB.c, True, -2)
        Me.ucPhi.Assign(rB.phi, True, 6)
        ' Exact comparison: only a friction angle of exactly zero counts as the zero case. With
        ' zero, the CD cohesion and attrition labels are hidden; otherwise the three CND labels
        ' are hidden, so only one set stays visible.
        If rB.phi = 0 Then
            Me.LabelCoesioneCD1.Visible = False
            Me.LabelAttrCD.Visible = False
        Else
            Me.LabelCoesioneCND1.Visible = False
            Me.LabelCoesioneCND2.Visible = False
            Me.LabelAttrCND.Visible = False
        End If
        Me.ucStep.Assign(CSng(rB.NStep), True, 6)


        Me.ucNsd.Assign(rB.Nsd, True, -2)
        ' Mean pressure on the base, derived as Nsd divided by B and then by L, i.e. Nsd/(B·L).
        ' For example Nsd = 600, B = 2, L = 3 gives 100, shown with the kgf-cm set chosen in
        ' prepare.
        Me.uc_q.Assign(rB.Nsd / rB.B / rB.L, True, -2)
        Me.ucVB.Assign(rB.Vb, True, -2)
        Me.ucVL.Assign(rB.Vl, True, -2)
        Me.ucMB.Assign(rB.Mb, True, -2)
        Me.ucML.Assign(rB.Ml, True, -2)
        ' Replaces the dictionary caption from InitDictionary with a translated prefix followed by
        ' the report's condition text; the next line does the same with CoeffSic.
        Me.LabelCondizione.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "frmDettaglioVerificaGeoB_Msg001") & rB.Condizione
        Me.LabelCombinazione.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "frmDettaglioVerificaGeoB_Msg002") & rB.CoeffSic

        Me.uc_Vsd.Assign(rB.Vsd, True, -2)
        Me.uc_Vrd.Assign(rB.Vrd, True, -2)

        ' Safety factor is computed here as Vrd / Vsd, e.g. Vrd = 150 and Vsd = 100 gives 1.5.
        ' When Vsd is zero the ratio cannot be formed, so the report's own FsGauge is shown
        ' instead.
        If rB.Vsd <> 0 Then
            Me.ucFs.Assign(rB.Vrd / rB.Vsd, True, -2)
        Else
            Me.ucFs.Assign(rB.FsGauge, True, -2)
        End If

        Me.LabelVerifica.Text = rB.Verifica

        ' Decided from FsGauge, not from the ratio shown in ucFs. Below 1 the label becomes ">",
        ' and otherwise it keeps the caption loaded by InitDictionary.
        If rB.FsGauge < 1 Then
            Me.LabelMinore.Text = ">"
        End If
        ' The gauge takes a percentage built from rB.Fs, e.g. Fs = 1.25 moves it to 125. This is a
        ' third report value besides the computed ratio and FsGauge, so the gauge and the numeric
        ' field can disagree.
        Me.CGauge1.GoToValue(rB.Fs * 100)
        ' Applied last, after every value, caption and visibility change, so the theme covers the
        ' final state of all controls.
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, False)
    End Sub
    ''' <summary>
    ''' Looks up each caption by form name, control name, property "Text" and section "Controls".
    ''' The window title uses the key "Text" itself. Adding a control that needs a translated
    ''' caption means adding a matching line and dictionary entry.
    ''' </summary>
    Private Sub InitDictionary()
        Me.GroupBox1.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "GroupBox1", "Text", "Controls")
        Me.GroupBox12.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "GroupBox12", "Text", "Controls")
        Me.GroupBox2.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "GroupBox2", "Text", "Controls")
        Me.Label1.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "Label1", "Text", "Controls")
        Me.Label15.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "Label15", "Text", "Controls")
        Me.Label2.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "Label2", "Text", "Controls")
        Me.Label3.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "Label3", "Text", "Controls")
        Me.Label34.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "Label34", "Text", "Controls")
        Me.Label36.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "Label36", "Text", "Controls")
        Me.Label37.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "Label37", "Text", "Controls")
        Me.Label38.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "Label38", "Text", "Controls")
        Me.Label39.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "Label39", "Text", "Controls")
        Me.Label4.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "Label4", "Text", "Controls")
        Me.Label48.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "Label48", "Text", "Controls")
        Me.Label50.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "Label50", "Text", "Controls")
        Me.Label52.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "Label52", "Text", "Controls")
        Me.Label55.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "Label55", "Text", "Controls")
        Me.Label56.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "Label56", "Text", "Controls")
        Me.Label57.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "Label57", "Text", "Controls")
        Me.Label58.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "Label58", "Text", "Controls")
        Me.Label59.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "Label59", "Text", "Controls")
        Me.Label60.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "Label60", "Text", "Controls")
        Me.Label61.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "Label61", "Text", "Controls")
        Me.Label62.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "Label62", "Text", "Controls")
        Me.Label7.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "Label7", "Text", "Controls")
        Me.LabelAttr.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "LabelAttr", "Text", "Controls")
        Me.LabelAttrCD.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "LabelAttrCD", "Text", "Controls")
        Me.LabelAttrCND.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "LabelAttrCND", "Text", "Controls")
        Me.LabelCoesioneCD1.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "LabelCoesioneCD1", "Text", "Controls")
        Me.LabelCoesioneCND1.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "LabelCoesioneCND1", "Text", "Controls")
        Me.LabelCoesioneCND2.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "LabelCoesioneCND2", "Text", "Controls")
        Me.LabelCombinazione.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "LabelCombinazione", "Text", "Controls")
        Me.LabelCondizione.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "LabelCondizione", "Text", "Controls")
        Me.LabelMinore.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "LabelMinore", "Text", "Controls")
        Me.TabPage1.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "TabPage1", "Text", "Controls")
        Me.TabPage3.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "TabPage3", "Text", "Controls")
        Me.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "Text", "Text", "Controls")
        Me.ToolStripButton6.Text = lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "ToolStripButton6", "Text", "Controls")
    End Sub
    ''' <summary>
    ''' Fetches unit sets by force, length and time symbols from the model. Lengths, forces and
    ''' moments display in kN-m-s, while cohesion and the base pressure use kgf-cm-s. Angle and pure
    ''' numbers (steps, safety factor) get no unit set. Every control is made read-only, so the form
    ''' only displays the report.
    ''' </summary>
    Private Sub prepare()
        Dim uS1 As BaseLyr.UnitSet = rB.Model.UnitSets.Find("kN", "m", "s")
        Dim uS2 As BaseLyr.UnitSet = rB.Model.UnitSets.Find("kgf", "cm", "s")
        Dim uS3 As BaseLyr.UnitSet = rB.Model.UnitSets.Find("N", "mm", "s")
        ' Every Prepare call passes the same 0, 0, 1 arguments and a translated label. Only the
        ' dimension kind, which fixes what units the control accepts, varies between calls.
        Me.ucB.Prepare(rB.Model, BaseLyr.DimensionalFiguresLibrary.dfLen, 0, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "frmDettaglioVerificaGeoB_Msg003"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucB.SetUnits(uS1)
        Me.ucB.SetReadOnly(True, False)
        Me.ucL.Prepare(rB.Model, BaseLyr.DimensionalFiguresLibrary.dfLen, 0, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "frmDettaglioVerificaGeoB_Msg004"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucL.SetUnits(uS1)
        Me.ucL.SetReadOnly(True, False)
        Me.ucD.Prepare(rB.Model, BaseLyr.DimensionalFiguresLibrary.dfLen, 0, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "frmDettaglioVerificaGeoB_Msg005"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucD.SetUnits(uS1)
        Me.ucD.SetReadOnly(True, False)
        Me.ucCoesione.Prepare(rB.Model, BaseLyr.DimensionalFiguresLibrary.dfForcePerSurface, 0, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "frmDettaglioVerificaGeoB_Msg006"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucCoesione.SetUnits(uS2)
        Me.ucCoesione.SetReadOnly(True, False)
        ' The friction angle uses PrepareAngle, which takes its label in a different argument
        ' position from Prepare, and receives no SetUnits call.
        Me.ucPhi.PrepareAngle(rB.Model, 0, 0, 1, "", lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "frmDettaglioVerificaGeoB_Msg007"), Nothing, Nothing, Nothing, Nothing)
        Me.ucPhi.SetReadOnly(True, False)

        ' The step count is shown as a pure number with an empty label.
        Me.ucStep.Prepare(rB.Model, BaseLyr.DimensionalFiguresLibrary.dfPure, 0, 0, 1, "", "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucStep.SetReadOnly(True, False)

        Me.ucNsd.Prepare(rB.Model, BaseLyr.DimensionalFiguresLibrary.dfForce, 0, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "frmDettaglioVerificaGeoB_Msg008"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucNsd.SetUnits(uS1)
        Me.ucNsd.SetReadOnly(True, False)
        Me.uc_q.Prepare(rB.Model, BaseLyr.DimensionalFiguresLibrary.dfForcePerSurface, 0, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "frmDettaglioVerificaGeoB_Msg009"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.uc_q.SetUnits(uS2)
        Me.uc_q.SetReadOnly(True, False)
        Me.ucVB.Prepare(rB.Model, BaseLyr.DimensionalFiguresLibrary.dfForce, 0, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "frmDettaglioVerificaGeoB_Msg010"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucVB.SetUnits(uS1)
        Me.ucVB.SetReadOnly(True, False)
        Me.ucVL.Prepare(rB.Model, BaseLyr.DimensionalFiguresLibrary.dfForce, 0, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "frmDettaglioVerificaGeoB_Msg011"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucVL.SetUnits(uS1)
        Me.ucVL.SetReadOnly(True, False)
        Me.ucML.Prepare(rB.Model, BaseLyr.DimensionalFiguresLibrary.dfMoment, 0, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "frmDettaglioVerificaGeoB_Msg012"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucML.SetUnits(uS1)
        Me.ucML.SetReadOnly(True, False)
        Me.ucMB.Prepare(rB.Model, BaseLyr.DimensionalFiguresLibrary.dfMoment, 0, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "frmDettaglioVerificaGeoB_Msg013"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucMB.SetUnits(uS1)
        Me.ucMB.SetReadOnly(True, False)

        Me.uc_Vsd.Prepare(rB.Model, BaseLyr.DimensionalFiguresLibrary.dfForce, 0, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "frmDettaglioVerificaGeoB_Msg014"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.uc_Vsd.SetUnits(uS1)
        Me.uc_Vsd.SetReadOnly(True, False)
        Me.uc_Vrd.Prepare(rB.Model, BaseLyr.DimensionalFiguresLibrary.dfForce, 0, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "frmDettaglioVerificaGeoB_Msg015"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.uc_Vrd.SetUnits(uS1)
        Me.uc_Vrd.SetReadOnly(True, False)
        Me.ucFs.Prepare(rB.Model, BaseLyr.DimensionalFiguresLibrary.dfPure, 0, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoB", "frmDettaglioVerificaGeoB_Msg016"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucFs.SetReadOnly(True, False)

        ' Sets up the gauge before the constructor calls GoToValue on it.
        Me.CGauge1.PrepareSeismicResistance()

    End Sub
    ''' <summary>
    ''' Disposing closes and releases the form. The report object it was given is left untouched.
    ''' </summary>
    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click
        Me.Dispose()
    End Sub
End Class
