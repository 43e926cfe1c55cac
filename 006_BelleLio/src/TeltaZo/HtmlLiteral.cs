/*
 * Holds one text run whose inner HTML, outer HTML and string form are the same.
 */
namespace TeltaZo
{
	public class HtmlLiteral : HtmlElement
	{
		public override string innerHtml
		{
			get
			{
				return this._html;
			}
		}

		public override string html
		{
			get
			{
				return this._html;
			}
		}

		public override string ToString()
		{
			return this._html;
		}

		public string _html;
	}
}
