' Backs a dialog that offsets a trace, or a guideline, by a distance from UnitsControl1, creating
' up to 100 copies. Prepare must run before the dialog is used: it stores the target objects and
' context in fields and relabels the controls. Button1 and Button2 share the same validation and
' call Offset with opposite signs of the distance. Offset hands the work to TraceOperations or
' GuideLineOperations. AfterOffeset then either disposes the form or, when RadioButton3 is
' checked, retargets the fields at the newest element so the next click continues from it.
Imports _3DMCore
Imports lang3dm
Imports lang3dm.Language
Imports ModelManagement.ModelDesigner
Imports ModelManagement.ModelSelector
Imports ModelManagement
Imports ThemeManagementUI
Public Class frmGuideLineOffset2
    Inherits ThemeManagementUI.FormBase


    ''' <summary>
    ''' Theming is applied to the form and again to UnitsControl1 as a separate call, after
    ''' InitDictionary has set the localized captions.
    ''' </summary>
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata InitializeComponent().
        InitDictionary()
        ColorManagement.ApplyThemeToControl(Me, False, False)
        ColorManagement.ApplyThemeToControl(UnitsControl1, False, False)

    End Sub

    ''' <summary>
    ''' Every caption is read from the "frmGuideLineOffset" section of the language dictionary,
    ''' keyed by control name with the "Text" property and the "Controls" group.
    ''' </summary>
    Private Sub InitDictionary()
        Button2.Text = GetFromDictionary("frmGuideLineOffset", "Button2", "Text", "Controls")
        Button3.Text = GetFromDictionary("frmGuideLineOffset", "Button3", "Text", "Controls")
        CheckBox1.Text = GetFromDictionary("frmGuideLineOffset", "CheckBox1", "Text", "Controls")
        GroupBox1.Text = GetFromDictionary("frmGuideLineOffset", "GroupBox1", "Text", "Controls")
        GroupBox2.Text = GetFromDictionary("frmGuideLineOffset", "GroupBox2", "Text", "Controls")
        GroupBox3.Text = GetFromDictionary("frmGuideLineOffset", "GroupBox3", "Text", "Controls")
        Label2.Text = GetFromDictionary("frmGuideLineOffset", "Label2", "Text", "Controls")
        Label3.Text = GetFromDictionary("frmGuideLineOffset", "Label3", "Text", "Controls")
        Label4.Text = GetFromDictionary("frmGuideLineOffset", "Label4", "Text", "Controls")
        RadioButton1.Text = GetFromDictionary("frmGuideLineOffset", "RadioButton1", "Text", "Controls")
        RadioButton2.Text = GetFromDictionary("frmGuideLineOffset", "RadioButton2", "Text", "Controls")
        RadioButton3.Text = GetFromDictionary("frmGuideLineOffset", "RadioButton3", "Text", "Controls")
        ' This title is only a default, because Prepare replaces Me.Text with a message that
        ' depends on whether a trace or a guideline is being offset.
        Me.Text = GetFromDictionary("frmGuideLineOffset", "Text", "Text", "Controls")
        TextBox1.Text = GetFromDictionary("frmGuideLineOffset", "TextBox1", "Text", "Controls")
    End Sub
    Public Sub Prepare(ByVal gl As TDBGuideLine, model_ As Model)

    End Sub
    Public Sub Prepare(ByVal div As TDBMeshDivider, model_ As Model)

    End Sub
    Private Sub PrepareDivider(div As TDBMeshDivider)

    End Sub
    Private _prefilterContext As BaseLyr.BaseMain.PreFilterContextEnum
    Private _wallSelected As Wall
    Private _currentLevel As TDBFloorLevel
    Private Guideline As TDBGuideLine
    Private _picture As ExPictureBox2
    Private Divider As TDBMeshDivider
    Private Trace As Trace
    Private Obj As TDB
    Private model As Model
    ''' <summary>
    ''' Returns True once a target is set up, and False when both tr and gl are Nothing. When both
    ''' are given, the trace wins and the guideline-specific labels are never applied, although
    ''' Guideline is still stored and is also offset by the click handlers.
    ''' </summary>
    Public Function Prepare(ByRef tr As Trace, ByRef gl As TDBGuideLine, ByRef wallSelected As Wall, ByRef currentLevel As TDBFloorLevel, ByVal prefiltercontext As BaseLyr.BaseMain.PreFilterContextEnum, ByRef model_ As Model, ByRef picture As ExPictureBox2) As Boolean
        model = model_
        Guideline = gl
        _wallSelected = wallSelected
        _currentLevel = currentLevel
        Divider = Nothing
        Trace = tr
        _prefilterContext = prefiltercontext
        ' Keeping the original is the default on every Prepare, since the click handlers pass Not
        ' CheckBox1.Checked as RemoveOriginal.
        Me.CheckBox1.Checked = True
        ' Obj is only refreshed when a trace is supplied, so with a guideline it keeps whatever a
        ' previous Prepare left there.
        If Trace IsNot Nothing Then Obj = tr.Parent
        _picture = picture

        If tr IsNot Nothing Then
            PreparePlanLine(tr)
            Me.Text = Language.GetFromDictionary("frmGuideLineOffset", "frmGuideLineOffset_Msg018")
            UnitsControl1.PrepareLen(model, UnitsControl.ValidationType.None, 0.0F, 1.0F, "", Nothing, Nothing)
            Return True
        End If
        If gl IsNot Nothing Then
            Call PrepareGuideline(gl)
            Me.Text = Language.GetFromDictionary("frmGuideLineOffset", "frmGuideLineOffset_Msg027")
            UnitsControl1.PrepareLen(model, UnitsControl.ValidationType.None, 0.0F, 1.0F, "", Nothing, Nothing)
            Return True
        End If
        Return False
    End Function

    Private Sub PreparePlanLine(ByVal tr As Trace)
        GroupBox3.Text = Language.GetFromDictionary("frmGuideLineOffset", "GroupBox3_tr", "Text", "Controls")
        ' Shows the wall id and both trace endpoints, for example wall 7 from (0,0) to (5,2) gives
        ' "Parete 7 - p0 = (0,0); p1 = (5,2)".
        Label2.Text = "Parete " & tr.wall.Id.ToString & " - p0 = (" & tr.cs1.Point.x.ToString & "," & tr.cs1.Point.y.ToString & "); p1 = (" & tr.cs2.Point.x.ToString & "," & tr.cs2.Point.y.ToString & ")"
        Button1.Text = Language.GetFromDictionary("frmGuideLineOffset", "frmGuideLineOffset_Msg024")
        Button2.Text = Language.GetFromDictionary("frmGuideLineOffset", "frmGuideLineOffset_Msg025")
    End Sub
    ''' <summary>
    ''' Horizontal and vertical guidelines get different message sets for the label and both
    ''' buttons. The current position is then appended in the model's current length units.
    ''' </summary>
    Private Sub PrepareGuideline(ByVal gl As TDBGuideLine)
        If gl.Horizontal = True Then
            Label2.Text = Language.GetFromDictionary("frmGuideLineOffset", "frmGuideLineOffset_Msg002")
            Button1.Text = Language.GetFromDictionary("frmGuideLineOffset", "frmGuideLineOffset_Msg003")
            Button2.Text = Language.GetFromDictionary("frmGuideLineOffset", "frmGuideLineOffset_Msg004")
        Else
            Label2.Text = Language.GetFromDictionary("frmGuideLineOffset", "frmGuideLineOffset_Msg005")
            Button1.Text = Language.GetFromDictionary("frmGuideLineOffset", "frmGuideLineOffset_Msg006")
            Button2.Text = Language.GetFromDictionary("frmGuideLineOffset", "frmGuideLineOffset_Msg007")
        End If
        Label2.Text = Label2.Text & Language.GetFromDictionary("frmGuideLineOffset", "frmGuideLineOffset_Msg008") & " " & BaseLyr.UnitsCore.DimensionalValue(gl.Position, BaseLyr.DimensionalFiguresLibrary.dfLen, model.CurrentUnits)
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Dispose()

    End Sub

    ''' <summary>
    ''' Button2 offsets by the positive distance, while Button1 applies the same distance negated.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If UnitsControl1.GetValue(0) <= 0 Then
            ShowMessage.CustomBoxMsgs("frmGuideLineOffset_invaliddist", MsgBoxStyle.Exclamation, "3DMacro")
            Exit Sub
        End If
        ' Both the rounded and the raw value are checked. For example, "0.4" rounds to 0 and is
        ' rejected, "100.4" exceeds 100 and is rejected, and "2.6" passes and is converted to 3
        ' copies when passed to the Integer parameter.
        If Math.Round(Val(Me.TextBox1.Text)) <= 0 Or Val(Me.TextBox1.Text) > 100 Then
            ShowMessage.CustomBoxMsgs("frmGuideLineOffset_invalinumcopy", MsgBoxStyle.Exclamation, "3DMacro")
            Exit Sub
        End If
        Dim TraceOffsetted As Boolean = False
        ' Both statements after Then belong to the single-line If, so TraceOffsetted becomes True
        ' only when a trace was offset.
        If Trace IsNot Nothing Then Offset(Trace, UnitsControl1.GetValue(0), Val(Me.TextBox1.Text), Not Me.CheckBox1.Checked) : TraceOffsetted = True
        If Guideline IsNot Nothing Then Offset(Guideline, UnitsControl1.GetValue(0), Val(Me.TextBox1.Text), Not Me.CheckBox1.Checked)
        _picture.Refresh()
        AfterOffeset(TraceOffsetted)
    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If UnitsControl1.GetValue(0) <= 0 Then
            ShowMessage.CustomBoxMsgs("frmGuideLineOffset_invaliddist", MsgBoxStyle.Exclamation, "3DMacro")
            Exit Sub
        End If
        If Math.Round(Val(Me.TextBox1.Text)) <= 0 Or Val(Me.TextBox1.Text) > 100 Then
            ShowMessage.CustomBoxMsgs("frmGuideLineOffset_invalinumcopy", MsgBoxStyle.Exclamation, "3DMacro")
            Exit Sub
        End If
        Dim TraceOffsetted As Boolean = False
        If Trace IsNot Nothing Then Offset(Trace, -UnitsControl1.GetValue(0), Val(Me.TextBox1.Text), Not Me.CheckBox1.Checked) : TraceOffsetted = True
        If Guideline IsNot Nothing Then Offset(Guideline, -UnitsControl1.GetValue(0), Val(Me.TextBox1.Text), Not Me.CheckBox1.Checked)
        _picture.Refresh()
        AfterOffeset(TraceOffsetted)
    End Sub
    ''' <summary>
    ''' Dispatches on the runtime type. Objects that are neither Trace nor TDBGuideLine are silently
    ''' ignored. The guideline path also forwards the wall, level and prefilter context captured in
    ''' Prepare.
    ''' </summary>
    Private Sub Offset(ByRef obj As Object, ByVal distance As Single, ByVal times As Integer, ByVal RemoveOriginal As Boolean)
        If obj Is Nothing Then Exit Sub
        If TypeOf obj Is Trace Then
            ModelManagement.TraceOperations.Offset(model, CType(obj, Trace), distance, times, RemoveOriginal)
            Exit Sub
        End If
        If TypeOf obj Is TDBGuideLine Then
            ModelManagement.GuideLineOperations.Offset(model, CType(obj, TDBGuideLine), _wallSelected, _currentLevel, _prefilterContext, distance, times, RemoveOriginal)
            Exit Sub
        End If
    End Sub
    Private Sub frmGuideLineOffset_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        UnitsControl1.SetFocus()
    End Sub
    ''' <summary>
    ''' With RadioButton1 the dialog closes after one offset. With RadioButton3 the fields are moved
    ''' to the newest element, so repeated clicks offset from the last copy. With neither option
    ''' checked, the same original stays the target.
    ''' </summary>
    Private Sub AfterOffeset(ByVal IsTrace As Boolean)
        If RadioButton1.Checked = True Then Me.Dispose() : Return
        If RadioButton3.Checked = True Then
            ' The trace branch selects the last entry of AddedTrs, clearing the previous selection
            ' first, so only the new trace is marked selected.
            If IsTrace = True AndAlso ModelManagement.ModelDesigner.AddedTrs.Count > 0 Then
                Trace.Selected = False
                Trace = ModelManagement.ModelDesigner.AddedTrs.Last
                ModelManagement.ModelSelector.Unselect()
                ModelManagement.ModelSelector.ElementsSelected.Clear()
                ModelManagement.ModelSelector.ElementsSelected.Add(Trace)
                Trace.Selected = True
                Return
            End If
            If IsTrace = True Then Return
            ' The guideline collection is chosen from the global PreFilteringContext rather than
            ' the _prefilterContext stored in Prepare, and the last guideline in that collection
            ' becomes the new target.
            If BaseLyr.BaseMain.PreFilteringContext = BaseLyr.BaseMain.PreFilterContextEnum.ByProposal Then
                Guideline = model.Elements.PBGuidelines.WBGuideLineCollection(model.Elements.PBGuidelines.Count - 1)
            End If
            If BaseLyr.BaseMain.PreFilteringContext = BaseLyr.BaseMain.PreFilterContextEnum.ByWorkBase Then
                Guideline = model.Elements.WBGuidelines.WBGuideLineCollection(model.Elements.WBGuidelines.Count - 1)
            End If

        End If
    End Sub
End Class
