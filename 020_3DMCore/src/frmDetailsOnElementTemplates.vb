' Prepares the template-details form for one of several kinds of data (element templates,
' force/displacement and moment/rotation laws, floor sections, functions) picked by a
' CaseToPrepareType value. Prepare stores the model and repositories, resets the suspend flags and
' sets up the input controls for the chosen case: unit kind, validation rule and range, localized
' caption and a default entry taken from the first item of a model collection. For each template
' collection it handles, it fills a bk* field with fresh copies of every template. After the
' case-specific work, every call sets SuspendValuesReading to True, runs InitDictionary and
' applies the custom color theme when one is active.
Imports System.ComponentModel
Imports ThemeManagementUI
Partial Public Class frmDetailsOnElementTemplates : Inherits ThemeManagementUI.FormBase

#Region "Declarations of variables"

    ''' <summary>
    ''' Model passed to Prepare; each input control in Prepare is prepared against it, and every
    ''' template snapshot copy is constructed with it.
    ''' </summary>
    Public model As Model
    ''' <summary>
    ''' Public suspend flags. Prepare sets all of them except SuspendSectionNMEvents to False on
    ''' entry, so a value left over from a previous call does not carry into the new preparation.
    ''' </summary>
    Public SuspendUC13Events As Boolean
    ''' <summary>
    ''' Not reset on entry to Prepare; the FloorSections case sets it to True and nothing in the
    ''' shown code sets it back to False.
    ''' </summary>
    Public SuspendSectionNMEvents As Boolean
    Public SuspendComboEvents As Boolean
    ''' <summary>
    ''' Cleared on entry to Prepare but set to True again at the end of every call, whatever the
    ''' case, so it is True once Prepare returns.
    ''' </summary>
    Public SuspendValuesReading As Boolean
    Public SuspendSteelPurposeEvent As Boolean

    Public SuspendFoundationEvents As Boolean

    Public SuspendFloorSectionEvents As Boolean

    ''' <summary>
    ''' Created fresh each time the Elements case runs. The horizontal line goes from (-50, 85) to
    ''' (50, 85) and the vertical one from (-80, 50) to (-80, -50), in the coordinates given to
    ''' SetPoints.
    ''' </summary>
    Public RCWallDimensionLineH As SectionShapeDimensionLine
    Public RCWallDimensionLineV As SectionShapeDimensionLine


#End Region
#Region "Variables collections to store last copied object"

    ''' <summary>
    ''' Snapshot copies of the model's template collections, one collection per template kind.
    ''' Prepare fills only the fields that belong to the chosen case; the others keep whatever they
    ''' held before, or Nothing if they were never filled. Each call builds a new collection, so an
    ''' earlier snapshot is dropped rather than appended to.
    ''' </summary>
    Public bkPanelTemplate As PastableFormatCollection
    Public bkRCWallTemplate As PastableFormatCollection
    Public bkFrameTemplate As PastableFormatCollection
    Public bkFoundationTemplate As PastableFormatCollection
    ''' <summary>
    ''' Filled only by the FloorSections case, not by the Elements case that fills the other
    ''' element-template snapshots.
    ''' </summary>
    Public bkFloorSectionTemplate As PastableFormatCollection
    Public bkFloorTemplate As PastableFormatCollection
    Public bkNLinkTemplate As PastableFormatCollection
    Public bkFULinearTemplate As PastableFormatCollection
    Public bkFUElastoPlasticTemplate As PastableFormatCollection
    ''' <summary>
    ''' The moment/rotation laws use the same FULinear and FUElastoPlastic classes as the
    ''' force/displacement laws; their copies are built with True as the third constructor argument
    ''' instead of False.
    ''' </summary>
    Public bkMRLinearTemplate As PastableFormatCollection
    Public bkMRElastoPlasticTemplate As PastableFormatCollection
#End Region

#Region " Inputs from repositories"
    ''' <summary>
    ''' Repositories handed to Prepare and kept for the form's use.
    ''' </summary>
    Public FormatRepositories As FormatRepositories

#End Region

    ''' <summary>
    ''' When a custom theme is active, Prepare gives this label the theme's 16-pixel alert icon.
    ''' </summary>
    Friend WithEvents Label91 As System.Windows.Forms.Label
    ''' <summary>
    ''' Prepared in the Elements case as a length that may be zero, with a fixed literal caption
    ''' instead of a dictionary lookup.
    ''' </summary>
    Friend WithEvents UnitsControl37 As _3DMCore.UnitsControl
    ''' <summary>
    ''' Hidden whenever the Elements case runs.
    ''' </summary>
    Friend WithEvents GroupBox15 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Given the theme's 16-pixel info icon as its background image when a custom theme is active.
    ''' </summary>
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox

    ''' <summary>
    ''' Entry point that sets the form up before it is shown. Only the branch for CaseToPrepare
    ''' runs; a value that matches none of the four cases gets only the flag resets and the common
    ''' tail. Defaults are read from index 0 of several model collections, so the code relies on
    ''' those entries being present.
    ''' </summary>
    Public Sub Prepare(ByVal m As Model, ByVal reps As FormatRepositories, ByVal CaseToPrepare As CaseToPrepareType)

        ' Declared as the base PastableFormat so the one variable can hold each template type in
        ' turn during the copy loops.
        Dim NewV As PastableFormat
        model = m
        FormatRepositories = reps
        SuspendComboEvents = False
        SuspendUC13Events = False
        SuspendValuesReading = False
        SuspendSteelPurposeEvent = False
        SuspendFoundationEvents = False
        SuspendFloorSectionEvents = False

        ' The Functions case only makes a toolbar visible; the other three cases prepare controls
        ' and take snapshots.
        Select Case CaseToPrepare

            '''''''''''''''''''''''''''''''''''''''''''
            'ASSEGNA LE PROPRIETA DEGLI ELEMENTI
            '''''''''''''''''''''''''''''''''''''''''''

            Case CaseToPrepareType.Elements
                'Panels
                UnitsControlThickness.PrepareLen(model, UnitsControl.ValidationType.Positive, 0, 1, lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg001"), Nothing, Nothing)
                ' The masonry material input uses the model's first masonry material as its
                ' default, and SetAllowNothing(False) then stops it from being left empty.
                CFormatInput11.PrepareFIL(model, formatType.MasonryMaterial, model.Elements.MasonryMaterials.PastableFormatCollection(0), lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg002"))
                CFormatInput11.SetAllowNothing(False)
                ' Each panel template gets a new MasonryWallTemplate, built under the placeholder
                ' name "temp" and then filled with CopyFrom. The snapshot therefore holds separate
                ' objects, not references to the model's templates; with three panel templates in
                ' the model it ends up with three copies.
                bkPanelTemplate = New PastableFormatCollection
                For Each el As MasonryWallTemplate In model.Elements.PanelTemplates
                    NewV = New MasonryWallTemplate("temp", model, "", "", 0, False, False, False)
                    NewV.CopyFrom(el)
                    bkPanelTemplate.Add(NewV)
                Next
                ' FLOORS

                GroupBox15.Visible = False

                ' RC WALL
                CFormatInput19.PrepareFIL(model, formatType.ConcreteMaterial, model.Elements.ConcreteMaterials.PastableFormatCollection(0), lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg003"))
                CFormatInput19.SetAllowNothing(False)
                ' Filtered to materials for reinforcement, with the first steel material as
                ' default and an empty caption.
                CFormatInput18.PrepareCT(model, cFormatInput.catFilterType.MaterialsForReinforcement, model.Elements.SteelMaterials.PastableFormatCollection(0), "")
                CFormatInput18.SetAllowNothing(False)
                UnitsControl7.PrepareLen(model, UnitsControl.ValidationType.Positive, 0, 1, lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg004"), Nothing, Nothing)
                UnitsControl6.PrepareLen(model, UnitsControl.ValidationType.Positive, 0, 1, lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg005"), Nothing, Nothing)
                UnitsControl59.PrepareLen(model, UnitsControl.ValidationType.Positive, 0, 1, lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg006"), Nothing, Nothing)
                ' New dimension line objects replace any made by an earlier Elements preparation.
                RCWallDimensionLineH = New SectionShapeDimensionLine
                RCWallDimensionLineV = New SectionShapeDimensionLine
                RCWallDimensionLineH.SetPoints(-50, 85, 50, 85)
                RCWallDimensionLineV.SetPoints(-80, 50, -80, -50)
                ReinforcementInput1.Description = lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg007")
                ReinforcementInput2.Description = lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg008")
                bkRCWallTemplate = New PastableFormatCollection
                For Each el As RCWallTemplate In model.Elements.RCWallTemplates
                    NewV = New RCWallTemplate("temp", model, "", "")
                    NewV.CopyFrom(el)
                    bkRCWallTemplate.Add(NewV)
                Next


                ' Both frame section inputs start on the model's first frame section and may not
                ' be left empty.
                CFormatInput5.PrepareFIL(model, formatType.FrameSection, model.Elements.FrameSections.PastableFormatCollection(0), lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg009"))
                CFormatInput1.PrepareFIL(model, formatType.FrameSection, model.Elements.FrameSections.PastableFormatCollection(0), lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg010"))
                CFormatInput5.SetAllowNothing(False)
                CFormatInput1.SetAllowNothing(False)

                bkFrameTemplate = New PastableFormatCollection
                For Each el As FrameTemplate In model.Elements.FrameTemplates
                    NewV = New FrameTemplate("temp", model, "", "", False)
                    NewV.CopyFrom(el)
                    bkFrameTemplate.Add(NewV)
                Next

                'CONNECTION
                UnitsControl14.PreparePure(model, UnitsControl.ValidationType.Interval, 0, 1, "", "", Nothing, Nothing, Nothing, Nothing, False)
                UnitsControl15.PrepareLen(model, UnitsControl.ValidationType.Positive, 0, 1, "", Nothing, Nothing)
                UnitsControl9.PreparePure(model, UnitsControl.ValidationType.Interval, 0.1, 2, "", "", Nothing, Nothing, Nothing, Nothing, False)
                UnitsControl12.PrepareLen(model, UnitsControl.ValidationType.Interval, 0.1, 200, "", Nothing, Nothing)
                UnitsControl11.PreparePure(model, UnitsControl.ValidationType.Interval, 1, 3, "", "", Nothing, Nothing, Nothing, Nothing, False)
                ' The combo is cleared before its four localized items are added, so calling
                ' Prepare again does not duplicate them.
                ComboBox2.Items.Clear()
                ComboBox2.Items.Add(lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "ComboBox2_item1", "Text", "Controls"))
                ComboBox2.Items.Add(lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "ComboBox2_item2", "Text", "Controls"))
                ComboBox2.Items.Add(lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "ComboBox2_item3", "Text", "Controls"))
                ComboBox2.Items.Add(lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "ComboBox2_item4", "Text", "Controls"))

                'SPRING

                CFormatInput17.PrepareFIL(model, formatType.FrameSection, model.Elements.FrameSections.PastableFormatCollection(0), lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg011"))
                CFormatInput17.SetAllowNothing(False)
                UnitsControl80.PrepareForcePerVolume(model, UnitsControl.ValidationType.Positive, 0, 1, lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg012"), Nothing, Nothing)
                UnitsControl2.PrepareLen(model, UnitsControl.ValidationType.Positive, 0, 1, lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg013"), Nothing, Nothing)

                'FOUNDATION
                UnitsControl37.PrepareLen(model, UnitsControl.ValidationType.PositiveOrZero, 0, 1, "Larghezza della Fondazione", Nothing, Nothing)
                UnitsControl30.PrepareLen(model, UnitsControl.ValidationType.Positive, 0, 1, lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg014"), Nothing, Nothing)
                UnitsControl31.PrepareLen(model, UnitsControl.ValidationType.Positive, 0, 1, lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg015"), Nothing, Nothing)
                ' The six force-per-length inputs are all set to positive values with empty
                ' captions.
                UnitsControl13.PrepareForcePerLen(model, UnitsControl.ValidationType.Positive, 0, 1, "", Nothing, Nothing)
                UnitsControl16.PrepareForcePerLen(model, UnitsControl.ValidationType.Positive, 0, 1, "", Nothing, Nothing)
                UnitsControl17.PrepareForcePerLen(model, UnitsControl.ValidationType.Positive, 0, 1, "", Nothing, Nothing)
                UnitsControl27.PrepareForcePerLen(model, UnitsControl.ValidationType.Positive, 0, 1, "", Nothing, Nothing)
                UnitsControl28.PrepareForcePerLen(model, UnitsControl.ValidationType.Positive, 0, 1, "", Nothing, Nothing)
                UnitsControl29.PrepareForcePerLen(model, UnitsControl.ValidationType.Positive, 0, 1, "", Nothing, Nothing)

                ' Foundation template copies are built with the Line foundation shape before
                ' CopyFrom fills them in.
                bkFoundationTemplate = New PastableFormatCollection
                For Each el As FoundationTemplate In model.Elements.FoundationTemplates
                    NewV = New FoundationTemplate("temp", model, "", "", False, FoundationTemplate.FoundationShapeEnum.Line)
                    NewV.CopyFrom(el)
                    bkFoundationTemplate.Add(NewV)
                Next


                ' NLINK

                CFormatInput4.PrepareCT(model, cFormatInput.catFilterType.FULaws, 0, "")
                CFormatInput6.PrepareCT(model, cFormatInput.catFilterType.FULaws, 0, "")
                CFormatInput7.PrepareCT(model, cFormatInput.catFilterType.FULaws, 0, "")
                CFormatInput8.PrepareCT(model, cFormatInput.catFilterType.MRLaws, 0, "")
                CFormatInput9.PrepareCT(model, cFormatInput.catFilterType.MRLaws, 0, "")
                CFormatInput10.PrepareCT(model, cFormatInput.catFilterType.MRLaws, 0, "")
                bkNLinkTemplate = New PastableFormatCollection
                For Each el As NLinkTemplate In model.Elements.NLinkTemplates
                    NewV = New NLinkTemplate("temp", model, "", "")
                    NewV.CopyFrom(el)
                    bkNLinkTemplate.Add(NewV)
                Next


                ' FLOOR SECTIONS
                CFormatInput3.PrepareFIL(model, formatType.FloorSection, model.Elements.FloorSections.PastableFormatCollection(0), "")
                UnitsControl58.PrepareForcePerSurface(model, UnitsControl.ValidationType.PositiveOrZero, 0, 1, lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg016"), Nothing, Nothing)
                bkFloorTemplate = New PastableFormatCollection
                For Each el As FloorTemplate In model.Elements.FloorTemplates
                    NewV = New FloorTemplate("temp", model, "", "")
                    NewV.CopyFrom(el)
                    bkFloorTemplate.Add(NewV)
                Next

            ' Prepares the law editors and takes four snapshots: linear and elastoplastic
            ' force/displacement laws, then linear and elastoplastic moment/rotation laws.
            Case CaseToPrepareType.FULaws
                UnitsControl51.PrepareForcePerLen(model, UnitsControl.ValidationType.Positive, 0, 1, lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg017"), Nothing, Nothing)
                bkFULinearTemplate = New PastableFormatCollection
                For Each el As FULinear In model.Elements.FULinears
                    NewV = New FULinear("temp", model, False, "", "")
                    NewV.CopyFrom(el)
                    bkFULinearTemplate.Add(NewV)
                Next

                UnitsControl49.PrepareForcePerLen(model, UnitsControl.ValidationType.Positive, 0, 1, lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg018"), Nothing, Nothing)
                UnitsControl50.PrepareForce(model, UnitsControl.ValidationType.Positive, 0, 1, lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg019"), Nothing, Nothing)
                UnitsControl52.PrepareLen(model, UnitsControl.ValidationType.Positive, 0, 1, lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg020"), Nothing, Nothing)

                bkFUElastoPlasticTemplate = New PastableFormatCollection
                For Each el As FUElastoPlastic In model.Elements.FUElastoPlastics
                    NewV = New FUElastoPlastic("temp", model, False, "", "")
                    NewV.CopyFrom(el)
                    bkFUElastoPlasticTemplate.Add(NewV)
                Next

                UnitsControl54.PrepareRotationalStiffness(model, UnitsControl.ValidationType.Positive, 0, 1, lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg021"), Nothing, Nothing)
                bkMRLinearTemplate = New PastableFormatCollection
                ' MRLinears is looped with FULinear as the element type, matching the shared class
                ' used for both law families.
                For Each el As FULinear In model.Elements.MRLinears
                    NewV = New FULinear("temp", model, True, "", "")
                    NewV.CopyFrom(el)
                    bkMRLinearTemplate.Add(NewV)
                Next

                UnitsControl56.PrepareRotationalStiffness(model, UnitsControl.ValidationType.Positive, 0, 1, lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg022"), Nothing, Nothing)
                UnitsControl57.PrepareMoment(model, UnitsControl.ValidationType.Positive, 0, 1, lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg023"), Nothing, Nothing)
                UnitsControl55.PreparePure(model, UnitsControl.ValidationType.Positive, 0, 1, lang3dm.Language.GetFromDictionary("frmDetailsOnElementTemplates", "frmDetailsOnElementTemplates_Msg024"), "", Nothing, Nothing, Nothing, Nothing, False)
                bkMRElastoPlasticTemplate = New PastableFormatCollection
                For Each el As FUElastoPlastic In model.Elements.MRElastoPlastics
                    NewV = New FUElastoPlastic("temp", model, True, "", "")
                    NewV.CopyFrom(el)
                    bkMRElastoPlasticTemplate.Add(NewV)
                Next

            Case CaseToPrepareType.FloorSections
                ' The first floor section is the one shown in the editors below and whose material
                ' and section properties become the defaults of the format inputs.
                Dim Sct As FloorSection = model.Elements.FloorSections.PastableFormatCollection(0)

                ' Raised before the section controls are prepared and display values are written,
                ' and left True afterwards.
                SuspendSectionNMEvents = True
                UnitsControl63.PrepareLen(model, UnitsControl.ValidationType.Positive, 0, 1, "", Nothing, Nothing)
                UnitsControl65.PrepareLen(model, UnitsControl.ValidationType.PositiveOrZero, 0, 1, "", Nothing, Nothing)
                UnitsControl64.PrepareLen(model, UnitsControl.ValidationType.PositiveOrZero, 0, 1, "", Nothing, Nothing)
                UnitsControl66.PrepareLen(model, UnitsControl.ValidationType.PositiveOrZero, 0, 1, "", Nothing, Nothing)
                UnitsControl68.PrepareForcePerSurface(model, UnitsControl.ValidationType.PositiveOrZero, 0, 1, "", Nothing, Nothing)
                ' Every composite, HLE and frame-section input takes its default from a property
                ' of the same first floor section, cast with CType each time.
                CFormatInput14.PrepareCT(model, cFormatInput.catFilterType.MaterialsForComposite, CType(model.Elements.FloorSections.PastableFormatCollection(0), FloorSection).LaCe_matCls, "")
                UnitsControl90.PrepareLen(model, UnitsControl.ValidationType.Positive, 0, 1, "", Nothing, Nothing)
                CFormatInput15.PrepareCT(model, cFormatInput.catFilterType.MaterialsForComposite, CType(model.Elements.FloorSections.PastableFormatCollection(0), FloorSection).SoPi_matSol, "")
                UnitsControl93.PrepareLen(model, UnitsControl.ValidationType.Positive, 0, 1, "", Nothing, Nothing)
                UnitsControl95.PrepareLen(model, UnitsControl.ValidationType.PositiveOrZero, 0, 1, "", Nothing, Nothing)
                UnitsControl96.PrepareLen(model, UnitsControl.ValidationType.PositiveOrZero, 0, 1, "", Nothing, Nothing)
                UnitsControl97.PrepareLen(model, UnitsControl.ValidationType.PositiveOrZero, 0, 1, "", Nothing, Nothing)
                CFormatInput16.PrepareCT(model, cFormatInput.catFilterType.HLEMaterials, CType(model.Elements.FloorSections.PastableFormatCollection(0), FloorSection).Tavo_matTavo, "")
                UnitsControl99.PrepareLen(model, UnitsControl.ValidationType.Positive, 0, 1, "", Nothing, Nothing)
                UnitsControl101.PrepareLen(model, UnitsControl.ValidationType.PositiveOrZero, 0, 1, "", Nothing, Nothing)
                UnitsControl102.PrepareLen(model, UnitsControl.ValidationType.PositiveOrZero, 0, 1, "", Nothing, Nothing)
                UnitsControl103.PrepareLen(model, UnitsControl.ValidationType.PositiveOrZero, 0, 1, "", Nothing, Nothing)
                UnitsControl100.PrepareLen(model, UnitsControl.ValidationType.PositiveOrZero, 0, 1, "", Nothing, Nothing)
                CFormatInput22.PrepareCT(model, cFormatInput.catFilterType.MaterialsForComposite, CType(model.Elements.FloorSections.PastableFormatCollection(0), FloorSection).TaSo_matSol, "")
                CFormatInput25.PrepareCT(model, cFormatInput.catFilterType.HLEMaterials, CType(model.Elements.FloorSections.PastableFormatCollection(0), FloorSection).TaSo_matTavo, "")
                UnitsControl105.PrepareLen(model, UnitsControl.ValidationType.Positive, 0, 1, "", Nothing, Nothing)
                UnitsControl109.PrepareLen(model, UnitsControl.ValidationType.PositiveOrZero, 0, 1, "", Nothing, Nothing)
                UnitsControl106.PrepareForcePerSurface(model, UnitsControl.ValidationType.PositiveOrZero, 0, 1, "", Nothing, Nothing)
                CFormatInput23.PrepareCT(model, cFormatInput.catFilterType.MaterialsForComposite, CType(model.Elements.FloorSections.PastableFormatCollection(0), FloorSection).Tave_matSol, "")
                CFormatInput26.PrepareCT(model, cFormatInput.catFilterType.SectionsForFrames, CType(model.Elements.FloorSections.PastableFormatCollection(0), FloorSection).Tave_secPutr, "")
                UnitsControl111.PrepareLen(model, UnitsControl.ValidationType.Positive, 0, 1, "", Nothing, Nothing)
                UnitsControl113.PrepareLen(model, UnitsControl.ValidationType.PositiveOrZero, 0, 1, "", Nothing, Nothing)
                UnitsControl115.PrepareLen(model, UnitsControl.ValidationType.PositiveOrZero, 0, 1, "", Nothing, Nothing)
                UnitsControl87.PrepareForcePerSurface(model, UnitsControl.ValidationType.PositiveOrZero, 0, 1, "", Nothing, Nothing)
                CFormatInput27.PrepareCT(model, cFormatInput.catFilterType.MaterialsForComposite, CType(model.Elements.FloorSections.PastableFormatCollection(0), FloorSection).Volt_matSol, "")
                CFormatInput24.PrepareCT(model, cFormatInput.catFilterType.SectionsForFrames, CType(model.Elements.FloorSections.PastableFormatCollection(0), FloorSection).Volt_secPutr, "")

                ' Read-only unless TabControl4 is on index 6. The test runs before the tab is
                ' switched to Sct.Slab further down, so it reflects the tab selected before this
                ' call: if the tab was on 6 from an earlier use, these inputs stay editable even
                ' when the first section's Slab is another value.
                UnitsControl74.SetReadOnly(Not (Me.TabControl4.SelectedIndex = 6), False)
                UnitsControl76.SetReadOnly(Not (Me.TabControl4.SelectedIndex = 6), False)
                UnitsControl77.SetReadOnly(Not (Me.TabControl4.SelectedIndex = 6), False)
                UnitsControl78.SetReadOnly(Not (Me.TabControl4.SelectedIndex = 6), False)
                UnitsControl75.SetReadOnly(Not (Me.TabControl4.SelectedIndex = 6), False)
                UnitsControl67.SetReadOnly(Not (Me.TabControl4.SelectedIndex = 6), False)
                UnitsControl74.PrepareForcePerSurface(model, UnitsControl.ValidationType.Positive, 0, 1, "", Nothing, Nothing)
                UnitsControl76.PrepareForcePerSurface(model, UnitsControl.ValidationType.Positive, 0, 1, "", Nothing, Nothing)
                UnitsControl77.PrepareForcePerSurface(model, UnitsControl.ValidationType.Positive, 0, 1, "", Nothing, Nothing)
                ' Pure value checked against an open interval with bounds 0 and 0.5.
                UnitsControl78.PreparePure(model, UnitsControl.ValidationType.OpenInterval, 0, 0.5, "", "", Nothing, Nothing, Nothing, Nothing, False)
                UnitsControl75.PrepareLen(model, UnitsControl.ValidationType.Positive, 0, 1, "", Nothing, Nothing)

                UnitsControl67.PrepareForcePerSurface(model, UnitsControl.ValidationType.Positive, 0, 1, "", Nothing, Nothing)
                SimpleUnitsControl5.Prepare(model, Nothing, True)
                ' The loop has its own loop variable. After the loop, Sct still refers to the first
                ' floor section assigned above, and that is the section shown
                ' and used below.
                For Each fSct As FloorSection In model.Elements.FloorSections
                    ' Every floor section has SWA refreshed from SelfWeightArea and its parameters
                    ' recomputed. This happens before the display calls and before the snapshot,
                    ' so both see the updated values.
                    fSct.SWA = fSct.SelfWeightArea
                    fSct.UpdateParameters()
                Next

                ' The dimensional and equivalent parameters of the first section are written into
                ' the controls while SuspendSectionNMEvents is True.
                ShowFloorSectionDimensionalParameters(Sct)
                ShowFloorSectionEquivalentParameters(Sct)
                ' The section's Slab value is used directly as the tab index, so the tab page
                ' order has to match the Slab values.
                TabControl4.SelectedIndex = Sct.Slab
                bkFloorSectionTemplate = New PastableFormatCollection
                ' Snapshot copies are taken after UpdateParameters, so they hold the recomputed
                ' values rather than the ones stored before Prepare.
                For Each sec As FloorSection In model.Elements.FloorSections
                    NewV = New FloorSection("temp", model, "", "")
                    NewV.CopyFrom(sec)
                    bkFloorSectionTemplate.Add(NewV)
                Next

            Case CaseToPrepareType.Functions
                ' Only reveals this toolbar; no controls are prepared and no snapshot is taken.
                ToolStrip8.Visible = True
        End Select
        ' Set here, after the case work, and before InitDictionary and theming, so those steps run
        ' with value reading suspended.
        SuspendValuesReading = True 'qst è importante perche se is true allora c'è un comportamento diverso
        InitDictionary()
        ' The theme is applied to the whole form first. The three labels then get the theme
        ' foreground explicitly, the two reinforcement inputs are themed in separate calls, and
        ' the icons are set from the theme.
        If ColorManagement.ApplyCustomTheme Then
            Dim t = ColorManagement.Theme
            ColorManagement.ApplyThemeToControl(Me, False, False)
            Label33.ForeColor = t.Foreground
            Label34.ForeColor = t.Foreground
            Label35.ForeColor = t.Foreground
            ColorManagement.ApplyThemeToControl(ReinforcementInput1, False, False)
            ColorManagement.ApplyThemeToControl(ReinforcementInput2, False, False)
            Label91.Image = t.Alert_Icon_16
            PictureBox5.BackgroundImage = t.Info_Icon_16
        End If

    End Sub



End Class
