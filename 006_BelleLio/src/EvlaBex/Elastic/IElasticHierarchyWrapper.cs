using TeltaZo;

namespace EvlaBex.Elastic
{
    /// <summary>Holds the attributes of an ElasticObject, its name and its value.</summary>
    public interface IElasticHierarchyWrapper
    {
        void AddAttribute(string key, ElasticObject value);
        bool HasAttribute(string name);
        object GetAttributeValue(string name);
        string InternalName { get; set; }
        object InternalValue { get; set; }
    }

    /// <summary>Provides the hierarchy of T; SimpleHierarchyWrapper does it for ElasticObject.</summary>
    public interface IHierarchyWrapperProvider<T>
    {
    }

    /// <summary>Extension methods on ElasticObject; none is called yet.</summary>
    public static class DynamicExtensions
    {
    }
}
