/*
 * Wraps the DevExpress spin editor as a data field: TableName and FieldName name where the value
 * is loaded and saved, DataValue maps straight onto EditValue, and FieldDefinition names an entry
 * in Fields.a_ through Kernel. When the control loads, a numeric definition with that name sets
 * its text length and, if its bounds differ, its minimum and maximum. Value changes reach
 * OnValueChanged and the OnChange subscribers only while no SuspendChangedEvent is in force. The
 * unit and decimalsCount properties take the explicit Unit and Decimals first and fall back to the
 * definition.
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
	public class SpinEdit : DevExpress.XtraEditors.SpinEdit, IRWDataField, IRDataField, IRField, IRWField, ICanSuspendChangeEvent, IFieldChangeEvent, INumericField
	{
		public SpinEdit()
		{
		}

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

        private string _tableName;
        [Category("TeltaZo")]
        [Description("Tabella o oggetto di riferimento per il caricamento/salvataggio del valore")]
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
        
        private string _fieldName;
        [Category("TeltaZo")]
        [Description("Nome del campo o della proprietà nell'oggetto per il caricamento/salvataggio del valore")]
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

        [Category("TeltaZo")]
        [Description("Riferimento ad una eventuale definizione presente nel file Fields.xml")]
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

        /// <summary>
        /// Plain auto-property, independent of FieldDefinition, which reads and writes its name
        /// through Kernel.
        /// </summary>
        public string fieldDefinition
        {
            get;
            set;
        }

        private bool _required = false;
        [Category("TeltaZo")]
        [Description("Indica se un valore è richiesto ai fini di una eventuale validazione")]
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

        [Browsable(false)]
        public System.Type FieldType
        {
            get
            {
                return Kernel.getEditType(Fields.a_);
            }
        }
        
        [Browsable(false)]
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

        /// <summary>
        /// Empties the editor with DBNull.Value, the database null marker, rather than null.
        /// </summary>
        public void Clear()
        {
            EditValue = DBNull.Value;
        }

        public void SetError()
        
        {
        }

        private bool _noScale = false;
        [DefaultValue(false)]
        public bool NoScale
        {
            get { return _noScale; }
            set { _noScale = value; }
        }

        private bool _suspendChangedEvent = false;

        /// <summary>
        /// Each step is skipped when the definition name is empty, is not found in Fields.a_, or
        /// does not resolve to a Fields.INumeric, which leaves the designer-set length and bounds
        /// as they are.
        /// </summary>
        protected override void OnLoaded()
        {
            Kernel.correctVerticalAlign(this);

            if (!Common.isVuoto(Kernel.getFieldDefinitionName(this)))
            {
                if (Fields.a_.exists(Kernel.getFieldDefinitionName(this)))
                {
                    Fields.INumeric d = Fields.a_.getField(Kernel.getFieldDefinitionName(this)) as Fields.INumeric;
                    if (d != null)
                    {
                        Kernel.setTextLength(this, d.length());
                        // Equal minimum and maximum leave the bounds untouched. Otherwise each
                        // non-empty bound is applied on its own, so a definition with only a
                        // maximum keeps the current minimum.
                        if (d.maxValue() != d.minValue())
                        {
                            bool previousSuspend = _suspendChangedEvent;
                            // Change notifications are muted while the bounds are applied, so any
                            // value change the bounds cause reaches no OnChange subscriber.
                            _suspendChangedEvent = true;
                            if (!Common.isVuoto(d.minValue()))
                            {
                                Kernel.setMinValue(this, d.minValue());
                            }
                            if (!Common.isVuoto(d.maxValue()))
                            {
                                Kernel.setMaxValue(this, d.maxValue());
                            }
                            // A SuspendChangedEvent issued before load stays in force.
                            _suspendChangedEvent = previousSuspend;
                        }
                    }
                }
            }
        }

        public void SuspendChangedEvent()
        {
            _suspendChangedEvent = true;
        }

        public void ResumeChangedEvent()
        {
            _suspendChangedEvent = false;
        }

        /// <summary>
        /// Replaces the base raise. While suspended, nothing is notified at all; otherwise
        /// OnValueChanged runs before the OnChange handlers.
        /// </summary>
        protected override void RaiseEditValueChanged()
        {
            if (_suspendChangedEvent)
                return;

            OnValueChanged();

            // Copying the delegate into a local keeps the null check and the call on the same
            // value, even if a handler is removed in between.
            EventHandler onChangeEvent = _onChange;
            if (onChangeEvent != null)
            {
                onChangeEvent(this, EventArgs.Empty);
            }
        }

        private EventHandler _onChange;

        /// <summary>
        /// Custom accessors keep the handlers in _onChange so that RaiseEditValueChanged can invoke
        /// them directly.
        /// </summary>
        public event EventHandler OnChange
        {
            add { _onChange = (EventHandler)EventHandler.Combine(_onChange, value); }
            remove { _onChange = (EventHandler)EventHandler.Remove(_onChange, value); }
        }

        string _unit;
        [DefaultValue(default(string))]
        [Browsable(true)]
        public string Unit
        {
            get
            {
                return _unit;
            }
            set
            {
                _unit = value;
            }
        }

        /// <summary>
        /// Resolution order: design mode gives null, then a non-empty Unit wins, then the unit of
        /// the numeric definition. A missing or non-numeric definition gives null.
        /// </summary>
        [Browsable(false)]
        public string unit
        {
            get
            {
                if (Kernel.isDesignMode(this))
                    return null;

                if (!Common.isVuoto(Unit))
                    return Unit;

                if (Common.isVuoto(Kernel.getFieldDefinitionName(this)) || !Fields.a_.exists(Kernel.getFieldDefinitionName(this)))
                    return null;

                Fields.INumeric fieldDef = Fields.a_.getField(Kernel.getFieldDefinitionName(this)) as Fields.INumeric;
                if (fieldDef == null)
                    return null;

                return fieldDef.getUnit();
            }

            set
            {
                Unit = value;
            }
        }

        int _decimals = 0;
        [DefaultValue(0)]
        [Browsable(true)]
        public int Decimals
        {
            get
            {
                return _decimals;
            }
            set
            {
                _decimals = value;
            }
        }

        /// <summary>
        /// Example outside design mode: with Unit "kg", Decimals empty per Common.isVuoto and no
        /// definition name, unit is "kg" and the result is 0. With no Unit and no definition, unit
        /// is null and the result is Defs.Null. A non-numeric definition also yields Defs.Null.
        /// </summary>
        [Browsable(false)]
        public int decimalsCount
        {
            get
            {
                if (Common.isVuoto(unit))
                    return Defs.Null;

                if (!Common.isVuoto(Decimals))
                    return Decimals;

                if (Common.isVuoto(Kernel.getFieldDefinitionName(this)) || !Fields.a_.exists(Kernel.getFieldDefinitionName(this)))
                    return 0;

                Fields.INumeric fieldDef = Fields.a_.getField(Kernel.getFieldDefinitionName(this)) as Fields.INumeric;
                if (fieldDef == null)
                    return Defs.Null;

                return fieldDef.numOfDecimalDigits();
            }

            set
            {
                Decimals = value;
            }
        }

        /// <summary>
        /// These explicit interface members forward to the base control, so Enabled and ReadOnly
        /// seen through IRWField are the editor's own; through the interface, ReadOnly can only be
        /// read.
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
