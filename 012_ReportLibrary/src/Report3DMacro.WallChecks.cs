/*
 * Builds up to three report tables of wall check results and returns them lazily through an
 * iterator. The first is an in-plane shear table and the second an in-plane bending table; each is
 * parsed line by line from a results file named in op. The third is an out-of-plane buckling
 * table, read from checker objects stored on the model's walls. Each table is built the same way:
 * InitArray takes the column count, AddMainColumn and AddColumn write the two header rows, SetRow
 * fills cells left to right, WriteFill inserts a wall heading row, and a title and SetLegend lines
 * are added last. The locals units, cells and col and the field ww are shared by all three tables
 * and passed to these helpers by reference, so the calls within a table must keep the order of its
 * columns.
 */
using _3DMCore;
using BaseLyr;
using ReportBase;
using BelleLio;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using lang3dm;

namespace ReportLibrary
{
    internal partial class Report3DMacro : ReportBase.ReportBase
    {
        /// <summary>
        /// Nothing here runs until the caller enumerates the result, and each table is built only
        /// when enumeration reaches it. The results files are checked and opened at that point, so
        /// they must still exist when the report is enumerated, not only when this method is
        /// called.
        /// </summary>
        public IEnumerable<Table> GetWallCheckTables()
        {
            // units and cells are passed by reference to InitArray at the start of each table, so
            // one pair of variables serves all three tables in turn.
            string[] units = null;
            string[] cells = null;
            string strLine;
            // col is the running column cursor shared by AddMainColumn, AddColumn and SetRow.
            // Every row must write exactly as many cells as its table has columns, in column
            // order.
            var col = 0;
            var j = 0;
            // Integer arithmetic inside this block, such as the edge index increment further down,
            // throws OverflowException instead of wrapping.
            checked
            {
                if (tableselected.Contains(ReportTableEnum.ShearChecksInPlane) &&
                    File.Exists(op.fileNameShearChecker))
                {
                    // The main headings below span 1, 4 and 3 columns, which add up to the 8
                    // passed here, and the eight AddColumn calls then fill those columns one by
                    // one.
                    var w = InitArray(ref units, ref cells, 8);
                    // ww is a field that SetProgressiveMessagges reads and may update through ref.
                    // The three headings therefore take their message numbers in turn from this
                    // value, and reordering the calls changes which text lands on which heading.
                    ww = 1341;
                    AddMainColumn(ref w, ref cells, ref col, SetProgressiveMessagges(ref ww), 1);
                    //Elemento
                    AddMainColumn(ref w, ref cells, ref col, SetProgressiveMessagges(ref ww), 4);
                    //Sollecitazioni
                    AddMainColumn(ref w, ref cells, ref col, SetProgressiveMessagges(ref ww), 3);
                    //verifica taglio
                    AddColumn(ref w, ref cells, ref col, "", ref units);
                    //Nodo
                    AddColumn(ref w, ref cells, ref col, "Nx", ref units, DimensionalFiguresLibrary.dfForce,
                        UnitsKNm);
                    AddColumn(ref w, ref cells, ref col, "Ny", ref units, DimensionalFiguresLibrary.dfForce,
                        UnitsKNm);
                    AddColumn(ref w, ref cells, ref col, "V", ref units, DimensionalFiguresLibrary.dfForce,
                        UnitsKNm);
                    // γ is formatted as a percentage figure, unlike the force columns around it.
                    AddColumn(ref w, ref cells, ref col, "γ", ref units, DimensionalFiguresLibrary.dfPercent,
                        UnitsKNm);
                    // Header and legend texts carry HTML markup such as <sub> and the escaped
                    // &lt;, so the table text is HTML.
                    AddColumn(ref w, ref cells, ref col, "V<sub>u</sub>", ref units, DimensionalFiguresLibrary.dfForce,
                        UnitsKNm);
                    AddColumn(ref w, ref cells, ref col, "V<sub>u</sub>/V", ref units);
                    // Passing a plain number instead of ref ww fetches message 1348 without
                    // touching ww.
                    AddColumn(ref w, ref cells, ref col, SetProgressiveMessagges(1348), ref units);

                    // The file is read twice. ReadAllLines only counts the lines so the loop knows
                    // how many ReadLine calls to make, and the StreamReader then supplies those
                    // lines one at a time.
                    using (var objReader = new StreamReader(op.fileNameShearChecker))
                    {
                        var nLine = File.ReadAllLines(op.fileNameShearChecker).Length;
                        // Starting at -1 makes the first data row write a wall heading, since a
                        // wall Id of -1 never matches.
                        var oldwallid = -1;
                        // One checker object is reused for every line, and each line's values are
                        // loaded into it before that row is written.
                        var IPSTemp = new InPlaneStressChecker();
                        for (j = 0; j < nLine; j++)
                        {
                            strLine = objReader.ReadLine();
                            if (j > 0)
                            {
                                IPSTemp.GetParamsShearFromFile(_model, strLine);
                                // A heading row is written only when the wall Id changes from the
                                // previous row. Consecutive elements of one wall share a heading,
                                // and a wall whose elements are not adjacent in the file gets a
                                // second heading.
                                if (IPSTemp.Element.Wall.Id != oldwallid) WriteFill(ref w, IPSTemp.Element.Wall.ElementName());
                                oldwallid = IPSTemp.Element.Wall.Id;
                                // The eight cells follow the eight columns above: element Id, Nx,
                                // Ny, V, γ, Vu, the ratio and the verdict.
                                SetRow(ref w, ref cells, ref col, IPSTemp.Element.Id);
                                SetRow(ref w, ref cells, ref col, IPSTemp.Nx, 1, 1, 2);
                                SetRow(ref w, ref cells, ref col, IPSTemp.Ny, 1, 1, 2);
                                SetRow(ref w, ref cells, ref col, IPSTemp.Vg, 1, 1, 2);
                                // γ is written with 3 as the last argument, where the force cells
                                // use 2.
                                SetRow(ref w, ref cells, ref col, IPSTemp.gamma, 1, 1, 3);
                                SetRow(ref w, ref cells, ref col, IPSTemp.Vu, 1, 1, 2);

                                // Ratios above 100000 print as "Inf". With Vg = 0.002 and Vu = 300
                                // the ratio is 150000, so the cell reads Inf instead of a number.
                                if ((IPSTemp.Vu / IPSTemp.Vg) > 100000) SetRow(ref w, ref cells, ref col, "Inf");
                                else SetRow(ref w, ref cells, ref col, IPSTemp.Vu / IPSTemp.Vg, 1, 1, 2);
                                // Comparing Vg with Vu directly gives OK exactly when Vu/V ≥ 1 for
                                // a positive V, matching the legend. Vg = 40 and Vu = 50 gives OK,
                                // while Vg = 60 with the same Vu gives NO.
                                if (IPSTemp.Vg <= IPSTemp.Vu) SetRow(ref w, ref cells, ref col, "OK");
                                else SetRow(ref w, ref cells, ref col, "NO");
                            }
                        }
                    }

                    // The title and legend are attached only when InitArray produced a table, but
                    // the yield below runs either way.
                    if (w != null)
                    {
                        w.text = SetProgressiveMessagges(1340);
                        //Legenda dettaglio..
                        ww = 1322;
                        // Legend lines take message numbers in turn from 1322, the same way as the
                        // headings.
                        SetLegend(ref w, rient(2) + SetProgressiveMessagges(ref ww));
                        //Elementi Analizzati...
                        SetLegend(ref w, rient(2) + SetProgressiveMessagges(ref ww));
                        //Solleditazioni...
                        SetLegend(ref w, rient(4) + SetProgressiveMessagges(ref ww));
                        //- Nx...
                        SetLegend(ref w, rient(4) + SetProgressiveMessagges(ref ww));
                        //Ny...
                        SetLegend(ref w, rient(4) + SetProgressiveMessagges(ref ww));
                        //V...
                        SetLegend(ref w,
                            rient(4) + "-γ" + Language.GetFromDictionary("frmTab", "frmTab_Msg1384"));
                        //γ verifica taglio...
                        SetLegend(ref w, rient(2) + SetProgressiveMessagges(ref ww));
                        //Verifica...
                        SetLegend(ref w, rient(4) + SetProgressiveMessagges(ref ww));
                        ww++;
                        SetLegend(ref w, rient(6) + "-OK: (V<sub>u</sub> / V) ≥ 1");
                        SetLegend(ref w, rient(6) + "-NO: (V<sub>u</sub> / V) &lt; 1");
                    }

                    // w is yielded even when it is null, so callers may receive a null table.
                    yield return w;
                }

                // The bending table needs both its selection and the PM results file.
                if (tableselected.Contains(ReportTableEnum.BucklingChecksInPlane) && File.Exists(op.fileNamePM))
                {
                    // The main headings span 1+1+1+2+1+1+1 = 8 columns, matching the 8 passed here
                    // and the eight AddColumn calls. Only the two headings that pass ref ww use
                    // ww; the others come from dictionary keys or fixed labels.
                    var tabPM = InitArray(ref units, ref cells, 8);
                    ww = 1374; //Verifica flessionale...
                    AddMainColumn(ref tabPM, ref cells, ref col,
                        Language.GetFromDictionary("frmTab", "OutputTab95"), 1); //Maschio (parte)
                    AddMainColumn(ref tabPM, ref cells, ref col,
                        Language.GetFromDictionary("frmTab", "OutputTab96"), 1); //Architrave (parte)
                    AddMainColumn(ref tabPM, ref cells, ref col, SetProgressiveMessagges(ref ww), 1); //Nodi
                    AddMainColumn(ref tabPM, ref cells, ref col, SetProgressiveMessagges(ref ww), 2); //Materiali
                    AddMainColumn(ref tabPM, ref cells, ref col, "Mrd", 1);
                    AddMainColumn(ref tabPM, ref cells, ref col, "Mrd/M", 1);
                    AddMainColumn(ref tabPM, ref cells, ref col,
                        Language.GetFromDictionary("frmTab", "OutputTab97"), 1); //Es. Positivo
                    // The first three columns carry no unit. N and M carry force and moment units,
                    // and the Mrd column reuses the moment unit.
                    AddColumn(ref tabPM, ref cells, ref col, "", ref units);
                    AddColumn(ref tabPM, ref cells, ref col, "", ref units);
                    AddColumn(ref tabPM, ref cells, ref col, "", ref units);
                    AddColumn(ref tabPM, ref cells, ref col, "N", ref units, DimensionalFiguresLibrary.dfForce,
                        UnitsKNm);
                    AddColumn(ref tabPM, ref cells, ref col, "M", ref units, DimensionalFiguresLibrary.dfMoment,
                        UnitsKNm);
                    AddColumn(ref tabPM, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfMoment,
                        UnitsKNm);
                    AddColumn(ref tabPM, ref cells, ref col, "", ref units);
                    AddColumn(ref tabPM, ref cells, ref col, "", ref units);

                    using (var objReader = new StreamReader(op.fileNamePM))
                    {
                        var nLine = File.ReadAllLines(op.fileNamePM).Length;
                        var oldwallid = -1;
                        var IPSTemp = new InPlaneStressChecker();
                        for (j = 0; j <= (nLine - 1); j++)
                        {
                            strLine = objReader.ReadLine();
                            if (j > 0)
                            {
                                // Each line's bending values are loaded into the reused checker
                                // before the row is built.
                                IPSTemp.GetParamsPMFromFile(_model, strLine);
                                if (IPSTemp.Element.Wall.Id != oldwallid) WriteFill(ref tabPM, IPSTemp.Element.Wall.ElementName());
                                oldwallid = IPSTemp.Element.Wall.Id;
                                // MEtemp is reset to null for every line. A line whose interface
                                // has no masonry element on either side writes no cells, though
                                // the wall heading may already have been written above.
                                WallElement MEtemp = null;
                                checked
                                {
                                    var index = 0;
                                    // Of the interface's Element[0] and Element[1], the first
                                    // masonry one is chosen, so Element[0] wins when both are
                                    // masonry. index records the chosen side so that the matching
                                    // ElementEdge entry is used.
                                    if (((_Interface)IPSTemp.Element).Element[0].IsMasonryElement())
                                    {
                                        MEtemp = ((_Interface)IPSTemp.Element).Element[0];
                                        index = 0;
                                    }
                                    else if (((_Interface)IPSTemp.Element).Element[1].IsMasonryElement())
                                    {
                                        MEtemp = ((_Interface)IPSTemp.Element).Element[1];
                                        index = 1;
                                    }

                                    // The edge runs from node iEdge to the next node and wraps to
                                    // 0 past the last one. With 4 computational nodes and iEdge =
                                    // 3, iEdge2 becomes 4, exceeds 3 and is reset to 0, so the
                                    // nodes at indexes 3 and 0 are printed.
                                    var iEdge = ((_Interface)IPSTemp.Element).ElementEdge[index];
                                    var iEdge2 = iEdge + 1;
                                    if (MEtemp != null && iEdge2 > MEtemp.ComputationalNode.Count() - 1) iEdge2 = 0;
                                    if (MEtemp != null)
                                    {
                                        // The eight cells are the interface Id, both element names
                                        // joined by " - ", the two edge node Ids each formatted to
                                        // width 4, Ni, Mi, Mrd, CS and the verdict.
                                        SetRow(ref tabPM, ref cells, ref col, IPSTemp.Element.Id);
                                        SetRow(ref tabPM, ref cells, ref col,
                                            ((_Interface)IPSTemp.Element).Element[0].ElementName() + " - " +
                                            ((_Interface)IPSTemp.Element).Element[1].ElementName());
                                        SetRow(ref tabPM, ref cells, ref col,
                                            " " + UtilBase.Format(4, MEtemp.ComputationalNode[iEdge].Id) + " -" +
                                            UtilBase.Format(4, MEtemp.ComputationalNode[iEdge2].Id));
                                        SetRow(ref tabPM, ref cells, ref col, IPSTemp.Ni, 1, 1, 2);
                                        SetRow(ref tabPM, ref cells, ref col, IPSTemp.Mi, 1, 1, 2);
                                        SetRow(ref tabPM, ref cells, ref col, IPSTemp.Mrd, 1, 1, 2);
                                        // An infinite CS prints "inf". Positive infinity still
                                        // passes CS >= 1 below, so it is reported Ok.
                                        if (float.IsInfinity(IPSTemp.CS))
                                            SetRow(ref tabPM, ref cells, ref col, "inf");
                                        else
                                            SetRow(ref tabPM, ref cells, ref col, IPSTemp.CS, 1, 1, 2);
                                        // The cut is exact: CS = 1.00 gives Ok and CS = 0.99 gives
                                        // No.
                                        if (IPSTemp.CS >= 1) SetRow(ref tabPM, ref cells, ref col, "Ok");
                                        else SetRow(ref tabPM, ref cells, ref col, "No");
                                    }
                                }
                            }
                        }
                    }

                    if (tabPM != null)
                    {
                        // The title uses message 1372, and the legend numbers restart from 1351.
                        tabPM.text = SetProgressiveMessagges(1372);
                        //Dettaglio analisi verifiche 2d: verifica flessionale...
                        ww = 1351;
                        SetLegend(ref tabPM, rient(2) + SetProgressiveMessagges(ref ww));
                        //Maschio/Architrave
                        SetLegend(ref tabPM, rient(2) + Language.GetFromDictionary("frmTab", "OutputTab98"));
                        //Nodi
                        SetLegend(ref tabPM, rient(2) + SetProgressiveMessagges(ref ww));
                        //Materiale
                        SetLegend(ref tabPM, rient(2) + SetProgressiveMessagges(ref ww));
                        //Sollecitazione
                        SetLegend(ref tabPM, rient(4) + SetProgressiveMessagges(ref ww));
                        //- N
                        ww++;
                        // ww++ above leaves one message number unused before this M line.
                        SetLegend(ref tabPM, rient(4) + SetProgressiveMessagges(ref ww));
                        // This skips four more numbers, so the Mrd/M legend line below takes its
                        // text from further on in the sequence.
                        ww += 4; //M
                        SetLegend(ref tabPM,
                            rient(2) + Language.GetFromDictionary("frmTab", "OutputTab99"));
                        //Verifica prodotto  ed esito della verifica
                        SetLegend(ref tabPM, rient(2) + SetProgressiveMessagges(ref ww) + " Mrd/M;");
                        // The OK and NO rules are written as literal text and do not use ww.
                        SetLegend(ref tabPM, rient(4) + "-OK: Mrd/M ≥ 1");
                        SetLegend(ref tabPM, rient(4) + "-NO: Mrd/M &lt; 1");
                    }

                    // tabPM is yielded even when it is null.
                    yield return tabPM;
                }
            }

            // This line sits outside the checked block and before the out-of-plane condition. The
            // cast to StaticAnalysis therefore runs whenever enumeration gets this far, and it
            // throws InvalidCastException if the current analysis is of another type. The buckling
            // table is then built only for a NotSeismic analysis, when it is selected and
            // OOPStressCheckersCount is above zero. ParentPush is the analysis that checker sets
            // and checkers are matched against.
            var TabInputOut = ((StaticAnalysis)_model.CurrentAn.An).ParentPush;
            //Buckling Fuori Piano
            if (TabInputOut.AUAnalysisType == Analysis.AUAnalysisTypeEnum.NotSeismic && tableselected.Contains(ReportTableEnum.BucklingChecksOutOfPlane) && OOPStressCheckersCount > 0)
            {
                //ArchScorrimento
                var tabOOP2A = InitArray(ref units, ref cells, 12);

                // Twelve headings, each spanning one column, match the 12 passed to InitArray and
                // the twelve AddColumn calls. Most take message numbers from ww starting at 1407;
                // N, fmax (fixed message 1419) and CS do not.
                ww = 1407; //Verifica a Buckling fuori piano;
                AddMainColumn(ref tabOOP2A, ref cells, ref col, SetProgressiveMessagges(ref ww), 1); // Maschio
                AddMainColumn(ref tabOOP2A, ref cells, ref col, SetProgressiveMessagges(ref ww), 1); // Nodi
                AddMainColumn(ref tabOOP2A, ref cells, ref col, "N", 1); // N
                AddMainColumn(ref tabOOP2A, ref cells, ref col, SetProgressiveMessagges(ref ww), 1); // Materiale
                AddMainColumn(ref tabOOP2A, ref cells, ref col, SetProgressiveMessagges(ref ww), 1); // Area
                AddMainColumn(ref tabOOP2A, ref cells, ref col, "φ" + SetProgressiveMessagges(ref ww), 1); // φ long
                AddMainColumn(ref tabOOP2A, ref cells, ref col, "φ" + SetProgressiveMessagges(ref ww), 1); // φ transv
                AddMainColumn(ref tabOOP2A, ref cells, ref col, SetProgressiveMessagges(ref ww), 1); // fd
                AddMainColumn(ref tabOOP2A, ref cells, ref col, SetProgressiveMessagges(ref ww), 1); // φ·fd
                AddMainColumn(ref tabOOP2A, ref cells, ref col, SetProgressiveMessagges(ref ww), 1); // p
                AddMainColumn(ref tabOOP2A, ref cells, ref col, SetProgressiveMessagges(1419), 1); // fmax
                AddMainColumn(ref tabOOP2A, ref cells, ref col, "CS", 1); //CS

                AddColumn(ref tabOOP2A, ref cells, ref col, "", ref units); // Maschio
                // The second, fourth and fifth columns use length figures in UnitsKNcm. These
                // cells receive u.Level, u.eLong and u.eTransv.
                AddColumn(ref tabOOP2A, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfLen, this.UnitsKNcm);// Nodi
                AddColumn(ref tabOOP2A, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForce, UnitsKNm);// N
                AddColumn(ref tabOOP2A, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfLen, this.UnitsKNcm);// Area
                AddColumn(ref tabOOP2A, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfLen, this.UnitsKNcm);// Materiale
                AddColumn(ref tabOOP2A, ref cells, ref col, "", ref units); // φ long
                AddColumn(ref tabOOP2A, ref cells, ref col, "", ref units); // φ transv
                AddColumn(ref tabOOP2A, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfTension, UnitsKNm); // fd
                AddColumn(ref tabOOP2A, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfTension, UnitsKNm); // φ·fd
                AddColumn(ref tabOOP2A, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfTension, UnitsKNm); // p
                AddColumn(ref tabOOP2A, ref cells, ref col, "", ref units); // fmax
                AddColumn(ref tabOOP2A, ref cells, ref col, "", ref units); // CS


                // LastUser is not reset between walls, so a UserID repeated at the start of the
                // next wall also prints "@".
                var LastUser = ""; //memorizzo l'ultimo elemento scritto in tabella

                // Every wall with at least one masonry panel gets a heading row, even when none of
                // its checkers match and no rows follow it.
                foreach (Surface s in _model.Elements.Walls)
                    if (s.Elements.Panels.CountMasonry() > 0)
                    {
                        WriteFill(ref tabOOP2A, s.ElementName());
                        if (s.OOPStressCheckers != null)
                            foreach (OOPStressCheckerSet sg in s.OOPStressCheckers)
                                if (sg.AUStatic == TabInputOut | sg.AUStatic == TabInputOut.GeneratedFrom)
                                    for (var k = 0; k <= sg.StressCheckers.GetUpperBound(0); k++)
                                        if (sg.StressCheckers[k] != null)
                                            foreach (OOPStressChecker u in sg.StressCheckers[k])
                                                if (u.aus == TabInputOut)
                                                {
                                                    // A row whose first strip has the same UserID as the
                                                    // previous row shows "@" instead of repeating the
                                                    // ID. The first row of a new ID also passes
                                                    // CheckCount(sg, k, TabInputOut) to SetRow.
                                                    if (LastUser == u.Strips[0].UserID)
                                                        SetRow(ref tabOOP2A, ref cells, ref col, "@");
                                                    else
                                                    {
                                                        LastUser = u.Strips[0].UserID;
                                                        SetRow(ref tabOOP2A, ref cells, ref col, LastUser, CheckCount(sg, k, TabInputOut));
                                                    }

                                                    // BlockID is turned into a letter by adding 96, so
                                                    // BlockID 1 gives 'a' and 2 gives 'b'. A row of
                                                    // block 2 at some level reads "<level> (b)".
                                                    SetRow(ref tabOOP2A, ref cells, ref col, UtilBase.FormatStd(u.Level) + " (" + ((char)(96 + u.BlockID)).ToString() + ")");
                                                    SetRow(ref tabOOP2A, ref cells, ref col, u.N, 1, 1, 2);
                                                    SetRow(ref tabOOP2A, ref cells, ref col, u.eLong, 1, 1, 2);
                                                    SetRow(ref tabOOP2A, ref cells, ref col, u.eTransv, 1, 1, 2);
                                                    SetRow(ref tabOOP2A, ref cells, ref col, u.PhiLong, 1, 1, 2);
                                                    SetRow(ref tabOOP2A, ref cells, ref col, u.PhiTransv, 1, 1, 2);
                                                    SetRow(ref tabOOP2A, ref cells, ref col, u.fd, 1, 1, 2);
                                                    // This cell is computed here rather than stored.
                                                    // With fd = 2.0, PhiLong = 0.8 and PhiTransv = 0.5
                                                    // it shows 0.80.
                                                    SetRow(ref tabOOP2A, ref cells, ref col, u.fd * u.PhiLong * u.PhiTransv, 1, 1, 2);
                                                    SetRow(ref tabOOP2A, ref cells, ref col, u.p, 1, 1, 2);
                                                    // "EX" marks a check with either phi invalid under
                                                    // IgnoreLimit. Otherwise the stored result maps to
                                                    // OK, NO, NF or EX. Any other enum
                                                    // value writes no cell, which shifts the columns
                                                    // that follow.
                                                    if (u.aus.IgnoreLimit && (!u.ValidPhiLong || !u.ValidPhiTranv))
                                                        SetRow(ref tabOOP2A, ref cells, ref col, "EX");
                                                    else
                                                        switch (u.Result.Result)
                                                        {
                                                            case OOPStressCheckResult.CheckResultEnum.Satisfied:
                                                                SetRow(ref tabOOP2A, ref cells, ref col, "OK");
                                                                break;
                                                            case OOPStressCheckResult.CheckResultEnum.NotSatisfied:
                                                                SetRow(ref tabOOP2A, ref cells, ref col, "NO");
                                                                break;
                                                            case OOPStressCheckResult.CheckResultEnum.NoForce:
                                                                SetRow(ref tabOOP2A, ref cells, ref col, "NF");
                                                                break;
                                                            case OOPStressCheckResult.CheckResultEnum.NotSatisfiedSlendernessAndExcentricity:
                                                                SetRow(ref tabOOP2A, ref cells, ref col, "EX");
                                                                break;
                                                        }

                                                    // SafetyFactor is written after the verdict in every
                                                    // row, including EX rows.
                                                    SetRow(ref tabOOP2A, ref cells, ref col, u.Result.SafetyFactor, 1, 1, 2);
                                                }
                    }


                if (tabOOP2A != null)
                {
                    // The title uses message 1406, and the legend numbers start at 1382.
                    tabOOP2A.text = SetProgressiveMessagges(1406); //Dettaglio analisi verifiche fuori piano a buckling....
                    //Spalla destra (sottoelevazione)...
                    ww = 1382;
                    SetLegend(ref tabOOP2A, rient(2) + SetProgressiveMessagges(ref ww));
                    //Spalla destra (parte)
                    SetLegend(ref tabOOP2A,
                        rient(2) + SetProgressiveMessagges(ref ww) + rient(1) + SetProgressiveMessagges(ref ww) + "<br/>" +
                        rient(1) + SetProgressiveMessagges(ref ww) + rient(1) + SetProgressiveMessagges(ref ww));
                    //Nodi...
                    SetLegend(ref tabOOP2A, rient(2) + SetProgressiveMessagges(ref ww));
                    //Materiale...
                    SetLegend(ref tabOOP2A, rient(2) + SetProgressiveMessagges(ref ww));
                    //Area...
                    SetLegend(ref tabOOP2A, rient(2) + SetProgressiveMessagges(ref ww));
                    //φ...
                    SetLegend(ref tabOOP2A, rient(2) + "φ" + SetProgressiveMessagges(ref ww));
                    //φ...
                    SetLegend(ref tabOOP2A, rient(2) + "φ" + SetProgressiveMessagges(ref ww));
                    // Resetting ww here, and again to 1405 below, fixes the message numbers of the
                    // later legend lines however many the earlier lines used.
                    ww = 1396;
                    SetLegend(ref tabOOP2A, rient(2) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref tabOOP2A, rient(2) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref tabOOP2A, rient(2) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref tabOOP2A, rient(2) + SetProgressiveMessagges(ref ww));
                    // The OK and NO lines put the ratio rule as literal text in front of the
                    // message.
                    SetLegend(ref tabOOP2A, rient(4) + "OK: fd'/fmax ≥ 1. " + SetProgressiveMessagges(ref ww));
                    SetLegend(ref tabOOP2A, rient(4) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref tabOOP2A, rient(4) + "NO: fd'/fmax &lt; 1. " + SetProgressiveMessagges(ref ww));
                    SetLegend(ref tabOOP2A, rient(4) + SetProgressiveMessagges(ref ww));
                    ww = 1405;
                    SetLegend(ref tabOOP2A, rient(2) + SetProgressiveMessagges(ref ww));
                }

                // tabOOP2A is yielded even when it is null.
                yield return tabOOP2A;
            }
        }
    }
}
