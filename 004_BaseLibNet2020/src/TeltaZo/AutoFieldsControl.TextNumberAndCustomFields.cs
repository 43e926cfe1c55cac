/*
 * Builds one editor for each described member of AutoFieldsControl. The three NavigateCondition
 * overloads take a string, number or custom-control definition attribute and wrap a TextEdit,
 * ButtonEdit, EditDefault, MemoEdit, SpinEdit or CustomControl in a ResourceStack. Each overload
 * checks the member name against gt and the valuesEnabled field. It takes group settings from the
 * top of the optionsHeader stack, or from the static default, and gets or creates the PathToken
 * for the group label in the caller's dictionary. The editor is hooked to the shared change and
 * key handlers and given a caption through the single-argument NavigateCondition. It is then added
 * to gn and inserted into the group's nu list in index order.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Reflection;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing.Design;
using System.Drawing.Text;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using System.Linq.Expressions;
using System.Management;
using System.Data.SqlClient;
using System.Xml.XPath;
using Microsoft.Win32;
using System.Web.Helpers;
using System.Security.Cryptography.X509Certificates;
using System.Net.Mail;

using Contract;
using SirioLib;
using SirioWin;
using SirioWin.Form;
using SirioWin.Form.List;
using Db;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Repository;
using Parameters;
using DevExpress.XtraTreeList.Nodes;
using System.Security.Principal;
using DevExpress.XtraVerticalGrid;
using DevExpress.XtraTreeList;
using DevExpress.XtraEditors.Drawing;
using DevExpress.XtraEditors.ViewInfo;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraVerticalGrid.Events;
using DevExpress.XtraLayout.Utils;
using DevExpress.XtraLayout;
using DevExpress.XtraLayout.Customization;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Grid;
using DevExpress.XtraGrid;
using DevExpress.XtraNavBar;
using Document;
using BaseLib;
using Parameters.FormSettings;

using static Log4NetUti;
using static SirioUti;
using static StreamUti;
using static SirioLib.ProcessUti;
using static SirioWin.ProcessUti;
using static SirioWin.FormUti;
using static NumericUti;
using static SirioWin.FileUti;
using static HardwareUti;
using static SirioWin.ControlUti;
using static SirioWin.PdfUti;
using static HtmlUti;
using static SirioLib.PrinterUti;
using static SirioWin.PrinterUti;
using static SirioLib.HardwareUti;
using static BaseLib.AutoFieldUti;
using static BaseLib.Static;
using static BaseLib.WebServiceUti;
using static Document.PictureUti;
using static Document.TableUti;
using static Document.AlignmentUti;
using static Document.BorderUti;
using static Document.DocumentUti;
using static Document.GraphicsUti;
using static Document.StringUti;
using static SirioLib.Validator;
using static SirioWin.InputLanguageUti;
using static SirioWin.FilterForm;
using Schema;
using static Db.DbImplementations;
using static SirioWin.DevExpressUti;

namespace TeltaZo
{
public partial class AutoFieldsControl : PanelControl, ISupportInitialize
{
    /// <summary>
    /// Adds a text field for one member. It returns false and creates nothing when the name is
    /// outside a non-empty gt, is listed in the valuesEnabled field, or is invisible, or when
    /// previousUrl is non-null and gq has no entry for the name. It returns true once the editor is
    /// registered. The dictionary parameter is shared across calls, so fields with the same group
    /// label land in one PathToken.
    /// </summary>
    private bool NavigateCondition(Stack<ClassDefinitionAttribute> optionsHeader, Dictionary<string, PathToken> valuesEnabled, StringDefinitionAttribute nodeInitialized, string namesInitialized, bool captionToken, int logPosition, MemberInfo dataSet, object previousUrl)
    {
        // An empty gt means no restriction; once it holds any name, only those names get fields.
        if (this.gt.Count > 0)
        {
            if (!this.gt.Contains(namesInitialized))
                return false;
        }

        // The field this.valuesEnabled, not the dictionary parameter of the same name, holds names
        // that are skipped here.
        if (this.valuesEnabled.Contains(namesInitialized))
            return false;
        if (!this.gq.ContainsKey(namesInitialized) && previousUrl != null)
            return false;
        // An entry in gq of the same attribute type replaces the attribute passed in; an entry of
        // any other type leaves the original in use.
        StringDefinitionAttribute tokenHeader = this.gq[namesInitialized] as StringDefinitionAttribute;
        if (tokenHeader != null)
        {
            // The memo flag of the original is written onto the replacement object itself, so it
            // stays set on that gq entry for later calls.
            if (nodeInitialized.isMemo)
                tokenHeader.isMemo = true;
            nodeInitialized = tokenHeader;
        }
        // PeekSecure gives the innermost class settings when the stack has any; otherwise the
        // static optionsHeader is used.
        var config = optionsHeader.PeekSecure() ?? AutoFieldsControl.optionsHeader;
        // Visibility is read after the gq replacement, so a replacement decides whether the field
        // is shown.
        if (!nodeInitialized.visible)
            return false;
        // The attribute's group label wins over the class default; when both are null the field
        // goes to the empty group.
        string groupLabel = nodeInitialized.groupLabel ?? config.groupLabel ?? string.Empty;
        PathToken pathToken;
        if (valuesEnabled.ContainsKey(groupLabel))
            pathToken = valuesEnabled[groupLabel];
        else
        {
            pathToken = new PathToken();
            pathToken.nt = config;
            // A group without a label gets order 500. A labelled group takes the groupIndex of the
            // first field that creates it, and later fields with the same label do not change it.
            pathToken.optionsHeader = groupLabel.IsEmptySecure() ? 500 : nodeInitialized.groupIndex;
            pathToken.ns = groupLabel.SplitMultiLine(true, true, this.he);
            pathToken.valuesEnabled = config.size;
            valuesEnabled.Add(groupLabel, pathToken);
        }

        // The caller's separator flag and size can only be raised here: a false or zero attribute
        // value keeps what was passed in.
        if (nodeInitialized.separator)
            captionToken = true;
        if (nodeInitialized.separatorSize > 0)
            logPosition = nodeInitialized.separatorSize;
        var indexHeader = new ResourceStack(this);
        indexHeader.ob = previousUrl;
        indexHeader.oc = dataSet;
        indexHeader.oi = nodeInitialized;
        indexHeader.oa = namesInitialized;
        var tokenValue = indexHeader;
        if (!nodeInitialized.isMemo)
        {
            DevExpress.XtraEditors.TextEdit item;
            // Only a PropertyInfo without a setter gets a plain read-only editor; fields and
            // writable properties get an EditDefault.
            PropertyInfo pi = dataSet as PropertyInfo;
            if (pi != null && !pi.CanWrite)
            {
                if (!nodeInitialized.hasButton)
                    item = new TextEdit();
                else
                {
                    ButtonEdit tED = new ButtonEdit();
                    // The ButtonEdit sends its button press to handler, so the button still reacts
                    // while the text is read-only.
                    tED.ButtonPressed += new DevExpress.XtraEditors.Controls.ButtonPressedEventHandler(handler);
                    item = tED;
                }
                item.Properties.ReadOnly = true;
            }
            else
            {
                EditDefault tdef = new EditDefault();
                // A change of the default value is routed to the NavigateCondition overload that
                // matches DefaultValueHandler.
                tdef.DefaultValueChanged += new EditDefault.DefaultValueHandler(this.NavigateCondition);
                item = tdef;
            }
            // Tag carries the same ResourceStack that is later stored in gn and in the group list.
            item.Tag = tokenValue;
            item.AllowHtmlTextInToolTip = DevExpress.Utils.DefaultBoolean.True;
            item.ToolTip = nodeInitialized.tooltip.SplitMultiLine(true, true, this.he);
            pi = dataSet as PropertyInfo;
            if (pi != null)
            {
                if (!pi.CanWrite)
                {
                    item.Properties.ReadOnly = true;
                    item.Enabled = false;
                }
            }
            if (nodeInitialized.maxLength > 0)
                item.Properties.MaxLength = nodeInitialized.maxLength;
            // ReadOnly from the attribute is combined with the setter check, so a property without
            // a setter stays read-only; Enabled follows the attribute, so the button of a button
            // editor can still be pressed.
            item.Enabled = nodeInitialized.enabled;
            item.Properties.ReadOnly = nodeInitialized.readOnly || (pi != null && !pi.CanWrite);
            // Every editor kind subscribes the same three handlers: EditValueChanging,
            // EditValueChanged to NavigateTemplate, and KeyDown.
            item.EditValueChanging += this.NavigateCondition;
            item.EditValueChanged += NavigateTemplate;
            item.KeyDown += this.NavigateCondition;
            tokenValue.of = item;
        }
        else
        {
            // Memo editors skip the EditDefault and ButtonEdit choice. A property without a setter
            // only turns ReadOnly on and leaves Enabled as the attribute sets it.
            MemoEdit item = new MemoEdit();
            item.Tag = tokenValue;
            item.AllowHtmlTextInToolTip = DevExpress.Utils.DefaultBoolean.True;
            item.ToolTip = nodeInitialized.tooltip.SplitMultiLine(true, true, this.he);
            var tMemo = item;
            if (nodeInitialized.maxLength > 0)
                tMemo.Properties.MaxLength = nodeInitialized.maxLength;
            tMemo.Enabled = nodeInitialized.enabled;
            tMemo.Properties.ReadOnly = nodeInitialized.readOnly;
            tMemo.EditValueChanging += this.NavigateCondition;
            tMemo.EditValueChanged += NavigateTemplate;
            tMemo.KeyDown += this.NavigateCondition;
            PropertyInfo pi = dataSet as PropertyInfo;
            if (pi != null)
            {
                if (!pi.CanWrite)
                {
                    tMemo.Properties.ReadOnly = true;
                }
            }
            tokenValue.of = tMemo;
        }
        if (nodeInitialized.readOnly)
            tokenValue.of.Properties.ReadOnly = nodeInitialized.readOnly;
        // od holds the ordering index used by the insertion loop below; label size, edit size and
        // left offset are copied from the attribute.
        tokenValue.od = nodeInitialized.index;
        tokenValue.valuesEnabled = nodeInitialized.labelSize;
        tokenValue.nodeInitialized = nodeInitialized.editSize;
        tokenValue.og = captionToken;
        tokenValue.namesInitialized = logPosition;
        tokenValue.logPosition = nodeInitialized.leftOffsetSize;
        captionToken = false;
        logPosition = 0;
        // The single-argument overload makes the caption control for this attribute; the number
        // and custom overloads also align it when it is a LabelControl.
        tokenValue.oe = this.NavigateCondition(nodeInitialized);
        // Finds the first entry whose od is greater than the new index, so equal indexes keep
        // their arrival order. Example: od values 1, 3, 3, 5 and a new index 3 stop at position 3,
        // between the last 3 and the 5.
        int tindex = 0;
        while (tindex < pathToken.nu.Count)
        {
            int tn = pathToken.nu[tindex].od;
            if (nodeInitialized.index < tn)
                break;
            tindex ++;
        }
        // tokenValue.NavigateCondition gets gp and false before the entry is added to gn or to the
        // group list.
        tokenValue.NavigateCondition(this.gp, false);
        this.gn.Add(tokenValue);
        pathToken.nu.Insert(tindex, tokenValue);
        return true;
    }

    /// <summary>
    /// Adds a numeric SpinEdit for one member, with the same filters, grouping and ordering as the
    /// text overload. Unlike that overload, gq is checked only after the previousUrl test, and
    /// visibility is tested both before and after a gq replacement.
    /// </summary>
    private bool NavigateCondition(Stack<ClassDefinitionAttribute> optionsHeader, Dictionary<string, PathToken> valuesEnabled, NumberDefinitionAttribute nodeInitialized, string namesInitialized, bool captionToken, int logPosition, MemberInfo dataSet, object previousUrl)
    {
        if (this.gt.Count > 0)
        {
            if (!this.gt.Contains(namesInitialized))
                return false;
        }

        if (this.valuesEnabled.Contains(namesInitialized))
            return false;
        var config = optionsHeader.PeekSecure() ?? AutoFieldsControl.optionsHeader;
        if (!nodeInitialized.visible)
            return false;
        if (previousUrl != null)
        {
            if (!this.gq.ContainsKey(namesInitialized))
                return false;
        }

        // A NumberDefinitionAttribute in gq replaces the whole attribute; nothing from the
        // original is merged into it.
        NumberDefinitionAttribute overridden = this.gq[namesInitialized] as NumberDefinitionAttribute;
        if (overridden != null)
            nodeInitialized = overridden;
        // Tested again so that a replacement attribute can hide a field the original showed.
        if (!nodeInitialized.visible)
            return false;
        string groupLabel = nodeInitialized.groupLabel ?? config.groupLabel ?? string.Empty;
        PathToken pathToken;
        if (valuesEnabled.ContainsKey(groupLabel))
            pathToken = valuesEnabled[groupLabel];
        else
        {
            pathToken = new PathToken();
            pathToken.nt = config;
            pathToken.optionsHeader = groupLabel.IsEmptySecure() ? 500 : nodeInitialized.groupIndex;
            pathToken.ns = groupLabel.SplitMultiLine(true, true, this.he);
            pathToken.valuesEnabled = config.size;
            valuesEnabled.Add(groupLabel, pathToken);
        }

        if (nodeInitialized.separator)
            captionToken = true;
        if (nodeInitialized.separatorSize > 0)
            logPosition = nodeInitialized.separatorSize;
        ResourceStack tokenValue = new ResourceStack(this);
        tokenValue.oa = namesInitialized;
        tokenValue.ob = previousUrl;
        tokenValue.oc = dataSet;
        tokenValue.oi = nodeInitialized;
        // A currency takes its scale from GetScale with gp; otherwise the attribute's own scale is
        // used. The scale multiplies min and max below, and the decimal count from GetDecimals
        // sets the step, the float mode and the mask.
        double lscale = nodeInitialized.currency != null ? GetScale(nodeInitialized.currency, this.gp) : nodeInitialized.scale;
        int ldecimals = GetDecimals(nodeInitialized.decimals.Default(2), lscale, false);
        var item = new SpinEdit();
        item.ToolTip = nodeInitialized.tooltip.SplitMultiLine(true, true, this.he);
        item.AllowHtmlTextInToolTip = DevExpress.Utils.DefaultBoolean.True;
        var tNEW = item;
        // The step is one unit of the last decimal: 2 decimals give 0.01, and 0 decimals give 1
        // and turn float mode off.
        tNEW.Properties.Increment = (decimal)Math.Pow(10, -ldecimals);
        tNEW.Properties.IsFloatValue = ldecimals > 0;
        // Zero means unset for both limits. Example: min 0 and max 5 with scale 100 give MinValue
        // 0 and MaxValue 500. Min 2 alone with scale 1 gives MinValue 2 and MaxValue int.MaxValue.
        if (!nodeInitialized.min.IsZero())
        {
            tNEW.Properties.MinValue = (decimal)(nodeInitialized.min * lscale);
            if (nodeInitialized.max.IsZero())
                tNEW.Properties.MaxValue = int.MaxValue;
        }
        if (!nodeInitialized.max.IsZero())
        {
            tNEW.Properties.MaxValue = (decimal)(nodeInitialized.max * lscale);
            if (nodeInitialized.min.IsZero())
                tNEW.Properties.MinValue = (decimal)(0);
        }
        tNEW.Properties.Mask.UseMaskAsDisplayFormat = true;
        tNEW.Enabled = nodeInitialized.enabled;
        tNEW.EditValueChanging += this.NavigateCondition;
        tNEW.EditValueChanged += NavigateTemplate;
        tNEW.KeyDown += this.NavigateCondition;
        PropertyInfo pi = dataSet as PropertyInfo;
        if (pi != null)
        {
            if (!pi.CanWrite)
            {
                tNEW.Properties.ReadOnly = true;
            }
        }
        // The mask is SirSet.numericMask plus one zero per decimal, so 3 decimals add ".000". The
        // measure unit is appended after a space only when unitTarget equals 2.
        string tMask = SirSet.numericMask;
        if (ldecimals > 0)
            tMask = tMask + "." + new string('0', ldecimals);
        if (nodeInitialized.measureUnit.NotEmptySecure() && (int)nodeInitialized.unitTarget == 2)
            tMask = tMask + " " + nodeInitialized.measureUnit;
        tNEW.Properties.Mask.EditMask = tMask;
        tNEW.Tag = tokenValue;
        tNEW.Properties.ReadOnly = nodeInitialized.readOnly;

        tokenValue.of = item;
        tokenValue.od = nodeInitialized.index;
        tokenValue.valuesEnabled = nodeInitialized.labelSize;
        tokenValue.nodeInitialized = nodeInitialized.editSize;
        tokenValue.og = captionToken;
        tokenValue.namesInitialized = logPosition;
        // The currency and the decimal count are kept on the ResourceStack along with the layout
        // values.
        tokenValue.oh = nodeInitialized.currency;
        tokenValue.logPosition = nodeInitialized.leftOffsetSize;
        tokenValue.captionToken = ldecimals;
        captionToken = false;
        logPosition = 0;
        tokenValue.oe = this.NavigateCondition(nodeInitialized);
        LabelControl labelControl = tokenValue.oe as LabelControl;
        if (labelControl != null)
        {
            // Number captions are right-aligned unless the attribute asks for Left, which gives
            // Near; every other value, Default included, gives Far.
            labelControl.Appearance.TextOptions.HAlignment = nodeInitialized.alignment == Alignment.Default ? DevExpress.Utils.HorzAlignment.Far : nodeInitialized.alignment == Alignment.Left ? DevExpress.Utils.HorzAlignment.Near : DevExpress.Utils.HorzAlignment.Far;
        }

        int tindex = 0;
        while (tindex < pathToken.nu.Count)
        {
            int tn = pathToken.nu[tindex].od;
            if (nodeInitialized.index < tn)
                break;
            tindex ++;
        }
        tokenValue.NavigateCondition(this.gp, false);
        this.gn.Add(tokenValue);
        pathToken.nu.Insert(tindex, tokenValue);
        return true;
    }

    /// <summary>
    /// Adds a field whose editor comes from Source.NavigateCondition, built from the attribute's
    /// cc, previousUrl, edit size, attributes and he. gq is used only as a gate when previousUrl is
    /// non-null; no replacement attribute is taken from it.
    /// </summary>
    private bool NavigateCondition(Stack<ClassDefinitionAttribute> optionsHeader, Dictionary<string, PathToken> valuesEnabled, CustomControlDefinitionAttribute nodeInitialized, string namesInitialized, bool captionToken, int logPosition, MemberInfo dataSet, object previousUrl)
    {
        if (this.gt.Count > 0)
        {
            if (!this.gt.Contains(namesInitialized))
                return false;
        }

        if (this.valuesEnabled.Contains(namesInitialized))
            return false;
        var config = optionsHeader.PeekSecure() ?? AutoFieldsControl.optionsHeader;
        if (!nodeInitialized.visible)
            return false;
        if (previousUrl != null)
        {
            if (!this.gq.ContainsKey(namesInitialized))
                return false;
        }

        if (!nodeInitialized.visible)
            return false;
        string groupLabel = nodeInitialized.groupLabel ?? config.groupLabel ?? string.Empty;
        PathToken pathToken;
        if (valuesEnabled.ContainsKey(groupLabel))
            pathToken = valuesEnabled[groupLabel];
        else
        {
            pathToken = new PathToken();
            pathToken.nt = config;
            pathToken.optionsHeader = groupLabel.IsEmptySecure() ? 500 : nodeInitialized.groupIndex;
            pathToken.ns = groupLabel.SplitMultiLine(true, true, this.he);
            pathToken.valuesEnabled = config.size;
            valuesEnabled.Add(groupLabel, pathToken);
        }

        if (nodeInitialized.separator)
            captionToken = true;
        if (nodeInitialized.separatorSize > 0)
            logPosition = nodeInitialized.separatorSize;
        ResourceStack tokenValue = new ResourceStack(this);
        tokenValue.oa = namesInitialized;
        tokenValue.ob = previousUrl;
        tokenValue.oc = dataSet;
        tokenValue.oi = nodeInitialized;

        CustomControl item = Source.NavigateCondition(nodeInitialized.cc, previousUrl, nodeInitialized.editSize, nodeInitialized.attributes, this.he);
        // The control gets a back-reference to this AutoFieldsControl, the member name and the
        // MemberInfo.
        item.auto = this;
        item.name = namesInitialized;
        item.fi = dataSet;
        item.ToolTip = nodeInitialized.tooltip.SplitMultiLine(true, true, this.he);
        item.AllowHtmlTextInToolTip = DevExpress.Utils.DefaultBoolean.True;
        item.Enabled = nodeInitialized.enabled;
        item.EditValueChanging += this.NavigateCondition;
        item.EditValueChanged += NavigateTemplate;
        item.KeyDown += this.NavigateCondition;
        item.Tag = tokenValue;
        // Only a control that reports IsAutoFieldsControl has PropertyAssigned routed to
        // UpdateAssistant.
        if (item.IsAutoFieldsControl())
        {
            item.PropertyAssigned += new EventHandler(UpdateAssistant);
        }

        tokenValue.of = item;
        tokenValue.od = nodeInitialized.index;
        tokenValue.valuesEnabled = nodeInitialized.labelSize;
        // The edit size is read back from the created control rather than taken from the
        // attribute.
        tokenValue.nodeInitialized = item.editSize;
        tokenValue.og = captionToken;
        tokenValue.namesInitialized = logPosition;
        tokenValue.logPosition = nodeInitialized.leftOffsetSize;
        captionToken = false;
        logPosition = 0;
        tokenValue.oe = this.NavigateCondition(nodeInitialized);
        LabelControl labelControl = tokenValue.oe as LabelControl;
        if (labelControl != null)
        {
            // Same caption rule as the number overload: only Left gives Near.
            labelControl.Appearance.TextOptions.HAlignment = nodeInitialized.alignment == Alignment.Default ? DevExpress.Utils.HorzAlignment.Far : nodeInitialized.alignment == Alignment.Left ? DevExpress.Utils.HorzAlignment.Near : DevExpress.Utils.HorzAlignment.Far;
        }

        // Same ordered insertion as the other overloads: the entry goes after every entry whose od
        // is not greater than the new index.
        int tindex = 0;
        while (tindex < pathToken.nu.Count)
        {
            int tn = pathToken.nu[tindex].od;
            if (nodeInitialized.index < tn)
                break;
            tindex ++;
        }
        tokenValue.NavigateCondition(this.gp, false);
        this.gn.Add(tokenValue);
        pathToken.nu.Insert(tindex, tokenValue);
        return true;
    }
}
}
