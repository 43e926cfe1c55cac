/*
 * Wraps a DevExpress date editor as a data-bound form field. It keeps its own table name, field
 * name, required, scale and definition settings, and forwards value, length, read-only and enabled
 * access to static helpers that receive the control. On load it may look up a field definition for
 * its field and apply it. Edit-value changes raise the custom OnChange event unless the suspended
 * flag is set.
 */
namespace TeltaZo
{
    public class DateEdit : DevExpress.XtraEditors.DateEdit, IRWDataField, IRDataField, IRField, IRWField, ICanSuspendChangeEvent, INumericField, IFieldChangeEvent
    {
        /// <summary>
        /// These are plain backing fields for the table and field binding. Nothing validates them,
        /// so null or empty names are stored as given.
        /// </summary>
        private string tableName;

        private string fieldName;

        private bool required;

        private bool noScale;

        private string fieldDefinitionValue;

        /// <summary>
        /// RaiseEditValueChanged checks this first. While it is true, that override returns before
        /// any change work or OnChange handler runs.
        /// </summary>
        private bool changedEventSuspended;

        /// <summary>
        /// Holds the handler chain behind the OnChange event, which the add and remove accessors
        /// replace. It starts as null, and RaiseEditValueChanged skips the call while it is null.
        /// </summary>
        private System.EventHandler onChange;

        [System.ComponentModel.Browsable(false)]
        public string ControlName
        {
            get
            {
                return BaseLibNet2020.ComponentProvider.NavigateCondition(this);
            }
        }

        [System.ComponentModel.Browsable(false)]
        public object DataValue
        {
            get
            {
                // Both reading and writing go through static helpers that take the control itself.
                return BaseLibNet2020.ProjectLoader.NavigateCondition(this);
            }
            set
            {
                BaseLibNet2020.ProcessEventArgs.NavigateCondition(this, value);
            }
        }

        public string TableName
        {
            get
            {
                return this.tableName;
            }
            set
            {
                this.tableName = value;
            }
        }

        public string FieldName
        {
            get
            {
                return this.fieldName;
            }
            set
            {
                this.fieldName = value;
            }
        }

        public System.Type FieldType
        {
            get
            {
                return BaseLibNet2020.ClientStream.NavigateCondition(BaseLibNet2020.MenuItem.NavigateCondition());
            }
        }

        public int MaxLength
        {
            get
            {
                // MaxLength and ReadOnly both fetch the same object from RegistryStack for this
                // control. They then read or write through separate helpers.
                return BaseLibNet2020.StreamScope.NavigateCondition(BaseLibNet2020.RegistryStack.NavigateCondition(this));
            }
            set
            {
                BaseLibNet2020.FileToken.NavigateCondition(BaseLibNet2020.RegistryStack.NavigateCondition(this), value);
            }
        }

        public bool ReadOnly
        {
            get
            {
                return BaseLibNet2020.QueueType.NavigateCondition(BaseLibNet2020.RegistryStack.NavigateCondition(this));
            }
            set
            {
                BaseLibNet2020.FormSite.NavigateCondition(BaseLibNet2020.RegistryStack.NavigateCondition(this), value);
            }
        }

        public bool Required
        {
            get
            {
                return this.required;
            }
            set
            {
                this.required = value;
            }
        }

        [System.ComponentModel.DefaultValue(false)]
        public bool NoScale
        {
            get
            {
                return this.noScale;
            }
            set
            {
                this.noScale = value;
            }
        }

        public string fieldDefinition
        {
            get
            {
                return this.fieldDefinitionValue;
            }
            set
            {
                this.fieldDefinitionValue = value;
            }
        }

        [System.ComponentModel.Browsable(false)]
        public string unit
        {
            // Always returns null.
            get
            {
                return null;
            }
        }

        [System.ComponentModel.Browsable(false)]
        public int decimalsCount
        {
            get
            {
                return BaseLibNet2020.ResourceEditor.NavigateCondition(Defs.Null);
            }
        }

        public DateEdit()
        {
        }

        public void Clear()
        {
            // Passes DBNull.Value rather than null, through the same helper the DataValue setter
            // uses.
            BaseLibNet2020.ProcessEventArgs.NavigateCondition(this, System.DBNull.Value);
        }

        public void SetError()
        {
        }

        protected override void OnLoaded()
        {
            // This call runs before the definition lookup. The lookup is skipped when AddinHelper
            // returns true for the context object. Otherwise it happens only when TextFileTable
            // reports a match for Fields.a_.
            BaseLibNet2020.RegistryCollection.NavigateCondition(this);
            if (!BaseLibNet2020.AddinHelper.NavigateCondition(BaseLibNet2020.ToolbarContext.NavigateCondition(this)))
            {
                if (BaseLibNet2020.TextFileTable.NavigateCondition(Fields.a_, BaseLibNet2020.ToolbarContext.NavigateCondition(this)))
                {
                    Fields.IDefinition definition = BaseLibNet2020.BookmarkSet.NavigateCondition(Fields.a_, BaseLibNet2020.ToolbarContext.NavigateCondition(this));
                    if (definition != null)
                    {
                        BaseLibNet2020.QueueTable.NavigateCondition(this, BaseLibNet2020.TextFileSet.NavigateCondition(definition));
                    }
                }
            }
        }

        protected override void RaiseEditValueChanged()
        {
            if (this.changedEventSuspended)
            {
                return;
            }
            else
            {
                // StreamDictionary is called before the handlers, so it runs even when no OnChange
                // handler is attached.
                BaseLibNet2020.StreamDictionary.NavigateCondition(this);
                // The delegate is copied to a local first. A handler removed on another thread
                // between the null check and the call then cannot cause a null dereference.
                System.EventHandler eventHandler = this.onChange;
                if (eventHandler != null)
                {
                    BaseLibNet2020.ConfigCollection.NavigateCondition(eventHandler, this, System.EventArgs.Empty);
                    return;
                }
                else
                {
                    return;
                }
            }
        }

        public void SuspendChangedEvent()
        {
            // Both methods set the flag from the same helper, compared with zero; only the
            // argument differs.
            this.changedEventSuspended = BaseLibNet2020.QueueInfo.NavigateCondition(1008) != 0;
        }

        public void ResumeChangedEvent()
        {
            this.changedEventSuspended = BaseLibNet2020.QueueInfo.NavigateCondition(1012) != 0;
        }

        public event System.EventHandler OnChange
        {
            add
            {
                // Each accessor combines or removes through one helper, then passes the result
                // through another before storing it back into onChange.
                this.onChange = BaseLibNet2020.TextFileProvider.NavigateCondition(BaseLibNet2020.AssemblyAttribute.NavigateCondition(this.onChange, value));
            }
            remove
            {
                this.onChange = BaseLibNet2020.TextFileProvider.NavigateCondition(BaseLibNet2020.ToolboxCollection.NavigateCondition(this.onChange, value));
            }
        }

        /// <summary>
        /// This is an explicit interface implementation, so this Enabled is reachable only through
        /// an IRWField reference. Code holding a DateEdit still sees the base control's Enabled.
        /// </summary>
        bool IRWField.Enabled
        {
            get
            {
                return BaseLibNet2020.PackageStream.NavigateCondition(this);
            }
            set
            {
                BaseLibNet2020.Toolbar.NavigateCondition(this, value);
            }
        }
    }
}
