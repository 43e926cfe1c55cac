// Stand-in for the TriStateTreeView control: a TreeView with check boxes where checking a node checks
// its whole branch, and a node whose children disagree reads as Mixed.
using System.Windows.Forms;

namespace TriStateTreeView
{
    public class TriStateTreeView : TreeView
    {
        public enum CheckState
        {
            Unchecked = 0,
            Checked = 1,
            Mixed = 2
        }

        private bool settingChildren;

        public TriStateTreeView()
        {
            CheckBoxes = true;
        }

        /// <summary>
        /// A leaf reads its own check; a branch reads Checked or Unchecked when all its leaves agree,
        /// Mixed otherwise.
        /// </summary>
        public CheckState GetChecked(TreeNode node)
        {
            if (node.Nodes.Count == 0) return node.Checked ? CheckState.Checked : CheckState.Unchecked;
            bool someChecked = false, someUnchecked = false;
            foreach (TreeNode child in node.Nodes)
            {
                switch (GetChecked(child))
                {
                    case CheckState.Checked: someChecked = true; break;
                    case CheckState.Unchecked: someUnchecked = true; break;
                    default: return CheckState.Mixed;
                }
                if (someChecked && someUnchecked) return CheckState.Mixed;
            }
            return someChecked ? CheckState.Checked : CheckState.Unchecked;
        }

        protected override void OnAfterCheck(TreeViewEventArgs e)
        {
            if (!settingChildren)
            {
                settingChildren = true;
                try { SetBranch(e.Node, e.Node.Checked); }
                finally { settingChildren = false; }
            }
            base.OnAfterCheck(e);
        }

        private static void SetBranch(TreeNode node, bool value)
        {
            foreach (TreeNode child in node.Nodes)
            {
                child.Checked = value;
                SetBranch(child, value);
            }
        }
    }
}
