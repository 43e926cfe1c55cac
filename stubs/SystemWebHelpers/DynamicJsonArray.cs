// Stand-in for System.Web.Helpers.DynamicJsonArray, which is not served here: a JSON array read by
// Json.Decode, enumerated item by item.
using System.Collections;
using System.Collections.Generic;
using System.Dynamic;

namespace System.Web.Helpers
{
    public class DynamicJsonArray : DynamicObject, IEnumerable<object>
    {
        internal readonly object[] _arrayValues;

        public DynamicJsonArray(object[] arrayValues)
        {
            _arrayValues = arrayValues;
        }

        public IEnumerator<object> GetEnumerator() => ((IEnumerable<object>)_arrayValues).GetEnumerator();

        IEnumerator IEnumerable.GetEnumerator() => _arrayValues.GetEnumerator();
    }
}
