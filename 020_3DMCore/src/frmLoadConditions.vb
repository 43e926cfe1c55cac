' Shows the model's load conditions in a list view and lets the user add, delete and reset them,
' tune how each one enters combinations, and build a quasi-permanent SLE combination from selected
' rows. Prepare must run first: it stores the model that every handler reads, translates the
' captions, applies the theme and fills the list through UpdateList. Each row carries its
' LoadCondition in Tag, and the handlers edit that object in place. They then call UpdateList,
' which either rebuilds every row or only refreshes the combination column. UpdateList ends by
' calling UpdateText, which recounts unused conditions and regenerates the combination analyses to
' report how many there are.
Imports System.Drawing
Imports ThemeManagementUI
Public Class frmLoadConditions
    Inherits FormBase

    ''' <summary>
    ''' Model whose Elements collections this form reads and edits. Only Prepare sets it, so Prepare
    ''' must run before UpdateList or any handler.
    ''' </summary>
    Dim currentModel As Model

    ''' <summary>
    ''' Pre actions
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Prepare(ByVal m As Model)
        ' Stored first because UpdateList and the button visibility check below both read the
        ' model.
        currentModel = m

        ' The single image added here is index 0, which every row created in UpdateList uses as
        ' its icon; magenta pixels in it are drawn transparent.
        ImageList1.Images.Add(My.Resources.sm_load)
        ImageList1.TransparentColor = Color.Magenta
        ImageList1.ImageSize = New Size(22, 23)

        ' This check runs before UpdateList fills the list, so it sees whatever items the list
        ' holds at this point; with none, the settings group starts disabled.
        If ListView1.Items.Count > 0 Then
            ListView1.Items(0).Selected = True
        Else
            GroupBox1.Enabled = False
        End If

        InitDictionary()

        If ColorManagement.ApplyCustomTheme Then

            Dim bTheme As Theme = ColorManagement.Theme
            Dim ctrlToChange As Control = Me
            ColorManagement.ApplyThemeToControl(ctrlToChange, False, False)

            ' Clearing ImageTransparentColor stops WinForms from keying out any colour of the
            ' themed bitmaps that replace the designer images.
            ToolStripButton1.ImageTransparentColor = Color.Empty
            ToolStripButton1.Image = bTheme.Plus_Icon_16
            ToolStripButton3.ImageTransparentColor = Color.Empty
            ToolStripButton3.Image = bTheme.Delete_Icon
            ToolStripButton2.ImageTransparentColor = Color.Empty
            ToolStripButton2.Image = bTheme.Alert_Icon_16
            ToolStripButton4.ImageTransparentColor = Color.Empty
            ToolStripButton4.Image = bTheme.Close_Icon_16
        End If
        UpdateList(False)
        ' The reset-to-defaults button is shown only when the user-info flag OneOfUs is set.
        ToolStripButton2.Visible = currentModel.UserInfo.OneOfUs
    End Sub

    ''' <summary>
    ''' Inizializzazione del dizionario
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitDictionary()

        ' Each caption is looked up by form name, control name, property and section, so these
        ' keys must match the dictionary entries.
        CheckBox1.Text = lang3dm.Language.GetFromDictionary("frmLoadConditions", "CheckBox1", "Text", "Controls")
        ColumnHeader1.Text = lang3dm.Language.GetFromDictionary("frmLoadConditions", "ColumnHeader1", "Text", "Controls")
        ColumnHeader2.Text = lang3dm.Language.GetFromDictionary("frmLoadConditions", "ColumnHeader2", "Text", "Controls")
        ColumnHeader3.Text = lang3dm.Language.GetFromDictionary("frmLoadConditions", "ColumnHeader3", "Text", "Controls")
        ColumnHeader4.Text = lang3dm.Language.GetFromDictionary("frmLoadConditions", "ColumnHeader4", "Text", "Controls")
        GroupBox1.Text = lang3dm.Language.GetFromDictionary("frmLoadConditions", "GroupBox1", "Text", "Controls")
        Label1.Text = lang3dm.Language.GetFromDictionary("frmLoadConditions", "Label1", "Text", "Controls")
        Label2.Text = lang3dm.Language.GetFromDictionary("frmLoadConditions", "Label2", "Text", "Controls")
        Me.Text = lang3dm.Language.GetFromDictionary("frmLoadConditions", "this", "Text", "Controls")
        ToolStripButton1.Text = lang3dm.Language.GetFromDictionary("frmLoadConditions", "ToolStripButton1", "Text", "Controls")
        ToolStripButton2.Text = lang3dm.Language.GetFromDictionary("frmLoadConditions", "ToolStripButton2", "Text", "Controls")
        ToolStripButton3.Text = lang3dm.Language.GetFromDictionary("frmLoadConditions", "ToolStripButton3", "Text", "Controls")
        ToolStripButton4.Text = lang3dm.Language.GetFromDictionary("frmLoadConditions", "ToolStripButton4", "Text", "Controls")
        ToolStripButton5.Text = lang3dm.Language.GetFromDictionary("frmLoadConditions", "ToolStripButton5", "Text", "Controls")
        ' Assigning Items(0) to Items(2) replaces existing entries, so ComboBox1 must already hold
        ' at least three items. Their order is the index mapping used by ShowCombinationSettings
        ' and ComboBox1_SelectedIndexChanged: 0 unfavourable, 1 favourable, 2 both.
        ComboBox1.Items(0) = lang3dm.Language.GetFromDictionary("frmLoadConditions", "ComboBox1_Item1", "Text", "Controls")
        ComboBox1.Items(1) = lang3dm.Language.GetFromDictionary("frmLoadConditions", "ComboBox1_Item2", "Text", "Controls")
        ComboBox1.Items(2) = lang3dm.Language.GetFromDictionary("frmLoadConditions", "ComboBox1_Item3", "Text", "Controls")

    End Sub

    ''' <summary>
    ''' Aggiorna list view
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub UpdateList(ByVal OnlySLU As Boolean)

        Dim item As ListViewItem
        ' Rows for Variable, UserVariable, WindPressure and UserDisplacement use the alternate
        ' colour; when the theme is on, it supplies both colours.
        Dim fgColor As Color = Color.Black
        Dim fgColorAlt As Color = Color.BlueViolet
        Dim currentTheme As Theme = ColorManagement.Theme
        If ColorManagement.ApplyCustomTheme Then
            fgColor = currentTheme.Foreground
            fgColorAlt = currentTheme.SelectedForeground
        End If
        ' Remembers one selected row by index so it can be reselected after the rows are cleared
        ' and rebuilt; several or no selected rows leave it at -1.
        Dim SelectedRowIndex As Integer = -1
        If ListView1.SelectedIndices.Count = 1 Then
            SelectedRowIndex = ListView1.SelectedIndices(0)
        End If

        'Aggiorna dati
        If Not OnlySLU Then
            ' Full rebuild path: each new row's Tag holds the LoadCondition itself, which the
            ' handlers cast back and edit directly.
            ListView1.Items.Clear()

            ' Under an EU regulation only six types get rows, with EU-specific labels. Any other
            ' regulation lists every condition, so only in that branch do row indexes match
            ' indexes in LoadConditions.
            If TypeOf (currentModel.Regulations.RegulationCollection(currentModel.CurrentRegulation)) IsNot RegulationEU Then
                For Each lcl As LoadCondition In currentModel.Elements.LoadConditions
                    item = ListView1.Items.Add(lcl.Name, 0)
                    item.Tag = lcl

                    ' After the name, each row gets a type label, the SLU combination string
                    ' (column 2, the only one refreshed when OnlySLU is True) and a seismic mark.
                    Select Case lcl.ConditionType

                        Case LoadCondition.TypeCodeEnum.Gravity
                            item.SubItems.Add(lang3dm.Language.GetFromDictionary("frmLoadConditions", "frmLoadConditions_Msg001"))
                            item.SubItems.Add(lcl.GetSLUCombinationString())
                            item.ForeColor = fgColor
                        Case LoadCondition.TypeCodeEnum.StructuralPermanent
                            item.SubItems.Add(lang3dm.Language.GetFromDictionary("frmLoadConditions", "frmLoadConditions_Msg002"))
                            item.SubItems.Add(lcl.GetSLUCombinationString())
                            item.ForeColor = fgColor
                        Case LoadCondition.TypeCodeEnum.NonStructuralPermanent
                            item.SubItems.Add(lang3dm.Language.GetFromDictionary("frmLoadConditions", "frmLoadConditions_Msg003"))
                            item.ForeColor = fgColor
                            item.SubItems.Add(lcl.GetSLUCombinationString())
                        Case LoadCondition.TypeCodeEnum.NonStructuralPermanentDefined
                            item.SubItems.Add(lang3dm.Language.GetFromDictionary("frmLoadConditions", "frmLoadConditions_Msg004"))
                            item.ForeColor = fgColor
                            item.SubItems.Add(lcl.GetSLUCombinationString())
                        Case LoadCondition.TypeCodeEnum.Variable
                            item.SubItems.Add(lang3dm.Language.GetFromDictionary("frmLoadConditions", "frmLoadConditions_Msg005"))
                            item.SubItems.Add(lcl.GetSLUCombinationString())
                            item.ForeColor = fgColorAlt
                        Case LoadCondition.TypeCodeEnum.Point
                            item.SubItems.Add(lang3dm.Language.GetFromDictionary("frmLoadConditions", "frmLoadConditions_Msg006"))
                            item.SubItems.Add(lcl.GetSLUCombinationString())
                            item.ForeColor = fgColor
                        Case LoadCondition.TypeCodeEnum.UserVariable
                            item.SubItems.Add(lang3dm.Language.GetFromDictionary("frmLoadConditions", "frmLoadConditions_Msg007"))
                            item.SubItems.Add(lcl.GetSLUCombinationString())
                            item.ForeColor = fgColorAlt
                        Case LoadCondition.TypeCodeEnum.WindPressure
                            item.SubItems.Add(lang3dm.Language.GetFromDictionary("frmLoadConditions", "frmLoadConditions_Msg008"))
                            item.SubItems.Add(lcl.GetSLUCombinationString())
                            item.ForeColor = fgColorAlt
                        Case LoadCondition.TypeCodeEnum.TerrainThrust
                            item.SubItems.Add(lang3dm.Language.GetFromDictionary("frmLoadConditions", "frmLoadConditions_Msg009"))
                            item.SubItems.Add(lcl.GetSLUCombinationString())
                            item.ForeColor = fgColor
                        Case LoadCondition.TypeCodeEnum.Displacement
                            ' Without DispAddOn a Displacement row gets no type or combination
                            ' text, so the seismic mark is its only sub-item. SubItems then counts
                            ' 2, and the OnlySLU refresh skips that row.
                            If currentModel.UserInfo.DispAddOn Then
                                item.SubItems.Add(lang3dm.Language.GetFromDictionary("frmLoadConditions", "frmLoadConditions_Msg010"))
                                item.SubItems.Add(lcl.GetSLUCombinationString())
                                item.ForeColor = fgColor
                            End If
                        Case LoadCondition.TypeCodeEnum.UserDisplacement
                            item.SubItems.Add(lang3dm.Language.GetFromDictionary("frmLoadConditions", "frmLoadConditions_Msg011"))
                            item.SubItems.Add(lcl.GetSLUCombinationString())
                            item.ForeColor = fgColorAlt
                        Case Else
                            ' A condition type not listed above raises VB runtime error 200, which
                            ' this method does not handle.
                            Error 200
                    End Select
                    item.SubItems.Add(If(lcl.IsSeismic, "✔", " "))
                Next
            Else
                For Each lcl As LoadCondition In currentModel.Elements.LoadConditions
                    ' Reset on each pass so that a condition of an unlisted type, which gets no
                    ' row here, does not add a seismic mark to the previous row.
                    item = Nothing
                    Select Case lcl.ConditionType
                        Case LoadCondition.TypeCodeEnum.Gravity
                            item = ListView1.Items.Add(lcl.Name, 0)
                            item.Tag = lcl
                            item.SubItems.Add(lang3dm.Language.GetFromDictionary("frmLoadConditions", "frmLoadConditions_Msg012"))
                            item.SubItems.Add(lcl.GetSLUCombinationString())
                            item.ForeColor = fgColor
                        Case LoadCondition.TypeCodeEnum.StructuralPermanent
                            item = ListView1.Items.Add(lcl.Name, 0)
                            item.Tag = lcl
                            item.SubItems.Add(lang3dm.Language.GetFromDictionary("frmLoadConditions", "frmLoadConditions_Msg013"))
                            item.SubItems.Add(lcl.GetSLUCombinationString())
                            item.ForeColor = fgColor
                        Case LoadCondition.TypeCodeEnum.Variable
                            item = ListView1.Items.Add(lcl.Name, 0)
                            item.Tag = lcl
                            item.SubItems.Add(lang3dm.Language.GetFromDictionary("frmLoadConditions", "frmLoadConditions_Msg014"))
                            item.SubItems.Add(lcl.GetSLUCombinationString())
                            item.ForeColor = fgColorAlt
                        Case LoadCondition.TypeCodeEnum.UserVariable
                            item = ListView1.Items.Add(lcl.Name, 0)
                            item.Tag = lcl
                            item.SubItems.Add(lang3dm.Language.GetFromDictionary("frmLoadConditions", "frmLoadConditions_Msg007"))
                            item.SubItems.Add(lcl.GetSLUCombinationString())
                            item.ForeColor = fgColorAlt
                        Case LoadCondition.TypeCodeEnum.WindPressure
                            item = ListView1.Items.Add(lcl.Name, 0)
                            item.Tag = lcl
                            item.SubItems.Add(lang3dm.Language.GetFromDictionary("frmLoadConditions", "frmLoadConditions_Msg015"))
                            item.SubItems.Add(lcl.GetSLUCombinationString())
                            item.ForeColor = fgColorAlt
                        Case LoadCondition.TypeCodeEnum.TerrainThrust
                            item = ListView1.Items.Add(lcl.Name, 0)
                            item.Tag = lcl
                            item.SubItems.Add(lang3dm.Language.GetFromDictionary("frmLoadConditions", "frmLoadConditions_Msg016"))
                            item.SubItems.Add(lcl.GetSLUCombinationString())
                            item.ForeColor = fgColor
                    End Select
                    If item IsNot Nothing Then item.SubItems.Add(If(lcl.IsSeismic, "✔", " "))
                Next
            End If

            'Seleziona riga
            If SelectedRowIndex > -1 AndAlso ListView1.Items.Count > 0 Then
                ' Clamps the remembered index to the new row count. For example, if row 5 was
                ' selected and only 4 rows remain after a deletion, row 3 (the last one) is
                ' selected instead.
                If SelectedRowIndex > ListView1.Items.Count - 1 Then
                    ListView1.Items(ListView1.Items.Count - 1).Selected = True
                Else
                    ListView1.Items(SelectedRowIndex).Selected = True
                End If
            End If

        Else
            ' OnlySLU path: rows stay as they are and only the combination column is refreshed
            ' from each tagged condition. It is used after flag edits that do not change which
            ' conditions exist.
            Dim lcl As LoadCondition
            For i As Integer = 0 To ListView1.Items.Count - 1
                item = ListView1.Items(i)
                ' Every row built by the rebuild path carries a LoadCondition in Tag, so the cast
                ' holds for rows this form created.
                lcl = DirectCast(item.Tag, LoadCondition)
                If item.SubItems.Count > 2 Then item.SubItems(2).Text = lcl.GetSLUCombinationString()
            Next
        End If
        ' Only the first three columns are fitted to their content; the seismic column keeps its
        ' width.
        ListView1.Columns.Item(0).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
        ListView1.Columns.Item(1).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
        ListView1.Columns.Item(2).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)

        'riga sfondo alternata
        If ColorManagement.ApplyCustomTheme Then
            ' Even rows get Background and odd rows AltBackground. This runs on both paths, so
            ' rebuilt rows are recoloured too.
            For j As Integer = 0 To ListView1.Items.Count - 1
                'sfondo alternato
                If j Mod 2 = 0 Then
                    ListView1.Items(j).BackColor = currentTheme.Background
                Else
                    ListView1.Items(j).BackColor = currentTheme.AltBackground
                End If
            Next
        End If

        ' The summary labels depend on the conditions and flags just shown, so they are recomputed
        ' after every list update.
        UpdateText()
    End Sub

    ''' <summary>
    ''' Aggiunge un nuovo load case
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        ' Opens the add dialog modally on the same model; the list is rebuilt after it closes,
        ' whether or not a condition was added.
        Dim frm As New frmAddLoadCondition
        frm.Prepare(currentModel)
        frm.ShowDialog()
        frm.Dispose()
        UpdateList(False)
    End Sub

    ''' <summary>
    ''' Cancella load case
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click

        ' Deletion works on exactly one selected row; none or several do nothing.
        If ListView1.SelectedItems.Count <> 1 Then Exit Sub

        Dim lcl As LoadCondition = DirectCast(ListView1.SelectedItems(0).Tag, LoadCondition)

        ' Only user-created conditions (UserVariable or UserDisplacement) may be deleted; every
        ' other type is refused with a message.
        If lcl.ConditionType <> LoadCondition.TypeCodeEnum.UserVariable And lcl.ConditionType <> LoadCondition.TypeCodeEnum.UserDisplacement Then
            ShowMessage.CustomBoxMsgs("frmLoadConditions_defaultloadcondition", MsgBoxStyle.Exclamation, "3DMacro")
            Exit Sub
        End If

        'cerca pianerottoli
        For Each pl As FLArea In currentModel.Elements.FloorLoadAreas
            For Each item As FLAreaItem In pl.Items
                If item.Condition Is lcl Then
                    ShowMessage.CustomBoxMsgs("frmLoadConditions_usedloadcondition1", MsgBoxStyle.Exclamation, "3DMacro", {pl.Name})
                    Exit Sub
                End If
            Next
        Next

        'cerca tratti rampa
        For Each rp As LoadSpan In currentModel.Elements.LoadSpans
            For Each item As LoadSpanItem In rp.Items
                If item.Condition Is lcl Then
                    ShowMessage.CustomBoxMsgs("frmLoadConditions_usedloadcondition2", MsgBoxStyle.Exclamation, "3DMacro", {rp.Name})
                    Exit Sub
                End If
            Next
        Next

        ' The user must confirm, with the condition's name shown; answering No leaves the model
        ' untouched.
        If ShowMessage.CustomBoxMsgs("frmLoadConditions_eraseloadcondition", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "3DMacro", {lcl.Name}) = MsgBoxResult.No Then Exit Sub
        'rimuove lcl
        Dim aus As AUStatic

        ' Walks the analyses backwards so RemoveAt(i) only shifts entries already visited. An
        ' analysis whose main condition is the deleted one is removed whole. Otherwise only the
        ' combination items that reference it are dropped, also back to front.
        For i As Integer = currentModel.Elements.AUStatics.Count - 1 To 0 Step -1
            aus = currentModel.Elements.AUStatics.AUStaticCollection(i)

            ' An analysis without a combination holds no reference to the condition.
            If aus.LoadCombination Is Nothing Then Continue For

            If aus.LoadCombination.MainCondition Is lcl Then
                currentModel.Elements.AUStatics.RemoveAt(i)
                Continue For
            End If

            For j As Integer = aus.LoadCombination.Items.Count - 1 To 0 Step -1
                If aus.LoadCombination.Items.LoadCombinationItemCollection(j).Condition Is lcl Then aus.LoadCombination.Items.RemoveAt(j)
            Next

        Next

        ' Removes the condition by reference, not by name, and Exit For stops after the first
        ' match.
        For i As Integer = currentModel.Elements.LoadConditions.Count - 1 To 0 Step -1
            If currentModel.Elements.LoadConditions.LoadConditionCollection(i) Is lcl Then
                currentModel.Elements.LoadConditions.RemoveAt(i)
                Exit For
            End If
        Next

        UpdateList(False)

    End Sub

    ''' <summary>
    ''' Annulla
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click
        ' Closing simply disposes the form; changes already made to the model stay.
        Dispose()
    End Sub

    ''' <summary>
    ''' Default
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click

        ' Asks before resetting; any answer other than Yes leaves the model unchanged.
        Dim question As String = lang3dm.Language.GetFromDictionary("frmLoadConditions", "frmLoadConditions_Msg017")
        Dim options As Integer = MsgBoxStyle.Question Or MsgBoxStyle.YesNo
        Dim title As String = "3DMacro"
        Dim defaultButton As Boolean = False
        If ShowMessage.ShowMsg(question, options, title, defaultButton, False, -1) <> MsgBoxResult.Yes Then Exit Sub

        ' Builds a fresh default set. Gravity keeps a fixed English name, and the others take
        ' translated names.
        Dim g As New LoadCondition(currentModel, "Gravity", LoadCondition.TypeCodeEnum.Gravity)
        Dim sp As New LoadCondition(currentModel, lang3dm.Language.GetFromDictionary("frmLoadConditions", "frmLoadConditions_Msg018"), LoadCondition.TypeCodeEnum.StructuralPermanent)
        Dim npNOTDEF As New LoadCondition(currentModel, lang3dm.Language.GetFromDictionary("frmLoadConditions", "frmLoadConditions_Msg019"), LoadCondition.TypeCodeEnum.NonStructuralPermanent)
        Dim npDEF As New LoadCondition(currentModel, lang3dm.Language.GetFromDictionary("frmLoadConditions", "frmLoadConditions_Msg020"), LoadCondition.TypeCodeEnum.NonStructuralPermanentDefined)
        Dim pvar As New LoadCondition(currentModel, lang3dm.Language.GetFromDictionary("frmLoadConditions", "frmLoadConditions_Msg021"), LoadCondition.TypeCodeEnum.Variable)
        Dim puntuale As New LoadCondition(currentModel, lang3dm.Language.GetFromDictionary("frmLoadConditions", "frmLoadConditions_Msg022"), LoadCondition.TypeCodeEnum.Point)
        Dim vento As New LoadCondition(currentModel, lang3dm.Language.GetFromDictionary("frmLoadConditions", "frmLoadConditions_Msg023"), LoadCondition.TypeCodeEnum.WindPressure)
        Dim spinta As New LoadCondition(currentModel, lang3dm.Language.GetFromDictionary("frmLoadConditions", "frmLoadConditions_Msg024"), LoadCondition.TypeCodeEnum.TerrainThrust)

        Dim displ As LoadCondition
        ' displ stays Nothing without DispAddOn. References to displacement conditions are then
        ' remapped to Nothing, and no displacement condition is added back.
        If currentModel.UserInfo.DispAddOn Then displ = New LoadCondition(currentModel, lang3dm.Language.GetFromDictionary("Model", "Model_Msg031"), LoadCondition.TypeCodeEnum.Displacement)

        ' Each condition type maps onto its restored default condition.
        Dim restored As Func(Of LoadCondition, LoadCondition) =
            Function(c As LoadCondition) As LoadCondition
                ' Variable and UserVariable both fold into pvar, and Displacement and
                ' UserDisplacement both fold into displ; a type not listed returns the same object
                ' unchanged.
                Select Case c.ConditionType
                    Case LoadCondition.TypeCodeEnum.Gravity
                        Return g
                    Case LoadCondition.TypeCodeEnum.NonStructuralPermanent
                        Return npNOTDEF
                    Case LoadCondition.TypeCodeEnum.NonStructuralPermanentDefined
                        Return npDEF
                    Case LoadCondition.TypeCodeEnum.StructuralPermanent
                        Return sp
                    Case LoadCondition.TypeCodeEnum.Variable, LoadCondition.TypeCodeEnum.UserVariable
                        Return pvar
                    Case LoadCondition.TypeCodeEnum.Point
                        Return puntuale
                    Case LoadCondition.TypeCodeEnum.WindPressure
                        Return vento
                    Case LoadCondition.TypeCodeEnum.TerrainThrust
                        Return spinta
                    Case LoadCondition.TypeCodeEnum.Displacement, LoadCondition.TypeCodeEnum.UserDisplacement
                        Return displ
                End Select
                Return c
            End Function

        'analizzo pianerottoli
        For Each pl As FLArea In currentModel.Elements.FloorLoadAreas
            ' Items in floor load areas, load spans, load points and analyses are redirected
            ' before the list is cleared, so these collections point at the new objects, not the
            ' discarded ones.
            For Each item As FLAreaItem In pl.Items
                item.Condition = restored(item.Condition)
            Next
        Next
        'analizzo tratti rampa
        For Each rp As LoadSpan In currentModel.Elements.LoadSpans
            For Each item As LoadSpanItem In rp.Items
                item.Condition = restored(item.Condition)
            Next
        Next
        'analizzo carichi puntuali
        For Each lp As LoadPoint In currentModel.Elements.LoadPoints
            For Each item As LoadPointItem In lp.Items
                item.Condition = restored(item.Condition)
            Next
        Next
        'Analizza combinazioni SLU
        For Each aus As AUStatic In currentModel.Elements.AUStatics
            If aus.LoadCombination Is Nothing Then Continue For
            ' A Nothing main condition is left alone, because the mapping reads ConditionType and
            ' would fail on Nothing.
            If aus.LoadCombination.MainCondition IsNot Nothing Then aus.LoadCombination.MainCondition = restored(aus.LoadCombination.MainCondition)
            For Each item As LoadCombinationItem In aus.LoadCombination.Items
                item.Condition = restored(item.Condition)
            Next
        Next

        'Aggiorna lista casi di carico
        currentModel.Elements.LoadConditions.Clear()
        ' The defaults are added in this fixed order, which is also the order UpdateList shows
        ' them in.
        currentModel.Elements.LoadConditions.Add(g)
        currentModel.Elements.LoadConditions.Add(sp)
        currentModel.Elements.LoadConditions.Add(npNOTDEF)
        currentModel.Elements.LoadConditions.Add(npDEF)
        currentModel.Elements.LoadConditions.Add(pvar)
        currentModel.Elements.LoadConditions.Add(puntuale)
        currentModel.Elements.LoadConditions.Add(vento)
        currentModel.Elements.LoadConditions.Add(spinta)
        If displ IsNot Nothing Then currentModel.Elements.LoadConditions.Add(displ)

        ' The form closes right after the reset, without rebuilding its own list.
        Dispose()

    End Sub


    ''' <summary>
    ''' Aggiunge combinazione SLE
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click

        ' With nothing selected, a warning is shown and no combination is made; when several rows
        ' are selected, all of them are included.
        If ListView1.SelectedItems.Count = 0 Then
            Dim question5 As String = lang3dm.Language.GetFromDictionary("frmLoadConditions", "frmLoadConditions_Msg025")
            Dim options5 As Integer = MsgBoxStyle.Exclamation
            Dim title5 As String = "3DMacro"
            Dim defaultButton5 As Boolean = False
            ShowMessage.ShowMsg(question5, options5, title5, defaultButton5, False, -1)
            Exit Sub
        End If

        ' InputBox returns an empty string when cancelled, so both cancelling and a blank name end
        ' here without creating anything.
        Dim answer As String = InputBox(lang3dm.Language.GetFromDictionary("frmLoadConditions", "frmLoadConditions_Msg026") & vbCrLf & vbCrLf & lang3dm.Language.GetFromDictionary("frmLoadConditions", "frmLoadConditions_Msg027"), "3DMacro")
        If Not Trim(answer) = "" Then
            ''''''''''''''''''''''''''''''''''''''''''
            ' Crea combinazione
            ''''''''''''''''''''''''''''''''''''''''''
            Dim aus As AUStatic = currentModel.Elements.AUStatics.Add(New AUStatic(currentModel, Trim(answer), LoadCombination.CombinationTypeEnum.SLEQuasiPermanente))
            aus.LoadCombination.Items.Clear()
            For i As Integer = 0 To ListView1.SelectedItems.Count - 1
                ' Each selected condition enters with the value 1, and the two Boolean arguments
                ' are False and True for every item.
                aus.LoadCombination.Add(DirectCast(ListView1.SelectedItems(i).Tag, LoadCondition), 1, False, True)
            Next
            ' No main condition is set for this combination.
            aus.LoadCombination.MainCondition = Nothing

            ''''''''''''''''''''''''''''''''''''''''''''''''''''
            ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("frmLoadConditions", "frmLoadConditions_Msg028") & " " & Chr(34) & Trim(aus.Name) & Chr(34) & " " & lang3dm.Language.GetFromDictionary("frmLoadConditions", "frmLoadConditions_Msg029") & vbCrLf & vbCrLf & lang3dm.Language.GetFromDictionary("frmLoadConditions", "frmLoadConditions_Msg030"), vbOKOnly + vbInformation, "3DMacro", False, False, -1)

        End If

    End Sub

    ''' <summary>
    ''' Sleziona
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        ' Any selection change, including one made by UpdateList, refreshes the settings group.
        ShowCombinationSettings()
    End Sub

    ''' <summary>
    ''' Mostra settaggio combinazioni
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ShowCombinationSettings()
        ' With HideWindAndStress set, the settings group stays disabled whatever is selected.
        If currentModel.UserInfo.HideWindAndStress Then
            GroupBox1.Enabled = False
            Exit Sub
        End If

        If ListView1.SelectedItems.Count = 1 Then
            GroupBox1.Enabled = True
            Dim lcl As LoadCondition = DirectCast(ListView1.SelectedItems(0).Tag, LoadCondition)
            ' The alternate-principal box can be edited only for variable conditions.
            If lcl.IsVariable Then
                CheckBox1.Enabled = True
            Else
                CheckBox1.Checked = False
                CheckBox1.Enabled = False
            End If
            ' Setting Checked in code raises CheckBox1_CheckedChanged, which writes the value back
            ' for variable conditions and refreshes the combination column.
            CheckBox1.Checked = lcl.AlternatePrincipalInCombinations

            ' Flag pairs map onto ComboBox1 indexes: both set gives 2, favourable only gives 1,
            ' and anything else gives 0. Changing SelectedIndex here raises
            ' ComboBox1_SelectedIndexChanged, so a condition with neither flag gets IsUnfavourable
            ' set when the index moves to 0.
            If lcl.IsFavourable And lcl.IsUnfavourable Then
                ComboBox1.SelectedIndex = 2
            ElseIf lcl.IsFavourable Then
                ComboBox1.SelectedIndex = 1
            Else
                ComboBox1.SelectedIndex = 0
            End If
        Else
            GroupBox1.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Alterna principale
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        ' Acts only on a single selection and edits the tagged condition directly.
        If ListView1.SelectedItems.Count = 1 Then
            Dim lcl As LoadCondition = DirectCast(ListView1.SelectedItems(0).Tag, LoadCondition)
            ' Non-variable conditions skip the assignment but still get the combination column
            ' refreshed.
            If Not lcl.IsVariable Then GoTo gotoNext

            lcl.AlternatePrincipalInCombinations = CheckBox1.Checked

gotoNext:
            UpdateList(True)
        End If
    End Sub

    ''' <summary>
    ''' Alterna combining condition type
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

        ' Writes the favourable and unfavourable pair for the chosen index, the reverse of the
        ' mapping in ShowCombinationSettings. An index outside 0 to 2, such as -1, changes no flag
        ' but still refreshes the list.
        If ListView1.SelectedItems.Count = 1 Then
            Dim lcl As LoadCondition = DirectCast(ListView1.SelectedItems(0).Tag, LoadCondition)

            Select Case ComboBox1.SelectedIndex
                Case 0
                    lcl.IsUnfavourable = True
                    lcl.IsFavourable = False
                Case 1
                    lcl.IsUnfavourable = False
                    lcl.IsFavourable = True
                Case 2
                    lcl.IsUnfavourable = True
                    lcl.IsFavourable = True
            End Select

            ' Only the combination strings change, so the rows are refreshed rather than rebuilt.
            UpdateList(True)

        End If
    End Sub

    ''' <summary>
    ''' Aggiorna label
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub UpdateText()
        'verifica i casi empirici di carico
        Dim empirical_count As Integer = 0
        ' Counts the conditions that Keeper.IsUsedLoadCondition reports as unused; the label has
        ' separate wordings for zero, one and more.
        For Each lcl As LoadCondition In currentModel.Elements.LoadConditions
            If currentModel.Keeper.IsUsedLoadCondition(lcl) Then Continue For
            empirical_count = empirical_count + 1
        Next
        If empirical_count = 0 Then
            Label4.Text = lang3dm.Language.GetFromDictionary("frmLoadConditions", "frmLoadConditions_Msg031")
        ElseIf empirical_count = 1 Then
            Label4.Text = lang3dm.Language.GetFromDictionary("frmLoadConditions", "frmLoadConditions_Msg032")
        Else
            ' Str puts a leading space before non-negative numbers (Str(3) gives a space followed
            ' by 3), so Trim leaves only the digits.
            Label4.Text = lang3dm.Language.GetFromDictionary("frmLoadConditions", "frmLoadConditions_Msg033") & " " & Trim(Str(empirical_count)) & " " & lang3dm.Language.GetFromDictionary("frmLoadConditions", "frmLoadConditions_Msg034")
        End If

        Dim NumOfAnalyses As Integer
        Dim firstAnalysis As AUStatic
        ' Regenerates the combination analyses with True as the first argument; the returned count
        ' and firstAnalysis, read after the call, decide Label3.
        NumOfAnalyses = currentModel.GenerateCombinationAnalyses(True, firstAnalysis)

        ' With no first analysis, the count is not reported at all.
        If firstAnalysis Is Nothing Then
            Label3.Text = lang3dm.Language.GetFromDictionary("frmLoadConditions", "frmLoadConditions_Msg035")
            Exit Sub
        End If

        ' Zero, one and several analyses each get their own wording, and each one names the first
        ' analysis; only the last wording includes the count.
        If NumOfAnalyses = 0 Then
            Label3.Text = lang3dm.Language.GetFromDictionary("frmLoadConditions", "frmLoadConditions_Msg036") & firstAnalysis.Name & lang3dm.Language.GetFromDictionary("frmLoadConditions", "frmLoadConditions_Msg037")
        ElseIf NumOfAnalyses = 1 Then
            Label3.Text = lang3dm.Language.GetFromDictionary("frmLoadConditions", "frmLoadConditions_Msg038") & firstAnalysis.Name & lang3dm.Language.GetFromDictionary("frmLoadConditions", "frmLoadConditions_Msg039")
        Else
            Label3.Text = lang3dm.Language.GetFromDictionary("frmLoadConditions", "frmLoadConditions_Msg040") & firstAnalysis.Name & lang3dm.Language.GetFromDictionary("frmLoadConditions", "frmLoadConditions_Msg041") & Trim(Str(NumOfAnalyses)) & lang3dm.Language.GetFromDictionary("frmLoadConditions", "frmLoadConditions_Msg042")
        End If

    End Sub

End Class
