/*
 * Plain holder that pairs a table name and a field name with a value.
 */
namespace TeltaZo
{
    public class BeforePopulateArg
    {
        public string tableName;
        public string fieldName;
        public object value;
    }
}
