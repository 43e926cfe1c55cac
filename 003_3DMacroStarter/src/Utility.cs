/*
 * Static helpers for a setup launcher that inspect and prepare a Windows machine. They query
 * installed products through the registry uninstall lists and the MSI API, and read MSI properties
 * or executable file versions. They also probe prerequisites, start external programs and send a
 * diagnostic mail. The registry lookups walk the same locations in a fixed order: the Uninstall
 * key, the Wow6432Node Uninstall key, then the LocalSystem Installer UserData products. Many
 * methods catch their own exceptions and return a default value such as null, string.Empty,
 * "0.0.0" or false, and several also pass a numbered message to the static ErrorEvent, which only
 * reaches callers that have subscribed.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Text;
using System.Diagnostics;
using Microsoft.Win32;
using WindowsInstaller;
using System.Net.Mail;
using System.Net;
using System.Reflection;
using System.Runtime.InteropServices;
using System.IO;
using System.Security.Principal;

namespace _3DMacroStarter
{
    /// <summary>
    /// Has no instance state; the static ErrorEvent is its only field, so every subscriber receives
    /// the error messages of all calls made anywhere in the process.
    /// </summary>
    public class Utility
    {
        /// <summary>
        /// Named subset of the integer states that MsiQueryProductState returns; casting any other
        /// integer still succeeds and simply matches no named member.
        /// </summary>
        internal enum ProductStateEnum
        {
            INSTALLSTATE_INVALIDARG = -2,
            INSTALLSTATE_UNKNOWN = -1,
            INSTALLSTATE_ADVERTISED = 1,
            INSTALLSTATE_ABSENT = 2,
            INSTALLSTATE_DEFAULT = 5
        };

        /// <summary>
        /// Result of CompareVersion, seen from the installed side: before when the installed
        /// version is higher than the package, equal when major, minor and build all match, after
        /// when it is lower, which is also the starting value.
        /// </summary>
        internal enum VersionCompareEnum
        {
            before = 0,
            equal = 1,
            after = 2,
            demo = 3
        }
        public delegate void ErrorEventHandler(string message);

        /// <summary>
        /// Takes a product code string and returns an integer install state that
        /// IsInstalledByProductCode casts to ProductStateEnum.
        /// </summary>
        [DllImport("msi.dll")]
        internal static extern int MsiQueryProductState(string szProduct);

        /// <summary>
        /// Handlers run synchronously on the thread that hit the error, inside the helper that
        /// reported it.
        /// </summary>
        public static event ErrorEventHandler ErrorEvent;
        static void SendError(string message)
        {
            // Invoking an event with no subscribers would throw NullReferenceException, so without
            // handlers reporting silently does nothing.
            if (ErrorEvent != null)
            {
                ErrorEvent(message);
            }
        }

        /// <summary>
        /// Wraps the string in a StringBuilder and forwards to the builder overload, so both paths
        /// produce the same message body.
        /// </summary>
        internal static void SendMail(string title, string content, string _currentPackageVersion)
        {
            var builder = new StringBuilder();
            builder.Append(content);
            SendMail(title, builder, _currentPackageVersion);
        }

        /// <summary>
        /// Builds a log-style body from a preamble, system details read from Environment at send
        /// time, and then the caller's content, and starts an asynchronous SMTP send with the title
        /// appended to the subject. It returns before delivery finishes. Exceptions raised while
        /// configuring or starting the send are caught without effect, and the completion handler
        /// is empty, so no delivery result reaches the caller.
        /// </summary>
        internal static void SendMail(string title, StringBuilder content, string _currentPackageVersion)
        {
            try
            {
                SmtpClient client = new SmtpClient();
                client.SendCompleted += new SendCompletedEventHandler(client_SendCompleted);
                client.Port = 25;
                client.Host = "smtp.vendor.example";
                client.EnableSsl = false;
                // 20000 ms is 20 seconds.
                client.Timeout = 20000;
                client.DeliveryMethod = SmtpDeliveryMethod.Network;
                client.UseDefaultCredentials = false;
                client.Credentials = new NetworkCredential("postmaster@vendor.example", "SMTP_PASSWORD_PLACEHOLDER");

                // A fresh builder leaves the caller's StringBuilder untouched; the caller's text
                // goes last, under the INIT marker.
                var builder = new StringBuilder();
                builder.AppendLine("-------------------PREAMBOLO-------------------");
                builder.AppendLine("3DMacroStarter Ver. " + _currentPackageVersion + " Log File.");
                builder.AppendLine("In questo file sono riportate tutte le operazioni più critiche eseguite dall'applicazione");
                builder.AppendLine("------------INFORMAZIONI DI SISTEMA------------");
                builder.AppendLine("Nome Utente:                " + Environment.UserName);
                builder.AppendLine("Machine Name:               " + Environment.MachineName);
                builder.AppendLine("OS Version:                 " + Environment.OSVersion.VersionString);
                builder.AppendLine("Numero di processori:       " + Environment.ProcessorCount.ToString());
                builder.AppendLine("Memoria per file di paging: " + Environment.SystemPageSize.ToString());
                builder.AppendLine("CLR Version:                " + Environment.Version.ToString());
                builder.AppendLine("Working set del processo:   " + Environment.WorkingSet.ToString());
                // UTC time, formatted with the current culture's default date-time pattern.
                builder.AppendLine("Date:                       " + DateTime.UtcNow.ToString());
                builder.AppendLine("-------------------INIT------------------------");
                builder.AppendLine(content.ToString());

                MailMessage m = new MailMessage("postmaster@vendor.example", "postmaster@vendor.example",
                                    "3DMacroStarterLog " + title,
                                    builder.ToString());
                // UTF-8 keeps the accented characters of the Italian preamble intact in the body.
                m.BodyEncoding = UTF8Encoding.UTF8;
                m.DeliveryNotificationOptions = DeliveryNotificationOptions.OnFailure;
                // SendAsync requires a user token; true fills that slot and comes back in
                // AsyncCompletedEventArgs, which the empty handler never reads.
                client.SendAsync(m, true);
            }
            catch (Exception ex)
            {

            }
        }

        /// <summary>
        /// Subscribed in SendMail; any error or cancellation reported in e is ignored.
        /// </summary>
        private static void client_SendCompleted(object sender, AsyncCompletedEventArgs e)
        {

        }

        /// <summary>
        /// Counts the network as available when an HTTP GET of a fixed test page opens a response
        /// stream. The stream is closed unread at once. Any exception, such as a DNS failure, a
        /// timeout or an HTTP error status that WebClient raises as WebException, yields false.
        /// </summary>
        internal static bool IsInternetConnected()
        {
            try
            {
                using (var client = new WebClient())
                using (client.OpenRead("http://www.vendor.example/test.html"))
                {
                    return true;
                }
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// For an .exe the method builds major.minor.build from the file's version resource and
        /// drops the fourth part: file version 2020.2.1.7 gives "2020.2.1". Any other extension,
        /// including none (GetExtension returns ""), is read as an MSI package, and its
        /// ProductVersion property is fetched through Get.
        /// </summary>
        public static string GetVersion(string msi)
        {
            if (Path.GetExtension(msi).ToLower() == ".exe")
            {
                FileVersionInfo fileVersionInfo = FileVersionInfo.GetVersionInfo(msi);
                return fileVersionInfo.FileMajorPart.ToString() + "." + fileVersionInfo.FileMinorPart.ToString() + "." + fileVersionInfo.FileBuildPart.ToString();
            }
            return Get(msi, "ProductVersion");
        }

        public static bool IsDemo(string msi)
        {
            return false;
        }

        /// <summary>
        /// Reads one property from an MSI package's Property table through the Windows Installer
        /// COM automation object. The database is opened in mode 0 (read-only), and the property
        /// name is bound as a query parameter instead of being concatenated into the SQL. On any
        /// failure the error goes to SendError and the preset fallback literal is returned. This
        /// includes a property that is absent: Fetch then returns null and indexing it throws.
        /// </summary>
        internal static string Get(string msi, string name)
        {
            string result = "2020.2.0";
            try
            {
                // Late binding through the ProgID: if the ProgID is not registered the type is
                // null, CreateInstance throws, and control lands in the catch. OpenDatabase is
                // then invoked by reflection with the args array.
                Type instType = Type.GetTypeFromProgID("WindowsInstaller.Installer");
                WindowsInstaller.Installer windowsInstaller = (WindowsInstaller.Installer)Activator.CreateInstance(instType);

                //the zero is the readonly mode, see MSDN for more flags
                object[] args = { msi, 0 };
                WindowsInstaller.Database database = (Database)instType.InvokeMember("OpenDatabase", BindingFlags.InvokeMethod, null, windowsInstaller, args);

                string query = "SELECT `Value` FROM `Property` WHERE `Property`=?";
                // Record fields are 1-based, so the single parameter occupies index 1 and matches
                // the one ? in the query.
                WindowsInstaller.Record parameters = windowsInstaller.CreateRecord(1);
                parameters[1] = name;

                //executes the query, the property name is passed as record parameter
                WindowsInstaller.View view = database.OpenView(query);
                WindowsInstaller.Record record = null;
                view.Execute(parameters);

                // Only the first row is read; Property is the key column of the MSI Property
                // table, so a name matches at most one row.
                record = view.Fetch();
                result = record[1].ToString();
            }
            catch (Exception ex)
            {

                SendError("Error 300 GetVersion(): " + ex.Message);
            }
            return result;
        }

        /// <summary>
        /// Exact, case-sensitive match on DisplayName, delegated to GetRegistryKeyInstalledByName;
        /// a lookup error also yields false, because that method then returns null.
        /// </summary>
        internal static bool IsInstalledByName(string c_name)
        {
            return GetRegistryKeyInstalledByName(c_name) != null;
        }

        /// <summary>
        /// Returns the first subkey whose DisplayName equals c_name exactly (ordinal,
        /// case-sensitive), or null if none matches or an exception occurs. The exception is
        /// reported via SendError. The base key is opened in the 64-bit view on a 64-bit OS, so a
        /// 32-bit process reads the native Uninstall key instead of being redirected to
        /// Wow6432Node. The matching subkey is returned still open and the caller owns it.
        /// </summary>
        internal static RegistryKey GetRegistryKeyInstalledByName(string c_name)
        {
            try
            {
                string displayName;
                var view = Environment.Is64BitOperatingSystem ? RegistryView.Registry64 : RegistryView.Registry32;
                using (RegistryKey localKey = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, view))
                {
                    string registry_key = @"SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall";
                    using (RegistryKey key = localKey.OpenSubKey(registry_key))
                    {
                        if (key != null)
                        {
                            foreach (RegistryKey subkey in key.GetSubKeyNames().Select(keyName => key.OpenSubKey(keyName)))
                            {
                                displayName = subkey.GetValue("DisplayName") as string;
                                if (displayName != null && displayName.Equals(c_name)) return subkey;
                            }
                        }
                    }

                    // Explicit Wow6432Node path, for 32-bit products registered on a 64-bit OS; on
                    // a 32-bit OS the key is usually absent and the null check skips it.
                    registry_key = @"SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Uninstall";
                    using (RegistryKey key = localKey.OpenSubKey(registry_key))
                    {
                        if (key != null)
                        {
                            foreach (RegistryKey subkey in key.GetSubKeyNames().Select(keyName => key.OpenSubKey(keyName)))
                            {
                                displayName = subkey.GetValue("DisplayName") as string;
                                if (displayName != null && displayName.Equals(c_name)) return subkey;
                            }
                        }
                    }

                    // S-1-5-18 is the LocalSystem SID, the hive for per-machine MSI installs; here
                    // the name is stored under each product's InstallProperties child.
                    registry_key = @"SOFTWARE\Microsoft\Windows\CurrentVersion\Installer\UserData\S-1-5-18\Products";
                    using (RegistryKey key = localKey.OpenSubKey(registry_key))
                    {
                        if (key != null)
                        {
                            foreach (RegistryKey subkey in key.GetSubKeyNames().Select(keyName => key.OpenSubKey(keyName)))
                            {
                                RegistryKey installPropertiesKey = subkey.OpenSubKey("InstallProperties");
                                if (installPropertiesKey != null)
                                {
                                    displayName = installPropertiesKey.GetValue("DisplayName") as string;
                                    // The product key (subkey) is returned, not its
                                    // InstallProperties child, so callers of this location see the
                                    // product-level key.
                                    if (displayName != null && displayName.Equals(c_name)) return subkey;
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {

                SendError("Error 100 in GetRegistryKeyInstalledByName(): " + ex.Message);
            }
            return null;
        }

        /// <summary>
        /// Exact name of "3DMacro " plus the version: version 2020.2.0 matches only "3DMacro
        /// 2020.2.0".
        /// </summary>
        internal static bool Is3DMacroInstalled(string _currentPackageVersion)
        {
            return IsInstalledByName("3DMacro " + _currentPackageVersion);
        }

        /// <summary>
        /// The decision rests on the file version of the system msi.dll: true for major above 4, or
        /// major 4 with minor 5 or more. For example 4.5.6001 gives true, 4.0.x false and 5.0.x
        /// true. Only FileNotFoundException is caught; any other error while reading the version
        /// propagates to the caller.
        /// </summary>
        internal static bool IsWindowsInstaller45Installed()
        {
            FileVersionInfo fileVersionInfo;
            // precaution in the (incredibly) unlikely case that the system folder is removed from the PATH environment variable
            string sysFolder = Environment.SystemDirectory; // C:\Windows\System32

            // if this process is 32 bit and the OS is 64 bit, will automatically be redirected to SysWOW64
            // to avoid this, we need to pass the sysnative virtual directory explicitly - in 32 bit process on 64 bit OS it works
            if (OSVersionInfo.Is32BitProcessOn64BitProcessor())
            {
                sysFolder = Path.Combine(Environment.ExpandEnvironmentVariables("%windir%"), "sysnative");
            }

            string pathToMsiDll = Path.Combine(sysFolder, "msi.dll");

            try
            {
                fileVersionInfo = FileVersionInfo.GetVersionInfo(pathToMsiDll);
            }
            catch (FileNotFoundException)
            {
                return false; // msi.dll not found = 0.0.0.0 = not installed
            }

            if (fileVersionInfo.FileMajorPart > 4)
            {
                return true;
            }
            else
            {
                return fileVersionInfo.FileMajorPart == 4 && !(fileVersionInfo.FileMinorPart < 5);
            }
        }

        /// <summary>
        /// Reads the flag that WriteIntoRegistryInstalledDirectX9 stores under the application's
        /// own HKLM key, returning true only when the value is the string "1". A missing key or
        /// value gives false, and so does a value of another registry type, such as a DWORD 1,
        /// because the as-cast turns it into null. Exceptions go to SendError and also give false.
        /// </summary>
        internal static bool CheckDirectXInstalled()
        {
            try
            {
                var registry_key = @"SOFTWARE\3DMacroSoftware\3DMacroManager";
                var view = Environment.Is64BitOperatingSystem ? RegistryView.Registry64 : RegistryView.Registry32;
                using (RegistryKey localKey = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, view))
                using (RegistryKey key = localKey.OpenSubKey(registry_key))
                {
                    if (key != null)
                    {
                        string result = key.GetValue("DirectX9_Installed") as string;
                        key.Close();
                        return result == "1";
                    }
                    else
                    {
                        return false;
                    }
                }
            }
            catch (Exception ex)
            {

                SendError("Error 100 in GetInstalledDirectX9FromRegistry(): " + ex.Message);
            }
            return false;
        }

        /// <summary>
        /// Stores "1" as the DirectX flag, but only when no value exists yet, so an existing value
        /// of any content is kept. Every level of the key chain must already exist and be writable.
        /// A missing level makes OpenSubKey return null and the next call throws, and writing under
        /// HKLM without rights throws as well. Both cases are caught and leave the registry
        /// unchanged.
        /// </summary>
        internal static void WriteIntoRegistryInstalledDirectX9()
        {
            try
            {
                var view = Environment.Is64BitOperatingSystem ? RegistryView.Registry64 : RegistryView.Registry32;
                using (RegistryKey localKey = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, view))
                using (RegistryKey key1 = localKey.OpenSubKey(@"SOFTWARE", true))
                using (RegistryKey key2 = key1.OpenSubKey(@"3DMacroSoftware", true))
                using (RegistryKey key3 = key2.OpenSubKey(@"3DMacroManager", true))
                {
                    if (key3.GetValue("DirectX9_Installed") == null)
                    {
                        key3.SetValue("DirectX9_Installed", "1");
                    }
                    key3.Close();
                    key2.Close();
                    key1.Close();
                }
            }
            catch (Exception ex)
            {

            }
        }

        /// <summary>
        /// Looks for the Office 14.0 Access Connectivity Engine InstallRoot key, first under
        /// Wow6432Node, then on the native path. Registry.LocalMachine follows the process's own
        /// registry view, so in a 32-bit process on 64-bit Windows the second path is redirected
        /// into the 32-bit hive. Exceptions are not caught here.
        /// </summary>
        internal static bool IsMADE2010Installed()
        {
            var registry_key = @"SOFTWARE\Wow6432Node\Microsoft\Office\14.0\Access Connectivity Engine\InstallRoot";
            RegistryKey key = Registry.LocalMachine.OpenSubKey(registry_key);
            if (key != null)
                return true;

            registry_key = @"SOFTWARE\Microsoft\Office\14.0\Access Connectivity Engine\InstallRoot";
            key = Registry.LocalMachine.OpenSubKey(registry_key);
            if (key != null)
                return true;

            return false;
        }

        /// <summary>
        /// Only the two states tested below give true. ADVERTISED, UNKNOWN, INVALIDARG and any
        /// unlisted value give false, as does an exception from the native call, for example when
        /// msi.dll cannot be loaded, which is swallowed.
        /// </summary>
        internal static bool IsInstalledByProductCode(string ProdCode)
        {
            bool result = false;
            try
            {
                ProductStateEnum state;
                state = (ProductStateEnum)MsiQueryProductState(ProdCode);
                if (state == ProductStateEnum.INSTALLSTATE_ABSENT || state == ProductStateEnum.INSTALLSTATE_DEFAULT)
                {
                    result = true;
                }
            }
            catch
            {
            }
            return result;
        }

        /// <summary>
        /// Collects DisplayVersion from every entry whose DisplayName contains c_name
        /// (case-sensitive substring) in the three usual locations, then returns the highest-ranked
        /// version, or "0.0.0" if none matched. Registry.LocalMachine uses the process's own view,
        /// so a 32-bit process on 64-bit Windows reads the redirected hive at the first path.
        /// Duplicate versions are all kept. After an exception the versions gathered so far are
        /// still ranked.
        /// </summary>
        internal static string GetInstalledVersion(string c_name)
        {
            List<string> versionsString = new List<string>();
            // The phase reached, included in the error text: 100 means the first Uninstall key
            // failed to open, 101 means reading it failed, and so on through 301; 400 means all
            // three locations finished.
            int checkpoint = 0;
            try
            {
                checkpoint = 100;
                string registry_key = @"SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall";
                RegistryKey key = Registry.LocalMachine.OpenSubKey(registry_key);
                checkpoint = 101;
                if (key != null)
                {
                    // ToList opens every subkey of this location before the first DisplayName is
                    // read.
                    foreach (RegistryKey subkey in key.GetSubKeyNames().Select(keyName => key.OpenSubKey(keyName)).ToList())
                    {
                        string displayName = subkey.GetValue("DisplayName") as string;
                        if ((displayName) != null && displayName.Contains(c_name))
                        {
                            // A missing or non-string DisplayVersion is stored as null; the
                            // ranking below reads it as an empty string, which ranks 0.
                            versionsString.Add(subkey.GetValue("DisplayVersion") as string);
                        }
                    }
                    key.Close();
                }

                checkpoint = 200;
                registry_key = @"SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Uninstall";
                key = Registry.LocalMachine.OpenSubKey(registry_key);
                checkpoint = 201;
                if (key != null)
                {
                    foreach (RegistryKey subkey in key.GetSubKeyNames().Select(keyName => key.OpenSubKey(keyName)).ToList())
                    {
                        string displayName = subkey.GetValue("DisplayName") as string;
                        if ((displayName) != null && displayName.Contains(c_name))
                        {
                            versionsString.Add(subkey.GetValue("DisplayVersion") as string);
                        }
                    }
                    key.Close();
                }

                checkpoint = 300;
                registry_key = @"SOFTWARE\Microsoft\Windows\CurrentVersion\Installer\UserData\S-1-5-18\Products";
                key = Registry.LocalMachine.OpenSubKey(registry_key);
                checkpoint = 301;
                if (key != null)
                {
                    foreach (RegistryKey subkey in key.GetSubKeyNames().Select(keyName => key.OpenSubKey(keyName)).ToList())
                    {
                        RegistryKey installPropertiesKey = subkey.OpenSubKey("InstallProperties");
                        if (installPropertiesKey != null)
                        {
                            string displayName = installPropertiesKey.GetValue("DisplayName") as string;
                            if ((displayName) != null && displayName.Contains(c_name))
                            {
                                versionsString.Add(installPropertiesKey.GetValue("DisplayVersion") as string);
                            }
                        }
                    }
                }
                checkpoint = 400;
            }
            catch (Exception ex)
            {
                SendError("Error 200 GetInstalledVersion(): fase = " + checkpoint.ToString() + ", Exception = " + ex.Message);
            }

            if (versionsString.Count() > 0)
            {
                int current_version = 0;
                int current_index = -1;
                // Rank = major*10000 + minor*100 + build; the fourth part and beyond are multiplied
                // by 0 and ignored. For example, "2020.2.1" ranks as 20200201, above "2020.2.0";
                // on a tie the first one found is kept.
                for (int i = 0; i < versionsString.Count(); i++)
                {
                    //seleziono quello più alto
                    string[] values = (versionsString[i] ?? string.Empty).Split('.');
                    int version = 0;
                    for (int j = 0; j < values.Count(); j++)
                    {
                        int current_value;
                        // A failed parse leaves current_value at 0, so a non-numeric part such as
                        // "2b" adds nothing to the rank.
                        int.TryParse(values[j], out current_value);

                        int base_scheme = 0;
                        if (j == 0)
                        {
                            base_scheme = 10000;
                        }
                        else if (j == 1)
                        {
                            base_scheme = 100;
                        }
                        else if (j == 2)
                        {
                            base_scheme = 1;
                        }
                        // Minor and build are not bounded, so a minor of 100 or more spills into
                        // the major weight: "1.100.0" ranks 20000, the same as "2.0.0".
                        version += (current_value * base_scheme);
                    }
                    if (current_version < version)
                    {
                        current_index = i;
                        current_version = version;
                    }
                }
                return versionsString[current_index];
            }
            else
            {
                return "0.0.0";
            }
        }

        /// <summary>
        /// Substring search on "3DMacro " including the trailing space, so any product name that
        /// contains it takes part, whatever version follows.
        /// </summary>
        internal static string ReadInstalledVersion()
        {
            return GetInstalledVersion("3DMacro ");
        }

        /// <summary>
        /// Compares the package version with the highest installed version, part by part as
        /// integers, stopping at the first difference: first major, then minor, then build. With
        /// installed 2020.2.0 and package 2020.3.0 the majors tie and 2 &lt; 3, so the result is
        /// after; an empty install reads as "0.0.0" and also gives after. Both strings need at
        /// least three numeric parts. Convert.ToInt32 throws on text and a short array throws
        /// IndexOutOfRangeException; neither is caught here, and any fourth part is ignored.
        /// </summary>
        internal static VersionCompareEnum CompareVersion(string NewPackageVersion)
        {
            VersionCompareEnum output = VersionCompareEnum.after;
            string old = Utility.ReadInstalledVersion().ToString();
            string[] v_old = old.Split('.');
            string[] v_new = NewPackageVersion.Split('.');
            // Majors are parsed before the demo check, so a malformed major throws even when the
            // demo branch would apply.
            int n_new = Convert.ToInt32(v_new[0]);
            int n_old = Convert.ToInt32(v_old[0]);
            if (Utility.IsDemo(AppDomain.CurrentDomain.BaseDirectory + "bin\\3DMacroInstaller.msi"))
            {
                return VersionCompareEnum.demo;
            }

            if (n_old > n_new)
            {
                output = VersionCompareEnum.before;
            }
            else if (n_old == n_new)
            {
                n_new = Convert.ToInt32(v_new[1]);
                n_old = Convert.ToInt32(v_old[1]);
                if (n_old > n_new)
                {
                    output = VersionCompareEnum.before;
                }
                else if (n_old == n_new)
                {
                    n_new = Convert.ToInt32(v_new[2]);
                    n_old = Convert.ToInt32(v_old[2]);
                    if (n_old > n_new)
                    {
                        output = VersionCompareEnum.before;
                    }
                    else if (n_old == n_new)
                    {
                        output = VersionCompareEnum.equal;
                    }
                }
            }
            return output;
        }

        /// <summary>
        /// Searches only the two Uninstall keys, the native view first and then Wow6432Node, for an
        /// exact DisplayName match. It returns that entry's InstallLocation, which is null if the
        /// value is missing or not a string. When nothing matches, or when an exception is reported
        /// via SendError, it returns string.Empty.
        /// </summary>
        internal static string GetInstallLocation(string c_name)
        {
            try
            {
                string displayName;

                string registry_key = @"SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall";
                RegistryKey key = Registry.LocalMachine.OpenSubKey(registry_key);
                if (key != null)
                {
                    foreach (RegistryKey subkey in key.GetSubKeyNames().Select(keyName => key.OpenSubKey(keyName)))
                    {
                        displayName = subkey.GetValue("DisplayName") as string;
                        if (displayName != null && displayName.Equals(c_name)) return subkey.GetValue("InstallLocation") as string;
                    }
                    key.Close();
                }

                registry_key = @"SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Uninstall";
                key = Registry.LocalMachine.OpenSubKey(registry_key);
                if (key != null)
                {
                    foreach (RegistryKey subkey in key.GetSubKeyNames().Select(keyName => key.OpenSubKey(keyName)))
                    {
                        displayName = subkey.GetValue("DisplayName") as string;
                        if (displayName != null && displayName.Equals(c_name)) return subkey.GetValue("InstallLocation") as string;
                    }
                    key.Close();
                }
            }
            catch (Exception ex)
            {

                SendError("Error 500 GetInstallLocation(): " + ex.Message);
            }
            return string.Empty;
        }

        /// <summary>
        /// A 64-bit process (pointer size 8) or a 32-bit process under WOW64
        /// (PROCESSOR_ARCHITEW6432 set) reads ProgramFiles(x86). On a 32-bit OS, ProgramFiles
        /// already is the 32-bit folder.
        /// </summary>
        internal static string ProgramFilesx86()
        {
            if (8 == IntPtr.Size || (!String.IsNullOrEmpty(Environment.GetEnvironmentVariable("PROCESSOR_ARCHITEW6432"))))
            {
                return Environment.GetEnvironmentVariable("ProgramFiles(x86)");
            }

            return Environment.GetEnvironmentVariable("ProgramFiles");
        }

        /// <summary>
        /// The result is the 32-bit Program Files folder, then the vendor folder, then "3DMacro "
        /// followed by the version, with no trailing separator.
        /// </summary>
        internal static string GetTargetDir(string _currentPackageVersion)
        {
            return Utility.ProgramFilesx86() + "\\Example Vendor\\3DMacro " + _currentPackageVersion;
        }

        /// <summary>
        /// A non-elevated process of an administrator under UAC gets false, because its filtered
        /// token does not carry the Administrators group.
        /// </summary>
        internal static bool HasAdministratorPrivileges()
        {
            var wp = new WindowsPrincipal(WindowsIdentity.GetCurrent());
            return wp.IsInRole(WindowsBuiltInRole.Administrator);
        }

        /// <summary>
        /// Returns error text, which is empty on success. If the combined path does not exist
        /// nothing is started and "" is returned. With WaitForExit false the exit code is never
        /// read, so only an exception can produce text. An exception message and a nonzero exit
        /// code append to the same string. Disposing the Process object does not stop the started
        /// program.
        /// </summary>
        internal static string StartProgram(string fileName, string WorkingDirectory, bool WaitForExit = true, string args = "")
        {
            string error = "";
            int exitCode = 0;
            try
            {
                if (File.Exists(Path.Combine(WorkingDirectory, fileName)))
                {
                    using (var process = new Process())
                    {
                        process.StartInfo.FileName = fileName;
                        process.StartInfo.WorkingDirectory = WorkingDirectory;
                        process.StartInfo.Arguments = args;
                        process.Start();
                        if (WaitForExit)
                        {
                            process.WaitForExit();
                            exitCode = process.ExitCode;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                error += ex.ToString() + " Error 200 in StartProgram: " + fileName + ", WorkingDirectory = " + WorkingDirectory
                    + ", Arguments = " + args
                    + ", exitCode = " + exitCode.ToString();
            }

            if (exitCode != 0)
            {
                error += "Error 100 in StartProgram: " + fileName + ", WorkingDirectory = " + WorkingDirectory
                    + ", Arguments = " + args
                    + ", exitCode = " + exitCode.ToString();

            }
            return error;
        }

        /// <summary>
        /// Like GetInstalledVersion, but it also returns the matching DisplayName: result[0] holds
        /// the highest version and result[1] its name, with defaults "0.0.0" and "NoName". Entries
        /// are keyed by DisplayVersion in a SortedList. From the Wow6432Node and UserData
        /// locations, a version already present is skipped, so the entry found earliest keeps its
        /// name.
        /// </summary>
        internal static string[] ReadInstalledVersionAndName(string c_name)
        {
            string[] result = new string[2];
            result[0] = "0.0.0";
            result[1] = "NoName";

            SortedList<string, string> versionsString = new SortedList<string, string>();
            int checkpoint = 0;
            try
            {
                checkpoint = 100;
                string registry_key = @"SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall";
                RegistryKey key = Registry.LocalMachine.OpenSubKey(registry_key);
                checkpoint = 101;
                if (key != null)
                {
                    foreach (RegistryKey subkey in key.GetSubKeyNames().Select(keyName => key.OpenSubKey(keyName)).ToList())
                    {
                        string displayName = subkey.GetValue("DisplayName") as string;
                        if ((displayName) != null && displayName.Contains(c_name))
                        {
                            versionsString.Add(subkey.GetValue("DisplayVersion") as string, displayName);
                        }
                    }
                    key.Close();
                }

                checkpoint = 200;
                registry_key = @"SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Uninstall";
                key = Registry.LocalMachine.OpenSubKey(registry_key);
                checkpoint = 201;
                if (key != null)
                {
                    foreach (RegistryKey subkey in key.GetSubKeyNames().Select(keyName => key.OpenSubKey(keyName)).ToList())
                    {
                        string displayName = subkey.GetValue("DisplayName") as string;
                        if ((displayName) != null && displayName.Contains(c_name))
                        {
                            if (!versionsString.ContainsKey(subkey.GetValue("DisplayVersion") as string))
                            {
                                versionsString.Add(subkey.GetValue("DisplayVersion") as string, displayName);
                            }
                        }
                    }
                    key.Close();
                }

                checkpoint = 300;
                registry_key = @"SOFTWARE\Microsoft\Windows\CurrentVersion\Installer\UserData\S-1-5-18\Products";
                key = Registry.LocalMachine.OpenSubKey(registry_key);
                checkpoint = 301;
                if (key != null)
                {
                    foreach (RegistryKey subkey in key.GetSubKeyNames().Select(keyName => key.OpenSubKey(keyName)).ToList())
                    {
                        RegistryKey installPropertiesKey = subkey.OpenSubKey("InstallProperties");
                        if (installPropertiesKey != null)
                        {
                            string displayName = installPropertiesKey.GetValue("DisplayName") as string;
                            if ((displayName) != null && displayName.Contains(c_name))
                            {

                                if (!versionsString.ContainsKey(installPropertiesKey.GetValue("DisplayVersion") as string))
                                {
                                    versionsString.Add(installPropertiesKey.GetValue("DisplayVersion") as string, displayName);
                                }
                            }
                        }
                    }
                }
                checkpoint = 400;
            }
            catch (Exception ex)
            {
                SendError("Error 200 GetInstalledVersion(): fase = " + checkpoint.ToString() + ", Exception = " + ex.Message);
            }

            if (versionsString.Count() > 0)
            {
                int current_version = 0;
                int current_index = -1;
                // i walks the SortedList in key order, which is string order, not numeric order.
                for (int i = 0; i < versionsString.Count(); i++)
                {
                    //seleziono quello più alto
                    string[] values = versionsString.Keys[i].Split('.');
                    int version = 0;
                    for (int j = 0; j < values.Count(); j++)
                    {
                        int current_value;
                        int.TryParse(values[j], out current_value);

                        int base_scheme = 0;
                        // Only major and minor are weighted here; the build part and any later
                        // part get 0. So 2020.2.0 and 2020.2.5 both rank 20200200, and because the
                        // rank must be strictly greater to replace, the key earlier in string
                        // order, 2020.2.0, is returned.
                        if (j == 0)
                        {
                            base_scheme = 10000;
                        }
                        else if (j == 1)
                        {
                            base_scheme = 100;
                        }
                        version += (current_value * base_scheme);
                    }
                    if (current_version < version)
                    {
                        current_index = i;
                        current_version = version;
                    }
                }
                result[0] = versionsString.Keys[current_index];
                result[1] = versionsString.Values[current_index];
                return result;
            }
            else
            {
                return result;
            }
        }
    }
}
