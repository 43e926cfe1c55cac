/*
 * Turns an XML string into HTML-style text by walking its nodes recursively, and finds descendant
 * nodes by a slash-separated path. ConvertXmlToHtml loads the string and passes the document
 * element to ToHTML at level 1. ToHTML writes a header line with the element's encoded name and
 * attributes, recurses into each child one level deeper, and writes text nodes as their encoded
 * values. Other node kinds produce an empty string.
 */
using System;
using System.Net;
using System.Text;
using System.Xml;

namespace TeltaZo {
    public static class XmlUti {
        /// <summary>
        /// XML 데이터를 Color 정보가 있는 HTML 데이터로 변환한다
        /// </summary>
        public static string ConvertXmlToHtml(string xmlString) {
            var sb = new StringBuilder();
            var xDoc = new XmlDocument();
            // With a null XmlResolver, LoadXml does not fetch external DTDs or entities that the
            // input refers to.
            xDoc.XmlResolver = null;
            xDoc.LoadXml(xmlString);

            sb.AppendLine(ToHTML(xDoc.DocumentElement, 1));

            return sb.ToString();
        }
        /// <summary>
        /// Getting the node specified by the path of the children node
        /// </summary>
        public static XmlNode FindChild(this XmlNode element, string Path) {
            string nodeName = Path;
            // Splits off the first path segment: "a/b/c" looks for child a and keeps "b/c" for the
            // next step, while "a" leaves an empty remainder.
            int N = Path.IndexOf('/');
            if (N >= 0) {
                nodeName = Path.Substring(0, N);
                Path = Path.Substring(N + 1);
            } else
                Path = "";
            foreach (XmlNode childNode in element.ChildNodes) {
                // An empty segment matches the first child of any name, and names compare
                // case-insensitively. Only the first matching child is followed, so a dead end
                // below it returns null without trying later siblings.
                if (nodeName == "" || childNode.Name.Equals(nodeName, StringComparison.CurrentCultureIgnoreCase)) {
                    if (StringUti.IsNull(Path))
                        return childNode;
                    else
                        return childNode.FindChild(Path);
                }
            }
            return null;
        }
        /// <summary>
        /// Convert XML format to HTML format 
        /// </summary>
        public static string ToHTML(this XmlNode element, int level = 0) {
            var tabIndex = level;
            var sb = new StringBuilder();
            if (element is XmlElement) {
                string _headStartString = "<div class='level'><h3 onclick='if (this.nextElementSibling.hidden) this.nextElementSibling.removeAttribute(\"hidden\"); else this.nextElementSibling.setAttribute(\"hidden\", \"hidden\");'>";
                string _fieldStartString = "<div class='fieldset' " + "hidden='hidden'" + ">";
                string _fieldHeadStartString = "<div style='line-height: 100%; background:green; color:white'>";
                string _fieldBodyStartString = "<div style='color:white; background-color: green'>";
                string _fieldHeadString = "<b>" + WebUtility.HtmlEncode(element.Name) + "</b>";
                string _fieldInfoStartString = "";
                string _fieldFootEndString = "";
                sb.AppendLine("NextLevel" + tabIndex + "{ Type : " + _fieldHeadStartString + _fieldHeadString);
                foreach (XmlAttribute attribute in element.Attributes) {
                    sb.AppendLine("Attribute{ Name : " + WebUtility.HtmlEncode(attribute.Name) + "</b>" + _fieldFootEndString + _fieldInfoStartString + ",Value : " + WebUtility.HtmlEncode(attribute.Value) + "</b>" + _fieldInfoStartString);
                }
                // A childless element gets a hidden fieldset div. An element with children gets
                // the clickable header div, whose onclick toggles the hidden attribute of its next
                // sibling.
                if (element.ChildNodes.Count == 0)
                    sb.AppendLine(_fieldStartString + "</div>");
                else
                    sb.AppendLine(_headStartString + "</div>");
                foreach (XmlNode xmlNode in element.ChildNodes) {
                    sb.AppendLine(xmlNode.ToHTML(level + 1));
                }
                // A closing line with the same level number follows the children only when there
                // are any.
                if (element.ChildNodes.Count > 0)
                    sb.AppendLine("NextLevel" + tabIndex + "{ Type : " + _fieldBodyStartString + _fieldHeadString + _headStartString + "</div>");
            } else if (element is XmlText) {
                string _fieldStartString = "<div class='fieldset' " + "hidden='hidden'" + ">";
                string _fieldHeadStartString = "<div style='line-height: 100%; background:green; color:white'>";
                // A text node shows its encoded content where an element would show its name.
                string _fieldHeadString = "<b>" + WebUtility.HtmlEncode(element.Value) + "</b>";
                sb.AppendLine("NextLevel" + tabIndex + "{ Type : " + _fieldHeadStartString + _fieldHeadString);
                sb.AppendLine(_fieldStartString + "</div>");
            }
            return sb.ToString();
        }
    }
}
