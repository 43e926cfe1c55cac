/*
 * Runs SQL over a DbConnection and maps results and objects to and from tables. It executes
 * batches split on GO lines, reads scalars and coerces them to typed values, builds quoted
 * literals and paging queries, reads table schemas, and turns objects and dictionaries into
 * parameterised INSERT and UPDATE commands. Provider-specific work goes through a SqlHelper looked
 * up in helpers by the connection's runtime type. Adapters, parameters, quoting, date literals and
 * table lists all use it, and a SQL Server helper is registered up front. Schemas, column lengths
 * and decimal precision are cached in static dictionaries, so later inserts and updates reuse
 * them. Commands built here take the transaction Transaction.GetTransaction returns for their
 * connection.
 */
using System;
using System.Collections;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Data.SqlClient;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Reflection;
using System.Text;
using BelleLio;

namespace TeltaZo
{
	public static partial class SqlUti
	{
		/// <summary>
		/// Map from CLR type to SqlDbType, built on the first ConvertToDbType call and reused
		/// afterwards.
		/// </summary>
		static Hashtable sqlDbTypes;
		/// <summary>
		/// Map from CLR type to DbType, built on the first ToDbType call; unlike sqlDbTypes it maps
		/// string to AnsiString rather than NVarChar.
		/// </summary>
		static Hashtable dbTypes;
		/// <summary>
		/// Timeout in seconds used by the private ExecuteCommand when the timeout it receives is
		/// one Defs.IsNull treats as null.
		/// </summary>
		const int CommandTimeout = 45;
		/// <summary>
		/// Table schemas keyed by database name, a dot and the select text. An entry may hold null
		/// when ReadTableSchema failed, and GetTableSchema then reads the schema again on the next
		/// call.
		/// </summary>
		static Dictionary<string, DataTable> schemaCache = new Dictionary<string, DataTable>();
		/// <summary>
		/// General object store behind HasCache, GetCache and SetCache. SetColumns keeps per-table
		/// string length maps here and DataTableSchema keeps schemas, each under its own key
		/// prefix.
		/// </summary>
		static Dictionary<string, object> cache = new Dictionary<string, object>();
		/// <summary>
		/// Provider strategies keyed by the exact runtime type of the connection. Every lookup uses
		/// connection.GetType(), so a connection type with no entry gets no adapter, quoting or
		/// parameters from this map.
		/// </summary>
		static Dictionary<Type, SqlHelper> helpers = new Dictionary<Type, SqlHelper>() {
			{ typeof(SqlConnection), new SqlServerHelper() },
		};
		/// <summary>
		/// Size, Precision and Scale per "table.column", filled by CreateSqlParameter for decimal
		/// columns without a MaxLength so the INFORMATION_SCHEMA lookup runs once per column.
		/// </summary>
		static Dictionary<string, SqlParameter> parameterCache = new Dictionary<string, SqlParameter>();
		/// <summary>
		/// Connections created through NewConnection, with their creation time and the stack that
		/// created them. Each entry is removed when its connection raises Disposed, and
		/// ReportConnections reads the rest.
		/// </summary>
		static ConcurrentDictionary<DbConnection, MemoryOptions> openConnections = new ConcurrentDictionary<DbConnection, MemoryOptions>();
		/// <summary>
		/// Local time of the last connection report, used to throttle ReportConnections to at most
		/// one report per minute.
		/// </summary>
		static DateTime lastConnectionReport = DateTime.Now;

		/// <summary>
		/// Payload of OnGetDataAdapter: the handler reads Connection and Command and stores the
		/// adapter it builds in DataAdapter, which DataAdapterFromConnection then returns.
		/// </summary>
		public class GetDataAdapterArgs
		{
			public DbConnection Connection;
			public string Command;
			public DbDataAdapter DataAdapter;
		}

		public delegate void GetDataAdapterEvent(object sender, GetDataAdapterArgs e);	// Definisco il delegato

		/// <summary>
		/// Adds or replaces the helper for helper.type, so calling it with a SqlConnection helper
		/// overrides the built-in SQL Server one.
		/// </summary>
		public static void AddHelper(SqlHelper helper)
		{
			helpers[helper.type] = helper;
		}

		/// <summary>
		/// Fallback for DataAdapterFromConnection when no helper matches or the helper returns
		/// null. It is raised with a null sender, and all subscribers share one args object, so the
		/// last handler to set DataAdapter decides the result.
		/// </summary>
		public static event GetDataAdapterEvent OnGetDataAdapter;

		/// <summary>
		/// Prepares DataTable columns for editing: it gives non-nullable (or bool) columns a
		/// type-based DefaultValue and copies SQL Server string lengths into MaxLength. Lengths
		/// come from one INFORMATION_SCHEMA query per table, cached under a key that also lists the
		/// string column names.
		/// </summary>
		public static void SetColumns(string TableName, DataColumnCollection Columns, DbConnection Connection)
		{
			// Cache key example: table Orders with non-nullable string columns Code and Name gives
			// "Info.<Columns>.Orders|Code|Name", so a different column set gets its own entry.
			string s = "Info.<Columns>." + TableName;
			foreach (DataColumn Column in Columns)
			{
				// StartsWith is case-sensitive and matches any name beginning with "Id", such as
				// IdCustomer, so all those columns are left out of the key, the query and the
				// defaults.
				if (Column.ColumnName.StartsWith("Id")) continue;
				if (!Column.AllowDBNull || Column.DataType == typeof(bool))
				{
					if (Column.DataType == typeof(string))
						s += "|" + Column.ColumnName;
				}
			}
			// Cerco i campi di tipo stringa con lunghezza fissata //
			Dictionary<string, int> lengths;
			// On a cache hit the per-column query is skipped entirely; the cached map may be empty
			// when the table had no qualifying string columns.
			if (HasCache(s))
				lengths = GetCache<Dictionary<string, int>>(s);
			else
			{
				lengths = new Dictionary<string, int>();
				string Sql = "";
				foreach (DataColumn Column in Columns)
				{
					if (Column.ColumnName.StartsWith("Id")) continue;
					if (!Column.AllowDBNull || Column.DataType == typeof(bool))
					{
						if (Column.DataType == typeof(string))
						{
							// Builds one SELECT with a scalar subquery per column, e.g. "select
							// (select CHARACTER_MAXIMUM_LENGTH ... COLUMN_NAME='Code') as [Code],
							// (...) as [Name]", so a single row comes back with one field per
							// column name.
							Sql += (Sql.Length == 0 ? "select " : ", ");
							Sql += "(select CHARACTER_MAXIMUM_LENGTH from INFORMATION_SCHEMA.COLUMNS where TABLE_NAME=" + TableName.ToTrueSql() + " and COLUMN_NAME=" + Column.ColumnName.ToTrueSql() + ") as [" + Column.ColumnName + "]";
						}
					}
				}
				if (Sql.Length > 0)
				{
					// The single result row is read by position; each field name is the column
					// alias, so lengths maps column name to its declared character length.
					using (RecordInterface ri = new RecordInterface(Sql, Connection))
						for (int i = 0; i < ri.FieldCount; i++)
							lengths[ri.GetFieldName(i)] = ri.GetInt(i);
				}
				// The map is cached even when it is empty, so tables with no qualifying columns
				// are not queried again.
				lengths = SetCache<Dictionary<string, int> >(s, lengths);
			}
			// Trimmo la lunghezza delle stringhe //
			for (int i = Columns.Count - 1; i >= 0; i--)
			{
				// Walks the columns from last to first; each column gets its default and length in
				// place, without adding or removing columns.
				DataColumn Column = Columns[i];

				if (!Column.ColumnName.StartsWith("Id"))
				{
					if (!Column.AllowDBNull || Column.DataType == typeof(bool))
					{
						if (!Column.ReadOnly)
						{
							// Read-only columns keep their defaults. Non-nullable columns of any
							// type not listed here, for example Guid or double, make this method
							// throw.
							if (Column.DataType == typeof(bool))
								Column.DefaultValue = 0;
							else if (Column.DataType == typeof(int))
								Column.DefaultValue = 0;
							else if (Column.DataType == typeof(decimal))
								Column.DefaultValue = 0;
							else if (Column.DataType == typeof(string))
								Column.DefaultValue = "";
							else if (Column.DataType == typeof(DateTime))
								Column.DefaultValue = DateTime.Now;
							else if (Column.DataType == typeof(byte))
								Column.DefaultValue = 0;
							else throw new Exception("Unknow DataType " + Column.DataType.Name);
						}
					}
				}

				if (Column.DataType == typeof(string))
				{
					// Only the columns queried above have lengths, so nullable string columns keep
					// their existing MaxLength. A length of 0 or less, or a missing entry, leaves
					// MaxLength unchanged.
					int length = lengths.ContainsKey(Column.ColumnName) ? lengths[Column.ColumnName] : 0;
					if (length > 0)
						Column.MaxLength = length;
				}
			}
		}

		/// <summary>
		/// Finds the single base table behind a query by reading only schema metadata (SchemaOnly
		/// with KeyInfo), so no rows are fetched. It returns null as soon as a column has no base
		/// table, two columns come from different tables, or IsView reports the table as a view.
		/// Example: a join of Orders and Customers returns null. A result with no columns also
		/// returns null.
		/// </summary>
		public static string SqlTable(string Sql, DbConnection Connection)
		{
			using (DbCommand cmd = Connection.CreateCommand())
			{
				cmd.CommandText = Sql;
				cmd.Transaction = Transaction.GetTransaction(Connection);
				using (DbDataReader dr = cmd.ExecuteReader(CommandBehavior.SchemaOnly | CommandBehavior.KeyInfo))
				using (DataTable schemaTable = dr.GetSchemaTable())
				{
					string tOut = null;
					foreach (DataRow dr1 in schemaTable.Rows)
					{
						if (dr1.IsNull("BaseTableName")) return null;
						string s = dr1["BaseTableName"].ToString();
						if (s == string.Empty) return null;
						if (tOut != null && s != tOut) return null;
						if (IsView(s, Connection)) return null;
						tOut = s;
					}
					dr.Close();
					return tOut;
				}
			}
		}

		/// <summary>
		/// A query counts as read-only when SqlTable cannot name one updatable base table for it.
		/// </summary>
		public static bool SqlIsReadOnly(string Sql, DbConnection Connection)
		{
			return SqlTable(Sql, Connection) == null;
		}

		/// <summary>
		/// Schema of an arbitrary query, cached under "DataTableSchema." plus the SQL text. The
		/// connection is not part of the key, so the same text against different databases shares
		/// one entry.
		/// </summary>
		public static DataTable DataTableSchema(string Sql, DbConnection Connection)
		{
			string k = "DataTableSchema." + Sql;
			DataTable dtOut;
			if (HasCache(k))
				dtOut = GetCache<DataTable>(k);
			else
			{
				DataTable dt = new DataTable();
				using (DbDataAdapter da = DataAdapterFromConnection(Sql, Connection))
				{
					da.SelectCommand.Transaction = Transaction.GetTransaction(Connection);
					// SchemaType.Source keeps the source column names and key and constraint
					// information instead of applying the adapter's table mappings.
					DataTable dt1 = da.FillSchema(dt, SchemaType.Source);
					dtOut = SetCache<DataTable>(k, dt);
				}
			}
			return dtOut;
		}

		/// <summary>
		/// Picks the adapter from the helper registered for the connection's exact type, then falls
		/// back to OnGetDataAdapter, and returns null when neither supplies one.
		/// </summary>
		public static DbDataAdapter DataAdapterFromConnection(string command, DbConnection connection)
		{
			var type = connection.GetType();
			if(helpers.ContainsKey(type))
			{
				var dataAdapter = helpers[type].GetAdapter(command, connection);
				if (dataAdapter != null)
					return dataAdapter;
			}

			if (OnGetDataAdapter != null)
			{
				var args = new GetDataAdapterArgs();
				args.Connection = connection;
				args.Command = command;

				OnGetDataAdapter(null, args);
				return args.DataAdapter;
			}

			return null;
		}

		/// <summary>
		/// Deletes by the table's identity column as IdentityField reports it, e.g. "Delete
		/// [Orders] Where Id = 5"; the schema read goes through the GetTableSchema cache.
		/// </summary>
		public static void Delete(this DbConnection connection, string tableName, int id)
		{
			var table = GetTableSchema(tableName, connection);
			ExecuteCommand("Delete " + Enclose(connection, tableName) + " Where " + IdentityField(table) + " = " + id, connection);
		}

		public static void Delete(this DbConnection connection, string tableName, string where)
		{
			// The where text is appended as given; when where.IsNull() is true the command has no
			// Where clause and affects every row of the table.
			ExecuteCommand("Delete " + Enclose(connection, tableName) + (!where.IsNull() ? " Where " + where : ""), connection);
		}

		public static void ExecuteCommand(this DbConnection connection, string command, TimeSpan timeout)
		{
			// The TimeSpan is reduced to whole seconds through ToInteger before it reaches the
			// command timeout.
			ExecuteCommand(command, connection, timeout.TotalSeconds.ToInteger());
		}

		public static void ExecuteCommand(this DbConnection connection, string command)
		{
			ExecuteCommand(command, connection);
		}

		/// <summary>
		/// Splits a script into batches at lines that equal GO, ignoring case but not surrounding
		/// spaces. "create ...\nGO\ninsert ..." runs as two commands. The default int.MaxValue
		/// timeout goes to the private overload, which uses Defs.IsNull to choose between it and
		/// CommandTimeout.
		/// </summary>
		public static void ExecuteCommand(string sCommand, DbConnection Connection, int timeout = int.MaxValue)
		{
			var output = new StringBuilder();
			var lines = StringUti.ToLines(sCommand, true);
			foreach (var line in lines)
				if (line.Equals("GO", StringComparison.CurrentCultureIgnoreCase))
					ExecuteCommand(output, Connection, timeout);
				else
					output.AppendLine(line);
			// Runs the text after the last GO line, or the whole script when it has no GO line.
			ExecuteCommand(output, Connection, timeout);
		}

		private static void ExecuteCommand(StringBuilder output, DbConnection Connection, int timeout)
		{
			// An empty batch is skipped, so consecutive GO lines or a trailing GO do not send
			// empty commands.
			if (output.Length == 0) return;
			using (DbCommand cmd = Connection.CreateCommand())
			{
				cmd.CommandText = output.ToString();
				cmd.Transaction = Transaction.GetTransaction(Connection);
				cmd.CommandTimeout = Defs.IsNull(timeout) ? CommandTimeout : timeout;
				cmd.ExecuteCommand();
			}
			// Clearing the shared builder here lets the caller keep appending lines for the next
			// batch.
			output.Clear();
		}

		public static void ExecuteCommands(string sql, DbConnection connection, Boolean useTransaction = false)
		{
			ExecuteCommands(sql, "GO", connection, useTransaction);
		}

		/// <summary>
		/// Like ExecuteCommand but with a configurable separator. Each line is trimmed and compared
		/// in lower case, and trimmed lines are appended, so indentation is lost. Every batch then
		/// passes through the string ExecuteCommand, which splits again on GO lines.
		/// </summary>
		public static void ExecuteCommands(string sql, string separator, DbConnection connection, bool useTransaction = false)
		{
			separator = separator.ToLower();
			StringBuilder sb = new StringBuilder();
			string[] lines = sql.ToLines(true);
			foreach (string S in lines)
			{
				if (S.Trim().ToLower() == separator)
				{
					if (sb.Length > 0)
						connection.ExecuteCommand(sb.ToString());
					sb.Clear();
				}
				else
					sb.AppendLine(S.Trim());
			}
			if (sb.Length > 0)
				connection.ExecuteCommand(sb.ToString());
		}

		/// <summary>
		/// Only SqlConnection gets a builder; its identifiers are quoted with brackets to match
		/// SurroundField. Any other connection type gets null.
		/// </summary>
		public static DbCommandBuilder CommandBuilderFromConnection(DbConnection Connection)
		{
			DbCommandBuilder retVal = null;
			if (Connection is SqlConnection)
			{
				retVal = new SqlCommandBuilder();
			}
			if (retVal != null)
			{
				retVal.QuotePrefix = "[";
				retVal.QuoteSuffix = "]";
			}
			return retVal;
		}

		/// <summary>
		/// The current transaction is converted with "as SqlTransaction", so a transaction of
		/// another type becomes null on the command. Connections other than SqlConnection get null.
		/// </summary>
		public static DbCommand CommandFromConnection(string Sql, DbConnection Connection)
		{
			if (Connection is SqlConnection)
			{
				return new SqlCommand(Sql, Connection as SqlConnection, Transaction.GetTransaction(Connection) as SqlTransaction);
			}
			return null;
		}

		/// <summary>
		/// Returns null for a null connection, and also when the query yields no row or a database
		/// NULL. This gives the typed wrappers below a single "no value" case. Exceptions from
		/// ExecuteScalar pass through unchanged.
		/// </summary>
		public static object GetScalar(string sCommand, DbConnection Connection)
		{
			object tOut = null;
			if (Connection == null) return tOut;
			using (DbCommand command = Connection.CreateCommand())
			{
				command.CommandText = sCommand;
				command.Connection = Connection;
				command.Transaction = Transaction.GetTransaction(Connection);
				try
				{
					tOut = command.ExecuteScalar();
				}
				catch { throw; }
			}
			if (tOut == null || tOut is System.DBNull)
				return null;
			return tOut;
		}

		public static string GetScalarAsString(string sCommand, DbConnection Connection)
		{
			object tOut = GetScalar(sCommand, Connection);
			if (tOut == null || tOut is System.DBNull)
				return null;
			return tOut.ToString();
		}

		public static bool GetScalarAsBool(string sCommand, DbConnection Connection)
		{
			return GetScalarAsBool(sCommand, false, Connection);
		}

		/// <summary>
		/// Recognises bool, byte and int results, with non-zero counting as true. Any other type,
		/// such as long or string, returns Default, as does a missing or NULL result.
		/// </summary>
		public static bool GetScalarAsBool(string sCommand, bool Default, DbConnection Connection)
		{
			object tOut = GetScalar(sCommand, Connection);
			if (tOut == null || tOut is System.DBNull)
				return Default;
			if (tOut is bool)
				return (bool)tOut;
			if (tOut is byte)
				return (byte)tOut != 0;
			if (tOut is int)
				return (int)tOut != 0;
			return Default;
		}

		/// <summary>
		/// A missing or NULL result gives Defs.Null; any other non-DateTime result fails the
		/// unboxing cast with InvalidCastException.
		/// </summary>
		public static DateTime GetScalarAsDateTime(string sCommand, DbConnection Connection)
		{
			object tOut = GetScalar(sCommand, Connection);
			if (tOut == null || tOut is System.DBNull)
				return Defs.Null;
			return (DateTime)tOut;
		}

		public static decimal GetScalarAsDecimal(string sCommand, DbConnection Connection)
		{
			return GetScalarAsDecimal(sCommand, 0, Connection);
		}

		/// <summary>
		/// Converts decimal, float, double, int and byte results. A count(*) of 3 becomes 3m, while
		/// a bigint or string result returns Default.
		/// </summary>
		public static decimal GetScalarAsDecimal(string sCommand, decimal Default, DbConnection Connection)
		{
			object tOut = GetScalar(sCommand, Connection);
			if (tOut == null || tOut is System.DBNull)
				return Default;
			else if (tOut is decimal)
				return (decimal)tOut;
			if (tOut is float)
				return (decimal)(float)tOut;
			if (tOut is double)
				return (decimal)(double)tOut;
			if (tOut is int)
				return (decimal)(int)tOut;
			if (tOut is byte)
				return (decimal)(byte)tOut;
			return Default;
		}

		public static double GetScalarAsDouble(string sCommand, DbConnection Connection)
		{
			return GetScalarAsDouble(sCommand, 0, Connection);
		}

		/// <summary>
		/// Widens decimal, float, int and byte results to double; other types and NULL return
		/// Default.
		/// </summary>
		public static double GetScalarAsDouble(string sCommand, double Default, DbConnection Connection)
		{
			object tOut = GetScalar(sCommand, Connection);
			if (tOut == null || tOut is System.DBNull)
				return Default;
			if (tOut is double)
				return (double)tOut;
			if (tOut is decimal)
				return (double)(decimal)tOut;
			if (tOut is float)
				return (float)tOut;
			if (tOut is int)
				return (int)tOut;
			if (tOut is byte)
				return (byte)tOut;
			return Default;
		}

		/// <summary>
		/// Casts each field straight to T, which for boxed values needs the exact stored type. An
		/// int column read with T = long throws InvalidCastException.
		/// </summary>
		public static List<T> GetFieldArray<T>(string sql, string field, DbConnection connection)
		{
			var tOut = new List<T>();
			using (var ri = new RecordInterface(sql, connection))
				foreach (var record in ri)
					tOut.Add((T)record.GetField(field));
			return tOut;
		}

		/// <summary>
		/// Lazy: the query runs on the first MoveNext, and the reader is disposed when enumeration
		/// ends or the enumerator is disposed. The connection must stay open until then. 0 is
		/// passed as the default for each row's value.
		/// </summary>
		public static IEnumerable<int> GetIds(this DbConnection connection, string sql, string fieldName = "Id")
		{
			using (var ri = new RecordInterface(sql, connection))
				foreach (var record in ri)
					yield return record.GetFieldAsInt(fieldName, 0);
		}

		public static int GetScalarAsInt(string sCommand, DbConnection Connection)
		{
			return GetScalarAsInt(sCommand, 0, Connection);
		}

		/// <summary>
		/// Narrows long with an explicit cast and widens short, byte and bool (true gives 1). Other
		/// types such as decimal return Default.
		/// </summary>
		public static int GetScalarAsInt(string sCommand, int Default, DbConnection Connection)
		{
			object tOut = GetScalar(sCommand, Connection);
			if (tOut == null || tOut is System.DBNull)
				return Default;
			if (tOut is int)
				return (int)tOut;
			if (tOut is Int64)
				return (int)(Int64)tOut;
			if (tOut is Int16)
				return (Int16)tOut;
			if (tOut is Byte)
				return (Byte)tOut;
			if (tOut is bool)
				return ((bool)tOut == true) ? 1 : 0;
			return Default;
		}

		/// <summary>
		/// Lazy like GetIds; converts the first column of each row with GetValueAsInt, so a NULL
		/// becomes 0.
		/// </summary>
		public static IEnumerable<int> EnumScalarAsInt(string sCommand, DbConnection connection)
		{
			using (var ri = new RecordInterface(sCommand, connection))
				foreach (var record in ri)
				{
					yield return GetValueAsInt(record[0]);
				}
		}

		/// <summary>
		/// A three-part name such as "Db.dbo.Orders" sets the catalog to Db and the table to
		/// Orders. A two-part name such as "dbo.Orders" is searched as a literal TABLE_NAME in the
		/// connection's own database.
		/// </summary>
		public static bool FieldExists(string TableName, string FieldName, DbConnection Connection)
		{
			if (Connection == null) return false;
			string db = Connection.Database;
			if (TableName.Contains("."))
			{
				string[] a = TableName.Split('.');
				if (a.Length == 3)
				{
					db = a[0];
					TableName = a[2];
				}
			}
			return GetScalarAsInt("Select count(*) from INFORMATION_SCHEMA.COLUMNS where TABLE_CATALOG=" + db.ToTrueSql() + " and TABLE_NAME=" + TableName.ToTrueSql() + " and COLUMN_NAME=" + FieldName.ToTrueSql(), Connection) != 0;
		}

		[Obsolete]
		public static string SqlDate(DateTime dt)
		{
			return ToSql(dt);
		}
		#region GetValueAs
		/// <summary>
		/// Turns null and DBNull into an empty string and uses ToString for everything else.
		/// </summary>
		public static string GetValueAsString(object oField)
		{
			if (oField == null || oField is System.DBNull)
				return "";
			return oField.ToString();
		}

		/// <summary>
		/// Strings are parsed with the current culture and give Defs.Null when they do not parse. A
		/// TimeSpan is added to DateTime.MinValue, so 1h30m becomes 00:00 + 1:30 on day one. Any
		/// other type is unboxed and throws unless it is a DateTime.
		/// </summary>
		public static DateTime GetValueAsDateTime(object oField)
		{
			if (oField == null || oField.GetType() == typeof(Defs.TNull))
				return Defs.Null;
			else if (oField is string)
			{
				DateTime tOut;
				if (DateTime.TryParse((string)oField, out tOut))
					return tOut;
				return Defs.Null;
			}
			else if (oField is TimeSpan)
			{
				TimeSpan ts = (TimeSpan)oField;
				DateTime dt = new DateTime();
				return dt.AddMilliseconds(ts.TotalMilliseconds);
			}
			return (DateTime)oField;
		}

		/// <summary>
		/// Integers are read as packed ARGB and strings go through ColorUti.FromHtml; other types
		/// give Defs.Null.
		/// </summary>
		public static Color GetValueAsColor(object oField)
		{
			if (oField == null || oField.GetType() == typeof(Defs.TNull))
				return Defs.Null;
			else if (oField.GetType() == typeof(Color))
				return (Color)oField;
			else if (oField.GetType() == typeof(string))
				return ColorUti.FromHtml((string)oField);
			else if (oField.GetType() == typeof(int))
				return Color.FromArgb((int)oField);
			return Defs.Null;
		}

		/// <summary>
		/// Doubles are pushed 0.1 away from zero before truncation, absorbing representation error:
		/// 2.9999999 gives 3 and -4.95 gives -5, but 2.5 gives 2. Decimals truncate toward zero
		/// (2.9m gives 2). A string that fails to parse yields 0, since TryParse overwrites the
		/// preset default. Types not listed, such as short, must unbox as int or they throw.
		/// </summary>
		public static int GetValueAsInt(object oField, int _default = 0)
		{
			if (oField == null || oField.GetType() == typeof(Defs.TNull))
				return _default;
			if (oField.GetType() == typeof(Int64))
				return (int)(Int64)oField;
			if (oField.GetType() == typeof(double))
				return (int)((double)oField + ((double)oField < 0 ? -0.1 : 0.1));
			if (oField.GetType() == typeof(decimal))
				return (int)(decimal)oField;
			if (oField.GetType() == typeof(Byte))
				return (Byte)oField;
			if (oField.GetType() == typeof(string))
			{
				int tOut = _default;
				bool k = Int32.TryParse((string)oField, out tOut);
				return tOut;
			}
			return (int)oField;
		}

		/// <summary>
		/// Same rules as GetValueAsInt widened to Int64, with int also accepted directly; 3.9999999
		/// gives 4 and an unparsable string gives 0.
		/// </summary>
		public static Int64 GetValueAsLong(object oField, Int64 _default = 0)
		{
			if (oField == null || oField.GetType() == typeof(Defs.TNull))
				return _default;
			if (oField.GetType() == typeof(int))
				return (int)oField;
			if (oField.GetType() == typeof(Int64))
				return (Int64)oField;
			if (oField.GetType() == typeof(double))
				return (Int64)((double)oField + ((double)oField < 0 ? -0.1 : 0.1));
			if (oField.GetType() == typeof(decimal))
				return (Int64)(decimal)oField;
			if (oField.GetType() == typeof(Byte))
				return (Byte)oField;
			if (oField.GetType() == typeof(string))
			{
				Int64 tOut = _default;
				bool k = Int64.TryParse((string)oField, out tOut);
				return tOut;
			}
			return (Int64)oField;
		}

		/// <summary>
		/// Only the string "True", in any case, counts as true, so "1" and "yes" are false. Byte,
		/// long and other types also give false.
		/// </summary>
		public static bool GetValueAsBool(object oField)
		{
			if (oField == null)
				return false;
			if (oField is bool)
				return (bool)oField;
			else if (oField is int)
				return ((int)oField) != 0;
			else if (oField is string)
				return String.Equals((string)oField, "True", StringComparison.InvariantCultureIgnoreCase);
			return false;
		}

		/// <summary>
		/// Uses the US culture, so "1,234.5" parses as 1234.5.
		/// </summary>
		public static decimal GetValueAsDecimal(object oField)
		{
			return GetValueAsDecimal(CultureUti.ciUSA, oField, 0);
		}
		
		/// <summary>
		/// Angle values contribute their deg component. Types not listed, such as float, return
		/// _default, while an unparsable string returns 0 from TryParse.
		/// </summary>
		public static decimal GetValueAsDecimal(CultureInfo ci, object oField, decimal _default = 0)
		{
			if (oField == null || oField.GetType() == typeof(Defs.TNull))
				return _default;
			if (oField.GetType() == typeof(decimal))
				return (decimal)oField;
			else if (oField.GetType() == typeof(double))
				return (decimal)(double)oField;
			else if (oField.GetType() == typeof(int))
				return (decimal)(int)oField;
			else if (oField.GetType() == typeof(Int64))
				return (decimal)(Int64)oField;
			else if (oField.GetType() == typeof(Angle))
				return ((Angle)oField).deg.ToDecimal();
			else if (oField.GetType() == typeof(string))
			{
				decimal tOut = _default;
				bool k = decimal.TryParse((string)oField, NumberStyles.Number, ci, out tOut);
				return tOut;
			}
			else return _default;
		}

		public static double GetValueAsReal(object oField, double _default = 0)
		{
			return GetValueAsReal(CultureUti.ciUSA, oField, _default);
		}
		
		/// <summary>
		/// Adds float and a ReflectUti.IsNull check to the rules of GetValueAsDecimal; strings are
		/// parsed as NumberStyles.Number in ci and give 0 when parsing fails.
		/// </summary>
		public static double GetValueAsReal(CultureInfo ci, object oField, double _default = 0)
		{
			if (oField == null || oField.GetType() == typeof(Defs.TNull) || ReflectUti.IsNull(oField))
				return _default;
			if (oField.GetType() == typeof(double))
				return (double)oField;
			if (oField.GetType() == typeof(float))
				return (float)oField;
			else if (oField.GetType() == typeof(decimal))
				return (double)(double)(decimal)oField;
			else if (oField.GetType() == typeof(int))
				return (int)oField;
			else if (oField.GetType() == typeof(Int64))
				return (Int64)oField;
			else if (oField.GetType() == typeof(Angle))
				return ((Angle)oField).deg;
			else if (oField.GetType() == typeof(string))
			{
				double tOut = 0;
				bool k = double.TryParse((string)oField, NumberStyles.Number, ci, out tOut);
				return tOut;
			}
			return _default;
		}

		#endregion

////////////////////////////////////////
// Utility di costruzione di query SQL
////////////////////////////////////////

		public static string ToSql(this string s)
		{
			// Only doubles single quotes and adds no enclosing quotes, so the result is meant to
			// sit inside a literal the caller writes: "O'Brien" gives "O''Brien". A null input
			// gives an empty string.
			if (s != null)
				return s.Replace("'", "''");
			return string.Empty;
		}

		public static string ToSql(this string s, int maxSize)
		{
			// Truncation happens before escaping, so the result can exceed maxSize: "ab'" with a
			// limit of 3 becomes "ab''".
			return s.Truncate(maxSize).ToSql();
		}

		// voglio un espressione sql corretta (racchiusa tra '' e dove eventuali ' vengono scritte come '')
		public static string ToTrueSql(this string s, int MaxSize)
		{
			// Truncates first, then quotes, so the quotes and doubled apostrophes come on top of
			// MaxSize.
			return s.Truncate(MaxSize).ToTrueSql();
		}

		public static string ToTrueSql(this string s)
		{
			// "it's" becomes "'it''s'"; null becomes the bare keyword null, so it can stand
			// directly as a value in SQL.
			return (s!=null)? "'" + s.Replace("'", "''") + "'" : "null";
		}

		/// <summary>
		/// Keeps letters and digits, turns separator characters such as spaces into underscores and
		/// drops everything else: "Net Sales (A1)" gives "Net_Sales_A1".
		/// </summary>
		public static string ToID(this string s)
		{
			string tOut = string.Empty;
			if (s == null) return tOut;
			foreach (char c in s)
			{	
				if (char.IsLetterOrDigit(c))
					tOut += c.ToString();
				else if (char.IsSeparator(c))
					tOut += "_";
			}
			return tOut;
		}

		[Obsolete("Use dt.ToSql(Connection) insted")]
		public static string ToSql(this DateTime Value)
		{
			// Writes the value with milliseconds in the fixed pattern yyyyMMdd HH:mm:ss.fff, so
			// the text does not depend on the current culture.
			return "Convert(datetime, '" + Value.ToString("yyyyMMdd HH:mm:ss.fff") + "', 102)";
		}

		public static string ToSql(this DateTime value, DbConnection connection)
		{
			// A null connection and a connection type without a registered helper both throw,
			// because the literal format is chosen by the helper.
			if (connection == null)
				throw new Exception("Connection is null");
			var helper = ReflectUti.GetOrDefault(helpers, connection.GetType(), null);
			if (helper == null)
				throw new Exception("Helper not found for connection");
			return helper.ToSql(value, connection);
		}

		public static string ToSql(this decimal Value)
		{
			// The invariant culture always uses a dot as decimal separator: 1234.5m gives "1234.5"
			// under any thread culture.
			return Value.ToString(CultureInfo.InvariantCulture);
		}

		public static string GetPagingSql2(string TableName, string SortField, int RowStart, int RowCount, string Where)
		{
			// Row numbers start at 1 and the range is inclusive: RowStart 11 with RowCount 10
			// selects rows 11 to 20.
			string where2 = "RowNumber BETWEEN " + RowStart.ToString() + " AND " + (RowStart + RowCount - 1).ToString();
			// The table name is bracketed, while SortField and Where are inserted as given.
			return "SELECT tblx.* FROM (Select ROW_NUMBER() OVER (ORDER BY " + SortField + ") as RowNumber, * from [" + TableName + "]" + (!Where.IsNull() ? " Where " + Where : string.Empty) + ") as tblx Where tblx." + where2;
		}

////////////////////
// GetPagingSql
////////////////////
		public static string GetPagingSql(string Tables, string Key, string Sort, int RowStart, int RowCount, string Fields, string Filter, string Group)
		{
			// Pages through a CTE numbered by Sort, or by Key when Sort is null, over the Tables
			// text. Filter and Group are appended verbatim after it, so they must carry their own
			// leading space and keywords. RowStart 1 with RowCount 25 returns rows 1 to 25.
			string Sql = string.Empty;
			Sql += "with Rows as (";
			Sql += "    Select ROW_NUMBER() OVER (ORDER BY " + (Sort ?? Key) + ") as Row, ";
			Sql += "    " + (Fields ?? "*");
			Sql += "    from ( " + Tables + ") ";
			Sql += Filter;
			Sql += Group;
			Sql += ")";
			Sql += "select * from Rows ";
			Sql += "where Row between " + RowStart.ToString() + " and " + (RowStart + RowCount - 1).ToString();

			return Sql;
		}
		///////////////////////////
		// ConnectSql
		///////////////////////////

		public static DbConnection ConnectSql(string Server, string Database, string Login, string Password)
		{
			// An empty or null Login switches to Windows integrated security; otherwise the login
			// and password are written into the connection string as given.
			string ConnectionString = "Server=" + Server + ";Database=" + Database + ";";
			if (!string.IsNullOrEmpty(Login))
				ConnectionString += "User Id=" + Login + ";Password=" + Password + ";";
			else
				ConnectionString += "Integrated Security=SSPI;";
			return ConnectSql(ConnectionString);
		}

		[Obsolete("Use ConnectSql(string ConnectionString)")]
		public static DbConnection ConnectSql(string ConnectionString, string Database)
		{
			return ConnectSql(ConnectionString);
		}
		
		/// <summary>
		/// Failures are logged and produce a null result instead of an exception, so callers must
		/// check for null. A timeout that Defs.IsNull treats as null adds no Connection Timeout
		/// entry.
		/// </summary>
		public static DbConnection ConnectSql(string ConnectionString, int timeOut = int.MaxValue)
		{
			SqlConnection Connection = new SqlConnection();
			try
			{
				Connection.ConnectionString = ConnectionString;
				if(!Defs.IsNull(timeOut))
					Connection.ConnectionString += ";Connection Timeout=" + timeOut.ToString();
				Connection.Open();
			}
			catch (Exception e)
			{
				Debug.Error("Open Sql Connection Error:" + Debug.Format(e));
				if (Connection != null)
				{
					try { Connection.Close(); }
					catch { }
					Connection = null;
				}
			}
			return Connection;
		}

		[Obsolete("Use ConnectSql(string ConnectionString)")]
		public static DbConnection MSSqlConnect(string ConnectionString)
		{
			return ConnectSql(ConnectionString);
		}

		/////////////////////////////
		// GenCode, GenNumericCode //
		/////////////////////////////

		public static string GenNumericCode(string tableName, string fieldName, int length, DbConnection connection, int blockSize = 3)
		{

			// Draws a code of length characters, with a hyphen wherever (j+1) is a multiple of
			// blockSize+1. Length 7 with blockSize 3 gives the shape "ddd-ddd". Random.Next(0, 9)
			// excludes 9, so each other position holds '1' to '9'. A new code is drawn until
			// count(*) finds no row with that value; tableName and fieldName go into the query as
			// given.
			string tOut;
			bool exists;
			do
			{
				tOut = string.Empty;
				for (int i = length - tOut.Length, j = 0; j < i; j++)
				{
					char c;
					if ((j+1) % (blockSize+1) == 0)
						c = '-';
					else
					{
						int r = DaltaraUti.rand.Next(0, 9);
						if (r < 9)
							c = (char)('1' + r);
						else
							c = (char)('A' + (r - 9));
						if (c >= 'O') c++;
					}
					tOut += c.ToString();
				}
				exists = GetScalarAsInt("Select count(*) from " + tableName + " Where " + fieldName + "=" + tOut.ToTrueSql(), connection) != 0;
			} while (exists == true);
			return tOut;
		}

		public static string GenCode(string tableName, string fieldName, string prefix, int length, DbConnection connection, int blockSize = 3)
		{

			// Same collision loop as GenNumericCode, with the code shape produced by
			// StringUti.GenCode from prefix, length and blockSize.
			string tOut;
			bool exists;
			do
			{
				tOut = StringUti.GenCode(prefix, length, blockSize);
				exists = GetScalarAsInt("Select count(*) from " + tableName + " Where " + fieldName + "=" + tOut.ToTrueSql(), connection) != 0;
			} while (exists == true);
			return tOut;
		}

		public static string Replace(this string _s, string Table, RecordInterface ri)
		{
			int i = 0;
			string tOut = _s.Replace("][", "|").Replace(".", "-");
			while (true)
			{
				i = tOut.IndexOf("|", i);
				if (i < 0) break;
				int j = tOut.IndexOf("-", i);
				if (j < 0) break;
				string S1 = tOut.Substring(i, j - i + 2);
				string S2 = S1.Substring(2, S1.Length - 4);
				if (S2.StartsWith(Table + ".") || S2.StartsWith(Table + "-"))
				{
					string Mask = string.Empty;
					int k = S2.IndexOf('|');
					if (k >= 0)
					{
						Mask = S2.Substring(k + 1);
						S2 = S2.Substring(0, k);
					}
					string newf = S2.Substring(Table.Length + 1);
					object v = ri.GetField(newf);
					string V2 = v != null ? v.ToString() : string.Empty;
					if (v != null)
						if (!StringUti.IsNull(Mask) && v is DateTime)
							V2 = ((DateTime)v).ToString(Mask);
					tOut = tOut.Replace(S1, V2);
					i += V2.Length;
				}
				else i = j + 2;
			}
			return tOut;
		}

		public static DataTable GetTable(string Select, DbConnection Connection)
		{
			// Fills a table named "Results".
			return GetTable(Select, "Results", Connection);
		}

		public static DataTable GetTable(string Select, string TableName, DbConnection Connection)
		{
			DataTable dt = new DataTable();
			dt.TableName = TableName;
			DbDataAdapter da = DataAdapterFromConnection(Select, Connection);
			try
			{
				da.SelectCommand.Transaction = Transaction.GetTransaction(Connection);
				// Fill runs inside the connection's current transaction; the adapter is disposed
				// in the finally block even when Fill throws.
				int k = da.Fill(dt);
			}
			finally
			{
				if (da != null) da.Dispose();
			}
			return dt;
		}

		public static DataTable GetTableSchema(string TableName, DbConnection Connection)
		{
			return GetTableSchema(TableName, null, Connection);
		}

		public static DataTable ReadTableSchema(this DbConnection connection, string tableName, string sql = null)
		{
			// Without explicit SQL the whole table is selected, and the name is inserted without
			// brackets.
			sql = sql ?? "select * from " + tableName;
			using (var adapter = DataAdapterFromConnection(sql, connection))
			{
				var dt = new DataTable(tableName);
				adapter.SelectCommand.Transaction = Transaction.GetTransaction(connection);
				try
				{
					DataTable dt1 = adapter.FillSchema(dt, SchemaType.Source);
					// The transaction is detached from the adapter after FillSchema; the length
					// queries below each set the transaction themselves through GetScalar.
					adapter.SelectCommand.Transaction = null;
		
					if (connection.GetType() == typeof(SqlConnection) && tableName != null)
					{
						foreach (DataColumn Column in dt.Columns)
						{
							if (Column.DataType == typeof(string))
							{
								// Runs one INFORMATION_SCHEMA query per string column. A length of
								// -1, reported for max types, is not positive, so MaxLength stays
								// as FillSchema set it.
								string sql1 = "select CHARACTER_MAXIMUM_LENGTH from INFORMATION_SCHEMA.COLUMNS where TABLE_NAME=" + tableName.ToTrueSql() + " and COLUMN_NAME=" + Column.ColumnName.ToTrueSql();
								int length = GetScalarAsInt(sql1, connection);
								if (length > 0)
									Column.MaxLength = length;
							}
						}
					}
				}
				catch { return null; }
				return dt;
			}
		}

		/// <summary>
		/// Looks up the schema cache before reading the schema. The key is the database name plus
		/// the select, so "Select * from [Orders]" on two databases gives two entries. When
		/// TableName is null, SqlTable resolves it first, and that query runs on every call,
		/// including cache hits.
		/// </summary>
		public static DataTable GetTableSchema(string TableName, string Sql, DbConnection Connection)
		{
			DataTable dt = null;
			if (string.IsNullOrEmpty(Sql))
				Sql = "Select * from " + SurroundField(TableName, Connection);
			string Key = Connection.Database + "." + Sql;
			if (TableName == null)	// dovrebbe tornare il nome della tabella se lo trova, null altrimenti
				TableName = SqlTable(Sql, Connection);
			using (ApplicationManager.Wait())
			{
				if (schemaCache.ContainsKey(Key))
					dt = schemaCache[Key];
				// Both a missing entry and a stored null, left by a failed read, cause a new read,
				// and its result replaces the entry.
				if (dt == null)
				{
					dt = ReadTableSchema(Connection, TableName, Sql);
					schemaCache[Key] = dt;
				}
			}
			return dt;
		}

		public static void AddRow(DataTable dt, string TableName, int Id, DbConnection Connection)
		{
			// Reads the row whose id column equals Id and adds it only when the query returns a
			// row.
			using (RecordInterface ri = new RecordInterface("Select top 1 * from " + SurroundField(TableName, Connection) + " Where id=" + Id.ToString(), Connection))
				if (!ri.Eof)
					AddRow(dt, ri);
		}

		public static void UpdateRow(DataTable dt, string TableName, int Id, DbConnection Connection)
		{
			using (RecordInterface ri = new RecordInterface("Select top 1 * from " + SurroundField(TableName, Connection) + " Where id=" + Id.ToString(), Connection))
				if (!ri.Eof)
					UpdateRow(dt, ri);
		}

		/// <summary>
		/// Copies fields by name; record fields with no matching column are ignored, and columns
		/// missing from the record keep their defaults.
		/// </summary>
		public static void AddRow(DataTable dt, RecordInterface ri)
		{
			DataRow dr = dt.NewRow();
			for (Int32 i = 0; i < ri.FieldCount; i++)
			{
				string fieldName = ri.GetFieldName(i);
				int j = dt.Columns.IndexOf(fieldName);
				if (j >= 0)
					dr[j] = ri.GetField(i);
			}
			dt.Rows.Add(dr);
		}

		public static bool UpdateRow(DataTable dt, RecordInterface ri)
		{
			// Rows are matched on their first column against the record's "Id", so the DataTable
			// must have its key in position 0. Only the first matching row is updated.
			int Id = ri.GetInt("Id");
			foreach (DataRow dr in dt.Rows)
				if (GetValueAsInt(dr[0]) == Id)
				{
					for (Int32 i = 0; i < ri.FieldCount; i++)
					{
						string fieldName = ri.GetFieldName(i);
						int j = dt.Columns.IndexOf(fieldName);
						if (j >= 0)
							dr[j] = ri.GetField(i);
					}
					return true;
				}
			return false;
		}

		public static bool DeleteRow(DataTable dt, int Id)
		{
			foreach (DataRow dr in dt.Rows)
				if (GetValueAsInt(dr[0]) == Id)
				{
					// Delete followed by AcceptChanges detaches the row from the collection.
					// Returning at once is required because the foreach would otherwise throw on
					// the changed collection.
					dr.Delete();
					dr.AcceptChanges();
					return true;
				}
			return false;
		}

		/// <summary>
		/// Marks an Update value to be written as SQL text instead of a parameter. Its string gets
		/// only quote doubling, so a value of "getdate()" becomes "[Col] = getdate()".
		/// </summary>
		internal class PackageLoader
		{
			readonly string _value;

			public PackageLoader(string value)
			{
				_value = value;
			}

			public String value
			{
				get { return _value; }
			}
		}

		/// <summary>
		/// Starts from the column's SqlDbType. Size, Precision and Scale come from parameterCache
		/// when present; otherwise MaxLength sets Size, or, for decimal columns, precision and
		/// scale are read from INFORMATION_SCHEMA by table and column name. Parameters for other
		/// types carry no size facets.
		/// </summary>
		private static SqlParameter CreateSqlParameter(string table, DataColumn column, DbConnection conn)
		{
			SqlParameter param = new SqlParameter(column.ColumnName, column.GetSqlDbType());

			if (parameterCache.ContainsKey(table + "." + column.ColumnName))
			{
				var p = parameterCache[table + "." + column.ColumnName];
				param.Size = p.Size;
				param.Precision = p.Precision;
				param.Scale = p.Scale;
				return param;
			}

			if (column.MaxLength > 0)
				param.Size = column.MaxLength;
			// numeri a virgola, per forza con precisione e scala!
			else if (column.DataType == typeof(decimal))
			{
				using (var ri = new RecordInterface("SELECT NUMERIC_PRECISION, NUMERIC_SCALE FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME=" + table.ToTrueSql() + " and COLUMN_NAME=" + column.ColumnName.ToTrueSql(), conn))
				{
					// The reader is read as positioned on the first row of the result; the values
					// are narrowed to byte as the parameter properties require.
					param.Precision = (byte)ri.GetInt("NUMERIC_PRECISION");
					param.Scale = (byte)ri.GetInt("NUMERIC_SCALE");

					parameterCache[table + "." + column.ColumnName] = param;
				}
			}

			return param;
		}

		public static void AddParameter(DbCommand command, DataColumn column, object value)
		{
			// Rejects strings longer than the column's MaxLength before any parameter is built;
			// the exception names the column and table.
			if (column.MaxLength > 0)
			{
				if (column.DataType == typeof(string))
				{
					if (!((value as string).IsNull()))
					{
						if ((value as string).Length > column.MaxLength)
						{
							throw new Exception("Invalid lenght for column " + column.ColumnName + " on table " + column.Table.TableName);
						}
					}
				}
			}

			// A Color is stored as its ARGB integer for int columns or as an HTML hex string for
			// string columns; for other column types it is passed on unchanged.
			if (value is Color)
			{
				var c = (Color)value;
				if (value is Color && column.DataType == typeof(int))
					value = c.ToArgb();
				else if (value is Color && column.DataType == typeof(string))
					value = c.ToHtmlHex();
			}

			var type = command.Connection.GetType();
			DbParameter param;
			if(helpers.ContainsKey(type))
			{
				// The helper builds the parameter. Size is reapplied from MaxLength, and a value
				// ReflectUti.IsNull reports as null is sent as DBNull. Connection types without a
				// helper throw.
				param = helpers[type].GetParameter(column, value, command.Connection);
				if (column.MaxLength > 0)
					param.Size = column.MaxLength;
				if (value != null && ReflectUti.IsNull(value))
					param.Value = System.DBNull.Value;
			}
			else
			{
				throw new Exception("Parameters are not yet supported on this connection type.");
			}

			command.Parameters.Add(param);
		}

		public static string SurroundField(string Field, DbConnection Connection)
		{
			// Ignores the connection and always uses SQL Server bracket quoting: "Orders" becomes
			// "[Orders]".
			return "[" + Field + "]";
		}

		public static SqlDbType GetSqlDbType(this DataColumn dc)
		{
			return ConvertToDbType(dc.DataType);
		}

		/// <summary>
		/// Eleven CLR types are mapped. For any other type, such as byte or Color, the Hashtable
		/// returns null, unboxing null throws, and the catch falls through to Variant.
		/// </summary>
		public static SqlDbType ConvertToDbType(Type t)
		{
			if (sqlDbTypes == null)
			{
				sqlDbTypes = new Hashtable();
				sqlDbTypes.Add(typeof(bool), SqlDbType.Bit);
				sqlDbTypes.Add(typeof(short), SqlDbType.SmallInt);
				sqlDbTypes.Add(typeof(int), SqlDbType.Int);
				sqlDbTypes.Add(typeof(long), SqlDbType.BigInt);
				sqlDbTypes.Add(typeof(float), SqlDbType.Float);
				sqlDbTypes.Add(typeof(double), SqlDbType.Float);
				sqlDbTypes.Add(typeof(decimal), SqlDbType.Decimal);
				sqlDbTypes.Add(typeof(string), SqlDbType.NVarChar);
				sqlDbTypes.Add(typeof(DateTime), SqlDbType.DateTime);
				sqlDbTypes.Add(typeof(byte[]), SqlDbType.VarBinary);
				sqlDbTypes.Add(typeof(Guid), SqlDbType.UniqueIdentifier);
			}
			try
			{
				return (SqlDbType)sqlDbTypes[t];
			}
			catch
			{
			}
			return SqlDbType.Variant;
		}

		public static bool IsActive(this DbConnection Connection)
		{
			try
			{
				// Any exception from the probe query, for example on a closed or broken
				// connection, counts as inactive.
				int j = GetScalarAsInt("Select top 1 1", Connection);
				return true;
			}
			catch
			{
			}
			return false;
		}

		public static void CloseSecure(this DbConnection Connection)
		{
			// Already closed connections are left alone, and errors raised by Close are swallowed.
			if (Connection.State == System.Data.ConnectionState.Closed)
				return;
			try
			{
				Connection.Close();
			}
			catch { }
		}

		public static object Convert(object o, Type t)
		{
			// double and float go through decimal with the US culture, so "1.5" becomes 1.5. Enums
			// are parsed from ToString, which accepts names or numeric text. Unsupported types
			// throw.
			if (t == typeof(Boolean)) return GetValueAsBool(o);
			if (t == typeof(int)) return GetValueAsInt(o);
			else if (t == typeof(double)) return (double)GetValueAsDecimal(o);
			else if (t == typeof(float)) return (float)GetValueAsDecimal(o);
			else if (t == typeof(decimal)) return GetValueAsDecimal(o);
			else if (t == typeof(string)) return GetValueAsString(o);
			else if (t == typeof(DateTime)) return GetValueAsDateTime(o);
			else if (t == typeof(byte)) return (byte)GetValueAsInt(o);
			else if (t.IsEnum) return Enum.Parse(t, o.ToString());
			else throw new Exception("System.Data.SqlDbType missing for type " + t.Name);
		}

		/// <summary>
		/// Per-connection tracking data for openConnections: the UTC creation time and the creating
		/// stack trace.
		/// </summary>
		private struct MemoryOptions
		{
			internal System.DateTime created;
			internal string trace;
		}


		public static Dictionary<string, object> GetRecord(string Sql, DbConnection Connection)
		{
			// Returns only the first row as a name-to-value map, or null when there is none.
			// Duplicate column names keep the last value.
			using (RecordInterface ri = new RecordInterface(Sql, Connection))
			{
				if (ri.Eof) return null;
				Dictionary<string, object> r = new Dictionary<string, object>();
				for (int i = 0; i < ri.FieldCount; i++)
					r[ri.GetFieldName(i)] = ri.GetField(i);
				return r;
			}
		}

		public static bool HasCache(string Key)
		{
			return cache.ContainsKey(Key);
		}

		/// <summary>
		/// Returns default(resultType) for a missing key; a stored value of another type fails the
		/// cast with InvalidCastException.
		/// </summary>
		public static resultType GetCache<resultType>(string Key)
		{
			if(cache.ContainsKey(Key))
				return (resultType)cache[Key];
			return default(resultType);
		}

		public static resultType SetCache<resultType>(string Key, resultType value)
		{
			// Returns the stored value so callers can cache and assign in a single expression.
			cache[Key] = value;
			return value;
		}

		public static Dictionary<string, object> GetRecord(this DbConnection Connection, string sql)
		{
			using (RecordInterface ri = new RecordInterface(sql, Connection))
			{
				if (ri.Eof) return null;
				Dictionary<string, object> r = new Dictionary<string, object>();
				for (int i = 0; i < ri.FieldCount; i++)
					r[ri.GetFieldName(i)] = ri.GetField(i);
				return r;
			}
		}

		public static IEnumerable<object> GetRecords(this DbConnection connection, string sql)
		{
			// Lazy; each row becomes an ElasticObject carrying every field under its name, and the
			// reader stays open until enumeration ends.
			using (RecordInterface ri = new RecordInterface(sql, connection))
				foreach (var record in ri)
				{
					var eo = new ElasticObject();
					for (int i = 0; i < ri.FieldCount; i++)
						eo.Add(ri.GetFieldName(i), ri.GetField(i));
					yield return eo;
				}
		}

		public static bool Contains(this DataColumnCollection columns, string fieldName, bool caseSensitive)
		{
			// DataColumnCollection finds names regardless of case, so "name" matches a column
			// "Name". Only the caseSensitive branch compares the exact spelling, and there it
			// gives false.
			if (!columns.Contains(fieldName))
				return false;

			DataColumn col = columns[fieldName];
			if (col == null)
				return false;

			if (caseSensitive)
			{
				if (col.ColumnName != fieldName)
					return false;
			}

			return true;
		}

		public static void Check(this DbConnection connection)
		{
			// Open, connecting or executing connections are left as they are; only Closed or
			// Broken ones are closed and reopened, and errors from Open propagate.
			if (connection.State != ConnectionState.Closed &&
				connection.State != ConnectionState.Broken)
				return;

			try
			{
				connection.Close();
			}
			catch { }

			connection.Open();
		}

		public static void LoadFromDb(string tableName, object obj, DbConnection connection, int id, Dictionary<object, double> vScale = null)
		{
			if (obj == null)
				return;
			// The schema is read, and cached, before the id check, so an id of 0 still warms the
			// cache. It then returns without querying.
			DataTable dt = GetTableSchema(tableName, connection);

			if (id == 0) return;
			// The table name and id are inserted as given, and only the first row is loaded.
			using (RecordInterface ri = new RecordInterface("SELECT * FROM " + tableName + " WHERE Id=" + id.ToString(), connection))
			{
				if (ri.Eof)
					return;
				LoadFromDb(ri, obj, dt, null, vScale);
			}
		}

		/// <summary>
		/// Fills fields marked Name, Serialize or Visible from the record using prefixed column
		/// names. Id is assigned as read; other non-null values are converted to Color when the
		/// field needs it and scaled, and the result is assigned. A value whose type the field
		/// cannot take assigns null. Database NULLs leave the field untouched. Serialize-marked
		/// complex fields are loaded recursively with their name as prefix.
		/// </summary>
		static void LoadFromDb(RecordInterface ri, object o, DataTable dt, string Preffix, Dictionary<object, double> vScale = null)
		{
			if (o == null)
				return;
			foreach (var info in ReflectUti.EnumFields(o.GetType(), BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.Public | BindingFlags.FlattenHierarchy, false))
				if ((ReflectUti.HasAttribute<NameAttribute>(info) || ReflectUti.HasAttribute<SerializeAttribute>(info) || ReflectUti.HasAttribute<VisibleAttribute>(info)))
				{
					var fieldName = ReflectUti.Name(info, Preffix, true, false);
					if (ri.FieldExists(fieldName))
					{
						var r = ri.GetField(fieldName);
						if (fieldName.Equals("Id", StringComparison.CurrentCultureIgnoreCase))
							UnboundDataInterface.Record.SetValue(info, o, r);
						else
						{
							object r1 = r;
							if (r1 != null && r1 != System.DBNull.Value)
							{
								if (ReflectUti.FieldType(info) == typeof(Color))
									r1 = GetValueAsColor(r1);
								object r2 = ReflectUti.FieldType(info).IsAssignableFrom(r1.GetType()) ? MathUti.ScaleValue(r1, ReflectUti.Attribute<ScaleAttribute>(info), vScale, true) : null;
								UnboundDataInterface.Record.SetValue(info, o, r2);
							}
						}
					}
					else if (!UnboundDataInterface.IsSimpleType(ReflectUti.FieldType(info)))
					{
						// Se c'e' un Serialize, va trattata come una sotto funzione!
						if (ReflectUti.HasAttribute<SerializeAttribute>(info))
							LoadFromDb(ri, ReflectUti.GetValue(info, o), dt, fieldName, vScale);
					}
				}
		}

		/// <summary>
		/// When id is 0 or null, it is read from the object's member named like the identity
		/// column. The object is copied into a new record, and record.Save decides insert or update
		/// and supplies the returned id.
		/// </summary>
		public static int SaveOnDb(string tableName, object obj, DbConnection connection, int id = 0, Dictionary<object, double> vScale = null, bool preferSerialize = false)
		{
			if (obj == null)
				return id;
			var dt = GetTableSchema(tableName, connection);
			string IDName = IdentityField(dt);
			if (IDName.IsNull() == false)
			{
				if (id == 0 || Defs.IsNull(id))
					id = ReflectUti.GetValue<int>(obj, IDName);
			}
			using (UnboundDataInterface Q = new UnboundDataInterface(tableName, connection))
			{
				var record = Q.GetRecord(null);
				SaveOnDb(record, obj, dt, null, vScale, preferSerialize);
				return record.Save(id, false);
			}
		}

		/// <summary>
		/// Copies simple-typed fields, except those marked NoSerialize, into the record, skipping
		/// Id, hidden Visible fields and names missing from the schema. A value ReflectUti.IsNull
		/// reports as null is written as null. Non-null values are scaled and, when Serialize gives
		/// decimals, rounded to the scaled number of decimals. Complex Serialize fields recurse
		/// with their name as prefix.
		/// </summary>
		private static void SaveOnDb(UnboundDataInterface.Record record, object o, DataTable dt, string Preffix, Dictionary<object, double> vScale = null, bool preferSerialize = false)
		{
			if (o == null)
				return;
			foreach (var info in ReflectUti.EnumFields(o.GetType(), BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.Public | BindingFlags.FlattenHierarchy, false))
				if ((ReflectUti.HasAttribute<NameAttribute>(info) || ReflectUti.HasAttribute<SerializeAttribute>(info) || ReflectUti.HasAttribute<VisibleAttribute>(info)))
				{
					var fieldName = ReflectUti.Name(info, Preffix, true, preferSerialize);
					if (fieldName.Equals("Id", StringComparison.CurrentCultureIgnoreCase))
						continue;
					if (!ReflectUti.HasAttribute<NoSerializeAttribute>(info) && UnboundDataInterface.IsSimpleType(ReflectUti.FieldType(info)))
					{
						if ((ReflectUti.HasAttribute<VisibleAttribute>(info) && !ReflectUti.Attribute<VisibleAttribute>(info).visible) || !dt.Columns.Contains(fieldName))
							continue;
						var o1 = ReflectUti.GetValue(info, o);
						if (!ReflectUti.IsNull(o1))
						{
							object v = MathUti.ScaleValue(o1, ReflectUti.Attribute<ScaleAttribute>(info), vScale, false);
							var s = ReflectUti.Attribute<SerializeAttribute>(info);
							if (s != null)
								if (!ReflectUti.IsNull(s.decimals))
									v = MathUti.Round(GetValueAsDecimal(v), MathUti.ScaleDecimals(s.decimals.Value, ReflectUti.Attribute<ScaleAttribute>(info), vScale, false));
							record[fieldName] = v;
						}
						else
							record[fieldName] = null;
						continue;
					}
					// Se c'è un Serialize, va trattata come una sotto funzione!
					if (!UnboundDataInterface.IsSimpleType(ReflectUti.FieldType(info)))
					{
						if (ReflectUti.HasAttribute<SerializeAttribute>(info))
							SaveOnDb(record, ReflectUti.GetValue(info, o), dt, fieldName, vScale, false);
					}
				}
		}

		public static string Enclose(this DbConnection connection, string name)
		{
			// Returns null for a connection type without a helper; the SQL Server helper brackets
			// the name.
			var type = connection.GetType();
			if (helpers.ContainsKey(type))
				return helpers[type].Enclose(name);
			return null;
		}

		public static T GetObject<T>(this DbConnection connection, string tableName, int id) where T : class
		{
			var table = GetTableSchema(tableName, connection);
			// Example: "select * from Orders where Id = 5", with the id column from the cached
			// schema.
			return GetObject<T>(connection, string.Format("select * from {0} where {1} = {2}", tableName, IdentityField(table), id));
		}

		public static T GetObject<T>(this DbConnection connection, string tableName, string where) where T : class
		{
			return GetObject<T>(connection, "Select * from " + tableName + (!where.IsNull() ? " Where " + where : ""));
		}

		public static T GetObject<T>(this DbConnection connection, string sql) where T : class
		{
			using (RecordInterface ri = new RecordInterface(sql, connection))
				foreach (var record in ri)
				{
					// Only the first row is used. After loading, IAfterLoadDb takes precedence, so
					// an object implementing both hooks gets only that one called. Null is
					// returned when there are no rows.
					T o = (T)ReflectUti.Create(typeof(T));
					record.GetRecord(o);
					var after = o as IAfterLoadDb;
					if (after != null)
						after.OnAfterLoad();
					else
					{
						var a = o as ISerializable_AfterLoad;
						if (a != null)
							a.OnAfterLoad();
					}
					return o;
				}
			return null;
		}

		public static bool GetObject<T>(this DbConnection connection, string tableName, int id, T obj) where T : class
		{
			var table = GetTableSchema(tableName, connection);
			return GetObject<T>(connection, string.Format("select * from {0} where {1} = {2}", tableName, IdentityField(table), id), obj);
		}

		public static bool GetObject<T>(this DbConnection connection, string tableName, string where, T obj) where T : class
		{
			return GetObject<T>(connection, "Select * from " + tableName + (!where.IsNull() ? " Where " + where : ""), obj);
		}

		public static bool GetObject<T>(this DbConnection connection, string sql, T o) where T : class
		{
			// Fills the caller's instance instead of creating one and reports whether a row was
			// found.
			using (RecordInterface ri = new RecordInterface(sql, connection))
				foreach (var record in ri)
				{
					record.GetRecord(o);
					var after = o as IAfterLoadDb;
					if (after != null)
						after.OnAfterLoad();
					else
					{
						var a = o as ISerializable_AfterLoad;
						if (a != null)
							a.OnAfterLoad();
					}
					return true;
				}
			return false;
		}

		public static IEnumerable<T> GetObjects<T>(this DbConnection connection, string table, string where)
		{
			return connection.GetObjects<T>("select * from " + table + (!where.IsNull() ? " where " + where : ""));
		}

		/// <summary>
		/// {3, 7, 9} gives "3,7,9"; an empty sequence gives "null", so "in (null)" matches no rows.
		/// </summary>
		public static string IdListToSql(this IEnumerable<int> ids)
		{
			string tOut = null;
			foreach(var i in ids)
			{
				if (tOut != null)
					tOut += ",";
				tOut += i;
			}
			if (tOut.IsNull())
				tOut = "null";
			return tOut;
		}

		internal static string ParameterName(string columnName, DbConnection connection)
		{
			string name = "";
			// Only SqlConnection gets "@" names; any other connection gets an empty name.
			if (connection is SqlConnection)
				name = "@" + columnName;
			return name;
		}

		private static void AddInsertValue(DataTable table, DbCommand command, string column, object value, ref string fields, ref string values)
		{
			// Null values and names absent from the schema are skipped, so the column is left out
			// of the INSERT and the database default applies.
			if (value == null) return;
			var connection = command.Connection;

			DataColumn dc = table.Columns[column];
			if (dc == null) return;
			
			AddParameter(command, dc, value);

			// Both lists carry a leading comma; Insert either strips it with Substring(1) or
			// appends it after the id column.
			fields = fields + ",";
			values = values + ",";
			fields = fields + SurroundField(column, connection);
			values = values + ParameterName(dc.ColumnName, connection);
		}

		
		public static void Save(this DbConnection connection, string tableName, int id, Dictionary<string, object> values)
		{
			// An id of 0 or one Defs.IsNull accepts means insert; any other id updates that row.
			if(Defs.IsNull(id) || id == 0)
				Insert(connection, tableName, values);
			else
				Update(connection, tableName, id, values);
		}

		public static void Update(this DbConnection connection, string tableName, int id, Dictionary<string, object> values)
		{
			var idFieldName = IdentityField(GetTableSchema(tableName, connection));

			// With a null id, the id is taken first from an "Id" key, then from the identity
			// column's key, and the key is removed so it is not written as an assignment.
			if(Defs.IsNull(id))
			{
				if(values.ContainsKey("Id"))
				{
					id = (int)ReflectUti.ConvertTo(values["Id"], typeof(int));
					values.Remove("Id");
				}
			}
			if (Defs.IsNull(id))
			{
				if (values.ContainsKey(idFieldName))
				{
					id = (int)ReflectUti.ConvertTo(values[idFieldName], typeof(int));
					values.Remove(idFieldName);
				}
			}

			Update(connection, tableName, string.Format("{0} = {1}", idFieldName, id), values);
		}

		public static void Update(this DbConnection connection, string tableName, int id, string fieldName, object value)
		{
			var idFieldName = IdentityField(GetTableSchema(tableName, connection));
			// Updates a single field of the row whose identity column equals id.
			Update(connection, tableName, string.Format("{0} = {1}", idFieldName, id), new Dictionary<string, object>() { { fieldName, value } });
		}

		public static void Update(this DbConnection connection, string tableName, string where, string fieldName, object value)
		{
			Update(connection, tableName, where, new Dictionary<string, object>() { { fieldName, value } });
		}

		/// <summary>
		/// Builds a parameterised UPDATE from values, leaving out the identity column.
		/// PackageLoader values are inlined as SQL text, and null DateTimes and TNull become
		/// DBNull. LastChanged is set to UTC now, and LastUser and LastProgram to UserUti.idUser,
		/// when the schema has them and the caller did not supply them. The where text is appended
		/// as given.
		/// </summary>
		public static void Update(this DbConnection connection, string tableName, string where, Dictionary<string, object> values)
		{
			var table = GetTableSchema(tableName, connection);

			var idFieldName = IdentityField(table);
			tableName = SurroundField(tableName, connection);
			bool First = true;

			using (DbCommand cmd = connection.CreateCommand())
			{
				cmd.Transaction = Transaction.GetTransaction(connection);
				string sql = "Update " + tableName + " set ";
				// The identity key is filtered out so an id that is still in values never becomes
				// "Id = @Id".
				foreach (KeyValuePair<string, object> KeyAndValue in values.Where(e => e.Key != idFieldName))
				{
					DataColumn column = table.Columns[KeyAndValue.Key];
					if (KeyAndValue.Value is PackageLoader)
					{
						var n = KeyAndValue.Value as PackageLoader;
						AppendAssignment(column.ColumnName, ToSql(n.value), ref sql, ref First, connection);
					}
					else
					{
						if (KeyAndValue.Value is DateTime ? ((DateTime)KeyAndValue.Value).IsNull() : false)
							AddParameter(cmd, column, System.DBNull.Value);
						else if (KeyAndValue.Value is Defs.TNull)
							AddParameter(cmd, column, System.DBNull.Value);
						else
							AddParameter(cmd, column, KeyAndValue.Value);
						AppendAssignment(column.ColumnName, ParameterName(column.ColumnName, connection), ref sql, ref First, connection);
					}
				}
				if (table.Columns.IndexOf("LastChanged") >= 0)
				{
					if (!values.Contains(v => v.Key == "LastChanged"))
					{
						DataColumn dColumn = table.Columns["LastChanged"];
						AddParameter(cmd, dColumn, DateTime.UtcNow);
						AppendAssignment(dColumn.ColumnName, ParameterName(dColumn.ColumnName, connection), ref sql, ref First, connection);
					}
				}
				if (!Defs.IsNull(UserUti.idUser))
				{
					if (table.Columns.Contains("LastUser"))
					{
						if (!values.Contains(v => v.Key == "LastUser"))
						{
							DataColumn dColumn = table.Columns["LastUser"];
							AddParameter(cmd, dColumn, UserUti.idUser);
							AppendAssignment(dColumn.ColumnName, ParameterName(dColumn.ColumnName, connection), ref sql, ref First, connection);
						}
					}
				}
				if (!Defs.IsNull(UserUti.idUser))
				{
					if (table.Columns.Contains("LastProgram"))
					{
						if (!values.Contains(v => v.Key == "LastProgram"))
						{
							DataColumn dColumn = table.Columns["LastProgram"];
							AddParameter(cmd, dColumn, UserUti.idUser);
							AppendAssignment(dColumn.ColumnName, ParameterName(dColumn.ColumnName, connection), ref sql, ref First, connection);
						}
					}
				}
				if (!where.IsNull())
					sql += " Where " + where;
				cmd.CommandText = sql;
				// Prepare needs every parameter's type and size already set, which AddParameter
				// provides.
				cmd.Prepare();

				cmd.ExecuteCommand();
			}
		}

		/// <summary>
		/// Logs the innermost exception's type, source and stack trace to the debug file and then
		/// rethrows the original exception with its stack intact.
		/// </summary>
		internal static void ExecuteCommand(this DbCommand command)
		{
			try
			{
				int Rows = command.ExecuteNonQuery();
			}
			catch(Exception _e)
			{
				var e = DaltaraUti.InnerestException(_e);
				Debug.File(e.GetType().Name + " Error: " + e.GetType().FullName + "\n" + e.Source + "\n" + e.StackTrace);
				throw;
			}
		}

		internal static void AppendAssignment(string column, object value, ref string sql, ref bool first, DbConnection connection)
		{
			sql += (!first ? "," : "");
			first = false;
			sql += SurroundField(column, connection) + " = " + (value == null || value == DBNull.Value ? "null" : value.ToString());
		}

		public static int Save(this DbConnection connection, string tableName, object obj, int id = int.MaxValue, bool recursive = false)
		{
			// An id Defs.IsNull accepts, including the int.MaxValue default, inserts and returns
			// the new id; otherwise the row is updated and the given id returned.
			if (Defs.IsNull(id))
				return Insert(connection, tableName, obj);
			Update(connection, tableName, obj, id);
			return id;
		}

		public static int Insert(this DbConnection connection, string tableName, Dictionary<string, object> values, int id = int.MaxValue)
		{
			DataTable table = GetTableSchema(tableName, connection);

			// AutoIncrement?
			string idFieldName = IdentityField(table);

			tableName = SurroundField(tableName, connection);

			int idGenerator = 0;
			if(Defs.IsNull(id))
			{
				// A null id may come from the values themselves; the key is removed so the id
				// column is not added twice.
				if(values.ContainsKey(idFieldName))
				{
					id = (int)ReflectUti.ConvertTo(values[idFieldName], typeof(int));
					values.Remove(idFieldName);
				}
			}
			bool isIdentity = table.Columns[idFieldName].AutoIncrement;
			Transaction t = isIdentity ? null : new Transaction(connection, true);
			try
			{
				if (!isIdentity)
				{
					if (!table.Columns[idFieldName].AutoIncrement)
					{
						string sql = "select max(" + connection.Enclose(idFieldName) + ") from " + tableName;
						idGenerator = (Defs.IsNull(id) ? GetScalarAsInt(sql, connection) + 1: id);
					}
				}
				else
					idGenerator = id;

				string Into = string.Empty;
				string data = "";
				using (DbCommand cmd = connection.CreateCommand())
				{
					cmd.Transaction = Transaction.GetTransaction(connection);
					foreach (var KeyAndValue in values)
					{
						AddInsertValue(table, cmd, KeyAndValue.Key, KeyAndValue.Value, ref Into, ref data);
					}

					// Fills audit columns the caller did not supply. Created and LastChanged get
					// UTC now, and CreatedBy, CreatedProgram, LastUser and LastProgram get
					// UserUti.idUser when it is not null.
					if (table.Columns.Contains("Created"))
					{
						if (!values.Contains(v => v.Key == "Created"))
							AddInsertValue(table, cmd, "Created", DateTime.UtcNow, ref Into, ref data);
					}
					if (table.Columns.Contains("LastChanged"))
					{
						if(!values.Contains(v=> v.Key == "LastChanged"))
							AddInsertValue(table, cmd, "LastChanged", DateTime.UtcNow, ref Into, ref data);
					}
					if(!Defs.IsNull(UserUti.idUser))
					{
						if(table.Columns.Contains("CreatedBy"))
						{
							if (!values.Contains(v => v.Key == "CreatedBy"))
								AddInsertValue(table, cmd, "CreatedBy", UserUti.idUser, ref Into, ref data);
						}
					}
					if (!Defs.IsNull(UserUti.idUser))
					{
						if (table.Columns.Contains("CreatedProgram"))
						{
							if (!values.Contains(v => v.Key == "CreatedProgram"))
								AddInsertValue(table, cmd, "CreatedProgram", UserUti.idUser, ref Into, ref data);
						}
					}
					if (!Defs.IsNull(UserUti.idUser))
					{
						if (table.Columns.Contains("LastUser"))
						{
							if (!values.Contains(v => v.Key == "LastUser"))
								AddInsertValue(table, cmd, "LastUser", UserUti.idUser, ref Into, ref data);
						}
					}
					if (!Defs.IsNull(UserUti.idUser))
					{
						if (table.Columns.Contains("LastProgram"))
						{
							if (!values.Contains(v => v.Key == "LastProgram"))
								AddInsertValue(table, cmd, "LastProgram", UserUti.idUser, ref Into, ref data);
						}
					}

					string sql2;
					if (isIdentity)
					{
						// The select after the INSERT returns the identity just created, which
						// ExecuteScalar reads back below.
						sql2 = "INSERT INTO " + tableName + " (" + Into.Substring(1) + ") VALUES (" + data.Substring(1) + "); select @@identity";
					}
					else
						sql2 = "INSERT INTO " + tableName + " (" + idFieldName + Into + ") VALUES (" + idGenerator.ToString() + data + ")";

					string sql = sql2;
					cmd.CommandText = sql;
					cmd.Prepare();
					if (!isIdentity)
						cmd.ExecuteCommand();
					else
						idGenerator = GetValueAsInt(cmd.ExecuteScalar());
				}
			}
			finally
			{
				if(t != null)
				{
					t.Commit();
					t.Dispose();
				}
			}
			return idGenerator;
		}

		/// <summary>
		/// Collects each member whose name matches a schema column. Values ReflectUti.IsNull
		/// reports as null become DBNull, so the update clears those columns instead of skipping
		/// them.
		/// </summary>
		public static void Update(this DbConnection connection, string tableName, object obj, int id = int.MaxValue, bool recursive = false)
		{
			if (obj == null)
				return;
			var table = GetTableSchema(tableName, connection);
			var objType = obj.GetType();
			var values = new Dictionary<string, object>();
			foreach (var info in ReflectUti.EnumFields(objType, BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.Public | BindingFlags.FlattenHierarchy, recursive))
				{
					string fieldName = ReflectUti.Name(info, null, false, true);
					if (!fieldName.IsNull())
					{
						if (table.Columns.Contains(fieldName))
						{
							var value = ReflectUti.GetValue(info, obj);
							values[fieldName] = ReflectUti.IsNull(value) ? System.DBNull.Value : value;
						}
					}
				}
			if (values.Count == 0)
				return;
			connection.Update(tableName, id, values);
		}

		/// <summary>
		/// Leaves out the identity member and values ReflectUti.IsNull reports as null, so those
		/// columns take their database defaults. Returns Defs.Null when the object is null or has
		/// no matching member.
		/// </summary>
		public static int Insert(this DbConnection connection, string tableName, object obj, int id = int.MaxValue, bool recursive = false)
		{
			if (obj == null)
				return Defs.Null;
			var table = GetTableSchema(tableName, connection);
			var idFieldName = IdentityField(table);
			var objType = obj.GetType();
			var values = new Dictionary<string, object>();
			foreach (var info in ReflectUti.EnumFields(objType, BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.Public | BindingFlags.FlattenHierarchy, recursive))
			{
				string fieldName = ReflectUti.Name(info, null, false, true);
				if (!fieldName.IsNull())
				{
					if (table.Columns.Contains(fieldName))
					{
						if (fieldName == idFieldName) continue;
						var value = ReflectUti.GetValue(info, obj);
						if (!fieldName.IsNull())
							if (!ReflectUti.IsNull(value))
								values[fieldName] = value;
					}
				}
			}
			if (values.Count == 0)
				return Defs.Null;
			return connection.Insert(tableName, values, id);
		}

		/// <summary>
		/// Inserts many objects through one prepared command with a parameter per non-AutoIncrement
		/// column. Unmapped columns are sent as NULL. For non-identity tables the ids count up from
		/// max(Id)+1 inside one Transaction. A connection type without a helper makes the method
		/// return silently.
		/// </summary>
		public static void Insert<T>(this DbConnection connection, string tableName, List<T> list, bool recursive = false)
		{
			if (list == null || list.Count == 0) return;

			var connType = connection.GetType();
			if (!helpers.ContainsKey(connType))
				return;
			var helper = helpers[connType];

			DataTable table = GetTableSchema(tableName, connection);
			var idFieldName = IdentityField(table);

			tableName = SurroundField(tableName, connection);
			string idFieldName1 = IdentityField(table);

			var fields = new Dictionary<String, MemberInfo>();
			foreach (var info in ReflectUti.EnumFields(typeof(T), BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.Public | BindingFlags.FlattenHierarchy, recursive))
			{
				string fieldName = ReflectUti.Name(info, null, false, true);
				if (!fieldName.IsNull())
				{
					if (table.Columns.Contains(fieldName))
					{
						if (fieldName == idFieldName) continue;
						// The identity member is excluded, so for non-identity tables every row
						// takes its id from idGenerator.
						fields[fieldName] = info;
					}
				}
			}

			bool isIdentity = table.Columns[idFieldName1].AutoIncrement;
			Transaction t = isIdentity ? null : new Transaction(connection, true);
			try
			{
				int idGenerator = int.MaxValue;
				if (!isIdentity)
					idGenerator = GetScalarAsInt("select max(Id) from " + tableName, connection) + 1;
				
				// creiamo il comando una sola volta per ridurre il carico (bulk insert)
				var sb = new StringBuilder();
				using (DbCommand cmd = connection.CreateCommand())
				{
					cmd.Transaction = Transaction.GetTransaction(connection);
					sb.Append("INSERT INTO " + tableName + " (");					
					
					bool first = true;
					foreach (DataColumn col in table.Columns)
					{
						if (col.AutoIncrement) continue;
						if (!first) sb.Append(",");
						sb.Append(SurroundField(col.ColumnName, connection));
						first = false;
					}
					sb.Append(") VALUES (");

					var parameters = new Dictionary<string, DbParameter>();

					foreach (DataColumn col in table.Columns)
					{
						if (col.AutoIncrement) continue;
						if (parameters.Count > 0) sb.Append(",");

						// Parameters are named by position (@param0, @param1, ...) in the same
						// column order as the field list above.
						var name = String.Format("@param{0}", parameters.Count);
						sb.Append(name);

						DbParameter p = helper.GetParameter(name, connection);
						p.DbType = col.GetDbType();
						if (p.DbType == DbType.String || p.DbType == DbType.AnsiString)
							p.Size = col.MaxLength;
						parameters[col.ColumnName] = p;
										
						cmd.Parameters.Add(p);
					}
					sb.Append(")");
					cmd.CommandText = sb.ToString();
					cmd.Prepare();
									
				// inseriamo il blocco di righe
					foreach (var o in list)
					{
						bool hasId = false;
						// Every parameter is reset to DBNull before each row so values from the
						// previous object do not leak into columns it leaves unset.
						foreach (var p in parameters)
							p.Value.Value = DBNull.Value;
						foreach (var f in fields)
						{
							if (parameters.ContainsKey(f.Key))
							{
								var v = ReflectUti.GetValue(f.Value, o);
								if(!ReflectUti.IsNull(v))
									parameters[f.Key].Value = v;
							}
							if (f.Key == idFieldName1)
								hasId = true;
						}
						if (!hasId)
							if (parameters.ContainsKey(idFieldName1))
								parameters[idFieldName1].Value = idGenerator++;
						cmd.ExecuteCommand();
					}
				}
			}
			finally
			{
				if(t!=null)
				{
					t.Commit();
					t.Dispose();
				}
			}
		}

		/// <summary>
		/// Same prepared-command bulk insert as the generic overload, fed from dictionaries. Keys
		/// not in the schema are ignored, and a dictionary that carries the identity key keeps its
		/// own id without advancing the generator.
		/// </summary>
		public static void Insert(this DbConnection connection, string tableName, List<Dictionary<string, object>> list)
		{
			if (list == null || list.Count == 0) return;

			var connType = connection.GetType();
			if (!helpers.ContainsKey(connType))
				return;
			var helper = helpers[connType];

			DataTable table = GetTableSchema(tableName, connection);
			tableName = SurroundField(tableName, connection);
			var idFieldName = IdentityField(table);

			bool isIdentity = table.Columns[idFieldName].AutoIncrement;
			Transaction t = isIdentity ? null : new Transaction(connection, true);
			try
			{
				int idGenerator = int.MaxValue;
				if (!isIdentity)
					idGenerator = GetScalarAsInt("select max(Id) from " + tableName, connection) + 1;

				// creiamo il comando una sola volta per ridurre il carico (bulk insert)
				var sb = new StringBuilder();
				using (DbCommand cmd = connection.CreateCommand())
				{
					cmd.Transaction = Transaction.GetTransaction(connection);
					sb.Append("INSERT INTO " + tableName + " (");

					bool first = true;
					foreach (DataColumn col in table.Columns)
					{
						if (col.AutoIncrement) continue;
						if (!first) sb.Append(",");
						sb.Append(SurroundField(col.ColumnName, connection));
						first = false;
					}
					sb.Append(") VALUES (");

					var parameters = new Dictionary<string, DbParameter>();

					foreach (DataColumn col in table.Columns)
					{
						if (col.AutoIncrement) continue;
						if (parameters.Count > 0) sb.Append(",");

						var name = String.Format("@param{0}", parameters.Count);
						sb.Append(name);

						DbParameter p = helper.GetParameter(name, connection);
						p.DbType = col.GetDbType();
						if (p.DbType == DbType.String || p.DbType == DbType.AnsiString)
							p.Size = col.MaxLength;
						parameters[col.ColumnName] = p;

						cmd.Parameters.Add(p);
					}
					sb.Append(")");
					cmd.CommandText = sb.ToString();
					cmd.Prepare();

					// inseriamo il blocco di righe
					foreach (var initRec in list)
					{
						bool hasId = false;
						foreach (var p in parameters)
							p.Value.Value = DBNull.Value;
						foreach (var v in initRec)
						{
							if (parameters.ContainsKey(v.Key))
								parameters[v.Key].Value = v.Value;
							if (v.Key == idFieldName)
								hasId = true;
						}
						if (!hasId)
							if (parameters.ContainsKey(idFieldName))
							parameters[idFieldName].Value = idGenerator++;
						cmd.ExecuteCommand();
					}
				}
			}
			finally
			{
				if (t != null)
				{
					t.Commit();
					t.Dispose();
				}
			}
		}

		public static string IdentityField(this DataTable schema)
		{
			// The lookup ignores case, yet "Id" is returned as written; a schema without it falls
			// back to its first column.
			if (schema.Columns.Contains("Id"))
				return "Id";
			return schema.Columns[0].ColumnName;
		}

		/// <summary>
		/// Intermediate holder BeginInsert fills before copying the parameters and SQL into a
		/// BulkInsert.
		/// </summary>
		private class BulkInsertTemplate
		{
			internal string tableName;
			internal DataTable schema;
			internal string sql;
			internal string idFieldName;
			internal bool isIdentity;
			internal Dictionary<string, DbParameter> parameters;
		}

		/// <summary>
		/// A prepared INSERT that is reused for many rows. For non-identity tables the id is
		/// allocated in memory from a counter seeded once by BeginInsert. The caller owns it and
		/// must Dispose it to release the command.
		/// </summary>
		public class BulkInsert : IDisposable
		{
			internal DbConnection connection;
			internal DbCommand command;
			internal string idFieldName;
			internal Dictionary<string, DbParameter> parameters;
			internal int idGenerator;
			internal Dictionary<string, MemberInfo> fields;
			internal bool isIdentity;

			public void Dispose()
			{
				command.Dispose();
				parameters.Clear();
				fields?.Clear();
			}

			/// <summary>Inserisce un record nella tabella specificata nell inizializzazione del Bulk Insert</summary>
			/// <param name="data">Valori da inserire, per nome del campo</param>
			/// <returns>L'Id della riga appena inserita</returns>
			public int Insert(Dictionary<string, object> data)
			{
				// Resets every parameter to DBNull so a row never inherits values from the
				// previous call; keys without a parameter are ignored.
				foreach (var p in parameters.Values)
					p.Value = DBNull.Value;
				foreach (var record in data)
					if (parameters.ContainsKey(record.Key))
						parameters[record.Key].Value = record.Value;

				if (!isIdentity)
				{
					// The counter overrides any id in data. With a counter of 42, the row gets 42,
					// 42 is returned and the next call uses 43.
					parameters[idFieldName].Value = idGenerator++;
					command.ExecuteCommand();
					return idGenerator - 1;
				}
				else
					return GetValueAsInt(command.ExecuteScalar());
			}

			/// <summary>Inserisce una Classe nella tabella specificata nell inizializzazione del Bulk Insert</summary>
			/// <param name="o">Classe con il contenuto da inserire nel DB</param>
			/// <returns>L'Id della riga appena inserita</returns>
			public int Insert(object o)
			{
				if (o == null)
					return Defs.Null;

				// Preparazione onde velocizzare l'inserimento e permetterne la chiamata maggiori volte rispetto al precedente
				if (fields == null)
				{
					// The member map is built from the first object's type and reused for every
					// later call.
					fields = new Dictionary<string, MemberInfo>();
					var objType = o.GetType();
					foreach (var fieldName in parameters.Keys)
					{
						var info = ReflectUti.FindField(objType, fieldName, BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance | BindingFlags.FlattenHierarchy);
						if (info != null)
							fields[fieldName] = info;
					}
				}

				// Only parameters with a mapped member are assigned; the rest keep the value they
				// already hold.
				foreach(var record in parameters)
					if (fields.ContainsKey(record.Key))
						parameters[record.Key].Value = ReflectUti.GetValue(fields[record.Key], o);

				if (!isIdentity)
				{
					parameters[idFieldName].Value = idGenerator++;
					command.ExecuteCommand();
					return idGenerator - 1;
				}
				else
					return GetValueAsInt(command.ExecuteScalar());
			}
		}

		/// <summary>  Inizializza il Bulk Insert (passando direttamente la lista di campi) </summary>
		/// <param name="connection">Connessione al DB</param>
		/// <param name="tableName">Nome della tabella con cui operare</param>
		/// <param name="fields">Elenco di stringe con il nome dei campi correlati</param>
		/// <returns>La classe di inserimento bulk</returns>
		public static BulkInsert BeginInsert(this DbConnection connection, string tableName, List<string> fields = null)
		{
			// Prepares a BulkInsert for the table, optionally limited to the named columns
			// (matched by exact case). Returns null for a connection type without a helper. The
			// table name goes in as given.
			var connType = connection.GetType();
			if (!helpers.ContainsKey(connType))
				return null;
			var helper = helpers[connType];

			DataTable table = GetTableSchema(tableName, connection);
			StringBuilder sb = new StringBuilder();
			var idFieldName = IdentityField(table);

			var template = new BulkInsertTemplate();
			template.tableName = tableName;
			template.schema = table;
			template.idFieldName = idFieldName;
			template.isIdentity = table.Columns[idFieldName].AutoIncrement;

			sb.Append("INSERT INTO " + tableName + " (");
			bool first = true;
			foreach (DataColumn col in table.Columns)
			{
				if (fields != null)
					if (!fields.Contains(col.ColumnName))
						continue;
				if (col.AutoIncrement) continue;

				if (!first) sb.Append(",");
				sb.Append(SurroundField(col.ColumnName, connection));
				first = false;
			}
			sb.Append(") VALUES (");

			template.parameters = new Dictionary<string, DbParameter>();
			foreach (DataColumn col in table.Columns)
			{
				if (col.AutoIncrement) continue;
				if (fields != null && !fields.Contains(col.ColumnName)) continue;
				if (template.parameters.Count > 0) sb.Append(",");

				var name = String.Format("@param{0}", template.parameters.Count);
				sb.Append(name);

				DbParameter p = helper.GetParameter(name, connection);
				p.DbType = col.GetDbType();
				if (p.DbType == DbType.String || p.DbType == DbType.AnsiString)
					p.Size = col.MaxLength;
				template.parameters[col.ColumnName] = p;
			}
			sb.Append(")");
			// Identity tables read their generated id back through this trailing select with
			// ExecuteScalar.
			if (template.isIdentity)
				sb.Append("; select @@identity");
			template.sql = sb.ToString();

			var bulkInsert = new BulkInsert();
			bulkInsert.connection = connection;
			bulkInsert.idFieldName = IdentityField(template.schema);
			bulkInsert.isIdentity = template.isIdentity;
			bulkInsert.command = connection.CreateCommand();
			bulkInsert.command.Transaction = Transaction.GetTransaction(connection);
			bulkInsert.idGenerator = int.MaxValue;
			bulkInsert.parameters = new Dictionary<string, DbParameter>();
			foreach (var p in template.parameters)
				bulkInsert.parameters[p.Key] = p.Value;

			// Ottimiziamo l'id allocator se non è di tipo IDENTITY
			if (bulkInsert.isIdentity == false)
			{
				string maxId = "select max(" + bulkInsert.idFieldName + ") from " + tableName;
				// Seeds the in-memory id counter once from max(id)+1; later Insert calls do not
				// query the table again.
				bulkInsert.idGenerator = GetScalarAsInt(maxId, connection) + 1;
			}

			foreach (var p in template.parameters.Values)
				bulkInsert.command.Parameters.Add(p);
			bulkInsert.command.CommandText = template.sql;
			bulkInsert.command.Prepare();

			return bulkInsert;
		}

		public static DbType GetDbType(this DataColumn dc)
		{
			return ToDbType(dc.DataType);
		}

		public static DbType ToDbType(this Type t)
		{
			if (dbTypes == null)
			{
				dbTypes = new Hashtable();
				dbTypes.Add(typeof(bool), DbType.Boolean);
				dbTypes.Add(typeof(short), DbType.Int16);
				dbTypes.Add(typeof(int), DbType.Int32);
				dbTypes.Add(typeof(long), DbType.Int64);
				dbTypes.Add(typeof(float), DbType.Single);
				dbTypes.Add(typeof(double), DbType.Double);
				dbTypes.Add(typeof(decimal), DbType.Decimal);
				dbTypes.Add(typeof(string), DbType.AnsiString);
				dbTypes.Add(typeof(DateTime), DbType.DateTime);
				dbTypes.Add(typeof(byte[]), DbType.Binary);
				dbTypes.Add(typeof(Guid), DbType.Guid);
			}
			// A type missing from the map unboxes null and throws NullReferenceException, since
			// this lookup has no Variant fallback like ConvertToDbType.
			return (DbType)dbTypes[t];
		}

		public static IEnumerable<string> Tables(this DbConnection connection)
		{
			// The dictionary indexer throws KeyNotFoundException for a connection type without a
			// helper.
			var help = helpers[connection.GetType()];
			return help.Tables(connection);
		}

		public static void ShrinkAspNetState(string connectionString, bool justPurgeExpiredSessions = false)
		{
			// Opens a dedicated connection for the cleanup and closes it afterwards.
			using (var conn = ConnectSql(connectionString))
			{
				ShrinkAspNetState(conn, justPurgeExpiredSessions);
				conn.Close();
			}
		}

		public static void ShrinkAspNetState(this DbConnection connection, bool justPurgeExpiredSessions = false)
		{
			string sql;
			// Deletes session rows created two or more hours ago, with a two-hour command timeout.
			sql = @"DELETE FROM [dbo].[ASPStateTempSessions] WHERE DATEDIFF(HOUR, [Created], GETDATE()) >= 2 ;";
			connection.ExecuteCommand(sql, TimeSpan.FromMinutes(120));

			if (!justPurgeExpiredSessions)
			{
				// The full mode also deletes rows carrying a fixed SessionItemShort marker value,
				// shrinks the current database (id 0) down to 10 percent free space and rebuilds
				// the session table's indexes.
				sql = @"DELETE FROM ASPStateTempSessions WHERE DATEDIFF(HOUR, Created, GETDATE()) >= 2 OR SessionItemShort = 0xFF;";
				connection.ExecuteCommand(sql, TimeSpan.FromMinutes(120));

				sql = @"DBCC SHRINKDATABASE(0, 10)";
				connection.ExecuteCommand(sql, TimeSpan.FromMinutes(120));

				sql = @"DBCC DBREINDEX ('dbo.ASPStateTempSessions')";
				connection.ExecuteCommand(sql, TimeSpan.FromMinutes(120));
			}
		}

		public static DbConnection NewConnection(Func<DbConnection> OpenConnection)
		{
			// Tracks each connection the factory returns with its UTC creation time and stack
			// trace; the Disposed handler removes the entry again.
			var conn = OpenConnection();
			openConnections[conn] = new MemoryOptions()
			{
				created = DateTime.UtcNow,
				trace = Environment.StackTrace
			};

			ReportConnections();

			conn.Disposed += (object sender, EventArgs e) => {
				MemoryOptions removed;
				bool success = openConnections.TryRemove(conn, out removed);
				ReportConnections();
			};

			return conn;
		}

		internal static void ReportConnections()
		{
			// Runs at most once per minute. It writes a report only when more than one connection
			// is tracked, listing those older than one minute, oldest first, with the stack lines
			// that contain either of two fixed markers.
			var diff = (DateTime.Now - lastConnectionReport);
			if (diff.TotalMinutes < 1) return;
			lastConnectionReport = DateTime.Now;

			if (openConnections.Count > 1)
			{
				var sb = new StringBuilder();
				sb.Append(String.Format("--- CONNECTIONS ---\r\n   (Elements: {0})\r\n", openConnections.Count));
				int i = 0;
				foreach (var o in openConnections.Values.Secure().Where(e => e.created < DateTime.UtcNow.AddMinutes(-1)).OrderBy(e => e.created))
				{
					sb.Append(String.Format(" -> {0}. {1}\r\n", ++i, o.created));
					foreach (var l in o.trace.ToLines(false).Where(e => e.Contains("Daltara") || e.Contains("Sefirot")))
						sb.Append("        " + l + "\r\n");
				}

				Debug.File(sb.ToString());
			}
		}

		/// <summary>
		/// SQL Server implementation used for every SqlConnection: bracket quoting, SqlDataAdapter,
		/// SqlParameter, a fixed-format datetime literal and the list of base tables.
		/// </summary>
		private class SqlServerHelper : SqlHelper
		{
			public override Type type
			{
				get
				{
					return typeof(SqlConnection);
				}
			}

			public override string Enclose(string name)
			{
				// "Orders" becomes "[Orders]"; a name IsNull() accepts is returned without
				// brackets.
				if (!name.IsNull())
					return "[" + name + "]";
				return name;
			}

			public override DbDataAdapter GetAdapter(string command, DbConnection connection)
			{
				return new SqlDataAdapter(command, ((SqlConnection)connection));
			}

			public override DbParameter GetParameter(DataColumn column, object value, DbConnection connection)
			{
				// Type, size and decimal facets come from CreateSqlParameter, and a null value is
				// sent as DBNull.
				var param = SqlUti.CreateSqlParameter(column.Table.TableName, column, connection);
				if (column.MaxLength > 0)
					param.Size = column.MaxLength;
				param.Value = value ?? System.DBNull.Value;
				return param;
			}

			public override DbParameter GetParameter(string name, DbConnection connection)
			{
				// Creates a named parameter holding DBNull; callers set its DbType and Size
				// afterwards.
				return new SqlParameter(name, System.DBNull.Value);
			}

			public override string ToSql(DateTime value, DbConnection connection)
			{
				return "Convert(datetime, '" + value.ToString("yyyyMMdd HH:mm:ss.fff") + "', 102)";
			}

			public override IEnumerable<string> Tables(DbConnection connection)
			{
				// Lazy; lists base tables only, so views are excluded, and the reader stays open
				// until enumeration ends.
				using (var ri = new RecordInterface("select TABLE_NAME from INFORMATION_SCHEMA.tables where TABLE_TYPE='BASE TABLE'", connection))
					foreach (var record in ri)
						yield return record.GetString(0);
			}
		}
	}
}
