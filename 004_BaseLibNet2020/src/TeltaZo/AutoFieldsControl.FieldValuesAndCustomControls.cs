/*
 * Reads a value through oc and ob, converts it according to the type obtained from oc, and passes
 * the result either to the object returned for oe or into the object held in of. It also declares
 * the supporting types: an abstract factory and a base class for custom controls, event delegates
 * with their argument classes, and enumerations of field kinds, unit display targets and label
 * positions. In the value transfer, an optional factor and decimal count are resolved first, then
 * one type branch produces obj. Writes into of happen while the shared flag optionsHeader.gs holds
 * a fixed value, and the flag's previous value is restored afterwards.
 */
using System;
using System.ComponentModel;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Design;
using System.Drawing.Drawing2D;
using System.Reflection;
using System.Windows.Forms;
using System.Linq.Expressions;

using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Filtering;
using DevExpress.XtraLayout;
using DevExpress.XtraGrid.Columns;

using BaseLibNet2020;

namespace TeltaZo
{
    public partial class AutoFieldsControl : PanelControl, ISupportInitialize
    {
        internal partial class ResourceStack
        {
            /// <summary>
            /// Resolves factor and decimals before reading any value. factor starts from a fixed
            /// resource value and is replaced by a lookup in factors when both oh and factors are
            /// non-null. decimals comes from ResourceDesigner and may be overwritten from
            /// captionToken. When onlyIfDifferent is true, a converted value is written only if of
            /// holds null or the comparison of string forms passes.
            /// </summary>
            internal void NavigateCondition(Dictionary<object, double> factors, bool onlyIfDifferent = false)
            {
                // When this check on oc succeeds, the method returns before anything is read or
                // written.
                if (ImageInvoker.NavigateCondition(oc, DeviceHelper.optionsHeader)) {
                    return;
                }
                double? factor = null;
                // factor and decimals stay nullable; later branches use them only when the
                // DeviceToken and ControlHelper checks on them pass.
                TreeNodeFactory.NavigateCondition(ref factor, QueueInfo.uc(13016));
                int? decimals = null;
                ResourceDesigner.NavigateCondition(ref decimals);

                // If oh or factors is null, this step is skipped and factor keeps the resource
                // value set just above.
                if (oh != null && factors != null)
                    TreeNodeFactory.NavigateCondition(ref factor, PaneSerializer.NavigateCondition(NetworkManager.NavigateCondition((object)QueueInfo.uc(13024), oh, factors, QueueInfo.NavigateCondition(13032) != 0)));

                if (!TreeNodeResolver.NavigateCondition(captionToken))
                    FileService.NavigateCondition(ref decimals, captionToken);
             
                // Branches that write directly into of never reassign obj, so this initial value
                // is what reaches the output step for them.
                object obj = MenuItemSet.optionsHeader;
                // The branches test this type in order and the first match wins, so a later branch
                // with the same test is never reached.
                Type type = Package.NavigateCondition(oc);
                if (NetworkInfo.NavigateCondition(type, ClientStream.NavigateCondition(ContextEditor.NavigateCondition()))) {
                    obj = (object)StoreAttribute.NavigateCondition(FormQueue.NavigateCondition(oc, ob));
                }
                else if (NetworkInfo.NavigateCondition(type, ClientStream.NavigateCondition(ClientEditor.NavigateCondition()))) {
                    // The read value is multiplied by factor when one is present. For example, 2.5
                    // with factor 4 gives 10.0. Then it is either kept as a plain double or passed
                    // with decimals to ClientService.
                    double num = PaneSerializer.NavigateCondition(FormQueue.NavigateCondition(oc, ob));
                    if (DeviceToken.NavigateCondition(ref factor))
                        num *= DeviceSet.NavigateCondition(ref factor);
                    if (!ControlHelper.NavigateCondition(ref decimals))
                        obj = (object)num;
                    else obj = ClientService.NavigateCondition(num, StubInfo.NavigateCondition(ref decimals), QueueInfo.NavigateCondition(13036) != 0);
                }
                else if (NetworkInfo.NavigateCondition(type, ClientStream.NavigateCondition(ContextList.NavigateCondition()))) {
                    // Same scale-then-round pattern, but the value is converted through
                    // ViewService and DirectorySerializer and cast to double.
                    double num1 = (double)DirectorySerializer.NavigateCondition(ViewService.NavigateCondition(FormQueue.NavigateCondition(oc, ob)));
                    if (DeviceToken.NavigateCondition(ref factor)) num1 *= DeviceSet.NavigateCondition(ref factor);
                    if (!ControlHelper.NavigateCondition(ref decimals))
                        obj = (object)num1;
                    else obj = ClientService.NavigateCondition(num1, StubInfo.NavigateCondition(ref decimals), QueueInfo.NavigateCondition(13040) != 0);
                }
                else if (NetworkInfo.NavigateCondition(type, ClientStream.NavigateCondition(ContextList.NavigateCondition()))) {
                    double num2 = (double)DirectorySerializer.NavigateCondition(ViewService.NavigateCondition(FormQueue.NavigateCondition(oc, ob)));
                    if (DeviceToken.NavigateCondition(ref factor)) num2 *= DeviceSet.NavigateCondition(ref factor);
                    if (!ControlHelper.NavigateCondition(ref decimals))
                        obj = (object)num2;
                    else obj = ClientService.NavigateCondition(num2, StubInfo.NavigateCondition(ref decimals), QueueInfo.NavigateCondition(13044) != 0);
                }
                else if (NetworkInfo.NavigateCondition(type, ClientStream.NavigateCondition(ConnectionSet.NavigateCondition()))) {
                    // Same scale-then-round pattern, with the value obtained through
                    // StreamSettings and DeploymentFactory.
                    double num3 = DeploymentFactory.NavigateCondition(StreamSettings.NavigateCondition(FormQueue.NavigateCondition(oc, ob)));
                    if (DeviceToken.NavigateCondition(ref factor)) num3 *= DeviceSet.NavigateCondition(ref factor);
                    if (!ControlHelper.NavigateCondition(ref decimals))
                        obj = (object)num3;
                    else obj = ClientService.NavigateCondition(num3, StubInfo.NavigateCondition(ref decimals), QueueInfo.NavigateCondition(13048) != 0);
                }
                else if (NetworkInfo.NavigateCondition(type, ClientStream.NavigateCondition(AssistantSettings.NavigateCondition()))) {
                    // obj takes the read value directly. When it is null and of already holds a
                    // non-null value, of is reset to MenuItemSet.optionsHeader and DatabaseSite is
                    // called on it.
                    obj = PcitureEventArgs.NavigateCondition(FormQueue.NavigateCondition(oc, ob));
                    if (obj == null) {
                        if (ProjectLoader.NavigateCondition(of) != null) {
                            ProcessEventArgs.NavigateCondition(of, MenuItemSet.optionsHeader);
                            DatabaseSite.NavigateCondition(of);
                        }
                    }
                }
                else if (NetworkInfo.NavigateCondition(type, ClientStream.NavigateCondition(ReferenceEventArgs.NavigateCondition()))) {
                    // This branch and the color branch write the converted value straight into of
                    // and leave obj at its initial value.
                    bool flag = WindowStack.NavigateCondition(FormQueue.NavigateCondition(oc, ob));
                    ProcessEventArgs.NavigateCondition(of, (object)flag);
                }
                else if (NetworkInfo.NavigateCondition(type, ClientStream.NavigateCondition(TemplateEventArgs.NavigateCondition()))) {
                    Color color = OptionsQueue.NavigateCondition(FormQueue.NavigateCondition(oc, ob));
                    ProcessEventArgs.NavigateCondition(of, (object)color);
                }
                else if (OptionsFactory.NavigateCondition(type)) {
                    // The string branch runs only when PartitionEventArgs returns non-null for of.
                    // text is written into of at the end even when it was null, so of always ends
                    // holding text.
                    if ((object)PartitionEventArgs.NavigateCondition(of) != null) {
                        string text = VectorSettings.NavigateCondition(PaneLayout.NavigateCondition(FormQueue.NavigateCondition(oc, ob)));
                        obj = text;
                        if (obj == null) {
                            if (ProjectLoader.NavigateCondition(of) != null) {
                                ProcessEventArgs.NavigateCondition(of, MenuItemSet.optionsHeader);
                                DatabaseSite.NavigateCondition(of);
                            }
                        }
                        ProcessEventArgs.NavigateCondition(of, text);
                    }
                }
                // When oe yields a non-null object, it receives the string form of obj, or
                // RegistryTree.optionsHeader when obj is null. The method then returns without
                // touching of or optionsHeader.gs.
                var label = TextFileResolver.NavigateCondition(oe);
                if ((object)label != null) {
                    ConditionHelper.NavigateCondition(label, obj != null ? MethodSerializer.NavigateCondition(obj) : RegistryTree.optionsHeader);
                    return;
                }

                // The previous flag is saved and restored in finally, so it cannot stay at the
                // fixed value if a write below throws.
                bool enabled = optionsHeader.gs;
                optionsHeader.gs = QueueInfo.NavigateCondition(13052) != 0;
                try {
                    if (obj != null) {
                        // With onlyIfDifferent false, every non-null obj is written. With it true
                        // and of holding "3", obj 3.0 is written only if ToolboxOptions accepts
                        // the pair of string forms.
                        if (!onlyIfDifferent || ProjectLoader.NavigateCondition(of) == null ||
                                ToolboxOptions.NavigateCondition(MethodSerializer.NavigateCondition(obj), MethodSerializer.NavigateCondition(ProjectLoader.NavigateCondition(of)))) {
                            ProcessEventArgs.NavigateCondition(of, obj);
                            DatabaseSite.NavigateCondition(of);
                        }
                    }
                    else if (MenuItemResolver.NavigateCondition(oc, DeviceHelper.optionsHeader) && ob != null) {
                        ProcessEventArgs.NavigateCondition(of, FormQueue.NavigateCondition(oc, ob));
                    }
                }
                finally {
                    optionsHeader.gs = enabled;
                }
            }
            /// <summary>
            /// Text display of the instance returns the field oa.
            /// </summary>
            public override string ToString()
            {
                return oa;
            }
        }

        // Custom control design
        #region Types and classes for custom control design
        public abstract class CustomControlDefinition
        {
            /// <summary>
            /// Type name that each concrete definition supplies.
            /// </summary>
            public abstract string typeName { get; }
            /// <summary>
            /// Factory for the concrete control. It receives the object o, the requested size, an
            /// attribute dictionary and prefixDefault.
            /// </summary>
            public abstract CustomControl Create(object o, int size,
                Dictionary<string, string> attributes, string prefixDefault);
            /// <summary>
            /// Default comes from a fixed resource value; subclasses override it to change the
            /// result.
            /// </summary>
            public virtual bool forceDummy
            {
                get { return QueueInfo.NavigateCondition(13060) != 0; }
            }
            protected CustomControlDefinition()
            {
            }
        }

        // Custom control
        public class CustomControl : BaseEdit
        {
            /// <summary>
            /// Proprietario del controllo
            /// </summary>
            public AutoFieldsControl auto;
            /// <summary>
            /// Nome della variabile/proprieta'
            /// </summary>
            public string name;
            /// <summary>
            /// Campo o proprieta'
            /// </summary>
            public MemberInfo fi;
            /// <summary>
            /// Sizes desiderabili per il controllo al variare del numero di colonne
            /// </summary>
            public List<int> sizes;
            /// <summary>
            /// auto, name, fi and sizes are not set here, so they stay null until assigned from
            /// outside.
            /// </summary>
            public CustomControl() { }
            /// <summary>
            /// Size desiderabile
            /// </summary>
            public virtual int size
            {
                // Default size comes from a fixed resource value; subclasses override it.
                get { return QueueInfo.NavigateCondition(13064); }
            }
            /// <summary>
            /// Vero se questo controllo vuole essere se non fra i primi
            /// </summary>
            /// <value><c>true</c> if no delay; otherwise, <c>false</c>.</value>
            public virtual bool noDelay
            {
                // Default comes from a fixed resource value; subclasses override it to change
                // their placement.
                get { return QueueInfo.NavigateCondition(13068) != 0; }
            }
        }

        #endregion

        // Events
        #region Events
        public delegate void OnInitEvent(Object sender, OnInitArgs e);
        /// <summary>
        /// Signature for handlers raised when a field changes, using OnChangeFieldArgs.
        /// </summary>
        public delegate void OnChangeFieldEvent(Object sender, OnChangeFieldArgs e);
        /// <summary>
        /// Signature for handlers that supply default values, using OnDefaultValueArgs.
        /// </summary>
        public delegate void OnDefaultValueEvent(Object sender, OnDefaultValueArgs e);
        /// <summary>
        /// Signature for handlers that decide visibility through OnVisibleArgs.
        /// </summary>
        public delegate void OnVisibleEvent(Object sender, OnVisibleArgs e);
        /// <summary>
        /// Handlers read name, fi and o and set visible; all fields are public and mutable.
        /// </summary>
        public class OnVisibleArgs : EventArgs
        {
            /// <summary>
            /// Nome del controllo
            /// </summary>
            public string name;
            /// <summary>
            /// Visibile
            /// </summary>
            public bool visible;
            /// <summary>
            /// Campo interessato
            /// </summary>
            public MemberInfo fi;
            /// <summary>
            /// Oggetto interessato
            /// </summary>
            public object o;
            /// <summary>
            /// No field is initialised, so visible starts false and the references start null.
            /// </summary>
            public OnVisibleArgs() { }
        }
        /// <summary>
        /// Signature for handlers that decide the enabled and read-only state through
        /// OnEnabledArgs.
        /// </summary>
        public delegate void OnEnabledEvent(Object sender, OnEnabledArgs e);
        /// <summary>
        /// Carries both enabled and readOnly, so a handler can set each independently.
        /// </summary>
        public class OnEnabledArgs : EventArgs
        {
            /// <summary>
            /// Name of the control the request refers to.
            /// </summary>
            public string name;
            /// <summary>
            /// Abilitato
            /// </summary>
            public bool enabled;
            /// <summary>
            /// Readonly
            /// </summary>
            public bool readOnly;
            /// <summary>
            /// Campo interessato
            /// </summary>
            public MemberInfo fi;
            /// <summary>
            /// Oggetto interessato
            /// </summary>
            public object o;
            /// <summary>
            /// No field is initialised, so enabled and readOnly start false.
            /// </summary>
            public OnEnabledArgs() { }
        }
        /// <summary>
        /// Signature for handlers that populate a selection list through OnPopulateSelectArgs.
        /// </summary>
        public delegate void OnPopulateSelectEvent(Object sender, OnPopulateSelectArgs e);
        /// <summary>
        /// Signature for handlers of button clicks, using OnButtonClickArgs.
        /// </summary>
        public delegate void OnButtonClickEvent(Object sender, OnButtonClickArgs e);
        #endregion

        // Enumerazioni
        #region Tipi di dati supportati
        public enum FieldType
        {
            /// <summary>
            /// Values are numbered from 0 in declaration order (Auto 0 through Custom 9), so
            /// inserting a member shifts the numbers of those after it. The Text attribute carries
            /// the display text.
            /// </summary>
            [Text("Auto")] Auto,
            [Text("Boolean")] Boolean,
            [Text("String")] String,
            [Text("Number")] Number,
            [Text("Select")] Select,
            [Text("Caption")] Caption,
            [Text("Dummy")] Dummy,
            [Text("Separator")] Separator,
            [Text("Label")] Label,
            [Text("Custom")] Custom
        }
        #endregion

        /// <summary>
        /// Mostra l'unita' di misura
        /// </summary>
        public enum ShowUnitTarget
        {
            /// <summary>
            /// Numbered 0 to 3 in declaration order, with None as the default value of an
            /// unassigned field.
            /// </summary>
            [Text("None")] None,
            [Text("Label")] Label,
            [Text("Field")] Field,
            [Text("Combo")] Combo
        }

        /// <summary>
        /// Unlike the other enumerations, these members carry no Text attribute.
        /// </summary>
        public enum LabelPositionType
        {
            /// <summary>
            /// Left is 0 and so is the default value.
            /// </summary>
            Left,
            Top
        }
    }
}
