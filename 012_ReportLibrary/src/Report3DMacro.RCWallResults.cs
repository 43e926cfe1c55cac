/*
 * Builds up to three report tables from analysis results for wall panels whose format type is
 * RCWall: node displacements, forces and strains along panel edges, and in-plane panel behaviour.
 * Each table is built only when its entry is in tableselected and RCWallCount is above zero. Each
 * table follows the same order: InitArray sets the column count, AddMainColumn writes the spanned
 * header row, AddColumn writes one sub-column per cell, and then every wall surface with RCWall
 * panels gets a WriteFill row followed by SetRow cells for each panel. Title and legend texts come
 * from SetProgressiveMessagges, driven by the shared ww field, and each finished table is handed
 * out with yield return.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using BaseLyr;
using _3DMCore;
using ReportBase;
using ModelManagement;
using ThemeManagementUI;
using static Microsoft.VisualBasic.Interaction;
using Microsoft.VisualBasic;
using BelleLio;
using System.CodeDom;
using System.Collections;

namespace ReportLibrary
{
    internal partial class Report3DMacro : ReportBase.ReportBase
    {
        /// <summary>
        /// An iterator: nothing runs until the caller enumerates the result, and each block runs
        /// only when the caller asks for the next table. The three blocks are independent, so a
        /// caller can get zero, one, two or three tables. Model and response data are read at
        /// enumeration time, not when the method is called.
        /// </summary>
        private IEnumerable<Table> RCWallTablesCreator(List<Table> tables)
        {

            // indColumn, cells and units are shared by all three tables. InitArray
            // resets cells and units for each new table, while AddMainColumn, AddColumn and
            // SetRow move indColumn forward as cells are written.
            int indColumn = 0;
            string[] cells = null;
            string[] units = null;

            // Only the first block uses table; the second and third blocks build into their own
            // locals, table1 and table2.
            Table table = null;

            if (tableselected.Contains(ReportTableEnum.DispRCWallNodes) && RCWallCount > 0)
            {

                // Seventeen columns: the header spans add up to 1 + 4 + 4 + 4 + 4 = 17, and
                // seventeen AddColumn calls follow, one blank column plus four groups of Id, u, v
                // and w.
                table = InitArray(ref units, ref cells, 17);
                // The header calls pass ww by reference, so this value sets where the header
                // message sequence starts for this table.
                ww = 1038;
                AddMainColumn(ref table, ref cells, ref indColumn, SetProgressiveMessagges(ref ww), 1,
                    Alignment.Center, VerticalAlignment.Middle);
                AddMainColumn(ref table, ref cells, ref indColumn, SetProgressiveMessagges(ref ww), 4,
                    Alignment.Center, VerticalAlignment.Middle);
                AddMainColumn(ref table, ref cells, ref indColumn, SetProgressiveMessagges(ref ww), 4,
                    Alignment.Center, VerticalAlignment.Middle);
                AddMainColumn(ref table, ref cells, ref indColumn, SetProgressiveMessagges(ref ww), 4,
                    Alignment.Center, VerticalAlignment.Middle);
                AddMainColumn(ref table, ref cells, ref indColumn, SetProgressiveMessagges(ref ww), 4,
                    Alignment.Center, VerticalAlignment.Middle);

                // The blank sub-column sits under the one-wide first header and holds the panel Id
                // written at the start of each panel's cells.
                AddColumn(ref table, ref cells, ref indColumn, "", ref units, null, null,
                    null, Alignment.Center, VerticalAlignment.Middle);
                AddColumn(ref table, ref cells, ref indColumn, "Id", ref units, null, null,
                    null, Alignment.Center, VerticalAlignment.Middle);
                // u, v and w are lengths shown in UnitsNmm. Each Id column before them takes no
                // dimension or unit.
                AddColumn(ref table, ref cells, ref indColumn, "u", ref units, DimensionalFiguresLibrary.dfLen,
                    UnitsNmm, null, Alignment.Center, VerticalAlignment.Middle);
                AddColumn(ref table, ref cells, ref indColumn, "v", ref units, DimensionalFiguresLibrary.dfLen,
                    UnitsNmm, null, Alignment.Center, VerticalAlignment.Middle);
                AddColumn(ref table, ref cells, ref indColumn, "w", ref units, DimensionalFiguresLibrary.dfLen,
                    UnitsNmm, null, Alignment.Center, VerticalAlignment.Middle);
                AddColumn(ref table, ref cells, ref indColumn, "Id", ref units, null, null,
                    null, Alignment.Center, VerticalAlignment.Middle);
                AddColumn(ref table, ref cells, ref indColumn, "u", ref units, DimensionalFiguresLibrary.dfLen,
                    UnitsNmm, null, Alignment.Center, VerticalAlignment.Middle);
                AddColumn(ref table, ref cells, ref indColumn, "v", ref units, DimensionalFiguresLibrary.dfLen,
                    UnitsNmm, null, Alignment.Center, VerticalAlignment.Middle);
                AddColumn(ref table, ref cells, ref indColumn, "w", ref units, DimensionalFiguresLibrary.dfLen,
                    UnitsNmm, null, Alignment.Center, VerticalAlignment.Middle);
                AddColumn(ref table, ref cells, ref indColumn, "Id", ref units, null, null,
                    null, Alignment.Center, VerticalAlignment.Middle);
                AddColumn(ref table, ref cells, ref indColumn, "u", ref units, DimensionalFiguresLibrary.dfLen,
                    UnitsNmm, null, Alignment.Center, VerticalAlignment.Middle);
                AddColumn(ref table, ref cells, ref indColumn, "v", ref units, DimensionalFiguresLibrary.dfLen,
                    UnitsNmm, null, Alignment.Center, VerticalAlignment.Middle);
                AddColumn(ref table, ref cells, ref indColumn, "w", ref units, DimensionalFiguresLibrary.dfLen,
                    UnitsNmm, null, Alignment.Center, VerticalAlignment.Middle);
                AddColumn(ref table, ref cells, ref indColumn, "Id", ref units, null, null,
                    null, Alignment.Center, VerticalAlignment.Middle);
                AddColumn(ref table, ref cells, ref indColumn, "u", ref units, DimensionalFiguresLibrary.dfLen,
                    UnitsNmm, null, Alignment.Center, VerticalAlignment.Middle);
                AddColumn(ref table, ref cells, ref indColumn, "v", ref units, DimensionalFiguresLibrary.dfLen,
                    UnitsNmm, null, Alignment.Center, VerticalAlignment.Middle);
                AddColumn(ref table, ref cells, ref indColumn, "w", ref units, DimensionalFiguresLibrary.dfLen,
                    UnitsNmm, null, Alignment.Center, VerticalAlignment.Middle);

                // One set of displacement variables serves every node; NodeWallDisplacements
                // overwrites all three before each node's cells are written.
                float ufloat = 0;
                float vfloat = 0;
                float wfloat = 0;

                // foreach casts each item of the untyped collection to Surface, so an item of
                // another type throws InvalidCastException here.
                foreach (Surface surface in (System.Collections.CollectionBase)_model.Elements.Walls)
                {

                    // Surfaces with no RCWall panel get no fill row and no cells.
                    if (surface.Elements.Panels.CountRCWall() > 0)
                    {
                        // The fill row carries the surface name and comes before that surface's
                        // panel cells, grouping panels by surface.
                        WriteFill(ref table, surface.ElementName());

                        foreach (Panel panel in (System.Collections.CollectionBase)surface.Elements.Panels)
                        {
                            if (panel.Format.FormatType == formatType.RCWall)
                            {
                                // Each panel writes its Id and then four cells per node. With four
                                // nodes that is 1 + 4 × 4 = 17 cells, which matches the seventeen
                                // columns exactly.
                                SetRow(ref table, ref cells, ref indColumn, panel.Id, 1, 1, Alignment.Center,
                                    VerticalAlignment.Middle);


                                // The loop runs from 0 to nNodes - 1. When nNodes is 0, the panel
                                // writes only its Id cell.
                                for (int i = 0, loopTo = panel.nNodes - 1; i <= loopTo; i++)
                                {
                                    // The node's u, v and w come back through the ref arguments
                                    // and are written straight after the node Id.
                                    panel.NodeWallDisplacements(panel.ComputationalNode[i], ref ufloat, ref vfloat, ref wfloat);

                                    SetRow(ref table, ref cells, ref indColumn, panel.ComputationalNode[i].Id,
                                        1, 1, Alignment.Center, VerticalAlignment.Middle);
                                    SetRow(ref table, ref cells, ref indColumn, ufloat, 1, 1,
                                        2, "", Alignment.Center, VerticalAlignment.Middle);
                                    SetRow(ref table, ref cells, ref indColumn, vfloat, 1, 1,
                                        2, "", Alignment.Center, VerticalAlignment.Middle);
                                    SetRow(ref table, ref cells, ref indColumn, wfloat, 1, 1,
                                        2, "", Alignment.Center, VerticalAlignment.Middle);
                                }
                            }
                        }
                    }
                }

                // The null check covers only the title and legends; the table is yielded either
                // way.
                if (!(table is null))
                {
                    // The title takes a fixed message number, and the legends then read a sequence
                    // starting at 1030 through the shared ww.
                    table.text = SetProgressiveMessagges(1036);
                    ww = 1030;
                    SetLegend(ref table, rient(2) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref table, rient(2) + SetProgressiveMessagges(ref ww), null, true);
                    SetLegend(ref table, rient(4) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref table, rient(4) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref table, rient(4) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref table, rient(4) + SetProgressiveMessagges(ref ww));
                }

                // Enumeration pauses here until the caller asks for the next table.
                yield return table;
            }

            if (tableselected.Contains(ReportTableEnum.StressAndStrainRCWallEdges) && RCWallCount > 0)
            {
                // Ten columns: the header spans add up to 1 + 1 + 3 + 2 + 3 = 10, and ten
                // sub-columns follow.
                Table table1 = InitArray(ref units, ref cells, 10);
                ww = 1067;
                AddMainColumn(ref table1, ref cells, ref indColumn, "Id", 1,
                    Alignment.Center, VerticalAlignment.Middle);
                AddMainColumn(ref table1, ref cells, ref indColumn, SetProgressiveMessagges(ref ww), 1,
                    Alignment.Center, VerticalAlignment.Middle);
                AddMainColumn(ref table1, ref cells, ref indColumn, SetProgressiveMessagges(ref ww), 3,
                    Alignment.Center, VerticalAlignment.Middle);
                AddMainColumn(ref table1, ref cells, ref indColumn, SetProgressiveMessagges(ref ww), 2,
                    Alignment.Center, VerticalAlignment.Middle);
                AddMainColumn(ref table1, ref cells, ref indColumn, SetProgressiveMessagges(ref ww), 3,
                    Alignment.Center, VerticalAlignment.Middle);

                AddColumn(ref table1, ref cells, ref indColumn, "", ref units, null, null,
                    null, Alignment.Center, VerticalAlignment.Middle);
                AddColumn(ref table1, ref cells, ref indColumn, "", ref units, null, null,
                    null, Alignment.Center, VerticalAlignment.Middle);
                AddColumn(ref table1, ref cells, ref indColumn, "N", ref units, DimensionalFiguresLibrary.dfForce,
                    UnitsKNm, null, Alignment.Center, VerticalAlignment.Middle);
                AddColumn(ref table1, ref cells, ref indColumn, "V", ref units, DimensionalFiguresLibrary.dfForce,
                    UnitsKNm, null, Alignment.Center, VerticalAlignment.Middle);
                AddColumn(ref table1, ref cells, ref indColumn, "M", ref units, DimensionalFiguresLibrary.dfMoment,
                    UnitsKNm, null, Alignment.Center, VerticalAlignment.Middle);
                AddColumn(ref table1, ref cells, ref indColumn, "ξt", ref units, null, null, null,
                    Alignment.Center, VerticalAlignment.Middle);
                AddColumn(ref table1, ref cells, ref indColumn, "ξc", ref units, null, null, null,
                    Alignment.Center, VerticalAlignment.Middle);
                // These two sub-column labels also advance ww, so they take the messages after the
                // main header texts.
                AddColumn(ref table1, ref cells, ref indColumn, "A" + SetProgressiveMessagges(ref ww), ref units,
                    DimensionalFiguresLibrary.dfArea, UnitsNcm, null, Alignment.Center, VerticalAlignment.Middle);
                AddColumn(ref table1, ref cells, ref indColumn, "V" + SetProgressiveMessagges(ref ww), ref units,
                    DimensionalFiguresLibrary.dfForce, UnitsKNm, null, Alignment.Center, VerticalAlignment.Middle);
                AddColumn(ref table1, ref cells, ref indColumn, "εpl", ref units, null, null, null,
                    Alignment.Center, VerticalAlignment.Middle);


                // iedge is declared outside all the loops. When a panel is on neither side of an
                // interface, it keeps the value set for the previous interface.
                int iedge = 0;
                float nwliftedge = 0;
                float szliftedge = 0;
                float vwliftedge = 0;
                float PhordWall = 0;
                float PverWall = 0;
                float PhordMortise = 0;
                float PverMortise = 0;
                float PhordTenon = 0;
                float PverTenon = 0;
                float PhordCyl = 0;
                float PverCyl = 0;
                float AbscMortise = 0;
                float AbscTenon = 0;
                float EccordWall = 0;
                float Lliftedge = 0;
                float thMort = 0;
                // One vector is reused for every edge. AssignVectorToMidPoint rewrites it before
                // GetNM reads it.
                Vector3F p = new Vector3F();
                InterfaceResponse interfResp;
                float ntot = 0;
                float vtot = 0;
                float mtot = 0;
                float[] nedge = new float[4];

                foreach (Surface surface in (System.Collections.CollectionBase)_model.Elements.Walls)
                {
                    if (surface.Elements.Panels.CountRCWall() > 0)
                    {
                        WriteFill(ref table1, surface.ElementName());

                        foreach (Panel panel in (System.Collections.CollectionBase)surface.Elements.Panels)
                        {
                            if (panel.Format.FormatType == formatType.RCWall)
                            {
                                // The four edges run node i to node j, with j wrapping from 4 to
                                // 0, so i = 3 gives the closing edge from node 3 back to node 0.
                                // This indexing expects at least four computational nodes.
                                for (int i = 0; i <= 3; i++)
                                {
                                    int j = i + 1;
                                    if (j == 4)
                                    {
                                        j = 0;
                                    }

                                    UtilModel.DistanceBetween(panel.ComputationalNode[i], panel.ComputationalNode[j]);
                                    nedge[i] = 0.0f;

                                    // The factor 0.5 places p halfway between the two edge nodes,
                                    // and GetNM reads that point.
                                    UtilModel.AssignVectorToMidPoint(p, panel.ComputationalNode[i],
                                        panel.ComputationalNode[j], 0.5f);

                                    // The totals are reset for each edge, so an edge row sums only
                                    // the interfaces lying on that edge.
                                    ntot = 0;
                                    vtot = 0;
                                    mtot = 0;

                                    // First pass: count the interfaces on this edge, stopping at
                                    // the second match. scissoring is true when more than one
                                    // interface shares the edge.
                                    bool scissoring = false;
                                    int nCont = 0;
                                    foreach (InterfaceEdge edge in (System.Collections.CollectionBase)panel.Interfaces)
                                    {
                                        if (edge.IsIncludedInEdge(panel.ComputationalNode[i], panel.ComputationalNode[j]))
                                        {
                                            nCont += 1;
                                            if (nCont > 1)
                                            {
                                                scissoring = true;
                                                break;
                                            }
                                        }
                                    }

                                    // An edge with no interface writes no row at all. nCont is
                                    // zeroed before the second pass counts again.
                                    if (nCont == 0)
                                        continue;
                                    nCont = 0;

                                    // Second pass: every matching interface is processed,
                                    // including any beyond the second one, where the first pass
                                    // stopped counting.
                                    foreach (InterfaceEdge edge in (System.Collections.CollectionBase)panel.Interfaces)
                                    {
                                        if (edge.IsIncludedInEdge(panel.ComputationalNode[i], panel.ComputationalNode[j]))
                                        {
                                            // The wall response is picked by the surface's
                                            // ModelIndex, and the interface response within it by
                                            // the interface element's WallIndex.
                                            interfResp = _model.Response.WallResponses[surface.ModelIndex].InterfaceResponses[((WallElement)edge.Interf).WallIndex];
                                            bool IsWin = false;
                                            // iedge tells the response calls which side of the
                                            // interface the panel is on: 0 for Element[0] and 1
                                            // for Element[1]. When the panel is on neither side, a
                                            // message box is shown and processing goes on.
                                            if (edge.Interf.Element[0] == panel)
                                            {
                                                iedge = 0;
                                            }
                                            else if (edge.Interf.Element[1] == panel)
                                            {
                                                iedge = 1;
                                            }
                                            else
                                            {
                                                ThemeManagementUI.ShowMessage.ShowMsg("Attenzione l'elemento non appartiene all'interfaccia selezionata.", MsgBoxStyle.OkOnly, "3DMacro", ref IsWin);
                                            }

                                            // The shear for this interface is read for the panel's
                                            // side and added into vtot below.
                                            vwliftedge = interfResp.GetT(panel, edge, iedge);


                                            Vector3F c = null;
                                            // GetNM returns the normal force and writes szliftedge
                                            // through its ref argument. szliftedge then feeds the
                                            // moment column.
                                            nwliftedge = interfResp.GetNM((WallElement)panel, i, p, ref szliftedge, iedge, ref c);
                                            // Edges at the Lower or Left position keep the sign of
                                            // szliftedge, and every other position flips it. For
                                            // example, szliftedge = 12 gives EccordWall = 12 on a
                                            // lower edge and -12 on any other edge. The | operator
                                            // evaluates both EdgePosition calls.
                                            if (panel.EdgePosition(i) == Panel.EdgePositionEnum.Lower |
                                                panel.EdgePosition(i) == Panel.EdgePositionEnum.Left)
                                            {
                                                EccordWall = szliftedge;
                                            }
                                            else
                                            {
                                                EccordWall = -szliftedge;
                                            }


                                            // Each interface on the edge adds to the three totals.
                                            // For example, two interfaces with shears 5 and 7 give
                                            // vtot = 12 in the edge's summary row.
                                            vtot += vwliftedge;
                                            ntot += nwliftedge;
                                            mtot += EccordWall;

                                            edge.InterfaceAbscissa(i, ref AbscMortise, ref AbscTenon);
                                            float alphaMort = Math.Abs(AbscTenon - AbscMortise);
                                            // GetNAbscissa fills six coordinates and returns a
                                            // count. GetContactLenght uses all seven to give the
                                            // contact length.
                                            int nRes = interfResp.GetNAbscissa((WallElement)panel, ref PhordWall, ref PverWall, ref PhordMortise, ref PverMortise, ref PhordTenon, ref PverTenon);

                                            float Lmortise = GetContactLenght(nRes, PhordTenon, PverTenon, PhordWall,
                                                PverWall, PhordMortise, PverMortise);
                                            // PhordCyl and PverCyl are filled here and become the
                                            // sixth and seventh cells of each row: PverCyl first,
                                            // then PhordCyl.
                                            interfResp.GetLenghtFlex((WallElement)panel, ref PhordCyl, ref PverCyl, iedge);

                                            // The contact length is scaled by the panel thickness.
                                            // For example, Lmortise 0.4 with thickness 0.25 gives
                                            // Lliftedge 0.1, which is written in the sliding
                                            // branch.
                                            Lliftedge = Lmortise * panel.GetThickness();
                                            float SigmaRefL = vtot / Lliftedge;
                                            float SigmaRefT = EccordWall / panel.GetThickness();
                                            thMort = 0f;



                                            // When several interfaces share the edge, each one
                                            // gets its own row before the edge's summary row. That
                                            // row holds this interface's N, V and moment, not the
                                            // running totals.
                                            if (scissoring)
                                            {
                                                SetRow(ref table1, ref cells, ref indColumn, panel.Id, 1, 1,
                                                    Alignment.Center, VerticalAlignment.Middle);
                                                // The interface row is marked with "*" and the
                                                // interface's own node ids, while the summary row
                                                // starts with a space and the panel's edge node ids,
                                                // so the two kinds of row can be told apart.
                                                SetRow(ref table1, ref cells, ref indColumn, "*" + UtilBase.Format(4, ((WallElement)edge.Interf).Node[0].Id) + " -" + UtilBase.Format(4, ((WallElement)edge.Interf).Node[1].Id), 1, 1,
                                                   Alignment.Center, VerticalAlignment.Middle);
                                                SetRow(ref table1, ref cells, ref indColumn, nwliftedge,
                                                    1, 1, 2, "", Alignment.Center, VerticalAlignment.Middle);
                                                SetRow(ref table1, ref cells, ref indColumn, vwliftedge,
                                                    1, 1, 2, "", Alignment.Center, VerticalAlignment.Middle);
                                                SetRow(ref table1, ref cells, ref indColumn, EccordWall,
                                                    1, 1, 2, "", Alignment.Center, VerticalAlignment.Middle);
                                                // FormatTab turns the two values into strings before
                                                // they are written, unlike the numeric SetRow calls
                                                // around them.
                                                SetRow(ref table1, ref cells, ref indColumn, UtilBase.FormatTab(PverCyl, 2, false),
                                                    1, 1, Alignment.Center, VerticalAlignment.Middle);
                                                SetRow(ref table1, ref cells, ref indColumn,
                                                    UtilBase.FormatTab(PhordCyl, 2, false), 1, 1,
                                                    Alignment.Center, VerticalAlignment.Middle);

                                                // Both branches write exactly three cells, so each
                                                // interface row stays ten cells wide: seven cells
                                                // above plus three here.
                                                if (panel.Format.FormatType == formatType.Wall &&
                                                    ((MasonryWallTemplate)panel.Format).MasonryMaterial
                                                    .sliding_enabled)
                                                {
                                                    SetRow(ref table1, ref cells, ref indColumn, Lliftedge,
                                                        1, 1, 2, "", Alignment.Center, VerticalAlignment.Middle);


                                                    SetRow(ref table1, ref cells, ref indColumn, thMort, 1,
                                                        1, 2, "", Alignment.Center, VerticalAlignment.Middle);

                                                    // rr adds the current elongation of the first spring
                                                    // in each of the two sliding lists, skipping an
                                                    // empty list. For example, 0.3 and 0.2 give 0.5, and
                                                    // two empty lists give 0.
                                                    float rr = 0.0f;

                                                    if (edge.Interf.SpringSliding0.Count > 0)
                                                    {
                                                        rr = rr +
                                                             edge.Interf.SpringSliding0[0]
                                                                .CurrentElongation();
                                                    }

                                                    if (edge.Interf.SpringSliding1.Count > 0)
                                                    {
                                                        rr = rr +
                                                             edge.Interf.SpringSliding1[0]
                                                                .CurrentElongation();
                                                    }

                                                    SetRow(ref table1, ref cells, ref indColumn, rr, 1, 1,
                                                        2, "", Alignment.Center, VerticalAlignment.Middle);
                                                }
                                                else
                                                {
                                                    // Three N.A. cells fill the last three columns when
                                                    // the sliding values are not written.
                                                    SetRow(ref table1, ref cells, ref indColumn, "N.A.", 1,
                                                        1, Alignment.Center, VerticalAlignment.Middle);

                                                    SetRow(ref table1, ref cells, ref indColumn, "N.A.", 1,
                                                        1, Alignment.Center, VerticalAlignment.Middle);

                                                    SetRow(ref table1, ref cells, ref indColumn, "N.A.", 1,
                                                        1, Alignment.Center, VerticalAlignment.Middle);
                                                }
                                            }

                                            nCont += 1;
                                        }
                                    }

                                    nedge[i] += ntot;
                                    // The summary row for a shared edge has five cells of values
                                    // and five empty cells, which keeps it ten cells wide.
                                    if (scissoring)
                                    {
                                        SetRow(ref table1, ref cells, ref indColumn, panel.Id, 1, 1,
                                            Alignment.Center, VerticalAlignment.Middle);
                                        // The label is the panel's own edge, from node i to node
                                        // j, with a leading space in place of the "*" used for
                                        // interface rows.
                                        SetRow(ref table1, ref cells,
                                     ref indColumn,
                                     " " + UtilBase.Format(4, panel.ComputationalNode[i].Id) + " -" + UtilBase.Format(4, panel.ComputationalNode[j].Id), 1, 1,
                                     Alignment.Center, VerticalAlignment.Middle);
                                        SetRow(ref table1, ref cells, ref indColumn, ntot, 1,
                                            1, 2, "", Alignment.Center, VerticalAlignment.Middle);
                                        SetRow(ref table1, ref cells, ref indColumn, vtot,
                                            1, 1, 2, "", Alignment.Center, VerticalAlignment.Middle);
                                        SetRow(ref table1, ref cells, ref indColumn, mtot,
                                            1, 1, 2, "", Alignment.Center, VerticalAlignment.Middle);

                                        SetRow(ref table1, ref cells, ref indColumn, "",
                                            1, 1, Alignment.Center, VerticalAlignment.Middle);
                                        SetRow(ref table1, ref cells, ref indColumn, "", 1,
                                            1, Alignment.Center, VerticalAlignment.Middle);
                                        SetRow(ref table1, ref cells, ref indColumn, "", 1,
                                            1, Alignment.Center, VerticalAlignment.Middle);
                                        SetRow(ref table1, ref cells, ref indColumn, "", 1,
                                            1, Alignment.Center, VerticalAlignment.Middle);
                                        SetRow(ref table1, ref cells, ref indColumn, "", 1,
                                            1, Alignment.Center, VerticalAlignment.Middle);
                                    }
                                    else
                                    {
                                        // With a single interface, one row holds the edge totals
                                        // along with that interface's PverCyl and PhordCyl from
                                        // the second pass, followed by three N.A. cells: ten cells
                                        // in all.
                                        SetRow(ref table1, ref cells, ref indColumn, panel.Id, 1, 1,
                                            Alignment.Center, VerticalAlignment.Middle);
                                        SetRow(ref table1, ref cells,
                                     ref indColumn,
                                     " " + UtilBase.Format(4, panel.ComputationalNode[i].Id) + " -" + UtilBase.Format(4, panel.ComputationalNode[j].Id), 1, 1,
                                     Alignment.Center, VerticalAlignment.Middle);
                                        SetRow(ref table1, ref cells, ref indColumn, ntot, 1,
                                            1, 2, "", Alignment.Center, VerticalAlignment.Middle);
                                        SetRow(ref table1, ref cells, ref indColumn, vtot,
                                            1, 1, 2, "", Alignment.Center, VerticalAlignment.Middle);
                                        SetRow(ref table1, ref cells, ref indColumn, mtot,
                                            1, 1, 2, "", Alignment.Center, VerticalAlignment.Middle);
                                        SetRow(ref table1, ref cells, ref indColumn,
                                            UtilBase.FormatTab(PverCyl, 2, false), 1, 1,
                                            Alignment.Center, VerticalAlignment.Middle);
                                        SetRow(ref table1, ref cells, ref indColumn,
                                    UtilBase.FormatTab(PhordCyl, 2, false),
                                    1, 1, Alignment.Center, VerticalAlignment.Middle);
                                        SetRow(ref table1, ref cells, ref indColumn, "N.A.", 1,
                                            1, Alignment.Center, VerticalAlignment.Middle);
                                        SetRow(ref table1, ref cells, ref indColumn, "N.A.", 1,
                                            1, Alignment.Center, VerticalAlignment.Middle);
                                        SetRow(ref table1, ref cells, ref indColumn, "N.A.", 1,
                                            1, Alignment.Center, VerticalAlignment.Middle);
                                    }
                                }
                            }
                        }
                    }
                }


                // The title uses a fixed message number, and the legend sequence runs on from
                // 1045.
                if (!(table1 is null))
                {
                    table1.text = SetProgressiveMessagges(1066);
                    ww = 1045;
                    SetLegend(ref table1, rient(2) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref table1, rient(2) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref table1, rient(2) + SetProgressiveMessagges(ref ww), null, true);
                    SetLegend(ref table1, rient(4) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref table1, rient(4) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref table1, rient(4) + SetProgressiveMessagges(ref ww));

                    // The legend sequence carries on from the lines above through ww. The "-ξ"
                    // prefixes are added in front of the message text.
                    SetLegend(ref table1, rient(2) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref table1, rient(4) + "-ξ" + SetProgressiveMessagges(ref ww));
                    SetLegend(ref table1, rient(4) + "-ξ" + SetProgressiveMessagges(ref ww));
                    SetLegend(ref table1, rient(2) + SetProgressiveMessagges(ref ww), null, true);
                    SetLegend(ref table1, rient(4) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref table1, rient(4) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref table1, rient(4) + "-ε" + SetProgressiveMessagges(ww));
                    SetLegend(ref table1, rient(4) + SetProgressiveMessagges(ref ww));

                    // The image is attached after all the legends. Its second argument is passed
                    // as given.
                    xPrintImage2(ref table1, "ConvSetto.JPG", 5);
                }

                yield return table1;
            }

            // Third table, built under the same selection rule as the other two.
            if (tableselected.Contains(ReportTableEnum.OnPlaneBehaviourRCWalls) && RCWallCount > 0)
            {
                // Seven columns: the header spans add up to 1 + 3 + 3 = 7, and seven sub-columns
                // follow.
                Table table2 = InitArray(ref units, ref cells, 7);
                ww = 1092;
                AddMainColumn(ref table2, ref cells, ref indColumn, SetProgressiveMessagges(ref ww), 1,
                    Alignment.Center, VerticalAlignment.Middle);
                AddMainColumn(ref table2, ref cells, ref indColumn, SetProgressiveMessagges(ref ww), 3,
                    Alignment.Center, VerticalAlignment.Middle);
                AddMainColumn(ref table2, ref cells, ref indColumn, SetProgressiveMessagges(ref ww), 3,
                    Alignment.Center, VerticalAlignment.Middle);

                AddColumn(ref table2, ref cells, ref indColumn, "", ref units, null, null,
                    null, Alignment.Center, VerticalAlignment.Middle);
                AddColumn(ref table2, ref cells, ref indColumn, "V", ref units, DimensionalFiguresLibrary.dfForce,
                    UnitsKNm, null, Alignment.Center, VerticalAlignment.Middle);
                AddColumn(ref table2, ref cells, ref indColumn, "N" + SetProgressiveMessagges(ref ww), ref units, DimensionalFiguresLibrary.dfForce, UnitsKNm, null,
                    Alignment.Center, VerticalAlignment.Middle);
                AddColumn(ref table2, ref cells, ref indColumn, "N" + SetProgressiveMessagges(ref ww), ref units, DimensionalFiguresLibrary.dfForce, UnitsKNm, null,
                    Alignment.Center, VerticalAlignment.Middle);
                AddColumn(ref table2, ref cells, ref indColumn, "V" + SetProgressiveMessagges(ref ww), ref units, DimensionalFiguresLibrary.dfForce, UnitsKNm, null,
                    Alignment.Center, VerticalAlignment.Middle);
                // γ is declared with the percent dimension.
                AddColumn(ref table2, ref cells, ref indColumn, "γ", ref units, DimensionalFiguresLibrary.dfPercent, UnitsKNm, null,
                    Alignment.Center, VerticalAlignment.Middle);
                // This header uses a fixed message number through the by-value call, so it does
                // not move ww.
                AddColumn(ref table2, ref cells, ref indColumn, SetProgressiveMessagges(1098), ref units, null, null, null,
                    Alignment.Center, VerticalAlignment.Middle);


                // The geometry variables are shared across panels and overwritten by GetGeometry
                // for each panel.
                float dx = 0.0f;
                float dy = 0.0f;

                int iRow = 0;
                int jCol = 0;
                float thk = 0.0f;
                float L0 = 0.0f;
                PanelResponse panelresponse;
                double VshearMAx, VshearMin, NcompMAx;
                float OnPlaneBehaviour;
                // eps has four entries, indexed by iRow and iRow + 2, and by 1 - iRow and 3 -
                // iRow. It is filled for each panel from GetNormalForceEdgePerTab. The index
                // arithmetic only stays in range when iRow is 0 or 1.
                float[] eps = new float[(3 + 1)];

                foreach (Surface surface in (System.Collections.CollectionBase)_model.Elements.Walls)
                {
                    if (surface.Elements.Panels.CountRCWall() > 0)
                    {
                        WriteFill(ref table2, surface.ElementName());

                        foreach (Panel panel in (System.Collections.CollectionBase)surface.Elements.Panels)
                        {
                            if (panel.Format.FormatType == formatType.RCWall)
                            {
                                // The result of this call gives the per-edge normal forces.
                                eps = GetNormalForceEdgePerTab(panel);

                                // GetGeometry fills the row index, column index, the two side
                                // lengths dx and dy, thickness and L0 through ref. iRow then
                                // decides which edge pairs feed the next two values.
                                panel.GetGeometry(ref iRow, ref jCol, ref dx, ref dy, ref thk, ref L0);
                                float L0max = (float)Math.Sqrt(Math.Pow(dx, 2.0) + Math.Pow(dy, 2.0));

                                // The panel response is chosen by the surface's ModelIndex and the
                                // panel's WallIndex, the same lookup pattern used for interface
                                // responses in the second table.
                                panelresponse = _model.Response.WallResponses[surface.ModelIndex]
                                    .PanelResponses[panel.WallIndex];

                                // NcompMAx is minus the mean of edges iRow and iRow + 2, and
                                // VshearMin is minus the mean of the other pair. For example, eps
                                // = {-10, 4, -6, 2} with iRow = 0 gives NcompMAx = 8 and VshearMin
                                // = -3. With iRow = 1 the two pairs swap.
                                NcompMAx = -0.5 * (eps[iRow] + eps[iRow + 2]);
                                VshearMin = -0.5 * (eps[(1 - iRow)] + eps[(3 - iRow)]);

                                float efi = panelresponse.GetPhi();
                                // The cast throws InvalidCastException if the response is not an
                                // ElementResponseWithSprings. The value read is the first strength
                                // datum of spring 0 in spring group 1.
                                float ndiag = ((ElementResponseWithSprings)panelresponse).SpringGroupResponses[1]
                                    .SpringResponses[0].Strength.Data[0];
                                // Twice the diagonal value's magnitude, scaled by B / sqrt(B² +
                                // H²). For example, B = 3, H = 4 and ndiag = -50 give 2 × 50 × 3 /
                                // 5 = 60.
                                VshearMAx = 2f * Math.Abs(ndiag) * panel.B /
                                            Math.Sqrt(Math.Pow(panel.B, 2.0) + Math.Pow(panel.H, 2.0));



                                // Sums the difference of dofs 2 and 0 divided by dy and the
                                // difference of dofs 1 and 3 divided by dx, then takes the
                                // magnitude. For example, 0.002 / 2 + 0.001 / 1 gives 0.002.
                                OnPlaneBehaviour =
                                    Math.Abs((panelresponse.ugdl[2].Data[0] - panelresponse.ugdl[0].Data[0]) / dy +
                                             (panelresponse.ugdl[1].Data[0] - panelresponse.ugdl[3].Data[0]) / dx);


                                // Each row has seven cells: Id, three force values, one blank
                                // cell, the γ value and the state text, matching the seven
                                // columns.
                                SetRow(ref table2, ref cells, ref indColumn, panel.Id, 1, 1, Alignment.Center,
                                    VerticalAlignment.Middle);
                                SetRow(ref table2, ref cells, ref indColumn, VshearMAx, 1, 1, 2, "",
                                    Alignment.Center, VerticalAlignment.Middle);
                                SetRow(ref table2, ref cells, ref indColumn, VshearMin, 1, 1, 2, "",
                                    Alignment.Center, VerticalAlignment.Middle);
                                SetRow(ref table2, ref cells, ref indColumn, NcompMAx, 1, 1, 2, "",
                                    Alignment.Center, VerticalAlignment.Middle);
                                SetRow(ref table2, ref cells, ref indColumn, "", 1, 1, Alignment.Center,
                                    VerticalAlignment.Middle);
                                SetRow(ref table2, ref cells, ref indColumn, OnPlaneBehaviour, 1, 1, 2, "",
                                    Alignment.Center, VerticalAlignment.Middle);

                                // Only the first diagonal spring's state sets the text. States -1,
                                // 0, 1 and 10 give EL, and -2, 2, 20, 30, -4 and 4 give SN. All
                                // other values, listed or not, fall to RT: state 11 gives RT, and
                                // so does 3.
                                switch ((int)panel.SpringsDiagonal[0].CurrentState())
                                {
                                    case -1:
                                    case 0:
                                    case 1:
                                    case 10:
                                    {
                                        SetRow(ref table2, ref cells,
                                            ref indColumn, "EL",
                                            1, 1, Alignment.Center, VerticalAlignment.Middle);
                                        break;
                                    }
                                    case -2:
                                    case 2:
                                    case 20:
                                    case 30:
                                    case  -4:
                                    case 4:
                                    {
                                        SetRow(ref table2, ref cells,
                                            ref indColumn, "SN",
                                            1, 1, Alignment.Center, VerticalAlignment.Middle);
                                        break;
                                    }

                                    case -3:
                                    case 3:
                                    case 5:
                                    case 6:
                                    case  7:
                                    case 8:
                                    case 9:
                                    default:
                                        SetRow(ref table2, ref cells,
                                            ref indColumn, "RT",
                                            1, 1, Alignment.Center, VerticalAlignment.Middle);
                                        break;
                                }
                            }
                        }
                    }
                }

                // The title uses a fixed message number, and the legends read a sequence starting
                // at 1078.
                if (!(table2 is null))
                {
                    table2.text = SetProgressiveMessagges(1091);
                    ww = 1078;
                    SetLegend(ref table2, rient(2) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref table2, rient(2) + SetProgressiveMessagges(ref ww), null, true);
                    SetLegend(ref table2, rient(4) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref table2, rient(4) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref table2, rient(4) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref table2, rient(2) + SetProgressiveMessagges(ref ww), null, true);
                    SetLegend(ref table2, rient(4) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref table2, rient(4) + "-γ" + SetProgressiveMessagges(ref ww));
                    // ww is set again here, so the last four legends start from 1087 wherever the
                    // sequence above ended.
                    ww = 1087;
                    SetLegend(ref table2, rient(4) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref table2, rient(6) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref table2, rient(6) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref table2, rient(6) + SetProgressiveMessagges(ref ww));
                }

                // The third table is yielded even if it is null, as with the other two.
                yield return table2;
            }
        }
    }
}
