/*
 * Per-column settings; unit is passed to Convert for that column's cell values.
 */
namespace ReportBase
{
    public class Column
    {
        public object unit;

        public VerticalAlignment verticalAlignment { get; set; }

        public Column()
        {
        }
    }
}
