/*
 * Manages a per-machine license file for a named program. It reads hardware identifiers through
 * WMI and can write an encrypted request file that describes this machine and user. It installs a
 * license file the user picks once the file matches the machine, the credentials and the current
 * date, and it can remove that license while keeping a backup record. All operations share the
 * instance fields: LoadValues fills the license-side fields from a decrypted semicolon list,
 * DiscoveryHW fills the Discovered fields, and the check methods compare the two sets. A file must
 * therefore be loaded and hardware discovered before the checks mean anything. Dates come from
 * NIST daytime servers with the local clock as fallback, and outcomes reach the user through
 * message boxes, with details left in LastError.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.IO;
using System.Management;
using System.Windows.Forms;
using System.Net.NetworkInformation;
using System.Net.Sockets;
using System.Globalization;
using System.Diagnostics;

namespace WindowsRun
{
    public class AlternativeLicMain
    {
        private string titolo1 = "Salva le informazioni per la generazione della licenza";
        private string titolo2 = "Attivazione licenza software";

        /// <summary>
        /// Prefix that GetLicensePath puts before the per-program file name, giving the backup copy
        /// that DeleteLicFile writes and GenerateStatusFile reads when the active license is
        /// missing.
        /// </summary>
        private string backup = "bk_";

        #region "variabili IN INGRESSO"

        private string _userName;
        private string _password;
        private string _updateAllow;
        /// <summary>
        /// Six-digit yyMMdd string; GetDateTimeFromLeaseDate puts "20" in front, so "251231" means
        /// 31 December 2025.
        /// </summary>
        private string _leaseDate;
        private long _idUser;
        private int _versionCode;
        private int _AddonCode;

        public string UserName
        {
            get { return _userName; }
            set { _userName = value; }
        }

        public string UpdateAllow
        {
            get { return _updateAllow; }
            set { _updateAllow = value; }
        }

        public string LeaseDate
        {
            get { return _leaseDate; }
            set { _leaseDate = value; }
        }

        public long IdUser
        {
            get { return _idUser; }
            set { _idUser = value; }
        }

        public int VersionCode
        {
            get { return _versionCode; }
            set { _versionCode = value; }
        }

        public int AddonCode
        {
            get { return _AddonCode; }
            set { _AddonCode = value; }
        }


        #endregion

        #region "variabili IN USCITA"

        private string _operation = "";
        /// <summary>
        /// Timestamp in the fourteen-digit yyyyMMddHHmmss form built by GetDateAndTimeFromDateTime.
        /// </summary>
        private string _operationDate = "";
        /// <summary>
        /// Same yyMMdd form as the lease date; only checked when a license is being installed.
        /// </summary>
        private string _operationLeaseDate = "";
        /// <summary>
        /// Set by SetLicensePath before any method reads, copies over or deletes the active license
        /// file.
        /// </summary>
        private string _pathLicFile = "";
        private string _lastError = "";

        public string LastError
        {
            get { return _lastError; }
            set { _lastError = value; }
        }

        public string Password
        {
            get { return _password; }
            set { _password = value; }
        }
        #region "var interrogazione"
        /// <summary>
        /// Identifiers read from the running machine by DiscoveryHW, kept apart from the
        /// license-side values below so the two sets can be compared.
        /// </summary>
        private string _DiscoveredprocessorID = "";
        private string _DiscoveredmotherboardSN = "";
        private string _DiscoveredComputerUUID = "";
        private string _DiscoveredIdentyfingNumber = "";
        private string _DiscoveredMachineName = "";
        #endregion


        #region "variabili PROTETTE da generari da ASSISTENZA"
        /// <summary>
        /// License-side values, normally taken from a loaded file; CheckMachineVariables needs each
        /// one to equal its Discovered counterpart exactly, empty strings included.
        /// </summary>
        private string _processorID = "";
        private string _motherboardSN = "";
        private string _ComputerUUID = "";
        private string _IdentyfingNumber = "";
        private string _MachineName = "";

        private string _SoftwareName = "";
        #endregion

        #endregion

        /// <summary>
        /// Puts the instance in a "this machine, no license" state: it runs discovery and copies
        /// the results into the license-side fields, so a later machine check passes while
        /// CheckLicenseVariables fails on the empty user name and zero codes. Password and
        /// _SoftwareName are left as they were.
        /// </summary>
        private void InitVariables()
        {
            _DiscoveredprocessorID = "";
            _DiscoveredmotherboardSN = "";
            _DiscoveredComputerUUID = "";
            _DiscoveredIdentyfingNumber = "";
            _DiscoveredMachineName = "";
            DiscoveryHW();

            _processorID = _DiscoveredprocessorID;
            _motherboardSN = _DiscoveredmotherboardSN;
            _ComputerUUID = _DiscoveredComputerUUID;
            _IdentyfingNumber = _DiscoveredIdentyfingNumber;
            _MachineName = _DiscoveredMachineName;


            _userName = "";
            _updateAllow = "";
            _leaseDate = "";
            _idUser = 0;
            _versionCode = 0;
            _AddonCode = 0;


            _operation = "";
            _operationDate = "";
            _operationLeaseDate = "";


        }

        private bool CheckMachineVariables()
        {
            bool ret = true;

            // The non-short-circuit & evaluates all five ordinal string comparisons; any
            // difference in case or whitespace makes the result false.
            return ret = ret
                & _DiscoveredprocessorID == _processorID
                & _DiscoveredmotherboardSN == _motherboardSN
                & _DiscoveredComputerUUID == _ComputerUUID
                & _DiscoveredIdentyfingNumber == _IdentyfingNumber
                & _DiscoveredMachineName == _MachineName;
        }

        /// <summary>
        /// Validates the loaded license data against the network date. With onActivation true it
        /// also checks the operation lease date and explains date failures in warning boxes; with
        /// false it stays silent. A lease date that is not six valid digits throws FormatException,
        /// which both callers catch.
        /// </summary>
        private bool CheckLicenseVariables(bool onActivation)
        {
            bool ret = true;

            DateTime currentDate = GetFastestNISTDate();
            DateTime leaseDate = GetDateTimeFromLeaseDate(_leaseDate);

            // Midnight of the lease day is compared with a time-stamped current date, so lease
            // "250101" already fails at 10:00 on 1 January 2025.
            if (leaseDate < currentDate)
            {
                ret = false;
            }

            if (onActivation)
            {
                DateTime operationLeaseDate = GetDateTimeFromLeaseDate(_operationLeaseDate);

                if (operationLeaseDate < currentDate)
                {
                    MessageBox.Show("Attenzione: non è possibile installare il file di licenza perchè il file è scaduto il " + operationLeaseDate.ToString("dd-MM-yyyy", DateTimeFormatInfo.InvariantInfo) + ". Si prega di contattare il servizio di assistenza tecnica info@assistenza.example", titolo2, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    ret = false;
                }
                if (leaseDate < currentDate)
                {
                    MessageBox.Show("Attenzione: non è possibile installare il file di licenza perchè la licenza è scaduta il " + leaseDate.ToString("dd-MM-yyyy", DateTimeFormatInfo.InvariantInfo) + ". Si prega di contattare il servizio di assistenza tecnica info@assistenza.example", titolo2, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    ret = false;
                }
            }

            // These run even after a date failure; & keeps ret false once it is false, and the
            // update flag, user name and all three codes must be present for true.
            ret = ret & _updateAllow != "";
            ret = ret & _userName != "";
            ret = ret & _versionCode > 0;
            ret = ret & _idUser > 0;
            ret = ret & _AddonCode > 0;

            return ret;
        }

        /// <summary>
        /// Parses the lease date with a two-digit-year pattern and, for any date before 20 June
        /// 2012, parses again with "20" in front. A date still before that cutoff records Check
        /// 1000 in LastError without changing the result.
        /// </summary>
        private bool CheckLicenseVariablesOnDeleting()
        {
            bool ret = true;

            DateTime currentDate = GetFastestNISTDate();
            DateTime leaseDate = DateTime.ParseExact(_leaseDate, "yyMMdd", CultureInfo.InvariantCulture);

            //correzione dell'errore sulla data di scadenza delle versioni precedenti
            if (leaseDate < DateTime.ParseExact("20/06/2012", "dd/MM/yyyy", CultureInfo.InvariantCulture))
            {
                string leaseDateString = _leaseDate;
                leaseDate = DateTime.ParseExact("20"+leaseDateString, "yyyyMMdd", CultureInfo.InvariantCulture);
            }

            if (leaseDate < DateTime.ParseExact("20/06/2012", "dd/MM/yyyy", CultureInfo.InvariantCulture))
            {
                _lastError = "Check 1000 - License not valid";
            }

            if (leaseDate < currentDate)
            {
                ret = false;
            }

            ret = ret & _updateAllow != "";
            ret = ret & _userName != "";
            ret = ret & _versionCode > 0;
            ret = ret & _idUser > 0;
            ret = ret & _AddonCode > 0;

            return ret;
        }

        private static bool CheckForInternetConnection()
        {
            // Reports only that some network interface is up, not that the time servers can be
            // reached; when it is false the local UTC clock is used without any connection
            // attempt.
            return NetworkInterface.GetIsNetworkAvailable();
        }

        /// <summary>
        /// Picks five of the fifteen servers in random order, queries each on TCP port 13 (the
        /// daytime protocol) and returns the first healthy reply converted to local time.
        /// Connection or parse errors move on to the next server, and DateTime.UtcNow is returned
        /// when none answers.
        /// </summary>
        private DateTime GetFastestNISTDate()
        {
            if(!CheckForInternetConnection())
            {
                return DateTime.UtcNow;
            }

            bool flagConnectionOK = false;
            DateTime returnValue = DateTime.MinValue;

            String[] timeServers = {"time-a.nist.gov",
                "time-b.nist.gov", 
                "time-c-g.nist.gov", "time-d-g.nist.gov", "time-e-g.nist.gov", 
                "time-a-wwv.nist.gov", "time-b-wwv.nist.gov", 
                "time-c-wwv.nist.gov", "time-d-wwv.nist.gov", "time-e-wwv.nist.gov", 
                "time-a-b.nist.gov", "time-b-b.nist.gov", "time-c-b.nist.gov", "time-d-b.nist.gov", "time-e-b.nist.gov"};
            Random rnd=new Random();
            // Ordering by a random key shuffles the list, spreading queries across servers, and
            // Take(5) caps the number of blocking connection attempts.
            foreach(String server in timeServers.OrderBy(s=>rnd.NextDouble()).Take(5)){
                String timeServerResponse = string.Empty;
                try
                {
                    TcpClient tc = new TcpClient(server, 13);
                    using(StreamReader sr = new StreamReader(tc.GetStream())) {
                        timeServerResponse = sr.ReadToEnd();
                    }

                    // Time Service Response format (See http://tycho.usno.navy.mil/ttimes.html for details)
                    // 0x0D0A 53946 11-06-05 19:22:36 50 0 0 448.2 UTC(NIST) *
                    // So, we will extract the Modified Julian Day, date, time, and UTC from the string
                    if (!String.IsNullOrEmpty(timeServerResponse))
                    {
                        String[] timeServerResponseArray = timeServerResponse.Split(' ');
                        // After splitting, index 1 holds the date, index 2 the time and index 5
                        // the server health flag, where "0" means healthy; replies with another
                        // flag are skipped.
                        if (timeServerResponseArray.Length >= 6 && timeServerResponseArray[5] == "0")
                        {
                            String[] dateArray = timeServerResponseArray[1].Split('-');
                            String[] timeArray = timeServerResponseArray[2].Split(':');
                            // The year is two digits, so "11-06-05 19:22:36" becomes 5 June 2011
                            // 19:22:36. The value has Unspecified kind, and ToLocalTime treats
                            // that as UTC.
                            DateTime utcDateTime = new DateTime(Convert.ToInt32(dateArray[0]) + 2000, Convert.ToInt32(dateArray[1]), Convert.ToInt32(dateArray[2]), Convert.ToInt32(timeArray[0]), Convert.ToInt32(timeArray[1]), Convert.ToInt32(timeArray[2]));

                            // Convert Received UTC Time to Local Time 
                            returnValue = utcDateTime.ToLocalTime();
                            flagConnectionOK = true;
                            return returnValue;
                        }
                    }
                }
                catch { continue; }
            }
            // Reached only when no server returned a healthy reply, because success returns from
            // inside the loop.
            if(!flagConnectionOK)
                returnValue = DateTime.UtcNow;
            return returnValue;
        }

        /// <summary>
        /// Writes an encrypted status report to a file the user chooses. The values come from the
        /// active license, otherwise from the backup, otherwise from a fresh machine-only state.
        /// The Operation field records whether isLicenseValid accepts the active license.
        /// </summary>
        public void GenerateStatusFile(string SoftwareName)
        {
            _SoftwareName = SoftwareName;

            bool hasSaved = false;
            string pathSaved = "";

            using (SaveFileDialog sf = new SaveFileDialog())
            {
                sf.Filter = "txt File|*.txt";
                sf.Title = titolo1;
                // Default name "status_<program>_<yyyyMMddHHmmss>", using the network date when
                // one is available.
                sf.FileName = "status_" + SoftwareName + "_" + GetDateAndTimeFromDateTime(GetFastestNISTDate());
                sf.ShowDialog();

                if (sf.FileName != "")
                {
                    pathSaved = sf.FileName;

                    string LicensePath = GetLicensePath(SoftwareName, "");
                    string LicensePathBackup = GetLicensePath(SoftwareName, backup);

                    // Order matters: the active file wins, the backup copy is used only when it is
                    // absent, and InitVariables covers a machine with neither.
                    if (File.Exists(LicensePath))
                    {
                        LoadValues(LicensePath);
                    }
                    else if (File.Exists(LicensePathBackup))
                    {
                        LoadValues(LicensePathBackup);
                    }
                    else
                    {
                        InitVariables();
                    }

                    _operation = "License";
                    // isLicenseValid reloads the active file over these fields when it exists, so
                    // the written values are the active license's; when it does not exist the
                    // backup or initialised values remain.
                    if (isLicenseValid(SoftwareName))
                    {
                        _operation = _operation + " activated";
                    }
                    else
                    {
                        _operation = _operation + " not activated";
                    }
                    string codeToWrite = GenerateCodeLicenseFile(SoftwareName);
                    using (StreamWriter sw = new StreamWriter(sf.FileName))
                    {
                        sw.Write(codeToWrite);
                    }
                    hasSaved = true;

                }
            }

            if (hasSaved)
            {
                MessageBox.Show("File di stato salvato correttamente in " + pathSaved, titolo2, MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            else
            {
                MessageBox.Show("Errore nella scrittura del file di stato. Salva il file in un'altro percorso.", titolo2, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Builds a flat key;value;key;value list without a trailing separator, which LoadValues
        /// reads back pair by pair and matches by key, so field order is free. No value may contain
        /// a semicolon, since that is the only delimiter.
        /// </summary>
        private string GenerateCodeLicenseFile(string softwareName)
        {
            string text = "";
            string Sep = ";";

            text += "Operation" + Sep + _operation + Sep
                + "OperationDate" + Sep + _operationDate + Sep
                + "OperationLeaseDate" + Sep + _operationLeaseDate + Sep
                + "SoftwareName" + Sep + softwareName + Sep
                + "ProcessorID" + Sep + _processorID + Sep
                + "MotherboardSN" + Sep + _motherboardSN + Sep
                + "ComputerUUID" + Sep + _ComputerUUID + Sep
                + "IdentyfingNumber" + Sep + _IdentyfingNumber + Sep
                + "MachineName" + Sep + _MachineName + Sep
                + "UserName" + Sep + _userName + Sep
                + "Password" + Sep + Password + Sep
                + "UpdateAllow" + Sep + _updateAllow + Sep
                + "LeaseDate" + Sep + _leaseDate + Sep
                + "IdUser" + Sep + _idUser + Sep
                + "VersionCode" + Sep + _versionCode + Sep 
                + "AddonCode" + Sep + _AddonCode; 

            // LoadValues applies the matching Crypter.SecurityUtil.Decrypt, so these files are
            // read only through that pair.
            return Crypter.SecurityUtil.Encrypt(text);
        }
        /// <summary>
        /// Stores the given credentials in the instance, stamps the operation as "req" with the
        /// current date, and saves an encrypted description of this machine to a path the user
        /// chooses.
        /// </summary>
        public void GenerateRequestFile(string SoftwareName , string username, string password)
        {
            _SoftwareName = SoftwareName;
            _userName = username;
            Password = password;
            bool hasSaved = false;
            string pathSaved = "";

            using (SaveFileDialog sf = new SaveFileDialog())
            {
                _operation = "req";
                // The same timestamp goes into the default file name and the file content, so both
                // carry the same time.
                _operationDate = GetDateAndTimeFromDateTime(GetFastestNISTDate());

                sf.Filter = "txt File|*.txt";
                sf.Title = titolo1;
                sf.FileName = "req_" + SoftwareName + "_" + _operationDate;
                sf.ShowDialog();

                if (sf.FileName != "")
                {
                    string content = GenerateCodeMachineFile(_SoftwareName);

                    //path
                    pathSaved = sf.FileName;

                    if (File.Exists(pathSaved))
                    {
                        File.Delete(pathSaved);
                    }

                    using (StreamWriter sw = new StreamWriter(pathSaved))
                    {
                        sw.Write(content);
                    }

                    hasSaved = true;

                }
            }

            if (hasSaved)
            {
                MessageBox.Show("File di richiesta salvato correttamente in " + pathSaved, titolo2, MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            else
            {
                MessageBox.Show("Errore nella scrittura del file di richiesta. Salva il file in un'altro percorso.", titolo2, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }
        /// <summary>
        /// Runs discovery again and writes the freshly read identifiers, not the license-side ones,
        /// plus the request fields and credentials. It carries no lease dates or codes, and it
        /// returns an empty string when discovery fails.
        /// </summary>
        private string GenerateCodeMachineFile(string softwareName)
        {
            string text = "";
            string Sep = ";";

            if (DiscoveryHW())
            {
                text = "Operation" + Sep + _operation + Sep
                    + "OperationDate" + Sep + _operationDate + Sep
                    + "SoftwareName" + Sep + softwareName + Sep
                    + "ProcessorID" + Sep + _DiscoveredprocessorID + Sep
                    + "MotherboardSN" + Sep + _DiscoveredmotherboardSN + Sep
                    + "ComputerUUID" + Sep + _DiscoveredComputerUUID + Sep
                    + "IdentyfingNumber" + Sep + _DiscoveredIdentyfingNumber + Sep
                    + "MachineName" + Sep + _DiscoveredMachineName + Sep
                    + "UserName" + Sep + _userName + Sep
                    + "Password" + Sep + Password;

                text = Crypter.SecurityUtil.Encrypt(text);
            }


            return text;
        }

        /// <summary>
        /// Installs a license file the user selects. The file is loaded, this machine is read and
        /// must match it, the dates and fields must pass with warnings shown, and the file's stored
        /// user name and password must equal the arguments. Only then is the file copied to the
        /// active license path. Only a credential mismatch sets its own message; other failed
        /// checks show whatever LastError holds after DiscoveryHW cleared it.
        /// </summary>
        public void LoadAndSaveLicFile(string softwareName , string username, string password)
        {
            _SoftwareName = softwareName;
            string pathSelected = "";
            bool hasDone = false;
            using (OpenFileDialog of = new OpenFileDialog())
            {
                of.Title = titolo2;
                of.Filter = "txt files (*.txt)|*.txt|All files (*.*)|*.*";

                // FilterIndex is one-based, so 2 preselects "All files".
                of.FilterIndex = 2;

                if (of.ShowDialog() == DialogResult.OK)
                {
                    pathSelected = of.FileName;
                    try
                    {
                        if (LoadLicFile(pathSelected) == true)
                        {
                            if (DiscoveryHW() == true)
                            {
                                if (CheckMachineVariables() == true)
                                {
                                    if (CheckLicenseVariables(true) == true)
                                    {
                                        //verifica se i valori sono uguali a quelli inseriti
                                        if (_userName == username && Password == password)
                                        {
                                            //qui dentro lo mette

                                            SetLicensePath(_SoftwareName);
                                            if (File.Exists(_pathLicFile))
                                                File.Delete(_pathLicFile);

                                            // The selected file is copied byte for byte, so the
                                            // installed license stays encrypted and isLicenseValid
                                            // decrypts it later from this path.
                                            File.Copy(pathSelected, _pathLicFile);
                                            hasDone = true;
                                        }
                                        else { _lastError = "Username e Password non validi"; }


                                    }

                                }
                            }
                        }

                    }
                    catch (Exception e)
                    {
                        _lastError = e.Message + e.StackTrace;
                    }

                }
            }

            if (hasDone)
            {
                MessageBox.Show("Licenza attivata correttamente", titolo2);
            }
            else
            {
                MessageBox.Show("Licenza non attivata. " + _lastError, titolo2, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }

        }

        /// <summary>
        /// When an active license exists, replaces any old backup with a record of the values
        /// currently held by this instance, marked "Deleting" and time-stamped, then removes the
        /// active file. With no active file it does nothing and still reports the license as
        /// deactivated.
        /// </summary>
        public void DeleteLicFile(string softwareName)
        {
            _SoftwareName = softwareName;
            SetLicensePath(_SoftwareName);
            bool hasDone = false;

            try
            {
                if (File.Exists(_pathLicFile))
                {
                    //cancella eventuale licenza vecchia backup
                    string pathLicFileBackup = GetLicensePath(softwareName, backup);
                    if (File.Exists(pathLicFileBackup)) File.Delete(pathLicFileBackup);


                    //qui dentro lo mette
                    _operation = "Deleting";
                    // The record is built from fields already in memory; the active file is not
                    // re-read first.
                    _operationDate = GetDateAndTimeFromDateTime(GetFastestNISTDate());

                    string text = GenerateCodeLicenseFile(softwareName);
                    using (StreamWriter sw = new StreamWriter(pathLicFileBackup))
                    {
                        sw.Write(text);
                    }


                    File.Delete(_pathLicFile);
                }
                hasDone = true;
            }
            catch (Exception e)
            {
                _lastError = e.Message + e.StackTrace;
            }

            if (hasDone)
            {
                MessageBox.Show("Licenza disattivata.", titolo2);
            }
            else
            {
                // After an error the message depends on whether the active file still exists, so
                // the user learns if deactivation actually took effect.
                if(File.Exists(_pathLicFile))
                    MessageBox.Show("Errore inatteso. Licenza non disattivata." + _lastError, titolo2, MessageBoxButtons.OK, MessageBoxIcon.Error);
                else
                    MessageBox.Show("Errore inatteso. Licenza disattivata." + _lastError, titolo2, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Returns false for a missing path without touching any field. A file with an unrecognised
        /// key leaves the instance reset by InitVariables. Read, decrypt or number-conversion
        /// errors propagate to the caller.
        /// </summary>
        private bool LoadLicFile(string path)
        {
            bool ret = false;
            if (File.Exists(path))
            {
                if (LoadValues(path) == true)
                {
                    ret = true;
                }
                else
                {
                    InitVariables();
                }
            }
            return ret;
        }

        /// <summary>
        /// Reads and decrypts the whole file, splits it on semicolons and treats even positions as
        /// keys and odd positions as values. Keys missing from the file leave their fields
        /// unchanged, and an unknown key makes the result false while the other pairs are still
        /// assigned. For example, "UserName;abc;IdUser;42" sets _userName to "abc" and _idUser to
        /// 42.
        /// </summary>
        private bool LoadValues(string path)
        {
            bool ret = true;

            string NewTextFile = "";

            using (StreamReader oStreamReader = new StreamReader(path))
            {
                NewTextFile = oStreamReader.ReadToEnd();
            }

            NewTextFile = Crypter.SecurityUtil.Decrypt(NewTextFile);

            List<string> parole = NewTextFile.Split(';').ToList();

            // Expects an even number of tokens, one value after each key.
            for (int i = 0; i < parole.Count; i += 2)
            {
                string valore = parole[i + 1];
                switch (parole[i])
                {
                    case "Operation":
                        _operation = valore;
                        break;
                    case "OperationDate":
                        _operationDate = valore;
                        break;
                    case "OperationLeaseDate":
                        _operationLeaseDate = valore;
                        break;


                    case "SoftwareName":
                        _SoftwareName = valore;
                        break;

                    case "ProcessorID":
                        _processorID = valore;
                        break;

                    case "MotherboardSN":
                        _motherboardSN = valore;
                        break;

                    case "ComputerUUID":
                        _ComputerUUID = valore;
                        break;
                    case "IdentyfingNumber":
                        _IdentyfingNumber = valore;
                        break;

                    case "MachineName":
                        _MachineName = valore;
                        break;
                    case "UserName":
                        _userName = valore;
                        break;
                    case "Password":
                        Password = valore;
                        break;


                    case "UpdateAllow":
                        _updateAllow = valore;
                        break;

                    case "LeaseDate":
                        _leaseDate = valore;
                        break;

                    case "IdUser":
                        // Convert throws FormatException for non-numeric text, which leaves the
                        // load unfinished and reaches the caller.
                        _idUser = Convert.ToInt64(valore);
                        break;

                    case "VersionCode":
                        _versionCode = Convert.ToInt32(valore);
                        break;

                    case "AddonCode":
                        _AddonCode = Convert.ToInt32(valore);
                        break;

                    default:
                        ret = false;
                        break;
                }
            }
            parole = null;

            return ret;
        }

        private DateTime GetDateTimeFromLeaseDate(string leaseDate)
        {
            // "20" plus yyMMdd gives yyyyMMdd, so "260315" parses to 15 March 2026; input that is
            // not a valid six-digit date throws FormatException.
            return DateTime.ParseExact("20"+leaseDate, "yyyyMMdd", CultureInfo.InvariantCulture);
        }
        private string GetLeaseDateFromDateTime(DateTime dt)
        {
            int a = dt.Year;
            // Keeps the last two year digits and packs month and day as decimal places: 15 March
            // 2026 gives 26×10000 + 3×100 + 15 = 260315.
            a = Convert.ToInt32(a.ToString().Substring(2)) * 10000 + dt.Month * 100 + dt.Day;
            return a.ToString();
        }
        private string GetDateAndTimeFromDateTime(DateTime dt)
        {
            // The 10000000000 literal is a long, so the sum cannot overflow int: 15 March 2025
            // 14:05:09 gives 20250315140509.
            return (Convert.ToInt32(dt.Year.ToString()) * 10000000000 + dt.Month * 100000000 + dt.Day * 1000000 + dt.Hour * 10000 + dt.Minute * 100 + dt.Second). ToString();
        }
        private DateTime GetDateTimeFromDateAndTime(string date)
        {
            // Reads the fourteen-digit form produced by GetDateAndTimeFromDateTime back into a
            // DateTime.
            return DateTime.ParseExact(date, "yyyyMMddHHmmss", CultureInfo.InvariantCulture);
        }

        private void SetLicensePath(string softwareName)
        {
            _pathLicFile = GetLicensePath(softwareName,"");
        }

        /// <summary>
        /// Builds the common application data folder plus a fixed subfolder, the given prefix and a
        /// file name chosen for one of three recognised program names. Any other name yields only
        /// the folder and prefix with no file name. The local variable shadows the field, so the
        /// field is not changed here.
        /// </summary>
        private string GetLicensePath(string softwareName, string prefix)
        {
            string _pathLicFile = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + @"\ssDarkness\";

            _pathLicFile += prefix;

            switch (softwareName)
            {
                case "HiStrA Arches and Vaults":
                    _pathLicFile += "hav.txt";
                    break;
                case "HiStrA Bridges":
                    _pathLicFile += "hb.txt";
                    break;
                case "3DMacro":
                    _pathLicFile += "ma.txt";
                    break;
            }

            return _pathLicFile;
        }

        /// <summary>
        /// Compares the arguments with values from the last load, so it means something only after
        /// a license has been read into this instance.
        /// </summary>
        public bool isCredentialValid(string softwareName , string username, string password)
        {
            bool ret = true;
            return ret = ret
                & _SoftwareName == softwareName
                & _userName == username
                & Password == password;
        }

        /// <summary>
        /// Loads the active license into the instance, reads this machine and runs the machine and
        /// license checks without showing any message. Any exception, such as a malformed date or
        /// number, yields false with its details in LastError.
        /// </summary>
        public bool isLicenseValid(string softwareName)
        {
            bool ret = false;

            try
            {
                SetLicensePath(softwareName);
                if (LoadLicFile(_pathLicFile) == true)
                {
                    if (DiscoveryHW() == true)
                    {
                        if (CheckMachineVariables() == true)
                        {
                            if (CheckLicenseVariables(false) == true)
                            {
                                ret = true;
                            }
                        }
                    }
                }
            }
            catch (Exception e)
            {
                _lastError = e.Message + e.StackTrace;
            }


            return ret;
        }

        /// <summary>
        /// Reads the processor id, baseboard serial, product UUID and identifying number through
        /// WMI, plus the machine name. GetHWinfoItem catches its own query errors, so a failed
        /// query alone does not make this method return false.
        /// </summary>
        private bool DiscoveryHW()
        {
            _lastError = "";
            bool ret = false;
            #region "discover parameter"
            try
            {
                HWinfo myHWitem = new HWinfo();

                myHWitem.Campo = "CPU";
                myHWitem.Searchproperty = "ProcessorId";
                myHWitem = GetHWinfoItem(myHWitem, "Win32_Processor");
                _DiscoveredprocessorID = myHWitem.Valore;

                myHWitem = new HWinfo();
                myHWitem.Campo = "MOTHERBOARD";
                myHWitem.Searchproperty = "SerialNumber";
                myHWitem = GetHWinfoItem(myHWitem, "Win32_BaseBoard");
                _DiscoveredmotherboardSN = myHWitem.Valore;
                myHWitem = null;
                myHWitem = new HWinfo();
                myHWitem.Campo = "COMPUTERPRODUCT";
                myHWitem.Searchproperty = "UUID";
                myHWitem = GetHWinfoItem(myHWitem, "Win32_ComputerSystemProduct");
                _DiscoveredComputerUUID = myHWitem.Valore;
                myHWitem = null;

                myHWitem = new HWinfo();
                // The same WMI class is queried a second time because each HWinfo item carries
                // only one search property.
                myHWitem.Campo = "COMPUTERPRODUCT";
                myHWitem.Searchproperty = "IdentifyingNumber";
                myHWitem = GetHWinfoItem(myHWitem, "Win32_ComputerSystemProduct");
                _DiscoveredIdentyfingNumber = myHWitem.Valore;
                myHWitem = null;

                _DiscoveredMachineName = Environment.MachineName;

                ret = true;
                #endregion
            }
            catch (Exception e)
            {
                if (e.InnerException != null) _lastError = "Check 0100 - " + e.InnerException.ToString();
                else _lastError = "Check 0100 - " + e.ToString();
                ret = false;
            }
            return ret;
        }

        /// <summary>
        /// Enumerates every instance of the given WMI class, records each instance's Name in Gruppo
        /// and takes the first non-null value of the requested property. Later instances overwrite
        /// earlier ones, so on a machine with several processors the last one's value is kept.
        /// </summary>
        private HWinfo GetHWinfoItem(HWinfo mytempHWitem, string key)
        {
            _lastError = "";
            try
            {
                // The class name is concatenated straight into the WQL query; callers pass only
                // fixed class names.
                ManagementObjectSearcher searcher = new ManagementObjectSearcher("select * from " + key);
                foreach (ManagementObject share in searcher.Get())
                {
                    try
                    {

                        if (share["Name"] != null)
                        {
                            mytempHWitem.Gruppo = share["Name"].ToString();
                        }
                    }
                    catch { mytempHWitem.Gruppo = "N/A"; }
                    foreach (PropertyData PC in share.Properties)
                    {
                        if (PC.Name.Equals(mytempHWitem.Searchproperty))
                        {
                            if (PC.Value != null)
                            {
                                mytempHWitem.Valore = PC.Value.ToString();
                                // Ends the property scan for this instance only; the outer loop
                                // goes on to the next instance.
                                break;
                            }
                        }
                    }
                }
                return mytempHWitem;
            }
            catch (Exception e)
            {
                // Because each call clears LastError on entry, after DiscoveryHW only an error
                // from the last of its four queries remains.
                if (e.InnerException != null) _lastError = e.InnerException.ToString();
                else _lastError = e.ToString();
                return mytempHWitem;
            }
        }



    }
}
