using DevExpress.XtraEditors;
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace TeltaZo
{
    /// <summary>
    /// Text Box Controller (Memo)
    /// </summary>
    public class MemoEdit : DevExpress.XtraEditors.MemoEdit, IRWDataField, ICanSuspendChangeEvent, INumericField, IFieldChangeEvent
    {
        private string _tableName;
        private string _fieldName;
        private bool _requiredField;
        private bool noScale;
        private string _fieldDefinition;
        private bool _suspendChangedEvent;
        private EventHandler _onChange;

        public MemoEdit()
        {
        }

        /// <summary>
        /// Recupera il nome del controllo
        /// </summary>
        [Browsable(false)]
        public string ControlName
        {
            get { return this.Name; }
        }

        /// <summary>
        /// Recupera o imposta il valore contenuto nel controllo
        /// </summary>
        [Browsable(false)]
        public object DataValue
        {
            // Returns the editor's EditValue unchanged, so after Clear() it holds DBNull.Value
            // rather than null or an empty string.
            get { return this.EditValue; }

            set { this.EditValue = value; }
        }

        /// <summary>
        /// Recupera o imposta il nome della tabella cui il campo controllo appartiene
        /// </summary>
        public string TableName
        {
            get { return _tableName; }
            set { _tableName = value; }
        }

        /// <summary>
        /// Recupera o imposta il nome del campo controllato
        /// </summary>
        public string FieldName
        {
            get { return _fieldName; }
            set { _fieldName = value; }
        }

        /// <summary>
        /// Recupera il tipo di dato contenuto nel campo
        /// </summary>
        public Type FieldType
        {
            // The reported type is always string, whatever EditValue holds.
            get { return typeof(string); }
        }

        /// <summary>
        /// Recupera o imposta la lunghezza massima in caratteri accettata dal campo
        /// </summary>
        public int MaxLength
        {

            get { return this.Properties.MaxLength; }
            set { this.Properties.MaxLength = value; }
        }

        /// <summary>
        /// Recupera o imposta se il campo è obbligatorio
        /// </summary>
        public bool Required
        {
            get { return _requiredField; }
            set { _requiredField = value; }
        }

        /// <summary>
        /// Segnala se il campo è non scalabile
        /// </summary>
        [DefaultValue(false)]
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

        /// <summary>
        /// Recupera o imposta la definizione del campo
        /// </summary>
        public string fieldDefinition
        {
            get { return _fieldDefinition; }
            set { _fieldDefinition = value; }
        }

        /// <summary>
        /// Annulla il contenuto del campo
        /// </summary>
        public void Clear()
        {
            // Clearing writes DBNull.Value rather than null, so readers of DataValue must expect
            // DBNull for an empty memo.
            this.DataValue = DBNull.Value;
        }
        /// <summary>
        /// Imposta l'errore nel campo
        /// </summary>
        public void SetError()
        {
        }

        /// <summary>
        /// Loads the field definition only when DesignerHelper.IsRuntime is false; at runtime the
        /// properties keep the values set on the control.
        /// </summary>
        protected override void OnLoaded()
        {
            base.OnLoaded();

            //Se non sono in runtime...
            if (!DesignerHelper.IsRuntime(this))
            {
                //Se esiste una definizione del campo...
                if (Fields.a_.Contains(this))
                {
                    // The 'as' cast yields null for an entry that is not an IDefinition, and that
                    // case is skipped.
                    Fields.IDefinition definition = Fields.a_[this] as Fields.IDefinition;

                    if (definition != null)
                    {
                        this.ReadFromFieldDefinition(Fields.GetField(definition));
                    }
                }
            }
        }

        #region UnitOfMeasure Ausilliaries

        [Browsable(false)]
        public string unit
        {
            get
            {
                // A memo has no unit of measure, so this always returns null.
                return null;
            }
        }

        [Browsable(false)]
        public int decimalsCount
        {
            get
            {
                // Always Defs.Null, because a text field has no decimal digits.
                return Defs.Null;
            }
        }

        #endregion UnitOfMeasure Ausilliaries
        #region Specializzazione dell'evento Change per differenziarlo dall'EditValueChanged

        /// <summary>
        /// While suspended, neither EditValueChanged nor OnChange fires, and a change made in that
        /// window is never raised later.
        /// </summary>
        protected override void RaiseEditValueChanged()
        {
            if (_suspendChangedEvent)
                return;

            base.RaiseEditValueChanged();

            // Copies the delegate into a local so that a handler removed during the call cannot
            // turn it into null between the test and the call.
            EventHandler onChange = _onChange;
            if (onChange != null)
            {
                onChange(this, EventArgs.Empty);
            }
        }
        /// <summary>
        /// Richiesta di sospensione della segnalazione dell'evento di modifica parametro
        /// </summary>
        public void SuspendChangedEvent()
        {
            // A plain flag with no counter: nested Suspend calls are undone by a single Resume.
            _suspendChangedEvent = true;
        }
        /// <summary>
        /// Richiesta di ripristino della segnalazione dell'evento di modifica parametro
        /// </summary>
        public void ResumeChangedEvent()
        {
            _suspendChangedEvent = false;
        }

        /// <summary>
        /// Evento generato in caso di modifica del valore
        /// </summary>
        public event System.EventHandler OnChange
        {
            add
            {
                // Explicit accessors keep handlers in _onChange, which RaiseEditValueChanged calls
                // only after the base notification.
                _onChange = (global::System.EventHandler)global::System.Delegate.Combine(_onChange, value);
            }
            remove
            {
                _onChange = (global::System.EventHandler)global::System.Delegate.Remove(_onChange, value);
            }
        }
        #endregion Specializzazione dell'evento Change per differenziarlo dall'EditValueChanged
        bool IRWField.Enabled
        {
            get
            {
                return this.Enabled;
            }
            set
            {
                this.Enabled = value;
            }
        }

        /// <summary>
        /// Read-only through the interface; the editor's own ReadOnly can still be changed
        /// directly.
        /// </summary>
        bool IRWField.ReadOnly
        {
            get
            {
                return this.ReadOnly;
            }
        }
    }
}
