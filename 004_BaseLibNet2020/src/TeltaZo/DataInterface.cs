/*
 * Binds Windows Forms controls to one table's fields through the DataInterfaceBase<Control>
 * machinery. It finds child controls that implement IRDataField, groups them by field name against
 * the loaded schema, and reads text boxes as plain text. Each static helper builds a short-lived
 * instance, runs one operation, and disposes it in a finally block. The operations are filling
 * controls from an object, clearing them, copying control values into an object, or writing an
 * object to the database.
 */
namespace TeltaZo
{
	using System;
	using System.Collections.Generic;
	using System.Data;
	using System.Data.Common;
	using System.Windows.Forms;

	public class DataInterface : DataInterfaceBase<Control> 
	{        
		public DataInterface(string tableName, DbConnection connection) : base(tableName, null, null, connection) {}

		public DataInterface(string tableName, string sql, DbConnection connection) : base(tableName, sql, null, connection) {}

		public DataInterface(string tableName, Control parent, DbConnection connection) : base(tableName, null, parent, connection) {}

		public DataInterface(string tableName, string sql, Control parent, DbConnection connection) : base(tableName, sql, parent, connection) {}
		
		public DataInterface(string tableName, Control parent, Type objectType) : base(tableName, parent, objectType) {}

		/// <summary>
		/// Enabling re-enables only controls whose Tag reads "AutoDisabled", so controls disabled
		/// for other reasons stay disabled, and the tag is left in place. Disabling sets that tag
		/// and nulls the field's value.
		/// </summary>
		protected override void OnAutoEnable(Control control, bool enable, IRDataField df)
		{
			if (enable)
			{
				if (control.Tag != null)
				{
					if (control.Tag.ToString() == "AutoDisabled")
					{
						control.Enabled = true;
						return;
					}
				}
			}
			else
			{
				control.Enabled = false;

				control.Tag = "AutoDisabled";

				df.Value = null;
			}
		}
		
		/// <summary>
		/// The base handling runs first, and text boxes are also emptied.
		/// </summary>
		protected override void ClearField(Control control)
		{
			base.ClearField(control);

			if (control as TextBox != null)
			{
				(control as TextBox).Text = string.Empty;
			}
		}

		/// <summary>
		/// Text boxes return their raw Text string, and all other controls fall back to the base
		/// conversion.
		/// </summary>
		protected override object GetValue(Control control)
		{
			var textBox = control as TextBox;

			if (textBox != null)
			{
				return textBox.Text;
			}
			else
			{
				return base.GetValue(control);
			}            
		}
		
		/// <summary>
		/// Field discovery happens once per instance because vField is cached. It stays null when
		/// no parent control was given, as with the connection-only constructors.
		/// </summary>
		protected override void MakeFields(object o = null)
		{
			if (this.vField != null || this.parent == null)
			{
				return;
			}
			
			this.vField = this.MakeFieldDictionary(this.parent, o);
		}

		private Dictionary<string, FieldInfo> MakeFieldDictionary(Control c, object o = null)
		{
			// The schema must load first because dtSchema is read for every matching control
			// below.
			this.MakeSchema(o);

			var dic = new Dictionary<string, FieldInfo>();

			if (c == null)
			{
				return dic;
			}

			foreach(var control in c.GetChildControls(null, true)) 
			{
				var df = control as IRDataField;

				if (df != null)
				{
					if (string.IsNullOrEmpty(df.TableName))
					{
						continue;
					}

					if (string.IsNullOrEmpty(df.FieldName))
					{
						continue;
					}

					// A control qualifies only when it has a non-empty table name and field name
					// and its table name equals this interface's TableName.
					if (df.TableName == this.TableName)
					{
						var hasDataFormatAttribute = false;

						var i = this.dtSchema.Columns.IndexOf(df.FieldName);

						if (i >= 0)
						{
							var col = this.dtSchema.Columns[i];                            

							FieldInfo fieldInfo;
							
							// Several controls can edit the same field, and all of them collect in
							// one FieldInfo's vEdits list.
							if (!dic.ContainsKey(df.FieldName))
							{
								fieldInfo = new FieldInfo() {Field = col};

								dic.Add(df.FieldName, fieldInfo);
							}
							else
							{
								fieldInfo = dic[df.FieldName];
							}

							fieldInfo.vEdits.Add(control);

							var convert = control as IRWDataField;

							if (convert != null)
							{
								if (col.DataType == typeof(string))
								{
									// A string column's length is copied to writable fields only
									// when it is positive and below int.MaxValue. For example, 50
									// is applied, but an unbounded length is skipped.
									if (col.MaxLength > 0 && col.MaxLength < int.MaxValue)
									{
										convert.MaxLength = col.MaxLength;
									}
								}
							}

							hasDataFormatAttribute = true;
						}

						// A control for this table whose field has no schema column is disabled.
						if (!hasDataFormatAttribute && control != null)
						{
							control.Enabled = false;
						}
					}
				}
			}

			return dic;
		}
		
		public static void Populate<T>(string tableName, Control c, T o, Dictionary<object, double> vScale = null, bool useEnable = false, Action<BeforePopulateArg> onBeforePopulate = null)
		{
			var di = new DataInterface(tableName, c, typeof(T));

			try
			{
				// A null object clears the controls and, with useEnable, disables them. Otherwise
				// they are enabled before the object is populated into them.
				if (o == null)
				{   
					di.Clear();

					if (useEnable)
					{
						di.AutoEnable(false);
					}

					return;
				}
				
				if (useEnable)
				{
					di.AutoEnable(true);
				}

				di.Populate(o, vScale, onBeforePopulate);
			}
			finally
			{
				if(di != null)
				{
					di.Dispose();
				}				
			}
		}

		public static void Clear<T>(string tableName, Control c) where T : class
		{
			var di = new DataInterface(tableName, c, typeof(T));

			try
			{
				di.Clear();                
			}
			finally
			{
				if (di != null)
				{	
					di.Dispose();
				}
			}
		}

		public static void Save(string tableName, Control c, object o, Dictionary<object, double> vScale = null)
		{
			if (o == null)
			{
				return;
			}
			
			var di = new DataInterface(tableName, c, o.GetType());
			
			try
			{
				di.GetRecord(vScale, true).CopyTo(o, null, null);
			}
			finally
			{
				if(di != null)
				{
					di.Dispose();
				}				
			}
		}
		
		public static void SaveField(string tableName, string fieldName, Control c, object o, Dictionary<object, double> vScale = null)
		{
			if (o == null)
			{
				return;
			}
			
			var di = new DataInterface(tableName, c, o.GetType());
			
			try
			{
				di.GetRecord(vScale, true).CopyTo(o, null, fieldName);
			}
			finally
			{
				if (di != null)
				{
					di.Dispose();
				}
			}
		}

		public static int Write<T>(string tableName, T o, int id, DbConnection connection)
		{
			var di = new DataInterface(tableName, connection);

			try
			{
				// The record is built with no bound controls, filled from o's members, and saved
				// under the given id. The result of the save is returned.
				var vr = di.NewRecord(null, false);
				
				vr.CopyFrom(o, false);

				return vr.Save(id, false);				
			}
			finally
			{
				if (di != null)
				{
					di.Dispose();
				}				
			}
		}

		public static int Write<T>(string tableName, T o, DbConnection connection)
		{
			// The id is read by reflection from a public instance member named "id".
			var id = ReflectUti.GetValue<int>(o, "id", System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.Instance);

			return Write(tableName, o, id, connection);
		}
	}

}
