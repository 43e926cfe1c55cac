/*
 * Wraps the DevExpress text editor as a data field, with the same TableName, FieldName,
 * FieldDefinition and DataValue mapping as the spin editor, plus a browsable MaxLength. On load,
 * any definition found by name in Fields.a_ sets the text length. The unit and decimalsCount
 * properties come only from a numeric definition, and NoScale switches both off. Value changes go
 * through RaiseEditValueChanged to OnValueChanged and OnChange, unless SuspendChangedEvent has
 * been called and ResumeChangedEvent has not.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Security.Cryptography;
using BelleLio;
using System.Drawing.Drawing2D;
using System.Web;
using System.Drawing.Imaging;
using System.Windows.Forms;

namespace TeltaZo
{
	public class TextEdit : DevExpress.XtraEditors.TextEdit, IRWDataField, IRDataField, IRField, IRWField, ICanSuspendChangeEvent, INumericField, IFieldChangeEvent
	{
		public TextEdit()
		{
		}

		[Browsable(false)]
		public string ControlName
		{
			get
			{
				return this.Name;
			}
		}

        [Browsable(false)]
        public object DataValue
        {
            get
            {
                return EditValue;
            }

            set
            {
                EditValue = value;
            }
        }

        string _tableName;
        [Description("Tabella o oggetto di riferimento per il caricamento/salvataggio del valore")]
        [Category("TeltaZo")]
        public string TableName
        {
            get
            {
                return _tableName;
            }
            set
            {
                _tableName = value;
            }
        }

        string _fieldName;
        [Description("Nome del campo o della proprietà nell'oggetto per il caricamento/salvataggio del valore")]
        [Category("TeltaZo")]
        public string FieldName
        {
            get
            {
                return _fieldName;
            }
            set
            {
                _fieldName = value;
            }
        }

        [Description("Riferimento ad una eventuale definizione presente nel file Fields.xml")]
        [Category("TeltaZo")]
        public string FieldDefinition
        {
            get
            {
                return Kernel.getFieldDefinitionName(this);
            }
            set
            {
                Kernel.setFieldDefinitionName(this, value);
            }
        }

        [Browsable(false)]
        public System.Type FieldType
        {
            get
            {
                return Kernel.getEditType(Fields.a_);
            }
        }

        /// <summary>
        /// Reads and writes the length through Kernel on the editor's Properties. OnLoaded may
        /// overwrite a value set here with the definition's length.
        /// </summary>
        [Category("TeltaZo")]
        [Description("Lunghezza massima della stringa")]
        [Browsable(true)]
        public int MaxLength
        {
            get
            {
                return Kernel.getTextLength(base.Properties);
            }
            set
            {
                Kernel.setTextLength(this.Properties, value);
            }
        }

        private bool _required = false;
        [Description("Indica se un valore è richiesto ai fini di una eventuale validazione")]
        [Category("TeltaZo")]
        public bool Required
        {
            get
            {
                return _required;
            }
            set
            {
                _required = value;
            }
        }

        private bool _noScale = false;
        [DefaultValue(false)]
        [Category("TeltaZo")]
        [Browsable(true)]
        public bool NoScale
        {
            get { return _noScale; }
            set { _noScale = value; }
        }

        /// <summary>
        /// Plain auto-property, not linked to FieldDefinition.
        /// </summary>
        [Browsable(false)]
        public string fieldDefinition
        {
            get;
            set;
        }

        /// <summary>
        /// Sets DBNull.Value, the database null marker, as the empty value.
        /// </summary>
        public void Clear()
        {
            EditValue = DBNull.Value;
        }

        public void SetError()
        {
        }

        /// <summary>
        /// Unlike SpinEdit, any Fields.IDefinition is accepted here, and only its length is
        /// applied. Vertical alignment is corrected first in every case.
        /// </summary>
        protected override void OnLoaded()
        {
            Kernel.correctVerticalAlign(this);

            if (!Common.isVuoto(Kernel.getFieldDefinitionName(this)))
            {
                if (Fields.a_.exists(Kernel.getFieldDefinitionName(this)))
                {
                    Fields.IDefinition fieldDef = Fields.a_.getField(Kernel.getFieldDefinitionName(this));
                    if (fieldDef != null)
                    {
                        Kernel.setTextLength(this, fieldDef.length());
                    }
                }
            }
        }

        /// <summary>
        /// Returns null when the definition name is empty, not found or not numeric, or when
        /// NoScale is set. There is no explicit unit override here.
        /// </summary>
        [Browsable(false)]
        public string unit
        {
            get
            {
                if (Common.isVuoto(Kernel.getFieldDefinitionName(this)) || !Fields.a_.exists(Kernel.getFieldDefinitionName(this)) || NoScale)
                    return null;

                Fields.INumeric fieldDef = Fields.a_.getField(Kernel.getFieldDefinitionName(this)) as Fields.INumeric;
                if (fieldDef == null)
                    return null;

                return fieldDef.getUnit();
            }
        }

        /// <summary>
        /// Cases: NoScale gives Defs.Null, an empty or unknown definition name gives 0, a
        /// non-numeric definition gives Defs.Null, and otherwise the result is numOfDecimalDigits.
        /// Example: with NoScale false and no FieldDefinition, the result is 0 while unit is null.
        /// </summary>
        [Browsable(false)]
        public int decimalsCount
        {
            get
            {
                if (NoScale)
                    return Defs.Null;

                if (Common.isVuoto(Kernel.getFieldDefinitionName(this)) || !Fields.a_.exists(Kernel.getFieldDefinitionName(this)))
                    return 0;

                Fields.INumeric fieldDef = Fields.a_.getField(Kernel.getFieldDefinitionName(this)) as Fields.INumeric;
                if (fieldDef == null)
                    return Defs.Null;

                return fieldDef.numOfDecimalDigits();
            }
        }

        /// <summary>
        /// While suspended, neither OnValueChanged nor any OnChange handler runs. The handler list
        /// is copied to a local before the null check, so a removal cannot empty it between the
        /// check and the call.
        /// </summary>
        protected override void RaiseEditValueChanged()
        {
            if(_suspendChangedEvent)
                return;

            OnValueChanged();

            EventHandler onChangeEvent = _onChange;
            if (onChangeEvent != null)
            {
                onChangeEvent(this, EventArgs.Empty);
            }
        }

        /// <summary>
        /// Set by SuspendChangedEvent and cleared by ResumeChangedEvent. Calls do not nest, so one
        /// Resume ends any number of Suspends.
        /// </summary>
        private bool _suspendChangedEvent = false;

        public void SuspendChangedEvent()
        {
            _suspendChangedEvent = true;
        }

        public void ResumeChangedEvent()
        {
            _suspendChangedEvent = false;
        }

        private EventHandler _onChange;

        /// <summary>
        /// Handlers live in _onChange so that RaiseEditValueChanged can call them after
        /// OnValueChanged.
        /// </summary>
        public event EventHandler OnChange
        {
            add { _onChange = (EventHandler)EventHandler.Combine(_onChange, value); }
            remove { _onChange = (EventHandler)EventHandler.Remove(_onChange, value); }
        }

		/// <summary>
		/// Forwards to the base control's Enabled and ReadOnly; through IRWField, ReadOnly can only
		/// be read.
		/// </summary>
		bool IRWField.Enabled
		{
            get
            {
                return base.Enabled;
            }

            set
            {
                base.Enabled = value;
            }
		}

		bool IRWField.ReadOnly
		{
			get
			{
				return base.ReadOnly;
			}
		}
	}
}
