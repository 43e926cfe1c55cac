/*
 * Serializes object graphs into JSON by filling a tree of ExpandoObject blocks and encoding the
 * root with System.Web.Helpers.Json. WriteToString is the entry point: it creates a writer and
 * calls Write, which sends serializable objects, named lists, simple attribute-typed values and
 * other objects down separate paths. Objects write their own content back through this writer via
 * WriteAttribute and Write, which store into currentBlock. Each named nested object therefore
 * swaps currentBlock in and restores the previous block afterwards.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Reflection;
using System.Text;
using System.Linq;
using System.Drawing;
using System.Dynamic;
using System.Web.Helpers;

namespace TeltaZo
{
	public class SerializeJSonWriter : ISerializerWriter, IDisposable
	{
        /// <summary>
        /// Exposed through fullSave; WriteToString sets it on the writer it creates.
        /// </summary>
        internal bool onlyFull = false;
		private SerializeAttribute _currentAttribute = null;
		/// <summary>
		/// The JSON object currently receiving values; it starts as the root block and is replaced
		/// temporarily while a named child object or list entry is written.
		/// </summary>
		private ExpandoObject currentBlock=null;

		/// <summary>
		/// Private, so within this code instances come only from WriteToString.
		/// </summary>
		private SerializeJSonWriter()
		{
			currentBlock = new ExpandoObject();
		}
		#region IDisposable Members
		public void Dispose()
		{
			currentBlock = null;
		}
		#endregion
		#region ISerializeWriter implementation
		public SerializeAttribute saCurrent
		{
			set
			{
				_currentAttribute = value;
			}
			get
			{
				return _currentAttribute;
			}
		}
        public bool fullSave
        {
            get
            {
                return onlyFull;
            }
        }

        public override string ToString()
		{
			// Wraps the root block so Json.Encode emits its dynamic members as JSON properties.
			return Json.Encode(new DynamicJsonObject(currentBlock));
		}

		public void Write(object o, string Name)
		{
			Write(Name, o);
		}

		public void Write(string Name, object o, bool saveType = false)
		{
			// Null values are left out entirely rather than written as JSON null.
			if (o == null) return;

			IDictionary<string, object> container = currentBlock;

			ISerializable isr = o as ISerializable;
			if (isr != null)
			{
				var prevCurrentBlock = currentBlock;
				// With a name the object gets its own nested block; without one, its members are
				// merged into the current block, which is how WriteToString writes the root.
				if (!StringUti.IsNull(Name))
				{
					currentBlock = new ExpandoObject();
					container[Name] = currentBlock;
				}

				// The type name goes in first, under Serializer.typeOfName, ahead of the object's
				// own values.
				if (saveType)
				{
					string typeString = ReflectUti.FriendlyName(o.GetType(), true);
					if (typeString != null)
						WriteAttribute(null, Serializer.typeOfName, typeString, null);
				}

				// The object writes itself by calling back into this writer, so its values land in
				// currentBlock.
				isr.Write(this);

				if (!StringUti.IsNull(Name)) currentBlock = prevCurrentBlock;
				
				return;
			}

			// Only named lists are handled here; an unnamed list falls through to the simple or
			// object path below.
			if (o is IList)
			{
                // lista di oggetti
				if (!StringUti.IsNull(Name))
				{
					IList ilist = o as IList;
					// An empty list is skipped, so no property appears for it.
					if (ilist.Count == 0) return;
                    var prevCurrentBlock = currentBlock;
                    var list = new List<DynamicJsonObject>();

					string lastType = null;
					foreach (object entry in ilist)
					{
						if (entry != null)
						{
							currentBlock = new ExpandoObject();

							string nt = ReflectUti.FriendlyName(entry.GetType(), true);
							if (!StringUti.IsNull(nt))
							{
								// The type name is written only when it differs from the previous
								// non-null entry: for entries of types A, A, B the first and third
								// blocks carry it and the second does not.
								if (lastType != nt)
								{
									WriteAttribute(null, Serializer.typeOfName, nt, null);
									lastType = nt;
								}
							}

							WriteObject(entry);

                            list.Add(new DynamicJsonObject(currentBlock));
						}
					}
					// Restore the outer block before storing the list, since each entry replaced
					// currentBlock.
					currentBlock = prevCurrentBlock;

					container[Name] = list;

					return;
				}
			}

			// semplice
			if (Serializer.IsAttribute(o.GetType()))
			{
				// Attribute-typed values are stored as their ToString text under Name.
				container[Name] = o.ToString();
			}
			else
			{
				var prevCurrentBlock = currentBlock;
				if (!StringUti.IsNull(Name))
				{
					currentBlock = new ExpandoObject();
					container[Name] = currentBlock;
				}
				if (saveType)
				{
					string typeString = ReflectUti.FriendlyName(o.GetType(), true);
					if (typeString != null)
						WriteAttribute(null, Serializer.typeOfName, typeString, null);
				}

				WriteObject(o);

				if (!StringUti.IsNull(Name)) currentBlock = prevCurrentBlock;
			}
		}
		#endregion

		private void WriteObjectArray(IList list)
		{
		}
		private void WriteObject(object o)
		{
			// Dictionary keys become property names: string keys as they are, int keys prefixed
			// with i (key 3 becomes i3), enum keys through ReflectUti.ToName, and keys of any
			// other type are skipped. A dictionary then still goes on to the attribute and member
			// passes below.
			IDictionary dict = o as IDictionary;
			if (dict != null)
			{
				IDictionaryEnumerator dictEnum = dict.GetEnumerator();
				while (dictEnum.MoveNext())
				{
					DictionaryEntry de = (DictionaryEntry)dictEnum.Current;

					string stringKey = de.Key as string;
					if (stringKey != null)
					{
						Write(de.Value, stringKey);
					}
					else
					{
						object keyObject = de.Key;
						if (keyObject is Int32)
						{
							int index = (int)keyObject;
							Write(de.Value, string.Format("i{0}", index));
						}
						else
						{
							Enum key = de.Key as Enum;
							if (key != null)
							{
								Write(de.Value, ReflectUti.ToName(key, true));
							}
						}
					}
				}
			}
			else
			{
				IList ilist = o as IList;
				// Lists return here, so their attributes and members are not written.
				if (ilist != null)
				{
					WriteObjectArray(ilist);
					return;
				}
			}

			// now look for fields/properties
			// store native value or a reference depending on how it is marked SaveAttribute
			Serializer.WriteAttributes(this, o, (string)null);

			// ok last tentative to see if the object has the ISerializable interface
			Serializer.WriteMembers(this, o);
		}
        /// <summary>
        /// Stores one value in currentBlock, choosing its representation by the value's exact
        /// runtime type, so subclasses do not match the type-equality branches; a null name or
        /// value throws.
        /// </summary>
        public bool WriteAttribute(MemberInfo mi, string name, object value, SerializeAttribute attr)
        {
            if (name == null || value == null)
                throw new Exception("WriteAttribute: " + name + " cannot be null");

            IDictionary<string, object> container = currentBlock;

            Type t = value.GetType();

            if (t == typeof(string))
            {
                container[name] = value;
            }
            else if (t == typeof(int))
            {
                // Values equal to Defs.Null count as unset and are omitted.
                if ((int)value != Defs.Null)
                    container[name] = value;
            }
            else if (t == typeof(double))
            {
                // Rounding happens before the Defs.Null check, so the comparison uses the rounded
                // value.
                double dbval = (double)value;
                if (attr != null)
                {
                    if (attr.decimals != null)
                        dbval = MathUti.Round(dbval, (int)attr.decimals);
                }
                if (dbval != Defs.Null)
                    container[name] = dbval;
            }
            else if (t == typeof(decimal))
            {
                decimal decval = (decimal)value;
                if (attr != null)
                {
                    if (attr.decimals != null)
                        decval = MathUti.Round(decval, (int)attr.decimals);
                }
                if (decval != Defs.Null)
                    container[name] = decval;
            }
            else if (t == typeof(Boolean))
            {
                container[name] = value;
            }
            else if (t == typeof(DateTime))
            {
                // Converted to UTC and written as text in the round-trip O format.
                container[name] = ((DateTime)value).ToUniversalTime().ToString("O");
            }
            else if (t == typeof(Color))
            {
                container[name] = ColorUti.ToHtml((Color)value);
            }
            else if (t == typeof(Guid))
            {
                container[name] = value;
            }
            else if (t.IsEnum)
            {
                // An enum whose name comes back empty is not written, and the method returns
                // false.
                var valueName = ReflectUti.EnumToName(value, false, false);
                if (StringUti.IsNull(valueName))
                    return false;

                container[name] = valueName;
            }
            else
            {
                ISerializableAsValue isv = value as ISerializableAsValue;
                if (isv != null)
                {
                    // Types implementing ISerializableAsValue supply the value to store
                    // themselves.
                    container[name] = isv.SerializableValue;
                }
                else
                {
                    // serialize with specific serializer only if flagged by attribute
                    if (mi == null || ReflectUti.HasAttribute<SerializeAttribute>(mi) == false || ReflectUti.Attribute<SerializeAttribute>(mi).nativeSerializer == false)
                        throw new Exception("WriteAttribute: " + name + " cannot manage type ");


                    // Reached only when the member carries a SerializeAttribute with
                    // nativeSerializer set; otherwise the exception above is thrown.
                    container[name] = ReflectUti.Serialize(value);
                }
            }

			return true;
        }
        public bool WriteAttribute(string name, object data)
		{
			return true;
		}

		/// <summary>
		/// Converts one object to JSON text; null input returns null rather than a JSON literal.
		/// </summary>
		static public string WriteToString(object o, bool saveType = false, bool onlyFull = false)
		{
			if (o == null)
				return null;

            IList ilist = o as IList;
            if (ilist != null)
            {
                StringBuilder sb = new StringBuilder();
                // Lists are assembled as array text by hand, each entry serialized recursively by
                // this method and separated by a comma and newline.
                sb.Append("[\n");

                bool first = true;
                foreach (var entry in ilist)
                {
                    // Null entries are dropped, as in a named list, so the array can be shorter
                    // than the list.
                    if (entry == null)
                        continue;
                    if (!first)
                    {
                        sb.Append(",\n");
                    }
                    sb.Append(WriteToString(entry, saveType, onlyFull));
                    first = false;
                }
                sb.Append("]");

                return sb.ToString();
            }

            if (Serializer.IsAttribute(o.GetType()))
                return Json.Encode(o.ToString());

            using (var sw = new SerializeJSonWriter())
            {
                sw.onlyFull = onlyFull;
                // A null name writes the object's members straight into the root block.
                sw.Write(null, o, saveType);

                return sw.ToString();
            }
		}

		public void Write(object o)
		{
			throw new NotSupportedException();
		}

		/// <summary>
		/// Replaces tab, newline, carriage return, form feed, backspace, both quote kinds and
		/// backslash with backslash escapes and copies other characters unchanged; a tab, for
		/// example, becomes a backslash followed by t. Null or empty input gives an empty string.
		/// </summary>
		public static string EscapeString(string s)
		{
			if (StringUti.IsNull(s))
				return string.Empty;

			StringBuilder buffer = new StringBuilder();
			for (int i = 0; i < s.Length; i++)
			{
				string str;
				char c = s[i];
				switch (c)
				{
					case '\t':
						str = @"\t";
						break;
					case '\n':
						str = @"\n";
						break;
					case '\r':
						str = @"\r";
						break;
					case '\f':
						str = @"\f";
						break;
					case '\b':
						str = @"\b";
						break;
					case '"':
						str = @"\""";
						break;
					case '\'':
						str = @"\'";
						break;
					case '\\':
						str = @"\\";
						break;
					default:
						str = null;
						break;
				}

				if (str == null)
					buffer.Append(c);
				else
					buffer.Append(str);
			}
			return buffer.ToString();
		}

		public void WriteContent(string content)
		{
			throw new NotSupportedException();
		}

		public void WriteContent(string name, string content)
		{
			throw new NotSupportedException();
		}
	}
}
