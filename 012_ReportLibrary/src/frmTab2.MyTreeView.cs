// The tree control the designer of frmTab2 places for its chapter, table, analysis and envelope
// lists: a plain TreeView.
using System.Windows.Forms;

namespace ReportLibrary
{
    public partial class frmTab2 : UserControl
    {
        public class MyTreeView : TreeView
        {
        }
    }
}
