namespace TeltaZo
{
    /// <summary>The current row of a RecordInterface, handed out while enumerating it.</summary>
    public class RecordReader
    {
        private readonly RecordInterface recordInterface;

        public RecordReader(RecordInterface recordInterface)
        {
            this.recordInterface = recordInterface;
        }

        /// <summary>The value of a column by position; NULL is DBNull.Value.</summary>
        public object this[int index] => recordInterface.GetField(index);

        public object GetField(string fieldName)
        {
            return recordInterface.GetField(fieldName);
        }

        public string GetString(int index)
        {
            return recordInterface.GetString(index);
        }

        public int GetFieldAsInt(string fieldName, int defaultValue)
        {
            return recordInterface.GetInt(fieldName, defaultValue);
        }

        /// <summary>Fills o's members from the row's columns of the same names.</summary>
        public void GetRecord(object o, bool preferSerialize = false)
        {
            recordInterface.ReadRecord(o, preferSerialize);
        }
    }
}
