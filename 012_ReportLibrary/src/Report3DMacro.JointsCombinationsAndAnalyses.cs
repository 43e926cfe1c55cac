/*
 * Builds up to four report tables from the model's analyses, always in the same order: the joints
 * tracked by each analysis, the load combinations of non-seismic analyses, a summary of those
 * non-seismic analyses, and a summary of seismic or dynamic ones. GetTables is an iterator, so
 * each table is built only when the caller asks for the next item, and its selection and count
 * check is read at that moment. Each table goes through the same steps: InitArray with its
 * leaf-column count, a header from AddMainColumn and AddColumn, one run of SetRow cells per
 * record, then a title and legend lines. The instance field ww is the message number passed by ref
 * to SetProgressiveMessagges for headers and legends, and each block assigns it before use.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using _3DMCore;
using _3DMGeoCore;
using BaseLyr;
using ModelManagement;
using ReportBase;
using BelleLio;
using lang3dm;

namespace ReportLibrary
{
    internal partial class Report3DMacro : ReportBase.ReportBase
    {
        /// <summary>
        /// The tables come out in the fixed order of the four blocks below, whatever order
        /// tableselected holds them in, because each block only asks tableselected.Contains. Each
        /// gate pairs the selection with a count field of this instance, and the counts are read,
        /// not recomputed. If no gate passes, the sequence is empty.
        /// </summary>
        public IEnumerable<ReportBase.Table> GetTables()
        {
            // col, cells and units are shared by all four tables and passed by ref to every
            // helper. InitArray receives them again at the start of each table with that table's
            // leaf-column count.
            int col = 0;
            string[] cells = null;
            string[] units = null;
            // The joint table appears only when selected and ModeljointCount is above zero. Its
            // rows come only from analyses that have model points, so the count decides whether
            // the table exists, not what it lists.
            if (this.tableselected.Contains(ReportTableEnum.ModelJoint) && this.ModeljointCount > 0)
            {
                // Five leaf columns, matching the three main columns below with spans 1 + 1 + 3
                // and the five AddColumn calls. A change to any span has to be matched in this
                // count, in the AddColumn calls and in the number of SetRow calls per joint.
                Table table = this.InitArray(ref units, ref cells, 5);
                // ww is set here, before the header, so the messages read by the ref calls below
                // do not depend on what an earlier block or other code left in the field.
                this.ww = 845;
                this.AddMainColumn(ref table, ref cells, ref col, "Id", 1, Alignment.Center, VerticalAlignment.Middle);
                // The ref overload gets ww by reference, so it may change it. The next ref call
                // then starts from whatever value this one leaves.
                this.AddMainColumn(ref table, ref cells, ref col, this.SetProgressiveMessagges(ref this.ww), 1, Alignment.Center, VerticalAlignment.Middle);
                this.AddMainColumn(ref table, ref cells, ref col, this.SetProgressiveMessagges(ref this.ww), 3, Alignment.Center, VerticalAlignment.Middle);
                // The first two leaf columns get empty sub-headers and sit under the two
                // single-span main columns. X, Y and Z share the three-span main header and are
                // given dfLen with UnitsNm.
                this.AddColumn(ref table, ref cells, ref col, "", ref units, null, null, null, Alignment.Center, VerticalAlignment.Middle);
                this.AddColumn(ref table, ref cells, ref col, "", ref units, null, null, null, Alignment.Center, VerticalAlignment.Middle);
                this.AddColumn(ref table, ref cells, ref col, "X", ref units, DimensionalFiguresLibrary.dfLen, this.UnitsNm, null, Alignment.Center, VerticalAlignment.Middle);
                this.AddColumn(ref table, ref cells, ref col, "Y", ref units, DimensionalFiguresLibrary.dfLen, this.UnitsNm, null, Alignment.Center, VerticalAlignment.Middle);
                this.AddColumn(ref table, ref cells, ref col, "Z", ref units, DimensionalFiguresLibrary.dfLen, this.UnitsNm, null, Alignment.Center, VerticalAlignment.Middle);
                // AUStatics is enumerated as object and each element is cast, so an element that
                // is not an AUStatic throws InvalidCastException. Analyses with no model points
                // are skipped entirely, so they add no empty group line.
                foreach (object obj in this._model.Elements.AUStatics)
                {
                    AUStatic austatic = (AUStatic)obj;
                    if (austatic.ModelPoints.Count > 0)
                    {
                        // The analysis name goes in as a WriteFill line ahead of that analysis's
                        // joints, not as a cell in each joint row.
                        this.WriteFill(ref table, ((Analysis)austatic).Name);
                        foreach (object item in austatic.ModelPoints)
                        {
                            AnalysisModelJoint analysisModelJoint = (AnalysisModelJoint)item;
                            // Each joint writes exactly five cells, one per leaf column: ID,
                            // element name, X, Y, Z. col is passed to every call, and both
                            // branches below keep that count of five.
                            this.SetRow(ref table, ref cells, ref col, analysisModelJoint.ID, 1, 1, Alignment.Center, VerticalAlignment.Middle);
                            // A joint with no element gets message 847 instead of a name. The
                            // check is repeated below, where such a joint also gets "--" for all
                            // three coordinates instead of GetX, GetY and GetZ.
                            if (analysisModelJoint.Element == null)
                            {
                                this.SetRow(ref table, ref cells, ref col, this.SetProgressiveMessagges(847), 1, 1, Alignment.Center, VerticalAlignment.Middle);
                            }
                            else
                            {
                                this.SetRow(ref table, ref cells, ref col, analysisModelJoint.Element.ElementName(false), 1, 1, Alignment.Center, VerticalAlignment.Middle);
                            }
                            if (analysisModelJoint.Element == null)
                            {
                                this.SetRow(ref table, ref cells, ref col, "--", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                                this.SetRow(ref table, ref cells, ref col, "--", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                                this.SetRow(ref table, ref cells, ref col, "--", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                            }
                            else
                            {
                                // This is the numeric overload of SetRow. The coordinates are read
                                // only when Element is set.
                                this.SetRow(ref table, ref cells, ref col, analysisModelJoint.GetX(), 1, 1, 2, "", Alignment.Center, VerticalAlignment.Middle);
                                this.SetRow(ref table, ref cells, ref col, analysisModelJoint.GetY(), 1, 1, 2, "", Alignment.Center, VerticalAlignment.Middle);
                                this.SetRow(ref table, ref cells, ref col, analysisModelJoint.GetZ(), 1, 1, 2, "", Alignment.Center, VerticalAlignment.Middle);
                            }
                        }
                    }
                }
                if (table != null)
                {
                    // The title uses message 844 through the non-ref overload, which does not
                    // touch ww. ww is then set to 841 for the three legend lines.
                    table.text = this.SetProgressiveMessagges(844);
                    this.ww = 841;
                    // Each legend line is the string from rient(2) followed by the message at the
                    // current ww. The last argument is false for all three lines of this table.
                    this.SetLegend(ref table, this.rient(2) + this.SetProgressiveMessagges(ref this.ww), null, false);
                    this.SetLegend(ref table, this.rient(2) + this.SetProgressiveMessagges(ref this.ww), null, false);
                    this.SetLegend(ref table, this.rient(2) + this.SetProgressiveMessagges(ref this.ww), null, false);
                }
                // Only the joint table sets multiColumns, to 3. The other three tables do not set
                // it in this method.
                table.multiColumns = 3;
                // Execution stops here until the caller asks for the next table. The shared col,
                // cells and units keep this table's values until the next block passes them to
                // InitArray again.
                yield return table;
            }
            // The gate uses NonSeismicCount, but the row loop also drops two analyses by name. If
            // the filter removes every analysis, the table is still yielded with its header and
            // legend and no data rows.
            if (this.tableselected.Contains(ReportTableEnum.LoadCombinations) && this.NonSeismicCount > 0)
            {
                // Again five leaf columns under main spans of 1 + 1 + 3. Here the three-span
                // header covers Gravity and two sub-headers taken from messages.
                Table table2 = this.InitArray(ref units, ref cells, 5);
                this.ww = 854;
                this.AddMainColumn(ref table2, ref cells, ref col, this.SetProgressiveMessagges(ref this.ww), 1, Alignment.Center, VerticalAlignment.Middle);
                this.AddMainColumn(ref table2, ref cells, ref col, this.SetProgressiveMessagges(ref this.ww), 1, Alignment.Center, VerticalAlignment.Middle);
                this.AddMainColumn(ref table2, ref cells, ref col, this.SetProgressiveMessagges(ref this.ww), 3, Alignment.Center, VerticalAlignment.Middle);
                this.AddColumn(ref table2, ref cells, ref col, "", ref units, null, null, null, Alignment.Center, VerticalAlignment.Middle);
                this.AddColumn(ref table2, ref cells, ref col, "", ref units, null, null, null, Alignment.Center, VerticalAlignment.Middle);
                // The combination coefficients go under these three sub-headers in item order:
                // Items[0] under Gravity, then Items[1] and Items[2] under the next two.
                this.AddColumn(ref table2, ref cells, ref col, "Gravity", ref units, null, null, null, Alignment.Center, VerticalAlignment.Middle);
                this.AddColumn(ref table2, ref cells, ref col, this.SetProgressiveMessagges(ref this.ww), ref units, null, null, null, Alignment.Center, VerticalAlignment.Middle);
                this.AddColumn(ref table2, ref cells, ref col, this.SetProgressiveMessagges(ref this.ww), ref units, null, null, null, Alignment.Center, VerticalAlignment.Middle);
                foreach (object item in this._model.Elements.AUStatics)
                {
                    AUStatic austatic2 = (AUStatic)item;
                    // Only NotSeismic analyses are listed, except the two named exactly "Statica
                    // SLU" and "Statica SLU.GEO". string.Equals(string) compares ordinally and
                    // case-sensitively, so a name with different casing or spacing is not
                    // excluded.
                    if (austatic2.AUAnalysisType == Analysis.AUAnalysisTypeEnum.NotSeismic && !((Analysis)austatic2).Name.Equals("Statica SLU") && !((Analysis)austatic2).Name.Equals("Statica SLU.GEO"))
                    {
                        // Each analysis gets a WriteFill line with its name, followed by one row
                        // of five cells: combination type, main condition and three coefficients.
                        this.WriteFill(ref table2, ((Analysis)austatic2).Name);
                        // The combination type label comes from frmTab dictionary entries for the
                        // three SLE kinds and SLUGeo, from literal "SLU" for SLU and "SLU.GEO" for
                        // STR, and from message 861 for ProRalsalix.
                        switch (austatic2.LoadCombination.CombinationType)
                        {
                            case LoadCombination.CombinationTypeEnum.SLERara:
                                this.SetRow(ref table2, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab105"), 1, 1, Alignment.Center, VerticalAlignment.Middle);
                                break;
                            case LoadCombination.CombinationTypeEnum.SLEFrequente:
                                this.SetRow(ref table2, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab106"), 1, 1, Alignment.Center, VerticalAlignment.Middle);
                                break;
                            case LoadCombination.CombinationTypeEnum.SLEQuasiPermanente:
                                this.SetRow(ref table2, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab107"), 1, 1, Alignment.Center, VerticalAlignment.Middle);
                                break;
                            case LoadCombination.CombinationTypeEnum.SLU:
                                this.SetRow(ref table2, ref cells, ref col, "SLU", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                                break;
                            case LoadCombination.CombinationTypeEnum.STR:
                                this.SetRow(ref table2, ref cells, ref col, "SLU.GEO", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                                break;
                            case LoadCombination.CombinationTypeEnum.SLUGeo:
                                this.SetRow(ref table2, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab109"), 1, 1, Alignment.Center, VerticalAlignment.Middle);
                                break;
                            case LoadCombination.CombinationTypeEnum.ProRalsalix:
                                this.SetRow(ref table2, ref cells, ref col, this.SetProgressiveMessagges(861), 1, 1, Alignment.Center, VerticalAlignment.Middle);
                                break;
                        }
                        // The main condition's name is shown when one is set; otherwise the cell
                        // holds "-".
                        if (austatic2.LoadCombination.MainCondition != null)
                        {
                            this.SetRow(ref table2, ref cells, ref col, austatic2.LoadCombination.MainCondition.Name, 1, 1, Alignment.Center, VerticalAlignment.Middle);
                        }
                        else
                        {
                            this.SetRow(ref table2, ref cells, ref col, "-", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                        }
                        // At most three coefficients are shown. Missing ones become "-" and items
                        // past the third are not printed. For example, 2 items give Items[0],
                        // Items[1] and "-", while 5 items give Items[0] to Items[2] only.
                        switch (austatic2.LoadCombination.Items.Count)
                        {
                            case 0:
                                this.SetRow(ref table2, ref cells, ref col, "-", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                                this.SetRow(ref table2, ref cells, ref col, "-", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                                this.SetRow(ref table2, ref cells, ref col, "-", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                                break;
                            case 1:
                                this.SetRow(ref table2, ref cells, ref col, austatic2.LoadCombination.Items[0].Coefficient, 1, 1, 2, "", Alignment.Center, VerticalAlignment.Middle);
                                this.SetRow(ref table2, ref cells, ref col, "-", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                                this.SetRow(ref table2, ref cells, ref col, "-", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                                break;
                            case 2:
                                this.SetRow(ref table2, ref cells, ref col, austatic2.LoadCombination.Items[0].Coefficient, 1, 1, 2, "", Alignment.Center, VerticalAlignment.Middle);
                                this.SetRow(ref table2, ref cells, ref col, austatic2.LoadCombination.Items[1].Coefficient, 1, 1, 2, "", Alignment.Center, VerticalAlignment.Middle);
                                this.SetRow(ref table2, ref cells, ref col, "-", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                                break;
                            // Any count of three or more ends up here, so this case is where items
                            // past the third are not printed.
                            default:
                                this.SetRow(ref table2, ref cells, ref col, austatic2.LoadCombination.Items[0].Coefficient, 1, 1, 2, "", Alignment.Center, VerticalAlignment.Middle);
                                this.SetRow(ref table2, ref cells, ref col, austatic2.LoadCombination.Items[1].Coefficient, 1, 1, 2, "", Alignment.Center, VerticalAlignment.Middle);
                                this.SetRow(ref table2, ref cells, ref col, austatic2.LoadCombination.Items[2].Coefficient, 1, 1, 2, "", Alignment.Center, VerticalAlignment.Middle);
                                break;
                        }
                    }
                }
                if (table2 != null)
                {
                    // The title uses message 853. The legend starts at ww = 850 with three
                    // rient(2) lines, all passed false.
                    table2.text = this.SetProgressiveMessagges(853);
                    this.ww = 850;
                    this.SetLegend(ref table2, this.rient(2) + this.SetProgressiveMessagges(ref this.ww), null, false);
                    this.SetLegend(ref table2, this.rient(2) + this.SetProgressiveMessagges(ref this.ww), null, false);
                    this.SetLegend(ref table2, this.rient(2) + this.SetProgressiveMessagges(ref this.ww), null, false);
                }
                yield return table2;
            }
            // Same gate and same name filter as the combinations table, so both tables list the
            // same analyses in the order AUStatics yields them. Here each analysis gets one row
            // instead of a group line plus a row.
            if (this.tableselected.Contains(ReportTableEnum.NonSeismicAnalysis) && this.NonSeismicCount > 0)
            {
                // Five main columns, each spanning one leaf column, over five empty sub-headers,
                // so all header text sits in the main row.
                Table table3 = this.InitArray(ref units, ref cells, 5);
                this.ww = 877;
                this.AddMainColumn(ref table3, ref cells, ref col, this.SetProgressiveMessagges(ref this.ww), 1, Alignment.Center, VerticalAlignment.Middle);
                this.AddMainColumn(ref table3, ref cells, ref col, "Base", 1, Alignment.Center, VerticalAlignment.Middle);
                this.AddMainColumn(ref table3, ref cells, ref col, this.SetProgressiveMessagges(ref this.ww), 1, Alignment.Center, VerticalAlignment.Middle);
                this.AddMainColumn(ref table3, ref cells, ref col, this.SetProgressiveMessagges(ref this.ww), 1, Alignment.Center, VerticalAlignment.Middle);
                // ww is increased by one between the third and fourth ref calls, so the fourth
                // main header skips one message number after the value the previous call left.
                int num2 = this.ww;
                this.ww = num2 + 1;
                this.AddMainColumn(ref table3, ref cells, ref col, this.SetProgressiveMessagges(ref this.ww), 1, Alignment.Center, VerticalAlignment.Middle);
                this.AddColumn(ref table3, ref cells, ref col, "", ref units, null, null, null, Alignment.Center, VerticalAlignment.Middle);
                this.AddColumn(ref table3, ref cells, ref col, "", ref units, null, null, null, Alignment.Center, VerticalAlignment.Middle);
                this.AddColumn(ref table3, ref cells, ref col, "", ref units, null, null, null, Alignment.Center, VerticalAlignment.Middle);
                this.AddColumn(ref table3, ref cells, ref col, "", ref units, null, null, null, Alignment.Center, VerticalAlignment.Middle);
                this.AddColumn(ref table3, ref cells, ref col, "", ref units, null, null, null, Alignment.Center, VerticalAlignment.Middle);
                foreach (object item in this._model.Elements.AUStatics)
                {
                    AUStatic austatic3 = (AUStatic)item;
                    if (austatic3.AUAnalysisType == Analysis.AUAnalysisTypeEnum.NotSeismic && !((Analysis)austatic3).Name.Equals("Statica SLU") && !((Analysis)austatic3).Name.Equals("Statica SLU.GEO"))
                    {
                        // There is no WriteFill in this table: the name is the first cell. Each
                        // analysis writes five cells: name, base analysis, combination type,
                        // scaled force target quota and state letter.
                        this.SetRow(ref table3, ref cells, ref col, ((Analysis)austatic3).Name, 1, 1, Alignment.Center, VerticalAlignment.Middle);
                        // Initial is the analysis shown under the "Base" header. When it is null,
                        // message 885 fills the cell.
                        if (austatic3.Initial != null)
                        {
                            this.SetRow(ref table3, ref cells, ref col, ((Analysis)austatic3.Initial).Name, 1, 1, Alignment.Center, VerticalAlignment.Middle);
                        }
                        else
                        {
                            this.SetRow(ref table3, ref cells, ref col, this.SetProgressiveMessagges(885), 1, 1, Alignment.Center, VerticalAlignment.Middle);
                        }
                        // The labels match the combinations table, except that ProRalsalix uses
                        // message 888 and any other type writes "-" through the default branch.
                        switch (austatic3.LoadCombination.CombinationType)
                        {
                            case LoadCombination.CombinationTypeEnum.SLERara:
                                this.SetRow(ref table3, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab105"), 1, 1, Alignment.Center, VerticalAlignment.Middle);
                                break;
                            case LoadCombination.CombinationTypeEnum.SLEFrequente:
                                this.SetRow(ref table3, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab106"), 1, 1, Alignment.Center, VerticalAlignment.Middle);
                                break;
                            case LoadCombination.CombinationTypeEnum.SLEQuasiPermanente:
                                this.SetRow(ref table3, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab107"), 1, 1, Alignment.Center, VerticalAlignment.Middle);
                                break;
                            case LoadCombination.CombinationTypeEnum.SLU:
                                this.SetRow(ref table3, ref cells, ref col, "SLU", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                                break;
                            case LoadCombination.CombinationTypeEnum.STR:
                                this.SetRow(ref table3, ref cells, ref col, "SLU.GEO", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                                break;
                            case LoadCombination.CombinationTypeEnum.SLUGeo:
                                this.SetRow(ref table3, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab109"), 1, 1, Alignment.Center, VerticalAlignment.Middle);
                                break;
                            case LoadCombination.CombinationTypeEnum.ProRalsalix:
                                this.SetRow(ref table3, ref cells, ref col, this.SetProgressiveMessagges(888), 1, 1, Alignment.Center, VerticalAlignment.Middle);
                                break;
                            default:
                                this.SetRow(ref table3, ref cells, ref col, "-", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                                break;
                        }
                        // ForceTargetQuota is multiplied by 100 before display, so 0.35 becomes
                        // 35. The seismic table below prints the same property without this
                        // scaling.
                        this.SetRow(ref table3, ref cells, ref col, austatic3.ForceTargetQuota * 100f, 1, 1, 2, "", Alignment.Center, VerticalAlignment.Middle);
                        switch (((Analysis)austatic3).CurrentState)
                        {
                            case Analysis.anExec:
                                this.SetRow(ref table3, ref cells, ref col, "E", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                                break;
                            case Analysis.anNotExec:
                                this.SetRow(ref table3, ref cells, ref col, "N", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                                break;
                            case Analysis.anIncomplete:
                                this.SetRow(ref table3, ref cells, ref col, "I", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                                break;
                            case Analysis.anFileNotFound:
                                this.SetRow(ref table3, ref cells, ref col, "I", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                                break;
                        }
                    }
                }
                if (table3 != null)
                {
                    table3.text = this.SetProgressiveMessagges(876);
                    // The legend has two runs. First come four rient(2) lines from 864; then ww
                    // jumps to 872 for one rient(2) line passed true, followed by three lines with
                    // rient(4).
                    this.ww = 864;
                    this.SetLegend(ref table3, this.rient(2) + this.SetProgressiveMessagges(ref this.ww), null, false);
                    this.SetLegend(ref table3, this.rient(2) + this.SetProgressiveMessagges(ref this.ww), null, false);
                    this.SetLegend(ref table3, this.rient(2) + this.SetProgressiveMessagges(ref this.ww), null, false);
                    this.SetLegend(ref table3, this.rient(2) + this.SetProgressiveMessagges(ref this.ww), null, false);
                    this.ww = 872;
                    this.SetLegend(ref table3, this.rient(2) + this.SetProgressiveMessagges(ref this.ww), null, true);
                    this.SetLegend(ref table3, this.rient(4) + this.SetProgressiveMessagges(ref this.ww), null, false);
                    this.SetLegend(ref table3, this.rient(4) + this.SetProgressiveMessagges(ref this.ww), null, false);
                    this.SetLegend(ref table3, this.rient(4) + this.SetProgressiveMessagges(ref this.ww), null, false);
                }
                yield return table3;
            }
            // The gate uses SeismicCount. The rows below include every analysis of type
            // SeismicOrDynamic, with no name filter.
            if (this.tableselected.Contains(ReportTableEnum.SeismicAnalysis) && this.SeismicCount > 0)
            {
                // Nine leaf columns: eight main columns spanning 1+1+1+1+1+1+2+1. The two-span
                // header covers the master joint column and the target displacement column.
                Table table4 = this.InitArray(ref units, ref cells, 9);
                this.ww = 913;
                this.AddMainColumn(ref table4, ref cells, ref col, this.SetProgressiveMessagges(ref this.ww), 1, Alignment.Center, VerticalAlignment.Middle);
                this.AddMainColumn(ref table4, ref cells, ref col, "Base", 1, Alignment.Center, VerticalAlignment.Middle);
                this.AddMainColumn(ref table4, ref cells, ref col, this.SetProgressiveMessagges(ref this.ww), 1, Alignment.Center, VerticalAlignment.Middle);
                this.AddMainColumn(ref table4, ref cells, ref col, this.SetProgressiveMessagges(ref this.ww), 1, Alignment.Center, VerticalAlignment.Middle);
                // The fixed message 1861 goes through the non-ref overload, so ww keeps its value
                // and the next ref call continues from where the previous ref call left it.
                this.AddMainColumn(ref table4, ref cells, ref col, this.SetProgressiveMessagges(1861), 1, Alignment.Center, VerticalAlignment.Middle);
                this.AddMainColumn(ref table4, ref cells, ref col, this.SetProgressiveMessagges(ref this.ww), 1, Alignment.Center, VerticalAlignment.Middle);
                this.AddMainColumn(ref table4, ref cells, ref col, this.SetProgressiveMessagges(ref this.ww), 2, Alignment.Center, VerticalAlignment.Middle);
                this.AddMainColumn(ref table4, ref cells, ref col, this.SetProgressiveMessagges(ref this.ww), 1, Alignment.Center, VerticalAlignment.Middle);
                this.AddColumn(ref table4, ref cells, ref col, "", ref units, null, null, null, Alignment.Center, VerticalAlignment.Middle);
                this.AddColumn(ref table4, ref cells, ref col, "", ref units, null, null, null, Alignment.Center, VerticalAlignment.Middle);
                this.AddColumn(ref table4, ref cells, ref col, "", ref units, null, null, null, Alignment.Center, VerticalAlignment.Middle);
                this.AddColumn(ref table4, ref cells, ref col, "", ref units, null, null, null, Alignment.Center, VerticalAlignment.Middle);
                this.AddColumn(ref table4, ref cells, ref col, "", ref units, null, null, null, Alignment.Center, VerticalAlignment.Middle);
                // The sixth leaf column holds the force target quota and is given dfPercent with
                // UnitsNmm. The seventh and eighth get sub-headers from messages, and the eighth
                // is given dfLen with UnitsNmm for the target displacement.
                this.AddColumn(ref table4, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfPercent, this.UnitsNmm, null, Alignment.Center, VerticalAlignment.Middle);
                this.AddColumn(ref table4, ref cells, ref col, this.SetProgressiveMessagges(ref this.ww), ref units, null, null, null, Alignment.Center, VerticalAlignment.Middle);
                this.AddColumn(ref table4, ref cells, ref col, this.SetProgressiveMessagges(ref this.ww), ref units, DimensionalFiguresLibrary.dfLen, this.UnitsNmm, null, Alignment.Center, VerticalAlignment.Middle);
                this.AddColumn(ref table4, ref cells, ref col, "", ref units, null, null, null, Alignment.Center, VerticalAlignment.Middle);
                foreach (object item in this._model.Elements.AUStatics)
                {
                    AUStatic austatic4 = (AUStatic)item;
                    if (austatic4.AUAnalysisType == Analysis.AUAnalysisTypeEnum.SeismicOrDynamic)
                    {
                        // Each analysis writes nine cells, in leaf-column order: name, base,
                        // direction, shape, control, force target quota, master joint, target
                        // displacement and state.
                        this.SetRow(ref table4, ref cells, ref col, ((Analysis)austatic4).Name, 1, 1, Alignment.Center, VerticalAlignment.Middle);
                        if (austatic4.Initial != null)
                        {
                            this.SetRow(ref table4, ref cells, ref col, ((Analysis)austatic4.Initial).Name, 1, 1, Alignment.Center, VerticalAlignment.Middle);
                        }
                        else
                        {
                            // When Initial is null, message 922 fills the base cell; the
                            // non-seismic table uses 885 for the same case.
                            this.SetRow(ref table4, ref cells, ref col, this.SetProgressiveMessagges(922), 1, 1, Alignment.Center, VerticalAlignment.Middle);
                        }
                        this.SetRow(ref table4, ref cells, ref col, austatic4.DirectionName, 1, 1, Alignment.Center, VerticalAlignment.Middle);
                        // Shape Not_Reinf prints dictionary entry ReportTab127 from frmTab. Every
                        // other shape value prints message 923.
                        if (austatic4.Shape == AUStatic.ShapeType.Not_Reinf)
                        {
                            this.SetRow(ref table4, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab127"), 1, 1, Alignment.Center, VerticalAlignment.Middle);
                        }
                        else
                        {
                            this.SetRow(ref table4, ref cells, ref col, this.SetProgressiveMessagges(923), 1, 1, Alignment.Center, VerticalAlignment.Middle);
                        }
                        // Control Force prints "F". Any other control value prints "FS".
                        if (austatic4.Control == AUStatic.ControlType.Force)
                        {
                            this.SetRow(ref table4, ref cells, ref col, "F", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                        }
                        else
                        {
                            this.SetRow(ref table4, ref cells, ref col, "FS", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                        }
                        // This is printed as stored, without the ×100 applied in the non-seismic
                        // table. It falls in the column that carries dfPercent.
                        this.SetRow(ref table4, ref cells, ref col, austatic4.ForceTargetQuota, 1, 1, 2, "", Alignment.Center, VerticalAlignment.Middle);
                        // The master joint cell shows message 924 when ForceAnalysis is null,
                        // message 925 when the analysis has no model points, and otherwise the ID
                        // of the model point at index ForceAnalysis.MasterJoint. Because of this
                        // order of checks, ModelPoints is indexed only when ForceAnalysis is set
                        // and the collection is not empty.
                        if (austatic4.ForceAnalysis == null)
                        {
                            this.SetRow(ref table4, ref cells, ref col, this.SetProgressiveMessagges(924), 1, 1, Alignment.Center, VerticalAlignment.Middle);
                        }
                        else if (austatic4.ModelPoints.Count == 0)
                        {
                            this.SetRow(ref table4, ref cells, ref col, this.SetProgressiveMessagges(925), 1, 1, Alignment.Center, VerticalAlignment.Middle);
                        }
                        else
                        {
                            this.SetRow(ref table4, ref cells, ref col, austatic4.ModelPoints[austatic4.ForceAnalysis.MasterJoint].ID, 1, 1, Alignment.Center, VerticalAlignment.Middle);
                        }
                        // The target displacement goes in the eighth leaf column, the one given
                        // dfLen with UnitsNmm in the header.
                        this.SetRow(ref table4, ref cells, ref col, austatic4.DisplacementTargetDisplacement, 1, 1, 2, "", Alignment.Center, VerticalAlignment.Middle);
                        // The letters match the non-seismic table, except that anFileNotFound
                        // prints "-" rather than "I".
                        switch (((Analysis)austatic4).CurrentState)
                        {
                            case Analysis.anExec:
                                this.SetRow(ref table4, ref cells, ref col, "E", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                                break;
                            case Analysis.anNotExec:
                                this.SetRow(ref table4, ref cells, ref col, "N", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                                break;
                            case Analysis.anIncomplete:
                                this.SetRow(ref table4, ref cells, ref col, "I", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                                break;
                            case Analysis.anFileNotFound:
                                this.SetRow(ref table4, ref cells, ref col, "-", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                                break;
                        }
                    }
                }
                if (table4 != null)
                {
                    // The title uses message 912. The legend runs from ww = 893 with rient(2),
                    // rient(4) and rient(6) prefixes. Every line passed true is a rient(2) line,
                    // and the lines after it have larger rient arguments until the next rient(2)
                    // line.
                    table4.text = this.SetProgressiveMessagges(912);
                    this.ww = 893;
                    this.SetLegend(ref table4, this.rient(2) + this.SetProgressiveMessagges(ref this.ww), null, false);
                    this.SetLegend(ref table4, this.rient(2) + this.SetProgressiveMessagges(ref this.ww), null, false);
                    this.SetLegend(ref table4, this.rient(2) + this.SetProgressiveMessagges(ref this.ww), null, false);
                    this.SetLegend(ref table4, this.rient(2) + this.SetProgressiveMessagges(ref this.ww), null, true);
                    this.SetLegend(ref table4, this.rient(4) + this.SetProgressiveMessagges(ref this.ww), null, false);
                    this.SetLegend(ref table4, this.rient(4) + this.SetProgressiveMessagges(ref this.ww), null, false);
                    this.SetLegend(ref table4, this.rient(2) + this.SetProgressiveMessagges(ref this.ww), null, false);
                    this.SetLegend(ref table4, this.rient(4) + this.SetProgressiveMessagges(ref this.ww), null, false);
                    this.SetLegend(ref table4, this.rient(4) + this.SetProgressiveMessagges(ref this.ww), null, false);
                    this.SetLegend(ref table4, this.rient(2) + this.SetProgressiveMessagges(ref this.ww), null, false);
                    this.SetLegend(ref table4, this.rient(2) + this.SetProgressiveMessagges(ref this.ww), null, true);
                    this.SetLegend(ref table4, this.rient(4) + this.SetProgressiveMessagges(ref this.ww), null, false);
                    this.SetLegend(ref table4, this.rient(6) + this.SetProgressiveMessagges(ref this.ww), null, false);
                    this.SetLegend(ref table4, this.rient(4) + this.SetProgressiveMessagges(ref this.ww), null, false);
                    // One message number is skipped before the last rient(2) line passed true, in
                    // the same way the non-seismic header skips one.
                    int num2 = this.ww;
                    this.ww = num2 + 1;
                    this.SetLegend(ref table4, this.rient(2) + this.SetProgressiveMessagges(ref this.ww), null, true);
                    this.SetLegend(ref table4, this.rient(4) + this.SetProgressiveMessagges(ref this.ww), null, false);
                    this.SetLegend(ref table4, this.rient(4) + this.SetProgressiveMessagges(ref this.ww), null, false);
                    this.SetLegend(ref table4, this.rient(4) + this.SetProgressiveMessagges(ref this.ww), null, false);
                }
                // This is the last table. A caller that stops enumerating earlier never builds the
                // tables after the point where it stopped.
                yield return table4;
            }
            yield break;
        }
    }
}
