using System.Dynamic;
using EvlaBex.Elastic;
using EvlaBex.Elastic.Lib;

namespace TeltaZo
{
    /// <summary>
    /// A dynamic record: values added by name read back as members (record.Name), as
    /// SqlUti.GetRecords makes one per row.
    /// </summary>
    public class ElasticObject : DynamicObject
    {
        private readonly IElasticHierarchyWrapper elasticProvider = new SimpleHierarchyWrapper();

        public string InternalName
        {
            get { return elasticProvider.InternalName; }
            set { elasticProvider.InternalName = value; }
        }

        public object InternalValue
        {
            get { return elasticProvider.InternalValue; }
            set { elasticProvider.InternalValue = value; }
        }

        /// <summary>Adds a named value; a name given twice throws ArgumentException.</summary>
        public void Add(string name, object value)
        {
            elasticProvider.AddAttribute(name, new ElasticObject { InternalName = name, InternalValue = value });
        }

        public override bool TryGetMember(GetMemberBinder binder, out object result)
        {
            result = elasticProvider.HasAttribute(binder.Name) ? elasticProvider.GetAttributeValue(binder.Name) : null;
            return elasticProvider.HasAttribute(binder.Name);
        }
    }
}
