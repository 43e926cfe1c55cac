/*
 * Manages two check-box trees on the report tab. In the analysis tree, analyses and their
 * limit-state or custom steps are picked; the envelope tree groups several picked steps into
 * numbered envelopes and saves them to a semicolon-separated file. Each picked step is a
 * descriptor object[] of limit state, step number and capacity flag, stored in a node's Tag, and
 * an envelope's Tag is a list of such descriptors ending with a one-element array holding the
 * envelope text. The combo boxes and the step spinner feed btnAggiungi_Click, which calls
 * AddTreeNode, while toolStripButton1_Click turns a selection into an envelope through
 * AddTreeNodeEnvelop. The check handlers share the _suspendEvents flag to stop cascades, and
 * descriptor nodes also update their limit state's IncludeInReport state.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.IO;
using System.Data;
using System.Windows.Forms;
using _3DMCore;
using TeltaZo;
using _3DMGeoCore;
using ThemeManagementUI;
using lang3dm;
using Microsoft.VisualBasic;

namespace ReportLibrary
{
    public partial class frmTab2 : UserControl
    {
        /// <summary>
        /// Writes a header row, then one row per descriptor of every envelope. Each row repeats the
        /// envelope's text, checked state and name so that ReadEnvelopesCSV can regroup consecutive
        /// rows. For a custom-step descriptor the limit-state name is empty and the capacity flag
        /// is False, which is how the reader recognises it.
        /// </summary>
        private void WriteEnvelopesCSV()
        {
            // Deleting first means the append-mode writer below starts on an empty file, so the
            // content is replaced rather than extended.
            if (File.Exists(CSVEnvelopesFileName))
            {
                File.Delete(CSVEnvelopesFileName);
            }
            using (var sw = new StreamWriter(CSVEnvelopesFileName, true))
            {
                // riga A: Nome inviluppo; elenco analisi; step; LSD; capacità; checked; nome tag
                sw.WriteLine("EnvelopeText; ElencoAnalisi; Step; SL; Capacità; Checked; EnvelopeName");
                // Only direct children of the root are envelopes; their child nodes are for
                // display only and are not written.
                foreach (TreeNode node in TreeViewEnvelop.Nodes[0].Nodes)
                {
                    // The Tag is cast without a check, so every envelope node must hold the list
                    // built by AddTreeNodeEnvelop or ReadEnvelopesCSV.
                    List<object[]> analysisList = (List<object[]>)node.Tag;
                    // The loop stops one short because the last entry is the one-element array
                    // with the envelope text, not a descriptor. Example: three descriptors plus
                    // that entry give Count 4, so j runs from 0 to 2.
                    for (int j = 0; j < analysisList.Count() - 1; j++)
                    {
                        object[] limitStateEntry = analysisList[j];
                        var ls = (LimitState)limitStateEntry[0];
                        int st = (int)limitStateEntry[1];
                        bool cap = (bool)limitStateEntry[2];
                        // Columns follow the header: envelope text, analysis name, step,
                        // limit-state name, capacity flag, checked state, node name. Booleans are
                        // written as True or False, which bool.Parse accepts on reading.
                        sw.WriteLine(node.Text + ";" + ls.POvr.AUStatic.Name + ";" + st.ToString() + ";" + ls.Name + ";" + cap.ToString() + ";" + node.Checked.ToString() +";"+node.Name);
                    }
                }
            }
        }

        /// <summary>
        /// Rebuilds the envelope tree from the file written by WriteEnvelopesCSV, resolving each
        /// row's analysis and limit state. Consecutive rows with the same envelope text are
        /// gathered into one list. When the text changes or the file ends, that list gets its
        /// trailing text entry and becomes an envelope node with one child per descriptor. Nothing
        /// changes when the file is absent.
        /// </summary>
        private void ReadEnvelopesCSV(Model model)
        {
            string line;
            // This local int shadows the class member step, which is text used as a label
            // elsewhere in the file.
            int step = -1;
            string AUS;
            AUStatic aus = null;
            if (!File.Exists(CSVEnvelopesFileName)) return;

            using (var sr = new StreamReader(CSVEnvelopesFileName))
            {
                // Counts every line read; row 0 is the header and is skipped by the i > 0 test.
                int i = 0;
                string EnvText = "";
                string EnvName = "";
                bool EnvChecked = false;
                List<object[]> analysisList = new List<object[]>();
                while ((line = sr.ReadLine()) != null)
                {
                    if (i > 0)
                    {
                        // Controlla nome inviluppo
                        string[] data = Strings.Split(line, ";", -1, CompareMethod.Binary);
                        // Rows of one envelope must be contiguous: the same text appearing again
                        // after another envelope starts a second node.
                        if (EnvText != data[0]) // cambiato il testo dell'inviluppo...
                        {
                            // Se vengo dalle righe precedenti...ne aggiungo uno
                            if (analysisList.Count > 0)
                            {
                                // Memorizzo dati inviluppo
                                analysisList.Add(new object[] { EnvText });

                                // Creo inviluppo nel campo di disegno
                                TreeNode node = new TreeNode
                                {
                                    Checked = EnvChecked,
                                    Text = EnvText,
                                    Name = EnvName
                                };
                                // The trailing text entry was appended just above, so the loop
                                // below, like every reader of the Tag, stops at Count - 1.
                                node.Tag = analysisList;
                                TreeViewEnvelop.Nodes[0].Nodes.Add(node);

                                for (int j = 0; j < analysisList.Count() - 1; j++)
                                {
                                    object[] limitStateEntry = analysisList[j];
                                    var ls = (LimitState)limitStateEntry[0];
                                    int st = (int)limitStateEntry[1];
                                    TreeNode tn = new TreeNode
                                    {
                                        Text = ls.POvr.AUStatic.Name + " (" + st.ToString() + ")",
                                        Checked = EnvChecked
                                    };
                                    // LastNode is the envelope just added, so each child goes
                                    // under it; repeating the Checked assignment per child sets
                                    // the same value each time.
                                    TreeViewEnvelop.Nodes[0].LastNode.Checked = EnvChecked;
                                    TreeViewEnvelop.Nodes[0].LastNode.Nodes.Add(tn);

                                }
                            }
                            // A fresh list is required because the previous one now belongs to the
                            // added node's Tag.
                            analysisList = new List<object[]>();
                            EnvText = data[0];
                            // data[5] must read True or False (bool.Parse ignores case), else it
                            // throws.
                            EnvChecked = bool.Parse(data[5]);
                            EnvName = data[6];
                            // The envelope text must end in an underscore and an integer, else
                            // int.Parse throws. The counter is set one past that number so the
                            // next envelope from AddTreeNodeEnvelop continues the numbering.
                            // Example: a text ending in _3 sets indexEnv to 4. Each new envelope
                            // overwrites the counter, so it follows the last envelope in the file.
                            indexEnv = int.Parse(data[0].Substring(data[0].LastIndexOf('_') + 1))+1;
                        }
                        // riga A: Nome inviluppo; elenco analisi; step; LSD; capacità
                        AUS = data[1];
                        // Convert.ToInt32 throws on a non-numeric step column; this value is used
                        // only when the descriptor is rebuilt from the step.
                        step = Convert.ToInt32(data[2]);
                        // Rows whose analysis is not found in the model are dropped. If every row
                        // of an envelope is dropped, its list stays empty and no node is created
                        // for it.
                        if (model.Elements.AUStatics.Find(AUS) != null)
                        {
                            aus = model.Elements.AUStatics.Find(AUS);
                            // Input-data analyses have no limit states, and a custom step saves
                            // an empty limit-state name, so the descriptor is rebuilt from the
                            // saved step with an unnamed limit state; otherwise the step column is
                            // ignored and the step comes from the named limit state and the
                            // capacity flag.
                            if (aus.AUAnalysisType == Analysis.AUAnalysisTypeEnum.Displacement || data[3].Trim() == "")
                            {
                                // The empty name is what marks the descriptor as a custom step
                                // wherever ls.Name is tested, here and in AddTreeNodeEnvelop.
                                var limitStateDef = new LimitState("", 0, _model.PostProcessor.NewPushSet(aus, true));
                                analysisList.Add(CreateDescriptorAtStep(limitStateDef, step));
                            }
                            else
                            {
                                // The limit state is looked up by its saved name on the analysis's
                                // push set; the capacity flag then picks nStepCapacity or
                                // nStepDemand as the step.
                                LimitState limitState = aus.PushSet.GetLimitStates().Find(data[3].Trim());
                                analysisList.Add(CreateDescriptorAtLimitState(limitState, bool.Parse(data[4])));
                            }
                        }
                    }
                    i++;
                }
                // Aggiungo l'ultimo inviluppo
                if (analysisList.Count > 0)
                {
                    // Memorizzo dati inviluppo
                    analysisList.Add(new object[] { EnvText });

                    // Creo inviluppo nel campo di disegno
                    TreeNode node = new TreeNode
                    {
                        Checked = EnvChecked,
                        Text = EnvText,
                        Name = EnvName
                    };
                    // Same construction as inside the loop, for the envelope whose rows ran to the
                    // end of the file and so were never flushed by a change of text.
                    node.Tag = analysisList;
                    TreeViewEnvelop.Nodes[0].Nodes.Add(node);

                    for (int j = 0; j < analysisList.Count() - 1; j++)
                    {
                        object[] limitStateEntry = analysisList[j];
                        var ls = (LimitState)limitStateEntry[0];
                        int st = (int)limitStateEntry[1];
                        TreeNode tn = new TreeNode
                        {
                            Text = ls.POvr.AUStatic.Name + " (" + st.ToString() + ")",
                            Checked = EnvChecked
                        };
                        TreeViewEnvelop.Nodes[0].LastNode.Checked = EnvChecked;
                        TreeViewEnvelop.Nodes[0].LastNode.Nodes.Add(tn);

                    }
                }

            }
            // The tree is enabled even if the file held no usable envelopes.
            TreeViewEnvelop.Enabled = true;
            TreeViewEnvelop.ExpandAll();
            // Starts true and turns false at the first unchecked envelope, so the root ends up
            // checked only when every envelope is checked, or when there are none.
            bool CeraUncheck = true;
            foreach (TreeNode node in TreeViewEnvelop.Nodes[0].Nodes)
            {
                if (!node.Checked)
                {
                    CeraUncheck = false;
                    break;
                }
            }
            // Raising the flag makes the handlers that test _suspendEvents return at once, so
            // setting the root does not push its state down to every envelope.
            _suspendEvents = true; //evita riferimenti agli altri nodi externi
            TreeViewEnvelop.Nodes[0].Checked = CeraUncheck;
            _suspendEvents = false; 
        }

        /// <summary>
        /// Adds entries to the analysis tree from the two combo boxes. In ComboBox1, index 0 stands
        /// for all analyses and any other index for the selected one. In ComboBox2, index 0 adds
        /// every limit state to be considered. A limit-state item adds that limit state's capacity
        /// step and, when positive, its demand step, and the step item adds the spinner value as a
        /// custom step.
        /// </summary>
        private void btnAggiungi_Click(object sender, EventArgs e)
        {
            int maxforaus = 1;
            // Example: the all entry plus four analyses gives Count 5, so the loop runs for i from
            // 1 to 4. Otherwise maxforaus stays 1 and the loop runs once, using SelectedItem
            // instead of i.
            if (ComboBox1.SelectedIndex == 0) maxforaus = ComboBox1.Items.Count - 1;


            for (int i = 1; i <= maxforaus; i++)
            {
                AUStatic aus;
                // Items from index 1 on are cast directly, so they must be AUStatic.
                if (ComboBox1.SelectedIndex == 0) aus = (AUStatic)ComboBox1.Items[i];
                else aus = (AUStatic)ComboBox1.SelectedItem;
                //---
                if (ComboBox2.SelectedIndex == 0)
                {
                    // Analyses without a push set or limit states cannot be split by limit state,
                    // so the whole analysis is added at its total step count as one flat node.
                    if (aus.PushSet != null && aus.PushSet.GetLimitStates() != null)
                    {
                        //information on limit states...
                        foreach (LimitState ls in aus.PushSet.GetLimitStates())
                        {
                            // Only limit states reported as ToBeConsidered are added; any other
                            // result adds nothing for that limit state.
                            switch (ls.MustBeConsideredForAssessment())
                            {
                                case LimitState.LDToBeConsidered.ToBeConsidered:
                                    AddTreeNode(aus, ls.nStepCapacity, " " + ls.LSD.ToString() + " " + capacity + " (" + step + ": " + ls.nStepCapacity + ")", ls);
                                    // A demand node is added only when a demand step exists; an
                                    // nStepDemand of 0 or less means none.
                                    if (ls.nStepDemand > 0)
                                    {
                                        AddTreeNode(aus, ls.nStepDemand, " " + ls.LSD.ToString() + " " + demand + " (" + step + ": " + ls.nStepDemand + ")", ls, false);
                                    }
                                    break;
                            }
                        }
                    }
                    else
                    {
                        AddTreeNode(aus, aus.GetTotalSteps(), "");
                    }
                }
                else
                {

                    if (aus.PushSet != null && aus.PushSet.GetLimitStates() != null)
                    {
                        //information on limit states...
                        if (ComboBox2.SelectedItem.ToString() == step)
                        {
                            // Custom = true makes AddTreeNode build a nameless limit state at the
                            // spinner value instead of using a real one.
                            AddTreeNode(aus, (int)numericUpDown1.Value, " (" + step + ": " + numericUpDown1.Value + ")", null, true, true);
                        }
                        else
                        {

                            foreach (LimitState ls in aus.PushSet.GetLimitStates())
                            {
                                // Matching is by limit-state definition because the combo item may
                                // belong to another analysis; only the first match is added.
                                if (ls.LSD == ((LimitState)ComboBox2.SelectedItem).LSD)
                                {
                                    AddTreeNode(aus, ls.nStepCapacity, " " + ComboBox2.SelectedItem.ToString() + " " + capacity + " (" + step + ": " + ls.nStepCapacity + ")", ls);
                                    if (ls.nStepDemand > 0)
                                    {
                                        AddTreeNode(aus, ls.nStepDemand, " " + ComboBox2.SelectedItem.ToString() + " " + demand + " (" + step + ": " + ls.nStepDemand + ")", ls, false);
                                    }
                                    break;
                                }
                            }
                        }
                    }
                    else
                    {
                        if (numericUpDown1.Visible == true)
                        {
                            // The step is capped at the analysis's total, so a larger spinner
                            // value adds the last step. Example: 200 total steps and a spinner
                            // value of 250 give step 200.
                            AddTreeNode(aus, Math.Min(aus.GetTotalSteps(), (int)numericUpDown1.Value), "");
                        }
                        else
                        {
                            AddTreeNode(aus, aus.GetTotalSteps(), "");
                        }
                    }
                }
            }
        }

        /// <summary>
        /// For every grouped analysis, checks the children whose limit-state definition name equals
        /// the clicked menu item's text and unchecks the others. Analysis nodes with no children,
        /// which are the flat whole-analysis or step entries, are unchecked.
        /// </summary>
        private void SLbyFilter_click(object sender, EventArgs e)
        {
            ToolStripMenuItem fs = (ToolStripMenuItem)sender;

            foreach (TreeNode item in treeViewAnalysis.Nodes[0].Nodes)
            {
                if (item.Nodes.Count == 0)
                    item.Checked = false;
                else
                {
                    foreach (TreeNode it in item.Nodes)
                    {
                        // Each grouped child carries the descriptor that AddTreeNode stored in its
                        // Tag.
                        object[] limitStateEntry = (object[])it.Tag;
                        it.Checked = ((LimitState)limitStateEntry[0]).LSD.Name == fs.Text;
                    }
                }
            }
        }

        /// <summary>
        /// Adds one picked step to the analysis tree, skipping duplicates. With a non-empty label
        /// and either a limit state or Custom, the entry goes under a parent named after the
        /// analysis, created on first use, and is identified by its label. Otherwise it becomes a
        /// flat node under the root whose text combines the analysis name and step. Duplicates are
        /// found by node text alone, so adding an existing text leaves the tree unchanged.
        /// </summary>
        private void AddTreeNode(AUStatic aus, int LSstep, string lsd, LimitState ls = null, bool Capacity = true, bool Custom = false, bool _checked = true)
        {
            bool NewAnalysis = true;
            // Example: btnAggiungi_Click passes an empty label for analyses without limit states,
            // so those calls always take the flat branch.
            if (lsd != "" && (ls != null | Custom))
            {
                int index = -1;
                TreeNode tn = new TreeNode
                {
                    Text = aus.Name,
                    Checked = _checked
                };

                // Finds the existing parent for this analysis by text; index then points at it, or
                // at the new parent appended below.
                foreach (TreeNode n in treeViewAnalysis.Nodes[0].Nodes)
                {
                    if (n.Text == tn.Text)
                    {
                        NewAnalysis = false;
                        index = n.Index;
                        break;
                    }
                }

                if (NewAnalysis)
                {
                    treeViewAnalysis.Nodes[0].Checked = _checked;
                    treeViewAnalysis.Nodes[0].Nodes.Add(tn);
                    treeViewAnalysis.Enabled = true;
                    treeViewAnalysis.ExpandAll();
                    index = treeViewAnalysis.Nodes[0].LastNode.Index;
                }
                TreeNode tl = new TreeNode
                {
                    Text = lsd
                };
                // Custom entries become descriptors at LSstep with a nameless limit state.
                // Otherwise the step comes from the limit state's capacity or demand field, as
                // Capacity selects, and LSstep is not used.
                if (Custom)
                {
                    var limitStateDef = new LimitState("", 0, _model.PostProcessor.NewPushSet(aus, true));
                    tl.Tag = CreateDescriptorAtStep(limitStateDef, LSstep);
                }
                else
                {
                    tl.Tag = CreateDescriptorAtLimitState(ls, Capacity);
                }
                tl.Checked = _checked;
                //---
                NewAnalysis = true;
                // Duplicate check among the parent's children by label; if the label exists, the
                // old node and its descriptor are kept.
                if (treeViewAnalysis.Nodes[0].Nodes[index].Nodes.Count > 0)
                {
                    //Conferma che l'elemento selezionato non esista già
                    foreach (TreeNode n in treeViewAnalysis.Nodes[0].Nodes[index].Nodes)
                    {
                        if (n.Text == tl.Text)
                        {
                            NewAnalysis = false;
                            break;
                        }
                    }
                }

                if (NewAnalysis)
                {
                    treeViewAnalysis.Nodes[0].Nodes[index].Nodes.Add(tl);
                    treeViewAnalysis.Nodes[0].Nodes[index].Checked = _checked;
                    treeViewAnalysis.Enabled = true;
                    treeViewAnalysis.ExpandAll();
                }
            }
            else
            {
                // Flat branch: the step is always stored through a nameless limit state, even when
                // ls was passed.
                var limitStateDef = new LimitState("", 0, _model.PostProcessor.NewPushSet(aus, true));
                // The text includes the step, so one analysis at steps 120 and 80 gives two nodes,
                // while adding it twice at 120 gives one.
                TreeNode tl = new TreeNode
                {
                    Text = aus.Name + " (" + step + ": " + LSstep.ToString() + ")"
                };

                tl.Tag = CreateDescriptorAtStep(limitStateDef, LSstep);

                tl.Checked = _checked;
                //---
                NewAnalysis = true;

                //Conferma che l'elemento selezionato non esista già
                foreach (TreeNode n in treeViewAnalysis.Nodes[0].Nodes)
                {
                    if (n.Text == tl.Text)
                    {
                        NewAnalysis = false;
                        break;
                    }
                }

                if (NewAnalysis)
                {
                    treeViewAnalysis.Nodes[0].Nodes.Add(tl);
                    treeViewAnalysis.Nodes[0].Checked = _checked;
                    treeViewAnalysis.Enabled = true;
                    treeViewAnalysis.ExpandAll();
                }

            }
        }

        /// <summary>
        /// Turns a list of descriptors into a new envelope node unless one with the same signature
        /// already exists. The signature is text built from the analyses and their capacity, demand
        /// or step entries; it is stored as the node Name and used only for the duplicate test. On
        /// success, the list gets the trailing text entry and becomes the node's Tag, and indexEnv
        /// advances.
        /// </summary>
        private void AddTreeNodeEnvelop(List<object[]> envelopeList)
        {
            bool NewAnalysis = true;
            // Trace with A capacity, A demand and B at custom step 120, where X is the limit-state
            // label and cap and dem are the capacity and demand labels. A's first entry gives {A
            // (X cap, and A's demand adds X dem, . B opens a new group, so the trailing comma and
            // space are cut and ) | is added before B (120. The closing brace then gives {A (X
            // cap, X dem) | B (120}.
            string EnvelopeText = "{";
            foreach (object[] ar in envelopeList)
            {
                var ls = (LimitState)ar[0];
                var step = (int)ar[1];
                var capacity = (bool)ar[2];
                // A name not yet in the text opens a group; a name already present appends to the
                // group that is currently open.
                if (!EnvelopeText.Contains(ls.POvr.AUStatic.Name))
                {
                    int ind = EnvelopeText.LastIndexOf(",");
                    if (!NewAnalysis)
                    {
                        // Only a separator at the very end is cut; a custom step leaves no
                        // trailing comma, so nothing is removed after it.
                        if (ind > 0 && ind == EnvelopeText.Length - 2)
                        {
                            EnvelopeText = TeltaZo.StringUti.ReplaceAt(EnvelopeText, ind, 2, "");
                        }
                        EnvelopeText = EnvelopeText + ") | " ;
                    }

                    EnvelopeText = EnvelopeText + ls.POvr.AUStatic.Name + " (";
                    if (ls.Name != "" & capacity)
                    {
                        EnvelopeText = EnvelopeText + (ls.LSD).ToString() + " " + this.capacity + ", ";
                    }
                    if ((ls.Name != "" & capacity == false))
                    {
                        EnvelopeText = EnvelopeText + (ls.LSD).ToString() + " " + this.demand + ", ";
                    }
                    if (ls.Name == "")
                    {
                        EnvelopeText = EnvelopeText + step;
                    }
                }
                else
                {
                    if (ls.Name != "" & capacity)
                    {
                        EnvelopeText = EnvelopeText + (ls.LSD).ToString() + " " + this.capacity + ", ";
                    }
                    if ((ls.Name != "" & capacity == false))
                    {
                        EnvelopeText = EnvelopeText + (ls.LSD).ToString() + " " + this.demand + ", ";
                    }
                    if (ls.Name == "")
                    {
                        EnvelopeText = EnvelopeText + step;
                    }
                }

                // After the first descriptor, each newly seen analysis must close the previous
                // group first.
                NewAnalysis = false;
            }
            EnvelopeText = EnvelopeText + "}";

            // Added unchecked: checking it below raises AfterCheck (Mono raises none for an
            // unchanged value), which puts its list in EnvelopLists.
            var tn = new TreeNode
            {
                    Checked = false
            };

            //Conferma che l'elemento selezionato non esista già
            bool isnew = true;

            // Using the signature as Name makes two envelopes over the same selection duplicates
            // even though their visible texts differ.
            tn.Name = EnvelopeText;

            foreach (TreeNode n in TreeViewEnvelop.Nodes[0].Nodes)
            {
                if (n.Name == tn.Name)
                {
                    isnew = false;
                    break;
                }
            }

            if (isnew)
            {
                // The visible text is a dictionary label plus an underscore and indexEnv, the
                // suffix that ReadEnvelopesCSV parses back to restore the counter.
                tn.Text = Language.GetFromDictionary("frmTab", "frmTab_Msg1852") + "_" + indexEnv;
                var aObj = new object[] { tn.Text };
                // Appending the text entry changes the caller's list, which then becomes the Tag;
                // loops over it stop at Count - 1 to skip this entry.
                envelopeList.Add(aObj);
                tn.Tag = envelopeList;
                TreeViewEnvelop.Nodes[0].Checked = true;
                TreeViewEnvelop.Nodes[0].Nodes.Add(tn);
                for (int i = 0; i < envelopeList.Count() - 1; i++)
                {

                    object[] limitStateEntry = envelopeList[i];
                    var ls = (LimitState)limitStateEntry[0];
                    int index = (int)limitStateEntry[1];
                    TreeNode node = new TreeNode();
                    node.Text = ls.POvr.AUStatic.Name + " (" + index + ")";
                    node.Checked = true;
                    // LastNode is the node just added; only the first assignment changes its
                    // state, and later iterations set the same value.
                    TreeViewEnvelop.Nodes[0].LastNode.Checked = true;
                    TreeViewEnvelop.Nodes[0].LastNode.Nodes.Add(node);

                }
                // The counter advances only when a node is added, so a duplicate selection uses no
                // number.
                indexEnv += 1;
            }

            TreeViewEnvelop.Enabled = true;
            TreeViewEnvelop.ExpandAll();
        }

        /// <summary>
        /// Builds a descriptor for a real limit state: capacity takes nStepCapacity and demand
        /// takes nStepDemand. The flag records which one, for IncludeInReport updates and labels.
        /// </summary>
        private object[] CreateDescriptorAtLimitState(LimitState ls, bool Capacity)
        {
            if (Capacity)
            {
                return new object[] { ls, ls.nStepCapacity, Capacity };
            }
            else
            {
                return new object[] { ls, ls.nStepDemand, Capacity };
            }
        }

        /// <summary>
        /// Builds a descriptor for an explicit step, with the flag always false. AddTreeNodeEnvelop
        /// and ReadEnvelopesCSV recognise such entries by the empty limit-state name instead.
        /// </summary>
        private object[] CreateDescriptorAtStep(LimitState ls, int st)
        {
            return new object[] { ls, st, false };
        }

        /// <summary>
        /// Refills ComboBox2 and sets up the spinner for the analysis chosen in ComboBox1.
        /// ComboBox2 always starts with a dictionary entry at index 0, which btnAggiungi_Click
        /// reads as every limit state. For all analyses, the list gains one limit state per
        /// regulation definition that some analysis has. For a single analysis, it lists that
        /// analysis's limit states plus the step item, or shows only the spinner when it has none.
        /// </summary>
        private void ComboBox1_SelectedIndexChanged(object sender, EventArgs e)
        {
            ComboBox2.Items.Clear();
            ComboBox2.Items.Add(Language.GetFromDictionary("frmChecks", "frmChecks_Msg004"));
            label2.Visible = false;
            numericUpDown1.Visible = false;


            //**************************************
            if (ComboBox1.SelectedIndex == 0)
            {
                Label4.Visible = true;
                ComboBox2.Visible = true;
                ComboBox2.Enabled = true;

                // For each definition of the current regulation, the first analysis in state
                // anExec or anIncomplete that has it supplies the item, so each definition appears
                // at most once.
                foreach (LimitStateDefinition ls in _model.Regulations[_model.CurrentRegulation].LimitStateDefinitions)
                {
                    bool found = false;
                    foreach (AUStatic analysis in _model.Elements.AUStatics)
                    {
                        if (analysis.CurrentState == Analysis.anExec | analysis.CurrentState == Analysis.anIncomplete)
                        {
                            if (analysis.LimitStates != null)
                            {
                                foreach (AnalysisLimitStateStep als in analysis.LimitStates)
                                {
                                    if (als.LimitState.LSD == ls)
                                    {
                                        ComboBox2.Items.Add(analysis.PushSet.GetOneLimitState(ls));
                                        found = true;
                                        break;
                                    }
                                }

                            }
                        }
                        if (found) break;
                    }
                }

                // Definitions that no analysis supplied lose their entries in the filterSL menu,
                // so SLbyFilter_click is offered only for limit states present in the list.
                foreach (LimitStateDefinition ls in _model.Regulations[_model.CurrentRegulation].LimitStateDefinitions)
                {
                    if (!ComboBox2.Items.OfType<LimitState>().Any(x => x.LSD == ls))
                    {
                        foreach (ToolStripItem tssb in filterSL.DropDownItems.Cast<ToolStripItem>().Where(x => x.Text == ls.Name).ToList())
                        {
                            filterSL.DropDownItems.Remove(tssb);
                        }
                    }
                }
                // A count of 1 means only the index-0 entry was added, so the limit-state picker
                // is hidden entirely.
                if (ComboBox2.Items.Count > 1)
                {
                    ComboBox2.SelectedIndex = 0;
                }
                else
                {
                    ComboBox2.Items.Clear();
                    Label4.Visible = false;
                    ComboBox2.Visible = false;
                }
            }
            else
            {
                // LimitStates being null marks an analysis without limit states, for which only a
                // step can be chosen; the spinner starts at the last step.
                var aus = (AUStatic)ComboBox1.SelectedItem;
                //--
                if (aus.LimitStates == null)
                {
                    ComboBox2.Items.Clear();

                    ComboBox2.Visible = false;
                    label2.Visible = true;
                    numericUpDown1.Visible = true;
                    numericUpDown1.Enabled = true;
                    // Maximum is set before Value so that the new value is within range when
                    // assigned.
                    numericUpDown1.Maximum = aus.GetTotalSteps();
                    numericUpDown1.Value = aus.GetTotalSteps();
                }
                else
                {
                    ComboBox2.Visible = true;
                    ComboBox2.Enabled = true;
                    foreach (AnalysisLimitStateStep analysisLimitState in aus.LimitStates)
                    {
                        ComboBox2.Items.Add(aus.PushSet.GetOneLimitState(analysisLimitState.LimitState.LSD));
                    }

                    var hasSL = true;
                    // The step item is added only when at least one limit state was listed;
                    // otherwise the picker is emptied and disabled.
                    if (ComboBox2.Items.Count > 1)
                    {
                        ComboBox2.Items.Add(step);
                        ComboBox2.SelectedIndex = 0;
                    }
                    else
                    {
                        ComboBox2.Items.Clear();
                        ComboBox2.Enabled = false;
                    }
                    // hasSL is set true above, so the step label and spinner show in both cases;
                    // the spinner stays disabled until ComboBox2_SelectedIndexChanged sees the
                    // step item.
                    label2.Visible = hasSL;
                    numericUpDown1.Visible = hasSL;
                    numericUpDown1.Enabled = false;
                    numericUpDown1.Maximum = aus.GetTotalSteps();
                }
                Label4.Visible = ComboBox2.Visible;
            }
        }

        /// <summary>
        /// Asks for confirmation, then removes every checked node in the analysis tree.
        /// </summary>
        private void btnElimina_Click(object sender, EventArgs e)
        {
            EliminaAnalisi(treeViewAnalysis, Language.GetFromDictionary("frmTab", "frmTab_Msg2460"));
        }

        /// <summary>
        /// Collects every checked node at any depth and asks once with msg. On Yes, it first
        /// withdraws each descriptor's side from its limit state's IncludeInReport, then removes
        /// the nodes. Whenever the tree has no children left, the root is unchecked and the tree
        /// disabled, whether or not anything was removed.
        /// </summary>
        private void EliminaAnalisi(TreeView treeView,string msg, bool IsEnv = false)
        {
            List<TreeNode> CheckedNodes = new List<TreeNode>();
            GetAllCheckedNodes(treeView.Nodes[0].Nodes, ref CheckedNodes);


            bool hide = false;
            // No prompt is shown when nothing is checked; hide is passed by reference to the
            // message helper.
            if (CheckedNodes.Count > 0 && ShowMessage.ShowMsg(msg, MsgBoxStyle.YesNo, "3DMacro", ref hide) == MsgBoxResult.Yes)
            {
                foreach (var node in CheckedNodes)
                {
                    // Parent analysis nodes have no Tag and only leave the tree; descriptor nodes
                    // clear the side they stand for. Example: a capacity entry turns Both into Dem
                    // and Cap into None, while a demand entry leaves a Cap state as it is.
                    if (node.Tag != null)
                    {
                        object[] limitStateEntry = (object[])node.Tag;
                        var ls = (LimitState)limitStateEntry[0];
                        switch (ls.IncludeInReport)
                        {
                            case LimitState.IncludeInReportEnum.Both:
                                if ((bool)limitStateEntry[2])
                                    ls.IncludeInReport = LimitState.IncludeInReportEnum.Dem;
                                else
                                    ls.IncludeInReport = LimitState.IncludeInReportEnum.Cap;
                                break;
                            case LimitState.IncludeInReportEnum.Cap:
                                if ((bool)limitStateEntry[2])
                                    ls.IncludeInReport = LimitState.IncludeInReportEnum.None;
                                break;
                            case LimitState.IncludeInReportEnum.Dem:
                                if (!(bool)limitStateEntry[2])
                                    ls.IncludeInReport = LimitState.IncludeInReportEnum.None;
                                break;
                        }
                    }
                }

                // A parent and its checked children can both be in the list. Once the parent is
                // removed, its children can no longer be reached from the root, so those calls do
                // nothing.
                foreach (var n in CheckedNodes)
                {
                    RemoveTreeNode(treeView.Nodes[0].Nodes, n);
                }
            }

            if (treeView.Nodes[0].Nodes.Count == 0)
            {
                treeView.Nodes[0].Checked = false;
                treeView.Enabled = false;
            }
        }

        /// <summary>
        /// Depth-first, each parent before its children; the list is filled in place.
        /// </summary>
        private void GetAllCheckedNodes(TreeNodeCollection Nodes, ref List<TreeNode> CheckedNodes)
        {
            foreach (TreeNode n in Nodes)
            {
                if (n.Checked)
                    CheckedNodes.Add(n);
                if (n.Nodes != null && n.Nodes.Count > 0)
                    GetAllCheckedNodes(n.Nodes, ref CheckedNodes);
            }
        }

        /// <summary>
        /// Removes n from the first collection found to contain it, trying this level and then each
        /// child's subtree from the last back. A node found nowhere leaves the tree unchanged.
        /// </summary>
        private void RemoveTreeNode(TreeNodeCollection Nodes, TreeNode n)
        {
            if (Nodes.Contains(n))
            {
                Nodes.Remove(n);
                return;
            }
            for (int i = Nodes.Count - 1; i >= 0; i--)
            {
                RemoveTreeNode(Nodes[i].Nodes, n);
            }
        }
        private void toolStripButton4_Click(object sender, EventArgs e)
        {
            EliminaInviluppi(TreeViewEnvelop, Language.GetFromDictionary("frmTab", "frmTab_Msg2461"));
        }

        /// <summary>
        /// Removes the checked envelopes, which are the root's direct children, after one
        /// confirmation. Each removed envelope's descriptor list is also dropped from EnvelopLists.
        /// </summary>
        private void EliminaInviluppi(TreeView treeView, string msg)
        {
            bool hasChecked = false;
            foreach (TreeNode node in treeView.Nodes[0].Nodes)
            {
                if (node.Checked)
                {
                    hasChecked = true;
                    break;
                }
            }
            bool hide = false;
            if (hasChecked && ShowMessage.ShowMsg(msg, MsgBoxStyle.YesNo, "3DMacro", ref hide) == MsgBoxResult.Yes)
            {
                // Walking backwards keeps the remaining indices valid while nodes are removed.
                for (int i = treeView.Nodes[0].Nodes.Count - 1; i >= 0; i--)
                {
                    if (treeView.Nodes[0].Nodes[i].Checked)
                    {
                        var list = (List<object[]>)treeView.Nodes[0].Nodes[i].Tag;
                        if (list != null)
                            if (EnvelopLists.Contains(list))
                            {
                                EnvelopLists.Remove(list);
                            }
                        treeView.Nodes[0].Nodes[i].Remove();
                    }
                }

                if (treeView.Nodes[0].Nodes.Count == 0)
                {
                    treeView.Nodes[0].Checked = false;
                    treeView.Enabled = false;
                }
            }

        }

        /// <summary>
        /// Copies the new state into the node's ReportTreeNode tag, then cascades; the tag must be
        /// a ReportTreeNode or the cast throws.
        /// </summary>
        private void treeView_AfterCheck(object sender, TreeViewEventArgs e)
        {
            if (_suspendEvents) return;
            ((ReportTreeNode)e.Node.Tag).IsChecked = e.Node.Checked;
            AfterCheck(e);
        }

        /// <summary>
        /// Cancelling every selection keeps nodes from being selected; ticking a check box does not
        /// depend on selection.
        /// </summary>
        private void treeView_BeforeSelect(object sender, TreeViewCancelEventArgs e)
        {
            e.Cancel = true;
        }

        /// <summary>
        /// Nodes with a descriptor tag update their limit state's report inclusion; nodes with no
        /// Tag, such as analysis parents, only cascade.
        /// </summary>
        private void treeView1_AfterCheck(object sender, TreeViewEventArgs e)
        {
            if (_suspendEvents) return;
            if (e.Node.Tag != null)
            {
                object[] limitStateEntry = (object[])e.Node.Tag;
                var ls = (LimitState)limitStateEntry[0];
                SetLSIncludeInReport(ls, e.Node.Checked, (bool)limitStateEntry[2]);
            }
            AfterCheck(e);
        }

        /// <summary>
        /// Moves the limit state's IncludeInReport between None, Cap, Dem and Both, adding or
        /// removing the side named by cap according to Checked. Example: Cap with a demand entry
        /// checked becomes Both, and Both with the capacity entry unchecked becomes Dem. Requests
        /// that change nothing, such as checking capacity in Cap, keep the state, and a null limit
        /// state is ignored.
        /// </summary>
        private void SetLSIncludeInReport(LimitState ls, bool Checked,bool cap)
        {
            if (ls == null)
                return;

            switch (ls.IncludeInReport)
            {
                case LimitState.IncludeInReportEnum.None:
                    if (Checked)
                    {
                        if (cap)
                            ls.IncludeInReport = LimitState.IncludeInReportEnum.Cap;
                        else
                            ls.IncludeInReport = LimitState.IncludeInReportEnum.Dem;
                    }
                    break;
                case LimitState.IncludeInReportEnum.Both:
                    if (!Checked)
                    {
                        if (cap)
                            ls.IncludeInReport = LimitState.IncludeInReportEnum.Dem;
                        else
                            ls.IncludeInReport = LimitState.IncludeInReportEnum.Cap;
                    }
                    break;
                case LimitState.IncludeInReportEnum.Cap:
                    if (cap && !Checked)
                        ls.IncludeInReport = LimitState.IncludeInReportEnum.None;
                    else if (!cap && Checked)
                        ls.IncludeInReport = LimitState.IncludeInReportEnum.Both;
                    break;
                case LimitState.IncludeInReportEnum.Dem:
                    if (!cap && !Checked)
                        ls.IncludeInReport = LimitState.IncludeInReportEnum.None;
                    else if (cap && Checked)
                        ls.IncludeInReport = LimitState.IncludeInReportEnum.Both;
                    break;
            }
        }

        private void treeViewInput_AfterCheck(object sender, TreeViewEventArgs e)
        {
            if (_suspendEvents) return;
            ((ReportTreeNode)e.Node.Tag).IsChecked = e.Node.Checked;
            AfterCheck(e);
        }

        private void treeViewOutput_AfterCheck(object sender, TreeViewEventArgs e)
        {
            if (_suspendEvents) return;
            ((ReportTreeNode)e.Node.Tag).IsChecked = e.Node.Checked;
            AfterCheck(e);
        }

        /// <summary>
        /// Pushes a node's checked state down to each child, each of which raises its own
        /// AfterCheck and so continues the cascade. Then AfterCheckParent settles the ancestors.
        /// </summary>
        private void AfterCheck(TreeViewEventArgs e)
        {
            if (_suspendEvents) return;
            if (e.Node.Checked) e.Node.ExpandAll();
            foreach (TreeNode node in e.Node.Nodes)
            {
                // Clearing the flag before each assignment lets the child's handler run instead of
                // returning early.
                _suspendEvents = false;
                node.Checked = e.Node.Checked;
            }

            //Se tutti i fratelli sono checked o unchecked allora anche il padre lo è
            AfterCheckParent(e.Node);

            // AfterCheckParent leaves the flag raised, so it is lowered here for the next check.
            _suspendEvents = false;
        }

        /// <summary>
        /// Walks up from Node to the root. A parent is checked when all its children are checked
        /// and unchecked when none are; a mixed set leaves it as it is. Example: checked, checked,
        /// unchecked leave the parent unchanged, while all three checked check it.
        /// </summary>
        private void AfterCheckParent(TreeNode Node)
        {

            if (Node.Parent != null)
            {
                // The raised flag makes the parent's own handler return at once, so changing the
                // parent does not push its state back onto the siblings; it stays raised for the
                // rest of the walk.
                _suspendEvents = true; //evita riferimenti agli altri nodi di dentro 

                //Se tutti i fratelli sono checked o unchecked allora anche il padre lo è
                bool HasChecked = false;
                bool HasUnChecked = false;
                foreach (TreeNode tr in Node.Parent.Nodes)
                {
                    if (tr.Checked)
                        HasChecked = true;
                    if (!tr.Checked)
                        HasUnChecked = true;
                }

                // Each child is either checked or not, so this test passes only when all children
                // agree.
                if (!(HasChecked & HasUnChecked))
                {
                    if (!HasChecked)
                        Node.Parent.Checked = false;
                    if (!HasUnChecked)
                        Node.Parent.Checked = true;
                }

                AfterCheckParent(Node.Parent);
            }
        }

        /// <summary>
        /// Choosing the step item enables the spinner for a custom step. Choosing a limit state
        /// disables the spinner and, when it is shown, moves it to that limit state's capacity
        /// step. Index 0, the every-limit-state entry, leaves the spinner unchanged.
        /// </summary>
        private void ComboBox2_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (ComboBox2.SelectedItem.ToString() == step)
            {
                numericUpDown1.Enabled = true;
            }
            else
            {
                if (ComboBox2.SelectedIndex > 0) //Caso se stesso a -1...
                {
                    numericUpDown1.Enabled = false;
                    var ls = (LimitState)ComboBox2.SelectedItem;
                    if (numericUpDown1.Visible)
                    {
                        numericUpDown1.Value = ls.nStepCapacity;
                    }
                }
            }
        }

        /// <summary>
        /// Builds an envelope from the selected steps. GetAnStepSelected fills the list; fewer than
        /// two entries show a warning and stop, otherwise AddTreeNodeEnvelop adds the envelope.
        /// </summary>
        private void toolStripButton1_Click(object sender, EventArgs e)
        {
            //Estraggo i dati dagli elementi selezionati
            var analysisList = new List<object[]>();
            GetAnStepSelected(ref analysisList);

            bool hide = false;
            if (analysisList.Count < 2)
            {
                ShowMessage.ShowMsg(Language.GetFromDictionary("frmGenerateReport", "frmGenerateReport_Msg022"), MsgBoxStyle.Exclamation, "3DMacro", ref hide);
                return;
            }

            AddTreeNodeEnvelop(analysisList);
        }


    }
}
