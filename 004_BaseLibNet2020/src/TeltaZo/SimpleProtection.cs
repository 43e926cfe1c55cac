/*
 * Builds a per-machine identifier from the first qualifying network adapter's MAC and boot-disk or
 * volume data, and checks an unlock key and an encoded module list against it. Whoever issues
 * licences calls UnlockCode and ModulesToCode with the value of key. The client stores the results
 * in unlockKey and moduleKey, and isOk and HasModule rebuild them with _Hash to compare. The name
 * setter must run before any of these, because _key takes part in every code on both sides. The
 * machine identifier is cached in one static field that _Hash, MachineIdv2 and MachineIdv3 share,
 * and Load and Save persist the keys through an XML file.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Management;
using System.Net.NetworkInformation;
using System.Runtime.InteropServices;
using System.Text;

namespace TeltaZo
{
    /// <summary>
    /// Custom protection for licensing and modules
    /// </summary>
    [Serialize("License")]
    public class SimpleProtection
    {
        /// <summary>
        /// Secret mixed into every code. It starts from the clock and only becomes repeatable once
        /// name is set.
        /// </summary>
        private int _key;
        /// <summary>
        /// Cached machine identifier shared by every instance and by _Hash, MachineIdv2 and
        /// MachineIdv3. Whichever of these runs first fills it, and the others then return that
        /// value whatever flags they are given.
        /// </summary>
        private static int _machineId;

        /// <summary>
        /// Unlock Key for license and modules
        /// </summary>
        [Serialize("UnlockKey")]
        public string unlockKey;
        /// <summary>
        /// Allowed modules to unlock
        /// </summary>
        [Serialize("ModulesKey")]
        string _modulesKey;
        /// <summary>
        /// Lazily filled from _modulesKey by _modules_ and kept afterwards, so setting moduleKey
        /// later does not clear it.
        /// </summary>
        HashSet<string> _modules;

        /// <summary>
        /// Use network means to build the key
        /// </summary>
        public bool useNetwork;
        /// <summary>
        /// Use boot drive to build the key
        /// </summary>
        public bool useBootHdd;

        /// <summary>
        /// Native volume query used only by GetVolumeSerial to read a drive's serial number.
        /// </summary>
        [DllImport("kernel32.dll")]
        private static extern long GetVolumeInformation(
            string PathName,
            StringBuilder VolumeNameBuffer,
            uint VolumeNameSize,
            ref uint VolumeSerialNumber,
            ref uint MaximumComponentLength,
            ref uint FileSystemFlags,
            StringBuilder FileSystemNameBuffer,
            uint FileSystemNameSize);

        /// <summary>
        /// Without a later name assignment, _key comes from the clock, so codes made by this
        /// instance differ from those of any other.
        /// </summary>
        public SimpleProtection()
        {
            _key = (int)DateTime.Now.Ticks;
            useNetwork = true;
        }
        /// <summary>
        /// To pass the name of the software to protect
        /// </summary>
        public string name
        {
            set
            {
                // Lower-casing makes the key independent of the name's case. A null value throws
                // here.
                _key = value.ToLower().I();
            }
        }

        /// <summary>
        /// Returns the set containing all the modules allowed.
        /// </summary>
        private HashSet<string> _modules_
        {
            // Reverses ModulesToCode: the dash-separated hex pairs become bytes, then a UTF-8
            // string, then decode with the same key string, then split on '|'. An empty moduleKey
            // leaves the set empty.
            get
            {
                if (_modules == null)
                {
                    _modules = new HashSet<string>();

                    if (!string.IsNullOrEmpty(_modulesKey))
                    {
                        var machineId = _Hash(useNetwork, useBootHdd);

                        // Must match codeInit in ModulesToCode, which uses the same _key, machine
                        // id and constant, or decoding gives a different text.
                        string ks = (_key ^ machineId ^ 776609567).ToString();
                        var keys = _modulesKey.Split('-');

                        var arr = new byte[keys.Length];
                        for (int i = 0; i < keys.Length; i++)
                        {
                            // Throws on any part that is not a hex byte, and the exception
                            // propagates out of HasModule.
                            arr[i] = Convert.ToByte(keys[i], 16);
                        }

                        var modKey = Encoding.UTF8.GetString(arr).decode(ks).Split('|');
                        foreach (var key in modKey)
                            _modules.Add(key);
                    }

                }
                return _modules;
            }
        }

        /// <summary>
        /// True if licensed
        /// </summary>
        public bool isOk
        {
            get
            {
                // A missing key is simply unlicensed, not an error.
                if (string.IsNullOrEmpty(unlockKey)) return false;

                // Integer division accepts lengths 23 to 25 only. Any other length is rejected
                // before parsing.
                if ((unlockKey.Length + 1) / 3 != 8)
                    return false;

                var arr = new byte[4];
                for (int i = 0; i < 4; i++)
                {
                    // Reads the first four hex pairs at offsets 0, 3, 6 and 9, skipping the
                    // dashes. For "0A-0B-0C-0D-…" that gives the bytes 0A, 0B, 0C and 0D.
                    var xc = unlockKey.Substring(i * 3, 2);
                    arr[i] = Convert.ToByte(xc, 16);
                }
                var code = BitConverter.ToInt32(arr, 0);

                // Rebuilds the whole key the way UnlockCode does, with the random code taken from
                // the key's first half. It matches only if the second half equals this machine's
                // id XOR _key XOR that code.
                return BitConverter.ToString(BitConverter.GetBytes(code)) + DaltaraLib.I("1320") +
                        BitConverter.ToString(BitConverter.GetBytes(_Hash(useNetwork, useBootHdd) ^ _key ^ code)) == unlockKey;

            }
        }
        /// <summary>
        /// Key code for license generation
        /// </summary>
        public string key
        {
            get
            {
                // The eight-digit dashed hex form of the machine id that the issuer passes to
                // UnlockCode and ModulesToCode.
                return BitConverter.ToString(BitConverter.GetBytes(_Hash(useNetwork, useBootHdd)));
            }
        }
        /// <summary>
        ///	Key code for modules generation
        /// </summary>
        public string moduleKey
        {
            get { return _modulesKey; }
            set { _modulesKey = value; }
        }

        /// <summary>
        /// Generates the unlock key passing the machine code
        /// </summary>
        /// <param name="machineId">Machine Key</param>
        /// <returns>Unlock code</returns>
        public string UnlockCode(int machineId)
        {
            // The random value only varies the first half. Any value in 1 to int.MaxValue - 1
            // verifies, because isOk reads it back from the key itself.
            var target = new Random((int)DateTime.Now.Ticks).Next(1, int.MaxValue);

            int codeInit = target;
            // The second half binds the key to machineId and _key, so a key made with another name
            // or machine fails isOk.
            return BitConverter.ToString(BitConverter.GetBytes(codeInit)) + DaltaraLib.I("1320") +
                   BitConverter.ToString(BitConverter.GetBytes(machineId ^ _key ^ codeInit));

        }

        /// <summary>
        /// Returns true if the module is included in the key
        /// </summary>
        /// <param name="module">Name of the module</param>
        /// <returns>True if allowed</returns>
        public bool HasModule(string module)
        {
            // Modules are only reported once the licence itself is valid. This also means the
            // module list is never decoded without a valid unlock key.
            if (isOk)
                return _modules_.Contains(module);

            return false;
        }

        internal static int _Hash(bool useNetwork, bool useBootHdd)
        {
            // Zero means not computed yet, which is why a zero result is replaced below.
            if (_machineId == 0)
            {
                // The two 766961930 terms cancel, leaving a fixed seed that the MAC and drive
                // values are XORed into.
                _machineId = (1353578079 ^ 766961930 ^ -2026077317 ^ 1817795785 ^ 766961930);

                if (useNetwork)
                    _machineId ^= _macAddress().I();
                // Throws ArgumentException if no drive data at all can be found, and the exception
                // propagates to isOk, key and HasModule.
                string bootId = _bootDriveId(useBootHdd);
                _machineId ^= bootId.I();

                // Keeps the cache from reading as empty and avoids a zero id.
                if (_machineId == 0)
                    _machineId = -2026077317;
            }

            return _machineId;
        }

        /// <summary>
        /// Uses a different seed than _Hash and always mixes in the MAC address, ignoring
        /// useNetwork. Because the cache is shared, the seed only matters if this method runs
        /// first.
        /// </summary>
        public static int MachineIdv2(bool useNetwork = true, bool useBootHdd= false)
        {
            if (_machineId == 0)
            {
                _machineId = (1353578079 ^ 766961930 ^ 776609567 ^ 766961930);
                _machineId ^= _macAddress().I();
                _machineId ^= _bootDriveId(useBootHdd).I();
                if (_machineId == 0)
                    _machineId = 776609567;
            }

            // Returns the cached id passed through Hash, not the raw cached value that _Hash
            // returns.
            return _machineId.Hash();
        }

        /// <summary>
        /// Same as MachineIdv2 except that the MAC address is optional and volume data is never
        /// used for the drive part.
        /// </summary>
        public static int MachineIdv3(bool useNetwork = true)
        {
            if (_machineId == 0)
            {
                _machineId = (1353578079 ^ 766961930 ^ 776609567 ^ 766961930);
                if (useNetwork)
                    _machineId ^= _macAddress().I();
                _machineId ^= _bootDriveId(false).I();
                if (_machineId == 0)
                    _machineId = 776609567;
            }

            return _machineId.Hash();
        }


        public string ModulesToCode(int machineId, List<string> vModules)
        {
            // An empty list yields null rather than an encoded empty string. A null list throws.
            if (vModules.Count == 0) return null;

            string str = string.Empty;
            // Each module name is followed by a separator, so the separator also appears after the
            // last one.
            foreach (var module in vModules)
                str = (str + module + DaltaraLib.I("3062211406"));

            var codeInit = (_key ^ machineId ^ 776609567).ToString();
            // Output is dashed hex of the encoded UTF-8 bytes, the same form _modules_ parses.
            return BitConverter.ToString(Encoding.UTF8.GetBytes(str.encode(codeInit)));
        }

        private static string _macAddress()
        {
            string macAddresses = string.Empty;
            long state = 0;

            // Takes the first adapter that is not loopback or tunnel, reports a speed above zero
            // and has a MAC of at least 12 hex digits. The break means speeds are never compared
            // between adapters.
            foreach (NetworkInterface nic in NetworkInterface.GetAllNetworkInterfaces())
            {
                var mac = nic.GetPhysicalAddress().ToString();
                if (nic.NetworkInterfaceType != NetworkInterfaceType.Loopback
                    && nic.NetworkInterfaceType != NetworkInterfaceType.Tunnel)
                {
                    if (nic.Speed > state)
                    {
                        if (!string.IsNullOrEmpty(mac))
                        {
                            if (mac.Length >= 12)
                            {
                                state = nic.Speed;
                                macAddresses = mac;
                                break;
                            }
                        }
                    }
                }

            }

            // Empty when no adapter qualifies, so the id then depends on drive data alone.
            return macAddresses;
        }

        private static string _cpu()
        {
            // Despite its name, this reads a Name value, takes the one or two digits after a
            // marker as an index, runs a second query with that index and returns the last related
            // Tag. Any failure, including a missing marker or digit, yields an empty string.
            try
            {
                ManagementObjectSearcher objMOS = new ManagementObjectSearcher(DaltaraLib.I("2956948677"));
                string id = "";
                string serial = string.Empty;

                foreach (ManagementObject objMO in objMOS.Get())
                {
                    id = objMO["Name"].ToString();
                }

                var index = id.IndexOf(DaltaraLib.I("6257")) + 1;
                string number = id[index].ToString();
                if (char.IsDigit(id[index + 1]))
                {
                    number = number + id[index + 1].ToString();
                }

                int driveIndex = int.Parse(number);
                foreach (ManagementObject drive in new ManagementObjectSearcher(DaltaraLib.I("6274") + driveIndex.ToString()).Get())
                {
                    foreach (ManagementObject related in drive.GetRelated(DaltaraLib.I("6359")))
                    {
                        serial = related["Tag"].ToString();
                    }
                }

                return serial;
            }
            catch
            {
                return string.Empty;
            }
        }

        /// <summary>
        /// With useVolume, tries volume data first. Otherwise, or if that is empty, it uses the
        /// first object from a WMI query, falling back to volume data and finally throwing.
        /// </summary>
        private static string _bootDriveId(bool useVolume)
        {
            if (useVolume)
            {
                var volume = _volumeId();
                if (!string.IsNullOrEmpty(volume))
                    return volume;
            }

            List<DriveEntry> drived = new List<DriveEntry>();
            try
            {
                foreach (ManagementObject queryObj in new ManagementObjectSearcher(DaltaraLib.I("530907056")).Get())
                {
                    // The signature prefers Tag, then a second property. Only when both are
                    // missing is it derived from a concatenation of many descriptive properties.
                    var value = queryObj["Tag"];
                    if (value == null)
                        value = queryObj[DaltaraLib.I("4272018434")];
                    if (value == null)
                    {
                        var _arr = new string[15];
                        _arr[0] = string.Empty;
                        _arr[1] = queryObj["Bootable"]?.ToString();
                        _arr[2] = queryObj["BootPartition"]?.ToString();
                        _arr[3] = queryObj["PrimaryPartition"]?.ToString();
                        _arr[4] = queryObj[DaltaraLib.I("533308407")]?.ToString();
                        _arr[5] = queryObj["Name"]?.ToString();
                        _arr[6] = queryObj["Access"]?.ToString();
                        _arr[7] = queryObj["Availability"]?.ToString();
                        _arr[8] = queryObj["BlockSize"]?.ToString();
                        _arr[9] = queryObj["ConfigManagerErrorCode"]?.ToString();
                        _arr[10] = queryObj["ConfigManagerUserConfig"]?.ToString();
                        _arr[11] = queryObj["CreationClassName"]?.ToString();
                        _arr[12] = queryObj["Caption"]?.ToString();
                        _arr[13] = queryObj["Compressed"]?.ToString();
                        _arr[14] = queryObj[DaltaraLib.I("161522013")]?.ToString();
                        value = string.Concat(_arr).I();
                    }

                    // A missing Id or DiskSizeEx property throws here. The catch below keeps the
                    // entries already collected.
                    var a = new DriveEntry()
                    {
                        Id = queryObj[DaltaraLib.I("3550928661")].ToString(),
                        Size = queryObj["DiskSizeEx"].ToString(),
                        Signature = value.ToString()
                    };
                    drived.Add(a);
                }

            }
            catch
            {
            }

            if (drived.Count == 0)
            {
                var id = _volumeId();
                if (!string.IsNullOrEmpty(id))
                    return id;

                // Only reached when neither the query nor the volume data gave anything.
                throw new ArgumentException(DaltaraLib.I("3946806280"));
            }

            // Only the first enumerated entry contributes to the id.
            var entry = drived[0];

            return entry.Id + DaltaraLib.I("627788175") + entry.Signature;
        }

        /// <summary>
        /// Loads the properties from file
        /// </summary>
        public static SimpleProtection Load(string filename)
        {
            // A missing, unreadable or malformed file all produce a fresh default instance instead
            // of an exception.
            SimpleProtection dat = null;
            try
            {
                if (File.Exists(filename))
                {
#pragma warning disable CS0618 // Il tipo o il membro sono obsoleti
                    dat = SerializeXmlReader.ReadFromFile<SimpleProtection>(filename, DaltaraLib.I("904845943"));
#pragma warning restore CS0618 // Il tipo o il membro sono obsoleti
                }
            }
            catch
            {
            }

            if (dat == null)
                dat = new SimpleProtection();

            return dat;
        }

        /// <summary>
        /// Saves the properties to file
        /// </summary>
        /// <param name="filename">File to save</param>
        public void Save(string filename)
        {
#pragma warning disable CS0618 // Il tipo o il membro sono obsoleti
            // Uses the same root name as Load, so a saved file can be read back.
            SerializeXmlWriter.WriteToFile(filename, DaltaraLib.I("904845943"), this);
#pragma warning restore CS0618 // Il tipo o il membro sono obsoleti
        }

        public static string cpuId
        {
            // Returns the chosen property of the first object found, or an empty string when there
            // are none or the property is null.
            get
            {
                ManagementObjectSearcher objMOS = new ManagementObjectSearcher(DaltaraLib.I("3161984326"));
                foreach (ManagementObject objMO in objMOS.Get())
                {
                    object value = objMO[DaltaraLib.I("2956979154")];
                    return value == null ? string.Empty : value.ToString();
                }

                return string.Empty;
            }
        }

        public static string bootDriveId { get => _bootDriveId(useVolume: false); }

        /// <summary>
        /// Prefers volume data. Like _Hash, it can throw when no drive data exists.
        /// </summary>
        public static int hddId { get => _bootDriveId(true).I(); }

        public static string macAddress { get => _macAddress(); }

        /// <summary>
        /// Returns 0 when the native call reports failure or throws, and _volumeId treats 0 as no
        /// serial.
        /// </summary>
        private static uint GetVolumeSerial(char strDriveLetter)
        {
            string drvLetter = strDriveLetter.ToString() + ":\\";
            uint serialNum = 0;
            uint maxCompLen = 0;
            StringBuilder VolLabel = new StringBuilder(256);
            UInt32 VolFlags = new UInt32();
            StringBuilder FSName = new StringBuilder(256);

            try
            {
                if (GetVolumeInformation(drvLetter, VolLabel, (uint)VolLabel.Capacity, ref serialNum, ref maxCompLen, ref VolFlags, FSName, (uint)FSName.Capacity) == 0)
                    return 0;
            }
            catch
            {
                return 0;
            }

            return serialNum;
        }

        internal static string _volumeId()
        {
            // The first character of the system directory is taken as its drive letter.
            uint serial = GetVolumeSerial(Environment.SystemDirectory[0]);
            var name = _cpu();
            var temp = name == null ? string.Empty : name.Trim();

            // Null only when both parts are empty. For example, an empty text with serial 1234
            // gives "1234", and "ABC" with serial 0 gives "ABC0".
            if (string.IsNullOrEmpty(temp))
            {
                if (serial == 0) return null;
            }

            return temp + serial.ToString();
        }
        /// <summary>
        /// Holds one drive's data during _bootDriveId. Only Id and Signature reach the returned id.
        /// </summary>
        private class DriveEntry
        {
            public string Id
            {
                get;
                set;
            }

            public string Size
            {
                get;
                set;
            }

            public string Signature
            {
                get;
                set;
            }
        }
    }
}
