using WindowsRun;
using Xunit;

namespace WindowsRun.Tests
{
    public class CheckerTests
    {
        // slvr's UserInfo.CheckVersion: Init, then isLicenseValid(False); the program's timer check
        // calls isLicenseValid() online. Neither passes, and no licence value is handed out.
        [Fact]
        public void CheckerRefusesOfflineAndOnline()
        {
            var checker = new Checker();
            checker.Init();

            Assert.False(checker.isLicenseValid(false));
            Assert.False(checker.isLicenseValid());
            Assert.Equal("", checker.Username);
            Assert.Equal(0, checker.Iduser);
            Assert.Equal(0, checker.VersionCode);
            Assert.Equal(0, checker.AddonCode);
            Assert.Equal("", checker.UpdateAllow);
        }
    }
}
