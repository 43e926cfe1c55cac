// Stand-in for System.Web.Helpers.Json (ASP.NET Web Pages), which is not served here.
// Written from its callers in 006_BelleLio: Encode and Decode hand the JSON text work on to Newtonsoft.Json.
using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace System.Web.Helpers
{
    public static class Json
    {
        /// <summary>Writes an object (dictionaries, ExpandoObject, lists, DynamicJsonObject/Array, values) as JSON text.</summary>
        public static string Encode(object value)
        {
            return JsonConvert.SerializeObject(value, Formatting.None, new DynamicJsonConverter());
        }

        /// <summary>Reads JSON text: an object gives a DynamicJsonObject, an array a DynamicJsonArray,
        /// a value its number, string or bool. Dates stay strings.</summary>
        public static dynamic Decode(string value)
        {
            using (var reader = new JsonTextReader(new IO.StringReader(value)) { DateParseHandling = DateParseHandling.None })
                return Wrap(JToken.Load(reader));
        }

        static object Wrap(JToken token)
        {
            switch (token.Type)
            {
                case JTokenType.Object:
                    var values = new Dictionary<string, object>();
                    foreach (var p in ((JObject)token).Properties())
                        values[p.Name] = Wrap(p.Value);
                    return new DynamicJsonObject(values);
                case JTokenType.Array:
                    return new DynamicJsonArray(token.Select(Wrap).ToArray());
                case JTokenType.Null:
                case JTokenType.Undefined:
                    return null;
                default:
                    return ((JValue)token).Value;
            }
        }

        /// <summary>Writes DynamicJsonObject as a JSON object and DynamicJsonArray as a JSON array.</summary>
        class DynamicJsonConverter : JsonConverter
        {
            public override bool CanConvert(Type objectType) =>
                objectType == typeof(DynamicJsonObject) || objectType == typeof(DynamicJsonArray);

            public override bool CanRead => false;

            public override object ReadJson(JsonReader reader, Type objectType, object existingValue, JsonSerializer serializer) =>
                throw new NotSupportedException();

            public override void WriteJson(JsonWriter writer, object value, JsonSerializer serializer)
            {
                if (value is DynamicJsonObject o)
                    serializer.Serialize(writer, o._values);
                else
                    serializer.Serialize(writer, ((DynamicJsonArray)value)._arrayValues);
            }
        }
    }
}
