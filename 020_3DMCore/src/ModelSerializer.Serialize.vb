' Writes a whole model to an open file stream as a sequence of tagged binary blocks. The single
' Serialize method works in two phases. First it sets the Index, ModelIndex or WallIndex of every
' item in the model's collections to its current position, refreshes node-to-wall indices and, for
' Tdrive models, rebuilds associated IDs and the lists of traces that point at each region. Only
' then does it start writing: each block is opened by FileUtilities.BDataFileStartBlock with a tag
' and usually an item count, followed by each item's own Serialize output. The block order is
' fixed; some blocks are skipped when their collection is empty, others are always written with a
' count that may be 0, and the stream ends with an optional preview image, its length and an ASCII
' marker.
Imports BaseLyr
Imports dxi

Partial Public Class ModelSerializer
    Inherits ModelElementSpec
#Region "Serialization"
    ''' <summary>
    ''' Writes forward from the current position of nfile and neither closes nor rewinds it. The
    ''' renumbering steps change state on the model itself (indices, associated IDs and the order of
    ''' AUStatics), so calling this has effects beyond the file, and those changes are already made
    ''' before the first byte is written.
    ''' </summary>
    Public Sub Serialize(ByVal nfile As IO.FileStream)

        ' w is reused by the wall renumbering loop and by the later For Each loops over walls,
        ' which assign into this same variable.
        Dim i, j As Integer
        Dim w As Surface
        ' Each of these loops sets an item's Index to its position in its collection, so a list of
        ' three materials gets 0, 1, 2; an empty list never runs the body because the range is 0
        ' To -1. All renumbering finishes before the first block is written, so any index read
        ' while writing reflects the current order.
        If model.Elements IsNot Nothing Then
            For i = 0 To model.Elements.MasonryMaterials.Count - 1
                model.Elements.MasonryMaterials.PastableFormatCollection(i).Index = i
            Next
        End If

        If model.Elements IsNot Nothing Then
            For i = 0 To model.Elements.HLEMaterials.Count - 1
                model.Elements.HLEMaterials.PastableFormatCollection(i).Index = i
            Next
        End If

        If model.Elements IsNot Nothing Then
            For i = 0 To model.Elements.ConcreteMaterials.Count - 1
                model.Elements.ConcreteMaterials.PastableFormatCollection(i).Index = i
            Next
        End If

        If model.Elements IsNot Nothing Then
            For i = 0 To model.Elements.SteelMaterials.Count - 1
                model.Elements.SteelMaterials.PastableFormatCollection(i).Index = i
            Next
        End If

        If model.Elements IsNot Nothing Then
            For i = 0 To model.Elements.PanelTemplates.Count - 1
                model.Elements.PanelTemplates.PastableFormatCollection(i).Index = i
            Next
        End If

        If model.Elements IsNot Nothing Then
            For i = 0 To model.Elements.RCWallTemplates.Count - 1
                model.Elements.RCWallTemplates.PastableFormatCollection(i).Index = i
            Next
        End If
        If model.Elements IsNot Nothing Then
            For i = 0 To model.Elements.FrameTemplates.Count - 1
                model.Elements.FrameTemplates.PastableFormatCollection(i).Index = i
            Next
        End If
        If model.Elements IsNot Nothing Then
            For i = 0 To model.Elements.FoundationTemplates.Count - 1
                model.Elements.FoundationTemplates.PastableFormatCollection(i).Index = i
            Next
        End If

        If model.Elements IsNot Nothing Then
            For i = 0 To model.Elements.FloorTemplates.Count - 1
                model.Elements.FloorTemplates.PastableFormatCollection(i).Index = i
            Next
        End If

        If model.Elements IsNot Nothing Then
            For i = 0 To model.Elements.NLinkTemplates.Count - 1
                model.Elements.NLinkTemplates.PastableFormatCollection(i).Index = i
            Next
        End If

        If model.Elements IsNot Nothing Then
            For i = 0 To model.Elements.CAMStripes.Count - 1
                model.Elements.CAMStripes.PastableFormatCollection(i).Index = i
            Next
        End If
        If model.Elements IsNot Nothing Then
            For i = 0 To model.Elements.Fibers.Count - 1
                model.Elements.Fibers.PastableFormatCollection(i).Index = i
            Next
        End If

        If model.Elements IsNot Nothing Then
            ' Corner stones and computational corner stones are numbered separately, each list
            ' starting again at 0.
            For i = 0 To model.Elements.CornerStones.Count - 1
                model.Elements.CornerStones.CornerStoneCollection(i).Index = i
            Next
        End If
        If model.Elements IsNot Nothing Then
            For i = 0 To model.Elements.ComputationalCornerStones.Count - 1
                model.Elements.ComputationalCornerStones.CornerStoneCollection(i).Index = i
            Next
        End If

        If model.Elements IsNot Nothing Then
            ' Nodes store their position in ModelIndex rather than Index.
            For i = 0 To model.Elements.Nodes.Count - 1
                model.Elements.Nodes.NodeCollection(i).ModelIndex = i
            Next
        End If

        If model.Elements IsNot Nothing Then
            For i = 0 To model.Elements.CBAggregates.Count - 1
                model.Elements.CBAggregates.CBAggregateCollection(i).Index = i
            Next
        End If

        If model.Elements IsNot Nothing Then
            For i = 0 To model.Elements.FloorLoadAreas.Count - 1
                model.Elements.FloorLoadAreas.FLAreaCollection(i).Index = i
            Next
        End If

        If model.Elements IsNot Nothing Then
            For i = 0 To model.Elements.LoadSpans.Count - 1
                model.Elements.LoadSpans.LoadSpanCollection(i).Index = i
            Next
        End If
        If model.Elements IsNot Nothing Then
            For i = 0 To model.Elements.LoadPoints.Count - 1
                model.Elements.LoadPoints.LoadPointCollection(i).Index = i
            Next
        End If

        If model.Elements IsNot Nothing Then
            For i = 0 To model.Elements.TerrainThrustTemplates.Count - 1
                model.Elements.TerrainThrustTemplates.PastableFormatCollection(i).Index = i
            Next
        End If

        ' Wall numbering is hierarchical: the wall's ModelIndex is global, traces restart at 0 in
        ' every wall, and regions, geometry frames and mesh frames restart at 0 within their trace
        ' or frame. For example, two walls with two traces each give trace indices 0 and 1 in both
        ' walls, so a trace index alone does not identify a trace without its wall.
        If model.Elements IsNot Nothing Then
            For j = 0 To model.Elements.Walls.Count - 1
                w = model.Elements.Walls.WallCollection(j)
                ' This ModelIndex is read again later by the EvoNodeWallIndex refresh and as the
                ' value of the ComponentByWall and checker wall-index blocks.
                w.ModelIndex = j
                For i = 0 To w.Traces.Count - 1
                    w.Traces.TraceCollection(i).Index = i
                    For k = 0 To w.Traces.TraceCollection(i).Regions.Count - 1
                        w.Traces.TraceCollection(i).Regions.WBRegionCollection(k).Index = k
                    Next
                    ' Each geometry frame is numbered within its trace, then its mesh frames
                    ' within that frame using j1, which leaves the outer j, the wall position,
                    ' untouched.
                    For k = 0 To w.Traces.TraceCollection(i).GFrames.Count - 1
                        w.Traces.TraceCollection(i).GFrames.TDBGeometryFrameCollection(k).Index = k
                        For j1 = 0 To w.Traces.TraceCollection(i).GFrames.TDBGeometryFrameCollection(k).Mesh.Count - 1
                            w.Traces.TraceCollection(i).GFrames.TDBGeometryFrameCollection(k).Mesh.TDBMeshFrameCollection(j1).Index = j1
                        Next
                    Next
                Next

                ' These loops run once per wall, after the trace loop, so a wall with no
                ' traces also gets its panel, frame, body and point-load indices.
                For k = 0 To w.Elements.Panels.Count - 1
                    ' WallIndex is the position within this wall's own list, so an item with
                    ' WallIndex 0 can exist in every wall.
                    w.Elements.Panels.PanelCollection(k).WallIndex = k
                Next
                For k = 0 To w.Elements.Frames.Count - 1
                    w.Elements.Frames.FrameCollection(k).WallIndex = k
                Next

                For k = 0 To w.Elements.CBodies.Count - 1
                    w.Elements.CBodies.CompoundBodyCollection(k).WallIndex = k
                Next

                ' Point loads are numbered per wall, restarting at 0 for each wall.
                For k = 0 To w.PointLoads.Count - 1
                    w.PointLoads.TDBPointLoadCollection(k).Index = k
                Next
            Next
        End If
        ' Strips belong to the model rather than to Elements, so they have their own null test and
        ' are numbered even when Elements is Nothing.
        If model.Strips IsNot Nothing Then
            For i = 0 To model.Strips.Count - 1
                model.Strips.StripCollection(i).Index = i
            Next
        End If

        ' Section shapes, frame sections and floor sections are numbered like the materials above,
        ' each list from 0.
        If model.Elements IsNot Nothing Then
            For i = 0 To model.Elements.SectionShapes.Count - 1
                model.Elements.SectionShapes.SectionShapeCollection(i).Index = i
            Next
        End If
        If model.Elements IsNot Nothing Then
            For i = 0 To model.Elements.FrameSections.Count - 1
                model.Elements.FrameSections.PastableFormatCollection(i).Index = i
            Next
        End If
        If model.Elements IsNot Nothing Then
            For i = 0 To model.Elements.FloorSections.Count - 1
                model.Elements.FloorSections.PastableFormatCollection(i).Index = i
            Next
        End If
        ' This must run after the wall loop so the stored index follows the wall's new ModelIndex.
        ' Nodes with a negative index, or with no wall, keep their current value.
        If model.Elements IsNot Nothing Then
            For Each nd As Node In model.Elements.Nodes
                If nd.EvoNodeWallIndex >= 0 Then
                    If nd.EvoNodeWall IsNot Nothing Then
                        nd.EvoNodeWallIndex = nd.EvoNodeWall.ModelIndex
                    End If
                End If
            Next
        End If
        ' Each third-party model renumbers its own contents through ReindexObjects, before any
        ' third-party model is written further down.
        If model.ThirdPartyModels IsNot Nothing Then
            For Each tpm As ThirdPartyModel In model.ThirdPartyModels
                tpm.ReindexObjects()
            Next
        End If

        ' The If True wrapper always runs; only the Software test inside decides. The Tdrive
        ' branch walks model.Elements.Walls with no null test, so for Tdrive models Elements must
        ' be set.
        If True Then
            Dim assigned_associated_id As Integer = 0
            If model.Software = BaseMain.SoftwareEnum.Tdrive Then
                ' Every region, geometry frame and mesh link in every wall is reset before any is
                ' assigned, so the assignment pass starts from a fully reset set of objects
                ' instead of mixing old and new IDs across walls. The same assigned_associated_id
                ' variable, starting at 0, is handed to every AssignAssociatedID call in the
                ' second pass.
                For Each wl As Wall In model.Elements.Walls
                    For Each tr As Trace In wl.Traces
                        For Each r As TDBGeometryRegion In tr.Regions
                            r.ResetAssociatedID()
                        Next
                        For Each gf As TDBGeometryFrame In tr.GFrames
                            gf.ResetAssociatedID()
                        Next
                    Next
                    ' Mesh links belong to the wall rather than to a trace, so in both passes they
                    ' are handled after all of the wall's traces.
                    For Each ml As TDBMeshLink In wl.MeshLinks
                        ml.ResetAssociatedID()
                    Next
                Next
                For Each wl As Wall In model.Elements.Walls
                    For Each tr As Trace In wl.Traces
                        For Each r As TDBGeometryRegion In tr.Regions
                            r.AssignAssociatedID(assigned_associated_id)
                        Next
                        For Each gf As TDBGeometryFrame In tr.GFrames
                            gf.AssignAssociatedID(assigned_associated_id)
                        Next
                    Next
                    For Each ml As TDBMeshLink In wl.MeshLinks
                        ml.AssignAssociatedID(assigned_associated_id)
                    Next
                Next

                ' The trace-to-region back-references are rebuilt from scratch: this pass sets
                ' every region's destination list to Nothing, and the next pass recreates it only
                ' for regions some trace lists in OtherTracesRegions, so unreferenced regions stay
                ' Nothing.
                For Each wl As Wall In model.Elements.Walls
                    For Each tr As Trace In wl.Traces
                        For Each r As TDBGeometryRegion In tr.Regions
                            r.other_traces_destination_indices = Nothing
                        Next
                    Next
                Next

                For Each wl As Wall In model.Elements.Walls
                    For Each tr As Trace In wl.Traces
                        If tr.OtherTracesRegions IsNot Nothing Then
                            For Each r As TDBGeometryRegion In tr.OtherTracesRegions
                                If r.other_traces_destination_indices Is Nothing Then
                                    r.other_traces_destination_indices = New BaseLyr.IntegerCollection
                                End If
                                ' The stored value is the listing trace's Index, its position
                                ' within its own wall. Example: if trace 2 of one wall and trace 0
                                ' of a later wall both list region R, R ends with the list {2, 0}
                                ' in wall order; a trace that lists R twice adds its index twice.
                                r.other_traces_destination_indices.Add(tr.Index)
                            Next
                        End If
                    Next
                Next
            End If
        End If


        ' The opening block carries only a tag and no count; general data follows it directly with
        ' no block of its own.
        FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialTag)

        SerializeGeneralData(nfile)

        FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialViewOptions)
        ' View options are written unconditionally, so model.ViewOptions must be set.
        model.ViewOptions.Serialize(nfile)

        ' Saved views, guide lines and the next several lists are written only when non-empty;
        ' when skipped, no tag for them appears in the file at all.
        If model.SavedViews IsNot Nothing AndAlso model.SavedViews.Count > 0 Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialSavedViews, model.SavedViews.Count)
            For Each c As dxi.Camera In model.SavedViews
                c.Serialize(nfile)
            Next
        End If

        ' The current view is written whenever UI exists, reading model.UI.Camera without a
        ' further test.
        If model.UI IsNot Nothing Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialUICurrentView)
            model.UI.Camera.Serialize(nfile)
        End If

        If model.XGuideLines IsNot Nothing AndAlso model.XGuideLines.Count > 0 Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialXGuides, model.XGuideLines.Count)
            For Each gl As TDBGuideLine In model.XGuideLines
                gl.Serialize(nfile)
            Next
        End If

        If model.YGuideLines IsNot Nothing AndAlso model.YGuideLines.Count > 0 Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialYGuides, model.YGuideLines.Count)
            For Each gl As TDBGuideLine In model.YGuideLines
                gl.Serialize(nfile)
            Next
        End If

        If model.ShearChecksOptions IsNot Nothing Then
            ' These single-object settings blocks pass 0 as the count; ShearChecksOptions is
            ' written with its flag argument False.
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialShearChecksOptions, 0)
            model.ShearChecksOptions.Serialize(nfile, False)
        End If

        If model.WindSettings IsNot Nothing Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialWindSettings, 0)
            model.WindSettings.Serialize(nfile)
        End If

        ' Nodes and computational nodes are written as two separate blocks, each with its own tag
        ' and count.
        If Elements IsNot Nothing AndAlso Elements.Nodes.Count > 0 Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialNodes, Elements.Nodes.Count)
            For Each nd As Node In Elements.Nodes
                nd.Serialize(nfile)
            Next
        End If

        If Elements IsNot Nothing AndAlso Elements.ComputationalNodes.Count > 0 Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialComputationalNodes, Elements.ComputationalNodes.Count)
            For Each nd As Node In Elements.ComputationalNodes
                nd.Serialize(nfile)
            Next
        End If

        If Elements IsNot Nothing AndAlso Elements.LoadConditions.Count > 0 Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialLoads, Elements.LoadConditions.Count)
            For Each lc As LoadCondition In Elements.LoadConditions
                lc.Serialize(nfile)
            Next
        End If

        If Elements IsNot Nothing AndAlso Elements.FloorLoadAreas.Count > 0 Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialFloorLoadsSets, Elements.FloorLoadAreas.Count)
            For Each fla As FLArea In Elements.FloorLoadAreas
                fla.Serialize(nfile)
            Next
        End If

        If Elements IsNot Nothing AndAlso Elements.LoadSpans.Count > 0 Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialLoadSpan, Elements.LoadSpans.Count)
            For Each ls As LoadSpan In Elements.LoadSpans
                ls.Serialize(nfile)
            Next
        End If

        If Elements IsNot Nothing AndAlso Elements.LoadPoints.Count > 0 Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialLoadPoint, Elements.LoadPoints.Count)
            For Each ls As LoadPoint In Elements.LoadPoints
                ls.Serialize(nfile)
            Next
        End If

        If Elements IsNot Nothing AndAlso Elements.FULinears.Count > 0 Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialFULinear, Elements.FULinears.Count)
            For Each fl As FULinear In Elements.FULinears
                fl.Serialize(nfile)
            Next
        End If

        If Elements IsNot Nothing AndAlso Elements.FUElastoPlastics.Count > 0 Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialFUElastoPlastic, Elements.FUElastoPlastics.Count)
            For Each fel As FUElastoPlastic In Elements.FUElastoPlastics
                fel.Serialize(nfile)
            Next
        End If

        ' MRLinears and MRElastoPlastics are iterated as FULinear and FUElastoPlastic, the same
        ' item types as the FU lists above, but written under their own tags.
        If Elements IsNot Nothing AndAlso Elements.MRLinears.Count > 0 Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialMRLinear, Elements.MRLinears.Count)
            For Each fl As FULinear In Elements.MRLinears
                fl.Serialize(nfile)
            Next
        End If

        If Elements IsNot Nothing AndAlso Elements.MRElastoPlastics.Count > 0 Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialMRElastoPlastic, Elements.MRElastoPlastics.Count)
            For Each fel As FUElastoPlastic In Elements.MRElastoPlastics
                fel.Serialize(nfile)
            Next
        End If


        If Elements IsNot Nothing AndAlso Elements.GroundMotions.Count > 0 Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialAccelerograph, Elements.GroundMotions.Count)
            For Each gm As GroundMotion In Elements.GroundMotions
                gm.Serialize(nfile)
            Next
        End If

        ' Each material kind has its own tag and count, and the Index values set earlier are
        ' numbered per kind, so a steel material and a concrete material can both have Index 0.
        If Elements IsNot Nothing AndAlso Elements.HLEMaterials.Count > 0 Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialAccLeyes, Elements.HLEMaterials.Count)
            For Each hle As HLEMaterial In Elements.HLEMaterials
                hle.Serialize(nfile)
            Next
        End If
        If Elements IsNot Nothing AndAlso Elements.SteelMaterials.Count > 0 Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialSteelMaterial, Elements.SteelMaterials.Count)
            For Each stm As SteelMaterial In Elements.SteelMaterials
                stm.Serialize(nfile)
            Next
        End If

        If Elements IsNot Nothing AndAlso Elements.ConcreteMaterials.Count > 0 Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialConcreteMAterial, Elements.ConcreteMaterials.Count)
            For Each ctm As ConcreteMaterial In Elements.ConcreteMaterials
                ctm.Serialize(nfile)
            Next
        End If

        If Elements IsNot Nothing AndAlso Elements.MasonryMaterials.Count > 0 Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialMasonryMaterial, Elements.MasonryMaterials.Count)
            For Each mtm As MasonryMaterial In Elements.MasonryMaterials
                mtm.Serialize(nfile)
            Next
        End If
        If Elements IsNot Nothing Then
            ' Unlike the guarded blocks above, the CAM stripes, fibers, reinforcement node,
            ' section and floor section blocks are written whenever Elements exists, even with a
            ' count of 0 and no records after the tag.
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialCAMStripesList, Elements.CAMStripes.Count)
            For Each camstp As CAMStripesTemplate In Elements.CAMStripes
                camstp.Serialize(nfile)
            Next
        End If
        If Elements IsNot Nothing Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialFibersList, Elements.Fibers.Count)
            For Each fbr As FibersTemplate In Elements.Fibers
                fbr.Serialize(nfile)
            Next
        End If

        If Elements IsNot Nothing Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialReinforcementNodesList, Elements.ReinforcementNodeTemplates.Count)
            For Each rft As ReinforcementNodeTemplate In Elements.ReinforcementNodeTemplates
                rft.Serialize(nfile)
            Next
        End If

        If Elements IsNot Nothing Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialSections, Elements.FrameSections.Count)
            For Each s As Section In Elements.FrameSections
                s.Serialize(nfile)
            Next
        End If

        If Elements IsNot Nothing Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialFloorSections, Elements.FloorSections.Count)
            For Each s As FloorSection In Elements.FloorSections
                s.Serialize(nfile)
            Next
        End If

        ' The template lists below return to the non-empty rule: an empty list writes no tag.
        If Elements IsNot Nothing AndAlso Elements.PanelTemplates.Count > 0 Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialMasonryWallTemplatesList, Elements.PanelTemplates.Count)
            For Each wt As MasonryWallTemplate In Elements.PanelTemplates
                wt.Serialize(nfile)
            Next
        End If

        If Elements IsNot Nothing AndAlso Elements.RCWallTemplates.Count > 0 Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialRCWallTemplatesList, Elements.RCWallTemplates.Count)
            For Each wt As RCWallTemplate In Elements.RCWallTemplates
                wt.Serialize(nfile)
            Next
        End If

        If Elements IsNot Nothing AndAlso Elements.FrameTemplates.Count > 0 Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialFrameTemplatesList, Elements.FrameTemplates.Count)
            For Each wt As FrameTemplate In Elements.FrameTemplates
                wt.Serialize(nfile)
            Next
        End If

        If Elements IsNot Nothing AndAlso Elements.FoundationTemplates.Count > 0 Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialFoundationTemplatesList, Elements.FoundationTemplates.Count)
            For Each wt As FoundationTemplate In Elements.FoundationTemplates
                wt.Serialize(nfile)
            Next
        End If

        If Elements IsNot Nothing AndAlso Elements.NLinkTemplates.Count > 0 Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialNLinkTemplatesList, Elements.NLinkTemplates.Count)
            For Each wt As NLinkTemplate In Elements.NLinkTemplates
                wt.Serialize(nfile)
            Next
        End If

        If Elements IsNot Nothing AndAlso Elements.FloorTemplates.Count > 0 Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialFloorTemplatesList, Elements.FloorTemplates.Count)
            For Each wt As FloorTemplate In Elements.FloorTemplates
                wt.Serialize(nfile)
            Next
        End If

        If Elements IsNot Nothing Then
            ' The walls block always appears when Elements exists; this pass writes each wall's
            ' own data, while its faces, frames and interfaces are written later through
            ' SerializeElements.
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialWalls, Elements.Walls.Count)
            For Each w In Elements.Walls
                w.Serialize(nfile)
            Next
        End If

        If Elements IsNot Nothing Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialCornerStones, Elements.CornerStones.Count)
            For Each cs As CornerStone In Elements.CornerStones
                cs.Serialize(nfile)
            Next
        End If

        If Elements IsNot Nothing Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialComputationalCornerStones, Elements.ComputationalCornerStones.Count)
            For Each cs As CornerStone In Elements.ComputationalCornerStones
                cs.Serialize(nfile)
            Next
        End If

        ' Plan points and plan intersections are written whenever their collection exists,
        ' including when it is empty.
        If model.PlanPoints IsNot Nothing Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialPlanPoints, model.PlanPoints.Count)
            For Each pp As PlanPoint In model.PlanPoints
                pp.Serialize(nfile)
            Next
        End If

        If model.PlanIntersections IsNot Nothing Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialPlanIntersections, model.PlanIntersections.Count)
            For Each pp As TDBIntersectionInfo In model.PlanIntersections
                pp.Serialize(nfile)
            Next
        End If

        ' This block tests CBAggregates for Nothing rather than testing its count, so an empty
        ' aggregate list still writes a tag with count 0.
        If Elements IsNot Nothing AndAlso model.Elements.CBAggregates IsNot Nothing Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialCBAggregates, model.Elements.CBAggregates.Count)
            For Each cba As CBAggregate In model.Elements.CBAggregates
                cba.Serialize(nfile)
            Next
        End If

        ' Point foundations and terrain thrust templates are written only when present and
        ' non-empty.
        If Elements IsNot Nothing Then
            If Elements.PointFoundations IsNot Nothing AndAlso Elements.PointFoundations.Count > 0 Then
                FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialPointFoundation, Elements.PointFoundations.Count)
                For Each pf As PointFoundation In Elements.PointFoundations
                    pf.Serialize(nfile)
                Next
            End If

            If Elements IsNot Nothing AndAlso Elements.TerrainThrustTemplates.Count > 0 Then
                FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialTerrainThrustTemplatesList, Elements.TerrainThrustTemplates.Count)
                For Each tt As TerrainThrustTemplate In Elements.TerrainThrustTemplates
                    tt.Serialize(nfile)
                Next
            End If
        End If

        If model.ThirdPartyModels IsNot Nothing AndAlso model.ThirdPartyModels.Count > 0 Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialThirdPartyModels, model.ThirdPartyModels.Count)
            For Each tpm As ThirdPartyModel In model.ThirdPartyModels
                ' Each third-party model record starts with the value of GetID, written through
                ' BinaryWrite, before the model's own data.
                FileUtilities.BinaryWrite(nfile, tpm.GetID)
                tpm.Serialize(nfile)
            Next
        End If

        ' Wall contents are written level by level across all walls: every wall's faces, then
        ' every wall's frames, then every wall's interfaces, then every wall's post elements. All
        ' faces of all walls therefore precede any frame; folding these into one loop per wall
        ' would change the byte order of the file.
        If Elements IsNot Nothing Then
            For Each w In Elements.Walls
                w.SerializeElements(nfile, Surface.serLevel.Faces)
            Next
            For Each w In Elements.Walls
                w.SerializeElements(nfile, Surface.serLevel.Frames)
            Next
            For Each w In Elements.Walls
                w.SerializeElements(nfile, Surface.serLevel.Interfaces)
            Next
            For Each w In Elements.Walls
                w.SerializePostElements(nfile)
            Next
        End If

        If Elements IsNot Nothing AndAlso Elements.Pilasters IsNot Nothing AndAlso Elements.Pilasters.Count > 0 Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialPilasters, Elements.Pilasters.Count)
            For Each pil As Pilaster In Elements.Pilasters
                pil.Serialize(nfile)
            Next
        End If

        If Elements IsNot Nothing Then
            ' Load combos, trace caps, recorders and analyses are always written when Elements
            ' exists, each possibly with a count of 0.
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialLCombos, Elements.LoadCombos.Count)
            For Each lc As LoadCombo In Elements.LoadCombos
                lc.Serialize(nfile)
            Next
        End If
        If Elements IsNot Nothing Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialTraceCaps, Elements.TraceCaps.Count)
            For Each tm As TraceCap In Elements.TraceCaps
                tm.Serialize(nfile)
            Next
        End If
        If Elements IsNot Nothing Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialRecorderList, Elements.Recorders.Count)
            For Each r As Recorder In Elements.Recorders
                r.Serialize(nfile)
            Next
        End If

        If Elements IsNot Nothing Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialAnalysisList, Elements.Analyses.Count)
            For Each bp As Analysis In Elements.Analyses
                bp.Serialize(nfile)
            Next
        End If

        ' AUStatics are reordered before writing so that every item IsStarterForSome reports true
        ' comes first, keeping the original relative order within each group. Example: A (not a
        ' starter), B (starter), C (not) becomes B, A, C.
        Dim auscol As New AUStaticCollection
        If Elements IsNot Nothing Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialUserAnalysisStaticList, Elements.AUStatics.Count)
            For Each aus As AUStatic In Elements.AUStatics
                If Elements.AUStatics.IsStarterForSome(aus) Then
                    auscol.Add(aus)
                End If
            Next
            For Each aus As AUStatic In Elements.AUStatics
                If Not Elements.AUStatics.IsStarterForSome(aus) Then
                    auscol.Add(aus)
                End If
            Next
            ' The reordered list replaces the model's collection only when it holds exactly as
            ' many items as the original; otherwise the original order is written. When replaced,
            ' the new order stays on the model after saving.
            If auscol.Count = Elements.AUStatics.Count Then
                Elements.AUStatics.Clear()
                Elements.AUStatics = auscol
            End If
            ' This reads Elements.AUStatics again, so it writes the reordered collection whenever
            ' the replacement above took place.
            For Each aus As AUStatic In Elements.AUStatics
                aus.Serialize(nfile)
            Next
        End If

        If Elements IsNot Nothing Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialUserAnalysisDynamicList, Elements.AUDynamics.Count)
            For Each ausndyn As AUDynamic In Elements.AUDynamics
                ausndyn.Serialize(nfile)
            Next
        End If
        ' The modal analysis is a single item, so its block count is 1.
        If Elements IsNot Nothing AndAlso Elements.AUModal IsNot Nothing Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialUserAnalysisModalItem, 1)
            Elements.AUModal.Serialize(nfile)
        End If
        ' For Slvr models a message is shown and no pushset block is written; all other software
        ' writes the pushset count from the post processor followed by the pushsets. The message
        ' appears in the middle of the save, before the remaining blocks are written.
        If model.Software = BaseMain.SoftwareEnum.Slvr Then
            ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("ModelSerializer", "ModelSerializer_Msg001"),
                                                 MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
        Else
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialPushsetInfo, model.PostProcessor.GetPushsetsCount)
            model.PostProcessor.SerializePushSets(nfile)
        End If
        ' Tab output is written whenever it exists, including when empty.
        If model.TabOuput IsNot Nothing Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialTabOutput, model.TabOuput.Count)
            For Each anfr As AnStepRef In model.TabOuput
                anfr.Serialize(nfile)
            Next
        End If

        ' The four reference-point and guideline lists are always written when Elements exists,
        ' each possibly with a count of 0.
        If Elements IsNot Nothing Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialPBRefPoint, Elements.PBRefPoints.Count)
            For Each p As TDBSnapPoint In Elements.PBRefPoints
                p.Serialize(nfile)
            Next
        End If

        If Elements IsNot Nothing Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialPBGuideline, Elements.PBGuidelines.Count)
            For Each g As TDBGuideLine In Elements.PBGuidelines
                g.Serialize(nfile)
            Next
        End If
        If Elements IsNot Nothing Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialWBRefPoint, Elements.WBRefPoints.Count)
            For Each p As TDBSnapPoint In Elements.WBRefPoints
                p.Serialize(nfile)
            Next
        End If
        If Elements IsNot Nothing Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialWBGuideline, Elements.WBGuidelines.Count)
            For Each g As TDBGuideLine In Elements.WBGuidelines
                g.Serialize(nfile)
            Next
        End If

        ' Strips are written only when the list exists and is non-empty; their Index values were
        ' set in the renumbering phase.
        If model.Strips IsNot Nothing AndAlso model.Strips.Count > 0 Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialStrips, model.Strips.Count)
            For Each stp As Strip In model.Strips
                stp.Serialize(nfile)
            Next
        End If

        ' Every wall gets a ComponentByWall block whose value is the wall's ModelIndex, not a
        ' count, even if none of its frames has checkers. Inside it, a frame is announced by a
        ' FrameIndex block holding its position in the wall, followed by its checker and/or
        ' envelope checker blocks.
        If Elements IsNot Nothing Then
            For Each su As Surface In model.Elements.Walls
                FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialComponentByWall, su.ModelIndex)
                For i = 0 To su.Elements.Frames.Count - 1
                    Dim f As Frame = su.Elements.Frames.FrameCollection(i)
                    Dim isSerialized As Boolean = False
                    ' Example: frame 3 with 2 checkers and 1 envelope checker writes FrameIndex 3,
                    ' FrameChecker 2 and two records, then FrameEnvelopeChecker 1 and one record.
                    ' A frame whose two lists are both Nothing or empty writes nothing.
                    If f.Checkers IsNot Nothing Or f.EnvelopeCheckers IsNot Nothing Then
                        If f.Checkers IsNot Nothing AndAlso f.Checkers.Count > 0 Then
                            isSerialized = True
                            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialFrameIndex, i)
                            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialFrameChecker, f.Checkers.Count)
                            For Each fc As Checker In f.Checkers
                                fc.Serialize(nfile)
                            Next
                        End If
                        If f.EnvelopeCheckers IsNot Nothing AndAlso f.EnvelopeCheckers.Count > 0 Then
                            ' isSerialized keeps FrameIndex from being written twice when the
                            ' frame already had regular checkers; with only envelope checkers,
                            ' FrameIndex is written here instead.
                            If Not isSerialized Then
                                FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialFrameIndex, i)
                            End If
                            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialFrameEnvelopeChecker, f.EnvelopeCheckers.Count)
                            For Each fc As Checker In f.EnvelopeCheckers
                                fc.Serialize(nfile)
                            Next
                        End If

                    End If

                Next
            Next
        End If


        If Elements IsNot Nothing Then
            For Each su As Surface In model.Elements.Walls
                ' Only walls that have kinematics checkers write anything: a wall-index block
                ' carrying ModelIndex, then a checker-count block and the records.
                If su.KinematicsCheckers IsNot Nothing AndAlso su.KinematicsCheckers.Count > 0 Then
                    FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialSurfaceKinemCheckerWallIndex, su.ModelIndex)
                    FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialSurfaceKinemChecker, su.KinematicsCheckers.Count)
                    For Each kc As KinematicsChecker In su.KinematicsCheckers
                        kc.Serialize(nfile)
                    Next
                End If
            Next
        End If

        If Elements IsNot Nothing Then
            For Each su As Surface In model.Elements.Walls
                ' Each wall with OOP stress checker sets writes one wall-index block; each set
                ' then writes a scheme block holding the Index of its AUStatic, followed by one
                ' Checker block per slot of its StressCheckers array.
                If su.OOPStressCheckers IsNot Nothing AndAlso su.OOPStressCheckers.Count > 0 Then
                    FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialSurfaceOOPStressCheckerWallIndex, su.ModelIndex)
                    For Each oosscs As OOPStressCheckerSet In su.OOPStressCheckers
                        FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialOOPStressCheckerScheme, oosscs.AUStatic.Index)
                        ' GetUpperBound(0) gives the last slot, so an array of 4 slots runs i from
                        ' 0 to 3, and an empty array gives -1 and writes no slot blocks. Each slot
                        ' writes exactly one Checker block, so the number of those blocks equals
                        ' the number of slots.
                        Dim ai As Integer = oosscs.StressCheckers.GetUpperBound(0)
                        For i = 0 To ai
                            If oosscs.StressCheckers(i) IsNot Nothing Then
                                ' The count is the list size only when the list is non-empty and
                                ' its first checker has strips; otherwise it is 0 and nothing
                                ' follows. Example: 3 checkers whose first has strips writes count
                                ' 3, then the GroupID of that checker's first strip, then the 3
                                ' records; 3 checkers whose first has no strips writes count 0
                                ' only.
                                FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialChecker, If(oosscs.StressCheckers(i).Count > 0 AndAlso oosscs.StressCheckers(i)(0).Strips.Count > 0, oosscs.StressCheckers(i).Count, 0))
                                If oosscs.StressCheckers(i).Count > 0 Then
                                    If oosscs.StressCheckers(i)(0).Strips.Count > 0 Then
                                        BaseLyr.BinWrite.Put(nfile, oosscs.StressCheckers(i)(0).Strips.StripCollection(0).GroupID)
                                        For Each oope As OOPStressChecker In oosscs.StressCheckers(i)
                                            oope.Serialize(nfile)
                                        Next
                                    End If
                                End If

                            Else
                                ' A Nothing slot still writes a Checker block with count 0, so
                                ' every slot, filled or not, contributes one block.
                                FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialChecker, 0)
                            End If

                        Next
                    Next
                End If
            Next
        End If

        If Elements IsNot Nothing Then
            ' The count comes from Elements.ReinforcementSchemes while the items are read from
            ' model.Elements.ReinforcementSchemes.
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialReinforcementSchemes, Elements.ReinforcementSchemes.Count)
            For Each scm As ReinforcementScheme In model.Elements.ReinforcementSchemes
                scm.Serialize(nfile)
            Next
        End If

        ' The seismic sheet is a single object, so its block count is 1 and it is written only
        ' when present.
        If model.SeismicSheet IsNot Nothing Then
            FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialSeismicSheet, 1)
            model.SeismicSheet.Serialize(nfile)
        End If

        If Elements IsNot Nothing Then
            ' Element groups and frame check nodes are written only when non-empty.
            If model.Elements.ElementGroups.Count > 0 Then
                FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialElementGroups, Elements.ElementGroups.Count)
                For Each elg As ElementGroup In Elements.ElementGroups
                    elg.Serialize(nfile)
                Next
            End If
            If Elements.FrameCheckNodes.Count > 0 Then
                FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialFrameCheckNodes, Elements.FrameCheckNodes.Count)
                For Each fcn As FrameCheckNodo In Elements.FrameCheckNodes
                    fcn.Serialize(nfile)
                Next
            End If
        End If

        ' The preview tag is always written, but the image after it is optional. When present, the
        ' bytes are the image, then its length as a 4-byte integer from BitConverter in the
        ' machine's byte order, then the 4 ASCII bytes THMB, so the image can be located from the
        ' end of the file. Example: a 5000-byte image adds 5000 + 4 + 4 = 5008 bytes after the
        ' tag.
        FileUtilities.BDataFileStartBlock(nfile, EnumBL.BDataTag.BSerialPreviewImage)
        ' With no UI, or when GetImagePreview returns Nothing, nothing follows the preview tag and
        ' the stream ends there.
        Dim imageBytes() As Byte = If(Me.model.UI IsNot Nothing, Me.model.UI.DXView.GetImagePreview, Nothing)
        If imageBytes IsNot Nothing Then
            nfile.Write(imageBytes, 0, imageBytes.Length)
            Dim lenByte() As Byte = BitConverter.GetBytes(imageBytes.Length)
            nfile.Write(lenByte, 0, lenByte.Length)
            Dim lbiByte() As Byte = System.Text.Encoding.ASCII.GetBytes("THMB")
            nfile.Write(lbiByte, 0, lbiByte.Length)
        End If

    End Sub
#End Region

End Class
