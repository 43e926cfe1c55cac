/*
 * Models one HTML element as a name, an attribute dictionary and an ordered child list, and
 * renders it back to markup. html joins openTag, innerHtml and closeTag, and innerHtml asks each
 * child for its own html, so rendering a tag renders its whole subtree depth-first in child order.
 * An autoClosing tag gets a different open-tag ending and an empty close tag, though its children
 * are still rendered.
 */
using System.Collections.Generic;
using System.Text;
using BelleLio;

namespace TeltaZo
{
    public class HtmlTag : HtmlElement
    {
        /// <summary>
        /// Attributes render in the dictionary's enumeration order, with keys and values put into
        /// the markup exactly as stored.
        /// </summary>
        public Dictionary<string, string> attributes = new Dictionary<string, string>();

        public List<HtmlElement> children = new List<HtmlElement>();

        private string tagName;

        private bool isAutoClosing;

        public string name
        {
            get
            {
                return tagName;
            }
            set
            {
                tagName = value;
            }
        }

        public bool autoClosing
        {
            get
            {
                return isAutoClosing;
            }
            set
            {
                isAutoClosing = value;
            }
        }

        /// <summary>
        /// Yields only the direct children, in list order; descendants are reached by enumerating
        /// each child in turn.
        /// </summary>
        public override IEnumerator<HtmlElement> GetEnumerator()
        {
            foreach (HtmlElement child in children)
            {
                yield return child;
            }
        }

        public override string ToString()
        {
            return name + LineTree.ResolveAssembly(9180) + children.Count + LineTree.ResolveAssembly(9259);
        }

        public override string innerHtml
        {
            get
            {
                StringBuilder stringBuilder = new StringBuilder();
                foreach (HtmlElement child in children)
                {
                    stringBuilder.Append(child.html);
                }
                return stringBuilder.ToString();
            }
        }

        private string attributesText
        {
            get
            {
                StringBuilder stringBuilder = new StringBuilder();
                // Each attribute becomes five concatenated pieces: a resolved string, the key, a
                // resolved string, the value and a resolved string; an empty dictionary gives an
                // empty string.
                foreach (KeyValuePair<string, string> attribute in attributes)
                {
                    string[] parts = StringArrays.CreateArray(5);
                    parts[0] = LineTree.ResolveAssembly(54);
                    parts[1] = attribute.Key;
                    parts[2] = LineTree.ResolveAssembly(13671);
                    parts[3] = attribute.Value;
                    parts[4] = LineTree.ResolveAssembly(13676);
                    stringBuilder.Append(string.Concat(parts));
                }
                return stringBuilder.ToString();
            }
        }

        public string openTag
        {
            get
            {
                if (!autoClosing)
                {
                    // Both forms begin with the same resolved string, the name and the attribute
                    // text; only the ending string depends on autoClosing.
                    return LineTree.ResolveAssembly(10785) + name + attributesText + LineTree.ResolveAssembly(10788);
                }
                return LineTree.ResolveAssembly(10785) + name + attributesText + LineTree.ResolveAssembly(13637);
            }
        }

        public string closeTag
        {
            get
            {
                if (!autoClosing)
                {
                    return "</" + name + ">";
                }
                return string.Empty;
            }
        }

        public override string html
        {
            get
            {
                return openTag + innerHtml + closeTag;
            }
        }
    }
}
