' A dialog that collects the elevation of a new level, a comment and a seismic flag, and hands
' them back through its public fields. The caller runs Prepare with the model and units before
' showing the form; Prepare resets the outputs, proposes a default elevation and applies the
' theme. UpdateComment re-checks the elevation control whenever the form is shown or focused or
' the seismic box changes, enabling the confirm button and rewriting the hint label. Confirming
' stores the values, sets ToCreate and closes; the Close button leaves ToCreate False, so the
' caller should read the other fields only when ToCreate is True.
Imports BaseLyr.UtilBase
Public Class frmNewLevel2
    Inherits ThemeManagementUI.FormBase
    'riferimenti al modello
    Private model As _3DMCore.Model


    ' parametri di input-output
    Public ToCreate As Boolean
    ''' <summary>
    ''' Written only on a valid confirmation, rounded to three decimals.
    ''' </summary>
    Public NewLevel As Single
    Public NewLevelComment As String
    Public NewLevelSeismic As Boolean
    Public meshDivide As Boolean
    Public CopyObjects As Boolean
    Public CopyLines As Boolean
    Public IncludeOpenings As Boolean

    'quali dati copiare per tipo e se considerare o meno la selezione di oggetti a schermo
    Public CopyFloors As Boolean
    Public CopyColumns As Boolean
    ''' <summary>
    ''' Forced to False by Prepare whenever selection copying is not enabled, whatever default was
    ''' passed.
    ''' </summary>
    Public CopySelectionOnly As Boolean

    ''' <summary>
    ''' Prepara la form con il lavello fornito e le unità di misura specificate
    ''' </summary>
    ''' <param name="m">modello</param>
    ''' <param name="u">unità di misura da usare</param>
    ''' <param name="floorList">elenco dei livelli da utilizzare: se non specificato vengono presi tutti i livelli presenti nel modello</param>
    Public Sub Prepare(m As _3DMCore.Model, u As BaseLyr.UnitSet, Optional EnableCopy As Boolean = False, Optional CopySelectionEnabled As Boolean = False, Optional DefaultCopySelection As Boolean = False, Optional ByRef floorList As _3DMCore.TDBFloorLevelCollection = Nothing)

        model = m
        ToCreate = False
        meshDivide = False
        CheckBoxQuotaRalsalix.Checked = True
        ' floorList is ByRef, so when the caller passes Nothing its own variable is replaced by
        ' model.Levels.
        If floorList Is Nothing Then
            floorList = model.Levels
        End If


        ' prepara l'aggiornamento del testo della quota
        UnitsControlAbsNewQuote.PrepareLen(model, _3DMCore.UnitsControl.ValidationType.Larger, model.BaseLevel, 1, "", Nothing, Nothing)
        UnitsControlAbsNewQuote.SetUnits(u)
        ' The proposed elevation is the last entry's Level plus 300, or BaseLevel plus 300 for an
        ' empty list; for example, a last level at 600 gives 900.
        If floorList.Count = 0 Then
            UnitsControlAbsNewQuote.Assign(model.BaseLevel + 300, True, 6)
        Else
            UnitsControlAbsNewQuote.Assign(floorList(floorList.Count - 1).Level + 300, True, 6)
            TextBoxCommento.Text = ""
        End If
        UnitsControlAbsNewQuote.SetFocus()
        CopyLines = True

        'inizializza le opzioni di copia
        CopyFloors = True
        CopyColumns = True
        IncludeOpenings = False
        ' A default of True is dropped unless selection copying is enabled, so CopySelectionOnly
        ' can only be True when both flags are True.
        If Not CopySelectionEnabled Then DefaultCopySelection = False
        CopySelectionOnly = DefaultCopySelection


        ' The mesh option is hidden, so meshDivide keeps the False set above.
        CheckBoxMeshDivide.Visible = False
        CopyObjects = False


        ' Sets the initial enabled state of the confirm button and the hint text for the proposed
        ' elevation.
        UpdateComment()
        If ThemeManagementUI.ColorManagement.ApplyCustomTheme Then

            Dim locTheme = ThemeManagementUI.ColorManagement.Theme

            ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me)
            ThemeManagementUI.ColorManagement.ApplyThemeToControl(UnitsControlAbsNewQuote)
            ' The transparent colour is cleared before the themed icons are assigned.
            ButtonAddQuote.ImageTransparentColor = Nothing
            ButtonAddQuote.Image = locTheme.SolAdd_Icon_22
            ButtonClose.ImageTransparentColor = Nothing
            ButtonClose.Image = locTheme.Close_Icon_16
        End If

    End Sub


    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxQuotaRalsalix.CheckedChanged
        UpdateComment()
    End Sub

    ''' <summary>
    ''' Regaining focus moves the cursor back to the elevation field and refreshes the hint.
    ''' </summary>
    Private Sub frmNewLevel_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus
        '<-- 1.4.13
        UnitsControlAbsNewQuote.Focus()
        UpdateComment()
        '-->
    End Sub

    Private Sub frmNewLevel_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        UnitsControlAbsNewQuote.SetFocus()
        UpdateComment()
    End Sub
    ''' <summary>
    ''' conferma l'inserimento dei dati
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ButtonAddQuote.Click
        ' Comment and seismic flag are copied before validation, so they change even when an
        ' invalid elevation keeps ToCreate False.
        NewLevelComment = TextBoxCommento.Text
        NewLevelSeismic = CheckBoxQuotaRalsalix.Checked


        If UnitsControlAbsNewQuote.IsValid Then
            NewLevel = UnitsControlAbsNewQuote.GetValue(0)
            ' Rounding keeps three decimals, e.g. 312.34567 becomes 312.346.
            NewLevel = Math.Round(NewLevel, 3)
        Else
            ' On an invalid value a message is shown and the dialog stays open without setting
            ' ToCreate.
            ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmNewLevel_novalue", vbExclamation, "3DMacro")
            Exit Sub
        End If
        ToCreate = True
        Close()
    End Sub

    ''' <summary>
    ''' Chiude la finestra senza effettuare modifiche
    ''' </summary>
    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        ' ToCreate is not touched here, so it keeps the False set in Prepare.
        Me.Close()
    End Sub
    ''' <summary>
    ''' Aggiorna il valore di visualizzazione della quota 
    ''' </summary>
    Private Sub UpdateComment()
        ' The button text is reloaded from the dictionary each time, replacing the one set in
        ' InitDictionary, because the hint label quotes it.
        ButtonAddQuote.Text = lang3dm.Language.GetFromDictionary("frmNewLevel", "frmNewLevel_Msg003")
        Dim dQuota As Single

        If UnitsControlAbsNewQuote.IsValid Then
            dQuota = UnitsControlAbsNewQuote.GetValue(0)
            ButtonAddQuote.Enabled = True
        Else
            Label1.Text = lang3dm.Language.GetFromDictionary("frmNewLevel", "frmNewLevel_Msg004")
            ButtonAddQuote.Enabled = False
            Exit Sub
        End If
        ' The label reads message 013, the quoted button text, message 012, then the formatted
        ' elevation followed by " cm".
        Dim sQUOT = FormatStd(dQuota) + " cm"
        Label1.Text = lang3dm.Language.GetFromDictionary("frmNewLevel", "frmNewLevel_Msg013") + " """ + ButtonAddQuote.Text + """ " + lang3dm.Language.GetFromDictionary("frmNewLevel", "frmNewLevel_Msg012") + sQUOT + "."

    End Sub

    ''' <summary>
    ''' New
    ''' </summary>
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        ' Localised texts are applied after InitializeComponent, since the controls must already
        ' exist.
        InitDictionary()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

    End Sub

#Region "funzioni di inizializzazione e localizzazione del form"
    ''' <summary>
    ''' inizializza il dizionario delle chiavi localizzate
    ''' </summary>
    Private Sub InitDictionary()
        CheckBoxQuotaRalsalix.Text = lang3dm.Language.GetFromDictionary("frmNewLevel", "CheckBox1", "Text", "Controls")
        GroupBox1.Text = lang3dm.Language.GetFromDictionary("frmNewLevel", "GroupBox1", "Text", "Controls")
        Label1.Text = lang3dm.Language.GetFromDictionary("frmNewLevel", "Label1", "Text", "Controls")
        Label8.Text = lang3dm.Language.GetFromDictionary("frmNewLevel", "Label8", "Text", "Controls")
        Me.Text = lang3dm.Language.GetFromDictionary("frmNewLevel", "this", "Text", "Controls")
        ButtonAddQuote.Text = lang3dm.Language.GetFromDictionary("frmNewLevel", "ToolStripButton1", "Text", "Controls")
        ButtonClose.Text = lang3dm.Language.GetFromDictionary("frmNewLevel", "ToolStripButton2", "Text", "Controls")
        Label2.Text = lang3dm.Language.GetFromDictionary("frmNewLevel", "RadioButton1", "Text", "Controls")
    End Sub
#End Region

    Private Sub CheckBoxMeshDivide_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxMeshDivide.CheckedChanged
        ' Keeps meshDivide equal to the checkbox state.
        If CheckBoxMeshDivide.Checked Then
            meshDivide = True
        Else
            meshDivide = False
        End If
    End Sub
End Class
