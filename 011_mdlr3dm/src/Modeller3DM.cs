using dxi;
using System.Windows.Forms;
using _3DMCore;
using lang3dm;
using ThemeManagementUI;

namespace mdlr3dm
{
    /// <summary>
    /// Modeller per la progettazione di 3DMacro
    /// </summary>
    public class Modeller3DM : Modeller
    {
        /// <summary>
        /// Model the tools read and edit; the same instance is passed to every tool built in the
        /// constructor.
        /// </summary>
        public Model model;

        public Modeller3DM(Model m, DXiView DXiView) : base(DXiView)
        {
            model = m;
            // Tool order matters: index 0 is the create tool, which becomes the current tool
            // below.
            base.Tools.Add(new mToolCreateFrame(model, this));
            base.Tools.Add(new mToolRemoveFrame(model, this));
            base.CurrentTool = base.Tools[0];
        }

        /// <summary>
        /// The base start runs first, then the current tool starts and switches its own mouse mode.
        /// </summary>
        public override void Start(MouseModeManager mouseManager)
        {
            base.Start(mouseManager);

            if (CurrentTool != null)
            {
                CurrentTool.Start();
            }
            else
            {
                // Reached only when no tool is current; the tool button then shows a prompt
                // message instead of a tool name.
                CurrentToolButton.Text = Language.GetFromDictionary("Modeller3DM", "Modeller3DM_Msg001");
            }
            // eliminazione di nodi non usati
            int d = model.Keeper.ClearNodes(false, false);

            // aggiungi gli snap
            foreach (Node n in model.Elements.ComputationalNodes)
            {
                // The trailing false is passed as is on every call; AddIfNotPresent keeps nodes
                // shared by several members from adding duplicate snaps.
                this.SnapsManager.AddIfNotPresent(n.x, n.y, n.z, false);
            }
            // The collection's indexer casts each entry to Grid3D, so a grid of any other type throws here.
            for (int i = 0; i < this.Grids.Count; i++)
            {
                Grid3D gr = this.Grids[i];
                this.AddSnapFromGrid(gr);
            }

        }

        public override void CompletedTool(bool Enabled= false)
        {
            base.CompletedTool(Enabled);
            // When the tool ends disabled, the mouse returns to free rotation; otherwise the
            // current mode is kept.
            if (Enabled == false)
            {
                ((MouseModeManager)model.UI.MouseMgr).ActivateRotateViewFree();
            }
            // Full regeneration runs on every completion, whatever the value of Enabled.
            model.RigeneraTutto(false);
        }

        /// <summary>
        /// Abort always returns to free rotation and regenerates, unlike completion.
        /// </summary>
        public override void AbortTool()
        {
            base.AbortTool();
            ((MouseModeManager)model.UI.MouseMgr).ActivateRotateViewFree();
            model.RigeneraTutto(false);
        }
        /// <summary>
        /// Rigenera la forma dell'oggetto che viene disegnato
        /// chiamato nel RENDER dalla funzione principale
        /// Tutte le operazioni di rendering vengono fatte da questa funzione del modeller
        /// </summary>
        /// <remarks></remarks>
        public override void Refresh()
        {
            base.DxView.DrawScene();
        }

    }
}
