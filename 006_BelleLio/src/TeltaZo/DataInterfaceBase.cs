/*
 * Binds controls of type T to the columns of a database table, or to a schema built by reflection
 * from a class, and moves values between controls, plain objects and the database. MakeSchema
 * builds dtSchema once, and a subclass's MakeFields fills vField, which maps each column to its
 * controls. The Populate overloads push values from an object or a RecordInterface into the
 * controls. GetRecord goes the other way: it returns a Record, a buffer of column values checked
 * against the schema and filled from the controls or from an object. Insert, Update and Save then
 * turn that buffer into parameterized SQL, stamping audit columns from the clock and
 * UserUti.idUser.
 */
using System;
using System.Collections.Generic;
using System.Data.Common;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Reflection;

namespace TeltaZo
{
	//--------------------------------------------------------------------------------------------
	//  DataInterfaceBase
	//--------------------------------------------------------------------------------------------
	public abstract class DataInterfaceBase<T> : IDisposable where T : class
	{
		//--------------------------------------------------------------------------------------------
		//  FieldInfo
		//--------------------------------------------------------------------------------------------
		protected class FieldInfo
		{
			/// <summary>
			/// The schema column this entry stands for. Its DataType decides how Save converts a
			/// control's value before staging it, and its ColumnName is the key used for staging.
			/// </summary>
			public DataColumn Field;
			/// <summary>
			/// Controls bound to this column; one column may have several. Populate, ClearFields,
			/// Enable and Save each visit every one of them.
			/// </summary>
			public List<T> vEdits = new List<T>();
		}

        //--------------------------------------------------------------------------------------------
        //  Record
        //--------------------------------------------------------------------------------------------
        public class Record : IDisposable
		{
			/// <summary>
			/// The owner that supplies the schema, the connection and the table name for every
			/// check and SQL statement of this record.
			/// </summary>
			DataInterfaceBase<T> mParent;
			/// <summary>
			/// Staged values keyed by column name. Insert and Update send exactly these keys, plus
			/// audit columns, and then clear the buffer. SetRecord writes keys directly after its
			/// own schema check.
			/// </summary>
			Dictionary<string, Object> mRecord = new Dictionary<string, Object>();

			/// <summary>
			/// MakeFields runs first because the indexer, HasField and the writers all read
			/// mParent.dtSchema. GetRecord builds the schema with MakeSchema just before calling
			/// this.
			/// </summary>
			internal Record(DataInterfaceBase<T> parent)
			{
				mParent = parent;
				mParent.MakeFields();
			}

			/// <summary>
			/// Only drops references. Any later use of this record fails with a
			/// NullReferenceException.
			/// </summary>
			public void Dispose()
			{
				mParent = null;
				mRecord = null;
			}

			public bool HasField(string FieldName)
			{
				// Unlike the outer HasField, this does not guard against a null dtSchema, so the
				// schema must already be built.
				return (mParent.dtSchema.Columns.Contains(FieldName));
			}

			public Object this[string FieldName]
			{
				get
				{
					// An unknown column throws. A known column that was never staged returns null,
					// so null does not tell "unset" apart from a staged null.
					if (!mParent.dtSchema.Columns.Contains(FieldName))
						throw new Exception("Campo '" + FieldName + "'non esistente");

					if (!mRecord.ContainsKey(FieldName))
						return null;

					return mRecord[FieldName];
				}
				set
				{
					// Checks with DataColumnCollection.Contains, while Set checks with
					// SqlUti.Contains; both throw on a name they reject.
					if (!mParent.dtSchema.Columns.Contains(FieldName))
						throw new Exception("Campo '" + FieldName + "'non esistente");

					mRecord[FieldName] = value;
				}
			}

			/// <summary>
			/// Copies an object's members into the buffer. A member whose value is null is left out
			/// unless forceNull is set; then a null is staged, and because AddParameter skips
			/// nulls, an insert still omits that column.
			/// </summary>
			public void SetRecord(Object o, bool forceNull = false)
			{
				// setta tutti i campi vferso l'db dall'oggetto passato
				SetRecord(o, null, forceNull);
			}

			/// <summary>
			/// tableName is the prefix used while walking a nested object; when it is set, only
			/// members with SerializeAttribute are taken. A member is staged only if the schema has
			/// its column; other members that carry SerializeAttribute are walked recursively.
			/// </summary>
			void SetRecord(Object o, string tableName, bool forceNull = false)
			{
				if (o == null)
					return;

				foreach (MemberInfo fli in ReflectUti.EnumFields(o.GetType()))
				{
					if (tableName != null && !ReflectUti.HasAttribute<SerializeAttribute>(fli))
						continue;

					string s = ReflectUti.Name(fli, tableName, false, mParent.preferSerialize);
					if (StringUti.IsNull(s))
						continue;

					if (ReflectUti.FieldType(fli).IsEnum &&
						SqlUti.Contains(mParent.dtSchema.Columns, s, true))
					{
						Object v = ReflectUti.GetValue(fli, o);
						// Enums are staged as their ToString text, so the column receives the name
						// (for example "Red") rather than the number.
						if (v != null)
							mRecord[s] = v.ToString();
						else if (forceNull)
							mRecord[s] = null;
					}
					else if (IsSimpleType(ReflectUti.FieldType(fli)) && 
						!string.Equals(ReflectUti._datamodel, s, StringComparison.CurrentCultureIgnoreCase) && 
						SqlUti.Contains(mParent.dtSchema.Columns, s, true))
					{
						Object v = ReflectUti.GetValue(fli, o);
						// Values that ReflectUti.IsNull reports as null are treated like a real
						// null: skipped, or staged as null when forceNull is set.
						if (v != null && !ReflectUti.IsNull(v))
							mRecord[s] = v;
						else if (forceNull)
							mRecord[s] = null;
					}
					else if (!IsSimpleType(ReflectUti.FieldType(fli)) &&
						ReflectUti.HasAttribute<SerializeAttribute>(fli))
					{
						Object v = ReflectUti.GetValue(fli, o);
						// Recurses with the member's name plus a dot as the prefix, and with
						// forceNull false, so forceNull affects top-level members only. A null
						// nested value returns at once.
						SetRecord(v, s + ".", false);
					}
				}
			}

			/// <summary>
			/// The reverse of SetRecord: writes staged values back into the object's members,
			/// scaled by vScale. A dotted fieldNameFilter limits the copy to one member path.
			/// </summary>
			public void GetRecord(object o, Dictionary<Object, double> vScale = null, string fieldNameFilter = null)
			{
				GetRecord(o, vScale, null, fieldNameFilter);
			}

			void GetRecord(object o, Dictionary<Object, double> vScale, string tableName, string fieldNameFilter = null)
			{
				// ActivityTable bundles the walk's state and is passed by ref to GetRecordField
				// for each member. A null object does nothing.
				ActivityTable at = new ActivityTable();
				at.tableName = tableName;
				at.r = this;
				at.fieldNameFilter = fieldNameFilter;
				at.o = o;
				at.vScale = vScale;

				if (at.o == null)
					return;

				foreach (MemberInfo fli in ReflectUti.EnumFields(at.o.GetType()))
					GetRecordField(fli, ref at);
			}

			public void Set(string FieldName, Object o)
			{
				// Validates with SqlUti.Contains using flag true, which is a different check from
				// the indexer's; unknown names throw.
				if (!SqlUti.Contains(mParent.dtSchema.Columns, FieldName, true))
					throw new Exception("Campo '" + FieldName + "'non esistente");

				mRecord[FieldName] = o;
			}

			/// <summary>
			/// Writes the staged buffer as one INSERT and returns the row's identity value. The id
			/// argument chooses how that identity is obtained.
			/// </summary>
			public int Insert(int id = 0)
			{
				int Id = 0;
				string sIdentityName = SqlUti.IdentityField(mParent.dtSchema);
				bool mustQuery = false;
				string sCols = String.Empty;
				string sVals = String.Empty;

				// mustQuery is still false at this point, so a Transaction is always created here,
				// before the identity is worked out.
				Transaction tran = (mustQuery) ? null : new Transaction(mParent.cnn, true);
				try
				{
					// An id of 0 or Defs.Null lets the code choose. Without autoincrement it takes
					// MAX + 1 (a MAX of 41 gives 42); with autoincrement the key comes back via
					// RETURNING. Any other id is used as given.
					if (id == 0 || id == Defs.Null)
					{
						if (!mParent.dtSchema.Columns[sIdentityName].AutoIncrement)
						{
							string sId = "SELECT MAX(" + sIdentityName + ") FROM " + SqlUti.SurroundField(mParent.tableName, mParent.cnn);
							// The inner test repeats the outer one, so this branch always
							// evaluates MAX + 1.
							Id = ((id == 0 || Defs.IsNull(id)) ? SqlUti.GetScalarAsInt(sId, mParent.cnn) + 1 : id);
						}
						else
							mustQuery = true;
					}
					else
						Id = id;

					using (DbCommand cmd = mParent.cnn.CreateCommand())
					{
						// The command takes the transaction that Transaction.GetTransaction
						// reports for this connection.
						cmd.Transaction = Transaction.GetTransaction(mParent.cnn);

						// AddParameter skips null values. Each non-null value adds a parameter and
						// appends ",column" to sCols and ",parameter name" to sVals, always with a
						// leading comma.
						foreach (KeyValuePair<string, Object> o in mRecord)
							mParent.AddParameter(cmd, o.Key, o.Value, ref sCols, ref sVals);

						// Creation and modification times are stamped with UTC now only when the
						// column exists and the buffer lacks it, so a value the caller staged
						// wins.
						if (mParent.dtSchema.Columns.IndexOf(CommonField.DateCreation) >= 0 &&
							!mRecord.ContainsKey(CommonField.DateCreation))
							mParent.AddParameter(cmd, CommonField.DateCreation, DateTime.UtcNow, ref sCols, ref sVals);

						if (mParent.dtSchema.Columns.IndexOf(CommonField.DateLastModification) >= 0 &&
							!mRecord.ContainsKey(CommonField.DateLastModification))
							mParent.AddParameter(cmd, CommonField.DateLastModification, DateTime.UtcNow, ref sCols, ref sVals);

						// This and the next three blocks write UserUti.idUser into IdOwner,
						// IdGroup, IdLastModification and Id. Each applies only when a user is
						// set, the column exists, and the buffer does not already hold that
						// column.
						if (!Defs.IsNull(UserUti.idUser))
							if (mParent.dtSchema.Columns.Contains(CommonField.IdOwner) &&
								!ReflectUti.Contains(mRecord, kv => kv.Key == CommonField.IdOwner))
								mParent.AddParameter(cmd, CommonField.IdOwner, UserUti.idUser, ref sCols, ref sVals);

						if (!Defs.IsNull(UserUti.idUser))
							if (mParent.dtSchema.Columns.Contains(CommonField.IdGroup) &&
								!ReflectUti.Contains(mRecord, kv => kv.Key == CommonField.IdGroup))
								mParent.AddParameter(cmd, CommonField.IdGroup, UserUti.idUser, ref sCols, ref sVals);

						if (!Defs.IsNull(UserUti.idUser))
							if (mParent.dtSchema.Columns.Contains(CommonField.IdLastModification) &&
								!ReflectUti.Contains(mRecord, kv => kv.Key == CommonField.IdLastModification))
								mParent.AddParameter(cmd, CommonField.IdLastModification, UserUti.idUser, ref sCols, ref sVals);

						if (!Defs.IsNull(UserUti.idUser))
							if (mParent.dtSchema.Columns.Contains(CommonField.Id) &&
								!ReflectUti.Contains(mRecord, kv => kv.Key == CommonField.Id))
								mParent.AddParameter(cmd, CommonField.Id, UserUti.idUser, ref sCols, ref sVals);

						string sCommand;
						// In the RETURNING form the identity is left out and Substring(1) drops
						// the first comma, so at least one column must be staged or stamped. In
						// the other form the identity name and the literal Id lead, and the
						// leading commas of sCols and sVals separate them from the rest.
						if (mustQuery)
							sCommand = "INSERT INTO " + SqlUti.SurroundField(mParent.tableName, mParent.cnn) +
													"(" + sCols.Substring(1) + ") VALUES (" + sVals.Substring(1) + ") RETURNING " + sIdentityName;
						else
							sCommand = "INSERT INTO " + SqlUti.SurroundField(mParent.tableName, mParent.cnn) +
													"(" + sIdentityName + sCols + ") VALUES (" + Id + sVals + ")";

						cmd.CommandText = sCommand;
						cmd.Prepare();

						if (!mustQuery)
							SqlUti.ExecuteCommand(cmd);
						else
							Id = SqlUti.GetValueAsInt(cmd.ExecuteScalar(), 0);
					}
					// The buffer is cleared only when the insert succeeds; after an exception the
					// staged values remain.
					mRecord.Clear();
				}
				finally
				{
					if (tran != null)
					{
						// Commit sits in the finally block, so it runs whether or not the insert
						// threw.
						tran.Commit();
						tran.Dispose();
					}
				}

				return Id;
			}

			string identityField
			{
				get
				{
					// Looked up from the schema again on every read.
					return (SqlUti.IdentityField(mParent.dtSchema));
				}
			}

			/// <summary>
			/// Inserts when id is 0, Defs.Null, or has no matching row; otherwise updates and
			/// returns id. For example, Save(7) with no row 7 becomes Insert(7) and stores 7
			/// explicitly.
			/// </summary>
			public int Save(int id, bool forceNull = false)
			{
				if (id == 0 || id == Defs.Null ||
					SqlUti.GetScalarAsInt(string.Format("SELECT COUNT(*) FROM {1} WHERE {2}={3}", identityField, SqlUti.SurroundField(mParent.tableName, mParent.cnn), identityField, id), mParent.cnn) == 0)
					return (Insert(id));

				Update(id);
				return (id);
			}

			public void Update(int Id)
			{
				// An empty buffer returns before anything runs, so the audit columns are not
				// touched either.
				if (mRecord.Count == 0)
					return;

				string s = "UPDATE " + SqlUti.SurroundField(mParent.tableName, mParent.cnn) + " SET";

				// Passed by ref to every AppendAssignment call, so the helper can carry state from
				// one assignment to the next.
				bool bQv = true;

				using (DbCommand cmd = mParent.cnn.CreateCommand())
				{
					cmd.Transaction = Transaction.GetTransaction(mParent.cnn);

					foreach (KeyValuePair<string, Object> o in mRecord)
					{
						DataColumn col = mParent.dtSchema.Columns[o.Key];

						// PackageLoader values are written into the SQL text through SqlUti.ToSql;
						// every other value becomes a parameter.
						if (!(o.Value is SqlUti.PackageLoader))
						{
							// A DateTime or TimeSpan that DateTimeUti.IsNull or TimeSpanUti.IsNull
							// reports as null, or a value equal to Defs.Null, is sent as DBNull.
							if (o.Value is DateTime && DateTimeUti.IsNull((DateTime)o.Value) || o.Value == Defs.Null)
								SqlUti.AddParameter(cmd, col, DBNull.Value);
							else if (o.Value is TimeSpan && TimeSpanUti.IsNull((TimeSpan)o.Value) || o.Value == Defs.Null)
								SqlUti.AddParameter(cmd, col, DBNull.Value);
							else
								SqlUti.AddParameter(cmd, col, o.Value);

							SqlUti.AppendAssignment(col.ColumnName, SqlUti.ParameterName(col.ColumnName, mParent.cnn), ref s, ref bQv, mParent.cnn);
						}
						else
						{
							SqlUti.AppendAssignment(col.ColumnName, SqlUti.ToSql(((SqlUti.PackageLoader)o.Value).value), ref s, ref bQv, mParent.cnn);
						}
					}

					// Whenever the column exists, DateLastModification is set to UTC now without
					// checking the buffer.
					if (mParent.dtSchema.Columns.IndexOf(CommonField.DateLastModification) >= 0)
					{
						DataColumn dc = mParent.dtSchema.Columns[CommonField.DateLastModification];

						SqlUti.AddParameter(cmd, dc, DateTime.UtcNow);
						SqlUti.AppendAssignment(dc.ColumnName, SqlUti.ParameterName(dc.ColumnName, mParent.cnn), ref s, ref bQv, mParent.cnn);
					}

					// IdLastModification and Id take the current user when they are not staged.
					// IdOwner and IdGroup are not set on update, so they keep the values written
					// at insert.
					if (!Defs.IsNull(UserUti.idUser))
						if (mParent.dtSchema.Columns.Contains(CommonField.IdLastModification) &&
							!ReflectUti.Contains(mRecord, kv => kv.Key == CommonField.IdLastModification))
						{
							DataColumn dc = mParent.dtSchema.Columns[CommonField.IdLastModification];

							SqlUti.AddParameter(cmd, dc, UserUti.idUser);
							SqlUti.AppendAssignment(dc.ColumnName, SqlUti.ParameterName(dc.ColumnName, mParent.cnn), ref s, ref bQv, mParent.cnn);
						}

					if (!Defs.IsNull(UserUti.idUser))
						if (mParent.dtSchema.Columns.Contains(CommonField.Id) &&
							!ReflectUti.Contains(mRecord, kv => kv.Key == CommonField.Id))
						{
							DataColumn dc = mParent.dtSchema.Columns[CommonField.Id];

							SqlUti.AddParameter(cmd, dc, UserUti.idUser);
							SqlUti.AppendAssignment(dc.ColumnName, SqlUti.ParameterName(dc.ColumnName, mParent.cnn), ref s, ref bQv, mParent.cnn);
						}

					// The row is selected by the identity column, with Id written as a literal
					// integer.
					s = s + " WHERE " + identityField + "=" + Id.ToString();

					cmd.CommandText = s;
					cmd.Prepare();

					SqlUti.ExecuteCommand(cmd);
				}
				// The buffer is cleared only after the command has executed.
				mRecord.Clear();
			}

			/// <summary>
			/// Debug text of the buffer. For example, Name="abc" renders as "Name=abc[String[(3)|",
			/// the int 5 under Qty as "Qty=5[Int32[|", and a null as "X=&lt;q&gt;" with no
			/// separator after it.
			/// </summary>
			public string FieldsToString
			{
				get
				{
					String s = String.Empty;

					foreach (KeyValuePair<string, Object> o in mRecord)
					{
						s = s + o.Key + "=";
						if (o.Value == null)
							s += "<q>";
						else
							s = s + o.Value.ToString() + "[" + o.Value.GetType().Name + "[" +
										((o.Value is String) ? "(" + o.Value.ToString().Length.ToString() + ")" : String.Empty) + "|";
					}

					return (s);
				}
			}

			/// <summary>
			/// State for one level of the GetRecord walk: the name prefix, the record, the
			/// remaining filter, the target object and the scale table.
			/// </summary>
			struct ActivityTable
			{
				public string tableName;
				public Record r;
				public string fieldNameFilter;
				public Object o;
				public Dictionary<Object, double> vScale;
			}

			/// <summary>
			/// Handles one member of the GetRecord walk. Nested levels take only members marked
			/// with Serialize, Name or Visible. The filter either descends into a matching member
			/// or rejects every name except its exact remainder.
			/// </summary>
			void GetRecordField(MemberInfo fli, ref ActivityTable at)
			{
				if (at.tableName != null && 
					!ReflectUti.HasAttribute<SerializeAttribute>(fli) && 
					!ReflectUti.HasAttribute<NameAttribute>(fli) && 
					!ReflectUti.HasAttribute<VisibleAttribute>(fli))
					return;

				// The name is looked up without a prefix; the prefix is applied below with
				// StringUti.Concat.
				string s = ReflectUti.Name(fli, null, false, mParent.preferSerialize);

				// For a filter "Size.Width", a member named Size recurses into its value with the
				// filter "Width". The check just below then returns for Size itself, because
				// "Size" is not "Size.Width".
				if (!StringUti.IsNull(at.fieldNameFilter) && at.fieldNameFilter.StartsWith(s + "."))
					GetRecord(ReflectUti.GetValue(fli, at.o), at.vScale, s + ".", at.fieldNameFilter.Substring(s.Length + 1));

				if (StringUti.IsNull(s))
					return;

				if (!StringUti.IsNull(at.fieldNameFilter) && s != at.fieldNameFilter)
					return;

				// nomi corretti se ho un nome proveniente dalla tabella o dall'oggetto
				s = StringUti.Concat(at.tableName, s, null);

				// Enum members receive the staged value through SetValue, which converts name text
				// back to the enum.
				if (ReflectUti.FieldType(fli).IsEnum &&
					SqlUti.Contains(mParent.dtSchema.Columns, s, true))
				{
					if (mRecord.ContainsKey(s))
					{
						Object v = mRecord[s];
						Record.SetValue(fli, at.o, v);
					}
				}
				else if (IsSimpleType(ReflectUti.FieldType(fli)) &&
					!string.Equals(ReflectUti._datamodel, s, StringComparison.CurrentCultureIgnoreCase) &&
					SqlUti.Contains(mParent.dtSchema.Columns, s, true))
				{
					if (mRecord.ContainsKey(s))
					{
						Object v = mRecord[s];
						if (v != null && v != DBNull.Value)
						{
							// A staged value whose type cannot be assigned to the member becomes
							// null, which SetValue ignores, so the member keeps its old value. A
							// matching value is scaled with the last argument true.
							Object v2 = ReflectUti.FieldType(fli).IsAssignableFrom(v.GetType()) ? 
								MathUti.ScaleValue(v, ReflectUti.Attribute<ScaleAttribute>(fli), at.vScale, true) : null;
							Record.SetValue(fli, at.o, v2);
						}
						else
						{
							// A staged null or DBNull reaches SetValue as DBNull, which ends in
							// ReflectUti.SetNull.
							Record.SetValue(fli, at.o, DBNull.Value);
						}
					}
				}
				else if (!IsSimpleType(ReflectUti.FieldType(fli)) &&
						(ReflectUti.HasAttribute<SerializeAttribute>(fli) || ReflectUti.HasAttribute<NameAttribute>(fli)))
				{
					Object v = ReflectUti.GetValue(fli, at.o);
					// s already carries the outer prefix, so deeper levels build names like
					// "A.B.". The filter is cleared for this recursion.
					GetRecord(v, at.vScale, s + ".", null);
				}
			}

			/// <summary>
			/// Writes v into a member. A null value is ignored, an enum target accepts any value
			/// whose text names one of its members, and a value equal to the current one is not
			/// written again.
			/// </summary>
			internal static void SetValue(MemberInfo fli, Object o, object v)
			{
				if (v == null)
					return;

				Type dt = ReflectUti.FieldType(fli);
				if (dt.IsEnum)
					if (v.GetType() != dt)
					{
						// A name that EnumFromName cannot resolve leaves the member unchanged.
						v = ReflectUti.EnumFromName(dt, v.ToString(), false, false);
						if (v == null)
							return;
					}

				if (v.Equals(ReflectUti.GetValue(fli, o)))
					return;

				if (v == DBNull.Value || v == null)
					ReflectUti.SetNull(fli, o);
				else
					ReflectUti.SetValue(fli, o, v);
			}
		}

        //--------------------------------------------------------------------------------------------
        //  function area
        //--------------------------------------------------------------------------------------------
        public bool HasField(string fieldName)
		{
			// Returns false until MakeSchema has built the schema.
			if (dtSchema != null)
				return (dtSchema.Columns.Contains(fieldName));
			else
				return (false);
		}

		/// <summary>
		/// Subclasses build vField here. Callers enumerate vField right after calling it, so it
		/// must be set when this returns.
		/// </summary>
		protected abstract void MakeFields(object o = null);

		//--------------------------------------------------------------------------------------------
		//  function area
		//--------------------------------------------------------------------------------------------
		public bool forceEnglish = true;
		/// <summary>
		/// Passed to every ReflectUti.Name lookup. Populate(RecordInterface) sets it to false, and
		/// it stays false for all later calls.
		/// </summary>
		public bool preferSerialize = true;

		//--------------------------------------------------------------------------------------------
		//  constructors
		//--------------------------------------------------------------------------------------------
		public DataInterfaceBase(string tableName, DbConnection connection) : this(tableName, null, default(T), connection) { }
		public DataInterfaceBase(string tableName, string sql, DbConnection connection) : this(tableName, sql, default(T), connection) { }

		/// <summary>
		/// An empty sql reads the whole table. A sql string without "SELECT " names a view or table
		/// that replaces tableName, while internalName keeps the first name. Any other sql string
		/// is used as the query.
		/// </summary>
		protected DataInterfaceBase(string tableName, string sql, T parent, DbConnection connection)
		{
			this.parent = parent;
			mInternalName = tableName;
			mTableName = tableName;
			cnn = connection;

			if (StringUti.IsNull(sql))
				mCurrentSql = "SELECT *" + " FROM " + SqlUti.SurroundField(tableName, connection);
			else
				if (!sql.Contains("SELECT "))
				{
					mTableName = sql;
					mCurrentSql = "SELECT *" + " FROM " + SqlUti.SurroundField(sql, connection);
				}
				else
					mCurrentSql = sql;
		}

		/// <summary>
		/// Reflection-only form: cnn stays null, so MakeSchema builds the columns from objectType.
		/// </summary>
		protected DataInterfaceBase(string tableName, T parent, Type objectType)
		{
			this.parent = parent;
			mInternalName = tableName;
			mTableName = tableName;
			mCurrentSql = null;

			this.objectType = objectType;
		}

		//--------------------------------------------------------------------------------------------
		//  dispose
		//--------------------------------------------------------------------------------------------
		public virtual void Dispose()
		{
			// Only clears references; the connection is neither closed nor disposed here.
			dtSchema = null;
			vField = null;
			cnn = null;
			parent = null;
		}

		//--------------------------------------------------------------------------------------------
		//  attribute area
		//--------------------------------------------------------------------------------------------
		string mInternalName;
		/// <summary>
		/// Keeps the name given to the constructor even when a sql argument replaced tableName.
		/// </summary>
		public string internalName
		{
			get
			{
				return (mInternalName);
			}
			set
			{
				mInternalName = value;
			}
		}

		string mTableName;
		/// <summary>
		/// This name is used in every SQL statement and in BeforePopulateArg.
		/// </summary>
		public string tableName
		{
			get
			{
				return (mTableName);
			}
			set
			{
				mTableName = value;
			}
		}

		/// <summary>
		/// The query whose shape gives the schema; it is null for objectType-based instances.
		/// </summary>
		string mCurrentSql;

		protected T parent;
		/// <summary>
		/// Built once by MakeSchema, either from the database or from reflection.
		/// </summary>
		protected DataTable dtSchema;
		protected Dictionary<string, FieldInfo> vField;

		private DbConnection cnn;
		/// <summary>
		/// Used when MakeSchema or Populate receives no object.
		/// </summary>
		private Type objectType;

		//--------------------------------------------------------------------------------------------
		//  control area (can override)
		//--------------------------------------------------------------------------------------------
		protected virtual void OnAutoEnable(T control, bool enable, IRDataField df)
		{
		}

		/// <summary>
		/// ClearFields calls this for controls that do not implement IRDataField.
		/// </summary>
		protected virtual void ClearField(T control)
		{
		}

		/// <summary>
		/// Save reads this for controls that do not implement IRDataField; returning null stages
		/// nothing for that control.
		/// </summary>
		protected virtual Object GetValue(T control)
		{
			return (null);
		}

		protected virtual void SetValue(T control, Object value)
		{
		}

		//--------------------------------------------------------------------------------------------
		//  other function area
		//--------------------------------------------------------------------------------------------
		public void Init()
		{
			MakeFields();
		}

		/// <summary>
		/// Only controls that implement IRWDataField are changed; all others are left as they are.
		/// </summary>
		public void Enable(bool Enable)
		{
			MakeFields();
			foreach (KeyValuePair<string, FieldInfo> kv in vField)
				foreach (T o in kv.Value.vEdits)
				{
					var o2 = o as IRWDataField;
					if (o2 != null)
						o2.Enabled = Enable;
				}
		}

		/// <summary>
		/// The predicate decides the Enabled state of each IRWDataField control on its own.
		/// </summary>
		public void Enable(Func<IRWDataField, bool> func)
		{
			MakeFields();
			foreach (KeyValuePair<string, FieldInfo> kv in vField)
				foreach (T o in kv.Value.vEdits)
				{
					var o2 = o as IRWDataField;
					if (o2 != null)
						o2.Enabled = func(o2);
				}
		}

		//--------------------------------------------------------------------------------------------
		//  make MakeSchema
		//--------------------------------------------------------------------------------------------
		protected void MakeSchema(object o = null)
		{
			// The schema is built once, so a later call with a different object keeps the first
			// schema.
			if (dtSchema != null)
				return;

			if (o == null && objectType == null)
			{
				// Without a connection or type, dtSchema stays null and HasField returns false.
				if (cnn == null)
					return;

				dtSchema = SqlUti.GetTableSchema(tableName, mCurrentSql, cnn);
			}
			else
			{
				dtSchema = new DataTable();

				// The runtime type of o is preferred, so members of a derived type also become
				// columns.
				MakeSchemaClass(o, (o != null) ? o.GetType() : objectType, null);
			}
		}

		//--------------------------------------------------------------------------------------------
		//  MakeSchemaClass
		//--------------------------------------------------------------------------------------------
		protected void MakeSchemaClass(object o, Type objectType, string prefix)
		{
			// Adds a column for each simple member of the type. Nested members marked with Name,
			// Serialize or Visible are walked with the member's name plus a dot as prefix.
			foreach (MemberInfo fli in ReflectUti.EnumFields(objectType))
			{
				if (prefix != null && 
					!ReflectUti.HasAttribute<SerializeAttribute>(fli) && 
					!ReflectUti.HasAttribute<VisibleAttribute>(fli) && 
					!ReflectUti.HasAttribute<NameAttribute>(fli))
					continue;

				// Members marked Visible(false) get no column.
				if (ReflectUti.HasAttribute<VisibleAttribute>(fli) && 
					!ReflectUti.Attribute<VisibleAttribute>(fli).visible)
					continue;

				if (ReflectUti.HasAttribute<SerializableAttribute>(fli) && 
					!ReflectUti.Attribute<SerializeAttribute>(fli).visible)
					continue;

				string s = ReflectUti.Name(fli, prefix, false, preferSerialize);

				if (StringUti.IsNull(s))
					continue;

				if (!ReflectUti.HasAttribute<NoSerializeAttribute>(fli) &&
						IsSimpleType(ReflectUti.FieldType(fli)))
				{
					// When names collide, the first member seen keeps the column.
					if (dtSchema.Columns.Contains(s))
						continue;

					if (!ReflectUti.HasAttribute<NameAttribute>(fli) && ReflectUti.HasAttribute<VisibleAttribute>(fli) &&
							!ReflectUti.Attribute<VisibleAttribute>(fli).visible)
						continue;

					DataColumn dc = new DataColumn();

					dc.ColumnName = s;
					// The column is typed by the member's declared type, which Save later uses to
					// convert control values.
					dc.DataType = ReflectUti.FieldType(fli);

					dtSchema.Columns.Add(dc);
				}
				else if (!IsSimpleType(ReflectUti.FieldType(fli)))
				{
					if (ReflectUti.HasAttribute<NameAttribute>(fli) || ReflectUti.HasAttribute<SerializeAttribute>(fli) ||
												ReflectUti.HasAttribute<VisibleAttribute>(fli))
					{
						Object v = (o != null) ? ReflectUti.GetValue(fli, o) : null;
						// The runtime type of the value is used when one exists, otherwise the
						// declared type.
						var ot2 = v != null ? v.GetType() : ReflectUti.FieldType(fli);
						MakeSchemaClass(v, ot2, s + ".");
					}
				}
			}
		}

		/// <summary>
		/// Besides the listed types and enums, any other primitive such as byte, short or char
		/// counts as simple. Nullable types like int? are not primitive and are not listed, so they
		/// are treated as nested objects.
		/// </summary>
		internal static bool IsSimpleType(Type dt)
		{
			return (
				dt == typeof(string) ||
				dt == typeof(bool) ||
				dt == typeof(int) ||
				dt == typeof(long) ||
				dt == typeof(decimal) ||
				dt == typeof(double) ||
				dt == typeof(float) ||
				dt == typeof(DateTime) ||
				dt == typeof(TimeSpan) ||
				dt == typeof(Angle) ||
				dt == typeof(Color) || 
				dt.IsEnum ||
				(dt.IsPrimitive && (!dt.IsGenericType || dt.GetGenericTypeDefinition() != typeof(Nullable<>))));
		}

		//--------------------------------------------------------------------------------------------
		//  Populate
		//--------------------------------------------------------------------------------------------
		void AddField(string sField, object oValue, ref string sLine, ref string sBuffer)
		{
			// Each call prefixes a comma to both lists; Insert strips or keeps that first comma.
			// AddParameter passes a parameter name here, so sBuffer collects placeholders rather
			// than values.
			sLine = sLine + ",";
			sBuffer = sBuffer + ",";

			sLine = sLine + SqlUti.SurroundField(sField, cnn);

			// NOTA: null e' un valore .net che se castato non riproduce null bensi String.Empty, quindi:
			object v = (oValue != null && oValue != DBNull.Value) ? oValue : Defs.NullValue;
			sBuffer = sBuffer + ((v != null) ? v.ToString() : null);
		}

		public void Populate(RecordInterface ri)
		{
			// This setting persists, so name lookups in later calls also ignore the serialize
			// preference.
			preferSerialize = false;
			MakeFields();

			// A positioned record fills the controls; at end of file every control is cleared
			// instead.
			if (!ri.Eof)
			{
				PopulateRecord(ri, vField, null);
				return;
			}

			ClearFields();
		}

		//--------------------------------------------------------------------------------------------
		//  Populate with object
		//--------------------------------------------------------------------------------------------
		void OnBeforePopulate(string name, ref object v, Action<BeforePopulateArg> onBeforePopulate)
		{
			// Lets the caller replace a value before it reaches the controls; nothing happens when
			// no callback is given.
			if (onBeforePopulate == null)
				return;

			BeforePopulateArg arg = new BeforePopulateArg() { tableName = tableName, fieldName = name, value = v };
			onBeforePopulate(arg);

			v = arg.value;
		}

		public void Populate(object o, Dictionary<Object, double> vScale = null, Action<BeforePopulateArg> onBeforePopulate = null)
		{
			// The object's runtime type is used, or objectType when o is null. With a null object
			// the controls keep their values and only OnAutoEnable(false) runs.
			MakeFields(o);

			Type ot = (o != null) ? o.GetType() : objectType;

			PopulateObject(ot, o, vField, vScale, null, onBeforePopulate);
		}

		void PopulateObject(Type ot, object o, Dictionary<string, FieldInfo> vField, Dictionary<Object, double> vScale = null, string prefix = null, Action<BeforePopulateArg> onBeforePopulate = null)
		{
			if (ot == null)
				return;

			foreach (MemberInfo fli in ReflectUti.EnumFields(ot))
			{
				// Nested levels only take members marked with Name, Serialize or Visible, the same
				// rule MakeSchemaClass uses.
				if (prefix != null &&
					!ReflectUti.HasAttribute<NameAttribute>(fli) &&
					!ReflectUti.HasAttribute<SerializeAttribute>(fli) &&
					!ReflectUti.HasAttribute<VisibleAttribute>(fli))
					continue;

				if (ReflectUti.HasAttribute<VisibleAttribute>(fli) &&
					!ReflectUti.Attribute<VisibleAttribute>(fli).visible)
					continue;

				if (ReflectUti.HasAttribute<SerializableAttribute>(fli) &&
					!ReflectUti.Attribute<SerializeAttribute>(fli).visible)
					continue;

				string s = ReflectUti.Name(fli, prefix, false, preferSerialize);

				if (StringUti.IsNull(s))
					continue;

				if (!ReflectUti.HasAttribute<NoSerializeAttribute>(fli) &&
						IsSimpleType(ReflectUti.FieldType(fli)))
				{
					// Members without a bound entry in vField are skipped.
					if ((ReflectUti.HasAttribute<VisibleAttribute>(fli) && !ReflectUti.Attribute<VisibleAttribute>(fli).visible) ||
							!vField.ContainsKey(s))
						continue;

					FieldInfo fnf = vField[s];
					Type ft = ReflectUti.FieldType(fli);
					// True for every simple type except string, enum and Color, so bool, DateTime,
					// TimeSpan and Angle also take the rounding path.
					bool isNumeric = ft != typeof(string) && !ft.IsEnum && ft != typeof(Color);

					foreach (T control in fnf.vEdits)
					{
						IRDataField df = control as IRDataField;
						if (df == null)
							continue;

						SerializeAttribute sa = ReflectUti.Attribute<SerializeAttribute>(fli);

						if (o != null)
						{
							try
							{
								// Paired with ResumeChangedEvent in the finally block, so the pair
								// stays balanced even when a step throws.
								ICanSuspendChangeEvent sce = df as ICanSuspendChangeEvent;
								if (sce != null)
									sce.SuspendChangedEvent();

								object v = ReflectUti.GetValue(fli, o);
								OnBeforePopulate(s, ref v, onBeforePopulate);

								IHasDefault hd = control as IHasDefault;
								// The default comes from a sibling member. Its name loses the
								// current prefix because FindField searches the nested type ot;
								// for example "Size.Def" with prefix "Size." looks up "Def".
								if (hd != null && !StringUti.IsNull(hd.FieldNameDefaultValue))
								{
									string defaultName = hd.FieldNameDefaultValue;
									if (!StringUti.IsNull(prefix) && defaultName.StartsWith(prefix))
										defaultName = defaultName.Substring(prefix.Length);

									MemberInfo fliDefault = ReflectUti.FindField(ot, defaultName,
										BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.FlattenHierarchy);
									if (fliDefault != null)
									{
										object dv = ReflectUti.GetValue(fliDefault, o);
										if (dv != null)
											hd.defaultFieldValue = dv;
									}
								}

								// A value that ReflectUti.IsNull reports as null sets the control
								// to null.
								if (!ReflectUti.IsNull(v))
								{
									// Scaled with the last argument false; Save and GetRecordField
									// pass true on the way back.
									object w = MathUti.ScaleValue(v, ReflectUti.Attribute<ScaleAttribute>(fli), vScale, false);
									if (isNumeric)
									{
										// Rounds to SerializeAttribute.decimals, with the decimal
										// count scaled the same way as the value.
										if (sa != null && !ReflectUti.IsNull(sa.decimals))
											w = MathUti.Round(SqlUti.GetValueAsReal(w),
												MathUti.ScaleDecimals(sa.decimals.Value, ReflectUti.Attribute<ScaleAttribute>(fli), vScale, false));

										INumericField nf = df as INumericField;
										if (nf != null)
										{
											string unit = nf.unit;
											int decimalsCount = nf.decimalsCount;
											// A control with a unit recomputes from the raw value
											// v, replacing the earlier w, and rounds to its
											// decimalsCount after scaling.
											if (unit != null)
												w = MathUti.Round((double)MathUti.ScaleValue(SqlUti.GetValueAsReal(v), unit, vScale, false),
													MathUti.ScaleDecimals(decimalsCount, unit, vScale, false));
											else if (!Defs.IsNull(decimalsCount))
												w = MathUti.Round(SqlUti.GetValueAsDecimal(w), decimalsCount);
										}
									}
									df.DataValue = w;
								}
								else
									df.DataValue = null;

								IHasModified hm = control as IHasModified;
								// The modified flag is cleared so that Save without forceSave
								// skips the control until the user changes it.
								if (hm != null)
									hm.modified = false;
							}
							finally
							{
								if (df is ICanSuspendChangeEvent)
									((ICanSuspendChangeEvent)df).ResumeChangedEvent();
							}
							// Called with true when an object supplied the value, and with false
							// when there is no object.
							OnAutoEnable(control, true, df);
						}
						else
							OnAutoEnable(control, false, df);
					}
				}
				else if (!IsSimpleType(ReflectUti.FieldType(fli)))
				{
					if (ReflectUti.HasAttribute<SerializeAttribute>(fli) || ReflectUti.HasAttribute<NameAttribute>(fli))
					{
						Object v = (o != null) ? ReflectUti.GetValue(fli, o) : null;
						var ot2 = v != null ? v.GetType() : ReflectUti.FieldType(fli);
						// The callback is not passed on, so onBeforePopulate sees only top-level
						// members.
						PopulateObject(ot2, v, vField, vScale, s + ".", null);
					}
				}
			}
		}

		//--------------------------------------------------------------------------------------------
		//  Populate with record
		//--------------------------------------------------------------------------------------------
		public void Populate(RecordInterface ri, object o)
		{
			// Copies same-named record fields straight into the object's members, with no scaling
			// and no walk into nested members.
			if (o == null)
				return;

			foreach (MemberInfo fli in ReflectUti.EnumFields(o.GetType()))
			{
				string s = ReflectUti.Name(fli, null, false, preferSerialize);

				if (StringUti.IsNull(s))
					continue;

				if (!ri.FieldExists(s))
					continue;

				var v = ri.GetField(s);
				// Null or DBNull fields are skipped, so those members keep their current values.
				if (v == null || v == DBNull.Value)
					continue;

				ReflectUti.SetValue(fli, o, v);

			}
		}

		void PopulateRecord(RecordInterface ri, Dictionary<string, FieldInfo> vField, Action<BeforePopulateArg> onBeforePopulate = null)
		{
			if (vField == null)
				return;

			// Every bound field is read, and nulls are passed to the controls as well; controls
			// that are not IRDataField are left untouched.
			foreach (KeyValuePair<string, FieldInfo> kv in vField)
			{
				object v = ri.GetField(kv.Key);
				OnBeforePopulate(kv.Key, ref v, onBeforePopulate);

				foreach (T o in kv.Value.vEdits)
					if (o is IRDataField)
						((IRDataField)o).DataValue = v;
			}
		}

		//--------------------------------------------------------------------------------------------
		//  fill up the database from the controls
		//--------------------------------------------------------------------------------------------
		public void ClearFields()
		{
			MakeFields();

			// IRDataField controls are set to null; other controls go through the ClearField hook.
			foreach (KeyValuePair<string, FieldInfo> kv in vField)
				foreach (T o in kv.Value.vEdits)
					if (o is IRDataField)
					{
						((IRDataField)o).DataValue = null;
					}
					else
					{
						ClearField(o);
					}
		}

		public void Update(int Id, Dictionary<Object, double> vScale = null)
		{
			MakeFields();
			Update(Id, vField, vScale);
		}

		public int Insert(Dictionary<Object, double> vScale = null)
		{
			MakeFields();
			return (Insert(vField, vScale));
		}

		public void Save(Record r, Dictionary<Object, double> vScale = null, bool forceSave = false)
		{
			MakeFields();
			// With a connection, forceSave is always true, so modified flags only matter when
			// there is no connection.
			Save(r, vField, vScale, (cnn != null) ? true : forceSave);
		}

		/// <summary>
		/// Stages each control's value into the record, converted to its column's DataType.
		/// Controls that implement IRDataField but not IRWDataField stage nothing.
		/// </summary>
		void Save(Record o, Dictionary<string, FieldInfo> vField, Dictionary<Object, double> vScale, bool forceSave = false)
		{
			if (vField == null)
				return;

			foreach (FieldInfo fnf in vField.Values)
				foreach (T o2 in fnf.vEdits)
					if (o2 is IRDataField)
					{
						var rwdf = o2 as IRWDataField;
						if (rwdf != null)
						{
							// Controls that report mustIgnore are never saved.
							if (rwdf is IRWIgnorable && ((IRWIgnorable)rwdf).mustIgnore)
								continue;

							// Unchanged controls are skipped unless forceSave is set.
							if (!forceSave && o2 is IHasModified && !((IHasModified)o2).modified)
								continue;

							// Unit scaling applies only when a vScale table is given and the
							// control has a non-empty unit.
							INumericField nfUnit = (vScale != null) ? rwdf as INumericField : null;
							if (nfUnit != null)
								if (StringUti.IsNull(nfUnit.unit))
									nfUnit = null;

							if (rwdf.DataValue != null && rwdf.DataValue != DBNull.Value)
							{
								if (fnf.Field.DataType == typeof(string))
									o.Set(fnf.Field.ColumnName, rwdf.DataValue.ToString());
								else if (fnf.Field.DataType == typeof(bool))
									o.Set(fnf.Field.ColumnName, SqlUti.GetValueAsBool(rwdf.DataValue));
								else if (fnf.Field.DataType == typeof(int))
								{
									// Empty text in an int or long column is staged as DBNull
									// instead of being converted.
									if (StringUti.IsNull(rwdf.DataValue.ToString()))
										o.Set(fnf.Field.ColumnName, DBNull.Value);
									else
										o.Set(fnf.Field.ColumnName, SqlUti.GetValueAsInt(rwdf.DataValue));
								}
								else if (fnf.Field.DataType == typeof(long))
								{
									if (StringUti.IsNull(rwdf.DataValue.ToString()))
										o.Set(fnf.Field.ColumnName, DBNull.Value);
									else
										o.Set(fnf.Field.ColumnName, SqlUti.GetValueAsLong(rwdf.DataValue));
								}
								else if (fnf.Field.DataType == typeof(decimal))
									o.Set(fnf.Field.ColumnName,
										(nfUnit == null) ? SqlUti.GetValueAsDecimal(rwdf.DataValue) :
										MathUti.Round((decimal)MathUti.ScaleValue(SqlUti.GetValueAsReal(rwdf.DataValue), nfUnit.unit, vScale, true), nfUnit.decimalsCount));
								else if (fnf.Field.DataType == typeof(double))
									o.Set(fnf.Field.ColumnName,
										(nfUnit == null) ? SqlUti.GetValueAsReal(rwdf.DataValue) :
										MathUti.Round((double)MathUti.ScaleValue(SqlUti.GetValueAsReal(rwdf.DataValue), nfUnit.unit, vScale, true), nfUnit.decimalsCount));
								else if (fnf.Field.DataType == typeof(float))
									o.Set(fnf.Field.ColumnName,
										(nfUnit == null) ? (float)SqlUti.GetValueAsReal(rwdf.DataValue) :
										(float)MathUti.Round((double)MathUti.ScaleValue(SqlUti.GetValueAsReal(rwdf.DataValue), nfUnit.unit, vScale, true), nfUnit.decimalsCount));
								else if (fnf.Field.DataType == typeof(DateTime))
									o.Set(fnf.Field.ColumnName, SqlUti.GetValueAsDateTime(rwdf.DataValue));
								else if (fnf.Field.DataType == typeof(TimeSpan))
									o.Set(fnf.Field.ColumnName, TimeSpan.FromTicks(SqlUti.GetValueAsDateTime(rwdf.DataValue).Ticks));
								else if (fnf.Field.DataType == typeof(Angle))
								{
									// An Angle value is stored as its degrees, or NaN when the
									// angle is null; any other value is read as degrees and
									// wrapped in a new Angle.
									if (rwdf.DataValue is Angle || rwdf.DataValue == null)
										o.Set(fnf.Field.ColumnName, (rwdf.DataValue is Angle && !((Angle)rwdf.DataValue).IsNull()) ?
											((nfUnit != null) ? MathUti.ScaleValue(((Angle)rwdf.DataValue).deg, nfUnit.unit, vScale, true) : ((Angle)rwdf.DataValue).deg) :
											double.NaN);
									else
										o.Set(fnf.Field.ColumnName, new Angle((nfUnit == null) ? SqlUti.GetValueAsReal(rwdf.DataValue) :
																				(double)MathUti.ScaleValue(SqlUti.GetValueAsReal(rwdf.DataValue), nfUnit.unit, vScale, true), Angle.Deg));
								}
								else if (fnf.Field.DataType == typeof(Color))
									o.Set(fnf.Field.ColumnName, SqlUti.GetValueAsColor(rwdf.DataValue));
								else if (fnf.Field.DataType.IsEnum)
								{
									// If the enum conversion throws, the error is swallowed and
									// the column is not staged.
									try
									{
										o.Set(fnf.Field.ColumnName, ReflectUti.EnumFromName(fnf.Field.DataType, (rwdf.DataValue is string) ? rwdf.DataValue.ToString() : ReflectUti.ToName((Enum)rwdf.DataValue, true), false, false));
									}
									catch
									{
									}
								}
							}
							else
								o.Set(fnf.Field.ColumnName, DBNull.Value);
						}
					}
					else
					{
						// Only string, int, decimal, double and float columns are staged from this
						// hook; other column types are skipped.
						Object oV = GetValue(o2);

						if (oV != null)
							if (fnf.Field.DataType == typeof(string))
								o.Set(fnf.Field.ColumnName, oV);
							else if (fnf.Field.DataType == typeof(int))
								o.Set(fnf.Field.ColumnName, SqlUti.GetValueAsInt(oV));
							else if (fnf.Field.DataType == typeof(decimal))
								o.Set(fnf.Field.ColumnName, SqlUti.GetValueAsDecimal(oV));
							else if (fnf.Field.DataType == typeof(double))
								o.Set(fnf.Field.ColumnName, SqlUti.GetValueAsReal(oV));
							else if (fnf.Field.DataType == typeof(float))
								o.Set(fnf.Field.ColumnName, (float)SqlUti.GetValueAsReal(oV));
					}
		}

		//--------------------------------------------------------------------------------------------
		//  Update
		//--------------------------------------------------------------------------------------------
		void Update(int Id, Dictionary<string, FieldInfo> vField, Dictionary<Object, double> vScale, bool forceSave = false)
		{
			// GetRecord already stages every control once, with forceSave true when a connection
			// exists. This second pass overwrites the values of modified controls.
			Record r = GetRecord((Object)null, vScale, false);
			try
			{
				Save(r, vField, vScale, forceSave);
				r.Update(Id);
			}
			finally
			{
				if (r != null)
					r.Dispose();
			}
		}

		//--------------------------------------------------------------------------------------------
		//  Insert
		//--------------------------------------------------------------------------------------------
		int Insert(Dictionary<string, FieldInfo> vField, Dictionary<Object, double> vScale, bool forceSave = false)
		{
			Record r = GetRecord((Object)null, vScale, false);
			try
			{
				Save(r, vField, vScale, forceSave);
				// The new row's identity is returned, and the record is disposed in the finally
				// block either way.
				return (r.Insert());
			}
			finally
			{
				if (r != null)
					r.Dispose();
			}
		}

		//--------------------------------------------------------------------------------------------
		//  delete with id
		//--------------------------------------------------------------------------------------------
		public void DeleteRow(int Id)
		{
			// Deletes by a column literally named Id, not by the schema's identity field.
			SqlUti.ExecuteCommand("DELETE FROM " + SqlUti.SurroundField(tableName, cnn) + " WHERE Id=" + Id.ToString(), cnn);
		}

		//--------------------------------------------------------------------------------------------
		//  get record
		//--------------------------------------------------------------------------------------------
		public Record GetRecord(Object o = null, bool forceSave = false)
		{
			return (GetRecord(o, null, forceSave));
		}

		public Record GetRecord(Dictionary<Object, double> vScale, bool forceSave = false)
		{
			return (GetRecord(null, vScale, forceSave));
		}

		public Record GetRecord(Object o, Dictionary<Object, double> vScale, bool forceSave = false)
		{
			// The schema is built before the Record, because the Record's constructor and members
			// read dtSchema.
			MakeSchema(o);
			Record r = new Record(this);
			Save(r, vScale, forceSave);
			return (r);
		}

		//--------------------------------------------------------------------------------------------
		//  Save
		//--------------------------------------------------------------------------------------------
		void AddParameter(DbCommand cmd, string sField, object oValue, ref string sLine, ref string sBuffer)
		{
			// A null value adds nothing, so that column is left out of the INSERT.
			if (oValue == null)
				return;

			DataColumn dc = dtSchema.Columns[sField];

			SqlUti.AddParameter(cmd, dc, oValue);

			AddField(sField, SqlUti.ParameterName(dc.ColumnName, cnn), ref sLine, ref sBuffer);
		}
	}
}
