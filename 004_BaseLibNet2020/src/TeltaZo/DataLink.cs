/*
 * Links a value reachable from an object to a control, then repeats the same work for each child
 * the control exposes. When the control yields a descriptor, a path string taken from it is split
 * into segments; if a segment at a fixed index equals internalName, the rest are followed from o
 * one per step to reach an inner object. If the target field also passes a lookup on that object's
 * type, the object and field are handed, with a fixed string, to a value read from the control.
 * Children are handled through ContextInfo whether or not the descriptor step ran.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using BaseLibNet2020;

namespace TeltaZo
{
    public static class DataLink
    {
        /// <summary>
        /// Returns with no effect, children included, when AddinHelper reports true for
        /// internalName or when o or c is null.
        /// </summary>
        public static void Link(string internalName, object o, Control c)
        {
            if (AddinHelper.NavigateCondition(internalName))
                return;
            if (o == null || c == null)
                return;

            if (NodeStack.NavigateCondition(c) != null)
            {
                var dataField = StubInvoker.NavigateCondition(c);
                // A shared default, replaced only when one of the two split branches below runs.
                List<string> values = ActivatorList.optionsHeader;
                var targetField = PcitureSettings.NavigateCondition(dataField);
                // CommandType's string, when present, is split as the path; otherwise the target
                // field string is split, and its segment at count minus a fixed offset becomes the
                // new target field and is removed from the path.
                if (!AddinHelper.NavigateCondition(CommandType.NavigateCondition(dataField)))
                {
                    // A separator array of fixed size gets one slot set to a fixed character
                    // before splitting.
                    char[] separators = ControlAttribute.NavigateCondition(QueueInfo.NavigateCondition(9052));
                    separators[QueueInfo.NavigateCondition(9056)] = (char)QueueInfo.NavigateCondition(9060);
                    values = GroupOptions.NavigateCondition(CommandType.NavigateCondition(dataField), separators).ToList();
                }
                else if (!AddinHelper.NavigateCondition(PcitureSettings.NavigateCondition(dataField))) {
                    char[] separators = ControlAttribute.NavigateCondition(QueueInfo.NavigateCondition(9064));
                    separators[QueueInfo.NavigateCondition(9068)] = (char)QueueInfo.NavigateCondition(9072);
                    values = GroupOptions.NavigateCondition(targetField, separators).ToList();
                    // A split shorter than the fixed threshold leaves targetField as the whole
                    // unsplit string.
                    if (values != null) if (MenuItemService.NavigateCondition(values) >= QueueInfo.NavigateCondition(9076))
                        {
                            targetField = BookmarkEventArgs.NavigateCondition(values, MenuItemService.NavigateCondition(values) - QueueInfo.NavigateCondition(9080));
                            BookmarkEditor.NavigateCondition(values, MenuItemService.NavigateCondition(values) - QueueInfo.NavigateCondition(9084));
                        }
                }

                // Walking needs more than a fixed count of segments and a segment at a fixed index
                // matching internalName under DiskType's comparison; that segment is removed
                // first.
                if (values != null)
                    if (MenuItemService.NavigateCondition(values) > QueueInfo.NavigateCondition(9088))
                        if (DiskType.NavigateCondition(BookmarkEventArgs.NavigateCondition(values, QueueInfo.NavigateCondition(9092)), internalName))
                        {

                            BookmarkEditor.NavigateCondition(values, QueueInfo.NavigateCondition(9096));
                            var mo = o;
                            // Each step looks up the current segment on mo's type, first through
                            // DockingPaneOptions and then through RegistryEditor, moves mo to a
                            // value computed from the match and mo, and removes that segment,
                            // which is what ends the loop. If neither lookup passes its check, mo
                            // becomes null and no link is made.
                            while (mo != null && MenuItemService.NavigateCondition(values) > QueueInfo.NavigateCondition(9116))
                            {
                                var v = DockingPaneOptions.NavigateCondition(BaseLibNet2020.Menu.NavigateTemplate(mo), BookmarkEventArgs.NavigateCondition(values, QueueInfo.NavigateCondition(9100)));
                                if (MemoryOptions.NavigateCondition(v, StreamDesigner.optionsHeader))
                                {
                                    mo = BuilderStack.NavigateCondition(v, mo, MethodFactory.optionsHeader);
                                    BookmarkEditor.NavigateCondition(values, QueueInfo.NavigateCondition(9104));
                                }
                                else
                                {
                                    var p = RegistryEditor.NavigateCondition(BaseLibNet2020.Menu.NavigateTemplate(mo), BookmarkEventArgs.NavigateCondition(values, QueueInfo.NavigateCondition(9108)));
                                    if (ActionStack.NavigateCondition(p, FunctionTable.optionsHeader))
                                    {
                                        mo = NetworkOptions.NavigateCondition(p, mo);
                                        BookmarkEditor.NavigateCondition(values, QueueInfo.NavigateCondition(9112));
                                    }
                                    else
                                    {
                                        mo = null;
                                        break;
                                    }
                                }
                            }
                            // Only after the target field passes the same lookup on the reached
                            // object's type are the two calls made on DriveEventArgs' value for c,
                            // XmlFileTable first, then TreeNodeTree.
                            if (mo != null)
                                if (MemoryOptions.NavigateCondition(DockingPaneOptions.NavigateCondition(BaseLibNet2020.Menu.NavigateTemplate(mo), targetField), StreamDesigner.optionsHeader))
                                {
                                    XmlFileTable.NavigateCondition(DriveEventArgs.NavigateCondition(c));
                                    TreeNodeTree.NavigateCondition(DriveEventArgs.NavigateCondition(c), PartitionType.NavigateCondition(7477), mo, targetField);
                                }
                        }
            }

            // hc is stepped by hand; the finally block disposes it even if ContextInfo throws, as
            // a foreach loop would.
            var hc = DiskOptions.NavigateCondition(FormLoader.NavigateCondition(c));
            try
            {
                while (StubSettings.NavigateCondition(hc))
                {
                    Control ctrl = XmlFileSettings.NavigateCondition(BookmarkResolver.NavigateCondition(hc));
                    ContextInfo.NavigateCondition(internalName, o, ctrl);
                }
            }
            finally
            {
                (hc as IDisposable)?.Dispose();
            }
        }

    }
}
