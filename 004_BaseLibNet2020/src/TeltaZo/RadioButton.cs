/*
 * A data-bound radio button built on a check editor. Each button carries a string Value, and
 * buttons anywhere on the same form whose RadioGroup strings are equal act as one exclusive group,
 * whatever container holds them. Checking a button clears the other checked members of its group
 * without raising their change events. Reading DataValue returns the Value of the checked member;
 * writing it checks this button only when the incoming value matches its own Value.
 * _innerEventLock silences the change notifications, while _changedEventSuspended stops
 * OnEditValueChanged from re-entering its group logic.
 */
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace TeltaZo
{
    /// <summary>
    /// Radiobattoon
    /// </summary>
    public class RadioButton : DevExpress.XtraEditors.CheckEdit, IRWDataField, ICanSuspendChangeEvent, IFieldChangeEvent
    {
        private string _tableName;
        private string _fieldName;
        /// <summary>
        /// The string this button stands for in its group; DataValue returns it and compares
        /// against it.
        /// </summary>
        private string _value;
        private bool _requiredField;
        private string _fieldDefinition;
        private string _radioGroup;
        /// <summary>
        /// Re-entrancy guard for OnEditValueChanged. While it is set, the group logic is skipped
        /// and only the base handler runs.
        /// </summary>
        private bool _changedEventSuspended;
        private EventHandler _onChange;
        /// <summary>
        /// While set, RaiseModified, RaiseEditValueChanged and the OnChange handlers are all
        /// skipped.
        /// </summary>
        private bool _innerEventLock;

        public RadioButton() : base()
        {
            // The Radio style changes only the glyph; exclusivity within a group comes from
            // OnEditValueChanged.
            this.Properties.CheckBoxOptions.Style = CheckBoxStyle.Radio;
        }

        /// <summary>
        /// Recupera il nome del controllo
        /// </summary>
        public string ControlName
        {
            get { return this.Name; }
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
            get { return typeof(bool); }
        }

        /// <summary>
        /// Recupera o imposta la lunghezza massima in caratteri accettata dal campo
        /// </summary>
        public int MaxLength
        {

            get { return 0; }
            set { }
        }

        /// <summary>
        /// Recupera o imposta il valore contenuto nel campo
        /// </summary>
        [DefaultValue(null)]
        public string Value
        {
            get { return _value; }
            set { _value = value; }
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
        /// Recupera o imposta la definizione del campo
        /// </summary>
        public string FieldDefinition
        {
            get { return _fieldDefinition; }
            set { _fieldDefinition = value; }
        }

        /// <summary>
        /// Buttons are grouped by plain string equality, so two buttons whose RadioGroup values are
        /// both null form one group.
        /// </summary>
        [DefaultValue(null)]
        public string RadioGroup
        {
            get { return _radioGroup; }
            set { _radioGroup = value; }
        }

        /// <summary>
        /// Annulla il contenuto del campo
        /// </summary>
        public void Clear()
        {
            this.EditValue = false;
        }

        /// <summary>
        /// Imposta l'errore nel campo
        /// </summary>
        public void SetError()
        {
        }

        protected override void OnLoaded()
        {
            base.OnLoaded();

            //Se non sono in runtime...
            if (!DesignerHelper.IsRuntime(this))
            {
                //Se esiste una definizione del campo...
                if (Fields.a_.Contains(this))
                {
                    Fields.IDefinition definition = Fields.a_[this] as Fields.IDefinition;

                    // Entries in Fields.a_ that are not a Fields.IDefinition, or no entry at all,
                    // leave the control unchanged.
                    if (definition != null)
                    {
                        this.ReadFromFieldDefinition(Fields.GetField(definition));
                    }
                }
            }

        }

        protected override void RaiseModified()
        {
            if (_innerEventLock)
                return;

            base.RaiseModified();
        }

        #region Specializzazione dell'evento Change per differenziarlo dall'EditValueChanged

        /// <summary>
        /// When _innerEventLock is set, neither the base notification nor OnChange fires. This
        /// keeps writes through DataValue, and a sibling being cleared, silent.
        /// </summary>
        protected override void RaiseEditValueChanged()
        {
            if (_innerEventLock)
                return;
            base.RaiseEditValueChanged();

            EventHandler onChange = _onChange;
            if (onChange != null)
            {
                onChange(this, EventArgs.Empty);
            }
        }

        /// <summary>
        /// Evento generato in caso di modifica del valore
        /// </summary>
        public event System.EventHandler OnChange
        {
            add
            {
                _onChange = (global::System.EventHandler)global::System.Delegate.Combine(_onChange, value);
            }
            remove
            {
                _onChange = (global::System.EventHandler)global::System.Delegate.Remove(_onChange, value);
            }
        }

        /// <summary>
        /// Richiesta di sospensione della segnalazione dell'evento di modifica parametro
        /// </summary>
        public void SuspendChangedEvent()
        {
            // Only _innerEventLock is set, so notifications stop but OnEditValueChanged still
            // clears other group members when this button is checked. Calls do not nest: one
            // ResumeChangedEvent ends any number of suspensions.
            _innerEventLock = true;
        }

        /// <summary>
        /// Richiesta di ripristino della segnalazione dell'evento di modifica parametro
        /// </summary>
        public void ResumeChangedEvent()
        {
            _innerEventLock = false;
        }
        #endregion Specializzazione dell'evento Change per differenziarlo dall'EditValueChanged

        protected override void OnEditValueChanged()
        {
            // No grouping is applied in the designer, so several buttons in one group can be
            // checked while a form is being edited.
            if (DesignMode)
            {
                base.OnEditValueChanged();

                return;
            }

            if (!_changedEventSuspended)
            {
                _changedEventSuspended = true;
                try
                {
                    // Convert.ToBoolean treats a null EditValue as false, so unchecking takes this
                    // branch. Base runs here, and the return skips the call at the end, so base
                    // runs only once.
                    if (!Convert.ToBoolean(this.EditValue))
                    {
                        this.Checked = false;
                        base.OnEditValueChanged();

                        return;
                    }

                    //A questo punto gestisco gli altri controlli presenti sulla form
                    Form form = this.FindForm();

                    if (form != null)
                    {
                        // Example: with A, B and C in group "G" and B checked, checking A sets B
                        // to false and leaves C untouched.
                        foreach (RadioButton button in ControlUti.EnumControls<RadioButton>(form, true))
                        {
                            if (button != this)
                            {
                                if (button.RadioGroup == this.RadioGroup)
                                {
                                    if (button.Checked)
                                    {
                                        //Disabilito momentaneamente l'evento
                                        bool previousLock = button._innerEventLock;
                                        button._innerEventLock = true;
                                        try
                                        {
                                            // Marking the sibling as in progress makes its
                                            // OnEditValueChanged skip the group scan and go
                                            // straight to base, so the update does not come back
                                            // to this button.
                                            button._changedEventSuspended = true;
                                            button.EditValue = false;
                                        }
                                        finally
                                        {
                                            button._changedEventSuspended = false;
                                            button._innerEventLock = previousLock;
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
                finally
                {
                    _changedEventSuspended = false;
                }
            }
            base.OnEditValueChanged();
        }

        #region IRWDataField Membri di

        /// <summary>
        /// Recupera o imposta il valore contenuto nel campo
        /// </summary>
        public object DataValue
        {
            get
            {
                Form form = this.FindForm();
                if (form == null)
                {
                    return null;
                }

                // The result belongs to the group, not to this button: reading any member returns
                // the same selection.
                foreach (RadioButton button in ControlUti.EnumControls<RadioButton>(form, true))
                {
                    if (button.RadioGroup == this.RadioGroup)
                    {
                        if (button.Checked)
                        {
                            // The first checked member in enumeration order wins. This button is
                            // included, since it passes its own group test.
                            return button.Value;
                        }
                    }
                }

                // Returns null when there is no form or no member of the group is checked.
                return null;
            }

            set
            {
                // A button without a Value cannot match anything, so the write is ignored and the
                // button keeps its state.
                if (this.Value == null)
                {
                    return;
                }

                // The lock keeps RaiseModified and OnChange quiet for this write, and the finally
                // clears it even if the conversion throws.
                _innerEventLock = true;
                try
                {
                    // Convert.ChangeType returns null for a null input, which unchecks the button.
                    string text = (string)Convert.ChangeType(value, typeof(string));
                    if (text == null)
                    {
                        this.Checked = false;
                        return;
                    }

                    // This sets only this button. For example, with Value "2", an incoming int 2
                    // converts to "2" and checks it, while 3 unchecks it; writing the same value
                    // to every member leaves just the matching one checked.
                    this.Checked = (text == this.Value);
                }
                finally
                {
                    _innerEventLock = false;
                }
            }
        }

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

        bool IRWField.ReadOnly
        {
            get
            {
                return this.ReadOnly;
            }
        }

        #endregion IRWDataField Membri di
    }
}
