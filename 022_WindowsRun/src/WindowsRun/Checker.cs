using System;

namespace WindowsRun
{
    /// <summary>
    /// The licence client. A licence counts as valid when the licence file on this machine, read
    /// and checked by AlternativeLicMain, is valid and, for an online check, the licensing web
    /// service (GSlicensingWS) confirms the product for the licence's user. Until a check passes
    /// the licence values stay empty.
    /// </summary>
    public class Checker
    {
        /// <summary>
        /// Address of the licensing web service. The service can't be had: this setting points at
        /// this machine, where no such service answers, so every online check is refused.
        /// </summary>
        public static string ServiceUrl = "http://localhost/GSlicensingWS.asmx";

        private const string SoftwareName = "3DMacro";

        private AlternativeLicMain licFile;
        private GSlicensingWS service;

        public string Username { get; private set; }
        public long Iduser { get; private set; }
        public int VersionCode { get; private set; }
        public int AddonCode { get; private set; }
        public string UpdateAllow { get; private set; }
        public string LeaseDate { get; private set; }
        public string LastError { get; private set; }

        public void Init()
        {
            licFile = new AlternativeLicMain();
            service = new GSlicensingWS(ServiceUrl);
            Username = "";
            Iduser = 0;
            VersionCode = 0;
            AddonCode = 0;
            UpdateAllow = "";
            LeaseDate = "";
            LastError = "";
        }

        public bool isLicenseValid(bool online = true)
        {
            bool valid = licFile.isLicenseValid(SoftwareName);
            LastError = licFile.LastError;

            if (valid && online)
            {
                try
                {
                    valid = service.ReadProduct(licFile.IdUser.ToString(), licFile.Password) == SoftwareName;
                }
                catch (Exception e)
                {
                    LastError = e.Message;
                    valid = false;
                }
            }

            if (valid)
            {
                Username = licFile.UserName;
                Iduser = licFile.IdUser;
                VersionCode = licFile.VersionCode;
                AddonCode = licFile.AddonCode;
                UpdateAllow = licFile.UpdateAllow;
                LeaseDate = licFile.LeaseDate;
            }
            return valid;
        }
    }
}
