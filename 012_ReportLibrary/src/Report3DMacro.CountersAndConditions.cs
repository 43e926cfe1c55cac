/*
 * Gathers counts and flags from the loaded model, answers the report engine's variable and
 * condition queries, and builds the first regulation tables of the report. SetCounters walks
 * walls, fiber templates, floors, materials, frame sections, analyses and nodes once and fills
 * counter and flag fields. OnCondition reads those fields together with the selected tables in
 * tableselected, so SetCounters has to run before any condition is checked; otherwise the fields
 * still hold whatever they held before. OnVariable turns entries of dict into text. Each table
 * builder casts reg to RegulationITA03 and fills its cells through InitArray, AddMainColumn,
 * AddColumn and SetRow, which share col, cells and units by ref.
 */
using System;
using System.Collections.Generic;
using System.IO;
using BelleLio;
using TeltaZo;
using _3DMCore;
using _3DMGeoCore;
using ReportBase;
using BaseLyr;
using System.Linq;
using lang3dm;

namespace ReportLibrary
{
    internal partial class Report3DMacro : ReportBase.ReportBase
    {
        #region Counters
        /// <summary>
        /// Every counter here is added to with ++ or +=, never assigned from zero, so each total is
        /// the field's value before the call plus what this pass finds.
        /// </summary>
        private void SetCounters()
        {
            // When ReflectUti.IsNull reports the element collection as null, the method returns at
            // once and every counter and flag keeps its previous value.
            if (ReflectUti.IsNull(_model.Elements))
                return;

            #region Walls
            
            // Each wall adds its own panels, bodies, restraints, frames, line foundations and
            // checkers to the model-wide totals.
            foreach (Surface iWall in _model.Elements.Walls)
            {
                // Panels uses the Count() method while Bodies uses the Count property; both give
                // the number of entries in that wall.
                PanelCount += iWall.Elements.Panels.Count();
                BodyCount += iWall.Elements.Bodies.Count;
                // The masonry and RC wall totals come from CountMasonry and CountRCWall;
                // OnCondition uses them to show the PANNELLI and SETTI result sections.
                MansoryPanelCount += iWall.Elements.Panels.CountMasonry();
                RCWallCount += iWall.Elements.Panels.CountRCWall();

                RestraintCount += iWall.Elements.Restraints.Count;

                // Once ContainsValid returns true, the whole checker list is added, invalid
                // entries included. For example, 4 checkers with one valid add 4; no valid checker
                // adds 0.
                if (iWall.KinematicsCheckers != null && iWall.KinematicsCheckers.ContainsValid())
                    KinematicsCount += iWall.KinematicsCheckers.Count;

                // A frame flagged FoundationBeam goes to FoundationCount, which drives FONDAZIONI.
                // Every other frame goes to FrameCount, which drives Frames, ASTE and the shear
                // checks.
                foreach (Frame iFrame in iWall.Elements.Frames)
                {
                    if (iFrame.FoundationBeam)
                        FoundationCount++;
                    else 
                        FrameCount++;

                    // The flag stays true once any frame of any wall has at least one envelope
                    // checker; OnCondition returns it for SHEARCHECKS.
                    if (iFrame.EnvelopeCheckers != null && iFrame.EnvelopeCheckers.Count > 0)
                        HasFrameShearCheck = true;
                }

                LineFoundationCount += iWall.Elements.LineFoundations.Count;

                // Counts every non-null entry of AppliedDisps across all panels of the wall. A
                // panel with entries {load, null, load} adds 2. The total decides whether the
                // LoadPanels table can appear.
                foreach (Panel iPoint in iWall.Elements.Panels)
                    foreach (PointLoad iPD in iPoint.AppliedDisps)
                        if (iPD != null)
                            PointForceDispOnPanelCount++;    

                // Only walls with a non-null checker list add to this total; it gates the
                // out-of-plane check tables in VERIFICHE and VERIFICHEENV.
                if (iWall.OOPStressCheckers != null)
                    OOPStressCheckersCount += iWall.OOPStressCheckers.Count;
            }
            #endregion

            #region Fiber
            // A template whose ReinforceType matches no case below adds to no counter.
            foreach (FibersTemplate iFiber in _model.Elements.Fibers)
            {
                switch (iFiber.ReinforceType)
                {
                    // Strip is counted with Drape, so the fiber template table covers both
                    // kinds of FRP templates.
                    case FibersTemplate.ReinforceTypeEnum.Drape:
                    case FibersTemplate.ReinforceTypeEnum.Strip:
                        FiberCount++;
                        break;
                    // In the three masonry reinforcement cases the flag is set when any template
                    // of that kind reports IsUsedNoCopy; the flag then lets
                    // ReinforcedPanelsSettings appear under ELEMENTI.
                    case FibersTemplate.ReinforceTypeEnum.DalterenIntonacoArmato:
                        DalterenCount++;
                        if (iFiber.IsUsedNoCopy())
                            MasonryReinforceUsed = true;
                        break;
                    case FibersTemplate.ReinforceTypeEnum.MuraturaArmata:
                        ReinforcedmasonryCount++;
                        if (iFiber.IsUsedNoCopy())
                            MasonryReinforceUsed = true;
                        break;
                    case FibersTemplate.ReinforceTypeEnum.Armox:
                        ArmoxCount++;
                        if (iFiber.IsUsedNoCopy())
                            MasonryReinforceUsed = true;
                        break;
                }
            }
            // The node reinforcement template count is assigned, not added, unlike the other
            // counters.
            ReinforcementNodeCount = _model.Elements.ReinforcementNodeTemplates.Count;
            #endregion

            #region floors
            // Compound bodies are read only from the first entry of Walls, so Walls needs at least
            // one entry here or indexing throws. ELEMENTI reads floors from the same entry.
            foreach (CompoundBody iFloor in ((Surface)_model.Elements.Walls[0]).Elements.CBodies)
            {
                // A body whose type is neither Plate nor Rigid is counted in neither total.
                // CBPlateCount and CBRigidCount drive the deformable and rigid floor results under
                // SOLAI.
                if (iFloor.GetCBType() == FloorTemplate.StructuralType.Plate)
                    CBPlateCount++;
                else if (iFloor.GetCBType() == FloorTemplate.StructuralType.Rigid)
                    CBRigidCount++;
            }
            #endregion

            #region Materials
            // Cast throws if any entry is not a MasonryMaterial. Where runs lazily, so the filter
            // runs when Count() is called on the next line.
            IEnumerable<MasonryMaterial> mm = _model.Elements.MasonryMaterials.Cast<MasonryMaterial>().Where(mm1 => mm1.NewMaterial);
            NewMaterial = mm.Count();
            // Old materials are the rest after subtracting the new ones. For example, 5 masonry
            // materials with 2 flagged NewMaterial give NewMaterial = 2 and OldMaterial = 3.
            OldMaterial = _model.Elements.MasonryMaterials.Count - NewMaterial;

            // Steel whose purpose is SteelWorks counts toward the steel frame table. Every other
            // steel is counted as reinforcing bar, so 4 steels with 1 SteelWorks give
            // SteelWorksCount = 1 and ReinforcedConcreteCount = 3.
            IEnumerable<SteelMaterial> sm = _model.Elements.SteelMaterials.Cast<SteelMaterial>().Where(sm1 => sm1.Purpose == SteelMaterial.SteelPurpose.SteelWorks);
            SteelWorksCount = sm.Count();
            ReinforcedConcreteCount = _model.Elements.SteelMaterials.Count - SteelWorksCount;
            #endregion

            #region FrameElements
            foreach (Section item in _model.Elements.FrameSections)
            {
                // Every type except Nessuno counts as reinforcement, so a Fiber, Calastrellature or CAM
                // section also adds to this total besides its own counter below.
                if (item.ReinforcementType != Section.ReinforcementTypeEnum.Nessuno)
                    FrameSectionReinforcementCount++;

                // Only Fiber, Calastrellature and CAM have their own counters; other non-Nessuno
                // types count only in the total above.
                switch (item.ReinforcementType)
                {
                    case Section.ReinforcementTypeEnum.Fiber:
                        FrameSectionFRPCount++;
                        break;
                    // Calastrellature sections are counted together with CAM, so the CAM template section
                    // appears for either.
                    case Section.ReinforcementTypeEnum.Calastrellature:
                    case Section.ReinforcementTypeEnum.CAM:
                        FrameSectionCAMCount++;
                        break;
                }
            }
            #endregion

            #region Analysis

            // Each static analysis adds to exactly one of the seismic and non-seismic tallies,
            // whatever its state.
            foreach (AUStatic Ana in _model.Elements.AUStatics)
            {
                // Model points are added only for analyses whose state is not anNotExec. Two
                // executed analyses with 10 points each and one not executed give 20.
                if (Ana.CurrentState != Analysis.anNotExec)
                    ModeljointCount += Ana.ModelPoints.Count;

                // Every analysis type other than NotSeismic counts as seismic, so new analysis
                // types fall into the seismic tally by default.
                if (Ana.AUAnalysisType == Analysis.AUAnalysisTypeEnum.NotSeismic)
                    NonSeismicCount++;
                else
                    SeismicCount++;
                // The multimodal flag needs both a multimodal analysis and a state of anExec or
                // anIncomplete; a multimodal analysis still in anNotExec leaves it false.
                if(Ana.IsMultimodal() && (Ana.CurrentState == Analysis.anExec  || Ana.CurrentState == Analysis.anIncomplete))
                    HasMultimodalAnalysis = true;
            }
            // The loop stops at the first node marked IsNodeToCheck, because one such node is
            // enough to set the flag.
            foreach (Node Nd in _model.Elements.ComputationalNodes)
            {
                if(Nd.IsNodeToCheck)
                {
                    HasNodeToCheck = true;
                    break;
                }
            }
            // HasSRSL is only ever set to true here, never reset to false.
            if (reg.LimitStateDefinitions.IsRSL_inUse())
                HasSRSL = true;
            

            #endregion
        }

        #endregion

        /// <summary>
        /// Reports whether any frame checker belongs to the parent push analysis of the given
        /// analysis. The argument is cast to _3DMCore.StaticAnalysis, so a different analysis type
        /// throws InvalidCastException. The search walks every frame of every wall and returns true
        /// at the first checker whose Analysis equals St.ParentPush. It returns false when no wall,
        /// frame or checker matches or when no frame has a checker list.
        /// </summary>
        private bool GetCheckerAnalisys(Analysis _An)
        {
            _3DMCore.StaticAnalysis St = (_3DMCore.StaticAnalysis)_An;
            foreach (Surface iWall in _model.Elements.Walls)
            {
                foreach (Frame iFrame in iWall.Elements.Frames)
                    if (iFrame.Checkers != null)
                        for (int i = 0; i <= iFrame.Checkers.Count - 1; i++)
                            if (St.ParentPush == iFrame.Checkers[i].Analysis)
                                return true;
            }
            return false;
        }
        
        #region OnVariable
        /// <summary>
        /// Looks up a template variable in dict and gives its text. A missing key or a null value
        /// yields null. A string is returned as is. An int, float or double goes through
        /// ToString(), which formats with the current culture, so a double 3.5 may print as "3.5"
        /// or "3,5". Any other type also yields null.
        /// </summary>
        protected override string OnVariable(string name)
        {
            object ret = null;
            if (dict.ContainsKey(name))
            {
                ret = dict[name];
            }
            if (ret == null)
                return null;
            string stype = ret as string;

            if (stype != null)
                return stype;
            if (ret is int)
                return ((int)ret).ToString();
            if (ret is float)
                return ((float)ret).ToString();
            if (ret is double)
                return ((double)ret).ToString();
            return null;
        }
        #endregion
        #region OnCondition
        /// <summary>
        /// Maps a condition name from the report template to true or false. The match is exact and
        /// case-sensitive, and any unknown name reaches default and returns false. Most table-group
        /// cases return true when at least one of their tables is both in tableselected and has
        /// data behind it, using the fields filled by SetCounters. ret is only used by the Geo6001
        /// and Geo6002 loops.
        /// </summary>
        protected override bool OnCondition(string condition)
        {
            bool ret = false;
           
            switch (condition)
            {
                #region REGULATION
                // The regulation cases compare reg.Type() with a single regulation type each, so
                // exactly one of them can be true for a given reg.
                case "ITA03":
                    return reg.Type() == Regulation.RegulationType.ITA03;
                case "ITA05":
                    return reg.Type() == Regulation.RegulationType.ITA05;
                case "ITA08":
                    return reg.Type() == Regulation.RegulationType.ITA08;
                case "ITA18":
                    return reg.Type() == Regulation.RegulationType.ITA18;
                case "EU":
                    return reg.Type() == Regulation.RegulationType.EU;
                case "CAM":
                    return _model.CAMUsed();
                #endregion

                #region Pieno
                // Both names return FirstOutputTab.
                case "FirstOutputTab":
                    return FirstOutputTab;
                case "FirstEnvelopTab":
                    return FirstOutputTab;
                #endregion 

                #region Tabs Input
                case "GEOMETRIA":
                    // Because && binds tighter than ||, a selected Level table alone is enough,
                    // Node also needs nodes, and Walls needs Count - 1 > 0, meaning at least two
                    // entries: with one entry, 1 - 1 = 0 and that term is false.
                    return ((tableselected.Contains(ReportTableEnum.Level)) ||
                            (tableselected.Contains(ReportTableEnum.Node)) && (_model.Elements.Nodes.Count > 0) ||
                            ((tableselected.Contains(ReportTableEnum.Walls) && (_model.Elements.Walls.Count - 1) > 0)));
                case "MATERIALI":
                    // Each material table is paired with its own data test, so a selected table
                    // with nothing to show does not turn the section on. Old and new masonry use
                    // the counts split in SetCounters.
                    return ((tableselected.Contains(ReportTableEnum.Oldmasonry)) && (OldMaterial > 0) ||
                            (tableselected.Contains(ReportTableEnum.Newmasonry)) && (NewMaterial > 0) ||
                            (tableselected.Contains(ReportTableEnum.MasonrySettings) && (_model.Elements.MasonryMaterials.Count > 0)) ||
                            (tableselected.Contains(ReportTableEnum.Concrete) && (_model.Elements.ConcreteMaterials.Count > 0)) ||
                            (tableselected.Contains(ReportTableEnum.SteelFrame) && (SteelWorksCount > 0)) ||
                            (tableselected.Contains(ReportTableEnum.SteellBar) && (ReinforcedConcreteCount > 0)) ||
                            (tableselected.Contains(ReportTableEnum.UserMaterial) && (_model.Elements.HLEMaterials.Count > 0)));

                case "TIPOLOGIE":
                    // The three beam section tables for general data, dimensions and settings all
                    // test FrameSections. The reinforcement table instead needs
                    // FrameSectionReinforcementCount, the count of sections whose type is not
                    // Nessuno. Both DalteRen tables share DalterenCount.
                    return ((tableselected.Contains(ReportTableEnum.MasonryTemplate) && (_model.Elements.PanelTemplates.Count > 0)) ||
                            (tableselected.Contains(ReportTableEnum.RCWallTemplate) && (_model.Elements.RCWallTemplates.Count > 0)) ||                            
                            (tableselected.Contains(ReportTableEnum.BeamSectionTemplateGeneral) && (_model.Elements.FrameSections.Count > 0)) ||
                            (tableselected.Contains(ReportTableEnum.BeamSectionTemplateDimension) && (_model.Elements.FrameSections.Count > 0)) ||
                            (tableselected.Contains(ReportTableEnum.BeamSectionTemplateSettings) && (_model.Elements.FrameSections.Count > 0)) ||
                            (tableselected.Contains(ReportTableEnum.BeamSectionTemplateReinforce) && (FrameSectionReinforcementCount > 0)) ||
                            (tableselected.Contains(ReportTableEnum.BeamTemplate) && (_model.Elements.FrameTemplates.Count > 0)) ||
                            (tableselected.Contains(ReportTableEnum.FoundationTemplate) && (_model.Elements.FoundationTemplates.Count > 0)) ||
                            (tableselected.Contains(ReportTableEnum.FloorSectionTemplate) && (_model.Elements.FloorSections.Count > 0)) ||
                            (tableselected.Contains(ReportTableEnum.FloorTemplate) && (_model.Elements.FloorTemplates.Count > 0)) ||
                            (tableselected.Contains(ReportTableEnum.CamTemplate) && (_model.Elements.CAMStripes.Count > 0)) ||
                            (tableselected.Contains(ReportTableEnum.FiberTemplate) && (FiberCount > 0)) ||
                            (tableselected.Contains(ReportTableEnum.DalteRenTemplate) && (DalterenCount > 0)) ||
                           (tableselected.Contains(ReportTableEnum.DalteRenTemplateAdv) && (DalterenCount > 0)) ||
                            (tableselected.Contains(ReportTableEnum.ReinforcedMasonryTemplate) && (ReinforcedmasonryCount > 0)) ||
                            (tableselected.Contains(ReportTableEnum.ArmoxTemplate) && (ArmoxCount > 0)) ||
                            (tableselected.Contains(ReportTableEnum.ReinfNodiToCheckTemplate) && (ReinforcementNodeCount > 0)));

                case "ELEMENTI":
                    // Floors reads CBodies from the first entry of Walls, as SetCounters does, so
                    // it also relies on Walls having an entry. The last term has no outer
                    // parentheses but still means NodeToCheck selected and HasNodeToCheck.
                    return ((tableselected.Contains(ReportTableEnum.Panels) && (PanelCount > 0)) || 
                            (tableselected.Contains(ReportTableEnum.ReinforcedPanelsSettings) && (MasonryReinforceUsed)) ||
                            (tableselected.Contains(ReportTableEnum.Bodies) && (BodyCount > 0)) ||                            
                            (tableselected.Contains(ReportTableEnum.LoadPanels) && (PointForceDispOnPanelCount > 0)) ||                                                        
                            (tableselected.Contains(ReportTableEnum.Frames) && (FrameCount > 0)) ||
                            (tableselected.Contains(ReportTableEnum.Foundations) && (LineFoundationCount > 0)) ||
                            (tableselected.Contains(ReportTableEnum.Floors) && (((Surface)_model.Elements.Walls[0]).Elements.CBodies.Count() > 0)) ||
                            (tableselected.Contains(ReportTableEnum.ElementGroups) && (_model.Elements.ElementGroups.Count > 0)) ||
                            tableselected.Contains(ReportTableEnum.NodeToCheck) && HasNodeToCheck);
                #endregion
                #region Tabs Loads
                case "CARICHI":
                    // Each load table needs its own collection of areas, spans or points to be
                    // non-empty.
                    return ((tableselected.Contains(ReportTableEnum.Arealoads) && (_model.Elements.FloorLoadAreas.Count > 0)) ||
                            (tableselected.Contains(ReportTableEnum.LineLoads) && (_model.Elements.LoadSpans.Count > 0)) ||
                            (tableselected.Contains(ReportTableEnum.PointLoads) && (_model.Elements.LoadPoints.Count > 0)));
                #endregion

                #region Tabs Analisys
                case "ANALISI":
                    // Both LoadCombinations and NonSeismicAnalysis depend on NonSeismicCount.
                    // Seismic analysis depends on SeismicCount, which covers every analysis type
                    // other than NotSeismic.
                    return ((tableselected.Contains(ReportTableEnum.ModelJoint) && (ModeljointCount > 0)) ||
                            (tableselected.Contains(ReportTableEnum.LoadCombinations) && (NonSeismicCount > 0)) ||
                            (tableselected.Contains(ReportTableEnum.NonSeismicAnalysis) && (NonSeismicCount > 0)) ||
                            (tableselected.Contains(ReportTableEnum.SeismicAnalysis) && (SeismicCount > 0)));


                #endregion
                #region Tabs Results
                // KinematicsCount only grows for walls whose checker list contains a valid entry,
                // so the out-of-plane section needs at least one such wall.
                case "MECCANISMIFP":
                    return (tableselected.Contains(ReportTableEnum.Outofplane) && (KinematicsCount > 0));
                case "PANNELLI":
                    // All three panel result tables use the masonry panel count from CountMasonry;
                    // RC walls are handled under SETTI.
                    return ((tableselected.Contains(ReportTableEnum.DispPanelNodes) && (MansoryPanelCount > 0)) ||
                            (tableselected.Contains(ReportTableEnum.StressAndStrainPanelEdges) && (MansoryPanelCount > 0)) ||
                            (tableselected.Contains(ReportTableEnum.OnPlaneBehaviourPanels) && (MansoryPanelCount > 0)));
                case "SETTI":
                    return ((tableselected.Contains(ReportTableEnum.DispRCWallNodes) && (RCWallCount > 0)) ||
                            (tableselected.Contains(ReportTableEnum.StressAndStrainRCWallEdges) && (RCWallCount > 0)) ||
                            (tableselected.Contains(ReportTableEnum.OnPlaneBehaviourRCWalls) && (RCWallCount > 0)));
                case "SOLAI":
                    // Deformable floor results need plate bodies and rigid floor results need
                    // rigid bodies, both counted from the first wall entry.
                    return (tableselected.Contains(ReportTableEnum.DispAndForceDeformableFloor) && CBPlateCount > 0) ||
                           (tableselected.Contains(ReportTableEnum.DispAndForceRigidFloor) && CBRigidCount > 0);

                case "ASTE":
                    // Short-circuit order matters here: GetCheckerAnalisys, with its cast of the
                    // current analysis, runs only when ShearChecks is selected and FrameCount is
                    // above zero.
                    return ((tableselected.Contains(ReportTableEnum.DispAndForceNodeBeams) && (FrameCount > 0)) ||
                            (tableselected.Contains(ReportTableEnum.ShearChecks) && (FrameCount > 0) && GetCheckerAnalisys(_model.CurrentAn.An)) ||
                            (tableselected.Contains(ReportTableEnum.NodeChecks) && (_model.Elements.FrameCheckNodes.Count() > 0)));

                case "FONDAZIONI":
                    // Foundation results depend on frames flagged FoundationBeam, not on the line
                    // foundations counted separately.
                    return tableselected.Contains(ReportTableEnum.DispAndForceNodeFoundations) && FoundationCount > 0;
                case "SCARICHI":
                    return (tableselected.Contains(ReportTableEnum.DischargesConstraints) && (RestraintCount > 0));
                case "VERIFICHE":
                    // The in-plane checks depend on result files existing on disk at the paths in
                    // op. The out-of-plane check casts the current analysis to StaticAnalysis only
                    // after the table and counter tests pass. It then requires the parent push to
                    // be NotSeismic.
                    return ((tableselected.Contains(ReportTableEnum.ShearChecksInPlane) && File.Exists(op.fileNameShearChecker)) ||
                            (tableselected.Contains(ReportTableEnum.BucklingChecksInPlane) && File.Exists(op.fileNamePM)) ||
                            (tableselected.Contains(ReportTableEnum.BucklingChecksOutOfPlane) && (OOPStressCheckersCount > 0) && ((_3DMCore.StaticAnalysis)_model.CurrentAn.An).ParentPush.AUAnalysisType == Analysis.AUAnalysisTypeEnum.NotSeismic));
                #endregion

                #region Geomecanica
                // True as soon as any terreno has CD_SLU or CND_SLU set; an empty Terreni list
                // leaves ret false.
                case "Geo6001":
                    {
                        foreach (Terreno terreno in _ModelGeo.Terreni)
                        {
                        if (terreno.CD_SLU)
                            {
                                ret = true;
                                break;
                            }
                            else if (terreno.CND_SLU)
                            {
                                ret = true;
                                break;
                            }
                        }
                        return ret;
                    }
                // Same search as Geo6001 but on the SLE flags CD_SLE and CND_SLE.
                case "Geo6002":
                    {
                        foreach (Terreno terreno in _ModelGeo.Terreni)
                        {
                            if (terreno.CD_SLE)
                            {
                                ret = true;
                                break;
                            }
                            else if (terreno.CND_SLE)
                            {
                                ret = true;
                                break;
                            }
                        }
                        return ret;
                    }
                // Geo8001 and Geo8002 test the Approccio setting against one enum value each, so
                // at most one of them is true.
                case "Geo8001":
                    {
                        return _ModelGeo.Approccio == ModelGeo.ApproccioEnum.Geo_707853;
                    }
                case "Geo8002":
                    {
                        return _ModelGeo.Approccio == ModelGeo.ApproccioEnum.Geo_6133;
                    }

                #region Paragrafo9.1.1
                // Geo9011 to Geo9014 each return true for exactly one CalcoloCapPortRalsalix
                // value, so at most one of the four holds.
                case "Geo9011":
                    {
                        if (_ModelGeo.CalcoloCapPortRalsalix == ModelGeo.CalcoloCapPortRalsalixEnum.Bustamante_Doix)
                            return true;
                        return false;
                    }
                case "Geo9012":
                    {
                        if (_ModelGeo.CalcoloCapPortRalsalix == ModelGeo.CalcoloCapPortRalsalixEnum.Kumbasar_ElSharif)
                            return true;
                        return false;
                    }
                case "Geo9013":
                    {
                        if (_ModelGeo.CalcoloCapPortRalsalix == ModelGeo.CalcoloCapPortRalsalixEnum.Richards_Elms_Budhu_Choudury)
                            return true;
                        return false;
                    }
                case "Geo9014":
                    {
                        if (_ModelGeo.CalcoloCapPortRalsalix == ModelGeo.CalcoloCapPortRalsalixEnum.Vesic)
                            return true;
                        return false;
                    }
                #endregion
                #region Paragrafo9.2.1
                // Geo9021 and Geo9022 test CalcoloCedCD against one value each.
                case "Geo9021":
                    {
                        if (_ModelGeo.CalcoloCedCD == ModelGeo.CalcoloCedCDEnum.Richards_Elms_Budhu_Choudhury)
                            return true;
                        return false;
                    }
                case "Geo9022":
                    {
                        if (_ModelGeo.CalcoloCedCD == ModelGeo.CalcoloCedCDEnum.Whitman_Liao)
                            return true;
                        return false;
                    }
                #endregion
                #region Paragrafo9.2.2
                case "Geo9023":
                    {
                        // Geo9023 is true for any of three CalcoloCedCND values, while Geo9024 and
                        // Geo9025 each match only one. With Newmark selected, Geo9023 and Geo9025
                        // are true and Geo9024 is false.
                        if (_ModelGeo.CalcoloCedCND == ModelGeo.CalcoloCedCNDEnum.Richards_Elms_Budhu_Choudhury_e_Newmark ||
                            _ModelGeo.CalcoloCedCND == ModelGeo.CalcoloCedCNDEnum.Richards_Elms_Budhu_Choudhury ||
                            _ModelGeo.CalcoloCedCND == ModelGeo.CalcoloCedCNDEnum.Newmark)
                            return true;
                        return false;
                    }
                case "Geo9024":
                    {
                        if (_ModelGeo.CalcoloCedCND == ModelGeo.CalcoloCedCNDEnum.Richards_Elms_Budhu_Choudhury)
                            return true;
                        return false;
                    }
                case "Geo9025":
                    {
                        if (_ModelGeo.CalcoloCedCND == ModelGeo.CalcoloCedCNDEnum.Newmark)
                            return true;
                        return false;
                    }
                #endregion

                #endregion

                #region Tabs GeoInput
                case "INPUTGEO":
                    // The foundation input table uses LineFoundationCount from the walls, while
                    // soil types and stratigraphies use the geotechnical model's own lists.
                    return (tableselected.Contains(ReportTableEnum.Litotipi) && (_ModelGeo.Terreni.Count > 0) ||
                            (tableselected.Contains(ReportTableEnum.Stratigrafie) && (_ModelGeo.Stratigrafie.Count > 0)) ||
                            (tableselected.Contains(ReportTableEnum.FondazioniGeo) && (LineFoundationCount > 0)));
                #endregion Tabs GeoInput

                #region Tabs GeoOutput
                case "OUTPUTGEO":
                    // LimitSLUA and CorrectSLUA share the SLUgeoA report flags, and Scorrimento
                    // uses the SLUgeoB flags, each in either the CD or CND form. The coarse-grain
                    // settlement table needs HasReportCD_SLE, and all three fine-grain tables need
                    // HasReportCND_SLE.
                    return (tableselected.Contains(ReportTableEnum.Sollecitazioni) && (_ModelGeo.Sollecitazioni.Count > 0) ||
                            (tableselected.Contains(ReportTableEnum.LimitSLUA) && ((_ModelGeo.HasReportCD_SLUgeoA) || (_ModelGeo.HasReportCND_SLUgeoA))) ||
                            (tableselected.Contains(ReportTableEnum.CorrectSLUA) && ((_ModelGeo.HasReportCD_SLUgeoA) || (_ModelGeo.HasReportCND_SLUgeoA))) ||
                            (tableselected.Contains(ReportTableEnum.Scorrimento) && ((_ModelGeo.HasReportCD_SLUgeoB) || (_ModelGeo.HasReportCND_SLUgeoB))) ||
                            (tableselected.Contains(ReportTableEnum.CedGranaGrossa) && _ModelGeo.HasReportCD_SLE) ||
                            (tableselected.Contains(ReportTableEnum.CedGranaFine) && _ModelGeo.HasReportCND_SLE) ||
                            (tableselected.Contains(ReportTableEnum.CedGranaFineCons) && _ModelGeo.HasReportCND_SLE) ||
                            (tableselected.Contains(ReportTableEnum.CedGranaFineEnd) && _ModelGeo.HasReportCND_SLE));
                #endregion Tabs GeoOutput
                case "SCARICHIENV":
                    // The envelope discharge table also needs EnvelopeList to be non-null, besides
                    // restraints being present.
                    return ((tableselected.Contains(ReportTableEnum.DischargesConstraintsEnv) && (RestraintCount > 0)) && EnvelopeList != null);
                case "VERIFICHEENV":
                    return (tableselected.Contains(ReportTableEnum.BucklingChecksOutOfPlaneEnv) && (OOPStressCheckersCount > 0) && EnvelopeList != null);
                // The index conditions depend only on selection, with no data test.
                case "INDEXIN":
                    return tableselected.Contains(ReportTableEnum.INDEXIN);
                case "INDEXOUT":
                    return tableselected.Contains(ReportTableEnum.INDEXOUT);
                case "GLOBAL":
                    // The remaining flags are returned directly; SHEARCHECKS, MULTIMODAL and SRSL
                    // read values set by SetCounters.
                    return _model.GlobalNodeCheckWay;
                case "SHEARCHECKS":
                    return HasFrameShearCheck;
                case "MULTIMODAL":
                    return HasMultimodalAnalysis;
                case "SRSL":
                    return HasSRSL;
                #region Lingua
                case "IT":
                    // GetLanguage(false) is compared with the lowercase code, so IT is true only
                    // when it returns exactly "it".
                    return Language.GetLanguage(false) == "it";
                // All five English labels, including the two written with a leading space, share
                // one test against "en".
                case "EN":
                case "ENToReview":
                case "ENToDo":
                case " ENToReview":
                case " ENToDo":

                    return Language.GetLanguage(false) == "en";
                #endregion
                default:
                    return false;
            }
        }
        #endregion

        #region Tabelle
        #region Documento

        #region Geometria

        #region Tabella dello Stato
        /// <summary>
        /// Builds a three-column table of town, zone and PGA from an ITA03 regulation. The cast of
        /// reg throws InvalidCastException when reg is another regulation type. Each SetRow writes
        /// the next cell in the order the headers were added, moving through col by ref. The
        /// caption is set only when InitArray returned a table.
        /// </summary>
        Table Table01Zonaralsalix()
        {
            int col = 0;
            string[] cells = null;
            string[] units = null;
            Table tb = InitArray(ref units, ref cells, 3);
            AddMainColumn(ref tb, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab01"), 1, Alignment.Left, VerticalAlignment.Top);
            AddMainColumn(ref tb, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab02"), 1, Alignment.Left, VerticalAlignment.Top);
            AddMainColumn(ref tb, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab03"), 1, Alignment.Left, VerticalAlignment.Top);
            RegulationITA03 regTa;
            regTa = (RegulationITA03)reg;
            SetRow(ref tb, ref cells, ref col, regTa.Comune, 1, 1, Alignment.Left, VerticalAlignment.Top);
            SetRow(ref tb, ref cells, ref col, regTa.Zone.ToString(), 1, 1, Alignment.Left, VerticalAlignment.Top);
            // Town, zone and the zone's PGA, as in the 2005 regulation's zone table.
            SetRow(ref tb, ref cells, ref col, regTa.PGA, 1, 1, 2, "", Alignment.Left, VerticalAlignment.Top);
            if (tb != null) tb.text = Language.GetFromDictionary("frmTab", "ReportTab04"); ;

            return tb;
        }
        #endregion

        #region Tabella della tipologia

        /// <summary>
        /// Builds a two-column table of building type and importance factor from reg cast to
        /// RegulationITA03. The importance factor is cast to int, so any fractional part is
        /// dropped: 1.4 prints as 1.
        /// </summary>
        Table Table02Tipologiastruttura()
        {
            int col = 0;
            string[] cells = null;
            string[] units = null;
            Table tb = InitArray(ref units, ref cells, 2);
            AddMainColumn(ref tb, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab05"), 1, Alignment.Left, VerticalAlignment.Top);
            AddMainColumn(ref tb, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab06"), 1, Alignment.Left, VerticalAlignment.Top);
            RegulationITA03 regTa;
            regTa = (RegulationITA03)reg;
            SetRow(ref tb, ref cells, ref col, regTa.BuildingTypeForDamage, 1, 1, Alignment.Left, VerticalAlignment.Top);
            SetRow(ref tb, ref cells, ref col, (int)regTa.ImportanceFactor, 1, 1, Alignment.Left, VerticalAlignment.Top);
            if (tb != null) tb.text = Language.GetFromDictionary("frmTab", "ReportTab07");

            return tb;
        }
        #endregion

        #region Tabella della Categoria sottosuolo

        /// <summary>
        /// Writes soil category, topographic condition and St for an ITA03 regulation. The header
        /// widths 1 and 2 add up to the 3 passed to InitArray, and the three AddColumn calls add
        /// one sub-header each: an empty one, ReportTab10 and ReportTab11. Soil and
        /// TopographicCondition are written as their int values.
        /// </summary>
        Table Table03Caratterizzazionesuolo()
        {
            int col = 0;
            string[] cells = null;
            string[] units = null;
            Table tb = InitArray(ref units, ref cells, 3);
            AddMainColumn(ref tb, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab08"), 1, Alignment.Left, VerticalAlignment.Top);
            AddMainColumn(ref tb, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab09"), 2, Alignment.Left, VerticalAlignment.Top);
            AddColumn(ref tb, ref cells, ref col, "", ref units, null, null, null, Alignment.Left, VerticalAlignment.Top);
            AddColumn(ref tb, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab10"), ref units, null, null, null, Alignment.Left, VerticalAlignment.Top);
            AddColumn(ref tb, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab11"), ref units, null, null, null, Alignment.Left, VerticalAlignment.Top);
            RegulationITA03 regTa;
            regTa = (RegulationITA03)reg;
            SetRow(ref tb, ref cells, ref col, (int)regTa.Soil, 1, 1, Alignment.Left, VerticalAlignment.Top);
            SetRow(ref tb, ref cells, ref col, (int)regTa.TopographicCondition, 1, 1, Alignment.Left, VerticalAlignment.Top);
            SetRow(ref tb, ref cells, ref col, regTa.St, 1, 1, 2, "", Alignment.Left, VerticalAlignment.Top);
            if (tb != null) tb.text = Language.GetFromDictionary("frmTab", "ReportTab12"); ;

            return tb;
        }

        #endregion

        #region Tabella Smorzamento

        /// <summary>
        /// Writes damping ξ and μ from an ITA03 regulation. The ξ column is declared with
        /// DimensionalFiguresLibrary.dfPercent, and csi is divided by 100 before it is written. A
        /// stored csi of 5 is therefore passed as 0.05.
        /// </summary>
        Table Table04Smorzamento()
        {
            int col = 0;
            string[] cells = null;
            string[] units = null;
            Table tb = InitArray(ref units, ref cells, 2);
            AddMainColumn(ref tb, ref cells, ref col, "ξ", 1, Alignment.Left, VerticalAlignment.Top);
            AddMainColumn(ref tb, ref cells, ref col, "μ", 1, Alignment.Left, VerticalAlignment.Top);
            AddColumn(ref tb, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfPercent, UnitsNm, null, Alignment.Left, VerticalAlignment.Top);
            AddColumn(ref tb, ref cells, ref col, "", ref units, null, null, null, Alignment.Left, VerticalAlignment.Top);
            RegulationITA03 regTa;
            regTa = (RegulationITA03)reg;
            SetRow(ref tb, ref cells, ref col, regTa.csi / 100f, 1, 1, 2, "", Alignment.Left, VerticalAlignment.Top);
            SetRow(ref tb, ref cells, ref col, regTa.eta, 1, 1, 2, "", Alignment.Left, VerticalAlignment.Top);
            if (tb != null) tb.text = Language.GetFromDictionary("frmTab", "ReportTab13");

            return tb;
        }

        #endregion

        #endregion




        #endregion
        #endregion
    }
}
