/*
 * Job-level tests of the notification manager's licence checking, with VendorWebServices.exe run
 * by the StandIn fixture. They drive LicenseUpdateCheckProcessor, the handlers of LicenseMonitor
 * and StatusWindowViewModel, and the security wrapper. CheckAgainstV1 runs a check and returns the
 * event args it raised; Raise feeds such args straight into a private handler by reflection, so
 * each test drives the tray icon and view models directly. The wrapper assembly is referenced
 * under the extern alias wrapper so its Program can be called in this process.
 */
extern alias wrapper;
using BRIVORIO.NotificationManager.Licensing;
using BRIVORIO.NotificationManager.Licensing.Model;
using BRIVORIO.NotificationManager.Licensing.Model.Factory;
using BRIVORIO.NotificationManager.Licensing.ViewModel;
using BRIVORIO.NotificationManager.Properties;
using BRIVORIO.SecurityWrapper;
using Drarimex.Engine;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading.Tasks;
using Xunit;

namespace BRIVORIO.NotificationManager.Tests
{
    /// <summary>
    /// IClassFixture starts one StandIn for the class; the constructor takes it only so xUnit
    /// creates it and disposes it after the last test.
    /// </summary>
    public class JobTests : IClassFixture<StandIn>
    {
        public JobTests(StandIn standIn) { }

        /// <summary>
        /// Subscribes before awaiting ProcessLicenses and returns the last args raised, or null if
        /// the event did not fire before the await completed.
        /// </summary>
        internal static async Task<LicenseProcessingEventArgs> CheckAgainstV1(params DpLicenseData[] licenses)
        {
            LicenseProcessingEventArgs result = null;
            var checker = new LicenseUpdateCheckProcessor();
            checker.OnCheckForUpdatesFinished += (s, e) => result = e;
            await checker.ProcessLicenses(licenses.ToList());
            return result;
        }

        /// <summary>
        /// Calls a non-public instance method by name as an event handler with a null sender; a
        /// wrong name makes GetMethod return null, so Invoke throws and the test fails.
        /// </summary>
        private static void Raise(object target, string handler, LicenseProcessingEventArgs e)
        {
            target.GetType().GetMethod(handler, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(target, new object[] { null, e });
        }

        [Fact]
        public async Task LicenceCheckNotifiesOfExpiryAndOfRefusedRenewal()
        {
            // Deleting the licences file first keeps the Load below from passing on a file left by
            // an earlier test.
            File.Delete(DpLicenseDatas.GetLicensesFilePath());
            // With AutoInstall off, creating the tray app's controls does not install a WinForms
            // synchronization context on this thread, so awaits here are not posted to a message
            // loop nobody pumps.
            System.Windows.Forms.WindowsFormsSynchronizationContext.AutoInstall = false;
            // Program.TrayApp is static; the using disposes it but leaves the field set.
            Program.TrayApp = new TrayApp();
            using (Program.TrayApp)
            using (var monitor = new LicenseMonitor())
            {
                // The check at start ran the wrapper, whose security system holds no licences.
                Assert.False(DpLicenseDatas.Load().HasErrors);
                Assert.True(string.IsNullOrEmpty(Program.TrayApp.NotifyIcon.BalloonTipText));

                // Five days to expiry, SMC 400 days out; the API refuses the renewal, which
                // becomes the first line of the message and leaves CanUpdate false.
                LicenseProcessingEventArgs checkResult = await CheckAgainstV1(StandIn.License("SN-1", 11, 5, 400));
                Assert.Equal("The renewal of licence SN-1 was refused.", checkResult.ProcessingResults[0].Message.Split('\n')[0]);
                Assert.False(checkResult.ProcessingResults[0].CanUpdate);
                // Handing the result to the monitor's handler puts the expired-licences text in
                // the balloon tip.
                Raise(monitor, "LicenseUpdateCheckProcessor_OnCheckForUpdatesFinished", checkResult);
                Assert.Equal(Resources.ExpiredLicensesFound, Program.TrayApp.NotifyIcon.BalloonTipText);

                // Auto-renew mode renews a licence that can be updated; the API refuses.
                var renewable = Default.CreateLicenceInfo(StandIn.License("SN-2", 12, 400, 400), false, true, "");
                // A single updatable row goes to the handler; the renewal it starts runs on, so
                // the balloon text is polled with WaitFor rather than checked at once.
                Raise(monitor, "LicenseUpdateCheckProcessor_OnCheckForUpdatesFinished", new LicenseProcessingEventArgs { ProcessingResults = new List<ILicenseInfo> { renewable } });
                StandIn.WaitFor(() => Program.TrayApp.NotifyIcon.BalloonTipText == Resources.ErrorUpdatingLicenseFile);
            }
        }

        [Fact]
        public async Task StatusWindowShowsEachLicenceAndTheRefusalOnItsRow()
        {
            // Loading from a store with no licences leaves the list empty and the view model idle.
            var vm = new StatusWindowViewModel();
            vm.LoadLicenses();
            Assert.False(vm.Processing);
            Assert.Empty(vm.Licenses);
            var notified = new List<string>();
            vm.PropertyChanged += (s, e) => notified.Add(e.PropertyName);

            // SN-3 expires in ten days and its SMC never; Subset requires both visibility
            // properties among the names raised, and the single row shows the ten-day date, N/A
            // for SMC, the expiring flag, the refusal and the error icon with no update text.
            Raise(vm, "LicenseUpdateCheckProcessor_OnCheckForUpdatesFinished", await CheckAgainstV1(StandIn.License("SN-3", 21, 10, int.MaxValue)));
            Assert.Subset(new HashSet<string>(notified), new HashSet<string> { "UpdateColumnVisible", "UpdateAllVisible" });
            LicenseDataViewModel row = vm.Licenses.Single();
            Assert.Equal(DateTime.Today.AddDays(10).ToShortDateString(), row.LicenseExpiration);
            Assert.Equal(Resources.NA, row.SmcExpirationDate);
            Assert.True(row.LicenseExpiring);
            Assert.False(row.SmcExpiring);
            Assert.Contains("The renewal of licence SN-3 was refused.", row.Message);
            Assert.EndsWith("Error.ico", row.Icon);
            Assert.Equal("", row.UpdateString);

            // "Update" on one of two licences with the same serial number.
            var rows = new StatusWindowViewModel();
            foreach (int activationId in new[] { 31, 32 })
                rows.Licenses.Add(new LicenseDataViewModel(Default.CreateLicenceInfo(StandIn.License("SN-4", activationId, 400, 400), false, true, "")));
            Assert.True(rows.UpdateAllVisible);
            var changed = new List<string>();
            rows.Licenses[1].PropertyChanged += (s, e) => changed.Add(e.PropertyName);
            // notified is reused for the second view model and cleared so only its notifications
            // count.
            rows.PropertyChanged += (s, e) => notified.Add(e.PropertyName);
            notified.Clear();

            // The call is not awaited, so WaitFor polls until Processing turns false.
            rows.ProcessLicensesForRenewal(new List<DpLicenseData> { rows.Licenses[1].LicenseInfo.DpLicenseData });
            StandIn.WaitFor(() => !rows.Processing);

            Assert.True(rows.Licenses[1].HasErrors);
            Assert.False(rows.Licenses[1].CanUpdate);
            Assert.Equal("The renewal of licence SN-4 was refused.", rows.Licenses[1].Message);
            Assert.EndsWith("Error.ico", rows.Licenses[1].Icon);
            Assert.Contains("Icon", changed);
            // The first row keeps its update link, UpdateAllVisible goes from true to false and
            // UpdateColumnVisible is raised.
            Assert.False(rows.Licenses[0].HasErrors);
            Assert.Equal(Resources.UpdateLicense, rows.Licenses[0].UpdateString);
            Assert.False(rows.UpdateAllVisible);
            Assert.Contains("UpdateColumnVisible", notified);
        }

        [Fact]
        public void WrapperWritesTheLicencesAndTheRefusedAdd()
        {
            // A new SecuritySystem on a store with no licences succeeds and returns none.
            var security = new SecuritySystem();
            List<DpLicenseData> licenses;
            string error;
            Assert.True(security.GetLicenses(out licenses, out error));
            Assert.Empty(licenses);

            // The file holds plain text rather than a licence, so AddLicense returns false with an
            // error naming the file.
            string file = Path.Combine(Path.GetTempPath(), "SN-5_41.dptlic");
            File.WriteAllText(file, "licence");
            Assert.False(security.AddLicense(file, 41, 7, 3, out error));
            Assert.Equal("The licence file could not be verified: SN-5_41.dptlic", error);

            // The same program in this process, whose licence store a record was put into.
            LicensingEngine.PutRecord(new LicenseRecord
            {
                SerialNumber = "SN-6", ActivationId = 51, OemId = 7, ProductType = 3, Status = 5, DisplayName = "Six",
                CustomerCode = "C-6", ProductName = "Product", ExpiryDate = new DateTime(2030, 1, 2), SmcExpiryDate = new DateTime(2031, 3, 4)
            });
            // WriteLicenses is called directly through the alias; the record put in is read back
            // field for field by Load.
            Assert.True(wrapper::BRIVORIO.SecurityWrapper.Program.WriteLicenses());
            DpLicenseData written = DpLicenseDatas.Load().Licenses.Single();
            Assert.Equal(new object[] { "SN-6", 51, 7, 3, 5, "Six", "C-6", "Product", new DateTime(2030, 1, 2), new DateTime(2031, 3, 4) },
                         new object[] { written.SerialNumber, written.ActivationId, written.OemId, written.ProductType, written.Status, written.DisplayName,
                                        written.CustomerCode, written.ProductName, written.ExpiryDate, written.SmcExpiryDate });
            // WriteLicenses copies no lock fields, and the info built from the written licence
            // reports MissingLock.
            Assert.True(Default.CreateLicenceInfo(written, false, false, "").MissingLock);
        }
    }
}
