/*
 * Builds parts of a structural report: one table of out-of-plane stress checks, images with
 * captions for model, wall, mechanism, kinematic, node-check and risk-index figures, and
 * paragraphs describing soils and stratigraphies. Most image methods name a bitmap in
 * BaseMain.ReportTempFolder and wrap it with AddImageAndCaption, using a caption from the
 * localized dictionary. Some methods draw the bitmap first with CreateBitmap. The iterator methods
 * are lazy, so bitmaps are drawn and file checks run only as the caller enumerates, and each
 * drawing happens just before the image that uses it is yielded. All methods read the shared
 * _model, reg and temp folder, and the table method also moves the message-id cursor ww.
 */
using _3DMCore;
using System;
using System.Collections.Generic;
using System.Linq;
using ReportBase;
using BaseLyr;
using lang3dm;
using Microsoft.VisualBasic;
using System.IO;
using System.Collections;
using System.Windows.Forms;
using ThemeManagementUI;

namespace ReportLibrary
{
    partial class Report3DMacro : ReportBase.ReportBase
    {
        #region tab_Macro

        /// <summary>
        /// Returns the table untouched from InitArray when the table isn't selected,
        /// OOPStressCheckersCount is zero or EnvelopeList is null. Returns null, after showing a
        /// message, when no checker matches any envelope entry. Otherwise it fills one row per
        /// matching checker, all for the single critical analysis.
        /// </summary>
        private Table TableCheckOOPEnvelop()
        {
            // col is the running column cursor. It is shared by ref with AddMainColumn, AddColumn
            // and SetRow, so each call writes the next cell and wraps into the next row.
            int col = 0;
            string[] units = null; // unit row
            string[] cells = null; // cell row
            // InitArray is asked for 12 columns, matching the twelve header calls and twelve unit
            // calls below. Adding or removing a column means changing all three places, plus the
            // SetRow calls per checker.
            Table t = InitArray(ref units, ref cells, 12);

            if (tableselected.Contains(ReportTableEnum.BucklingChecksOutOfPlaneEnv) &&
                OOPStressCheckersCount > 0 && EnvelopeList != null)
            {

                // ww is passed by ref, so each SetProgressiveMessagges(ref ww) call can move the
                // cursor on. The header captions therefore follow the order of consecutive message
                // ids.
                ww = 1407;
                AddMainColumn(ref t, ref cells, ref col, SetProgressiveMessagges(ref ww), 1, Alignment.Center, VerticalAlignment.Middle); //0
                AddMainColumn(ref t, ref cells, ref col, SetProgressiveMessagges(ref ww), 1, Alignment.Center, VerticalAlignment.Middle); //1
                // Columns 2 and 11 use fixed text instead of a message id, and columns 5 and 6 put
                // a φ in front of their message.
                AddMainColumn(ref t, ref cells, ref col, "N", 1, Alignment.Center, VerticalAlignment.Middle); // 2
                AddMainColumn(ref t, ref cells, ref col, SetProgressiveMessagges(ref ww), 1, Alignment.Center, VerticalAlignment.Middle); //3
                AddMainColumn(ref t, ref cells, ref col, SetProgressiveMessagges(ref ww), 1, Alignment.Center, VerticalAlignment.Middle); //4
                AddMainColumn(ref t, ref cells, ref col, "φ" + SetProgressiveMessagges(ref ww) + "", 1, Alignment.Center, VerticalAlignment.Middle); //5
                AddMainColumn(ref t, ref cells, ref col, "φ" + SetProgressiveMessagges(ref ww) + "", 1, Alignment.Center, VerticalAlignment.Middle); //6
                AddMainColumn(ref t, ref cells, ref col, SetProgressiveMessagges(ref ww), 1, Alignment.Center, VerticalAlignment.Middle); //7
                AddMainColumn(ref t, ref cells, ref col, SetProgressiveMessagges(ref ww), 1, Alignment.Center, VerticalAlignment.Middle);//8
                AddMainColumn(ref t, ref cells, ref col, SetProgressiveMessagges(ref ww), 1, Alignment.Center, VerticalAlignment.Middle);//9
                // Column 10 passes its message id by value, so ww is not moved by this call.
                AddMainColumn(ref t, ref cells, ref col, SetProgressiveMessagges(1419), 1, Alignment.Center, VerticalAlignment.Middle); //10
                AddMainColumn(ref t, ref cells, ref col, "CS", 1, Alignment.Center, VerticalAlignment.Middle); //11

                //row header
                AddColumn(ref t, ref cells, ref col, "", ref units);
                // Cells given a dimension kind and a unit set show a unit. Cells without them stay
                // blank in the unit row.
                AddColumn(ref t, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfLen, UnitsKNcm);
                AddColumn(ref t, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForce, UnitsKNm);
                AddColumn(ref t, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfLen, UnitsKNcm);
                AddColumn(ref t, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfLen, UnitsKNcm);
                AddColumn(ref t, ref cells, ref col, "", ref units);
                AddColumn(ref t, ref cells, ref col, "", ref units);
                AddColumn(ref t, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfTension, UnitsKNm);
                AddColumn(ref t, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfTension, UnitsKNm);
                AddColumn(ref t, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfTension, UnitsKNm);
                AddColumn(ref t, ref cells, ref col, "", ref units);
                AddColumn(ref t, ref cells, ref col, "", ref units);

                // trova il maschio maggiormente caricato
                double MinSafeRatio = -1;
                AUStatic CriticalAUS = null;
                bool bFirst = true;
                // The first pass picks CriticalAUS as the envelope analysis whose checker has the
                // lowest SafetyFactor across all walls. Only a strictly smaller value replaces the
                // current one, so ties keep the first found. For example, factors 1.4, 0.9, 0.9 in
                // visiting order select the analysis of the first 0.9.
                foreach (Wall sup in _model.Elements.Walls)
                {
                    if (sup.OOPStressCheckers != null)
                        foreach (OOPStressCheckerSet sch in sup.OOPStressCheckers)
                        {
                            for (int i = 0; i < EnvelopeList.Count - 1; i++)
                            {
                                // Column 0 of each envelope entry is cast to LimitState, and its
                                // POvr supplies the analysis object compared below.
                                var envlimitstate = (LimitState)EnvelopeList[i][0];
                                AUStatic envAUStatic = envlimitstate.POvr.AUStatic;

                                // A checker set matches when its AUStatic is the envelope's or the
                                // one that envelope analysis was GeneratedFrom. Inside the set, a
                                // checker counts only when its aus is exactly the envelope
                                // analysis.
                                if (sch.AUStatic == envAUStatic ||
                                    sch.AUStatic == envAUStatic.GeneratedFrom)
                                    for (int j1 = 0; j1 <= sch.StressCheckers.GetUpperBound(0); j1++)
                                    {
                                        // Null slots in StressCheckers are skipped. The loop bound
                                        // GetUpperBound(0) includes the last slot.
                                        if (sch.StressCheckers[j1] != null)
                                            foreach (OOPStressChecker OOPStressChecker in sch.StressCheckers[j1])
                                                if (OOPStressChecker.aus == envAUStatic)
                                                {
                                                    if (bFirst)
                                                    {
                                                        MinSafeRatio = OOPStressChecker.Result.SafetyFactor;
                                                        CriticalAUS = envAUStatic;
                                                        bFirst = false;
                                                    }
                                                    else if (MinSafeRatio > OOPStressChecker.Result.SafetyFactor)
                                                    {
                                                        MinSafeRatio = OOPStressChecker.Result.SafetyFactor;
                                                        CriticalAUS = envAUStatic;
                                                    }
                                                }

                                    }
                            }

                        }
                }

                if (CriticalAUS == null)
                {
                    // The message joins three localized fragments, with EnvelopIndex placed
                    // between the first and second. Returning null leaves the caller with no table
                    // for this section.
                    bool bCancel = false;
                    ShowMessage.ShowMsg(Language.GetFromDictionary("frmTab", "EnvelopTab01") + EnvelopIndex.ToString() + Language.GetFromDictionary("frmTab", "EnvelopTab02") + Language.GetFromDictionary("frmTab", "EnvelopTab03"), MsgBoxStyle.OkOnly, "3DMacro", ref bCancel);
                    return null;
                }

                // Holds the strip UserID of the previous printed row. It is not reset per wall, so
                // the comparison below also spans wall boundaries.
                string oldStripCheckKeyAus = "";
                foreach (Wall sup in _model.Elements.Walls)
                {
                    // Only walls with at least one masonry panel appear. WriteFill adds a
                    // wall-name row even if none of the wall's checkers match CriticalAUS.
                    if (sup.Elements.Panels.CountMasonry() > 0)
                    {
                        WriteFill(ref t, sup.ElementName());

                        if (sup.OOPStressCheckers != null)
                            foreach (OOPStressCheckerSet sch in sup.OOPStressCheckers)
                            {
                                // Applies the same matching rule as the first pass, but now only
                                // for CriticalAUS, so every row in the table belongs to that one
                                // analysis.
                                if (sch.AUStatic == CriticalAUS || sch.AUStatic == CriticalAUS.GeneratedFrom)
                                    for (int j1 = 0; j1 <= sch.StressCheckers.GetUpperBound(0); j1++)
                                    {

                                        if (sch.StressCheckers[j1] != null)
                                            foreach (OOPStressChecker OOPStressChecker in sch.StressCheckers[j1])
                                                if (OOPStressChecker.aus == CriticalAUS)
                                                {
                                                    // A checker whose first strip repeats the previous
                                                    // row's UserID shows "@" in column 0. A new strip
                                                    // writes its id together with the value of
                                                    // CheckCount for this set, slot and analysis.
                                                    if (oldStripCheckKeyAus == OOPStressChecker.Strips[0].UserID)
                                                        SetRow(ref t, ref cells, ref col, "@");
                                                    else
                                                    {
                                                        oldStripCheckKeyAus = OOPStressChecker.Strips[0].UserID;
                                                        SetRow(ref t, ref cells, ref col, oldStripCheckKeyAus, CheckCount(sch, j1, CriticalAUS));
                                                    }

                                                    // The block letter comes from (char)(96 + BlockID):
                                                    // BlockID 1 gives "(a)" and 2 gives "(b)". It
                                                    // follows the level formatted by FormatStd with -1.
                                                    SetRow(ref t, ref cells, ref col, UtilBase.FormatStd(OOPStressChecker.Level, -1) + " (" + ((char)(96 + OOPStressChecker.BlockID)) + ")");
                                                    SetRow(ref t, ref cells, ref col, OOPStressChecker.N, Halign: Alignment.Center);

                                                    SetRow(ref t, ref cells, ref col, OOPStressChecker.eLong, Halign: Alignment.Center);
                                                    SetRow(ref t, ref cells, ref col, OOPStressChecker.eTransv, Halign: Alignment.Center);
                                                    SetRow(ref t, ref cells, ref col, OOPStressChecker.PhiLong, Halign: Alignment.Center);
                                                    SetRow(ref t, ref cells, ref col, OOPStressChecker.PhiTransv, Halign: Alignment.Center);
                                                    SetRow(ref t, ref cells, ref col, OOPStressChecker.fd, Halign: Alignment.Center);
                                                    // Column 8 is derived as fd × PhiLong × PhiTransv.
                                                    // For example, fd 2.0 with PhiLong 0.8 and PhiTransv
                                                    // 0.9 gives 1.44.
                                                    SetRow(ref t, ref cells, ref col, OOPStressChecker.fd * OOPStressChecker.PhiLong * OOPStressChecker.PhiTransv, Halign: Alignment.Center);
                                                    SetRow(ref t, ref cells, ref col, OOPStressChecker.p, Halign: Alignment.Center);

                                                    // With IgnoreLimit set, a checker with either phi
                                                    // invalid is marked "EX" and the result enum is
                                                    // ignored. Any enum value not
                                                    // listed in the switch adds no cell, which shifts
                                                    // the safety factor into the result column.
                                                    if (OOPStressChecker.aus.IgnoreLimit && (!OOPStressChecker.ValidPhiLong || !OOPStressChecker.ValidPhiTranv))
                                                        SetRow(ref t, ref cells, ref col, "EX");
                                                    else
                                                        switch (OOPStressChecker.Result.Result)
                                                        {
                                                            case OOPStressCheckResult.CheckResultEnum.Satisfied:
                                                                SetRow(ref t, ref cells, ref col, "OK");
                                                                break;
                                                            case OOPStressCheckResult.CheckResultEnum.NoForce:
                                                                SetRow(ref t, ref cells, ref col, "NF");
                                                                break;
                                                            case OOPStressCheckResult.CheckResultEnum.NotSatisfiedSlendernessAndExcentricity:
                                                                SetRow(ref t, ref cells, ref col, "EX");
                                                                break;
                                                            case OOPStressCheckResult.CheckResultEnum.NotSatisfied:
                                                                SetRow(ref t, ref cells, ref col, "NO");
                                                                break;
                                                        }



                                                    // The safety factor is written last in each row,
                                                    // after the result code cell.
                                                    SetRow(ref t, ref cells, ref col, OOPStressChecker.Result.SafetyFactor, Halign: Alignment.Center);
                                                }

                                    }
                            }


                    }
                }

                // The title and legend are added only when t is not null. The legend takes message
                // ids in three runs, starting from 1382, 1396 and 1405. Inserting a legend line
                // inside a run shifts every later message of that run.
                if (!(t is null))
                {
                    t.text = SetProgressiveMessagges(1406);
                    ww = 1382;
                    SetLegend(ref t, rient(2) + SetProgressiveMessagges(ref ww));
                    // This single legend entry takes four consecutive ids, with a line break
                    // between the second and third.
                    SetLegend(ref t, rient(2) + SetProgressiveMessagges(ref ww) + rient(1) + SetProgressiveMessagges(ref ww) + "<br/>" + rient(1) + SetProgressiveMessagges(ref ww) + rient(1) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref t, rient(2) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref t, rient(2) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref t, rient(2) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref t, rient(2) + "φ" + SetProgressiveMessagges(ref ww));
                    SetLegend(ref t, rient(2) + "φ" + SetProgressiveMessagges(ref ww));
                    ww = 1396;
                    SetLegend(ref t, rient(2) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref t, rient(2) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref t, rient(2) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref t, rient(2) + SetProgressiveMessagges(ref ww), null, true);
                    // The OK and NO entries put a fixed ratio rule before their message. "&lt;" is
                    // the escaped less-than sign, so the text isn't read as markup.
                    SetLegend(ref t, rient(4) + "OK: fd'/fmax ≥ 1. " + SetProgressiveMessagges(ref ww));
                    SetLegend(ref t, rient(4) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref t, rient(4) + "NO: fd'/fmax &lt; 1. " + SetProgressiveMessagges(ref ww));
                    SetLegend(ref t, rient(4) + SetProgressiveMessagges(ref ww));
                    ww = 1405;
                    SetLegend(ref t, rient(2) + SetProgressiveMessagges(ref ww));
                }
            }
            // Reached both after a full build and when the selection checks fail, in which case t
            // is the table from InitArray with no rows filled.
            return t;
        }
        
        
        private Image ImageSPECTRAFIGURES()
        {
            // Wraps the fixed "spectra.bmp" file with caption ReportImg02.
            return AddImageAndCaption("spectra.bmp", Language.GetFromDictionary("frmTab", "ReportImg02"));
        }

        #region NAD
        /// <summary>
        /// Returns null unless the regulation type is EU. The map is read from res\NAD under the
        /// application's startup folder and named after the NAD's ShortName.
        /// </summary>
        private Image ImageNADZONE()
        {
            if (reg.Type() != Regulation.RegulationType.EU)
                return null;
            else
            {
                Image img;
                RegulationEU regEU = ((RegulationEU)reg);

                // SpectrumType 1 always uses "_map.png" with caption ReportImg03. Any other type
                // uses "_map2.png" with ReportImg04 when that file exists, and otherwise falls
                // back to "_map.png" with ReportImg05.
                if (regEU.SpectrumType == 1)
                    img = new Image(this, System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "res\\NAD\\" + ((RegulationEU)reg).NAD.ShortName + "_map.png")) { text = Language.GetFromDictionary("frmTab", "ReportImg03") };
                else
                    if (System.IO.File.Exists(System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "res\\NAD\\" + ((RegulationEU)reg).NAD.ShortName + "_map2.png")))
                    img = new Image(this, System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "res\\NAD\\" + ((RegulationEU)reg).NAD.ShortName + "_map2.png")) { text = Language.GetFromDictionary("frmTab", "ReportImg04") };
                else
                    img = new Image(this, System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "res\\NAD\\" + ((RegulationEU)reg).NAD.ShortName + "_map.png")) { text = Language.GetFromDictionary("frmTab", "ReportImg05") };

                return img;
            }
        }

        #endregion

        #region MODELFIGURES 

        private IEnumerable<Image> ImagesMODELFIGURES()
        {
            // The array order is the order the figures appear in the report. Each entry needs a
            // matching case in the switch, otherwise it yields nothing.
            String[] MODELFIGURES = new String[]{
            "MODEL1", "MODEL2", "MODEL3",
            "MODEL4", "MODEL5T","MODEL5P",
            "PLGList",
            };
            foreach (var urlMODELFIGURE in MODELFIGURES)
            {
                switch (urlMODELFIGURE)
                {
                    case "MODEL1":
                        yield return AddImageAndCaption("MODEL1.bmp",Language.GetFromDictionary("frmTab", "ReportImg07"));
                        break;
                    case "MODEL2":
                        yield return AddImageAndCaption("MODEL2.bmp", Language.GetFromDictionary("frmTab", "ReportImg08"));
                        break;
                    case "MODEL3":
                        yield return AddImageAndCaption("MODEL3.bmp", Language.GetFromDictionary("frmTab", "ReportImg09"));
                        break;
                    case "MODEL4":
                        yield return AddImageAndCaption("MODEL4.bmp", Language.GetFromDictionary("frmTab", "ReportImg10"));
                        break;
                    case "MODEL5T":
                        yield return AddImageAndCaption("MODEL5T.bmp", Language.GetFromDictionary("frmTab", "ReportImg11"));
                        break;
                    case "MODEL5P":
                        yield return AddImageAndCaption("MODEL5P.bmp", Language.GetFromDictionary("frmTab", "ReportImg12"));
                        break;
                    case "PLGList":
                        // The urban description is split on '|' and each part starts one round.
                        // "A|B" gives two rounds, each yielding PLGList0.bmp with its own caption
                        // followed by the optional extras. A description without '|' gives one
                        // round.
                        String[] Caption1 = _model._PlgUrbanDescription.Split('|');
                        foreach (var caption in Caption1)
                        {
                            yield return AddImageAndCaption(urlMODELFIGURE + "0.bmp", caption);
                            // Extras PLGList1.bmp to PLGList3.bmp are yielded only if present in
                            // the temp folder. The caption key pads the index to two digits, so i
                            // = 2 reads "ReportImg1902".
                            for (int i = 1; i <= 3; i++)
                            {
                                var imageUrlName = urlMODELFIGURE + i.ToString() + ".bmp";
                                if (File.Exists(BaseMain.ReportTempFolder + imageUrlName))
                                {
                                    yield return AddImageAndCaption(imageUrlName, Language.GetFromDictionary("frmTab", "ReportImg19" + string.Format("{0:D2}", i)));
                                }
                            }
                        }
                        break;
                }
            }
        }

        /// <summary>
        /// Yields one plan per level, from MODELPLAN1.bmp upwards, skipping missing files.
        /// actualindex rises with i, so the caption number equals the file number. Under an EU
        /// regulation, GetCMString for the level is appended in brackets.
        /// </summary>
        private IEnumerable<Image> ImagesMODELPLANSFIGURES()
        {
            int ND = _model.Levels.Count;
            var actualindex = 0;
            if (ND == 0)
            {
                yield break;
            }
            for (var i = 0; i < ND; i++)
            {
                actualindex++;
                string urlMODELPLAN = "MODELPLAN" + (i + 1) + ".bmp";
                if (File.Exists(BaseMain.ReportTempFolder + urlMODELPLAN))
                {
                    yield return AddImageAndCaption(urlMODELPLAN, Language.GetFromDictionary("frmTab", "ReportImg31") + "" + actualindex + (reg.Type() == Regulation.RegulationType.EU ? " (" + ((RegulationEU)reg).GetCMString(_model.Levels[i], true) + ")" : ""));
                }
            }
        }

        /// <summary>
        /// Walks the levels from top to bottom. actualindex starts at ND and is decremented before
        /// use, so the caption number is i while the file number is i + 1. With three levels,
        /// MODELLOAD3.bmp is captioned 2 and MODELLOAD1.bmp is captioned 0.
        /// </summary>
        private IEnumerable<Image> ImagesMODELPLANSLOADSFIGURES()
        {

            int ND = _model.Levels.Count;
            var actualindex = ND;
            if (ND == 0)
            {
                yield break;
            }
            for (var i = ND - 1; i >= 0; i--)
            {
                actualindex--;
                string urlMODELLOAD = "MODELLOAD" + (i + 1) + ".bmp";
                if (File.Exists(BaseMain.ReportTempFolder + urlMODELLOAD))
                {
                    yield return AddImageAndCaption(urlMODELLOAD, Language.GetFromDictionary("frmTab", "ReportImg37") + "" + actualindex + (reg.Type() == Regulation.RegulationType.EU ? " (" + ((RegulationEU)reg).GetCMString(_model.Levels[i], true) + ")" : ""));
                }
            }
        }

        #endregion



        private IEnumerable<Image> ImagesMODELWALLSFIGURES()
        {
            // The three wrappers differ only in the bitmap type passed to addImageModelWalls.
            return addImageModelWalls(Wall.WallBitmapTypeEnum.Standard);
        }

        private IEnumerable<Image> ImagesMODELWALLSFORMATSFIGURES()
        {
            return addImageModelWalls(Wall.WallBitmapTypeEnum.Formats);
        }

        private IEnumerable<Image> ImagesMODELWALLSCAMFIGURES()
        {
            return addImageModelWalls(Wall.WallBitmapTypeEnum.CAM);
        }

        /// <summary>
        /// Only visible walls are drawn. The three type branches are separate ifs, but type holds
        /// one value, so at most one runs per wall. Standard and Formats also need GeneratePdf, and
        /// CAM needs GeneratePdf_Cam; when the flag is off, a wall yields nothing. Because this is
        /// an iterator, each CreateBitmap runs only when the caller reaches that wall.
        /// </summary>
        private IEnumerable<Image> addImageModelWalls(Wall.WallBitmapTypeEnum type)
        {
            foreach (Surface sup in _model.Elements.Walls)
            {
                if (sup.Show)
                {
                    if (type == Wall.WallBitmapTypeEnum.Standard && _model.OptBackupSettings.GeneratePdf)
                    {

                        // The prefix tests are case-sensitive and use the current culture. "Muro
                        // di" is tested before "Muro" because any name starting with "Muro di"
                        // also starts with "Muro".
                        if (sup.ElementName().StartsWith("SL", false, null))
                        {
                            // IncludeInCalculation is forced to true only while this bitmap is
                            // drawn, and the saved value is written back right after.
                            bool _structural = ((Wall)sup).IncludeInCalculation;
                            ((Wall)sup).IncludeInCalculation = true;
                            // A numeric wall id is prefixed with "0" ("7" becomes "07").
                            // Non-numeric ids are used as they are, and an empty or null id
                            // becomes "NoNumberID".
                            sup.CreateBitmap(BaseMain.ReportTempFolder + "Wall_" + ((sup.Id.ToString() != null && sup.Id.ToString() != "" ? ((int.TryParse(sup.Id.ToString(), out _)) ? "0" + sup.Id.ToString() : sup.Id.ToString()) : "NoNumberID")), false, false, type);
                            ((Wall)sup).IncludeInCalculation = _structural;
                        }
                        else if (sup.ElementName().StartsWith("Muro di", false, null))
                            sup.CreateBitmap(BaseMain.ReportTempFolder + "Wall_SLMSS" + ((sup.Id.ToString() != null && sup.Id.ToString() != "" ? ((int.TryParse(sup.Id.ToString(), out _)) ? "0" + sup.Id.ToString() : sup.Id.ToString()) : "NoNumberID")), false, false, type);
                        else if (sup.ElementName().StartsWith("Muro", false, null))
                            sup.CreateBitmap(BaseMain.ReportTempFolder + "Wall_SLM" + ((sup.Id.ToString() != null && sup.Id.ToString() != "" ? ((int.TryParse(sup.Id.ToString(), out _)) ? "0" + sup.Id.ToString() : sup.Id.ToString()) : "NoNumberID")), false, false, type);
                        else
                            sup.CreateBitmap(BaseMain.ReportTempFolder + "Wall_" + ((sup.Id.ToString() != null && sup.Id.ToString() != "" ? ((int.TryParse(sup.Id.ToString(), out _)) ? "0" + sup.Id.ToString() : sup.Id.ToString()) : ((3) + "NoNumberID"))), false, false, type);
                        
                        // The yielded file is "Wall_" plus the id rule plus ".bmp". For example,
                        // id 7 gives "Wall_07.bmp" and id "A" gives "Wall_A.bmp".
                        yield return AddImageAndCaption(String.Format("Wall_{0}.bmp", (sup.Id.ToString() != null && sup.Id.ToString() != "" ? ((int.TryParse(sup.Id.ToString(), out _)) ? "0" + sup.Id.ToString() : sup.Id.ToString()) : "NoNumberID")), sup.ElementName());

                    }
                    if ((type == Wall.WallBitmapTypeEnum.Formats && _model.OptBackupSettings.GeneratePdf))
                    {
                        // The yielded name adds "_f.bmp" to the same "Wall_" base, for example
                        // "Wall_07_f.bmp".
                        sup.CreateBitmap(BaseMain.ReportTempFolder + "Wall_" + ((sup.Id.ToString() != null && sup.Id.ToString() != "" ? ((int.TryParse(sup.Id.ToString(), out _)) ? "0" + sup.Id.ToString() : sup.Id.ToString()) : ((3) + "NoNumberID"))), false, false, type);

                        yield return AddImageAndCaption(String.Format("Wall_{0}_f.bmp", (sup.Id.ToString() != null && sup.Id.ToString() != "" ? ((int.TryParse(sup.Id.ToString(), out _)) ? "0" + sup.Id.ToString() : sup.Id.ToString()) : "NoNumberID")), sup.ElementName());
                    }
                    if ((type == Wall.WallBitmapTypeEnum.CAM && _model.OptBackupSettings.GeneratePdf_Cam))
                    {
                        // The CAM image adds "_cam.bmp" to the base, for example
                        // "Wall_07_cam.bmp".
                        sup.CreateBitmap(BaseMain.ReportTempFolder + "Wall_" + ((sup.Id.ToString() != null && sup.Id.ToString() != "" ? ((int.TryParse(sup.Id.ToString(), out _)) ? "0" + sup.Id.ToString() : sup.Id.ToString()) : ((3) + "NoNumberID"))), false, false, type);

                        yield return AddImageAndCaption(String.Format("Wall_{0}_cam.bmp", (sup.Id.ToString() != null && sup.Id.ToString() != "" ? ((int.TryParse(sup.Id.ToString(), out _)) ? "0" + sup.Id.ToString() : sup.Id.ToString()) : "NoNumberID")), sup.ElementName());
                    }
                }
            }
        }

        #region DEFORMED ELEMENTS plz 
        /// <summary>
        /// Draws and yields the deformed shape of each visible wall. The file name follows the same
        /// "0" prefix rule for numeric wall ids, with a localized "User" text when the id is
        /// missing.
        /// </summary>
        private IEnumerable<Image> ImagesWALLSDEFORMEDFIGURES()
        {
            // Every visible wall gets a deformed bitmap and one yielded image. The three branches
            // differ only in the prefix test and in the text used for a missing id.
            foreach (Wall sup in _model.Elements.Walls)
            {
                if (sup.Show)
                {
                    if (sup.ElementName().StartsWith("SL", false, null))
                        sup.CreateBitmap(BaseMain.ReportTempFolder + "Deformed_Wall_" + ((sup.Id.ToString() != null && sup.Id.ToString() != "") ? (int.TryParse(sup.Id.ToString(), out _) ? "0" + sup.Id.ToString() : sup.Id.ToString()) : ("User" + "NoNumberID")), false, false, Wall.WallBitmapTypeEnum.WallDeformed);
                    else if (sup.ElementName().StartsWith("Muro di"))
                        sup.CreateBitmap(BaseMain.ReportTempFolder + "Deformed_Wall_" +
                            ((sup.Id.ToString() != null && sup.Id.ToString() != "") ? (int.TryParse(sup.Id.ToString(), out _) ? "0" + sup.Id.ToString() : sup.Id.ToString()) : (Language.GetFromDictionary("frmElementVaults", "User") + "NoNumberID")), false, false, Wall.WallBitmapTypeEnum.WallDeformed);
                    else
                        sup.CreateBitmap(BaseMain.ReportTempFolder + "Deformed_Wall_" + ((sup.Id.ToString() != null && sup.Id.ToString() != "") ? (int.TryParse(sup.Id.ToString(), out _) ? ("0" + sup.Id.ToString()) : sup.Id.ToString()) : (Language.GetFromDictionary("frmElementVaults", "User") + "NoNumberID")), false, false, Wall.WallBitmapTypeEnum.WallDeformed);

                    // For id 7 the yielded file is "Deformed_Wall_07.bmp", with the wall name as
                    // caption.
                    yield return AddImageAndCaption("Deformed_Wall_" + ((sup.Id.ToString() != null && sup.Id.ToString() != "") ? (int.TryParse(sup.Id.ToString(), out _) ? ("0" + sup.Id.ToString()) : sup.Id.ToString()) : (Language.GetFromDictionary("frmElementVaults", "User") + "NoNumberID")) + ".bmp", sup.ElementName());

                    // The control-point oscillation bitmap is drawn only when the wall name ends
                    // in "(1)", control points exist for the wall, ControlPointsR1 is not null and
                    // the regulation's Cu is below 1. It uses the first ControlPointsR1 entry. The
                    // file goes to the temp folder and is not yielded by this method.
                    if (_model.GetControlPointPoints(sup) != null && _model.ControlPointsR1 != null
                        && sup.ElementName().EndsWith("(1)")
                        &&
                        ((RegulationEU)reg).Cu < 1)
                        //ControlPoints Oscillation (1-2-3) - Push Pull
                        sup.CreateControlPointsOscillationBitmap(BaseMain.ReportTempFolder + "Wall_OscControlPoints_", _model.GetControlPointPoints(sup), _model.ControlPointsR1[0], _model.ControlPointsU, false);
                }
            }
        }

        #endregion

        private IEnumerable<Image> ImagesPUSHOVERCURVESFIGURES()
        {
            // firstPath limits the monotone and mechanism drawings to the first visible mechanism.
            // Each CreateBitmap base is followed by the two suffixed files it is expected to
            // produce.
            bool firstPath = true;
            foreach (OOPMechanism sup in _model.Mechanism.ObjList)
            {
                if (sup.Visible)
                {
                    if (firstPath)
                    {
                        firstPath = false;
                        sup.CreateBitmap(BaseMain.ReportTempFolder + "MechanismMonotone");
                        yield return AddImageAndCaption("MechanismMonotone_SAGD.bmp", Language.GetFromDictionary("frmTab", "ReportImg58"));
                        yield return AddImageAndCaption("MechanismMonotone_SAPP.bmp", Language.GetFromDictionary("frmTab", "ReportImg59"));
                        sup.CreateBitmap(BaseMain.ReportTempFolder + "Mechanism");
                        yield return AddImageAndCaption("Mechanism_01.bmp", Language.GetFromDictionary("frmTab", "ReportImg60"));
                        yield return AddImageAndCaption("Mechanism_02.bmp", Language.GetFromDictionary("frmTab", "ReportImg61"));
                    }

                    // typePostfix is true when the structure is masonry (by either check),
                    // OptionSamePGA is 0, and at least one mechanism uses Pushover_SAP. When it is
                    // true, the oscillation captions below leave out their "_Append" text.
                    var typePostfix = (_model.BuildingStructure == Model.BuildingStructureType.Masonry ||
                                       (int)_model.BuildingStructure == 3/*Masonry*/) && ((RegulationEU)reg).OptionSamePGA == 0/*Tutti uguali*/ &&
                                      _model.OOPMechanisms.Any(op => op.AnalysisType == OOPAnalysisType.Pushover_SAP);
                    
                    // This and the following conditions read model-wide lists, not sup. Every
                    // visible mechanism therefore repeats these drawings and yields the same file
                    // names.
                    if (_model.OOPMechanisms.Any(op => op.AnalysisType == OOPAnalysisType.Pushover_SAP))
                    {
                        sup.CreateBitmap(BaseMain.ReportTempFolder + "MechanismMonotoneUni_01");
                        yield return AddImageAndCaption("MechanismMonotoneUni_01.bmp", Language.GetFromDictionary("frmTab", "ReportImg62"));
                        sup.CreateBitmap(BaseMain.ReportTempFolder + "MechanismMonotoneUni_02");
                        yield return AddImageAndCaption("MechanismMonotoneUni_02.bmp", Language.GetFromDictionary("frmTab", "ReportImg63"));
                    }

                    if (_model.OOPMechanisms.Any(op => op.AnalysisType == OOPAnalysisType.Pushover_PushPull))
                    {
                        sup.CreateBitmap(BaseMain.ReportTempFolder + "MechanismOscillation");
                        yield return AddImageAndCaption("MechanismOscillation_01.bmp", Language.GetFromDictionary("frmTab", "ReportImg64") + (typePostfix ? "" : Language.GetFromDictionary("frmTab", "ReportImg64_Append")));
                            yield return AddImageAndCaption("MechanismOscillation_02.bmp", Language.GetFromDictionary("frmTab", "ReportImg65") + (typePostfix ? "" : Language.GetFromDictionary("frmTab", "ReportImg65_Append")));
                    }

                    // The U oscillation pair is drawn only when some curve in MechanismOscillation
                    // has MechanismPhaseID 4.
                    if (_model.MechanismOscillation.Any(curve => curve.MechanismPhaseID == 4))
                    {
                        sup.CreateBitmap(BaseMain.ReportTempFolder + "MechanismOscillationU");
                        yield return AddImageAndCaption("MechanismOscillationU_01.bmp", Language.GetFromDictionary("frmTab", "ReportImg66"));
                        yield return AddImageAndCaption("MechanismOscillationU_02.bmp", Language.GetFromDictionary("frmTab", "ReportImg67"));
                    }
                }
            }
        }

        private IEnumerable<Image> ImagesVULNERABILITYCURVESFIGURES()
        {
            // Yields the fixed temp-folder images once, on the first visible mechanism, and
            // nothing when no mechanism is visible. Only the Masonry enum value adds the two
            // translational images here.
            bool firstPath = true;
            foreach (OOPMechanism sup in _model.Mechanism.ObjList)
            {
                if (sup.Visible)
                {
                    if (firstPath)
                    {
                        firstPath = false;
                        yield return AddImage(BaseMain.ReportTempFolder + "KinematicSAGOscill.bmp", 1, -1);
                        yield return AddImage(BaseMain.ReportTempFolder + "KinematicSAGMonotone.bmp", 1, -1);
                        if (_model.BuildingStructure == Model.BuildingStructureType.Masonry)
                        {
                            yield return AddImage(BaseMain.ReportTempFolder + "TranslationalSAPP.bmp", 1, -1);
                            yield return AddImage(BaseMain.ReportTempFolder + "TranslationalU.bmp", 1, -1);
                        }
                    }
                }
            }
        }

        private Image ImageKINEMATICSPLANSLDFIGURES()
        {
            // Uses a fixed caption string rather than a dictionary entry.
            return AddImageAndCaption("kin_plan_0.bmp", "Verifica dei cinematismi fuori-piano rispetto allo SLD");
        }

        private Image ImageKINEMATICSPLANSLVFIGURES()
        {
            // Definitions are scanned in order, and the first one with an SLV or SLC role decides
            // the caption key (ReportImg39 or ReportImg41) for kin_plan_1.bmp. Returns null when
            // none has either role.
            foreach (LimitStateDefinition ls in reg.LimitStateDefinitions)
            {
                if (ls.OutOfPlaneRole == LimitStateDefinition.OutOfPlaneRoleEnum.SLV)
                    return (AddImageAndCaption("kin_plan_1.bmp", Language.GetFromDictionary("frmTab", "ReportImg39")));
                else if (ls.OutOfPlaneRole == LimitStateDefinition.OutOfPlaneRoleEnum.SLC)
                    return (AddImageAndCaption("kin_plan_1.bmp", Language.GetFromDictionary("frmTab", "ReportImg41")));
            }

            return null;
        }

        //Restituisce l'immagine da inserire su ril se sono stati computati i dei cinematismi
        private IEnumerable<Image> ImagesKINEMATICSPLANSLVFIGURES()
        {
            
            // Yields kin_plan_1.bmp for each leading definition with an SLV or SLC role and stops
            // at the first other role. For example, roles SLV, SLC, SLD give two images.
            foreach (LimitStateDefinition ls in reg.LimitStateDefinitions)
            {
                if (ls.OutOfPlaneRole == LimitStateDefinition.OutOfPlaneRoleEnum.SLV)
                    yield return AddImageAndCaption("kin_plan_1.bmp", Language.GetFromDictionary("frmTab", "ReportImg39"));
                else
                    if (ls.OutOfPlaneRole == LimitStateDefinition.OutOfPlaneRoleEnum.SLC)
                    yield return AddImageAndCaption("kin_plan_1.bmp", Language.GetFromDictionary("frmTab", "ReportImg41"));
                else break; //questo break serve in caso di controllo vulnerabilità. il secondo LS non è selezionato
            }

        }

        private IEnumerable<Image> ImagesKINEMATICSPLANSLDFIGURES()
        {
            // Flattens the per-definition images, passing each definition's Index to the overload
            // below.
            foreach (LimitStateDefinition ls in reg.LimitStateDefinitions)
                foreach (var kinImg in ImagesKINEMATICSPLANSLDFIGURES(ls.Index))
                {
                    yield return kinImg;
                }
        }

        private IEnumerable<Image> ImagesKINEMATICSPLANSLDFIGURES(int limitStateId)
        {
            {
                int[] shownLimitState1 = new[] { (int)LimitStateDefinition.OutOfPlaneRoleEnum.SLC };
                int[] shownLimitState0 = new[] { (int)LimitStateDefinition.OutOfPlaneRoleEnum.SLV };

                // With exactly one level, only the first entry of GetLevelList is used.
                // addObjectOpt stores the role under "ls" on that level before the file name is
                // built, and the role's enum name goes into the name, for example
                // "kin_plan_<code>_SLV.bmp".
                if (reg.LimitStateDefinitions.CountLevels() == 1)
                {
                    var level = reg.LimitStateDefinitions.GetLevelList().First().Key;
                    level.addObjectOpt("ls", ((LimitStateDefinition)reg.LimitStateDefinitions[limitStateId]).OutOfPlaneRole);
                    string imgFile = "kin_plan_" + level.ItalianCode + "_" + ((LimitStateDefinition)reg.LimitStateDefinitions[limitStateId]).OutOfPlaneRole + ".bmp";
                    // Captions remove the first two characters of the localized text and put the
                    // level's ItalianCode in front.
                    if (File.Exists(BaseMain.ReportTempFolder + imgFile))
                        yield return AddImageAndCaption(imgFile, level.ItalianCode + (((LimitStateDefinition)reg.LimitStateDefinitions[limitStateId]).OutOfPlaneRole == LimitStateDefinition.OutOfPlaneRoleEnum.SLV ? Language.GetFromDictionary("frmTab", "ReportImg40").Remove(0, 2) : Language.GetFromDictionary("frmTab", "ReportImg42").Remove(0, 2)));
                    // After the existence-checked image, a second image of the same file may
                    // follow: with the SLC caption when the level IsVisible for the SLC array,
                    // otherwise with the SLV caption for the SLV array. This second yield does not
                    // check File.Exists.
                    if (level.IsVisible(shownLimitState1)) yield return AddImageAndCaption(imgFile, level.ItalianCode + Language.GetFromDictionary("frmTab", "ReportImg43").Remove(0, 2));
                    else if (level.IsVisible(shownLimitState0)) yield return AddImageAndCaption(imgFile, level.ItalianCode + Language.GetFromDictionary("frmTab", "ReportImg44").Remove(0, 2));
                }
                else
                    foreach (var level in reg.LimitStateDefinitions.GetLevelList())
                    {
                        // With several levels, each level gives at most one image, only when its
                        // file exists, always captioned with ReportImg45.
                        level.addObjectOpt("ls", ((LimitStateDefinition)reg.LimitStateDefinitions[limitStateId]).OutOfPlaneRole);
                        string imgFile = "kin_plan_" + level.ItalianCode + "_" + ((LimitStateDefinition)reg.LimitStateDefinitions[limitStateId]).OutOfPlaneRole + ".bmp";

                        if (File.Exists(BaseMain.ReportTempFolder + imgFile))
                            yield return AddImageAndCaption(imgFile, level.ItalianCode + Language.GetFromDictionary("frmTab", "ReportImg45").Remove(0, 2));


                    }
            }
        }


        private IEnumerable<Image> ImagesKINEMATICSESTIMATIONSFIGURES()
        {
            // Only checkers with both a Trace and a Strip produce images.
            foreach (Wall wall in _model.Elements.Walls)
            {
                if (wall.KinematicsCheckers != null)
                    foreach (KinematicsChecker ch in wall.KinematicsCheckers)
                    {
                        if (ch.Trace != null && ch.Trace.Strip != null)
                        {
                            string sCaption;
                            // GroupID 0 means a single strip: the caption is a localized prefix
                            // plus the trimmed UserID. Otherwise the whole strip group is joined
                            // with the localized separator texts.
                            if (ch.Trace.Strip.GroupID == 0)
                                sCaption = Language.GetFromDictionary("frmTab", "frmTab_Msg1000") + " " + ch.Trace.Strip.UserID.Trim();
                            else
                                sCaption = UtilBase.GetCollectionAsString(_model.Strips.GetGroupCollection(ch.Trace.Strip.GroupID),
                                    Language.GetFromDictionary("frmOutOfPlaneChecks", "frmOutOfPlaneChecks_Msg008"),
                                    Language.GetFromDictionary("frmOutOfPlaneChecks", "frmOutOfPlaneChecks_Msg009"),
                                    Language.GetFromDictionary("frmOutOfPlaneChecks", "frmOutOfPlaneChecks_Msg010"), ", ",
                                    Language.GetFromDictionary("frmOutOfPlaneChecks", "frmOutOfPlaneChecks_Msg011"));

                            // Left kinematics use ".a" files and right kinematics use ".b" files.
                            // In each pair the sld file comes before the slv file.
                            if (ch.KinematicsLeft != null && ch.KinematicsLeft.Count > 0)
                            {
                                // Names longer than 250 characters are cut to their first 246
                                // characters plus ".bmp", 250 in total. For example, a
                                // 300-character name loses its tail, including the ".a".
                                string imgFile = "kin_spe_sld_" + sCaption + ".a.bmp";
                                if (imgFile.Length > 250)
                                    imgFile = imgFile.Substring(0, 250 - 4) + ".bmp";
                                yield return AddImageAndCaption(imgFile, Language.GetFromDictionary("frmTab", "ReportImg69") + sCaption);
                                imgFile = "kin_spe_slv_" + sCaption + ".a.bmp";
                                if (imgFile.Length > 250)
                                    imgFile = imgFile.Substring(0, 250 - 4) + ".bmp";
                                yield return AddImageAndCaption(imgFile, Language.GetFromDictionary("frmTab", "ReportImg74") + sCaption);
                            }
                            if (ch.KinematicsRight != null && ch.KinematicsRight.Count > 0)
                            {
                                string imgFile = "kin_spe_sld_" + sCaption + ".b.bmp";
                                if (imgFile.Length > 250)
                                    imgFile = imgFile.Substring(0, 250 - 4) + ".bmp";
                                yield return AddImageAndCaption(imgFile, Language.GetFromDictionary("frmTab", "ReportImg79") + sCaption);
                                imgFile = "kin_spe_slv_" + sCaption + ".b.bmp";
                                if (imgFile.Length > 250)
                                    imgFile = imgFile.Substring(0, 250 - 4) + ".bmp";
                                yield return AddImageAndCaption(imgFile, Language.GetFromDictionary("frmTab", "ReportImg84") + sCaption);
                            }
                        }

                    }
            }
        }

        private Image ImageCAPACITYCURVESFIGURES()
        {
            // Wraps the fixed pushover_curves.bmp with caption ReportImg86.
            return AddImageAndCaption("pushover_curves.bmp", Language.GetFromDictionary("frmTab", "ReportImg86"));
        }

        private Image ImageDOMINIUM2DFIGURES()
        {
            return AddImageAndCaption("2D_dominium.bmp", Language.GetFromDictionary("frmTab", "ReportImg88"));
        }

        private Image ImageDOMINIUM3D1FIGURES()
        {
            return AddImageAndCaption("3D_dominium.bmp", Language.GetFromDictionary("frmTab", "ReportImg90"));
        }

        private Image ImageDOMINIUM3D2FIGURES()
        {
            return AddImageAndCaption("3D_dominium2.bmp", Language.GetFromDictionary("frmTab", "ReportImg92"));
        }

        private Image ImageDOMINIUM3DLFIGURES()
        {
            // The file name itself comes from dictionary entry ReportImg93, read from the temp
            // folder, and the image has no caption.
            return AddImage(BaseMain.ReportTempFolder + Language.GetFromDictionary("frmTab", "ReportImg93"), 1, -1);
        }

        private IEnumerable<Image> ImagesNODECHECKWALLFIGURES()
        {
            if (_model.NodeCheckWallBMPFiles != null)
            {
                foreach (string img in _model.NodeCheckWallBMPFiles)
                {
                    // Names are split on '_' and parts 0, 1, 3 and 5 are used, so at least six
                    // parts are needed. "W_12_a_4_b_X.bmp" gives type ReportImg94, id "12", value
                    // "4" and direction "X", after the last four characters of part 5 are removed.
                    string[] imgSplit = img.Split('_');
                    string tipo = (imgSplit[0] == "W") ? Language.GetFromDictionary("frmTab", "ReportImg94") : Language.GetFromDictionary("frmTab", "ReportImg95");
                    yield return AddImageAndCaption(img, tipo + imgSplit[1] + Language.GetFromDictionary("frmTab", "ReportImg96") + imgSplit[3] + " - Dir: " + imgSplit[5].Remove(imgSplit[5].Length - 4));
                }
            }
        }

        private IEnumerable<Image> ImagesNODECHECKDETAILSFIGURES()
        {
            // Skipped when DontCaputeredNodeCheckDetails is set. Parts 1, 3 and 4 are used, so a
            // name needs at least five '_'-separated parts, and the last four characters of part 4
            // are removed.
            if (!(_model.DontCaputeredNodeCheckDetails) && _model.NodeCheckEnvelopeDetailsBMPFiles != null)
            {
                foreach (string img in _model.NodeCheckEnvelopeDetailsBMPFiles)
                {
                    string[] imgSplit = img.Split('_');
                    yield return AddImageAndCaption(img, Language.GetFromDictionary("frmTab", "ReportImg100") + imgSplit[1] + " - Dir: " + imgSplit[3] + " - " + imgSplit[4].Remove(imgSplit[4].Length - 4));
                }
            }
        }

        private IEnumerable<Image> ImagesIndicatoridirischioSL()
        {
            foreach (LimitStateDefinition ls in reg.LimitStateDefinitions)
            {
                // The direction index from GetDirOfMinPGA selects the entry of
                // CapacityAnalysisName shown after the limit state name. The file is "indicatore"
                // plus the name plus ".jpg".
                int MAX = ls.GetDirOfMinPGA();
                yield return AddImageAndCaption("indicatore" + ls.Name + ".jpg", Language.GetFromDictionary("frmTab", "ReportImg104") + ls.Name + " - " + ls.CapacityAnalysisName[MAX]);
            }


        }

        #endregion

        #region Geo

        private IEnumerable<Paragraph> ParagraphsSNATCH5001()
        {
            foreach (_3DMGeoCore.Terreno trr in _ModelGeo.Terreni)
            {
                // "<" is escaped to "&lt;" so the long description is not read as markup, then a
                // period, a tab and a break are appended. Other markup characters are left as they
                // are.
                string longDescr = trr.DescrizioneEstesa.Replace("<", "&lt;") + "." + "\t" + "<br/>";
                yield return new Paragraph() { title = "<b>" + trr.Name + " - " + trr.DescrizioneBreve + "</b>", body = longDescr, alignment = Alignment.Both };
            }
        }

        private IEnumerable<Paragraph> ParagraphsSNATCH5002()
        {
            foreach (_3DMGeoCore.Stratigrafia str in _ModelGeo.Stratigrafie)
            {
                string titolo = str.Name;
                // Text1 is added to the title only when it is neither null nor empty.
                if (str.Text1 != null && str.Text1 != "") titolo = titolo + " - " + str.Text1;

                string body = Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg1068") + str.Sondaggio + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg1068b") + "<br/>";
                foreach (_3DMGeoCore.Strato strati in str.Strati)
                {
                    // Each layer's depths are divided by 100 and formatted with the current
                    // culture: an Hsup of 250 prints as 2.5.
                    body = body + " - " + strati.Terreno.Name + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg1071") + (strati.Hsup / 100f).ToString() + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg1072") + (strati.Hinf / 100f).ToString() + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg1073") + "<br/>";
                }
                // Each of the two water-table flags adds either its depth sentence or its
                // localized "none" sentence, so the body always ends with two such lines.
                if (str.FaldaCD)
                    body = body + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg1074") + (str.ProfonditaFaldaCD / 100f).ToString() + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg1075") + ".<br/>";
                else
                    body = body + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg1076") + ".<br/>";
                if (str.FaldaCND)
                    body = body + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg1077") + (str.ProfonditaFaldaCND / 100f).ToString() + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg1078") + ".<br/>";
                else
                    body = body + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg1079") + ".<br/>";

                // Paragraph tags are removed first, and "<br>" is normalized before breaks are
                // collapsed, so the collapse also sees converted tags. Each Replace makes one pass
                // over non-overlapping pairs only: three breaks become two, four spaces become
                // two, and "..." becomes "..".
                body = body.Replace("<p>", " ");
                body = body.Replace("</p>", ".");

                body = body.Replace("<br>", "<br/>");
                body = body.Replace("<br/><br/>", "<br/>");
                body = body.Replace("  ", " ");
                body = body.Replace("..", ".");

                yield return new Paragraph() { title = "<b>" + titolo + "</b>", body = body, alignment = Alignment.Left };
            }
        }

        #endregion Geo
    }
}
