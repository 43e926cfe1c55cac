/*
 * Stores the attributes and child elements of one ElasticObject node, along with its name, value,
 * content and parent. Attributes sit in a map keyed by name. Children go into lists keyed by each
 * child's InternalName at the moment it is added, so several children may share a name.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using TeltaZo;

namespace EvlaBex.Elastic.Lib
{
	public class SimpleHierarchyWrapper : IElasticHierarchyWrapper, IHierarchyWrapperProvider<ElasticObject>
	{
		private Dictionary<string, ElasticObject> attributes = new Dictionary<string, ElasticObject>();
		private Dictionary<string, List<ElasticObject>> elements = new Dictionary<string, List<ElasticObject>>();
		private object internalContent;
		private object internalValue;
		private string internalName;
		private TeltaZo.ElasticObject internalParent;

		public System.Collections.Generic.IEnumerable<System.Collections.Generic.KeyValuePair<string, TeltaZo.ElasticObject>> Attributes
		{
			get { return this.attributes; }
		}

		public bool HasAttribute(System.String name)
		{
			return this.attributes.ContainsKey(name);
		}

		/// <summary>
		/// Returns null instead of throwing when the name is absent.
		/// </summary>
		public TeltaZo.ElasticObject Attribute(System.String name)
		{
			if (HasAttribute(name))
			{
				return this.attributes[name];
			}
			return null;
		}

		/// <summary>
		/// Scans the flattened children and returns the first whose InternalName equals name, or
		/// null if none does.
		/// </summary>
		public TeltaZo.ElasticObject Element(System.String name)
		{
			return this.Elements.FirstOrDefault(x => x.InternalName == name);
		}

		public System.Collections.Generic.IEnumerable<TeltaZo.ElasticObject> Elements
		{
			// Flattens every name bucket into one lazy sequence, rebuilt on each enumeration.
			get { return this.elements.SelectMany(pair => pair.Value, (pair, element) => element); }
		}

		public void AddAttribute(string key, ElasticObject value)
		{
			// Dictionary.Add throws ArgumentException if the key already exists.
			this.attributes.Add(key, value);
		}

		public void RemoveAttribute(string key)
		{
			this.attributes.Remove(key);
		}

		/// <summary>
		/// Files the element under its current InternalName; renaming it later leaves it in the old
		/// bucket, where RemoveElement will not look.
		/// </summary>
		public void AddElement(ElasticObject element)
		{
			if (!this.elements.ContainsKey(element.InternalName))
			{
				this.elements[element.InternalName] = new List<ElasticObject>();
			}
			this.elements[element.InternalName].Add(element);
		}

		public void RemoveElement(ElasticObject element)
		{
			if (this.elements.ContainsKey(element.InternalName))
			{
				if (this.elements[element.InternalName].Contains(element))
				{
					// Removes only the first occurrence; an emptied bucket stays in the map.
					this.elements[element.InternalName].Remove(element);
				}
			}
		}

		public object InternalContent
		{
			get { return this.internalContent; }
			set { this.internalContent = value; }
		}

		public object InternalValue
		{
			get { return this.internalValue; }
			set { this.internalValue = value; }
		}

		public string InternalName
		{
			get { return this.internalName; }
			set { this.internalName = value; }
		}

		public TeltaZo.ElasticObject InternalParent
		{
			get { return this.internalParent; }
			set { this.internalParent = value; }
		}

		public void SetAttributeValue(String name, Object obj)
		{
			// The indexer throws KeyNotFoundException for an unknown name, unlike Attribute.
			this.attributes[name].InternalValue = obj;
		}

		public Object GetAttributeValue(String name)
		{
			return this.attributes[name].InternalValue;
		}
	}
}
