''' <summary>
''' Edits the foundation's geotechnical settings for one or more caller records at once. Prepare
''' must run before the form is shown. It keeps the caller's records and builds one working record
''' from the first of them. It then loads the stratigraphy, depth, two inclinations and foundation
''' type into the controls. Each control's change handler writes straight into that working record.
''' Accepting validates the values and calls CopyFrom on every caller record with the working
''' values. Cancelling leaves the records untouched, and either path closes the form by disposing
''' it.
''' </summary>
Public Class frmAssegnaGeotecnica
    Inherits ThemeManagementUI.FormBase

    Private Model As _3DMCore.Model
    ''' <summary>
    ''' Working record that the controls edit; its values reach the caller's records only through
    ''' AccettaSub.
    ''' </summary>
    Private Dati As _3DMGeoCore.DatiFondazione
    ''' <summary>
    ''' Caller's records, in the order passed to Prepare; each one receives the working values on
    ''' accept.
    ''' </summary>
    Private DatiVeri() As _3DMGeoCore.DatiFondazione
    ''' <summary>
    ''' Stays False unless the form is accepted; cancelling sets it False explicitly.
    ''' </summary>
    Public ok As Boolean

    Sub New()
        'Non toccare
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        'Non toccare
        InitDictionary()
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, False)
    End Sub

    Private Sub InitDictionary()
        Accetta.Text = lang3dm.Language.GetFromDictionary("frmAssegnaGeotecnica", "Accetta", "Text", "Controls")
        GroupBox1.Text = lang3dm.Language.GetFromDictionary("frmAssegnaGeotecnica", "GroupBox1", "Text", "Controls")
        Label1.Text = lang3dm.Language.GetFromDictionary("frmAssegnaGeotecnica", "Label1", "Text", "Controls")
        Label2.Text = lang3dm.Language.GetFromDictionary("frmAssegnaGeotecnica", "Label2", "Text", "Controls")
        Label3.Text = lang3dm.Language.GetFromDictionary("frmAssegnaGeotecnica", "Label3", "Text", "Controls")
        Label4.Text = lang3dm.Language.GetFromDictionary("frmAssegnaGeotecnica", "Label4", "Text", "Controls")
        Label5.Text = lang3dm.Language.GetFromDictionary("frmAssegnaGeotecnica", "Label5", "Text", "Controls")
        Label6.Text = lang3dm.Language.GetFromDictionary("frmAssegnaGeotecnica", "Label6", "Text", "Controls")
        Label8.Text = lang3dm.Language.GetFromDictionary("frmAssegnaGeotecnica", "Label8", "Text", "Controls")
        Me.Text = lang3dm.Language.GetFromDictionary("frmAssegnaGeotecnica", "Text", "Text", "Controls")

        ' Item order must match TypeFoundation values, because SelectedIndex is read from and
        ' written to TypeFoundation directly.
        cbTypeFoundation.Items.Clear()
        cbTypeFoundation.Items.Add(lang3dm.Language.GetFromDictionary("frmAssegnaGeotecnica", "cbTypeFoundation_item1", "Text", "Controls"))
        cbTypeFoundation.Items.Add(lang3dm.Language.GetFromDictionary("frmAssegnaGeotecnica", "cbTypeFoundation_item2", "Text", "Controls"))
    End Sub

    Public Sub Prepare(ByVal Model_ As _3DMCore.Model, ByVal ModelGeo As _3DMGeoCore.ModelGeo, ByVal dati_() As Object)
        Model = Model_
        ' dati_ needs at least one element, since element 0 seeds the working record below.
        ReDim DatiVeri(dati_.GetUpperBound(0))
        Dim i As Integer
        For i = 0 To dati_.GetUpperBound(0)
            ' Elements arrive as Object and are converted on assignment, so an element of another
            ' type fails here.
            DatiVeri(i) = dati_(i)
        Next
        ' Only the first record seeds the shown values, and on accept all selected records get
        ' them.
        Dati = New _3DMGeoCore.DatiFondazione(ModelGeo, CType(dati_(0), _3DMGeoCore.DatiFondazione))
        cStratigrafia.PrepareCollection(Model, ModelGeo.Stratigrafie, Nothing, Dati.Stratigrafia, lang3dm.Language.GetFromDictionary("frmAssegnaGeotecnica", "frmAssegnaGeotecnica_Msg001"))
        ' Allowing no stratigraphy lets the user clear it. Then the other inputs are disabled and
        ' accept skips validation.
        cStratigrafia.SetAllowNothing(True)
        If Dati.Stratigrafia IsNot Nothing Then
            ' Depth is bounded to 0..MaxProfondita of the stratigraphy. Without one, a Larger rule
            ' is set instead, and the control is disabled anyway.
            ucProfondita.PrepareLen(Model, _3DMCore.UnitsControl.ValidationType.Interval, 0, Dati.Stratigrafia.MaxProfondita(), "", Nothing, Nothing)
        Else
            ucProfondita.PrepareLen(Model, _3DMCore.UnitsControl.ValidationType.Larger, 0, 1, "", Nothing, Nothing)
        End If
        ' Both inclinations are limited to the interval 0 to 44.
        ucInclPC.PrepareAngle(Model, _3DMCore.UnitsControl.ValidationType.Interval, 0, 44, "", "", Nothing, Nothing, Nothing, Nothing)
        UcInclPF.PrepareAngle(Model, _3DMCore.UnitsControl.ValidationType.Interval, 0, 44, "", "", Nothing, Nothing, Nothing, Nothing)

        ucProfondita.Assign(Dati.D, True, 6)
        ucInclPC.Assign(Dati.beta, True, 6)
        UcInclPF.Assign(Dati.alpha, True, 6)
        cbTypeFoundation.SelectedIndex = Dati.TypeFoundation

        ucProfondita.Enabled = (Dati.Stratigrafia IsNot Nothing)
        ucInclPC.Enabled = (Dati.Stratigrafia IsNot Nothing)
        UcInclPF.Enabled = (Dati.Stratigrafia IsNot Nothing)
        cbTypeFoundation.Enabled = (Dati.Stratigrafia IsNot Nothing)

        ' For 3 records the title is Msg003 & "3" & Msg004. Trim drops the leading space that Str
        ' adds to positive numbers.
        If dati_.GetLength(0) = 1 Then
            Me.Text = lang3dm.Language.GetFromDictionary("frmAssegnaGeotecnica", "frmAssegnaGeotecnica_Msg002")
        Else
            Me.Text = lang3dm.Language.GetFromDictionary("frmAssegnaGeotecnica", "frmAssegnaGeotecnica_Msg003") & Trim(Str(dati_.GetLength(0))) & lang3dm.Language.GetFromDictionary("frmAssegnaGeotecnica", "frmAssegnaGeotecnica_Msg004")
        End If

        ' The whole group is disabled unless CalcoloCedCND is SkemptonBjerrum. Nothing re-enables
        ' it, since Prepare runs once per form.
        If ModelGeo.CalcoloCedCND <> _3DMGeoCore.ModelGeo.CalcoloCedCNDEnum.SkemptonBjerrum Then
            GroupBox1.Enabled = False
        End If
    End Sub

    Private Sub cStratigrafia_ValueChanged() Handles cStratigrafia.ValueChanged
        ' Choosing Nothing here disables depth, inclinations and type together.
        Dati.Stratigrafia = cStratigrafia.GetFormat
        With cbTypeFoundation
            .Enabled = (Dati.Stratigrafia IsNot Nothing)
        End With
        ucProfondita.Enabled = (Dati.Stratigrafia IsNot Nothing)
        ucInclPC.Enabled = (Dati.Stratigrafia IsNot Nothing)
        UcInclPF.Enabled = (Dati.Stratigrafia IsNot Nothing)
        If Dati.Stratigrafia IsNot Nothing Then
            ' Only the range is re-bounded; the current depth is kept, so it may now exceed the
            ' new maximum and fail validation on accept.
            ucProfondita.PrepareLen(Model, _3DMCore.UnitsControl.ValidationType.Interval, 0, Dati.Stratigrafia.MaxProfondita(), "", Nothing, Nothing)
        End If
    End Sub

    Private Sub ucProfondita_ValueChanged() Handles ucProfondita.ValueChanged
        ' Values go into the working record unchecked; range checks happen only in DataValidate.
        Dati.D = ucProfondita.GetValue(0)
    End Sub

    Private Sub ucInclPC_ValueChanged() Handles ucInclPC.ValueChanged
        Dati.beta = ucInclPC.GetValue(0)
    End Sub

    Private Sub UcInclPF_ValueChanged() Handles UcInclPF.ValueChanged
        Dati.alpha = UcInclPF.GetValue(0)
    End Sub

    Private Sub Annulla_Click(sender As Object, e As EventArgs) Handles Annulla.Click
        ok = False
        ' Disposing without copying leaves every caller record as it was.
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Checks run in a fixed order and report only the first invalid control. The depth message
    ''' shows the limit divided by 100 followed by " m".
    ''' </summary>
    Private Function DataValidate() As Boolean
        If ucInclPC.IsValid() = False Then
            ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("frmAssegnaGeotecnica", "frmAssegnaGeotecnica_Msg005"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            Return False
        ElseIf UcInclPF.IsValid() = False Then
            ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("frmAssegnaGeotecnica", "frmAssegnaGeotecnica_Msg006"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            Return False
        ElseIf ucProfondita.IsValid() = False Then
            ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("frmAssegnaGeotecnica", "frmAssegnaGeotecnica_Msg007") & Dati.Stratigrafia.Name & lang3dm.Language.GetFromDictionary("frmAssegnaGeotecnica", "frmAssegnaGeotecnica_Msg008") & BaseLyr.UtilBase.FormatStd(Dati.Stratigrafia.MaxProfondita() / 100, -2, False, False) & " m", MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            Return False
        Else
            Return True
        End If
    End Function

    Private Sub Accetta_Click(sender As Object, e As EventArgs) Handles Accetta.Click
        ' Validation runs only with a stratigraphy selected, and the depth message needs its name.
        ' Without one, the values are accepted as they stand.
        If cStratigrafia.Current IsNot Nothing Then
            If DataValidate() Then
                AccettaSub()
            End If
        Else
            AccettaSub()
        End If
    End Sub

    Private Sub AccettaSub()
        Dim i As Integer
        For i = 0 To DatiVeri.Count - 1
            ' Every record receives identical values, so differences between the selected records
            ' are overwritten.
            DatiVeri(i).CopyFrom(Dati)
        Next
        ' Set before Dispose so the caller can read it after the form closes.
        ok = True
        Me.Dispose()
    End Sub

    Private Sub cbTypeFoundation_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbTypeFoundation.SelectedIndexChanged
        ' The index is stored as a plain number; its meaning depends on the item order set in
        ' InitDictionary.
        Dati.TypeFoundation = cbTypeFoundation.SelectedIndex
    End Sub
End Class
