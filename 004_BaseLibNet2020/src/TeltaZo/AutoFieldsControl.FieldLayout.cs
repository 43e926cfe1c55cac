/*
 * Places the generated field controls of a panel on a column grid and builds the label and
 * check-box controls that feed that layout. The layout method walks one group's entry list (nu) in
 * order and keeps four cursors: top, left, rowUsed (columns taken in the current row) and
 * rowHeight (tallest item so far). For each entry it places either a separator caption or an
 * optional divider line, then a label and an editor, wrapping to a new row when the columns run
 * out. The check-field builder finds or creates the group keyed by its label text and inserts each
 * new entry into that group's list ordered by od, so layout follows definition index. A separate
 * visibility query hands a member to the hw handler through IconOptions and returns what that call
 * leaves in args.visible.
 */
using BaseLibNet2020;
using DevExpress.Utils;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;

namespace TeltaZo
{
    public partial class AutoFieldsControl : PanelControl, ISupportInitialize
    {
        /// <summary>
        /// Lays out one group's entries into controls, starting at startTop with a left edge of
        /// padding plus leftMargin. When groupBox is set, height is that box's adjusted height;
        /// otherwise it is the vertical distance consumed (top - startTop).
        /// </summary>
        private void NavigateCondition(Control.ControlCollection controls,
            PathToken group, int leftMargin, int startTop, out int height, bool flag)
        {
            // A fresh state object is created on every call. Its own method becomes the header
            // panel's paint handler, so each header is bound to the state that holds its group and
            // panel.
            DeviceSettings state = new DeviceSettings();

            state.optionsHeader = group;

            Padding padding = StoreLoader.NavigateCondition(this);

            // Every row restart below sets left back to paddingLeft + leftMargin, so changing this
            // changes the left edge of all rows.
            int paddingLeft = ViewHelper.NavigateCondition(ref padding);

            int top = startTop;

            int left = (paddingLeft + leftMargin);

            // rowUsed counts grid columns already filled in the current row; it is compared with
            // columns to decide when to wrap.
            int rowUsed = QueueInfo.NavigateCondition(3648);

            Control.ControlCollection target = controls;

            // sizes (hq) is passed to PathTable.NavigateCondition together with a column count.
            // The result is used both as a control width and as a horizontal offset added to x
            // positions.
            List<int> sizes = hq;

            // columns is the total number of grid columns in a row; every label, editor and offset
            // span below is checked against it.
            int columns = e_;

            // rowHeight holds the tallest height placed in the current row. It is added to top
            // only when the row closes, so items placed side by side share one top.
            int rowHeight = QueueInfo.NavigateCondition(3652);

            // groupBox and referencePanel are read once, before layout. At the end the box grows
            // by how far top has moved past referencePanel's height.
            GroupControl groupBox = ImageEventArgs.optionsHeader;

            PanelControl referencePanel = ToolbarDictionary.optionsHeader;

            // Groups with this flag get a header panel placed at the current top. top then moves
            // below it, so the first row starts under the header.
            if (state.optionsHeader.NavigateCondition)
            {
                top += QueueInfo.NavigateCondition(3656);

                PanelControl headerPanel = OutlineStack.NavigateCondition();

                PathSettings.NavigateCondition(headerPanel, (BorderStyles)QueueInfo.NavigateCondition(3660));

                LineStack.NavigateCondition(headerPanel, top);

                CommandEventArgs.NavigateCondition(headerPanel, QueueInfo.NavigateCondition(3664));

                ComponentLoader.NavigateCondition(headerPanel, paddingLeft + QueueInfo.NavigateCondition(3668));

                PanelControl panel = headerPanel;

                // The header is made as wide as the control's client area less a fixed margin, so
                // it spans the panel regardless of column layout.
                Size clientSize = MenuInfo.NavigateTemplate(this);

                EditorStream.NavigateTemplate(panel,
                    MemoryEventArgs.NavigateCondition(ref clientSize) - QueueInfo.NavigateCondition(3672));

                DeviceSettings stateRef = state;

                stateRef.oo = headerPanel;

                // The paint handler is attached before the panel joins controls, so the panel
                // already has it when it is first painted.
                ReferenceInvoker.NavigateCondition(state.oo,
                    new PaintEventHandler(state.NavigateCondition));

                VectorManager.NavigateCondition(controls, state.oo);

                top += (AssistantToken.NavigateCondition(state.oo) + QueueInfo.NavigateCondition(3676));
            }

            // captionPlaced records that a full caption label already sits in the current row. On
            // wrap it switches top between advancing by rowHeight plus a gap or by a fixed amount
            // only.
            bool captionPlaced = QueueInfo.NavigateCondition(3680) != 0;

            // spaced records that a vertical gap was just added, so the divider and caption steps
            // don't stack a second gap on top of it.
            bool spaced = QueueInfo.NavigateCondition(3684) != 0;

            // The enumerator is disposed in the finally block, so it is released even when one of
            // the control calls inside the loop throws.
            var enumerator = PcitureCollection.NavigateCondition(state.optionsHeader.nu);

            try
            {
                while (StubCollection.NavigateCondition(ref enumerator))
                {
                    ResourceStack item = MenuInvoker.NavigateCondition(ref enumerator);

                    // A separator entry always starts a fresh row. Any open row is closed, left is
                    // reset, and the entry's label is placed at the row start, stretched over the
                    // width for columns minus a constant. top then moves down by a fixed step.
                    if (item.oi is SeparatorDefinitionAttribute)
                    {
                        if (rowHeight > QueueInfo.NavigateCondition(3688))
                        {
                            top += rowHeight;

                            rowHeight = QueueInfo.NavigateCondition(3692);
                        }

                        rowUsed = QueueInfo.NavigateCondition(3696);

                        left = (paddingLeft + leftMargin);

                        LabelControl separatorLabel = ConfigList.NavigateCondition(item.oe);

                        PaneScope.NavigateCondition(separatorLabel,
                            new Point(left, top + QueueInfo.NavigateCondition(3700)));

                        EditorStream.NavigateTemplate(separatorLabel,
                            PathTable.NavigateCondition(sizes, columns - QueueInfo.NavigateCondition(3704)));

                        VectorManager.NavigateCondition(target, item.oe);

                        top += QueueInfo.NavigateCondition(3708);
                    }

                    else
                    {
                        // item.namesInitialized is the separator value copied in by the check
                        // builder. Above the threshold, an empty divider label is drawn before the
                        // entry, and its span is derived from that value and columns through
                        // DockingPaneSite.
                        if (item.namesInitialized > QueueInfo.NavigateCondition(3712))
                        {
                            // The gap before the divider is skipped when spaced shows one was
                            // already added.
                            if (!spaced)

                                top += QueueInfo.NavigateCondition(3716);

                            rowUsed = QueueInfo.NavigateCondition(3720);

                            left = (paddingLeft + leftMargin);

                            // Close the open row first, so the divider sits below everything
                            // already placed rather than on the same line.
                            if (rowHeight > QueueInfo.NavigateCondition(3724))

                            {
                                top += rowHeight + QueueInfo.NavigateCondition(3728) + QueueInfo.NavigateCondition(3732);

                                rowHeight = QueueInfo.NavigateCondition(3736);
                            }

                            LabelControl lineLabel = ToolbarQueue.NavigateCondition();

                            ConditionHelper.NavigateCondition(lineLabel, string.Empty);

                            DockingPaneSet.NavigateCondition(lineLabel, (LabelAutoSizeMode)QueueInfo.NavigateCondition(3740));

                            PaneScope.NavigateCondition(lineLabel,
                                new Point(left, top));

                            EditorStream.NavigateTemplate(lineLabel,
                                PathTable.NavigateCondition(sizes, DockingPaneSite.NavigateCondition(item.namesInitialized, columns) - QueueInfo.NavigateCondition(3744)));

                            CommandEventArgs.NavigateCondition(lineLabel, QueueInfo.NavigateCondition(3748));

                            Vector.NavigateCondition(lineLabel, (LineLocation)QueueInfo.NavigateCondition(3752));

                            ComponentToken.NavigateCondition(lineLabel,
                                (LabelLineOrientation)QueueInfo.NavigateCondition(3756));

                            PathConverter.NavigateCondition(lineLabel, QueueInfo.NavigateCondition(3760) != 0);

                            LabelControl line = lineLabel;

                            VectorManager.NavigateCondition(target, line);

                            top += QueueInfo.NavigateCondition(3764);

                            // spaced is set here, so the next caption placed right after this
                            // divider does not add another gap.
                            spaced = QueueInfo.NavigateCondition(3768) != 0;
                        }

                        // labelColumns is a fixed value when the entry has no label (oe is null).
                        // It is also fixed when the control's PluginContext mode equals a constant
                        // and ConfigList finds something for the label. In every other case it
                        // comes from DockingPaneSite applied to columns and the entry's label
                        // size.
                        int labelColumns =

                            item.oe != null
                                ? ((int)PluginContext.NavigateCondition(this) != QueueInfo.NavigateCondition(3772) ||
                                   ConfigList.NavigateCondition(item.oe) == null
                                    ? DockingPaneSite.NavigateCondition(columns, item.valuesEnabled)
                                    : QueueInfo.NavigateCondition(3776))
                                : QueueInfo.NavigateCondition(3780);

                        int labelCols = labelColumns;

                        int editCols = DockingPaneSite.NavigateCondition(columns, item.nodeInitialized);

                        // While label plus editor exceed the row, the editor shrinks first, and
                        // the label also shrinks whenever the pair still overflows. Once the
                        // editor is at its minimum, only the label shrinks. When both are at their
                        // minimums the loop breaks, and the pair can then still be wider than
                        // columns.
                        while (labelCols + editCols > columns)
                        {
                            if (editCols > QueueInfo.NavigateCondition(3784))
                            {
                                editCols -= QueueInfo.NavigateCondition(3788);

                                if ((labelCols + editCols) > columns && labelCols > QueueInfo.NavigateCondition(3792))
                                    labelCols -= QueueInfo.NavigateCondition(3796);
                            }
                            else
                            {
                                if (labelCols <= QueueInfo.NavigateCondition(3800))
                                    break;

                                labelCols -= QueueInfo.NavigateCondition(3804);
                            }
                        }

                        // offsetCols is the entry's leading offset (logPosition, from
                        // leftOffsetSize), passed through DockingPaneSite with the columns left
                        // after the label and editor.
                        int offsetCols = DockingPaneSite.NavigateCondition(item.logPosition, (columns - labelCols) - editCols);

                        // A positive offset becomes pixels through sizes plus a gap. Otherwise the
                        // offset width is a fixed value.
                        int offsetWidth = offsetCols > QueueInfo.NavigateCondition(3808)
                            ? PathTable.NavigateCondition(sizes, offsetCols) + QueueInfo.NavigateCondition(3816)
                            : QueueInfo.NavigateCondition(3812);

                        int usedCols = labelCols + editCols;

                        // Wrap when the entry would overflow the row, or when it asks for a new
                        // row (og). The left check keeps an entry that already sits at the row
                        // start from producing an empty row.
                        if (rowUsed + usedCols + offsetCols > columns || (item.og && left > paddingLeft + leftMargin))
                        {
                            rowUsed = QueueInfo.NavigateCondition(3820);

                            left = paddingLeft + leftMargin;

                            // If a full caption was placed, its own positioning already moved top,
                            // so only a fixed step is added instead of the whole rowHeight.
                            top += !captionPlaced ? rowHeight + QueueInfo.NavigateCondition(3828) : QueueInfo.NavigateCondition(3824);

                            captionPlaced = QueueInfo.NavigateCondition(3832) != 0;

                            rowHeight = QueueInfo.NavigateCondition(3836);

                            spaced = QueueInfo.NavigateCondition(3840) != 0;
                        }

                        // position is the x cursor for this entry. It starts after the offset and
                        // moves past the label and then the editor.
                        int position = left + offsetWidth;

                        if (item.oe != null)
                        {
                            PaneScope.NavigateCondition(item.oe,
                                new Point(position, top));

                            // The label gets the width of its own columns. When it has no columns
                            // it gets the editor's span instead, so a label above or inside the
                            // editor area matches the editor's width.
                            EditorStream.NavigateTemplate(item.oe,
                                PathTable.NavigateCondition(sizes, labelCols > QueueInfo.NavigateCondition(3844)
                                    ? labelCols - QueueInfo.NavigateCondition(3852)
                                    : editCols - QueueInfo.NavigateCondition(3848)));

                            CommandEventArgs.NavigateCondition(item.oe,
                                ComponentManager.NavigateCondition(this));

                            // The label is placed either way, but it is added to target only when
                            // AddinHelper rejects the StubEditor value for it.
                            if (!AddinHelper.NavigateCondition(StubEditor.NavigateCondition(item.oe)))

                                VectorManager.NavigateCondition(target, item.oe);

                            // Only a label that takes grid columns pushes the editor right. A
                            // zero-column label leaves position where it was, so the editor starts
                            // at the same x.
                            if (labelCols > QueueInfo.NavigateCondition(3856))
                            {
                                position += BaseLibNet2020.Bitmap.NavigateTemplate(item.oe) + QueueInfo.NavigateCondition(3860);
                            }

                            // When TextFileResolver finds something on the label, item.oi is cast
                            // to CaptionDefinitionAttribute. Such entries must carry that
                            // definition type, or the cast throws InvalidCastException.
                            if (TextFileResolver.NavigateCondition(item.oe) != null)
                            {
                                if (!((CaptionDefinitionAttribute)item.oi).mini)
                                {
                                    // Only the first full caption in a row moves top (with a gap
                                    // unless spaced) and aligns the label to it. Later captions in
                                    // the same row keep their label's existing top.
                                    if (!captionPlaced)
                                    {
                                        captionPlaced = QueueInfo.NavigateCondition(3864) != 0;

                                        if (!spaced)
                                            top += QueueInfo.NavigateCondition(3868);

                                        LineStack.NavigateCondition(item.oe, top);
                                    }

                                    CommandEventArgs.NavigateCondition(item.oe,
                                        QueueInfo.NavigateCondition(3872));

                                    rowHeight = ConnectionCollection.NavigateCondition(
                                        QueueInfo.NavigateCondition(3876), rowHeight);
                                }

                                else
                                {
                                    // Mini captions sit a fixed amount below the row top and raise
                                    // rowHeight only to the control's standard height from
                                    // ComponentManager.
                                    LineStack.NavigateCondition(item.oe, top + QueueInfo.NavigateCondition(3880));

                                    CommandEventArgs.NavigateCondition(item.oe,
                                        QueueInfo.NavigateCondition(3884));

                                    rowHeight = ConnectionCollection.NavigateCondition(
                                        ComponentManager.NavigateCondition(this), rowHeight);
                                }
                            }

                            else if (labelCols > QueueInfo.NavigateCondition(3888))
                            {
                                // A label with its own columns sits beside the editor, so the row
                                // must fit the taller of the standard height and the label's own
                                // height.
                                rowHeight = MathUti.Max(ComponentManager.NavigateCondition(this),
                                    AssistantToken.NavigateCondition(item.oe), rowHeight);
                            }

                            else
                            {
                                // A zero-column label stacks on the editor, so the row needs room
                                // for both heights added together.
                                rowHeight = ConnectionCollection.NavigateCondition(
                                    ComponentManager.NavigateCondition(this) + AssistantToken.NavigateCondition(item.oe), rowHeight);
                            }
                        }

                        if (item.of != null)
                        {
                            int editHeight = AssistantToken.NavigateCondition(item.of);

                            // Editors for which ActivityLoader finds something are sized from the
                            // line count of their StringDefinitionAttribute: count times the
                            // standard height, plus a per-line spacing term. The cast requires
                            // such entries to carry that definition type.
                            if (ActivityLoader.NavigateCondition(item.of) != null)
                            {
                                int lines = ActivatorContext.NavigateCondition((StringDefinitionAttribute)item.oi);

                                editHeight = lines * ComponentManager.NavigateCondition(this) +
                                    ((lines - QueueInfo.NavigateCondition(3892)) * QueueInfo.NavigateCondition(3896));
                            }

                            // rowHeight only grows here, so a short editor never shrinks a row
                            // that a taller neighbour already set.
                            rowHeight = ConnectionCollection.NavigateCondition(editHeight, rowHeight);

                            CommandEventArgs.NavigateCondition(item.of, editHeight);

                            int editWidth = PathTable.NavigateCondition(sizes, editCols - QueueInfo.NavigateCondition(3900));

                            // A check or radio box without its native caption gets its own
                            // AssistantToken value, the value this method uses as a height,
                            // through the width call. It is then aligned inside the editor's
                            // column span. For example, with editWidth 120 and a box width of 20,
                            // Far moves it 100 pixels right and Near leaves it at position.
                            if (item.oi is CheckDefinitionAttribute check && !check.nativeLabel)
                            {
                                int checkLeft = position;

                                EditorStream.NavigateTemplate(item.of,
                                    AssistantToken.NavigateCondition(item.of));

                                switch (check.alignment)
                                {
                                    case StringAlignment.Center:

                                        // Center splits the leftover width (editWidth minus box
                                        // width) by a constant divisor.
                                        checkLeft += (editWidth - BaseLibNet2020.Bitmap.NavigateTemplate(item.of)) / QueueInfo.NavigateCondition(3904);

                                        break;

                                    case StringAlignment.Far:

                                        checkLeft += editWidth - BaseLibNet2020.Bitmap.NavigateTemplate(item.of);

                                        break;

                                    case StringAlignment.Near:

                                        break;
                                }

                                PaneScope.NavigateCondition(item.of,

                                    new Point(checkLeft, top));
                            }

                            else if (item.oi is RadioDefinitionAttribute radio && !radio.nativeLabel)
                            {
                                // The radio case mirrors the check case: the box keeps its own
                                // size and is aligned within the editor span.
                                int radioLeft = position;

                                EditorStream.NavigateTemplate(item.of,
                                    AssistantToken.NavigateCondition(item.of));

                                switch (radio.alignment)
                                {
                                    case StringAlignment.Center:

                                        radioLeft += (editWidth - BaseLibNet2020.Bitmap.NavigateTemplate(item.of)) / QueueInfo.NavigateCondition(3908);

                                        break;

                                    case StringAlignment.Far:

                                        radioLeft += editWidth - BaseLibNet2020.Bitmap.NavigateTemplate(item.of);

                                        break;

                                    case StringAlignment.Near:

                                        break;
                                }

                                PaneScope.NavigateCondition(item.of,
                                    new Point(radioLeft, top));
                            }

                            else
                            {
                                // Custom controls receive the same sizes table, so any internal
                                // layout they do uses the same column widths as this grid.
                                if (item.of is CustomControl custom)

                                    custom.sizes = hq;

                                PaneScope.NavigateCondition(item.of,
                                    new Point(position, top));

                                EditorStream.NavigateTemplate(item.of, editWidth);
                            }

                            VectorManager.NavigateCondition(target, item.of);

                            // The cursor moves past the full editor span plus a gap, even when a
                            // check or radio box was drawn narrower and aligned inside it.
                            position += editWidth + QueueInfo.NavigateCondition(3912);
                        }

                        // The row accounts for the label, editor and offset columns, and the next
                        // entry starts at the cursor.
                        rowUsed += usedCols + offsetCols;

                        left = position;
                    }
                }
            }

            finally
            {
                enumerator.Dispose();
            }

            // Close a trailing row that still holds items, so top and height include its content.
            if (left > QueueInfo.NavigateCondition(3916))
            {
                top += rowHeight;

                rowHeight = QueueInfo.NavigateCondition(3920);

                spaced = QueueInfo.NavigateCondition(3924) != 0;
            }

            if (groupBox != null)
            {
                // The final step depends on captionPlaced, because a caption already moved top
                // during the last row.
                top += captionPlaced ? QueueInfo.NavigateCondition(3932) : QueueInfo.NavigateCondition(3928);

                VectorManager.NavigateCondition(controls, groupBox);

                ComponentStack.NavigateTemplate(groupBox);

                WindowCollection.NavigateCondition(groupBox, QueueInfo.NavigateCondition(3936) != 0);

                GroupSerializer.NavigateCondition(groupBox);

                // The box grows by how far top has moved beyond referencePanel's height, so its
                // bottom follows the placed content.
                CommandEventArgs.NavigateCondition(groupBox,
                    AssistantToken.NavigateCondition(groupBox) + (top - AssistantToken.NavigateCondition(referencePanel)));

                height = AssistantToken.NavigateCondition(groupBox);
            }

            else

                height = top - startTop;

            hb = QueueInfo.NavigateCondition(3940) != 0;
        }

        /// <summary>
        /// Builds the caption label for a field definition. It returns null when AddinHelper
        /// rejects the label text, when the name is in the valuesEnabled list, or when a label
        /// definition's accepted dummyName is in that list. A null result means the caller gets no
        /// label, and the layout then treats the entry as having none.
        /// </summary>
        private LabelControl NavigateCondition(DataDefinitionAttribute definition)
        {
            if (AddinHelper.NavigateCondition(definition.label))
            {
                return null;
            }

            if (StreamList.NavigateCondition(valuesEnabled, definition.name))
            {
                return null;
            }

            if (definition is LabelDefinitionAttribute labelDefinition)
            {
                if (!AddinHelper.NavigateCondition(labelDefinition.dummyName))
                {
                    if (StreamList.NavigateCondition(valuesEnabled, labelDefinition.dummyName))
                    {
                        return null;
                    }
                }
            }

            LabelControl label = ToolbarQueue.NavigateCondition();

            ComponentTable.NavigateCondition(label, QueueInfo.NavigateCondition(4128) != 0);

            BitmapTree.NavigateCondition(label,
                (DefaultBoolean)QueueInfo.NavigateCondition(4132));

            // The label text comes from definition.label after processing by StubLoader with two
            // flags and he. The same call is used for group labels and tooltips.
            ConditionHelper.NavigateCondition(label,
                StubLoader.NavigateCondition(definition.label, QueueInfo.NavigateCondition(4136) != 0, QueueInfo.NavigateCondition(4140) != 0, he));

            QueueOptions.NavigateCondition(label, QueueInfo.NavigateCondition(4144) != 0);

            // The auto-size mode is one of two constants, chosen by DialogSerializer's test of the
            // label text against a PartitionType resource string.
            DockingPaneSet.NavigateCondition(label,
                (LabelAutoSizeMode)(!DialogSerializer.NavigateCondition(definition.label, PartitionType.NavigateCondition(1790)) ?
                QueueInfo.NavigateCondition(4152) : QueueInfo.NavigateCondition(4148)));

            LabelControl result = label;

            PackageSite.NavigateCondition(DriveScope.NavigateCondition(result),
                NetworkCollection.NavigateCondition());

            QueueTable.NavigateCondition(result,
                StubEditor.NavigateCondition(result));

            // In the PluginContext mode matching a constant, every label gets one fixed horizontal
            // alignment. Otherwise the alignment follows the definition's labelAlignment.
            NodeConverter.NavigateCondition(
                MenuSerializer.NavigateCondition(DriveScope.NavigateCondition(result)),

                (int)PluginContext.NavigateCondition(this) == QueueInfo.NavigateCondition(4156) ?
                (HorzAlignment)QueueInfo.NavigateCondition(4160) :
                OptionsSettings.NavigateCondition(definition.labelAlignment));

            Toolbar.NavigateTemplate(result, definition.enabled);

            // Number fields that have a measure unit and whose unitTarget equals a constant get
            // their text rebuilt. FileConverter combines the current text, two resource strings
            // and the unit.
            if (definition is NumberDefinitionAttribute number)

                if (!AddinHelper.NavigateCondition(number.measureUnit))

                    if ((int)number.unitTarget == QueueInfo.NavigateCondition(4164))

                        ConditionHelper.NavigateCondition(result,
                            FileConverter.NavigateCondition(
                                StubEditor.NavigateCondition(result), PartitionType.NavigateCondition(2188), number.measureUnit, PartitionType.NavigateCondition(1516)));

            return result;
        }

        /// <summary>
        /// Asks the hw handler whether a member should be shown. Without a handler, or when
        /// AddinHelper rejects the name, a constant is returned and no args object is built.
        /// </summary>
        private bool NavigateCondition(object owner, MemberInfo member, string name)
        {
            if (hw == null)
                return QueueInfo.NavigateCondition(4168) != 0;

            if (AddinHelper.NavigateCondition(name))
                return QueueInfo.NavigateCondition(4168) != 0;

            OnVisibleArgs args = MemoryFactory.NavigateCondition();
            args.o = owner;
            args.fi = member;
            args.name = name;
            args.visible = QueueInfo.NavigateCondition(4172) != 0;

            // The result is whatever args.visible holds after IconOptions runs with hw, so
            // anything that call invokes can change it.
            IconOptions.NavigateCondition(hw, this, args);

            return args.visible;
        }

        /// <summary>
        /// Builds a check-box entry for a member and adds it to its group. It returns a constant
        /// both for each early rejection and for success. Rejection happens when gt has more
        /// entries than a threshold and lacks the name, when the name is in valuesEnabled, when gq
        /// lacks the name and owner is non-null, or when the definition is not visible.
        /// </summary>
        private bool NavigateCondition(Stack<ClassDefinitionAttribute> classStack,
            Dictionary<string, PathToken> groups,
            CheckDefinitionAttribute definition, string name, bool newRow, int separator, MemberInfo member,
            object owner)
        {
            if (XmlFileAttribute.NavigateCondition(gt) > QueueInfo.NavigateCondition(4652))
            {
                if (!StreamList.NavigateCondition(gt, name))
                {
                    return QueueInfo.NavigateCondition(4656) != 0;
                }
            }

            if (StreamList.NavigateCondition(this.valuesEnabled, name))
                return QueueInfo.NavigateCondition(4660) != 0;

            if (!LineTree.NavigateCondition(gq, name))
                if (owner != null)
                    return QueueInfo.NavigateCondition(4664) != 0;

            // An entry in gq for this name whose value is a check definition replaces the
            // definition passed in. All later steps, including visibility, then use the
            // replacement.
            if (VectorResolver.NavigateCondition(
                    gq, name) is CheckDefinitionAttribute overrideDefinition)

                definition = overrideDefinition;

            // The innermost class definition on the stack supplies defaults. With an empty stack
            // the static default is used.
            ClassDefinitionAttribute classDefinition = DaltaraUti.PeekSecure(classStack) ?? AutoFieldsControl.optionsHeader;

            if (!definition.visible)
                return QueueInfo.NavigateCondition(4668) != 0;

            // The group key falls back from the definition's groupLabel to the class's, and then
            // to an empty string, so entries without any label share one group.
            string groupLabel = definition.groupLabel ?? classDefinition.groupLabel ?? string.Empty;

            PathToken group;

            if (BuilderHelper.NavigateCondition(groups, groupLabel))
            {
                group = TextFileInvoker.NavigateCondition(groups, groupLabel);
            }

            else
            {
                // A new group records the class definition and its size. Its ordering value is a
                // constant when AddinHelper rejects the label, and the definition's groupIndex
                // otherwise.
                PathToken newGroup = new PathToken();

                newGroup.nt = classDefinition;

                newGroup.optionsHeader =
                    AddinHelper.NavigateCondition(groupLabel) ?
                    QueueInfo.NavigateCondition(4672) : definition.groupIndex;

                newGroup.ns = StubLoader.NavigateCondition(groupLabel, QueueInfo.NavigateCondition(4676) != 0, QueueInfo.NavigateCondition(4680) != 0, he);

                newGroup.valuesEnabled = classDefinition.size;

                group = newGroup;

                DeploymentToken.NavigateCondition(groups, groupLabel, group);
            }

            // When ControlDictionary matches the definition, the entry is marked to start its own
            // row (og).
            if (ControlDictionary.NavigateCondition(definition))
            {
                newRow = QueueInfo.NavigateCondition(4684) != 0;
            }

            // A positive separatorSize on the definition overrides the separator passed in. This
            // value becomes namesInitialized, which the layout uses to draw a divider line.
            if (definition.separatorSize > QueueInfo.NavigateCondition(4688))
            {
                separator = definition.separatorSize;
            }

            ResourceStack entry = new ResourceStack(this);

            entry.ob = owner;

            entry.oc = member;

            entry.oi = definition;

            entry.oa = name;

            ResourceStack item = entry;

            CheckEdit edit = ViewCollection.NavigateCondition();

            ConditionHelper.NavigateCondition(edit, string.Empty);

            AddinEventArgs.NavigateCondition(edit, item);

            QueueTable.NavigateCondition(edit,
                StubLoader.NavigateCondition(definition.tooltip, QueueInfo.NavigateCondition(4692) != 0, QueueInfo.NavigateCondition(4696) != 0, he));

            BitmapTree.NavigateCondition(edit,
                (DefaultBoolean)QueueInfo.NavigateCondition(4700));

            Toolbar.NavigateTemplate(edit, definition.enabled);

            CheckEdit checkEdit = edit;

            // The three handlers are wired to every check box, whether or not it shows its native
            // caption.
            OptionsInfo.NavigateCondition(checkEdit, new EventHandler(this.UpdateAssistant));

            DeploymentInfo.NavigateCondition(checkEdit, new EventHandler(this.NavigateTemplate));

            AssistantInfo.NavigateCondition(checkEdit, new KeyEventHandler(this.NavigateCondition));

            // With a native label, the caption text goes on the check box itself. It sits on the
            // right or left according to textOnTheRight, and alignment maps Near to one constant
            // and the other alignments to two more. Without text, the box keeps the empty text set
            // above.
            if (definition.nativeLabel)
                if (!AddinHelper.NavigateCondition(definition.label))
                {
                    OutlineQueue.NavigateCondition(WindowQueue.NavigateCondition(checkEdit),
                        (DefaultBoolean)QueueInfo.NavigateCondition(4704));

                    BitmapTree.NavigateCondition(checkEdit,
                        (DefaultBoolean)QueueInfo.NavigateCondition(4708));

                    ConditionHelper.NavigateCondition(checkEdit,
                        StubLoader.NavigateCondition(definition.label, QueueInfo.NavigateCondition(4712) != 0, QueueInfo.NavigateCondition(4716) != 0, he));

                    DeploymentLayout.NavigateCondition(WindowQueue.NavigateCondition(checkEdit),
                        (HorzAlignment)(!definition.textOnTheRight ? QueueInfo.NavigateCondition(4724) : QueueInfo.NavigateCondition(4720)));

                    NodeConverter.NavigateCondition(
                        MenuSerializer.NavigateCondition(BitmapService.NavigateCondition(WindowQueue.NavigateCondition(checkEdit)))
                        , (HorzAlignment)(definition.alignment == StringAlignment.Near ? QueueInfo.NavigateCondition(4740)
                        : (int)definition.alignment == QueueInfo.NavigateCondition(4728) ? QueueInfo.NavigateCondition(4736) : QueueInfo.NavigateCondition(4732)));
                }

            item.of = checkEdit;

            item.od = definition.index;

            // A native-label check box needs no separate label columns, so its label size is a
            // constant instead of labelSize.
            item.valuesEnabled = definition.nativeLabel ? QueueInfo.NavigateCondition(4744) : definition.labelSize;

            item.nodeInitialized = definition.editSize;

            item.og = newRow;

            item.namesInitialized = separator;

            item.logPosition = definition.leftOffsetSize;

            newRow = QueueInfo.NavigateCondition(4748) != 0;

            separator = QueueInfo.NavigateCondition(4752);

            // A separate label control is built only when the caption is not native, and it can
            // still be null for the reasons the label builder checks.
            if (!definition.nativeLabel)

                item.oe = NavigateCondition((DataDefinitionAttribute)definition);

            int index = QueueInfo.NavigateCondition(4756);

            index = QueueInfo.NavigateCondition(4760);

            // The scan stops at the first entry whose od is greater than the new index, so entries
            // with equal indexes stay in the order they were added. For example, if the scan
            // starts at the first element of a list with od values 1, 3, 3, 5, a new index 3 goes
            // in before the 5.
            while (index < BuilderProvider.NavigateCondition(group.nu))
            {
                int itemIndex = EmulatorSerializer.NavigateCondition(group.nu, index).od;

                if (definition.index < itemIndex)
                {
                    break;
                }

                index += QueueInfo.NavigateCondition(4764);
            }

            item.NavigateCondition(gp, QueueInfo.NavigateCondition(4768) != 0);

            // The entry is registered in gn as well as inserted into its group's list at the
            // position found above.
            DiskSite.NavigateCondition(gn, item);

            NetworkEventArgs.NavigateCondition(group.nu, index, item);

            return QueueInfo.NavigateCondition(4772) != 0;
        }
    }
}
