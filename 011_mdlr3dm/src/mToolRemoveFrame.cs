/*
 * Tool that readies the modeller for picking existing elements rather than drawing, and gives its
 * name from the language dictionary.
 */
using System.Windows.Forms;
using dxi;
using lang3dm;

namespace mdlr3dm
{
    public class mToolRemoveFrame : mTool3DM
    {

        public mToolRemoveFrame(_3DMCore.Model m, Modeller mlr) : base(m, mlr)
        {
        }

        public override void Start()
        {
            base.Start();
            // Turned off so no preview line follows the cursor while picking.
            Modeller.ElasticLine.Enabled = false;
            Modeller.MouseModeManager.ActivateModelling3DSelection();
        }

        public override string GetName()
        {
            return Language.GetFromDictionary("mToolRemoveFrame", "mToolRemoveFrame_Msg001");
        }

    }
}
