/*
 * Builds report content: a paragraph listing envelope entries as HTML-style lines, and Image
 * objects read from files, plus a helper that scales a size to fit a box while keeping its aspect
 * ratio. Both image helpers return null when the file does not exist, so callers must handle a
 * missing image.
 */
using _3DMCore;
using ReportBase;
using lang3dm;
using System;
using System.Windows.Forms;

namespace ReportLibrary
{
	internal partial class Report3DMacro : ReportBase.ReportBase
	{
		private Paragraph ParagraphENVELOPLIST()
		{
			string listText = "";
			if (EnvelopeList == null)
			{
				return null;
			}
			// The bound is Count - 2, so the last entry is never listed; with 3 entries only
			// indices 0 and 1 are read.
			for (int i = 0; i <= EnvelopeList.Count - 1 - 1; i++)
			{
				// Each entry holds a limit state at 0, an integer step at 1 and, for seismic or
				// dynamic analyses, a capacity flag at 2.
				object[] entry = EnvelopeList[i];
				_3DMCore.LimitState limitState = (_3DMCore.LimitState)entry[0];
				AUStatic POvr = limitState.POvr.AUStatic;
				int step = (int)entry[1];
				if (POvr.AUAnalysisType == _3DMCore.Analysis.AUAnalysisTypeEnum.SeismicOrDynamic)
				{
					string suffix = "_capacity";
					if (!(bool)entry[2])
					{
						suffix = "_demand";
					}

					string stepLabel;
					if (limitState != null)
					{
						stepLabel = limitState.Name.ToString();
					}
					else
					{
						stepLabel = step.ToString();
						suffix = "";
					}

					// Produces lines such as "- Name_step_LS1_capacity<br/>".
					listText = listText + "- " + POvr.Name + "_step_" + stepLabel + suffix + "<br/>";
				}
				else if (POvr.AUAnalysisType == _3DMCore.Analysis.AUAnalysisTypeEnum.Displacement)
				{
					listText = listText + "- " + POvr.Name + "_step_" + step.ToString() + "<br/>";
				}
			}
			return new Paragraph
			{
				title = SetProgressiveMessagges(1787).Replace(":", "") + Language.GetFromDictionary("frmTab", "frmTab_Msg1831b") + EnvelopIndex.ToString() + ":",
				body = listText,
				alignment = Alignment.Left
			};
		}

		private Image AddImageAndCaption(string filename, string caption, float _width = -1f, float _height = -1f)
		{
			string path = BaseLyr.BaseMain.ReportTempFolder + filename;
			if (!System.IO.File.Exists(path))
			{
				return null;
			}
			// If either size is -1, neither one is applied.
			if (_width == -1f || _height == -1f)
			{
				return new Image(this, path)
				{
					text = caption
				};
			}
			return new Image(this, path)
			{
				text = caption,
				width = (double)_width,
				height = (double)_height
			};
		}

		private Image AddImage(string path, int w = -1, int h = -1)
		{
			if (!System.IO.File.Exists(path))
			{
				return null;
			}
			// Unlike AddImageAndCaption, passing no size at all gives null rather than an unsized
			// image.
			if (h == -1 && w == -1)
			{
				return null;
			}
			if (h == -1)
			{
				return new Image(this, path)
				{
					width = (double)w
				};
			}
			if (w == -1)
			{
				return new Image(this, path)
				{
					height = (double)h
				};
			}
			return new Image(this, path)
			{
				width = (double)w,
				height = (double)h
			};
		}

		/// <summary>
		/// Sets w and h only where a limit is exceeded, otherwise leaving the caller's values.
		/// Example: size 400x800 with a 300x300 limit gives aspect 2, h = 300 and w = 150.
		/// </summary>
		private void ResizeImage(System.Drawing.SizeF sz, float maxW, float maxH, ref float w, ref float h)
		{
			float aspect = sz.Height / sz.Width;
			if (sz.Height > sz.Width)
			{
				if (sz.Height > maxH)
				{
					h = maxH;
					w = maxH / aspect;
				}
				if (w > maxW)
				{
					h = maxW * aspect;
					w = maxW;
					return;
				}
			}
			else
			{
				if (sz.Width > maxW)
				{
					h = maxW * aspect;
					w = maxW;
				}
				// Checks the height computed just above, so a wide image that is still too tall is
				// shrunk a second time.
				if (h > maxH)
				{
					w = maxH / aspect;
					h = maxH;
				}
			}
		}
	}
}
