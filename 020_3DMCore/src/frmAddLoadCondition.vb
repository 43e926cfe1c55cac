Imports ThemeManagementUI
Imports lang3dm

Public Class frmAddLoadCondition
    Inherits ThemeManagementUI.FormBase

    Private currentModel As Model    ' riferimento al modello

    ''' <summary>
    ''' Must be called before the form is shown, since the accept handler relies on currentModel.
    ''' </summary>
    Public Sub Prepare(m As Model)
        currentModel = m
        TextBox1.Text = Language.GetFromDictionary("frmAddLoadCondition", "frmAddLoadCondition_Msg001")
        CheckBox2.Checked = True
        CheckBox3.Checked = True
        ' Without the displacement add-on Panel3 stays hidden, so CheckBox1 can't be checked and
        ' every condition is a normal one.
        If currentModel.UserInfo.DispAddOn = True Then Panel3.Visible = True Else Panel3.Visible = False
        InitDictionary()
        ColorManagement.ApplyThemeToControl(Me) ' aggiorna la combinazione di colori dei controlli
    End Sub

    Private Sub InitDictionary()
        CheckBox1.Text = Language.GetFromDictionary("frmAddLoadCondition", "CheckBox1", "Text", "Controls")
        CheckBox2.Text = Language.GetFromDictionary("frmAddLoadCondition", "CheckBox2", "Text", "Controls")
        CheckBox3.Text = Language.GetFromDictionary("frmAddLoadCondition", "CheckBox3", "Text", "Controls")
        Label1.Text = Language.GetFromDictionary("frmAddLoadCondition", "Label1", "Text", "Controls")
        Label2.Text = Language.GetFromDictionary("frmAddLoadCondition", "Label2", "Text", "Controls")
        Label3.Text = Language.GetFromDictionary("frmAddLoadCondition", "Label3", "Text", "Controls")
        Label4.Text = Language.GetFromDictionary("frmAddLoadCondition", "Label4", "Text", "Controls")
        Me.Text = Language.GetFromDictionary("frmAddLoadCondition", "Text", "Text", "Controls")
        ToolStripButton1.Text = Language.GetFromDictionary("frmAddLoadCondition", "ToolStripButton1", "Text", "Controls")
        ToolStripButton2.Text = Language.GetFromDictionary("frmAddLoadCondition", "ToolStripButton2", "Text", "Controls")
    End Sub

    ''' <summary>
    ''' Selecting the whole default name lets the first keystroke replace it.
    ''' </summary>
    Private Sub frmAddLoadCondition_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        TextBox1.Focus()
        TextBox1.SelectionStart = 0
        TextBox1.SelectionLength = Len(TextBox1.Text)
    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        Dim nm As String = TextBox1.Text
        ' Only an empty string is rejected; the name is compared exactly as typed, without
        ' trimming.
        If nm = "" Then
            ShowMsg(Language.GetFromDictionary("frmAddLoadCondition", "frmAddLoadCondition_Msg002"), MsgBoxStyle.Information, "3DMacro")
            Exit Sub
        Else ' controllo se il nome non esiste già
            For Each lc As LoadCondition In currentModel.Elements.LoadConditions
                If nm = lc.Name Then
                    ShowMsg(Language.GetFromDictionary("frmAddLoadCondition", "frmAddLoadCondition_Msg003"), MsgBoxStyle.Information, "3DMacro")
                    Exit Sub
                End If
            Next
        End If

        ' il nome va bene, aggiungo la condizione di carico
        Dim ty As LoadCondition.TypeCodeEnum
        ' When CheckBox1 is unchecked, ty keeps the enum's default value, so the condition is
        ' created with that type.
        If CheckBox1.Checked Then
            ty = LoadCondition.TypeCodeEnum.UserDisplacement ' per il momento creo solo tipo spostamento
        End If
        Dim lcnew As New LoadCondition(currentModel, nm, ty)
        currentModel.Elements.LoadConditions.Add(lcnew)
        'aggiungo la condizione carico alle analisi SLE/SLU
        If CheckBox2.Checked Then
            For Each ausSLE As AUStatic In currentModel.Elements.AUStatics
                ' The new condition enters each matching combination with a factor of 1.
                If ausSLE.IsStaticSLUSLE Then ausSLE.LoadCombination.Add(lcnew, 1)
            Next
        End If
        'se è un carico sismico lo specifico
        lcnew.IsSeismic = CheckBox3.Checked
        'se è una condizione di carico normale aggiungo alle analisi verticali
        If CheckBox1.Checked = False Then
            If CheckBox3.Checked = False Then
                ' Answering No skips only the vertical analyses and closes the form; the
                ' condition is already in the model and in any SLU/SLE combinations.
                If ShowMsg(Language.GetFromDictionary("frmAddLoadCondition", "frmAddLoadCondition_Msg004"), MsgBoxStyle.YesNo, "3DMacro") = MsgBoxResult.No Then Me.Dispose() : Exit Sub
            End If
            For Each ausVert As AUStatic In currentModel.Elements.AUStatics
                If ausVert.IsVert Then ausVert.LoadCombination.Add(lcnew, 1)
            Next
        Else
            ' se carico di spostamento, lo aggiungo per default a tutte le analisi statiche di spostamento
            For Each ausDisp As AUStatic In currentModel.Elements.AUStatics
                If ausDisp.AUAnalysisType = Analysis.AUAnalysisTypeEnum.Displacement Then
                    ausDisp.LoadCombination.Add(lcnew, 1)
                End If
            Next
        End If

        Me.Dispose()

    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        Me.Dispose()
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        ' A displacement condition can be neither SLU/SLE nor seismic, so both boxes are cleared
        ' and locked while CheckBox1 is checked.
        CheckBox2.Checked = Not CheckBox1.Checked
        CheckBox2.Enabled = Not CheckBox1.Checked
        CheckBox3.Checked = Not CheckBox1.Checked
        CheckBox3.Enabled = Not CheckBox1.Checked
    End Sub
End Class
