// Stand-in for System.Web.Helpers.DynamicJsonObject, which is not served here: a JSON object read by
// Json.Decode or wrapped for Json.Encode. Its members are kept in the private field _values
// (a Dictionary), which TeltaZo.SerializeJSonReader reads by reflection.
using System.Collections.Generic;
using System.Dynamic;

namespace System.Web.Helpers
{
    public class DynamicJsonObject : DynamicObject
    {
        internal readonly Dictionary<string, object> _values;

        public DynamicJsonObject(IDictionary<string, object> values)
        {
            _values = new Dictionary<string, object>(values);
        }

        /// <summary>A member that the object does not hold reads as null.</summary>
        public override bool TryGetMember(GetMemberBinder binder, out object result)
        {
            _values.TryGetValue(binder.Name, out result);
            return true;
        }
    }
}
