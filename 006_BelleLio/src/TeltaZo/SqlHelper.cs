/*
 * Declares, without implementation, the provider-specific SQL work a subclass must supply for a
 * DbConnection: building parameters and data adapters, quoting names, writing a DateTime as SQL
 * text and listing the tables.
 */
using System;
using System.Collections.Generic;
using System.Data.Common;
using System.Data;

namespace TeltaZo {
    public abstract class SqlHelper
    {
        public abstract Type type { get; }

        public abstract DbParameter GetParameter(DataColumn Column, object Value, DbConnection connection);
        public abstract DbParameter GetParameter(string name, DbConnection connection);

        public abstract DbDataAdapter GetAdapter(string command, DbConnection connection);
        public abstract string Enclose(string name);

        public abstract string ToSql(DateTime dateTime, DbConnection connection);

        public abstract IEnumerable<string> Tables(DbConnection connection);
    }
}
