' Lets the user edit a model's geotechnical calculation options: one choice among three for the
' OpzRalsalix value, and sets of on/off correction flags for the non-seismic and seismic cases.
' The constructor copies the caller's ModelGeo into a working copy, loads its values into the
' controls while suspendupdate is True, and only then clears that flag. From that point each
' CheckedChanged handler writes its control's state into the working copy. Button2 copies the
' working copy back into the caller's model and closes the form; Button1 closes it without writing
' anything back.
Imports lang3dm
Imports _3DMGeoCore
Imports _3DMCore
Imports ThemeManagementUI

Public Class frmOpzioniGeoSismiche
    ''' <summary>
    ''' Starts True so that the CheckedChanged events raised while the constructor sets Checked on
    ''' each control do not write back into modelGeoTemp. The constructor sets it to False once
    ''' every control is loaded, and no shown code sets it back to True.
    ''' </summary>
    Dim suspendupdate As Boolean = True

    ''' <summary>
    ''' Working copy that every handler edits. Its values reach modelGeo only when Button2 copies
    ''' them back.
    ''' </summary>
    Dim modelGeoTemp As ModelGeo
    ''' <summary>
    ''' The caller's model. Only Button2 writes to it.
    ''' </summary>
    Dim modelGeo As ModelGeo
    ''' <summary>
    ''' Set to True at the end of the constructor. No shown code reads it.
    ''' </summary>
    Public notlocked As Boolean

    ''' <summary>
    ''' The order of steps matters. Controls must exist before InitDictionary sets their texts, and
    ''' the working copy must be filled before the controls are loaded from it. Clearing
    ''' suspendupdate comes last, so the handlers stay silent until construction is complete.
    ''' </summary>
    Sub New(modelGeo_ As ModelGeo)
        ' This call is required by the designer.
        InitializeComponent()
        ' Runs after InitializeComponent because it reads and sets properties on the
        ' designer-created controls.
        InitDictionary()

        modelGeo = modelGeo_
        ' The copy is built on the same underlying model object as modelGeo. CopyFrom then fills
        ' in its option values, so edits in the dialog change only the copy.
        modelGeoTemp = New ModelGeo(modelGeo.model, False)

        modelGeoTemp.CopyFrom(modelGeo)

        'forzo il modello a rimanere dimensionale perchè ora la geoconsolia non supporta quello adimensionale.
        Dim unitSys = modelGeo.model.UnitSets.Find("kgf", "cm", "s")

        ' If OpzRalsalix matches none of these cases, no radio button is set here and the designer
        ' default rbMinDomandaCapacita stays checked, while modelGeoTemp keeps its value until the
        ' user picks an option.
        Select Case modelGeoTemp.OpzRalsalix
            Case ModelGeo.OpzRalsalixEnum.DomandaCapacita
                rbMinDomandaCapacita.Checked = True
            Case ModelGeo.OpzRalsalixEnum.DOMANDA
                rbDomanda.Checked = True
            Case ModelGeo.OpzRalsalixEnum.CAPACITA
                rbCapacita.Checked = True
        End Select

        ' Each non-seismic checkbox mirrors one flag of the working copy. Setting Checked raises
        ' CheckedChanged, but suspendupdate is still True, so the handlers do nothing here.
        CheckBoxRiduciDimensioniNonSeismic.Checked = modelGeoTemp.ApplyDimensionReductionInNonSeismicSluGeoA
        CheckBoxPunzonamentoNonSeismic.Checked = modelGeoTemp.ApplyPunzonamentoCorrectionInNonSeismicSluGeoA
        CheckBoxFormaNonSeismic.Checked = modelGeoTemp.ApplyFormaCorrectionInNonSeismicSluGeoA
        CheckBoxProfonditaPianoPosaNonSeismic.Checked = modelGeoTemp.ApplyProfonditaPianoPosaCorrectionInNonSeismicSluGeoA
        CheckBoxInclinazionePianoPosaNonSeismic.Checked = modelGeoTemp.ApplyInclinazionePianoPosaCorrectionInNonSeismicSluGeoA
        CheckBoxInclinazionePianoCampagnaNonSeismic.Checked = modelGeoTemp.ApplyInclinazionePianoCampagnaCorrectionInNonSeismicSluGeoA
        CheckBoxInclinazioneCaricoNonSeismic.Checked = modelGeoTemp.ApplyInclinazioneCaricoCorrectionInNonSeismicSluGeoA

        ' When the seismic calculation is set not to run, the seismic tab is removed and its
        ' checkboxes are never loaded. The user cannot change them, so their handlers never write,
        ' and the seismic flags in modelGeoTemp keep the values copied from modelGeo.
        If modelGeoTemp.CalcoloCapPortRalsalix = ModelGeo.CalcoloCapPortRalsalixEnum.DA_NON_ESEGUIRE Then
            TabControl1.TabPages.Remove(TabPage2)
        Else
            CheckBoxRiduciDimensioniSeismic.Checked = modelGeoTemp.ApplyDimensionReductionInSeismicSluGeoA
            CheckBoxPunzonamentoSeismic.Checked = modelGeoTemp.ApplyPunzonamentoCorrectionInSeismicSluGeoA
            CheckBoxFormaSeismic.Checked = modelGeoTemp.ApplyFormaCorrectionInSeismicSluGeoA
            CheckBoxProfonditaPianoPosaSeismic.Checked = modelGeoTemp.ApplyProfonditaPianoPosaCorrectionInSeismicSluGeoA
            CheckBoxInclinazionePianoPosaSeismic.Checked = modelGeoTemp.ApplyInclinazionePianoPosaCorrectionInSeismicSluGeoA
            CheckBoxInclinazionePianoCampagnaSeismic.Checked = modelGeoTemp.ApplyInclinazionePianoCampagnaCorrectionInSeismicSluGeoA
            CheckBoxInclinazioneCaricoSeismic.Checked = modelGeoTemp.ApplyInclinazioneCaricoCorrectionInSeismicSluGeoA
            CheckBoxCinematicoSeismic.Checked = modelGeoTemp.ApplyKinematicCorrectionInSeismicSluGeoA
            CheckBoxInerzialeSeismic.Checked = modelGeoTemp.ApplyInertiaCorrectionInSeismicSluGeoA
        End If


        ' Set only after all controls are loaded, so a caller can read it as a sign that
        ' construction is complete.
        notlocked = True

        ' From here on, every change to a checkbox or radio button updates modelGeoTemp
        ' immediately.
        suspendupdate = False

        ' Applied last, after the controls already hold their values and texts.
        ColorManagement.ApplyThemeToControl(Me)
    End Sub

    ''' <summary>
    ''' Each text is looked up by form name, control name, the property "Text" and the category
    ''' "Controls". For the form title, the literal "Text" stands where a control name would go. The
    ''' seismic kinematic and inertial checkboxes are listed after the title but are handled the
    ''' same way.
    ''' </summary>
    Private Sub InitDictionary()
        Me.Button1.Text = Language.GetFromDictionary(Me.Name, Me.Button1.Name, "Text", "Controls")
        Me.Button2.Text = Language.GetFromDictionary(Me.Name, Me.Button2.Name, "Text", "Controls")
        Me.CheckBoxFormaNonSeismic.Text = Language.GetFromDictionary(Me.Name, Me.CheckBoxFormaNonSeismic.Name, "Text", "Controls")
        Me.CheckBoxFormaSeismic.Text = Language.GetFromDictionary(Me.Name, Me.CheckBoxFormaSeismic.Name, "Text", "Controls")
        Me.CheckBoxInclinazioneCaricoNonSeismic.Text = Language.GetFromDictionary(Me.Name, Me.CheckBoxInclinazioneCaricoNonSeismic.Name, "Text", "Controls")
        Me.CheckBoxInclinazioneCaricoSeismic.Text = Language.GetFromDictionary(Me.Name, Me.CheckBoxInclinazioneCaricoSeismic.Name, "Text", "Controls")
        Me.CheckBoxInclinazionePianoCampagnaNonSeismic.Text = Language.GetFromDictionary(Me.Name, Me.CheckBoxInclinazionePianoCampagnaNonSeismic.Name, "Text", "Controls")
        Me.CheckBoxInclinazionePianoCampagnaSeismic.Text = Language.GetFromDictionary(Me.Name, Me.CheckBoxInclinazionePianoCampagnaSeismic.Name, "Text", "Controls")
        Me.CheckBoxInclinazionePianoPosaNonSeismic.Text = Language.GetFromDictionary(Me.Name, Me.CheckBoxInclinazionePianoPosaNonSeismic.Name, "Text", "Controls")
        Me.CheckBoxInclinazionePianoPosaSeismic.Text = Language.GetFromDictionary(Me.Name, Me.CheckBoxInclinazionePianoPosaSeismic.Name, "Text", "Controls")
        Me.CheckBoxProfonditaPianoPosaNonSeismic.Text = Language.GetFromDictionary(Me.Name, Me.CheckBoxProfonditaPianoPosaNonSeismic.Name, "Text", "Controls")
        Me.CheckBoxProfonditaPianoPosaSeismic.Text = Language.GetFromDictionary(Me.Name, Me.CheckBoxProfonditaPianoPosaSeismic.Name, "Text", "Controls")
        Me.CheckBoxPunzonamentoNonSeismic.Text = Language.GetFromDictionary(Me.Name, Me.CheckBoxPunzonamentoNonSeismic.Name, "Text", "Controls")
        Me.CheckBoxPunzonamentoSeismic.Text = Language.GetFromDictionary(Me.Name, Me.CheckBoxPunzonamentoSeismic.Name, "Text", "Controls")
        Me.CheckBoxRiduciDimensioniNonSeismic.Text = Language.GetFromDictionary(Me.Name, Me.CheckBoxRiduciDimensioniNonSeismic.Name, "Text", "Controls")
        Me.CheckBoxRiduciDimensioniSeismic.Text = Language.GetFromDictionary(Me.Name, Me.CheckBoxRiduciDimensioniSeismic.Name, "Text", "Controls")
        Me.GroupBox1.Text = Language.GetFromDictionary(Me.Name, Me.GroupBox1.Name, "Text", "Controls")
        Me.GroupBox5.Text = Language.GetFromDictionary(Me.Name, Me.GroupBox5.Name, "Text", "Controls")
        Me.rbCapacita.Text = Language.GetFromDictionary(Me.Name, Me.rbCapacita.Name, "Text", "Controls")
        Me.rbDomanda.Text = Language.GetFromDictionary(Me.Name, Me.rbDomanda.Name, "Text", "Controls")
        Me.rbMinDomandaCapacita.Text = Language.GetFromDictionary(Me.Name, Me.rbMinDomandaCapacita.Name, "Text", "Controls")
        Me.TabPage1.Text = Language.GetFromDictionary(Me.Name, Me.TabPage1.Name, "Text", "Controls")
        Me.TabPage2.Text = Language.GetFromDictionary(Me.Name, Me.TabPage2.Name, "Text", "Controls")
        Me.Text = Language.GetFromDictionary(Me.Name, "Text", "Text", "Controls")
        Me.CheckBoxCinematicoSeismic.Text = Language.GetFromDictionary(Me.Name, Me.CheckBoxCinematicoSeismic.Name, "Text", "Controls")
        Me.CheckBoxInerzialeSeismic.Text = Language.GetFromDictionary(Me.Name, Me.CheckBoxInerzialeSeismic.Name, "Text", "Controls")
    End Sub

    ''' <summary>
    ''' CheckedChanged fires both on the button being cleared and on the one being selected, so the
    ''' Checked test lets only the selected button set OpzRalsalix.
    ''' </summary>
    Private Sub rbMinDomandaCapacita_CheckedChanged(sender As Object, e As EventArgs) Handles rbMinDomandaCapacita.CheckedChanged
        ' Guarded like the checkbox handlers, so the radio button set in the constructor does not
        ' write back the value that was just read.
        If Not suspendupdate AndAlso rbMinDomandaCapacita.Checked Then
            modelGeoTemp.OpzRalsalix = ModelGeo.OpzRalsalixEnum.DomandaCapacita
        End If
    End Sub

    ''' <summary>
    ''' Sets DOMANDA under the same suspendupdate and Checked test as the other two radio buttons.
    ''' </summary>
    Private Sub rbDomanda_CheckedChanged(sender As Object, e As EventArgs) Handles rbDomanda.CheckedChanged
        If Not suspendupdate AndAlso rbDomanda.Checked Then
            modelGeoTemp.OpzRalsalix = ModelGeo.OpzRalsalixEnum.DOMANDA
        End If
    End Sub

    ''' <summary>
    ''' Example: moving the selection from rbDomanda to rbCapacita raises two events. rbDomanda's
    ''' handler sees Checked False and does nothing; this handler sees Checked True and writes
    ''' CAPACITA.
    ''' </summary>
    Private Sub rbCapacita_CheckedChanged(sender As Object, e As EventArgs) Handles rbCapacita.CheckedChanged
        If Not suspendupdate AndAlso rbCapacita.Checked Then
            modelGeoTemp.OpzRalsalix = ModelGeo.OpzRalsalixEnum.CAPACITA
        End If
    End Sub

    ''' <summary>
    ''' Closes the form without copying anything, so every change made in modelGeoTemp is discarded
    ''' and modelGeo keeps the values it had when the form opened.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Dispose()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' The whole working copy is written into modelGeo before the form is disposed. Values the
        ' user left alone go back unchanged, because they were copied from modelGeo in the
        ' constructor.
        modelGeo.CopyFrom(modelGeoTemp)

        Me.Dispose()
    End Sub

    ''' <summary>
    ''' The non-seismic handlers each copy one checkbox's state into the matching flag on
    ''' modelGeoTemp. The suspendupdate guard skips the writes made while the constructor loads the
    ''' controls.
    ''' </summary>
    Private Sub CheckBoxRiduciDimensioniNonSeismic_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxRiduciDimensioniNonSeismic.CheckedChanged
        If Not suspendupdate Then
            modelGeoTemp.ApplyDimensionReductionInNonSeismicSluGeoA = CheckBoxRiduciDimensioniNonSeismic.Checked
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as above, for the non-seismic punching correction flag.
    ''' </summary>
    Private Sub CheckBoxPunzonamentoNonSeismic_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxPunzonamentoNonSeismic.CheckedChanged
        If Not suspendupdate Then
            modelGeoTemp.ApplyPunzonamentoCorrectionInNonSeismicSluGeoA = CheckBoxPunzonamentoNonSeismic.Checked
        End If
    End Sub

    ''' <summary>
    ''' Same pattern, for the non-seismic shape correction flag.
    ''' </summary>
    Private Sub CheckBoxFormaNonSeismic_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxFormaNonSeismic.CheckedChanged
        If Not suspendupdate Then
            modelGeoTemp.ApplyFormaCorrectionInNonSeismicSluGeoA = CheckBoxFormaNonSeismic.Checked
        End If
    End Sub

    ''' <summary>
    ''' Same pattern, for the non-seismic footing-depth correction flag.
    ''' </summary>
    Private Sub CheckBoxProfonditaPianoPosaNonSeismic_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxProfonditaPianoPosaNonSeismic.CheckedChanged
        If Not suspendupdate Then
            modelGeoTemp.ApplyProfonditaPianoPosaCorrectionInNonSeismicSluGeoA = CheckBoxProfonditaPianoPosaNonSeismic.Checked
        End If
    End Sub

    ''' <summary>
    ''' Same pattern, for the non-seismic load-inclination correction flag.
    ''' </summary>
    Private Sub CheckBoxInclinazioneCaricoNonSeismic_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxInclinazioneCaricoNonSeismic.CheckedChanged
        If Not suspendupdate Then
            modelGeoTemp.ApplyInclinazioneCaricoCorrectionInNonSeismicSluGeoA = CheckBoxInclinazioneCaricoNonSeismic.Checked
        End If
    End Sub

    ''' <summary>
    ''' Same pattern, for the non-seismic ground-inclination correction flag.
    ''' </summary>
    Private Sub CheckBoxInclinazionePianoCampagnaNonSeismic_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxInclinazionePianoCampagnaNonSeismic.CheckedChanged
        If Not suspendupdate Then
            modelGeoTemp.ApplyInclinazionePianoCampagnaCorrectionInNonSeismicSluGeoA = CheckBoxInclinazionePianoCampagnaNonSeismic.Checked
        End If
    End Sub

    ''' <summary>
    ''' Same pattern, for the non-seismic footing-plane-inclination correction flag.
    ''' </summary>
    Private Sub CheckBoxInclinazionePianoPosaNonSeismic_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxInclinazionePianoPosaNonSeismic.CheckedChanged
        If Not suspendupdate Then
            modelGeoTemp.ApplyInclinazionePianoPosaCorrectionInNonSeismicSluGeoA = CheckBoxInclinazionePianoPosaNonSeismic.Checked
        End If
    End Sub

    ''' <summary>
    ''' The seismic handlers use the same pattern as the non-seismic ones. They can fire only while
    ''' TabPage2 is present, which means only when the seismic calculation is not set to
    ''' DA_NON_ESEGUIRE.
    ''' </summary>
    Private Sub CheckBoxRiduciDimensioniSeismic_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxRiduciDimensioniSeismic.CheckedChanged
        If Not suspendupdate Then
            modelGeoTemp.ApplyDimensionReductionInSeismicSluGeoA = CheckBoxRiduciDimensioniSeismic.Checked
        End If
    End Sub

    ''' <summary>
    ''' Same pattern, for the seismic punching correction flag.
    ''' </summary>
    Private Sub CheckBoxPunzonamentoSeismic_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxPunzonamentoSeismic.CheckedChanged
        If Not suspendupdate Then
            modelGeoTemp.ApplyPunzonamentoCorrectionInSeismicSluGeoA = CheckBoxPunzonamentoSeismic.Checked
        End If
    End Sub

    ''' <summary>
    ''' Same pattern, for the seismic shape correction flag.
    ''' </summary>
    Private Sub CheckBoxFormaSeismic_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxFormaSeismic.CheckedChanged
        If Not suspendupdate Then
            modelGeoTemp.ApplyFormaCorrectionInSeismicSluGeoA = CheckBoxFormaSeismic.Checked
        End If
    End Sub

    ''' <summary>
    ''' Same pattern, for the seismic footing-depth correction flag.
    ''' </summary>
    Private Sub CheckBoxProfonditaPianoPosaSeismic_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxProfonditaPianoPosaSeismic.CheckedChanged
        If Not suspendupdate Then
            modelGeoTemp.ApplyProfonditaPianoPosaCorrectionInSeismicSluGeoA = CheckBoxProfonditaPianoPosaSeismic.Checked
        End If
    End Sub

    ''' <summary>
    ''' Same pattern, for the seismic load-inclination correction flag.
    ''' </summary>
    Private Sub CheckBoxInclinazioneCaricoSeismic_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxInclinazioneCaricoSeismic.CheckedChanged
        If Not suspendupdate Then
            modelGeoTemp.ApplyInclinazioneCaricoCorrectionInSeismicSluGeoA = CheckBoxInclinazioneCaricoSeismic.Checked
        End If
    End Sub

    ''' <summary>
    ''' Same pattern, for the seismic ground-inclination correction flag.
    ''' </summary>
    Private Sub CheckBoxInclinazionePianoCampagnaSeismic_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxInclinazionePianoCampagnaSeismic.CheckedChanged
        If Not suspendupdate Then
            modelGeoTemp.ApplyInclinazionePianoCampagnaCorrectionInSeismicSluGeoA = CheckBoxInclinazionePianoCampagnaSeismic.Checked
        End If
    End Sub

    ''' <summary>
    ''' Same pattern, for the seismic footing-plane-inclination correction flag.
    ''' </summary>
    Private Sub CheckBoxInclinazionePianoPosaSeismic_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxInclinazionePianoPosaSeismic.CheckedChanged
        If Not suspendupdate Then
            modelGeoTemp.ApplyInclinazionePianoPosaCorrectionInSeismicSluGeoA = CheckBoxInclinazionePianoPosaSeismic.Checked
        End If
    End Sub

    ''' <summary>
    ''' The kinematic flag appears only in the seismic set. This form has no non-seismic checkbox
    ''' for it.
    ''' </summary>
    Private Sub CheckBoxCinematicoSeismic_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxCinematicoSeismic.CheckedChanged
        If Not suspendupdate Then
            modelGeoTemp.ApplyKinematicCorrectionInSeismicSluGeoA = CheckBoxCinematicoSeismic.Checked
        End If
    End Sub

    ''' <summary>
    ''' The inertia flag, like the kinematic one, is edited only through the seismic tab.
    ''' </summary>
    Private Sub CheckBoxInerzialeSeismic_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxInerzialeSeismic.CheckedChanged
        If Not suspendupdate Then
            modelGeoTemp.ApplyInertiaCorrectionInSeismicSluGeoA = CheckBoxInerzialeSeismic.Checked
        End If
    End Sub

End Class
