/*
 * Tests RebootDetector.IsRebootPending against the local machine registry by adding and removing
 * one reboot sign at a time. The signs are a PendingFileRenameOperations value under Session
 * Manager, the WindowsUpdate RebootRequired key, and a subkey under the pending services key. The
 * detector logs through the delegate it is given, and the test keeps those lines to check which
 * sign was reported.
 */
using System;
using System.Collections.Generic;
using System.IO;
using BRIVORIOInstaller;
using Microsoft.Win32;
using Xunit;

namespace SecurityManagerMBA.Tests
{
    public class RebootDetectorTests
    {
        private const string SessionManager = @"SYSTEM\CurrentControlSet\Control\Session Manager";
        private const string RebootRequired = @"SOFTWARE\Microsoft\Windows\CurrentVersion\WindowsUpdate\Auto Update\RebootRequired";
        private const string Pending = @"SOFTWARE\Microsoft\Windows\CurrentVersion\WindowsUpdate\Services\Pending";

        static RebootDetectorTests()
        {
            // Mono keeps the machine hive in files; unless the run names a place, use a fresh one.
            if (Environment.GetEnvironmentVariable("MONO_REGISTRY_PATH") == null)
                Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH",
                    Path.Combine(Path.GetTempPath(), "mba-registry-" + Guid.NewGuid().ToString("N")));
        }

        [Fact]
        public void IsRebootPending_FindsEachKindOfSign()
        {
            var log = new List<string>();
            var detector = new RebootDetector(log.Add);
            // The 64-bit view of the machine hive is opened once and used for every key the test
            // creates.
            using (var lm = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64))
            {
                try
                {
                    // The test assumes that none of the signs is present when it starts.
                    Assert.False(detector.IsRebootPending());

                    // The Session Manager key alone is no sign; its pending rename value is.
                    using (var key = lm.CreateSubKey(SessionManager))
                    {
                        Assert.False(detector.IsRebootPending());
                        // The value is a multi-string with two entries, the second of them empty.
                        key.SetValue("PendingFileRenameOperations", new[] { @"\??\C:\a.tmp", "" }, RegistryValueKind.MultiString);
                        Assert.True(detector.IsRebootPending());
                        Assert.Contains(log, x => x.Contains("PendingFileRenameOperations"));
                        key.DeleteValue("PendingFileRenameOperations");
                    }

                    // A key whose existence is the sign.
                    lm.CreateSubKey(RebootRequired).Dispose();
                    Assert.True(detector.IsRebootPending());
                    lm.DeleteSubKey(RebootRequired);
                    Assert.False(detector.IsRebootPending());

                    // A pending update service counts only once it has a subkey.
                    lm.CreateSubKey(Pending).Dispose();
                    Assert.False(detector.IsRebootPending());
                    lm.CreateSubKey(Pending + @"\Service1").Dispose();
                    Assert.True(detector.IsRebootPending());
                }
                finally
                {
                    // Cleanup passes false for throwing on a missing key or value, so it still
                    // works after a failure that left only some keys behind.
                    lm.DeleteSubKeyTree(Pending, false);
                    lm.DeleteSubKey(RebootRequired, false);
                    // OpenSubKey returns null when Session Manager does not exist, hence the
                    // null-conditional call.
                    using (var key = lm.OpenSubKey(SessionManager, true))
                        key?.DeleteValue("PendingFileRenameOperations", false);
                }
            }
        }
    }
}
