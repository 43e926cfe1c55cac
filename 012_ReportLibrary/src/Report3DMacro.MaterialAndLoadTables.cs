/*
 * Builds four report tables from the model: newly defined materials, existing materials, floor
 * area loads and line loads. Each returns a ReportBase.Table, or null when the model has nothing
 * to list. Every method follows the same sequence. It counts the matching entries and stops early
 * if there are none, then sizes the table with InitArray, names the columns with AddMainColumn,
 * and fills the unit row with AddColumn. It then writes cells one at a time with SetRow and sets
 * the title last. The local cells, units and col values are passed by ref through every call, so
 * the number and order of cells written must match the column count given to InitArray.
 */
using BaseLyr;
using ReportBase;
using System;
using _3DMCore;
using lang3dm;

namespace ReportLibrary
{
    internal partial class Report3DMacro : ReportBase.ReportBase
    {
        // Materiali
        private ReportBase.Table Table13Materialinuovi()
        {
            int col = 0;
            string[] cells = null;
            string[] units = null;
            // Cnt starts at 2 rather than 0, so the test below compares against that starting
            // value. For example, two new masonry materials and one new steel give Cnt 5 and the
            // table is built, while no new materials leave Cnt at 2.
            int Cnt = 2;
            Table TheTable;
            bool NewElement;

            foreach (MasonryMaterial M in _model.Elements.MasonryMaterials) if (M.NewMaterial == true) Cnt++;
            foreach (ConcreteMaterial C in _model.Elements.ConcreteMaterials) if (C.NewMaterial == true) Cnt++;
            foreach (SteelMaterial S in _model.Elements.SteelMaterials) if (S.NewMaterial == true) Cnt++;
            // With no material flagged as new, the caller receives null instead of a table with
            // only headers.
            if (Cnt == 2) return null;

            // Seven columns. The seven AddMainColumn calls, the seven AddColumn calls and the
            // seven SetRow calls per material must all stay equal to this count, because col
            // advances one cell per call.
            TheTable = InitArray(ref units, ref cells, 7); // Qua definisco il numero di colonne della tabella
            #region "Heads Area"
            //Per ogni colonna imposto il nome che verrà visualizzato in cima alla tabella
            AddMainColumn(ref TheTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab55"), 1);
            AddMainColumn(ref TheTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab56"), 1);
            AddMainColumn(ref TheTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab57"), 1);
            AddMainColumn(ref TheTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab58"), 1);
            // The last three headers are literal symbols rather than dictionary lookups, so they
            // read the same in every language.
            AddMainColumn(ref TheTable, ref cells, ref col, "E", 1);
            AddMainColumn(ref TheTable, ref cells, ref col, "G", 1);
            AddMainColumn(ref TheTable, ref cells, ref col, "W", 1);

            //Per ogni colonna imposto se c'è un'unità di misura da riportare
            AddColumn(ref TheTable, ref cells, ref col, "", ref units);
            // This second pass fills the unit row in the same column order. The first four columns
            // carry no unit.
            AddColumn(ref TheTable, ref cells, ref col, "", ref units);
            AddColumn(ref TheTable, ref cells, ref col, "", ref units);
            AddColumn(ref TheTable, ref cells, ref col, "", ref units);
            // E and G share dfForcePerSurface with UnitsNmm, while W uses dfForcePerVolume with
            // UnitsKNm. A value written into the wrong one of these columns would be shown with
            // that column's unit.
            AddColumn(ref TheTable, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsNmm);
            AddColumn(ref TheTable, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsNmm);
            AddColumn(ref TheTable, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForcePerVolume, UnitsKNm);
            #endregion

            #region "Rows Area"
            // NewElement turns true as soon as any material row is written.
            NewElement = false;
            // Rows are written family by family: masonry, then concrete, then steel, each in its
            // collection's order. The table therefore groups materials by kind, not by name.
            foreach (MasonryMaterial m in _model.Elements.MasonryMaterials)
            {
                if (m.NewMaterial == true)
                {
                    NewElement = true;
                    // Each selected material writes exactly seven cells in header order, so one
                    // material fills one row.
                    SetRow(ref TheTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab59")); // nella prima colonna scrivo "muratura"
                    SetRow(ref TheTable, ref cells, ref col, m.Name); // nella seconda colonna scrivo il m.Name
                    SetRow(ref TheTable, ref cells, ref col, m.Text1); // nella terza colonna scrivo il m.Text1
                    // The fourth cell joins two gamma values into one text. It holds γ with
                    // subscript m and the formatted GammaM, then " - ", then γ with a dictionary
                    // subscript and the formatted GammaRd.
                    SetRow(ref TheTable, ref cells, ref col, "γ" + Sub("m") + " = " + UtilBase.FormatStd(m.GammaM) + " - γ" + Sub(Language.GetFromDictionary("frmTab", "ReportTab60")) + " = " + UtilBase.FormatStd(m.GammaRd));
                    // All numeric cells in this table pass the same trailing arguments 1, 1, 2, so
                    // E, G and W are written the same way.
                    SetRow(ref TheTable, ref cells, ref col, m.E, 1, 1, 2);
                    SetRow(ref TheTable, ref cells, ref col, m.G, 1, 1, 2);
                    SetRow(ref TheTable, ref cells, ref col, m.w, 1, 1, 2);
                }
            }
            foreach (ConcreteMaterial c in _model.Elements.ConcreteMaterials)
            {
                if (c.NewMaterial == true)
                {
                    NewElement = true;
                    SetRow(ref TheTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab61"));
                    SetRow(ref TheTable, ref cells, ref col, c.Name);
                    SetRow(ref TheTable, ref cells, ref col, c.Text1);
                    // Concrete uses Gamma1 and Gamma2 with dictionary subscripts, keeping the same
                    // two-value layout as masonry.
                    SetRow(ref TheTable, ref cells, ref col, "γ" + Sub(Language.GetFromDictionary("frmTab", "ReportTab62")) + " = " + UtilBase.FormatStd(c.Gamma1) + " - γ" + Sub(Language.GetFromDictionary("frmTab", "ReportTab63")) + " = " + UtilBase.FormatStd(c.Gamma2));
                    SetRow(ref TheTable, ref cells, ref col, c.E, 1, 1, 2);
                    // Concrete's G is obtained through a method call, unlike masonry's G, which is
                    // read as a member.
                    SetRow(ref TheTable, ref cells, ref col, c.G(), 1, 1, 2);
                    SetRow(ref TheTable, ref cells, ref col, c.w, 1, 1, 2);
                }
            }
            foreach (SteelMaterial s in _model.Elements.SteelMaterials)
            {
                if (s.NewMaterial == true)
                {
                    NewElement = true;
                    // Every steel type other than SteelPurpose.SteelWorks takes the second label. The
                    // cell count is the same for both branches.
                    if (s.Purpose == SteelMaterial.SteelPurpose.SteelWorks)
                        SetRow(ref TheTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab64"));
                    else
                        SetRow(ref TheTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab65"));
                    SetRow(ref TheTable, ref cells, ref col, s.Name);
                    SetRow(ref TheTable, ref cells, ref col, s.Text1);
                    // Steel has a single gamma, so its fourth cell holds one term instead of two.
                    SetRow(ref TheTable, ref cells, ref col, "γ" + Sub("s") + " = " + UtilBase.FormatStd(s.Gamma));
                    SetRow(ref TheTable, ref cells, ref col, s.E, 1, 1, 2);
                    // Steel supplies no G here; it is derived from E and ni as E / 2 / (1 + ni),
                    // the isotropic shear relation. For example, E = 210000 and ni = 0.3 give
                    // 105000 / 1.3 ≈ 80769.2.
                    SetRow(ref TheTable, ref cells, ref col, s.E / 2 / (1 + s.ni), 1, 1, 2);
                    SetRow(ref TheTable, ref cells, ref col, s.w, 1, 1, 2);
                }
            }
            if (NewElement == false)
            {
                SetRow(ref TheTable, ref cells, ref col, "-");
                SetRow(ref TheTable, ref cells, ref col, "-");
                SetRow(ref TheTable, ref cells, ref col, "-");
                SetRow(ref TheTable, ref cells, ref col, "-");
                SetRow(ref TheTable, ref cells, ref col, "-");
                SetRow(ref TheTable, ref cells, ref col, "-");
                SetRow(ref TheTable, ref cells, ref col, "-");
            }
            // The title is set only after all rows are in place.
            if (TheTable != null) TheTable.text = Language.GetFromDictionary("frmTab", "ReportTab66"); // imposto il titolo della tabella
            return TheTable;
            #endregion
        }
        /// <summary>
        /// Same layout and units as the new-materials table, but it selects materials whose
        /// NewMaterial is false. The gamma text in the fourth column is replaced by KnowledgeLevel.
        /// </summary>
        private ReportBase.Table Table14Materialiesistenti()
        {
            int col = 0;
            string[] cells = null;
            string[] units = null;
            int Cnt = 2;
            Table TheTable;
            bool NewElement;

            // Same baseline of 2 as above: the method returns null unless at least one material is
            // not new.
            foreach (MasonryMaterial M in _model.Elements.MasonryMaterials) if (M.NewMaterial == false) Cnt++;
            foreach (ConcreteMaterial C in _model.Elements.ConcreteMaterials) if (C.NewMaterial == false) Cnt++;
            foreach (SteelMaterial S in _model.Elements.SteelMaterials) if (S.NewMaterial == false) Cnt++;
            if (Cnt == 2) return null;

            // Seven columns with the same E, G and W unit settings as the new-materials table, so
            // the two tables line up in the report.
            TheTable = InitArray(ref units, ref cells, 7); // Qua definisco il numero di colonne della tabella
            #region "Heads Area"
            //Per ogni colonna imposto il nome che verrà visualizzato in cima alla tabella
            AddMainColumn(ref TheTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab67"), 1);
            AddMainColumn(ref TheTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab68"), 1);
            AddMainColumn(ref TheTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab69"), 1);
            AddMainColumn(ref TheTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab70"), 1);
            AddMainColumn(ref TheTable, ref cells, ref col, "E", 1);
            AddMainColumn(ref TheTable, ref cells, ref col, "G", 1);
            AddMainColumn(ref TheTable, ref cells, ref col, "W", 1);

            //Per ogni colonna imposto se c'è un'unità di misura da riportare
            AddColumn(ref TheTable, ref cells, ref col, "", ref units);
            AddColumn(ref TheTable, ref cells, ref col, "", ref units);
            AddColumn(ref TheTable, ref cells, ref col, "", ref units);
            AddColumn(ref TheTable, ref cells, ref col, "", ref units);
            AddColumn(ref TheTable, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsNmm);
            AddColumn(ref TheTable, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsNmm);
            AddColumn(ref TheTable, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForcePerVolume, UnitsKNm);

            // Despite its name, NewElement here marks that an existing material row was written.
            NewElement = false;
            foreach (MasonryMaterial m in _model.Elements.MasonryMaterials)
            {
                if (m.NewMaterial == false)
                {
                    NewElement = true;
                    SetRow(ref TheTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab71")); // nella prima colonna scrivo "muratura"
                    SetRow(ref TheTable, ref cells, ref col, m.Name); // nella seconda colonna scrivo il m.Name
                    SetRow(ref TheTable, ref cells, ref col, m.Text1); // nella terza colonna scrivo il m.Text1
                    // KnowledgeLevel takes the fourth cell, keeping each row at seven cells.
                    SetRow(ref TheTable, ref cells, ref col, m.KnowledgeLevel);
                    SetRow(ref TheTable, ref cells, ref col, m.E, 1, 1, 2);
                    SetRow(ref TheTable, ref cells, ref col, m.G, 1, 1, 2);
                    SetRow(ref TheTable, ref cells, ref col, m.w, 1, 1, 2);
                }
            }
            foreach (ConcreteMaterial c in _model.Elements.ConcreteMaterials)
            {
                if (c.NewMaterial == false)
                {
                    NewElement = true;
                    SetRow(ref TheTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab72"));
                    SetRow(ref TheTable, ref cells, ref col, c.Name);
                    SetRow(ref TheTable, ref cells, ref col, c.Text1);
                    SetRow(ref TheTable, ref cells, ref col, c.KnowledgeLevel);
                    SetRow(ref TheTable, ref cells, ref col, c.E, 1, 1, 2);
                    SetRow(ref TheTable, ref cells, ref col, c.G(), 1, 1, 2);
                    SetRow(ref TheTable, ref cells, ref col, c.w, 1, 1, 2);
                }
            }
            foreach (SteelMaterial s in _model.Elements.SteelMaterials)
            {
                if (s.NewMaterial == false)
                {
                    NewElement = true;
                    // The same SteelWorks split as in the new-materials table, using the
                    // ReportTab73 and ReportTab74 labels.
                    if (s.Purpose == SteelMaterial.SteelPurpose.SteelWorks)
                        SetRow(ref TheTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab73"));
                    else
                        SetRow(ref TheTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab74"));
                    SetRow(ref TheTable, ref cells, ref col, s.Name);
                    SetRow(ref TheTable, ref cells, ref col, s.Text1);
                    SetRow(ref TheTable, ref cells, ref col, s.KnowledgeLevel);
                    SetRow(ref TheTable, ref cells, ref col, s.E, 1, 1, 2);
                    // G is derived in the same way as for new steel: E / 2 / (1 + ni).
                    SetRow(ref TheTable, ref cells, ref col, s.E / 2 / (1 + s.ni), 1, 1, 2);
                    SetRow(ref TheTable, ref cells, ref col, s.w, 1, 1, 2);
                }
            }
            if (NewElement == false)
            {
                SetRow(ref TheTable, ref cells, ref col, "-");
                SetRow(ref TheTable, ref cells, ref col, "-");
                SetRow(ref TheTable, ref cells, ref col, "-");
                SetRow(ref TheTable, ref cells, ref col, "-");
                SetRow(ref TheTable, ref cells, ref col, "-");
                SetRow(ref TheTable, ref cells, ref col, "-");
                SetRow(ref TheTable, ref cells, ref col, "-");
            }
            // The title is set last, as in the other tables.
            if (TheTable != null) TheTable.text = Language.GetFromDictionary("frmTab", "ReportTab75"); // imposto il titolo della tabella
            return TheTable;
            #endregion
        }

        // Carichi
        private ReportBase.Table Table15Carichidiarea()
        {
            int col = 0;
            string[] cells = null;
            string[] units = null;
            // Cnt starts at 3 and grows by each area's Items.Count, so it stays at 3 when no floor
            // load area has any item. An area with an empty Items collection contributes no row at
            // all.
            int Cnt = 3;
            Table TheTable;

            // The count is by item, not by area, because the table has one row per item.
            foreach (FLArea A in _model.Elements.FloorLoadAreas) Cnt += A.Items.Count;
            if (Cnt == 3) return null;

            // Ten columns: the header widths passed below, six of 1 and one of 4, add up to 10.
            TheTable = InitArray(ref units, ref cells, 10);
            #region "Heads Area"
            //Per ogni colonna imposto il nome che verrà visualizzato in cima alla tabella
            AddMainColumn(ref TheTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab76"), 1);
            AddMainColumn(ref TheTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab77"), 1);
            AddMainColumn(ref TheTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab78"), 1);
            AddMainColumn(ref TheTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab79"), 1);
            AddMainColumn(ref TheTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab80"), 1);
            AddMainColumn(ref TheTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab81"), 1);
            // This header has width 4 and stands over the four ψ columns that close the unit row.
            AddMainColumn(ref TheTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab82"), 4);

            //Per ogni colonna imposto se c'è un'unità di misura da riportare
            AddColumn(ref TheTable, ref cells, ref col, "", ref units);
            AddColumn(ref TheTable, ref cells, ref col, "", ref units);
            AddColumn(ref TheTable, ref cells, ref col, "", ref units);
            AddColumn(ref TheTable, ref cells, ref col, "", ref units);
            // The load value is the only column with a dimension: dfForcePerSurface with UnitsKNm.
            AddColumn(ref TheTable, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsKNm);
            AddColumn(ref TheTable, ref cells, ref col, "", ref units);
            // These four captions (ψ with subscripts 0, 1, 2 and a dictionary subscript) head the
            // cells that SetPhiCells fills for each item.
            AddColumn(ref TheTable, ref cells, ref col, "ψ" + Sub("0"), ref units);
            AddColumn(ref TheTable, ref cells, ref col, "ψ" + Sub("1"), ref units);
            AddColumn(ref TheTable, ref cells, ref col, "ψ" + Sub("2"), ref units);
            AddColumn(ref TheTable, ref cells, ref col, "ψ" + Sub(Language.GetFromDictionary("frmTab", "ReportTab83")), ref units);
            #endregion

            #region "Rows Area"
            // The area name is repeated on every row of that area's items, so each row can be read
            // alone.
            foreach (FLArea A in _model.Elements.FloorLoadAreas)
            {
                foreach (FLAreaItem Item in A.Items)
                {
                    SetRow(ref TheTable, ref cells, ref col, A.Name);
                    SetRow(ref TheTable, ref cells, ref col, Item.Name);
                    // Condition is read without a null test, so every item must have one set.
                    // Otherwise a NullReferenceException stops the table.
                    SetRow(ref TheTable, ref cells, ref col, Item.Condition.Name);
                    // A missing Type still writes one cell, a dictionary label, so the row keeps
                    // its column alignment.
                    if (Item.Type == null) SetRow(ref TheTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab84"));
                    else SetRow(ref TheTable, ref cells, ref col, Item.Type.Name);
                    SetRow(ref TheTable, ref cells, ref col, Item.Value, 1, 1, 2);
                    // A missing Destination writes "-" instead of leaving the cell out, for the
                    // same alignment reason.
                    if (Item.Destination == null) SetRow(ref TheTable, ref cells, ref col, "-");
                    else SetRow(ref TheTable, ref cells, ref col, Item.Destination.Description);
                    // Six cells have been written for this row, so the remaining four of the ten
                    // columns come from SetPhiCells. Adding or removing a cell above would shift
                    // every later cell.
                    SetPhiCells(ref TheTable, ref cells, ref col, Item);
                }
            }
            // The title is applied after every item row has been written.
            if (TheTable != null) TheTable.text = Language.GetFromDictionary("frmTab", "ReportTab85"); // imposto il titolo della tabella
            return TheTable;
            #endregion
        }
        /// <summary>
        /// Line loads come from LoadSpans and their items. The layout matches the area-load table
        /// without the Type column, which gives nine columns.
        /// </summary>
        private ReportBase.Table Table16Carichidilinea()
        {
            int col = 0;
            string[] cells = null;
            string[] units = null;
            // Same baseline as the area table: Cnt stays 3 and the method returns null when no
            // load span has items.
            int Cnt = 3;
            Table TheTable;

            foreach (LoadSpan A in _model.Elements.LoadSpans) Cnt += A.Items.Count;
            if (Cnt == 3) return null;

            // Nine columns: five headers of width 1 plus one of width 4 over the ψ columns.
            TheTable = InitArray(ref units, ref cells, 9);
            #region "Heads Area"
            //Per ogni colonna imposto il nome che verrà visualizzato in cima alla tabella
            AddMainColumn(ref TheTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab86"), 1);
            AddMainColumn(ref TheTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab87"), 1);
            AddMainColumn(ref TheTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab88"), 1);
            AddMainColumn(ref TheTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab89"), 1);
            AddMainColumn(ref TheTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab90"), 1);
            AddMainColumn(ref TheTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab91"), 4);

            //Per ogni colonna imposto se c'è un'unità di misura da riportare
            AddColumn(ref TheTable, ref cells, ref col, "", ref units);
            AddColumn(ref TheTable, ref cells, ref col, "", ref units);
            AddColumn(ref TheTable, ref cells, ref col, "", ref units);
            // The line load value uses dfForcePerLen with UnitsKNm, force per length rather than
            // per surface.
            AddColumn(ref TheTable, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForcePerLen, UnitsKNm);
            AddColumn(ref TheTable, ref cells, ref col, "", ref units);
            AddColumn(ref TheTable, ref cells, ref col, "ψ" + Sub("0"), ref units);
            AddColumn(ref TheTable, ref cells, ref col, "ψ" + Sub("1"), ref units);
            AddColumn(ref TheTable, ref cells, ref col, "ψ" + Sub("2"), ref units);
            AddColumn(ref TheTable, ref cells, ref col, "ψ" + Sub(Language.GetFromDictionary("frmTab", "ReportTab92")), ref units);
            #endregion

            #region "Rows Area"
            foreach (LoadSpan A in _model.Elements.LoadSpans)
            {
                foreach (LoadSpanItem Item in A.Items)
                {
                    SetRow(ref TheTable, ref cells, ref col, A.Name);
                    SetRow(ref TheTable, ref cells, ref col, Item.Name);
                    // Condition is read without a null test here too, so each span item needs it
                    // set.
                    SetRow(ref TheTable, ref cells, ref col, Item.Condition.Name);
                    SetRow(ref TheTable, ref cells, ref col, Item.Value, 1, 1, 2);
                    // The null test is written the other way round from the area table, but either
                    // way exactly one cell is written.
                    if (Item.Destination != null) SetRow(ref TheTable, ref cells, ref col, Item.Destination.Description);
                    else SetRow(ref TheTable, ref cells, ref col, "-");
                    // Five cells precede this call, so SetPhiCells has to supply the last four to
                    // complete the nine-column row.
                    SetPhiCells(ref TheTable, ref cells, ref col, Item);
                }
            }
            // The title is set last, once all rows exist.
            if (TheTable != null) TheTable.text = Language.GetFromDictionary("frmTab", "ReportTab93"); // imposto il titolo della tabella 
            return TheTable;
            #endregion
        }
    }
}
