/*
 * Rule tests of the licence info and status rows: expiry and SMC warning texts, flags, icon and
 * dates from days before expiry, the update rule, and errors per licence when the API cannot be
 * reached. Licences come from StandIn.License, so each date is today plus the given days.
 */
using BRIVORIO.NotificationManager.Licensing;
using BRIVORIO.NotificationManager.Licensing.Model;
using BRIVORIO.NotificationManager.Licensing.Model.Factory;
using BRIVORIO.NotificationManager.Licensing.ViewModel;
using BRIVORIO.NotificationManager.Properties;
using BRIVORIO.SecurityWrapper;
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Linq;
using System.Threading.Tasks;
using Xunit;

namespace BRIVORIO.NotificationManager.Tests
{
    /// <summary>
    /// The class takes no fixture; the last test points the API setting at an unused port itself.
    /// </summary>
    public class RuleTests
    {
        // The test config warns 30 days ahead; int.MaxValue stands for year 9999, no expiry.
        [Theory]
        [InlineData(31, 31, "", "")]
        [InlineData(30, 1, "The SMC of license SN-R expires in 1 days.", "The license SN-R expires in 30 days.")]
        [InlineData(0, -3, "The SMC of license SN-R has expired.", "The license SN-R has expired.")]
        [InlineData(-1, 45, "", "The license SN-R has expired.")]
        [InlineData(int.MaxValue, int.MaxValue, "The SMC does not expire.", "The license does not expire.")]
        public void ExpiryAndSmcWindowsGiveFlagsTextsAndMessage(int licenseDays, int smcDays, string smcText, string licenseText)
        {
            ILicenseInfo info = Default.CreateLicenceInfo(StandIn.License("SN-R", 1, licenseDays, smcDays), false, false, "");
            var row = new LicenseDataViewModel(info);
            // Only the last data row has licenseDays at int.MaxValue; it expects no flags, no
            // message and N/A dates, though the tooltips still say the licence and SMC do not
            // expire.
            bool noExpiry = licenseDays == int.MaxValue;

            Assert.Equal(smcText, row.SmcExpToolTip);
            Assert.Equal(licenseText, row.LicenseExpToolTip);
            // Flags follow the texts: for 0 and -3 both are set, for -1 and 45 only the licence
            // one, for 31 and 31 neither.
            Assert.Equal(smcText != "" && !noExpiry, row.SmcExpiring);
            Assert.Equal(licenseText != "" && !noExpiry, row.LicenseExpiring);
            // For 30 and 1 both texts fall in the 30-day window, so the message is the SMC text, a
            // blank line, then the licence text, and the icon is Information.ico.
            string message = noExpiry ? "" : string.Join(Environment.NewLine + Environment.NewLine, new[] { smcText, licenseText }.Where(t => t != ""));
            Assert.Equal(message, info.Message);
            Assert.EndsWith(message == "" ? "SecurityLock.ico" : "Information.ico", row.Icon);
            Assert.Equal(noExpiry ? Resources.NA : DateTime.Today.AddDays(licenseDays).ToShortDateString(), row.LicenseExpiration);
            Assert.Equal(noExpiry ? Resources.NA : DateTime.Today.AddDays(smcDays).ToShortDateString(), row.SmcExpirationDate);
        }

        [Fact]
        public void CanUpdateOnlyWithALicenceFile()
        {
            // The row built with the refusal message and no licence file is expected to offer no
            // update and show the error icon; the one with a licence file offers the update.
            DpLicenseData license = StandIn.License("SN-U", 1, 400, 400);
            var without = new LicenseDataViewModel(Default.CreateLicenceInfo(license, true, "", "1", "Refused."));
            var with = new LicenseDataViewModel(Default.CreateLicenceInfo(license, false, "<licence/>", "1", ""));

            Assert.False(without.CanUpdate);
            Assert.Equal("", without.UpdateString);
            Assert.EndsWith("Error.ico", without.Icon);
            Assert.True(with.CanUpdate);
            Assert.Equal(Resources.UpdateLicense, with.UpdateString);
        }

        [Fact]
        public async Task UnreachableApiGivesEachLicenceItsOwnError()
        {
            // The setting is restored in finally, since SetSetting changes the loaded config for
            // every later test in the process.
            string baseUrl = ConfigurationManager.AppSettings["V1_Baseurl"];
            // Nothing listens on a freshly freed port, so every request fails to connect.
            StandIn.SetSetting("V1_Baseurl", string.Format("http://127.0.0.1:{0}/v1/", StandIn.FreePort()));
            try
            {
                var licenses = new List<DpLicenseData> { StandIn.License("SN-M", 1, 400, 400), StandIn.License("SN-M", 2, 400, 400) };
                LicenseProcessingEventArgs result = null;
                var processor = new LicenseUpdateProcessor();
                processor.OnUpdateLicensesFinished += (s, e) => result = e;
                await processor.ProcessLicensesForUpdate(licenses);

                // Results keep the input's order and DpLicenseData, one per licence, though both
                // share serial SN-M.
                Assert.Equal(licenses, result.ProcessingResults.Select(r => r.DpLicenseData));
                Assert.All(result.ProcessingResults, r => Assert.True(r.HasErrors && !r.CanUpdate && r.Message != ""));
            }
            finally
            {
                StandIn.SetSetting("V1_Baseurl", baseUrl);
            }
        }
    }
}
