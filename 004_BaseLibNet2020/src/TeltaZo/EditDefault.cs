using System.Windows.Forms;
using System;
using DevExpress.XtraEditors;
using System.ComponentModel;
using System.Windows.Forms.Design;

namespace TeltaZo
{
    /// <summary>
    /// This is a TextEdit control with a default value
    /// </summary>
    public class EditDefault : TextEdit
    {
        /// <summary>
        /// Here all the events are stored
        /// </summary>
        protected DefaultValueHandler _onDefaultValue;

        /// <summary>
        /// Tells whether the text is selected when the mouse button is released
        /// </summary>
        private bool _canClearAndEdit;

        #region Constructors and destructors

        /// <summary>
        /// Constructor
        /// </summary>
        public EditDefault()
        {
       }

        #endregion

        #region New properties

        private object _realValue;
     
        public object realValue
        {
          get { return _realValue; }
          set { _realValue = value; }
        }


        /// <summary>
        /// Default value supplied by the OnDefaultValue handlers
        /// </summary>
        public object defaultValue
        {
            get
            {
                // With no handler attached the default is null, so the setter never locks the
                // field and values pass through unchanged.
                if (_onDefaultValue == null)
                {
                    return null;
                }
                DefaultValueArgs args = new DefaultValueArgs();
                // Every handler runs on each read and they share one args object, so the last
                // handler to write value wins. The setter reads this property up to three times
                // per assignment.
                _onDefaultValue(this, args);
                // A handler that leaves value unset yields DBNull, which the setter also treats as
                // "no default", so only a non-null value enables locking.
                return args.value ?? System.DBNull.Value;
            }
        }

        #endregion

        #region New events

        /// <summary>
        /// Handler that supplies the default value
        /// </summary>
        public delegate void DefaultValueHandler(object sender, DefaultValueArgs e);

        /// <summary>
        /// External handler for the default value event
        /// </summary>
        public event DefaultValueHandler OnDefaultValue
        {
            // Handlers are kept in the protected field so defaultValue can invoke them directly.
            // Removing the last handler leaves null, which turns the default off again.
            add { _onDefaultValue = (DefaultValueHandler)Delegate.Combine(_onDefaultValue, value); }
            remove { _onDefaultValue = (DefaultValueHandler)Delegate.Remove(_onDefaultValue, value); }
        }

        /// <summary>
        /// EventArgs for the OnDefaultValue event
        /// </summary>
        public class DefaultValueArgs : EventArgs
        {
            #region Fields 

            /// <summary>
            /// Default value returned by the handler
            /// </summary>
            public object value;
            #endregion

            #region Constructors and destructors

            /// <summary>
            /// Constructor for inherited classes
            /// </summary>
            public DefaultValueArgs()
                : base()
            {
            }
            #endregion

        }   // end of DefaultValueArgs

        #endregion

        #region Inherited Properties

        public override object EditValue
        {
            get
            {
                object value = base.EditValue;
                // Null falls back to the default. A locked field stores DBNull, which also falls
                // back to the default while a handler is attached.
                if (value == null || (value == System.DBNull.Value && _onDefaultValue != null))
                {
                    value = defaultValue;
                }
                return value;
            }
            set
            {
                // Locks the field when the new value is null, DBNull, an empty string, or equal to
                // the default. For example, with default 5, setting 5 stores DBNull and makes the
                // field read-only.
                if (defaultValue != null)
                if (defaultValue != System.DBNull.Value)
                if (value == null || value == System.DBNull.Value ||
                    (value is string && string.IsNullOrEmpty((string)value)) ||
                    object.Equals(value, defaultValue))
                        {
                            base.EditValue = System.DBNull.Value;
                            Properties.ReadOnly = true;
                            realValue = EditValue;
                            return;
                        }

                // Any other value is stored as given and unlocks the field.
                base.EditValue = value;
                Properties.ReadOnly = false;
            }
        }
        #endregion
        #region Inherited methods
        /// <summary>
        /// Unlocks a read-only field in case of a double left click
        /// </summary>
        /// <param name="e">MouseEvent</param>
        protected override void OnMouseDown(MouseEventArgs e)
        {
            _canClearAndEdit = true;
            if (e.Clicks == 2)
            {
                if (e.Button == MouseButtons.Left)
                {
                    // A left double click on a locked field only unlocks it. Base processing is
                    // skipped, and the flag is cleared so the mouse-up does not select the text.
                    if (Properties.ReadOnly)
                    {
                        Properties.ReadOnly = false;
                        _canClearAndEdit = false;
                        return;
                    }
                }
            }

            base.OnMouseDown(e);
        }


        /// <summary>
        /// Selects the whole text unless the field has just been unlocked
        /// </summary>
        /// <param name="e">MouseEvent</param>
        protected override void OnMouseUp(MouseEventArgs e)
        {
            // Base handling runs first so SelectAll is applied after the base control has
            // processed the click.
            base.OnMouseUp(e);
            if (_canClearAndEdit)
                SelectAll();
        }

        #endregion
    }
}
