' Runs the paste-format workflow of the plan builder: choosing a template, showing the docked
' format container, applying the template to the element under the cursor, and colouring the plan
' with a matching legend. SetPasteFormatMode calls SetPasteFormatModeBase, which drops stale
' trace, floor and frame selections and stores CurrentFormat. GetCurrentFormatType and
' ClickPasteFormatChecks then read CurrentFormat to decide which element kind and operation to
' use. SetColorCriterion rebuilds Legend and VisualizationNotes and pushes the criterion to _frm
' before refreshing. CheckTraceForEditing gates line edits behind two optional confirmation
' dialogs.
Imports ModelManagement
Imports _3DMCore
Imports System.Drawing.Drawing2D
Imports BelleLio
Imports ThemeManagementUI
Imports lang3dm
Imports BaseLyr

Partial Public Class frmPlanBuilder2Utility

  ''' <summary>
  ''' Asks the user to confirm editing the given lines and returns False if either warning is
  ''' cancelled. The first check warns about a remesh; the second warns about lines with
  ''' corresponding traces. The dontshowagain flag and res are fields; each phase first reloads the
  ''' flag from its own model setting and resets res to Ok.
  ''' </summary>
  Private Function CheckTraceForEditing(traces As List(Of Object)) As Boolean
    ' The model stores "show warning", so it is negated here, and the result of each dialog is
    ' written back the same way, so ticking the box persists for later calls.
    dontshowagain = Not _frm.model.ShowLinesInWallEditingWarnings
    res = myMsgBoxResult.Ok
    ' A single line gets the remesh1 message with its wall Id only when its format is mixed;
    ' several lines always get the generic remesh2 message; an empty list shows nothing and leaves
    ' res at Ok.
    If traces.Count = 1 Then
      ' traces is a list of Object, so VariousFormat and wall.Id are resolved late-bound at run
      ' time.
      If traces(0).VariousFormat Then
        If Not dontshowagain Then
          res = customShowMsg("TDBPlan_remesh1", dontshowagain, _frm, Language.GetString("continue"), Language.GetString(Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg051").ToString), My.Resources.pb_editmesh, traces(0).wall.Id)
          _frm.model.ShowLinesInWallEditingWarnings = Not dontshowagain
        End If
      Else
        If Not dontshowagain Then
          res = customShowMsg("TDBPlan_remesh2", dontshowagain, _frm, Language.GetString("continue"), "Annulla", My.Resources.pb_editmesh, "")
          _frm.model.ShowLinesInWallEditingWarnings = Not dontshowagain
        End If
      End If
    ElseIf traces.Count > 0 Then
      If Not dontshowagain Then
        res = customShowMsg("TDBPlan_remesh2", dontshowagain, _frm, Language.GetString("continue"), "Annulla", My.Resources.pb_editmesh, "")
        _frm.model.ShowLinesInWallEditingWarnings = Not dontshowagain
      End If
    End If
    ' Stopping here keeps the second dialog from appearing once the user has already cancelled the
    ' first.
    If res = myMsgBoxResult.Cancel Then
      Return False
    End If

    'check modifica format mesh
    For i = 0 To traces.Count - 1
    Next
    ' The second phase reads its own setting, so the two warnings can be silenced independently.
    dontshowagain = Not _frm.model.ShowCorrespondingLinesEditingWarnings
    res = myMsgBoxResult.Ok
    ' For one line, the message appears only if that line actually has corresponding traces.
    If traces.Count = 1 Then
      If Not dontshowagain Then
        If CType(traces(0), Trace).HasCorrespondingTraces Then
          res = customShowMsg("TDBPlan_remesh3", dontshowagain, _frm, Language.GetString("continue"), "Annulla", My.Resources.pb_editcorrespondingline, "")
          _frm.model.ShowCorrespondingLinesEditingWarnings = Not dontshowagain
        End If
      End If
    Else
      ' The count stops at 2 because only "none", "one" and "more than one" matter. Example: with
      ' three lines where the first and third have corresponding traces, the loop exits on the
      ' third with count 2 and remesh5 is shown.
      Dim count As Integer = 0
      ' Each element is cast to Trace by the loop variable type.
      For Each t As Trace In traces
        If t.HasCorrespondingTraces Then
          count += 1
        End If
        If count > 1 Then
          Exit For
        End If
      Next
      If count > 1 Then
        If Not dontshowagain Then
          res = customShowMsg("TDBPlan_remesh5", dontshowagain, _frm, Language.GetString("continue"), "Annulla", My.Resources.pb_editcorrespondingline, "")
          _frm.model.ShowCorrespondingLinesEditingWarnings = Not dontshowagain
        End If
      ElseIf count > 0 Then
        If Not dontshowagain Then
          res = customShowMsg("TDBPlan_remesh4", dontshowagain, _frm, Language.GetString("continue"), "Annulla", My.Resources.pb_editcorrespondingline, "")
          _frm.model.ShowCorrespondingLinesEditingWarnings = Not dontshowagain
        End If
      End If
    End If

    If res = myMsgBoxResult.Cancel Then
      Return False
    End If
    Return True
  End Function

  ''' <summary>
  ''' Puts the form into paste-format mode for descriptor f. A Nothing descriptor still enters the
  ''' mode and switches the main form to format colouring.
  ''' </summary>
  Public Sub SetPasteFormatMode(f As formatDescriptor2)
    SetPasteFormatModeBase(f)
    If f Is Nothing Then
      _frm.SetColorCriterion(ColorCriteria.Format)
    End If
    ' Both mesh overlays are switched off while pasting formats.
    _frm.ShowMeshDown = False
    _frm.ShowMeshUp = False
    If _frm.FormatContainerDocked Then
      ' The container control is created and prepared once, then reused; on reuse only its
      ' selection filter is reset for its current type.
      If FormatContainerControl Is Nothing Then
        FormatContainerControl = New FormatContainerControl2
        FormatContainerControl.PreparePlanEditor(FormatContainerControl2.PurposeType.TDB, Me, _frm.model, _frm.FormatRepositories)
      Else
        FormatContainerControl.SetSelectionFilter(False, FormatContainerControl.CurrentType)
      End If
      FormatContainerControl.ShowOnly()
      FormatContainerControl.SetSize(_frm.SplitContainer1.Panel2, Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg048").ToString)
      ' Moves the splitter so Panel2 is just wide enough for the control. Example: a 1000 px
      ' container, a 300 px control and a 4 px splitter give a distance of 696.
      _frm.SplitContainer1.SplitterDistance = _frm.SplitContainer1.Width - FormatContainerControl.Width - _frm.SplitContainer1.SplitterRectangle.Width
      ' Panel2 is emptied first so the format container is its only child before being docked to
      ' fill it.
      _frm.SplitContainer1.Panel2.Controls.Clear()
      _frm.SplitContainer1.Panel2.Controls.Add(FormatContainerControl)
      FormatContainerControl.Dock = DockStyle.Fill
      ShowSide()
    End If
    _frm.Refresh()
  End Sub

  ''' <summary>
  ''' Shows only the plan elements a template of the given type can be pasted on. Wall types show
  ''' plan lines, frames show frames and columns, and any other type shows everything.
  ''' </summary>
  Public Sub ShowOnly(Format As formatType)
    ' Clearing first means the toggles below start from a known empty filter rather than flipping
    ' whatever was visible before.
    _frm.SetFilterNone(_frm.ShowFilter)

    Select Case Format
      Case formatType.Wall, formatType.Wall_Masonry
        _frm.ToggleFilter(_frm.ShowFilter, ElementFilter.PlanLines)
      Case formatType.Frame
        _frm.ToggleFilter(_frm.ShowFilter, ElementFilter.Frames)
        _frm.ToggleFilter(_frm.ShowFilter, ElementFilter.Columns)
      Case formatType.Floor
        _frm.ToggleFilter(_frm.ShowFilter, ElementFilter.Floors)
      Case formatType.Foundation
        _frm.ToggleFilter(_frm.ShowFilter, ElementFilter.Foundations)
      Case Else
        _frm.SetFilterAll(_frm.ShowFilter)
    End Select
    _frm.Refresh()
  End Sub

  ''' <summary>
  ''' Restores the normal click-selection state once the format container is gone: no current mode
  ''' button and no format colouring.
  ''' </summary>
  Public Sub FormatContainerDisposed()
    SetSelectionByClick()
    UpdateModeOfUseButtons(Nothing)
    SetColorCriterion(ColorCriteria.None)
  End Sub

  Private Sub HideFormatContainer()
    ' Collapsing is skipped when the container was never created or is not in a split panel, so
    ' colouring is also left unchanged then.
    If Not FormatContainerControl Is Nothing AndAlso Not FormatContainerControl.SplitPanel Is Nothing Then
      SetColorCriterion(ColorCriteria.None)
      CollapseSide()
    End If
  End Sub

  ''' <summary>
  ''' Removes from the global selection every element matched by FindTrace, FindFloor or FindFrame.
  ''' It then stores the descriptor so later clicks use it.
  ''' </summary>
  Public Sub SetPasteFormatModeBase(f As formatDescriptor2)
    ModelManagement.ModelSelector.ElementsSelected.RemoveAll(AddressOf FindTrace)
    ModelManagement.ModelSelector.ElementsSelected.RemoveAll(AddressOf FindFloor)
    ModelManagement.ModelSelector.ElementsSelected.RemoveAll(AddressOf FindFrame)
    CurrentFormat = f
    UpdateModeOfUseButtons(Nothing)
  End Sub

  ''' <summary>
  ''' Applies the current template to the first selectable element of the fitting kind. Each
  ''' Operations call receives only the template, so the element is placed in ElementsSelected just
  ''' before it and the selection is cleared right after. When no format is set the type is Format,
  ''' no case matches and nothing happens.
  ''' </summary>
  Public Sub ClickPasteFormatChecks()
    Select Case GetCurrentFormatType()
      Case formatType.Wall, formatType.Wall_Masonry
        ' Lines take priority; a region is used only when there is no selectable line and the
        ' first region is filled regularly.
        If ModelManagement.ModelSelector.ElementsSelectable.OfType(Of Trace).Count > 0 Then
          ModelManagement.ModelSelector.ElementsSelected.Add(ModelManagement.ModelSelector.ElementsSelectable.OfType(Of Trace).ElementAtOrDefault(0))
          TraceOperations.ApplyTemplate(CType(CurrentFormat.Format, WallTemplate))
        ElseIf ModelManagement.ModelSelector.ElementsSelectable.OfType(Of TDBGeometryRegion).Count > 0 AndAlso ModelManagement.ModelSelector.ElementsSelectable.OfType(Of TDBGeometryRegion).ElementAtOrDefault(0).FillRegular Then
          ModelManagement.ModelSelector.ElementsSelected.Add(ModelManagement.ModelSelector.ElementsSelectable.OfType(Of TDBGeometryRegion).ElementAtOrDefault(0))
          RegionOperations.ApplyTemplate(CType(CurrentFormat.Format, WallTemplate))
        End If
        ' In the wall case the selection is cleared and format colouring set even when nothing
        ' matched.
        ModelManagement.ModelSelector.ElementsSelected.Clear()
        SetColorCriterion(ColorCriteria.Format)
      Case formatType.Frame
        ' Column templates apply only when the first selectable frame is a column, and other frame
        ' templates only when it is not. Any later frames are never examined.
        If CType(CurrentFormat.Format, FrameTemplate).FrameType = FrameTemplate.FrameTypeEnum.Column Then
          If ModelManagement.ModelSelector.ElementsSelectable.OfType(Of TDBGeometryFrame).Count > 0 AndAlso ModelManagement.ModelSelector.ElementsSelectable.OfType(Of TDBGeometryFrame).ElementAtOrDefault(0).Column Then
            ModelManagement.ModelSelector.ElementsSelected.Add(ModelManagement.ModelSelector.ElementsSelectable.OfType(Of TDBGeometryFrame).ElementAtOrDefault(0))
            GFrameOperations.ApplyTemplate(CurrentFormat.Format)
            ModelManagement.ModelSelector.ElementsSelected.Clear()
            SetColorCriterion(ColorCriteria.Format)
          End If
        Else
          If ModelManagement.ModelSelector.ElementsSelectable.OfType(Of TDBGeometryFrame).Count > 0 AndAlso Not ModelManagement.ModelSelector.ElementsSelectable.OfType(Of TDBGeometryFrame).ElementAtOrDefault(0).Column Then
            ModelManagement.ModelSelector.ElementsSelected.Add(ModelManagement.ModelSelector.ElementsSelectable.OfType(Of TDBGeometryFrame).ElementAtOrDefault(0))
            GFrameOperations.ApplyTemplate(CurrentFormat.Format)
            ModelManagement.ModelSelector.ElementsSelected.Clear()
            SetColorCriterion(ColorCriteria.Format)
          End If
        End If
      Case formatType.Floor
        If ModelManagement.ModelSelector.ElementsSelectable.OfType(Of SimpleBody).Count > 0 Then
          ModelManagement.ModelSelector.ElementsSelected.Add(ModelManagement.ModelSelector.ElementsSelectable.OfType(Of SimpleBody).ElementAtOrDefault(0))
          SimpleBodyOperations.ApplyTemplate(CType(CurrentFormat.Format, FloorTemplate))
          ModelManagement.ModelSelector.ElementsSelected.Clear()
          SetColorCriterion(ColorCriteria.Format)
        End If
      Case formatType.Foundation
        ' Line foundations go on a selectable LineFoundation; any other shape is treated as a
        ' point foundation placed under a column frame on the current level.
        If CType(CurrentFormat.Format, FoundationTemplate).FoundationShape = FoundationTemplate.FoundationShapeEnum.Line Then 'LineFoundation
          If ModelManagement.ModelSelector.ElementsSelectable.OfType(Of LineFoundation).Count > 0 Then
            ModelManagement.ModelSelector.ElementsSelected.Add(ModelManagement.ModelSelector.ElementsSelectable.OfType(Of LineFoundation).ElementAtOrDefault(0))
            LineFoundationOperations.ApplyTemplate(CType(CurrentFormat.Format, FoundationTemplate))
            ModelManagement.ModelSelector.ElementsSelected.Clear()
            SetColorCriterion(ColorCriteria.Format)
          End If
        Else 'PointFoundation
          If ModelManagement.ModelSelector.ElementsSelectable.OfType(Of TDBGeometryFrame).Count > 0 AndAlso ModelManagement.ModelSelector.ElementsSelectable.OfType(Of TDBGeometryFrame).ElementAtOrDefault(0).Column Then
            ModelManagement.ModelSelector.ElementsSelected.Add(ModelManagement.ModelSelector.ElementsSelectable.OfType(Of TDBGeometryFrame).ElementAtOrDefault(0))
            PointFoundationOperations.AddOrModifyColonnaBase(_frm.model, Me._level.Level, CType(CurrentFormat.Format, FoundationTemplate))
            ModelManagement.ModelSelector.ElementsSelected.Clear()
            SetColorCriterion(ColorCriteria.Format)
          End If
        End If
    End Select
  End Sub

  ''' <summary>
  ''' Returns formatType.Format as a fallback when there is no descriptor or it carries no template,
  ''' which the Select in ClickPasteFormatChecks matches no case for.
  ''' </summary>
  Public Function GetCurrentFormatType() As formatType
    If CurrentFormat Is Nothing OrElse CurrentFormat.Format Is Nothing Then
      Return formatType.Format
    End If
    Return CurrentFormat.Format.FormatType
  End Function

  ''' <summary>
  ''' Rebuilds the legend and notes for criterion c, then hands the criterion to _frm and redraws.
  ''' The gray brush supplies the colour of fallback legend entries and is disposed at the end. For
  ''' criteria not listed below, Legend and ColorCriterion_ keep their previous values, and the
  ''' previous criterion is pushed again.
  ''' </summary>
  Public Sub SetColorCriterion(c As ColorCriteria, Optional FullLegend As Boolean = False)
    Dim br = New SolidBrush(Color.Gray)
    Select Case c
      Case ColorCriteria.None
        Legend = Nothing
        VisualizationNotes = ""
        ColorCriterion_ = c
      Case ColorCriteria.Format
        Legend = New VLegend
        Legend.SetTitle(Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg118").ToString)
        VisualizationNotes = Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg119").ToString
        ' A full legend lists every masonry panel, RC wall, frame and foundation template under
        ' its own subtitle. Otherwise UpdateFormatLegend fills it.
        If FullLegend Then
          Legend.AddSubTitle(Language.GetFromDictionary("frmWallBuilder", "frmWallBuilder_Msg057").ToString)
          For Each form As MasonryWallTemplate In _frm.model.Elements.PanelTemplates
            Legend.Add(form.MyColor, form.Name)
          Next
          Legend.AddSubTitle(Language.GetFromDictionary("frmWallBuilder", "frmWallBuilder_Msg058").ToString)
          For Each form As RCWallTemplate In _frm.model.Elements.RCWallTemplates
            Legend.Add(form.MyColor, form.Name)
          Next

          Legend.AddSubTitle(Language.GetFromDictionary("frmWallBuilder", "frmWallBuilder_Msg059").ToString)
          For Each form As FrameTemplate In _frm.model.Elements.FrameTemplates
            Legend.Add(form.MyColor, form.Name, Nothing, VLegendBaseItem.LegendItemType.RegularElement, Nothing, 1, True, HatchStyle.BackwardDiagonal)
          Next
          Legend.AddSubTitle(Language.GetFromDictionary("frmWallBuilder", "frmWallBuilder_Msg060").ToString)
          For Each form As FoundationTemplate In _frm.model.Elements.FoundationTemplates
            Legend.Add(form.MyColor, form.Name, Nothing, VLegendBaseItem.LegendItemType.RegularElement, Nothing, 1, True, HatchStyle.BackwardDiagonal)
          Next
        Else
          UpdateFormatLegend()
        End If
        ColorCriterion_ = c
      Case ColorCriteria.Load
        Legend = New VLegend
        Legend.SetTitle(Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg126").ToString)
        VisualizationNotes = Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg127").ToString
        ' Floor load areas are listed only in the foundation pre-filter context; load spans are
        ' always listed. Each section starts with a gray entry ahead of the named items.
        If Me._PreFilterContext = BaseMain.PreFilterContextEnum.set_fondazione Then
          Legend.AddSubTitle(Language.GetFromDictionary("frmLoadType", "frmLoadType_Msg001").ToString)
          Legend.Add(br.Color, Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg128").ToString, Nothing, VLegendBaseItem.LegendItemType.RegularElement, Nothing, 1, True, HatchStyle.BackwardDiagonal)
          For Each NewFormat As FLArea In _frm.model.Elements.FloorLoadAreas
            Legend.Add(NewFormat.MyColor, NewFormat.Name, Nothing, VLegendBaseItem.LegendItemType.RegularElement, Nothing, 1, True, HatchStyle.BackwardDiagonal)
          Next
        End If

        Legend.AddSubTitle(Language.GetFromDictionary("frmLoadType", "frmLoadType_Msg002").ToString)
        Legend.Add(br.Color, Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg128").ToString, Nothing, VLegendBaseItem.LegendItemType.RegularElement, Nothing, 1, True, HatchStyle.BackwardDiagonal)
        For Each NewFormat As LoadSpan In _frm.model.Elements.LoadSpans
          Legend.Add(NewFormat.MyColor, NewFormat.Name, Nothing, VLegendBaseItem.LegendItemType.RegularElement, Nothing, 1, True, HatchStyle.BackwardDiagonal)
        Next
        ColorCriterion_ = c
      Case ColorCriteria.Wall
        Legend = New VLegend
        Legend.SetTitle(Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg129").ToString)
        VisualizationNotes = Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg130").ToString

        ' A Nothing entry in the wall collection gets the gray placeholder entry. Other walls show
        ' their default colour and a label ending in the Id; Str puts a leading space before
        ' positive numbers, so Trim turns Str(12) = " 12" into "12".
        For Each form As Wall In _frm.model.Elements.Walls
          If form Is Nothing Then
            Legend.Add(br.Color, Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg131").ToString, Nothing, VLegendBaseItem.LegendItemType.RegularElement, Nothing, 1, True, HatchStyle.BackwardDiagonal)
          Else
            Legend.Add(form.GetDefaultColor, Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg132").ToString & Trim(Str(form.Id)), Nothing, VLegendBaseItem.LegendItemType.RegularElement, Nothing, 1, True, HatchStyle.BackwardDiagonal)
          End If
        Next
        ColorCriterion_ = c
    End Select
    br.Dispose()
    ' Copying the criterion to _frm before Refresh makes the redraw use the new colouring.
    _frm.ColorCriterion = ColorCriterion_
    _frm.Refresh()
  End Sub

End Class
