/*
 * Extension methods that read a view's layout as a string and apply one back, bridging
 * DevExpress's stream-based layout save and restore through an in-memory stream.
 */
using DevExpress.Utils;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid;
using DevExpress.XtraGrid.Views.Layout;

namespace TeltaZo
{
    public static class GridUti
    {
        public static string Config(this BaseView bv)
        {
            using (System.IO.MemoryStream mem = new System.IO.MemoryStream())
            {
                bv.SaveLayoutToStream(mem);
                // Rewinds after saving; otherwise the reader would start at the end of the stream
                // and return an empty string.
                mem.Position = 0;
                using (System.IO.StreamReader sr = new System.IO.StreamReader(mem))
                {
                    return sr.ReadToEnd();
                }
            }
        }

        public static void Config(this BaseView bv, string value)
        {
            // A null or empty string leaves the view's current layout untouched.
            if (string.IsNullOrEmpty(value))
            {
                return;
            }
            using (System.IO.MemoryStream mem = new System.IO.MemoryStream())
            {
                using (System.IO.StreamWriter sw = new System.IO.StreamWriter(mem))
                {
                    sw.Write(value);
                    // Flush moves the buffered text into the memory stream before it is rewound
                    // for reading.
                    sw.Flush();
                    mem.Position = 0;
                    // Any exception from restoring is swallowed, so bad layout text does not
                    // propagate to the caller.
                    try
                    {
                        bv.RestoreLayoutFromStream(mem);
                    }
                    catch
                    {
                    }
                }
            }
        }
    }
}
