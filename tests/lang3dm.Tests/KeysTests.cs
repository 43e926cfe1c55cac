using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using Xunit;

namespace lang3dm.Tests
{
    // Reads the parts' sources from the repository (three folders above this assembly's) and looks up in
    // the dictionaries every key the code names: the literal arguments of GetFromDictionary, GetString,
    // CustomBoxMsgs, CustomTemporaryBoxMsgs and ResourceUtils.GetTitle/GetButton, and the keys built as a
    // literal and the variable of a loop with literal bounds. A control named only by its type and a
    // number (Label3) carries no text and has no entry (README).
    public class KeysTests
    {
        const string S = "\"([^\"]*)\"";
        static readonly Regex Two = new Regex(@"GetFromDictionary\(\s*" + S + @"\s*,\s*" + S + @"\s*\)");
        static readonly Regex Four = new Regex(@"GetFromDictionary\(\s*" + S + @"\s*,\s*" + S + @"\s*,\s*" + S + @"\s*,\s*" + S + @"\s*\)");
        static readonly Regex Msg = new Regex(@"(?<![\w.])(?:(?:lang3dm\.)?(?:Language|LM|ShowMessage)\.)?(?:GetString|CustomBoxMsgs|CustomTemporaryBoxMsgs)\(\s*" + S + @"\s*[,)]");
        static readonly Regex Res = new Regex(@"ResourceUtils\.Get(Title|Button)\(\s*" + S + @"\s*\)");
        static readonly Regex Built = new Regex(@"GetFromDictionary\(\s*" + S + @"\s*,\s*" + S + @"\s*[&+]\s*\(?\s*(\w+)\s*(?:\+\s*(\d+)\s*)?\)?(?:\.ToString(?:\(\))?)?\s*(?:,\s*" + S + @"\s*,\s*" + S + @"\s*)?\)");
        static readonly Regex LoopVb = new Regex(@"For\s+(\w+)(?:\s+As\s+Integer)?\s*=\s*(\d+)\s+To\s+(\d+)\s*$", RegexOptions.IgnoreCase);
        static readonly Regex LoopCs = new Regex(@"for\s*\(\s*(?:int\s+)?(\w+)\s*=\s*(\d+)\s*;\s*\w+\s*(<=?)\s*(\d+)\s*;");

        [Fact]
        public void EveryKeyTheCodeNamesIsInTheDictionaries()
        {
            Language.SetLanguage("it");
            Language.SetPathSessionDir(AppDomain.CurrentDomain.BaseDirectory.TrimEnd('/', '\\'), false);
            var missing = new SortedSet<string>();
            Action<string, string, string, string, string> need = (file, group, key, prop, where) =>
            {
                if (file == "") return; // GetFromDictionary("", ...) names no dictionary at all
                if (char.IsDigit(file[0])) file = "_" + file;
                if (group == "Controls" && typeof(System.Windows.Forms.Control).Assembly.GetType("System.Windows.Forms." + key.TrimEnd("0123456789".ToCharArray())) != null && char.IsDigit(key.Last())) return;
                SortedList<string, SortedList<string, SortedList<string, string>>> f; SortedList<string, SortedList<string, string>> g; SortedList<string, string> k;
                if (!(Language.dizionario.TryGetValue(file, out f) && f.TryGetValue(group, out g) && g.TryGetValue(key, out k) && k.ContainsKey(prop)))
                    missing.Add(file + "/" + group + "/" + key + "/" + prop + " (" + where + ")");
            };
            string root = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../.."));
            foreach (string dir in Directory.GetDirectories(root, "0*").Where(d => !Path.GetFileName(d).StartsWith("004")))
                foreach (string src in Directory.GetFiles(dir, "*.*", SearchOption.AllDirectories).Where(p => (p.EndsWith(".vb") || p.EndsWith(".cs")) && !Regex.IsMatch(p, @"[/\\](bin|obj)[/\\]")))
                {
                    string text = File.ReadAllText(src), where = Path.GetFileName(src);
                    foreach (Match m in Two.Matches(text)) need(m.Groups[1].Value, "Messages", m.Groups[2].Value, "Text", where);
                    foreach (Match m in Four.Matches(text)) need(m.Groups[1].Value, m.Groups[4].Value, m.Groups[2].Value, m.Groups[3].Value, where);
                    foreach (Match m in Msg.Matches(text))
                    {
                        string key = Regex.Replace(m.Groups[1].Value, "^(IT|EN)_", "");
                        need("Messages", "Messages", key != "" && char.IsDigit(key[0]) ? "_" + key : key, "Text", where);
                    }
                    foreach (Match m in Res.Matches(text)) need("ResourceUtils", "Messages", m.Groups[1].Value + "_" + m.Groups[2].Value, "Text", where);
                    string[] lines = text.Split('\n');
                    for (int i = 0; i < lines.Length; i++)
                        foreach (Match m in Built.Matches(lines[i]))
                            for (int j = i; j >= 0 && j > i - 15; j--)
                            {
                                Match a = LoopVb.Match(lines[j].Trim()), c = LoopCs.Match(lines[j]);
                                int from, to;
                                if (a.Success && a.Groups[1].Value == m.Groups[3].Value) { from = int.Parse(a.Groups[2].Value); to = int.Parse(a.Groups[3].Value); }
                                else if (c.Success && c.Groups[1].Value == m.Groups[3].Value) { from = int.Parse(c.Groups[2].Value); to = int.Parse(c.Groups[4].Value) - (c.Groups[3].Value == "<" ? 1 : 0); }
                                else continue;
                                string prefix = m.Groups[2].Value;
                                for (int n = from; n <= to; n++)
                                {
                                    int v = n + (m.Groups[4].Success ? int.Parse(m.Groups[4].Value) : 0);
                                    // the padded forms: "_Msg00" & n below 10, "_Msg0" & n from 10 to 99
                                    if (prefix.EndsWith("Msg00") && v >= 10 || prefix.EndsWith("Msg0") && !prefix.EndsWith("Msg00") && (v < 10 || v >= 100)) continue;
                                    need(m.Groups[1].Value, m.Groups[6].Success ? m.Groups[6].Value : "Messages", prefix + v, m.Groups[5].Success ? m.Groups[5].Value : "Text", where + ":" + (i + 1));
                                }
                                break;
                            }
                }
            Assert.Empty(missing);
        }
    }
}
