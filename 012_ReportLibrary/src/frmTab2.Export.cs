/*
 * Builds the report tree views from ReportTreeNode hierarchies and turns their check marks into
 * lists of ReportTableEnum sections. It then exports those sections as Word or PDF reports through
 * ReportManager. Each export menu handler checks its precondition, gathers selected and unselected
 * sections (and, where needed, checked analyses and steps from treeViewAnalysis) and calls SaveAs.
 * SaveAs asks for a file or folder, may capture model images first, and runs SaveAs_InThread on an
 * STA worker thread while the UI thread polls until it ends. The worker copies ReportManager's
 * failure flag into the shared exportFailed field, which SaveAs reads afterwards to warn the user.
 * On close, the check state of every tree and the analysis selection are written to CSV files, and
 * ReadAnalysesCSV passes the analysis rows back to AddTreeNode.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using _3DMCore;
using ThemeManagementUI;
using lang3dm;
using BelleLio;
using TeltaZo;
using Microsoft.VisualBasic;

namespace ReportLibrary
{
    public partial class frmTab2 : UserControl
    {
        /// <summary>
        /// Copies the first level of a ReportTreeNode tree into the TreeView's root collection,
        /// tagging each TreeNode with its ReportTreeNode and checking it from IsChecked. Top-level
        /// children are added whether or not IsEnabled; only deeper levels are filtered. IsChecked
        /// must hold a value here, because .Value on an empty nullable throws
        /// InvalidOperationException.
        /// </summary>
        private void AddNodeToTreeView(ref ReportTreeNode _root, TreeView _treeview)
        {
            foreach (ReportTreeNode Children in _root.Children)
            {
                _treeview.Nodes.Add(Children.Name);
                // The node just added is always the last in the collection, so Count - 1 addresses
                // it.
                _treeview.Nodes[_treeview.Nodes.Count - 1].Tag = Children;
                _treeview.Nodes[_treeview.Nodes.Count - 1].Checked = Children.IsChecked.Value ;
                if (Children.Children.Count > 0)
                {
                    // Deeper levels go through AddSubNodeToTreeView, which applies the IsEnabled
                    // filter.
                    AddSubNodeToTreeView(Children, _treeview.Nodes[_treeview.Nodes.Count - 1]);
                }
            }
        }

        /// <summary>
        /// Recursive counterpart for the levels below the root. A disabled child is skipped
        /// together with its whole subtree, since recursion only happens inside the IsEnabled
        /// branch.
        /// </summary>
        private void AddSubNodeToTreeView(ReportTreeNode _root, TreeNode _treenode)
        {
            foreach (ReportTreeNode Children in _root.Children)
            {
                if (Children.IsEnabled)
                {
                    _treenode.Nodes.Add(Children.Name);
                    _treenode.Nodes[_treenode.Nodes.Count - 1].Tag = Children;
                    _treenode.Nodes[_treenode.Nodes.Count - 1].Checked = Children.IsChecked.Value;
                    if (Children.Children.Count > 0)
                    {
                        AddSubNodeToTreeView(Children, _treenode.Nodes[_treenode.Nodes.Count - 1]);
                    }
                }
            }
        }

        /// <summary>
        /// Expands, with all descendants, only the checked nodes of the given level; unchecked
        /// nodes keep their state and lower levels are not inspected on their own.
        /// </summary>
        private void ExpandeNode(TreeNodeCollection Nodes)
        {
            foreach (TreeNode node in Nodes)
            {
                if (node.Checked)
                {
                    node.ExpandAll();
                }
            }
        }

        private void PopulateComboboxAnalysis()
        {
            // With no elements or no analyses it returns before Clear, so the combo keeps whatever
            // items it already had.
            if (_model.Elements == null || _model.Elements.AUStatics.Count == 0) return;
            ComboBox1.Items.Clear();
            // Index 0 is a localized placeholder entry and is selected, so analyses start at index
            // 1.
            ComboBox1.Items.Add(Language.GetFromDictionary("frmChecks", "frmChecks_Msg001"));
            ComboBox1.SelectedIndex = 0;
            foreach (AUStatic Analysis in _model.Elements.AUStatics)
            {
                // Only analyses that were run, fully or in part, are offered.
                if (Analysis.CurrentState == _3DMCore.Analysis.anExec | Analysis.CurrentState == _3DMCore.Analysis.anIncomplete)
                {
                    // The AUStatic object itself is stored, so the combo shows its ToString text
                    // and SelectedItem yields the analysis.
                    ComboBox1.Items.Add(Analysis);
                }
            }
        }

        /// <summary>
        /// Exports the general calculation report. Sections come from the rootChapter tree, no
        /// analyses are passed, and the default file name is "Report" followed by the current day,
        /// month and four-digit year with no separators.
        /// </summary>
        private void esportaRelazioneDiCalcoloToolStripMenuItem_Click(object sender, EventArgs e)
        {
            List<ReportTableEnum> tabsSelected = new List<ReportTableEnum>();
            List<ReportTableEnum> tabsNotSelcted = new List<ReportTableEnum>();
            GetTabs(rootChapter.Children, ref tabsSelected,ref tabsNotSelcted);
            if (tabsSelected.Count() > 0)
            {
                SaveAs(tabsSelected,tabsNotSelcted,null, false, "Report" + DateTime.Now.ToString("ddMMyyyy"), ReportTableEnum.GeneralReport);
                
            }
            else
            {
                // Shown when no enabled chapter with a report table is checked.
                ShowMessage.ShowMsg(Language.GetFromDictionary("frmTab", "WarningSaveReport"), MsgBoxStyle.Information, "3DMacro", ref dsa);
            }
            tabsSelected = null;
        }

        private void esportaTabulatiDiInputToolStripMenuItem_Click(object sender, EventArgs e)
        {
            EsportaTabulati(rootInput, "Input", ReportTableEnum.Input);
        }

        private void esportaInUnFileUnicoToolStripMenuItem_Click(object sender, EventArgs e)
        {
            EsportaTabulati(rootOutput, "Output", ReportTableEnum.Output);
        }

        /// <summary>
        /// The last argument picks the save filter entry: 1 and 2 are the two Word (.docx) entries
        /// and 3 is PDF. Passing true exports one file per analysis step into a chosen folder.
        /// </summary>
        private void esportaInUnFilePerOgniAnalisiToolStripMenuItemWord_Click(object sender, EventArgs e)
        {
            EsportaTabulati(rootOutput, "Output", ReportTableEnum.Output, true, 1);
        }

        private void esportaInUnFilePerOgniAnalisiToolStripMenuItemWord07_Click(object sender, EventArgs e)
        {
            EsportaTabulati(rootOutput, "Output", ReportTableEnum.Output, true, 2);
        }

        private void esportaInUnFilePerOgniAnalisiToolStripMenuItemPdf_Click(object sender, EventArgs e)
        {
            EsportaTabulati(rootOutput, "Output", ReportTableEnum.Output, true, 3);
        }

        /// <summary>
        /// Out-of-plane tables are exported only if at least one wall has a non-empty
        /// KinematicsCheckers list; the loop stops at the first such wall.
        /// </summary>
        private void esportaTabulatiVerificheFuoriPianoToolStripMenuItem_Click(object sender, EventArgs e)
        {
            bool OPCheckerwallExists = false;
            foreach (Surface wall in _model.Elements.Walls)
            {
                if (wall.KinematicsCheckers != null && wall.KinematicsCheckers.Count > 0)
                {
                    OPCheckerwallExists = true;
                    break;
                }
            }
            if (OPCheckerwallExists)
            {
                EsportaTabulati(rootOutOfPlaneChecks, "FPChecks", ReportTableEnum.OutOfPlaneChecks);
            }
            else
            {
                ShowMessage.ShowMsg(Language.GetFromDictionary("frmTab", "WarningSaveOutOfPlane1"), MsgBoxStyle.Information, "3DMacro", ref dsa);
            }
        }

        private void esportaTabulatiGeotecniciToolStripMenuItem_Click(object sender, EventArgs e)
        {
            EsportaTabulati(rootTabGeo, "TabGeo", ReportTableEnum.TabGeo);
        }

        /// <summary>
        /// Envelope tables need EnvelopLists to hold at least one entry; that list is later passed
        /// to ReportManager.
        /// </summary>
        private void esportaInviluppiToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (EnvelopLists != null && EnvelopLists.Count > 0)
            {
                EsportaTabulati(rootEnvelop, "TabEnvelop", ReportTableEnum.Envelop);
            }
            else
            {
                ShowMessage.ShowMsg(Language.GetFromDictionary("frmTab", "WarningSaveEnvelope1"), MsgBoxStyle.Information, "3DMacro", ref dsa);
            }
        }

        /// <summary>
        /// Shared export path for the input, output, out-of-plane, geotechnical and envelope
        /// tables. It collects sections from the given tree, collects checked analyses and steps,
        /// and calls SaveAs with the given file prefix plus the current date. Checked analyses are
        /// gathered for every type but are only required for Output. filterindex only matters when
        /// OneFileForAnStep is true; otherwise the format chosen in the save dialog decides.
        /// </summary>
        private void EsportaTabulati(ReportTreeNode root, string filename, ReportTableEnum ReportTableType, bool OneFileForAnStep = false, int filterindex = 2)
        {

            List<ReportTableEnum> tabsSelected = new List<ReportTableEnum>();
            List<ReportTableEnum> tabsNotSelected = new List<ReportTableEnum>();
            List<object[]> AnalysisChecked = new List<object[]>();

            GetTabsInputAndOutput(root, ref tabsSelected, ref tabsNotSelected, ReportTableType);
            GetAnStepSelected(ref AnalysisChecked);

            bool canExport = true;
            if (ReportTableType == ReportTableEnum.Output && AnalysisChecked.Count == 0)
            {
                canExport = false;
            }

            // Both conditions are evaluated, because & does not short-circuit. The export runs
            // only with at least one section and, for Output, at least one checked analysis or
            // step.
            if (tabsSelected.Count() > 0 & canExport)
            {
                SaveAs(tabsSelected,tabsNotSelected, AnalysisChecked, OneFileForAnStep, filename + DateTime.Now.ToString("ddMMyyyy"), ReportTableType, filterindex);
            }
            else if (ReportTableType == ReportTableEnum.Input)
            {
                ShowMessage.ShowMsg(Language.GetFromDictionary("frmTab", "WarningSaveInput"), MsgBoxStyle.Information, "3DMacro", ref dsa);
            }
            else if (ReportTableType == ReportTableEnum.Output)
            {
                ShowMessage.ShowMsg(Language.GetFromDictionary("frmTab", "WarningSaveOutput"), MsgBoxStyle.Information, "3DMacro", ref dsa);
            }
            else if (ReportTableType == ReportTableEnum.OutOfPlaneChecks)
            {
                ShowMessage.ShowMsg(Language.GetFromDictionary("frmTab", "WarningSaveOutOfPlane2"), MsgBoxStyle.Information, "3DMacro", ref dsa);
            }
            else if (ReportTableType == ReportTableEnum.Envelop)
            {
                ShowMessage.ShowMsg(Language.GetFromDictionary("frmTab", "WarningSaveEnvelope2"), MsgBoxStyle.Information, "3DMacro", ref dsa);
            }
            else if (ReportTableType == ReportTableEnum.TabGeo)
            {
                ShowMessage.ShowMsg(Language.GetFromDictionary("frmTab", "WarningSaveTabGeo"), MsgBoxStyle.Information, "3DMacro", ref dsa);
            }
            tabsSelected = null;
        }

        /// <summary>
        /// Geotechnical general report. It works like the calculation report but reads from
        /// rootChapterGeo and uses the GeneralReportGeo type, which SaveAs_InThread maps to the Geo
        /// template folder.
        /// </summary>
        private void esportaRelazineGeotecnicaToolStripMenuItem_Click(object sender, EventArgs e)
        {
            List<ReportTableEnum> tabsSelected = new List<ReportTableEnum>();
            List<ReportTableEnum> tabsNotSelected = new List<ReportTableEnum>();
            GetTabs(rootChapterGeo.Children, ref tabsSelected, ref tabsNotSelected);
            if (tabsSelected.Count() > 0)
            {
                SaveAs(tabsSelected, tabsNotSelected, null, false, "ReportGeo" + DateTime.Now.ToString("ddMMyyyy"), ReportTableEnum.GeneralReportGeo);
                
            }
            else
            {
                ShowMessage.ShowMsg(Language.GetFromDictionary("frmTab", "WarningSaveReoprtGeo"), MsgBoxStyle.Information, "3DMacro", ref dsa);
            }
            tabsSelected = null;
        }

        /// <summary>
        /// Depth-first walk that sorts each enabled node that has a report table into the selected
        /// or not-selected list. A node whose IsChecked is null compares unequal to true and so
        /// lands in the not-selected list. Children are visited even when their parent is disabled
        /// or has no table, so a parent's state does not hide its subtree.
        /// </summary>
        private void GetTabs(List<ReportTreeNode> Children, ref List<ReportTableEnum> tabsSelected, ref List<ReportTableEnum> tabsNotSelected)
        {
            for (int i = 0; i < Children.Count; i++)
            {
                ReportTreeNode fVM = Children[i];
                if (fVM.IsEnabled && fVM.ReportTable != ReportTableEnum.None)
                {
                    if (fVM.IsChecked == true)
                    { 
                    tabsSelected.Add(fVM.ReportTable);
                    }else
                    {
                        tabsNotSelected.Add(fVM.ReportTable);
                    }
                }
                if (Children[i].Children.Count > 0)
                {
                    GetTabs(Children[i].Children, ref tabsSelected, ref tabsNotSelected);
                }
            }
        }

        /// <summary>
        /// Same walk as GetTabs, starting from the root's children, but it also appends the section
        /// type itself to the selected list once any tab is selected. Because the recursive call
        /// runs these checks too, the marker can be added inside a subtree, and Contains keeps it
        /// to one copy. Example for Output: root children A (unchecked, child a1 checked) and B
        /// (checked) give [a1, Output, B].
        /// </summary>
        private void GetTabsInputAndOutput(ReportTreeNode root, ref List<ReportTableEnum> tabsSelected, ref List<ReportTableEnum> tabsNotSelected, ReportTableEnum ReportTableType)
        {
            List<ReportTreeNode> Children = root.Children;
            for (int i = 0; i < Children.Count; i++)
            {
                ReportTreeNode fVM = Children[i];
                if (fVM.IsEnabled && fVM.ReportTable != ReportTableEnum.None)
                {
                    if (fVM.IsChecked == true)
                    { 
                        tabsSelected.Add(fVM.ReportTable);
                    }else
                    {
                        tabsNotSelected.Add(fVM.ReportTable);
                    }
                }
                if (Children[i].Children.Count > 0)
                {
                    GetTabsInputAndOutput(Children[i], ref tabsSelected, ref tabsNotSelected, ReportTableType);
                }
            }
            if (tabsSelected.Count > 0 && ReportTableType == ReportTableEnum.Input && !tabsSelected.Contains(ReportTableEnum.Input))
            {
                tabsSelected.Add(ReportTableEnum.Input);
            }
            if (tabsSelected.Count > 0 && ReportTableType == ReportTableEnum.Output && !tabsSelected.Contains(ReportTableEnum.Output))
            {
                tabsSelected.Add(ReportTableEnum.Output);
            }
            if (tabsSelected.Count > 0 && ReportTableType == ReportTableEnum.OutOfPlaneChecks && !tabsSelected.Contains(ReportTableEnum.OutOfPlaneChecks))
            {
                tabsSelected.Add(ReportTableEnum.OutOfPlaneChecks);
            }
            if (tabsSelected.Count > 0 && ReportTableType == ReportTableEnum.TabGeo && !tabsSelected.Contains(ReportTableEnum.TabGeo))
            {
                tabsSelected.Add(ReportTableEnum.TabGeo);
            }
            if (tabsSelected.Count > 0 && ReportTableType == ReportTableEnum.Envelop && !tabsSelected.Contains(ReportTableEnum.Envelop))
            {
                tabsSelected.Add(ReportTableEnum.Envelop);
            }
        }

        /// <summary>
        /// Appends the Tag of every checked, tagged node from the first two levels under
        /// treeViewAnalysis.Nodes[0], so that root node must exist. Tags are object arrays whose
        /// first element is a LimitState, as WriteAnalysesCSV reads them. A checked parent and its
        /// checked steps are all added, and untagged grouping nodes are skipped while their
        /// children are still scanned.
        /// </summary>
        private void GetAnStepSelected(ref List<object[]> AlsSteps)
        {
            foreach (TreeNode LSnode in this.treeViewAnalysis.Nodes[0].Nodes)
            {
                if (LSnode.Checked && LSnode.Tag != null)
                {
                    object[] AnalysisItem = (object[])LSnode.Tag;
                    AlsSteps.Add(AnalysisItem);
                }
                foreach (TreeNode AnStepNode in LSnode.Nodes)
                {
                    if (AnStepNode.Checked && AnStepNode.Tag != null)
                    {
                        object[] tag = (object[])AnStepNode.Tag;
                        AlsSteps.Add(tag);
                    }
                }
            }
        }

        /// <summary>
        /// Single entry point for every export. With OneFileForAnStep false it asks for one file
        /// through a SaveFileDialog; with true it asks for a folder and passes the caller's
        /// filterindex on. After the user confirms, SaveAs_InThread runs on a separate STA thread
        /// while this thread polls it each second behind the wait form. The shared exportFailed
        /// flag then decides whether a warning is shown.
        /// </summary>
        public void SaveAs(List<ReportTableEnum> tabsSelected, List<ReportTableEnum> tabsNotSelected, List<object[]> analyses, bool OneFileForAnStep, string defaultFilename, ReportTableEnum ReportTableType, int filterindex = 2)
        {
            if (OneFileForAnStep == false)
            {
                SaveFileDialog saveDialog = new SaveFileDialog();
                saveDialog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal);
                // FilterIndex is 1-based over these three entries, and SaveAs_InThread derives the
                // file extension from it.
                saveDialog.Filter = "Word Document (*.docx)|*.docx|Word2007 Document (*.docx)|*.docx|Pdf Document (*.pdf)|*.pdf";
                if (_MainUISettings != null)
                {
                    // The last used format is restored from the UI settings and, after OK, saved
                    // back to them.
                    saveDialog.FilterIndex = _MainUISettings.SaveFormatReport;
                }
                else
                {
                    saveDialog.FilterIndex = 1;
                }
                saveDialog.RestoreDirectory = true;
                saveDialog.FileName = defaultFilename;

                // When GetVersion returns 3 the dialog offers PDF only.
                if (_model.GetVersion() == 3)
                {
                    saveDialog.Filter = "Pdf Document (*.pdf)|*.pdf"; 
                }

                if (saveDialog.ShowDialog() == DialogResult.OK)
                {
                    // The index is forced to 3 so SaveAs_InThread picks the .pdf suffix, and the
                    // extension is appended if the chosen name lacks it.
                    if (_model.GetVersion() == 3)
                    {
                        saveDialog.FilterIndex = 3;
                        if (!saveDialog.FileName.EndsWith(".pdf"))
                        { saveDialog.FileName += ".pdf"; }
                    }
                    if (_MainUISettings != null)
                    {
                        _MainUISettings.SaveFormatReport = saveDialog.FilterIndex;
                    }
                    // Without a parent form the wait form is ignored. suspendHide is set for the
                    // whole export and cleared before each HideFrmWait call below.
                    FormWait.IgnoreFrmWait = (_parentForm == null);
                    FormWait.suspendHide = true;
                    // Image capture is skipped entirely in Demo mode.
                    if (!BaseLyr.BaseMain.Demo)
                    {
                        if ((ReportTableType == ReportTableEnum.GeneralReport) && (_model.CaputereImageBeforeSaveReport))
                        {
                            // Each flag records whether that chapter is selected, and the flags
                            // choose which figure sets are captured below. For example, chapter 14
                            // triggers the node-check wall images, and chapter 9 or 14 triggers
                            // the plan and wall images.
                            bool chapter5 = tabsSelected.Contains(ReportTableEnum.Ch5);
                            bool chapter9 = tabsSelected.Contains(ReportTableEnum.Ch9);
                            bool chapter10 = tabsSelected.Contains(ReportTableEnum.Ch10);
                            bool chapter11 = tabsSelected.Contains(ReportTableEnum.Ch11);
                            bool chapter12 = tabsSelected.Contains(ReportTableEnum.Ch12);
                            bool chapter14 = tabsSelected.Contains(ReportTableEnum.Ch14);
                            bool chapter13 = tabsSelected.Contains(ReportTableEnum.Ch13);
                            // Images are captured only when at least one chapter that contains
                            // figures is selected, and only for 3DMacro models.
                            if ((chapter5 || chapter9 || chapter10 || chapter11 || chapter12 || chapter14 || chapter13) & _model.Software == BaseLyr.BaseMain.SoftwareEnum.Macro3D)
                            {
                                FormWait.ShowFrmWait(_parentForm, false, Language.GetFromDictionary("frmTab", "frmTab_Msg2455"), 100, _parentForm);
                                ImageCapturer _ImageCapturer = new ImageCapturer(_model, _formatRepositories, _mainform);
                                bool savegraphics = true;
                                if (_MainUISettings != null) { savegraphics = _MainUISettings.AutoSave; }
                                _ImageCapturer.CaptureImages(true, savegraphics, chapter5, chapter10 | chapter11, chapter12);
                                // UpdateControl is false for the 3D figure, node-check, plan and
                                // spectra captures and is set back to true once they finish.
                                _model.UpdateControl = false;
                                _ImageCapturer.Capture3DModelFigures(false, chapter9, chapter10);
                                if (chapter14)
                                {
                                    _ImageCapturer.CaptureNodeChecksWalls(true, _model.CaputeredOnlyWalltoNodeChecked);
                                        _mainform.CaptureNodiCheckerEnvelopeDetails(true);
                                }
                                if (chapter9 | chapter14)
                                {
                                    _mainform.CapturePlansAndWallsImages(false);
                                }
                                if (chapter13)
                                {
                                    _ImageCapturer.CaptureRiskIndexSpectraFigure();
                                }
                                _model.UpdateControl = true;
                                FormWait.suspendHide = false;
                                FormWait.HideFrmWait();
                            }
                        }
                        // The geotechnical report only needs the spectra figure, captured when the
                        // model asks for images before saving.
                        if ((ReportTableType == ReportTableEnum.GeneralReportGeo) && (_model.CaputereImageBeforeSaveReport))
                        {
                            ImageCapturer _ImageCapturer = new ImageCapturer(_model, _formatRepositories, _mainform);
                            _ImageCapturer.CaptureSpectraFigure();
                        }
                    }
                    // The push-set tables (pushover results, equivalent systems, control points,
                    // vulnerability) read the model's push sets, which only the curve windows make
                    // (InitPushSets); the image capture above opens them, but not in Demo.
                    _model.PostProcessor.InitPushSets(null, true);
                    FormWait.ShowFrmWait(_parentForm, false, Language.GetFromDictionary("frmTab", "frmTab_Msg2456"), 100, _parentForm, true);
                    // The worker gets the file name and the possibly forced filter index from the
                    // dialog. The lambda captures the section and analysis lists, which this
                    // thread leaves untouched while it waits.
                    System.Threading.Thread t = new System.Threading.Thread(() =>
                    {
                        SaveAs_InThread(tabsSelected, tabsNotSelected, analyses, saveDialog.FileName, saveDialog.FilterIndex, OneFileForAnStep, ReportTableType);
                    });
                    // The apartment state is set before Start, the only point at which a thread's
                    // apartment can still be chosen.
                    t.SetApartmentState(System.Threading.ApartmentState.STA);
                    t.Start();
                    // This thread waits by polling once a second instead of calling Join. The loop
                    // also ends when the worker reports Aborted, Suspended or Unstarted, or when
                    // ReflectUti.IsEqualsTo matches the combined Stopped and WaitSleepJoin flags.
                    while (t.ThreadState != System.Threading.ThreadState.Stopped)
                    {
                        if (ReflectUti.IsEqualsTo(t.ThreadState, System.Threading.ThreadState.Stopped | System.Threading.ThreadState.WaitSleepJoin) | t.ThreadState == System.Threading.ThreadState.Aborted | t.ThreadState == System.Threading.ThreadState.Suspended | t.ThreadState == System.Threading.ThreadState.Unstarted)
                            break;
                        System.Threading.Thread.Sleep(1000);
                    }
                    FormWait.suspendHide = false;
                    FormWait.HideFrmWait();
                }
            }
            else
            {
                // One file per analysis step: the user picks a folder, preset to the model's
                // source path when the model has one.
                using (FolderBrowserDialog FBD = new FolderBrowserDialog())
                {
                    if (_model.ModelSource != null)
                        FBD.SelectedPath = _model.ModelSource.SourcePath;
                    if (FBD.ShowDialog() == DialogResult.OK)
                    {
                        // The wait form is created here if it does not exist yet, before it is
                        // shown.
                        if (FormWait.frmWait == null)
                            FormWait.frmWait = new frmWait();
                        FormWait.ShowFrmWait(_parentForm, false, Language.GetFromDictionary("frmTab", "frmTab_Msg2456"), 100, _parentForm, true);
                        // FileName is null here, and the worker receives the folder dialog itself
                        // and the caller's filterindex. The dialog stays undisposed while the
                        // worker runs, because this thread does not leave the using block until
                        // the loop below ends.
                        System.Threading.Thread t = new System.Threading.Thread(() =>
                        {
                            SaveAs_InThread(tabsSelected, tabsNotSelected, analyses, null, filterindex, OneFileForAnStep, ReportTableType, FBD);
                        });
                        t.SetApartmentState(System.Threading.ApartmentState.STA);
                        t.Start();
                        while (t.ThreadState != System.Threading.ThreadState.Stopped)
                        {
                            if (ReflectUti.IsEqualsTo(t.ThreadState, System.Threading.ThreadState.Stopped | System.Threading.ThreadState.WaitSleepJoin) | t.ThreadState == System.Threading.ThreadState.Aborted | t.ThreadState == System.Threading.ThreadState.Suspended | t.ThreadState == System.Threading.ThreadState.Unstarted)
                                break;
                            System.Threading.Thread.Sleep(1000);
                        }
                        FormWait.HideFrmWait();
                    }
                }
            }
            
            // exportFailed holds the value the worker copied from ReportManager, and it is read
            // only after the wait loop.
            if (exportFailed)
            {
                ShowMessage.ShowMsg(Language.GetFromDictionary("frmTab", "WarningExportFailed"), MsgBoxStyle.OkOnly, "3DMacro", ref dsa);
            }
        }

        /// <summary>
        /// Runs on the worker thread. It builds a ReportManager for the model and the GeoAddOn
        /// setting, and dispatches on the report type to the matching SaveAs or SaveAsOutput call
        /// with its template folder. At the end it copies the manager's exportFailed flag into the
        /// form's field for the UI thread.
        /// </summary>
        private void SaveAs_InThread(List<ReportTableEnum> tabsSelected, List<ReportTableEnum> tabsNotSelcted, List<object[]> analyses, string FileName, int FilterIndex, bool OneFileForAnStep = false, ReportTableEnum ReportTableType = ReportTableEnum.None, FolderBrowserDialog FBD = null)
        {
            ReportManager _ReportManager = new ReportManager(_model, GeoAddOn);
            string suffisso = ".docx";
            // FilterIndex maps to an extension: 1 and 2 give .docx, 3 gives .pdf. The
            // suffix is only used to build per-chapter file names below.
            if (FilterIndex == 2)
            {
                suffisso = ".docx";
            }
            else if (FilterIndex == 3)
            {
                suffisso = ".pdf";
            }
            switch (ReportTableType)
            {
                case ReportTableEnum.GeneralReport:
                    // With SaveOneFileForChapter set, each selected chapter is saved to its own
                    // file, and sections whose enum name lacks "Ch" are left out of this mode.
                    if (_model.SaveOneFileForChapter == false)
                    {
                        _ReportManager.SaveAs(_model, tabsSelected,tabsNotSelcted, FileName, FilterIndex, @"res\report2");
                    }
                    else
                    {
                        List<ReportTableEnum> tabsSelected_1 = new List<ReportTableEnum>();
                        for (int tab = 0; tab < tabsSelected.Count(); tab++)
                        {
                            ReportTableEnum chapter = tabsSelected[tab];
                            if (chapter.ToString().Contains("Ch"))
                            {
                                tabsSelected_1.Clear();
                                tabsSelected_1.Add(chapter);
                                // The file name loses its suffix and gains the chapter name, e.g.
                                // Report.docx with Ch5 becomes ReportCh5.docx. Replace drops every
                                // occurrence of the suffix, not only the final one, and the same
                                // one-item list is reused for each chapter.
                                _ReportManager.SaveAs(_model, tabsSelected_1, tabsNotSelcted, FileName.Replace(suffisso,"") + chapter.ToString() + suffisso, FilterIndex, @"res\report2", null, false);
                            }
                        }
                        // After all chapters are written, the containing folder is opened.
                        BaseLyr.BaseMain.ShellExecute(Path.GetDirectoryName(FileName),false);
                    }
                    break;
                case ReportTableEnum.Input:
                    _ReportManager.SaveAs(_model, tabsSelected, tabsNotSelcted, FileName, FilterIndex, @"res\report2");
                    break;
                case ReportTableEnum.Output:
                    // Output is only written when at least one analysis or step was checked;
                    // otherwise no export call is made.
                    if (analyses != null && analyses.Count > 0)
                    {
                        _ReportManager.SaveAsOutput(_model, tabsSelected, tabsNotSelcted, analyses, FileName, FilterIndex, @"res\report2",OneFileForAnStep,FBD);
                    }
                    break;
                case ReportTableEnum.OutOfPlaneChecks:
                    _ReportManager.SaveAs(_model, tabsSelected, tabsNotSelcted, FileName, FilterIndex, @"res\report2");
                    break;
                case ReportTableEnum.GeneralReportGeo:
                    // The geotechnical report and tables use the Geo template subfolder, while all
                    // other types use res\report2.
                    _ReportManager.SaveAs(_model, tabsSelected, tabsNotSelcted, FileName, FilterIndex, @"res\report2\Geo");
                    break;
                case ReportTableEnum.TabGeo:
                    _ReportManager.SaveAs(_model, tabsSelected, tabsNotSelcted, FileName, FilterIndex, @"res\report2\Geo");
                    break;
                case ReportTableEnum.Envelop:
                    // Envelopes are the only type that passes EnvelopLists to ReportManager.
                    _ReportManager.SaveAs(_model, tabsSelected, tabsNotSelcted, FileName, FilterIndex, @"res\report2", EnvelopLists);
                    break;
            }
            exportFailed = _ReportManager.exportFailed;
            _ReportManager = null;
        }

        /// <summary>
        /// Closes the tab: it restores the saved language, persists the tree, analysis and envelope
        /// selections to CSV, closes the parent form if there is one and disposes this control. The
        /// CSV writers read the tree views, so they run before Dispose.
        /// </summary>
        private void toolStripButton3_Click(object sender, EventArgs e)
        {
            Language.SetLanguage(langBk);
            //salvo CSV contenente nodeChechked
            WriteCSVAllNodeChecked();
            WriteAnalysesCSV();
            WriteEnvelopesCSV();
            if (_parentForm != null)
            {
                _parentForm.Close();
            }
            this.Dispose();
        }

        /// <summary>
        /// Rewrites CSVFileName with one line per tree: chapters, input, output and, with GeoAddOn,
        /// the geotechnical chapters. Each check mark becomes "1;" or "0;" in the order
        /// WriteCSVNodeChecked walks the nodes, so a reader must rebuild trees of the same shape.
        /// </summary>
        private void WriteCSVAllNodeChecked()
        {
            if (File.Exists(CSVFileName))
            {
                File.Delete(CSVFileName);
            }

            using (StreamWriter outputFile = new StreamWriter(CSVFileName,false))
            {
                WriteCSVNodeChecked(treeViewChapter.Nodes, outputFile);
                outputFile.WriteLine("");
                WriteCSVNodeChecked(treeViewInput.Nodes, outputFile);
                outputFile.WriteLine("");
                // per la parte di output scrivo i nodeChecked dei tab e nn delle analisi

                if (treeViewOutput.Nodes[0].Checked)
                {
                    outputFile.Write("1" + ";");
                }
                else
                {
                    outputFile.Write("0" + ";");
                }
                WriteCSVNodeChecked(treeViewOutput.Nodes[0].Nodes, outputFile);
                if (treeViewOutput.Nodes[1].Checked)
                {
                    outputFile.Write("1" + ";");
                }
                else
                {
                    outputFile.Write("0" + ";");
                }
                WriteCSVNodeChecked(treeViewOutput.Nodes[1].Nodes, outputFile);
                if (treeViewOutput.Nodes[2].Checked)
                {
                    outputFile.Write("1" + ";");
                }
                else
                {
                    outputFile.Write("0" + ";");
                }
                WriteCSVNodeChecked(treeViewOutput.Nodes[2].Nodes, outputFile);
                outputFile.WriteLine("");

                // The geotechnical line needs at least two root nodes in treeViewChapterGeo.
                if (GeoAddOn)
                {
                    if (treeViewChapterGeo.Nodes[0].Checked)
                    {
                        outputFile.Write("1" + ";");
                    }
                    else
                    {
                        outputFile.Write("0" + ";");
                    }
                    WriteCSVNodeChecked(treeViewChapterGeo.Nodes[0].Nodes, outputFile);
                    if (treeViewChapterGeo.Nodes[1].Checked)
                    {
                        outputFile.Write("1" + ";");
                    }
                    else
                    {
                        outputFile.Write("0" + ";");
                    }
                    WriteCSVNodeChecked(treeViewChapterGeo.Nodes[1].Nodes, outputFile);
                    outputFile.WriteLine("");
                }
            }
        }

        /// <summary>
        /// Writes all flags of one level first, then recurses into each node's children in turn.
        /// Example: roots A (children a1, a2) and B (child b1) are written in the order
        /// A;B;a1;a2;b1; with 1 or 0 for each. An empty collection writes nothing.
        /// </summary>
        private void WriteCSVNodeChecked(TreeNodeCollection Nodes, StreamWriter writer)
        {
            foreach (TreeNode node in Nodes)
            {
                if (node.Checked)
                {
                    writer.Write("1" + ";");
                }
                else
                {
                    writer.Write("0" + ";");
                }
            }
            foreach (TreeNode node in Nodes)
            {
                WriteCSVNodeChecked(node.Nodes, writer);
            }
        }

        /// <summary>
        /// Rewrites CSVAnalysisFileName with a header and one row per tagged node under
        /// treeViewAnalysis.Nodes[0]; the file is deleted first, so append mode still starts empty.
        /// Columns are name, tag[1], tag[2] and the check state as bool.ToString text ("True" or
        /// "False"), which ReadAnalysesCSV reads back with bool.Parse.
        /// </summary>
        private void WriteAnalysesCSV()
        {
            if (File.Exists(CSVAnalysisFileName))
            {
                File.Delete(CSVAnalysisFileName);
            }
            using (StreamWriter outputFile = new StreamWriter(CSVAnalysisFileName, true))
            {
                outputFile.WriteLine("Analisi; Step; Capacità; Checked");

                foreach (TreeNode LSnode in this.treeViewAnalysis.Nodes[0].Nodes)
                {
                    AUStatic analysis;
                    // A tagged limit-state node becomes a single row: the analysis name, tag[1]
                    // and a dash in the third column.
                    if (LSnode.Tag != null)
                    {
                        object[] tag = (object[])LSnode.Tag;
                        analysis = ((LimitState)tag[0]).POvr.AUStatic;
                        outputFile.WriteLine(analysis.Name + ";" + tag[1].ToString() + ";-;" + LSnode.Checked.ToString());
                    }
                    else
                    {
                        // An untagged node groups steps. Before its first tagged step, a row with
                        // the analysis name and dashes is written, carrying that first step's
                        // check state, and then one row per tagged step using the node text.
                        bool isFirst = true;
                        foreach (TreeNode AnStepNode in LSnode.Nodes)
                        {
                            if (AnStepNode.Tag != null)
                            {
                                object[] anStepTag = (object[])AnStepNode.Tag;
                                analysis = ((LimitState)anStepTag[0]).POvr.AUStatic;
                                if (isFirst)
                                {
                                    outputFile.WriteLine(analysis.Name + ";-;-;" + AnStepNode.Checked.ToString());
                                    isFirst = false;
                                }
                                outputFile.WriteLine(AnStepNode.Text + ";" + anStepTag[1].ToString() + ";" + anStepTag[2].ToString() + ";" + AnStepNode.Checked.ToString());
                            }
                        }

                    }
                }
            }
        }

        /// <summary>
        /// Rebuilds analysis tree nodes from CSVAnalysisFileName, skipping the header line. A row
        /// whose first column names an existing AUStatic switches the current analysis, and only
        /// Displacement analyses get a node from it. Other rows are treated as steps of the last
        /// matched analysis and are used only if it is SeismicOrDynamic with a PushSet.
        /// </summary>
        private void ReadAnalysesCSV(Model model)
        {
            if (!File.Exists(CSVAnalysisFileName)) return;
            using (StreamReader inputFile = new StreamReader(CSVAnalysisFileName))
            {
                string s;
                int Capacity = -1;
                string objName;
                AUStatic AUS = null;
                int i = 0;
                while ((s = inputFile.ReadLine()) != null)
                {
                    if (i > 0)
                    {
                        string[] values = Strings.Split(s, ";");
                        objName = values[0];
                        // A dash keeps the previous Capacity, so rows with a dash inherit the last
                        // number read; a non-numeric value makes Convert.ToInt32 throw.
                        if (values[1] != "-") { Capacity = Convert.ToInt32(values[1]); }
                        
                        if (model.Elements.AUStatics.Find(objName) != null)
                        {
                            AUS = model.Elements.AUStatics.Find(objName);
                            if (AUS.AUAnalysisType == Analysis.AUAnalysisTypeEnum.Displacement)
                            {
                                AddTreeNode(AUS, Capacity, "", null, true, false, bool.Parse(values[3]));
                            }
                        }
                        else
                        {
                            if (AUS != null && AUS.PushSet != null && AUS.AUAnalysisType == Analysis.AUAnalysisTypeEnum.SeismicOrDynamic)
                            {
                                // The limit state is looked up by the first three characters of
                                // the trimmed name, so a name shorter than three characters makes
                                // Substring throw. A missing limit state gives null, which is
                                // passed on to AddTreeNode as a flag.
                                LimitState LS = AUS.PushSet.GetLimitStates().Find(objName.Trim().Substring(0, 3));
                                // values[3] and values[2] must both parse as bool here, and
                                // values[3] is the check state written by WriteAnalysesCSV.
                                SetLSIncludeInReport(LS, bool.Parse(values[3]), bool.Parse(values[2]));
                                AddTreeNode(AUS, Capacity, objName, LS, bool.Parse(values[2]), (LS == null), bool.Parse(values[3]));
                            }
                        }
                    }
                    // The counter only serves to skip the header line.
                    i += 1;
                }
            }
        }
    }
}
