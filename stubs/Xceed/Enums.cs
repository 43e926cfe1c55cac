// Stand-in for Xceed.Document.NET: the enums, Border and Formatting that 021_ReportBase uses (values it names only).
using System.Drawing;

namespace Xceed.Document.NET
{
    public enum Alignment { left, center, right, both }

    public enum VerticalAlignment { Top, Center, Bottom }

    public enum Script { none, superscript, subscript }

    public enum BorderStyle { Tcbs_nil, Tcbs_single }

    /// <summary>Border widths; one is a half-point line.</summary>
    public enum BorderSize { one }

    public enum TableBorderType { Top, Bottom, Left, Right, InsideH, InsideV }

    public enum TableCellBorderType { Top, Bottom, Left, Right }

    /// <summary>Custom takes the table style named by Table.CustomTableDesignName.</summary>
    public enum TableDesign { Custom }

    public enum PictureWrappingStyle { WrapInLineWithText }

    /// <summary>Switches of the TOC field, written as \o, \u, \z, \h.</summary>
    public enum TableOfContentsSwitches { O, U, Z, H }

    /// <summary>Both: styles of the inserted document that this one lacks are added.</summary>
    public enum MergingMode { Both }

    public class Border
    {
        public Border(BorderStyle style, BorderSize size, int space, Color color)
        {
            Tcbs = style;
            Size = size;
            Space = space;
            Color = color;
        }

        public BorderStyle Tcbs { get; set; }
        public BorderSize Size { get; set; }
        public int Space { get; set; }
        public Color Color { get; set; }
    }

    /// <summary>Run formatting; a null member leaves that property unset.</summary>
    public class Formatting
    {
        public bool? Bold { get; set; }
        public bool? Italic { get; set; }
        public Color? FontColor { get; set; }
        public Script? Script { get; set; }
    }
}
