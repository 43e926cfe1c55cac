// A node of the report trees of frmTab2: its caption, the report table it
// stands for, whether it is ticked and whether it is offered, and the nodes under it.
using System.Collections.Generic;

namespace ReportLibrary
{
    public class ReportTreeNode
    {
        /// <summary>
        /// A root node: a caption over the nodes added to Children, standing for no table.
        /// </summary>
        public ReportTreeNode(string name, bool isRootNode) : this(ReportTableEnum.None, isRootNode, name, false)
        {
        }

        /// <summary>
        /// A node for reportTable. isRootNode tells whether it is offered: a node given false is
        /// left out of the tree with everything under it and out of the chosen tables.
        /// </summary>
        public ReportTreeNode(ReportTableEnum reportTable, bool isRootNode, string name, bool isChecked)
        {
            ReportTable = reportTable;
            IsEnabled = isRootNode;
            Name = name;
            IsChecked = isChecked;
        }

        public string Name { get; }

        public ReportTableEnum ReportTable { get; }

        public bool IsEnabled { get; }

        public bool? IsChecked { get; set; }

        public bool IsInitiallySelected { get; set; }

        public List<ReportTreeNode> Children { get; } = new List<ReportTreeNode>();

        private ReportTreeNode parent;

        /// <summary>
        /// Links every node under this one to its parent, once the tree is built.
        /// </summary>
        public void Initialize()
        {
            foreach (ReportTreeNode child in Children)
            {
                child.parent = this;
                child.Initialize();
            }
        }
    }
}
