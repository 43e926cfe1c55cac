/*
 * Expands an HTML template that contains macro markup into plain HTML. Inline fields written as
 * <$expression/> are evaluated by a small language of #name(args) calls. Block tags written as
 * <$name ...>...<$/name> go to the table, vector-table, condition and repeat builders, which parse
 * their body as an HtmlDocument and call back into the scanner for nested content. Data arrives
 * only through the onVariable, onTable, onIf, onRepeat, onInlineImage and onCommand events, so
 * handlers must be attached before html or Parse is read. Localized <LANG> blocks are resolved
 * once at construction, and a Shared object lets several documents continue one set of numbered
 * counters.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Security;
using System.Xml;
using System.IO;
using System.Linq;
using System.Drawing;
using System.Drawing.Imaging;
using System.Data;
using System.Globalization;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Text.RegularExpressions;
using System.Xml.Linq;
using System.Drawing.Drawing2D;

namespace TeltaZo.Pdf
{
	public class HtmlParser: IDisposable, ICloneable<HtmlParser>
	{
		/// <summary>
		/// Template text after the constructor's wrapping and the &lt;LANG&gt; substitution done by
		/// Reflect.
		/// </summary>
		private string
			htmlText; // just html.
		/// <summary>
		/// Temp file path, written lazily by uri and removed by Close; null while no file exists.
		/// </summary>
		private string
			rootUrl; // url for browser navigation

		public double
			scale = 1;
		/// <summary>
		/// Default font height given to Formula by #formula when no height=... argument is passed.
		/// </summary>
		public float
			formulaFontHeight = 50;

		/// <summary>
		/// Counters shared by a group of documents.
		/// </summary>
		public class Shared
		{
			/// <summary>
			/// Current number at each counter level: index 0 is level 1, so [3,1] prints as 3.1.
			/// The list is created on first use.
			/// </summary>
			internal
			List<int>
				tableCounters; // one per counter level
		}

		/// <summary>
		/// Null when the instance was built with the constructor that takes no Shared, in which
		/// case the counter macro throws.
		/// </summary>
		private Shared
			global;

		/// <summary>
		/// Used only by Clone, which skips the wrapping and Reflect because the copied text has
		/// already been through them.
		/// </summary>
		private HtmlParser()
		{
		}

		public HtmlParser(string html, string css = null, string js = null, object customData = null)
			:this(null,html,css,js, customData)
		{

		}

		/// <summary>
		/// The text is wrapped before Reflect scans it for &lt;LANG&gt; blocks. Contains is ordinal
		/// and case-sensitive, so only an uppercase &lt;HTML&gt; counts as already being HTML.
		/// </summary>
		public HtmlParser(Shared global, string html, string css=null, string js=null, object customData=null)
		{
			this.htmlText = html;
			this.css = css;
			this.js = js;
			this.customData = customData;
			this.global = global;

			if (!this.htmlText.Contains("<HTML>"))
			{
				// probably text file ... convert to html
				this.htmlText = "<HTML><BODY>" + this.htmlText + "</HTML>";
			}
			Reflect();
		}

		/// <summary>
		/// Adds a random hex part, next to the tick count, to the temp file name built in uri.
		/// </summary>
		private static Random
			rnd = new Random();

		public void Dispose()
		{
			Close();
		}

		private string
			currCss;

		public string css
		{
			get => currCss;
			internal set => currCss = value;
		}

		private string
			currJs;

		public string js
		{
			get => currJs;
			internal set => currJs = value;
		}

		public object customData { get; }

		private Dictionary<object, double>
			scales;

		/// <summary>
		/// Scale factors by name, used by #double and by table cells with a "double" attribute.
		/// </summary>
		public Dictionary<object, double> vScale
		{
			get => scales;
			set => scales = value;
		}

		/// <summary>
		/// Writes the fully expanded html, css and js included, to a temp file on first access and
		/// returns that same file afterwards. Later changes to handlers or css therefore show up
		/// only after Close clears the path.
		/// </summary>
		public string uri
		{
			get
			{
				if (rootUrl == null)
				{
					rootUrl = Path.GetTempPath() + "~html." + DateTime.Now.Ticks.ToString("X") + rnd.Next().ToString("X") + ".html";
					File.WriteAllText(rootUrl, html);
				}
				return "file://" + rootUrl;
			}
		}

		/// <summary>
		/// Close and remove temporary files.
		/// </summary>
		public void Close()
		{
			// Nothing to do when no temp file was written. Clearing rootUrl lets the next uri call
			// write a fresh file.
			if (StringUti.IsNull(rootUrl)) return;
			File.Delete(rootUrl);
			rootUrl = null;
		}

		public string html
		{
			// Runs a full expansion on every read, firing all data events again, so callers that
			// need one result should keep it.
			get => Parse(true);
		}

		public string Parse(bool includeCss = false)
		{
			return Parse(htmlText, includeCss);
		}

		/// <summary>
		/// Scans the text one character at a time. Plain text and ordinary tags are copied to sb,
		/// with each tag gathered in current until its '&gt;' so it can be inspected, and &lt;!--
		/// --&gt; comments are dropped. A tag that starts with &lt;$ is a field: ending in '/&gt;'
		/// it is evaluated as an expression and its result replaces it, otherwise it opens a block
		/// that collects everything up to the matching &lt;$/name&gt; and is expanded by
		/// Parse(command, args). Any exception replaces the whole output with a small error page.
		/// </summary>
		private string Parse(string source, bool includeCss = false)
		{
			StringBuilder
				sb = new StringBuilder();
			int
				line = 0;
			int
				column = 0;
			bool
				openTag = false;
			bool
				openField = false;
			// Holds the previous character; a '/' just before a field's '>' marks the self-closing
			// inline form.
			char
				regexLock = '.';

			StringBuilder
				current = new StringBuilder();
			// Non-null while inside a block field; every character then goes to current until the
			// matching close tag.
			string
				tagName = null;
			// Depth of nested blocks with the same name, so an inner <$/name> does not end the
			// outer block.
			int
				parseMemory = 0;
			// Set after a bare <br tag and cleared after a bare <p tag. While it is set, a line
			// break inside an open tag ends that tag instead of throwing.
			bool
				xml = false;
		
			try
			{
				for (int k = 0; k < source.Length; k++)
				{
					char
						now = source[k];

					// Block mode. Line and column keep counting so that an error inside the block
					// still reports a position.
					if (tagName != null)
					{
						if (now == '\n')
						{
							line++;
							column = 0;
						}
						else
						{
							column++;
						}
						current.Append(now);
						if (now == '<')
						{
							// Only an opening <$ followed by this same name raises the depth;
							// blocks with other names don't need it because their closes never
							// match the end test. Example: <$movedb a='1'><$movedb
							// a='2'>x<$/movedb><$/movedb> raises the depth to 1, the first close
							// lowers it to 0 and the second close ends the block.
							if (source.Length > k + tagName.Length + 2 && source[k + 1] == '$' && source.Substring(k + 2, tagName.Length).Equals(tagName, StringComparison.CurrentCultureIgnoreCase))
							{
								parseMemory++;
							}
						}
						if (now == '>')
						{
							// Cheap length guard before building the string for the end test.
							if (current.Length >= tagName.Length + 3)
							{
								string
									c = current.ToString();
								if (c.EndsWith("<$/" + tagName + ">", StringComparison.CurrentCultureIgnoreCase))
								{
									if (parseMemory > 0)
									{
										parseMemory--;
									}
									else
									{
										c = StringUti.RemoveBetween(c, "<$", ">", true, true);
										regexLock = '.';
										current.Clear();
										openField = false;
										openTag = false;
										// The collected block goes to the block dispatcher and its
										// result is appended. The command name is lowercased, so
										// <$MoveDB ...> behaves like <$movedb ...>.
										sb.Append(Parse(tagName.ToLower(), c));
										tagName = null;
									}
								}
							}
						}
						continue;
					}

					// Decides whether this character joins the pending tag in current or goes
					// straight to the output.
					bool
						areg = openTag;
					switch (now)
					{
						case '<':
							if (openTag)
							{
								throw new Exception("Well formed error '<' in correct place");
							}
							// A <!-- comment is skipped up to its -->, and nothing inside it
							// reaches the output.
							if (source[k + 1] == '!')
							{
								if (source[k + 2] == '-')
								{
									if (source[k + 3] == '-')
									{
										// break of comment.
										bool
											endDashDash = false;
										for (; k < source.Length; k++)
										{
											column++;
											switch (source[k])
											{
												case '\n':
													line++;
													column = 0;
													break;
												case '-':
													if (source[k + 1] == '-')
													{
														if (source[k + 2] == '>')
														{
															// Moves k onto the closing '>' so that the outer
															// loop's increment lands on the character after the
															// comment.
															k += 2;
															column += 3;
															endDashDash = true;
														}
													}
													break;
											}
											if (endDashDash)
											{
												break;
											}
										}
										continue;
									}
								}
							}
							openTag = true;
							areg = true;
							break;
						case '$':
							if (openTag)
							{
								// A '$' inside an open tag marks it as a field. The tag text must
								// begin with <$ for the Substring(2, ...) calls below to cut the
								// right part.
								openField = true;
							}
							break;
						case '>':
							if (openField)
							{
								string
									ff = current.ToString();
								// Not self-closing, so this opens a block. The command is the text
								// between <$ and the first space; <$savedb name='t1'> gives
								// savedb. A block tag therefore needs at least one space before
								// its '>'.
								if (regexLock != '/')
								{
									int
										enter = ff.IndexOf(' ');
									current.Append(now);
									tagName = ff.Substring(2, enter - 2);
									continue;
								}
								// Self-closing inline field: the leading <$ and the trailing '/'
								// are cut off. For example, <$#pi()/> evaluates #pi() and writes
								// its value in place of the tag.
								sb.Append(Parse(ff.Substring(2, current.Length - 3).Trim()));
								regexLock = '.';
								current.Clear();
								openField = false;
								openTag = false;
								column++;
								continue;
							}
							// Ordinary tag. Its collected text is written first, and the '>'
							// follows because areg becomes false.
							openTag = false;
							string
								s = current.ToString();
							string
								sl = s.ToLower();
							// Only exact <br and <p tags without attributes change the xml flag.
							if (sl == "<br")
							{
								xml = true;
							}
							else if (sl == "<p")
							{
								xml = false;
							}
							// Style and script are injected just ahead of the head tag, and only
							// when includeCss is set. The html property always sets it; nested
							// parses never do.
							if (includeCss)
							{
								if (sl == "<head")
								{
									if (!StringUti.IsNull(css))
									{
										sb.Append("<style>" + css + "</style>");
									}
									if (!StringUti.IsNull(js))
									{
										sb.Append("<script>" + js + "</script>");
									}
								}
							}
							sb.Append(s);
							current.Clear();
							areg = false;
							break;
						case '\n':
							// A line break inside an open tag throws unless the xml flag lets the
							// tag be flushed as it is.
							if (openTag)
							{
								if (xml)
								{
									openTag = false;
									sb.Append(current);
									current.Clear();
									areg = false;
								}
								else
								{
									throw new Exception("A tag cannot be break");
								}
							}
							line++;
							column = 0;
							break;
					}
					if (areg)
					{
						current.Append(now);
					}
					else
					{
						sb.Append(now);
					}

					// Kept for the self-closing test at the next '>'.
					regexLock = now;
					column++;
				}
			}
			catch (Exception e)
			{
				// Any failure, including a macro that throws or an unknown command, discards all
				// output so far. The position is reported 1-based.
				sb.Clear();
				sb.Append("<HTML><BODY>");
				sb.Append(StringUti.EncodeHtml(e.Message, true));
				sb.Append(string.Format(" in line: {0} column: {1}", (line+1),(column+1)));
				sb.Append("</BODY>");
				sb.Append("</HTML>");
			}
			return sb.ToString();
		}

		/// <summary>
		/// Turns key=value arguments into a map with lowercased keys. Entries without '=' or with
		/// more than one '=' are left out, and a later duplicate key overwrites an earlier one.
		/// </summary>
		private
			Dictionary<string, string> ToPropiertes(List<string> input)
		{
			Dictionary<string, string>
				dic = new Dictionary<string, string>();
			foreach (var o in input)
			{
				if (o.Contains('='))
				{
					string[]
						d = o.Split('=');
					if (d.Length == 2)
					{
						dic[d[0].ToLower()] = d[1];
					}
				}

			}
			return dic;
		}

		/// <summary>
		/// Evaluates one argument or field expression. Literals are tried in order: quoted text,
		/// integer, US-format decimal, then boolean. Anything else must be a #name(args) call: its
		/// arguments are split on commas outside single quotes, each is evaluated recursively, and
		/// the list goes to the function dispatcher. Values always pass between calls as strings.
		/// </summary>
		private string Parse(string source)
		{
			if (StringUti.IsNull(source)) return null;
			if (source.StartsWith("'"))
			{
				if (source.EndsWith("'"))
				{
					// 'abc' becomes abc. The inner text is returned without being evaluated.
					return source.Substring(1, source.Length - 2);
				}
			}
			// Integers are normalized, so 007 comes back as 7. This test runs before the boolean
			// one, so 1 and 0 stay numbers.
			if (int.TryParse(source, out int rslt))
			{
				return rslt.ToString();
			}
			if (decimal.TryParse(source, NumberStyles.Any, CultureUti.ciUSA, out decimal drslt))
			{
				return CultureUti.ToStringUSA(drslt);
			}
			// true and false, in any case, become YES and NO, the same words the comparison
			// functions return.
			if (bool.TryParse(source, out bool brslt))
			{
				return brslt ? "YES" : "NO";
			}
			// expect a field
			Match
				m = Regex.Match(source, @"#(\w*)\((.*)\)");
			if (m.Groups.Count != 3)
			{
				throw new Exception("Does not have a well formed field: " + source);
			}
			string
				name = m.Groups[1].Value;
			// Each match is either a run with no quotes or commas, or a whole single-quoted
			// string.
			MatchCollection
				mm = Regex.Matches(m.Groups[2].Value, @"([^',]+|'([^']*)')");
			List<string>
				lst = new List<string>();
			foreach (Match m2 in mm)
			{
				lst.Add(Parse(m2.Value));
			}
			return Parse(name, lst);
		}

		/// <summary>
		/// Built-in functions are checked first. Any other name goes to onCommand, and a name
		/// nobody handles throws, which turns the whole document into the error page. The names
		/// savedb, deletedb, movedb and backupdb also name block tags, where Parse(command, args)
		/// gives them other meanings.
		/// </summary>
		private string Parse(string function, List<string> vParams)
		{
			string error = "#" + function;
			switch (function)
			{
				case "pi":
					if (vParams.Count != 0)
					{
						throw new Exception(error);
					}
					return CultureUti.ToStringUSA(Math.PI);
				case "variable":
					if (vParams.Count < 1 || vParams.Count > 2)
					{
						throw new Exception(error);
					}
					// A second argument of YES, as produced by true or an equal test, asks for the
					// value to be HTML-encoded.
					return Variable(vParams[0], vParams.Count != 1 && vParams[1] == "YES");
				case "concat":
					string
						cc = string.Empty;
					foreach (string c in vParams)
					{
						cc += c;
					}
					return cc;
				case "merge":
					if (vParams.Count != 1)
					{
						throw new Exception(error);
					}
					return CultureUti.Delocalize(vParams[0], true, true);
				case "image":
					if (vParams.Count < 1 || vParams.Count > 2)
					{
						throw new Exception(error);
					}
					return InlineImage(vParams[0], vParams.Count >= 2 ? vParams[1] : null);
				case "double":
					switch (vParams.Count)
					{
						case 2:
							// With two arguments they are the value and the decimals;
							// #double(2.5,1) rounds 2.5 to one decimal through Round. With three,
							// the middle one names a factor in vScale: the value is multiplied by
							// it and the decimals are adjusted for it. Without vScale the factor
							// is 1.
							return Round(double.Parse(vParams[0], CultureUti.ciUSA), int.Parse(vParams[1]));
						case 3:
							double
								esc = vScale != null ? MathUti.ScaleValue(vParams[1], vScale) : 1;
							int
								dec = MathUti.ScaleDecimals(int.Parse(vParams[2]), esc);
							return Round(double.Parse(vParams[0], CultureUti.ciUSA) * esc, dec);
						default:
							throw new Exception(error);
					}
				case "doublelocal":
					switch (vParams.Count)
					{
						case 2:
							// Same as double, but formatted by RoundCulture for local display.
							return RoundCulture(double.Parse(vParams[0], CultureUti.ciUSA), int.Parse(vParams[1]));
						case 3:
							double
								esc = vScale != null ? MathUti.ScaleValue(vParams[1], vScale) : 1;
							int
								dec = MathUti.ScaleDecimals(int.Parse(vParams[2]), esc);
							return RoundCulture(double.Parse(vParams[0], CultureUti.ciUSA) * esc, dec);
						default:
							throw new Exception(error);
					}
				case "equal":
					if (vParams.Count == 2)
					{
						return vParams[0] == vParams[1] ? "YES" : "NO";
					}
					throw new Exception(error);
				case "yesno":
					if (vParams.Count == 1)
					{
						// Any non-zero integer gives NO; zero, or text that is not an integer,
						// gives YES.
						return StringUti.ToInt(vParams[0], 0) != 0 ? "NO" : "YES";
					}
					throw new Exception(error);
				case "ascii":
					if (vParams.Count != 1)
					{
						throw new Exception(error);
					}
					// Reads a US-format number and writes it with ToCulture, which by default uses
					// the current culture's ToString.
					return ToCulture(double.Parse(vParams[0], CultureUti.ciUSA));
				case "formula":
					if (vParams.Count < 1 || vParams.Count > 2)
					{
						throw new Exception(error);
					}
					return FormulaImage(vParams);
				case "savedb":
					if (vParams.Count != 1)
					{
						throw new Exception(error);
					}
					// In field form, savedb is the hierarchical counter. The other names ending in
					// db below do arithmetic on US-format numbers.
					return Counter(vParams);
				case "deletedb":
					return Sum(vParams);
				case "movedb":
					return Subtract(vParams);
				case "backupdb":
					if (vParams.Count != 1)
					{
						throw new Exception(error);
					}
					return Negate(vParams);
				case "sumdb":
					return Multiply(vParams);
				case "divdb":
					return Divide(vParams);
				case "powerdb":
					if (vParams.Count != 2)
					{
						throw new Exception(error);
					}
					return Power(vParams);
				case "equaldb":
					if (vParams.Count != 2)
					{
						throw new Exception(error);
					}
					return vParams[0] == vParams[1] ? "YES" : "NO";
			}
			// Lets the host add functions. The handler receives arguments that are already
			// evaluated and leaves result null to decline.
			if (onCommand != null)
			{
				CommandArgs
					ca = new CommandArgs();
				ca.command = function;
				ca.args = vParams;
				ca.result = null;
				onCommand(this, ca);
				if (ca.result != null)
				{
					return ca.result;
				}
			}
			throw new Exception("The client ignore this command: " + function);
		}

		/// <summary>
		/// Overridable formatting hook used by #double; RoundCulture plays the same role for
		/// #doublelocal.
		/// </summary>
		public virtual string Round(double value, int decimals)
		{
			return CultureUti.ToStringUSA(value, decimals);
		}

		public virtual string RoundCulture(double value, int decimals)
		{
			return CultureUti.ToString(value, decimals);
		}

		/// <summary>
		/// Hook for #ascii; by default it formats with the current culture.
		/// </summary>
		public virtual string ToCulture(double value)
		{
			return value.ToString();
		}

		/// <summary>
		/// Asks onVariable for a named value. Without a handler, error text is written into the
		/// page. When the handler leaves value null, the output is the name followed by " macro",
		/// so unresolved names stay visible instead of failing the parse.
		/// </summary>
		public virtual string Variable(string name, bool toHtml)
		{
			if (onVariable == null)
			{
				return "$PDF error: No event handler for variable " + name + " macro";
			}
			VariableArgs
				va = new VariableArgs();
			va.name = name;
			onVariable(this, va);
			if (va.value == null)
			{
				return name + " macro";
			}
			if (toHtml)
			{
				return StringUti.ToHtml(va.value, true);
			}
			return va.value;
		}

		/// <summary>
		/// Request for one named value. Handlers fill value, often through one of the SetValue
		/// helpers, and those helpers never overwrite a value that is already set.
		/// </summary>
		public class VariableArgs
			: EventArgs
		{
			public string
				name;
			public string
				value;

			public VariableArgs()
			{
			}

			/// <summary>
			/// If value is null, then it's looking for a field with the same name as name on '<paramref name="ri"/>'. 
			/// </summary>
			public bool SetValue(RecordInterface ri)
			{
				// Returns false and leaves value untouched when value is already set, the name is
				// empty, the record is at its end or the record lacks the field. A null field
				// becomes an empty string.
				if (value != null || StringUti.IsNull(name))
				{
					return false;
				}
				if (ri.Eof || !ri.FieldExists(name))
				{
					return false;
				}
				object
					o = ri.GetField(name);
				value = o == null ? String.Empty : o.ToString();
				return true;
			}

			/// <summary>
			/// Fills value from the field of o whose attribute matches name; the static overload
			/// below does the search.
			/// </summary>
			public bool SetValue(object o, string prefix = null, bool toHtml = false)
			{
				return SetValue(name, o, ref value, prefix, toHtml);
			}

			/// <summary>
			/// Looks for a field whose Name attribute, or else Text attribute, equals source once
			/// subPrefix is put in front. Only when none matches does a second pass try Serialize
			/// attributes. A match is formatted to text and stored, as an empty string when its
			/// value is null, and true is returned. A dotted name such as order.total instead finds
			/// the field order by member name and repeats the search for total on that object,
			/// without prefix or HTML encoding.
			/// </summary>
			private static bool SetValue(string source, object rootObject, ref string rootVar, string subPrefix = null, bool toHtml = false)
			{
				// A non-null rootVar means an earlier lookup already succeeded, so nothing
				// changes.
				if (rootObject == null || rootVar != null || StringUti.IsNull(source)) return false;
				MemberInfo
					fi = null;
				Type
					tt = rootObject.GetType();
				foreach (var fl in ReflectUti.EnumFields(tt, BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.FlattenHierarchy))
				{
					string
						name = null;
					{
						var n = ReflectUti.Attribute<NameAttribute>(fl);
						if (n != null)
						{
							name = subPrefix + n.name;
						}
					}
					if (name == null)
					{
						TextAttribute
							t = ReflectUti.Attribute<TextAttribute>(fl);
						if (t != null)
						{
							name = subPrefix + t.text;
						}
					}
					if (name != null && name == source)
					{
						fi = fl;
						break;
					}
				}
				if (fi == null)
				{
					foreach (var fl in ReflectUti.EnumFields(tt, BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.FlattenHierarchy))
					{
						string
							name = null;
						{
							var s = ReflectUti.Attribute<SerializeAttribute>(fl);
							if (s != null)
							{
								name = subPrefix + s.name;
							}
						}
						if (name != null && name == source)
						{
							fi = fl;
							break;
						}
					}
				}
				if (fi != null)
				{
					object rt = ReflectUti.GetValue(fi, rootObject);
					if (rt != null)
					{
						// Numbers use US formatting and bools become YES/NO, so results read the
						// same as the expression functions. Only the ToString fallback applies
						// toHtml.
						if (ReflectUti.FieldType(fi).IsEnum)
						{
							rootVar = ReflectUti.EnumToName(rt, true, true);
						}
						else if (ReflectUti.FieldType(fi) == typeof(double))
						{
							rootVar = CultureUti.ToStringUSA((double)rt);
						}
						else if (ReflectUti.FieldType(fi) == typeof(decimal))
						{
							rootVar = CultureUti.ToStringUSA((decimal)rt);
						}
						else if (ReflectUti.FieldType(fi) == typeof(bool))
						{
							rootVar = (bool)rt ? "YES" : "NO";
						}
						else
						{
							rootVar = toHtml ? StringUti.ToHtml(rt.ToString(), true) : rt.ToString();
						}
					}
					else
					{
						rootVar = string.Empty;
					}
					return true;
				}
				int dot = source.IndexOf('.');
				if (dot >= 0)
				{
					string
						r2 = source.Substring(0, dot);
					var f =
						ReflectUti.FindField(tt, r2, BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.FlattenHierarchy);
					if (f != null)
					{
						return SetValue(source.Substring(dot + 1), ReflectUti.GetValue(f, rootObject), ref rootVar);
					}
				}
				return false;
			}
		}

		/// <summary>
		/// One column definition of a table block: a &lt;table&gt; element with its thead title, an
		/// optional tfoot, and a tbody whose name attribute picks the row field.
		/// </summary>
		private class TableSection
			:HtmlTag
		{
			public HtmlTag
				head;
			public string
				headHtml;
			public HtmlTag
				foot;
			public string
				footHtml;
			public HtmlTag
				body;
			/// <summary>
			/// Fixed cell height in pixels, taken from the tbody until attribute; 0 means none.
			/// </summary>
			public int
				until;
			/// <summary>
			/// Taken from the tbody loop attribute. Equal consecutive values in this column merge
			/// into one rowspan cell.
			/// </summary>
			public bool
				loop;

			public TableSection()
			{
			}

			/// <summary>
			/// True for a section with no body, or with vect or vector set to true. In Table such a
			/// section shows one cell spanning the block. In VectorTable the first such section
			/// supplies the grouping column.
			/// </summary>
			public bool IsVectorTd
			{
				get
				{
					if (body == null)
					{
						return true;
					}
					if (attributes.ContainsKey("vect"))
					{
						if (attributes["vect"].ToLower() == "true")
						{
							return true;
						}
					}
					if (attributes.ContainsKey("vector"))
					{
						if (attributes["vector"].ToLower() == "true")
						{
							return true;
						}
					}
					return false;
				}
			}
		}

		/// <summary>
		/// Extra header rows of a vector table: one TD per thead with its rowspan, plus optional
		/// title or caption html written before them.
		/// </summary>
		private class HeaderBlock
			: HtmlTag
		{
			public string
				html;
			public List<HtmlTag>
				heads = new List<HtmlTag>();
			public List<int>
				spans = new List<int>();
			public List<string>
				cells = new List<string>();

			public HeaderBlock()
			{
			}

			/// <summary>
			/// Rowspan for a header cell, taken from its overflow attribute; 1 when the attribute
			/// is absent. The value must parse as an integer.
			/// </summary>
			public static int Overflow(HtmlTag source)
			{
				if (!source.attributes.ContainsKey("overflow"))
				{
					return 1;
				}
				return int.Parse(source.attributes["overflow"]);
			}
		}

		private class TableLine
		{
			public TableLine()
			{
			}
		}

		/// <summary>
		/// Ready-made group heading row, inserted when the grouping column's value changes.
		/// </summary>
		private class GroupLine
			: TableLine
		{
			public string
				html;

			public GroupLine()
			{
			}
		}

		/// <summary>
		/// One data row, holding the cells of every section except the grouping one.
		/// </summary>
		private class DataLine
			: TableLine
		{
			public TableArgs.Row
				row;
			public List<Cell>
				cells = new List<Cell>();

			public DataLine()
			{
			}
		}

		private class LineList
		{
			public List<TableLine>
				items = new List<TableLine>();

			public LineList()
			{
			}
		}

		private class Cell
		{
			public string
				name;
			public string
				text;
			public TableSection
				section;
			public object
				value;
			/// <summary>
			/// Number of rows this cell covers: 1 normally, more for the first cell of a merged
			/// run, and 0 for cells absorbed into an earlier one, which are not written.
			/// </summary>
			public int
				span = 1;

			public Cell()
			{
			}
		}

		/// <summary>
		/// Tracks the current merge run of one loop column.
		/// </summary>
		private class LoopState
		{
			public string
				name;
			/// <summary>
			/// Cell that started the current run; null forces the next cell to start a new run.
			/// </summary>
			public Cell
				first;
			/// <summary>
			/// Position among the loop columns, in section order. A change in one column resets the
			/// runs of this column and every later one.
			/// </summary>
			public int
				index;

			public LoopState()
			{
			}
		}

		/// <summary>
		/// Passed to onTable. name and vParams come from the block's attributes, and the handler
		/// adds rows through NewRow, AddObject or AddEnumerable.
		/// </summary>
		public class TableArgs
			: EventArgs
		{
			public string
				name;
			public Dictionary<string, string>
				vParams = new Dictionary<string, string>();
			internal List<Row>
				rows = new List<Row>();

			public TableArgs()
			{
			}

			public Row NewRow()
			{
				Row
					r = new Row();
				rows.Add(r);
				return r;
			}

			public Row AddObject(object o, string prefix = null)
			{
				Row
					r = NewRow();
				// index is 1-based, so the third row added gets 3. A member that Set names index
				// would replace it.
				r["index"] = rows.Count;
				r.Set(o, prefix);
				return r;
			}

			public void AddEnumerable(System.Collections.IEnumerable o, string prefix = null)
			{
				foreach (var x in o)
				{
					AddObject(x, prefix);
				}
			}

			public class Row
			{
				public
					Dictionary<string, object> vFields = new Dictionary<string, object>();

				public Row()
				{
				}

				/// <summary>
				/// A missing field reads as the text $value, so it shows in the cell instead of
				/// leaving the cell empty.
				/// </summary>
				public object this[string index]
				{
					get => !vFields.ContainsKey(index) ? "$value" : vFields[index];
					set => vFields[index] = value;
				}

				/// <summary>
				/// Copies the attributed fields of o into vFields by reflection, following nested
				/// objects under dotted names.
				/// </summary>
				public void Set(object o, string prefix = null)
				{
					List<object>
						ll = new List<object>();
					Set(o, prefix, ll);
				}

				private void Set(object o, string prefix, List<object> l)
				{
					// The visited list stops cycles and repeated objects, so each object is
					// flattened at most once per Set call.
					if (o == null || l.Contains(o)) return;
					l.Add(o);
					foreach (var fi in ReflectUti.EnumFields(o.GetType(), BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.FlattenHierarchy))
					{
						var vi = ReflectUti.Attribute<VisibleAttribute>(fi);
						if (vi != null)
						{
							if (!vi.visible)
							{
								continue;
							}
						}
						var n = ReflectUti.Attribute<NameAttribute>(fi);
						var t = ReflectUti.Attribute<TextAttribute>(fi);
						var s = ReflectUti.Attribute<SerializeAttribute>(fi);
						// Only fields that carry a Name, Text or Serialize attribute are copied,
						// and a Visible attribute set to false hides a field.
						if (n == null && t == null && s == null)
						{
							continue;
						}
						string
							name = ReflectUti.Name(fi, prefix, true);
						if (StringUti.IsNull(name)) continue;
						Type
							ft = ReflectUti.FieldType(fi);
						object
							value = ReflectUti.GetValue(fi, o);
						if (value == null) continue;
						// A nested object is stored as a value of its own only for Angle (in
						// degrees) or ISerializableAsValue. Its fields are then added under name
						// plus a dot, such as pos.x.
						if (!ReflectUti.IsNative(ft))
						{
							if (value is Angle)
							{
								vFields[name] = ((Angle)value).deg;
							}
							else if (value is ISerializableAsValue)
							{
								vFields[name] = ((ISerializableAsValue)value).SerializableValue;
							}
							Set(value, name + ".", l);
							continue;
						}
						if (!ReflectUti.IsNull(value))
						{
							vFields[name] = value;
						}
					}
				}
			}
		}

		public class IfArgs
			: EventArgs
		{
			public string
				condition;
			/// <summary>
			/// Left null to decline, so Ee_OnField falls back to onVariable.
			/// </summary>
			public bool?
				answer;

			public IfArgs()
			{
			}
		}

		public class RepeatArgs
			: EventArgs
		{
			public string
				name;
			public int
				index;
			/// <summary>
			/// Repeat sets this to true before each call; the handler sets it to false to have one
			/// more copy emitted.
			/// </summary>
			public bool
				eof;

			public RepeatArgs()
			{
			}
		}

		public class InlineImageArgs
			: EventArgs
		{
			public string
				name;
			public Image
				value;
			/// <summary>
			/// Set when the handler keeps ownership of the image; otherwise InlineImage disposes it
			/// after encoding.
			/// </summary>
			public bool
				notDispose;

			public InlineImageArgs()
			{
			}
		}

		public class CommandArgs
			: EventArgs
		{
			public string
				command;
			public List<string>
				args;
			/// <summary>
			/// Left null when the handler does not know the command.
			/// </summary>
			public string
				result;

			public CommandArgs()
			{
			}
		}

		/// <summary>
		/// Working state passed by ref through CollectTables while Table gathers its sections.
		/// </summary>
		[StructLayout(LayoutKind.Auto)]
		private struct TableScan
		{
			public HtmlParser
				parser;
			public List<TableSection>
				tables;
		}

		public delegate void TableEvent(object sender, TableArgs e);

		public delegate void IfEvent(object sender, IfArgs e);

		public delegate void RepeatEvent(object sender, RepeatArgs e);

		public delegate void InlineImageEvent(object sender, InlineImageArgs e);

		public delegate void VariableEvent(object sender, VariableArgs e);

		public delegate void CommandEvent(object sender, CommandArgs e);

		public event VariableEvent onVariable;

		/// <summary>
		/// Replaces each &lt;LANG&gt;...&lt;/LANG&gt; block with the inner XML of its child named
		/// after the current two-letter language, or else its usa child. Blocks that are not
		/// well-formed XML, or that have neither child, stay as written.
		/// </summary>
		private void Reflect()
		{
			if (StringUti.IsNull(htmlText)) return;
			var mm = Regex.Matches(htmlText, @"<LANG[^>]*>(.*?)</LANG>", RegexOptions.IgnoreCase);
			if (mm == null) return;
			// Walks the matches from last to first so that replacing one block does not shift the
			// indexes of the blocks before it.
			for (int k = mm.Count - 1; k >= 0; k--)
			{
				var m = mm[k];
				XmlDocument
					doc = new XmlDocument();
				// No resolver is set, so loading reads nothing beyond the block text itself.
				doc.XmlResolver = null;
				try
				{
					doc.LoadXml(m.Value);
				}
				catch (XmlException)
				{
					continue;
				}
				XmlNode
					def = null,
					node = null;
				// A language match stops the search at once. A usa child seen earlier is kept only
				// as a fallback.
				foreach (XmlNode n in doc.ChildNodes[0].ChildNodes)
				{
					if (n.Name.Equals(CultureUti.TwoLetterISOLanguageName, StringComparison.CurrentCultureIgnoreCase))
					{
						node = n;
						break;
					}
					if (n.Name.Equals("usa", StringComparison.CurrentCultureIgnoreCase))
					{
						def = n;
					}
				}
				node = node ?? def;
				if (node != null)
				{
					htmlText = StringUti.ReplaceAt(htmlText, m.Index, m.Length, node.InnerXml);
				}
			}
		}

		/// <summary>
		/// Builds a section from a &lt;table&gt; tag, parsing its thead and tfoot html now so their
		/// nested fields are expanded once. Tables without a thead are dropped, and other tags are
		/// ignored.
		/// </summary>
		private void CreateBoxesTD(HtmlTag a, List<TableSection> list)
		{
			if (a == null) return;
			if (a.name.Equals("table", StringComparison.CurrentCultureIgnoreCase))
			{
				TableSection
					st = new TableSection { name = a.name, attributes = a.attributes };
				foreach (var e in a)
				{
					HtmlTag
						e2 = e as HtmlTag;
					if (e2 == null) continue;
					if (e2.name.Equals("thead", StringComparison.CurrentCultureIgnoreCase))
					{
						st.head = e2;
						st.headHtml = Parse(e2.innerHtml, false);
					}
					else if (e2.name.Equals("tfoot", StringComparison.CurrentCultureIgnoreCase))
					{
						st.foot = e2;
						st.footHtml = Parse(e2.innerHtml, false);
					}
					else if (e2.name.Equals("tbody", StringComparison.CurrentCultureIgnoreCase))
					{
						st.body = e2;
					}
				}
				if (st.head != null)
					list.Add(st);
			}
		}

		/// <summary>
		/// Builds a section for VectorTable, keeping only tables that have a tbody. The tbody until
		/// and loop attributes must parse as int and bool.
		/// </summary>
		private void AddVectorTable(HtmlTag root, HtmlTag a, List<TableSection> list)
		{
			TableSection
				st = new TableSection { name = a.name, attributes = a.attributes };
			foreach (var e in a)
			{
				HtmlTag
					e2 = e as HtmlTag;
				if (e2 == null) continue;
				if (e2.name.Equals("thead", StringComparison.CurrentCultureIgnoreCase))
				{
					st.head = e2;
					st.headHtml = Parse(e2.innerHtml, false);
				}
				else if (e2.name.Equals("tbody", StringComparison.CurrentCultureIgnoreCase))
				{
					st.body = e2;
					foreach (var p in e2.attributes)
					{
						switch (p.Key.ToLower())
						{
							case "until":
								st.until = int.Parse(p.Value);
								break;
							case "loop":
								st.loop = bool.Parse(p.Value);
								break;
						}
					}
				}
			}
			if (st.body != null)
				list.Add(st);
		}

		/// <summary>
		/// An &lt;if&gt; tag contributes its child tables only when its condition holds, and that
		/// condition is evaluated here, during collection.
		/// </summary>
		private void CollectTables(HtmlTag tag, ref TableScan scan)
		{
			if (tag == null) return;
			if (tag.name.ToLower() == "if")
			{
				if (BoolEvent(tag))
				{
					foreach (HtmlElement child in tag.children)
					{
						CollectTables(child as HtmlTag, ref scan);
					}
				}
			}
			else
			{
				CreateBoxesTD(tag, scan.tables);
			}
		}

		/// <summary>
		/// Builds a transposed table: each collected section becomes a row whose cells hold one
		/// field's values across the data rows. The block's attributes are name (required, passed
		/// to onTable), until (value columns per block, default 10, 0 for all) and margin (left
		/// padding in px). All other attributes are copied onto the TABLE tag, and blocks are
		/// separated by a row with class break.
		/// </summary>
		private string Table(string source)
		{
			TableScan
				ps = default;
			ps.parser = this;
			// Without a handler, the error text goes into the page in place of the table.
			if (onTable == null)
			{
				return "$PDF Error: No event handler for #table macro";
			}
			// Only the first element of the block is used as the root, and its attributes drive
			// the table.
			HtmlTag
				root = new HtmlDocument(source).First() as HtmlTag;
			ps.tables = new List<TableSection>();
			foreach (HtmlElement e in root)
			{
				CollectTables(e as HtmlTag, ref ps);
			}

			string
				name = string.Empty;
			int
				cycleHeight = 10,
				margin = 0;
			bool
				hasFoot = false;
			// If any section has a tfoot, every non-vector row gets a footer cell, blank where
			// none is defined, so the columns stay aligned.
			foreach (var s in ps.tables)
			{
				if (s.foot != null)
				{
					hasFoot = true;
				}
			}
			foreach (var t in root.attributes)
			{
				switch (t.Key.ToLower())
				{
					case "name":
						name = t.Value;
						break;
					case "until":
						cycleHeight = int.Parse(t.Value);
						break;
					case "margin":
						margin = int.Parse(t.Value);
						break;
				}
			}
			if (StringUti.IsNull(name))
			{
				return "Table name not found";
			}
			TableArgs
				te = new TableArgs();
			te.name = name;
			te.vParams = root.attributes;
			onTable(this, te);
			// No rows means the whole block disappears from the output.
			if (te.rows.Count == 0)
			{
				return String.Empty;
			}

			if (cycleHeight == 0)
			{
				cycleHeight = te.rows.Count;
			}
			StringBuilder
				sb = new StringBuilder();
			sb.Append("<TABLE");
			foreach (var t in root.attributes)
			{
				switch (t.Key.ToLower())
				{
					case "name":
					case "until":
					case "margin":
						break;
					default:
						sb.Append(" " + t.Key + "=\"" + t.Value + "\"");
						break;
				}
			}
			sb.Append(">");
			// Example: 25 rows with until=10 give three blocks starting at 0, 10 and 20, holding
			// 10, 10 and 5 value cells.
			for (int k = 0; k < te.rows.Count; k += cycleHeight)
			{
				// Rows in this block, plus one when there is a footer; vector cells use it as
				// their rowspan.
				int
					span = Math.Min(cycleHeight, te.rows.Count - k) + (hasFoot ? 1 : 0);
				if (k > 0)
				{
					sb.Append("<TR class='break'>");
					sb.Append("<TD></TD>");
					sb.Append("</TR>\n");
				}
				bool
					first = true;
				for (int y = 0; y < ps.tables.Count; y++)
				{
					TableSection
						s = ps.tables[y];
					sb.Append("<TR");
					string
						cls = s.attributes.ContainsKey("class") ? s.attributes["class"] : null;
					// Class hints: header for sections without a body, first for the first section
					// with one, and last for the final row.
					if (s.body == null)
					{
						cls = StringUti.Append(cls, "header", " ");
					}
					else if (first)
					{
						cls = StringUti.Append(cls, "first", " ");
						first = false;
					}
					if (y == ps.tables.Count - 1)
					{
						cls = StringUti.Append(cls, "last", " ");
					}
					if (!StringUti.IsNull(cls))
					{
						sb.Append(" class='" + cls + "'");
					}
					sb.Append(">");
					sb.Append("<TD class='title");
					if (s.head.attributes.ContainsKey("class"))
					{
						sb.Append(" " + s.head.attributes["class"]);
					}
					sb.Append("'");
					if (s.IsVectorTd)
					{
						sb.Append(" rowspan='" + (span + 1).ToString() + "'");
					}
					sb.Append(">");
					sb.Append(s.headHtml);
					sb.Append("</TD>\n");
					if (hasFoot)
					{
						if (!s.IsVectorTd)
						{
							sb.Append("<TD class='footer");
							if (s.foot != null)
							{
								if (s.foot.attributes.ContainsKey("class"))
								{
									sb.Append(" " + s.foot.attributes["class"]);
								}
							}
							sb.Append("'>");
							if (s.foot == null)
							{
								sb.Append("&nbsp;");
							}
							else
							{
								sb.Append(s.footHtml);
							}
							sb.Append("</TD>\n");
						}
					}
					if (s.body != null)
					{
						for (int r = 0; r < cycleHeight && k + r < te.rows.Count; r++)
						{
							TableArgs.Row
								row = te.rows[r + k];
							// The tbody needs a name attribute, which names the field shown in
							// this row.
							string
								field = s.body.attributes["name"];
							sb.Append("<TD");
							if (s.body.attributes.ContainsKey("class"))
							{
								sb.Append(" class='" + s.body.attributes["class"] + "'");
							}
							if (margin > 0)
							{
								sb.Append(" style='padding-left:" + margin.ToString() + "px;'");
							}
							if (s.IsVectorTd)
							{
								sb.Append(" rowspan='" + span.ToString() + "'");
							}
							sb.Append(">");
							AppendTagElement(row[field], s.body.attributes, sb);
							sb.Append("</TD>\n");
							// A vector section shows only the block's first row value, stretched
							// over the block by its rowspan.
							if (s.IsVectorTd)
							{
								break;
							}
						}
					}
					sb.Append("</TR>\n");
				}
			}
			sb.Append("</TABLE>\n");
			return sb.ToString();
		}

		/// <summary>
		/// Builds a conventional table with one TR per data row, from table sections, optional
		/// header blocks and &lt;if&gt; groups. Rows are grouped by the field of the first vector
		/// section, and consecutive equal values of loop sections merge into rowspans. When rows is
		/// set, the output is cut into several tables separated by page breaks, each repeating the
		/// header.
		/// </summary>
		private string VectorTable(string source)
		{
			if (onTable == null)
			{
				return "$PDF Error: No event handler for #table macro";
			}
			HtmlTag
				root = new HtmlDocument(source).First() as HtmlTag;
			List<TableSection>
				sections = new List<TableSection>();
			List<HeaderBlock>
				headers = new List<HeaderBlock>();
			foreach (HtmlElement el in root)
			{
				HtmlTag
					tag = el as HtmlTag;
				if (tag == null) continue;
				switch (tag.name.ToLower())
				{
					case "if":
						if (!BoolEvent(tag))
						{
							break;
						}
						foreach (HtmlElement child in tag.children)
						{
							HtmlTag
								ct = child as HtmlTag;
							if (ct != null && ct.name.ToLower() == "table")
							{
								AddVectorTable(root, ct, sections);
							}
						}
						break;
					case "table":
						AddVectorTable(root, tag, sections);
						break;
					case "header":
						HeaderBlock
							hb = new HeaderBlock();
						foreach (HtmlElement he in tag)
						{
							HtmlTag
								ht = he as HtmlTag;
							if (ht == null) continue;
							switch (ht.name.ToLower())
							{
								case "thead":
									hb.heads.Add(ht);
									hb.cells.Add(Parse(ht.innerHtml, false));
									hb.spans.Add(HeaderBlock.Overflow(ht));
									break;
								case "title":
								case "caption":
									hb.html = Parse(ht.innerHtml, false);
									break;
							}
						}
						if (hb.heads.Count > 0 || !StringUti.IsNull(hb.html))
						{
							headers.Add(hb);
						}
						break;
				}
			}

			string
				name = string.Empty;
			int
				cycleHeight = 0,
				margin = 0;
			string
				attributes = string.Empty;
			double
				width = double.NaN;
			string
				style = string.Empty;
			// Attributes: name is required; rows is the number of rows per page (0 for no cut);
			// offset is the rows already used on the first page; width is a percent width added to
			// the style; size is style text. All other attributes pass through to the TABLE tag.
			foreach (var t in root.attributes)
			{
				switch (t.Key.ToLower())
				{
					case "name":
						name = t.Value;
						break;
					case "rows":
						cycleHeight = int.Parse(t.Value);
						break;
					case "offset":
						margin = int.Parse(t.Value);
						break;
					case "width":
						width = double.Parse(t.Value, CultureUti.ciUSA);
						break;
					case "size":
						style = t.Value;
						break;
					default:
						attributes = attributes + " " + t.Key + "=\"" + t.Value + "\"";
						break;
				}
			}
			// For example, size='border:0' with width=50 gives style="border:0;width:50%;".
			if (!Defs.IsNull(width))
			{
				if (!StringUti.IsNull(style))
				{
					if (!style.EndsWith(";"))
					{
						style += ";";
					}
				}
				style = style + "width:" + CultureUti.ToStringUSA(width) + "%;";
			}
			if (!StringUti.IsNull(style))
			{
				attributes = attributes + " style=\"" + style + "\"";
			}
			if (StringUti.IsNull(name))
			{
				return "Table name not found";
			}
			TableArgs
				te = new TableArgs();
			te.name = name;
			te.vParams = root.attributes;
			onTable(this, te);
			if (te.rows.Count == 0)
			{
				return String.Empty;
			}

			StringBuilder
				head = new StringBuilder();
			head.Append("<THEAD>\n");
			foreach (HeaderBlock hb in headers)
			{
				if (!StringUti.IsNull(hb.html))
				{
					head.Append(hb.html);
				}
				head.Append("<TR vect=\"true\">\n");
				for (int k = 0; k < hb.heads.Count; k++)
				{
					head.Append("<TD");
					if (k == 0)
					{
						// A colspan of 1000 lets the first header cell stretch across every column
						// of any narrower table.
						head.Append(" colspan=\"1000\"");
					}
					if (hb.spans[k] > 1)
					{
						head.Append(" rowspan='" + hb.spans[k].ToString() + "'");
					}
					head.Append(">");
					head.Append(hb.cells[k]);
					head.Append("</TD>\n");
				}
				head.Append("</TR>\n");
			}
			// Column titles for every section except vector ones, whose values appear as group
			// rows instead.
			head.Append("<TR vect=\"true\">\n");
			foreach (TableSection s in sections)
			{
				if (s.head != null)
				{
					if (!s.IsVectorTd)
					{
						head.Append("<TD");
						if (s.head.attributes.ContainsKey("class"))
						{
							head.Append(" class='" + s.head.attributes["class"] + "'");
						}
						head.Append(">");
						head.Append(s.headHtml);
						head.Append("</TD>\n");
					}
				}
			}
			head.Append("</TR>\n");
			head.Append("</THEAD>\n");

			// Get main group column:
			string
				cname = null;
			// The first vector section names the grouping column; when there is none, no group
			// rows are made.
			foreach (TableSection s in sections)
			{
				if (s.IsVectorTd)
				{
					cname = s.body.attributes["name"];
					break;
				}
			}
			List<TableLine>
				lines = new List<TableLine>();
			string
				gt = null;

			// Prepare lines
			for (int k = 0; k < te.rows.Count; k++)
			{
				TableArgs.Row
					curr = te.rows[k];
				if (!StringUti.IsNull(cname))
				{
					if (curr.vFields.ContainsKey(cname))
					{
						string
							gt2 = curr.vFields[cname].ToString();
						// A group row is added only when the value differs from the previous
						// row's: values A, A, B give headings before the first and third rows.
						// Rows that lack the field leave the current group unchanged.
						if (gt2 != gt)
						{
							gt = gt2;
							// Spans sections.Count - 1 columns, one fewer than the sections
							// because the grouping section has no column of its own.
							lines.Add(new GroupLine() { html = "<TR class='group'><TD colspan='" + (sections.Count - 1).ToString() + "'>" + StringUti.ToHtml(gt2, true) + "</TD></TR>\n" });
						}
					}
				}
				DataLine
					dl = new DataLine() { row = curr };
				foreach (TableSection s in sections)
				{
					string
						field = s.body.attributes["name"];
					if (field != cname)
					{
						// text is the displayed string used for merge comparison; value is the raw
						// object kept for formatting.
						dl.cells.Add(new Cell() { name = field, section = s, value = curr[field], text = curr[field] == null ? string.Empty : curr[field].ToString() });
					}
				}
				lines.Add(dl);
			}

			// Get loop elements:
			Dictionary<string, LoopState>
				loopList = new Dictionary<string, LoopState>();
			// Loop columns are numbered in section order for the reset rule below.
			foreach (TableSection s in sections)
			{
				string
					n = s.body.attributes["name"];
				if (s.loop)
				{
					loopList[n] = new LoopState { name = n, index = loopList.Count };
				}
			}
			// Merge pass. With loop columns A then B and rows (x,1), (x,1), (y,1), the second row
			// raises both first cells to span 2 and hides its own cells. On the third row A
			// changes, so A and B both restart, and B's 1 is not merged across the change in A. A
			// group row restarts every column.
			foreach (TableLine k in lines)
			{
				if (k is GroupLine)
				{
					foreach (var v in loopList.Values)
					{
						v.first = null;
					}
				}
				if (k is DataLine k2)
				{
					foreach (Cell rca in k2.cells)
					{
						if (loopList.ContainsKey(rca.name))
						{
							LoopState
								gg = loopList[rca.name];
							if (gg.first == null)
							{
								gg.first = rca;
							}
							else if (gg.first.text == rca.text)
							{
								gg.first.span++;
								rca.span = 0;
							}
							else
							{
								foreach (var v in loopList.Values)
								{
									if (v.index >= gg.index)
									{
										v.first = null; // if different, need to recalculate
									}
								}
								gg.first = rca;
							}
						}
					}
				}
			}

			// Create table:
			int
				fontSize = margin;
			// fontSize counts the rows on the current page, starting at offset; block is true
			// while a TABLE is open.
			bool
				block = false;
			StringBuilder
				sb2 = new StringBuilder();
			int
				h = 0;
			while (h < lines.Count)
			{
				TableLine
					ol = lines[h];
				// Group rows open a table if needed and count toward the page, but they never
				// force a cut.
				if (ol is GroupLine vm2)
				{
					if (!block)
					{
						block = true;
						sb2.Append("<TABLE" + attributes + ">");
						sb2.Append(head);
						sb2.Append("<TBODY>\n");
					}
					fontSize++;
					h++;
					sb2.Append(vm2.html);
					continue;
				}
				DataLine
					vm = ol as DataLine;
				// A data row that starts merged cells is written together with the rows its
				// rowspans cover, so a merge is never split across a cut. A span of 3 takes lines
				// h to h+2 in one go.
				int
					x = Math.Max(1, vm.cells.Max(k => k.span));
				// With rows=10 and 9 rows already on the page, a chunk with span 2 closes the
				// table, adds a page break and starts a fresh table with the header.
				if (cycleHeight != 0 && fontSize + x > cycleHeight)
				{
					if (block)
					{
						// cut:
						block = false;
						fontSize = 0;
						sb2.Append("</TBODY>\n");
						sb2.Append("</TABLE>\n");
						sb2.Append("<div style=\"page-break-after:always;clear:both\"></div>\n");
					}
				}
				if (!block)
				{
					block = true;
					sb2.Append("<TABLE" + attributes + ">");
					sb2.Append(head);
					sb2.Append("<TBODY>\n");
				}
				for (int z = 0; z < x; z++)
				{
					DataLine
						x2 = lines[h + z] as DataLine;
					sb2.Append("<TR vect=\"true\">\n");
					bool
						blk = true;
					foreach (var x3 in x2.cells)
					{
						// Cells absorbed by a rowspan above are skipped, and they stop the first
						// class from going to later cells of this row.
						if (x3.span == 0)
						{
							blk = false;
							continue;
						}
						TableSection
							e = x3.section;
						sb2.Append("<TD");
						if (x3.span > 1)
						{
							sb2.Append(" rowspan='" + x3.span.ToString() + "'");
						}
						if (e.body.attributes.ContainsKey("class"))
						{
							sb2.Append(" class='" + e.body.attributes["class"] + (blk ? " first" : "") + "'");
						}
						if (e.until > 0)
						{
							sb2.Append(" style='height:" + e.until.ToString() + "px;'");
						}
						sb2.Append(">");
						// The wrapper's rowsN class and data-rows attribute carry the span for
						// styling.
						sb2.Append("<DIV class='rows" + x3.span.ToString() + "' data-rows='" + x3.span.ToString() + "'>");
						AppendTagElement(x3.value, e.body.attributes, sb2);
						sb2.Append("</DIV>");
						sb2.Append("</TD>\n");
						blk = false;
					}
					sb2.Append("</TR>\n");
					fontSize++;
				}
				h += x;
			}

			if (block)
			{
				sb2.Append("</TBODY>\n");
				sb2.Append("</TABLE>\n");
			}

			return sb2.ToString();
		}

		/// <summary>
		/// Writes one cell value. With vector=true the value is wrapped in an extra TD. Doubles are
		/// multiplied by the vScale factor named in the double attribute and, when $decodeHtml
		/// gives decimals, rounded and formatted with the current culture. Enums use their display
		/// text, and anything else uses its ToString.
		/// </summary>
		private void AppendTagElement(object o, Dictionary<string, string> attrib, StringBuilder sb)
		{
			if (o == null)
			{
				return;
			}

			bool
				vector;
			if (!attrib.ContainsKey("vector"))
			{
				vector = false;
			}
			else
			{
				// Convert.ToBoolean accepts true or false in any case and throws on other text.
				vector = Convert.ToBoolean(attrib["vector"]);
			}
			if (vector)
			{
				sb.Append("<TD valign=\"top\">");
			}
			if (o is double)
			{
				double
					factor;
				if (vScale != null && attrib.ContainsKey("double"))
				{
					factor = MathUti.ScaleValue(attrib["double"], vScale);
				}
				else
				{
					factor = 1;
				}
				if (attrib.ContainsKey("$decodeHtml"))
				{
					int
						dec = MathUti.ScaleDecimals(int.Parse(attrib["$decodeHtml"]), factor);
					sb.Append(CultureUti.ToString(Math.Round((double)o * factor, dec), dec));
				}
				else
				{
					// Without $decodeHtml, the product is written with StringBuilder's default
					// double formatting.
					sb.Append((double)o * factor);
				}
			}
			else if (o is Enum)
			{
				sb.Append(ReflectUti.ToText((Enum)o));
			}
			else
			{
				sb.Append(o);
			}
			if (vector)
			{
				sb.Append("</TD>");
			}
		}

		public event TableEvent onTable;

		/// <summary>
		/// An expr attribute is evaluated with the field expression language and is true when it
		/// yields an integer above 0; text results such as YES count as 0. Otherwise name holds an
		/// ExpressionEvaluation formula whose names Ee_OnField resolves, and it is true when the
		/// result is non-zero. A tag with neither attribute is false.
		/// </summary>
		private bool BoolEvent(HtmlTag tag)
		{
			string
				ifName = string.Empty;
			string
				ifExpr = string.Empty;
			foreach (var att in tag.attributes)
			{
				switch (att.Key.ToLower())
				{
					case "name":
						ifName = att.Value;
						break;
					case "expr":
						ifExpr = att.Value;
						break;
				}
			}
			if (!StringUti.IsNull(ifExpr))
			{
				return StringUti.ToInt(Parse(ifExpr), 0) > 0;
			}
			if (StringUti.IsNull(ifName))
			{
				return false;
			}
			ExpressionEvaluation
				ee = new ExpressionEvaluation(ifName, false);
			ee.OnField += Ee_OnField;
			return !MathUti.IsZero(ee.Evaluate());
		}

		/// <summary>
		/// Expands the block's inner html only when the condition holds. Nested fields are parsed
		/// only at that point, so a false branch fires no events.
		/// </summary>
		private string If(string html)
		{
			HtmlTag
				root = new HtmlDocument(html).First() as HtmlTag;
			if (!BoolEvent(root))
			{
				return String.Empty;
			}
			return Parse(root.innerHtml, false);
		}

		public event IfEvent onIf;

		/// <summary>
		/// Without a handler it returns null, which adds nothing to the output. A missing name puts
		/// #{NameNeeded} in the page.
		/// </summary>
		private string Repeat(string html)
		{
			if (onRepeat == null)
			{
				return null;
			}
			HtmlTag
				root = new HtmlDocument(html).First() as HtmlTag;
			string
				name = "";
			foreach (var att in root.attributes)
			{
				switch (att.Key.ToLower())
				{
					case "name":
						name = att.Value;
						break;
				}
			}
			if (StringUti.IsNull(name))
			{
				return "#{NameNeeded}";
			}
			string
				innerHtml = root.innerHtml;
			StringBuilder
				sb = new StringBuilder();
			RepeatArgs
				re = new RepeatArgs();
			re.name = name;
			re.eof = false;
			re.index = 0;
			// The handler is called once per round with index 0, 1, 2 and so on. A handler that
			// keeps eof false while index < 3 yields three copies, and the fourth call ends the
			// loop by leaving eof true.
			while (!re.eof)
			{
				re.eof = true;
				onRepeat(this, re);
				if (!re.eof)
				{
					sb.Append(Parse(innerHtml, false));
				}
				re.index++;
			}
			return sb.ToString();
		}

		public event RepeatEvent onRepeat;

		public event InlineImageEvent onInlineImage;

		public event CommandEvent onCommand;

		/// <summary>
		/// Resolves a name in an &lt;if&gt; formula. onIf answers true or false as 1 or 0;
		/// otherwise the text from onVariable is read as a number in the current culture. If
		/// neither answers, the value is left as the evaluator set it.
		/// </summary>
		private void Ee_OnField(object sender, ExpressionEvaluation.FieldArgs e)
		{
			IfArgs
				ia = new IfArgs();
			ia.condition = e.FieldName;
			onIf?.Invoke(this, ia);
			if (ia.answer.HasValue)
			{
				e.Value = ia.answer.Value ? 1 : 0;
				return;
			}
			if (onVariable != null)
			{
				VariableArgs
					va = new VariableArgs();
				va.name = e.FieldName;
				onVariable(this, va);
				if (va.value != null)
				{
					e.Value = double.Parse(va.value);
				}
			}
		}

		/// <summary>
		/// Embeds the image that onInlineImage supplies as a base64 data URI. The style argument is
		/// kept as given and is also scanned for its margin, border and vertical-align parts.
		/// </summary>
		public virtual string InlineImage(string name, string style)
		{
			if (onInlineImage == null)
			{
				return "$PDF error: No event handler for image " + name + " macro";
			}
			string
				margin = string.Empty,
				border = string.Empty;
			string
				valign = "";
			if (style != null)
			{
				foreach (var att in style.Split(';'))
				{
					string
						attTrim = att.Trim();
					if (attTrim.StartsWith("margin"))
					{
						margin = attTrim;
					}
					else if (attTrim.StartsWith("border"))
					{
						border = attTrim;
					}
					else if (attTrim.StartsWith("vertical-align"))
					{
						valign = StringUti.SplitFirst(attTrim, ':')[1];
					}
				}
			}
			InlineImageArgs
				iia = new InlineImageArgs();
			iia.name = name;
			onInlineImage(this, iia);
			if (iia.value == null)
			{
				return name + " macro";
			}
			string
				img;
			// Unless both margin and border are given, a PNG source stays PNG and anything else is
			// encoded as JPEG.
			if (StringUti.IsNull(margin) || StringUti.IsNull(border))
			{
				if (iia.value.RawFormat.Equals(ImageFormat.Png))
				{
					img = "<IMG src='data:image/png;base64," +
						ImageUti.EncodeBase64(iia.value, ImageFormat.Png, 0.95) +
						"'";
				}
				else
				{
					img = "<IMG src='data:image/jpg;base64," +
						ImageUti.EncodeBase64(iia.value, ImageFormat.Jpeg, 0.95) +
						"'";
				}
				if (!StringUti.IsNull(style))
				{
					img += " style='" + style + "'";
				}
				img += "></IMG>";
			}
			else
			{
				// With both margin and border present, the image is always PNG, sized to fill its
				// container, and vertical-align is passed as valign.
				img = string.Concat("<IMG style='", style, "' src='data:image/png;base64,",
						ImageUti.EncodeBase64(iia.value, ImageFormat.Png, 0.95),
					"' valign='", valign, "' width='100%' height='100%'></IMG>");
			}
			if (!iia.notDispose)
			{
				iia.value.Dispose();
			}
			return img;
		}

		/// <summary>
		/// Renders the first argument as a formula bitmap in Arial. Further arguments in key=value
		/// form set size (the style) and height (the font height); with no such argument, the
		/// second argument is taken as the style. Formula text with a single '=' also lands in that
		/// map.
		/// </summary>
		private string FormulaImage(List<string> vParams)
		{
			Dictionary<string, string>
				def = ToPropiertes(vParams);
			string
				pf = null;
			float
				ff = formulaFontHeight;
			if (def.Count > 0)
			{
				if (def.ContainsKey("size"))
				{
					pf = def["size"];
				}
				if (def.ContainsKey("height"))
				{
					ff = float.Parse(def["height"], CultureUti.ciUSA);
				}
			}
			else
			{
				pf = vParams.Count >= 2 ? vParams[1] : null;
			}
			// Both the formula and its bitmap are disposed once the image is encoded.
			using (Formula fr = new Formula(vParams[0], "Arial", ff))
			{
				using (var bmp = fr.bmp)
				{
					string
						img = "<IMG src='data:image/png;base64," +
						ImageUti.EncodeBase64(bmp, ImageFormat.Png, 0.95) +
						"'";
					if (!StringUti.IsNull(pf))
					{
						img += " style='" + pf + "'";
					}
					img += "></IMG>";
					return img;
				}
			}
		}

		/// <summary>
		/// Keeps a hierarchical number per level in the Shared counters. Calls with levels 1, 1, 2,
		/// 2, 1, 3 give 1, 2, 2.1, 2.2, 3 and 3.1.1. Going up a level drops the deeper counters,
		/// and going down fills skipped levels with 1.
		/// </summary>
		private string Counter(List<string> vParams)
		{
			if (global == null)
			{
				throw new Exception("The counter macro is not enabled on this document");
			}
			int
				c = StringUti.ToInt(vParams[0], 0) - 1;
			if (c < 0 || c >= 10)
			{
				throw new Exception("The counter identifier must be between 1 and 10");
			}
			if (global.tableCounters == null)
			{
				global.tableCounters = new List<int>();
			}
			// Drops counters deeper than the requested level, so the next sub-level starts again
			// at 1.
			while (global.tableCounters.Count > c + 1)
			{
				global.tableCounters.RemoveAt(global.tableCounters.Count - 1);
			}
			// Fills any skipped levels with 1.
			while (global.tableCounters.Count < c)
			{
				global.tableCounters.Add(1);
			}
			// A newly reached level starts at 1, while an existing level is advanced.
			if (global.tableCounters.Count == c)
			{
				global.tableCounters.Add(1);
			}
			else
			{
				global.tableCounters[c]++;
			}

			string
				s = string.Empty;
			foreach (int k in global.tableCounters)
			{
				if (s.Length > 0)
				{
					s += ".";
				}
				s += k.ToString();
			}

			return s;
		}

		/// <summary>
		/// An empty argument list gives 0.
		/// </summary>
		private string Sum(List<string> vParams)
		{
			double
				ret = 0;
			foreach (string s in vParams)
			{
				ret += StringUti.ToDoubleUSA(s);
			}
			return CultureUti.ToStringUSA(ret);
		}

		/// <summary>
		/// Uses the first two arguments; any further ones are ignored.
		/// </summary>
		private string Subtract(List<string> vParams)
		{
			return CultureUti.ToStringUSA(StringUti.ToDoubleUSA(vParams[0]) - StringUti.ToDoubleUSA(vParams[1]));
		}

		private string Negate(List<string> vParams)
		{
			return CultureUti.ToStringUSA(-StringUti.ToDoubleUSA(vParams[0]));
		}

		/// <summary>
		/// An empty argument list gives 1.
		/// </summary>
		private string Multiply(List<string> vParams)
		{
			double
				ret = 1;
			foreach (string s in vParams)
			{
				ret *= StringUti.ToDoubleUSA(s);
			}
			return CultureUti.ToStringUSA(ret);
		}

		/// <summary>
		/// Double division, so a zero divisor yields infinity or NaN instead of an exception.
		/// </summary>
		private string Divide(List<string> vParams)
		{
			return CultureUti.ToStringUSA(StringUti.ToDoubleUSA(vParams[0]) / StringUti.ToDoubleUSA(vParams[1]));
		}

		private string Power(List<string> vParams)
		{
			return CultureUti.ToStringUSA(Math.Pow(StringUti.ToDoubleUSA(vParams[0]), StringUti.ToDoubleUSA(vParams[1])));
		}

		public override string ToString()
		{
			return html;
		}

		/// <summary>
		/// Block dispatcher: savedb builds a transposed table, deletedb a vector table, movedb a
		/// condition and backupdb a repeat. Any other block name is written out as collected.
		/// </summary>
		private string Parse(string command, string args)
		{
			switch (command)
			{
				case "savedb":
					return Table(args);
				case "deletedb":
					return VectorTable(args);
				case "movedb":
					return If(args);
				case "backupdb":
					return Repeat(args);
				default:
					return args;
			}
		}

		/// <summary>
		/// Copies only the text, temp file path, css and js. Event handlers, vScale, scale,
		/// formulaFontHeight, customData and the Shared counters are not carried over.
		/// </summary>
		public HtmlParser Clone()
		{
			return new HtmlParser
			{
				htmlText = this.htmlText,
				rootUrl = this.rootUrl,
				css = this.css,
				js = this.js
			};
		}
	}
}
