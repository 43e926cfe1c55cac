' Event handlers of the template-details form that move values between controls and the template
' being edited, which is held in CurrentFormat and cast to the type each panel edits: a ground
' motion, a floor template, a frame, a foundation, a masonry wall or a floor section. Ground
' motion values come from a text file or the DataGridView4 grid, where the first column holds
' times derived from DT. Pickers that return Nothing start a create-new flow: they ask for a name,
' add the new object to model.Elements, open its editor and then re-prepare the picker. The
' SuspendFloorSectionEvents and SuspendFoundationEvents flags make the guarded handlers return at
' once, so controls can change without writing back. The UpdateModelBlockFor* methods enable or
' disable input controls according to model.BlockLevel.
Imports System.Math
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports ThemeManagementUI.ShowMessage
Imports ThemeManagementUI.Show
Imports lang3dm


Partial Public Class frmDetailsOnElementTemplates

  Inherits ThemeManagementUI.FormBase


#Region "Function Group"

  ''' <summary>
  ''' Commits each pending edit at once instead of waiting for the user to leave the cell, so the
  ''' cell value is up to date while still in the cell, and FunctionDataChanged records that the
  ''' function table differs from what was loaded.
  ''' </summary>
  Private Sub DataGridView4_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView4.CurrentCellDirtyStateChanged
    If DataGridView4.IsCurrentCellDirty Then
      DataGridView4.CommitEdit(DataGridViewDataErrorContexts.Commit)
      FunctionDataChanged = True
    End If
  End Sub

  Private Sub DataGridView4_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles DataGridView4.RowsAdded

    ' Fills the time column of the added row as (RowCount - 1) * DT, which is the last row's index
    ' times the step. For example, with DT = 0.01 and a row added that makes RowCount 5, the row
    ' gets 0.04. Nothing is written when no template is selected.
    If Not CurrentFormat Is Nothing Then DataGridView4.Item(0, e.RowIndex).Value = (DataGridView4.RowCount - 1) * CType(CurrentFormat, GroundMotion).DT

  End Sub

  ''' <summary>
  ''' Rewrites every time in column 0 as index * DT after the step changes, so times stay evenly
  ''' spaced from zero.
  ''' </summary>
  Private Sub FunctionDTUpdated()
    If Not CurrentFormat Is Nothing Then
      Dim dt As Single
      dt = CType(CurrentFormat, GroundMotion).DT
      ' Stops at RowCount - 2, so the last grid row is left unchanged. When users may add rows,
      ' that row is the grid's empty new-row entry. With DT = 0.02 and 4 rows, rows 0 to 2 get 0,
      ' 0.02 and 0.04.
      For i As Integer = 0 To DataGridView4.RowCount - 2
        DataGridView4.Item(0, i).Value = dt * i
      Next
    End If
  End Sub

#End Region


#Region "Latest Changes"


#Region "Floor Changes"

  ''' <summary>
  ''' Shared by three radio buttons, and it runs for both the button being unchecked and the one
  ''' being checked, so one switch calls it twice. Only the checked button's branch sets the
  ''' behaviour.
  ''' </summary>
  Private Sub RadioButton5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                        Handles RadioButton5.CheckedChanged, _
                                                RadioButton6.CheckedChanged, _
                                                RadioButton29.CheckedChanged


    ' Sets the parent form's Modified flag to whatever model.Keeper.IsUsedCopy returns for the
    ' current template, before the behaviour is changed.
    ParentFormEditTemplates.Modified = model.Keeper.IsUsedCopy(CurrentFormat, False, False, "")
    If RadioButton5.Checked Then CType(CurrentFormat, FloorTemplate).StructuralBehaviour = FloorTemplate.StructuralType.Rigid
    If RadioButton6.Checked Then CType(CurrentFormat, FloorTemplate).StructuralBehaviour = FloorTemplate.StructuralType.LoadArea
    If RadioButton29.Checked Then CType(CurrentFormat, FloorTemplate).StructuralBehaviour = FloorTemplate.StructuralType.Plate
    ' Marks the template so later processing knows its structural behaviour changed.
    CurrentFormat.IsToUpdate = True

  End Sub


#End Region

#Region "Frame Sections"

#Region "Frame Behaviour"

  Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click

    OpenFunctionDialog.ShowDialog()

  End Sub


  Private Sub OpenFunctionDialog_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFunctionDialog.FileOk
    LoadFunction(OpenFunctionDialog.FileName)
  End Sub

  ''' <summary>
  ''' Reads the file in two passes over file number 1. The first pass only counts lines so that the
  ''' NumericList can be created with that count. The second pass converts each line with ValSingle
  ''' and appends it. A file of three lines gives three values, and an empty file gives an empty
  ''' list.
  ''' </summary>
  Private Sub LoadFunction(ByVal filename As String)

    'Apro le sezioni di dati in lettura
    FileOpen(1, filename, OpenMode.Input)

    Dim count As Integer
    Dim linea As String

    ' The line read here is thrown away; only the count is kept.
    While Not EOF(1)
      linea = LineInput(1)
      count = count + 1
    End While
    FileClose(1)
  
    ' Replaces the ground motion's Values outright, so values loaded before are dropped, not
    ' merged.
    CType(CurrentFormat, GroundMotion).Values = New BaseLyr.NumericList(count, False)
    FileOpen(1, filename, OpenMode.Input)
    
    ' The file is reopened because the first pass has already read it to the end.
    While Not EOF(1)
      linea = LineInput(1)
      CType(CurrentFormat, GroundMotion).Values.Add(BaseLyr.UtilBase.ValSingle(linea))
      
    End While
    FileClose(1)

    ' Redisplays the ground motion so the controls show the new values, then tells the user the
    ' read is complete.
    tShowDetails(CType(CurrentFormat, GroundMotion))
    CustomBoxMsgs("frmDetailsOnElementTemplates_readfilecomplete", MsgBoxStyle.Information, "3DMacro")

  End Sub


#End Region

#Region "Frame Type"

  Private Sub ComboBox2_SelectedIndexChanged_Rap(ByVal sender As System.Object, ByVal e As System.EventArgs)
    'If the elements where already used inside the model (can be also copied
    'by the original component templates) they should be copied before being
    'upgraded.
    Dim new_element As FrameTemplate.FrameTypeEnum
    Dim old_element As FrameTemplate.FrameTypeEnum

    If ComboBox2.SelectedIndex = 2 Or ComboBox2.SelectedIndex = 3 Then
      If Not model.UserInfo.MixedStructuresAddOn Then
        CustomBoxMsgs("frmDetailsOnElementTemplates_notdisponibrcwall3", MsgBoxStyle.Information, "3DMacro")
        ComboBox2.SelectedIndex = 0
      End If
    End If

    If CurrentFormat.IsUsed Then

      old_element = DirectCast(CurrentFormat, FrameTemplate).FrameType
      Select Case ComboBox2.SelectedIndex
        Case 0
          new_element = FrameTemplate.FrameTypeEnum.Tie
        Case 1
          new_element = FrameTemplate.FrameTypeEnum.Column
        Case 2
          new_element = FrameTemplate.FrameTypeEnum.Beam3D
        Case Else
          new_element = FrameTemplate.FrameTypeEnum.Beam3D
      End Select

      'Prompt to change frame behaviour
      If (old_element = FrameTemplate.FrameTypeEnum.Beam2D Or old_element = FrameTemplate.FrameTypeEnum.Beam3D Or old_element = FrameTemplate.FrameTypeEnum.Tie) And new_element = FrameTemplate.FrameTypeEnum.Column Then
        If CustomBoxMsgs("frmDetailsOnElementTemplates_changeframebehavior1", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "3DMacro") = MsgBoxResult.No Then
          ComboBox2.SelectedIndex = old_element
          Return
        End If
      ElseIf (new_element = FrameTemplate.FrameTypeEnum.Beam2D Or new_element = FrameTemplate.FrameTypeEnum.Tie) And old_element = FrameTemplate.FrameTypeEnum.Column Then
        If CustomBoxMsgs("frmDetailsOnElementTemplates_changeframebehavior2", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "3DMacro") = MsgBoxResult.No Then
          ComboBox2.SelectedIndex = old_element
          Return
        End If
      End If
    End If

    DirectCast(CurrentFormat, FrameTemplate).SetFrameType(ComboBox2.SelectedIndex)
    ShowDetails(CurrentFormat)
    Return


  End Sub
#End Region

#End Region


#End Region


#Region "Frame Changes"


  ''' <summary>
  ''' Changes the frame type chosen in ComboBox2. If the template is already used in the model, the
  ''' user must confirm a change between a column and a beam or tie, and answering No restores the
  ''' old choice.
  ''' </summary>
  Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
    'If the elements where already used inside the model (can be also copied
    'by the original component templates) they should be copied before being
    'upgraded.
    Dim new_element As FrameTemplate.FrameTypeEnum
    Dim old_element As FrameTemplate.FrameTypeEnum

    ' Choices 2 and 3 need the mixed-structures add-on. Without it the combo is reset to 0, which
    ' raises this event again and runs the whole handler for index 0. This call then goes on with
    ' index 0 as well.
    If ComboBox2.SelectedIndex = 2 Or ComboBox2.SelectedIndex = 3 Then
      If Not model.UserInfo.MixedStructuresAddOn Then
        CustomBoxMsgs("frmDetailsOnElementTemplates_notdisponibrcwall3", MsgBoxStyle.Information, "3DMacro")
        ComboBox2.SelectedIndex = 0
      End If
    End If

    If CurrentFormat.IsUsed Then

      old_element = DirectCast(CurrentFormat, FrameTemplate).FrameType
      ' The combo index is taken directly as a FrameTypeEnum value, so the order of the combo
      ' items must match the enum's numbering.
      new_element = ComboBox2.SelectedIndex

      ' Going from Beam2D, Beam3D or Tie to Column asks with message changeframebehavior1. Going
      ' from Column to Beam2D or Tie asks with changeframebehavior2. Other pairs, such as Column
      ' to Beam3D, change without a prompt.
      If (old_element = FrameTemplate.FrameTypeEnum.Beam2D Or old_element = FrameTemplate.FrameTypeEnum.Beam3D Or old_element = FrameTemplate.FrameTypeEnum.Tie) And new_element = FrameTemplate.FrameTypeEnum.Column Then
        If CustomBoxMsgs("frmDetailsOnElementTemplates_changeframebehavior1", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "3DMacro") = MsgBoxResult.No Then
          ' Putting the old type back as the index raises this handler again with old and new
          ' equal, so no prompt appears and SetFrameType re-applies the old type. The outer call
          ' then returns before reaching SetFrameType itself.
          ComboBox2.SelectedIndex = old_element
          Return
        End If
      ElseIf (new_element = FrameTemplate.FrameTypeEnum.Beam2D Or new_element = FrameTemplate.FrameTypeEnum.Tie) And old_element = FrameTemplate.FrameTypeEnum.Column Then
        If CustomBoxMsgs("frmDetailsOnElementTemplates_changeframebehavior2", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "3DMacro") = MsgBoxResult.No Then
          ComboBox2.SelectedIndex = old_element
          Return
        End If
      End If
    End If
    ' Runs for unused templates and for confirmed changes, and then redraws the whole details
    ' panel for the new type.
    DirectCast(CurrentFormat, FrameTemplate).SetFrameType(ComboBox2.SelectedIndex)
    ShowDetails(CurrentFormat)
  End Sub

#End Region


#Region "Floor section"

  Private Sub UnitsControl58_ValueChanged() Handles UnitsControl58.ValueChanged
    CType(CurrentFormat, FloorTemplate).OwnWeight = UnitsControl58.GetValue(0)
  End Sub

  ''' <summary>
  ''' Manual own weight: the flag is cleared and UnitsControl58 is made editable, so the user's
  ''' value is stored through UnitsControl58_ValueChanged.
  ''' </summary>
  Private Sub RadioButton9_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton9.CheckedChanged
    If RadioButton9.Checked Then
      CType(CurrentFormat, FloorTemplate).OwnWeightAuto = False
      UnitsControl58.SetReadOnly(False, False)
    End If
  End Sub

  ''' <summary>
  ''' Automatic own weight takes SWA from the floor section selected in CFormatInput3 and locks
  ''' UnitsControl58 against editing.
  ''' </summary>
  Private Sub RadioButton10_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton10.CheckedChanged
    If RadioButton10.Checked Then
      CType(CurrentFormat, FloorTemplate).OwnWeightAuto = True
      UnitsControl58.Assign(CType(CFormatInput3.Current, FloorSection).SWA, True, 6)
      UnitsControl58.SetReadOnly(True, False)
    End If
  End Sub

  ''' <summary>
  ''' Opens the section editor on the result of Section.Copy. When it closes, the description boxes,
  ''' rebar text, picker and picture are all refreshed from the template's own Section. The refresh
  ''' is skipped if PrepareSections returns False.
  ''' </summary>
  Private Sub Button64_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button64.Click

    Dim frmNew As New frmEditTemplates
    FormatRepositories.ctorRepSections()
    If frmNew.PrepareSections(model, FormatRepositories, model.UI.UISettings) Then
      ' Lets pending window messages run before the editor is filled and shown.
      Application.DoEvents()

      frmNew.ShowFormats(CType(CurrentFormat, FrameTemplate).Section.Copy)
      frmNew.CurrentFormat = CType(CurrentFormat, FrameTemplate).Section.Copy
      frmNew.ShowDetails(False)
      frmNew.DataGridView2.AllowUserToAddRows = False
      frmNew.ShowDialog(Me)
      ' Description kinds 0, 1 and 2 go to TextBox13, TextBox14 and TextBox16, and the rebars go
      ' into RichTextBox1.
      TextBox13.Text = CType(CurrentFormat, FrameTemplate).Section.GetDescription(0, False, "", "", True)
      TextBox14.Text = CType(CurrentFormat, FrameTemplate).Section.GetDescription(1, False, "", "", True)
      CType(CurrentFormat, FrameTemplate).Section.RebarsDescription(RichTextBox1, "")
      TextBox16.Text = CType(CurrentFormat, FrameTemplate).Section.GetDescription(2, False, "", "", True)
      CFormatInput5.SetFormat(CType(CurrentFormat, FrameTemplate).Section, False)
      PictureBox4.Invalidate()
    End If

  End Sub


#End Region

  ''' <summary>
  ''' Draws the frame section in dark gray, or fills the box with gray when the template has no
  ''' section. PictureBox1 does the same with SectionNode.
  ''' </summary>
  Private Sub PictureBox4_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox4.Paint
    If Not CType(CurrentFormat, FrameTemplate).Section Is Nothing Then
      CType(CurrentFormat, FrameTemplate).Section.Draw(e.Graphics, PictureBox4, Drawing.Color.DarkGray)
    Else
      e.Graphics.Clear(Drawing.Color.Gray)
    End If
  End Sub


  Private Sub PictureBox1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
    If Not CType(CurrentFormat, FrameTemplate).SectionNode Is Nothing Then
      CType(CurrentFormat, FrameTemplate).SectionNode.Draw(e.Graphics, PictureBox1, Drawing.Color.DarkGray)
    Else
      e.Graphics.Clear(Drawing.Color.Gray)
    End If
  End Sub

#Region "Foundation Changes"

  Private Sub PictureBox2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox2.Paint

    ' Only a foundation element with line shape has a section to draw. Every other foundation type
    ' or shape, and a line element without a section, gets a plain gray box.
    If CType(CurrentFormat, FoundationTemplate).FoundationType = FoundationTemplate.FoundationTypeEnum.FoundationElement _
        AndAlso CType(CurrentFormat, FoundationTemplate).FoundationShape = FoundationTemplate.FoundationShapeEnum.Line Then
      If Not CType(CurrentFormat, FoundationTemplate).Section Is Nothing Then
        CType(CurrentFormat, FoundationTemplate).Section.Draw(e.Graphics, PictureBox2, Drawing.Color.DarkGray)
      Else
        e.Graphics.Clear(Drawing.Color.Gray)
      End If
    Else
      e.Graphics.Clear(Drawing.Color.Gray)
    End If

  End Sub

#End Region

#Region "Panel sections"

  ''' <summary>
  ''' A Nothing selection in CFormatInput11 means the user asked for a new masonry material.
  ''' Otherwise the chosen material is assigned. In both cases the Bradetix panel, the picture, the
  ''' colour and the previews are then updated to match.
  ''' </summary>
  Private Sub CFormatInput11_ValueChanged() Handles CFormatInput11.ValueChanged
    If CFormatInput11.GetFormat Is Nothing Then
      Dim newname As String
      newname = InputBox(Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg058"), "3DMacro", Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg059"))
      'no empty command, empty cancel
      If newname = "" Then
        tShowDetails(CType(CurrentFormat, MasonryWallTemplate))
        Return
      End If
      ' The new material is added to the model's masonry materials and assigned to the template
      ' before its editor opens, so the editor opened by Prepare works on this template's
      ' material.
      Dim m As New MasonryMaterial(newname, model, False)
      model.Elements.MasonryMaterials.Add(m)
      CType(CurrentFormat, MasonryWallTemplate).MasonryMaterial = m
      Dim f As New frmMasonryMaterial
      f.Prepare(model, FormatRepositories, CType(CurrentFormat, MasonryWallTemplate))
      f.ShowDialog()
      f.Dispose()
      ' Re-prepares the picker with the new material as its item and forbids an empty choice from
      ' then on.
      CFormatInput11.PrepareFIL(model, formatType.MasonryMaterial, m, Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg060"))
      CFormatInput11.SetAllowNothing(False)
      tShowDetails(CType(CurrentFormat, MasonryWallTemplate))
    Else
      CType(CurrentFormat, MasonryWallTemplate).MasonryMaterial = CFormatInput11.GetFormat
    End If

    ' A material without Bradetix shows Panel1 and hides Panel2. A material with Bradetix does the
    ' reverse and lists that typology's element types in ComboBox5.
    If CType(CFormatInput11.GetFormat, MasonryMaterial).Bradetix Is Nothing Then

      SplitContainer10.Panel1Collapsed = False
      SplitContainer10.Panel2Collapsed = True
    Else

      SplitContainer10.Panel1Collapsed = True
      SplitContainer10.Panel2Collapsed = False
      ComboBox5.Items.Clear()
      ' The list comes from the current regulation, picked by the material's Bradetix.Index.
      For Each ipet As BradetixElementTypology In model.Regulations.RegulationCollection(model.CurrentRegulation).BradetixTypologies.BradetixTypologyCollection(CType(CFormatInput11.GetFormat, MasonryMaterial).Bradetix.Index).Elements
        ComboBox5.Items.Add(ipet)
      Next

      ' Throws if the selected Bradetix typology has no elements, because index 0 must exist.
      ComboBox5.SelectedIndex = 0
      CPictureChoice2.Prepare(CType(ComboBox5.SelectedItem, BradetixElementTypology).Brief, CType(ComboBox5.SelectedItem, BradetixElementTypology).Image, _
        CType(ComboBox5.SelectedItem, BradetixElementTypology).txWidth, CType(ComboBox5.SelectedItem, BradetixElementTypology).txHeight)

    End If

    ' Must run after ComboBox5 is filled above, because the Bradetix branch of SetMasonryTypeImage
    ' reads from it.
    SetMasonryTypeImage()

    ' The wall template takes its material's colour, and the parent form's UpdateColor and both
    ' pictures are refreshed so the change shows at once.
    CType(CurrentFormat, MasonryWallTemplate).my_color = CType(CurrentFormat, MasonryWallTemplate).MasonryMaterial.my_color
    ParentFormEditTemplates.UpdateColor()
    PictureBox4.Invalidate()
    PictureBox1.Invalidate()

  End Sub

  ''' <summary>
  '''  setta immagine e descrizione del masonry type
  ''' </summary>
  ''' 
  Private Sub SetMasonryTypeImage()
    ' Picture and label sources in priority order: user texture, then a new material's own image,
    ' then an empty picture when there is no typology, then the typology. An Bradetix material
    ' afterwards overrides whichever of these was set.
    If Not CType(CurrentFormat, MasonryWallTemplate).MasonryMaterial.UserTexture Is Nothing Then
      CPictureChoice2.Prepare("", CType(CurrentFormat, MasonryWallTemplate).MasonryMaterial.UserTexture.Image, _
            CType(CurrentFormat, MasonryWallTemplate).MasonryMaterial.UserTexture.Width, _
            CType(CurrentFormat, MasonryWallTemplate).MasonryMaterial.UserTexture.Height)
      ' Even when a user texture supplies the picture, the label still comes from the typology, or
      ' from the dictionary text Msg061 if there is none.
      If CType(CurrentFormat, MasonryWallTemplate).MasonryMaterial.Typology Is Nothing Then
        Label19.Text = Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg061")
      Else
        Label19.Text = CType(CurrentFormat, MasonryWallTemplate).MasonryMaterial.Typology.Description
      End If
    ElseIf CType(CurrentFormat, MasonryWallTemplate).MasonryMaterial.NewMaterial Then
      CPictureChoice2.Prepare("", CType(CurrentFormat, MasonryWallTemplate).MasonryMaterial.Image, _
            CType(CurrentFormat, MasonryWallTemplate).MasonryMaterial.ImageW, _
            CType(CurrentFormat, MasonryWallTemplate).MasonryMaterial.ImageH)
      Label19.Text = CType(CurrentFormat, MasonryWallTemplate).MasonryMaterial.Description
    ElseIf CType(CurrentFormat, MasonryWallTemplate).MasonryMaterial.Typology Is Nothing Then
      CPictureChoice2.Prepare("", Nothing, 1, 1)
      Label19.Text = Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg062")
    Else
      CPictureChoice2.Prepare("", CType(CurrentFormat, MasonryWallTemplate).MasonryMaterial.Typology.Image, _
            CType(CurrentFormat, MasonryWallTemplate).MasonryMaterial.Typology.txWidth, _
            CType(CurrentFormat, MasonryWallTemplate).MasonryMaterial.Typology.txHeight)
      Label19.Text = CType(CurrentFormat, MasonryWallTemplate).MasonryMaterial.Typology.Description
    End If
    If Not CType(CurrentFormat, MasonryWallTemplate).MasonryMaterial.Bradetix Is Nothing Then
      ' Reads ComboBox5 at BradetixElementIndex, so the combo must already hold the element
      ' typologies of this material's Bradetix and the index must be in range.
      ' CFormatInput11_ValueChanged fills the combo before calling here.
      Dim tmp_element As BradetixElementTypology = ComboBox5.Items(CType(CurrentFormat, MasonryWallTemplate).BradetixElementIndex)
      CPictureChoice2.Prepare(tmp_element.Brief, tmp_element.Image, _
        tmp_element.txWidth, tmp_element.txHeight)
      Label19.Text = CType(CurrentFormat, MasonryWallTemplate).MasonryMaterial.Bradetix.Description
    End If
  End Sub


  Private Sub PictureBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Dim f As New frmMasonryMaterial
    f.Prepare(model, FormatRepositories, CType(CurrentFormat, MasonryWallTemplate))
    f.ShowDialog()
    f.Dispose()
    tShowDetails(CType(CurrentFormat, MasonryWallTemplate))
  End Sub

#End Region

#Region "Linear Elastic"

#Region "Floor Section"

#Region "Equivalent floor parameters"

#Region "units"

  ''' <summary>
  ''' Each floor-section handler from here follows the same pattern: it returns while
  ''' SuspendFloorSectionEvents is set or no section is loaded, stores one input in the
  ''' FloorSection, refreshes SWA, recomputes, and shows the equivalent parameters.
  ''' </summary>
  Private Sub UnitsControl63_ValueChanged() Handles UnitsControl63.ValueChanged
    If SuspendFloorSectionEvents Then Return
    If CurrentFormat Is Nothing Then Return
    CType(CurrentFormat, FloorSection).LaCe_hc = UnitsControl63.GetValue(0)
    ' SWA is reset from SelfWeightArea after each input change and before UpdateParameters, so the
    ' stored value follows the new input.
    CType(CurrentFormat, FloorSection).SWA = CType(CurrentFormat, FloorSection).SelfWeightArea
    CType(CurrentFormat, FloorSection).UpdateParameters()
    ShowFloorSectionEquivalentParameters(CurrentFormat)
  End Sub

  Private Sub UnitsControl64_ValueChanged() Handles UnitsControl64.ValueChanged
    If SuspendFloorSectionEvents Then Return
    If CurrentFormat Is Nothing Then Return
    CType(CurrentFormat, FloorSection).LaCe_hs = UnitsControl64.GetValue(0)
    CType(CurrentFormat, FloorSection).SWA = CType(CurrentFormat, FloorSection).SelfWeightArea
    CType(CurrentFormat, FloorSection).UpdateParameters()
    ShowFloorSectionEquivalentParameters(CurrentFormat)
  End Sub

  Private Sub UnitsControl65_ValueChanged() Handles UnitsControl65.ValueChanged
    If SuspendFloorSectionEvents Then Return
    If CurrentFormat Is Nothing Then Return
    CType(CurrentFormat, FloorSection).LaCe_lt = UnitsControl65.GetValue(0)
    CType(CurrentFormat, FloorSection).SWA = CType(CurrentFormat, FloorSection).SelfWeightArea
    CType(CurrentFormat, FloorSection).UpdateParameters()
    ShowFloorSectionEquivalentParameters(CurrentFormat)
  End Sub

  Private Sub UnitsControl66_ValueChanged() Handles UnitsControl66.ValueChanged
    If SuspendFloorSectionEvents Then Return
    If CurrentFormat Is Nothing Then Return
    CType(CurrentFormat, FloorSection).LaCe_it = UnitsControl66.GetValue(0)
    CType(CurrentFormat, FloorSection).SWA = CType(CurrentFormat, FloorSection).SelfWeightArea
    CType(CurrentFormat, FloorSection).UpdateParameters()
    ShowFloorSectionEquivalentParameters(CurrentFormat)
  End Sub

  Private Sub UnitsControl68_ValueChanged() Handles UnitsControl68.ValueChanged
    If SuspendFloorSectionEvents Then Return
    If CurrentFormat Is Nothing Then Return
    CType(CurrentFormat, FloorSection).LaCe_pignatte = UnitsControl68.GetValue(0)
    CType(CurrentFormat, FloorSection).SWA = CType(CurrentFormat, FloorSection).SelfWeightArea
    CType(CurrentFormat, FloorSection).UpdateParameters()
    ShowFloorSectionEquivalentParameters(CurrentFormat)
  End Sub

#End Region

#Region "Material"

#Region "Lajer Cement"

  Private Sub CFormatInput14_ValueChanged() Handles CFormatInput14.ValueChanged
    If SuspendFloorSectionEvents Then Return
    If CurrentFormat Is Nothing Then Return
    CType(CurrentFormat, FloorSection).LaCe_matCls = CFormatInput14.GetFormat
    CType(CurrentFormat, FloorSection).SWA = CType(CurrentFormat, FloorSection).SelfWeightArea
    CType(CurrentFormat, FloorSection).UpdateParameters()
    ShowFloorSectionEquivalentParameters(CurrentFormat)
  End Sub


#End Region

#Region "Solaio"

  Private Sub CFormatInput15_ValueChanged() Handles CFormatInput15.ValueChanged
    If SuspendFloorSectionEvents Then Return
    If CurrentFormat Is Nothing Then Return
    CType(CurrentFormat, FloorSection).SoPi_matSol = CFormatInput15.GetFormat
    CType(CurrentFormat, FloorSection).SWA = CType(CurrentFormat, FloorSection).SelfWeightArea
    CType(CurrentFormat, FloorSection).UpdateParameters()
    ShowFloorSectionEquivalentParameters(CurrentFormat)
  End Sub


#End Region

#Region "Tavolato"

  Private Sub CFormatInput16_ValueChanged() Handles CFormatInput16.ValueChanged
    If SuspendFloorSectionEvents Then Return
    If CurrentFormat Is Nothing Then Return
    CType(CurrentFormat, FloorSection).Tavo_matTavo = CFormatInput16.GetFormat
    CType(CurrentFormat, FloorSection).SWA = CType(CurrentFormat, FloorSection).SelfWeightArea
    CType(CurrentFormat, FloorSection).UpdateParameters()
    ShowFloorSectionEquivalentParameters(CurrentFormat)
  End Sub

#End Region

#End Region

  ''' <summary>
  ''' Recomputes the floor section and writes Ex, s_eq, Ey, G and ni into UnitsControl74 to 78.
  ''' Nothing happens without a current section.
  ''' </summary>
  Private Sub UpdateFloorSectionParameters()
    If CurrentFormat Is Nothing Then Return
    CType(CurrentFormat, FloorSection).UpdateParameters()
    UnitsControl74.Assign(CType(CurrentFormat, FloorSection).Ex, True, 6)
    UnitsControl75.Assign(CType(CurrentFormat, FloorSection).s_eq, True, 6)
    UnitsControl76.Assign(CType(CurrentFormat, FloorSection).Ey, True, 6)
    UnitsControl77.Assign(CType(CurrentFormat, FloorSection).G, True, 6)
    UnitsControl78.Assign(CType(CurrentFormat, FloorSection).ni, True, 6)
  End Sub


#End Region

  ''' <summary>
  ''' Shows the chosen floor section's SWA in UnitsControl58 and makes that section the floor
  ''' template's section.
  ''' </summary>
  Private Sub CFormatInput3_ValueChanged() Handles CFormatInput3.ValueChanged

    UnitsControl58.Assign(CType(CFormatInput3.Current, FloorSection).SWA, True, 6)
    CType(CurrentFormat, FloorTemplate).Section = CFormatInput3.Current

  End Sub


#Region "Block property"

  ''' <summary>
  ''' Each UpdateModelBlockFor* method enables its controls only when model.BlockLevel is None, and
  ''' any other block level disables them. The model is only read here.
  ''' </summary>
  Public Sub UpdateModelBlockForPanelTemplate(ByRef m As Model)
    If m.BlockLevel = Model.BlockLevels.None Then
      Me.CFormatInput11.Enabled = True
      Me.UnitsControlThickness.Enabled = True
    Else
      Me.CFormatInput11.Enabled = False
      Me.UnitsControlThickness.Enabled = False
    End If
  End Sub

  Public Sub UpdateModelBlockForRCWallTemplate(ByRef m As Model)
    If m.BlockLevel = Model.BlockLevels.None Then
      Me.CFormatInput18.Enabled = True
      Me.CFormatInput19.Enabled = True
      Me.UnitsControl7.Enabled = True
      Me.UnitsControl6.Enabled = True
      Me.UnitsControl59.Enabled = True
      Me.ReinforcementInput1.Enabled = True
      Me.ReinforcementInput2.Enabled = True

    Else
      Me.CFormatInput18.Enabled = False
      Me.CFormatInput19.Enabled = False
      Me.UnitsControl7.Enabled = False
      Me.UnitsControl6.Enabled = False
      Me.UnitsControl59.Enabled = False
      Me.ReinforcementInput1.Enabled = False
      Me.ReinforcementInput2.Enabled = False
    End If
  End Sub

  Public Sub UpdateModelBlockForFloorTemplate(ByRef m As Model)
    If m.BlockLevel = Model.BlockLevels.None Then
      Me.Panel6.Enabled = True
    Else
      Me.Panel6.Enabled = False
    End If
  End Sub


  Public Sub UpdateModelBlockForFrameTemplate(ByRef m As Model)
    If m.BlockLevel = Model.BlockLevels.None Then
      Me.CFormatInput5.Enabled = True
      Me.CFormatInput1.Enabled = True
      Me.ComboBox2.Enabled = True
      Me.LinkLabel2.Enabled = True
      Me.LinkLabel3.Enabled = True
    Else
      Me.CFormatInput5.Enabled = False
      Me.CFormatInput1.Enabled = False
      Me.ComboBox2.Enabled = False
      Me.LinkLabel2.Enabled = False
      Me.LinkLabel3.Enabled = False
    End If
  End Sub

  Public Sub UpdateModelBlockForFoundationTemplate(ByRef m As Model)
    If m.BlockLevel = Model.BlockLevels.None Then
      Me.Panel3.Enabled = True
    Else
      Me.Panel3.Enabled = False
    End If
  End Sub

  Public Sub UpdateModelBlockForNLinkTemplate(ByRef m As Model)
    If m.BlockLevel = Model.BlockLevels.None Then
      Me.Panel10.Enabled = True
    Else
      Me.Panel10.Enabled = False
    End If
  End Sub

  Public Sub UpdateModelBlockForFULinear(ByRef m As Model)
    If m.BlockLevel = Model.BlockLevels.None Then
      Me.Panel11.Enabled = True
      Me.Panel13.Enabled = True
    Else
      Me.Panel11.Enabled = False
      Me.Panel13.Enabled = False
    End If
  End Sub

  Public Sub UpdateModelBlockForFUElastoPlastic(ByRef m As Model)
    If m.BlockLevel = Model.BlockLevels.None Then
      Me.Panel12.Enabled = True
      Me.Panel14.Enabled = True
    Else
      Me.Panel12.Enabled = False
      Me.Panel14.Enabled = False
    End If
  End Sub

  Public Sub UpdateModelBlockForFloorSections(ByRef m As Model)

    If m.BlockLevel = Model.BlockLevels.None Then
      ' SuspendFloorSectionEvents is held while Panel17 is enabled, so any ValueChanged raised
      ' meanwhile is ignored by the guarded floor-section handlers and does not write into the
      ' section.
      SuspendFloorSectionEvents = True
      Me.Panel17.Enabled = True
      SuspendFloorSectionEvents = False
    Else
      Me.Panel17.Enabled = False
    End If

  End Sub

  Public Sub UpdateModelBlockForGroundMotions(ByRef m As Model)
    'block property
    If m.BlockLevel = Model.BlockLevels.None Then

    End If

  End Sub

  ''' <summary>
  ''' Sets the display units of the floor-section controls. With no units chosen in
  ''' SimpleUnitsControl5, each control gets its own fixed set. Otherwise all ten take the chosen
  ''' set. The section is then shown again so its values appear in the new units.
  ''' </summary>
  Private Sub SimpleUnitsControl5_UnitsClick(ByVal NewUnits As BaseLyr.UnitSet) Handles SimpleUnitsControl5.UnitsClick

    If SimpleUnitsControl5.CurrentUnits Is Nothing Then

      ' Fixed sets: N-cm-s for the inputs 63 to 66 and for 75, kN-m-s for 67 and 68, and N-mm-s
      ' for 74, 76 and 77.
      Dim x_N As BaseLyr.UnitSet = model.UnitSets.Find("N", "mm", "s")
      Dim x_N_cm As BaseLyr.UnitSet = model.UnitSets.Find("N", "cm", "s")
      Dim x_kN_m As BaseLyr.UnitSet = model.UnitSets.Find("kN", "m", "s")

      UnitsControl63.SetUnits(x_N_cm)
      UnitsControl64.SetUnits(x_N_cm)
      UnitsControl65.SetUnits(x_N_cm)
      UnitsControl66.SetUnits(x_N_cm)
      UnitsControl67.SetUnits(x_kN_m)
      UnitsControl68.SetUnits(x_kN_m)
      UnitsControl74.SetUnits(x_N)
      UnitsControl76.SetUnits(x_N)
      UnitsControl77.SetUnits(x_N)
      UnitsControl75.SetUnits(x_N_cm)

    Else

      UnitsControl63.SetUnits(SimpleUnitsControl5.CurrentUnits)
      UnitsControl64.SetUnits(SimpleUnitsControl5.CurrentUnits)
      UnitsControl65.SetUnits(SimpleUnitsControl5.CurrentUnits)
      UnitsControl66.SetUnits(SimpleUnitsControl5.CurrentUnits)
      UnitsControl67.SetUnits(SimpleUnitsControl5.CurrentUnits)
      UnitsControl68.SetUnits(SimpleUnitsControl5.CurrentUnits)
      UnitsControl74.SetUnits(SimpleUnitsControl5.CurrentUnits)
      UnitsControl76.SetUnits(SimpleUnitsControl5.CurrentUnits)
      UnitsControl77.SetUnits(SimpleUnitsControl5.CurrentUnits)
      UnitsControl75.SetUnits(SimpleUnitsControl5.CurrentUnits)

    End If

    ' Redisplaying with no current section is skipped.
    If Not CurrentFormat Is Nothing Then
      tShowDetails(CType(CurrentFormat, FloorSection))
    End If

  End Sub

#End Region

#Region "Foundation"

#Region "Linear Spring"

  ''' <summary>
  ''' Works like the masonry-material picker, but for the foundation's frame section. A Nothing
  ''' selection creates a named Section, adds it to the model's frame sections and edits it in
  ''' frmFrameSection. The handler returns while SuspendFoundationEvents is set.
  ''' </summary>
  Private Sub CFormatInput17_ValueChanged() Handles CFormatInput17.ValueChanged
    If SuspendFoundationEvents Then Return
    If CFormatInput17.GetFormat Is Nothing Then
      Dim newname As String
      newname = InputBox(Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg067"), "3DMacro", Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg068"))
      'no empty command, empty cancel
      If newname = "" Then
        tShowDetails(CType(CurrentFormat, FoundationTemplate))
        Return
      End If
      ' An empty name (also what InputBox returns on cancel) only redisplays the template and
      ' returns, so PictureBox2 is not repainted on that path.
      Dim Sec As Section = New Section(newname, model, "", "", False)
      model.Elements.FrameSections.Add(Sec)
      CType(CurrentFormat, FoundationTemplate).Section = Sec
      Dim f As New frmFrameSection
      f.Prepare(model, FormatRepositories, CType(CurrentFormat, FoundationTemplate))
      f.ShowDialog()
      f.Dispose()
      CFormatInput17.PrepareFIL(model, formatType.FrameSection, Sec, Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg069"))
      CFormatInput17.SetAllowNothing(False)
      tShowDetails(CType(CurrentFormat, FoundationTemplate))
    Else
      ' Both branches redisplay the foundation template, and the section preview is then
      ' repainted.
      CType(CurrentFormat, FoundationTemplate).Section = CFormatInput17.GetFormat
      tShowDetails(CType(CurrentFormat, FoundationTemplate))
    End If

    PictureBox2.Invalidate()
  End Sub

#End Region

#Region "Rigid restraint"

  ''' <summary>
  ''' Stores the soil stiffness from UnitsControl80 unless foundation events are suspended.
  ''' </summary>
  Private Sub UnitsControl80_ValueChanged() Handles UnitsControl80.ValueChanged
    If SuspendFoundationEvents Then Return
    CType(CurrentFormat, FoundationTemplate).SoilK = UnitsControl80.GetValue(0)
  End Sub

  ''' <summary>
  ''' Raised both when RadioButton30 becomes checked and when it becomes unchecked. Collapsing
  ''' Panel1 and PrepareRigidRestraint run in both cases, but only the checked case disables the
  ''' groups and sets the rigid-restraint type.
  ''' </summary>
  Private Sub RadioButton30_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton30.CheckedChanged
    If SuspendFoundationEvents Then Return
    Me.SplitContainer3.Panel1Collapsed = True
    PrepareRigidRestraint()
    If RadioButton30.Checked Then
      GroupBox23Enabled(False)
      Me.GroupBox12.Enabled = False
      Me.GroupBox24.Enabled = False
      CType(CurrentFormat, FoundationTemplate).FoundationType = FoundationTemplate.FoundationTypeEnum.RigidRestraint
      PictureBox2.Invalidate()
    End If
  End Sub


#End Region


#End Region

#End Region

#End Region

End Class
