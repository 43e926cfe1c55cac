/*
 * Runs a SQL query on a DbConnection and wraps the resulting DbDataReader, which the constructor
 * already advances to the first row, so Eof is set at once for an empty result. Column values are
 * read by index or by name through typed getters that turn database nulls into defaults, with
 * names resolved through a dictionary built from the reader's columns. Rows can be copied into
 * objects by reflection, one row through the ReadRecord methods or every row through ReadRecords,
 * which walks the enumerator. Enumeration hands out one shared RecordReader whose row moves with
 * Read, and it closes the reader when the rows run out.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Linq;
using System.Reflection;
using System.Threading;

namespace TeltaZo
{
    public class RecordInterface : IDisposable, IEnumerable<RecordReader>, IEnumerable
    {
        /// <summary>
        /// Counted in seconds, as DbCommand.CommandTimeout counts them.
        /// </summary>
        private const int CommandTimeout = 45;

        /// <summary>
        /// The command behind Result; Close disposes it and sets it to null.
        /// </summary>
        private DbCommand fResult;
        private DbDataReader Result;
        private bool sEof;
        /// <summary>
        /// Set only after the constructor has run the query and read the first row; Close checks it
        /// before touching Result.
        /// </summary>
        private bool fOpened;
        private string fSelect;
        private Dictionary<string, MemberInfo> fields2Members;
        /// <summary>
        /// Maps column names to ordinals; the constructor replaces it with a case-sensitive or
        /// case-insensitive map.
        /// </summary>
        private Dictionary<string, int> fieldIndices = new Dictionary<string, int>(StringComparer.InvariantCultureIgnoreCase);
        public RecordInterface(string sSelect, DbConnection Connection, bool caseSensitive = false)
        {
            // The lowered copy is used only for the checks, and sSelect keeps its case. When the
            // text neither contains one table string nor starts with another, a third table string
            // is put in front of the query.
            string lower = sSelect.ToLower();
            if (!lower.Contains(BelleLio.LineTree.ResolveAssembly(1976)) && !lower.StartsWith(BelleLio.LineTree.ResolveAssembly(1991)))
            {
                sSelect = BelleLio.LineTree.ResolveAssembly(1927) + sSelect;
            }
            fieldIndices = !caseSensitive ? new Dictionary<string, int>(StringComparer.InvariantCultureIgnoreCase) : new Dictionary<string, int>();
            fSelect = sSelect;
            // The using disposes the command once the reader is open, while fResult keeps the
            // reference for Close.
            using (DbCommand dbCommand = fResult = Connection.CreateCommand())
            {
                fResult.CommandText = sSelect;
                fResult.Connection = Connection;
                // Attaches whatever transaction Transaction.GetTransaction returns for this
                // connection.
                fResult.Transaction = Transaction.GetTransaction(Connection);
                fResult.CommandTimeout = 45;
                Result = fResult.ExecuteReader();
            }
            int num = 0;
            // Maps every column name to its ordinal. With duplicate names, or names that differ
            // only in case when matching ignores case, the last column wins.
            while (num < Result.FieldCount)
            {
                fieldIndices[Result.GetName(num)] = num;
                num++;
            }
            // Positions the reader on the first row, or sets Eof when there is none.
            bool eof = Read();
            fOpened = true;
        }

        public void Dispose()
        {
            Close();
        }

        ~RecordInterface()
        {
            Close();
        }

        public string select => fSelect;

        public string this[string sField] => GetString(sField);

        public int GetFieldIndex(string sField)
        {
            int tag = default(int);
            // A name with no matching column gives -1.
            return (!fieldIndices.TryGetValue(sField, out tag)) ? (-1) : tag;
        }

        public bool FieldExists(string FieldName)
        {
            return GetFieldIndex(FieldName) >= 0;
        }

        public bool FieldIsNull(int iField)
        {
            return Result.IsDBNull(iField);
        }

        public bool FieldIsNull(string sField)
        {
            return FieldIsNull(GetFieldIndex(sField));
        }

        public string GetString(int iField)
        {
            if (FieldIsNull(iField))
            {
                return null;
            }
            return Result.GetString(iField);
        }

        /// <summary>
        /// Unlike GetString, this returns an empty string for null and uses ToString, so it accepts
        /// any column type.
        /// </summary>
        public string GetSecureString(int iField)
        {
            object field = GetField(iField);
            if (field != null && field != DBNull.Value)
            {
                return field.ToString();
            }
            return string.Empty;
        }

        public string GetString(string sField)
        {
            return (!FieldIsNull(sField)) ? GetString(GetFieldIndex(sField)) : null;
        }

        public string GetSecureString(string sField)
        {
            return (!FieldIsNull(sField)) ? GetSecureString(GetFieldIndex(sField)) : "";
        }

        public object GetField(string sField)
        {
            // Resolves the name through the reader's own GetOrdinal rather than fieldIndices; a
            // null column gives DBNull.Value, not null.
            int ordinal = Result.GetOrdinal(sField);
            return (ordinal >= 0 && !Result.IsDBNull(ordinal)) ? GetField(ordinal) : DBNull.Value;
        }

        public object GetField(int iField)
        {
            return Result.GetValue(iField);
        }

        public int GetInt(string sField)
        {
            return GetInt(sField, 0);
        }

        public int GetInt(string sField, int Default)
        {
            return (!FieldIsNull(sField)) ? GetInt(GetFieldIndex(sField), Default) : Default;
        }

        public int GetInt(int iField)
        {
            return GetInt(iField, 0);
        }

        public int GetInt(int iField, int Default)
        {
            // Byte and short columns are widened to int, and any other type is read through
            // GetInt32. A null column gives Default.
            return (!Result.IsDBNull(iField)) ? ((Result.GetFieldType(iField) == typeof(byte)) ? Result.GetByte(iField) : ((Result.GetFieldType(iField) == typeof(short)) ? Result.GetInt16(iField) : Result.GetInt32(iField))) : Default;
        }

        public decimal GetDecimal(string sField)
        {
            return (!FieldIsNull(sField)) ? GetDecimal(GetFieldIndex(sField)) : default(decimal);
        }

        public decimal GetDecimal(int iField)
        {
            if (Result.IsDBNull(iField))
            {
                return default(decimal);
            }
            // Double columns are cast to decimal, which throws OverflowException for values
            // outside decimal's range; other types go through GetDecimal.
            return (Result.GetFieldType(iField) == typeof(double)) ? ((decimal)Result.GetDouble(iField)) : Result.GetDecimal(iField);
        }

        public double GetDouble(string sField)
        {
            return GetDouble(GetFieldIndex(sField));
        }

        public double GetDouble(int iField)
        {
            if (Result.IsDBNull(iField))
            {
                return 0.0;
            }
            // Decimal and float columns are converted, and all other types are read with
            // GetDouble. A null column gives 0.0.
            return (Result.GetFieldType(iField) == typeof(decimal)) ? ((double)Result.GetDecimal(iField)) : ((Result.GetFieldType(iField) == typeof(float)) ? ((double)Result.GetFloat(iField)) : Result.GetDouble(iField));
        }

        public DateTime GetDateTime(string sField)
        {
            return (!FieldIsNull(sField)) ? GetDateTime(GetFieldIndex(sField)) : default(DateTime);
        }

        public DateTime GetDateTime(int iField)
        {
            return (!Result.IsDBNull(iField)) ? Result.GetDateTime(iField) : default(DateTime);
        }

        public bool GetBool(string sField)
        {
            return (!FieldIsNull(sField)) ? GetBool(GetFieldIndex(sField)) : false;
        }

        public bool GetBool(int iField)
        {
            return (!Result.IsDBNull(iField)) ? Result.GetBoolean(iField) : false;
        }

        public bool Read()
        {
            // Once the end is reached, the reader is not asked again.
            if (sEof)
            {
                return false;
            }
            sEof = !Result.Read();
            return !sEof;
        }

        public void Close()
        {
            // Result is touched only after the constructor has finished, and the command is
            // disposed and cleared so a second call skips it. Dispose and the finalizer both end
            // up here.
            if (fOpened)
            {
                if (!Result.IsClosed)
                {
                    Result.Close();
                }
            }
            if (fResult != null)
            {
                fResult.Dispose();
                fResult = null;
            }
        }

        public void ReadRecord(object o, bool preferSerialize = false, bool acceptDefault = true)
        {
            if (o == null || Eof)
            {
                return;
            }
            // The column-to-member map is built on the first call from the type of that call's
            // object, then cached and reused on every later call.
            if (fields2Members == null)
            {
                Dictionary<string, MemberInfo> dictionary = fields2Members = new Dictionary<string, MemberInfo>();
                using (IEnumerator<MemberInfo> enumerator = ReflectUti.EnumFields(o.GetType(), BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.FlattenHierarchy, true).GetEnumerator())
                {
                    while (enumerator.MoveNext())
                    {
                        MemberInfo current = enumerator.Current;
                        // Members marked NoSerialize are skipped. Only members whose name from
                        // ReflectUti.Name matches a column are kept, keyed by the reader's own
                        // column name so that the later GetField(string) lookup finds it.
                        if (!ReflectUti.HasAttribute<NoSerializeAttribute>(current))
                        {
                            string text = ReflectUti.Name(current, null, acceptDefault, preferSerialize);
                            if (text != null)
                            {
                                int fieldIndex = GetFieldIndex(text);
                                if (fieldIndex >= 0)
                                {
                                    dictionary[GetFieldName(fieldIndex)] = current;
                                }
                            }
                        }
                    }
                }
            }
            using (Dictionary<string, MemberInfo>.Enumerator enumerator2 = fields2Members.GetEnumerator())
            {
                while (enumerator2.MoveNext())
                {
                    KeyValuePair<string, MemberInfo> current2 = enumerator2.Current;
                    MemberInfo value = current2.Value;
                    // Each value is converted to the member's type; a null or DBNull result leaves
                    // the member as it was.
                    object obj = ReflectUti.ConvertTo(GetField(current2.Key), ReflectUti.FieldType(value));
                    if (obj != DBNull.Value && obj != null)
                    {
                        ReflectUti.SetValue(value, o, obj);
                    }
                }
            }
        }

        public static bool ReadRecord(string sql, object o, DbConnection connection)
        {
            using (RecordInterface ar = new RecordInterface(sql, connection))
            {
                // Returns false without touching o when the query has no rows; otherwise only the
                // first row is copied.
                if (ar.Eof)
                {
                    return false;
                }
                ar.ReadRecord(o, true, true);
            }
            return true;
        }

        public static List<T> ReadRecords<T>(string sql, DbConnection connection)
        {
            List<T> list = new List<T>();
            using (RecordInterface recordInterface = new RecordInterface(sql, connection))
            {
                using (IEnumerator<RecordReader> enumerator = recordInterface.GetEnumerator())
                {
                    // Each row gets a new T, filled through the shared RecordReader before the
                    // enumerator advances.
                    while (enumerator.MoveNext())
                    {
                        RecordReader current = enumerator.Current;
                        T o = (T)ReflectUti.Create(typeof(T));
                        current.GetRecord(o, true);
                        list.Add(o);
                    }
                }
            }
            return list;
        }

        public bool Eof => sEof;

        public int FieldCount => Result.VisibleFieldCount;

        public IEnumerable<string> fields
        {
            get
            {
                for (int i = 0; i < Result.VisibleFieldCount; i++)
                {
                    yield return Result.GetName(i);
                }
            }
        }

        public string GetFieldName(int Index)
        {
            return Result.GetName(Index);
        }

        public Type GetFieldType(int Index)
        {
            return Result.GetFieldType(Index);
        }

        public string GetLocalizedField(string FieldName)
        {
            // The upper-cased two-letter language code, such as FR for a French culture, so a
            // field named Name is first looked up as NameFR.
            string twoLetterISOLanguageName = Thread.CurrentThread.CurrentCulture.TwoLetterISOLanguageName.ToUpper();
            if (FieldExists(FieldName + twoLetterISOLanguageName))
            {
                string @string = GetString(FieldName + twoLetterISOLanguageName);
                if (!StringUti.IsNull(@string))
                {
                    return @string;
                }
            }
            // Falls back to the plain column, which reads as an empty string when null. If that is
            // still empty and the language differs from a fixed table code, the column with that
            // code appended is tried.
            string text = GetSecureString(FieldName);
            if (StringUti.IsNull(text) && twoLetterISOLanguageName != BelleLio.LineTree.ResolveAssembly(1971))
            {
                string text2 = FieldName;
                string text3 = BelleLio.LineTree.ResolveAssembly(1971);
                if (FieldExists(text2 + text3))
                {
                    text = GetString(FieldName + BelleLio.LineTree.ResolveAssembly(1971));
                }
            }
            return text;
        }

        public static T ReadRecord<T>(string tableName, int id, DbConnection connection, bool preferSerialize = true) where T : class
        {
            // The query is assembled from two table strings placed around the enclosed table name,
            // with id appended as text.
            return ReadRecord<T>(BelleLio.LineTree.ResolveAssembly(1927) + SqlUti.Enclose(connection, tableName) + BelleLio.LineTree.ResolveAssembly(1906) + id.ToString(), connection, preferSerialize);
        }

        public static T ReadRecord<T>(string sql, DbConnection connection, bool preferSerialize = true) where T : class
        {
            using (RecordInterface ac = new RecordInterface(sql, connection))
            {
                T t;
                if (ac.Eof)
                {
                    t = default(T);
                    return t;
                }
                t = (ReflectUti.Create(typeof(T)) as T);
                // Unlike the instance ReadRecord, this scan omits FlattenHierarchy and builds no
                // cache.
                using (IEnumerator<MemberInfo> enumerator = ReflectUti.EnumFields(typeof(T), BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public, false).GetEnumerator())
                {
                    while (enumerator.MoveNext())
                    {
                        MemberInfo current = enumerator.Current;
                        if (!ReflectUti.HasAttribute<NoSerializeAttribute>(current))
                        {
                            string text = ReflectUti.Name(current, null, true, preferSerialize);
                            int fieldIndex = ac.GetFieldIndex(text);
                            if (fieldIndex >= 0)
                            {
                                object field = ac.GetField(fieldIndex);
                                // Assigns a value only when its runtime type equals the member's
                                // type exactly, with no conversion, so an int member facing a long
                                // value is left unset.
                                if (field != DBNull.Value && ReflectUti.FieldType(current) == field.GetType())
                                {
                                    ReflectUti.SetValue(current, t, field);
                                }
                            }
                        }
                    }
                }
                return t;
            }
        }

        /// <summary>
        /// Null once Eof is reached.
        /// </summary>
        public RecordReader recordReader => (!Eof) ? new RecordReader(this) : null;

        public IEnumerator<RecordReader> GetEnumerator()
        {
            if (!Eof)
            {
                // The same reader object is yielded for every row, and its data changes when Read
                // advances, so a caller must use it before asking for the next item.
                RecordReader reader = new RecordReader(this);
                while (!Eof)
                {
                    yield return reader;
                    Read();
                }
            }
            // Reached once the rows run out, closing the reader and the command.
            Close();
        }

        public IEnumerable<RecordReader> first
        {
            get
            {
                if (Eof)
                {
                    yield break;
                }
                yield return new RecordReader(this);
                // Runs when the consumer asks for a second item, so the reader closes after the
                // first row has been used.
                Close();
            }
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }
    }
}
