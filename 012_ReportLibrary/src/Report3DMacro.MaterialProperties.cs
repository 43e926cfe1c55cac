/*
 * Builds the report's material tables as a lazy sequence of up to seven tables: existing masonry,
 * new masonry, masonry settings, concrete, steel for steel works, steel for reinforcing bars, and
 * user materials. A block runs only when its table kind is in tableselected and the model holds
 * matching materials. Each block follows the same order: InitArray sizes the table, AddMainColumn
 * and AddColumn lay out the two header rows, SetRow fills cells left to right for each material,
 * and SetLegend appends the key before the table is yielded. Most header and legend texts come
 * from SetProgressiveMessagges through a counter passed by ref, so the order of those calls
 * decides which text lands where.
 */
using System;
using System.Collections.Generic;
using ReportBase;
using _3DMCore;
using ModelManagement;
using lang3dm;
using BaseLyr;

namespace ReportLibrary
{
    internal partial class Report3DMacro : ReportBase.ReportBase
    {
        /// <summary>
        /// As an iterator, this builds nothing until the caller enumerates it. Each yield return
        /// pauses after one finished table, so a caller that stops early never runs the later
        /// blocks. The tables always come out in the order of the blocks below, and a skipped block
        /// adds nothing to the sequence.
        /// </summary>
        private IEnumerable<Table> MasonryRows()
        {
            // One loop index, reused by both reinforce loops of the old-masonry table and by its
            // legend loop.
            int i;
            // The same three locals serve every table. InitArray and the helpers receive them by
            // ref, and nothing in this method resets col, so its value from one table to the next
            // depends only on what those helpers do with it.
            string[] arrays = null;
            string[] unitArrays = null;
            int col = 0;
            // Declared before the first block so that block's null check and yield use the table
            // InitArray returned.
            Table table = null;
            // The first table needs both the selection and a positive OldMaterial. If either is
            // missing, no existing-masonry table is produced and control moves on to the
            // new-masonry block.
            if (this.tableselected.Contains(ReportTableEnum.Oldmasonry) && this.OldMaterial > 0)
            {
                // The column count grows with the regulation's reinforce list. With three
                // reinforces, InitArray receives 4 + 3 = 7: four single-span main columns plus one
                // main column spanning three.
                table = this.InitArray(ref unitArrays, ref arrays, 4 + this.reg.Reinforces.Count);
                // Header counter. Passing it by ref lets each call move it on, so the second and
                // fourth headers read later messages than the first without the number being set
                // again.
                int tmp = 121;
                this.AddMainColumn(ref table, ref arrays, ref col, SetProgressiveMessagges(ref tmp), 1, Alignment.Left);
                this.AddMainColumn(ref table, ref arrays, ref col, SetProgressiveMessagges(ref tmp), 1, Alignment.Left);
                // "LC" is a literal, so it uses no counter value; the fourth header reads the
                // counter where the second header's call left it.
                this.AddMainColumn(ref table, ref arrays, ref col, "LC", 1, Alignment.Left);
                this.AddMainColumn(ref table, ref arrays, ref col, SetProgressiveMessagges(ref tmp), 1, Alignment.Left);
                // Only ITA08 and ITA18 get the spanning reinforce header and its per-reinforce
                // sub-columns. The row loop below still writes one reinforce cell per entry in
                // Reinforces for every regulation type.
                if (this.reg.Type() == Regulation.RegulationType.ITA08 || this.reg.Type() == Regulation.RegulationType.ITA18)
                {
                    string txt = SetProgressiveMessagges(ref tmp);
                    this.AddMainColumn(ref table, ref arrays, ref col, txt, this.reg.Reinforces.Count, Alignment.Left);
                }
                // Sub-header row: each of the four single-span main columns gets a blank
                // sub-column, in the same left-to-right order.
                this.AddColumn(ref table, ref arrays, ref col, "", ref unitArrays);
                this.AddColumn(ref table, ref arrays, ref col, "", ref unitArrays);
                this.AddColumn(ref table, ref arrays, ref col, "", ref unitArrays);
                this.AddColumn(ref table, ref arrays, ref col, "", ref unitArrays);
                if (this.reg.Type() == Regulation.RegulationType.ITA08 || this.reg.Type() == Regulation.RegulationType.ITA18)
                {
                    for (i = 0; i < this.reg.Reinforces.Count; i++)
                    {
                        // Reset inside the loop, so every reinforce sub-column reads the same
                        // message pair with the one-based index between them. For i = 0 the label
                        // is the first message, then "1", then the second message; for i = 1 the
                        // index is "2".
                        int tmp2 = 125;
                        this.AddColumn(ref table, ref arrays, ref col, SetProgressiveMessagges(ref tmp2) + (i + 1) + SetProgressiveMessagges(ref tmp2), ref unitArrays);
                    }
                }

                // Rows are written cell by cell in header order. Each existing material writes
                // four cells (name, analysis type, knowledge level, typology) and then one cell
                // per reinforce, which adds up to the count given to InitArray.
                foreach (_3DMCore.MasonryMaterial mit in this._model.Elements.MasonryMaterials)
                {
                    // New materials are left out here; they are listed in the next table.
                    if (!mit.NewMaterial)
                    {
                        this.SetRow(ref table, ref arrays, ref col, mit.Name, 1, 1);
                        // The second cell names the analysis type: message 127 for advanced
                        // materials, the literal "Standard" otherwise. The legend repeats both
                        // labels so the key matches the cells.
                        if (mit.AllowAdvanced)
                        {
                            this.SetRow(ref table, ref arrays, ref col, this.SetProgressiveMessagges(127), 1, 1);
                        }
                        else
                        {
                            this.SetRow(ref table, ref arrays, ref col, "Standard", 1, 1);
                        }
                        this.SetRow(ref table, ref arrays, ref col, mit.KnowledgeLevel, 1, 1);
                        // A material with no typology gets message 128, so Description is never
                        // read from a null typology.
                        if (mit.Typology == null)
                        {
                            tmp = 128;
                            this.SetRow(ref table, ref arrays, ref col, this.SetProgressiveMessagges(ref tmp), 1, 1);
                        }
                        else
                        {
                            this.SetRow(ref table, ref arrays, ref col, mit.Typology.Description, 1, 1);
                        }
                        // Advanced materials get "-" in every reinforce column. The per-reinforce
                        // state is read only for standard materials.
                        if (mit.AllowAdvanced)
                        {
                            for (i = 0; i < this.reg.Reinforces.Count; i++)
                            {
                                this.SetRow(ref table, ref arrays, ref col, "-", 1, 1);
                            }
                        }
                        else
                        {
                            for (i = 0; i < this.reg.Reinforces.Count; i++)
                            {
                                // The cell gets "x" when the i-th overriding reinforce entry read
                                // through mit.CC has state Applied, and an empty string otherwise.
                                // Using the same index i keeps each mark under the matching
                                // reinforce sub-column.
                                if (mit.CC.get_OverridingReinforceCollection(i).ReinforceState == OverridingReinforce.ReinforceStateEnum.Applied)
                                {
                                    this.SetRow(ref table, ref arrays, ref col, "x", 1, 1);
                                }
                                else
                                {
                                    this.SetRow(ref table, ref arrays, ref col, "", 1, 1);
                                }
                            }
                        }
                    }
                }
                // The caption and legend are added only when InitArray returned a table.
                if (table != null)
                {
                    table.text = SetProgressiveMessagges(120);
                    // The legend counter starts at 111 and advances through the ref calls. The two
                    // analysis-type entries reuse the "Standard" literal and message 127 from the
                    // row cells, so the key names exactly what the cells show.
                    tmp = 111;
                    this.SetLegend(ref table, this.rient(2) + SetProgressiveMessagges(ref tmp), null, false);
                    this.SetLegend(ref table, this.rient(2) + SetProgressiveMessagges(ref tmp), null, false);
                    // These two entries pass 4 to rient, one level below the entries that pass 2,
                    // and they sit between the analysis-type entry and the next counter message.
                    this.SetLegend(ref table, this.rient(4) + "Standard" + SetProgressiveMessagges(ref tmp), null, false);
                    this.SetLegend(ref table, this.rient(4) + SetProgressiveMessagges(127) + SetProgressiveMessagges(ref tmp), null, false);
                    this.SetLegend(ref table, this.rient(2) + SetProgressiveMessagges(ref tmp), null, false);
                    this.SetLegend(ref table, this.rient(2) + SetProgressiveMessagges(ref tmp), null, false);
                    // The reinforce group heading, the only entry here passed true, appears only
                    // when the regulation defines at least one reinforce.
                    if (this.reg.Reinforces.Count > 0)
                    {
                        this.SetLegend(ref table, this.rient(2) + SetProgressiveMessagges(ref tmp), null, true);
                        for (i = 0; i < this.reg.Reinforces.Count; i++)
                        {
                            // The counter is reset on each pass. Every reinforce entry therefore
                            // builds its text from a ref call on 118, the one-based index, a
                            // non-ref call on the counter value that call left, and the
                            // reinforce's Name.
                            tmp = 118;
                            // Entries are separated by "; " and the last one ends with ". ". With
                            // three reinforces, entries 1 and 2 end in "; " and entry 3 ends in ".
                            // ".
                            this.SetLegend(ref table, this.rient(4) + SetProgressiveMessagges(ref tmp) + (i + 1) + SetProgressiveMessagges(tmp) + this.reg.Reinforces.get_ReinforceCollection(i).Name + (i != this.reg.Reinforces.Count - 1 ? "; " : ". "), null, false);
                        }
                    }
                }
                // Yielded only after every row, the caption and the legend are in place. Execution
                // resumes with the new-masonry check on the next MoveNext.
                yield return table;
            }
            // The new-masonry table is gated by NewMaterial > 0, just as the old one is gated by
            // OldMaterial.
            if (this.tableselected.Contains(ReportTableEnum.Newmasonry) && this.NewMaterial > 0)
            {
                // Nine columns: the main spans 1 + 1 + 5 + 2 add up to 9, matched by nine
                // AddColumn sub-columns and by nine cells in each material row.
                Table t = this.InitArray(ref unitArrays, ref arrays, 9);
                int tmp = 145;
                this.AddMainColumn(ref t, ref arrays, ref col, SetProgressiveMessagges(ref tmp), 1, Alignment.Left);
                this.AddMainColumn(ref t, ref arrays, ref col, SetProgressiveMessagges(ref tmp), 1, Alignment.Left);
                // The five-span header covers the element-type pair, the category and the two fbk
                // strengths. The two-span header, from fixed message 1771, covers the mortar class
                // and its declared strength; the legend reuses 1771 for its mortar group heading.
                this.AddMainColumn(ref t, ref arrays, ref col, SetProgressiveMessagges(ref tmp), 5, Alignment.Left);
                this.AddMainColumn(ref t, ref arrays, ref col, SetProgressiveMessagges(1771), 2, Alignment.Left);
                this.AddColumn(ref t, ref arrays, ref col, "", ref unitArrays);
                this.AddColumn(ref t, ref arrays, ref col, "", ref unitArrays);
                this.AddColumn(ref t, ref arrays, ref col, SetProgressiveMessagges(ref tmp), ref unitArrays);
                this.AddColumn(ref t, ref arrays, ref col, "φ", ref unitArrays);
                this.AddColumn(ref t, ref arrays, ref col, SetProgressiveMessagges(ref tmp), ref unitArrays);
                // The two strength sub-columns pass dfTension and UnitsNmm, so their units go into
                // unitArrays. Text sub-columns pass no unit.
                this.AddColumn(ref t, ref arrays, ref col, SetProgressiveMessagges(ref tmp), ref unitArrays, DimensionalFiguresLibrary.dfTension, UnitsNmm);
                this.AddColumn(ref t, ref arrays, ref col, SetProgressiveMessagges(ref tmp) + "Ʇ" + SetProgressiveMessagges(ref tmp), ref unitArrays, DimensionalFiguresLibrary.dfTension, UnitsNmm);
                // The counter jumps to 154 for the two mortar sub-columns, so those headers do not
                // follow on from the earlier ones.
                tmp = 154;
                this.AddColumn(ref t, ref arrays, ref col, SetProgressiveMessagges(ref tmp), ref unitArrays);
                this.AddColumn(ref t, ref arrays, ref col, SetProgressiveMessagges(ref tmp), ref unitArrays, DimensionalFiguresLibrary.dfTension, UnitsNmm);

                foreach (_3DMCore.MasonryMaterial mit in this._model.Elements.MasonryMaterials)
                {
                    // Only new materials appear in this table; each one writes the nine cells in
                    // the header order.
                    if (!mit.NewMaterial) continue;
                    this.SetRow(ref t, ref arrays, ref col, mit.Name, 1, 1);
                    if (mit.AllowAdvanced)
                    {
                        this.SetRow(ref t, ref arrays, ref col, this.SetProgressiveMessagges(156), 1, 1);
                    }
                    else
                    {
                        this.SetRow(ref t, ref arrays, ref col, "Standard", 1, 1);
                    }
                    // Each handled element type writes two cells from a message pair. Most cases
                    // set the counter and let two ref calls step through it; Lapideo passes 159
                    // and 164 directly. Only the listed types have a case, and a type without one
                    // writes neither cell.
                    switch (mit.ElementType)
                    {
                        case MasonryMaterial.ElementTypeEnum.Laterizio:
                            tmp = 165;
                            this.SetRow(ref t, ref arrays, ref col, this.SetProgressiveMessagges(ref tmp), 1, 1);
                            this.SetRow(ref t, ref arrays, ref col, this.SetProgressiveMessagges(ref tmp), 1, 1);
                            break;
                        case MasonryMaterial.ElementTypeEnum.Cemento:
                            tmp = 167;
                            this.SetRow(ref t, ref arrays, ref col, this.SetProgressiveMessagges(ref tmp), 1, 1);
                            this.SetRow(ref t, ref arrays, ref col, this.SetProgressiveMessagges(ref tmp), 1, 1);
                            break;
                        case MasonryMaterial.ElementTypeEnum.CaSi:
                            tmp = 163;
                            this.SetRow(ref t, ref arrays, ref col, this.SetProgressiveMessagges(ref tmp), 1, 1);
                            this.SetRow(ref t, ref arrays, ref col, this.SetProgressiveMessagges(ref tmp), 1, 1);
                            break;
                        // Lightweight mortar starts at 157, the pair left free between the
                        // analysis-type message (156) and GettoCls (159).
                        case MasonryMaterial.ElementTypeEnum.MalteAlleggerite:
                            tmp = 157;
                            this.SetRow(ref t, ref arrays, ref col, this.SetProgressiveMessagges(ref tmp), 1, 1);
                            this.SetRow(ref t, ref arrays, ref col, this.SetProgressiveMessagges(ref tmp), 1, 1);
                            break;
                        case MasonryMaterial.ElementTypeEnum.GettoCls:
                            tmp = 159;
                            this.SetRow(ref t, ref arrays, ref col, this.SetProgressiveMessagges(ref tmp), 1, 1);
                            this.SetRow(ref t, ref arrays, ref col, this.SetProgressiveMessagges(ref tmp), 1, 1);
                            break;
                        case MasonryMaterial.ElementTypeEnum.Lapideo:
                            this.SetRow(ref t, ref arrays, ref col, this.SetProgressiveMessagges(159), 1, 1);
                            this.SetRow(ref t, ref arrays, ref col, this.SetProgressiveMessagges(164), 1, 1);
                            break;
                        case MasonryMaterial.ElementTypeEnum.Generico:
                            tmp = 161;
                            this.SetRow(ref t, ref arrays, ref col, this.SetProgressiveMessagges(ref tmp), 1, 1);
                            this.SetRow(ref t, ref arrays, ref col, this.SetProgressiveMessagges(ref tmp), 1, 1);
                            break;
                    }
                    if (mit.ElementCategory == MasonryMaterial.ElementCategoryEnum.I)
                    {
                        this.SetRow(ref t, ref arrays, ref col, "I", 1, 1);
                    }
                    else
                    {
                        this.SetRow(ref t, ref arrays, ref col, "II", 1, 1);
                    }
                    // Numeric cells pass the extra arguments 2 and "" that text cells leave out.
                    // fbk and fbkOrtho fill the two strength sub-columns that carry tension units.
                    this.SetRow(ref t, ref arrays, ref col, mit.fbk, 1, 1, 2, "");
                    this.SetRow(ref t, ref arrays, ref col, mit.fbkOrtho, 1, 1, 2, "");
                    // MortarClass 0 to 4 print M2.5, M5, M10, M15 and M20, each followed by "-".
                    // Class 5 prints "Md" followed by MortarDeclaredStrength. Every handled class
                    // writes two cells; a value outside 0 to 5 writes none.
                    switch (mit.MortarClass)
                    {
                        case 0:
                            this.SetRow(ref t, ref arrays, ref col, "M2.5", 1, 1);
                            this.SetRow(ref t, ref arrays, ref col, "-", 1, 1);
                            break;
                        case 1:
                            this.SetRow(ref t, ref arrays, ref col, "M5", 1, 1);
                            this.SetRow(ref t, ref arrays, ref col, "-", 1, 1);
                            break;
                        case 2:
                            this.SetRow(ref t, ref arrays, ref col, "M10", 1, 1);
                            this.SetRow(ref t, ref arrays, ref col, "-", 1, 1);
                            break;
                        case 3:
                            this.SetRow(ref t, ref arrays, ref col, "M15", 1, 1);
                            this.SetRow(ref t, ref arrays, ref col, "-", 1, 1);
                            break;
                        case 4:
                            this.SetRow(ref t, ref arrays, ref col, "M20", 1, 1);
                            this.SetRow(ref t, ref arrays, ref col, "-", 1, 1);
                            break;
                        case 5:
                            this.SetRow(ref t, ref arrays, ref col, "Md", 1, 1);
                            this.SetRow(ref t, ref arrays, ref col, mit.MortarDeclaredStrength, 1, 1, 2, "");
                            break;
                    }
                }

                // The legend counter restarts at 130. The entries passed true open the element
                // group and the mortar group; the entries below them pass 4 to rient.
                if (t != null)
                {
                    t.text = this.SetProgressiveMessagges(144);
                    tmp = 130;
                    this.SetLegend(ref t, this.rient(2) + SetProgressiveMessagges(ref tmp), null, false);
                    this.SetLegend(ref t, this.rient(2) + SetProgressiveMessagges(ref tmp), null, false);
                    this.SetLegend(ref t, this.rient(4) + "Standard" + SetProgressiveMessagges(ref tmp), null, false);
                    // Reuses message 156 from the advanced row cell, so the legend label matches
                    // what the row shows.
                    this.SetLegend(ref t, this.rient(4) + SetProgressiveMessagges(156) + SetProgressiveMessagges(ref tmp), null, false);
                    this.SetLegend(ref t, this.rient(2) + SetProgressiveMessagges(ref tmp), null, true);
                    this.SetLegend(ref t, this.rient(4) + SetProgressiveMessagges(ref tmp), null, false);
                    this.SetLegend(ref t, this.rient(4) + "-φ" + SetProgressiveMessagges(ref tmp), null, false);
                    // The counter is set to 138, then fixed message 1770 is inserted without
                    // touching it, and tmp += 1 moves it on by one more before the fbkꞱ entry.
                    tmp = 138;
                    this.SetLegend(ref t, this.rient(4) + SetProgressiveMessagges(ref tmp), null, false);
                    this.SetLegend(ref t, this.rient(4) + SetProgressiveMessagges(1770), null, false);
                    tmp += 1;
                    this.SetLegend(ref t, this.rient(4) + "-fbkꞱ" + SetProgressiveMessagges(ref tmp), null, false);
                    // The counter is set to 142 for the two mortar entries placed under the
                    // heading read from message 1771.
                    tmp = 142;
                    this.SetLegend(ref t, this.rient(2) + SetProgressiveMessagges(1771), null, true);
                    this.SetLegend(ref t, this.rient(4) + SetProgressiveMessagges(ref tmp), null, false);
                    this.SetLegend(ref t, this.rient(4) + SetProgressiveMessagges(ref tmp), null, false);
                }

                yield return t;
            }

            // The settings table lists every masonry material, old and new alike, as long as at
            // least one exists.
            if (this.tableselected.Contains(ReportTableEnum.MasonrySettings) && this._model.Elements.MasonryMaterials.Count > 0)
            {
                // 18 columns from main spans 1 + 7 + 6 + 4. The first span covers the name, the
                // next seven cover E, the values governed by flex_linear and W, the next six cover
                // the yielding criterion, G and the values governed by diag_linear, and the last
                // four cover the two sliding pairs.
                Table t = this.InitArray(ref unitArrays, ref arrays, 18);
                int tmp = 209;
                // Message 121 is read directly, the same text as the old-masonry table's first
                // header, and the counter stays at 209 for the next header.
                this.AddMainColumn(ref t, ref arrays, ref col, SetProgressiveMessagges(121), 1, Alignment.Left);
                this.AddMainColumn(ref t, ref arrays, ref col, SetProgressiveMessagges(ref tmp), 7, Alignment.Left);
                this.AddMainColumn(ref t, ref arrays, ref col, SetProgressiveMessagges(ref tmp), 6, Alignment.Left);
                this.AddMainColumn(ref t, ref arrays, ref col, SetProgressiveMessagges(ref tmp), 4, Alignment.Left);
                this.AddColumn(ref t, ref arrays, ref col, "", ref unitArrays);
                // Units differ by column: E passes UnitsNmm, the next two tension columns pass
                // UnitsNcm, the strains pass dfPermill and W passes dfForcePerVolume with
                // UnitsKNm.
                this.AddColumn(ref t, ref arrays, ref col, "E", ref unitArrays, DimensionalFiguresLibrary.dfTension, UnitsNmm);
                this.AddColumn(ref t, ref arrays, ref col, SetProgressiveMessagges(ref tmp), ref unitArrays, DimensionalFiguresLibrary.dfTension, UnitsNcm);
                this.AddColumn(ref t, ref arrays, ref col, "σ" + SetProgressiveMessagges(ref tmp), ref unitArrays, DimensionalFiguresLibrary.dfTension, UnitsNcm);
                this.AddColumn(ref t, ref arrays, ref col, "φ<sub>lim</sub>", ref unitArrays, DimensionalFiguresLibrary.dfPure, UnitsNmm);
                this.AddColumn(ref t, ref arrays, ref col, "ε" + SetProgressiveMessagges(ref tmp), ref unitArrays, DimensionalFiguresLibrary.dfPermill, UnitsNmm);
                this.AddColumn(ref t, ref arrays, ref col, "ε" + SetProgressiveMessagges(ref tmp), ref unitArrays, DimensionalFiguresLibrary.dfPermill, UnitsNmm);
                this.AddColumn(ref t, ref arrays, ref col, "W", ref unitArrays, DimensionalFiguresLibrary.dfForcePerVolume, UnitsKNm);
                // The criterion header is read from the language dictionary entry of a control on
                // frmMasonryAdvanced. The legend reads the same entry, so heading and key agree.
                this.AddColumn(ref t, ref arrays, ref col, Language.GetFromDictionary("frmMasonryAdvanced", "Label3", "Text", "Controls"), ref unitArrays);

                this.AddColumn(ref t, ref arrays, ref col, "G", ref unitArrays, DimensionalFiguresLibrary.dfTension, UnitsNmm);
                this.AddColumn(ref t, ref arrays, ref col, "τ" + SetProgressiveMessagges(ref tmp), ref unitArrays, DimensionalFiguresLibrary.dfTension, UnitsNcm);
                this.AddColumn(ref t, ref arrays, ref col, "μ", ref unitArrays, DimensionalFiguresLibrary.dfPure, UnitsNmm);
                this.AddColumn(ref t, ref arrays, ref col, "γ" + SetProgressiveMessagges(ref tmp), ref unitArrays, DimensionalFiguresLibrary.dfPercent, UnitsNmm);
                this.AddColumn(ref t, ref arrays, ref col, "b", ref unitArrays, DimensionalFiguresLibrary.dfPure, UnitsNmm);

                this.AddColumn(ref t, ref arrays, ref col, "cx", ref unitArrays, DimensionalFiguresLibrary.dfTension, UnitsNmm);
                this.AddColumn(ref t, ref arrays, ref col, "μ" + SetProgressiveMessagges(ref tmp), ref unitArrays, DimensionalFiguresLibrary.dfPure, UnitsNmm);

                this.AddColumn(ref t, ref arrays, ref col, "cy", ref unitArrays, DimensionalFiguresLibrary.dfTension, UnitsNmm);
                this.AddColumn(ref t, ref arrays, ref col, "μ" + SetProgressiveMessagges(ref tmp), ref unitArrays, DimensionalFiguresLibrary.dfPure, UnitsNmm);

                // Each row must follow the 18 headers: name, E, five cells governed by
                // flex_linear, w, the criterion, G, four cells governed by diag_linear, and two
                // pairs of sliding cells.
                foreach (_3DMCore.MasonryMaterial mit in this._model.Elements.MasonryMaterials)
                {
                    this.SetRow(ref t, ref arrays, ref col, mit.Name, 1, 1);
                    this.SetRow(ref t, ref arrays, ref col, mit.E, 1, 1, 2, "");
                    // When flex_linear is set, fm, fmt and both strains print "-", but
                    // limit_rotation is still printed, so both branches write five cells.
                    // limit_rotation passes 3 where the other numbers pass 2.
                    if (!mit.flex_linear)
                    {
                        this.SetRow(ref t, ref arrays, ref col, mit.fm, 1, 1, 2, "");
                        this.SetRow(ref t, ref arrays, ref col, mit.fmt, 1, 1, 2, "");
                        this.SetRow(ref t, ref arrays, ref col, mit.limit_rotation, 1, 1, 3, "");

                        // Strains print their absolute value, so a negative result from
                        // EpsilonR_Compression or EpsilonR_Traction shows as a magnitude. Without
                        // the matching InterfaceRupture flag the cell holds "-".
                        if (mit.InterfaceRuptureCompression)
                        {
                            this.SetRow(ref t, ref arrays, ref col, Math.Abs(mit.EpsilonR_Compression()), 1, 1, 2, "");
                        }
                        else
                        {
                            this.SetRow(ref t, ref arrays, ref col, "-", 1, 1);
                        }
                        if (mit.InterfaceRuptureTraction)
                        {
                            this.SetRow(ref t, ref arrays, ref col, Math.Abs(mit.EpsilonR_Traction()), 1, 1, 2, "");
                        }
                        else
                        {
                            this.SetRow(ref t, ref arrays, ref col, "-", 1, 1);
                        }
                    }
                    else
                    {
                        this.SetRow(ref t, ref arrays, ref col, "-", 1, 1);
                        this.SetRow(ref t, ref arrays, ref col, "-", 1, 1);
                        this.SetRow(ref t, ref arrays, ref col, mit.limit_rotation, 1, 1, 3, "");
                        this.SetRow(ref t, ref arrays, ref col, "-", 1, 1);
                        this.SetRow(ref t, ref arrays, ref col, "-", 1, 1);
                    }
                    this.SetRow(ref t, ref arrays, ref col, mit.w, 1, 1, 2, "");
                    // Any criterion other than MohrCoulomb prints "TC". The legend spells out both
                    // abbreviations.
                    if (mit.YieldingCriterion == MasonryMaterial.YieldingCriteria.MohrCoulomb)
                    {
                        this.SetRow(ref t, ref arrays, ref col, "MC", 1, 1);
                    }
                    else
                    {
                        this.SetRow(ref t, ref arrays, ref col, "TC", 1, 1);
                    }
                    this.SetRow(ref t, ref arrays, ref col, mit.G, 1, 1, 2, "");

                    // When diag_linear is set, tau0, mu, gamma_u and b become four "-" cells,
                    // keeping the row at the same width.
                    if (!mit.diag_linear)
                    {
                        this.SetRow(ref t, ref arrays, ref col, mit.tau0, 1, 1, 2, "");
                        this.SetRow(ref t, ref arrays, ref col, mit.mu, 1, 1, 2, "");
                        this.SetRow(ref t, ref arrays, ref col, mit.gamma_u, 1, 1, 2, "");
                        this.SetRow(ref t, ref arrays, ref col, mit.b, 1, 1, 2, "");
                    }
                    else
                    {
                        this.SetRow(ref t, ref arrays, ref col, "-", 1, 1);
                        this.SetRow(ref t, ref arrays, ref col, "-", 1, 1);
                        this.SetRow(ref t, ref arrays, ref col, "-", 1, 1);
                        this.SetRow(ref t, ref arrays, ref col, "-", 1, 1);
                    }

                    // First sliding pair: sliding_c and sliding_mu when sliding_enabled is set,
                    // otherwise "N.A." in both cells.
                    if (mit.sliding_enabled)
                    {
                        this.SetRow(ref t, ref arrays, ref col, mit.sliding_c, 1, 1, 2, "");
                        this.SetRow(ref t, ref arrays, ref col, mit.sliding_mu, 1, 1, 2, "");
                    }
                    else
                    {
                        this.SetRow(ref t, ref arrays, ref col, "N.A.", 1, 1);
                        this.SetRow(ref t, ref arrays, ref col, "N.A.", 1, 1);
                    }

                    // Second sliding pair. With Isotropic_sliding the first pair's flag and values
                    // are repeated, so sliding_c = 0.1 prints 0.1 in both pairs. Otherwise the
                    // separate _y flag and values are used.
                    if (mit.Isotropic_sliding)
                    {
                        if (mit.sliding_enabled)
                        {
                            this.SetRow(ref t, ref arrays, ref col, mit.sliding_c, 1, 1, 2, "");
                            this.SetRow(ref t, ref arrays, ref col, mit.sliding_mu, 1, 1, 2, "");
                        }
                        else
                        {
                            this.SetRow(ref t, ref arrays, ref col, "N.A.", 1, 1);
                            this.SetRow(ref t, ref arrays, ref col, "N.A.", 1, 1);
                        }
                    }
                    else
                    {
                        if (mit.sliding_enabled_y)
                        {
                            this.SetRow(ref t, ref arrays, ref col, mit.sliding_c_y, 1, 1, 2, "");
                            this.SetRow(ref t, ref arrays, ref col, mit.sliding_mu_y, 1, 1, 2, "");
                        }
                        else
                        {
                            this.SetRow(ref t, ref arrays, ref col, "N.A.", 1, 1);
                            this.SetRow(ref t, ref arrays, ref col, "N.A.", 1, 1);
                        }
                    }
                }
                // The first legend entry reads message 111 directly, while tmp2 runs from 170.
                // Entries passed true open the groups that pass 4 to rient.
                if (t != null)
                {
                    t.text = this.SetProgressiveMessagges(208);
                    int tmp2 = 170;
                    this.SetLegend(ref t, this.rient(2) + SetProgressiveMessagges(111), null, false);
                    this.SetLegend(ref t, this.rient(2) + SetProgressiveMessagges(ref tmp2), null, true);
                    this.SetLegend(ref t, this.rient(4) + SetProgressiveMessagges(ref tmp2), null, false);
                    this.SetLegend(ref t, this.rient(4) + SetProgressiveMessagges(ref tmp2), null, false);
                    // Skips two message numbers before the σ entry.
                    tmp2 += 2;
                    this.SetLegend(ref t, this.rient(4) + "-σ" + SetProgressiveMessagges(ref tmp2), null, false);
                    // This entry joins a literal symbol to a dictionary text rather than a counter
                    // message, so tmp2 does not move.
                    this.SetLegend(ref t, this.rient(4) + "-φ<sub>lim</sub>:" + Language.GetFromDictionary("frmMasonryAdvanced", "frmMasonryAdvanced_Msg014") + ";", null, false);
                    this.SetLegend(ref t, this.rient(4) + "-ε" + SetProgressiveMessagges(ref tmp2), null, false);
                    this.SetLegend(ref t, this.rient(4) + "-ε" + SetProgressiveMessagges(ref tmp2), null, false);
                    this.SetLegend(ref t, this.rient(4) + SetProgressiveMessagges(ref tmp2), null, false);
                    this.SetLegend(ref t, this.rient(2) + SetProgressiveMessagges(ref tmp2), null, true);
                    this.SetLegend(ref t, this.rient(4) + Language.GetFromDictionary("frmMasonryAdvanced", "Label3", "Text", "Controls"), null, false);
                    // The criterion abbreviations are literal and pass 6 to rient, one level below
                    // the criterion entry that reuses the header's dictionary text.
                    this.SetLegend(ref t, this.rient(6) + "MC: Mohr-Coulomb;", null, false);
                    this.SetLegend(ref t, this.rient(6) + "TC: Turnsek-Cacovic;", null, false);
                    this.SetLegend(ref t, this.rient(4) + SetProgressiveMessagges(ref tmp2), null, false);
                    this.SetLegend(ref t, this.rient(4) + "-τ" + SetProgressiveMessagges(ref tmp2), null, false);
                    this.SetLegend(ref t, this.rient(4) + "-μ" + SetProgressiveMessagges(ref tmp2), null, false);
                    this.SetLegend(ref t, this.rient(4) + "-γ" + SetProgressiveMessagges(ref tmp2), null, false);
                    // Like the φlim entry, the b entry reads a dictionary text, here from frmTab,
                    // so the counter continues straight on to the next group heading.
                    this.SetLegend(ref t, this.rient(4) + "-b:" + Language.GetFromDictionary("frmTab", "Corrective_coefficient") + ";", null, false);
                    this.SetLegend(ref t, this.rient(2) + SetProgressiveMessagges(ref tmp2), null, true);
                    this.SetLegend(ref t, this.rient(4) + SetProgressiveMessagges(ref tmp2), null, false);
                    this.SetLegend(ref t, this.rient(4) + "-μ" + SetProgressiveMessagges(ref tmp2), null, false);
                    this.SetLegend(ref t, this.rient(4) + SetProgressiveMessagges(ref tmp2), null, false);
                    this.SetLegend(ref t, this.rient(4) + "-μ" + SetProgressiveMessagges(ref tmp2), null, false);
                    // The last entry jumps to message 207, away from the running sequence.
                    tmp2 = 207;
                    this.SetLegend(ref t, this.rient(4) + SetProgressiveMessagges(ref tmp2), null, false);
                }
                yield return t;
            }

            // The concrete table needs at least one concrete material.
            if (this.tableselected.Contains(ReportTableEnum.Concrete) && this._model.Elements.ConcreteMaterials.Count > 0)
            {
                // Here the ten single-span main columns carry the labels and the blank sub-columns
                // only add units. Each row writes ten cells in the same order.
                Table t = this.InitArray(ref unitArrays, ref arrays, 10);
                // The counter supplies the first and third headers, then jumps to 249 for the σ
                // and ε headers. The literals "LC", "Ec", "ν" and "W" do not use it.
                int tmp = 244;
                this.AddMainColumn(ref t, ref arrays, ref col, SetProgressiveMessagges(ref tmp), 1, Alignment.Left);
                this.AddMainColumn(ref t, ref arrays, ref col, "LC", 1, Alignment.Left);
                this.AddMainColumn(ref t, ref arrays, ref col, SetProgressiveMessagges(ref tmp), 1, Alignment.Left);
                this.AddMainColumn(ref t, ref arrays, ref col, "Ec", 1, Alignment.Left);
                tmp = 249;
                this.AddMainColumn(ref t, ref arrays, ref col, "ν", 1, Alignment.Left);
                this.AddMainColumn(ref t, ref arrays, ref col, "σ" + SetProgressiveMessagges(ref tmp), 1, Alignment.Left);
                this.AddMainColumn(ref t, ref arrays, ref col, "σ" + SetProgressiveMessagges(ref tmp), 1, Alignment.Left);
                this.AddMainColumn(ref t, ref arrays, ref col, "ε" + SetProgressiveMessagges(ref tmp), 1, Alignment.Left);
                this.AddMainColumn(ref t, ref arrays, ref col, "ε" + SetProgressiveMessagges(ref tmp), 1, Alignment.Left);
                this.AddMainColumn(ref t, ref arrays, ref col, "W", 1, Alignment.Left);

                this.AddColumn(ref t, ref arrays, ref col, "", ref unitArrays);
                this.AddColumn(ref t, ref arrays, ref col, "", ref unitArrays);
                this.AddColumn(ref t, ref arrays, ref col, "", ref unitArrays);
                this.AddColumn(ref t, ref arrays, ref col, "", ref unitArrays, DimensionalFiguresLibrary.dfTension, UnitsNmm);
                this.AddColumn(ref t, ref arrays, ref col, "", ref unitArrays);
                this.AddColumn(ref t, ref arrays, ref col, "", ref unitArrays, DimensionalFiguresLibrary.dfTension, UnitsNmm);
                this.AddColumn(ref t, ref arrays, ref col, "", ref unitArrays, DimensionalFiguresLibrary.dfTension, UnitsNmm);
                this.AddColumn(ref t, ref arrays, ref col, "", ref unitArrays, DimensionalFiguresLibrary.dfPercent, UnitsNmm);
                this.AddColumn(ref t, ref arrays, ref col, "", ref unitArrays, DimensionalFiguresLibrary.dfPercent, UnitsNmm);
                this.AddColumn(ref t, ref arrays, ref col, "", ref unitArrays, DimensionalFiguresLibrary.dfForcePerVolume, UnitsKNm);

                foreach (_3DMCore.ConcreteMaterial mit in this._model.Elements.ConcreteMaterials)
                {
                    this.SetRow(ref t, ref arrays, ref col, mit.Name, 1, 1);
                    // New materials show message 253 in the LC column instead of a knowledge
                    // level.
                    if (mit.NewMaterial)
                    {
                        this.SetRow(ref t, ref arrays, ref col, this.SetProgressiveMessagges(253), 1, 1);
                    }
                    else
                    {
                        this.SetRow(ref t, ref arrays, ref col, mit.KnowledgeLevel, 1, 1);
                    }
                    // The class text comes from the regulation's GetConcreteClass for this
                    // material.
                    this.SetRow(ref t, ref arrays, ref col, this.reg.GetConcreteClass(mit), 1, 1);
                    this.SetRow(ref t, ref arrays, ref col, mit.E, 1, 1, 2, "");
                    this.SetRow(ref t, ref arrays, ref col, mit.ni, 1, 1, 2, "");
                    this.SetRow(ref t, ref arrays, ref col, mit.fc, 1, 1, 2, "");
                    this.SetRow(ref t, ref arrays, ref col, mit.fct, 1, 1, 2, "");
                    this.SetRow(ref t, ref arrays, ref col, mit.epsc0, 1, 1, 2, "");
                    this.SetRow(ref t, ref arrays, ref col, mit.epscu, 1, 1, 2, "");
                    this.SetRow(ref t, ref arrays, ref col, mit.w, 1, 1, 2, "");
                }
                if (t != null)
                {
                    // The legend steps tmp2 from 227 through nine entries, with symbol prefixes
                    // matching the headers, and ends with fixed message 242.
                    t.text = this.SetProgressiveMessagges(243);
                    int tmp2 = 227;
                    this.SetLegend(ref t, this.rient(2) + SetProgressiveMessagges(ref tmp2), null, false);
                    this.SetLegend(ref t, this.rient(2) + SetProgressiveMessagges(ref tmp2), null, false);
                    this.SetLegend(ref t, this.rient(2) + SetProgressiveMessagges(ref tmp2), null, false);
                    this.SetLegend(ref t, this.rient(2) + SetProgressiveMessagges(ref tmp2), null, false);
                    this.SetLegend(ref t, this.rient(2) + "ν" + SetProgressiveMessagges(ref tmp2), null, false);
                    this.SetLegend(ref t, this.rient(2) + "σ" + SetProgressiveMessagges(ref tmp2), null, false);
                    this.SetLegend(ref t, this.rient(2) + "σ" + SetProgressiveMessagges(ref tmp2), null, false);
                    this.SetLegend(ref t, this.rient(2) + "ε" + SetProgressiveMessagges(ref tmp2), null, false);
                    this.SetLegend(ref t, this.rient(2) + "ε" + SetProgressiveMessagges(ref tmp2), null, false);
                    this.SetLegend(ref t, this.rient(2) + SetProgressiveMessagges(242), null, false);
                }
                yield return t;
            }

            // The steel-works table is gated by SteelWorksCount. Its rows come from SteelMaterials
            // filtered on Purpose SteelWorks, so other steel is left out here.
            if (this.tableselected.Contains(ReportTableEnum.SteelFrame) && this.SteelWorksCount > 0)
            {
                // Eight single-span columns, so each steel row writes eight cells.
                Table t = this.InitArray(ref unitArrays, ref arrays, 8);
                int tmp = 269;
                this.AddMainColumn(ref t, ref arrays, ref col, SetProgressiveMessagges(ref tmp), 1, Alignment.Left);
                this.AddMainColumn(ref t, ref arrays, ref col, "LC", 1, Alignment.Left);
                this.AddMainColumn(ref t, ref arrays, ref col, SetProgressiveMessagges(ref tmp), 1, Alignment.Left);
                this.AddMainColumn(ref t, ref arrays, ref col, "E" + SetProgressiveMessagges(ref tmp), 1, Alignment.Left);
                this.AddMainColumn(ref t, ref arrays, ref col, "f" + SetProgressiveMessagges(ref tmp), 1, Alignment.Left);
                this.AddMainColumn(ref t, ref arrays, ref col, "f" + SetProgressiveMessagges(ref tmp), 1, Alignment.Left);
                this.AddMainColumn(ref t, ref arrays, ref col, "ε" + SetProgressiveMessagges(ref tmp), 1, Alignment.Left);
                this.AddMainColumn(ref t, ref arrays, ref col, "W", 1, Alignment.Left);
                this.AddColumn(ref t, ref arrays, ref col, "", ref unitArrays);
                this.AddColumn(ref t, ref arrays, ref col, "", ref unitArrays);
                this.AddColumn(ref t, ref arrays, ref col, "", ref unitArrays);
                this.AddColumn(ref t, ref arrays, ref col, "", ref unitArrays, DimensionalFiguresLibrary.dfTension, UnitsNmm);
                this.AddColumn(ref t, ref arrays, ref col, "", ref unitArrays, DimensionalFiguresLibrary.dfTension, UnitsNmm);
                this.AddColumn(ref t, ref arrays, ref col, "", ref unitArrays, DimensionalFiguresLibrary.dfTension, UnitsNmm);
                this.AddColumn(ref t, ref arrays, ref col, "", ref unitArrays, DimensionalFiguresLibrary.dfPercent, UnitsNmm);
                this.AddColumn(ref t, ref arrays, ref col, "", ref unitArrays, DimensionalFiguresLibrary.dfForcePerVolume, UnitsKNm);
                foreach (_3DMCore.SteelMaterial mit in this._model.Elements.SteelMaterials)
                {
                    if (mit.Purpose == SteelMaterial.SteelPurpose.SteelWorks)
                    {
                        this.SetRow(ref t, ref arrays, ref col, mit.Name, 1, 1);
                        if (mit.NewMaterial)
                        {
                            this.SetRow(ref t, ref arrays, ref col, this.SetProgressiveMessagges(276), 1, 1);
                        }
                        else
                        {
                            // The conditional casts KnowledgeLevel to object so it shares a type
                            // with "-". A level of zero or less prints "-".
                            this.SetRow(ref t, ref arrays, ref col, mit.KnowledgeLevel > 0 ? (object)mit.KnowledgeLevel : "-", 1, 1, 2, "");
                        }
                        this.SetRow(ref t, ref arrays, ref col, this.reg.GetSteelClass(mit), 1, 1);
                        this.SetRow(ref t, ref arrays, ref col, mit.E, 1, 1, 2, "");
                        // Both f columns are filled from mit.fy.
                        this.SetRow(ref t, ref arrays, ref col, mit.fy, 1, 1, 2, "");
                        this.SetRow(ref t, ref arrays, ref col, mit.fy, 1, 1, 2, "");
                        this.SetRow(ref t, ref arrays, ref col, mit.epsu, 1, 1, 2, "");
                        this.SetRow(ref t, ref arrays, ref col, mit.w, 1, 1, 2, "");
                    }
                }
                if (t != null)
                {
                    // The legend steps tmp2 from 256 through seven entries and ends with fixed
                    // message 267.
                    t.text = this.SetProgressiveMessagges(268);
                    int tmp2 = 256;
                    this.SetLegend(ref t, this.rient(2) + SetProgressiveMessagges(ref tmp2), null, false);
                    this.SetLegend(ref t, this.rient(2) + SetProgressiveMessagges(ref tmp2), null, false);
                    this.SetLegend(ref t, this.rient(2) + SetProgressiveMessagges(ref tmp2), null, false);
                    this.SetLegend(ref t, this.rient(2) + SetProgressiveMessagges(ref tmp2), null, false);
                    this.SetLegend(ref t, this.rient(2) + SetProgressiveMessagges(ref tmp2), null, false);
                    this.SetLegend(ref t, this.rient(2) + SetProgressiveMessagges(ref tmp2), null, false);
                    this.SetLegend(ref t, this.rient(2) + "ε" + SetProgressiveMessagges(ref tmp2), null, false);
                    this.SetLegend(ref t, this.rient(2) + SetProgressiveMessagges(267), null, false);
                }
                yield return t;
            }

            // Same layout as the steel-works table, but gated by ReinforcedConcreteCount and
            // filtered on Purpose ReinforcedConcrete, using its own messages: headers from 292,
            // the new-material label 299, the legend from 279.
            if (this.tableselected.Contains(ReportTableEnum.SteellBar) && this.ReinforcedConcreteCount > 0)
            {
                Table t = this.InitArray(ref unitArrays, ref arrays, 8);
                int tmp = 292;
                this.AddMainColumn(ref t, ref arrays, ref col, SetProgressiveMessagges(ref tmp), 1, Alignment.Left);
                this.AddMainColumn(ref t, ref arrays, ref col, "LC", 1, Alignment.Left);
                this.AddMainColumn(ref t, ref arrays, ref col, SetProgressiveMessagges(ref tmp), 1, Alignment.Left);
                this.AddMainColumn(ref t, ref arrays, ref col, "E" + SetProgressiveMessagges(ref tmp), 1, Alignment.Left);
                this.AddMainColumn(ref t, ref arrays, ref col, "f" + SetProgressiveMessagges(ref tmp), 1, Alignment.Left);
                this.AddMainColumn(ref t, ref arrays, ref col, "f" + SetProgressiveMessagges(ref tmp), 1, Alignment.Left);
                this.AddMainColumn(ref t, ref arrays, ref col, "ε" + SetProgressiveMessagges(ref tmp), 1, Alignment.Left);
                this.AddMainColumn(ref t, ref arrays, ref col, "W", 1, Alignment.Left);
                this.AddColumn(ref t, ref arrays, ref col, "", ref unitArrays);
                this.AddColumn(ref t, ref arrays, ref col, "", ref unitArrays);
                this.AddColumn(ref t, ref arrays, ref col, "", ref unitArrays);
                this.AddColumn(ref t, ref arrays, ref col, "", ref unitArrays, DimensionalFiguresLibrary.dfTension, UnitsNmm);
                this.AddColumn(ref t, ref arrays, ref col, "", ref unitArrays, DimensionalFiguresLibrary.dfTension, UnitsNmm);
                this.AddColumn(ref t, ref arrays, ref col, "", ref unitArrays, DimensionalFiguresLibrary.dfTension, UnitsNmm);
                this.AddColumn(ref t, ref arrays, ref col, "", ref unitArrays, DimensionalFiguresLibrary.dfPercent, UnitsNmm);
                this.AddColumn(ref t, ref arrays, ref col, "", ref unitArrays, DimensionalFiguresLibrary.dfForcePerVolume, UnitsKNm);
                foreach (_3DMCore.SteelMaterial mit in this._model.Elements.SteelMaterials)
                {
                    if (mit.Purpose == SteelMaterial.SteelPurpose.ReinforcedConcrete)
                    {
                        this.SetRow(ref t, ref arrays, ref col, mit.Name, 1, 1);
                        if (mit.NewMaterial)
                        {
                            this.SetRow(ref t, ref arrays, ref col, this.SetProgressiveMessagges(299), 1, 1);
                        }
                        else
                        {
                            // As in the steel-works rows, a knowledge level of zero or less prints
                            // "-"; the object cast lets the number and the string share one
                            // conditional.
                            this.SetRow(ref t, ref arrays, ref col, mit.KnowledgeLevel > 0 ? (object)mit.KnowledgeLevel : "-", 1, 1, 2, "");
                        }
                        this.SetRow(ref t, ref arrays, ref col, this.reg.GetSteelClass(mit), 1, 1);
                        this.SetRow(ref t, ref arrays, ref col, mit.E, 1, 1, 2, "");
                        this.SetRow(ref t, ref arrays, ref col, mit.fy, 1, 1, 2, "");
                        this.SetRow(ref t, ref arrays, ref col, mit.fy, 1, 1, 2, "");
                        this.SetRow(ref t, ref arrays, ref col, mit.epsu, 1, 1, 2, "");
                        this.SetRow(ref t, ref arrays, ref col, mit.w, 1, 1, 2, "");
                    }
                }
                if (t != null)
                {
                    t.text = this.SetProgressiveMessagges(291);
                    int tmp2 = 279;
                    this.SetLegend(ref t, this.rient(2) + SetProgressiveMessagges(ref tmp2), null, false);
                    this.SetLegend(ref t, this.rient(2) + SetProgressiveMessagges(ref tmp2), null, false);
                    this.SetLegend(ref t, this.rient(2) + SetProgressiveMessagges(ref tmp2), null, false);
                    this.SetLegend(ref t, this.rient(2) + SetProgressiveMessagges(ref tmp2), null, false);
                    this.SetLegend(ref t, this.rient(2) + SetProgressiveMessagges(ref tmp2), null, false);
                    this.SetLegend(ref t, this.rient(2) + SetProgressiveMessagges(ref tmp2), null, false);
                    this.SetLegend(ref t, this.rient(2) + "ε" + SetProgressiveMessagges(ref tmp2), null, false);
                    this.SetLegend(ref t, this.rient(2) + SetProgressiveMessagges(290), null, false);
                }
                yield return t;
            }

            // The user-material table has four single-span columns (name, E, G, W), and each row
            // writes those four values.
            if (this.tableselected.Contains(ReportTableEnum.UserMaterial) && this._model.Elements.HLEMaterials.Count > 0)
            {
                Table t = this.InitArray(ref unitArrays, ref arrays, 4);
                this.AddMainColumn(ref t, ref arrays, ref col, SetProgressiveMessagges(309), 1, Alignment.Left);
                this.AddMainColumn(ref t, ref arrays, ref col, "E", 1, Alignment.Left);
                this.AddMainColumn(ref t, ref arrays, ref col, "G", 1, Alignment.Left);
                this.AddMainColumn(ref t, ref arrays, ref col, "W", 1, Alignment.Left);
                this.AddColumn(ref t, ref arrays, ref col, "", ref unitArrays);
                this.AddColumn(ref t, ref arrays, ref col, "", ref unitArrays, DimensionalFiguresLibrary.dfTension, UnitsNmm);
                this.AddColumn(ref t, ref arrays, ref col, "", ref unitArrays, DimensionalFiguresLibrary.dfTension, UnitsNmm);
                this.AddColumn(ref t, ref arrays, ref col, "", ref unitArrays, DimensionalFiguresLibrary.dfForcePerVolume, UnitsKNm);
                foreach (_3DMCore.HLEMaterial mit in this._model.Elements.HLEMaterials)
                {
                    this.SetRow(ref t, ref arrays, ref col, mit.Name, 1, 1);
                    this.SetRow(ref t, ref arrays, ref col, mit.E, 1, 1, 2, "");
                    this.SetRow(ref t, ref arrays, ref col, mit.G, 1, 1, 2, "");
                    this.SetRow(ref t, ref arrays, ref col, mit.w, 1, 1, 2, "");
                }
                if (t != null)
                {
                    // Caption 308, then three counter entries from 302 and fixed message 307, one
                    // entry per column.
                    t.text = this.SetProgressiveMessagges(308);
                    int tmp2 = 302;
                    this.SetLegend(ref t, this.rient(2) + SetProgressiveMessagges(ref tmp2), null, false);
                    this.SetLegend(ref t, this.rient(2) + SetProgressiveMessagges(ref tmp2), null, false);
                    this.SetLegend(ref t, this.rient(2) + SetProgressiveMessagges(ref tmp2), null, false);
                    this.SetLegend(ref t, this.rient(2) + SetProgressiveMessagges(307), null, false);
                }
                yield return t;
            }
        }
    }
}
