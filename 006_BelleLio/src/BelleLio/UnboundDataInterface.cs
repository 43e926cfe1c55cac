/*
 * A DataInterfaceBase specialised with the empty NoControl type and built from a table name, an
 * optional filter and a connection. Its field setup runs MakeSchema and then records an empty
 * field dictionary, so no per-field entries are mapped.
 */
using System.Collections.Generic;
using System.Data.Common;

namespace BelleLio
{
    internal class UnboundDataInterface : TeltaZo.DataInterfaceBase<UnboundDataInterface.NoControl>
    {
        public UnboundDataInterface(string tableName, DbConnection connection)
            : base(tableName, null, null, connection)
        {
        }

        public UnboundDataInterface(string tableName, string filter, DbConnection connection) 
            : base(tableName, filter, null, connection)
        {
        }
        /// <summary>
        /// Does nothing when fields are already built or no parent is set.
        /// </summary>
        protected override void MakeFields(object o = null)
        {
            if (vField != null || parent == null)
                return;
            vField = BuildFields(o);
        }

        private Dictionary<string, TeltaZo.DataInterfaceBase<UnboundDataInterface.NoControl>.FieldInfo> BuildFields(object parent = null)
        {
            MakeSchema(parent);
            return new Dictionary<string, TeltaZo.DataInterfaceBase<UnboundDataInterface.NoControl>.FieldInfo>();
        }

        public class NoControl
        {
        }
    }
}
