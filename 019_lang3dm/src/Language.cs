/*
 * Loads XML language dictionaries and turns keys into localized strings. DictionaryReader wraps
 * one XmlDocument and reads entries by an XPath built from Language, Module, NodeIterator and a
 * key, switching to the Italian dictionary when an entry's first attribute is not "0". Its
 * loading, reading and saving methods catch failures and record them in the last-error fields
 * instead of throwing. Language is a static facade over one shared DictionaryReader:
 * SetPathSessionDir sets the base folder, picks the language and then builds the in-memory
 * dizionario from the XML files, which GetFromDictionary reads, while GetString rereads
 * Messages.xml through the reader. The language must be set before InitDizionario runs, since only
 * the matching Dictionary element is copied.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Xml;

namespace lang3dm
{
    /// <summary>
    /// Holds one loaded document plus the path parts used to query it; this state persists between
    /// calls, so Language, Module and NodeIterator set by one caller apply to the next lookup by
    /// any caller.
    /// </summary>
    public class DictionaryReader
    {
        /// <summary>
        /// Base folder, ending in a backslash when set through SetPathSessionDir; it is prefixed to
        /// the relative file name for both loading and saving.
        /// </summary>
        private string _pathSessionDir;

        /// <summary>
        /// File name given to SetDictionary, kept so the save methods write back to the same file.
        /// </summary>
        private string _pathSessionRelative;

        /// <summary>
        /// Message of the most recent failure, with the full ex.ToString() text in the next field;
        /// successful reads reset both to empty, so they describe only the latest call.
        /// </summary>
        private string _lastMessageError;

        private string _lastException;

        /// <summary>
        /// Stays null until SetDictionary runs; a lookup before that throws inside the try and
        /// comes back as "".
        /// </summary>
        private XmlDocument _xmlDoc;

        /// <summary>
        /// Third path step below Module in every key lookup.
        /// </summary>
        private string _NodeIterator;

        private string _Language;

        private string _Module;

        private static DictionaryReader _instance = null;

        public DictionaryReader()
        {
            _xmlDoc = null;
            _NodeIterator = "";
            _Language = "";
            _Module = "";
        }

        public string PathSessionDir
        {
            get
            {
                return _pathSessionDir;
            }
            set
            {
                _pathSessionDir = value;
            }
        }

        public string Module
        {
            get
            {
                return _Module;
            }
            set
            {
                _Module = value;
            }
        }

        public string Language
        {
            get
            {
                return _Language;
            }
            set
            {
                _Language = value;
            }
        }

        public string NodeIterator
        {
            get
            {
                return _NodeIterator;
            }
            set
            {
                _NodeIterator = value;
            }
        }

        public string LastException
        {
            get
            {
                return _lastException;
            }
        }

        public string LastMessageError
        {
            get
            {
                return _lastMessageError;
            }
        }

        /// <summary>
        /// Set local path where dictionaries are stored
        /// </summary>
        /// <param name="path">Local path</param>
        /// <remarks>Set local path where dictionaries are stored</remarks>
        public void SetPathSessionDir(string path)
        {
            // For example "C:\App" becomes "C:\App\", so PathSessionDir + "XML" later gives
            // "C:\App\XML".
            _pathSessionDir = path + @"\";
        }

        /// <summary>
        /// Loads specified dictionary
        /// </summary>
        /// <param name="path">Dictionary file name</param>
        /// <remarks>Loads specified dictionary</remarks>
        public void SetDictionary(string path)
        {
            _pathSessionRelative = path;
            // A fresh document replaces the old one before loading, so a failed load leaves an
            // empty document and later lookups return "" rather than text from the previous file.
            _xmlDoc = new XmlDocument();
            try
            {
                _xmlDoc.Load(_pathSessionDir + Conversions.ToString(_pathSessionRelative));
                _lastException = "";
                _lastMessageError = "";
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception ex2 = ex;
                _lastException = ex2.ToString();
                _lastMessageError = Conversions.ToString(ex2.Message);
                ProjectData.ClearProjectError();
            }
        }

        /// <summary>
        /// The first call creates the instance and later calls return that same object, so all
        /// callers share its selectors and loaded document.
        /// </summary>
        public static DictionaryReader GetInstance()
        {
            if (_instance == null)
            {
                _instance = new DictionaryReader();
            }

            return _instance;
        }

        public string readKeyValue(string key)
        {
            string text = "";
            try
            {
                // With Language "en", Module "Messages", NodeIterator "Messages" and key "Hello"
                // this selects /Root/Dictionary[@Language='en']/Messages/Messages/Hello.
                XmlNode xmlNode = _xmlDoc.SelectSingleNode(string.Concat(new string[]
                {
                    "/Root/Dictionary[@Language='",
                    _Language,
                    "']/",
                    _Module,
                    "/",
                    _NodeIterator,
                    "/",
                    key
                }));
                // The entry's first attribute works as a flag: "0" keeps the current language's
                // text, and any other value reads the same path from the Italian dictionary
                // instead. A missing node or an element without attributes throws, and the catch
                // turns that into "".
                if (xmlNode.Attributes[0].Value.Equals("0"))
                {
                    text = Conversions.ToString(xmlNode.InnerText);
                }
                else
                {
                    xmlNode = _xmlDoc.SelectSingleNode(string.Concat(new string[]
                    {
                        "/Root/Dictionary[@Language='it']/",
                        _Module,
                        "/",
                        _NodeIterator,
                        "/",
                        key
                    }));
                    text = Conversions.ToString(xmlNode.InnerText);
                }
                _lastException = "";
                _lastMessageError = "";
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception ex2 = ex;
                _lastException = ex2.ToString();
                _lastMessageError = Conversions.ToString(ex2.Message);
                // On failure the result is "", which GetString treats as not found.
                text = "";
                ProjectData.ClearProjectError();
            }
            return text;
        }

        /// <summary>
        /// Same lookup as the one-key form with one more path step; GetString calls it with subkey
        /// "Text".
        /// </summary>
        public string readKeyValue(string key, string subkey)
        {
            string text = "";
            try
            {
                XmlNode xmlNode = _xmlDoc.SelectSingleNode(string.Concat(new string[]
                {
                    "/Root/Dictionary[@Language='",
                    _Language,
                    "']/",
                    _Module,
                    "/",
                    _NodeIterator,
                    "/",
                    key,
                    "/",
                    subkey
                }));
                if (xmlNode.Attributes[0].Value.Equals("0"))
                {
                    text = Conversions.ToString(xmlNode.InnerText);
                }
                else
                {
                    xmlNode = _xmlDoc.SelectSingleNode(string.Concat(new string[]
                    {
                        "/Root/Dictionary[@Language='it']/",
                        _Module,
                        "/",
                        _NodeIterator,
                        "/",
                        key,
                        "/",
                        subkey
                    }));
                    text = Conversions.ToString(xmlNode.InnerText);
                }
                _lastException = "";
                _lastMessageError = "";
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception ex2 = ex;
                _lastException = ex2.ToString();
                _lastMessageError = Conversions.ToString(ex2.Message);
                text = "";
                ProjectData.ClearProjectError();
            }
            return text;
        }

        public string readLanguageSettingValue()
        {
            string InnerText = "";
            try
            {
                // XPath is case-sensitive, so this matches only a lowercase root element with a
                // Language child, not the /Root dictionary layout.
                InnerText = _xmlDoc.SelectSingleNode("/root/Language").InnerText;

                _lastException = "";
                _lastMessageError = "";
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception ex2 = ex;
                _lastException = ex2.ToString();
                _lastMessageError = Conversions.ToString(ex2.Message);
                InnerText = "";
                ProjectData.ClearProjectError();
            }
            return InnerText;
        }

        public void saveLanguageSettingValue(string key)
        {
            try
            {
                // The chained assignment writes key into the element's text; the local only ends
                // up holding key.
                string InnerText = _xmlDoc.SelectSingleNode("/root/Language").InnerText = key;

                // Writes the whole document to the file SetDictionary loaded, so SetDictionary
                // must run first; if the node is missing, the exception comes before the save and
                // nothing is written.
                _xmlDoc.Save(_pathSessionDir + _pathSessionRelative);

                _lastException = "";
                _lastMessageError = "";
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception ex2 = ex;
                _lastException = ex2.ToString();
                _lastMessageError = Conversions.ToString(ex2.Message);
                ProjectData.ClearProjectError();
            }
        }

        public string readThemeSettingValue()
        {
            string InnerText = "";
            try
            {
                InnerText = _xmlDoc.SelectSingleNode("/root/CustomTheme").InnerText;

                _lastException = "";
                _lastMessageError = "";
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception ex2 = ex;
                _lastException = ex2.ToString();
                _lastMessageError = Conversions.ToString(ex2.Message);
                InnerText = "";
                ProjectData.ClearProjectError();
            }
            return InnerText;
        }

        public void saveThemeSettingValue(string key)
        {
            try
            {
                string InnerText = _xmlDoc.SelectSingleNode("/root/CustomTheme").InnerText = key;

                _xmlDoc.Save(_pathSessionDir + _pathSessionRelative);

                _lastException = "";
                _lastMessageError = "";
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception ex2 = ex;
                _lastException = ex2.ToString();
                _lastMessageError = Conversions.ToString(ex2.Message);
                ProjectData.ClearProjectError();
            }
        }

        public int GetNumberOfChildren()
        {
            int result = 0;
            try
            {
                // Counts the child nodes of the NodeIterator element, which includes any text or
                // comment nodes; a missing path leaves the result at 0. Unlike the readers,
                // success leaves the last-error fields unchanged.
                result = _xmlDoc.SelectSingleNode(string.Concat(new string[] { "/Root/Dictionary[@Language='", _Language, "']/", _Module, "/", _NodeIterator })).ChildNodes.Count;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception ex2 = ex;
                _lastException = ex2.ToString();
                _lastMessageError = Conversions.ToString(ex2.Message);
                ProjectData.ClearProjectError();
            }
            return result;
        }
    }

    /// <summary>
    /// All members are static and are called through the type name, with one reader shared by every
    /// call.
    /// </summary>
    [StandardModule]
    public sealed class Language
    {
        private static DictionaryReader dict = DictionaryReader.GetInstance();

        private static string BaseModule = "";

        /// <summary>
        /// Remembered so the lazy initialization in GetFromDictionary repeats the same default
        /// language choice.
        /// </summary>
        public static bool EuVersion;

        /// <summary>
        /// Chosen language code; GetLanguage fills it only when null or empty, so a value set by
        /// SetLanguage survives later GetLanguage calls.
        /// </summary>
        public static string ApplyLanguageDict;

        /// <summary>
        /// Full dictionary. The key is the DictNames, the value is the DictElement
        /// </summary>
        public static SortedList<string, SortedList<string, SortedList<string, SortedList<string, string>>>> dizionario;

        /// <summary>
        /// Order matters: GetLanguage sets dict.Language before InitDizionario filters each file on
        /// it.
        /// </summary>
        public static void SetPathSessionDir(string path, bool EUversion)
        {
            dict.SetPathSessionDir(path);
            Language.GetLanguage(EUversion);
            Language.InitDizionario();
        }

        public static void SetLanguage(string Language)
        {
            // Rebuilds only when the code changes, since a rebuild reparses every XML file.
            if (!dict.Language.Equals(Language))
            {
                dict.Language = Language;
                ApplyLanguageDict = Language;
                InitDizionario();
            }
        }

        public static string GetLanguage(bool EUv)
        {
            Language.EuVersion = EUv;
            // With no code chosen yet, GetLanguage(true) gives "en" and GetLanguage(false) gives
            // "it".
            if (ApplyLanguageDict == null || Operators.CompareString(ApplyLanguageDict, "", false) == 0)
            {
                if (Language.EuVersion)
                {
                    ApplyLanguageDict = "en";
                }
                else
                {
                    ApplyLanguageDict = "it";
                }
            }

            // This copy always runs, overwriting whatever dict.Language held before.
            dict.Language = ApplyLanguageDict;

            return dict.Language;
        }

        /// <summary>
        /// Goes through GetLanguage, so it has the same side effects on EuVersion and
        /// dict.Language; codes other than it, en and pt show as "---".
        /// </summary>
        public static string GetLanguageString(bool EUv)
        {
            string result;
            string lang = GetLanguage(EUv);
            if (Operators.CompareString(lang, "it", false) != 0)
            {
                if (Operators.CompareString(lang, "en", false) == 0)
                {
                    result = "English";
                    return result;
                }
                if (Operators.CompareString(lang, "pt", false) == 0)
                {
                    result = "Português";
                    return result;
                }
                result = "---";
            }
            else
            {
                result = "Italiano";
            }

            return result;
        }

        public static string GetFromDictionary(string Name, string NameMessage)
        {
            if (Operators.CompareString(dict.Language, "", false) == 0)
            {
                dict.Language = "it";
            }
            // GetFromDictionary("Messages", "Hello") reads
            // dizionario["Messages"]["Messages"]["Hello"]["Text"].
            return Language.GetFromDictionary(Name, NameMessage, "Text", "Messages");
        }

        /// <summary>
        /// Rebuilds the cache from scratch as file name, then third-level element, then
        /// fourth-level element, then fifth-level element name to text. The module element under
        /// Dictionary is walked but its name is not kept as a key.
        /// </summary>
        public static void InitDizionario()
        {
            Language.dizionario = null;
            Language.dizionario = new SortedList<string, SortedList<string, SortedList<string, SortedList<string, string>>>>();

            // Reads every .xml file in the XML folder under the base directory; a missing folder
            // or a malformed file throws out of this method, because nothing here catches it.
            string[] files = Directory.GetFiles(dict.PathSessionDir + @"XML", "*.xml");
            int lastIndex = checked(files.Count<string>() - 1);
            for (int i = 0; i <= lastIndex; i = checked(i + 1))
            {
                XmlDocument xmldoc = new XmlDocument();
                xmldoc.Load(files[i]);
                string fileNameWithoutExtension = Path.GetFileNameWithoutExtension(files[i]);
                int firstDigit = 0;
                // XML names cannot start with a digit, so "3dView.xml" is stored as "_3dView";
                // GetFromDictionary adds the same prefix to Name, so keys match.
                if (int.TryParse(Conversions.ToString(fileNameWithoutExtension[0]), out firstDigit))
                {
                    fileNameWithoutExtension = "_" + fileNameWithoutExtension;
                }
                // Only the Dictionary element for the current language is read; a file without one
                // adds nothing.
                XmlNode xmlNode = xmldoc.SelectSingleNode(string.Concat(new string[]
                {
                    "/Root/Dictionary[@Language='",
                    dict.Language,
                    "']"
                }));

                if (xmlNode != null && xmlNode.ChildNodes.Count > 0)
                {
                    foreach (XmlNode xmlNode2 in xmlNode.ChildNodes)
                    {
                        if (xmlNode2 != null && xmlNode2.ChildNodes.Count > 0)
                        {
                            SortedList<string, SortedList<string, SortedList<string, string>>> sortedList = new SortedList<string, SortedList<string, SortedList<string, string>>>();
                            foreach (XmlNode xmlNode3 in xmlNode2.ChildNodes)
                            {
                                // Empty elements are skipped, and when a name repeats, the first
                                // occurrence wins because of the ContainsKey check; the same holds
                                // for the fourth level below.
                                if (xmlNode3 != null && xmlNode3.ChildNodes.Count > 0 && !sortedList.ContainsKey(xmlNode3.Name))
                                {
                                    SortedList<string, SortedList<string, string>> sortedList2 = new SortedList<string, SortedList<string, string>>();
                                    foreach (XmlNode xmlNode4 in xmlNode3.ChildNodes)
                                    {
                                        if (xmlNode4 != null && xmlNode4.ChildNodes.Count > 0 && !sortedList2.ContainsKey(xmlNode4.Name))
                                        {
                                            SortedList<string, string> sortedList3 = new SortedList<string, string>();
                                            foreach (object item in xmlNode4.ChildNodes)
                                            {
                                                XmlNode xmlNode5 = (XmlNode)item;
                                                string value;
                                                // Italian is the fallback language itself, so its
                                                // text is taken directly with no flag check.
                                                if (dict.Language.Equals("it"))
                                                {
                                                    value = xmlNode5.InnerText;
                                                }
                                                else
                                                {
                                                    // The flag is read from the current language's
                                                    // entry for the same path. A
                                                    // value of "0" keeps the current language's text.
                                                    XmlNode xmlNode6 = xmldoc.SelectSingleNode(string.Concat(new string[]
                                                    {
                                                        "/Root/Dictionary[@Language='",
                                                        dict.Language,
                                                        "']/",
                                                        xmlNode2.Name,
                                                        "/",
                                                        xmlNode3.Name,
                                                        "/",
                                                        xmlNode4.Name,
                                                        "/",
                                                        xmlNode5.Name
                                                    }));
                                                    if (xmlNode6 != null && xmlNode6.Attributes[0].Value.Equals("0"))
                                                    {
                                                        value = xmlNode5.InnerText;
                                                    }
                                                    else
                                                    {
                                                        xmlNode5 = xmldoc.SelectSingleNode(string.Concat(new string[]
                                                        {
                                                            "/Root/Dictionary[@Language='it']/",
                                                            xmlNode2.Name,
                                                            "/",
                                                            xmlNode3.Name,
                                                            "/",
                                                            xmlNode4.Name,
                                                            "/",
                                                            xmlNode5.Name
                                                        }));
                                                        // When the Italian counterpart is missing, xmlNode5
                                                        // becomes null and the entry is left out below, so a
                                                        // later lookup of it returns the Err1 marker.
                                                        value = ((xmlNode5 != null) ? xmlNode5.InnerText : "");
                                                    }
                                                }
                                                if (xmlNode5 != null)
                                                    sortedList3.Add(xmlNode5.Name, value);
                                            }
                                            sortedList2.Add(xmlNode4.Name, sortedList3);
                                        }
                                    }
                                    sortedList.Add(xmlNode3.Name, sortedList2);
                                }
                            }
                            // Stored under the file-derived key, for example "_3dView" or
                            // "Messages".
                            Language.dizionario.Add(fileNameWithoutExtension, sortedList);
                        }
                    }
                }
            }
        }

        public static string GetFromDictionary(string Name, string NameControl, string ControlProperty, string nodeModulo)
        {
            string result;
            try
            {
                int firstDigit = 0;
                // An empty Name throws at Name[0], which the catch turns into the Err1 marker.
                if (int.TryParse(Conversions.ToString(Name[0]), out firstDigit))
                {
                    Name = "_" + Name;
                }
                if (Language.dizionario == null)
                {
                    // Builds the cache on first use from the application folder, reusing the
                    // remembered EuVersion.
                    Language.SetPathSessionDir(Application.StartupPath, EuVersion);
                }
                // Any missing level raises KeyNotFoundException. The two characters backslash and
                // n in the stored text become a CR LF line break.
                result = Language.dizionario[Name][nodeModulo][NameControl][ControlProperty].Replace("\\n", Constants.vbCrLf);
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                // Name here includes any underscore added above, for example "(Err1)String not
                // found:_3dView, btnOk, Text".
                result = "(Err1)String not found:" + Name + ", " + NameControl + ", " + ControlProperty;
                ProjectData.ClearProjectError();
            }
            return result;
        }

        public static string GetString(string s)
        {
            bool firstTry = true;
            // Drops a leading language tag, so "IT_Saved" and "EN_Saved" both look up "Saved".
            if (s.IndexOf("IT_") == 0 | s.IndexOf("EN_") == 0)
            {
                s = s.Remove(0, 3);
            }

            int firstDigit = 0;
            // Unlike GetFromDictionary, nothing catches here, so an empty s throws at s[0] back to
            // the caller.
            if (int.TryParse(Conversions.ToString(s[0]), out firstDigit))
            {
                s = "_" + s;
            }

            string result;
            while (true)
            {
                // Reloads the file from disk on each attempt instead of using dizionario, and
                // leaves the shared reader's Module and NodeIterator set to "Messages" for anyone
                // who uses it next. If the base folder was never set, the null part concatenates
                // as empty and the path resolves against the current directory.
                Language.dict.SetDictionary(@"XML\\Messages.xml");
                Language.dict.Module = "Messages";
                Language.dict.NodeIterator = "Messages";
                result = Language.dict.readKeyValue(s, "Text");
                if (!Language.StringNotValid(result))
                {
                    result = result.Replace("\\n", Constants.vbCrLf);
                    return result;
                }
                // At most two attempts are made; after the second invalid result the loop exits to
                // the Err2 marker.
                if (!firstTry)
                {
                    break;
                }
                firstTry = false;
            }
            result = "(Err2)String not found.";
            return result;
        }

        /// <summary>
        /// Fills numbered placeholders: "Saved %1 of %2" with (3, 10) gives "Saved 3 of 10".
        /// </summary>
        public static object GetString(string s, params object[] @params)
        {
            string text = Language.GetString(s);
            int count = checked(@params.Count<object>());
            for (int i = 1; i <= count; i = checked(i + 1))
            {
                // Conversion.Str(1) returns " 1" with a leading sign space, and Trim turns it into
                // "1" to build "%1".
                text = text.Replace("%" + Strings.Trim(Conversion.Str(i)), @params[checked(i - 1)].ToString());
            }
            return text;
        }

        /// <summary>
        /// Treats null, an empty string, or exactly "..." as a missing translation.
        /// </summary>
        private static bool StringNotValid(string s)
        {
            bool result;
            if (s == null)
            {
                result = true;
            }
            else if (Strings.Len(s) == 0)
            {
                result = true;
            }
            else if (Operators.CompareString(s, "...", false) == 0)
            {
                result = true;
            }
            else
            {
                result = false;
            }
            return result;
        }
    }
}
