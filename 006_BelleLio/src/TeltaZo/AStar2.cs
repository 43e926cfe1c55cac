namespace TeltaZo
{
    /// <summary>Nodes of an A* search kept in a SortedList by total cost (BelleLio.SortedListExtensions).</summary>
    public class AStar2<T>
    {
        public interface INode
        {
            double totalCost { get; }
        }
    }
}
