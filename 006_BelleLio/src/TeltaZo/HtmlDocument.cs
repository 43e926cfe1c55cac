/*
 * Parses an HTML string in one pass into a tree of tags and text literals kept in a root list.
 * Parse walks the characters and hands each opening '<' to ParseTag. ParseTag reads the name and
 * attributes through ParseTagName and ParseAttribute, and all three advance one shared index by
 * reference. Open tags wait on a stack and join their parent when closed, and any failure is
 * rethrown with the line and column reached.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using BelleLio;

namespace TeltaZo
{
	public class HtmlDocument : IEnumerable<HtmlElement>
	{
		/// <summary>
		/// Parsing happens entirely in the constructor, so a malformed string throws here and no
		/// instance is produced.
		/// </summary>
		public HtmlDocument(string html)
		{
			this.Parse(html);
		}

		private void Parse(string html)
		{
			int line = 0;
			int column = 0;
			// Each regex match is replaced by one '\n' per Environment.NewLine in its first group,
			// so the removed spans still advance the line counter. A match with no line breaks
			// disappears entirely.
			html = Regex.Replace(html, LineTree.ResolveAssembly(13331), (Match match) =>
			{
				string[] separator = StringArrays.CreateArray(1);
				separator[0] = Environment.NewLine;
				int count = match.Groups[1].Value.Split(separator, StringSplitOptions.None).Length - 1;
				if (count <= 0)
				{
					return string.Empty;
				}
				return new string('\n', count);
			}, RegexOptions.Singleline);
			this.elements.Clear();
			// The stack holds tags whose closing tag has not been read yet, and a tag is attached
			// to its parent only when it leaves the stack.
			Stack<HtmlTag> stack = new Stack<HtmlTag>();
			string text = string.Empty;
			try
			{
				for (int i = 0; i < html.Length; i++)
				{
					char c = html[i];
					column++;
					if (c != '<')
					{
						if (c != '\n')
						{
							text += c.ToString();
						}
						else
						{
							line++;
							column = 0;
							text += c.ToString();
						}
					}
					else
					{
						// A closing tag's name is skipped, not compared, so whatever tag is on top
						// of the stack is closed; '</b>' ends an open 'i' as well.
						if (html[i + 1] == '/')
						{
							i++;
							while (html[i] != '>')
							{
								i++;
							}
							HtmlTag htmlTag = stack.Pop();
							if (!StringUti.IsNull(text))
							{
								htmlTag.children.Add(new HtmlLiteral
								{
									_html = text
								});
								text = string.Empty;
							}
							if (stack.Count > 0)
							{
								stack.Peek().children.Add(htmlTag);
							}
							else
							{
								this.elements.Add(htmlTag);
							}
						}
						else
						{
							if (!StringUti.IsNull(text))
							{
								if (stack.Count > 0)
								{
									stack.Peek().children.Add(new HtmlLiteral
									{
										_html = text
									});
								}
								else
								{
									this.elements.Add(new HtmlLiteral
									{
										_html = text
									});
								}
								text = string.Empty;
							}
							bool autoClosing;
							// ParseTag leaves i on the tag's last character, so the loop's
							// increment resumes right after it. A null result, from a comment,
							// adds nothing.
							HtmlElement htmlElement = this.ParseTag(html, ref i, out autoClosing);
							bool isEmpty = htmlElement == null;
							if (!isEmpty)
							{
								if (autoClosing)
								{
									if (htmlElement is HtmlTag)
									{
										(htmlElement as HtmlTag).autoClosing = true;
									}
									if (stack.Count > 0)
									{
										stack.Peek().children.Add(htmlElement);
									}
									else
									{
										this.elements.Add(htmlElement);
									}
								}
								else
								{
									stack.Push((HtmlTag)htmlElement);
								}
							}
						}
					}
				}
				if (stack.Count > 0 && !StringUti.IsNull(text))
				{
					stack.Peek().children.Add(new HtmlLiteral
					{
						_html = text
					});
					text = string.Empty;
				}
				// Unclosed tags are closed from the inside out, each nested into the one below it,
				// with the outermost reaching the root.
				while (stack.Count > 0)
				{
					HtmlTag openTag = stack.Pop();
					if (stack.Count > 0)
					{
						stack.Peek().children.Add(openTag);
					}
					else
					{
						this.elements.Add(openTag);
					}
				}
				if (!StringUti.IsNull(text))
				{
					this.elements.Add(new HtmlLiteral
					{
						_html = text
					});
				}
			}
			catch (Exception ex)
			{
				// Line and column are counted from zero and reported from one; the exception also
				// keeps the zero-based line.
				HtmlDocumentException documentException = new HtmlDocumentException(string.Format(LineTree.ResolveAssembly(13356), ex.Message, line + 1, column + 1));
				documentException.line = line;
				throw documentException;
			}
		}

		/// <summary>
		/// Called with position on '&lt;'. It returns with position on the last character consumed,
		/// and autoClosing tells the caller whether the element is already complete.
		/// </summary>
		private HtmlElement ParseTag(string html, ref int position, out bool autoClosing)
		{
			autoClosing = false;
			string name = this.ParseTagName(html, ref position);
			// For these three names the whole span from '<' through the resolved terminator is
			// kept as one literal. If the terminator is absent, the name is parsed as an ordinary
			// tag instead.
			bool isLiteralTag = name == LineTree.ResolveAssembly(13401) || name == LineTree.ResolveAssembly(13418) || name == LineTree.ResolveAssembly(13427);
			HtmlElement result;
			if (isLiteralTag)
			{
				int start = position - name.Length - 1;
				string terminator = LineTree.ResolveAssembly(10788);
				int end = html.IndexOf(terminator, position + 1);
				bool found = end > 0;
				if (found)
				{
					autoClosing = true;
					position = end + terminator.Length - 1;
					result = new HtmlLiteral
					{
						_html = html.Substring(start, end - start + 2)
					};
					return result;
				}
			}
			bool isComment = name == LineTree.ResolveAssembly(13436);
			if (isComment)
			{
				// The scan stops on the '>' of the first '-->'; reaching the end of input ends the
				// comment without an error.
				while (position < html.Length)
				{
					if (html[position] == '-' && position < html.Length - 2 && html[position + 1] == '-' && html[position + 2] == '>')
					{
						position += 2;
						break;
					}
					position++;
				}
				result = null;
			}
			else
			{
				HtmlTag htmlTag = new HtmlTag();
				htmlTag.name = name;
				bool isRawContentTag = name == LineTree.ResolveAssembly(13443);
				if (isRawContentTag)
				{
					while (html[position] != '>')
					{
						this.ParseAttribute(html, ref position, htmlTag);
					}
					string closing = LineTree.ResolveAssembly(13456);
					int end = html.IndexOf(closing, position + 1);
					bool found = end > 0;
					if (found)
					{
						htmlTag.children.Add(new HtmlLiteral
						{
							_html = html.Substring(position + 1, end - position - 1)
						});
						// Position ends just before the closing marker, so the body is kept verbatim
						// as one literal and never parsed, and the marker then closes the tag.
						position = end - 1;
					}
					result = htmlTag;
				}
				else
				{
					while (true)
					{
						char c = html[position];
						if (c == '/')
						{
							if (html[position + 1] != '>')
							{
								throw new Exception(LineTree.ResolveAssembly(13475));
							}
							position++;
							autoClosing = true;
							result = htmlTag;
							break;
						}
						if (c == '>')
						{
							// A plain '>' still completes the element at once when the name
							// matches this resolved name.
							autoClosing = htmlTag.name == LineTree.ResolveAssembly(13516);
							result = htmlTag;
							break;
						}
						this.ParseAttribute(html, ref position, htmlTag);
					}
				}
			}
			return result;
		}

		/// <summary>
		/// Skips the '&lt;' and collects characters until a space, '/' or '&gt;', leaving position
		/// on that delimiter. Running off the end throws.
		/// </summary>
		private string ParseTagName(string html, ref int position)
		{
			string text = string.Empty;
			position++;
			while (position < html.Length)
			{
				char c = html[position];
				switch (c)
				{
				case ' ':
				case '/':
				case '>':
					return text;
				// After '(', spaces and '>' no longer end the name: everything up to '/>' or the
				// end of input is taken, with position left on the '/'.
				case '(':
				{
					text += c.ToString();
					position++;
					while (position < html.Length)
					{
						c = html[position];
						if (c == '/')
						{
							bool closes = html[position + 1] == '>';
							if (closes)
							{
								return text;
							}
							text += c.ToString();
						}
						else
						{
							text += c.ToString();
						}
						position++;
					}
					return text;
				}
				default:
					text += c.ToString();
					position++;
					break;
				}
			}
			throw new Exception(LineTree.ResolveAssembly(13527));
		}

		/// <summary>
		/// Steps past the current character, then reads one attribute. For ' a="b"', the name
		/// becomes "a", '=' takes '"' as the quote, and 'b' fills the value. The second quote then
		/// stores attributes["a"] = "b" under the lower-cased name and leaves position just after
		/// it. A bare name that ends at a space or '&gt;' returns without storing anything.
		/// </summary>
		private void ParseAttribute(string html, ref int position, HtmlTag tag)
		{
			string name = string.Empty;
			StringBuilder value = new StringBuilder();
			char quote = '.';
			bool inName = false;
			position++;
			while (position < html.Length)
			{
				char c = html[position];
				switch (c)
				{
				case ' ':
				{
					bool keep = !inName || StringUti.IsNull(name);
					if (keep)
					{
						value.Append(c);
					}
					else
					{
						return;
					}
					break;
				}
				case '"':
				case '\'':
				{
					if (quote != '.' && c == quote)
					{
						tag.attributes[name.ToLower()] = value.ToString();
						position++;
						return;
					}
					value.Append(c);
					inName = false;
					break;
				}
				case '=':
				{
					if (inName && !StringUti.IsNull(name))
					{
						if (StringUti.IsNull(name) || quote != '.')
						{
							throw new Exception(LineTree.ResolveAssembly(13559));
						}
						quote = html[++position];
						if (quote != '\'' && quote != '"')
						{
							throw new Exception(LineTree.ResolveAssembly(13598));
						}
						inName = false;
					}
					else
					{
						value.Append(c);
					}
					break;
				}
				case '>':
					return;
				default:
				{
					// With no value text and no quote open, a '/' ends the attribute with position
					// on it, so ' />' reaches ParseTag's self-closing check.
					bool ends = value.Length == 0 && quote == '.' && (c == ' ' || c == '/');
					if (ends)
					{
						return;
					}
					if (quote != '.')
					{
						value.Append(c);
					}
					else
					{
						bool skip = !inName && (quote == ' ' || quote == '\r' || quote == '\n');
						if (!skip)
						{
							name += c.ToString();
							inName = true;
							bool stop = name == LineTree.ResolveAssembly(13637);
							if (stop)
							{
								return;
							}
						}
					}
					break;
				}
				}
				position++;
			}
			throw new Exception(LineTree.ResolveAssembly(13642));
		}

		public IEnumerator<HtmlElement> GetEnumerator()
		{
			foreach (HtmlElement element in this.elements)
			{
				yield return element;
			}
		}

		IEnumerator IEnumerable.GetEnumerator()
		{
			foreach (HtmlElement element in this.elements)
			{
				yield return element;
			}
		}

		/// <summary>
		/// Yields each root element followed by all of its descendants, depth first in document
		/// order.
		/// </summary>
		public IEnumerable<HtmlElement> childrenAll
		{
			get
			{
				foreach (HtmlElement tag in this.elements)
				{
					yield return tag;
					foreach (HtmlElement nested in tag.childrenAll)
					{
						yield return nested;
					}
				}
			}
		}

		private List<HtmlElement> elements = new List<HtmlElement>();
	}
}
