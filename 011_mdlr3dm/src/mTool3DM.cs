/*
 * Base tool for the 3DMacro modeller: it keeps the model it acts on, hands the modeller to
 * dxi.mTool, and its Start only runs the base start.
 */
using _3DMCore;
using System.Windows.Forms;
using lang3dm;
using ThemeManagementUI;

namespace mdlr3dm
{
    public class mTool3DM : dxi.mTool
    {
        public Model model;

        public mTool3DM(Model m, dxi.Modeller mlr) : base(mlr)
        {
            model = m;
        }
        public override void Start()
        {
            base.Start();
        }

    }
}
