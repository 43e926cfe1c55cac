/*
 * Lazily yields one captioned report image for each model level whose plan bitmap exists in the
 * report temp folder, skipping levels without a file.
 */
using BaseLyr;
using lang3dm;
using ModelManagement;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace ReportLibrary
{
	internal partial class Report3DMacro : ReportBase.ReportBase
	{
		internal IEnumerable<ReportBase.Image> disegni_sld_macro()
		{
			for (int i = 0; i < this._model.Levels.Count; i++)
			{
				// Level index 2 gives "kin_plan_SLD_2.bmp".
				string fileName = "kin_plan_SLD_" + i.ToString() + ".bmp";
				if (File.Exists(BaseMain.ReportTempFolder + fileName))
				{
					// Level 0 is captioned with the base level in cm, the other levels with their
					// own text.
					yield return this.AddImageAndCaption(fileName, Language.GetFromDictionary("frmTab", "ReportImg57") + ((i == 0) ? (Language.GetFromDictionary("TDBFloorLevel", "TDBFloorLevel_Msg001") + " " + this._model.BaseLevel.ToString() + " cm") : this._model.Levels.get_TDBFloorLevelCollection(i).ToString()));
				}
			}
		}
	}
}
