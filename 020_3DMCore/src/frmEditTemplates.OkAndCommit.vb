Partial Public Class frmEditTemplates

    ''' <summary>
    ''' Index of the element kinds in ToolStripDropDownButton1's drop-down, kept in
    ''' ModelUISettings.LastElementTemplate to reopen the editor on the last kind used.
    ''' </summary>
    Public Enum EnumGeometriesForUI
        PanelTemplate = 0
        RCWallTemplate = 1
        FrameTemplate = 2
        FloorTemplate = 3
        Constraints = 4
    End Enum

    ''' <summary>
    ''' Accepts the edits of the working copies that the detail windows made for this editor's
    ''' purpose and writes them to the model; closing then asks nothing (UserCancel is cleared).
    ''' </summary>
    Private Sub OkAndClose()
        UserCancel = False
        Select Case Purpose
            Case PurposeType.Elements
                CommitFormats(Repository.bkPanelTemplate, model.Elements.PanelTemplates)
                CommitFormats(Repository.bkRCWallTemplate, model.Elements.RCWallTemplates)
                CommitFormats(Repository.bkFrameTemplate, model.Elements.FrameTemplates)
                CommitFormats(Repository.bkFoundationTemplate, model.Elements.FoundationTemplates)
                CommitFormats(Repository.bkFloorTemplate, model.Elements.FloorTemplates)
                CommitFormats(Repository.bkNLinkTemplate, model.Elements.NLinkTemplates)
            Case PurposeType.FULaws
                CommitFormats(Repository.bkFULinearTemplate, model.Elements.FULinears)
                CommitFormats(Repository.bkFUElastoPlasticTemplate, model.Elements.FUElastoPlastics)
                CommitFormats(Repository.bkMRLinearTemplate, model.Elements.MRLinears)
                CommitFormats(Repository.bkMRElastoPlasticTemplate, model.Elements.MRElastoPlastics)
            Case PurposeType.FloorSections
                CommitFormats(Repository.bkFloorSectionTemplate, model.Elements.FloorSections)
            Case PurposeType.MasonryMaterials
                CommitFormats(RepMaterials.bkMasonryMaterialTemplate, model.Elements.MasonryMaterials)
            Case PurposeType.FrameMaterials
                CommitFormats(RepMaterials.bkHLEMaterialTemplate, model.Elements.HLEMaterials)
                CommitFormats(RepMaterials.bkSteelMaterialTemplate, model.Elements.SteelMaterials)
                CommitFormats(RepMaterials.bkConcreteMaterialTemplate, model.Elements.ConcreteMaterials)
            Case PurposeType.Sections
                CommitFormats(RepSections.bkSectionTemplate, model.Elements.FrameSections)
            Case PurposeType.CAM
                CommitFormats(RepCAM.bkCAMStripesTemplate, model.Elements.CAMStripes)
            Case PurposeType.Fiber
                CommitFormats(RepFiber.bkFiberReinforceTemplate, model.Elements.Fibers)
            Case PurposeType.TerrainThrusts
                CommitFormats(RepTerrainThrust.bkTerrainThrusts, model.Elements.TerrainThrustTemplates)
            Case PurposeType.ThirdParty
                CommitFormats(bkThirdPartyFormats, ThirdPartyFormats)
        End Select
    End Sub

    ''' <summary>
    ''' Each model template is linked to its working copy through Copy (CopyFrom links both), and
    ''' deleting a copy clears the link. So a template with no copy left is removed, the others take
    ''' their copy's values in place, so that the elements using them keep the same object, and a
    ''' copy with no template behind it is a new template and is added.
    ''' </summary>
    Private Sub CommitFormats(ByVal work As PastableFormatCollection, ByVal target As PastableFormatCollection)
        If work Is Nothing OrElse target Is Nothing Then Exit Sub
        For i As Integer = target.Count - 1 To 0 Step -1
            Dim original As PastableFormat = target(i)
            If original.Copy Is Nothing Then
                target.Remove(i)
            Else
                original.CopyFrom(original.Copy)
            End If
        Next
        For Each w As PastableFormat In work
            If w.Copy Is Nothing Then target.Add(w)
        Next
    End Sub

    ''' <summary>
    ''' The copy button's copy: the values of the working copy src, as a new template. CopyFrom also
    ''' links the two (each one's Copy), which would leave the new template looking like the working
    ''' copy of a model template (OkAndClose adds only unlinked ones) and src linked away from its
    ''' own model template: both links are put back.
    ''' </summary>
    Private Shared Sub CopyAsNew(ByVal created As PastableFormat, ByVal src As PastableFormat)
        Dim srcLink As PastableFormat = src.Copy
        created.CopyFrom(src)
        created.Copy = Nothing
        src.Copy = srcLink
    End Sub

End Class
