using System;
using System.IO;
using EventLoggerAndDebug;
using Xunit;

namespace EventLoggerAndDebug.Tests
{
    public class LoggerTests
    {
        [Fact]
        public void CreateInstanceStartsAFreshLogThatLogAppendsTo()
        {
            string dir = Path.Combine(Path.GetTempPath(), "EventLoggerAndDebug.Tests", Guid.NewGuid().ToString("N"));
            string file = Path.Combine(dir, "sub", "log.txt");
            try
            {
                Logger.CreateInstance(file);
                Logger.Log("first", DebugLevel.NORMAL);
                Logger.CreateInstance(file);
                Logger.Log("step one", DebugLevel.NORMAL);
                Logger.Log(new InvalidOperationException("boom"), "while saving", DebugLevel.WARNING);
                Logger.Log("gone wrong");

                string[] lines = File.ReadAllLines(file);
                Assert.Equal("-------------------PREAMBOLO-------------------", lines[0]);
                Assert.DoesNotContain(lines, l => l.Contains("first"));
                Assert.Contains(lines, l => l.EndsWith(" | Critical Level: NORMAL | step one. "));
                Assert.Contains(lines, l => l.EndsWith(" | Critical Level: WARNING | boom while saving. "));
                // a critical entry carries the caller's stack, without Logger's own frames
                string text = File.ReadAllText(file);
                Assert.Contains(" | Critical Level: CRITICAL | gone wrong. EventLoggerAndDebug.Tests.LoggerTests.CreateInstanceStartsAFreshLogThatLogAppendsTo()", text);
                Assert.DoesNotContain("EventLoggerAndDebug.Logger.", text);
            }
            finally
            {
                Logger.PathLogTextFile = null;
                if (Directory.Exists(dir)) Directory.Delete(dir, true);
            }
        }

        [Fact]
        public void LogGoesOnWhenTheLogFileIsLocked()
        {
            string file = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".txt");
            try
            {
                Logger.CreateInstance(file);
                using (new FileStream(file, FileMode.Open, FileAccess.Read, FileShare.None))
                {
                    Logger.Log("while locked", DebugLevel.NORMAL);
                    Logger.Log(new InvalidOperationException("boom"), "while locked", DebugLevel.NORMAL);
                }
                Logger.Log("after", DebugLevel.NORMAL);
                string text = File.ReadAllText(file);
                Assert.DoesNotContain("while locked", text);
                Assert.Contains("after", text);
            }
            finally
            {
                Logger.PathLogTextFile = null;
                File.Delete(file);
            }
        }

        [Fact]
        public void LogWritesNothingWithoutALogFile()
        {
            string file = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".txt");
            Logger.PathLogTextFile = file;
            Logger.Log("dropped", DebugLevel.NORMAL);
            Assert.False(File.Exists(file));
        }
    }
}
