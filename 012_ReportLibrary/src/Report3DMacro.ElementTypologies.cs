using System;
using System.Collections.Generic;
using System.Drawing;
using _3DMCore;
using BaseLyr;
using lang3dm;
using ReportBase;
using BelleLio;

namespace ReportLibrary
{
    internal partial class Report3DMacro : ReportBase.ReportBase
    {
        /// <summary>
        /// Lazily yields one report table per selected, non-empty template group, in a fixed order.
        /// Because this is an iterator, nothing runs until enumeration, and the shared fields col,
        /// cells and units are reused by every table, so two enumerations must not
        /// overlap.
        /// </summary>
        public IEnumerable<Table> GetComputedTableSet
        {
            // The getter is compiled into a state machine, so each foreach over
            // GetComputedTableSet restarts here from the top and runs up to the first yield. The
            // blocks below are independent if-statements: a block runs only when its
            // ReportTableEnum value is in tableselected and its source holds items, so any subset
            // of tables, including none, can come out of one enumeration.
            get
            {
                // Clearing col, cells and units before the first table means a new enumeration
                // does not start from state left by an earlier one that stopped halfway. Each
                // table afterwards gets them back through InitArray and the helpers that take them
                // by reference.
                col = 0;
                cells = null;
                units = null;
                // Both conditions are needed: the table must be selected, and at least one panel
                // template must exist. With a selected table but an empty PanelTemplates list,
                // nothing is built and no empty table is yielded.
                if (tableselected.Contains(ReportTableEnum.MasonryTemplate) && _model.Elements.PanelTemplates.Count > 0)
                {
                    // The count passed to InitArray matches the leaf columns added below: four
                    // AddColumn calls here, and four SetRow calls per panel template. Changing the
                    // table shape means changing all three together.
                    Table textarimatab = InitArray(ref units, ref cells, 4);
                    ww = 316;
                    // SetProgressiveMessagges receives its argument by reference in these four
                    // header calls, so each call may see a different value depending on the calls
                    // before it. Reordering, adding or removing one of these lines changes the
                    // heading text of every later column.
                    AddMainColumn(ref textarimatab, ref cells, ref col, SetProgressiveMessagges(ref ww));
                    AddMainColumn(ref textarimatab, ref cells, ref col, SetProgressiveMessagges(ref ww));
                    AddMainColumn(ref textarimatab, ref cells, ref col, SetProgressiveMessagges(ref ww));
                    AddMainColumn(ref textarimatab, ref cells, ref col, SetProgressiveMessagges(ref ww));
                    // The sub-header row has blank labels here; only the second column also passes
                    // a length dimension with UnitsNcm, so only the thickness column carries a
                    // unit in the table.
                    AddColumn(ref textarimatab, ref cells, ref col, "", ref units);
                    AddColumn(ref textarimatab, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfLen, UnitsNcm);
                    AddColumn(ref textarimatab, ref cells, ref col, "", ref units);
                    AddColumn(ref textarimatab, ref cells, ref col, "", ref units);
                    // Each panel template produces exactly four cells, in column order: name,
                    // thickness, masonry material name, and either the saved image path or "n/d".
                    // Every branch below keeps that count, so rows stay aligned with the header.
                    foreach (MasonryWallTemplate panelTemplate in _model.Elements.PanelTemplates)
                    {
                        SetRow(ref textarimatab, ref cells, ref col, panelTemplate.Name);
                        // The trailing 2 is the same last argument used for the other lengths in
                        // this file; numeric values go through this overload while names use the
                        // string form.
                        SetRow(ref textarimatab, ref cells, ref col, panelTemplate.Thickness, 1, 1, 2);
                        SetRow(ref textarimatab, ref cells, ref col, panelTemplate.MasonryMaterial.Name);
                        // The file name comes only from the material name, so two templates that
                        // share a material write to the same file, and the later save replaces the
                        // earlier one with the same image.
                        String nameF = "img_" + panelTemplate.MasonryMaterial.Name + ".jpg";
                        // GetImage can return null, which is handled in the else branch below by
                        // writing "n/d" instead of a path; the cell count for the row stays at
                        // four in both cases.
                        System.Drawing.Image imm = panelTemplate.MasonryMaterial.GetImage();
                        if (imm != null)
                        {
	                        // Saving can fail, for example when the report folder is missing or
	                        // not writable. On failure the exception is logged, the fourth cell
	                        // gets "n/d", and continue moves to the next template so the path cell
	                        // below is not written a second time.
	                        try
	                        {
	                            imm.Save(BaseMain.ReportFolder + nameF);
	                        }
	                        catch (Exception ex)
	                        {
	                            Logger.Log(ex);
	                            SetRow(ref textarimatab, ref cells, ref col, "n/d");
	                            // Skipping the rest of the loop body here is what prevents a fifth
	                            // cell for this template: the "n/d" written just above already
	                            // fills the image column.
	                            continue;
	                        }
                            // The stored value is the full path, built by joining ReportFolder and
                            // the file name with no separator in between, so the cell points into
                            // the folder only when ReportFolder itself ends with a path separator.
                            SetRow(ref textarimatab, ref cells, ref col, BaseMain.ReportFolder + nameF);
                        }
                        else
                        {
                            SetRow(ref textarimatab, ref cells, ref col, "n/d");
                        }
                    }
                    // Title and legend lines are attached after all rows are written. The title
                    // uses the fixed id 315, while the three legend lines use the by-reference
                    // calls, so their text depends on the value set just before them.
                    if (textarimatab!=null)
                    {
                        textarimatab.text = SetProgressiveMessagges(315);
                        ww = 312;
                        // Each legend line is prefixed with rient(2); the prefix and text are
                        // concatenated before SetLegend receives them, so SetLegend gets one
                        // finished string per line.
                        SetLegend(ref textarimatab, rient(2) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref textarimatab, rient(2) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref textarimatab, rient(2) + SetProgressiveMessagges(ref ww));
                    }
                    // This table, the RC wall table, the frame template table and the floor
                    // template table are the ones in this file that set multiColumns to 2; all
                    // four have eight or fewer leaf columns.
                    textarimatab.multiColumns = 2;
                    // Execution pauses here until the consumer asks for the next table. When it
                    // resumes, the next block reassigns units and cells through InitArray while
                    // the consumer may still be holding this table.
                    yield return textarimatab;
                }
                // The RC wall table is built only when it is selected and RCWallTemplates is not
                // empty, following the same rule as the masonry table above.
                if (tableselected.Contains(ReportTableEnum.RCWallTemplate) && _model.Elements.RCWallTemplates.Count > 0)
                {
                    // Eight leaf columns: the header has two single headings followed by three
                    // headings that each span two sub-columns (AddMainColumn with 2), giving 1 + 1
                    // + 2 + 2 + 2 = 8.
                    Table calcestab = InitArray(ref units, ref cells, 8);
                    ww = 334;
                    AddMainColumn(ref calcestab, ref cells, ref col, SetProgressiveMessagges(ref ww));
                    AddMainColumn(ref calcestab, ref cells, ref col, SetProgressiveMessagges(ref ww));
                    AddMainColumn(ref calcestab, ref cells, ref col, SetProgressiveMessagges(ref ww), 2);
                    AddMainColumn(ref calcestab, ref cells, ref col, SetProgressiveMessagges(ref ww), 2);
                    AddMainColumn(ref calcestab, ref cells, ref col, SetProgressiveMessagges(ref ww), 2);
                    // The first two sub-columns have blank labels because their main headings
                    // stand alone; the remaining six carry labels for the paired groups, and the
                    // step columns carry a length unit in UnitsNcm.
                    AddColumn(ref calcestab, ref cells, ref col, "", ref units);
                    AddColumn(ref calcestab, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfLen, UnitsNcm);
                    AddColumn(ref calcestab, ref cells, ref col, SetProgressiveMessagges(ref ww), ref units);
                    AddColumn(ref calcestab, ref cells, ref col, SetProgressiveMessagges(ref ww), ref units);
                    // A fixed id, 1859, is used here and again two lines below between the
                    // by-reference calls, so the sequence of by-reference calls continues across
                    // it unchanged by these two lines in the code as written.
                    AddColumn(ref calcestab, ref cells, ref col, SetProgressiveMessagges(1859), ref units);
                    AddColumn(ref calcestab, ref cells, ref col, SetProgressiveMessagges(ref ww), ref units, DimensionalFiguresLibrary.dfLen, UnitsNcm);
                    AddColumn(ref calcestab, ref cells, ref col, SetProgressiveMessagges(1859), ref units);
                    AddColumn(ref calcestab, ref cells, ref col, SetProgressiveMessagges(ref ww), ref units, DimensionalFiguresLibrary.dfLen, UnitsNcm);
                    // Each RC wall template writes eight cells in the order of the sub-columns:
                    // name, thickness, concrete, reinforcement, horizontal bars, horizontal step,
                    // vertical bars, vertical step.
                    foreach (RCWallTemplate rCWallTemplate in _model.Elements.RCWallTemplates)
                    {
                        // The two 1 arguments after the value are passed to every cell of this
                        // row; the numeric cells additionally pass 2 as their last argument.
                        SetRow(ref calcestab, ref cells, ref col, rCWallTemplate.Name, 1, 1);
                        SetRow(ref calcestab, ref cells, ref col, rCWallTemplate.Thickness, 1, 1, 2);
                        SetRow(ref calcestab, ref cells, ref col, rCWallTemplate.ConcreteMaterial.Name, 1, 1);
                        SetRow(ref calcestab, ref cells, ref col, rCWallTemplate.ReinforcementMaterial.Name, 1, 1);
                        // ToHTML(true) returns a markup string for the horizontal bar set, so this
                        // cell holds formatted text rather than a plain number.
                        SetRow(ref calcestab, ref cells, ref col, rCWallTemplate.HRebars.ToHTML(true), 1, 1);
                        SetRow(ref calcestab, ref cells, ref col, rCWallTemplate.HStep, 1, 1, 2);
                        SetRow(ref calcestab, ref cells, ref col, rCWallTemplate.VRebars.ToHTML(true), 1, 1);
                        SetRow(ref calcestab, ref cells, ref col, rCWallTemplate.VStep, 1, 1, 2);
                    }
                    // Legend lines mirror the header: two plain rient(2) entries for the single
                    // headings, then for each two-column group one rient(2) entry passed true
                    // followed by two rient(4) entries, three times.
                    if (calcestab!=null)
                    {
                        calcestab.text = SetProgressiveMessagges(333);
                        ww = 322;
                        SetLegend(ref calcestab, rient(2) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref calcestab, rient(2) + SetProgressiveMessagges(ref ww));
                        // The extra null, true arguments mark this entry differently from the
                        // plain ones; in every table in this file such an entry is followed by
                        // rient(4) entries.
                        SetLegend(ref calcestab, rient(2) + SetProgressiveMessagges(ref ww), null, true);
                        SetLegend(ref calcestab, rient(4) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref calcestab, rient(4) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref calcestab, rient(2) + SetProgressiveMessagges(ref ww), null, true);
                        SetLegend(ref calcestab, rient(4) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref calcestab, rient(4) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref calcestab, rient(2) + SetProgressiveMessagges(ref ww), null, true);
                        SetLegend(ref calcestab, rient(4) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref calcestab, rient(4) + SetProgressiveMessagges(ref ww));
                    }
                    calcestab.multiColumns = 2;
                    yield return calcestab;
                }
                // General frame section data is built only when the table is selected and
                // FrameSections is not empty. The next two tables read the same FrameSections list
                // and use the same emptiness test.
                if (tableselected.Contains(ReportTableEnum.BeamSectionTemplateGeneral) && _model.Elements.FrameSections.Count>0)
                {
                    // Eleven leaf columns: six single headings plus one heading spanning five
                    // stirrup columns (AddMainColumn with 5), so 6 + 5 = 11.
                    Table tabfasimat = InitArray(ref units, ref cells, 11);
                    ww = 355;
                    // Unlike the tables above, headings here come from the language dictionary by
                    // key, so they do not depend on the by-reference message calls.
                    AddMainColumn(ref tabfasimat, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2523"));
                    AddMainColumn(ref tabfasimat, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2524"));
                    AddMainColumn(ref tabfasimat, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2525"));
                    AddMainColumn(ref tabfasimat, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2526"));
                    AddMainColumn(ref tabfasimat, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2527"));
                    AddMainColumn(ref tabfasimat, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2528"));
                    AddMainColumn(ref tabfasimat, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab07"), 5);
                    AddColumn(ref tabfasimat, ref cells, ref col, "", ref units);
                    AddColumn(ref tabfasimat, ref cells, ref col, "", ref units);
                    AddColumn(ref tabfasimat, ref cells, ref col, "", ref units);
                    AddColumn(ref tabfasimat, ref cells, ref col, "", ref units);
                    AddColumn(ref tabfasimat, ref cells, ref col, "", ref units);
                    AddColumn(ref tabfasimat, ref cells, ref col, "", ref units);
                    // The five stirrup sub-columns carry their own dictionary labels; only the
                    // first two also carry units, length in UnitsNmm and UnitsNcm respectively.
                    AddColumn(ref tabfasimat, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab01"), ref units, DimensionalFiguresLibrary.dfLen, UnitsNmm);
                    AddColumn(ref tabfasimat, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab02"), ref units, DimensionalFiguresLibrary.dfLen, UnitsNcm);
                    AddColumn(ref tabfasimat, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab03"), ref units);
                    AddColumn(ref tabfasimat, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab04"), ref units);
                    AddColumn(ref tabfasimat, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab05"), ref units);
                    // Each section writes eleven cells: name, two descriptions, material,
                    // reinforcement material, composite description, and five stirrup values.
                    // Every branch below writes "-" where data is absent so the count stays
                    // eleven.
                    foreach (Section section in _model.Elements.FrameSections)
                    {
                        SetRow(ref tabfasimat, ref cells, ref col, section.Name);
                        // GetDescription is called with different first arguments (0, 1 and later
                        // 3) to fill three separate columns from the same section.
                        SetRow(ref tabfasimat, ref cells, ref col, section.GetDescription(0));
                        SetRow(ref tabfasimat, ref cells, ref col, section.GetDescription(1, false, "", "-"));
                        SetRow(ref tabfasimat, ref cells, ref col, section.Material.Name);
                        // The reinforcement material name is shown only when the section is
                        // composite and actually has a reinforcement material; a composite section
                        // with a null MaterialReinforcement shows "-" instead of failing on .Name.
                        if (section.Composite && section.MaterialReinforcement!=null)
                        {
                            SetRow(ref tabfasimat, ref cells, ref col, section.MaterialReinforcement.Name);
                        }
                        else
                        {
                            SetRow(ref tabfasimat, ref cells, ref col, "-");
                        }
                        // The composite description uses GetDescription(3, ...) and is written
                        // only for composite sections; all others get "-".
                        if (section.Composite)
                        {
                            SetRow(ref tabfasimat, ref cells, ref col, section.GetDescription(3, true, "", "", false));
                        }
                        else
                        {
                            SetRow(ref tabfasimat, ref cells, ref col, "-");
                        }
                        // The checks run left to right and stop at the first true one, so
                        // StirrupSets is tested for null before Count is read, and Count before
                        // index 0 is used. Only the first stirrup set is ever reported.
                        if (section.StirrupSets == null || section.StirrupSets.Count == 0 || !section.StirrupSets[0].StirrupYes)
                        {
                            // Five "-" cells fill the whole stirrup group, matching the five
                            // values written in the else branch.
                            SetRow(ref tabfasimat, ref cells, ref col, "-");
                            SetRow(ref tabfasimat, ref cells, ref col, "-");
                            SetRow(ref tabfasimat, ref cells, ref col, "-");
                            SetRow(ref tabfasimat, ref cells, ref col, "-");
                            SetRow(ref tabfasimat, ref cells, ref col, "-");
                        }
                        else
                        {
                            // Diameter[0] is the first entry of the first stirrup set's diameter
                            // list; later entries are not reported.
                            SetRow(ref tabfasimat, ref cells, ref col, section.StirrupSets[0].Diameter[0]);
                            SetRow(ref tabfasimat, ref cells, ref col, section.StirrupSets[0].StirrupStep, 1, 1, 2);
                            SetRow(ref tabfasimat, ref cells, ref col, section.StirrupSets[0].StirrupNrV);
                            SetRow(ref tabfasimat, ref cells, ref col, section.StirrupSets[0].StirrupNrH);
                            // CBX14IsChecked is shown as "X" when set and "-" otherwise.
                            SetRow(ref tabfasimat, ref cells, ref col, section.CBX14IsChecked ? "X" : "-");
                        }
                    }
                    if (tabfasimat!=null)
                    {
                        // The legend has six plain entries for the single headings, then the group
                        // heading passed true, then five rient(4) entries, one for each stirrup
                        // sub-column.
                        tabfasimat.text = lang3dm.Language.GetFromDictionary("frmTab", "InputTab06");
                        SetLegend(ref tabfasimat, rient(2) + lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2529"));
                        SetLegend(ref tabfasimat, rient(2) + lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2530"));
                        SetLegend(ref tabfasimat, rient(2) + lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2531"));
                        SetLegend(ref tabfasimat, rient(2) + lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2532"));
                        SetLegend(ref tabfasimat, rient(2) + lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2533"));
                        SetLegend(ref tabfasimat, rient(2) + lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2534"));
                        SetLegend(ref tabfasimat, rient(2) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab07"), null, true);
                        SetLegend(ref tabfasimat, rient(4) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab08"));
                        SetLegend(ref tabfasimat, rient(4) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab09"));
                        SetLegend(ref tabfasimat, rient(4) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab10"));
                        SetLegend(ref tabfasimat, rient(4) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab11"));
                        SetLegend(ref tabfasimat, rient(4) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab12"));
                    }
                    yield return tabfasimat;
                }
                // The geometric properties table uses the same FrameSections source as the general
                // table, so both appear or both are skipped when the list is empty, depending only
                // on their own selection flags.
                if (tableselected.Contains(ReportTableEnum.BeamSectionTemplateDimension) && _model.Elements.FrameSections.Count > 0)
                {
                    Table oeometriaAreaWperncm = InitArray(ref units, ref cells, 10);
                    ww = 355;
                    AddMainColumn(ref oeometriaAreaWperncm, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2523"));
                    // Headings are built by concatenating a literal symbol such as "A", "I" or "W"
                    // with message text, so the symbol always leads the label.
                    AddMainColumn(ref oeometriaAreaWperncm, ref cells, ref col, "A");
                    AddMainColumn(ref oeometriaAreaWperncm, ref cells, ref col, "I" + SetProgressiveMessagges(ref ww));
                    AddMainColumn(ref oeometriaAreaWperncm, ref cells, ref col, "W" + SetProgressiveMessagges(ref ww));
                    AddMainColumn(ref oeometriaAreaWperncm, ref cells, ref col, "W" + SetProgressiveMessagges(ref ww));
                    AddMainColumn(ref oeometriaAreaWperncm, ref cells, ref col, "W" + SetProgressiveMessagges(ref ww));
                    AddMainColumn(ref oeometriaAreaWperncm, ref cells, ref col, "I" + SetProgressiveMessagges(ref ww));
                    AddMainColumn(ref oeometriaAreaWperncm, ref cells, ref col, "W" + SetProgressiveMessagges(ref ww));
                    AddMainColumn(ref oeometriaAreaWperncm, ref cells, ref col, "W" + SetProgressiveMessagges(ref ww));
                    AddMainColumn(ref oeometriaAreaWperncm, ref cells, ref col, "W" + SetProgressiveMessagges(ref ww));
                    AddColumn(ref oeometriaAreaWperncm, ref cells, ref col, "", ref units);
                    // Sub-columns declare their dimension (area, inertia moment, static moment)
                    // with UnitsNcm, so each value is shown in the centimetre-based unit for that
                    // dimension.
                    AddColumn(ref oeometriaAreaWperncm, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfArea, UnitsNcm);
                    AddColumn(ref oeometriaAreaWperncm, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfInertiaMoment, UnitsNcm);
                    AddColumn(ref oeometriaAreaWperncm, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfStaticMoment, UnitsNcm);
                    AddColumn(ref oeometriaAreaWperncm, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfStaticMoment, UnitsNcm);
                    AddColumn(ref oeometriaAreaWperncm, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfStaticMoment, UnitsNcm);
                    AddColumn(ref oeometriaAreaWperncm, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfInertiaMoment, UnitsNcm);
                    AddColumn(ref oeometriaAreaWperncm, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfStaticMoment, UnitsNcm);
                    AddColumn(ref oeometriaAreaWperncm, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfStaticMoment, UnitsNcm);
                    AddColumn(ref oeometriaAreaWperncm, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfStaticMoment, UnitsNcm);
                    // Each section writes name, area and I2, then seven more cells chosen by the
                    // branches below, for ten in total in every branch.
                    foreach (Section section2 in _model.Elements.FrameSections)
                    {
                        SetRow(ref oeometriaAreaWperncm, ref cells, ref col, section2.Name);
                        // The last argument 0 is passed for every geometric value in this table.
                        SetRow(ref oeometriaAreaWperncm, ref cells, ref col, section2.Area(), 1, 1, 0);
                        SetRow(ref oeometriaAreaWperncm, ref cells, ref col, section2.I2(), 1, 1, 0);
                        // Imported sections take one of four paths chosen by ImortedCode;
                        // non-imported sections use the else branch with both positive and
                        // negative modulus getters.
                        if (section2.Imported)
                        {
                            // For imported sections the three cells after I2 are W2Pos, W2Pos and
                            // Z2Pos; W2Neg is not read on this path.
                            SetRow(ref oeometriaAreaWperncm, ref cells, ref col, section2.W2Pos(), 1, 1, 0);
                            SetRow(ref oeometriaAreaWperncm, ref cells, ref col, section2.W2Pos(), 1, 1, 0);
                            SetRow(ref oeometriaAreaWperncm, ref cells, ref col, section2.Z2Pos(), 1, 1, 0);
                            // Code 0 fills the last four columns from the axis-3 getters: I3,
                            // W3Pos twice, then Z3Pos.
                            if (section2.ImortedCode == 0)
                            {
                                SetRow(ref oeometriaAreaWperncm, ref cells, ref col, section2.I3(), 1, 1, 0);
                                SetRow(ref oeometriaAreaWperncm, ref cells, ref col, section2.W3Pos(), 1, 1, 0);
                                SetRow(ref oeometriaAreaWperncm, ref cells, ref col, section2.W3Pos(), 1, 1, 0);
                                SetRow(ref oeometriaAreaWperncm, ref cells, ref col, section2.Z3Pos(), 1, 1, 0);
                            }
                            else if (section2.ImortedCode == 1)
                            {
                                // For code 1 the last four columns are filled from the axis-2
                                // getters: I2, W2Pos twice, then Z2Pos.
                                SetRow(ref oeometriaAreaWperncm, ref cells, ref col, section2.I2(), 1, 1, 0);
                                SetRow(ref oeometriaAreaWperncm, ref cells, ref col, section2.W2Pos(), 1, 1, 0);
                                SetRow(ref oeometriaAreaWperncm, ref cells, ref col, section2.W2Pos(), 1, 1, 0);
                                SetRow(ref oeometriaAreaWperncm, ref cells, ref col, section2.Z2Pos(), 1, 1, 0);
                            }
                            else if (section2.ImortedCode == 3)
                            {
                                // For code 3 the choice depends on whether the first two
                                // dimensions are equal. For example, with Dimensions 30 and 30 the
                                // axis-2 getters are used; with 30 and 20 the axis-3 getters are.
                                if (section2.Dimensions[0] == section2.Dimensions[1])
                                {
                                    SetRow(ref oeometriaAreaWperncm, ref cells, ref col, section2.I2(), 1, 1, 0);
                                    SetRow(ref oeometriaAreaWperncm, ref cells, ref col, section2.W2Pos(), 1, 1, 0);
                                    SetRow(ref oeometriaAreaWperncm, ref cells, ref col, section2.W2Pos(), 1, 1, 0);
                                    SetRow(ref oeometriaAreaWperncm, ref cells, ref col, section2.Z2Pos(), 1, 1, 0);
                                }
                                else
                                {
                                    SetRow(ref oeometriaAreaWperncm, ref cells, ref col, section2.I3(), 1, 1, 0);
                                    SetRow(ref oeometriaAreaWperncm, ref cells, ref col, section2.W3Pos(), 1, 1, 0);
                                    SetRow(ref oeometriaAreaWperncm, ref cells, ref col, section2.W3Pos(), 1, 1, 0);
                                    SetRow(ref oeometriaAreaWperncm, ref cells, ref col, section2.Z3Pos(), 1, 1, 0);
                                }
                            }
                            else
                            {
                                // Any other import code writes I3, then "-" in place of the first
                                // axis-3 modulus, then W3Pos and Z3Pos, still four cells.
                                SetRow(ref oeometriaAreaWperncm, ref cells, ref col, section2.I3(), 1, 1, 0);
                                SetRow(ref oeometriaAreaWperncm, ref cells, ref col, "-");
                                SetRow(ref oeometriaAreaWperncm, ref cells, ref col, section2.W3Pos(), 1, 1, 0);
                                SetRow(ref oeometriaAreaWperncm, ref cells, ref col, section2.Z3Pos(), 1, 1, 0);
                            }
                        }
                        else
                        {
                            // Non-imported sections report positive and negative moduli separately
                            // for both axes: W2Pos, W2Neg, Z2Pos, then I3, W3Pos, W3Neg, Z3Pos.
                            SetRow(ref oeometriaAreaWperncm, ref cells, ref col, section2.W2Pos(), 1, 1, 0);
                            SetRow(ref oeometriaAreaWperncm, ref cells, ref col, section2.W2Neg(), 1, 1, 0);
                            SetRow(ref oeometriaAreaWperncm, ref cells, ref col, section2.Z2Pos(), 1, 1, 0);
                            SetRow(ref oeometriaAreaWperncm, ref cells, ref col, section2.I3(), 1, 1, 0);
                            SetRow(ref oeometriaAreaWperncm, ref cells, ref col, section2.W3Pos(), 1, 1, 0);
                            SetRow(ref oeometriaAreaWperncm, ref cells, ref col, section2.W3Neg(), 1, 1, 0);
                            SetRow(ref oeometriaAreaWperncm, ref cells, ref col, section2.Z3Pos(), 1, 1, 0);
                        }
                    }
                    if (oeometriaAreaWperncm!=null)
                    {
                        // The title uses the fixed id 354 and the first legend entry reuses the
                        // dictionary key shared with the general section table; the remaining nine
                        // entries come from the by-reference sequence.
                        oeometriaAreaWperncm.text = SetProgressiveMessagges(354);
                        SetLegend(ref oeometriaAreaWperncm, rient(2) + lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2529"));
                        ww = 345;
                        SetLegend(ref oeometriaAreaWperncm, rient(2) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref oeometriaAreaWperncm, rient(2) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref oeometriaAreaWperncm, rient(2) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref oeometriaAreaWperncm, rient(2) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref oeometriaAreaWperncm, rient(2) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref oeometriaAreaWperncm, rient(2) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref oeometriaAreaWperncm, rient(2) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref oeometriaAreaWperncm, rient(2) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref oeometriaAreaWperncm, rient(2) + SetProgressiveMessagges(ref ww));
                    }
                    yield return oeometriaAreaWperncm;
                }
                // The plastic settings table is the third one built from FrameSections, with the
                // same emptiness test.
                if (tableselected.Contains(ReportTableEnum.BeamSectionTemplateSettings) && _model.Elements.FrameSections.Count > 0)
                {
                    // Fifteen leaf columns, all single headings: name, two axial values, four
                    // moments and eight curvatures.
                    Table ettaggistab = InitArray(ref units, ref cells, 15);
                    ww = 401;
                    AddMainColumn(ref ettaggistab, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2523"));
                    // Each heading starts with a literal symbol (N, M or the Greek chi) and
                    // continues with by-reference message text.
                    AddMainColumn(ref ettaggistab, ref cells, ref col, "N" + SetProgressiveMessagges(ref ww));
                    AddMainColumn(ref ettaggistab, ref cells, ref col, "N" + SetProgressiveMessagges(ref ww));
                    AddMainColumn(ref ettaggistab, ref cells, ref col, "M" + SetProgressiveMessagges(ref ww));
                    AddMainColumn(ref ettaggistab, ref cells, ref col, "M" + SetProgressiveMessagges(ref ww));
                    AddMainColumn(ref ettaggistab, ref cells, ref col, "M" + SetProgressiveMessagges(ref ww));
                    AddMainColumn(ref ettaggistab, ref cells, ref col, "M" + SetProgressiveMessagges(ref ww));
                    AddMainColumn(ref ettaggistab, ref cells, ref col, "χ" + SetProgressiveMessagges(ref ww));
                    AddMainColumn(ref ettaggistab, ref cells, ref col, "χ" + SetProgressiveMessagges(ref ww));
                    AddMainColumn(ref ettaggistab, ref cells, ref col, "χ" + SetProgressiveMessagges(ref ww));
                    AddMainColumn(ref ettaggistab, ref cells, ref col, "χ" + SetProgressiveMessagges(ref ww));
                    AddMainColumn(ref ettaggistab, ref cells, ref col, "χ" + SetProgressiveMessagges(ref ww));
                    AddMainColumn(ref ettaggistab, ref cells, ref col, "χ" + SetProgressiveMessagges(ref ww));
                    AddMainColumn(ref ettaggistab, ref cells, ref col, "χ" + SetProgressiveMessagges(ref ww));
                    AddMainColumn(ref ettaggistab, ref cells, ref col, "χ" + SetProgressiveMessagges(ref ww));
                    AddColumn(ref ettaggistab, ref cells, ref col, "", ref units);
                    // The two axial sub-columns use a force dimension in UnitsNmm, the four moment
                    // sub-columns a moment dimension in UnitsNm, and the eight curvature
                    // sub-columns a curvature dimension in UnitsNm.
                    AddColumn(ref ettaggistab, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForce, UnitsNmm);
                    AddColumn(ref ettaggistab, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForce, UnitsNmm);
                    AddColumn(ref ettaggistab, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfMoment, UnitsNm);
                    AddColumn(ref ettaggistab, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfMoment, UnitsNm);
                    AddColumn(ref ettaggistab, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfMoment, UnitsNm);
                    AddColumn(ref ettaggistab, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfMoment, UnitsNm);
                    AddColumn(ref ettaggistab, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfCurvature, UnitsNm);
                    AddColumn(ref ettaggistab, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfCurvature, UnitsNm);
                    AddColumn(ref ettaggistab, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfCurvature, UnitsNm);
                    AddColumn(ref ettaggistab, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfCurvature, UnitsNm);
                    AddColumn(ref ettaggistab, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfCurvature, UnitsNm);
                    AddColumn(ref ettaggistab, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfCurvature, UnitsNm);
                    AddColumn(ref ettaggistab, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfCurvature, UnitsNm);
                    AddColumn(ref ettaggistab, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfCurvature, UnitsNm);
                    // Each section writes fifteen cells in header order, one getter per column,
                    // with no branching.
                    foreach (Section section3 in _model.Elements.FrameSections)
                    {
                        SetRow(ref ettaggistab, ref cells, ref col, section3.Name);
                        // Forces and moments pass 0 as the last argument, while the eight
                        // curvature values below pass 4.
                        SetRow(ref ettaggistab, ref cells, ref col, section3.GetPlasticNormalPos(), 1, 1, 0);
                        SetRow(ref ettaggistab, ref cells, ref col, section3.GetPlasticNormalNeg(), 1, 1, 0);
                        SetRow(ref ettaggistab, ref cells, ref col, section3.GetPlasticMoment2Pos(), 1, 1, 0);
                        SetRow(ref ettaggistab, ref cells, ref col, section3.GetPlasticMoment2Neg(), 1, 1, 0);
                        SetRow(ref ettaggistab, ref cells, ref col, section3.GetPlasticMoment3Pos(), 1, 1, 0);
                        SetRow(ref ettaggistab, ref cells, ref col, section3.GetPlasticMoment3Neg(), 1, 1, 0);
                        SetRow(ref ettaggistab, ref cells, ref col, section3.GetChiY2Pos(), 1, 1, 4);
                        SetRow(ref ettaggistab, ref cells, ref col, section3.GetChiY2Neg(), 1, 1, 4);
                        SetRow(ref ettaggistab, ref cells, ref col, section3.GetChiY3Pos(), 1, 1, 4);
                        SetRow(ref ettaggistab, ref cells, ref col, section3.GetChiY3Neg(), 1, 1, 4);
                        SetRow(ref ettaggistab, ref cells, ref col, section3.GetChiU2Pos(), 1, 1, 4);
                        SetRow(ref ettaggistab, ref cells, ref col, section3.GetChiU2Neg(), 1, 1, 4);
                        SetRow(ref ettaggistab, ref cells, ref col, section3.GetChiU3Pos(), 1, 1, 4);
                        SetRow(ref ettaggistab, ref cells, ref col, section3.GetChiU3Neg(), 1, 1, 4);
                    }
                    if (ettaggistab!=null)
                    {
                        ettaggistab.text = SetProgressiveMessagges(393);
                        // The first legend entry reuses the shared dictionary key for the name
                        // column; the fourteen entries after it follow the by-reference sequence,
                        // the last eight prefixed with the chi symbol.
                        SetLegend(ref ettaggistab, rient(2) + lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2529"));
                        ww = 371;
                        SetLegend(ref ettaggistab, rient(2) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref ettaggistab, rient(2) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref ettaggistab, rient(2) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref ettaggistab, rient(2) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref ettaggistab, rient(2) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref ettaggistab, rient(2) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref ettaggistab, rient(2) + "χ" + SetProgressiveMessagges(ref ww));
                        SetLegend(ref ettaggistab, rient(2) + "χ" + SetProgressiveMessagges(ref ww));
                        SetLegend(ref ettaggistab, rient(2) + "χ" + SetProgressiveMessagges(ref ww));
                        SetLegend(ref ettaggistab, rient(2) + "χ" + SetProgressiveMessagges(ref ww));
                        SetLegend(ref ettaggistab, rient(2) + "χ" + SetProgressiveMessagges(ref ww));
                        SetLegend(ref ettaggistab, rient(2) + "χ" + SetProgressiveMessagges(ref ww));
                        SetLegend(ref ettaggistab, rient(2) + "χ" + SetProgressiveMessagges(ref ww));
                        SetLegend(ref ettaggistab, rient(2) + "χ" + SetProgressiveMessagges(ref ww));
                    }
                    yield return ettaggistab;
                }
                
                // The reinforcement block yields up to two tables: the FRP table when
                // FrameSectionFRPCount is positive and the CAM table when FrameSectionCAMCount is
                // positive. Both are checked independently, so both can appear in the same
                // enumeration.
                if (tableselected.Contains(ReportTableEnum.BeamSectionTemplateReinforce) && FrameSectionReinforcementCount > 0)
                {
                    if (FrameSectionFRPCount > 0)
                    {
                        // Eighteen leaf columns: three single headings, one heading spanning seven
                        // per-layer columns and one spanning eight shear columns, 1 + 1 + 1 + 7 +
                        // 8 = 18.
                        Table enfiqeqtab = InitArray(ref units, ref cells, 18);
                        ww = 1830;
                        AddMainColumn(ref enfiqeqtab, ref cells, ref col, SetProgressiveMessagges(ref ww));
                        AddMainColumn(ref enfiqeqtab, ref cells, ref col, SetProgressiveMessagges(ref ww));
                        AddMainColumn(ref enfiqeqtab, ref cells, ref col, SetProgressiveMessagges(ref ww));
                        AddMainColumn(ref enfiqeqtab, ref cells, ref col, SetProgressiveMessagges(ref ww), 7);
                        AddMainColumn(ref enfiqeqtab, ref cells, ref col, SetProgressiveMessagges(ref ww), 8);
                        AddColumn(ref enfiqeqtab, ref cells, ref col, "", ref units);
                        AddColumn(ref enfiqeqtab, ref cells, ref col, "", ref units);
                        AddColumn(ref enfiqeqtab, ref cells, ref col, "", ref units);
                        AddColumn(ref enfiqeqtab, ref cells, ref col, SetProgressiveMessagges(ww), ref units);
                        // From here the sub-headers are literal symbols with their dimensions; the
                        // length, tension and area columns all use UnitsNmm.
                        AddColumn(ref enfiqeqtab, ref cells, ref col, "Ls", ref units, DimensionalFiguresLibrary.dfLen, UnitsNmm);
                        AddColumn(ref enfiqeqtab, ref cells, ref col, "ns", ref units);
                        AddColumn(ref enfiqeqtab, ref cells, ref col, "n", ref units);
                        AddColumn(ref enfiqeqtab, ref cells, ref col, "tf", ref units, DimensionalFiguresLibrary.dfLen, UnitsNmm);
                        AddColumn(ref enfiqeqtab, ref cells, ref col, "fd", ref units, DimensionalFiguresLibrary.dfTension, UnitsNmm);
                        AddColumn(ref enfiqeqtab, ref cells, ref col, "Af", ref units, DimensionalFiguresLibrary.dfArea, UnitsNmm);
                        AddColumn(ref enfiqeqtab, ref cells, ref col, "wf", ref units, DimensionalFiguresLibrary.dfLen, UnitsNmm);
                        AddColumn(ref enfiqeqtab, ref cells, ref col, "pf", ref units, DimensionalFiguresLibrary.dfLen, UnitsNmm);
                        AddColumn(ref enfiqeqtab, ref cells, ref col, "tf", ref units, DimensionalFiguresLibrary.dfLen, UnitsNmm);
                        AddColumn(ref enfiqeqtab, ref cells, ref col, "rc", ref units, DimensionalFiguresLibrary.dfLen, UnitsNmm);
                        AddColumn(ref enfiqeqtab, ref cells, ref col, "n.ric", ref units);
                        // The angle column passes null for the dimension and "°" as the extra text
                        // argument instead of a unit system.
                        AddColumn(ref enfiqeqtab, ref cells, ref col, "β", ref units, null, null, "°");
                        ww = 1837;
                        AddColumn(ref enfiqeqtab, ref cells, ref col, SetProgressiveMessagges(ww), ref units);
                        AddColumn(ref enfiqeqtab, ref cells, ref col, SetProgressiveMessagges(ww), ref units);
                        // Only fibre-reinforced sections give rows. Each one writes four rows, for
                        // l = 0 to 3, reading FiberSets[0] to FiberSets[3], so such a section
                        // needs at least four fibre sets.
                        foreach (Section section4 in _model.Elements.FrameSections)
                        {
                            if (section4.ReinforcementType == Section.ReinforcementTypeEnum.Fiber)
                            {
                                // Every pass through this loop writes eighteen cells, so one
                                // section adds four complete rows to the table.
                                for (int l = 0; l <= 3; l++)
                                {
                                    if (l == 0)
                                    {
                                        // On the first row, cells for columns that describe the
                                        // whole section pass 4 as the second argument, the same
                                        // number as the rows written per section.
                                        SetRow(ref enfiqeqtab, ref cells, ref col, section4.Name, 4);
                                        SetRow(ref enfiqeqtab, ref cells, ref col, section4.ReinforcementDescrition(), 4);
                                        SetRow(ref enfiqeqtab, ref cells, ref col, section4.FiberTemplate.MaterialName(section4.FiberTemplate.FiberType), 4);
                                        // The description and DataFiber[1] to DataFiber[6] change
                                        // per fibre set, so they are written on every one of the
                                        // four rows without the 4 argument.
                                        SetRow(ref enfiqeqtab, ref cells, ref col, section4.FiberSets[l].Description);
                                        SetRow(ref enfiqeqtab, ref cells, ref col, section4.FiberSets[l].DataFiber[1], 1, 1, 2);
                                        SetRow(ref enfiqeqtab, ref cells, ref col, section4.FiberSets[l].DataFiber[2], 1, 1, 2);
                                        SetRow(ref enfiqeqtab, ref cells, ref col, section4.FiberSets[l].DataFiber[3], 1, 1, 2);
                                        SetRow(ref enfiqeqtab, ref cells, ref col, section4.FiberSets[l].DataFiber[4], 1, 1, 2);
                                        SetRow(ref enfiqeqtab, ref cells, ref col, section4.FiberSets[l].DataFiber[5], 1, 1, 2);
                                        SetRow(ref enfiqeqtab, ref cells, ref col, section4.FiberSets[l].DataFiber[6], 1, 1, 2);
                                        // When OnShearFiber is true the eight shear columns get
                                        // six values, a wrapping label and a check label;
                                        // otherwise all eight get "--", so both branches add eight
                                        // cells.
                                        if (section4.FiberTemplate.OnShearFiber)
                                        {
                                            SetRow(ref enfiqeqtab, ref cells, ref col, section4.FiberTemplate.wf, 4, 1, 2);
                                            SetRow(ref enfiqeqtab, ref cells, ref col, section4.FiberTemplate.pf, 4, 1, 2);
                                            SetRow(ref enfiqeqtab, ref cells, ref col, section4.FiberTemplate.tf, 4, 1, 2);
                                            SetRow(ref enfiqeqtab, ref cells, ref col, section4.FiberTemplate.rc, 4, 1, 2);
                                            SetRow(ref enfiqeqtab, ref cells, ref col, section4.FiberTemplate.n, 4, 1, 2);
                                            SetRow(ref enfiqeqtab, ref cells, ref col, section4.FiberTemplate.beta, 4, 1, 2);
                                            // UWrapping writes the literal "U"; otherwise the text
                                            // comes from message 1839.
                                            if (section4.FiberTemplate.UWrapping)
                                            {
                                                SetRow(ref enfiqeqtab, ref cells, ref col, "U", 4);
                                            }
                                            else
                                            {
                                                SetRow(ref enfiqeqtab, ref cells, ref col, SetProgressiveMessagges(1839), 4);
                                            }
                                            // CBX15IsChecked is tested before CBX14IsChecked, so
                                            // when both are set message 1840 is shown and 1841 is
                                            // not.
                                            if (section4.CBX15IsChecked)
                                            {
                                                SetRow(ref enfiqeqtab, ref cells, ref col, SetProgressiveMessagges(1840), 4);
                                            }
                                            else if (section4.CBX14IsChecked)
                                            {
                                                SetRow(ref enfiqeqtab, ref cells, ref col, SetProgressiveMessagges(1841), 4);
                                            }
                                            else
                                            {
                                                SetRow(ref enfiqeqtab, ref cells, ref col, "--", 4);
                                            }
                                        }
                                        else
                                        {
                                            SetRow(ref enfiqeqtab, ref cells, ref col, "--", 4);
                                            SetRow(ref enfiqeqtab, ref cells, ref col, "--", 4);
                                            SetRow(ref enfiqeqtab, ref cells, ref col, "--", 4);
                                            SetRow(ref enfiqeqtab, ref cells, ref col, "--", 4);
                                            SetRow(ref enfiqeqtab, ref cells, ref col, "--", 4);
                                            SetRow(ref enfiqeqtab, ref cells, ref col, "--", 4);
                                            SetRow(ref enfiqeqtab, ref cells, ref col, "--", 4);
                                            SetRow(ref enfiqeqtab, ref cells, ref col, "--", 4);
                                        }
                                    }
                                    else
                                    {
                                        // On rows 1 to 3, the three leading and eight trailing
                                        // columns that the first row wrote with 4 receive "@",
                                        // while the seven per-layer columns get real values,
                                        // keeping eighteen cells per row.
                                        SetRow(ref enfiqeqtab, ref cells, ref col, "@");
                                        SetRow(ref enfiqeqtab, ref cells, ref col, "@");
                                        SetRow(ref enfiqeqtab, ref cells, ref col, "@");
                                        SetRow(ref enfiqeqtab, ref cells, ref col, section4.FiberSets[l].Description);
                                        SetRow(ref enfiqeqtab, ref cells, ref col, section4.FiberSets[l].DataFiber[1], 1, 1, 2);
                                        SetRow(ref enfiqeqtab, ref cells, ref col, section4.FiberSets[l].DataFiber[2], 1, 1, 2);
                                        SetRow(ref enfiqeqtab, ref cells, ref col, section4.FiberSets[l].DataFiber[3], 1, 1, 2);
                                        SetRow(ref enfiqeqtab, ref cells, ref col, section4.FiberSets[l].DataFiber[4], 1, 1, 2);
                                        SetRow(ref enfiqeqtab, ref cells, ref col, section4.FiberSets[l].DataFiber[5], 1, 1, 2);
                                        SetRow(ref enfiqeqtab, ref cells, ref col, section4.FiberSets[l].DataFiber[6], 1, 1, 2);
                                        SetRow(ref enfiqeqtab, ref cells, ref col, "@");
                                        SetRow(ref enfiqeqtab, ref cells, ref col, "@");
                                        SetRow(ref enfiqeqtab, ref cells, ref col, "@");
                                        SetRow(ref enfiqeqtab, ref cells, ref col, "@");
                                        SetRow(ref enfiqeqtab, ref cells, ref col, "@");
                                        SetRow(ref enfiqeqtab, ref cells, ref col, "@");
                                        SetRow(ref enfiqeqtab, ref cells, ref col, "@");
                                        SetRow(ref enfiqeqtab, ref cells, ref col, "@");
                                    }
                                }
                            }
                        }
                        if (enfiqeqtab!=null)
                        {
                            // The title uses id 1829. The legend restarts from 419: three plain
                            // entries, the seven-column group heading with true and its seven
                            // rient(4) entries, then the eight-column group with true and its
                            // entries.
                            enfiqeqtab.text = SetProgressiveMessagges(1829);
                            ww = 419;
                            SetLegend(ref enfiqeqtab, rient(2) + SetProgressiveMessagges(ref ww));
                            SetLegend(ref enfiqeqtab, rient(2) + SetProgressiveMessagges(ref ww));
                            SetLegend(ref enfiqeqtab, rient(2) + SetProgressiveMessagges(ref ww));
                            SetLegend(ref enfiqeqtab, rient(2) + SetProgressiveMessagges(ref ww), null, true);
                            SetLegend(ref enfiqeqtab, rient(4) + SetProgressiveMessagges(ref ww));
                            SetLegend(ref enfiqeqtab, rient(4) + SetProgressiveMessagges(ref ww));
                            SetLegend(ref enfiqeqtab, rient(4) + SetProgressiveMessagges(ref ww));
                            SetLegend(ref enfiqeqtab, rient(4) + SetProgressiveMessagges(ref ww));
                            SetLegend(ref enfiqeqtab, rient(4) + SetProgressiveMessagges(ref ww));
                            SetLegend(ref enfiqeqtab, rient(4) + SetProgressiveMessagges(ref ww));
                            SetLegend(ref enfiqeqtab, rient(4) + SetProgressiveMessagges(ref ww));
                            SetLegend(ref enfiqeqtab, rient(2) + SetProgressiveMessagges(ref ww), null, true);
                            SetLegend(ref enfiqeqtab, rient(4) + SetProgressiveMessagges(ref ww));
                            SetLegend(ref enfiqeqtab, rient(4) + SetProgressiveMessagges(ref ww));
                            SetLegend(ref enfiqeqtab, rient(4) + SetProgressiveMessagges(ref ww));
                            SetLegend(ref enfiqeqtab, rient(4) + SetProgressiveMessagges(ref ww));
                            SetLegend(ref enfiqeqtab, rient(4) + SetProgressiveMessagges(ref ww));
                            // This entry adds a literal "   - β" between the prefix and the
                            // message text.
                            SetLegend(ref enfiqeqtab, rient(4) + "   - β" + SetProgressiveMessagges(ref ww));
                            ww = 438;
                            // The last two legend entries come from a second sequence that
                            // restarts at 438.
                            SetLegend(ref enfiqeqtab, rient(4) + SetProgressiveMessagges(ref ww));
                            SetLegend(ref enfiqeqtab, rient(4) + SetProgressiveMessagges(ref ww));
                        }
                        yield return enfiqeqtab;
                    }
                    if (FrameSectionCAMCount > 0)
                    {
                        // Only sections with CAM or Calastrellature reinforcement give rows here, so
                        // other kinds of reinforced sections are left out of this table.
                        Table armatmatest = InitArray(ref units, ref cells, 16);
                        // Sixteen leaf columns: two single headings plus two headings each
                        // spanning seven sub-columns, 1 + 1 + 7 + 7 = 16.
                        ww = 1843;
                        AddMainColumn(ref armatmatest, ref cells, ref col, SetProgressiveMessagges(ref ww));
                        AddMainColumn(ref armatmatest, ref cells, ref col, SetProgressiveMessagges(ref ww));
                        AddMainColumn(ref armatmatest, ref cells, ref col, SetProgressiveMessagges(ref ww), 7);
                        AddMainColumn(ref armatmatest, ref cells, ref col, SetProgressiveMessagges(ref ww), 7);
                        // Sub-headers mix literal symbols and by-reference message text; lengths
                        // use UnitsNmm, the area column an area dimension and the strength column
                        // a tension dimension.
                        AddColumn(ref armatmatest, ref cells, ref col, "", ref units);
                        AddColumn(ref armatmatest, ref cells, ref col, "", ref units);
                        AddColumn(ref armatmatest, ref cells, ref col, SetProgressiveMessagges(ref ww), ref units);
                        AddColumn(ref armatmatest, ref cells, ref col, "La", ref units, DimensionalFiguresLibrary.dfLen, UnitsNmm);
                        AddColumn(ref armatmatest, ref cells, ref col, SetProgressiveMessagges(ref ww), ref units, DimensionalFiguresLibrary.dfLen, UnitsNmm);
                        AddColumn(ref armatmatest, ref cells, ref col, "ra", ref units, DimensionalFiguresLibrary.dfLen, UnitsNmm);
                        AddColumn(ref armatmatest, ref cells, ref col, SetProgressiveMessagges(ref ww), ref units, DimensionalFiguresLibrary.dfArea, UnitsNmm);
                        AddColumn(ref armatmatest, ref cells, ref col, SetProgressiveMessagges(ref ww), ref units);
                        AddColumn(ref armatmatest, ref cells, ref col, "dw", ref units, DimensionalFiguresLibrary.dfLen, UnitsNmm);
                        AddColumn(ref armatmatest, ref cells, ref col, SetProgressiveMessagges(ref ww), ref units);
                        AddColumn(ref armatmatest, ref cells, ref col, "fy", ref units, DimensionalFiguresLibrary.dfTension, UnitsNmm);
                        AddColumn(ref armatmatest, ref cells, ref col, "Lt", ref units, DimensionalFiguresLibrary.dfLen, UnitsNmm);
                        AddColumn(ref armatmatest, ref cells, ref col, "st", ref units, DimensionalFiguresLibrary.dfLen, UnitsNmm);
                        AddColumn(ref armatmatest, ref cells, ref col, "pt", ref units, DimensionalFiguresLibrary.dfLen, UnitsNmm);
                        AddColumn(ref armatmatest, ref cells, ref col, "n.avv", ref units);
                        AddColumn(ref armatmatest, ref cells, ref col, SetProgressiveMessagges(ref ww), ref units);
                        // Each CAM or Calastrellature section writes sixteen cells in header
                        // order; every branch below writes the same number of cells as its
                        // alternative.
                        foreach (Section section5 in _model.Elements.FrameSections)
                        {
                            if (section5.ReinforcementType == Section.ReinforcementTypeEnum.CAM || section5.ReinforcementType == Section.ReinforcementTypeEnum.Calastrellature )
                            {
                                SetRow(ref armatmatest, ref cells, ref col, section5.Name);
                                SetRow(ref armatmatest, ref cells, ref col, section5.ReinforcementDescrition());
                                // MaterialCAMDescrition(false) fills the material column here; the
                                // same method is called again later with a second argument for
                                // another column.
                                SetRow(ref armatmatest, ref cells, ref col, section5.MaterialCAMDescrition(false));
                                SetRow(ref armatmatest, ref cells, ref col, section5.La, 1, 1, 2);
                                SetRow(ref armatmatest, ref cells, ref col, section5.sa, 1, 1, 2);
                                SetRow(ref armatmatest, ref cells, ref col, section5.ra, 1, 1, 2);
                                // When IsAnch is true the Aeff value is shown; otherwise the cell
                                // holds message 1853.
                                if (section5.IsAnch)
                                {
                                    SetRow(ref armatmatest, ref cells, ref col, section5.Aeff, 1, 1, 2);
                                }
                                else
                                {
                                    SetRow(ref armatmatest, ref cells, ref col, SetProgressiveMessagges(1853));
                                }
                                // For CAM sections two cells are written: a label chosen by
                                // WithoutAngSup (1854 when true, 1855 when false) and dw2.
                                // Calastrellature sections get "--" in both.
                                if (section5.ReinforcementType == Section.ReinforcementTypeEnum.CAM)
                                {
                                    if (section5.WithoutAngSup)
                                    {
                                        SetRow(ref armatmatest, ref cells, ref col, SetProgressiveMessagges(1854));
                                    }
                                    else
                                    {
                                        SetRow(ref armatmatest, ref cells, ref col, SetProgressiveMessagges(1855));
                                    }
                                    SetRow(ref armatmatest, ref cells, ref col, section5.dw2, 1, 1, 2);
                                }
                                else
                                {
                                    SetRow(ref armatmatest, ref cells, ref col, "--");
                                    SetRow(ref armatmatest, ref cells, ref col, "--");
                                }
                                // The second argument is true only for CAM sections, so
                                // Calastrellature sections call the same method with false.
                                SetRow(ref armatmatest, ref cells, ref col, section5.MaterialCAMDescrition(false, section5.ReinforcementType == Section.ReinforcementTypeEnum.CAM));
                                SetRow(ref armatmatest, ref cells, ref col, section5.fyt, 1, 1, 2);
                                SetRow(ref armatmatest, ref cells, ref col, section5.Lt, 1, 1, 2);
                                SetRow(ref armatmatest, ref cells, ref col, section5.st, 1, 1, 2);
                                SetRow(ref armatmatest, ref cells, ref col, section5.pt, 1, 1, 2);
                                // The count column is filled only for CAM sections;
                                // Calastrellature sections get "--".
                                if (section5.ReinforcementType == Section.ReinforcementTypeEnum.CAM)
                                {
                                    SetRow(ref armatmatest, ref cells, ref col, section5.nt);
                                }
                                else
                                {
                                    SetRow(ref armatmatest, ref cells, ref col, "--");
                                }
                                // CBX16IsChecked is checked first, then CBX14IsChecked, then
                                // neither; exactly one of messages 1856, 1857 or 1858 is written.
                                if (section5.CBX16IsChecked)
                                {
                                    SetRow(ref armatmatest, ref cells, ref col, SetProgressiveMessagges(1856));
                                }
                                else if (section5.CBX14IsChecked)
                                {
                                    SetRow(ref armatmatest, ref cells, ref col, SetProgressiveMessagges(1857));
                                }
                                else
                                {
                                    SetRow(ref armatmatest, ref cells, ref col, SetProgressiveMessagges(1858));
                                }
                            }
                        }
                        if ( armatmatest!=null)
                        {
                            // The title uses id 1842. Three legend entries come from the sequence
                            // starting at 419, then a second sequence starting at 440 covers the
                            // two seven-column groups, each with a heading passed true and seven
                            // rient(4) entries.
                            armatmatest.text = SetProgressiveMessagges(1842);
                            ww = 419;
                            SetLegend(ref armatmatest, rient(2) + SetProgressiveMessagges(ref ww));
                            SetLegend(ref armatmatest, rient(2) + SetProgressiveMessagges(ref ww));
                            SetLegend(ref armatmatest, rient(2) + SetProgressiveMessagges(ref ww));
                            ww = 440;
                            SetLegend(ref armatmatest, rient(2) + SetProgressiveMessagges(ref ww), null, true);
                            SetLegend(ref armatmatest, rient(4) + SetProgressiveMessagges(ref ww));
                            SetLegend(ref armatmatest, rient(4) + SetProgressiveMessagges(ref ww));
                            SetLegend(ref armatmatest, rient(4) + SetProgressiveMessagges(ref ww));
                            SetLegend(ref armatmatest, rient(4) + SetProgressiveMessagges(ref ww));
                            SetLegend(ref armatmatest, rient(4) + SetProgressiveMessagges(ref ww));
                            SetLegend(ref armatmatest, rient(4) + SetProgressiveMessagges(ref ww));
                            SetLegend(ref armatmatest, rient(4) + SetProgressiveMessagges(ref ww));
                            SetLegend(ref armatmatest, rient(2) + SetProgressiveMessagges(ref ww), null, true);
                            SetLegend(ref armatmatest, rient(4) + SetProgressiveMessagges(ref ww));
                            SetLegend(ref armatmatest, rient(4) + SetProgressiveMessagges(ref ww));
                            SetLegend(ref armatmatest, rient(4) + SetProgressiveMessagges(ref ww));
                            SetLegend(ref armatmatest, rient(4) + SetProgressiveMessagges(ref ww));
                            SetLegend(ref armatmatest, rient(4) + SetProgressiveMessagges(ref ww));
                            SetLegend(ref armatmatest, rient(4) + SetProgressiveMessagges(ref ww));
                            SetLegend(ref armatmatest, rient(4) + SetProgressiveMessagges(ref ww));
                        }
                        yield return armatmatest;
                    }
                }
                // Frame templates get a three-column table: name, frame type label and section
                // name.
                if (tableselected.Contains(ReportTableEnum.BeamTemplate) && _model.Elements.FrameTemplates.Count > 0)
                {
                    Table freamtab = InitArray(ref units, ref cells, 3);
                    ww = 461;
                    // Three by-reference calls give the three headings; the sub-header labels
                    // below are all blank and carry no units.
                    AddMainColumn(ref freamtab, ref cells, ref col, SetProgressiveMessagges(ref ww));
                    AddMainColumn(ref freamtab, ref cells, ref col, SetProgressiveMessagges(ref ww));
                    AddMainColumn(ref freamtab, ref cells, ref col, SetProgressiveMessagges(ref ww));
                    AddColumn(ref freamtab, ref cells, ref col, "", ref units);
                    AddColumn(ref freamtab, ref cells, ref col, "", ref units);
                    AddColumn(ref freamtab, ref cells, ref col, "", ref units);
                    foreach (FrameTemplate frame in _model.Elements.FrameTemplates)
                    {
                        SetRow(ref freamtab, ref cells, ref col, frame.Name);
                        // Beam3D, Beam2D, Column and Tie map to messages 464, 465, 466 and 467
                        // respectively.
                        switch (frame.FrameType)
                        {
                            case FrameTemplate.FrameTypeEnum.Beam3D:
                                SetRow(ref freamtab, ref cells, ref col, SetProgressiveMessagges(464));
                                break;
                            case FrameTemplate.FrameTypeEnum.Beam2D:
                                SetRow(ref freamtab, ref cells, ref col, SetProgressiveMessagges(465));
                                break;
                            case FrameTemplate.FrameTypeEnum.Column:
                                SetRow(ref freamtab, ref cells, ref col, SetProgressiveMessagges(466));
                                break;
                            case FrameTemplate.FrameTypeEnum.Tie:
                                SetRow(ref freamtab, ref cells, ref col, SetProgressiveMessagges(467));
                                break;
                        }
                        // The section name is read directly from frame.Section.
                        SetRow(ref freamtab, ref cells, ref col, frame.Section.Name);
                    }
                    if (freamtab!=null)
                    {
                        // The title uses the fixed id 460; the three legend entries come from the
                        // sequence starting at 457.
                        freamtab.text = SetProgressiveMessagges(460);
                        ww = 457;
                        SetLegend(ref freamtab, rient(2) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref freamtab, rient(2) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref freamtab, rient(2) + SetProgressiveMessagges(ref ww));
                    }
                    freamtab.multiColumns = 2;
                    yield return freamtab;
                }
                // Foundation templates get fourteen leaf columns: eight single headings plus one
                // heading spanning six restraint columns (8 + 6 = 14).
                if (tableselected.Contains(ReportTableEnum.FoundationTemplate) && _model.Elements.FoundationTemplates.Count > 0)
                {
                    Table fondazitab = InitArray(ref units, ref cells, 14);
                    ww = 479;
                    AddMainColumn(ref fondazitab, ref cells, ref col, SetProgressiveMessagges(ref ww));
                    AddMainColumn(ref fondazitab, ref cells, ref col, SetProgressiveMessagges(ref ww));
                    AddMainColumn(ref fondazitab, ref cells, ref col, SetProgressiveMessagges(ref ww));
                    AddMainColumn(ref fondazitab, ref cells, ref col, SetProgressiveMessagges(ref ww));
                    // Two headings here come from the dictionary and sit between by-reference
                    // ones, so the by-reference sequence continues across them unchanged by these
                    // lines in the code as written.
                    AddMainColumn(ref fondazitab, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2441"));
                    AddMainColumn(ref fondazitab, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2442"));
                    AddMainColumn(ref fondazitab, ref cells, ref col, "k" + SetProgressiveMessagges(ref ww));
                    AddMainColumn(ref fondazitab, ref cells, ref col, SetProgressiveMessagges(ref ww));
                    AddMainColumn(ref fondazitab, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2437"), 6);
                    AddColumn(ref fondazitab, ref cells, ref col, "", ref units);
                    AddColumn(ref fondazitab, ref cells, ref col, "", ref units);
                    AddColumn(ref fondazitab, ref cells, ref col, "", ref units);
                    // Three length sub-columns in UnitsNcm, a force-per-volume column, a blank
                    // one, then six force-per-surface columns Ux to Rz for the restraint group.
                    AddColumn(ref fondazitab, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfLen, UnitsNcm);
                    AddColumn(ref fondazitab, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfLen, UnitsNcm);
                    AddColumn(ref fondazitab, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfLen, UnitsNcm);
                    AddColumn(ref fondazitab, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForcePerVolume, UnitsNcm);
                    AddColumn(ref fondazitab, ref cells, ref col, "", ref units);
                    AddColumn(ref fondazitab, ref cells, ref col, "Ux", ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsNcm);
                    AddColumn(ref fondazitab, ref cells, ref col, "Uy", ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsNcm);
                    AddColumn(ref fondazitab, ref cells, ref col, "Uz", ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsNcm);
                    AddColumn(ref fondazitab, ref cells, ref col, "Rx", ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsNcm);
                    AddColumn(ref fondazitab, ref cells, ref col, "Ry", ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsNcm);
                    AddColumn(ref fondazitab, ref cells, ref col, "Rz", ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsNcm);
                    // Each foundation writes name and type label, then twelve more cells from one
                    // of two branches, for fourteen in total.
                    foreach (FoundationTemplate fond in _model.Elements.FoundationTemplates)
                    {
                        SetRow(ref fondazitab, ref cells, ref col, fond.Name);
                        // RigidRestraint maps to message 485 and FoundationElement to 486.
                        switch (fond.FoundationType)
                        {
                            case FoundationTemplate.FoundationTypeEnum.RigidRestraint:
                                SetRow(ref fondazitab, ref cells, ref col, SetProgressiveMessagges(485));
                                break;
                            case FoundationTemplate.FoundationTypeEnum.FoundationElement:
                                SetRow(ref fondazitab, ref cells, ref col, SetProgressiveMessagges(486));
                                break;
                        }
                        // Rigid restraints have no section or extra width, so those columns get
                        // "-". The width column is filled only for the Line shape, and three more
                        // "-" cells cover the remaining geometry and soil columns.
                        if (fond.FoundationType == FoundationTemplate.FoundationTypeEnum.RigidRestraint)
                        {
                            SetRow(ref fondazitab, ref cells, ref col, "-");
                            SetRow(ref fondazitab, ref cells, ref col, "-");
                            if (fond.FoundationShape == FoundationTemplate.FoundationShapeEnum.Line)
                            {
                                SetRow(ref fondazitab, ref cells, ref col, fond.RigidFoundationWidth, 1, 1, 2);
                            }
                            else
                            {
                                SetRow(ref fondazitab, ref cells, ref col, "-");
                            }
                            SetRow(ref fondazitab, ref cells, ref col, "-");
                            SetRow(ref fondazitab, ref cells, ref col, "-");
                            SetRow(ref fondazitab, ref cells, ref col, "-");
                            // Each of Res[0] to Res[5] fills one restraint column. Free writes
                            // dictionary text 2443, Fixed writes 2444, Spring writes the stiffness
                            // value; for example Res[2] as a spring of stiffness 5000 puts 5000 in
                            // the Uz column.
                            if (fond.Res[0].RestraintType == RestraintDOF.RestraintTypeEnum.Free)
                            {
                                SetRow(ref fondazitab, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2443"));
                            }
                            if (fond.Res[0].RestraintType == RestraintDOF.RestraintTypeEnum.Fixed)
                            {
                                SetRow(ref fondazitab, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2444"));
                            }
                            if (fond.Res[0].RestraintType == RestraintDOF.RestraintTypeEnum.Spring)
                            {
                                SetRow(ref fondazitab, ref cells, ref col, fond.Res[0].Stiffness, 1, 1, 2);
                            }
                            // Res[1] follows the same three-way test as Res[0], filling the second
                            // restraint column.
                            if (fond.Res[1].RestraintType == RestraintDOF.RestraintTypeEnum.Free)
                            {
                                SetRow(ref fondazitab, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2443"));
                            }
                            if (fond.Res[1].RestraintType == RestraintDOF.RestraintTypeEnum.Fixed)
                            {
                                SetRow(ref fondazitab, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2444"));
                            }
                            if (fond.Res[1].RestraintType == RestraintDOF.RestraintTypeEnum.Spring)
                            {
                                SetRow(ref fondazitab, ref cells, ref col, fond.Res[1].Stiffness, 1, 1, 2);
                            }
                            // Res[2] follows the same three-way test, filling the third restraint
                            // column.
                            if (fond.Res[2].RestraintType == RestraintDOF.RestraintTypeEnum.Free)
                            {
                                SetRow(ref fondazitab, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2443"));
                            }
                            if (fond.Res[2].RestraintType == RestraintDOF.RestraintTypeEnum.Fixed)
                            {
                                SetRow(ref fondazitab, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2444"));
                            }
                            if (fond.Res[2].RestraintType == RestraintDOF.RestraintTypeEnum.Spring)
                            {
                                SetRow(ref fondazitab, ref cells, ref col, fond.Res[2].Stiffness, 1, 1, 2);
                            }
                            // Res[3] follows the same three-way test, filling the fourth restraint
                            // column.
                            if (fond.Res[3].RestraintType == RestraintDOF.RestraintTypeEnum.Free)
                            {
                                SetRow(ref fondazitab, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2443"));
                            }
                            if (fond.Res[3].RestraintType == RestraintDOF.RestraintTypeEnum.Fixed)
                            {
                                SetRow(ref fondazitab, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2444"));
                            }
                            if (fond.Res[3].RestraintType == RestraintDOF.RestraintTypeEnum.Spring)
                            {
                                SetRow(ref fondazitab, ref cells, ref col, fond.Res[3].Stiffness, 1, 1, 2);
                            }
                            // Res[4] follows the same three-way test, filling the fifth restraint
                            // column.
                            if (fond.Res[4].RestraintType == RestraintDOF.RestraintTypeEnum.Free)
                            {
                                SetRow(ref fondazitab, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2443"));
                            }
                            if (fond.Res[4].RestraintType == RestraintDOF.RestraintTypeEnum.Fixed)
                            {
                                SetRow(ref fondazitab, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2444"));
                            }
                            if (fond.Res[4].RestraintType == RestraintDOF.RestraintTypeEnum.Spring)
                            {
                                SetRow(ref fondazitab, ref cells, ref col, fond.Res[4].Stiffness, 1, 1, 2);
                            }
                            // Res[5] follows the same three-way test, filling the sixth and last
                            // restraint column.
                            if (fond.Res[5].RestraintType == RestraintDOF.RestraintTypeEnum.Free)
                            {
                                SetRow(ref fondazitab, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2443"));
                            }
                            if (fond.Res[5].RestraintType == RestraintDOF.RestraintTypeEnum.Fixed)
                            {
                                SetRow(ref fondazitab, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2444"));
                            }
                            if (fond.Res[5].RestraintType == RestraintDOF.RestraintTypeEnum.Spring)
                            {
                                SetRow(ref fondazitab, ref cells, ref col, fond.Res[5].Stiffness, 1, 1, 2);
                            }
                        }
                        else
                        {
                            // Foundation elements fill the geometry columns by shape. Line
                            // foundations show the section name, extra width, GetB() from the
                            // section and "-" for length; other shapes show "-", extra width,
                            // width and length.
                            if (fond.FoundationShape == FoundationTemplate.FoundationShapeEnum.Line)
                            {
                                SetRow(ref fondazitab, ref cells, ref col, fond.Section.Name);
                                SetRow(ref fondazitab, ref cells, ref col, fond.SubFoundationExtraWidth, 1, 1, 2);
                                SetRow(ref fondazitab, ref cells, ref col, fond.Section.GetB(), 1, 1, 2);
                                SetRow(ref fondazitab, ref cells, ref col, "-");
                            }
                            else
                            {
                                SetRow(ref fondazitab, ref cells, ref col, "-");
                                SetRow(ref fondazitab, ref cells, ref col, fond.SubFoundationExtraWidth, 1, 1, 2);
                                SetRow(ref fondazitab, ref cells, ref col, fond.SubFoundationWidth, 1, 1, 2);
                                SetRow(ref fondazitab, ref cells, ref col, fond.SubFoundationLength, 1, 1, 2);
                            }
                            // After SoilK, foundation elements write the literal "L" and six "-"
                            // cells, since the restraint values apply only to rigid restraints.
                            SetRow(ref fondazitab, ref cells, ref col, fond.SoilK, 1, 1, 2);
                            SetRow(ref fondazitab, ref cells, ref col, "L");
                            SetRow(ref fondazitab, ref cells, ref col, "-");
                            SetRow(ref fondazitab, ref cells, ref col, "-");
                            SetRow(ref fondazitab, ref cells, ref col, "-");
                            SetRow(ref fondazitab, ref cells, ref col, "-");
                            SetRow(ref fondazitab, ref cells, ref col, "-");
                            SetRow(ref fondazitab, ref cells, ref col, "-");
                        }
                    }
                    if (fondazitab!=null)
                    {
                        // The title uses id 478; dictionary legend entries are passed through Trim
                        // before the prefix is added, while by-reference entries are not.
                        fondazitab.text = SetProgressiveMessagges(478);
                        ww = 469;
                        SetLegend(ref fondazitab, rient(2) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref fondazitab, rient(2) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref fondazitab, rient(2) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref fondazitab, rient(2) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref fondazitab, rient(2) + lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2435").Trim());
                        SetLegend(ref fondazitab, rient(2) + lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2436").Trim());
                        SetLegend(ref fondazitab, rient(2) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref fondazitab, rient(2) + SetProgressiveMessagges(ref ww), null, true);
                        SetLegend(ref fondazitab, rient(4) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref fondazitab, rient(4) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref fondazitab, rient(4) + SetProgressiveMessagges(ref ww));
                        // The restraint group's legend heading is passed true and followed by
                        // three rient(4) entries.
                        SetLegend(ref fondazitab, rient(2) + lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2437").Trim(), null, true);
                        SetLegend(ref fondazitab, rient(4) + lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2438").Trim());
                        SetLegend(ref fondazitab, rient(4) + lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2439").Trim());
                        SetLegend(ref fondazitab, rient(4) + lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2440").Trim());
                    }
                    yield return fondazitab;
                }
                // Floor sections get a fourteen-column table: one name heading, a group of eight
                // slab columns and a group of five stiffness and weight columns (1 + 8 + 5 = 14).
                if (tableselected.Contains(ReportTableEnum.FloorSectionTemplate) && _model.Elements.FloorSections.Count > 0)
                {
                    Table moimpornt = InitArray(ref units, ref cells, 14);
                    // Headings in this table come only from the dictionary and literal symbols, so
                    // no by-reference message call is involved.
                    AddMainColumn(ref moimpornt, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab13"));
                    AddMainColumn(ref moimpornt, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab14"), 8);
                    AddMainColumn(ref moimpornt, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab15"), 5);
                    AddColumn(ref moimpornt, ref cells, ref col, "", ref units);
                    AddColumn(ref moimpornt, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab16"), ref units);
                    // Sub-headers are built from a letter, a subscript made by Sub and dictionary
                    // text, joined into one label string.
                    AddColumn(ref moimpornt, ref cells, ref col, "h" + Sub("c") + lang3dm.Language.GetFromDictionary("frmTab", "InputTab17") + Sub("t"), ref units,
                              DimensionalFiguresLibrary.dfLen, UnitsNcm);
                    AddColumn(ref moimpornt, ref cells, ref col, "l" + Sub("t"), ref units, DimensionalFiguresLibrary.dfLen, UnitsNcm);
                    AddColumn(ref moimpornt, ref cells, ref col, "h" + Sub("s") + lang3dm.Language.GetFromDictionary("frmTab", "InputTab18") + Sub("t"), ref units, DimensionalFiguresLibrary.dfLen, UnitsNcm);
                    AddColumn(ref moimpornt, ref cells, ref col, "i" + Sub("t"), ref units, DimensionalFiguresLibrary.dfLen, UnitsNcm);
                    AddColumn(ref moimpornt, ref cells, ref col, "w" + Sub("l"), ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsNm);
                    AddColumn(ref moimpornt, ref cells, ref col, "Mat" + Sub("cls"), ref units);
                    AddColumn(ref moimpornt, ref cells, ref col, "Mat" + Sub("tav") + lang3dm.Language.GetFromDictionary("frmTab", "InputTab23"), ref units);
                    AddColumn(ref moimpornt, ref cells, ref col, "Ex", ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsNmm);
                    AddColumn(ref moimpornt, ref cells, ref col, "Ey", ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsNmm);
                    AddColumn(ref moimpornt, ref cells, ref col, "G", ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsNmm);
                    AddColumn(ref moimpornt, ref cells, ref col, "s" + Sub(lang3dm.Language.GetFromDictionary("frmTab", "InputTab26")), ref units, DimensionalFiguresLibrary.dfLen, UnitsNcm);
                    AddColumn(ref moimpornt, ref cells, ref col, "w", ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsNm);
                    // Each floor section writes name and slab type, then seven cells from the slab
                    // switch and five shared values, for fourteen in total.
                    foreach (FloorSection sciagnf in _model.Elements.FloorSections)
                    {
                        SetRow(ref moimpornt, ref cells, ref col, sciagnf.Name);
                        // The slab type cell holds the enum value's name as returned by ToString.
                        SetRow(ref moimpornt, ref cells, ref col, sciagnf.Slab.ToString());
                        // Each case writes seven cells, filling the columns that apply to that
                        // slab type and "-" in the rest.
                        switch (sciagnf.Slab)
                        {
                            case FloorSection.SlabType.LateroCemento:
                                SetRow(ref moimpornt, ref cells, ref col, sciagnf.LaCe_hc, 1, 1, 2);
                                SetRow(ref moimpornt, ref cells, ref col, sciagnf.LaCe_lt, 1, 1, 2);
                                SetRow(ref moimpornt, ref cells, ref col, sciagnf.LaCe_hs, 1, 1, 2);
                                SetRow(ref moimpornt, ref cells, ref col, sciagnf.LaCe_it, 1, 1, 2);
                                SetRow(ref moimpornt, ref cells, ref col, sciagnf.LaCe_pignatte, 1, 1, 2);
                                SetRow(ref moimpornt, ref cells, ref col, sciagnf.LaCe_matCls.Name);
                                SetRow(ref moimpornt, ref cells, ref col, "-");
                                break;
                            case FloorSection.SlabType.SolettaPiena:
                                SetRow(ref moimpornt, ref cells, ref col, "-");
                                SetRow(ref moimpornt, ref cells, ref col, "-");
                                SetRow(ref moimpornt, ref cells, ref col, sciagnf.SoPi_hs, 1, 1, 2);
                                SetRow(ref moimpornt, ref cells, ref col, "-");
                                SetRow(ref moimpornt, ref cells, ref col, "-");
                                SetRow(ref moimpornt, ref cells, ref col, sciagnf.SoPi_matSol.Name);
                                SetRow(ref moimpornt, ref cells, ref col, "-");
                                break;
                            case FloorSection.SlabType.Tavolato:
                                SetRow(ref moimpornt, ref cells, ref col, sciagnf.Tavo_st, 1, 1, 2);
                                SetRow(ref moimpornt, ref cells, ref col, sciagnf.Tavo_lt, 1, 1, 2);
                                SetRow(ref moimpornt, ref cells, ref col, sciagnf.Tavo_ht, 1, 1, 2);
                                SetRow(ref moimpornt, ref cells, ref col, sciagnf.Tavo_it, 1, 1, 2);
                                SetRow(ref moimpornt, ref cells, ref col, "-");
                                SetRow(ref moimpornt, ref cells, ref col, "-");
                                SetRow(ref moimpornt, ref cells, ref col, sciagnf.Tavo_matTavo.Name);
                                break;
                            case FloorSection.SlabType.TavolatoESoletta:
                                // For this slab type two values are joined into one text cell with
                                // " | " between them, for example 4 and 3 give "4 | 3".
                                SetRow(ref moimpornt, ref cells, ref col, sciagnf.TaSo_hc + " | " + sciagnf.TaSo_st);
                                SetRow(ref moimpornt, ref cells, ref col, sciagnf.TaSo_lt, 1, 1, 2);
                                SetRow(ref moimpornt, ref cells, ref col, sciagnf.TaSo_ht, 1, 1, 2);
                                SetRow(ref moimpornt, ref cells, ref col, sciagnf.TaSo_it, 1, 1, 2);
                                SetRow(ref moimpornt, ref cells, ref col, "-");
                                SetRow(ref moimpornt, ref cells, ref col, sciagnf.TaSo_matSol.Name);
                                SetRow(ref moimpornt, ref cells, ref col, sciagnf.TaSo_matTavo.Name);
                                break;
                            case FloorSection.SlabType.Tavelloni:
                                SetRow(ref moimpornt, ref cells, ref col, sciagnf.Tave_hc, 1, 1, 2);
                                SetRow(ref moimpornt, ref cells, ref col, "-");
                                SetRow(ref moimpornt, ref cells, ref col, "-");
                                SetRow(ref moimpornt, ref cells, ref col, sciagnf.Tave_it, 1, 1, 2);
                                SetRow(ref moimpornt, ref cells, ref col, sciagnf.Tave_tave, 1, 1, 2);
                                SetRow(ref moimpornt, ref cells, ref col, sciagnf.Tave_matSol.Name);
                                SetRow(ref moimpornt, ref cells, ref col, sciagnf.Tave_secPutr.Name);
                                break;
                            case FloorSection.SlabType.Voltine:
                                SetRow(ref moimpornt, ref cells, ref col, sciagnf.Volt_sc, 1, 1, 2);
                                SetRow(ref moimpornt, ref cells, ref col, "-");
                                SetRow(ref moimpornt, ref cells, ref col, "-");
                                SetRow(ref moimpornt, ref cells, ref col, sciagnf.Volt_it, 1, 1, 2);
                                SetRow(ref moimpornt, ref cells, ref col, sciagnf.Volt_voltine, 1, 1, 2);
                                SetRow(ref moimpornt, ref cells, ref col, sciagnf.Volt_matSol.Name);
                                SetRow(ref moimpornt, ref cells, ref col, sciagnf.Volt_secPutr.Name);
                                break;
                            // Personalizzato has no slab-specific data, so all seven slab columns
                            // get "-".
                            case FloorSection.SlabType.Personalizzato:
                                SetRow(ref moimpornt, ref cells, ref col, "-");
                                SetRow(ref moimpornt, ref cells, ref col, "-");
                                SetRow(ref moimpornt, ref cells, ref col, "-");
                                SetRow(ref moimpornt, ref cells, ref col, "-");
                                SetRow(ref moimpornt, ref cells, ref col, "-");
                                SetRow(ref moimpornt, ref cells, ref col, "-");
                                SetRow(ref moimpornt, ref cells, ref col, "-");
                                break;
                        }
                        // These five values are written for every slab type after the switch.
                        SetRow(ref moimpornt, ref cells, ref col, sciagnf.Ex, 1, 1, 2);
                        SetRow(ref moimpornt, ref cells, ref col, sciagnf.Ey, 1, 1, 2);
                        SetRow(ref moimpornt, ref cells, ref col, sciagnf.G, 1, 1, 2);
                        SetRow(ref moimpornt, ref cells, ref col, sciagnf.s_eq, 1, 1, 2);
                        SetRow(ref moimpornt, ref cells, ref col, sciagnf.SWA, 1, 1, 2);
                    }
                    if (moimpornt!=null)
                    {
                        // The title and legend come entirely from the dictionary; the two group
                        // headings are passed true and followed by rient(4) entries.
                        moimpornt.text = lang3dm.Language.GetFromDictionary("frmTab", "InputTab27");
                        SetLegend(ref moimpornt, rient(2) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab28"));
                        SetLegend(ref moimpornt, rient(2) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab29"), null, true);
                        SetLegend(ref moimpornt, rient(4) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab30"));
                        SetLegend(ref moimpornt, rient(4) + "h" + Sub("c") + lang3dm.Language.GetFromDictionary("frmTab", "InputTab31"));
                        SetLegend(ref moimpornt, rient(4) + "s" + Sub("t") + lang3dm.Language.GetFromDictionary("frmTab", "InputTab32"));
                        SetLegend(ref moimpornt, rient(4) + "l" + Sub("t") + lang3dm.Language.GetFromDictionary("frmTab", "InputTab33"));
                        SetLegend(ref moimpornt, rient(4) + "h" + Sub("s") + lang3dm.Language.GetFromDictionary("frmTab", "InputTab34"));
                        SetLegend(ref moimpornt, rient(4) + "h" + Sub("t") + lang3dm.Language.GetFromDictionary("frmTab", "InputTab35"));
                        SetLegend(ref moimpornt, rient(4) + "i" + Sub("t") + lang3dm.Language.GetFromDictionary("frmTab", "InputTab36"));
                        SetLegend(ref moimpornt, rient(4) + "w" + Sub("l") + lang3dm.Language.GetFromDictionary("frmTab", "InputTab37"));
                        SetLegend(ref moimpornt, rient(4) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab38") + Sub(lang3dm.Language.GetFromDictionary("frmTab", "InputTab39")) +
                                 lang3dm.Language.GetFromDictionary("frmTab", "InputTab40"));
                        SetLegend(ref moimpornt, rient(4) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab41") + Sub(lang3dm.Language.GetFromDictionary("frmTab", "InputTab42")) +
                                 lang3dm.Language.GetFromDictionary("frmTab", "InputTab43"));
                        SetLegend(ref moimpornt, rient(4) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab44"));
                        SetLegend(ref moimpornt, rient(2) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab45"), null, true);
                        SetLegend(ref moimpornt, rient(4) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab46"));
                        SetLegend(ref moimpornt, rient(4) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab47"));
                        SetLegend(ref moimpornt, rient(4) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab48"));
                        SetLegend(ref moimpornt, rient(4) + "s" + Sub(lang3dm.Language.GetFromDictionary("frmTab", "InputTab49")) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab50"));
                        SetLegend(ref moimpornt, rient(4) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab51"));
                    }
                    yield return moimpornt;
                }
                // Floor templates get four columns: name, structural behaviour label, section name
                // and own weight.
                if (tableselected.Contains(ReportTableEnum.FloorTemplate) && _model.Elements.FloorTemplates.Count > 0)
                {
                    Table floortab = InitArray(ref units, ref cells, 4);
                    ww = 495;
                    AddMainColumn(ref floortab, ref cells, ref col, SetProgressiveMessagges(ref ww));
                    AddMainColumn(ref floortab, ref cells, ref col, SetProgressiveMessagges(ref ww));
                    AddMainColumn(ref floortab, ref cells, ref col, SetProgressiveMessagges(ref ww));
                    AddMainColumn(ref floortab, ref cells, ref col, SetProgressiveMessagges(ref ww));
                    AddColumn(ref floortab, ref cells, ref col, "", ref units);
                    AddColumn(ref floortab, ref cells, ref col, "", ref units);
                    AddColumn(ref floortab, ref cells, ref col, "", ref units);
                    // Only the own-weight sub-column carries a unit: force per surface in UnitsNm.
                    AddColumn(ref floortab, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsNm);
                    foreach (FloorTemplate floor in _model.Elements.FloorTemplates)
                    {
                        SetRow(ref floortab, ref cells, ref col, floor.Name);
                        // StructuralBehaviour is cast to int and matched by number: 1, 0 and 2 map
                        // to messages 499, 500 and 501, and -1 writes "ND".
                        switch ((int)floor.StructuralBehaviour)
                        {
                            case 1:
                                SetRow(ref floortab, ref cells, ref col, SetProgressiveMessagges(499));
                                break;
                            case 0:
                                SetRow(ref floortab, ref cells, ref col, SetProgressiveMessagges(500));
                                break;
                            case 2:
                                SetRow(ref floortab, ref cells, ref col, SetProgressiveMessagges(501));
                                break;
                            case -1:
                                SetRow(ref floortab, ref cells, ref col, "ND");
                                break;
                        }
                        // A floor template without a section shows "-" instead of reading Name
                        // from a null reference.
                        if (floor.Section == null)
                        {
                            SetRow(ref floortab, ref cells, ref col, "-");
                        }
                        else
                        {
                            SetRow(ref floortab, ref cells, ref col, floor.Section.Name);
                        }
                        // When OwnWeightAuto is set, GetOwnWeight is written with the extra "(*)"
                        // argument; otherwise the same value is written without it.
                        if (floor.OwnWeightAuto)
                        {
                            SetRow(ref floortab, ref cells, ref col, floor.GetOwnWeight(), 1, 1, 2, "(*)");
                        }
                        else
                        {
                            SetRow(ref floortab, ref cells, ref col, floor.GetOwnWeight(), 1, 1, 2);
                        }
                    }
                    if (floortab!=null)
                    {
                        // The title uses id 492. Legend entries come from the sequence starting at
                        // 489, with a dictionary entry inserted as the third line.
                        floortab.text = SetProgressiveMessagges(492);
                        ww = 489;
                        SetLegend(ref floortab, rient(2) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref floortab, rient(2) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref floortab, rient(2) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab52"));
                        SetLegend(ref floortab, rient(2) + SetProgressiveMessagges(ref ww));
                    }
                    floortab.multiColumns = 2;
                    yield return floortab;
                }
                // CAM stripe templates get sixteen leaf columns: three single headings, three
                // headings each spanning three direction columns, then four single headings.
                if (tableselected.Contains(ReportTableEnum.CamTemplate) && _model.Elements.CAMStripes.Count > 0)
                {
                    Table temtamitab = InitArray(ref units, ref cells, 16);
                    ww = 537;
                    AddMainColumn(ref temtamitab, ref cells, ref col, SetProgressiveMessagges(ref ww));
                    AddMainColumn(ref temtamitab, ref cells, ref col, SetProgressiveMessagges(ref ww));
                    AddMainColumn(ref temtamitab, ref cells, ref col, SetProgressiveMessagges(ref ww));
                    // The three spanning groups each hold three sub-columns, one per direction, so
                    // the header count is 1 + 1 + 1 + 3 + 3 + 3 + 1 + 1 + 1 + 1 = 16.
                    AddMainColumn(ref temtamitab, ref cells, ref col, SetProgressiveMessagges(ref ww), 3);
                    AddMainColumn(ref temtamitab, ref cells, ref col, SetProgressiveMessagges(ref ww), 3);
                    AddMainColumn(ref temtamitab, ref cells, ref col, SetProgressiveMessagges(ref ww), 3);
                    AddMainColumn(ref temtamitab, ref cells, ref col, SetProgressiveMessagges(ref ww));
                    AddMainColumn(ref temtamitab, ref cells, ref col, "fy");
                    AddMainColumn(ref temtamitab, ref cells, ref col, "E");
                    AddMainColumn(ref temtamitab, ref cells, ref col, "d");
                    AddColumn(ref temtamitab, ref cells, ref col, "", ref units);
                    AddColumn(ref temtamitab, ref cells, ref col, "", ref units);
                    AddColumn(ref temtamitab, ref cells, ref col, "", ref units);
                    // Step sub-columns use length in UnitsNcm, count sub-columns have no unit, and
                    // tension sub-columns use UnitsNmm; the final four use area, tension, tension
                    // and none.
                    AddColumn(ref temtamitab, ref cells, ref col, "P" + SetProgressiveMessagges(ref ww), ref units, DimensionalFiguresLibrary.dfLen, UnitsNcm);
                    AddColumn(ref temtamitab, ref cells, ref col, "P" + SetProgressiveMessagges(ref ww), ref units, DimensionalFiguresLibrary.dfLen, UnitsNcm);
                    AddColumn(ref temtamitab, ref cells, ref col, "P" + SetProgressiveMessagges(ref ww), ref units, DimensionalFiguresLibrary.dfLen, UnitsNcm);
                    AddColumn(ref temtamitab, ref cells, ref col, "N" + SetProgressiveMessagges(ref ww), ref units);
                    AddColumn(ref temtamitab, ref cells, ref col, "N" + SetProgressiveMessagges(ref ww), ref units);
                    AddColumn(ref temtamitab, ref cells, ref col, "N" + SetProgressiveMessagges(ref ww), ref units);
                    AddColumn(ref temtamitab, ref cells, ref col, "σ" + SetProgressiveMessagges(ref ww), ref units, DimensionalFiguresLibrary.dfTension, UnitsNmm);
                    AddColumn(ref temtamitab, ref cells, ref col, "σ" + SetProgressiveMessagges(ref ww), ref units, DimensionalFiguresLibrary.dfTension, UnitsNmm);
                    AddColumn(ref temtamitab, ref cells, ref col, "σ" + SetProgressiveMessagges(ref ww), ref units, DimensionalFiguresLibrary.dfTension, UnitsNmm);
                    AddColumn(ref temtamitab, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfArea, UnitsNmm);
                    AddColumn(ref temtamitab, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfTension, UnitsNmm);
                    AddColumn(ref temtamitab, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfTension, UnitsNmm);
                    AddColumn(ref temtamitab, ref cells, ref col, "", ref units);
                    // Each template writes sixteen cells in header order; every if/else below
                    // writes one cell, so rows keep their length.
                    foreach (CAMStripesTemplate camStripesTemplate in _model.Elements.CAMStripes)
                    {
                        SetRow(ref temtamitab, ref cells, ref col, camStripesTemplate.Name);
                        SetRow(ref temtamitab, ref cells, ref col, camStripesTemplate.Procedure);
                        // The collocation column holds "#" for NastroImpregnatoSuSislanato and "x"
                        // for any other value.
                        if (camStripesTemplate.Collocation == CAMStripesTemplate.CAMCollocationEnum.NastroImpregnatoSuSislanato)
                        {
                            SetRow(ref temtamitab, ref cells, ref col, "#");
                        }
                        else
                        {
                            SetRow(ref temtamitab, ref cells, ref col, "x");
                        }
                        // HCheck, VCheck and DCheck each gate three cells: step, envelope and
                        // tension. For example, HCheck true with the other two false writes the H
                        // step, then "-", "-", and the same pattern in the next two groups.
                        if (camStripesTemplate.HCheck)
                        {
                            SetRow(ref temtamitab, ref cells, ref col, camStripesTemplate.HStep, 1, 1, 2);
                        }
                        else
                        {
                            SetRow(ref temtamitab, ref cells, ref col, "-");
                        }
                        if (camStripesTemplate.VCheck)
                        {
                            SetRow(ref temtamitab, ref cells, ref col, camStripesTemplate.VStep, 1, 1, 2);
                        }
                        else
                        {
                            SetRow(ref temtamitab, ref cells, ref col, "-");
                        }
                        if (camStripesTemplate.DCheck)
                        {
                            SetRow(ref temtamitab, ref cells, ref col, camStripesTemplate.DStep, 1, 1, 2);
                        }
                        else
                        {
                            SetRow(ref temtamitab, ref cells, ref col, "-");
                        }
                        if (camStripesTemplate.HCheck)
                        {
                            SetRow(ref temtamitab, ref cells, ref col, camStripesTemplate.HEnvelop);
                        }
                        else
                        {
                            SetRow(ref temtamitab, ref cells, ref col, "-");
                        }
                        if (camStripesTemplate.VCheck)
                        {
                            SetRow(ref temtamitab, ref cells, ref col, camStripesTemplate.VEnvelop);
                        }
                        else
                        {
                            SetRow(ref temtamitab, ref cells, ref col, "-");
                        }
                        if (camStripesTemplate.DCheck)
                        {
                            SetRow(ref temtamitab, ref cells, ref col, camStripesTemplate.DEnvelop);
                        }
                        else
                        {
                            SetRow(ref temtamitab, ref cells, ref col, "-");
                        }
                        if (camStripesTemplate.HCheck)
                        {
                            SetRow(ref temtamitab, ref cells, ref col, camStripesTemplate.HTension, 1, 1, 2);
                        }
                        else
                        {
                            SetRow(ref temtamitab, ref cells, ref col, "-");
                        }
                        if (camStripesTemplate.VCheck)
                        {
                            SetRow(ref temtamitab, ref cells, ref col, camStripesTemplate.VTension, 1, 1, 2);
                        }
                        else
                        {
                            SetRow(ref temtamitab, ref cells, ref col, "-");
                        }
                        if (camStripesTemplate.DCheck)
                        {
                            SetRow(ref temtamitab, ref cells, ref col, camStripesTemplate.DTension, 1, 1, 2);
                        }
                        else
                        {
                            SetRow(ref temtamitab, ref cells, ref col, "-");
                        }
                        // These last four values are written for every template, whatever the
                        // direction flags are.
                        SetRow(ref temtamitab, ref cells, ref col, camStripesTemplate.An, 1, 1, 2);
                        SetRow(ref temtamitab, ref cells, ref col, camStripesTemplate.Fy, 1, 1, 2);
                        SetRow(ref temtamitab, ref cells, ref col, camStripesTemplate.E, 1, 1, 2);
                        SetRow(ref temtamitab, ref cells, ref col, camStripesTemplate.Ductility, 1, 1, 2);
                    }
                    if (temtamitab!=null)
                    {
                        // The title uses id 503. Legend entries run from the sequence starting at
                        // 505, including three group headings passed true; the final four restart
                        // from 532.
                        temtamitab.text = SetProgressiveMessagges(503);
                        ww = 505;
                        SetLegend(ref temtamitab, rient(2) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref temtamitab, rient(2) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref temtamitab, rient(4) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref temtamitab, rient(4) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref temtamitab, rient(2) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref temtamitab, rient(4) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref temtamitab, rient(4) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref temtamitab, rient(2) + SetProgressiveMessagges(ref ww), null, true);
                        SetLegend(ref temtamitab, rient(4) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref temtamitab, rient(4) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref temtamitab, rient(4) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref temtamitab, rient(2) + SetProgressiveMessagges(ref ww), null, true);
                        SetLegend(ref temtamitab, rient(4) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref temtamitab, rient(4) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref temtamitab, rient(4) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref temtamitab, rient(2) + SetProgressiveMessagges(ref ww), null, true);
                        SetLegend(ref temtamitab, rient(4) + "σ" + SetProgressiveMessagges(ref ww));
                        SetLegend(ref temtamitab, rient(4) + "σ" + SetProgressiveMessagges(ref ww));
                        SetLegend(ref temtamitab, rient(4) + "σ" + SetProgressiveMessagges(ref ww));
                        ww = 532;
                        SetLegend(ref temtamitab, rient(2) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref temtamitab, rient(2) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref temtamitab, rient(2) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref temtamitab, rient(2) + SetProgressiveMessagges(ref ww));
                    }
                    yield return temtamitab;
                }
                // Fibre templates get nineteen leaf columns; the header groups spanning two or
                // three sub-columns add up to 19.
                if (tableselected.Contains(ReportTableEnum.FiberTemplate) && FiberCount > 0)
                {
                    Table fibrafogtab = InitArray(ref units, ref cells, 19);
                    ww = 584;
                    AddMainColumn(ref fibrafogtab, ref cells, ref col, SetProgressiveMessagges(ref ww));
                    AddMainColumn(ref fibrafogtab, ref cells, ref col, SetProgressiveMessagges(ref ww));
                    AddMainColumn(ref fibrafogtab, ref cells, ref col, SetProgressiveMessagges(ref ww));
                    AddMainColumn(ref fibrafogtab, ref cells, ref col, SetProgressiveMessagges(ref ww), 2);
                    AddMainColumn(ref fibrafogtab, ref cells, ref col, SetProgressiveMessagges(ref ww), 2);
                    AddMainColumn(ref fibrafogtab, ref cells, ref col, SetProgressiveMessagges(ref ww), 3);
                    AddMainColumn(ref fibrafogtab, ref cells, ref col, "E");
                    AddMainColumn(ref fibrafogtab, ref cells, ref col, "fy");
                    AddMainColumn(ref fibrafogtab, ref cells, ref col, "ε");
                    AddMainColumn(ref fibrafogtab, ref cells, ref col, "ρ");
                    // The remaining three headings come from a sequence that restarts at 592.
                    ww = 592;
                    AddMainColumn(ref fibrafogtab, ref cells, ref col, SetProgressiveMessagges(ref ww), 2);
                    AddMainColumn(ref fibrafogtab, ref cells, ref col, SetProgressiveMessagges(ref ww));
                    AddMainColumn(ref fibrafogtab, ref cells, ref col, SetProgressiveMessagges(ref ww), 2);
                    AddColumn(ref fibrafogtab, ref cells, ref col, "", ref units);
                    AddColumn(ref fibrafogtab, ref cells, ref col, "", ref units);
                    AddColumn(ref fibrafogtab, ref cells, ref col, "", ref units);
                    AddColumn(ref fibrafogtab, ref cells, ref col, "Gr_h", ref units, DimensionalFiguresLibrary.dfGrammar, UnitsNm);
                    AddColumn(ref fibrafogtab, ref cells, ref col, "Gr_v", ref units, DimensionalFiguresLibrary.dfGrammar, UnitsNm);
                    AddColumn(ref fibrafogtab, ref cells, ref col, "A_h", ref units, DimensionalFiguresLibrary.dfLen, UnitsNmm);
                    AddColumn(ref fibrafogtab, ref cells, ref col, "A_v", ref units, DimensionalFiguresLibrary.dfLen, UnitsNmm);
                    AddColumn(ref fibrafogtab, ref cells, ref col, "L", ref units, DimensionalFiguresLibrary.dfLen, UnitsNm);
                    AddColumn(ref fibrafogtab, ref cells, ref col, "Ph", ref units, DimensionalFiguresLibrary.dfLen, UnitsNm);
                    AddColumn(ref fibrafogtab, ref cells, ref col, "Pv", ref units, DimensionalFiguresLibrary.dfLen, UnitsNm);
                    AddColumn(ref fibrafogtab, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfTension, UnitsNmm);
                    AddColumn(ref fibrafogtab, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfTension, UnitsNmm);
                    AddColumn(ref fibrafogtab, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfPercent, UnitsNmm);
                    AddColumn(ref fibrafogtab, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfDensity, UnitsNm);
                    AddColumn(ref fibrafogtab, ref cells, ref col, SetProgressiveMessagges(ref ww), ref units);
                    AddColumn(ref fibrafogtab, ref cells, ref col, SetProgressiveMessagges(ref ww), ref units, DimensionalFiguresLibrary.dfLen, UnitsNcm);
                    AddColumn(ref fibrafogtab, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfLen, UnitsNmm);
                    AddColumn(ref fibrafogtab, ref cells, ref col, "Fy_h", ref units, DimensionalFiguresLibrary.dfForcePerLen, UnitsNm);
                    AddColumn(ref fibrafogtab, ref cells, ref col, "Fy_v", ref units, DimensionalFiguresLibrary.dfForcePerLen, UnitsNm);
                    // Only Strip and Drape templates give rows; other reinforcement types in the
                    // same Fibers list are skipped here and reported in later tables.
                    foreach (FibersTemplate fibrafog in _model.Elements.Fibers)
                    {
                        if (fibrafog.ReinforceType == FibersTemplate.ReinforceTypeEnum.Strip || fibrafog.ReinforceType == FibersTemplate.ReinforceTypeEnum.Drape)
                        {
                            SetRow(ref fibrafogtab, ref cells, ref col, fibrafog.Name);
                            FibersTemplate.ReinforceTypeEnum reinforceType = fibrafog.ReinforceType;
                            // The first switch writes the type label: 597 for Drape, 598 for
                            // Strip. Since the filter above admits only these two types, its
                            // default branch is not reached.
                            switch (reinforceType)
                            {
                                case FibersTemplate.ReinforceTypeEnum.Drape:
                                    SetRow(ref fibrafogtab, ref cells, ref col, SetProgressiveMessagges(597));
                                    break;
                                case FibersTemplate.ReinforceTypeEnum.Strip:
                                    SetRow(ref fibrafogtab, ref cells, ref col, SetProgressiveMessagges(598));
                                    break;
                                default:
                                    SetRow(ref fibrafogtab, ref cells, ref col, SetProgressiveMessagges(599));
                                    break;
                            }
                            // The second switch decides how the rest of the row is filled: Drape
                            // writes all its cells and continues to the next template, Strip
                            // breaks out to the shared code below, and default continues.
                            reinforceType = fibrafog.ReinforceType;
                            switch (reinforceType )
                            {
                                case FibersTemplate.ReinforceTypeEnum.Drape:
                                    SetRow(ref fibrafogtab, ref cells, ref col, fibrafog.MaterialName(fibrafog.FiberType));
                                    SetRow(ref fibrafogtab, ref cells, ref col, fibrafog.grm_h, 1, 1, 2);
                                    SetRow(ref fibrafogtab, ref cells, ref col, fibrafog.grm_v, 1, 1, 2);
                                    SetRow(ref fibrafogtab, ref cells, ref col, fibrafog.A_h, 1, 1, 2);
                                    SetRow(ref fibrafogtab, ref cells, ref col, fibrafog.A_v, 1, 1, 2);
                                    SetRow(ref fibrafogtab, ref cells, ref col, "-");
                                    SetRow(ref fibrafogtab, ref cells, ref col, "-");
                                    SetRow(ref fibrafogtab, ref cells, ref col, "-");
                                    SetRow(ref fibrafogtab, ref cells, ref col, fibrafog.E, 1, 1, 2);
                                    SetRow(ref fibrafogtab, ref cells, ref col, fibrafog.sigma, 1, 1, 2);
                                    // Epsilon is divided by 100 before it is written; for example
                                    // a stored 1.5 becomes 0.015.
                                    SetRow(ref fibrafogtab, ref cells, ref col, fibrafog.epsilon / 100f, 1, 1, 2);
                                    SetRow(ref fibrafogtab, ref cells, ref col, fibrafog.rho, 1, 1, 2);
                                    // Present anchors show message 600 and the anchor length;
                                    // Calculated and NotMade show their label (601 or 602) and
                                    // "-".
                                    switch (fibrafog.AnchorType)
                                    {
                                        case FibersTemplate.AnchorTypeEnum.Present:
                                            SetRow(ref fibrafogtab, ref cells, ref col, SetProgressiveMessagges(600));
                                            SetRow(ref fibrafogtab, ref cells, ref col, fibrafog.AnchorLen, 1, 1, 2);
                                            break;
                                        case FibersTemplate.AnchorTypeEnum.Calculated:
                                            SetRow(ref fibrafogtab, ref cells, ref col, SetProgressiveMessagges(601));
                                            SetRow(ref fibrafogtab, ref cells, ref col, "-");
                                            break;
                                        case FibersTemplate.AnchorTypeEnum.NotMade:
                                            SetRow(ref fibrafogtab, ref cells, ref col, SetProgressiveMessagges(602));
                                            SetRow(ref fibrafogtab, ref cells, ref col, "-");
                                            break;
                                    }
                                    SetRow(ref fibrafogtab, ref cells, ref col, fibrafog.intervent_th, 1, 1, 2);
                                    SetRow(ref fibrafogtab, ref cells, ref col, fibrafog.fy_h, 1, 1, 2);
                                    SetRow(ref fibrafogtab, ref cells, ref col, fibrafog.fy_v, 1, 1, 2);
                                    // continue ends this template's row here, so the strip code
                                    // after the switch runs only for Strip templates.
                                    continue;
                                case FibersTemplate.ReinforceTypeEnum.Strip:
                                    break;
                                default:
                                    continue;
                            }
                            // Strip templates read the _strip fields and the material from
                            // FiberType_strip instead of FiberType.
                            SetRow(ref fibrafogtab, ref cells, ref col, fibrafog.MaterialName(fibrafog.FiberType_strip));
                            SetRow(ref fibrafogtab, ref cells, ref col, fibrafog.grm_strip, 1, 1, 2);
                            SetRow(ref fibrafogtab, ref cells, ref col, fibrafog.grm_strip, 1, 1, 2);
                            // The strip values are divided by the step in each direction; for
                            // example A_strip 50 and step_h 500 give 0.1 in the horizontal column.
                            SetRow(ref fibrafogtab, ref cells, ref col, fibrafog.A_strip / fibrafog.step_h, 1, 1, 2);
                            SetRow(ref fibrafogtab, ref cells, ref col, fibrafog.A_strip / fibrafog.step_v, 1, 1, 2);
                            SetRow(ref fibrafogtab, ref cells, ref col, fibrafog.L, 1, 1, 2);
                            SetRow(ref fibrafogtab, ref cells, ref col, fibrafog.step_h, 1, 1, 2);
                            SetRow(ref fibrafogtab, ref cells, ref col, fibrafog.step_v, 1, 1, 2);
                            SetRow(ref fibrafogtab, ref cells, ref col, fibrafog.E_strip, 1, 1, 2);
                            SetRow(ref fibrafogtab, ref cells, ref col, fibrafog.sigma_strip, 1, 1, 2);
                            SetRow(ref fibrafogtab, ref cells, ref col, fibrafog.epsilon_strip / 100f, 1, 1, 2);
                            SetRow(ref fibrafogtab, ref cells, ref col, fibrafog.rho_strip, 1, 1, 2);
                            // For Strip templates, NotMade writes two "-" cells with no label,
                            // unlike the Drape case.
                            switch (fibrafog.AnchorType_strip)
                            {
                                case FibersTemplate.AnchorTypeEnum.Present:
                                    SetRow(ref fibrafogtab, ref cells, ref col, SetProgressiveMessagges(603));
                                    SetRow(ref fibrafogtab, ref cells, ref col, fibrafog.AnchorLen_strip, 1, 1, 2);
                                    break;
                                case FibersTemplate.AnchorTypeEnum.Calculated:
                                    SetRow(ref fibrafogtab, ref cells, ref col, SetProgressiveMessagges(604));
                                    SetRow(ref fibrafogtab, ref cells, ref col, "-");
                                    break;
                                case FibersTemplate.AnchorTypeEnum.NotMade:
                                    SetRow(ref fibrafogtab, ref cells, ref col, "-");
                                    SetRow(ref fibrafogtab, ref cells, ref col, "-");
                                    break;
                            }
                            SetRow(ref fibrafogtab, ref cells, ref col, fibrafog.intervent_th_strip, 1, 1, 2);
                            // The strip strength is also divided by the horizontal and vertical
                            // steps, filling the last two columns.
                            SetRow(ref fibrafogtab, ref cells, ref col, fibrafog.fy_strip / fibrafog.step_h, 1, 1, 2);
                            SetRow(ref fibrafogtab, ref cells, ref col, fibrafog.fy_strip / fibrafog.step_v, 1, 1, 2);
                        }
                    }
                    if (fibrafogtab!=null)
                    {
                        // The title uses id 583. The legend starts from 555 with three group
                        // headings passed true, and the final entries restart from 574.
                        fibrafogtab.text = SetProgressiveMessagges(583);
                        ww = 555;
                        SetLegend(ref fibrafogtab, rient(2) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref fibrafogtab, rient(2) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref fibrafogtab, rient(2) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref fibrafogtab, rient(2) + SetProgressiveMessagges(ref ww), null, true);
                        SetLegend(ref fibrafogtab, rient(4) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref fibrafogtab, rient(4) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref fibrafogtab, rient(2) + SetProgressiveMessagges(ref ww), null, true);
                        SetLegend(ref fibrafogtab, rient(4) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref fibrafogtab, rient(4) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref fibrafogtab, rient(2) + SetProgressiveMessagges(ref ww), null, true);
                        SetLegend(ref fibrafogtab, rient(4) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref fibrafogtab, rient(4) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref fibrafogtab, rient(4) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref fibrafogtab, rient(2) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref fibrafogtab, rient(2) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref fibrafogtab, rient(2) + "ε" + SetProgressiveMessagges(ref ww));
                        SetLegend(ref fibrafogtab, rient(2) + "ρ" + SetProgressiveMessagges(ref ww));
                        ww = 574;
                        SetLegend(ref fibrafogtab, rient(2) + SetProgressiveMessagges(ref ww), null, true);
                        SetLegend(ref fibrafogtab, rient(4) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref fibrafogtab, rient(4) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref fibrafogtab, rient(2) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref fibrafogtab, rient(2) + SetProgressiveMessagges(ref ww), null, true);
                        SetLegend(ref fibrafogtab, rient(4) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref fibrafogtab, rient(4) + SetProgressiveMessagges(ref ww));
                    }
                    yield return fibrafogtab;
                }
                // The first DalteRen table is built only when it is selected and DalterenCount is
                // positive, and it reads the Fibers list again.
                if (tableselected.Contains(ReportTableEnum.DalteRenTemplate) && DalterenCount > 0)
                {
                    // Seventeen leaf columns: three single headings and four groups spanning 4, 5,
                    // 3 and 2 sub-columns (1 + 1 + 1 + 4 + 5 + 3 + 2 = 17).
                    Table fibrarettatab = InitArray(ref units, ref cells, 17);
                    AddMainColumn(ref fibrarettatab, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab53"));
                    AddMainColumn(ref fibrarettatab, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab54"));
                    AddMainColumn(ref fibrarettatab, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab55"));
                    AddMainColumn(ref fibrarettatab, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab56"), 4);
                    AddMainColumn(ref fibrarettatab, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab57"), 5);
                    AddMainColumn(ref fibrarettatab, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab58"), 3);
                    AddMainColumn(ref fibrarettatab, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab59"), 2);
                    AddColumn(ref fibrarettatab, ref cells, ref col, "", ref units);
                    AddColumn(ref fibrarettatab, ref cells, ref col, "", ref units);
                    AddColumn(ref fibrarettatab, ref cells, ref col, "", ref units);
                    // All labels in this table come from the dictionary, with force,
                    // force-per-surface and length units on the value columns.
                    AddColumn(ref fibrarettatab, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab60"), ref units);
                    AddColumn(ref fibrarettatab, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab61"), ref units, DimensionalFiguresLibrary.dfLen, UnitsNcm);
                    AddColumn(ref fibrarettatab, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab62"), ref units, DimensionalFiguresLibrary.dfForce, UnitsNcm);
                    AddColumn(ref fibrarettatab, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab63"), ref units, DimensionalFiguresLibrary.dfForce, UnitsNcm);
                    AddColumn(ref fibrarettatab, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab64"), ref units);
                    AddColumn(ref fibrarettatab, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab65"), ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsNmm);
                    AddColumn(ref fibrarettatab, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab66"), ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsNmm);
                    AddColumn(ref fibrarettatab, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab67"), ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsNmm);
                    AddColumn(ref fibrarettatab, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab68"), ref units, DimensionalFiguresLibrary.dfLen, UnitsNcm);
                    AddColumn(ref fibrarettatab, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab69"), ref units);
                    AddColumn(ref fibrarettatab, ref cells, ref col, "φ" + lang3dm.Language.GetFromDictionary("frmTab", "InputTab70"), ref units, DimensionalFiguresLibrary.dfLen, UnitsNmm);
                    AddColumn(ref fibrarettatab, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab71"), ref units, DimensionalFiguresLibrary.dfLen, UnitsNcm);
                    AddColumn(ref fibrarettatab, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab72"), ref units);
                    AddColumn(ref fibrarettatab, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab73"), ref units);
                    // Only Strip templates give rows, and each row has seventeen cells: three
                    // labels, nine mesh and mortar cells, three trefoli cells and two connector
                    // cells.
                    foreach (FibersTemplate fibrarettafog in _model.Elements.Fibers)
                    {
                        if (fibrarettafog.ReinforceType == FibersTemplate.ReinforceTypeEnum.Strip)
                        {
                            SetRow(ref fibrarettatab, ref cells, ref col, fibrarettafog.Name);
                            SetRow(ref fibrarettatab, ref cells, ref col, fibrarettafog.FBNET_GetTipoIntervento());
                            SetRow(ref fibrarettatab, ref cells, ref col, fibrarettafog.FBNET_GetTipoSemplificato());
                            // For every intervention type except TrefoliAncoraggiDistribuiti the
                            // nine mesh and mortar values are written; that type gets nine "-"
                            // cells instead.
                            if (fibrarettafog.TipoDiIntervento != FibersTemplate.FBNET_TIPO_DI_INTERVENTO.TrefoliAncoraggiDistribuiti)
                            {
                                SetRow(ref fibrarettatab, ref cells, ref col, fibrarettafog.FBNET_Maglia_Name);
                                SetRow(ref fibrarettatab, ref cells, ref col, fibrarettafog.FBNET_Maglia_Pr, 1, 1, 2);
                                SetRow(ref fibrarettatab, ref cells, ref col, fibrarettafog.FBNET_Maglia_Fr, 1, 1, 2);
                                SetRow(ref fibrarettatab, ref cells, ref col, fibrarettafog.FBNET_Maglia_EAr, 1, 1, 2);
                                SetRow(ref fibrarettatab, ref cells, ref col, fibrarettafog.FBNET_Malta_Name);
                                SetRow(ref fibrarettatab, ref cells, ref col, fibrarettafog.FBNET_Malta_fcint, 1, 1, 2);
                                SetRow(ref fibrarettatab, ref cells, ref col, fibrarettafog.FBNET_Malta_ftint, 1, 1, 2);
                                SetRow(ref fibrarettatab, ref cells, ref col, fibrarettafog.FBNET_Malta_Eint, 1, 1, 2);
                                SetRow(ref fibrarettatab, ref cells, ref col, fibrarettafog.FBNET_Malta_tint, 1, 1, 2);
                            }
                            else
                            {
                                SetRow(ref fibrarettatab, ref cells, ref col, "-");
                                SetRow(ref fibrarettatab, ref cells, ref col, "-");
                                SetRow(ref fibrarettatab, ref cells, ref col, "-");
                                SetRow(ref fibrarettatab, ref cells, ref col, "-");
                                SetRow(ref fibrarettatab, ref cells, ref col, "-");
                                SetRow(ref fibrarettatab, ref cells, ref col, "-");
                                SetRow(ref fibrarettatab, ref cells, ref col, "-");
                                SetRow(ref fibrarettatab, ref cells, ref col, "-");
                                SetRow(ref fibrarettatab, ref cells, ref col, "-");
                            }
                            // Trefoli values are written for TrefoliAncoraggiDistribuiti or
                            // TrefoliAncoraggiRidotti. The single | evaluates both comparisons,
                            // giving the same result as || for these two enum tests.
                            if (fibrarettafog.TipoDiIntervento == FibersTemplate.FBNET_TIPO_DI_INTERVENTO.TrefoliAncoraggiDistribuiti |
                                fibrarettafog.TipoDiIntervento == FibersTemplate.FBNET_TIPO_DI_INTERVENTO.TrefoliAncoraggiRidotti)
                            {
                                SetRow(ref fibrarettatab, ref cells, ref col, fibrarettafog.FBNET_Trefoli_ntref);
                                SetRow(ref fibrarettatab, ref cells, ref col, fibrarettafog.FBNET_Trefoli_fitref, 1, 1, 2);
                                SetRow(ref fibrarettatab, ref cells, ref col, fibrarettafog.FBNET_Trefoli_ptref, 1, 1, 2);
                            }
                            else
                            {
                                SetRow(ref fibrarettatab, ref cells, ref col, "-");
                                SetRow(ref fibrarettatab, ref cells, ref col, "-");
                                SetRow(ref fibrarettatab, ref cells, ref col, "-");
                            }
                            // The connector type and count are written for every Strip template.
                            SetRow(ref fibrarettatab, ref cells, ref col, fibrarettafog.FBNET_GetTipoConnettori());
                            SetRow(ref fibrarettatab, ref cells, ref col, fibrarettafog.FBNET_Connettori_nconn, 1, 1, 2);
                        }
                    }
                    if (fibrarettatab!=null)
                    {
                        // The title and legend come from the dictionary, with four group headings
                        // passed true, each followed by its rient(4) entries.
                        fibrarettatab.text = lang3dm.Language.GetFromDictionary("frmTab", "InputTab74");
                        SetLegend(ref fibrarettatab, rient(2) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab75"));
                        SetLegend(ref fibrarettatab, rient(2) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab76"));
                        SetLegend(ref fibrarettatab, rient(4) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab77"));
                        SetLegend(ref fibrarettatab, rient(4) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab78"));
                        SetLegend(ref fibrarettatab, rient(4) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab79"));
                        SetLegend(ref fibrarettatab, rient(4) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab80"));
                        SetLegend(ref fibrarettatab, rient(2) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab81"));
                        SetLegend(ref fibrarettatab, rient(2) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab82"), null, true);
                        SetLegend(ref fibrarettatab, rient(4) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab83"));
                        SetLegend(ref fibrarettatab, rient(4) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab84"));
                        SetLegend(ref fibrarettatab, rient(4) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab85"));
                        SetLegend(ref fibrarettatab, rient(4) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab86"));
                        SetLegend(ref fibrarettatab, rient(2) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab87"), null, true);
                        SetLegend(ref fibrarettatab, rient(4) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab88"));
                        SetLegend(ref fibrarettatab, rient(4) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab89"));
                        SetLegend(ref fibrarettatab, rient(4) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab90"));
                        SetLegend(ref fibrarettatab, rient(4) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab91"));
                        SetLegend(ref fibrarettatab, rient(4) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab92"));
                        SetLegend(ref fibrarettatab, rient(2) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab93"), null, true);
                        SetLegend(ref fibrarettatab, rient(4) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab94"));
                        SetLegend(ref fibrarettatab, rient(4) + "φ" + lang3dm.Language.GetFromDictionary("frmTab", "InputTab95"));
                        SetLegend(ref fibrarettatab, rient(4) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab96"));
                        SetLegend(ref fibrarettatab, rient(2) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab97"), null, true);
                        SetLegend(ref fibrarettatab, rient(4) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab98"));
                        SetLegend(ref fibrarettatab, rient(4) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab99"));
                    }
                    yield return fibrarettatab;
                }
                // The advanced DalteRen table uses the same DalterenCount gate as the table above
                // but has its own selection flag, so either can appear without the other.
                if (tableselected.Contains(ReportTableEnum.DalteRenTemplateAdv) && DalterenCount > 0)
                {
                    // Seven leaf columns: one name heading and two headings each spanning three
                    // sub-columns.
                    Table fibrarettatab2 = InitArray(ref units, ref cells, 7);
                    AddMainColumn(ref fibrarettatab2, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab100"));
                    AddMainColumn(ref fibrarettatab2, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab101"), 3);
                    AddMainColumn(ref fibrarettatab2, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab102"), 3);
                    AddColumn(ref fibrarettatab2, ref cells, ref col, "", ref units);
                    AddColumn(ref fibrarettatab2, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab103"), ref units, DimensionalFiguresLibrary.dfPercent, UnitsNm);
                    AddColumn(ref fibrarettatab2, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab104"), ref units, DimensionalFiguresLibrary.dfPercent, UnitsNm);
                    AddColumn(ref fibrarettatab2, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab105"), ref units, DimensionalFiguresLibrary.dfPercent, UnitsNm);
                    AddColumn(ref fibrarettatab2, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab106"), ref units);
                    AddColumn(ref fibrarettatab2, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab107"), ref units);
                    AddColumn(ref fibrarettatab2, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab108"), ref units);
                    // Only Strip templates give rows; each writes its name and six cells, one per
                    // IsLimited flag, with "-" when the flag is not set.
                    foreach (FibersTemplate fibrarettafog2 in _model.Elements.Fibers)
                    {
                        if (fibrarettafog2.ReinforceType == FibersTemplate.ReinforceTypeEnum.Strip)
                        {
                            SetRow(ref fibrarettatab2, ref cells, ref col, fibrarettafog2.Name);
                            if (fibrarettafog2.IsLimited_tau0)
                            {
                                // The three limit values are divided by 100 before writing; for
                                // example a stored 25 becomes 0.25.
                                SetRow(ref fibrarettatab2, ref cells, ref col, fibrarettafog2.Limited_tau0 / 100f, 1, 1, 2);
                            }
                            else
                            {
                                SetRow(ref fibrarettatab2, ref cells, ref col, "-");
                            }
                            if (fibrarettafog2.IsLimited_fm)
                            {
                                SetRow(ref fibrarettatab2, ref cells, ref col, fibrarettafog2.Limited_fm / 100f, 1, 1, 2);
                            }
                            else
                            {
                                SetRow(ref fibrarettatab2, ref cells, ref col, "-");
                            }
                            if (fibrarettafog2.IsLimited_fmt)
                            {
                                SetRow(ref fibrarettatab2, ref cells, ref col, fibrarettafog2.Limited_fmt / 100f, 1, 1, 2);
                            }
                            else
                            {
                                SetRow(ref fibrarettatab2, ref cells, ref col, "-");
                            }
                            if (fibrarettafog2.IsLimited_Ductility)
                            {
                                // The ductility value passes 3 as its last argument while the
                                // other values here pass 2.
                                SetRow(ref fibrarettatab2, ref cells, ref col, fibrarettafog2.FBNET_Ductility, 1, 1, 3);
                            }
                            else
                            {
                                SetRow(ref fibrarettatab2, ref cells, ref col, "-");
                            }
                            if (fibrarettafog2.IsLimited_DuctilityCompression)
                            {
                                SetRow(ref fibrarettatab2, ref cells, ref col, fibrarettafog2.FBNET_DuctilityCompression, 1, 1, 2);
                            }
                            else
                            {
                                SetRow(ref fibrarettatab2, ref cells, ref col, "-");
                            }
                            if (fibrarettafog2.IsLimited_DuctilityTraction)
                            {
                                SetRow(ref fibrarettatab2, ref cells, ref col, fibrarettafog2.FBNET_DuctilityTraction, 1, 1, 2);
                            }
                            else
                            {
                                SetRow(ref fibrarettatab2, ref cells, ref col, "-");
                            }
                        }
                    }
                    if (fibrarettatab2!=null)
                    {
                        fibrarettatab2.text = lang3dm.Language.GetFromDictionary("frmTab", "InputTab109");
                        SetLegend(ref fibrarettatab2, rient(2) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab110"));
                        SetLegend(ref fibrarettatab2, rient(2) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab111"), null, true);
                        SetLegend(ref fibrarettatab2, rient(4) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab112"));
                        SetLegend(ref fibrarettatab2, rient(4) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab113"));
                        SetLegend(ref fibrarettatab2, rient(4) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab114"));
                        SetLegend(ref fibrarettatab2, rient(2) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab115"), null, true);
                        SetLegend(ref fibrarettatab2, rient(4) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab116"));
                        SetLegend(ref fibrarettatab2, rient(4) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab117"));
                        SetLegend(ref fibrarettatab2, rient(4) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab118"));
                    }
                    yield return fibrarettatab2;
                }
                // Reinforced masonry rows come from Fibers templates of type MuraturaArmata; the
                // gate uses ReinforcedmasonryCount.
                if (tableselected.Contains(ReportTableEnum.ReinforcedMasonryTemplate) && ReinforcedmasonryCount > 0)
                {
                    // Seven leaf columns: two single headings, a group of two vertical bar columns
                    // and a group of three horizontal bar columns.
                    Table muriturrinftab = InitArray(ref units, ref cells, 7);
                    AddMainColumn(ref muriturrinftab, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab119"));
                    AddMainColumn(ref muriturrinftab, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab120"));
                    AddMainColumn(ref muriturrinftab, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab121"), 2);
                    AddMainColumn(ref muriturrinftab, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab122"), 3);
                    AddColumn(ref muriturrinftab, ref cells, ref col, "", ref units);
                    AddColumn(ref muriturrinftab, ref cells, ref col, "", ref units);
                    AddColumn(ref muriturrinftab, ref cells, ref col, "i" + Sub("v"), ref units, DimensionalFiguresLibrary.dfLen, UnitsNcm);
                    AddColumn(ref muriturrinftab, ref cells, ref col, "φ" + Sub("v"), ref units, DimensionalFiguresLibrary.dfLen, UnitsNmm);
                    AddColumn(ref muriturrinftab, ref cells, ref col, "i" + Sub("o"), ref units, DimensionalFiguresLibrary.dfLen, UnitsNcm);
                    AddColumn(ref muriturrinftab, ref cells, ref col, "φ" + Sub("o"), ref units, DimensionalFiguresLibrary.dfLen, UnitsNmm);
                    AddColumn(ref muriturrinftab, ref cells, ref col, "n" + Sub("o"), ref units);
                    // Each MuraturaArmata template writes seven cells in header order with no
                    // branching.
                    foreach (FibersTemplate muriturrinf in _model.Elements.Fibers)
                    {
                        if (muriturrinf.ReinforceType == FibersTemplate.ReinforceTypeEnum.MuraturaArmata)
                        {
                            SetRow(ref muriturrinftab, ref cells, ref col, muriturrinf.Name);
                            SetRow(ref muriturrinftab, ref cells, ref col, muriturrinf.MaterialeArmatura.Name);
                            SetRow(ref muriturrinftab, ref cells, ref col, muriturrinf.InterasseArmaturaVert, 1, 1, 2);
                            SetRow(ref muriturrinftab, ref cells, ref col, muriturrinf.DiamArmaturaVert, 1, 1, 2);
                            SetRow(ref muriturrinftab, ref cells, ref col, muriturrinf.InterasseArmaturaOr, 1, 1, 2);
                            SetRow(ref muriturrinftab, ref cells, ref col, muriturrinf.DiamArmaturaOr, 1, 1, 2);
                            SetRow(ref muriturrinftab, ref cells, ref col, muriturrinf.NumFileArmaturaOr);
                        }
                    }
                    if (muriturrinftab!=null)
                    {
                        // Legend headings for the two bar groups are passed true and followed by
                        // their rient(4) entries.
                        muriturrinftab.text = lang3dm.Language.GetFromDictionary("frmTab", "InputTab123");
                        SetLegend(ref muriturrinftab, rient(2) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab124"));
                        SetLegend(ref muriturrinftab, rient(2) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab125"));
                        SetLegend(ref muriturrinftab, rient(2) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab126"), null, true);
                        SetLegend(ref muriturrinftab, rient(4) + "i" + Sub("v") + lang3dm.Language.GetFromDictionary("frmTab", "InputTab127"));
                        SetLegend(ref muriturrinftab, rient(4) + "φ" + Sub("v") + lang3dm.Language.GetFromDictionary("frmTab", "InputTab128"));
                        SetLegend(ref muriturrinftab, rient(2) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab129"), null, true);
                        SetLegend(ref muriturrinftab, rient(4) + "i" + Sub("o") + lang3dm.Language.GetFromDictionary("frmTab", "InputTab130"));
                        SetLegend(ref muriturrinftab, rient(4) + "φ" + Sub("o") + lang3dm.Language.GetFromDictionary("frmTab", "InputTab131"));
                        SetLegend(ref muriturrinftab, rient(4) + "n" + Sub("o") + lang3dm.Language.GetFromDictionary("frmTab", "InputTab132"));
                    }
                    yield return muriturrinftab;
                }
                // Armox rows come from Fibers templates of type Armox; the gate uses ArmoxCount.
                if (tableselected.Contains(ReportTableEnum.ArmoxTemplate) && ArmoxCount > 0)
                {
                    // Ten leaf columns: two single headings, a group of five and a group of three.
                    Table armoxtab = InitArray(ref units, ref cells, 10);
                    AddMainColumn(ref armoxtab, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab133"));
                    AddMainColumn(ref armoxtab, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab134"));
                    AddMainColumn(ref armoxtab, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab135"), 5);
                    AddMainColumn(ref armoxtab, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab136"), 3);
                    AddColumn(ref armoxtab, ref cells, ref col, "", ref units);
                    AddColumn(ref armoxtab, ref cells, ref col, "", ref units);
                    AddColumn(ref armoxtab, ref cells, ref col, "f" + Sub(lang3dm.Language.GetFromDictionary("frmTab", "InputTab137")), ref units, DimensionalFiguresLibrary.dfForcePerSurface,
                             UnitsNmm);
                    AddColumn(ref armoxtab, ref cells, ref col, "f" + Sub(lang3dm.Language.GetFromDictionary("frmTab", "InputTab138")), ref units, DimensionalFiguresLibrary.dfForcePerSurface,
                             UnitsNmm);
                    AddColumn(ref armoxtab, ref cells, ref col, "E", ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsNmm);
                    AddColumn(ref armoxtab, ref cells, ref col, "t" + Sub(lang3dm.Language.GetFromDictionary("frmTab", "InputTab139")), ref units, DimensionalFiguresLibrary.dfLen, UnitsNmm);
                    // This sub-column uses force per volume with UnitsKNm, and the count
                    // sub-column passes dfPure with UnitsNmm.
                    AddColumn(ref armoxtab, ref cells, ref col, "γ", ref units, DimensionalFiguresLibrary.dfForcePerVolume, UnitsKNm);
                    AddColumn(ref armoxtab, ref cells, ref col, "n" + Sub(lang3dm.Language.GetFromDictionary("frmTab", "InputTab140")), ref units, DimensionalFiguresLibrary.dfPure, UnitsNmm);
                    AddColumn(ref armoxtab, ref cells, ref col, "φ" + Sub(lang3dm.Language.GetFromDictionary("frmTab", "InputTab141")), ref units, DimensionalFiguresLibrary.dfLen, UnitsNmm);
                    AddColumn(ref armoxtab, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab142"), ref units);
                    // Each Armox template writes ten cells in header order; the type cell holds
                    // the enum name returned by ToString.
                    foreach (FibersTemplate armox in _model.Elements.Fibers)
                    {
                        if (armox.ReinforceType == FibersTemplate.ReinforceTypeEnum.Armox)
                        {
                            SetRow(ref armoxtab, ref cells, ref col, armox.Name);
                            SetRow(ref armoxtab, ref cells, ref col, armox.TipoArmox.ToString());
                            SetRow(ref armoxtab, ref cells, ref col, armox.ARM_fcd, 1, 1, 2);
                            SetRow(ref armoxtab, ref cells, ref col, armox.ARM_ftd, 1, 1, 2);
                            SetRow(ref armoxtab, ref cells, ref col, armox.ARM_E, 1, 1, 2);
                            SetRow(ref armoxtab, ref cells, ref col, armox.ARM_tint, 1, 1, 2);
                            SetRow(ref armoxtab, ref cells, ref col, armox.ARM_w, 1, 1, 2);
                            SetRow(ref armoxtab, ref cells, ref col, armox.ARM_nbr);
                            SetRow(ref armoxtab, ref cells, ref col, armox.ARM_phi, 1, 1, 2);
                            SetRow(ref armoxtab, ref cells, ref col, armox.ARM_BarMaterial.Name);
                        }
                    }
                    if (armoxtab!=null)
                    {
                        // The title and legend come from the dictionary, with the two group
                        // headings passed true.
                        armoxtab.text = lang3dm.Language.GetFromDictionary("frmTab", "InputTab143");
                        SetLegend(ref armoxtab, rient(2) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab144"));
                        SetLegend(ref armoxtab, rient(2) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab145"));
                        SetLegend(ref armoxtab, rient(2) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab146"), null, true);
                        SetLegend(ref armoxtab, rient(4) + "f" + Sub(lang3dm.Language.GetFromDictionary("frmTab", "InputTab147")) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab148"));
                        SetLegend(ref armoxtab, rient(4) + "f" + Sub(lang3dm.Language.GetFromDictionary("frmTab", "InputTab149")) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab150"));
                        SetLegend(ref armoxtab, rient(4) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab151"));
                        SetLegend(ref armoxtab, rient(4) + "t" + Sub(lang3dm.Language.GetFromDictionary("frmTab", "InputTab152")) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab153"));
                        SetLegend(ref armoxtab, rient(4) + "γ" + lang3dm.Language.GetFromDictionary("frmTab", "InputTab154"));
                        SetLegend(ref armoxtab, rient(2) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab155"), null, true);
                        SetLegend(ref armoxtab, rient(4) + "n" + Sub(lang3dm.Language.GetFromDictionary("frmTab", "InputTab156")) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab157"));
                        SetLegend(ref armoxtab, rient(4) + "φ" + Sub(lang3dm.Language.GetFromDictionary("frmTab", "InputTab158")) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab159"));
                        SetLegend(ref armoxtab, rient(4) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab160"));
                    }
                    yield return armoxtab;
                }
                // Reinforcement node templates yield one table and, when any of them has
                // FiocchiSettings, a second one right after it.
                if (tableselected.Contains(ReportTableEnum.ReinfNodiToCheckTemplate) && ReinforcementNodeCount > 0)
                {
                    // hasFiocchi starts false and is set while the first table is filled; it
                    // decides whether the second table is built.
                    bool hasFiocchi = false;
                    // Eleven leaf columns, all single headings built from symbols, Sub subscripts
                    // and dictionary text.
                    Table tabpano = InitArray(ref units, ref cells, 11);
                    AddMainColumn(ref tabpano, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab161"));
                    AddMainColumn(ref tabpano, ref cells, ref col, "E" + Sub("f"));
                    AddMainColumn(ref tabpano, ref cells, ref col, "f" + Sub(lang3dm.Language.GetFromDictionary("frmTab", "InputTab162")));
                    AddMainColumn(ref tabpano, ref cells, ref col, "ε" + Sub(lang3dm.Language.GetFromDictionary("frmTab", "InputTab163")));
                    AddMainColumn(ref tabpano, ref cells, ref col, "t" + Sub("f"));
                    AddMainColumn(ref tabpano, ref cells, ref col, "η" + Sub("a"));
                    AddMainColumn(ref tabpano, ref cells, ref col, "γ" + Sub("f"));
                    AddMainColumn(ref tabpano, ref cells, ref col, "n" + Sub("s"));
                    AddMainColumn(ref tabpano, ref cells, ref col, "n" + Sub("l"));
                    AddMainColumn(ref tabpano, ref cells, ref col, "β");
                    AddMainColumn(ref tabpano, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab164"));
                    AddColumn(ref tabpano, ref cells, ref col, "", ref units);
                    AddColumn(ref tabpano, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsNmm);
                    AddColumn(ref tabpano, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsNmm);
                    AddColumn(ref tabpano, ref cells, ref col, "", ref units);
                    AddColumn(ref tabpano, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfLen, UnitsNmm);
                    AddColumn(ref tabpano, ref cells, ref col, "", ref units);
                    AddColumn(ref tabpano, ref cells, ref col, "", ref units);
                    AddColumn(ref tabpano, ref cells, ref col, "", ref units);
                    AddColumn(ref tabpano, ref cells, ref col, "", ref units);
                    AddColumn(ref tabpano, ref cells, ref col, "", ref units);
                    AddColumn(ref tabpano, ref cells, ref col, "", ref units);
                    // Each node template writes eleven cells in header order.
                    foreach (ReinforcementNodeTemplate reinforcementNodeTemplate in _model.Elements.ReinforcementNodeTemplates)
                    {
                        SetRow(ref tabpano, ref cells, ref col, reinforcementNodeTemplate.Name);
                        SetRow(ref tabpano, ref cells, ref col, reinforcementNodeTemplate.Ef, 1, 1, 2);
                        SetRow(ref tabpano, ref cells, ref col, reinforcementNodeTemplate.f_fk, 1, 1, 2);
                        SetRow(ref tabpano, ref cells, ref col, reinforcementNodeTemplate.eps_fk, 1, 1, 3);
                        SetRow(ref tabpano, ref cells, ref col, reinforcementNodeTemplate.tf, 1, 1, 2);
                        SetRow(ref tabpano, ref cells, ref col, reinforcementNodeTemplate.eta_a, 1, 1, 2);
                        SetRow(ref tabpano, ref cells, ref col, reinforcementNodeTemplate.gamma_f, 1, 1, 2);
                        SetRow(ref tabpano, ref cells, ref col, reinforcementNodeTemplate.ns);
                        SetRow(ref tabpano, ref cells, ref col, reinforcementNodeTemplate.nl);
                        SetRow(ref tabpano, ref cells, ref col, reinforcementNodeTemplate.GetFiberAngle());
                        // The last column shows "A" when FiocchiSettings is present and "NA" when
                        // it is null.
                        SetRow(ref tabpano, ref cells, ref col, reinforcementNodeTemplate.FiocchiSettings != null ? "A" : "NA");
                        // The non-short-circuit | keeps hasFiocchi true once any template has
                        // settings; for example with three templates where only the second has
                        // them, it ends true.
                        hasFiocchi = ((reinforcementNodeTemplate.FiocchiSettings != null) | hasFiocchi);
                    }
                    if (tabpano!=null)
                    {
                        // The title and legend come from the dictionary, one rient(2) entry per
                        // column plus a few extra lines.
                        tabpano.text = lang3dm.Language.GetFromDictionary("frmTab", "InputTab165");
                        SetLegend(ref tabpano, rient(2) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab166"));
                        SetLegend(ref tabpano, rient(2) + "E" + Sub("f") + lang3dm.Language.GetFromDictionary("frmTab", "InputTab167"));
                        SetLegend(ref tabpano, rient(2) + "f" + Sub(lang3dm.Language.GetFromDictionary("frmTab", "InputTab168")) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab169"));
                        SetLegend(ref tabpano, rient(2) + "ε" + Sub(lang3dm.Language.GetFromDictionary("frmTab", "InputTab170")) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab171"));
                        SetLegend(ref tabpano, rient(2) + "t" + Sub("f") + lang3dm.Language.GetFromDictionary("frmTab", "InputTab172"));
                        SetLegend(ref tabpano, rient(2) + "η" + Sub("a") + lang3dm.Language.GetFromDictionary("frmTab", "InputTab173"));
                        SetLegend(ref tabpano, rient(2) + "γ" + Sub("f") + lang3dm.Language.GetFromDictionary("frmTab", "InputTab174"));
                        SetLegend(ref tabpano, rient(2) + "n" + Sub("s") + lang3dm.Language.GetFromDictionary("frmTab", "InputTab175"));
                        SetLegend(ref tabpano, rient(2) + "n" + Sub("l") + lang3dm.Language.GetFromDictionary("frmTab", "InputTab176"));
                        SetLegend(ref tabpano, rient(2) + "n" + Sub(lang3dm.Language.GetFromDictionary("frmTab", "InputTab177")) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab178"));
                        SetLegend(ref tabpano, rient(2) + "β" + lang3dm.Language.GetFromDictionary("frmTab", "InputTab179"));
                        SetLegend(ref tabpano, rient(2) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab180"));
                    }
                    // The second table is built only after the consumer asks for the next item, so
                    // a consumer that stops after this table never builds it.
                    yield return tabpano;
                    if (hasFiocchi)
                    {
                        // Fifteen leaf columns: one name heading and two groups of seven settings
                        // columns.
                        Table tabfiocchi = InitArray(ref units, ref cells, 15);
                        AddMainColumn(ref tabfiocchi, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab181"));
                        AddMainColumn(ref tabfiocchi, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab182"), 7);
                        AddMainColumn(ref tabfiocchi, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "InputTab183"), 7);
                        AddColumn(ref tabfiocchi, ref cells, ref col, "", ref units);
                        AddColumn(ref tabfiocchi, ref cells, ref col, "φ" + Sub(lang3dm.Language.GetFromDictionary("frmTab", "InputTab184")), ref units, DimensionalFiguresLibrary.dfLen, UnitsNmm);
                        AddColumn(ref tabfiocchi, ref cells, ref col, "L" + Sub(lang3dm.Language.GetFromDictionary("frmTab", "InputTab185")), ref units, DimensionalFiguresLibrary.dfLen, UnitsNmm);
                        AddColumn(ref tabfiocchi, ref cells, ref col, "L" + Sub(lang3dm.Language.GetFromDictionary("frmTab", "InputTab186")), ref units, DimensionalFiguresLibrary.dfLen, UnitsNmm);
                        AddColumn(ref tabfiocchi, ref cells, ref col, "α" + Sub(lang3dm.Language.GetFromDictionary("frmTab", "InputTab187")), ref units, null, UnitsNmm, "°");
                        AddColumn(ref tabfiocchi, ref cells, ref col, "V" + Sub(lang3dm.Language.GetFromDictionary("frmTab", "InputTab188")), ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsNmm);
                        AddColumn(ref tabfiocchi, ref cells, ref col, "F" + Sub(lang3dm.Language.GetFromDictionary("frmTab", "InputTab189")), ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsNmm);
                        AddColumn(ref tabfiocchi, ref cells, ref col, "V" + Sub(lang3dm.Language.GetFromDictionary("frmTab", "InputTab190")), ref units, DimensionalFiguresLibrary.dfPercent, UnitsNmm);
                        AddColumn(ref tabfiocchi, ref cells, ref col, "φ" + Sub(lang3dm.Language.GetFromDictionary("frmTab", "InputTab191")), ref units, DimensionalFiguresLibrary.dfLen, UnitsNmm);
                        AddColumn(ref tabfiocchi, ref cells, ref col, "L" + Sub(lang3dm.Language.GetFromDictionary("frmTab", "InputTab192")), ref units, DimensionalFiguresLibrary.dfLen, UnitsNmm);
                        AddColumn(ref tabfiocchi, ref cells, ref col, "L" + Sub(lang3dm.Language.GetFromDictionary("frmTab", "InputTab193")), ref units, DimensionalFiguresLibrary.dfLen, UnitsNmm);
                        AddColumn(ref tabfiocchi, ref cells, ref col, "α" + Sub(lang3dm.Language.GetFromDictionary("frmTab", "InputTab194")), ref units, null, UnitsNmm, "°");
                        AddColumn(ref tabfiocchi, ref cells, ref col, "V" + Sub(lang3dm.Language.GetFromDictionary("frmTab", "InputTab195")), ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsNmm);
                        AddColumn(ref tabfiocchi, ref cells, ref col, "F" + Sub(lang3dm.Language.GetFromDictionary("frmTab", "InputTab196")), ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsNmm);
                        AddColumn(ref tabfiocchi, ref cells, ref col, "V" + Sub(lang3dm.Language.GetFromDictionary("frmTab", "InputTab197")), ref units, DimensionalFiguresLibrary.dfPercent, UnitsNmm);
                        // Only templates with non-null FiocchiSettings give rows here, each
                        // writing fifteen cells.
                        foreach (ReinforcementNodeTemplate nodeTemplate in _model.Elements.ReinforcementNodeTemplates)
                        {
                            if (nodeTemplate.FiocchiSettings != null)
                            {
                                SetRow(ref tabfiocchi, ref cells, ref col, nodeTemplate.Name);
                                SetRow(ref tabfiocchi, ref cells, ref col, nodeTemplate.FiocchiSettings.phi_fiocco, 1, 1, 2);
                                SetRow(ref tabfiocchi, ref cells, ref col, nodeTemplate.FiocchiSettings.L_ingh, 1, 1, 2);
                                SetRow(ref tabfiocchi, ref cells, ref col, nodeTemplate.FiocchiSettings.L_sfiocco, 1, 1, 2);
                                SetRow(ref tabfiocchi, ref cells, ref col, nodeTemplate.FiocchiSettings.alpha_sfiocco, 1, 1, 2);
                                SetRow(ref tabfiocchi, ref cells, ref col, nodeTemplate.FiocchiSettings.V_res, 1, 1, 2);
                                SetRow(ref tabfiocchi, ref cells, ref col, nodeTemplate.FiocchiSettings.F_fu, 1, 1, 2);
                                // V_fibre is divided by 100 before writing; for example 2 becomes
                                // 0.02.
                                SetRow(ref tabfiocchi, ref cells, ref col, nodeTemplate.FiocchiSettings.V_fibre / 100f, 1, 1, 2);
                                SetRow(ref tabfiocchi, ref cells, ref col, nodeTemplate.FiocchiSettings.phi_fiocco, 1, 1, 2);
                                SetRow(ref tabfiocchi, ref cells, ref col, nodeTemplate.FiocchiSettings.L_ingh, 1, 1, 2);
                                SetRow(ref tabfiocchi, ref cells, ref col, nodeTemplate.FiocchiSettings.L_sfiocco, 1, 1, 2);
                                SetRow(ref tabfiocchi, ref cells, ref col, nodeTemplate.FiocchiSettings.alpha_sfiocco, 1, 1, 2);
                                SetRow(ref tabfiocchi, ref cells, ref col, nodeTemplate.FiocchiSettings.V_res, 1, 1, 2);
                                SetRow(ref tabfiocchi, ref cells, ref col, nodeTemplate.FiocchiSettings.F_fu, 1, 1, 2);
                                SetRow(ref tabfiocchi, ref cells, ref col, nodeTemplate.FiocchiSettings.V_fibre / 100f, 1, 1, 2);
                            }
                        }
                        if (tabfiocchi != null)
                        {
                            // The title and legend come from the dictionary: one entry for the
                            // name and seven for the settings.
                            tabfiocchi.text = lang3dm.Language.GetFromDictionary("frmTab", "InputTab198");
                            SetLegend(ref tabfiocchi, rient(2) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab199"));
                            SetLegend(ref tabfiocchi, rient(2) + "φ" + Sub(lang3dm.Language.GetFromDictionary("frmTab", "InputTab200")) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab201"));
                            SetLegend(ref tabfiocchi, rient(2) + "L" + Sub(lang3dm.Language.GetFromDictionary("frmTab", "InputTab202")) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab203"));
                            SetLegend(ref tabfiocchi, rient(2) + "L" + Sub(lang3dm.Language.GetFromDictionary("frmTab", "InputTab204")) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab205"));
                            SetLegend(ref tabfiocchi, rient(2) + "α" + Sub(lang3dm.Language.GetFromDictionary("frmTab", "InputTab206")) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab207"));
                            SetLegend(ref tabfiocchi, rient(2) + "V" + Sub(lang3dm.Language.GetFromDictionary("frmTab", "InputTab208")) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab209"));
                            SetLegend(ref tabfiocchi, rient(2) + "F" + Sub(lang3dm.Language.GetFromDictionary("frmTab", "InputTab210")) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab211"));
                            SetLegend(ref tabfiocchi, rient(2) + "V" + Sub(lang3dm.Language.GetFromDictionary("frmTab", "InputTab212")) + lang3dm.Language.GetFromDictionary("frmTab", "InputTab213"));
                        }
                        // This is the last yield in the getter; after it returns, enumeration
                        // ends.
                        yield return tabfiocchi;
                    }
                }
            }
        }
    }
}
