/*
 * Converts DevExpress filter criteria trees into SQL-style WHERE text, and provides helpers for
 * DevExpress WinForms controls. Those helpers save and restore dock and property-grid layouts as
 * strings, clear editor errors, rewrite ribbon captions, paint skin elements with text, and map
 * bool and alignment values. The public FilterToWhere checks the criteria's runtime type and hands
 * it to a private overload. Each overload calls back into the public one for its child operands,
 * so a tree is rendered depth first, with binary, unary and group nodes wrapped in parentheses.
 * Only RestoreLayoutFromXmlOrReset and its event handler share static state: a flag guarded by a
 * lock.
 */
using DevExpress.Data.Filtering;
using DevExpress.LookAndFeel;
using DevExpress.Skins;
using DevExpress.Utils;
using DevExpress.Utils.Drawing;
using DevExpress.XtraBars;
using DevExpress.XtraBars.Docking;
using DevExpress.XtraBars.Ribbon;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Container;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraVerticalGrid;
using System;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Windows.Forms;

namespace TeltaZo
{
    public static class DevExpressUti
    {
        /// <summary>
        /// Renders a date as a quoted literal: four-digit year, then two-digit month and day with
        /// no separators, a space, and 24-hour time with seconds.
        /// </summary>
        private static string FilterToWhere(DateTime dt) {
            return "'" + dt.ToString("yyyyMMdd HH:mm:ss") + "'";
        }
        /// <summary>
        /// Renders "left operator right" inside parentheses, with each operand going through the
        /// public dispatcher so nested operands recurse. For [Qty] &gt; 5 the pieces are " (", "
        /// Qty ", " &gt; ", "5" and ")", giving " ( Qty  &gt; 5)". Operator types not listed here,
        /// such as Modulo, throw before the right operand is rendered.
        /// </summary>
        private static string FilterToWhere(DevExpress.Data.Filtering.BinaryOperator op) {
            string ret;

            ret = " (" + FilterToWhere(op.LeftOperand);
            switch (op.OperatorType) {
                case BinaryOperatorType.Equal: {
                        ret = ret + " = "; break;
                    }

                case BinaryOperatorType.Greater: {
                        ret = ret + " > "; break;
                    }

                case BinaryOperatorType.GreaterOrEqual: {
                        ret = ret + " >= "; break;
                    }

                case BinaryOperatorType.Less: {
                        ret = ret + " < "; break;
                    }

                case BinaryOperatorType.LessOrEqual: {
                        ret = ret + " <= "; break;
                    }

                case BinaryOperatorType.NotEqual: {
                        ret = ret + " <> "; break;
                    }

                // The two bitwise operators are emitted as the keywords AND and OR.
                case BinaryOperatorType.BitwiseAnd: {
                        ret = ret + " AND "; break;
                    }

                case BinaryOperatorType.BitwiseOr: {
                        ret = ret + " OR "; break;
                    }

                case BinaryOperatorType.Divide: {
                        ret = ret + " / "; break;
                    }

                case BinaryOperatorType.Minus: {
                        ret = ret + " - "; break;
                    }

                case BinaryOperatorType.Multiply: {
                        ret = ret + " * "; break;
                    }

                case BinaryOperatorType.Plus: {
                        ret = ret + " + "; break;
                    }

                default: {
                        throw new Exception(BaseLib.Constants.sError + op.OperatorType.ToString() + BaseLib.Constants.sUnknownOperator);
                    }
            }

            ret = ret + FilterToWhere(op.RightOperand) + ")";
            return ret;
        }
        /// <summary>
        /// Wraps the operand in parentheses. IsNull places its test after the operand, while the
        /// sign operators and NOT go before it. For example, Not over [Active] = 1 gives " ( NOT  (
        /// Active  = 1))". Any other unary type throws.
        /// </summary>
        private static string FilterToWhere(DevExpress.Data.Filtering.UnaryOperator op) {
            string ret = " (";
            UnaryOperatorType tipoFiltro = op.OperatorType;
            switch (tipoFiltro) {
                case UnaryOperatorType.IsNull: {
                        ret = ret + FilterToWhere(op.Operand) + " IS NULL "; break;
                    }

                case UnaryOperatorType.Minus: {
                        ret = ret + " - " + FilterToWhere(op.Operand); break;
                    }

                case UnaryOperatorType.Not: {
                        ret = ret + " NOT " + FilterToWhere(op.Operand); break;
                    }

                case UnaryOperatorType.Plus: {
                        ret = ret + " + " + FilterToWhere(op.Operand); break;
                    }

                default: {
                        throw new Exception(BaseLib.Constants.sError + op.OperatorType.ToString() + BaseLib.Constants.sUnknownOperator);
                    }
            }

            ret = ret + ")";
            return ret;
        }
        /// <summary>
        /// The property name is emitted as it stands, padded by spaces, with no quoting or
        /// bracketing added.
        /// </summary>
        private static string FilterToWhere(DevExpress.Data.Filtering.OperandProperty op) {
            return " " + op.PropertyName + " ";
        }
        /// <summary>
        /// Joins the rendered operands with AND or OR. While ret is still empty the current operand
        /// is the first one, so it gets the opening parenthesis instead of the separator. For
        /// example, And over [Qty] &gt; 5 and [Name] = 'x' gives " ( ( Qty  &gt; 5) AND  ( Name  =
        /// 'x'))".
        /// </summary>
        private static string FilterToWhere(DevExpress.Data.Filtering.GroupOperator op) {
            string ret = string.Empty;
            string exp = null;
            GroupOperatorType tipoFiltro = op.OperatorType;
            switch (tipoFiltro) {
                case GroupOperatorType.And: {
                        exp = " AND "; break;
                    }

                case GroupOperatorType.Or: {
                        exp = " OR "; break;
                    }

                default: {
                        throw new Exception(BaseLib.Constants.sError + op.OperatorType.ToString() + BaseLib.Constants.sUnknownOperator);
                    }
            }

            foreach (DevExpress.Data.Filtering.CriteriaOperator var in op.Operands) {
                ret = ret + (string.IsNullOrEmpty(ret) ? " (" : exp) + FilterToWhere(var);
            }

            ret = ret + ")";
            return ret;
        }
        /// <summary>
        /// Renders a constant by its exact runtime type. Only int, double, decimal, string, bool
        /// and DateTime are handled, so a long, float or Guid value throws.
        /// </summary>
        private static string FilterToWhere(DevExpress.Data.Filtering.OperandValue op) {

            string ret;
            if (op.Value.GetType() == typeof(int) || op.Value.GetType() == typeof(double) || op.Value.GetType() == typeof(decimal)) {
                // The invariant culture keeps a period as the decimal separator whatever the UI
                // culture is.
                ret = Convert.ToString(op.Value, CultureInfo.InvariantCulture);
            } else if (op.Value.GetType() == typeof(string)) {
                // Single quotes are doubled so the value stays one SQL literal: O'Brien becomes
                // 'O''Brien'.
                ret = "'" + Convert.ToString(op.Value).Replace("'", "''") + "'";
            } else if (op.Value.GetType() == typeof(bool)) {
                // Booleans become the numbers 1 and 0 rather than the words true and false.
                ret = (Convert.ToBoolean(op.Value) ? "1" : "0");
            } else if (op.Value.GetType() == typeof(DateTime)) {
                ret = FilterToWhere((DateTime)op.Value);
            } else {
                throw new Exception(BaseLib.Constants.sError + op.Value.GetType().ToString() + BaseLib.Constants.sValueTypeWhereFilterNotImplementedYet);
            }

            return ret;
        }
        /// <summary>
        /// Maps IsNull to a postfix test on the first operand, without the enclosing parentheses
        /// the unary form adds. Each date function becomes one quoted literal for the start of its
        /// period. Every date case begins from DateTime.Today, so the time part is always midnight
        /// local time; any function type not listed throws.
        /// </summary>
        private static string FilterToWhere(DevExpress.Data.Filtering.FunctionOperator op) {
            string ret;
            FunctionOperatorType tipoFiltro = op.OperatorType;
            switch (tipoFiltro) {
                case FunctionOperatorType.IsNull: {
                        ret = FilterToWhere(op.Operands[0]) + " IS NULL "; break;
                    }

                case FunctionOperatorType.LocalDateTimeYesterday: {
                        DateTime dt = DateTime.Today;
                        // Starting from today at midnight gives the start of yesterday.
                        ret = FilterToWhere(dt.AddDays(-1));
                        break;
                    }

                case FunctionOperatorType.LocalDateTimeThisWeek: {
                        DateTime dt = DateTime.Today;
                        // DayOfWeek counts from Sunday as 0, so on a Wednesday this steps back 3
                        // days to Sunday at midnight.
                        ret = FilterToWhere(dt.AddDays(0 - (int)DateTime.Now.DayOfWeek));
                        break;
                    }

                case FunctionOperatorType.LocalDateTimeNextMonth: {
                        DateTime dt = DateTime.Today;
                        dt = dt.AddMonths(1);
                        // Adds one month and then subtracts that date's day minus one, e.g. 31
                        // Jan becomes 28 Feb then minus 27 days, landing on the first of the next
                        // month.
                        ret = FilterToWhere(dt.AddDays(-(dt.Day - 1)));
                        break;
                    }

                // Steps back seven days plus the weekday number: on a Wednesday, 7 + 3 = 10 days
                // back reaches the Sunday that begins the previous week.
                case FunctionOperatorType.LocalDateTimeLastWeek: {
                        DateTime dt = DateTime.Today;
                        ret = FilterToWhere(dt.AddDays(-7 - (int)DateTime.Now.DayOfWeek));
                        break;
                    }

                case FunctionOperatorType.LocalDateTimeNextYear: {
                        DateTime dt = DateTime.Today;
                        // Subtracting DayOfYear minus one lands on 1 January of this year, so
                        // adding one year gives 1 January of the next year.
                        dt = dt.AddDays(1 - dt.DayOfYear);
                        ret = FilterToWhere(dt.AddYears(1));
                        break;
                    }

                default: {
                        throw new Exception(BaseLib.Constants.sError + op.OperatorType.ToString() + BaseLib.Constants.sUnknownOperator);
                    }
            }

            return ret;
        }
        /// <summary>
        /// Public entry point. A null criteria returns null rather than text, so callers must allow
        /// for that. Otherwise it routes by runtime type to the matching overload, and any other
        /// criteria type, such as an In or Between operator, throws.
        /// </summary>
        public static string FilterToWhere(DevExpress.Data.Filtering.CriteriaOperator FilterCriteria) {
            if (ReferenceEquals(FilterCriteria, null)) {
                return null;
            }

            string selstr = string.Empty;
            if (FilterCriteria is DevExpress.Data.Filtering.BinaryOperator) {
                selstr = FilterToWhere((DevExpress.Data.Filtering.BinaryOperator)FilterCriteria);
            } else if (FilterCriteria is UnaryOperator) {
                selstr = FilterToWhere((DevExpress.Data.Filtering.UnaryOperator)FilterCriteria);
            } else if (FilterCriteria is OperandProperty) {
                selstr = FilterToWhere((DevExpress.Data.Filtering.OperandProperty)FilterCriteria);
            } else if (FilterCriteria is GroupOperator) {
                selstr = FilterToWhere((DevExpress.Data.Filtering.GroupOperator)FilterCriteria);
            } else if (FilterCriteria is OperandValue) {
                selstr = FilterToWhere((DevExpress.Data.Filtering.OperandValue)FilterCriteria);
            } else if (FilterCriteria is FunctionOperator) {
                selstr = FilterToWhere((DevExpress.Data.Filtering.FunctionOperator)FilterCriteria);
            } else {
                throw new Exception(BaseLib.Constants.sError + FilterCriteria.GetType().ToString() + BaseLib.Constants.sFilterTypeWhereFilterNotImplementedYet);
            }

            return selstr;
        }
        /// <summary>
        /// Clears ErrorText on each BaseEdit that ControlUti.GetControlsOfType returns for the
        /// parent, so none of those editors keeps a validation message.
        /// </summary>
        public static void ClearErrors(Control Parent) {
            foreach (DevExpress.XtraEditors.BaseEdit c in ControlUti.GetControlsOfType<DevExpress.XtraEditors.BaseEdit>(Parent)) {
                c.ErrorText = string.Empty;
            }
        }
        /// <summary>
        /// Serializes the dock layout to a string. The layout is written to memory, and the stream
        /// is rewound, because saving leaves the position at the end and reading from there would
        /// give nothing. ServerUtis.ConvertStreamToString then reads the text out. Reader and
        /// stream are disposed in finally blocks, and any exception from saving still reaches the
        /// caller.
        /// </summary>
        public static string Config(this DevExpress.XtraBars.Docking.DockManager bv) {

            MemoryStream memoryStream = new MemoryStream();
            try {
                bv.SaveLayoutToStream(memoryStream);
                memoryStream.Position = 0;
                StreamReader sr = new StreamReader(memoryStream);
                try {
                    return ServerUtis.ConvertStreamToString(sr);
                } finally {
                    if (sr != null) {
                        sr.Dispose();
                    }
                }
            } finally {
                if (memoryStream != null) {
                    memoryStream.Dispose();
                }
            }
        }
        /// <summary>
        /// Applies a layout string such as the getter returns; null or empty text is ignored. The
        /// text is passed through UtilityFormUtis.ToXmlString and written to memory. Every
        /// exception, from conversion through restore, is caught and discarded, so the caller gets
        /// no sign of whether the layout was applied.
        /// </summary>
        public static void Config(this DevExpress.XtraBars.Docking.DockManager bv, string value) {
            if (string.IsNullOrEmpty(value)) {
                return;
            }

            try {
                MemoryStream memoryStream = new MemoryStream();
                try {
                    StreamWriter sw = new StreamWriter(memoryStream);
                    try {
                        sw.Write(UtilityFormUtis.ToXmlString(value));
                        // StreamWriter buffers its output, so without Flush the stream could still
                        // be empty when the restore reads it; the rewind after it lets the restore
                        // start at the first byte.
                        sw.Flush();
                        memoryStream.Position = 0;
                        try {
                            // The restore runs between BeginUpdate and EndUpdate so the control
                            // takes the recreated layout as one batch of changes.
                            bv.BeginUpdate();
                            try {
                                bv.RestoreLayoutFromStream(memoryStream);
                            } finally {
                                // If the restore throws, EndUpdate still runs so the update count
                                // is lowered again.
                                bv.EndUpdate();
                            }
                        } catch  {
                        }
                    } finally {
                        if (sw != null) {
                            sw.Dispose();
                        }
                    }
                } finally {
                    if (memoryStream != null) {
                        memoryStream.Dispose();
                    }
                }
            } catch  {
            }
        }
        /// <summary>
        /// Same save-to-string steps as the dock manager getter, applied to a property grid's
        /// layout; exceptions from saving are not caught.
        /// </summary>
        public static string Config(this DevExpress.XtraVerticalGrid.PropertyGridControl bv) {

            MemoryStream memoryStream = new MemoryStream();
            try {
                bv.SaveLayoutToStream(memoryStream);
                memoryStream.Position = 0;
                StreamReader sr = new StreamReader(memoryStream);
                try {
                    return ServerUtis.ConvertStreamToString(sr);
                } finally {
                    if (sr != null) {
                        sr.Dispose();
                    }
                }
            } finally {
                if (memoryStream != null) {
                    memoryStream.Dispose();
                }
            }
        }
        /// <summary>
        /// Same steps as the dock manager setter: empty input is ignored, the text is flushed and
        /// rewound before the restore, and all exceptions are swallowed.
        /// </summary>
        public static void Config(this DevExpress.XtraVerticalGrid.PropertyGridControl bv, string value) {
            if (string.IsNullOrEmpty(value)) {
                return;
            }

            try {
                MemoryStream memoryStream = new MemoryStream();
                try {
                    StreamWriter sw = new StreamWriter(memoryStream);
                    try {
                        sw.Write(UtilityFormUtis.ToXmlString(value));
                        sw.Flush();
                        memoryStream.Position = 0;
                        try {
                            bv.BeginUpdate();
                            try {
                                bv.RestoreLayoutFromStream(memoryStream);
                            } finally {
                                bv.EndUpdate();
                            }
                        } catch  {
                        }
                    } finally {
                        if (sw != null) {
                            sw.Dispose();
                        }
                    }
                } finally {
                    if (memoryStream != null) {
                        memoryStream.Dispose();
                    }
                }
            } catch  {
            }
        }
        /// <summary>
        /// Prepares a ribbon's pages and captions. Page categories are removed and disposed. Each
        /// page's MergeOrder is set to its current index, so pages keep their present order when
        /// ribbons merge. Groups align items by layout, and every link caption and its item's
        /// caption is replaced by the result of UtilsTools.Delocalize.
        /// </summary>
        public static void Delocalize(this DevExpress.XtraBars.Ribbon.RibbonControl ribbon) {
            string emptyString = string.Empty;
            ribbon.PageCategories.ClearAndDispose(true);
            foreach (RibbonPage page in ribbon.Pages) {
                page.MergeOrder = ribbon.Pages.IndexOf(page);
                foreach (RibbonPageGroup pageGroup in page.Groups) {
                    pageGroup.OptionsItemAlignment.ItemAlignment = RibbonItemAlignment.AlignByLayout;
                    foreach (BarItemLink link in pageGroup.ItemLinks) {
                        link.Caption = UtilsTools.Delocalize(link.Caption, false, false, emptyString);
                        link.Item.Caption = UtilsTools.Delocalize(link.Item.Caption, false, false, emptyString);
                    }
                }
            }
        }
        /// <summary>
        /// Paints a skin element as a background over the rectangle and then draws optional text on
        /// it. A null element draws nothing. Any exception during painting is caught and discarded,
        /// so a bad rectangle or skin leaves that area unpainted without reaching the caller.
        /// </summary>
        public static void FillGroup(SkinElement skinElement, System.Drawing.Font font, string text, Rectangle rectangle, StringAlignment alignment, Padding padding, PaintEventArgs e) {
            if (skinElement == null) {
                return;
            }

            Skin localSkin = skinElement.Owner;
            Rectangle FillRect;
            SkinElementInfo skinInfo;
            Bitmap bitmap;
            GraphicsCache gs;
            StringFormat stringFormat;
            Rectangle bounds = default;
            try {
                FillRect = rectangle;
                skinInfo = new SkinElementInfo(skinElement);
                // The element is painted at the origin of an off-screen bitmap the size of the
                // target. It is then copied unscaled to the target rectangle, so the copy adds no
                // stretching.
                skinInfo.Bounds = new Rectangle(new Point(0, 0), new Size(FillRect.Width, FillRect.Height));
                // A zero or negative width or height makes the Bitmap constructor throw
                // ArgumentException; the outer catch discards it and nothing is drawn.
                bitmap = new Bitmap(skinInfo.Bounds.Width, skinInfo.Bounds.Height);

                try {
                    Graphics g = Graphics.FromImage(bitmap);
                    try {
                        gs = new GraphicsCache(g);
                        try {
                            ObjectPainter.DrawObject(gs, SkinElementPainter.Default, skinInfo);
                        } finally {
                            if (gs != null) {
                                gs.Dispose();
                            }
                        }
                    } finally {
                        if (g != null) {
                            g.Dispose();
                        }
                    }

                    e.Graphics.DrawImageUnscaled(bitmap, FillRect);
                } finally {
                    if (bitmap != null) {
                        bitmap.Dispose();
                    }
                }

                // Text is optional; null or empty text leaves only the painted background.
                if (!string.IsNullOrEmpty(text)) {
                    stringFormat = new StringFormat();
                    try {
                        stringFormat.LineAlignment = StringAlignment.Center;
                        stringFormat.Alignment = alignment;
                        // The text box is the rectangle shrunk by the padding. A 100 by 20
                        // rectangle at (10, 5) with padding 4 on every side gives bounds at (14,
                        // 9) sized 92 by 12, with the text vertically centred inside.
                        bounds = new Rectangle((rectangle.Left + padding.Left), (rectangle.Top + padding.Top), (rectangle.Width - padding.Horizontal), (rectangle.Height - padding.Vertical));
                        Color c = skinElement.Color.ForeColor;
                        // An element with no fore color of its own falls back to the active skin's
                        // ControlText color.
                        if (c.IsEmpty) {
                            c = CommonSkins.GetSkin(UserLookAndFeel.Default.ActiveLookAndFeel).Colors.GetColor("ControlText");
                        }

                        // When the chosen color is a system color, the element's fore color is
                        // translated through its owning skin instead.
                        if (c.IsSystemColor) {
                            c = localSkin.TranslateColor(skinElement.Color.ForeColor);
                        }

                        e.Graphics.DrawString(text, font, new SolidBrush(c), bounds, stringFormat);
                    } finally {
                        if (stringFormat != null) {
                            stringFormat.Dispose();
                        }
                    }
                }
            } catch  {
            }
        }
        /// <summary>
        /// false maps to Never and true to Always; no other visibility state is produced.
        /// </summary>
        public static BarItemVisibility ToBarVisibility(this bool visible) {
            if (!visible) {
                return DevExpress.XtraBars.BarItemVisibility.Never;
            }

            return BarItemVisibility.Always;
        }
        /// <summary>
        /// Near and Center map to their namesakes; Far and any other value fall through to Far.
        /// </summary>
        public static HorzAlignment ToHorzAlignment(this StringAlignment align) {
            switch (align) {
                case StringAlignment.Near: {
                        return HorzAlignment.Near;
                    }

                case StringAlignment.Center: {
                        return HorzAlignment.Center;
                    }

                default: {
                        return HorzAlignment.Far;

                    }
            }

        }
        /// <summary>
        /// Serializes RestoreLayoutFromXmlOrReset calls, because the upgrade flag below is one
        /// static field shared by every dock manager that uses this method.
        /// </summary>
        private static readonly object LayoutLock = new object();
        /// <summary>
        /// Reset to false at the start of each restore, set by the handler if LayoutUpgrade is
        /// raised, and read straight after the restore.
        /// </summary>
        private static bool UpgradeProcessed = false;
        private static void Innovator_LayoutUpgrade(object sender, LayoutUpgradeEventArgs e) {
            UpgradeProcessed = true;
        }
        /// <summary>
        /// Loads a dock layout from an XML file, and puts the previous layout back if LayoutUpgrade
        /// was raised while loading. The current layout is first saved to a temporary file. The
        /// handler is attached only around the file restore, so the flag reflects just that call.
        /// When the flag is set, the saved snapshot is restored over the loaded layout. Exceptions,
        /// including any from reading either file, are caught and discarded.
        /// </summary>
        public static void RestoreLayoutFromXmlOrReset(this DockManager dockManager, string filename) {
            lock (LayoutLock) {
                UpgradeProcessed = false;
                string temp = Path.GetTempFileName();
                try {
                    dockManager.SaveLayoutToXml(temp);
                    dockManager.LayoutUpgrade += Innovator_LayoutUpgrade;
                    dockManager.RestoreLayoutFromXml(filename);
                    dockManager.LayoutUpgrade -= Innovator_LayoutUpgrade;
                    if (UpgradeProcessed) {
                        dockManager.RestoreLayoutFromXml(temp);
                    }

                    File.Delete(temp);
                } catch  {
                }
            }
        }
    }
}
