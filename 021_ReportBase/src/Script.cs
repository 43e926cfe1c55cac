/*
 * Declares horizontal and vertical alignment choices, each with a Default.
 */
using TeltaZo;

namespace ReportBase
{   public enum Alignment  { Default, Left, Center, Right, Both }
    public enum VerticalAlignment { Default, Top, Middle, Bottom }
}
