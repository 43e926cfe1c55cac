/*
 * Parses a small markup of plain characters, backslash commands, '^' superscripts and braced
 * groups into a tree of element objects, then draws that tree to a bitmap with GDI+. The bmp
 * getter creates the pens and brush, parses the expression into a root group, reads its Rendered
 * bitmap, copies it and disposes the tree. Each element builds its bitmap and baseline once, from
 * its children's bitmaps, and caches them, and a group lines its children up on their baselines.
 * Elements read the owner's pens and brush while drawing, so rendering works only inside the bmp
 * getter, which sets them up.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Text;

namespace TeltaZo
{
	public class Formula : IDisposable
	{
		private const float ScriptScale = 0.7f;
		/// <summary>
		/// Defaults to white; the first constructor overwrites it with Transparent, while the
		/// Font-taking constructor leaves it white.
		/// </summary>
		internal Color backColor = Color.White;
		internal Color foreColor = Color.Black;
		private string expression;
		/// <summary>
		/// Draws the fraction bar; it holds a live pen only while the bmp getter runs and is then
		/// replaced by BelleLio.NullPen.Value.
		/// </summary>
		internal Pen linePen;
		internal Brush textBrush;
		private Font mainFont;
		private Font symbolFont;
		/// <summary>
		/// Shared by the parentheses, braces, brackets and square-root outlines, with the same
		/// width as linePen.
		/// </summary>
		internal Pen bracketPen;
		/// <summary>
		/// Created on first use by MeasureDisplayString and shared by every Formula instance, so
		/// measuring needs no per-call graphics surface.
		/// </summary>
		private static Bitmap measureBitmap;
		private static Graphics measureGraphics;
		/// <summary>
		/// The same StringFormat is used for measuring and for drawing text and symbols, so the
		/// drawn string matches the size it was measured at.
		/// </summary>
		private static StringFormat stringFormat = new StringFormat();

		/// <summary>
		/// Builds a bold main font and a bold symbol font 1.2 times its size, in the family that
		/// BelleLio.LineTree.ResolveAssembly(10873) returns, and sets a transparent background with
		/// black text.
		/// </summary>
		public Formula(string expression, string fontName, float fontSize) 
		{ 
			this.expression = expression;
			this.mainFont = new Font(fontName, fontSize, FontStyle.Bold);
			this.symbolFont = new Font(BelleLio.LineTree.ResolveAssembly(10873), this.mainFont.Size * 1.2f, FontStyle.Bold);
			this.bkColor = Color.Transparent;
			this.textColor = Color.Black;
		}
		/// <summary>
		/// Clones the font, so the caller may dispose its own copy; Dispose releases the clone.
		/// This symbol font uses the default style, and the colours keep their field defaults.
		/// </summary>
		public Formula(string expression, Font font) 
		{
			this.expression = expression;
			this.mainFont = font.Clone() as Font;
			this.symbolFont = new Font(BelleLio.LineTree.ResolveAssembly(10873), font.Size * 1.2f);
		}
		/// <summary>
		/// The setter builds a Font in the default style, but GetFont always asks for bold, so
		/// rendered text stays bold; symbolFont is not touched.
		/// </summary>
		public string fontName
		{
			get => this.mainFont.Name; 
			set => this.mainFont = new Font(value, this.mainFont.Size);
		}
		/// <summary>
		/// Besides sizing text, BracesElement and SquareRootElement read this value to size the
		/// strokes they draw.
		/// </summary>
		public float fontSize 
		{ 
			get => this.mainFont.Size; 
			set => this.mainFont = new Font(this.mainFont.Name, value);
		}
		public Color bkColor 
		{ 
			get => this.backColor; 
			set => this.backColor = value; 
		}
		/// <summary>
		/// Besides colouring the brush, TextElement and SymbolElement compare this to
		/// Color.Transparent to pick their TextRenderingHint.
		/// </summary>
		public Color textColor 
		{ 
			get => this.foreColor; 
			set => this.foreColor = value; 
		}
		/// <summary>
		/// Returns a new Font on each call, which the caller must dispose. Scripts are scaled by
		/// 0.7: a 20 pt main font gives 14 pt, and a 24 pt symbol font gives 16.8 pt.
		/// </summary>
		private Font GetFont(bool symbol, bool script) 
		{
			Font baseFont = symbol ? this.symbolFont : this.mainFont;
			return new Font(baseFont.Name, baseFont.Size * (!script ? 1f : 0.7f), FontStyle.Bold);
		}

		/// <summary>
		/// Each read parses and renders the expression again. Pen width is a fifth of the font
		/// size, so 20 pt gives 4 px strokes.
		/// </summary>
		public Bitmap bmp
		{
			get
			{
				Bitmap result = BelleLio.NullBitmap.Value;
				this.linePen = new Pen(this.foreColor, this.mainFont.Size / 5f);
				this.bracketPen = new Pen(this.foreColor, this.mainFont.Size / 5f);
				// The brush takes textColor, which reads the same field as foreColor, so text and
				// strokes share one colour.
				this.textBrush = new SolidBrush(this.textColor);
				// The nested using blocks dispose the pens and brush once the tree is drawn, even
				// if parsing throws.
				using (this.linePen)
				{
					using (this.bracketPen)
					{
						using (this.textBrush)
						{
							// The root is parsed at normal size; disposing it releases every
							// group's cached bitmaps.
							using (Formula.Element root = this.Parse(this.expression, false))
							{
								// The root's bitmap is duplicated before the using block ends,
								// because disposing the root releases the bitmap that Rendered
								// returned.
								result = ImageUti.Duplicate(root.Rendered);
							}
						}
					}
				}
				// The fields are pointed away from the disposed pens and brush, so no element or
				// later call reaches them.
				this.linePen = BelleLio.NullPen.Value;
				this.bracketPen = BelleLio.NullPen.Value;
				this.textBrush = BelleLio.NullBrush.Value;
				return result;
			}
		}

		/// <summary>
		/// Measures with a shared 1x1 bitmap's Graphics, created on the first call, so no visible
		/// surface is needed.
		/// </summary>
		public static SizeF MeasureDisplayString(string text, Font font)
		{
			if (measureBitmap == null)
			  {
				  measureBitmap = new Bitmap(1, 1);
				  measureGraphics = Graphics.FromImage(measureBitmap);
			  }
			return measureGraphics.MeasureString(text, font, 0, stringFormat);
		}
		/// <summary>
		/// Returns both dimensions, not just the width, converted by SizeF.ToSize, which truncates
		/// the fractions.
		/// </summary>
		public static Size MeasureDisplayStringWidth(string text, Font font)
		{
			return MeasureDisplayString(text, font).ToSize();
		}
		/// <summary>
		/// Scans the text once, left to right. Spaces are dropped, a backslash starts a command,
		/// '^' turns the previous item into a superscript base, and any other character joins a
		/// text run. For example, "a*b" gives a single TextElement "a∙b", because each character is
		/// appended to the run before it.
		/// </summary>
		private Formula.Element Parse(string text, bool script) 
		{
			Formula.GroupElement group = new Formula.GroupElement(this);
			for (int position = 0; position < text.Length; position++)
			{
				char chr = text[position];
				if (chr != ' ')
				{
					if (chr == '\\')
					{
						// ReadCommandName leaves position on the first non-letter, and
						// ParseCommand then moves it past any arguments.
						string command = this.ReadCommandName(text, ref position);
						this.ParseCommand(command, group, text, ref position, script);
						// Cancels the loop's increment, so the character the command stopped on is
						// scanned instead of skipped.
						position--;
					}
					else
					{
						if (chr != '^') 
						{ 
							switch (chr)
							{
								case '*':
									{
										// '*' is drawn as a centred dot and '-' as a true minus
										// sign.
										chr = '∙';
										break;
									}
								case '-':
									{
										chr = '−';
										break;
									}
							} 
							// A character is appended to the item that DaltaraUti.GetRight returns
							// for index 0 when that item is a text run at the same script level,
							// so neighbouring characters are measured and drawn as one string.
							if (group.Items.Count > 0)
							{
								if (DaltaraUti.GetRight<Formula.Element>(group.Items, 0) as Formula.TextElement is Formula.TextElement && DaltaraUti.GetRight<Formula.Element>(group.Items, 0).isScript == script)
								{
									((Formula.TextElement) DaltaraUti.GetRight<Formula.Element>(group.Items, 0)).text += chr.ToString();
									continue;
								}
							}
							group.Items.Add(new Formula.TextElement(this, chr.ToString()) { isScript = script });
							continue;
						}
						// Skips the '^' and parses the next character or braced group at script
						// size. A '^' at the very end makes ParseArgument index past the text and
						// throw, and a '^' with nothing before it in the group makes RemoveAt(-1)
						// throw.
						position++;
						Formula.Element baseElement = DaltaraUti.GetRight<Formula.Element>(group.Items, 0);
						Formula.Element exponent = this.ParseArgument(text, ref position, true);
						// The last list item is removed and replaced by the superscript that wraps
						// the base element.
						group.Items.RemoveAt(group.Items.Count - 1);
						group.Items.Add(new Formula.SuperscriptElement(this, baseElement, exponent) { isScript = script });
						// ParseArgument already moved past the exponent, so this undoes the loop's
						// increment, as after a command.
						position--;
					}
				}
			}
			return group;
		}
		/// <summary>
		/// Does the same merge as the plain-character path in Parse, for commands that produce
		/// ordinary text rather than a symbol-font glyph.
		/// </summary>
		private void AppendText(Formula.GroupElement group, string text, bool script) 
		{
			if (group.Items.Count > 0)
			{
				if (DaltaraUti.GetRight<Formula.Element>(group.Items, 0) as Formula.TextElement is Formula.TextElement textElement && textElement.isScript == script)
				{
					textElement.text += text;
					return;
				}
			}
			group.Items.Add(new Formula.TextElement(this, text) { isScript = script });
		}
		/// <summary>
		/// Adds the string resolved for symbolKey as its own element, drawn in the symbol font and
		/// never merged with neighbours.
		/// </summary>
		private void AddSymbol(Formula.GroupElement group, int symbolKey, bool script)
		{
			group.Items.Add(new Formula.SymbolElement(this, BelleLio.LineTree.ResolveAssembly(symbolKey)) { isScript = script });
		}
		/// <summary>
		/// Compares the command name with each resolved name in turn, and the first match wins.
		/// Commands with arguments read them through ParseArgument, which moves position past each
		/// one, in the order they appear. A name matching no branch throws an exception whose
		/// message ends with the name.
		/// </summary>
		private void ParseCommand(string command, Formula.GroupElement group, string text, ref int position, bool script) 
		{
			if (command == BelleLio.LineTree.ResolveAssembly(10246))
			{
				// The numerator is read before the denominator, and both keep the current script
				// level.
				Formula.Element numerator = this.ParseArgument(text, ref position, script);
				Formula.Element denominator = this.ParseArgument(text, ref position, script);
				group.Items.Add(new Formula.FractionElement(this, numerator, denominator) { isScript = script });
				return;
			}
			if (command == BelleLio.LineTree.ResolveAssembly(10255)) { this.AddSymbol(group, 10761, script); return; }
			if (command == BelleLio.LineTree.ResolveAssembly(10264)) { this.AddSymbol(group, 10764, script); return; }
			if (command == BelleLio.LineTree.ResolveAssembly(10273))
			{
				Formula.Element baseElement = this.ParseArgument(text, ref position, script);
				// The exponent is always parsed at script size, whatever the current level.
				Formula.Element exponent = this.ParseArgument(text, ref position, true);
				group.Items.Add(new Formula.SuperscriptElement(this, baseElement, exponent) { isScript = script });
				return;
			}
			if (command == BelleLio.LineTree.ResolveAssembly(10282)) { this.AddSymbol(group, 10707, script); return; }
			if (command == BelleLio.LineTree.ResolveAssembly(10293)) { this.AddSymbol(group, 10710, script); return; }
			if (command == BelleLio.LineTree.ResolveAssembly(10304)) { this.AddSymbol(group, 10719, script); return; }
			if (command == BelleLio.LineTree.ResolveAssembly(10315)) { this.AddSymbol(group, 10722, script); return; }
			if (command == BelleLio.LineTree.ResolveAssembly(10326)) { this.AddSymbol(group, 10737, script); return; }
			if (command == BelleLio.LineTree.ResolveAssembly(10337)) { this.AddSymbol(group, 10740, script); return; }
			if (command == BelleLio.LineTree.ResolveAssembly(10348)) { this.AddSymbol(group, 10743, script); return; }
			if (command == BelleLio.LineTree.ResolveAssembly(10359)) { this.AppendText(group, BelleLio.LineTree.ResolveAssembly(54), script); return; }
			if (command == BelleLio.LineTree.ResolveAssembly(10370)) { this.AddSymbol(group, 10746, script); return; }
			if (command == BelleLio.LineTree.ResolveAssembly(10381)) { this.AddSymbol(group, 10773, script); return; }
			if (command == BelleLio.LineTree.ResolveAssembly(10392)) { this.AddSymbol(group, 10776, script); return; }
			if (command == BelleLio.LineTree.ResolveAssembly(10403)) { this.AppendText(group, BelleLio.LineTree.ResolveAssembly(1866), script); return; }
			if (command == BelleLio.LineTree.ResolveAssembly(10414))
			{
				Formula.Element content = this.ParseArgument(text, ref position, script);
				group.Items.Add(new Formula.BracesElement(this, content) { isScript = script });
				return;
			}
			// Both names give the same round-bracket element.
			if (command == BelleLio.LineTree.ResolveAssembly(10425) || command == BelleLio.LineTree.ResolveAssembly(10516))
			{
				Formula.Element content = this.ParseArgument(text, ref position, script);
				group.Items.Add(new Formula.ParenthesesElement(this, content) { isScript = script });
				return;
			}
			if (command == BelleLio.LineTree.ResolveAssembly(10436))
			{
				Formula.Element baseElement = this.ParseArgument(text, ref position, script);
				// The index is parsed at script size, like a superscript exponent.
				Formula.Element index = this.ParseArgument(text, ref position, true);
				group.Items.Add(new Formula.SubscriptElement(this, baseElement, index) { isScript = script });
				return;
			}
			if (command == BelleLio.LineTree.ResolveAssembly(10447)) { this.AddSymbol(group, 10713, script); return; }
			if (command == BelleLio.LineTree.ResolveAssembly(10460)) { this.AddSymbol(group, 10716, script); return; }
			if (command == BelleLio.LineTree.ResolveAssembly(10473) || command == BelleLio.LineTree.ResolveAssembly(10531))
			{
				Formula.Element content = this.ParseArgument(text, ref position, script);
				group.Items.Add(new Formula.BracketsElement(this, content) { isScript = script });
				return;
			}
			if (command == BelleLio.LineTree.ResolveAssembly(10486)) { this.AddSymbol(group, 10725, script); return; }
			if (command == BelleLio.LineTree.ResolveAssembly(10501)) { this.AddSymbol(group, 10728, script); return; }
			if (command == BelleLio.LineTree.ResolveAssembly(10546)) { this.AddSymbol(group, 10731, script); return; }
			if (command == BelleLio.LineTree.ResolveAssembly(10553)) { this.AddSymbol(group, 10734, script); return; }
			if (command == BelleLio.LineTree.ResolveAssembly(10560)) { this.AddSymbol(group, 10749, script); return; }
			if (command == BelleLio.LineTree.ResolveAssembly(10567)) { this.AddSymbol(group, 10770, script); return; }
			if (command == BelleLio.LineTree.ResolveAssembly(10574)) { this.AddSymbol(group, 10752, script); return; }
			if (command == BelleLio.LineTree.ResolveAssembly(10581)) { this.AddSymbol(group, 10767, script); return; }
			if (command == BelleLio.LineTree.ResolveAssembly(10588))
			{
				// Both limits stay at the current script level and are not reduced like the
				// scripts of the other commands.
				Formula.Element upper = this.ParseArgument(text, ref position, script);
				Formula.Element lower = this.ParseArgument(text, ref position, script);
				group.Items.Add(new Formula.LargeOperatorElement(this, upper, lower) { isScript = script });
				return;
			}
			if (command == BelleLio.LineTree.ResolveAssembly(10595))
			{
				Formula.Element content = this.ParseArgument(text, ref position, script);
				group.Items.Add(new Formula.SquareRootElement(this, content) { isScript = script });
				return;
			}
			if (command == BelleLio.LineTree.ResolveAssembly(10602)) { this.AddSymbol(group, 10755, script); return; }
			if (command == BelleLio.LineTree.ResolveAssembly(10607)) { this.AddSymbol(group, 10758, script); return; }
			if (command == BelleLio.LineTree.ResolveAssembly(10612) || command == BelleLio.LineTree.ResolveAssembly(10617)) { this.AddSymbol(group, 10779, script); return; }
			if (command == BelleLio.LineTree.ResolveAssembly(10622) || command == BelleLio.LineTree.ResolveAssembly(10627)) { this.AddSymbol(group, 10782, script); return; }
			if (command == BelleLio.LineTree.ResolveAssembly(10632)) { this.AppendText(group, BelleLio.LineTree.ResolveAssembly(10785), script); return; }
			if (command == BelleLio.LineTree.ResolveAssembly(10637)) { this.AppendText(group, BelleLio.LineTree.ResolveAssembly(10791), script); return; }
			if (command == BelleLio.LineTree.ResolveAssembly(10642)) { this.AppendText(group, BelleLio.LineTree.ResolveAssembly(10788), script); return; }
			if (command == BelleLio.LineTree.ResolveAssembly(10647)) { this.AppendText(group, BelleLio.LineTree.ResolveAssembly(10794), script); return; }
			if (command == BelleLio.LineTree.ResolveAssembly(10652)) { this.AppendText(group, BelleLio.LineTree.ResolveAssembly(10797), script); return; }
			if (command == BelleLio.LineTree.ResolveAssembly(10669)) { this.AppendText(group, BelleLio.LineTree.ResolveAssembly(10800), script); return; }
			if (command == BelleLio.LineTree.ResolveAssembly(10688))
			{
				// Takes three arguments in order, base, upper and lower, and the last two are
				// parsed at script size.
				Formula.Element baseElement = this.ParseArgument(text, ref position, script);
				Formula.Element upper = this.ParseArgument(text, ref position, true);
				Formula.Element lower = this.ParseArgument(text, ref position, true);
				group.Items.Add(new Formula.SubSuperscriptElement(this, baseElement, upper, lower) { isScript = script });
				return;
			}
			throw new System.Exception(BelleLio.LineTree.ResolveAssembly(10803) + command);
		} 
		/// <summary>
		/// Reads one argument starting at position: either a single character, or a braced group
		/// parsed recursively. One leading space is skipped. A lone character becomes literal text
		/// without parsing, so a backslash or '^' there is drawn as itself. If position is already
		/// past the end, the indexer throws.
		/// </summary>
		private Formula.Element ParseArgument(string text, ref int position, bool script) 
		{
			char chr = text[position];
			if (chr == ' ')
			{
				int next = position + 1;
				position = next;
				chr = text[next];
			}
			if (chr != '{')
			{
				position = position + 1;
				return new Formula.TextElement(this, chr.ToString()) { isScript = script };
			}
			string content = string.Empty;
			// Counts nested open braces, so only the brace that closes the outer group ends the
			// argument. For example, "{a{b}c}" collects "a{b}c" and leaves position just after the
			// last '}'.
			int depth = 0;
			position = position + 1;
			while (position < text.Length)
			{
				char chr1 = text[position];
				if (chr1 != '{')
				{
					if (chr1 != '}')
					{
						content += chr1.ToString();
					}
					else if (depth != 0)
					{
						depth--;
						content += chr1.ToString();
					}
					else
					{
						// Steps past the closing brace before parsing, so the caller resumes on
						// the next character.
						position = position + 1;
						return this.Parse(content, script);
					}
				}
				else
				{
					depth++;
					content += chr1.ToString();
				}
				position = position + 1;
			}
			// The text ended before the outer brace was closed.
			throw new Exception(BelleLio.LineTree.ResolveAssembly(10836));
		}
		/// <summary>
		/// Collects letters after the backslash and stops at the first non-letter or at the end.
		/// For "\abc{x}" it returns "abc" with position on '{'. A backslash followed by a
		/// non-letter returns an empty name.
		/// </summary>
		private string ReadCommandName(string text, ref int position) 
		{
			string name = string.Empty;
			position = position + 1;
			while (position < text.Length)
			{
				char chr = text[position];
				if (!char.IsLetter(chr))
				{
					break;
				}
				name += chr.ToString();
				position = position + 1;
			}
			return name;
		}
		/// <summary>
		/// Releases the fonts and whatever pen and brush objects the fields hold; the shared static
		/// measuring bitmap and graphics are left alone.
		/// </summary>
		public void Dispose()
		{
			if (this.linePen != null)
			{
				this.linePen.Dispose();
			}
			if (this.textBrush != null)
			{
				this.textBrush.Dispose();
			}
			if (this.mainFont != null)
			{
				this.mainFont.Dispose();
			}
			if (this.symbolFont != null)
			{
				this.symbolFont.Dispose();
			}
			if (this.bracketPen != null)
			{
				this.bracketPen.Dispose();
			}
		}
		
		/// <summary>
		/// Base for every node in the tree. The bitmap is built and cached the first time Rendered
		/// is read, and baseline is the distance from the bitmap's top to the line that neighbours
		/// align on. Baseline holds a real value only after Rendered has run, so parents read
		/// Rendered before baseline.
		/// </summary>
		private abstract class Element : IDisposable
		{
			public Formula owner;
			public Bitmap bitmap = null;
			public int baseline = 0;
			/// <summary>
			/// Selects the 0.7 scaled font in GetFont; Parse, AppendText and the commands set it
			/// from the script flag.
			/// </summary>
			public bool isScript;
			public abstract Bitmap Rendered { get; }
			
			public Element(Formula owner)
			  {
				  this.owner = owner;
			  }
			public virtual void Dispose()
			 {
				 if (this.bitmap != null)
				{
					this.bitmap.Dispose();
					this.bitmap = BelleLio.NullBitmap.Value;
				}
			 }
			public abstract override string ToString();
		}

		/// <summary>
		/// A horizontal row of child elements, the result of every Parse call.
		/// </summary>
		private class GroupElement : Formula.Element
		{
			public List<Formula.Element> Items = new List<Formula.Element>();
			
			public GroupElement(Formula owner) : base(owner)
			  {
			  }
			/// <summary>
			/// Releases its own bitmap, then asks each child to dispose, which recurses through
			/// nested groups, and empties the list.
			/// </summary>
			public override void Dispose()
			{
				base.Dispose();
				using (List<Formula.Element>.Enumerator enumerator = this.Items.GetEnumerator())
				{
					while (enumerator.MoveNext())
					{
						enumerator.Current.Dispose();
					}
				}
				this.Items.Clear();
			}
			
			public override Bitmap Rendered
			{
				get
				{
					if (this.bitmap == null)
					{
						// ascent is the tallest part above any baseline and descent the deepest part
						// below. Example: items of height 30 with baseline 15 and height 20 with
						// baseline 5 give 15 above and max(15, 15) = 15 below, so the row is 30
						// high.
						int ascent = 0;
						int descent = 0;
						int width = 0;
						using (IEnumerator<Formula.Element> enumerator = this.Items.GetEnumerator())
						{
							while (enumerator.MoveNext())
							{
								Formula.Element current = enumerator.Current;
								// Reading Rendered first makes each child render and set its
								// baseline before that baseline is used.
								int height = current.Rendered.Height;
								ascent = Math.Max(ascent, current.baseline);
								descent = Math.Max(descent, height - current.baseline);
								width += current.Rendered.Width;
							}
						}
						// An empty or zero-sized row becomes a 1x1 background pixel, with baseline
						// left at 0.
						if (width == 0 || ascent + descent == 0)
						{
							this.bitmap = new Bitmap(1, 1);
							using (Graphics graphic = Graphics.FromImage(this.bitmap))
							{
								graphic.Clear(this.owner.bkColor);
							}
						}
						else
						{
							// The row's baseline is its tallest ascent, so every child can sit on
							// one line.
							this.bitmap = new Bitmap(width, ascent + descent);
							this.baseline = ascent;
							using (Graphics graphic1 = Graphics.FromImage(this.bitmap))
							{
								graphic1.Clear(this.owner.bkColor);
								int x = 0;
								using (IEnumerator<Formula.Element> enumerator1 = this.Items.GetEnumerator())
								{
									while (enumerator1.MoveNext())
									{
										Formula.Element element = enumerator1.Current;
										// Each child is drawn so that its own baseline falls on
										// the row's baseline, and x moves right by the child's
										// width.
										graphic1.DrawImage(element.Rendered, x, (this.baseline - element.baseline));
										x += element.Rendered.Width;
									}
								}
							}
						}
					}
					return this.bitmap;
				}
			}
			
			public override string ToString()
			{
				string empty = string.Empty;
				using (List<Formula.Element>.Enumerator enumerator = this.Items.GetEnumerator())
				{
					while (enumerator.MoveNext())
					{
						Formula.Element element = enumerator.Current;
						empty = empty + element.ToString();
					}
				}
				return empty;
			}
		}
		
		/// <summary>
		/// A run of plain characters in the main font, scaled for scripts.
		/// </summary>
		private class TextElement : Formula.Element
		{
			public string text;
			
			public TextElement(Formula owner, string text) : base(owner)
			  {
				  this.text = text;
			  }
			
			public override Bitmap Rendered
			{
				get
				{
					if (this.bitmap == null)
					{
						using (Font font = this.owner.GetFont(false, this.isScript))
						{
							SizeF sizeF = Formula.MeasureDisplayString(this.text, font);
							// Width is cut to 95% and the text is drawn at a negative offset of a
							// tenth of the font size, trimming padding on both sides. A 20 pt run
							// measured at 50 px gives 47.5 + 1 - 4 = 44.5, a 44 px bitmap, with
							// the text drawn at x = -2.
							sizeF.Width = sizeF.Width * 0.95f;
							float size = -font.Size * 0.1f;
							int num = 0;
							this.bitmap = new Bitmap((int)(sizeF.Width +1f+ 2f * size), (int)(sizeF.Height));
							// The baseline is half the measured line height, so text is aligned on
							// its vertical centre.
							this.baseline = (int)(sizeF.Height / 2f) - num;
							using (Graphics graphic = Graphics.FromImage(this.bitmap))
							{
								graphic.Clear(this.owner.bkColor);
								// Uses grid-fitted antialiasing, unless the text colour is
								// Transparent, in which case ClearType grid fitting is used.
								graphic.TextRenderingHint = (this.owner.textColor != Color.Transparent ? TextRenderingHint.AntiAliasGridFit : TextRenderingHint.ClearTypeGridFit);
								// Draws with the owner's textBrush, which exists only while the
								// bmp getter runs.
								graphic.DrawString(this.text, font, this.owner.textBrush, size, 0f, Formula.stringFormat);
							}
						}
					}
					return this.bitmap;
				}
			}
			
			public override string ToString()
			{
				return this.text;
			}
		}
		
		/// <summary>
		/// One glyph drawn in the symbol font, without the 95% width cut that text runs get.
		/// </summary>
		private class SymbolElement : Formula.Element
		{
			public string symbol;
			public SymbolElement(Formula owner, string symbol) : base(owner)
			  {
				  this.symbol = symbol;
			  }
			public override Bitmap Rendered
			{
				get
				{
					if (this.bitmap == null)
					{
						using (Font font = this.owner.GetFont(true, this.isScript))
						{
							SizeF sizeF = Formula.MeasureDisplayString(this.symbol, font);
							float size = -font.Size * 0.1f;
							// The glyph is drawn a tenth of its line height higher; a 30 px
							// measured height gives num 3, drawing at y = -3.
							int num = (int)(sizeF.Height / 10f);
							this.bitmap = new Bitmap((int)(sizeF.Width +1f + 2f * size), (int)(sizeF.Height));
							this.baseline = (int)(sizeF.Height / 2f);
							using (Graphics graphic = Graphics.FromImage(this.bitmap))
							{
								graphic.Clear(this.owner.bkColor);
								graphic.TextRenderingHint = (this.owner.textColor != Color.Transparent ? TextRenderingHint.AntiAliasGridFit : TextRenderingHint.ClearTypeGridFit);
								graphic.DrawString(this.symbol, font, this.owner.textBrush, size, (float)(-num), Formula.stringFormat);
							}
						}
					}
					return this.bitmap;
				}
			}
			
			public override string ToString()
			{
				return BelleLio.LineTree.ResolveAssembly(9968) + this.symbol;
			}
		}
		
		/// <summary>
		/// Stacks the numerator over the denominator, centres both horizontally and draws a bar
		/// between them.
		/// </summary>
		private class FractionElement : Formula.Element
		{
			private Formula.Element numerator;
			
			private Formula.Element denominator;
			
			public FractionElement(Formula owner, Formula.Element numerator, Formula.Element denominator) : base(owner)
			  {
				  this.numerator = numerator;
				  this.denominator = denominator;
			  }
			
			public override Bitmap Rendered
			{
				get
				{
					if (this.bitmap == null)
					{
						int width = Math.Max(this.numerator.Rendered.Width, this.denominator.Rendered.Width);
						// Adds 5 px between the parts, and the bar sits 2 px under the numerator.
						// With a 20 px numerator and an 18 px denominator the bitmap is 43 high,
						// the bar is at y = 22 and the denominator starts at y = 25.
						int height = this.numerator.Rendered.Height + this.denominator.Rendered.Height + 5;
						this.bitmap = new Bitmap(width, height);
						this.baseline = this.numerator.Rendered.Height + 2;
						using (Graphics graphic = Graphics.FromImage(this.bitmap))
						{
							graphic.Clear(this.owner.bkColor);
							graphic.DrawImage(this.numerator.Rendered, (width - this.numerator.Rendered.Width) / 2, 0);
							graphic.DrawImage(this.denominator.Rendered, (width - this.denominator.Rendered.Width) / 2, height - this.denominator.Rendered.Height);
							// The bar is drawn at the baseline, so neighbours in a row line up
							// with the fraction bar.
							graphic.DrawLine(this.owner.linePen, 0, this.baseline, width, this.baseline);
						}
					}
					return this.bitmap;
				}
			}
			
			public override string ToString()
			{
				return BelleLio.LineTree.ResolveAssembly(25433) + this.numerator?.ToString() + BelleLio.LineTree.ResolveAssembly(13556) + this.denominator?.ToString() + BelleLio.LineTree.ResolveAssembly(9259);
			}
		}
		
		/// <summary>
		/// Draws the base with the exponent to its right, at the top.
		/// </summary>
		private class SuperscriptElement : Formula.Element
		{
			private Formula.Element baseElement;
			private Formula.Element exponent;
			public SuperscriptElement(Formula owner, Formula.Element baseElement, Formula.Element exponent) : base(owner)
			  {
				  this.baseElement = baseElement;
				  this.exponent = exponent;
			  }
			public override Bitmap Rendered
			{
				get
				{
					if (this.bitmap == null)
					{
						int width = this.baseElement.Rendered.Width + this.exponent.Rendered.Width;
						// The height is the larger of the base height and half the exponent height
						// plus the exponent height. A base 20 px high with baseline 10 and a 14 px
						// exponent give height max(20, 7 + 14) = 21 and baseline 21 - 20 + 10 =
						// 11.
						int height = Math.Max(this.baseElement.Rendered.Height, this.exponent.Rendered.Height / 2 + Math.Max(this.exponent.Rendered.Height / 2, this.exponent.Rendered.Height));
						this.bitmap = new Bitmap(width, height);
						this.baseline = height - this.baseElement.Rendered.Height + this.baseElement.baseline;
						using (Graphics graphic = Graphics.FromImage(this.bitmap))
						{
							graphic.Clear(this.owner.bkColor);
							// The bitmap field is already set, so reading Rendered here returns it
							// without rebuilding. The base is drawn against the bottom edge.
							graphic.DrawImage(this.baseElement.Rendered, 0, Rendered.Height - this.baseElement.Rendered.Height);
							graphic.DrawImage(this.exponent.Rendered, this.baseElement.Rendered.Width, 0);
						}
					}
					return this.bitmap;
				}
			}
			
			public override string ToString()
			{
				return BelleLio.LineTree.ResolveAssembly(25433) + this.baseElement?.ToString() + BelleLio.LineTree.ResolveAssembly(17055) + this.exponent?.ToString() + BelleLio.LineTree.ResolveAssembly(9259);
			}
		}
		
		/// <summary>
		/// Draws the base at the top left and the index to its right, against the bottom edge.
		/// </summary>
		private class SubscriptElement : Formula.Element
		{
			private Formula.Element baseElement;
			private Formula.Element index;
			public SubscriptElement(Formula owner, Formula.Element baseElement, Formula.Element index) : base(owner)
			  {
				  this.baseElement = baseElement;
				  this.index = index;
			  }
			public override Bitmap Rendered
			{
				get
				{
					if (this.bitmap == null)
					{
						int width = this.baseElement.Rendered.Width + this.index.Rendered.Width;
						// Uses the same height rule as SuperscriptElement. A 20 px base and a 14
						// px index give height 21, with the index drawn at y = 7 and the baseline
						// taken from the base unchanged.
						int height = Math.Max(this.baseElement.Rendered.Height, this.index.Rendered.Height / 2 + Math.Max(this.index.Rendered.Height / 2, this.index.Rendered.Height));
						this.bitmap = new Bitmap(width, height);
						this.baseline = this.baseElement.baseline;
						using (Graphics graphic = Graphics.FromImage(this.bitmap))
						{
							graphic.Clear(this.owner.bkColor);
							graphic.DrawImage(this.baseElement.Rendered, 0, 0);
							graphic.DrawImage(this.index.Rendered, this.baseElement.Rendered.Width, height - this.index.Rendered.Height);
						}
					}
					return this.bitmap;
				}
			}
			
			public override string ToString()
			{
				return BelleLio.LineTree.ResolveAssembly(25436) + this.baseElement?.ToString() + BelleLio.LineTree.ResolveAssembly(12054) + this.index?.ToString() + BelleLio.LineTree.ResolveAssembly(9259);
			}
		}
		
		/// <summary>
		/// Puts an upper script and a lower script, one above the other, to the right of a base.
		/// </summary>
		private class SubSuperscriptElement : Formula.Element
		{
			private Formula.Element baseElement;
			
			private Formula.Element upper;
			
			private Formula.Element lower;
			
			public SubSuperscriptElement(Formula owner, Formula.Element baseElement, Formula.Element upper, Formula.Element lower) : base(owner)
			  {
				  this.baseElement = baseElement;
				  this.upper = upper;
				  this.lower = lower;
			  }
			
			public override Bitmap Rendered
			{
				get
				{
					if (this.bitmap == null)
					{
						// The width counts the wider of the two scripts, so both fit beside the
						// base.
						int width = this.baseElement.Rendered.Width + Math.Max(this.upper.Rendered.Width, this.lower.Rendered.Width);
						// Each half is at least half the base height, so the base sits centred on
						// the line where the two halves meet. A base 20 px high with baseline 10
						// and two 14 px scripts give halves 14 and 14, base top 4, height 28,
						// baseline 14 and the lower script at y = 14.
						int upperHeight = Math.Max(this.baseElement.Rendered.Height / 2, this.upper.Rendered.Height);
						int lowerHeight = Math.Max(this.baseElement.Rendered.Height / 2, this.lower.Rendered.Height);
						int baseTop = upperHeight - this.baseElement.Rendered.Height / 2;
						int height = upperHeight + lowerHeight;
						this.bitmap = new Bitmap(width, height);
						this.baseline = this.baseElement.baseline + baseTop;
						using (Graphics graphic = Graphics.FromImage(this.bitmap))
						{
							graphic.Clear(this.owner.bkColor);
							graphic.DrawImage(this.baseElement.Rendered, 0, baseTop);
							graphic.DrawImage(this.upper.Rendered, this.baseElement.Rendered.Width, 0);
							graphic.DrawImage(this.lower.Rendered, this.baseElement.Rendered.Width, height - this.lower.Rendered.Height);
						}
					}
					return this.bitmap;
				}
			}
			
			public override string ToString()
			{
				return BelleLio.LineTree.ResolveAssembly(25451) + this.baseElement?.ToString() + BelleLio.LineTree.ResolveAssembly(12054) + this.upper?.ToString() + BelleLio.LineTree.ResolveAssembly(12054) + this.lower?.ToString() + BelleLio.LineTree.ResolveAssembly(9259);
			}
		}
		
		/// <summary>
		/// Stacks an upper element, a fixed sign and a lower element, each centred horizontally.
		/// </summary>
		private class LargeOperatorElement : Formula.Element
		{
			private Formula.Element sign;
			private Formula.Element upper;
			private Formula.Element lower;
			public LargeOperatorElement(Formula owner, Formula.Element upper, Formula.Element lower) : base(owner)
			  {
				  // The sign is a text run in the resolved string and is never marked as a script.
				  this.sign = new Formula.TextElement(owner, BelleLio.LineTree.ResolveAssembly(25485));
				  this.upper = upper;
				  this.lower = lower;
			  }
			public override Bitmap Rendered
			{
				get
				{
					if (this.bitmap == null)
					{
						int width = this.sign.Rendered.Width;
						int height = this.sign.Rendered.Height;
						int upperWidth = this.upper.Rendered.Width;
						int height1 = this.upper.Rendered.Height;
						int width1 = this.lower.Rendered.Width;
						int height2 = this.lower.Rendered.Height;
						int totalWidth = MathUti.Max<int>(width, upperWidth, width1);
						// The parts are stacked with no gap. A 30 px sign with baseline 15 and 14
						// px limits give a 58 px bitmap, baseline 14 + 15 = 29, and the lower
						// limit at y = 44.
						int totalHeight = height + height1 + height2;
						this.bitmap = new Bitmap(totalWidth, totalHeight);
						this.baseline = height1 + this.sign.baseline;
						using (Graphics graphic = Graphics.FromImage(this.bitmap))
						{
							graphic.Clear(this.owner.bkColor);
							graphic.DrawImage(this.upper.Rendered, (totalWidth - upperWidth) / 2, 0);
							graphic.DrawImage(this.lower.Rendered, (totalWidth - width1) / 2, height1 + height);
							graphic.DrawImage(this.sign.Rendered, (totalWidth - width) / 2, height1);
						}
					}
					return this.bitmap;
				}
			}
			
			public override string ToString()
			{
				return BelleLio.LineTree.ResolveAssembly(25474) + this.upper?.ToString() + BelleLio.LineTree.ResolveAssembly(12054) + this.lower?.ToString() + BelleLio.LineTree.ResolveAssembly(9259);
			}
		}
		
		/// <summary>
		/// Puts curved brackets around the content, drawn as two half-ellipse arcs with the bracket
		/// pen.
		/// </summary>
		private class ParenthesesElement : Formula.Element
		{
			private Formula.Element content;
			
			public ParenthesesElement(Formula owner, Formula.Element content) : base(owner)
			  {
				  this.content = content;
			  }
			
			public override Bitmap Rendered
			{
				get
				{
					if (this.bitmap == null)
					{
						// The arc width is 15% of the content height, in integer arithmetic. With
						// 40x30 content and a 4 px pen this gives arcWidth 4 and a bitmap 40 +
						// 7.44 + 2 + 4 = 53.44, so 53 px wide, with the content at x = 5.
						int arcWidth = 15 * this.content.Rendered.Height / 100;
						int inset = 0;
						int marginX = 1;
						int marginY = 0;
						this.bitmap = new Bitmap((int)(this.content.Rendered.Width + 1.86 * arcWidth + 2 * marginX - 2 * inset + (double)this.owner.bracketPen.Width), this.content.Rendered.Height + 2 * marginY);
						this.baseline = this.content.baseline;
						using (Graphics graphic = Graphics.FromImage(this.bitmap))
						{
							graphic.Clear(this.owner.bkColor);
							graphic.DrawImage(this.content.Rendered, arcWidth - inset + marginX, marginY, this.content.Rendered.Width, this.content.Rendered.Height);
							// The left arc starts at 90 degrees and sweeps 180 through the left
							// side of an ellipse 2 * arcWidth wide that fills the full height.
							graphic.DrawArc(this.owner.bracketPen, marginX, marginY, 2 * arcWidth, this.bitmap.Height, 90, 180);
							// The right arc's box starts at 4 + 1 + 40 - 4.8 = 40.2 in the example
							// above; it starts at 270 degrees, so its right half is drawn.
							graphic.DrawArc(this.owner.bracketPen, arcWidth - inset + marginX + this.content.Rendered.Width - inset - arcWidth * 1.2f, (float)(marginY), (float)(2 * arcWidth), (float)(this.bitmap.Height), 270, 180);
						}
					}
					return this.bitmap;
				}
			}
			
			public override string ToString()
			{
				return BelleLio.LineTree.ResolveAssembly(25433) + this.content?.ToString() + BelleLio.LineTree.ResolveAssembly(9259);
			}
		}
		
		/// <summary>
		/// Puts curly braces around the content, each side drawn as two cubic Bézier halves meeting
		/// at mid-height.
		/// </summary>
		private class BracesElement : Formula.Element
		{
			private Formula.Element content;
			
			public BracesElement(Formula owner, Formula.Element content) : base(owner)
			  {
				  this.content = content;
			  }
			
			public override Bitmap Rendered
			{
				get
				{
					if (this.bitmap == null)
					{
						// Example: at 20 pt the curve depth is 10 and curveInset is 5, so the content is
						// shifted right by 10 + 5 + 1 = 16 px.
						float fontSize = this.owner.fontSize * 0.5f;
						float curveInset = fontSize / 2f;
						int marginX = 1;
						int marginY = 0;
						// At 20 pt this adds 18.6 + 2 + 10 = 30.6 px to the content width.
						this.bitmap = new Bitmap((int)(this.content.Rendered.Width + 1.86 * fontSize + 2 * marginX + 2f * curveInset), this.content.Rendered.Height + 2 * marginY);
						this.baseline = this.content.baseline;
						int width = this.bitmap.Width;
						int height = this.bitmap.Height;
						using (Graphics graphic = Graphics.FromImage(this.bitmap))
						{
							graphic.Clear(this.owner.bkColor);
							graphic.DrawImage(this.content.Rendered, fontSize + curveInset + marginX, marginY, this.content.Rendered.Width, this.content.Rendered.Height);
							// The upper half of the left brace runs from x = 1 + fontSize at the
							// top to its point at x = 1 halfway down, and the next curve mirrors
							// it down to the bottom.
							graphic.DrawBezier(this.owner.bracketPen, new PointF(1f + fontSize, 0 * height / 2), new PointF(1, (float)(0.3 * height / 2)), new PointF(1f + fontSize, (float)(0.6 * height / 2)), new PointF(1, (float)(1d * height / 2d)));
							graphic.DrawBezier(this.owner.bracketPen, new PointF(1, height / 2 + 0 * height / 2), new PointF((float)(1f + fontSize), (float)(height / 2 + 0.3 * height / 2)), new PointF(1, (float)(height / 2 + 0.6 * height / 2)), new PointF(1f + fontSize, (float)(height / 2 + 1d * height / 2d)));
							// The right brace mirrors the left, with its point at width - 1 and
							// its ends pulled in by fontSize.
							graphic.DrawBezier(this.owner.bracketPen, new PointF(width - 1 - fontSize, 0 * height / 2), new PointF(width - 1, (float)(0.3 * height / 2)), new PointF(width - 1 - fontSize, (float)(0.6 * height / 2)), new PointF(width - 1, (float)(1d * height / 2d)));
							graphic.DrawBezier(this.owner.bracketPen, new PointF(width - 1, height / 2 + 0 * height / 2), new PointF(width - 1 - fontSize, (float)(height / 2 + 0.3 * height / 2)), new PointF(width - 1, (float)(height / 2 + 0.6 * height / 2)), new PointF(width - 1 - fontSize, (float)(height / 2 + 1d * height / 2d)));
						}
					}
					return this.bitmap;
				} 
			}		
			public override string ToString()
			{
				return BelleLio.LineTree.ResolveAssembly(25433) + this.content?.ToString() + BelleLio.LineTree.ResolveAssembly(9259);
			}
		}		
		/// <summary>
		/// Puts square brackets around the content, with a fixed 5 px margin and 10 px hooks drawn
		/// as straight lines on the bitmap edges.
		/// </summary>
		private class BracketsElement : Formula.Element
		{
			private Formula.Element content;
			
			public BracketsElement(Formula owner, Formula.Element content) : base(owner)
			  {
				  this.content = content;
			  }
			
			public override Bitmap Rendered
			{
				get
				{
					if (this.bitmap == null)
					{
						int hookLength = 10;
						int marginX = 5;
						int marginY = 5;
						this.bitmap = new Bitmap(this.content.Rendered.Width + 2 * marginX, this.content.Rendered.Height + 2 * marginY);
						this.baseline = this.content.baseline;
						using (Graphics graphic = Graphics.FromImage(this.bitmap))
						{
							graphic.Clear(this.owner.bkColor);
							graphic.DrawImage(this.content.Rendered, marginX, marginY, this.content.Rendered.Width, this.content.Rendered.Height);
							graphic.DrawLine(this.owner.bracketPen, 0, 0, hookLength, 0);
							// Rendered here returns the bitmap just assigned, so the lines are
							// placed from its final size.
							graphic.DrawLine(this.owner.bracketPen, 0, 0, 0, Rendered.Height - 1);
							graphic.DrawLine(this.owner.bracketPen, 0, Rendered.Height - 1, hookLength, Rendered.Height - 1);
							graphic.DrawLine(this.owner.bracketPen, Rendered.Width - 1, 0, Rendered.Width - hookLength, 0);
							graphic.DrawLine(this.owner.bracketPen, Rendered.Width - 1, 0, Rendered.Width - 1, Rendered.Height - 1);
							graphic.DrawLine(this.owner.bracketPen, Rendered.Width - 1, Rendered.Height - 1, Rendered.Width - hookLength, Rendered.Height - 1);
						}
					}
					return this.bitmap;
				}
			}
			
			public override string ToString()
			{
				return BelleLio.LineTree.ResolveAssembly(25433) + this.content?.ToString() + BelleLio.LineTree.ResolveAssembly(9259);
			}
		}
		
		/// <summary>
		/// Draws a radical sign: a short tick, a rising stroke and an overbar, with the content to
		/// the right.
		/// </summary>
		private class SquareRootElement : Formula.Element
		{
			private Formula.Element content;
			public SquareRootElement(Formula owner, Formula.Element content) : base(owner)
			  {
				  this.content = content;
			  }
			public override Bitmap Rendered
			{
				get
				{
					if (this.bitmap == null)
					{
						// Sizes come from the owner's font, not from the content. At 20 pt the
						// radical is 8 px wide and the content starts at x = 9.6; 40x30 content
						// gives a 56x31 bitmap.
						float fontSize = this.owner.fontSize * 0.4f;
						float height = this.content.Rendered.Height * 1.2f;
						int marginX = 0;
						int marginY = 0;
						float single = fontSize * 0.2f;
						float width = this.content.Rendered.Width + fontSize + 2 * marginX;
						this.bitmap = new Bitmap((int)(content.Rendered.Width + 2d * fontSize + 2 * marginX), content.Rendered.Height + 2 * marginY + 1);
						this.baseline = this.content.baseline;
						using (Graphics graphic = Graphics.FromImage(this.bitmap))
						{
							graphic.Clear(this.owner.bkColor);
							graphic.DrawImage(this.content.Rendered, fontSize + single + marginX, marginY, this.content.Rendered.Width, this.content.Rendered.Height);
							// With 30 px content the stroke height is 36: the tick runs from (0,
							// 10.8) down to (4, 36), then up to (8, 0), and the bar goes on to x =
							// 48.
							graphic.DrawLine(this.owner.bracketPen, 0, 0.3f * height, fontSize / 2f, height);
							graphic.DrawLine(this.owner.bracketPen, fontSize / 2f, height, fontSize, 0);
							graphic.DrawLine(this.owner.bracketPen, fontSize , 0, width, 0);
						}
					}
					return this.bitmap;
				}
			}
			
			public override string ToString()
			{
				return BelleLio.LineTree.ResolveAssembly(25433) + this.content?.ToString() + BelleLio.LineTree.ResolveAssembly(9259);
			}
		}
	}
}
