namespace TeltaZo
{
    /// <summary>A field control that shows a value.</summary>
    public interface IRField
    {
        object DataValue { get; set; }
    }

    /// <summary>A field control the user can edit when it is enabled.</summary>
    public interface IRWField : IRField
    {
        bool Enabled { get; set; }
    }

    /// <summary>An editable field control bound to a table column.</summary>
    public interface IRWDataField : IRWField, IRDataField
    {
    }
}
