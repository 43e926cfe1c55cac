/*
 * Fills a Word template by replacing tags written as <$Name$> or <$Tag:Method$> in its paragraphs.
 * Parse walks a snapshot of the paragraphs and runs each tag found. Variable values and content
 * come first from a method found by reflection named after the tag and method (e.g. TableTotals),
 * then from the overridable On* hooks. If, IfNot, Else, EndIf, Switch, Case and EndSwitch push and
 * pop entries on a stack; while the top entry says removing, content tags do nothing and whole
 * paragraphs are deleted. Failures are written in red into the document only in debug mode.
 */
using TeltaZo;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Linq;
using System.Text.RegularExpressions;
using Xceed.Document.NET;
using Xceed.Words.NET;

namespace ReportBase
{
    public abstract class ReportBase : IDisposable
    {
        public enum OutputType
        {
            Pdf,
            Word2007,
            Word2013
        }

        public ReportBase(string filename = null)
        {
            Licenser.LicenseKey = "YOUR-LICENSE-KEY";
            if (!StringUti.IsNull(filename))
                this.document = DocX.Load(filename);
        }

        public void Dispose()
        {
            document?.Dispose();
        }

        protected virtual bool debug => false;

        /// <summary>
        /// Word2007 changes saving (no field update) and picture insertion.
        /// </summary>
        public virtual OutputType outputType => OutputType.Word2013;

        /// <summary>
        /// Parse calls both overloads for each paragraph: first with its zero-based index, then
        /// with the share done, e.g. 0.75 after the third of four.
        /// </summary>
        protected virtual void OnProgress(int index) { }

        protected virtual void OnProgress(double percentage) { }

        protected virtual string OnVariable(string name)
        {
            return null;
        }

        protected virtual Table OnTable(string name)
        {
            return null;
        }

        protected virtual IEnumerable<Table> OnTables(string name)
        {
            return null;
        }

        protected virtual Image OnImage(string name)
        {
            return null;
        }

        protected virtual IEnumerable<Image> OnImages(string name)
        {
            return null;
        }

        protected virtual Paragraph OnParagraph(string name)
        {
            return null;
        }

        protected virtual IEnumerable<Paragraph> OnParagraphs(string name)
        {
            yield break;
        }

        protected virtual string OnConvert(double value, object unit)
        {
            return value.ToString();
        }

        protected virtual bool OnCondition(string condition)
        {
            return false;
        }

        public void Load(string filename)
        {
            document?.Dispose();
            this.document = DocX.Load(filename);
        }

        public void SaveWord(string filename)
        {
            if (outputType != OutputType.Word2007)
                document.UpdateFields();
            document.SaveAs(filename);
        }

        public void SavePdf(string filename)
        {
            document.UpdateFields();
            DocX.ConvertToPdf(document, filename);
        }

        class Tag
        {
            internal Tag(ReportBase report, Xceed.Document.NET.Paragraph paragraph, string name, int start, int end)
            {
                this.report = report;
                this.paragraph = paragraph;
                this.name = name.Trim();
                this.start = start;
                this.end = end;
                // Splits a Tag:Method name, e.g. Variable:Title gives tag Variable and method
                // Title; bare names such as Else leave tag null.
                var parts = regex.Match(name);
                if (parts.Groups.Count == 3)
                {
                    this.tag = parts.Groups[1].Value.Trim();
                    this.method = parts.Groups[2].Value.Trim();
                }
            }
            /// <summary>
            /// Length of the whole tag, markers included.
            /// </summary>
            internal int count => end - start;
            internal void Remove()
            {
                // A paragraph left empty by a content tag stays, since the content goes into it or
                // after it; one left empty by If, Else, EndIf, Switch, Case or EndSwitch is dropped.
                paragraph.RemoveText(start, count, false, !contentTags.Contains(tag));
            }
            internal void Run()
            {
                // Variable tags are replaced in place once their value is known, so their text
                // must stay until then; every other tag is cut out first.
                if (this.tag != "Variable")
                    Remove();
                // Any failure, including an unknown or unresolved tag, ends here and is only
                // reported through AddError.
                try
                {
                    switch (name)
                    {
                        case "Switch": report.DoSwitch(); return;
                        case "EndSwitch": report.DoEndSwitch(); return;
                        case "Else": report.DoElse(); return;
                        case "EndIf": report.DoEndIf(); return;
                        default:
                            // A bare name other than the four block words has no tag and is
                            // rejected.
                            if (StringUti.IsNull(tag))
                                throw new Exception("Unknown tag '" + name + "'");
                            break;
                    }

                    switch (tag)
                    {
                        case "Variable":
                            {
                                // Inside a removed region a variable is left as is, since its
                                // paragraph is deleted anyway.
                                if (report.removing) return;
                                var value = report.OnVariable(method);
                                // A missing variable becomes empty text, except in debug mode
                                // where it is reported.
                                if (value == null && !report.debug) value = string.Empty;
                                if (value == null) throw new Exception("Variable '" + method + "' not found");
                                // The value goes in before the tag's text is cut, so it takes
                                // the tag's formatting.
                                paragraph.InsertText(start, value, false, null);
                                // Cuts the tag text that now follows the inserted value.
                                paragraph.RemoveText(start + value.Length, count, false, false);
                                break;
                            }

                        case "Table":
                            if (report.removing) return;
                            report.DoTable(paragraph, method);
                            break;

                        case "Tables":
                            if (report.removing) return;
                            report.DoTables(paragraph, method);
                            break;

                        case "Image":
                            if (report.removing) return;
                            report.DoImage(paragraph, method);
                            break;

                        case "Images":
                            if (report.removing) return;
                            report.DoImages(paragraph, method);
                            break;

                        case "Paragraph":
                            if (report.removing) return;
                            report.DoParagraph(paragraph, method);
                            break;

                        case "Paragraphs":
                            if (report.removing) return;
                            report.DoParagraphs(paragraph, method);
                            break;

                        // Case runs even inside a removed region, so its entry on the stack is
                        // kept current.
                        case "Case":
                            report.DoCase(paragraph, method);
                            break;

                        // If and IfNot always push an entry, even when already removing, so each
                        // later EndIf pops the matching one.
                        case "If":
                            report.DoIf(method, false);
                            return;

                        case "IfNot":
                            report.DoIf(method, true);
                            return;

                        default:
                            throw new Exception("Unknown tag '" + tag + "'");
                    }
                }
                catch (Exception ex)
                {
                    report.AddError(paragraph, start, ex.Message);
                }
            }
            private static readonly string[] contentTags = { "Table", "Tables", "Image", "Images", "Paragraph", "Paragraphs" };
            private static readonly Regex regex = new Regex(@"^([a-zA-Z]+)\:([a-zA-Z0-9]+)$");
            internal ReportBase report;
            internal Xceed.Document.NET.Paragraph paragraph;
            internal string name, tag, method;
            internal int start, end;
        }

        /// <summary>
        /// Yields each marker pair in the paragraph's current text, with start at the opening
        /// marker and end just past the closing one: in "A &lt;$Variable:X$&gt; B" the name is
        /// Variable:X, start is 2 and end is 16. An opening marker with no closing one ends the
        /// scan.
        /// </summary>
        private IEnumerable<Tag> GetTags(Xceed.Document.NET.Paragraph p)
        {
            int startLength = startSymbol.Length;
            int endLength = endSymbol.Length;
            // Parsing
            string text = p.Text;
            int start = text.IndexOf(startSymbol);
            int end = -1;
            while (start >= 0)
            {
                end = text.IndexOf(endSymbol, start + startLength);
                if (end < 0) break;
                yield return new Tag(this,
                    p,
                    text.Substring(start + startLength, end - start - startLength),
                    start,
                    end + endLength);
                start = text.IndexOf(startSymbol, end + endLength);
            }
        }

        public void Parse()
        {
            paragraphIndex = 0;
            var list = document.Paragraphs.ToList();
            foreach (var p in list)
            {
                OnProgress(paragraphIndex);
                // Counts from 1, so the last paragraph reports 1.0.
                this.OnProgress((double)++paragraphIndex / list.Count);
                bool beforeRemoving = removing;
                // Tags run in text order; the offsets of each tag are moved by the change that the
                // tags before it made to the text before it (a title or legend goes at the end).
                int shift = 0;
                foreach (var tag in GetTags(p).ToList())
                {
                    tag.start += shift;
                    tag.end += shift;
                    // The text after the tag is kept so its new position can be found once the tag
                    // has changed the paragraph.
                    string rest = p.Text.Substring(tag.end);
                    tag.Run();
                    // E.g. a 14-character tag at 2 replaced by "Hello" moves the rest from 16 to
                    // 7, so later tags shift by −9.
                    shift += p.Text.IndexOf(rest, tag.start, StringComparison.Ordinal) - tag.end;
                }
                // A paragraph is deleted, with the tables following it, when the stack was
                // removing before its tags ran or is removing after them; so the If or Switch that
                // starts a removed region and the line that ends it both go.
                if (beforeRemoving || (removing && !beforeRemoving))
                {
                    p.Remove(false);
                    if (p.FollowingTables != null)
                        foreach (var t in p.FollowingTables)
                            t.Remove();
                }
            }
        }

        public void InsertTOC()
        {
            var switches = new Dictionary<TableOfContentsSwitches, string>
            {
                {TableOfContentsSwitches.O, "1-3"},        // Use Levels on document
                {TableOfContentsSwitches.U, ""},           // Use outline levels on document
                {TableOfContentsSwitches.Z, ""},            // Hide tab leader and page numbers in Web view.
                {TableOfContentsSwitches.H, ""},            // Entries as hyperlinks
            };
            // The table of contents, titled "Indice", goes before the first paragraph; the field
            // update fills it in.
            document.InsertTableOfContents(document.Paragraphs[0], "Indice", switches, null);
            document.UpdateFields();
        }

        // =========================================================================
        private void AddError(Xceed.Document.NET.Paragraph p, int index, string error)
        {
            // Outside debug mode errors are dropped and the tag is just left out.
            if (debug)
            {
                p.InsertText(index, error, false, new Formatting
                {
                    Bold = true,
                    FontColor = Color.Red
                });
            }
        }

        /// <summary>
        /// Convert a document value to string
        /// </summary>
        internal string Convert(object unit, object value)
        {
            // With a unit, strings pass through and float or double go to OnConvert, e.g. 2.5 with
            // any unit gives "2.5" by default; all other values, or any value without a unit, use
            // ToString.
            if (value == null) return null;
            if (unit != null)
            {
                if (value is string str) return str;
                if (value is float f) return OnConvert(f, unit);
                if (value is double d) return OnConvert(d, unit);
            }
            return value.ToString();
        }

        internal Xceed.Document.NET.Paragraph SetTitle(Xceed.Document.NET.Paragraph p)
        {
            p.Alignment = Xceed.Document.NET.Alignment.center;
            // Centres the paragraph and sets Calibri 12 on it.
            return p.Font("Calibri").FontSize(12);
        }

        internal void DoTable(Xceed.Document.NET.Paragraph p, string name)
        {
            // A method named Table plus the tag's method wins; OnTable is asked only when it
            // yields nothing.
            var table = ReflectUti.InvokeIfExist<Table>(this, "Table" + name);
            if (table == null) table = OnTable(name);
            if (table == null) throw new Exception("Table '" + name + "' not found");
            table.Insert(document, p);
        }

        internal void DoTables(Xceed.Document.NET.Paragraph p, string name)
        {
            var tables = ReflectUti.InvokeIfExist<IEnumerable<Table>>(this, "Tables" + name);
            if (tables == null) tables = OnTables(name);
            if (tables == null) throw new Exception("Tables '" + name + "' not found");
            foreach (var table in tables)
            {
                if (table == null) throw new Exception("Table '" + name + "' not found");
                // Each table goes after the previous one; if Insert returns null, the next goes at
                // the same paragraph.
                p = table.Insert(document, p) ?? p;
            }
        }

        internal void DoImage(Xceed.Document.NET.Paragraph p, string name)
        {
            Image image = ReflectUti.InvokeIfExist<Image>(this, "Image" + name);
            if (image == null) image = OnImage(name);
            if (image == null) throw new Exception("Image '" + name + "' not found");
            image.Insert(this, p, false);
            // Disposing after insertion deletes any temporary PNG.
            image.Dispose();
        }

        internal void DoImages(Xceed.Document.NET.Paragraph p, string name)
        {
            var images = ReflectUti.InvokeIfExist<IEnumerable<Image>>(this, "Images" + name);
            if (images == null) images = OnImages(name);
            if (images == null) throw new Exception("Images '" + name + "' not found");
            foreach (Image image in images.Where(i => i != null))
            {
                SetTitle(p);
                // Each image gets the title formatting and a trailing blank line.
                image.Insert(this, p, true);
                image.Dispose();
            }
        }

        internal void DoParagraph(Xceed.Document.NET.Paragraph p, string name)
        {
            var paragraph = ReflectUti.InvokeIfExist<Paragraph>(this, "Paragraph" + name);
            if (paragraph == null) paragraph = OnParagraph(name);
            if (paragraph == null) throw new Exception("Paragraph '" + name + "' not found");
            paragraph.report = this;
            // Insert leaves an empty paragraph after the body, which is dropped.
            paragraph.Insert(p).Remove(false);
        }

        internal void DoParagraphs(Xceed.Document.NET.Paragraph p, string name)
        {
            var paragraphs = ReflectUti.InvokeIfExist<IEnumerable<Paragraph>>(this, "Paragraphs" + name);
            if (paragraphs == null) paragraphs = OnParagraphs(name);
            if (paragraphs == null) throw new Exception("Paragraphs '" + name + "' not found");
            foreach (Paragraph paragraph in paragraphs)
            {
                paragraph.report = this;
                p = paragraph.Insert(p);
            }
            // Only the empty paragraph after the last block is dropped; with no blocks the tag's
            // own paragraph is removed.
            p.Remove(false);
        }

        internal void DoCase(Xceed.Document.NET.Paragraph p, string name)
        {
            if (cases.Count == 0) throw new Exception("Case without a Switch");
            // Inside a switch that is itself in a removed region, every case stays removed.
            if (cases.Peek().alwaysremoving) return;
            bool ok = DoCondition(name, false);
            // Each Case is judged on its own, so a later Case whose condition holds also keeps its
            // content.
            cases.Peek().removing = !ok;
        }
        /// <summary>
        /// alwaysremoving records that the whole block lies in a removed region; removing covers
        /// the current branch only.
        /// </summary>
        class Case
        {
            internal bool alwaysremoving;
            internal bool removing;  // Current, when the switch change the stack change
        }

        private bool DoCondition(string name, bool invert)
        {
            bool ok = false;
            // The literals true and false, in any case, are decided here; other names go to
            // OnCondition, which is false by default.
            if (name.Equals("true", StringComparison.CurrentCultureIgnoreCase))
                ok = true;
            else if (name.Equals("false", StringComparison.CurrentCultureIgnoreCase))
                ok = false;
            else
                ok = this.OnCondition(name);
            if (invert) ok = !ok;
            return ok;
        }

        internal void DoSwitch()
        {
            // Content between Switch and the first Case is removed.
            cases.Push(new Case
            {
                alwaysremoving = removing,
                removing = true
            });
        }

        internal void DoEndSwitch()
        {
            if (cases.Count == 0) throw new Exception("EndSwitch without a Switch");
            // Pops whatever entry is on top.
            cases.Pop();
        }

        internal void DoIf(string condition, bool invert)
        {
            // Example: If false pushes removing true; an If true nested inside pushes
            // alwaysremoving true, so its content is still removed.
            cases.Push(new Case
            {
                alwaysremoving = removing,
                removing = !DoCondition(condition, invert)
            });
        }

        internal void DoElse()
        {
            if (cases.Count == 0) throw new Exception("Else without a If");
            if (cases.Peek().alwaysremoving) return;
            // Flips the branch, so content after Else is kept exactly when the If content was
            // removed.
            cases.Peek().removing = !cases.Peek().removing;
        }

        internal void DoEndIf()
        {
            if (cases.Count == 0) throw new Exception("EndIf without a If");
            cases.Pop();
        }

        private bool removing
        {
            get
            {
                // An empty stack means nothing is removed.
                return (cases.Count > 0) && (cases.Peek().alwaysremoving || cases.Peek().removing);
            }
        }

        // =========================================================================
        internal DocX document
        {
            get;
            set;
        }
        private const string startSymbol = "<$";
        private const string endSymbol = "$>";
        private int paragraphIndex;
        private Stack<Case> cases = new Stack<Case>();
    }
}
