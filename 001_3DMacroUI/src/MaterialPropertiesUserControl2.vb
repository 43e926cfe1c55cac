' Shows a read-only comparison grid of a masonry material before and after reinforcement, one row
' per mechanical property with base value, reinforced value and percentage change. Init is the
' only entry point and does all the work: it labels the selected panel or body, hides the
' comparison columns when both materials are the same object, then appends rows section by section
' (flexural, diagonal, sliding). For drape fibre reinforcements it also rates the two delta values
' and writes advice into the rich text box; for strip reinforcements it writes strength notes. The
' column headers are localized once, in the constructor.
Imports System.ComponentModel
Imports Microsoft.VisualBasic.PowerPacks
Imports _3DMCore
Imports BaseLyr
Imports ThemeManagementUI
Imports lang3dm

Public Class MaterialPropertiesUserControl2

    ''' <summary>
    ''' Set to True while Init is filling the grid and set back to False at its end.
    ''' </summary>
    Dim suspendevent As Boolean

    ''' <summary> The overriding features. </summary>
    Dim OverridingFeatures As PanelOverridingFeatures

#Region " Constructor / Destructor "

    ''' <summary>
    ''' The localized headers are set here, before any Init call, so they are in place however many
    ''' times Init runs.
    ''' </summary>
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitDictionary()

    End Sub

#End Region

#Region " Methods "

    ''' <summary>
    ''' Columns are, in order: property label, base value, reinforced value, percentage change. Only
    ''' the headers are localized here; the rows come from Init.
    ''' </summary>
    Private Sub InitDictionary()

        ' Skips the dictionary lookups when the control reports design mode, so the designer keeps
        ' its own header text.
        If Not Me.DesignMode Then

            Me.ExDataGridView1.Columns(0).HeaderText = Language.GetFromDictionary("MaterialPropertiesUserControl", "Columns0", "Text", "Messages")
            Me.ExDataGridView1.Columns(1).HeaderText = Language.GetFromDictionary("MaterialPropertiesUserControl", "Columns1", "Text", "Messages")
            Me.ExDataGridView1.Columns(2).HeaderText = Language.GetFromDictionary("MaterialPropertiesUserControl", "Columns2", "Text", "Messages")
            Me.ExDataGridView1.Columns(3).HeaderText = Language.GetFromDictionary("MaterialPropertiesUserControl", "Columns3", "Text", "Messages")

        End If

    End Sub

    ''' <summary> Initialize the control with current materials data. </summary>
    ''' <param name="masonryReinforced"> The masonry material with the selected overriding features </param>
    ''' <param name="masonryBase"> The original masonry material </param>
    ''' <param name="delta1"> The delta 1 </param>
    ''' <param name="delta2"> The delta 2 </param>
    Public Sub Init(ByVal masonryReinforced As MasonryMaterial, ByVal masonryBase As MasonryMaterial, ByVal delta1 As Single, ByVal delta2 As Single, ByVal _OverridingFeatures As PanelOverridingFeatures)

        ' Init only appends rows and text. It never clears the grid or the rich text box, so each
        ' further call adds its output after the earlier output.
        suspendevent = True
        Dim message As String

        ' Msg_001 is the default caption, kept when nothing is selected or the selection is
        ' neither a panel nor a body.
        message = Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_001", "Text", "Messages")
        If masonryBase.Model.Selector.Selection IsNot Nothing Then
            If masonryBase.Model.Selector.Selection.Type = ElementType.Panel Then
                ' The selection is cast according to its Type, and its Id is appended to the
                ' caption. Example: a selected panel with Id 12 gives the Msg_002 text followed by
                ' "12".
                message = Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_002", "Text", "Messages") + DirectCast(masonryBase.Model.Selector.Selection, _3DMCore.Panel).Id.ToString
            End If
            If masonryBase.Model.Selector.Selection.Type = ElementType.Body Then
                message = Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_003", "Text", "Messages") + DirectCast(masonryBase.Model.Selector.Selection, Body).Id.ToString
            End If
        End If
        Me.ToolStrip3.Text = message
        Me.ToolStripLabel2.Text = Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_004", "Text", "Messages") + masonryReinforced.ToString

        ' Keeping this reference lets the fibre checks below test the override settings that go
        ' with this pair of materials.
        Me.OverridingFeatures = _OverridingFeatures

        ' Se il materiale iniziale e' identico a quello rinforzato, non ci sono differenze da visualizzare e nascondo le ultime due colonne
        If masonryReinforced Is masonryBase Then
            ' "Is" compares object identity, not values. A reinforced material that is a separate
            ' object with identical values still shows both columns.
            Me.ExDataGridView1.Columns(2).Visible = False
            Me.ExDataGridView1.Columns(3).Visible = False
        End If

        'Aggiunta colore allla griglia per leggibilita' scritta
        Me.ExDataGridView1.BackgroundColor = Color.Gray

        ' Il datagrid e' tutto read only. Quindi non e' necessario (forse controproducente) eseguire il Prepare delle colonne
        DirectCast(Me.ExDataGridView1.Columns(1), _3DMCore.UnitsColumn).Prepare(DimensionalFiguresLibrary.dfForcePerSurface, masonryBase.Model.CurrentUnits, UnitsControl.ValidationType.None, 0, 1, "")
        ' Columns 1 and 2 carry the base and reinforced values, formatted as force per surface in
        ' the model's current units, with no validation because nothing can be edited.
        DirectCast(Me.ExDataGridView1.Columns(2), _3DMCore.UnitsColumn).Prepare(DimensionalFiguresLibrary.dfForcePerSurface, masonryBase.Model.CurrentUnits, UnitsControl.ValidationType.None, 0, 1, "")

        Me.ExDataGridView1.ReadOnly = True

        ' The reinforced material's flags decide which sections and rows appear. The base material
        ' only supplies the values to compare.
        If masonryReinforced.flex_linear Then

            Me.ExDataGridView1.Rows.Add(Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_005", "Text", "Messages"), Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_006", "Text", "Messages"), Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_006", "Text", "Messages"), "-")
            ' The last cell is the change relative to base, 100 * (reinforced - base) / base.
            ' Example: base 1500, reinforced 1800 gives 100 * 300 / 1500 = 20.
            Me.ExDataGridView1.Rows.Add("Modulo elastico, Ever", masonryBase._Ever, masonryReinforced._Ever, 100 * (masonryReinforced._Ever - masonryBase._Ever) / masonryBase._Ever)
            Me.ExDataGridView1.Rows.Add("Modulo elastico, Eor", masonryBase._Eor, masonryReinforced._Eor, 100 * (masonryReinforced._Eor - masonryBase._Eor) / masonryBase._Eor)

        Else
            ' Each section starts with a header row: Msg_005 for flexural behaviour, then Msg_006
            ' for linear or Msg_007 otherwise in both value columns, with "-" where a percentage
            ' would go.
            Me.ExDataGridView1.Rows.Add(Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_005", "Text", "Messages"), Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_007", "Text", "Messages"), Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_007", "Text", "Messages"), "-")
            Me.ExDataGridView1.Rows.Add(Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_008", "Text", "Messages") + ", Ever", masonryBase._Ever, masonryReinforced._Ever, 100 * (masonryReinforced._Ever - masonryBase._Ever) / masonryBase._Ever)
            Me.ExDataGridView1.Rows.Add(Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_008", "Text", "Messages") + ", Eor", masonryBase._Eor, masonryReinforced._Eor, 100 * (masonryReinforced._Eor - masonryBase._Eor) / masonryBase._Eor)

            Me.ExDataGridView1.Rows.Add(Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_009", "Text", "Messages") + ", fm,ver", masonryBase._fmVer, masonryReinforced._fmVer, 100 * (masonryReinforced._fmVer - masonryBase._fmVer) / masonryBase._fmVer)
            Me.ExDataGridView1.Rows.Add(Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_009", "Text", "Messages") + ", fm,or", masonryBase._fmOr, masonryReinforced._fmOr, 100 * (masonryReinforced._fmOr - masonryBase._fmOr) / masonryBase._fmOr)
            Me.ExDataGridView1.Rows.Add(Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_010", "Text", "Messages") + ", ft,ver", masonryBase._fmtVer, masonryReinforced._fmtVer, 100 * (masonryReinforced._fmtVer - masonryBase._fmtVer) / masonryBase._fmtVer)
            Me.ExDataGridView1.Rows.Add(Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_010", "Text", "Messages") + ", ft,or", masonryBase._fmtOr, masonryReinforced._fmtOr, 100 * (masonryReinforced._fmtOr - masonryBase._fmtOr) / masonryBase._fmtOr)

            ' The rupture-strain rows cover all four combinations of the base and reinforced
            ' flags. A percentage is computed only when both materials have the flag set. A side
            ' without the flag shows Msg_011, and a side with the flag shows its value alongside
            ' "-" as the change.
            If masonryBase.InterfaceRuptureCompression Then
                If masonryReinforced.InterfaceRuptureCompression Then
                    Me.ExDataGridView1.Rows.Add("ε_c", masonryBase.EpsilonR_Compression.ToString, masonryReinforced.EpsilonR_Compression.ToString, 100 * (masonryReinforced.EpsilonR_Compression - masonryBase.EpsilonR_Compression) / masonryBase.EpsilonR_Compression)
                Else
                    Me.ExDataGridView1.Rows.Add("ε_c", masonryBase.EpsilonR_Compression.ToString, "-", "-")
                End If
            Else
                If masonryReinforced.InterfaceRuptureCompression Then
                    Me.ExDataGridView1.Rows.Add("ε_c", Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_011", "Text", "Messages"), masonryReinforced.EpsilonR_Compression.ToString, "-")
                Else
                    Me.ExDataGridView1.Rows.Add("ε_c", Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_011", "Text", "Messages"), Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_011", "Text", "Messages"), "-")
                End If
            End If
            ' Same four-way layout as the compression strain above, applied to the traction
            ' strain.
            If masonryBase.InterfaceRuptureTraction Then
                If masonryReinforced.InterfaceRuptureTraction Then
                    Me.ExDataGridView1.Rows.Add("ε_t", masonryBase.EpsilonR_Traction.ToString, masonryReinforced.EpsilonR_Traction.ToString, 100 * (masonryReinforced.EpsilonR_Traction - masonryBase.EpsilonR_Traction) / masonryBase.EpsilonR_Traction)
                Else
                    Me.ExDataGridView1.Rows.Add("ε_t", masonryBase.EpsilonR_Traction.ToString, "-", "-")
                End If
            Else
                If masonryReinforced.InterfaceRuptureTraction Then
                    Me.ExDataGridView1.Rows.Add("ε_t", Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_011", "Text", "Messages"), masonryReinforced.EpsilonR_Traction.ToString, "-")
                Else
                    Me.ExDataGridView1.Rows.Add("ε_t", Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_011", "Text", "Messages"), Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_011", "Text", "Messages"), "-")
                End If
            End If

        End If

        ' In the diagonal section the G row appears in both cases. The nonlinear case adds τo, γ_u
        ' and the Msg_013 row after it.
        If masonryReinforced.diag_linear Then
            Me.ExDataGridView1.Rows.Add(Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_012", "Text", "Messages"), Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_006", "Text", "Messages"), Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_006", "Text", "Messages"), "-")
            Me.ExDataGridView1.Rows.Add("G", masonryBase.G, masonryReinforced.G, 100 * (masonryReinforced.G - masonryBase.G) / masonryBase.G)
        Else
            Me.ExDataGridView1.Rows.Add(Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_012", "Text", "Messages"), Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_007", "Text", "Messages"), Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_007", "Text", "Messages"), "-")
            Me.ExDataGridView1.Rows.Add("G", masonryBase.G, masonryReinforced.G, 100 * (masonryReinforced.G - masonryBase.G) / masonryBase.G)
            Me.ExDataGridView1.Rows.Add("τo", masonryBase.tau0, masonryReinforced.tau0, 100 * (masonryReinforced.tau0 - masonryBase.tau0) / masonryBase.tau0)
            Me.ExDataGridView1.Rows.Add("γ_u", masonryBase.gamma_u.ToString, masonryReinforced.gamma_u.ToString, 100 * (masonryReinforced.gamma_u - masonryBase.gamma_u) / masonryBase.gamma_u)
            Me.ExDataGridView1.Rows.Add(Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_013", "Text", "Messages"), masonryBase.mu.ToString, masonryReinforced.mu.ToString, 100 * (masonryReinforced.mu - masonryBase.mu) / masonryBase.mu)
        End If

        ' Sliding rows are added only when the reinforced material enables sliding. In that case
        ' the y-direction pair is added when sliding_enabled_y is also set, and the general pair
        ' is always added.
        If masonryReinforced.sliding_enabled Then

            Me.ExDataGridView1.Rows.Add(Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_014", "Text", "Messages"), Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_015", "Text", "Messages"), Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_015", "Text", "Messages"), "-")

            If masonryReinforced.sliding_enabled_y Then
                Me.ExDataGridView1.Rows.Add(Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_017", "Text", "Messages"), masonryBase.sliding_c_y, masonryReinforced.sliding_c_y, 100 * (masonryReinforced.sliding_c_y - masonryBase.sliding_c_y) / masonryBase.sliding_c_y)
                Me.ExDataGridView1.Rows.Add(Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_019", "Text", "Messages"), masonryBase.sliding_mu_y.ToString, masonryReinforced.sliding_mu_y.ToString, 100 * (masonryReinforced.sliding_mu_y - masonryBase.sliding_mu_y) / masonryBase.sliding_mu_y)
            End If

            If masonryReinforced.sliding_enabled Then
                Me.ExDataGridView1.Rows.Add(Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_018", "Text", "Messages"), masonryBase.sliding_c, masonryReinforced.sliding_c, 100 * (masonryReinforced.sliding_c - masonryBase.sliding_c) / masonryBase.sliding_c)
                Me.ExDataGridView1.Rows.Add(Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_020", "Text", "Messages"), masonryBase.sliding_mu.ToString, masonryReinforced.sliding_mu.ToString, 100 * (masonryReinforced.sliding_mu - masonryBase.sliding_mu) / masonryBase.sliding_mu)
            End If

        Else
            ' With sliding disabled, the section is just one header row showing Msg_016.
            Me.ExDataGridView1.Rows.Add(Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_014", "Text", "Messages"), Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_016", "Text", "Messages"), Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_016", "Text", "Messages"), "-")
        End If

        ' The delta analysis runs only when all of these hold: the materials are distinct objects,
        ' overriding features were passed in, fibres are overridden, and the reinforcement type is
        ' Drape.
        If Not masonryReinforced Is masonryBase AndAlso _
           Not Me.OverridingFeatures Is Nothing AndAlso Me.OverridingFeatures.OverrideFibers AndAlso _
           Me.OverridingFeatures.Fibers.ReinforceType = FibersTemplate.ReinforceTypeEnum.Drape Then

            ' Delta rows pass three cells, so the percentage column stays empty. The third cell
            ' states whether the value is above 0.6 or, through Msg_021, below it.
            If delta1 > 0.6 Then
                Me.ExDataGridView1.Rows.Add("Δ1", delta1.ToString, "Δ1 > 0.6")
            Else
                Me.ExDataGridView1.Rows.Add("Δ1", delta1.ToString, Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_021", "Text", "Messages") + "Δ1 < 0.6")
            End If
            If delta2 > 0.6 Then
                Me.ExDataGridView1.Rows.Add("Δ2", delta2.ToString, "Δ2 > 0.6")
            Else
                Me.ExDataGridView1.Rows.Add("Δ2", delta2.ToString, Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_021", "Text", "Messages") + "Δ2 < 0.6")
            End If

            Dim messageEX2 As String
            Dim messageRICH As String = ""
            ' Chooses one advice line (messageEX2) and one recommendation (messageRICH). Either
            ' delta below 0.6 gives Msg_022, Msg_023 or Msg_024 with Msg_028. Otherwise the
            ' relative gap decides. Example: delta1 0.70, delta2 0.65 gives 0.05 / 0.65 ≈ 0.077,
            ' below 0.1, so Msg_025 and Msg_029 are used.
            If delta1 < 0.6 Then
                If delta2 > 0.6 Then
                    messageEX2 = "( Δ1 < 0.6 ) - " & Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_022", "Text", "Messages")
                    messageRICH = Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_028", "Text", "Messages")
                Else
                    messageEX2 = "( Δ1 < 0.6 ) & (Δ2 < 0.6 ) - " & Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_023", "Text", "Messages")
                    messageRICH = Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_028", "Text", "Messages")
                End If
            Else
                If delta2 < 0.6 Then
                    messageEX2 = "( Δ2 < 0.6 ) - " & Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_024", "Text", "Messages")
                    messageRICH = Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_028", "Text", "Messages")
                Else
                    If Math.Abs(delta1 - delta2) / delta2 < 0.1 Then
                        messageEX2 = "( |Δ1-Δ2|/Δ2 < 0.1 ) - " & Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_025", "Text", "Messages")
                        messageRICH = Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_029", "Text", "Messages")
                    Else
                        ' Reached only when both deltas are at least 0.6 and their relative gap is
                        ' 0.1 or more. Example: delta1 0.9, delta2 0.7 gives 0.2 / 0.7 ≈ 0.29, and
                        ' since delta1 > delta2 the advice is Msg_027.
                        If delta1 < delta2 Then
                            messageEX2 = "( Δ1 < Δ2 ) - " & Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_026", "Text", "Messages")
                            messageRICH = Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_028", "Text", "Messages")
                        Else
                            messageEX2 = "( Δ1 > Δ2 ) - " & Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_027", "Text", "Messages")
                            messageRICH = Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_028", "Text", "Messages")
                        End If
                    End If
                End If
            End If
            ' The ratio is relative to delta2. Because the deltas are Single, a delta2 of 0 yields
            ' Infinity or NaN instead of an exception. Neither compares below 0.1, so the row then
            ' reads "> 10% ".
            If Math.Abs(delta1 - delta2) / delta2 < 0.1 Then
                Me.ExDataGridView1.Rows.Add("|Δ1-Δ2|/Δ2", (Math.Abs(delta1 - delta2) / delta2).ToString, "< 10% ")
            Else
                Me.ExDataGridView1.Rows.Add("|Δ1-Δ2|/Δ2", (Math.Abs(delta1 - delta2) / delta2).ToString, "> 10% ")
            End If
            ' The advice line and the recommendation go on separate lines of the rich text box, in
            ' that order.
            RichTextBox1.AppendText(messageEX2 & vbCrLf)
            RichTextBox1.AppendText(messageRICH)
        End If

        ' Same preconditions as the drape block, but for Strip reinforcements. At most one of the
        ' two fibre blocks can run for a given call.
        If Not masonryReinforced Is masonryBase AndAlso _
           Not Me.OverridingFeatures Is Nothing AndAlso Me.OverridingFeatures.OverrideFibers AndAlso _
           Me.OverridingFeatures.Fibers.ReinforceType = FibersTemplate.ReinforceTypeEnum.Strip Then
            Dim messageRICH As String = ""
            ' Each exact match between the base fmt and a reinforced tensile strength adds one
            ' note. If both match, both notes are written, Msg_030 first.
            If masonryBase.fmt = masonryReinforced._fmtOr Then
                messageRICH = Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_030", "Text", "Messages") & vbCrLf
            End If
            If masonryBase.fmt = masonryReinforced._fmtVer Then
                messageRICH = messageRICH & Language.GetFromDictionary("MaterialPropertiesUserControl", "Msg_031", "Text", "Messages")
            End If
            RichTextBox1.AppendText(messageRICH & vbCrLf)
        End If

        Try

            ' Theme errors are logged at error level and never propagate, so a theming failure
            ' still leaves the filled grid in place.
            ColorManagement.ApplyThemeToControl(Me, False, False)
            ColorManagement.ApplyThemeToDataGridView(Me.ExDataGridView1, False)

        Catch ex As Exception
            Logger.Log(ex, "", DebugLevel.Error, False)

        End Try

        ' Cleared only after the grid, the text box and the theme are all done.
        Me.suspendevent = False

    End Sub

#End Region

End Class
