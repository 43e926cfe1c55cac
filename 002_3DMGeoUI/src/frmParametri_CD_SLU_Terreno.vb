' Lets the user edit the friction angle and cohesion of a Terreno without touching it until they
' accept. The constructor clones the passed instance into terrenoTemp, configures the two unit
' controls with events suppressed, then loads them from the clone. Each value change writes into
' the clone and calls AggiornaParametri. Button1 validates both controls and copies the clone back
' into the caller's instance, while Button2 closes the form without copying.
Imports _3DMCore
Imports _3DMGeoCore
Imports BaseLyr
Imports System.Windows.Forms.KeyEventArgs
Imports ThemeManagementUI
Imports lang3dm


Public Class frmParametri_CD_SLU_Terreno
    Inherits FormBase

    ''' <summary>
    ''' terrenoTemp receives every edit; terreno is the caller's instance and is written only when
    ''' Button1 accepts valid data.
    ''' </summary>
    Private terrenoTemp As Terreno, terreno As Terreno
    ''' <summary>
    ''' While true, the ValueChanged handlers return immediately, so configuring the controls in
    ''' prepare cannot write into terrenoTemp.
    ''' </summary>
    Private suspendevents As Boolean

    Public Sub New(ByRef terreno_ As Terreno)
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        ' Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent().
        Call InitDictionary()
        terreno = terreno_
        ' The clone is built from the original's name, model and modelGeo, and CopyFrom then fills
        ' in the remaining data.
        terrenoTemp = New Terreno(CType(terreno, PastableFormat).Name, CType(terreno, PastableFormat).Model, terreno.modelGeo)
        terrenoTemp.CopyFrom(CType(terreno, PastableFormat))
        'Inizializzazione
        Call prepare()
        ' The controls are filled only after prepare has set their units and validation rules.
        ucAttrito.Assign(terrenoTemp.Phi, True, 6)
        uCoesione.Assign(terrenoTemp.C, True, 6)

        ColorManagement.ApplyThemeToControl(Me, False, False)

    End Sub
    Private Sub InitDictionary()
        Button1.Text = Language.GetFromDictionary("frmParametri_CD_SLU_Terreno", "Button1", "Text", "Controls")
        Button2.Text = Language.GetFromDictionary("frmParametri_CD_SLU_Terreno", "Button2", "Text", "Controls")
        GroupBox1.Text = Language.GetFromDictionary("frmParametri_CD_SLU_Terreno", "GroupBox1", "Text", "Controls")
        label1.Text = Language.GetFromDictionary("frmParametri_CD_SLU_Terreno", "Label1", "Text", "Controls")
        Label11.Text = Language.GetFromDictionary("frmParametri_CD_SLU_Terreno", "Label11", "Text", "Controls")
        label12.Text = Language.GetFromDictionary("frmParametri_CD_SLU_Terreno", "Label12", "Text", "Controls")
        label17.Text = Language.GetFromDictionary("frmParametri_CD_SLU_Terreno", "Label17", "Text", "Controls")
        label18.Text = Language.GetFromDictionary("frmParametri_CD_SLU_Terreno", "Label18", "Text", "Controls")
        Me.Text = Language.GetFromDictionary("frmParametri_CD_SLU_Terreno", "Text", "Text", "Controls")

    End Sub
    Private Sub prepare()
        suspendevents = True

        'Carico le unità di misura e cerco i caratteri nella lista delle unità di misura


        Dim UnitsAdimensionali As UnitSet, UnitsCoesione As UnitSet
        UnitsAdimensionali = terrenoTemp.model.UnitSets.Find("kgf", "m", "s") 'In Applicazioni Geotecniche il grado è ammesso e ci si aspetta angoli in gradi
        UnitsCoesione = terrenoTemp.model.UnitSets.Find("kgf", "cm", "s") 'unità uniche pressione e tensione forza/area ENL(carichi verticali,stime modulo di elasticità da prove)
        ' The friction angle is validated against the interval 0 to 80.
        ucAttrito.PrepareAngle(terrenoTemp.model, UnitsControl.ValidationType.Interval, 0, 80, Language.GetFromDictionary("frmParametri_CD_SLU_Terreno", "frmParametri_CD_SLU_Terreno_Msg001"), "", Nothing, Nothing, Nothing, Nothing)
        ' Cohesion is accepted only when it is zero or positive.
        uCoesione.Prepare(terrenoTemp.model, DimensionalFiguresLibrary.dfForcePerSurface, UnitsControl.ValidationType.PositiveOrZero, 0, 1, Language.GetFromDictionary("frmParametri_CD_SLU_Terreno", "frmParametri_CD_SLU_Terreno_Msg002"), "", Nothing, Nothing, Nothing, Nothing, False)
        ' Cohesion is displayed in the kgf, cm, s unit set found above.
        uCoesione.SetUnits(UnitsCoesione)
        suspendevents = False

    End Sub

    ''' <summary>
    ''' The checks stop at the first invalid control, so the angle is checked before cohesion.
    ''' </summary>
    Private Function DataValidate() As Boolean

        If ucAttrito.IsValid = False Then Return False

        If uCoesione.IsValid = False Then Return False

        Return True

    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        'Con accetto, copio gli elementi nell'istanza passata
        If DataValidate() Then
            ' On acceptance the caller's instance receives all of the clone's data. On failure an
            ' error message is shown and the form stays open.
            terreno.CopyFrom(CType(terrenoTemp, PastableFormat))
            Me.Dispose()
        Else
            Call ShowMsg(Language.GetFromDictionary("frmParametri_CD_SLU_Terreno", "frmParametri_CD_SLU_Terreno_Msg003"), MsgBoxStyle.Critical, Language.GetFromDictionary("", "3DMacro"))
        End If

    End Sub

    Private Sub ucAttrito_ValueChanged() Handles ucAttrito.ValueChanged
        If suspendevents = True Then Exit Sub

        ' GetValue(0) is stored in the clone, and AggiornaParametri runs after each edit.
        terrenoTemp.Phi = ucAttrito.GetValue(0)
        terrenoTemp.AggiornaParametri()

    End Sub

    Private Sub ucCoesione_ValueChanged() Handles uCoesione.ValueChanged
        If suspendevents = True Then Exit Sub

        terrenoTemp.C = uCoesione.GetValue(0)
        terrenoTemp.AggiornaParametri()

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' The form closes without copying, so the caller's Terreno keeps its original values.
        Me.Dispose()

    End Sub
End Class
