/*
 * Code side of the panel that edits the create-frame tool: Prepare binds the panel to the tool and
 * loads the tool's format and angle into the controls, and from then on each control change writes
 * straight back to the tool's CurrentFormat or CurrentAngle, which its preview drawing and
 * Completed read.
 */
using _3DMCore;
using dxi;
using System;
using System.Windows.Forms;
using lang3dm;
using ThemeManagementUI;

namespace mdlr3dm
{
    public partial class uiToolCreateFrame : FormBase
    {

        private mToolCreateFrame mTool;

        public void Prepare(Modeller3DM m, mToolCreateFrame tool)
        {
            mTool = tool;
            CFormatInput1.PrepareFIL(m.model, formatType.FormatiFRAME, (PastableFormat)mTool.CurrentFormat, "");
            CFormatInput1.SetAllowNothing(false);
            // The control accepts -180 to 180; setting it raises ValueChanged, which writes the
            // same angle back to the tool.
            NumericUpDown1.Value = Convert.ToDecimal(mTool.CurrentAngle);
        }

        private void CFormatInput1_ValueChanged()
        {
            if (mTool != null)
            {
                mTool.CurrentFormat = (FrameTemplate)CFormatInput1.GetFormat();
            }
        }

        private void NumericUpDown1_ValueChanged(object sender, EventArgs e)
        {
            mTool.CurrentAngle = Convert.ToSingle(NumericUpDown1.Value);
        }

        public uiToolCreateFrame()
        {

            // This call is required by the designer.
            InitializeComponent();

            // Add any initialization after the InitializeComponent() call.
            InitDictionary();
        }

        private void InitDictionary()
        {
            Label1.Text = Language.GetFromDictionary("uiToolCreateFrame", "Label1", "Text", "Controls");
            Label2.Text = Language.GetFromDictionary("uiToolCreateFrame", "Label2", "Text", "Controls");
        }
    }
}
