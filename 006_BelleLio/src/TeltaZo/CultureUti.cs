/*
 * Formats numbers under the thread culture or fixed Italian, US and British cultures, switches the
 * thread culture, and resolves localized text. Marked keys such as "^Menu.Save#" are looked up in
 * order: a map of string properties built by reflection from objects given to AddStrings, then the
 * registered LocalizedStrings lists, then the DynStrings provider, and finally a public static
 * property of a type found by name. Per-language text can also be stored as a flat JSON object
 * keyed by two-letter language codes; JSonToCulture reads the current language from it and
 * CultureToJSon writes it. Strings must be registered before Delocalize is called, because lookups
 * only read the static map and list. Only the culture cache is accessed under a lock.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Threading;

namespace TeltaZo
{
    public static class CultureUti
    {
        /// <summary>
        /// Holds the owner instance and the property rather than a copied value, so each lookup
        /// runs the getter and sees the property's current text.
        /// </summary>
        private class PropertyTarget
        {
            /// <summary>
            /// Instance whose getter is run on each lookup.
            /// </summary>
            public object owner;
            public PropertyInfo property;

            public PropertyTarget(object owner, PropertyInfo property)
            {
                this.owner    = owner;
                this.property = property;
            }
        }


        /// <summary>
        /// Called on every lookup that the property map and the registered lists both miss; if it
        /// is null, that step is skipped.
        /// </summary>
        public static Func<IEnumerable<LocalizedStrings>> DynStrings;


        /// <summary>
        /// Prints up to ten decimals and drops trailing zeros: 1.5 gives "1.5", and 2.0 gives "2".
        /// </summary>
        private const string formatPlain = "{0:0.##########}";

        /// <summary>
        /// Same as the plain format, plus group separators: 1234.5 under en-US gives "1,234.5".
        /// </summary>
        const string formatThousand = "{0:#,0.##########}";
        /// <summary>
        /// Maps each dotted path to its target. A later registration with the same path replaces
        /// the earlier one.
        /// </summary>
        static        Dictionary<string, PropertyTarget> properties   = new Dictionary<string, PropertyTarget>();

        /// <summary>
        /// Keyed by the two-letter prefix that GetFromTwoIso takes from the code, so the key keeps
        /// the caller's letter case.
        /// </summary>
        static Dictionary<string, CultureInfo> cultureCache = new Dictionary<string, CultureInfo>();

        /// <summary>
        /// Passing false for useUserOverride keeps the culture's default settings and ignores the
        /// user's operating-system overrides.
        /// </summary>
        private static readonly CultureInfo italianCulture = new CultureInfo("it-IT", false);
        private static readonly CultureInfo usaCulture     = new CultureInfo("en-US", false);
        private static readonly CultureInfo gbCulture      = new CultureInfo("en-GB", false);


        /// <summary>
        /// The empty prefix keys top-level properties by their bare name, so a property Title is
        /// stored as "Title".
        /// </summary>
        public static void AddStrings(object o)
        {
            RegisterProperties(o, prefix: "");
        }


        /// <summary>
        /// Only the first two chars are used, so "it-IT" and "it" share one cached culture. The
        /// lock covers both the check and the read, so two threads never both create the entry.
        /// </summary>
        public static CultureInfo GetFromTwoIso(string ciCode)
        {
            // A null code throws on Length before this check runs.
            if (ciCode.Length < 2) throw new Exception("malformed ci sent: " + ciCode + " invariantCulture used.");
            ciCode = ciCode.Substring(0, 2);
            lock (cultureCache)
            {
                // CreateSpecificCulture turns a neutral code such as "it" into a specific culture
                // like it-IT. An unknown code throws, and nothing is cached for it.
                if (!cultureCache.ContainsKey(ciCode)) cultureCache[ciCode] = CultureInfo.CreateSpecificCulture(ciCode);

                return cultureCache[ciCode];
            }
        }


        /// <summary>
        /// Searched in insertion order; the first non-null translation wins.
        /// </summary>
        static List<LocalizedStrings> registeredStrings = new List<LocalizedStrings>();


        /// <summary>
        /// Duplicates are not filtered, so the same instance added twice is queried twice.
        /// </summary>
        public static void AddStrings(LocalizedStrings s)
        {
            registeredStrings.Add(s);
        }


        /// <summary>
        /// Walks public instance fields and properties recursively and keys each string property by
        /// its dotted path. Example: field Menu with property Save gives "Menu.Save". Indexers and
        /// properties returning their own owner are skipped; longer cycles have no stop here.
        /// </summary>
        private static void RegisterProperties(object owner, string prefix = null)
        {
            if (owner == null) return;
            // Class-typed fields are walked, but a string field adds no key, because a string's
            // own public instance members are not string properties.
            foreach (FieldInfo o in owner.GetType().GetFields(BindingFlags.Instance | BindingFlags.Public | BindingFlags.FlattenHierarchy))
                if (o.FieldType.IsClass)
                    RegisterProperties(o.GetValue(owner), prefix + o.Name + ".");
            foreach (PropertyInfo pi in owner.GetType().GetProperties(BindingFlags.Instance | BindingFlags.Public | BindingFlags.FlattenHierarchy))
            {
                // Stores the owner and the property, not the value, so DelocalizeSingle always
                // reads the live text.
                if (pi.PropertyType == typeof(string))
                {
                    properties[prefix + pi.Name] = new PropertyTarget(owner, pi);
                }
                else
                {
                    // Indexers are skipped because GetValue with no arguments cannot read them.
                    if (pi.PropertyType.IsClass && pi.GetIndexParameters().Length == 0)
                    {
                        // The getter runs now, at registration. A null result ends that branch at
                        // the null check at the top.
                        object v = pi.GetValue(owner, null);
                        if (!ReferenceEquals(v, owner)) RegisterProperties(v, prefix + pi.Name + ".");
                    }
                }
            }
        }


        /// <summary>
        /// Clones the culture because the thread's culture can be read-only; the writable copy is
        /// then installed on the current thread only. Example: 1234.5 with N2 then prints
        /// "1,234.50" under any language.
        /// </summary>
        public static void ForceNumericFormat(bool forceCurrencySymbol = false)
        {
            // force dot for separating decimals
            // force comma for separating hundreds

            CultureInfo ci = Thread.CurrentThread.CurrentCulture.Clone() as CultureInfo;

            ci.NumberFormat.NumberDecimalSeparator  = ".";
            ci.NumberFormat.NumberGroupSeparator    = ",";
            ci.NumberFormat.CurrencyDecimalSeparator = ".";
            ci.NumberFormat.CurrencyGroupSeparator  = ",";
            if (forceCurrencySymbol) ci.NumberFormat.CurrencySymbol = "$";

            // The UI culture is also set to the clone, so both follow the forced separators.
            Thread.CurrentThread.CurrentCulture = ci;
            Thread.CurrentThread.CurrentUICulture = ci;
        }


        /// <summary>
        /// Shared instances created once, not per call.
        /// </summary>
        public static CultureInfo ciItalian{get {return italianCulture;}}
        public static CultureInfo ciUSA{get {return usaCulture;}}
        public static CultureInfo ciGB{get {return gbCulture;}}
        public static CultureInfo ciInvariant{get {return CultureInfo.InvariantCulture;}}

        /// <summary>
        /// Uses the current thread culture. "F" has no grouping and "N" groups: 1234.5 with 2
        /// decimals gives "1234.50" or "1,234.50" under en-US.
        /// </summary>
        public static string ToString(this decimal v, int decimals, bool useThousand = false)
        {
            return v.ToString((!useThousand ? "F" : "N") + decimals.ToString());
        }

        public static string ToString(this double v, int decimals, bool useThousand = false)
        {
            return v.ToString((!useThousand ? "F" : "N") + decimals.ToString());
        }

        public static string ToString(this float v, int decimals, bool useThousand = false)
        {
            return v.ToString((!useThousand ? "F" : "N") + decimals.ToString());
        }

        /// <summary>
        /// The '#' placeholders drop trailing zeros: with decimals 3, 1234.5 gives "1,234.5" under
        /// en-US, and 1234.0 gives "1,234".
        /// </summary>
        public static string ToStringMax(this double v, int decimals)
        {
            return v.ToString("#,0." + new string('#', decimals));
        }

        public static string ToStringMaxUSA(this double v, int decimals)
        {
            return v.ToString("#,0." + new string('#', decimals), ciUSA);
        }

        /// <summary>
        /// "C" uses the en-US currency pattern: 1234.5 gives "$1,234.50".
        /// </summary>
        public static string ToCurrencyUSA(this decimal v)
        {
            return v.ToString("C", ciUSA);
        }

        public static string ToStringUSA(this double v, int @decimal, bool useThousand = false)
        {
            return v.ToString((!useThousand ? "F" : "N") + @decimal.ToString(), ciUSA);
        }

        /// <summary>
        /// Uses the default general format with en-US, so the decimal separator is always a dot and
        /// there is no grouping.
        /// </summary>
        public static string ToStringUSA(this double v, bool useThousand = false)
        {
            return v.ToString(ciUSA);
        }

        public static string ToStringUSA(this float v, int @decimal, bool useThousand = false)
        {
            return v.ToString((!useThousand ? "F" : "N") + @decimal.ToString(), ciUSA);
        }

        public static string ToStringUSA(this float v, bool useThousand = false)
        {
            return v.ToString(ciUSA);
        }

        public static string ToStringUSA(this decimal v, int @decimal, bool useThousand = false)
        {
            return v.ToString((!useThousand ? "F" : "N") + @decimal.ToString(), ciUSA);
        }

        public static string ToStringUSA(this decimal v, bool useThousand = false)
        {
            return v.ToString(ciUSA);
        }

        public static string ToCurrencyIT(this decimal v)
        {
            return v.ToString("C", ciItalian);
        }

        public static string ToStringIT(this double v, int @decimal, bool useThousand = false)
        {
            return v.ToString((!useThousand ? "F" : "N") + @decimal.ToString(), ciItalian);
        }

        /// <summary>
        /// Uses the custom ten-decimal formats with Italian separators: 1234.5 gives "1234,5" plain
        /// or "1.234,5" with thousands.
        /// </summary>
        public static string ToStringIT(this double v, bool useThousand = false)
        {
            return string.Format(ciItalian, (!useThousand ? "{0:0.##########}" : "{0:#,0.##########}"), v);
        }

        public static string ToStringIT(this float v, int @decimal, bool useThousand = false)
        {
            return v.ToString((!useThousand ? "F" : "N") + @decimal.ToString(), ciItalian);
        }

        public static string ToStringIT(this float v, bool useThousand = false)
        {
            return string.Format(ciItalian, (!useThousand ? "{0:0.##########}" : "{0:#,0.##########}"), v);
        }

        public static string ToStringIT(this decimal v, int @decimal, bool useThousand = false)
        {
            return v.ToString((!useThousand ? "F" : "N") + @decimal.ToString(), ciItalian);
        }

        public static string ToStringIT(this decimal v, bool useThousand = false)
        {
            return string.Format(ciItalian, !useThousand ? "{0:0.##########}" : "{0:#,0.##########}", v);
        }

        public static string ToCurrency(this decimal v, CultureInfo ci)
        {
            return v.ToString("C", ci);
        }

        /// <summary>
        /// Same F/N choice as above, but under the caller's culture.
        /// </summary>
        public static string ToString(this double v, CultureInfo ci, int @decimal, bool useThousand = false)
        {
            return v.ToString((!useThousand ? "F" : "N") + @decimal.ToString(), ci);
        }

        /// <summary>
        /// Ten-decimal custom formats under the caller's culture, matching the Italian overloads.
        /// </summary>
        public static string ToString(this double v, CultureInfo ci, bool useThousand = false)
        {
            return string.Format(ci, (!useThousand ? "{0:0.##########}" : "{0:#,0.##########}"), v);
        }

        public static string ToString(this float v, CultureInfo ci, int @decimal, bool useThousand = false)
        {
            return v.ToString((!useThousand ? "F" : "N") + @decimal.ToString(), ci);
        }

        public static string ToString(this float v, CultureInfo ci, bool useThousand = false)
        {
            return string.Format(ci, (!useThousand ? "{0:0.##########}" : "{0:#,0.##########}"), v);
        }

        public static string ToString(this decimal v, CultureInfo ci, int Decimal, bool useThousand = false)
        {
            return v.ToString((!useThousand ? "F" : "N") + Decimal.ToString(), ci);
        }

        public static string ToString(this decimal v, CultureInfo ci, bool useThousand = false)
        {
            return string.Format(ci, (!useThousand ? "{0:0.##########}" : "{0:#,0.##########}"), v);
        }

        /// <summary>
        /// Same result whatever the thread culture: 0.5 gives "0.5" with no group separators, in a
        /// form JavaScript can parse.
        /// </summary>
        public static string ToJS(this float value)
        {
            return value.ToStringUSA(false);
        }

        public static string ToJS(this double value)
        {
            return value.ToStringUSA(false);
        }

        public static string ToJS(this decimal value)
        {
            return value.ToStringUSA(false);
        }


        /// <summary>
        /// Read on every call, so a change made by SetCulture is seen immediately.
        /// </summary>
        private static CultureInfo threadCulture {get {return Thread.CurrentThread.CurrentCulture;}}

        public static CultureInfo current{get {return threadCulture;}}

        /// <summary>
        /// name equals CurrentCulture.TwoLetterISOLanguageName in lowercase.
        /// example: it, en, fr, es, ro, etc.
        /// </summary>
        public static string name{get {return current.TwoLetterISOLanguageName.ToLower();}}


        /// <summary>
        /// fullName equals CurrentCulture.Name.
        /// </summary>
        public static string fullName{get {return current.Name;}}


        /// <summary>
        /// Reads the current culture's code in lowercase. The setter switches the thread culture
        /// through GetFromTwoIso.
        /// </summary>
        public static string TwoLetterISOLanguageName
        {
            get
            {
                return current.TwoLetterISOLanguageName.ToLower();
            }
            set
            {
                // The getter is lowercase, so "IT" differs from "it" and still calls SetCulture,
                // which caches it under the separate key "IT".
                if (TwoLetterISOLanguageName == value) return;
                SetCulture(value);
            }
        }

        public static void SetCulture(string culture)
        {
            // Values that StringUti.IsNull reports as null leave the culture unchanged.
            if (StringUti.IsNull(culture)) return;
            SetCulture(GetFromTwoIso(culture));
        }


        public static void SetCulture(CultureInfo ci)
        {
            if (ci == null) return;
            // Sets both the formatting culture and the resource-lookup culture so they stay in
            // step.
            Thread.CurrentThread.CurrentCulture   = ci;
            Thread.CurrentThread.CurrentUICulture = ci;
        }


        /// <summary>
        /// A field that parses as a flat string dictionary has each value HTML-encoded with the
        /// caller's replaceCR, and is then written back as JSON.
        /// </summary>
        public static string JSonEncodeHtml(string field, bool replaceCR = false)
        {
            if (StringUti.IsNull(field)) return field;
            if (field.StartsWith("{"))
                try
                {
                    Dictionary<string, string> df = new Dictionary<string, string>();
                    foreach (KeyValuePair<string, string> p in SerializeJSonReader.ReadFromString<Dictionary<string, string>>(field))
                        df[p.Key] = StringUti.EncodeHtml(p.Value, replaceCR);
                    return SerializeJSonWriter.WriteToString(df, false, false);
                }
                catch
                {
                }

            // Text that is not JSON, or that fails to parse, is encoded whole with replaceCR
            // forced to true.
            return StringUti.EncodeHtml(field, true);
        }


        public static string JSonToCulture(this string field)
        {
            return JSonToCulture(current, field);
        }

        /// <summary>
        /// Example: {"it":"Salva","en":"Save"} gives "Save" under an English culture. Under French
        /// there is no "fr" key, so it gives the value of the first key the dictionary enumerates.
        /// </summary>
        public static string JSonToCulture(CultureInfo ci, string field)
        {
            if (StringUti.IsNull(field)) return field;
            if (field.StartsWith("{"))
                try
                {
                    Dictionary<string, string> d = SerializeJSonReader.ReadFromString<Dictionary<string, string>>(field);

                    // An empty object gives an empty string. A null result throws on ContainsKey;
                    // that is caught, and the field is returned unchanged.
                    if (d != null)
                        if (d.Count == 0)
                            return string.Empty;
                    // The match is exact and case-sensitive against the culture's two-letter code.
                    if (d.ContainsKey(ci.TwoLetterISOLanguageName))
                        field = d[ci.TwoLetterISOLanguageName];
                    else
                        field = d[d.Keys.First()];
                }
                catch
                {
                }

            return field;
        }


        public static string CultureToJSon(string field, string text)
        {
            return CultureToJSon(current, field, text);
        }


        /// <summary>
        /// Merges text under the culture's code: field {"it":"Salva"}, culture en and text "Save"
        /// give {"it":"Salva","en":"Save"}.
        /// </summary>
        public static string CultureToJSon(CultureInfo ci, string field, string text)
        {
            Dictionary<string, string> d = null;
            if (!StringUti.IsNull(field))
                if (field.StartsWith("{"))
                    try
                    {
                        d = SerializeJSonReader.ReadFromString<Dictionary<string, string>>(field);
                    }
                    catch
                    {
                    }

            // A field that is not JSON or does not parse is dropped, and a new single-entry object
            // is started.
            if (d == null) d = new Dictionary<string, string>();
            // Empty text still writes the JSON back out, leaving the existing entries as they
            // were.
            if (!StringUti.IsNull(text)) d[ci.TwoLetterISOLanguageName] = text;
            return SerializeJSonWriter.WriteToString(d, false, false);
        }

        public static string DelocalizeSingle(string text)
        {
            // Drops the first char (the '^') and every '^' and '#' to get the key. Example:
            // "^Menu.Save#" passed whole and the "^Menu.Save" slice from Delocalize both give
            // "Menu.Save".
            string t = text.Substring(1).Replace("^", "").Replace("#", "");
            // The reflected property map is checked first, so a registered object overrides any
            // LocalizedStrings with the same key.
            if (properties.ContainsKey(t))
            {
                PropertyTarget target = properties[t];
                return (string)target.property.GetValue(target.owner, null);
            }


            foreach (LocalizedStrings s in registeredStrings)
            {
                string st = s.Translate(t);
                if (st != null) return st;
            }

            if (DynStrings != null)
                foreach (LocalizedStrings ls in DynStrings())
                {
                    string st = ls.Translate(t);
                    if (st != null) return st;
                }

            // questo con el punto 
            int i = text.LastIndexOf('.');
            // If no lookup matched, the key must name a type and a static property. Without a dot,
            // the original marked text is returned.
            if (i < 0) return text;
            // The type name comes from the original text, between its first character and the last
            // dot: "^Menu.Save#" looks up type "Menu".
            Type m = ReflectUti.FindType(text.Substring(1, i - 1));
            if (m == null) return text;
            // The property name is what follows the last dot, with '#' removed: here, "Save".
            string n = text.Substring(i + 1).Replace("#", "");
            PropertyInfo p = m.GetProperty(n, BindingFlags.Public | BindingFlags.Static);
            if (p == null) return text;
            // Only public static properties are read; each miss returns the original marked text.
            object o = p.GetValue(null, null); // static
            if (o == null) return text;
            return o.ToString();
        }

        /// <summary>
        /// Kept as a wrapper with JSON parsing off and "." as the default prefix.
        /// </summary>
        [Obsolete("Usa Delocalize")]
        public static string DeLocalize(this string text, bool checkMaxLength = true)
        {
            return text.Delocalize(checkMaxLength, false, ".");
        }

        /// <summary>
        /// A leading "." is replaced by prefixDefault; prefix "^" turns ".Menu.Save#" into
        /// "^Menu.Save#".
        /// </summary>
        public static string Delocalize(this string text, bool checkMaxLength = true, bool useJson = true, string prefixDefault = null)
        {
            if (StringUti.IsNull(text)) return text;
            if (prefixDefault != null)
                if (text.StartsWith(".")) text = prefixDefault + text.Substring(1);

            if (useJson)
            {
                // Only a flat object with a ':' after the first character is parsed as JSON. Text
                // with a nested '{' skips this and goes on to marker handling.
                if (text.StartsWith("{"))
                    if (text.EndsWith("}"))
                        if (text.IndexOf('{', 1) < 0)
                            if (text.IndexOf(':', 1) > 0)
                                try
                                {
                                    return JSonToCulture(text);
                                }
                                catch
                                {
                                }

                // A leading "[" is dropped before parsing; JSonToCulture catches its own parse
                // errors.
                if (text.StartsWith("["))
                    if (text.EndsWith("}"))
                        return JSonToCulture(text.Substring(1));
            }

            // Text that StringUti.IsLocalized rejects is returned unchanged.
            if (!StringUti.IsLocalized(text, checkMaxLength)) return text;


            // Text that starts with '^' goes whole to DelocalizeSingle, which strips every marker,
            // so it is treated as a single key.
            if (text.StartsWith("^")) return DelocalizeSingle(text);
            StringBuilder sb = new StringBuilder();
            int b = 0;
            int i;

            // Each pass finds the next '^' and looks for its '#' from two characters on, so a key
            // has at least one character.
            while ((i = text.IndexOf("^", b)) >= 0)
            {
                int j = text.IndexOf("#", i + 2);

                if (i != 0)
                    if (j < 0)
                    {
                        sb.Append(text.Substring(b + 1));
                        // Setting b to -1 stops the tail append after the loop, because the
                        // remainder has just been appended.
                        b = -1;
                        break;
                    }

                // Copies the literal text between the previous marker and this one.
                if (i > b) sb.Append(text.Substring(b, i - b));
                // The slice starts at '^' and stops before '#', then DelocalizeSingle drops
                // the '^', so "^ab#" is looked up as "ab".
                sb.Append(DelocalizeSingle(text.Substring(i, j - i)));
                // Resumes two past the '#', so the character after each '#' is skipped too: "x ^k#
                // y" resumes at "y". Min keeps the final Substring in range.
                b = Math.Min(j + 2, text.Length);
            }

            if (b >= 0) sb.Append(text.Substring(b));
            return sb.ToString();
        }

        /// <summary>
        /// Resolves markers in text of any length with JSON off. Because the prefix is ".", a
        /// leading dot is left as it is.
        /// </summary>
        public static string DelocalizeLong(this string text)
        {
            return Delocalize(text, checkMaxLength: false, useJson: false, prefixDefault: ".");
        }


        public static string FilenameLocalize(string filename)
        {
            if (StringUti.IsNull(filename)) return filename;
            string directory    = Path.GetDirectoryName(filename);
            string nameMinusExt = Path.GetFileNameWithoutExtension(filename);
            string ext          = Path.GetExtension(filename);
            // Inserts the language code before the extension: "docs/help.pdf" under Italian gives
            // "docs/helpit.pdf".
            string flocalized   = Path.Combine(directory, nameMinusExt) + current.TwoLetterISOLanguageName + ext;

            // Falls back to the original name when no localized file exists.
            if (File.Exists(flocalized)) filename = flocalized;
            return filename;
        }
    }
    /// <summary>
    /// Marker attribute with no members; without AttributeUsage it defaults to any target.
    /// </summary>
    public class IgnoreLocalizationAttribute : Attribute
    {
    }
}
