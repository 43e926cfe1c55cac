using System;
using System.Windows.Forms;
using _3DMCore;
using dxi;
using lang3dm;
using Microsoft.VisualBasic;
using ThemeManagementUI;

namespace mdlr3dm
{
    public class mToolCreateFrame : mTool3DM
    {
        public FrameTemplate CurrentFormat;
        public float CurrentAngle;

        public mToolCreateFrame(Model m, Modeller mlr) : base(m, mlr)
        {
            // Picks the last PILASTRO template in the list; if there is none, CurrentFormat stays
            // null.
            foreach (FrameTemplate f in m.Elements.FrameTemplates)
            {
                if (f.FrameType == FrameTemplate.FrameTypeEnum.Column)
                {
                    CurrentFormat = f;
                }
            }
            CurrentAngle = 0;
        }

        public override void Start()
        {
            base.Start();
            // The create tool needs the rubber-band line, which the remove tool turns off.
            Modeller.ElasticLine.Enabled = true;
            Modeller.MouseModeManager.ActivateModelling3DBuilding();
        }

        public override string GetName()
        {
            return Language.GetFromDictionary("mToolCreateFrame", "mToolCreateFrame_Msg001");
        }

        public override System.Windows.Forms.Panel GetControls(Modeller m)    // non è più una procedura statica in nessun punto
        {
            var uiToolCreateFrame = new uiToolCreateFrame();
            uiToolCreateFrame.Prepare((Modeller3DM)m, this);
            return uiToolCreateFrame.Panel1;
        }

        /// <summary>
        /// Builds what the elastic line shows: a frame of CurrentFormat, its section turned by
        /// CurrentAngle, between each pair of consecutive points, on the nodes found (or made) at
        /// those points, in the model's wall 0 like the other free frames. A column format only
        /// builds vertical members (CheckForColumn tells the user about the others). Nothing is
        /// built without a format.
        /// </summary>
        public override void Completed()
        {
            if (CurrentFormat == null) return;
            bool column = CurrentFormat.FrameType == FrameTemplate.FrameTypeEnum.Column;
            ElasticLine3D e = Modeller.ElasticLine;
            Surface w0 = model.Elements.Walls[0];
            for (int i = 0; i <= e.Points.Count - 2; i++)
            {
                BaseLyr.Vector3F a = e.Points[i];
                BaseLyr.Vector3F b = e.Points[i + 1];
                if (column && !CheckForColumn(a, b, "creata")) continue;
                Node n1 = model.Elements.CatchNode(1, a, ModelElementFinder.ToleranceType.Minimum);
                Node n2 = model.Elements.CatchNode(1, b, ModelElementFinder.ToleranceType.Minimum);
                if (n1 == n2) continue;
                Frame f = w0.AddFrame(model.Numberer.GenerateNextFrameId(), n1, n2, null, null, CurrentFormat, -1, 0, 0, null,
                                      Frame.SectionOrientationEnum.Biased, CurrentAngle, Frame.FrameFunctionEnum.Standard, column,
                                      TDBDrawingTool.PlumbingType.ColCentre, null, false, true);
                f.setComputationalNodes2();
                f.CalculateDirection(null);
            }
        }

        #region Elastic Line

        public override void ElasticLineDrawing(Modeller mdl, ElasticLine3D e)
        {
            // With no fixed points there is nothing to draw from.
            if (e.Points.Count > 0 == false) return;
            int i;

            // Draws a preview for each fixed segment; with 3 points that is segments 0-1 and 1-2.
            for (i = 0; i <= e.Points.Count - 2; i++)
            {
                Frame.drawPreview(model,
                    e.GetX(i), e.GetY(i), e.GetZ(i), 
                    e.GetX(i+1), e.GetY(i+1), e.GetZ(i+1),
                    CurrentFormat, CurrentAngle);
            }
            // The last fixed point links to the cursor as a live segment.
            i = e.Points.Count - 1;
            Frame.drawPreview(model,
                e.GetX(i), e.GetY(i), e.GetZ(i),
                e.GetCurrentX(), e.GetCurrentY(), e.GetCurrentZ(),
                CurrentFormat, CurrentAngle);

        }
        #endregion

        /// <summary>
        /// Accepts only a vertical member: both endpoints must match within 0.001 in x and y.
        /// Example: (0,0,0) to (0.0005,0,3) passes.
        /// </summary>
        public override bool CheckForColumn(object n1, object n2, string s)
        {
            // controlla che i formati di tipo pilastro siano correttamente inseriti 
            // e non ci siano errori di precisione
            dynamic first = n1;
            dynamic second = n2;
            if (Math.Abs(first.x - second.x) < 0.001 && Math.Abs(first.y - second.y) < 0.001) return true;
            // mostra messaggio di errore
            bool result = false;
            // s fills the end of the message and names the action that will not be done.
            ShowMessage.ShowMsg("Attenzione: il formato \"" + CurrentFormat.ToString() + "\" è di tipo pilastro e può essere utilizato solo per creare aste verticali. L'asta non verrà " + s + ".", MsgBoxStyle.Exclamation, "3DMacro", ref result);
            return false;
        }

    }
}
