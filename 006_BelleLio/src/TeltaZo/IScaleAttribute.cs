namespace TeltaZo
{
    /// <summary>Gives the unit type by which MathUti.ScaleValue looks up a scale.</summary>
    public interface IScaleAttribute
    {
        object unitType { get; }
    }
}
