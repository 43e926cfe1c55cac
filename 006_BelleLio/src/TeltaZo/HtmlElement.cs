/*
 * Base of the parsed tree: each element enumerates its direct children, none by default, and
 * childrenAll walks them depth first.
 */
using System.Collections;
using System.Collections.Generic;

namespace TeltaZo
{
	public abstract class HtmlElement : IEnumerable<HtmlElement>
	{
		public abstract string innerHtml { get; }

		public abstract string html { get; }

		/// <summary>
		/// Leaves yield nothing, which ends childrenAll's recursion.
		/// </summary>
		public virtual IEnumerator<HtmlElement> GetEnumerator()
		{
			yield break;
		}

		IEnumerator IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}

		public IEnumerable<HtmlElement> childrenAll
		{
			get
			{
				foreach (HtmlElement tag in this)
				{
					yield return tag;
					foreach (HtmlElement nested in tag.childrenAll)
					{
						yield return nested;
					}
				}
			}
		}
	}
}
