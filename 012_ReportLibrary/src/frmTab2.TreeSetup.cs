/*
 * Builds the report-selection trees of this control from a saved state file and attaches them to
 * the chapter, input, output and geotechnical tree views. InitTreeView first reads up to four
 * semicolon-separated lines from CSVFileName into four bool arrays, one array per line. It then
 * creates ReportTreeNode hierarchies, and each node takes its flag from a fixed slot index in one
 * of those arrays. The output array feeds three separate roots, while the geotechnical line and
 * trees are handled only when GeoAddOn is true. Each root is then initialized, attached with
 * AddNodeToTreeView and expanded, and the analysis and envelope views get one disabled caption
 * node each.
 */
#region Using directives

using System;
using System.IO;
using System.Reflection;
using BelleLio;
using lang3dm;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using System.Linq;
using ReportBase;
using ModelManagement;
using _3DMCore;
using _3DMGeoCore;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using ThemeManagementUI;
#endregion Using directives

namespace ReportLibrary
{
    public partial class frmTab2 : UserControl
    {

        /// <summary>
        /// Initialize the treeview
        /// </summary>
        public void InitTreeView()
        {
            // array and variable to initialize the treewiew
            bool[] resTreeViewCap = new bool[16];
            // Each array has exactly as many entries as the slots read below: chapter slots run
            // 0..15 and input slots 0..52. Adding a node means growing its array and its column on
            // the CSV line together. An index past the array end throws IndexOutOfRangeException
            // while the tree is being built.
            bool[] resTreeViewInput = new bool[53];
            // Output slots 0..30 are split across three roots: 0..24 for the output tables tree,
            // 25..27 for the out-of-plane checks and 28..30 for the envelopes. All three are
            // therefore stored on the same CSV line.
            bool[] resTreeViewOuput = new bool[31];
            // Geo slots run 0..26: chapters use 0..12 and the geotechnical tables use 13..26.
            // Slots 23..26 feed nodes that exist only when _modelGeo is set, and slots 25..26 only
            // in the non-edometric settlement case.
            bool[] resTreeViewGeo = new bool[27];

            // if the file exists
            if (System.IO.File.Exists(CSVFileName))
            {
                // read the cvs file to recover the treeview status
                using (StreamReader r = new StreamReader(CSVFileName))
                {
                    // The first line of the file holds the chapter flags. No exception is caught
                    // around the reader, so an unreadable file ends the method before any tree is
                    // built or attached.
                    string line = r.ReadLine();
                    // A missing line (end of file) is turned into an empty string, and its Split
                    // gives one empty token. That token fails the "0"/"1" test, so every flag of
                    // the group falls to false. Example: for "1;0;1" slots 0 and 2 become true,
                    // slot 1 false, and slots 3..15 false because i has passed values.Count().
                    string[] values = (line ?? string.Empty).Split(';');
                    // The loop is driven by the array length, not by the token count. Tokens past
                    // slot 15 are ignored, and slots with no token get the default false.
                    for (int i = 0; i < resTreeViewCap.Count(); i++)
                    {
                        // the line contains the values
                        if (i < values.Count() && (values[i] == "0" || values[i] == "1"))
                        {
                            // The guard above admits only the exact strings "0" and "1", which
                            // convert to 0 and 1, so one of the two branches always assigns.
                            // Tokens such as " 1", "1.0" or "true" fail the guard and take the
                            // else branch, which yields false.
                            if (Conversions.ToSingle(values[i]) == 0.0)
                            {
                                // chapter not selected
                                resTreeViewCap[i] = false; //checkbox chapter deselected
                            }
                            else if (Conversions.ToSingle(values[i]) == 1.0)
                            {
                                //chapter selected
                                resTreeViewCap[i] = true; // checkbox chapter selected
                            }
                        }
                        // the line doesn't contain the values
                        else
                        {
                            //default value
                            resTreeViewCap[i] = false;
                        }


                    }
                    //read the second line -> Input Tables
                    line = r.ReadLine();
                    // The second line maps by position onto the 53 input slots, with the same
                    // rules as the chapter line: a short line leaves the trailing slots false, and
                    // extra tokens are ignored.
                    values = (line ?? string.Empty).Split(';');
                    // Column i of this line is read by the node built with resTreeViewInput[kk+i]
                    // further down. The column order of the file must therefore follow the slot
                    // numbers used in those constructor calls, not the order in which the nodes
                    // appear on screen.
                    for (int i = 0; i < resTreeViewInput.Count(); i++)
                    {
                        // the line contains the values
                        if (i < values.Count() && (values[i] == "0" || values[i] == "1"))
                        {
                            // As for the chapters, only "0" and "1" reach this test, so the flag
                            // is set in one of the two branches.
                            if (Conversions.ToSingle(values[i]) == 0.0)
                            {
                                //input tables not selected
                                resTreeViewInput[i] = false; //checkbox input tables deselected
                            }
                            else if (Conversions.ToSingle(values[i]) == 1.0)
                            {
                                //input tables selected
                                resTreeViewInput[i] = true; // checkbox input tables selected
                            }
                        }
                        // the line doesn't contain the values
                        else
                        {
                            //default -> Input Tables no selected
                            resTreeViewInput[i] = false;
                        }
                    }
                    // read the third line -> Output Tables
                    line = r.ReadLine();
                    // The third line carries all 31 output flags, including the six flags later
                    // read by the out-of-plane root and the envelope root.
                    values = (line ?? string.Empty).Split(';');
                    // Example: a line with only 25 tokens sets the output tables slots 0..24 and
                    // leaves slots 25..30, the out-of-plane and envelope nodes, at false.
                    for (int i = 0; i < resTreeViewOuput.Count(); i++)
                    {
                        // the line contains the values
                        if (i < values.Count() && (values[i] == "0" || values[i] == "1"))
                        {
                            if (Conversions.ToSingle(values[i]) == 0.0)
                            {
                                //Output Tables not selected
                                resTreeViewOuput[i] = false; //checkbox output tables deselected
                            }
                            else if (Conversions.ToSingle(values[i]) == 1.0)
                            {
                                //Output Tables selected
                                resTreeViewOuput[i] = true; // checkbox output tables selected
                            }
                        }
                        // the line doesn't contain the values
                        else
                        {
                            //default -> Output Tables no selected
                            resTreeViewOuput[i] = false;
                        }
                    }
                    // read the fourth line -> Geotechinal Chapters and Tables
                    if (GeoAddOn == true)
                    {
                        // The fourth line is read only when GeoAddOn is true. Otherwise the line
                        // stays unread and the geo array keeps the false values it was created
                        // with.
                        line = r.ReadLine();
                        //check for an empthy file
                        if (line != null)
                        {
                            // Unlike the first three lines, a null line here skips the loop
                            // entirely. The array was created all false, so the result matches
                            // that of an empty line.
                            values = line.Split(';');
                            // The check against values.Count() comes first in its own branch, and
                            // the "0"/"1" test follows it, so a short line cannot index past the
                            // token array.
                            for (int i = 0; i < resTreeViewGeo.Count(); i++)
                            {
                                // if there are more content update the Geo Node
                                if (i < values.Count())
                                {
                                    // the line contains the values
                                    if (values[i] == "0" || values[i] == "1")
                                    {
                                        // Same conversion as the other groups: the guard leaves
                                        // only "0" and "1", so one branch always assigns.
                                        if (Conversions.ToSingle(values[i]) == 0.0)
                                        {
                                            //input tables not selected
                                            resTreeViewGeo[i] = false; //checkbox input tables deselected
                                        }
                                        else if (Conversions.ToSingle(values[i]) == 1.0)
                                        {
                                            //input tables selected
                                            resTreeViewGeo[i] = true; // checkbox input tables selected
                                        }
                                    }
                                    // the line doesn't contain the values
                                    else
                                    {
                                        //default -> Input Tables no selected
                                        resTreeViewGeo[i] = false;
                                    }
                                }
                                // if there is not content, update the Node with the default values
                                else
                                {
                                    // Slots beyond the last token stay false. Example: a geo line
                                    // with 13 tokens sets only chapter slots 0..12 and leaves
                                    // table slots 13..26 unselected.
                                    resTreeViewGeo[i] = false;
                                }
                            }
                        }
                    }
                }
            }
            // the file doesn't exists
            else
            {
                // When the file is absent, every slot of all four groups ends up false, so every
                // node below gets false as its flag. File.Exists also returns false for a null
                // path, which leads here too.
                for (int i = 0; i < resTreeViewCap.Count(); i++)
                {
                    resTreeViewCap[i] = false; //default
                }
                // Input slots 0..52 are all false.
                for (int i = 0; i < resTreeViewInput.Count(); i++)
                {
                    resTreeViewInput[i] = false; //default
                }
                // Output slots 0..30, shared by the three output-side roots, are all false.
                for (int i = 0; i < resTreeViewOuput.Count(); i++)
                {
                    resTreeViewOuput[i] = false; //default
                }
                // The geo array is cleared here even when GeoAddOn is false, although it is then
                // never read.
                for (int i = 0; i < resTreeViewGeo.Count(); i++)
                {
                    resTreeViewGeo[i] = false; //default
                }
            }

            // kk is a base offset added to every slot index. It is reset to 0 before each group
            // and never moved, so each kk+n below is simply column n of that group's CSV line.
            int kk = 0;
            // Sections in Report Tree
            rootChapter = new ReportTreeNode("Relazione Generale", isRootNode: true)
            {
                IsInitiallySelected = true
            };

            //Relazione Generale niv. 1
            rootChapter.Children.Add(new ReportTreeNode(ReportTableEnum.GeneralReport, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "GeneralReport2", "Text", "Controls"), resTreeViewCap[kk])
            {
                Children =
                {
                   //Inserimento Dati niv. 2
                    new ReportTreeNode(ReportTableEnum.Index, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2500"), resTreeViewCap[kk+1]),
                    new ReportTreeNode(ReportTableEnum.Ch1, isRootNode: true, "CAP01 - " + lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2501"), resTreeViewCap[kk+2]),
                    new ReportTreeNode(ReportTableEnum.Ch2, isRootNode: true, "CAP02 - " + lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2502"), resTreeViewCap[kk+3]),
                    new ReportTreeNode(ReportTableEnum.Ch3, isRootNode: true, "CAP03 - " + lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2503"), resTreeViewCap[kk+4]),
                    new ReportTreeNode(ReportTableEnum.Ch4, isRootNode: true, "CAP04 - " + lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2504"), resTreeViewCap[kk+5]),
                    new ReportTreeNode(ReportTableEnum.Ch5, isRootNode: true, "CAP05 - " + lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2505"), resTreeViewCap[kk+6]),
                    new ReportTreeNode(ReportTableEnum.Ch6, isRootNode: true, "CAP06 - " + lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2506"), resTreeViewCap[kk+7]),
                    new ReportTreeNode(ReportTableEnum.Ch7, isRootNode: true, "CAP07 - " + lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2507"), resTreeViewCap[kk+8]),
                    new ReportTreeNode(ReportTableEnum.Ch8, isRootNode: true, "CAP08 - " + lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2508"), resTreeViewCap[kk+9]),
                    new ReportTreeNode(ReportTableEnum.Ch9, isRootNode: true, "CAP09 - " + lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2509"), resTreeViewCap[kk+10]),
                    new ReportTreeNode(ReportTableEnum.Ch10, isRootNode: true, "CAP10 - " + lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2510"), resTreeViewCap[kk+11]),
                    new ReportTreeNode(ReportTableEnum.Ch11, isRootNode: true, "CAP11 - " + lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2511"), resTreeViewCap[kk+12]),
                    new ReportTreeNode(ReportTableEnum.Ch12, isRootNode: true, "CAP12 - " + lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2512"), resTreeViewCap[kk+13]),
                    new ReportTreeNode(ReportTableEnum.Ch13, isRootNode: true, "CAP13 - " + lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2513"), resTreeViewCap[kk+14]),
                    new ReportTreeNode(ReportTableEnum.Ch14, isRootNode: true, "CAP14 - " + lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2535"), resTreeViewCap[kk+15])
                }
            });
            #region Tabulati di Input ----------------------------------------------------------------------------
            // Input slots start again at 0 because they come from the second CSV line, not from
            // the chapter line.
            kk = 0;

            // Create variabile rootInput to add the other node
            rootInput = new ReportTreeNode("Tabulati di Input", isRootNode: true)
            {
                IsInitiallySelected = true
            };

            //Tabulati di Input level 1
            rootInput.Children.Add(new ReportTreeNode(ReportTableEnum.Input, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "TabulatiDiInput", "Text", "Controls"), resTreeViewInput[kk])
            {
                Children =
                {
                    //Inserimento Dati level 2
                    new ReportTreeNode(ReportTableEnum.INDEXIN, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2500"), resTreeViewInput[kk+1]),
                    new ReportTreeNode(ReportTableEnum.GEOMETRIA, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg054"), resTreeViewInput[kk+2]),
                    new ReportTreeNode(ReportTableEnum.MATERIALI, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg055"), resTreeViewInput[kk+3]),
                    new ReportTreeNode(ReportTableEnum.TIPOLOGIE, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg056"), resTreeViewInput[kk+4]),
                    new ReportTreeNode(ReportTableEnum.ELEMENTI, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg057"), resTreeViewInput[kk+5]),
                    new ReportTreeNode(ReportTableEnum.CARICHI, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg058"), resTreeViewInput[kk+6]),
                    new ReportTreeNode(ReportTableEnum.ANALISI, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg059"), resTreeViewInput[kk+7]),
                    new ReportTreeNode(ReportTableEnum.MECCANISMI, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg060"), resTreeViewInput[kk+8])
                }
            });

            // Setting Controller Tab level 3
            rootInput.Children[0].Children[1].Children.Add(new ReportTreeNode(ReportTableEnum.Level, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2425"), resTreeViewInput[kk+9]));
            // Children[1] is the second level-2 child added above (ReportTableEnum.GEOMETRIA). These
            // indexed paths depend on the order of the Children initializer, so inserting a
            // level-2 node shifts every parent reference below.
            rootInput.Children[0].Children[1].Children.Add(new ReportTreeNode(ReportTableEnum.Node, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg064"), resTreeViewInput[kk+10]));
            // The GEOMETRIA leaves take slots 9..11, after the eight level-2 nodes that use slots
            // 1..8.
            rootInput.Children[0].Children[1].Children.Add(new ReportTreeNode(ReportTableEnum.Walls, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg065"), resTreeViewInput[kk+11]));

            // famiglie di sezioni livello 3
            rootInput.Children[0].Children[2].Children.Add(new ReportTreeNode(ReportTableEnum.Oldmasonry, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg066"), resTreeViewInput[kk+12]));
            // The family-of-sections leaves hang under Children[2], the level-2 node with
            // ReportTableEnum.MATERIALI.
            rootInput.Children[0].Children[2].Children.Add(new ReportTreeNode(ReportTableEnum.Newmasonry, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg067"), resTreeViewInput[kk+13]));
            // The MATERIALI leaves take slots 12..18, in the order of these Add calls.
            rootInput.Children[0].Children[2].Children.Add(new ReportTreeNode(ReportTableEnum.MasonrySettings, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg068"), resTreeViewInput[kk+14]));
            rootInput.Children[0].Children[2].Children.Add(new ReportTreeNode(ReportTableEnum.Concrete, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg069"), resTreeViewInput[kk+15]));
            // Slot 16 is used by the SteelFrame leaf, and slots 17 and 18 by the next two leaves.
            rootInput.Children[0].Children[2].Children.Add(new ReportTreeNode(ReportTableEnum.SteelFrame, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg070"), resTreeViewInput[kk+16]));
            rootInput.Children[0].Children[2].Children.Add(new ReportTreeNode(ReportTableEnum.SteellBar, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg071"), resTreeViewInput[kk+17]));
            rootInput.Children[0].Children[2].Children.Add(new ReportTreeNode(ReportTableEnum.UserMaterial, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg072"), resTreeViewInput[kk+18]));

            // Materiali level 3
            rootInput.Children[0].Children[3].Children.Add(new ReportTreeNode(ReportTableEnum.MasonryTemplate, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg073"), resTreeViewInput[kk+19]));
            // Children[3] is the TIPOLOGIE level-2 node. Its 17 leaves take slots 19..35, from
            // MasonryTemplate at 19 to ReinfNodiToCheckTemplate at 35.
            rootInput.Children[0].Children[3].Children.Add(new ReportTreeNode(ReportTableEnum.RCWallTemplate, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg074"), resTreeViewInput[kk+20]));
            rootInput.Children[0].Children[3].Children.Add(new ReportTreeNode(ReportTableEnum.BeamSectionTemplateGeneral, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg074b"), resTreeViewInput[kk+21]));
            rootInput.Children[0].Children[3].Children.Add(new ReportTreeNode(ReportTableEnum.BeamSectionTemplateDimension, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg075"), resTreeViewInput[kk+22]));
            rootInput.Children[0].Children[3].Children.Add(new ReportTreeNode(ReportTableEnum.BeamSectionTemplateSettings, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg076"), resTreeViewInput[kk+23]));
            rootInput.Children[0].Children[3].Children.Add(new ReportTreeNode(ReportTableEnum.BeamSectionTemplateReinforce, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg077"), resTreeViewInput[kk+24]));
            rootInput.Children[0].Children[3].Children.Add(new ReportTreeNode(ReportTableEnum.BeamTemplate, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg078"), resTreeViewInput[kk+25]));
            rootInput.Children[0].Children[3].Children.Add(new ReportTreeNode(ReportTableEnum.FoundationTemplate, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg079"), resTreeViewInput[kk+26]));
            rootInput.Children[0].Children[3].Children.Add(new ReportTreeNode(ReportTableEnum.FloorSectionTemplate, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2450"), resTreeViewInput[kk+27]));
            rootInput.Children[0].Children[3].Children.Add(new ReportTreeNode(ReportTableEnum.FloorTemplate, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg080"), resTreeViewInput[kk+28]));
            // The CAM caption, like "Fibre Net" and "Armox" below, is a literal string rather than
            // a GetFromDictionary lookup. These captions are the same in every language.
            rootInput.Children[0].Children[3].Children.Add(new ReportTreeNode(ReportTableEnum.CamTemplate, isRootNode: true, "CAM", resTreeViewInput[kk+29]));
            rootInput.Children[0].Children[3].Children.Add(new ReportTreeNode(ReportTableEnum.FiberTemplate, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg081"), resTreeViewInput[kk+30]));
            rootInput.Children[0].Children[3].Children.Add(new ReportTreeNode(ReportTableEnum.DalteRenTemplate, isRootNode: true, "Fibre Net", resTreeViewInput[kk+31]));
            rootInput.Children[0].Children[3].Children.Add(new ReportTreeNode(ReportTableEnum.DalteRenTemplateAdv, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2445"), resTreeViewInput[kk+32]));
            rootInput.Children[0].Children[3].Children.Add(new ReportTreeNode(ReportTableEnum.ReinforcedMasonryTemplate, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2446"), resTreeViewInput[kk+33]));
            rootInput.Children[0].Children[3].Children.Add(new ReportTreeNode(ReportTableEnum.ArmoxTemplate, isRootNode: true, "Armox", resTreeViewInput[kk+34]));
            // Slot 35 closes the TIPOLOGIE group, and the ELEMENTI group continues at 36.
            rootInput.Children[0].Children[3].Children.Add(new ReportTreeNode(ReportTableEnum.ReinfNodiToCheckTemplate, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2536"), resTreeViewInput[kk+35]));

            // Derivati Da PSTA level 3
            rootInput.Children[0].Children[4].Children.Add(new ReportTreeNode(ReportTableEnum.Panels, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg082"), resTreeViewInput[kk+36]));
            // The leaves under Children[4] (ReportTableEnum.ELEMENTI) use slots 36..44.
            rootInput.Children[0].Children[4].Children.Add(new ReportTreeNode(ReportTableEnum.ReinforcedPanelsSettings, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2447"), resTreeViewInput[kk+37]));
            rootInput.Children[0].Children[4].Children.Add(new ReportTreeNode(ReportTableEnum.Bodies, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2448"), resTreeViewInput[kk+38]));
            rootInput.Children[0].Children[4].Children.Add(new ReportTreeNode(ReportTableEnum.LoadPanels, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg083"), resTreeViewInput[kk+39]));
            rootInput.Children[0].Children[4].Children.Add(new ReportTreeNode(ReportTableEnum.Frames, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg084"), resTreeViewInput[kk+40]));
            rootInput.Children[0].Children[4].Children.Add(new ReportTreeNode(ReportTableEnum.Foundations, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg085"), resTreeViewInput[kk+41]));
            rootInput.Children[0].Children[4].Children.Add(new ReportTreeNode(ReportTableEnum.Floors, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg086"), resTreeViewInput[kk+42]));
            rootInput.Children[0].Children[4].Children.Add(new ReportTreeNode(ReportTableEnum.NodeToCheck, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2537"), resTreeViewInput[kk+43]));
            // ElementGroups at slot 44 closes the ELEMENTI group, and the next slot, 45, belongs
            // to the CARICHI leaves.
            rootInput.Children[0].Children[4].Children.Add(new ReportTreeNode(ReportTableEnum.ElementGroups, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2449"), resTreeViewInput[kk+44]));

            // MATERIALI EDIFICI level 3
            rootInput.Children[0].Children[5].Children.Add(new ReportTreeNode(ReportTableEnum.Arealoads, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg087"), resTreeViewInput[kk+45]));
            // The leaves under Children[5] (ReportTableEnum.CARICHI) use slots 45..47.
            rootInput.Children[0].Children[5].Children.Add(new ReportTreeNode(ReportTableEnum.LineLoads, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg088"), resTreeViewInput[kk+46]));
            // PointLoads at slot 47 is the last CARICHI leaf.
            rootInput.Children[0].Children[5].Children.Add(new ReportTreeNode(ReportTableEnum.PointLoads, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg089"), resTreeViewInput[kk+47]));

            // MATERIALI SETTI DI CONTROVENTO level 3
            rootInput.Children[0].Children[6].Children.Add(new ReportTreeNode(ReportTableEnum.ModelJoint, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg090"), resTreeViewInput[kk+48]));
            // The leaves under Children[6] (ReportTableEnum.ANALISI) use slots 48..51.
            rootInput.Children[0].Children[6].Children.Add(new ReportTreeNode(ReportTableEnum.LoadCombinations, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg091"), resTreeViewInput[kk+49]));
            rootInput.Children[0].Children[6].Children.Add(new ReportTreeNode(ReportTableEnum.NonSeismicAnalysis, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg092"), resTreeViewInput[kk+50]));
            // Slot 51 closes the ANALISI group, and the single MECCANISMI leaf that follows takes
            // slot 52.
            rootInput.Children[0].Children[6].Children.Add(new ReportTreeNode(ReportTableEnum.SeismicAnalysis, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg093"), resTreeViewInput[kk+51]));

            // PARASISMA EDIFICI level 3
            rootInput.Children[0].Children[7].Children.Add(new ReportTreeNode(ReportTableEnum.Outofplane, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg094"), resTreeViewInput[kk+52]));

            #endregion Tabulati di Input---------------------------------------------------------------------------------------
            // Slot 52 above was the last entry of the 53-element input array. kk is reset here for
            // the output group, whose slots come from the third CSV line.
            kk = 0;
            #region Tabulati di Output----------------------------------------------------------------------------------------

            // Create variabile rootOutput to add the other node
            rootOutput = new ReportTreeNode("Tabulati di Output", isRootNode: true)
            {
                IsInitiallySelected = true
            };

            // retTreeViewOuput
            rootOutput.Children.Add(new ReportTreeNode(ReportTableEnum.Output, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "Tabulatidioutput", "Text", "Controls"), resTreeViewOuput[kk])
            {
                Children =
                {
                    // Inserimento dati level 2
                    new ReportTreeNode(ReportTableEnum.INDEXOUT, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2500"), resTreeViewOuput[kk+1]),
                    new ReportTreeNode(ReportTableEnum.PANNELLI, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg096"), resTreeViewOuput[kk+2]),
                    new ReportTreeNode(ReportTableEnum.SETTI, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg100"), resTreeViewOuput[kk+3]),
                    new ReportTreeNode(ReportTableEnum.SOLAI, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg104"), resTreeViewOuput[kk+4]),
                    new ReportTreeNode(ReportTableEnum.ASTE, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg107"), resTreeViewOuput[kk+5]),
                    new ReportTreeNode(ReportTableEnum.FONDAZIONI, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg111"), resTreeViewOuput[kk+6]),
                    new ReportTreeNode(ReportTableEnum.SCARICHI, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg121"), resTreeViewOuput[kk+7]),
                    new ReportTreeNode(ReportTableEnum.VERIFICHE, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg115"), resTreeViewOuput[kk+8])
                }
            });
            // Setting Controller tab level 3
            rootOutput.Children[0].Children[1].Children.Add(new ReportTreeNode(ReportTableEnum.DispPanelNodes, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg095"), resTreeViewOuput[kk+9]));
            // These leaves belong to Children[1], the level-2 node with ReportTableEnum.PANNELLI.
            rootOutput.Children[0].Children[1].Children.Add(new ReportTreeNode(ReportTableEnum.StressAndStrainPanelEdges, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg097"), resTreeViewOuput[kk+10]));
            rootOutput.Children[0].Children[1].Children.Add(new ReportTreeNode(ReportTableEnum.OnPlaneBehaviourPanels, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg098"), resTreeViewOuput[kk+11]));

            // material Edifices level 3
            rootOutput.Children[0].Children[2].Children.Add(new ReportTreeNode(ReportTableEnum.DispRCWallNodes, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg099"), resTreeViewOuput[kk+12]));
            // Children[2] is the level-2 node with ReportTableEnum.SETTI.
            rootOutput.Children[0].Children[2].Children.Add(new ReportTreeNode(ReportTableEnum.StressAndStrainRCWallEdges, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg101"), resTreeViewOuput[kk+13]));
            // The SETTI leaves take slots 12..14, mirroring the three PANNELLI leaves at 9..11.
            rootOutput.Children[0].Children[2].Children.Add(new ReportTreeNode(ReportTableEnum.OnPlaneBehaviourRCWalls, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg102"), resTreeViewOuput[kk+14]));

            // Soil and foundation configuration level 3
            rootOutput.Children[0].Children[3].Children.Add(new ReportTreeNode(ReportTableEnum.DispAndForceDeformableFloor, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg1154"), resTreeViewOuput[kk+15]));
            // Children[3] is the level-2 node with ReportTableEnum.SOLAI.
            rootOutput.Children[0].Children[3].Children.Add(new ReportTreeNode(ReportTableEnum.DispAndForceRigidFloor, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg105"), resTreeViewOuput[kk+16]));

            // Solettte - Setting up Storeys and floors type level 3
            rootOutput.Children[0].Children[4].Children.Add(new ReportTreeNode(ReportTableEnum.DispAndForceNodeBeams, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg106"), resTreeViewOuput[kk+17]));
            // Children[4] is the level-2 node with ReportTableEnum.ASTE. ReportTableEnum.PlasticHinges is not added here,
            // so the enum values are not contiguous with the slots.
            rootOutput.Children[0].Children[4].Children.Add(new ReportTreeNode(ReportTableEnum.ShearChecks, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg108"), resTreeViewOuput[kk+18]));
            // NodeChecks takes slot 19 and closes the ASTE group. FONDAZIONI and SCARICHI then get
            // one leaf each, at slots 20 and 21.
            rootOutput.Children[0].Children[4].Children.Add(new ReportTreeNode(ReportTableEnum.NodeChecks, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2535"), resTreeViewOuput[kk+19]));

            // Walls (analysis in C. Increase factors) level 3
            rootOutput.Children[0].Children[5].Children.Add(new ReportTreeNode(ReportTableEnum.DispAndForceNodeFoundations, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg106"), resTreeViewOuput[kk+20]));

            // Stair and Elevator analysis report resulst level 3
            rootOutput.Children[0].Children[6].Children.Add(new ReportTreeNode(ReportTableEnum.DischargesConstraints, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg112"), resTreeViewOuput[kk+21]));
            // Children[7] (ReportTableEnum.VERIFICHE) takes slots 22..24, the last slots owned by the
            // output tables tree.
            rootOutput.Children[0].Children[7].Children.Add(new ReportTreeNode(ReportTableEnum.ShearChecksInPlane, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg122"), resTreeViewOuput[kk+22]));
            rootOutput.Children[0].Children[7].Children.Add(new ReportTreeNode(ReportTableEnum.BucklingChecksInPlane, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg124"), resTreeViewOuput[kk+23]));
            // Slot 24 is the last slot of rootOutput. Slots 25..30 of the same array continue in
            // the two roots below.
            rootOutput.Children[0].Children[7].Children.Add(new ReportTreeNode(ReportTableEnum.BucklingChecksOutOfPlane, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg125"), resTreeViewOuput[kk+24]));
            #endregion Tabulati di Output--------------------------------------------------------------------------

            #region Table output out of Plane --------------------------------------------------------------------
            rootOutOfPlaneChecks = new ReportTreeNode("Verifiche fuori piano", isRootNode: true)
            {
                IsInitiallySelected = true
            };

            // The parent takes slot 25, and its SLD and SLV children take slots 26 and 27.
            rootOutOfPlaneChecks.Children.Add(new ReportTreeNode(ReportTableEnum.OutOfPlaneChecks, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg119"), resTreeViewOuput[kk+25])
            {
                Children =
                {
                    // verifica spanciamento e stato fessurativo
                    new ReportTreeNode(ReportTableEnum.SLDChecks, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg118"), resTreeViewOuput[kk+26]),
                    new ReportTreeNode(ReportTableEnum.SLVChecks, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2451"), resTreeViewOuput[kk+27])
                }
            });
            #endregion Table output out of Plane  ----------------------------------------------------------------
            #region Tabulati Inviluppi ---------------------------------------------------------------------------

            // The envelope root is the third root fed by the output array and uses its last slots,
            // 28..30. It is attached to treeViewOutput as well.
            rootEnvelop = new ReportTreeNode("Inviluppi", isRootNode: true)
            {
                IsInitiallySelected = true
            };
            // Parent at slot 28 and its two children at 29 and 30, the last index of the
            // 31-element output array.
            rootEnvelop.Children.Add(new ReportTreeNode(ReportTableEnum.Envelop, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2452"), resTreeViewOuput[kk+28])
            {
                Children =
                {
                    new ReportTreeNode(ReportTableEnum.DischargesConstraintsEnv, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2453"), resTreeViewOuput[kk+29]),
                    new ReportTreeNode(ReportTableEnum.BucklingChecksOutOfPlaneEnv, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2454"), resTreeViewOuput[kk+30])
                }
            });
            #endregion
            #region Modulo Geotecnico -------------------------------------------------------------------
            // The geo trees are built only when GeoAddOn is true. Otherwise this method does not
            // assign rootChapterGeo or rootTabGeo, and the attach block further down is skipped
            // under the same test.
            if (GeoAddOn == true)
            {
                #region Relazione Geotecnica ----------------------------------------------------------------------------
                // kk resets for the geo array. Unlike the other views, one array here feeds both
                // geo roots: the chapters use slots 0..12 and the tables 13..26.
                kk = 0;
                // Create variabile rootChapter to add the other node
                rootChapterGeo = new ReportTreeNode("Relazione Geotecnica", isRootNode: true)
                {
                    IsInitiallySelected = true
                };

                //Relazione Generale level 1
                rootChapterGeo.Children.Add(new ReportTreeNode(ReportTableEnum.GeneralReportGeo, isRootNode: true, lang3dm.Language.GetFromDictionary("ModelGeo", "RelazioneGeotecnica"), resTreeViewGeo[kk])
                {
                    Children =
                    {
                        //Relazione Generale level 2
                        new ReportTreeNode(ReportTableEnum.IndexGeo, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2500"), resTreeViewGeo[kk+1]),
                        new ReportTreeNode(ReportTableEnum.Ch1Geo, isRootNode: true, "CAP01 - " + lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2501"), resTreeViewGeo[kk+2]),
                        new ReportTreeNode(ReportTableEnum.Ch2Geo, isRootNode: true, "CAP02 - " + lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2502"), resTreeViewGeo[kk+3]),
                        new ReportTreeNode(ReportTableEnum.Ch3Geo, isRootNode: true, "CAP03 - " + lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2514"), resTreeViewGeo[kk+4]),
                        new ReportTreeNode(ReportTableEnum.Ch4Geo, isRootNode: true, "CAP04 - " + lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2515"), resTreeViewGeo[kk+5]),
                        new ReportTreeNode(ReportTableEnum.Ch5Geo, isRootNode: true, "CAP05 - " + lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2516"), resTreeViewGeo[kk+6]),
                        new ReportTreeNode(ReportTableEnum.Ch6Geo, isRootNode: true, "CAP06 - " + lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2517"), resTreeViewGeo[kk+7]),
                        new ReportTreeNode(ReportTableEnum.Ch7Geo, isRootNode: true, "CAP07 - " + lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2518"), resTreeViewGeo[kk+8]),
                        new ReportTreeNode(ReportTableEnum.Ch8Geo, isRootNode: true, "CAP08 - " + lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2519"), resTreeViewGeo[kk+9]),
                        new ReportTreeNode(ReportTableEnum.Ch9Geo, isRootNode: true, "CAP09 - " + lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2520"), resTreeViewGeo[kk+10]),
                        new ReportTreeNode(ReportTableEnum.Ch10Geo, isRootNode: true, "CAP10 - " + lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2521"), resTreeViewGeo[kk+11]),
                        new ReportTreeNode(ReportTableEnum.Ch11Geo, isRootNode: true, "CAP11 - " + lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg2522"), resTreeViewGeo[kk+12])
                    }
                });
                #endregion

                #region Tabulati Geo -----------------------------------------------------------------------------------

                // Create variabile rootTabGeo to add the other node
                rootTabGeo = new ReportTreeNode("Tabulati Geotecnici", isRootNode: true)
                {
                    IsInitiallySelected = true
                };
                // The TabGeo parent takes slot 13, with INPUT at 14 and OUTPUT at 15. The level-3
                // leaves are attached to these two by position: Children[0] for INPUT and
                // Children[1] for OUTPUT.
                rootTabGeo.Children.Add(new ReportTreeNode(ReportTableEnum.TabGeo, isRootNode: true, lang3dm.Language.GetFromDictionary("frmTab", "TabulatiGeotecniciToolStripMenuItem", "Text", "Controls"), resTreeViewGeo[kk+13])
                {
                    Children =
                    {
                        new ReportTreeNode(ReportTableEnum.InputGeo, isRootNode: true, "INPUT", resTreeViewGeo[kk+14]),
                        new ReportTreeNode(ReportTableEnum.InputGeo, isRootNode: true, "OUTPUT", resTreeViewGeo[kk+15])
                    }
                });

                // Setting Controller Tab level 3
                rootTabGeo.Children[0].Children[0].Children.Add(new ReportTreeNode(ReportTableEnum.Litotipi, isRootNode: true, lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg100"), resTreeViewGeo[kk+16]));
                // The INPUT leaves take slots 16..18.
                rootTabGeo.Children[0].Children[0].Children.Add(new ReportTreeNode(ReportTableEnum.Stratigrafie, isRootNode: true, lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg102"), resTreeViewGeo[kk+17]));
                rootTabGeo.Children[0].Children[0].Children.Add(new ReportTreeNode(ReportTableEnum.FondazioniGeo, isRootNode: true, lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg103"), resTreeViewGeo[kk+18]));

                // Setting Controller Tab level 3
                rootTabGeo.Children[0].Children[1].Children.Add(new ReportTreeNode(ReportTableEnum.Sollecitazioni, isRootNode: true, lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg104"), resTreeViewGeo[kk+19]));
                // Together with Sollecitazioni above, these leaves fill slots 19..22 of the OUTPUT
                // node whether or not a geo model is loaded.
                rootTabGeo.Children[0].Children[1].Children.Add(new ReportTreeNode(ReportTableEnum.LimitSLUA, isRootNode: true, lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg106"), resTreeViewGeo[kk+20]));
                rootTabGeo.Children[0].Children[1].Children.Add(new ReportTreeNode(ReportTableEnum.CorrectSLUA, isRootNode: true, lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg107"), resTreeViewGeo[kk+21]));
                rootTabGeo.Children[0].Children[1].Children.Add(new ReportTreeNode(ReportTableEnum.Scorrimento, isRootNode: true, lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg108"), resTreeViewGeo[kk+22]));

                // The settlement leaves depend on the loaded geo model. When _modelGeo is null,
                // none of slots 23..26 is used and the OUTPUT node keeps only its four leaves.
                if (_modelGeo != null)
                {
                    // Here isRootNode is taken from the model property HasReportCD_SLE instead of
                    // the constant true used by every other node, so that argument varies from
                    // model to model.
                    rootTabGeo.Children[0].Children[1].Children.Add(new ReportTreeNode(ReportTableEnum.CedGranaGrossa, isRootNode: _modelGeo.HasReportCD_SLE, lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg109"), resTreeViewGeo[kk+23]));
                    // With the simplified formulation only one leaf is added, under ReportTableEnum.CedGranaFine, so
                    // slots 25 and 26 go unused. Either way, slot 24 maps to ReportTableEnum.CedGranaFine, though its
                    // caption differs between the two branches.
                    if (_modelGeo.CalcoloCedCND == ModelGeo.CalcoloCedCNDEnum.Edometrico)
                        rootTabGeo.Children[0].Children[1].Children.Add(new ReportTreeNode(ReportTableEnum.CedGranaFine, isRootNode: _modelGeo.HasReportCND_SLE, lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg113"), resTreeViewGeo[kk+24]));
                    else
                    {
                        // In the non-edometric case three leaves are added, at slots 24, 25 and
                        // 26, and each takes isRootNode from HasReportCND_SLE.
                        rootTabGeo.Children[0].Children[1].Children.Add(new ReportTreeNode(ReportTableEnum.CedGranaFine, isRootNode: _modelGeo.HasReportCND_SLE, lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg110"), resTreeViewGeo[kk+24]));
                        rootTabGeo.Children[0].Children[1].Children.Add(new ReportTreeNode(ReportTableEnum.CedGranaFineCons, isRootNode: _modelGeo.HasReportCND_SLE, lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg111"), resTreeViewGeo[kk+25]));
                        rootTabGeo.Children[0].Children[1].Children.Add(new ReportTreeNode(ReportTableEnum.CedGranaFineEnd, isRootNode: _modelGeo.HasReportCND_SLE, lang3dm.Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg112"), resTreeViewGeo[kk+26]));
                    }
                }

                #endregion Tabulati Geo
            }
            #endregion
            // initialize the treeview cap
            rootChapter.Initialize();
            // Each root is initialized before it is attached. treeViewChapter holds only this
            // root, so ExpandAll below opens the chapter tree completely.
            AddNodeToTreeView(ref rootChapter, this.treeViewChapter);
            treeViewChapter.Focus();
            treeViewChapter.CheckBoxes = true;
            treeViewChapter.ExpandAll();

            // initialize the treeview input
            rootInput.Initialize();
            // treeViewInput holds only rootInput, so Nodes[0] below refers to that root.
            AddNodeToTreeView(ref rootInput, this.treeViewInput);
            treeViewInput.Focus();
            treeViewInput.CheckBoxes = true;
            // Only the root is expanded here. Its child collection is then passed to ExpandeNode
            // instead of calling ExpandAll on the whole view.
            this.treeViewInput.Nodes[0].Expand();
            ExpandeNode(treeViewInput.Nodes[0].Nodes);

            // initialize the treeview output
            rootOutput.Initialize();
            // treeViewOutput receives three roots in turn: output tables, out-of-plane checks and
            // envelopes. The Nodes[0], Nodes[1] and Nodes[2] indexes below rely on this call
            // order.
            AddNodeToTreeView(ref rootOutput, this.treeViewOutput);
            treeViewOutput.Focus();
            treeViewOutput.CheckBoxes = true;
            // Nodes[0] is the output tables root, and its children go through ExpandeNode as in
            // the input view.
            this.treeViewOutput.Nodes[0].Expand();
            ExpandeNode(treeViewOutput.Nodes[0].Nodes);

            // initialize the treeView Out of Plane
            rootOutOfPlaneChecks.Initialize();
            // After this call Nodes[1] is expected to be the out-of-plane root, and only that root
            // is expanded.
            AddNodeToTreeView(ref rootOutOfPlaneChecks, this.treeViewOutput);
            this.treeViewOutput.Nodes[1].Expand();

            // initialize the treeview inveliluppi
            rootEnvelop.Initialize();
            // Nodes[2] is the envelope root. Moving any of these three AddNodeToTreeView calls
            // changes which root each index refers to.
            AddNodeToTreeView(ref rootEnvelop, this.treeViewOutput);
            this.treeViewOutput.Nodes[2].Expand();

            // Setting For Geotechinal Module
            if (GeoAddOn == true)
            {
                // initialize the treeview cap
                rootChapterGeo.Initialize();
                // treeViewChapterGeo takes the geo chapter root first and the geo tables root
                // second.
                AddNodeToTreeView(ref rootChapterGeo, this.treeViewChapterGeo);
                treeViewChapterGeo.Focus();
                treeViewChapterGeo.CheckBoxes = true;
                // ExpandAll runs before rootTabGeo is attached, so it opens only the chapter tree.
                // The tables root is expanded separately below.
                treeViewChapterGeo.ExpandAll();

                // initialize the treeviewgeo
                rootTabGeo.Initialize();
                AddNodeToTreeView(ref rootTabGeo, this.treeViewChapterGeo);
                // Nodes[1] is the geo tables root added by the previous call, and its children are
                // handed to ExpandeNode as in the input and output views.
                this.treeViewChapterGeo.Nodes[1].Expand();
                ExpandeNode(treeViewChapterGeo.Nodes[1].Nodes);

            }

            // The analysis view is not built from ReportTreeNode or from the CSV flags. It gets
            // one localized caption node and is then disabled, so its check box cannot be changed
            // by the user.
            treeViewAnalysis.Focus();
            treeViewAnalysis.CheckBoxes = true;
            treeViewAnalysis.Nodes.Add(lang3dm.Language.GetFromDictionary("frmTab", "treeViewAnalysis", "Text", "Controls"));
            this.treeViewAnalysis.Enabled = false;

            // Initialize treeView Envelop
            TreeViewEnvelop.Focus();
            // The envelope view follows the analysis view's pattern: check boxes on, one caption
            // node from the dictionary, then the control is disabled.
            TreeViewEnvelop.CheckBoxes = true;
            TreeViewEnvelop.Nodes.Add(lang3dm.Language.GetFromDictionary("frmTab", "TreeViewEnvelop", "Text", "Controls"));
            // At this point rootChapter, rootInput, rootOutput, rootOutOfPlaneChecks and
            // rootEnvelop hold the trees just built, and the two geo roots do too when GeoAddOn is
            // true.
            this.TreeViewEnvelop.Enabled = false;
        }
    }
}
