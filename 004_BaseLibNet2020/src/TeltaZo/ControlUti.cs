/*
 * Walks WinForms control trees depth-first, parent before children, to find controls by name, by
 * type or by an entity.field key. It also pushes the string properties of components through
 * BaseLocalizer, and reads the desktop DPI scale from the registry once. The GetControls overload
 * over a ControlCollection is the recursive core, and the other enumeration and lookup methods
 * delegate to it. Delocalize covers a component, its component-typed fields and, optionally, its
 * child controls. Across that walk it shares a set of visited components and a set of
 * "Type.Property" names to skip. windowsFontScale caches its result in the static fontScale field.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Microsoft.Win32;

namespace TeltaZo
{
    /// <summary>
    /// Рекурсивный обход и множественный поиск контролов формы
    /// </summary>
    public static partial class ControlUti
    {
        /// <summary>
        /// Delocalize compares against these markers as follows: a site name starting with the
        /// first becomes the prefix, and a property with the second name is skipped. A leading
        /// third marker in a value is replaced by the prefix, and child controls whose type name
        /// equals the fourth are not descended into.
        /// </summary>
        private const string SitePrefixMarker = "SITE_PREFIX_MARKER";
        private const string ExcludedPropertyName = "EXCLUDED_PROPERTY";
        private const string LocalizeKeyMarker = "LOCALIZE_KEY_MARKER";
        private const string ExcludedControlType = "EXCLUDED_CONTROL_TYPE";

        /// <summary>
        /// NaN means the scale has not been read yet; the first get of windowsFontScale replaces
        /// it, and later gets return the cached value.
        /// </summary>
        private static double fontScale = double.NaN;

        #region Вспомогательные методы и типы для обхода

        public delegate bool delTypeCheck(Type type);

        /// <summary>
        /// Delegates to the two-argument GetControlsOfType overload with a null second argument.
        /// </summary>
        public static IEnumerable<T> ControlsOfType<T>(this Control ctrMain) where T : class
        {
            return GetControlsOfType<T>(ctrMain);
        }

        public static IEnumerable<T> GetControlsOfType<T>(Control ctrMain) where T : class
        {
            return GetControlsOfType<T>(ctrMain, null);
        }

        public static IEnumerable<Control> GetControls(Control.ControlCollection Controls, bool visibleOnly = false)
        {
            return GetControls(Controls, null, visibleOnly);
        }

        /// <summary>
        /// Yields ctrMain itself before its descendants, unless it is Except. With visibleOnly, the
        /// root is yielded only if it implements IVisible and reports visible. The collection
        /// overload is looser, letting controls without IVisible through.
        /// </summary>
        public static IEnumerable<Control> GetControls(this Control ctrMain, Control Except, bool visibleOnly = false)
        {
            if (!ReferenceEquals(ctrMain, Except))
            {
                bool include = true;
                if (visibleOnly)
                {
                    IVisible visible = ctrMain as IVisible;
                    include = visible != null && visible.GetVisible();
                }

                if (include)
                {
                    yield return ctrMain;
                }
            }

            // Descendants are walked even when the root itself was skipped as Except or as hidden.
            foreach (Control child in GetControls(ctrMain.Controls, Except, visibleOnly))
            {
                yield return child;
            }
        }

        /// <summary>
        /// Unlike FindControlRecursive, the result includes ctrMain itself as the first element.
        /// </summary>
        public static IEnumerable<Control> ControlsRecursive(this Control ctrMain, bool visibleOnly = false)
        {
            return ControlsRecursive(ctrMain, null, visibleOnly);
        }

        public static IEnumerable<Control> ControlsRecursive(this Control ctrMain, Control Except, bool visibleOnly = false)
        {
            return GetControls(ctrMain, Except, visibleOnly);
        }

        #endregion

        #region Поиск одного контрола

        /// <summary>
        /// An empty or null name returns null without walking anything. Otherwise the first exact,
        /// case-sensitive name match in pre-order wins. For example, with Controls [panel1,
        /// textBox1] and panel1 holding its own textBox1, the nested one is returned, because
        /// panel1's subtree is visited first.
        /// </summary>
        public static Control FindControl(Control.ControlCollection Controls, string ControlName)
        {
            if (ControlName == null || ControlName.Length == 0)
            {
                return null;
            }

            foreach (Control control in GetControls(Controls))
            {
                if (control.Name == ControlName)
                {
                    return control;
                }
            }

            return null;
        }

        /// <summary>
        /// Matches each control's key, formed as EntityName + "." + FieldName, against fieldName
        /// exactly. Entity "Orders" and field "Date" give "Orders.Date", and every control with
        /// that key is yielded, not just the first.
        /// </summary>
        public static IEnumerable<IRWDataField> EnumFields(this Control parent, string fieldName)
        {
            foreach (IRWDataField ctr in parent.EnumControls<IRWDataField>())
            {
                string key = ctr.EntityName() + "." + ctr.FieldName();
                if (key == fieldName)
                {
                    yield return ctr;
                }
            }
        }

        public static IEnumerable<IRWDataField> EnumFields(this Control parent, IEnumerable<string> fields)
        {
            // Building the set collapses duplicate names and makes each lookup constant-time. A
            // null fields sequence makes the HashSet constructor throw, but only once enumeration
            // starts, since this is an iterator.
            HashSet<string> fieldSet = new HashSet<string>(fields);
            foreach (IRWDataField ctr in parent.EnumControls<IRWDataField>())
            {
                string key = ctr.EntityName() + "." + ctr.FieldName();
                if (string.IsNullOrEmpty(key))
                {
                    continue;
                }

                if (fieldSet.Contains(key))
                {
                    yield return ctr;
                }
            }
        }

        /// <summary>
        /// Returns the first T that EnumControls yields, or null if there is none.
        /// </summary>
        public static T FindControl<T>(this Control parent) where T : Control
        {
            return parent.EnumControls<T>().FirstOrDefault();
        }

        /// <summary>
        /// The search stops at the first control with that name. If that control is not a T, the
        /// result is null even when a later control with the same name is a T.
        /// </summary>
        public static T FindControl<T>(this Control Parent, string ControlName) where T : class
        {
            return Parent.FindControlRecursive(ControlName) as T;
        }

        /// <summary>
        /// Searches only the descendants of Parent, so Parent's own name never matches; as with
        /// FindControl, the first pre-order match wins.
        /// </summary>
        public static Control FindControlRecursive(this Control Parent, string controlName)
        {
            if (controlName == null || controlName.Length == 0)
            {
                return null;
            }

            foreach (Control ctrChild in GetControls(Parent.Controls))
            {
                if (ctrChild.Name == controlName)
                {
                    return ctrChild;
                }
            }

            return null;
        }

        #endregion

        #region GetControls

        /// <summary>
        /// A node equal to Except is skipped together with its whole subtree, because continue
        /// comes before the recursion. With visibleOnly, an IVisible node reporting hidden is
        /// pruned the same way, while nodes without IVisible are kept. Each nesting level adds one
        /// nested iterator.
        /// </summary>
        public static IEnumerable<Control> GetControls(Control.ControlCollection Controls, Control Except, bool visibleOnly = false)
        {
            foreach (Control node in Controls)
            {
                if (Except != null && ReferenceEquals(node, Except))
                {
                    continue;
                }

                if (visibleOnly)
                {
                    if (node is IVisible && !((IVisible)node).GetVisible())
                    {
                        continue;
                    }
                }

                yield return node;

                if (node.Controls.Count > 0)
                {
                    foreach (Control child in GetControls(node.Controls, Except, visibleOnly))
                    {
                        yield return child;
                    }
                }
            }
        }

        #endregion

        #region Локализация

        /// <summary>
        /// Each call starts with a fresh visited set, so a component reached twice within one call
        /// is processed once.
        /// </summary>
        public static void Delocalize(this IComponent c, bool recursive = false)
        {
            HashSet<IComponent> exceptions = new HashSet<IComponent>();
            HashSet<string> names = null;
            c.Delocalize(exceptions, recursive, ref names, null);
            exceptions.Clear();
        }

        private static void Delocalize(this IComponent node, HashSet<IComponent> exceptions, bool recursive, ref HashSet<string> names, string prefix)
        {
            if (node == null || exceptions.Contains(node))
            {
                return;
            }

            // The skip set is created lazily and shared by ref through the recursion. It is seeded
            // with one entry, matched against keys of the form type.Name + "." + property.Name.
            if (names == null)
            {
                names = new HashSet<string>();
                names.Add("SirioDSDocBase");
            }

            // A node implementing ILocalizerPrefix replaces the inherited prefix, even with an
            // empty value. Failing that, a Control whose site string starts with the site marker
            // uses that whole string as its prefix.
            ILocalizerPrefix ila = node as ILocalizerPrefix;
            prefix = (ila != null) ? ila.LocalizePrefix : prefix;
            Control c = node as Control;
            if (c != null)
            {
                if (string.IsNullOrEmpty(prefix))
                {
                    if (c.Site != null)
                    {
                        string siteName = Convert.ToString(c.Site);
                        if (siteName != null)
                        {
                            if (siteName.StartsWith(SitePrefixMarker))
                                prefix = siteName;
                        }
                    }
                }
            }

            Type type = node.GetType();
            try
            {
                try
                {
                    // Only public instance string properties that are both readable and writable
                    // are touched. An exception from any getter or setter silently ends this loop
                    // for the node, but its fields and children are still processed.
                    PropertyInfo[] properties = type.GetProperties(BindingFlags.Public | BindingFlags.Instance);
                    for (int i = 0; i < properties.Length; i++)
                    {
                        PropertyInfo property = properties[i];
                        if (names.Contains(type.Name + "." + property.Name))
                        {
                            continue;
                        }

                        if (property.PropertyType != typeof(string) || !property.CanRead || !property.CanWrite)
                        {
                            continue;
                        }

                        if (property.Name == ExcludedPropertyName)
                        {
                            continue;
                        }

                        string text = Convert.ToString(property.GetValue(node, null));
                        if (text != null && BaseLocalizer.IsLocalizable(text, false))
                        {
                            // With prefix "P" and a value made of the key marker followed by "X",
                            // the text passed on becomes "PX". Without a prefix, the marker is
                            // left in place.
                            if (text.StartsWith(LocalizeKeyMarker))
                            {
                                if (!string.IsNullOrEmpty(prefix))
                                {
                                    text = prefix + text.Substring(LocalizeKeyMarker.Length);
                                }
                            }

                            // The value returned by BaseLocalizer.Localize is written back into
                            // the same property.
                            property.SetValue(node, BaseLocalizer.Localize(text, false, false, null), null);
                        }
                    }
                }
                catch
                {
                }

                // The node is marked visited before its fields are scanned, so components that
                // reference each other through fields cannot recurse forever.
                if (!exceptions.Contains(node))
                {
                    exceptions.Add(node);
                    foreach (FieldInfo field in type.GetAllFields(BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance, true))
                    {
                        if (field.FieldType.ImplementsInterface(typeof(IComponent)))
                        {
                            IComponent component = field.GetValue(node) as IComponent;
                            // Only unsited components held in fields are followed, and never
                            // recursively into their child controls. They inherit the current
                            // prefix.
                            if (component != null && component.Site == null)
                            {
                                component.Delocalize(exceptions, false, ref names, prefix);
                            }
                        }
                    }
                }

                // Child controls are descended with recursive set and the current prefix. A child
                // whose runtime type name equals the excluded type is skipped along with its
                // subtree.
                if (recursive && c != null)
                {
                    foreach (object child in c.Controls)
                    {
                        if (child != null)
                        {
                            IComponent childComponent = child as IComponent;
                            if (childComponent != null)
                            {
                                if (child.GetType().Name != ExcludedControlType)
                                {
                                    childComponent.Delocalize(exceptions, true, ref names, prefix);
                                }
                            }
                        }
                    }
                }
            }
            catch
            {
            }
        }

        private static void Delocalize(this IContainer c, HashSet<IComponent> exceptions, bool recursive = false)
        {
            if (c == null)
            {
                return;
            }

            HashSet<string> names = null;
            // The enumerator is walked by hand and disposed in finally, just as foreach would do.
            // Items that are not IComponent become null and return immediately from the worker.
            IEnumerator items = c.Components.GetEnumerator();
            try
            {
                while (items.MoveNext())
                {
                    IComponent node = items.Current as IComponent;
                    node.Delocalize(exceptions, recursive, ref names, null);
                }
            }
            finally
            {
                IDisposable disposable = items as IDisposable;
                if (disposable != null)
                {
                    disposable.Dispose();
                }
            }
        }

        #endregion

        /// <summary>
        /// Reads LogPixels under HKCU\Control Panel\Desktop and divides it by 96, but only for an
        /// int value from 96 to 191. For example, 120 gives 1.25 and 144 gives 1.5, while 192 or
        /// more, a missing or non-int value, or any exception leaves 1.0. Registry changes after
        /// the first read are not seen.
        /// </summary>
        public static double windowsFontScale
        {
            get
            {
                if (double.IsNaN(fontScale))
                {
                    double mapOperation = 1.0;
                    try
                    {
                        using (RegistryKey distanceProjection = Registry.CurrentUser.OpenSubKey(@"Control Panel\Desktop"))
                        {
                            if (distanceProjection != null)
                            {
                                object attributeDesigner = distanceProjection.GetValue(@"LogPixels");
                                if (attributeDesigner != null)
                                {
                                    // A DWORD value comes back boxed as an int. Any other type
                                    // becomes null, and both comparisons with null are false,
                                    // keeping 1.0.
                                    int? knowledgeProject = attributeDesigner as int?;
                                    if (knowledgeProject > 95)
                                    {
                                        if (knowledgeProject < 192)
                                        {
                                            mapOperation = ((int)knowledgeProject)/(double) 96;
                                        }
                                    }
                                }
                            }
                        }
                    }
                    catch
                    {
                    }
                    fontScale = mapOperation;
                }
                return fontScale;
            }
        }
    }
}
