using System.Collections.Generic;
using System.Data.Common;

namespace TeltaZo
{
    public static partial class SqlUti
    {
        /// <summary>True when the database holds a view of that name.</summary>
        private static bool IsView(string name, DbConnection connection)
        {
            using (DbCommand cmd = connection.CreateCommand())
            {
                cmd.CommandText = "SELECT COUNT(*) FROM INFORMATION_SCHEMA.VIEWS WHERE TABLE_NAME = @name";
                cmd.Transaction = Transaction.GetTransaction(connection);
                DbParameter p = cmd.CreateParameter();
                p.ParameterName = "@name";
                p.Value = name;
                cmd.Parameters.Add(p);
                return System.Convert.ToInt32(cmd.ExecuteScalar()) > 0;
            }
        }

        /// <summary>One T per row of the query, filled and told it is loaded as GetObject does.</summary>
        public static IEnumerable<T> GetObjects<T>(this DbConnection connection, string sql)
        {
            using (RecordInterface ri = new RecordInterface(sql, connection))
                foreach (var record in ri)
                {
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
                    yield return o;
                }
        }
    }
}
