/*
 * Builds up to three masonry-panel result tables: node displacements per panel, forces and sliding
 * data along each panel edge, and in-plane shear behaviour per panel. Each table is produced only
 * when it is in tableselected and MansoryPanelCount is positive. Every table follows the same
 * sequence: InitArray sizes it, AddMainColumn and AddColumn lay out two header rows, and the walls
 * are walked with WriteFill heading each wall that has masonry panels. SetRow then fills cells
 * panel by panel, and SetLegend closes the table. Header and legend texts come from
 * SetProgressiveMessagges driven by the shared ww field, so call order decides which text each
 * header gets.
 */
using _3DMCore;
using BaseLyr;
using ReportBase;
using System;
using System.Collections.Generic;
using ThemeManagementUI;
using Microsoft.VisualBasic;
using static _3DMCore.Panel;

namespace ReportLibrary
{
    internal partial class Report3DMacro : ReportBase.ReportBase
    {
        /// <summary>
        /// An iterator property: each table is built only when the enumeration reaches its yield,
        /// so a caller that stops after the first table never builds the others. Tables come out in
        /// fixed order (displacements, edge forces, in-plane behaviour), and an unselected table is
        /// skipped without a placeholder.
        /// </summary>
        private IEnumerable<ReportBase.Table> EnumMacroMurario
        {
            get
            {
                // col, cells and units are shared by all three tables. InitArray
                // resets the header and row buffers for each table, and col is passed by reference
                // to every AddColumn and SetRow call.
                int col = 0;
                string[] cells = null;
                string[] units = null;

                // Displacement table: one row per masonry panel, giving each computational node's
                // id and its u, v, w displacements.
                if (this.tableselected.Contains(ReportTableEnum.DispPanelNodes) && this.MansoryPanelCount > 0)
                {
                    // 17 matches both header rows: main spans 1+4+4+4+4 = 17, and the sub-columns
                    // are one blank plus four groups of Id, u, v, w, which is 1 + 4×4 = 17.
                    ReportBase.Table result = this.InitArray(ref units, ref cells, 17);

                    // ww is received by reference by each following SetProgressiveMessagges call,
                    // so setting it here fixes where this run of header texts starts, and
                    // reordering the calls below may shift which text lands on which header.
                    this.ww = 967;
                    this.AddMainColumn(ref result, ref cells, ref col, this.SetProgressiveMessagges(ref this.ww), 1);
                    this.AddMainColumn(ref result, ref cells, ref col, this.SetProgressiveMessagges(ref this.ww), 4);
                    this.AddMainColumn(ref result, ref cells, ref col, this.SetProgressiveMessagges(ref this.ww), 4);
                    this.AddMainColumn(ref result, ref cells, ref col, this.SetProgressiveMessagges(ref this.ww), 4);
                    this.AddMainColumn(ref result, ref cells, ref col, this.SetProgressiveMessagges(ref this.ww), 4);
                    // The blank sub-column sits under the single-span main column that holds the
                    // panel id; each later Id, u, v, w group sits under one of the four-span main
                    // columns.
                    this.AddColumn(ref result, ref cells, ref col, "", ref units);
                    this.AddColumn(ref result, ref cells, ref col, "Id", ref units);
                    this.AddColumn(ref result, ref cells, ref col, "u", ref units, DimensionalFiguresLibrary.dfLen, this.UnitsNmm);
                    this.AddColumn(ref result, ref cells, ref col, "v", ref units, DimensionalFiguresLibrary.dfLen, this.UnitsNmm);
                    this.AddColumn(ref result, ref cells, ref col, "w", ref units, DimensionalFiguresLibrary.dfLen, this.UnitsNmm);
                    this.AddColumn(ref result, ref cells, ref col, "Id", ref units);
                    this.AddColumn(ref result, ref cells, ref col, "u", ref units, DimensionalFiguresLibrary.dfLen, this.UnitsNmm);
                    this.AddColumn(ref result, ref cells, ref col, "v", ref units, DimensionalFiguresLibrary.dfLen, this.UnitsNmm);
                    this.AddColumn(ref result, ref cells, ref col, "w", ref units, DimensionalFiguresLibrary.dfLen, this.UnitsNmm);
                    this.AddColumn(ref result, ref cells, ref col, "Id", ref units);
                    this.AddColumn(ref result, ref cells, ref col, "u", ref units, DimensionalFiguresLibrary.dfLen, this.UnitsNmm);
                    this.AddColumn(ref result, ref cells, ref col, "v", ref units, DimensionalFiguresLibrary.dfLen, this.UnitsNmm);
                    this.AddColumn(ref result, ref cells, ref col, "w", ref units, DimensionalFiguresLibrary.dfLen, this.UnitsNmm);
                    this.AddColumn(ref result, ref cells, ref col, "Id", ref units);
                    this.AddColumn(ref result, ref cells, ref col, "u", ref units, DimensionalFiguresLibrary.dfLen, this.UnitsNmm);
                    this.AddColumn(ref result, ref cells, ref col, "v", ref units, DimensionalFiguresLibrary.dfLen, this.UnitsNmm);
                    this.AddColumn(ref result, ref cells, ref col, "w", ref units, DimensionalFiguresLibrary.dfLen, this.UnitsNmm);
                    // Declared once and overwritten by NodeWallDisplacements through ref for every
                    // node, so each row shows the values just computed for that node.
                    float dispU = 0f;
                    float dispV = 0f;
                    float dispW = 0f;
                    // Walls with no masonry panels are skipped before WriteFill, so no wall
                    // heading appears without rows beneath it.
                    foreach (Surface wall in this._model.Elements.Walls)
                    {
                        if (wall.Elements.Panels.CountMasonry() <= 0)
                        {
                            continue;
                        }
                        this.WriteFill(ref result, wall.ElementName(false));
                        foreach (Panel panel in wall.Elements.Panels)
                        {
                            // Only panels whose format is PanelMasonry are written; other panel
                            // types on the same wall add no cells.
                            if (panel.Format.FormatType == formatType.PanelMasonry)
                            {
                                // One panel id cell, followed by four cells for each node. The
                                // layout fits the 17 columns only when nNodes is 4. With any other
                                // node count, col goes out of step with the column count and rows
                                // wrap into the wrong places.
                                this.SetRow(ref result, ref cells, ref col, panel.Id, 1, 1);
                                // Nodes are taken in ComputationalNode order from 0 to nNodes - 1,
                                // and each adds an id cell and three displacement cells.
                                for (int i = 0; i <= panel.nNodes - 1; i++)
                                {
                                    panel.NodeWallDisplacements(panel.ComputationalNode[i], ref dispU, ref dispV, ref dispW);
                                    this.SetRow(ref result, ref cells, ref col, panel.ComputationalNode[i].Id, 1, 1);
                                    this.SetRow(ref result, ref cells, ref col, dispU, 1, 1, 2);
                                    this.SetRow(ref result, ref cells, ref col, dispV, 1, 1, 2);
                                    this.SetRow(ref result, ref cells, ref col, dispW, 1, 1, 2);
                                }
                            }
                        }
                    }
                    // Title and legend are attached after all rows; the title uses a fixed message
                    // number, while the legend lines again walk ww from its reset value.
                    if (result != null)
                    {
                        result.text = this.SetProgressiveMessagges(965);
                        this.ww = 959;
                        this.SetLegend(ref result, this.rient(2) + this.SetProgressiveMessagges(ref this.ww));
                        this.SetLegend(ref result, this.rient(2) + this.SetProgressiveMessagges(ref this.ww));
                        this.SetLegend(ref result, this.rient(4) + this.SetProgressiveMessagges(ref this.ww));
                        this.SetLegend(ref result, this.rient(4) + this.SetProgressiveMessagges(ref this.ww));
                        this.SetLegend(ref result, this.rient(4) + this.SetProgressiveMessagges(ref this.ww));
                        this.SetLegend(ref result, this.rient(4) + this.SetProgressiveMessagges(ref this.ww));
                    }
                    yield return result;
                }

                // Edge table: for each of a panel's four edges that has at least one interface, it
                // writes the summed normal force, shear and moment, the two ξ values and, when
                // sliding is enabled, contact area, sliding strength and sliding elongation.
                if (this.tableselected.Contains(ReportTableEnum.StressAndStrainPanelEdges) && this.MansoryPanelCount > 0)
                {
                    // 10 columns: main spans 1+1+3+2+3 = 10, matching the ten AddColumn calls
                    // below; every row written later must also add exactly ten cells.
                    ReportBase.Table result2 = this.InitArray(ref units, ref cells, 10);

                    this.ww = 996;
                    // The first main header is the literal "Id"; ww only starts feeding texts from
                    // the second main header on.
                    this.AddMainColumn(ref result2, ref cells, ref col, "Id", 1);
                    this.AddMainColumn(ref result2, ref cells, ref col, this.SetProgressiveMessagges(ref this.ww), 1);
                    this.AddMainColumn(ref result2, ref cells, ref col, this.SetProgressiveMessagges(ref this.ww), 3);
                    this.AddMainColumn(ref result2, ref cells, ref col, this.SetProgressiveMessagges(ref this.ww), 2);
                    this.AddMainColumn(ref result2, ref cells, ref col, this.SetProgressiveMessagges(ref this.ww), 3);
                    this.AddColumn(ref result2, ref cells, ref col, "", ref units);
                    this.AddColumn(ref result2, ref cells, ref col, "", ref units);
                    this.AddColumn(ref result2, ref cells, ref col, "N", ref units, DimensionalFiguresLibrary.dfForce, this.UnitsKNm);
                    this.AddColumn(ref result2, ref cells, ref col, "V", ref units, DimensionalFiguresLibrary.dfForce, this.UnitsKNm);
                    this.AddColumn(ref result2, ref cells, ref col, "M", ref units, DimensionalFiguresLibrary.dfMoment, this.UnitsKNm);
                    this.AddColumn(ref result2, ref cells, ref col, "ξt", ref units);
                    this.AddColumn(ref result2, ref cells, ref col, "ξc", ref units);
                    // These two sub-headers add a suffix from SetProgressiveMessagges, continuing
                    // the ww run left by the main headers above.
                    this.AddColumn(ref result2, ref cells, ref col, "A" + this.SetProgressiveMessagges(ref this.ww), ref units, DimensionalFiguresLibrary.dfArea, this.UnitsNcm);
                    this.AddColumn(ref result2, ref cells, ref col, "V" + this.SetProgressiveMessagges(ref this.ww), ref units, DimensionalFiguresLibrary.dfForce, this.UnitsKNm);
                    this.AddColumn(ref result2, ref cells, ref col, "εpl", ref units);
                    // Declared outside the loops and filled through ref by the response calls, so
                    // each holds whatever the most recent call wrote.
                    int side = 0;
                    float abscissa0 = 0f;
                    float abscissa1 = 0f;
                    float abscissa2 = 0f;
                    float abscissa3 = 0f;
                    float limit0 = 0f;
                    float limit1 = 0f;
                    float xiCompression = 0f;
                    float xiTension = 0f;
                    float startAbscissa = 0f;
                    float endAbscissa = 0f;
                    float momentValue = 0f;
                    float contactArea = 0f;
                    float slidingStrength = 0f;
                    // One vector is reused for every edge: AssignVectorToMidPoint rewrites it from
                    // the edge's two nodes with 0.5f, and it is then handed to GetNM for the
                    // moment.
                    BaseLyr.Vector3F midPoint = new BaseLyr.Vector3F();
                    foreach (Surface wall in this._model.Elements.Walls)
                    {
                        if (wall.Elements.Panels.CountMasonry() <= 0)
                        {
                            continue;
                        }
                        this.WriteFill(ref result2, wall.ElementName(false));
                        foreach (Panel panel in wall.Elements.Panels)
                        {
                            if (panel.Format.FormatType != formatType.PanelMasonry)
                            {
                                continue;
                            }
                            // Edges are fixed at four, from node i to node next, and next wraps so
                            // i = 3 pairs node 3 with node 0 and closes the loop.
                            for (int i = 0; i <= 3; i++)
                            {
                                int next = i + 1;
                                if (next == 4)
                                {
                                    next = 0;
                                }
                                UtilModel.AssignVectorToMidPoint(midPoint, panel.ComputationalNode[i], panel.ComputationalNode[next], 0.5f);
                                // Per-edge totals over every interface lying on this edge; they
                                // form the summary row.
                                float normalSum = 0f;
                                float shearSum = 0f;
                                float momentSum = 0f;
                                bool multiple = false;
                                int count = 0;
                                // First pass only classifies the edge: it counts matching
                                // interfaces and stops at the second match, so multiple is true
                                // exactly when two or more interfaces lie on the edge.
                                foreach (InterfaceEdge edge in panel.Interfaces)
                                {
                                    if (edge.IsIncludedInEdge(panel.ComputationalNode[i], panel.ComputationalNode[next]))
                                    {
                                        count++;
                                        if (count > 1)
                                        {
                                            multiple = true;
                                            break;
                                        }
                                    }
                                }
                                // An edge with no interface on it produces no row at all.
                                if (count == 0)
                                {
                                    continue;
                                }
                                count = 0;
                                // After the second pass this holds the last matching interface;
                                // when only one matches, it is the one whose sliding springs feed
                                // the single row's elongation.
                                InterfaceEdge edgeInterface = null;
                                foreach (InterfaceEdge interf in panel.Interfaces)
                                {
                                    if (!interf.IsIncludedInEdge(panel.ComputationalNode[i], panel.ComputationalNode[next]))
                                    {
                                        continue;
                                    }
                                    edgeInterface = interf;
                                    // Interface results are looked up by the wall's ModelIndex and
                                    // then by the interface's own WallIndex within that wall.
                                    InterfaceResponse rate = this._model.Response.WallResponses[wall.ModelIndex].InterfaceResponses[interf.Interf.WallIndex];
                                    bool msgFlag = false;
                                    // Which side of the interface the panel sits on is chosen by
                                    // reference identity against Element[0] and Element[1], and
                                    // side then selects the panel's side in GetT, GetNM and
                                    // GetLenghtFlex.
                                    if (object.ReferenceEquals(interf.Interf.Element[0], panel))
                                    {
                                        side = 0;
                                    }
                                    else if (object.ReferenceEquals(interf.Interf.Element[1], panel))
                                    {
                                        side = 1;
                                    }
                                    else
                                    {
                                        ShowMessage.ShowMsg("Attenzione l'elemento non appartiene all'interfaccia selezionata.", MsgBoxStyle.OkOnly, "3DMacro", ref msgFlag, false, -1);
                                    }
                                    float t = rate.GetT(panel, interf, side);
                                    BaseLyr.Vector3F direction = null;
                                    // GetNM returns the normal force and also writes momentValue
                                    // and direction through ref; the moment is taken about
                                    // midPoint of the current edge.
                                    float n = rate.GetNM(panel, i, midPoint, ref momentValue, side, ref direction);
                                    float moment;
                                    // The moment sign is flipped on Upper and Left edges, so
                                    // that moments summed around the panel follow one sign
                                    // convention.
                                    if (panel.EdgePosition(i) == EdgePositionEnum.Upper || panel.EdgePosition(i) == EdgePositionEnum.Left)
                                    {
                                        moment = 0f - momentValue;
                                    }
                                    else
                                    {
                                        moment = momentValue;
                                    }
                                    shearSum += t;
                                    normalSum += n;
                                    momentSum += moment;
                                    // The edge length is taken from the interface's abscissas for
                                    // edge i, and Abs makes it independent of their order: start
                                    // 2.5 and end 0.5 give 2.0.
                                    interf.InterfaceAbscissa(i, ref startAbscissa, ref endAbscissa);
                                    float edgeLength = System.Math.Abs(endAbscissa - startAbscissa);
                                    // GetNAbscissa fills four abscissas and two limits and returns
                                    // how many abscissas apply; GetContactLenght combines them
                                    // into the contact length used for contactArea.
                                    int nAbscissa = rate.GetNAbscissa(panel, ref abscissa0, ref abscissa1, ref abscissa2, ref abscissa3, ref limit0, ref limit1);
                                    float contactLenght = this.GetContactLenght(nAbscissa, limit0, limit1, abscissa0, abscissa1, abscissa2, abscissa3);
                                    rate.GetLenghtFlex(panel, ref xiCompression, ref xiTension, side);
                                    contactArea = contactLenght * panel.GetThickness();
                                    float edgeArea = edgeLength * panel.GetThickness();
                                    // Sliding strength is (c + μ·N/A_edge)·A_contact, with this
                                    // interface's own N over its own edge area. For
                                    // example, c=0.1, μ=0.4, N=50, A_edge=100, A_contact=80 gives
                                    // (0.1+0.2)·80=24. A zero edge length makes edgeArea zero and
                                    // the division gives infinity or NaN.
                                    slidingStrength = (((MasonryWallTemplate)(object)panel.Format).MasonryMaterial.sliding_c + ((MasonryWallTemplate)(object)panel.Format).MasonryMaterial.sliding_mu * n / edgeArea) * contactArea;
                                    // With several interfaces on one edge, each interface gets its
                                    // own row, marked with "*" and its two interface node ids,
                                    // before the edge's summary row.
                                    if (multiple)
                                    {
                                        this.SetRow(ref result2, ref cells, ref col, panel.Id, 1, 1);
                                        this.SetRow(ref result2, ref cells, ref col, "*" + UtilBase.Format(4, interf.Interf.Node[0].Id) + " -" + UtilBase.Format(4, interf.Interf.Node[1].Id), 1, 1);
                                        this.SetRow(ref result2, ref cells, ref col, n, 1, 1, 2);
                                        this.SetRow(ref result2, ref cells, ref col, t, 1, 1, 2);
                                        this.SetRow(ref result2, ref cells, ref col, moment, 1, 1, 2);
                                        this.SetRow(ref result2, ref cells, ref col, UtilBase.FormatTab(xiTension, 2, false), 1, 1);
                                        this.SetRow(ref result2, ref cells, ref col, UtilBase.FormatTab(xiCompression, 2, false), 1, 1);
                                        // Whether sliding is enabled decides the last three cells;
                                        // "N.A." fills them otherwise so each row still has ten
                                        // cells.
                                        if (((MasonryWallTemplate)(object)panel.Format).MasonryMaterial.sliding_enabled)
                                        {
                                            this.SetRow(ref result2, ref cells, ref col, contactArea, 1, 1, 2);
                                            this.SetRow(ref result2, ref cells, ref col, slidingStrength, 1, 1, 2);
                                            float elongation = 0f;
                                            // Only the first spring of each sliding list is read,
                                            // and a side with no springs adds nothing, so with
                                            // both lists empty the elongation is 0.
                                            if (interf.Interf.SpringSliding0.Count > 0)
                                            {
                                                elongation += interf.Interf.SpringSliding0[0].CurrentElongation();
                                            }
                                            if (interf.Interf.SpringSliding1.Count > 0)
                                            {
                                                elongation += interf.Interf.SpringSliding1[0].CurrentElongation();
                                            }
                                            this.SetRow(ref result2, ref cells, ref col, elongation, 1, 1, 2);
                                        }
                                        else
                                        {
                                            this.SetRow(ref result2, ref cells, ref col, "N.A.", 1, 1);
                                            this.SetRow(ref result2, ref cells, ref col, "N.A.", 1, 1);
                                            this.SetRow(ref result2, ref cells, ref col, "N.A.", 1, 1);
                                        }
                                    }
                                    count++;
                                }
                                // Summary row for a multi-interface edge: panel id, edge node ids,
                                // the three sums, then five blank cells for 2 + 3 + 5 = 10. The
                                // continue keeps the single-interface row below from also being
                                // written.
                                if (multiple)
                                {
                                    this.SetRow(ref result2, ref cells, ref col, panel.Id, 1, 1);
                                    this.SetRow(ref result2, ref cells, ref col, " " + UtilBase.Format(4, panel.ComputationalNode[i].Id) + " -" + UtilBase.Format(4, panel.ComputationalNode[next].Id), 1, 1);
                                    this.SetRow(ref result2, ref cells, ref col, normalSum, 1, 1, 2);
                                    this.SetRow(ref result2, ref cells, ref col, shearSum, 1, 1, 2);
                                    this.SetRow(ref result2, ref cells, ref col, momentSum, 1, 1, 2);
                                    this.SetRow(ref result2, ref cells, ref col, "", 1, 1);
                                    this.SetRow(ref result2, ref cells, ref col, "", 1, 1);
                                    this.SetRow(ref result2, ref cells, ref col, "", 1, 1);
                                    this.SetRow(ref result2, ref cells, ref col, "", 1, 1);
                                    this.SetRow(ref result2, ref cells, ref col, "", 1, 1);
                                    continue;
                                }
                                // Single-interface row: the sums equal that interface's own
                                // values, and the ξ, contact area and sliding strength cells come
                                // from its one pass through the loop above.
                                this.SetRow(ref result2, ref cells, ref col, panel.Id, 1, 1);
                                this.SetRow(ref result2, ref cells, ref col, " " + UtilBase.Format(4, panel.ComputationalNode[i].Id) + " -" + UtilBase.Format(4, panel.ComputationalNode[next].Id), 1, 1);
                                this.SetRow(ref result2, ref cells, ref col, normalSum, 1, 1, 2);
                                this.SetRow(ref result2, ref cells, ref col, shearSum, 1, 1, 2);
                                this.SetRow(ref result2, ref cells, ref col, momentSum, 1, 1, 2);
                                this.SetRow(ref result2, ref cells, ref col, UtilBase.FormatTab(xiTension, 2, false), 1, 1);
                                this.SetRow(ref result2, ref cells, ref col, UtilBase.FormatTab(xiCompression, 2, false), 1, 1);
                                float totalElongation = 0f;
                                if (((MasonryWallTemplate)(object)panel.Format).MasonryMaterial.sliding_enabled)
                                {
                                    this.SetRow(ref result2, ref cells, ref col, contactArea, 1, 1, 2);
                                    this.SetRow(ref result2, ref cells, ref col, slidingStrength, 1, 1, 2);
                                    // Elongation is read from the interface matched to this
                                    // edge.
                                    if (edgeInterface.Interf.SpringSliding0.Count > 0)
                                    {
                                        totalElongation += edgeInterface.Interf.SpringSliding0[0].CurrentElongation();
                                    }
                                    if (edgeInterface.Interf.SpringSliding1.Count > 0)
                                    {
                                        totalElongation += edgeInterface.Interf.SpringSliding1[0].CurrentElongation();
                                    }
                                    this.SetRow(ref result2, ref cells, ref col, totalElongation, 1, 1, 2);
                                }
                                else
                                {
                                    this.SetRow(ref result2, ref cells, ref col, "N.A.", 1, 1);
                                    this.SetRow(ref result2, ref cells, ref col, "N.A.", 1, 1);
                                    this.SetRow(ref result2, ref cells, ref col, "N.A.", 1, 1);
                                }
                            }
                        }
                    }
                    // Legend lines continue ww from its reset value below; the image is added
                    // after the whole legend.
                    if (result2 != null)
                    {
                        result2.text = this.SetProgressiveMessagges(995);
                        this.ww = 974;
                        this.SetLegend(ref result2, this.rient(2) + this.SetProgressiveMessagges(ref this.ww));
                        this.SetLegend(ref result2, this.rient(2) + this.SetProgressiveMessagges(ref this.ww));
                        this.SetLegend(ref result2, this.rient(2) + this.SetProgressiveMessagges(ref this.ww), null, true);
                        this.SetLegend(ref result2, this.rient(4) + this.SetProgressiveMessagges(ref this.ww));
                        this.SetLegend(ref result2, this.rient(4) + this.SetProgressiveMessagges(ref this.ww));
                        this.SetLegend(ref result2, this.rient(4) + this.SetProgressiveMessagges(ref this.ww));
                        this.SetLegend(ref result2, this.rient(2) + this.SetProgressiveMessagges(ref this.ww), null, true);
                        this.SetLegend(ref result2, this.rient(4) + "-ξ" + this.SetProgressiveMessagges(ref this.ww));
                        this.SetLegend(ref result2, this.rient(4) + "-ξ" + this.SetProgressiveMessagges(ref this.ww));
                        this.SetLegend(ref result2, this.rient(2) + this.SetProgressiveMessagges(ref this.ww), null, true);
                        this.SetLegend(ref result2, this.rient(4) + this.SetProgressiveMessagges(ref this.ww));
                        this.SetLegend(ref result2, this.rient(4) + this.SetProgressiveMessagges(ref this.ww));
                        this.SetLegend(ref result2, this.rient(4) + "-ε" + this.SetProgressiveMessagges(ref this.ww));
                        this.SetLegend(ref result2, this.rient(4) + this.SetProgressiveMessagges(ref this.ww));
                        this.xPrintImage2(ref result2, "ConvPannello.JPG", 5, -1);
                    }
                    yield return result2;
                }

                // In-plane behaviour table: one row per masonry panel with diagonal shear, the two
                // average edge normal forces, a shear limit, the shear strain γ and a state code.
                if (this.tableselected.Contains(ReportTableEnum.OnPlaneBehaviourPanels) && this.MansoryPanelCount > 0)
                {
                    // 7 columns: main spans 1+3+3 = 7, matching the seven AddColumn calls that
                    // follow.
                    ReportBase.Table result3 = this.InitArray(ref units, ref cells, 7);

                    this.ww = 1021;
                    this.AddMainColumn(ref result3, ref cells, ref col, this.SetProgressiveMessagges(ref this.ww), 1);
                    this.AddMainColumn(ref result3, ref cells, ref col, this.SetProgressiveMessagges(ref this.ww), 3);
                    this.AddMainColumn(ref result3, ref cells, ref col, this.SetProgressiveMessagges(ref this.ww), 3);
                    this.AddColumn(ref result3, ref cells, ref col, "", ref units);
                    this.AddColumn(ref result3, ref cells, ref col, "V", ref units, DimensionalFiguresLibrary.dfForce, this.UnitsKNm);
                    this.AddColumn(ref result3, ref cells, ref col, "N" + this.SetProgressiveMessagges(ref this.ww), ref units, DimensionalFiguresLibrary.dfForce, this.UnitsKNm);
                    this.AddColumn(ref result3, ref cells, ref col, "N" + this.SetProgressiveMessagges(ref this.ww), ref units, DimensionalFiguresLibrary.dfForce, this.UnitsKNm);
                    this.AddColumn(ref result3, ref cells, ref col, "V" + this.SetProgressiveMessagges(ref this.ww), ref units, DimensionalFiguresLibrary.dfForce, this.UnitsKNm);
                    this.AddColumn(ref result3, ref cells, ref col, "γ", ref units, DimensionalFiguresLibrary.dfPercent, this.UnitsKNm);
                    // ww is reset before the last sub-header, so that header does not continue
                    // from the texts used by the ones before it.
                    this.ww = 1027;
                    this.AddColumn(ref result3, ref cells, ref col, this.SetProgressiveMessagges(ref this.ww), ref units);
                    float width = 0f;
                    float height = 0f;
                    int vertical = 0;
                    int horizontal = 0;
                    float geometry5 = 0f;
                    float geometry6 = 0f;
                    foreach (Surface wall in this._model.Elements.Walls)
                    {
                        if (wall.Elements.Panels.CountMasonry() <= 0)
                        {
                            continue;
                        }
                        this.WriteFill(ref result3, wall.ElementName(false));
                        foreach (Panel panel in wall.Elements.Panels)
                        {
                            if (panel.Format.FormatType != formatType.PanelMasonry)
                            {
                                continue;
                            }
                            // The array is indexed by edge 0 to 3 and read below in opposite
                            // pairs, 0 with 2 and 1 with 3.
                            float[] normalStressArray = this.GetNormalForceEdgePerTab(panel);
                            // GetGeometry fills vertical, horizontal, width and height through
                            // ref; vertical then serves as an index offset, so the indices
                            // vertical+2 and 3-vertical stay within 0 to 3 only when it is 0 or 1.
                            panel.GetGeometry(ref vertical, ref horizontal, ref width, ref height, ref geometry5, ref geometry6);
                            PanelResponse panelResponse = this._model.Response.WallResponses[wall.ModelIndex].PanelResponses[panel.WallIndex];
                            // Each force is the negated mean of two opposite edges: with vertical
                            // 0, array[0] = -40 and array[2] = -60 give verticalForce 50, and
                            // horizontalForce uses edges 1 and 3.
                            double verticalForce = -0.5 * (normalStressArray[vertical] + normalStressArray[vertical + 2]);
                            double horizontalForce = -0.5 * (normalStressArray[1 - vertical] + normalStressArray[3 - vertical]);
                            panelResponse.GetPhi();
                            // Strength is read from the first value of the first spring in spring
                            // group 1 of the panel response.
                            float strength = panelResponse.SpringGroupResponses[1].SpringResponses[0].Strength.Data[0];
                            // Shear is 2·|strength|·B/√(B²+H²): strength 10 with B = 3 and H = 4
                            // gives 2·10·3/5 = 12.
                            double shear = 2f * System.Math.Abs(strength) * panel.B / System.Math.Sqrt(System.Math.Pow(panel.B, 2.0) + System.Math.Pow(panel.H, 2.0));
                            // γ is |(ugdl[2] − ugdl[0])/height + (ugdl[1] − ugdl[3])/width|:
                            // differences 0.002 over height 2 and 0.003 over width 3 give 0.001 +
                            // 0.001 = 0.002. A zero height or width makes a term infinite or NaN.
                            float gamma = System.Math.Abs((panelResponse.ugdl[2].Data[0] - panelResponse.ugdl[0].Data[0]) / height + (panelResponse.ugdl[1].Data[0] - panelResponse.ugdl[3].Data[0]) / width);
                            this.SetRow(ref result3, ref cells, ref col, panel.Id, 1, 1);
                            this.SetRow(ref result3, ref cells, ref col, shear, 1, 1, 2);
                            this.SetRow(ref result3, ref cells, ref col, horizontalForce, 1, 1, 2);
                            this.SetRow(ref result3, ref cells, ref col, verticalForce, 1, 1, 2);
                            // The limit is tau0·B·thickness + mu·(horizontalForce +
                            // verticalForce): tau0 0.1, B 3, thickness 0.3, mu 0.4 and forces
                            // summing to 50 give 0.09 + 20 = 20.09.
                            this.SetRow(ref result3, ref cells, ref col, ((MasonryWallTemplate)(object)panel.Format).MasonryMaterial.tau0 * panel.B * panel.Format.Thickness + ((MasonryWallTemplate)(object)panel.Format).MasonryMaterial.mu * (horizontalForce + verticalForce), 1, 1, 2);
                            this.SetRow(ref result3, ref cells, ref col, gamma, 1, 1, 2);
                            // The state of the first diagonal spring picks the code: the listed
                            // elastic and unloaded states give "EL", the listed plastic, soft and
                            // slip states give "SN", and any other state falls to "RT".
                            switch (panel.SpringsDiagonal[0].CurrentState())
                            {
                                case SpringState.Unloaded:
                                case SpringState.ElasticTraction:
                                case SpringState.CoulombElastic:
                                case SpringState.CoulombElasticReturn:
                                    this.SetRow(ref result3, ref cells, ref col, "EL", 1, 1);
                                    break;
                                case SpringState.CoulombPlastic1:
                                case SpringState.CoulombPlastic2:
                                case SpringState.CoulombSoft:
                                case SpringState.CoulombSlip:
                                case SpringState.PlasticTraction:
                                case SpringState.PlasticCompression:
                                    this.SetRow(ref result3, ref cells, ref col, "SN", 1, 1);
                                    break;
                                default:
                                    this.SetRow(ref result3, ref cells, ref col, "RT", 1, 1);
                                    break;
                            }
                        }
                    }
                    if (result3 != null)
                    {
                        result3.text = this.SetProgressiveMessagges(1020);
                        this.ww = 1007;
                        this.SetLegend(ref result3, this.rient(2) + this.SetProgressiveMessagges(ref this.ww));
                        this.SetLegend(ref result3, this.rient(2) + this.SetProgressiveMessagges(ref this.ww), null, true);
                        this.SetLegend(ref result3, this.rient(4) + this.SetProgressiveMessagges(ref this.ww));
                        this.SetLegend(ref result3, this.rient(4) + this.SetProgressiveMessagges(ref this.ww));
                        this.SetLegend(ref result3, this.rient(4) + this.SetProgressiveMessagges(ref this.ww));
                        this.SetLegend(ref result3, this.rient(2) + this.SetProgressiveMessagges(ref this.ww), null, true);
                        this.SetLegend(ref result3, this.rient(4) + this.SetProgressiveMessagges(ref this.ww));
                        this.SetLegend(ref result3, this.rient(4) + "-γ" + this.SetProgressiveMessagges(ref this.ww));
                        // ww is reset in the middle of the legend, so the last four legend lines
                        // draw their texts from a different starting point than the eight before
                        // them.
                        this.ww = 1016;
                        this.SetLegend(ref result3, this.rient(4) + this.SetProgressiveMessagges(ref this.ww));
                        this.SetLegend(ref result3, this.rient(6) + this.SetProgressiveMessagges(ref this.ww));
                        this.SetLegend(ref result3, this.rient(6) + this.SetProgressiveMessagges(ref this.ww));
                        this.SetLegend(ref result3, this.rient(6) + this.SetProgressiveMessagges(ref this.ww));
                    }
                    yield return result3;
                }
            }
        }
    }
}
