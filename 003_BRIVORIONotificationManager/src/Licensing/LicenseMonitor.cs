/*
 * Runs a license update check when created and then again each time a repeating timer fires, in
 * both cases only when Utilities.SecurityExists() is true. Each check creates a
 * LicenseUpdateCheckProcessor and waits for its finished event. That handler raises one tray
 * notification if any license or SMC date is close to expiry. In auto-renew mode it also passes
 * the updatable licenses to a LicenseUpdateProcessor, whose finished event reports any update
 * error through the tray. Dispose stops and releases the timer.
 */
using BRIVORIO.NotificationManager.Extensions;
using BRIVORIO.NotificationManager.Licensing.Model;
using BRIVORIO.NotificationManager.Properties;
using BRIVORIO.SecurityWrapper;
using BRIVORIO.WebAccess;
using System;
using System.Collections.Generic;
using System.Timers;

namespace BRIVORIO.NotificationManager.Licensing
{
    class LicenseMonitor : IDisposable
    {
        /// <summary>
        /// The first check runs before the timer is created, so it does not wait one full interval.
        /// </summary>
        internal LicenseMonitor()
        {
            if (Utilities.SecurityExists())
                CheckForUpdates(false);

            // TimeSpan takes days, hours, minutes and seconds in that order. For example, settings
            // 0, 6, 0, 0 give an interval of 21,600,000 ms.
            TimeSpan updateCheckInterval = new TimeSpan(ConfigurationSettings.UpdateCheckIntervalDays,
                                                         ConfigurationSettings.UpdateCheckIntervalHours,
                                                         ConfigurationSettings.UpdateCheckIntervalMinutes,
                                                         ConfigurationSettings.UpdateCheckIntervalSeconds);

            // A System.Timers.Timer repeats by default and raises Elapsed on a thread-pool thread,
            // not on the UI thread.
            SmcUpdateCheckTimer = new Timer();
            SmcUpdateCheckTimer.Interval = updateCheckInterval.TotalMilliseconds;
            SmcUpdateCheckTimer.Elapsed += SmcUpdateCheckTimer_Elapsed;
            SmcUpdateCheckTimer.Start();
        }

        private Timer SmcUpdateCheckTimer { get; }
        private LicenseUpdateCheckProcessor LicenseUpdateCheckProcessor { get; set; }
        private LicenseUpdateProcessor LicenseUpdateProcessor { get; set; }

        /// <summary>
        /// Uses the same security gate as the constructor, and passes false so that a timer-driven
        /// check shows no connection error.
        /// </summary>
        private void SmcUpdateCheckTimer_Elapsed(object sender, ElapsedEventArgs e)
        {
            if (Utilities.SecurityExists())
                CheckForUpdates(false);
        }

        /// <summary>
        /// A failed connectivity test shows an error and stops only when showBadInternetConnection
        /// is true. When it is false, the check continues anyway.
        /// </summary>
        internal void CheckForUpdates(bool showBadInternetConnection)
        {
            if (!Web.IsValidInternetConnection())
            {
                if (showBadInternetConnection)
                {
                    Utilities.ShowError(Resources.BadInternetConnection);
                    return;
                }
            }

            // Each call makes a new processor and overwrites the property. The finished handler
            // later detaches itself through this property.
            LicenseUpdateCheckProcessor = new LicenseUpdateCheckProcessor();
            LicenseUpdateCheckProcessor.OnCheckForUpdatesFinished += LicenseUpdateCheckProcessor_OnCheckForUpdatesFinished;
            LicenseUpdateCheckProcessor.ProcessLicensesForUpdateCheck();
        }

        private void LicenseUpdateCheckProcessor_OnCheckForUpdatesFinished(object sender, LicenseProcessingEventArgs e)
        {
            int smcExpCheckDays = ConfigurationSettings.SmcExpirationCheckDays;
            int licenseExpCheckDays = ConfigurationSettings.LicenseExpirationCheckDays;

            foreach (var data in e.ProcessingResults)
            {
                // The two comparisons are strict. With a threshold of 30, a DaysTo result of 29
                // triggers the notification and 30 does not.
                if (data.DpLicenseData.SmcExpiryDate.DaysTo() < smcExpCheckDays || data.DpLicenseData.ExpiryDate.DaysTo() < licenseExpCheckDays)
                {
                    Program.TrayApp.ShowNotification(Resources.ExpiredLicensesFound);
                    // Stops at the first match so that a batch gives at most one notification.
                    break;
                }
            }

            List<DpLicenseData> updateLicenseInfos = new List<DpLicenseData>();

            // Licenses are collected only when auto-renew is on. Otherwise the check only
            // notifies.
            if (ConfigurationSettings.AutoRenewMode)
            {
                foreach (var data in e.ProcessingResults)
                {
                    if (data.CanUpdate)
                        updateLicenseInfos.Add(data.DpLicenseData);
                }
            }

            if (updateLicenseInfos.Count > 0)
                StartLicenseUpdates(updateLicenseInfos);

            // Detaches from the processor currently held in the property, which is the most
            // recently created one.
            LicenseUpdateCheckProcessor.OnCheckForUpdatesFinished -= LicenseUpdateCheckProcessor_OnCheckForUpdatesFinished;
        }

        private void StartLicenseUpdates(List<DpLicenseData> licenseInfo)
        {
            LicenseUpdateProcessor = new LicenseUpdateProcessor();
            LicenseUpdateProcessor.OnUpdateLicensesFinished += LicenseUpdateProcessor_OnUpdateLicensesFinished;
            LicenseUpdateProcessor.ProcessLicensesForUpdate(licenseInfo);
        }

        private void LicenseUpdateProcessor_OnUpdateLicensesFinished(object sender, LicenseProcessingEventArgs e)
        {
            // Results are dropped silently if the security component is no longer present.
            if (!Utilities.SecurityExists()) return;

            foreach (var data in e.ProcessingResults)
            {
                // One failing license is enough to notify, and the loop stops so only one message
                // is shown per batch.
                if (data.HasErrors)
                {
                    Program.TrayApp.ShowNotification(Resources.ErrorUpdatingLicenseFile);
                    break;
                }
            }
        }

        public void Dispose()
        {
            SmcUpdateCheckTimer.Stop();
            SmcUpdateCheckTimer.Dispose();
        }
    }
}
