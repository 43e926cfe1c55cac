' Computes and writes the mass-related parts of the solver data file: masses taken from load
' combinations or from a static analysis's force load, the modal analysis block with its mass
' sources and model joints, and the static analysis block. The get_mass_ routines only add into a
' ByRef mass vector, while the write_mass_ routines emit the filtered loads as bracketed entries
' through DataFileBracketOpen, DataFileAssign and DataFileBracketClose. All four mass routines
' share one filter: a load counts only if it has an element whose wall is exported and included in
' calculation, and its displacement flag matches the kind chosen before the loop, with any
' mismatch reported once by a warning after the loop. ModesBlock and StaticBlock write nothing
' when the model's PartialExecution is Geometry.
Imports System.IO
Imports BaseLyr
Imports System.Drawing
Imports Res3DM
Imports ThemeManagementUI
Imports lang3dm

Partial Public Module DataFile
  ''' <summary>
  ''' For a non-gravity combo, adds to mass the absolute load components of each qualifying
  ''' non-displacement ForceOrDisplacement load, times the modal LoadMassesCoefficient and divided
  ''' by 980.7; other load types add nothing. For example, Z = -1961.4 with coefficient 0.5 adds 1.0
  ''' to mass.z.
  ''' </summary>
  Private Sub get_mass_combo1(ByVal p As AUStatic, ByVal load As LoadCombo, ByVal ExportWalls As WallCollection, ByRef mass As BaseLyr.Vector3F)
    Dim le As LoadElement = Nothing
    Dim ToBeCalculated As Boolean

    'measures
    If load.GravityLoad = False And load.Loads.Count > 0 Then
      Dim first_displacement_defined As Boolean = False
      Dim this_displacement As Boolean = False
      ' The first load that is non-null or a displacement fixes whether the combo is read as
      ' displacement or force; if no load qualifies, force (False) is assumed.
      For Each le In load.Loads
        If Not le.IsNull Or le.Displacement Then
          If Not first_displacement_defined Then
            this_displacement = le.Displacement
            first_displacement_defined = True
            Exit For
          End If
        End If
      Next
      Dim different_displacements As Boolean = False
      For Each le In load.Loads
        ' A load without an element is never counted.
        If le.Element Is Nothing Then
          ToBeCalculated = False
        Else
          ToBeCalculated = False
          ' A Nothing ExportWalls means every wall is exported; otherwise the element's wall must
          ' be in the collection, and in both cases the wall must also be included in calculation.
          If ExportWalls Is Nothing Then
            ToBeCalculated = True
          Else
            If ExportWalls.Contains(le.Element.Wall) Then ToBeCalculated = True
          End If
          If ToBeCalculated AndAlso le.Element.Wall.IncludeInCalculation Then
            ToBeCalculated = True
          Else
            ToBeCalculated = False
          End If
        End If
        ' Null loads are dropped unless they are displacements, which is the same test used above
        ' to pick this_displacement.
        If le.IsNull And Not le.Displacement Then ToBeCalculated = False
        ' Loads of the other kind are skipped rather than mixed in, and the flag makes the warning
        ' below appear once, not once per load.
        If ToBeCalculated AndAlso le.Displacement <> this_displacement Then
          ToBeCalculated = False
          different_displacements = True
        End If
        If ToBeCalculated Then
          If le.Element.Type <> Model.elemFrame And le.Distribution = Model.LoadDistributionType.Uniform Then
            ' The warning does not skip the load; it is still processed below.
            ShowMessage.CustomBoxMsgs("DataFile_uniforonlyforframe", MsgBoxStyle.Exclamation, "3DMacro", le.Element.ElementName(False))
          End If
          If le.LoadType = LoadElement.LoadTypeEnum.ForceOrDisplacement Then
            If Not le.Displacement Then
              Dim CoeffMass As Single = p.model.Elements.AUModal.LoadMassesCoefficient
              ' Scaling by frame length turns the uniform value into a total over the frame:
              ' coefficient 1, length 300 and Z = 9.807 give 300 × 9.807 / 980.7 = 3.0.
              If le.Element.Type = Model.elemFrame AndAlso le.Distribution = Model.LoadDistributionType.Uniform Then
                CoeffMass *= CType(le.Element, Frame).Len
              End If
              ' Index 0 adds all three components; for any other index mass.z is left unchanged.
              If p.Index = 0 Then
                mass.x += Math.Abs(le.X * CoeffMass / 980.7!)
                mass.y += Math.Abs(le.Y * CoeffMass / 980.7!)
                mass.z += Math.Abs(le.Z * CoeffMass / 980.7!)
              Else
                mass.x += Math.Abs(le.X * CoeffMass / 980.7!)
                mass.y += Math.Abs(le.X * CoeffMass / 980.7!)
              End If
            End If
          End If
        End If
      Next
      ' The warning is built from dictionary pieces around the combo name, with the piece for the
      ' kind that was kept.
      If different_displacements Then
        Dim str As String
        If this_displacement Then
          str = Language.GetFromDictionary("DataFile", "DataFile_Msg189")

        Else
          str = Language.GetFromDictionary("DataFile", "DataFile_Msg190")
        End If
        Dim str1 As String = Language.GetFromDictionary("DataFile", "DataFile_Msg191") & load.Name & Language.GetFromDictionary("DataFile", "DataFile_Msg192") & str & Language.GetFromDictionary("DataFile", "DataFile_Msg193")
        ShowMessage.ShowMsg(str1, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
      End If
    End If

  End Sub

  ''' <summary>
  ''' Same accumulation as get_mass_combo1 but over the AUStatic's own ForceLoad, with the
  ''' coefficient read once, no frame-length scaling and no branch on Index, so all three components
  ''' always accumulate.
  ''' </summary>
  Private Sub get_mass_combo2(ByVal p As AUStatic, ByVal ExportWalls As WallCollection, ByRef mass As BaseLyr.Vector3F)
    Dim ToBeCalculated As Boolean
    Dim first_displacement_defined As Boolean
    Dim this_displacement As Boolean
    Dim different_displacements As Boolean
    Dim CoeffMass As Single
    Dim le As LoadElement

    'measures
    If p.ForceLoad.GravityLoad = False And p.ForceLoad.Loads.Count > 0 Then
      first_displacement_defined = False
      this_displacement = False
      ' Only a displacement load sets the kind, so this_displacement ends True exactly when some
      ' load is a displacement, and False otherwise.
      For Each le In p.ForceLoad.Loads
        If le.Displacement Then
          If Not first_displacement_defined Then
            this_displacement = le.Displacement
            first_displacement_defined = True
            Exit For
          End If
        End If
      Next
      different_displacements = False
      CoeffMass = p.model.Elements.AUModal.LoadMassesCoefficient
      For Each le In p.ForceLoad.Loads
        If le.Element Is Nothing Then
          ToBeCalculated = False
        Else
          ToBeCalculated = False
          If ExportWalls Is Nothing Then
            ToBeCalculated = True
          Else
            If ExportWalls.Contains(le.Element.Wall) Then ToBeCalculated = True
          End If
          If ToBeCalculated AndAlso le.Element.Wall.IncludeInCalculation Then
            ToBeCalculated = True
          Else
            ToBeCalculated = False
          End If
        End If
        If le.IsNull And Not le.Displacement Then ToBeCalculated = False
        If ToBeCalculated AndAlso le.Displacement <> this_displacement Then
          ToBeCalculated = False
          different_displacements = True
        End If
        ' Example: X = 490.35 with coefficient 2 adds 2 × 490.35 / 980.7 = 1.0 to mass.x.
        If ToBeCalculated AndAlso le.LoadType = LoadElement.LoadTypeEnum.ForceOrDisplacement Then
          If Not le.Displacement Then
            mass.x += CoeffMass * Math.Abs(le.X / 980.7!)
            mass.y += CoeffMass * Math.Abs(le.Y / 980.7!)
            mass.z += CoeffMass * Math.Abs(le.Z / 980.7!)
          End If
        End If
      Next
      If different_displacements Then
        Dim str As String
        If this_displacement Then
          str = Language.GetFromDictionary("DataFile", "DataFile_Msg189")
        Else
          str = Language.GetFromDictionary("DataFile", "DataFile_Msg190")
        End If
        ' This variant pads the combo name with spaces and quotes the kind text, unlike the
        ' message in get_mass_combo1.
        Dim str1 As String = Language.GetFromDictionary("DataFile", "DataFile_Msg191") & " " & p.ForceLoad.Name & " " & Language.GetFromDictionary("DataFile", "DataFile_Msg192") & " """ & str & """ " & Language.GetFromDictionary("DataFile", "DataFile_Msg193")
        ShowMessage.ShowMsg(str1, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
      End If
    End If

  End Sub

  ''' <summary>
  ''' Writes one AddMassElement entry per load that passes the same filter as get_mass_combo1;
  ''' displacement loads and other load types still get an entry, but with only Type, Elem and
  ''' Reference.
  ''' </summary>
  Private Sub write_mass_combo1(ByVal p As AUStatic, ByVal load As LoadCombo, ByVal nfile As StreamWriter, ByVal ExportWalls As WallCollection)
    Dim le As LoadElement = Nothing
    Dim ToBeCalculated As Boolean

    ' Entries are counted so that long lists are split: entry 202 sees a count of 201 > 200,
    ' starts a new MASS block and resets, so each block holds 201 entries.
    Dim linecount As Integer = 200
    Dim actual_linecount As Integer = 0


    'Write measures
    If load.GravityLoad = False And load.Loads.Count > 0 Then
      Dim first_displacement_defined As Boolean = False
      Dim this_displacement As Boolean = False
      For Each le In load.Loads
        If Not le.IsNull Or le.Displacement Then
          If Not first_displacement_defined Then
            this_displacement = le.Displacement
            first_displacement_defined = True
            Exit For
          End If
        End If
      Next
      Dim different_displacements As Boolean = False
      For Each le In load.Loads
        If le.Element Is Nothing Then
          ToBeCalculated = False
        Else
          ToBeCalculated = False
          If ExportWalls Is Nothing Then
            ToBeCalculated = True
          Else
            If ExportWalls.Contains(le.Element.Wall) Then ToBeCalculated = True
          End If
          If ToBeCalculated AndAlso le.Element.Wall.IncludeInCalculation Then
            ToBeCalculated = True
          Else
            ToBeCalculated = False
          End If
        End If
        If le.IsNull And Not le.Displacement Then ToBeCalculated = False
        If ToBeCalculated AndAlso le.Displacement <> this_displacement Then
          ToBeCalculated = False
          different_displacements = True
        End If
        If ToBeCalculated Then
          If actual_linecount > linecount Then
            DataFileStartBlock(nfile, "MASS")
            actual_linecount = 0
          End If
          actual_linecount += 1
          ' The entry is opened before the mass values are known, so every qualifying load
          ' produces one, even without Mx/My/Mz.
          DataFileBracketOpen(nfile, "AddMassElement")
          DataFileAssign(nfile, "Type", le.Element.ElementTypeName(True), False, False)
          If le.Element.Type <> Model.elemFrame And le.Distribution = Model.LoadDistributionType.Uniform Then
            ShowMessage.CustomBoxMsgs("DataFile_uniforonlyforframe", MsgBoxStyle.Exclamation, "3DMacro", le.Element.ElementName(False))
          End If
          DataFileAssign(nfile, "Elem", CType(le.Element, StructuralElement).ElementIdString, False, False)
          If le.LoadType = LoadElement.LoadTypeEnum.ForceOrDisplacement Then
            If Not le.Displacement Then
              Dim CoeffMass As Single = p.model.Elements.AUModal.LoadMassesCoefficient
              If le.Element.Type = Model.elemFrame AndAlso le.Distribution = Model.LoadDistributionType.Uniform Then
                CoeffMass *= CType(le.Element, Frame).Len
              End If
              If p.Index = 0 Then
                ' AndAlso binds tighter than OrElse, so this reads (load from a rigid floor body)
                ' or (uniform load on a frame); in either case the Z-derived mass is written on
                ' all three axes.
                If Not le.SourceSimpleBody Is Nothing AndAlso le.SourceSimpleBody.CBody.GetCBType = FloorTemplate.StructuralType.Rigid OrElse le.Element.Type = Model.elemFrame AndAlso le.Distribution = Model.LoadDistributionType.Uniform Then
                  DataFileAssign(nfile, "Mx", ConvertToString(Math.Abs(le.Z * CoeffMass / 980.7!)), False, False)
                  DataFileAssign(nfile, "My", ConvertToString(Math.Abs(le.Z * CoeffMass / 980.7!)), False, False)
                  DataFileAssign(nfile, "Mz", ConvertToString(Math.Abs(le.Z * CoeffMass / 980.7!)), False, False)
                Else
                  DataFileAssign(nfile, "Mx", ConvertToString(Math.Abs(le.X * CoeffMass / 980.7!)), False, False)
                  DataFileAssign(nfile, "My", ConvertToString(Math.Abs(le.Y * CoeffMass / 980.7!)), False, False)
                  DataFileAssign(nfile, "Mz", ConvertToString(Math.Abs(le.Z * CoeffMass / 980.7!)), False, False)
                End If
              Else
                ' For an index other than 0, Mz is always written as zero.
                DataFileAssign(nfile, "Mx", ConvertToString(Math.Abs(le.X * CoeffMass / 980.7!)), False, False)
                DataFileAssign(nfile, "My", ConvertToString(Math.Abs(le.X * CoeffMass / 980.7!)), False, False)
                DataFileAssign(nfile, "Mz", 0.0!)
              End If
            End If
          End If
          ' Every entry ends with a global reference whichever branch ran above.
          DataFileAssign(nfile, "Reference", "Global", False, False)
          DataFileBracketClose(nfile)
        End If
      Next
      If different_displacements Then
        Dim str As String
        If this_displacement Then
          str = Language.GetFromDictionary("DataFile", "DataFile_Msg189")

        Else
          str = Language.GetFromDictionary("DataFile", "DataFile_Msg190")
        End If
        Dim str1 As String = Language.GetFromDictionary("DataFile", "DataFile_Msg191") & load.Name & Language.GetFromDictionary("DataFile", "DataFile_Msg192") & str & Language.GetFromDictionary("DataFile", "DataFile_Msg193")
        ShowMessage.ShowMsg(str1, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
      End If
    End If

  End Sub

  ''' <summary>
  ''' Writes the AUStatic's force load as a load case: an Add header with its name and kind, then
  ''' one AddLoadElement per qualifying load with element, distribution and, for force loads, mass
  ''' values computed as in get_mass_combo2.
  ''' </summary>
  Private Sub write_mass_combo2(ByVal p As AUStatic, ByVal nfile As StreamWriter, ByVal ExportWalls As WallCollection)
    Dim ToBeCalculated As Boolean
    Dim first_displacement_defined As Boolean
    Dim this_displacement As Boolean
    Dim different_displacements As Boolean
    Dim CoeffMass As Single
    Dim le As LoadElement
    Dim str As String

    Dim linecount As Integer = 200
    Dim actual_linecount As Integer = 0


    'Write measures
    If p.ForceLoad.GravityLoad = False And p.ForceLoad.Loads.Count > 0 Then
      first_displacement_defined = False
      this_displacement = False
      For Each le In p.ForceLoad.Loads
        If le.Displacement Then
          If Not first_displacement_defined Then
            this_displacement = le.Displacement
            first_displacement_defined = True
            Exit For
          End If
        End If
      Next
      different_displacements = False
      ' The header kind comes from the search above, so it is written before, and independently
      ' of, which loads pass the filter.
      If this_displacement Then
        str = "Displacement"

      Else
        str = "Force"
      End If
      ' The header is written even when no load later qualifies.
      DataFileBracketOpen(nfile, "Add")
      DataFileAssign(nfile, "ID", Trim(p.ForceLoad.Name), False, False)
      DataFileAssign(nfile, "LoadType", str, False, False)
      DataFileBracketClose(nfile)


      CoeffMass = p.model.Elements.AUModal.LoadMassesCoefficient
      For Each le In p.ForceLoad.Loads
        If le.Element Is Nothing Then
          ToBeCalculated = False
        Else
          ToBeCalculated = False
          If ExportWalls Is Nothing Then
            ToBeCalculated = True
          Else
            If ExportWalls.Contains(le.Element.Wall) Then ToBeCalculated = True
          End If
          If ToBeCalculated AndAlso le.Element.Wall.IncludeInCalculation Then
            ToBeCalculated = True
          Else
            ToBeCalculated = False
          End If
        End If
        If le.IsNull And Not le.Displacement Then ToBeCalculated = False
        If ToBeCalculated AndAlso le.Displacement <> this_displacement Then
          ToBeCalculated = False
          different_displacements = True
        End If
        If ToBeCalculated Then
          ' Same block splitting as write_mass_combo1, here starting a new LOADS block every 201
          ' entries.
          If actual_linecount > linecount Then
            DataFileStartBlock(nfile, "LOADS")
            actual_linecount = 0
          End If
          actual_linecount += 1
          DataFileBracketOpen(nfile, "AddLoadElement")
          ' Bodies and compound bodies are written with type Panel; other elements use their own
          ' type name.
          If le.Element.Type = Model.elemBody Or le.Element.Type = Model.elemCompoundBody Then
            DataFileAssign(nfile, "Type", "Panel", False, False)
          Else
            DataFileAssign(nfile, "Type", le.Element.ElementTypeName(True), False, False)
          End If
          If le.Element.Type <> Model.elemFrame And le.Distribution = Model.LoadDistributionType.Uniform Then
            ShowMessage.CustomBoxMsgs("DataFile_uniforonlyforframe", MsgBoxStyle.Exclamation, "3DMacro", le.Element.ElementName(False))
          End If
          DataFileAssign(nfile, "Elem", CType(le.Element, StructuralElement).ElementIdString, False, False)
          ' Any distribution other than Joint is labelled Uniform; only the Joint case carries an
          ' ElemJoint value.
          If le.Distribution = Model.LoadDistributionType.Joint Then
            DataFileAssign(nfile, "Distribution", "Joint", False, False)
            DataFileAssign(nfile, "ElemJoint", ConvertToString(le.Joint), False, False)
          Else
            DataFileAssign(nfile, "Distribution", "Uniform", False, False)
          End If
          If le.LoadType = LoadElement.LoadTypeEnum.ForceOrDisplacement Then
            ' Displacement entries carry no Mx/My/Mz values.
            If le.Displacement = False Then
              DataFileAssign(nfile, "Mx", ConvertToString(CoeffMass * Math.Abs(le.X / 980.7!)), False, False)
              DataFileAssign(nfile, "My", ConvertToString(CoeffMass * Math.Abs(le.Y / 980.7!)), False, False)
              DataFileAssign(nfile, "Mz", ConvertToString(CoeffMass * Math.Abs(le.Z / 980.7!)), False, False)
            End If
          End If
          DataFileAssign(nfile, "Reference", "Global", False, False)
          DataFileBracketClose(nfile)

        End If

      Next
      If different_displacements Then
        If this_displacement Then
          str = Language.GetFromDictionary("DataFile", "DataFile_Msg189")

        Else
          str = Language.GetFromDictionary("DataFile", "DataFile_Msg190")
        End If
        Dim str1 As String = Language.GetFromDictionary("DataFile", "DataFile_Msg191") & " " & p.ForceLoad.Name & " " & Language.GetFromDictionary("DataFile", "DataFile_Msg192") & " """ & str & """ " & Language.GetFromDictionary("DataFile", "DataFile_Msg193")
        ShowMessage.ShowMsg(str1, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
      End If
    End If

  End Sub

  ''' <summary>
  ''' Writes the Modes block: one Add header with the modal settings, an AddMass line for each
  ''' weighted load source, then an AddModelJoint entry for every model point of each seismic or
  ''' dynamic AUStatic.
  ''' </summary>
  Private Sub ModesBlock(ByVal nfile As StreamWriter, ByVal model As Model, ByVal exec As Boolean)
    If model.PartialExecution = Model.PartialExecutionType.Geometry Then Exit Sub
    DataFileStartBlock(nfile, "Modes")
    DataFileBracketOpen(nfile, "Add")
    DataFileAssign(nfile, "ID", Trim(model.Elements.AUModal.Name), False, False)

    ' With no initial analysis the state is written as "0"; otherwise its force analysis name is
    ' used and the initial analysis is flagged ToBeExecuted on the model, a change that persists
    ' after writing.
    If model.Elements.AUModal.Initial Is Nothing Then
      DataFileAssign(nfile, "State", "0", False, False)
    Else
      DataFileAssign(nfile, "State", Trim(model.Elements.AUModal.Initial.ForceAnalysis.Name), False, False)
      model.Elements.AUModal.Initial.ToBeExecuted = True
    End If

    DataFileAssign(nfile, "Step", "-1", False, False)
    DataFileAssign(nfile, "NModes", model.Elements.AUModal.NumModes)
    DataFileAssign(nfile, "ncv", model.Elements.AUModal.ncv)
    DataFileAssign(nfile, "niter", model.Elements.AUModal.niter)
    DataFileAssign(nfile, "Toll", model.Elements.AUModal.Toll)
    If exec Then
      DataFileAssign(nfile, "Exec", "1", False, False)
    Else
      DataFileAssign(nfile, "Exec", "0", False, False)
    End If
    ' Self mass and explicit mass are always enabled and matrix export is always off.
    DataFileAssign(nfile, "SelfMass", "1", False, False)
    DataFileAssign(nfile, "ExplicitMass", "1", False, False)
    DataFileAssign(nfile, "ExportMatrices", "OFF", False, False)
    If model.Elements.AUModal.UseSubspace Then
      DataFileAssign(nfile, "UseSubspace", "1", False, False)
    Else
      DataFileAssign(nfile, "UseSubspace", "0", False, False)
    End If

    DataFileBracketClose(nfile)

    Dim I As Integer
    ' Mass sources come from LoadFromAUS's force analysis when it is set, else from the modal's
    ' own list; entries that are Nothing, have no load, or have a zero multiplier are skipped.
    If model.Elements.AUModal.LoadFromAUS Is Nothing Then
      For i = 0 To model.Elements.AUModal.Loads.GetUpperBound(0)
        If Not model.Elements.AUModal.Loads(i) Is Nothing AndAlso Not model.Elements.AUModal.Loads(i).load Is Nothing AndAlso model.Elements.AUModal.Loads(i).mult <> 0.0! Then
          DataFileBracketOpen(nfile, "AddMass")
          DataFileAssign(nfile, "Load", model.Elements.AUModal.Loads(i).load.Name, False, False)
          DataFileAssign(nfile, "Mult", model.Elements.AUModal.Loads(i).mult)
          DataFileBracketClose(nfile)
        End If
      Next
    Else
      For i = 0 To model.Elements.AUModal.LoadFromAUS.ForceAnalysis.Loads.GetUpperBound(0)
        If Not model.Elements.AUModal.LoadFromAUS.ForceAnalysis.Loads(i) Is Nothing AndAlso Not model.Elements.AUModal.LoadFromAUS.ForceAnalysis.Loads(i).load Is Nothing AndAlso model.Elements.AUModal.LoadFromAUS.ForceAnalysis.Loads(i).mult <> 0.0! Then
          DataFileBracketOpen(nfile, "AddMass")
          DataFileAssign(nfile, "Load", model.Elements.AUModal.LoadFromAUS.ForceAnalysis.Loads(i).load.Name, False, False)
          DataFileAssign(nfile, "Mult", model.Elements.AUModal.LoadFromAUS.ForceAnalysis.Loads(i).mult)
          DataFileBracketClose(nfile)
        End If
      Next
    End If


    ' The highest aggregate ID is the offset for wall-based group numbers, e.g. with a maximum of
    ' 4 a joint on wall 3 gets group 7.
    Dim maxcbaggregateid As Integer = 0
    For Each cba As CBAggregate In model.Elements.CBAggregates
      If cba.ID > maxcbaggregateid Then maxcbaggregateid = cba.ID
    Next


    ' Model joints are numbered from 1, consecutively across all analyses, not restarting per
    ' analysis.
    Dim RigidLinkIndex As Integer = 1
    Dim toBeCalculated As Boolean
    Dim ToBeCalculated_store As Boolean
    For Each p As AUStatic In model.Elements.AUStatics
      If p.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic Then
        toBeCalculated = False
        ' Default model points are regenerated when there are none or any of them has no element,
        ' because the loop below reads mpj.Element for every point.
        If p.ModelPoints Is Nothing OrElse p.ModelPoints.Count = 0 Then
          toBeCalculated = True
        Else
          For Each mpj As AnalysisModelJoint In p.ModelPoints
            If mpj.Element Is Nothing Then
              toBeCalculated = True
            End If

          Next

        End If
        If toBeCalculated Then
          ' ToBeExecuted is set True only for the call and then restored, so the ToBeExecuted
          ' condition passed to SetDefaultModelPoints is met without changing the stored flag.
          ToBeCalculated_store = p.ToBeExecuted
          p.ToBeExecuted = True
          p.SetDefaultModelPoints(Analysis.SetIfEnum.ToBeExecuted, False)
          p.ToBeExecuted = ToBeCalculated_store
        End If

        ' The With block only supplies PushFromControlPoint and Direction from the force analysis.
        With p.ForceAnalysis
          'Included also push analysys control point displacement
          For Each mpj As AnalysisModelJoint In p.ModelPoints
            DataFileBracketOpen(nfile, "AddModelJoint")
            DataFileAssign(nfile, "ID_J", RigidLinkIndex.ToString, False, False)
            If mpj.Element.Type = ElementType.SimpleBody Then
              DataFileAssign(nfile, "Elem_J", ConvertToString(CType(mpj.Element, SimpleBody).CBody.Id), False, False)
            Else
              DataFileAssign(nfile, "Elem_J", ConvertToString(mpj.Element.Id), False, False)
            End If
            Select Case mpj.Element.Type
              Case ElementType.Panel
                DataFileAssign(nfile, "ElemType_J", "Panel", False, False)
              Case ElementType.Quad
                DataFileAssign(nfile, "ElemType_J", "Quad", False, False)
              Case ElementType.Vertex
                DataFileAssign(nfile, "ElemType_J", "Vertex", False, False)
              Case ElementType.SimpleBody, ElementType.Body, ElementType.CompoundBody
                DataFileAssign(nfile, "ElemType_J", "Body", False, False)
              Case ElementType.Frame
                DataFileAssign(nfile, "ElemType_J", "Frame", False, False)
              Case Else
                Error 200
            End Select
            ' Node indices are written 1-based: NodeIndex 0 is written as 1.
            DataFileAssign(nfile, "ElemJoint_J", ConvertToString(mpj.NodeIndex + 1), False, False)
            DataFileAssign(nfile, "DirX_J", ConvertToString(mpj.Direction.x), False, False)
            DataFileAssign(nfile, "DirY_J", ConvertToString(mpj.Direction.y), False, False)
            DataFileAssign(nfile, "DirZ_J", ConvertToString(mpj.Direction.z), False, False)
            Dim cbaggid As Integer = 0
            ' A compound body gets its aggregate ID as group only when the aggregate holds more
            ' than one body; simple bodies and single-body or missing aggregates get group 0.
            If mpj.Element.Type = ElementType.CompoundBody Then
              If CType(mpj.Element, CompoundBody).CBAggregate IsNot Nothing Then
                If CType(mpj.Element, CompoundBody).CBAggregate.CBodies.Count() > 1 Then
                  cbaggid = CType(mpj.Element, CompoundBody).CBAggregate.ID
                Else
                  cbaggid = 0

                End If
              Else
                cbaggid = 0
              End If
            ElseIf mpj.Element.Type = ElementType.Body Or mpj.Element.Type = ElementType.Panel Or mpj.Element.Type = ElementType.Frame Or mpj.Element.Type = ElementType.Quad Or mpj.Element.Type = ElementType.Vertex Then
              ' Wall Id 0 is mapped per level: the index of the last level whose height is within
              ' 5 of the joint's Z is added, so with a maximum aggregate ID of 4 and level index 1
              ' the group is 0 + 4 + 1 + 1 = 6.
              If mpj.Element.Wall.Id = 0 Then
                'floor slab
                Dim wall_recalLevelIndex As Integer = 0
                For i = 0 To model.Levels.Count - 1
                  If Math.Abs(mpj.GetZ - model.Levels.TDBFloorLevelCollection(i).Level) < 5 Then
                    wall_recalLevelIndex = i
                  End If
                Next
                cbaggid = mpj.Element.Wall.Id + maxcbaggregateid + 1 + wall_recalLevelIndex
              Else
                cbaggid = mpj.Element.Wall.Id + maxcbaggregateid
              End If
            End If
            DataFileAssign(nfile, "Group", ConvertToString(cbaggid), False, False)

            If .PushFromControlPoint Is Nothing Then
              DataFileAssign(nfile, "ControlDisp", "0", False, False)
            Else
              ' ControlDisp is 1 only when a push control point exists and the joint direction is
              ' parallel to the analysis direction within a tolerance of 0.1.
              If mpj.Direction.IsParallel(.Direction, 0.1!) Then
                DataFileAssign(nfile, "ControlDisp", "1", False, False)
              Else
                DataFileAssign(nfile, "ControlDisp", "0", False, False)
              End If

            End If
            ' These two values tie each written joint back to its analysis Index and its own joint
            ' ID.
            DataFileAssign(nfile, "ID_PushAnalisys", p.Index.ToString, False, False)
            DataFileAssign(nfile, "ID_PushAnalisysModelJoint", mpj.ID.ToString, False, False)
            DataFileBracketClose(nfile)
            RigidLinkIndex += 1
          Next
        End With
      End If
    Next

  End Sub

  ''' <summary>
  ''' Writes every plain static analysis without execution, then each AUStatic force analysis that
  ''' is needed, followed where applicable by its displacement analysis.
  ''' </summary>
  Private Sub StaticBlock(ByVal nfile As StreamWriter, ByVal model As Model)
    Dim an As Analysis
    If model.PartialExecution = Model.PartialExecutionType.Geometry Then Exit Sub

    Dim doExecute As Boolean

    ' The same first flag is passed to every write_static_analysis call in both loops.
    Dim first As Boolean = True
    For Each an In model.Elements.Analyses
      If an.type = AnalysisType.StaticAnalysis Then
        write_static_analysis(CType(an, StaticAnalysis), nfile, Nothing, False, model, first)
      End If
    Next

    For Each p As AUStatic In model.Elements.AUStatics
      If p.ForceAnalysis IsNot Nothing Then
        ' A force analysis is written when it is itself to be executed or when it starts another
        ' AUStatic or the modal analysis that is to be executed.
        If p.ForceAnalysis.ToBeExecuted OrElse model.Elements.AUStatics.IsStarterForSomeToBeExecuted(p) OrElse model.Elements.AUModal.IsStarterForSomeToBeExecuted(p) Then

          ' Only non-seismic analyses are executed, and not when already in the executed state;
          ' seismic or dynamic ones are written without execution.
          If p.AUAnalysisType = Analysis.AUAnalysisTypeEnum.NotSeismic Then
            doExecute = True
          Else
            doExecute = False
          End If
          If p.CurrentState = Analysis.anExec Then
            doExecute = False
          End If
          write_static_analysis(p.ForceAnalysis, nfile, p, doExecute, model, first)
          If p.DisplacementAnalysis IsNot Nothing Then
            ' The displacement analysis is written only when its control point type is not None,
            ' and always without execution.
            If p.DisplacementAnalysis.PushFromControlPoint.Type <> ChosenPoint.ChosenPointType.None Then
              write_static_analysis(p.DisplacementAnalysis, nfile, p, False, model, first)
            End If
          End If
        End If
      End If
    Next
  End Sub

End Module
