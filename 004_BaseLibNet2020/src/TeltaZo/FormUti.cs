using BaseLibNet2020;
using DevExpress.Utils.Layout;
using DevExpress.XtraGrid;
using DevExpress.XtraGrid.Views.Grid;
using DevExpress.XtraVerticalGrid;
using TeltaZo;
using System;
using System.Windows.Forms;

namespace TeltaZo
{
    public static class FormUti
    {
        static public System.Drawing.Size ControlsSize(this System.Windows.Forms.Control control)
        {
            System.Drawing.Size s = new System.Drawing.Size(0, 0);
            // With no children the size is just the margins.
            foreach (System.Windows.Forms.Control c in control.Controls)
            {
                int w = c.Left + c.Width;
                int h = c.Top + c.Height;
                s.Width = Math.Max(s.Width, w);
                s.Height = Math.Max(s.Height, h);
            }

            // Adds the container's own margins to the furthest child edge, e.g. a child at Left 10
            // and Width 50 with margins 3 and 3 gives a width of 66.
            s.Width += control.Margin.Left + control.Margin.Right;
            s.Height += control.Margin.Top + control.Margin.Bottom;

            return s;
        }





        static public void Centrate(this System.Windows.Forms.Control control, bool x = true, bool y = true)
        {
            System.Windows.Forms.Control parentControl = control.ParentCenter();
            System.Drawing.Size size = parentControl.ClientSize;
            // Uses the parent's client size, so the result does not depend on where the siblings sit.
            if (x) control.Left = (size.Width - control.Width) / 2;
            if (y) control.Top = (size.Height - control.Height) / 2;
        }





        static public void SetImageFilter(this System.Windows.Forms.OpenFileDialog dialog)
        {
            // Get image codecs for all image file formats	
            string text = "";
            System.Drawing.Imaging.ImageCodecInfo[] codecs = System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders();
            string separator = string.Empty;
            string singleFilter = string.Empty;

            // Add each image codec to the dialog filter
            foreach (System.Drawing.Imaging.ImageCodecInfo codec in codecs)
            {
                // Add the format name and filename extension filter, separated by the "|" character.
                string ext = codec.FilenameExtension;
                text = text + separator + string.Format(DaltaraGlobal.strings.FormUtiImageFilter, ext) + "|" + ext;

                // Collect every extension for the combined filter.
                if (singleFilter.Length > 0) singleFilter += ";";

                singleFilter += ext;

                // add the next separator.
                separator = "|";
            }

            if (singleFilter.Length > 0)
            {
                // The combined entry goes first so it is the default pick; with codecs present,
                // separator is "|" and joins it to the per-format list.
                text = string.Format(DaltaraGlobal.strings.FormUtiAllImages, singleFilter) + "|" + singleFilter + separator + text;
            }

            // Always appended; when no codec is found, separator is still empty, so the filter is
            // just the all-files entry with no leading "|".
            text = string.Concat(text, separator, DaltaraGlobal.strings.FormUtiAllFiles, "|*.*");

            // Specify the complete filter string
            dialog.Filter = text;
        }
    }
}
