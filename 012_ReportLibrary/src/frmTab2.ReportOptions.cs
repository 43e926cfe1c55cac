/*
 * Manages the report options of this user control: an envelope tree view and a set of toggle menu
 * items that write report flags onto _model. Checking a tree node adds the List<object[]> in its
 * Tag to EnvelopLists, unchecking removes it, and the new state is pushed recursively down to
 * every descendant. The shared _suspendEvents flag is raised while the code itself changes a
 * Checked value, so the AfterCheck and Click handlers return early instead of reacting to their
 * own changes. Each toggle item flips its own check, copies it to one _model property and
 * repaints, while the language items set reportLang from their Tag.
 */
using System;
using System.Windows.Forms;
using _3DMCore;
using System.Collections.Generic;
using _3DMGeoCore;
using ThemeManagementUI;
using Microsoft.VisualBasic;
using iTextSharp.text;
using System.Drawing.Drawing2D;
using lang3dm;

namespace ReportLibrary
{
    public partial class frmTab2 : System.Windows.Forms.UserControl
    {
        protected override void Dispose(bool disposing)
        {
            // Managed components are released only on an explicit Dispose, not from a finalizer.
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void TreeViewEnvelop_AfterCheck(object sender, TreeViewEventArgs e)
        {
            if (_suspendEvents) return;
            // Only tagged nodes and the root can change state; the root has no list of its own but
            // still cascades to its children.
            if (e.Node.Tag != null || e.Node == TreeViewEnvelop.Nodes[0])
            {
                List<object[]> EnvelopList = (List<object[]>)e.Node.Tag;
                // Contains uses reference equality for lists, so the same list is never added
                // twice however often its node is re-checked.
                if (e.Node.Checked && EnvelopList != null && !EnvelopLists.Contains(EnvelopList))
                {
                    EnvelopLists.Add(EnvelopList);
                }

                if (!e.Node.Checked && EnvelopList != null && EnvelopLists.Contains(EnvelopList))
                {
                    EnvelopLists.Remove(EnvelopList);
                }
                // Children follow the parent, so checking the root selects every tagged node in
                // the tree.
                ChechedChildNode(e.Node);
            }
            else
            {
                // Any other untagged node is flipped back; the flag stops this revert from
                // re-entering the handler.
                _suspendEvents = true;
                e.Node.Checked = !e.Node.Checked;
                _suspendEvents = false;
            }
        }

        /// <summary>
        /// Recursively gives each descendant the parent's state and keeps EnvelopLists in step,
        /// with events suspended around each assignment.
        /// </summary>
        private void ChechedChildNode(TreeNode Node)
        {

            foreach (TreeNode item in Node.Nodes)
            {
                _suspendEvents = true;
                // Descendants take the parent's state whether or not they carry a Tag.
                item.Checked = Node.Checked;
                List<object[]> EnvelopList = (List<object[]>)item.Tag;
                if (item.Checked && EnvelopList != null && !EnvelopLists.Contains(EnvelopList))
                {
                    EnvelopLists.Add(EnvelopList);
                }

                if (!item.Checked && EnvelopList != null && EnvelopLists.Contains(EnvelopList))
                {
                    EnvelopLists.Remove(EnvelopList);
                }

                if (item.Nodes != null)
                {
                    ChechedChildNode(item);
                }
                // Inner calls also clear the flag on return, so it is set again at the start of
                // each iteration.
                _suspendEvents = false;

            }


        }

        private void toolStripMenuItem1_Click(object sender, EventArgs e)
        {
            if (_suspendEvents) return;
            toolStripMaxSL.Checked = !toolStripMaxSL.Checked;
            // The icon is kept while checked and removed when unchecked; the other toggles follow
            // the same pattern.
            toolStripMaxSL.Image = toolStripMaxSL.Checked ? toolStripMaxSL.Image : null;
            _model.OnlyMaxSLInReport = toolStripMaxSL.Checked;
            this.Refresh();
        }

        private void ToolStripImageCapture_Click(object sender, EventArgs e)
        {
            if (_suspendEvents) return;
            ToolStripImageCapture.Checked = !ToolStripImageCapture.Checked;
            ToolStripImageCapture.Image = ToolStripImageCapture.Checked ? ToolStripImageCapture.Image : null;
            _model.CaputereImageBeforeSaveReport = ToolStripImageCapture.Checked;
            this.Refresh();

        }

        private void salvaSoloLeVerificheATaglioPeggioriPerLeAsteToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (_suspendEvents) return;
            salvaSoloLeVerificheATaglioPeggioriPerLeAsteToolStripMenuItem.Checked = !salvaSoloLeVerificheATaglioPeggioriPerLeAsteToolStripMenuItem.Checked;
            salvaSoloLeVerificheATaglioPeggioriPerLeAsteToolStripMenuItem.Image = salvaSoloLeVerificheATaglioPeggioriPerLeAsteToolStripMenuItem.Checked ? salvaSoloLeVerificheATaglioPeggioriPerLeAsteToolStripMenuItem.Image : null;
            _model.SaveOnlyMinShearChecks = salvaSoloLeVerificheATaglioPeggioriPerLeAsteToolStripMenuItem.Checked;
            this.Refresh();
        }

        private void DontCaputeredNodeCheck_Tsmi_Click(object sender, EventArgs e)
        {
            if (_suspendEvents) return;
            DontCaputeredNodeCheck_Tsmi.Checked = !DontCaputeredNodeCheck_Tsmi.Checked;
            DontCaputeredNodeCheck_Tsmi.Image = DontCaputeredNodeCheck_Tsmi.Checked ? DontCaputeredNodeCheck_Tsmi.Image : null;
            _model.DontCaputeredNodeCheckDetails = DontCaputeredNodeCheck_Tsmi.Checked;
            this.Refresh();
        }

        /// <summary>
        /// Keeps the drop-down open while the pointer is over the button, so several options can be
        /// toggled in a row.
        /// </summary>
        private void toolStripDropDownButton2_MouseEnter(object sender, EventArgs e)
        {
            toolStripDropDownButton2.DropDown.AutoClose = false;
        }

        private void toolStripDropDownButton2_MouseLeave(object sender, EventArgs e)
        {
            // Normal closing comes back once the pointer leaves.
            toolStripDropDownButton2.DropDown.AutoClose = true;
        }

        private void CaputeredOnlyWallToNodeCheck_Tsmi_Click(object sender, EventArgs e)
        {
            if (_suspendEvents) return;
            CaputeredOnlyWallToNodeCheck_Tsmi.Checked = !CaputeredOnlyWallToNodeCheck_Tsmi.Checked;
            CaputeredOnlyWallToNodeCheck_Tsmi.Image = CaputeredOnlyWallToNodeCheck_Tsmi.Checked ? CaputeredOnlyWallToNodeCheck_Tsmi.Image : null;
            _model.CaputeredOnlyWalltoNodeChecked = CaputeredOnlyWallToNodeCheck_Tsmi.Checked;
            this.Refresh();
        }

        private void capitoliInFileSeparati_tsmi_Click(object sender, EventArgs e)
        {
            if (_suspendEvents) return;
            capitoliInFileSeparati_tsmi.Checked = !capitoliInFileSeparati_tsmi.Checked;
            capitoliInFileSeparati_tsmi.Image = capitoliInFileSeparati_tsmi.Checked ? capitoliInFileSeparati_tsmi.Image : null;
            _model.SaveOneFileForChapter = capitoliInFileSeparati_tsmi.Checked;
            this.Refresh();
        }

        /// <summary>
        /// Works like a radio group: every language item is unchecked, then only the clicked one is
        /// checked.
        /// </summary>
        private void LangToolStripMenuItem_Click(object sender, EventArgs e)
        {
            foreach (var item in LinguaToolStripMenuItem.DropDownItems)
            {
                ((ToolStripMenuItem)item).Checked = false;
            }

            ((ToolStripMenuItem)sender).Checked = true;
            LinguaToolStripMenuItem.Image = ((ToolStripMenuItem)sender).Image;
            // The item's Tag holds the language code, e.g. "it" or another code.
            reportLang = ((ToolStripMenuItem)sender).Tag.ToString();

            // For "it", the only work is setting reportLang; no language switch is made and no
            // message is shown.
            if (reportLang != "it")
            {
                Language.SetLanguage(reportLang);
                // fYES is passed by ref to ShowMsg but is not read afterwards.
                bool fYES = false;
                ShowMessage.ShowMsg(Language.GetFromDictionary("MainForm", "MainForm_Msg169") + Language.GetLanguageString(false) + Language.GetFromDictionary("MainForm", "MainForm_Msg170"), MsgBoxStyle.Exclamation, "3DMacro", ref fYES, false, -1);
            }
        }
    }
}
