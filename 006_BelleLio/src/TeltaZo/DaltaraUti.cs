/*
 * Gathers static helpers and extension methods for reading text files and key/value lists,
 * checking digit and letter codes, joining strings, adjusting the thread culture, reading
 * parameters from attributes, loading embedded resources, setting up native DLL search folders and
 * copying streams. The helpers mostly stand alone; the shared state is the lazily created Random
 * behind rand and the current thread culture that ForceNumericFormat replaces. Several string
 * constants are fetched from LineTree.ResolveAssembly by number on each call. StringStream and its
 * nested Stream move bytes in and out as base64 text kept in the owner's data property, written
 * back when a stream opened for writing is disposed.
 */
using BelleLio;
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Text;
using System.Threading;

namespace TeltaZo
{
    /// <summary>
    /// Summary description for DaltaraUti.
    /// </summary>
    static public class DaltaraUti
    {
        #region Lettura on Command line


        // Lettura da file di testo -------------------------------------
        static public string ReadFile(string Filename)
        {
            // A missing file gives null, not an empty string, so callers can tell "no file" from
            // "empty file".
            if (!File.Exists(Filename)) return null;
            StreamReader sr;
            sr = File.OpenText(Filename);
            string s_ret = "";
            string s;

            while ((s = sr.ReadLine()) != null)
            {
                // Every line, the last one included, gets "\r\n" appended, so a file holding "a"
                // and "b" on two lines returns "a\r\nb\r\n" whatever line endings it had.
                s_ret += s + "\r\n";
            }	//end read until EOF

            sr.Close();
            return s_ret;
        }


        // Lettura di parametri da file di testo -------------------------------------
        static public NameValueCollection ReadKeyValue(string Filename)
        {
            NameValueCollection ret = new NameValueCollection();

            // A missing file gives an empty collection rather than null.
            if (!File.Exists(Filename)) return ret;
            ret = new NameValueCollection();

            StreamReader sr;
            sr = File.OpenText(Filename);
            string s;

            while ((s = sr.ReadLine()) != null)
            {
                // Only the first '=' splits the line, so "a=b=c" gives key "a" and value "b=c";
                // lines with no '=' are skipped.
                int pos = s.IndexOf('=');
                if (pos < 0)
                {
                    continue;
                }

                // Neither part is trimmed, so "a = b" gives key "a " and value " b".
                string varName = s.Substring(0, pos);
                string varValue = s.Substring(pos + 1);

                // Add keeps repeated keys, and NameValueCollection then returns their values
                // joined with commas when read by key.
                ret.Add(varName, varValue);
            }	//end read until EOF

            sr.Close();
            return ret;
        }
        #endregion

        #region Controlli dati
        static public bool PIVA_IsValid(string sz_Codice)
        {
            int somma = 0;
            int i = 0, t, k;

            // The code must have exactly 11 characters; a null argument throws here.
            if (sz_Codice.Length != 11)
                return false;

            double dummy;
            // NumberStyles.None lets through only plain digits, with no sign, spaces or
            // separators, so each character below parses as one digit.
            if (!double.TryParse(sz_Codice, System.Globalization.NumberStyles.None,
                System.Globalization.NumberFormatInfo.InvariantInfo, out dummy))
                return false;

            // Only plain digits pass the number style above, and negative values are turned away
            // here before the digits are read one by one.
            if (dummy < 0)
                return false;

            // Handles indexes 0 to 9 in pairs: the even-index digit is added as is, and the
            // odd-index digit is doubled, with 9 taken off when the result reaches 10.
            while (i < 9)
            {
                k = int.Parse(sz_Codice[i].ToString());
                somma += k;
                i++;
                k = int.Parse(sz_Codice[i].ToString());
                t = 2 * k;
                if (t >= 10)
                    t -= 9;
                somma += t;
                i++;
            };

            // The expected last digit is (10 - sum % 10) % 10; for "12345678903" the sum is 25 +
            // 22 = 47, so t is 3 and it matches index 10.
            t = 10 - somma % 10;
            if (t == 10)
                t = 0;
            k = int.Parse(sz_Codice[10].ToString());
            if (t == k)
                return true;

            return false;
        }

        //Analisi sintattica e calcolo del carattere di controllo del codice fiscale
        // Basato su specifiche relative a codice fiscale calcolato con software d.04-2006 



        static public bool CFisc_IsValid(string sCFiscale)
        {
            Boolean boolCheckDigit = true;
            // Upper-casing first lets lower-case input pass the pattern and the table lookups.
            String CFSTRING = sCFiscale.ToUpper();

            // Requires 16 characters, so every index read below, up to 15, exists once the match
            // succeeds.
            string modello_cf = "^[A-Z]{6}[0-9LMNPQRSTUV]{2}[ABCDEHLMPRST]{1}[0-9LMNPQRSTUV]{2}"
                    + "[A-Z]{1}[0-9LMNPQRSTUV]{3}[A-Z]$";

            if (!(System.Text.RegularExpressions.Regex.Match(CFSTRING, modello_cf).Success))
            {
                // controlla che il codice fiscale sia sintatticamente corretto
                return false;
            }

            if (boolCheckDigit == false) return true;
            // Now check the check digit

            String odds = "BAKPLCQDREVOSFTGUHMINJWZYX";
            String evens = "ABCDEFGHIJKLMNOPQRSTUVWXYZ";
            String evenOdd = "0123456789";
            String Caratteri = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ";
            // The letter at index 15 minus 'A' (65) must equal the sum modulo 26; a sum of 53
            // gives 1, so index 15 must be 'B'.
            int iSum = 0;

            // Prendo i caratteri di posizione 2, 4, 6, 8, 10, 12, 14

            for (int i = 1, n = 13; i <= n; i += 2)
            {
                // Characters at odd indexes 1 to 13 count as their digit value or their position
                // in the evens table.
                iSum += Char.IsDigit(CFSTRING[i]) ? evenOdd.IndexOf(CFSTRING[i]) : evens.IndexOf(CFSTRING[i]);
            }

            // Prendo i caratteri di posizione 0, 2, 4, 6, 8, 10, 12, 14
            for (int i = 0, n = 14; i <= n; i += 2)
            {
                // Characters at even indexes 0 to 14 (digits taken as the letter at the same
                // position in evens) count as their position in the odds table.
                iSum += odds.IndexOf(Char.IsDigit(CFSTRING[i]) ? evens[evenOdd.IndexOf(CFSTRING[i])] : CFSTRING[i]);
            }

            // Se il modulo doppio 26 del totale calcolato mi dà il codice fiscale allora il CF è valido
            if (iSum % 26 != (int)CFSTRING[15] - 65) return false;

            return true;
        }

        //-------------------------------------------

        #endregion

        // Metodi per escludere i caratteri che creano problemi nella gestione dell'output dei campi nelle stampe/implosioni verso i link / allegati / eccetera
        #region Display Strings for Fields in Output
        private static Random _rand;

        public static string NormalizeFieldText(string s)
        {
            // Replaces every occurrence of one resolved string with another; a null argument
            // throws.
            return s.Replace(LineTree.ResolveAssembly(2347), LineTree.ResolveAssembly(2869));
        }

        /// <summary>
        /// Null and empty inputs are skipped, and the separator is added only when both parts have
        /// text: ("a", "b", ", ") gives "a, b", and (null, "b", ", ") gives "b".
        /// </summary>
        public static string Concatenate(string s1, string s2, string Separator)
        {
            String s = "";

            if (s1 != null)
                if (s1.Length > 0)
                    s += s1;

            if (s2 != null)
                if (s2.Length > 0)
                {
                    if (s.Length > 0)
                        s += Separator;
                    s += s2;
                };

            return s;
        }
        #endregion

        #region AppendString
        /// <summary>
        /// Passes a null first prefix, so the first text added has no prefix: starting from null,
        /// adding "a" then "b" with ", " gives "a, b".
        /// </summary>
        public static void AppendString(ref string Text, string Prefix, string Add)
        {
            AppendString(ref Text, null, Prefix, Add);
        }


        public static void AppendString(ref string Text, string PrefixFirst, string PrefixNext, string Add)
        {
            // Null or empty Add leaves Text untouched, even when Text is null.
            if (Add == null || Add.Length == 0) return;
            if (Text == null) Text = string.Empty;
            // PrefixFirst is used while Text is still empty and PrefixNext after that; appending a
            // null prefix adds nothing.
            Text += (Text.Length > 0 ? PrefixNext : PrefixFirst);
            Text += Add;
        }


        public static void AppendString(ref string Text, string Prefix, DateTime Add, string Format)
        {
            // Zero ticks is the default DateTime, which is treated as "no date" and skipped.
            if (Add.Ticks == 0) return;
            AppendString(ref Text, Prefix, Add.ToString(Format));
        }
        #endregion

        #region ForceNumericFormat
        // Per acquisire i dati di posting nel web services in formato corretto
        public static void ForceNumericFormat()
        {
            // The current culture can be read-only, so a writable clone is changed and then
            // installed.
            System.Globalization.CultureInfo ci = System.Threading.Thread.CurrentThread.CurrentCulture.Clone() as System.Globalization.CultureInfo;

            ci.NumberFormat.NumberDecimalSeparator = ".";
            ci.NumberFormat.NumberGroupSeparator = "";
            ci.NumberFormat.CurrencyDecimalSeparator = ".";
            ci.NumberFormat.CurrencyGroupSeparator = "";
            ci.NumberFormat.CurrencySymbol = "";

            // Only the calling thread changes; afterwards 1234.5 formats as "1234.5" instead of a
            // culture-specific form such as "1.234,5".
            System.Threading.Thread.CurrentThread.CurrentCulture = ci;
        }
        #endregion

        #region ciItalian, ciUSA & ciGB (SO LETTURA)
        [Obsolete("Usa CultureUti")]
        static public System.Globalization.CultureInfo ciItalian { get { return CultureUti.ciItalian; } }
        [Obsolete("Usa CultureUti")]
        static public System.Globalization.CultureInfo ciUSA { get { return CultureUti.ciUSA; } }
        [Obsolete("Usa CultureUti")]
        static public System.Globalization.CultureInfo ciGB { get { return CultureUti.ciUSA; } }

        #endregion

        #region DateDiffToString
        static public string DateDiffToString(DateTime dt)
        {
            string sRet = string.Empty;

            // Only calendar days count. Adding two minutes to now means that in the last two
            // minutes before midnight a date for tomorrow falls through to "oggi".
            if (dt.Date > DateTime.Now.AddMinutes(2).Date)
            {
                // For a date three days ahead this gives "fra 3 giorni"; two days back, the next
                // branch gives "2 gg. fa".
                sRet += "fra " + ((int)(dt.Date - DateTime.Today).TotalDays).ToString() + " giorni";
            }
            else if (dt.Date < DateTime.Today)
            {
                sRet += ((int)(DateTime.Today - dt.Date).TotalDays).ToString() + " gg. fa";
            }
            else
            {
                sRet += "oggi";
            }

            return sRet;
        }
        #endregion

        #region HasInterface
        static public bool HasInterface(this Type type, Type interfacetype)
        {
            // GetInterfaces also returns inherited interfaces, but the test is exact type
            // equality, so an open generic such as IList<> never matches a closed IList<int>.
            foreach (Type t in type.GetInterfaces())
            {
                if (t == interfacetype)
                    return true;
            }

            return false;
        }
        #endregion

        #region GenerateRandomCode
        /// <summary>
        /// Created on first use and seeded from the tick count, then reused by every caller.
        /// </summary>
        public static Random rand { get { if (_rand == null) _rand = new Random(Environment.TickCount); return _rand; } }
        public static string GenerateRandomCode(Int32 Length = 10)
        {
            string sRet = string.Empty;
            for (int i = 0; i < Length; i++)
            {
                // Picks Length characters at random from the resolved alphabet string; a Length of
                // zero or less returns an empty string.
                sRet += LineTree.ResolveAssembly(16436)[rand.Next(0, LineTree.ResolveAssembly(16436).Length)];
            }
            return sRet;
        }

        #endregion


        #region StringUti simplifications
        public static string Or(this string s1, string s2)
        {
            // Returns s2 whenever StringUti.IsNull reports s1, otherwise s1 unchanged.
            if (StringUti.IsNull(s1)) return s2;
            return s1;
        }
        #endregion

        #region Converters
        /// <summary>
        /// Thresholds are powers of 1024; 1536 is below 1048576, so it becomes 1536 / 1024 = 1.5,
        /// formatted by CultureUti.ToStringUSA with arguments 1 and false, plus the second resolved
        /// suffix.
        /// </summary>
        public static string SizeToString(int Size)
        {
            if (Size < 1024)
                return Size.ToString() + LineTree.ResolveAssembly(10761);
            if (Size < 1048576)
                return CultureUti.ToStringUSA((decimal)Size / 1024, 1, false) + LineTree.ResolveAssembly(16561);
            if (Size < 1073741824)
                return CultureUti.ToStringUSA((decimal)Size / 1024 / 1024, 1, false) + LineTree.ResolveAssembly(16566);

            return CultureUti.ToStringUSA((decimal)Size / 1024 / 1024 / 1024, 1, false) + LineTree.ResolveAssembly(16571);
        }
        #endregion

        #region phone
        public static bool ValidateFixedPhone(String Phone)
        {
            String pattern = LineTree.ResolveAssembly(16576);

            // Input is trimmed before matching, and letters match regardless of case; a null Phone
            // throws on Trim. The two methods below follow the same steps with their own patterns.
            if (!System.Text.RegularExpressions.Regex.Match(Phone.Trim(), pattern,
                  System.Text.RegularExpressions.RegexOptions.IgnoreCase).Success)
            {
                return false;
            }

            return true;
        }
        public static bool ValidateMobilePhone(String Phone)
        {
            String pattern = LineTree.ResolveAssembly(16619);

            if (!System.Text.RegularExpressions.Regex.Match(Phone.Trim(), pattern,
                  System.Text.RegularExpressions.RegexOptions.IgnoreCase).Success)
            {
                return false;
            }

            return true;
        }
        public static bool ValidatePhone(String Phone)
        {
            String pattern = LineTree.ResolveAssembly(16662);

            if (!System.Text.RegularExpressions.Regex.Match(Phone.Trim(), pattern,
                  System.Text.RegularExpressions.RegexOptions.IgnoreCase).Success)
            {
                return false;
            }

            return true;
        }
        #endregion


        // Quasi come is ma se t è un interfaccia lo puoi testare
        public static bool Is(this Object o, Type t)
        {
            // For interface types the runtime type's interface list is searched, so a null o
            // throws; for other types IsInstanceOfType returns false on null.
            if (t.IsInterface) return o.GetType().HasInterface(t);
            return t.IsInstanceOfType(o); // Caso classese
        }
        /// <summary>
        /// Shrinking drops the tail; growing raises Capacity once and then pads with default(T), so
        /// a three-item list resized to 5 gains two default items.
        /// </summary>
        public static void Resize<T>(this List<T> list, int sz)
        {
            int c = list.Count;
            if (sz < c)
                list.RemoveRange(sz, c - sz);
            else if (sz > c)
            {
                if (sz > list.Capacity)
                    list.Capacity = sz;
                list.AddRange(Enumerable.Repeat(default(T), sz - c));
            }
        }
        public static T GetRight<T>(this List<T> list, int index)
        {
            // Counts from the end: index 0 is the last item and 1 the one before it; indexes out
            // of range throw.
            return list[list.Count - 1 - index];
        }
        public static T PeekSecure<T>(this Stack<T> list) where T : class
        {
            // Returns null on an empty stack instead of throwing like Peek.
            return list.Count == 0 ? null : list.Peek();
        }
        /// Recupera un parametro da una enumerazione annotata con ParamsAttribute/ParamAttribute
        public static Object Param(this Enum enumeration, string key)
        {
            // Looks up the enum field by its ToString name; a value with no single named member,
            // such as a flag combination, finds no member and yields null.
            MemberInfo[] memInfo = enumeration.GetType().GetMember(enumeration.ToString());
            if (memInfo != null)
                if (memInfo.Length != 0)
                {
                    // ParamsAttribute entries are searched before ParamAttribute entries, and the
                    // first key match wins.
                    object[] attributes = memInfo[0].GetCustomAttributes(typeof(ParamsAttribute), false);
                    if (attributes != null)
                        if (attributes.Length != 0)
                            foreach (ParamsAttribute attr in attributes)
                                if (attr != null)
                                    if (attr.HasParam(key))
                                        return attr[key];
                    attributes = memInfo[0].GetCustomAttributes(typeof(ParamAttribute), false);
                    if (attributes != null)
                        if (attributes.Length != 0)
                            foreach (ParamAttribute attr in attributes)
                                if (attr != null)
                                    if (attr.key == key)
                                        return attr.value;
                }
            return null;
        }
        /// Recupera un parametro da una enumerazione annotata con ParamsAttribute/ParamAttribute
        public static T Param<T>(this Enum enumeration, string key, T _default = default(T))
        {
            MemberInfo[] memInfo = enumeration.GetType().GetMember(enumeration.ToString());
            if (memInfo != null)
                if (memInfo.Length != 0)
                {
                    object[] attributes = memInfo[0].GetCustomAttributes(typeof(ParamsAttribute), false);
                    if (attributes != null)
                        if (attributes.Length != 0)
                            foreach (ParamsAttribute attr in attributes)
                                if (attr != null)
                                    if (attr.HasParam(key))
                                    {
                                        var ret = attr[key];
                                        // A found value that is not a T, null included, is passed
                                        // over and the search carries on, so _default comes back
                                        // only when no match of type T exists.
                                        if (ret is T) return (T)ret;
                                    }
                    attributes = memInfo[0].GetCustomAttributes(typeof(ParamAttribute), false);
                    if (attributes != null)
                        if (attributes.Length != 0)
                            foreach (ParamAttribute attr in attributes)
                                if (attr != null)
                                    if (attr.key == key)
                                    {
                                        var ret = attr.value;
                                        if (ret is T) return (T)ret;
                                    }
                }
            return _default;
        }
        /// Recupera un parametro da un membro annotato con ParamsAttribute/ParamAttribute
        public static T Param<T>(this MemberInfo mi, string key, T _default = default(T))
        {
            // Same two-stage search as the enum version, applied directly to any reflected member.
            object[] attributes = mi.GetCustomAttributes(typeof(ParamsAttribute), false);
            if (attributes != null)
                if (attributes.Length != 0)
                    foreach (ParamsAttribute attr in attributes)
                        if (attr != null)
                            if (attr.HasParam(key))
                            {
                                var ret = attr[key];
                                if (ret is T) return (T)ret;
                            }
            attributes = mi.GetCustomAttributes(typeof(ParamAttribute), false);
            if (attributes != null)
                if (attributes.Length != 0)
                    foreach (ParamAttribute attr in attributes)
                        if (attr != null)
                            if (attr.key == key)
                            {
                                var ret = attr.value;
                                if (ret is T) return (T)ret;
                            }
            return _default;
        }
        public static System.Drawing.Point Clone(this Point p)
        {
            // Point is a struct, so this returns a copy just as plain assignment would.
            return new Point(p.X, p.Y);
        }
        public static System.Drawing.Point Inverted(this Point p)
        {
            return new Point(-p.X, -p.Y);
        }
        public static System.Drawing.Point Sum(this Point p1, Point p2)
        {
            return new Point(p1.X + p2.X, p1.Y + p2.Y);
        }

        public static bool isDebug => AppDomain.CurrentDomain.FriendlyName.EndsWith(LineTree.ResolveAssembly(16709));

        /// <summary>
        /// Backslashes become dots, so "Folder\\Texts.Welcome" is looked up as the manifest
        /// resource "Folder.Texts.Welcome".
        /// </summary>
        public static String ReadStringResource(this Assembly asm, String name)
        {
            name = name.Replace('\\', '.');
            string ret = string.Empty;
            using (System.IO.Stream stream = asm.GetManifestResourceStream(name))
                if (stream != null)
                    using (var reader = new System.IO.StreamReader(stream))
                        ret = reader.ReadToEnd();
                    else
                    {
                        // Without a manifest resource, the name is split at its last dot into a
                        // resource base name and key: base "Folder.Texts", key "Welcome". A name
                        // with no dot gives an empty string.
                        int pos = name.LastIndexOf('.');
                        if (pos >= 0)
                        {
                            string rootName = name.Substring(0, pos);
                            String resourceKey = name.Substring(pos + 1);
                            var rm = new System.Resources.ResourceManager(rootName, asm);
                            if (rm != null) ret = rm.GetString(resourceKey);
                        }
                    }
            return ret;
        }

        /// <summary>
        /// Follows the same lookup as ReadStringResource but returns bytes, and null when the name
        /// has no dot.
        /// </summary>
        public static Byte[] ReadBytesResource(this Assembly asm, String name)
        {
            name = name.Replace('\\', '.');
            using (System.IO.Stream stream = asm.GetManifestResourceStream(name))
                if (stream != null)
                    using (var memory = new System.IO.MemoryStream())
                    {
                        // This call has no token, so it binds to the instance Stream.CopyTo, not
                        // to StreamUti.CopyTo.
                        stream.CopyTo(memory);
                        return memory.ToArray();
                    }
                else
                {
                    int pos = name.LastIndexOf('.');
                    if (pos >= 0)
                    {
                        string rootName = name.Substring(0, pos);
                        String resourceKey = name.Substring(pos + 1);
                        var rm = new System.Resources.ResourceManager(rootName, asm);
                        if (rm != null)
                            using (var memory = new System.IO.MemoryStream())
                            {
                                rm.GetStream(resourceKey).CopyTo(memory);
                                return memory.ToArray();
                            }
                    }
                }
            return null;
        }

        /// <summary>
        /// Scales NextDouble into [min, max): with min 2, max 5 and a draw of 0.5 the result is
        /// 3.5.
        /// </summary>
        public static double Next(this Random random, double min, double max)
        {
            return random.NextDouble() * (max - min) + min;
        }
        public static float Next(this Random random, float min, float max)
        {
            return (float)Next(random, (double)min, (double)max);
        }
        public static bool Value(this bool? value, bool defaultValue = false)
        {
            return value.HasValue ? value.Value : defaultValue;
        }
        /// <summary>
        /// The fallbacks differ by type: false for bool, int.MaxValue for int and NaN for double.
        /// </summary>
        public static int Value(this int? value, int defaultValue = int.MaxValue)
        {
            return value.HasValue ? value.Value : defaultValue;
        }
        public static double Value(this double? value, double defaultValue = double.NaN)
        {
            return value.HasValue ? value.Value : defaultValue;
        }

        #region Metodi Dll Management

        [DllImport("kernel32.dll", SetLastError = true, CharSet = CharSet.Auto)]
        private static extern bool SetDefaultDllDirectories(uint directoryFlags);
        [DllImport("kernel32.dll", SetLastError = true, CharSet = CharSet.Unicode)]
        private static extern int AddDllDirectory(string newDirectory);
        const UInt32 LOAD_LIBRARY_SEARCH_USER_DIRS = 0x1000; // AddDllDirectory

        const Int32 OS_ANYSERVER = 29;
        [DllImport("shlwapi.dll", EntryPoint = "#437", SetLastError = true)]
        private static extern bool IsOS(Int32 os);
        public static void InitDynamicDllLoad()
        {
            // With the user-directories flag, later library loads that use the default search
            // order look in folders added through AddDllDirectory.
            var setDefaultDir = SetDefaultDllDirectories(LOAD_LIBRARY_SEARCH_USER_DIRS);

            String DllDirectory = AppDomain.CurrentDomain.SetupInformation.ApplicationBase;
            // The subfolder name depends on whether the process is 64-bit.
            String DllSubDirectory = LineTree.ResolveAssembly(!Environment.Is64BitProcess ? 16730 : 16737);
            var addDllDir = AddDllDirectory(Path.Combine(DllDirectory, DllSubDirectory));
        }

        public static void AddDllSearchFolder(String path)
        {
            var e = AddDllDirectory(path);
        }

        public static Exception InnerestException(this Exception exception)
        {
            var e = exception.InnerException;
            // Recurses down the InnerException chain: A wrapping B wrapping C returns C, and an
            // exception with no inner returns itself.
            return e?.InnerestException() ?? exception;
        }

        #endregion

        /// <summary>
        /// Asks shlwapi's IsOS, imported by ordinal, whether the system is any server edition.
        /// </summary>
        public static Boolean isWindowsServer { get => IsOS(OS_ANYSERVER); }

        /// <summary>
        /// Like ReadStringResource but without turning backslashes into dots, and returns null when
        /// nothing is found.
        /// </summary>
        public static string GetResourceAsString(this Assembly asm, string name)
        {
            using (System.IO.Stream stream = asm.GetManifestResourceStream(name))
                if (stream != null)
                    using (var reader = new System.IO.StreamReader(stream))
                        return reader.ReadToEnd();
                    else
                    {
                        int pos = name.LastIndexOf('.');
                        if (pos >= 0)
                        {
                            string rootName = name.Substring(0, pos);
                            String resourceKey = name.Substring(pos + 1);
                            var rm = new System.Resources.ResourceManager(rootName, asm);
                            if (rm != null) return rm.GetString(resourceKey);
                        }
                    }
            return null;
        }
    }

    public class TextAttribute : Attribute
    {
        string _text;
        public TextAttribute(String text)
        {
            _text = text;
        }

        public string text
        {
            get
            {
                // Computed on every read: empty text is returned as is, text with the resolved
                // prefix goes through CultureUti.JSonToCulture, and anything else through
                // CultureUti.Delocalize.
                if (StringUti.IsNull(_text)) return _text;
                if (_text.StartsWith(LineTree.ResolveAssembly(11533))) return CultureUti.JSonToCulture(_text);
                return CultureUti.Delocalize(_text, true, true, string.Empty);
            }
        }
    }
    static public class StreamUti
    {
        static public void Copy(Stream sr, Stream sw, CancellationToken? cancellationToken, Action OnTick)
        {
            // Copies in 1 MiB chunks and calls OnTick after each chunk written.
            byte[] buffer = new byte[1048576]; // 1MB
            int nBytes;
            // Cancellation is checked after each read; when it is set the loop ends without
            // throwing, the chunk just read is not written, and the flush still runs.
            while ((nBytes = sr.Read(buffer, 0, buffer.Length)) > 0 && (!cancellationToken.HasValue || !cancellationToken.Value.IsCancellationRequested))
            {
                sw.Write(buffer, 0, nBytes);
                if (OnTick != null) OnTick();
            }
            sw.Flush();
        }
        static public void Copy(Stream sr, Stream sw, CancellationToken? cancellationToken = null)
        {
            Copy(sr, sw, cancellationToken, null);
        }

        /// <summary>
        /// For a call with only a destination, the instance Stream.CopyTo is chosen over this
        /// extension; it binds only when a token, or null, is passed.
        /// </summary>
        static public void CopyTo(this Stream sr, Stream sw, CancellationToken? cancellationToken = null)
        {
            Copy(sr, sw, cancellationToken);
        }

        public static String ReadAll(this Stream sr, Encoding encoding = null)
        {
            // With no encoding given, the reader detects it from a byte order mark. Disposing the
            // reader also closes sr.
            using (StreamReader reader = encoding != null ? new StreamReader(sr, encoding) : new StreamReader(sr, true))
                return reader.ReadToEnd();
        }

        public static String ReadAll64(this Stream sr)
        {
            // Buffers the whole stream in memory before encoding, so the string is about four
            // thirds the size of the data.
            using (var ms = new System.IO.MemoryStream())
            {
                Copy(sr, ms, null);
                return Convert.ToBase64String(ms.ToArray());
            }
        }

        #region Write (scrittura bytes)
        public static void Write(this Stream s, byte[] bytes)
        {
            s.Write(bytes, 0, bytes.Length);
        }
        #endregion
    }
    /// <summary>
    /// Holds a stream's content as base64 text. Open() gives an empty stream whose bytes are stored
    /// into data when it is disposed; Open(data) loads existing base64 for reading.
    /// </summary>
    public class StringStream : IDisposable
    {
        private string _data;
        public StringStream()
        {
        }

        public Stream Open()
        {
            return new Stream(this);
        }
        public Stream Open(String data)
        {
            return new Stream(this, data);
        }
        public void Dispose()
        {
            // Resets the stored text to empty.
            _data = string.Empty;
        }

        public string data { get { return _data; } }

        public class Stream : System.IO.MemoryStream, IDisposable
        {
            StringStream _ss;
            bool store;

            internal Stream(StringStream ss)
            {
                _ss = ss;
                this.store = true;
            }
            /// <summary>
            /// Decodes rootUrl as base64 into the stream, throwing on invalid input, records it as
            /// the owner's data and rewinds to position 0 for reading; store is false, so disposing
            /// keeps data unchanged.
            /// </summary>
            internal Stream(StringStream ss, String rootUrl)
            {
                _ss = ss;
                var b = Convert.FromBase64String(rootUrl);
                this.Write(b, 0, b.Length);
                store = false;
                ss._data = rootUrl;
                Position = 0;
            }

            /// <summary>
            /// Declared with new and mapped to IDisposable again, so it runs through using or a
            /// reference typed as this class; Dispose or Close called through a System.IO.Stream
            /// reference skip the write-back.
            /// </summary>
            public new void Dispose()
            {
                base.Close();
                if (store)
                {
                    // MemoryStream.ToArray still works after Close, so the bytes are read here:
                    // written bytes 1, 2, 3 store "AQID".
                    var bytes = this.ToArray();
                    _ss._data = Convert.ToBase64String(bytes);
                }
                base.Dispose();
            }
        }
    }
}
