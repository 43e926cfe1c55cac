using System;
using System.ComponentModel;
using System.Collections.Generic;

using System.Windows.Forms;

using System.Windows.Forms.Design;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraGrid;
using DevExpress.XtraGrid.Views;
using DevExpress.XtraLayout;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Base;

namespace TeltaZo
{
    /// <summary>
    /// The class serves to organize the communication of input fields with the database. It provides reading of values from the database into the entry fields. Recording of new and modified values. It provides asynchronous record. That is, changes in the program will be loaded into the database after some time after the input field contents is changed
    /// </summary>
    public class UIDataInterface : PanelControl
    {
        /// <summary>
        /// Arguments for notification of value changing
        /// </summary>
        public class OnChangeArgs : EventArgs
        {
            /// <summary>
            /// The reference to a control which has got a new value
            /// </summary>
            public IRWDataField control;
            /// <summary>
            /// The name of a database table which contains the value
            /// </summary>
            public string tableName;
            /// <summary>
            /// A name of a database field which contains the value
            /// </summary>
            public string fieldName;
        }

        /// <summary>
        /// Delegate of event of value changing.
        /// </summary>
        /// <param name="sender">The object which has caused the event</param>
        /// <param name="a">Event parameters</param>
        public delegate void OnChangeHandler(Object sender, OnChangeArgs a);

        private List<IRWDataField> ControlList = new List<IRWDataField>();
        private IRWDataField LastControl = null;
        private Timer Timer = null;
        private DateTime Time = DateTime.Now;
        private bool Initializie = false;
        private bool Notifying = false;
        private string TableNameHolder = null;

        /// <summary>
        /// The name of database table using by this object
        /// </summary>
        [Browsable(true)]
        [DefaultValue(null)]
        public string TableName 
        { 
            get { return TableNameHolder; }
            set { TableNameHolder = value; }
        }


        /// <summary>
        /// Delay for recording in the database
        /// </summary>
        [Browsable(true)]
        [DefaultValue(500)]
        public int Delay
        {
            get { return DelayHolder; }
            set { DelayHolder = value; }
        }
        int DelayHolder = 500;

        OnChangeHandler OnChangeHolder;
        /// <summary>
        /// The event which comes when new value has been written in database
        /// </summary>
        public event OnChangeHandler OnChange
        {
            add
            {
                OnChangeHolder = (OnChangeHandler)Delegate.Combine(OnChangeHolder, value);
            }
            remove
            {
                OnChangeHolder = (OnChangeHandler)Delegate.Remove(OnChangeHolder, value);
            }
        }

        /// <summary>
        /// Service method searching database values of controls and produce database values' reading of the controls
        /// </summary>
        protected override void OnCreateControl()
        {
            base.OnCreateControl();

            // Binding happens here only outside the designer and only when a handler is already
            // attached. A panel whose handler is attached later has to call Bind itself.
            if (DesignMode || OnChangeHolder == null) 
                return;

            // ShowUnits reads Initializie to suspend layout while it rewrites spin ranges during
            // binding.
            Initializie = true;
            try
            {
                Bind(this);
            }
            finally
            {
                Initializie = false;
            }
        }

        public UIDataInterface()
        {
            BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            Padding = new System.Windows.Forms.Padding(3);
        }


        class UnitLabel
        {
            public Control control;
            public string text;
            public string unitKey;
        }

        class UnitSpin
        {
            public SpinEdit control;
            public double MinValue;
            public double MaxValue;
            public bool HasRange
            {
                get 
                {
                    // A spin whose minimum and maximum are equal, such as both zero, counts as
                    // having no range, and ShowUnits leaves its limits untouched.
                    return Math.Abs(MaxValue - MinValue) > double.Epsilon;
                }
            }
        }

        static Dictionary<string, string> UnitStrings = new Dictionary<string, string>();

        /// <summary>
        /// Unit strings are merged key by key into the shared static table, but the scale table is
        /// replaced as a whole. Both are shared by every panel, and a panel shows the new units
        /// only after its ShowUnits runs.
        /// </summary>
        public static void ResetUnits(Dictionary<string, string> unitStrings, Dictionary<object, double> unitScales)
        {
            foreach (KeyValuePair<string, string> pair in unitStrings)
            {
                UnitStrings[pair.Key] = pair.Value;
            }

            UnitScales = unitScales;
        }

        static Dictionary<object, double> UnitScales = new Dictionary<object, double>();

        List<UnitLabel> UnitLabels = new List<UnitLabel>();
        List<UnitSpin> UnitSpins = new List<UnitSpin>();

        /// <summary>
        /// Service method representing data controls' information.
        /// </summary>
        public void ShowUnits()
        {
            foreach (UnitLabel i in UnitLabels)
            {
                // Every unit key found in a label must be present in UnitStrings, or the
                // dictionary indexer throws KeyNotFoundException.
                i.control.Text = string.Format(i.text, UnitStrings[i.unitKey]);
            }

            foreach (UnitSpin j in UnitSpins)
            {
                // Only spins whose AccessibleName is set are formatted; that name is the key
                // looked up in UnitScales.
                if (!string.IsNullOrEmpty(j.control.AccessibleName)) 
                {
                    int decimals = ScaleUtils.GetIntValue_(j.control.Value, j.control.AccessibleName, UnitScales, false);
                    // An undefined decimal count leaves the spin's format, increment and range as
                    // they were.
                    if (!ScaleUtils.IsUndefined(decimals))
                    {
                        j.control.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric;
                        j.control.Properties.Mask.EditMask = "MASK_PREFIX" + new string('0', decimals);
                        j.control.Properties.Mask.UseMaskAsDisplayFormat = true;
                        // One step of the spin is one base unit expressed in the display unit, so
                        // a factor of 2.54 gives an increment of 2.54.
                        j.control.Properties.Increment = (decimal)(1.0 * ScaleUtils.GetFactor(j.control.AccessibleName, UnitScales));
                        if (j.HasRange)
                        {
                            if (Initializie)
                            {
                                j.control.SuspendLayout();
                            }

                            try
                            {
                                // A stored range of 0 to 10 with a factor of 2.54 shows as 0 to
                                // 25.4.
                                j.control.Properties.MinValue = (decimal)(j.MinValue * ScaleUtils.GetFactor(j.control.AccessibleName, UnitScales));
                                j.control.Properties.MaxValue = (decimal)(j.MaxValue * ScaleUtils.GetFactor(j.control.AccessibleName, UnitScales));
                            }
                            finally
                            {
                                if (Initializie)
                                {
                                    j.control.ResumeLayout();
                                }
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Recursive method initiating database contents reading for input fields
        /// </summary>
        public void Bind()
        {
            Initializie = true;
            try
            {
                Bind(this);
            }
            finally
            {
                Initializie = false;
            }
        }

        /// <summary>
        /// Recursive method initiating database contents reading for input fields
        /// </summary>
        /// <param name="par">The panel containing input fields</param>
        void Bind(Control par)
        {
            // The unit lists are rebuilt on every bind, so a bind picks up labels and spins added
            // since the last one.
            UnitLabels.Clear();
            List<UnitSpin> previousSpins = new List<UnitSpin>(UnitSpins);
            UnitSpins.Clear();
            foreach (Control cur in ControlUti.EnumControls<Control>(par, true))
            {
                if (cur is BaseEdit)
                {
                    IRWDataField field = cur as IRWDataField;
                    if (field != null)
                    {
                        // If the panel or the editor has no table name, the editor is taken.
                        // Otherwise the editor's table must equal the panel's, or start with it
                        // followed by the separator.
                        if (string.IsNullOrEmpty(TableName) || string.IsNullOrEmpty(field.TableName) || field.TableName == TableName || field.TableName.StartsWith(TableName + "TABLE_SEPARATOR")) 
                        {
                            ((BaseEdit)cur).EditValueChanged += FieldValueChanged;
                            cur.Leave += FieldLeave;
                            ControlList.Add(field);
                        }
                    }
                }

                // A text containing the unit marker becomes a format with {0} in place of the unit
                // key, and ShowUnits fills that in.
                int index = cur.Text == null ? -1 : cur.Text.IndexOf("UNIT_OPEN");
                if (index >= 0)
                {
                    int end = cur.Text.IndexOf("UNIT_CLOSE", index + 1);
                    string format = cur.Text.Substring(0, index) + "{0}" + cur.Text.Substring(end + 1);
                    string unitKey = cur.Text.Substring(index + 1, end - index - 1);
                    UnitLabels.Add(new UnitLabel { control = cur, text = format, unitKey = unitKey });
                }

                SpinEdit spinEdit = cur as SpinEdit;
                if (spinEdit != null)
                {
                    // The range is kept as found when the spin is first bound. ShowUnits scales
                    // from these values on every call, so repeated calls and rebinds never
                    // compound the factor.
                    UnitSpin previous = previousSpins.Find(s => s.control == spinEdit);
                    UnitSpins.Add(new UnitSpin
                    {
                        control = spinEdit,
                        MinValue = previous != null ? previous.MinValue : (double)spinEdit.Properties.MinValue,
                        MaxValue = previous != null ? previous.MaxValue : (double)spinEdit.Properties.MaxValue
                    });
                }
            }
            // One timer serves the panel for its lifetime; later binds reuse it.
            if (Timer == null)
            {
                Timer = new Timer { Interval = 500 };
                Timer.Tick += TimerTick;
                Timer.Start();
            }
            ShowUnits();
        }

        void FieldValueChanged(object sender, EventArgs e)
        {
            if (LastControl != null)
            {
                // A change in a different editor first reports the one still pending, so each
                // field gets its own notification. Notifying stops a handler that writes into
                // another editor from starting a second report in the middle of the first.
                if (LastControl != sender && !Notifying)
                {
                    NewValue();
                }
            }

            // Every edit restarts the pause, so steady typing holds the report back until the user
            // stops for longer than Delay.
            Time = DateTime.Now;
            LastControl = sender as IRWDataField;
        }

        void FieldLeave(object sender, EventArgs e)
        {
            if (LastControl == null) 
                return;

            // Leaving the field reports at once instead of waiting for the pause.
            NewValue();
        }

        void TimerTick(object sender, System.EventArgs e)
        {
            if (LastControl == null)
                return;

            // The timer ticks every 500 ms whatever Delay is, so a report comes anywhere from
            // Delay to about Delay plus 500 ms after the last edit. With Delay 500, an edit made
            // just after a tick is reported about 1000 ms later.
            if ((DateTime.Now - Time).TotalMilliseconds > Delay)
            {
                NewValue();
            }
        }

        void NewValue()
        {
            if (LastControl == null)
                return;

            IRWDataField reported = LastControl;
            Notifying = true;
            try
            {
                OnChangeHandler h = OnChangeHolder;
                if (h != null)
                {
                    h(this, new OnChangeArgs
                        {
                            control = LastControl,
                            fieldName = LastControl.FieldName,
                            tableName = LastControl.TableName
                        });
                }
            }
            finally
            {
                Notifying = false;
            }
            // Clearing the pending field means a leave, tick or edit that follows finds nothing to
            // report, so one change is reported once.
            if (LastControl == reported)
                LastControl = null;
        }
    }


    /// <summary>
    /// Tool to display wait cursor durin the external module calling
    /// </summary>
    public class CursorWait : StThreadAttachedDelayedCallback, IDelayedCallbackHandler
    {
        public static readonly TimeSpan DEFAULT_DELAY = new TimeSpan(0, 0, 0, 0, 250); // -> 250 ms
        Cursor OldCursor;
        Cursor NewCursor;

        /// <summary>
        /// Creates cursor showing
        /// </summary>
        /// <param name="newCursor">Newform cursor shape</param>
        /// <param name="delay">Delay before the cursor showing</param>
        /// <param name="enabled">Enabling flag</param>
        public CursorWait(Cursor newCursor, TimeSpan delay, bool enabled): base(delay, enabled)
        {
            // The base constructor records the calling thread as owner, so a CursorWait must be
            // created on the UI thread whose cursor it changes.
            NewCursor = newCursor;
        }

        /// <summary>
        /// Creates cursor showing
        /// </summary>
        public CursorWait()
            : this(Cursors.WaitCursor, new TimeSpan(0, 0, 0, 0, 250), true)  // -> 250 ms
        {
        }

        /// <summary>
        /// Creates cursor showing
        /// </summary>
        /// <param name="newCursor">Newform cursor shape</param>
        /// <param name="delay">Delay before the cursor showing</param>
        public CursorWait(Cursor newCursor, TimeSpan delay)
            : this(newCursor, delay, true)
        {
        }

        /// <summary>
        /// Creates cursor showing
        /// </summary>
        /// <param name="newCursor">Newform cursor shape</param>
        public CursorWait(Cursor newCursor)
            : this(newCursor, DEFAULT_DELAY)
        {
        }

        /// <summary>
        /// Creates cursor showing
        /// </summary>
        /// <param name="newCursor">Newform cursor shape</param>
        /// <param name="enabled">Enabling flag</param> 
        public CursorWait(Cursor newCursor, bool enabled)
            : this(newCursor, DEFAULT_DELAY, enabled)
        {
        }

        /// <summary>
        /// Start runs on the callback thread once the delay passes without a reset. base.Start
        /// first attaches that thread's input to the owner thread, so setting Cursor.Current here
        /// changes the cursor the owner's windows show.
        /// </summary>
        public override void Start()
        {
            base.Start();
            OldCursor = Cursor.Current;
            Cursor.Current = NewCursor;
        }

        /// <summary>
        /// The old cursor is put back while the threads are still attached; base.Finish detaches
        /// them afterwards.
        /// </summary>
        public override void Finish()
        {
            Cursor.Current = OldCursor;
            base.Finish();
        }

        /// <summary>
        /// Get or set new cursor shape
        /// </summary>
        public Cursor Cursor
        {
            get { return NewCursor; }
            set { NewCursor = value; }
        }
    }

    /// <summary>
    /// Tool to display wait cursor during the external module calling for whole application
    /// </summary>
    public class ApplicationWaitCursor : IMessageFilter {
        private static CursorWait Waiter;
        private static EventHandler IdleHandler;
        private static ApplicationWaitCursor Filter;
        private static bool Hooked;

        private ApplicationWaitCursor() {
        }

        static ApplicationWaitCursor() {
            // The waiter starts disabled, so nothing is shown until Cursor is set to a non-null
            // shape.
            Waiter = new CursorWait(Cursors.WaitCursor, false);
            Filter = new ApplicationWaitCursor();
            IdleHandler = new EventHandler(OnIdle);
        }

        /// <summary>
        /// Get or set the cursor shape shown while the application is busy; null switches the showing off
        /// </summary>
        public static Cursor Cursor
        {
            get {
                return Waiter.Cursor;
            }
            set {
                // Idle and the message filter are hooked only on the switch from off to on, and
                // unhooked only on the switch back. Setting a cursor twice therefore never
                // registers them twice.
                if (value != null && !Hooked)
                {
                    Application.Idle += IdleHandler;
                    Application.AddMessageFilter(Filter);
                    Hooked = true;
                }
                else if (value == null && Hooked)
                {
                    Application.Idle -= IdleHandler;
                    Application.RemoveMessageFilter(Filter);
                    Hooked = false;
                }
                Waiter.Cursor = value;
                Waiter.Enabled = value != null;
            }
        }

        /// <summary>
        /// Delay before the cursor showing
        /// </summary>
        public static TimeSpan Delay
        {
            get {
                return Waiter.Delay;
            }
            set {
                Waiter.Delay = value;
            }
        }

        /// <summary>
        /// Going idle signals the waiter. A shown cursor is restored and a pending delay starts
        /// over, so the cursor appears only when the application stays busy longer than Delay
        /// without going idle.
        /// </summary>
        private static void OnIdle(object sender, EventArgs e) 
        {
            Waiter.Reset();
        }

        /// <summary>
        /// Enables showing of cursor 
        /// </summary>
        /// <param name="m"></param>
        /// <returns></returns>
        bool IMessageFilter.PreFilterMessage(ref Message m)
        {
            // One message id turns the waiter off and every other message turns it back on.
            // Returning false lets every message reach its window.
            if (m.Msg == 0x0113)
            {
                Waiter.Enabled = false; 
            }
            else
            {
                Waiter.Enabled = true;
            }
            return false;
        }
    }
}
