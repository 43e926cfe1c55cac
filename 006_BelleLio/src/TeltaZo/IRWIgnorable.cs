namespace TeltaZo
{
    /// <summary>An editable field that DataInterfaceBase leaves out of a save while mustIgnore is set.</summary>
    public interface IRWIgnorable
    {
        bool mustIgnore { get; }
    }
}
