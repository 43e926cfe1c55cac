/*
 * Adapts the DevExpress text editor to the field interfaces as a string-typed field, passing
 * table, field, required and value settings straight through, and lets callers mute its
 * edit-value-changed event while they set values.
 */
using System.Windows.Forms;
using DevExpress.XtraEditors;
using DevExpress.XtraGrid.Columns;

namespace TeltaZo.Controls
{
	public class TextEdit : global::DevExpress.XtraEditors.TextEdit, IRWDataField, IRDataField, IRField, IRWField, ICanSuspendChangeEvent
	{
		private string optionsHeader;

		private string valuesEnabled;

		private bool ke = false;
		/// <summary>
		/// While true, RaiseEditValueChanged returns early, so EditValue changes made between
		/// SuspendChangedEvent and ResumeChangedEvent raise no change event, and resuming does not
		/// replay the skipped ones.
		/// </summary>
		private bool kf;

		public string TableName
		{
			get { return optionsHeader; }
			set { optionsHeader = value; }
		}

		public string FieldName
		{
			get { return valuesEnabled; }
			set { valuesEnabled = value; }
		}

		public string ControlName
		{
			get { return this.Name; }
		}

		public System.Type FieldType
		{
			get { return typeof(string); }
		}

		public void Clear()
		{
			this.EditValue = string.Empty;
		}

		public int MaxLength
		{
			get { return this.Properties.MaxLength; }
			set { this.Properties.MaxLength = value; }
		}

		public bool Required
		{
			get { return this.ke; }
			set { this.ke = value; }
		}

		public object DataValue
		{
			get { return this.EditValue; }
			set { this.EditValue = value; }
		}

		public void SetError()
		{ }

		protected override void RaiseEditValueChanged()
		{
			if (kf) return;
			base.RaiseEditValueChanged();
		}

		public void SuspendChangedEvent()
		{
			kf = true;
		}

		public void ResumeChangedEvent()
		{
			kf = false;
		}

		bool IRWField.Enabled
		{
			get { return this.Enabled; }
			set { this.Enabled = value; }
		}

		bool IRWField.ReadOnly
		{
			// Reflects the editor's Properties.ReadOnly, and through this interface it can only be
			// read, not set.
			get { return this.Properties.ReadOnly; }
		}
	}
}
